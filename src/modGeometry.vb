Imports System.Drawing

Module modGeometry
    Const C_RADIUS_EARTH_KM As Double = 6371.1 'Earth's radius in kilometers
    Const C_RADIUS_EARTH_MI As Double = 3958.82 'Earth's radius in miles
    Const C_PI As Double = 3.14159265358979 'Geez, what could C_PI be!?

    Friend Function GreatCircleDistance(ByVal Latitude1 As Double, _
ByVal Longitude1 As Double, _
ByVal Latitude2 As Double, _
ByVal Longitude2 As Double, _
ByVal ValuesAsDecimalDegrees As Boolean, _
ByVal ResultAsMiles As Boolean) As Double
        'This function was composed after studying the information at http:'mathforum.org/dr.math/faq/faq.sphere.html
        'Introductory variables
        Dim tmpDelta As Double
        Dim tmpPointLat1 As Double
        Dim tmpPointLat2 As Double
        Dim tmpPointLong1 As Double
        Dim tmpPointLong2 As Double

        'Mathematics requires radians for all trig operations
        'Collect correction factor to convert from decimal degrees to radians
        If ValuesAsDecimalDegrees Then
            tmpDelta = 1
        Else
            tmpDelta = 24
        End If
        'Grab latitude values and convert from degrees to radians
        tmpPointLat1 = Latitude1 * tmpDelta
        tmpPointLong1 = Longitude1 * tmpDelta
        tmpPointLat2 = Latitude2 * tmpDelta
        tmpPointLong2 = Longitude2 * tmpDelta
        'Convert to radians for eventual trigonometry
        tmpPointLat1 = (tmpPointLat1 / 180) * C_PI
        tmpPointLat2 = (tmpPointLat2 / 180) * C_PI
        tmpPointLong1 = (tmpPointLong1 / 180) * C_PI
        tmpPointLong2 = (tmpPointLong2 / 180) * C_PI
        'Mathematics...
        Dim tmpMath As Double
        ' Example: two points on the equator 1 degree apart give 2 * ArcSin(Sin(0.5 degrees)) =
        ' 0.017453 radians, about 111.2 km or 69.1 miles.
        tmpMath = 2 * ArcSin(Math.Sqrt((Math.Pow(Math.Sin((tmpPointLat1 - tmpPointLat2) / 2), 2)) + (Math.Cos(tmpPointLat1) * Math.Cos(tmpPointLat2) * (Math.Pow(Math.Sin((tmpPointLong1 - tmpPointLong2) / 2), 2)))))

        If ResultAsMiles Then
            Return tmpMath * C_RADIUS_EARTH_MI 'Miles
        Else
            Return tmpMath * C_RADIUS_EARTH_KM 'Kilometers
        End If
    End Function
    ''' <summary>
    ''' At X = 1 the divisor is 0, X / 0 is positive infinity, and Atan returns pi/2. Above 1, Sqrt
    ''' gives NaN.
    ''' </summary>
    Friend Function ArcSin(ByVal X As Double) As Double
        ArcSin = Math.Atan(X / Math.Sqrt(-X * X + 1))
    End Function


    ''' <summary>
    ''' Each point is paired only with the next one, so the closing edge counts only when the last
    ''' point repeats the first. Example: (0,0),(2,0),(2,2),(0,2),(0,0) sums X = Y = 24 with area 4,
    ''' so the centroid is 24 / (6 * 4) = 1 on both axes, i.e. (1,1).
    ''' </summary>
    Public Function FindCentroid(ByVal points() As PointF) As PointF
        ' Initialize the accumulators.
        Dim X As Double = 0
        Dim Y As Double = 0
        Dim signed_area As Double = 0

        ' Accumulate factors.
        Dim i As Integer
        For i = 0 To points.Length - 2
            Dim factor As Double
            factor = _
                points(i).X * points(i + 1).Y - _
                points(i + 1).X * points(i).Y
            X += (points(i).X + points(i + 1).X) * factor
            Y += (points(i).Y + points(i + 1).Y) * factor
        Next i

        ' Get the area.
        signed_area = GetArea2(points)
        ' Compute the centroid.
        X /= 6 * signed_area
        Y /= 6 * signed_area

        ' If the centroid's X coordinate came out negative,
        ' reverse the centroid's coordinates.
        If X < 0 Then
            ' GetArea2 returns an unsigned area, so for the opposite winding both coordinates come
            ' out negated. Flipping them back assumes the true centroid has a positive X. A zero
            ' area gives infinity or NaN above.
            X = -X
            Y = -Y
        End If

        ' Return the result.
        Return New PointF(X, Y)
    End Function


    ' Sum the angles from each point to our test point.
    ' If the sum is +/-360, the point is inside the polygon.
    Public Function PointInPolygon(ByVal points() As PointF, ByVal X As Double, ByVal Y As Double) As Boolean
        ' The first call closes the ring from the last point to the first, so the ring needs no
        ' repeated closing point.
        Dim numPoints As Integer = points.Length - 1
        Dim Angle As Double = GetAngle( _
            points(numPoints).X, points(numPoints).Y, _
            X, Y, _
            points(0).X, points(0).Y)
        Dim N As Integer
        For N = 0 To numPoints - 1
            Angle = Angle + GetAngle( _
                points(N).X, points(N).Y, _
                X, Y, _
                points(N + 1).X, points(N + 1).Y)
        Next N

        ' The angle should either be 0 for points outside
        ' the polygon, or +/- 2*pi for points inside the polygon.
        Return (Math.Abs(Angle) > 0.000001)
    End Function

    ' Return True if the polygon is oriented clockwise.
    Public Function PolygonIsOrientedClockwise( _
        ByVal points() As PointF) As Boolean
        Return (SignedPolygonArea(points) < 0)
    End Function

    ' If the polygon seems to be oriented counterclockwise,
    ' reverse the points.
    Private Sub OrientPolygonClockwise(ByVal points() As PointF)
        ' Reverses the caller's array in place, because an array passed ByVal still refers to the
        ' same elements.
        If Not PolygonIsOrientedClockwise(points) Then _
            Array.Reverse(points)
    End Sub

    ' Return the polygon's area in "square units."
    Public Function PolygonArea(ByVal points() As PointF) As Double
        Return Math.Abs(SignedPolygonArea(points))
    End Function

    ' Return the polygon's area in "square units."
    ' The value will be negative if the polygon is
    ' oriented clockwise.
    Private Function SignedPolygonArea(ByVal OriginalPoints() As PointF) As Double
        ' Add the first point to the end.
        Dim numPoints As Integer = OriginalPoints.Length
        ' Works on a copy with one extra slot for the closing point, so the caller's array is left
        ' unchanged.
        Dim points(numPoints) As PointF
        Array.Copy(OriginalPoints, points, numPoints)
        points(numPoints) = points(0)

        ' Get the areas.
        Dim area As Double = 0
        Dim i As Integer
        ' For (0,0),(2,0),(2,2),(0,2), only the edge (2,2)->(0,2) contributes: (0-2)*(2+2)/2 = -4.
        ' That order therefore counts as clockwise here, matching Y growing downward.
        For i = 0 To numPoints - 1
            area += _
                (points(i + 1).X - points(i).X) * _
                (points(i + 1).Y + points(i).Y) / 2
        Next i

        ' Return the result.
        Return area
    End Function
    ''' <summary>
    ''' Shoelace formula with the last point wrapping to the first, returned unsigned as Single. For
    ''' (0,0),(2,0),(2,2),(0,2) the two sums are 8 and 0, giving 4. An empty array gives 0, and so
    ''' does any exception.
    ''' </summary>
    Function GetArea2(ByVal argPnts() As PointF) As Single
        Dim intLoopCount As Integer
        Dim LoopCount1 As Double
        Dim LoopCount2 As Double
        Dim i As Integer
        Try
            intLoopCount = argPnts.Length
            For i = 0 To intLoopCount - 1
                If i < intLoopCount - 1 Then
                    LoopCount1 = LoopCount1 + (argPnts(i).X * argPnts(i + 1).Y)
                Else
                    LoopCount1 = LoopCount1 + (argPnts(i).X * argPnts(0).Y)
                End If

            Next i

            For i = 0 To intLoopCount - 1
                If i < intLoopCount - 1 Then
                    LoopCount2 = LoopCount2 + (argPnts(i + 1).X * argPnts(i).Y)
                Else
                    LoopCount2 = LoopCount2 + (argPnts(0).X * argPnts(i).Y)
                End If
            Next i

            Return Math.Abs((LoopCount1 - LoopCount2) / 2)
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ' Return True if the polygon is convex.
    Public Function PolygonIsConvex(ByVal points() As PointF) As Boolean
        ' For each set of three adjacent points, A, B, C,
        ' find the cross product AB x BC. If the sign of
        ' all the cross products is the same, the angles
        ' are all positive or negative (depending on the
        ' order in which we visit them) so the polygon
        ' is convex.
        Dim Got_Neg As Boolean = False
        Dim Got_Pos As Boolean = False
        Dim numPoints As Integer = points.Length
        Dim B As Integer
        Dim C As Integer
        Dim cross_product As Single
        ' Zero cross products from collinear points set neither flag. The Mod wrap makes the last
        ' two corners use points 0 and 1.
        For A As Integer = 0 To numPoints - 1
            B = (A + 1) Mod numPoints
            C = (B + 1) Mod numPoints

            cross_product = _
                CrossProductLength(points(A).X, points(A).Y, _
                points(B).X, points(B).Y, _
                points(C).X, points(C).Y)
            If cross_product < 0 Then
                Got_Neg = True
            ElseIf cross_product > 0 Then
                Got_Pos = True
            End If
            If Got_Neg And Got_Pos Then Return False
        Next A

        ' If we got this far, the polygon is convex.
        Return True
    End Function

    ' Return the cross product AB x BC.
    ' The cross product is a vector perpendicular to AB
    ' and BC having length |AB| * |BC| * Sin(theta) and
    ' with direction given by the right-hand rule.
    ' For two vectors in the X-Y plane, the result is a 
    ' vector with X and Y components 0 so the Z component 
    ' gives the vector's length and direction.
    Public Function CrossProductLength(ByVal Ax As Double, _
 ByVal Ay As Double, _
 ByVal Bx As Double, _
 ByVal By As Double, _
 ByVal Cx As Double, _
 ByVal Cy As Double) As Double
        ' Get the vectors' coordinates.
        Dim BAx As Double = Ax - Bx
        ' Both vectors start at B. For A(1,0), B(0,0), C(0,1) the result is 1, and swapping A and
        ' C gives -1.
        Dim BAy As Double = Ay - By
        Dim BCx As Double = Cx - Bx
        Dim BCy As Double = Cy - By

        ' Calculate the Z coordinate of the cross product.
        Return BAx * BCy - BAy * BCx
    End Function

    ' Return the dot product BA * BC.
    Private Function DotProduct(ByVal Ax As Double, _
 ByVal Ay As Double, _
 ByVal Bx As Double, _
 ByVal By As Double, _
 ByVal Cx As Double, _
 ByVal Cy As Double) As Double
        ' Get the vectors' coordinates.
        Dim BAx As Double = Ax - Bx
        Dim BAy As Double = Ay - By
        Dim BCx As Double = Cx - Bx
        Dim BCy As Double = Cy - By

        ' Calculate the dot product.
        Return BAx * BCx + BAy * BCy
    End Function

    ' Return the angle ABC.
    ' Return a value between PI and -PI.
    ' Note that the value is the opposite of what you expect 
    ' because the Y coordinates increase downward.
    Public Function GetAngle(ByVal Ax As Double, _
 ByVal Ay As Double, _
 ByVal Bx As Double, _
 ByVal By As Double, _
 ByVal Cx As Double, _
 ByVal Cy As Double) As Double
        ' Get the dot product.
        Dim dot_product As Double = DotProduct(Ax, Ay, Bx, By, Cx, Cy)

        ' Get the cross product.
        Dim cross_product As Double = CrossProductLength(Ax, Ay, Bx, By, Cx, Cy)

        ' Calculate the angle.
        Return Math.Atan2(cross_product, dot_product)
    End Function

