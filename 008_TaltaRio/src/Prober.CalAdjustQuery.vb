Option Strict Off
Option Explicit On

Imports System.IO.Ports
Imports System.Math

Partial Public Class Prober

    ''' <summary>
    ''' Rewrites both ByRef coordinates in place and returns 0 on success or when there is no
    ''' calibration. Any exception, such as an index beyond a grid, returns 1.
    ''' </summary>
    Private Function CalAdjustQuery(ByRef dXCoordinate As Double, ByRef dYCoordinate As Double, ByVal bZ1 As Boolean, ByVal psSlot As ProberSlot) As Integer
        'Determines what calibrated position to go to.
        'Arguments:  Pass by reference dXCoordinate and dYCoordinate which are retrieved from the position array.  Upon returning from the function, the array coordinates are now the calibrated coordinates
        'Returns: 0=success, 1=failure
        Dim dBaseZVerticalFactor As Double
        Dim iX1, iY1, iX2, iY2, iZCountX, iZCountY As Integer
        Try
            ' Uncalibrated is treated as success: the coordinates come back unchanged.
            If msCalDate = "" Then
                CalAdjustQuery = 0 'no data collected or tool not calibrated
                Exit Function
            End If
            Dim dSeriesX, dSeriesY As Double
            Dim iTX1, iTY1, iTX2, iTY2 As Integer
            ' Math.Round uses banker's rounding, so 2.5 becomes 2 and 3.5 becomes 4. The
            ' correction is added to this rounded value, not to the raw coordinate.
            Dim origX1 As Integer = Round(dXCoordinate)
            Dim origY1 As Integer = Round(dYCoordinate)
            ' Int floors to the cell that holds the position. With origin 0 and spacing 1000,
            ' x = 2400 and x = 2600 both give cell 2.
            iX1 = Int((origX1 - miaCalZ1TopX(0, 0)) / miaCalXGridSpacing)
            ' Only negative indices are clamped. A position past the far edge keeps an index
            ' beyond the grid, which throws when it is read and is caught below.
            If iX1 < 0 Then iX1 = 0
            iY1 = Int((origY1 - miaCalZ1TopY(0, 0)) / miaCalYGridSpacing)
            If iY1 < 0 Then iY1 = 0 'be careful when x or y are on the last grid
            If bZ1 Then
                Select Case psSlot
                    Case ProberSlot.Top
                        iZCountX = miaCalZ1TopX.GetLength(0)
                        ' The Y cell count is taken from the X grid, so the Y grids are expected
                        ' to have the same shape as the X grids.
                        iZCountY = miaCalZ1TopX.GetLength(1)
                        dBaseZVerticalFactor = 0
                    Case ProberSlot.Middle
                        ' Middle and Bottom read both the top and base grids, so the smaller size
                        ' keeps iX2 valid in both.
                        iZCountX = Min(miaCalZ1TopX.GetLength(0), miaCalZ1BaseX.GetLength(0))
                        iZCountY = Min(miaCalZ1TopX.GetLength(1), miaCalZ1BaseX.GetLength(1))
                        ' Example: top travel 0, middle 5000, base 10000 gives 0.5, so half the
                        ' base correction is added to the top-corrected value.
                        dBaseZVerticalFactor = mdMaxZMiddleTravelMicrons / (mdMaxZBaseTravelMicrons - mdMaxZTopTravelMicrons)
                    Case ProberSlot.Bottom
                        iZCountX = Min(miaCalZ1TopX.GetLength(0), miaCalZ1BaseX.GetLength(0))
                        iZCountY = Min(miaCalZ1TopX.GetLength(1), miaCalZ1BaseX.GetLength(1))
                        dBaseZVerticalFactor = mdMaxZBaseTravelMicrons / (mdMaxZBaseTravelMicrons - mdMaxZTopTravelMicrons)
                    Case ProberSlot.Base
                        iZCountX = miaCalZ1BaseX.GetLength(0)
                        iZCountY = miaCalZ1BaseX.GetLength(1)
                        dBaseZVerticalFactor = 0
                End Select
            Else
                Select Case psSlot
                    Case ProberSlot.Top
                        iZCountX = miaCalZ2TopX.GetLength(0)
                        iZCountY = miaCalZ2TopX.GetLength(1)
                        dBaseZVerticalFactor = 0
                    Case ProberSlot.Middle
                        iZCountX = Min(miaCalZ2TopX.GetLength(0), miaCalZ2BaseX.GetLength(0))
                        iZCountY = Min(miaCalZ2TopX.GetLength(1), miaCalZ2BaseX.GetLength(1))
                        dBaseZVerticalFactor = mdMaxZMiddleTravelMicrons / (mdMaxZBaseTravelMicrons - mdMaxZTopTravelMicrons)
                    Case ProberSlot.Bottom
                        iZCountX = Min(miaCalZ2TopX.GetLength(0), miaCalZ2BaseX.GetLength(0))
                        iZCountY = Min(miaCalZ2TopX.GetLength(1), miaCalZ2BaseX.GetLength(1))
                        dBaseZVerticalFactor = mdMaxZBaseTravelMicrons / (mdMaxZBaseTravelMicrons - mdMaxZTopTravelMicrons)
                    Case ProberSlot.Base
                        iZCountX = miaCalZ2BaseX.GetLength(0)
                        iZCountY = miaCalZ2BaseX.GetLength(1)
                        dBaseZVerticalFactor = 0
                End Select
            End If
            ' X interpolates toward the next column in the same row (iX2, iY1) and Y toward the
            ' next row in the same column (iX1, iY2).
            iX2 = iX1 + 1 : iY2 = iY1 + 1
            ' The fraction uses the unrounded coordinate, measured from the same origin as the
            ' cell index. Example: origin 0 and spacing 1000 give 0.4 for x = 2400 and 0.6 for
            ' x = 2600.
            dSeriesX = (dXCoordinate - miaCalZ1TopX(0, 0) - iX1 * miaCalXGridSpacing) / miaCalXGridSpacing
            dSeriesY = (dYCoordinate - miaCalZ1TopY(0, 0) - iY1 * miaCalYGridSpacing) / miaCalYGridSpacing
            ' Interpolation happens only when the neighbour column exists.
            If iX2 < iZCountX Then
                If bZ1 Then
                    Select Case psSlot
                        Case ProberSlot.Top
                            'first calculate the top z position
                            dXCoordinate = origX1 + CInt((miaCalZ1TopX(iX2, iY1) - miaCalZ1TopX(iX1, iY1)) * dSeriesX) + miaCalZ1TopX(iX1, iY1)
                        Case ProberSlot.Middle, ProberSlot.Bottom
                            ' iTX1 is the top-corrected position and iTX2 adds the base correction
                            ' on top. The next lines therefore amount to the top correction plus
                            ' factor times the base correction.
                            iTX1 = origX1 + CInt((miaCalZ1TopX(iX2, iY1) - miaCalZ1TopX(iX1, iY1)) * dSeriesX) + miaCalZ1TopX(iX1, iY1)
                            iTX2 = iTX1 + CInt((miaCalZ1BaseX(iX2, iY1) - miaCalZ1BaseX(iX1, iY1)) * dSeriesX) + miaCalZ1BaseX(iX1, iY1)
                            ' Example: iTX1 = 2418, iTX2 = 2438 and factor 0.5 give 2428. The
                            ' result may be fractional because it is stored as a Double.
                            dXCoordinate = iTX1 + (iTX2 - iTX1) * dBaseZVerticalFactor
                        Case ProberSlot.Base
                            dXCoordinate = origX1 + CInt((miaCalZ1BaseX(iX2, iY1) - miaCalZ1BaseX(iX1, iY1)) * dSeriesX) + miaCalZ1BaseX(iX1, iY1)
                    End Select
                Else
                    Select Case psSlot
                        Case ProberSlot.Top
                            dXCoordinate = origX1 + CInt((miaCalZ2TopX(iX2, iY1) - miaCalZ2TopX(iX1, iY1)) * dSeriesX) + miaCalZ2TopX(iX1, iY1)
                        Case ProberSlot.Middle, ProberSlot.Bottom
                            iTX1 = origX1 + CInt((miaCalZ2TopX(iX2, iY1) - miaCalZ2TopX(iX1, iY1)) * dSeriesX) + miaCalZ2TopX(iX1, iY1)
                            iTX2 = iTX1 + CInt((miaCalZ2BaseX(iX2, iY1) - miaCalZ2BaseX(iX1, iY1)) * dSeriesX) + miaCalZ2BaseX(iX1, iY1)
                            dXCoordinate = iTX1 + (iTX2 - iTX1) * dBaseZVerticalFactor
                        Case ProberSlot.Base
                            dXCoordinate = origX1 + CInt((miaCalZ2BaseX(iX2, iY1) - miaCalZ2BaseX(iX1, iY1)) * dSeriesX) + miaCalZ2BaseX(iX1, iY1)
                    End Select
                End If
            Else
                ' On the last column there is no neighbour to interpolate toward, so only the
                ' cell's own correction is added.
                If bZ1 Then
                    Select Case psSlot
                        Case ProberSlot.Top
                            'first calculate the top z position
                            dXCoordinate = origX1 + miaCalZ1TopX(iX1, iY1)
                        Case ProberSlot.Middle, ProberSlot.Bottom
                            iTX1 = origX1 + miaCalZ1TopX(iX1, iY1)
                            iTX2 = iTX1 + miaCalZ1BaseX(iX1, iY1)
                            ' With no fraction, this comes to the top-corrected position plus
                            ' factor times the base cell's correction.
                            dXCoordinate = iTX1 + (iTX2 - iTX1) * dBaseZVerticalFactor
                        Case ProberSlot.Base
                            dXCoordinate = origX1 + miaCalZ1BaseX(iX1, iY1)
                    End Select
                Else
                    Select Case psSlot
                        Case ProberSlot.Top
                            'first calculate the top z position
                            dXCoordinate = origX1 + miaCalZ2TopX(iX1, iY1)
                        Case ProberSlot.Middle, ProberSlot.Bottom
                            iTX1 = origX1 + miaCalZ2TopX(iX1, iY1)
                            iTX2 = iTX1 + miaCalZ2BaseX(iX1, iY1)
                            dXCoordinate = iTX1 + (iTX2 - iTX1) * dBaseZVerticalFactor
                        Case ProberSlot.Base
                            dXCoordinate = origX1 + miaCalZ2BaseX(iX1, iY1)
                    End Select
                End If
            End If
            ' Y follows the same scheme with dSeriesY. dXCoordinate has already been overwritten,
            ' so an exception here returns 1 with X calibrated and Y still the original.
            If iY2 < iZCountY Then
                If bZ1 Then
                    Select Case psSlot
                        Case ProberSlot.Top
                            'first calculate the top z position
                            dYCoordinate = origY1 + CInt((miaCalZ1TopY(iX1, iY2) - miaCalZ1TopY(iX1, iY1)) * dSeriesY) + miaCalZ1TopY(iX1, iY1)
                        Case ProberSlot.Middle, ProberSlot.Bottom
                            iTY1 = origY1 + CInt((miaCalZ1TopY(iX1, iY2) - miaCalZ1TopY(iX1, iY1)) * dSeriesY) + miaCalZ1TopY(iX1, iY1)
                            iTY2 = iTY1 + CInt((miaCalZ1BaseY(iX1, iY2) - miaCalZ1BaseY(iX1, iY1)) * dSeriesY) + miaCalZ1BaseY(iX1, iY1)
                            dYCoordinate = iTY1 + (iTY2 - iTY1) * dBaseZVerticalFactor
                        Case ProberSlot.Base
                            dYCoordinate = origY1 + CInt((miaCalZ1BaseY(iX1, iY2) - miaCalZ1BaseY(iX1, iY1)) * dSeriesY) + miaCalZ1BaseY(iX1, iY1)
                    End Select
                Else
                    Select Case psSlot
                        Case ProberSlot.Top
                            dYCoordinate = origY1 + CInt((miaCalZ2TopY(iX1, iY2) - miaCalZ2TopY(iX1, iY1)) * dSeriesY) + miaCalZ2TopY(iX1, iY1)
                        Case ProberSlot.Middle, ProberSlot.Bottom
                            iTY1 = origY1 + CInt((miaCalZ2TopY(iX1, iY2) - miaCalZ2TopY(iX1, iY1)) * dSeriesY) + miaCalZ2TopY(iX1, iY1)
                            iTY2 = iTY1 + CInt((miaCalZ2BaseY(iX1, iY2) - miaCalZ2BaseY(iX1, iY1)) * dSeriesY) + miaCalZ2BaseY(iX1, iY1)
                            dYCoordinate = iTY1 + (iTY2 - iTY1) * dBaseZVerticalFactor
                        Case ProberSlot.Base
                            dYCoordinate = origY1 + CInt((miaCalZ2BaseY(iX1, iY2) - miaCalZ2BaseY(iX1, iY1)) * dSeriesY) + miaCalZ2BaseY(iX1, iY1)
                    End Select
                End If
            Else
                If bZ1 Then
                    Select Case psSlot
                        Case ProberSlot.Top
                            'first calculate the top z position
                            dYCoordinate = origY1 + miaCalZ1TopY(iX1, iY1)
                        Case ProberSlot.Middle, ProberSlot.Bottom
                            ' iTY2 minus iTY1 is just the base grid's Y correction at (iX1, iY1),
                            ' and the next line scales it by the slot factor.
                            iTY1 = origY1 + miaCalZ1TopY(iX1, iY1)
                            iTY2 = iTY1 + miaCalZ1BaseY(iX1, iY1)
                            dYCoordinate = iTY1 + (iTY2 - iTY1) * dBaseZVerticalFactor
                        Case ProberSlot.Base
                            dYCoordinate = origY1 + miaCalZ1BaseY(iX1, iY1)
                    End Select
                Else
                    Select Case psSlot
                        Case ProberSlot.Top
                            'first calculate the top z position
                            dYCoordinate = origY1 + miaCalZ2TopY(iX1, iY1)
                        Case ProberSlot.Middle, ProberSlot.Bottom
                            iTY1 = origY1 + miaCalZ2TopY(iX1, iY1)
                            iTY2 = iTY1 + miaCalZ2BaseY(iX1, iY1)
                            dYCoordinate = iTY1 + (iTY2 - iTY1) * dBaseZVerticalFactor
                        Case ProberSlot.Base
                            dYCoordinate = origY1 + miaCalZ2BaseY(iX1, iY1)
                    End Select
                End If
            End If
            'calibrated coordinates where dXCoordinate and dYCoordinate are passed by reference have been set so now we return with sucess
            CalAdjustQuery = 0
        Catch ex As Exception
            ' The ByRef coordinates are not restored, so after a failure the caller should not
            ' trust either value.
            gLastErrorInfo = "Cal Adjust Query Error: " & ex.Message
            CalAdjustQuery = 1
        End Try
    End Function
End Class
