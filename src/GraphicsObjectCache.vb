''' <summary>
''' Depositário de Objetos GDI+, visando sua reutilização evitando a
''' recriação dos mesmos a medida em que são solicitados.
''' </summary>
Public NotInheritable Class GraphicsObjectCache

#Region "Prop. Priv. Membro"

    Private Shared _instance As GraphicsObjectCache = Nothing '// Instância única desta class
    Private Shared syncRoot As New Object() '// Objeto Lock, para Thread-Safe
    Private Shared cacheSize As Integer = 150 '// Limite do deposítário, padrão, 150 items por cache

    ''' <summary>
    ''' Each object made by any Get method is added here exactly once, when first created. Disposal
    ''' walks this list, not the dictionaries.
    ''' </summary>
    Private disposalList As ArrayList '// Objetos IDisposable após serem utilizados e removidos das caches serão inseridos nesta coleção
    Private PenCache As Dictionary(Of Long, Pen) '// Deposito de Objetos Pen, não dispensam a implementação da interface IDisposable mas devem ser armazenados durante toda a vida da aplicação. [ A chave são somas ponderadas dos componentes para todos os métodos de acesso aos objetos instanciados ]
    Private PenBrushCache As Dictionary(Of Long, Pen)
    Private SolidBrushCache As Dictionary(Of Long, SolidBrush)
    Private TextureBrushCache As Dictionary(Of Long, TextureBrush)
    Private FontCache As Dictionary(Of Object, Font)
    Private LinearGradientCache As Dictionary(Of Object, Drawing2D.LinearGradientBrush)
    Private HatchCache As Dictionary(Of Long, Drawing2D.HatchBrush)
    Private PathGradientCache As Dictionary(Of Long, Drawing2D.PathGradientBrush)
    Private PointPathGradientCache As Dictionary(Of Object, Drawing2D.PathGradientBrush)
    Private PointFPathGradientCache As Dictionary(Of Object, Drawing2D.PathGradientBrush)

#End Region

#Region "Construtores"

    Private Sub New()
        '// A classe é um Singleton por controle interno, então não necessita ser desanexado a menos quando fechando o programa, os objetos são coletados pelo garbage-collector e portanto não necessitam de desanexar os callbacks.
        AddHandler Application.ApplicationExit, AddressOf Application_OnApplicationExit '// Atacha-se ao processo de fechar a aplicação, para que possa dispensar os objetos de sua classe antes de fecha-la completamente
        ' Application.Idle belongs to the message loop of the thread running this constructor. For
        ' the idle cleanup to run, the first GetInstance call must come from the UI thread.
        AddHandler Application.Idle, AddressOf Application_OnIdle '// Apenas para certificar que os objetos serão dispensados.

        '// Initialize everything
        disposalList = ArrayList.Synchronized(New ArrayList(cacheSize))
        PenCache = New Dictionary(Of Long, Pen)()
        PenBrushCache = New Dictionary(Of Long, Pen)()
        SolidBrushCache = New Dictionary(Of Long, SolidBrush)()
        TextureBrushCache = New Dictionary(Of Long, TextureBrush)()
        FontCache = New Dictionary(Of Object, Font)()
        LinearGradientCache = New Dictionary(Of Object, Drawing2D.LinearGradientBrush)()
        HatchCache = New Dictionary(Of Long, Drawing2D.HatchBrush)()
        PathGradientCache = New Dictionary(Of Long, Drawing2D.PathGradientBrush)()
        PointPathGradientCache = New Dictionary(Of Object, Drawing2D.PathGradientBrush)()
        PointFPathGradientCache = New Dictionary(Of Object, Drawing2D.PathGradientBrush)()
    End Sub

#End Region

