' Turns each latitude/longitude fix into TWD97 (Transverse Mercator, GRS80) and TWD67 coordinates,
' shows both, and redraws the position marker, heading arrow, error circle and navigation line on
' the main map. ConvertQ runs once per fix and shares form fields with btGPSstart_Click: the track
' array and counters (q, pointCount, lastx, lasty), the marker handle draw_hnd2, the target point
' and the track file on channel 99. btGPSstart_Click must run first, because it resets these
' fields, clears the map drawings and opens the track file. It then starts the chosen source:
' GNSS, serial GPS on a timer, or test mode.
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.IO.Ports
Imports System.Threading
Imports System.IO

Imports AxMapWinGIS
Imports MapWinGIS


Partial Public Class frmGPS
    Inherits System.Windows.Forms.Form

    Friend WithEvents RBbyXY As System.Windows.Forms.RadioButton
    Friend WithEvents TBy As System.Windows.Forms.TextBox
    Friend WithEvents TBx As System.Windows.Forms.TextBox
    Friend WithEvents RBtwd67 As System.Windows.Forms.RadioButton
    Friend WithEvents chkInsertRoadmap As System.Windows.Forms.CheckBox
    Friend WithEvents rbTestMode As System.Windows.Forms.RadioButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label

    Public GPSTrackXY As String
    ''' <summary>
    ''' Sequence number written as the first field of each track file line; it only counts up.
    ''' </summary>
    Dim TrackIndex As Integer 'for GPTrackFile
    ''' <summary>
    ''' Handle of the drawing for the latest track segment, and the handle of the single drawing
    ''' that replaces a full batch of 100 segments.
    ''' </summary>
    Dim draw_hand_track, draw_hand_track1 As Integer  'for track point
    ''' <summary>
    ''' Ring of up to 100 fixes: column 0 holds x, column 1 holds y, column 2 holds the drawing
    ''' handle made for that fix.
    ''' </summary>
    Dim track(99, 2) As Double

    ''' <summary>
    ''' Rows describe map sheets: column 0 is a file path relative to DataDir, and columns 1 to 4
    ''' are compared as min x, min y, max x, max y.
    ''' </summary>
    Dim IndexArray(,) As String
    Dim IndexArrayLength As Integer

    Dim GPSx, GPSy As Double

    ''' <summary>
    ''' When True, ConvertQ adds each fix to the on-screen track.
    ''' </summary>
    Public chkDrawingTrack As Boolean  '描繪軌跡

    Dim xOld As Double
    Dim yOld As Double
    ''' <summary>
    ''' Only tells the first fix apart from later ones; it stays at 1 after the first fix.
    ''' </summary>
    Dim pointCount As Integer ' record how many points have beed received

    ''' <summary>
    ''' Next free row of track; it runs from 0 up to 100 and is set back to 0 once a batch is
    ''' redrawn.
    ''' </summary>
    Dim q As Integer ' for track point array<=100
    ''' <summary>
    ''' End point of the previous full batch, used to join batches; 0 means no batch has been drawn
    ''' yet.
    ''' </summary>
    Dim lastx, lasty As Double
    ''' <summary>
    ''' True while channel 99 holds an open track file.
    ''' </summary>
    Dim chkGpsTrackFileOpen As Boolean


    ''' <summary>
    ''' lat is ByRef, so the caller's variable is left in radians after the call. The returned
    ''' string uses the unrounded local x and y, while the fields Me.GPSx and Me.GPSy get values
    ''' rounded to 3 decimals.
    ''' </summary>
    Private Function ConvertQ(ByRef lat As Double, ByVal lon As Double) As String
        'from dd to Twd97 以GRS 80定義為依據
        'Define the Constant 
        Dim a, b, Long0, m0, falseEasting As Double
        ' These locals shadow the GPSx and GPSy fields; unqualified GPSx and GPSy below refer to
        ' the unrounded projected values.
        Dim e, e2, n, nu, dLong As Double
        Dim A0, B0, C0, D0, E0, S As Double
        Dim K1, K2, K3, K4, K5 As Double
        Dim GPSx, GPSy As Double
        ' GRS80 semi-major and semi-minor axes in metres, with scale factor 0.9999 on the central
        ' meridian and a 250000 m false easting.
        a = 6378137.0
        b = 6356752.314245
        Long0 = 2.111848394913139 ' 121 degrees in radians
        m0 = 0.9999
        falseEasting = 250000
        lat = lat * PI / 180
        lon = lon * PI / 180
        e = 0.0818191912
        e2 = 0.0067394968
        n = 0.00167922
        ' Radius of curvature in the prime vertical at this latitude.
        nu = a / (1 - e ^ 2 * Sin(lat) ^ 2) ^ 0.5
        dLong = lon - Long0
        ' Series coefficients in the third flattening n for the meridian arc length S computed
        ' below.
        A0 = a * (1 - n + 1.25 * (n ^ 2 - n ^ 3) + 1.265625 * (n ^ 4 - n ^ 5))
        B0 = 3 * a * n / 2 * (1 - n + 0.875 * (n ^ 2 - n ^ 3) + 0.859375 * (n ^ 4 - n ^ 5))
        C0 = 15 * a * n ^ 2 / 16 * (1 - n + 0.75 * (n ^ 2 - n ^ 3))
        D0 = 35 * a * n ^ 3 / 48 * (1 - n + 0.6875 * (n ^ 2 - n ^ 3))
        E0 = 315 * a * n ^ 4 / 51 * (1 - n)
        ' Meridian arc length from the equator to lat; scaled by m0 it becomes the northing on the
        ' central meridian.
        S = A0 * lat - B0 * Sin(2 * lat) + C0 * Sin(4 * lat) - D0 * Sin(6 * lat) + E0 * Sin(8 * lat)
        K1 = S * m0
        K2 = m0 * nu * Sin(2 * lat) / 4
        K3 = m0 * nu * Sin(lat) * Cos(lat) ^ 3 / 24 * (5 - Tan(lat) ^ 2 + 9 * e2 * Cos(lat) ^ 2 + 4 * e2 ^ 2 * Cos(lat) ^ 4)
        ' Northing adds even powers of the longitude offset from 121°; no false northing is
        ' applied.
        GPSy = K1 + K2 * dLong ^ 2 + K3 * dLong ^ 4
        K4 = m0 * nu * Cos(lat)
        K5 = m0 * nu * Cos(lat) ^ 3 / 6 * (1 - Tan(lat) ^ 2 + e2 * Cos(lat) ^ 2)
        ' Easting uses odd powers of the longitude offset, plus the false easting, so a point on
        ' 121° gets x = 250000.
        GPSx = K4 * dLong + K5 * dLong ^ 3 + falseEasting


        Dim Dx As Double = 0.00001549
        Dim Dy As Double = 0.000006521
        Dim gpsTwd67x, gpsTwd67y As Double


        ' A linear shift and scale of the TWD97 values gives the figures shown as TWD67;
        ' btGPSstart_Click applies the same terms with opposite signs to go back.
        gpsTwd67x = GPSx - 807.8 - (Dx * GPSx) - (Dy * GPSy)
        gpsTwd67y = GPSy + 248.6 - (Dx * GPSy) - (Dy * GPSx)


        ' Both labels show northing first, then easting, rounded to millimetres.
        frmMain.TWD97.Text = "N : " & Math.Round(GPSy, 3) & "  E : " & Math.Round(GPSx, 3)
        frmMain.TWD67.Text = "N : " & Math.Round(gpsTwd67y, 3) & "  E : " & Math.Round(gpsTwd67x, 3)

        '----------------------
        ' save current GpsPoint
        '----------------------
        Me.GPSx = Math.Round(GPSx, 3)
        ' These rounded fields keep the latest fix for other code on the form.
        Me.GPSy = Math.Round(GPSy, 3)


        '----------------------
        ' Auto insert landMap
        '----------------------
        If AutoInsterLandMap = True Then
            ' A sheet is loaded when the fix lies strictly inside its bounds; sheets already
            ' present in legend group 2 are matched by file name without extension and skipped, so
            ' each sheet is added once.
            Dim j As Integer
            For j = 0 To IndexArrayLength
                If IndexArray(j, 1) < GPSx And IndexArray(j, 2) < GPSy And IndexArray(j, 3) > GPSx And IndexArray(j, 4) > GPSy Then
                    Dim BeforeAddLayerCount As Integer, AfterAddLayerCount As Integer
                    BeforeAddLayerCount = frmMain.Legend1.Layers.Count
                    AfterAddLayerCount = frmMain.Legend1.Groups.Item(2).LayerCount
                    ' An empty group cannot hold the sheet, so it is added without searching by
                    ' name.
                    If AfterAddLayerCount = 0 Then
                        AddShapeFile(frmMain.DataDir & IndexArray(j, 0), 1)
                        frmMain.showLabel(BeforeAddLayerCount, frmMain.DataDir & IndexArray(j, 0))

                    Else

                        Dim shapeFilename As String
                        Dim havedMatched As Boolean = False
                        Dim c As Int16

                        For c = 0 To AfterAddLayerCount - 1
                            shapeFilename = frmMain.Legend1.map.LayerName(frmMain.Legend1.Groups.Item(2).LayerHandle(c))


                            ' Layer names are compared with the sheet's file name without path or
                            ' extension.
                            If shapeFilename = System.IO.Path.GetFileNameWithoutExtension(frmMain.DataDir & IndexArray(j, 0)) Then
                                havedMatched = True
                                Exit For
                            End If
                        Next
                        If havedMatched = False Then
                            AddShapeFile(frmMain.DataDir & IndexArray(j, 0), 1)
                            frmMain.showLabel(BeforeAddLayerCount, frmMain.DataDir & IndexArray(j, 0))
                        End If

                    End If
                End If
            Next
        End If

        '----------------------
        ' 描繪軌跡(gps track)
        '----------------------
        If chkGPSTrack.Checked = True Then
            ' Each fix appends a line "index,northing,easting" with 3 decimals; if the file is not
            ' open yet, it is created first.
            If chkGpsTrackFileOpen = True Then
                TrackIndex += 1
                PrintLine(99, TrackIndex & "," & Math.Round(GPSy, 3) & "," & Math.Round(GPSx, 3))
            Else
                ' createGpsTrackFiles is expected to open channel 99, because the PrintLine right
                ' after writes to it.
                createGpsTrackFiles()
                TrackIndex += 1
                PrintLine(99, TrackIndex & "," & Math.Round(GPSy, 3) & "," & Math.Round(GPSx, 3))

            End If
        Else
            ' Unchecking the track box closes the file on the next fix, not at the moment it is
            ' unchecked.
            If chkGpsTrackFileOpen = True Then
                FileClose(99)
                chkGpsTrackFileOpen = False
            End If
        End If


        '------------------------------
        ' draw gps point with circle 
        '------------------------------

        ' Only the marker of the last fix is taken off; the track keeps its own drawings.
        frmMain.mapMain.ClearDrawing(draw_hnd2)
        ' Radius passed to DrawCircleEx for the marker rings; a second ring is drawn 4 units
        ' wider.
        Dim GpsPointCircle As Integer = 10
        draw_hnd2 = frmMain.mapMain.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
        Label14.Text = draw_hnd2.ToString
        Dim str_scale As String = frmMain.showScale.Text
        ' The first 8 characters of the scale text are dropped and the rest is parsed with Val;
        ' for example, 10000 gives 10000 / 200 = 50. This value sizes the cross, the arrow and the
        ' re-centering margins in map units.
        Dim scale_value As Integer = CInt(Val(str_scale.Remove(0, 8)) / 200)

        ' Yellow cross with arms of scale_value / 3 on each side of the fix; with 50, each arm is
        ' about 16.7 map units.
        frmMain.mapMain.DrawLineEx(draw_hnd2, GPSx - (scale_value / 3), GPSy, GPSx + (scale_value / 3), GPSy, 2, RGB(255, 255, 0))
        frmMain.mapMain.DrawLineEx(draw_hnd2, GPSx, GPSy - (scale_value / 3), GPSx, GPSy + (scale_value / 3), 2, RGB(255, 255, 0))
        frmMain.mapMain.DrawCircleEx(draw_hnd2, GPSx, GPSy, GpsPointCircle, RGB(255, 200, 0), False)
        frmMain.mapMain.DrawCircleEx(draw_hnd2, GPSx, GPSy, GpsPointCircle + 4, RGB(255, 200, 0), False)

        ''---------------------------------
        ''draw GPS point ERROR point
        ''---------------------------------
        If RadioBtn_GNSS.Checked = True Then
            ' Blue ring of 50 vertices whose radius is half of GpsErr, drawn only in GNSS mode.
            NewDrawCircle(GPSx, GPSy, GpsErr / 2, Drawing.Color.Blue, False, 2)
        End If


        ''---------------------------------
        ''draw arrow
        ''---------------------------------
        Dim beforeRotateX(4) As Double
        ' Five corners of the arrow before rotation: the tip at y - scale_value, two tail corners
        ' at y + scale_value, a notch at y + scale_value / 2, and the tip again to close the
        ' shape.
        Dim beforeRotateY(4) As Double

        Dim BrotateDegree As Double
        ' RotatePoint turns clockwise. The unrotated tip points toward -y (south), so turning it by
        ' 180 + degree points it along the bearing degree: 0 points it to +y, 90 to +x.
        BrotateDegree = 180 + degree

        ' With scale_value 50 and degree 90, the tip (x, y - 50) rotated by 270 lands at (x + 50,
        ' y), pointing east.
        RotatePoint(GPSx, GPSy - (scale_value), GPSx, GPSy, BrotateDegree, beforeRotateX(0), beforeRotateY(0))
        RotatePoint(GPSx - (scale_value / 2), GPSy + (scale_value), GPSx, GPSy, BrotateDegree, beforeRotateX(1), beforeRotateY(1))
        RotatePoint(GPSx, GPSy + (scale_value / 2), GPSx, GPSy, BrotateDegree, beforeRotateX(2), beforeRotateY(2))
        RotatePoint(GPSx + (scale_value / 2), GPSy + (scale_value), GPSx, GPSy, BrotateDegree, beforeRotateX(3), beforeRotateY(3))
        RotatePoint(GPSx, GPSy - (scale_value), GPSx, GPSy, BrotateDegree, beforeRotateX(4), beforeRotateY(4))


        Dim i As Integer
        ' Joins each corner to the next; the last pass links corner 4 back to corner 0, which are
        ' the same point.
        For i = 0 To 4
            If i = 4 Then
                frmMain.mapMain.DrawLineEx(draw_hnd2, beforeRotateX(i), beforeRotateY(i), beforeRotateX(0), beforeRotateY(0), 2, RGB(255, 0, 0))
            Else
                frmMain.mapMain.DrawLineEx(draw_hnd2, beforeRotateX(i), beforeRotateY(i), beforeRotateX(i + 1), beforeRotateY(i + 1), 2, RGB(255, 0, 0))
            End If
        Next


        '---------------------------------
        'Draw The Navigation TargetPoint
        '---------------------------------
        If LandPointX <> 0 And LandPointY <> 0 Then
            ' The target is drawn only when both LandPointX and LandPointY are nonzero, so a
            ' target on either zero axis is never shown.
            frmMain.mapMain.DrawingFont(draw_hnd2, "微軟正黑體", frmMain.FontSize)
            frmMain.mapMain.DrawingLabelsShadow(draw_hnd2) = True
            frmMain.mapMain.DrawingLabelsShadowColor(draw_hnd2) = RGB(254, 254, 254)
            ' Target marker: a filled red dot of radius 4 inside a red ring of radius 10, with a
            ' shadowed label.
            frmMain.mapMain.DrawCircleEx(draw_hnd2, LandPointX, LandPointY, 4, RGB(255, 0, 0), True)
            frmMain.mapMain.DrawCircleEx(draw_hnd2, LandPointX, LandPointY, 4 + 6, RGB(255, 0, 0), False)
            frmMain.mapMain.AddDrawingLabel(draw_hnd2, " 導航目標點", RGB(255, 0, 0), LandPointX, LandPointY, tkHJustification.hjNone)
            '畫出導引線
            frmMain.mapMain.DrawLineEx(draw_hnd2, GPSx, GPSy, LandPointX, LandPointY, 1, RGB(255, 0, 200))
            'NavInfo
            Dim GpsDistanceToLand As Integer
            frmMain.ltNavInfo.Visible = True
            ' Straight-line distance in projected metres, stored as an Integer. For example,
            ' offsets of 300 and 400 give 500, shown as 500 m and 0.5 km.
            GpsDistanceToLand = Math.Sqrt(Math.Abs(GPSx - LandPointX) ^ 2 + Math.Abs(GPSy - LandPointY) ^ 2)
            frmMain.ltNavInfo.Text = NavInfo & GpsDistanceToLand & " 公尺  約" & Math.Round((GpsDistanceToLand / 1000), 2) & " 公里"
        End If


        '---------------------------------
        '     GPS quickly move ahead
        '---------------------------------
        Dim xLU, yLU, zLU, xRD, YRD, zRD As Double
        ' Current view bounds, used below to decide whether the map must be re-centered on the
        ' fix.
        Dim MapExts As MapWinGIS.Extents
        MapExts = frmMain.mapMain.Extents
        ' The values come back as minimum x, minimum y, z, maximum x, maximum y, z, so xLU and yLU
        ' are the lower-left corner.
        MapExts.GetBounds(xLU, yLU, zLU, xRD, YRD, zRD)


        '---------------------------------
        '     drawing track
        ' [ADD]
        '      (1) max track point : 100
        '      (2) exit : when close the button , it will restart drawing again with clearDrawings()
        '      (3) re-draw-track : when q=100 ,clearDrawings of the handles kept in track(i, 2)
        '---------------------------------
        '---**** current gps point([GPSx,GPSY]) MUST add to the track array first ****---

        '(1) get current gps point --> save to double array[q,2]
        '(2) if point of q>=100 , needs erase old point for new point's coming


        If chkDrawingTrack = True Then
            Label13.Text = draw_hand_track
            ' The point and its drawing handle are stored before any line is drawn, so the rebuild
            ' below can reach all 100 rows.
            track(q, 0) = GPSx
            track(q, 1) = GPSy
            q += 1

            ' Each fix gets its own drawing, so a single segment can be cleared by its handle.
            draw_hand_track = frmMain.mapMain.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
            track(q - 1, 2) = draw_hand_track

            ' The first fix after start only becomes the anchor; its drawing stays empty because a
            ' segment needs two points.
            If pointCount = 0 Then
                xOld = GPSx
                yOld = GPSy
                pointCount += 1
            Else
                ' While fewer than 100 rows are used, the segment from the previous fix to this
                ' one goes into this fix's own drawing.
                If q < 100 Then
                    frmMain.mapMain.DrawLineEx(draw_hand_track, xOld, yOld, GPSx, GPSy, 3, RGB(255, 200, 0))
                    xOld = GPSx
                    yOld = GPSy
                Else
                    ' On the 100th fix, all 100 single-segment drawings are cleared and replaced
                    ' by one drawing of 99 segments. The 100th segment is never drawn on its own;
                    ' it appears only in the rebuild.
                    Dim k As Integer
                    For k = 0 To 99
                        ' Clears the drawings of the last 100 segments, whose handles the track keeps.
                        frmMain.mapMain.ClearDrawing(track(k, 2))
                    Next
                    draw_hand_track1 = frmMain.mapMain.NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
                    Label15.Text = draw_hand_track1.ToString
                    Dim j As Integer

                    ' Rebuilds the batch as one drawing from the 100 stored points. When an
                    ' earlier batch exists, a first line joins its last point (lastx, lasty).
                    For j = 0 To 98
                        If j = 0 And lastx <> 0 Then
                            frmMain.mapMain.DrawLineEx(draw_hand_track1, lastx, lasty, track(j, 0), track(j, 1), 3, RGB(255, 200, 0))
                        End If
                        frmMain.mapMain.DrawLineEx(draw_hand_track1, track(j, 0), track(j, 1), track(j + 1, 0), track(j + 1, 1), 3, RGB(255, 200, 0))

                    Next
                    ' This batch's end point is kept, so the next batch's rebuild starts with a
                    ' joining segment.
                    lastx = track(99, 0)
                    lasty = track(99, 1)
                    ' xOld and yOld still hold an earlier fix here, so the first segment of the
                    ' next batch starts from that point.
                    q = 0
                End If

            End If
        End If

        '------------------------------
        '    設定導航為螢幕中心
        '------------------------------
        If GPSx > xRD - (scale_value * 8) Or GPSx < xLU + (scale_value * 8) Or GPSy > YRD - (scale_value * 6) Or GPSy < yLU + (scale_value * 6) Then
            ' The map is re-centered when the fix comes within 8 × scale_value of a left or right
            ' edge, or within 6 × scale_value of a top or bottom edge; with 50, these margins are
            ' 400 and 300 map units.
            SetMapCenter(GPSx, GPSy)
        End If

        'return value : [GPSx/GPSy] and format should be "***,###"
        Return GPSx & "," & GPSy
    End Function

    ''' <summary>
    ''' Rotates (x, y) about the centre by bearing degrees. The negated angle makes the turn
    ''' clockwise on a map with y pointing up: bearing 90 moves a point due north of the centre to
    ''' due east.
    ''' </summary>
    Private Sub RotatePoint(ByVal x As Double, ByVal y As Double, ByVal x_center As Double, ByVal y_center As Double, ByVal bearing As Double, ByRef x_out As Double, ByRef y_out As Double)
        '------------------------------
        'Center Rotate
        '------------------------------
        x_out = x_center + (((x - x_center) * Math.Cos(-1 * bearing * Math.PI / 180)) - ((y - y_center) * Math.Sin(-1 * bearing * Math.PI / 180)))
        ' Both outputs use the original x and y, so the order of the two assignments does not
        ' matter.
        y_out = y_center + (((y - y_center) * Math.Cos(-1 * bearing * Math.PI / 180)) + ((x - x_center) * Math.Sin(-1 * bearing * Math.PI / 180)))
    End Sub

    ''' <summary>
    ''' Builds the circle as a 50-sided polygon and draws it with DrawWidePolygon, not on a
    ''' handle-based drawing.
    ''' </summary>
    Private Sub NewDrawCircle(ByVal xCenter As Double, ByVal yCenter As Double, ByVal Radius As Double, ByVal DrawColor As System.Drawing.Color, ByVal Filled As Boolean, ByVal LWidth As Short)
        ' 50 vertices, 7.2 degrees apart.
        Dim nPoints As Integer = 50
        Dim nCount As Integer = 0
        Dim Theta0 As Double = 0

        Dim m_x(nPoints - 1) As Double
        Dim m_y(nPoints - 1) As Double

        For nCount = 0 To nPoints - 1
            ' Sine goes to x and cosine to y, so vertex 0 is due north of the centre and the
            ' vertices run clockwise.
            Theta0 = 2 * PI / nPoints * nCount
            m_x(nCount) = Math.Sin(Theta0) * Radius + xCenter
            m_y(nCount) = Math.Cos(Theta0) * Radius + yCenter
        Next nCount
        ' DrawColor is reduced to its R, G and B parts; any alpha value is dropped.
        frmMain.mapMain.DrawWidePolygon(m_x, m_y, nPoints, RGB(DrawColor.R, DrawColor.G, DrawColor.B), Filled, LWidth)
    End Sub


    ''' <summary>
    ''' Resets all track and drawing state, reads the optional target, prepares the track file and
    ''' the chosen fix source, saves the settings to GpsInfo.ini and zooms in. Any exception sets
    ''' chkGPSopen back to False.
    ''' </summary>
    Private Sub btGPSstart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btGPSstart.Click

        frmMain.chkGPSopen = True

        ' These resets start a new track: the first fix becomes a new anchor, and the first batch
        ' has no joining segment.
        q = 0
        pointCount = 0

        lastx = 0
        lasty = 0

        ' All map drawings are removed, including consolidated batch drawings that no stored
        ' handle refers to.
        frmMain.mapMain.ClearDrawings()

        If RBbyXY.Checked = True Then
            ' Start is refused only when both boxes are empty; if one is filled, Val reads the
            ' empty one as 0.
            If TBx.Text = "" And TBy.Text = "" Then
                MsgBox("您尚未輸入導航坐標,請重新輸入後再進行導航!", vbOKOnly, "錯誤")
                Exit Sub
            End If

            If RBtwd97.Checked = True Then
                LandPointX = Val(TBx.Text)
                LandPointY = Val(TBy.Text)
                NavInfo = "    設定導航至TWD97坐標 (" & Math.Round(LandPointX, 2) & "," & Math.Round(LandPointY, 2) & "), 距離目標點 : "
            ElseIf RBtwd67.Checked = True Then
                '67 TO 97
                Dim Dx As Double = 0.00001549
                Dim Dy As Double = 0.000006521
                ' The TWD67 input goes through the inverse of the shift used in ConvertQ, so
                ' LandPointX and LandPointY are always stored in TWD97 and can be compared with
                ' each fix.
                LandPointX = Val(TBx.Text) + 807.8 + (Dx * Val(TBx.Text)) + (Dy * Val(TBy.Text))
                LandPointY = Val(TBy.Text) - 248.6 + (Dx * Val(TBy.Text)) + (Dy * Val(TBx.Text))
                NavInfo = "    設定導航至TWD67坐標 (" & Math.Round(Val(TBx.Text), 2) & "," & Math.Round(Val(TBy.Text), 2) & "), 距離目標點 : "
            End If
        End If


        '**** add shapfile track started  ****
        If chkInsertRoadmap.Checked = True Then
            ' The road map path is built from the selected city and district, and the file name
            ' ends in the district name plus a fixed suffix.
            Dim roadMapPath As String = frmMain.DataDir & "\LandMap\" & cbCity.SelectedItem & "\" & cbCountry.SelectedItem & "\OtherMap\" & cbCountry.SelectedItem & "路網圖.shp"
            Dim havedMatched As Boolean = False
            Dim i As Integer
            ' The road map is added only if no layer already has the same name; any error while
            ' loading it is ignored, and start-up goes on.
            For i = 0 To frmMain.Legend1.Layers.Count
                If frmMain.Legend1.Map.LayerName(i).ToString = cbCountry.SelectedItem & "路網圖" Then
                    havedMatched = True
                End If
            Next
            If havedMatched = False Then
                Try
                    AddShapeFile1(roadMapPath, 1)
                Catch ex As Exception

                End Try
            End If

        End If


        Try
            If AutoInsterLandMap = True Then
                If cbCity.SelectedItem = "" Or cbCountry.SelectedItem = "" Then
                    MsgBox("自動匯入地籍圖功能已啟用,縣市及鄉鎮市區必須選填,請重新選取!", vbOKOnly, "導航定位功能啟動失敗")
                    Exit Sub
                End If
            End If

            Dim i As Short
            ' Handles 0 to draw_hnd2 are cleared one by one after ClearDrawings above.
            For i = 0 To draw_hnd2
                frmMain.mapMain.ClearDrawing(i)
            Next

            '---------------------------
            ' 軌跡
            '---------------------------
            If chkGPSTrack.Checked = True Then
                '建立紀錄檔
                Try
                    ' A file left open on channel 99 is closed first; the error raised when
                    ' nothing is open is ignored.
                    FileClose(99)
                    chkGpsTrackFileOpen = False
                Catch ex As Exception
                End Try

                Dim gpsTrack As String
                ' File name pattern: four-digit year, two-digit month and day, a hyphen, then
                ' two-digit hour and minute. Two starts within the same minute reuse the same
                ' name.
                gpsTrack = (Now.Year) & Now.Month.ToString.PadLeft(2, "0") & Now.Day.ToString.PadLeft(2, "0") & "-" & Now.Hour.ToString.PadLeft(2, "0") & Now.Minute.ToString.PadLeft(2, "0")
                Dim gpsTrackPath As String = ""
                If Dir(frmMain.DataDir & "\GPSTrack\", vbDirectory) <> "" Then
                    gpsTrackPath = frmMain.DataDir & "\GPSTrack\" & gpsTrack & ".trk"
                Else
                    IO.Directory.CreateDirectory(frmMain.DataDir & "\GPSTrack\")
                    gpsTrackPath = frmMain.DataDir & "\GPSTrack\" & gpsTrack & ".trk"
                End If


                Dim gpsTrackFilewriter As System.IO.FileStream
                ' FileMode.Create creates the file or empties an existing one, and the stream is
                ' closed before FileOpen takes the same path on channel 99.
                gpsTrackFilewriter = New System.IO.FileStream(gpsTrackPath, IO.FileMode.Create)
                gpsTrackFilewriter.Close()
                FileOpen(99, gpsTrackPath, OpenMode.Output)
                chkGpsTrackFileOpen = True
            End If


            frmMain.ltNavInfo.Visible = False

            '-----------------------------------------
            ' Reset the GPS-relation label to default 
            '-----------------------------------------
            frmMain.GPSst.Text = "尚未啟動GPS!"
            frmMain.UTCdate.Text = ""
            frmMain.UTCtime.Text = ""
            frmMain.fixedType.Text = ""
            frmMain.PDOP.Text = ""
            frmMain.HDOP.Text = ""
            frmMain.VDOP.Text = ""
            frmMain.Lat.Text = ""
            frmMain.lon.Text = ""
            frmMain.TWD97.Text = ""
            frmMain.TWD67.Text = ""
            frmMain.elevation.Text = ""
            frmMain.txtNMEA.Text = ""
            frmMain.lbSPH.Text = ""
            frmMain.lbNorth.Text = ""

            btnGpsPointSave.Enabled = False

            ' Exactly one source runs. GNSS stops the timer and the serial port and then calls
            ' GetLocationEvent. GPS reopens the serial port and drives fixes from Timer1. Test
            ' mode stops both and calls testMode.
            If RadioBtn_GNSS.Checked = True Then
                Timer1.Enabled = False
                SerialPort1.Close()
                chkGnssStarted = True
                GetLocationEvent()
            ElseIf RadioBtn_GPS.Checked Then
                chkGnssStarted = False

                SerialPort1.Close()
                ' The port is closed before PortName is set, because a port's name cannot be
                ' changed while it is open.
                SerialPort1.PortName = cbComPorts.SelectedItem

                SerialPort1.BaudRate = BaudRate

                SerialPort1.Open()


                '2010/02/08 revised
                '計時器開始工作 設定Timer模式
                Timer1.Enabled = True
                ' Auto-inserting land maps doubles the timer interval from 1500 ms to 3000 ms.
                If AutoInsterLandMap = True Then
                    Timer1.Interval = 3000
                Else
                    Timer1.Interval = 1500
                End If

                Timer1.Start()
            ElseIf rbTestMode.Checked Then
                Timer1.Enabled = False
                SerialPort1.Close()
                chkGnssStarted = False
                Timer1.Stop()
                testMode()
            End If

            GPSTrackXY = ""

            frmMain.DataInformation.SelectedIndex = 1
            WindowState = FormWindowState.Minimized

            '====================================
            ' 寫入GPSInfo.ini GPS相關資訊用於下次開啟
            '====================================
            Dim gpsFilePath As String = ""
            ' The settings file holds four lines in a fixed order: port, receiver type, mode,
            ' track choice. Test mode is recorded as GNSS.
            If Dir(frmMain.DataDir & "\GPSTrack\", vbDirectory) <> "" Then
                gpsFilePath = frmMain.DataDir & "\GPSTrack\GpsInfo.ini"
            Else
                IO.Directory.CreateDirectory(frmMain.DataDir & "\GPSTrack\")
                gpsFilePath = frmMain.DataDir & "\GPSTrack\GpsInfo.ini"
            End If

            FileOpen(1, gpsFilePath, OpenMode.Output)
            PrintLine(1, cbComPorts.SelectedItem)

            Dim temp As String
            If RadioBtn_GNSS.Checked = True Then
                PrintLine(1, "GNSS")
            ElseIf RadioBtn_GPS.Checked = True Then
                PrintLine(1, "GPS")
            Else
                PrintLine(1, "GNSS")
            End If


            temp = cbGPSmode.SelectedItem
            PrintLine(1, temp)

            If chkGPSTrack.Checked Then
                PrintLine(1, "GpsTrack_Saved")
            Else
                PrintLine(1, "Don't save track data.")
            End If
            FileClose(1)


            '開始導航時，自動收合比例尺
            Dim strScale As String() = frmMain.showScale.Text.Split(":")
            Dim scaleValue As Integer

            ' The number after the colon is parsed. Above 5001 the map zooms in by 1 - 5001 /
            ' scale; for example, 10000 gives ZoomIn(0.4999).
            scaleValue = Val(strScale(1).ToString)

            If scaleValue > 5001 Then
                Dim temp1 As Double = 5001 / scaleValue
                frmMain.mapMain.ZoomIn(1 - temp1)
            End If

        Catch ex As Exception

            ' The selected port name is the caption, because opening the serial port is one of the
            ' steps that can throw here.
            MessageBox.Show(ex.Message, cbComPorts.SelectedItem)

            frmMain.chkGPSopen = False

        End Try


    End Sub
End Class
