' Part of the main form: it runs a TWS classifier over an input image folder to extract 2D
' regions, exports result grids as Shift-JIS CSV, and copies every parameter control to and from
' an XML settings file through clsSettings. The load handler fills the Default* folder fields
' before any save, because SaveParameterSettings uses them whenever a folder box is blank. Two
' timer handlers poll for the last class part file of a running 2D analysis. They then merge the
' per-image CSV parts with cmd's type command, load the merged files into ImageJGrid and
' ImageJ2Grid, and clear the shared AnalysisRunning and ResultsPending flags so later ticks do
' nothing. The radio-button handlers all drive GridPanel2 through SetPanelVisible.
Imports System.Math
Imports System.Threading
Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Xml.Serialization
Imports System.Data.SqlClient

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "フィールド"

    '入力フォルダ
    'CraftItOutput1
    'CraftItOutput2
    'Preprocess Output

    'TWS Output

    'Preprocess Macro

#End Region
    ''' <summary>
    ''' 留意点　2次元画像生成(TWS 領域抽出)
    ''' </summary>
    Private Sub RunTwsClassify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RunTwsClassifyButton2.Click
        ' Any exception in the steps below is shown in a message box. Steps that finished before
        ' it, such as clearing the output folder, are not undone.
        Try

            ' Both folders are checked before anything is deleted, so a missing folder leaves the
            ' disk untouched.
            If Not AppHelpers.IsValidFolder(InputFolderBox.Text) Then
                MsgBox("入力画像フォルダを指定してください。", vbCritical, "エラー")
                Exit Sub
            End If

            If Not AppHelpers.IsValidFolder(TwsOutputFolderBox.Text) Then
                MsgBox("出力画像フォルダを指定してください。", vbCritical, "エラー")
                Exit Sub
            End If

            ' ClearImageFolder returning False stops the run, so classification never writes into
            ' a folder that still holds old images.
            If Not ClearImageFolder(TwsOutputFolderBox.Text, True) Then
                Exit Sub
            End If

            ' The sample's preprocess folder is emptied or created here, so the macro below always
            ' starts with a folder that exists and holds no earlier files.
            If (System.IO.Directory.Exists(AppHelpers.GetPreprocessFolder(CboSampleName.Text))) Then
                'フォルダがあったら削除する。
                IscOutForcedPreprocess.clearImage()

                ' GetFiles lists only the files directly in the folder, so any subfolders and
                ' their contents are left in place.
                Dim strFilePaths As String() = System.IO.Directory.GetFiles(AppHelpers.GetPreprocessFolder(CboSampleName.Text))
                ' そのフォルダに含まれるすべてのファイルとフォルダに対し反復処理を行う
                Dim strFilePath As String

                For Each strFilePath In strFilePaths
                    ' ファイル削除
                    System.IO.File.Delete(strFilePath)
                Next
            Else
                ' CreateDirectory also creates any missing parent folders of the preprocess path.
                System.IO.Directory.CreateDirectory(AppHelpers.GetPreprocessFolder(CboSampleName.Text))
            End If

            Dim macroName As String = ""

            ' resultsPath is never assigned and is passed empty to RunAnalysisMacroAndLoad.
            Dim imagePath As String = ""
            Dim resultsPath As String = ""

            Dim classifierPath As String = ""

            ' Only the first file found under any extension is passed as the image path. The rest
            ' of the folder is left to the macro that WriteClassifyMacro writes.
            imagePath = AppHelpers.FindFirstFile(InputFolderBox.Text, "*.*")

            ' The classifier is looked up by its trimmed combo text under the application's
            ' classifier folder. For example, " model1 " becomes AppFolder\classifier\model1.
            classifierPath = AppHelpers.AppFolder & "\classifier\" & Trim(ClassifierComboBox2.Text)
            StatusMessageLabel.Text = "TWSによる領域抽出中です。"

            'TWS の分類器で領域抽出をする。
            macroName = WriteClassifyMacro(imagePath, TwsOutputFolderBox.Text, classifierPath, TxtPreprocess.Text, AppHelpers.GetPreprocessFolder(CboSampleName.Text))

            ' An empty macro name means no macro was produced. Running it and refreshing the
            ' viewer are then skipped, but the status text is still cleared and the radio buttons
            ' below are still set.
            If macroName.Length > 0 Then
                '分類した情報をcsvに記載します
                RunAnalysisMacroAndLoad(macroName, resultsPath, TwsOutputFolderBox.Text, Nothing)

                'グラフをリセットする。
                LoadOverlayFiles()

                'バグ修正用のGraph再描画処理追加
                ShowPreviewImage(CStr(PreprocessedFileList(ImageTrackBar2.Value - 1)))
                ' Both lists are indexed with the track bar value minus one, so a track bar value
                ' of 1 shows element 0. The lists must hold at least that many entries, or the
                ' exception lands in the Catch below.
                ShowOverlayImage(CStr(ClassFilePaths(ImageTrackBar2.Value - 1)))
            End If

            ' The status text is cleared whether or not a macro ran.
            StatusMessageLabel.Text = ""

            ' Checking TwsRadioButton2 fires TwsRadioButton2_CheckedChanged, which enables ClassComboBox2
            ' and shows GridPanel2.
            TwsRadioButton2.Checked = True
            TwsRadio3d.Checked = True

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' 2次元の解析結果をCSVファイルに保存する（Result2D.csv)
    ''' </summary>
    Private Sub SaveResult2d_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExportCsv1Button2.Click
        ' Exports the per-region 2D grid through the save dialog, with Result2D.csv offered as the
        ' default file name.
        SaveCsv(ImageJGrid, "Result2D.csv")
    End Sub

    ''' <summary>
    ''' 2次元の相の判定結果サマリー情報をCSVファイルに保存する（Summary_Result2D.csv)
    ''' </summary>
    Private Sub SaveSummary2d_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExportCsv2Button2.Click
        ' Exports the 2D class summary grid through the save dialog, with Summary_Result2D.csv
        ' offered as the default file name.
        SaveCsv(ImageJ2Grid, "Summary_Result2D.csv")
    End Sub


    ''' <summary>
    ''' Writes every grid cell as text, with commas between cells and CRLF after each row, in
    ''' Shift-JIS. When blnShowDialogue is True, filename is only the name suggested in the dialog,
    ''' and a cancelled dialog writes nothing. When it is False, filename is the full target path
    ''' and the dialog is never shown. Either way an existing file is replaced.
    ''' </summary>
    Sub SaveCsv(ByVal grid As DataGridView,
        ByVal filename As String, Optional blnShowDialogue As Boolean = True)

        'SaveFileDialogクラスのインスタンスを作成
        Dim sfd As New SaveFileDialog()

        ' In dialog mode this is only the starting name; the user's choice in sfd.FileName is what
        ' gets written.
        sfd.FileName = filename

        '保存先のディレクトリ
        sfd.InitialDirectory = "C:\"
        sfd.Filter =
        "CSVファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        'Filterプロパティを設定すると、ファイルの種類を選択できる
        sfd.FilterIndex = 1
        'FilterIndexプロパティを設定すると、選択されているファイルの種類を取得・設定できる
        sfd.Title = "保存先のファイルを選択してください"
        'Titleプロパティを設定すると、ダイアログボックスのタイトルを変更できる
        sfd.RestoreDirectory = True
        'RestoreDirectoryプロパティをTrueにすると、
        'ダイアログボックスを閉じる前に、現在のディレクトリを復元する
        sfd.OverwritePrompt = True
        'OverwritePromptプロパティをTrueにすると、
        'すでに存在するファイルを指定したとき警告メッセージを表示する
        'デフォルトでTrue
        sfd.CheckPathExists = True
        'CheckPathExistsプロパティをTrueにすると、
        '存在しないパスが指定されたとき警告を表示する
        'デフォルトでTrue

        If blnShowDialogue AndAlso sfd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Console.WriteLine(sfd.FileName)
            'OKボタンがクリックされたとき、選択されたファイル名を表示する
            Dim sw As New IO.StreamWriter(sfd.FileName, False, System.Text.Encoding.GetEncoding("SHIFT-JIS"))

            ' Rows and columns are walked by index in grid order. Column headers are not written,
            ' only cell values.
            For i = 0 To grid.Rows.Count - 1
                For j = 0 To grid.Columns.Count - 1
                    Dim sVal As String = ""
                    ' A cell whose value is Nothing is written as an empty field, so the column
                    ' count stays the same on every row.
                    If (grid.Rows(i).Cells(j).Value IsNot Nothing) Then sVal = (grid.Rows(i).Cells(j).Value.ToString)
                    ' The comma goes after every cell except the last. For cells "A", Nothing and
                    ' "C", the row becomes A,,C followed by CRLF.
                    If (j < grid.Columns.Count - 1) Then sVal &= ","
                    sw.Write(sVal)
                Next
                ' Each row ends with CRLF, including the last one.
                sw.Write(vbCrLf)
            Next

            sw.Close()

        ElseIf Not blnShowDialogue Then

            ' Same output as the dialog branch, written straight to the given path with no
            ' overwrite prompt. The timer handlers use this branch to save ResultSum2d.csv.
            Dim sw As New IO.StreamWriter(filename, False,
                System.Text.Encoding.GetEncoding("SHIFT-JIS"))

            For i = 0 To grid.Rows.Count - 1
                For j = 0 To grid.Columns.Count - 1
                    Dim sVal As String = ""
                    If (grid.Rows(i).Cells(j).Value IsNot Nothing) Then sVal = (grid.Rows(i).Cells(j).Value.ToString)
                    If (j < grid.Columns.Count - 1) Then sVal &= ","
                    sw.Write(sVal)
                Next
                sw.Write(vbCrLf)
            Next

            sw.Close()
        End If

    End Sub


    Private Sub TwsRadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TwsRadioButton2.CheckedChanged
        ' The class combo is usable only while the TWS option is selected, and the grid panel
        ' follows the same state.
        ClassComboBox2.Enabled = TwsRadioButton2.Checked
        SetPanelVisible(TwsRadioButton2.Checked)
    End Sub

    ''' <summary>
    ''' This keys off TwsRadioButton2, not CraftItRadioButton, so a change of the CraftIt choice recomputes
    ''' the TWS state.
    ''' </summary>
    Private Sub CraftItRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CraftItRadioButton.CheckedChanged
        ' The result is the same as in the TWS handler, so whichever of the two buttons raises the
        ' event, the state matches TwsRadioButton2.
        ClassComboBox2.Enabled = TwsRadioButton2.Checked
        SetPanelVisible(TwsRadioButton2.Checked)
    End Sub

    ''' <summary>
    ''' GridPanel2 is also set by the two handlers above. Whichever CheckedChanged event fires last
    ''' decides its visibility.
    ''' </summary>
    Private Sub RbnPreprocess_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RbnPreprocess.CheckedChanged
        SetPanelVisible(RbnPreprocess.Checked)
    End Sub

    ''' <summary>
    ''' Shows GridPanel2 when isVisible is True and hides it otherwise. It keeps no state of its
    ''' own.
    ''' </summary>
    Private Sub SetPanelVisible(ByVal isVisible As Boolean)
        If isVisible Then
            GridPanel2.Visible = True
        Else
            GridPanel2.Visible = False
        End If
    End Sub

    Private Sub RefreshClassifiers_Click(ByVal sender As Object, ByVal e As EventArgs)
        LoadClassifierModels()
    End Sub


    ''' <summary>
    ''' 設定値の保存　閉じるを押下時
    ''' </summary>
    Private Sub ConfirmSaveOnClose(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Timers are stopped first, before the prompt below can block on user input.
        StopAllTimers()

        ' With no sample name there is no per-sample settings path, so nothing is saved or reset
        ' and the form closes normally.
        If Trim(CboSampleName.Text).Length > 0 Then
            If System.Windows.Forms.DialogResult.Yes = System.Windows.Forms.MessageBox.Show(
                    "設定を保存しますか？", "確認", MessageBoxButtons.YesNo,
                    MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) Then
                ' The prompt defaults to No, so pressing Enter skips writing MIPHA_settings.config
                ' into the sample's settings folder.
                SaveParameterSettings(AppHelpers.GetSettingsFolder(CboSampleName.Text) & "\MIPHA_settings.config")
            End If

            'エラーリセット
            AppHelpers.ResetErrors(CboSampleName.Text)

            ' SaveSettings runs whatever the answer to the prompt was. When it fails, the message
            ' is shown and the handler returns without changing e.
            If SaveSettings() = False Then
                MessageBox.Show("設定を保存できませんでした。設定値を確認してください。")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blank folder and macro fields fall back to the Default values, and the TWS output folders
    ''' fall back to DefaultTwsOutput. The file is written as UTF-8 without a byte order mark and
    ''' replaces any existing file. Any exception is shown, and the file may be left unwritten.
    ''' </summary>
    Public Sub SaveParameterSettings(ByVal filepath As String, Optional blnCopySettings As Boolean = False, Optional SampleName As String = "")
        ' Builds a clsSettings from the current controls and serializes it with XmlSerializer.
        ' ReadParameterSettings reads the same property names back.
        Try
            '設定クラスのインスタンスを作成()
            Dim data As New clsSettings()
            'XmlSerializerオブジェクトを作成
            Dim serializer As New XmlSerializer(GetType(clsSettings))

            ' Each property is copied straight from its control. Only the folder and macro fields
            ' listed in the summary are replaced with a default when their text is empty.
            With data
                '入力フォルダ
                If InputFolderBox.Text <> "" Then
                    .InputFolder = InputFolderBox.Text
                Else
                    .InputFolder = DefaultInputFolder
                End If

                ''InputVoxelSizeX
                .InputVoxelSizeX = OriginalVoxelSizeXTextBox.Text

                ''InputVoxelSizeY
                .InputVoxelSizeY = TxtOriginalVoxelSizeY.Text

                ''InputVoxelSizeZ
                .InputVoxelSizeZ = TxtOriginalVoxelSizeX.Text

                .DigitsURL = TxtUri.Text

                ''CraftItOutput2

                If TxtOutputFolder2.Text <> "" Then
                    .CraftItOutput2 = TxtOutputFolder2.Text
                Else
                    .CraftItOutput2 = DefaultCraftItOutput2
                End If

                ' Combo boxes are stored by their displayed text, not their selected index, so a
                ' value typed by the user is kept as typed.
                .CraftItOutFilter2 = CboFilter2.Text
                ''AllCraftItOutFilter1
                .AllCraftItOutFilter1 = CboAllFilter.Text

                ''AllCraftItOutFilter2
                .AllCraftItOutFilter2 = CboAllFilter2.Text

                'TWS出力先'
                If TwsOutputFolderBox.Text <> "" Then
                    .TWSOutput = TwsOutputFolderBox.Text
                Else
                    .TWSOutput = DefaultTwsOutput
                End If

                .TWSClassifier = ClassifierComboBox2.Text
                'AllTWSClassifier
                .AllTWSClassifier = CboAllClassifier.Text
                'PreprocessMacro
                If TxtPreprocess.Text <> "" Then
                    .PreprocessMacro = TxtPreprocess.Text
                Else
                    .PreprocessMacro = DefaultPreprocessMacro
                End If

                ''PreprocessOutput 
                If TxtOutputFolderPreprocess.Text <> "" Then
                    .PreprocessOutput = TxtOutputFolderPreprocess.Text
                Else
                    .PreprocessOutput = DefaultPreprocessOutput
                End If

                ''TargetPreprocess
                .TargetPreprocess = RbnPreprocess.Checked

                ''TargetCraftIT
                .TargetCraftIT = CraftItRadioButton.Checked

                ''TargetTWS
                .TargetTWS = TwsRadioButton2.Checked

                ''AllTargetPreprocess
                .AllTargetPreprocess = RbnAllPreprocess.Checked

                ''AllTargetCraftIT
                .AllTargetCraftIT = RbnAllCraftit.Checked

                ''AllTargetTWS
                .AllTargetTWS = RbnAllTws.Checked

                ''ExcludeEdges
                .ExcludeEdges = ChkExcludeEdges.Checked

                ''IncludeHoles
                .IncludeHoles = ChkIncludeHoles.Checked

                ''RangeAreaMin
                .RangeAreaMin = TxtRangeMin.Text

                ''RangeAreaMax
                .RangeAreaMax = TxtRangeMax.Text

                ''RangeVolumeMin
                .RangeVolumeMin = TxtRangeVolMin.Text

                ''RangeVolumeMax
                .RangeVolumeMax = TxtRangeVolMax.Text

                ''Out2dAverage
                .Out2dAverage = Chk2dAverage.Checked

                ''Out2dStandardDeviation
                .Out2dStandardDeviation = Chk2dStandardDeviation.Checked

                ''Out2dCount
                .Out2dCount = Chk2dCount.Checked

                ''Out2dShape
                .Out2dShape = Chk2dShape.Checked

                ''Out2dEllipse
                .Out2dEllipse = Chk2dEllipse.Checked

                ''Out2dFeret
                .Out2dFeret = Chk2dFeret.Checked

                ''AllOut2dAverage
                .AllOut2dAverage = ChkAll2dAverage.Checked

                ''AllOut2dStandardDeviation
                .AllOut2dStandardDeviation = ChkAll2dStandardDeviation.Checked

                ''AllOut2dCount
                .AllOut2dCount = ChkAll2dCount.Checked

                ''AllOut2dShape
                .AllOut2dShape = ChkAll2dShape.Checked

                ''AllOut2dEllipse
                .AllOut2dEllipse = ChkAll2dEllipse.Checked

                ''AllOut2dFeret
                .AllOut2dFeret = ChkAll2dFeret.Checked

                ''VoxelSizeX
                .VoxelSizeX = VoxelSizeXBox.Text

                ''VoxelSizeY
                .VoxelSizeY = VoxelSizeYBox.Text

                ''VoxelSizeZ
                .VoxelSizeZ = VoxelSizeZBox.Text
                ''AllVoxelSizeX
                .AllVoxelSizeX = TxtAllVoxelSizeX.Text

                ''AllVoxelSizeY
                .AllVoxelSizeY = TxtAllVoxelSizeY.Text

                ''AllVoxelSizeZ
                .AllVoxelSizeZ = TxtAllVoxelSizeZ.Text
                'AllPreprocessedWidth
                .AllPreprocessedWidth = TxtAllPreprocessedWidth.Text

                'PreprocessedWidth
                .PreprocessedWidth = TxtPreprocessedWidth.Text
                'AvizoAmiraPath
                .AvizoAmiraPath = AvizoAmiraPathTextBox.Text
                'ExcelPath
                .ExcelPath = TxtExcelExe.Text
                'ExcelDataPath
                .ExcelDataPath = TxtExcelData.Text

                'InverseAnalysisPath
                .InverseAnalysisPath = TxtInverseAnalysisExe.Text

                'AnalyzeCsvOutputFolder
                .AnalyzeCsvOutputFolder = TxtAnalyzeCsvOutputFolder.Text

                ''UseAvizo92
                .UseAvizo92 = (ChkUseAvizo92.CheckState)

                ''Futa
                .Futa = (ChkFuta.CheckState)

                ''NonSmoothing
                .NonSmoothing = (ChkNonSmoothing.CheckState)

                ''NotDisplayAnalyzeResult
                .NotDisplayAnalyzeResult = (ChkNotDisplayAnalyzeResult.CheckState)

                ''NotGenerateSurface
                .NotGenerateSurface = (ChkNotGenerateSurf.CheckState)

                ''Out3dEuler
                .Out3dEuler = (Chk3dEuler.CheckState)

                ''Out3dGenus
                .Out3dGenus = (Chk3dGenus.CheckState)
                .Out3dEuler = (Chk3dEuler.CheckState)
                ''Out3dStandardDeviation
                .Out3dStandardDeviation = Chk3dStandardDeviation.Checked

                'ClassNumber3d
                .ClassNumber3d = NudClassNumber.Value

                .SkeletonGen = Chk3dBranchAnalysis.CheckState
                'SkeletonClass
                .SkeletonClass = NudSkelClassNumber.Value
                .SkeletonPath = TxtSpatialGraphFilepath.Text
                'MergeDist
                .MergeDist = TxtMergeDist.Text

                .AllSkeletonGen = ChkAllBranchAnalysis.CheckState

                .OutFeret = Chk3dFeret.Checked

                .AllOutFeret = ChkAllFeret.Checked

                .Out3dFracta = FractaCheck.Checked

                .AllOut3dFracta = AllFractaCheck.Checked

                .Out3dCurvature = CurvatureCheck.Checked

                .AllOut3dCurvature = ChkAll3dCurvature.Checked
                '----------------------------------------------------------
                'AllDigitsURL
                .AllDigitsURL = TxtAllURI.Text

                ''AllPreprocessOutput
                If TxtAllOutputFolderPreprocess.Text <> "" Then
                    .AllPreprocessOutput = TxtAllOutputFolderPreprocess.Text
                Else
                    .AllPreprocessOutput = DefaultPreprocessOutput
                End If

                ''AllCraftItOutput1 
                If TxtAllOutputFolder.Text <> "" Then
                    .AllCraftItOutput1 = TxtAllOutputFolder.Text
                Else
                    .AllCraftItOutput1 = DefaultCraftItOutput1
                End If

                ''AllCraftItOutput2

                If TxtAllOutputFolder2.Text <> "" Then
                    .AllCraftItOutput2 = TxtAllOutputFolder2.Text
                Else
                    .AllCraftItOutput2 = DefaultCraftItOutput2
                End If


                'AllTWSOutput 
                If TxtAllOutputFolderTws.Text <> "" Then
                    .AllTWSOutput = TxtAllOutputFolderTws.Text
                Else
                    .AllTWSOutput = DefaultTwsOutput
                End If

                'AllUseAvizo92
                .AllUseAvizo92 = (ChkAllUseAvizo92.CheckState)

                'AllAvizoAmiraPath
                .AllAvizoAmiraPath = TxtAllAvizoAmiraPath.Text

                'AllAnalyzeCsvOutputFolder
                .AllAnalyzeCsvOutputFolder = TxtAllAnalyzeCsvOutputFolder.Text

                'AllAnalyzeFolder
                .AllAnalyzeFolder = TxtAllAnalyzeFolder.Text

                ''AllOrganizationDataFilePath
                .AllOrganizationDataFilePath = TxtAllOrganizationDataFilePath.Text

                ''AllPredictionModelFilePath 
                .AllPredictionModelFilePath = TxtAllPredictionModelFilePath.Text

                ''AllInverseAnalysisPath 
                .AllInverseAnalysisPath = TxtAllInverseAnalysisExe.Text

                ''AllPreprocessMacro
                .AllPreprocessMacro = TxtAllPreprocess.Text

                ''AllExcludeEdges
                .AllExcludeEdges = (ChkAllExcludeEdges.CheckState)

                ''AllIncludeHoles
                .AllIncludeHoles = (ChkAllIncludeHoles.CheckState)

                ''AllRangeAreaMin 
                .AllRangeAreaMin = TxtAllRangeMin.Text

                ''AllRangeAreaMax 
                .AllRangeAreaMax = TxtAllRangeMax.Text

                ''AllRangeVolumeMin 
                .AllRangeVolumeMin = TxtAllRangeVolMin.Text

                'AllRangeVolumeMax 
                .AllRangeVolumeMax = TxtAllRangeVolMax.Text

                'AllFuta 
                .AllFuta = (ChkAllFuta.CheckState)

                ''AllNonSmoothing
                .AllNonSmoothing = (ChkAllNonSmoothing.CheckState)

                ''AllNotDisplayAnalyzeResult
                .AllNotDisplayAnalyzeResult = (ChkAllNotDisplayAnalyzeResult.CheckState)

                ''AllNotGenerateSurface
                .AllNotGenerateSurface = (ChkAllNotGenerateSurf.CheckState)

                'AllclassNumber3d 
                .AllclassNumber3d = NudAllClassNumber.Value

                ''AllOutAfterProcess
                .AllOutAfterProcess = (ChkAllOprnAfterProcess.CheckState)

                ''AllOutAfterAnalysis
                .AllOutAfterAnalysis = (ChkAllOpenAfterAnalyse.CheckState)

                ''AllTargetDataFilePath 
                .AllTargetDataFilePath = TxtAllTargetDataFilePath.Text

                ''AllPredictModelFilePath
                .AllPredictModelFilePath = TxtAllPredictModelFilePath.Text

                ''AllOut3dEuler
                .AllOut3dEuler = (ChkAll3dEuler.CheckState)

                ''AllOut3dGenus
                .AllOut3dGenus = (ChkAll3dGenus.CheckState)
                .AllOut3dEuler = (ChkAll3dEuler.CheckState)

                .allOut3dStandardDeviation = ChkAll3dStandardDeviation.Checked

                ''コピーを保存するときはAll処理から持ってくる。
                If blnCopySettings Then
                    ' In copy mode, the output folders are rebuilt from SampleName, so the saved
                    ' file points at that sample's folders and not at the ones shown on the form.
                    ' Both TWS output fields take the analyze folder, not a TWS-specific one.
                    .AllPreprocessOutput = AppHelpers.GetPreprocessFolder(SampleName)
                    .PreprocessOutput = AppHelpers.GetPreprocessFolder(SampleName)

                    .AllAnalyzeCsvOutputFolder = AppHelpers.GetAnalyzeCsvFolder(SampleName)
                    .AnalyzeCsvOutputFolder = AppHelpers.GetAnalyzeCsvFolder(SampleName)

                    .AllAnalyzeFolder = AppHelpers.GetAnalyzeFolder(SampleName)
                    .AllTWSOutput = AppHelpers.GetAnalyzeFolder(SampleName)
                    .TWSOutput = AppHelpers.GetAnalyzeFolder(SampleName)
                End If

                ' These three master check boxes are stored by CheckState and restored through
                ' Checked in ReadParameterSettings.
                .ChkAllProcess = ChkAllProcess.CheckState
                .ChkAll2dAnalysis = ChkAll2dAnalysis.CheckState
                .ChkAll3dAnalysis = ChkAll3dAnalysis.CheckState
            End With

            '書き込むファイルが既に存在している場合は、上書きする
            Dim fs As New System.IO.StreamWriter(
                filepath, False, New System.Text.UTF8Encoding(False))

            'シリアル化し、XMLファイルに保存する
            serializer.Serialize(fs, data)
            ' The writer is closed only after Serialize returns. If Serialize throws, the message
            ' box below is shown instead.
            fs.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The reverse of SaveParameterSettings: every value goes back into the control it was read from.
    ''' A missing file is normal (a sample created without copying), so the clsSettings defaults are
    ''' used without a message. Any other exception is shown, as in SaveParameterSettings.
    ''' </summary>
    Public Sub ReadParameterSettings(ByVal filepath As String)
        Try
            Dim data As New clsSettings()
            ' When the file is absent, data keeps the values of a new clsSettings, and those
            ' values overwrite every control below.
            If File.Exists(filepath) Then
                Dim serializer As New XmlSerializer(GetType(clsSettings))
                ' The file is read as UTF-8, matching the encoding SaveParameterSettings writes.
                Dim fs As New System.IO.StreamReader(filepath, New System.Text.UTF8Encoding(False))
                data = CType(serializer.Deserialize(fs), clsSettings)
                fs.Close()
            End If

            ' Controls are set in the order listed. If an assignment throws, for example a
            ' NumericUpDown value outside its Minimum and Maximum, the controls above it keep
            ' their new values and those below keep their old ones.
            With data
                InputFolderBox.Text = .InputFolder
                ' The viewer and the image lists follow the sample's input folder, as after browsing
                ' it; the saved sizes below then replace the ones scaled from its image.
                If Directory.Exists(.InputFolder) Then ReloadImageList()
                OriginalVoxelSizeXTextBox.Text = .InputVoxelSizeX
                TxtOriginalVoxelSizeY.Text = .InputVoxelSizeY
                TxtOriginalVoxelSizeX.Text = .InputVoxelSizeZ
                TxtUri.Text = .DigitsURL
                TxtOutputFolder2.Text = .CraftItOutput2
                CboFilter2.Text = .CraftItOutFilter2
                CboAllFilter.Text = .AllCraftItOutFilter1
                CboAllFilter2.Text = .AllCraftItOutFilter2
                TwsOutputFolderBox.Text = .TWSOutput
                ClassifierComboBox2.Text = .TWSClassifier
                CboAllClassifier.Text = .AllTWSClassifier
                TxtPreprocess.Text = .PreprocessMacro
                TxtOutputFolderPreprocess.Text = .PreprocessOutput
                ' Setting these Checked properties raises their CheckedChanged handlers, so
                ' GridPanel2's visibility and ClassComboBox2's enabled state end up as the last
                ' handler to fire leaves them.
                RbnPreprocess.Checked = .TargetPreprocess
                CraftItRadioButton.Checked = .TargetCraftIT
                TwsRadioButton2.Checked = .TargetTWS
                RbnAllPreprocess.Checked = .AllTargetPreprocess
                RbnAllCraftit.Checked = .AllTargetCraftIT
                RbnAllTws.Checked = .AllTargetTWS
                ChkExcludeEdges.Checked = .ExcludeEdges
                ChkIncludeHoles.Checked = .IncludeHoles
                TxtRangeMin.Text = .RangeAreaMin
                TxtRangeMax.Text = .RangeAreaMax
                TxtRangeVolMin.Text = .RangeVolumeMin
                TxtRangeVolMax.Text = .RangeVolumeMax
                Chk2dAverage.Checked = .Out2dAverage
                Chk2dStandardDeviation.Checked = .Out2dStandardDeviation
                Chk2dCount.Checked = .Out2dCount
                Chk2dShape.Checked = .Out2dShape
                Chk2dEllipse.Checked = .Out2dEllipse
                Chk2dFeret.Checked = .Out2dFeret
                ChkAll2dAverage.Checked = .AllOut2dAverage
                ChkAll2dStandardDeviation.Checked = .AllOut2dStandardDeviation
                ChkAll2dCount.Checked = .AllOut2dCount
                ChkAll2dShape.Checked = .AllOut2dShape
                ChkAll2dEllipse.Checked = .AllOut2dEllipse
                ChkAll2dFeret.Checked = .AllOut2dFeret
                VoxelSizeXBox.Text = .VoxelSizeX
                VoxelSizeYBox.Text = .VoxelSizeY
                VoxelSizeZBox.Text = .VoxelSizeZ
                TxtAllVoxelSizeX.Text = .AllVoxelSizeX
                TxtAllVoxelSizeY.Text = .AllVoxelSizeY
                TxtAllVoxelSizeZ.Text = .AllVoxelSizeZ
                TxtAllPreprocessedWidth.Text = .AllPreprocessedWidth
                TxtPreprocessedWidth.Text = .PreprocessedWidth
                AvizoAmiraPathTextBox.Text = .AvizoAmiraPath
                TxtExcelExe.Text = .ExcelPath
                TxtExcelData.Text = .ExcelDataPath
                TxtInverseAnalysisExe.Text = .InverseAnalysisPath
                TxtAnalyzeCsvOutputFolder.Text = .AnalyzeCsvOutputFolder
                ChkUseAvizo92.Checked = .UseAvizo92
                ChkFuta.Checked = .Futa
                ChkNonSmoothing.Checked = .NonSmoothing
                ChkNotDisplayAnalyzeResult.Checked = .NotDisplayAnalyzeResult
                ChkNotGenerateSurf.Checked = .NotGenerateSurface
                Chk3dEuler.Checked = .Out3dEuler
                Chk3dGenus.Checked = .Out3dGenus
                Chk3dStandardDeviation.Checked = .Out3dStandardDeviation
                ' NumericUpDown rejects a value outside its Minimum to Maximum range, so a
                ' hand-edited file with such a value stops the restore here.
                NudClassNumber.Value = .ClassNumber3d
                Chk3dBranchAnalysis.Checked = .SkeletonGen
                NudSkelClassNumber.Value = .SkeletonClass
                TxtSpatialGraphFilepath.Text = .SkeletonPath
                TxtMergeDist.Text = .MergeDist
                ChkAllBranchAnalysis.Checked = .AllSkeletonGen
                Chk3dFeret.Checked = .OutFeret
                ChkAllFeret.Checked = .AllOutFeret
                FractaCheck.Checked = .Out3dFracta
                AllFractaCheck.Checked = .AllOut3dFracta
                CurvatureCheck.Checked = .Out3dCurvature
                ChkAll3dCurvature.Checked = .AllOut3dCurvature
                TxtAllURI.Text = .AllDigitsURL
                TxtAllOutputFolderPreprocess.Text = .AllPreprocessOutput
                TxtAllOutputFolder.Text = .AllCraftItOutput1
                TxtAllOutputFolder2.Text = .AllCraftItOutput2
                TxtAllOutputFolderTws.Text = .AllTWSOutput
                ChkAllUseAvizo92.Checked = .AllUseAvizo92
                TxtAllAvizoAmiraPath.Text = .AllAvizoAmiraPath
                TxtAllAnalyzeCsvOutputFolder.Text = .AllAnalyzeCsvOutputFolder
                TxtAllAnalyzeFolder.Text = .AllAnalyzeFolder
                TxtAllOrganizationDataFilePath.Text = .AllOrganizationDataFilePath
                TxtAllPredictionModelFilePath.Text = .AllPredictionModelFilePath
                TxtAllInverseAnalysisExe.Text = .AllInverseAnalysisPath
                TxtAllPreprocess.Text = .AllPreprocessMacro
                ChkAllExcludeEdges.Checked = .AllExcludeEdges
                ChkAllIncludeHoles.Checked = .AllIncludeHoles
                TxtAllRangeMin.Text = .AllRangeAreaMin
                TxtAllRangeMax.Text = .AllRangeAreaMax
                TxtAllRangeVolMin.Text = .AllRangeVolumeMin
                TxtAllRangeVolMax.Text = .AllRangeVolumeMax
                ChkAllFuta.Checked = .AllFuta
                ChkAllNonSmoothing.Checked = .AllNonSmoothing
                ChkAllNotDisplayAnalyzeResult.Checked = .AllNotDisplayAnalyzeResult
                ChkAllNotGenerateSurf.Checked = .AllNotGenerateSurface
                NudAllClassNumber.Value = .AllclassNumber3d
                ChkAllOprnAfterProcess.Checked = .AllOutAfterProcess
                ChkAllOpenAfterAnalyse.Checked = .AllOutAfterAnalysis
                TxtAllTargetDataFilePath.Text = .AllTargetDataFilePath
                TxtAllPredictModelFilePath.Text = .AllPredictModelFilePath
                ChkAll3dEuler.Checked = .AllOut3dEuler
                ChkAll3dGenus.Checked = .AllOut3dGenus
                ChkAll3dStandardDeviation.Checked = .allOut3dStandardDeviation
                ChkAllProcess.Checked = .ChkAllProcess
                ChkAll2dAnalysis.Checked = .ChkAll2dAnalysis
                ChkAll3dAnalysis.Checked = .ChkAll3dAnalysis
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Folders, controls, filter combos and classifier models are prepared before the default
        ' paths are set and before any sample's settings are read.
        EnsureTempFolders()
        ResetControls()
        PopulateFilterCombos()
        LoadClassifierModels()

        '各種パスの既定値
        DefaultInputFolder = AppHelpers.CdefInputImageFolder
        ' These defaults are the fallbacks that SaveParameterSettings writes for blank folder
        ' boxes. They must be set before the first save can happen.
        DefaultPreprocessOutput = AppHelpers.AppDirectory & "\" & TempAnalyzeFolder
        DefaultTwsOutput = AppHelpers.AppDirectory & "\temp\" & AnalyzeImageFolder
        DefaultCraftItOutput1 = AppHelpers.AppDirectory & "\temp\" & AnalyzeFukusoImageFolder
        ' Both CraftIt output defaults point at the same folder.
        DefaultCraftItOutput2 = DefaultCraftItOutput1
        ' The preprocess macro has no default path, so a blank macro box is saved as an empty
        ' string.
        DefaultPreprocessMacro = ""

        '試料一覧を作り、最初の試料の設定を読み込む(一覧の作成中は設定の保存・読込をしない)
        Me._isLoadingSampleList = True
        ' The flag is True while the sample list is filled and its first entry is selected.
        PopulateFolderCombo()
        If CboSampleName.Items.Count > 0 Then CboSampleName.SelectedIndex = 0
        Me._isLoadingSampleList = False
        ' OnSampleChanged is called directly once the flag is cleared, so the first sample's
        ' settings load even though it was selected while loading was flagged. With an empty list
        ' nothing is loaded.
        If CboSampleName.Items.Count > 0 Then OnSampleChanged(Nothing, Nothing)
        ' The flag is set only after the first sample has loaded, so the initial selection does
        ' not trigger a save.
        Me._saveOnSampleChange = True

        ' LoadInitialSettings runs last, after the sample list and the first sample's settings are
        ' in place.
        LoadInitialSettings()
    End Sub

    ''' <summary>
    ''' Polls while a 2D analysis runs. It merges the per-image result parts into allres.csv and the
    ''' summary parts into allsum2d.csv, loads both grids, then writes the class summary and
    ''' ResultSum2d.csv for the sample. An exception during a merge is shown in the status bar.
    ''' </summary>
    Private Sub CollectResults_Tick(sender As Object, e As EventArgs) Handles AnalyzeSummaryTimer2.Tick
        ' Nothing happens unless AnalysisRunning is True. The handler clears it at the end, so the
        ' merge runs once per analysis.
        If AnalysisRunning Then

            ' The presence of this class 6 summary part file is what the handler waits for. Until
            ' it appears, every tick returns without doing anything.
            If File.Exists(AppHelpers.AppFolder & "\WorkingDir\Class_6_sumpart.csv_out") Then

                ' ''全体の解析結果CSVファイル
                Try

                    ' The 800 ms pause runs on the handler's own thread before each merge, which
                    ' blocks it for that time.
                    System.Threading.Thread.Sleep(800)

                    'CMDに入力する
                    Dim myProcess As New System.Diagnostics.Process()
                    myProcess.StartInfo.FileName = Environment.GetEnvironmentVariable("ComSpec")
                    myProcess.StartInfo.UseShellExecute = False
                    myProcess.StartInfo.RedirectStandardOutput = False
                    myProcess.StartInfo.RedirectStandardInput = False
                    myProcess.StartInfo.CreateNoWindow = True

                    ' cmd's cd does not switch drives, so the drive is changed first using its
                    ' bare letter. For example, "D:\Tools\WorkingDir" gives "D:". This takes the
                    ' path root without its trailing backslash.
                    Dim myDriveRoot As String = System.IO.Path.GetPathRoot(AppHelpers.AppFolder & "\WorkingDir").TrimEnd("\"c)
                    ' The paths are quoted, so AppFolder may contain spaces. type with a
                    ' wildcard writes each matching part file in turn into one output, in the
                    ' order cmd lists them. The total folder must already exist, or the redirect
                    ' fails.
                    Dim commandLine As String = myDriveRoot &
                    "&& cd """ & AppHelpers.AppFolder & "\WorkingDir"" " &
                    "&& type *_respart.csv > """ & AppHelpers.AppFolder & "\WorkingDir\total\allres.csv"""

                    ' With /c, cmd runs the chained command and exits. Because of &&, cd runs only
                    ' if the drive change succeeds, and type runs only if cd succeeds.
                    myProcess.StartInfo.Arguments = "/c " & commandLine
                    myProcess.Start()

                    ' WaitForExit holds the handler until cmd ends, so the merged file is complete
                    ' before the grid reads it.
                    myProcess.WaitForExit()
                    myProcess.Close()

                    '2次元の解析結果を取得する。
                    LoadCsvIntoGrid(ImageJGrid, AppHelpers.AppFolder & "\WorkingDir\total\allres.csv")

                    ' The analyze button is re-enabled only when the merge and the grid load
                    ' succeed. The second merge below does the same.
                    AnalyzeButton2.Enabled = True
                Catch ex As Exception
                    StatusMessageLabel.Text = ex.Message
                End Try

                ' This is cleared whether or not the merge above succeeded; an exception there is
                ' shown in the status bar.
                ResultsPending = False

                '-------------------------------------------------------------------------------
                ' 全体の相割合データを格納する
                '相判定結果サマリー情報
                '-------------------------------------------------------------------------------
                ''全体の解析結果CSVファイル
                Try

                    ' The output goes to the total subfolder, so *_sumpart.csv_out in WorkingDir
                    ' cannot match allsum2d.csv itself.
                    System.Threading.Thread.Sleep(800)

                    'CMDに入力する
                    Dim myProcess As New System.Diagnostics.Process()
                    myProcess.StartInfo.FileName = Environment.GetEnvironmentVariable("ComSpec")
                    myProcess.StartInfo.UseShellExecute = False
                    myProcess.StartInfo.RedirectStandardOutput = False
                    myProcess.StartInfo.RedirectStandardInput = False
                    myProcess.StartInfo.CreateNoWindow = True

                    Dim myDriveRoot As String = System.IO.Path.GetPathRoot(AppHelpers.AppFolder & "\WorkingDir").TrimEnd("\"c)
                    ' Same drive, cd and type chain as the first merge, with the summary part
                    ' pattern. Its result is loaded row by row into ImageJ2Grid.
                    Dim commandLine As String = myDriveRoot &
                    "&& cd """ & AppHelpers.AppFolder & "\WorkingDir"" " &
                    "&& type *_sumpart.csv_out > """ & AppHelpers.AppFolder & "\WorkingDir\total\allsum2d.csv"""

                    myProcess.StartInfo.Arguments = "/c " & commandLine
                    myProcess.Start()

                    myProcess.WaitForExit()
                    myProcess.Close()

                    '解析結果を表示する()
                    LoadCsvRowsIntoGrid(ImageJ2Grid, AppHelpers.AppFolder & "\WorkingDir\total\allsum2d.csv")

                    ' Even if the first merge failed, this merge still runs, and its success alone
                    ' is enough to re-enable the button.
                    AnalyzeButton2.Enabled = True
                Catch ex As Exception
                    StatusMessageLabel.Text = ex.Message
                End Try

                '解析が終了したよ～。

                AnalysisRunning = False

                ' Writes the class summary to the single-sample CSV output folder, with True as
                ' the second argument. The batch handler below passes False and the batch folder.
                ExportClassSummary(TxtAnalyzeCsvOutputFolder.Text, True)
                ' Stopping the timer after AnalysisRunning is cleared means that a tick already
                ' queued would find the flag False and do nothing.
                AnalyzeSummaryTimer2.Stop()

                '解析結果を保存する
                SaveCsv(ImageJ2Grid, AppHelpers.GetAnalyzeCsvFolder(CboSampleName.Text) & "\ResultSum2d.csv", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same two merges as CollectResults_Tick, driven by the batch timer. It adds start and end
    ''' timestamps on the console and shows errors in a message box instead of the status bar.
    ''' Saving ResultSum2d.csv happens inside the second Try here, so it is skipped when that merge
    ''' fails. The class summary goes to the batch CSV output folder.
    ''' </summary>
    Private Sub CollectResultsLogged_Tick(sender As Object, e As EventArgs) Handles TimAllAnalyzeSum.Tick
        If AnalysisRunning Then
            ' Both timer handlers wait on the same class 6 file and the same AnalysisRunning flag,
            ' so whichever ticks first does the merge and the other then finds the flag cleared.
            If File.Exists(AppHelpers.AppFolder & "\WorkingDir\Class_6_sumpart.csv_out") Then

                ' ''全体の解析結果CSVファイル
                Try
                    ' Each merge is bracketed by console lines holding the file name and the
                    ' current time, to show how long it took.
                    Console.WriteLine("allres.csv" & Now)

                    System.Threading.Thread.Sleep(800)

                    'CMDに入力する
                    Dim myProcess As New System.Diagnostics.Process()
                    myProcess.StartInfo.FileName = Environment.GetEnvironmentVariable("ComSpec")
                    myProcess.StartInfo.UseShellExecute = False
                    myProcess.StartInfo.RedirectStandardOutput = False
                    myProcess.StartInfo.RedirectStandardInput = False
                    myProcess.StartInfo.CreateNoWindow = True

                    Dim myDriveRoot As String = System.IO.Path.GetPathRoot(AppHelpers.AppFolder & "\WorkingDir").TrimEnd("\"c)
                    Dim commandLine As String = myDriveRoot &
                    "&& cd """ & AppHelpers.AppFolder & "\WorkingDir"" " &
                    "&& type *_respart.csv > """ & AppHelpers.AppFolder & "\WorkingDir\total\allres.csv"""

                    myProcess.StartInfo.Arguments = "/c " & commandLine
                    myProcess.Start()

                    myProcess.WaitForExit()
                    myProcess.Close()

                    '2次元の解析結果を取得する。
                    LoadCsvIntoGrid(ImageJGrid, AppHelpers.AppFolder & "\WorkingDir\total\allres.csv")

                    AnalyzeButton2.Enabled = True
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                ' ResultsPending is cleared after the first merge, even when the message box above
                ' reported a failure.
                ResultsPending = False
                Console.WriteLine("allres.csv End" & Now)


                '-------------------------------------------------------------------------------
                ' 全体の相割合データを格納する
                '相判定結果サマリー情報
                '-------------------------------------------------------------------------------
                ''全体の解析結果CSVファイル

                Try
                    Console.WriteLine("allsum2d.csv" & Now)

                    System.Threading.Thread.Sleep(800)

                    'CMDに入力する
                    Dim myProcess As New System.Diagnostics.Process()
                    myProcess.StartInfo.FileName = Environment.GetEnvironmentVariable("ComSpec")
                    myProcess.StartInfo.UseShellExecute = False
                    myProcess.StartInfo.RedirectStandardOutput = False
                    myProcess.StartInfo.RedirectStandardInput = False
                    myProcess.StartInfo.CreateNoWindow = True

                    Dim myDriveRoot As String = System.IO.Path.GetPathRoot(AppHelpers.AppFolder & "\WorkingDir").TrimEnd("\"c)
                    Dim commandLine As String = myDriveRoot &
                    "&& cd """ & AppHelpers.AppFolder & "\WorkingDir"" " &
                    "&& type *_sumpart.csv_out > """ & AppHelpers.AppFolder & "\WorkingDir\total\allsum2d.csv"""

                    myProcess.StartInfo.Arguments = "/c " & commandLine
                    myProcess.Start()

                    myProcess.WaitForExit()
                    myProcess.Close()

                    '解析結果を表示する()
                    LoadCsvRowsIntoGrid(ImageJ2Grid, AppHelpers.AppFolder & "\WorkingDir\total\allsum2d.csv")

                    '解析結果を保存する
                    SaveCsv(ImageJ2Grid, AppHelpers.GetAnalyzeCsvFolder(CboSampleName.Text) & "\ResultSum2d.csv", False)

                    ' The button is re-enabled only after the grid loads and ResultSum2d.csv is
                    ' saved without an exception.
                    AnalyzeButton2.Enabled = True
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                Console.WriteLine("allsum2d.csv End" & Now)

                ' Clearing the flag ends the polling even if either merge failed.
                AnalysisRunning = False

                ' False is passed here, whereas the single-sample handler passes True for the same
                ' export.
                ExportClassSummary(TxtAllAnalyzeCsvOutputFolder.Text, False)
                TimAllAnalyzeSum.Stop()
            End If
        End If
    End Sub
    ''' <summary>
    ''' 2次元の解析結果のレイアウト
    ''' </summary>
    ''' <param name="folderPath"></param>
    Private Sub WriteSummaryTemplate(ByVal folderPath As String)
        ' A failure, such as a missing folder, is shown in a message box and no file is written.
        Try
            ' AllClasses2d.csv in folderPath is replaced if it exists. Like SaveCsv, it is written
            ' in Shift-JIS so the Japanese header text keeps the same encoding as the other
            ' exported CSVs.
            Dim writer As New StreamWriter(Path.Combine(folderPath, "AllClasses2d.csv"), False,
                System.Text.Encoding.GetEncoding("shift_jis"))


            '相の頭情報
            writer.Write("Class,2D Count, 2D Area,2D %Areaの平均値,2D Circ.の平均値,2D Solidityの平均値, 楕円長径の平均値, 楕円長径の標準偏差, 楕円短径の平均値, 楕円短径の標準偏差, 楕円長径角度の平均値, 楕円長径角度の標準偏差, 最大フェレ径の平均値, 最大フェレ径の標準偏差, 最小フェレ径の平均値, 最小フェレ径の標準偏差, 最大フェレ径角度の平均値, 最大フェレ径角度の標準偏差")
            writer.Write(vbCrLf)

            ' Exactly six class rows are written, Class1 through Class6, matching the six classes
            ' whose part files the timer handlers merge.
            For i = 1 To 6

                ' Each row holds only the class name, followed by empty fields under the remaining
                ' header columns, so that values can be filled in later.
                writer.Write("Class" & i & ",,,,,,,,,,,,,,,,,")
                writer.Write(vbCrLf)
            Next

            writer.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


End Class
