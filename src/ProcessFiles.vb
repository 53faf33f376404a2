' Loads topic XML from a file or string into a caller-supplied XmlDocument with whitespace
' preserved, and saves documents to disk with log lines. The file loader and
' LoadXMLstringWithNameSpace also register the "ns" prefix on the caller's namespace manager for
' XPath queries.
Imports AuthorIT.API
Imports System.Xml

Friend Module ProcessFiles

    Sub LoadXMLFile(ByVal strFileName As String, ByRef oDoc As XmlDocument, ByRef nsmgr As XmlNamespaceManager)

        ' Set before loading so whitespace nodes survive the parse and spacing is kept when the
        ' document is saved again.
        oDoc.PreserveWhitespace = True
        oDoc.Load(strFileName)
        SetNameSpace(nsmgr)

    End Sub

    ''' <summary>
    ''' Leaves nsmgr untouched, so XPath run with it can use only unprefixed names.
    ''' </summary>
    Sub LoadXMLstring(ByVal strXML As String, ByRef oDoc As XmlDocument, ByRef nsmgr As XmlNamespaceManager)

        oDoc.PreserveWhitespace = True
        oDoc.LoadXml(strXML)

    End Sub

    Sub LoadXMLstringWithNameSpace(ByVal strXML As String, ByRef oDoc As XmlDocument, ByRef nsmgr As XmlNamespaceManager)

        oDoc.PreserveWhitespace = True
        oDoc.LoadXml(strXML)
        SetNameSpace(nsmgr)

    End Sub


    Sub SaveXMLFile(ByVal oDoc As XmlDocument, ByVal strOutputFile As String)

        Logs.WriteLog("Outputting XML file...")
        oDoc.Save(strOutputFile)
        Logs.WriteLog("Output complete.")

    End Sub

    Sub SetNameSpace(ByRef nsmgr As XmlNamespaceManager)
        'Add namespace with a prefix to our namespace manager
        nsmgr.AddNamespace("ns", "http://www.authorit.com/xml/authorit")
    End Sub

End Module
