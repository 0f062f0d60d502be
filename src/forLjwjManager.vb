' Manages a record's attachments in a dialog that works on an in-memory list and only acts on it
' when the user confirms. The constructor takes the record rows from the opening form. Load parses
' the record's "filenames" field into zo_LjwjTable and binds it to GridView1, and Shown checks
' permissions and closes the dialog if they fail. Delete, move-out and rename only write a state
' code into each row, and the user can also list external files and create new attachments from
' template files in zc_TempPath. butConfirm_Click passes the table, the listed files and the temp
' files together to modLjwjManager.z_FjManga.
Imports dllLihe_cj
Imports dllCommon_cj
Imports dllLihe_cj2

Public Class forLjwjManager
    Inherits dllLihe_cj2.for_Model1

    ''' <summary>
    ''' Column names of zo_LjwjTable; the row indexers below use these constants, and DataColumn
    ''' lookups ignore case when there is no exact match.
    ''' </summary>
    Private Structure struLjwjFN
        '附件
        Private note As String
        Public Const FileName As String = "filename"
        Public Const FileSize As String = "filesize"
        Public Const ModiTime As String = "moditime"
        Public Const OldFName As String = "Oldfname"
        Public Const Sourcefile As String = "sourcefile"
        Public Const State As String = "state"
        Public Const IdKey As String = "idkey"
        '--------------
    End Structure
    ''' <summary>
    ''' Per-row action code kept in the integer "state" column; z_FjManga reads the codes (NoChange
    ''' 0, Delete 1, MoveOut 2, CopyOut 3, Renamed 4) once the user confirms.
    ''' </summary>
    Private Enum enuState
        NoChange
        Delete
        MoveOut
        CopyOut
        Renamed
    End Enum

    ''' <summary>
    ''' Attachment list: one row per entry of the record's "filenames" field, keyed by "idkey"; rows
    ''' removed in the grid stay here as Deleted until z_LjwjTableReject restores them.
    ''' </summary>
    Public zo_LjwjTable As DataTable
    ''' <summary>
    ''' Record rows taken from the opening form; the permission checks, the attachment folder path
    ''' and the open and copy calls all read them.
    ''' </summary>
    Private zo_Wj8RowV As DataRowView = Nothing, zo_Wj5RowV As DataRowView = Nothing, zo_Wj1Row As DataRow

    Private zc_PareName As String
    Private zn_RowPosition As Integer = -1
    Private zo_forFileMana As forFileMana_
    ''' <summary>
    ''' True until Shown completes, so the setup in Load and Shown runs only on the first display.
    ''' </summary>
    Private zl_IsNew As Boolean = False
    ''' <summary>
    ''' Folder where new attachments are created from templates; the constructor empties it, and
    ''' z_GetTempNewFj builds its paths from it.
    ''' </summary>
    Private zc_TempPath As String = modGlobal.shaDataConllPath & "/Temp/NewFj"

    Public Sub New(ByRef oForm As Form)

        '此调用是设计器所必需的。
        InitializeComponent()

        HelpProvider1.SetHelpKeyword(Me, "18") '附件管理

        '创建ZC_TempPath，并删除其下所有文件
        modFileSystem.FileSysOperation(zc_TempPath, "", 22, False)

        ' Marks the form as not yet shown; forLjwjManager_Shown clears this at its end.
        zl_IsNew = True
        zc_PareName = oForm.Name.ToUpper
        ' When opened from the file property or new-file forms, the dialog only shows the list:
        ' Confirm is hidden, Cancel becomes "关闭" and moves left by half its width plus 2 pixels,
        ' and there is no file manager to notify.
        If zc_PareName = "forFileProperty".ToUpper OrElse _
            zc_PareName = "forFileNew".ToUpper Then

            Me.butConfirm.Visible = False
            Me.butCancel.Text = "关闭"
            Me.butCancel.Left = Me.butCancel.Left - Me.butCancel.Width / 2 - 2

            zo_forFileMana = Nothing
            zo_Wj1Row = CType(oForm, for_NewFile).wj1Row
            zo_Wj8RowV = CType(oForm, for_NewFile).wj8RowV
            zo_Wj5RowV = CType(oForm, for_NewFile).zo_Wj5RowV
        Else
            zo_forFileMana = oForm
            zo_Wj1Row = zo_forFileMana.z_GetRow(1)
            zo_Wj8RowV = zo_forFileMana.Wj8RowV
            zo_Wj5RowV = zo_forFileMana.wj5RowV
        End If
        ' The title shows the record's title only when one exists; if zo_Wj1Row is Nothing the
        ' designer caption stays.
        If zo_Wj1Row IsNot Nothing Then
            Dim cTitle As String = DataBase.Wj1Title(zo_Wj1Row)
            If cTitle Is Nothing OrElse cTitle = "" Then
                Me.Text = "附件管理"
            Else
                Me.Text = "附件管理 - [" & cTitle & "]"
            End If
        End If

        ' An empty argument selects the first template, if there is one.
        z_combFjybInit("")

    End Sub

    Private Sub forAddLjwj_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not zl_IsNew Then Exit Sub

        ' Only when opened from the file manager are both the record row and zo_Wj5RowV required;
        ' without either the dialog closes before any table is built.
        If zc_PareName <> "forFileProperty".ToUpper AndAlso _
            zc_PareName <> "forFileNew".ToUpper Then

            If zo_Wj1Row Is Nothing OrElse zo_Wj5RowV Is Nothing Then
                System.Windows.Forms.MessageBox.Show("没有选中记录！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.Close()
                Exit Sub
            End If
        End If

        ' The table must exist before AddLjwjTable fills it and FrashGridView binds it.
        NewLjwjTable()

        Dim cFjFiles As String = zo_Wj1Row("filenames")
        AddLjwjTable(cFjFiles)

        Me.GridView1.RowHeadersWidth = 6

        Me.GridView1.AllowUserToAddRows = False
        Me.GridView1.AllowUserToDeleteRows = False
        Me.GridView1.AllowUserToResizeRows = False
        Me.GridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridView1.ReadOnly = True
        Me.GridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect

        FrashGridView()

        ' Runs after binding, so an empty attachment list leaves every control on TabPage1
        ' disabled.
        z_Page1Enabled()

        Me.radiCopy.Checked = True

    End Sub

    Private Sub forLjwjManager_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Not zl_IsNew Then Exit Sub

        ' Permission checks apply only when opened from the file manager, so the property and
        ' new-file forms skip them.
        If zc_PareName <> "forFileProperty".ToUpper AndAlso _
            zc_PareName <> "forFileNew".ToUpper Then

            Dim cMessText As String = ""
            '判断修改权限
            Dim xxkQx As Enums.XmAccessQx, xxkBh As Integer
            '项目权限为升级的‘人员级’权限，仍使用‘维护记录信息’权限(GetXmQx())
            If zo_Wj5RowV("bmc").Trim = "001" Then
                ' For bmc "001" the level comes from GetXmQx; any other bmc uses the level already
                ' stored in zo_Wj5RowV("XmQx_i").
                xxkQx = modXxkCMStripAcce.GetXmQx(zo_Wj8RowV("xxkbh"), zo_Wj1Row("bmc").Trim)
            Else
                xxkQx = zo_Wj5RowV("XmQx_i")
            End If

            'zc_PareName = "forFileNew".ToUpper，判断条件为：可创建新文档(xxkQx = 2)
            '否则：可修改相应xxk数据(xxkQx >= 3)
            If (zc_PareName <> "forFileNew".ToUpper AndAlso xxkQx < 3) OrElse _
                (zc_PareName = "forFileNew".ToUpper AndAlso xxkQx < 2) _
                Then
                cMessText = "没有对当前‘项目’的修改权限！"

            Else
                ' Only reached when the project level is high enough; a GetFjgl result of 1
                ' refuses attachment management, and otherwise IsCanModi decides whether this
                ' document may be changed.
                xxkBh = modXxkCMStripAcce.GetFjgl(zo_Wj8RowV("xxkbh"), zo_Wj1Row("bmc").ToString.Trim)
                If xxkBh = 1 Then
                    cMessText = "没有‘管理附件’的权限！"
                ElseIf zc_PareName <> "forFileNew".ToUpper AndAlso _
                        Not modLiheJudge.IsCanModi(xxkQx, zo_Wj8RowV, zo_Wj1Row) Then
                    cMessText = "没有对当前文档的修改权限！"
                End If
            End If

            ' Any message closes the dialog after clearing the path box, and zl_IsNew stays True
            ' because the method exits early.
            If cMessText <> "" Then
                Me.texFjFile.Text = ""

                System.Windows.Forms.MessageBox.Show(cMessText, "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.Close()
                Exit Sub
            End If

        End If

        ' Lets the file manager refresh its attachment view before the user edits.
        If zo_forFileMana IsNot Nothing AndAlso _
            zo_forFileMana.Wj8RowV IsNot Nothing Then
            zo_forFileMana.zo_FjTextView.z_FjWindowClea2()
        End If

        zl_IsNew = False
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        ' The button stays disabled while z_FjManga runs, so a second click cannot submit the same
        ' changes twice.
        Me.butConfirm.Enabled = False

        Dim cFjName1 As String = Me.CjEditBox1.Text
        Dim aFjFile1 As String() = Me.z_GetTempNewFj
        Dim lMove As Boolean = Me.radiMove.Checked
        ' Must run before z_FjManga: rows removed in the grid are Deleted, and restoring them
        ' brings back their state codes (Delete or MoveOut) so they can be processed.
        z_LjwjTableReject()

        modLjwjManager.z_FjManga(zo_forFileMana, zo_Wj8RowV, zo_Wj1Row, zo_LjwjTable, cFjName1, aFjFile1, lMove, 1, Me.cheChanYhmc.Checked)

        Me.butConfirm.Enabled = True
        z_close(1)
    End Sub

    Private Sub forLjwjManager_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

#Region "Page1"
    ''' <summary>
    ''' Disables TabPage1's controls when the grid has no rows; nothing in this form enables them
    ''' again.
    ''' </summary>
    Private Sub z_Page1Enabled()
        If Me.GridView1.Rows.Count = 0 Then
            For Each oControl As Control In Me.TabPage1.Controls
                oControl.Enabled = False
            Next
        End If

    End Sub
#End Region

#Region "创建附件列表"

    ''' <summary>
    ''' Builds the empty schema; "idkey" is the primary key, and the delete and move handlers use it
    ''' to find rows again after the grid selection changes.
    ''' </summary>
    Private Sub NewLjwjTable()
        Me.zo_LjwjTable = New DataTable("Ljwj_Table")

        Dim oColumn1 As DataColumn
        oColumn1 = New DataColumn(struLjwjFN.FileName, GetType(String))
        zo_LjwjTable.Columns.Add(oColumn1)

        oColumn1 = New DataColumn(struLjwjFN.FileSize, GetType(Integer))
        zo_LjwjTable.Columns.Add(oColumn1)

        oColumn1 = New DataColumn(struLjwjFN.ModiTime, GetType(Date))
        zo_LjwjTable.Columns.Add(oColumn1)

        oColumn1 = New DataColumn("oldfname", GetType(String))
        zo_LjwjTable.Columns.Add(oColumn1)

        oColumn1 = New DataColumn(struLjwjFN.Sourcefile, GetType(String))
        zo_LjwjTable.Columns.Add(oColumn1)

        oColumn1 = New DataColumn(struLjwjFN.State, GetType(Integer))
        zo_LjwjTable.Columns.Add(oColumn1)

        oColumn1 = New DataColumn(struLjwjFN.IdKey, GetType(String))
        zo_LjwjTable.Columns.Add(oColumn1)

        zo_LjwjTable.PrimaryKey = New DataColumn() {zo_LjwjTable.Columns(struLjwjFN.IdKey)}

    End Sub

    ''' <summary>
    ''' Entries look like name~,~size~,~time: the name is taken before the first "~,~", then size
    ''' and time are split from the rest. Each row starts as NoChange with oldfname equal to its
    ''' name. A Nothing or empty list leaves the table empty.
    ''' </summary>
    Private Sub AddLjwjTable(ByVal cLjwjNames As String)
        Dim nLjwjCount As Integer
        Dim aLjwjName As String() = CType(namArrays.StrToArr(cLjwjNames, False), String())
        If aLjwjName Is Nothing Then
            Exit Sub
        ElseIf aLjwjName.Length = 0 Then
            Exit Sub
        End If

        Dim cFileName As String, cIdKey As String, cOldFName As String, cSourcefile As String
        Dim nFileSize As Integer, dModiTime As Date, nState As Integer
        ' Keys are "_" plus this base number plus the row index, e.g. a base of 5000 gives
        ' "_5000", "_5001", …; they contain no quotes, so the Select filters built from them stay
        ' valid.
        Dim nId As Long = namEnvironment.UniqueLong()

        nLjwjCount = aLjwjName.Length
        Dim cString1 As String = "~,~"
        Dim oLjwjRow As DataRow
        Dim cTotal As String
        Dim i1 As Integer
        For i1 = 0 To nLjwjCount - 1
            cFileName = namStrings.GetFgfLeft(aLjwjName(i1), cString1)
            cTotal = namStrings.GetFgfRight(aLjwjName(i1), cString1)
            ' Val turns a missing or non-numeric size into 0.
            nFileSize = Val(namStrings.GetFgfLeft(cTotal, cString1))
            dModiTime = namDates.StrToDate(namStrings.GetFgfRight(cTotal, cString1), Nothing, 1)

            cOldFName = cFileName
            cSourcefile = ""
            nState = enuState.NoChange
            cIdKey = "_" & (nId + i1).ToString

            '新建行
            oLjwjRow = Me.zo_LjwjTable.NewRow()
            oLjwjRow(struLjwjFN.FileName) = cFileName
            oLjwjRow(struLjwjFN.FileSize) = nFileSize
            oLjwjRow(struLjwjFN.ModiTime) = dModiTime

            oLjwjRow(struLjwjFN.OldFName) = cOldFName
            oLjwjRow(struLjwjFN.Sourcefile) = cSourcefile
            oLjwjRow(struLjwjFN.State) = nState

            oLjwjRow(struLjwjFN.IdKey) = cIdKey

            Me.zo_LjwjTable.Rows.Add(oLjwjRow)
        Next i1

        ' Marks every loaded row Unchanged. Delete on an Unchanged row keeps it as Deleted, which
        ' z_LjwjTableReject can undo; on an Added row it would remove the row completely.
        Me.zo_LjwjTable.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Clears any earlier binding and defines exactly three columns before binding. With
    ''' AutoGenerateColumns off, oldfname, sourcefile, state and idkey stay hidden but remain
    ''' readable through DataBoundItem.
    ''' </summary>
    Private Sub FrashGridView()
        Me.GridView1.DataMember = Nothing
        Me.GridView1.DataSource = Nothing
        Me.GridView1.DataBindings.Clear()

        Me.GridView1.ColumnCount = 3

        Me.GridView1.Columns(0).HeaderText = "文件名称"
        Me.GridView1.Columns(0).DataPropertyName = "filename"
        Me.GridView1.Columns(0).Name = "filename"
        Me.GridView1.Columns(0).Width = 250

        Me.GridView1.Columns(1).HeaderText = "文件尺寸_KB"
        Me.GridView1.Columns(1).DataPropertyName = "filesize"
        Me.GridView1.Columns(1).Name = "filesize"
        Me.GridView1.Columns(1).Width = 94

        Me.GridView1.Columns(2).HeaderText = "修改日期"
        Me.GridView1.Columns(2).DataPropertyName = "moditime"
        Me.GridView1.Columns(2).Name = "moditime"
        Me.GridView1.Columns(2).Width = 130

        Me.GridView1.AutoGenerateColumns = False
        Me.GridView1.DataSource = Me.zo_LjwjTable
        modGlobal.z_CtrlsBuju_Grid(Me.GridView1)

    End Sub
#End Region

#Region "ComboBox控件：combFjyb,combFjmc"

    '初始化附件样板
    Private Sub z_combFjybInit(ByVal cItemStr As String)

        ' Reloads the template list from the template folder. If cItemStr matches no item, nothing
        ' is selected; if the folder has no templates, butFjNew is disabled.
        Me.combFjyb.Items.Clear()

        Dim aFj() As String
        aFj = CType(modFileSystem.GetRelaFiles(modLjwjManager.z_GetFjybPath), String())
        If aFj IsNot Nothing AndAlso aFj.Length > 0 Then
            Me.combFjyb.Items.AddRange(aFj)
            If cItemStr Is Nothing OrElse cItemStr = "" Then
                Me.combFjyb.SelectedIndex = 0
            Else
                Dim i As Integer
                For i = 0 To Me.combFjyb.Items.Count - 1
                    If Me.combFjyb.Items(i).ToString = cItemStr Then
                        Me.combFjyb.SelectedIndex = i
                        Exit For
                    End If
                Next i
            End If
        Else
            Me.butFjNew.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Maps every name in combFjmc to its full path in zc_TempPath; returns Nothing when the list
    ''' is empty, and butConfirm passes that on to z_FjManga.
    ''' </summary>
    Public Function z_GetTempNewFj() As String()
        Dim aFj() As String = Nothing
        If Me.combFjmc.Items.Count > 0 Then
            ReDim aFj(Me.combFjmc.Items.Count - 1)
            Dim i As Integer
            For i = 0 To Me.combFjmc.Items.Count - 1
                aFj(i) = zc_TempPath & "/" & Me.combFjmc.Items(i).ToString
            Next
        End If
        Return aFj
    End Function

    'x新用本函数
    Public Sub z_DeleNewFj()

        Dim aFj() As String = z_GetTempNewFj()
        If aFj Is Nothing OrElse aFj.Length = 0 Then Exit Sub

        ' All paths share zc_TempPath, so the first one's folder names the folder for the whole
        ' prompt.
        Dim cFold As String = System.IO.Path.GetDirectoryName(aFj(0)), cFiles As String = ""

        Dim i1 As Integer
        For i1 = 0 To aFj.Length - 1
            cFiles = cFiles & "    " & System.IO.Path.GetFileName(aFj(i1)) & Chr(13) & Chr(10)
        Next i1

        Dim af As System.Windows.Forms.DialogResult
        af = System.Windows.Forms.MessageBox.Show("是否删除在临时文件夹中的‘新建附件’？" & _
            Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
            "文件路径：" & cFold & Chr(13) & Chr(10) & "文件名称：" & Chr(13) & Chr(10) & cFiles, _
            "提示", MessageBoxButtons.YesNo)

        If af = Windows.Forms.DialogResult.Yes Then
            For i1 = 0 To aFj.Length - 1
                ' Operation code 21 is called once per file, and only after the user answers Yes.
                modFileSystem.FileSysOperation(aFj(i1), "", 21, True)
            Next i1
        End If
    End Sub
#End Region

#Region "处理附件表"
    ''' <summary>
    ''' Builds the stored path of the current grid row as the project folder from GetXmml_down, then
    ''' rqsj, then the file name; returns "" when there is no Wj8RowV, no current position or no
    ''' current row.
    ''' </summary>
    Private Function z_GetFjFile() As String
        Dim cFjFile As String = ""
        If Me.zo_Wj8RowV Is Nothing OrElse _
            Me.BindingContext(Me.zo_LjwjTable).Position < 0 Then

            Return cFjFile

        End If

        Dim oLjwjRow As DataRowView = CType(Me.BindingContext(zo_LjwjTable).Current, DataRowView), _
            cBmc As String, cRqsj As String, cFileName As String, cYdataPath As String

        If oLjwjRow Is Nothing Then
            Return cFjFile
        End If

        cBmc = zo_Wj1Row("bmc").Trim
        cRqsj = zo_Wj1Row("rqsj").Trim
        cFileName = oLjwjRow("filename").ToString.Trim

        '目录常量，直传函数
        cYdataPath = claDatumBusi.GetXmml_down(zo_Wj8RowV, cBmc)

        '文件分别附在副件中
        If modLiheJudge.IsWebPath(cYdataPath) Then
            cFjFile = cYdataPath & "/" & cRqsj & "/" & cFileName
        Else
            cFjFile = cYdataPath & "/" & cRqsj & "/" & cFileName
        End If
        Return cFjFile
    End Function

    ''' <summary>
    ''' Undoes the pending deletion of every Deleted row. Because the handlers call AcceptChanges
    ''' after setting "state" and before Delete, the restored row keeps its Delete or MoveOut code
    ''' and does not fall back to NoChange.
    ''' </summary>
    Public Sub z_LjwjTableReject()

        Dim oRowv As DataRow

        If zo_LjwjTable Is Nothing Then Exit Sub
        If zo_LjwjTable.Rows.Count <= 0 Then Exit Sub

        For Each oRowv In zo_LjwjTable.Rows
            If oRowv.RowState = DataRowState.Deleted Then
                oRowv.RejectChanges()
            End If
        Next

    End Sub
#End Region

#Region "处理附件"

    '新建题目
    Public Sub z_CreaDoc_ti()
        ' Creates the question and answer documents from the same Word template. The answer is
        ' created only if the question succeeds, and it is opened first, then the question after a
        ' 110 ms pause.
        Dim cAfj As String, cFjFileT As String, cFjExt As String, cFjybt As String

        cFjExt = System.IO.Path.GetExtension("题.doc")
        cFjybt = modLjwjManager.z_GetFjybFName("Word文档.doc")

        cFjFileT = z_CreaNewFjFile("题.doc", cFjybt)
        If cFjFileT Is Nothing Then Exit Sub
        If cFjFileT = "" Then Exit Sub
        cAfj = z_CreaNewFjFile("答案.doc", cFjybt)

        modOpenFile.OpenFileID(cAfj, ProcessWindowStyle.Normal)
        System.Threading.Thread.Sleep(110)
        modOpenFile.OpenFileID(cFjFileT, ProcessWindowStyle.Normal)

    End Sub

    ''' <summary>
    ''' Returns the temp path of the new attachment, or Nothing if the name fails FNameOk or the
    ''' template copy reports an error. combFjmc.Text is updated first, even when validation then
    ''' fails.
    ''' </summary>
    Private Function z_CreaNewFjFile(ByVal cFjName1 As String, ByVal cFjybName1 As String) As String

        If Me.combFjmc.Text.Trim <> cFjName1 Then
            Me.combFjmc.Text = cFjName1
        End If

        If Not namFiles.FNameOk(cFjName1, 0, True) Then
            Return Nothing
        End If

        Dim cPathFj2 As String
        cPathFj2 = Me.zc_TempPath & "/" & cFjName1
        ' A file already in the temp folder under this exact name is returned as it is: no copy,
        ' and z_ItemAdd is not called.
        If IO.File.Exists(cPathFj2) Then

        Else

            Dim cPathFjyb As String, cExt1 As String
            cExt1 = System.IO.Path.GetExtension(cFjybName1)
            ' Adds the template's extension unless the name already has it, ignoring case: "题"
            ' with template "Word文档.doc" becomes "题.doc", while "a.DOC" stays unchanged.
            If System.IO.Path.GetExtension(cFjName1).ToUpper <> cExt1.ToUpper Then
                cFjName1 = cFjName1 & cExt1
                Me.combFjmc.Text = cFjName1
            End If

            cPathFj2 = Me.zc_TempPath & "/" & cFjName1
            If IO.File.Exists(cPathFj2) Then

            Else
                cPathFjyb = modLjwjManager.z_GetFjybPath & "/" & cFjybName1
                Dim cTest1 As String
                ' Operation 23 copies the template to the temp path; a non-empty result is an
                ' error text, which is shown, and Nothing is returned.
                cTest1 = modFileSystem.FileSysOperation(cPathFjyb, cPathFj2, 23, True)
                If cTest1 <> "" Then
                    System.Windows.Forms.MessageBox.Show(cTest1, "提示")
                    Return Nothing
                End If
            End If

            '创建文件，且加入combFjmc
            Me.combFjmc.z_ItemAdd()
        End If

        Return cPathFj2

    End Function

    Private Sub butDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete.Click
        ' i is the highest selected index, and aIndex is sized to match so every key is stored
        ' before any row changes.
        Dim i As Integer = Me.GridView1.SelectedRows.Count - 1
        If i < 0 Then
            System.Windows.Forms.MessageBox.Show("没有选中文件！", "提示")
            Exit Sub
        End If

        Dim aIndex(i) As String
        Dim n As Integer = -1
        Dim cFilesTotal As String = ""
        '要先保存要删除的aIndex，然后再对数据源进行处理
        For Each oRow As DataGridViewRow In Me.GridView1.SelectedRows

            Dim cFiles As String = oRow.Cells("filename").Value.ToString.Trim
            cFilesTotal = cFilesTotal & cFiles & Chr(13) & Chr(10)

            n = n + 1

            Dim oRowv As DataRowView = oRow.DataBoundItem

            aIndex(n) = oRowv("idkey").ToString.Trim

        Next

        Dim af As System.Windows.Forms.DialogResult
        af = System.Windows.Forms.MessageBox.Show("是否删除附件：" & Chr(13) & Chr(10) & cFilesTotal, "提示", MessageBoxButtons.YesNo)
        If af <> Windows.Forms.DialogResult.Yes Then Exit Sub

        Dim i1 As Integer, aRowv As DataRow(), cSelect As String
        For i1 = 0 To i

            aRowv = Nothing
            ' Looks up each row by its saved key, because deleting rows changes SelectedRows.
            cSelect = "idkey = '" & aIndex(i1) & "'"
            aRowv = Me.zo_LjwjTable.Select(cSelect)
            If aRowv IsNot Nothing Then
                ' Sets the state, accepts it, then deletes: the row disappears from the grid, and
                ' z_LjwjTableReject can later restore it with state Delete.
                aRowv(0)("state") = enuState.Delete
                aRowv(0).AcceptChanges()
                aRowv(0).Delete()
            End If

        Next i1

        z_Page1Enabled()
    End Sub

    Private Sub butMoveOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMoveOut.Click
        Dim i As Integer = Me.GridView1.SelectedRows.Count - 1
        If i < 0 Then
            System.Windows.Forms.MessageBox.Show("没有选中文件！", "提示")
            Exit Sub
        End If

        Dim aFilename(i) As String, aIndex(i) As String
        Dim n As Integer = -1
        '要先保存要删除的aIndex，然后再对数据源进行处理
        For Each oRow As DataGridViewRow In Me.GridView1.SelectedRows

            n = n + 1
            aFilename(n) = oRow.Cells("filename").Value.ToString.Trim

            Dim oRowv As DataRowView = oRow.DataBoundItem

            aIndex(n) = oRowv("idkey").ToString.Trim
        Next

        ' forGetFName returns the destination in texTarget.
        Dim oForGetFName As New dllLihe_cj2.forGetFName(aFilename, "移出附件"), af As System.Windows.Forms.DialogResult

        af = oForGetFName.ShowDialog()

        If af = Windows.Forms.DialogResult.OK Then
            Dim cPathFrom As String = oForGetFName.texTarget.Text.Trim, cSourcefile As String

            Dim i1 As Integer, aRowv As DataRow(), cSelect As String
            For i1 = 0 To i

                '获取rowv
                cSelect = "idkey = '" & aIndex(i1) & "'"
                aRowv = Me.zo_LjwjTable.Select(cSelect)

                If aRowv IsNot Nothing Then
                    ' With one file selected, the destination text is used as that file's full
                    ' target path; with several, each file goes to destination/filename.
                    If i = 0 Then
                        cSourcefile = cPathFrom
                    Else
                        cSourcefile = cPathFrom & "/" & aRowv(0)("filename").ToString.Trim
                    End If

                    aRowv(0)("sourcefile") = cSourcefile
                    aRowv(0)("state") = enuState.MoveOut

                    ' Uses the same accept-then-delete pattern as butDelete_Click, so the
                    ' sourcefile and MoveOut values survive until confirmation.
                    aRowv(0).AcceptChanges()
                    aRowv(0).Delete()
                End If

            Next i1

            z_Page1Enabled()
        End If
    End Sub


    ''' <summary>
    ''' Unlike delete and move, copying out runs at once through z_FjCopy and leaves zo_LjwjTable
    ''' unchanged; without Wj8RowV nothing is copied.
    ''' </summary>
    Private Sub butCopyOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCopyOut.Click

        Dim i As Integer = Me.GridView1.SelectedRows.Count - 1
        If i < 0 Then
            System.Windows.Forms.MessageBox.Show("没有选中文件！", "提示")
            Exit Sub
        End If

        Dim aFilename(i) As String, aIndex(i) As String
        Dim n As Integer = -1
        '要先保存个数，否则以后会自动减1
        For Each oRow As DataGridViewRow In Me.GridView1.SelectedRows

            n = n + 1
            aFilename(n) = oRow.Cells("filename").Value.ToString.Trim

        Next

        Dim oForGetFName As New dllLihe_cj2.forGetFName(aFilename, "复制附件"), af As System.Windows.Forms.DialogResult

        af = oForGetFName.ShowDialog()

        If af = Windows.Forms.DialogResult.OK Then
            Dim cPathTo As String = oForGetFName.texTarget.Text.Trim, _
                cBmc As String, cRqsj As String

            cBmc = zo_Wj1Row("bmc").Trim
            cRqsj = zo_Wj1Row("rqsj").ToString.Trim

            'x新用本函数
            If zo_Wj8RowV IsNot Nothing Then
                modLjwjManager.z_FjCopy(cPathTo, cBmc, cRqsj, aFilename, zo_Wj8RowV)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Renames only in the list: the new name is written to the bound row and its state becomes
    ''' Renamed, while oldfname keeps the name loaded by AddLjwjTable. Renaming again therefore
    ''' still refers to the original file.
    ''' </summary>
    Private Sub butRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRename.Click

        Dim cFileOld As String = Me.GridView1.CurrentRow.Cells("filename").Value.ToString.Trim
        Dim oForGetFName2 As New dllLihe_cj2.forGetFName2(cFileOld, "改名"), af As System.Windows.Forms.DialogResult

        af = oForGetFName2.ShowDialog()

        If af = Windows.Forms.DialogResult.OK Then
            Dim cFileNew As String = oForGetFName2.texTarget.Text.Trim

            ' An unchanged name leaves the state as it was.
            If cFileOld <> cFileNew Then

                Me.GridView1.CurrentRow.Cells("filename").Value = cFileNew

                'GridView1.CurrentRow.DataBoundItem不返回DataBound的数据，故使用如下方法
                Dim oRowv As DataRowView = CType(Me.GridView1.CurrentRow.DataBoundItem, DataRowView)

                oRowv("state") = enuState.Renamed

            End If
        End If

    End Sub
#End Region

    Private Sub butOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOpen.Click

        If zo_Wj8RowV IsNot Nothing Then
            Dim cFName As String = Me.GridView1.CurrentRow.Cells("filename").Value.ToString.Trim
            ' Opens the stored attachment through claDatumBusi using the record rows; nothing
            ' happens without Wj8RowV.
            claDatumBusi.OpenLjwj(zo_Wj1Row, zo_Wj8RowV, cFName)
        End If

    End Sub

    Private Sub GridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView1.CurrentCellChanged
        ' Keeps the path box in step with the grid position, so butCopyClip_Click copies the path
        ' of the current row.
        Me.texFjFile.Text = z_GetFjFile()
    End Sub

    Private Sub butCopyClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCopyClip.Click
        If Me.texFjFile.Text.Trim <> "" Then
            My.Computer.Clipboard.SetText(Me.texFjFile.Text.Trim)
        End If

    End Sub

    ''' <summary>
    ''' Appends each chosen file path as its own line in CjEditBox1, which butConfirm_Click passes
    ''' to z_FjManga. The first selected file is added last, and names containing ' are left out and
    ''' listed in one message.
    ''' </summary>
    Private Sub butBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowse.Click

        Dim oDialog1 As New System.Windows.Forms.OpenFileDialog

        oDialog1.Multiselect = True

        If oDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim aFName As String()
            Dim cNoAdd As String = ""

            aFName = oDialog1.FileNames

            If aFName IsNot Nothing AndAlso aFName.Length > 0 Then
                If aFName.Length > 1 Then
                    Dim i1 As Integer
                    For i1 = 1 To aFName.Length - 1

                        If System.IO.Path.GetFileName(aFName(i1)).IndexOf("'") >= 0 Then
                            cNoAdd = cNoAdd & aFName(i1) & Chr(13) & Chr(10)
                        Else
                            '添加，多行
                            Me.CjEditBox1.AppendText(aFName(i1) & Chr(13) & Chr(10))
                        End If

                    Next
                End If

                If System.IO.Path.GetFileName(aFName(0)).IndexOf("'") >= 0 Then
                    cNoAdd = cNoAdd & aFName(0) & Chr(13) & Chr(10)
                Else
                    '添加，单行最后加换行
                    Me.CjEditBox1.AppendText(aFName(0) & Chr(13) & Chr(10))
                End If


            End If
            If cNoAdd <> "" Then
                System.Windows.Forms.MessageBox.Show("本软件禁用文件名包含字符 '，以下文件被忽略：" & Chr(13) & Chr(10) & cNoAdd, "提示", MessageBoxButtons.OK)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Opens the template settings for the selected template, then reloads the template list and
    ''' reselects the same item only when forLjwj_yb reports zl_IsFolder.
    ''' </summary>
    Private Sub butYbSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butYbSet.Click
        Dim cItemStr As String = Me.combFjyb.Text

        Dim cPathFj As String

        cPathFj = modLjwjManager.z_GetFjybPath & "/" & Me.combFjyb.Text

        Dim oForLjwj_yb As New forLjwj_yb(cPathFj)

        oForLjwj_yb.ShowDialog()

        If oForLjwj_yb.zl_IsFolder Then
            z_combFjybInit(cItemStr)
        End If

    End Sub

    ''' <summary>
    ''' Creates the attachment named in combFjmc from the selected template in the temp folder, then
    ''' opens it; a failed creation opens nothing.
    ''' </summary>
    Private Sub butFjNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFjNew.Click

        Dim cFjName1 As String = Me.combFjmc.Text.Trim
        Dim cFjybName1 As String = Me.combFjyb.Text.Trim

        Dim cTest As String = z_CreaNewFjFile(cFjName1, cFjybName1)
        If cTest Is Nothing Then Exit Sub
        If cTest = "" Then Exit Sub

        modOpenFile.OpenFileID(cTest)

    End Sub

End Class
