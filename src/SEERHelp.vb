''' <summary>
''' Opens a topic of a compiled help file for the dialogs of the library.
''' </summary>
Public Class SEERHelp

    ''' <summary>
    ''' Hands the help file and topic on to Help.ShowHelp, the overload with a string keyword, which
    ''' opens that topic.
    ''' </summary>
    Public Shared Sub ShowHtmlHelp(ByVal Parent As Control, ByVal ChmHelpFileName As String, ByVal HtmlTopicFileName As String)
        Help.ShowHelp(Parent, ChmHelpFileName, HtmlTopicFileName)
    End Sub

End Class
