' Holds the application's process-wide state as public module fields and provides helpers to load
' and persist it. LoadFromRegistry fills the byte counters, ProductKey and the three status flags
' through IniFile.fcq, so code that reads those fields sees only their defaults until it has run.
' Three read/write pairs store three named values under one HKEY_CURRENT_USER subkey, and every
' call opens or creates that subkey first. CopyFileSafely combines IsFileNonEmpty and
' EnsureDirectoryExists, while Encrypt and Decrypt wrap App.Crypto.PasswordCipher. The rest covers
' text file reading, control-character stripping and label filling.
Imports System.IO
Imports Microsoft.Win32
Imports App.Ini
Imports App.Sales.Connections
Imports Config
Imports Resources2
Imports StoreManagement

Namespace AppStorage
''' <summary>
''' As a Module, all members are shared, and callers in an importing namespace can use them without
''' the LocalStorage prefix.
''' </summary>
Module LocalStorage

#Region "===========================变量和常量定义区域==============================="
    '====================================================
    '全局使用变量
    '====================================================
    Public SerialText As Object = ""
    Public KeyText As Object = ""
    Public UserNameText As Object = ""
    Public EmailText As Object = ""
    Public CachedSetting As Object
    ''' <summary>
    ''' These three dates start as the moment the module is first touched, not as any stored value,
    ''' and keep that value until some caller assigns them.
    ''' </summary>
    Public FirstRunTime As Date = Now
    Public LastCheckTime As Date = Now
    Public InstallTime As Date = Now
    ''' <summary>
    ''' Both connectors and the loader below are built in the module's type initializer, so if a
    ''' constructor throws, the first use of any LocalStorage member fails with a
    ''' TypeInitializationException.
    ''' </summary>
    Public PrimaryBuffer As Object = New DatabaseConnector(cw.ln.LoadMode.Remote)
    Public SecondaryBuffer As Object = New DatabaseConnector(cw.ln.LoadMode.Remote)
    Public Tracker As Object = New ResourceLoader()
    Public MachineName As Object = ""
    Public TagText As Object = ""
    Public IsLocked As Boolean = False
    Public TitleText As Object = ""
    Public LogText As Object = ""
    Public HasError As Boolean = False
    Public ProductText As Object = ""
    Public Ratio As Double = 0
    Public Threshold As Double = 0
    Public VersionText As Object = ""
    Public Options As Object = New UserAccount()
    ''' <summary>
    ''' These counters and the flag have no initializer, so they start at 0 or False.
    ''' </summary>
    Public IsReady As Boolean
    Public RetryCount As Integer
    Public MaxRetries As Integer
    Public Attempts As Integer
    Public TimeoutSeconds As Integer
    ''' <summary>
    ''' TotalBytes, UsedBytes, FreeBytes, ProductKey and the three flags below are the fields
    ''' LoadFromRegistry assigns.
    ''' </summary>
    Public TotalBytes As Long
    Public UsedBytes As Long
    Public FreeBytes As Long
    Public ProductKey As Object = ""
    Public IsRegistered As Boolean = False
    Public IsExpired As Boolean = False
    Public IsActivated As Boolean = False
    ''' <summary>
    ''' Evaluated once at module initialization, so later changes to the resource are not seen.
    ''' </summary>
    Public DefaultSetting As Object = ResourceStrings.zuo(3744)
    Public ElapsedDays As Double = 0
    Public Weight As Double = 0

#End Region

#Region "文件和数据库相关函数定义============================"

    '----------------------------------------------------
    '功能：从配置文件读取设置
    '返回：无
    '参数：无
    Public Sub LoadFromRegistry()
        ' Reads run in order inside one Try, so an exception stops the remaining reads: fields
        ' assigned before the failing line keep their new values, later ones keep whatever they
        ' held, and the error is swallowed.
        Try
            ' Val parses leading numeric text and CLng rounds it, so "123abc" gives 123, "12.6"
            ' gives 13, and a missing or empty entry gives 0.
            TotalBytes = CLng(Val(IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(13074), ResourceStrings.zuo(13090), "")))
            UsedBytes = CLng(Val(IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(13074), ResourceStrings.zuo(13122), "")))
            FreeBytes = CLng(Val(IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(13074), ResourceStrings.zuo(13156), "")))
            ' Stored exactly as returned, with no trimming or conversion.
            ProductKey = IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(13074), ResourceStrings.zuo(13190), "")
            ' Each flag is True only when the stored text equals ResourceStrings.zuo(3118); any
            ' other text, including an empty or missing entry, gives False.
            IsRegistered = CBool(IIf(IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(13074), ResourceStrings.zuo(13220), "") = ResourceStrings.zuo(3118), True, False))
            IsExpired = CBool(IIf(IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(13074), ResourceStrings.zuo(13252), "") = ResourceStrings.zuo(3118), True, False))
            IsActivated = CBool(IIf(IniFile.fcq(Application.StartupPath & ResourceStrings.zuo(3568), ResourceStrings.zuo(13074), ResourceStrings.zuo(13282), "") = ResourceStrings.zuo(3118), True, False))
        Catch ex As Exception
        End Try
    End Sub

    '----------------------------------------------------
    '功能：读取文本文件的内容
    '返回：文本文件的内容
    '参数：FileName，要读取的文件（带路径）
    Public Function ReadFileText(ByVal FileName As Object) As String
        Dim myStreamReader As StreamReader, myFileStream As FileStream

        Dim myReturnStr As String
        Dim myIsExist As Boolean

        ' At this point myIsExist means "the name is empty"; it is reused below with its usual
        ' meaning of "the file exists".
        myIsExist = (CStr(FileName) = "")

        If myIsExist Then
            ' An empty name, a missing file and any read error all return this same resource
            ' string, so callers cannot tell these cases apart from a file whose content is that
            ' text.
            ReadFileText = ResourceStrings.zuo(13318)
        Else
            Try
                myIsExist = File.Exists(CStr(FileName))

                If myIsExist = False Then
                    ReadFileText = ResourceStrings.zuo(13318)
                Else
                    ' The file is opened for reading only, and other processes may keep it open
                    ' for reading or writing meanwhile.
                    myFileStream = New FileStream(CStr(FileName), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    ' Bytes are decoded with Encoding.Default, which depends on the platform.
                    myStreamReader = New StreamReader(myFileStream, System.Text.Encoding.Default)
                    myReturnStr = myStreamReader.ReadToEnd.ToString
                    ' The reader is closed before the stream it wraps; an exception from ReadToEnd
                    ' goes to the Catch and returns the resource string.
                    myStreamReader.Close()
                    myFileStream.Close()

                    ReadFileText = myReturnStr
                End If
            Catch ex As Exception
                ReadFileText = ResourceStrings.zuo(13318)
            End Try
        End If

    End Function

    '----------------------------------------------------
    '功能：获取注册表的值
    '返回：如果没有保存过则返回空
    '参数：无
    Public Function ReadRegistryValue() As String
        Dim myRootKey As RegistryKey
        Dim myKey As RegistryKey
        Dim myRes As Boolean

        ReadRegistryValue = ""

        myRootKey = My.Computer.Registry.CurrentUser
        ' The key is opened with write access and created if absent, so even this read leaves the
        ' subkey in the registry.
        myKey = myRootKey.OpenSubKey(ResourceStrings.zuo(13074), True)

        myRes = myKey Is Nothing
        If myRes Then
            myKey = myRootKey.CreateSubKey(ResourceStrings.zuo(13074))
        End If

        ' A value name that was never written returns "" rather than Nothing.
        myRes = myKey.GetValue(ResourceStrings.zuo(13332)) Is Nothing
        If myRes Then
            ReadRegistryValue = ""
        Else
            ' CStr turns a non-string registry value, such as a DWORD, into its text form.
            ReadRegistryValue = CStr(myKey.GetValue(ResourceStrings.zuo(13332)))
        End If
        myKey.Close()

    End Function

    '----------------------------------------------------
    '功能：将值写进注册表
    '参数：strValue，要保存的值
    Public Sub WriteRegistryValue(ByVal strValue As Object)
        Dim myRootKey As RegistryKey
        Dim myKey As RegistryKey
        Dim myRes As Boolean

        myRootKey = My.Computer.Registry.CurrentUser
        myKey = myRootKey.OpenSubKey(ResourceStrings.zuo(13074), True)

        myRes = myKey Is Nothing
        If myRes Then
            myKey = myRootKey.CreateSubKey(ResourceStrings.zuo(13074))
        End If

        ' The value is overwritten whether or not it already exists; SetValue picks the registry
        ' kind from the runtime type, for example String for text and DWord for an Integer.
        myRes = myKey.GetValue(ResourceStrings.zuo(13332)) Is Nothing
        If myRes Then
            myKey.SetValue(ResourceStrings.zuo(13332), strValue)
        Else
            myKey.SetValue(ResourceStrings.zuo(13332), strValue)
        End If
        myKey.Close()

    End Sub

    '----------------------------------------------------
    '功能：获取注册表的值
    '返回：如果没有保存过则返回空
    '参数：无
    Public Function ReadRegistryFallback() As String
        Dim myRootKey As RegistryKey
        Dim myKey As RegistryKey
        Dim myRes As Boolean

        myRootKey = My.Computer.Registry.CurrentUser
        myKey = myRootKey.OpenSubKey(ResourceStrings.zuo(13074), True)

        myRes = myKey Is Nothing
        If myRes Then
            myKey = myRootKey.CreateSubKey(ResourceStrings.zuo(13074))
        End If

        ' Same subkey as ReadRegistryValue, but a separate value name, so the two stored values
        ' are independent.
        myRes = myKey.GetValue(ResourceStrings.zuo(13366)) Is Nothing
        If myRes Then
            ReadRegistryFallback = ""
        Else
            ReadRegistryFallback = CStr(myKey.GetValue(ResourceStrings.zuo(13366)))
        End If
        myKey.Close()

    End Function

    '----------------------------------------------------
    '功能：将值写进注册表
    '参数：strValue，要保存的值
    Public Sub WriteRegistryFallback(ByVal strValue As Object)
        Dim myRootKey As RegistryKey
        Dim myKey As RegistryKey
        Dim myRes As Boolean

        myRootKey = My.Computer.Registry.CurrentUser
        myKey = myRootKey.OpenSubKey(ResourceStrings.zuo(13074), True)

        myRes = myKey Is Nothing
        If myRes Then
            myKey = myRootKey.CreateSubKey(ResourceStrings.zuo(13074))
        End If

        myRes = myKey.GetValue(ResourceStrings.zuo(13366)) Is Nothing
        If myRes Then
            myKey.SetValue(ResourceStrings.zuo(13366), strValue)
        Else
            myKey.SetValue(ResourceStrings.zuo(13366), strValue)
        End If
        myKey.Close()

    End Sub

    '----------------------------------------------------
    '功能：获取注册表的值
    '返回：如果没有保存过则返回空
    '参数：无
    Public Function ReadRegistryAltKey() As String
        Dim myRootKey As RegistryKey
        Dim myKey As RegistryKey
        Dim myRes As Boolean

        ReadRegistryAltKey = ""

        myRootKey = My.Computer.Registry.CurrentUser
        myKey = myRootKey.OpenSubKey(ResourceStrings.zuo(13074), True)

        myRes = myKey Is Nothing
        If myRes Then
            myKey = myRootKey.CreateSubKey(ResourceStrings.zuo(13074))
        End If

        ' This third value name lives under the same subkey as the other two pairs.
        myRes = myKey.GetValue(ResourceStrings.zuo(13412)) Is Nothing
        If myRes Then
            ReadRegistryAltKey = ""
        Else
            ReadRegistryAltKey = CStr(myKey.GetValue(ResourceStrings.zuo(13412)))
        End If
        myKey.Close()

    End Function

    '----------------------------------------------------
    '功能：将值写进注册表
    '参数：strValue，要保存的值
    Public Sub WriteRegistryAltKey(ByVal strValue As Object)
        Dim myRootKey As RegistryKey
        Dim myKey As RegistryKey
        Dim myRes As Boolean

        myRootKey = My.Computer.Registry.CurrentUser
        myKey = myRootKey.OpenSubKey(ResourceStrings.zuo(13074), True)

        myRes = myKey Is Nothing
        If myRes Then
            myKey = myRootKey.CreateSubKey(ResourceStrings.zuo(13074))
        End If

        myRes = myKey.GetValue(ResourceStrings.zuo(13412)) Is Nothing
        If myRes Then
            myKey.SetValue(ResourceStrings.zuo(13412), strValue)
        Else
            myKey.SetValue(ResourceStrings.zuo(13412), strValue)
        End If
        myKey.Close()

    End Sub

    '----------------------------------------------------
    '功能：删除无用字符
    '返回：处理后的字符串
    '参数：s1，原字符串
    Public Function NormalizeText(ByVal s1 As Object) As String

        NormalizeText = ""

        ' Only CR, LF, NUL and Tab are removed, wherever they occur, and spaces are kept: "a" &
        ' Tab & "b" & CrLf becomes "ab".
        s1 = Replace(CStr(s1), ControlChars.CrLf, "")
        s1 = Replace(CStr(s1), ControlChars.Lf, "")
        s1 = Replace(CStr(s1), ControlChars.Cr, "")
        s1 = Replace(CStr(s1), ControlChars.NullChar, "")
        s1 = Replace(CStr(s1), ControlChars.Tab, "")

        ' Replace returns Nothing for zero-length input, so this check makes empty input come back
        ' as "" rather than Nothing.
        If s1 Is Nothing Then
            s1 = ""
        End If

        NormalizeText = CStr(s1)

    End Function

    '----------------------------------------------------
    '功能：判断文件是否存在且不为空
    '返回：True表示文件存在且有内容
    '参数：FileName，文件名（带路径）
    Public Function IsFileNonEmpty(ByVal FileName As Object) As Boolean
        Dim myFileInfo As FileInfo
        Dim myRes As Boolean

        Try
            myRes = File.Exists(CStr(FileName))

            If myRes Then
                myFileInfo = New FileInfo(CStr(FileName))
                ' A zero-length file counts the same as a missing one.
                myRes = myFileInfo.Length <= 0

                If myRes Then
                    IsFileNonEmpty = False
                Else
                    IsFileNonEmpty = True
                End If

                myFileInfo = Nothing
            Else
                IsFileNonEmpty = False
            End If
        Catch ex As ApplicationException
            IsFileNonEmpty = False
        End Try

        ' A full garbage collection runs on every call, including when the file is missing, which
        ' adds cost for callers that check often.
        GC.Collect()

    End Function

    '----------------------------------------------------
    '功能：判断文件所在目录是否存在，不存在则逐级创建
    '返回：无
    '参数：strFilePath，文件名（带路径）
    Public Sub EnsureDirectoryExists(ByVal strFilePath As Object)
        Dim myParts() As String
        Dim myPath As String
        Dim i As Integer
        Dim myRes As Boolean

        ' Directories are created only when the file itself is absent; if it already exists, its
        ' folders must exist too.
        myRes = Not File.Exists(CStr(strFilePath))

        If myRes Then
            ' "C:\a\b\f.txt" splits into four parts; the last is the file name and is skipped by
            ' the loop bound below.
            myParts = CStr(strFilePath).Split("\"c)
            myPath = String.Empty

            ' A path with no backslash gives one part, so the range 0 to -1 runs no iterations and
            ' nothing is created.
            For i = 0 To myParts.Length - 2
                ' Each part is trimmed and followed by the ResourceStrings.zuo(13478) string, so
                ' the prefixes grow from "C:" to "C:"+"a" to "C:"+"a"+"b", each level created if
                ' missing.
                myPath = myPath & myParts(i).Trim() & ResourceStrings.zuo(13478)

                myRes = Not Directory.Exists(myPath)
                If myRes Then
                    Directory.CreateDirectory(myPath)
                End If
            Next
        End If

    End Sub

    '----------------------------------------------------
    '功能：复制文件（源文件有内容时才复制）
    '返回：无
    '参数：fromfile，源文件；ToFile，目标文件
    Public Sub CopyFileSafely(ByVal fromfile As Object, ByVal ToFile As Object)
        Dim myRes As Boolean

        ' myRes is True when the source is missing or empty, and in that case the whole sub does
        ' nothing, leaving the target untouched.
        myRes = Not IsFileNonEmpty(fromfile)

        If Not myRes Then
            ' The target's folders are created first so File.Copy does not fail on a missing
            ' directory.
            EnsureDirectoryExists(ToFile)
            ' The copy overwrites the target, so a copy that fails leaves the old file in place.
            File.Copy(CStr(fromfile), CStr(ToFile), True)
        End If

    End Sub

    '----------------------------------------------------
    '功能：填充标签文字
    '返回：无
    '参数：strLabels，标签文字数组
    Public Sub PopulateLabels(ByRef strLabels() As String)
        ' ReDim replaces the caller's array (passed ByRef) with a new one of 31 elements, indexes
        ' 0 to 30, and discards any earlier contents.
        ReDim strLabels(30)

        strLabels(0) = ResourceStrings.zuo(13484)
        strLabels(1) = ResourceStrings.zuo(13492)
        strLabels(2) = ResourceStrings.zuo(13500)
        strLabels(3) = ResourceStrings.zuo(13508)
        strLabels(4) = ResourceStrings.zuo(13516)
        strLabels(5) = ResourceStrings.zuo(13524)
        strLabels(6) = ResourceStrings.zuo(13532)
        strLabels(7) = ResourceStrings.zuo(13540)
        strLabels(8) = ResourceStrings.zuo(13548)
        strLabels(9) = ResourceStrings.zuo(13556)
        strLabels(10) = ResourceStrings.zuo(13564)
        strLabels(11) = ResourceStrings.zuo(13572)
        strLabels(12) = ResourceStrings.zuo(13580)
        strLabels(13) = ResourceStrings.zuo(13588)
        strLabels(14) = ResourceStrings.zuo(13596)
        strLabels(15) = ResourceStrings.zuo(13604)
        strLabels(16) = ResourceStrings.zuo(13612)
        strLabels(17) = ResourceStrings.zuo(13620)
        strLabels(18) = ResourceStrings.zuo(13628)
        strLabels(19) = ResourceStrings.zuo(13636)
        strLabels(20) = ResourceStrings.zuo(13644)
        strLabels(21) = ResourceStrings.zuo(13652)
        strLabels(22) = ResourceStrings.zuo(13660)
        strLabels(23) = ResourceStrings.zuo(13668)
        strLabels(24) = ResourceStrings.zuo(13676)
        strLabels(25) = ResourceStrings.zuo(13686)
        strLabels(26) = ResourceStrings.zuo(13694)
        strLabels(27) = ResourceStrings.zuo(13702)
        strLabels(28) = ResourceStrings.zuo(13710)
        strLabels(29) = ResourceStrings.zuo(13720)
        strLabels(30) = ResourceStrings.zuo(13728)

    End Sub

    '----------------------------------------------------
    '功能：加密、解密设置值（App.Crypto.PasswordCipher 的十六进制密文）
    '参数：value，要处理的值；key，密钥
    Public Function Encrypt(ByVal value As Object, ByVal key As Object) As String
        ' The key is passed both to the cipher's constructor and to EncryptToHex; an empty value
        ' is still handed to the cipher.
        Return New App.Crypto.PasswordCipher(CStr(key)).EncryptToHex(CStr(value), CStr(key))
    End Function

    Public Function Decrypt(ByVal value As Object, ByVal key As Object) As String
        ' An empty setting has no cipher text to decrypt.
        If CStr(value) = "" Then Return ""
        ' Nothing also converts to "" through CStr and returns early above, so only non-empty text
        ' reaches DecryptFromHex.
        Return New App.Crypto.PasswordCipher(CStr(key)).DecryptFromHex(CStr(value), CStr(key))
    End Function

#End Region

End Module

End Namespace
