' Stand-in for Microsoft Word: a document as text with one font per character, always ending in
' one paragraph mark (vbCr).
Public Class Document
    Private Shared m_WordList As WordList
    Private ReadOnly m_Documents As Documents

    Friend ReadOnly Chars As New StringBuilder(vbCr)
    Friend ReadOnly Fonts As New List(Of Font) From {New Font}

    Public Property Saved As Boolean

    Friend Sub New(ByVal Docs As Documents)
        m_Documents = Docs
    End Sub

    Public Function Range() As Range
        Range = New Range(Me, 0, Chars.Length)
    End Function

    Public ReadOnly Property Characters As Characters
        Get
            Return New Characters(Me)
        End Get
    End Property

    ''' <summary>
    ''' Replaces each word the en_US dictionary rejects with its first suggestion. The new
    ''' characters take the font of the word's first character. A word with no suggestion stays.
    ''' </summary>
    Public Sub CheckGrammar()
        Dim oMatches As MatchCollection
        Dim oMatch As Match
        Dim strNew As String
        Dim oFont As Font
        Dim i As Integer
        Dim j As Integer

        If m_WordList Is Nothing Then
            m_WordList = WordList.CreateFromFiles("/usr/share/hunspell/en_US.dic", "/usr/share/hunspell/en_US.aff")
        End If

        oMatches = Regex.Matches(Chars.ToString(), "\p{L}+('\p{L}+)*")

        ' From the last word back, so earlier positions stay valid.
        For i = oMatches.Count - 1 To 0 Step -1
            oMatch = oMatches(i)
            If m_WordList.Check(oMatch.Value) = False Then
                strNew = m_WordList.Suggest(oMatch.Value).FirstOrDefault()
                If strNew IsNot Nothing Then
                    oFont = Fonts(oMatch.Index)
                    Chars.Remove(oMatch.Index, oMatch.Length)
                    Fonts.RemoveRange(oMatch.Index, oMatch.Length)
                    Chars.Insert(oMatch.Index, strNew)
                    For j = 0 To strNew.Length - 1
                        Fonts.Insert(oMatch.Index + j, oFont.Copy())
                    Next
                End If
            End If
        Next
    End Sub

    Public Sub Close()
        m_Documents.List.Remove(Me)
    End Sub
End Class

' Stand-in for Microsoft Word: a stretch of a document, from Start up to End (0-based, End not
' included).
Public Class Range
    Private ReadOnly m_Doc As Document
    Private ReadOnly m_Start As Integer
    Private ReadOnly m_End As Integer

    Friend Sub New(ByVal Doc As Document, ByVal Start As Integer, ByVal [End] As Integer)
        m_Doc = Doc
        m_Start = Start
        m_End = [End]
    End Sub

    Public ReadOnly Property Text As String
        Get
            Return m_Doc.Chars.ToString(m_Start, m_End - m_Start)
        End Get
    End Property

    ' The font of the range's first character.
    Public ReadOnly Property Font As Font
        Get
            Return m_Doc.Fonts(m_Start)
        End Get
    End Property

    ' The document's final paragraph mark is never deleted.
    Public Sub Delete()
        Dim lEnd As Integer = Math.Min(m_End, m_Doc.Chars.Length - 1)

        m_Doc.Chars.Remove(m_Start, lEnd - m_Start)
        m_Doc.Fonts.RemoveRange(m_Start, lEnd - m_Start)
    End Sub
End Class

' Stand-in for Microsoft Word: a document's characters, 1-based, each a one-character Range.
Public Class Characters
    Private ReadOnly m_Doc As Document

    Friend Sub New(ByVal Doc As Document)
        m_Doc = Doc
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return m_Doc.Chars.Length
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Range
        Get
            Return New Range(m_Doc, Index - 1, Index)
        End Get
    End Property
End Class
