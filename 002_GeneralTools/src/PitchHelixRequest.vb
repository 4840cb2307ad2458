Imports Inventor

''' <summary>
''' Holds one set of helix inputs; OnExecute draws the helix as a new 3D sketch spline and sweeps
''' the selected sketch profile along it.
''' </summary>
Friend Class PitchHelixRequest


	Private m_application As Inventor.Application
	Private m_endPitchRev As Double
    Private m_endPitch As Double
    Private m_startPitchRev As Double
    Private m_startPitch As Double
	Private m_numberRevHelix As Double
    Private m_numberPtPerRev As Double
    Private m_startHelixPt As Inventor.Point
	Private m_selectSk As Inventor.PlanarSketch
	Private m_centerAxis As Inventor.WorkAxis
    Private m_flipDirection As String
    Private m_splineFitEnum As Inventor.SplineFitMethodEnum
    Private m_partFeatureOperation As Inventor.PartFeatureOperationEnum


    Public Sub New(ByRef application As Inventor.Application, ByRef startHelixPt As Inventor.Point, ByRef selectSk As Inventor.PlanarSketch, ByRef centerAxis As Inventor.WorkAxis, _
        ByVal endPitchRev As Double, ByVal endPitch As Double, ByVal startPitchRev As Double, _
        ByVal startPitch As Double, ByVal numberRevHelix As Double, ByVal numberPtPerRev As Double, ByVal flipDirection As String, ByVal splineFitEnum As Inventor.SplineFitMethodEnum, ByVal partFeatureOperation As PartFeatureOperationEnum)
		m_application = application
		m_startHelixPt = startHelixPt
		m_centerAxis = centerAxis
		m_selectSk = selectSk
        m_endPitchRev = endPitchRev
        m_endPitch = endPitch
        m_startPitchRev = startPitchRev
        m_startPitch = startPitch

		m_numberPtPerRev = numberPtPerRev
        m_numberRevHelix = numberRevHelix
        m_flipDirection = flipDirection
        m_splineFitEnum = splineFitEnum
        m_partFeatureOperation = partFeatureOperation
    End Sub

    Public Sub OnExecute(ByVal document As Inventor.Document, ByVal context As Inventor.NameValueMap, ByRef succeeded As Boolean)
        'Build the helix spline from the member values and sweep the selected profile along it.

        Dim coef As Double = 2
        Dim D As Double
        ' Twice the shortest distance from the start point to the axis gives the diameter, e.g. a
        ' point 10 from the axis gives D = 20.
        D = coef * m_application.MeasureTools.GetMinimumDistance(m_startHelixPt, m_centerAxis)
        ' Pitches are used as entered. Each count of turns is kept to a whole number of points, so
        ' 1.5 turns at 4 points per turn give 6 points.
        Dim nrppr As Integer = CInt(Math.Ceiling(m_numberPtPerRev))
        Dim helixSpline3D As Inventor.SketchSpline3D = Coil_points(m_startHelixPt, Math.Round(m_endPitchRev * nrppr) / nrppr, m_endPitch, Math.Round(m_startPitchRev * nrppr) / nrppr, _
            m_startPitch, D, Math.Round(m_numberRevHelix * nrppr) / nrppr, nrppr)

        Dim partDef As Inventor.ComponentDefinition
        ' Resolved at run time; the active document must be a part, the same one Coil_points adds
        ' its 3D sketch to.
        partDef = m_application.ActiveDocument.ComponentDefinition

        Dim helixPth As Inventor.Path = partDef.Features.SweepFeatures.CreatePath(helixSpline3D)

        ' Takes all closed loops of the selected sketch as the swept profile.
        Dim sketchProfile As Inventor.Profile = m_selectSk.Profiles.AddForSolid()

        ' Only the sweep is guarded; errors while building the helix reach the caller, and the
        ' helix sketch stays in the part when the sweep fails.
        Try
            partDef.Features.SweepFeatures.AddUsingPath(sketchProfile, helixPth, m_partFeatureOperation)

            succeeded = True
        Catch
            succeeded = False
            MsgBox("Could not create sweep")
            m_application.CommandManager.StopActiveCommand()
        End Try
    End Sub
    ''' <summary>
    ''' Points climb along the selected axis (Z of the arrays) in three sections: stpr turns at
    ''' start pitch, nrh turns whose pitch ramps from stp to endp, then endpr turns at end pitch.
    ''' With nrppr 10, stpr 1, nrh 2 and endpr 1 there are 41 points.
    ''' </summary>
    Private Function Coil_points(ByVal startpnt As Point, ByVal endpr As Double, _
    ByVal endp As Double, ByVal stpr As Double, ByVal stp As Double, ByVal Diam As Double, _
    ByVal nrh As Double, ByVal nrppr As Integer) As SketchSpline3D

        'startpnt - is a startpoint for start pitch
        'endpr - number of revolutions for end pitch
        'endp - degree of end pitch
        'stpr - number of revolutions for start pitch
        'stp - degree of start pitch
        'helixdiam - diameter of helix
        'nrh - number of revolutions for helix
        'nrppr - number of points per revolutions

        'Coil_points function will return a SketchSpline3D object and that will be used to create a helix

        'Counter of points in a helix
        Dim helix_points As Double = nrppr + nrppr * nrh
        'degrees in one step
        Dim degstp As Double = 360 / nrppr

        'seting a ofset for X and Y coordinates depanding on start pitch
        Dim offs As Double = 0 - stp * stpr
        'Declaring the iteration variable and X and Y variables
        Dim i As Integer
        Dim Xt As Double
        Dim Yt As Double
        'small offset for pitch change
        Dim Zsm As Double = stp / nrppr
        'definig matrix for X,Y and Z coordinates
        Dim Z(nrppr * stpr + nrppr * nrh + nrppr * endpr + 1) As Double
        ' The upper bound equals the point count, so indices 1 to that count are filled and index
        ' 0 stays empty.
        Dim X(nrppr * stpr + nrppr * nrh + nrppr * endpr + 1) As Double
        Dim Y(nrppr * stpr + nrppr * nrh + nrppr * endpr + 1) As Double
        'defining an angle
        Dim an As Double
        'defining flip pitch direction value
        Dim flip As Integer
        flip = 1
        ' Only this exact text flips; any other value keeps Z rising. The flip negates Z only,
        ' while offs keeps counting upward.
        If (m_flipDirection = "Flip direction (-)") Then
            flip = -1
        End If
        ' The start section begins at -stp*stpr and climbs stp/nrppr per point, ending one step
        ' below zero, so resetting offs to 0 afterwards continues without a gap.
        For i = 1 To nrppr * stpr
            'calculating angle:
            'one degree in one step * number of points
            an = (i - 1) * degstp
            'X coordinate - 
            'X = Radius * Cos(angle)
            X(i) = Diam / 2 * Math.Cos(an * Math.PI / 180)
            'Y coordinate
            'Y = Radius * Sin(angle)
            Y(i) = Diam / 2 * Math.Sin(an * Math.PI / 180)
            'Z coordinate for start pitch
            Z(i) = flip * offs
            'sets Z as a grater value
            offs = Zsm + offs
        Next
        'Reset offset
        offs = 0

        'ramp one - start pitch phase
        'Assigning x by runind this loop - assigning initial values
        'radius reduction is 0 till the end of loop
        For i = 1 To nrppr * nrh
            'define angle change
            ' The angle goes on from the points of the section before, which may end part way
            ' through a turn.
            an = (i - 1 + nrppr * stpr) * degstp
            'this creates X coordinated with no reduction 
            'of radius, and assigning temp values
            Xt = Diam / 2 * Math.Cos(an * Math.PI / 180)
            Yt = Diam / 2 * Math.Sin(an * Math.PI / 180)

            ' The slash is floating division, so the step grows linearly to (stp + (endp - stp) *
            ' i / (nrppr*nrh)) / nrppr. With stp 4, endp 8, nrppr 4 and nrh 1 the steps are 1.25,
            ' 1.5, 1.75, 2, and Z reads 0, 1.25, 2.75, 4.5.
            Zsm = stp / nrppr + (endp - stp) / 360 * degstp * (i / (nrppr * nrh))
            'assigning temporary X end Y values - it is a tool for reduction 
            'radius in the next loop
            X(i + nrppr * stpr) = Xt
            Y(i + nrppr * stpr) = Yt
            'Z coordinate for start pitch
            Z(i + nrppr * stpr) = flip * offs
            'sets Z as a grater value
            offs = Zsm + offs
        Next

        'ramp 2 - end pitch phase, then concates X Y and Z from first and second phase
        Zsm = endp / nrppr
        ' The extra point closes the last turn, endpr turns after the ramp's end; Z continues from
        ' where the ramp left offs and rises endp/nrppr per point.
        For i = 1 To nrppr * endpr + 1
            'define angle
            an = (i - 1 + nrppr * stpr + nrppr * nrh) * degstp
            'using temporary radius for each point
            Xt = Diam / 2 * Math.Cos(an * Math.PI / 180)
            Yt = Diam / 2 * Math.Sin(an * Math.PI / 180)

            'create X and Y coordinates from temporary X and Y
            X(i + nrppr * nrh + nrppr * stpr) = Xt
            Y(i + nrppr * nrh + nrppr * stpr) = Yt
            'Z coordinate for start pitch
            Z(i + nrppr * nrh + nrppr * stpr) = flip * offs
            'sets Z as a grater value
            offs = Zsm + offs
        Next

        Dim compDef As ComponentDefinition
        compDef = m_application.ActiveDocument.ComponentDefinition

        Dim sketch As Sketch3D = compDef.Sketches3D.Add()
        Dim transGeometry As TransientGeometry = m_application.TransientGeometry
        Dim objCol As ObjectCollection = m_application.TransientObjects.CreateObjectCollection()

        Dim oPt As Integer

        Dim splineX As Double
        Dim splineY As Double
        Dim splineZ As Double
        ' The helix turns about the selected axis: C is the start point's foot on the axis, U runs
        ' from C to the start point, W is the axis direction and V = W x U. The arrays' X, Y and Z
        ' run along U, V and W, shifted so that point 1 lands on the start point.
        Dim axisLine As Line = m_centerAxis.Line
        Dim W As UnitVector = axisLine.Direction
        Dim t As Double = (m_startHelixPt.X - axisLine.RootPoint.X) * W.X + (m_startHelixPt.Y - axisLine.RootPoint.Y) * W.Y + (m_startHelixPt.Z - axisLine.RootPoint.Z) * W.Z
        Dim Ux As Double = (m_startHelixPt.X - axisLine.RootPoint.X - t * W.X) / (Diam / 2)
        Dim Uy As Double = (m_startHelixPt.Y - axisLine.RootPoint.Y - t * W.Y) / (Diam / 2)
        Dim Uz As Double = (m_startHelixPt.Z - axisLine.RootPoint.Z - t * W.Z) / (Diam / 2)
        Dim Vx As Double = W.Y * Uz - W.Z * Uy, Vy As Double = W.Z * Ux - W.X * Uz, Vz As Double = W.X * Uy - W.Y * Ux
        splineX = m_startHelixPt.X - X(1) * Ux - Z(1) * W.X
        splineY = m_startHelixPt.Y - X(1) * Uy - Z(1) * W.Y
        splineZ = m_startHelixPt.Z - X(1) * Uz - Z(1) * W.Z
        For oPt = 1 To nrppr * stpr + nrppr * nrh + nrppr * endpr + 1

            Call objCol.Add(transGeometry.CreatePoint(splineX + X(oPt) * Ux + Y(oPt) * Vx + Z(oPt) * W.X, splineY + X(oPt) * Uy + Y(oPt) * Vy + Z(oPt) * W.Y, _
                splineZ + X(oPt) * Uz + Y(oPt) * Vz + Z(oPt) * W.Z))
        Next
        ' The caller's fit method decides how the spline passes through these points.
        Return sketch.SketchSplines3D.Add(objCol, m_splineFitEnum)
    End Function

End Class
