Imports System.Reflection
Imports MapWinGIS

''' <summary>A test on the running main window, with a folder of its own for the files it makes.</summary>
Public MustInherit Class MainWindowTest
    Implements IDisposable

    Protected ReadOnly Main As GARNEVIO.frmMain
    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "garnevio-" & Guid.NewGuid().ToString("N"))

    Protected Sub New()
        Directory.CreateDirectory(Folder)
        Main = Program.Start()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>A click of the left button on the map, at pixels (x, y).</summary>
    Protected Sub ClickMap(ByVal x As Integer, ByVal y As Integer, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Ui.Run(Sub()
                   Mouse(Main.mapMain, "OnMouseMove", button, x, y)
                   Mouse(Main.mapMain, "OnMouseDown", button, x, y)
                   Mouse(Main.mapMain, "OnMouseUp", button, x, y)
               End Sub)
    End Sub

    Protected Sub MoveOnMap(ByVal x As Integer, ByVal y As Integer, Optional ByVal button As MouseButtons = MouseButtons.None)
        Ui.Run(Sub() Mouse(Main.mapMain, "OnMouseMove", button, x, y))
    End Sub

    Protected Shared Sub Mouse(ByVal target As Control, ByVal method As String, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub

    Protected Shared Sub DoubleClick(ByVal target As Control)
        target.GetType().GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {EventArgs.Empty})
    End Sub

    ''' <summary>The map's extents as xMin, yMin, xMax, yMax.</summary>
    Protected Function MapBox() As Double()
        Return Ui.Run(Function()
                          Dim ext As Extents = Main.mapMain.Extents
                          Return New Double() {ext.xMin, ext.yMin, ext.xMax, ext.yMax}
                      End Function)
    End Function

    ''' <summary>The pixel of a map point in the map's present view.</summary>
    Protected Function PixelOf(ByVal x As Double, ByVal y As Double) As Drawing.Point
        Dim box() As Double = MapBox()
        Dim size As Drawing.Size = Ui.Run(Function() Main.mapMain.ClientSize)
        Return New Drawing.Point(CInt((x - box(0)) / (box(2) - box(0)) * size.Width), CInt((box(3) - y) / (box(3) - box(1)) * size.Height))
    End Function

    ''' <summary>The drawing lists that the map paints over its layers, as the program has made them.</summary>
    Friend Function Drawings() As AxMapWinGIS.DrawingList()
        Return Ui.Run(Function() Ui.Field(Of Dictionary(Of Integer, AxMapWinGIS.DrawingList))(Main.mapMain, "m_Drawings").Values.ToArray())
    End Function

    ''' <summary>The handle of the layer of this name, or -1.</summary>
    Protected Function LayerNamed(ByVal name As String) As Integer
        Return Ui.Run(Function() Enumerable.Range(0, 100).Where(Function(h) Main.mapMain.LayerName(h) = name).DefaultIfEmpty(-1).First())
    End Function
End Class

''' <summary>Layers written as the program's imports write them.</summary>
Public NotInheritable Class TestData
    Public Const DataKey As String = "<ENCRYPTION_KEY>"
    Public Shared ReadOnly LandMapFields() As String = {"縣市", "鄉鎮市區", "事務所", "段代碼", "段", "小段", "地號", "計算面積", "登記面積", "地目", "視中心X", "視中心Y"}

    ''' <summary>A square ring with its lower left corner at (x, y).</summary>
    Public Shared Function Square(ByVal x As Double, ByVal y As Double, ByVal size As Double) As Shape
        Dim shp As New Shape
        shp.Create(ShpfileType.SHP_POLYGON)
        For Each c As Double() In {New Double() {x, y}, New Double() {x, y + size}, New Double() {x + size, y + size}, New Double() {x + size, y}, New Double() {x, y}}
            shp.InsertPoint(New MapWinGIS.Point With {.x = c(0), .y = c(1)}, shp.numPoints)
        Next
        Return shp
    End Function

    ''' <summary>
    ''' A land map of 100 m square parcels side by side from (250000, 2700000), numbered 1, 2, ...,
    ''' with the import's twelve fields (地號 encrypted, the view centre in 視中心X/Y) and, when asked,
    ''' the import's .lbt labels and .lbs style.
    ''' </summary>
    Public Shared Function LandMap(ByVal shpPath As String, Optional ByVal parcels As Integer = 3, Optional ByVal withLabels As Boolean = True, Optional ByVal west As Double = 250000) As String
        Dim sf As New Shapefile
        sf.CreateNew(shpPath, ShpfileType.SHP_POLYGON)
        For i As Integer = 0 To LandMapFields.Length - 1
            sf.EditInsertField(New Field With {.Name = LandMapFields(i), .Type = FieldType.STRING_FIELD, .Width = 32}, i)
        Next
        Dim lbt As String = ""
        For i As Integer = 0 To parcels - 1
            Dim x As Double = west + i * 100, index As Integer = i
            sf.EditInsertShape(Square(x, 2700000, 100), index)
            Dim values() As String = {"臺北市", "大安區", "大安地政", "0001", "學府", "", YSTCTools.YSTCTools.Encrypt(CStr(i + 1), DataKey), "10000", "10000", "建", CStr(x + 50), "2700050"}
            For f As Integer = 0 To values.Length - 1
                sf.EditCellValue(f, index, values(f))
            Next
            lbt &= (x + 50) & ",2700050,0," & (i + 1) & vbCrLf
        Next
        sf.StopEditingShapes(True, True)
        If withLabels Then
            File.WriteAllText(Path.ChangeExtension(shpPath, ".lbt"), lbt)
            File.WriteAllLines(Path.ChangeExtension(shpPath, ".lbs"), {"5000,1,", "1", "6", "1", "Arial", "11.25", "10", "20", "30", "0", "255", "255", "255", "0", "255", "255", "255", "40", "50", "60", "1", "0"})
        End If
        Return shpPath
    End Function

    ''' <summary>Points with one text field, 名稱, holding "w0", "w1", ...</summary>
    Public Shared Function Points(ByVal shpPath As String, ByVal ParamArray xy()() As Double) As String
        Dim sf As New Shapefile
        sf.CreateNew(shpPath, ShpfileType.SHP_POINT)
        sf.EditInsertField(New Field With {.Name = "名稱", .Type = FieldType.STRING_FIELD, .Width = 20}, 0)
        For i As Integer = 0 To xy.Length - 1
            Dim shp As New Shape, index As Integer = i
            shp.Create(ShpfileType.SHP_POINT)
            shp.InsertPoint(New MapWinGIS.Point With {.x = xy(i)(0), .y = xy(i)(1)}, 0)
            sf.EditInsertShape(shp, index)
            sf.EditCellValue(0, index, "w" & i)
        Next
        sf.StopEditingShapes(True, True)
        Return shpPath
    End Function

    ''' <summary>Polygons with one text field, 名稱, holding "p0", "p1", ...</summary>
    Public Shared Function Polygons(ByVal shpPath As String, ByVal x As Double, ByVal y As Double, Optional ByVal count As Integer = 2) As String
        Dim sf As New Shapefile
        sf.CreateNew(shpPath, ShpfileType.SHP_POLYGON)
        sf.EditInsertField(New Field With {.Name = "名稱", .Type = FieldType.STRING_FIELD, .Width = 20}, 0)
        For i As Integer = 0 To count - 1
            Dim index As Integer = i
            sf.EditInsertShape(Square(x + i * 50, y, 40), index)
            sf.EditCellValue(0, index, "p" & i)
        Next
        sf.StopEditingShapes(True, True)
        Return shpPath
    End Function
