''' <summary>
''' The component step: each component or net of the current section (HCOMP.DBF in
''' systemPath\BRD&lt;boardID&gt;\SECT&lt;sectionID&gt;) becomes a Component row, followed by its
''' scans (Scan.LoadScans), its pins with their ranges and signatures (Pin.LoadPins) and its learn
''' records (Learn.ConvertLearnXML). HCOMP.DBF holds COMPID (the key of the section's HPIN, HLEARN
''' and HSIG records), NAME, TYPE, PACKAGE (index into Package), PINS, the SHORTS memo (eight
''' bytes per pin: the pins shorted to it, 0 for none) and the INSTR memo.
''' </summary>
Module Component

    Public Sub LoadComponents(ByVal sSlot As String, ByVal bComponents As Boolean, ByVal sUpperLevels As String)
        Dim dbComponent As Integer
        Try
            If DoAbort Then Exit Sub
            dbComponent = OpenCodebase(systemPath & "\BRD" & boardID & "\SECT" & sectionID & "\HCOMP.DBF")
            If dbComponent = 0 Then
                DoAbort = True
                Exit Sub
            End If

            Dim nCompID As Integer = CodeBase.d4field(dbComponent, "COMPID")
            Dim nName As Integer = CodeBase.d4field(dbComponent, "NAME")
            Dim nType As Integer = CodeBase.d4field(dbComponent, "TYPE")
            Dim nPackage As Integer = CodeBase.d4field(dbComponent, "PACKAGE")
            Dim nPins As Integer = CodeBase.d4field(dbComponent, "PINS")
            Dim nShorts As Integer = CodeBase.d4field(dbComponent, "SHORTS")
            Dim nInstr As Integer = CodeBase.d4field(dbComponent, "INSTR")

            ComponentOrderNumber = 0
            rc = CodeBase.d4top(dbComponent)
            Do While rc = 0 And Not DoAbort
                ' componentID keeps the field's padding: the section's other files are keyed on it.
                componentID = CodeBase.f4str(nCompID)
                componentName = CodeBase.f4str(nName).TrimEnd()
                ShowProgress(componentName, 3)

                Dim sPackage As String = Package(Math.Min(Math.Max(ConvertToInteger(CodeBase.f4str(nPackage)), 0), Package.GetUpperBound(0)))
                Dim iNumberOfPins As Integer = ConvertToInteger(CodeBase.f4str(nPins))
                Dim sInstructions As String = CodeBase.f4memoStr(nInstr).TrimEnd()
                ComponentOrderNumber += 1

                componentPK = InsertRecord("Component", "SeqId, OldCompId, Name, Type, Package, NumberOfPins, ConnectionType, OrderNumber, Instructions, Component", _
                    New Object() {sequencePK, componentID.Trim(), componentName, CodeBase.f4str(nType).TrimEnd(), sPackage, CStr(iNumberOfPins), _
                                  ConnectionType(IIf(gbProber, 2, 0)), ComponentOrderNumber, sInstructions, bComponents})

                ' ShortsArray(pin - 1, k) lists the pins shorted to each pin, as Pin.vb and Scan.vb read it.
                Dim sShorts As String = CodeBase.f4memoStr(nShorts)
                ReDim ShortsArray(iNumberOfPins - 1, 7)
                For iPin As Integer = 0 To iNumberOfPins - 1
                    For k As Integer = 0 To 7
                        If iPin * 8 + k < sShorts.Length Then ShortsArray(iPin, k) = Asc(sShorts(iPin * 8 + k))
                    Next
                Next

                ' The scans come first: the signature step of each range reads them back.
                ReDim ScanRecordArray(0)
                ScanRecordArray(0) = ScanRecord.CreateInstance()
                ScanDateTime = Now
                PinOrderNumber = 0
                Scan.LoadScans()
                If Not DoAbort Then Pin.LoadPins(sPackage, iNumberOfPins, sSlot, sUpperLevels & ": " & componentName)
                If Not DoAbort Then Learn.ConvertLearnXML()

                rc = CodeBase.d4skip(dbComponent, 1)
            Loop
            CloseCodebase(dbComponent)
        Catch ex As Exception
            DisplayMessage(sUpperLevels & ": " & componentName & ": " & ex.Message, MsgBoxStyle.Information, "Component")
            DoAbort = True
            CloseCodebase(dbComponent)
        End Try
    End Sub

End Module
