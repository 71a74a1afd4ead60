' Stand-in for the ArcViewShapeFileDLL library, which cannot be had here: the land-map import
' builds a polygon shapefile with it field by field and shape by shape. Each shape is written to the
' real files through the MapWinGIS stand-in as soon as it is made.
Namespace ArcViewShapeFileDLL

    Public Class ShapeField
        Public Property Name As String
        Public Property Type As Integer
        Public Property Size As Integer
        Public Property Value As Object
    End Class

    Public Class ShapeFields
        Friend ReadOnly List As New List(Of ShapeField)

        ''' <summary>Type 10 is a text field, the only kind the import makes.</summary>
        Public Function CreateField(ByVal Name As String, ByVal Type As Integer, ByVal Size As Integer) As ShapeField
            Dim f As New ShapeField With {.Name = Name, .Type = Type, .Size = Size}
            List.Add(f)
            Return f
        End Function

        ''' <summary>Counts from 1.</summary>
        Public ReadOnly Property Item(ByVal Index As Integer) As ShapeField
            Get
                Return List(Index - 1)
            End Get
        End Property
    End Class

    Public Class Vertice
        Public Property X As Double
        Public Property Y As Double
    End Class

    Public Class Vertices
        Friend ReadOnly List As New List(Of Vertice)

        Public Function AddVertice(ByVal X As Double, ByVal Y As Double) As Vertice
            Dim v As New Vertice With {.X = X, .Y = Y}
            List.Add(v)
            Return v
        End Function
    End Class

    Public Class ShapeFiles
        Private ReadOnly m_File As New MapWinGIS.Shapefile

        Public ReadOnly Property ShapeFields As New ShapeFields
        Public ReadOnly Property Vertices As New Vertices
        ''' <summary>The code page number of the attribute text; the text is written in Big5 whatever it says.</summary>
        Public Property Language As Integer

        ''' <summary>Starts a new, empty shapefile of the given type (5 is polygon) at FileName.</summary>
        Public Sub OpenShape(ByVal FileName As String, ByVal Mode As Integer, ByVal ShapeType As Integer)
            m_File.CreateNew(FileName, CType(ShapeType, MapWinGIS.ShpfileType))
            ShapeFields.List.Clear()
            Vertices.List.Clear()
        End Sub

        Public Sub AppendFieldDefs()
            For Each f As ShapeField In ShapeFields.List
                m_File.EditInsertField(New MapWinGIS.Field With {.Name = f.Name, .Type = MapWinGIS.FieldType.STRING_FIELD, .Width = f.Size}, m_File.NumFields)
            Next
            m_File.StopEditingShapes(True, True)
        End Sub

        ''' <summary>Writes the vertices added since the last shape, with the fields' current values, as a new shape.</summary>
        Public Sub CreateShape()
            Dim shp As New MapWinGIS.Shape
            shp.Create(m_File.ShapefileType)
            For Each v As Vertice In Vertices.List
                shp.InsertPoint(New MapWinGIS.Point With {.x = v.X, .y = v.Y}, shp.numPoints)
            Next
            Dim index As Integer = m_File.NumShapes
            m_File.EditInsertShape(shp, index)
            For i As Integer = 0 To ShapeFields.List.Count - 1
                m_File.EditCellValue(i, index, ShapeFields.List(i).Value)
            Next
            m_File.StopEditingShapes(True, True)
            Vertices.List.Clear()
        End Sub
    End Class

End Namespace
