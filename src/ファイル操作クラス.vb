' Wraps Windows shell and kernel calls to convert paths between short, long and extended-length
' forms, to look up display type names for files and for the system folder, and to walk a
' directory tree into lists of folder and file records. A cFileScan instance drives the walk: Scan
' normalises the start path with Path_LongFileName, then Scan_Run recurses with FindFirstFile and
' FindNextFile, building cFolderInfo and cFileInfo objects that decode attribute bits, local times
' and sizes once, at construction. PathW is the shared step that adds an extended-length prefix to
' long paths before each API call. Module-level caches hold the file type name for each extension
' and the type name of the system folder. Results accumulate in the scanner's lists until Clear
' empties them.
Imports System
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.Encoding
Imports System.IO
Imports System.Collections
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports Microsoft.Win32

''' <summary>
''' Members declared here are shared by all three classes below, whose constructors and properties
''' use the attribute constants and the private helper functions directly.
''' </summary>
Module ファイル操作クラス

'-----------------------------------------------------------------------------
'   クラス定数
'-----------------------------------------------------------------------------
'   API 定数
    '   パス最大長　2013/11/21
    Private Const MAX_PATH As Integer = 260
    ''' <summary>
    ''' Largest length the extended "\\?\" form allows; it is used both as the StringBuilder
    ''' capacity and as the cchBuffer argument, so the buffer and the size passed to
    ''' GetShortPathName and GetLongPathName always agree.
    ''' </summary>
    Private Const MAX_PATH_UNICODE As Integer = 32767
    '   システムフォルダーのシンボル ID　2013/11/21
    Private Const CSIDL_SYSTEM As Integer = &H25

'   API 定数
    '   ファイルまたはディレクトリーの属性 (File Attribute)　2012/06/08
    Private Const INVALID_FILE_ATTRIBUTES As UInt32 = &HFFFFFFFFUI
    '   Read-only.
    Private Const FILE_ATTRIBUTE_READONLY As UInt32 = &H1
    '   Hidden.
    Private Const FILE_ATTRIBUTE_HIDDEN As UInt32 = &H2
    '   System file.
    Private Const FILE_ATTRIBUTE_SYSTEM As UInt32 = &H4
    '   Directory entry.
    Private Const FILE_ATTRIBUTE_DIRECTORY As UInt32 = &H10
    '   File marked for archive.
    Private Const FILE_ATTRIBUTE_ARCHIVE As UInt32 = &H20
    '   File encrypted when stored on disk.
    Private Const FILE_ATTRIBUTE_ENCRYPTED As UInt32 = &H40
    '   File with no special characteristics.
    Private Const FILE_ATTRIBUTE_NORMAL As UInt32 = &H80
    '   Temporary file used by the system or a program.
    Private Const FILE_ATTRIBUTE_TEMPORARY As UInt32 = &H100
    '   Sparse file.
    Private Const FILE_ATTRIBUTE_SPARSE_FILE As UInt32 = &H200
    '   File with an associated reparse point.
    Private Const FILE_ATTRIBUTE_REPARSE_POINT As UInt32 = &H400
    '   Compressed file.
    Private Const FILE_ATTRIBUTE_COMPRESSED As UInt32 = &H800
    '   Data is not available immediately.
    Private Const FILE_ATTRIBUTE_OFFLINE As UInt32 = &H1000
    '   File content not indexed.
    Private Const FILE_ATTRIBUTE_NOT_CONTENT_INDEXED As UInt32 = &H2000
'   API 定数
    '   ファイルタイプ（SHGetFileInfo() 用定数） 2012/11/06
    Private Const SHGFI_TYPENAME As Integer = &H400
    ''' <summary>
    ''' ORed with SHGFI_TYPENAME in Path_FileTypeName; this flag makes the shell answer from the
    ''' name and the passed attributes instead of opening the file.
    ''' </summary>
    Private Const SHGFI_USEFILEATTRIBUTES As Integer = &H10

    '-----------------------------------------------------------------------------
    '   API 宣言
    '-----------------------------------------------------------------------------
    '   特定フォルダー
    <DllImport("Shell32", SetLastError:=True)>
        Private Function SHGetSpecialFolderLocation( _
                ByVal hwndOwner As IntPtr, _
                ByVal nFolder As Integer, _
                ByRef ppidl As IntPtr _
                ) As Integer
        End Function
    ''' <summary>
    ''' Writes the file-system path for a PIDL into pszPath, which must already have room for
    ''' MAX_PATH characters; Path_SystemFolder sizes its builder to match.
    ''' </summary>
    <DllImport("shell32", CharSet:=CharSet.Auto, SetLastError:=True)>
        Private Function SHGetPathFromIDList( _
                ByVal pidl As IntPtr, _
                <MarshalAs(UnmanagedType.LPTStr)> _
                    ByVal pszPath As StringBuilder _
                ) As Integer
        End Function
    '   パス取得
    <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)>
        Private Function GetShortPathName( _
                <MarshalAs(UnmanagedType.LPTStr)> _
                    ByVal lpszLongPath As String, _
                <MarshalAs(UnmanagedType.LPTStr)> _
                    ByVal lpszShortPath As StringBuilder, _
                ByVal cchBuffer As UInt32 _
                ) As UInt32
    End Function
    ''' <summary>
    ''' Expands 8.3 components back to their full names; wrapped by Path_LongFileName, which Scan
    ''' uses to normalise its start path.
    ''' </summary>
    <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)>
        Private Function GetLongPathName( _
                <MarshalAs(UnmanagedType.LPTStr)> _
                    ByVal lpszShortPath As String, _
                <MarshalAs(UnmanagedType.LPTStr)> _
                    ByVal lpszLongPath As StringBuilder, _
                ByVal cchBuffer As UInt32 _
                ) As UInt32
    End Function
    ''' <summary>
    ''' Takes a StringBuilder because the path is truncated to its root in place, inside the same
    ''' buffer.
    ''' </summary>
    <DllImport("shlwapi", CharSet:=CharSet.Auto, SetLastError:=True)>
        Private Function PathStripToRoot( _
                <MarshalAs(UnmanagedType.LPTStr)> _
                    ByVal szRoot As StringBuilder _
                ) As Integer
    End Function
    '   ファイル情報
    <StructLayout(LayoutKind.Sequential, Pack:=4, CharSet:=CharSet.Auto)>
        Private Structure SHFILEINFO
            ''' <summary>
            ''' Field order must match the native SHFILEINFO; SHGetFileInfo fills only the fields
            ''' selected by its flags, and Path_FileTypeName reads only szTypeName.
            ''' </summary>
            Public hIcon As IntPtr
            Public iIcon As Integer
            Public dwAttributes As UInt32
            ''' <summary>
            ''' Inline fixed-length character arrays; Marshal.SizeOf(psfi) in Path_FileTypeName
            ''' counts them, and that size is passed as cbFileInfo.
            ''' </summary>
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)>
                Public szDisplayName As String
            ''' <summary>
            ''' Receives the type name text that Path_FileTypeName returns and stores in its cache.
            ''' </summary>
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)>
                Public szTypeName As String
        End Structure
    ''' <summary>
    ''' Path_FileTypeName treats a zero return as failure and falls back to the registry.
    ''' </summary>
    <DllImport("shell32", CharSet:=CharSet.Auto, SetLastError:=True)>
        Private Function SHGetFileInfo( _
                <MarshalAs(UnmanagedType.LPTStr)> _
                    ByVal pszPath As String, _
                dwFileAttributes As UInt32, _
                ByRef psfi As SHFILEINFO, _
                cbFileInfo As UInt32, _
                uFlags As UInt32 _
            ) As UInt32
    End Function

'-----------------------------------------------------------------------
'   変数
'-----------------------------------------------------------------------
'   ファイルタイプ名取得（Windows 2000 以降） 2012/05/02
        Private f_FileTypeCache As StringDictionary

'----------------------------------------------------------------------------------------------------------------------
'   Path_ShortFileName
'----------------------------------------------------------------------------------------------------------------------
'[概要]
    ' 引　数：byref strPath       パス
    ' 戻り値：短いファイル名
    ' 機　能：
    ' 備　考：カスタム関数
    '----------------------------------------------------------------------------------------------------------------------
    Private Function Path_ShortFileName(ByRef strPath As String) As String
    ' Path_ShortFileName converts a path to its 8.3 form through PathW and GetShortPathName, then
    ' strips any extended prefix so callers get an ordinary path back. The API returns 0 when the
    ' path is empty or does not exist, and the input is then returned unchanged; an exception
    ' instead yields "". ShortPath on both record classes calls this on every read.
    Dim lpBuffer As System.Text.StringBuilder
    Dim ltLength As UInt32
    Dim strBuffer As String
'-----------------------------------------------------------------------
'   Null 処理
'-----------------------------------------------------------------------
        strBuffer = ""
'-----------------------------------------------------------------------
'   API 実行
'-----------------------------------------------------------------------
        On Error GoTo ErrorHandler
        ' The capacity equals the cchBuffer argument, so the API never writes past the builder,
        ' even for extended-length paths.
        lpBuffer = New StringBuilder(MAX_PATH_UNICODE)
        ' PathW adds "\\?\" or "\\?\UNC" when the path reaches 260 Shift_JIS bytes, and the API
        ' echoes that prefix in its output, which the branches below remove.
        ltLength = GetShortPathName(PathW(strPath), lpBuffer, MAX_PATH_UNICODE)
        If 0 < ltLength Then
'-----------------------------------------------------------------------
'   短いパス名
'-----------------------------------------------------------------------
            '-------------------------------------------------------------------
            '   UNC パス                           "\\?\UNC\"
            '-------------------------------------------------------------------
            If 0 < InStr(lpBuffer.ToString, "\\?\UNC\", CompareMethod.Text) Then
                    ' Rebuilds an ordinary UNC path: characters 1 to 8 are "\\?\UNC\", so
                    ' "\\?\UNC\srv\share\a" becomes "\\" & "srv\share\a" = "\\srv\share\a". This
                    ' test must come before the plain "\\?\" test, which the same string would
                    ' also match.
                    strBuffer = "\\" _
                                    & Mid(lpBuffer.ToString, 9)
            '-------------------------------------------------------------------
            '   256文字以上のパス                  "\\?\"
            '-------------------------------------------------------------------
            ElseIf 0 < InStr(lpBuffer.ToString, "\\?\", CompareMethod.Text) Then
                ' Drops the four-character "\\?\" prefix, so "\\?\C:\dir" becomes "C:\dir".
                strBuffer = Mid(lpBuffer.ToString, 5)
            Else
                strBuffer = lpBuffer.ToString
            End If
        Else
'           エラー(戻り値=0)
'               ・引数[strPath]の指定なし
'               ・パスが存在しない
                strBuffer = strPath
        End If
' Reached both after normal completion and from ErrorHandler; nothing needs releasing, so it only
' publishes strBuffer.
ExitHandler:
'-----------------------------------------------------------------------
'   後処理
'-----------------------------------------------------------------------
        On Error Resume Next
'   戻り値
    Path_ShortFileName = strBuffer
    ' Leaves before ErrorHandler, so a normal run never passes through the reset to "".
    Exit Function
ErrorHandler:
        ' An exception returns an empty string, not the input as the zero-length case does.
        strBuffer = ""
        Resume ExitHandler
End Function

'----------------------------------------------------------------------------------------------------------------------
'   Path_LongFileName
'----------------------------------------------------------------------------------------------------------------------
'[概要]
    ' 引　数：byref strPath       パス
    ' 戻り値：長いファイル名
    ' 機　能：
    ' 備　考：カスタム関数
    '----------------------------------------------------------------------------------------------------------------------
    Private Function Path_LongFileName(ByRef strPath As String) As String
    ' Path_LongFileName follows the same steps as Path_ShortFileName but calls GetLongPathName, so
    ' 8.3 components are expanded. Afterwards a lowercase drive letter is raised to uppercase, so
    ' "c:" and "C:" give the same string. Scan passes its start path through here, so every Path
    ' stored in the scan results begins in this normalised form.
    Dim lpBuffer As System.Text.StringBuilder
    Dim ltLength As UInt32
    Dim strBuffer As String
'-----------------------------------------------------------------------
'   Null 処理
'-----------------------------------------------------------------------
        strBuffer = ""
'-----------------------------------------------------------------------
'   API 実行
'-----------------------------------------------------------------------
        On Error GoTo ErrorHandler
        lpBuffer = New StringBuilder(MAX_PATH_UNICODE)
        ' As in the short-name version, PathW may add an extended prefix, which the API reflects
        ' back and the branches below remove.
        ltLength = GetLongPathName(PathW(strPath), lpBuffer, MAX_PATH_UNICODE)
        If 0 < ltLength Then
'-----------------------------------------------------------------------
'   ロング・パス名
'-----------------------------------------------------------------------
            '-------------------------------------------------------------------
            '   UNC パス                           "\\?\UNC\"
            '-------------------------------------------------------------------
            If InStr(lpBuffer.ToString, "\\?\UNC\", CompareMethod.Text) > 0 Then
                ' "\\?\UNC\srv\share" becomes "\\srv\share"; this test comes first because the
                ' same string also contains "\\?\".
                strBuffer = "\\" _
                                & Mid(lpBuffer.ToString, 9)
            '-------------------------------------------------------------------
            '   256文字以上のパス                  "\\?\"
            '-------------------------------------------------------------------
            ElseIf InStr(lpBuffer.ToString, "\\?\", CompareMethod.Text) > 0 Then
                ' "\\?\D:\x" becomes "D:\x".
                strBuffer = Mid(lpBuffer.ToString, 5)
            Else
                strBuffer = lpBuffer.ToString
            End If
            '-------------------------------------------------------------------
            '   ドライブレター                    "[A-Z]:"                                2014/04/12
            '-------------------------------------------------------------------
            '           GetLongPathName() は、ドライブレターの大文字小文字を正規化していない
            If InStr(strBuffer, "\\", CompareMethod.Text) <= 0 Then
                ' Only paths without "\\", that is drive-letter paths, reach this; "c:\Work\a.txt"
                ' becomes "C" & ":\Work\a.txt" = "C:\Work\a.txt".
                If strBuffer Like "[a-z]:*" Then
                        strBuffer = strBuffer.Substring(0, 1).ToUpper() _
                                        & Mid(strBuffer, 2)
                End If
            '-------------------------------------------------------------------
            '   ネットドライブ                  "\\*"                                   2014/04/12
            '-------------------------------------------------------------------
            '       特には、何もしない
            End If
        Else
'           エラー(戻り値=0)
'               ・引数[strPath]の指定なし
'               ・パスが存在しない
            strBuffer = strPath
        End If
' Both the success path and the zero-length path arrive here with strBuffer already set.
ExitHandler:
'-----------------------------------------------------------------------
'   後処理
'-----------------------------------------------------------------------
        On Error Resume Next
'   戻り値
    Path_LongFileName = strBuffer
    Exit Function
ErrorHandler:
        ' An exception returns "" rather than the input.
        strBuffer = ""
        Resume ExitHandler
End Function

'----------------------------------------------------------------------------------------------------------------------
'   Path_SystemFolder()
'----------------------------------------------------------------------------------------------------------------------
'[概要]
    ' 引　数：なし
    ' 戻り値：システムフォルダーのパス
    ' 機　能：
    ' 備　考：カスタム関数
    '----------------------------------------------------------------------------------------------------------------------
    Private Function Path_SystemFolder() As String
    ' Path_SystemFolder resolves the system folder in two shell calls, first to a PIDL and then to
    ' a path, freeing the PIDL in between. It returns "" when no PIDL is produced or an exception
    ' occurs, because lpBuffer starts as an empty builder. Scan_Run and Path_FolderTypeName both
    ' call it.
    Dim lpBuffer As System.Text.StringBuilder
    Dim ltLength As Integer
    Dim idLocation As IntPtr

        ' A zero-capacity builder makes the ExitHandler route return "" when no folder was
        ' resolved.
        lpBuffer = New System.Text.StringBuilder(0)
        On Error GoTo ErrorHandler
        ' The returned HRESULT is not tested; success is judged only by whether idLocation was
        ' filled.
        ltLength = SHGetSpecialFolderLocation(IntPtr.Zero, CSIDL_SYSTEM, idLocation)
        If Not idLocation.Equals(IntPtr.Zero) Then
            lpBuffer = New System.Text.StringBuilder(MAX_PATH)
            ltLength = SHGetPathFromIDList(idLocation, lpBuffer)
            ' The path text has already been copied into lpBuffer, so the PIDL is freed before
            ' returning.
            Marshal.FreeCoTaskMem(idLocation)
            ' Returns directly on success, so the assignment after ExitHandler runs only for the
            ' empty and error cases.
            Return lpBuffer.ToString()
        End If
ExitHandler:
'-----------------------------------------------------------------------
'   後処理
'-----------------------------------------------------------------------
        On Error Resume Next
'   戻り値
    Path_SystemFolder = lpBuffer.ToString
    Exit Function
ErrorHandler:
        ' Continues at ExitHandler, which returns whatever lpBuffer holds at that point.
        Resume ExitHandler
End Function

'----------------------------------------------------------------------------------------------------------------------
'   Path_FolderTypeName
'----------------------------------------------------------------------------------------------------------------------
'[概要]
'   引　数：なし
'   戻り値：フォルダータイプ
'   機　能：
'   備　考：カスタム関数
'----------------------------------------------------------------------------------------------------------------------
    Private Function Path_FolderTypeName() As String
'-----------------------------------------------------------------------
'   フォルダータイプ名
'-----------------------------------------------------------------------
    Static stc_SystemFolderTypeName As String
'-----------------------------------------------------------------------
'   変数
'-----------------------------------------------------------------------
        If stc_SystemFolderTypeName Is Nothing Then
            ' Path_FolderTypeName reads the type name of the system folder once, through the
            ' late-bound Scripting.FileSystemObject, and keeps it in this Static; it serves as
            ' TypeName for every cFolderInfo, whatever folder that record describes. The Static
            ' starts as Nothing, so it is first set to "" to make the Length test below usable. An
            ' empty result leaves it "", and the lookup is tried again on the next call.
            stc_SystemFolderTypeName = ""
        End If
'-----------------------------------------------------------------------
'   フォルダータイプ名取得 (v95.41m 2012/06/08)
'-----------------------------------------------------------------------
        On Error GoTo ErrorHandler
        ' Only while nothing is stored does the COM lookup run; after that every call returns the
        ' stored name.
        If 0 = stc_SystemFolderTypeName.Length() Then
            Dim objFSO = CreateObject("Scripting.FileSystemObject")
            ' getfolder and type are resolved at run time on the COM object, which late binding
            ' allows only with Option Strict Off; any failure in CreateObject or these calls jumps
            ' to ErrorHandler.
            stc_SystemFolderTypeName = objFSO.getfolder(Path_SystemFolder()).type
            ' Drops the reference, since the COM object is needed only for this one read.
            objFSO = Nothing
        End If
ExitHandler:
'-----------------------------------------------------------------------
'   後処理
'-----------------------------------------------------------------------
        On Error Resume Next
'   戻り値
    Path_FolderTypeName = stc_SystemFolderTypeName
    Exit Function
ErrorHandler:
    ' An error returns "" for this call and leaves the Static empty, so the next TypeName read
    ' repeats the lookup.
    Return ""
    Resume ExitHandler
End Function

'----------------------------------------------------------------------------------------------------------------------
'   Path_FileTypeName
'----------------------------------------------------------------------------------------------------------------------
'[概要]
'   引　数：byref strPath       パス
'   戻り値：ファイルに関連付けられているタイプ
'   機　能：
'   備　考：カスタム関数
'[備考]
'   関連API：　SHGetFileInfo()
    '----------------------------------------------------------------------------------------------------------------------
    Private Function Path_FileTypeName(strPath As String) As String
    ' Path_FileTypeName takes the lowercase extension, then answers from f_FileTypeCache, from
    ' SHGetFileInfo, from the registry, or from a built "EXT ファイル" string, in that order. Only
    ' SHGetFileInfo results are stored in the cache, so a registry or built name is looked up
    ' again on every call. A path whose last component has no dot, or any exception, gives "ファイル".
    Dim strExtension As String
    Dim strBuffer As String
    Dim psfi As SHFILEINFO
    Dim ltLength As UInt32
    Dim stp_vntKey As Object
        ' f_FileTypeCache is module-level and created on first use; it then lives for the whole
        ' process and is shared by every cFileInfo. StringDictionary stores its keys in lowercase,
        ' which matches the LCase applied to the extension below.
        If Not f_FileTypeCache Is Nothing Then
        Else
            f_FileTypeCache = New System.Collections.Specialized.StringDictionary()
        End If
'-----------------------------------------------------------------------
'   変数
'-----------------------------------------------------------------------
        strBuffer = ""
'-----------------------------------------------------------------------
'   ファイル名拡張子を取得
'-----------------------------------------------------------------------
        On Error GoTo ErrorHandler
        ' Last "." of the file name; -1 means search from the end. Mid from there keeps the dot:
        ' "Song.WAV " gives ".wav".
        stp_vntKey = InStrRev(strPath, ".", -1, CompareMethod.Text)
        ' A dot before the last backslash belongs to a folder name and is ignored: in
        ' "C:\a.b\readme" the dot is at position 5 and the last backslash at 7, so the path has no
        ' extension.
        If stp_vntKey < InStrRev(strPath, "\", -1, CompareMethod.Text) Then stp_vntKey = 0
        If 0 < stp_vntKey Then
            strExtension = RTrim(LCase(Mid(strPath, stp_vntKey)))

'-----------------------------------------------------------------------
'   キャッシュ登録済み
'-----------------------------------------------------------------------
                If f_FileTypeCache.ContainsKey(strExtension) Then
                    ' A cache hit skips every API and registry call; the stored name came from
                    ' whichever path with this extension was looked up first.
                    strBuffer = f_FileTypeCache.Item(strExtension)
                Else
'-----------------------------------------------------------------------
'   システムより取得
'-----------------------------------------------------------------------
                    ltLength = SHGetFileInfo( _
                            strPath, _
                            0, _
                            psfi, _
                            System.Runtime.InteropServices.Marshal.SizeOf(psfi), _
                            SHGFI_TYPENAME Or SHGFI_USEFILEATTRIBUTES _
                        )
                    '   ※ SHGFI_USEFILEATTRIBUTES を付けないと、実在しないファイルでは戻り値=0となって失敗
                    If 0 <> ltLength Then
                        '   キャッシュ登録
                        f_FileTypeCache.Add(strExtension, psfi.szTypeName)
                        '   戻り値
                        strBuffer = psfi.szTypeName
                    '-----------------------------------------------------------------------
                    '   レジストリより検索（システム取得失敗）
                    '-----------------------------------------------------------------------
                    Else
                        ' Registry fallback: the default value of the HKEY_CLASSES_ROOT extension
                        ' key names a class, and the default value of that class key is the
                        ' display name. Both keys are opened read-only.
                        Dim regkeyBuffer As RegistryKey
                        Dim regkeyClasses As RegistryKey
                        Dim strTypeName As String
                        Dim strUCaseBuffer As String
                        regkeyClasses = Nothing
                        strBuffer = ""
                        'ファイル拡張子に関する設定を取得
                        regkeyClasses = Registry.ClassesRoot.OpenSubKey(strExtension, False)
                        '   ファイルタイプの登録の有無を確認
                        If Not regkeyClasses Is Nothing Then
                            '   ファイルタイプIdを取得
                            strTypeName = regkeyClasses.GetValue("", "")
                            If Not strTypeName Is Nothing Then
                                '   ファイルタイプ名を取得
                                regkeyBuffer = Registry.ClassesRoot.OpenSubKey(strTypeName, False)
                                '   ファイルタイプ名の登録の有無を確認
                                If Not regkeyBuffer Is Nothing Then
                                    ' The class key is closed as soon as its default value has
                                    ' been read.
                                    strBuffer = regkeyBuffer.GetValue("", "")
                                    regkeyBuffer.Close()
                                End If
                            End If
                            ' The extension key is closed whether or not a class name was found
                            ' under it.
                            regkeyClasses.Close()
                        End If
                        '   OSデフォルトの名称
                        If 0 = strBuffer.Length Then
                            ' Built fallback: ".xyz" gives "XYZ", which the next line turns into
                            ' "XYZ ファイル".
                            strUCaseBuffer = UCase(Mid(strExtension, 2))    '   ".abc"から"."を除去
                            ' Trim covers an empty remainder: for a name ending in "." the
                            ' extension is ".", Mid returns "", and the result is just "ファイル".
                            strBuffer = Trim(strUCaseBuffer & " ファイル")
                        End If
                    End If
                End If
        '   ファイルタイプが不明な場合（"ファイル") 2013/02/27
        Else
            ' A file name with no "." gets the generic "ファイル".
            strBuffer = "ファイル"
        End If
' Every branch, including ErrorHandler, arrives here with strBuffer set.
ExitHandler:
'-----------------------------------------------------------------------
'   後処理
'-----------------------------------------------------------------------
        On Error Resume Next
'   戻り値
    Path_FileTypeName = strBuffer
    Exit Function
ErrorHandler:
        ' Any exception gives the same generic name as a file with no extension.
        strBuffer = "ファイル"
        Resume ExitHandler
End Function

'----------------------------------------------------------------------------------------------------------------------
'   PathW
'----------------------------------------------------------------------------------------------------------------------
'[概要]
'   引　数：objPath       パス
'   戻り値：API 用のパス（長いパスには "\\?\" / "\\?\UNC" を付与）
'   機　能：
'   備　考：カスタム関数
    '----------------------------------------------------------------------------------------------------------------------
    Private Function PathW(ByVal objPath As Object) As String
    ' PathW prepares a path for the Win32 calls above. It trims the path, strips one pair of
    ' enclosing double or single quotes and, for long paths, adds the extended-length prefix. The
    ' argument is converted with ToString, so any object that prints as a path is accepted.
    Dim strPath As String
    Dim intByteCount As Integer
        strPath = Trim(objPath.ToString())
        '   引用符を除去
        If strPath Like """*""" OrElse strPath Like "'*'" Then
            ' Removes only the first and last characters, so C:\a b wrapped in double quotes
            ' becomes C:\a b.
            strPath = Mid(strPath, 2, strPath.Length - 2)
        End If
        ' GetByteCount counts double-byte characters as two bytes, so 130 Japanese characters (260
        ' bytes) already count as a long path.
        intByteCount = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strPath)
        ' Paths under 260 bytes get only the trimming and unquoting above and are never prefixed.
        If intByteCount >= MAX_PATH Then
            '   ドライブ指定のパス
            If strPath Like "[a-zA-Z]:\*" Then
                ' The pattern requires a drive letter, a colon and a backslash, so "C:\long\..."
                ' becomes "\\?\C:\long\..." while relative paths stay as they are.
                strPath = "\\?\" & strPath
            '   UNC パス
            ElseIf strPath Like "\\?*\?*" Then
                ' Mid from 2 drops one leading backslash, so "\\srv\share\x" becomes "\\?\UNC" &
                ' "\srv\share\x" = "\\?\UNC\srv\share\x". In Like each "?" matches exactly one
                ' character, so the pattern needs a non-empty server name and share name. Paths
                ' matching neither form are returned without a prefix.
                strPath = "\\?\UNC" & Mid(strPath, 2)
            End If
        End If
        Return strPath
    End Function

'----------------------------------------------------------------------------------------------------------------------
'   cFileScan   ファイル検索
'----------------------------------------------------------------------------------------------------------------------
    Public Class cFileScan
        Implements System.Collections.IComparer

        ''' <summary>
        ''' cFileScan holds the results of one or more Scan calls: top-level matches go into Folders
        ''' and Files, and with the default wildcard each folder's contents are nested in that
        ''' cFolderInfo's own lists. It implements IComparer to order cFileInfo records by Path, and
        ''' keeps an error code and message in p_Err and p_Error. FindFirstFile returns
        ''' INVALID_HANDLE_VALUE when nothing matches or the folder cannot be opened.
        ''' </summary>
        Private Const INVALID_HANDLE_VALUE As Integer = -1

        Private p_FolderCount As Integer
        Private p_FileCount As Integer
        ''' <summary>
        ''' When True, the default set by New and Clear, Scan_Run recurses into every subfolder it
        ''' meets, whether or not the folder name matches the wildcard.
        ''' </summary>
        Private p_IsSubFolderScan As Boolean
        ''' <summary>
        ''' Error code exposed by FileScanErr: 0 means no error, Scan_Run sets 800 when the local
        ''' time offset cannot be read, and ErrorDisplay maps each code to text.
        ''' </summary>
        Private p_Err As Short
        Private p_Error As String
        ''' <summary>
        ''' Top-level result lists, handed out directly by Folders and Files; Scan appends to them
        ''' and only Clear empties them.
        ''' </summary>
        Private p_Folders As List(Of cFolderInfo)
        Private p_Files As List(Of cFileInfo)

        '   API 宣言
        <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)>
            Private Shared Function FindFirstFile( _
                    <MarshalAs(UnmanagedType.LPTStr)> _
                        ByVal fileName As String, _
                    ByRef findFileData As WIN32_FIND_DATA _
                    ) As IntPtr
            End Function
        ''' <summary>
        ''' FindFirstFile and FindNextFile fill one WIN32_FIND_DATA per entry, and FindNextFile
        ''' returns 0 when the listing is exhausted; the handle from FindFirstFile is released with
        ''' FindClose in Scan_Run's ExitHandler.
        ''' </summary>
        <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)>
            Private Shared Function FindNextFile( _
                    ByVal hFindFile As IntPtr, _
                    ByRef lpFindFileData As WIN32_FIND_DATA _
                    ) As Integer
            End Function
        <DllImport("kernel32", ExactSpelling:=True, SetLastError:=True)>
            Private Shared Function FindClose( _
                    ByVal hFindFile As IntPtr _
                    ) As Integer
            End Function
        ''' <summary>
        ''' A FILETIME is a 64-bit count of 100-nanosecond intervals since 1601-01-01 UTC, so both
        ''' arguments are passed as UInt64; Scan_Run calls this once with zero to obtain the local
        ''' offset.
        ''' </summary>
        <DllImport("kernel32", ExactSpelling:=True, SetLastError:=True)>
            Private Shared Function FileTimeToLocalFileTime( _
                    ByRef lpFileTime As UInt64, _
                    ByRef lpLocalFileTime As UInt64 _
                    ) As Integer
            End Function
        ''' <summary>
        ''' Disable saves the current WOW64 file-system redirection state in OldValue and Revert
        ''' restores it from that value; Scan_Run brackets only FindFirstFile with this pair.
        ''' </summary>
        <DllImport("kernel32", ExactSpelling:=True, SetLastError:=True)>
            Private Shared Function Wow64DisableWow64FsRedirection( _
                    ByRef OldValue As IntPtr _
                    ) As Integer
            End Function
        <DllImport("kernel32", ExactSpelling:=True, SetLastError:=True)>
            Private Shared Function Wow64RevertWow64FsRedirection( _
                    ByVal OldValue As IntPtr _
                    ) As Integer
            End Function
        ''' <summary>
        ''' Scan_Run looks this export up by name with GetProcAddress, and whether kernel32 provides
        ''' it decides stc_OSBit.
        ''' </summary>
        <DllImport("kernel32", ExactSpelling:=True, SetLastError:=True)>
            Private Shared Function Wow64EnableWow64FsRedirection( _
                    ByVal Wow64FsEnableRedirection As Integer _
                    ) As Integer
            End Function
        <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)>
            Private Shared Function GetSystemWow64Directory( _
                    <MarshalAs(UnmanagedType.LPTStr)> _
                        ByVal lpBuffer As StringBuilder, _
                    ByVal uSize As UInt32 _
                    ) As UInt32
            End Function
        ''' <summary>
        ''' Returns the handle of a module already loaded in the process, used here only to feed
        ''' GetProcAddress.
        ''' </summary>
        <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)>
            Private Shared Function GetModuleHandle( _
                    <MarshalAs(UnmanagedType.LPTStr)> _
                        ByVal lpModuleName As String _
                    ) As IntPtr
            End Function
        ''' <summary>
        ''' lpProcName is marshalled as LPStr because export names are single-byte strings.
        ''' </summary>
        <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)>
            Private Shared Function GetProcAddress( _
                    ByVal hModule As IntPtr, _
                    <MarshalAs(UnmanagedType.LPStr)> _
                        ByVal lpProcName As String _
                    ) As IntPtr
            End Function

        '   検索データ
        <StructLayout(LayoutKind.Sequential, Pack:=4, CharSet:=CharSet.Auto)>
            Private Structure WIN32_FIND_DATA
                ''' <summary>
                ''' Mirrors the native WIN32_FIND_DATA: each FILETIME pair of DWORDs is read as one
                ''' UInt64, and Pack 4 keeps the first of them at offset 4, right after the
                ''' attributes, as in the native layout. The size comes as separate high and low
                ''' halves, high first, and Scan_Run recombines them.
                ''' </summary>
                Public dwFileAttributes As UInt32
                Public ftCreationTime As UInt64
                Public ftLastAccessTime As UInt64
                Public ftLastWriteTime As UInt64
                Public nFileSizeHigh As UInt32
                Public nFileSizeLow As UInt32
                Public dwReserved0 As UInt32
                Public dwReserved1 As UInt32
                ''' <summary>
                ''' Fixed lengths as in the native structure: MAX_PATH characters for the long name
                ''' and 14 for the 8.3 name.
                ''' </summary>
                <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)>
                    Public cFileName As String
                <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=14)>
                    Public cAlternate As String
            End Structure

        '-----------------------------------------------------------------------
        '   プロパティ
        '-----------------------------------------------------------------------
        Public ReadOnly Property Folders As List(Of cFolderInfo)
            Get
                ' Returns the live list rather than a copy; FoldersSort reorders it in place and
                ' Clear empties it.
                Return p_Folders
            End Get
        End Property

        Public ReadOnly Property Files As List(Of cFileInfo)
            Get
                Return p_Files
            End Get
        End Property

        ''' <summary>
        ''' Must be set before Scan, because Scan_Run reads it at every folder during the walk.
        ''' </summary>
        Public Property IsSubFolderScan As Boolean
            Get
                Return p_IsSubFolderScan
            End Get
            Set(ByVal value As Boolean)
                p_IsSubFolderScan = value
            End Set
        End Property

        ''' <summary>
        ''' 0 after New or Clear, and 800 after a failed time-offset lookup in Scan_Run.
        ''' </summary>
        Public ReadOnly Property FileScanErr As Short
            Get
                Return p_Err
            End Get
        End Property

        ''' <summary>
        ''' Builds the message lazily: a non-zero code with no message runs ErrorDisplay, which for
        ''' codes 100–108 and 900–999 also raises an error to whoever reads this property, while
        ''' code 800 only produces the text.
        ''' </summary>
        Public ReadOnly Property FileScanError As String
            Get
                If p_Err = 0 Then
                    p_Error = ""
                ElseIf Len(p_Error) = 0 Then
                    ErrorDisplay()
                End If
                Return p_Error
            End Get
        End Property

        '-----------------------------------------------------------------------
        '   コンストラクター
        '-----------------------------------------------------------------------
        Public Sub New()
            ' Starts with empty lists and subfolder scanning on; the ErrorDisplay call at exit
            ' sees p_Err = 0 and returns without raising.
            On Error GoTo ErrorHandler
            p_Err = 0
            p_Error = ""
            p_Folders = New List(Of cFolderInfo)()
            p_Files = New List(Of cFileInfo)()
            p_IsSubFolderScan = True
