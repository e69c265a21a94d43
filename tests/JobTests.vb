''' <summary>One test for each job of the program, started as a user starts it.</summary>
Public Class JobTests
    Inherits UiTest

    <Fact>
    Public Sub Start_ShowsTitleAndListsTheBusNodeOfTheXmlFolder()
        Directory.CreateDirectory(XmlDir)
        File.WriteAllText(Path.Combine(XmlDir, "800_56507.xml"), "<Module Family=""800""><Device Catalog=""56507"" ProdName=""Bus Node"" ProdCode=""56507""/><Assembly/><Modular Rack1=""1,800,0,0,0,0,0,0,0""/></Module>")
        Start()
        Assert.Equal("EDS Generator Version 1.0", M.Text)
        Assert.Equal("56507 - Bus Node", M.tvHW_Catalog.Nodes(0).Text)
        Assert.Equal("Unknown Project", M.tvCube_Config.Nodes(0).Text)
        Assert.True(Directory.Exists(My.Settings.PRJ_Path_Setting))
        Assert.Equal(My.Settings.PRJ_Path_Setting, M.PRJ_Path)
    End Sub

    <Fact>
    Public Sub SaveAndLoadProject_KeepsSlotsAndNamesTheProjectAfterTheFile()
        Configure()
        Drop(Catalog("56601 DI16"), Slot(0, 0))
        Drop(Catalog("56690 C"), Slot(2, 1))
        Paths.Enqueue("Cell4")
        M.SaveProjectToolStripMenuItem.PerformClick()
        Assert.Equal({"800_56507", "56601 DI16", "None", "None", "None"}, File.ReadAllLines(Path.Combine(M.PRJ_Path, "Cell4.cs2")).Take(5))
        M.NewProjectToolStripMenuItem.PerformClick()
        Paths.Enqueue("Cell4.cs2")
        M.LoadProjectToolStripMenuItem.PerformClick()
        Assert.Equal("Cell4", M.tvCube_Config.Nodes(0).Text)
        Assert.Equal("56601 DI16 - DI16", Slot(0, 0).Text)
        Assert.Equal("56690 C - Expansion", Slot(2, 3).Text)
        Assert.Equal("Empty Slot", Slot(2, 1).Text)
        Assert.Contains("ProdName = ""Bus Node - Cell4"";", M.rtfEDS.Text)
        Assert.Empty(Shown)
    End Sub

End Class
