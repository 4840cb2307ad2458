' Collects a planar sketch and a work axis by selection, reads pitch settings from a
' PitchHelixDlg, and hands everything to a PitchHelixRequest. A press in the part environment
' restarts the command; StartCommand subscribes to selection, shows the dialog and sets a
' selection filter. Which filter is used depends on which dialog checkbox is ticked.
' SelectEvents_OnSelect stores the sketch (with a start point taken from its centroid) or the
' axis. It then either asks for the missing input or calls UpdateCommandStatus, which copies the
' dialog values into fields. UpdateCommandStatus enables OK only when every input is present and
' every number is positive.
Imports Inventor
Imports System.Runtime.InteropServices

Friend Class PitchHelixCmd
    Inherits Command

    ''' <summary>
    ''' Exists only from StartCommand to StopCommand. EnableInteraction, UpdateCommandStatus,
    ''' SelectEvents_OnSelect and StopCommand all use it.
    ''' </summary>
    Dim m_pitchHelixCmdDlg As PitchHelixDlg = Nothing


    'Inputs to the command...

    Dim m_profile As PlanarSketch = Nothing
    Dim m_axis As WorkAxis = Nothing
    Dim m_endPitchRev As Double
    Dim m_endPitch As Double
    Dim m_startPitchRev As Double
    Dim m_startPitch As Double
    Dim m_transitionPitchRev As Double
    Dim m_NumberPtPerRev As Double
    Dim m_direction As String
    Dim m_featureOperation As PartFeatureOperationEnum
    Dim m_smooth As Inventor.SplineFitMethodEnum
    ''' <summary>
    ''' The model-space centroid of m_profile, set by COGpt on each profile selection; it is Nothing
    ''' if COGpt failed.
    ''' </summary>
    Dim m_startHelixPt As Point


    ''' <summary>
    ''' StopCommand disposes the dialog, so the request is built only from the fields that the last
    ''' UpdateCommandStatus copied out of it.
    ''' </summary>
    Public Overloads Overrides Sub ExecuteCommand(ByVal document As Document, ByVal context As NameValueMap, ByRef succeeded As Boolean)

        'Stop the command and hand the inputs over to the request...

        StopCommand()

        Dim request As PitchHelixRequest = New PitchHelixRequest(Globals.InventorApplication, m_startHelixPt, m_profile, m_axis, m_endPitchRev, m_endPitch, m_startPitchRev, m_startPitch, m_transitionPitchRev, m_NumberPtPerRev, m_direction, m_smooth, m_featureOperation)
        'Do the operation...
        request.OnExecute(document, context, succeeded)

    End Sub

    ''' <summary>
    ''' A running session is ended through the base StopCommand only.
    ''' </summary>
    Public Overloads Overrides Sub StartCommand()

        'Start the command by creating the dialog box and subscribing to interactions...
        If m_bCommandIsRunning Then MyBase.StopCommand()

        Dim activeEnvironment As Inventor.Environment = Globals.InventorApplication.UserInterfaceManager.ActiveEnvironment


        ' The check ignores case. It exits before MyBase.StartCommand, so outside a part the
        ' button is not pressed and no session exists.
        If LCase(activeEnvironment.InternalName) <> LCase("PMxPartEnvironment") Then
            MessageBox.Show("This command applies only to Part Environment")
            Exit Sub
        End If


        MyBase.StartCommand()

        'Subscribe to interactions...

        'Start by subscribing to selection events...
        SubscribeToEvent(InteractionTypeEnum.kSelection)

        'Start by creating the command dialog...

        m_pitchHelixCmdDlg = New PitchHelixDlg(m_Button)
        If Not (m_pitchHelixCmdDlg Is Nothing) Then
            m_pitchHelixCmdDlg.Activate()
            m_pitchHelixCmdDlg.TopMost = True
            m_pitchHelixCmdDlg.ShowInTaskbar = True
            m_pitchHelixCmdDlg.Show()
        End If

        ' Old selections are cleared so that a restarted command asks for both inputs again.
        m_profile = Nothing
        m_axis = Nothing

        'Update interaction for the profile...
        EnableInteraction()

    End Sub

    Public Overloads Overrides Sub StopCommand()

        'Stop the command by removing the dialog and unsubscribing...
        m_pitchHelixCmdDlg.Hide()
        m_pitchHelixCmdDlg.Dispose()
        m_pitchHelixCmdDlg = Nothing

        MyBase.StopCommand()

    End Sub

    ''' <summary>
    ''' With the profile box ticked, the filter allows sketch objects and any chosen axis is
    ''' re-added to the selection set; otherwise the filter allows work axes and any chosen sketch
    ''' is re-added.
    ''' </summary>
    Public Overrides Sub EnableInteraction()

        MyBase.EnableInteraction()


        'Reset the selections and set the selection filter
        m_SelectEvents.ClearSelectionFilter()
        m_SelectEvents.ResetSelections()
        If m_pitchHelixCmdDlg.CheckBoxProfile.Checked = True Then

            If m_axis IsNot Nothing Then
                m_SelectEvents.AddToSelectedEntities(m_axis)
            End If

            m_SelectEvents.AddSelectionFilter(SelectionFilterEnum.kSketchObjectFilter)

        Else

            If m_profile IsNot Nothing Then
                m_SelectEvents.AddToSelectedEntities(m_profile)
            End If

            m_SelectEvents.AddSelectionFilter(SelectionFilterEnum.kWorkAxisFilter)
        End If

    End Sub

    ' Set interaction for DisableInteraction
    Public Overrides Sub DisableInteraction()

        MyBase.DisableInteraction()

        'Set cursor and status bar...
        m_InteractionEvents.SetCursor(CursorTypeEnum.kCursorTypeDefault, Type.Missing, Type.Missing)
        ' Clears the status bar text as well as resetting the cursor while selection is off.
        m_InteractionEvents.StatusBarText = String.Empty

    End Sub

    Public Overrides Sub UpdateCommandStatus()


        ' OK is disabled first, so the early return and any failed check below both leave it off.
        m_pitchHelixCmdDlg.OKButton.Enabled = False
        If m_pitchHelixCmdDlg.AllParametersAreValid = False Then Return


        If m_startHelixPt IsNot Nothing And m_axis IsNot Nothing Then
            ' Diameter is twice the shortest distance from the start point to the axis. For
            ' example, a centroid 5 units from the axis gives 10, which is converted to text for
            ' the box.
            m_pitchHelixCmdDlg.tDIAM.Text = 2 * Globals.InventorApplication.MeasureTools.GetMinimumDistance(m_startHelixPt, m_axis, InferredTypeEnum.kNoInference, InferredTypeEnum.kNoInference)
        End If

        ' The dialog values are copied into fields here, which is how ExecuteCommand gets them
        ' after the dialog is gone.
        m_endPitch = Convert.ToDouble(m_pitchHelixCmdDlg.m_endPitch) ' Parameter Helix Pitch
        m_endPitchRev = Convert.ToDouble(m_pitchHelixCmdDlg.m_endPitchRev) ' Parameter Helix Revolutions
        m_startPitch = Convert.ToDouble(m_pitchHelixCmdDlg.m_startPitch) ' Parameter Helix Pitch
        m_startPitchRev = Convert.ToDouble(m_pitchHelixCmdDlg.m_startPitchRev) ' Parameter Helix Revolutions
        m_NumberPtPerRev = Convert.ToDouble(m_pitchHelixCmdDlg.m_NumberPtPerRev)
        m_transitionPitchRev = Convert.ToDouble(m_pitchHelixCmdDlg.m_transitionPitchRev)
        m_featureOperation = m_pitchHelixCmdDlg.m_operation
        m_smooth = m_pitchHelixCmdDlg.m_smooth
        m_direction = m_pitchHelixCmdDlg.FlipDirectionButton.Text

        'Are the required inputs done...?
        If (((m_startHelixPt IsNot Nothing) And (m_profile IsNot Nothing) And (m_axis IsNot Nothing) And (m_endPitch > 0)) _
        And (m_endPitchRev > 0) _
        And (m_startPitch > 0) _
        And (m_startPitchRev > 0) _
        And (m_NumberPtPerRev > 0) _
        And (m_transitionPitchRev > 0)) _
        Then
            ' Reached only with start point, sketch and axis set and all six numbers above zero.
            ' For example, m_transitionPitchRev = 0 keeps OK disabled.
            m_pitchHelixCmdDlg.OKButton.Enabled = True


        End If

    End Sub
    Protected Overrides Sub ButtonDefinition_OnExecute(ByVal context As NameValueMap)

        Dim activeEnvironment As Inventor.Environment = Globals.InventorApplication.UserInterfaceManager.ActiveEnvironment
        ' The environment is checked before stopping, so a press outside a part leaves a running
        ' session alone.
        If LCase(activeEnvironment.InternalName) <> LCase("PMxPartEnvironment") Then
            MessageBox.Show("This command applies only to Part Environment")
            Exit Sub
        End If

        If m_bCommandIsRunning = True Then StopCommand()
        StartCommand()

    End Sub

    ' Implement the base class members OnSelect to capture the profile sketch
    ' and the axis of the helix
    Public Overloads Overrides Sub SelectEvents_OnSelect(ByVal JustSelectedEntities As ObjectsEnumerator, ByVal SelectionDevice As SelectionDeviceEnum, ByVal ModelPosition As Point, ByVal ViewPosition As Point2d, ByVal View As Inventor.View)


        Dim numSelectedEnts As Integer = JustSelectedEntities.Count

        ' An empty selection is ignored, and only the first selected entity is used.
        If numSelectedEnts > 0 Then

            Dim obj As Object = JustSelectedEntities.Item(1)
            'Is the user selecting profile for Pitch...

            If m_pitchHelixCmdDlg.CheckBoxProfile.Checked = True And TypeOf obj Is PlanarSketch Then

                m_profile = obj
                ' If COGpt returns Nothing, UpdateCommandStatus later keeps OK disabled.
                m_startHelixPt = COGpt(m_profile)
                m_pitchHelixCmdDlg.CheckBoxProfile.Checked = False

                'check to see if axis has value
                If m_axis Is Nothing Then

                    'if not, event for axis
                    m_pitchHelixCmdDlg.CheckBoxAxis.Checked = True

                    ' The axis is still missing, so selection is re-armed with the work-axis
                    ' filter.
                    EnableInteraction()

                Else
                    'if so, update and disable
                    UpdateCommandStatus()
                    DisableInteraction()

                End If

            End If

            ' This test runs after the profile branch. A sketch that was just taken cannot match
            ' here because it is not a WorkAxis.
            If m_pitchHelixCmdDlg.CheckBoxAxis.Checked = True And TypeOf obj Is Inventor.WorkAxis Then


                m_axis = obj
                m_pitchHelixCmdDlg.CheckBoxAxis.Checked = False
                UpdateCommandStatus()
                DisableInteraction()

            End If

        End If

    End Sub
    ''' <summary>
    ''' Builds a solid profile from the sketch, reads its centroid at high accuracy, adds a sketch
    ''' point there and converts it to model space. On any exception it shows a message and returns
    ''' Nothing.
    ''' </summary>
    Private Function COGpt(ByVal oSketch As PlanarSketch) As Point

        Dim oPt As Point

        Try
            ' A sketch with no closed region has no solid profile, and AddForSolid throws.
            Dim oProfile As Profile = oSketch.Profiles.AddForSolid(True)

            Dim oProps As RegionProperties = oProfile.RegionProperties
            oProps.Accuracy = AccuracyEnum.kHighAccuracy

            Dim oSkPt2D As Point2d = Globals.InventorApplication.TransientGeometry.CreatePoint2d(oProps.Centroid.X, oProps.Centroid.Y)
            ' This adds a point to the user's sketch on every profile selection.
            oSketch.SketchPoints.Add(oSkPt2D)

            ' Maps the 2-D sketch coordinates, for example (2, 3), onto the sketch plane in 3-D
            ' model space.
            oPt = oSketch.SketchToModelSpace(oSkPt2D)
        Catch

            MsgBox("Could not create workpoint")
            oPt = Nothing

        End Try


        Return oPt
    End Function

End Class
