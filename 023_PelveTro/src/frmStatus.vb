Option Strict Off
Option Explicit On
Imports System.Windows.Forms
''' <summary>
''' Shows progress while the conversion runs on the UI thread inside the Shown handler. The Cancel
''' button only sets the shared DoAbort flag, which the conversion routines and the final report
''' read.
''' </summary>
Friend Class frmStatus
    Inherits System.Windows.Forms.Form

    Private visualControls() As String = New String(11) {"components", "ToolTipMain", "Timer1", "cmdOKCancel", "txtPin", "txtComponent", "txtSequence", "txtBoard", "Label4", "Label3", "Label2", "Label1"}
	''' <summary>
	''' This field is reset on load; the loop in frmStatus_Shown declares its own iCount and never
	''' touches it.
	''' </summary>
	Dim iCount As Integer
	
	
	
	Private Sub cmdOKCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOKCancel.Click
		
		' The button caption is the mode: while it reads &Cancel, a click requests an abort, and
		' otherwise the click just hides the window. DoEvents lets queued window messages run.
		If cmdOKCancel.Text = "&Cancel" Then
			DoAbort = True
			Application.DoEvents()
		Else
			Me.Hide()
		End If
	End Sub
	Private Sub cmdOKCancel_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdOKCancel.MouseMove
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	
    Private Sub frmStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Try 

			iCount = 0
        Catch exp As Exception
            DisplayMessage(exp.Message, MsgBoxStyle.Information, "Create Access Database")
            Exit Sub
        End Try
    End Sub
    Private Sub frmStatus_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
		' The wait cursor is shown only while the conversion can still be canceled.
		If cmdOKCancel.Text = "&Cancel" Then
			Cursor = System.Windows.Forms.Cursors.WaitCursor
		End If
	End Sub
	
	''' <summary>
	''' Errors are shown and set DoAbort, so LoadJetDatabase is skipped after a failed create.
	''' </summary>
	Private Sub CreateDatabase()
        Dim newDB As New HWDatabase.HWDatabase
		
        Try
			
			
            newDB.CreateDatabase(DbFileName)
        Catch exp As Exception
            DoAbort = True
			
            DisplayMessage(exp.Message, MsgBoxStyle.Information, "Create Access Database")
            Exit Sub
			
        Finally

            newDB = Nothing
        End Try
		
		
    End Sub
	
    Private Sub LoadJetDatabase()
        Dim filterString As String : filterString = systemPath & "\HBOARD.DBF"
        If DoAbort = True Then Exit Sub
        Try
            ' Automated runs take boards from LoadBoardAuto; manual runs read them from HBOARD.DBF
            ' under systemPath.
            If bAutomated = True Then
                LoadBoardAuto()
            Else
                LoadBoard(filterString)
            End If
        Catch exp As Exception
            DoAbort = True

            DisplayMessage(exp.Message, MsgBoxStyle.Information, "Dorrovel Workstation Convert")
            Exit Sub

        End Try
    End Sub
	
	Private Sub frmStatus_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		Try
			Call BringToFront
			Timer1.Enabled = False

            ' Automated mode and an empty first selection both convert into the current
            ' DbFileName; otherwise each selected board gets its own database.
            If bAutomated = True Then

                CreateDatabase()
                LoadJetDatabase()


            ElseIf boardsSelected(0).boardName = "" Then

                CreateDatabase()
                LoadJetDatabase()


            Else
                Dim iCount As Integer

                ' The bound stops one short of the array's upper bound, so with elements 0 to 4
                ' only 0 to 3 are visited.
                For iCount = 0 To boardsSelected.GetUpperBound(0) - 1
                    If DoAbort = True Then Exit For
                    If boardsSelected(iCount).boardName <> "" Then
                        ' CreateDatabase and the load routines read these shared fields, so they
                        ' must be set before both calls.
                        DbFileName = boardsSelected(iCount).fileName
                        boardName = boardsSelected(iCount).boardName
                        boardRev = boardsSelected(iCount).Revision
                        ' LoadBoard opens the connection on each board's file, so the one of the
                        ' board before is closed first.
                        If Not (cnnDatabase Is Nothing) AndAlso cnnDatabase.State = ADODB.ObjectStateEnum.adStateOpen Then cnnDatabase.Close()
                        CreateDatabase()
                        LoadJetDatabase()
                    End If
                Next


            End If
			Cursor = System.Windows.Forms.Cursors.Default
			Call Application.DoEvents()
			' On success the last DbFileName used is saved as ConversionDBName; on cancel that
			' value is set empty.
			If DoAbort = False Then
                If bGoldDiskMode = False Then
                    If gbProber = True Then
                        DisplayMessage("Conversion Complete, If using a Prober be sure to verify the probe height positions before scanning!", MsgBoxStyle.OkOnly, "Dorrovel Workstation Conversion")
                    Else
                        DisplayMessage("Conversion Complete!", MsgBoxStyle.OkOnly, "Dorrovel Workstation Conversion")
                    End If
                End If
                SetRegistryKey("ConversionDBName", DbFileName, "")
                bConvertSuccessful = True
			Else
				SetRegistryKey("ConversionDBName", "", "")
                DisplayMessage("Conversion Canceled!!!", MsgBoxStyle.OkOnly, "Dorrovel Workstation Conversion")
			End If
            Me.Hide()
        Catch exp As Exception
            DisplayMessage(exp.Message, MsgBoxStyle.Information, "Dorrovel Workstation Convert")
            Exit Sub
        End Try
    End Sub
	
End Class
