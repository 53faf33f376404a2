' Stand-in for the maker's licensing, which cannot be had here. It always refuses: it keeps the key
' and the folder it is given, but no key, folder, setting or date makes it valid, and it is never a
' trial.
Public Class Licence

    Private ReadOnly _key As String
    Private ReadOnly _folder As String

    Public Sub New(ByVal key As String, ByVal folder As String)
        _key = key
        _folder = folder
    End Sub

    Public ReadOnly Property IsValid As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsTrial As Boolean
        Get
            Return False
        End Get
    End Property

End Class
