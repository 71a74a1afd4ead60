Imports MapWinGIS

''' <summary>The cadastral survey import (匯入複丈格式地籍圖), on survey files made here.</summary>
Public Class CadastralImportTests
    Inherits MainWindowTest

    ''' <summary>
    ''' A random five-character suffix gives each test instance its own city folder under LandMap,
    ''' so runs do not collide, and Dispose can delete that whole folder.
    ''' </summary>
    Private ReadOnly m_City As String = "測" & Guid.NewGuid().ToString("N").Substring(0, 5)
    ''' <summary>
    ''' The import reads its reference table from this file; Import overwrites it with the rows each
    ''' test needs, so a single test can import several sections in one go.
    ''' </summary>
    Private ReadOnly m_Reference As String = Program.DataDir & "/References/Z.txt"
    ''' <summary>
    ''' Deleted in the constructor and in Dispose, so the error-log assertions see only entries
    ''' written by this test.
    ''' </summary>
    Private ReadOnly m_ErrorLog As String = Program.DataDir & "/error.txt"

    ' Parcel 1 is the square of points 1-4, parcel 2-1 the square of points 2, 5, 6, 3 east of it.
    Private Shared ReadOnly Points As New Dictionary(Of Integer, Double()) From {
        {1, {250000, 2700000}}, {2, {250100, 2700000}}, {3, {250100, 2700100}}, {4, {250000, 2700100}},
        {5, {250200, 2700000}}, {6, {250200, 2700100}}}
    ''' <summary>
    ''' Main and Sub become the parcel labels "1" and "2-1"; a parcel with no Sub is named with "-0"
    ''' in the error log, as in "1-0" and "5-0" below.
    ''' </summary>
    Private Shared ReadOnly Parcels() As SurveyParcel = {
        New SurveyParcel With {.Main = 1, .Points = {"1", "2", "3", "4"}, .Use = "A", .LabelX = 250050, .LabelY = 2700050},
        New SurveyParcel With {.Main = 2, .Sub = 1, .Points = {"2", "5", "6", "3"}, .Use = "J", .LabelX = 250150, .LabelY = 2700050}}

    Public Sub New()
        Directory.CreateDirectory(Path.GetDirectoryName(m_Reference))
        File.Delete(m_ErrorLog)
    End Sub

    Public Overrides Sub Dispose()
        File.Delete(m_Reference)
        File.Delete(m_ErrorLog)
        If Directory.Exists(Program.DataDir & "/LandMap/" & m_City) Then Directory.Delete(Program.DataDir & "/LandMap/" & m_City, True)
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the reference rows, queues the given files as the answer to the next file dialog,
    ''' clicks the add-land-map icon on the UI thread and pumps messages until the import finishes.
    ''' The returned folder always uses 大安區, so every reference row passed in must name that
    ''' district.
    ''' </summary>
    Private Function Import(ByVal rows() As String, ByVal ParamArray coaFiles() As String) As String
        File.WriteAllLines(m_Reference, rows)
        Ui.WhenFileDialog(coaFiles)
        Ui.Run(Sub() Main.IconAddLandMap.PerformClick())
        Ui.Pump()
        Return Program.DataDir & "/LandMap/" & m_City & "/大安區/"
    End Function

    ''' <summary>
    ''' The file name doubles as the assertion message, so a missing output shows which file was
    ''' expected.
    ''' </summary>
    Private Shared Function Opened(ByVal file As String) As Shapefile
        Dim sf As New Shapefile
        Assert.True(sf.Open(file), file)
        Return sf
    End Function

    ''' <summary>
    ''' Rounding to 3 decimals lets the shift and arc tests compare coordinates exactly despite
    ''' floating-point error.
    ''' </summary>
    Private Shared Function Vertices(ByVal shp As Shape) As Double()()
        Return Enumerable.Range(0, shp.numPoints).Select(Function(i) New Double() {Math.Round(shp.Point(i).x, 3), Math.Round(shp.Point(i).y, 3)}).ToArray()
    End Function

    <Fact>
    Public Sub SurveyFilesBecomeALandMapWithItsFieldsLabelsAndStyleAddedToTheMap()
        Dim coa As String = Survey.Write(Folder, "ZA0012", Points, Parcels)
        Dim outDir As String = Import({Survey.ReferenceRow("ZA0012", m_City, "大安區", "學府", 0)}, coa)
        Assert.Contains("資料匯入完成!: 所有檔案轉檔完成!!!", Ui.Messages)

        Dim sf As Shapefile = Opened(outDir & "ZA0012-學府段.shp")
        Assert.Equal(TestData.LandMapFields, Enumerable.Range(0, sf.NumFields).Select(Function(i) sf.Field(i).Name).ToArray())
        Assert.Equal(2, sf.NumShapes)
        ' Fields 0 to 5 of the second shape hold city, district, office, the section number taken
        ' from the file name, the section name, and an empty value.
        Assert.Equal({m_City, "大安區", "大安地政", "0012", "學府", ""}, Enumerable.Range(0, 6).Select(Function(i) CStr(sf.CellValue(i, 1))).ToArray())
        ' Field 6 is stored encrypted with the test data key, so only its decrypted value equals
        ' the parcel label.
        Assert.Equal("2-1", YSTCTools.YSTCTools.Decrypt(sf.CellValue(6, 1), TestData.DataKey))
        Assert.NotEqual("2-1", sf.CellValue(6, 1))
        ' Use codes A and J come out as 建 and 林.
        Assert.Equal({"建", "林"}, {sf.CellValue(9, 0), sf.CellValue(9, 1)})
        Assert.Equal({250150.0, 2700050.0}, {CDbl(sf.CellValue(10, 1)), CDbl(sf.CellValue(11, 1))})
        Dim ring()() As Double = Vertices(sf.Shape(0))
        ' Four corners plus the first point repeated to close the ring give 5 vertices.
        Assert.Equal(5, ring.Length)
        Assert.Equal(ring(0), ring(4))
        ' Compared as a set, so neither the starting corner nor the direction of the ring is
        ' fixed.
        Assert.Equal(New HashSet(Of String)({"250000,2700000", "250100,2700000", "250100,2700100", "250000,2700100"}), New HashSet(Of String)(ring.Select(Function(p) p(0) & "," & p(1))))

        ' Each label row is x, y, 0 and the parcel label, one row per parcel in file order.
        Assert.Equal({"250050,2700050,0,1", "250150,2700050,0,2-1"}, File.ReadAllLines(outDir & "ZA0012-學府段.lbt").Where(Function(l) l <> "").ToArray())
        Assert.Equal("5000,1,", File.ReadAllLines(outDir & "ZA0012-學府段.lbs")(0))
        Dim layer As Integer = LayerNamed("ZA0012-學府段")
        Ui.Run(Sub()
                   Assert.Equal(2, Main.Legend1.Layers.GroupOf(layer))
                   Assert.Equal({"1", "2-1"}, Main.mapMain.LayerList(layer).Labels.Select(Function(l) l.Text).Distinct().ToArray())
               End Sub)
    End Sub

    <Fact>
    Public Sub AnArcPointIsReplacedByVerticesOnTheCircleThroughItsNeighbours()
        ' Points 1, 7 and 8 lie at 180, 135 and 90 degrees on the circle of radius 50 around
        ' (250050, 2700000); 7 is an arc point, so the quarter circle from 1 to 8 replaces it.
        Dim arcPoints As New Dictionary(Of Integer, Double())(Points) From {{7, {250014.645, 2700035.355}}, {8, {250050, 2700050}}}
        Dim coa As String = Survey.Write(Folder, "ZA0013", arcPoints, {New SurveyParcel With {.Main = 3, .Points = {"1", "+7", "8", "3", "4"}, .LabelX = 250050, .LabelY = 2700050}})
        Dim outDir As String = Import({Survey.ReferenceRow("ZA0013", m_City, "大安區", "學府", 0)}, coa)
        Dim ring()() As Double = Vertices(Opened(outDir & "ZA0013-學府段.shp").Shape(0))
        ' Only vertices strictly inside the quadrant between (250000, 2700000) and (250050,
        ' 2700050) can come from the arc, since the corners 1 and 8 lie on its edges.
        Dim onArc = ring.Where(Function(p) p(0) > 250000 And p(0) < 250050 And p(1) > 2700000 And p(1) < 2700050).ToArray()
        ' More than 100 such vertices shows the arc was broken into many short segments rather
        ' than kept as the single point 7.
        Assert.True(onArc.Length > 100)
        ' Every arc vertex lies 50 from the centre to 2 decimal places.
        Assert.All(onArc, Sub(p) Assert.Equal(50, Math.Sqrt((p(0) - 250050) ^ 2 + (p(1) - 2700000) ^ 2), 2))

        ' Arc point 12 has the x of the next point 13; the arc from 11 through 12 to 13 passes (250000, 2700050).
        arcPoints = New Dictionary(Of Integer, Double()) From {{11, {250050, 2700100}}, {12, {250006.699, 2700075}}, {13, {250006.699, 2700025}}, {14, {250050, 2700000}}}
        coa = Survey.Write(Folder, "ZA0014", arcPoints, {New SurveyParcel With {.Main = 4, .Points = {"11", "+12", "13", "14"}, .LabelX = 250030, .LabelY = 2700050}})
        outDir = Import({Survey.ReferenceRow("ZA0014", m_City, "大安區", "學府", 0)}, coa)
        ring = Vertices(Opened(outDir & "ZA0014-學府段.shp").Shape(0))
        Assert.Contains(ring, Function(p) p(0) < 250001)
        ' Points 11 and 14 have x = 250050 and are excluded; every other vertex must lie on that
        ' circle to 1 decimal place.
        Assert.All(ring.Where(Function(p) p(0) < 250049), Sub(p) Assert.Equal(50, Math.Sqrt((p(0) - 250050) ^ 2 + (p(1) - 2700050) ^ 2), 1))
    End Sub

    <Fact>
    Public Sub TheShiftModesMoveThePointsAndLabelsOfASection()
        Dim files() As String = {"ZA0021", "ZA0022", "ZA0026"}.Select(Function(n) Survey.Write(Folder, n, Points, Parcels)).ToArray()
        Dim outDir As String = Import({Survey.ReferenceRow("ZA0021", m_City, "大安區", "一", 1),
                                       Survey.ReferenceRow("ZA0022", m_City, "大安區", "二", 2, 10.5, -20.25),
                                       Survey.ReferenceRow("ZA0026", m_City, "大安區", "六", 6)}, files)
        ' Modes 1 and 3 take TWD67 to TWD97, the new x entering the new y: (250000, 2700000)
        ' becomes (250829.2792, 2699794.8587).
        Assert.Contains(Vertices(Opened(outDir & "ZA0021-一段.shp").Shape(0)), Function(p) p(0) = 250829.279 And p(1) = 2699794.859)
        ' Mode 2 adds the row's two extra values to every point: (250000, 2700000) plus (10.5,
        ' -20.25) gives (250010.5, 2699979.75).
        Assert.Contains(Vertices(Opened(outDir & "ZA0022-二段.shp").Shape(0)), Function(p) p(0) = 250010.5 And p(1) = 2699979.75)
        ' The second label, at (250150, 2700050), moves by the same offset.
        Assert.Equal("250160.5,2700029.75,0,2-1", File.ReadAllLines(outDir & "ZA0022-二段.lbt")(1))
        ' Mode 6 leaves the points where they are.
        Assert.Contains(Vertices(Opened(outDir & "ZA0026-六段.shp").Shape(0)), Function(p) p(0) = 250000 And p(1) = 2700000)
    End Sub

    <Fact>
    Public Sub ABadPointIsWrittenToTheErrorLogAndTheOtherFilesStillImport()
        Dim good As String = Survey.Write(Folder, "ZA0031", Points, Parcels)
        ' Parcel 1 names point 9, which the point file lacks; point 40 is past the file's highest number.
        Dim missing As String = Survey.Write(Folder, "ZA0032", Points, {New SurveyParcel With {.Main = 1, .Points = {"1", "2", "9", "4"}}}, 10)
        Dim broken As String = Survey.Write(Folder, "ZA0033", Points, {New SurveyParcel With {.Main = 5, .Points = {"1", "2", "40", "4"}}})
        Dim outDir As String = Import({Survey.ReferenceRow("ZA0031", m_City, "大安區", "好", 0),
                                       Survey.ReferenceRow("ZA0032", m_City, "大安區", "缺", 0),
                                       Survey.ReferenceRow("ZA0033", m_City, "大安區", "壞", 0)}, good, missing, broken)
        Dim log As String = File.ReadAllText(m_ErrorLog)
        Assert.Contains("ZA32地段,地號 : 1-0    界址點號  9  不存在!", log)
        Assert.Contains("ZA0033.COA轉檔失敗!!地號5-0有問題!", log)
        ' The completion message changes to the partial-error wording whenever any file logs an
        ' error.
        Assert.Contains(Ui.Messages, Function(m) m.StartsWith("資料匯入完成!: 所有檔案轉檔完成,但有資料匯入時發生錯誤"))
        Assert.Equal(2, Opened(outDir & "ZA0031-好段.shp").NumShapes)
        ' The missing point 9 is skipped, so the ring keeps points 1, 2 and 4 plus the closing
        ' repeat of point 1.
        Assert.Equal(4, Opened(outDir & "ZA0032-缺段.shp").Shape(0).numPoints)
        ' A parcel that fails outright produces no shapefile for its section, while the other
        ' sections still produce files and get layers.
        Assert.False(File.Exists(outDir & "ZA0033-壞段.shp"))
        Assert.True(LayerNamed("ZA0031-好段") >= 0 And LayerNamed("ZA0032-缺段") >= 0)

        ' A row too short to read before the section's own row fails that file, and the log says so.
        Import({"Z," & m_City, Survey.ReferenceRow("ZA0034", m_City, "大安區", "短", 0)}, Survey.Write(Folder, "ZA0034", Points, Parcels))
        Assert.Contains("ZA0034.COA轉檔失敗!!地號1-0有問題!", File.ReadAllText(m_ErrorLog))
    End Sub

End Class
