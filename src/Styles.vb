Imports AuthorIT.API
Imports System.Xml

Module Styles

    ''' <summary>
    ''' In find mode, StyleFound is set and the sub returns at the first match, leaving
    ''' strOutputTopicText unassigned. In replace mode, the whole rewritten topic is returned in
    ''' strOutputTopicText.
    ''' </summary>
    Sub FindAndReplaceStyles(ByVal PerformReplace As Boolean, ByVal strInputTopicText As String, ByRef strOutputTopicText As String,
                            ByVal StyleType As String, ByVal FindStyle As String, ByVal RemoveStyle As Boolean, ByVal ReplaceStyle As String,
                            ByVal FindText As String, ByVal ExactMatch As Boolean, ByVal MatchCase As Boolean, ByRef StyleFound As Boolean, ByRef ReplaceCount As Integer)

        Try
            StyleFound = False  'Set to default value

            ' An empty ReplaceStyle is what selects the unwrap branch for character styles below.
            If RemoveStyle = True Then
                ReplaceStyle = ""
            End If

            WriteLogDebug(3, "Inside Styles.ReplaceStyles()")
            WriteLogDebug(3, "Style Type: " & StyleType)
            WriteLogDebug(3, "Input XML: " & strInputTopicText)
            WriteLogDebug(3, "Finding Style:" & FindStyle)
            WriteLogDebug(3, "Replacing with Style: " & ReplaceStyle)
            WriteLogDebug(3, "Match Text: " & FindText)
            WriteLogDebug(3, "Exact Match: " & ExactMatch)
            WriteLogDebug(3, "Match Case: " & MatchCase)

            Dim doc As New XmlDocument
            Dim nsmgr As New XmlNamespaceManager(doc.NameTable)

            ' No namespace is registered here, so the XPath below uses unprefixed names.
            Call LoadXMLstring(strInputTopicText, doc, nsmgr)

            'Collect a nodelist of all paragraphs or text blocks that have this paragraph style.
            Dim strFindString As String
            ' Any StyleType other than "PARA" is treated as a character style. FindStyle sits
            ' inside double quotes, so it must not contain one. For example, "5123" gives
            ' Text//p[@id = "5123"].
            If StyleType = "PARA" Then
                strFindString = "Text//p[@id = """ & FindStyle & """]"
            Else
                strFindString = "Text//cs[@id = """ & FindStyle & """]"
            End If
            WriteLogDebug(2, "Find String: " & strFindString)
            Dim NodeList As XmlNodeList = doc.SelectNodes(strFindString, nsmgr)
            Dim total As Integer = NodeList.Count
            WriteLogDebug(3, "Processing " & total & " items with style...")

            ReplaceCount = 0
            ' Passes repeat until the match count stops changing. Unwrapping rewrites the parent's
            ' XML, which leaves the old nodes detached, so the document is queried again after
            ' each pass. For example, with 5 matches of which 3 contain FindText, the next query
            ' finds 2, a second pass changes nothing, and the loop ends.
            Dim lastCount As Long = -1
            Do While total <> lastCount
                lastCount = total
                For Each TextNode As XmlNode In NodeList
                    WriteLogDebug(12, "    TextNode.InnerText.ToString: " & TextNode.InnerText)

                    ' Every branch below assigns MatchFound, so no value carries over from the
                    ' previous node.
                    Dim MatchFound As Boolean

                    ' An empty FindText matches every styled node. InnerText includes the text of
                    ' nested elements.
                    If FindText <> "" Then  'Perform styles replace only on styles that contain specific text if FindText is not an empty string.

                        If ExactMatch Then  'Find the style if the style text and the search text are the same.

                            If MatchCase Then
                                ' Binary compares case-sensitively; Text ignores case.
                                If StrComp(TextNode.InnerText, FindText, CompareMethod.Binary) = 0 Then
                                    MatchFound = True
                                Else
                                    MatchFound = False
                                End If
                            Else
                                If StrComp(TextNode.InnerText, FindText, CompareMethod.Text) = 0 Then
                                    MatchFound = True
                                Else
                                    MatchFound = False
                                End If
                            End If

                        Else    'Find the style if the search text is found within the style text.

                            If MatchCase Then
                                ' InStr returns a 1-based position, or 0 when FindText is absent.
                                If InStr(TextNode.InnerText, FindText, CompareMethod.Binary) > 0 Then
                                    MatchFound = True
                                Else
                                    MatchFound = False
                                End If
                            Else
                                If InStr(TextNode.InnerText, FindText, CompareMethod.Text) > 0 Then
                                    MatchFound = True
                                Else
                                    MatchFound = False
                                End If
                            End If

                        End If

                    Else
                        MatchFound = True
                    End If

                    If MatchFound And Not PerformReplace Then   'Quit at the first occurance of this style during a find operation.
                        WriteLogDebug(2, "Style found, but not replacing. Exiting sub.")
                        StyleFound = True
                        Exit Sub
                    ElseIf MatchFound Then
                        StyleFound = True
                        ' The character style is removed by replacing the serialized element in
                        ' the parent's XML with its inner XML. For example, a <cs id="7">b</cs> c
                        ' becomes a b c. It matches only when the element serializes exactly as
                        ' <cs id="...">, and ReplaceCount is incremented either way. Replace
                        ' rewrites every identical occurrence in the parent at once.
                        If StyleType = "CHAR" And ReplaceStyle = "" Then
                            Dim PrevNode As XmlNode = TextNode.ParentNode
                            ' A node whose parent, or an element above it, was already rewritten
                            ' earlier in this pass is detached from the document. It is left for
                            ' the next pass, which finds it again.
                            If Not PrevNode Is Nothing AndAlso Not TextNode.SelectSingleNode("ancestor::Text") Is Nothing Then
                                'Remove a character style and restore the inner text.
                                Dim strCharStyleText As String = TextNode.InnerXml
                                WriteLogDebug(2, "Char Style Text: " & strCharStyleText)
                                WriteLogDebug(2, "PrevNode - PrevNode.InnerXML: " & PrevNode.InnerXml)
                                Dim strSearch As String = "<cs id=" & Chr(34) & FindStyle & Chr(34) & ">" & strCharStyleText & "</cs>"
                                WriteLogDebug(2, "Replace Match: '" & strSearch & "'")
                                Dim strReplaceText As String = Replace(PrevNode.InnerXml, strSearch, strCharStyleText)
                                WriteLogDebug(2, "Replace Text:                 " & strReplaceText)
                                PrevNode.InnerXml = strReplaceText
                                ReplaceCount = ReplaceCount + 1
                            Else
                                WriteLogDebug(2, "ERROR: PrevNode is NOTHING")
                            End If
                        Else
                            ' This writes the first attribute and relies on it being id. The XPath
                            ' only proves that an id attribute exists.
                            TextNode.Attributes.Item(0).Value = ReplaceStyle
                            ReplaceCount = ReplaceCount + 1
                        End If
                    End If
                Next

                NodeList = doc.SelectNodes(strFindString, nsmgr)
                total = NodeList.Count

            Loop

            WriteLogDebug(2, ReplaceCount & " styles replaced.")

            strOutputTopicText = doc.OuterXml
            WriteLogDebug(3, "Output XML: " & strOutputTopicText)

            NodeList = Nothing

        Catch ex As Exception
            ' Errors are shown to the user and not rethrown. StyleFound and ReplaceCount keep
            ' whatever values they had reached.
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, APP_NAME)
        End Try

    End Sub

    ''' <summary>
    ''' Both dictionaries are emptied and refilled keyed by style Id. Dictionary.Add throws if an Id
    ''' repeats.
    ''' </summary>
    Sub GetStyles(ByRef styleService As Services.Style, ByRef ParaStyles As Dictionary(Of Int32, String), ByRef CharStyles As Dictionary(Of Int32, String), ByRef TestMode As Boolean)

        ParaStyles.Clear()
        CharStyles.Clear()

        Dim usedStyles As Collections.Generic.IList(Of Dto.StyleInfoItem) = styleService.GetStyleList(Dto.StyleSearchTypes.Paragraph)
        For Each style In usedStyles
            WriteLogDebug(2, "    Paragraph Style: " & style.Description & " (" & style.Id & ")")
            ParaStyles.Add(style.Id, style.Description)
        Next

        usedStyles = styleService.GetStyleList(Dto.StyleSearchTypes.Character)
        For Each style In usedStyles
            WriteLogDebug(2, "    Character Style: " & style.Description & " (" & style.Id & ")")
            CharStyles.Add(style.Id, style.Description)
        Next

        WriteLogDebug(1, "Finished loading styles.")

    End Sub

End Module

''' <summary>
''' Defines a style and values used to determine if styles should be changed for any topic.
''' </summary>
Public Class StyleAction			'Class to store paragraph / character style information

    Private pStyleType As String
    Private pFindStyleName As String
    Private pFindStyleID As Integer
    Private pReplaceStyleName As String
    Private pReplaceStyleID As Integer
    Private pClearCharStyle As Boolean

    ''' <summary>
    ''' The style type we need to change. Can be "PARA" or "CHAR"
    ''' </summary>
    Public Property StyleType() As String
        Get
            Return pStyleType
        End Get
        Set(ByVal Value As String)
            pStyleType = Value
        End Set
    End Property

    ''' <summary>
    ''' The description of the style to find. eg. CY_H1
    ''' </summary>
    Public Property FindStyleName() As String
        Get
            Return pFindStyleName
        End Get
        Set(ByVal Value As String)
            pFindStyleName = Value
        End Set
    End Property

    ''' <summary>
    ''' The ID of the style to find. eg 5123
    ''' </summary>
    Public Property FindStyleID() As Integer
        Get
            Return pFindStyleID
        End Get
        Set(ByVal Value As Integer)
            pFindStyleID = Value
        End Set
    End Property

    ''' <summary>
    ''' The description of the style to set when found
    ''' </summary>
    Public Property ReplaceStyleName() As String
        Get
            Return pReplaceStyleName
        End Get
        Set(ByVal Value As String)
            pReplaceStyleName = Value
        End Set
    End Property

    ''' <summary>
    ''' The ID of the style to set when found
    ''' </summary>
    Public Property ReplaceStyleID() As Integer
        Get
            Return pReplaceStyleID
        End Get
        Set(ByVal Value As Integer)
            pReplaceStyleID = Value
        End Set
    End Property

    ''' <summary>
    ''' If there should be no style on the text set to true.
    ''' </summary>
    Public Property ClearCharStyle() As Boolean
        Get
            Return pClearCharStyle
        End Get
        Set(ByVal Value As Boolean)
            pClearCharStyle = Value
        End Set
    End Property

End Class
