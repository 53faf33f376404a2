Module CommonSysVars

    ' The alias the plug-in logs in to the library with.
    Public LIBRARY_ALIAS As String = "Library"
    ' The help pages; the dialogs append their page name.
    Public HELP_URL As String = "https://www.example.com/help/"

End Module
