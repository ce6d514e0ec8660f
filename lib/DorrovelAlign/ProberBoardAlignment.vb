''' <summary>
''' Two-point board alignment: moves a position given in the stored board frame onto the board as it
''' lies now, from two points stored with the board and the same two points measured by the user.
''' </summary>
Public Class ProberBoardAlignment
    ''' <summary>
    ''' Moves the position from the frame of the first point pair (dUser, as 013's wrapper names it)
    ''' into the frame of the second (dStored), as 013's callers pass them: the stored points first
    ''' to reach a pin, the measured points first to go back. It is rotated about the first pair's
    ''' first point by the turn between the pairs and moved onto the second pair's first point. With
    ''' bLengthAdjust the distance from the first point is also scaled by the ratio of the second
    ''' and first pairs' spacings.
    ''' </summary>
    Public Sub AlignXY(ByRef dXPosition As Double, ByRef dYPosition As Double,
                       ByVal dUserX1 As Double, ByVal dUserY1 As Double, ByVal dUserX2 As Double, ByVal dUserY2 As Double,
                       ByVal dStoredX1 As Double, ByVal dStoredY1 As Double, ByVal dStoredX2 As Double, ByVal dStoredY2 As Double,
                       ByVal bLengthAdjust As Boolean)
        Dim dStoredLength As Double = Math.Sqrt((dStoredX2 - dStoredX1) ^ 2 + (dStoredY2 - dStoredY1) ^ 2)
        Dim dUserLength As Double = Math.Sqrt((dUserX2 - dUserX1) ^ 2 + (dUserY2 - dUserY1) ^ 2)
        If dStoredLength = 0 OrElse dUserLength = 0 Then Return
        Dim dAngle As Double = Math.Atan2(dStoredY2 - dStoredY1, dStoredX2 - dStoredX1) - Math.Atan2(dUserY2 - dUserY1, dUserX2 - dUserX1)
        Dim dScale As Double = If(bLengthAdjust, dStoredLength / dUserLength, 1.0)
        Dim dX As Double = dXPosition - dUserX1
        Dim dY As Double = dYPosition - dUserY1
        dXPosition = dStoredX1 + dScale * (dX * Math.Cos(dAngle) - dY * Math.Sin(dAngle))
        dYPosition = dStoredY1 + dScale * (dX * Math.Sin(dAngle) + dY * Math.Cos(dAngle))
    End Sub
End Class
