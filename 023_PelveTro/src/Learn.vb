Option Strict Off
Option Explicit On
Imports System.Windows.Forms
''' <summary>
''' Holds the routine that walks the learn records of one component in the current board section.
''' </summary>
Module Learn
	
    ''' <summary>
    ''' Reads every learn record whose index key matches componentID and copies its nine fields into
    ''' local strings; systemPath, boardID, sectionID and componentID must be set before the call.
    ''' </summary>
    Public Sub ConvertLearnXML()
        Dim lc As Integer
        Dim ret As Integer
        Dim iID As Integer
        Dim iSerial As Integer
        Dim iNumber As Integer
        Dim iTech As Integer
        Dim iSigFile As Integer
        Dim iMerged As Integer
        Dim iTime As Integer
        Dim iCTemp As Integer
        Dim iITemp As Integer

        Dim sLearnID As String
        Dim sSerial As String
        Dim sNumber As String
        Dim sTech As String
        Dim sSigFile As String
        Dim sMerged As String
        Dim sTime As String
        Dim sCTemp As String
        Dim sITemp As String
        Dim strVar As String = ""

        Try
            ' With systemPath C:\WS, boardID 3 and sectionID 2, the table opened is
            ' C:\WS\BRD3\SECT2\HLEARN.DBF.
            strVar = systemPath & "\BRD" & boardID & "\SECT" & sectionID & "\HLEARN.DBF"
            lc = OpenCodebase(strVar)
            ' A zero handle means the table could not be opened; setting DoAbort makes the status
            ' window report the run as canceled.
            If lc <> 0 Then
                ' The default tag is selected first so the seek and seekNext follow its key order;
                ' a return of zero means a record with the key was found.
                ret = CodeBase.d4tagDefault(lc)
                CodeBase.d4tagSelect(lc, ret)
                ret = CodeBase.d4seek(lc, componentID)
                Do While ret = 0
                    iID = CodeBase.d4field(lc, "ID")
                    iSerial = CodeBase.d4field(lc, "SERIAL")
                    iNumber = CodeBase.d4field(lc, "NUMBER")
                    iTech = CodeBase.d4field(lc, "TECH")
                    iSigFile = CodeBase.d4field(lc, "SIGFILE")
                    iMerged = CodeBase.d4field(lc, "MERGED")
                    iTime = CodeBase.d4field(lc, "TIME")
                    iCTemp = CodeBase.d4field(lc, "CTEMP")
                    iITemp = CodeBase.d4field(lc, "ITEMP")


                    ' RTrim drops the trailing spaces that pad fixed-width DBF character fields.
                    sLearnID = RTrim(CodeBase.f4str(iID))
                    sSerial = RTrim(CodeBase.f4str(iSerial))
                    sNumber = RTrim(CodeBase.f4str(iNumber))
                    sTech = RTrim(CodeBase.f4str(iTech))
                    sSigFile = RTrim(CodeBase.f4str(iSigFile))
                    sMerged = RTrim(CodeBase.f4str(iMerged))
                    sTime = RTrim(CodeBase.f4str(iTime))
                    sCTemp = RTrim(CodeBase.f4str(iCTemp))
                    sITemp = RTrim(CodeBase.f4str(iITemp))


                    ret = CodeBase.d4seekNext(lc, componentID)
                Loop
                CloseCodebase(lc)
            Else
                DoAbort = True
            End If
        Catch e As Exception
            ' An error here sets DoAbort, so the run is not reported as complete.
            DoAbort = True
            DisplayMessage(e.Message, MsgBoxStyle.Information, "Learn")
            CloseCodebase(lc)
        End Try
    End Sub

End Module
