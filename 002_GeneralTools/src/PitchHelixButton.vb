''' <summary>
''' Connects the base button to a PitchHelixCmd: the constructor builds the Inventor definition
''' through the base, then creates the command and passes it this button with SetButton. Each
''' execute event on the definition is forwarded to the command, and the base's empty context-menu
''' handler is left in place.
''' </summary>
Public Class PitchHelixButton
    Inherits Button

    Public Sub New(ByVal DisplayName As String, ByVal InternalName As String, ByVal CommandTypesEnum As Inventor.CommandTypesEnum, ByVal ClientId As String, _
                   Optional ByVal Description As String = Nothing, Optional ByVal ToolTip As String = Nothing, Optional ByVal StandardIconName As String = Nothing, _
                   Optional ByVal LargeIconName As String = Nothing, Optional ByVal ButtonDisplayType As Inventor.ButtonDisplayEnum = Inventor.ButtonDisplayEnum.kAlwaysDisplayText)
        MyBase.New(DisplayName, InternalName, CommandTypesEnum, ClientId, Description, ToolTip, StandardIconName, LargeIconName, ButtonDisplayType)
        m_Command = New PitchHelixCmd()
        m_Command.SetButton(Me)
    End Sub

    Protected Overrides Sub OnButtonExecute(ByVal Context As Inventor.NameValueMap)
        m_Command.ButtonDefinitionEvents_OnExecute(Context)
    End Sub

End Class
