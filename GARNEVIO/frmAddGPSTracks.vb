' Lists the GPS track files (.trk) in the data folder's GPSTrack directory and lets the user
' either delete one or draw it on the main form's map. Drawing rebuilds a single temporary
' polyline shapefile named gpstrack from the selected file, then loads it as a layer. Any earlier
' gpstrack layer is removed first, so only one track layer is shown at a time. The chkTempPolyline
' field carries the build result from crtTempPolyline to btAdd_Click.
Imports System.IO
Imports MapWinGIS
Imports ArcViewShapeFileDLLNET

Public Class frmAddGPSTracks
    ''' <summary>
    ''' Set by crtTempPolyline: True only when the shapefile was written and closed without an
    ''' exception.
    ''' </summary>
    Dim chkTempPolyline As Boolean

    Private Sub frmAddGPSTracks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbGPSTracks.Items.Clear()

        Call AddList()
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Dim i As Short

        ' Walks the layers from the last position down so that removing one does not shift the
        ' positions still to be visited.
        For i = frmMain.Legend1.Layers.Count - 1 To 0 Step -1
            Dim LayerHandle As Integer = frmMain.mapMain.get_LayerHandle(i)
            ' The layer name comes from AddShapeFile, which names it after the file, so it matches
            ' the earlier temporary track layer.
            If frmMain.Legend1.Map.LayerName(LayerHandle) = "gpstrack" Then      '----------移除暫存檔案----------------
                frmMain.Legend1.Layers.Remove(LayerHandle)
                frmMain.Legend1.Refresh()
            End If
        Next

        Call crtTempPolyline()

        If chkTempPolyline = True Then
            Call AddShapeFile(frmMain.DataDir & "\GPSTrack\temp\gpstrack.shp", 1)
        End If
    End Sub

    Private Sub crtTempPolyline()
        Dim i, j As Long
        Dim objField As New Field
        Dim objPt As New Point
        Dim objShp As New Shape
        Dim objShpFile As New Shapefile
        Dim chkfiel As Boolean, tripname As String
        Dim srctrackdata() As String

        If Dir(frmMain.DataDir & "\GPSTrack\temp\", FileAttribute.Directory) = "" Then
            Directory.CreateDirectory(frmMain.DataDir & "\GPSTrack\temp\")
        End If

        ' The old set is deleted only when the .dbf exists.
        If File.Exists(frmMain.DataDir & "\GPSTrack\temp\" & "gpstrack.dbf") Then
            File.Delete(frmMain.DataDir & "\GPSTrack\temp\" & "gpstrack.shp")
            File.Delete(frmMain.DataDir & "\GPSTrack\temp\" & "gpstrack.shx")
            File.Delete(frmMain.DataDir & "\GPSTrack\temp\" & "gpstrack.dbf")
        End If

        ' The shapefile has one string field, width 10, at index 0, which gets the track name.
        chkfiel = objShpFile.CreateNew(frmMain.DataDir & "\GPSTrack\temp\" & "gpstrack.shp", ShpfileType.SHP_POLYLINE)
        chkfiel = objShpFile.StartEditingShapes(True)

        objField = New Field
        objField.Type = FieldType.STRING_FIELD
        objField.Name = "日期"
        objField.Width = 10
        chkfiel = objShpFile.EditInsertField(objField, 0)

        objShp = New Shape
        objShp.ShapeType = ShpfileType.SHP_POLYLINE

        Try
            tripname = lbGPSTracks.SelectedItem.ToString
            ' A null selection or an unreadable file throws here and lands in the Catch below.
            FileOpen(1, frmMain.DataDir & "\GPSTrack\" & tripname & ".trk", OpenMode.Input)

            While Not EOF(1)
                ' Each line must have at least three comma-separated fields. For example,
                ' "x,23.5,120.7" gives y = 23.5 and x = 120.7, and the first field is not used.
                srctrackdata = Split(LineInput(1), ",")

                objPt = New Point()
                objPt.x = srctrackdata(2)       '---經度
                objPt.y = srctrackdata(1)       '---緯度

                ' i is never changed and stays 0, so each point goes in at the front. The vertex
                ' order ends up reversed from the file's line order.
                chkfiel = objShp.InsertPoint(objPt, i)
            End While

            FileClose(1)

            ' j also stays 0, so the one shape is row 0, and that row gets the track name.
            chkfiel = objShpFile.EditInsertShape(objShp, j)
            chkfiel = objShpFile.EditCellValue(0, j, tripname)

            chkfiel = objShpFile.StopEditingShapes(True, True)
            chkTempPolyline = True
            objShpFile.Close()
        Catch ex As Exception
            MsgBox("軌跡紀錄檔格式錯誤!  紀錄檔無法匯入!", MsgBoxStyle.OkOnly, "錯誤")
            ' Closes file 1 here as well, in case the exception came while it was still open.
            FileClose(1)
            objShpFile.Close()
            chkTempPolyline = False
        End Try
    End Sub

    ''' <summary>
    ''' LV 1 shows the layer and 0 hides it; any other value leaves the layer's default visibility.
    ''' </summary>
    Sub AddShapeFile(ByVal filename As String, ByVal LV As Integer)
        Dim al_layerHandle As Integer
        Dim al_visible As Integer

        If System.IO.File.Exists(filename) Then
            Dim sf As New Shapefile

            al_visible = LV
            sf.Open(filename, Nothing)
            al_layerHandle = frmMain.Legend1.Layers.Add(sf, True)

            frmMain.mapMain.ShapeLayerDrawFill(al_layerHandle) = False      '------------設定路線為不填滿---------
            frmMain.mapMain.ShapeLayerLineWidth(al_layerHandle) = 3       '-----------設定路線寬度---------
            frmMain.mapMain.ShapeLayerLineColor(al_layerHandle) = RGB(255, 0, 0)      '-------設定路線顏色為紅色----------

            frmMain.Legend1.Map.LayerName(al_layerHandle) = System.IO.Path.GetFileNameWithoutExtension(sf.Filename)
            ' Moves the new layer to legend position 1, then zooms the map to its extent.
            frmMain.Legend1.Layers.MoveLayer(al_layerHandle, 1)
            frmMain.mapMain.ZoomToLayer(al_layerHandle)

            If al_visible = 1 Then
                frmMain.Legend1.Map.LayerVisible(al_layerHandle) = True
            ElseIf al_visible = 0 Then
                frmMain.Legend1.Map.LayerVisible(al_layerHandle) = False
            End If
        Else
            MsgBox(filename & " 檔案不存在!", MsgBoxStyle.OkOnly, "檔案匯入失敗!")
        End If
    End Sub

    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        Dim delColName As String = ""

        ' With no selection this is Nothing, which VB's "<>" treats as equal to "", so the else
        ' branch handles it.
        delColName = lbGPSTracks.SelectedItem
        Try
            If delColName <> "" Then
                If MsgBox("即將刪除" & delColName & "軌跡資料檔!", MsgBoxStyle.OkCancel, "刪除軌跡資料檔") = MsgBoxResult.Ok Then
                    File.Delete(frmMain.DataDir & "\GPSTrack\" & delColName & ".trk")
                    lbGPSTracks.Items.Clear()
                    ' Rebuilds the list from disk so the deleted name disappears.
                    Call AddList()
                End If
            Else
                MsgBox("您尚未點選欲刪除的軌跡資料檔!", MsgBoxStyle.OkOnly, "注意")
            End If
        Catch ex As Exception
            MsgBox("無法刪除該檔案!按確定後將關閉此功能!", MsgBoxStyle.OkOnly, "錯誤")
            Me.Close()
        End Try
    End Sub

    Private Sub AddList()
        ' Dir with the Directory attribute returns "" when the folder is missing.
        If Dir(frmMain.DataDir & "\GPSTrack\", FileAttribute.Directory) <> "" Then
            Dim chkTrackFiles As String = ""
            Dim allTrackFiles() As String = Directory.GetFiles(frmMain.DataDir & "\GPSTrack\", "*.trk")
            Dim trackNames, trackNames2 As String

            For Each chkTrackFiles In allTrackFiles
                ' The bare file name; the next line strips ".trk".
                trackNames = Path.GetFileName(chkTrackFiles)
                trackNames2 = trackNames.Remove(trackNames.Length - 4, 4)
                lbGPSTracks.Items.Add(trackNames2)
            Next
        Else
            MsgBox("GPS軌跡紀錄檔不存在或未建立!", MsgBoxStyle.OkOnly, "錯誤")
            ' This runs during form Load too, so the form closes before the user sees it.
            Me.Close()
        End If
    End Sub
End Class
