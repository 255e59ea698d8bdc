' Reads and writes Win32 file attributes and timestamps, and guesses an image format from the
' leading bytes of a buffer. Each public path function probes once, in its own Static variables,
' whether kernel32 exports Wow64EnableWow64FsRedirection, and caches the system folder path. When
' a path contains that folder, WOW64 file system redirection is turned off only around the single
' API call that uses the path. Paths reach the API through PathW, and the time functions run
' Path_Quote on them first. Timestamps convert between FILETIME ticks and local Date values
' through a cached origin date, and On Error handlers turn every failure into a return value: -1
' for FileAttributes_Get, and True, meaning failure, for the Boolean functions.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Text

Module ファイル情報モジュール

   Private Const MAX_PATH As Integer = 260
   Private Const MAX_PATH_UNICODE As Integer = 32767
   ''' <summary>
   ''' The value GetFileAttributes returns on failure; FileAttributes_Get maps it to -1.
   ''' </summary>
   Private Const INVALID_FILE_ATTRIBUTES As UInteger = &HFFFFFFFFUI
   Private Const FILE_ATTRIBUTE_READONLY As UInteger = &H1
   Private Const FILE_ATTRIBUTE_HIDDEN As UInteger = &H2
   Private Const FILE_ATTRIBUTE_SYSTEM As UInteger = &H4
   Private Const FILE_ATTRIBUTE_DIRECTORY As UInteger = &H10
   Private Const FILE_ATTRIBUTE_ARCHIVE As UInteger = &H20
   Private Const FILE_ATTRIBUTE_ENCRYPTED As UInteger = &H40
   Private Const FILE_ATTRIBUTE_NORMAL As UInteger = &H80
   Private Const FILE_ATTRIBUTE_TEMPORARY As UInteger = &H100
   Private Const FILE_ATTRIBUTE_SPARSE_FILE As UInteger = &H200
   Private Const FILE_ATTRIBUTE_REPARSE_POINT As UInteger = &H400
   Private Const FILE_ATTRIBUTE_COMPRESSED As UInteger = &H800
   Private Const FILE_ATTRIBUTE_OFFLINE As UInteger = &H1000
   Private Const FILE_ATTRIBUTE_NOT_CONTENT_INDEXED As UInteger = &H2000

   Private Const CSIDL_SYSTEM As Integer = &H25

   ''' <summary>
   ''' Compared against IntPtr.ToInt32 of the handle that CreateFile returns, to detect a failed
   ''' open.
   ''' </summary>
   Private Const INVALID_HANDLE_VALUE As Integer = -1

   Private Const GENERIC_READ As UInteger = &H80000000UI
   Private Const GENERIC_WRITE As UInteger = &H40000000
   Private Const GENERIC_EXECUTE As UInteger = &H20000000
   Private Const GENERIC_ALL As UInteger = &H10000000

   Private Const FILE_SHARE_READ As UInteger = &H1
   Private Const FILE_SHARE_WRITE As UInteger = &H2
   Private Const FILE_SHARE_DELETE As UInteger = &H4

   Private Const CREATE_NEW As UInteger = &H1
   Private Const CREATE_ALWAYS As UInteger = &H2
   Private Const OPEN_EXISTING As UInteger = &H3
   Private Const OPEN_ALWAYS As UInteger = &H4
   Private Const TRUNCATE_EXISTING As UInteger = &H5

   Private Const FILE_FLAG_WRITE_THROUGH As UInteger = &H80000000UI ' Disk cache write through mode
   Private Const FILE_FLAG_OVERLAPPED As UInteger = &H40000000 ' Used when call IO API in overlapped mode
   Private Const FILE_FLAG_NO_BUFFERING As UInteger = &H20000000 ' Do not use disk cache and buffer
   Private Const FILE_FLAG_RANDOM_ACCESS As UInteger = &H10000000 ' Optimize file access for random-access
   Private Const FILE_FLAG_SEQUENTIAL_SCAN As UInteger = &H8000000 ' Optimize file access for sequential-access
   Private Const FILE_FLAG_DELETE_ON_CLOSE As UInteger = &H4000000 ' Automatically delete file after closing handle
   Private Const FILE_FLAG_BACKUP_SEMANTICS As UInteger = &H2000000 ' Opens a directory and obtains a directory handle
   Private Const FILE_FLAG_POSIX_SEMANTICS As UInteger = &H1000000 ' Uses POSIX file access rules
   Private Const FILE_FLAG_OPEN_REPARSE_POINT As UInteger = &H200000 ' Suppress reparse-point processing
   Private Const FILE_FLAG_OPEN_NO_RECALL As UInteger = &H100000 ' Do not recall data previously migrated to slower storage

   ''' <summary>
   ''' Pack:=4 keeps each ULong time field at a 4-byte boundary, matching the native layout, where
   ''' every FILETIME is two DWORDs directly after a DWORD. Default packing would align them to 8
   ''' and shift every later field.
   ''' </summary>
   <StructLayout(LayoutKind.Sequential, Pack:=4, CharSet:=CharSet.Auto)>
   Private Structure BY_HANDLE_FILE_INFORMATION
      Dim dwFileAttributes As UInteger
      Dim ftCreationTime As ULong
      Dim ftLastAccessTime As ULong
      Dim ftLastWriteTime As ULong
      Dim dwVolumeSerialNumber As UInteger
      Dim nFileSizeHigh As UInteger
      Dim nFileSizeLow As UInteger
      Dim nNumberOfLinks As UInteger
      Dim nFileIndexHigh As UInteger
      Dim nFileIndexLow As UInteger
   End Structure
   ''' <summary>
   ''' Returns zero on failure. FileInfo_Get reads the attributes, the three times and the size from
   ''' the filled structure.
   ''' </summary>
   <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)> Private Function GetFileInformationByHandle( _
      ByVal hFile As IntPtr, _
      ByRef lpFileInformation As BY_HANDLE_FILE_INFORMATION) As Integer
   End Function
   <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)> Private Function GetFileAttributes( _
      <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As UInteger
   End Function
   <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)> Private Function SetFileAttributes( _
      <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String, _
      ByVal dwFileAttributes As UInteger) As Integer
   End Function
   ''' <summary>
   ''' Each FILETIME is passed by reference as one 64-bit ULong instead of a two-field structure, so
   ''' the native side receives a pointer to 8 bytes.
   ''' </summary>
   <DllImport("kernel32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Private Function GetFileTime( _
      ByVal hFile As IntPtr, _
      ByRef lpCreationTime As ULong, _
      ByRef lpLastAccessTime As ULong, _
      ByRef lpLastWriteTime As ULong) As Integer
   End Function
   <DllImport("kernel32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Private Function SetFileTime( _
      ByVal hFile As IntPtr, _
      ByRef lpCreationTime As ULong, _
      ByRef lpLastAccessTime As ULong, _
      ByRef lpLastWriteTime As ULong) As Integer
   End Function
   ''' <summary>
   ''' Used only with a zero UTC time, to learn the local offset that the time origin is built from.
   ''' </summary>
   <DllImport("kernel32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Private Function FileTimeToLocalFileTime( _
      ByRef lpFileTime As ULong, _
      ByRef lpLocalFileTime As ULong) As Integer
   End Function
   ''' <summary>
   ''' Returns a PIDL that Path_System32Folder frees with Marshal.FreeCoTaskMem after resolving it
   ''' to a path.
   ''' </summary>
   <DllImport("Shell32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Private Function SHGetSpecialFolderLocation( _
      ByVal hwndOwner As IntPtr, _
      ByVal nFolder As Integer, _
      ByRef ppidl As IntPtr) As Integer
   End Function
   <DllImport("shell32", CharSet:=CharSet.Auto, SetLastError:=True)> Private Function SHGetPathFromIDList( _
      ByVal pidl As IntPtr, _
      <MarshalAs(UnmanagedType.LPTStr)> ByVal pszPath As StringBuilder) As Integer
   End Function

   ''' <summary>
   ''' lpSecurityAttributes is declared as a UInteger so that callers can pass 0 as a null pointer.
   ''' </summary>
   <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)> Private Function CreateFile( _
      <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String, _
      ByVal dwDesiredAccess As UInteger, _
      ByVal dwShareMode As UInteger, _
      ByVal lpSecurityAttributes As UInteger, _
      ByVal dwCreationDisposition As UInteger, _
      ByVal dwFlagsAndAttributes As UInteger, _
      ByVal hTemplateFile As IntPtr) As IntPtr
   End Function
   <DllImport("kernel32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Private Function CloseHandle( _
      ByVal hObject As IntPtr) _
      As Integer
   End Function

   ''' <summary>
   ''' Changes redirection for the calling thread, and the callers revert it straight after one
   ''' call. OldValue receives the state that Wow64RevertWow64FsRedirection needs.
   ''' </summary>
   <DllImport("kernel32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Private Function Wow64DisableWow64FsRedirection( _
      ByRef OldValue As IntPtr) As Integer
   End Function
   <DllImport("kernel32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Private Function Wow64RevertWow64FsRedirection( _
      ByVal OldValue As IntPtr) As Integer
   End Function
   <DllImport("kernel32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> Private Function Wow64EnableWow64FsRedirection( _
      ByVal Wow64FsEnableRedirection As Integer) As Integer
   End Function
   <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)> Private Function GetSystemWow64Directory( _
      <MarshalAs(UnmanagedType.LPTStr)> ByVal lpBuffer As StringBuilder, _
      ByVal uSize As UInteger) As UInteger
   End Function
   <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)> Private Function GetModuleHandle( _
      <MarshalAs(UnmanagedType.LPTStr)> ByVal lpModuleName As String) As IntPtr
   End Function
   ''' <summary>
   ''' The procedure name is marshalled as LPStr because GetProcAddress takes only ANSI names,
   ''' whatever CharSet the other imports use.
   ''' </summary>
   <DllImport("kernel32", CharSet:=CharSet.Auto, SetLastError:=True)> Private Function GetProcAddress( _
      ByVal hModule As IntPtr, _
      <MarshalAs(UnmanagedType.LPStr)> ByVal lpProcName As String) As IntPtr
   End Function

   ''' <summary>
   ''' Returns the raw attribute bits as an Integer, or -1 if the file cannot be queried or any step
   ''' raises an error.
   ''' </summary>
   Public Function FileAttributes_Get(strFile As String) As Integer
      ' Zero means the platform has not been probed yet; after the first call it holds 32 or 64
      ' for the life of the process. This cache is separate from the ones in the other functions.
      Static intFileSystemRedirectorType As Short
      Static strSystemFolder As String
      Dim ptrOldRedirection As IntPtr = New IntPtr()
      Dim intFileAttributes As Integer = -1
      Dim intAPIAttributes As UInteger

      Dim proc As IntPtr

      On Error GoTo L1

      ' The probe runs only once. The exported function's address is never called, and only its
      ' presence selects the redirection-aware path.
      If intFileSystemRedirectorType = 0 Then
         proc = GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection")
         If proc = IntPtr.Zero Then
            intFileSystemRedirectorType = 32
         Else
            intFileSystemRedirectorType = 64
         End If
         ' The trailing backslash limits matches to paths inside the folder. For example,
         ' "C:\Windows\System32\" does not match "C:\Windows\System32x\a.dll".
         strSystemFolder = Path_System32Folder() & "\"
      End If
      If intFileSystemRedirectorType = 64 Then
         ' InStr compares without regard to case and finds the folder anywhere in the path, not
         ' only at the start. Any position above zero counts as a match.
         If InStr(strFile, strSystemFolder, CompareMethod.Text) Then
            ' Redirection is disabled only for this one call and reverted immediately, so other
            ' file access on the thread still sees the redirected view.
            Wow64DisableWow64FsRedirection(ptrOldRedirection)
            intAPIAttributes = GetFileAttributes(PathW(strFile))
            Wow64RevertWow64FsRedirection(ptrOldRedirection)
         Else
            intAPIAttributes = GetFileAttributes(PathW(strFile))
         End If
      Else
         intAPIAttributes = GetFileAttributes(PathW(strFile))
      End If
      If intAPIAttributes = INVALID_FILE_ATTRIBUTES Then
         intFileAttributes = -1
      Else
         ' CInt raises an overflow for bit patterns above Int32.MaxValue, and the handler then
         ' returns -1.
         intFileAttributes = CInt(intAPIAttributes)
      End If

