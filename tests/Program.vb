''' <summary>
''' Run as "mono EDSGenerator.Tests.exe exit" by the Exit test: starts the program as its own Sub
''' Main does and clicks File > Exit once the main window is open. Only when Exit fails to end the
''' process does the window get closed and a line printed.
''' </summary>
Module Program

    Function Main(ByVal args() As String) As Integer
        Dim clicker As New Timer With {.Interval = 200}
        AddHandler clicker.Tick, Sub()
                                     For Each f As Global.EDS_Generator.Main In Application.OpenForms.OfType(Of Global.EDS_Generator.Main)().ToArray()
                                         clicker.Stop()
                                         f.ExitToolStripMenuItem.PerformClick()
                                         f.Close()
                                     Next
                                 End Sub
        clicker.Start()
        My.MyApplication.Main(args)
        Console.WriteLine("File > Exit did not end the program")
        Return 1
    End Function

End Module
