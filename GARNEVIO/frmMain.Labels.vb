' Loads saved label and style settings for a map layer from two sidecar files next to the layer's
' file and applies them to the mapMain control. It also resets the legend and grid for a new
' project and forwards the AddLandMap button click to Add_LandMap. showLabel first reads the
' fixed-order settings file on file number 3, then reads the label list on file number 4, adding
' each label to the layer before it sets visibility, font, shadow, fill and line styles.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the legend's layers and the identifier grid, and blanks fullName, so the next project
    ''' starts empty.
    ''' </summary>
    Private Sub CrateNewProj()
        Legend1.Layers.Clear()
        fullName = ""
        DGVidentifierInfo.DataSource = Nothing
        Legend1.Refresh()
    End Sub

    Function showLabel(ByVal LayerHandle As Integer, ByVal FName As String)
        Dim IsActive, FONT_STYLE, HJUSTIFICATION As Integer
        Dim FONT_NAME As String
        Dim FONT_SIZE As Integer
        Dim FONT_COLOR, SHADOW_COLOR As UInteger
        Dim Dx, Dy, Angle As Double
        Dim DRAW_SHADOW, DRAW_FILL, LINE_WIDTH As Integer
        Dim Str As String
        Dim QL_values As String()
        Dim GENERAL_FILE, LABEL_FILE As String
        Dim COlOR_R, COLOR_G, COLOR_B As Integer
        Dim FILL_COLOR, LINE_COLOR As UInteger
        Dim SHADOW_R, SHADOW_G, SHADOW_B As Integer
        Dim FILL_R, FILL_G, FILL_B As Integer
        Dim LINE_R, LINE_G, LINE_B As Integer
        Dim TRANSPARENCY As Double
        Dim text As String
        Dx = 0
        Dy = 0
        Angle = 0.0#
        text = ""

        ' The last four characters of FName are replaced, assuming a dot plus a three-letter
        ' extension, so "roads.shp" gives "roads.lbs" and "roads.lbt". A name shorter than four
        ' characters throws here.
        GENERAL_FILE = FName.Substring(0, FName.Length - 4) & ".lbs"
        LABEL_FILE = FName.Substring(0, FName.Length - 4) & ".lbt"
        ' Nothing is read or changed unless both files exist.
        If (System.IO.File.Exists(GENERAL_FILE) And System.IO.File.Exists(LABEL_FILE)) Then
            FileOpen(3, GENERAL_FILE, OpenMode.Input)
            ' The settings are read strictly by line position, so the first line is read only to
            ' skip it, and reordering lines would mismatch every field.
            Str = LineInput(3)

            'ALL LABELS VISIBLE ?
            IsActive = LineInput(3)

            'Font Style
            FONT_STYLE = LineInput(3)
            ' Fields read with Val become 0 when not numeric, while the others convert the line
            ' directly.
            HJUSTIFICATION = Val(LineInput(3))

            'Font Name
            FONT_NAME = LineInput(3)

            FONT_SIZE = Val(LineInput(3))

            'Font Color
            COlOR_R = LineInput(3)
            COLOR_G = LineInput(3)
            COLOR_B = LineInput(3)
            ' RGB packs R + G*256 + B*65536, so 255,0,0 gives 255.
            FONT_COLOR = RGB(COlOR_R, COLOR_G, COLOR_B)

            'Shadow Property
            DRAW_SHADOW = LineInput(3)
            SHADOW_R = LineInput(3)
            SHADOW_G = LineInput(3)
            SHADOW_B = LineInput(3)
            SHADOW_COLOR = RGB(SHADOW_R, SHADOW_G, SHADOW_B)

            'Fill Property
            DRAW_FILL = LineInput(3)
            FILL_R = LineInput(3)
            FILL_G = LineInput(3)
            FILL_B = LineInput(3)
            FILL_COLOR = RGB(FILL_R, FILL_G, FILL_B)

            ' Line Property
            LINE_R = LineInput(3)
            LINE_G = LineInput(3)
            LINE_B = LineInput(3)
            LINE_COLOR = RGB(LINE_R, LINE_G, LINE_B)

            LINE_WIDTH = Val(LineInput(3))
            TRANSPARENCY = LineInput(3)
            FileClose(3)

            FileOpen(4, LABEL_FILE, OpenMode.Input)
            While Not EOF(4)
                Str = LineInput(4)
                ' Reading stops at the first blank line, even if more labels follow.
                If Str = "" Then Exit While
                ' Each line is "dx,dy,angle,text"; the text keeps its commas, and fewer than four
                ' fields throws.
                QL_values = Split(Str, ",", 4)
                Dx = Val(QL_values(0))
                Dy = Val(QL_values(1))
                Angle = Val(QL_values(2))
                text = QL_values(3)
                ' Every label shares the font colour and justification from the settings file.
                mapMain.AddLabelEx(LayerHandle, text, FONT_COLOR, Dx, Dy, HJUSTIFICATION, Angle)
            End While
            FileClose(4)

            ' Font and shadow are applied only when the settings mark labels as active (1).
            If (IsActive = 1) Then
                mapMain.set_LayerLabelsVisible(LayerHandle, True)
                mapMain.LayerFont(LayerHandle, FONT_NAME, FONT_SIZE)
                If DRAW_SHADOW = 1 Then
                    mapMain.set_LayerLabelsShadow(LayerHandle, True)
                    mapMain.set_LayerLabelsShadowColor(LayerHandle, SHADOW_COLOR)
                Else
                    mapMain.set_LayerLabelsShadow(LayerHandle, False)
                End If
            Else
                mapMain.set_LayerLabelsVisible(LayerHandle, False)
            End If

            'Draw fill
            If DRAW_FILL = 1 Then
                mapMain.set_ShapeLayerDrawFill(LayerHandle, True)
                mapMain.set_ShapeLayerFillColor(LayerHandle, FILL_COLOR)
                ' The transparency value is narrowed to Single for the map call.
                mapMain.set_ShapeLayerFillTransparency(LayerHandle, CSng(TRANSPARENCY))
            Else
                mapMain.set_ShapeLayerDrawFill(LayerHandle, False)
            End If

            'Line Style
            mapMain.set_ShapeLayerLineColor(LayerHandle, LINE_COLOR)
            mapMain.set_ShapeLayerLineWidth(LayerHandle, LINE_WIDTH)

            'Label Style
            mapMain.set_UseLabelCollision(LayerHandle, True)
            mapMain.set_LayerLabelsScale(LayerHandle, False)
            ' Visibility is set again after the collision and scale settings, with the same result
            ' as the earlier branch.
            mapMain.set_LayerLabelsVisible(LayerHandle, IsActive = 1)
        End If
        ' The empty string is returned whether or not the files were found.
        Return ""

    End Function

    Private Sub AddLandMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddLandMap.Click
        ' Adding the land map is left entirely to Add_LandMap.
        Add_LandMap()
    End Sub

End Class
