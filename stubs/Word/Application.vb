' Stand-in for Microsoft Word: not the word processor, only what the add-ins call.
Public Class Application
    Public Property Visible As Boolean = True
    Public Property WindowState As Integer
    Public Property Top As Single
    Public ReadOnly Property ActiveWindow As New Window
    Public ReadOnly Property Documents As New Documents
    Public ReadOnly Property Selection As Selection

    Public Sub New()
        Selection = New Selection(Documents)
    End Sub

    Public Sub Quit()
        Documents.List.Clear()
    End Sub
End Class

Public Class Documents
    Friend ReadOnly List As New List(Of Document)

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    Public Function Add() As Document
        Add = New Document(Me)
        List.Add(Add)
    End Function
End Class

Public Class Window
    ' There is no window to focus here.
    Public Sub SetFocus()
    End Sub
End Class
