Imports System.Diagnostics

''' <summary>The file menu: projects, land maps by city and district, exit.</summary>
Public Class FileMenuTests
    Inherits MainWindowTest

    Private Function GroupNames() As String()
        ' Returns the legend's group captions in display order.
        Return Ui.Run(Function() Enumerable.Range(0, Main.Legend1.Groups.Count).Select(Function(i) Main.Legend1.Groups(i).Text).ToArray())
    End Function

    <Fact>
    Public Sub ASavedProjectReopensWithItsGroupsLayersVisibilityAndLabels()
        Directory.CreateDirectory(Path.Combine(Folder, "LandMap"))
        Dim landMap As String = TestData.LandMap(Path.Combine(Folder, "LandMap", "A0001-學府段.shp"))
        Dim roads As String = TestData.Polygons(Path.Combine(Folder, "Roads.shp"), 250000, 2700200)
        ' Both files in one dialog answer are added by a single click.
        Ui.WhenFileDialog(landMap, roads)
        Ui.Run(Sub() Main.IconAddSHP.PerformClick())
        Dim hidden As Integer = LayerNamed("Roads")
        ' Hiding the roads layer checks that visibility is saved and restored.
        Ui.Run(Sub() Main.mapMain.LayerVisible(hidden) = False)
        Dim saveAs As String = Path.Combine(Folder, "work.prj")
        Ui.WhenFileDialog(saveAs)
        Ui.Run(Sub() Main.MenuSaveAs.PerformClick())
        ' This Save As output is kept as the reference that every later save must match exactly.
        Dim saved As String = File.ReadAllText(saveAs)
        ' Save goes to the file of the last Save As without asking.
        File.Delete(saveAs)
        ' The save button must rewrite the deleted file without a dialog and without the
        ' missing-project message.
        Ui.Run(Sub() Main.IconSaveProj.PerformClick())
        Assert.DoesNotContain("注意: 專案不存在,請重新命名專案!", Ui.Messages)
        Assert.Equal(saved, File.ReadAllText(saveAs))
        ' The file holds the layer count, then each group header followed by its layers. The
        ' hidden roads line starts with "0  0" where the visible land map has "1  1", and group 0
        ' has no layers.
        Assert.Equal({"2", "<Group Name 0 1>航照圖", "<Group Name 1 1>其它參考地圖", "0  0," & roads, "<Group Name 2 1>地籍圖", "1  1," & landMap, ""}, File.ReadAllLines(saveAs))

        ' A new project empties the legend.
        Ui.Run(Sub() Main.IconCrateProj.PerformClick())
        Assert.Equal(0, Ui.Run(Function() Main.Legend1.Layers.Count))

        Ui.WhenFileDialog(saveAs)
        Ui.Run(Sub() Main.MenuOpenOld.PerformClick())
        Assert.Equal({"航照圖", "其它參考地圖", "地籍圖"}, GroupNames())
        Dim lm As Integer = LayerNamed("A0001-學府段"), rd As Integer = LayerNamed("Roads")
        Ui.Run(Sub()
                   ' Each layer comes back in the group it was saved in.
                   Assert.Equal(2, Main.Legend1.Layers.GroupOf(lm))
                   Assert.Equal(1, Main.Legend1.Layers.GroupOf(rd))
                   Assert.True(Main.mapMain.LayerVisible(lm))
                   Assert.False(Main.mapMain.LayerVisible(rd))
                   Assert.Equal({"1", "2", "3"}, Main.mapMain.LayerList(lm).Labels.Select(Function(l) l.Text).Distinct().ToArray())
                   Assert.True(Main.mapMain.LayerLabelsVisible(lm))
               End Sub)

        ' A project saved again now goes to its file without asking.
        File.Delete(saveAs)
        Ui.Run(Sub() Main.MenuSaveProject.PerformClick())
        Assert.Equal(saved, File.ReadAllText(saveAs))

        ' Cancelling the open dialog leaves the map and the project as they are.
        Ui.WhenFileDialog()
        Ui.Run(Sub() Main.IconOpenProj.PerformClick())
        Assert.Equal({"航照圖", "其它參考地圖", "地籍圖"}, GroupNames())
        Assert.Equal(2, Ui.Run(Function() Main.Legend1.Layers.Count))
        ' The project path survives the cancelled open, so saving still writes the same file.
        Ui.Run(Sub() Main.MenuSaveProject.PerformClick())
        Assert.Equal(saved, File.ReadAllText(saveAs))
    End Sub

    <Fact>
    Public Sub LandMapsPickedByCityAndDistrictAreAddedToTheMap()
        ' A random city name keeps the test's folder apart from other data in the shared data
        ' folder.
        Dim city As String = "測" & Guid.NewGuid().ToString("N").Substring(0, 5)
        Dim district As String = Program.DataDir & "/LandMap/" & city & "/大安區/"
        Try
            Directory.CreateDirectory(district)
            TestData.LandMap(district & "A0001-學府段.shp")
            TestData.LandMap(district & "A0002-龍泉段.shp")
            Ui.Run(Sub()
                       Main.tsOpenMutiLandMap.PerformClick()
                       Dim f As GARNEVIO.frmOpenMutiLandMaps = GARNEVIO.My.MyProject.Forms.frmOpenMutiLandMaps
                       f.cbCity.SelectedItem = city
                       f.cbCountry.SelectedItem = "大安區"
                       ' The list shows the district's land maps by file name without extension.
                       Assert.Equal({"A0001-學府段", "A0002-龍泉段"}, f.clbLandMaps.Items.Cast(Of String).OrderBy(Function(n) n).ToArray())
                       f.clbLandMaps.SetItemChecked(f.clbLandMaps.Items.IndexOf("A0002-龍泉段"), True)
                       f.btOK.PerformClick()
                       ' OK hides the form after adding only the checked map, which goes into
                       ' group 2.
                       Assert.False(f.Visible)
                   End Sub)
            Dim layer As Integer = LayerNamed("A0002-龍泉段")
            Assert.Equal(2, Ui.Run(Function() Main.Legend1.Layers.GroupOf(layer)))
            Assert.Equal(-1, LayerNamed("A0001-學府段"))
        Finally
            ' The whole city folder is deleted afterwards, even if an assertion fails.
            Directory.Delete(Program.DataDir & "/LandMap/" & city, True)
        End Try
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        ' The program's assembly is started under mono as a separate process, with arguments
        ' asking it to click MenuExit, so exiting cannot end the test process itself. The path is
        ' quoted in case it holds spaces.
        Dim start As New ProcessStartInfo("mono", """" & GetType(Program).Assembly.Location & """ click MenuExit") With {.UseShellExecute = False}
        Using child As Process = Process.Start(start)
            ' WaitForExit returns False after two minutes, failing the test instead of hanging it.
            ' Exit code 0 means a normal end.
            Assert.True(child.WaitForExit(120000))
            Assert.Equal(0, child.ExitCode)
        End Using
    End Sub

End Class
