' Persists settings in the current user's registry under
' "Software\<CompanyName>\<ProgramName>\<section>", with typed save and query helpers for strings,
' integers and booleans. Booleans are stored as DWORDs, and every query falls back to a
' caller-supplied default when the key or value is missing. RestoreFormLayout and SaveFormLayout
' use these helpers with a "Forms\<name>" section to remember window position and size. GetFilter
' and the ConfigDialog overloads build file-dialog filter strings and titles from a FileType list.
' The Clean*, QuotePath helpers cache their regular expressions in module fields and build them on
' first use.
Imports Microsoft.Win32
Imports System.Text.RegularExpressions

Imports System.IO

Module UserSettings

    Public ProgramName As String
    Public CompanyName As String = "Northwind Engineering Co."

    Public ReadOnly Property AppRegPath() As String
        Get
            ' ProgramName is filled on first use from the assembly title. If that title is blank
            ' it becomes "Application", so the path never ends in an empty key name.
            If String.IsNullOrEmpty(ProgramName) Then
                ProgramName = My.Application.Info.Title.Trim()
                If (String.IsNullOrEmpty(ProgramName)) Then ProgramName = "Application"
            End If
            Return "Software\" & CompanyName & "\" & ProgramName
        End Get
    End Property

    ''' <summary>
    ''' Appends the section as a subkey, e.g. "Options" gives AppRegPath &amp; "\Options" and
    ''' "Forms\Main" gives two nested levels. An empty section addresses the application key itself.
    ''' </summary>
    Public Function KeyName(Optional ByVal sSection As String = "") As String
        If sSection <> "" Then
            KeyName = AppRegPath & "\" & sSection
        Else
            KeyName = AppRegPath
        End If
    End Function

    Public Sub SaveString(ByVal sSection As String, ByVal sValueName As String, ByVal sValue As String)

        Dim sKeyName As String
        Dim oRegistryKey As Microsoft.Win32.RegistryKey

        sKeyName = KeyName(sSection)

        'Open registry path
        oRegistryKey = Registry.CurrentUser.OpenSubKey(sKeyName, True)

        ' CreateSubKey also creates any missing parent keys, so the first save builds the whole
        ' path.
        If oRegistryKey Is Nothing Then oRegistryKey = Registry.CurrentUser.CreateSubKey(sKeyName)

        ' Set Value
        oRegistryKey.SetValue(sValueName, sValue)
        oRegistryKey.Close()
    End Sub

    ''' <summary>
    ''' Stored as a DWORD 1 or 0 so that QueryBoolean can read it back through the same integer
    ''' path.
    ''' </summary>
    Public Sub SaveBoolean(ByVal sSection As String, ByVal sValueName As String, ByVal bValue As Boolean)

        Dim iValue As Integer
        If bValue Then
            iValue = 1
        Else
            iValue = 0
        End If
        SaveDword(sSection, sValueName, iValue)
    End Sub

    ''' <summary>
    ''' An Integer passed to SetValue is written as a REG_DWORD value.
    ''' </summary>
    Public Sub SaveDword(ByVal sSection As String, ByVal sValueName As String, ByVal lValue As Integer)

        Dim sKeyName As String
        Dim oRegistryKey As Microsoft.Win32.RegistryKey

        sKeyName = KeyName(sSection)

        'Open registry path
        oRegistryKey = Registry.CurrentUser.OpenSubKey(sKeyName, True)

        If oRegistryKey Is Nothing Then oRegistryKey = Registry.CurrentUser.CreateSubKey(sKeyName)

        ' Set Value
        oRegistryKey.SetValue(sValueName, lValue)
        oRegistryKey.Close()
    End Sub

    Public Function QueryString(ByVal sSection As String, ByVal sValueName As String, Optional ByVal sDefault As String = "") As String

        ' Returns the sValueName string from the registry section sSection.
        ' If sValueName is not defined, then sDefault is returned.

        Dim sKeyName As String
        Dim oRegistryKey As Microsoft.Win32.RegistryKey

        sKeyName = KeyName(sSection)

        'Open registry path
        oRegistryKey = Registry.CurrentUser.OpenSubKey(sKeyName, True)

        ' A missing key returns the default. A missing value inside an existing key also returns
        ' it, through GetValue's default argument.
        If oRegistryKey Is Nothing Then
            QueryString = sDefault
        Else

            ' Query Value
            QueryString = CStr(oRegistryKey.GetValue(sValueName, sDefault))
            oRegistryKey.Close()
        End If
    End Function

    Public Function QueryBoolean(ByVal sSection As String, ByVal sValueName As String, Optional ByVal bDefault As Boolean = False) As Boolean

        Dim iValue As Integer
        Dim sKeyName As String
        Dim oRegistryKey As Microsoft.Win32.RegistryKey

        ' Returns the sValueName boolean from the registry section sSection.
        ' If sValueName is not defined, then bDefault is returned.

        sKeyName = KeyName(sSection)

        ' The default is converted to 1 or 0 so that GetValue's fallback has the same integer form
        ' as a stored value.
        iValue = 0
        If bDefault Then iValue = 1

        'Open registry path
        oRegistryKey = Registry.CurrentUser.OpenSubKey(sKeyName, True)

        If oRegistryKey Is Nothing Then
            QueryBoolean = bDefault
        Else

            ' Query Value
            iValue = CInt(oRegistryKey.GetValue(sValueName, iValue))
            QueryBoolean = (iValue <> 0)
            oRegistryKey.Close()
        End If
    End Function

    Public Function QueryDword(ByVal sSection As String, ByVal sValueName As String, Optional ByVal lDefault As Integer = 0) As Integer

        ' Returns the sValueName DWORD from the registry section sSection.
        ' If sValueName is not defined, then lDefault is returned.

        Dim sKeyName As String
        Dim oRegistryKey As Microsoft.Win32.RegistryKey

        sKeyName = KeyName(sSection)

        'Open registry path
        oRegistryKey = Registry.CurrentUser.OpenSubKey(sKeyName, True)

        If oRegistryKey Is Nothing Then
            QueryDword = lDefault
        Else

            ' Query Value
            QueryDword = CInt(oRegistryKey.GetValue(sValueName, lDefault))
            oRegistryKey.Close()
        End If
    End Function

    Public Sub RestoreFormLayout(ByRef frm As Windows.Forms.Form, Optional ByVal frm_name As String = "")

        ' The form caption is used as the section name by default, so Save and Restore must see
        ' the same caption or be given the same frm_name.
        If frm_name = "" Then frm_name = frm.Text

        ' -99 marks a missing value. On a screen whose working area starts at 0 it fails the
        ' position test below, so the form is centered.
        Dim form_x As Integer = QueryDword("Forms\" & frm_name, "X", -99)
        Dim form_y As Integer = QueryDword("Forms\" & frm_name, "Y", -99)
        Dim form_width As Integer = QueryDword("Forms\" & frm_name, "Width", -99)
        Dim form_height As Integer = QueryDword("Forms\" & frm_name, "Height", -99)

        Dim want_center As Boolean = True
        For Each scr As Windows.Forms.Screen In Windows.Forms.Screen.AllScreens
            ' The saved top-left corner must lie strictly inside some screen's working area and at
            ' least 10 pixels from its right and bottom edges. Otherwise the window could reopen
            ' off-screen, so centering is kept.
            If form_x > scr.WorkingArea.X And form_x < (scr.WorkingArea.Right - 10) And form_y > scr.WorkingArea.Y And form_y < (scr.WorkingArea.Bottom - 10) Then
                want_center = False
            End If
        Next

        ' A saved size smaller than a quarter of the form's current size is replaced by the
        ' current size. For example, with an 800-wide form a saved width of 150 (below 200)
        ' becomes 800, and so does a missing -99.
        If form_width < frm.Width * 0.25 Then form_width = frm.Width
        If form_height < frm.Height * 0.25 Then form_height = frm.Height

        If want_center Then
            frm.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        Else
            frm.StartPosition = Windows.Forms.FormStartPosition.Manual
            frm.SetDesktopBounds(form_x, form_y, form_width, form_height)
        End If

    End Sub

    Public Sub SaveFormLayout(ByRef frm As Windows.Forms.Form, Optional ByVal frm_name As String = "")

        If frm_name = "" Then frm_name = frm.Text

        ' The location and the outer size are stored as four DWORDs, the same names
        ' RestoreFormLayout reads back.
        SaveDword("Forms\" & frm_name, "X", frm.Location.X)
        SaveDword("Forms\" & frm_name, "Y", frm.Location.Y)
        SaveDword("Forms\" & frm_name, "Width", frm.Width)
        SaveDword("Forms\" & frm_name, "Height", frm.Height)

    End Sub

    ''' <summary>
    ''' any is 0 and has no case of its own in GetFilter, so it lands in Case Else and yields the
    ''' all-files filter.
    ''' </summary>
    Public Enum FileType As Integer
        'Found in open & save dialog
        any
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
        rose
        stp
        stpnc
        txt
        xml
    End Enum

    'For open dialog
    Public Function GetFilter(fmt As FileType) As String
        ' Single-argument form for callers that need only the filter text; the name and extension
        ' outputs are discarded.
        Dim name As String = String.Empty
        Dim dflt As String = String.Empty
        Return GetFilter(fmt, name, dflt)
    End Function

    ''' <summary>
    ''' Returns one "description|pattern" pair and sets name to a label used in dialog titles and
    ''' dflt to the default extension, with its leading dot.
    ''' </summary>
    Public Function GetFilter(fmt As FileType, ByRef name As String, ByRef dflt As String) As String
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
            Case Else
                dflt = ".txt"
                name = "Text"
                Return "All Files (*.*)|*.*"
        End Select
    End Function

    ''' <summary>
    ''' Filters are joined with "|" in the order given, and "All Files" is always appended last. The
    ''' title comes from the first format. For example, iges and stp give the title "Open IGES File"
    ''' and the filters IGES, STEP, then All Files.
    ''' </summary>
    Public Sub ConfigDialog(dlg As OpenFileDialog, ByVal ParamArray fmts() As FileType)
        dlg.CheckFileExists = True
        dlg.CheckPathExists = True
        dlg.AddExtension = True
        dlg.Multiselect = False
        dlg.ValidateNames = True

        Dim flt As String = String.Empty
        Dim name As String = String.Empty
        Dim ext As String = String.Empty

        For i As Integer = 0 To fmts.Length() - 1
            If i > 0 Then flt &= "|"

            flt &= GetFilter(fmts(i), name, ext)

            If i = 0 Then dlg.Title = String.Format("Open {0} File", name)
        Next
        If fmts.Length() > 0 Then flt &= "|"
        flt &= GetFilter(FileType.any, name, ext)

        dlg.Filter = flt

        ' With no formats, name was last set by the any case to "Text", so the title reads "Open
        ' Text File".
        If fmts.Length() = 0 Then
            dlg.Title = String.Format("Open {0} File", name)
        End If
    End Sub

    'For save dialog
    Public Sub ConfigDialog(dlg As SaveFileDialog, ByVal ParamArray fmts() As FileType)
        ' Works like the open-dialog overload, but the first format also sets DefaultExt, e.g.
        ' ".igs" for iges. With no formats it falls back to ".txt" from the any case.
        dlg.AddExtension = True

        Dim flt As String = String.Empty
        Dim name As String = String.Empty
        Dim ext As String = String.Empty

        For i As Integer = 0 To fmts.Length() - 1
            If i > 0 Then flt &= "|"

            flt &= GetFilter(fmts(i), name, ext)

            If i = 0 Then
                dlg.Title = String.Format("Save {0} File", name)
                dlg.DefaultExt = ext
            End If
        Next

        If fmts.Length() > 0 Then flt &= "|"
        flt &= GetFilter(FileType.any, name, ext)

        dlg.Filter = flt

        If fmts.Length() = 0 Then
            dlg.Title = String.Format("Save {0} File", name)
            dlg.DefaultExt = ext
        End If
    End Sub

    'Special filename sanitizer for STEP Entities
    Private sanitize_file As Text.RegularExpressions.Regex
    Private sanitize_path As Text.RegularExpressions.Regex
    Private sanitize_entity As Text.RegularExpressions.Regex
    Private has_whitespace As Text.RegularExpressions.Regex
    ''' <summary>
    ''' Each regex is built on the first call and kept in its module field. Regex.Escape keeps
    ''' characters such as "\" literal inside the character class, and every invalid filename
    ''' character is removed wherever it occurs, not just at the ends.
    ''' </summary>
    Public Function CleanFilename(fn As String) As String
        If (sanitize_file Is Nothing) Then
            Dim remove As String = New String(Path.GetInvalidFileNameChars())
            sanitize_file = New Regex(String.Format("[{0}]", Regex.Escape(remove)))
        End If
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        Return sanitize_file.Replace(fn, String.Empty).Trim()
    End Function
    ''' <summary>
    ''' Same approach as CleanFilename but with the invalid path characters, so separators such as
    ''' "\" are kept.
    ''' </summary>
    Public Function CleanPath(fn As String) As String
        If (sanitize_path Is Nothing) Then
            Dim remove As String = New String(Path.GetInvalidPathChars())
            sanitize_path = New Regex(String.Format("[{0}]", Regex.Escape(remove)))
        End If
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        Return sanitize_path.Replace(fn, String.Empty).Trim()
    End Function
    Public Function CleanEntityName(fn As String) As String
        If (sanitize_entity Is Nothing) Then
            ' Only ASCII letters, digits and underscore survive, so "Part_2b" is kept as it
            ' is.
            sanitize_entity = New Regex("[^a-zA-Z0-9_]")
        End If
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        ' For example, "Part 2-b" loses the space and the hyphen and becomes "Part2b".
        Return sanitize_entity.Replace(fn, String.Empty).Trim()
    End Function

    ''' <summary>
    ''' Wraps the whole path in double quotes when it contains any whitespace, e.g. C:\My
    ''' Parts\a.igs. Quotes already inside fn are not escaped, and fn must not be null because
    ''' IsMatch rejects null input.
    ''' </summary>
    Public Function QuotePath(fn As String) As String
        If (has_whitespace Is Nothing) Then
            has_whitespace = New Regex("\s")
        End If
        If (has_whitespace.IsMatch(fn)) Then Return String.Format("""{0}""", fn)
        Return fn
    End Function
End Module
