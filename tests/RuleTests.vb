''' <summary>The rules the jobs rest on: the EDS parser, the catalog, the generated EDS and the refusals.</summary>
Public Class RuleTests
    Inherits UiTest

    ''' <summary>
    ''' Importing data\eds writes one XML file per EDS file, and this test reads the bus node's
    ''' file, 800_56507.xml, straight from disk.
    ''' </summary>
    <Fact>
    Public Sub Parser_JoinsEntriesOverLinesDropsCommentsAndThe1Prefix()
        StartWithCatalog()
        Dim xml As New Xml.XmlDocument
        xml.Load(Path.Combine(XmlDir, "800_56507.xml"))
        ' The whole stored value is compared, so any trailing semicolon, comment text or line
        ' break left in Param1 fails the test.
        Assert.Equal("0,,,0x0000,0xC6,1,""Mode"","""","""",0,1,0,1,1,1,0,0,0,0,0,0", xml.SelectSingleNode("/Module/Params/Param1").InnerText)
        Assert.Equal("01-02-2020", xml.SelectSingleNode("/Module/File/@ModDate").Value)
        Assert.Equal("0x0001", xml.SelectSingleNode("/Module/IO_Info/@Default").Value)
    End Sub

    ''' <summary>
    ''' The catalog is built from data\eds before data\other and data\bad are imported in that
    ''' order.
    ''' </summary>
    <Fact>
    Public Sub Parser_SkipsFilesWithoutARequiredKeyOrAFamilyAndTheCatalogTakesFamily800Only()
        StartWithCatalog()
        Dim kept As String = File.ReadAllText(Path.Combine(XmlDir, "800_56601.xml"))
        Paths.Enqueue(Path.Combine(Data, "other"))
        M.ImportModularEDSToolStripMenuItem.PerformClick()
        Paths.Enqueue(Path.Combine(Data, "bad"))
        M.ImportModularEDSToolStripMenuItem.PerformClick()
        ' Assert.Equal on the whole list means the two imports together raise exactly one message,
        ' and importing data\other raises none.
        Assert.Equal({"""ProdName"" Key on ""Device"" Section not found!" & vbNewLine & "Verify bad.eds file!"}, Shown)
        ' The file is read before the later imports, so this asserts that 800_56601.xml is left
        ' byte-for-byte unchanged.
        Assert.Equal(kept, File.ReadAllText(Path.Combine(XmlDir, "800_56601.xml")))
        Assert.Empty(Directory.GetFiles(XmlDir, "*56602*"))
        ' 100_56700.xml is written, yet the tree below still has one family node, so family 100
        ' never reaches the catalog.
        Assert.True(File.Exists(Path.Combine(XmlDir, "100_56700.xml")))
        Assert.Equal(1, M.tvHW_Catalog.Nodes.Count)
        Assert.Equal(5, M.tvHW_Catalog.Nodes(0).Nodes.Count)
    End Sub

    <Fact>
    Public Sub Import_OfAFolderWithoutEdsFilesSaysSo()
        Start()
        Paths.Enqueue(Data)
        M.ImportModularEDSToolStripMenuItem.PerformClick()
        ' The message repeats the chosen folder path verbatim, then "!".
        Assert.Equal({"No EDS file to import at " & Data & "!"}, Shown)
    End Sub

    ''' <summary>
    ''' The Configure helper puts bus node 56507 on the project before anything is dropped into
    ''' slots.
    ''' </summary>
    <Fact>
    Public Sub GenerateEds_CountsBytesAndPartsAndPutsACModuleInTheLastSlot()
        Configure()
        Drop(Catalog("56601 DI16"), Slot(0, 0))
        Drop(Catalog("56658 DO08"), Slot(0, 1))
        Drop(Catalog("56690 C"), Slot(1, 0))
        Drop(Catalog("56601 DI16"), Slot(2, 0))
        Assert.Equal("Empty Slot", Slot(1, 0).Text)
        Assert.Equal("56690 C - Expansion", Slot(1, 3).Text)
        Assert.Equal({"0|56507|Bus Node|2|1|0...1|0...0", "1|56601 DI16|DI16|2|0|2...3|", "2|56658 DO08|DO08|0|3||1...3", "3|56690 C|Expansion|0|0||",
                      "4|56601 DI16|DI16|2|0|4...5|", "0|56507 Diagnostics|Diagnostics|4|0|6...9|", "|Total Bytes||10|4||"}, M.dgIO_Map.Rows.Cast(Of DataGridViewRow).Select(AddressOf Cells))
        ' The Part List counts duplicates: the two DI16 modules give one row with quantity 2.
        Assert.Equal({"1|1|56507|Bus Node", "2|2|56601 DI16|DI16", "3|1|56658 DO08|DO08", "4|1|56690 C|Expansion"},
                     M.dgPart_List.Rows.Cast(Of DataGridViewRow).Select(AddressOf Cells))
        ' 0xA and 0x4 are the totals 10 and 4 from the IO grid, written as hex sizes.
        Assert.Contains(vbTab & "Input1 = 0xA,0,0x0001,""Input"",06,""20 04 24 64 30 03"","""";", M.rtfEDS.Text)
        Assert.Contains(vbTab & "Output1 = 0x4,0,0x0001,""Output"",06,""20 04 24 65 30 03"","""";", M.rtfEDS.Text)
    End Sub

    <Fact>
    Public Sub GenerateEds_PatchesTheHeaderAndRenumbersParametersWithTheirEnumerators()
        ' The time is captured before Configure, so ModTime must fall between the start and the
        ' end of the build.
        Dim before As String = Format(Now, "HH:mm:ss")
        Configure()
        Drop(Catalog("56601 DI16"), Slot(0, 2))
        Drop(Catalog("56658 DO08"), Slot(1, 1))
        Dim eds As String = M.rtfEDS.Text
        Assert.Contains(vbTab & "ModDate = " & Format(Now, "MM-dd-yyyy") & ";", eds)
        Assert.InRange(Text.RegularExpressions.Regex.Match(eds, vbTab & "ModTime = (.*);").Groups(1).Value, before, Format(Now, "HH:mm:ss"))
        Assert.Contains(vbTab & "Revision = 1.0;", eds)
        Assert.Contains(vbTab & "ProdName = ""Bus Node - Unknown Project"";", eds)
        ' DO08 is dropped on Slot(1, 1), which is module 2, and its label reads X11.
        Assert.Contains("$ Parameters from module 2 at slot X11", eds)
        ' Module parameters take numbers 2 and 3 and gain a "Slot NN:" prefix. The bus node's "Set
        ' Parameters" moves to Param4, and the enumerator lines, which also start with a tab and
        ' "Param", follow the same numbering.
        Assert.Equal({"Param1 = 0,,,0x0000,0xC6,1,""Mode"","""","""",0,1,0,1,1,1,0,0,0,0,0,0;",
                      "Param2 = 0,6,""20 01 24 01"",0x0000,0xC6,1,""Slot 01: Filter"","""","""",0,1,0;",
                      "Param3 = 0,6,""20 02 24 01"",0x0000,0xC6,1,""Slot 02: Fallback"","""","""",0,1,0;",
                      "Param4 = 0,6,""20 64 24 01 30 14"",0x0002,0xC1,1,""Set Parameters"","""","""",0,1,0,1,1,1,0,0,0,0,0,0;",
                      "Param1 = ""Off"",""On"";", "Param2 = ""Fast"",""Slow"";", "Param3 = ""Hold"",""Clear"";",
                      "Param4 = ""Parameters not Stored"",""Save all Parameters"";"}, eds.Split({vbNewLine}, StringSplitOptions.None).Where(Function(l) l.StartsWith(vbTab & "Param")).Select(Function(l) l.Trim()))
    End Sub

    <Fact>
    Public Sub LoadProject_RefusesAnUnknownPartNumberAndKeepsTheProject()
        Configure()
        Drop(Catalog("56601 DI16"), Slot(0, 0))
        Dim eds As String = M.rtfEDS.Text
        ' This project file has a bus line, two module lines and 14 "None" lines. 99999 XX is not
        ' in the catalog.
        File.WriteAllLines(Path.Combine(M.PRJ_Path, "Odd.cs2"), {"800_56507", "56601 DI16", "99999 XX"}.Concat(Enumerable.Repeat("None", 14)))
        File.WriteAllLines(Path.Combine(M.PRJ_Path, "OddBus.cs2"), {"800_99999"})
        Paths.Enqueue("Odd.cs2")
        M.LoadProjectToolStripMenuItem.PerformClick()
        Paths.Enqueue("OddBus.cs2")
        M.LoadProjectToolStripMenuItem.PerformClick()
        ' For an unknown bus node, the message gives the part number without its "800_" family
        ' prefix.
        Assert.Equal({"Module PartNo not on database." & vbNewLine & """99999 XX"" unknown!", "Bus Node PartNo not on database." & vbNewLine & """99999"" unknown!"}, Shown)
        ' After both refusals, the project name, slot contents and EDS text are still those built
        ' before the loads.
        Assert.Equal("Unknown Project", M.tvCube_Config.Nodes(0).Text)
        Assert.Equal("56601 DI16 - DI16", Slot(0, 0).Text)
        Assert.Equal(eds, M.rtfEDS.Text)
    End Sub

    <Fact>
    Public Sub Catalog_OfAModuleWithoutItsBusNodeFailsAndTheNextBuildIsShown()
        StartWithCatalog()
        ' Removing the bus node's XML file leaves its modules without a bus node when data\other
        ' is imported.
        File.Delete(Path.Combine(XmlDir, "800_56507.xml"))
        Paths.Enqueue(Path.Combine(Data, "other"))
        M.ImportModularEDSToolStripMenuItem.PerformClick()
        Assert.StartsWith("Error: ", Shown.Single())
        Paths.Enqueue(Path.Combine(Data, "eds"))
        M.ImportModularEDSToolStripMenuItem.PerformClick()
        Dim node As TreeNode = Catalog("56601 DI16")
        ' GetNodeAt at the node's own bounds has to return the same node, so the tree drawn after
        ' the second import matches its nodes.
        Assert.Same(node, M.tvHW_Catalog.GetNodeAt(2, node.Bounds.Y + 2))
    End Sub

    <Fact>
    Public Sub Drop_OnEmptySpaceOrOfOtherDataOrOfABusNodeOnASlotChangesNothing()
        StartWithCatalog()
        Dim p As Point = M.tvCube_Config.PointToScreen(New Point(2, M.tvCube_Config.ClientSize.Height - 2))
        ' The drop point is the bottom-left corner of the configuration tree, where there is no
        ' node.
        Invoke("tvCube_Config_DragDrop", M.tvCube_Config, New DragEventArgs(New DataObject(Catalog("56507")), 0, p.X, p.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Drop("56507 - Bus Node", M.tvCube_Config.Nodes(0))
        ' A plain string naming the bus node is refused, so the project root still has no
        ' children.
        Assert.Equal(0, M.tvCube_Config.Nodes(0).Nodes.Count)
        Drop(Catalog("56507"), M.tvCube_Config.Nodes(0))
        Drop(Catalog("56507"), Slot(0, 0))
        Drop("56601 DI16 - DI16", Slot(0, 1))
        Assert.Equal(Enumerable.Repeat("Empty Slot", 4), Slot(0, 0).Parent.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub LoadProject_PutsEachPartInItsSlotWhenLinesAndSlotsDiffer()
        StartWithCatalog()
        ' MaxLineNo is set before the bus node is dropped, so the configuration is built with that
        ' line count.
        M.MaxLineNo = 2
        Drop(Catalog("56507"), M.tvCube_Config.Nodes(0))
        Drop(Catalog("56601 DI16"), Slot(0, 3))
        Paths.Enqueue("Two")
        M.SaveProjectToolStripMenuItem.PerformClick()
        M.NewProjectToolStripMenuItem.PerformClick()
        Paths.Enqueue("Two.cs2")
        M.LoadProjectToolStripMenuItem.PerformClick()
        ' Saving as "Two" lets the project load back as Two.cs2, with the part in the same slot
        ' and no message raised.
        Assert.Equal("56601 DI16 - DI16", Slot(0, 3).Text)
        Assert.Empty(Shown)
    End Sub

    <Fact>
    Public Sub CatalogCut_IsRefusedWhileInUseRemovesAnEntrysOwnFileAndOnABusNodeItsFamily()
        Configure()
        Drop(Catalog("56601 DI16"), Slot(0, 0))
        M.tvHW_Catalog.SelectedNode = Catalog("56601 DI16")
        Invoke("tvHW_Catalog_PopupMenuCut", Nothing, EventArgs.Empty)
        M.tvHW_Catalog.SelectedNode = Catalog("56507")
        Invoke("tvHW_Catalog_PopupMenuCut", Nothing, EventArgs.Empty)
        ' The same refusal is shown for the module in use and for its bus node.
        Assert.Equal(Enumerable.Repeat("Cannot remove module that is used in the actual configuration!", 2), Shown)
        ' Both refusals leave all six XML files on disk.
        Assert.Equal(6, Directory.GetFiles(XmlDir).Length)
        ' A new project empties the configuration, so nothing blocks removal after this point.
        M.NewProjectToolStripMenuItem.PerformClick()
        M.tvHW_Catalog.SelectedNode = Catalog("56507 Diagnostics")
        Invoke("tvHW_Catalog_PopupMenuCut", Nothing, EventArgs.Empty)
        ' Cutting a module entry deletes only its own file, 800_56599.xml, after the confirmation
        ' is answered OK.
        Assert.False(File.Exists(Path.Combine(XmlDir, "800_56599.xml")))
        Assert.True(File.Exists(Path.Combine(XmlDir, "800_56507.xml")))
        Assert.Equal("Are you sure you want to remove the modular EDS file?", Shown.Last())
        Assert.Equal(4, M.tvHW_Catalog.Nodes(0).Nodes.Count)
        M.tvHW_Catalog.SelectedNode = Catalog("56507")
        Invoke("tvHW_Catalog_PopupMenuCut", Nothing, EventArgs.Empty)
        Assert.Equal("Are you sure you want to remove all modular EDS files of this bus node?", Shown.Last())
        ' Cutting the bus node deletes every file of its family and leaves the catalog empty.
        Assert.Empty(Directory.GetFiles(XmlDir))
        Assert.Equal(0, M.tvHW_Catalog.Nodes.Count)
    End Sub

End Class
