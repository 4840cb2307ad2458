' Collects the settings for a pitch helix in a Windows Forms dialog and passes them to the command
' held by m_pitchHelixButton.m_Command, which reads them from the public fields. Each text box is
' checked whenever its text changes. Bad input turns the box red and disables OK. Good input
' copies the text into its field and calls UpdateCommandStatus. OK wraps the command's
' ExecuteCommand in an Inventor change processor run on the active document. Cancel, closing the
' form and Escape each stop the command, and the Profile/Axis check boxes restart its interaction.
Imports Inventor

Partial Class PitchHelixDlg

    ''' <summary>
    ''' Owner of the command; every call from this dialog to the command goes through its m_Command.
    ''' </summary>
    Private m_pitchHelixButton As PitchHelixButton

    ''' <summary>
    ''' These fields are kept as text, so the command must parse them; each one holds the last value
    ''' that passed validation for its text box.
    ''' </summary>
    Public m_endPitchRev As String
    Public m_endPitch As String
    Public m_startPitchRev As String
    Public m_startPitch As String
    Public m_transitionPitchRev As String
    Public m_NumberPtPerRev As String

    ''' <summary>
    ''' Set by the radio button handlers; the constructor sets them to Join and the AutoCAD fit so
    ''' they are defined before Load runs.
    ''' </summary>
    Public m_operation As PartFeatureOperationEnum
    Public m_smooth As SplineFitMethodEnum

    ''' <summary>
    ''' Both are replaced on every OK click; the processor must stay referenced while its OnExecute
    ''' handler is attached.
    ''' </summary>
    Private m_pitchHelixChangeDefinition As ChangeDefinition
    Private m_pitchHelixChangeProcessor As ChangeProcessor

    '******************************************************************************************************************
    '******************************************************************************************************************
    '*****************************************  Begining of UI related code *******************************************
    '******************************************************************************************************************
    '******************************************************************************************************************

    Public Sub New(ByRef pitchHelixButton As PitchHelixButton)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        m_pitchHelixButton = pitchHelixButton

        ' These match the values Load writes into the text boxes, so the fields hold usable values
        ' even if no TextChanged event ever fires.
        m_endPitchRev = "1"
        m_endPitch = "5"
        m_startPitchRev = "1"
        m_startPitch = "10"
        m_transitionPitchRev = "4"
        m_NumberPtPerRev = "4"

        m_operation = PartFeatureOperationEnum.kJoinOperation
        m_smooth = SplineFitMethodEnum.kACADSplineFit

        ' Wired here rather than with a Handles clause, so this constructor attaches the handler
        ' exactly once per dialog.
        AddHandler OKButton.Click, AddressOf OKButton_Click
    End Sub

    Private Sub PitchHelixDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Initialize control values
        CheckBoxProfile.Checked = True

        ' Assigning Text raises TextChanged when it differs from the current text, so these lines
        ' also run validation and push the values into the fields.
        tNRH.Text = "4"
        tENDP.Text = "5"
        tENDPR.Text = "1"
        tSTP.Text = "10"
        tSTPR.Text = "1"
        tNRPPR.Text = "4"

        ' Setting Checked raises CheckedChanged, which resets m_operation and m_smooth to Join and
        ' the AutoCAD fit and calls UpdateCommandStatus.
        RadioButtonJoin.Checked = True
        RadioButtonAutoCAD.Checked = True

        'disable OK Button until valid input is given
        OKButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs the helix through Inventor's change processor on the active document, which calls back
    ''' pitchHelixChangeProcessor_OnExecute.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The change definition is registered under the client id of the button's command
        ' definition, with the internal name "GeneralTools:PitchHelixChange" and the display name
        ' "Pitch Helix".
        m_pitchHelixChangeDefinition = InventorApplication.ChangeManager.Add(m_pitchHelixButton.Definition.ClientId).Add("GeneralTools:PitchHelixChange", "Pitch Helix")
        m_pitchHelixChangeProcessor = m_pitchHelixChangeDefinition.CreateChangeProcessor()
        ' The handler is attached before Execute so the callback is in place when the processor
        ' runs.
        AddHandler m_pitchHelixChangeProcessor.OnExecute, AddressOf pitchHelixChangeProcessor_OnExecute
        m_pitchHelixChangeProcessor.Execute(InventorApplication.ActiveDocument)
    End Sub

    ''' <summary>
    ''' succeeded is passed through ByRef, so the command's result is what the change processor
    ''' receives.
    ''' </summary>
    Private Sub pitchHelixChangeProcessor_OnExecute(ByVal document As _Document, ByVal context As NameValueMap, ByRef succeeded As Boolean)
        m_pitchHelixButton.m_Command.ExecuteCommand(document, context, succeeded)
    End Sub

    Private Sub CnclButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CnclButton.Click
        'Stop the command.
        m_pitchHelixButton.m_Command.StopCommand()
    End Sub

    Private Sub PitchHelixDlg_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Stop the command.
        m_pitchHelixButton.m_Command.StopCommand()
    End Sub

    ''' <summary>
    ''' Returns True only for text that Convert.ToInt32 parses to a positive value: "4" passes,
    ''' while "0" and "-3" fail, and "4.5" or "" throw and are caught as False.
    ''' </summary>
    Private Function ValidateIntInput(ByVal input As String) As Boolean
        Try
            Dim intVal As Integer
            intVal = Convert.ToInt32(input)

            If intVal <= 0 Then
                ValidateIntInput = False
            Else
                ValidateIntInput = True
            End If
        Catch ex As Exception
            ValidateIntInput = False
        End Try
    End Function

    ''' <summary>
    ''' Parses with the current culture's number format: "0.5" passes, while "0" and "-1" fail, and
    ''' "abc" throws and is caught as False.
    ''' </summary>
    Private Function ValidateFloatInput(ByVal input As String) As Boolean
        Try
            Dim sVal As Single
            sVal = Convert.ToSingle(input)

            If sVal <= 0 Then
                ValidateFloatInput = False
            Else
                ValidateFloatInput = True
            End If
        Catch ex As Exception
            ValidateFloatInput = False
        End Try
    End Function

    ''' <summary>
    ''' Uses red fore color as the invalid flag set by the TextChanged handlers; a box that has
    ''' never failed validation keeps its original color and counts as valid.
    ''' </summary>
    Public Function AllParametersAreValid() As Boolean
        AllParametersAreValid = Not tENDPR.ForeColor.Equals(Color.Red) And
           Not tENDP.ForeColor.Equals(Color.Red) And
           Not tSTPR.ForeColor.Equals(Color.Red) And
           Not tSTP.ForeColor.Equals(Color.Red) And
           Not tNRH.ForeColor.Equals(Color.Red) And
           Not tNRPPR.ForeColor.Equals(Color.Red)
    End Function

    ''' <summary>
    ''' Every TextChanged handler follows this pattern. On failure the field keeps its previous
    ''' value and only OK is disabled; on success OK is not re-enabled here.
    ''' </summary>
    Private Sub tENDPR_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tENDPR.TextChanged
        If ValidateFloatInput(tENDPR.Text) = False Then
            tENDPR.ForeColor = Color.Red
            OKButton.Enabled = False
        Else
            tENDPR.ForeColor = Color.Black
            m_endPitchRev = tENDPR.Text

            m_pitchHelixButton.m_Command.UpdateCommandStatus()
        End If
    End Sub

    Private Sub tENDP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tENDP.TextChanged
        If ValidateFloatInput(tENDP.Text) = False Then
            tENDP.ForeColor = Color.Red
            OKButton.Enabled = False
        Else
            tENDP.ForeColor = Color.Black
            m_endPitch = tENDP.Text

            m_pitchHelixButton.m_Command.UpdateCommandStatus()
        End If
    End Sub

    Private Sub tSTPR_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tSTPR.TextChanged
        If ValidateFloatInput(tSTPR.Text) = False Then
            tSTPR.ForeColor = Color.Red
            OKButton.Enabled = False
        Else
            tSTPR.ForeColor = Color.Black
            m_startPitchRev = tSTPR.Text

            m_pitchHelixButton.m_Command.UpdateCommandStatus()
        End If
    End Sub

    Private Sub tSTP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tSTP.TextChanged
        If ValidateFloatInput(tSTP.Text) = False Then
            tSTP.ForeColor = Color.Red
            OKButton.Enabled = False
        Else
            tSTP.ForeColor = Color.Black
            m_startPitch = tSTP.Text

            m_pitchHelixButton.m_Command.UpdateCommandStatus()
        End If
    End Sub

    ''' <summary>
    ''' This box feeds m_transitionPitchRev and uses float validation, so fractional counts such as
    ''' "2.5" are accepted.
    ''' </summary>
    Private Sub tNRH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tNRH.TextChanged
        If ValidateFloatInput(tNRH.Text) = False Then
            tNRH.ForeColor = Color.Red
            OKButton.Enabled = False
        Else
            tNRH.ForeColor = Color.Black
            m_transitionPitchRev = tNRH.Text

            m_pitchHelixButton.m_Command.UpdateCommandStatus()
        End If
    End Sub

    ''' <summary>
    ''' Points per revolution is the only integer-checked box: "4" is accepted, "4.5" is rejected.
    ''' </summary>
    Private Sub tNRPPR_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tNRPPR.TextChanged
        If ValidateIntInput(tNRPPR.Text) = False Then
            tNRPPR.ForeColor = Color.Red
            OKButton.Enabled = False
        Else
            tNRPPR.ForeColor = Color.Black
            m_NumberPtPerRev = tNRPPR.Text

            m_pitchHelixButton.m_Command.UpdateCommandStatus()
        End If
    End Sub

    ''' <summary>
    ''' The button caption is the only record of the direction. Any caption other than the (+) one
    ''' becomes (+).
    ''' </summary>
    Private Sub FlipDirectionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlipDirectionButton.Click
        If FlipDirectionButton.Text = "Flip direction (+)" Then
            FlipDirectionButton.Text = "Flip direction (-)"
        Else
            FlipDirectionButton.Text = "Flip direction (+)"
        End If

        m_pitchHelixButton.m_Command.UpdateCommandStatus()
    End Sub

    ''' <summary>
    ''' The radio handlers ignore Checked, so each runs when its button is unchecked as well as when
    ''' it is checked. One change of selection therefore calls UpdateCommandStatus twice.
    ''' </summary>
    Private Sub RadioButtonCut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonCut.CheckedChanged
        m_operation = PartFeatureOperationEnum.kCutOperation
        m_pitchHelixButton.m_Command.UpdateCommandStatus()
    End Sub

    Private Sub RadioButtonJoin_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonJoin.CheckedChanged
        m_operation = PartFeatureOperationEnum.kJoinOperation
        m_pitchHelixButton.m_Command.UpdateCommandStatus()
    End Sub

    Private Sub RadioButtonIntersect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonIntersect.CheckedChanged
        m_operation = PartFeatureOperationEnum.kIntersectOperation
        m_pitchHelixButton.m_Command.UpdateCommandStatus()
    End Sub

    ''' <summary>
    ''' Same handler pattern as the operation buttons, applied to the spline fit method.
    ''' </summary>
    Private Sub RadioButtonAutoCAD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonAutoCAD.CheckedChanged
        m_smooth = SplineFitMethodEnum.kACADSplineFit
        m_pitchHelixButton.m_Command.UpdateCommandStatus()
    End Sub

    Private Sub RadioButtonSmooth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonSmooth.CheckedChanged
        m_smooth = SplineFitMethodEnum.kSmoothSplineFit
        m_pitchHelixButton.m_Command.UpdateCommandStatus()
    End Sub

    Private Sub RadioButtonSweet_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonSweet.CheckedChanged
        m_smooth = SplineFitMethodEnum.kSweetSplineFit
        m_pitchHelixButton.m_Command.UpdateCommandStatus()
    End Sub

    ''' <summary>
    ''' Escape is character code 27, which equals the numeric value of Keys.Escape, so the
    ''' comparison matches the Escape key.
    ''' </summary>
    Private Sub PitchHelixDlg_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        'Get the keyboard events, particularly <ESC>
        If Convert.ToInt32(e.KeyChar) = Keys.Escape Then
            'Stop the command.
            m_pitchHelixButton.m_Command.StopCommand()
        End If
    End Sub

    ''' <summary>
    ''' Forcing this box on and the axis box off makes the pair act like radio buttons. Clicking an
    ''' already checked box leaves it checked.
    ''' </summary>
    Private Sub CheckBoxProfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxProfile.Click
        'Set the interaction mode
        CheckBoxAxis.Checked = False
        CheckBoxProfile.Checked = True

        ' Always True after the line above. Disabling then enabling the interaction restarts it,
        ' so the command picks up the newly selected mode.
        If CheckBoxProfile.Checked = True Then
            'Set the interaction mode
            m_pitchHelixButton.m_Command.DisableInteraction()
            m_pitchHelixButton.m_Command.EnableInteraction()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the profile handler, selecting axis mode instead.
    ''' </summary>
    Private Sub CheckBoxAxis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAxis.Click
        'Set the interaction mode
        CheckBoxProfile.Checked = False
        CheckBoxAxis.Checked = True

        If CheckBoxAxis.Checked = True Then
            'Set the interaction mode
            m_pitchHelixButton.m_Command.DisableInteraction()
            m_pitchHelixButton.m_Command.EnableInteraction()
        End If
    End Sub
End Class