ExitHandler:
            On Error Resume Next
            ErrorDisplay()
            Exit Sub
ErrorHandler:
            Resume ExitHandler
        End Sub

        '-----------------------------------------------------------------------
        '   クリア
        '-----------------------------------------------------------------------
        Public Sub Clear()
        ' Clear resets each folder record, which in turn clears its nested lists, and each file
        ' record before emptying the lists, so records still referenced elsewhere become blank
        ' too. Subfolder scanning goes back to True.
        Dim cFile As cFileInfo
        Dim cFolder As cFolderInfo
        Dim intIndex As Integer
            On Error GoTo ErrorHandler
            p_Err = 0
            p_Error = ""
            For Each cFolder In p_Folders
                cFolder.Clear()
            Next
            ' The loop bound is read once when the loop starts, so removing item 0 that many times
            ' empties the list; 3 items mean three RemoveAt(0) calls.
            For intIndex = 0 To p_Folders.Count - 1
                p_Folders.RemoveAt(0)
            Next
            For Each cFile In p_Files
                cFile.Clear()
            Next
            For intIndex = 0 To p_Files.Count - 1
                p_Files.RemoveAt(0)
            Next
            p_IsSubFolderScan = True
ExitHandler:
            On Error Resume Next
            Exit Sub
ErrorHandler:
            Resume ExitHandler
        End Sub

        '-----------------------------------------------------------------------
        '   エラー表示
        '-----------------------------------------------------------------------
        Private Function ErrorDisplay() As Object
            ' ErrorDisplay fills p_Error from the code, then raises for the validation codes
            ' 100–108 and for 900–999; other codes such as 200 and 800 only set the message. The
            ' raised number is vbObjectError plus the code, with "cFileScan" as the source. It
            ' returns False only for code 0, and True otherwise when it does not raise.
            Select Case p_Err
                Case 0
                    Return False
                Case 100
                    p_Error = "値を設定して下さい。"
                Case 101
                    p_Error = "0以上の値を設定してください。"
                Case 102
                    p_Error = "1以上の値を設定してください。"
                Case 103
                    p_Error = "0以上32,767以下の値を設定してください。"
                Case 104
                    p_Error = "1以上32,767以下の値を設定してください。"
                Case 105
                    p_Error = "0以上2,147,483,647以下の値を設定してください。"
                Case 106
                    p_Error = "1以上2,147,483,647以下の値を設定してください。"
                Case 107
                    p_Error = "0以上4,294,967,295以下の値を設定してください。"
                Case 108
                    p_Error = "1以上4,294,967,295以下の値を設定してください。"
                Case 200
                    p_Error = "に失敗しました。"
                Case 800
                    p_Error = "ローカルファイル日時誤差取得に失敗しました。"
            End Select
            Select Case p_Err
                Case 100 To 108
                    Err.Raise(vbObjectError + p_Err, "cFileScan", p_Error, "", 0)
                Case 900 To 999
                    Err.Raise(vbObjectError + p_Err, "cFileScan", p_Error, "", 0)
            End Select
            Return True
        End Function

        '-----------------------------------------------------------------------
        '   検索
        '-----------------------------------------------------------------------
        Public Function Scan(ByVal strPath As String, Optional ByVal strWildCard As String = "*") As Long
        ' Scan returns the number of folders and files whose names matched strWildCard across the
        ' whole walk, or -1 on any failure. Results are appended to Folders and Files, so two
        ' scans without Clear leave both sets in the lists. The wildcard uses VB Like syntax and
        ' is applied to bare names; the API itself is always asked for "*".
        Dim lngResult As Long = 0
            On Error GoTo ErrorHandler
            ' Expands 8.3 names and uppercases the drive letter, so stored paths start in long
            ' form, e.g. "c:\LONGNA~1" gives "C:\LongName" when such a folder exists.
            strPath = Path_LongFileName(strPath)
            lngResult = Scan_Run(p_Folders, p_Files, 0, strPath, strWildCard)
