Option Strict Off
Option Explicit On

Imports System.Math

''' <summary>
''' Stateless: CalcSigValues reads only its arguments and hands every result back through ByRef
''' outputs.
''' </summary>
Module SigAssist

    ' SigAssist.bas
    '
    '   Contains the common calculation routines for both the
    ' signature setup and the background class.
    '
    '******************************************************************
    '******************************************************************
    Public Sub CalcSigValues _
        (ByRef baHorizontal() As Byte, _
         ByRef baVertical() As Byte, _
         ByVal dVoltageSetting As Double, _
         ByVal dResistanceSetting As Double, _
         ByVal dFrequencySetting As Double, _
         ByRef dPower As Double, _
         ByRef dResistance As Double, _
         ByRef dCapacitance As Double, _
         ByRef dVbdplus As Double, _
         ByRef dVbdminus As Double, _
         ByRef iHorPeakValue As Integer, _
         ByRef iVerPeakValue As Integer)

        ' iHorPeakValue and iVerPeakValue are the baHorizontal()
        ' and baVertical() maximum deviation from 128

        Dim iHorMin As Integer
        Dim iHorMax As Integer
        Dim iVerMin As Integer
        Dim iVerMax As Integer

        Dim a As Integer
        Dim z As Integer

        Dim VarAbsValue As Integer
        Dim VarHorizontalUpperPoint As Integer
        Dim VarVerticalUpperPoint As Integer
        Dim VarVerticalLowerPoint As Integer
        Dim PosVerticalAbsValue As Integer
        Dim NegVerticalAbsValue As Integer
        Dim ScaleHorizontal As Integer
        Dim ScaleVertical As Integer
        Dim AreaBetweenCurves As Integer

        ' Results start at zero, so any test whose conditions fail leaves its output at 0.
        dResistance = 0
        dPower = 0
        dCapacitance = 0
        dVbdplus = 0
        dVbdminus = 0
        iHorPeakValue = 50
        iVerPeakValue = 50

        '***** Calculations from SigAssist ****************************


        If baHorizontal(0) <> 0 Then

            'Determine the horizontal cross over points
            iHorMax = -1
            ' Samples 0 to 99 are centred on 128. iHorMin ends as the last index where the trace
            ' rises through 128, and iHorMax as the last where it falls through it; -1 means none
            ' was found.
            iHorMin = -1
            VarAbsValue = 0
            VarHorizontalUpperPoint = 0

            ' Seeding z with sample 99 closes the loop, so a crossing between the last and first
            ' samples is caught at index 0.
            z = baHorizontal(99) - 128
            For a = 0 To 99
                If ((baHorizontal(a) - 128 >= 0) And (z < 0)) Then
                    iHorMin = a
                End If
                If ((baHorizontal(a) - 128 <= 0) And (z > 0)) Then
                    iHorMax = a
                End If
                If (System.Math.Abs(baHorizontal(a) - 128) > VarAbsValue) Then
                    VarAbsValue = System.Math.Abs(baHorizontal(a) - 128)
                End If
                z = baHorizontal(a) - 128
            Next

            ' Determine the vertical cross over points
            iVerMax = -1
            iVerMin = -1
            z = baVertical(99) - 128
            ScaleVertical = 0
            PosVerticalAbsValue = 0
            NegVerticalAbsValue = 0
            VarVerticalUpperPoint = 0
            VarVerticalLowerPoint = 0
            ' This pass also keeps the largest positive and most negative deviation, the first
            ' index below 50 more than 3 above centre, and the first index from 50 on more than 3
            ' below it, stored as an offset so 62 becomes 12. It also keeps the sum of absolute
            ' deviations.
            AreaBetweenCurves = 0
            For a = 0 To 99
                If (baVertical(a) - 128 >= 0 And z < 0) Then
                    iVerMin = a
                End If
                If (baVertical(a) - 128 <= 0 And z > 0) Then
                    iVerMax = a
                End If
                If (baVertical(a) - 128 > PosVerticalAbsValue) Then
                    PosVerticalAbsValue = baVertical(a) - 128
                End If
                If (baVertical(a) - 128 < NegVerticalAbsValue) Then
                    NegVerticalAbsValue = baVertical(a) - 128
                End If
                If (a < 50) Then
                    If (VarVerticalUpperPoint = 0 And baVertical(a) - 128 > 3) Then
                        VarVerticalUpperPoint = a
                    End If
                Else
                    If (VarVerticalLowerPoint = 0 And baVertical(a) - 128 < -3) Then
                        VarVerticalLowerPoint = a - 50
                    End If
                End If
                AreaBetweenCurves = AreaBetweenCurves + System.Math.Abs(baVertical(a) - 128)
                z = baVertical(a) - 128
            Next
            'Sometimes after calibration, there appears to be a 63 point dead spot
            'which really stretches from 15 to 113.  If this is deteced, do not display
            'the deviation.
            If (System.Math.Abs(iHorMin - iHorMax) < 40) Then iHorMin = -1
            ' Two -1 values differ by 0, so they stay -1.
            If (System.Math.Abs(iVerMin - iVerMax) < 40) Then iVerMin = -1

            ' This is the shift in samples between the two rising crossings: iHorMin 30 and
            ' iVerMin 55 give -25. A -1 from either side enters the subtraction unchanged.
            ScaleHorizontal = iHorMin - iVerMin
            ' ScaleVertical is the larger magnitude of the two vertical peaks.
            If (System.Math.Abs(PosVerticalAbsValue) >= System.Math.Abs(NegVerticalAbsValue)) Then
                ScaleVertical = System.Math.Abs(PosVerticalAbsValue)
            Else
                ScaleVertical = System.Math.Abs(NegVerticalAbsValue)
            End If
            ' An area of 3536 gives 3536 / 7071 = 0.50007, rounded to 0.5; with 10 V and 100 ohms
            ' the power is 0.5 x 100 / 100 = 0.5.
            dPower = (Int(AreaBetweenCurves / 7071 * 10 + 0.5) / 10) * (dVoltageSetting / dResistanceSetting * dVoltageSetting)

            '- Breakdown Test
            If (ScaleHorizontal = 0 Or ScaleHorizontal < 7 And ScaleHorizontal > -7 Or ScaleHorizontal > 93 _
                Or ScaleHorizontal < -93) Then
                ' And binds tighter than Or, so this branch runs for a shift within -6..6 or
                ' beyond +/-93. Index 10 gives sin(0.62832) = 0.5878, which rounds to 0.59 and is
                ' then multiplied by the voltage.
                If (VarVerticalUpperPoint > 2 And PosVerticalAbsValue > 10) Then
                    dVbdplus = (Int((Sin(VarVerticalUpperPoint * 0.062832) * 100) + 0.5) / 100) * dVoltageSetting
                Else
                    dVbdplus = 0
                End If
                If (VarVerticalLowerPoint > 2 And NegVerticalAbsValue < -10) Then
                    dVbdminus = (Int((Sin(VarVerticalLowerPoint * 0.062832) * 100) + 0.5) / 100) * dVoltageSetting
                Else
                    dVbdminus = 0
                End If
            End If

            '- Resistance Test
            If ((ScaleHorizontal < 7 And ScaleHorizontal > -7) Or ScaleHorizontal > 93 Or ScaleHorizontal < -93) _
                And (VarVerticalUpperPoint < 3) Then
                ' This needs VarAbsValue below 93. A value of 80 with an upper point of 0 gives 80
                ' / 20 = 4.0 times dResistanceSetting.
                If ((100 - VarAbsValue) > 7) Then
                    dResistance = CInt(Int((VarAbsValue / (100 - (VarAbsValue - VarVerticalUpperPoint))) * 10 + 0.5)) / 10 * dResistanceSetting
                End If
            End If
            '- Capacitance Test
            If ((iHorMin <> -1) And (iVerMin <> -1) _
                And Not (ScaleHorizontal < 7 And ScaleHorizontal > -7 Or ScaleHorizontal > 93 Or ScaleHorizontal < -93) _
                And (ScaleHorizontal < 0)) Then
                ' Only shifts from -93 to -7 with both crossings kept reach here. ScaleVertical
                ' 50, 60 Hz, 1000 ohms and VarAbsValue 100 give 50 / 37699112, about 1.33e-6.
                If (ScaleVertical > 15 And VarAbsValue > 15) Then
                    dCapacitance = ScaleVertical / (6.283185308 * dFrequencySetting * dResistanceSetting * VarAbsValue)
                End If
            End If
        End If
        ' These are set outside the If, so a call with baHorizontal(0) = 0 returns 0 for both
        ' peaks, not the 50 assigned earlier.
        iHorPeakValue = VarAbsValue
        iVerPeakValue = ScaleVertical

    End Sub

End Module
