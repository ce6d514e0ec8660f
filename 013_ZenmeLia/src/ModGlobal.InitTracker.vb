Imports System.Runtime.InteropServices
Imports System.IO
Imports System.IO.Ports
Imports System.Security.Cryptography

Imports DorrovelAlign

Imports TaltaRio.TaltaRio
Imports DevExpress.XtraRichEdit

Imports ZenmeLia.Logging
Imports DevExpress.XtraPrinting
Imports ZenmeLia.DorrovelXtras
Imports HDR_DETAILClass
Imports SerialNumberClass
Imports TrackerClass
Imports MiscClass
Imports PinMapClass
Imports StimulusClass
Imports ImportPinMapClass
Imports FileDBClass

Imports RecipeSetupFileClass.RecipeSetupFile
Imports SystemSettingsFileClass.SystemSettingsFile
Imports SortOptionFileClass.SortOptionFile
Imports PortIDFileClass.PortIDFile
Imports ScanToleranceFileClass.ScanToleranceFile
Imports LocationIDFileClass.LocationIDFile

Partial Module ModGlobal

    ''' <summary>
    ''' InitTracker sets this to -1 when no hardware is used or a check fails. Otherwise it holds
    ''' the selected HardwareUsedType, raised by one once a matching scanner has been confirmed
    ''' present.
    ''' </summary>
    Public g_HardwareUsed As Integer ' Initialize and default automatically to Tracker or Scanner Manual or Automatic Mode
    ''' <summary>
    ''' This is passed to the tracker's Init call. When it equals 1, InitTracker also checks the
    ''' connected model against the selection, so it must be set before InitTracker is called.
    ''' </summary>
    Public g_InterfaceType As Integer


    ''' <summary>
    ''' Maps a resistance label such as "1K" to its setting string. SetResistanceVoltagesCombination
    ''' replaces the whole table on each call instead of merging into it.
    ''' </summary>
    Public Resistance_Voltages As Hashtable

    ''' <summary>
    ''' These setting strings become the values in Resistance_Voltages. The _2800 variants fill the
    ''' shorter nine-entry list.
    ''' </summary>
    Dim str10 As String
    Dim str10_2800 As String
    Dim str20 As String
    Dim str50 As String
    Dim str50_2800 As String
    Dim str100 As String
    Dim str100_2800 As String
    Dim str200 As String
    Dim str500 As String
    Dim str500_2800 As String
    Dim str1K As String
    Dim str1K_2800 As String
    Dim str2K As String
    Dim str5K As String
    Dim str5K_2800 As String
    Dim str10K As String
    Dim str10K_2800 As String
    Dim str20K As String
    Dim str50K As String
    Dim str50K_2800 As String
    Dim str100K As String
    Dim str100K_2800 As String
    Dim str200K As String
    Dim str500K As String
    Dim str1M As String
    ''' <summary>
    ''' These three strings appear only in the Normal list that is used when neither the density
    ''' setting nor the prototype feature applies.
    ''' </summary>
    Dim strLow As String
    Dim strMed1 As String
    Dim strMed2 As String

    ''' <summary>
    ''' Builds Resistance_Voltages from g_SoftwareTester and the hardware defaults. A Normal tester
    ''' gets one of three lists: the nine _2800 entries when the density flag is on, sixteen entries
    ''' ending at "1M" when the prototype feature is active, or sixteen entries ending at "Low",
    ''' "Med1" and "Med2".
    ''' </summary>
    Public Sub SetResistanceVoltagesCombination()
        Try
            ' Field 30 of this tab-split string is read below. If the defaults hold fewer than 31
            ' fields, the index throws and the exception is displayed.
            Dim allHardwareSettings() As String = Split(g_Defaults.GetHardwareDefaults(), vbTab)
            ' The table is created fresh before any entry is added. Each branch adds only distinct
            ' keys, so Hashtable.Add never meets a duplicate. Any later exception leaves a partly
            ' filled or empty table, not the previous one.
            Resistance_Voltages = New Hashtable
            ' Each resistance offers the tracker's whole voltage list (Voltage, or Voltage2800 for
            ' the 2800 list).
            str10 = Join(Voltage, vbTab) : str20 = str10 : str50 = str10 : str100 = str10 : str200 = str10
            str500 = str10 : str1K = str10 : str2K = str10 : str5K = str10 : str10K = str10 : str20K = str10
            str50K = str10 : str100K = str10 : str200K = str10 : str500K = str10 : str1M = str10
            strLow = str10 : strMed1 = str10 : strMed2 = str10
            str10_2800 = Join(Voltage2800, vbTab) : str50_2800 = str10_2800 : str100_2800 = str10_2800
            str500_2800 = str10_2800 : str1K_2800 = str10_2800 : str5K_2800 = str10_2800
            str10K_2800 = str10_2800 : str50K_2800 = str10_2800 : str100K_2800 = str10_2800
            ' A tester value other than the two cases below adds nothing and leaves the table
            ' empty.
            Select Case g_SoftwareTester
                Case SoftwareTester.Normal
                    ' The density flag takes priority over the prototype feature. When it is true,
                    ' a Normal tester gets the same nine entries as Tracker2800.
                    If ConvertToBoolean(allHardwareSettings(30)) = True Then 'ProberDensity
                        ' The nine-entry list steps 10, 50, 100, 500 and so on up to 100K, taking
                        ' each value from its _2800 field.
                        Resistance_Voltages.Add("10", str10_2800)
                        Resistance_Voltages.Add("50", str50_2800)
                        Resistance_Voltages.Add("100", str100_2800)
                        Resistance_Voltages.Add("500", str500_2800)
                        Resistance_Voltages.Add("1K", str1K_2800)
                        Resistance_Voltages.Add("5K", str5K_2800)
                        Resistance_Voltages.Add("10K", str10K_2800)
                        Resistance_Voltages.Add("50K", str50K_2800)
                        Resistance_Voltages.Add("100K", str100K_2800)
                    ElseIf Activation.GetPrototypeFeature() Then
                        ' The prototype list adds the 20, 200, 2K, 20K, 200K, 500K and 1M steps.
                        ' It has no "Low", "Med1" or "Med2" keys.
                        Resistance_Voltages.Add("10", str10)
                        Resistance_Voltages.Add("20", str20)
                        Resistance_Voltages.Add("50", str50)
                        Resistance_Voltages.Add("100", str100)
                        Resistance_Voltages.Add("200", str200)
                        Resistance_Voltages.Add("500", str500)
                        Resistance_Voltages.Add("1K", str1K)
                        Resistance_Voltages.Add("2K", str2K)
                        Resistance_Voltages.Add("5K", str5K)
                        Resistance_Voltages.Add("10K", str10K)
                        Resistance_Voltages.Add("20K", str20K)
                        Resistance_Voltages.Add("50K", str50K)
                        Resistance_Voltages.Add("100K", str100K)
                        Resistance_Voltages.Add("200K", str200K)
                        Resistance_Voltages.Add("500K", str500K)
                        Resistance_Voltages.Add("1M", str1M)
                    Else
                        ' This default list matches the prototype list up to "100K". In place of
                        ' the upper steps it has three named entries, so callers looking up "200K"
                        ' or "1M" find nothing here.
                        Resistance_Voltages.Add("10", str10)
                        Resistance_Voltages.Add("20", str20)
                        Resistance_Voltages.Add("50", str50)
                        Resistance_Voltages.Add("100", str100)
                        Resistance_Voltages.Add("200", str200)
                        Resistance_Voltages.Add("500", str500)
                        Resistance_Voltages.Add("1K", str1K)
                        Resistance_Voltages.Add("2K", str2K)
                        Resistance_Voltages.Add("5K", str5K)
                        Resistance_Voltages.Add("10K", str10K)
                        Resistance_Voltages.Add("20K", str20K)
                        Resistance_Voltages.Add("50K", str50K)
                        Resistance_Voltages.Add("100K", str100K)
                        ' These three keys exist only in this branch. Lookups by these labels
                        ' succeed only for a Normal tester with the density flag off and the
                        ' prototype feature inactive.
                        Resistance_Voltages.Add("Low", strLow)
                        Resistance_Voltages.Add("Med1", strMed1)
                        Resistance_Voltages.Add("Med2", strMed2)
                    End If
                ' Tracker2800 always gets the nine _2800 entries, whatever the density flag says.
                Case SoftwareTester.Tracker2800
                    Resistance_Voltages.Add("10", str10_2800)
                    Resistance_Voltages.Add("50", str50_2800)
                    Resistance_Voltages.Add("100", str100_2800)
                    Resistance_Voltages.Add("500", str500_2800)
                    Resistance_Voltages.Add("1K", str1K_2800)
                    Resistance_Voltages.Add("5K", str5K_2800)
                    Resistance_Voltages.Add("10K", str10K_2800)
                    Resistance_Voltages.Add("50K", str50K_2800)
                    Resistance_Voltages.Add("100K", str100K_2800)

            End Select
        Catch ex As Exception
            ' Errors are shown and not rethrown. The caller gets no signal, and
            ' Resistance_Voltages may be empty or incomplete.
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Connects the selected tracker and scanner and returns True on success. sSerialNumber
    ''' receives the tracker's serial number, and bNoLoopCalc reports a missing loop calibration
    ''' file. Each failure shows a message, sets g_Tracker to Nothing and returns False.
    ''' </summary>
    Public Function InitTracker(ByVal sTracker As String, _
                                ByVal sScanner As String, _
                                ByVal sTrackerPort As String, _
                                ByVal sLoopCalcFile As String, _
                                ByRef sSerialNumber As String, _
                                ByRef bNoLoopCalc As Boolean, _
                                ByVal iScanners As Integer, _
                                Optional ByVal bLoadCal As Boolean = True) As Boolean
        '   Create an instance of the tracker
        '   And Initialize the tracker
        Try
            ' Both values are set by the two Select Case blocks below before the tracker is
            ' created.
            Dim enuTracker As DorrovelTracker.TrackerType
            Dim enuPort As DorrovelTracker.TrackerPort
            ' The serial number is cleared first. Every early return therefore leaves it empty
            ' unless QuerySerialNumber has already run.
            sSerialNumber = ""
            '   Tracker
            Select Case sTracker
                ' The first matching entry wins. Tracker(0) and any unmatched text both select no
                ' tracker.
                Case Tracker(0)
                    ' With TrackerType.NONE, no tracker object is created. The method still
                    ' reaches the activation check and returns True.
                    g_HardwareUsed = -1 'MANUAL or NO MODE TRACKER OR SCANNER BUT SOFTWARE NOT MANUAL MODE
                    enuTracker = DorrovelTracker.TrackerType.NONE
                ' Each entry sets both the HardwareUsedType recorded in g_HardwareUsed and the
                ' tracker type passed to Init. For some entries the two names differ.
                Case Tracker(1)
                    g_HardwareUsed = HardwareUsedType.TRACKER35AT
                    enuTracker = DorrovelTracker.TrackerType.TRACKER35AT
                Case Tracker(2)
                    g_HardwareUsed = HardwareUsedType.TRACKER35MT
                    enuTracker = DorrovelTracker.TrackerType.TRACKER35MT
                Case Tracker(3)
                    g_HardwareUsed = HardwareUsedType.TRACKER8500
                    enuTracker = DorrovelTracker.TrackerType.TRACKER8500
                ' Tracker(4), Tracker(5) and Tracker(9) all pass TRACKER32_AND_3200S. Of the
                ' scanners, only Scanner(1) accepts that type.
                Case Tracker(4)
                    g_HardwareUsed = HardwareUsedType.TRACKER32
                    enuTracker = DorrovelTracker.TrackerType.TRACKER32_AND_3200S
                ' This entry records HardwareUsedType.TRACKER2800 while initializing as
                ' TRACKER32_AND_3200S. It therefore passes the Scanner(1) combination check but
                ' not the Scanner(6) one.
                Case Tracker(5)
                    g_HardwareUsed = HardwareUsedType.TRACKER2800
                    enuTracker = DorrovelTracker.TrackerType.TRACKER32_AND_3200S
                ' Only this entry produces TrackerType.TRACKER2800, so it is the only tracker that
                ' Scanner(6) accepts.
                Case Tracker(6)
                    g_HardwareUsed = HardwareUsedType.TRACKER2800
                    enuTracker = DorrovelTracker.TrackerType.TRACKER2800
                Case Tracker(7)
                    g_HardwareUsed = HardwareUsedType.TRACKER29000
                    enuTracker = DorrovelTracker.TrackerType.TRACKER29000
                Case Tracker(8)
                    g_HardwareUsed = HardwareUsedType.TRACKERACCESS
                    enuTracker = DorrovelTracker.TrackerType.TRACKERACCESS_AND_OUTPUTMODULE
                ' The prober reuses the TRACKER32_AND_3200S tracker type but keeps
                ' HardwareUsedType.PROBER in g_HardwareUsed.
                Case Tracker(9)
                    g_HardwareUsed = HardwareUsedType.PROBER
                    'put whichever tracker for the prober, not used anyway, just needs some value for it.
                    'tracker gets initialized with the value of tracker at point above this
                    enuTracker = DorrovelTracker.TrackerType.TRACKER32_AND_3200S
                ' An unmatched text is treated the same as Tracker(0).
                Case Else
                    g_HardwareUsed = -1 'MANUAL or NO MODE TRACKER OR SCANNER BUT SOFTWARE NOT MANUAL MODE
                    enuTracker = DorrovelTracker.TrackerType.NONE
            End Select
            'Port
            Select Case TrackerPort(sTrackerPort)
                ' sTrackerPort is used as an index into TrackerPort, so it must convert to a
                ' number within the array's bounds. A bad value throws and lands in the Catch
                ' block, which returns False.
                Case TrackerPort(0)
                    enuPort = DorrovelTracker.TrackerPort.COM1
                Case TrackerPort(1)
                    enuPort = DorrovelTracker.TrackerPort.USB
                ' Any port entry beyond the first two falls back to COM1.
                Case Else
                    enuPort = DorrovelTracker.TrackerPort.COM1
            End Select

            ' With no tracker selected, any earlier connection object is simply dropped here and
            ' nothing is initialized.
            If enuTracker = DorrovelTracker.TrackerType.NONE Then
                g_Tracker = Nothing
            Else
                ' A new tracker object is created on every call. Any previous connection object is
                ' replaced, not reused.
                g_Tracker = New TrackerClass.DorrovelTracker
                ' Default All
                g_Tracker.Close(True)

                ' The call passes the loop calibration file, a linear scan pattern, the scanner
                ' count, the load-calibration flag and g_InterfaceType. The returned code decides
                ' which of the three paths below runs.
                Dim nErr As DorrovelTracker.TrackerError = g_Tracker.Init(enuTracker, enuPort, _
                                           sLoopCalcFile, DorrovelTracker.ScanPattern.LINEAR, iScanners, bLoadCal, g_InterfaceType)
                ' There are three outcomes. NONE goes on to the model and scanner checks. A
                ' missing loop calibration file keeps the tracker and still returns True. Any
                ' other error drops the tracker and returns False.
                Select Case nErr

                    ' The model and scanner checks run only on this path.
                    Case DorrovelTracker.TrackerError.NONE
                        ' Make sure Tracker is still attached; else error
                        Dim tempModel As Integer

                        ' The model check runs only for interface type 1. Other interface types
                        ' skip straight to the serial number and scanner checks.
                        If g_InterfaceType = 1 Then
                            ' tempModel receives the connected model code, which is compared below
                            ' with the code expected for the selected option.
                            g_Tracker.GetModel(tempModel)
                            ' Only Tracker(4) through Tracker(8) have a model check. Tracker(1),
                            ' Tracker(2), Tracker(3) and Tracker(9) pass with any model.
                            Select Case sTracker
                                ' Tracker(4) and Tracker(8) both expect model code 3. On a
                                ' mismatch, the tracker is closed, cleared and marked -1.
                                Case Tracker(4)
                                    If tempModel = 3 Then

                                    Else
                                        MsgBox("Access Tracker was selected in Options. The Tracker connected is not an Access Tracker.", , "Tracker Initialize")
                                        g_Tracker.Close(True)
                                        g_Tracker = Nothing
                                        g_HardwareUsed = -1
                                        Return False
                                    End If
                                ' Tracker(5) expects model code 2.
                                Case Tracker(5)
                                    If tempModel = 2 Then

                                    Else
                                        MsgBox("Tracker 2800 was selected in Options. The Tracker connected is not a Tracker 2800 or 2800S.", , "Tracker Initialize")
                                        g_Tracker.Close(True)
                                        g_Tracker = Nothing
                                        g_HardwareUsed = -1
                                        Return False
                                    End If
                                ' Tracker(6) expects model code 0.
                                Case Tracker(6)
                                    If tempModel = 0 Then

                                    Else
                                        MsgBox("Tracker 32 was selected in Options. The Tracker connected is not an Tracker 32.", , "Tracker Initialize")
                                        g_Tracker.Close(True)
                                        g_Tracker = Nothing
                                        g_HardwareUsed = -1
                                        Return False
                                    End If
                                ' Tracker(7) expects model code 1.
                                Case Tracker(7)
                                    If tempModel = 1 Then

                                    Else
                                        MsgBox("Tracker 3200S was selected in Options. The Tracker connected is not a Tracker 3200S.", , "Tracker Initialize")
                                        g_Tracker.Close(True)
                                        g_Tracker = Nothing
                                        g_HardwareUsed = -1
                                        Return False
                                    End If
                                ' Tracker(8) expects the same model code 3 as Tracker(4).
                                Case Tracker(8)
                                    If tempModel = 3 Then

                                    Else
                                        MsgBox("Tracker Access DH2 was selected in Options. The Tracker connected is not a Tracker Access DH2.", , "Tracker Initialize")
                                        g_Tracker.Close(True)
                                        g_Tracker = Nothing
                                        g_HardwareUsed = -1
                                        Return False
                                    End If
                            End Select
                        End If
                        ' Reaching this line means Init succeeded, so the loop calibration flag is
                        ' cleared for the caller.
                        bNoLoopCalc = False
                        ' The serial number is read before any scanner check. A later scanner
                        ' failure still returns False, even though sSerialNumber has already been
                        ' filled.
                        g_Tracker.QuerySerialNumber(sSerialNumber)
                        ' Each scanner option requires one tracker type, then confirms that the
                        ' scanner answers. On success, g_HardwareUsed is raised by one. For
                        ' example, Tracker(4) with Scanner(1) ends at HardwareUsedType.TRACKER32
                        ' plus one.
                        Select Case sScanner
                            ' With no scanner, g_HardwareUsed keeps the plain tracker value.
                            Case Scanner(0)
                                ' Nothing
                            Case Scanner(1)
                                ' See if Tracker Initialized for this scanner
                                If enuTracker <> DorrovelTracker.TrackerType.TRACKER32_AND_3200S Then
                                    ' A tracker type other than TRACKER32_AND_3200S is rejected
                                    ' before any status query, so only Tracker(4), Tracker(5) and
                                    ' Tracker(9) get past this check.
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                            " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                            "Invalid Tracker and Scanner Combination", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' Make sure Scanner is still attached; else error
                                Dim bScannerPresent As Boolean = False
                                ' QueryStatus fills bScannerPresent through its third argument.
                                ' For Scanner(1), any status error fails the connection.
                                If g_Tracker.QueryStatus(, , bScannerPresent) <> DorrovelTracker.TrackerError.NONE Then
                                    g_Tracker.Close(True)
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                            " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                            "Tracker Not Connected, Cannot Query Status", MsgBoxStyle.Critical, "Hardware Connect Error")

                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' The status call worked, but no scanner answered.
                                If bScannerPresent = False Then
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                            " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                            "Tracker Not Connected, No Scanner found", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' Adding one marks that a confirmed scanner is attached to this
                                ' tracker type.
                                g_HardwareUsed = g_HardwareUsed + 1

                            ' Scanner(2) and Scanner(3) accept only TrackerType.TRACKER8500, which
                            ' only Tracker(3) produces.
                            Case Scanner(2), Scanner(3)
                                ' See if Tracker Initialized for this scanner
                                If enuTracker <> DorrovelTracker.TrackerType.TRACKER8500 Then
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                            " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                            "Invalid Tracker and Scanner Combination", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' Make sure Scanner is still attached; else error
                                Dim WFRPresent As Boolean = (g_HardwareUsed = HardwareUsedType.TRACKER8500)
                                ' Starting at False means a scanner is reported present only if
                                ' QueryStatus sets it.
                                Dim bScannerPresent As Boolean = False
                                ' VB's And evaluates both sides, so QueryStatus always runs and
                                ' refreshes bScannerPresent. A status error, however, fails the
                                ' connection only when WFRPresent is true.
                                If WFRPresent And _
                                        g_Tracker.QueryStatus(, , bScannerPresent) <> DorrovelTracker.TrackerError.NONE Then
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                            " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                            "Tracker Not Connected, Cannot Query Status", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                If bScannerPresent = False Then
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                            " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                            "Tracker Not Connected, No Scanner found, Check Scanner Power", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' Tracker(3) with either scanner ends at
                                ' HardwareUsedType.TRACKER8500 plus one.
                                g_HardwareUsed = g_HardwareUsed + 1
                            ' Both scanners accept only TRACKERACCESS_AND_OUTPUTMODULE, which only
                            ' Tracker(8) produces.
                            Case Scanner(4), Scanner(5) ' Scanner AB and C used to be Tracker Access, now changed to seperate Tracker option
                                ' See if Tracker Initialized for this scanner
                                If enuTracker <> DorrovelTracker.TrackerType.TRACKERACCESS_AND_OUTPUTMODULE Then
                                    ' The same combination message is used as for the other
                                    ' scanners, naming the selected tracker, scanner and port.
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                            " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                            "Invalid Tracker and Scanner Combination", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' Make sure Scanner is still attached; else error
                                Dim WFRPresent As Boolean = (g_HardwareUsed = HardwareUsedType.TRACKERACCESS)
                                ' The same present-flag and status steps follow as for Scanner(2)
                                ' and Scanner(3).
                                Dim bScannerPresent As Boolean = False
                                ' As above, the status call always runs, and its error counts only
                                ' when WFRPresent is true.
                                If WFRPresent And _
                                        g_Tracker.QueryStatus(, , bScannerPresent) <> DorrovelTracker.TrackerError.NONE Then
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                            " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                            "Tracker Not Connected, Cannot Query Status", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' Without a present scanner, the connection is dropped and the
                                ' user is told to check scanner power.
                                If bScannerPresent = False Then
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                            " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                            "Tracker Not Connected, No Scanner found, Check Scanner Power", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' Tracker(8) with a confirmed scanner ends at
                                ' HardwareUsedType.TRACKERACCESS plus one.
                                g_HardwareUsed = g_HardwareUsed + 1
                            ' This scanner needs TrackerType.TRACKER2800, so only Tracker(6)
                            ' passes. Tracker(5) records the same hardware type but is rejected
                            ' here.
                            Case Scanner(6) ' Hybrid Interposer
                                ' Like the other combination checks, this one runs before any
                                ' status query.
                                If enuTracker <> DorrovelTracker.TrackerType.TRACKER2800 Then
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                            " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                            "Invalid Tracker and Scanner Combination", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' Make sure Scanner is still attached; else error
                                Dim WFRPresent As Boolean = (g_HardwareUsed = HardwareUsedType.TRACKER2800)
                                ' For Tracker(6), WFRPresent is true, so a status error below
                                ' always fails the connection.
                                Dim bScannerPresent As Boolean = False
                                ' Both operands are evaluated, so bScannerPresent is filled before
                                ' the next check.
                                If WFRPresent And _
                                        g_Tracker.QueryStatus(, , bScannerPresent) <> DorrovelTracker.TrackerError.NONE Then
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                           " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                           "Tracker Not Connected, Cannot Query Status", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' A status call that succeeded but found no scanner still fails
                                ' here.
                                If bScannerPresent = False Then
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                          " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                          "Tracker Not Connected, No Scanner found, Check Scanner Power", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' Tracker(6) with this scanner ends at
                                ' HardwareUsedType.TRACKER2800 plus one.
                                g_HardwareUsed = g_HardwareUsed + 1
                            ' This scanner needs TrackerType.TRACKER29000, which only Tracker(7)
                            ' produces.
                            Case Scanner(7) ' USB Interposer
                                ' The check runs before any status query, and a mismatch returns
                                ' False with g_HardwareUsed at -1.
                                If enuTracker <> DorrovelTracker.TrackerType.TRACKER29000 Then
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                                          " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                                          "Invalid Tracker and Scanner Combination", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' Make sure Scanner is still attached; else error
                                Dim WFRPresent As Boolean = (g_HardwareUsed = HardwareUsedType.TRACKER29000)
                                ' For Tracker(7), WFRPresent is true, so status errors are fatal
                                ' here.
                                Dim bScannerPresent As Boolean = False
                                ' QueryStatus runs on every pass and refreshes the present flag.
                                If WFRPresent And _
                                        g_Tracker.QueryStatus(, , bScannerPresent) <> DorrovelTracker.TrackerError.NONE Then
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                                         " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                                         "Tracker Not Connected, Cannot Query Status", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' No answering scanner means the connection is dropped and False
                                ' is returned.
                                If bScannerPresent = False Then
                                    DisplayMessage("Tracker (" & sTracker & ") and Scanner (" & sScanner & _
                                                         " on " & TrackerPort(sTrackerPort) & ")" & vbCrLf & Chr(13) & _
                                                         "Tracker Not Connected, No Scanner found, Check Scanner Power", MsgBoxStyle.Critical, "Hardware Connect Error")
                                    g_Tracker.Close(True)
                                    g_Tracker = Nothing
                                    g_HardwareUsed = -1
                                    Return False
                                End If
                                ' Tracker(7) with this scanner ends at
                                ' HardwareUsedType.TRACKER29000 plus one.
                                g_HardwareUsed = g_HardwareUsed + 1

                            ' An unrecognized scanner text is accepted without any check, and
                            ' g_HardwareUsed stays at the plain tracker value.
                            Case Else
                                ' Nothing
                        End Select
                    ' This path keeps g_Tracker and falls through to return True. The model check,
                    ' serial number read and scanner checks are all skipped, so sSerialNumber
                    ' stays empty.
                    Case DorrovelTracker.TrackerError.LOAD_LOOPCALC_ERROR
                        DisplayMessage(g_Tracker.ErrorMessage(nErr) & vbCrLf & _
                                            "Loop Calc File missing at: " & _
                                            sLoopCalcFile, , "ProTrack", False)
                        ' The caller must read this flag to learn that calibration is missing,
                        ' because the method still reports success.
                        bNoLoopCalc = True
                    ' Any other Init error drops the connection. The last argument to
                    ' DisplayMessage differs from the loop calibration path.
                    Case Else
                        DisplayMessage("Initialize " & sTracker & " on " & TrackerPort(sTrackerPort) & vbCrLf & Chr(13) & _
                              g_Tracker.ErrorMessage(nErr) & vbCrLf & Chr(13) & "Check Tracker/Scanner Power.", MsgBoxStyle.Critical, "Hardware Connect Error", True)
                        ' The flag is False because the failure is not about the loop calibration
                        ' file.
                        bNoLoopCalc = False
                        g_Tracker = Nothing
                        ' Unlike the other failure paths, which use -1, this one records
                        ' HardwareUsedType.NONE.
                        g_HardwareUsed = HardwareUsedType.NONE ' ERROR; DON"T KNOW WHERE CONNECTED
                        Return False
                End Select
            End If
            ' The tester list is rebuilt only for this activation serial number. Otherwise
            ' g_SoftwareTester and Resistance_Voltages keep their earlier values.
            If Activation.GetTrackerSerialNumber = "ALL" Then
                ' Only the raw values 13 and 14 select the Tracker2800 list. Every other value,
                ' including -1 and any value raised by a scanner, selects Normal.
                If g_HardwareUsed = 13 Or g_HardwareUsed = 14 Then
                    g_SoftwareTester = SoftwareTester.Tracker2800
                Else
                    g_SoftwareTester = SoftwareTester.Normal
                End If
                ' This runs after g_HardwareUsed has its final value, including the scanner
                ' increment, so the list matches the outcome of this call.
                SetResistanceVoltagesCombination()
            End If
            ' True is also returned when no tracker was selected, and after a missing loop
            ' calibration file.
            Return True
        Catch ex As Exception
            ' This catches failures such as a bad port index or an exception from the tracker
            ' library.
            DisplayException(ex)
            ' The tracker is cleared, but g_HardwareUsed keeps whatever value it had reached, so
            ' callers should rely on the returned False.
            g_Tracker = Nothing
            Return False
        End Try



    End Function
End Module
