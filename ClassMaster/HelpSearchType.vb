''' <summary>
''' The help pane DisplayHelp opens: 0 contents, 1 index, 2 search.
''' </summary>
Public Enum HelpSearchType
    Contents = 0
    Index = 1
    Keyword = 2
End Enum
