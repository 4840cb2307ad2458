Imports Inventor

''' <summary>
''' Starts and stops the session's InteractionEvents and joins the events of each subscribed type
''' to the handlers in Interaction.vb.
''' </summary>
Partial Public Class Interaction

    ' How many entries of m_InteractionTypeArray are subscribed.
    Private m_InteractionTypeCount As Integer = 0

    ''' <summary>
    ''' InteractionEvents is ByRef: the command keeps the session's events in its own field.
    ''' </summary>
    Public Sub StartInteraction(ByRef InteractionEvents As Inventor.InteractionEvents)
        ' Each call makes a new session. The OnTerminate handler is attached and the caller's
        ' variable is set before Start, so both are in place once the session runs. Pair each call
        ' with StopInteraction, which reaches only the session held in m_InteractionEvents.
        m_InteractionEvents = InventorApplication.CommandManager.CreateInteractionEvents()
        AddHandler m_InteractionEvents.OnTerminate, AddressOf OnInteractionEvents_Terminate
        InteractionEvents = m_InteractionEvents
        m_InteractionEvents.Start()
    End Sub

    ''' <summary>
    ''' Returns at once when no session is held, so calling it twice, or before StartInteraction,
    ''' does nothing.
    ''' </summary>
    Public Sub StopInteraction()
        If m_InteractionEvents Is Nothing Then Exit Sub
        ' The subscribed handlers come off first, while m_SelectEvents and the other event sources
        ' still belong to the live session.
        UnsubscribeFromEvents()
        ' OnTerminate is removed before Stop, so stopping the session here does not reach
        ' OnInteractionEvents_Terminate.
        RemoveHandler m_InteractionEvents.OnTerminate, AddressOf OnInteractionEvents_Terminate
        m_InteractionEvents.Stop()
        ' Clearing the field arms the guard above for the next call.
        m_InteractionEvents = Nothing
    End Sub

    ''' <summary>
    ''' Needs a running session from StartInteraction, because the event sources are read from
    ''' m_InteractionEvents. A type outside the three cases attaches nothing but is still recorded
    ''' below. Subscribing the same type twice attaches every handler twice and records the type
    ''' twice, so UnsubscribeFromEvents removes both sets.
    ''' </summary>
    Public Sub SubscribeToEvent(ByVal InteractionType As InteractionTypeEnum)
        Select Case InteractionType
            Case InteractionTypeEnum.kSelection
                m_SelectEvents = m_InteractionEvents.SelectEvents
                AddHandler m_SelectEvents.OnSelect, AddressOf SelectEvents_OnSelect
                AddHandler m_SelectEvents.OnPreSelect, AddressOf SelectEvents_OnPreSelect
                AddHandler m_SelectEvents.OnPreSelectMouseMove, AddressOf SelectEvents_OnPreSelectMouseMove
                AddHandler m_SelectEvents.OnStopPreSelect, AddressOf SelectEvents_OnStopPreSelect
                AddHandler m_SelectEvents.OnUnSelect, AddressOf SelectEvents_OnUnSelect
            Case InteractionTypeEnum.kMouse
                m_MouseEvents = m_InteractionEvents.MouseEvents
                AddHandler m_MouseEvents.OnMouseDown, AddressOf MouseEvents_OnMouseDown
                AddHandler m_MouseEvents.OnMouseUp, AddressOf MouseEvents_OnMouseUp
                AddHandler m_MouseEvents.OnMouseMove, AddressOf MouseEvents_OnMouseMove
                AddHandler m_MouseEvents.OnMouseClick, AddressOf MouseEvents_OnMouseClick
                AddHandler m_MouseEvents.OnMouseDoubleClick, AddressOf MouseEvents_OnMouseDoubleClick
            Case InteractionTypeEnum.kTriad
                m_TriadEvents = m_InteractionEvents.TriadEvents
                AddHandler m_TriadEvents.OnActivate, AddressOf TriadEvents_OnActivate
                AddHandler m_TriadEvents.OnMove, AddressOf TriadEvents_OnMove
                AddHandler m_TriadEvents.OnEndMove, AddressOf TriadEvents_OnEndMove
                AddHandler m_TriadEvents.OnStartMove, AddressOf TriadEvents_OnStartMove
                AddHandler m_TriadEvents.OnSegmentSelectionChange, AddressOf TriadEvents_OnSegmentSelectionChange
                AddHandler m_TriadEvents.OnTerminate, AddressOf TriadEvents_OnTerminate
        End Select

        ' UnsubscribeFromEvents walks this record, so the array needs a free slot for every call
        ' since the last reset. For example, three calls fill entries 0 to 2 and leave the count
        ' at 3.
        m_InteractionTypeArray(m_InteractionTypeCount) = InteractionType
        m_InteractionTypeCount = m_InteractionTypeCount + 1
    End Sub

    Public Sub UnsubscribeFromEvents()
        Dim i As Integer
        ' With a count of 0 the range is 0 To -1, and the body never runs.
        For i = 0 To m_InteractionTypeCount - 1
            Select Case m_InteractionTypeArray(i)
                Case InteractionTypeEnum.kSelection
                    RemoveHandler m_SelectEvents.OnSelect, AddressOf SelectEvents_OnSelect
                    RemoveHandler m_SelectEvents.OnPreSelect, AddressOf SelectEvents_OnPreSelect
                    RemoveHandler m_SelectEvents.OnPreSelectMouseMove, AddressOf SelectEvents_OnPreSelectMouseMove
                    RemoveHandler m_SelectEvents.OnStopPreSelect, AddressOf SelectEvents_OnStopPreSelect
                    RemoveHandler m_SelectEvents.OnUnSelect, AddressOf SelectEvents_OnUnSelect
                Case InteractionTypeEnum.kMouse
                    RemoveHandler m_MouseEvents.OnMouseDown, AddressOf MouseEvents_OnMouseDown
                    RemoveHandler m_MouseEvents.OnMouseUp, AddressOf MouseEvents_OnMouseUp
                    RemoveHandler m_MouseEvents.OnMouseMove, AddressOf MouseEvents_OnMouseMove
                    RemoveHandler m_MouseEvents.OnMouseClick, AddressOf MouseEvents_OnMouseClick
                    RemoveHandler m_MouseEvents.OnMouseDoubleClick, AddressOf MouseEvents_OnMouseDoubleClick
                Case InteractionTypeEnum.kTriad
                    RemoveHandler m_TriadEvents.OnActivate, AddressOf TriadEvents_OnActivate
                    RemoveHandler m_TriadEvents.OnMove, AddressOf TriadEvents_OnMove
                    RemoveHandler m_TriadEvents.OnEndMove, AddressOf TriadEvents_OnEndMove
                    RemoveHandler m_TriadEvents.OnStartMove, AddressOf TriadEvents_OnStartMove
                    RemoveHandler m_TriadEvents.OnSegmentSelectionChange, AddressOf TriadEvents_OnSegmentSelectionChange
                    RemoveHandler m_TriadEvents.OnTerminate, AddressOf TriadEvents_OnTerminate
            End Select
        Next
        ' Old entries stay in the array but lie past the count, so the next SubscribeToEvent
        ' overwrites from entry 0.
        m_InteractionTypeCount = 0
    End Sub

    ''' <summary>
    ''' Sets the selection cursor and makes selection active.
    ''' </summary>
    Public Sub EnableInteraction()
        ' Both settings go to m_InteractionEvents, so StartInteraction must have run first.
        m_InteractionEvents.SetCursor(CursorTypeEnum.kCursorBuiltInCrosshair)
        m_InteractionEvents.SelectionActive = True
    End Sub

    Public Sub DisableInteraction()
        ' Only selection is turned off. The cursor and the subscriptions are left as they are, and
        ' EnableInteraction turns selection back on.
        m_InteractionEvents.SelectionActive = False
    End Sub

End Class
