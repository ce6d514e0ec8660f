Imports nl.sydenor.renvenor.Stimulus.Control
Imports nl.sydenor.renvenor.Stimulus.Control.FileIO
Imports System.Resources
Imports System.Xml
Imports Microsoft.Win32

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hands the manual address to ShellExecute with the "open" verb, so the shell opens it in the
    ''' user's default handler rather than inside this form. The final argument 1 is the
    ''' normal-window show state.
    ''' </summary>
    Private Sub btn6541Manual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn6541Manual.Click
        Try
            ' Only exceptions raised by the call itself reach the Catch below.
            Call ShellExecute(0, "open", "http://www.ni.com/pdf/manuals/373771b.pdf", "", "", 1)
        Catch ex As Exception
            ' Every handler in this form reports failures the same way. It shows a critical
            ' message box with the exception text, its source and the stack trace, then returns
            ' without rethrowing, so the form stays usable.
            MsgBox(ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the waveform generator's product page by the same shell route as the manual buttons.
    ''' </summary>
    Private Sub btn5412Website_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5412Website.Click
        Try
            Call ShellExecute(0, "open", "http://sine.ni.com/nips/cds/view/p/lang/en/nid/14837", "", "", 1)
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the waveform generator's manual the same way the pattern generator's manual is opened
    ''' above.
    ''' </summary>
    Private Sub btn5412Manual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5412Manual.Click
        Try
            Call ShellExecute(0, "open", "http://www.ni.com/pdf/manuals/371468d.pdf", "", "", 1)
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the pattern generator's settings as one root element wrapped in a fragment of xDoc,
    ''' for the caller to insert into that document. Every value is copied from the form controls as
    ''' text, and checkboxes become "True" or "False" through CStr. XmlGet6541 reads this layout
    ''' back. On any exception the message is shown and the function falls through, returning
    ''' Nothing, so callers must be ready for a missing fragment.
    ''' </summary>
    Private Function XmlCreate6541(ByVal xDoc As XmlDocument, ByVal bForceDisable As Boolean) As XmlDocumentFragment
        Try
            ' The fragment and every element come from xDoc, so they belong to that document and
            ' can be appended to it without importing.
            Dim fragPXI6541 As XmlDocumentFragment = xDoc.CreateDocumentFragment
            Dim elemPXI6541 As XmlElement = xDoc.CreateElement("NIPXI6541")
            ' With bForceDisable set, Enabled is written as "False" whatever the checkbox shows,
            ' but all other settings are still saved from the controls.
            If bForceDisable Then
                elemPXI6541.SetAttribute("Enabled", CStr(False))
            Else
                elemPXI6541.SetAttribute("Enabled", CStr(chk6541Enabled.Checked))
            End If
            ' Text fields and combo box text are stored verbatim, with no validation. For example,
            ' a post delay typed as "abc" is saved as "abc".
            elemPXI6541.SetAttribute("ConnectionString", txt6541Connection.Text)
            elemPXI6541.SetAttribute("PostDelay", txt6541PostDelay.Text)
            elemPXI6541.SetAttribute("Waveform", txt6541WaveformFile.Text)
            elemPXI6541.SetAttribute("OutputLevel", cb6541OutputLevel.Text)
            elemPXI6541.SetAttribute("Continuous", CStr(chk6541ContinuousWaveform.Checked))
            ' Only the 32-channel radio button is stored. Loading restores it, and checks the other
            ' option in that group when it is cleared.
            elemPXI6541.SetAttribute("Channel32", CStr(rbPXI6541WC32.Checked))
            ' AppendChild returns the node it was given, so the element can be filled in after it
            ' is attached. XmlGet6541 expects this Ports element to be the first child, and Port0,
            ' Port1, Port2, Port3, PortPFI to follow in exactly this order.
            Dim elemPorts As XmlElement = elemPXI6541.AppendChild(xDoc.CreateElement("Ports"))
            Dim elemPort0 As XmlElement = elemPorts.AppendChild(xDoc.CreateElement("Port0"))
            elemPort0.SetAttribute("Static", CStr(chk6541P0Static.Checked))
            elemPort0.SetAttribute("Bit7", CStr(chk6541P0B7.Checked))
            elemPort0.SetAttribute("Bit6", CStr(chk6541P0B6.Checked))
            elemPort0.SetAttribute("Bit5", CStr(chk6541P0B5.Checked))
            elemPort0.SetAttribute("Bit4", CStr(chk6541P0B4.Checked))
            elemPort0.SetAttribute("Bit3", CStr(chk6541P0B3.Checked))
            elemPort0.SetAttribute("Bit2", CStr(chk6541P0B2.Checked))
            elemPort0.SetAttribute("Bit1", CStr(chk6541P0B1.Checked))
            elemPort0.SetAttribute("Bit0", CStr(chk6541P0B0.Checked))
            Dim elemPort1 As XmlElement = elemPorts.AppendChild(xDoc.CreateElement("Port1"))
            elemPort1.SetAttribute("Static", CStr(chk6541P1Static.Checked))
            elemPort1.SetAttribute("Bit7", CStr(chk6541P1B7.Checked))
            elemPort1.SetAttribute("Bit6", CStr(chk6541P1B6.Checked))
            elemPort1.SetAttribute("Bit5", CStr(chk6541P1B5.Checked))
            elemPort1.SetAttribute("Bit4", CStr(chk6541P1B4.Checked))
            elemPort1.SetAttribute("Bit3", CStr(chk6541P1B3.Checked))
            elemPort1.SetAttribute("Bit2", CStr(chk6541P1B2.Checked))
            elemPort1.SetAttribute("Bit1", CStr(chk6541P1B1.Checked))
            elemPort1.SetAttribute("Bit0", CStr(chk6541P1B0.Checked))
            Dim elemPort2 As XmlElement = elemPorts.AppendChild(xDoc.CreateElement("Port2"))
            elemPort2.SetAttribute("Static", CStr(chk6541P2Static.Checked))
            elemPort2.SetAttribute("Bit7", CStr(chk6541P2B7.Checked))
            elemPort2.SetAttribute("Bit6", CStr(chk6541P2B6.Checked))
            elemPort2.SetAttribute("Bit5", CStr(chk6541P2B5.Checked))
            elemPort2.SetAttribute("Bit4", CStr(chk6541P2B4.Checked))
            elemPort2.SetAttribute("Bit3", CStr(chk6541P2B3.Checked))
            elemPort2.SetAttribute("Bit2", CStr(chk6541P2B2.Checked))
            elemPort2.SetAttribute("Bit1", CStr(chk6541P2B1.Checked))
            elemPort2.SetAttribute("Bit0", CStr(chk6541P2B0.Checked))
            Dim elemPort3 As XmlElement = elemPorts.AppendChild(xDoc.CreateElement("Port3"))
            elemPort3.SetAttribute("Static", CStr(chk6541P3Static.Checked))
            elemPort3.SetAttribute("Bit7", CStr(chk6541P3B7.Checked))
            elemPort3.SetAttribute("Bit6", CStr(chk6541P3B6.Checked))
            elemPort3.SetAttribute("Bit5", CStr(chk6541P3B5.Checked))
            elemPort3.SetAttribute("Bit4", CStr(chk6541P3B4.Checked))
            elemPort3.SetAttribute("Bit3", CStr(chk6541P3B3.Checked))
            elemPort3.SetAttribute("Bit2", CStr(chk6541P3B2.Checked))
            elemPort3.SetAttribute("Bit1", CStr(chk6541P3B1.Checked))
            elemPort3.SetAttribute("Bit0", CStr(chk6541P3B0.Checked))
            ' The PFI port carries only Bit3 to Bit0 besides Static, unlike the eight-bit data
            ' ports above.
            Dim elemPortPFI As XmlElement = elemPorts.AppendChild(xDoc.CreateElement("PortPFI"))
            elemPortPFI.SetAttribute("Static", CStr(chk6541PFIStatic.Checked))
            elemPortPFI.SetAttribute("Bit3", CStr(chk6541PFIB3.Checked))
            elemPortPFI.SetAttribute("Bit2", CStr(chk6541PFIB2.Checked))
            elemPortPFI.SetAttribute("Bit1", CStr(chk6541PFIB1.Checked))
            elemPortPFI.SetAttribute("Bit0", CStr(chk6541PFIB0.Checked))
            ' The root element goes into the fragment only after all of its attributes and
            ' children are complete.
            fragPXI6541.AppendChild(elemPXI6541)
            Return fragPXI6541
        Catch ex As Exception
            ' After the message box the function has no return value, so it yields Nothing.
            MsgBox(ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Function

    ''' <summary>
    ''' Copies a saved pattern-generator element back into the form controls. Each attribute is
    ''' applied only if present, so an older or partial file leaves the missing controls unchanged.
    ''' Boolean attributes are converted implicitly: "True", "False" or a number all work (for
    ''' example "0" gives False). Any other text throws, the message box is shown, and the controls
    ''' already set keep their new values while later ones are skipped.
    ''' </summary>
    Private Function XmlGet6541(ByVal xnXml As XmlNode, ByVal xDoc As XmlDocument) As Boolean
        Try
            ' A Nothing node is not an error. The form is simply left as it was.
            If Not xnXml Is Nothing Then
                ' Top-level attributes are looked up by name, so their order in the file does not
                ' matter.
                If Not xnXml.Attributes("Enabled") Is Nothing Then chk6541Enabled.Checked = xnXml.Attributes("Enabled").Value
                If Not xnXml.Attributes("ConnectionString") Is Nothing Then txt6541Connection.Text = xnXml.Attributes("ConnectionString").Value.ToString
                If Not xnXml.Attributes("PostDelay") Is Nothing Then txt6541PostDelay.Text = xnXml.Attributes("PostDelay").Value.ToString
                If Not xnXml.Attributes("Waveform") Is Nothing Then txt6541WaveformFile.Text = xnXml.Attributes("Waveform").Value.ToString
                ' Setting the combo box Text accepts a value that is not in its list, so an
                ' unknown saved level is shown as is.
                If Not xnXml.Attributes("OutputLevel") Is Nothing Then cb6541OutputLevel.Text = xnXml.Attributes("OutputLevel").Value.ToString
                If Not xnXml.Attributes("Continuous") Is Nothing Then chk6541ContinuousWaveform.Checked = xnXml.Attributes("Continuous").Value
                If Not xnXml.Attributes("Channel32") Is Nothing Then
                    rbPXI6541WC32.Checked = xnXml.Attributes("Channel32").Value
                    rbPXI6541WC16.Checked = Not rbPXI6541WC32.Checked
                End If
                'Read ports
                Dim xnodePorts As XmlNode = xnXml.ChildNodes(0)
                'Port 0
                If Not xnodePorts.ChildNodes(0).Attributes("Static") Is Nothing Then chk6541P0Static.Checked = xnodePorts.ChildNodes(0).Attributes("Static").Value
                ' The ports are found by position, not by element name: the first child of the
                ' root, then children 0 to 4 in the order XmlCreate6541 writes them. If a child is
                ' missing, indexing returns Nothing and the next attribute access throws a
                ' NullReferenceException, which ends the load with the message box.
                If Not xnodePorts.ChildNodes(0).Attributes("Bit7") Is Nothing Then chk6541P0B7.Checked = xnodePorts.ChildNodes(0).Attributes("Bit7").Value
                If Not xnodePorts.ChildNodes(0).Attributes("Bit6") Is Nothing Then chk6541P0B6.Checked = xnodePorts.ChildNodes(0).Attributes("Bit6").Value
                If Not xnodePorts.ChildNodes(0).Attributes("Bit5") Is Nothing Then chk6541P0B5.Checked = xnodePorts.ChildNodes(0).Attributes("Bit5").Value
                If Not xnodePorts.ChildNodes(0).Attributes("Bit4") Is Nothing Then chk6541P0B4.Checked = xnodePorts.ChildNodes(0).Attributes("Bit4").Value
                If Not xnodePorts.ChildNodes(0).Attributes("Bit3") Is Nothing Then chk6541P0B3.Checked = xnodePorts.ChildNodes(0).Attributes("Bit3").Value
                If Not xnodePorts.ChildNodes(0).Attributes("Bit2") Is Nothing Then chk6541P0B2.Checked = xnodePorts.ChildNodes(0).Attributes("Bit2").Value
                If Not xnodePorts.ChildNodes(0).Attributes("Bit1") Is Nothing Then chk6541P0B1.Checked = xnodePorts.ChildNodes(0).Attributes("Bit1").Value
                If Not xnodePorts.ChildNodes(0).Attributes("Bit0") Is Nothing Then chk6541P0B0.Checked = xnodePorts.ChildNodes(0).Attributes("Bit0").Value
                'Port1
                If Not xnodePorts.ChildNodes(1).Attributes("Static") Is Nothing Then chk6541P1Static.Checked = xnodePorts.ChildNodes(1).Attributes("Static").Value
                ' The second port child is always applied to the Port 1 checkboxes, whatever that
                ' element is named.
                If Not xnodePorts.ChildNodes(1).Attributes("Bit7") Is Nothing Then chk6541P1B7.Checked = xnodePorts.ChildNodes(1).Attributes("Bit7").Value
                If Not xnodePorts.ChildNodes(1).Attributes("Bit6") Is Nothing Then chk6541P1B6.Checked = xnodePorts.ChildNodes(1).Attributes("Bit6").Value
                If Not xnodePorts.ChildNodes(1).Attributes("Bit5") Is Nothing Then chk6541P1B5.Checked = xnodePorts.ChildNodes(1).Attributes("Bit5").Value
                If Not xnodePorts.ChildNodes(1).Attributes("Bit4") Is Nothing Then chk6541P1B4.Checked = xnodePorts.ChildNodes(1).Attributes("Bit4").Value
                If Not xnodePorts.ChildNodes(1).Attributes("Bit3") Is Nothing Then chk6541P1B3.Checked = xnodePorts.ChildNodes(1).Attributes("Bit3").Value
                If Not xnodePorts.ChildNodes(1).Attributes("Bit2") Is Nothing Then chk6541P1B2.Checked = xnodePorts.ChildNodes(1).Attributes("Bit2").Value
                If Not xnodePorts.ChildNodes(1).Attributes("Bit1") Is Nothing Then chk6541P1B1.Checked = xnodePorts.ChildNodes(1).Attributes("Bit1").Value
                If Not xnodePorts.ChildNodes(1).Attributes("Bit0") Is Nothing Then chk6541P1B0.Checked = xnodePorts.ChildNodes(1).Attributes("Bit0").Value
                'port2
                If Not xnodePorts.ChildNodes(2).Attributes("Static") Is Nothing Then chk6541P2Static.Checked = xnodePorts.ChildNodes(2).Attributes("Static").Value
                If Not xnodePorts.ChildNodes(2).Attributes("Bit7") Is Nothing Then chk6541P2B7.Checked = xnodePorts.ChildNodes(2).Attributes("Bit7").Value
                If Not xnodePorts.ChildNodes(2).Attributes("Bit6") Is Nothing Then chk6541P2B6.Checked = xnodePorts.ChildNodes(2).Attributes("Bit6").Value
                If Not xnodePorts.ChildNodes(2).Attributes("Bit5") Is Nothing Then chk6541P2B5.Checked = xnodePorts.ChildNodes(2).Attributes("Bit5").Value
                If Not xnodePorts.ChildNodes(2).Attributes("Bit4") Is Nothing Then chk6541P2B4.Checked = xnodePorts.ChildNodes(2).Attributes("Bit4").Value
                If Not xnodePorts.ChildNodes(2).Attributes("Bit3") Is Nothing Then chk6541P2B3.Checked = xnodePorts.ChildNodes(2).Attributes("Bit3").Value
                If Not xnodePorts.ChildNodes(2).Attributes("Bit2") Is Nothing Then chk6541P2B2.Checked = xnodePorts.ChildNodes(2).Attributes("Bit2").Value
                If Not xnodePorts.ChildNodes(2).Attributes("Bit1") Is Nothing Then chk6541P2B1.Checked = xnodePorts.ChildNodes(2).Attributes("Bit1").Value
                If Not xnodePorts.ChildNodes(2).Attributes("Bit0") Is Nothing Then chk6541P2B0.Checked = xnodePorts.ChildNodes(2).Attributes("Bit0").Value
                'port3
                If Not xnodePorts.ChildNodes(3).Attributes("Static") Is Nothing Then chk6541P3Static.Checked = xnodePorts.ChildNodes(3).Attributes("Static").Value
                If Not xnodePorts.ChildNodes(3).Attributes("Bit7") Is Nothing Then chk6541P3B7.Checked = xnodePorts.ChildNodes(3).Attributes("Bit7").Value
                If Not xnodePorts.ChildNodes(3).Attributes("Bit6") Is Nothing Then chk6541P3B6.Checked = xnodePorts.ChildNodes(3).Attributes("Bit6").Value
                If Not xnodePorts.ChildNodes(3).Attributes("Bit5") Is Nothing Then chk6541P3B5.Checked = xnodePorts.ChildNodes(3).Attributes("Bit5").Value
                If Not xnodePorts.ChildNodes(3).Attributes("Bit4") Is Nothing Then chk6541P3B4.Checked = xnodePorts.ChildNodes(3).Attributes("Bit4").Value
                If Not xnodePorts.ChildNodes(3).Attributes("Bit3") Is Nothing Then chk6541P3B3.Checked = xnodePorts.ChildNodes(3).Attributes("Bit3").Value
                If Not xnodePorts.ChildNodes(3).Attributes("Bit2") Is Nothing Then chk6541P3B2.Checked = xnodePorts.ChildNodes(3).Attributes("Bit2").Value
                If Not xnodePorts.ChildNodes(3).Attributes("Bit1") Is Nothing Then chk6541P3B1.Checked = xnodePorts.ChildNodes(3).Attributes("Bit1").Value
                If Not xnodePorts.ChildNodes(3).Attributes("Bit0") Is Nothing Then chk6541P3B0.Checked = xnodePorts.ChildNodes(3).Attributes("Bit0").Value
                'port PFI
                If Not xnodePorts.ChildNodes(4).Attributes("Static") Is Nothing Then chk6541PFIStatic.Checked = xnodePorts.ChildNodes(4).Attributes("Static").Value
                ' The fifth child supplies only four bits, matching the PFI layout written by
                ' XmlCreate6541.
                If Not xnodePorts.ChildNodes(4).Attributes("Bit3") Is Nothing Then chk6541PFIB3.Checked = xnodePorts.ChildNodes(4).Attributes("Bit3").Value
                If Not xnodePorts.ChildNodes(4).Attributes("Bit2") Is Nothing Then chk6541PFIB2.Checked = xnodePorts.ChildNodes(4).Attributes("Bit2").Value
                If Not xnodePorts.ChildNodes(4).Attributes("Bit1") Is Nothing Then chk6541PFIB1.Checked = xnodePorts.ChildNodes(4).Attributes("Bit1").Value
                If Not xnodePorts.ChildNodes(4).Attributes("Bit0") Is Nothing Then chk6541PFIB0.Checked = xnodePorts.ChildNodes(4).Attributes("Bit0").Value
            End If
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Function

    ''' <summary>
    ''' Builds the waveform generator's settings the same way XmlCreate6541 does: one root element
    ''' in a fragment of xDoc, with device and timing attributes and a Channels element holding a
    ''' single Channel0. On an exception it shows the message and returns Nothing.
    ''' </summary>
    Private Function XmlCreate5412(ByVal xDoc As XmlDocument, ByVal bForceDisable As Boolean) As XmlDocumentFragment
        Try
            Dim fragPXI5412 As XmlDocumentFragment = xDoc.CreateDocumentFragment
            Dim elemPXI5412 As XmlElement = xDoc.CreateElement("NIPXI5412")
            ' bForceDisable overrides only the device's Enabled flag. The channel's own output
            ' Enabled below is still taken from its checkbox.
            If bForceDisable Then
                elemPXI5412.SetAttribute("Enabled", CStr(False))
            Else
                elemPXI5412.SetAttribute("Enabled", CStr(chk5412Enabled.Checked))
            End If
            elemPXI5412.SetAttribute("ConnectionString", txt5412ConnectionString.Text)
            elemPXI5412.SetAttribute("PostDelay", txt5412PostDelay.Text)
            elemPXI5412.SetAttribute("WaveformFile", txt5412WaveformFile.Text)
            elemPXI5412.SetAttribute("Trigger", cb5412TriggerSource.Text)
            elemPXI5412.SetAttribute("RefClock", cb5412RefClock.Text)
            elemPXI5412.SetAttribute("SampleClock", cb5412SampleClock.Text)
            elemPXI5412.SetAttribute("PFI0", cb5412PFI0.Text)
            elemPXI5412.SetAttribute("PFI1", cb5412PFI1.Text)
            'AWG Waveform
            Dim elemChannels As XmlElement = elemPXI5412.AppendChild(xDoc.CreateElement("Channels"))
            ' Only one channel element is written, and XmlGet5412 reads only the first child of
            ' Channels.
            Dim elemChannel0 As XmlElement = elemChannels.AppendChild(xDoc.CreateElement("Channel0"))
            ' The channel number is stored as the fixed text "0" and is not read back on load.
            elemChannel0.SetAttribute("Channel", "0")
            elemChannel0.SetAttribute("Enabled", CStr(chk5412OutputEnabled.Checked))
            elemChannel0.SetAttribute("Type", cb5412WaveformType.Text)
            ' Frequency, amplitude, start phase and DC offset are stored from the numeric Value,
            ' using the invariant number format with "." as the decimal point.
            elemChannel0.SetAttribute("Frequency", nud5412Frequency.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            elemChannel0.SetAttribute("Amplitude", nud5412Amplitude.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            elemChannel0.SetAttribute("StartPhase", nud5412StartPhase.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            elemChannel0.SetAttribute("DCOffset", nud5412DCOffset.Value.ToString(System.Globalization.CultureInfo.InvariantCulture))
            elemChannel0.SetAttribute("OutputImpedance", cb5412OutputImpedance.Text)
            ' As in XmlCreate6541, the root is added to the fragment only once complete.
            fragPXI5412.AppendChild(elemPXI5412)
            Return fragPXI5412
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Function

    ''' <summary>
    ''' Loads a saved waveform-generator element into the form. It returns True when it finishes,
    ''' including when xnXml is Nothing, and returns False only after an exception has been
    ''' reported. Missing attributes leave their controls unchanged, as in XmlGet6541.
    ''' </summary>
    Private Function XmlGet5412(ByVal xnXml As XmlNode, ByVal xDoc As XmlDocument) As Boolean
        Try
            If Not xnXml Is Nothing Then
                ' The device Enabled value is converted implicitly, so text that is neither a
                ' Boolean word nor a number throws. The load then stops, and only the controls
                ' already set keep their new values.
                If Not xnXml.Attributes("Enabled") Is Nothing Then chk5412Enabled.Checked = xnXml.Attributes("Enabled").Value
                If Not xnXml.Attributes("ConnectionString") Is Nothing Then txt5412ConnectionString.Text = xnXml.Attributes("ConnectionString").Value.ToString
                If Not xnXml.Attributes("PostDelay") Is Nothing Then txt5412PostDelay.Text = xnXml.Attributes("PostDelay").Value.ToString
                If Not xnXml.Attributes("WaveformFile") Is Nothing Then txt5412WaveformFile.Text = xnXml.Attributes("WaveformFile").Value.ToString
                If Not xnXml.Attributes("Trigger") Is Nothing Then cb5412TriggerSource.Text = xnXml.Attributes("Trigger").Value.ToString
                If Not xnXml.Attributes("RefClock") Is Nothing Then cb5412RefClock.Text = xnXml.Attributes("RefClock").Value.ToString
                If Not xnXml.Attributes("SampleClock") Is Nothing Then cb5412SampleClock.Text = xnXml.Attributes("SampleClock").Value.ToString
                If Not xnXml.Attributes("PFI0") Is Nothing Then cb5412PFI0.Text = xnXml.Attributes("PFI0").Value.ToString
                If Not xnXml.Attributes("PFI1") Is Nothing Then cb5412PFI1.Text = xnXml.Attributes("PFI1").Value.ToString
                ' The Channels element is taken as the first child and Channel0 as its first
                ' child. Names are not checked, and a missing node throws when its attributes are
                ' read.
                Dim xnodeChannels As XmlNode = xnXml.ChildNodes(0)
                'Channel0
                If Not xnodeChannels.ChildNodes(0).Attributes("Enabled") Is Nothing Then chk5412OutputEnabled.Checked = CBool(xnodeChannels.ChildNodes(0).Attributes("Enabled").Value)
                If Not xnodeChannels.ChildNodes(0).Attributes("Type") Is Nothing Then cb5412WaveformType.Text = xnodeChannels.ChildNodes(0).Attributes("Type").Value.ToString
                If Not xnodeChannels.ChildNodes(0).Attributes("Frequency") Is Nothing Then
                    ' Val reads the leading number and stops at the first character it cannot use,
                    ' with "." as the only decimal point. For example, "2500.5Hz" gives 2500.5,
                    ' and text with no leading digits gives 0.
                    Dim d As Double = Val(xnodeChannels.ChildNodes(0).Attributes("Frequency").Value)
                    ' Assigning a NumericUpDown a value outside Minimum..Maximum throws, so an
                    ' out-of-range saved value is skipped and the control keeps its current value.
                    ' For example, with a 0 to 100 range, 150 is ignored while 42 is applied.
                    If (d >= nud5412Frequency.Minimum) And (d <= nud5412Frequency.Maximum) Then
                        nud5412Frequency.Value = CDec(d)
                    End If
                End If
                If Not xnodeChannels.ChildNodes(0).Attributes("Amplitude") Is Nothing Then
                    Dim d As Double = Val(xnodeChannels.ChildNodes(0).Attributes("Amplitude").Value)
                    ' The amplitude uses the same parse-then-range-check pattern, bounded by its
                    ' own control's limits.
                    If (d >= nud5412Amplitude.Minimum) And (d <= nud5412Amplitude.Maximum) Then
                        nud5412Amplitude.Value = CDec(d)
                    End If
                End If
                If Not xnodeChannels.ChildNodes(0).Attributes("StartPhase") Is Nothing Then
                    Dim d As Double = Val(xnodeChannels.ChildNodes(0).Attributes("StartPhase").Value)
                    ' Start phase is checked against its control's limits in the same way.
                    If (d >= nud5412StartPhase.Minimum) And (d <= nud5412StartPhase.Maximum) Then
                        nud5412StartPhase.Value = CDec(d)
                    End If
                End If
                If Not xnodeChannels.ChildNodes(0).Attributes("DCOffset") Is Nothing Then
                    Dim d As Double = Val(xnodeChannels.ChildNodes(0).Attributes("DCOffset").Value)
                    ' DC offset follows the same rule, so a negative value is applied only if the
                    ' control's Minimum allows it.
                    If (d >= nud5412DCOffset.Minimum) And (d <= nud5412DCOffset.Maximum) Then
                        nud5412DCOffset.Value = CDec(d)
                    End If
                End If
                ' The impedance text is passed through Val and back to text. For example, "50"
                ' stays "50", but text that does not start with a number becomes "0", and the
                ' result need not match an item in the list.
                If Not xnodeChannels.ChildNodes(0).Attributes("OutputImpedance") Is Nothing Then cb5412OutputImpedance.Text = CStr(Val(xnodeChannels.ChildNodes(0).Attributes("OutputImpedance").Value))
            End If
            ' Reached after a successful load or when there was nothing to load.
            Return True
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
        ' Reached only through the Catch block.
        Return False
    End Function

    ''' <summary>
    ''' Puts every waveform-generator control back to a fixed starting state: device and output
    ''' disabled, empty connection and waveform file, zero post delay, and the first item of every
    ''' combo box. The steps run in order inside one Try, so a failure stops the rest and leaves the
    ''' later controls unchanged.
    ''' </summary>
    Private Sub Default5412()
        Try
            'Initialization
            chk5412Enabled.Checked = False
            ' The post delay is reset to the text "0", not left empty.
            txt5412ConnectionString.Text = ""
            txt5412PostDelay.Text = "0"
            'Waveform
            txt5412WaveformFile.Text = ""
            chk5412OutputEnabled.Checked = False
            ' SelectedIndex 0 requires the list to hold at least one item, otherwise it throws and
            ' the remaining defaults are not applied.
            cb5412WaveformType.SelectedIndex = 0
            ' Amplitude and the other numeric defaults must lie within each control's
            ' Minimum..Maximum, or the assignment throws.
            nud5412Amplitude.Value = CDec(10)
            ' Zero offset and zero start phase are the numeric defaults that need no Decimal
            ' conversion.
            nud5412DCOffset.Value = 0
            nud5412Frequency.Value = CDec(1000000) 'initial frequency 1MHz
            nud5412StartPhase.Value = 0
            cb5412OutputImpedance.SelectedIndex = 0
            'Timing
            cb5412PFI0.SelectedIndex = 0
            cb5412PFI1.SelectedIndex = 0
            cb5412RefClock.SelectedIndex = 0
            cb5412SampleClock.SelectedIndex = 0
            cb5412TriggerSource.SelectedIndex = 0
        Catch ex As Exception
            ' The error is reported the same way as in the other handlers, and the defaults
            ' applied before the failure stay in place.
            MsgBox(ex.Message & ControlChars.NewLine & ex.Source & ControlChars.NewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

End Class
