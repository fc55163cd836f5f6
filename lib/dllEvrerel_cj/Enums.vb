'dllEvrerel_cj 的枚举
'同一操作在不同文件中有不同的名字: 这些名字是等值的别名 (调用处按数值比较或按范围判断)
Namespace Enums
    ''' <summary>数据与文件操作的细节代码. 21-28 为附件文件操作 (与数字常量 21、22、27 等对应)</summary>
    Public Enum DatumOperDetail
        ''' <summary>
        ''' Callers compare the numbers, not the names, so aliases can be added freely while the
        ''' values stay fixed.
        ''' </summary>
        None = 0
        '数据库操作
        datum_select_ = 1
        ''' <summary>
        ''' Several names share each value; parsing any of them yields the same number, but turning
        ''' the number back into text may yield any alias, so compare values rather than names.
        ''' </summary>
        datum_change_ = 2                 '修改数据 (成功后自动备份)
        Update = 2
        Modify = 2
        Modi = 2
        修改记录 = 2
        datum_change_hfzt_ = 3            '修改数据, 有返回信息即备份
        datum_changeNoBack_ = 4           '修改数据, 不备份
        GetScalar = 5
        NoShowMess = 6                    '修改数据, 不显示出错信息
        查询 = 7                           '服务器: 查询相对路径下的文件
        添加 = 8                           '服务器: 添加
        GetRowCount = 9
        GetAllFilenames = 10
        Get_wj7_GroupId = 11
        CheckQx = 12
        Allow_xxkAccess = 13
        AddFunction = 14
        SetSoftZchm = 15
        XxkRegiCheck = 16
        Manage_YhCodeChangeMm = 17
        InWj3mmToWj8 = 18
        Updata = 19
        GetIniFolderRecord = 20
        '文件与文件夹操作 (FileSysOperation、FjOperate1、OperLjwjFile、OperLjwjJ 按数值判断)
        Delete_File_21 = 21
        DelFile = 21
        DeleFj = 21
        删除 = 21
        Delete_FileFolder_22 = 22
        DelItem = 22
        DelPath = 22
        DelDirectory = 22
        cjFileOper_del = 22
        TxmImag_Del = 22
        删除文件夹 = 22
        删除附件文件夹 = 22
        file_delete2_ = 22
        DeleLjwj_jh = 22
        Copy_File_23 = 23
        CopyFile = 23
        FileSys_Copy = 23
        OpenSourceFile_use = 23
        down = 23
        Copy_FileFolder_24 = 24
        CopyPath = 24
        cmCopy = 24
        复制文件夹 = 24
        CopyToXxk = 24
        CopyAllFilesInPath = 24
        CopyLjwj_jh = 24
        Cut_File_25 = 25
        GetWJ4 = 25
        Cut_FileFolder_26 = 26
        RenameFile = 27                   '重命名: 目标只是新文件名
        ChangeItemKey = 28                '文件夹改名: 目标只是新文件夹名
        DelFileRecycle = 29               '删除文件到回收站
        DelItemRecycle = 30               '删除文件夹到回收站
        DeleteAllFilesInPath = 31         '清空文件夹 (保留文件夹)
        Maintain_AllFjFileTime_42 = 42
        '服务器附件操作
        UpWJinfor = 43
        PackDownFj = 44
        PackDownLjwjJ = 45
        ClearXxkStru = 52                 '清理信息库的结构 (从备份恢复之前)
        ''' <summary>
        ''' 60 and 61 bound a range, so values are tested by comparison rather than equality.
        ''' </summary>
        XxkToXxk = 60                     'XxkToXxk..XxkFDel 为一个范围
        XxkFDel = 61
        '信息库修改日志 (XxkModiLog.Detail_i) 的种类
        CreatPath = 70
        BackupYearWj2 = 71
        ''' <summary>
        ''' BackupFilesJ_wj1 (72) and BackupFilesJ_wj2 (74) make z_FjOperat1 treat its paths as
        ''' folders; the C variants are handled as files.
        ''' </summary>
        BackupFilesJ_wj1 = 72
        BackupFilesC_wj1 = 73
        BackupFilesJ_wj2 = 74
        BackupFilesC_wj2 = 75
        DeleteRowsWj1 = 76
        UpdateFields = 77
        InsertRowsWj2 = 78
        Wj1_Annex_Delete = 79
        SaaCreateTable = 101              '建表 (数字常量 101)
    End Enum

    ''' <summary>服务器参数. cUpdate = s279丁修改基本信息, cInsert = s280戊删除信息 (两个对话框用不同的名字)</summary>
    Public Enum ServerPara
        None = 0
        服务器时间 = 1
        GetServerDate = 1
        NetTime = 1
        Wj1TimeServerNow = 1
        Sypcs_ServerTime = 1
        Regi_Time = 2
        Regi_Sbm = 3
        Xxk_RelaPath = 4
        XxkSyncBack = 5
        XkAddCon_Wj1b = 6
        Ls_XxkGdUrl = 7
        XxkYsZlJs = 8
        LihgGzUpdt = 9
        cLogin = 10
        cRegiCheck = 11
        ''' <summary>
        ''' 279 and 280 each have two names; either name selects the same value.
        ''' </summary>
        s279丁修改基本信息 = 279
        cUpdate = 279
        s280戊删除信息 = 280
        cInsert = 280
    End Enum

    ''' <summary>信息库访问权限 (数值大者权限大)</summary>
    Public Enum XxkAccessQx
        ''' <summary>
        ''' FullQx equals niEdit and XxkModi (2), so the full rights from z_GroupIdToXxkQx are the
        ''' same level as edit rights.
        ''' </summary>
        None = 0
        QueryRt = 1
        niEdit = 2
        XxkModi = 2
        FullQx = 2
    End Enum

    ''' <summary>信息库容量状态: Normal(=NoFull) 以上都是受限状态</summary>
    Public Enum XxkIsFull
        ''' <summary>
        ''' Normal and NoFull are both 0; any value above 0 is a limited state.
        ''' </summary>
        NoFull = 0
        Normal = 0
        Full = 1
        本年度已满 = 1
        Manner_1000 = 2
        BloomLocking = 3
    End Enum

    ''' <summary>信息库用途 (wj8.purpose)</summary>
    Public Enum XxkPurpose
        资源库 = 12                       '学生考试成绩库
        ''' <summary>
        ''' GdkSx, BzXxk and the parameter name share 20, so a stored value cannot tell them apart.
        ''' </summary>
        GdkSx = 20                        '试题库
        BzXxk = 20
        专用参数_试题类别_外键 = 20
        TestXxk = 2                       '试卷库
    End Enum

    ''' <summary>数据库类型 (wj8.DaType_n). 1 = SQL CE (.sdf), 2 = SQL Server (.mdf)</summary>
    Public Enum SjkTYpe
        ''' <summary>
        ''' z_GetDaType returns None (0) when the credential string has no type part; 1 selects CE
        ''' and 2 SQL Server.
        ''' </summary>
        None = 0
        niSQLCE = 1
        Xxk = 1
        AccessDbType = 1
        Sqlserver = 2
        MsSql_mdf = 2
        Access = 2
    End Enum

    ''' <summary>项目访问权限 (数值大者权限大; 两个项目组长代码为负数)</summary>
    Public Enum XmAccessQx
        一级项目组长 = -2
        二级项目管理员 = -1
        ''' <summary>
        ''' z_FjOperat1 compares these numerically against FjWriteFile (2), so the negative leader
        ''' codes rank below cannotAccess there.
        ''' </summary>
        cannotAccess = 0
        canRead = 1
        QueryRt = 1
        z_XmPermit = 1
        XmModi = 2
        FjWriteFile = 2
        allCanFl = 3
        ''' <summary>
        ''' z_GroupIdToXmQx returns 4 for the two special group ids.
        ''' </summary>
        allCanManage = 4
        cjr_001 = 4
    End Enum

    ''' <summary>文件等级</summary>
    Public Enum Wjdj
        NiMingCx = 0
    End Enum

    Public Enum InsideVersion
        cj = 1
    End Enum

    Public Enum Opera
        NoOpen = 0
    End Enum

    Public Enum CloseReturn
        成功 = 1
    End Enum

    Public Enum FileType
        None = 0
        ''' <summary>
        ''' doc and FlagWord share 1.
        ''' </summary>
        doc = 1
        FlagWord = 1
        Html = 2
        Microsoft_MDB = 3
    End Enum

    Public Enum FunNewOrEdit
        niNew_Xxk = 1
    End Enum

    ''' <summary>用户能力 (Tmp_nYhcan &lt;= 0 时无修改权)</summary>
    Public Enum Yhcan
        None = 0
        LocationGz = 1
    End Enum
End Namespace
