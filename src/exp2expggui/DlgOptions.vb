' Shows and edits a ProcessOptions object in a modal options dialog. Initialize copies the option
' values into the controls, and the OK button copies them back and then calls Changed on the
' options; Cancel and the defaults button never write to it. Page width and height are held in two
' bound properties that raise PropertyChanged, so the width and height text boxes follow whenever
' SetPageDims fills in a standard size from the page combo box. Initialize must run before the
' dialog is used, because the OK button and the reference-start check both read the stored
' options.
Imports System.ComponentModel

#If CONFIG = "Debug" Then
Imports System.Console	'to get debug output
#End If
Public Class DlgOptions
    Implements INotifyPropertyChanged
    Private opts As ProcessOptions
    Private dfltfont As Font

    Private _pgwidth As Double
    Private _pgheight As Double
    ''' <summary>
    ''' Raising PropertyChanged on each set lets the text box binding refresh when code assigns a
    ''' size; values typed by the user come back through the same binding, and the OK button reads
    ''' them from here.
    ''' </summary>
    Public Property BoundWidth() As Double
        Get
            Return _pgwidth
        End Get
        Set(ByVal value As Double)
            _pgwidth = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("BoundWidth"))
        End Set
    End Property
    Public Property BoundHeight() As Double
        Get
            Return _pgheight
        End Get
        Set(ByVal value As Double)
            _pgheight = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("BoundHeight"))
        End Set
    End Property
    Public Event PropertyChanged As PropertyChangedEventHandler _
        Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Standard names lock both text boxes and fill a fixed pair, e.g. "A4" gives width 7.27 and
    ''' height 10.69. Any other name, including "Custom", keeps the current values and unlocks the
    ''' boxes for typing. The landscape option is not applied here.
    ''' </summary>
    Private Sub SetPageDims(ByVal nm As String)
        txtHeight.Enabled = False
        txtWidth.Enabled = False
        Select Case nm
            Case "A"
                BoundWidth = 7.5
                BoundHeight = 10
            Case "B"
                BoundWidth = 10
                BoundHeight = 16
            Case "C"
                BoundWidth = 16
                BoundHeight = 21
            Case "D"
                BoundWidth = 21
                BoundHeight = 33
            Case "E"
                BoundWidth = 33
                BoundHeight = 43
                'ISO page sizes allowed for historical purposes,
                'though use of anything other than A4 for EXPRESS language conformance
                'will end you up in hot water.
            Case "A4"
                BoundWidth = 7.27
                BoundHeight = 10.69
            Case "A3"
                BoundWidth = 10.69
                BoundHeight = 15.54
            Case "A2"
                BoundWidth = 15.54
                BoundHeight = 22.38
            Case "A1"
                BoundWidth = 22.38
                BoundHeight = 32.08
            Case "A0"
                BoundWidth = 32.08
                BoundHeight = 45.76
            Case Else
                'custom
                txtHeight.Enabled = True
                txtWidth.Enabled = True
        End Select
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Item order must match the ProcessOptions.LineBreakEnum values, because the selected
        ' index is cast to and from that enum.
        cbLineBreak.Items.Clear()
        cbLineBreak.Items.Add("Default")
        cbLineBreak.Items.Add("Only between far objects")
        cbLineBreak.Items.Add("Never")
        ' These strings are stored as pg_size and matched by SetPageDims and by the OK button, so
        ' their spelling must stay in step with those checks.
        cbPage.Items.Clear()
        cbPage.Items.Add("Custom")
        cbPage.Items.Add("A")
        cbPage.Items.Add("B")
        cbPage.Items.Add("C")
        cbPage.Items.Add("D")
        cbPage.Items.Add("E")
        cbPage.Items.Add("A4")
        cbPage.Items.Add("A3")
        cbPage.Items.Add("A2")
        cbPage.Items.Add("A1")
        cbPage.Items.Add("A0")
        Me.txtFontSample.Text = "AaBbCcXxYyZz"
        Me.txtFontSample.ReadOnly = True
        Me.txtFontSample.TextAlign = HorizontalAlignment.Center
        Me.txtFontSample.BackColor = SystemColors.Window

        Me.txtWidth.DataBindings.Add(New Binding("Text", Me, "BoundWidth"))
        Me.txtHeight.DataBindings.Add(New Binding("Text", Me, "BoundHeight"))
        BindingFollow.Follow(Me)

        ' Reference font: the OK button saves no font when the sample equals it, and Initialize
        ' falls back to it.
        dfltfont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
    End Sub

    Public Sub Initialize(ByVal o As ProcessOptions)
        opts = o
        cbLineBreak.SelectedIndex = opts.do_break
        txtRefStart.Text = opts.refstart
        chkCutToPage.Checked = opts.do_cuttopage
        chkFulltree.Checked = opts.do_fulltree
        chkDirect.Checked = opts.do_direct
        chkDiagonals.Checked = opts.do_diagonals
        chkLandscape.Checked = opts.do_landscape
        ' Selecting the page fires SetPageDims, which loads the standard size. The saved custom
        ' width and height are loaded after it, for Custom only.
        cbPage.SelectedIndex = cbPage.Items.IndexOf(opts.pg_size)
        If opts.pg_size = "Custom" Then
            BoundWidth = opts.pg_custwid
            BoundHeight = opts.pg_custht
        End If
        ' A saved font of Nothing stands for the default font.
        If opts.pg_font IsNot Nothing Then
            UpdateFont(opts.pg_font)
        Else
            UpdateFont(dfltfont)
        End If
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        opts.do_break = CType(cbLineBreak.SelectedIndex, ProcessOptions.LineBreakEnum)
        Dim v As Integer
        ' Text that does not parse keeps the previous refstart.
        If Integer.TryParse(txtRefStart.Text, v) Then
            opts.refstart = v
        End If
        opts.do_cuttopage = chkCutToPage.Checked
        opts.do_fulltree = chkFulltree.Checked
        opts.do_direct = chkDirect.Checked
        opts.do_diagonals = chkDiagonals.Checked
        opts.do_landscape = chkLandscape.Checked
        opts.pg_size = cbPage.Items(cbPage.SelectedIndex).ToString
        If opts.pg_size = "Custom" Then
            opts.pg_custwid = BoundWidth
            opts.pg_custht = BoundHeight
        End If
        ' Font.Equals compares font attributes, so picking Arial 10pt regular in the font dialog
        ' also counts as the default and is saved as Nothing.
        If txtFontSample.Font.Equals(dfltfont) Then
            opts.pg_font = Nothing
        Else
            opts.pg_font = txtFontSample.Font
        End If
        opts.Changed()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub UseDefaults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        ' Initialize replaces opts, so the original object is put back afterwards; the defaults
        ' only reach the controls and are written out only if OK is pressed.
        Dim tmp As ProcessOptions = opts
        Initialize(New ProcessOptions)
        opts = tmp
    End Sub

    Private Sub RefStart_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRefStart.Validating
        Dim tb As TextBox = DirectCast(sender, TextBox)
        Dim v As Integer

        ' Non-numeric or negative input reverts to the stored value, e.g. "-3" or "abc" becomes
        ' opts.refstart again.
        If Not Integer.TryParse(tb.Text, v) OrElse v < 0 Then
            tb.Text = opts.refstart
        End If
    End Sub

    Private Sub UpdateFont(ByVal f As Font)
        ' The default font shows as "Arial, 10pt".
        lblFontName.Text = String.Format("{0}, {1}pt", f.Name, f.SizeInPoints)
        txtFontSample.Font = f
    End Sub

    Private Sub FontSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFont.Click
        Dim fdlg As New FontDialog
        fdlg.ShowEffects = False
        ' Cancelling the font dialog keeps the current font.
        If fdlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            UpdateFont(fdlg.Font)
        End If
    End Sub

    Private Sub cbPage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPage.SelectedIndexChanged
        ' Runs for user choices and also when Initialize sets the index.
        SetPageDims(cbPage.SelectedItem.ToString)
    End Sub
End Class
