' Stand-in for Inventor: the host program. It loads one add-in, activates it, and plays the user's
' part from commands read on standard input, one a line (README.md lists them).
Module InventorHost
    Private ReadOnly m_Lines As New Concurrent.ConcurrentQueue(Of String)
    Private ReadOnly m_SeenForms As New List(Of Form)
    Private m_App As Inventor.Application
    Private m_AddInType As Type
    Private m_Quitting As Boolean

    Function Main(ByVal args As String()) As Integer
        If args.Length <> 1 Then
            Console.WriteLine("usage: mono InventorHost.exe ADDIN.dll")
            Return 2
        End If
        m_AddInType = Assembly.LoadFrom(args(0)).GetTypes().First(Function(t) t.IsClass And GetType(Inventor.ApplicationAddInServer).IsAssignableFrom(t))
        m_App = New Inventor.Application
        Dim addIn As Inventor.ApplicationAddInServer = Activator.CreateInstance(m_AddInType)
        ' Every run passes True for the first-time flag, while Inventor passes True only on the
        ' first load of an add-in after it is installed.
        addIn.Activate(New Inventor.ApplicationAddInSite(m_App), True)
        Console.WriteLine("activated " & m_AddInType.FullName)
        PrintBars()

        ' Standard input is read on its own thread; each line is carried out on the UI thread by a
        ' timer (StartTimer), so lines still run while a dialog or message box is open.
        Dim reader As New Threading.Thread(Sub()
                                               Dim line As String = Console.ReadLine()
                                               While line IsNot Nothing
                                                   m_Lines.Enqueue(line)
                                                   line = Console.ReadLine()
                                               End While
                                               m_Lines.Enqueue("quit")
                                           End Sub)
        reader.IsBackground = True
        reader.Start()
        StartTimer()
        Application.Run()

        addIn.Deactivate()
        Console.WriteLine("deactivated")
        Return 0
    End Function

    ''' <summary>
    ''' A timer does not tick again while its own Tick runs, so each line is carried out by a timer
    ''' that has first started the next one: a dialog that line opens still gets the lines after it.
    ''' </summary>
    Private Sub StartTimer()
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, AddressOf OnTick
        timer.Start()
    End Sub

    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)
        If m_Quitting Then Application.Exit()
        ReportNewWindows()
        Dim line As String = Nothing
        If Not m_Lines.TryDequeue(line) OrElse line.Trim() = "" Then Return
        CType(sender, Timer).Dispose()
        StartTimer()
        Console.WriteLine("> " & line)
        Try
            Execute(line.Trim())
        Catch ex As FormatException
            Console.WriteLine("bad number in: " & line)
        Catch ex As Exception
            Console.WriteLine("error: " & If(ex.InnerException, ex).Message)
        End Try
    End Sub

    Private Sub ReportNewWindows()
        For Each f As Form In Application.OpenForms
            If m_SeenForms.Contains(f) Then Continue For
            m_SeenForms.Add(f)
            Dim message As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Console.WriteLine("window opened: " & f.Text & If(message Is Nothing, "", ": " & message.GetValue(f)))
        Next
    End Sub

    Private Sub Execute(ByVal line As String)
        Dim words As String() = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim rest As String = line.Substring(words(0).Length).Trim()
        Dim doc As Inventor.Document = m_App.ActiveDocument
        Dim numbers As Double() = Nothing
        If {"sketch", "axis", "select", "pick"}.Contains(words(0)) Then numbers = words.Skip(1).Select(Function(w) Double.Parse(w, CultureInfo.InvariantCulture)).ToArray()

        Select Case words(0)
            Case "part", "drawing"
                m_App.ActiveDocument = If(words(0) = "part", New Inventor.PartDocument, CType(New Inventor.DrawingDocument, Inventor.Document))
                Console.WriteLine("a new " & words(0) & " is active")
            Case "sketch"
                Dim sketch As New Inventor.PlanarSketch
                For i As Integer = 0 To numbers.Length - 2 Step 2
                    sketch.Polygon.Add(m_App.TransientGeometry.CreatePoint2d(numbers(i), numbers(i + 1)))
                Next
                Add(doc, sketch)
            Case "axis"
                Add(doc, New Inventor.WorkAxis With {.Origin = m_App.TransientGeometry.CreatePoint(numbers(0), numbers(1), numbers(2)),
                                                     .Direction = m_App.TransientGeometry.CreatePoint(numbers(3), numbers(4), numbers(5))})
            Case "note"
                Add(doc, New Inventor.GeneralNote With {.FormattedText = rest})
            Case "leader"
                Add(doc, New Inventor.LeaderNote With {.FormattedText = rest})
            Case "textbox"
                Add(doc, New Inventor.TextBox With {.FormattedText = rest})
            Case "dimension"
                Dim dimension As New Inventor.GeneralDimension
                dimension.Text.FormattedText = rest
                Add(doc, dimension)
            Case "select"
                doc.SelectSet.Items.Clear()
                doc.SelectSet.Items.AddRange(numbers.Select(Function(n) doc.Entities(CInt(n) - 1)))
                Console.WriteLine("selected " & rest)
            Case "pick"
                ' In Inventor a pick is a click in the graphics window; here the entity is named
                ' by its 1-based place in the document's entity list, as "show" numbers them, and
                ' is handed straight to the running interaction.
                Dim entity As Object = doc.Entities(CInt(numbers(0)) - 1)
                Dim running As Inventor.InteractionEvents = m_App.CommandManager.ActiveInteraction
                Console.WriteLine("pick " & rest)
                If running Is Nothing OrElse Not running.SelectionActive OrElse Not running.SelectEvents.Pick(entity) Then
                    Console.WriteLine("nothing takes the pick")
                End If
            Case "menu"
                Dim contextBar As New Inventor.CommandBar("ContextMenu")
                ' Inventor raises the context menu event when the user right-clicks; here it is
                ' raised on demand with a new, empty bar, and whatever the handlers add is
                ' printed.
                m_App.CommandManager.UserInputEvents.ContextMenu(contextBar)
                PrintBar(contextBar)
            Case "click"
                Console.WriteLine("clicked " & rest)
                m_App.CommandManager.ControlDefinitions.Items(rest).Execute()
            Case "reset"
                For Each bar As Inventor.CommandBar In m_App.UserInterfaceManager.CommandBars
                    bar.Controls.Items.Clear()
                Next
                m_App.UserInterfaceManager.UserInterfaceEvents.ResetCommandBars(m_App.UserInterfaceManager.CommandBars)
                PrintBars()
            Case "set"
                Dim target As Control = FindControl(LastWindow(), words(1))
                target.Text = rest.Substring(words(1).Length).Trim()
                Console.WriteLine("set " & words(1) & " to " & target.Text)
            Case "press"
                Dim target As Control = FindControl(LastWindow(), rest)
                If Not target.Enabled Then
                    Console.WriteLine(rest & " is disabled")
                Else
                    Console.WriteLine("pressed " & rest)
                    ' OnClick is what a click with the mouse runs: a check box or radio button
                    ' checks itself and raises Click.
                    target.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
                End If
            Case "file"
                Dim dialog As Form = Application.OpenForms.Cast(Of Form).Last(Function(f) f.Text = "Open")
                dialog.Controls.OfType(Of ComboBox).ElementAt(1).Text = rest
                Console.WriteLine("file " & rest)
                dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
            Case "show"
                Show(doc)
            Case "register", "unregister"
                Dim attribute As Type = If(words(0) = "register", GetType(Runtime.InteropServices.ComRegisterFunctionAttribute), GetType(Runtime.InteropServices.ComUnregisterFunctionAttribute))
                m_AddInType.GetMethods().First(Function(m) m.IsDefined(attribute, False)).Invoke(Nothing, {m_AddInType})
                Console.WriteLine(words(0) & "ed " & m_AddInType.GUID.ToString("B"))
            Case "quit"
                ' Exit closes the windows but ends only the innermost message loop: the next tick
                ' ends the one it runs in, down to the host's own.
                m_Quitting = True
                Application.Exit()
            Case Else
                Console.WriteLine("unknown command: " & words(0))
        End Select
    End Sub

    Private Sub Add(ByVal doc As Inventor.Document, ByVal entity As Object)
        doc.Entities.Add(entity)
        Console.WriteLine("entity " & doc.Entities.Count & ": " & entity.GetType().Name)
    End Sub

    Private Function LastWindow() As Form
        Return Application.OpenForms(Application.OpenForms.Count - 1)
    End Function

    ''' <summary>
    ''' The control whose Name, or else whose Text, is Name, at any depth.
    ''' </summary>
    Private Function FindControl(ByVal parent As Control, ByVal name As String) As Control
        Dim all As List(Of Control) = AllControls(parent)
        Return If(all.FirstOrDefault(Function(c) c.Name = name), all.First(Function(c) c.Text = name))
    End Function

    Private Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim all As New List(Of Control)
        Dim pending As New Queue(Of Control)({parent})
        While pending.Count > 0
            For Each c As Control In pending.Dequeue().Controls
                all.Add(c)
                pending.Enqueue(c)
            Next
        End While
        Return all
    End Function

    Private Sub PrintBars()
        For Each bar As Inventor.CommandBar In m_App.UserInterfaceManager.CommandBars
            PrintBar(bar)
        Next
    End Sub

    Private Sub PrintBar(ByVal bar As Inventor.CommandBar)
        Console.WriteLine(bar.InternalName & ": " & String.Join(", ", bar.Controls.Items.Select(Function(c) CType(c, Inventor.CommandBarControl).ControlDefinition.InternalName)))
    End Sub

    Private Function Text(ByVal p As Inventor.Point) As String
        Return String.Format(CultureInfo.InvariantCulture, "({0}, {1}, {2})", Math.Round(p.X, 4) + 0.0, Math.Round(p.Y, 4) + 0.0, Math.Round(p.Z, 4) + 0.0)
    End Function

    Private Sub Show(ByVal doc As Inventor.Document)
        For i As Integer = 1 To doc.Entities.Count
            Dim entity As Object = doc.Entities(i - 1)
            Dim formatted As String = ""
            If TypeOf entity Is Inventor.GeneralDimension Then
                formatted = ": " & entity.Text.FormattedText
            ElseIf TypeOf entity Is Inventor.DrawingNote Or TypeOf entity Is Inventor.TextBox Then
                formatted = ": " & entity.FormattedText
            End If
            Console.WriteLine("entity " & i & ": " & entity.GetType().Name & formatted)
        Next
        Dim part As Inventor.PartDocument = TryCast(doc, Inventor.PartDocument)
        If part IsNot Nothing Then
            For Each sketch As Inventor.Sketch3D In part.ComponentDefinition.Sketches3D
                For Each spline As Inventor.SketchSpline3D In sketch.SketchSplines3D
                    Console.WriteLine("spline " & spline.FitMethod.ToString() & ", " & spline.FitPoints.Count & " points from " & Text(spline.FitPoints.First()) & " to " & Text(spline.FitPoints.Last()))
                Next
            Next
            For Each sweep As Inventor.SweepFeature In part.ComponentDefinition.Features.SweepFeatures
                Console.WriteLine("sweep " & sweep.Operation.ToString() & " of sketch " & (doc.Entities.IndexOf(sweep.Profile.Sketch) + 1))
            Next
            For Each derived As Inventor.DerivedPartComponent In part.ComponentDefinition.ReferenceComponents.DerivedPartComponents
                Console.WriteLine("derived part " & derived.FullDocumentName)
            Next
        End If
        Console.WriteLine("status bar: " & m_App.StatusBarText)
        For Each f As Form In Application.OpenForms
            PrintWindow(f)
        Next
    End Sub

    ''' <summary>
    ''' What a user sees of an open window: each box's and button's text and state.
    ''' </summary>
    Private Sub PrintWindow(ByVal window As Form)
        Console.WriteLine("window " & window.Text)
        For Each c As Control In AllControls(window)
            Dim check As CheckBox = TryCast(c, CheckBox), radio As RadioButton = TryCast(c, RadioButton)
            If TypeOf c Is TextBoxBase Or TypeOf c Is ButtonBase Then
                Console.WriteLine("  " & c.Name & " '" & c.Text & "'" & If(c.Enabled, "", " disabled") & If(c.ForeColor = Drawing.Color.Red, " red", "") &
                                  If((check IsNot Nothing AndAlso check.Checked) Or (radio IsNot Nothing AndAlso radio.Checked), " checked", ""))
            End If
        Next
    End Sub
End Module
