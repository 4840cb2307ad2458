' Wraps one Inventor button definition for the add-in. The full constructor stores the settings,
' turns optional resource icons into pictures, registers the definition with the command manager,
' and routes its execute event to the abstract OnButtonExecute and every user-input context-menu
' event to the overridable OnContextMenu. Subclasses decide what a click does, and callers then
' place the definition on command bars through AddButtonToCommandBar, which will not add a second
' control with the same internal name. The parameterless constructor registers nothing, so
' Definition stays Nothing and Pressed, UnPressed and AddButtonToCommandBar depend on the full
' constructor having run.
Imports Inventor

Public MustInherit Class Button

    ''' <summary>
    ''' Filled in by subclass constructors with the object that receives execute calls; the base
    ''' class never assigns it.
    ''' </summary>
    Public m_Command As Command = Nothing

    Protected m_ButtonDefinition As ButtonDefinition = Nothing
    ''' <summary>
    ''' Holds the user-input events object whose OnContextMenu event the constructor routes to
    ''' OnContextMenu.
    ''' </summary>
    Private m_InputEvents As UserInputEvents = Nothing


    Private m_DisplayName As String = "Default Button"
    Private m_InternalName As String = "ButtonInternal Name"
    Private m_CommandType As CommandTypesEnum = CommandTypesEnum.kNonShapeEditCmdType
    ''' <summary>
    ''' Has no default, unlike the other settings, and is only assigned by the full constructor.
    ''' </summary>
    Private m_ClientId As String
    Private m_Description As String = "Default help message"
    Private m_ToolTip As String = "Default tool tip"
    Private m_StandardIconName As String = Nothing
    Private m_LargeIconName As String = Nothing
    Private m_DisplayType As ButtonDisplayEnum = ButtonDisplayEnum.kAlwaysDisplayText

    Public Property DisplayName() As String
        Get
            DisplayName = m_DisplayName
        End Get
        Set(ByVal Value As String)
            m_DisplayName = Value
        End Set
    End Property
    Public Property InternalName() As String
        Get
            InternalName = m_InternalName
        End Get
        Set(ByVal Value As String)
            m_InternalName = Value
        End Set
    End Property
    Public Property CommandType() As CommandTypesEnum
        Get
            CommandType = m_CommandType
        End Get
        Set(ByVal Value As CommandTypesEnum)
            m_CommandType = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            Description = m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property
    Public Property ToolTip() As String
        Get
            ToolTip = m_ToolTip
        End Get
        Set(ByVal Value As String)
            m_ToolTip = Value
        End Set
    End Property
    Public Property StandardIconName() As String
        Get
            StandardIconName = m_StandardIconName
        End Get
        Set(ByVal Value As String)
            m_StandardIconName = Value
        End Set
    End Property
    Public Property LargeIconName() As String
        Get
            LargeIconName = m_LargeIconName
        End Get
        Set(ByVal Value As String)
            m_LargeIconName = Value
        End Set
    End Property
    Public Property DisplayType() As ButtonDisplayEnum
        Get
            DisplayType = m_DisplayType
        End Get
        Set(ByVal Value As ButtonDisplayEnum)
            m_DisplayType = Value
        End Set
    End Property
    Public ReadOnly Property Definition() As ButtonDefinition
        Get
            Definition = m_ButtonDefinition
        End Get
    End Property

    ''' <summary>
    ''' Runs each time the registered definition raises OnExecute; each subclass supplies the
    ''' behaviour of a click.
    ''' </summary>
    Protected MustOverride Sub OnButtonExecute(ByVal Context As NameValueMap)

    Public Sub New()

    End Sub
    Public Sub New(ByVal DisplayName As String, ByVal InternalName As String, ByVal CommandTypesEnum As CommandTypesEnum, ByVal ClientId As String, _
                   Optional ByVal Description As String = Nothing, Optional ByVal ToolTip As String = Nothing, Optional ByVal StandardIconName As String = Nothing, _
                   Optional ByVal LargeIconName As String = Nothing, Optional ByVal ButtonDisplayType As ButtonDisplayEnum = ButtonDisplayEnum.kAlwaysDisplayText)
        m_DisplayName = DisplayName
        m_InternalName = InternalName
        m_CommandType = CommandTypesEnum
        m_ClientId = ClientId
        ' Omitted optional arguments arrive as Nothing and overwrite the field defaults, so
        ' "Default help message" and similar defaults survive only with the parameterless
        ' constructor.
        m_Description = Description
        m_ToolTip = ToolTip
        m_StandardIconName = StandardIconName
        m_LargeIconName = LargeIconName
        m_DisplayType = ButtonDisplayType

        ' Mono can't convert an icon to a picture, so the button may go without one.
        Dim vStdPict As Object = System.Type.Missing
        Dim vLrgPict As Object = System.Type.Missing
        ' Any exception from the resource lookup or conversion is swallowed; a picture that failed
        ' keeps Type.Missing and goes to AddButtonDefinition as an omitted argument, so the button
        ' is still created, possibly with only one icon or none.
        Try
            If Not m_StandardIconName Is Nothing Then vStdPict = ImageToPictureConverter.Convert(My.Resources.ResourceManager.GetObject(m_StandardIconName))
            If Not m_LargeIconName Is Nothing Then vLrgPict = ImageToPictureConverter.Convert(My.Resources.ResourceManager.GetObject(m_LargeIconName))
        Catch ex As Exception
        End Try

        ' Runs after the icon step, so each picture argument is either a converted picture or
        ' Missing.
        m_ButtonDefinition = InventorApplication.CommandManager.ControlDefinitions.AddButtonDefinition(m_DisplayName, m_InternalName, m_CommandType, m_ClientId, _
            m_Description, m_ToolTip, vStdPict, vLrgPict, m_DisplayType)
        ' Wired inside the base constructor, before a subclass constructor sets m_Command; this is
        ' harmless only because the event fires later, on a click.
        AddHandler m_ButtonDefinition.OnExecute, AddressOf OnButtonExecute

        m_InputEvents = InventorApplication.CommandManager.UserInputEvents
        ' Each instance built by this constructor receives every context-menu event in the
        ' application; the base handler ignores them.
        AddHandler m_InputEvents.OnContextMenu, AddressOf OnContextMenu
    End Sub

    ''' <summary>
    ''' Returns Nothing, without adding, when the bar already holds a control whose definition has
    ''' this internal name, and also on any error, after showing its message in a message box.
    ''' </summary>
    Public Function AddButtonToCommandBar(ByVal pCommandBar As Inventor.CommandBar, Optional ByVal Index As Long = 0) As CommandBarControl
        Try
            Dim ctrl As CommandBarControl
            For Each ctrl In pCommandBar.Controls
                If Not ctrl.ControlDefinition Is Nothing Then
                    If ctrl.ControlDefinition.InternalName.Equals(m_ButtonDefinition.InternalName) Then
                        Return Nothing
                    End If
                End If
            Next

            AddButtonToCommandBar = pCommandBar.Controls.AddButton(m_ButtonDefinition, Index)
        Catch ex As Exception
            MsgBox(ex.Message)
            AddButtonToCommandBar = Nothing
        End Try
    End Function

    Public Function AddButtonToCommandBar(ByVal CommandBarIntName As String, Optional ByVal Index As Long = 0) As CommandBarControl
        ' The lookup sits outside a Try, so an exception from it reaches the caller instead of the
        ' message box in the overload.
        Dim targetBar As CommandBar = InventorApplication.UserInterfaceManager.CommandBars(CommandBarIntName)
        AddButtonToCommandBar = AddButtonToCommandBar(targetBar, Index)
    End Function

    Public Sub Pressed()
        ' Relies on m_ButtonDefinition set by the full constructor; after the parameterless one
        ' this dereferences Nothing.
        m_ButtonDefinition.Pressed = True
    End Sub

    Public Sub UnPressed()
        m_ButtonDefinition.Pressed = False
    End Sub

    ''' <summary>
    ''' No-op by default; overrides can add the button to the menu's command bar.
    ''' </summary>
    Protected Overridable Sub OnContextMenu(ByVal SelectionDevice As SelectionDeviceEnum, ByVal AdditionalInfo As NameValueMap, ByVal CommandBar As CommandBar)

    End Sub
End Class
