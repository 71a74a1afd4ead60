''' <summary>
''' Adds a new attribute field to the shapefile of the layer currently selected in the main form's
''' legend. The user enters a name, data type, width and, for Double fields only, decimal places.
''' The add button checks the input, then hands it to TableInsertField. TableInsertField rejects
''' duplicate names and appends the new field at the end of the attribute table.
''' </summary>
Public Class frmForestryAddFiled

    Private Sub frmForestryAddFiled_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' No type is chosen when the form opens, so the decimal-places input starts disabled.
        Label4.Enabled = False
        ForestryFieldDecimalNum.Enabled = False
    End Sub

    Private Sub ForestryFieldType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ForestryFieldType.SelectedIndexChanged
        ' Only Double fields use decimal places, so the precision controls are enabled just for
        ' that choice.
        If ForestryFieldType.SelectedItem = "雙精度實數(Double)" Then
            Label4.Enabled = True
            ForestryFieldDecimalNum.Enabled = True
        Else
            Label4.Enabled = False
            ForestryFieldDecimalNum.Enabled = False
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Nothing is inserted unless a name is given and an actual type is chosen rather than the
        ' placeholder item.
        If ForestryFieldName.Text <> "" And ForestryFieldType.SelectedItem <> "請選擇資料類型" And ForestryFieldType.SelectedItem IsNot Nothing Then
            TableInsertField(ForestryFieldName.Text, ForestryFieldType.SelectedItem, ForestryFieldDecimalNum.Value, ForestryFieldWidth.Value)
        End If
    End Sub

    Private Function TableInsertField(ByVal fldName As String, ByVal fldType As String, ByVal fldPrec As Integer, ByVal fldWidth As Integer) As Integer
        Dim layerHandle As Integer = frmMain.Legend1.SelectedLayer
        Dim sf As MapWinGIS.Shapefile = frmMain.mapMain.GetObject(layerHandle)
        Dim numFields As Integer = sf.NumFields

        'Check to see if the field name already exists
        For i As Integer = 0 To numFields - 1
            ' On a duplicate name, a message is shown and the existing field's index is returned,
            ' leaving the table unchanged.
            If fldName = sf.Field(i).Name Then
                MsgBox("欄位名稱 " & fldName & " 已存在,請重新命名!", MsgBoxStyle.Information, "Error")
                Return i
            End If
        Next

        Dim fld As MapWinGIS.Field = New MapWinGIS.Field() 'first set the type, then add the info from the GUI
        fld.Name = fldName
        Select Case fldType
            Case "雙精度實數(Double)"
                fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                fld.Precision = fldPrec
            Case "整數(Integer)"
                fld.Type = MapWinGIS.FieldType.INTEGER_FIELD
                ' Integer and String fields get precision 0, so any decimal count entered is
                ' ignored for them.
                fld.Precision = 0
            Case "字串(String)"
                fld.Type = MapWinGIS.FieldType.STRING_FIELD
                fld.Precision = 0
            Case "Else"
                MsgBox("Wow!  An unexpected error!")
            Case Else
        End Select
        fld.Key = ""
        fld.Width = fldWidth

        'Add the field to the shapefile's attribute table
        sf.StartEditingTable()
        ' Inserting at numFields appends after every existing field: a table with 5 fields gets
        ' the new one at index 5, which is also the returned value.
        sf.EditInsertField(fld, numFields)
        ' Passing True ends the edit session and keeps the inserted field.
        sf.StopEditingTable(True)
        Return numFields
    End Function

End Class
