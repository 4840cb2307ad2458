' Stand-in for Inventor: not the CAD system, only the members the add-ins call and the plain state a job reads back.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("InventorHost")>

Public Interface ApplicationAddInServer
    Sub Activate(ByVal AddInSiteObject As ApplicationAddInSite, ByVal FirstTime As Boolean)
    Sub Deactivate()
    Sub ExecuteCommand(ByVal CommandID As Integer)
    ReadOnly Property Automation() As Object
End Interface

Public Class ApplicationAddInSite
    Public ReadOnly Property Application As Application

    Friend Sub New(ByVal Application As Application)
        Me.Application = Application
    End Sub
End Class

Public Class Application
    Private m_ActiveDocument As Object

    Public ReadOnly Property CommandManager As New CommandManager
    Public ReadOnly Property UserInterfaceManager As UserInterfaceManager
    Public ReadOnly Property TransientGeometry As New TransientGeometry
    Public ReadOnly Property TransientObjects As New TransientObjects
    Public ReadOnly Property MeasureTools As New MeasureTools
    Public ReadOnly Property ChangeManager As New ChangeManager
    Public Property StatusBarText As String = ""

    Friend Sub New()
        UserInterfaceManager = New UserInterfaceManager(Me)
    End Sub

    ''' <summary>
    ''' Object, as the add-ins reach the part's ComponentDefinition through it late bound.
    ''' </summary>
    Public Property ActiveDocument As Object
        Get
            Return m_ActiveDocument
        End Get
        Friend Set(ByVal value As Object)
            m_ActiveDocument = value
        End Set
    End Property
End Class

Public Class NameValueMap
End Class

''' <summary>
''' A read-only list, 1-based as Inventor's collections are.
''' </summary>
Public Class ObjectsEnumerator
    Implements IEnumerable

    Friend ReadOnly Items As New List(Of Object)

    Friend Sub New(Optional ByVal Objects As IEnumerable = Nothing)
        If Objects IsNot Nothing Then Items.AddRange(Objects.Cast(Of Object))
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Object
        Get
            Return Items(Index - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.GetEnumerator()
    End Function
End Class

Public Class ObjectCollection
    Inherits ObjectsEnumerator

    Public Sub Add(ByVal Item As Object)
        Items.Add(Item)
    End Sub
End Class

Public Class TransientObjects
    Public Function CreateObjectCollection() As ObjectCollection
        Return New ObjectCollection
    End Function
End Class

Public Class Point
    Public Property X As Double
    Public Property Y As Double
    Public Property Z As Double
End Class

Public Class UnitVector
    Public Property X As Double
    Public Property Y As Double
    Public Property Z As Double
End Class

Public Class Point2d
    Public Property X As Double
    Public Property Y As Double
End Class

Public Class View
End Class

Public Class Matrix
End Class

Public Class TransientGeometry
    Public Function CreatePoint(ByVal XCoord As Double, ByVal YCoord As Double, ByVal ZCoord As Double) As Point
        Return New Point With {.X = XCoord, .Y = YCoord, .Z = ZCoord}
    End Function

    Public Function CreatePoint2d(ByVal XCoord As Double, ByVal YCoord As Double) As Point2d
        Return New Point2d With {.X = XCoord, .Y = YCoord}
    End Function
End Class

Public Enum InferredTypeEnum
    kNoInference
End Enum

Public Class MeasureTools
    ''' <summary>
    ''' The distance from a point to the line of a work axis.
    ''' </summary>
    Public Function GetMinimumDistance(ByVal EntityOne As Object, ByVal EntityTwo As Object, Optional ByVal EntityOneInferredType As InferredTypeEnum = InferredTypeEnum.kNoInference, Optional ByVal EntityTwoInferredType As InferredTypeEnum = InferredTypeEnum.kNoInference) As Double
        ' Only a Point first and a WorkAxis second work here, because the arguments are cast to
        ' those types, and the inferred types are ignored. Inventor measures between many kinds of
        ' entity.
        Dim p As Point = EntityOne
        Dim axis As WorkAxis = EntityTwo
        Dim vx As Double = p.X - axis.Origin.X, vy As Double = p.Y - axis.Origin.Y, vz As Double = p.Z - axis.Origin.Z
        Dim d As Point = axis.Direction
        ' The length of the cross product of v and d over the length of d.
        Dim cx As Double = vy * d.Z - vz * d.Y, cy As Double = vz * d.X - vx * d.Z, cz As Double = vx * d.Y - vy * d.X
        Return Math.Sqrt(cx * cx + cy * cy + cz * cz) / Math.Sqrt(d.X * d.X + d.Y * d.Y + d.Z * d.Z)
    End Function
End Class

Public Class ChangeManager
    Public Function Add(ByVal ClientId As String) As ChangeDefinitions
        Return New ChangeDefinitions
    End Function
End Class

Public Class ChangeDefinitions
    Public Function Add(ByVal InternalName As String, ByVal DisplayName As String) As ChangeDefinition
        Return New ChangeDefinition
    End Function
End Class

Public Class ChangeDefinition
    Public Function CreateChangeProcessor() As ChangeProcessor
        Return New ChangeProcessor
    End Function
End Class

Public Class ChangeProcessor
    Public Event OnExecute(ByVal Document As _Document, ByVal Context As NameValueMap, ByRef Succeeded As Boolean)

    Public Sub Execute(ByVal Document As Document)
        Dim succeeded As Boolean
        RaiseEvent OnExecute(Document, New NameValueMap, succeeded)
    End Sub
End Class
