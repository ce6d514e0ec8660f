Option Explicit On 

''' <summary>
''' Shows one test point's signature data as a fixed-width text table and exports it to the
''' clipboard or to an appended CSV file. A constructor stores the signature rows, an optional
''' hardware byte signature, optional comparison rows, a caller tag and the double waveform in
''' fields. The Load handler fills the header boxes and builds the table in txtData. btnCopy and the
''' CSV export's text branch then work from that rendered text, so the CSV text output depends on
''' the column layout Load produces. The Resize handler keeps the data panel and the button row
''' fitted to the form.
''' </summary>
Public Class FormSignatureZoomData
   Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

   ''' <summary>
   ''' Leaves every data field Nothing and m_Caller unset, so nothing is available for Load to
   ''' render.
   ''' </summary>
   Public Sub New()
      MyBase.New()
      'This call is required by the Windows Form Designer.
      InitializeComponent()
      m_dtSignature = Nothing
      m_byteSignature = Nothing
      m_CompareSignature = Nothing
      m_dWaveform = Nothing
   End Sub

   ''' <summary>
   ''' Used when only the signature rows and the caller tag are known; without a byte signature,
   ''' comparison rows or waveform, Load renders just the table rows and the CSV binary branch
   ''' exports only the rows' own Waveform columns.
   ''' </summary>
   Public Sub New(ByVal dtSignature As DataTable, ByVal strCaller As String)
      MyBase.New()
      'This call is required by the Windows Form Designer.
      InitializeComponent()
      'Add any initialization after the InitializeComponent() call.
      m_dtSignature = dtSignature
      m_byteSignature = Nothing
      m_dWaveform = Nothing
      m_CompareSignature = Nothing
      m_Caller = strCaller
   End Sub

   ''' <summary>
   ''' Fullest form: every argument lands in a field that Load or btnCSV_Click reads, and
   ''' sComponentName is shown only when strCaller is "Troublesheet".
   ''' </summary>
   Public Sub New(ByVal dtSignature As DataTable, ByVal HardwareSig As Byte(), ByVal CompareSig As DataTable, ByVal strCaller As String, ByVal sComponentName As String, ByVal HardwareWaveform As Double())
      MyBase.New()
      'This call is required by the Windows Form Designer.
      InitializeComponent()
      'Add any initialization after the InitializeComponent() call.
      m_dtSignature = dtSignature
      m_byteSignature = HardwareSig
      m_CompareSignature = CompareSig
      m_dWaveform = HardwareWaveform
      m_Caller = strCaller
      m_ComponentName = sComponentName
   End Sub

   ''' <summary>
   ''' Sets only the byte signature; m_Caller stays Nothing, so Load would take its Case Else
   ''' branch.
   ''' </summary>
   Public Sub New(ByVal byteSignature As Byte())
      MyBase.New()
      'This call is required by the Windows Form Designer.
      InitializeComponent()
      'Add any initialization after the InitializeComponent() call.
      m_dtSignature = Nothing
      m_byteSignature = byteSignature
      m_CompareSignature = Nothing
   End Sub

