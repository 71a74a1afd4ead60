' Rotates the shapes of the shapefile layer selected in the main form's legend about a typed
' centre by a typed angle in degrees, saves the edited geometry, and can put the layer back from
' .Bak copies. The two rotate buttons validate the text boxes and call RotateShape, which passes
' each vertex through Rotate and Rotate1. When field 10 is named 視中心X, RotateShape also moves the
' view-centre cells in fields 10 and 11 through EditEyeXY. RotateShape and the restore handler set
' m_objShapefile and LayerHdl, and SaveLBT later reads both when the form closes. AddShapeFile and
' showLabel reload a layer and apply the label and style settings read from its .lbs and .lbt side
' files.
Imports MapWinGIS
Imports System.IO

Public Class frmRotateSHP
    ''' <summary>
    ''' Cleared by btEnd_Click just before the form closes.
    ''' </summary>
    Public chkRotateShape As Boolean
    Dim m_objShapefile As Shapefile
    Dim m_dblInitX, m_dblInitY As Double
    Dim m_dblDestinyX, m_dblDestinyY As Double
    ''' <summary>
    ''' Legend handle of the layer last rotated or restored; SaveLBT clears and reloads labels on
    ''' this handle.
    ''' </summary>
    Dim LayerHdl As Integer
    Dim chkMoveShapes As Boolean
    ''' <summary>
    ''' True after a restore and False after a finished rotation; together with Rotateclick it
    ''' decides whether closing rewrites the .lbt file.
    ''' </summary>
    Dim chkCancel As Boolean = False
    ''' <summary>
    ''' Set True once a rotation has saved, and never reset while the form is open.
    ''' </summary>
    Dim Rotateclick As Boolean = False

    Private Sub btLeftRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLeftRotate.Click
        If tbRotateAngle.Text = "" Or tbCentroidX.Text = "" Or tbCentroidX.Text = "" Or Not IsNumeric(tbRotateAngle.Text) Or Not IsNumeric(tbCentroidX.Text) Or Not IsNumeric(tbCentroidY.Text) Then
            MsgBox("您尚未設定旋轉軸心或旋轉角度,或輸入格式錯誤,請重新設定!", vbOKOnly, "錯誤")
        Else
            ' Abs discards any typed sign so that the button picks the direction: left passes a
            ' positive angle, which Rotate1 turns counter-clockwise when y points up.
            Dim RotateAngle As Double = Math.Abs(Double.Parse(tbRotateAngle.Text))
            ' The centre strings become Doubles through RotateShape's ByVal Double parameters.
            Call RotateShape(RotateAngle, tbCentroidX.Text, tbCentroidY.Text)
        End If
    End Sub

    Private Sub btRightRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRightRotate.Click
        If tbRotateAngle.Text = "" Or tbCentroidX.Text = "" Or tbCentroidX.Text = "" Or Not IsNumeric(tbRotateAngle.Text) Or Not IsNumeric(tbCentroidX.Text) Or Not IsNumeric(tbCentroidY.Text) Then
            MsgBox("您尚未設定旋轉軸心或旋轉角度,或輸入格式錯誤,請重新設定!", vbOKOnly, "錯誤")
        Else
            Dim RotateAngle As Double = Math.Abs(Double.Parse(tbRotateAngle.Text))
            ' Typing 30 or -30 both give -30 here, a clockwise turn.
            Call RotateShape(RotateAngle * -1, tbCentroidX.Text, tbCentroidY.Text)
        End If

    End Sub

    ''' <summary>
    ''' Any exception in this method is caught at the end and reported with one fixed message, and
    ''' its own text is discarded.
    ''' </summary>
    Private Sub RotateShape(ByVal Angle As Double, ByVal CentroidX As Double, ByVal CentroidY As Double)
        Dim chkCode As Boolean

        Try
            LayerHdl = frmMain.Legend1.SelectedLayer
            If TypeOf (frmMain.mapMain.get_GetObject(LayerHdl)) Is Shapefile Then
                m_objShapefile = frmMain.mapMain.get_GetObject(LayerHdl)
                ' The IsNot Nothing check keeps layers with fewer fields on the geometry-only
                ' path.
                If m_objShapefile.Field(10) IsNot Nothing AndAlso m_objShapefile.Field(10).Name.ToString = "視中心X" Then
                    chkCode = True
                Else
                    chkCode = False
                End If

                ' Both shape and table editing must be open before the loop, because EditEyeXY
                ' writes cells while vertices are being moved.
                m_objShapefile.StartEditingShapes(True)  'start edit
                m_objShapefile.StartEditingTable()

                Dim shp As Shape = Nothing
                Dim intShapes As Integer
                Dim shpID As Integer
                Dim jj As Integer
                Dim numPoints As Integer

                Dim dblInitX, dblInitY, dblDestinyX, dblDestinyY As Double

                If m_objShapefile.NumShapes > 0 Then  'process any preloaded shapefiles

                    intShapes = m_objShapefile.NumShapes

                    For shpID = 0 To intShapes - 1
                        shp = m_objShapefile.Shape(shpID)
                        numPoints = shp.numPoints 'get number of vertices
                        For jj = 0 To numPoints - 1
                            dblInitX = shp.Point(jj).x  'get original X
                            dblInitY = shp.Point(jj).y  'get original Y

                            dblDestinyX = 0  'initialize
                            dblDestinyY = 0
                            ' Rotate fills dblDestinyX and dblDestinyY through its ByRef
                            ' parameters.
                            Call Rotate(Angle, dblInitX, dblInitY, CentroidX, CentroidY, dblDestinyX, dblDestinyY)

                            shp.Point(jj).x = dblDestinyX   'assign new coordinates
                            shp.Point(jj).y = dblDestinyY

                        Next

                        ' The view centre uses the same angle and centre, so it keeps its place
                        ' relative to its rotated shape.
                        If chkCode = True Then Call EditEyeXY(shpID, Angle, CentroidX, CentroidY)

                    Next

                End If

                'finish editing shapefile (save work)
                If Not m_objShapefile.StopEditingShapes(True, True) Then
                    ' Caught below, so the user sees only the general message.
                    Throw New Exception("referencing intShapes failed.")
                End If

                frmMain.mapMain.Redraw()
                chkCancel = False
                ' This flag lets btEnd_Click rewrite the label file from the rotated attribute
                ' values.
                Rotateclick = True

            Else
                ' Reached when the selected layer object is not a Shapefile.
                Throw New Exception("您所選定要平移的圖層無法被平移,請重新指定圖層!")
            End If

            m_objShapefile.StopEditingShapes(True, True)
            m_objShapefile.StartEditingTable()

        Catch myEx As Exception
            MsgBox("您尚未選取任何圖層或您所選定要平移的圖層無法被平移,請重新指定圖層!", vbOKOnly, "錯誤")

        End Try
    End Sub

    ''' <summary>
    ''' Moves the point so the centre is at the origin, rotates it, then moves it back. Example:
    ''' (2,1) turned 90 about (1,1) gives an offset of (1,0), which rotates to (0,1) and becomes
    ''' (1,2).
    ''' </summary>
    Private Sub Rotate(ByVal Angle As Double, ByVal x As Double, ByVal Y As Double, ByVal ox As Double, ByVal oy As Double, ByRef Nx As Double, ByRef Ny As Double)
        Rotate1(Angle, (x - ox), (Y - oy), Nx, Ny)
        Nx = Nx + ox
        Ny = Ny + oy
    End Sub

    ''' <summary>
    ''' Converts degrees to radians and applies Nx = x·cos − y·sin and Ny = x·sin + y·cos. At 90°,
    ''' (1,0) becomes about (0,1), because cos leaves a tiny floating-point residue.
    ''' </summary>
    Private Sub Rotate1(ByVal Angle As Double, ByVal X As Double, ByVal Y As Double, ByRef Nx As Double, ByRef Ny As Double)
        Angle *= Math.PI / 180.0
        Dim Ta As Double = Math.Sin(Angle)
        Dim Tb As Double = Math.Cos(Angle)
        Nx = X * Tb - Y * Ta
        Ny = Y * Tb + X * Ta
    End Sub

    ''' <summary>
    ''' Table editing must already be open. The new centre is written back as text rounded to 3
    ''' decimals, so 123.45678 is stored as "123.457" and each later rotation starts from the
    ''' rounded value.
    ''' </summary>
    Private Sub EditEyeXY(ByVal ixShape As Integer, ByVal Angle As Double, ByVal CenterX As Double, ByVal CenterY As Double)
        Dim mdfEyeX, mdfEyeY As Double
        Dim mdfOX, mdfOY As Double

        ' "None" marks an unset view centre. The pair is skipped when either cell holds "None".
        If m_objShapefile.CellValue(10, ixShape) <> "None" And m_objShapefile.CellValue(11, ixShape) <> "None" Then  '視中心X
            ' The cell values are converted to Double implicitly.
            mdfOX = m_objShapefile.CellValue(10, ixShape)  '視中心X
            mdfOY = m_objShapefile.CellValue(11, ixShape)  '視中心Y

            Call Rotate(Angle, mdfOX, mdfOY, CenterX, CenterY, mdfEyeX, mdfEyeY)

            m_objShapefile.EditCellValue(10, ixShape, Math.Round(mdfEyeX, 3).ToString)
            m_objShapefile.EditCellValue(11, ixShape, Math.Round(mdfEyeY, 3).ToString)

        End If
    End Sub

    ''' <summary>
    ''' Copies the .Bak backups over the live files, drops the selected layer and adds it again from
    ''' disk. Setting chkCancel then keeps btEnd_Click from rewriting the labels.
    ''' </summary>
    Private Sub btrestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btrestore.Click
        Dim objShapefile As New MapWinGIS.Shapefile
        Dim intShp As Integer
        Dim shpath, shFileName As String

        intShp = frmMain.Legend1.SelectedLayer
        ' TryCast gives Nothing when the selected layer object is not a Shapefile, and the handler
        ' then stops before touching any file.
        objShapefile = TryCast(frmMain.mapMain.get_GetObject(intShp), MapWinGIS.Shapefile)
        If objShapefile Is Nothing Then
            MsgBox("您尚未選取任何圖層或您所選定要平移的圖層無法被平移,請重新指定圖層!", vbOKOnly, "錯誤")
            Exit Sub
        End If
        ' Backup names come from the live path, so roads.shp is restored from roads.Shp.Bak in the
        ' same folder.
        shpath = Path.GetDirectoryName(objShapefile.Filename)
        shFileName = Path.GetFileNameWithoutExtension(objShapefile.Filename)

        ' CopyTo overwrites the live file. If a backup of the .shp, .shx or .dbf is missing it
        ' throws, and any files already copied stay restored; .lbt and .lbs are restored when
        ' backed up.
        Dim pathSHP As New FileInfo(shpath & "\" & shFileName & ".Shp.Bak")
        pathSHP.CopyTo(shpath & "\" & shFileName & ".shp", True)


        Dim pathSHX As New FileInfo(shpath & "\" & shFileName & ".Shx.Bak")
        pathSHX.CopyTo(shpath & "\" & shFileName & ".shx", True)


        Dim pathDBF As New FileInfo(shpath & "\" & shFileName & ".Dbf.Bak")
        pathDBF.CopyTo(shpath & "\" & shFileName & ".dbf", True)

        Dim pathLBT As New FileInfo(shpath & "\" & shFileName & ".Lbt.Bak")
        If pathLBT.Exists Then pathLBT.CopyTo(shpath & "\" & shFileName & ".lbt", True)

        Dim pathLBS As New FileInfo(shpath & "\" & shFileName & ".Lbs.Bak")
        If pathLBS.Exists Then pathLBS.CopyTo(shpath & "\" & shFileName & ".lbs", True)

        ' The old layer is removed first so that the legend does not list the file twice; passing
        ' 1 to AddShapeFile makes the new layer visible and loads its labels.
        frmMain.Legend1.Layers.Remove(frmMain.Legend1.SelectedLayer)
        Call AddShapeFile(shpath & "\" & shFileName & ".shp", 1)
        chkCancel = True
        frmMain.mapMain.ClearDrawing(0)
        frmMain.mapMain.Redraw()
        ' Both fields are read again from the legend's current selection, since the handle they
        ' held was removed above.
        LayerHdl = frmMain.Legend1.SelectedLayer
        m_objShapefile = CType(frmMain.mapMain.get_GetObject(LayerHdl), MapWinGIS.Shapefile)

    End Sub

    Private Sub btEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEnd.Click
        chkRotateShape = False
        frmMain.mapMain.CursorMode = tkCursorMode.cmPan
        frmMain.mapMain.MapCursor = tkCursor.crsrMapDefault
        frmMain.mapMain.ClearDrawing(0)

        ' Rotate then restore leaves chkCancel True, so nothing is written. Restore then rotate
        ' sets it back to False with Rotateclick True, so the file is written.
        If chkCancel = False And Rotateclick = True Then
            Call SaveLBT()
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds one "X,Y,0,text" line per shape from fields 10 and 11 and the decrypted field 6,
    ''' overwrites the .lbt beside the shapefile, and reloads its labels. The fixed 0 is the angle
    ''' that showLabel parses from the third field.
    ''' </summary>
    Private Sub SaveLBT()
        frmMain.ToolStripProgressBar1.Visible = True
        frmMain.ToolStripProgressBar1.Minimum = 0
        ' Maximum is NumShapes − 1 so that Value = i reaches it on the last shape.
        frmMain.ToolStripProgressBar1.Maximum = m_objShapefile.NumShapes - 1

        Dim SHPName As String = ""
        Dim X As String
        Dim Y As String
        Dim LBLtext As String

        For i = 0 To m_objShapefile.NumShapes - 1
            frmMain.ToolStripProgressBar1.Value = i
            X = CStr(m_objShapefile.CellValue(10, i))
            Y = CStr(m_objShapefile.CellValue(11, i))
            LBLtext = CStr(m_objShapefile.CellValue(6, i))
            ' Each record already ends in vbCrLf and PrintLine adds one more, so the file ends
            ' with a blank line, which showLabel treats as the end.
            SHPName = SHPName & X & "," & Y & ",0," & YSTCTools.YSTCTools.Decrypt(LBLtext, "<ENCRYPTION_KEY>") & vbCrLf
        Next

        Dim FileName As String = System.IO.Path.GetFileNameWithoutExtension(m_objShapefile.Filename)
        Dim PathName As String = System.IO.Path.GetDirectoryName(m_objShapefile.Filename)
        Dim FullFileName = PathName & "\" & FileName & ".lbt"
        ' OpenMode.Output creates or truncates the file, and file number 2 must not already be
        ' open.
        FileOpen(2, FullFileName, OpenMode.Output)
        PrintLine(2, SHPName)
        FileClose(2)

        frmMain.mapMain.ClearLabels(LayerHdl)
        ' showLabel drops the last four characters of this .lbt path to find both the .lbs and
        ' .lbt files.
        showLabel(LayerHdl, FullFileName)
        frmMain.mapMain.set_LayerLabelsVisible(LayerHdl, True)
        frmMain.ToolStripProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Opens the file, adds it to the legend without fill, moves it to the top, and names it after
    ''' the file. LV 1 shows it and loads its labels, LV 0 hides it, and any other value leaves
    ''' visibility as the add set it.
    ''' </summary>
    Public Sub AddShapeFile(ByVal filename As String, ByVal LV As Integer)
        If System.IO.File.Exists(filename) Then
            Dim ShapeObject As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
            Dim LayerHandle As Integer
            Dim LabelV As Integer
            LabelV = LV
            ShapeObject.Open(filename, Nothing)
            '把一個選定的shape檔案加入Legend的圖層集合中
            LayerHandle = frmMain.Legend1.Layers.Add(ShapeObject, True)
            '使shape檔案透明
            frmMain.mapMain.set_ShapeLayerDrawFill(LayerHandle, False)
            '調整目前層到最上面的新的圖層 (0 - 在地圖中添加一層在最上面)
            frmMain.Legend1.Layers.MoveLayer(LayerHandle, 2, 0)
            'Legend 會自動指派名稱
            frmMain.Legend1.Map.LayerName(LayerHandle) = System.IO.Path.GetFileNameWithoutExtension(ShapeObject.Filename)


            If LabelV = 1 Then
                frmMain.Legend1.Map.LayerVisible(LayerHandle) = True

                '顯示圖層的label
                Call showLabel(LayerHandle, System.IO.Path.GetDirectoryName(ShapeObject.Filename) & "\" & System.IO.Path.GetFileNameWithoutExtension(ShapeObject.Filename) & ".shp")

            ElseIf LabelV = 0 Then
                frmMain.Legend1.Map.LayerVisible(LayerHandle) = False
            End If

        Else
            MsgBox(filename & " 檔案不存在!", MsgBoxStyle.OkOnly, "檔案匯入失敗!")
        End If

    End Sub

    ''' <summary>
    ''' Does nothing unless both the .lbs and .lbt files exist, and always returns an empty string.
    ''' </summary>
    Public Function showLabel(ByVal LayerHandle As Integer, ByVal FName As String)
        'Label變數
        Dim LbT1, LbT2, LbT4, LbT5, LbT7 As Integer       'LbT1=啟動Label顯示,LbT2=字型大小,LbT4=字體顏色,LbT5=位置
        Dim LbT6, LbT9, LbT12 As Long           'LbT6=陰影顏色,LbT9=填充顏色,LbT12=外框顏色
        Dim LbT8, LbT11 As Integer        'LbT8=是否啟動陰影,LbT11=是否啟動填充
        Dim StY As String         'StY=字型
        Dim LbT10 As Integer    'LbT10=外框粗細
        Dim LbT13 As Double     'LbT13=填充透明度
        Dim X As Double = 0     '座標x
        Dim Y As Double = 0     '座標y
        Dim Angel As Double = 0  '角度
        Dim LabelText As String = ""    '文字內容

        'Label顏色副程式-取回各顏色之前導數值
        Dim ListFname As String = FName.Substring(0, FName.Length - 4) & ".lbs"
        Dim ListLabeltext As String = FName.Substring(0, FName.Length - 4) & ".lbt"
        If System.IO.File.Exists(ListFname) And System.IO.File.Exists(ListLabeltext) Then

            ' The .lbs file is read in a fixed order of 22 lines: a skipped header, then the
            ' enable flag, LbT5, alignment, font name, size, text RGB, shadow flag, shadow RGB,
            ' fill flag, fill RGB, outline RGB, outline width and fill transparency.
            FileOpen(3, ListFname, OpenMode.Input)
            Dim strHead As String
            strHead = LineInput(3)
            LbT1 = LineInput(3) '是否啟用Label 0 Disable 1 Enable
            LbT5 = LineInput(3)
            LbT7 = Val(LineInput(3))  '定位
            StY = LineInput(3)
            LbT2 = Val(LineInput(3))
            ' The three lines are read left to right, and RGB packs them as red + green·256 +
            ' blue·65536, so 255,0,0 gives 255.
            LbT4 = RGB(LineInput(3), LineInput(3), LineInput(3))
            LbT8 = LineInput(3)
            LbT6 = RGB(LineInput(3), LineInput(3), LineInput(3))
            LbT11 = LineInput(3)
            LbT9 = RGB(LineInput(3), LineInput(3), LineInput(3))
            LbT12 = RGB(LineInput(3), LineInput(3), LineInput(3))
            LbT10 = Val(LineInput(3))
            LbT13 = LineInput(3)

            FileClose(3)

            FileOpen(4, ListLabeltext, OpenMode.Input)

            ' Reading stops at the end of the file or at the first blank line.
            While EOF(4) = False
                Dim Pat As String
                Pat = LineInput(4)
                If Pat = "" Then
                    Exit While
                Else
                    ' Each line needs at least three commas for sp(3) to exist.
                    Dim sp() As String = Split(Pat, ",", 4)
                    X = Val(sp(0))
                    Y = Val(sp(1))
                    Angel = Val(sp(2))
                    ' The text keeps any commas after the third.
                    LabelText = sp(3)

                    ' Val turns non-numeric coordinates or angles into 0, and every label takes
                    ' the text colour LbT4 and the alignment LbT7.
                    frmMain.mapMain.AddLabelEx(LayerHandle, LabelText, CInt(LbT4), X, Y, LbT7, Angel)
                End If
            End While

            FileClose(4)

            ' The font and the shadow are applied only when the enable flag is 1.
            If LbT1 = 1 Then
                frmMain.mapMain.set_LayerLabelsVisible(LayerHandle, True)
                frmMain.mapMain.LayerFont(LayerHandle, CStr(StY), CInt(LbT2))
                If LbT8 = 1 Then
                    frmMain.mapMain.set_LayerLabelsShadow(LayerHandle, True)
                    frmMain.mapMain.set_LayerLabelsShadowColor(LayerHandle, LbT6)
                Else
                    frmMain.mapMain.set_LayerLabelsShadow(LayerHandle, False)
                End If
            Else
                frmMain.mapMain.set_LayerLabelsVisible(LayerHandle, False)
            End If

            If LbT11 = 1 Then
                frmMain.mapMain.set_ShapeLayerDrawFill(LayerHandle, True)
                frmMain.mapMain.set_ShapeLayerFillColor(LayerHandle, LbT9)
                frmMain.mapMain.set_ShapeLayerFillTransparency(LayerHandle, LbT13)
            Else
                frmMain.mapMain.set_ShapeLayerDrawFill(LayerHandle, False)
            End If

            '外框顏色
            frmMain.mapMain.set_ShapeLayerLineColor(LayerHandle, LbT12)
            '外框粗細
            frmMain.mapMain.set_ShapeLayerLineWidth(LayerHandle, LbT10)

            '啟動label 相互覆蓋顯示---新
            frmMain.mapMain.set_UseLabelCollision(LayerHandle, True)

            frmMain.mapMain.set_LayerLabelsScale(LayerHandle, False) '設為false表讓大小一致

            ' Visibility is set from the enable flag once more, after the styling calls above.
            frmMain.mapMain.set_LayerLabelsVisible(LayerHandle, LbT1 = 1)

        End If
        Return ""
    End Function

End Class
