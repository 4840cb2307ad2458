' Stand-in for Inventor: an interaction session and its event sources.
Public Enum CursorTypeEnum
    kCursorTypeDefault
    kCursorBuiltInCrosshair
End Enum

Public Enum SelectionFilterEnum
    kSketchObjectFilter
    kWorkAxisFilter
End Enum

Public Enum MouseButtonEnum
    kLeftMouseButton
End Enum

Public Enum ShiftStateEnum
    kShiftStateNone
End Enum

Public Enum HandlingCodeEnum
    kEventNotHandled
End Enum

Public Enum TriadSegmentEnum
    kTriadOriginSegment
End Enum

Public Class InteractionEvents
    Private ReadOnly m_CommandManager As CommandManager

    Public ReadOnly Property SelectEvents As New SelectEvents
    Public ReadOnly Property MouseEvents As New MouseEvents
    Public ReadOnly Property TriadEvents As New TriadEvents
    Public Property StatusBarText As String = ""
    Public Property SelectionActive As Boolean = True
    Public Event OnTerminate()

    Friend Sub New(ByVal CommandManager As CommandManager)
        m_CommandManager = CommandManager
    End Sub

    ''' <summary>
    ''' Only one interaction runs at a time: starting this one ends the one before.
    ''' </summary>
    Public Sub Start()
        If m_CommandManager.ActiveInteraction IsNot Me Then m_CommandManager.StopActiveCommand()
        m_CommandManager.ActiveInteraction = Me
    End Sub

    Public Sub [Stop]()
        If m_CommandManager.ActiveInteraction Is Me Then m_CommandManager.ActiveInteraction = Nothing
    End Sub

    Friend Sub Terminate()
        RaiseEvent OnTerminate()
    End Sub

    ''' <summary>
    ''' The body is empty, so the cursor never changes here, unlike Inventor.
    ''' </summary>
    Public Sub SetCursor(ByVal CursorType As CursorTypeEnum, Optional ByVal CursorResourceId As Object = Nothing, Optional ByVal CursorHotSpot As Object = Nothing)
    End Sub
End Class

Public Class SelectEvents
    Friend ReadOnly Filters As New List(Of SelectionFilterEnum)
    Friend ReadOnly SelectedEntities As New List(Of Object)

    Public Event OnSelect(ByVal JustSelectedEntities As ObjectsEnumerator, ByVal SelectionDevice As SelectionDeviceEnum, ByVal ModelPosition As Point, ByVal ViewPosition As Point2d, ByVal View As View)
    Public Event OnPreSelect(ByRef PreSelectEntity As Object, ByRef DoHighlight As Boolean, ByVal MorePreSelectEntities As ObjectCollection, ByVal SelectionDevice As SelectionDeviceEnum, ByVal ModelPosition As Point, ByVal ViewPosition As Point2d, ByVal View As View)
    Public Event OnPreSelectMouseMove(ByVal JustSelectedEntities As ObjectsEnumerator, ByVal SelectionDevice As SelectionDeviceEnum, ByVal ModelPosition As Point, ByVal ViewPosition As Point2d, ByVal View As View)
    Public Event OnStopPreSelect(ByVal JustSelectedEntities As ObjectsEnumerator, ByVal SelectionDevice As SelectionDeviceEnum, ByVal ModelPosition As Point, ByVal ViewPosition As Point2d, ByVal View As View)
    Public Event OnUnSelect(ByVal JustSelectedEntities As ObjectsEnumerator, ByVal SelectionDevice As SelectionDeviceEnum, ByVal ModelPosition As Point, ByVal ViewPosition As Point2d, ByVal View As View)

    Public Sub ClearSelectionFilter()
        Filters.Clear()
    End Sub

    Public Sub ResetSelections()
        SelectedEntities.Clear()
    End Sub

    Public Sub AddSelectionFilter(ByVal Filter As SelectionFilterEnum)
        Filters.Add(Filter)
    End Sub

    Public Sub AddToSelectedEntities(ByVal Entity As Object)
        SelectedEntities.Add(Entity)
    End Sub

    ''' <summary>
    ''' The user picks Entity: with no filter set any entity is taken, else one that a filter
    ''' admits. Returns whether OnSelect was raised.
    ''' </summary>
    Friend Function Pick(ByVal Entity As Object) As Boolean
        If Filters.Count > 0 And Not (Filters.Contains(SelectionFilterEnum.kSketchObjectFilter) And TypeOf Entity Is PlanarSketch) _
           And Not (Filters.Contains(SelectionFilterEnum.kWorkAxisFilter) And TypeOf Entity Is WorkAxis) Then Return False
        SelectedEntities.Add(Entity)
        ' The model position, the view position and the view are Nothing here, unlike Inventor,
        ' which reports where the pick was made.
        RaiseEvent OnSelect(New ObjectsEnumerator({Entity}), SelectionDeviceEnum.kGraphicsWindowSelection, Nothing, Nothing, Nothing)
        Return True
    End Function
End Class

''' <summary>
''' Declared only: no job raises a mouse event.
''' </summary>
Public Class MouseEvents
    Public Event OnMouseDown(ByVal Button As MouseButtonEnum, ByVal ShiftKeys As ShiftStateEnum, ByVal ModelPosition As Point, ByVal ViewPosition As Point2d, ByVal View As View)
    Public Event OnMouseUp(ByVal Button As MouseButtonEnum, ByVal ShiftKeys As ShiftStateEnum, ByVal ModelPosition As Point, ByVal ViewPosition As Point2d, ByVal View As View)
    Public Event OnMouseMove(ByVal Button As MouseButtonEnum, ByVal ShiftKeys As ShiftStateEnum, ByVal ModelPosition As Point, ByVal ViewPosition As Point2d, ByVal View As View)
    Public Event OnMouseClick(ByVal Button As MouseButtonEnum, ByVal ShiftKeys As ShiftStateEnum, ByVal ModelPosition As Point, ByVal ViewPosition As Point2d, ByVal View As View)
    Public Event OnMouseDoubleClick(ByVal Button As MouseButtonEnum, ByVal ShiftKeys As ShiftStateEnum, ByVal ModelPosition As Point, ByVal ViewPosition As Point2d, ByVal View As View)
End Class

''' <summary>
''' Declared only: no job raises a triad event.
''' </summary>
Public Class TriadEvents
    Public Event OnActivate(ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
    Public Event OnMove(ByVal SelectedTriadSegment As TriadSegmentEnum, ByVal ShiftKeys As ShiftStateEnum, ByVal CoordinateSystem As Matrix, ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
    Public Event OnEndMove(ByVal SelectedTriadSegment As TriadSegmentEnum, ByVal ShiftKeys As ShiftStateEnum, ByVal CoordinateSystem As Matrix, ByVal Context As NameValueMap, ByVal HandlingCode As HandlingCodeEnum)
    Public Event OnStartMove(ByVal SelectedTriadSegment As TriadSegmentEnum, ByVal ShiftKeys As ShiftStateEnum, ByVal CoordinateSystem As Matrix, ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
    Public Event OnSegmentSelectionChange(ByVal SelectedTriadSegment As TriadSegmentEnum, ByVal ShiftKeys As ShiftStateEnum, ByVal CoordinateSystem As Matrix, ByVal Context As NameValueMap, ByVal HandlingCode As HandlingCodeEnum)
    Public Event OnTerminate(ByVal SelectedTriadSegment As TriadSegmentEnum, ByVal ShiftKeys As ShiftStateEnum, ByVal CoordinateSystem As Matrix, ByVal Context As NameValueMap, ByVal HandlingCode As HandlingCodeEnum)
End Class
