Imports AuthorIT.Extensibility

''' <summary>
''' Turns a clicked entry's event arguments into the library configuration and names the folder
''' where licence files are kept.
''' </summary>
Module CommonAuthorITProcs

    ''' <summary>
    ''' Only the library path comes from the event; the alias is whatever the caller passes, which
    ''' in the tests is LIBRARY_ALIAS.
    ''' </summary>
    Function CreateLibraryConfig(ByVal LibAlias As String, ByVal e As AuthoritEventArgs) As AuthorIT.API.Configuration.LibraryConfiguration
        Return New AuthorIT.API.Configuration.LibraryConfiguration With {.Alias = LibAlias, .LibraryPath = e.LibraryPath}
    End Function

    ''' <summary>
    ''' Licence files are kept beside the logs.
    ''' </summary>
    Function GetLicenceFolder(ByVal CTX As AuthorIT.API.ApplicationContext) As String
        ' The context argument is not read.
        Return Logs.LOG_FOLDER
    End Function

End Module