L0:
      On Error Resume Next
      FileAttributes_Get = intFileAttributes

      Exit Function

L1:
      intFileAttributes = -1

      Resume L0
   End Function
   ''' <summary>
   ''' Sets the attribute bits. Returns False on success and True when SetFileAttributes fails or an
   ''' error is raised.
   ''' </summary>
   Public Function FileAttributes_Set(strFile As String, intAttributes As Integer) As Boolean
      Static intFileSystemRedirectorType As Short
      Static strSystemFolder As String
      Dim ptrOldRedirection As IntPtr = New IntPtr()
      Dim blnResult As Boolean = False
      Dim intResult As Integer
      Dim uintAttributes As UInteger

      Dim proc As IntPtr

      On Error GoTo L1

      If intFileSystemRedirectorType = 0 Then
         proc = GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection")
         If proc = IntPtr.Zero Then
            intFileSystemRedirectorType = 32
         Else
            intFileSystemRedirectorType = 64
         End If
         strSystemFolder = Path_System32Folder() & "\"
      End If
      ' Converted before redirection is turned off, so a value CUInt rejects leaves it on.
      uintAttributes = CUInt(intAttributes)
      If intFileSystemRedirectorType = 64 Then
         If InStr(strFile, strSystemFolder, CompareMethod.Text) Then
            Wow64DisableWow64FsRedirection(ptrOldRedirection)
            intResult = SetFileAttributes(PathW(strFile), uintAttributes)
            Wow64RevertWow64FsRedirection(ptrOldRedirection)
         Else
            intResult = SetFileAttributes(PathW(strFile), uintAttributes)
         End If
      Else
         intResult = SetFileAttributes(PathW(strFile), uintAttributes)
      End If
      ' SetFileAttributes returns zero on failure, so True here reports that the attributes were
      ' not changed.
      If intResult = 0 Then
         blnResult = True
      Else
         blnResult = False
      End If

