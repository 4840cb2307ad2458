' Stand-in for Inventor: documents, the part's sketches, axes and features, and drawing text.
Public Enum PartFeatureOperationEnum
    kJoinOperation
    kCutOperation
    kIntersectOperation
End Enum

Public Enum SplineFitMethodEnum
    kACADSplineFit
    kSweetSplineFit
    kSmoothSplineFit
End Enum

Public Enum AccuracyEnum
    kHighAccuracy
End Enum

Public Interface _Document
End Interface

Public MustInherit Class Document
    Implements _Document

    Public ReadOnly Property SelectSet As New SelectSet

    ''' <summary>
    ''' What the user made in the document, in order: sketches and axes, or notes and dimensions.
    ''' </summary>
    Friend ReadOnly Entities As New List(Of Object)
End Class

Public Class SelectSet
    Inherits ObjectsEnumerator
End Class

Public Class PartDocument
    Inherits Document

    Public ReadOnly Property ComponentDefinition As New ComponentDefinition
End Class

Public Class ComponentDefinition
    Public ReadOnly Property Sketches3D As New Sketches3D
    Public ReadOnly Property Features As New Features
    Public ReadOnly Property ReferenceComponents As New ReferenceComponents
End Class

''' <summary>
''' A sketch on the model XY plane holding one closed polygon.
''' </summary>
Public Class PlanarSketch
    Friend ReadOnly Polygon As New List(Of Point2d)

    Public ReadOnly Property Profiles As New Profiles(Me)
    Public ReadOnly Property SketchPoints As New ObjectCollection

    Public Function SketchToModelSpace(ByVal SketchPoint As Point2d) As Point
        ' Z is always 0 and X and Y pass through unchanged, whatever plane the sketch is on,
        ' unlike Inventor, which maps the point through the sketch's own placement.
        Return New Point With {.X = SketchPoint.X, .Y = SketchPoint.Y, .Z = 0}
    End Function
End Class

Public Class Profiles
    Private ReadOnly m_Sketch As PlanarSketch

    Friend Sub New(ByVal Sketch As PlanarSketch)
        m_Sketch = Sketch
    End Sub

    ''' <summary>
    ''' Fewer than three points close no region, so there is no profile to make.
    ''' </summary>
    Public Function AddForSolid(Optional ByVal Combine As Boolean = True) As Profile
        If m_Sketch.Polygon.Count < 3 Then Throw New ArgumentException("The sketch has no closed region.")
        Return New Profile With {.Sketch = m_Sketch}
    End Function
End Class

Public Class Profile
    Friend Sketch As PlanarSketch

    Public ReadOnly Property RegionProperties As RegionProperties
        Get
            Return New RegionProperties With {.Polygon = Sketch.Polygon}
        End Get
    End Property
End Class

Public Class RegionProperties
    Friend Polygon As List(Of Point2d)

    Public Property Accuracy As AccuracyEnum

    ''' <summary>
    ''' The area centroid of the closed polygon (the shoelace formula).
    ''' </summary>
    Public ReadOnly Property Centroid As Point2d
        Get
            ' Accuracy is not read. The centroid comes straight from the stored polygon, whereas
            ' Inventor computes region properties at the accuracy that is set.
            Dim area As Double, cx As Double, cy As Double
            For i As Integer = 0 To Polygon.Count - 1
                Dim a As Point2d = Polygon(i), b As Point2d = Polygon((i + 1) Mod Polygon.Count)
                Dim cross As Double = a.X * b.Y - b.X * a.Y
                area += cross / 2
                cx += (a.X + b.X) * cross
                cy += (a.Y + b.Y) * cross
            Next
            Return New Point2d With {.X = cx / (6 * area), .Y = cy / (6 * area)}
        End Get
    End Property
End Class

''' <summary>
''' A work axis: the line through Origin along Direction.
''' </summary>
Public Class WorkAxis
    Friend Origin As Point
    Friend Direction As Point

    Public ReadOnly Property Line As Line
        Get
            Dim length As Double = Math.Sqrt(Direction.X * Direction.X + Direction.Y * Direction.Y + Direction.Z * Direction.Z)
            Return New Line With {.RootPoint = Origin, .Direction = New UnitVector With {.X = Direction.X / length, .Y = Direction.Y / length, .Z = Direction.Z / length}}
        End Get
    End Property
End Class

''' <summary>
''' An endless line through RootPoint along Direction.
''' </summary>
Public Class Line
    Public Property RootPoint As Point
    Public Property Direction As UnitVector
End Class

Public Class Sketches3D
    Inherits ObjectsEnumerator

    Public Function Add() As Sketch3D
        Add = New Sketch3D
        Items.Add(Add)
    End Function
End Class

Public Class Sketch3D
    Public ReadOnly Property SketchSplines3D As New SketchSplines3D
End Class

Public Class SketchSplines3D
    Inherits ObjectsEnumerator

    Public Function Add(ByVal FitPoints As ObjectCollection, Optional ByVal FitMethod As SplineFitMethodEnum = SplineFitMethodEnum.kACADSplineFit) As SketchSpline3D
        Add = New SketchSpline3D With {.FitPoints = FitPoints.Items.Cast(Of Point).ToList(), .FitMethod = FitMethod}
        Items.Add(Add)
    End Function
End Class

Public Class SketchSpline3D
    Friend FitPoints As List(Of Point)
    Friend FitMethod As SplineFitMethodEnum
End Class

Public Class Features
    Public ReadOnly Property SweepFeatures As New SweepFeatures
End Class

Public Class Path
    Friend Curve As Object
End Class

Public Class SweepFeatures
    Inherits ObjectsEnumerator

    Public Function CreatePath(ByVal Curve As Object) As Path
        Return New Path With {.Curve = Curve}
    End Function

    Public Function AddUsingPath(ByVal Profile As Profile, ByVal Path As Path, ByVal Operation As PartFeatureOperationEnum) As SweepFeature
        ' Only the inputs are kept. No solid is swept or combined, unlike Inventor, which builds
        ' the feature.
        AddUsingPath = New SweepFeature With {.Profile = Profile, .Path = Path, .Operation = Operation}
        Items.Add(AddUsingPath)
    End Function
End Class

Public Class SweepFeature
    Friend Profile As Profile
    Friend Path As Path
    Friend Operation As PartFeatureOperationEnum
End Class

Public Class ReferenceComponents
    Public ReadOnly Property DerivedPartComponents As New DerivedPartComponents
End Class

Public Class DerivedPartComponents
    Inherits ObjectsEnumerator

    Public Function CreateUniformScaleDef(ByVal FullDocumentName As String) As DerivedPartUniformScaleDef
        ' Only the file name is kept. No part is opened or checked, so any string gives a
        ' definition, unlike Inventor, which reads the named part.
        Return New DerivedPartUniformScaleDef With {.FullDocumentName = FullDocumentName}
    End Function

    Public Function Add(ByVal DerivedPartDefinition As DerivedPartUniformScaleDef) As DerivedPartComponent
        Add = New DerivedPartComponent With {.FullDocumentName = DerivedPartDefinition.FullDocumentName}
        Items.Add(Add)
    End Function
End Class

Public Class DerivedPartUniformScaleDef
    Friend FullDocumentName As String
End Class

''' <summary>
''' A part derived into this one; it keeps the file it was made from.
''' </summary>
Public Class DerivedPartComponent
    Friend FullDocumentName As String
End Class
