Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	
	
	
	
#End Region 
	
	
    'UPGRADE_WARNING: Event cboExternal2DeviceNumber.SelectedIndexChanged may fire when form is initialized.
    Private Sub cboExternal2DeviceNumber_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboExternal2DeviceNumber.SelectedIndexChanged
		' The button is disabled when the text is exactly "None" or empty, and any other text
		' enables it, whether or not it is in the list.
		If cboExternal2DeviceNumber.Text = "None" Or cboExternal2DeviceNumber.Text = "" Then
			btnExternal2Connect.Enabled = False
		Else
			btnExternal2Connect.Enabled = True
		End If
	End Sub
	'UPGRADE_WARNING: Event cboExternal3DeviceNumber.SelectedIndexChanged may fire when form is initialized.
    Private Sub cboExternal3DeviceNumber_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboExternal3DeviceNumber.SelectedIndexChanged
		' Same rule as slot 2, applied to slot 3.
		If cboExternal3DeviceNumber.Text = "None" Or cboExternal3DeviceNumber.Text = "" Then
			btnExternal3Connect.Enabled = False
		Else
			btnExternal3Connect.Enabled = True
		End If
	End Sub
	'UPGRADE_WARNING: Event cboExternal4DeviceNumber.SelectedIndexChanged may fire when form is initialized.
    Private Sub cboExternal4DeviceNumber_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboExternal4DeviceNumber.SelectedIndexChanged
		' Same rule as slot 2, applied to slot 4.
		If cboExternal4DeviceNumber.Text = "None" Or cboExternal4DeviceNumber.Text = "" Then
			btnExternal4Connect.Enabled = False
		Else
			btnExternal4Connect.Enabled = True
		End If
	End Sub
	
	Private Sub btnFindProber_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles btnFindProber.Click
		Dim bCreatedProber As Boolean
		Try
			Dim Port As Integer
            Dim MyBaud As Integer
			
			
            ' Index 0 or -1 (nothing chosen) leaves the port list unchanged, so the first prober
            ' entry acts as "no prober".
            If cboProber.SelectedIndex <= 0 Then Exit Sub
			
			' A Prober is created only when g_Prober is Nothing, and bCreatedProber records that this
			' method owns it so it can be released after the search.
			If g_Prober Is Nothing Then
                g_Prober = New TaltaRio.Prober
                bCreatedProber = True
            Else
                bCreatedProber = False
            End If

			
			' The search always uses 19200 baud, whatever is set elsewhere on the form.
			MyBaud = 19200 'Substitute the form value for ProBaud property.
			Port = g_Prober.FindPort(MyBaud) 'Ask the Prober Object to find the serial port.
			
			' Port numbers map to list indexes by subtracting one, so port 3 selects index 2 and
			' port 11 selects index 10; anything else, such as 0 or 12, clears the selection.
			If Port >= 1 And Port <= 10 Then
				cboSerialPort.SelectedIndex = Port - 1
			ElseIf Port = 11 Then 
				cboSerialPort.SelectedIndex = 10
			Else
				cboSerialPort.SelectedIndex = - 1
			End If
			
			If bCreatedProber Then
                g_Prober = Nothing
			End If
			
			Exit Sub
		Catch excep As System.Exception
            ' Exceptions from the search are passed to DisplayException instead of leaving the
            ' click handler.
            If bCreatedProber Then
                g_Prober = Nothing
            End If
            DisplayException(excep)
        End Try
	End Sub
	
End Class