ExitHandler:
            On Error Resume Next
            Scan = lngResult
            Exit Function
ErrorHandler:
            lngResult = -1
            Resume ExitHandler
        End Function

        ''' <summary>
        ''' Scan_Run lists one folder with a "*" pattern, filters names with Like against
        ''' strWildCard, and recurses. With the default "*" every folder matches, so each
        ''' subfolder's contents go into that cFolderInfo's own lists and the result is a tree; with
        ''' any other wildcard, matches from all levels are added flat to the caller's lists, and
        ''' sotLevel records the depth, 0 for entries of the start folder. It returns the matches
        ''' found here plus those from recursion, or -1 to abort the whole walk.
        ''' </summary>
        Private Function Scan_Run(ByRef cFolders As List(Of cFolderInfo), ByRef cFiles As List(Of cFileInfo), ByVal sotLevel As Short, ByVal strPath As String, Optional ByVal strWildCard As String = "*") As Long
        '   システムフォルダー / ファイル日時の基準 / OS ビット数
        Static stc_SystemFolder As String
        ' Static locals in an instance method keep one value per cFileScan object, so the OS
        ' check, the system folder path and the time base are worked out on the first call and
        ' reused by every recursion and later Scan.
        Static stc_FileTimeBase As DateTime
        Static stc_OSBit As Short
        Dim hFind As IntPtr
        Dim ulnLocalFileTime As UInt64
        Dim ptrOldValue As IntPtr
        Dim cFolder As cFolderInfo
        Dim intResult As Integer
        Dim lngResult As Long = 0
        Dim lngCount As Long = 0
        Dim strFindPath As String
        Dim strSubPath As String
        Dim findData As WIN32_FIND_DATA
            On Error GoTo ErrorHandler
            '   OS ビット数を判定
            If stc_OSBit = 0 Then
                Dim ptrProc As IntPtr = GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection")
                ' A zero address for the export gives 32; any other address gives 64.
                If ptrProc = IntPtr.Zero Then
                    stc_OSBit = 32
                Else
                    stc_OSBit = 64
                End If
                ' The trailing backslash means the later InStr matches only patterns inside the
                ' system folder, such as "C:\Windows\System32\*", and not a sibling such as
                ' "C:\Windows\System32x\*".
                stc_SystemFolder = Path_SystemFolder() & "\"
            End If
            '   ファイル日時の基準（ローカル時刻）
            If stc_FileTimeBase = DateTime.MinValue Then
                Dim ulnFileTime As UInt64 = 0
                ' Converting a zero FILETIME yields the local offset itself, in 100-ns units: at
                ' UTC+9 that is 9 × 36,000,000,000 = 324,000,000,000.
                intResult = FileTimeToLocalFileTime(ulnFileTime, ulnLocalFileTime)
                If intResult = 0 Then
                    ' ErrorDisplay does not raise for code 800, so the caller sees the -1 count
                    ' and can read the text from FileScanError; stc_FileTimeBase stays MinValue,
                    ' so the next call tries again.
                    p_Err = 800
                    lngCount = -1
                    GoTo ExitHandler
                End If
                ' MinValue plus 1600 years is 1601-01-01. Adding ticks \ 10000 as milliseconds
                ' gives the local epoch, for example 1601-01-01 09:00 at UTC+9. Times keep
                ' millisecond precision only. West of UTC the offset is negative, so the bits are read
                ' as a signed value.
                stc_FileTimeBase = stc_FileTimeBase.AddYears(1600).AddMilliseconds(BitConverter.ToInt64(BitConverter.GetBytes(ulnLocalFileTime), 0) \ 10000)
            End If
            findData = New WIN32_FIND_DATA()
            findData.dwFileAttributes = FILE_ATTRIBUTE_READONLY Or FILE_ATTRIBUTE_HIDDEN Or FILE_ATTRIBUTE_SYSTEM Or FILE_ATTRIBUTE_DIRECTORY Or FILE_ATTRIBUTE_ARCHIVE Or FILE_ATTRIBUTE_NORMAL
            '   引用符を除去
            If strPath Like """*""" OrElse strPath Like "'*'" Then
                ' Strips one pair of enclosing quotes so that the search pattern is a bare path.
                strFindPath = Mid(strPath, 2, strPath.Length - 2)
            Else
                strFindPath = strPath
            End If
            ' "C:\" becomes "C:\*" and "C:\Data" becomes "C:\Data\*"; the API always lists
            ' everything, and the wildcard is applied afterwards with Like.
            If Right(strFindPath, 1) = "\" Then
                strFindPath &= "*"
            Else
                strFindPath &= "\*"
            End If
            '   64bit OS のシステムフォルダーはリダイレクトを無効にして検索
            If stc_OSBit = 64 AndAlso InStr(strFindPath, stc_SystemFolder, CompareMethod.Text) <> 0 Then
                Wow64DisableWow64FsRedirection(ptrOldValue)
                hFind = FindFirstFile(PathW(strFindPath), findData)
                Wow64RevertWow64FsRedirection(ptrOldValue)
            Else
                hFind = FindFirstFile(PathW(strFindPath), findData)
            End If
            ' The handle is compared with -1; when nothing is found or the folder cannot be
            ' opened, the loop is skipped and the count stays 0.
            If hFind.ToInt32() <> INVALID_HANDLE_VALUE Then
                Do
                    ' An empty name is skipped, and "." and ".." are skipped so the walk never
                    ' re-enters the current or parent folder.
                    Select Case findData.cFileName
                        Case ""
                        Case ".", ".."
                        Case Else
                            ' Left drops the trailing "*" of the pattern, so "C:\Data\*" plus
                            ' "Sub" gives "C:\Data\Sub", the path used for recursion.
                            strSubPath = Left(strFindPath, strFindPath.Length - 1) & findData.cFileName
                            '   フォルダー
                            If (findData.dwFileAttributes And FILE_ATTRIBUTE_DIRECTORY) <> 0 Then
                                cFolder = Nothing
                                If findData.cFileName Like strWildCard Then
                                    ' Times are local: the 100-ns count is divided by 10,000 to
                                    ' get milliseconds and added to the local 1601 base, so
                                    ' 864,000,000,000 (one day) adds 86,400,000 ms. The record
                                    ' gets strPath, the folder being listed, as its parent path,
                                    ' plus the raw attribute bits, which cFolderInfo decodes.
                                    cFolder = New cFolderInfo(strPath, findData.cFileName, stc_FileTimeBase.AddMilliseconds(CLng(findData.ftCreationTime) \ 10000), findData.dwFileAttributes, sotLevel)
                                    lngCount += 1
                                    cFolders.Add(cFolder)
                                End If
                                '   サブフォルダー検索
                                If p_IsSubFolderScan Then
                                    ' Recursion runs for every folder, matching or not, so "*.txt"
                                    ' still finds text files below folders whose names do not
                                    ' match. With "*" the folder matched above, so cFolder is set
                                    ' and its own lists receive the subfolder's contents.
                                    If strWildCard = "*" Then
                                        lngResult = Scan_Run(cFolder.Folders, cFolder.Files, CShort(sotLevel + 1), strSubPath, strWildCard)
                                    Else
                                        strSubPath = Left(strFindPath, strFindPath.Length - 1) & findData.cFileName
                                        ' Any wildcard other than "*" passes the caller's lists
                                        ' on, so matches from every depth end up in Scan's
                                        ' top-level Folders and Files, told apart only by Level
                                        ' and Path.
                                        lngResult = Scan_Run(cFolders, cFiles, CShort(sotLevel + 1), strSubPath, strWildCard)
                                    End If
                                    ' A -1 from any level stops this listing and passes -1 upward;
                                    ' ExitHandler still closes this level's find handle.
                                    If lngResult = -1 Then
                                        lngCount = -1
                                        Exit Do
                                    End If
                                    ' Adds the subtree's match count, so the total covers every
                                    ' matching folder and file at all depths.
                                    lngCount += lngResult
                                End If
                            '   ファイル
                            ElseIf findData.cFileName Like strWildCard Then
                                lngCount += 1
                                ' The size joins the two 32-bit halves: high 1 and low 5 give 1 ×
                                ' 4,294,967,296 + 5 = 4,294,967,301 bytes. All three times use the
                                ' same local base as the folder records.
                                cFiles.Add(New cFileInfo(strPath, _
                                                         findData.cFileName, _
                                                         stc_FileTimeBase.AddMilliseconds(CLng(findData.ftCreationTime) \ 10000), _
                                                         stc_FileTimeBase.AddMilliseconds(CLng(findData.ftLastAccessTime) \ 10000), _
                                                         stc_FileTimeBase.AddMilliseconds(CLng(findData.ftLastWriteTime) \ 10000), _
                                                         findData.dwFileAttributes, _
                                                         CLng(findData.nFileSizeHigh) * 4294967296L + CLng(findData.nFileSizeLow), _
                                                         sotLevel))
                            End If
                    End Select
                Loop While FindNextFile(hFind, findData) <> 0
            End If
