Imports System.Drawing

''' <summary>
''' Checks the geometry helpers on two shapes whose answers can be worked by hand: a 2-by-2 square
''' and a 4-by-4 square with a notch.
''' </summary>
Public Class GeometryTests
    ''' <summary>
    ''' The test below expects this vertex order to count as clockwise, with area 4, convex, and
    ''' centroid (1,1).
    ''' </summary>
    Private ReadOnly mSquare() As PointF = {New PointF(0, 0), New PointF(2, 0), New PointF(2, 2), New PointF(0, 2)}
    ' A square of side 4 with a notch cut into its top edge down to (2,1): area 16 - 6 = 10.
    Private ReadOnly mNotched() As PointF = {New PointF(0, 0), New PointF(4, 0), New PointF(4, 4), New PointF(2, 1), New PointF(0, 4)}

    <Fact>
    Public Sub GreatCircleDistanceOfOneDegreeOnTheEquator()
        ' One degree of longitude on the equator is about 111.2 km. The expected values compare
        ' after rounding to one decimal.
        Assert.Equal(111.2, GreatCircleDistance(0, 0, 0, 1, True, False), 1)
        ' With the last argument True the same arc is expected in miles: 111.2 / 1.609 ≈ 69.1.
        Assert.Equal(69.1, GreatCircleDistance(0, 0, 0, 1, True, True), 1)
    End Sub

    <Fact>
    Public Sub AreaOrientationAndConvexity()
        Assert.Equal(4.0, PolygonArea(mSquare), 5)
        ' GetArea2 gives a Single, hence the F literals, and must agree with PolygonArea on both
        ' shapes.
        Assert.Equal(4.0F, GetArea2(mSquare), 5)
        Assert.True(PolygonIsOrientedClockwise(mSquare))
        Assert.True(PolygonIsConvex(mSquare))
        Assert.Equal(10.0, PolygonArea(mNotched), 5)
        Assert.Equal(10.0F, GetArea2(mNotched), 5)
        ' The notched shape is used because its reflex vertex at (2,1) makes orientation harder to
        ' judge. Reversing the vertex order must flip the answer.
        Assert.NotEqual(PolygonIsOrientedClockwise(mNotched), PolygonIsOrientedClockwise(mNotched.Reverse().ToArray()))
        ' The reflex vertex (2,1) makes the notched shape concave.
        Assert.False(PolygonIsConvex(mNotched))
    End Sub

    <Fact>
    Public Sub FindCentroidOfTheClosedSquare()
        ' FindCentroid is given the square closed by repeating its first vertex at the end.
        Dim mCentroid As PointF = FindCentroid(mSquare.Concat({mSquare(0)}).ToArray())
        Assert.Equal(1.0F, mCentroid.X, 5)
        Assert.Equal(1.0F, mCentroid.Y, 5)
    End Sub

    <Fact>
    Public Sub PointInPolygonInsideAndOutside()
        ' The point (1,1) lies below the notch, inside the shape.
        Assert.True(PointInPolygon(mNotched, 1, 1))
        ' At y = 3 the notch spans x from about 0.67 to 3.33, so (2,3) falls in the cut-out.
        Assert.False(PointInPolygon(mNotched, 2, 3))
        Assert.False(PointInPolygon(mSquare, 3, 3))
    End Sub

    <Fact>
    Public Sub TriangulateCoversAConcavePolygon()
        Dim mTriangles() As Triangle = Triangulate(mNotched)
        ' Five vertices give 5 - 2 = 3 triangles.
        Assert.Equal(mNotched.Length - 2, mTriangles.Length)
        ' The triangle areas must sum to the polygon's 10, so the triangles cover it without
        ' overlap or gaps.
        Assert.Equal(PolygonArea(mNotched), mTriangles.Sum(Function(t) PolygonArea(t.Points)), 4)
    End Sub

    <Fact>
    Public Sub GetPerpFindsTheFootOfThePerpendicular()
        Dim mX As Double, mY As Double
        ' The line through (0,0) and (2,2) is y = x. The foot of the perpendicular from (0,2) to
        ' it is (1,1).
        Assert.True(GetPerp(mX, mY, New PointF(0, 0), New PointF(2, 2), New PointF(0, 2)))
        Assert.Equal(1.0, mX, 5)
        Assert.Equal(1.0, mY, 5)
    End Sub

    <Fact>
    Public Sub PickPointLeftOfADiagonal()
        ' The points (0,2) and (2,0) lie on opposite sides of the diagonal through (0,0) and
        ' (1,1). Only the first is expected to count as left.
        Assert.True(PickPointLeft(New PointF(0, 2), New PointF(0, 0), New PointF(1, 1)))
        Assert.False(PickPointLeft(New PointF(2, 0), New PointF(0, 0), New PointF(1, 1)))
    End Sub
End Class
