Imports AuthorIT.API
Imports AuthorIT.Extensibility
Imports aitextraspi_replace_styles

' The plug-in keeps its state in modules and settings, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Loads the plug-in as the host does, on a fresh copy of the sample library and cleared dialog
''' defaults.
''' </summary>
Public MustInherit Class PluginTest
    Implements IDisposable

    Protected ReadOnly Proxy As New AitApplicationProxy
    Protected ReadOnly Plugin As aitextrapi_replace_styles
    Protected ReadOnly LibraryFile As String = Path.GetTempFileName()

    Protected Sub New()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleLibrary.xml"), LibraryFile, True)
        Plugin = New aitextrapi_replace_styles(Proxy)
        ClearPluginSettingsThisPlugin()
        General.ProgressForm = New frmProgress
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        General.ProgressForm.Close()
        File.Delete(LibraryFile)
    End Sub

    Protected Function Click(ByVal user As String, ByVal password As String, ByVal ParamArray ids As Integer()) As AuthoritEventArgs
        Return New AuthoritEventArgs With {.LibraryPath = LibraryFile, .Username = user, .Password = password, .SelectedObjectIDs = ids.ToList()}
    End Function

    Protected Function Service(Of T As {Services.Service, New})() As T
        Dim Config = CommonAuthorITProcs.CreateLibraryConfig(CommonSysVars.LIBRARY_ALIAS, Click("", ""))
        Return New ApplicationContext(New Configuration.LibraryConfigurationList(Config)).GetServiceInstance(Of T)()
    End Function

    ''' <summary>
    ''' Runs the action and answers each modal window it opens by clicking the button with the
    ''' given text. Returns "caption: message" for each window.
    ''' </summary>
    Protected Shared Function Answer(ByVal button As String, ByVal action As Action) As List(Of String)
        Dim Seen As New List(Of String)
        Dim Clicker As New Timer With {.Interval = 100}
        AddHandler Clicker.Tick,
            Sub()
                For Each Modal In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                    Dim Message = Modal.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    Seen.Add(Modal.Text & ": " & If(Message Is Nothing, "", Message.GetValue(Modal)))
                    Modal.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
                Next
            End Sub
        Clicker.Start()
        Try
            action()
        Finally
            Clicker.Dispose()
        End Try
        Return Seen
    End Function

End Class
