' Stand-in for Inventor: a drawing and its text, kept as formatted text with a default font.
Public Class DrawingDocument
    Inherits Document
End Class

Public Class TextStyle
    ''' <summary>
    ''' Every style here starts as Arial, whereas Inventor takes the font from the document's
    ''' styles.
    ''' </summary>
    Public Property Font As String = "Arial"
End Class

Public Class DimensionStyle
    Public ReadOnly Property TextStyle As New TextStyle
End Class

Public MustInherit Class DrawingNote
    Public Property FormattedText As String
End Class

Public Class GeneralNote
    Inherits DrawingNote

    Public ReadOnly Property TextStyle As New TextStyle
End Class

Public Class LeaderNote
    Inherits DrawingNote

    Public ReadOnly Property DimensionStyle As New DimensionStyle
End Class

Public Class TextBox
    Public Property FormattedText As String
    Public ReadOnly Property Style As New TextStyle
End Class

Public Class TextBoxProxy
    Inherits TextBox
End Class

Public Class DimensionText
    Public Property FormattedText As String
End Class

Public Class GeneralDimension
    Public ReadOnly Property Style As New DimensionStyle
    Public ReadOnly Property Text As New DimensionText
End Class
