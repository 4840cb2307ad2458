<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PitchHelixDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PitchHelixDlg))
        Me.GroupBoxSmooth = New System.Windows.Forms.GroupBox()
        Me.RadioButtonSweet = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSmooth = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAutoCAD = New System.Windows.Forms.RadioButton()
        Me.FlipDirectionButton = New System.Windows.Forms.Button()
        Me.GroupBoxBoolean = New System.Windows.Forms.GroupBox()
        Me.RadioButtonIntersect = New System.Windows.Forms.RadioButton()
        Me.RadioButtonJoin = New System.Windows.Forms.RadioButton()
        Me.RadioButtonCut = New System.Windows.Forms.RadioButton()
        Me.tNRPPR = New System.Windows.Forms.TextBox()
        Me.tNRH = New System.Windows.Forms.TextBox()
        Me.tDIAM = New System.Windows.Forms.TextBox()
        Me.tSTP = New System.Windows.Forms.TextBox()
        Me.tSTPR = New System.Windows.Forms.TextBox()
        Me.tENDP = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tENDPR = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CnclButton = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CheckBoxProfile = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CheckBoxAxis = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBoxSmooth.SuspendLayout()
        Me.GroupBoxBoolean.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxSmooth
        '
        Me.GroupBoxSmooth.Controls.Add(Me.RadioButtonSweet)
        Me.GroupBoxSmooth.Controls.Add(Me.RadioButtonSmooth)
        Me.GroupBoxSmooth.Controls.Add(Me.RadioButtonAutoCAD)
        Me.GroupBoxSmooth.Location = New System.Drawing.Point(205, 195)
        Me.GroupBoxSmooth.Name = "GroupBoxSmooth"
        Me.GroupBoxSmooth.Size = New System.Drawing.Size(209, 86)
        Me.GroupBoxSmooth.TabIndex = 43
        Me.GroupBoxSmooth.TabStop = False
        Me.GroupBoxSmooth.Text = "Profile smoothness control"
        '
        'RadioButtonSweet
        '
        Me.RadioButtonSweet.AutoSize = True
        Me.RadioButtonSweet.Location = New System.Drawing.Point(8, 63)
        Me.RadioButtonSweet.Name = "RadioButtonSweet"
        Me.RadioButtonSweet.Size = New System.Drawing.Size(55, 17)
        Me.RadioButtonSweet.TabIndex = 2
        Me.RadioButtonSweet.Text = "Sweet"
        Me.RadioButtonSweet.UseVisualStyleBackColor = True
        '
        'RadioButtonSmooth
        '
        Me.RadioButtonSmooth.AutoSize = True
        Me.RadioButtonSmooth.Location = New System.Drawing.Point(8, 42)
        Me.RadioButtonSmooth.Name = "RadioButtonSmooth"
        Me.RadioButtonSmooth.Size = New System.Drawing.Size(61, 17)
        Me.RadioButtonSmooth.TabIndex = 1
        Me.RadioButtonSmooth.TabStop = True
        Me.RadioButtonSmooth.Text = "Smooth"
        Me.RadioButtonSmooth.UseVisualStyleBackColor = True
        '
        'RadioButtonAutoCAD
        '
        Me.RadioButtonAutoCAD.AutoSize = True
        Me.RadioButtonAutoCAD.Location = New System.Drawing.Point(8, 19)
        Me.RadioButtonAutoCAD.Name = "RadioButtonAutoCAD"
        Me.RadioButtonAutoCAD.Size = New System.Drawing.Size(69, 17)
        Me.RadioButtonAutoCAD.TabIndex = 0
        Me.RadioButtonAutoCAD.TabStop = True
        Me.RadioButtonAutoCAD.Text = "AutoCAD"
        Me.RadioButtonAutoCAD.UseVisualStyleBackColor = True
        '
        'FlipDirectionButton
        '
        Me.FlipDirectionButton.Location = New System.Drawing.Point(306, 14)
        Me.FlipDirectionButton.Name = "FlipDirectionButton"
        Me.FlipDirectionButton.Size = New System.Drawing.Size(97, 36)
        Me.FlipDirectionButton.TabIndex = 42
        Me.FlipDirectionButton.Text = "Flip direction (+)"
        Me.FlipDirectionButton.UseVisualStyleBackColor = True
        '
        'GroupBoxBoolean
        '
        Me.GroupBoxBoolean.Controls.Add(Me.RadioButtonIntersect)
        Me.GroupBoxBoolean.Controls.Add(Me.RadioButtonJoin)
        Me.GroupBoxBoolean.Controls.Add(Me.RadioButtonCut)
        Me.GroupBoxBoolean.Location = New System.Drawing.Point(10, 193)
        Me.GroupBoxBoolean.Name = "GroupBoxBoolean"
        Me.GroupBoxBoolean.Size = New System.Drawing.Size(179, 89)
        Me.GroupBoxBoolean.TabIndex = 41
        Me.GroupBoxBoolean.TabStop = False
        Me.GroupBoxBoolean.Text = "Boolean operation"
        '
        'RadioButtonIntersect
        '
        Me.RadioButtonIntersect.AutoSize = True
        Me.RadioButtonIntersect.Location = New System.Drawing.Point(10, 67)
        Me.RadioButtonIntersect.Name = "RadioButtonIntersect"
        Me.RadioButtonIntersect.Size = New System.Drawing.Size(66, 17)
        Me.RadioButtonIntersect.TabIndex = 5
        Me.RadioButtonIntersect.Text = "Intersect"
        Me.RadioButtonIntersect.UseVisualStyleBackColor = True
        '
        'RadioButtonJoin
        '
        Me.RadioButtonJoin.AutoSize = True
        Me.RadioButtonJoin.Location = New System.Drawing.Point(10, 45)
        Me.RadioButtonJoin.Name = "RadioButtonJoin"
        Me.RadioButtonJoin.Size = New System.Drawing.Size(44, 17)
        Me.RadioButtonJoin.TabIndex = 4
        Me.RadioButtonJoin.TabStop = True
        Me.RadioButtonJoin.Text = "Join"
        Me.RadioButtonJoin.UseVisualStyleBackColor = True
        '
        'RadioButtonCut
        '
        Me.RadioButtonCut.AutoSize = True
        Me.RadioButtonCut.Location = New System.Drawing.Point(10, 22)
        Me.RadioButtonCut.Name = "RadioButtonCut"
        Me.RadioButtonCut.Size = New System.Drawing.Size(41, 17)
        Me.RadioButtonCut.TabIndex = 3
        Me.RadioButtonCut.Text = "Cut"
        Me.RadioButtonCut.UseVisualStyleBackColor = True
        '
        'tNRPPR
        '
        Me.tNRPPR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tNRPPR.Location = New System.Drawing.Point(345, 154)
        Me.tNRPPR.Name = "tNRPPR"
        Me.tNRPPR.Size = New System.Drawing.Size(58, 20)
        Me.tNRPPR.TabIndex = 40
        '
        'tNRH
        '
        Me.tNRH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tNRH.Location = New System.Drawing.Point(112, 157)
        Me.tNRH.Name = "tNRH"
        Me.tNRH.Size = New System.Drawing.Size(58, 20)
        Me.tNRH.TabIndex = 39
        '
        'tDIAM
        '
        Me.tDIAM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tDIAM.Enabled = False
        Me.tDIAM.Location = New System.Drawing.Point(112, 128)
        Me.tDIAM.Name = "tDIAM"
        Me.tDIAM.Size = New System.Drawing.Size(94, 20)
        Me.tDIAM.TabIndex = 38
        '
        'tSTP
        '
        Me.tSTP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tSTP.Location = New System.Drawing.Point(345, 94)
        Me.tSTP.Name = "tSTP"
        Me.tSTP.Size = New System.Drawing.Size(58, 20)
        Me.tSTP.TabIndex = 37
        '
        'tSTPR
        '
        Me.tSTPR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tSTPR.Location = New System.Drawing.Point(112, 101)
        Me.tSTPR.Name = "tSTPR"
        Me.tSTPR.Size = New System.Drawing.Size(58, 20)
        Me.tSTPR.TabIndex = 36
        '
        'tENDP
        '
        Me.tENDP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tENDP.Location = New System.Drawing.Point(345, 67)
        Me.tENDP.Name = "tENDP"
        Me.tENDP.Size = New System.Drawing.Size(58, 20)
        Me.tENDP.TabIndex = 35
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(210, 157)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(123, 13)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Number of points per rev"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 157)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 13)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Number of rev helix"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "Diameter Helix"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(210, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "Start Pitch"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Start Pitch Rev"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(210, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "End Pitch"
        '
        'tENDPR
        '
        Me.tENDPR.BackColor = System.Drawing.Color.White
        Me.tENDPR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tENDPR.Location = New System.Drawing.Point(112, 71)
        Me.tENDPR.Name = "tENDPR"
        Me.tENDPR.Size = New System.Drawing.Size(58, 20)
        Me.tENDPR.TabIndex = 28
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "End Pitch Rev"
        '
        'CnclButton
        '
        Me.CnclButton.Location = New System.Drawing.Point(306, 307)
        Me.CnclButton.Name = "CnclButton"
        Me.CnclButton.Size = New System.Drawing.Size(75, 23)
        Me.CnclButton.TabIndex = 25
        Me.CnclButton.Text = "Cancel"
        Me.CnclButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(188, 307)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 24
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CheckBoxProfile
        '
        Me.CheckBoxProfile.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBoxProfile.AutoSize = True
        Me.CheckBoxProfile.Image = CType(resources.GetObject("CheckBoxProfile.Image"), System.Drawing.Image)
        Me.CheckBoxProfile.Location = New System.Drawing.Point(12, 14)
        Me.CheckBoxProfile.Name = "CheckBoxProfile"
        Me.CheckBoxProfile.Size = New System.Drawing.Size(38, 38)
        Me.CheckBoxProfile.TabIndex = 44
        Me.CheckBoxProfile.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(56, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 13)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "Profile"
        '
        'CheckBoxAxis
        '
        Me.CheckBoxAxis.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBoxAxis.AutoSize = True
        Me.CheckBoxAxis.Image = CType(My.Resources.Resources.iconSelect, System.Drawing.Image)
        Me.CheckBoxAxis.Location = New System.Drawing.Point(132, 14)
        Me.CheckBoxAxis.Name = "CheckBoxAxis"
        Me.CheckBoxAxis.Size = New System.Drawing.Size(38, 38)
        Me.CheckBoxAxis.TabIndex = 46
        Me.CheckBoxAxis.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(185, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(26, 13)
        Me.Label9.TabIndex = 47
        Me.Label9.Text = "Axis"
        '
        'PitchHelixDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 359)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CheckBoxAxis)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.CheckBoxProfile)
        Me.Controls.Add(Me.GroupBoxSmooth)
        Me.Controls.Add(Me.FlipDirectionButton)
        Me.Controls.Add(Me.GroupBoxBoolean)
        Me.Controls.Add(Me.tNRPPR)
        Me.Controls.Add(Me.tNRH)
        Me.Controls.Add(Me.tDIAM)
        Me.Controls.Add(Me.tSTP)
        Me.Controls.Add(Me.tSTPR)
        Me.Controls.Add(Me.tENDP)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tENDPR)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CnclButton)
        Me.Controls.Add(Me.OKButton)
        Me.Name = "PitchHelixDlg"
        Me.Text = "Variable pitch thread"
        Me.GroupBoxSmooth.ResumeLayout(False)
        Me.GroupBoxSmooth.PerformLayout()
        Me.GroupBoxBoolean.ResumeLayout(False)
        Me.GroupBoxBoolean.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBoxSmooth As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonSweet As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSmooth As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAutoCAD As System.Windows.Forms.RadioButton
    Friend WithEvents FlipDirectionButton As System.Windows.Forms.Button
    Friend WithEvents GroupBoxBoolean As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonIntersect As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonJoin As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonCut As System.Windows.Forms.RadioButton
    Friend WithEvents tNRPPR As System.Windows.Forms.TextBox
    Friend WithEvents tNRH As System.Windows.Forms.TextBox
    Public WithEvents tDIAM As System.Windows.Forms.TextBox
    Friend WithEvents tSTP As System.Windows.Forms.TextBox
    Friend WithEvents tSTPR As System.Windows.Forms.TextBox
    Friend WithEvents tENDP As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tENDPR As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CnclButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CheckBoxProfile As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAxis As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
