Imports AuthorIT.Extensibility

''' <summary>
''' Does the host's part: loads the plug-in, lists what it registered and, given an entry's name, a
''' library file, a user, a password and object IDs, clicks that entry with those objects selected.
''' </summary>
Module Program

    Function Main(ByVal args As String()) As Integer

        Dim Proxy As New AitApplicationProxy
        Dim Plugin As New aitextraspi_replace_styles.aitextrapi_replace_styles(Proxy)

        For Each Entry In Proxy.ContextMenuEntries
            Console.WriteLine("Context menu: " & Entry.PluginName)
        Next
        For Each Button In Proxy.ToolbarButtons
            Console.WriteLine("Toolbar (" & Button.TargetGroupName & "): " & Button.TargetButtonName & " runs " & Button.PluginName)
        Next
        If args.Length < 4 Then Return 0

        Dim OnClick = Proxy.ContextMenuEntries.Where(Function(m) m.PluginName = args(0)).Select(Function(m) m.OnClick).FirstOrDefault()
        If OnClick Is Nothing Then
            Console.WriteLine("Not registered: " & args(0))
            Return 1
        End If

        OnClick(Proxy, New AuthoritEventArgs With {.LibraryPath = args(1), .Username = args(2), .Password = args(3),
                                                   .SelectedObjectIDs = args.Skip(4).Select(AddressOf Integer.Parse).ToList()})

        ' The progress window stays open after the run until the user closes it.
        If Application.OpenForms.Count > 0 Then Application.Run(Application.OpenForms(0))
        Return 0

    End Function

End Module
