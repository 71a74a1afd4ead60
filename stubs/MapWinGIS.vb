' Stand-in for the MapWinGIS library's data classes (Shapefile, Shape, Point, Extents, Field,
' Utils, Image and their enums), which this machine cannot have. Shapes and attributes are
' held in memory and edited there; Open, CreateNew, StopEditingShapes, StopEditingTable and Close
' read and write real .shp/.shx/.dbf files through NetTopologySuite.IO.Esri.Shapefile. Text in the
' .dbf is kept in Big5 (code page 950), the Traditional Chinese code page of the program's data.
Imports NetTopologySuite.Algorithm
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf.Fields

Namespace MapWinGIS

    Public Enum ShpfileType
        SHP_POINT = 1
        SHP_POLYLINE = 3
        SHP_POLYGON = 5
        SHP_MULTIPOINT = 8
        SHP_POINTZ = 11
        SHP_POLYLINEZ = 13
        SHP_MULTIPOINTZ = 18
        SHP_POINTM = 21
        SHP_POLYLINEM = 23
        SHP_MULTIPOINTM = 28
    End Enum

    Public Enum FieldType
        STRING_FIELD = 0
        INTEGER_FIELD = 1
        DOUBLE_FIELD = 2
    End Enum

    Public Enum SelectMode
        INTERSECTION = 0
    End Enum

    Public Enum ImageType
        USE_FILE_EXTENSION = 2
    End Enum

    Public Enum tkCursorMode
        cmZoomIn = 0
        cmZoomOut = 1
        cmPan = 2
        cmSelection = 3
        cmNone = 4
    End Enum

    Public Enum tkCursor
        crsrMapDefault = 0
        crsrCross = 3
        crsrSizeAll = 7
    End Enum

    Public Enum tkDrawReferenceList
        dlScreenReferencedList = 0
        dlSpatiallyReferencedList = 1
    End Enum

    Public Enum tkHJustification
        hjLeft = 0
        hjCenter = 1
        hjRight = 2
        hjNone = 3
    End Enum

    Public Enum tkPointType
        ptSquare = 0
        ptCircle = 1
        ptDiamond = 2
        ptTriangleDown = 4
    End Enum

    Public Class Point
        Public Property x As Double
        Public Property y As Double
    End Class

    Public Class Extents
        Private m_xMin, m_yMin, m_zMin, m_xMax, m_yMax, m_zMax As Double

        Public ReadOnly Property xMin As Double
            Get
                Return m_xMin
            End Get
        End Property

        Public ReadOnly Property yMin As Double
            Get
                Return m_yMin
            End Get
        End Property

        Public ReadOnly Property xMax As Double
            Get
                Return m_xMax
            End Get
        End Property

        Public ReadOnly Property yMax As Double
            Get
                Return m_yMax
            End Get
        End Property

        ''' <summary>Corners given in either order are sorted, so the box always has min below max.</summary>
        Public Sub SetBounds(ByVal xMin As Double, ByVal yMin As Double, ByVal zMin As Double, ByVal xMax As Double, ByVal yMax As Double, ByVal zMax As Double)
            m_xMin = Math.Min(xMin, xMax) : m_xMax = Math.Max(xMin, xMax)
            m_yMin = Math.Min(yMin, yMax) : m_yMax = Math.Max(yMin, yMax)
            m_zMin = Math.Min(zMin, zMax) : m_zMax = Math.Max(zMin, zMax)
        End Sub

        Public Sub GetBounds(ByRef xMin As Double, ByRef yMin As Double, ByRef zMin As Double, ByRef xMax As Double, ByRef yMax As Double, ByRef zMax As Double)
            xMin = m_xMin : yMin = m_yMin : zMin = m_zMin
            xMax = m_xMax : yMax = m_yMax : zMax = m_zMax
        End Sub

        Friend Function Copy() As MapWinGIS.Extents
            Dim ext As New MapWinGIS.Extents
            ext.SetBounds(m_xMin, m_yMin, m_zMin, m_xMax, m_yMax, m_zMax)
            Return ext
        End Function


        ''' <summary>The box around a set of points, or Nothing for none.</summary>
        Friend Shared Function Around(ByVal pts As IEnumerable(Of MapWinGIS.Point)) As MapWinGIS.Extents
            If Not pts.Any() Then Return Nothing
            Dim ext As New MapWinGIS.Extents
            ext.SetBounds(pts.Min(Function(p) p.x), pts.Min(Function(p) p.y), 0, pts.Max(Function(p) p.x), pts.Max(Function(p) p.y), 0)
            Return ext
        End Function

        ''' <summary>The box around several boxes; Nothing entries are passed over.</summary>
        Friend Shared Function Union(ByVal boxes As IEnumerable(Of MapWinGIS.Extents)) As MapWinGIS.Extents
            Dim corners As New List(Of MapWinGIS.Point)
            For Each b As MapWinGIS.Extents In boxes
                If b IsNot Nothing Then
                    corners.Add(New MapWinGIS.Point With {.x = b.xMin, .y = b.yMin})
                    corners.Add(New MapWinGIS.Point With {.x = b.xMax, .y = b.yMax})
                End If
            Next
            Return Around(corners)
        End Function
    End Class

    Public Class Field
        Public Property Name As String = ""
        Public Property Type As FieldType
        Public Property Width As Integer = 10
        Public Property Precision As Integer
        Public Property Key As String = ""
    End Class

    Public Class Shape
        Friend ReadOnly Points As New List(Of MapWinGIS.Point)
        ''' <summary>Index of the first point of each ring or part after the first; read from a file.</summary>
        Friend ReadOnly PartStarts As New List(Of Integer)

        Public Property ShapeType As ShpfileType

        Public Function Create(ByVal ShpType As ShpfileType) As Boolean
            ShapeType = ShpType
            Points.Clear() : PartStarts.Clear()
            Return True
        End Function

        ''' <summary>An index past either end is moved to that end and handed back.</summary>
        Public Function InsertPoint(ByVal NewPoint As MapWinGIS.Point, ByRef PointIndex As Integer) As Boolean
            PointIndex = Math.Max(0, Math.Min(PointIndex, Points.Count))
            Points.Insert(PointIndex, NewPoint)
            Return True
        End Function

        Public ReadOnly Property numPoints As Integer
            Get
                Return Points.Count
            End Get
        End Property

        ''' <summary>The shape's own point, so that changing its x or y moves the shape.</summary>
        Public ReadOnly Property Point(ByVal PointIndex As Integer) As MapWinGIS.Point
            Get
                If PointIndex < 0 Or PointIndex >= Points.Count Then Return Nothing
                Return Points(PointIndex)
            End Get
        End Property

        Public ReadOnly Property Extents As MapWinGIS.Extents
            Get
                Return If(MapWinGIS.Extents.Around(Points), New MapWinGIS.Extents)
            End Get
        End Property

        ''' <summary>The area-weighted centre of a polygon; the mean of the points otherwise.</summary>
        Public ReadOnly Property Centroid As MapWinGIS.Point
            Get
                Dim c As New MapWinGIS.Point
                If Points.Count = 0 Then Return c
                Dim a As Double = SignedArea()
                If ShapeType = ShpfileType.SHP_POLYGON And a <> 0 Then
                    For i As Integer = 0 To Points.Count - 1
                        Dim p As MapWinGIS.Point = Points(i), q As MapWinGIS.Point = Points((i + 1) Mod Points.Count)
                        Dim cross As Double = p.x * q.y - q.x * p.y
                        c.x += (p.x + q.x) * cross
                        c.y += (p.y + q.y) * cross
                    Next
                    c.x /= 6 * a : c.y /= 6 * a
                Else
                    c.x = Points.Average(Function(p) p.x) : c.y = Points.Average(Function(p) p.y)
                End If
                Return c
            End Get
        End Property

        ''' <summary>Shoelace sum over the points taken as one closed ring.</summary>
        Friend Function SignedArea() As Double
            Dim sum As Double = 0
            For i As Integer = 0 To Points.Count - 1
                Dim p As MapWinGIS.Point = Points(i), q As MapWinGIS.Point = Points((i + 1) Mod Points.Count)
                sum += p.x * q.y - q.x * p.y
            Next
            Return sum / 2
        End Function

        ''' <summary>The points of each part, in order.</summary>
        Friend Function Parts() As List(Of List(Of MapWinGIS.Point))
            Dim result As New List(Of List(Of MapWinGIS.Point))
            Dim starts As New List(Of Integer) From {0}
            starts.AddRange(PartStarts.Where(Function(s) s > 0 And s < Points.Count))
            starts.Add(Points.Count)
            For i As Integer = 0 To starts.Count - 2
                result.Add(Points.GetRange(starts(i), starts(i + 1) - starts(i)))
            Next
            Return result
        End Function
    End Class

    Public Class Utils
        Public Function Area(ByVal Shape As MapWinGIS.Shape) As Double
            Return Math.Abs(Shape.SignedArea())
        End Function
    End Class

    Public Class Shapefile
        Private Shared ReadOnly Big5 As System.Text.Encoding = System.Text.Encoding.GetEncoding(950)
        Private ReadOnly m_Fields As New List(Of MapWinGIS.Field)
        Private ReadOnly m_Shapes As New List(Of MapWinGIS.Shape)
        Private ReadOnly m_Rows As New List(Of List(Of Object))
        Private m_Filename As String = ""
        Private m_Type As ShpfileType

        Public ReadOnly Property Filename As String
            Get
                Return m_Filename
            End Get
        End Property

        Public ReadOnly Property ShapefileType As ShpfileType
            Get
                Return m_Type
            End Get
        End Property

        Public ReadOnly Property NumShapes As Integer
            Get
                Return m_Shapes.Count
            End Get
        End Property

        Public ReadOnly Property NumFields As Integer
            Get
                Return m_Fields.Count
            End Get
        End Property

        ''' <summary>Nothing past the last field.</summary>
        Public ReadOnly Property Field(ByVal FieldIndex As Integer) As MapWinGIS.Field
            Get
                If FieldIndex < 0 Or FieldIndex >= m_Fields.Count Then Return Nothing
                Return m_Fields(FieldIndex)
            End Get
        End Property

        Public ReadOnly Property Shape(ByVal ShapeIndex As Integer) As MapWinGIS.Shape
            Get
                If ShapeIndex < 0 Or ShapeIndex >= m_Shapes.Count Then Return Nothing
                Return m_Shapes(ShapeIndex)
            End Get
        End Property

        ''' <summary>A copy of the point; moving it leaves the shape as it is.</summary>
        Public ReadOnly Property QuickPoint(ByVal ShapeIndex As Integer, ByVal PointIndex As Integer) As MapWinGIS.Point
            Get
                Dim p As MapWinGIS.Point = Shape(ShapeIndex).Point(PointIndex)
                Return New MapWinGIS.Point With {.x = p.x, .y = p.y}
            End Get
        End Property

        Public ReadOnly Property CellValue(ByVal FieldIndex As Integer, ByVal ShapeIndex As Integer) As Object
            Get
                If Field(FieldIndex) Is Nothing Or Shape(ShapeIndex) Is Nothing Then Return Nothing
                Return m_Rows(ShapeIndex)(FieldIndex)
            End Get
        End Property

        Public ReadOnly Property Extents As MapWinGIS.Extents
            Get
                Return If(MapWinGIS.Extents.Union(m_Shapes.Select(Function(s) MapWinGIS.Extents.Around(s.Points))), New MapWinGIS.Extents)
            End Get
        End Property

        Public Function Open(ByVal ShapefileName As String, Optional ByVal cBack As Object = Nothing) As Boolean
            Close()
            If Not IO.File.Exists(ShapefileName) Then Return False
            Try
                ReadFile(ShapefileName)
            Catch ex As Exception
                Close()
                Return False
            End Try
            m_Filename = ShapefileName
            Return True
        End Function

        ''' <summary>An empty shapefile in memory, written to ShapefileName when its edits are saved.</summary>
        Public Function CreateNew(ByVal ShapefileName As String, ByVal ShapefileType As ShpfileType) As Boolean
            Close()
            m_Filename = ShapefileName
            m_Type = ShapefileType
            Return True
        End Function

        Public Function Close() As Boolean
            m_Fields.Clear() : m_Shapes.Clear() : m_Rows.Clear()
            m_Filename = ""
            Return True
        End Function

        ''' <summary>Edits are taken at any time and kept in memory until a Stop call saves them.</summary>
        Public Function StartEditingShapes(Optional ByVal StartEditTable As Boolean = True, Optional ByVal cBack As Object = Nothing) As Boolean
            ' This stub keeps no editing mode and ignores StartEditTable and cBack, so
            ' EditInsertShape, EditInsertField and EditCellValue succeed whether or not this or
            ' StartEditingTable was called, unlike MapWinGIS, which refuses shape and table edits
            ' outside editing mode.
            Return True
        End Function

        Public Function StartEditingTable(Optional ByVal cBack As Object = Nothing) As Boolean
            Return True
        End Function

        ''' <summary>Writes the shapes and table to the files, or reads the files back to drop the edits.</summary>
        Public Function StopEditingShapes(Optional ByVal ApplyChanges As Boolean = True, Optional ByVal StopEditTable As Boolean = True, Optional ByVal cBack As Object = Nothing) As Boolean
            If m_Filename = "" Then Return False
            Try
                ' StopEditTable and cBack are ignored in this stub: the table is always written or
                ' read back together with the shapes, while MapWinGIS leaves the table in editing
                ' mode when StopEditTable is False.
                If ApplyChanges Then WriteFile(m_Filename) Else ReadFile(m_Filename)
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function

        Public Function StopEditingTable(Optional ByVal ApplyChanges As Boolean = True, Optional ByVal cBack As Object = Nothing) As Boolean
            ' In this stub, ending the table's editing also saves or drops the shape edits and
            ' rewrites the .shp and .shx along with the .dbf, whereas MapWinGIS ends only the
            ' table's editing here.
            Return StopEditingShapes(ApplyChanges, True)
        End Function

        ''' <summary>An index past either end is moved to that end and handed back.</summary>
        Public Function EditInsertField(ByVal NewField As MapWinGIS.Field, ByRef FieldIndex As Integer, Optional ByVal cBack As Object = Nothing) As Boolean
            FieldIndex = Math.Max(0, Math.Min(FieldIndex, m_Fields.Count))
            m_Fields.Insert(FieldIndex, NewField)
            For Each row As List(Of Object) In m_Rows
                row.Insert(FieldIndex, Nothing)
            Next
            Return True
        End Function

        ''' <summary>An index past either end is moved to that end and handed back.</summary>
        Public Function EditInsertShape(ByVal Shape As MapWinGIS.Shape, ByRef ShapeIndex As Integer) As Boolean
            ShapeIndex = Math.Max(0, Math.Min(ShapeIndex, m_Shapes.Count))
            m_Shapes.Insert(ShapeIndex, Shape)
            m_Rows.Insert(ShapeIndex, New List(Of Object)(New Object(m_Fields.Count - 1) {}))
            Return True
        End Function

        ''' <summary>The value is kept in the field's type: text, whole number or real number.</summary>
        Public Function EditCellValue(ByVal FieldIndex As Integer, ByVal ShapeIndex As Integer, ByVal newVal As Object) As Boolean
            If Field(FieldIndex) Is Nothing Or Shape(ShapeIndex) Is Nothing Then Return False
            m_Rows(ShapeIndex)(FieldIndex) = ToFieldType(m_Fields(FieldIndex).Type, newVal)
            Return True
        End Function

        ''' <summary>
        ''' Finds the shapes that meet BoundBox, widened by Tolerance on every side: a polygon that
        ''' holds or crosses it (for a box of one point, a polygon that holds the point), a line or
        ''' point that passes through it.
        ''' </summary>
        Public Function SelectShapes(ByVal BoundBox As MapWinGIS.Extents, ByVal Tolerance As Double, ByVal SelectMode As SelectMode, ByRef Result As Object) As Boolean
            Dim box As Geometry = New GeometryFactory().ToGeometry(New Envelope(BoundBox.xMin - Tolerance, BoundBox.xMax + Tolerance, BoundBox.yMin - Tolerance, BoundBox.yMax + Tolerance))
            Dim found As New List(Of Integer)
            For i As Integer = 0 To m_Shapes.Count - 1
                Dim g As Geometry = ToGeometry(m_Shapes(i))
                If g IsNot Nothing AndAlso g.Intersects(box) Then found.Add(i)
            Next
            If found.Count = 0 Then Return False
            Result = found.ToArray()
            Return True
        End Function

        Private Shared Function ToFieldType(ByVal type As FieldType, ByVal value As Object) As Object
            If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
            Select Case type
                Case FieldType.INTEGER_FIELD
                    Return CInt(value)
                Case FieldType.DOUBLE_FIELD
                    Return CDbl(value)
                Case Else
                    Return CStr(value)
            End Select
        End Function

        Private Sub ReadFile(ByVal path As String)
            Dim options As New Shapefiles.Readers.ShapefileReaderOptions With {.Encoding = Big5, .GeometryBuilderMode = Shapefiles.Readers.GeometryBuilderMode.IgnoreInvalidShapes}
            Dim fields As New List(Of MapWinGIS.Field), shapes As New List(Of MapWinGIS.Shape), rows As New List(Of List(Of Object))
            Dim type As ShpfileType
            Using shp As IO.Stream = IO.File.OpenRead(path), dbf As IO.Stream = IO.File.OpenRead(IO.Path.ChangeExtension(path, ".dbf"))
                Using reader As Shapefiles.Readers.ShapefileReader = NetTopologySuite.IO.Esri.Shapefile.OpenRead(shp, dbf, options)
                    type = FromEsri(reader.ShapeType)
                    For Each f As DbfField In reader.Fields
                        fields.Add(New MapWinGIS.Field With {.Name = f.Name, .Width = f.Length, .Precision = f.NumericScale, .Type = FromDbf(f)})
                    Next
                    While reader.Read()
                        shapes.Add(FromGeometry(reader.Geometry, type))
                        Dim row As New List(Of Object)
                        For i As Integer = 0 To fields.Count - 1
                            Dim v As Object = reader.Fields(i).Value
                            If fields(i).Type = FieldType.STRING_FIELD Then v = If(v Is Nothing, "", CStr(v).Trim())
                            row.Add(ToFieldType(fields(i).Type, v))
                        Next
                        rows.Add(row)
                    End While
                End Using
            End Using
            m_Type = type
            m_Fields.Clear() : m_Fields.AddRange(fields)
            m_Shapes.Clear() : m_Shapes.AddRange(shapes)
            m_Rows.Clear() : m_Rows.AddRange(rows)
        End Sub

        Private Sub WriteFile(ByVal path As String)
            Dim dbfFields As New List(Of DbfField)
            For Each f As MapWinGIS.Field In m_Fields
                Select Case f.Type
                    Case FieldType.INTEGER_FIELD
                        dbfFields.Add(New DbfNumericInt32Field(f.Name, Math.Max(1, Math.Min(f.Width, 10))))
                    Case FieldType.DOUBLE_FIELD
                        dbfFields.Add(New DbfNumericDoubleField(f.Name, Math.Max(f.Precision + 2, Math.Min(If(f.Width > 0, f.Width, 19), 33)), f.Precision))
                    Case Else
                        dbfFields.Add(New DbfCharacterField(f.Name, Math.Max(1, Math.Min(f.Width, 254))))
                End Select
            Next
            Dim options As New Shapefiles.Writers.ShapefileWriterOptions(ToEsri(m_Type), dbfFields.ToArray()) With {.Encoding = Big5}
            Using shp As IO.Stream = IO.File.Create(path), shx As IO.Stream = IO.File.Create(IO.Path.ChangeExtension(path, ".shx")), dbf As IO.Stream = IO.File.Create(IO.Path.ChangeExtension(path, ".dbf"))
                Using writer As Shapefiles.Writers.ShapefileWriter = NetTopologySuite.IO.Esri.Shapefile.OpenWrite(shp, shx, dbf, Nothing, options)
                    For i As Integer = 0 To m_Shapes.Count - 1
                        writer.Geometry = ToGeometry(m_Shapes(i))
                        For j As Integer = 0 To m_Fields.Count - 1
                            writer.Fields(j).Value = CellText(m_Fields(j), m_Rows(i)(j))
                        Next
                        writer.Write()
                    Next
                End Using
            End Using
        End Sub

        ''' <summary>A value as its .dbf column takes it: text cut to the column's width in Big5.</summary>
        Private Shared Function CellText(ByVal f As MapWinGIS.Field, ByVal value As Object) As Object
            If value Is Nothing OrElse f.Type <> FieldType.STRING_FIELD Then Return value
            Dim bytes() As Byte = Big5.GetBytes(CStr(value))
            If bytes.Length <= f.Width Then Return value
            Dim text As String = Big5.GetString(bytes, 0, f.Width)
            Return text.TrimEnd(ChrW(&HFFFD), "?"c)
        End Function

        Private Shared Function FromDbf(ByVal f As DbfField) As FieldType
            If TypeOf f Is DbfNumericInt32Field Or TypeOf f Is DbfNumericInt64Field Then Return FieldType.INTEGER_FIELD
            If TypeOf f Is DbfNumericDoubleField Or TypeOf f Is DbfFloatField Or TypeOf f Is DbfNumericDecimalField Then Return FieldType.DOUBLE_FIELD
            Return FieldType.STRING_FIELD
        End Function

        Private Shared Function FromEsri(ByVal t As ShapeType) As ShpfileType
            ' Z and M files are read as their plain two-dimensional type in this stub, and their Z
            ' and M values are dropped, whereas MapWinGIS reports the Z or M shapefile type.
            Select Case t
                Case ShapeType.Point, ShapeType.PointM, ShapeType.PointZM
                    Return ShpfileType.SHP_POINT
                Case ShapeType.MultiPoint, ShapeType.MultiPointM, ShapeType.MultiPointZM
                    Return ShpfileType.SHP_MULTIPOINT
                Case ShapeType.PolyLine, ShapeType.PolyLineM, ShapeType.PolyLineZM
                    Return ShpfileType.SHP_POLYLINE
                Case Else
                    Return ShpfileType.SHP_POLYGON
            End Select
        End Function

        Private Shared Function ToEsri(ByVal t As ShpfileType) As ShapeType
            ' The Z and M types are written as plain two-dimensional files in this stub, so no Z
            ' or M values reach the file, unlike MapWinGIS, which writes the type it was given.
            Select Case t
                Case ShpfileType.SHP_POINT, ShpfileType.SHP_POINTM, ShpfileType.SHP_POINTZ
                    Return ShapeType.Point
                Case ShpfileType.SHP_MULTIPOINT, ShpfileType.SHP_MULTIPOINTM, ShpfileType.SHP_MULTIPOINTZ
                    Return ShapeType.MultiPoint
                Case ShpfileType.SHP_POLYLINE, ShpfileType.SHP_POLYLINEM, ShpfileType.SHP_POLYLINEZ
                    Return ShapeType.PolyLine
                Case Else
                    Return ShapeType.Polygon
            End Select
        End Function

        ''' <summary>Every ring or line of the geometry, one part each, in the file's order.</summary>
        Private Shared Function FromGeometry(ByVal g As Geometry, ByVal type As ShpfileType) As MapWinGIS.Shape
            Dim s As New MapWinGIS.Shape With {.ShapeType = type}
            If g Is Nothing Then Return s
            Dim parts As New List(Of Coordinate())
            For i As Integer = 0 To g.NumGeometries - 1
                Dim part As Geometry = g.GetGeometryN(i)
                If TypeOf part Is Polygon Then
                    Dim poly As Polygon = DirectCast(part, Polygon)
                    parts.Add(poly.ExteriorRing.Coordinates)
                    parts.AddRange(poly.InteriorRings.Select(Function(r) r.Coordinates))
                ElseIf TypeOf g Is MultiPoint Then
                    s.Points.Add(New MapWinGIS.Point With {.x = part.Coordinate.X, .y = part.Coordinate.Y})
                Else
                    parts.Add(part.Coordinates)
                End If
            Next
            For Each part As Coordinate() In parts
                If s.Points.Count > 0 Then s.PartStarts.Add(s.Points.Count)
                s.Points.AddRange(part.Select(Function(c) New MapWinGIS.Point With {.x = c.X, .y = c.Y}))
            Next
            Return s
        End Function

        ''' <summary>The shape as the file's geometry: a ring is closed and given the four points a ring needs.</summary>
        Private Function ToGeometry(ByVal s As MapWinGIS.Shape) As Geometry
            If s.numPoints = 0 Then Return Nothing
            Dim factory As New GeometryFactory
            Dim parts As List(Of Coordinate()) = s.Parts().Select(Function(p) p.Select(Function(q) New Coordinate(q.x, q.y)).ToArray()).ToList()
            Select Case ToEsri(m_Type)
                Case ShapeType.Point
                    Return factory.CreatePoint(parts(0)(0))
                Case ShapeType.MultiPoint
                    Return factory.CreateMultiPointFromCoords(parts.SelectMany(Function(p) p).ToArray())
                Case ShapeType.PolyLine
                    Return factory.CreateMultiLineString(parts.Select(Function(p) factory.CreateLineString(If(p.Length = 1, {p(0), p(0)}, p))).ToArray())
                Case Else
                    ' As a shapefile keeps them, a clockwise ring is an outer ring and a counter-clockwise
                    ' one a hole in the outer ring around it; a ring that no outer ring holds is one itself.
                    Dim shells As New List(Of LinearRing), holes As New Dictionary(Of LinearRing, List(Of LinearRing))
                    For Each p As Coordinate() In parts
                        Dim ring As New List(Of Coordinate)(p)
                        If Not ring(0).Equals2D(ring(ring.Count - 1)) Then ring.Add(ring(0).Copy())
                        While ring.Count < 4
                            ring.Insert(1, ring(0).Copy())
                        End While
                        Dim r As LinearRing = factory.CreateLinearRing(ring.ToArray())
                        Dim shell As LinearRing = If(r.IsCCW, shells.FirstOrDefault(Function(outer) PointLocation.IsInRing(r.Coordinate, outer.Coordinates)), Nothing)
                        If shell Is Nothing Then
                            shells.Add(r)
                            holes(r) = New List(Of LinearRing)
                        Else
                            holes(shell).Add(r)
                        End If
                    Next
                    Return factory.CreateMultiPolygon(shells.Select(Function(outer) factory.CreatePolygon(outer, holes(outer).ToArray())).ToArray())
            End Select
        End Function
    End Class

    Public Class Image
        Private m_Filename As String = ""
        Private m_Picture As System.Drawing.Image
        Private m_XllCenter, m_YllCenter As Double
        Private m_dX As Double = 1, m_dY As Double = 1

        ''' <summary>The file types offered in the open dialog; the picture formats System.Drawing reads, and the aerial photo formats whose files hold such a picture here.</summary>
        Public ReadOnly Property CdlgFilter As String
            Get
                Return "All Images|*.bmp;*.gif;*.jpg;*.png;*.tif;*.ecw;*.jp2;*.sid|Bitmap (*.bmp)|*.bmp|GIF (*.gif)|*.gif|JPEG (*.jpg)|*.jpg|PNG (*.png)|*.png|GeoTIFF (*.tif)|*.tif|ECW (*.ecw)|*.ecw|JPEG2000 (*.jp2)|*.jp2|MrSID (*.sid)|*.sid"
            End Get
        End Property

        Public ReadOnly Property Filename As String
            Get
                Return m_Filename
            End Get
        End Property

        Public Property Picture As System.Drawing.Image
            Get
                Return m_Picture
            End Get
            Set(ByVal value As System.Drawing.Image)
                m_Picture = value
            End Set
        End Property

        Public ReadOnly Property Width As Integer
            Get
                Return If(m_Picture Is Nothing, 0, m_Picture.Width)
            End Get
        End Property

        Public ReadOnly Property Height As Integer
            Get
                Return If(m_Picture Is Nothing, 0, m_Picture.Height)
            End Get
        End Property

        ''' <summary>Reads the picture and places it by the world file beside it (.tfw, .eww, ...); without one each pixel is one unit from the origin.</summary>
        Public Function Open(ByVal ImageFileName As String, Optional ByVal FileType As ImageType = ImageType.USE_FILE_EXTENSION, Optional ByVal InRam As Boolean = True, Optional ByVal cBack As Object = Nothing) As Boolean
            Close()
            Try
                ' FileType, InRam and cBack are ignored in this stub: the picture is always
                ' decoded whole into memory by System.Drawing, so a file it cannot decode gives
                ' False, whereas MapWinGIS honours these arguments.
                Using stream As New IO.FileStream(ImageFileName, IO.FileMode.Open, IO.FileAccess.Read)
                    m_Picture = New System.Drawing.Bitmap(System.Drawing.Image.FromStream(stream))
                End Using
            Catch ex As Exception
                Return False
            End Try
            m_Filename = ImageFileName
            Dim ext As String = IO.Path.GetExtension(ImageFileName).ToLower
            Dim world As String = ext.Substring(0, 2) & ext.Substring(ext.Length - 1) & "w"
            For Each worldExt As String In {world, world.ToUpper, ext & "w", (ext & "w").ToUpper, ".wld"}
                Dim worldFile As String = IO.Path.ChangeExtension(ImageFileName, worldExt)
                If IO.File.Exists(worldFile) Then
                    Dim v() As Double = IO.File.ReadAllLines(worldFile).Where(Function(l) l.Trim() <> "").Select(Function(l) Double.Parse(l.Trim(), Globalization.CultureInfo.InvariantCulture)).ToArray()
                    m_dX = v(0) : m_dY = Math.Abs(v(3))
                    m_XllCenter = v(4) : m_YllCenter = v(5) - m_dY * (Height - 1)
                    Exit For
                End If
            Next
            Return True
        End Function

        Public Function Close() As Boolean
            m_Picture = Nothing
            m_Filename = ""
            m_XllCenter = 0 : m_YllCenter = 0 : m_dX = 1 : m_dY = 1
            Return True
        End Function

        Public Function GetOriginalXllCenter() As Double
            Return m_XllCenter
        End Function

        Public Function GetOriginalYllCenter() As Double
            Return m_YllCenter
        End Function

        Public Function GetOriginalWidth() As Integer
            Return Width
        End Function

        Public Function GetOriginalHeight() As Integer
            Return Height
        End Function

        Public Function GetOriginal_dX() As Double
            Return m_dX
        End Function

        Public Function GetOriginal_dY() As Double
            Return m_dY
        End Function

        ''' <summary>The ground covered by the picture, pixel edges included.</summary>
        Friend Function GroundExtents() As MapWinGIS.Extents
            Dim ext As New MapWinGIS.Extents
            ext.SetBounds(m_XllCenter - m_dX / 2, m_YllCenter - m_dY / 2, 0, m_XllCenter + m_dX * (Width - 0.5), m_YllCenter + m_dY * (Height - 0.5), 0)
            Return ext
        End Function
    End Class

End Namespace
