Imports System
Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices 'DLL用

Module ファイル操作モジュール

    '*** ファイル操作 ***

    'ファイル情報構造体
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto, Pack:=4)> _
    Private Structure WIN32_FIND_DATA
        ''' <summary>
        ''' The three FILETIME members are held as UInt64, and Pack:=4 keeps them at 4-byte offsets
        ''' (4, 12 and 20), as the native structure of paired 32-bit words lays them out, so every
        ''' later field and the file name land where FindFirstFile writes them.
        ''' </summary>
        Dim dwFileAttributes As UInt32
        Dim ftCreationTime As UInt64
        Dim ftLastAccessTime As UInt64
        Dim ftLastWriteTime As UInt64
        Dim nFileSizeHigh As UInt32
        Dim nFileSizeLow As UInt32
        Dim dwReserved0 As UInt32
        Dim dwReserved1 As UInt32
        ''' <summary>
        ''' The name is stored inline as a fixed block of MAX_PATH characters; Search_FileFolder
        ''' reads each entry's name from here after every FindFirstFile or FindNextFile call.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> _
            Dim cFileName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=14)> _
            Dim cAlternate As String
    End Structure

    'SHFileOperation用構造体
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto, Pack:=1)> _
    Private Structure SHFILEOPSTRUCT
        Dim hwnd As IntPtr
        Dim wFunc As Integer
        ''' <summary>
        ''' The marshaler copies these strings with their embedded nulls, which is how the
        ''' null-separated lists built by the FileObj methods reach the shell as one buffer.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPTStr)> Dim pFrom As String
        <MarshalAs(UnmanagedType.LPTStr)> Dim pTo As String
        ''' <summary>
        ''' With Pack:=1 there is no padding after this 2-byte field, so fAnyOperationsAborted
        ''' follows it directly.
        ''' </summary>
        Dim fFlags As Short
        Dim fAnyOperationsAborted As Integer
        Dim hNameMappings As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)> Dim lpszProgressTitle As String
    End Structure

    'SYSTEMTIME構造体
    Private Structure SYSTEMTIME
        Dim wYear As UInt16
        Dim wMonth As UInt16
        Dim wDayOfWeek As UInt16
        Dim wDay As UInt16
        Dim wHour As UInt16
        Dim wMinute As UInt16
        Dim wSecond As UInt16
        Dim wMilliseconds As UInt16
    End Structure

    'API宣言
    Private Declare Auto Function FindFirstFile Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal fileName As String, ByRef findFileData As WIN32_FIND_DATA) As IntPtr
    ''' <summary>
    ''' Declare Auto binds the wide-character entry points on NT-based Windows, which is what lets
    ''' the \\?\ prefix added by PathW reach past MAX_PATH.
    ''' </summary>
    Private Declare Auto Function FindNextFile Lib "kernel32" (ByVal hFindFile As IntPtr, ByRef lpFindFileData As WIN32_FIND_DATA) As Integer
    Private Declare Function FindClose Lib "kernel32" (ByVal hFindFile As IntPtr) As Integer
    Private Declare Auto Function SearchPath Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpPath As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpExtension As String, ByVal nBufferLength As UInt32, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpBuffer As System.Text.StringBuilder, ByRef lpFilePart As IntPtr) As UInt32
    Private Declare Function FileTimeToLocalFileTime Lib "kernel32" (ByRef lpFileTime As UInt64, ByRef lpLocalFileTime As UInt64) As Integer
    Private Declare Function LocalFileTimeToFileTime Lib "kernel32" (ByRef lpLocalFileTime As UInt64, ByRef lpFileTime As UInt64) As Integer
    Private Declare Function FileTimeToSystemTime Lib "kernel32" (ByRef lpFileTime As UInt64, ByRef lpSystemTime As SYSTEMTIME) As Integer
    Private Declare Function SystemTimeToFileTime Lib "kernel32" (ByRef lpSystemTime As SYSTEMTIME, ByRef lpFileTime As UInt64) As Integer
    Private Declare Auto Function GetFileAttributes Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As UInt32
    Private Declare Auto Function CopyFile Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpExistingFileName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpNewFileName As String, ByVal bFailIfExists As Integer) As Integer
    Private Declare Auto Function MoveFile Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpExistingFileName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpNewFileName As String) As Integer
    Private Declare Auto Function DeleteFile Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Integer
    Private Declare Auto Function CreateDirectory Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpPathName As String, ByVal lpSecurityAttributes As IntPtr) As Integer
    Private Declare Auto Function SHFileOperation Lib "shell32" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
    ''' <summary>
    ''' The ITEMIDLIST returned through ppidl belongs to the caller; Path_WindowsFolder releases it
    ''' with Marshal.FreeCoTaskMem once the path is read.
    ''' </summary>
    Private Declare Function SHGetSpecialFolderLocation Lib "Shell32" (ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByRef ppidl As IntPtr) As Integer
    Private Declare Auto Function SHGetPathFromIDList Lib "shell32" (ByVal pidl As IntPtr, <MarshalAs(UnmanagedType.LPTStr)> ByVal pszPath As StringBuilder) As Integer
    Private Declare Auto Function GetTempPath Lib "kernel32" (ByVal nBufferLength As UInt32, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpBuffer As StringBuilder) As UInt32

    Private Declare Auto Function GetTempFileName Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpPathName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpPrefixString As String, ByVal uUnique As UInt32, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpTempFileName As StringBuilder) As UInt32

    Private Declare Auto Function GetLongPathName Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpszShortPath As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpszLongPath As StringBuilder, ByVal cchBuffer As UInt32) As UInt32

    Private Declare Auto Function GetShortPathName Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpszLongPath As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpszShortPath As StringBuilder, ByVal cchBuffer As UInt32) As UInt32
    Private Declare Auto Function GetLogicalDriveStrings Lib "kernel32" (ByVal nBufferLength As UInt32, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpBuffer As String) As UInt32

    Private Declare Auto Function PathFileExists Lib "shlwapi" (<MarshalAs(UnmanagedType.LPTStr)> ByVal pszPath As String) As Integer
    Private Declare Auto Function PathIsDirectory Lib "shlwapi" (<MarshalAs(UnmanagedType.LPTStr)> ByVal pszPath As String) As Integer
    Private Declare Auto Function GetDriveType Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpRootPathName As String) As UInt32

    ''' <summary>
    ''' The three Long arguments receive the 64-bit byte counts; Folder_Make passes literal zeros
    ''' just to learn whether the drive answers.
    ''' </summary>
    Private Declare Auto Function GetDiskFreeSpaceEx Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpDirectoryName As String, ByRef lpFreeBytesAvailable As Long, ByRef lpTotalNumberOfBytes As Long, ByRef lpTotalNumberOfFreeBytes As Long) As Integer

    Private Declare Auto Function GetVolumeInformation Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpRootPathName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpVolumeNameBuffer As StringBuilder, ByVal nVolumeNameSize As UInt32, ByRef lpVolumeSerialNumber As UInt32, ByRef lpMaximumComponentLength As UInt32, ByRef lpFileSystemFlags As UInt32, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileSystemNameBuffer As StringBuilder, ByVal nFileSystemNameSize As UInt32) As Integer

    ''' <summary>
    ''' Both shlwapi calls edit the StringBuilder in place, so Root_Skip reads the root back from
    ''' the same builder it passed in.
    ''' </summary>
    Private Declare Auto Function PathStripToRoot Lib "shlwapi" (<MarshalAs(UnmanagedType.LPTStr)> ByVal szRoot As StringBuilder) As Integer
    Private Declare Auto Function PathSkipRoot Lib "shlwapi" (<MarshalAs(UnmanagedType.LPTStr)> ByVal pszPath As StringBuilder) As Integer

    ''' <summary>
    ''' Disable stores the thread's previous redirection state in OldValue, and Revert must get that
    ''' same value back; every caller in this module pairs the two around a single file call.
    ''' </summary>
    Private Declare Function Wow64DisableWow64FsRedirection Lib "kernel32" (ByRef OldValue As IntPtr) As Integer

    Private Declare Function Wow64RevertWow64FsRedirection Lib "kernel32" (ByVal OldValue As IntPtr) As Integer

    Private Declare Function Wow64EnableWow64FsRedirection Lib "kernel32" (ByVal Wow64FsEnableRedirection As Integer) As Integer

    Private Declare Auto Function GetSystemWow64Directory Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpBuffer As StringBuilder, ByVal uSize As UInt32) As UInt32

    Private Declare Auto Function GetModuleHandle Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpModuleName As String) As IntPtr

    ''' <summary>
    ''' Procedure names are passed as ANSI text, the only form GetProcAddress accepts.
    ''' </summary>
    Private Declare Auto Function GetProcAddress Lib "kernel32" (ByVal hModule As IntPtr, <MarshalAs(UnmanagedType.LPStr)> ByVal lpProcName As String) As IntPtr

    ''' <summary>
    ''' Compared with hFind.ToInt32 in Search_FileFolder, which is how a failed FindFirstFile is
    ''' detected.
    ''' </summary>
    Private Const INVALID_HANDLE_VALUE As Integer = -1
    Private Const MAX_PATH As Integer = 260
    ''' <summary>
    ''' Largest path length Windows accepts with the \\?\ prefix; used as the buffer size for the
    ''' short and long name conversions and for Root_Skip.
    ''' </summary>
    Private Const MAX_PATH_UNICODE As Integer = 32767
    ''ファイル関連属性値
    Private Const INVALID_FILE_ATTRIBUTES As UInt32 = &HFFFFFFFFUL
    Private Const FILE_ATTRIBUTE_READONLY As UInt32 = &H1UL
    Private Const FILE_ATTRIBUTE_HIDDEN As UInt32 = &H2UL
    Private Const FILE_ATTRIBUTE_SYSTEM As UInt32 = &H4UL
    ''' <summary>
    ''' File_Check rejects entries with this bit and Search_FileFolder uses it to sort entries into
    ''' folders and files.
    ''' </summary>
    Private Const FILE_ATTRIBUTE_DIRECTORY As UInt32 = &H10UL
    Private Const FILE_ATTRIBUTE_ARCHIVE As UInt32 = &H20UL
    Private Const FILE_ATTRIBUTE_ENCRYPTED As UInt32 = &H40UL
    Private Const FILE_ATTRIBUTE_NORMAL As UInt32 = &H80UL
    Private Const FILE_ATTRIBUTE_TEMPORARY As UInt32 = &H100UL
    Private Const FILE_ATTRIBUTE_SPARSE_FILE As UInt32 = &H200UL
    Private Const FILE_ATTRIBUTE_REPARSE_POINT As UInt32 = &H400UL
    Private Const FILE_ATTRIBUTE_COMPRESSED As UInt32 = &H800UL
    Private Const FILE_ATTRIBUTE_OFFLINE As UInt32 = &H1000UL
    Private Const FILE_ATTRIBUTE_NOT_CONTENT_INDEXED As UInt32 = &H2000UL
    ''SHFileOperationのpFlags
    Private Const FO_MOVE As UInt32 = &H1UL
    ''' <summary>
    ''' The FO_ codes go into wFunc; the FileObj methods also start lngRet at their own code, so a
    ''' result that never came from SHFileOperation is still nonzero.
    ''' </summary>
    Private Const FO_COPY As UInt32 = &H2UL
    Private Const FO_DELETE As UInt32 = &H3UL
    Private Const FO_RENAME As UInt32 = &H4UL
    Private Const FOF_MULTIDESTFILES As UShort = &H1US
    Private Const FOF_CONFIRMMOUSE As UShort = &H2US
    Private Const FOF_SILENT As UShort = &H4US
    Private Const FOF_RENAMEONCOLLISION As UShort = &H8US
    Private Const FOF_NOCONFIRMATION As UShort = &H10US
    Private Const FOF_WANTMAPPINGHANDLE As UShort = &H20US
    ''' <summary>
    ''' Set only by FileObj_Delete, where it sends the deleted items to the Recycle Bin.
    ''' </summary>
    Private Const FOF_ALLOWUNDO As UShort = &H40US
    Private Const FOF_FILESONLY As UShort = &H80US
    Private Const FOF_SIMPLEPROGRESS As UShort = &H100US
    Private Const FOF_NOCONFIRMMKDIR As UShort = &H200US
    Private Const FOF_NOERRORUI As UShort = &H400US
    Private Const FOF_NOCOPYSECURITYATTRIBS As UShort = &H800US
    Private Const FOF_NORECURSION As UShort = &H1000US
    Private Const FOF_NO_CONNECTED_ELEMENTS As UShort = &H2000US
    Private Const FOF_WANTNUKEWARNING As UShort = &H4000US
    Private Const FOF_NORECURSEREPARSE As UShort = &H8000US
    ''SHGetSpecialFolderLocation
    Private Const CSIDL_DESKTOP As Integer = 0
    Private Const CSIDL_INTERNET As Integer = 1
    Private Const CSIDL_PROGRAMS As Integer = 2
    Private Const CSIDL_CONTROLS As Integer = 3
    Private Const CSIDL_PRINTERS As Integer = 4
    Private Const CSIDL_PERSONAL As Integer = 5
    Private Const CSIDL_FAVORITES As Integer = 6
    Private Const CSIDL_STARTUP As Integer = 7
    Private Const CSIDL_RECENT As Integer = 8
    Private Const CSIDL_SENDTO As Integer = 9
    Private Const CSIDL_BITBUCKET As Integer = 10
    Private Const CSIDL_STARTMENU As Integer = 11
    Private Const CSIDL_DESKTOPDIRECTORY As Integer = 16
    Private Const CSIDL_DRIVES As Integer = 17
    Private Const CSIDL_NETWORK As Integer = 18
    Private Const CSIDL_NETHOOD As Integer = 19
    Private Const CSIDL_FONTS As Integer = 20
    Private Const CSIDL_TEMPLATES As Integer = 21
    Private Const CSIDL_COMMON_STARTMENU As Integer = 22
    Private Const CSIDL_COMMON_PROGRAMS As Integer = 23
    Private Const CSIDL_COMMON_STARTUP As Integer = 24
    Private Const CSIDL_COMMON_DESKTOPDIRECTORY As Integer = 25
    Private Const CSIDL_APPDATA As Integer = 26
    Private Const CSIDL_PRINTHOOD As Integer = 27
    Private Const CSIDL_ALTSTARTUP As Integer = 29
    Private Const CSIDL_COMMON_ALTSTARTUP As Integer = 30
    Private Const CSIDL_COMMON_FAVORITES As Integer = 31
    Private Const CSIDL_INTERNET_CACHE As Integer = 32
    Private Const CSIDL_COOKIES As Integer = 33
    Private Const CSIDL_HISTORY As Integer = 34
    Private Const CSIDL_WINDOWS As Integer = 36
    ''' <summary>
    ''' Path of this folder, with a backslash added, is what the 64-bit checks cache and search for
    ''' inside the paths they are given.
    ''' </summary>
    Private Const CSIDL_SYSTEM As Integer = 37
    Private Const CSIDL_PROGRAM_FILES As Integer = 38
    Private Const CSIDL_MYPICTURES As Integer = 39
    ''' <summary>
    ''' Also the upper bound of the loop in Path_WindowsFolderCheck, which queries every integer
    ''' from 0 up to this value, gaps included.
    ''' </summary>
    Private Const CSIDL_PROGRAM_FILES_COMMON As Integer = 43
    ''ドライブ種別関連
    Private Const DRIVE_UNKNOWN As UInt32 = &H0UL
    ''' <summary>
    ''' Values GetDriveType returns and Drive_TypeGet passes on unchanged.
    ''' </summary>
    Private Const DRIVE_NO_ROOT_DIR As UInt32 = &H1UL
    Private Const DRIVE_REMOVABLE As UInt32 = &H2UL
    Private Const DRIVE_FIXED As UInt32 = &H3UL
    Private Const DRIVE_REMOTE As UInt32 = &H4UL
    Private Const DRIVE_CDROM As UInt32 = &H5UL
    Private Const DRIVE_RAMDISK As UInt32 = &H6UL

    ''' <summary>
    ''' Bits that may appear in the uinFileSystemFlags value Drive_VolumeInfoGet returns.
    ''' </summary>
    Private Const FS_CASE_IS_PRESERVED As UInt32 = &H2UL
    Private Const FS_CASE_SENSITIVE As UInt32 = &H1UL
    Private Const FS_UNICODE_STORED_ON_DISK As UInt32 = &H4UL
    Private Const FS_PERSISTENT_ACLS As UInt32 = &H8UL
    Private Const FS_FILE_COMPRESSION As UInt32 = &H10UL
    Private Const FS_VOL_IS_COMPRESSED As UInt32 = &H8000UL

    Private Const FILE_NAMED_STREAMS As UInt32 = &H40000UL
    Private Const FILE_SUPPORTS_ENCRYPTION As UInt32 = &H20000UL
    Private Const FILE_SUPPORTS_OBJECT_IDS As UInt32 = &H10000UL
    Private Const FILE_SUPPORTS_REPARSE_POINTS As UInt32 = &H80UL
    Private Const FILE_SUPPORTS_SPARSE_FILES As UInt32 = &H40UL
    Private Const FILE_VOLUME_QUOTAS As UInt32 = &H20UL

    '32/64bit判定、System32パス対策
    'ファイル存在対策
    Private s64bitF As Short
    Private sPRAW64bitF As String
    'フォルダ存在対策
    Private s64bitD As Short
    Private sPRAW64bitD As String
    'パス存在対策
    Private s64bitP As Short
    Private sPRAW64bitP As String
    'ファイルコピー対策
    Private s64bitFC As Short
    Private sPRAW64bitFC As String
    'リネーム対策
    Private s64bitR As Short
    Private sPRAW64bitR As String
    'ファイル削除対策
    Private s64bitFD As Short
    Private sPRAW64bitFD As String
    'ファイル検索対策
    Private s64bitSO As Short
    Private sPRAW64bitSO As String
    'SearchPath対策
    Private s64bitSPT As Short
    Private sPRAW64bitSPT As String
    Private sPRAW32bitSPT As String

    ''' <summary>
    ''' Returns the text from the last "." onward, dot included, or "" when the file name has no
    ''' dot. For example, "x.wav" gives ".wav".
    ''' </summary>
    Public Function FileExt_Get(ByVal strFile As String) As String
        '機能      : 対象ファイル名の拡張子を取得する
        '返り値    : 拡張子
        '機能説明  : 
        '備考      : 
        '履歴      : 2020/01/06 作成

        Dim strWork As String       '戻り値
        ' InStrRev returns an Integer; a position past 32767 overflows this Short and lands in the
        ' error handler, which returns "".
        Dim intInStrRev As Short    '検索結果

        '初期化
        On Error GoTo L1
        strWork = ""

        'ファイル名から拡張子を取得
        Path_Quote(strFile, False)
        '
        intInStrRev = InStrRev(strFile, ".", -1, CompareMethod.Text)
        ' A dot that sits before the last backslash belongs to a folder name: "C:\a.b\c" has its
        ' dot at 5 and its last backslash at 7, so the result is "".
        If intInStrRev < InStrRev(strFile, "\", -1, CompareMethod.Text) Then intInStrRev = 0
        If intInStrRev <> 0 Then strWork = Mid(strFile, intInStrRev)
' Both the normal path and the error handler end here, so the return value is assigned in one
' place.
L0:
        On Error Resume Next

        FileExt_Get = strWork

        Exit Function
L1:
        '取得失敗
        strWork = ""
        Resume L0
    End Function

    ''' <summary>
    ''' Finds the extension with the same last-dot rule as FileExt_Get and accepts strExt with or
    ''' without its leading dot; an empty strExt leaves a trailing dot, so "a.wav" with "" gives
    ''' "a." and "a" with "" also gives "a.".
    ''' </summary>
    Public Function FileExt_Rename(ByVal strFile As String, ByVal strExt As String) As String
        '機能      : 対象ファイル名の拡張子を置換する
        '返り値    : リネームしたファイル名
        '機能説明  : strFileの拡張子をstrExt(.lsp/lspなど)へ置換する
        '備考      : 
        '履歴      : 2020/01/06 作成

        Dim strWork As String       '戻り値
        Dim intInStrRev As Short    '検索結果

        '初期化
        On Error GoTo L1
        strWork = ""

        'ファイル名から拡張子を取得
        Path_Quote(strFile, False)
        intInStrRev = InStrRev(strFile, ".", -1, CompareMethod.Text)
        ' As in FileExt_Get, a dot in a folder name doesn't count, so "C:\a.b\c" with "txt" takes
        ' the no-dot branch and gives "C:\a.b\c.txt".
        If intInStrRev < InStrRev(strFile, "\", -1, CompareMethod.Text) Then intInStrRev = 0
        ' Replaces everything after the last dot of the file name. "a.wav" with "mp3" or ".mp3"
        ' gives "a.mp3", and "a" with "mp3" gives "a.mp3".
        If intInStrRev Then
            If Left(strExt, 1) = "." Then
                strWork = Mid(strFile, 1, intInStrRev - 1) + strExt
            Else
                strWork = Mid(strFile, 1, intInStrRev) + strExt
            End If
        Else
            If Left(strExt, 1) = "." Then
                strWork = strFile + strExt
            Else
                strWork = strFile + "." + strExt
            End If
        End If
L0:
        On Error Resume Next

        FileExt_Rename = strWork

        Exit Function
L1:
        'リネーム失敗
        strWork = ""
        Resume L0

    End Function

    ''' <summary>
    ''' Counts the root as one level plus each folder name after it: "C:\a\b" and "C:\a\b\" both
    ''' give 3, "C:\" gives 1, "" gives 0, and -1 comes back after an error. A path with no root
    ''' also gives 1, because Root_Skip returns "" for it.
    ''' </summary>
    Public Function Path_FolderCount(ByVal strFolder As String) As Short
        '機能      : フォルダー数を取得する
        '返り値    : フォルダー数
        '機能説明  : 
        '履歴      : 2020/11/29 作成

        Const ERROR_COUNT As Short = -1

        Dim intWork As Short
        Dim strRoot As String
        Dim arrFolders() As String

        '初期化
        On Error GoTo L1
        ' Stays -1 only if an error hits before a count is assigned.
        intWork = ERROR_COUNT

        Path_Quote(strFolder, False)
        '文字あり
        If Len(strFolder) = 0 Then
            intWork = 0
        Else
            'ルート取り出し
            strRoot = Root_Skip(strFolder)
            'ルートチェック
            If Len(strFolder) = 0 Then
                'ルートのみ
                intWork = 1
            Else
                'フォルダー数を取得する
                arrFolders = Split(strRoot, "\", -1, CompareMethod.Text)
                '後ろに"\"は無視する
                If Len(arrFolders(UBound(arrFolders))) = 0 Then ReDim Preserve arrFolders(UBound(arrFolders) - 1)
                ' Split of the remainder "a\b" gives two names with UBound 1; a trailing backslash
                ' would have left an empty last element, removed just above, and "" splits into
                ' one empty element that is removed the same way, leaving UBound -1. Adding 2
                ' counts the names plus the root, so "C:\a\b" gives 3 and "C:\" gives 1.
                intWork = UBound(arrFolders) + 2
            End If
        End If
L0:
        On Error Resume Next

        Path_FolderCount = intWork

        Exit Function
L1:
        Path_FolderCount = ERROR_COUNT
        Resume L0
    End Function

    ''' <summary>
    ''' Returns the path with its last folder name removed and no trailing backslash, except that a
    ''' one-level path yields its root: "C:\a\b\c" gives "C:\a\b", "C:\a\b\" gives "C:\a", "C:\a"
    ''' gives "C:\", while "C:\" and a rootless "a\b" give "".
    ''' </summary>
    Public Function Path_FolderUp(ByVal strFolder As String) As String
        '機能      : 親フォルダーのパスを取得する
        '返り値    : 親フォルダーのパス
        '機能説明  : 
        '履歴      : 2020/11/29 作成

        Dim strWork As String
        Dim strRoot As String
        Dim arrFolders() As String

        '初期化
        On Error GoTo L1
        ' strWork is passed to Root_Skip below as its ByRef root argument, so after that call it
        ' holds the root, such as "C:\", and the parent is built onto it.
        strWork = ""

        Path_Quote(strFolder, False)
        '文字あり
        If Len(strFolder) = 0 Then
            strWork = ""
        Else
            'ルート抽出(ルート部はstrWorkへ)
            strRoot = Root_Skip(strFolder, strWork)
            'ルートチェック
            If Len(strRoot) = 0 Then
                ' Nothing follows the root, or there is no root at all, so there is no parent to
                ' return.
                strWork = ""
            Else
                'フォルダー数を取得する
                arrFolders = Split(strRoot, "\", -1, CompareMethod.Text)
                '後ろに"\"は無視する
                If Len(arrFolders(UBound(arrFolders))) = 0 Then ReDim Preserve arrFolders(UBound(arrFolders) - 1)
                '
                If UBound(arrFolders) > 0 Then
                    ' Dropping the last element leaves the parent's names; when only one name
                    ' exists this block is skipped and strWork keeps just the root.
                    ReDim Preserve arrFolders(UBound(arrFolders) - 1)
                    ' Join puts no backslash at the end, so "a","b" after root "C:\" becomes
                    ' "C:\a\b".
                    strWork = strWork + Join(arrFolders, "\")
                End If
            End If
        End If
L0:
        On Error Resume Next

        Path_FolderUp = strWork

        Exit Function
L1:
        strWork = ""
        Resume L0
    End Function

    ''' <summary>
    ''' Splits into a folder part that ends with a backslash and a final name: "C:\a\b.txt" gives
    ''' "C:\a\" and "b.txt", "C:\b.txt" gives "C:\" and "b.txt". File_Rename and FileObj_Rename rely
    ''' on an empty folder part meaning the path had no root.
    ''' </summary>
    Public Sub Path_Split(ByVal strPath As String, ByRef strFilePath As String, ByRef strFileName As String)
        '機能      : ファイルパスを分割する
        '返り値    : 
        '機能説明  : 
        '履歴      : 2020/11/29 作成

        Dim intPathSplit As Short
        Dim strRoot As String
        Dim strWork As String

        On Error GoTo L1
        '初期化

        Path_Quote(strPath, False)

        'ルート取り出し
        strRoot = ""
        ' strRoot receives the root through Root_Skip's ByRef argument; strWork is everything
        ' after it.
        strWork = Root_Skip(strPath, strRoot)
        ' A rootless path such as "b.txt", or a bare root such as "C:\", leaves both outputs
        ' empty.
        If Len(strWork) = 0 Then
            'ルートチェック()
            strFilePath = ""
            strFileName = ""
        Else
            'ファイルパス・ファイル名
            intPathSplit = InStrRev(strWork, "\", -1, CompareMethod.Text)
            If intPathSplit <> 0 Then
                ' Left keeps the backslash at intPathSplit, so the folder part always ends in one.
                strFilePath = strRoot + Left(strWork, intPathSplit)
                strFileName = Mid(strWork, intPathSplit + 1)
            Else
                strFilePath = strRoot
                strFileName = strWork
            End If
        End If
L0:
        On Error Resume Next

        Exit Sub
L1:
        strFilePath = ""
        strFileName = ""
        Resume L0
    End Sub

    ''' <summary>
    ''' Joins with exactly one backslash between the parts: "C:\a" + "b" and "C:\a\" + "\b" both
    ''' give "C:\a\b". Quotes around either part are removed first.
    ''' </summary>
    Public Function Path_Join(ByVal strFilePath As String, ByVal strFileName As String) As String
        '機能      : ファイルパスを作成する
        '返り値    : ファイルパス
        '機能説明  : 
        '履歴      : 2020/11/29 作成

        Dim strWork As String       '戻り値

        '初期化
        On Error GoTo L1
        strWork = ""

        Path_Quote(strFilePath, False)
        Path_Quote(strFileName, False)
        'ファイルパス・ファイル名どちらかが無ければそのまま連結する
        If Len(strFilePath) = 0 Or Len(strFileName) = 0 Then
            ' With an empty side the other is returned as it is, so "" + "b" is "b" and "C:\a" +
            ' "" is "C:\a".
            strWork = strFilePath + strFileName
        ElseIf Right(strFilePath, 1) = "\" And Left(strFileName, 1) = "\" Then
            'ファイルパスとフォルダーの間が二重の'\'になっているので片方削る
            strWork = Left(strFilePath, Len(strFilePath) - 1) + strFileName
        ElseIf Right(strFilePath, 1) <> "\" And Left(strFileName, 1) <> "\" Then
            'ファイルパスとフォルダーの間の'\'が省略されている
            strWork = strFilePath + "\" + strFileName
        Else
            ' Exactly one side already carries the separator, so plain concatenation gives one
            ' backslash.
            strWork = strFilePath + strFileName
        End If
L0:
        On Error Resume Next

        Path_Join = strWork

        Exit Function
L1:
        'エラーは無視？

        strWork = ""
        Resume L0
    End Function

    ''' <summary>
    ''' With blnPathCheck False a backslash is always appended to a non-empty path. With True it is
    ''' appended only when the folder exists or the string has no dot anywhere, so a missing
    ''' "C:\new" becomes "C:\new\" while "C:\x.txt" and a missing "C:\v1.2\new" stay unchanged.
    ''' </summary>
    Public Function Path_EndSet(ByVal strPath As String, Optional ByVal blnPathCheck As Boolean = False) As String
        '機能      : パスが”\”で終わっていなければ”\”を追加する
        '返り値    : 置換後パス
        '機能説明  : blnPathCheck=Trueの場合、フォルダーの存在を検査して処理する
        'Right(strPath, 1)でエラーになる場合がある(strPath="")
        '履歴      : 2020/01/06 作成

        On Error GoTo L1

        Path_Quote(strPath, False)

        '引数チェック
        If Len(strPath) = 0 Then
            ' Empty input, including a string that held only blanks or quotes, comes back as "".
            strPath = ""
        ElseIf Right(strPath, 1) <> "\" Then
            If blnPathCheck Then
                'フォルダー存在チェック
                If Folder_Check(strPath) Then
                    strPath = strPath + "\"
                ElseIf InStrRev(strPath, ".", -1, CompareMethod.Text) = 0 Then
                    ' The dot test looks at the whole string, not just the last name, so a dot in
                    ' any folder name keeps the path unchanged.
                    strPath = strPath + "\"
                End If
            Else
                strPath = strPath + "\"
            End If
        End If
L0:
        On Error Resume Next

        Path_EndSet = strPath

        Exit Function
L1:
        ' On error the path is returned as far as it had been processed, at least trimmed and
        ' unquoted.
        Resume L0
    End Function

    ''' <summary>
    ''' True only when GetFileAttributes succeeds and the entry is not a directory, so a folder path
    ''' gives False.
    ''' </summary>
    Public Function File_Check(ByVal strFile As String) As Boolean
        '機能      : ファイルの存在チェック
        'strFile     (I  ) : チェックするファイル名
        '返り値    : ファイルの存在 True:あり, False:なし
        '機能説明  : 
        '履歴      : 2021/10/02 作成

        Dim ptrOldRedirection As IntPtr
        Dim lngChk As UInt32
        File_Check = False
        On Error GoTo L1
        ' Detection runs once per process for this method; later calls reuse the cached flag and
        ' path.
        If s64bitF = 0 Then
            ' A nonzero address for this kernel32 export is taken to mean 64 and a missing export
            ' 32.
            If GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection") = IntPtr.Zero Then
                s64bitF = 32
            Else
                s64bitF = 64
            End If
            ' The trailing backslash makes the substring test below match only paths inside the
            ' system folder, not a sibling whose name merely starts the same way.
            sPRAW64bitF = Path_WindowsFolder(CSIDL_SYSTEM) & "\"
        End If
        ' The match is a case-insensitive substring search anywhere in the path.
        If s64bitF = 64 AndAlso InStr(strFile, sPRAW64bitF, CompareMethod.Text) <> 0 Then
            '64bitならWindows\System32配下はリダイレクトを無効にする
            Wow64DisableWow64FsRedirection(ptrOldRedirection)
            lngChk = GetFileAttributes(PathW(strFile))
            Wow64RevertWow64FsRedirection(ptrOldRedirection)
        Else

            lngChk = GetFileAttributes(PathW(strFile))
        End If
        ' &HFFFFFFFF is GetFileAttributes' failure value, for a missing path or one that cannot be
        ' queried.
        If lngChk = INVALID_FILE_ATTRIBUTES Then
            File_Check = False
        ElseIf (lngChk And FILE_ATTRIBUTE_DIRECTORY) Then
            File_Check = False
        Else
            File_Check = True
        End If
L0:
        On Error Resume Next
        Exit Function
L1:
        File_Check = False
        Resume L0
    End Function

    ''' <summary>
    ''' True only when the path names an existing directory; a file path gives False. Uses the same
    ''' one-time 64-bit detection as File_Check, with its own cached fields.
    ''' </summary>
    Public Function Folder_Check(ByVal strFolder As String) As Boolean
        '機能      : フォルダーの存在チェック
        'strFolder (I  ) : チェックするフォルダー名
        '返り値    : フォルダーの存在 True:あり, False:なし
        '機能説明  : strFolderがファイル名の場合Falseを返す
        '履歴      : 2021/01/20 作成

        Dim ptrOldRedirection As IntPtr

        Folder_Check = False
        On Error GoTo L1

        If s64bitD = 0 Then
            If GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection") = IntPtr.Zero Then
                s64bitD = 32
            Else
                s64bitD = 64
            End If
            sPRAW64bitD = Path_WindowsFolder(CSIDL_SYSTEM) & "\"
        End If
        ' A backslash is appended before matching so the system folder itself, given as
        ' "...\System32" with no trailing backslash, also runs with redirection off.
        If s64bitD = 64 AndAlso InStr(strFolder & "\", sPRAW64bitD, CompareMethod.Text) <> 0 Then
            '64bitならWindows\System32配下はリダイレクトを無効にする
            Wow64DisableWow64FsRedirection(ptrOldRedirection)
            ' PathIsDirectory's nonzero result becomes True when assigned to the Boolean return
            ' value.
            Folder_Check = PathIsDirectory(PathW(strFolder))
            Wow64RevertWow64FsRedirection(ptrOldRedirection)
        Else
            Folder_Check = PathIsDirectory(PathW(strFolder))
        End If

L0:
        On Error Resume Next

        Exit Function
L1:
        Folder_Check = False
        Resume L0
    End Function

    ''' <summary>
    ''' PathFileExists accepts files and folders alike, so this is True for either kind of entry.
    ''' </summary>
    Public Function Path_Check(ByVal strPath As String) As Boolean
        '機能      : ファイル・フォルダーの存在チェック
        'strPath   (I  ) : チェックするファイル・フォルダー名
        '返り値    : 存在 True:あり, False:なし
        '機能説明  : strPathが存在しない場合Falseを返す
        '履歴      : 2021/01/20 作成

        Dim ptrOldRedirection As IntPtr

        Path_Check = False
        On Error GoTo L1

        If s64bitP = 0 Then
            If GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection") = IntPtr.Zero Then
                s64bitP = 32
            Else
                s64bitP = 64
            End If
            sPRAW64bitP = Path_WindowsFolder(CSIDL_SYSTEM) & "\"
        End If
        If s64bitP = 64 AndAlso InStr(strPath & "\", sPRAW64bitP, CompareMethod.Text) <> 0 Then
            '64bitならWindows\System32配下はリダイレクトを無効にする
            Wow64DisableWow64FsRedirection(ptrOldRedirection)
            Path_Check = PathFileExists(PathW(strPath))
            Wow64RevertWow64FsRedirection(ptrOldRedirection)
        Else
            Path_Check = PathFileExists(PathW(strPath))
        End If

L0:
        On Error Resume Next

        Exit Function
L1:
        Path_Check = False
        Resume L0
    End Function

    ''' <summary>
    ''' Returns True when the copy did not happen: CopyFile returns 0 on failure, and the error
    ''' handler and the 64-bit refusal below also leave lngRet at 0. False means the file was
    ''' copied.
    ''' </summary>
    Public Function File_Copy(ByVal strFileFrom As String, ByVal strFileTo As String) As Boolean
        '機能      : ファイルの複製
        'strFileFrom (I  ) : 複製元のファイル名
        'strFileTo   (I  ) : 複製先のファイル名
        '返り値    : CopyFileの戻り値が0の場合True
        '機能説明  : 
        '履歴      : 2020/01/18 作成

        Dim lngRet As Integer

        On Error GoTo L2

        ' One-time detection with this method's own fields, as in File_Check.
        If s64bitFC = 0 Then
            If GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection") = IntPtr.Zero Then
                s64bitFC = 32
            Else
                s64bitFC = 64
            End If
            sPRAW64bitFC = Path_WindowsFolder(CSIDL_SYSTEM) & "\"
        End If
        If s64bitFC = 64 Then
            ' On 64-bit a source or target inside the system folder is not copied at all; lngRet 0
            ' makes the method return True without calling CopyFile.
            If InStr(strFileFrom, sPRAW64bitFC, CompareMethod.Text) <> 0 OrElse InStr(strFileTo, sPRAW64bitFC, CompareMethod.Text) <> 0 Then
                lngRet = 0
                GoTo L1
            End If
        End If


        ' The third argument 1 makes CopyFile fail when the target already exists, so an existing
        ' file is never overwritten and the method returns True.
        lngRet = CopyFile(PathW(strFileFrom), PathW(strFileTo), 1)
L1:
        On Error Resume Next

        ' The second = is a comparison, so the result is True exactly when lngRet is 0.
        File_Copy = lngRet = 0

        Exit Function
L2:
        lngRet = 0
        Resume L1
    End Function


    ''' <summary>
    ''' Moves or renames one file through MoveFile; returns True when MoveFile returned 0 or an
    ''' error was trapped, False when the file moved.
    ''' </summary>
    Public Function File_Rename(ByVal strFileBef As String, ByVal strFileAft As String) As Boolean
        '機能      : ファイル名の変更・ファイルの移動
        'strFileBef (I  ) : 変更元のファイルのパス
        'strFileAft   (I  ) : 変更先のファイルのパス
        '返り値    : MoveFileの戻り値が0の場合True
        '機能説明  : 
        '履歴      : 2020/01/18 作成

        Dim lngRet As Integer
        Dim strFolderAft As String
        Dim strFileName As String

        Dim ptrOldRedirection As IntPtr


        On Error GoTo L2

        If s64bitR = 0 Then
            If GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection") = IntPtr.Zero Then
                s64bitR = 32
            Else
                s64bitR = 64
            End If
            sPRAW64bitR = Path_WindowsFolder(CSIDL_SYSTEM) & "\"
        End If

        'パスチェック
        strFolderAft = ""
        strFileName = ""
        ' A target with no root, such as "y.txt", yields an empty folder part, so it is placed in
        ' the source's folder: moving "C:\a\x.txt" to "y.txt" targets "C:\a\y.txt".
        Path_Split(strFileAft, strFolderAft, strFileName)
        If strFolderAft.Length = 0 Then
            Path_Split(strFileBef, strFolderAft, strFileName)
            strFileAft = Path_Join(strFolderAft, strFileAft)
        End If

        'ファイル名変更・ファイル移動
        If s64bitR = 64 Then
            ' Unlike File_Copy, this method does move entries inside the system folder, with
            ' redirection switched off around the single MoveFile call.
            If InStr(strFileBef, sPRAW64bitR, CompareMethod.Text) <> 0 OrElse InStr(strFileAft, sPRAW64bitR, CompareMethod.Text) <> 0 Then
                '64bitならWindows\System32配下はリダイレクトを無効にする
                Wow64DisableWow64FsRedirection(ptrOldRedirection)
                lngRet = MoveFile(PathW(strFileBef), PathW(strFileAft))
                Wow64RevertWow64FsRedirection(ptrOldRedirection)

                ' Skips the second MoveFile below, which would otherwise run again with
                ' redirection back on.
                GoTo L1
            End If
        End If

        lngRet = MoveFile(PathW(strFileBef), PathW(strFileAft))
L1:
        On Error Resume Next

        File_Rename = lngRet = 0

        Exit Function
L2:
        lngRet = 0
        Resume L1
    End Function

    ''' <summary>
    ''' Deletes one file for good through DeleteFile, not through the Recycle Bin; returns True when
    ''' DeleteFile returned 0 or an error was trapped.
    ''' </summary>
    Public Function File_Delete(ByVal strFile As String) As Boolean
        '機能      : ファイルの削除
        'strFile     (I  ) : 削除するファイルのパス
        '返り値    : DeleteFileの戻り値が0の場合True
        '機能説明  : 
        '履歴      : 2020/01/18 作成

        Dim lngRet As Integer
        Dim ptrOldRedirection As IntPtr

        On Error GoTo L1

        If s64bitFD = 0 Then
            If GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection") = IntPtr.Zero Then
                s64bitFD = 32
            Else
                s64bitFD = 64
            End If
            sPRAW64bitFD = Path_WindowsFolder(CSIDL_SYSTEM) & "\"
        End If

        If s64bitFD = 64 AndAlso InStr(strFile, sPRAW64bitFD, CompareMethod.Text) <> 0 Then
            '64bitならWindows\System32配下はリダイレクトを無効にする
            Wow64DisableWow64FsRedirection(ptrOldRedirection)
            ' Redirection is restored at once, so only this call sees the real system folder.
            lngRet = DeleteFile(PathW(strFile))
            Wow64RevertWow64FsRedirection(ptrOldRedirection)
        Else
            lngRet = DeleteFile(PathW(strFile))
        End If

L0:
        On Error Resume Next

        File_Delete = lngRet = 0

        Exit Function
L1:
        lngRet = 0

        Resume L0
    End Function

    ''' <summary>
    ''' Resolves a CSIDL number to a file system path without a trailing backslash; returns "" when
    ''' no ITEMIDLIST comes back or an error is trapped.
    ''' </summary>
    Public Function Path_WindowsFolder(ByVal nFolder As Integer) As String
        '機能      : Windowsのパス
        'nFolder    (I  ) : 特殊フォルダー番号
        '返り値    : Windowsパス
        '機能説明  : 
        '履歴      : 2019/12/01 作成_PathWindows

        Dim pIDL As IntPtr
        Dim sbResult As System.Text.StringBuilder
        Dim nResult As Integer

        ' A zero-capacity builder is the fallback, so every failure route returns "".
        sbResult = New System.Text.StringBuilder(0)
        On Error GoTo L1

        '指定したフォルダーのITEMIDLISTを取得
        nResult = SHGetSpecialFolderLocation(IntPtr.Zero, nFolder, pIDL)
        'フォルダーパスを取得
        If Not pIDL.Equals(IntPtr.Zero) Then
            sbResult = New System.Text.StringBuilder(MAX_PATH)
            nResult = SHGetPathFromIDList(pIDL, sbResult)
            ' The ITEMIDLIST is freed right after use; leaving this out would leak shell memory on
            ' every call, and Path_WindowsFolderCheck makes 44 such calls each time it runs.
            Marshal.FreeCoTaskMem(pIDL)
        End If

L0:
        On Error Resume Next

        Path_WindowsFolder = sbResult.ToString
        Exit Function
L1:
        Resume L0
    End Function

    ''' <summary>
    ''' Returns the temp folder path in its long form, ending in a backslash as GetTempPath gives
    ''' it, or "" after an error.
    ''' </summary>
    Public Function Temp_Path() As String
        '機能      : Tempフォルダーのパス
        '返り値    : Tempフォルダーパス
        '機能説明  : 
        '履歴      : 2019/12/01 作成_PathTemp
        Dim sbPathTmp As System.Text.StringBuilder
        Dim uintPath As UInt32
        Dim sbPath As System.Text.StringBuilder

        '初期化
        sbPath = New System.Text.StringBuilder(0)

        On Error GoTo L1
        'バッファ作成
        sbPathTmp = New System.Text.StringBuilder(MAX_PATH)
        'Tempのパス取得
        uintPath = GetTempPath(Convert.ToUInt32(sbPathTmp.Capacity), sbPathTmp)

        sbPath = New System.Text.StringBuilder(MAX_PATH)
        ' GetLongPathName writes the expanded form into a second MAX_PATH buffer, which is what
        ' the method returns.
        uintPath = GetLongPathName(sbPathTmp.ToString(), sbPath, Convert.ToUInt32(sbPath.Capacity))

L0:
        On Error Resume Next

        Temp_Path = sbPath.ToString
        Exit Function
L1:

        sbPath = New System.Text.StringBuilder(0)
        Resume L0
    End Function


    ''' <summary>
    ''' Returns a full path in the temp folder that no file currently occupies. Nothing is created,
    ''' so the caller gets a name, not a file; GetTempFileName uses at most the first three
    ''' characters of strPrefix.
    ''' </summary>
    Public Function Temp_File(Optional ByRef strPrefix As String = "") As String
        '機能      : Tempフォルダーの仮ファイル名を返す
        'strPrefix(I  ) : ファイル名プレフィックス
        '返り値    : Tempフォルダーの仮ファイル名
        '機能説明  : 
        '備考      : 
        '履歴      : 2020/01/18 作成

        Dim uintPath As UInt32
        Dim sbFile As System.Text.StringBuilder
        Dim strTempPath As String
        Dim intI As Integer

        '初期化
        sbFile = New System.Text.StringBuilder(0)
        On Error GoTo L1

        'Tempのパス取得
        strTempPath = Temp_Path()

        '仮ファイル名取得
        intI = 0
        'バッファ作成
        sbFile = New System.Text.StringBuilder(MAX_PATH)
        ' With a nonzero uUnique, GetTempFileName only formats a name from the number and creates
        ' no file, so the loop tries 1, 2, 3 and so on until File_Check finds no file under that
        ' name.
        Do
            intI = intI + 1
            uintPath = GetTempFileName(strTempPath, strPrefix, CUInt(intI), sbFile)
        Loop While File_Check(sbFile.ToString)
L0:
        On Error Resume Next

        'sbFileをstringに変換
        Temp_File = sbFile.ToString

        Exit Function
' Any error yields "".
L1:
        '取得失敗
        sbFile = New System.Text.StringBuilder(0)
        Resume L0

    End Function

    ''' <summary>
    ''' Appends the direct children of strPath to the two arrays, keeping what they already hold.
    ''' Folders are always added, with a trailing backslash; files only when their name matches
    ''' strWildCard with the VB Like operator. Returns the new total length of both arrays, or -1
    ''' after an error.
    ''' </summary>
    Public Function Search_FileFolder(ByVal strPath As String, _
                                      ByRef strFolders() As String, _
                                      ByRef strFiles() As String, _
                                      Optional ByVal strWildCard As String = "*") As Integer
        '機能      : 指定フォルダーの子アイテムを取得
        'strPath   (I  ) : 対象フォルダー
        'strFolders( O ) : 戻り値 子フォルダーのパス
        'strFiles(  O  ) : 戻り値 子ファイルのパス
        '返り値    : 子アイテムの総数, -1 = エラー
        '機能説明  : 
        '単体テスト: 2019/12/02 Function Search_FileFolder
        '履歴      : 2019/12/02 作成_SearchCreateFolders

        Dim hFind As System.IntPtr
        Dim ptrOldRedirection As IntPtr
        Dim strWork As String
        Dim lngFolders As Integer
        Dim lngFiles As Integer
        Dim WFD As WIN32_FIND_DATA

        '初期化
        On Error GoTo L1

        ' Counts start from the current array sizes, which is what lets Search_FileFull call this
        ' repeatedly on the same arrays and accumulate results.
        lngFolders = IsArrayCount(strFolders)
        lngFiles = IsArrayCount(strFiles)

        ' One-time detection with this method's own fields, as in File_Check.
        If s64bitSO = 0 Then
            If GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection") = IntPtr.Zero Then
                s64bitSO = 32
            Else
                s64bitSO = 64
            End If
            sPRAW64bitSO = Path_WindowsFolder(CSIDL_SYSTEM) & "\"
        End If

        'ファイル情報セット
        WFD = New WIN32_FIND_DATA()
        WFD.dwFileAttributes = FILE_ATTRIBUTE_READONLY Or FILE_ATTRIBUTE_HIDDEN Or FILE_ATTRIBUTE_SYSTEM Or FILE_ATTRIBUTE_DIRECTORY Or FILE_ATTRIBUTE_ARCHIVE Or FILE_ATTRIBUTE_NORMAL

        '探すパスを指定します。
        strWork = Path_Join(strPath, "*")

        '.と..を除くすべてのファイル・フォルダーを探す
        If s64bitSO = 64 AndAlso InStr(strWork, sPRAW64bitSO, CompareMethod.Text) <> 0 Then
            '64bitならWindows\System32配下はリダイレクトを無効にする
            Wow64DisableWow64FsRedirection(ptrOldRedirection)
            ' FindFirstFile always searches with "*", so filtering by strWildCard is done in
            ' managed code below; redirection covers only this call, since FindNextFile continues
            ' on the handle it returns.
            hFind = FindFirstFile(PathW(strWork), WFD)
            Wow64RevertWow64FsRedirection(ptrOldRedirection)
        Else
            hFind = FindFirstFile(PathW(strWork), WFD)
        End If

        ' A failed search, for example a missing folder, skips the loop and returns the counts
        ' passed in.
        If hFind.ToInt32 <> INVALID_HANDLE_VALUE Then

            '最後のファイルまで繰り返す
            Do
                'フォルダ名などを出力する
                Select Case WFD.cFileName
                    ' Entries with an empty name are skipped along with the "." and ".." links.
                    Case ""
                        'ignore
                    Case "."
                        'ignore
                    Case ".."
                        'ignore
                    Case Else
                        ' Directories are listed whatever strWildCard says, so subfolders can
                        ' always be descended.
                        If (WFD.dwFileAttributes And FILE_ATTRIBUTE_DIRECTORY) Then
                            'フォルダー
                            lngFolders = lngFolders + 1
                            ReDim Preserve strFolders(lngFolders - 1)
                            ' Path_EndSet with its default argument always adds the backslash, so
                            ' "C:\a" with child "b" gives "C:\a\b\".
                            strFolders(lngFolders - 1) = Path_EndSet(Path_Join(strPath, WFD.cFileName))
                        Else
                            ' Like treats "*" as any run of characters, "?" as one character and
                            ' "#" as one digit, so "*.wav" keeps "x.wav" and drops "x.txt".
                            If WFD.cFileName Like strWildCard Then
                                'ファイル
                                lngFiles = lngFiles + 1
                                ReDim Preserve strFiles(lngFiles - 1)
                                strFiles(lngFiles - 1) = Path_Join(strPath, WFD.cFileName)
                            End If
                        End If
                End Select

            Loop While (FindNextFile(hFind, WFD) <> 0)

        End If
L0:
        On Error Resume Next

        'ハンドルを閉じる

        If Not hFind.Equals(IntPtr.Zero) Then
            FindClose(hFind)

            hFind = IntPtr.Zero
        End If

        ' The sum includes entries that were in the arrays before the call: arrays holding 2 and 3
        ' entries plus 1 new folder and 4 new files give 10.
        Search_FileFolder = lngFolders + lngFiles

        Exit Function
L1:
        ' 0 plus -1 gives -1; whatever was appended before the error stays in the arrays.
        lngFolders = 0
        lngFiles = -1

        Resume L0
    End Function

    ''' <summary>
    ''' Collects the matching files of strPath and all its subfolders into strFiles and returns how
    ''' many there are, or -1 after an error. Search results from each level are appended to the
    ''' same arrays by Search_FileFolder.
    ''' </summary>
    Public Function Search_FileFull(ByVal strPath As String, ByRef strFiles() As String, Optional ByVal strWildCard As String = "*") As Integer
        '機能      : 指定フォルダー以下を全て検索しファイルを取得
        'strPath   (I  ) : 対象フォルダー
        'strFiles  (O  ) : 戻り値 ファイルのパス
        '返り値    : ファイルの総数, -1 = エラー
        '機能説明  : 
        '履歴      : 2019/12/02 作成_SearchFullFIles

        Dim lngRet As Integer

        Dim strFolders() As String
        Dim lngFolders As Integer
        Dim lngFoldersWK As Integer
        Dim lngI As Integer

        lngRet = 0

        '初期化
        On Error GoTo L1

        ' Both arrays are reset, so any content the caller passed in strFiles is discarded.
        strFolders = Nothing
        strFiles = Nothing
        ' The return value is not checked; a failed listing of one folder just adds nothing.
        Search_FileFolder(strPath, strFolders, strFiles, strWildCard)
        lngFoldersWK = 0
        '子フォルダー探し
        Do
            lngFolders = IsArrayCount(strFolders)
            ' The For range is fixed when the loop starts, so folders appended during this round
            ' wait for the next one. With children A and B, where A holds A1: round one lists A
            ' (adding A1) and B, round two lists A1, and the count then stays at 3, ending the
            ' loop.
            For lngI = lngFoldersWK To lngFolders - 1
                Search_FileFolder(strFolders(lngI), strFolders, strFiles, strWildCard)
            Next
            lngFoldersWK = lngFolders
            '新しいフォルダーがなくなるまで繰り返す
        Loop While lngFolders <> IsArrayCount(strFolders)
        'ファイル個数から総数を求める
        lngRet = IsArrayCount(strFiles)

L0:
        On Error Resume Next

        Search_FileFull = lngRet
        Exit Function
L1:
        lngRet = -1
        Resume L0

    End Function

    ''' <summary>
    ''' True when strPath equals the path of any CSIDL number from 0 to 43, or contains "\Recycled"
    ''' anywhere. Every call makes 44 shell lookups.
    ''' </summary>
    Public Function Path_WindowsFolderCheck(ByVal strPath As String) As Boolean
        '機能      : Windowsのパスのチェック
        'strPath  (I  ) : 対象パス
        '返り値    : True=Windowsにて指定されているパス False=同じでない
        '機能説明  : 
        '履歴      : 2019/12/01 作成_CheckPathWindows

        Dim intI As Integer

        Path_WindowsFolderCheck = False

        '初期化
        On Error GoTo L2
        '定数取り出してチェック
        For intI = 0 To CSIDL_PROGRAM_FILES_COMMON
            ' Whole strings are compared, so a form that differs only by a trailing backslash or
            ' by 8.3 short names does not match.
            If Path_WindowsFolder(intI) = strPath Then
                Path_WindowsFolderCheck = True
                GoTo L1
            End If
        Next
        'ごみ箱だめ
        If InStr(strPath, "\Recycled", CompareMethod.Text) <> 0 Then Path_WindowsFolderCheck = True
L1:
        On Error Resume Next
        Exit Function
L2:
        Path_WindowsFolderCheck = False
        Resume L1

    End Function

    ''' <summary>
    ''' Replaces strPath with its 8.3 short form and removes any \\?\ or \\?\UNC\ prefix; when
    ''' GetShortPathName fails, for example for a path that does not exist, strPath is left as it
    ''' was.
    ''' </summary>
    Public Sub Path_ShortFileName(ByRef strPath As String)
        '機能      : ファイルパスをショート変換する
        'strPath   (I O) : 変換したいファイルパス, 変換後のパスに上書き
        '返り値    : 無し
        '機能説明  : 変換できない場合は無加工とする
        '履歴      : 2019/10/01 作成_ShortFileName

        '文字列取り出し
        Dim sb As System.Text.StringBuilder
        Dim intRet As UInt32

        On Error GoTo L1
        '初期化、必要なサイズを取得

        sb = New System.Text.StringBuilder(MAX_PATH_UNICODE)
        ' PathW may add the \\?\ prefix to a long path, and the API keeps it in its output, which
        ' is why the prefix is removed below.
        intRet = GetShortPathName(PathW(strPath), sb, MAX_PATH_UNICODE)
        If intRet > 0 Then
            ' Mid from position 9 skips the 8 characters of "\\?\UNC\", so "\\?\UNC\srv\s\a"
            ' becomes "\\srv\s\a"; Mid from 5 turns "\\?\C:\a" into "C:\a".
            strPath = sb.ToString
            '大文字、小文字関係なく\\?\UNC\と\\?\置換
            If InStr(strPath, "\\?\UNC\", CompareMethod.Text) > 0 Then
                'UNC対策
                strPath = "\\" & Mid(strPath, 9)
            ElseIf InStr(strPath, "\\?\", CompareMethod.Text) > 0 Then
                strPath = Mid(strPath, 5)
            End If
        End If

L0:
        On Error Resume Next
        Exit Sub
L1:
        'なんもせん
        Resume L0
    End Sub

    ''' <summary>
    ''' Replaces strPath with its long form, expanding any 8.3 names, and strips the \\?\ prefix the
    ''' same way Path_ShortFileName does; a failed lookup, such as for a missing path, leaves
    ''' strPath unchanged.
    ''' </summary>
    Public Sub Path_LongFileName(ByRef strPath As String)
        '機能      : ファイルパスをロング変換する
        'strPath   (I O) : 変換したいファイルパス, 変換後のパスに上書き
        '返り値    : 無し
        '機能説明  : 
        '履歴      : 2020/11/09 作成

        '文字列取り出し
        Dim sb As System.Text.StringBuilder
        Dim intRet As UInt32

        On Error GoTo L1
        '初期化、必要なサイズを取得

        sb = New System.Text.StringBuilder(MAX_PATH_UNICODE)
        ' The buffer is the full MAX_PATH_UNICODE size, so a successful call never needs a second
        ' try with a larger buffer.
        intRet = GetLongPathName(PathW(strPath), sb, MAX_PATH_UNICODE)
        '変換されてればセット
        If intRet > 0 Then
            strPath = sb.ToString
            If InStr(strPath, "\\?\UNC\", CompareMethod.Text) > 0 Then
                'UNC対策
                strPath = "\\" & Mid(strPath, 9)
            ElseIf InStr(strPath, "\\?\", CompareMethod.Text) > 0 Then
                'パスが長い時\\?\が付くので外す
                strPath = Mid(strPath, 5)
            End If
        End If
L0:
        On Error Resume Next
        Exit Sub
L1:
        Resume L0
    End Sub

    ''' <summary>
    ''' Returns a byte count chosen by sotInfoType, or -1 when the call fails, the type is unknown
    ''' or an error is trapped. strDrive is passed straight to GetDiskFreeSpaceEx, so any folder on
    ''' the volume works as well as a root.
    ''' </summary>
    Public Function Drive_DiskSpaceGet(ByVal strDrive As String, ByVal sotInfoType As Short) As Long
        '機能      : ドライブの容量を取得する（単位byte）
        'strDrive   (I N) : 対象ドライブ
        'sotInfoType(I N) : 取得する情報の種類(0=Size,1=Free,2=Available)
        '返り値    : 容量, -1 = エラー
        '機能説明  : Size;ドライブの総容量
        'Available;現在のユーザーが使用できる空き領域の総容量
        'Free     ;ドライブの空き領域の総容量
        '単体テスト: 2019/11/28 Function Drive_DiskSpaceGet
        '履歴      : 2019/11/28 作成_DriveDiskSpaceGet

        Dim intRet As Integer
        Dim lngAvailable As Long
        Dim lngSize As Long
        Dim lngFree As Long
        Dim lngRet As Long

        lngRet = -1
        On Error GoTo L2

        '容量取得
        intRet = GetDiskFreeSpaceEx(strDrive, lngAvailable, lngSize, lngFree)
        ' GetDiskFreeSpaceEx returns 0 on failure, for example for a drive letter that does not
        ' exist.
        If intRet = 0 Then
            'この時点でエラー
            lngRet = -1
        Else
            ' 0 is the volume size, 1 the free space on the whole volume, 2 the free space this
            ' user may use, which is smaller when quotas apply.
            Select Case sotInfoType
                Case 0
                    lngRet = lngSize
                Case 1
                    lngRet = lngFree
                Case 2
                    lngRet = lngAvailable
                Case Else
                    lngRet = -1
            End Select
        End If
L1:
        On Error Resume Next

        Drive_DiskSpaceGet = lngRet

        Exit Function
L2:
        lngRet = -1
        Resume L1
    End Function

    ''' <summary>
    ''' Fills the optional outputs from GetVolumeInformation and returns True when that call failed.
    ''' The three numbers are written by the API directly through the ByRef arguments; the two names
    ''' are copied out only on success.
    ''' </summary>
    Public Function Drive_VolumeInfoGet(ByVal strDrive As String, _
                                    Optional ByRef strVolumeName As String = "", _
                                    Optional ByRef uinVolumeSerialNumber As UInt32 = 0UI, _
                                    Optional ByRef uinMaximumComponentLength As UInt32 = 0UI, _
                                    Optional ByRef uinFileSystemFlags As UInt32 = 0UI, _
                                    Optional ByRef strFileSystemName As String = "") As Boolean
        '機能      : ドライブのボリューム情報を取得する
        'strDrive   (I N) : 対象ドライブ
        'strVolumeName(I ,O省略可): ボリューム名
        'uinVolumeSerialNumber(I ,O省略可): シリアル番号
        'uinMaximumComponentLength(I ,O省略可): ファイル名の最大の長さ
        '(NTFSの場合255)
        'uinFileSystemFlags(I ,O省略可): ファイルシステムの機能を表しているフ
        'ラグの組み合わせ
        'strFileSystemName(I ,O省略可): ファイルシステム名(NTFS,FAT32など)
        '返り値    : GetVolumeInformationの戻り値が0の場合True
        '機能説明  : 
        '履歴      : 2019/11/29 作成_DriveVolumeInfoGet
        Dim intRet As Integer

        Dim sbName As System.Text.StringBuilder
        Dim sbSystemName As System.Text.StringBuilder

        '初期化
        sbName = New System.Text.StringBuilder(MAX_PATH)
        sbSystemName = New System.Text.StringBuilder(MAX_PATH)

        On Error GoTo L1

        'ボリューム情報取得
        intRet = GetVolumeInformation(strDrive, _
                           sbName, CUInt(sbName.Capacity), _
                           uinVolumeSerialNumber, _
                           uinMaximumComponentLength, _
                           uinFileSystemFlags, _
                           sbSystemName, CUInt(sbSystemName.Capacity))

        'sbName, sbSystemName文字列として取り出し
        If intRet <> 0 Then
            strVolumeName = sbName.ToString
            strFileSystemName = sbSystemName.ToString
        End If

L0:
        On Error Resume Next

        ' The second = is a comparison, so True means GetVolumeInformation returned 0 or an error
        ' was trapped.
        Drive_VolumeInfoGet = intRet = 0

        Exit Function
L1:
        intRet = 0
        Resume L0
    End Function

    ''' <summary>
    ''' Fills strDrives with root strings such as "C:\" and returns how many there are, 0 on
    ''' failure.
    ''' </summary>
    Public Function Drive_Get(ByRef strDrives() As String) As Short
        '機能      : 論理ドライブ情報を取得する
        'strDrives(O  )   : 論理ドライブ情報
        '返り値    : 取得件数, 0=エラー
        '機能説明  : strDrive(i)は”A:\”の形で格納される
        '単体テスト: Sub DRIVE_GetDrive_Test
        '履歴      : 2019/11/28 作成_DriveGetDrive

        Dim lngRet As Short
        Dim sDrive As String

        lngRet = 0

        '初期化
        sDrive = StrDup(26 * 4 * 2, vbNullChar)
        ' The buffer set up just above holds 26 * 4 * 2 = 208 characters, twice the 104 needed for
        ' 26 drives of "A:\" plus a null each.
        On Error GoTo L1
        'ドライブ情報を取得
        lngRet = GetLogicalDriveStrings(sDrive.Length, sDrive)
        ' The returned length leaves out the final terminating null. For "C:\", null, "D:\", null
        ' it is 8; Left(7) also drops the null after "D:\", so Split gives exactly 2 entries with
        ' no empty one at the end.
        If lngRet Then
            '終端のNull文字を除く
            sDrive = Left(sDrive, lngRet - 1)
            '区切り文字で配列化
            strDrives = Split(sDrive, vbNullChar)
            lngRet = UBound(strDrives) + 1
        Else
            ' UBound of Nothing raises an error, so a failed GetLogicalDriveStrings call ends in
            ' the handler with 0.
            strDrives = Nothing
            lngRet = UBound(strDrives) + 1
        End If

L0:
        On Error Resume Next

        Drive_Get = lngRet

        Exit Function
L1:
        lngRet = 0
        Resume L0

    End Function

    ''' <summary>
    ''' Passes on GetDriveType's value, 0 to 6 as listed above, so the narrowing to Short always
    ''' fits; an error gives DRIVE_UNKNOWN.
    ''' </summary>
    Public Function Drive_TypeGet(ByVal strRoot As String) As Short
        '機能      : 指定したドライブの種類を調べる
        'strRoot  (I  ) : 対象ドライブ名(”A:\”の形)
        '返り値    : ドライブの種類
        'DRIVE_UNKNOWN (0)    ドライブの種類が判別できない
        'DRIVE_NO_ROOT_DIR(1) ドライブがない
        'DRIVE_REMOVABLE(2)   着脱可能メディア (例: FD, CD-ROM)
        'DRIVE_FIXED(3)       固定メディア (例: HDD, フラッシュメモリ)
        'DRIVE_REMOTE(4)      ネットワークドライブ
        'DRIVE_CDROM(5)       CD-ROMドライブ
        'DRIVE_RAMDISK(6)     RAM ディスク

        Dim sdrive As UInt32
        On Error GoTo L1

        sdrive = GetDriveType(strRoot)

L0:
        On Error Resume Next

        Drive_TypeGet = sdrive
        Exit Function

L1:
        'ドライブの種類が判別できない
        sdrive = DRIVE_UNKNOWN
        Resume L0

    End Function

    ''' <summary>
    ''' Returns a display name for the drive: the share name for a network drive, otherwise the
    ''' volume label, or, with blnTypeSet True and no label, the type description of the root
    ''' folder; "" for an unknown drive or after an error. The FileSystemObject calls are
    ''' late-bound.
    ''' </summary>
    Public Function Drive_VolumeGet(ByVal strRoot As String, Optional ByVal blnTypeSet As Boolean = False) As String
        '機能      : 対象ドライブのドライブ名を取得する
        '返り値    : ドライブ名
        '機能説明  : 対象ドライブ(strRoot)のドライブ名を返す
        '履歴      : 2019/03/01 作成　GetVolume
        '引数チェック ※未
        '開発履歴　：２００８／５／１４　作成

        Dim objFSO, objDrv
        Dim strWork As String
        On Error GoTo L1

        objFSO = CreateObject("Scripting.FileSystemObject") 'ファイルシステム操作を表わすオブジェクト

        objDrv = objFSO.getDrive(strRoot) 'ドライブオブジェクト取得

        ' These are FileSystemObject drive types, not the DRIVE_ constants above: here 3 is a
        ' network drive, while DRIVE_REMOTE is 4.
        Select Case objDrv.DriveType  'ドライブ種別取得
            Case 0
                'ドライブ種別不明
                strWork = ""
            Case 3   'ネットワーク上にある共有ディスク
                strWork = objDrv.ShareName   '共有名
            Case Else
                strWork = objDrv.VolumeName   'ボリューム名
                If strWork.Length = 0 Then
                    If blnTypeSet = True Then
                        ' Only reached when the volume has no label and the caller asked for a
                        ' fallback.
                        strWork = objFSO.GetFolder(strRoot).type  'ファイル種別
                    End If
                End If
        End Select
L0:
        On Error Resume Next

        ' Releases the reference to the COM object on both the normal and the error path.
        objFSO = Nothing

        Drive_VolumeGet = strWork

        Exit Function
L1:
        'エラーが起きたら
        strWork = ""
        Resume L0
    End Function


    ''' <summary>
    ''' Creates every missing folder along strPath. Returns False when the folders exist afterwards
    ''' and True on failure: empty input, a bare root, a drive that doesn't answer, a
    ''' CreateDirectory failure or a trapped error.
    ''' </summary>
    Public Function Folder_Make(ByVal strPath As String) As Boolean
        '機能      : 指定したパスにフォルダーを作成する
        'strPath   (I  ) : 作成するフォルダー名
        '返り値    : ドライブなし・作成失敗・エラーの場合True
        '機能説明  : 既に存在する階層は飛ばして作成する
        '履歴      : 2019/11/30 作成_FolderMake

        Dim lngRet As Integer     '関数戻り値
        Dim strPaths() As String    '子パス
        Dim shPathI As Short        '子パスIndex, vba標準のIntegerに対応
        Dim strWork As String       'フォルダー名確認処理中パス
        Dim strWork1 As String

        '戻り値の初期化
        Folder_Make = False
        On Error GoTo L1

        Path_Quote(strPath, False)

        'ルート取り出し
        If Len(strPath) = 0 Then
            'ワーク１文字もない
            Folder_Make = True
        Else
            'ワークがある
            strWork = ""
            ' strWork receives the root, such as "C:\", and strWork1 the remainder, such as
            ' "a\b\c".
            strWork1 = Root_Skip(strPath, strWork)
            If Len(strWork1) = 0 Then
                'ルートチェック
                ' ルート部のみ
                Folder_Make = True
            Else
                'ディレクトリーパスからディレクトリーの配列を作成
                strPaths = Split(strWork1, "\", -1, CompareMethod.Text)

                '後ろに"\"はいらない
                If Len(strPaths(UBound(strPaths))) = 0 Then
                    ' A trailing backslash in the input leaves an empty last name, which is
                    ' removed so no empty folder name is created.
                    ReDim Preserve strPaths(UBound(strPaths) - 1)
                End If

                'ドライブの存在確認
                lngRet = GetDiskFreeSpaceEx(strWork, 0, 0, 0)
                If lngRet = 0 Then
                    '存在しない
                    Folder_Make = True
                Else
                    'ルートから1つずつ既存のフォルダーを進む
                    strWork = Left(strWork, Len(strWork) - 1)
                    ' The root's trailing backslash was just removed so each step can add its own.
                    ' For "C:\a\b\c" where only "C:\a" exists the loop stops with shPathI = 1 and
                    ' strWork = "C:\a\b"; if every level exists it runs to the end, shPathI passes
                    ' UBound and nothing is created.
                    For shPathI = 0 To UBound(strPaths)
                        strWork = strWork + "\" + strPaths(shPathI)

                        If Not Folder_Check(strWork) Then Exit For
                    Next

                    '存在しないフォルダーを順に作成していく
                    Do While shPathI <= UBound(strPaths)
                        ' Creates the first missing level and then each deeper one in order, since
                        ' CreateDirectory makes only one level per call; continuing the trace,
                        ' this creates "C:\a\b" and then "C:\a\b\c".
                        lngRet = CreateDirectory(PathW(strWork), System.IntPtr.Zero)

                        If lngRet = 0 Then
                            'エラーってどうなのよ
                            Folder_Make = True
                            Exit Do

                        End If
                        shPathI = shPathI + 1
                        ' The guard keeps the index in range after the last level has been
                        ' created.
                        If shPathI <= UBound(strPaths) Then strWork = strWork + "\" + strPaths(shPathI)
                    Loop
                End If
            End If
        End If
L0:
        On Error Resume Next

        Exit Function
L1:
        'エラーは無視？
        Folder_Make = True

        Resume L0
    End Function

    ''' <summary>
    ''' Moves one path or a string array of paths through SHFileOperation, silently and with no
    ''' dialogs. Returns True when SHFileOperation returned nonzero or an error was trapped, False
    ''' when the move succeeded.
    ''' </summary>
    Public Function FileObj_Move(ByVal objFromFile As Object, ByVal objToFile As Object) As Boolean
        '機能      : ファイル・フォルダーの移動
        'objFromFile (I  ) : 変更元のファイル・フォルダー, ファイル名のString配列も可
        'objToFile   (I  ) : 変更先のファイル・フォルダー, ファイル名のString配列も可
        '返り値    : SHFileOperationの戻り値が0以外の場合True
        '機能説明  : 
        '履歴      : 2020/11/29 作成

        Dim lngCnt As Integer
        Dim strFromFiles As String
        Dim strToFiles As String
        Dim sFileOp As SHFILEOPSTRUCT
        ' Starts nonzero, so any route that skips the SHFileOperation call still returns True.
        Dim lngRet As Integer = FO_MOVE


        On Error GoTo L1

        'objFromFile→strFromFiles
        If IsArray(objFromFile) Then
            For lngCnt = LBound(objFromFile) To UBound(objFromFile)
                'objFromFileがString配列の場合
                Path_Quote(objFromFile(lngCnt), False)

                ' A trailing backslash is removed so a folder is given by its name like a file.
                If Right(objFromFile(lngCnt), 1) = "\" Then
                    'フォルダー末尾の'\'を削る
                    objFromFile(lngCnt) = Left(objFromFile(lngCnt), objFromFile(lngCnt).Length - 1)
                End If
                'フルパス→ショートパスに置換
                Path_ShortFileName(objFromFile(lngCnt))
            Next
            ' Sources are joined with null separators, the list form the shell expects in pFrom.
            strFromFiles = Join(objFromFile, vbNullChar)
        Else
            'objFromFileがパス1つならそのままstrFromFilesへ
            Path_Quote(objFromFile, False)
            ' Same clean-up for a single source: quotes, trailing backslash, then the short form;
            ' destinations keep their long form.
            If Right(objFromFile, 1) = "\" Then objFromFile = Left(objFromFile, objFromFile.Length - 1)
            ''2021/10/13 対策
            Path_ShortFileName(objFromFile)
            strFromFiles = objFromFile
        End If

        'objToFile→strToFiles
        If IsArray(objToFile) Then
            'objToFileがString配列の場合
            For lngCnt = LBound(objToFile) To UBound(objToFile)
                Path_Quote(objToFile(lngCnt), False)
            Next
            ' Destinations in an array are paired with the sources in the same order, which
            ' FOF_MULTIDESTFILES below tells the shell to do.
            strToFiles = Join(objToFile, vbNullChar)
        Else
            'objToFileがパス1つならそのままstrToFilesへ
            Path_Quote(objToFile, False)
            '
            If IsArray(objFromFile) Then
                ' Several sources with one destination: the destination gets a trailing backslash
                ' so it names a target folder.
                objToFile = Path_EndSet(objToFile, False)
            End If
            strToFiles = objToFile
        End If

        '半角Nullを付加する（文字列終了マーク）
        With sFileOp
            .hwnd = System.IntPtr.Zero '0
            .wFunc = FO_MOVE
            ' Three extra nulls guarantee that the list ends in the double null the shell needs to
            ' find its end.
            .pFrom = strFromFiles & StrDup(3, vbNullChar)
            .pTo = strToFiles & StrDup(3, vbNullChar)
            ' Flags start at 0 and are built up by OR; FOF_MULTIDESTFILES is set only when the
            ' destination was given as an array.
            .fFlags = 0
            '複数コピー
            If IsArray(objToFile) Then .fFlags = .fFlags Or FOF_MULTIDESTFILES
            '進捗状況非表示
            .fFlags = .fFlags Or FOF_SILENT
            '確認なし
            .fFlags = .fFlags Or FOF_NOCONFIRMATION
            'フォルダー作成確認dialog表示なし
            .fFlags = .fFlags Or FOF_NOCONFIRMMKDIR
            '警告なし
            .fFlags = .fFlags Or FOF_NOERRORUI
            .fAnyOperationsAborted = 0
            .hNameMappings = System.IntPtr.Zero
            .lpszProgressTitle = Nothing

        End With
        'ファイル移動
        lngRet = SHFileOperation(sFileOp)

L0:
        On Error Resume Next
        ' SHFileOperation returns 0 on success, so False here means the move succeeded.
        FileObj_Move = lngRet <> 0

        Exit Function
L1:
        'エラーは無視？

        lngRet = FO_MOVE
        ' The handler set lngRet back to FO_MOVE, which is 1, so an exception also returns True.
        Resume L0

    End Function

    ''' <summary>
    ''' Prepares sources and destinations exactly as FileObj_Move does and runs FO_COPY with the
    ''' same silent flags; True means SHFileOperation returned nonzero or an error was trapped.
    ''' </summary>
    Public Function FileObj_Copy(ByVal objFromFile As Object, ByVal objToFile As Object) As Boolean
        '機能      : ファイル・フォルダーのコピー
        'objFromFile (I  ) : 複製元のファイル・フォルダー, ファイル名のString配列も可
        'objToFile   (I  ) : 複製先のファイル・フォルダー, ファイル名のString配列も可
        '返り値    : SHFileOperationの戻り値が0以外の場合True
        '機能説明  : 
        '履歴      : 2020/11/29 作成

        Dim lngCnt As Integer
        Dim strFromFiles As String
        Dim strToFiles As String
        Dim sFileOp As SHFILEOPSTRUCT
        Dim lngRet As Integer = FO_COPY

        On Error GoTo L1

        'objFromFile→strFromFiles
        If IsArray(objFromFile) Then
            For lngCnt = LBound(objFromFile) To UBound(objFromFile)
                'objFromFileがString配列の場合
                Path_Quote(objFromFile(lngCnt), False)

                If Right(objFromFile(lngCnt), 1) = "\" Then
                    'フォルダー末尾の'\'を削る
                    objFromFile(lngCnt) = Left(objFromFile(lngCnt), objFromFile(lngCnt).Length - 1)
                End If
                'フルパス→ショートパスに置換
                Path_ShortFileName(objFromFile(lngCnt))
            Next
            strFromFiles = Join(objFromFile, vbNullChar)
        Else
            'objFromFileがパス1つならそのままstrFromFilesへ
            Path_Quote(objFromFile, False)
            If Right(objFromFile, 1) = "\" Then objFromFile = Left(objFromFile, objFromFile.Length - 1)
            Path_ShortFileName(objFromFile)
            strFromFiles = objFromFile
        End If

        'objToFile→strToFiles
        If IsArray(objToFile) Then
            'objToFileがString配列の場合
            For lngCnt = LBound(objToFile) To UBound(objToFile)
                Path_Quote(objToFile(lngCnt), False)
            Next
            strToFiles = Join(objToFile, vbNullChar)
        Else
            'objToFileがパス1つならそのままstrToFilesへ
            Path_Quote(objToFile, False)
            '
            If IsArray(objFromFile) Then
                ' As in FileObj_Move, a single destination for several sources gets a trailing
                ' backslash.
                objToFile = Path_EndSet(objToFile, False)
            End If
            strToFiles = objToFile
        End If

        With sFileOp
            .hwnd = System.IntPtr.Zero '0
            .wFunc = FO_COPY
            .pFrom = strFromFiles & StrDup(3, vbNullChar)
            .pTo = strToFiles & StrDup(3, vbNullChar)
            .fFlags = 0
            ' Set only when destinations come as an array, pairing each source with its
            ' destination in order.
            If IsArray(objToFile) Then .fFlags = .fFlags Or FOF_MULTIDESTFILES
            .fFlags = .fFlags Or FOF_SILENT
            .fFlags = .fFlags Or FOF_NOCONFIRMATION
            .fFlags = .fFlags Or FOF_NOCONFIRMMKDIR
            .fFlags = .fFlags Or FOF_NOERRORUI
            .fAnyOperationsAborted = 0
            .hNameMappings = System.IntPtr.Zero
            .lpszProgressTitle = Nothing
        End With
        'ファイルコピー
        lngRet = SHFileOperation(sFileOp)

L0:
        On Error Resume Next
        FileObj_Copy = lngRet <> 0

        Exit Function
L1:
        'エラーは無視？
        lngRet = FO_COPY
        ' lngRet was reset to FO_COPY, which is 2, so an exception also returns True.
        Resume L0

    End Function

    ''' <summary>
    ''' Renames one file or folder through SHFileOperation; True means SHFileOperation returned
    ''' nonzero or an error was trapped.
    ''' </summary>
    Public Function FileObj_Rename(ByVal strBefFile As String, ByVal strAftFile As String) As Boolean
        '機能      : ファイル・フォルダーのリネーム
        'strBefFile (I  ) : 変更元のファイル・フォルダー, ファイルのパス1つのみ
        'strAftFile (I  ) : 変更先のファイル・フォルダー, ファイルのパス1つのみ
        '返り値    : SHFileOperationの戻り値が0以外の場合True
        '機能説明  : 
        '履歴      : 2019/11/28 作成_FileObjMove

        Dim strRenFolder As String
        ' Index 0 receives the source folder in its long form and index 1 in its short form, so
        ' the new name can be recognised as already holding either one.
        Dim strFolders(1) As String

        Dim sFileOp As SHFILEOPSTRUCT
        Dim lngRet As Integer = FO_RENAME

        On Error GoTo L1

        Path_Quote(strBefFile, False)
        'フォルダー末尾の"\"削除
        If Right(strBefFile, 1) = "\" Then
            strBefFile = Left(strBefFile, strBefFile.Length - 1)
        End If

        strRenFolder = ""
        ' strRenFolder only receives the name part here and is not used afterwards.
        Path_Split(strBefFile, strFolders(0), strRenFolder)
        'フルパス→ショートパスに置換
        Path_ShortFileName(strBefFile)
        ' The source has just been converted to its short form, so this split gives the short-form
        ' folder that pFrom will use.
        Path_Split(strBefFile, strFolders(1), strRenFolder)

        Path_Quote(strAftFile, False)
        ' A new name that holds neither form of the source folder is taken as a bare name and
        ' placed in the short-form source folder. For example, "b.wav" becomes "<short
        ' folder>\b.wav".
        If InStr(strAftFile, strFolders(0), CompareMethod.Text) = 0 And InStr(strAftFile, strFolders(1), CompareMethod.Text) = 0 Then
            'リネーム後のファイルパスにフォルダー名がないとき
            strAftFile = Path_Join(strFolders(1), strAftFile)
        End If

        With sFileOp
            .hwnd = System.IntPtr.Zero '0
            .wFunc = FO_RENAME
            .pFrom = strBefFile & StrDup(3, vbNullChar)
            .pTo = strAftFile & StrDup(3, vbNullChar)
            .fFlags = 0
            .fFlags = .fFlags Or FOF_SILENT
            .fFlags = .fFlags Or FOF_NOCONFIRMATION
            .fFlags = .fFlags Or FOF_NOCONFIRMMKDIR
            .fFlags = .fFlags Or FOF_NOERRORUI
            .fAnyOperationsAborted = 0
            .hNameMappings = System.IntPtr.Zero
            .lpszProgressTitle = Nothing
        End With
        'リネーム
        lngRet = SHFileOperation(sFileOp)

L0:
        On Error Resume Next
        ' False only when SHFileOperation returned 0, meaning the rename succeeded.
        FileObj_Rename = lngRet <> 0

        Exit Function
L1:
        'エラーは無視？
        lngRet = FO_RENAME
        Resume L0

    End Function

    ''' <summary>
    ''' Deletes one path or a string array of paths to the Recycle Bin with no confirmation or error
    ''' dialogs; True means SHFileOperation returned nonzero or an error was trapped.
    ''' </summary>
    Public Function FileObj_Delete(ByVal objDeleteFile As Object) As Boolean
        '機能      : ファイル・フォルダーの削除(ごみ箱へ)
        'objDeleteFile (I  ) : 削除するファイル・フォルダー, ファイル名のString配列も可
        '返り値    : SHFileOperationの戻り値が0以外の場合True
        '機能説明  : 
        '履歴      : 2020/11/29 作成_FileObjDelete

        Dim lngCnt As Integer
        Dim lngRet As Integer = FO_DELETE
        Dim strFile As String

        Dim sFileOp As SHFILEOPSTRUCT

        On Error GoTo L1

        'objDeleteFile→strFile
        If IsArray(objDeleteFile) Then
            For lngCnt = LBound(objDeleteFile) To UBound(objDeleteFile)
                'objDeleteFileがString配列の場合
                Path_Quote(objDeleteFile(lngCnt), False)

                If Right(objDeleteFile(lngCnt), 1) = "\" Then
                    'フォルダー末尾の'\'を削る
                    objDeleteFile(lngCnt) = Left(objDeleteFile(lngCnt), objDeleteFile(lngCnt).Length - 1)
                End If
                'フルパス→ショートパスに置換
                Path_ShortFileName(objDeleteFile(lngCnt))
            Next
            ' Cleaned paths are null-joined into the single list SHFileOperation takes in pFrom.
            strFile = Join(objDeleteFile, vbNullChar)
        Else
            'objDeleteFileがパス1つならそのままstrFileへ
            Path_Quote(objDeleteFile, False)
            If Right(objDeleteFile, 1) = "\" Then objDeleteFile = Left(objDeleteFile, objDeleteFile.Length - 1)
            Path_ShortFileName(objDeleteFile)
            strFile = objDeleteFile
        End If

        With sFileOp
            .hwnd = System.IntPtr.Zero '0
            .wFunc = FO_DELETE
            .pFrom = strFile & StrDup(3, vbNullChar)
            ' A delete has no destination, so pTo is left empty.
            .pTo = Nothing
            .fFlags = 0
            .fFlags = .fFlags Or FOF_SILENT
            .fFlags = .fFlags Or FOF_NOCONFIRMATION
            ' FOF_ALLOWUNDO is what routes the deletion to the Recycle Bin instead of removing the
            ' items for good.
            .fFlags = .fFlags Or FOF_ALLOWUNDO
            .fFlags = .fFlags Or FOF_NOERRORUI
            .fAnyOperationsAborted = 0
            .hNameMappings = System.IntPtr.Zero
            .lpszProgressTitle = Nothing
        End With
        'ファイル削除
        lngRet = SHFileOperation(sFileOp)

L0:
        On Error Resume Next
        FileObj_Delete = lngRet <> 0

        Exit Function
L1:
        'エラーは無視？
        lngRet = FO_DELETE
        Resume L0

    End Function

    ''' <summary>
    ''' Looks a file name up in the standard search order and returns its full path, or "" when it
    ''' is not found. On 64-bit Windows a hit in the system folder is weighed against the same name
    ''' in the WOW64 system folder, depending on whether this process is 32- or 64-bit.
    ''' </summary>
    Public Function SystemFile_PathGet(ByVal strFileName As String) As String
        '機能      : 環境変数PATHに指定された場所からファイルを検索する
        'strFileName(I  ) : 対象ファイル名
        '返り値    : 見つかったフルパス, ""=見つからない
        '機能説明  : 
        '単体テスト: sub FILE_SearchPath_Test
        '履歴      : 2019/12/03 作成 　SearchPath

        Dim intRet As UInt32
        Dim sFilePart As IntPtr
        Dim sPath As System.Text.StringBuilder
        Dim strRet As String
        Dim strPath As String
        Dim lngRet As UInt32
        Dim strStandard As String

        On Error GoTo L2

        'Wow64対応
        If s64bitSPT = 0 Then
            ' Without the export both folder strings are left empty and no swapping happens later.
            If GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection") = IntPtr.Zero Then
                s64bitSPT = 32
                sPRAW32bitSPT = ""
                sPRAW64bitSPT = ""
            Else
                s64bitSPT = 64
                sPath = New System.Text.StringBuilder(MAX_PATH)
                ' The WOW64 system folder is read into a MAX_PATH buffer and cached with a
                ' trailing backslash alongside the system folder.
                GetSystemWow64Directory(sPath, CUInt(sPath.Capacity))
                sPRAW32bitSPT = sPath.ToString & "\"
                sPRAW64bitSPT = Path_WindowsFolder(CSIDL_SYSTEM) & "\"
            End If
        End If

        ' A null path makes SearchPath use its standard search order, and a null extension means
        ' the name is taken as given.
        strPath = vbNullString    '環境変数PATHに指定された場所からの検索
        strStandard = vbNullString '拡張子指定なし
        lngRet = MAX_PATH    'バッファのサイズ
        sPath = New System.Text.StringBuilder(MAX_PATH)
        ' SearchPath points sFilePart into sPath, so it is taken as a bare pointer.
        sFilePart = IntPtr.Zero
        ' sPath and sFilePart are filled by SearchPath; only sPath is read afterwards.
        intRet = SearchPath(strPath, strFileName, strStandard, lngRet, sPath, sFilePart)

        ' 0 means the name was not found or the call failed.
        If intRet > 0 Then
            ' Only hits inside the system folder are adjusted; any other result is returned as
            ' found.
            If s64bitSPT = 64 AndAlso InStr(sPath.ToString, sPRAW64bitSPT, CompareMethod.Text) <> 0 Then
                '※ポインタの大きさをベースにWow64をセットする
                Select Case IntPtr.Size
                    ' A 4-byte IntPtr means a 32-bit process, which prefers the WOW64 copy:
                    ' "C:\Windows\System32\x.exe" becomes "C:\Windows\SysWOW64\x.exe" if
                    ' File_Check finds that file, otherwise the found path is kept. Replace with
                    ' count 1 changes only the first occurrence, ignoring case.
                    Case 4
                        strRet = Replace(sPath.ToString, sPRAW64bitSPT, sPRAW32bitSPT, 1, 1, CompareMethod.Text)
                        If Not File_Check(strRet) Then strRet = sPath.ToString
                    ' A 64-bit process keeps the found path and switches to the WOW64 copy only
                    ' when File_Check cannot see the original.
                    Case 8
                        strRet = sPath.ToString
                        If Not File_Check(strRet) Then strRet = Replace(sPath.ToString, sPRAW64bitSPT, sPRAW32bitSPT, 1, 1, CompareMethod.Text)
                    Case Else
                        strRet = ""
                End Select
            Else
                strRet = sPath.ToString
            End If
        Else
            strRet = ""
        End If
L1:
        On Error Resume Next

        SystemFile_PathGet = strRet

        Exit Function
L2:
        strRet = ""
        Resume L1

    End Function

    ''' <summary>
    ''' Turns free text into a name usable in a path. The text is trimmed and widened, control
    ''' characters are removed, and the listed wide characters are mapped back to narrow ones.
    ''' Characters Windows forbids in names keep their wide form, and trailing dots become wide
    ''' dots. Returns "" after an error.
    ''' </summary>
    Public Function TextToPathName(ByVal strText As String) _
                                                        As String

        '機能　　　：テキスト文字列からパスに使用できる名前を作る
        '引数　　　：strText(テキスト文字列)
        '関数の型　：変換後の文字列
        '引数チェック ※未
        '機能説明　：全角に変換した後、ファイル名に使用できない文字以外を半角に戻す
        '　　　　　　末尾の"."は全角の"．"に置き換える
        '留意点　　：入力された文字列がフルパスだった場合は考慮しない
        '開発履歴　：２００８／４／１６　作成

        Dim strRet As String '関数の型と同じ
        Dim intI As Integer
        Dim i As Short

        strRet = ""
        On Error GoTo L1
        ' StrConv with vbWide widens every narrow character, so afterwards only the cases below
        ' decide what becomes narrow again.
        strText = StrConv(Trim(strText), vbWide)

        ' Backspace, tab, line feed and carriage return are removed, so they never reach the loop.
        strText = Replace(strText, Chr(&H8), "")  '制御コード バックスペース
        strText = Replace(strText, Chr(&H9), "")  '制御コード 水平タブ
        strText = Replace(strText, Chr(&HA), "")  '制御コード 改行
        strText = Replace(strText, Chr(&HD), "")  '制御コード キャリッジリターン

        For i = 1 To Len(strText)

            ' Asc gives the character's code in the thread's ANSI code page, so these Case values
            ' match only where that page gives the wide characters the codes shown beside them.
            intI = Asc(Mid(strText, i, 1))
            Select Case intI
                ' Each range is moved down by the gap between its first wide code and the first
                ' narrow code, so the n-th wide digit becomes the n-th narrow digit; the two
                ' letter ranges work the same way.
                Case &H824FS To &H8258S
                    '０-９
                    intI = intI - (&H824FS - &H30)
                Case &H8260S To &H8279S
                    'Ａ-Ｚ
                    intI = intI - (&H8260S - &H41)
                Case &H8281S To &H829AS
                    'ａ-ｚ
                    intI = intI - (&H8281S - &H61)
                Case &H8140S  '全角スペース
                    intI = &H20
                Case &H8141S  '、
                    intI = &HA4
                Case &H8142S  '。
                    intI = &HA1
                Case &H8143S  '，
                    intI = &H2C
                Case &H8144S  '．
                    intI = &H2E
                Case &H8145S  '・
                    intI = &HA5
                Case &H8147S  '；
                    intI = &H3B
                Case &H8149S  '！
                    intI = &H21
                Case &H814AS  '゛
                    intI = &HDE
                Case &H814BS  '゜
                    intI = &HDF
                Case &H814DS  '｀
                    intI = &H60
                Case &H814FS  '＾
                    intI = &H5E
                Case &H8151S  '＿
                    intI = &H5F
                Case &H8169S  '（
                    intI = &H28
                Case &H816AS  '）
                    intI = &H29
                Case &H816DS  '［
                    intI = &H5B
                Case &H816ES  '］
                    intI = &H5D
                Case &H816FS  '｛
                    intI = &H7B
                Case &H8170S  '｝
                    intI = &H7D
                Case &H8175S  '「
                    intI = &HA2
                Case &H8176S  '」
                    intI = &HA3
                Case &H817BS  '＋
                    intI = &H2B
                Case &H817CS  '－
                    intI = &H2D
                Case &H8181S  '＝
                    intI = &H3D
                Case &H8190S  '＄
                    intI = &H24
                Case &H8193S  '％
                    intI = &H25
                Case &H8194S  '＃
                    intI = &H23
                Case &H8195S  '＆
                    intI = &H26
                Case &H8197S  '＠
                    intI = &H40
                ' The wide double quote becomes another wide quote, not the narrow one, because a
                ' narrow double quote is not allowed in Windows names.
                Case &HFA57S  '＂ → ”
                    intI = &H8168
                Case &HFA56S, &H8166S  '＇ ’
                    intI = &H27
            End Select

            ' Chr converts the code back through the same code page; a character with no Case
            ' keeps its wide code.
            strRet = strRet & Chr(intI)

        Next i

        'ファイル名に最後に.が残る場合があるのでここで置き換える

        strRet = Trim(strRet)

        ' Scans back from the end past the trailing narrow dots. For "abc.." it stops at i = 3;
        ' for "..." it runs out and leaves i = 0.
        For i = Len(strRet) To 1 Step -1
            If StrComp(Mid(strRet, i, 1), ".", CompareMethod.Text) <> 0 Then
                Exit For
            End If
        Next

        ' The trailing dots are replaced one for one with wide dots: "abc.." gives "abc．．" and
        ' "..." gives "．．．".
        If i < Len(strRet) Then
            strRet = Left(strRet, i) & StrDup(Len(strRet) - i, "．")
        End If

L0:
        On Error Resume Next

        TextToPathName = strRet

        Exit Function
L1:
        ' Any error, including one raised by StrConv, yields "".
        strRet = ""
        Resume L0
    End Function

    ''' <summary>
    ''' Splits a path at its root using PathStripToRoot: "C:\a\b" gives root "C:\" and "a\b", and
    ''' "\\srv\share\a" gives "\\srv\share\" and "a". A path with no root, or an error, leaves both
    ''' the root and the result "".
    ''' </summary>
    Public Function Root_Skip(ByVal strPath As String, Optional ByRef strRoot As String = "") As String
        '機能        : Root部を除いたパスを返す
        '返り値      : Root部除いたパス
        '               エラーの場合、 Len(Root,Path)=0
        'strRoot(I,O): Root部
        '機能説明    : 
        '単体テスト  : 2019/11/28 Function Root_Skip
        '開発履歴    : 2019/11/28 作成_StringRootSkip

        Dim strWork As String
        Dim intRet As Integer
        Dim sb As System.Text.StringBuilder

        '初期化
        strWork = ""
        On Error GoTo L1

        Path_Quote(strPath, False)

        '初期化
        ' Room for any path up front: Mono copies a native result back wrongly into a builder that has grown.
        sb = New System.Text.StringBuilder(MAX_PATH_UNICODE)
        'StringBuilderにパスをセットする
        sb.Append(strPath)

        'パスからルート部分だけを取り出す
        'ルートがない:戻り値 0
        intRet = PathStripToRoot(sb)

        ' PathStripToRoot returns nonzero when it found a root and cuts the builder down to it.
        If intRet <> 0 Then  '成功したら
            strRoot = sb.ToString
            ' A UNC root comes back without a trailing backslash; adding one makes Mid skip the
            ' separator too, so the remainder never starts with a backslash.
            If Right(strRoot, 1) <> "\" Then strRoot = strRoot + "\"
            ' A bare root such as "C:\" gives "", which callers take to mean nothing follows the
            ' root.
            strWork = Mid(strPath, strRoot.Length + 1)
        Else   '失敗したら
            strRoot = ""
            strWork = ""
        End If

L0:
        On Error Resume Next
        '関数の戻り値はstrWorkとなります。
        '（Root部を除いたパス）

        Root_Skip = strWork
        Exit Function
L1:
        '取り消し

        strRoot = ""
        ' Both outputs are cleared so an error reads the same as a path with no root.
        strWork = ""

        Resume L0
    End Function

    ''' <summary>
    ''' Trims objPath and, with False, removes one pair of surrounding double or single quotes, as
    ''' "\"C:\a b\"" gives C:\a b; with True it wraps the path in double quotes only when it holds a
    ''' space and is not already quoted. The result is written back as a String through the ByRef
    ''' argument.
    ''' </summary>
    Private Sub Path_Quote(ByRef objPath As Object, Optional ByVal blnQuoteSet As Boolean = True)
        '機能      : パスの前後に”を付加・削除する
        'objPath   (I,O) : パス
        'blnQuoteSet (I  ) : True:”の追加, False:”の削除
        '機能説明  : 追加は空白を含む場合のみ
        '単体テスト: 
        '履歴      : 2019/11/28 作成

        objPath = Trim(objPath.ToString)
        ' Text that is empty after trimming comes back as "" with nothing else done.
        If Len(objPath) = 0 Then Exit Sub

        Select Case blnQuoteSet
            Case False
                '”の削除
                If (objPath Like """*""" OrElse objPath Like "'*'") Then

                    ' Only the outer pair is removed, so a doubly quoted path keeps its inner
                    ' quotes.
                    objPath = Mid(objPath, 2, Len(objPath) - 2)
                End If
            Case True
                '”の追加
                If (objPath Like """*""" OrElse objPath Like "'*'") Then Exit Select

                ' A path without a space is left unquoted even when quoting was asked for.
                If InStr(objPath, Space(1)) Then

                    objPath = """" & objPath & """"
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Returns the path trimmed and unquoted and, once it reaches MAX_PATH bytes in Shift_JIS,
    ''' prefixed for long-path use: "C:\..." gets "\\?\" and "\\srv\share\..." becomes
    ''' "\\?\UNC\srv\share\...".
    ''' </summary>
    Private Function PathW(ByVal objPath As Object) As String
        '機能      : ファイルパスをW化する
        'objPath   (I  ) : ファイルパス, ""でも可
        '返り値    : W化したパス
        '機能説明  : Wファイル名の255文字化対策
        '履歴      : 2020/11/26 作成


        Dim sRet As String
        Dim intByteCount As Integer
        sRet = Trim(objPath.ToString)

        If (sRet Like """*""" OrElse sRet Like "'*'") Then

            sRet = Mid(sRet, 2, sRet.Length - 2)

        End If

        'パス長さチェック
        intByteCount = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(sRet)
        ' The limit is on Shift_JIS bytes, not characters, so each double-byte character counts
        ' twice: 130 two-byte characters already reach 260 and get the prefix.
        If intByteCount >= MAX_PATH Then

            ' In Like patterns "?" is a single-character wildcard and a backslash is literal, so
            ' the second pattern means two backslashes, a non-empty server name, a backslash and
            ' something after it. Mid(sRet, 2) keeps one leading backslash, so "\\srv\s\x" becomes
            ' "\\?\UNC\srv\s\x".
            If sRet Like "[a-zA-Z]:\*" Then
                sRet = "\\?\" + sRet
            ElseIf sRet Like "\\?*\?*" Then
                '260文字を超えるUNCパスの場合
                sRet = "\\?\UNC" + Mid(sRet, 2)
            End If
        End If

        ' A long path of any other shape, such as a relative one, is returned without a prefix.
        Return sRet
    End Function
    ''' <summary>
    ''' Counts the elements of an array of any lower bound and returns 0 for Nothing, for anything
    ''' that is not an array and after an error.
    ''' </summary>
    Private Function IsArrayCount(ByVal objArray As Object) As Long
        '機能      : 配列の総数を取得する
        'objArray  (I  ) : ArrayかArray以外
        '返り値    : 0以上=配列の総数
        '機能説明  : 
        '単体テスト: sub IsArrayCount_Test
        '履歴      : 2019/11/30 作成

        Dim lngRet As Long
        lngRet = 0

        On Error GoTo L1
        If IsArray(objArray) Then
            ' UBound + 1 - LBound gives the element count: an array from 0 to 4 gives 5, and an
            ' empty array with UBound -1 gives 0.
            lngRet = UBound(objArray) + 1 - LBound(objArray)
        End If

L0:
        On Error Resume Next

        IsArrayCount = lngRet

        Exit Function
L1:
        lngRet = 0

        Resume L0
    End Function

End Module
