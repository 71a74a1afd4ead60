Imports System.IO

''' <summary>
''' Lists the land-map shapefiles under DataDir\LandMap\city\district and adds the checked ones to
''' the map through frmMain's AddShapeFile.
''' </summary>
Public Class frmOpenMutiLandMaps

    Private Sub frmOpenMutiLandMaps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cbCity.Items.Clear()
        ' When the LandMap folder is missing, the city list stays empty and neither selection
        ' handler can run. Otherwise each sub-folder name becomes one city entry.
        If Directory.Exists(frmMain.DataDir & "\LandMap\") Then
            For Each cityDir As String In Directory.GetDirectories(frmMain.DataDir & "\LandMap\")
                cbCity.Items.Add(Path.GetFileName(cityDir))
            Next
        End If
    End Sub

    Private Sub cbCity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCity.SelectedIndexChanged
        ' Picking a city empties the district list and the map list, so no maps from the previous
        ' city stay checkable. Directory.GetDirectories throws if the city's folder has gone since
        ' the form loaded.
        cbCountry.Items.Clear()
        clbLandMaps.Items.Clear()
        For Each countryDir As String In Directory.GetDirectories(frmMain.DataDir & "\LandMap\" & cbCity.Text & "\")
            cbCountry.Items.Add(Path.GetFileName(countryDir))
        Next
    End Sub

    Private Sub cbCountry_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCountry.SelectedIndexChanged
        clbLandMaps.Items.Clear()
        For Each shpFile As String In Directory.GetFiles(frmMain.DataDir & "\LandMap\" & cbCity.Text & "\" & cbCountry.Text & "\", "*.shp")
            ' Names are listed without their .shp extension, and btOK_Click appends it again when
            ' it rebuilds each path.
            clbLandMaps.Items.Add(Path.GetFileNameWithoutExtension(shpFile))
        Next
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' Each path is rebuilt from the two boxes' text and the checked name. With nothing
        ' checked, the form simply closes.
        For Each landMap As String In clbLandMaps.CheckedItems
            frmMain.AddShapeFile(frmMain.DataDir & "\LandMap\" & cbCity.Text & "\" & cbCountry.Text & "\" & landMap & ".shp", 1)
        Next
        Me.Close()
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

End Class
