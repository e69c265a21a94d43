<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests. Each test starts Main on an empty XML folder and default settings, every
''' modal window that opens meanwhile is answered from a timer, and all forms are disposed at the
''' end.
''' </summary>
Public MustInherit Class UiTest
    Implements IDisposable

    Protected ReadOnly Data As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
    Protected ReadOnly XmlDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XML")
    'Texts of the message boxes and other windows that were answered, in order
    Protected ReadOnly Shown As New List(Of String)
    'Paths the file and folder dialogs are given, in order; a dialog with none left is cancelled
    Protected ReadOnly Paths As New Queue(Of String)
    Protected M As Main
    Private ReadOnly Answerer As New Timer With {.Interval = 100}

    Protected Sub New()
        If Directory.Exists(XmlDir) Then Directory.Delete(XmlDir, True)
        My.Settings.Reset()
        AddHandler Answerer.Tick, AddressOf Answer
        Answerer.Start()
    End Sub

    ''' <summary>Creates the main form as My.Application does, through OnCreateMainForm, and shows it.</summary>
    Protected Sub Start()
        Dim app As New My.MyApplication
        GetType(My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        M = CType(GetType(My.MyApplication).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app), Main)
        M.Show()
    End Sub

    ''' <summary>Starts Main and imports the folder data\eds through its menu.</summary>
    Protected Sub StartWithCatalog()
        Start()
        Paths.Enqueue(Path.Combine(Data, "eds"))
        M.ImportModularEDSToolStripMenuItem.PerformClick()
    End Sub

    Protected Function Invoke(ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return GetType(Main).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(M, args)
    End Function

    ''' <summary>The catalog node whose text begins with the part number.</summary>
    Protected Function Catalog(ByVal partNo As String) As TreeNode
        For Each bus As TreeNode In M.tvHW_Catalog.Nodes
            If bus.Text.StartsWith(partNo & " - ") Then Return bus
            For Each node As TreeNode In bus.Nodes
                If node.Text.StartsWith(partNo & " - ") Then Return node
            Next
        Next
        Return Nothing
    End Function

    Protected Function Slot(ByVal line As Integer, ByVal pos As Integer) As TreeNode
        Return M.tvCube_Config.Nodes(0).Nodes(0).Nodes(line).Nodes(pos)
    End Function

    ''' <summary>Drops a catalog node, or other data, on a node of the configuration, as a drag with the mouse does.</summary>
    Protected Sub Drop(ByVal source As Object, ByVal target As TreeNode)
        target.EnsureVisible()
        Dim p As Point = M.tvCube_Config.PointToScreen(New Point(target.Bounds.X + 2, target.Bounds.Y + target.Bounds.Height \ 2))
        Invoke("tvCube_Config_DragDrop", M.tvCube_Config, New DragEventArgs(New DataObject(source), 0, p.X, p.Y, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ''' <summary>Starts Main with the catalog and drops the bus node 56507 on the project.</summary>
    Protected Sub Configure()
        StartWithCatalog()
        Drop(Catalog("56507"), M.tvCube_Config.Nodes(0))
    End Sub

    ''' <summary>The cells of a row of the IO Data or Part List grid, joined with "|".</summary>
    Protected Shared Function Cells(ByVal row As DataGridViewRow) As String
        Return String.Join("|", row.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal)
        If f Is Nothing Then Exit Sub
        Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim tree As TreeView = f.Controls.OfType(Of TreeView).FirstOrDefault()
        Dim name As ComboBox = f.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
        If text IsNot Nothing Then
            Shown.Add(CStr(text.GetValue(f)))
            Press(f, "OK")
        ElseIf (tree IsNot Nothing Or name IsNot Nothing) And Paths.Count = 0 Then
            Press(f, "Cancel")
        ElseIf tree IsNot Nothing Then
            CType(tree.GetType().GetField("parentDialog", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(tree), FolderBrowserDialog).SelectedPath = Paths.Dequeue()
            Press(f, "OK")
        ElseIf name IsNot Nothing Then
            name.Text = Paths.Dequeue()
            Press(f, "Open", "Save")
        Else
            Shown.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
            Press(f, "OK")
        End If
    End Sub

    Private Shared Sub Press(ByVal f As Form, ByVal ParamArray texts() As String)
        Dim buttons = f.Controls.OfType(Of Button)()
        Dim b As Button = If(buttons.FirstOrDefault(Function(x) texts.Contains(x.Text)), buttons.First())
        b.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answerer.Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            f.Dispose()
        Next
        My.MyProject.Forms.AboutBox = Nothing
        My.MyProject.Forms.Main = Nothing
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

End Class
