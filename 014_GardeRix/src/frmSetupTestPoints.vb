Option Strict Off
Option Explicit On
Friend Class frmSetupTestPoints
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Holds the names of the designer's control fields in the same order they are declared,
	''' starting with the components container.
	''' </summary>
	Private visualControls() As String = New String() {"components", "ToolTipMain", "txtFind", "cmdFind", "cmdZoomBoard", "cmdZoomWindow", "cmdZoomOut", "cmdZoomIn", "Frame1", "txtTestPoint", "cmdWebHelp", "cmdClose", "cmdRemoveTestAttribute", "rtbSetupTestPoints", "cmdSetTestAttribute", "Label1"}
	
	''' <summary>
	''' Builds a fresh form on every call; nothing here caches or reuses an earlier instance.
	''' </summary>
	Public Shared Function CreateInstance() As frmSetupTestPoints
		Dim theInstance As frmSetupTestPoints = New frmSetupTestPoints()
		Return theInstance
	End Function
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		
		Const ThisComponent As String = "Close Click"
		
		Try
			' Hides instead of closing, so the form and its controls survive and the same instance
			' can be shown again.
			Me.Hide()
		Catch ex As Exception
			' Only the handler's label reaches DisplayError; the caught exception itself is not
			' passed on, so its message is not shown.
			DisplayError("SOLRAZO Assist", (ThisComponent))
		End Try
		
	End Sub
	
	Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click
		
		Const ThisComponent As String = "Find Click"
		
		Try
			' The raw text goes straight to CAMCAD with no trimming or empty check, so CAMCAD
			' alone decides what a blank or unknown name does.
			objCAMCAD.ZoomExtentsOfComponents((txtFind.Text))
		Catch ex As Exception
			DisplayError("SOLRAZO Assist", (ThisComponent))
		End Try
	End Sub
	
	Private Sub cmdRemoveTestAttribute_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemoveTestAttribute.Click
		
		Const ThisComponent As String = "Remove Test Attribute Click"
		
		Dim vCompName As String
		Dim i, j, k, m, iret, iFileNum, iSubSelectLevel, IAttribs, iFlags, iReserved As Integer
		Dim NetArr, CompPinArr As Object
		Dim CompName, PinName As String
		Dim bRet As Boolean
		Dim fx, fy, pinx, piny, compPinX, compPinY As Single
		Dim subnameVal As String
		
		vCompName = ""
		subnameVal = ""
		NetArr = Nothing
		CompPinArr = Nothing
		CompName = ""
		PinName = ""
		
		Try
			bRet = False
			
			' The code treats a return of 0 as success. Each step below runs only while iret stays
			' 0, so the first nonzero code ends the chain, with no message unless one is shown
			' further down.
			iret = objCAMCAD.GetSubSelectLevel(iSubSelectLevel)
			
			If iret = 0 Then
				' At level 1 the selection sits one step inside an insert. Reading level 0 first
				' captures the enclosing insert's name in vCompName before k and m are replaced by
				' the inner selection.
				If iSubSelectLevel = 1 Then
					iret = objCAMCAD.GetSubSelect(0, k, m, fx, fy, pinx, piny, iFlags, iReserved)
					If iret = 0 Then
						' k and m are wrapped in parentheses, so they are passed by value and
						' GetDataInsert cannot overwrite them.
						iret = objCAMCAD.GetDataInsert((k), (m), i, fx, fy, pinx, piny, iFlags, j, vCompName)
					End If
				End If
				
				If iret = 0 Then
					' Reads the innermost selected item at the current level; at level 0 this is
					' the plain top-level selection.
					iret = objCAMCAD.GetSubSelect((iSubSelectLevel), k, m, fx, fy, pinx, piny, iFlags, iReserved)
					If iret = 0 Then
						' j receives the kind of the selected insert and subnameVal its name. fx
						' and fy are overwritten here, so any name generated below uses this
						' call's coordinates, not GetSubSelect's.
						iret = objCAMCAD.GetDataInsert((k), (m), i, fx, fy, pinx, piny, iFlags, j, subnameVal)
						If iret = 0 Then
							If iSubSelectLevel = 1 Then
								' This builds the component and pin name: insert U1 with pin 3
								' gives "U1.3". j is not checked on this path, and an empty pin
								' name yields "U1.".
								txtTestPoint.Text = vCompName & "." & subnameVal
							Else
								
								' Only kinds 1 and 9 go on. Every other value leaves through Exit
								' Sub before the attribute is touched, which also skips the
								' clearing of txtTestPoint at the end.
								Select Case j
									Case 1
										If subnameVal = "" Then
											' An unnamed item gets a name from its position: fx
											' 1.5 and fy 2.25 give "Vx1.5y2.25". Single-to-string
											' conversion follows the current culture, so the
											' decimal separator can differ.
											subnameVal = "Vx" & fx & "y" & fy
										End If
									Case 3
										MessageBox.Show("Component Selected, Please press the F4 key to drill down to a pin of the component!", System.Windows.Forms.Application.ProductName)
										Exit Sub
									Case 7
										MessageBox.Show("Fiducial Selected, Please please select a via, testpoint or pin of a component!", System.Windows.Forms.Application.ProductName)
										Exit Sub
									Case 8
										MessageBox.Show("Hole Selected, Please please select a via, testpoint or pin of a component!", System.Windows.Forms.Application.ProductName)
										Exit Sub
									Case 9
										If subnameVal = "" Then
											subnameVal = "TPx" & fx & "y" & fy
										End If
									Case Else
										MessageBox.Show("Feature Selected is not a valid test point, Please select a different PCB feature!", System.Windows.Forms.Application.ProductName)
										Exit Sub
								End Select
								
								txtTestPoint.Text = subnameVal
								
							End If
							
							If iSubSelectLevel = 1 Then
								iret = objCAMCAD.GetActiveFile(iFileNum)
								
								If iret = 0 Then
									iret = objCAMCAD.GetKeywordIndex("TEST", IAttribs)
									If iret = 0 Then
										iret = objCAMCAD.GetNetArray((iFileNum), NetArr)
										If iret = 0 Then
											' Pins are found by name rather than through the
											' selected insert. Every pin of every net in the
											' active file is compared, and the scan does not stop
											' at the first match, so each matching entry has the
											' attribute removed.
											For iNet As Integer = 0 To NetArr.GetUpperBound(0)
												
												iret = objCAMCAD.GetCompPinArray((iFileNum), NetArr(iNet), CompPinArr)
												For iPin As Integer = 0 To CompPinArr.GetUpperBound(0)
													
													iret = objCAMCAD.GetCompPin((iFileNum), NetArr(iNet), CompPinArr(iPin), CompName, PinName, compPinX, compPinY)
													If iret = 0 Then
														If CompName = vCompName And PinName = subnameVal Then
															iret = objCAMCAD.SetCompPinCurrentAttrib((iFileNum), NetArr(iNet), CompPinArr(iPin))
															If iret = 0 Then
																' RemoveAttrib acts on whatever
																' SetCompPinCurrentAttrib last made current, so the
																' two calls must stay adjacent and in this order.
																iret = objCAMCAD.RemoveAttrib((IAttribs))
																If iret = 0 Then
																	' bRet becomes True if any single removal succeeds,
																	' even when later ones fail, because iret is
																	' overwritten on each pass while bRet is never
																	' reset.
																	bRet = True
																End If
															End If
														End If
													End If
												Next iPin
											Next iNet
										End If
									End If
								End If
							Else
								
								iret = objCAMCAD.GetKeywordIndex("TEST", IAttribs)
								
								If iret = 0 Then
									' Here k and m still identify the item from the second
									' GetSubSelect, so the attribute is taken off that item
									' directly, with no net search.
									iret = objCAMCAD.SetDataCurrentAttrib(k, m)
									
									If iret = 0 Then
										iret = objCAMCAD.RemoveAttrib(IAttribs)
										If iret = 0 Then
											bRet = True
										End If
									End If
								End If
								
							End If
						Else
							' Reached only when the inner GetDataInsert fails; an earlier failing
							' call ends the handler with no message.
							MessageBox.Show("Nothing Selected, please select a feature on the PCB layout!", System.Windows.Forms.Application.ProductName)
						End If
					End If
				End If
			End If
			
			' The box is cleared only after a confirmed removal. On any failure it keeps the name
			' shown above, so the user can see what was tried.
			If bRet = True Then
				txtTestPoint.Text = ""
			End If
			
		Catch ex As Exception
			DisplayError("SOLRAZO Assist", (ThisComponent))
		End Try
	End Sub
	
	''' <summary>
	''' Runs the same selection and naming steps as the removal handler and differs only in the
	''' final attribute call. It keeps no success flag, so txtTestPoint still shows the selected
	''' name after the attribute is set.
	''' </summary>
	Private Sub cmdSetTestAttribute_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetTestAttribute.Click
		
		Const ThisComponent As String = "Set Test Attribute Click"
		
		Dim vCompName As String
		Dim i, j, k, m, iret, iFileNum, iSubSelectLevel, IAttribs, iFlags, iReserved As Integer
		Dim NetArr, CompPinArr As Object
		Dim CompName, PinName As String
		Dim fx, fy, pinx, piny, compPinX, compPinY As Single
		Dim subnameVal As String
		
		vCompName = ""
		subnameVal = ""
		NetArr = Nothing
		CompPinArr = Nothing
		CompName = ""
		PinName = ""
		
		Try
			iret = objCAMCAD.GetSubSelectLevel(iSubSelectLevel)
			
			If iret = 0 Then
				If iSubSelectLevel = 1 Then
					iret = objCAMCAD.GetSubSelect(0, k, m, fx, fy, pinx, piny, iFlags, iReserved)
					If iret = 0 Then
						iret = objCAMCAD.GetDataInsert((k), (m), i, fx, fy, pinx, piny, iFlags, j, vCompName)
					End If
				End If
				
				If iret = 0 Then
					iret = objCAMCAD.GetSubSelect((iSubSelectLevel), k, m, fx, fy, pinx, piny, iFlags, iReserved)
					
					If iret = 0 Then
						iret = objCAMCAD.GetDataInsert((k), (m), i, fx, fy, pinx, piny, iFlags, j, subnameVal)
						
						If iret = 0 Then
							If iSubSelectLevel = 1 Then
								txtTestPoint.Text = vCompName & "." & subnameVal
							Else
								
								Select Case j
									Case 1
										If subnameVal = "" Then
											subnameVal = "Vx" & fx & "y" & fy
										End If
									Case 3
										MessageBox.Show("Component Selected, Please press the F4 key to drill down to a pin of the component!", System.Windows.Forms.Application.ProductName)
										Exit Sub
									Case 7
										MessageBox.Show("Fiducial Selected, Please please select a via, testpoint or pin of a component!", System.Windows.Forms.Application.ProductName)
										Exit Sub
									Case 8
										MessageBox.Show("Hole Selected, Please please select a via, testpoint or pin of a component!", System.Windows.Forms.Application.ProductName)
										Exit Sub
									Case 9
										If subnameVal = "" Then
											subnameVal = "TPx" & fx & "y" & fy
										End If
									Case Else
										MessageBox.Show("Feature Selected is not a valid test point, Please select a different PCB feature!", System.Windows.Forms.Application.ProductName)
										Exit Sub
								End Select
								
								txtTestPoint.Text = subnameVal
								
							End If
							
							If iSubSelectLevel = 1 Then
								iret = objCAMCAD.GetActiveFile(iFileNum)
								
								If iret = 0 Then
									iret = objCAMCAD.GetKeywordIndex("TEST", IAttribs)
									
									If iret = 0 Then
										iret = objCAMCAD.GetNetArray((iFileNum), NetArr)
										
										If iret = 0 Then
											For iNet As Integer = 0 To NetArr.GetUpperBound(0)
												objCAMCAD.GetCompPinArray((iFileNum), NetArr(iNet), CompPinArr)
												
												For iPin As Integer = 0 To CompPinArr.GetUpperBound(0)
													iret = objCAMCAD.GetCompPin((iFileNum), NetArr(iNet), CompPinArr(iPin), CompName, PinName, compPinX, compPinY)
													
													' A match must agree on both component and pin name.
													' Every match across all nets receives the
													' attribute, not just the first.
													If iret = 0 And CompName = vCompName And PinName = subnameVal Then
														iret = objCAMCAD.SetCompPinCurrentAttrib((iFileNum), NetArr(iNet), CompPinArr(iPin))
														
														If iret = 0 Then
															' Sets the TEST keyword with an empty value on the
															' pin made current just above; as in removal, the
															' two calls must stay in this order.
															iret = objCAMCAD.SetAttribValue((IAttribs), "", 0)
															
															If iret = 0 Then
															Else
																MessageBox.Show("Unable to set the test attribute on " & CompName & "." & PinName & "!", System.Windows.Forms.Application.ProductName)
															End If
															
														End If
													End If
												Next iPin
											Next iNet
										End If
									End If
								End If
							Else
								
								iret = objCAMCAD.GetKeywordIndex("TEST", IAttribs)
								
								If iret = 0 Then
									iret = objCAMCAD.SetDataCurrentAttrib(k, m)
									
									If iret = 0 Then
										' Does the same as the pin case, but on the item made
										' current from k and m, with -1 as the last argument
										' instead of 0.
										iret = objCAMCAD.SetAttribValue((IAttribs), "", -1)
										
										If iret = 0 Then
										End If
										
									End If
								End If
								
							End If
						Else
							MessageBox.Show("Nothing Selected, please select a feature on the PCB layout!", System.Windows.Forms.Application.ProductName)
						End If
					End If
				End If
			End If
			
		Catch ex As Exception
			DisplayError("SOLRAZO Assist", (ThisComponent))
		End Try
	End Sub
	
	Private Sub cmdWebHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWebHelp.Click
		
		Const ThisComponent As String = "Web Help Click"
		
		Try
			' The browser is made visible before navigating, so it still comes up if building the
			' address throws.
			IE.Visible = True
			' The address is entry 10 of gsaRSIWebLinks. A malformed entry makes the Uri
			' constructor throw, and the Catch below handles it.
			IE.Navigate(New System.Uri(gsaRSIWebLinks(10)))
		Catch ex As Exception
			DisplayError("SOLRAZO Assist", (ThisComponent))
		End Try
		
	End Sub
	
	Private Sub cmdZoomBoard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZoomBoard.Click
		
		Const ThisComponent As String = "Board View Click"
		
		Try
			' Each zoom button only forwards a fixed CAMCAD command number; CAMCAD itself performs
			' the view change.
			objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdViewBoard)
		Catch ex As Exception
			DisplayError("SOLRAZO Assist", (ThisComponent))
		End Try
	End Sub
	
	Private Sub cmdZoomIn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZoomIn.Click
		
		Const ThisComponent As String = "Zoom In Click"
		
		Try
			objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdViewZoomIn)
		Catch ex As Exception
			DisplayError("SOLRAZO Assist", (ThisComponent))
		End Try
	End Sub
	
	Private Sub cmdZoomOut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZoomOut.Click
		
		Const ThisComponent As String = "Zoom Out Click"
		
		Try
			objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdViewZoomOut)
		Catch ex As Exception
			DisplayError("SOLRAZO Assist", (ThisComponent))
		End Try
	End Sub
	
	Private Sub cmdZoomWindow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZoomWindow.Click
		
		Const ThisComponent As String = "Zoom Window Click"
		
		Try
			objCAMCAD.IssueCommand(CAMCADAPI.CAMCADCommands.cmdViewZoomWindow)
		Catch ex As Exception
			DisplayError("SOLRAZO Assist", (ThisComponent))
		End Try
	End Sub
	
	''' <summary>
	''' Shown fires only the first time a form instance is displayed. After cmdClose hides the form,
	''' a later Show does not reload the instructions.
	''' </summary>
	Private Sub frmSetupTestPoints_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Shown
		
		Const ThisComponent As String = "Setup Test Points Form Activate"
		
		Try
			Me.Tag = ""
			
			' The path is built from the application folder. A missing or unreadable file throws,
			' the error is reported, and the box keeps its previous contents.
			rtbSetupTestPoints.LoadFile(My.Application.Info.DirectoryPath & "\documents\SetupTestPoints.rtf")
		Catch ex As Exception
			DisplayError("SOLRAZO Assist", (ThisComponent))
		End Try
	End Sub
End Class