#Region "Ear Triangulation"
    ' Find an "ear" of the polygon.
    ' An "ear" is a triangle formed by three adjacent points
    ' such that no other point of the polygon lies inside
    ' the ear.
    Private Sub FindEar(ByRef points() As PointF, ByRef A As Integer, ByRef B As Integer, ByRef C As Integer)
        ' Get ready.
        Dim numPoints As Integer = points.Length - 1

        ' Find an ear.
        For A = 0 To numPoints
            ' Get the point indexes B and C to make the
            ' numbers A, B, and C refer to adjacent points.
            B = A + 1
            ' Indexes wrap, so the last two candidates use point 0 first as C and then as B.
            If B > numPoints Then B = 0
            C = B + 1
            If C > numPoints Then C = 0

            ' FormsEar rejects corners whose angle ABC is positive, which relies on the clockwise
            ' order set in Triangulate.
            If FormsEar(points, A, B, C) Then Exit Sub
        Next A

        ' We should never get here.
        System.Diagnostics.Debugger.Break()
    End Sub

    ' Return True if triangle ABC is an ear.
    Private Function FormsEar(ByVal points() As PointF, _
 ByVal A As Integer, ByVal B As Integer, ByVal C As Integer) As Boolean
        ' See if the angle ABC is concave.
        If GetAngle(points(A).X, points(A).Y, _
            points(B).X, points(B).Y, _
            points(C).X, points(C).Y) > 0 Then Return False

        ' See if triangle ABC contains any of the other
        ' polygon points.
        Dim tri_points(2) As PointF
        tri_points(0) = points(A)
        tri_points(1) = points(B)
        tri_points(2) = points(C)
        For p As Integer = 0 To points.Length - 1
            If p <> A And p <> B And p <> C Then
                If PointInPolygon(tri_points, points(p).X, points(p).Y) Then Return False
            End If
        Next p

        ' This is an ear.
        Return True
    End Function

    ' Remove an ear from the polygon.
    ' On input, triangles points are indexes into the
    ' points array. On output, they are reversed to
    ' give the points' positions in the array when the
    ' ear is removed.
    Private Sub RemoveEar(ByRef points() As PointF, ByRef triangles() As Triangle)
        ' Find an ear.
        Dim A As Integer
        Dim B As Integer
        Dim C As Integer
        FindEar(points, A, B, C)

        ' Create a new triangle.
        ReDim Preserve triangles(triangles.Length)
        ' Only the ear tip B is removed, so each call shrinks the polygon by one point and adds
        ' one triangle. PointF is a structure, so the triangle holds copies of the points.
        triangles(triangles.Length - 1) = New Triangle( _
            points(A), points(B), points(C))

        ' Remove the corresponding point from the polygon.
        RemovePointFromArray(points, B)
    End Sub

    ' Remove a point from an array of points.
    Private Sub RemovePointFromArray(ByRef points() As PointF, ByVal target As Integer)
        ' Shifts the tail left over target, then drops the last slot: [P0,P1,P2,P3] with target 1
        ' becomes [P0,P2,P3].
        Array.Copy(points, target + 1, points, target, _
            points.Length - target - 1)
        ReDim Preserve points(points.Length - 2)
    End Sub
    Public Class Triangle
        Public Points(2) As PointF

        Public Sub New(ByVal p0 As PointF, ByVal p1 As PointF, ByVal p2 As PointF)

            Points(0) = p0
            Points(1) = p1
            Points(2) = p2
        End Sub
    End Class
    ''' <summary>
    ''' An n-point polygon yields n - 2 triangles. At least three points are needed, because the
    ''' final triangle reads work_points(0) to work_points(2).
    ''' </summary>
    Public Function Triangulate(ByVal points() As PointF) As Triangle()
        ' Copy the points.
        Dim work_points(points.Length - 1) As PointF
        ' Copied so that the clockwise reversal does not reorder the caller's array.
        Array.Copy(points, work_points, points.Length)

        ' Orient the points clockwise.
        OrientPolygonClockwise(work_points)

        ' Create the triangle array.
        Dim triangles() As Triangle = New Triangle(-1) {}

        ' Repeatedly remove ears.
        Do While work_points.Length > 3
            RemoveEar(work_points, triangles)
        Loop

        ' Add the last triangle to our array.
        ReDim Preserve triangles(triangles.Length)
        triangles(triangles.Length - 1) = _
            New Triangle(work_points(0), work_points(1), work_points(2))

        Return triangles
    End Function
