''' <summary>
''' STAND-IN for GDS's deskbar, as a short example host: it loads the plug-in GDXDeskbar.dll from
''' its own folder, prints its Title and output type, and hands it the query given on the command
''' line, printing what Run returns.
''' Usage: DeskbarHost.exe query words
''' </summary>
Module DeskbarHost

    Sub Main(ByVal args() As String)
        Dim plugin As Assembly = Assembly.LoadFrom(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GDXDeskbar.dll"))
        For Each t As Type In plugin.GetTypes()
            If GetType(ICustomSearch).IsAssignableFrom(t) Then
                Dim search As ICustomSearch = CType(Activator.CreateInstance(t), ICustomSearch)
                Console.WriteLine(search.Title())
                Console.WriteLine(search.GetOutputType().ToString)
                Console.WriteLine(search.Run(String.Join(" ", args), search.GetOutputType()))
            End If
        Next
    End Sub

End Module
