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

End Class
