' Stand-in for the maker's library dllLihe_cj2: claPubuni2, the user settings of the program, written from its callers in StudFiles.
' The settings live in a plain "key<Tab>value" file under the user's config folder; every change is written at once.
Imports System.IO

Namespace dllLihe_cj2
    Public Module claPubuni2
        Private zo_Set As Dictionary(Of String, String)

        Private ReadOnly Property zc_File As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.ProductName, "Pubunit.ini")
            End Get
        End Property

        ''' <summary>Loads all settings, the UI font size (claPubunit.cjFontSize) among them.</summary>
        Public Sub InitPropValue()
            zo_Set = New Dictionary(Of String, String)
            If Not File.Exists(zc_File) Then Return
            For Each cLine As String In File.ReadAllLines(zc_File)
                Dim n As Integer = cLine.IndexOf(vbTab)
                If n > 0 Then zo_Set(cLine.Substring(0, n)) = cLine.Substring(n + 1)
            Next
            If zo_Set.ContainsKey("cjFontSize") Then dllLihe_cj.claPubunit.cjFontSize = CSng(Val(zo_Set("cjFontSize")))
        End Sub

        ''' <summary>Writes all settings.</summary>
        Public Sub SavePubunit()
            If zo_Set Is Nothing Then InitPropValue()
            zo_Set("cjFontSize") = Str(dllLihe_cj.claPubunit.cjFontSize).Trim     ' the UI font size (forSystemSet) is kept here too
            Directory.CreateDirectory(Path.GetDirectoryName(zc_File))
            File.WriteAllLines(zc_File, zo_Set.Select(Function(o) o.Key & vbTab & o.Value).ToArray)
        End Sub

        Private Function z_Get(ByVal cKey As String, ByVal cDefault As String) As String
            If zo_Set Is Nothing Then InitPropValue()
            Dim cValue As String = Nothing
            Return If(zo_Set.TryGetValue(cKey, cValue), cValue, cDefault)
        End Function

        Private Sub z_Put(ByVal cKey As String, ByVal cValue As String)
            If zo_Set Is Nothing Then InitPropValue()
            zo_Set(cKey) = cValue
            SavePubunit()
        End Sub

        Private Function z_GetN(ByVal cKey As String, ByVal nDefault As Integer) As Integer
            Return CInt(Val(z_Get(cKey, nDefault.ToString)))
        End Function

        ''' <summary>Start password of the data set in folder cDataSetPath; "" = none.</summary>
        Public Function GetPassWord(ByVal cDataSetPath As String) As String
            Return z_Get("PassWord|" & cDataSetPath, "")
        End Function

        Public Sub PutPassWord(ByVal cNewPassWord As String, ByVal cDataSetPath As String)
            z_Put("PassWord|" & cDataSetPath, cNewPassWord)
        End Sub

        ''' <summary>Start password of the current data set.</summary>
        Public Property PassWord As String
            Get
                Return GetPassWord(dllLihe_cj.modGlobal.shaDataConllPath)
            End Get
            Set(ByVal value As String)
                PutPassWord(value, dllLihe_cj.modGlobal.shaDataConllPath)
            End Set
        End Property

        Public Property MainCaption As String
            Get
                Return z_Get("MainCaption", Application.ProductName)
            End Get
            Set(ByVal value As String)
                z_Put("MainCaption", value)
            End Set
        End Property

        ''' <summary>Background picture of the main window; "" = the default one.</summary>
        Public Property MainPicFile As String
            Get
                Return z_Get("MainPicFile", "")
            End Get
            Set(ByVal value As String)
                z_Put("MainPicFile", value)
            End Set
        End Property

        ''' <summary>Toolbar style: 1 image and text, 2 image only, 3 hidden.</summary>
        Public Property MainToolStrip As Integer
            Get
                Return z_GetN("MainToolStrip", 1)
            End Get
            Set(ByVal value As Integer)
                z_Put("MainToolStrip", value.ToString)
            End Set
        End Property

        Public Property MainWidth As Integer
            Get
                Return z_GetN("MainWidth", 752)
            End Get
            Set(ByVal value As Integer)
                z_Put("MainWidth", value.ToString)
            End Set
        End Property

        Public Property MainHeight As Integer
            Get
                Return z_GetN("MainHeight", 526)
            End Get
            Set(ByVal value As Integer)
                z_Put("MainHeight", value.ToString)
            End Set
        End Property

        Public Property MainWindowState As FormWindowState
            Get
                Return CType(z_GetN("MainWindowState", FormWindowState.Normal), FormWindowState)
            End Get
            Set(ByVal value As FormWindowState)
                z_Put("MainWindowState", CInt(value).ToString)
            End Set
        End Property

        ''' <summary>Library, table and category selected last.</summary>
        Public Property CurXxkbh As Integer
            Get
                Return z_GetN("CurXxkbh", 0)
            End Get
            Set(ByVal value As Integer)
                z_Put("CurXxkbh", value.ToString)
            End Set
        End Property

        Public Property CurBmc As String
            Get
                Return z_Get("CurBmc", "")
            End Get
            Set(ByVal value As String)
                z_Put("CurBmc", value)
            End Set
        End Property

        Public Property Curwjfl As String
            Get
                Return z_Get("Curwjfl", "")
            End Get
            Set(ByVal value As String)
                z_Put("Curwjfl", value)
            End Set
        End Property

        ''' <summary>Display words for "library", "table" and "category".</summary>
        Public ReadOnly Property cMc_Xxk As String
            Get
                Return z_Get("cMc_Xxk", "信息库")
            End Get
        End Property

        Public ReadOnly Property cMc_Xm As String
            Get
                Return z_Get("cMc_Xm", "数据表")
            End Get
        End Property

        Public ReadOnly Property cMc_Fl As String
            Get
                Return z_Get("cMc_Fl", "分类")
            End Get
        End Property

        ''' <summary>Time of the last library clean-up.</summary>
        Public Property cXxkPackTime As String
            Get
                Return z_Get("cXxkPackTime", "")
            End Get
            Set(ByVal value As String)
                z_Put("cXxkPackTime", value)
            End Set
        End Property

        ''' <summary>
        ''' Category tree expand depth (0 = all, 1..9). Kept as a five-digit string ("00002"): callers read it as a
        ''' number and also test its last digit with Substring(4, 1).
        ''' </summary>
        Public Property nFlExpand As String
            Get
                Return z_Get("nFlExpand", "00000")
            End Get
            Set(ByVal value As String)
                z_Put("nFlExpand", CInt(Val(value)).ToString("00000"))
            End Set
        End Property

        ''' <summary>Category choosing: 0 = menu strip, 1 = browse window.</summary>
        Public Property nXxkFlCMStrip As Integer
            Get
                Return z_GetN("nXxkFlCMStrip", 0)
            End Get
            Set(ByVal value As Integer)
                z_Put("nXxkFlCMStrip", value.ToString)
            End Set
        End Property

        ''' <summary>Colour (ARGB) of the library links on the main window.</summary>
        Public Property XxkLinkFontArgb As Integer
            Get
                Return z_GetN("XxkLinkFontArgb", Color.Blue.ToArgb)
            End Get
            Set(ByVal value As Integer)
                z_Put("XxkLinkFontArgb", value.ToString)
            End Set
        End Property

        ''' <summary>1 = show the library links on the main window, 0 = hide them.</summary>
        Public Property XxkLinkShow As Integer
            Get
                Return z_GetN("XxkLinkShow", 1)
            End Get
            Set(ByVal value As Integer)
                z_Put("XxkLinkShow", value.ToString)
            End Set
        End Property
    End Module
End Namespace
