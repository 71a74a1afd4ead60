''' <summary>
''' Builds an empty polygon shapefile for a forestry layer in the data folder's Forestry subfolder,
''' named from the text box. The Create click handler builds the path, asks before replacing an
''' existing file, and passes the path to createForestrySHP. That method creates the file, adds
''' seven attribute columns in one edit session, then saves and closes it. Every creation reuses the
''' same form-level Shapefile object, which works because each run ends by closing it.
''' </summary>
Public Class frmCreateForestryLayer
    Private ForestrySf As New MapWinGIS.Shapefile                '造林底圖圖層
    Private ForestryFld As New MapWinGIS.Field                   '造林圖層的欄位
    Private ForestryPtShape As MapWinGIS.Shape                   '建立造林圖層數值的圖徵，此為point的圖徵
    Private ForestryPt As MapWinGIS.Point                        '圖徵設定X,Y軸的位置設定
    Private ForestryStatus As Boolean                            '圖層是否可編輯的狀態
    Private ForestrySHPfile As String = ""

    '建立
    Private Sub btCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCreate.Click
        ' The folder must exist before the layer is created in it.
        If System.IO.Directory.Exists(frmMain.DataDir & "\Forestry\") = False Then
            System.IO.Directory.CreateDirectory(frmMain.DataDir & "\Forestry\")
        End If
        Try
            ' An empty name does nothing: no file is made, no message is shown, and the form stays
            ' open.
            If tbForestryName.Text <> "" Then
                ' The new name is checked once, against the layer of that name in the folder.
                For Each SHPfileName As System.IO.FileInfo In {New System.IO.FileInfo(frmMain.DataDir & "\Forestry\" & tbForestryName.Text & ".shp")}
                    If Not SHPfileName.Exists Then
                        ForestrySHPfile = frmMain.DataDir & "\Forestry\" & tbForestryName.Text & ".shp"
                        createForestrySHP(ForestrySHPfile)                                       '進行Shapefile建立條件，源次在定義檔案的名稱，fld的名稱及格式
                        MsgBox("資料建立成功!", MsgBoxStyle.OkOnly, "完成")           '給予建立圖層成功的訊息
                        ' The form closes only on this path, which also ends the single-pass loop.
                        Me.Close()
                    Else
                        If MsgBox("該資料夾內有相同名稱的計畫圖層,是否繼續?" & vbCrLf & "若選擇(是)將覆蓋原有檔案,若選擇(否),請重新命名!", MsgBoxStyle.YesNo, "注意") = MsgBoxResult.Yes Then                                       '若按下(YES)將會執行所要的動作
                            ForestrySHPfile = frmMain.DataDir & "\Forestry\" & tbForestryName.Text & ".shp"
                            ' After an overwrite the form stays open and no success message is
                            ' shown.
                            createForestrySHP(ForestrySHPfile)                                       '進行Shapefile建立條件，源次在定義檔案的名稱，fld的名稱及格式
                        Else
                            ' Leaving the loop keeps the form open so the user can type a
                            ' different name.
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure during creation, such as a file that can't be written, is reported here
            ' and the form stays open.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "注意")
        End Try

    End Sub

    Private Sub createForestrySHP(ByVal ForestrySHP As String)
        ForestrySf.CreateNew(ForestrySHP, MapWinGIS.ShpfileType.SHP_POLYGON)                  '建立造林圖層
        ' Editing must be started before fields can be inserted below.
        ForestryStatus = ForestrySf.StartEditingShapes(True)                  '造林圖層可以編輯

        '設定造林圖層的欄位
        ForestryFld = New MapWinGIS.Field
        With ForestryFld
            .Name = "造林戶(人)"
            .Type = MapWinGIS.FieldType.STRING_FIELD
            .Width = 12
        End With
        ' Columns are inserted at indexes 0 to 6 in turn, so each lands after the previous one and
        ' the attribute table keeps this order.
        ForestrySf.EditInsertField(ForestryFld, 0)

        ForestryFld = New MapWinGIS.Field
        With ForestryFld
            .Name = "造林年度"
            ' The year is the only integer column, and a width of 5 leaves room for a four-digit
            ' year.
            .Type = MapWinGIS.FieldType.INTEGER_FIELD
            .Width = 5
        End With
        ForestrySf.EditInsertField(ForestryFld, 1)

        ForestryFld = New MapWinGIS.Field
        With ForestryFld
            .Name = "計畫種類"
            .Type = MapWinGIS.FieldType.STRING_FIELD
            .Width = 20
        End With
        ForestrySf.EditInsertField(ForestryFld, 2)

        ForestryFld = New MapWinGIS.Field
        With ForestryFld
            .Name = "造林面積"
            ' Area is stored as text of up to 20 characters, not as a number.
            .Type = MapWinGIS.FieldType.STRING_FIELD
            .Width = 20
        End With
        ForestrySf.EditInsertField(ForestryFld, 3)

        ForestryFld = New MapWinGIS.Field
        With ForestryFld
            .Name = "造林樹種"
            .Type = MapWinGIS.FieldType.STRING_FIELD
            .Width = 40
        End With
        ForestrySf.EditInsertField(ForestryFld, 4)

        ForestryFld = New MapWinGIS.Field
        With ForestryFld
            .Name = "土地權屬"
            .Type = MapWinGIS.FieldType.STRING_FIELD
            .Width = 10
        End With
        ForestrySf.EditInsertField(ForestryFld, 5)

        ForestryFld = New MapWinGIS.Field
        With ForestryFld
            .Name = "照片連結"
            .Type = MapWinGIS.FieldType.STRING_FIELD
            .Width = 60
        End With
        ForestrySf.EditInsertField(ForestryFld, 6)

        ' Passing True keeps the inserted fields and writes them to the file, and Close then frees
        ' the shared Shapefile for the next creation.
        ForestryStatus = ForestrySf.StopEditingShapes(True)
        ForestrySf.Close()

    End Sub

End Class
