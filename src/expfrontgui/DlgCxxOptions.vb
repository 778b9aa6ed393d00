' A modal dialog that copies the C++ generation settings of a ProcessOptions object into
' checkboxes, text boxes and combo boxes, lets the user edit them, and writes them back only when
' OK is pressed. Initialize must be called before the dialog is shown, because it stores the
' options reference that the OK handler later writes into. As each text box loses focus, its
' Validating handler normalizes the extensions, output directory, name lists or prefix. When
' cleaning leaves an extension or the directory empty, the value falls back to the default read
' from a fresh ProcessOptions. Cancel leaves the stored options untouched.
Imports System.Text.RegularExpressions
Imports System.ComponentModel

Public Class DlgCxxOptions

    Dim opts As ProcessOptions
    Dim sanitize_file As Regex

    Public Sub New()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Fills every control from o and keeps o as the object that OK writes into; the combo indices
    ''' are taken directly from the integer settings, so they must fall within each combo's item
    ''' range. The final call syncs the dependent enabled states with the loaded check states.
    ''' </summary>
    Public Sub Initialize(ByVal o As ProcessOptions)
        opts = o

        chkGenRose.Checked = opts.do_rose_with_cxx
        chkForceRose.Checked = opts.do_rose_force
        chkAggFiles.Checked = opts.do_aggfiles
        chkDerived.Checked = opts.do_derived
        chkInverse.Checked = opts.do_inverse
        chkNoVirtual.Checked = opts.do_novirtual

        chkPrefix.Checked = opts.do_prefix
        txtPrefix.Text = opts.txt_prefix

        chkOnlyEntities.Checked = opts.do_onlyents
        txtOnlyEntities.Text = opts.txt_onlyents

        chkOnlySchemas.Checked = opts.do_onlyschemas
        txtOnlySchemas.Text = opts.txt_onlyschemas

        txtHext.Text = opts.ext_hfile
        txtCext.Text = opts.ext_cfile

        txtOutdir.Text = opts.class_dir

        cbAttCheck.SelectedIndex = opts.do_attcheck
        cbStyle.SelectedIndex = opts.do_namestyle

        EnableText_CheckedChanged(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Prefix and output directory are trimmed here, while the other texts are copied as their
    ''' validators left them; opts.Changed is called before the dialog closes with OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        opts.do_rose_with_cxx = chkGenRose.Checked
        opts.do_rose_force = chkForceRose.Checked
        opts.do_aggfiles = chkAggFiles.Checked
        opts.do_derived = chkDerived.Checked
        opts.do_inverse = chkInverse.Checked
        opts.do_novirtual = chkNoVirtual.Checked

        opts.do_prefix = chkPrefix.Checked
        opts.txt_prefix = txtPrefix.Text.Trim()

        opts.do_onlyents = chkOnlyEntities.Checked
        opts.txt_onlyents = txtOnlyEntities.Text

        opts.do_onlyschemas = chkOnlySchemas.Checked
        opts.txt_onlyschemas = txtOnlySchemas.Text

        opts.ext_hfile = txtHext.Text
        opts.ext_cfile = txtCext.Text

        opts.class_dir = txtOutdir.Text.Trim()

        opts.do_attcheck = cbAttCheck.SelectedIndex
        opts.do_namestyle = cbStyle.SelectedIndex

        opts.Changed()
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Initialize fills the controls from default values but also replaces opts, so the saved
    ''' reference is restored afterwards; without that, OK would write into the throwaway defaults
    ''' and the caller's options would stay unchanged.
    ''' </summary>
    Private Sub UseDefaults_Click(sender As System.Object, e As System.EventArgs) Handles btnDefaults.Click
        Dim orig_opts As ProcessOptions
        orig_opts = opts
        Me.Initialize(New ProcessOptions)
        opts = orig_opts
    End Sub

    ''' <summary>
    ''' A single handler for the four checkboxes recomputes all four dependent states, so they stay
    ''' consistent whichever box changes.
    ''' </summary>
    Private Sub EnableText_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkGenRose.CheckedChanged, chkOnlyEntities.CheckedChanged, chkOnlySchemas.CheckedChanged, chkPrefix.CheckedChanged
        txtPrefix.Enabled = chkPrefix.Checked
        txtOnlyEntities.Enabled = chkOnlyEntities.Checked
        txtOnlySchemas.Enabled = chkOnlySchemas.Checked
        chkForceRose.Enabled = chkGenRose.Checked
    End Sub

    Private Sub FileExt_Validating(sender As System.Object, e As CancelEventArgs) Handles txtCext.Validating, txtHext.Validating
        Dim t As TextBox
        Dim new_ext As String
        Dim defaults As ProcessOptions

        t = DirectCast(sender, TextBox)
        new_ext = UserSettings.CleanFilename(t.Text)
        ' Leading dots are dropped, so ".hpp" becomes "hpp"; an input of only "." ends up empty
        ' and takes the default.
        new_ext = new_ext.TrimStart("."c)

        If String.IsNullOrEmpty(new_ext) Then
            ' A fresh ProcessOptions is only read for its defaults, so the caller's options
            ' are never touched.
            defaults = New ProcessOptions
            If t Is txtCext Then
                new_ext = defaults.ext_cfile
            End If
            If t Is txtHext Then
                new_ext = defaults.ext_hfile
            End If
        End If

        ' Text is reassigned only when it differs, so an unchanged entry is left as it is.
        If Not new_ext.Equals(t.Text) Then
            t.Text = new_ext
        End If
    End Sub

    Private Sub ClassDir_Validating(sender As Object, e As CancelEventArgs) Handles txtOutdir.Validating
        Dim t As TextBox
        Dim new_path As String
        Dim defaults As ProcessOptions

        t = DirectCast(sender, TextBox)
        new_path = UserSettings.CleanPath(t.Text)

        If String.IsNullOrEmpty(new_path) Then
            defaults = New ProcessOptions
            new_path = defaults.class_dir
        End If

        If Not new_path.Equals(t.Text) Then
            t.Text = new_path
        End If
    End Sub

    Private Sub NameList_Validating(sender As Object, e As CancelEventArgs) Handles txtOnlyEntities.Validating, txtOnlySchemas.Validating
        Dim t As TextBox
        Dim new_list As String

        t = DirectCast(sender, TextBox)
        ' Splitting on spaces, commas and semicolons and rejoining with single spaces turns "a,
        ' b;;c" into "a b c"; a box holding only separators becomes empty.
        new_list = String.Join(" ", t.Text.Split(New Char() {" "c, ","c, ";"c}, StringSplitOptions.RemoveEmptyEntries))

        If Not new_list.Equals(t.Text) Then
            t.Text = new_list
        End If
    End Sub

    Private Sub Prefix_Validating(sender As Object, e As CancelEventArgs) Handles txtPrefix.Validating
        Dim t As TextBox
        Dim new_prefix As String

        t = DirectCast(sender, TextBox)
        ' Unlike the extensions and directory, the prefix has no default fallback, so an empty
        ' result stays empty.
        new_prefix = UserSettings.CleanEntityName(t.Text)

        If Not new_prefix.Equals(t.Text) Then
            t.Text = new_prefix
        End If
    End Sub

End Class
