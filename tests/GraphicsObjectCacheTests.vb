' The cache is one per program, so its tests run one after another.
<Collection("GraphicsObjectCache")>
Public Class GraphicsObjectCacheTests

    <Fact>
    Public Sub PensAndBrushesAreMadeOncePerColourAndWidth()
        ' GetInstance returns the one shared cache, so objects made by earlier tests may already
        ' be in it.
        Dim cache As GraphicsObjectCache = GraphicsObjectCache.GetInstance()
        Dim pen As Pen = cache.GetPen(Color.Red, 2.0F)
        Assert.Same(pen, cache.GetPen(Color.Red, 2.0F))
        Assert.Equal(2.0F, pen.Width)
        ' A pen asked for without a width is not the 2 px one but is the same object as the 1 px
        ' pen, so the default width is 1.
        Assert.NotSame(pen, cache.GetPen(Color.Red))
        Assert.Same(cache.GetPen(Color.Red), cache.GetPen(Color.Red, 1.0F))
        Dim brush As SolidBrush = cache.GetSolidBrush(Color.Blue)
        Assert.Same(brush, cache.GetSolidBrush(Color.Blue))
        Assert.Equal(Color.Blue, brush.Color)
    End Sub

    <Fact>
    Public Sub GradientsOfDifferentShapesGetTheirOwnBrushes()
        Dim cache As GraphicsObjectCache = GraphicsObjectCache.GetInstance()
        ' Two gradients with the same colours but different end points must be cached apart.
        Assert.NotSame(cache.GetLinearGradientBrush(New Point(0, 1), New Point(0, 9), Color.Black, Color.White),
                       cache.GetLinearGradientBrush(New Point(0, 0), New Point(0, 1), Color.Black, Color.White))
        ' A ring of 30 points, and the same ring with its first point moved.
        Dim ring(29) As Point
        For i As Integer = 0 To 29
            ' The points lie on a circle of radius 40 around (50, 50), i / 5 radians apart; i = 0
            ' gives (90, 50).
            ring(i) = New Point(CInt(50 + 40 * Math.Cos(i / 5)), CInt(50 + 40 * Math.Sin(i / 5)))
        Next
        Dim moved As Point() = CType(ring.Clone(), Point())
        ' Moving only the first point must be enough to get another brush.
        moved(0) = New Point(0, 0)
        Assert.NotSame(cache.GetPathGradientBrush(ring), cache.GetPathGradientBrush(moved))
        ' A clone with equal points gets the same brush, so the key depends on the points' values,
        ' not on the array object.
        Assert.Same(cache.GetPathGradientBrush(ring), cache.GetPathGradientBrush(CType(ring.Clone(), Point())))
    End Sub

    <Fact>
    Public Sub FlushEmptiesTheCacheSoTheNextRequestMakesANewObject()
        Dim cache As GraphicsObjectCache = GraphicsObjectCache.GetInstance()
        Dim pen As Pen = cache.GetPen(Color.Green, 3.0F)
        ' A forced flush empties the cache whatever the threshold.
        GraphicsObjectCache.Flush(True)
        Assert.Equal(0, GraphicsObjectCache.GetObjectCount())
        ' After the flush, the same colour and width produce a new pen rather than the old one.
        Assert.NotSame(pen, cache.GetPen(Color.Green, 3.0F))
    End Sub

    <Fact>
    Public Sub AnUnforcedFlushDisposesOnlyAboveTheThreshold()
        Dim cache As GraphicsObjectCache = GraphicsObjectCache.GetInstance()
        ' The threshold is shared by the whole program, so it is saved here and put back in
        ' Finally.
        Dim old As Integer = GraphicsObjectCache.GetCacheThreshold()
        Try
            GraphicsObjectCache.Flush(True)
            GraphicsObjectCache.SetCacheThreshold(2)
            ' The threshold ends at 1 before any object is cached.
            GraphicsObjectCache.SetCacheThreshold(1)
            cache.GetPen(Color.Red)
            cache.GetSolidBrush(Color.Red)
            GraphicsObjectCache.Flush(False)
            ' With a pen and a brush cached, the unforced flush keeps both.
            Assert.Equal(2, GraphicsObjectCache.GetObjectCount())
            cache.GetPen(Color.Blue)
            GraphicsObjectCache.Flush(False)
            ' Once a third object is cached, the next unforced flush empties the cache.
            Assert.Equal(0, GraphicsObjectCache.GetObjectCount())
        Finally
            GraphicsObjectCache.SetCacheThreshold(old)
        End Try
    End Sub

End Class
