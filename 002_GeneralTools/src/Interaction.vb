Imports Inventor

Partial Public Class Interaction

	''' <summary>
	''' Returns the event source that Terminate stops; the Set block is empty, so assigning to this
	''' property leaves m_InteractionEvents unchanged.
	''' </summary>
	Public Property InteractionEvents() As Inventor.InteractionEvents
		Get
			Return m_InteractionEvents
		End Get
		Set
		End Set
	End Property

    ''' <summary>
    ''' Terminate calls Stop on this object directly, so it must hold an object by then; if it is
    ''' Nothing, Terminate throws before any handlers are detached.
    ''' </summary>
    Private m_InteractionEvents As Inventor.InteractionEvents
    ''' <summary>
    ''' The selection-event source whose notifications reach the five SelectEvents handlers below.
    ''' </summary>
    Private m_SelectEvents As Inventor.SelectEvents
    ''' <summary>
    ''' The mouse-event source whose notifications reach the five MouseEvents handlers below.
    ''' </summary>
    Private m_MouseEvents As Inventor.MouseEvents
    ''' <summary>
    ''' The triad-event source whose notifications reach the six TriadEvents handlers below.
    ''' </summary>
    Private m_TriadEvents As Inventor.TriadEvents
    ''' <summary>
    ''' Nothing until SetParentCmd runs; every handler below forwards to it, so an event arriving
    ''' earlier throws a NullReferenceException.
    ''' </summary>
    Private m_ParentCmd As Command
    ''' <summary>
    ''' A VB array bound of 9 gives ten elements, indexes 0 through 9.
    ''' </summary>
    Private m_InteractionTypeArray(9) As InteractionTypeEnum

    ''' <summary>
    ''' This is private, so in the code here it runs only through OnInteractionEvents_Terminate.
    ''' </summary>
    Private Sub Terminate()
        m_InteractionEvents.Stop()
        ' Runs only after Stop returns; if Stop throws, the handlers stay attached.
        UnsubscribeFromEvents()
    End Sub
    ''' <summary>
    ''' Calling this again replaces the target, so later events go to the new command and none are
    ''' replayed to the old one.
    ''' </summary>
    Public Sub SetParentCmd(ByVal Command As Command)
        m_ParentCmd = Command
    End Sub
    ''' <summary>
    ''' When Inventor ends the interaction, this class stops and detaches its events first, then
    ''' tells the parent command to stop.
    ''' </summary>
    Private Sub OnInteractionEvents_Terminate()
        Terminate()
        ' If Terminate throws, this call is never reached and the parent command keeps running.
        m_ParentCmd.StopCommand()
    End Sub
    ''' <summary>
    ''' This and every handler below pass their arguments unchanged to the parent command, with no
    ''' filtering of their own.
    ''' </summary>
    Public Sub MouseEvents_OnMouseDown(ByVal Button As Inventor.MouseButtonEnum, ByVal ShiftKeys As Inventor.ShiftStateEnum, ByVal ModelPosition As Inventor.Point, ByVal ViewPosition As Inventor.Point2d, ByVal View As Inventor.View)
        m_ParentCmd.MouseEvents_OnMouseDown(Button, ShiftKeys, ModelPosition, ViewPosition, View)
    End Sub

    ''' <summary>
    ''' Arguments pass by position, so the p-prefixed names here fill the same slots as
    ''' ModelPosition, ViewPosition and View in OnMouseDown.
    ''' </summary>
    Public Sub MouseEvents_OnMouseUp(ByVal Button As Inventor.MouseButtonEnum, ByVal ShiftKeys As Inventor.ShiftStateEnum, ByVal pModelPosition As Inventor.Point, ByVal pViewPosition As Inventor.Point2d, ByVal pView As Inventor.View)
        m_ParentCmd.MouseEvents_OnMouseUp(Button, ShiftKeys, pModelPosition, pViewPosition, pView)
    End Sub

    Public Sub MouseEvents_OnMouseMove(ByVal Button As Inventor.MouseButtonEnum, ByVal ShiftKeys As Inventor.ShiftStateEnum, ByVal pModelPosition As Inventor.Point, ByVal pViewPosition As Inventor.Point2d, ByVal pView As Inventor.View)
        m_ParentCmd.MouseEvents_OnMouseMove(Button, ShiftKeys, pModelPosition, pViewPosition, pView)
    End Sub

    Public Sub MouseEvents_OnMouseClick(ByVal Button As Inventor.MouseButtonEnum, ByVal ShiftKeys As Inventor.ShiftStateEnum, ByVal pModelPosition As Inventor.Point, ByVal pViewPosition As Inventor.Point2d, ByVal pView As Inventor.View)
        ' A click is forwarded as its own call, separate from any down and up calls the command
        ' receives.
        m_ParentCmd.MouseEvents_OnMouseClick(Button, ShiftKeys, pModelPosition, pViewPosition, pView)
    End Sub

    Public Sub MouseEvents_OnMouseDoubleClick(ByVal Button As Inventor.MouseButtonEnum, ByVal ShiftKeys As Inventor.ShiftStateEnum, ByVal pModelPosition As Inventor.Point, ByVal pViewPosition As Inventor.Point2d, ByVal pView As Inventor.View)
        ' Forwarded as a separate call, so any handling for a double-click has to live in the
        ' command's own handler.
        m_ParentCmd.MouseEvents_OnMouseDoubleClick(Button, ShiftKeys, pModelPosition, pViewPosition, pView)
    End Sub

    ''' <summary>
    ''' PreSelectEntity and DoHighlight are ByRef so a change the command makes, such as turning
    ''' highlighting off, goes back to Inventor, as long as the command's method also takes them
    ''' ByRef.
    ''' </summary>
    Public Sub SelectEvents_OnPreSelect(ByRef PreSelectEntity As Object, ByRef DoHighlight As Boolean, ByVal MorePreSelectEntities As Inventor.ObjectCollection, ByVal SelectionDevice As Inventor.SelectionDeviceEnum, ByVal ModelPosition As Inventor.Point, ByVal ViewPosition As Inventor.Point2d, ByVal View As Inventor.View)
        ' MorePreSelectEntities is passed ByVal, but it is an object reference, so the command
        ' works on the same collection Inventor supplied.
        m_ParentCmd.SelectEvents_OnPreSelect(PreSelectEntity, DoHighlight, MorePreSelectEntities, SelectionDevice, ModelPosition, ViewPosition, View)
    End Sub

    Public Sub SelectEvents_OnPreSelectMouseMove(ByVal JustSelectedEntities As Inventor.ObjectsEnumerator, ByVal SelectionDevice As Inventor.SelectionDeviceEnum, ByVal ModelPosition As Inventor.Point, ByVal ViewPosition As Inventor.Point2d, ByVal View As Inventor.View)
        ' The enumerator goes on as the same object, so the command reads the entities Inventor
        ' listed for this event.
        m_ParentCmd.SelectEvents_OnPreSelectMouseMove(JustSelectedEntities, SelectionDevice, ModelPosition, ViewPosition, View)
    End Sub

    Public Sub SelectEvents_OnStopPreSelect(ByVal JustSelectedEntities As Inventor.ObjectsEnumerator, ByVal SelectionDevice As Inventor.SelectionDeviceEnum, ByVal ModelPosition As Inventor.Point, ByVal ViewPosition As Inventor.Point2d, ByVal View As Inventor.View)
        ' Forwarded with the same five arguments as OnPreSelectMouseMove, so the command receives
        ' this call in the same form.
        m_ParentCmd.SelectEvents_OnStopPreSelect(JustSelectedEntities, SelectionDevice, ModelPosition, ViewPosition, View)
    End Sub

    Public Sub SelectEvents_OnUnSelect(ByVal JustSelectedEntities As Inventor.ObjectsEnumerator, ByVal SelectionDevice As Inventor.SelectionDeviceEnum, ByVal ModelPosition As Inventor.Point, ByVal ViewPosition As Inventor.Point2d, ByVal View As Inventor.View)
        ' Uses the same argument order as OnSelect, so the command can treat selecting and
        ' unselecting with matching signatures.
        m_ParentCmd.SelectEvents_OnUnSelect(JustSelectedEntities, SelectionDevice, ModelPosition, ViewPosition, View)
    End Sub

    Public Sub SelectEvents_OnSelect(ByVal JustSelectedEntities As Inventor.ObjectsEnumerator, ByVal SelectionDevice As Inventor.SelectionDeviceEnum, ByVal ModelPosition As Inventor.Point, ByVal ViewPosition As Inventor.Point2d, ByVal View As Inventor.View)
        ' JustSelectedEntities reaches the command unchanged; this class keeps no record of what
        ' has been selected.
        m_ParentCmd.SelectEvents_OnSelect(JustSelectedEntities, SelectionDevice, ModelPosition, ViewPosition, View)
    End Sub


    ''' <summary>
    ''' HandlingCode is ByRef here, in OnStartMove and in OnMove, so the command can hand a value
    ''' back to Inventor.
    ''' </summary>
    Public Sub TriadEvents_OnActivate(ByVal Context As Inventor.NameValueMap, ByRef HandlingCode As Inventor.HandlingCodeEnum)
        ' Context is passed on as the same map object, so entries the command reads or writes are
        ' those Inventor supplied.
        m_ParentCmd.TriadEvents_OnActivate(Context, HandlingCode)
    End Sub

    Public Sub TriadEvents_OnMove(ByVal SelectedTriadSegment As Inventor.TriadSegmentEnum, ByVal ShiftKeys As Inventor.ShiftStateEnum, ByVal CoordinateSystem As Inventor.Matrix, ByVal Context As Inventor.NameValueMap, ByRef HandlingCode As Inventor.HandlingCodeEnum)
        ' A HandlingCode set by the command reaches Inventor only if the command's own parameter
        ' is also ByRef.
        m_ParentCmd.TriadEvents_OnMove(SelectedTriadSegment, ShiftKeys, CoordinateSystem, Context, HandlingCode)
    End Sub

    ''' <summary>
    ''' Here and in the two handlers after it HandlingCode is ByVal, so a value the command sets is
    ''' not returned to Inventor.
    ''' </summary>
    Public Sub TriadEvents_OnEndMove(ByVal SelectedTriadSegment As Inventor.TriadSegmentEnum, ByVal ShiftKeys As Inventor.ShiftStateEnum, ByVal CoordinateSystem As Inventor.Matrix, ByVal Context As Inventor.NameValueMap, ByVal HandlingCode As Inventor.HandlingCodeEnum)
        ' Here HandlingCode is a local copy, so anything the command writes to it is lost when
        ' this method returns.
        m_ParentCmd.TriadEvents_OnEndMove(SelectedTriadSegment, ShiftKeys, CoordinateSystem, Context, HandlingCode)
    End Sub

    Public Sub TriadEvents_OnStartMove(ByVal SelectedTriadSegment As Inventor.TriadSegmentEnum, ByVal ShiftKeys As Inventor.ShiftStateEnum, ByVal CoordinateSystem As Inventor.Matrix, ByVal Context As Inventor.NameValueMap, ByRef HandlingCode As Inventor.HandlingCodeEnum)
        ' HandlingCode is ByRef, so a value the command sets before the move begins flows back
        ' through this parameter.
        m_ParentCmd.TriadEvents_OnStartMove(SelectedTriadSegment, ShiftKeys, CoordinateSystem, Context, HandlingCode)
    End Sub

    Public Sub TriadEvents_OnSegmentSelectionChange(ByVal SelectedTriadSegment As Inventor.TriadSegmentEnum, ByVal ShiftKeys As Inventor.ShiftStateEnum, ByVal CoordinateSystem As Inventor.Matrix, ByVal Context As Inventor.NameValueMap, ByVal HandlingCode As Inventor.HandlingCodeEnum)
        ' HandlingCode is ByVal here, so the command can read it but cannot change the value
        ' Inventor holds.
        m_ParentCmd.TriadEvents_OnSegmentSelectionChange(SelectedTriadSegment, ShiftKeys, CoordinateSystem, Context, HandlingCode)
    End Sub

    ''' <summary>
    ''' This triad end notification is forwarded only; unlike OnInteractionEvents_Terminate, it
    ''' neither calls Terminate nor calls StopCommand.
    ''' </summary>
    Public Sub TriadEvents_OnTerminate(ByVal SelectedTriadSegment As Inventor.TriadSegmentEnum, ByVal ShiftKeys As Inventor.ShiftStateEnum, ByVal CoordinateSystem As Inventor.Matrix, ByVal Context As Inventor.NameValueMap, ByVal HandlingCode As Inventor.HandlingCodeEnum)
        ' HandlingCode is ByVal, so only its current value reaches the command and nothing flows
        ' back.
        m_ParentCmd.TriadEvents_OnTerminate(SelectedTriadSegment, ShiftKeys, CoordinateSystem, Context, HandlingCode)
    End Sub


End Class