L0:
      On Error Resume Next
      FileAttributes_Set = blnResult

      Exit Function

L1:
      ' A negative intAttributes makes CUInt raise, and the function then reports failure in the
      ' same way as an API error.
      blnResult = True

      Resume L0
   End Function
   ''' <summary>
   ''' Fills the ByRef outputs only after GetFileInformationByHandle succeeds, and otherwise leaves
   ''' the caller's values untouched. Returns False on success and True on any failure.
   ''' </summary>
   Public Function FileInfo_Get(strPath As String, Optional ByRef intAttributes As Integer = -1, Optional ByRef datCreation As Date = #12:00:00 AM#, Optional ByRef datLastAccess As Date = #12:00:00 AM#, Optional ByRef datLastWrite As Date = #12:00:00 AM#, Optional ByRef lngFileSize As Long = 0) As Boolean
      Static intFileTimesSystemRedirectorType As Short
      Static strSystemFolderEx As String
      ' Holds the local Date that matches FILETIME zero. It is computed on first use and reused
      ' for every later conversion.
      Static dateFileTimeOrigin As Date
      Dim udtFileInfo As BY_HANDLE_FILE_INFORMATION
      Dim ptrOldRedirection As IntPtr = New IntPtr()
      Dim udtFileHandle As IntPtr
      Dim ulngOrigin As ULong
      Dim ulngFileTimeLocal As ULong
      Dim blnResult As Boolean = False
      Dim lngResult As Integer

      Dim proc As IntPtr

      On Error GoTo L2

      If intFileTimesSystemRedirectorType = 0 Then
         proc = GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection")
         If proc = IntPtr.Zero Then
            intFileTimesSystemRedirectorType = 32
         Else
            intFileTimesSystemRedirectorType = 64
         End If
         strSystemFolderEx = ファイル操作モジュール.Path_WindowsFolder(CSIDL_SYSTEM) & "\"
      End If

      ' The Date default, #12:00:00 AM# (year 1), marks the origin as not yet computed. Adding
      ' 1600 years gives 1 January 1601, the FILETIME epoch. The offset that
      ' FileTimeToLocalFileTime reports for a zero UTC time is then added, read as a signed value
      ' since it is negative west of UTC, so stored UTC ticks convert straight to local dates.
      ' For UTC+9 that offset is 324,000,000,000 ticks, \ 10000 = 32,400,000 ms.
      If dateFileTimeOrigin = #12:00:00 AM# Then
         ulngOrigin = 0
         lngResult = FileTimeToLocalFileTime(ulngOrigin, ulngFileTimeLocal)
         ' On failure the origin stays unset, so the next call tries again. The handle is still
         ' zero at L1, so nothing is closed.
         If lngResult = 0 Then
            blnResult = True
            GoTo L1
         End If
         dateFileTimeOrigin = dateFileTimeOrigin.AddYears(1600)
         dateFileTimeOrigin = dateFileTimeOrigin.AddMilliseconds(BitConverter.ToInt64(BitConverter.GetBytes(ulngFileTimeLocal), 0) \ 10000)
      End If

      ' Path_Quote with False trims the path and removes one surrounding pair of quotes before the
      ' path is opened.
      Call Path_Quote(strPath, False)

      If intFileTimesSystemRedirectorType = 64 Then
         If InStr(strPath, strSystemFolderEx, CompareMethod.Text) Then
            Wow64DisableWow64FsRedirection(ptrOldRedirection)
            ' GENERIC_READ with both share flags allows the open while other processes read or
            ' write the file. FILE_FLAG_BACKUP_SEMANTICS lets the same call open directories.
            udtFileHandle = CreateFile(PathW(strPath), GENERIC_READ, FILE_SHARE_READ Or FILE_SHARE_WRITE, 0, OPEN_EXISTING, FILE_FLAG_BACKUP_SEMANTICS, IntPtr.Zero)
            Wow64RevertWow64FsRedirection(ptrOldRedirection)
         Else
            udtFileHandle = CreateFile(PathW(strPath), GENERIC_READ, FILE_SHARE_READ Or FILE_SHARE_WRITE, 0, OPEN_EXISTING, FILE_FLAG_BACKUP_SEMANTICS, IntPtr.Zero)
         End If
      Else
         udtFileHandle = CreateFile(PathW(strPath), GENERIC_READ, FILE_SHARE_READ Or FILE_SHARE_WRITE, 0, OPEN_EXISTING, FILE_FLAG_BACKUP_SEMANTICS, IntPtr.Zero)
      End If

      If udtFileHandle.ToInt32 <> INVALID_HANDLE_VALUE Then
         lngResult = GetFileInformationByHandle(udtFileHandle, udtFileInfo)
         ' A zero result means failure. The outputs are skipped and True is returned.
         If lngResult = 0 Then
            blnResult = True
         Else
            intAttributes = CInt(udtFileInfo.dwFileAttributes)
            ' FILETIME counts 100-nanosecond ticks, and \ 10000 turns them into milliseconds. For
            ' example, 864,000,000,000 ticks = 86,400,000 ms, which is one day after the origin.
            ' Sub-millisecond precision is dropped.
            datCreation = dateFileTimeOrigin.AddMilliseconds(CLng(udtFileInfo.ftCreationTime) \ 10000)
            datLastAccess = dateFileTimeOrigin.AddMilliseconds(CLng(udtFileInfo.ftLastAccessTime) \ 10000)
            datLastWrite = dateFileTimeOrigin.AddMilliseconds(CLng(udtFileInfo.ftLastWriteTime) \ 10000)
            ' The And result is nonzero for directories, and their size is reported as 0.
            If udtFileInfo.dwFileAttributes And FILE_ATTRIBUTE_DIRECTORY Then
               lngFileSize = 0
            Else
               ' Combines the two 32-bit halves. For example, a high part of 1 and a low part of 5
               ' give 4,294,967,296 + 5 = 4,294,967,301 bytes.
               lngFileSize = (CLng(udtFileInfo.nFileSizeHigh) * 4294967296L) + CLng(udtFileInfo.nFileSizeLow)
            End If
         End If
      Else
         blnResult = True
      End If

L1:
      On Error Resume Next

      ' L1 is reached on success, on API failure and from the error handler. A handle still at
      ' zero means CreateFile was never reached.
      If Not udtFileHandle.Equals(IntPtr.Zero) Then
         CloseHandle(udtFileHandle)
         udtFileHandle = IntPtr.Zero
      End If

      FileInfo_Get = blnResult

      Exit Function

L2:
      blnResult = True

      Resume L1
   End Function
   ''' <summary>
   ''' Writes the three timestamps from local Date values. An omitted date is sent as a zero
   ''' FILETIME. Returns False on success and True on failure.
   ''' </summary>
   Public Function FileTimes_Set(strPath As String, Optional datCreation As Date = #12:00:00 AM#, Optional datLastAccess As Date = #12:00:00 AM#, Optional datLastWrite As Date = #12:00:00 AM#) As Boolean
      Static intFileTimesSystemRedirectorType As Short
      Static strSystemFolderEx As String
      Static dateFileTimeOrigin As Date
      Dim ptrOldRedirection As IntPtr = New IntPtr()
      Dim udtFileHandle As IntPtr
      Dim ulngOrigin As ULong
      Dim ulngFileTimeLocal As ULong
      Dim ulngCreationTime As ULong
      Dim ulngLastAccessTime As ULong
      Dim ulngLastWriteTime As ULong
      Dim blnResult As Boolean = False
      Dim lngResult As Integer
      Dim spn As TimeSpan

      Dim proc As IntPtr

      On Error GoTo L2

      If intFileTimesSystemRedirectorType = 0 Then
         proc = GetProcAddress(GetModuleHandle("Kernel32.dll"), "Wow64EnableWow64FsRedirection")
         If proc = IntPtr.Zero Then
            intFileTimesSystemRedirectorType = 32
         Else
            intFileTimesSystemRedirectorType = 64
         End If
         strSystemFolderEx = ファイル操作モジュール.Path_WindowsFolder(CSIDL_SYSTEM) & "\"
      End If

      ' Builds the same origin as FileInfo_Get but caches it separately here, so dates read there
      ' and written here use one scale.
      If dateFileTimeOrigin = #12:00:00 AM# Then
         ulngOrigin = 0
         lngResult = FileTimeToLocalFileTime(ulngOrigin, ulngFileTimeLocal)
         If lngResult = 0 Then
            blnResult = True
            GoTo L1
         End If
         dateFileTimeOrigin = dateFileTimeOrigin.AddYears(1600)
         dateFileTimeOrigin = dateFileTimeOrigin.AddMilliseconds(BitConverter.ToInt64(BitConverter.GetBytes(ulngFileTimeLocal), 0) \ 10000)
      End If

      Call Path_Quote(strPath, False)

      If intFileTimesSystemRedirectorType = 64 Then
         If InStr(strPath, strSystemFolderEx, CompareMethod.Text) Then
            Wow64DisableWow64FsRedirection(ptrOldRedirection)
            ' GENERIC_WRITE is requested because SetFileTime needs write access to the handle. The
            ' flags are otherwise the same as in FileInfo_Get.
            udtFileHandle = CreateFile(PathW(strPath), GENERIC_WRITE, FILE_SHARE_READ Or FILE_SHARE_WRITE, 0, OPEN_EXISTING, FILE_FLAG_BACKUP_SEMANTICS, IntPtr.Zero)
            Wow64RevertWow64FsRedirection(ptrOldRedirection)
         Else
            udtFileHandle = CreateFile(PathW(strPath), GENERIC_WRITE, FILE_SHARE_READ Or FILE_SHARE_WRITE, 0, OPEN_EXISTING, FILE_FLAG_BACKUP_SEMANTICS, IntPtr.Zero)
         End If
      Else
         udtFileHandle = CreateFile(PathW(strPath), GENERIC_WRITE, FILE_SHARE_READ Or FILE_SHARE_WRITE, 0, OPEN_EXISTING, FILE_FLAG_BACKUP_SEMANTICS, IntPtr.Zero)
      End If

      If udtFileHandle.ToInt32 <> INVALID_HANDLE_VALUE Then
         ' The Date default, midnight of year 1, stands for an omitted argument.
         If datCreation = #12:00:00 AM# Then
            ulngCreationTime = &H0
         Else
            ' This reverses FileInfo_Get's conversion. For example, a date one day after the
            ' origin gives 86,400,000 ms × 10000 = 864,000,000,000 ticks. A date before the origin
            ' gives a negative value, CULng raises, and the function returns True.
            spn = datCreation.Subtract(dateFileTimeOrigin)
            ulngCreationTime = CULng(CLng(spn.TotalMilliseconds) * 10000)
         End If
         If datLastAccess = #12:00:00 AM# Then
            ulngLastAccessTime = &H0
         Else
            spn = datLastAccess.Subtract(dateFileTimeOrigin)
            ulngLastAccessTime = CULng(CLng(spn.TotalMilliseconds) * 10000)
         End If
         If datLastWrite = #12:00:00 AM# Then
            ulngLastWriteTime = &H0
         Else
            spn = datLastWrite.Subtract(dateFileTimeOrigin)
            ulngLastWriteTime = CULng(CLng(spn.TotalMilliseconds) * 10000)
         End If

         lngResult = SetFileTime(udtFileHandle, ulngCreationTime, ulngLastAccessTime, ulngLastWriteTime)
         ' SetFileTime returns nonzero on success, so False is returned then.
         If lngResult Then
            blnResult = False
         Else
            blnResult = True
         End If
      Else
         blnResult = True
      End If

L1:
      On Error Resume Next

      If Not udtFileHandle.Equals(IntPtr.Zero) Then
         CloseHandle(udtFileHandle)
         udtFileHandle = IntPtr.Zero
      End If

      FileTimes_Set = blnResult

      Exit Function

L2:
      blnResult = True

      Resume L1
   End Function
   ''' <summary>
   ''' Returns "bmp", "gif", "png" or "jpg" by comparing the first bytes with a fixed signature for
   ''' each format. Returns "" when nothing matches, or when the array is empty or Nothing and
   ''' bytData(0) raises.
   ''' </summary>
   Public Function FileType_Get(ByRef bytData() As Byte) As String
      Dim strType As String = ""
      Dim lngIndex As Integer


      On Error GoTo L2

      Select Case bytData(0)
         Case &H42
            ' Each UBound guard makes sure that every index the signature test reads exists. A
            ' buffer that is too short falls through to "".
            If UBound(bytData) > 1 Then
               If bytData(1) = &H4D Then strType = "bmp"
            End If
         Case &H47
            If UBound(bytData) > 5 Then
               ' Byte 4 may hold either of two values, so both variants of the format are
               ' accepted.
               If bytData(1) = &H49 And bytData(2) = &H46 And bytData(3) = &H38 _
                  And (bytData(4) = &H37 Or bytData(4) = &H39) And bytData(5) = &H61 _
                  Then strType = "gif"
            End If
         Case &H89
            If UBound(bytData) > 7 Then
               If bytData(1) = &H50 And bytData(2) = &H4E And bytData(3) = &H47 _
                  And bytData(4) = &HD And bytData(5) = &HA And bytData(6) = &H1A _
                  And bytData(7) = &HA Then strType = "png"
            End If
         Case &HFF
            If UBound(bytData) > 1 Then
               If bytData(1) = &HD8 Then
                  ' After the two-byte start, the loop scans for a two-byte marker whose four
                  ' bytes that follow, starting four positions on, match fixed values. The upper
                  ' bound of UBound - 7 keeps lngIndex + 7 in range. For example, a 10-byte buffer
                  ' (UBound 9) tests only lngIndex 2, reading indexes 2 to 9.
                  For lngIndex = 2 To UBound(bytData) - 7
                     If bytData(lngIndex) = &HFF And bytData(lngIndex + 1) = &HE0 _
                        And bytData(lngIndex + 4) = &H4A _
                        And bytData(lngIndex + 5) = &H46 And bytData(lngIndex + 6) = &H49 _
                        And bytData(lngIndex + 7) = &H46 Then
                        strType = "jpg"
                        Exit For
                     End If
                  Next
               End If
            End If
         Case Else
            strType = ""
      End Select

L1:
      On Error Resume Next
      FileType_Get = strType

      Exit Function

L2:
      strType = ""

      Resume L1
   End Function

   ''' <summary>
   ''' Works through ByRef Object, so a String argument is updated in place. The &amp; "" turns
   ''' Nothing into an empty string before Trim.
   ''' </summary>
   Private Sub Path_Quote(ByRef objPath As Object, Optional ByVal blnQuoteSet As Boolean = True)
      objPath = Trim(objPath & "")
      If Len(objPath) = 0 Then Exit Sub

      ' With False, one matching pair of double or single quotes is removed, and unmatched quotes
      ' are left alone.
      If blnQuoteSet = False Then
         If objPath Like """*""" Or objPath Like "'*'" Then
            objPath = Mid(objPath, 2, Len(objPath) - 2)
         End If
         Exit Sub
      End If
      If objPath Like """*""" Or objPath Like "'*'" Then Exit Sub

      ' With True, a path that contains a space and is not already quoted is wrapped in double
      ' quotes.
      If InStr(objPath, Space(1)) Then
         objPath = """" & objPath & """"
      End If
   End Sub
   ''' <summary>
   ''' Resolves the system folder through its PIDL. The result is "" when the lookup fails, because
   ''' the initial builder has no content.
   ''' </summary>
   Private Function Path_System32Folder() As String
      Dim idlPIDL As IntPtr = New IntPtr()
      Dim lngResult As Integer
      Dim strPath As StringBuilder = New StringBuilder(0)

      On Error GoTo L1

      lngResult = SHGetSpecialFolderLocation(IntPtr.Zero, CSIDL_SYSTEM, idlPIDL)

      If Not idlPIDL.Equals(IntPtr.Zero) Then
         ' The builder gets a MAX_PATH capacity because SHGetPathFromIDList writes into a buffer
         ' of that size.
         strPath = New StringBuilder(MAX_PATH)
         lngResult = SHGetPathFromIDList(idlPIDL, strPath)
         Marshal.FreeCoTaskMem(idlPIDL)
      End If

L0:
      On Error Resume Next
      Path_System32Folder = strPath.ToString

      Exit Function

L1:
      Resume L0
   End Function
   ''' <summary>
   ''' Removes surrounding quotes, then adds the \\?\ long-path prefix when the Shift_JIS byte count
   ''' reaches MAX_PATH, which includes the terminator.
   ''' </summary>
   Private Function PathW(objPath As Object) As String
      Dim strPath As String

      strPath = Trim(objPath.ToString)

      ' Only a matching pair is stripped. A path with a quote at one end only is passed on
      ' unchanged.
      If strPath Like """*""" OrElse strPath Like "'*'" Then
         strPath = Mid(strPath, 2, strPath.Length - 2)
      End If

      '  Japanese Length >= 130
      If Encoding.GetEncoding("Shift_JIS").GetByteCount(strPath) >= MAX_PATH Then
         ' Drive-letter paths such as "C:\..." get the "\\?\" prefix.
         If strPath Like "[a-zA-Z]:\*" Then
            strPath = "\\?\" & strPath
         ElseIf strPath Like "\\?*\?*" Then
            strPath = "\\?\UNC" & Mid(strPath, 2)
         End If
      End If

      Return strPath
   End Function

End Module
