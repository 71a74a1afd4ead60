Imports MapWinGIS

''' <summary>The shapefile rules that every job rests on, through the MapWinGIS classes the program calls.</summary>
Public Class MapWinGISTests
    Implements IDisposable

    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "garnevio-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(m_Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_Dir, True)
    End Sub

    Private Function NewParcels() As Shapefile
        Dim sf As New Shapefile
        sf.CreateNew(Path.Combine(m_Dir, "parcels.shp"), ShpfileType.SHP_POLYGON)
        sf.EditInsertField(New Field With {.Name = "地號", .Type = FieldType.STRING_FIELD, .Width = 20}, 0)
        sf.EditInsertField(New Field With {.Name = "計算面積", .Type = FieldType.DOUBLE_FIELD, .Width = 12, .Precision = 2}, 1)
        sf.EditInsertField(New Field With {.Name = "年度", .Type = FieldType.INTEGER_FIELD, .Width = 5}, 2)
        For i As Integer = 0 To 1
            Dim index As Integer = i
            sf.EditInsertShape(TestData.Square(1000 + i * 100, 2000, 50), index)
            sf.EditCellValue(0, index, "臺北市大安" & i)
            sf.EditCellValue(1, index, 2500.25 + i)
            sf.EditCellValue(2, index, 2024 + i)
        Next
        Assert.True(sf.StopEditingShapes(True, True))
        Return sf
    End Function

    <Fact>
    Public Sub APolygonShapefileWithChineseTextIsSavedAndOpensWithTheSameShapesAndValues()
        NewParcels()
        Dim sf As New Shapefile
        Assert.True(sf.Open(Path.Combine(m_Dir, "parcels.shp")))
        Assert.Equal(ShpfileType.SHP_POLYGON, sf.ShapefileType)
        Assert.Equal(2, sf.NumShapes)
        Assert.Equal({"地號", "計算面積", "年度"}, Enumerable.Range(0, sf.NumFields).Select(Function(i) sf.Field(i).Name).ToArray())
        Assert.Equal({FieldType.STRING_FIELD, FieldType.DOUBLE_FIELD, FieldType.INTEGER_FIELD}, Enumerable.Range(0, sf.NumFields).Select(Function(i) sf.Field(i).Type).ToArray())
        Assert.Equal("臺北市大安1", sf.CellValue(0, 1))
        Assert.Equal(2501.25, sf.CellValue(1, 1))
        Assert.Equal(2025, sf.CellValue(2, 1))
        Dim ext As Extents = sf.Shape(1).Extents
        Assert.Equal({1100.0, 2000.0, 1150.0, 2050.0}, {ext.xMin, ext.yMin, ext.xMax, ext.yMax})
        Assert.Equal(5, sf.Shape(1).numPoints)
        Assert.Null(sf.Field(sf.NumFields))
    End Sub

    <Fact>
    Public Sub SelectShapesFindsTheShapeUnderASmallBoxAndNoneOutsideIt()
        Dim sf As Shapefile = NewParcels()
        Dim box As New Extents, found As Object = Nothing
        box.SetBounds(1120, 2030, 0, 1121, 2031, 0)
        Assert.True(sf.SelectShapes(box, 0, SelectMode.INTERSECTION, found))
        Assert.Equal({1}, DirectCast(found, Integer()))
        box.SetBounds(1060, 2030, 0, 1061, 2031, 0)
        Assert.False(sf.SelectShapes(box, 0, SelectMode.INTERSECTION, found))
    End Sub

    <Fact>
    Public Sub AreaOfARingIsItsSurface()
        Assert.Equal(2500.0, New Utils().Area(TestData.Square(0, 0, 50)), 6)
        Dim triangle As New Shape
        triangle.Create(ShpfileType.SHP_POLYGON)
        For Each c As Double() In {New Double() {0, 0}, New Double() {4, 0}, New Double() {0, 3}, New Double() {0, 0}}
            triangle.InsertPoint(New MapWinGIS.Point With {.x = c(0), .y = c(1)}, triangle.numPoints)
        Next
        Assert.Equal(6.0, New Utils().Area(triangle), 6)
    End Sub

    <Fact>
    Public Sub PointsMovedThroughTheShapeAreSavedAndReadBack()
        Dim sf As Shapefile = NewParcels()
        For i As Integer = 0 To sf.Shape(0).numPoints - 1
            sf.Shape(0).Point(i).x = sf.Shape(0).Point(i).x + 7.5
        Next
        sf.QuickPoint(0, 0).y = 0
        Assert.True(sf.StopEditingShapes(True, True))
        Dim reopened As New Shapefile
        reopened.Open(Path.Combine(m_Dir, "parcels.shp"))
        Dim ext As Extents = reopened.Shape(0).Extents
        Assert.Equal({1007.5, 2000.0, 1057.5, 2050.0}, {ext.xMin, ext.yMin, ext.xMax, ext.yMax})
    End Sub

End Class
