''' <summary>
''' Base class for interactive commands: it owns one interaction session at a time and the event
''' sources a subclass listens to. A button press goes through ButtonDefinitionEvents_OnExecute to
''' ButtonDefinition_OnExecute, which stops any running session and then calls StartCommand.
''' StartCommand creates an Interaction with this command as its parent, presses the button and sets
''' the running flag; StopCommand unsubscribes, stops the interaction, releases the button and
''' clears the flag. A subclass calls SubscribeToEvent only between those two calls, because it
''' works through m_Interaction. A subclass also overrides whichever of the empty handlers and hooks
''' it needs.
''' </summary>
Public MustInherit Class Command

#Region "Public Class Data Members"

    ' Base class data members for controlling interaction events
    Protected m_InteractionEvents As Inventor.InteractionEvents = Nothing
    ''' <summary>
    ''' These three event sources are filled only by SubscribeToEvent, each for its own interaction
    ''' type, and all three are set back to Nothing by UnsubscribeFromEvents. A subclass must check
    ''' that the one it uses was subscribed in the current session.
    ''' </summary>
    Protected m_SelectEvents As Inventor.SelectEvents = Nothing
    Protected m_MouseEvents As Inventor.MouseEvents = Nothing
    Protected m_TriadEvents As Inventor.TriadEvents = Nothing
    ''' <summary>
    ''' Must be set through SetButton before StartCommand or StopCommand, since they call
    ''' m_Button.Pressed and m_Button.UnPressed.
    ''' </summary>
    Protected m_Button As Button
    ''' <summary>
    ''' A new Interaction is created on every StartInteraction and dropped by StopInteraction, so it
    ''' is Nothing outside a running session.
    ''' </summary>
    Protected m_Interaction As Interaction = Nothing
    ''' <summary>
    ''' Set only at the end of StartCommand and cleared at the end of StopCommand.
    ''' ButtonDefinition_OnExecute reads it to decide whether a session must be stopped before a new
    ''' one starts.
    ''' </summary>
    Protected m_bCommandIsRunning As Boolean = False

#End Region

