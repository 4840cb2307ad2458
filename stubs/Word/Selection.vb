' Stand-in for Microsoft Word: the insertion point, which types at the end of the newest document.
Public Class Selection
    Private ReadOnly m_Documents As Documents

    ' The font for what is typed next.
    Public ReadOnly Property Font As New Font

    Friend Sub New(ByVal Docs As Documents)
        m_Documents = Docs
    End Sub

    ''' <summary>
    ''' Inserts the text before the document's final paragraph mark, each character with its own
    ''' copy of the current font; the mark, like the insertion point before it, takes that font too.
    ''' </summary>
    Public Sub TypeText(ByVal Text As String)
        Dim oDoc As Document = m_Documents.List(m_Documents.List.Count - 1)
        Dim lEnd As Integer = oDoc.Chars.Length - 1
        Dim i As Integer

        oDoc.Chars.Insert(lEnd, Text)
        For i = 0 To Text.Length - 1
            oDoc.Fonts.Insert(lEnd + i, Font.Copy())
        Next
        oDoc.Fonts(oDoc.Fonts.Count - 1) = Font.Copy()
    End Sub
End Class

' Stand-in for Microsoft Word: character formatting. Bold, Italic and Underline use -1 for True and
' 0 for False, as Word does.
Public Class Font
    Public Property Name As String = "Calibri"
    Public Property Size As Single = 11.0!
    Public Property Bold As Integer
    Public Property Italic As Integer
    Public Property Underline As Integer

    Friend Function Copy() As Font
        Copy = DirectCast(MemberwiseClone(), Font)
    End Function
End Class
