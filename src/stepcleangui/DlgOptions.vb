' Lets the user edit a ProcessOptions object through check boxes and text boxes. Initialize copies
' its flags and texts into the controls, and OK writes them back into that same object, calls
' Changed and closes with an OK result. Cancel closes without writing anything. Initialize must
' run before OK or the defaults button, because both use opts. Each main check box enables its
' text box, and its "only" box where there is one. Every name-list box is normalized when it is
' validated.
Imports System.ComponentModel

Public Class DlgOptions
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' This is the object given to Initialize; OK writes the edited values into it.
    ''' </summary>
    Private opts As ProcessOptions

    Public Sub New()
        InitializeComponent()
        ' Runs once before the handlers are attached so the enabled states already match the
        ' initial check values; later changes, including those made by Initialize, go through the
        ' handlers.
        EnableBoxes(Me, Nothing)
        AddHandler chkMerge.CheckedChanged, AddressOf EnableBoxes
        AddHandler chkDont.CheckedChanged, AddressOf EnableBoxes
        AddHandler chkIgnore.CheckedChanged, AddressOf EnableBoxes
        AddHandler chkRoot.CheckedChanged, AddressOf EnableBoxes
        AddHandler chkInverse.CheckedChanged, AddressOf EnableBoxes
    End Sub

    Public Sub Initialize(ByVal o As ProcessOptions)
        opts = o
        chkMerge.Checked = opts.do_merge
        chkMergeOnly.Checked = opts.do_mergeonly
        txtMerge.Text = opts.txt_merge

        chkDont.Checked = opts.do_dontmerge
        chkDontOnly.Checked = opts.do_dontmergeonly
        txtDont.Text = opts.txt_dontmerge

        chkIgnore.Checked = opts.do_ignore
        txtIgnore.Text = opts.txt_ignore

        chkRoot.Checked = opts.do_root
        txtRoot.Text = opts.txt_root

        chkInverse.Checked = opts.do_inverse
        txtInverse.Text = opts.txt_inverse
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        opts.do_merge = chkMerge.Checked
        opts.do_mergeonly = chkMergeOnly.Checked
        opts.txt_merge = txtMerge.Text

        opts.do_dontmerge = chkDont.Checked
        opts.do_dontmergeonly = chkDontOnly.Checked
        opts.txt_dontmerge = txtDont.Text

        opts.do_ignore = chkIgnore.Checked
        opts.txt_ignore = txtIgnore.Text

        opts.do_root = chkRoot.Checked
        opts.txt_root = txtRoot.Text

        opts.do_inverse = chkInverse.Checked
        opts.txt_inverse = txtInverse.Text
        ' Changed is called only after every field has been written, so it sees the complete new
        ' set.
        opts.Changed()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub UseDefaults_Click(sender As Object, e As EventArgs) Handles btnDefaults.Click
        ' Initialize replaces opts, so the caller's object is restored afterwards; the defaults
        ' only fill the controls and are saved only if OK is pressed.
        Dim tmp_opts As ProcessOptions
        tmp_opts = opts
        Initialize(New ProcessOptions)
        opts = tmp_opts
    End Sub

    Private Sub EnableBoxes(ByVal sender As Object, ByVal e As System.EventArgs)
        txtMerge.Enabled = chkMerge.Checked
        chkMergeOnly.Enabled = chkMerge.Checked

        txtDont.Enabled = chkDont.Checked
        chkDontOnly.Enabled = chkDont.Checked

        txtIgnore.Enabled = chkIgnore.Checked

        txtRoot.Enabled = chkRoot.Checked
        txtInverse.Enabled = chkInverse.Checked
    End Sub

    Private Sub NameList_Validating(sender As Object, e As CancelEventArgs) Handles txtIgnore.Validating, txtDont.Validating, txtInverse.Validating, txtRoot.Validating, txtMerge.Validating
        Dim t As TextBox = sender
        Dim nl As String
        ' Splits on spaces, commas and semicolons and drops empty pieces, so "a, b;;c" becomes "a
        ' b c".
        nl = String.Join(" ", t.Text.Split({" "c, ","c, ";"c}, StringSplitOptions.RemoveEmptyEntries))
        If Not nl.Equals(t.Text) Then
            t.Text = nl
        End If
    End Sub

End Class
