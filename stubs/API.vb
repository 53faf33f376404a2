' Stand-in for the host's library API (AuthorIT.API), not the host's own code: its services work
' on one plain XML library file (see SampleLibrary.xml) and write changes back to it.
Namespace AuthorIT.API.Configuration

    Public Class LibraryConfiguration
        Public Property [Alias] As String
        Public Property LibraryPath As String
    End Class

    Public Class LibraryConfigurationList
        Inherits List(Of LibraryConfiguration)

        Public Sub New(ByVal configuration As LibraryConfiguration)
            Add(configuration)
        End Sub
    End Class

End Namespace

Namespace AuthorIT.API

    ''' <summary>
    ''' The services of one context share the library of its first configuration.
    ''' </summary>
    Public Class ApplicationContext
        Private ReadOnly _library As Library

        Public Sub New(ByVal configurations As Configuration.LibraryConfigurationList)
            _library = New Library With {.Path = configurations(0).LibraryPath}
        End Sub

        Public Function GetServiceInstance(Of T As {Services.Service, New})() As T
            Dim service As New T
            service.Library = _library
            Return service
        End Function
    End Class

    ''' <summary>
    ''' The library file, read at its first use, and the user logged in to it.
    ''' </summary>
    Friend Class Library
        Public Path As String
        Public User As XElement
        Private _root As XElement

        Public ReadOnly Property Root As XElement
            Get
                If _root Is Nothing Then _root = XDocument.Load(Path, LoadOptions.PreserveWhitespace).Root
                Return _root
            End Get
        End Property

        Public Function GetObject(ByVal id As Integer) As XElement
            Dim item = Root.<Objects>.<Object>.FirstOrDefault(Function(o) o.@id = CStr(id))
            If item Is Nothing Then Throw New KeyNotFoundException("The library has no object " & id & ".")
            Return item
        End Function

        Public Function Variables(ByVal name As String) As IEnumerable(Of XElement)
            Return Root.<Variables>.<Variable>.Where(Function(v) v.@name = name)
        End Function

        Public Sub Save()
            Root.Document.Save(Path, SaveOptions.DisableFormatting)
        End Sub
    End Class

End Namespace

Namespace AuthorIT.API.Services

    Public MustInherit Class Service
        Friend Library As Library
    End Class

    Public Class Authentication
        Inherits Service

        Public Function Login(ByVal libraryAlias As String, ByVal userName As String, ByVal password As String) As Dto.LoginResponse
            Library.User = Library.Root.<Users>.<User>.FirstOrDefault(Function(u) u.@name = userName AndAlso u.@password = password)
            Return New Dto.LoginResponse With {.Result = If(Library.User Is Nothing, Dto.LoginResult.InvalidCredentials, Dto.LoginResult.Success)}
        End Function

        Public Sub Logout()
            Library.User = Nothing
        End Sub

        Public Sub RefreshToken()
            If Library.User Is Nothing Then Throw New InvalidOperationException("Not logged in.")
        End Sub
    End Class

    Public Class ObjectCommon
        Inherits Service

        Public Function GetObjectBrief(ByVal id As Integer) As Dto.ObjectBrief
            Dim item = Library.GetObject(id)
            Return New Dto.ObjectBrief With {.ObjectId = id, .Description = item.@description,
                                             .ObjectType = [Enum].Parse(GetType(Dto.ObjectType), item.@type)}
        End Function
    End Class

    Public Class Style
        Inherits Service

        Public Function GetStyleList(ByVal searchType As Dto.StyleSearchTypes) As IList(Of Dto.StyleInfoItem)
            Return Library.Root.<Styles>.<Style>.Where(Function(s) s.@type = searchType.ToString()).
                Select(Function(s) New Dto.StyleInfoItem With {.Id = CInt(s.@id), .Description = s.@name}).ToList()
        End Function
    End Class

    Public Class Topic
        Inherits Service

        Public Function [Get](ByVal id As Integer) As Dto.Topic
            Library.GetObject(id)
            Return New Dto.Topic With {.ObjectId = id}
        End Function

        ''' <summary>
        ''' The topic text is the one element that the topic's object holds.
        ''' </summary>
        Public Function GetTopicTextXml(ByVal id As Integer) As String
            Return Library.GetObject(id).Elements().First().ToString(SaveOptions.DisableFormatting)
        End Function

        Public Sub SaveTopicTextFromXml(ByVal id As Integer, ByVal xml As String)
            Library.GetObject(id).ReplaceNodes(XElement.Parse(xml, LoadOptions.PreserveWhitespace))
            Library.Save()
        End Sub
    End Class

    Public Class Variable
        Inherits Service

        ''' <summary>
        ''' Every variable of exactly that name; the stand-in does not use the flag.
        ''' </summary>
        Public Function SearchByName(ByVal name As String, ByVal flag As Boolean) As IList(Of Dto.Variable)
            Return Library.Variables(name).Select(AddressOf ToVariable).ToList()
        End Function

        Public Function GetByName(ByVal name As String) As Dto.Variable
            Return ToVariable(Library.Variables(name).First())
        End Function

        Public Sub SetVariables(ByVal variables As IEnumerable(Of Dto.Variable))
            For Each item In variables
                Library.Variables(item.Name).First().Value = item.Value
            Next
            Library.Save()
        End Sub

        Private Function ToVariable(ByVal item As XElement) As Dto.Variable
            Return New Dto.Variable With {.Name = item.@name, .Value = item.Value, .IsVariantCriteria = CBool(item.@variant)}
        End Function
    End Class

    Public Class UserAccount
        Inherits Service

        Public Function GetUserByName(ByVal name As String) As Dto.UserAccount
            Dim user = Library.Root.<Users>.<User>.First(Function(u) u.@name = name)
            Return New Dto.UserAccount With {.IsSupervisor = CBool(user.@supervisor)}
        End Function
    End Class

End Namespace

Namespace AuthorIT.API.Dto

    Public Enum LoginResult
        Success
        InvalidCredentials
    End Enum

    Public Enum ObjectType
        Topic
        Book
    End Enum

    Public Enum StyleSearchTypes
        Paragraph
        Character
    End Enum

    Public Class LoginResponse
        Public Property Result As LoginResult
    End Class

    Public Class ObjectBrief
        Public Property ObjectId As Integer
        Public Property ObjectType As ObjectType
        Public Property Description As String
    End Class

    Public Class StyleInfoItem
        Public Property Id As Integer
        Public Property Description As String
    End Class

    Public Class Topic
        Public Property ObjectId As Integer
    End Class

    Public Class Variable
        Public Property Name As String
        Public Property Value As String
        Public Property IsVariantCriteria As Boolean
    End Class

    Public Class UserAccount
        Public Property IsSupervisor As Boolean
    End Class

End Namespace
