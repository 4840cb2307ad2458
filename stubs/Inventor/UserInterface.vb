' Stand-in for Inventor: commands, buttons, command bars and the user interface events.
Public Enum CommandTypesEnum
    kShapeEditCmdType
    kNonShapeEditCmdType
End Enum

Public Enum ButtonDisplayEnum
    kDefaultDisplay
    kAlwaysDisplayText
End Enum

Public Enum SelectionDeviceEnum
    kGraphicsWindowSelection
End Enum

Public Class CommandManager
    Public ReadOnly Property ControlDefinitions As New ControlDefinitions
    Public ReadOnly Property UserInputEvents As New UserInputEvents

    ''' <summary>
    ''' The interaction started last and not yet stopped; the user's picks go to it.
    ''' </summary>
    Friend ActiveInteraction As InteractionEvents

    Public Function CreateInteractionEvents() As InteractionEvents
        Return New InteractionEvents(Me)
    End Function

    ''' <summary>
    ''' Ends the running interaction as Inventor does, raising its OnTerminate.
    ''' </summary>
    Public Sub StopActiveCommand()
        Dim running As InteractionEvents = ActiveInteraction
        ActiveInteraction = Nothing
        If running IsNot Nothing Then running.Terminate()
    End Sub
End Class

Public Class ControlDefinitions
    Friend ReadOnly Items As New Dictionary(Of String, ButtonDefinition)

    Public Function AddButtonDefinition(ByVal DisplayName As String, ByVal InternalName As String, ByVal Classification As CommandTypesEnum, Optional ByVal ClientId As String = "", _
                                        Optional ByVal DescriptionText As String = "", Optional ByVal ToolTipText As String = "", Optional ByVal StandardIcon As Object = Nothing, _
                                        Optional ByVal LargeIcon As Object = Nothing, Optional ByVal ButtonDisplay As ButtonDisplayEnum = ButtonDisplayEnum.kDefaultDisplay) As ButtonDefinition
        ' A second definition with the same InternalName replaces the first here, unlike Inventor,
        ' which raises an error. The description, tooltip, icons and display setting are dropped.
        AddButtonDefinition = New ButtonDefinition With {.DisplayName = DisplayName, .InternalName = InternalName, .ClientId = ClientId}
        Items(InternalName) = AddButtonDefinition
    End Function
End Class

Public Class ControlDefinition
    Public Property InternalName As String
    Public Property DisplayName As String
    Public Property ClientId As String
End Class

Public Class ButtonDefinition
    Inherits ControlDefinition

    Public Property Pressed As Boolean
    Public Event OnExecute(ByVal Context As NameValueMap)

    Public Sub Execute()
        RaiseEvent OnExecute(New NameValueMap)
    End Sub
End Class

Public Class UserInputEvents
    Public Event OnContextMenu(ByVal SelectionDevice As SelectionDeviceEnum, ByVal AdditionalInfo As NameValueMap, ByVal CommandBar As CommandBar)

    Friend Sub ContextMenu(ByVal CommandBar As CommandBar)
        RaiseEvent OnContextMenu(SelectionDeviceEnum.kGraphicsWindowSelection, New NameValueMap, CommandBar)
    End Sub
End Class

Public Class Environment
    Public Property InternalName As String
End Class

Public Class UserInterfaceManager
    Private ReadOnly m_Application As Application

    Public ReadOnly Property UserInterfaceEvents As New UserInterfaceEvents
    Public ReadOnly Property CommandBars As New CommandBars

    Friend Sub New(ByVal Application As Application)
        m_Application = Application
    End Sub

    Public ReadOnly Property ActiveEnvironment As Environment
        Get
            Dim name As String = ""
            If TypeOf m_Application.ActiveDocument Is PartDocument Then name = "PMxPartEnvironment"
            If TypeOf m_Application.ActiveDocument Is DrawingDocument Then name = "DLxDrawingEnvironment"
            Return New Environment With {.InternalName = name}
        End Get
    End Property
End Class

Public Class UserInterfaceEvents
    Public Event OnResetCommandBars(ByVal CommandBars As ObjectsEnumerator, ByVal Context As NameValueMap)
    Public Event OnResetRibbonInterface(ByVal Context As NameValueMap)

    Friend Sub ResetCommandBars(ByVal CommandBars As IEnumerable)
        RaiseEvent OnResetCommandBars(New ObjectsEnumerator(CommandBars), New NameValueMap)
    End Sub
End Class

''' <summary>
''' The bars the add-ins name, by internal name.
''' </summary>
Public Class CommandBars
    Inherits ObjectsEnumerator

    Friend Sub New()
        MyBase.New({New CommandBar("PMxPartFeatureCmdBar"), New CommandBar("PartToolsMenu"), New CommandBar("DrawingMangerToolsMenu")})
    End Sub

    Default Public Overloads ReadOnly Property Item(ByVal InternalName As String) As CommandBar
        Get
            ' An unknown name gives Nothing here, rather than the error Inventor raises.
            Return Items.Cast(Of CommandBar).FirstOrDefault(Function(bar) bar.InternalName = InternalName)
        End Get
    End Property
End Class

Public Class CommandBar
    Public ReadOnly Property InternalName As String
    Public ReadOnly Property Controls As New CommandBarControls

    Friend Sub New(ByVal InternalName As String)
        Me.InternalName = InternalName
    End Sub
End Class

Public Class CommandBarControls
    Inherits ObjectsEnumerator

    ''' <summary>
    ''' Inserts the button at the 0-based position Before, or last where Before is past the end.
    ''' </summary>
    Public Function AddButton(ByVal ButtonDefinition As ButtonDefinition, Optional ByVal Before As Integer = 0) As CommandBarControl
        AddButton = New CommandBarControl With {.ControlDefinition = ButtonDefinition}
        ' With Before left out, the button goes to the front here because 0 is the first slot,
        ' whereas Inventor adds it at the end.
        Items.Insert(Math.Min(Before, Items.Count), AddButton)
    End Function
End Class

Public Class CommandBarControl
    Public Property ControlDefinition As ControlDefinition
End Class
