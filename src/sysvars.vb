''' <summary>
''' Holds the plug-in's identity values and resets its stored find-and-replace defaults, blanking or
''' zeroing each one and calling Save so later reads of My.Settings see the cleared values.
''' </summary>
Module sysvars

    Public APP_ID As Object = "CF16164A-A140-43C0-BF42-B3CB2A9721F2"
    Public PLUGIN_VERSION As Object = "2.24.0.0"
    Public APP_NAME As Object = "Author-it Extras Plug-in - Replace Styles"
    Public APP_SHORT_NAME As Object = "aitextrapi_replace_styles"
    Public COPYRIGHT_MESSAGE As Object = ""

    Sub ClearPluginSettingsThisPlugin()

        With My.Settings
            .DefFindStyle = 0
            .DefStyleType = ""
            .DefExactMatch = False
            .DefMatchCase = False
            .DefReplaceStyle = 0
            .DefFindText = ""
            .DefRemoveStyle = 0
            .Save()
        End With

    End Sub

End Module