' Every exit, including the error path and the jump for code 800, passes here, so the find handle
' is closed once and the count is returned.
ExitHandler:
            On Error Resume Next
            If Not hFind.Equals(IntPtr.Zero) Then
                FindClose(hFind)
                hFind = IntPtr.Zero
            End If
            Scan_Run = lngCount
            Exit Function
ErrorHandler:
            ' An exception at any depth gives -1, which the calling level treats as an abort.
            sotLevel = 0
            lngCount = -1
            Resume ExitHandler
        End Function

        '-----------------------------------------------------------------------
        '   比較（パス順）
        '-----------------------------------------------------------------------
        Private Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' Compare orders cFileInfo records by full Path with String.Compare, which is
        ' culture-sensitive and case-sensitive; FilesSort uses it through a Comparison delegate.
        Dim cFileX As cFileInfo = CType(x, cFileInfo)
        Dim cFileY As cFileInfo = CType(y, cFileInfo)
            On Error GoTo ErrorHandler
            ' If the comparison throws, ErrorHandler exits without assigning a result, so the
            ' function returns 0 and the pair counts as equal.
            Return String.Compare(cFileX.Path, cFileY.Path)
ExitHandler:
            On Error Resume Next
            Exit Function
ErrorHandler:
            Resume ExitHandler
        End Function

        ''' <summary>
        ''' FoldersSort reorders only the top-level Folders list in place; the lists nested in each
        ''' cFolderInfo keep their enumeration order, and any error is swallowed.
        ''' </summary>
        Public Sub FoldersSort()
            On Error GoTo ErrorHandler
            ' The same order as Compare, by full path.
            Folders.Sort(Function(x, y) String.Compare(x.Path, y.Path))
