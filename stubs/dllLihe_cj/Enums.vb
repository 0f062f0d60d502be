' Stand-in for the maker's library dllLihe_cj: the enumerations (namespace dllLihe_cj.Enums), written from their callers in StudFiles.
' Numbers the program relies on are kept (see the notes at each enum); the rest follow the order its comparisons need.
Namespace dllLihe_cj.Enums

    ''' <summary>Operation selector (FileSysOperation, the data service, the operation log Detail_i).
    ''' 21..27 are also passed as plain numbers; Copy_FileToLJ..Move_LJtoLJ (23..26), DelFjFile..DelFjFolder (with the deletes that go through it,
    ''' the attachment manager's DeleteOut) and CopyFjToFj..MoveFjToFj (with its CopyOut, MoveOut, Rename) are ranges.</summary>
    Public Enum DatumOperDetail
        删除文件 = 21
        删除文件夹 = 22
        Copy_FileToLJ = 23
        Copy_LJtoLJ = 24
        Move_LjToFile = 25
        Move_LJtoLJ = 26
        SysFileRename = 27
        ' file system (local)
        TEM_FILEDEL
        DeletingFile
        DeleteFolder
        删除文件夹_all
        SysFileDeleteWhole_FjDir
        SysFileDeleteWhole_Path
        清空
        清理
        Lj_Clearall
        Ljwj_Del
        CopyFile
        复制文件
        复制单个文件
        复制文件夹_all
        附件操作_复制文件
        CopyAs
        CopyFileTo
        NewXxk_CopyPath
        AutoBackup_file
        AutoBackup_dir
        BackupExtF
        覆盖文件
        覆盖
        Renamee
        新增文本文件
        AddFjFile
        ChecOccuFile
        ' attachment folders on a data service
        DelFjFile
        DeleteOut
        DelFile
        TEM_FOLDEL
        OnlyDelFj_Sub
        DeleteWj1
        ytDelete
        DelFjFolder
        CopyFjToFj
        CopyOut
        MoveOut
        Rename
        MoveFjToFj
        MoveFjFile
        DownPackFj
        DownPackLjwjJ
        FjGetDiffFiles
        FjsTime_infoPath
        WJJ_CHILDFILES
        z_DownloadJrwjX
        ' data
        SQLCommText
        ExeSqlCommand
        ScalarQuery
        MultLines
        SelectValues
        SelectGetCount_b
        AddNewRecord
        Update
        UpdateBatch
        DtAdapterUpdate
        ChangeDatum
        ChangeDatumAttOne
        ChangeDatumNoBack
        Change2
        DataBaseClear
        EXTU_ROWS_2
        XM_TB_COPY
        enm2_DdWj
        SqlFromZdxx
        GetValueLength
        GetZdManagerQx
        GetXxkAccessQx
        GetGroupId
        GetSoftZchm
        YhCodeChangeMm
        SaveResult
        ytAdd
        Ljwj_Modify
        TClientWork_XmDel
        TClientWork_XmXgmc
        创建文件参考资料夹及以下文件
        创建学习参考资料下的文件夹
        重命名学习参考资料下的文件夹
        文件夹所有文件夹和文件
        附件信息_文件内容
        附件_新建_dir
        附件_上传
        附件_另存新位置
        附件_改名
        附件_删除
        修改键
        保存
        更新批量
        其它_Wj2_复制附件相关的色
        其它_其它_更新数据
        其它_其它_综合用判别信息库是否注册或满额
        ' Other names the program gives the same operations: the copy of a record's attachment folder (OperLjwjJ takes
        ' only Copy_LJtoLJ/Move_LJtoLJ), and a batch of data changes that the automatic backup repeats (ChangeTable).
        CopyLjwjJ = Copy_LJtoLJ
        路径文件_文件夹 = Copy_LJtoLJ
        删除上层单位以上各级单位 = ChangeDatum
        ' The names under which the text index (Wj1cOper) drops a file's row or renames it: the attachment manager's
        ' 删除 and 移出 (which the index takes as one, 创建文件参考资料夹及其下文件 → 创建学习参考资料下的文件), and 改名.
        创建学习参考资料下的文件 = DeleteOut
        创建文件参考资料夹及其下文件 = MoveOut
        重命名学习参考资料下的文件 = Rename
    End Enum

    ''' <summary>Purpose of a library (wj6); -1 = unset. Names are shown to users.</summary>
    Public Enum XxkPurpose
        其它 = 0
        ' The student library: its students are the key box 学生标识 of for_NewFile (ks_Jihua); 学生档案库 last so that GetName(…, 1) gives it.
        ks_Jihua = 1
        学生档案库 = 1
        试题库
        库_试题库
        T_题库
        PurpTk
        ky_nianhao_p
        ks_Xmb = 8
        日期不同考试合并 = 10
        ' The program's three names of the library of 交费项目 (table 403) and their items (903): for_NewFile (ky_daAn) makes the
        ' key box that reads 903 only for purpose 12 (cj2TexBut), forFileProperty (学位进度管理) shows the saved items,
        ' forKeyFdGrid (缴费记录) heads the column; 缴费记录 last so that [Enum].GetName(…, 12) gives it.
        ky_daAn = 12
        学位进度管理 = 12
        缴费记录 = 12
        搜索结果管理
        PublicBaseData
        H_存储医学
        L_聊天
        D_学习
        G_国政
        其他媒体
        临时文件 = 20
        jzHeTong
        jzChanQuan
        xcZhaoPian
        汉书
        诗纪
    End Enum

    ''' <summary>The test-paper purpose, compared with an XxkPurpose number.</summary>
    Public Enum XxPurposeClass
        TestPapering = XxkPurpose.试题库
    End Enum

    ''' <summary>Table right (YhzFwqx.XmQx_i): 0 none, 1 browse, 2 create, 3 modify own, 4 modify all, 5 full.</summary>
    Public Enum XmAccessQx
        DenyAccess = -1
        NoAccessPara = 0
        Query = 1
        可浏览 = 1
        允许 = 1
        No_readKey = 1
        新建 = 2
        写数据权 = 2
        修改自建 = 3
        Limited = 3
        ht1Write = 3
        更改 = 4
        Edit = 4
        ht2ModWj = 4
        FullControl = 5
        全控 = 5
        管理员 = 5
        XmQx_Full = 5
        zn_AllQx = 5
        Two_Wj1_Manag = 6
        ServiceWeb_NoAuth = 8
        LiheMinistrator = 9
    End Enum

    ''' <summary>Store type of a library (wj8.DaType_n, one digit): 1 SQL CE file (.sdf), 2 SQL Server (.mdf), 3 web data service.</summary>
    Public Enum SjkTYpe
        SqlCe = 1
        enmSdf = 1
        SQLeTabl = 2     ' a SQL Server library (forBakAndRes restores it from Slwl_wj.Bakmdf or by rows, not by copying the file)
        Access = 1
        AccessType = 1
        accessfile = 1
        ConnFile_mdb = 1
        SqlExpress = 1
        sqlServer = 2
        sql = 2
        mdf = 2
        enmMdf = 2
        Mdf精编分类文件 = 2
        机构 = 2
        ss_web = 3
    End Enum

    ''' <summary>Parameter asked of a data service (DatumBusin.ServerPara).</summary>
    Public Enum ServerPara
        服务器时间 = 1
        ServTime
        ServerTime
        g台服务器系统时间
        Now
        DateTime
        NowDateString
        LocalTime
        ManageTime
        sjkTime
        在线时间
        源文件尺寸
        LogsTerm_n
        JdBackDate_d
        CoWjTS
        iSharePath
        网站机构数据库存放的相对路径
        网站机构信息库存放的相对路径
        信息库在服务器上的相对路径
        是否开启信息库的自动同步
        自动同步的设置
        信息库的识别码和到期日
        信息中心的域名
        GetUpdateLink
    End Enum

    Public Enum ServerOperDetail
        机构到服务器同步数据 = 1
    End Enum

    ''' <summary>Kind of a file by its extension (modLiheFunc.GetFileType).</summary>
    Public Enum FileType
        Other = 0
        HTML
        WebFile
        Excel
        文件_Excel工作表 = Excel
    End Enum

    ''' <summary>User's right on a library (Tmp_nXxkQx); 0 = none.</summary>
    Public Enum XxkAccessQx
        Limited = 1
        读写 = 1
        CanWrite = 1
        Full = 1
        All = 1
        完全 = 1
        Admin = 1
        Total = 1
        管理 = 1
        只读 = 2
    End Enum

    ''' <summary>What a record bundle may open, a bit set: 1 notes, 2 child table, 4 attachments.</summary>
    Public Enum OpenItems
        JbyByFile = 0
        JbyByClick = 1
        WjsByFile = 2
        Both = 3
        LjwjByFile = 4
        LinkByClick = 5
        LinkByFile = 6
    End Enum

    ''' <summary>Registration / capacity state of a library (Tmp_nXxkFull): &gt; 0 shows RegiNote, &gt;= 2 blocks adding.</summary>
    Public Enum XxkIsFull
        READY = 0
        没注册_不满 = 1
        没注册_已满 = 2
        信息库已满 = 2
        正式版试用全满 = 2
        小于1Y记录 = 2
        没注册_过大 = 3
    End Enum

    ''' <summary>Security level of a record (wj1.wjdj, WjdjAllow_i); the order of the names is the order of the levels.</summary>
    Public Enum Wjdj
        一般 = 0
        内部
        质控
        秘密
        机密
        lvmax = 机密
    End Enum

    ''' <summary>Software edition (modGlob_ver.conInsideVersion = 4).</summary>
    Public Enum InsideVersion
        ServiceWeb = 1
        stud = 4
    End Enum

    Public Enum UserType
        GaoZhong = 3
    End Enum

    ''' <summary>YhCode.Yhcan_i (0 = "不能").</summary>
    Public Enum Yhcan
        不能 = 0
        能 = 1
    End Enum

    ''' <summary>Right on a record's content (modFileManager.z_CheckWjnrQx): 0 pass, &lt;= 1 may open, 2 not enough.</summary>
    Public Enum Wjnr
        通行 = 0
        权限不足 = 2
    End Enum

End Namespace
