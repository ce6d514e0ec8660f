Module SigAssist

    ''' <summary>
    ''' Reads samples 0 to 99 of each byte array, so both arrays need at least 100 elements, and
    ''' treats 128 as the zero level. The horizontal trace gives its crossings and its largest
    ''' swing. The vertical trace gives its crossings, its signed peaks, its early threshold points
    ''' and its total deviation. These values are scaled by the caller's voltage, resistance and
    ''' frequency settings.
    ''' </summary>
    Public Sub CalcSigValues(ByRef baHorizontal() As Byte, ByRef baVertical() As Byte, ByVal dVoltageSetting As Double, ByVal dResistanceSetting As Double, ByVal dFrequencySetting As Double, ByRef dPower As Double, ByRef dResistance As Double, ByRef dCapacitance As Double, ByRef dVbdplus As Double, ByRef dVbdminus As Double, ByRef iHorPeakValue As Short, ByRef iVerPeakValue As Short)

        Dim freq_phase As Short

        Dim signal_blip As Short
        Dim trace_phase As Integer
        Dim old_horizontal_blip As Short
        Dim new_horizontal_blip As Short
        Dim previous_blip As Short
        Dim new_vertical_blip As Short
        Dim old_vertical_blip As Short

        Dim vertical_phase As Short
        Dim phase_offset As Short
        Dim a_point As Short

        Dim filtered_volt As Short

        Dim pointer As Short

        Dim counter2 As Short
        Dim shift_in_phase As Short

        ' Every output starts at zero. The two peak outputs are reassigned at the end on every
        ' path, so the 50s never survive; when baHorizontal(0) is 0, both peaks come back as 0.
        dResistance = 0
        dPower = 0
        dCapacitance = 0
        dVbdplus = 0
        dVbdminus = 0
        iHorPeakValue = 50
        iVerPeakValue = 50

        If baHorizontal(0) <> 0 Then
            freq_phase = -1
            old_horizontal_blip = -1
            new_horizontal_blip = 0
            previous_blip = 0

            signal_blip = ConvertToShort(baHorizontal(0)) - 128

            ' freq_phase keeps the last rising crossing and old_horizontal_blip keeps the last
            ' falling crossing. new_horizontal_blip keeps the largest distance from 128. At index
            ' 0 the sample is compared with itself, so it never counts as a crossing.
            For counter2 = 0 To 99

                If ConvertToShort(baHorizontal(counter2)) - 128 >= 0 And signal_blip < 0 Then
                    freq_phase = counter2
                End If

                If ConvertToShort(baHorizontal(counter2)) - 128 <= 0 And signal_blip > 0 Then
                    old_horizontal_blip = counter2
                End If

                If Math.Abs(ConvertToShort(baHorizontal(counter2)) - 128) > new_horizontal_blip Then
                    new_horizontal_blip = ConvertToShort(Math.Abs(ConvertToInteger(baHorizontal(counter2)) - 128))
                End If

                signal_blip = ConvertToShort(baHorizontal(counter2)) - 128
            Next counter2

            vertical_phase = -1
            new_vertical_blip = -1
            signal_blip = ConvertToShort(baVertical(0)) - 128
            trace_phase = 0
            shift_in_phase = 0
            pointer = 0
            old_vertical_blip = 0
            phase_offset = 0
            a_point = 0

            For counter2 = 0 To 99
                If ConvertToShort(baVertical(counter2)) - 128 >= 0 And signal_blip < 0 Then
                    vertical_phase = counter2
                End If

                If ConvertToShort(baVertical(counter2)) - 128 <= 0 And signal_blip > 0 Then
                    new_vertical_blip = counter2
                End If

                ' Both extremes start at 0, so old_vertical_blip holds the largest positive
                ' deviation and phase_offset the most negative one; each stays 0 if the trace
                ' never goes that way.
                If ConvertToShort(baVertical(counter2)) - 128 > old_vertical_blip Then
                    old_vertical_blip = ConvertToShort(baVertical(counter2)) - 128
                End If

                If ConvertToShort(baVertical(counter2)) - 128 < phase_offset Then
                    phase_offset = ConvertToShort(baVertical(counter2)) - 128
                End If


                ' 0 also means not found, so a hit at index 0 is replaced by a later one. For
                ' example, if samples 0 and 2 exceed 3 but sample 1 does not, a_point ends as 2.
                ' shift_in_phase behaves the same way relative to 50.
                If counter2 < 50 Then
                    If a_point = 0 And ConvertToShort(baVertical(counter2)) - 128 > 3 Then
                        a_point = counter2
                    End If
                Else
                    If shift_in_phase = 0 And ConvertToShort(baVertical(counter2)) - 128 < -3 Then
                        shift_in_phase = ConvertToShort(counter2) - 50
                    End If
                End If

                trace_phase = trace_phase + Math.Abs(ConvertToShort(baVertical(counter2)) - 128)

                signal_blip = ConvertToShort(baVertical(counter2)) - 128
            Next counter2

            ' Crossing pairs closer than 40 samples apart are dropped. With no crossings both
            ' values stay -1, so filtered_volt becomes 0 and falls inside the in-phase band tested
            ' below.
            If Math.Abs(freq_phase - old_horizontal_blip) < 40 Then
                freq_phase = -1
            End If

            If Math.Abs(vertical_phase - new_vertical_blip) < 40 Then
                vertical_phase = -1
            End If

            filtered_volt = freq_phase - vertical_phase
            If Math.Abs(old_vertical_blip) >= Math.Abs(phase_offset) Then
                pointer = Math.Abs(old_vertical_blip)
            Else
                pointer = Math.Abs(phase_offset)
            End If
            ' trace_phase / 7071 is rounded to one decimal and then multiplied by V squared over
            ' R. For example, 3536 gives 0.5, so with V=10 and R=100 the power is 0.5. A zero
            ' resistance setting yields infinity or NaN rather than an exception.
            dPower = (Int(ConvertToDouble(trace_phase) / 7071 * 10 + 0.5) / 10) * (dVoltageSetting / dResistanceSetting * dVoltageSetting)

            If a_point > 2 And old_vertical_blip > 10 Then
                ' The sine is rounded to two places and multiplied by the voltage. For example,
                ' a_point 5 gives sin(0.31416) ≈ 0.309, which is stored as 0.31 × V.
                dVbdplus = ConvertToDouble(Int(ConvertToDouble(Math.Sin(ConvertToDouble(a_point) * 0.062832)) * 100 + 0.5) / 100) * dVoltageSetting
            Else
                dVbdplus = 0
            End If

            If shift_in_phase > 2 And phase_offset < -10 Then
                dVbdminus = ConvertToDouble(Int(ConvertToDouble(Math.Sin(ConvertToDouble(shift_in_phase) * 0.062832)) * 100 + 0.5) / 100) * dVoltageSetting
            Else
                dVbdminus = 0
            End If

            ' And binds tighter than Or, so this test means the difference lies within -7..7 or
            ' beyond ±93.
            If filtered_volt < 7 And filtered_volt > -7 Or filtered_volt > 93 Or filtered_volt < -93 Then
                If a_point < 3 And ((100 - ConvertToDouble(new_horizontal_blip)) > 7) Then ' a_point is the pulse shift in terms of vertically measured pulse shift (unit: refer to Cubyte Use)
                    ' The denominator is 100 - peak + a_point, which stays positive because the
                    ' peak is under 93. For example, peak 60 and a_point 2 give 60/42 = 1.43,
                    ' which rounds to 1.4 × dResistanceSetting.
                    dResistance = ConvertToDouble(ConvertToInteger(Int(((ConvertToDouble(new_horizontal_blip) / (100 - ConvertToDouble(new_horizontal_blip - ConvertToDouble(a_point)))) * 10 + 0.5))) / 10) * dResistanceSetting
                End If
            End If
            If freq_phase <> -1 And vertical_phase <> -1 Then
                If Not (filtered_volt < 7 And filtered_volt > -7 Or filtered_volt > 93 Or filtered_volt < -93) Then
                    If filtered_volt < 0 Then
                        If pointer > 15 And new_horizontal_blip > 15 Then
                            ' For example, pointer 50, peak 50, frequency 60 and resistance 1000
                            ' give about 2.65e-6.
                            dCapacitance = (pointer / (6.283185308 * dFrequencySetting * dResistanceSetting * ConvertToDouble(new_horizontal_blip)))
                        End If
                    End If
                End If
            End If
        End If

        iHorPeakValue = new_horizontal_blip
        iVerPeakValue = pointer

    End Sub
End Module
