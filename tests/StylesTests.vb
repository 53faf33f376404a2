Imports AuthorIT.API
Imports aitextraspi_replace_styles

Public Class StylesTests
    Inherits PluginTest

    ''' <summary>
    ''' Set by FindAndReplaceStyles through Run and read afterwards by the tests.
    ''' </summary>
    Private Found As Boolean
    Private Count As Integer

    ''' <summary>
    ''' Runs one rule on a sample topic's text as the Go of the single dialog does, and returns the
    ''' new text.
    ''' </summary>
    Private Function Run(ByVal topicId As Integer, ByVal styleType As String, ByVal find As String, ByVal replace As String,
                         Optional ByVal remove As Boolean = False, Optional ByVal text As String = "",
                         Optional ByVal exact As Boolean = False, Optional ByVal matchCase As Boolean = False,
                         Optional ByVal performReplace As Boolean = True) As String
        Dim Output As String = Nothing
        ' The topic text is read fresh from this test's library copy. Any message box the run
        ' raises fails the test through the empty check.
        Dim Seen = Answer("OK", Sub() Styles.FindAndReplaceStyles(performReplace, Service(Of Services.Topic)().GetTopicTextXml(topicId), Output, styleType,
                                                                   find, remove, replace, text, exact, matchCase, Found, Count))
        Assert.Empty(Seen)
        Return Output
    End Function

    <Fact>
    Public Sub ParagraphStyleIsReplacedInEveryMatchingParagraph()
        ' Topic 101 has two paragraphs of style 1001. Both become 1003, the 1002 heading is
        ' untouched, and Count is 2.
        Dim Output = Run(101, "PARA", "1001", "1003")

        Assert.Equal("<Text><p id=""1002"">Getting started</p><p id=""1003"">Open the <cs id=""2001"">File</cs> menu.</p><p id=""1003"">Choose <cs id=""2001"">New</cs>.</p></Text>", Output)
        Assert.Equal(2, Count)
        Assert.True(Found)
    End Sub

    <Fact>
    Public Sub CharacterStyleIsReplaced()
        Assert.Contains("Type <cs id=""2001"">setup</cs> and press <cs id=""2001"">Enter</cs>.", Run(102, "CHAR", "2002", "2001"))
        Assert.Equal(1, Count)
    End Sub

    <Fact>
    Public Sub ClearingACharacterStyleKeepsItsText()
        ' Clearing removes both cs wrappers of style 2001 but keeps their text, File and New. The
        ' replace style 2002 is not applied.
        Dim Output = Run(101, "CHAR", "2001", "2002", remove:=True)

        Assert.Contains("<p id=""1001"">Open the File menu.</p><p id=""1001"">Choose New.</p>", Output)
        Assert.DoesNotContain("<cs", Output)
        Assert.Equal(2, Count)
    End Sub

    <Theory>
    <InlineData(False, False, "Setup|setup file")>
    <InlineData(False, True, "setup file")>
    <InlineData(True, False, "Setup")>
    <InlineData(True, True, "")>
    Public Sub MatchTextIsContainedOrExactWithOrWithoutCase(ByVal exact As Boolean, ByVal matchCase As Boolean, ByVal restyled As String)
        ' Topic 103 has two spans of style 2002, "Setup" and "setup file". Contained without case
        ' restyles both; contained with case only "setup file"; exact without case only "Setup";
        ' exact with case neither. In every case two cs elements remain.
        Dim Output = Run(103, "CHAR", "2002", "2001", text:="setup", exact:=exact, matchCase:=matchCase)

        Dim Doc = XElement.Parse(Output)
        Assert.Equal(restyled, String.Join("|", Doc...<cs>.Where(Function(c) c.@id = "2001").Select(Function(c) c.Value)))
        Assert.Equal(2, Doc...<cs>.Count())
    End Sub

    <Fact>
    Public Sub FindOnlyReportsTheStyleAndChangesNothing()
        ' Find-only leaves Output Nothing and Count 0 but sets Found when the style occurs. Style
        ' 1002 does not occur in topic 102, so Found is False.
        Assert.Null(Run(102, "PARA", "1003", "1001", performReplace:=False))
        Assert.True(Found)
        Assert.Equal(0, Count)

        Run(102, "PARA", "1002", "1001", performReplace:=False)
        Assert.False(Found)
    End Sub

    <Fact>
    Public Sub GetStylesFillsTheParagraphAndCharacterLists()
        ' The stale entry 9 must be gone afterwards, which shows GetStyles clears the dictionary
        ' before filling it.
        Dim ParaStyles As New Dictionary(Of Integer, String) From {{9, "old"}}
        Dim CharStyles As New Dictionary(Of Integer, String)

        Styles.GetStyles(Service(Of Services.Style)(), ParaStyles, CharStyles, False)

        Assert.Equal({1001, 1002, 1003}, ParaStyles.Keys)
        Assert.Equal("Heading 1", ParaStyles(1002))
        Assert.Equal({"Bold", "Code"}, CharStyles.Values)
    End Sub

End Class
