''' <summary>
''' Drives the PitchHelix command through the host on a part with a square profile and an axis.
''' Tests fill the dialog's boxes with "set", pick the profile (entity 1) and the axis (entity 2),
''' and press OK, Cancel or option buttons. They then check whether OK is enabled, the printed helix
''' spline and the sweep feature built from the profile.
''' </summary>
Public Class PitchHelixTests
    ''' <summary>
    ''' The profile is a 10 by 10 square at x 20 to 30 and y 0 to 10, so its centre is (25, 5); the
    ''' axis runs along Z through the origin.
    ''' </summary>
    Private Shared ReadOnly PartWithProfileAndAxis As String() = {"part", "sketch 20 0 30 0 30 10 20 10", "axis 0 0 0 0 0 1", "click GeneralTools:PitchHelix"}

    Private Shared Function Run(ByVal ParamArray Commands As String()) As String
        Return Host.Run("GeneralTools.dll", PartWithProfileAndAxis.Concat(Commands).ToArray())
    End Function

    <Fact>
    Public Sub PicksAndOKBuildTheHelixAndSweepTheProfileAlongIt()
        Dim output As String = Run("pick 1", "pick 2", "show", "press OK", "show")

        Assert.Contains("window opened: Variable pitch thread", output)
        ' The diameter is twice the centre's distance from the axis: √(25² + 5²) = 25.495, doubled
        ' 50.99.
        Assert.Contains("  tDIAM '50.99", output)
        ' The helix starts at the profile's centre (25, 5, 0) and ends straight above it on the Z
        ' axis side, at z 44.375.
        Assert.Contains("spline kACADSplineFit, 25 points from (25, 5, 0) to (25, 5, 44.375)" & vbLf & "sweep kJoinOperation of sketch 1" & vbLf, output)
    End Sub

    <Fact>
    Public Sub ABadOrNonPositiveValueKeepsOKOffAndAGoodOneLetsItOnOnceBothArePicked()
        ' A valid value still leaves OK off until both picks are made; after them, "abc" and 0
        ' also leave it off.
        Dim output As String = Run("set tSTP 12", "press OK", "pick 1", "pick 2", "set tSTP abc", "press OK", "set tNRPPR 0", "press OK",
                                   "set tSTP 10", "set tNRPPR 4", "press OK", "show")

        Assert.Contains("set tSTP to 12" & vbLf & "> press OK" & vbLf & "OK is disabled", output)
        Assert.Contains("set tSTP to abc" & vbLf & "> press OK" & vbLf & "OK is disabled", output)
        Assert.Contains("set tNRPPR to 0" & vbLf & "> press OK" & vbLf & "OK is disabled", output)
        Assert.Contains("set tNRPPR to 4" & vbLf & "> press OK" & vbLf & "pressed OK", output)
        Assert.Contains("sweep kJoinOperation of sketch 1", output)
    End Sub

    <Fact>
    Public Sub TheFlipNegatesTheRiseAndTheChosenOperationAndFitReachTheHelix()
        Dim output As String = Run("pick 1", "pick 2", "press Cut", "press Sweet", "press FlipDirectionButton", "press OK",
                                   "click GeneralTools:PitchHelix", "pick 1", "pick 2", "press Intersect", "press Smooth", "press OK", "show")

        ' The flipped first helix ends at z -44.375, the mirror of the unflipped 44.375, and each
        ' run's chosen fit and operation show in its spline and sweep.
        Assert.Contains("spline kSweetSplineFit, 25 points from (25, 5, 0) to (25, 5, -44.375)" & vbLf &
                        "spline kSmoothSplineFit, 25 points from (25, 5, 0) to (25, 5, 44.375)" & vbLf &
                        "sweep kCutOperation of sketch 1" & vbLf & "sweep kIntersectOperation of sketch 1" & vbLf, output)
    End Sub

    <Fact>
    Public Sub TheHelixTurnsAboutThePickedAxisWithTheFractionalPitchAndTurnsEntered()
        ' The axis now runs along X, so the centre (25, 5, 0) lies 5 from it.
        Dim output As String = Host.Run("GeneralTools.dll", "part", "sketch 20 0 30 0 30 10 20 10", "axis 0 0 0 1 0 0", "click GeneralTools:PitchHelix",
                                        "set tSTP 1.5", "set tSTPR 1.5", "pick 1", "pick 2", "press OK", "show")

        ' The end, (45.6875, -5, 0), is the start mirrored across the X axis, half a turn off, and
        ' 20.6875 further along X.
        Assert.Contains("spline kACADSplineFit, 27 points from (25, 5, 0) to (45.6875, -5, 0)" & vbLf, output)
    End Sub

    <Fact>
    Public Sub ASketchWithNoClosedRegionIsToldAndKeepsOKOff()
        ' Two points make an open line, so the sketch has no closed region to place a work point
        ' in.
        Dim output As String = Host.Run("GeneralTools.dll", "part", "sketch 0 0 10 0", "axis 0 0 0 1 0 0", "click GeneralTools:PitchHelix", "pick 1", "pick 2", "show")

        Assert.Contains("window opened: GeneralTools: Could not create workpoint", output)
        Assert.Contains("  OKButton 'OK' disabled", output)
    End Sub

    <Fact>
    Public Sub CancelLeavesThePartUnchangedAndADrawingIsRefused()
        Dim output As String = Run("pick 1", "pick 2", "press Cancel", "show", "drawing", "click GeneralTools:PitchHelix", "press OK")

        ' After Cancel, "show" lists the two entities and no spline or sweep.
        Assert.Contains("entity 2: WorkAxis" & vbLf & "status bar: " & vbLf & "> drawing", output)
        ' The message box has an empty title, so nothing comes before the colon.
        Assert.Contains("window opened: : This command applies only to Part Environment", output)
    End Sub
End Class
