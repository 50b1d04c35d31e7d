' Reads and writes values in one INI file through the Win32 private profile functions, with the
' file path fixed when the object is built. Each Read method passes a default that is returned
' when the key is missing. Booleans are stored as the integers 1 and 0. Whole sections come back
' as one null-separated block, which the two section readers split into key=value entries.
Imports System.Runtime.InteropServices
Imports System.Text

Public Class clsIni
    ''' <summary>
    ''' This path is passed unchanged to every API call; Win32 looks for a name given without a path
    ''' in the Windows directory, not in the working directory.
    ''' </summary>
    Private filePath As String

    ' 基本情報取得・設定API関数
    ' セクションと対応する値を取得する
    <DllImport("KERNEL32.DLL", CharSet:=CharSet.Auto)>
    Private Shared Function GetPrivateProfileString(ByVal lpApplicationName As String,
                                                    ByVal lpKeyName As String,
                                                    ByVal lpDefault As String,
                                                    ByVal lpReturnedString As StringBuilder,
                                                    ByVal nSize As Integer,
                                                    ByVal lpFileName As String) As Integer
    End Function

    ' セクションに対応する値を書き込む
    <DllImport("KERNEL32.DLL")>
    Private Shared Function WritePrivateProfileString(ByVal lpApplicationName As String,
                                                      ByVal lpKeyName As String,
                                                      ByVal lpString As String,
                                                      ByVal lpFileName As String) As Integer
    End Function

    ' セクションに対応する値(整数型)を取得する
    <DllImport("KERNEL32.DLL", CharSet:=CharSet.Auto)>
    Private Shared Function GetPrivateProfileInt(ByVal lpApplicationName As String,
                                                 ByVal lpKeyName As String,
                                                 ByVal nDefault As Integer,
                                                 ByVal lpFileName As String) As Integer
    End Function

    ' セクション内の項目・値一覧を取得する
    <DllImport("KERNEL32.DLL", CharSet:=CharSet.Auto)>
    Private Shared Function GetPrivateProfileSection(ByVal lpAppName As String,
                                                     <MarshalAs(UnmanagedType.LPWStr)> ByVal lpReturnedString As String,
                                                     ByVal nSize As Integer,
                                                     ByVal lpFileName As String) As Integer
    End Function


    Public Sub New(ByVal filePath As String)
        Me.filePath = filePath

    End Sub

    Public Function ReadBool(ByVal section As String, ByVal key As String, ByVal def As Boolean) As Boolean
        ' CInt(True) is -1 in Visual Basic, so the default becomes 1 or 0; any non-zero integer in
        ' the file reads as True.
        Return (GetPrivateProfileInt(section, key, CInt(def) * -1, filePath) <> 0)
    End Function

    Public Function ReadInteger(ByVal section As String, ByVal key As String, ByVal def As Integer) As Integer
        Return GetPrivateProfileInt(section, key, def, filePath)
    End Function

    Public Function ReadString(ByVal section As String, ByVal key As String, ByVal def As String) As String
        Dim val As New StringBuilder
        ' The API copies at most Capacity - 1 characters plus a terminating null, so longer values
        ' come back cut to 255 characters.
        val.Capacity = 256

        GetPrivateProfileString(section, key, def, val, val.Capacity, filePath)

        Return val.ToString
    End Function

    Public Function ReadSingle(ByVal section As String, ByVal key As String, ByVal def As Single) As Single
        Dim val As New StringBuilder
        Dim output As Single
        val.Capacity = 256

        ' The default is passed as text so that a missing key still parses; a stored value that
        ' does not parse also falls back to def.
        GetPrivateProfileString(section, key, Convert.ToString(def), val, val.Capacity, filePath)

        ' TryParse and Convert.ToString both use the current culture, so a value written by
        ' WriteSingle reads back correctly under the same culture.
        If Single.TryParse(val.ToString(), output) Then
            Return output
        Else
            Return def
        End If
    End Function

    Public Sub WriteBool(ByVal section As String, ByVal key As String, ByVal val As Boolean)
        ' Writes "1" for True and "0" for False, which ReadBool reads back as non-zero and zero.
        WritePrivateProfileString(section, key, (CInt(val) * -1).ToString(), filePath)
    End Sub

    Public Sub WriteInteger(ByVal section As String, ByVal key As String, ByVal val As Integer)
        WritePrivateProfileString(section, key, val.ToString(), filePath)
    End Sub

    Public Sub WriteString(ByVal section As String, ByVal key As String, ByVal val As String)
        WritePrivateProfileString(section, key, val, filePath)
    End Sub

    Public Sub WriteSingle(ByVal section As String, ByVal key As String, ByVal val As Single)
        WritePrivateProfileString(section, key, Convert.ToString(val), filePath)
    End Sub

    ' --- リストによるセクション値取得
    Public Function ReadSectionValues(ByVal section As String) As Collections.Generic.List(Of String)
        ' The 1024-character buffer bounds how much of a section is read; the API fills it with
        ' entries separated by nulls and ending in two nulls.
        Dim buf As String = "".PadRight(1024, ControlChars.NullChar)
        Dim Result As New Collections.Generic.List(Of String)

        Call GetPrivateProfileSection(section, buf, buf.Length, filePath)
        ' 文字列を加工してListに格納
        Dim sps() As String = buf.TrimEnd(ControlChars.NullChar).Split(ControlChars.NullChar)

        For Each item As String In sps
            ' Only the first "=" splits, so an entry "a=b=c" yields "b=c". Entries without "="
            ' are skipped.
            Dim kv() As String = item.Split({"="c}, 2)
            If (kv.Length >= 2) Then
                Result.Add(kv(1))

            End If
        Next

        Return Result
    End Function

    ' --- ディクショナリによるセクション値取得
    Public Function ReadSectionDictionaries(ByVal section As String) As Collections.Generic.Dictionary(Of String, String)
        ' セクションの値を取得
        Dim buf As String = "".PadRight(1024, ControlChars.NullChar)
        Dim Result As New Collections.Generic.Dictionary(Of String, String)
        Call GetPrivateProfileSection(section, buf, buf.Length, filePath)
        ' 文字列を加工してDictionaryに格納
        Dim sps() As String = buf.TrimEnd(ControlChars.NullChar).Split(ControlChars.NullChar)

        For Each item As String In sps
            Dim kv() As String = item.Split({"="c}, 2)
            If (kv.Length >= 2) Then
                ' Add throws if the same key text comes back twice, and the default comparer
                ' matches keys case-sensitively.
                Result.Add(kv(0), kv(1))

            End If
        Next

        Return Result
    End Function

End Class
