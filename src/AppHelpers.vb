''' <summary>
''' Shared helpers for the forms: the application and sample folders, file and folder dialogs,
''' input checks, combo binding, working-file cleanup and the licence period. Members of this
''' module can be used without the module name (sPath, isHankaku, createNewSample,
''' OpenFileDialogMode).
''' </summary>
Public Module AppHelpers

    ''' <summary>
    ''' SelectFile opens a SaveFileDialog only for FileSave, and any other value, FileOpen included,
    ''' opens an OpenFileDialog. SelectOpenFile and SelectSaveFile ignore the mode and fix the
    ''' dialog type themselves.
    ''' </summary>
    Public Enum OpenFileDialogMode
        FileSave = 1
        FileOpen = 2
    End Enum

#Region "フォルダ"

    ''' <summary>The folder of mipha.exe, without a trailing separator. Start-up makes it the current directory.</summary>
    Public ReadOnly AppDirectory As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
    ''' <summary>
    ''' AppPath, AppFolder and CdefInputImageFolder hold the same string as AppDirectory. They are
    ''' evaluated once, when the module is initialised, and AppDirectory is declared above them so
    ''' it already has its value.
    ''' </summary>
    Public ReadOnly AppPath As String = AppDirectory
    Public ReadOnly AppFolder As String = AppDirectory
    Public ReadOnly CdefInputImageFolder As String = AppDirectory

    ''' <summary>試料フォルダの置き場所（無ければ作成する）</summary>
    Public Function DataRootPath() As String
        ' CreateDirectory leaves an existing folder untouched, so every call returns a path that
        ' exists afterwards. For example, with AppDirectory C:\mipha it returns C:\mipha\result.
        IO.Directory.CreateDirectory(AppDirectory & "\result")
        Return AppDirectory & "\result"
    End Function

    Public Function sPath() As String
        Return DataRootPath()
    End Function

    ''' <summary>試料フォルダ。MIPHA_settings.config、details.xml はここに置く。</summary>
    Public Function GetSampleDirectory(ByVal sampleName As String) As String
        ' The sample name is appended as given. For "S01" the result is <AppDirectory>\result\S01.
        ' Calling this creates the result folder but not the sample folder itself.
        Return DataRootPath() & "\" & sampleName
    End Function

    Public Function GetSettingsFolder(ByVal sampleName As String) As String
        Return GetSampleDirectory(sampleName)
    End Function

    Public Function getResultDataPath(ByVal sampleName As String) As String
        Return GetSampleDirectory(sampleName)
    End Function

    ''' <summary>前処理後の画像</summary>
    Public Function GetPreprocessFolder(ByVal sampleName As String) As String
        ' For "S01" this is <AppDirectory>\result\S01\preprocess. GetImageDir returns the same
        ' folder.
        Return GetSampleDirectory(sampleName) & "\preprocess"
    End Function

    Public Function GetImageDir(ByVal sampleName As String) As String
        Return GetPreprocessFolder(sampleName)
    End Function

    ''' <summary>TWSで領域抽出した画像（解析対象）</summary>
    Public Function GetAnalyzeFolder(ByVal sampleName As String) As String
        Return GetSampleDirectory(sampleName) & "\analyze_img"
    End Function

    ''' <summary>2次元・3次元解析結果のCSV</summary>
    Public Function GetAnalyzeCsvFolder(ByVal sampleName As String) As String
        Return GetSampleDirectory(sampleName) & "\analysis"
    End Function

    Public Function GetSampleResultDirectory(ByVal sampleName As String) As String
        Return GetAnalyzeCsvFolder(sampleName)
    End Function

    ''' <summary>Avizo/Amira の出力（SpatialGraph、分岐解析結果）</summary>
    Public Function GetSampleOutputDirectory(ByVal sampleName As String) As String
        Return GetSampleDirectory(sampleName) & "\output"
    End Function

    ''' <summary>試料フォルダを作成し、copySettings のときは現在の設定を試料名に合わせて保存する。</summary>
    Public Sub createNewSample(ByVal sampleName As String, ByVal copySettings As Boolean)
        ' CreateDirectory also creates missing parent folders, so the first call brings the result
        ' and sample folders into being. For an existing sample, folders that are already there,
        ' and their files, are left as they are.
        IO.Directory.CreateDirectory(GetPreprocessFolder(sampleName))
        IO.Directory.CreateDirectory(GetAnalyzeFolder(sampleName))
        IO.Directory.CreateDirectory(GetAnalyzeCsvFolder(sampleName))
        IO.Directory.CreateDirectory(GetSampleOutputDirectory(sampleName))
        If copySettings Then
            ' The settings are written only after the folder exists, to MIPHA_settings.config
            ' directly in the sample folder.
            frmMain.SaveParameterSettings(GetSampleDirectory(sampleName) & "\MIPHA_settings.config", True, sampleName)
        End If
    End Sub

    ''' <summary>Top-level files of folder that match pattern; Date.MinValue (Nothing) deletes them all, otherwise only those written before olderThan. Missing folders and locked files are skipped.</summary>
    Public Sub DeleteFiles(ByVal folder As String, ByVal pattern As String, ByVal olderThan As Date)
        ' A missing folder is skipped silently instead of letting GetFiles throw.
        If Not IO.Directory.Exists(folder) Then Exit Sub
        ' GetFiles with only a pattern searches the top level, so files in subfolders are never
        ' touched.
        For Each f As String In IO.Directory.GetFiles(folder, pattern)
            Try
                ' Date.MinValue acts as the "delete all" value. With any other date, only files
                ' last written before it go; for example, Now.AddDays(-1) keeps files written
                ' within the last day. A failure on one file is swallowed, so the loop goes on
                ' with the next.
                If olderThan = Date.MinValue OrElse IO.File.GetLastWriteTime(f) < olderThan Then IO.File.Delete(f)
            Catch ex As Exception
            End Try
        Next
    End Sub

#End Region

#Region "ダイアログ"

    ''' <summary>フォルダ選択。キャンセル時は ""。</summary>
    Public Function SelectFolder(ByVal owner As IWin32Window, ByVal initialPath As String) As String
        Dim fbd As New FolderBrowserDialog
        ' The dialog opens at initialPath when that folder exists.
        fbd.SelectedPath = initialPath
        If fbd.ShowDialog(owner) = DialogResult.OK Then
            Return fbd.SelectedPath
        End If
        ' Any result other than OK, such as Cancel or closing the dialog, gives "".
        Return ""
    End Function

    Public Function GetFolder(ByVal owner As IWin32Window, ByVal initialPath As String) As String
        Return SelectFolder(owner, initialPath)
    End Function

    ''' <summary>
    ''' ファイル選択。currentPath（今の入力値：ファイルかフォルダ）から開き、無ければ initialDir から開く。
    ''' キャンセル時は ""。
    ''' </summary>
    Public Function SelectOpenFile(ByVal owner As IWin32Window, ByVal currentPath As String, ByVal fileName As String, ByVal filter As String, ByVal mode As OpenFileDialogMode, Optional ByVal initialDir As String = "") As String
        ' The mode argument is not used here; the dialog type alone decides open or save.
        Return ShowFileDialog(New OpenFileDialog, owner, currentPath, fileName, filter, initialDir)
    End Function

    Public Function SelectSaveFile(ByVal owner As IWin32Window, ByVal currentPath As String, ByVal fileName As String, ByVal filter As String, ByVal mode As OpenFileDialogMode, Optional ByVal initialDir As String = "") As String
        Return ShowFileDialog(New SaveFileDialog, owner, currentPath, fileName, filter, initialDir)
    End Function

    Public Function SelectFile(ByVal owner As IWin32Window, ByVal currentPath As String, ByVal fileName As String, ByVal filter As String, ByVal mode As OpenFileDialogMode, Optional ByVal initialDir As String = "") As String
        ' CType gives both branches of If the common type FileDialog, which the ternary If needs.
        Return ShowFileDialog(If(mode = OpenFileDialogMode.FileSave, CType(New SaveFileDialog, FileDialog), New OpenFileDialog), owner, currentPath, fileName, filter, initialDir)
    End Function

    Private Function ShowFileDialog(ByVal fd As FileDialog, ByVal owner As IWin32Window, ByVal currentPath As String, ByVal fileName As String, ByVal filter As String, ByVal initialDir As String) As String
        ' The filter uses the FileDialog syntax "description|pattern", with further pairs joined
        ' by "|".
        fd.Filter = filter
        fd.FileName = fileName
        'カレントディレクトリを変えない（相対パスを使っているため）
        fd.RestoreDirectory = True
        ' The order decides where the dialog opens. A folder in currentPath opens there and keeps
        ' fileName. An existing file opens in its folder, and its own name replaces fileName.
        ' Anything else, including "", falls back to initialDir.
        If IO.Directory.Exists(currentPath) Then
            fd.InitialDirectory = currentPath
        ElseIf IO.File.Exists(currentPath) Then
            fd.InitialDirectory = IO.Path.GetDirectoryName(currentPath)
            fd.FileName = IO.Path.GetFileName(currentPath)
        Else
            fd.InitialDirectory = initialDir
        End If
        If fd.ShowDialog(owner) = DialogResult.OK Then
            ' FileName holds the full path the user chose.
            Return fd.FileName
        End If
        Return ""
    End Function

#End Region

#Region "画像ファイル"

    ''' <summary>
    ''' フォルダ内の最初の画像（名前順）。Fiji の Image Sequence に渡す。画像が無いときは folder\pattern を返す。
    ''' </summary>
    Public Function FindFirstFile(ByVal folder As String, ByVal pattern As String) As String
        If IO.Directory.Exists(folder) Then
            Dim files As String() = IO.Directory.GetFiles(folder, pattern)
            ' The ordinal sort compares character codes, so "img10.tif" comes before "img2.tif".
            Array.Sort(files, StringComparer.Ordinal)
            For Each f As String In files
                ' ToLower makes the extension test case-insensitive, so ".TIF" is accepted too.
                Select Case IO.Path.GetExtension(f).ToLower()
                    Case ".tif", ".tiff", ".jpg", ".jpeg", ".bmp", ".png"
                        Return f
                End Select
            Next
        End If
        ' This fallback path need not name an existing file. Callers get folder\pattern, for
        ' example "dir\*.tif".
        Return folder & "\" & pattern
    End Function

    Public Function FindFileInFolder(ByVal folder As String, ByVal pattern As String) As String
        Return FindFirstFile(folder, pattern)
    End Function

#End Region

#Region "入力チェック"

    Public Function IsFolder(ByVal path As String) As Boolean
        Return IO.Directory.Exists(path)
    End Function

    Public Function IsValidFolder(ByVal path As String) As Boolean
        Return IsFolder(path)
    End Function

    Public Function FolderExists(ByVal path As String) As Boolean
        Return IsFolder(path)
    End Function

    Public Function IsPathSpecified(ByVal path As String) As Boolean
        Return HasText(path)
    End Function

    Public Function HasText(ByVal text As String) As Boolean
        ' VB's string comparison treats Nothing as "", so Nothing returns False here, the same as
        ' an empty string.
        Return text <> ""
    End Function

    Public Function IsNumericText(ByVal text As String) As Boolean
        Dim value As Double
        ' This parse uses the current culture, unlike AddParsedValue, so whether "1.5" or "1,5" is
        ' accepted depends on the system settings.
        Return Double.TryParse(text, value)
    End Function

    Public Function IsNumeric(ByVal text As String) As Boolean
        Return IsNumericText(text)
    End Function

    ''' <summary>半角英数字だけなら True。試料名はフォルダ名としてコマンドやマクロに渡る。</summary>
    Public Function isHankaku(ByVal text As String) As Boolean
        ' The + needs at least one character, so "" fails. "Sample_1" fails because of the
        ' underscore, and "abc123" passes. Only ASCII letters and digits match.
        Return System.Text.RegularExpressions.Regex.IsMatch(text, "^[A-Za-z0-9]+$")
    End Function

#End Region

#Region "コンボボックス"

    ''' <summary>
    ''' items（combo_cd、combo_text を持つ Hashtable の ArrayList）でコンボの一覧を置き換える。
    ''' 列 combo_cd（値）、combo_text（表示）の DataTable をバインドする。
    ''' </summary>
    Public Sub SetComboItems(ByVal combo As ComboBox, ByVal items As ArrayList, ByVal addBlank As Boolean)
        ' The columns are added without a type, so they hold strings, and the blank row gives ""
        ' as both value and text.
        Dim table As New DataTable
        table.Columns.Add("combo_cd")
        table.Columns.Add("combo_text")
        If addBlank Then table.Rows.Add("", "")
        ' DisplayMember and ValueMember are set before DataSource, so the binding picks them up
        ' the moment the table is attached.
        combo.DisplayMember = "combo_text"
        combo.ValueMember = "combo_cd"
        combo.DataSource = table
        ' The rows are added after binding, and the bound DataTable shows them in the list. A
        ' blank row, when asked for, therefore stays at the top.
        AddComboBox(combo, items)
    End Sub

    Public Sub FillComboBox(ByVal combo As ComboBox, ByVal items As ArrayList, ByVal addBlank As Boolean)
        SetComboItems(combo, items, addBlank)
    End Sub

    ''' <summary>バインド済みの一覧に items を追加する。</summary>
    Public Sub AddComboBox(ByVal combo As ComboBox, ByVal items As ArrayList)
        For Each item As Hashtable In items
            ' combo.DataSource must already be a DataTable, as SetComboItems leaves it, or the
            ' CType throws. Each item must be a Hashtable with the keys combo_cd and combo_text.
            CType(combo.DataSource, DataTable).Rows.Add(item("combo_cd"), item("combo_text"))
        Next
    End Sub

#End Region

#Region "その他"

    ''' <summary>ImageJ の値（. 区切り）を追加する。数値でない値（空欄など）は飛ばす。</summary>
    Public Sub AddParsedValue(ByVal values As List(Of Double), ByVal text As String)
        Dim value As Double
        ' The invariant culture always reads "." as the decimal point, and Float also accepts
        ' exponents, so "3.5" gives 3.5 and "1e3" gives 1000. On a False result the list is left
        ' unchanged.
        If Double.TryParse(text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, value) Then
            values.Add(value)
        End If
    End Sub

    ''' <summary>ジョブID（マクロのファイル名に使うので空白を含まない）。index が 0 以上なら末尾に付ける。</summary>
    Public Function CreateJobId(ByVal index As Integer, ByVal prefix As String) As String
        ' The stamp is 17 digits, year through milliseconds. An index of -1 adds no suffix, and
        ' index 2 adds "_2". Two calls in the same millisecond with the same prefix and index give
        ' the same id.
        Return prefix & Now.ToString("yyyyMMddHHmmssfff") & If(index >= 0, "_" & index, "")
    End Function

    Public Function ConfirmExit(ByVal noConfirm As Boolean) As Boolean
        ' OrElse stops at noConfirm=True, so no dialog is shown then.
        Return noConfirm OrElse MessageBox.Show("終了しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
    End Function

    Public Sub ResetErrors(ByVal sampleName As String)
        'エラー情報はどこにも記録していないので、リセットするものはない
    End Sub

    ''' <summary>文書・URL を関連付けられたアプリケーションで開く。Mono の Process.Start は開くプログラムを
    ''' 起動できないので、Windows 以外では xdg-open に渡す。</summary>
    Public Sub OpenWithAssociatedApplication(ByVal target As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' UseShellExecute=False runs xdg-open directly as a program. The added quotes keep a
            ' target with spaces together as one argument.
            Process.Start(New ProcessStartInfo("xdg-open", """" & target & """") With {.UseShellExecute = False})
        Else
            ' On non-Unix platforms Process.Start is given the target itself, so the system opens
            ' it with its associated application.
            Process.Start(target)
        End If
    End Sub

#End Region

#Region "ライセンス"

    ''' <summary>使用可能期間（レジストリ Software\melrilin\reg に保存）</summary>
    Public availablePeriod As String = ""

    Public Function CheckSerialLength(ByVal serial As String) As Boolean
        Return serial.Length > 0
    End Function

    ''' <summary>照合に使う鍵はこのソースでは伏せられている（"SERIAL_KEY_PLACEHOLDER"）ため、どのコードも受け付けない。</summary>
    Public Function CheckSerial(ByVal serial As String, ByVal flag As Boolean) As Boolean
        Return False
    End Function

    ''' <summary>期限の復号には伏せられた鍵が要るため、ここでは何も復号しない。</summary>
    Public Function GetExpiration(ByVal serial As String, ByVal key As String) As String
        Return ""
    End Function

    Public Sub Write(ByVal subKey As String, ByVal value As String)
        ' CreateSubKey opens the key under HKEY_CURRENT_USER, or creates it when missing. The
        ' value name is always availablePeriod, so each write replaces the last.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(subKey).SetValue("availablePeriod", value)
    End Sub

    Public Function Read(ByVal subKey As String) As String
        ' OpenSubKey opens the key read-only. A missing key returns "", and a missing value also
        ' yields "" through the GetValue default.
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(subKey)
        If key Is Nothing Then Return ""
        Return CStr(key.GetValue("availablePeriod", ""))
    End Function

#End Region

End Module
