Option Strict Off
Imports System.Text.Encoding
Imports System.Runtime.InteropServices
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports dllCommon_cj.enums
Imports dllCommon_cj.namStrings
Imports dllCommon_cj.namArrays
Imports dllCommon_cj.namFiles
Imports dllCommon_cj.namEnvironment
Imports dllCommon_cj.namSetFocus
Imports dllCommon_cj.namDates
Imports dllCommon_cj.namMessageBox
Imports dllCommon_cj.namKjUser
Imports dllLihe_cj.enums
Imports dllLihe_cj.modGlobal
Imports dllLihe_cj.modDatum
Imports dllLihe_cj.modNoWaitMess
Imports dllLihe_cj.modDatumOper
Imports dllLihe_cj.modFileOper
Imports dllLihe_cj.modDownCopy
Imports dllLihe_cj2.forComm
Imports dllLihe_cj2.claPubuni2
Imports dllLihe_cj2.modGloba2

''' <summary>
''' Keeps the list of data sets in a text file in the install folder and makes one of them current.
''' GetDataConll reads the list through FromDataConllFile, checks the chosen folder, may create it
''' or show the login form, and CurrDataConllSet publishes the chosen name and path to the shared
''' globals.
''' </summary>
Module modDataConll

    ''' <summary>
    ''' Computed once, when the module is first used, from the value of shaDefaultPath at that time.
    ''' </summary>
    Private zc_DataConllFile As String = shaDefaultPath & "/" & "DataConllSet.ini"

    ''' <summary>
    ''' 获取数据集
    ''' </summary>  
    Public Function GetDataConll() As Boolean

        ' A missing list file will be written into the install folder by FromDataConllFile, so
        ' that folder must be writable before going on.
        If Not File.Exists(zc_DataConllFile) Then
            If Not DirWriteOk(shaDefaultPath, False) Then
                MessageBox.Show("软件安装路径：" & shaDefaultPath & vbCrLf & vbCrLf & _
                                "在‘软件安装路径’中包含了Windows系统专用目录，用户不能在该路径中修改和新建文件，故必须删除本软件后，重新选择其它路径进行安装。" & vbCrLf & vbCrLf, _
                                "软件安装路径有误！", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
        '------------------------------------------------------------------	
        Dim lTrue As Boolean = True
        Dim arrDataConll As String(,) = Nothing
        Dim nDataConllChoice, nCurrDataConll As Integer
        ' Fills the choice flag, the current index and the name/path array. It creates and saves a
        ' default list when the file is missing or empty.
        FromDataConllFile(nDataConllChoice, nCurrDataConll, arrDataConll)
        '全部数据集
        If nDataConllChoice <> 1 Then
            Dim DataConllPath As String = arrDataConll(nCurrDataConll, 1)
            If Not DTConllExist(DataConllPath) Then
                If arrDataConll.GetLength(0) > 1 Then
                    nDataConllChoice = 1
                Else
                    lTrue = CreateDTConll(DataConllPath, Nothing)
                End If
            End If
        End If
        '全部数据集
        CurrDataConllSet(nCurrDataConll, arrDataConll)
        '*****************************************************************
        If nDataConllChoice = 1 OrElse Not lTrue Then
            Dim ofrmStart = New forStartPW(nCurrDataConll, arrDataConll, 1)
            If ofrmStart.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If Not lTrue Then
                    lTrue = True
                End If
            Else
                lTrue = False
            End If
            ofrmStart.Dispose()
        End If

        Return lTrue
    End Function

    ''' <summary>
    ''' 储存 数据集（登录用）
    ''' </summary>  
    ''' <param name="cDataConllChoice">登录 选择：0－全部用户名，1－单一用户名</param>  
    ''' <param name="nCurrDataConll">当前 用户名，在数组中Index</param>  
    ''' <param name="arrDataConll">数据集数组(,2）：0=>数据集名称；1=>数据集路径</param>  
    ''' <param name="nFlag">操作标志 1－修改，替换 nCurrDataConll 为当前 数据集；2－仅储存，不处理</param>
    Public Function SaveDataConll(ByVal cDataConllChoice As String, ByVal nCurrDataConll As Integer, _
                                  ByVal arrDataConll As System.Array, ByVal nFlag As Integer) As Boolean
        '-------------------------------------------------------------------------------------
        Dim cStrData As String = cDataConllChoice & " " & nCurrDataConll.ToString & vbCrLf
        Dim i As Integer
        For i = 0 To arrDataConll.GetLength(0) - 1
            cStrData = cStrData + arrDataConll(i, 1) + "~,~" + arrDataConll(i, 0) + vbCrLf
        Next
        Dim lSave As Boolean
        ' The file is rewritten in full each time. Only with nFlag 1 and a successful write is the
        ' given index made current.
        lSave = StrToFile(cStrData, zc_DataConllFile, False)
        If lSave AndAlso nFlag = 1 Then
            CurrDataConllSet(nCurrDataConll, arrDataConll)
        End If

        Return lSave
    End Function

    Public Function DTConllExist(ByVal DataConllPath As String) As Boolean
        Dim bRet As Boolean = False

        ' Either a .sdf or a .mdf database file named JL counts as an existing data set; the
        ' folder alone does not.
        Dim oConnStr As String = DataConllPath & "/JL.sdf"
        If File.Exists(oConnStr) Then
            bRet = True
        Else
            oConnStr = DataConllPath & "/JL.mdf"
            If File.Exists(oConnStr) Then
                bRet = True
            End If
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' 创建数据集目录与文件
    ''' </summary>  
    ''' <param name="DataConllPath">数据集路径</param>  
    Public Function CreateDTConll(ByVal DataConllPath As String, ByVal oBackForm As System.Windows.Forms.Form) As Boolean
        Dim bTrue As Boolean = False

        ' DirWriteOk is called with True here, unlike in GetDataConll, and a folder that fails it
        ' returns False before anything is shown.
        If Not DirWriteOk(DataConllPath, True) Then
            Return bTrue
        End If

        ' The message form is non-modal; DoEvents lets it paint before the copy blocks the thread.
        Dim oForShowMes_ As New dllLihe_cj2.forNoWaitMess("新建数据集 ...", oBackForm)
        oForShowMes_.Show()
        Application.DoEvents()

        Try
            bTrue = True

            Dim DataDefault1 As String = Model_Path(SjkTYpe.AccessType) & "/_modDataGroup"
            ' Copies the template data set folder for the Access type. With overwrite False, an
            ' existing file of the same name raises IOException, which turns into a False result.
            My.Computer.FileSystem.CopyDirectory(DataDefault1, DataConllPath, False)

        Catch ex As IOException
            bTrue = False
        End Try

        oForShowMes_.Close()

        Return bTrue
    End Function

    ''' <summary>
    ''' 读 数据集 到内存
    ''' </summary>  
    ''' <param name="nDataConllChoice">登录 选择：0－全部用户名，1－单一用户名</param>  
    ''' <param name="nCurrDataConll">当前 用户名，在数组中Index</param>  
    ''' <param name="arrDataConll">数据集数组(,2）：0=>数据集名称；1=>数据集路径</param>  
    Public Sub FromDataConllFile(ByRef nDataConllChoice As Integer, ByRef nCurrDataConll As Integer, _
                                 ByRef arrDataConll As String(,))
        '        cDataConll             登录 选择：0－全部用户名，1－单一用户名
        '        ---------------------------------------------------------------
        '        当前用户名在数组中Index
        '        用户名，用户密码
        '        ......

        Dim aFileToArr_() As String = dllCommon_cj.namArrays.FileToArr(zc_DataConllFile, True)
        If Not aFileToArr_ Is Nothing AndAlso aFileToArr_.Length > 0 Then
            Dim cTempStr_ = aFileToArr_(0)
            ' The choice is read from the first character only and the index from the third
            ' character on, matching what SaveDataConll writes. Val turns anything unreadable into
            ' 0.
            nDataConllChoice = Val(cTempStr_.Substring(0, 1))
            nCurrDataConll = Val(cTempStr_.Substring(2))

            Dim nBound As Integer = aFileToArr_.GetLength(0) - 1
            ' Every line after the first becomes a row, so the array has one row fewer than the
            ' file has lines.
            ReDim arrDataConll(nBound - 1, 1)
            For i As Integer = 0 To nBound - 1
                cTempStr_ = aFileToArr_(i + 1)
                ' LastIndexOf splits at the last separator, so a path may contain ~,~ but a name
                ' may not.
                arrDataConll(i, 0) = cTempStr_.Substring(cTempStr_.LastIndexOf("~,~") + "~,~".Length)
                arrDataConll(i, 1) = cTempStr_.Substring(0, cTempStr_.LastIndexOf("~,~"))
            Next

            ' Only an index past the end is reset to 0 here; CurrDataConllSet also catches
            ' negative ones.
            If nCurrDataConll > arrDataConll.GetLength(0) - 1 Then
                nCurrDataConll = 0
            End If

        Else
            nDataConllChoice = 0
            nCurrDataConll = 0

            Dim SetupPath As String = dllLihe_cj2.modGloba2.InstallPath()
            Dim ProgramPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
            Dim DataConllPath As String
            ' When the install folder lies under Program Files, the default data set goes to a
            ' fixed folder on drive C; otherwise it sits under the install folder.
            If ProgramPath <> "" AndAlso SetupPath.StartsWith(ProgramPath, StringComparison.CurrentCultureIgnoreCase) Then
                DataConllPath = "C:\Evrerel_c\DataGroup1"
            Else
                DataConllPath = SetupPath & "/DataGroup1"
            End If
            Dim DataConllName As String = "数据集_1"

            Dim ofrmDataConll_1 As New forDataConll_1(2, DataConllName, DataConllPath)
            ' Cancel keeps the default name and path. Either way one data set is saved with choice
            ' 0 and index 0, and nFlag 2 leaves making it current to the caller.
            Dim eResule As DialogResult = ofrmDataConll_1.ShowDialog()
            If eResule = Windows.Forms.DialogResult.OK Then
                DataConllName = ofrmDataConll_1.CjTextBox1.Text.Trim
                DataConllPath = ofrmDataConll_1.CjFolderBrowser1.texDirectory.Text.Trim
            End If
            ofrmDataConll_1.Dispose()
            ReDim arrDataConll(0, 1)
            arrDataConll(0, 0) = DataConllName
            arrDataConll(0, 1) = DataConllPath
            SaveDataConll("0", 0, arrDataConll, 2)
        End If

    End Sub

    ''' <summary>
    ''' 设置 当前数据集
    ''' </summary>  
    ''' <param name="nCurrDataConll">当前数据集 所在Index</param>  
    ''' <param name="aArr">数据集数组(,2）：0=>数据集名称；1=>数据集路径</param>  
    Public Sub CurrDataConllSet(ByVal nCurrDataConll As Integer, ByVal aArr As System.Array)
        '判断aArr 是否符合条件
        If nCurrDataConll < 0 OrElse nCurrDataConll > aArr.GetLength(0) - 1 Then
            nCurrDataConll = 0
        End If
        shaDataConllName = aArr(nCurrDataConll, 0)  '数据集名称
        shaDataConllPath = aArr(nCurrDataConll, 1)  '数据集路径
        ' The shared connection is closed and cleared, so nothing stays open against the previous
        ' data set's database.
        If Not zo_JLConnObj Is Nothing Then
            zo_JLConnObj.Close()
            zo_JLConnObj = Nothing
        End If
    End Sub

End Module
