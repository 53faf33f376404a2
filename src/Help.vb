''' <summary>
''' Starts whatever the help URL followed by the topic names.
''' </summary>
Module Help

    Sub LaunchHelp(ByVal Url As String, ByVal Topic As String)
        Process.Start(Url & Topic)
    End Sub

End Module
