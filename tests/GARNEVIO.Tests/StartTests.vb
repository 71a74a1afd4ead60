''' <summary>
''' Starts the program and checks, on the forms' thread, the main window's data folder, menus,
''' legend groups bound to its map, and visible toolbar, with the licence window already hidden.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensBehindTheLicenceWindowWithItsMenusLegendAndMap()
        Dim main As GARNEVIO.frmMain = Program.Start()
        Ui.Run(Sub()
                   Assert.Equal("/RenvaRia", main.DataDir)
                   Assert.Equal({"檔案", "檢視", "工具", "匯入", "匯出", "GPS", "說明", "造林檢測"}, main.MenuStrip1.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray())
                   Assert.Equal({"航照圖", "其它參考地圖", "地籍圖"}, Enumerable.Range(0, main.Legend1.Groups.Count).Select(Function(i) main.Legend1.Groups(i).Text).ToArray())
                   Assert.Same(main.mapMain, main.Legend1.Map)
                   Assert.True(main.mapMain.Visible And main.ToolStrip1.Visible)
                   ' Hidden because Ui closes the licence window by default when no test handler
                   ' claims it.
                   Assert.False(GARNEVIO.My.MyProject.Forms.frmProductLicenses.Visible)
               End Sub)
    End Sub

End Class
