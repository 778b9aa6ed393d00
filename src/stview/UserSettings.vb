' Stores per-user settings under a registry key built from CompanyName and the program name, and
' adds helpers for window layout, file dialog filters, name cleaning and tree-node drawing. Every
' Save and Query routine finds its key through KeyName, which builds on AppRegPath, so ProgramName
' is filled in the first time any of them runs. Booleans are written as DWORD 0 or 1 and read back
' as nonzero-is-true. Form layouts are four DWORDs under a "Forms\name" subkey, read back with -99
' as the missing-value fallback. GetFilter maps each FileType to a dialog filter, and ConfigDialog
' joins these into one filter that ends with an all-files entry.
Imports Microsoft.Win32
Imports System.IO
Imports System.Text.RegularExpressions

Module UserSettings
    Public CompanyName As String = "Example Software Ltd"
    ''' <summary>
    ''' Empty until AppRegPath first needs it; a value assigned before then is used as it stands.
    ''' </summary>
    Public ProgramName As String

    ''' <summary>
    ''' Members without their own Case in GetFilter, such as any, fall to its Case Else and get the
    ''' all-files filter.
    ''' </summary>
    Public Enum FileType
        any ' any other file type
        ap203
        ap224
        avi
        dxf
        exp
        expg
        expws
        html
        ifc
        iges
        rose 'ROSE compiled schema
        stp
        stpnc
        txt
        xml
    End Enum

    ''' <summary>
    ''' Each regex stays Nothing until its function's first call builds it, and every later call
    ''' reuses it.
    ''' </summary>
    Private sanitize_file As Regex
    Private sanitize_path As Regex
    Private sanitize_entity As Regex
    Private has_whitespace As Regex

    Public ReadOnly Property AppRegPath As String
        Get
            ' The title is trimmed, and "Application" is used if it is still blank, so the key
            ' never ends in an empty segment.
            If String.IsNullOrEmpty(ProgramName) Then
                ProgramName = My.Application.Info.Title.Trim
                If String.IsNullOrEmpty(ProgramName) Then
                    ProgramName = "Application"
                End If
            End If
            Return "Software\" & CompanyName & "\" & ProgramName
        End Get
    End Property

    ''' <summary>
    ''' The path is relative to HKEY_CURRENT_USER, and every caller opens it from
    ''' Registry.CurrentUser. For example, "Forms\Main" gives AppRegPath &amp; "\Forms\Main", and an
    ''' empty section gives AppRegPath itself.
    ''' </summary>
    Public Function KeyName(Optional ByVal sSection As String = "") As String
        'builds up HKEY_CURRENT_USER\Software\COMPANY\APP_NAME\sSection
        If sSection <> "" Then
            Return AppRegPath & "\" & sSection
        Else
            Return AppRegPath
        End If
    End Function
    Public Sub SaveString(ByVal sSection As String, ByVal sValueName As String, ByVal sValue As String)
        'saves a string value to an app subkey in the User\Software\Company\ hive
        Dim k As RegistryKey
        Dim sKeyName As String

        sKeyName = KeyName(sSection)

        ' The key is opened for writing. If it is missing, CreateSubKey creates it along with any
        ' missing parent keys, so the first save works on a clean profile.
        k = Registry.CurrentUser.OpenSubKey(sKeyName, True)
        If k Is Nothing Then k = Registry.CurrentUser.CreateSubKey(sKeyName)
        ' A String argument is written as a REG_SZ value.
        k.SetValue(sValueName, sValue)
        k.Close()
    End Sub
    ''' <summary>
    ''' Writes 1 or 0 as a DWORD, which QueryBoolean reads back as nonzero or zero.
    ''' </summary>
    Public Sub SaveBoolean(ByVal sSection As String, ByVal sValueName As String, ByVal bValue As Boolean)
        'saves a boolean value to registry
        If bValue Then
            SaveDword(sSection, sValueName, 1)
        Else
            SaveDword(sSection, sValueName, 0)
        End If
    End Sub
    Public Sub SaveDword(ByVal sSection As String, ByVal sValueName As String, ByVal lValue As Integer)
        'saves a dword value to an app subkey in the User\Software\Company\ hive
        Dim k As RegistryKey
        Dim sKeyName As String

        sKeyName = KeyName(sSection)
        k = Registry.CurrentUser.OpenSubKey(sKeyName, True)
        If k Is Nothing Then k = Registry.CurrentUser.CreateSubKey(sKeyName)
        ' An Integer argument is written as a REG_DWORD value.
        k.SetValue(sValueName, lValue)
        k.Close()
    End Sub
    Public Function QueryString(ByVal sSection As String, ByVal sValueName As String, Optional ByVal sDefault As String = "") As String
        'queries a string value in the Registry
        Dim k As RegistryKey
        Dim sKeyName As String

        sKeyName = KeyName(sSection)
        k = Registry.CurrentUser.OpenSubKey(sKeyName, True)
        ' A missing key returns sDefault at once. A missing value in an existing key also gives
        ' sDefault, through GetValue's default argument.
        If k Is Nothing Then Return sDefault
        Dim sValue As String = CStr(k.GetValue(sValueName, sDefault))
        k.Close()
        Return sValue
    End Function
    Public Function QueryBoolean(ByVal sSection As String, ByVal sValueName As String, Optional ByVal bDefault As Boolean = False) As Boolean
        'queries a Boolean value from the Registry
        Dim k As RegistryKey
        Dim sKeyName As String
        ' The default is turned into 0 or 1 so it goes through the same CInt conversion as a
        ' stored DWORD.
        Dim iDefault As Integer = 0
        If bDefault Then iDefault = 1

        sKeyName = KeyName(sSection)
        k = Registry.CurrentUser.OpenSubKey(sKeyName, True)
        If k Is Nothing Then Return bDefault
        Dim lValue As Integer = CInt(k.GetValue(sValueName, iDefault))
        k.Close()
        ' Any nonzero value counts as true; a stored 2, for example, returns True.
        Return lValue <> 0
    End Function
    Public Function QueryDword(ByVal sSection As String, ByVal sValueName As String, Optional ByVal lDefault As Integer = 0) As Integer
        'queries a dword value from the Registry
        Dim k As RegistryKey
        Dim sKeyName As String

        sKeyName = KeyName(sSection)
        k = Registry.CurrentUser.OpenSubKey(sKeyName, True)
        If k Is Nothing Then Return lDefault
        ' CInt converts whatever is stored. A REG_SZ of digits converts, but a non-numeric string
        ' throws InvalidCastException.
        Dim lValue As Integer = CInt(k.GetValue(sValueName, lDefault))
        k.Close()
        Return lValue
    End Function
    Public Sub RestoreFormLayout(ByRef frm As Form, Optional ByVal frm_name As String = "")
        'restores a Form's last position, width, and height
        'does nothing if these values have never been saved
        If frm_name = "" Then frm_name = frm.Text

        ' -99 is the fallback for a value that was never saved.
        Dim x As Integer = QueryDword("Forms\" & frm_name, "X", -99)
        Dim y As Integer = QueryDword("Forms\" & frm_name, "Y", -99)
        Dim w As Integer = QueryDword("Forms\" & frm_name, "Width", -99)
        Dim h As Integer = QueryDword("Forms\" & frm_name, "Height", -99)

        Dim center As Boolean = True
        ' The saved position is used only if its top-left corner lies strictly inside some
        ' screen's working area, at least 10 pixels in from the right and bottom edges. On a 0,0
        ' to 1920,1040 area, x=100 and y=50 keep the layout, while x=-99 fails x > 0 and leads to
        ' centering.
        For Each s As Screen In Screen.AllScreens()
            If (x > s.WorkingArea.X) And (x < (s.WorkingArea.Right - 10)) And _
               (y > s.WorkingArea.Y) And (y < (s.WorkingArea.Bottom - 10)) Then
                center = False
            End If
        Next

        ' A saved size below a quarter of the form's current size, including -99, falls back to
        ' the current size. For an 800-wide form, a saved 150 is under 200, so 800 is used.
        If w < (frm.Width * 0.25) Then w = frm.Width
        If h < (frm.Height * 0.25) Then h = frm.Height
        ' StartPosition only has an effect before the form is first shown, so this must run before
        ' then.
        If center Then
            frm.StartPosition = FormStartPosition.CenterScreen
        Else
            frm.StartPosition = FormStartPosition.Manual
            frm.SetDesktopBounds(x, y, w, h)
        End If
    End Sub
    ''' <summary>
    ''' Writes the same four value names that RestoreFormLayout reads. The subkey defaults to the
    ''' form's caption, so a caption that changes between save and restore reads a different subkey.
    ''' </summary>
    Public Sub SaveFormLayout(ByRef frm As Form, Optional ByVal frm_name As String = "")
        'stores a form's width, height, col and row values as DWORDs in the registry
        If frm_name = "" Then frm_name = frm.Text

        SaveDword("Forms\" & frm_name, "X", frm.Location.X)
        SaveDword("Forms\" & frm_name, "Y", frm.Location.Y)
        SaveDword("Forms\" & frm_name, "Width", frm.Width)
        SaveDword("Forms\" & frm_name, "Height", frm.Height)
    End Sub

    ''' <summary>
    ''' Calls the full overload and discards the display name and default extension.
    ''' </summary>
    Public Function GetFilter(ByVal fmt As FileType) As String
        Dim name As String = String.Empty
        Dim dflt As String = String.Empty
        Return GetFilter(fmt, name, dflt)
    End Function
    ''' <summary>
    ''' Returns "description|patterns", with multiple patterns joined by ';'. It also sets name for
    ''' dialog titles and dflt, the default extension with its leading dot. For stp, that gives
    ''' "STEP", ".stp" and three patterns.
    ''' </summary>
    Public Function GetFilter(ByVal fmt As FileType, ByRef name As String, ByRef dflt As String) As String
        'generates a filter for Save/OpenFileDialog
        Select Case fmt
            Case FileType.ap203
                dflt = ".203"
                name = "AP203"
                Return "STEP AP203 Files (*.203)|*.203"
            Case FileType.ap224
                dflt = ".224"
                name = "AP224"
                Return "STEP AP224 Files (*.224)|*.224"
            Case FileType.avi
                dflt = ".avi"
                name = "Movie"
                Return "Movie Files (*.avi)|*.avi"
            Case FileType.dxf
                dflt = ".dxf"
                name = "DXF"
                Return "DXF Files (*.dxf)|*.dxf"
            Case FileType.exp
                dflt = ".exp"
                name = "EXPRESS"
                Return "EXPRESS Schemas (*.exp)|*.exp"
            Case FileType.expg
                dflt = ".exg"
                name = "EXPRESS-G"
                Return "EXPRESS-G Diagrams (*.exg)|*.exg"
            Case FileType.expws
                dflt = ".ws"
                name = "Working Set"
                Return "Working Set Files (*.ws)|*.ws"
            Case FileType.html
                dflt = ".htm"
                name = "HTML"
                Return "HTML Files (*.htm;*.html)|*.htm;*.html"
            Case FileType.ifc
                dflt = ".ifc"
                name = "IFC"
                Return "IFC Files (*.ifc)|*.ifc"
            Case FileType.iges
                dflt = ".igs"
                name = "IGES"
                Return "IGES Files (*.igs;*.iges)|*.igs;*.iges"
            Case FileType.rose
                dflt = ".rose"
                name = "ROSE Compiled Schema"
                Return "ROSE Compiled Schema Files (*.rose;*.ros)|*.rose;*.ros"
            Case FileType.stp
                dflt = ".stp"
                name = "STEP"
                Return "STEP Files (*.stp;*.step;*.p21)|*.stp;*.step;*.p21"
            Case FileType.stpnc
                dflt = ".238"
                name = "STEP-NC"
                Return "STEP-NC AP238 Files (*.238)|*.238"
            Case FileType.txt
                dflt = ".txt"
                name = "Text"
                Return "Text Files (*.txt)|*.txt"
            Case FileType.xml
                dflt = ".xml"
                name = "XML"
                Return "XML Files (*.xml)|*.xml"
            ' Covers any. The filter matches all files, yet name and dflt still come out as "Text"
            ' and ".txt".
            Case Else
                dflt = ".txt"
                name = "Text"
                Return "All Files (*.*)|*.*"
        End Select
    End Function

    ''' <summary>
    ''' The title comes from the first format only. Each format's pair is joined by '|', and the
    ''' all-files pair is appended last. For (stp, xml) this gives the STEP pair, then the XML pair,
    ''' then "All Files (*.*)|*.*", with the title "Open STEP File".
    ''' </summary>
    Public Sub ConfigDialog(ByVal dlg As OpenFileDialog, ByVal ParamArray fmts As FileType())
        'sets various properties of the specified Open dialog
        dlg.CheckFileExists = True
        dlg.CheckPathExists = True
        dlg.AddExtension = True
        dlg.Multiselect = False
        dlg.ValidateNames = True

        Dim filter As String = String.Empty
        Dim name As String = String.Empty
        Dim dflt As String = String.Empty
        For i As Integer = 0 To fmts.Length - 1
            If i > 0 Then filter &= "|"
            filter &= GetFilter(fmts(i), name, dflt)
            ' The title is set inside the loop because name is overwritten by later formats and by
            ' the all-files call below.
            If i = 0 Then dlg.Title = String.Format("Open {0} File", name)
        Next
        If fmts.Length > 0 Then filter &= "|"
        filter &= GetFilter(FileType.any, name, dflt)
        dlg.Filter = filter
        ' With no formats, the filter is only All Files and the title becomes "Open Text File".
        If fmts.Length = 0 Then dlg.Title = String.Format("Open {0} File", name)
    End Sub
    ''' <summary>
    ''' Works like the Open version, but DefaultExt is also taken from the first format. It falls
    ''' back to ".txt" when no format is given.
    ''' </summary>
    Public Sub ConfigDialog(ByVal dlg As SaveFileDialog, ByVal ParamArray fmts As FileType())
        'sets various properties of the specified Save dialog
        dlg.AddExtension = True

        Dim filter As String = String.Empty
        Dim name As String = String.Empty
        Dim dflt As String = String.Empty
        For i As Integer = 0 To fmts.Length - 1
            If i > 0 Then filter &= "|"
            filter &= GetFilter(fmts(i), name, dflt)
            If i = 0 Then
                dlg.Title = String.Format("Save {0} File", name)
                dlg.DefaultExt = dflt
            End If
        Next
        If fmts.Length > 0 Then filter &= "|"
        filter &= GetFilter(FileType.any, name, dflt)
        dlg.Filter = filter
        If fmts.Length = 0 Then
            dlg.Title = String.Format("Save {0} File", name)
            dlg.DefaultExt = dflt
        End If

    End Sub

    ''' <summary>
    ''' sanitizes a non-qualified filename of all unusable characters
    ''' </summary>
    Public Function CleanFilename(ByVal fn As String) As String
        If sanitize_file Is Nothing Then
            ' Regex.Escape is used because the invalid characters are placed inside a character
            ' class. The set includes the directory separators, so "a\b" becomes "ab".
            Dim invalid As String = New String(System.IO.Path.GetInvalidFileNameChars())
            sanitize_file = New Regex(String.Format("[{0}]", Regex.Escape(invalid)))
        End If
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        ' Characters are removed before Trim, so spaces exposed by the removal are trimmed too.
        ' Null or empty input returns an empty string.
        Return sanitize_file.Replace(fn, String.Empty).Trim
    End Function

    ''' <summary>
    ''' sanitizes a fully-qualified pathspec of all unusable characters
    ''' </summary>
    Public Function CleanPath(ByVal fn As String) As String
        If sanitize_path Is Nothing Then
            ' This set is narrower than the file-name set: separators are not in it, so folder
            ' structure is kept while other characters in the set are removed.
            Dim invalid As String = New String(System.IO.Path.GetInvalidPathChars())
            sanitize_path = New Regex(String.Format("[{0}]", Regex.Escape(invalid)))
        End If
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        Return sanitize_path.Replace(fn, String.Empty).Trim
    End Function

    ''' <summary>
    ''' removes all characters other than letters, digits and underscores from an entity name
    ''' </summary>
    Public Function CleanEntityName(ByVal fn As String) As String
        If sanitize_entity Is Nothing Then
            ' Digits stay, so "IFC_WALL2" is kept as it is.
            sanitize_entity = New Regex("[^a-zA-Z0-9_]")
        End If
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        ' Letters are ASCII only, so accented letters and spaces are stripped. For example,
        ' "Wall-Type 1" becomes "WallType1".
        Return sanitize_entity.Replace(fn, String.Empty).Trim
    End Function

    Public Function QuotePath(ByVal fn As String) As String
        'puts the specified path in quotes if it contains spaces
        If has_whitespace Is Nothing Then has_whitespace = New Regex("\s")
        ' Any whitespace, including tabs, triggers the quoting. Quotes already in the path are
        ' left as they are.
        If has_whitespace.IsMatch(fn) Then Return String.Format("""{0}""", fn)
        Return fn
    End Function

    Public Function GetInactiveTextColor(ByVal forecolor As Color, ByVal backcolor As Color) As Color
        'Returns a color having same hue as forecolor and lum brighter or darker than
        'the forecolor, based on the backcolor brightness
        Dim color As Color = Color.FromArgb(forecolor.ToArgb)
        ' Light text on a dark background is darkened and dark text on a light background is
        ' lightened, so the result moves toward the background and reads as dimmed.
        If forecolor.GetBrightness > backcolor.GetBrightness Then
            Return ControlPaint.Dark(color, 1.4)
        Else
            Return ControlPaint.Light(color, 1.4)
        End If
    End Function
    Public Sub DrawTreeNodeTextWithProperHighlight(sender As Object, e As DrawTreeNodeEventArgs)
        'Draws tree view node text, either blue highlight or text with proper forecolor
        'Call this from a treeview's DrawNode sub with e.DrawDefault = False
        Dim font As Font = e.Node.NodeFont
        ' An unset node font and an Empty node color both fall back to the TreeView's own values.
        If font Is Nothing Then font = CType(sender, TreeView).Font
        Dim forecolor As Color = e.Node.ForeColor
        If forecolor = Color.Empty Then forecolor = CType(sender, TreeView).ForeColor

        Dim size As SizeF = e.Graphics.MeasureString(e.Node.Text, font)
        ' Bitwise test of the state flags; a nonzero result means selected, and the node's text
        ' bounds are filled blue with white text.
        If e.State And TreeNodeStates.Selected Then
            e.Graphics.FillRectangle(Brushes.DodgerBlue, e.Node.Bounds)
            forecolor = Color.White
        End If
        Using brush As New SolidBrush(forecolor)
            ' The text is centered vertically in the row. With Top 40, Height 20 and a measured
            ' height of 14, it is drawn at y = 40 + 3 = 43.
            e.Graphics.DrawString(e.Node.Text, font, brush, e.Bounds.Left, CInt(e.Bounds.Top + (e.Bounds.Height - size.Height) / 2))
        End Using
    End Sub
End Module