#End Region


    Friend Function GetPerp(ByRef RetX As Double, ByRef RetY As Double, ByVal LinePt1 As PointF, ByVal LinePt2 As PointF, ByVal PickPt As PointF) As Boolean
        ' Returns the x and y coordinates of the perpendicular point on the Line Pt1/Pt2 from the Pick Point
        Dim YInt1 As Double, slope1 As Double, YInt2 As Double, slope2 As Double
        ' A line whose X values differ by less than 0.01 is treated as vertical, while horizontal
        ' needs exactly equal Y. Example: line (0,0)-(2,2) and pick point (0,2) give slopes 1 and
        ' -1, intercepts 0 and 2, and a foot at (1,1).
        Try
            ' First get slope of line
            If Math.Abs(LinePt1.X - LinePt2.X) < 0.01 Then
                ' Slope is very close to vertical
                RetX = LinePt1.X
                RetY = PickPt.Y
                Return True
            End If
            If LinePt1.Y = LinePt2.Y Then
                ' Slope is horizontal
                RetX = PickPt.X
                RetY = LinePt1.Y
                Return True
            End If
            ' Get the slope of the first line
            slope1 = (LinePt1.Y - LinePt2.Y) / (LinePt1.X - LinePt2.X)
            ' Determine slope of line perpindicular to given line
            slope2 = -1 / slope1
            ' Determine y intercepts for both lines
            YInt1 = LinePt1.Y - (slope1 * (LinePt1.X))
            YInt2 = PickPt.Y - (slope2 * (PickPt.X))
            ' The point where they cross is the perpendicular point on original line
            RetX = (YInt1 - YInt2) / (slope2 - slope1)
            RetY = (slope1 * RetX) + YInt1
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Friend Function PickPointLeft(ByVal argPickPt As PointF, ByVal argStartPt As PointF, ByVal argPerpPt As PointF) As Boolean
        ' Returns true if pick point is on the left of the vector argStartPt x argPerpPt
        ' Algorithm based on Schaumm's Differential Equations that determines
        '    eq to a line L = A + (B - A)t ; where L is any point on the line between
        '    points A and B (A and B are class level Point structures), t being a scaling factor that
        '    determines whether the point is left or right of the line
        ' t = (Px - Ax)(By - Ay) - (Py - Ay)(Bx - Ax) / (Bx - Ax)^2 + (By - Ay)^2
        ' The denominator of the eq is just the delta of the squares of the distance between the
        ' points A and B.  It will always be greater than zero. Therefore we only need to check the
        ' Numerator--if it is > 0 then the point is to the left--I believe it has to do with the
        ' sign at point (Bx - Ax, By - Ay) on the unit circle.
        Dim ABx, ABy, APx, APy As Double
        Try
            ' Get the delta between each of the passed points
            ABx = argPerpPt.X - argStartPt.X
            ABy = argPerpPt.Y - argStartPt.Y
            ' AP starts at argPerpPt, the perpendicular foot, not at argStartPt. It is expected to
            ' lie at right angles to AB, so only the signs of its components decide the side.
            APx = argPickPt.X - argPerpPt.X
            APy = argPickPt.Y - argPerpPt.Y

            ' Next, Check to see if line is at 90 degrees and go depending on what angle
            ' is perpindicular to the start and pick points (i.e.  - is it north, south east or west)?
            If ABx = 0 And ABy > 0 Then
                ' Line is pointing up
                If APx < 0 Then
                    Return True ' These are for lines pointing in different directions 
                Else
                    Return False
                End If
            End If
            If ABx = 0 And ABy < 0 Then
                ' Line is poiting down
                If APx > 0 Then Return True Else Return False
            End If
            If ABy = 0 And ABx > 0 Then
                ' Line is pointing right
                If APy > 0 Then Return True Else Return False
            End If
            If ABy = 0 And ABx < 0 Then
                ' Line is pointing left
                If APy < 0 Then Return True Else Return False
            End If

            ' If line is not at either of the aboved defined angles then attack it
            ' using the Cartesian distance Quadrants
            ' Get the quadrant of the perpindicular MapPoint
            If ABy > 0 And ABx > 0 Then
                ' With AB = (1,1), AP = (-1,1) gives True. In every diagonal case, an AP with a
                ' zero component gives False.
                If APx < 0 And APy > 0 Then Return True Else Return False
            End If
            If ABy < 0 And ABx > 0 Then
                If APx > 0 And APy > 0 Then Return True Else Return False
            End If
            If ABy > 0 And ABx < 0 Then
                If APx < 0 And APy < 0 Then Return True Else Return False
            End If
            If ABy < 0 And ABx < 0 Then
                If APx > 0 And APy < 0 Then Return True Else Return False
            End If
            ' Reached only when AB is (0,0), that is, when the start and perpendicular points
            ' coincide.
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module 'modGeometry
