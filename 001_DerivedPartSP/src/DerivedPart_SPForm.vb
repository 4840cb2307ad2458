Imports Inventor

''' <summary>
''' Asks for a part file as it is shown, then derives the chosen part into the active part on OK.
''' </summary>
Public Class DerivedPart_SPForm

    Private m_FileDialogResult As DialogResult

    Private Sub DerivedPart_SPForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_FileDialogResult = OpenFileDialog.ShowDialog()
        If m_FileDialogResult = DialogResult.OK Then
            TextBoxFile.Text = OpenFileDialog.FileName
        End If
    End Sub

    ''' <summary>
    ''' A cancelled file dialog leaves nothing to derive, so the form closes at once.
    ''' </summary>
    Public Sub ProcessIfFileDialogCancelled()
        If m_FileDialogResult = DialogResult.Cancel Then
            Me.Close()
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Dim oPartDoc As PartDocument = Globals.InventorApplication.ActiveDocument
        Dim oDerivedPartComponents As DerivedPartComponents = oPartDoc.ComponentDefinition.ReferenceComponents.DerivedPartComponents

        Dim oDerivedPartDef As DerivedPartUniformScaleDef = oDerivedPartComponents.CreateUniformScaleDef(TextBoxFile.Text)
        oDerivedPartComponents.Add(oDerivedPartDef)
        Me.Close()
    End Sub

    Private Sub CnclButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CnclButton.Click
        Me.Close()
    End Sub

    Private Sub DerivedPart_SPForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Not Globals.InteractionEvents Is Nothing Then
            Globals.InteractionEvents.Stop()
        End If
    End Sub
End Class
