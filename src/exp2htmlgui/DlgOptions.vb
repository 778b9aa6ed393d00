' Edits a ProcessOptions object through a modal dialog. Initialize must be called first: it stores
' the caller's object and copies its fields into the controls. OK copies the controls back into
' that same object and then calls its Changed method, while Cancel closes without writing
' anything. The defaults button only reloads the controls, so defaults take effect only after OK.
Imports System.ComponentModel

Public Class DlgOptions
    Private opts As ProcessOptions

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Initialize(ByVal o As ProcessOptions)
        ' Keeps a reference, not a copy, so the OK handler's writes land in the caller's object.
        opts = o

        optBefore.Checked = opts.comment_location = ProcessOptions.CommentEnum.IsBefore
        optAfter.Checked = opts.comment_location = ProcessOptions.CommentEnum.IsAfter
        optGlobal.Checked = opts.comment_location = ProcessOptions.CommentEnum.IsWithin

        chkHideEmpty.Checked = opts.do_hide_empty
        chkNoBoilerplate.Checked = opts.do_no_boilerplate
        chkNoJs.Checked = opts.do_no_javascript
        txtMaxsubs.Text = opts.maxsubtypes

        chkExitURL.Checked = opts.do_exitlink
        txtExitURL.Text = opts.txt_exiturl
        txtExitText.Text = opts.txt_exittxt

        ' Setting Checked to an unchanged value raises no CheckedChanged event, so the text boxes'
        ' enabled state is synced by hand here.
        EnableText_CheckedChanged(Me, Nothing)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' If no option button is checked, comment_location keeps its old value.
        If optBefore.Checked Then
            opts.comment_location = ProcessOptions.CommentEnum.IsBefore
        ElseIf optAfter.Checked Then
            opts.comment_location = ProcessOptions.CommentEnum.IsAfter
        ElseIf optGlobal.Checked Then
            opts.comment_location = ProcessOptions.CommentEnum.IsWithin
        End If

        opts.do_hide_empty = chkHideEmpty.Checked
        opts.do_no_boilerplate = chkNoBoilerplate.Checked
        opts.do_no_javascript = chkNoJs.Checked
        Dim maxsubs As Integer
        ' Text that does not parse as an integer leaves maxsubtypes unchanged.
        If Integer.TryParse(txtMaxsubs.Text, maxsubs) Then opts.maxsubtypes = maxsubs

        opts.do_exitlink = chkExitURL.Checked
        ' With the exit link turned off, the previously stored URL and text are kept.
        If opts.do_exitlink Then
            opts.txt_exiturl = txtExitURL.Text
            opts.txt_exittxt = txtExitText.Text
        End If

        ' Called only after every field is written, so it sees the complete new settings.
        opts.Changed()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub UseDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        Dim new_opts As New ProcessOptions
        Dim old_opts As ProcessOptions = opts
        ' Initialize overwrites opts, so the caller's object is put back afterwards; the default
        ' values live only in the controls until OK.
        Initialize(new_opts)
        opts = old_opts
    End Sub

    Private Sub EnableText_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExitURL.CheckedChanged
        txtExitURL.Enabled = chkExitURL.Checked
        txtExitText.Enabled = chkExitURL.Checked
    End Sub

    Private Sub Number_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMaxsubs.Validating
        Dim tb = DirectCast(sender, System.Windows.Forms.TextBox)
        Dim num As Integer
        ' For example, "12" passes, while "-3" or "abc" is replaced with the current maxsubtypes
        ' value.
        If Integer.TryParse(tb.Text, num) AndAlso num >= 0 Then Exit Sub
        tb.Text = opts.maxsubtypes
    End Sub
End Class