End Class

''' <summary>A parcel of a survey: its number, its boundary points ("+7" marks an arc point) and its .par row.</summary>
Public Class SurveyParcel
    Public Main, [Sub] As Integer
    Public Points() As String
    Public Area As Double = 10000
    Public Use As String = "A"
    Public LabelX, LabelY As Double
End Class

''' <summary>Cadastral survey files in the fixed columns that the land-map import reads.</summary>
Public NotInheritable Class Survey
    Private Shared ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    ''' <summary>Writes name.COA (points), name.bnp (boundaries) and name.par (parcels) in the folder and returns the .COA.</summary>
    Public Shared Function Write(ByVal folder As String, ByVal name As String, ByVal points As Dictionary(Of Integer, Double()), ByVal parcels As IEnumerable(Of SurveyParcel), Optional ByVal highestPoint As Integer = 0) As String
        Dim coa As New List(Of String) From {name & Math.Max(highestPoint, points.Keys.Max()).ToString("00000")}
        For Each p In points.OrderBy(Function(q) q.Key)
            coa.Add(p.Key.ToString("00000") & " " & p.Value(1).ToString("F3", Inv).PadLeft(16) & " " & p.Value(0).ToString("F3", Inv).PadLeft(15))
        Next
        Dim bnp As New List(Of String) From {name & " BOUNDARIES"}
        Dim par As New List(Of String) From {name & " PARCELS"}
        For Each parcel As SurveyParcel In parcels
            Dim slots As List(Of String) = parcel.Points.Select(Function(p) If(p.StartsWith("+"), "+" & CInt(p.Substring(1)).ToString("00000"), " " & CInt(p).ToString("00000"))).ToList()
            For line As Integer = 0 To (slots.Count - 1) \ 11
                Dim head As String = If(line = 0, parcel.Main.ToString("0000") & parcel.Sub.ToString("0000") & "   " & slots.Count.ToString("0000"), New String(" "c, 15))
                bnp.Add(head & String.Concat(slots.Skip(line * 11).Take(11)))
            Next
            par.Add(New String(" "c, 12) & parcel.Area.ToString("F2", Inv).PadLeft(10) & parcel.Main.ToString("0000") & parcel.Sub.ToString("0000") & parcel.Area.ToString("F2", Inv).PadLeft(10) & parcel.Use & "  " & parcel.LabelY.ToString("F1", Inv).PadLeft(9) & parcel.LabelX.ToString("F1", Inv).PadLeft(8))
        Next
        File.WriteAllLines(Path.Combine(folder, name & ".COA"), coa)
        File.WriteAllLines(Path.Combine(folder, name & ".bnp"), bnp)
        File.WriteAllLines(Path.Combine(folder, name & ".par"), par)
        Return Path.Combine(folder, name & ".COA")
    End Function

    ''' <summary>A row of References\letter.txt for the section, with its shift mode and offsets.</summary>
    Public Shared Function ReferenceRow(ByVal name As String, ByVal city As String, ByVal district As String, ByVal section As String, ByVal mode As Integer, Optional ByVal dx As Double = 0, Optional ByVal dy As Double = 0) As String
        Return String.Join(",", {name.Substring(0, 1), city, name.Substring(0, 2), "大安", section, district, name.Substring(2, 4), section, "", CStr(mode), dx.ToString(Inv), dy.ToString(Inv), ""})
    End Function
End Class
