Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports HWVDBConvert.clsCliffordsTables
Imports HWVDBDatabase.clsCliffordsTables
Imports System.Drawing.Bitmap
Imports DevExpress.XtraRichEdit
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Int16

Partial Module ModGlobal
    ''' <summary>
    ''' ExecuteQuery on this object fills the table that GetScanSystemNumber reads.
    ''' </summary>
    Public g_Signature As ClsBase

    ''' <summary>
    ''' Works out the effective mode in two passes. The tracker activation proposes a candidate,
    ''' eSoftwareMode, which starts as the current global. The prober activation then turns that
    ''' candidate into g_SoftwareMode. Most branches write only while g_SoftwareMode is still None,
    ''' so a mode set by an earlier call survives. A few branches write unconditionally. For
    ''' example, on a first call with tracker Tester and prober Developer, the candidate becomes
    ''' TestOnly and the global becomes Developer.
    ''' </summary>
    Public Sub SetSoftwareMode()
        Dim eSoftwareMode As SoftwareMode
        Try
            eSoftwareMode = g_SoftwareMode

            ' A tracker mapping applies only while the global is None. The one exception is
            ' activation None, which always clears the candidate. Tester activation maps to
            ' TestOnly, so this pass never proposes Tester.
            Select Case Activation.GetTrackerActivationMode()
                Case Activation.ActivationMode.Demo
                    If g_SoftwareMode = SoftwareMode.None Then
                        eSoftwareMode = SoftwareMode.Demo
                    End If
                Case Activation.ActivationMode.Developer
                    If g_SoftwareMode = SoftwareMode.None Then
                        eSoftwareMode = SoftwareMode.Developer
                    End If
                Case Activation.ActivationMode.Evaluation
                    If g_SoftwareMode = SoftwareMode.None Then
                        eSoftwareMode = SoftwareMode.Evaluation
                    End If
                Case Activation.ActivationMode.None
                    eSoftwareMode = SoftwareMode.None
                Case Activation.ActivationMode.Tester
                    If g_SoftwareMode = SoftwareMode.None Then
                        eSoftwareMode = SoftwareMode.TestOnly
                    End If
                Case Activation.ActivationMode.GoldDisk
                    If g_SoftwareMode = SoftwareMode.None Then
                        eSoftwareMode = SoftwareMode.Developer
                    End If
                    ' Either activation reporting GoldDisk sets the software type. Nothing in this
                    ' method resets the type to another value.
                    g_SoftwareType = SoftwareType.GoldDisk
            End Select

            Select Case Activation.GetProberActivationMode()
                Case Activation.ActivationMode.Demo
                    ' The Developer candidate is kept unconditionally here. TestOnly drops back to
                    ' Demo when the prober is only in Demo.
                    Select Case eSoftwareMode
                        Case SoftwareMode.Developer
                            g_SoftwareMode = SoftwareMode.Developer
                        Case SoftwareMode.None
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Demo
                            End If
                        Case SoftwareMode.Tester
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.TestOnly
                            End If
                        Case SoftwareMode.Demo
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Demo
                            End If
                        Case SoftwareMode.Evaluation
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Evaluation
                            End If
                        Case SoftwareMode.TestOnly
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Demo
                            End If
                    End Select
                ' A Developer prober licence makes every candidate Developer, but only while the
                ' global is still None.
                Case Activation.ActivationMode.Developer
                    Select Case eSoftwareMode
                        Case SoftwareMode.Developer
                            g_SoftwareMode = SoftwareMode.Developer
                        Case SoftwareMode.None
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Developer
                            End If
                        Case SoftwareMode.Tester
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Developer
                            End If
                        Case SoftwareMode.Demo
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Developer
                            End If
                        Case SoftwareMode.Evaluation
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Developer
                            End If
                        Case SoftwareMode.TestOnly
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Developer
                            End If
                    End Select
                Case Activation.ActivationMode.Evaluation
                    Select Case eSoftwareMode
                        ' This write is unconditional, so an already-set global with a Developer
                        ' candidate is lowered to Evaluation.
                        Case SoftwareMode.Developer
                            g_SoftwareMode = SoftwareMode.Evaluation
                        Case SoftwareMode.None
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Evaluation
                            End If
                        Case SoftwareMode.Tester
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Evaluation
                            End If
                        Case SoftwareMode.Demo
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Evaluation
                            End If
                        Case SoftwareMode.Evaluation
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Evaluation
                            End If
                        Case SoftwareMode.TestOnly
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Evaluation
                            End If
                    End Select
                Case Activation.ActivationMode.None
                    ' With no prober activation the candidate passes through unchanged. Candidates
                    ' None and Evaluation overwrite the global even when it was already set.
                    Select Case eSoftwareMode
                        Case SoftwareMode.Developer
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Developer
                            End If
                        Case SoftwareMode.None
                            g_SoftwareMode = SoftwareMode.None
                        Case SoftwareMode.Tester
                            If g_SoftwareMode = SoftwareMode.None Then
                                ' The candidate can only be Tester when g_SoftwareMode already
                                ' held Tester on entry. Because of the None guard, this write
                                ' never takes effect.
                                g_SoftwareMode = SoftwareMode.Tester
                            End If
                        Case SoftwareMode.Demo
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Demo
                            End If
                        Case SoftwareMode.Evaluation
                            g_SoftwareMode = SoftwareMode.Evaluation
                        Case SoftwareMode.TestOnly
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.TestOnly
                            End If
                    End Select
                Case Activation.ActivationMode.Tester
                    ' A Tester prober yields TestOnly for every candidate, as long as the global
                    ' is still None.
                    Select Case eSoftwareMode
                        Case SoftwareMode.Developer
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.TestOnly
                            End If
                        Case SoftwareMode.None
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.TestOnly
                            End If
                        Case SoftwareMode.Tester
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.TestOnly
                            End If
                        Case SoftwareMode.Demo
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.TestOnly
                            End If
                        Case SoftwareMode.Evaluation
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.TestOnly
                            End If
                        Case SoftwareMode.TestOnly
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.TestOnly
                            End If
                    End Select
                Case Activation.ActivationMode.GoldDisk
                    Select Case eSoftwareMode
                        Case SoftwareMode.Developer
                            g_SoftwareMode = SoftwareMode.Developer
                        Case SoftwareMode.None
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Developer
                            End If
                        Case SoftwareMode.Tester
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Developer
                            End If
                        Case SoftwareMode.Demo
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Developer
                            End If
                        Case SoftwareMode.Evaluation
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Developer
                            End If
                        Case SoftwareMode.TestOnly
                            If g_SoftwareMode = SoftwareMode.None Then
                                g_SoftwareMode = SoftwareMode.Developer
                            End If
                    End Select
                    g_SoftwareType = SoftwareType.GoldDisk
            End Select

            ' A gold-disk type becomes GoldDiskUser unless the local-machine registry value
            ' "Override" returns exactly "Y". "N" is passed in as the starting value.
            If g_SoftwareType = SoftwareType.GoldDisk Then
                Dim sOverride As String = "N"
                If GetLocalMachineRegKey("Override", sOverride) <> "Y" Then g_SoftwareType = SoftwareType.GoldDiskUser
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Parses the text with the invariant culture, so a period is always the decimal separator
    ''' whatever the workstation locale. Text that cannot be parsed returns 0.
    ''' </summary>
    Public Function StringToDouble(ByVal sString As String) As Double
        Try
            Return Convert.ToDouble(sString, CultureInfo.InvariantCulture)
        Catch ex As Exception

        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Val reads only the leading numeric characters, so "12abc" gives 12 and "" gives 0. The
    ''' Double result is rounded into a Long, so "3.7" gives 4. A value too large for a Long throws,
    ''' and the handler turns that into 0.
    ''' </summary>
    Public Function StringToLong(ByVal sString As String) As Long
        Try
            Return Val(sString)
        Catch ex As Exception

        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Creates the folder tree under the given documents path and copies sample files into it.
    ''' CreateDirectory does nothing when a folder already exists. Every copy overwrites the target,
    ''' so calling this again replaces the user's copies of the sample files. Any exception ends the
    ''' method silently, skipping the remaining steps. An empty path makes Substring throw before
    ''' any folder is created.
    ''' </summary>
    Public Sub UserFirstTime(ByVal sMyDocuments As String)
        Dim sGoldDiskFolder As String
        Dim sSource As String
        Dim sTarget As String
        Try
            ' Adds a trailing backslash so that the relative names below join correctly.
            If sMyDocuments.Substring(sMyDocuments.Length - 1, 1) <> "\" Then sMyDocuments &= "\"
            Directory.CreateDirectory(sMyDocuments & "Dorrovel")
            Directory.CreateDirectory(sMyDocuments & "Dorrovel\Boards")
            Directory.CreateDirectory(sMyDocuments & "Dorrovel\CAD Files")
            Directory.CreateDirectory(sMyDocuments & "Dorrovel\Hardware")
            Directory.CreateDirectory(sMyDocuments & "Dorrovel\Hardware\Access DH2")
            Directory.CreateDirectory(sMyDocuments & "Dorrovel\Lists")
            Directory.CreateDirectory(sMyDocuments & "Dorrovel\Prober Calibration")
            Directory.CreateDirectory(sMyDocuments & "Dorrovel\XML Files")
            Directory.CreateDirectory(sMyDocuments & "Dorrovel\Troublesheets")

            ' Source files are read from the company folder under the all-users application data
            ' folder. Creating this folder first lets the File.Exists checks below run even on a
            ' fresh machine.
            sGoldDiskFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Dorrovel, Inc\ZenmeLia"
            Directory.CreateDirectory(sGoldDiskFolder)
            'Copy Demo boards to user
            '*************************************
            'CAD Files
            '*************************************
            sSource = sGoldDiskFolder & "\Test Board.ASC"
            ' Each sample file is copied only if it exists, so a missing source is skipped without
            ' error.
            sTarget = sMyDocuments & "Dorrovel\CAD Files\Test Board.ASC"
            If File.Exists(sSource) Then
                File.Copy(sSource, sTarget, True)
                ' Clears attributes such as read-only that the copy may bring from the shared
                ' source, so the user can edit or overwrite the file.
                File.SetAttributes(sTarget, FileAttributes.Normal)
            End If

            sSource = sGoldDiskFolder & "\Test Board.F2B"
            sTarget = sMyDocuments & "Dorrovel\CAD Files\Test Board.F2B"
            If File.Exists(sSource) Then
                File.Copy(sSource, sTarget, True)
                File.SetAttributes(sTarget, FileAttributes.Normal)
            End If

            sSource = sGoldDiskFolder & "\Test Board.SOLRAZO"
            sTarget = sMyDocuments & "Dorrovel\CAD Files\Test Board.SOLRAZO"
            If File.Exists(sSource) Then
                File.Copy(sSource, sTarget, True)
                File.SetAttributes(sTarget, FileAttributes.Normal)
            End If

            sSource = sGoldDiskFolder & "\Test Board.HWDB"
            ' The board database goes to the Boards folder, unlike the CAD files around it.
            sTarget = sMyDocuments & "Dorrovel\Boards\Test Board.HWDB"
            If File.Exists(sSource) Then
                File.Copy(sSource, sTarget, True)
                File.SetAttributes(sTarget, FileAttributes.Normal)
            End If

            sSource = sGoldDiskFolder & "\Test Board.XML"
            sTarget = sMyDocuments & "Dorrovel\CAD Files\Test Board.XML"
            If File.Exists(sSource) Then
                File.Copy(sSource, sTarget, True)
                File.SetAttributes(sTarget, FileAttributes.Normal)
            End If
            '*************************************
            'Hareware
            '*************************************
            sSource = sGoldDiskFolder & "\Access DH2\Camera1.XML"
            ' The camera files go under the Access DH2 hardware folder created above.
            sTarget = sMyDocuments & "Dorrovel\Hardware\Access DH2\Camera1.XML"
            If File.Exists(sSource) Then
                File.Copy(sSource, sTarget, True)
                File.SetAttributes(sTarget, FileAttributes.Normal)
            End If

            sSource = sGoldDiskFolder & "\Access DH2\Camera2.XML"
            sTarget = sMyDocuments & "Dorrovel\Hardware\Access DH2\Camera2.XML"
            If File.Exists(sSource) Then
                File.Copy(sSource, sTarget, True)
                File.SetAttributes(sTarget, FileAttributes.Normal)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Null and DBNull give Nothing, which as a DateTime is DateTime.MinValue. A string is
    ''' converted by CDate using the current culture.
    ''' </summary>
    Public Function ConvertToDate(ByVal oObject As Object) As DateTime
        If oObject Is Nothing Then Return Nothing
        If oObject Is DBNull.Value Then Return Nothing
        Return CDate(oObject)
    End Function
    ''' <summary>
    ''' Null and DBNull both give an empty string, so callers can compare against "" without
    ''' checking for null first.
    ''' </summary>
    Public Function ConvertToString(ByVal oObject As Object) As String
        If oObject Is Nothing Then Return ""
        If oObject Is DBNull.Value Then Return ""
        Return oObject.ToString
    End Function
    ''' <summary>
    ''' Null and DBNull give False. CBool accepts Boolean, numeric and "True"/"False" text, treating
    ''' any nonzero number as True.
    ''' </summary>
    Public Function ConvertToBoolean(ByVal oObject As Object) As Boolean
        If oObject Is Nothing Then Return False
        If oObject Is DBNull.Value Then Return False
        Return CBool(oObject)
    End Function
    ''' <summary>
    ''' Val turns the value into a Double by reading leading digits, and the result is rounded to
    ''' fit. For example, "12.6" gives 13. A value outside the Integer range throws, because there
    ''' is no handler here.
    ''' </summary>
    Public Function ConvertToInteger(ByVal oObject As Object) As Integer
        If oObject Is Nothing Then Return 0
        If oObject Is DBNull.Value Then Return 0
        Return Val(oObject)
    End Function
    ''' <summary>
    ''' Uses the same Val path as ConvertToInteger. Any value beyond ±32767 throws an
    ''' OverflowException to the caller.
    ''' </summary>
    Public Function ConvertToShort(ByVal oObject As Object) As Short
        If oObject Is Nothing Then Return 0
        If oObject Is DBNull.Value Then Return 0
        Return Val(oObject)
    End Function
    Public Function ConvertToLong(ByVal oObject As Object) As Long
        If oObject Is Nothing Then Return 0
        If oObject Is DBNull.Value Then Return 0
        Return Val(oObject)
    End Function
    ''' <summary>
    ''' Val always uses a period as the decimal separator, so "1,5" gives 1 rather than 1.5.
    ''' </summary>
    Public Function ConvertToDouble(ByVal oObject As Object) As Double
        If oObject Is Nothing Then Return 0
        If oObject Is DBNull.Value Then Return 0
        Return Val(oObject)
    End Function
    ''' <summary>
    ''' Null and DBNull give Nothing. Anything that is not already a byte array throws an
    ''' InvalidCastException.
    ''' </summary>
    Public Function ConvertToByteArray(ByVal oObject As Object) As Byte()
        If oObject Is Nothing Then Return Nothing
        If oObject Is DBNull.Value Then Return Nothing
        Return CType(oObject, Byte())
    End Function
    ''' <summary>
    ''' Behaves exactly like ConvertToByteArray; the bytes are returned as stored, without being
    ''' read as RTF.
    ''' </summary>
    Public Function ConvertToRTF(ByVal oObject As Object) As Byte()
        If oObject Is Nothing Then Return Nothing
        If oObject Is DBNull.Value Then Return Nothing
        Return CType(oObject, Byte())
    End Function
    ''' <summary>
    ''' Produces invariant-culture text limited to about 15 significant digits, which keeps the
    ''' value within the precision of a Double and the range of a Decimal. NaN fails the Decimal
    ''' conversion, so it is reported and the method returns "0".
    ''' </summary>
    Public Function DoubleToString(ByVal dValue As Double) As String
        Dim dOriginalValue As Double
        Dim iWholeNumberLength As Integer
        Try
            dOriginalValue = dValue
            ' Values outside the Decimal range are clamped to ±99999999999 so that the Decimal
            ' conversion below cannot overflow.
            If dValue > Decimal.MaxValue Then
                dValue = 99999999999
            ElseIf dValue < Decimal.MinValue Then
                dValue = -99999999999
            ElseIf dValue < 1 And dValue > -1 Then
                dValue = System.Math.Round(dValue, 15)
            Else
                ' Counts the characters of the rounded whole part, including any minus sign, and
                ' rounds to the remaining places. For example, 1234.56789 rounds to 1235, whose 4
                ' characters leave 11 decimals, giving "1234.56789". A value of -12.3 counts "-12"
                ' as 3 characters and keeps 12 decimals.
                iWholeNumberLength = CDec(System.Math.Round(dValue)).ToString.Length()
                If iWholeNumberLength < 15 Then
                    dValue = System.Math.Round(dValue, 15 - iWholeNumberLength)
                Else
                    ' With 15 or more whole-number characters there is no room left for a
                    ' fraction, so the value is rounded to an integer.
                    dValue = System.Math.Round(dValue)
                End If
            End If
            Return Convert.ToString(Convert.ToDecimal(dValue), CultureInfo.InvariantCulture)
        Catch ex As Exception
            DisplayException(ex)
            Return "0"
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the external system at the 1-based iSystemNumber connects. Note that Init
    ''' takes the port before the device. A nonzero result from Init means failure. A number of 0 or
    ''' a missing g_External ends in the exception handler, which returns False.
    ''' </summary>
    Public Function InitExternal(ByVal iSystemNumber As Integer, ByVal sDevice As String, ByVal sPort As String, ByVal sAddress As String) As Boolean
        Dim bResult As Boolean
        Dim iResult As Integer
        Dim sHeader As String
        Dim sNames() As String
        Dim sText As String
        Try
            bResult = True
            sText = ""
            iResult = g_External.Init(iSystemNumber, sPort, sDevice, sAddress)
            If iResult <> 0 Then
                ' The header is built from the system name and, for each non-empty control label
                ' GetControlNames supplies, that label followed by the device, port or address, in
                ' that order. For example, a result of "Initialize Sys1 Board 2" means only the
                ' first label was present.
                sHeader = "Initialize " & g_ExternalSystemNames(iSystemNumber - 1)
                sNames = g_External.GetControlNames(iSystemNumber)
                If sNames.Length > 0 Then
                    If sNames(0) <> "" Then
                        sHeader &= " " & sNames(0) & " " & sDevice
                    End If
                End If
                If sNames.Length > 1 Then
                    If sNames(1) <> "" Then
                        sHeader &= " " & sNames(1) & " " & sPort
                    End If
                End If
                If sNames.Length > 2 Then
                    If sNames(2) <> "" Then
                        sHeader &= " " & sNames(2) & " " & sAddress
                    End If
                End If
                ' The error text is taken from g_External for this system and result code, and is
                ' placed after a line feed and carriage return.
                sHeader &= vbLf & vbCr & g_External.ErrorMessage(iSystemNumber, iResult)
                DisplayMessage(sHeader, MsgBoxStyle.Critical, "Hardware Connect Error", True)
                bResult = False
            End If
            ' This happens after the error branch, so a failed connection still records External
            ' hardware. An existing non-None value is never overwritten.
            If g_HardwareUsed = HardwareUsed.None Then
                g_HardwareUsed = HardwareUsed.External
            End If
            Return bResult
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' A missing row gives 0. A row without a "Tester" column throws; the error is displayed and 0
    ''' is returned.
    ''' </summary>
    Public Function GetRangeSystemNumber(ByVal drRange As DataRow) As Integer
        Dim iSystemNumber As Integer
        Dim sTester As String
        Try
            iSystemNumber = 0
            If drRange Is Nothing = False Then
                sTester = ConvertToString(drRange.Item("Tester"))
                iSystemNumber = GetSystemNumber(sTester)
            End If
            Return iSystemNumber
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Finds the tester that recorded a scan by joining component scans to signatures and ranges,
    ''' and maps the tester name of the first returned range. dateScanDateTime is not read.
    ''' </summary>
    Public Function GetScanSystemNumber(ByVal dateScanDateTime As DateTime, ByVal SeqScanId As String, ByVal CompScanId As String) As Integer
        Dim sSQL As String
        Dim dt As DataTable
        Dim iSystemNumber As Integer
        Try
            iSystemNumber = 0
            ' A positive sequence id filters on SequenceScanId; otherwise the component id is
            ' used. For example, "0" and "17" filter on CompScanId = 17.
            If Val(SeqScanId) > 0 Then
                ' Val and CLng reduce the id to a whole number before it is concatenated, so
                ' "42abc" becomes 42 and "" becomes 0.
                sSQL = "SELECT Ranges.* FROM ComponentScans, Signatures, Ranges WHERE ComponentScans.CompScanId = Signatures.ScanId AND Signatures.RangeId = Ranges.RangeId AND ComponentScans.SequenceScanId = " & CLng(Val(SeqScanId)).ToString(CultureInfo.InvariantCulture)
            Else
                sSQL = "SELECT Ranges.* FROM ComponentScans, Signatures, Ranges WHERE ComponentScans.CompScanId = Signatures.ScanId AND Signatures.RangeId = Ranges.RangeId AND ComponentScans.CompScanId = " & CLng(Val(CompScanId)).ToString(CultureInfo.InvariantCulture)
            End If
            dt = New DataTable
            If g_Signature.ExecuteQuery(sSQL, dt) = True Then
                ' Only the first row is consulted. No rows, or a failed query, gives 0.
                If dt Is Nothing = False AndAlso dt.Rows.Count > 0 Then
                    iSystemNumber = GetSystemNumber(ConvertToString(dt.Rows(0).Item("Tester")))
                End If
                dt.Dispose()
            End If
            Return iSystemNumber
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Returns 1 to 4 for the first slot of g_ExternalSystemNames that matches, and 0 otherwise.
    ''' Select Case stops at the first match, so a duplicate name always resolves to the lower
    ''' number. If sTester is "" and the first slot is empty, the first case matches, and Exit Try
    ''' returns 0 without checking the other slots. An array with fewer than four entries, or no
    ''' array, throws while the cases are evaluated; the error is displayed and 0 is returned.
    ''' </summary>
    Public Function GetSystemNumber(ByVal sTester As String) As Integer
        Try
            Select Case sTester
                Case g_ExternalSystemNames(0)
                    If g_ExternalSystemNames(0) = "" Then Exit Try
                    Return 1
                Case g_ExternalSystemNames(1)
                    If g_ExternalSystemNames(1) = "" Then Exit Try
                    Return 2
                Case g_ExternalSystemNames(2)
                    If g_ExternalSystemNames(2) = "" Then Exit Try
                    Return 3
                Case g_ExternalSystemNames(3)
                    If g_ExternalSystemNames(3) = "" Then Exit Try
                    Return 4
            End Select

        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Saves the focus as text under the value "Camera N Focus" in the Options key, which
    ''' RetrieveFocus reads back. For example, camera 2 uses "Camera 2 Focus".
    ''' </summary>
    Public Sub StoreFocus(iCamera As Integer, iFocus As Integer)
        Dim sConversion As String

        sConversion = ConvertToString(iFocus)
        SetRegKey("Camera " & iCamera & " Focus", sConversion, "Options", Nothing)
    End Sub
    Public Function RetrieveFocus(iCamera As Integer) As Integer
        ' If GetRegKey leaves s unchanged, "1200" is the value converted. Stored text that is not
        ' numeric converts to 0 through Val.
        Dim s As String = "1200"

        GetRegKey("Camera " & iCamera & " Focus", s, "Options", Nothing)
        Return ConvertToInteger(s)
    End Function
    ''' <summary>
    ''' Formats a measurement with an engineering prefix, using three decimals at most. For example,
    ''' 4700 gives "4.7K", -0.005 gives "-5m" and 12.5 gives "12.500". The sign is kept because only
    ''' the tests use Abs. The current culture supplies the decimal separator. Rounding can exceed a
    ''' band, so 999999.9 gives "1000K".
    ''' </summary>
    Public Function DoubleToScaledString(dValue As Double) As String
        If dValue = 0.0 Then
            Return "0.000"
        ElseIf Abs(dValue) >= 99000000000 Then
            Return Format(99, "0.000") & "G"
        ElseIf Abs(dValue) >= 1000000000 Then
            Return Format(dValue / 1000000000, "0.###") & "G"
        ElseIf Abs(dValue) >= 1000000 Then
            Return Format(dValue / 1000000, "0.###") & "M"
        ElseIf Abs(dValue) >= 1000 Then
            Return Format(dValue / 1000, "0.###") & "K"
        ElseIf Abs(dValue) >= 1 Then
            Return Format(dValue, "0.000")
        ElseIf Abs(dValue) >= 0.001 Then
            Return Format(dValue * 1000, "0.###") & "m"
        ElseIf Abs(dValue) >= 0.000001 Then
            Return Format(dValue * 1000000, "0.###") & "u"
        ElseIf Abs(dValue) >= 0.000000001 Then
            Return Format(dValue * 1000000000, "0.###") & "n"
        Else
            ' Below 1e-9 everything is shown in pico units, so 1e-15 appears as "0p".
            Return Format(dValue * 1000000000000, "0.###") & "p"
        End If
    End Function
    ''' <summary>
    ''' Always returns 0.
    ''' </summary>
    Public Function GetHandleCount() As Long
        Return 0
    End Function
    ''' <summary>
    ''' Shows the form modally, owned by the main form. Unless bException is True, the main form's
    ''' panes are first docked and disabled. The six pane flags are read beforehand and passed back
    ''' afterwards, so each pane returns to its earlier state. There is no Try block, so an
    ''' exception from ShowDialog propagates before the panes are restored.
    ''' </summary>
    Public Function ShowModalDialog(ByVal wffDialog As System.Windows.Forms.Form, Optional ByVal bException As Boolean = False) As System.Windows.Forms.DialogResult
        Dim bSignature As Boolean, bRange As Boolean, bGrid As Boolean, bTracker As Boolean, bScanner As Boolean, bCamera As Boolean
        If bException = False Then
            g_Dorrovel.GetEnablePaneStatus(bSignature, bRange, bGrid, bTracker, bScanner, bCamera)
            g_Dorrovel.DockWindows(True)
            g_Dorrovel.EnablePanes(False, False, False, False, False, False)
        End If
        ShowModalDialog = wffDialog.ShowDialog(g_Dorrovel)
        If bException = False Then
            g_Dorrovel.EnablePanes(bSignature, bRange, bGrid, bTracker, bScanner, bCamera)
            g_Dorrovel.DockWindows(False)
        End If
    End Function
    ''' <summary>
    ''' Only the tab page's direct child controls are visited. Passing True changes nothing, because
    ''' the loop only ever sets Enabled to False.
    ''' </summary>
    Public Sub EnableTab(bEnable As Boolean, ByRef tabTab As TabPage)
        Dim wfcControl As System.Windows.Forms.Control

        For Each wfcControl In tabTab.Controls
            If bEnable = False Then
                wfcControl.Enabled = bEnable
            End If
        Next
    End Sub
    ''' <summary>
    ''' Maps a HardwareUsed value to its display label. Any value not listed also returns "None", so
    ''' callers cannot tell it apart from HardwareUsed.None.
    ''' </summary>
    Public Function HardwareUsedString(ByVal iHardwareUsed As Integer) As String
        Select Case iHardwareUsed
            Case HardwareUsed.None
                Return "None"
            Case HardwareUsed.External
                Return "External"
            Case HardwareUsed.DS5100
                Return "5100DS"
            Case HardwareUsed.Tracker5500
                Return "Tracker 5500"
            Case HardwareUsed.Tracker5300
                Return "Tracker 5300"
            Case HardwareUsed.DSI700
                Return "DSI 700"
            Case HardwareUsed.ProTrack
                Return "ProTrack"
            Case HardwareUsed.ProTrackScanner
                Return "ProTrack/Scanner"
            Case HardwareUsed.ProTrackKeithley
                Return "ProTrack Keithley"
            Case HardwareUsed.Tracker30
                Return "Tracker 30"
            Case HardwareUsed.Tracker30AndScanner
                Return "Tracker 30/Scanner"
            Case HardwareUsed.TrackerAccess
                Return "Tracker Access"
            Case HardwareUsed.Tracker2800
                Return "Tracker 2800"
            Case HardwareUsed.Tracker2800S
                Return "Tracker 2800S"
            Case HardwareUsed.Tracker32
                Return "Tracker 32"
            Case HardwareUsed.Tracker3200S
                Return "Tracker 3200S"
            Case HardwareUsed.Tracker3200ShortValue
                Return "Tracker 3200SHV"
        End Select
        Return "None"
    End Function

End Module
