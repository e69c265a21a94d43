''' <summary>
''' Run as "mono EDSGenerator.Tests.exe exit" by the Exit test: starts the program as its own Sub
''' Main does, opens the File menu once the main window is open and clicks Exit, as a user does.
''' The line after Sub Main is printed only when Exit lets Sub Main return.
''' </summary>
Module Program

    Function Main(ByVal args() As String) As Integer
        Dim clicker As New Timer With {.Interval = 200}
        AddHandler clicker.Tick, Sub()
                                     For Each f As Global.EDS_Generator.Main In Application.OpenForms.OfType(Of Global.EDS_Generator.Main)().ToArray()
                                         clicker.Stop()
                                         f.ToolStripMenuItem1.ShowDropDown()
                                         f.ExitToolStripMenuItem.PerformClick()
                                     Next
                                 End Sub
        clicker.Start()
        My.MyApplication.Main(args)
        Console.WriteLine("Sub Main returned")
        Return 0
    End Function

End Module
