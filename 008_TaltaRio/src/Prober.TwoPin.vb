Option Strict Off
Option Explicit On

Partial Public Class Prober




    ''' <summary>
    ''' Only the ProberAccessHF branch writes the outputs. For any other prober type, dX, dY,
    ''' dRotation and dSpacing keep the caller's values, and only the rotation and spacing range
    ''' checks below run on them. The Z1/Z2 offsets give the calibrated vector between the two pins.
    ''' sDebugData is appended to, never cleared. Out-of-range results return Hardware and any
    ''' exception returns SoftwareError, with the reason in gLastErrorInfo.
    ''' </summary>
    Public Function CalculateTwoPinPosition(ByVal dP1X As Double, ByVal dP1Y As Double, ByVal dP2X As Double, ByVal dP2Y As Double,
                                            ByVal dCameraOffsetX As Double, ByVal dCameraOffsetY As Double,
                                            ByVal dZ1OffsetX As Double, ByVal dZ1OffsetY As Double,
                                            ByVal dZ2OffsetX As Double, ByVal dZ2OffsetY As Double, ByVal dZ2OffsetZ As Double,
                                            ByVal dP10OffsetX As Double, ByVal dP10OffsetY As Double, ByVal dP10OffsetZ As Double,
                                            ByVal dP190OffsetX As Double, ByVal dP190OffsetY As Double, ByVal dP190OffsetZ As Double,
                                            ByVal dP1180OffsetX As Double, ByVal dP1180OffsetY As Double, ByVal dP1180OffsetZ As Double,
                                            ByVal dP1270OffsetX As Double, ByVal dP1270OffsetY As Double, ByVal dP1270OffsetZ As Double,
                                            ByVal dP20OffsetX As Double, ByVal dP20OffsetY As Double, ByVal dP20OffsetZ As Double,
                                            ByVal dP290OffsetX As Double, ByVal dP290OffsetY As Double, ByVal dP290OffsetZ As Double,
                                            ByVal dP2180OffsetX As Double, ByVal dP2180OffsetY As Double, ByVal dP2180OffsetZ As Double,
                                            ByVal dP2270OffsetX As Double, ByVal dP2270OffsetY As Double, ByVal dP2270OffsetZ As Double,
                                            ByRef dX As Double, ByRef dY As Double, ByRef dRotation As Double, ByRef dSpacing As Double,
                                            Optional ByRef sDebugData As String = "") As ProberError
        Dim dCameraOffsetCenterAdjX As Double = 0
        Dim dCameraOffsetCenterAdjY As Double = 0
        Dim dCameraOffsetCenterX As Double = 0
        Dim dCameraOffsetCenterY As Double = 0
        Dim dCenterSpacingAdjustX As Double = 0
        Dim dCenterSpacingAdjustY As Double = 0
        Dim dCAngle As Double
        Dim dCCenterX As Double
        Dim dCCenterY As Double
        Dim dCSpacing As Double
        Dim dCenteroffsetRotation As Double
        Dim dCenteroffsetSpacing As Double
        Dim dCosRFO As Double
        Dim dOffsetCenterOffsetX As Double
        Dim dOffsetCenterOffsetY As Double
        Dim dOffsetRotation As Double
        Dim dOffsetSpacing As Double
        Dim dRotationFromOffset As Double
        Dim dAngle As Double
        Dim dSinRFO As Double
        Dim iQuadrant As Integer
        Dim iMethod As Integer

        Try
            ' -1 means no quadrant was assigned; -2 is set when dAngle falls in no range.
            iQuadrant = -1
            Select Case ptProber
                Case ProberType.ProberAccessHF
                    ' Midpoint of the two calibrated Z offsets; with Z1=(10,0) and Z2=(-10,0) it
                    ' is (0,0).
                    dOffsetCenterOffsetX = (dZ1OffsetX + dZ2OffsetX) / 2
                    dOffsetCenterOffsetY = (dZ1OffsetY + dZ2OffsetY) / 2
                    ' Direction and length of the Z1-minus-Z2 offset vector; for the example above
                    ' the rotation is Atan2(0,20)=0 and the spacing is 20.
                    dOffsetRotation = Math.Atan2(dZ1OffsetY - dZ2OffsetY, dZ1OffsetX - dZ2OffsetX)
                    dOffsetSpacing = Math.Sqrt((dZ1OffsetX - dZ2OffsetX) * (dZ1OffsetX - dZ2OffsetX) + (dZ1OffsetY - dZ2OffsetY) * (dZ1OffsetY - dZ2OffsetY))
                    ' Polar form of the center offset, used by the method-3 formula after the
                    ' quadrant selection: a center offset of (0,5) gives rotation pi/2 and spacing
                    ' 5.
                    dCenteroffsetRotation = Math.Atan2(dOffsetCenterOffsetY, dOffsetCenterOffsetX)
                    dCenteroffsetSpacing = Math.Sqrt(dOffsetCenterOffsetX * dOffsetCenterOffsetX + dOffsetCenterOffsetY * dOffsetCenterOffsetY)
                    ' Measured distance between the two pins; P1=(100,0) and P2=(0,0) give 100.
                    dCSpacing = Math.Sqrt((dP1X - dP2X) * (dP1X - dP2X) + (dP1Y - dP2Y) * (dP1Y - dP2Y))
                    ' Atan2 returns a value in (-pi, pi], so pi minus it lies in [0, 2pi), and the
                    ' two loops after this line keep it in that range. P1=(100,0), P2=(0,0) give
                    ' Atan2(0,100)=0 and dCAngle=pi; swapping the pins gives Atan2(0,-100)=pi and
                    ' dCAngle=0.
                    dCAngle = 3.141592653589793 - Math.Atan2(dP1Y - dP2Y, dP1X - dP2X)
                    Do While dCAngle > 6.283185307179586
                        dCAngle -= 6.283185307179586
                    Loop
                    Do While dCAngle < 0
                        dCAngle += 6.283185307179586
                    Loop
                    ' Measured direction relative to the calibrated direction; it feeds dSinRFO,
                    ' dCosRFO and the debug text. The loops step by pi, so a value below 0 is
                    ' raised by half turns, e.g. -0.5 becomes pi-0.5.
                    dRotationFromOffset = dCAngle - dOffsetRotation
                    Do While dRotationFromOffset > 6.283185307179586
                        dRotationFromOffset -= 3.141592653589793
                    Loop
                    Do While dRotationFromOffset < 0
                        dRotationFromOffset += 3.141592653589793
                    Loop
                    ' Midpoint of the two measured pins; P1=(100,0) and P2=(0,0) give (50,0).
                    dCCenterX = (dP2X - dP1X) / 2 + dP1X
                    dCCenterY = (dP2Y - dP1Y) / 2 + dP1Y
                    ' Final angle is the measured direction plus a correction built from the Y
                    ' difference of the Z offsets, set against the spacing error plus their X
                    ' difference. With zero Z offsets the correction is Atan2(0, dCSpacing), which
                    ' is 0 for any positive spacing, so dAngle equals dCAngle.
                    dAngle = dCAngle + Math.Atan2(dZ1OffsetY - dZ2OffsetY, dCSpacing - dOffsetSpacing + (dZ1OffsetX - dZ2OffsetX))
                    ' dCAngle is in [0, 2pi) and the Atan2 term lies in (-pi, pi], so one
                    ' correction of 2pi brings dAngle back into [0, 2pi); for example, 6.0 + 0.5
                    ' becomes about 0.217.
                    If dAngle < 0 Then
                        dAngle += 6.283185307179586
                    ElseIf dAngle >= 6.283185307179586 Then
                        dAngle -= 6.283185307179586
                    End If
                    ' iMethod chooses which of the four formula sets below produces dX and dY;
                    ' with 3, the center-offset polar form that follows the quadrant selection is
                    ' used, and dSinRFO and dCosRFO reach only the debug text.
                    iMethod = 3
                    dSinRFO = Math.Sin(dRotationFromOffset)
                    dCosRFO = Math.Cos(dRotationFromOffset)
                    Select Case iMethod
                        Case 0
                            Select Case dAngle
                                Case 0 To 1.5707963267948966
                                    dCenterSpacingAdjustX = dOffsetCenterOffsetX
                                    dCenterSpacingAdjustY = dOffsetCenterOffsetY
                                    dCameraOffsetCenterAdjX = ((dP10OffsetX + dP20OffsetX) / 2 - (dP190OffsetX + dP290OffsetX) / 2) * dCosRFO + ((dP10OffsetY + dP20OffsetY) / 2 - (dP190OffsetY + dP290OffsetY) / 2) * dSinRFO
                                    dCameraOffsetCenterAdjY = ((dP190OffsetX + dP290OffsetX) / 2 - (dP10OffsetX + dP20OffsetX) / 2) * dSinRFO - ((dP190OffsetY + dP290OffsetY) / 2 - (dP10OffsetY + dP20OffsetY) / 2) * dCosRFO
                                    dX = dCCenterX - dCameraOffsetX + dCameraOffsetCenterAdjX - dCenterSpacingAdjustX
                                    dY = dCCenterY - dCameraOffsetY + dCameraOffsetCenterAdjY + dCenterSpacingAdjustY
                                    iQuadrant = 0
                                Case 1.5707963267948966 To 3.141592653589793
                                    dCenterSpacingAdjustX = dOffsetCenterOffsetX
                                    dCenterSpacingAdjustY = dOffsetCenterOffsetY
                                    dCameraOffsetCenterAdjX = ((dP190OffsetX + dP290OffsetX) / 2 - (dP1180OffsetX + dP2180OffsetX) / 2) * dCosRFO - ((dP190OffsetY + dP290OffsetY) / 2 - (dP1180OffsetY + dP2180OffsetY) / 2) * dSinRFO
                                    dCameraOffsetCenterAdjY = ((dP190OffsetX + dP290OffsetX) / 2 - (dP1180OffsetX + dP2180OffsetX) / 2) * dSinRFO - ((dP190OffsetY + dP290OffsetY) / 2 - (dP1180OffsetY + dP2180OffsetY) / 2) * dCosRFO
                                    dX = dCCenterX - dCameraOffsetX + dCameraOffsetCenterAdjX - dCenterSpacingAdjustX
                                    dY = dCCenterY - dCameraOffsetY + dCameraOffsetCenterAdjY - dCenterSpacingAdjustY
                                    iQuadrant = 1
                                Case 3.141592653589793 To 4.71238898038469
                                    dCenterSpacingAdjustX = dOffsetCenterOffsetX
                                    dCenterSpacingAdjustY = dOffsetCenterOffsetY
                                    dCameraOffsetCenterAdjX = ((dP1180OffsetX + dP2180OffsetX) / 2 - (dP1270OffsetX + dP2270OffsetX) / 2) * dCosRFO - ((dP1180OffsetY + dP2180OffsetY) / 2 - (dP1270OffsetY + dP2270OffsetY) / 2) * dSinRFO
                                    dCameraOffsetCenterAdjY = ((dP1180OffsetX + dP2180OffsetX) / 2 - (dP1270OffsetX + dP2270OffsetX) / 2) * dSinRFO + ((dP1180OffsetY + dP2180OffsetY) / 2 - (dP1270OffsetY + dP2270OffsetY) / 2) * dCosRFO
                                    dX = dCCenterX - dCameraOffsetX + dCameraOffsetCenterAdjX + dCenterSpacingAdjustX
                                    dY = dCCenterY - dCameraOffsetY + dCameraOffsetCenterAdjY - dCenterSpacingAdjustY
                                    iQuadrant = 2
                                Case 4.71238898038469 To 6.283185307179586
                                    dCenterSpacingAdjustX = dOffsetCenterOffsetX
                                    dCenterSpacingAdjustY = dOffsetCenterOffsetY
                                    dCameraOffsetCenterAdjX = -(((dP1270OffsetX + dP2270OffsetX) / 2 - (dP10OffsetX + dP20OffsetX) / 2) * dCosRFO) + ((dP1270OffsetY + dP2270OffsetY) / 2 - (dP10OffsetY + dP20OffsetY) / 2) * dSinRFO
                                    dCameraOffsetCenterAdjY = ((dP1270OffsetX + dP2270OffsetX) / 2 - (dP10OffsetX + dP20OffsetX) / 2) * dSinRFO + ((dP1270OffsetY + dP2270OffsetY) / 2 - (dP10OffsetY + dP20OffsetY) / 2) * dCosRFO
                                    dX = dCCenterX - dCameraOffsetX + dCameraOffsetCenterAdjX + dCenterSpacingAdjustX
                                    dY = dCCenterY - dCameraOffsetY + dCameraOffsetCenterAdjY + dCenterSpacingAdjustY
                                    iQuadrant = 3
                                Case Else
                                    iQuadrant = -2
                                    MsgBox("Invalid Angle", MsgBoxStyle.OkOnly)
                            End Select
                        Case 1
                            Select Case dAngle
                                Case 0 To 1.5707963267948966
                                    dCenterSpacingAdjustX = dOffsetSpacing / 2 * Math.Cos(dCAngle)
                                    dCenterSpacingAdjustY = dOffsetSpacing / 2 * Math.Sin(dCAngle)
                                    dCameraOffsetCenterAdjX = (dCCenterX - dP1X) * Math.Cos(dCAngle)
                                    dCameraOffsetCenterAdjY = (dCCenterY - dP1Y) * Math.Cos(dCAngle)
                                    dX = dCCenterX - dCenterSpacingAdjustX - dCameraOffsetCenterAdjX - (dCameraOffsetX + (dP10OffsetX + dP190OffsetX + dP1180OffsetX + dP1270OffsetX + dP20OffsetX + dP290OffsetX + dP2180OffsetX + dP2270OffsetX) / 8 - dP10OffsetX)
                                    dY = dCCenterY - dCenterSpacingAdjustY - dCameraOffsetCenterAdjY - (dCameraOffsetY + (dP10OffsetY + dP190OffsetY + dP1180OffsetY + dP1270OffsetY + dP20OffsetY + dP290OffsetY + dP2180OffsetY + dP2270OffsetY) / 8 - dP10OffsetY)
                                    iQuadrant = 0
                                Case 1.5707963267948966 To 3.141592653589793
                                    dCenterSpacingAdjustX = dOffsetSpacing / 2 * Math.Cos(dCAngle)
                                    dCenterSpacingAdjustY = dOffsetSpacing / 2 * Math.Sin(dCAngle)
                                    dCameraOffsetCenterAdjX = (dCCenterX - dP1X) * Math.Cos(dCAngle)
                                    dCameraOffsetCenterAdjY = (dCCenterY - dP1Y) * Math.Cos(dCAngle)
                                    dX = dCCenterX + dCenterSpacingAdjustX - dCameraOffsetCenterAdjX - (dCameraOffsetX + (dP10OffsetX + dP190OffsetX + dP1180OffsetX + dP1270OffsetX + dP20OffsetX + dP290OffsetX + dP2180OffsetX + dP2270OffsetX) / 8 - dP10OffsetX)
                                    dY = dCCenterY - dCenterSpacingAdjustY + dCameraOffsetCenterAdjY - (dCameraOffsetY + (dP10OffsetY + dP190OffsetY + dP1180OffsetY + dP1270OffsetY + dP20OffsetY + dP290OffsetY + dP2180OffsetY + dP2270OffsetY) / 8 - dP10OffsetY)
                                    iQuadrant = 1
                                Case 3.141592653589793 To 4.71238898038469
                                    dCenterSpacingAdjustX = dOffsetSpacing / 2 * Math.Cos(dCAngle)
                                    dCenterSpacingAdjustY = dOffsetSpacing / 2 * Math.Sin(dCAngle)
                                    dCameraOffsetCenterAdjX = (dCCenterX - dP1X) * Math.Cos(dCAngle)
                                    dCameraOffsetCenterAdjY = (dCCenterY - dP1Y) * Math.Cos(dCAngle)
                                    dX = dCCenterX + dCenterSpacingAdjustX - dCameraOffsetCenterAdjX - (dCameraOffsetX + (dP10OffsetX + dP190OffsetX + dP1180OffsetX + dP1270OffsetX + dP20OffsetX + dP290OffsetX + dP2180OffsetX + dP2270OffsetX) / 8 - dP10OffsetX)
                                    dY = dCCenterY + dCenterSpacingAdjustY - dCameraOffsetCenterAdjY - (dCameraOffsetY + (dP10OffsetY + dP190OffsetY + dP1180OffsetY + dP1270OffsetY + dP20OffsetY + dP290OffsetY + dP2180OffsetY + dP2270OffsetY) / 8 - dP10OffsetY)
                                    iQuadrant = 2
                                Case 4.71238898038469 To 6.283185307179586
                                    dCenterSpacingAdjustX = dOffsetSpacing / 2 * Math.Cos(dCAngle)
                                    dCenterSpacingAdjustY = dOffsetSpacing / 2 * Math.Sin(dCAngle)
                                    dCameraOffsetCenterAdjX = (dCCenterX - dP1X) * Math.Cos(dCAngle)
                                    dCameraOffsetCenterAdjY = (dCCenterY - dP1Y) * Math.Cos(dCAngle)
                                    dX = dCCenterX - dCenterSpacingAdjustX - dCameraOffsetCenterAdjX - (dCameraOffsetX + (dP10OffsetX + dP190OffsetX + dP1180OffsetX + dP1270OffsetX + dP20OffsetX + dP290OffsetX + dP2180OffsetX + dP2270OffsetX) / 8 - dP10OffsetX)
                                    dY = dCCenterY - dCenterSpacingAdjustY - dCameraOffsetCenterAdjY - (dCameraOffsetY + (dP10OffsetY + dP190OffsetY + dP1180OffsetY + dP1270OffsetY + dP20OffsetY + dP290OffsetY + dP2180OffsetY + dP2270OffsetY) / 8 - dP10OffsetY)
                                    iQuadrant = 3
                                Case Else
                                    iQuadrant = -2
                                    MsgBox("Invalid Angle", MsgBoxStyle.OkOnly)
                            End Select
                        Case 2
                            Select Case dAngle
                                Case 0 To 1.5707963267948966
                                    dCenterSpacingAdjustX = dOffsetSpacing / 2 * Math.Cos(dCAngle) + dOffsetSpacing / 2 * Math.Sin(dCAngle)
                                    dCenterSpacingAdjustY = dOffsetSpacing / 2 * Math.Sin(dCAngle) + dOffsetSpacing / 2 * Math.Cos(dCAngle)
                                    dCameraOffsetCenterX = (dCCenterX - dP1X) * Math.Cos(dCAngle) - (dCCenterY - dP1Y) * Math.Sin(dCAngle)
                                    dCameraOffsetCenterY = (dCCenterX - dP1X) * Math.Sin(dCAngle) - (dCCenterY - dP1Y) * Math.Cos(dCAngle)
                                    dCameraOffsetCenterAdjX = ((dP10OffsetX + dP20OffsetX) / 2 - (dP190OffsetX + dP290OffsetX) / 2) * dCosRFO - ((dP10OffsetY + dP20OffsetY) / 2 - (dP190OffsetY + dP290OffsetY) / 2) * dSinRFO
                                    dCameraOffsetCenterAdjY = ((dP10OffsetX + dP20OffsetX) / 2 - (dP190OffsetX + dP290OffsetX) / 2) * dSinRFO + ((dP10OffsetY + dP20OffsetY) / 2 - (dP190OffsetY + dP290OffsetY) / 2) * dCosRFO
                                    dX = dCCenterX - dCenterSpacingAdjustX + dCameraOffsetCenterX + dCameraOffsetCenterAdjX - dCameraOffsetX
                                    dY = dCCenterY - dCenterSpacingAdjustY + dCameraOffsetCenterY - dCameraOffsetCenterAdjY - dCameraOffsetY
                                    iQuadrant = 0
                                Case 1.5707963267948966 To 3.141592653589793
                                    dCenterSpacingAdjustX = dOffsetSpacing / 2 * Math.Cos(dCAngle) - dOffsetSpacing / 2 * Math.Sin(dCAngle)
                                    dCenterSpacingAdjustY = dOffsetSpacing / 2 * Math.Sin(dCAngle) - dOffsetSpacing / 2 * Math.Cos(dCAngle)
                                    dCameraOffsetCenterX = (dCCenterX - dP1X) * Math.Cos(dCAngle) - (dCCenterY - dP1Y) * Math.Sin(dCAngle)
                                    dCameraOffsetCenterY = (dCCenterX - dP1X) * Math.Sin(dCAngle) - (dCCenterY - dP1Y) * Math.Cos(dCAngle)
                                    dCameraOffsetCenterAdjX = ((dP10OffsetX + dP20OffsetX) / 2 - (dP190OffsetX + dP290OffsetX) / 2) * dCosRFO + ((dP10OffsetY + dP20OffsetY) / 2 - (dP190OffsetY + dP290OffsetY) / 2) * dSinRFO
                                    dCameraOffsetCenterAdjY = ((dP10OffsetX + dP20OffsetX) / 2 - (dP190OffsetX + dP290OffsetX) / 2) * dSinRFO - ((dP10OffsetY + dP20OffsetY) / 2 - (dP190OffsetY + dP290OffsetY) / 2) * dCosRFO
                                    dX = dCCenterX - dCenterSpacingAdjustX - dCameraOffsetCenterX - dCameraOffsetCenterAdjX - dCameraOffsetX
                                    dY = dCCenterY - dCenterSpacingAdjustY - dCameraOffsetCenterY - dCameraOffsetCenterAdjY - dCameraOffsetY
                                    iQuadrant = 1
                                Case 3.141592653589793 To 4.71238898038469
                                    dCenterSpacingAdjustX = dOffsetSpacing / 2 * Math.Cos(dCAngle) + dOffsetSpacing / 2 * Math.Sin(dCAngle)
                                    dCenterSpacingAdjustY = dOffsetSpacing / 2 * Math.Sin(dCAngle) + dOffsetSpacing / 2 * Math.Cos(dCAngle)
                                    dCameraOffsetCenterX = (dCCenterX - dP1X) * Math.Cos(dCAngle) - (dCCenterY - dP1Y) * Math.Sin(dCAngle)
                                    dCameraOffsetCenterY = (dCCenterX - dP1X) * Math.Sin(dCAngle) - (dCCenterY - dP1Y) * Math.Cos(dCAngle)
                                    dCameraOffsetCenterAdjX = ((dP10OffsetX + dP20OffsetX) / 2 - (dP190OffsetX + dP290OffsetX) / 2) * dCosRFO - ((dP10OffsetY + dP20OffsetY) / 2 - (dP190OffsetY + dP290OffsetY) / 2) * dSinRFO
                                    dCameraOffsetCenterAdjY = ((dP10OffsetX + dP20OffsetX) / 2 - (dP190OffsetX + dP290OffsetX) / 2) * dSinRFO + ((dP10OffsetY + dP20OffsetY) / 2 - (dP190OffsetY + dP290OffsetY) / 2) * dCosRFO
                                    dX = dCCenterX - dCenterSpacingAdjustX - dCameraOffsetCenterX - dCameraOffsetCenterAdjX - dCameraOffsetX
                                    dY = dCCenterY - dCenterSpacingAdjustY - dCameraOffsetCenterY - dCameraOffsetCenterAdjY - dCameraOffsetY
                                    iQuadrant = 2
                                Case 4.71238898038469 To 6.283185307179586
                                    dCenterSpacingAdjustX = dOffsetSpacing / 2 * Math.Cos(dCAngle) - dOffsetSpacing / 2 * Math.Sin(dCAngle)
                                    dCenterSpacingAdjustY = dOffsetSpacing / 2 * Math.Sin(dCAngle) - dOffsetSpacing / 2 * Math.Cos(dCAngle)
                                    dCameraOffsetCenterX = (dCCenterX - dP1X) * Math.Cos(dCAngle) - (dCCenterY - dP1Y) * Math.Sin(dCAngle)
                                    dCameraOffsetCenterY = (dCCenterX - dP1X) * Math.Sin(dCAngle) - (dCCenterY - dP1Y) * Math.Cos(dCAngle)
                                    dCameraOffsetCenterAdjX = ((dP10OffsetX + dP20OffsetX) / 2 - (dP190OffsetX + dP290OffsetX) / 2) * dCosRFO + ((dP10OffsetY + dP20OffsetY) / 2 - (dP190OffsetY + dP290OffsetY) / 2) * dSinRFO
                                    dCameraOffsetCenterAdjY = ((dP10OffsetX + dP20OffsetX) / 2 - (dP190OffsetX + dP290OffsetX) / 2) * dSinRFO + ((dP10OffsetY + dP20OffsetY) / 2 - (dP190OffsetY + dP290OffsetY) / 2) * dCosRFO
                                    dX = dCCenterX - dCenterSpacingAdjustX + dCameraOffsetCenterX - dCameraOffsetCenterAdjX - dCameraOffsetX
                                    dY = dCCenterY + dCenterSpacingAdjustY - dCameraOffsetCenterY - dCameraOffsetCenterAdjY - dCameraOffsetY
                                    iQuadrant = 3
                                Case Else
                                    iQuadrant = -2
                                    MsgBox("Invalid Angle", MsgBoxStyle.OkOnly)
                            End Select
                        Case 3
                            ' VB tests Case ranges in order and each range includes both ends, so
                            ' a boundary value goes to the lower quadrant: dAngle = pi lands in
                            ' quadrant 1, not 2. A NaN angle from NaN inputs matches no range and
                            ' shows the message box; dX and dY are still computed below.
                            Select Case dAngle
                                Case 0 To 1.5707963267948966
                                    iQuadrant = 0
                                Case 1.5707963267948966 To 3.141592653589793
                                    iQuadrant = 1
                                Case 3.141592653589793 To 4.71238898038469
                                    iQuadrant = 2
                                Case 4.71238898038469 To 6.283185307179586
                                    iQuadrant = 3
                                Case Else
                                    iQuadrant = -2
                                    MsgBox("Invalid Angle", MsgBoxStyle.OkOnly)
                            End Select
                            ' Adds the calibrated center offset, turned by the measured angle, to
                            ' the measured midpoint and removes the camera offset; X uses +cos and
                            ' Y uses -sin of (dCAngle - dCenteroffsetRotation). Midpoint (50,0),
                            ' dCAngle 0, center-offset spacing 0 and camera offset (5,2) give
                            ' dX=45 and dY=-2.
                            dX = dCCenterX + dCenteroffsetSpacing * Math.Cos(dCAngle - dCenteroffsetRotation) - dCameraOffsetX
                            dY = dCCenterY - dCenteroffsetSpacing * Math.Sin(dCAngle - dCenteroffsetRotation) - dCameraOffsetY
                    End Select
                    ' Converts radians to degrees and then to thousandths of a degree: dAngle = pi
                    ' gives 180000. Because dAngle is in [0, 2pi), the result lies in [0, 360000).
                    dRotation = dAngle * 57.29577951308232 * 1000
                    ' Measured spacing minus the calibrated Z1-Z2 spacing, plus the Z2 Z offset:
                    ' dCSpacing 100, dOffsetSpacing 20 and dZ2OffsetZ 3 give 83.
                    dSpacing = dCSpacing - dOffsetSpacing + dZ2OffsetZ
                    ' Appends one tab-separated name/value line per quantity, each ending in CRLF,
                    ' after any text the caller passed in; labels are printed exactly as written
                    ' here, so search a dump by label text.
                    sDebugData = sDebugData & "iQuadrant" & vbTab & iQuadrant.ToString() & vbCrLf
                    sDebugData = sDebugData & "dCameraOffsetX" & vbTab & dCameraOffsetX.ToString() & vbCrLf
                    sDebugData = sDebugData & "dCameraOffsetY" & vbTab & dCameraOffsetY.ToString() & vbCrLf
                    sDebugData = sDebugData & "dZ1OffsetX" & vbTab & dZ1OffsetX.ToString() & vbCrLf
                    sDebugData = sDebugData & "dZ1OffsetY" & vbTab & dZ1OffsetY.ToString() & vbCrLf
                    sDebugData = sDebugData & "dZ2OffsetX" & vbTab & dZ2OffsetX.ToString() & vbCrLf
                    sDebugData = sDebugData & "dZ2OffsetY" & vbTab & dZ2OffsetY.ToString() & vbCrLf
                    sDebugData = sDebugData & "dZ2OffsetZ" & vbTab & dZ2OffsetZ.ToString() & vbCrLf
                    sDebugData = sDebugData & "dCameraOffetCenterAdjX" & vbTab & dCameraOffsetCenterAdjX.ToString() & vbCrLf
                    sDebugData = sDebugData & "dCameraOffetCenterAdjY" & vbTab & dCameraOffsetCenterAdjY.ToString() & vbCrLf
                    sDebugData = sDebugData & "dOffsetCenterOffsetX" & vbTab & dOffsetCenterOffsetX.ToString() & vbCrLf
                    sDebugData = sDebugData & "dOffsetCenterOffsetY" & vbTab & dOffsetCenterOffsetY.ToString() & vbCrLf
                    sDebugData = sDebugData & "dCameraOffetCenterX" & vbTab & dCameraOffsetCenterX.ToString() & vbCrLf
                    sDebugData = sDebugData & "dCameraOffetCenterY" & vbTab & dCameraOffsetCenterY.ToString() & vbCrLf
                    sDebugData = sDebugData & "dOffsetRotation" & vbTab & dOffsetRotation.ToString() & vbCrLf
                    sDebugData = sDebugData & "dCenteroffsetRotation" & vbTab & dCenteroffsetRotation.ToString() & vbCrLf
                    sDebugData = sDebugData & "dOffsetSpacing" & vbTab & dOffsetSpacing.ToString() & vbCrLf
                    sDebugData = sDebugData & "dCenteroffsetSpacing" & vbTab & dCenteroffsetSpacing.ToString() & vbCrLf
                    sDebugData = sDebugData & "CSpacing" & vbTab & dCSpacing.ToString() & vbCrLf
                    sDebugData = sDebugData & "CAngle" & vbTab & dCAngle.ToString() & vbCrLf
                    sDebugData = sDebugData & "Offset X Delta" & vbTab & (dZ1OffsetX - dZ2OffsetX).ToString() & vbCrLf
                    sDebugData = sDebugData & "Offset Y Delta" & vbTab & (dZ1OffsetY - dZ2OffsetY).ToString() & vbCrLf
                    sDebugData = sDebugData & "Spacing Delta" & vbTab & (dCSpacing - dOffsetSpacing).ToString() & vbCrLf
                    sDebugData = sDebugData & "Spacing Offset X" & vbTab & (dCSpacing - dOffsetSpacing + (dZ1OffsetX - dZ2OffsetX)).ToString() & vbCrLf
                    sDebugData = sDebugData & "dSinRFO" & vbTab & dSinRFO.ToString() & vbCrLf
                    sDebugData = sDebugData & "dCosRFO" & vbTab & dCosRFO.ToString() & vbCrLf
                    sDebugData = sDebugData & "dCenterSpacingAdjustX" & vbTab & dCenterSpacingAdjustX.ToString() & vbCrLf
                    sDebugData = sDebugData & "dCenterSpacingAdjustY" & vbTab & dCenterSpacingAdjustY.ToString() & vbCrLf
                    sDebugData = sDebugData & "CCenterX" & vbTab & dCCenterX.ToString() & vbCrLf
                    sDebugData = sDebugData & "CCenterY" & vbTab & dCCenterY.ToString() & vbCrLf
                    sDebugData = sDebugData & "dX" & vbTab & dX.ToString() & vbCrLf
                    sDebugData = sDebugData & "dY" & vbTab & dY.ToString() & vbCrLf
                    sDebugData = sDebugData & "dSpacing" & vbTab & dSpacing.ToString() & vbCrLf
                    sDebugData = sDebugData & "dRotaionFromOffset" & vbTab & dRotationFromOffset.ToString() & vbCrLf
                    sDebugData = sDebugData & "dRotation" & vbTab & dRotation.ToString() & vbCrLf
                    sDebugData = sDebugData & "dP1X" & vbTab & dP1X.ToString() & vbCrLf
                    sDebugData = sDebugData & "dP1Y" & vbTab & dP1Y.ToString() & vbCrLf
                    sDebugData = sDebugData & "dP2X" & vbTab & dP2X.ToString() & vbCrLf
                    sDebugData = sDebugData & "dP2Y" & vbTab & dP2Y.ToString() & vbCrLf
            End Select
            ' Rotation is checked against the X2 travel range and spacing against the Y2 range,
            ' the same limits MoveRSPosition clamps to. A rotation equal to the maximum is
            ' rejected, while a spacing equal to the maximum is accepted.
            If dRotation >= mdMaxX2TravelMicrons Or dRotation < mdMinX2TravelMicrons Then
                gLastErrorInfo = "Calculated rotation of: " & dRotation.ToString() & " is invalid"
                Return ProberError.Hardware
            End If
            If dSpacing > mdMaxY2TravelMicrons Or dSpacing < mdMinY2TravelMicrons Then
                gLastErrorInfo = "Calculated spacing of: " & dSpacing.ToString() & " is invalid"
                Return ProberError.Hardware
            End If
            Return ProberError.None
        Catch ex As Exception
            ' Any exception raised in the calculation is reported as SoftwareError, with its
            ' message kept in gLastErrorInfo.
            gLastErrorInfo = "File Load Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try
    End Function

    Public Function CalculateTwoPinLocations(ByVal dPX As Double, ByVal dPY As Double, ByVal dPR As Double, ByVal dPS As Double, ByRef dX1 As Double, ByRef dY1 As Double, ByRef dX2 As Double, ByRef dY2 As Double) As ProberError
        Try
            Select Case ptProber
                Case ProberType.ProberAccessHF
            End Select
            Return ProberError.None
        Catch ex As Exception
            gLastErrorInfo = "File Load Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Moves the rotation and spacing motors and writes the encoder positions actually reached back
    ''' into dRotation and dSpacing. Both arguments are ByRef and can be overwritten twice, first by
    ''' clamping and then by the readback, so a caller sees the clamped value if a later step fails.
    ''' Returns NotInit before gbInit is set, and Hardware on any controller error or motor alarm.
    ''' </summary>
    Public Function MoveRSPosition(ByRef dRotation As Double, ByRef dSpacing As Double) As ProberError
        Dim bAlarm As Boolean = False
        Dim bBusy As Boolean = False
        Dim iRotation As Integer = 0
        Dim iSpacing As Integer = 0
        Dim ecResult As ProberController.clsProberController.ErrorCode
        Try
            If Not gbInit Then
                Return ProberError.NotInit
            End If
            Select Case ptProber
                Case ProberType.ProberAccessHF
                    ' Rotation above the X2 maximum is clamped to the maximum, and rotation below
                    ' the minimum is raised to the minimum. Spacing is clamped to the Y2 range at both ends;
                    ' with limits 0 to 50000, a spacing of 60000 becomes 50000.
                    If dRotation > mdMaxX2TravelMicrons Then
                        dRotation = mdMaxX2TravelMicrons
                    ElseIf dRotation < mdMinX2TravelMicrons Then
                        dRotation = mdMinX2TravelMicrons
                    End If
                    If dSpacing > mdMaxY2TravelMicrons Then
                        dSpacing = mdMaxY2TravelMicrons
                    ElseIf dSpacing < mdMinY2TravelMicrons Then
                        dSpacing = mdMinY2TravelMicrons
                    End If
                    ' Both motors are checked for an alarm before any motion, so a failed query or
                    ' an alarm on either one stops the call before TravelPosition is sent.
                    ecResult = pcProber.MotorStatus(miRMotor, bAlarm, bBusy)
                    If ecResult <> ProberController.clsProberController.ErrorCode.NoError Then
                        HarwareErrorText(ecResult)
                        Return ProberError.Hardware
                    End If
                    If bAlarm Then
                        gLastErrorInfo = "Rotation Motor Alarm. Perform a Prober Home."
                        Return ProberError.Hardware
                    End If
                    ecResult = pcProber.MotorStatus(miSMotor, bAlarm, bBusy)
                    If ecResult <> ProberController.clsProberController.ErrorCode.NoError Then
                        HarwareErrorText(ecResult)
                        Return ProberError.Hardware
                    End If
                    If bAlarm Then
                        gLastErrorInfo = "Spacing Motor Alarm. Perform a Prober Home."
                        Return ProberError.Hardware
                    End If
                    ' CInt rounds to the nearest integer, sending halves to the even value, so
                    ' 1234.5 goes out as 1234 and 1235.5 as 1236. gbAccuracyErrors is passed to
                    ' the controller along with the two motor and position pairs.
                    ecResult = pcProber.TravelPosition(gbAccuracyErrors, miRMotor, CInt(dRotation), miSMotor, CInt(dSpacing), -1, 0, -1, 0)
                    If ecResult <> ProberController.clsProberController.ErrorCode.NoError Then
                        HarwareErrorText(ecResult)
                        Return ProberError.Hardware
                    End If
                    ' Reads the encoder counts after the move, so the ByRef results reflect where
                    ' the motors are rather than where they were told to go.
                    ecResult = pcProber.EncoderQuery(miRMotor, iRotation, miSMotor, iSpacing, -1, 0, -1, 0)
                    If ecResult <> ProberController.clsProberController.ErrorCode.NoError Then
                        HarwareErrorText(ecResult)
                        Return ProberError.Hardware
                    End If
                    dRotation = iRotation
                    dSpacing = iSpacing
            End Select
            Return ProberError.None
        Catch ex As Exception
            ' Any exception becomes SoftwareError, and dRotation and dSpacing may already hold
            ' their clamped values.
            gLastErrorInfo = "Move XY Position Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Moves the stage by a relative X/Y distance in steps that approach the target from below,
    ''' re-reading the position after each step. Every failure appends the destination, last
    ''' location and last step to gLastErrorInfo and returns that step's error. The loop ends once
    ''' both remaining errors are below 10, or after 26 steps. XYPositionAccuracy is returned only
    ''' when either final error is 15 or more in size.
    ''' </summary>
    Public Function MoveHFDistance(ByVal dX1Distance As Double, ByVal dY1Distance As Double) As ProberError
        Dim dLocX As Double = 0
        Dim dLocX2 As Double = 0
        Dim dDestX As Double = 0
        Dim dErrX As Double = 0
        Dim dLocY As Double = 0
        Dim dLocY2 As Double = 0
        Dim dDestY As Double = 0
        Dim dErrY As Double = 0
        Dim iCount As Integer = 0
        Dim bLoop As Boolean
        Dim peResult As ProberError
        Try
            ' Cleared first so the text appended on failure describes this call only.
            gLastErrorInfo = ""
            ' Starting position; only the first pair's X and Y feed the destination.
            peResult = QueryXYXY(dLocX, dLocY, dLocX2, dLocY2, False, -1, False)
            If peResult <> ProberError.None Then
                ' At this point the destination and step values are still their initial zeros.
                gLastErrorInfo = gLastErrorInfo & "Start Query Destination X:" & dDestX.ToString() & " Y:" & dDestY.ToString() & "Location X:" & dLocX.ToString() & " Y:" & dLocY.ToString() & " Error X:" & dErrX.ToString() & " Y:" & dErrY.ToString()
                Return peResult
            End If
            ' Destination is fixed once here from the start position, and later reads change only
            ' dLocX and dLocY, so the loop converges on this point. Start (1000,2000) with
            ' distance (500,-300) gives (1500,1700).
            dDestX = dLocX + dX1Distance
            dDestY = dLocY + dY1Distance
            ' The destination is handed to BacklashAdjust before any stepping.
            BacklashAdjust(dDestX, dDestY)
            If peResult <> ProberError.None Then
                gLastErrorInfo = gLastErrorInfo & "Backlash Destination X:" & dDestX.ToString() & " Y:" & dDestY.ToString() & "Location X:" & dLocX.ToString() & " Y:" & dLocY.ToString() & " Error X:" & dErrX.ToString() & " Y:" & dErrY.ToString()
                Return peResult
            End If
            ' Position is read again after BacklashAdjust so the first step is computed from a
            ' fresh reading.
            peResult = QueryXYXY(dLocX, dLocY, dLocX2, dLocY2, False, -1, False)
            If peResult <> ProberError.None Then
                gLastErrorInfo = gLastErrorInfo & "Query Backlash Destination X:" & dDestX.ToString() & " Y:" & dDestY.ToString() & "Location X:" & dLocX.ToString() & " Y:" & dLocY.ToString() & " Error X:" & dErrX.ToString() & " Y:" & dErrY.ToString()
                Return peResult
            End If
            bLoop = True
            Do While bLoop
                iCount += 1
                ' X step size: with more than 100 remaining, the step moves all but 50 of it;
                ' otherwise it moves 0.785 of the remainder. Steps therefore undershoot and the
                ' target is approached from one side. Remaining 600 gives a step of 550; remaining
                ' 40 gives 31.4.
                If dDestX - dLocX > 100 Then
                    dErrX = dDestX - dLocX - 50
                Else
                    dErrX = (dDestX - dLocX) * 0.785
                End If
                ' A negative remainder means the stage is already past the destination, so that
                ' axis gets no move; the loop never steps backwards.
                If dErrX < 0 Then
                    dErrX = 0
                End If
                ' Y uses the same rule, but with 0.85 for small remainders, so remaining 40 gives
                ' a step of 34.
                If dDestY - dLocY > 100 Then
                    dErrY = dDestY - dLocY - 50
                Else
                    dErrY = (dDestY - dLocY) * 0.85
                End If
                If dErrY < 0 Then
                    dErrY = 0
                End If
                ' Relative move by the two step sizes, with zero for the other distance arguments;
                ' a failure ends the method with this move's error.
                peResult = MoveXYXYDistanceCal("MFGRV1", dErrX, dErrY, 0, 0, True, -1, 0)
                If peResult <> ProberError.None Then
                    gLastErrorInfo = gLastErrorInfo & "Move Destination X:" & dDestX.ToString() & " Y:" & dDestY.ToString() & "Location X:" & dLocX.ToString() & " Y:" & dLocY.ToString() & " Error X:" & dErrX.ToString() & " Y:" & dErrY.ToString()
                    Return peResult
                End If
                ' Re-reads the position so the next remainder comes from where the stage actually
                ' is, not from the commanded step.
                peResult = QueryXYXY(dLocX, dLocY, dLocX2, dLocY2, False, -1, False)
                If peResult <> ProberError.None Then
                    gLastErrorInfo = gLastErrorInfo & "Query Destination X:" & dDestX.ToString() & " Y:" & dDestY.ToString() & "Location X:" & dLocX.ToString() & " Y:" & dLocY.ToString() & " Error X:" & dErrX.ToString() & " Y:" & dErrY.ToString()
                    Return peResult
                End If
                ' Signed remaining distance after this step, used both for the stop test and for
                ' the next step size.
                dErrX = dDestX - dLocX
                dErrY = dDestY - dLocY
                ' And binds tighter than Or, so the loop ends when both signed remainders are
                ' under 10, which includes any overshoot, or after the 26th step. From 1000 toward
                ' 1500, assuming exact moves: step 450, then 0.785 of 50 = 39.25, then 0.785 of
                ' 10.75 ≈ 8.4, leaving about 2.3, which ends the loop if Y is also done.
                If dErrX < mcMaxCorrectionRS And dErrY < mcMaxCorrectionRS Or iCount > 25 Then
                    bLoop = False
                End If
            Loop
            ' Accuracy is reported when either axis is off by at least 15 in magnitude, using
            ' the last query's values; one axis off by 20 while the other is within 15 returns
            ' XYPositionAccuracy.
            If Math.Abs(dErrX) >= 15 Or Math.Abs(dErrY) >= 15 Then
                gLastErrorInfo = gLastErrorInfo & "Accuracy Distance X:" & dX1Distance.ToString() & " Y:" & dY1Distance.ToString() & " Destination X:" & dDestX.ToString() & " Y:" & dDestY.ToString() & "Location X:" & dLocX.ToString() & " Y:" & dLocY.ToString() & " Error X:" & dErrX.ToString() & " Y:" & dErrY.ToString()
                Return ProberError.XYPositionAccuracy
            End If
            Return ProberError.None
        Catch ex As Exception
            gLastErrorInfo = "Move HF Distance Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try
    End Function


End Class
