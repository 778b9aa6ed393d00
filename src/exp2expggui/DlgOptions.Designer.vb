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
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btnDefaults As System.Windows.Forms.Button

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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRefStart = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbLineBreak = New System.Windows.Forms.ComboBox()
        Me.chkCutToPage = New System.Windows.Forms.CheckBox()
        Me.chkFulltree = New System.Windows.Forms.CheckBox()
        Me.chkDiagonals = New System.Windows.Forms.CheckBox()
        Me.chkDirect = New System.Windows.Forms.CheckBox()
        Me.chkLandscape = New System.Windows.Forms.CheckBox()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.lblFontName = New System.Windows.Forms.Label()
        Me.grpFont = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtFontSample = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbPage = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.grpFont.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(258, 291)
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
        Me.btnDefaults.Location = New System.Drawing.Point(12, 294)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(78, 23)
        Me.btnDefaults.TabIndex = 4
        Me.btnDefaults.Text = "Use Defaults"
        Me.btnDefaults.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.AutoSize = True
        Me.GroupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel3)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(262, 164)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Layout"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtRefStart, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cbLineBreak, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.chkCutToPage, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.chkFulltree, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.chkDiagonals, 0, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.chkDirect, 0, 4)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 6
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(256, 145)
        Me.TableLayoutPanel3.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Start references at:"
        '
        'txtRefStart
        '
        Me.txtRefStart.Location = New System.Drawing.Point(108, 30)
        Me.txtRefStart.Name = "txtRefStart"
        Me.txtRefStart.Size = New System.Drawing.Size(68, 20)
        Me.txtRefStart.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Break diagram lines"
        '
        'cbLineBreak
        '
        Me.cbLineBreak.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbLineBreak.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLineBreak.FormattingEnabled = True
        Me.cbLineBreak.Location = New System.Drawing.Point(108, 3)
        Me.cbLineBreak.Name = "cbLineBreak"
        Me.cbLineBreak.Size = New System.Drawing.Size(145, 21)
        Me.cbLineBreak.TabIndex = 0
        '
        'chkCutToPage
        '
        Me.chkCutToPage.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkCutToPage.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.chkCutToPage, 2)
        Me.chkCutToPage.Location = New System.Drawing.Point(3, 56)
        Me.chkCutToPage.Name = "chkCutToPage"
        Me.chkCutToPage.Size = New System.Drawing.Size(157, 17)
        Me.chkCutToPage.TabIndex = 2
        Me.chkCutToPage.Text = "No boxes at page boundary"
        Me.chkCutToPage.UseVisualStyleBackColor = True
        '
        'chkFulltree
        '
        Me.chkFulltree.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkFulltree.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.chkFulltree, 2)
        Me.chkFulltree.Location = New System.Drawing.Point(3, 79)
        Me.chkFulltree.Name = "chkFulltree"
        Me.chkFulltree.Size = New System.Drawing.Size(184, 17)
        Me.chkFulltree.TabIndex = 3
        Me.chkFulltree.Text = "Do not break up inheritance trees"
        Me.chkFulltree.UseVisualStyleBackColor = True
        '
        'chkDiagonals
        '
        Me.chkDiagonals.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkDiagonals.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.chkDiagonals, 2)
        Me.chkDiagonals.Location = New System.Drawing.Point(3, 125)
        Me.chkDiagonals.Name = "chkDiagonals"
        Me.chkDiagonals.Size = New System.Drawing.Size(118, 17)
        Me.chkDiagonals.TabIndex = 5
        Me.chkDiagonals.Text = "Allow diagonal lines"
        Me.chkDiagonals.UseVisualStyleBackColor = True
        '
        'chkDirect
        '
        Me.chkDirect.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkDirect.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.chkDirect, 2)
        Me.chkDirect.Location = New System.Drawing.Point(3, 102)
        Me.chkDirect.Name = "chkDirect"
        Me.chkDirect.Size = New System.Drawing.Size(209, 17)
        Me.chkDirect.TabIndex = 4
        Me.chkDirect.Text = "Direct links for inter-schema references"
        Me.chkDirect.UseVisualStyleBackColor = True
        '
        'chkLandscape
        '
        Me.chkLandscape.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkLandscape.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.chkLandscape, 2)
        Me.chkLandscape.Location = New System.Drawing.Point(3, 82)
        Me.chkLandscape.Name = "chkLandscape"
        Me.chkLandscape.Size = New System.Drawing.Size(79, 17)
        Me.chkLandscape.TabIndex = 3
        Me.chkLandscape.Text = "Landscape"
        Me.chkLandscape.UseVisualStyleBackColor = True
        '
        'btnFont
        '
        Me.btnFont.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnFont.AutoSize = True
        Me.btnFont.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnFont.Location = New System.Drawing.Point(336, 3)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(47, 23)
        Me.btnFont.TabIndex = 0
        Me.btnFont.Text = "Select"
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'lblFontName
        '
        Me.lblFontName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFontName.Location = New System.Drawing.Point(3, 29)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.Size = New System.Drawing.Size(327, 20)
        Me.lblFontName.TabIndex = 6
        Me.lblFontName.Text = "Label3"
        Me.lblFontName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpFont
        '
        Me.grpFont.Controls.Add(Me.TableLayoutPanel4)
        Me.grpFont.Location = New System.Drawing.Point(12, 182)
        Me.grpFont.Name = "grpFont"
        Me.grpFont.Size = New System.Drawing.Size(392, 94)
        Me.grpFont.TabIndex = 3
        Me.grpFont.TabStop = False
        Me.grpFont.Text = "Font"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.Controls.Add(Me.txtFontSample, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lblFontName, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.btnFont, 1, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(386, 75)
        Me.TableLayoutPanel4.TabIndex = 7
        '
        'txtFontSample
        '
        Me.txtFontSample.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFontSample.Location = New System.Drawing.Point(3, 4)
        Me.txtFontSample.Name = "txtFontSample"
        Me.txtFontSample.Size = New System.Drawing.Size(327, 20)
        Me.txtFontSample.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSize = True
        Me.GroupBox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox1.Location = New System.Drawing.Point(280, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(124, 121)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Page Size"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label6, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtWidth, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtHeight, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.chkLandscape, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label5, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.cbPage, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(118, 102)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Paper"
        '
        'txtWidth
        '
        Me.txtWidth.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtWidth.Location = New System.Drawing.Point(47, 30)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(68, 20)
        Me.txtWidth.TabIndex = 1
        '
        'txtHeight
        '
        Me.txtHeight.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtHeight.Location = New System.Drawing.Point(47, 56)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(68, 20)
        Me.txtHeight.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Width"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 59)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Height"
        '
        'cbPage
        '
        Me.cbPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbPage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPage.FormattingEnabled = True
        Me.cbPage.Location = New System.Drawing.Point(47, 3)
        Me.cbPage.Name = "cbPage"
        Me.cbPage.Size = New System.Drawing.Size(68, 21)
        Me.cbPage.TabIndex = 0
        '
        'DlgOptions
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = False
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(416, 332)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpFont)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnDefaults)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "EXPRESS-G Diagram Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.grpFont.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDirect As System.Windows.Forms.CheckBox
    Friend WithEvents chkCutToPage As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkFulltree As System.Windows.Forms.CheckBox
    Friend WithEvents chkDiagonals As System.Windows.Forms.CheckBox
    Friend WithEvents cbLineBreak As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkLandscape As System.Windows.Forms.CheckBox
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents lblFontName As System.Windows.Forms.Label
    Friend WithEvents grpFont As System.Windows.Forms.GroupBox
    Friend WithEvents txtFontSample As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbPage As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtRefStart As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel

End Class
