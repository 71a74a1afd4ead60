' Lets the user pick an attribute field and one of its values on the map's selected shapefile
' layer. It then zooms to that shape, highlights it and lists all its attributes in the main
' form's grid. Loading fills the field list, and choosing a field fills the value list with one
' entry per shape in shape order, so the value list's index is also the shape index. The OK button
' passes that index to showIdentiferData, which styles the shape by its geometry category from
' myClass and then calls IdentifierData to build a two-column name/value table. The form-level
' layerHandle and sf are set on load and read by every later handler.
Imports MapWinGIS
Public Class frmIdentifierByField
    Dim layerHandle As Integer
    ''' <summary>
    ''' Shapefile of the selected layer, read by the field and value lists, by myClass and by
    ''' IdentifierData.
    ''' </summary>
    Dim sf As Shapefile
    Dim iField As Integer
    Dim shp As Integer
    Dim selectedFieldIndex As Integer
    Dim selectedDataIndex As Integer
    Dim col As Color

    Private Sub frmIdentifierByField_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '****清除所有項目
        cbSelectedField.Items.Clear()

        ' A negative handle means no layer is selected, which the form reports as nothing imported
        ' and then closes.
        layerHandle = frmMain.Legend1.SelectedLayer 'Index

        If layerHandle >= 0 Then

            ' A layer that is not a shapefile, such as an image layer, has no attribute fields, so
            ' the form warns and closes.
            If TypeOf frmMain.mapMain.GetObject(layerHandle) Is Shapefile Then

                sf = frmMain.mapMain.GetObject(layerHandle) '取得物件

                For iField = 0 To sf.NumFields - 1

                    cbSelectedField.Items.Add(sf.Field(iField).Name)

                Next iField

                ' Setting the index fires cbSelectedField_SelectedIndexChanged, which fills the
                ' data list; a layer without fields leaves both lists empty.
                If cbSelectedField.Items.Count > 0 Then cbSelectedField.SelectedIndex = 0

            Else
                Call MsgBox("該圖層可能是影像圖層,沒有屬性欄位可顯示,請重新選取圖層!", MsgBoxStyle.OkOnly, "注意!")
                Me.Close()
                Exit Sub
            End If

            Label4.Text = frmMain.Legend1.Map.LayerName(layerHandle)
        Else
            Call MsgBox("目前尚未匯入任何圖層!", MsgBoxStyle.OkOnly, "注意!")
            Me.Close()
            Exit Sub
        End If



    End Sub


    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

    Private Sub cbSelectedField_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSelectedField.SelectedIndexChanged
        '***********先清除項目
        cbSelectedData.Items.Clear()

        ' The combo index is used directly as the field index because the field list was filled in
        ' field order starting at 0.
        selectedFieldIndex = cbSelectedField.SelectedIndex

        For shp = 0 To sf.NumShapes - 1
            ' Concatenating with an empty string turns a null cell into a blank entry, so every
            ' shape still adds exactly one item and item positions stay equal to shape indexes.
            cbSelectedData.Items.Add("" & sf.CellValue(selectedFieldIndex, shp))
        Next
        ' A layer without shapes leaves the list empty.
        If cbSelectedData.Items.Count > 0 Then cbSelectedData.SelectedIndex = 0
    End Sub



    Private Sub showIdentiferData(ByVal shp As Integer)
        Dim lineWidth As Short
        Dim pointWidth As Integer

        ' The shp parameter hides the form-level loop field of the same name.
        frmMain.mapMain.ZoomToShape(layerHandle, shp)
        Select Case [myClass]
            Case "Polygon"
                lineWidth = frmMain.mapMain.ShapeLayerLineWidth(layerHandle)
                frmMain.mapMain.ShapeLineColor(layerHandle, shp) = Convert.ToUInt32(RGB(255, 10, 10))
                ' The polygon outline is one unit wider than the layer's line width; for example,
                ' a layer width of 1 gives 2.
                frmMain.mapMain.ShapeLineWidth(layerHandle, shp) = lineWidth + 1
                Call IdentifierData(shp)
            Case "Point"
                frmMain.mapMain.ShapePointColor(layerHandle, shp) = Convert.ToUInt32(RGB(255, 10, 10))
                ' Points get a fixed size of 15 regardless of the layer's point size.
                frmMain.mapMain.ShapePointSize(layerHandle, shp) = 15
                Call IdentifierData(shp)
            Case "Line"
                pointWidth = frmMain.mapMain.ShapeLayerLineWidth(layerHandle)
                frmMain.mapMain.ShapeLineColor(layerHandle, shp) = Convert.ToUInt32(RGB(255, 10, 10))
                ' Lines are widened by two units, so a layer width of 1 gives 3.
                frmMain.mapMain.ShapeLineWidth(layerHandle, shp) = pointWidth + 2
                Call IdentifierData(shp)
        End Select

    End Sub

    Private Sub IdentifierData(ByVal shp As Integer)
        '***************************************
        '選定某shape時,將屬性資料顯示在dgvIdentifierInfo的dataGridView中.

        Dim dataColIndex As Integer

        Dim infoTable As New DataTable

        ' The layer handle and shapefile are read again from the legend and map rather than
        ' relying on the values stored at load.
        layerHandle = (frmMain.Legend1.SelectedLayer)
        Dim row As DataRow
        Dim fieldInfo As Field


        If TypeOf frmMain.mapMain.GetObject(layerHandle) Is Shapefile Then
            sf = frmMain.mapMain.GetObject(layerHandle) '取得該圖物件
            infoTable.Columns.Add("欄位名稱")
            infoTable.Columns.Add("資料")

            '將行的資料類型定義
            infoTable.Columns(0).DataType = GetType(String)
            infoTable.Columns(1).DataType = GetType(String)

            For dataColIndex = 0 To sf.NumFields - 1
                row = infoTable.NewRow
                fieldInfo = sf.Field(dataColIndex)
                row("欄位名稱") = sf.Field(dataColIndex).Name.ToString()

                If fieldInfo.Type = FieldType.DOUBLE_FIELD Then
                    ' An empty numeric cell is shown as zero instead of failing the conversion;
                    ' integer fields get the same treatment below.
                    row("資料") = If(sf.CellValue(dataColIndex, shp) = Nothing, 0.0, CDbl(sf.CellValue(dataColIndex, shp)))
                ElseIf fieldInfo.Type = FieldType.INTEGER_FIELD Then
                    row("資料") = If(sf.CellValue(dataColIndex, shp) = Nothing, 0, CInt(sf.CellValue(dataColIndex, shp)))
                Else
                    row("資料") = CStr(sf.CellValue(dataColIndex, shp))
                End If

                infoTable.Rows.Add(row)
            Next dataColIndex

            ' The old table is unbound before the new one is bound, so the grid replaces its
            ' previous rows.
            frmMain.DGVidentifierInfo.DataSource = Nothing
            frmMain.DGVidentifierInfo.DataSource = infoTable
            ' Hides the grid's blank new-row line, since this table only displays values.
            frmMain.DGVidentifierInfo.AllowUserToAddRows = False

        End If


    End Sub
    Private ReadOnly Property [myClass]() As String
        Get
            ' Multipoint and M/Z variants are grouped with points, and polyline variants with
            ' lines; every other type, such as a polygon, falls through to "Polygon" and gets
            ' outline styling.
            Select Case sf.ShapefileType
                Case ShpfileType.SHP_POINT, ShpfileType.SHP_MULTIPOINT, ShpfileType.SHP_POINTM, ShpfileType.SHP_MULTIPOINTM, ShpfileType.SHP_POINTZ, ShpfileType.SHP_MULTIPOINTZ
                    Return "Point"
                Case ShpfileType.SHP_POLYLINE, ShpfileType.SHP_POLYLINEM, ShpfileType.SHP_POLYLINEZ
                    Return "Line"
                Case Else
                    Return "Polygon"
            End Select
        End Get
    End Property

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        selectedFieldIndex = cbSelectedField.SelectedIndex
        ' Because the value list holds one item per shape in order, this index is passed on as the
        ' shape index.
        selectedDataIndex = cbSelectedData.SelectedIndex
        Call showIdentiferData(selectedDataIndex)

    End Sub
End Class