#End Region

   ''' <summary>
   ''' Main signature rows; Load and the CSV export read the columns Name, NetName, HWUsed, Voltage,
   ''' Resistance, Frequency, Horizontal, Vertical, SigMin, SigMax, SigType, SerialNumber,
   ''' ScanDateTime and Waveform, and row 0 supplies the header values.
   ''' </summary>
   Private m_dtSignature As DataTable
   ''' <summary>
   ''' Optional rows rendered and exported after the main rows with the same labelling rules.
   ''' </summary>
   Private m_CompareSignature As DataTable
   ''' <summary>
   ''' Holds 200 bytes: Load reads the first 100 as the horizontal points and bytes 100 to 199 as
   ''' the vertical points of the "Hardware" row.
   ''' </summary>
   Private m_byteSignature(199) As Byte
   ''' <summary>
   ''' Read only by the CSV binary branch, where it becomes the first exported line.
   ''' </summary>
   Private m_dWaveform() As Double
   Private m_PenStoredSig As Pen
   Private m_PenCurrentSig As Pen
   Private m_PenHardwareSig As Pen
   Private m_PenGraticule As Pen
   Private m_SigBackColor As Color
   Private m_GraticuleWidth As Int32
   Private m_GraticuleHeight As Int32
   Private m_HCenter As Int32
   Private m_VCenter As Int32
   ''' <summary>
   ''' Reused scratch arrays: each table row's Horizontal and Vertical bytes are loaded here in
   ''' turn, and Load reads indices 0 to 99 of each.
   ''' </summary>
   Private m_SigH() As Byte
   Private m_SigV() As Byte
   Private m_byteSigH(99) As Byte
   Private m_byteSigV(99) As Byte
   Private m_SigAssistOn As Boolean = False
   ''' <summary>
   ''' Selects how Load fills the header: "Signature" and "Troublesheet" take sequence and component
   ''' names and the HWUsed value from row 0, any other value takes the hardware value from
   ''' g_HardwareUsed.
   ''' </summary>
   Private m_Caller As String
   ' This component name is set using the dialog constructor.
   Private m_ComponentName As String

   ''' <summary>
   ''' Builds each table line as a label padded to 34 characters, then 100 horizontal values and 100
   ''' vertical values, each left-padded to 4 characters, ending with vbCrLf; every full line is
   ''' therefore 834 characters plus the line break.
   ''' </summary>
   Private Sub FormSignatureZoomData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Dim buff As String
      Dim HardwareWaveString As String
      Dim SerialPlusDateTime As String = "Serial Number & Date/Time"
      SerialPlusDateTime = SerialPlusDateTime.PadRight(34)
      Dim signature As String = ""
      Dim CurrentString As String = "Current"
      Dim PinGroup As String
      Dim HardwareString As String = "Hardware"
      Dim temp As String
      Dim HardwareWaveDate As String = ""
      Dim HardwareSignature As String = ""
      PinGroup = ""
      Dim WavePoints As String
      Dim j As Int32
      Dim k As Int32
      Dim SerialNumber As String

      Try
         ' With no rows the header boxes and the table stay blank.
         If m_dtSignature.Rows.Count < 1 Then
            Exit Sub
         End If

         Select Case m_Caller
            Case "Signature"
                txtSequence.Text = g_Sequence.GetName
                txtComponent.Text = g_Component.GetName
                txtPinName.Text = ConvertToString(m_dtSignature.Rows(0)("Name"))
                txtNetName.Text = ConvertToString(m_dtSignature.Rows(0)("NetName"))
                ' When HWUsed is 1 the range box is left empty; otherwise the range joins three
                ' columns, so Voltage 10, Resistance 100 and Frequency 60 show as "10V 100-60".
                If ConvertToInteger(m_dtSignature.Rows(0)("HWUsed")) <> 1 Then
                    txtRangeName.Text = ConvertToString(m_dtSignature.Rows(0)("Voltage")) & "V " & ConvertToString(m_dtSignature.Rows(0)("Resistance")) & "-" & ConvertToString(m_dtSignature.Rows(0)("Frequency"))
                Else
                    txtRangeName.Text = ""
                End If
                txtHardware.Text = HardwareUsedString(ConvertToInteger(m_dtSignature.Rows(0)("HWUsed")))
            Case "Troublesheet"
                txtSequence.Text = g_Sequence.GetName
                txtComponent.Text = m_ComponentName
                txtPinName.Text = ConvertToString(m_dtSignature.Rows(0)("Name"))
                txtNetName.Text = ConvertToString(m_dtSignature.Rows(0)("NetName"))
                If ConvertToInteger(m_dtSignature.Rows(0)("HWUsed")) <> 1 Then
                    txtRangeName.Text = ConvertToString(m_dtSignature.Rows(0)("Voltage")) & "V " & ConvertToString(m_dtSignature.Rows(0)("Resistance")) & "-" & ConvertToString(m_dtSignature.Rows(0)("Frequency"))
                Else
                    txtRangeName.Text = ""
                End If
                txtHardware.Text = HardwareUsedString(ConvertToInteger(m_dtSignature.Rows(0)("HWUsed")))
            Case Else
                txtPinName.Text = ConvertToString(m_dtSignature.Rows(0)("Name"))
                txtNetName.Text = ConvertToString(m_dtSignature.Rows(0)("NetName"))
                ' Here the global g_HardwareUsed decides the range text and hardware name instead
                ' of the row's HWUsed value.
                If g_HardwareUsed <> 1 Then
                    txtRangeName.Text = ConvertToString(m_dtSignature.Rows(0)("Voltage")) & "V " & ConvertToString(m_dtSignature.Rows(0)("Resistance")) & "-" & ConvertToString(m_dtSignature.Rows(0)("Frequency"))
                Else
                    txtRangeName.Text = ""
                End If
                txtHardware.Text = HardwareUsedString(g_HardwareUsed)
        End Select

        ' The table itself is chosen by row 0's HWUsed regardless of caller; when it is 1 only a
        ' note is shown and the values are reachable through the CSV binary branch.
        If ConvertToInteger(m_dtSignature.Rows(0)("HWUsed")) <> 1 Then
            'Build top of Waveform data table
            For j = 0 To 99
                ' Header cells H1 to H100 and V1 to V100 are at most 4 characters, so PadLeft(4)
                ' keeps them aligned with the value columns below; the longest, "H100", fills its
                ' cell with no leading space.
                HardwareWaveString = "H" & ConvertToString(j + 1)
                WavePoints = "V" & ConvertToString(j + 1)
                HardwareWaveString = HardwareWaveString.PadLeft(4)
                WavePoints = WavePoints.PadLeft(4)
                SerialPlusDateTime = SerialPlusDateTime & HardwareWaveString
                signature = signature & WavePoints
            Next

            buff = SerialPlusDateTime & signature & vbCrLf

            'Add the Hardware signature.
            If Not m_byteSignature Is Nothing Then
                For j = 0 To 99
                    ' A Byte is at most 255, so every value fits in its 4-character cell with at
                    ' least one leading space separating it from its neighbour.
                    HardwareWaveString = ConvertToString(m_byteSignature(j))
                    WavePoints = ConvertToString(m_byteSignature(j + 100))
                    HardwareWaveString = HardwareWaveString.PadLeft(4)
                    WavePoints = WavePoints.PadLeft(4)
                    HardwareWaveDate = HardwareWaveDate & HardwareWaveString
                    HardwareSignature = HardwareSignature & WavePoints
                Next

                ' The hardware row is labelled "Hardware" and padded to the same 34-character
                ' label column as the header.
                temp = HardwareString
                temp = temp.PadRight(34)
                temp = temp & HardwareWaveDate
                temp = temp & HardwareSignature
                ' The accumulators are cleared after each use because the same strings gather the
                ' next row; without this, the following row would carry these values in front of
                ' its own.
                HardwareWaveDate = ""
                HardwareSignature = ""
                PinGroup = PinGroup & temp
                temp = ""
                PinGroup = PinGroup & vbCrLf
                buff = buff & PinGroup
                PinGroup = ""
            End If

            'Build Waveforms for new gpib data
            For k = 0 To m_dtSignature.Rows.Count - 1
                ' Each row's Horizontal and Vertical data must hold at least 100 bytes, because
                ' indices 0 to 99 are read; a shorter array raises an exception that the Catch
                ' reports, and the table is not shown.
                m_SigH = ConvertToByteArray(m_dtSignature.Rows(k)("Horizontal"))
                m_SigV = ConvertToByteArray(m_dtSignature.Rows(k)("Vertical"))
                For j = 0 To 99
                    HardwareWaveString = ConvertToString(m_SigH(j))
                    WavePoints = ConvertToString(m_SigV(j))
                    HardwareWaveString = HardwareWaveString.PadLeft(4)
                    WavePoints = WavePoints.PadLeft(4)
                    HardwareWaveDate = HardwareWaveDate & HardwareWaveString
                    HardwareSignature = HardwareSignature & WavePoints
                Next

                ' Label priority: SigMin wins over SigMax, which wins over SigType "Hardware" or
                ' "Stored"; any other row is labelled by serial number and scan time.
                If ConvertToBoolean(m_dtSignature.Rows(k)("SigMin")) Then
                    temp = "Min         "
                ElseIf ConvertToBoolean(m_dtSignature.Rows(k)("SigMax")) Then
                    temp = "Max         "
                Else
                    If ConvertToString(m_dtSignature.Rows(k)("SigType")) = "Hardware" Then
                        temp = HardwareString
                    ElseIf ConvertToString(m_dtSignature.Rows(k)("SigType")) = "Stored" Then
                        temp = "Stored"
                    Else
                        SerialNumber = ConvertToString(m_dtSignature.Rows(k)("SerialNumber"))
                        ' Serial numbers are cut to 10 characters and followed by two spaces, so
                        ' "ABCDEFGHIJKL" becomes "ABCDEFGHIJ  " before the scan date and time are
                        ' appended.
                        If SerialNumber.Length > 10 Then
                            SerialNumber = SerialNumber.Substring(0, 10)
                        End If
                        SerialNumber = SerialNumber & "  "
                        temp = SerialNumber & ConvertToString(m_dtSignature.Rows(k)("ScanDateTime"))
                    End If
                End If
                ' PadRight only adds spaces and never truncates, so the value columns start at
                ' position 34 only while the label is 34 characters or shorter.
                temp = temp.PadRight(34)

                temp = temp & HardwareWaveDate
                temp = temp & HardwareSignature
                HardwareWaveDate = ""
                HardwareSignature = ""
                PinGroup = PinGroup & temp
                temp = ""
                PinGroup = PinGroup & vbCrLf
            Next

            ' Main rows are appended only after all of them are built, so they follow the header
            ' and the optional hardware row in table order.
            buff = buff & PinGroup
            PinGroup = ""

            'Build Waveforms for comparison signature
            If Not m_CompareSignature Is Nothing Then
                ' Comparison rows go through the same per-row steps as the main rows and land
                ' below them.
                For k = 0 To m_CompareSignature.Rows.Count - 1
                    m_SigH = ConvertToByteArray(m_CompareSignature.Rows(k)("Horizontal"))
                    m_SigV = ConvertToByteArray(m_CompareSignature.Rows(k)("Vertical"))
                    For j = 0 To 99
                        HardwareWaveString = ConvertToString(m_SigH(j))
                        WavePoints = ConvertToString(m_SigV(j))
                        HardwareWaveString = HardwareWaveString.PadLeft(4)
                        WavePoints = WavePoints.PadLeft(4)
                        HardwareWaveDate = HardwareWaveDate & HardwareWaveString
                        HardwareSignature = HardwareSignature & WavePoints
                    Next

                    If ConvertToBoolean(m_CompareSignature.Rows(k)("SigMin")) Then
                        temp = "Min         "
                    ElseIf ConvertToBoolean(m_CompareSignature.Rows(k)("SigMax")) Then
                        temp = "Max         "
                    Else
                        If ConvertToString(m_CompareSignature.Rows(k)("SigType")) = "Hardware" Then
                            temp = HardwareString
                        ElseIf ConvertToString(m_CompareSignature.Rows(k)("SigType")) = "Stored" Then
                            temp = "Stored"
                        Else
                            SerialNumber = ConvertToString(m_CompareSignature.Rows(k)("SerialNumber"))
                            If SerialNumber.Length > 10 Then
                                SerialNumber = SerialNumber.Substring(0, 10)
                            End If
                            SerialNumber = SerialNumber & "  "
                            temp = SerialNumber & ConvertToString(m_CompareSignature.Rows(k)("ScanDateTime"))
                        End If
                    End If
                    temp = temp.PadRight(34)

                    temp = temp & HardwareWaveDate
                    temp = temp & HardwareSignature
                    HardwareWaveDate = ""
                    HardwareSignature = ""
                    PinGroup = PinGroup & temp
                    temp = ""
                    PinGroup = PinGroup & vbCrLf
                Next

                buff = buff & PinGroup
                PinGroup = ""
            End If
            txtData.Text = buff
        Else
            ' With HWUsed equal to 1 the text box only carries a note; the CSV text branch would
            ' parse this note rather than a table.
            buff = "Data only available in CSV file" & vbCrLf
            txtData.Text = buff
        End If

    Catch excpt As Exception
      ' Every failure while reading the rows is reported through DisplayException, and the dialog
      ' stays open with whatever fields were filled before it.
      DisplayException(excpt)
    End Try
   End Sub

   ''' <summary>
   ''' Copies the displayed text exactly, so pasted columns line up only in a monospaced font like
   ''' the Courier New used by txtData.
   ''' </summary>
   Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
      Try
         Clipboard.SetDataObject(txtData.Text)
      Catch excpt As Exception
         DisplayException(excpt)
      End Try
   End Sub

    ''' <summary>
    ''' The data panel takes all space left between the info panel and the button row: with a 648 by
    ''' 423 client area it becomes 628 wide and 423 - 103 - 24 - 30 = 266 high.
    ''' </summary>
    Private Sub FormSignatureZoomData_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            ' The data area Panel is resized to keep inside the Form.
            PanelData.Width = ClientSize.Width - 20
            PanelData.Height = ClientSize.Height - PanelInfo.Height - btnCopy.Height - 30
            ' All three buttons sit 10 pixels under the data panel.
            btnCSV.Top = PanelData.Bottom + 10
            btnCopy.Top = PanelData.Bottom + 10
            btnExit.Top = PanelData.Bottom + 10
            ' The buttons are chained right to left from the panel's right edge, Close first, then
            ' Copy and CSV, each 10 pixels apart.
            btnExit.Left = PanelData.Right - btnExit.Width
            btnCopy.Left = btnExit.Left - btnCopy.Width - 10
            btnCSV.Left = btnCopy.Left - btnCSV.Width - 10

        Catch excpt As Exception
            DisplayException(excpt)
        End Try

    End Sub

    ''' <summary>
    ''' Appends to a chosen CSV file in one of two formats: the text branch converts the rendered
    ''' table into comma-separated values, and the binary branch writes Double waveform values taken
    ''' from m_dWaveform and from each row's Waveform column.
    ''' </summary>
    Private Sub btnCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCSV.Click
        Dim bytesWaveForm() As Byte
        Dim first As Boolean
        Dim dblWaveform() As Double
        Dim TextLength As Int32
        Dim pointer As Int32
        Dim OnlySignatureText As String
        Dim strDBQV As String
        Dim strTempOutput As String
        Dim SerialPlusDateTime As String = "Serial Number & Date/Time"
        Dim ScanDate As String = ""
        Dim CurrentString As String = "Current"
        Dim strDBQ As String
        Dim HardwareString As String = "Hardware"
        Dim strWriteTmp As String
        Dim strDBStr As String = ""
        Dim WaveDate As String = ""
        strDBQ = ""
        dblWaveform = Nothing
        Dim sig As String
        Dim OutputFile As System.IO.StreamWriter = Nothing
        Dim Count As Int32
        Dim i As Int32
        Dim SerialNumber As String

        Try

            SaveFileDialog1.DefaultExt = "*.csv"
            SaveFileDialog1.Filter = "CSV Files (*.csv)|*.csv"
            SaveFileDialog1.Title = "Delimited Data File"
            SaveFileDialog1.FileName = "*.csv"
            ' No overwrite prompt is shown because the file is opened for appending, so existing
            ' lines are kept and the new lines go after them.
            SaveFileDialog1.OverwritePrompt = False

            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                strDBQV = SaveFileDialog1.FileName
                ' The second argument True opens the file in append mode and creates the file when
                ' it does not exist.
                OutputFile = New System.IO.StreamWriter(strDBQV, True)

                ' Export non-binary data to the file: the shown signature's own HWUsed decides, or the
                ' current hardware when none is shown.
                Dim bTextData As Boolean = (m_dtSignature.Rows.Count < 1 AndAlso g_HardwareUsed <> 1) OrElse (m_dtSignature.Rows.Count > 0 AndAlso ConvertToInteger(m_dtSignature.Rows(0)("HWUsed")) <> 1)
                If bTextData Then
                    SerialPlusDateTime = SerialPlusDateTime.PadRight(34)
                    ' Start after Pin column
                    pointer = 34
                    OnlySignatureText = txtData.Text
                    ' Check if first value was printed in this line
                    first = False
                    If bTextData Then
                        ' The chunk width matches the 4-character cells built by Load; each value
                        ' is written with its leading spaces, for example "  12".
                        TextLength = 4
                    Else
                        TextLength = 6
                    End If
                    ' The last line's final value starts 6 characters before the end, which is
                    ' still below Length - 4, so it is written; the pointer then lands on the
                    ' closing vbCrLf and the loop ends.
                    While pointer < OnlySignatureText.Length - TextLength
                        ' Get the next group of values.
                        sig = OnlySignatureText.Substring(pointer, TextLength)
                        If sig.Contains(vbCrLf) Then
                            OutputFile.WriteLine()
                            ' A chunk containing the line break marks the end of a line: at
                            ' position 834 the chunk is the vbCrLf plus two label characters,
                            ' LastIndexOf gives 0, and 834 + 36 = 870 is the first value of the
                            ' next line (836 + 34).
                            pointer = pointer + sig.LastIndexOf(vbCrLf) + 36
                            ' Resetting first keeps the next line from starting with a comma.
                            first = False
                        Else
                            ' Add the comma between the values of a line.
                            If Not first Then
                                OutputFile.Write(sig)
                                first = True
                            Else
                                OutputFile.Write(", " + sig)
                            End If
                            pointer += TextLength
                        End If
                    End While
                    ' Closes the last line, which the loop ends without writing a line break.
                    OutputFile.WriteLine()
                    OutputFile.Close()

                    ' Export binary data to the file.
                Else

                    ' The waveform passed to the constructor is written first as one line labelled
                    ' "Hardware" with the current short date in the date column.
                    If Not m_dWaveform Is Nothing Then
                        For Count = 0 To m_dWaveform.Length - 1
                            ' Each Double is converted to text and wrapped in double quotes.
                            strTempOutput = """" + ConvertToString(m_dWaveform(Count)) + """"
                            If Count < m_dWaveform.Length - 1 Then
                                strTempOutput = strTempOutput + ","
                            End If
                            strDBStr = strDBStr + strTempOutput
                        Next

                        strWriteTmp = """Hardware"",""" + Now.ToShortDateString + ""","
                        strWriteTmp = strWriteTmp + strDBStr
                        strDBStr = ""
                        strDBQ = strDBQ + strWriteTmp
                        strWriteTmp = ""

                        OutputFile.Write(strDBQ)
                        OutputFile.WriteLine()

                        strDBQ = ""
                    End If

                    For Count = 0 To m_dtSignature.Rows.Count - 1

                        ' Rows whose Waveform is DBNull are skipped, so they produce no line.
                        If Not m_dtSignature.Rows(Count)("Waveform") Is System.DBNull.Value Then
                            bytesWaveForm = ConvertToByteArray(m_dtSignature.Rows(Count)("Waveform"))
                            ' The array holds the whole 8-byte Doubles of the byte count (a stray
                            ' trailing byte is left out), and BlockCopy reinterprets the stored
                            ' bytes as Doubles in machine byte order.
                            ReDim dblWaveform(Buffer.ByteLength(bytesWaveForm) \ 8 - 1)
                            Buffer.BlockCopy(bytesWaveForm, 0, dblWaveform, 0, Buffer.ByteLength(dblWaveform))

                            If Not dblWaveform Is Nothing Then
                                For i = 0 To dblWaveform.Length - 1
                                    strTempOutput = """" + ConvertToString(dblWaveform(i)) + """"
                                    If i < dblWaveform.Length - 1 Then
                                        strTempOutput = strTempOutput + ","
                                    End If
                                    strDBStr = strDBStr + strTempOutput
                                Next

                                ' Uses the same label priority as Load, but a serial-number label
                                ' here becomes two quoted CSV fields, serial number and scan time,
                                ' while Min, Max, Hardware and Stored stay in a single unquoted
                                ' field.
                                If ConvertToBoolean(m_dtSignature.Rows(Count)("SigMin")) Then
                                    strWriteTmp = "Min         ,"
                                ElseIf ConvertToBoolean(m_dtSignature.Rows(Count)("SigMax")) Then
                                    strWriteTmp = "Max         ,"
                                Else
                                    If ConvertToString(m_dtSignature.Rows(Count)("SigType")) = "Hardware" Then
                                        strWriteTmp = "Hardware,"
                                    ElseIf ConvertToString(m_dtSignature.Rows(Count)("SigType")) = "Stored" Then
                                        strWriteTmp = "Stored,"
                                    Else
                                        SerialNumber = ConvertToString(m_dtSignature.Rows(Count)("SerialNumber"))
                                        If SerialNumber.Length > 10 Then
                                            SerialNumber = SerialNumber.Substring(0, 10)
                                        End If
                                        strWriteTmp = """" & SerialNumber & """," & """" & ConvertToString(m_dtSignature.Rows(Count)("ScanDateTime")) + ""","
                                    End If
                                End If
                                strWriteTmp = strWriteTmp + strDBStr
                                strDBStr = ""
                                strDBQ = strDBQ + strWriteTmp
                                strWriteTmp = ""

                                ' Each waveform row is written as one line, and the buffers are
                                ' cleared so the next row starts empty.
                                OutputFile.Write(strDBQ)
                                OutputFile.WriteLine()

                                strDBQ = ""
                            End If
                        End If
                    Next

                    If Not m_CompareSignature Is Nothing Then

                        ' Comparison rows follow the same conversion, but their Waveform column is
                        ' converted without the DBNull check that the main rows get.
                        For Count = 0 To m_CompareSignature.Rows.Count - 1

                            bytesWaveForm = ConvertToByteArray(m_CompareSignature.Rows(Count)("Waveform"))
                            ReDim dblWaveform(Buffer.ByteLength(bytesWaveForm) \ 8 - 1)
                            Buffer.BlockCopy(bytesWaveForm, 0, dblWaveform, 0, Buffer.ByteLength(dblWaveform))

                            If Not dblWaveform Is Nothing Then
                                For i = 0 To dblWaveform.Length - 1
                                    strTempOutput = """" + ConvertToString(dblWaveform(i)) + """"
                                    If i < dblWaveform.Length - 1 Then
                                        strTempOutput = strTempOutput + ","
                                    End If
                                    strDBStr = strDBStr + strTempOutput
                                Next

                                If ConvertToBoolean(m_CompareSignature.Rows(Count)("SigMin")) Then
                                    strWriteTmp = "Min         ,"
                                ElseIf ConvertToBoolean(m_CompareSignature.Rows(Count)("SigMax")) Then
                                    strWriteTmp = "Max         ,"
                                Else
                                    If ConvertToString(m_CompareSignature.Rows(Count)("SigType")) = "Hardware" Then
                                        strWriteTmp = "Hardware,"
                                    ElseIf ConvertToString(m_CompareSignature.Rows(Count)("SigType")) = "Stored" Then
                                        strWriteTmp = "Stored,"
                                    Else
                                        SerialNumber = ConvertToString(m_CompareSignature.Rows(Count)("SerialNumber"))
                                        If SerialNumber.Length > 10 Then
                                            SerialNumber = SerialNumber.Substring(0, 10)
                                        End If
                                        strWriteTmp = """" & SerialNumber & """," & """" & ConvertToString(m_CompareSignature.Rows(Count)("ScanDateTime")) + ""","
                                    End If
                                End If
                                strWriteTmp = strWriteTmp + strDBStr
                                strDBStr = ""
                                strDBQ = strDBQ + strWriteTmp
                                strWriteTmp = ""

                                OutputFile.Write(strDBQ)
                                OutputFile.WriteLine()

                                strDBQ = ""
                            End If
                        Next

                    End If

                    ' On this path the writer is closed after all main and comparison rows are
                    ' written.
                    OutputFile.Close()
                End If
            End If

        Catch excpt As Exception
            ' Errors from the dialog, the file or the row data are reported through
            ' DisplayException, and no error is raised to the caller.
            If Not OutputFile Is Nothing Then OutputFile.Close()
            DisplayException(excpt)
        End Try

    End Sub
End Class
