' Lets the user edit the dictionary-related flags and name lists of a ProcessOptions object in a
' modal dialog. Initialize copies the values into the controls and keeps a reference to the
' object. OK writes the values back into that same object and calls Changed, while Cancel leaves
' it untouched. Change handlers enable dependent controls only while the choice that governs them
' is set. The two list boxes rewrite their text as space-separated names when validated.
Imports System.Text.RegularExpressions

Public Class DlgDictOptions
    Private opts As ProcessOptions
    Private sanitize_file As Regex
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub
    Public Sub Initialize(ByVal o As ProcessOptions)
        ' Initialize must run before OK, since OK writes into this reference.
        opts = o

        optWriteAll.Checked = opts.do_expx_writeall
        optWriteNone.Checked = Not opts.do_expx_writeall
        chkEXPXSupress.Checked = opts.do_expx_supress
        txtEXPXSupress.Text = opts.txt_expx_supress
        chkEXPXForce.Checked = opts.do_expx_force
        txtEXPXForce.Text = opts.txt_expx_force
        chkGenRose.Checked = opts.do_rose_with_dict
        chkForceRose.Checked = opts.do_rose_force

        ' Setting Checked to its current value raises no change event, so enabled states are
        ' refreshed explicitly.
        EnableText_CheckedChanged(Me, Nothing)
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        opts.do_expx_writeall = optWriteAll.Checked
        opts.do_expx_supress = chkEXPXSupress.Checked
        opts.txt_expx_supress = txtEXPXSupress.Text
        opts.do_expx_force = chkEXPXForce.Checked
        opts.txt_expx_force = txtEXPXForce.Text
        opts.do_rose_with_dict = chkGenRose.Checked
        opts.do_rose_force = chkForceRose.Checked

        opts.Changed()

        DialogResult = Windows.Forms.DialogResult.OK
        Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub UseDefaults_Click(sender As System.Object, e As System.EventArgs) Handles btnDefaults.Click
        ' Only the controls take the default values; the caller's object is restored so OK still
        ' writes into it.
        Dim orig_opts As ProcessOptions = opts
        Initialize(New ProcessOptions)
        opts = orig_opts
    End Sub

    Private Sub EnableText_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles _
        optWriteAll.CheckedChanged, _
        optWriteNone.CheckedChanged, _
        chkEXPXSupress.CheckedChanged, _
        chkEXPXForce.CheckedChanged, _
        chkGenRose.CheckedChanged

        chkEXPXSupress.Enabled = optWriteAll.Checked
        ' The suppress list is editable only with "write all" selected and its box checked.
        txtEXPXSupress.Enabled = optWriteAll.Checked And chkEXPXSupress.Checked

        chkEXPXForce.Enabled = optWriteNone.Checked
        txtEXPXForce.Enabled = optWriteNone.Checked And chkEXPXForce.Checked

        chkForceRose.Enabled = chkGenRose.Checked
    End Sub

    Private Sub NameList_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles _
            txtEXPXSupress.Validating, _
            txtEXPXForce.Validating

        Dim tb As TextBox = CType(sender, TextBox)

        ' Spaces, commas and semicolons all count as separators and runs collapse, so "a, b;;c"
        ' becomes "a b c".
        Dim new_list As String = _
            String.Join(" ", _
                tb.Text.Split(New Char() {" "c, ","c, ";"c}, StringSplitOptions.RemoveEmptyEntries))

        ' Assigning only on a real change avoids needless TextChanged events.
        If Not new_list.Equals(tb.Text) Then
            tb.Text = new_list
        End If

    End Sub


End Class
