Option Explicit On
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Threading
Imports TIS.Imaging
Imports ProberController.clsProberController
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Image matching

    ''' <summary>
    ''' Computes the stage target for working-grid point (iRow, iColumn) as its nominal position
    ''' plus a correction interpolated from the surrounding calibration cells, and writes a
    ''' pipe-delimited trace of every intermediate value into sStatus. It returns False only when an
    ''' exception is caught; a calibration cell beyond the arrays only raises a message box.
    ''' </summary>
    Private Function SetLocation(ByRef iXLoc As Integer, ByRef iYLoc As Integer, ByVal iRow As Integer, ByVal iColumn As Integer, ByRef sStatus As String) As Boolean
        Try

            Dim blnXLowExt As Boolean
            Dim blnYLowExt As Boolean

            Dim iLowRowStartX As Integer
            Dim iLowRowStartY As Integer

            Dim iLowRow As Integer
            Dim iHighRow As Integer
            Dim iLowColumn As Integer
            Dim iHighColumn As Integer

            Dim CalXLowRowLowColLoc As Integer
            Dim CalXLowRowHighColLoc As Integer
            Dim CalXHighRowHighColLoc As Integer
            Dim CalYLowRowLowColLoc As Integer
            Dim CalYHighRowLowColLoc As Integer
            Dim CalYHighRowHighColLoc As Integer

            Dim dXOff As Double
            Dim dYOff As Double

            sStatus = ""

            ' The origin takes the start position with no correction applied, so the interpolation
            ' below never has to handle a zero cell offset at (0,0).
            If iRow = 0 And iColumn = 0 Then
                iXLoc = giStartXLoc

                iYLoc = giStartYLoc
            Else

                ' Rows advance X and columns advance Y; e.g. start 1000, spacing 500 and row 3
                ' give a nominal X of 2500.
                iLowRowStartX = giStartXLoc + iRow * giGridSpacing
                iLowRowStartY = giStartYLoc + iColumn * giGridSpacing

                ' With r = giCalGridSpacing / giGridSpacing, the low calibration row is trunc(iRow
                ' / r); e.g. cal spacing 2000 and grid spacing 500 give r = 4, so row 6 falls in
                ' calibration row 1.
                iLowRow = Truncate(iRow / (giCalGridSpacing / giGridSpacing))

                iLowColumn = Truncate(iColumn / (giCalGridSpacing / giGridSpacing))

                ' A low cell outside the arrays skips all interpolation and leaves iXLoc and iYLoc
                ' as the caller passed them.
                If iLowRow >= giCalX.GetLength(0) Or iLowColumn >= giCalX.GetLength(1) Then
                    MsgBox("Cal position Error Cal Row: " & iLowRow.ToString & " Cal Column: " & iLowColumn.ToString)
                ElseIf iLowRow >= giCalY.GetLength(0) Or iLowColumn >= giCalY.GetLength(1) Then
                    MsgBox("Cal position Error Cal Row: " & iLowRow.ToString & " Cal Column: " & iLowColumn.ToString)
                Else

                    ' The high neighbours can lie past the array ends; the branches below test for
                    ' them before using them.
                    iHighColumn = iLowColumn + 1
                    iHighRow = iLowRow + 1

                    ' The fraction of the way across the calibration cell, from 0 up to but not
                    ' including 1; with r = 4, row 6 gives (6 - 1*4) / 4 = 0.5.
                    dXOff = (iRow - iLowRow * (giCalGridSpacing / giGridSpacing)) / (giCalGridSpacing / giGridSpacing)
                    dYOff = (iColumn - iLowColumn * (giCalGridSpacing / giGridSpacing)) / (giCalGridSpacing / giGridSpacing)

                    'First handle the corner
                    If iLowRow = 0 And iLowColumn = 0 Then
                        'low reticle

                        blnXLowExt = True
                        ' In the corner cell the correction at (0,0) is taken as zero, so along
                        ' the column edge the correction is just cal(0,1) scaled by dYOff.
                        If dXOff = 0 Then
                            CalXLowRowLowColLoc = CInt(giCalX(iLowRow, iHighColumn) * dYOff)
                        Else
                            CalXLowRowHighColLoc = CInt(giCalX(iHighRow, iLowColumn) * dXOff)
                            CalXHighRowHighColLoc = CInt(CInt((giCalX(iHighRow, iHighColumn) - giCalX(iLowRow, iHighColumn))) * dXOff) + giCalX(iLowRow, iHighColumn)

                            If dYOff = 0 Then
                                CalXLowRowLowColLoc = CalXLowRowHighColLoc
                            Else
                                CalXLowRowLowColLoc = CInt((CalXHighRowHighColLoc - CalXLowRowHighColLoc) * dYOff) + CalXLowRowHighColLoc
                            End If
                        End If

                        iXLoc = iLowRowStartX + CalXLowRowLowColLoc

                        ' Y mirrors X with the axes swapped: it interpolates along the column
                        ' first, then blends across rows by dXOff.
                        blnYLowExt = True
                        If dYOff = 0 Then
                            CalYLowRowLowColLoc = CInt(giCalY(iHighRow, iLowColumn) * dXOff)
                        Else
                            CalYHighRowLowColLoc = CInt(giCalY(iLowRow, iHighColumn) * dYOff)
                            CalYHighRowHighColLoc = CInt((giCalY(iHighRow, iHighColumn) - giCalY(iHighRow, iLowColumn)) * dYOff) + giCalY(iHighRow, iLowColumn)

                            If dXOff = 0 Then
                                CalYLowRowLowColLoc = CalYHighRowLowColLoc
                            Else
                                CalYLowRowLowColLoc = CInt((CalYHighRowHighColLoc - CalYHighRowLowColLoc) * dXOff) + CalYHighRowLowColLoc
                            End If
                        End If

                        iYLoc = iLowRowStartY + CalYLowRowLowColLoc

                        ' The branch tag leads the trace: X00Y00 for the corner cell, otherwise an
                        ' X tag and a Y tag naming which neighbours were available.
                        sStatus = "X00Y00"

                    Else

                        'Check X coordinate
                        If iHighRow < giCalX.GetLength(0) And iHighColumn < giCalX.GetLength(1) Then
                            'Both available
                            'low column

                            blnXLowExt = True
                            ' Full bilinear case. With dXOff = 0 only the column edge is needed;
                            ' e.g. cal(1,1)=10, cal(1,2)=30 and dYOff=0.25 give 10 + CInt(20*0.25)
                            ' = 15.
                            If dXOff = 0 Then
                                CalXLowRowLowColLoc = CInt(CInt((giCalX(iLowRow, iHighColumn) - giCalX(iLowRow, iLowColumn))) * dYOff) + giCalX(iLowRow, iLowColumn)
                            Else
                                CalXLowRowHighColLoc = CInt(CInt((giCalX(iHighRow, iLowColumn) - giCalX(iLowRow, iLowColumn))) * dXOff) + giCalX(iLowRow, iLowColumn)
                                CalXHighRowHighColLoc = CInt(CInt((giCalX(iHighRow, iHighColumn) - giCalX(iLowRow, iHighColumn))) * dXOff) + giCalX(iLowRow, iHighColumn)

                                If dYOff = 0 Then
                                    CalXLowRowLowColLoc = CalXLowRowHighColLoc
                                Else
                                    CalXLowRowLowColLoc = CInt((CalXHighRowHighColLoc - CalXLowRowHighColLoc) * dYOff) + CalXLowRowHighColLoc
                                End If
                            End If

                            iXLoc = iLowRowStartX + CalXLowRowLowColLoc

                            sStatus = sStatus & "XRC"
                        ElseIf iHighRow < giCalX.GetLength(0) Then
                            blnXLowExt = True
                            'low column (cal is check the row)

                            CalXLowRowHighColLoc = CInt(CInt((giCalX(iLowRow, iLowColumn) - giCalX(iLowRow, iLowColumn - 1))) * dYOff) + giCalX(iLowRow, iLowColumn)
                            ' This value and the one on the line above feed only the XAdj12 trace,
                            ' or the result when dXOff is zero.
                            CalXHighRowHighColLoc = CInt(CInt((giCalX(iHighRow, iLowColumn) - giCalX(iHighRow, iLowColumn - 1))) * dXOff) + giCalX(iHighRow, iLowColumn)

                            If dXOff = 0 Then
                                CalXLowRowLowColLoc = CalXLowRowHighColLoc
                            Else
                                CalXLowRowLowColLoc = CInt(CInt((giCalX(iHighRow, iLowColumn) - giCalX(iLowRow, iLowColumn))) * dXOff) + giCalX(iLowRow, iLowColumn)
                            End If

                            iXLoc = iLowRowStartX + CalXLowRowLowColLoc

                            sStatus = sStatus & "XR"
                        ElseIf iHighColumn < giCalX.GetLength(1) Then
                            'low row (cal is check the column)
                            'Im using the low column as a reference but I think we should use low row right?
                            blnXLowExt = True
                            CalXLowRowLowColLoc = CInt(CInt((giCalX(iLowRow, iHighColumn) - giCalX(iLowRow, iLowColumn))) * dYOff) + giCalX(iLowRow, iLowColumn)
                            iXLoc = iLowRowStartX + CalXLowRowLowColLoc

                            sStatus = sStatus & "XC"
                        Else
                            'Just go to this location
                            blnXLowExt = False
                            CalXLowRowLowColLoc = giCalX(iLowRow, iLowColumn)
                            iXLoc = iLowRowStartX + CalXLowRowLowColLoc

                            sStatus = sStatus & "X"
                        End If

                        'Check Y coordinate
                        If iHighRow < giCalY.GetLength(0) And iHighColumn < giCalY.GetLength(1) Then
                            'low column
                            blnYLowExt = True
                            If dYOff = 0 Then
                                CalYLowRowLowColLoc = CInt(CInt((giCalY(iHighRow, iLowColumn) - giCalY(iLowRow, iLowColumn))) * dXOff) + giCalY(iLowRow, iLowColumn)
                            Else
                                CalYHighRowLowColLoc = CInt(CInt((giCalY(iLowRow, iHighColumn) - giCalY(iLowRow, iLowColumn))) * dYOff) + giCalY(iLowRow, iLowColumn)             'High Row low column
                                CalYHighRowHighColLoc = CInt(CInt((giCalY(iHighRow, iHighColumn) - giCalY(iHighRow, iLowColumn))) * dYOff) + giCalY(iHighRow, iLowColumn)          'High row high column

                                If dXOff = 0 Then
                                    CalYLowRowLowColLoc = CalYHighRowLowColLoc
                                Else
                                    CalYLowRowLowColLoc = CInt((CalYHighRowHighColLoc - CalYHighRowLowColLoc) * dXOff) + CalYHighRowLowColLoc
                                End If
                            End If

                            iYLoc = iLowRowStartY + CalYLowRowLowColLoc

                            sStatus = sStatus & "YRC"
                        ElseIf iHighRow < giCalY.GetLength(0) Then
                            'low column
                            blnYLowExt = True
                            CalYLowRowLowColLoc = CInt(CInt((giCalY(iHighRow, iLowColumn) - giCalY(iLowRow, iLowColumn))) * dXOff) + giCalY(iLowRow, iLowColumn)
                            iYLoc = iLowRowStartY + CalYLowRowLowColLoc

                            sStatus = sStatus & "YR"
                        ElseIf iHighColumn < giCalY.GetLength(1) Then
                            'low row (cal is check the column)
                            blnYLowExt = True
                            CalYLowRowLowColLoc = CInt(CInt((giCalY(iLowRow, iHighColumn) - giCalY(iLowRow, iLowColumn))) * dYOff) + giCalY(iLowRow, iLowColumn)
                            iYLoc = iLowRowStartY + CalYLowRowLowColLoc

                            sStatus = sStatus & "YC"
                        Else
                            'Just go to this location
                            blnYLowExt = False
                            CalYLowRowLowColLoc = giCalY(iLowRow, iLowColumn)
                            iYLoc = iLowRowStartY + CalYLowRowLowColLoc

                            sStatus = sStatus & "Y"
                        End If

                    End If
                End If
            End If

            ' Appends keyed trace sections (R1R2C1C2, RXRY, X11Y11 and so on), each carrying
            ' pipe-separated fields that begin with the working row and column.
            sStatus = sStatus & ":R1R2C1C2|" & iRow.ToString & "|" & iColumn.ToString & "|" & iLowRow.ToString & "|" & iHighRow.ToString & "|" & iLowColumn.ToString & "|" & iHighColumn.ToString

            sStatus = sStatus & ":RXRY|" & iRow.ToString & "|" & iColumn.ToString & "|" & dXOff.ToString & "|" & dYOff.ToString

            ' The low cell is logged when it is inside both arrays; the neighbour sections that
            ' follow are added only when their indices are inside both arrays.
            If iLowRow < giCalX.GetLength(0) And iLowColumn < giCalX.GetLength(1) And iLowRow < giCalY.GetLength(0) And iLowColumn < giCalY.GetLength(1) Then
                sStatus = sStatus & ":X11Y11|" & iRow.ToString & "|" & iColumn.ToString & "|" & giCalX(iLowRow, iLowColumn).ToString & "|" & giCalY(iLowRow, iLowColumn).ToString
                If iHighRow < giCalX.GetLength(0) And iHighRow < giCalY.GetLength(0) Then
                    sStatus = sStatus & ":X21Y21|" & iRow.ToString & "|" & iColumn.ToString & "|" & giCalX(iHighRow, iLowColumn).ToString & "|" & giCalY(iHighRow, iLowColumn).ToString
                End If
                If iHighColumn < giCalX.GetLength(1) And iHighColumn < giCalY.GetLength(1) Then
                    sStatus = sStatus & ":X12Y12|" & iRow.ToString & "|" & iColumn.ToString & "|" & giCalX(iLowRow, iHighColumn).ToString & "|" & giCalY(iLowRow, iHighColumn).ToString
                End If
                If iHighRow < giCalX.GetLength(0) And iHighRow < giCalY.GetLength(0) And iHighColumn < giCalX.GetLength(1) And iHighColumn < giCalY.GetLength(1) Then
                    sStatus = sStatus & ":X22Y22|" & iRow.ToString & "|" & iColumn.ToString & "|" & giCalX(iHighRow, iHighColumn).ToString & "|" & giCalY(iHighRow, iHighColumn).ToString
                End If
            End If

            ' Intermediates that the chosen branch never set are logged as 0.
            sStatus = sStatus & ":XAdj12|" & iRow.ToString & "|" & iColumn.ToString & "|" & CalXLowRowHighColLoc.ToString & "|" & CalXHighRowHighColLoc.ToString & "|" & CalXLowRowLowColLoc.ToString
            sStatus = sStatus & ":YAdj12|" & iRow.ToString & "|" & iColumn.ToString & "|" & CalYHighRowLowColLoc.ToString & "|" & CalYHighRowHighColLoc.ToString & "|" & CalYLowRowLowColLoc.ToString

            Return True

        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Brings the camera onto the template at one grid point over up to 20 capture, match and move
    ''' passes. Each pass crops a fresh frame, matches it, and turns the pixel offset into stage
    ''' units. When the offset is within 5 units and the score is above 900, it logs the encoder
    ''' delta and returns True; otherwise it moves toward the match and tries again. Low scores also
    ''' return True after logging, while errors, a 4500-unit rejection, an abort or 20 failed passes
    ''' return False.
    ''' </summary>
    Private Function AutoAlignPoint(ByVal iRow As Integer, ByVal iColumn As Integer, ByVal bCal As Boolean, ByRef iDeltaXAbs As Integer, ByRef iDeltaYAbs As Integer, ByVal sStatus As String) As Boolean
        Try


            Dim iOrgRow As Integer
            Dim iOrgCol As Integer
            Dim iXRef As Integer
            Dim iYRef As Integer

            Dim iDeltaX As Integer
            Dim iDeltaY As Integer


            Dim bSucess As Boolean = False
            Dim bmpImage As Bitmap = Nothing

            Dim iXIndex As Integer
            Dim iYIndex As Integer

            Dim iCount As Integer = 0

            Dim dRow As Double
            Dim dCol As Double
            Dim dScore As Double
            Dim dMNScore As Double
            Dim dConfidence As Double

            ' The same axis pair is used for every encoder query in this method.
            If rbZ1.Checked = True Then
                iXIndex = 0
                iYIndex = 1
            Else
                iXIndex = 2
                iYIndex = 3
            End If

            Dim iAngle As Integer = 0

            ' Reads the starting encoder position into iOrgRow and iOrgCol, which hold X and Y
            ' despite their names; it is the baseline when bCal is False.
            Dim ErrStatus As ErrorCode = gProberController.EncoderQuery(iXIndex, iOrgRow, iYIndex, iOrgCol, -1, 0, -1, 0)

            ' NonErrMove counts as success here and at every other controller check in this
            ' method.
            If ErrStatus <> ErrorCode.NoError And ErrStatus <> ErrorCode.NonErrMove Then
                DisplayMessage("Query Error" & gProberController.ErrorMessage(ErrStatus), vbOKOnly, "Auto align Point")
                Return (False)
            End If

            Do
                Me.Cursor = Cursors.WaitCursor

                ' Lets the form handle input during the loop, which is how gbCalRunning can be
                ' cleared while alignment runs.
                System.Windows.Forms.Application.DoEvents()

                'This is added just incase someone aborts it uses thread sleep in the cpu delay command
                If Me.gbCalRunning = False Then
                    Return False
                End If
                System.Windows.Forms.Application.DoEvents()

                ' Waits 500 through the controller before every capture, including the one taken
                ' after each corrective move.
                ErrStatus = gProberController.ControllerDelay(500)

                If ErrStatus <> ErrorCode.NoError And ErrStatus <> ErrorCode.NonErrMove Then
                    Me.Cursor = Cursors.Default
                    DisplayMessage("Delay Error" & gProberController.ErrorMessage(ErrStatus), vbOKOnly, "Auto align Point")
                    Return (False)
                End If

                bSucess = False

                If Not (IcImagingControl1 Is Nothing) Then
                    If IcImagingControl1.DeviceValid Then
                        bSucess = GetImage(bmpImage, 0, 0, IcImagingControl1.ImageWidth, IcImagingControl1.ImageHeight)
                    Else
                        bSucess = GetImage(bmpImage, 0, 0, 0, 0)
                    End If
                Else
                    bSucess = GetImage(bmpImage, 0, 0, 0, 0)
                End If

                ' The crop overwrites the file at gsReferencePath.
                If bSucess = True Then
                    If CropReferenceImage(gsReferencePath, bmpImage, giRefSizeX, giRefSizeY) = False Then
                        Me.Cursor = Cursors.Default
                        MsgBox("Failed to create reference template")

                        Return (False)
                    End If

                    ' After switching cameras, a second frame is captured and cropped to the same
                    ' path, so the match uses the frame taken after activation.
                    If rbZ1.Checked = True Then
                        ActivateZ1Camera()
                    Else
                        ActivateZ2Camera()
                    End If

                    If Not (IcImagingControl1 Is Nothing) Then
                        If IcImagingControl1.DeviceValid Then
                            bSucess = GetImage(bmpImage, 0, 0, IcImagingControl1.ImageWidth, IcImagingControl1.ImageHeight)
                        Else
                            bSucess = GetImage(bmpImage, 0, 0, 0, 0)
                        End If
                    Else
                        bSucess = GetImage(bmpImage, 0, 0, 0, 0)
                    End If

                    If bSucess = True Then
                        'Get Test Image
                        If CropReferenceImage(gsReferencePath, bmpImage, giRefSizeX, giRefSizeY) = False Then
                            Me.Cursor = Cursors.Default
                            MsgBox("Failed to create reference template")
                            Return (False)
                        End If
                    Else
                        Me.Cursor = Cursors.Default
                        MsgBox("Failed to get image")
                        Return (False)

                    End If
                Else
                    Me.Cursor = Cursors.Default
                    MsgBox("Failed to get image")
                    Return (False)
                End If

                ' Archives the reference under row, column and attempt number;
                ' DeleteReferenceImages removes these after a successful alignment.
                ArchiveReferenceImage(iRow, iColumn, iCount)

                ' iAngle receives the match count; ImageMatch returns True only with exactly one
                ' match scoring above 750.
                bSucess = ImageMatch(gsReferencePath, gsTemplatePath, iAngle, dRow, dCol, dScore, dMNScore, dConfidence, iRow, iColumn, iCount)

                If bSucess = False Then
                    Me.Cursor = Cursors.Default
                    Return (False)
                End If

                Me.Cursor = Cursors.Default

                ' The offset from the image centre uses opposite signs: X is centre minus match
                ' and Y is match minus centre. For example, a 640-wide reference with dRow 300
                ' gives iXRef 20.
                iXRef = CInt(giRefSizeX / 2 - dRow)
                iYRef = CInt(dCol - (giRefSizeY / 2))

                AddCalData("C" & iRow.ToString, iColumn.ToString, dRow.ToString, dCol.ToString, dScore.ToString,
                           dMNScore.ToString, dConfidence.ToString)

                If iAngle = 1 Then
                    ' Matches scoring from 750 to 800 pass ImageMatch but end up in the low-score
                    ' branch below without moving the stage.
                    If dScore > 800 Then
                        If rbCalTop.Checked Then
                            iXRef = CInt(iXRef * gTopPixelX)
                            iYRef = CInt(iYRef * gTopPixelY)
                        Else
                            iXRef = CInt(iXRef * gBasePixelX)
                            iYRef = CInt(iYRef * gBasePixelY)
                        End If

                        ' Converged when both stage-unit offsets are within 5 and the score is
                        ' above 900; anything else leads to a corrective move and another pass.
                        If Abs(iXRef) <= 5 And Abs(iYRef) <= 5 And dScore > 900 Then
                            AddCalData("F" & iRow.ToString, iColumn.ToString, iXRef.ToString, iYRef.ToString, dScore.ToString, dMNScore.ToString, dConfidence.ToString)
                            ' Overwrites iXRef and iYRef with the current encoder position, so
                            ' from here on they hold absolute stage coordinates.
                            ErrStatus = gProberController.EncoderQuery(iXIndex, iXRef, iYIndex, iYRef, -1, 0, -1, 0)

                            If ErrStatus <> ErrorCode.NoError And ErrStatus <> ErrorCode.NonErrMove Then
                                DisplayMessage("Query Error" & gProberController.ErrorMessage(ErrStatus), vbOKOnly, "Auto align Point")
                                Return (False)
                            End If

                            AddCalData("G" & iRow.ToString, iColumn.ToString, iXRef.ToString, iYRef.ToString, dScore.ToString, dMNScore.ToString, dConfidence.ToString)

                            If bCal = True Then
                                'Dont Store absolute, store delta this time
                                'Save in important csv files

                                iDeltaX = iXRef - (giStartXLoc + iRow * giCalGridSpacing)
                                iDeltaY = iYRef - (giStartYLoc + iColumn * giCalGridSpacing)
                                ' A delta over 4500 is rejected with False and logged, except at
                                ' the origin, which returns True and logs nothing.
                                If Abs(iDeltaX) > 4500 Or Abs(iDeltaY) > 4500 Then
                                    'Restart Calibration on this position, if nothing more than block zero
                                    If iRow = 0 And iColumn = 0 Then
                                        Return True
                                    End If
                                    AddCalData("A" & iRow.ToString, iColumn.ToString, dRow.ToString, dCol.ToString, iCount.ToString, "Delta", ">4500")
                                    AddCalData("L" & iRow.ToString, iColumn.ToString, iXRef.ToString, iYRef.ToString, "", "", "")
                                    AddCalData("D" & iRow.ToString, iColumn.ToString, iDeltaX.ToString, iDeltaY.ToString, dScore.ToString, dMNScore.ToString, dConfidence.ToString)
                                    Return (False)
                                End If

                                ' The origin delta is not stored, which matches SetLocation
                                ' treating cell (0,0) as zero correction.
                                If iRow = 0 And iColumn = 0 Then
                                Else
                                    ' Delta row layout: row, column, deltaX, deltaY, absolute X,
                                    ' absolute Y, then confidence and the SetLocation trace joined
                                    ' by a pipe.
                                    AddCalData(iRow.ToString, iColumn.ToString, iDeltaX.ToString, iDeltaY.ToString, iXRef.ToString, iYRef.ToString, dConfidence.ToString & "|" & sStatus)
                                End If

                                DeleteReferenceImages(iRow, iColumn)

                            Else
                                ' Dont store absolute, store delta this time

                                iDeltaX = iXRef - iOrgRow
                                iDeltaY = iYRef - iOrgCol
                                AddCalData(iRow.ToString, iColumn.ToString, iDeltaX.ToString, iDeltaY.ToString, iXRef.ToString, iYRef.ToString, dConfidence.ToString & "|" & sStatus)

                                If Abs(iDeltaX) > iDeltaXAbs Then iDeltaXAbs = Abs(iDeltaX)
                                If Abs(iDeltaY) > iDeltaYAbs Then iDeltaYAbs = Abs(iDeltaY)

                                DeleteReferenceImages(iRow, iColumn)
                            End If

                            Return (True)
                        Else
                            ' Not converged: the current position is read into iDeltaX and iDeltaY
                            ' only so it can be logged in the P row, and then the stage is moved
                            ' by the stage-unit offset.
                            AddCalData("M" & iRow.ToString, iColumn.ToString, iXRef.ToString, iYRef.ToString, dScore.ToString, dMNScore.ToString, dConfidence.ToString)

                            'Get Location BEFORE Moving
                            ErrStatus = gProberController.EncoderQuery(iXIndex, iDeltaX, iYIndex, iDeltaY, -1, 0, -1, 0)

                            If ErrStatus <> ErrorCode.NoError And ErrStatus <> ErrorCode.NonErrMove Then
                                DisplayMessage("Query Error" & gProberController.ErrorMessage(ErrStatus), vbOKOnly, "Auto align Point")
                                Return (False)
                            End If

                            AddCalData("P" & iRow.ToString, iColumn.ToString, dRow.ToString, dCol.ToString, iCount.ToString, iDeltaX.ToString, iDeltaY.ToString)

                            'Roughly center our prober
                            Select Case gProberType
                                Case ProberType.ptDH2
                                    ErrStatus = gProberController.TravelMove(True, iXIndex, iXRef, iYIndex, iYRef, -1, 0, -1, 0)
                                    If ErrStatus <> ErrorCode.NoError And ErrStatus <> ErrorCode.NonErrMove Then
                                        DisplayMessage("Move Error" & gProberController.ErrorMessage(ErrStatus), vbOKOnly, "Auto align Point")
                                        Return (False)
                                    End If
                                Case ProberType.ptHF
                                    bSucess = MoveHFDistance(iXRef, iYRef)
                                    If bSucess = False Then
                                        DisplayMessage("HF Move Error", vbOKOnly, "Auto Align Point")
                                        Return (False)
                                    End If
                            End Select
                        End If
                    Else
                        ' A low score is logged and still returns True; iDeltaX and iDeltaY in the
                        ' DS row hold whatever an earlier pass left, or 0.
                        AddCalData("SS" & iRow.ToString, iColumn.ToString, dRow.ToString, dCol.ToString, iCount.ToString, "Low", "Score")
                        AddCalData("ES" & iRow.ToString, iColumn.ToString, iXRef.ToString, iYRef.ToString, "", "", "")
                        AddCalData("DS" & iRow.ToString, iColumn.ToString, iDeltaX.ToString, iDeltaY.ToString, dScore.ToString, dMNScore.ToString, dConfidence.ToString)

                        If bCal = False Then
                            ' In verification mode 9999 marks the point as failed in the caller's
                            ' running maximum.
                            iDeltaXAbs = 9999
                            iDeltaYAbs = 9999
                        End If

                        Return (True)
                    End If
                Else
                    AddCalData("MM" & iRow.ToString, iColumn.ToString, dRow.ToString, dCol.ToString, iCount.ToString, "Matches", "Not 1")
                    AddCalData("EM" & iRow.ToString, iColumn.ToString, iXRef.ToString, iYRef.ToString, "", "", "")
                    AddCalData("DM" & iRow.ToString, iColumn.ToString, iDeltaX.ToString, iDeltaY.ToString, dScore.ToString, dMNScore.ToString, dConfidence.ToString)

                    If bCal = False Then
                        iDeltaXAbs = 9999
                        iDeltaYAbs = 9999
                    End If

                    Return (True)
                End If

                ' The loop gives up after 20 passes without a return and falls through to False.
                iCount = iCount + 1
            Loop Until iCount >= 20
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    Private Sub btnCreateReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateReference.Click
        Try
            CreateReferenceImage()
            Exit Sub
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears every top-level file named Reference* next to the reference path, captures a frame
    ''' and hands it to GetTemplateImage to save the template at gsTemplatePath. It returns False
    ''' only when the template step fails or an exception is caught; a failed capture only shows a
    ''' message.
    ''' </summary>
    Private Function CreateReferenceImage() As Boolean
        Try
            Dim bReturn As Boolean
            Dim bmpImage As Bitmap = Nothing
            Dim FileList() As String
            Dim File As String

            Dim bSucess As Boolean

            ' Only the reference folder itself is searched; subfolders are left as they are.
            FileList = Directory.GetFiles(Path.GetDirectoryName(gsReferencePath), "Reference*.*", SearchOption.TopDirectoryOnly)

            For Each File In FileList
                System.IO.File.Delete(File)
            Next

            If Not (IcImagingControl1 Is Nothing) Then
                If IcImagingControl1.Visible = True Then
                    If IcImagingControl1.DeviceValid Then
                        bReturn = GetImage(bmpImage, 0, 0, IcImagingControl1.ImageWidth, IcImagingControl1.ImageHeight)
                        If bReturn = False Then
                            MsgBox("IC Get Image failure", MsgBoxStyle.OkOnly, "Create Reference Image")
                        End If
                    Else
                        bReturn = GetImage(bmpImage, 0, 0, 0, 0)
                        If bReturn = False Then
                            MsgBox("IC Not Valid Get Image failure", MsgBoxStyle.OkOnly, "Create Reference Image")
                        End If
                    End If
                Else
                    bReturn = GetImage(bmpImage, 0, 0, 0, 0)
                    If bReturn = False Then
                        MsgBox("IC Not visible Get Image failure", MsgBoxStyle.OkOnly, "Create Reference Image")
                    End If
                End If
            Else
                bReturn = GetImage(bmpImage, 0, 0, 0, 0)

                If bReturn = False Then
                    MsgBox("IC is nothing Get Image failure", MsgBoxStyle.OkOnly, "Create Reference Image")
                End If
            End If

            If bReturn = True Then
                bSucess = GetTemplateImage(gsTemplatePath, bmpImage, giTempSizeX, giTempSizeY)

                If bSucess = False Then
                    MsgBox("Didn't find stored alignment image.", MsgBoxStyle.OkOnly, "Create Reference Image")
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Tries the primary template first, then every Template* file in its folder in GetFiles order,
    ''' and accepts the first match that returns code 0 with exactly one match, a score above 750,
    ''' and a centre within 125 px in X and 95 px in Y of the image centre. The ByRef outputs keep
    ''' the values from the last attempt, and every attempt is logged.
    ''' </summary>
    Public Function ImageMatch(ByVal sReferencePath As String, ByVal sTemplatePath As String, ByRef NumberOfMatches As Integer,
                                     ByRef dX As Double, ByRef dY As Double, ByRef dScore As Double, ByRef dMNScore As Double, ByRef dConfidence As Double, ByVal iRow As Integer, ByVal iCol As Integer, ByVal iTries As Integer) As Boolean
        Try
            Dim iReturn As Integer
            Dim FileList() As String
            Dim File As String

            Dim sDirectory As String

            iReturn = ColorPatternMatchMN(sReferencePath, sTemplatePath, NumberOfMatches, dX, dY, dScore, dMNScore, dConfidence)

            ' For a reference 640 wide the centre X is 320; a match at dX 200 is 120 px off and
            ' accepted, while dX 190 is 130 px off and rejected.
            If iReturn = 0 And NumberOfMatches = 1 And dScore > 750 And Abs(CInt(giRefSizeX / 2 - dX)) < 125 And Abs(CInt(dY - (giRefSizeY / 2))) < 95 Then
                Return True
            End If

            sDirectory = Path.GetDirectoryName(gsTemplatePath)
            FileList = Directory.GetFiles(sDirectory, "Template*.*", SearchOption.TopDirectoryOnly)

            AddCalData("Before Other", dX.ToString, dY.ToString, iReturn.ToString, dScore.ToString, dMNScore.ToString, dConfidence.ToString)

            For Each File In FileList
                iReturn = ColorPatternMatchMN(sReferencePath, File, NumberOfMatches, dX, dY, dScore, dMNScore, dConfidence)

                If iReturn = 0 And NumberOfMatches = 1 And dScore > 750 And Abs(CInt(giRefSizeX / 2 - dX)) < 125 And Abs(CInt(dY - (giRefSizeY / 2))) < 95 Then
                    AddCalData(Path.GetFileName(File), "True", dX.ToString, dY.ToString, dScore.ToString, dMNScore.ToString, dConfidence.ToString)
                    Return True
                Else
                    AddCalData("OF" & sDirectory & File, dX.ToString, dY.ToString, iReturn.ToString, dScore.ToString, dMNScore.ToString, dConfidence.ToString)
                End If

            Next

            ' Logs the row and column of a point where no template passed, with the last native
            ' return code.
            AddCalData(iRow.ToString, iCol.ToString, "", "", iReturn.ToString, "Image Match", "Failed")

        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Runs the native matcher over a rotation sweep of -5 to 5 degrees in 1-degree steps, with
    ''' fitting method 1 and edge thresholds 100 and 200. It rescales the score and returns the
    ''' native code, with 0 meaning success.
    ''' </summary>
    Public Function ColorPatternMatchMN(ByVal sReferencePath As String, ByVal sTemplatePath As String, ByRef NumberOfMatches As Integer,
                                        ByRef dX As Double, ByRef dY As Double, ByRef dScore As Double, ByRef dMNScore As Double,
                                        ByRef dConfidence As Double, Optional ByVal dMinDegrees As Double = -5,
                                        Optional ByVal dMaxDegrees As Double = 5, Optional ByVal dStepDegrees As Double = 1) As Integer

        Dim iReturn As Integer
        Dim fReference As Single
        Dim fTemplate As Single
        Dim fReturnConfidence As Single

        Try
            ' The ByRef confidence is seeded with 0.9 before the native call.
            fReturnConfidence = 0.9
            NumberOfMatches = 0

            'This function takes in a larger image, and a smaller template, and tries to locate the template in the larger image
            'It is a color function
            'The reference image will be modified during this function
            iReturn = msiBruteForceTemplateMatchGetCenterOffset(sReferencePath, sTemplatePath, CSng(dMinDegrees), CSng(dMaxDegrees), CSng(dStepDegrees), fReference, fTemplate, fReturnConfidence, dScore, 1, 100, 200)

            ' dMNScore keeps the native score, rounded to three places, before rescaling.
            dMNScore = Math.Round(dScore, 3)


            dConfidence = Math.Round((fReturnConfidence), 3)

            ' Maps a native score s to 500 + 500s; e.g. 0.6 becomes 800. The thresholds 700, 750,
            ' 800 and 900 used elsewhere therefore correspond to native scores of 0.4, 0.5, 0.6
            ' and 0.8.
            dScore = Math.Round(((dScore * 1000) / 2) + 500, 3)

            'return the new X and Y
            dX = fReference
            dY = fTemplate

            ' A single match is reported only for code 0 with a rescaled score above 700; every
            ' non-zero code passes through unchanged with NumberOfMatches left at 0.
            If iReturn = 0 Then
                If dScore > 700 Then
                    NumberOfMatches = 1
                End If
                Return 0
            ElseIf iReturn = 1 Then
                Return iReturn

            ElseIf iReturn = 2 Then
                Return iReturn

            ElseIf iReturn = 3 Then
                Return iReturn

            Else
                Return iReturn
            End If

        Catch ex As Exception
            ' If the native call throws, iReturn is still 0 but NumberOfMatches stays 0, so
            ' ImageMatch's acceptance test still fails.
            DisplayException(ex)
            Return iReturn
        End Try

    End Function

End Class
