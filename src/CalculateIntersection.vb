''' <summary>
''' Splits a polyline into the stretches that lie outside a region, and builds random point lists.
''' calculateIntersections first copies every point into one piece. It then walks each segment. If
''' the segment's bounding box, grown by the line width, touches the region, the segment is sampled
''' by interpolatePoints. A sample that enters the region ends the current piece at that point, and
''' the rest becomes a new piece. A sample that leaves trims that new piece so it starts at the exit
''' point. A piece still inside at the end is emptied. createPoints makes random polylines in the
''' same list-of-lists shape.
''' </summary>
Module CalculateIntersection
    Public Function calculateIntersections(ByVal currPts As List(Of Point), _
            ByVal reg As Region, ByVal lineWidth As Single) As List(Of List(Of Point))
        ' A single point yields one list holding it only when it lies outside the region;
        ' otherwise that one list is empty.
        If currPts.Count = 1 Then
            Dim returnValue As New List(Of List(Of Point))
            returnValue.Add(New List(Of Point))
            If reg.IsVisible(currPts(0)) = True Then Return returnValue
            returnValue(0).Add(currPts(0))
            Return returnValue
        ElseIf currPts.Count = 0 Then
            Dim returnValue As New List(Of List(Of Point))
            returnValue.Add(New List(Of Point))
            Return returnValue
        End If
        'start of algorithm

        Dim segmentBox As Rectangle
        Dim delta As Size : delta.Width = 0 : delta.Height = 0
        Dim pt1 As Point : pt1.X = 0 : pt1.Y = 0

        Dim pieces As New List(Of List(Of Point))
        pieces.Add(New List(Of Point))
        Dim insideRegion As Boolean = False
        Dim i As Integer = 0
        ' The starting state decides whether the first crossing found is an entry or an exit.
        If reg.IsVisible(currPts(0)) = True Then insideRegion = True
        ' Pieces are cut out of this full copy, so the last piece always ends with the remaining
        ' tail of currPts.
        pieces(pieces.Count - 1).AddRange(currPts)
        While i <= currPts.Count - 2
            delta.Width = Math.Abs(currPts(i).X - currPts(i + 1).X)
            delta.Height = Math.Abs(currPts(i).Y - currPts(i + 1).Y)
            ' Horizontal or vertical segments would give a zero-sized box, so each side is made at
            ' least 1.
            If delta.Width = 0 Then delta.Width = 1
            If delta.Height = 0 Then delta.Height = 1
            pt1 = currPts(i)
            If pt1.X > currPts(i + 1).X Then pt1.X = currPts(i + 1).X
            If pt1.Y > currPts(i + 1).Y Then pt1.Y = currPts(i + 1).Y
            ' Inflate takes whole pixels, so lineWidth*2+0.5 is converted to Integer before
            ' growing each side; segments whose box misses the region skip sampling.
            segmentBox = New Rectangle(pt1, delta) : segmentBox.Inflate(lineWidth * 2 + 0.5, lineWidth * 2 + 0.5)
            If reg.IsVisible(segmentBox) Then
                For Each pt In interpolatePoints(currPts(i), currPts(i + 1))
                    If insideRegion = False AndAlso reg.IsVisible(pt) Then
                        ' The piece always ends with currPts(i + 1) onwards, so currPts(i) is found by
                        ' counting from the end; a search could stop at an earlier copy of the point.
                        Dim enterIndex As Integer = pieces(pieces.Count - 1).Count - currPts.Count + i
                        ' Clamping keeps the Insert index at 1 or more.
                        If enterIndex = -1 Then enterIndex = 0
                        pieces(pieces.Count - 1).Insert(enterIndex + 1, pt)
                        ' With 5 points, i = 2 and a full 5-item piece, enterIndex is 5 - 5 + 2 =
                        ' 2, so the new piece starts at the entry point followed by currPts(3)
                        ' onward.
                        Dim rest As List(Of Point) = pieces(pieces.Count - 1).GetRange(enterIndex + 1, pieces(pieces.Count - 1).Count - enterIndex - 1)
                        pieces.Add(rest)
                        ' This removes the tail copied into the new piece, so the old piece now
                        ' ends at the entry point.
                        pieces(pieces.Count - 2).RemoveRange(enterIndex + 2, pieces(pieces.Count - 1).Count - 1)
                        insideRegion = True

                    ElseIf insideRegion = True AndAlso reg.IsVisible(pt) = False Then
                        ' This indexes currPts(i + 1) in the last piece, counting from its end as
                        ' on entry.
                        Dim leaveIndex As Integer = pieces(pieces.Count - 1).Count - currPts.Count + i + 1
                        If leaveIndex = -1 Then leaveIndex = 0
                        ' Everything before currPts(i + 1), which is the stretch inside the
                        ' region, is dropped, and the exit point becomes the piece's start.
                        pieces(pieces.Count - 1).RemoveRange(0, leaveIndex)
                        pieces(pieces.Count - 1).Insert(0, pt)
                        insideRegion = False
                    End If
                Next
            End If
            i += 1
        End While
        ' The piece is emptied, not removed, so the result keeps a trailing empty list.
        If insideRegion = True Then pieces(pieces.Count - 1).RemoveRange(0, pieces(pieces.Count - 1).Count) : insideRegion = False

        Return pieces
    End Function

    Private Function interpolate(ByVal pt1 As Point, ByVal pt2 As Point) As Point()
        Dim returnValue As New List(Of Point)
        If pt1 = pt2 Then returnValue.Add(pt1) : Return returnValue.ToArray
        Dim slope As Single
        If pt1.X = pt2.X Then
            'line to be drawn is vertical
            returnValue.Add(pt1)
            ' The Step is the sign of the Y difference, so the loop runs up or down toward pt2.
            For i As Integer = pt1.Y To pt2.Y Step (pt2.Y - pt1.Y) / Math.Abs(pt2.Y - pt1.Y)
                returnValue.Add(New Point(pt1.X, i))
            Next
        Else
            slope = (pt2.Y - pt1.Y) / (pt2.X - pt1.X)
            For x1 As Integer = pt1.X To pt2.X Step (pt2.X - pt1.X) / Math.Abs(pt2.X - pt1.X)
                returnValue.Add(New Point(x1, (x1 - pt1.X) * slope + pt1.Y))

            Next
            Dim i As Integer = 0
            While i <= returnValue.Count - 2
                ' After stepping X by one, a Y jump of 2 or more between neighbours means a steep
                ' line, so extra points are inserted between them.
                If Math.Abs(returnValue(i).Y - returnValue(i + 1).Y) >= 2 Then
                    Dim yDiv As Integer = (returnValue(i + 1).Y - returnValue(i).Y) / Math.Abs(returnValue(i).Y - returnValue(i + 1).Y)
                    For y1 As Integer = returnValue(i).Y To (returnValue(i + 1).Y - returnValue(i).Y) / 2 Step yDiv
                        returnValue.Insert(i + 1, New Point(returnValue(i).X, y1))
                        i += 1
                    Next
                    For y2 As Integer = (returnValue(i + 1).Y - returnValue(i).Y) / 2 To returnValue(i + 1).Y Step yDiv
                        returnValue.Insert(i + 1, New Point(returnValue(i + 1).X, y2))
                        i += 1
                    Next
                End If
                i += 1
            End While

        End If
        Return returnValue.ToArray
    End Function

    ''' <summary>
    ''' The method bisects the segment until neighbouring points are at most delta apart. For (0,0)
    ''' to (8,0) it gives 0, 2, 4, 6 and 8 on X.
    ''' </summary>
    Private Function interpolatePoints(ByVal pt1 As Point, ByVal pt2 As Point, Optional ByVal delta As Double = 2) As List(Of Point)
        Dim i As Integer = 0
        Dim returnValue As New List(Of Point)
        returnValue.Add(pt1)
        returnValue.Add(pt2)
        While i <= returnValue.Count - 2
            ' Squared distances are compared, which avoids a square root; identical points never
            ' get a midpoint.
            If (returnValue(i).Y - returnValue(i + 1).Y) ^ 2 + (returnValue(i).X - returnValue(i + 1).X) ^ 2 > delta ^ 2 Then
                returnValue.Insert(i + 1, New Point((returnValue(i).X + returnValue(i + 1).X) * 0.5, (returnValue(i).Y + returnValue(i + 1).Y) * 0.5))
                ' The index steps back so the pair ending at the new midpoint is checked again.
                i -= 1
            End If
            i += 1
        End While
        Return returnValue
    End Function

    Public Function createPoints(ByVal numberOfMarks As Integer, ByVal ptsPerMark As Integer, ByVal maxWidth As Integer, ByVal maxHeight As Integer) As List(Of List(Of Point))
        Dim myptlist As New List(Of List(Of Point)) : Dim myRand As New Random
        For i As Integer = 0 To numberOfMarks - 1
            myptlist.Add(New List(Of Point))
            For j As Integer = 0 To ptsPerMark - 1
                ' Random.Next(max) returns 0 to max - 1, so every point falls inside a maxWidth by
                ' maxHeight area.
                myptlist(myptlist.Count - 1).Add(New Point(myRand.Next(maxWidth), myRand.Next(maxHeight)))
            Next
        Next
        Return myptlist
    End Function
End Module
