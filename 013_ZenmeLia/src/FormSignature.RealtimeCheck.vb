Imports VB = Microsoft.VisualBasic


Imports HWButton
Imports DorrovelAppDLL.MotorControl
Imports DorrovelAppDLL.InstMgmt
Imports Microsoft.Win32
Imports Dorrovel.Compress


Partial Public Class FormSignature
	Inherits System.Windows.Forms.Form

	Private Sub chkRealtime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRealtime.Click
        If chkRealtime.Checked Then
            m_bRealTime = True
        Else
            m_bRealTime = False
        End If
    End Sub

    Private Sub chkRealtime_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRealtime.LostFocus
        Try
            ' Any exception raised while unticking is passed to DisplayException, so it does not
            ' escape the focus event.
            chkRealtime.Checked = False

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

	Private Sub TSTabEnable(ByVal bEnable As Boolean)
		If bEnable Then
		' When m_bTSEnabled is False, enabling does nothing and the controls keep their current
		' state, but the disabling branch below always runs.
		If m_bTSEnabled Then
			PanelTS.Enabled = True
			panelSigTS.Enabled = True
			HBarTS.Enabled = True
			VBarTS.Enabled = True
		End If
		Else
		PanelTS.Enabled = False
		panelSigTS.Enabled = False
		HBarTS.Enabled = False
		VBarTS.Enabled = False
		End If
	End Sub
End Class
