<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgOptions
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.btnDefaults = New System.Windows.Forms.Button()
        Me.grpComments = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.optBefore = New System.Windows.Forms.RadioButton()
        Me.optAfter = New System.Windows.Forms.RadioButton()
        Me.optGlobal = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkHideEmpty = New System.Windows.Forms.CheckBox()
        Me.chkNoJs = New System.Windows.Forms.CheckBox()
        Me.grpFormat = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkNoBoilerplate = New System.Windows.Forms.CheckBox()
        Me.txtMaxsubs = New System.Windows.Forms.TextBox()
        Me.chkExitURL = New System.Windows.Forms.CheckBox()
        Me.txtExitURL = New System.Windows.Forms.TextBox()
        Me.txtExitText = New System.Windows.Forms.TextBox()
        Me.grpExitLink = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpComments.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.grpFormat.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.grpExitLink.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(361, 304)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'btnDefaults
        '
        Me.btnDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDefaults.AutoSize = True
        Me.btnDefaults.Location = New System.Drawing.Point(12, 307)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(78, 23)
        Me.btnDefaults.TabIndex = 4
        Me.btnDefaults.Text = "Use Defaults"
        Me.btnDefaults.UseVisualStyleBackColor = True
        '
        'grpComments
        '
        Me.grpComments.Controls.Add(Me.FlowLayoutPanel1)
        Me.grpComments.Location = New System.Drawing.Point(15, 12)
        Me.grpComments.Name = "grpComments"
        Me.grpComments.Size = New System.Drawing.Size(215, 147)
        Me.grpComments.TabIndex = 1
        Me.grpComments.TabStop = False
        Me.grpComments.Text = "Comments in Frame Output"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.optBefore)
        Me.FlowLayoutPanel1.Controls.Add(Me.optAfter)
        Me.FlowLayoutPanel1.Controls.Add(Me.optGlobal)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label3)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(209, 128)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'optBefore
        '
        Me.optBefore.AutoSize = True
        Me.optBefore.Location = New System.Drawing.Point(3, 3)
        Me.optBefore.Name = "optBefore"
        Me.optBefore.Size = New System.Drawing.Size(155, 17)
        Me.optBefore.TabIndex = 0
        Me.optBefore.TabStop = True
        Me.optBefore.Text = "Appear &before the definition"
        Me.optBefore.UseVisualStyleBackColor = True
        '
        'optAfter
        '
        Me.optAfter.AutoSize = True
        Me.optAfter.Location = New System.Drawing.Point(3, 26)
        Me.optAfter.Name = "optAfter"
        Me.optAfter.Size = New System.Drawing.Size(146, 17)
        Me.optAfter.TabIndex = 1
        Me.optAfter.TabStop = True
        Me.optAfter.Text = "Appear &after the definition"
        Me.optAfter.UseVisualStyleBackColor = True
        '
        'optGlobal
        '
        Me.optGlobal.AutoSize = True
        Me.optGlobal.Location = New System.Drawing.Point(3, 49)
        Me.optGlobal.Name = "optGlobal"
        Me.optGlobal.Size = New System.Drawing.Size(134, 17)
        Me.optGlobal.TabIndex = 2
        Me.optGlobal.TabStop = True
        Me.optGlobal.Text = "Are inside the definition"
        Me.optGlobal.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 79)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(196, 39)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Which comments should apply to a definition when breaking the EXPRESS into separa" & _
            "te pages"
        '
        'chkHideEmpty
        '
        Me.chkHideEmpty.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkHideEmpty.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.chkHideEmpty, 2)
        Me.chkHideEmpty.Location = New System.Drawing.Point(3, 3)
        Me.chkHideEmpty.Name = "chkHideEmpty"
        Me.chkHideEmpty.Size = New System.Drawing.Size(121, 17)
        Me.chkHideEmpty.TabIndex = 0
        Me.chkHideEmpty.Text = "Hide empty sections"
        Me.chkHideEmpty.UseVisualStyleBackColor = True
        '
        'chkNoJs
        '
        Me.chkNoJs.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkNoJs.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.chkNoJs, 2)
        Me.chkNoJs.Location = New System.Drawing.Point(3, 49)
        Me.chkNoJs.Name = "chkNoJs"
        Me.chkNoJs.Size = New System.Drawing.Size(168, 17)
        Me.chkNoJs.TabIndex = 2
        Me.chkNoJs.Text = "No JavaScript for table sorting"
        Me.chkNoJs.UseVisualStyleBackColor = True
        '
        'grpFormat
        '
        Me.grpFormat.AutoSize = True
        Me.grpFormat.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpFormat.Controls.Add(Me.TableLayoutPanel2)
        Me.grpFormat.Location = New System.Drawing.Point(250, 12)
        Me.grpFormat.Name = "grpFormat"
        Me.grpFormat.Size = New System.Drawing.Size(260, 114)
        Me.grpFormat.TabIndex = 2
        Me.grpFormat.TabStop = False
        Me.grpFormat.Text = "Format Options"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.chkNoBoilerplate, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.chkHideEmpty, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.chkNoJs, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtMaxsubs, 1, 3)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(254, 95)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(167, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Subtype list horizontal if more than"
        '
        'chkNoBoilerplate
        '
        Me.chkNoBoilerplate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkNoBoilerplate.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.chkNoBoilerplate, 2)
        Me.chkNoBoilerplate.Location = New System.Drawing.Point(3, 26)
        Me.chkNoBoilerplate.Name = "chkNoBoilerplate"
        Me.chkNoBoilerplate.Size = New System.Drawing.Size(111, 17)
        Me.chkNoBoilerplate.TabIndex = 1
        Me.chkNoBoilerplate.Text = "No boilerplate text"
        Me.chkNoBoilerplate.UseVisualStyleBackColor = True
        '
        'txtMaxsubs
        '
        Me.txtMaxsubs.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxsubs.Location = New System.Drawing.Point(176, 72)
        Me.txtMaxsubs.Name = "txtMaxsubs"
        Me.txtMaxsubs.Size = New System.Drawing.Size(75, 20)
        Me.txtMaxsubs.TabIndex = 4
        '
        'chkExitURL
        '
        Me.chkExitURL.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkExitURL.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.chkExitURL, 2)
        Me.chkExitURL.Location = New System.Drawing.Point(3, 3)
        Me.chkExitURL.Name = "chkExitURL"
        Me.chkExitURL.Size = New System.Drawing.Size(155, 17)
        Me.chkExitURL.TabIndex = 0
        Me.chkExitURL.Text = "Add an exit link to the page"
        Me.chkExitURL.UseVisualStyleBackColor = True
        '
        'txtExitURL
        '
        Me.txtExitURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExitURL.Location = New System.Drawing.Point(61, 26)
        Me.txtExitURL.Name = "txtExitURL"
        Me.txtExitURL.Size = New System.Drawing.Size(425, 20)
        Me.txtExitURL.TabIndex = 1
        '
        'txtExitText
        '
        Me.txtExitText.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExitText.Location = New System.Drawing.Point(61, 52)
        Me.txtExitText.Name = "txtExitText"
        Me.txtExitText.Size = New System.Drawing.Size(425, 20)
        Me.txtExitText.TabIndex = 2
        '
        'grpExitLink
        '
        Me.grpExitLink.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpExitLink.Controls.Add(Me.TableLayoutPanel3)
        Me.grpExitLink.Location = New System.Drawing.Point(15, 179)
        Me.grpExitLink.Name = "grpExitLink"
        Me.grpExitLink.Size = New System.Drawing.Size(495, 104)
        Me.grpExitLink.TabIndex = 3
        Me.grpExitLink.TabStop = False
        Me.grpExitLink.Text = "Exit Link"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label4, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txtExitText, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txtExitURL, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.chkExitURL, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(489, 85)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Link URL"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Link text"
        '
        'DlgOptions
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = False
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(519, 345)
        Me.Controls.Add(Me.grpExitLink)
        Me.Controls.Add(Me.grpFormat)
        Me.Controls.Add(Me.grpComments)
        Me.Controls.Add(Me.btnDefaults)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "HTML Generation Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpComments.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.grpFormat.ResumeLayout(False)
        Me.grpFormat.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.grpExitLink.ResumeLayout(False)
        Me.grpExitLink.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents grpComments As System.Windows.Forms.GroupBox
    Friend WithEvents chkHideEmpty As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoJs As System.Windows.Forms.CheckBox
    Friend WithEvents grpFormat As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtMaxsubs As System.Windows.Forms.TextBox
    Friend WithEvents chkExitURL As System.Windows.Forms.CheckBox
    Friend WithEvents txtExitURL As System.Windows.Forms.TextBox
    Friend WithEvents txtExitText As System.Windows.Forms.TextBox
    Friend WithEvents grpExitLink As System.Windows.Forms.GroupBox
    Friend WithEvents chkNoBoilerplate As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents optBefore As System.Windows.Forms.RadioButton
    Friend WithEvents optAfter As System.Windows.Forms.RadioButton
    Friend WithEvents optGlobal As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