#Region "Prop. Publicas"

    Public Shared Function GetInstance() As GraphicsObjectCache
        ' The outer check skips the lock once the instance exists. The inner check stops two
        ' threads that both saw Nothing from building two instances and registering the
        ' application handlers twice.
        If _instance Is Nothing Then
            SyncLock syncRoot
                If _instance Is Nothing Then
                    _instance = New GraphicsObjectCache()
                End If
            End SyncLock
        End If

        Return _instance
    End Function

    '// Utilizar para sincronização da thread ao utilizar algum dos objetos retornados pelas propriedades desta classe
    Public Shared Function GetSyncRoot() As Object
        ' This is the lock DisposeCachedObjects takes. Drawing with a cached object while holding
        ' it keeps an idle pass from disposing that object midway. Because it calls GetInstance,
        ' the first call also creates the cache.
        Return GetInstance().disposalList.SyncRoot
    End Function

#End Region

#Region "Prop. Estaticas"

    Public Shared Function GetCacheThreshold() As Integer
        Return cacheSize
    End Function


    '// Limite máximo de itens em cada deposito
    Public Shared Sub SetCacheThreshold(ByVal _limit As Integer)
        ' Values of 1 or less are ignored without error and the old limit stays. A new limit takes
        ' effect at the next idle pass. The list capacity set in the constructor does not change.
        If _limit <= 1 Then Return
        cacheSize = _limit
    End Sub

    ''' <summary>
    ''' This is the total across all kinds, the number the threshold is compared with.
    ''' </summary>
    Public Shared Function GetObjectCount() As Integer
        Return GetInstance().disposalList.Count
    End Function


    '// Informar a quantidade de itens alocados
    Public Shared Function GetPenCount() As Integer
        Return GetInstance().PenCache.Count
    End Function


    Public Shared Function GetBrushPenCount() As Integer
        Return GetInstance().PenBrushCache.Count
    End Function

    Public Shared Function GetFontCount() As Integer
        Return GetInstance().FontCache.Count
    End Function

    Public Shared Function GetHatchBrushCount() As Integer
        Return GetInstance().HatchCache.Count
    End Function

    Public Shared Function GetLinearGradientBrushCount() As Integer
        Return GetInstance().LinearGradientCache.Count
    End Function

    Public Shared Function GetPathGradientBrushCount() As Integer
        Return GetInstance().PathGradientCache.Count
    End Function

    Public Shared Function GetPointPathGradientBrushCount() As Integer
        Return GetInstance().PointPathGradientCache.Count
    End Function

    Public Shared Function GetPointFPathGradientBrushCount() As Integer
        Return GetInstance().PointFPathGradientCache.Count
    End Function

    Public Shared Function GetSolidBrushCount() As Integer
        Return GetInstance().SolidBrushCache.Count
    End Function

    Public Shared Function GetTextureBrushCount() As Integer
        Return GetInstance().TextureBrushCache.Count
    End Function

#End Region

#Region "Func. Estaticas"

    '// Dispensa todos os objetos GDI+
    Public Shared Sub Flush(ByVal force As Boolean)
        ' True disposes everything at once. False follows the idle rule and disposes only when the
        ' total is above the threshold.
        GetInstance().DisposeCachedObjects(force)
    End Sub

#End Region

#Region "Associated Event Handlers"

    '// Dispensa os objetos GDI+ quando antes de finalizar o programa
    Private Sub DisposeCachedObjects(ByVal _forced As Boolean)
        Dim disp As IDisposable
        ' The threshold is compared with the total of the shared disposal list. That total covers
        ' every pen, brush and font of every kind together, not each dictionary on its own. With
        ' the default of 150, an idle pass at 150 objects does nothing, while one at 151 disposes
        ' all of them. An empty list returns at once, even when the call is forced.
        If disposalList.Count <> 0 Then
            '// Dispensa os objetos a menos que eles ainda estão no cache ( a menos que um dispose explicito foi solicitado )
            If Not _forced AndAlso disposalList.Count <= cacheSize Then Return

            ' The loop runs inside the lock because enumerating the list while another thread adds
            ' to it would throw. GetSyncRoot hands out this same lock.
            SyncLock disposalList.SyncRoot
                For Each disp In disposalList
                    ' This disposes every object handed out so far, including ones a caller still
                    ' holds. After an idle pass or a Flush, callers must fetch again rather than
                    ' keep an old reference.
                    disp.Dispose()
                Next

                ' The dictionaries are cleared together with the list so that no later lookup can
                ' return a disposed object.
                disposalList.Clear()
                PenCache.Clear()
                PenBrushCache.Clear()
                SolidBrushCache.Clear()
                TextureBrushCache.Clear()
                FontCache.Clear()
                LinearGradientCache.Clear()
                HatchCache.Clear()
                PathGradientCache.Clear()
                PointPathGradientCache.Clear()
                PointFPathGradientCache.Clear()
                '// Não releia, realmente todos os objetos são verificados, e se não chegar a completar o limite alocado não se faz necessário uma chamada imediata ŕ esta verificação
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' This runs on every idle. Most passes stop at the count check, so the cost stays small while
    ''' the total is at or under the threshold.
    ''' </summary>
    Private Sub Application_OnIdle(ByVal sender As Object, ByVal e As EventArgs)
        '// apenas para ter certeza que os objetos teriam sido dispensados, a documentação não informa em qual das etapas é disparada, porém sugere o Idle para caso de Memory-Leak
        '// Como não pode ser removido do cache antes de ser dispensado, realmente necessita ser sincronizado o Dispose
        DisposeCachedObjects(False)
    End Sub

    ''' <summary>
    ''' The call is forced, so everything is disposed whatever the threshold. The handlers are
    ''' removed afterwards so no idle pass runs during shutdown.
    ''' </summary>
    Private Sub Application_OnApplicationExit(ByVal sender As Object, ByVal e As EventArgs)
        DisposeCachedObjects(True)

        '// Remove atachment
        RemoveHandler Application.ApplicationExit, AddressOf Application_OnApplicationExit
        RemoveHandler Application.Idle, AddressOf Application_OnIdle
    End Sub

#End Region

#Region "Func Publicas"

    ''' <summary>
    ''' The key shifts the color hash left three bits and mixes in the width hash. For example, a
    ''' color hash of 5 and a width hash of 2 give (5 &lt;&lt; 3) Xor 2 = 42. All color-based GetPen
    ''' overloads share PenCache, so the key alone tells their entries apart.
    ''' </summary>
    Public Function GetPen(ByVal color As Color, ByVal width As Single) As Pen
        '// DO the primes aggregation combination
        Dim hashKey As Long = CLng(color.GetHashCode()) << 3 Xor width.GetHashCode()

        '// Fetch or add the pen
        Dim pen As Pen = Nothing

        If Not PenCache.TryGetValue(hashKey, pen) Then
            pen = New Pen(color, width)
            PenCache.Add(hashKey, pen)

            '// Add pen to disposal cache
            disposalList.Add(pen)
        End If

        Return pen
    End Function

    ''' <summary>
    ''' Each further setting shifts the running key three more bits before it is mixed in, so the
    ''' order of the terms matters.
    ''' </summary>
    Public Function GetPen(ByVal color As Color, ByVal width As Single, ByVal startCap As Drawing2D.LineCap, ByVal endCap As Drawing2D.LineCap) As Pen
        '// DO the primes aggregation combination
        Dim hashKey As Long = ((CLng(color.GetHashCode()) << 3 Xor width.GetHashCode()) << 3 Xor startCap.GetHashCode()) << 3 Xor endCap.GetHashCode()

        '// Fetch or add the pen
        Dim pen As Pen = Nothing

        If Not PenCache.TryGetValue(hashKey, pen) Then
            pen = New Pen(color, width)
            pen.StartCap = startCap
            pen.EndCap = endCap

            PenCache.Add(hashKey, pen)

            '// Add pen to disposal cache
            disposalList.Add(pen)
        End If

        Return pen
    End Function

    Public Function GetPen(ByVal color As Color, ByVal width As Single, ByVal dashStyle As Drawing2D.DashStyle) As Pen
        '// DO the primes aggregation combination
        Dim hashKey As Long = (CLng(color.GetHashCode()) << 3 Xor width.GetHashCode()) << 3 Xor dashStyle.GetHashCode()

        '// Fetch or add the pen
        Dim pen As Pen = Nothing

        If Not PenCache.TryGetValue(hashKey, pen) Then
            pen = New Pen(color, width)
            pen.DashStyle = dashStyle

            PenCache.Add(hashKey, pen)

            '// Add pen to disposal cache
            disposalList.Add(pen)
        End If

        Return pen
    End Function

    ''' <summary>
    ''' This shares its entry with GetPen(color, 1.0F).
    ''' </summary>
    Public Function GetPen(ByVal color As Color) As Pen
        Return GetPen(color, 1.0F)
    End Function

    ''' <summary>
    ''' Brush-based pens live in PenBrushCache, apart from color pens. The key depends on
    ''' brush.GetHashCode() and width, so passing the same brush object and width again returns the
    ''' first pen.
    ''' </summary>
    Public Function GetPen(ByVal brush As Brush, ByVal width As Single) As Pen
        If brush Is Nothing Then
            Throw New ArgumentNullException("Brush", "Can not be null")
        End If

        '// DO the primes aggregation combination
        Dim hashKey As Long = CLng(brush.GetHashCode()) << 3 Xor width.GetHashCode()

        '// Fetch or add the pen
        Dim pen As Pen = Nothing

        If Not PenBrushCache.TryGetValue(hashKey, pen) Then
            pen = New Pen(brush, width)
            PenBrushCache.Add(hashKey, pen)

            '// Add pen to disposal cache
            disposalList.Add(pen)
        End If

        Return pen
    End Function

    Public Function GetPen(ByVal brush As Brush) As Pen
        Return GetPen(brush, 1.0F)
    End Function

    ''' <summary>
    ''' The key is the color hash alone, unshifted, since only one setting takes part.
    ''' </summary>
    Public Function GetSolidBrush(ByVal color As Color) As SolidBrush
        '// DO the primes aggregation combination
        Dim hashKey As Long = color.GetHashCode()

        '// Fetch or add the brush
        Dim brush As SolidBrush = Nothing

        If Not SolidBrushCache.TryGetValue(hashKey, brush) Then
            brush = New SolidBrush(color)
            SolidBrushCache.Add(hashKey, brush)

            '// Add brush to disposal cache
            disposalList.Add(brush)
        End If

        Return brush
    End Function

    Public Function GetTextureBrush(ByVal image As Image, ByVal wrapMode As System.Drawing.Drawing2D.WrapMode, ByVal bounds As RectangleF) As TextureBrush
        If image Is Nothing Then
            Throw New ArgumentNullException("Image ", "Can not be null")
        End If

        '// DO the primes aggregation combination
        Dim hashKey As Long = (CLng(image.GetHashCode()) << 3 Xor wrapMode.GetHashCode()) << 3 Xor bounds.GetHashCode()

        '// Fetch or add the brush
        Dim brush As TextureBrush = Nothing

        If Not TextureBrushCache.TryGetValue(hashKey, brush) Then
            brush = New TextureBrush(image, wrapMode, bounds)
            TextureBrushCache.Add(hashKey, brush)

            '// Add brush to disposal cache
            disposalList.Add(brush)
        End If

        Return brush
    End Function

    ''' <summary>
    ''' The Rectangle is converted to RectangleF before hashing, so an integer rectangle and the
    ''' equal RectangleF share one key and one brush.
    ''' </summary>
    Public Function GetTextureBrush(ByVal image As Image, ByVal wrapMode As System.Drawing.Drawing2D.WrapMode, ByVal bounds As Rectangle) As TextureBrush
        Return GetTextureBrush(image, wrapMode, New RectangleF(bounds.Left, bounds.Top, bounds.Width, bounds.Height))
    End Function

    ''' <summary>
    ''' The last term is shifted by one bit only, because Boolean.GetHashCode gives 0 or 1.
    ''' </summary>
    Public Function GetFont(ByVal familyName As String, ByVal emSize As Single, ByVal style As FontStyle, ByVal unit As GraphicsUnit, ByVal gdiCharSet As Byte, ByVal gdiVerticalFont As Boolean) As Font
        If familyName Is Nothing Then
            Throw New ArgumentNullException("[FONT] FamilyName", "Can not be null")
        End If

        '// DO the primes aggregation combination
        Dim hashKey As Long = ((((CLng(familyName.GetHashCode()) << 3 Xor emSize.GetHashCode()) << 3 Xor style.GetHashCode()) << 3 Xor unit.GetHashCode()) << 3 Xor gdiCharSet.GetHashCode()) << 1 Xor gdiVerticalFont.GetHashCode()

        '// Fetch or add the font
        Dim font As Font = Nothing

        If Not FontCache.TryGetValue(hashKey, font) Then
            font = New Font(familyName, emSize, style, unit, gdiCharSet, gdiVerticalFont)
            FontCache.Add(hashKey, font)

            '// Add font to disposal cache
            disposalList.Add(font)
        End If

        Return font
    End Function

    Public Function GetFont(ByVal family As FontFamily, ByVal emSize As Single, ByVal style As FontStyle) As Font
        '// DO the primes aggregation combination
        Dim hashKey As Long = (CLng(family.GetHashCode()) << 3 Xor emSize.GetHashCode()) << 3 Xor style.GetHashCode()

        '// Fetch or add the font
        Dim font As Font = Nothing

        If Not FontCache.TryGetValue(hashKey, font) Then
            font = New Font(family, emSize, style)
            FontCache.Add(hashKey, font)

            '// Add font to disposal cache
            disposalList.Add(font)
        End If

        Return font
    End Function

    ''' <summary>
    ''' The key holds what the new font takes from the prototype (family, size, unit, character
    ''' set, vertical flag) and the new style, so only an equal request shares its font. This
    ''' overload shares FontCache with the other GetFont overloads.
    ''' </summary>
    Public Function GetFont(ByVal prototype As Font, ByVal newStyle As FontStyle) As Font
        If prototype Is Nothing Then
            Throw New ArgumentNullException("Font Prototype", "Can not be null")
        End If

        '// DO the primes aggregation combination
        Dim hashKey As Object = Tuple.Create(prototype.FontFamily.Name, prototype.Size, prototype.Unit, prototype.GdiCharSet, prototype.GdiVerticalFont, newStyle)

        '// Fetch or add the font
        Dim font As Font = Nothing

        If Not FontCache.TryGetValue(hashKey, font) Then
            font = New Font(prototype, newStyle)
            FontCache.Add(hashKey, font)

            '// Add font to disposal cache
            disposalList.Add(font)
        End If

        Return font
    End Function

    ''' <summary>
    ''' All four GetLinearGradientBrush overloads share LinearGradientCache.
    ''' </summary>
    Public Function GetLinearGradientBrush(ByVal rect As Rectangle, ByVal color1 As Color, ByVal color2 As Color, ByVal linearGradientMode As Drawing2D.LinearGradientMode) As Drawing2D.LinearGradientBrush
        '// DO the primes aggregation combination
        Dim hashKey As Long = ((CLng(rect.GetHashCode()) << 3 Xor color1.GetHashCode()) << 3 Xor color2.GetHashCode()) << 3 Xor linearGradientMode.GetHashCode()

        '// Fetch or add the brush
        Dim brush As Drawing2D.LinearGradientBrush = Nothing

        If Not LinearGradientCache.TryGetValue(hashKey, brush) Then
            brush = New Drawing2D.LinearGradientBrush(rect, color1, color2, linearGradientMode)
            LinearGradientCache.Add(hashKey, brush)

            '// Add brush to disposal cache
            disposalList.Add(brush)
        End If

        Return brush
    End Function

    Public Function GetLinearGradientBrush(ByVal rect As RectangleF, ByVal color1 As Color, ByVal color2 As Color, ByVal angle As Single) As Drawing2D.LinearGradientBrush
        '// DO the primes aggregation combination
        Dim hashKey As Long = ((CLng(rect.GetHashCode()) << 3 Xor color1.GetHashCode()) << 3 Xor color2.GetHashCode()) << 3 Xor angle.GetHashCode()

        '// Fetch or add the brush
        Dim brush As Drawing2D.LinearGradientBrush = Nothing

        If Not LinearGradientCache.TryGetValue(hashKey, brush) Then
            brush = New Drawing2D.LinearGradientBrush(rect, color1, color2, angle)
            LinearGradientCache.Add(hashKey, brush)

            '// Add brush to disposal cache
            disposalList.Add(brush)
        End If

        Return brush
    End Function

    Public Function GetLinearGradientBrush(ByVal rect As RectangleF, ByVal color1 As Color, ByVal color2 As Color, ByVal angle As Single, ByVal isAngleScalable As Boolean) As Drawing2D.LinearGradientBrush
        '// DO the primes aggregation combination
        Dim hashKey As Long = (((CLng(rect.GetHashCode()) << 3 Xor color1.GetHashCode()) << 3 Xor color2.GetHashCode()) << 3 Xor angle.GetHashCode()) << 1 Xor isAngleScalable.GetHashCode()

        '// Fetch or add the brush
        Dim brush As Drawing2D.LinearGradientBrush = Nothing

        If Not LinearGradientCache.TryGetValue(hashKey, brush) Then
            brush = New Drawing2D.LinearGradientBrush(rect, color1, color2, angle, isAngleScalable)
            LinearGradientCache.Add(hashKey, brush)

            '// Add brush to disposal cache
            disposalList.Add(brush)
        End If

        Return brush
    End Function

    Public Function GetLinearGradientBrush(ByVal point1 As Point, ByVal point2 As Point, ByVal color1 As Color, ByVal color2 As Color) As Drawing2D.LinearGradientBrush
        '// DO the primes aggregation combination
        Dim hashKey As Object = Tuple.Create(point1, point2, color1, color2)

        '// Fetch or add the brush
        Dim brush As Drawing2D.LinearGradientBrush = Nothing

        If Not LinearGradientCache.TryGetValue(hashKey, brush) Then
            brush = New Drawing2D.LinearGradientBrush(point1, point2, color1, color2)
            LinearGradientCache.Add(hashKey, brush)

            '// Add brush to disposal cache
            disposalList.Add(brush)
        End If

        Return brush
    End Function

    Public Function GetHatchBrush(ByVal hatchStyle As Drawing2D.HatchStyle, ByVal foreColor As Color, ByVal backColor As Color) As Drawing2D.HatchBrush
        '// DO the primes aggregation combination
        Dim hashKey As Long = (CLng(hatchStyle.GetHashCode()) << 3 Xor foreColor.GetHashCode()) << 3 Xor backColor.GetHashCode()

        '// Fetch or add the brush
        Dim brush As Drawing2D.HatchBrush = Nothing

        If Not HatchCache.TryGetValue(hashKey, brush) Then
            brush = New Drawing2D.HatchBrush(hatchStyle, foreColor, backColor)
            HatchCache.Add(hashKey, brush)

            '// Add brush to disposal cache
            disposalList.Add(brush)
        End If

        Return brush
    End Function

    ''' <summary>
    ''' The key is the path's hash alone. A later call with the same path object returns the brush
    ''' built from the path as it was at the first call.
    ''' </summary>
    Public Function GetPathGradientBrush(ByVal path As Drawing2D.GraphicsPath) As Drawing2D.PathGradientBrush
        If path Is Nothing Then
            Throw New ArgumentNullException("GraphicsPath", "Can not be null")
        End If

        '// DO the primes aggregation combination
        Dim hashKey As Long = path.GetHashCode()

        '// Fetch or add the brush
        Dim brush As Drawing2D.PathGradientBrush = Nothing

        If Not PathGradientCache.TryGetValue(hashKey, brush) Then
            brush = New Drawing2D.PathGradientBrush(path)
            PathGradientCache.Add(hashKey, brush)

            '// Add brush to disposal cache
            disposalList.Add(brush)
        End If

        Return brush
    End Function

    ''' <summary>
    ''' Each point's coordinates are written into the key in turn, so the key depends on point
    ''' order and on every point. An empty array leaves pointsText empty, which makes the key the
    ''' wrapMode alone. A null array fails at points.Length with a NullReferenceException.
    ''' </summary>
    Public Function GetPathGradientBrush(ByVal points As Point(), ByVal wrapMode As System.Drawing.Drawing2D.WrapMode) As Drawing2D.PathGradientBrush
        Dim pointsText As String = String.Empty
        For i As Integer = 0 To points.Length - 1
            pointsText = pointsText & points(i).X & " " & points(i).Y & ";"
        Next

        '// DO the primes aggregation combination
        Dim hashKey As Object = Tuple.Create(pointsText, wrapMode)

        '// Fetch or add the brush
        Dim brush As Drawing2D.PathGradientBrush = Nothing

        ' Point arrays have their own dictionary, separate from PointF arrays in
        ' PointFPathGradientCache. Equal coordinates given once as Point and once as PointF therefore
        ' build two brushes.
        If Not PointPathGradientCache.TryGetValue(hashKey, brush) Then
            brush = New Drawing2D.PathGradientBrush(points, wrapMode)
            PointPathGradientCache.Add(hashKey, brush)

            '// Add brush to disposal cache
            disposalList.Add(brush)
        End If

        Return brush
    End Function

    ''' <summary>
    ''' Clamp is the default here, so this shares its entry with an explicit Clamp call.
    ''' </summary>
    Public Function GetPathGradientBrush(ByVal points As Point()) As Drawing2D.PathGradientBrush
        Return GetPathGradientBrush(points, System.Drawing.Drawing2D.WrapMode.Clamp)
    End Function

    Public Function GetPathGradientBrush(ByVal points As PointF(), ByVal wrapMode As System.Drawing.Drawing2D.WrapMode) As Drawing2D.PathGradientBrush
        Dim pointsText As String = String.Empty
        For i As Integer = 0 To points.Length - 1
            pointsText = pointsText & points(i).X.ToString("R") & " " & points(i).Y.ToString("R") & ";"
        Next

        '// DO the primes aggregation combination
        Dim hashKey As Object = Tuple.Create(pointsText, wrapMode)

        '// Fetch or add the brush
        Dim brush As Drawing2D.PathGradientBrush = Nothing

        If Not PointFPathGradientCache.TryGetValue(hashKey, brush) Then
            brush = New Drawing2D.PathGradientBrush(points, wrapMode)
            PointFPathGradientCache.Add(hashKey, brush)

            '// Add brush to disposal cache
            disposalList.Add(brush)
        End If

        Return brush
    End Function

    ''' <summary>
    ''' Clamp is the default here, so this shares its entry with an explicit Clamp call.
    ''' </summary>
    Public Function GetPathGradientBrush(ByVal points As PointF()) As Drawing2D.PathGradientBrush
        Return GetPathGradientBrush(points, System.Drawing.Drawing2D.WrapMode.Clamp)
    End Function

#End Region

End Class