#Region "Base Class Data Member Methods"

    ' Implement the ButtonDefinitionEvents_OnExecute sub to start the command...
    Public Overridable Function ButtonDefinitionEvents_OnExecute(ByVal Context As Inventor.NameValueMap) As Long
        ' A second press restarts the command instead of stacking a second session; a command's
        ' own ButtonDefinition_OnExecute does that after its checks.
        ButtonDefinition_OnExecute(Context)
    End Function

    ' Sets the button that started this command
    Public Sub SetButton(ByVal Button As Button)
        m_Button = Button
    End Sub

    ''' <summary>
    ''' The interaction is created before the button is pressed and the flag is set, so a subclass
    ''' override can call SubscribeToEvent right after MyBase.StartCommand.
    ''' </summary>
    Public Overridable Sub StartCommand()
        ' Start the command
        StartInteraction()
        m_Button.Pressed()
        m_bCommandIsRunning = True
    End Sub

    ''' <summary>
    ''' This and the overload below are empty hooks. In the base class the ByRef succeeded argument
    ''' is left as the caller passed it.
    ''' </summary>
    Public Overridable Sub ExecuteCommand()

    End Sub

    Public Overridable Sub ExecuteCommand(ByVal document As Inventor.Document, ByVal context As Inventor.NameValueMap, ByRef succeeded As Boolean)

    End Sub

    ''' <summary>
    ''' Unsubscribing has to come before StopInteraction. StopInteraction sets m_Interaction to
    ''' Nothing, and after that UnsubscribeFromEvents would skip the interaction's own unsubscribe
    ''' and only clear the cached fields.
    ''' </summary>
    Public Overridable Sub StopCommand()
        ' Stop the command
        UnsubscribeFromEvents()
        StopInteraction()
        m_Button.UnPressed()
        m_bCommandIsRunning = False
    End Sub

#End Region

    ''' <summary>
    ''' m_InteractionEvents is handed to the new Interaction as it stands at this point; it starts
    ''' as Nothing and is set back to Nothing by each StopInteraction.
    ''' </summary>
    Private Sub StartInteraction()

        ' Create and Start interaction session 
        m_Interaction = New Global.GeneralTools.Interaction
        m_Interaction.SetParentCmd(Me)
        m_Interaction.StartInteraction(m_InteractionEvents)

    End Sub

    ''' <summary>
    ''' The Nothing check lets this step run when no session was ever started.
    ''' </summary>
    Private Sub StopInteraction()
        ' Stops the current interaction
        If Not m_Interaction Is Nothing Then
            m_Interaction.StopInteraction()
        End If

        ' Both references are dropped so that the next StartInteraction builds a fresh Interaction
        ' instead of reusing the stopped one.
        m_Interaction = Nothing
        m_InteractionEvents = Nothing
    End Sub


    ''' <summary>
    ''' Requires a live m_Interaction, so it is valid only after StartCommand. For example,
    ''' kSelection subscribes the interaction and then caches its SelectEvents in m_SelectEvents, so
    ''' a subclass handler can set filters on it.
    ''' </summary>
    Protected Sub SubscribeToEvent(ByVal InteractionType As InteractionTypeEnum)
        ' Activates the specified events defined by the type
        m_Interaction.SubscribeToEvent(InteractionType)

        ' An InteractionType not listed here is still passed to m_Interaction.SubscribeToEvent,
        ' but none of the three cached fields changes.
        Select Case InteractionType
            Case InteractionTypeEnum.kSelection
                m_SelectEvents = m_Interaction.InteractionEvents.SelectEvents
            Case InteractionTypeEnum.kMouse
                m_MouseEvents = m_Interaction.InteractionEvents.MouseEvents
            Case InteractionTypeEnum.kTriad
                m_TriadEvents = m_Interaction.InteractionEvents.TriadEvents
        End Select

    End Sub

    ''' <summary>
    ''' All three cached fields are cleared whether or not each was subscribed, so after StopCommand
    ''' none of them can be used until SubscribeToEvent runs again.
    ''' </summary>
    Private Sub UnsubscribeFromEvents()
        ' Releases all events
        If Not m_Interaction Is Nothing Then
            m_Interaction.UnsubscribeFromEvents()
        End If

        m_MouseEvents = Nothing
        m_SelectEvents = Nothing
        m_TriadEvents = Nothing

    End Sub

    ''' <summary>
    ''' Returns False unless a subclass overrides it.
    ''' </summary>
    Public Overridable Function AddToContextMenu() As Boolean
        Return False
    End Function

