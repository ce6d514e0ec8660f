Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports HWVDBConvert
Imports DevExpress.XtraRichEdit.Import.OpenXml
Imports HWVDBDatabase
Imports DorrovelAppDLL

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Draws one instrument's waveform into a fresh bitmap sized to the picture box, optionally
    ''' with a stored reference trace under it. It then either shows the bitmap as the box's
    ''' background or puts it on the clipboard. It returns True when the image was produced, and
    ''' False on a missing input or on any exception, which is also reported through
    ''' DisplayException.
    ''' </summary>
    Private Function DrawExternalWaveform(ByVal iSystemNumber As Integer, ByVal daWaveform() As Double,
                                          ByVal daHoldWaveform() As Double, ByRef pbWaveform As Windows.Forms.PictureBox,
                                          ByRef bmWaveform As Bitmap, Optional ByVal bToClipboard As Boolean = False) As Boolean
        Dim bInterleaved As Boolean
        Dim iPts, iHoldPts, iZeroPt As Integer
        Dim iDacBitsMax As Integer
        Dim dPixelsPerVolt, dPixelsPerPoint, dPixelsPerTick As Double
        Dim i As Integer
        Dim gWave As Graphics = Nothing
        Dim dVerticalMin As Double = Double.MaxValue
        Dim dVerticalMax As Double = Double.MinValue
        Dim dVoltageMin As Double = Double.MinValue
        Dim dVoltageMax As Double = Double.MaxValue
        Try
            ' A missing g_External, live waveform or target box stops the draw before any bitmap
            ' is touched. A missing daHoldWaveform is allowed and only skips the reference trace.
            If g_External Is Nothing Then Return False
            If daWaveform Is Nothing Then Return False
            If pbWaveform Is Nothing Then Return False

            'construct graphics object onto which waveform will be drawn...
            If bmWaveform IsNot Nothing Then bmWaveform.Dispose()
            ' The previous bitmap is disposed before it is replaced. Because bmWaveform is ByRef,
            ' the caller's variable ends up holding the new bitmap, which matches the current
            ' client size, so a resized box gets a matching image on the next draw.
            bmWaveform = New Bitmap(pbWaveform.ClientSize.Width, pbWaveform.ClientSize.Height)
            If bmWaveform Is Nothing Then Return False
            ' Everything below is drawn off-screen on this Graphics and only reaches the screen or
            ' clipboard at the end, so a partly drawn frame is never shown.
            gWave = Graphics.FromImage(bmWaveform)
            If gWave Is Nothing Then Return False

            'draw the graticule area...
            g_External.GetWaveformLimits(iSystemNumber, dVoltageMin, dVoltageMax, dVerticalMax, dVerticalMin, iPts,
                                         iHoldPts, bInterleaved, iDacBitsMax, iZeroPt)
            ' The grid is drawn first so that both traces land on top of it. The values filled by
            ' GetWaveformLimits above set the scaling used by every coordinate that follows.
            DrawExternalGraticule(pbWaveform, gWave, Nothing, Nothing, Nothing, Nothing, iSystemNumber, -1)

            'draw the waveform...
            m_PenStoredSig.Color = System.Drawing.Color.FromArgb(ConvertToInteger(g_OptColor(0)))
            ' Trace colours are re-read from g_OptColor on every draw, so a changed option shows
            ' on the next frame. Slot 0 colours the stored trace, slot 2 the live trace and slot 4
            ' the picture box background.
            m_PenCurrentSig.Color = System.Drawing.Color.FromArgb(ConvertToInteger(g_OptColor(1)))
            m_PenHardwareSig.Color = System.Drawing.Color.FromArgb(ConvertToInteger(g_OptColor(2)))
            m_SigBackColor = System.Drawing.Color.FromArgb(ConvertToInteger(g_OptColor(4)))

            ' In interleaved form each array element is one Y value, and the X position comes only
            ' from its index. iHoldPts is the number of points drawn, so both arrays must hold at
            ' least iHoldPts elements.
            If bInterleaved Then
                ' Pixels per volt is the grid height over the vertical span, taken as an absolute
                ' value so the order of the two limits does not matter. With a height of 200 and
                ' limits of +10 and -10 it is 200 / 20 = 10.
                dPixelsPerVolt = Math.Abs(m_GraticuleHeight / (dVerticalMin - dVerticalMax))
                ' With a width of 400 and 100 points this gives 4 pixels per point, so the last
                ' segment ends at index 99, at 396 pixels from the left edge of the grid.
                dPixelsPerPoint = m_GraticuleWidth / iHoldPts

                'draw baseline waveform...
                If daHoldWaveform IsNot Nothing Then
                    ' Each pass joins point i to point i+1, so the loop stops at iHoldPts - 2. X
                    ' is measured from the grid's left edge (HCenter minus half the width). Y is
                    ' (dVerticalMax - value) * pixels-per-volt below the top edge, so dVerticalMax
                    ' sits on the top line. With the numbers above, a value of 0 lands 100 pixels
                    ' down, at mid-height.
                    For i = 0 To iHoldPts - 2
                        gWave.DrawLine(m_PenStoredSig,
                                       CSng(ConvertToDouble(m_HCenter) + ConvertToDouble(i * dPixelsPerPoint) - ConvertToDouble(m_GraticuleWidth) / 2),
                                       CSng(ConvertToDouble(CSng((dVerticalMax - daHoldWaveform(i)) * dPixelsPerVolt)) + (ConvertToDouble(m_VCenter) - ConvertToDouble(ConvertToDouble(m_GraticuleHeight) / 2))),
                                       CSng(ConvertToDouble(m_HCenter) + ConvertToDouble((i + 1) * dPixelsPerPoint) - ConvertToDouble(m_GraticuleWidth) / 2),
                                       CSng(ConvertToDouble(CSng((dVerticalMax - daHoldWaveform(i + 1)) * dPixelsPerVolt)) + (ConvertToDouble(m_VCenter) - ConvertToDouble(ConvertToDouble(m_GraticuleHeight) / 2))))
                    Next
                End If

                'draw the waveform...
                For i = 0 To iHoldPts - 2
                    ' The live trace uses the same mapping as the stored one and is drawn after
                    ' it, so where the two overlap the live trace stays visible.
                    gWave.DrawLine(m_PenHardwareSig,
                                   CSng(ConvertToDouble(m_HCenter) + ConvertToDouble(i * dPixelsPerPoint) - ConvertToDouble(m_GraticuleWidth) / 2),
                                   CSng(ConvertToDouble(CSng((dVerticalMax - daWaveform(i)) * dPixelsPerVolt)) + (ConvertToDouble(m_VCenter) - ConvertToDouble(ConvertToDouble(m_GraticuleHeight) / 2))),
                                   CSng(ConvertToDouble(m_HCenter) + ConvertToDouble((i + 1) * dPixelsPerPoint) - ConvertToDouble(m_GraticuleWidth) / 2),
                                   CSng(ConvertToDouble(CSng((dVerticalMax - daWaveform(i + 1)) * dPixelsPerVolt)) + (ConvertToDouble(m_VCenter) - ConvertToDouble(ConvertToDouble(m_GraticuleHeight) / 2))))
                Next

            Else
                ' In non-interleaved form an array holds two runs. Element i gives a horizontal
                ' voltage, and element iPts + i gives the vertical value for the same sample. The
                ' arrays therefore need at least iPts + iHoldPts - 1 elements, which is how the
                ' hold buttons size the stored copy.
                dPixelsPerTick = iPts / iHoldPts
                ' The vertical span here is the sum of the two magnitudes. With limits of +5 and
                ' -5 and a grid height of 200, that gives 200 / 10 = 20 pixels per unit.
                dPixelsPerVolt = m_GraticuleHeight / (Math.Abs(dVerticalMax) + Math.Abs(dVerticalMin))
                ' The divisor is dVoltageMin - dVoltageMax, and X below is offset from
                ' dVoltageMax. So dVoltageMax maps to the left edge and dVoltageMin to the right
                ' edge. With -10 and +10 on a width of 400 the factor is -20: a voltage of 10
                ' lands at 0, 0 at 200, and -10 at 400.
                dPixelsPerPoint = m_GraticuleWidth / (dVoltageMin - dVoltageMax)

                'draw baseline waveform
                If daHoldWaveform IsNot Nothing Then
                    ' Each sample is drawn as a vertical bar at its own X, so both X coordinates
                    ' use the same element. The bar starts at top + (dVerticalMax - dVerticalMin)
                    ' * pixels-per-volt, which is the bottom line for the example limits. It ends
                    ' at top + (dVerticalMax - value) * pixels-per-volt. A value of 2.5 with the
                    ' numbers above ends 50 pixels below the top.
                    For i = 0 To iHoldPts - 2
                        gWave.DrawLine(m_PenStoredSig,
                                       CSng(ConvertToDouble(m_HCenter) - ConvertToDouble(ConvertToDouble(m_GraticuleWidth) / 2) + ConvertToDouble((daHoldWaveform(i) - dVoltageMax) * dPixelsPerPoint)),
                                       CSng(ConvertToDouble(m_VCenter) + dVerticalMax * dPixelsPerVolt - ConvertToDouble(CSng(dVerticalMin * dPixelsPerVolt)) - ConvertToDouble(ConvertToDouble(m_GraticuleHeight) / 2)),
                                       CSng(ConvertToDouble(m_HCenter) - ConvertToDouble(ConvertToDouble(m_GraticuleWidth) / 2) + ConvertToDouble((daHoldWaveform(i) - dVoltageMax) * dPixelsPerPoint)),
                                       CSng(ConvertToDouble(m_VCenter) + dVerticalMax * dPixelsPerVolt - ConvertToDouble(CSng(daHoldWaveform(iPts + i) * dPixelsPerVolt)) - ConvertToDouble(ConvertToDouble(m_GraticuleHeight) / 2)))
                    Next
                End If
                ' The live waveform is drawn with the same bar mapping after the stored one,
                ' reading its vertical values from index iPts onward.
                For i = 0 To iHoldPts - 2
                    gWave.DrawLine(m_PenHardwareSig,
                                   CSng(ConvertToDouble(m_HCenter) - ConvertToDouble(ConvertToDouble(m_GraticuleWidth) / 2) + ConvertToDouble((daWaveform(i) - dVoltageMax) * dPixelsPerPoint)),
                                   CSng(ConvertToDouble(m_VCenter) + dVerticalMax * dPixelsPerVolt - ConvertToDouble(CSng(dVerticalMin * dPixelsPerVolt)) - ConvertToDouble(ConvertToDouble(m_GraticuleHeight) / 2)),
                                   CSng(ConvertToDouble(m_HCenter) - ConvertToDouble(ConvertToDouble(m_GraticuleWidth) / 2) + ConvertToDouble((daWaveform(i) - dVoltageMax) * dPixelsPerPoint)),
                                   CSng(ConvertToDouble(m_VCenter) + dVerticalMax * dPixelsPerVolt - ConvertToDouble(CSng(daWaveform(iPts + i) * dPixelsPerVolt)) - ConvertToDouble(ConvertToDouble(m_GraticuleHeight) / 2)))
                Next
            End If

            'display waveform on screen or export to clipboard...
            If bToClipboard Then
                ' Exporting skips the picture box entirely, so the on-screen image is left as it
                ' was.
                Clipboard.SetImage(bmWaveform)
            Else
                ' The background colour is set as well, so any part of the box the bitmap does not
                ' cover matches the chosen signal background. Refresh repaints the box at once
                ' instead of waiting for the next paint.
                pbWaveform.BackColor = m_SigBackColor
                pbWaveform.BackgroundImage = bmWaveform
                pbWaveform.Refresh()
            End If

            ' Only reached when the bitmap was drawn and delivered. The realtime callers use a
            ' False result to stop live updating.
            Return True
        Catch er As Exception
            ' All failures, including out-of-range array reads when an array is shorter than the
            ' limits expect, are shown to the operator and turned into False rather than thrown.
            DisplayException(er)
            Return False
        Finally
            If gWave IsNot Nothing Then gWave.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Turning on live readings for instrument 1 clears every other live checkbox on the screen, so
    ''' only one reading, waveform or image stream runs at a time. Setting an already-clear box to
    ''' False raises no CheckedChanged, so only the one box that was on runs its own off branch.
    ''' </summary>
    Private Sub chkExternal1ReadingRT_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkExternal1ReadingRT.CheckedChanged
        Try
            If chkExternal1ReadingRT.Checked Then
                chkExternal1WaveRT.Checked = False
                chkExternal1ImageRT.Checked = False
                chkExternal2WaveRT.Checked = False
                chkExternal2ReadingRT.Checked = False
                chkExternal2ImageRT.Checked = False
                chkExternal3WaveRT.Checked = False
                chkExternal3ReadingRT.Checked = False
                chkExternal3ImageRT.Checked = False
                chkExternal4WaveRT.Checked = False
                chkExternal4ReadingRT.Checked = False
                chkExternal4ImageRT.Checked = False
                ' The timer is enabled only after the other boxes are cleared. The reading boxes
                ' of all four instruments share TimerExternalReadingRT, so clearing a checked
                ' reading box for instrument 2 runs its handler, which disables that timer.
                ' Enabling last turns it back on.
                TimerExternalReadingRT.Enabled = True
            Else
                ' Clearing this box stops the shared reading timer, which also ends live readings
                ' for whichever instrument was using it.
                TimerExternalReadingRT.Enabled = False
            End If
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Same exclusive switching as the reading boxes, but it drives TimerExternalWaveformRT, which
    ''' all four waveform boxes share.
    ''' </summary>
    Private Sub chkExternal1WaveRT_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkExternal1WaveRT.CheckedChanged
        Try
            If chkExternal1WaveRT.Checked Then
                chkExternal1ReadingRT.Checked = False
                chkExternal1ImageRT.Checked = False
                chkExternal2WaveRT.Checked = False
                chkExternal2ReadingRT.Checked = False
                chkExternal2ImageRT.Checked = False
                chkExternal3WaveRT.Checked = False
                chkExternal3ReadingRT.Checked = False
                chkExternal3ImageRT.Checked = False
                chkExternal4WaveRT.Checked = False
                chkExternal4ReadingRT.Checked = False
                chkExternal4ImageRT.Checked = False
                ' Enabled after the clears, because clearing another waveform box that was on
                ' disables this same shared timer through that box's handler.
                TimerExternalWaveformRT.Enabled = True
            Else
                TimerExternalWaveformRT.Enabled = False
            End If
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Turning on live images for instrument 1 clears all other live boxes and starts the image
    ''' timer shared by the four image boxes.
    ''' </summary>
    Private Sub chkExternal1ImageRT_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkExternal1ImageRT.CheckedChanged
        Try
            If chkExternal1ImageRT.Checked Then
                chkExternal1WaveRT.Checked = False
                chkExternal1ReadingRT.Checked = False
                TimerExternalImageRT.Enabled = True
                chkExternal2WaveRT.Checked = False
                chkExternal2ReadingRT.Checked = False
                chkExternal2ImageRT.Checked = False
                chkExternal3WaveRT.Checked = False
                chkExternal3ReadingRT.Checked = False
                chkExternal3ImageRT.Checked = False
                chkExternal4WaveRT.Checked = False
                chkExternal4ReadingRT.Checked = False
                chkExternal4ImageRT.Checked = False
            Else
                ' Unchecking stops the shared image timer, whether this box was cleared by the
                ' operator or by another box's handler.
                TimerExternalImageRT.Enabled = False
            End If
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Instrument 2 version of the exclusive reading switch, sharing TimerExternalReadingRT with
    ''' the other three instruments.
    ''' </summary>
    Private Sub chkExternal2ReadingRT_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkExternal2ReadingRT.CheckedChanged
        Try
            If chkExternal2ReadingRT.Checked Then
                chkExternal1ReadingRT.Checked = False
                chkExternal1WaveRT.Checked = False
                chkExternal1ImageRT.Checked = False
                chkExternal2WaveRT.Checked = False
                chkExternal2ImageRT.Checked = False
                chkExternal3WaveRT.Checked = False
                chkExternal3ReadingRT.Checked = False
                chkExternal3ImageRT.Checked = False
                chkExternal4WaveRT.Checked = False
                chkExternal4ReadingRT.Checked = False
                chkExternal4ImageRT.Checked = False
                ' Must stay after the clears, for the same shared-timer reason as instrument 1.
                TimerExternalReadingRT.Enabled = True
            Else
                TimerExternalReadingRT.Enabled = False
            End If
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Instrument 2 version of the exclusive waveform switch.
    ''' </summary>
    Private Sub chkExternal2WaveRT_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkExternal2WaveRT.CheckedChanged
        Try
            If chkExternal2WaveRT.Checked Then
                chkExternal1WaveRT.Checked = False
                chkExternal1ReadingRT.Checked = False
                chkExternal1ImageRT.Checked = False
                chkExternal2ReadingRT.Checked = False
                chkExternal2ImageRT.Checked = False
                chkExternal3WaveRT.Checked = False
                chkExternal3ReadingRT.Checked = False
                chkExternal3ImageRT.Checked = False
                chkExternal4WaveRT.Checked = False
                chkExternal4ReadingRT.Checked = False
                chkExternal4ImageRT.Checked = False
                TimerExternalWaveformRT.Enabled = True
            Else
                TimerExternalWaveformRT.Enabled = False
            End If
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Instrument 3 version of the exclusive reading switch.
    ''' </summary>
    Private Sub chkExternal3ReadingRT_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkExternal3ReadingRT.CheckedChanged
        Try
            If chkExternal3ReadingRT.Checked Then
                chkExternal1ReadingRT.Checked = False
                chkExternal1WaveRT.Checked = False
                chkExternal1ImageRT.Checked = False
                chkExternal2WaveRT.Checked = False
                chkExternal2ReadingRT.Checked = False
                chkExternal2ImageRT.Checked = False
                chkExternal3WaveRT.Checked = False
                chkExternal3ImageRT.Checked = False
                chkExternal4WaveRT.Checked = False
                chkExternal4ReadingRT.Checked = False
                chkExternal4ImageRT.Checked = False
                TimerExternalReadingRT.Enabled = True
            Else
                TimerExternalReadingRT.Enabled = False
            End If
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Instrument 3 version of the exclusive waveform switch.
    ''' </summary>
    Private Sub chkExternal3WaveRT_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkExternal3WaveRT.CheckedChanged
        Try
            If chkExternal3WaveRT.Checked Then
                chkExternal1WaveRT.Checked = False
                chkExternal1ReadingRT.Checked = False
                chkExternal1ImageRT.Checked = False
                chkExternal2WaveRT.Checked = False
                chkExternal2ReadingRT.Checked = False
                chkExternal2ImageRT.Checked = False
                chkExternal3ReadingRT.Checked = False
                chkExternal3ImageRT.Checked = False
                chkExternal4WaveRT.Checked = False
                chkExternal4ReadingRT.Checked = False
                chkExternal4ImageRT.Checked = False
                TimerExternalWaveformRT.Enabled = True
            Else
                TimerExternalWaveformRT.Enabled = False
            End If
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Instrument 4 version of the exclusive reading switch.
    ''' </summary>
    Private Sub chkExternal4ReadingRT_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkExternal4ReadingRT.CheckedChanged
        Try
            If chkExternal4ReadingRT.Checked Then
                chkExternal1ReadingRT.Checked = False
                chkExternal1WaveRT.Checked = False
                chkExternal1ImageRT.Checked = False
                chkExternal2WaveRT.Checked = False
                chkExternal2ReadingRT.Checked = False
                chkExternal2ImageRT.Checked = False
                chkExternal3WaveRT.Checked = False
                chkExternal3ReadingRT.Checked = False
                chkExternal3ImageRT.Checked = False
                chkExternal4WaveRT.Checked = False
                chkExternal4ImageRT.Checked = False
                TimerExternalReadingRT.Enabled = True
            Else
                TimerExternalReadingRT.Enabled = False
            End If
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Instrument 4 version of the exclusive waveform switch.
    ''' </summary>
    Private Sub chkExternal4WaveRT_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkExternal4WaveRT.CheckedChanged
        Try
            If chkExternal4WaveRT.Checked Then
                chkExternal1WaveRT.Checked = False
                chkExternal1ReadingRT.Checked = False
                chkExternal1ImageRT.Checked = False
                chkExternal2WaveRT.Checked = False
                chkExternal2ReadingRT.Checked = False
                chkExternal2ImageRT.Checked = False
                chkExternal3WaveRT.Checked = False
                chkExternal3ReadingRT.Checked = False
                chkExternal3ImageRT.Checked = False
                chkExternal4ReadingRT.Checked = False
                chkExternal4ImageRT.Checked = False
                TimerExternalWaveformRT.Enabled = True
            Else
                TimerExternalWaveformRT.Enabled = False
            End If
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Each tick takes one reading from whichever instrument's reading box is checked. Because the
    ''' checkboxes are mutually exclusive, at most one of the four blocks normally runs.
    ''' </summary>
    Private Sub TimerExternalReadingRT_Tick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TimerExternalReadingRT.Tick
        Try
            If chkExternal1ReadingRT.Checked Then
                ' The timer is stopped while the reading is taken, so a slow instrument cannot
                ' cause further ticks to start overlapping acquisitions.
                TimerExternalReadingRT.Enabled = False
                ' DoScanZMotorPower is called with False before the reading and with True after
                ' it, whatever the result.
                g_Dorrovel.DoScanZMotorPower(False)
                If Not GetExternal1Reading() Then
                    ' A failed reading unchecks the box, which also runs its handler and keeps the
                    ' timer off, so live mode stops after the first failure instead of retrying.
                    chkExternal1ReadingRT.Checked = False
                Else
                    ' Only a successful reading re-arms the timer, so the next tick is timed from
                    ' the end of this reading.
                    TimerExternalReadingRT.Enabled = True
                End If
                g_Dorrovel.DoScanZMotorPower(True)
            End If
            ' Checked independently rather than with ElseIf, so the outcome depends only on the
            ' checkbox state and not on which earlier block ran.
            If chkExternal2ReadingRT.Checked Then
                TimerExternalReadingRT.Enabled = False
                g_Dorrovel.DoScanZMotorPower(False)
                If Not GetExternal2Reading() Then
                    chkExternal2ReadingRT.Checked = False
                Else
                    TimerExternalReadingRT.Enabled = True
                End If
                g_Dorrovel.DoScanZMotorPower(True)
            End If
            If chkExternal3ReadingRT.Checked Then
                TimerExternalReadingRT.Enabled = False
                g_Dorrovel.DoScanZMotorPower(False)
                If Not GetExternal3Reading() Then
                    chkExternal3ReadingRT.Checked = False
                Else
                    TimerExternalReadingRT.Enabled = True
                End If
                g_Dorrovel.DoScanZMotorPower(True)
            End If
            If chkExternal4ReadingRT.Checked Then
                TimerExternalReadingRT.Enabled = False
                g_Dorrovel.DoScanZMotorPower(False)
                If Not GetExternal4Reading() Then
                    chkExternal4ReadingRT.Checked = False
                Else
                    TimerExternalReadingRT.Enabled = True
                End If
                g_Dorrovel.DoScanZMotorPower(True)
            End If
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Same cycle as the reading timer, for waveforms. The timer is stopped and
    ''' DoScanZMotorPower(False) is called before the acquisition. A failure unchecks the box, a
    ''' success restarts the timer, and DoScanZMotorPower(True) is called afterwards.
    ''' </summary>
    Private Sub TimerExternalWaveformRT_Tick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TimerExternalWaveformRT.Tick
        Try
            If chkExternal1WaveRT.Checked Then
                TimerExternalWaveformRT.Enabled = False
                g_Dorrovel.DoScanZMotorPower(False)
                ' GetExternal1Wave is expected to acquire and display the waveform. Its False
                ' result is the only signal that ends live waveform mode here.
                If Not GetExternal1Wave() Then
                    chkExternal1WaveRT.Checked = False
                Else
                    TimerExternalWaveformRT.Enabled = True
                End If
                g_Dorrovel.DoScanZMotorPower(True)
            End If
            If chkExternal2WaveRT.Checked Then
                TimerExternalWaveformRT.Enabled = False
                g_Dorrovel.DoScanZMotorPower(False)
                If Not GetExternal2Wave() Then
                    chkExternal2WaveRT.Checked = False
                Else
                    TimerExternalWaveformRT.Enabled = True
                End If
                g_Dorrovel.DoScanZMotorPower(True)
            End If
            If chkExternal3WaveRT.Checked Then
                TimerExternalWaveformRT.Enabled = False
                g_Dorrovel.DoScanZMotorPower(False)
                If Not GetExternal3Wave() Then
                    chkExternal3WaveRT.Checked = False
                Else
                    TimerExternalWaveformRT.Enabled = True
                End If
                g_Dorrovel.DoScanZMotorPower(True)
            End If
            If chkExternal4WaveRT.Checked Then
                TimerExternalWaveformRT.Enabled = False
                g_Dorrovel.DoScanZMotorPower(False)
                If Not GetExternal4Wave() Then
                    chkExternal4WaveRT.Checked = False
                Else
                    TimerExternalWaveformRT.Enabled = True
                End If
                g_Dorrovel.DoScanZMotorPower(True)
            End If
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Image version of the realtime cycle. It has no motor-power calls around the acquisition,
    ''' unlike the reading and waveform timers.
    ''' </summary>
    Private Sub TimerExternalImageRT_Tick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TimerExternalImageRT.Tick
        Try
            If chkExternal1ImageRT.Checked Then
                TimerExternalImageRT.Enabled = False
                ' A failed image grab unchecks the box, and through its handler the image timer
                ' stays off.
                If Not GetExternal1Image() Then
                    chkExternal1ImageRT.Checked = False
                Else
                    TimerExternalImageRT.Enabled = True
                End If
            End If
            If chkExternal2ImageRT.Checked Then
                TimerExternalImageRT.Enabled = False
                If Not GetExternal2Image() Then
                    chkExternal2ImageRT.Checked = False
                Else
                    TimerExternalImageRT.Enabled = True
                End If
            End If
            If chkExternal3ImageRT.Checked Then
                TimerExternalImageRT.Enabled = False
                If Not GetExternal3Image() Then
                    chkExternal3ImageRT.Checked = False
                Else
                    TimerExternalImageRT.Enabled = True
                End If
            End If
            If chkExternal4ImageRT.Checked Then
                TimerExternalImageRT.Enabled = False
                If Not GetExternal4Image() Then
                    chkExternal4ImageRT.Checked = False
                Else
                    TimerExternalImageRT.Enabled = True
                End If
            End If
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the currently displayed reading as the reference by copying its text, so the reference
    ''' is whatever string is shown, not a fresh measurement.
    ''' </summary>
    Private Sub btnExternal1HoldReading_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnExternal1HoldReading.Click
        Try
            txtExternal1Hold.Text = txtExternal1.Text
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Instrument 2 reference reading, copied from its live text box.
    ''' </summary>
    Private Sub btnExternal2HoldReading_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnExternal2HoldReading.Click
        Try
            txtExternal2Hold.Text = txtExternal2.Text
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Instrument 3 reference reading.
    ''' </summary>
    Private Sub btnExternal3HoldReading_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnExternal3HoldReading.Click
        Try
            txtExternal3Hold.Text = txtExternal3.Text
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Instrument 4 reference reading.
    ''' </summary>
    Private Sub btnExternal4HoldReading_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnExternal4HoldReading.Click
        Try
            txtExternal4Hold.Text = txtExternal4.Text
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Stores a copy of instrument 1's current waveform as the reference that DrawExternalWaveform
    ''' draws under the live trace. The hold array is sized to the layout the limits report.
    ''' </summary>
    Private Sub btnExternal1HoldWave_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnExternal1HoldWave.Click
        ' Six-element arrays (indices 0 to 5) are reused for all four settings groups. Each Get
        ' call refills them before the matching Set call sends them on.
        Dim sName(5) As String
        Dim sValue(5) As String
        Dim lControl(5) As Boolean
        Dim bInterleaved As Boolean
        Dim dVoltageMin, dVoltageMax, dSweepTime, dOffsetTime As Double
        Dim iPts, iHoldPts, iZeroPt, iDacBitsMax As Integer

        Try
            If g_External Is Nothing Then Exit Sub

            ' The operator's manual, pin, component and sequence settings are sent to g_External
            ' first. The waveform limits read below are therefore the ones in effect after those
            ' settings.
            GetExternalManualSettings(1, sName, sValue, lControl)
            g_External.SetConfiguration(1, sName, sValue, lControl)
            GetExternalManualSettingsPin(1, sName, sValue, lControl)
            g_External.SetPinConfiguration(1, sName, sValue, lControl)
            GetExternalManualSettingsComponent(1, sName, sValue, lControl)
            g_External.SetComponentConfiguration(1, sName, sValue, lControl)
            GetExternalManualSettingsSequence(1, sName, sValue, lControl)
            g_External.SetSequenceConfiguration(1, sName, sValue, lControl)

            ' Only the point counts and the interleaved flag are used here. The other outputs are
            ' read into locals and then ignored.
            g_External.GetWaveformLimits(1, dVoltageMin, dVoltageMax, dSweepTime, dOffsetTime, iPts, iHoldPts, bInterleaved, iDacBitsMax, iZeroPt)
            ' The size follows the layout DrawExternalWaveform reads. Interleaved form needs
            ' iHoldPts values. The other form needs both runs: with iPts = 500 and iHoldPts = 500
            ' the array gets 1000 elements, indices 0 to 999, covering index iPts + i for every
            ' drawn sample.
            If bInterleaved Then
                ReDim m_External1HoldWaveform(iHoldPts - 1)
            Else
                ReDim m_External1HoldWaveform(iPts + iHoldPts - 1)
            End If
            ' CopyTo throws when the live array is longer than the hold array, or when no live
            ' waveform exists yet. Either exception is caught and shown, so a bad hold is reported
            ' instead of stored.
            m_External1Waveform.CopyTo(m_External1HoldWaveform, 0)
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Instrument 2 version: the same settings push, then sizing and copying into
    ''' m_External2HoldWaveform.
    ''' </summary>
    Private Sub btnExternal2HoldWave_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnExternal2HoldWave.Click
        Dim sName(5) As String
        Dim sValue(5) As String
        Dim lControl(5) As Boolean
        Dim bInterleaved As Boolean
        Dim dVoltageMin, dVoltageMax, dSweepTime, dOffsetTime As Double
        Dim iPts, iHoldPts, iZeroPt, iDacBitsMax As Integer

        Try
            If g_External Is Nothing Then Exit Sub

            GetExternalManualSettings(2, sName, sValue, lControl)
            g_External.SetConfiguration(2, sName, sValue, lControl)
            GetExternalManualSettingsPin(2, sName, sValue, lControl)
            g_External.SetPinConfiguration(2, sName, sValue, lControl)
            GetExternalManualSettingsComponent(2, sName, sValue, lControl)
            g_External.SetComponentConfiguration(2, sName, sValue, lControl)
            GetExternalManualSettingsSequence(2, sName, sValue, lControl)
            g_External.SetSequenceConfiguration(2, sName, sValue, lControl)

            g_External.GetWaveformLimits(2, dVoltageMin, dVoltageMax, dSweepTime, dOffsetTime, iPts, iHoldPts, bInterleaved, iDacBitsMax, iZeroPt)
            If bInterleaved Then
                ReDim m_External2HoldWaveform(iHoldPts - 1)
            Else
                ReDim m_External2HoldWaveform(iPts + iHoldPts - 1)
            End If
            m_External2Waveform.CopyTo(m_External2HoldWaveform, 0)
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

    ''' <summary>
    ''' Instrument 3 version: the same settings push, then sizing and copying into
    ''' m_External3HoldWaveform.
    ''' </summary>
    Private Sub btnExternal3HoldWave_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnExternal3HoldWave.Click
        Dim sName(5) As String
        Dim sValue(5) As String
        Dim lControl(5) As Boolean
        Dim bInterleaved As Boolean
        Dim dVoltageMin, dVoltageMax, dSweepTime, dOffsetTime As Double
        Dim iPts, iHoldPts, iZeroPt, iDacBitsMax As Integer

        Try
            If g_External Is Nothing Then Exit Sub

            GetExternalManualSettings(3, sName, sValue, lControl)
            g_External.SetConfiguration(3, sName, sValue, lControl)
            GetExternalManualSettingsPin(3, sName, sValue, lControl)
            g_External.SetPinConfiguration(3, sName, sValue, lControl)
            GetExternalManualSettingsComponent(3, sName, sValue, lControl)
            g_External.SetComponentConfiguration(3, sName, sValue, lControl)
            GetExternalManualSettingsSequence(3, sName, sValue, lControl)
            g_External.SetSequenceConfiguration(3, sName, sValue, lControl)

            g_External.GetWaveformLimits(3, dVoltageMin, dVoltageMax, dSweepTime, dOffsetTime, iPts, iHoldPts, bInterleaved, iDacBitsMax, iZeroPt)
            If bInterleaved Then
                ReDim m_External3HoldWaveform(iHoldPts - 1)
            Else
                ReDim m_External3HoldWaveform(iPts + iHoldPts - 1)
            End If
            m_External3Waveform.CopyTo(m_External3HoldWaveform, 0)
        Catch er As Exception
            DisplayException(er)
        End Try
    End Sub

End Class
