Partial Class frmIgp2Pov
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnConvert As System.Windows.Forms.Button
    Friend WithEvents btnRender As System.Windows.Forms.Button
    Friend WithEvents txtFileIn As System.Windows.Forms.TextBox
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents txtWireDia As System.Windows.Forms.TextBox
    Friend WithEvents txtRingID As System.Windows.Forms.TextBox
    Friend WithEvents lblFileIn As System.Windows.Forms.Label
    Friend WithEvents txtAspectRatio As System.Windows.Forms.TextBox
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpRingParams = New System.Windows.Forms.GroupBox
        Me.optWireDia = New System.Windows.Forms.RadioButton
        Me.cboWireDiaUnit = New System.Windows.Forms.ComboBox
        Me.txtWireDia = New System.Windows.Forms.TextBox
        Me.txtRingID = New System.Windows.Forms.TextBox
        Me.txtAspectRatio = New System.Windows.Forms.TextBox
        Me.cboRingIDUnit = New System.Windows.Forms.ComboBox
        Me.optRingID = New System.Windows.Forms.RadioButton
        Me.optAspectRatio = New System.Windows.Forms.RadioButton
        Me.grpStretch = New System.Windows.Forms.GroupBox
        Me.optRightWay = New System.Windows.Forms.RadioButton
        Me.optWrongWay = New System.Windows.Forms.RadioButton
        Me.optHalfStretch = New System.Windows.Forms.RadioButton
        Me.lblFileIn = New System.Windows.Forms.Label
        Me.txtFileIn = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnConvert = New System.Windows.Forms.Button
        Me.btnRender = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.ofd = New System.Windows.Forms.OpenFileDialog
        Me.txtFileOut = New System.Windows.Forms.TextBox
        Me.lblFileOut = New System.Windows.Forms.Label
        Me.grpRingParams.SuspendLayout()
        Me.grpStretch.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpRingParams
        '
        Me.grpRingParams.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpRingParams.Controls.Add(Me.optWireDia)
        Me.grpRingParams.Controls.Add(Me.cboWireDiaUnit)
        Me.grpRingParams.Controls.Add(Me.txtWireDia)
        Me.grpRingParams.Controls.Add(Me.txtRingID)
        Me.grpRingParams.Controls.Add(Me.txtAspectRatio)
        Me.grpRingParams.Controls.Add(Me.cboRingIDUnit)
        Me.grpRingParams.Controls.Add(Me.optRingID)
        Me.grpRingParams.Controls.Add(Me.optAspectRatio)
        Me.grpRingParams.Location = New System.Drawing.Point(8, 64)
        Me.grpRingParams.Name = "grpRingParams"
        Me.grpRingParams.Size = New System.Drawing.Size(272, 90)
        Me.grpRingParams.TabIndex = 5
        Me.grpRingParams.TabStop = False
        Me.grpRingParams.Text = "Ring Parameters"
        '
        'optWireDia
        '
        Me.optWireDia.Location = New System.Drawing.Point(8, 18)
        Me.optWireDia.Name = "optWireDia"
        Me.optWireDia.Size = New System.Drawing.Size(104, 16)
        Me.optWireDia.TabIndex = 0
        Me.optWireDia.Text = "Wire &Diameter"
        '
        'cboWireDiaUnit
        '
        Me.cboWireDiaUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboWireDiaUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWireDiaUnit.Location = New System.Drawing.Point(218, 16)
        Me.cboWireDiaUnit.Name = "cboWireDiaUnit"
        Me.cboWireDiaUnit.Size = New System.Drawing.Size(48, 21)
        Me.cboWireDiaUnit.TabIndex = 2
        '
        'txtWireDia
        '
        Me.txtWireDia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWireDia.Location = New System.Drawing.Point(112, 16)
        Me.txtWireDia.Name = "txtWireDia"
        Me.txtWireDia.Size = New System.Drawing.Size(104, 20)
        Me.txtWireDia.TabIndex = 1
        Me.txtWireDia.Text = ""
        Me.txtWireDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRingID
        '
        Me.txtRingID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRingID.Location = New System.Drawing.Point(112, 40)
        Me.txtRingID.Name = "txtRingID"
        Me.txtRingID.Size = New System.Drawing.Size(104, 20)
        Me.txtRingID.TabIndex = 4
        Me.txtRingID.Text = ""
        Me.txtRingID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAspectRatio
        '
        Me.txtAspectRatio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAspectRatio.Enabled = False
        Me.txtAspectRatio.Location = New System.Drawing.Point(112, 64)
        Me.txtAspectRatio.Name = "txtAspectRatio"
        Me.txtAspectRatio.Size = New System.Drawing.Size(104, 20)
        Me.txtAspectRatio.TabIndex = 7
        Me.txtAspectRatio.Text = ""
        Me.txtAspectRatio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboRingIDUnit
        '
        Me.cboRingIDUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRingIDUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRingIDUnit.Location = New System.Drawing.Point(218, 40)
        Me.cboRingIDUnit.Name = "cboRingIDUnit"
        Me.cboRingIDUnit.Size = New System.Drawing.Size(48, 21)
        Me.cboRingIDUnit.TabIndex = 5
        '
        'optRingID
        '
        Me.optRingID.Location = New System.Drawing.Point(8, 42)
        Me.optRingID.Name = "optRingID"
        Me.optRingID.Size = New System.Drawing.Size(104, 16)
        Me.optRingID.TabIndex = 3
        Me.optRingID.Text = "Ring &I.D."
        '
        'optAspectRatio
        '
        Me.optAspectRatio.Checked = True
        Me.optAspectRatio.Enabled = False
        Me.optAspectRatio.Location = New System.Drawing.Point(8, 66)
        Me.optAspectRatio.Name = "optAspectRatio"
        Me.optAspectRatio.Size = New System.Drawing.Size(104, 16)
        Me.optAspectRatio.TabIndex = 6
        Me.optAspectRatio.TabStop = True
        Me.optAspectRatio.Text = "&Aspect Ratio"
        '
        'grpStretch
        '
        Me.grpStretch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpStretch.Controls.Add(Me.optRightWay)
        Me.grpStretch.Controls.Add(Me.optWrongWay)
        Me.grpStretch.Controls.Add(Me.optHalfStretch)
        Me.grpStretch.Location = New System.Drawing.Point(288, 64)
        Me.grpStretch.Name = "grpStretch"
        Me.grpStretch.Size = New System.Drawing.Size(112, 90)
        Me.grpStretch.TabIndex = 6
        Me.grpStretch.TabStop = False
        Me.grpStretch.Text = "Stretch"
        '
        'optRightWay
        '
        Me.optRightWay.Location = New System.Drawing.Point(8, 42)
        Me.optRightWay.Name = "optRightWay"
        Me.optRightWay.Size = New System.Drawing.Size(96, 16)
        Me.optRightWay.TabIndex = 1
        Me.optRightWay.Text = """&Right"" way"
        '
        'optWrongWay
        '
        Me.optWrongWay.Location = New System.Drawing.Point(8, 66)
        Me.optWrongWay.Name = "optWrongWay"
        Me.optWrongWay.Size = New System.Drawing.Size(96, 16)
        Me.optWrongWay.TabIndex = 2
        Me.optWrongWay.Text = """&Wrong"" way"
        '
        'optHalfStretch
        '
        Me.optHalfStretch.Checked = True
        Me.optHalfStretch.Location = New System.Drawing.Point(8, 18)
        Me.optHalfStretch.Name = "optHalfStretch"
        Me.optHalfStretch.Size = New System.Drawing.Size(96, 16)
        Me.optHalfStretch.TabIndex = 0
        Me.optHalfStretch.TabStop = True
        Me.optHalfStretch.Text = "&Half stretch"
        '
        'lblFileIn
        '
        Me.lblFileIn.Location = New System.Drawing.Point(8, 11)
        Me.lblFileIn.Name = "lblFileIn"
        Me.lblFileIn.Size = New System.Drawing.Size(48, 16)
        Me.lblFileIn.TabIndex = 0
        Me.lblFileIn.Text = "&File In:"
        '
        'txtFileIn
        '
        Me.txtFileIn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileIn.Location = New System.Drawing.Point(56, 8)
        Me.txtFileIn.Name = "txtFileIn"
        Me.txtFileIn.Size = New System.Drawing.Size(264, 20)
        Me.txtFileIn.TabIndex = 1
        Me.txtFileIn.Text = ""
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(328, 6)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(72, 24)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "&Browse..."
        '
        'btnConvert
        '
        Me.btnConvert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnConvert.Location = New System.Drawing.Point(8, 164)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(104, 24)
        Me.btnConvert.TabIndex = 7
        Me.btnConvert.Text = "&Create POV File"
        '
        'btnRender
        '
        Me.btnRender.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRender.Location = New System.Drawing.Point(120, 164)
        Me.btnRender.Name = "btnRender"
        Me.btnRender.Size = New System.Drawing.Size(72, 24)
        Me.btnRender.TabIndex = 8
        Me.btnRender.Text = "&Render"
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Location = New System.Drawing.Point(328, 164)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(72, 24)
        Me.btnExit.TabIndex = 9
        Me.btnExit.Text = "E&xit"
        '
        'txtFileOut
        '
        Me.txtFileOut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileOut.Location = New System.Drawing.Point(56, 36)
        Me.txtFileOut.Name = "txtFileOut"
        Me.txtFileOut.Size = New System.Drawing.Size(264, 20)
        Me.txtFileOut.TabIndex = 4
        Me.txtFileOut.Text = ""
        '
        'lblFileOut
        '
        Me.lblFileOut.Location = New System.Drawing.Point(8, 39)
        Me.lblFileOut.Name = "lblFileOut"
        Me.lblFileOut.Size = New System.Drawing.Size(48, 16)
        Me.lblFileOut.TabIndex = 3
        Me.lblFileOut.Text = "File &Out:"
        '
        'frmIgp2Pov
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnExit
        Me.ClientSize = New System.Drawing.Size(408, 193)
        Me.Controls.Add(Me.txtFileOut)
        Me.Controls.Add(Me.lblFileOut)
        Me.Controls.Add(Me.txtFileIn)
        Me.Controls.Add(Me.lblFileIn)
        Me.Controls.Add(Me.grpStretch)
        Me.Controls.Add(Me.grpRingParams)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.btnConvert)
        Me.Controls.Add(Me.btnRender)
        Me.Controls.Add(Me.btnExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmIgp2Pov"
        Me.Text = "IGP2POV - European 4-1 Only"
        Me.grpRingParams.ResumeLayout(False)
        Me.grpStretch.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents optHalfStretch As System.Windows.Forms.RadioButton
    Friend WithEvents optWrongWay As System.Windows.Forms.RadioButton
    Friend WithEvents grpStretch As System.Windows.Forms.GroupBox
    Friend WithEvents grpRingParams As System.Windows.Forms.GroupBox
    Friend WithEvents lblFileOut As System.Windows.Forms.Label
    Friend WithEvents txtFileOut As System.Windows.Forms.TextBox
    Friend WithEvents optRightWay As System.Windows.Forms.RadioButton
    Friend WithEvents cboWireDiaUnit As System.Windows.Forms.ComboBox
    Friend WithEvents cboRingIDUnit As System.Windows.Forms.ComboBox
    Friend WithEvents optWireDia As System.Windows.Forms.RadioButton
    Friend WithEvents optRingID As System.Windows.Forms.RadioButton
    Friend WithEvents optAspectRatio As System.Windows.Forms.RadioButton
End Class
