Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.IO
Imports ProberController

Partial Public Class Prober
    ''' <summary>
    ''' Tests whether segment (X1,Y1)-(X2,Y2) crosses segment (A1,B1)-(A2,B2) by solving the two
    ''' lines' parametric equations. ua is the fraction along the first segment and ub the fraction
    ''' along the second. A crossing lies on both segments only when each fraction is between 0 and
    ''' 1, ends included. For (0,0)-(2,2) against (0,2)-(2,0) the denominator is -8, ua and ub are
    ''' both 0.5, and the result is True at (1,1).
    ''' </summary>
    Private Function SegmentsIntersect(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal A1 As Double, ByVal B1 As Double, ByVal A2 As Double, ByVal B2 As Double) As Boolean
        Dim ua As Double, ub As Double
        Try
            Dim denominator As Double = (B2 - B1) * (X2 - X1) - (A2 - A1) * (Y2 - Y1)
            ' A zero denominator means the lines are parallel or collinear, so even overlapping
            ' collinear segments report False here and callers must rely on their endpoint
            ' distance checks.
            If denominator = 0 Then Return False
            ' Dividing by the negated denominator gives the usual form ((X2-X1)(Y1-B1) -
            ' (Y2-Y1)(X1-A1)) / denominator.
            ub = ((X2 - X1) * (B1 - Y1) + (Y2 - Y1) * (X1 - A1)) / -denominator
            ua = ((A2 - A1) * (Y1 - B1) - (B2 - B1) * (X1 - A1)) / denominator

            Return (ub >= 0 And ub <= 1 And ua >= 0 And ua <= 1)

        Catch ex As Exception
            ' Any exception is reported as no crossing.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the shortest distance between two segments. It is zero when SegmentsIntersect
    ''' reports a crossing; otherwise it is the smallest of the distances from each segment's
    ''' endpoints to the other segment. DistToSegment is called with a point, then a segment, then
    ''' two ByRef outputs whose values are copied into the near outputs. MoveXYXYSegments also calls
    ''' this with the second segment collapsed to one point (both ends equal) to get a
    ''' point-to-segment distance, and compares every result against mdXYMinimumSpacing.
    ''' </summary>
    Private Function DistBetweenSegments( _
    ByVal X11 As Double, ByVal Y11 As Double, ByVal X12 As Double, ByVal Y12 As Double, ByVal X21 As Double, ByVal Y21 As Double, ByVal X22 As Double, ByVal Y22 As Double, _
    ByRef near_x1 As Double, ByRef near_y1 As Double, ByRef near_x2 As Double, ByRef near_y2 As Double) _
    As Double


        Try
            Dim dist As Double
            ' Starting at Double.MaxValue makes the first candidate distance always win the
            ' comparison.
            Dim D As Double = Double.MaxValue
            Dim tmp1 As Double, tmp2 As Double
            ' See if the segments intersect.
            If SegmentsIntersect( _
                X11, Y11, X12, Y12, X21, Y21, X22, Y22) Then
                near_x2 = near_x1
                near_y2 = near_y1
                Return 0
            End If

            If X11 - X12 = 0 And Y11 - Y12 = 0 Then

                If X21 - X22 = 0 And Y21 - Y22 = 0 Then
                    'error

                Else
                    ' Only the first segment has zero length here, so its point's distance to the
                    ' second segment is the whole answer and is returned at once.
                    dist = DistToSegment(X11, Y11, X21, Y21, X22, Y22, tmp1, tmp2)
                    If dist < D Then
                        D = dist
                        near_x1 = tmp1
                        near_y1 = tmp2
                        near_x2 = X11
                        near_y2 = Y11
                    End If

                    Return D
                End If
            ElseIf X21 - X22 = 0 And Y21 - Y22 = 0 Then
                ' Mirror case: only the second segment has zero length, so the distance from that
                ' point to the first segment is returned. This is the path taken by the point
                ' checks in MoveXYXYSegments such as dDist3.
                dist = DistToSegment(X21, Y21, X11, Y11, X12, Y12, tmp1, tmp2)
                If dist < D Then
                    D = dist
                    near_x1 = tmp1
                    near_y1 = tmp2
                    near_x2 = X21
                    near_y2 = Y21
                End If

                Return D
            End If
            ' See how far away the segments are at their closest.


            dist = DistToSegment(X11, Y11, X21, Y21, X22, Y22, tmp1, tmp2)
            If dist < D Then
                D = dist
                near_x1 = tmp1
                near_y1 = tmp2
                near_x2 = X11
                near_y2 = Y11
            End If

            ' For segments that do not cross, the closest pair of points always includes an
            ' endpoint of one of them, so the four endpoint-to-segment distances (one above, this
            ' one and the next two) cover every case.
            dist = DistToSegment(X12, Y12, X21, Y21, X22, Y22, tmp1, tmp2)
            If dist < D Then
                D = dist
                near_x1 = X12
                near_y1 = Y12
                near_x2 = tmp1
                near_y2 = tmp2
            End If


            dist = DistToSegment(X21, Y21, X11, Y11, X12, Y12, tmp1, tmp2)
            If dist < D Then
                D = dist
                near_x1 = tmp1
                near_y1 = tmp2
                near_x2 = X21
                near_y2 = Y21
            End If

            dist = DistToSegment(X22, Y22, X11, Y11, X12, Y12, tmp1, tmp2)
            If dist < D Then
                D = dist
                near_x1 = tmp1
                near_y1 = tmp2
                near_x2 = X22
                near_y2 = Y22
            End If


            ' D is the least of the four distances; for (0,0)-(10,0) against (5,3)-(5,8), the
            ' winner is the (5,3) endpoint at distance 3.
            Return D
        Catch ex As Exception
            ' An exception returns 0, which fails every spacing test in MoveXYXYSegments, so a
            ' failed calculation is treated as a collision.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Finds the corner of a two-leg path from the current point to the new point, writing it to
    ''' dXChange and dYChange. The first leg moves equally in X and Y (a 45 degree diagonal) until
    ''' the smaller of the two travels is used up. The second leg then runs straight along the
    ''' remaining axis. MoveXYXYSegments models each head's route as these two legs when checking
    ''' clearances.
    ''' </summary>
    Private Function FindDirectionChange(ByVal dXCurrent As Double, ByVal dYCurrent As Double, ByVal dXNew As Double, ByVal dYNew As Double, ByRef dXChange As Double, ByRef dYChange As Double) As Boolean
        Dim dXDelta As Double
        Dim dYDelta As Double

        Try
            dXDelta = Abs(dXCurrent - dXNew)
            dYDelta = Abs(dYCurrent - dYNew)
            ' Equal travel in both axes makes the whole move one diagonal, so the corner is the
            ' destination and the second leg has zero length.
            If dXDelta = dYDelta Then
                dXChange = dXNew
                dYChange = dYNew
            ElseIf dXDelta > dYDelta Then
                dYChange = dYNew
                If dXCurrent > dXNew Then
                    dXChange = dXCurrent - dYDelta
                Else
                    dXChange = dXCurrent + dYDelta
                End If
            Else
                ' Y travel dominates, so the diagonal ends on the final X; from (0,0) to (3,8) the
                ' corner is (3,3) and the second leg runs along Y.
                dXChange = dXNew
                If dYCurrent > dYNew Then
                    dYChange = dYCurrent - dXDelta
                Else
                    dYChange = dYCurrent + dXDelta
                End If
            End If

            ' Returns False only if an exception is caught; MoveXYXYSegments treats False as
            ' invalid positions.
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Moves both heads to their destinations without letting them come within mdXYMinimumSpacing
    ''' of each other. Each pass models both routes as FindDirectionChange's two legs, measures
    ''' clearances with DistBetweenSegments and checks position pairs with ValidatePositions. It
    ''' then takes the first workable plan: both heads at once, head 1 then head 2, or head 2 then
    ''' head 1, with axis-by-axis routes for the second head. If no plan works, Z goes to Base, both
    ''' heads shift in X, positions are re-read and one more pass runs.
    ''' </summary>
    Private Function MoveXYXYSegments(ByVal dX1Location As Double, ByVal dY1Location As Double, ByVal dX1Destination As Double, ByVal dY1Destination As Double _
        , ByVal dX2Location As Double, ByVal dY2Location As Double, ByVal dX2Destination As Double, ByVal dY2Destination As Double) As ProberError
        Dim bX1Change As Double
        Dim bY1Change As Double
        Dim bX2Change As Double
        Dim bY2Change As Double
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
        Dim dZ1 As Double
        Dim dZ2 As Double

        Dim iError As ProberError
        Dim bValidated As Boolean
        Dim bNeedValidatedLocation As Boolean
        Dim bMoved As Boolean
        Dim bValidChange As Boolean
        Dim bNearestChange1 As Boolean
        Dim bNearestChange2 As Boolean
        Dim bNearestChange7 As Boolean
        Dim bNearestChange8 As Boolean
        Dim bValidNew As Boolean
        Dim bZValidated As Boolean

        Dim dDist1 As Double
        Dim dDist2 As Double
        Dim dDist3 As Double
        Dim dDist4 As Double
        Dim bX2Location As Double
        Dim bX2Destination As Double
        Dim bY2Location As Double
        Dim bY2Destination As Double
        Dim bX2Corner As Double
        Dim bY2Corner As Double
        Dim dDist5 As Double
        Dim dDist6 As Double
        Dim dDist7 As Double
        Dim dDist8 As Double
        Dim dDist9 As Double
        Dim dDist10 As Double
        Dim dDist11 As Double
        Dim dDist12 As Double
        Dim dDist13 As Double
        Dim dDist14 As Double
        Dim dDist15 As Double
        Dim dDist16 As Double
        Dim dDist17 As Double
        Dim dDist18 As Double
        Dim dDist19 As Double
        Dim dDist20 As Double
        Dim dDist21 As Double
        Dim dDist22 As Double
        Dim dDist23 As Double
        Dim dDist24 As Double

        Try
            ' bMoved starts True, so a blocked first pass is allowed one lift-and-separate retry.
            ' After that retry bMoved is False, and a blocked plan then returns InvalidPositions
            ' instead of looping forever.
            bMoved = True
            ' Records whether the Z heights were saved and sent to Base, so they are saved once
            ' and restored once at the end.
            bZValidated = False
            Do
                ' If either head's corner cannot be found, the method ends with InvalidPositions.
                If FindDirectionChange(dX1Location, dY1Location, dX1Destination, dY1Destination, bX1Change, bY1Change) Then
                    If FindDirectionChange(dX2Location, dY2Location, dX2Destination, dY2Destination, bX2Change, bY2Change) Then
                        ' Each ValidatePositions call checks one pair of head positions. The pairs
                        ' are: head 1 start with head 2 corner, head 1 start with head 2
                        ' destination, both corners, head 1 corner with head 2 destination, and
                        ' head 1 corner with head 2 start. They continue with head 1 destination
                        ' with head 2 start, and finally head 1 destination with head 2 corner.
                        bValidated = ValidatePositions(dX1Location, dY1Location, bX2Change, bY2Change)
                        bValidChange = ValidatePositions(dX1Location, dY1Location, dX2Destination, dY2Destination)
                        bNearestChange1 = ValidatePositions(bX1Change, bY1Change, bX2Change, bY2Change)
                        bNearestChange2 = ValidatePositions(bX1Change, bY1Change, dX2Destination, dY2Destination)
                        bNearestChange7 = ValidatePositions(bX1Change, bY1Change, dX2Location, dY2Location)
                        bNearestChange8 = ValidatePositions(dX1Destination, dY1Destination, dX2Location, dY2Location)
                        bValidNew = ValidatePositions(bX1Change, bY1Change, bX2Change, bY2Change)
                        bNeedValidatedLocation = ValidatePositions(dX1Destination, dY1Destination, bX2Change, bY2Change)

                        ' bX2Change and bY2Change are reused below for move deltas, so the corner
                        ' is kept in bX2Corner and bY2Corner for the distance checks.
                        bX2Location = dX2Location
                        bY2Location = dY2Location
                        bX2Destination = dX2Destination
                        bY2Destination = dY2Destination
                        bX2Corner = bX2Change
                        bY2Corner = bY2Change

                        'line 2 is the path head2 makes for its final move
                        'line 1 is the path head1 makes for its move to test


                        'distance between head 1's first leg and head 2's first leg
                        dDist1 = DistBetweenSegments(dX1Location, dY1Location, bX1Change, bY1Change, bX2Location, bY2Location, bX2Corner, bY2Corner, X1, Y1, X2, Y2)

                        'distance between head 1's first leg and head 2's second leg
                        dDist2 = DistBetweenSegments(dX1Location, dY1Location, bX1Change, bY1Change, bX2Corner, bY2Corner, bX2Destination, bY2Destination, X1, Y1, X2, Y2)

                        'distance between head 1's second leg and head 2's first leg
                        dDist5 = DistBetweenSegments(bX1Change, bY1Change, dX1Destination, dY1Destination, bX2Location, bY2Location, bX2Corner, bY2Corner, X1, Y1, X2, Y2)

                        'distance between head 1's second leg and head 2's second leg
                        dDist6 = DistBetweenSegments(bX1Change, bY1Change, dX1Destination, dY1Destination, bX2Corner, bY2Corner, bX2Destination, bY2Destination, X1, Y1, X2, Y2)

                        ' The condition holds when every leg of head 1 clears every leg of head 2
                        ' by strictly more than the spacing (an exact match fails) and the
                        ' position pairs are valid. In that case both heads' full deltas go out in
                        ' one MoveXYXYDistance call.
                        If dDist1 > mdXYMinimumSpacing And dDist2 > mdXYMinimumSpacing And dDist5 > mdXYMinimumSpacing And dDist6 > mdXYMinimumSpacing _
                                And bNearestChange1 And bNearestChange2 And bNeedValidatedLocation And bNearestChange7 And bValidated Then
                            'if there is room for head1 to move to its end point then move
                            bX2Change = dX2Location - dX2Destination
                            bY2Change = dY2Destination - dY2Location
                            iError = MoveXYXYDistance(dX1Destination - dX1Location, dY1Destination - dY1Location, bX2Change, bY2Change, True, False)
                            ' Any move error stops the plan at once; the heads stay where that
                            ' move left them and the bracketed tag names the step.
                            If iError <> Prober.ProberError.None Then
                                gLastErrorInfo &= "[Move All Ok]"
                                Return iError
                            End If
                            ' bMoved stays True, so the loop ends and any Z that was sent to Base
                            ' is restored.
                            bMoved = True
                        Else
                            'head 1's legs against head 2's start, corner and end points
                            dDist3 = DistBetweenSegments(dX1Location, dY1Location, bX1Change, bY1Change, bX2Location, bY2Location, bX2Location, bY2Location, X1, Y1, X2, Y2)
                            dDist11 = DistBetweenSegments(dX1Location, dY1Location, bX1Change, bY1Change, bX2Corner, bY2Corner, bX2Corner, bY2Corner, X1, Y1, X2, Y2)
                            dDist12 = DistBetweenSegments(dX1Location, dY1Location, bX1Change, bY1Change, bX2Destination, bY2Destination, bX2Destination, bY2Destination, X1, Y1, X2, Y2)

                            dDist4 = DistBetweenSegments(bX1Change, bY1Change, dX1Destination, dY1Destination, bX2Location, bY2Location, bX2Location, bY2Location, X1, Y1, X2, Y2)
                            dDist7 = DistBetweenSegments(bX1Change, bY1Change, dX1Destination, dY1Destination, bX2Corner, bY2Corner, bX2Corner, bY2Corner, X1, Y1, X2, Y2)
                            dDist8 = DistBetweenSegments(bX1Change, bY1Change, dX1Destination, dY1Destination, bX2Destination, bY2Destination, bX2Destination, bY2Destination, X1, Y1, X2, Y2)


                            'head 2's legs against head 1's start, corner and end points
                            dDist9 = DistBetweenSegments(bX2Location, bY2Location, bX2Corner, bY2Corner, dX1Location, dY1Location, dX1Location, dY1Location, X1, Y1, X2, Y2)

                            dDist13 = DistBetweenSegments(bX2Location, bY2Location, bX2Corner, bY2Corner, bX1Change, bY1Change, bX1Change, bY1Change, X1, Y1, X2, Y2)

                            dDist14 = DistBetweenSegments(bX2Location, bY2Location, bX2Corner, bY2Corner, dX1Destination, dY1Destination, dX1Destination, dY1Destination, X1, Y1, X2, Y2)


                            dDist15 = DistBetweenSegments(bX2Corner, bY2Corner, bX2Destination, bY2Destination, dX1Location, dY1Location, dX1Location, dY1Location, X1, Y1, X2, Y2)
                            dDist16 = DistBetweenSegments(bX2Corner, bY2Corner, bX2Destination, bY2Destination, bX1Change, bY1Change, bX1Change, bY1Change, X1, Y1, X2, Y2)
                            dDist17 = DistBetweenSegments(bX2Corner, bY2Corner, bX2Destination, bY2Destination, dX1Destination, dY1Destination, dX1Destination, dY1Destination, X1, Y1, X2, Y2)

                            'head 1's X-only and Y-only legs against head 2's final location
                            dDist10 = DistBetweenSegments(dX1Location, dY1Location, dX1Destination, dY1Location, bX2Destination, bY2Destination, bX2Destination, bY2Destination, X1, Y1, X2, Y2)
                            ' dDist10 is head 1's X-only leg from its start and dDist22 the Y-only
                            ' leg that then finishes at its destination, forming the X-first
                            ' route; dDist18 and dDist21 form the Y-first route. Both routes are
                            ' checked against head 2's destination because head 1 uses them only
                            ' after head 2 has arrived.
                            dDist18 = DistBetweenSegments(dX1Location, dY1Location, dX1Location, dY1Destination, bX2Destination, bY2Destination, bX2Destination, bY2Destination, X1, Y1, X2, Y2)

                            'head 2's X-only and Y-only legs against head 1's final location
                            dDist19 = DistBetweenSegments(bX2Location, bY2Location, bX2Destination, bY2Location, dX1Destination, dY1Destination, dX1Destination, dY1Destination, X1, Y1, X2, Y2)
                            ' dDist19 with dDist24 cover head 2's X-first route, and dDist20 with
                            ' dDist23 its Y-first route. Each is checked against head 1's
                            ' destination, since head 2 takes them only after head 1 has arrived.
                            dDist20 = DistBetweenSegments(bX2Location, bY2Location, bX2Location, bY2Destination, dX1Destination, dY1Destination, dX1Destination, dY1Destination, X1, Y1, X2, Y2)
                            dDist21 = DistBetweenSegments(dX1Location, dY1Destination, dX1Destination, dY1Destination, bX2Destination, bY2Destination, bX2Destination, bY2Destination, X1, Y1, X2, Y2)
                            dDist22 = DistBetweenSegments(dX1Destination, dY1Location, dX1Destination, dY1Destination, bX2Destination, bY2Destination, bX2Destination, bY2Destination, X1, Y1, X2, Y2)

                            dDist23 = DistBetweenSegments(bX2Location, bY2Destination, bX2Destination, bY2Destination, dX1Destination, dY1Destination, dX1Destination, dY1Destination, X1, Y1, X2, Y2)
                            dDist24 = DistBetweenSegments(bX2Destination, bY2Location, bX2Destination, bY2Destination, dX1Destination, dY1Destination, dX1Destination, dY1Destination, X1, Y1, X2, Y2)

                            'head1 point to line of head 2
                            If dDist3 > mdXYMinimumSpacing And dDist4 > mdXYMinimumSpacing And (bNearestChange7 And bNearestChange8) _
                                And ((dDist14 > mdXYMinimumSpacing And dDist17 > mdXYMinimumSpacing And bNeedValidatedLocation) Or ((dDist19 > mdXYMinimumSpacing And dDist24 > mdXYMinimumSpacing) Or (dDist23 > mdXYMinimumSpacing And dDist20 > mdXYMinimumSpacing))) Then
                                'At this point head1 can make its first move without crossing head2's second move.
                                'Next, we need to determine if we can move head 2 out of the way next, but do it in the most
                                'efficient way.
                                '
                                'Next, if move of head1 does not require moving head2 first, move head1 away most efficiently.
                                iError = MoveXYXYDistance(dX1Destination - dX1Location, dY1Destination - dY1Location, 0, 0, True, False)
                                If iError <> Prober.ProberError.None Then
                                    gLastErrorInfo &= "[Move Head 1 First]"
                                    Return iError
                                End If
                                ' Head 1 has reached its destination here because its legs cleared
                                ' head 2's parked start (dDist3, dDist4) and head 2 was shown to
                                ' have a route. That route is either its corner route clearing
                                ' head 1's destination, tried first, or the X-first or Y-first
                                ' route below.
                                If dDist14 > mdXYMinimumSpacing And dDist17 > mdXYMinimumSpacing And bNeedValidatedLocation Then
                                    'the new head change and the destination are far enough away to move head 2 away next with a path independant
                                    'of head 1.
                                    bX2Change = dX2Location - dX2Destination
                                    bY2Change = dY2Destination - dY2Location
                                    ' Head 2's full delta goes out in one call while head 1 stands
                                    ' still.
                                    iError = MoveXYXYDistance(0, 0, bX2Change, bY2Change, True, False)
                                    If iError <> Prober.ProberError.None Then
                                        gLastErrorInfo &= "[Move Head 2 Second XY]"
                                        Return iError
                                    End If
                                    bMoved = True
                                ElseIf dDist19 > mdXYMinimumSpacing And dDist24 > mdXYMinimumSpacing Then
                                    'move head2 only in the X mode first
                                    bX2Change = dX2Location - dX2Destination
                                    bY2Change = dY2Destination - dY2Location
                                    ' Only the X component moves now and the Y component in the
                                    ' next call; the deltas are recomputed from the unchanged
                                    ' inputs before each call.
                                    iError = MoveXYXYDistance(0, 0, bX2Change, 0, True, False)
                                    If iError <> Prober.ProberError.None Then
                                        gLastErrorInfo &= "[Move Head 2 Second X First]"
                                        Return iError
                                    End If
                                    bX2Change = dX2Location - dX2Destination
                                    bY2Change = dY2Destination - dY2Location
                                    iError = MoveXYXYDistance(0, 0, 0, bY2Change, True, False)
                                    If iError <> Prober.ProberError.None Then
                                        gLastErrorInfo &= "[Move Head 2 Second Y Second]"
                                        Return iError
                                    End If
                                    bMoved = True

                                ElseIf dDist23 > mdXYMinimumSpacing And dDist20 > mdXYMinimumSpacing Then
                                    'move head2 only in the Y mode first
                                    bX2Change = dX2Location - dX2Destination
                                    bY2Change = dY2Destination - dY2Location
                                    ' The Y component moves first, then X, the order that dDist20
                                    ' and dDist23 cleared.
                                    iError = MoveXYXYDistance(0, 0, 0, bY2Change, True, False)
                                    If iError <> Prober.ProberError.None Then
                                        gLastErrorInfo &= "[Move Head 2 Second Y First]"
                                        Return iError
                                    End If
                                    bX2Change = dX2Location - dX2Destination
                                    bY2Change = dY2Destination - dY2Location
                                    iError = MoveXYXYDistance(0, 0, bX2Change, 0, True, False)
                                    If iError <> Prober.ProberError.None Then
                                        gLastErrorInfo &= "[Move Head 2 Second X Second]"
                                        Return iError
                                    End If
                                    bMoved = True
                                Else
                                    'can do no more product moves until both heads move up
                                    If Not bMoved Then
                                        gLastErrorInfo &= "[Move Head 1 First Invalid Locations]"
                                        Return ProberError.InvalidPositions
                                    Else
                                        If Not bZValidated Then
                                            ' The current Z heights are saved before the first
                                            ' move to Base, so the end of the method can return
                                            ' both heads to them.
                                            iError = QueryZZ(dZ1, dZ2, -1)
                                            If iError <> Prober.ProberError.None Then
                                                gLastErrorInfo &= "[Move Head 1 First Invalid Locations not Validated Query Z]"
                                                Return iError
                                            End If
                                            ' Both Z axes go to 0 in the Base slot, which the
                                            ' surrounding comments call moving the heads up,
                                            ' before the unchecked XY separation move.
                                            iError = MoveZZPosition(0, 0, ProberSlot.Base, False, False)
                                            If iError <> Prober.ProberError.None Then
                                                gLastErrorInfo &= "[Move Head 1 First Invalid Locations not Validated Move Z]"
                                                Return iError
                                            End If
                                            bZValidated = True
                                        End If


                                        ' Both heads get the same X delta of minus twice the
                                        ' spacing; with spacing 1905 that is -3810 for each head.
                                        iError = MoveXYXYDistance(-mdXYMinimumSpacing * 2, 0, -mdXYMinimumSpacing * 2, 0, True, False) 'move apart in X
                                        If iError <> Prober.ProberError.None Then
                                            gLastErrorInfo &= "[Move Head 1 First Invalid Locations not Validated Move Apart X]"
                                            Return iError
                                        End If

                                        ' The live positions overwrite the location parameters, so
                                        ' the next pass plans from where the heads really are,
                                        ' toward the same destinations; head 1 may already be at
                                        ' its destination.
                                        iError = QueryXYXY(dX1Location, dY1Location, dX2Location, dY2Location, False, -1, True)
                                        If iError <> Prober.ProberError.None Then
                                            gLastErrorInfo &= "[Move Head 1 First Invalid Locations not Validated Query XY"
                                            Return iError
                                        End If
                                        ' Forces exactly one more pass; if that pass also finds no
                                        ' plan, the Not bMoved checks return InvalidPositions.
                                        bMoved = False

                                    End If
                                End If

                            ElseIf _
                            dDist9 > mdXYMinimumSpacing And _
                            dDist15 > mdXYMinimumSpacing And _
                                (bValidated And bValidChange) Then
                                'head2 can make its first move without crossing head1's second move.

                                bX2Change = dX2Location - dX2Destination
                                bY2Change = dY2Destination - dY2Location
                                ' Head 2 goes first when its legs clear head 1's parked start
                                ' (dDist9, dDist15) and head 1's start is valid against head 2's
                                ' corner and destination. Head 1 then follows by its corner route,
                                ' or X-first, or Y-first.
                                iError = MoveXYXYDistance(0, 0, bX2Change, bY2Change, True, False)
                                If iError <> Prober.ProberError.None Then
                                    gLastErrorInfo &= "[Move Head 2 First]"
                                    Return iError
                                End If
                                ' Head 1's corner route must clear head 2's destination, where
                                ' head 2 now stands, on both legs and at head 1's corner.
                                If _
                                dDist12 > mdXYMinimumSpacing And _
                                dDist8 > mdXYMinimumSpacing And _
                                    bNearestChange2 Then
                                    'At this point, head2 can make its first move andthen head1 can go to end location safely
                                    iError = MoveXYXYDistance(dX1Destination - dX1Location, dY1Destination - dY1Location, 0, 0, True, False)
                                    If iError <> Prober.ProberError.None Then
                                        gLastErrorInfo &= "[Move Head 1 Second]"
                                        Return iError
                                    End If
                                    bMoved = True

                                ElseIf dDist10 > mdXYMinimumSpacing And dDist22 > mdXYMinimumSpacing Then
                                    'move head1 only in the X mode first
                                    iError = MoveXYXYDistance(dX1Destination - dX1Location, 0, 0, 0, True, False)
                                    If iError <> Prober.ProberError.None Then
                                        gLastErrorInfo &= "[Move Head 2 First X First]"
                                        Return iError
                                    End If
                                    iError = MoveXYXYDistance(0, dY1Destination - dY1Location, 0, 0, True, False)
                                    If iError <> Prober.ProberError.None Then
                                        gLastErrorInfo &= "[Move Head 2 First Y Second]"
                                        Return iError
                                    End If
                                    bMoved = True

                                ElseIf dDist21 > mdXYMinimumSpacing And dDist18 > mdXYMinimumSpacing Then
                                    'move head1 only in the Y mode first
                                    iError = MoveXYXYDistance(0, dY1Destination - dY1Location, 0, 0, True, False)
                                    If iError <> Prober.ProberError.None Then
                                        gLastErrorInfo &= "[Move Head 2 First Y First]"
                                        Return iError
                                    End If
                                    iError = MoveXYXYDistance(dX1Destination - dX1Location, 0, 0, 0, True, False)
                                    If iError <> Prober.ProberError.None Then
                                        gLastErrorInfo &= "[Move Head 2 First X Second]"
                                        Return iError
                                    End If
                                    bMoved = True

                                Else
                                    'can do no more moves until both heads move up
                                    If Not bMoved Then
                                        ' Reached when head 2 has already moved but no route for
                                        ' head 1 clears head 2's destination; recovery is the same
                                        ' save, send to Base, separate and re-read sequence.
                                        gLastErrorInfo &= "[Move Head 2 First Invalid locations]"
                                        Return ProberError.InvalidPositions
                                    Else
                                        If Not bZValidated Then
                                            iError = QueryZZ(dZ1, dZ2, -1)
                                            If iError <> Prober.ProberError.None Then
                                                gLastErrorInfo &= "[Move Head 2 First Invalid Locations not Validated Query Z]"
                                                Return iError
                                            End If
                                            iError = MoveZZPosition(0, 0, ProberSlot.Base, False, False)
                                            If iError <> Prober.ProberError.None Then
                                                gLastErrorInfo &= "[Move Head 2 First Invalid Locations not Validated Move Z]"
                                                Return iError
                                            End If
                                            bZValidated = True
                                        End If

                                        iError = MoveXYXYDistance(-mdXYMinimumSpacing * 2, 0, -mdXYMinimumSpacing * 2, 0, True, False) 'move apart in X
                                        If iError <> Prober.ProberError.None Then
                                            gLastErrorInfo &= "[Move Head 1 First Invalid Locations not Validated Move Apart X]"
                                            Return iError
                                        End If

                                        iError = QueryXYXY(dX1Location, dY1Location, dX2Location, dY2Location, False, -1, True)
                                        If iError <> Prober.ProberError.None Then
                                            gLastErrorInfo &= "[Move Head 1 First Invalid Locations not Validated Query XY]"
                                            Return iError
                                        End If
                                        bMoved = False

                                    End If
                                End If

                            Else
                                'no moves possible without colliding into each other
                                'the locations are invalid.
                                'Move the heads up and apart and try all again
                                If Not bMoved Then
                                    ' On the retry pass bMoved is False, so a pass where neither
                                    ' head can go first ends with InvalidPositions rather than
                                    ' separating again.
                                    gLastErrorInfo &= "[Unable to Move Head 2 First Invalid Positions]"
                                    Return ProberError.InvalidPositions
                                Else
                                    If Not bZValidated Then
                                        ' Same save-and-send-to-Base step as in the branches
                                        ' above, done at most once per call.
                                        iError = QueryZZ(dZ1, dZ2, -1)
                                        If iError <> Prober.ProberError.None Then
                                            gLastErrorInfo &= "[Unable to Move Head 2 First Query Z"
                                            Return iError
                                        End If
                                        iError = MoveZZPosition(0, 0, ProberSlot.Base, False, False)
                                        If iError <> Prober.ProberError.None Then
                                            gLastErrorInfo &= "[Unable to Move Head 2 First Move Z"
                                            Return iError
                                        End If
                                        bZValidated = True
                                    End If
                                    ' Same separating X move of minus twice the spacing for both
                                    ' heads.
                                    iError = MoveXYXYDistance(-mdXYMinimumSpacing * 2, 0, -mdXYMinimumSpacing * 2, 0, True, False)
                                    If iError <> Prober.ProberError.None Then
                                        gLastErrorInfo &= "[Unable to Move Head 2 First Move apart X"
                                        Return iError
                                    End If

                                    iError = QueryXYXY(dX1Location, dY1Location, dX2Location, dY2Location, False, -1, True)
                                    If iError <> Prober.ProberError.None Then
                                        gLastErrorInfo &= "[Unable to Move Head 2 First Query XY"
                                        Return iError
                                    End If
                                    bMoved = False
                                End If

                            End If

                        End If
                    Else
                        ' Head 2's corner could not be computed, which FindDirectionChange reports
                        ' only when an exception is caught.
                        Return ProberError.InvalidPositions
                    End If
                Else
                    Return ProberError.InvalidPositions
                End If
            Loop While bMoved = False 'bMoved will be set to true when we're able to move everything to the destination
            ' Z is restored only if it was sent to Base, and only after the final XY moves. The
            ' heights used are the ones saved before that first move.
            If bZValidated Then
                iError = MoveZZPosition(dZ1, dZ2, ProberSlot.Base, False, False)
                If iError <> Prober.ProberError.None Then
                    gLastErrorInfo &= "[Move Zs up at end]"
                    Return iError
                End If
            End If
        Catch ex As Exception
            ' An exception replaces, rather than appends to, the error tags gathered so far.
            gLastErrorInfo = "Move XYXY Segments Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Maps a head 2 coordinate into head 1's frame in place: X is mirrored about the X offset and
    ''' Y is shifted by the Y offset. The probe offsets are used when bProbe is True. With offsets
    ''' 1000 and 50, (300, 20) becomes (700, 70). Always returns True.
    ''' </summary>
    Public Function ConvertXY2ToXY1(ByRef dX As Double, ByRef dY As Double, Optional ByVal bProbe As Boolean = False) As Boolean
        If bProbe Then
            dX = mdOffsetDeltaProbeX - dX
            dY = dY + mdOffsetDeltaProbeY
        Else
            dX = mdOffsetDeltaX - dX
            dY = dY + mdOffsetDeltaY
        End If

        Return True
    End Function
    ''' <summary>
    ''' Maps a head 1 coordinate into head 2's frame in place: X is mirrored about the X offset and
    ''' the Y offset is subtracted from Y. The probe offsets are used when bProbe is True. With offsets
    ''' 1000 and 50, (700, 70) becomes (300, 20). Always returns True.
    ''' </summary>
    Public Function ConvertXY1ToXY2(ByRef dX As Double, ByRef dY As Double, Optional ByVal bProbe As Boolean = False) As Boolean
        If bProbe Then
            dX = mdOffsetDeltaProbeX - dX
            dY = dY - mdOffsetDeltaProbeY
        Else
            dX = mdOffsetDeltaX - dX
            dY = dY - mdOffsetDeltaY
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes only while tsStream is set; with no stream the message is dropped without error.
    ''' </summary>
    Private Sub WriteString(ByVal sMessage As String)
        If Not tsStream Is Nothing Then
            tsStream.WriteLine(sMessage & vbNewLine)
        End If
    End Sub

    ''' <summary>
    ''' Copies a local file to the controller's memory card under sSDFileName, but only for the
    ''' prober types listed; any other type returns None without writing. A nonzero controller code
    ''' is passed to HarwareErrorText and reported as Hardware.
    ''' </summary>
    Public Function WriteFile(ByVal sFilePath As String, ByVal sSDFileName As String) As ProberError
        Select Case ptProber
            Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                Dim mError As ProberController.clsProberController.ErrorCode
                mError = pcProber.SDWriteFile(sFilePath, sSDFileName)
                If mError <> 0 Then
                    HarwareErrorText(mError)
                    Return ProberError.Hardware
                End If
        End Select

        Return ProberError.None
    End Function


    ''' <summary>
    ''' Stores the offsets used by ConvertXY2ToXY1 and ConvertXY1ToXY2; the probe pair is the one
    ''' used when their bProbe argument is True. Until this runs, the conversions use whatever
    ''' values the fields hold.
    ''' </summary>
    Public Sub SetOffetDeltas( _
    ByVal dX As Double, _
    ByVal dY As Double, _
    ByVal dZ As Double, _
    ByVal dProbeX As Double, _
    ByVal dProbeY As Double _
    )
        mdOffsetDeltaX = dX
        mdOffsetDeltaY = dY
        mdOffsetDeltaZ = dZ
        mdOffsetDeltaProbeX = dProbeX
        mdOffsetDeltaProbeY = dProbeY
    End Sub

    ''' <summary>
    ''' Selects a spacing preset: indexes 0 to 3 give decreasing minimum spacings, and any other
    ''' index falls back to index 0. The spacing is the clearance MoveXYXYSegments requires to be
    ''' strictly exceeded, and twice it is the size of the separating X move. With index 2,
    ''' clearances must exceed 863 and the separating move is -1726.
    ''' </summary>
    Public Sub SetMinimumSpacing( _
   ByVal iSpacingIndex As Integer _
   )
        Select Case iSpacingIndex
            Case 0
                mdXYMinimumSpacing = 1905
                mdXYMaximumCrossover = 1270
            Case 1
                mdXYMinimumSpacing = 1143
                mdXYMaximumCrossover = 635
            Case 2
                mdXYMinimumSpacing = 863
                mdXYMaximumCrossover = 495
            Case 3
                mdXYMinimumSpacing = 432
                mdXYMaximumCrossover = 305
            Case Else
                mdXYMinimumSpacing = 1905
                mdXYMaximumCrossover = 1270
        End Select

    End Sub
    ''' <summary>
    ''' Applies the same presets as SetMinimumSpacing, so calling it also changes the spacing used
    ''' by later moves, then returns the chosen spacing; an index of 7 falls back to 1905.
    ''' </summary>
    Public Function GetMinimumSpacing( _
  ByVal iSpacingIndex As Integer _
  ) As Double
        Select Case iSpacingIndex
            Case 0
                mdXYMinimumSpacing = 1905
                mdXYMaximumCrossover = 1270
            Case 1
                mdXYMinimumSpacing = 1143
                mdXYMaximumCrossover = 635
            Case 2
                mdXYMinimumSpacing = 863
                mdXYMaximumCrossover = 495
            Case 3
                mdXYMinimumSpacing = 432
                mdXYMaximumCrossover = 305
            Case Else
                mdXYMinimumSpacing = 1905
                mdXYMaximumCrossover = 1270
        End Select
        Return mdXYMinimumSpacing

    End Function

    ''' <summary>
    ''' Copies the X, Y and Z default offsets into the arguments; no probe defaults are kept.
    ''' </summary>
    Public Sub GetOffetDeltaDefaults( _
    ByRef dX As Double, _
      ByRef dY As Double, _
      ByRef dZ As Double _
      )
        dX = mdXOffsetDeltaDefault
        dY = mdYOffsetDeltaDefault
        dZ = mdZOffsetDeltaDefault

    End Sub


End Class
