''' <summary>
''' Shared helpers that load embedded resources and play a notification sound, pick words out of
''' strings, compact arrays in place, and read and write INI files through the Windows
''' private-profile API. Most INI helpers find their file through AppProFileName, using the
''' module-level name that SetIniFile stores, so SetIniFile should run before them. GetINI and
''' WriteINI take an explicit path instead. Sound plays only while the shared PlaySound flag is
''' True.
''' </summary>
Module Wordfunc
    ''' <summary>
    ''' Bare INI base name shared by the INI helpers; AppProFileName turns it into a path in the
    ''' application directory.
    ''' </summary>
    Dim iniFileName As String
    Public Declare Function FlashWindow Lib "user32" (ByVal hwnd As Integer, ByVal bInvert As Integer) As Integer
    Public Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ' A key or value of Nothing reaches the API as NULL, which deletes the section or the key.
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpKeyName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpString As String, ByVal lpFileName As String) As Integer


    ''' <summary>
    ''' When False, Sound returns without loading or playing anything.
    ''' </summary>
    Public PlaySound As Boolean = True

    ''' <summary>
    ''' Puts the resource bytes into nByte and, when FileName is given, also writes them to disk,
    ''' replacing any existing file. Returns the string "True" on success, or an error text that
    ''' ends with the exception message.
    ''' </summary>
    Public Function LoadResData(ByVal ResFile As String, Optional ByRef nByte() As Byte = Nothing, Optional ByVal FileName As String = "") As String
        Try
            Dim mRm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
            Dim mResName() As String = mRm.GetManifestResourceNames
            Dim Str_res As String = mResName(0)
            ' InStr is 1-based, so the substring keeps the dot: a first resource
            ' "App.Res.resources" with ResFile "ding" gives "App.ding".
            Str_res = Str_res.Substring(0, InStr(Str_res, ".")) & ResFile
            Dim smb As System.IO.Stream
            smb = mRm.GetManifestResourceStream(Str_res)
            ' A missing resource makes the stream Nothing, so this line throws and the Catch
            ' returns the error text.
            ReDim nByte(smb.Length - 1)
            smb.Read(nByte, 0, nByte.Length)
            smb.Close()
            If FileName <> "" Then
                My.Computer.FileSystem.WriteAllBytes(FileName, nByte, False)
            End If
            Return "True"
        Catch ex As Exception
            Return "读嵌入的资源文件失败! " & ex.Message
        End Try
    End Function
    Public Sub Sound()
        If PlaySound Then
            Dim ResByte() As Byte = Nothing
            LoadResData("ding", ResByte)
            ' WaitToComplete blocks the caller until the sound has finished.
            My.Computer.Audio.Play(ResByte, AudioPlayMode.WaitToComplete)
        End If
    End Sub

    ''' <summary>
    ''' Returns the n-th word, counting from 1 and splitting on single spaces, so Word("a b c", 2)
    ''' gives "b", and double spaces produce empty words. n is ByRef, so a value below 1 is written
    ''' back to the caller as 1; an n past the word count throws.
    ''' </summary>
    Public Function Word(ByVal sSource As String, ByRef n As Integer) As String
        If n < 1 Then
            n = 1
        End If
        Dim Ast() As String = Split(sSource, " ")
        Word = Ast(n - 1)
    End Function

    ''' <summary>
    ''' Removes every element that is the same object as x (a reference test with Is) by shifting
    ''' the kept elements down in place, and returns how many are kept; slots after that count keep
    ''' stale values. For {a, x, b, x, c}, x is found at index 1, b is copied to 1 and c to 2, and
    ''' the call returns 3, leaving {a, b, c, x, c}. With no match the array is untouched and its
    ''' full length is returned.
    ''' </summary>
    Public Function CutArray(ByRef A() As Object, ByVal x As Object) As Integer
        Dim k As Integer = 0, i As Integer
        For i = 0 To A.Length - 1
            If A(i) Is x Then
                For j = i + 1 To A.Length - 1
                    If A(j) IsNot x Then
                        A(i + k) = A(j)
                        k += 1
                    End If
                Next j
                Return i + k
            End If
        Next i

        Return A.Length
    End Function
    'INI文件操作
    Sub SetIniFile(Optional ByVal File As String = "local")
        ' The default "local" maps to local.ini beside the executable.
        iniFileName = File
    End Sub


    Public Function GetINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As String
        '---Parameter----
        '    ByVal Section As string,   'Section name
        '    ByVal AppName As String,   'Key
        '    ByVal lpDefault As String, 'Default Value.
        '    ByVal FileName As String   'Initialization file name at specified path
        '----------------
        On Error Resume Next
        ' The buffer holds 256 null characters; the API writes the value followed by a null, and
        ' Left$ keeps only the text before the first null.
        Dim retVal As New String(Chr(0), 256)

        GetPrivateProfileString(Section, AppName, lpDefault, retVal, Len(retVal), FileName)
        GetINI = Left$(retVal, InStr(retVal, Chr(0)) - 1)
    End Function
    Public Function WriteINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As Integer
        '---Parameter----
        '    ByVal Section As string,   'Section name
        '    ByVal AppName As String,   'Key
        '    ByVal lpDefault As String, 'Default Value.
        '    ByVal FileName As String   'Initialization file name at specified path
        '----------------
        WriteINI = WritePrivateProfileString(Section, AppName, lpDefault, FileName)
    End Function
    '获取键值
    Public Function GetIniS(ByVal SectionName As String, ByVal KeyWord As String, Optional ByVal DefString As String = "") As String
        ' The buffer is 144 characters, so the API truncates longer values.
        Dim RetStr As String = Space(144)
        Dim GetSize As Short
        Dim GetString As String
        Dim R As Integer
        Dim RetLen As Integer
        GetIniS = vbNullString

        RetLen = Len(RetStr)
        ' R is the number of characters copied, so 0 means the key is missing or its value is
        ' empty.
        R = GetPrivateProfileString(SectionName, KeyWord, "", RetStr, RetLen, AppProFileName(iniFileName))
        If R > 0 Then
            GetSize = 1
            GetString = ""
            ' Copies characters up to the first null, which ends the value inside the space-filled
            ' buffer.
            While GetSize <= RetLen
                If Asc(Mid(RetStr, GetSize, 1)) <> 0 Then
                    GetString = GetString & Mid(RetStr, GetSize, 1)
                    GetSize = GetSize + 1
                Else
                    Exit While
                End If
            End While
        Else
            ' Write DefaultString
            R = WritePrivateProfileString(SectionName, KeyWord, DefString, AppProFileName(iniFileName))
            GetString = DefString
        End If
        GetIniS = GetString
    End Function

    ' Get Ini int
    Public Function GetIniN(ByVal SectionName As String, ByVal KeyWord As String, Optional ByVal DefValue As Integer = 0) As Integer
        Dim DefValue2 As Integer
        Dim GetValue As Integer
        Dim WriteValue As String

        DefValue2 = DefValue
        GetValue = DefValue
        ' GetPrivateProfileInt returns DefValue when the key is missing.
        GetValue = GetPrivateProfileInt(SectionName, KeyWord, GetValue, AppProFileName(iniFileName))
        If DefValue2 <> DefValue Then
            WriteValue = CStr(DefValue2)
            DefValue2 = WritePrivateProfileString(SectionName, KeyWord, WriteValue, AppProFileName(iniFileName))
        End If

        Return GetValue
    End Function


    ' Set Ini String
    Public Sub SetIniS(ByVal SectionName As String, ByVal KeyWord As String, ByVal ValStr As String)
        WritePrivateProfileString(SectionName, KeyWord, ValStr, AppProFileName(iniFileName))
    End Sub


    ' Set Ini Integer
    Public Sub SetIniN(ByVal SectionName As String, ByVal KeyWord As String, ByVal ValInt As Integer)
        Try
            ' Str adds a leading space for non-negative numbers, so 5 is stored as " 5".
            WritePrivateProfileString(SectionName, KeyWord, Str(ValInt), AppProFileName(iniFileName))
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub


    ' Delete One KeyWord Value
    Public Sub DelIniKey(ByVal SectionName As String, ByVal KeyWord As String)
        WritePrivateProfileString(SectionName, KeyWord, vbNullString, AppProFileName(iniFileName))
    End Sub


    ' Delete Section
    Public Sub DelIniSec(ByVal SectionName As String)
        WritePrivateProfileString(SectionName, vbNullString, "", AppProFileName(iniFileName))
    End Sub

    ' Get Application path
    Public Function AppProFileName(ByVal iniFileName As String) As String
        ' The parameter shadows the module field; for example, "local" becomes the application
        ' directory plus "\local.ini".
        Return My.Application.Info.DirectoryPath & "\" & iniFileName & ".ini"
    End Function
    ''' <summary>
    ''' Counts the lines containing "=" in the given section by scanning the raw file text instead
    ''' of calling the API. The reader is opened outside the Try, so a missing file throws to the
    ''' caller.
    ''' </summary>
    Function GetIniInfo(ByVal iniSection As String) As Short
        Dim sr As New IO.StreamReader(AppProFileName(iniFileName))
        Dim sText As String
        Dim str() As String
        Dim u As Integer
        Dim i As Integer
        Dim begin As Integer
        Dim ends As Short
        Dim IsIniSection As Boolean
        Dim itemnum As Short

        sText = ""
        Try
            sText = sr.ReadToEnd()
        Catch ex As Exception

        End Try
        sr.Close()
        sr.Dispose()

        '分割
        IsIniSection = False
        itemnum = 0
        ' Splits on CR only, so every line after the first keeps its leading LF; the InStr
        ' substring tests still match.
        str = sText.Split(ControlChars.Cr)
        u = UBound(str)
        For begin = 0 To u
            ' The first line that contains "[Section]" anywhere, as a substring, marks the start.
            If InStr(str(begin), "[" & iniSection & "]") > 0 Then Exit For
        Next begin
        If begin >= u Then Return 0

        '查找file的结束
        For ends = begin + 1 To u
            ' The next line that holds both brackets ends the section, and the count below
            ' includes that line.
            If InStr(str(ends), "[") > 0 And InStr(str(ends), "]") > 0 Then Exit For
        Next ends
        ' When no later header exists, the loop leaves ends at u + 1; this clamps it to the last
        ' line.
        If ends >= u Then ends = u

        For i = begin To ends
            If InStr(str(i), "=") > 0 Then itemnum += 1
        Next i

        Return itemnum
    End Function
End Module