ExitHandler:
            On Error Resume Next
            Exit Sub
ErrorHandler:
            Resume ExitHandler
        End Sub

        ''' <summary>
        ''' FilesSort does the same for the top-level Files list; nested file lists are left
        ''' unsorted.
        ''' </summary>
        Public Sub FilesSort()
            On Error GoTo ErrorHandler
            Files.Sort(New Comparison(Of cFileInfo)(AddressOf Compare))
ExitHandler:
            On Error Resume Next
            Exit Sub
ErrorHandler:
            Resume ExitHandler
        End Sub
    End Class

'----------------------------------------------------------------------------------------------------------------------
'   cFolderInfo   フォルダー情報
'----------------------------------------------------------------------------------------------------------------------
    Public Class cFolderInfo
        ''' <summary>
        ''' cFolderInfo records one folder entry found by Scan_Run. The constructor joins parent and
        ''' name into Path and turns the attribute bits into Boolean fields once; Scan_Run fills the
        ''' child lists only when the default "*" wildcard is used. ShortPath and TypeName are
        ''' worked out again on each read.
        ''' </summary>
        Private p_Path As String
        Private p_FileName As String
        Private p_Level As Integer
        Private p_CreationTime As DateTime
        Private p_IsArchive As Boolean
        Private p_IsCompressed As Boolean
        Private p_IsHidden As Boolean
        Private p_IsNormal As Boolean
        Private p_IsReadonly As Boolean
        Private p_IsSystem As Boolean
        Private p_IsTemporary As Boolean
        ''' <summary>
        ''' True only when the record was built with an empty parent path, in which case Path is the
        ''' bare name.
        ''' </summary>
        Private p_IsRoot As Boolean
        Private p_Err As Short
        Private p_Error As String
        ''' <summary>
        ''' Filled by recursive Scan_Run calls, which receive these lists directly.
        ''' </summary>
        Private p_Folders As List(Of cFolderInfo)
        Private p_Files As List(Of cFileInfo)

        '-----------------------------------------------------------------------
        '   プロパティ
        '-----------------------------------------------------------------------
        Public ReadOnly Property Path As String
            Get
                Return p_Path
            End Get
        End Property

        ''' <summary>
        ''' Calls GetShortPathName through Path_ShortFileName on every read; a path the API cannot
        ''' resolve is returned as stored.
        ''' </summary>
        Public ReadOnly Property ShortPath As String
            Get
                Return Path_ShortFileName(p_Path)
            End Get
        End Property

        Public ReadOnly Property FileName As String
            Get
                Return p_FileName
            End Get
        End Property

        ''' <summary>
        ''' Depth is stored as Integer and returned as Short; Scan_Run passes only Short values, so
        ''' the conversion keeps them unchanged.
        ''' </summary>
        Public ReadOnly Property Level As Short
            Get
                Return CShort(p_Level)
            End Get
        End Property

        Public ReadOnly Property CreationTime As DateTime
            Get
                Return p_CreationTime
            End Get
        End Property

        Public ReadOnly Property IsArchive As Boolean
            Get
                Return p_IsArchive
            End Get
        End Property

        Public ReadOnly Property IsCompressed As Boolean
            Get
                Return p_IsCompressed
            End Get
        End Property

        Public ReadOnly Property IsHidden As Boolean
            Get
                Return p_IsHidden
            End Get
        End Property

        Public ReadOnly Property IsNormal As Boolean
            Get
                Return p_IsNormal
            End Get
        End Property

        Public ReadOnly Property IsReadonly As Boolean
            Get
                Return p_IsReadonly
            End Get
        End Property

        Public ReadOnly Property IsSystem As Boolean
            Get
                Return p_IsSystem
            End Get
        End Property

        Public ReadOnly Property IsTemporary As Boolean
            Get
                Return p_IsTemporary
            End Get
        End Property

        Public ReadOnly Property IsRoot As Boolean
            Get
                Return p_IsRoot
            End Get
        End Property

        ''' <summary>
        ''' Returns the cached type name of the system folder, the same string for every
        ''' cFolderInfo, not one specific to this folder.
        ''' </summary>
        Public ReadOnly Property TypeName As String
            Get
                Return Path_FolderTypeName()
            End Get
        End Property

        Public ReadOnly Property Folders As List(Of cFolderInfo)
            Get
                Return p_Folders
            End Get
        End Property

        Public ReadOnly Property Files As List(Of cFileInfo)
            Get
                Return p_Files
            End Get
        End Property

        Public ReadOnly Property FileInfoErr As Short
            Get
                Return p_Err
            End Get
        End Property

        ''' <summary>
        ''' Builds the message lazily, as in cFileScan; every assignment to p_Err in this class sets
        ''' 0, so this returns "".
        ''' </summary>
        Public ReadOnly Property FileInfoError As String
            Get
                If p_Err = 0 Then
                    p_Error = ""
                ElseIf Len(p_Error) = 0 Then
                    ErrorDisplay()
                End If
                Return p_Error
            End Get
        End Property

        '-----------------------------------------------------------------------
        '   コンストラクター
        '-----------------------------------------------------------------------
        Public Sub New(ByVal strPath As String, ByVal strFileName As String, ByVal datCreationTime As DateTime, ByVal uinFileAttributes As UInt32, ByVal sotLevel As Short)
            On Error GoTo ErrorHandler
            ' An empty parent makes the name itself the path and marks the record as root.
            ' Otherwise one backslash is inserted unless the parent already ends in one: "C:\" +
            ' "Data" gives "C:\Data", and "C:\Data" + "Sub" gives "C:\Data\Sub".
            If Len(strPath) = 0 Then
                p_Path = strFileName
                p_IsRoot = True
            Else
                If Right(strPath, 1) = "\" Then
                    p_Path = strPath & strFileName
                Else
                    p_Path = strPath & "\" & strFileName
                End If
                p_IsRoot = False
            End If
            p_FileName = strFileName
            p_CreationTime = datCreationTime
            ' Each flag tests one bit, so attributes &H12 set IsHidden, while the directory bit
            ' has no property of its own here.
            p_IsArchive = (uinFileAttributes And FILE_ATTRIBUTE_ARCHIVE) <> 0
            p_IsCompressed = (uinFileAttributes And FILE_ATTRIBUTE_COMPRESSED) <> 0
            p_IsHidden = (uinFileAttributes And FILE_ATTRIBUTE_HIDDEN) <> 0
            p_IsNormal = (uinFileAttributes And FILE_ATTRIBUTE_NORMAL) <> 0
            p_IsReadonly = (uinFileAttributes And FILE_ATTRIBUTE_READONLY) <> 0
            p_IsSystem = (uinFileAttributes And FILE_ATTRIBUTE_SYSTEM) <> 0
            p_IsTemporary = (uinFileAttributes And FILE_ATTRIBUTE_TEMPORARY) <> 0
            p_Level = sotLevel
            p_Err = 0
            p_Error = ""
            ' Each record gets its own lists, so no two folders share children.
            p_Folders = New List(Of cFolderInfo)()
            p_Files = New List(Of cFileInfo)()
ExitHandler:
            On Error Resume Next
            ErrorDisplay()
            Exit Sub
ErrorHandler:
            Resume ExitHandler
        End Sub

        '-----------------------------------------------------------------------
        '   クリア
        '-----------------------------------------------------------------------
        Public Sub Clear()
        Dim cFile As cFileInfo
        Dim cFolder As cFolderInfo
        Dim intIndex As Integer
            On Error GoTo ErrorHandler
            ' Clear blanks every field, sets CreationTime back to DateTime.MinValue through
            ' Nothing, and recursively clears and empties the child lists; the object stays usable
            ' but describes nothing.
            p_Path = ""
            p_FileName = ""
            p_Level = 0
            p_CreationTime = Nothing
            p_IsArchive = False
            p_IsCompressed = False
            p_IsHidden = False
            p_IsNormal = False
            p_IsReadonly = False
            p_IsSystem = False
            p_IsTemporary = False
            p_IsRoot = False
            p_Err = 0
            p_Error = ""
            For Each cFolder In p_Folders
                cFolder.Clear()
            Next
            ' Same one-pass removal as in cFileScan.Clear: the loop bound is read once, before any
            ' item is removed.
            For intIndex = 0 To p_Folders.Count - 1
                p_Folders.RemoveAt(0)
            Next
            For Each cFile In p_Files
                cFile.Clear()
            Next
            For intIndex = 0 To p_Files.Count - 1
                p_Files.RemoveAt(0)
            Next
ExitHandler:
            On Error Resume Next
            Exit Sub
ErrorHandler:
            Resume ExitHandler
        End Sub

        '-----------------------------------------------------------------------
        '   エラー表示
        '-----------------------------------------------------------------------
        Private Function ErrorDisplay() As Object
            ' ErrorDisplay uses the same code table as cFileScan's, except for the code-200 text
            ' and the "cFolderInfo" error source, and raises for 100–108 and 900–999.
            Select Case p_Err
                Case 0
                    Return False
                Case 100
                    p_Error = "値を設定して下さい。"
                Case 101
                    p_Error = "0以上の値を設定してください。"
                Case 102
                    p_Error = "1以上の値を設定してください。"
                Case 103
                    p_Error = "0以上32,767以下の値を設定してください。"
                Case 104
                    p_Error = "1以上32,767以下の値を設定してください。"
                Case 105
                    p_Error = "0以上2,147,483,647以下の値を設定してください。"
                Case 106
                    p_Error = "1以上2,147,483,647以下の値を設定してください。"
                Case 107
                    p_Error = "0以上4,294,967,295以下の値を設定してください。"
                Case 108
                    p_Error = "1以上4,294,967,295以下の値を設定してください。"
                Case 200
                    p_Error = "失敗しました。"
            End Select
            Select Case p_Err
                Case 100 To 108
                    Err.Raise(vbObjectError + p_Err, "cFolderInfo", p_Error, "", 0)
                Case 900 To 999
                    Err.Raise(vbObjectError + p_Err, "cFolderInfo", p_Error, "", 0)
            End Select
            Return True
        End Function
    End Class

'----------------------------------------------------------------------------------------------------------------------
'   cFileInfo   ファイル情報
'----------------------------------------------------------------------------------------------------------------------
    Public Class cFileInfo
        ''' <summary>
        ''' cFileInfo records one file entry from Scan_Run: its joined Path, three local times,
        ''' 64-bit size and decoded attribute flags. It has no child lists, and its Clear resets
        ''' only its own fields.
        ''' </summary>
        Private p_Path As String
        Private p_FileName As String
        Private p_Level As Integer
        Private p_CreationTime As DateTime
        Private p_LastAccessTime As DateTime
        Private p_LastWriteTime As DateTime
        Private p_Size As Long
        Private p_IsArchive As Boolean
        Private p_IsCompressed As Boolean
        Private p_IsHidden As Boolean
        Private p_IsNormal As Boolean
        Private p_IsReadonly As Boolean
        Private p_IsSystem As Boolean
        Private p_IsTemporary As Boolean
        Private p_IsRoot As Boolean
        Private p_Err As Short
        Private p_Error As String

        '-----------------------------------------------------------------------
        '   プロパティ
        '-----------------------------------------------------------------------
        Public ReadOnly Property Path As String
            Get
                Return p_Path
            End Get
        End Property

        ''' <summary>
        ''' Resolved through GetShortPathName on each read.
        ''' </summary>
        Public ReadOnly Property ShortPath As String
            Get
                Return Path_ShortFileName(p_Path)
            End Get
        End Property

        Public ReadOnly Property FileName As String
            Get
                Return p_FileName
            End Get
        End Property

        Public ReadOnly Property Level As Short
            Get
                Return CShort(p_Level)
            End Get
        End Property

        Public ReadOnly Property CreationTime As DateTime
            Get
                Return p_CreationTime
            End Get
        End Property

        Public ReadOnly Property LastAccessTime As DateTime
            Get
                Return p_LastAccessTime
            End Get
        End Property

        Public ReadOnly Property LastWriteTime As DateTime
            Get
                Return p_LastWriteTime
            End Get
        End Property

        ''' <summary>
        ''' Byte count built by Scan_Run from the high and low 32-bit halves.
        ''' </summary>
        Public ReadOnly Property Size As Long
            Get
                Return p_Size
            End Get
        End Property

        Public ReadOnly Property IsArchive As Boolean
            Get
                Return p_IsArchive
            End Get
        End Property

        Public ReadOnly Property IsCompressed As Boolean
            Get
                Return p_IsCompressed
            End Get
        End Property

        Public ReadOnly Property IsHidden As Boolean
            Get
                Return p_IsHidden
            End Get
        End Property

        Public ReadOnly Property IsNormal As Boolean
            Get
                Return p_IsNormal
            End Get
        End Property

        Public ReadOnly Property IsReadonly As Boolean
            Get
                Return p_IsReadonly
            End Get
        End Property

        Public ReadOnly Property IsSystem As Boolean
            Get
                Return p_IsSystem
            End Get
        End Property

        Public ReadOnly Property IsTemporary As Boolean
            Get
                Return p_IsTemporary
            End Get
        End Property

        Public ReadOnly Property IsRoot As Boolean
            Get
                Return p_IsRoot
            End Get
        End Property

        ''' <summary>
        ''' Looked up by extension through the module cache, so all files with the same extension
        ''' share one type name, and a file with no extension gives "ファイル".
        ''' </summary>
        Public ReadOnly Property TypeName As String
            Get
                Return Path_FileTypeName(p_Path)
            End Get
        End Property

        Public ReadOnly Property FileInfoErr As Short
            Get
                Return p_Err
            End Get
        End Property

        ''' <summary>
        ''' As in cFolderInfo, p_Err is only ever set to 0 in this class, so the message is "".
        ''' </summary>
        Public ReadOnly Property FileInfoError As String
            Get
                If p_Err = 0 Then
                    p_Error = ""
                ElseIf Len(p_Error) = 0 Then
                    ErrorDisplay()
                End If
                Return p_Error
            End Get
        End Property

        '-----------------------------------------------------------------------
        '   コンストラクター
        '-----------------------------------------------------------------------
        Public Sub New(ByVal strPath As String, ByVal strFileName As String, ByVal datCreationTime As DateTime, ByVal datLastAccessTime As DateTime, ByVal datLastWriteTime As DateTime, ByVal uinFileAttributes As UInt32, ByVal lngSize As Long, ByVal sotLevel As Short)
            On Error GoTo ErrorHandler
            ' Same joining rule as cFolderInfo: "C:\Data" + "a.txt" gives "C:\Data\a.txt", and an
            ' empty parent gives a root record whose Path is just the name.
            If Len(strPath) = 0 Then
                p_Path = strFileName
                p_IsRoot = True
            Else
                If Right(strPath, 1) = "\" Then
                    p_Path = strPath & strFileName
                Else
                    p_Path = strPath & "\" & strFileName
                End If
                p_IsRoot = False
            End If
            p_FileName = strFileName
            p_CreationTime = datCreationTime
            p_LastAccessTime = datLastAccessTime
            p_LastWriteTime = datLastWriteTime
            p_IsArchive = (uinFileAttributes And FILE_ATTRIBUTE_ARCHIVE) <> 0
            p_IsCompressed = (uinFileAttributes And FILE_ATTRIBUTE_COMPRESSED) <> 0
            p_IsHidden = (uinFileAttributes And FILE_ATTRIBUTE_HIDDEN) <> 0
            p_IsNormal = (uinFileAttributes And FILE_ATTRIBUTE_NORMAL) <> 0
            p_IsReadonly = (uinFileAttributes And FILE_ATTRIBUTE_READONLY) <> 0
            p_IsSystem = (uinFileAttributes And FILE_ATTRIBUTE_SYSTEM) <> 0
            p_IsTemporary = (uinFileAttributes And FILE_ATTRIBUTE_TEMPORARY) <> 0
            ' Stored as given, with no range check, so none of ErrorDisplay's validation codes is
            ' ever set here.
            p_Size = lngSize
            p_Level = sotLevel
            p_Err = 0
            p_Error = ""
ExitHandler:
            On Error Resume Next
            ' Runs with p_Err = 0, so it returns False without raising.
            ErrorDisplay()
            Exit Sub
ErrorHandler:
            Resume ExitHandler
        End Sub

        '-----------------------------------------------------------------------
        '   クリア
        '-----------------------------------------------------------------------
        Public Sub Clear()
            ' Clear resets every field to its empty value: the times become DateTime.MinValue and
            ' Size becomes 0.
            On Error GoTo ErrorHandler
            p_Path = ""
            p_FileName = ""
            p_Level = 0
            p_CreationTime = Nothing
            p_LastAccessTime = Nothing
            p_LastWriteTime = Nothing
            p_Size = 0
            p_IsArchive = False
            p_IsCompressed = False
            p_IsHidden = False
            p_IsNormal = False
            p_IsReadonly = False
            p_IsSystem = False
            p_IsTemporary = False
            p_IsRoot = False
            p_Err = 0
            p_Error = ""
ExitHandler:
            On Error Resume Next
            Exit Sub
ErrorHandler:
            Resume ExitHandler
        End Sub

        '-----------------------------------------------------------------------
        '   エラー表示
        '-----------------------------------------------------------------------
        Private Function ErrorDisplay() As Object
            ' ErrorDisplay uses the same code table and raising ranges as cFolderInfo's, with
            ' "cFileInfo" as the error source.
            Select Case p_Err
                Case 0
                    Return False
                Case 100
                    p_Error = "値を設定して下さい。"
                Case 101
                    p_Error = "0以上の値を設定してください。"
                Case 102
                    p_Error = "1以上の値を設定してください。"
                Case 103
                    p_Error = "0以上32,767以下の値を設定してください。"
                Case 104
                    p_Error = "1以上32,767以下の値を設定してください。"
                Case 105
                    p_Error = "0以上2,147,483,647以下の値を設定してください。"
                Case 106
                    p_Error = "1以上2,147,483,647以下の値を設定してください。"
                Case 107
                    p_Error = "0以上4,294,967,295以下の値を設定してください。"
                Case 108
                    p_Error = "1以上4,294,967,295以下の値を設定してください。"
                Case 200
                    p_Error = "失敗しました。"
            End Select
            Select Case p_Err
                Case 100 To 108
                    Err.Raise(vbObjectError + p_Err, "cFileInfo", p_Error, "", 0)
                Case 900 To 999
                    Err.Raise(vbObjectError + p_Err, "cFileInfo", p_Error, "", 0)
            End Select
            Return True
        End Function
    End Class

End Module
