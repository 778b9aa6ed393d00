''' <summary>
''' A modal dialog that edits the checking level, report level and ignore flags held in a
''' ProcessOptions object. Initialize must be called before the dialog is shown: it keeps a
''' reference to the caller's object and copies each field into a control. OK copies the controls
''' back into that same object and then calls Changed. Cancel closes without writing anything. The
''' defaults button refills only the controls, and the check-level combo box keeps its description
''' label in step through its change event.
''' </summary>
Public Class DlgCheckOptions

    Private opts As ProcessOptions
    Private sanitize_file As System.Text.RegularExpressions.Regex

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        cbCheck.Items.Clear()
        ' Item order matters: the selected index is what is stored as check_level and what
        ' cbCheck_SelectedIndexChanged switches on.
        cbCheck.Items.Add("0 - Syntax checking")
        cbCheck.Items.Add("1 - Structure and reference checking")
        cbCheck.Items.Add("2 - Type checking")
        cbCheck.Items.Add("3 - Simple value checking")
        cbCheck.Items.Add("3+ - Intermediate value checking")
        cbCheck.Items.Add("3++ - Advanced value checking")

        cbReport.Items.Clear()
        cbReport.Items.Add("Errors only")
        cbReport.Items.Add("Errors and uncheckable things")
        cbReport.Items.Add("Pedantic (all errors and warnings)")

    End Sub

    Private Sub cbCheck_SelectedIndexChanged(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles cbCheck.SelectedIndexChanged
        ' The case values are compared directly with the selected index. When nothing is selected
        ' (index -1), no case matches and descCheck keeps its previous text.
        Select Case (cbCheck.SelectedIndex)
            Case ProcessOptions.CheckEnum.Level0
                descCheck.Text = "Verify that the input conforms to the basic " & _
                    "EXPRESS language structure."
            Case ProcessOptions.CheckEnum.Level1
                descCheck.Text = "Resolve all identifiers to definitions and " & _
                    "verify that the inheritance and definition graphs of " & _
                    "entities and types are acyclic."
            Case ProcessOptions.CheckEnum.Level2
                descCheck.Text = "Check that the result of expressions are type compatibile and assignment compatibile."
            Case ProcessOptions.CheckEnum.Level3
                descCheck.Text = "Check simple constraints on the values, such " & _
                    "as whether aggregate lower bounds are less than upper bounds."
            Case ProcessOptions.CheckEnum.Level3x
                descCheck.Text = "Check parameters to the built-in functions " & _
                    "USEDIN(), TYPEOF(), and ROLESOF() for proper string " & _
                    "formatting, resolution to defined types, and type compatibility."
            Case ProcessOptions.CheckEnum.Level3xx
                descCheck.Text = "Perform the most intensive value checking, such " & _
                    "as evaluating string literals passed through multiple " & _
                    "levels of function calls."
        End Select
    End Sub

    Public Sub Initialize(ByVal o As ProcessOptions)

        opts = o

        ' Each value must fall within its combo box's item range: 0 to 2 for the report level and
        ' 0 to 5 for the check level. Any other value throws. Setting cbCheck here also raises
        ' SelectedIndexChanged, which fills in descCheck.
        cbReport.SelectedIndex = opts.report_level
        cbCheck.SelectedIndex = opts.check_level
        chkForce.Checked = opts.do_force
        chkIgnorePrecomp.Checked = opts.do_ignore_precomp
        chkIgnoreMissing.Checked = opts.do_ignore_missing
        chkIgnoreFile.Checked = opts.do_ignore_file
        txtIgnoreFile.Text = opts.txt_ignore_file
        ' CheckedChanged fires only when the Checked value actually changes, so it is called
        ' directly here to bring the text box and browse button into step with the loaded flag.
        EnableText_CheckedChanged(Me, Nothing)

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' This writes into the object passed to Initialize, so the caller sees the edits without
        ' any copy being returned.
        opts.report_level = cbReport.SelectedIndex
        opts.check_level = cbCheck.SelectedIndex
        opts.do_force = chkForce.Checked
        opts.do_ignore_precomp = chkIgnorePrecomp.Checked
        opts.do_ignore_missing = chkIgnoreMissing.Checked
        opts.do_ignore_file = chkIgnoreFile.Checked
        opts.txt_ignore_file = txtIgnoreFile.Text
        ' Changed is called only after every field has been copied back from the controls.
        opts.Changed()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' The Cancel path never touches opts, so everything edited since Initialize is discarded.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub UseDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        Dim temp_opts As ProcessOptions
        ' Initialize replaces opts with the fresh default object. Restoring the saved reference
        ' afterwards keeps OK writing the default-filled controls into the caller's object, and
        ' keeps Cancel leaving that object unchanged.
        temp_opts = opts
        Me.Initialize(New ProcessOptions)
        opts = temp_opts
    End Sub

    Private Sub EnableText_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIgnoreFile.CheckedChanged
        txtIgnoreFile.Enabled = chkIgnoreFile.Checked
        btnBrowse.Enabled = chkIgnoreFile.Checked
    End Sub

    Private Sub Ignorefile_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtIgnoreFile.Validating
        Dim tb As TextBox = sender
        ' This runs when focus leaves the text box. The text is reassigned only when CleanPath
        ' actually alters it.
        Dim clean As String = UserSettings.CleanPath(tb.Text)
        If Not clean.Equals(tb.Text) Then
            tb.Text = clean
        End If

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim browse As New OpenFileDialog
        UserSettings.ConfigDialog(browse, _
            UserSettings.FileType.txt)
        If browse.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The form is repainted after the file dialog closes, before the chosen path is placed
            ' in the text box.
            Me.Refresh()
            txtIgnoreFile.Text = browse.FileName
        End If
        ' The dialog is disposed whether or not a file was chosen.
        browse.Dispose()

    End Sub
End Class