#Region "Base Class Interaction Event Handlers"
    ' Implement base class interaction event handlers
    ' Override the methods needed to capture user actions
    ''''''''''''''''''''''''''mouse event'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ' Implement the base class members MouseEvents_OnMouseDown to capture the MouseDown event
    Public Overridable Sub MouseEvents_OnMouseDown(ByVal Button As Inventor.MouseButtonEnum, _
                                                   ByVal ShiftKeys As Inventor.ShiftStateEnum, _
                                                   ByVal pModelPosition As Inventor.Point, _
                                                   ByVal pViewPosition As Inventor.Point2d, _
                                                   ByVal pView As Inventor.View)
    End Sub

    ' Implement the base class members MouseEvents_OnMouseUp to capture the MouseUp event
    Public Overridable Sub MouseEvents_OnMouseUp(ByVal Button As Inventor.MouseButtonEnum, _
                                                 ByVal ShiftKeys As Inventor.ShiftStateEnum, _
                                                 ByVal pModelPosition As Inventor.Point, _
                                                 ByVal pViewPosition As Inventor.Point2d, _
                                                 ByVal pView As Inventor.View)
    End Sub

    ' Implement the base class members MouseEvents_OnMouseMove to capture the MouseMove event
    Public Overridable Sub MouseEvents_OnMouseMove(ByVal Button As Inventor.MouseButtonEnum, _
                                                   ByVal ShiftKeys As Inventor.ShiftStateEnum, _
                                                   ByVal pModelPosition As Inventor.Point, _
                                                   ByVal pViewPosition As Inventor.Point2d, _
                                                   ByVal pView As Inventor.View)
    End Sub

    ' Implement the base class members MouseEvents_OnMouseClick to capture the MouseClick event
    Public Overridable Sub MouseEvents_OnMouseClick(ByVal Button As Inventor.MouseButtonEnum, _
                                                    ByVal ShiftKeys As Inventor.ShiftStateEnum, _
                                                    ByVal pModelPosition As Inventor.Point, _
                                                    ByVal pViewPosition As Inventor.Point2d, _
                                                    ByVal pView As Inventor.View)
    End Sub

    ' Implement the base class members MouseEvents_OnMouseDoubleClick to capture the MouseDoubleClick event
    Public Overridable Sub MouseEvents_OnMouseDoubleClick(ByVal Button As Inventor.MouseButtonEnum, _
                                                          ByVal ShiftKeys As Inventor.ShiftStateEnum, _
                                                          ByVal pModelPosition As Inventor.Point, _
                                                          ByVal pViewPosition As Inventor.Point2d, _
                                                          ByVal pView As Inventor.View)
    End Sub


    ''''''''''''''''''''''''''select event'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ' Implement the base class members OnSelect to capture the select
    Public Overridable Sub SelectEvents_OnSelect(ByVal JustSelectedEntities As Inventor.ObjectsEnumerator, _
                                                       ByVal SelectionDevice As Inventor.SelectionDeviceEnum, _
                                                       ByVal ModelPosition As Inventor.Point, _
                                                       ByVal ViewPosition As Inventor.Point2d, _
                                                       ByVal View As Inventor.View)

    End Sub

    ' Implement the base class members SelectEvents_OnPreSelect to capture the PreSelect
    Public Overridable Sub SelectEvents_OnPreSelect(ByRef PreSelectEntity As Object, _
                                                    ByRef DoHighlight As Boolean, _
                                                    ByVal MorePreSelectEntities As Inventor.ObjectCollection, _
                                                    ByVal SelectionDevice As Inventor.SelectionDeviceEnum, _
                                                    ByVal ModelPosition As Inventor.Point, _
                                                    ByVal ViewPosition As Inventor.Point2d, _
                                                    ByVal View As Inventor.View)

    End Sub

    ' Implement the base class members SelectEvents_OnPreSelectMouseMove to capture the PreSelectMouseMove
    Public Overridable Sub SelectEvents_OnPreSelectMouseMove(ByVal JustSelectedEntities As Inventor.ObjectsEnumerator, _
                                                             ByVal SelectionDevice As Inventor.SelectionDeviceEnum, _
                                                             ByVal ModelPosition As Inventor.Point, _
                                                             ByVal ViewPosition As Inventor.Point2d, _
                                                             ByVal View As Inventor.View)

    End Sub

    ' Implement the base class members SelectEvents_OnStopPreSelect to capture the OnStopPreSelect
    Public Overridable Sub SelectEvents_OnStopPreSelect(ByVal JustSelectedEntities As Inventor.ObjectsEnumerator, _
                                                        ByVal SelectionDevice As Inventor.SelectionDeviceEnum, _
                                                        ByVal ModelPosition As Inventor.Point, _
                                                        ByVal ViewPosition As Inventor.Point2d, _
                                                        ByVal View As Inventor.View)

    End Sub

    ' Implement the base class members OnUnSelect to capture the unselect
    Public Overridable Sub SelectEvents_OnUnSelect(ByVal JustSelectedEntities As Inventor.ObjectsEnumerator, _
                                                   ByVal SelectionDevice As Inventor.SelectionDeviceEnum, _
                                                   ByVal ModelPosition As Inventor.Point, _
                                                   ByVal ViewPosition As Inventor.Point2d, _
                                                   ByVal View As Inventor.View)

    End Sub

    '''''''''''''''''''''''''' triad event'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overridable Sub TriadEvents_OnActivate(ByVal Context As Inventor.NameValueMap, _
                                                  ByRef HandlingCode As Inventor.HandlingCodeEnum)

    End Sub
    ''' <summary>
    ''' Here and in the other triad handlers below, HandlingCode is passed ByVal, unlike in
    ''' TriadEvents_OnActivate. A value an override assigns to it stays inside the override.
    ''' </summary>
    Public Overridable Sub TriadEvents_OnMove(ByVal SelectedTriadSegment As Inventor.TriadSegmentEnum, _
                                              ByVal ShiftKeys As Inventor.ShiftStateEnum, _
                                              ByVal CoordinateSystem As Inventor.Matrix, _
                                              ByVal Context As Inventor.NameValueMap, _
                                              ByVal HandlingCode As Inventor.HandlingCodeEnum)
    End Sub


    ' Implement the base class members OnEndMove to capture the end of the move
    Public Overridable Sub TriadEvents_OnEndMove(ByVal SelectedTriadSegment As Inventor.TriadSegmentEnum, _
                                                 ByVal ShiftKeys As Inventor.ShiftStateEnum, _
                                                 ByVal CoordinateSystem As Inventor.Matrix, _
                                                 ByVal Context As Inventor.NameValueMap, _
                                                 ByVal HandlingCode As Inventor.HandlingCodeEnum)
    End Sub

    Public Overridable Sub TriadEvents_OnStartMove(ByVal SelectedTriadSegment As Inventor.TriadSegmentEnum, _
                                                   ByVal ShiftKeys As Inventor.ShiftStateEnum, _
                                                   ByVal CoordinateSystem As Inventor.Matrix, _
                                                   ByVal Context As Inventor.NameValueMap, _
                                                   ByVal HandlingCode As Inventor.HandlingCodeEnum)
    End Sub

    Public Overridable Sub TriadEvents_OnSegmentSelectionChange(ByVal SelectedTriadSegment As Inventor.TriadSegmentEnum, _
                                                                ByVal ShiftKeys As Inventor.ShiftStateEnum, _
                                                                ByVal CoordinateSystem As Inventor.Matrix, _
                                                                ByVal Context As Inventor.NameValueMap, _
                                                                ByVal HandlingCode As Inventor.HandlingCodeEnum)
    End Sub

    Public Overridable Sub TriadEvents_OnTerminate(ByVal SelectedTriadSegment As Inventor.TriadSegmentEnum, _
                                                   ByVal ShiftKeys As Inventor.ShiftStateEnum, _
                                                   ByVal CoordinateSystem As Inventor.Matrix, _
                                                   ByVal Context As Inventor.NameValueMap, _
                                                   ByVal HandlingCode As Inventor.HandlingCodeEnum)
    End Sub

#End Region

#Region "Overridable Command Member Methods"

    ''' <summary>
    ''' Forwards to the current Interaction, so it may only be called while a session is running.
    ''' </summary>
    Public Overridable Sub EnableInteraction()
        ' Sets the cursor and enables event(s)
        m_Interaction.EnableInteraction()

    End Sub

    ''' <summary>
    ''' Like EnableInteraction, this needs the Interaction created by StartCommand.
    ''' </summary>
    Public Overridable Sub DisableInteraction()
        ' Disables event(s)
        m_Interaction.DisableInteraction()

    End Sub

    ''' <summary>
    ''' Stopping first keeps only one Interaction alive; without it StartCommand would replace
    ''' m_Interaction while the old session stayed subscribed.
    ''' </summary>
    Protected Overridable Sub ButtonDefinition_OnExecute(ByVal context As Inventor.NameValueMap)
        ' Start the command...
        If m_bCommandIsRunning Then StopCommand()
        StartCommand()
    End Sub

    ''' <summary>
    ''' Empty hook that a subclass uses to recheck its inputs after a selection or a dialog change.
    ''' </summary>
    Public Overridable Sub UpdateCommandStatus()

    End Sub

#End Region

End Class
