''' <summary>
''' Ties the base button to a CheckSpellCmd. The full constructor builds the Inventor definition
''' through the base, then creates the command and passes it this button, and each execute event is
''' forwarded to the command's ButtonDefinitionEvents_OnExecute. On a graphics-window context menu,
''' when the command's AddToContextMenu is True, the button is appended at the end of that menu's
''' command bar, unless the base finds it already there; any error is ignored. The parameterless
''' constructor creates the command but registers no definition and never calls SetButton.
''' </summary>
Friend Class CheckSpellButton
    Inherits Button

    Public Sub New(ByVal DisplayName As String, ByVal InternalName As String, ByVal CommandTypesEnum As Inventor.CommandTypesEnum, ByVal ClientId As String, _
                   Optional ByVal Description As String = Nothing, Optional ByVal ToolTip As String = Nothing, Optional ByVal StandardIconName As String = Nothing, _
                   Optional ByVal LargeIconName As String = Nothing, Optional ByVal ButtonDisplayType As Inventor.ButtonDisplayEnum = Inventor.ButtonDisplayEnum.kAlwaysDisplayText)
        MyBase.New(DisplayName, InternalName, CommandTypesEnum, ClientId, Description, ToolTip, StandardIconName, LargeIconName, ButtonDisplayType)
        m_Command = New CheckSpellCmd()
        m_Command.SetButton(Me)
    End Sub

    Protected Overrides Sub OnButtonExecute(ByVal Context As Inventor.NameValueMap)
        m_Command.ButtonDefinitionEvents_OnExecute(Context)
    End Sub

    Public Sub New()
        m_Command = New CheckSpellCmd()
    End Sub

    Protected Overrides Sub OnContextMenu(ByVal SelectionDevice As Inventor.SelectionDeviceEnum, ByVal AdditionalInfo As Inventor.NameValueMap, ByVal CommandBar As Inventor.CommandBar)
        Try
            If ((SelectionDevice = Inventor.SelectionDeviceEnum.kGraphicsWindowSelection) And (m_Command.AddToContextMenu = True)) Then
                AddButtonToCommandBar(CommandBar, CommandBar.Controls.Count)
            End If
        Catch
        End Try
    End Sub
End Class
