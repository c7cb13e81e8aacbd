''' <summary>
''' Interface for a text with formatted text.
''' </summary>
Public Interface ITextFormatiert

    ''' <summary>
    ''' Gets or sets the plain text value.
    ''' </summary>
    Property TextPlain As String

    ''' <summary>
    ''' Gets or sets the RTF text.
    ''' </summary>
    Property TextRtf As String

    ''' <summary>
    ''' Gets or sets the HTML text.
    ''' </summary>
    Property TextHtml As String

    ''' <summary>
    ''' <c>true</c> if the text is formatted; otherwise <c>false</c>.
    ''' </summary>
    ReadOnly Property IsFormatted As Boolean
End Interface
