' Stand-in for the host's plug-in API (AuthorIT.Extensibility), not the host's own code. The proxy
' keeps what a plug-in registers, so that a host (the example, a test) can list and click it.
Namespace AuthorIT.Extensibility

    Public Interface IPlugin
    End Interface

    Public Enum ObjectType
        Topic
    End Enum

    Public Enum TargetForm
        MainForm
    End Enum

    ''' <summary>
    ''' What the host hands to a clicked entry: the user's log-in, the selected objects and the
    ''' library file they belong to.
    ''' </summary>
    Public Class AuthoritEventArgs
        Inherits EventArgs
        Public Property Username As String
        Public Property Password As String
        Public Property SelectedObjectIDs As List(Of Integer)
        Public Property LibraryPath As String
    End Class

    Public Class ContextMenuAddArgs
        Public Property PluginName As String
        Public Property SelectedObjectsMin As Integer
        Public Property SelectedObjectsTypes As ObjectType()
        Public Property SelectedObjectsSameType As Boolean
        Public Property OnClick As EventHandler(Of AuthoritEventArgs)
        Public Property IconImage As Image
    End Class

    Public Class ToolbarAddArgs
        Public Property PluginName As String
        Public Property TargetForm As TargetForm
        Public Property TargetGroupName As String
        Public Property TargetButtonName As String
        Public Property IconImage As Image
        Public Property Tooltip As String
        Public Property OnClick As EventHandler(Of AuthoritEventArgs)
    End Class

    Public Class AitApplicationProxy
        Public ReadOnly ContextMenuEntries As New List(Of ContextMenuAddArgs)
        Public ReadOnly ToolbarButtons As New List(Of ToolbarAddArgs)

        Public Sub AddPluginToObjectContextMenu(ByVal args As ContextMenuAddArgs)
            ContextMenuEntries.Add(args)
        End Sub

        Public Sub AddPluginToToolbar(ByVal args As ToolbarAddArgs)
            ToolbarButtons.Add(args)
        End Sub
    End Class

End Namespace
