' Stores per-user settings in the registry under HKEY_CURRENT_USER, builds file dialog filters,
' and cleans or quotes paths for the rest of the program. Every registry path comes from
' AppRegPath and KeyName, so the save and query helpers for strings, integers and booleans share
' one tree, with sections as subkeys. The form layout helpers build on SaveDword and QueryDword
' under a Forms section. GetFilter maps a FileType to a filter entry, a short name and a default
' extension, and ConfigDialog joins these for open and save dialogs.
Imports System.ComponentModel
Imports System.Xml
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Module UserSettings

    Public ProgramName As String                 ' executable name
    Public CompanyName As String = "DrabeTro, Inc."
    ''' <summary>
    ''' On first use the program name is taken from the assembly title, or Application when that is
    ''' blank. It is stored in ProgramName, so later calls reuse it unless that field is changed.
    ''' </summary>
    Public ReadOnly Property AppRegPath() As String
        Get
            If String.IsNullOrEmpty(ProgramName) Then
                ProgramName = My.Application.Info.Title.Trim
                If String.IsNullOrEmpty(ProgramName) Then ProgramName = "Application"
            End If
            Return "Software\" & CompanyName & "\" & ProgramName
        End Get
    End Property

    ''' <summary>
    ''' A section names a subkey below the program key, e.g. Forms\Main is appended after a
    ''' backslash; an empty section gives the program key itself.
    ''' </summary>
    Public Function KeyName(Optional ByVal sSection As String = "") As String
        If sSection <> "" Then Return AppRegPath & "\" & sSection
        Return AppRegPath
    End Function

    ''' <summary>
    ''' The key is opened for writing and created when absent, so a first save works on a fresh
    ''' profile; it is closed after the write.
    ''' </summary>
    Public Sub SaveString(ByVal sSection As String, ByVal sValueName As String, ByVal sValue As String)
        Dim sKey As String
        Dim obKey As RegistryKey
        sKey = KeyName(sSection)
        obKey = Registry.CurrentUser.OpenSubKey(sKey, True)
        If obKey Is Nothing Then obKey = Registry.CurrentUser.CreateSubKey(sKey)
        obKey.SetValue(sValueName, sValue)
        obKey.Close()
    End Sub

    ''' <summary>
    ''' Booleans are kept as DWORD values 1 and 0, the form QueryBoolean reads back.
    ''' </summary>
    Public Sub SaveBoolean(ByVal sSection As String, ByVal sValueName As String, ByVal bValue As Boolean)
        If bValue Then
            SaveDword(sSection, sValueName, 1)
        Else
            SaveDword(sSection, sValueName, 0)
        End If
    End Sub

    Public Sub SaveDword(ByVal sSection As String, ByVal sValueName As String, ByVal lValue As Integer)
        Dim sKey As String
        Dim obKey As RegistryKey
        sKey = KeyName(sSection)
        obKey = Registry.CurrentUser.OpenSubKey(sKey, True)
        If obKey Is Nothing Then obKey = Registry.CurrentUser.CreateSubKey(sKey)
        obKey.SetValue(sValueName, lValue)
        obKey.Close()
    End Sub

    ''' <summary>
    ''' A missing key and a missing value both yield the default; whatever is stored is converted
    ''' with CStr.
    ''' </summary>
    Public Function QueryString(ByVal sSection As String, ByVal sValueName As String, Optional ByVal sDefault As String = "") As String
        Dim sKey As String
        Dim obKey As RegistryKey
        sKey = KeyName(sSection)
        obKey = Registry.CurrentUser.OpenSubKey(sKey, True)
        If obKey Is Nothing Then
            Return sDefault
        Else
            Dim sTemp As String
            sTemp = CStr(obKey.GetValue(sValueName, sDefault))
            obKey.Close()
            Return sTemp
        End If
    End Function

    ''' <summary>
    ''' Any non-zero stored number reads as True, so a value of 2 still counts as set.
    ''' </summary>
    Public Function QueryBoolean(ByVal sSection As String, ByVal sValueName As String, Optional ByVal bDefault As Boolean = False) As Boolean
        Dim sKey As String
        Dim obKey As RegistryKey
        Dim lTemp As Integer
        Dim lDefault As Integer
        sKey = KeyName(sSection)
        lDefault = 0
        If bDefault Then lDefault = 1
        obKey = Registry.CurrentUser.OpenSubKey(sKey, True)
        If obKey Is Nothing Then
            Return bDefault
        Else
            lTemp = CInt(obKey.GetValue(sValueName, lDefault))
            obKey.Close()
            Return Not (lTemp = 0)
        End If
    End Function

    Public Function QueryDword(ByVal sSection As String, ByVal sValueName As String, Optional ByVal lDefault As Integer = 0) As Integer
        Dim sKey As String
        Dim obKey As RegistryKey
        sKey = KeyName(sSection)
        obKey = Registry.CurrentUser.OpenSubKey(sKey, True)
        If obKey Is Nothing Then
            Return lDefault
        Else
            Dim lTemp As Integer
            lTemp = CInt(obKey.GetValue(sValueName, lDefault))
            obKey.Close()
            Return lTemp
        End If
    End Function

    ''' <summary>
    ''' Each coordinate reads as -99 when never saved. That fails the screen test below on any
    ''' screen whose working area starts at 0 or more, so the form is centred.
    ''' </summary>
    Public Sub RestoreFormLayout(ByRef frm As Form, Optional ByVal frm_name As String = "")
        If frm_name = "" Then frm_name = frm.Text
        Dim X As Integer = QueryDword("Forms\" & frm_name, "X", -99)
        Dim Y As Integer = QueryDword("Forms\" & frm_name, "Y", -99)
        Dim Width As Integer = QueryDword("Forms\" & frm_name, "Width", -99)
        Dim Height As Integer = QueryDword("Forms\" & frm_name, "Height", -99)
        Dim offScreen As Boolean = True
        ' check that the saved coordinates is actually on a screen
        Dim scrn As Screen
        For Each scrn In Screen.AllScreens
            ' Only the top-left corner is tested. It must lie strictly inside some screen's
            ' working area and more than 10 pixels short of its right and bottom edges, e.g. X
            ' 1915 on a 1920-wide screen at 0 fails.
            If (X > scrn.WorkingArea.X And X < scrn.WorkingArea.Right - 10) And _
                        (Y > scrn.WorkingArea.Y And Y < scrn.WorkingArea.Bottom - 10) Then
                offScreen = False
            End If
        Next
        ' A saved size below a quarter of the form's current size is ignored, e.g. a width of 150
        ' for an 800-pixel form (limit 200) becomes 800.
        If Width < (frm.Width * 0.25) Then Width = frm.Width
        If Height < (frm.Height * 0.25) Then Height = frm.Height
        If offScreen Then
            frm.StartPosition = FormStartPosition.CenterScreen
        Else
            frm.StartPosition = FormStartPosition.Manual
            frm.SetDesktopBounds(X, Y, Width, Height)
        End If
    End Sub

    ''' <summary>
    ''' Writes to the same Forms subkey that RestoreFormLayout reads. Both default the name to the
    ''' form caption, so a form whose caption changes loses its saved layout unless a fixed name is
    ''' passed.
    ''' </summary>
    Public Sub SaveFormLayout(ByRef frm As Form, Optional ByVal frm_name As String = "")
        If frm_name = "" Then frm_name = frm.Text
        SaveDword("Forms\" & frm_name, "X", frm.Location.X)
        SaveDword("Forms\" & frm_name, "Y", frm.Location.Y)
        SaveDword("Forms\" & frm_name, "Width", frm.Width)
        SaveDword("Forms\" & frm_name, "Height", frm.Height)
    End Sub

    ' file types used by opendialog and savedialog boxes
    Public Enum FileType
        [any]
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
    ''' <summary>
    ''' Only the filter string is wanted here, so the name and extension outputs go to throwaway
    ''' locals.
    ''' </summary>
    Public Function GetFilter(ByVal fmt As FileType) As String
        Dim name, dflt As String : name = String.Empty : dflt = String.Empty
        Return GetFilter(fmt, name, dflt)
    End Function
    ''' <summary>
    ''' Each case sets the short name used in dialog titles and the default extension with its
    ''' leading dot, and returns a description|pattern pair. Any value not listed, including any,
    ''' gives All Files with Text and .txt.
    ''' </summary>
    Public Function GetFilter(ByVal fmt As FileType, ByRef name As String, ByRef dflt As String) As String
        Select Case fmt
            Case FileType.ap203
                dflt = ".203" : name = "AP203" : Return "STEP AP203 Files (*.203)|*.203"
            Case FileType.ap224
                dflt = ".224" : name = "AP224" : Return "STEP AP224 Files (*.224)|*.224"
            Case FileType.avi
                dflt = ".avi" : name = "Movie" : Return "Movie Files (*.avi)|*.avi"
            Case FileType.dxf
                dflt = ".dxf" : name = "DXF" : Return "DXF Files (*.dxf)|*.dxf"
            Case FileType.exp
                dflt = ".exp" : name = "EXPRESS" : Return "EXPRESS Schemas (*.exp)|*.exp"
            Case FileType.expg
                dflt = ".exg" : name = "EXPRESS-G" : Return "EXPRESS-G Diagrams (*.exg)|*.exg"
            Case FileType.expws
                dflt = ".ws" : name = "Working Set" : Return "Working Set Files (*.ws)|*.ws"
            Case FileType.html
                dflt = ".htm" : name = "HTML" : Return "HTML Files (*.htm;*.html)|*.htm;*.html"
            Case FileType.ifc
                dflt = ".ifc" : name = "IFC" : Return "IFC Files (*.ifc)|*.ifc"
            Case FileType.iges
                dflt = ".igs" : name = "IGES" : Return "IGES Files (*.igs;*.iges)|*.igs;*.iges"
            Case FileType.rose
                dflt = ".rose" : name = "ROSE Compiled Schema" : Return "ROSE Compiled Schema Files (*.rose;*.ros)|*.rose;*.ros"
            Case FileType.stp
                dflt = ".stp" : name = "STEP" : Return "STEP Files (*.stp;*.step;*.p21)|*.stp;*.step;*.p21"
            Case FileType.stpnc
                dflt = ".238" : name = "STEP-NC" : Return "STEP-NC AP238 Files (*.238)|*.238"
            Case FileType.txt
                dflt = ".txt" : name = "Text" : Return "Text Files (*.txt)|*.txt"
            Case FileType.xml
                dflt = ".xml" : name = "XML" : Return "XML Files (*.xml)|*.xml"
            Case Else
                dflt = ".txt" : name = "Text" : Return "All Files (*.*)|*.*"
        End Select
    End Function
    ' setup the file dialog with filters based on file type
    Public Sub ConfigDialog(ByVal dlg As OpenFileDialog, ByVal ParamArray fmts() As FileType)
        dlg.CheckFileExists = True
        dlg.CheckPathExists = True
        dlg.AddExtension = True
        dlg.Multiselect = False
        dlg.ValidateNames = True
        Dim s, name, dflt As String : s = String.Empty : name = String.Empty : dflt = String.Empty
        ' Filters are joined with | and the title comes from the first type, e.g. exp then stp
        ' give EXPRESS Schemas (*.exp)|*.exp|STEP Files (...)|...|All Files (*.*)|*.* with the
        ' title Open EXPRESS File.
        For i = 0 To fmts.Length - 1
            If i > 0 Then s += "|"
            s += GetFilter(fmts(i), name, dflt)
            If i = 0 Then dlg.Title = String.Format("Open {0} File", name)
        Next
        ' add common filters
        If fmts.Length > 0 Then s += "|"
        ' All Files is always appended last. This call also overwrites name, which is why the
        ' title is set inside the loop and falls back to Open Text File only when no types are
        ' given.
        s += UserSettings.GetFilter(FileType.any, name, dflt)
        dlg.Filter = s
        If fmts.Length = 0 Then dlg.Title = String.Format("Open {0} File", name)
    End Sub
    Public Sub ConfigDialog(ByVal dlg As SaveFileDialog, ByVal ParamArray fmts() As FileType)
        dlg.AddExtension = True
        Dim s, name, dflt As String : s = String.Empty : name = String.Empty : dflt = String.Empty
        For i = 0 To fmts.Length - 1
            If i > 0 Then s += "|"
            s += GetFilter(fmts(i), name, dflt)
            ' In a single-line If the colon-joined statements all depend on the condition, so
            ' DefaultExt, like the title, is taken only from the first type.
            If i = 0 Then dlg.Title = String.Format("Save {0} File", name) : dlg.DefaultExt = dflt
        Next
        ' add common filters
        If fmts.Length > 0 Then s += "|"
        s += GetFilter(FileType.any, name, dflt)
        dlg.Filter = s
        If fmts.Length = 0 Then dlg.Title = String.Format("Save {0} File", name) : dlg.DefaultExt = dflt
    End Sub

    ''' <summary>
    ''' Patterns are built on first use and cached in these module fields for later calls.
    ''' </summary>
    Private sanitize_file, sanitize_path, sanitize_entity, has_whitespace As Regex
    Public Function CleanFilename(ByVal fn As String) As String
        If sanitize_file Is Nothing Then
            Dim invalid As String = New String(Path.GetInvalidFileNameChars())
            ' The invalid characters are escaped and placed in one character class, so each
            ' occurrence is removed rather than the name being rejected.
            sanitize_file = New Regex(String.Format("[{0}]", Regex.Escape(invalid)))
        End If
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        ' Empty input returns an empty string. The result is trimmed after removal, so a name made
        ' only of invalid characters and spaces ends up empty.
        Return sanitize_file.Replace(fn, String.Empty).Trim
    End Function
    Public Function CleanPath(ByVal fn As String) As String
        If sanitize_path Is Nothing Then
            Dim invalid As String = New String(Path.GetInvalidPathChars())
            sanitize_path = New Regex(String.Format("[{0}]", Regex.Escape(invalid)))
        End If
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        ' Directory separators and drive colons are not invalid path characters and survive here;
        ' only characters invalid anywhere in a path are removed.
        Return sanitize_path.Replace(fn, String.Empty).Trim
    End Function
    Public Function CleanEntityName(ByVal fn As String) As String
        If sanitize_entity Is Nothing Then sanitize_entity = New Regex("[^a-zA-Z0-9_]")
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        ' Everything but ASCII letters, digits and underscore is removed, so my_entity2 is kept
        ' as it is.
        Return sanitize_entity.Replace(fn, String.Empty).Trim
    End Function
    ''' <summary>
    ''' Wraps the whole path in double quotes when it contains any whitespace, e.g. C:\My
    ''' Files\a.exp; paths without whitespace come back unchanged.
    ''' </summary>
    Public Function QuotePath(ByVal fn As String) As String
        If has_whitespace Is Nothing Then has_whitespace = New Regex("\s")
        If has_whitespace.IsMatch(fn) Then Return String.Format("""{0}""", fn)
        Return fn
    End Function

End Module
