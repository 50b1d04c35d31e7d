' The batch settings tab of the main form is handled here: folder and file pickers, two-way
' mirroring of voxel sizes and CSV output folders between the 2D and 3D tabs, switches that enable
' each step's group box, launchers for external programs, and the one-click batch run.
' OnBatchRunClicked counts the enabled steps, shows a progress window, copies the batch tab into
' the other tabs, then calls RunAllProcessingSteps. That function runs image processing, 2D
' particle analysis and 3D analysis in that order on the UI thread. It checks progress.Cancel
' between stages and polls for output files with sleeps. The steps share form state such as
' ClassFilePaths, PreprocessedFileList, ImageTrackBar2, JobId and the analysis flags.
Imports System.IO
Imports System.Threading


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when lopen fails and the last DLL error is 32; a successful open is closed
    ''' at once so the check itself does not hold the file, and any other failure code, such as a
    ''' missing file, gives False. The 3D polling loop uses this to wait until the statistics file
    ''' is no longer held by its writer.
    ''' </summary>
    Public Function IsFileAlreadyOpen(ByVal Filename As String) As Boolean
        Dim hwnd As Long = -1
        Dim lErr As Long = 0
        hwnd = lopen(Filename, &H10)
        If hwnd = -1 Then
            lErr = Err.LastDllError
        Else
            lclose(hwnd)
        End If
        If hwnd = -1 And lErr = 32 Then
            IsFileAlreadyOpen = True
        Else
            IsFileAlreadyOpen = False
        End If
    End Function

    ''' <summary>
    ''' Returns the index of the first line whose trimmed text starts with the trimmed prefix, or -1
    ''' when none does; for example lines {"  a", " key=1"} with prefix "key " gives 1. An empty or
    ''' blank prefix has length 0 and so matches the first line, giving 0 for any non-empty array.
    ''' </summary>
    Private Function FindIndexByPrefix(ByVal lines() As String, ByVal prefix As String) As Integer
        FindIndexByPrefix = -1
        Dim prefixLength As Integer = Trim(prefix).Length
        Dim i As Integer
        For i = 0 To lines.Length - 1
            If Trim(lines(i)).Length >= prefixLength Then
                If Trim(lines(i)).Substring(0, prefixLength) = Trim(prefix) Then
                    FindIndexByPrefix = i
                    Exit For
                End If
            End If
        Next
    End Function

    Private Sub RbnOverrayPreprocess_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbnOverrayPreprocess.CheckedChanged
        ' The trackbar value is 1-based. When it exceeds the number of class files, or is 0 with
        ' no images, nothing is shown. For example, value 3 shows item 2.
        If ClassFilePaths.Count < ImageTrackBar2.Value OrElse ImageTrackBar2.Value < 1 Then
        Else
            ShowOverlayImage(ClassFilePaths(ImageTrackBar2.Value - 1))
        End If
    End Sub

    Private Sub RbnOverrayOriginal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbnOverrayOriginal.CheckedChanged
        ' Same 1-based guard as RbnOverrayPreprocess_CheckedChanged.
        If ClassFilePaths.Count < ImageTrackBar2.Value OrElse ImageTrackBar2.Value < 1 Then
        Else
            ShowOverlayImage(ClassFilePaths(ImageTrackBar2.Value - 1))
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires on the radio being unchecked; only the newly checked radio's
    ''' handler writes the folder, so the text ends up matching the current choice.
    ''' </summary>
    Private Sub UseTwsOutputFor3d(ByVal sender As Object, ByVal e As System.EventArgs) Handles TwsRadio3d.CheckedChanged
        If TwsRadio3d.Checked Then
            TxtAnalyze3DFolder.Text = DefaultTwsOutput
        End If
    End Sub

    Private Sub UsePreprocessOutputFor3d(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreprocessRadio3d.CheckedChanged
        If PreprocessRadio3d.Checked Then
            TxtAnalyze3DFolder.Text = DefaultPreprocessOutput
        End If
    End Sub

    Private Sub UseCraftItOutputFor3d(ByVal sender As Object, ByVal e As System.EventArgs) Handles CraftIt3dRadioButton.CheckedChanged
        If CraftIt3dRadioButton.Checked Then
            TxtAnalyze3DFolder.Text = DefaultCraftItOutput1
        End If
    End Sub

    ''' <summary>
    ''' An empty string from SelectFolder means the dialog was cancelled, and the current folder is
    ''' kept.
    ''' </summary>
    Private Sub BrowseAnalyze3DFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAnalyze3DDialog.Click
        Dim folder As String = AppHelpers.SelectFolder(Me, TxtAnalyze3DFolder.Text)
        If folder.Length > 0 Then
            TxtAnalyze3DFolder.Text = folder
        End If
    End Sub


    ''' <summary>
    ''' The three voxel sizes are mirrored in both directions on LostFocus so the 2D and 3D boxes
    ''' hold the same text; the raw text is copied without any numeric check.
    ''' </summary>
    Private Sub CopyVoxelSizeXTo3d(ByVal sender As Object, ByVal e As System.EventArgs) Handles VoxelSizeXBox.LostFocus
        TxtVoxelSize3dX.Text = VoxelSizeXBox.Text
    End Sub

    Private Sub CopyVoxelSizeYTo3d(ByVal sender As Object, ByVal e As System.EventArgs) Handles VoxelSizeYBox.LostFocus
        TxtVoxelSize3dY.Text = VoxelSizeYBox.Text
    End Sub

    Private Sub CopyVoxelSizeZTo3d(ByVal sender As Object, ByVal e As System.EventArgs) Handles VoxelSizeZBox.LostFocus
        TxtVoxelSize3dZ.Text = VoxelSizeZBox.Text
    End Sub

    ''' <summary>
    ''' Reverse direction of the mirroring above, so an edit on either tab reaches the other.
    ''' </summary>
    Private Sub CopyVoxelSize3dXTo2d(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtVoxelSize3dX.LostFocus
        VoxelSizeXBox.Text = TxtVoxelSize3dX.Text
    End Sub

    Private Sub CopyVoxelSize3dYTo2d(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtVoxelSize3dY.LostFocus
        VoxelSizeYBox.Text = TxtVoxelSize3dY.Text
    End Sub

    Private Sub CopyVoxelSize3dZTo2d(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtVoxelSize3dZ.LostFocus
        VoxelSizeZBox.Text = TxtVoxelSize3dZ.Text
    End Sub

    ''' <summary>
    ''' Starts the program named in TxtExcelExe with the chosen data file as its only argument; any
    ''' start failure, such as a missing executable, is shown in a message box instead of leaving
    ''' the handler.
    ''' </summary>
    Private Sub LaunchExternalApp(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnExecExcel.Click
        Try
            ' Quotes keep a data path with spaces as a single argument.
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo() With {
                        .FileName = TxtExcelExe.Text,
                        .Arguments = Chr(34) & TxtExcelData.Text & Chr(34)
                    })

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' An empty box is given a starting folder so the dialog opens somewhere useful; a cancelled
    ''' dialog returns "" and leaves the box as it was.
    ''' </summary>
    Private Sub BrowseExecutable(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnExcelDialog.Click
        If TxtExcelExe.Text = "" Then
            TxtExcelExe.Text = "C:\Program Files"
        End If
        Dim selected As String = AppHelpers.SelectOpenFile(Me, TxtExcelExe.Text, "excel.exe", "EXEファイル(*.exe)|*.exe", OpenFileDialogMode.FileOpen, "C:\")
        If selected.Length > 0 Then
            TxtExcelExe.Text = selected
        End If
    End Sub

    ''' <summary>
    ''' With no file chosen yet, the dialog starts in the user's Personal (documents) folder.
    ''' </summary>
    Private Sub BrowseCsvFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnExcelDatalDialog.Click
        If TxtExcelData.Text = "" Then
            Dim folder As String

            folder = System.Environment.GetFolderPath(
                    Environment.SpecialFolder.Personal)
            TxtExcelData.Text = folder
        End If
        Dim selected As String = AppHelpers.SelectOpenFile(Me, TxtExcelData.Text, "", "CSVファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*", OpenFileDialogMode.FileOpen, "C:\")
        If selected.Length > 0 Then
            TxtExcelData.Text = selected
        End If

    End Sub

    ''' <summary>
    ''' ClearImageFolder runs on the folder already in the box, before it is replaced. Its result
    ''' only decides whether the box is blanked for a moment; the chosen folder is written in either
    ''' case.
    ''' </summary>
    Private Sub BrowseCsvOutputFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAnalyzeOutFolderDialog.Click
        If TxtAnalyzeCsvOutputFolder.Text = "" Then
            Dim folder As String

            folder = System.Environment.GetFolderPath(
                     Environment.SpecialFolder.Personal)
            TxtAnalyzeCsvOutputFolder.Text = folder
        End If
        Dim selected As String = AppHelpers.SelectFolder(Me, TxtAnalyzeCsvOutputFolder.Text)
        If selected.Length > 0 Then
            If ClearImageFolder(TxtAnalyzeCsvOutputFolder.Text, True) = False Then
                TxtAnalyzeCsvOutputFolder.Text = ""
            End If
            TxtAnalyzeCsvOutputFolder.Text = selected
        End If

    End Sub

    ''' <summary>
    ''' Same flow as BrowseCsvOutputFolder, for the 3D tab's output box.
    ''' </summary>
    Private Sub BrowseCsvOutputFolder3d(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAnalyzeOutFolderDialog3d.Click
        If TxtAnalyzeCsvOutputFolder3d.Text = "" Then
            Dim folder As String

            folder = System.Environment.GetFolderPath(
                     Environment.SpecialFolder.Personal)
            TxtAnalyzeCsvOutputFolder3d.Text = folder
        End If
        Dim selected As String = AppHelpers.SelectFolder(Me, TxtAnalyzeCsvOutputFolder3d.Text)
        If selected.Length > 0 Then
            If ClearImageFolder(TxtAnalyzeCsvOutputFolder3d.Text, True) = False Then
                TxtAnalyzeCsvOutputFolder3d.Text = ""
            End If
            TxtAnalyzeCsvOutputFolder3d.Text = selected
        End If
    End Sub


    ''' <summary>
    ''' The CSV output folder is mirrored between the 2D and 3D tabs on LostFocus, in both
    ''' directions.
    ''' </summary>
    Private Sub CopyCsvOutputFolderTo3d(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAnalyzeCsvOutputFolder.LostFocus
        TxtAnalyzeCsvOutputFolder3d.Text = TxtAnalyzeCsvOutputFolder.Text
    End Sub

    Private Sub CopyCsvOutputFolder3dTo2d(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAnalyzeCsvOutputFolder3d.LostFocus
        TxtAnalyzeCsvOutputFolder.Text = TxtAnalyzeCsvOutputFolder3d.Text
    End Sub

    ''' <summary>
    ''' Opens the manual with the application the system associates with it; failures are shown in a
    ''' message box.
    ''' </summary>
    Private Sub OpenManual(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemManual.Click
        Try
            AppHelpers.OpenWithAssociatedApplication("http://manual.example/MIPHA_manual.pdf")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' This call is not wrapped in Try, so a failure to open leaves the handler as an exception.
    ''' </summary>
    Private Sub OpenForumLink(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemBbs.Click
        AppHelpers.OpenWithAssociatedApplication("http://forum.example/board/")
    End Sub

    ''' <summary>
    ''' Settings are written only when the save dialog returns a path; a cancel does nothing.
    ''' </summary>
    Private Sub SaveSettingsFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveSettingsToolStripMenuItem.Click
        Dim selected As String = AppHelpers.SelectSaveFile(Me, AppHelpers.AppDirectory, "", "設定ファイル(*.config)|*.config|すべてのファイル(*.*)|*.*", OpenFileDialogMode.FileSave)
        If selected.Length > 0 Then
            SaveParameterSettings(selected, False, "")
        End If

    End Sub

    ''' <summary>
    ''' Settings are read only when a file was picked; a cancel leaves the current values.
    ''' </summary>
    Private Sub LoadSettingsFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReadSettingsToolStripMenuItem.Click
        Dim selected As String = AppHelpers.SelectOpenFile(Me, AppHelpers.AppDirectory, "", "設定ファイル(*.config)|*.config|すべてのファイル(*.*)|*.*", 1, "C:\")
        If selected.Length > 0 Then
            ReadParameterSettings(selected)
        End If


    End Sub

    ''' <summary>
    ''' The program is started in its own folder as the working directory, so files it opens by
    ''' relative path resolve there; the quoted path from TxtExcelExe is passed as its argument, and
    ''' start errors go to a message box.
    ''' </summary>
    Private Sub LaunchWithWorkingDirectory(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnInverseAnalysis.Click
        Try
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo() With {
                        .FileName = TxtInverseAnalysisExe.Text,
                        .Arguments = Chr(34) & TxtExcelExe.Text & Chr(34),
                        .WorkingDirectory = Path.GetDirectoryName(TxtInverseAnalysisExe.Text)
                                          })

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' CheckState is converted to Boolean: Unchecked (0) disables the group, and Checked or
    ''' Indeterminate enable it. The colour marks the checked state on the box itself.
    ''' </summary>
    Private Sub UpdateProcessStepToggle(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAllProcess.CheckedChanged
        GrpAllProcess.Enabled = ChkAllProcess.CheckState
        If ChkAllProcess.CheckState = CheckState.Checked Then
            ChkAllProcess.BackColor = Color.GreenYellow
        Else
            ChkAllProcess.BackColor = Color.WhiteSmoke
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as UpdateProcessStepToggle, for the 2D analysis group.
    ''' </summary>
    Private Sub Update2dAnalysisStepToggle(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll2dAnalysis.CheckedChanged
        GrpAll2dAnalysis.Enabled = ChkAll2dAnalysis.CheckState
        If ChkAll2dAnalysis.CheckState = CheckState.Checked Then
            ChkAll2dAnalysis.BackColor = Color.GreenYellow
        Else
            ChkAll2dAnalysis.BackColor = Color.WhiteSmoke
        End If
    End Sub


    'Imageprocessing, Imageanalysis(2D), Imageanalysis(3D)を一度にする作業
    Private Function RunAllProcessingSteps(ByVal progress As clsProgressListWindow, ByVal rowIndex As Integer) As Boolean
        ' The result stays False on every early Exit Try and on an exception; it becomes True only
        ' at the end. The caller uses progress.Cancel to tell a cancel apart from an error.
        RunAllProcessingSteps = False
        Call IscOutForcedPreprocess.clearImage()

        Dim macroPath As String = ""
        Dim inputFile As String = ""
        Dim resultPath As String = ""
        Dim classifierPath As String = ""

        ' Each batch run gets a new job id, which is shown on the form.
        JobId = AppHelpers.CreateJobId(-1, "A")
        LblJobId.Text = JobId

        Try

            ' Validation failures close the progress window and end the run before any files are
            ' touched.
            If Not ValidateVoxelSizes() Then
                progress.Close()
                Exit Try
            End If

            If Not ValidateNumericValue(TxtAllPreprocessedWidth.Text, "前処理後のWidth") Then
                progress.Close()
                Exit Try
            End If

            Call RecalculateScaledVoxelSizes(Nothing, Nothing)

            '画像処理
            If ChkAllProcess.Checked Then
                ' Each enabled stage adds 1 to the progress row, and the final step adds 1 more.
                ' This matches the count set in OnBatchRunClicked, which is 1 plus the number of
                ' enabled stages.
                progress.addStatusValue(rowIndex, 1)
                progress.StatusMsg(rowIndex, "画像処理中...")

                If Not AppHelpers.IsPathSpecified(InputFolderBox.Text) Then
                    progress.Close()
                    MsgBox("入力画像フォルダを指定してください。", MsgBoxStyle.Critical, "エラー")
                    Exit Try
                End If

                If Not AppHelpers.IsPathSpecified(TxtAllOutputFolderTws.Text) Then
                    progress.Close()
                    MsgBox("出力画像フォルダを指定してください。", MsgBoxStyle.Critical, "エラー")
                    Exit Try
                End If

                ' ClearImageFolder is called with False here; a False result is reported to the
                ' user as a missing output folder.
                If Not ClearImageFolder(TxtAllOutputFolderTws.Text, False) Then
                    progress.Close()
                    MsgBox("指定されているTWSの出力フォルダが存在しません。", MsgBoxStyle.Critical, "エラー")
                    Exit Try
                End If

                ' A cancel is checked before the stage starts work; CancelClose closes the window
                ' on the cancel path.
                If progress.Cancel() Then
                    progress.CancelClose()
                    Exit Try
                End If

                ' Only the first file found in the input folder is passed to the macro. The
                ' classifier is looked up by name under the application's classifier folder.
                inputFile = AppHelpers.FindFirstFile(InputFolderBox.Text, "*.*")

                classifierPath = AppHelpers.AppDirectory & "\classifier\" & Trim(CboAllClassifier.Text)

                StatusMessageLabel.Text = "TWSによる領域抽出中です。"
                macroPath = WriteClassifyMacro(inputFile, TxtAllOutputFolderTws.Text, classifierPath, TxtAllPreprocess.Text, TxtAllOutputFolderPreprocess.Text)

                ' An empty macro path skips running the macro and refreshing the previews, and the
                ' stage still counts as done.
                If macroPath.Length > 0 Then
                    RunAnalysisMacroAndLoad(macroPath, resultPath, TxtAllAnalyzeFolder.Text, progress)

                    If progress.Cancel Then
                        progress.CancelClose()
                        Exit Try
                    End If
                    Call LoadOverlayFiles()
                    ' Shows the preprocessed image at the trackbar's 1-based position, so value 1
                    ' shows list item 0.
                    Call ShowPreviewImage(PreprocessedFileList(ImageTrackBar2.Value - 1))
                End If
                StatusMessageLabel.Text = ""
            End If

            '2D解析
            If ChkAll2dAnalysis.Checked Then
                ProcessedImageCount = 7

                Dim sumPartPath As String = ""
                Dim resPartPath As String = ""
                progress.addStatusValue(rowIndex, 1)
                progress.StatusMsg(rowIndex, "2D解析処理中...")
                If progress.Cancel Then
                    progress.CancelClose()
                    Exit Try
                End If
                If CraftItRadioButton.Checked Then

                Else
                    ' TWS-based 2D analysis needs both the TWS output folder and the CSV output
                    ' folder to exist, or the run stops with a message.
                    If TwsRadioButton2.Checked Then
                        If Not IO.Directory.Exists(TxtAllOutputFolderTws.Text) Then
                            progress.Close()
                            MsgBox("解析対象の画像フォルダがありません。画像処理を行うか、処理済みの画像を「画像処理(TWS)」タブの出力画像/解析対象フォルダに指定してください。", MsgBoxStyle.Critical, "エラー")
                            Exit Try
                        End If
                        If Not IO.Directory.Exists(TxtAllAnalyzeCsvOutputFolder.Text) Then
                            progress.Close()
                            MsgBox("解析結果を保存するフォルダを正しく指定してください。", MsgBoxStyle.Critical, "エラー")
                            Exit Try
                        End If

                        ' Clearing both grids keeps rows from an earlier run from mixing with this
                        ' run's results.
                        ImageJGrid.Rows.Clear()
                        ImageJ2Grid.Rows.Clear()

                        ' SelectedIndex 0 analyses every class in turn; any other index analyses
                        ' one class, passed to the macro as SelectedIndex - 1.
                        If CboAllClass.SelectedIndex = 0 Then
                            ' File.Exists is False for a folder path, so CreateDirectory is
                            ' reached every time; it leaves an existing folder as it is.
                            If Not IO.File.Exists(AppHelpers.AppDirectory & "\WorkingDir\total") Then
                                IO.Directory.CreateDirectory(AppHelpers.AppDirectory & "\WorkingDir\total")
                            End If
                            ' Old measurement text files and CSVs are removed first so that files
                            ' left from an earlier run are not read as this run's output.
                            AppHelpers.DeleteFiles(".\\fiji-win64\Fiji.app\macros\", "measure_*.txt", Nothing)
                            AppHelpers.DeleteFiles(AppHelpers.AppDirectory & "\WorkingDir", "*.csv", Nothing)
                            AppHelpers.DeleteFiles(AppHelpers.AppDirectory & "\WorkingDir", "*_out", Nothing)
                            AppHelpers.DeleteFiles(AppHelpers.AppDirectory & "\WorkingDir\total", "*.csv", Nothing)
                            AppHelpers.DeleteFiles(AppHelpers.AppDirectory & "\WorkingDir", "*.csv", Nothing)
                            AppHelpers.DeleteFiles(AppHelpers.AppDirectory & "\WorkingDir\", "AnalyzeResults.csv", Nothing)
                            AppHelpers.DeleteFiles(AppHelpers.AppDirectory & "\WorkingDir\", "AnalyzeResultsFukuso.csv", Nothing)
                            TimAllAnalyzeSum.Start()
                            ' Classes 1 to 6 each write their own files, RES{n}_respart.csv and
                            ' Class_{n}_sumpart.csv, and the macro gets classIndex - 1; class 3,
                            ' for example, gets argument 2 and writes RES3_respart.csv.
                            For classIndex As Integer = 1 To 6
                                If progress.Cancel Then
                                    progress.CancelClose()
                                    Exit Try
                                End If

                                StatusMessageLabel.Text = "Class " & classIndex & " を解析しています。"
                                inputFile = AppHelpers.FindFirstFile(TxtAllAnalyzeFolder.Text, "*.*")
                                resPartPath = AppHelpers.AppDirectory & "\WorkingDir\RES" & classIndex & "_respart.csv"
                                sumPartPath = AppHelpers.AppDirectory & "\WorkingDir\Class_" & classIndex & "_sumpart.csv"
                                macroPath = WriteParticleMacro(inputFile, sumPartPath, resPartPath, ChkAllExcludeEdges.Checked, ChkAllIncludeHoles.Checked, classIndex - 1, TxtAllRangeMin.Text, TxtAllRangeMax.Text)
                                ' A cancel during the macro run is checked right after it returns,
                                ' before the class's results are handled.
                                RunFijiMacroAndWait(macroPath, sumPartPath, progress)
                                If progress.Cancel Then
                                    progress.CancelClose()
                                    Exit Try
                                End If

                                ResultsPending = True
                                AnalysisRunning = True
                                ' Blocks the UI thread for 2 seconds per class, 12 seconds over
                                ' the six classes.
                                System.Threading.Thread.Sleep(2000)

                                ' Only the first class's summary is processed with True, so that
                                ' handling happens once per six-class run.
                                If classIndex = 1 Then
                                    PrefixCsvRows(sumPartPath, True)
                                Else
                                    PrefixCsvRows(sumPartPath, False)
                                End If
                            Next
                            ' The timer cannot tick while the batch holds the UI thread, so the
                            ' sample's 2D results are merged here, before its 3D step; the merge
                            ' stops the timer.
                            CollectResultsLogged_Tick(TimAllAnalyzeSum, EventArgs.Empty)
                        Else

                            ' Single-class branch: only the measurement text files and the two
                            ' combined result files are cleared. The input comes from the TWS
                            ' output folder, and the size range is read from TxtRangeMin and
                            ' TxtRangeMax, not the batch tab's TxtAllRange boxes used in the
                            ' six-class loop.
                            AppHelpers.DeleteFiles(".\\fiji-win64\Fiji.app\macros\", "measure_*.txt", Nothing)
                            AppHelpers.DeleteFiles(AppHelpers.AppDirectory & "\WorkingDir\", "AnalyzeResults.csv", Nothing)
                            AppHelpers.DeleteFiles(AppHelpers.AppDirectory & "\WorkingDir\", "AnalyzeResultsFukuso.csv", Nothing)
                            TimAllAnalyzeSum.Start()

                            StatusMessageLabel.Text = CboAllClass.SelectedItem & " を解析しています。"
                            inputFile = AppHelpers.FindFirstFile(TxtAllOutputFolderTws.Text, "*.*")
                            resPartPath = AppHelpers.AppDirectory & "\WorkingDir\AnalyzeResults.csv"
                            sumPartPath = AppHelpers.AppDirectory & "\WorkingDir\AnalyzeResultsFukuso.csv"
                            macroPath = WriteParticleMacro(inputFile, sumPartPath, resPartPath, ChkAllExcludeEdges.Checked, ChkAllIncludeHoles.Checked, CboAllClass.SelectedIndex - 1, TxtRangeMin.Text, TxtRangeMax.Text)
                            RunFijiMacroAndWait(macroPath, sumPartPath, progress)

                            If progress.Cancel Then
                                progress.CancelClose()
                                Exit Try
                            End If

                            ' TimAllAnalyzeSum is left running in this branch, so the merge
                            ' happens on its tick once the UI thread is free again.
                            _analysisDone = True
                            _averageDone = True
                        End If
                    Else
                        ' Preprocess-based analysis also empties the CSV output folder before
                        ' running, then reads its input from the preprocess output folder.
                        If RbnPreprocess.Checked Then
                            AppHelpers.DeleteFiles(".\\fiji-win64\Fiji.app\macros\", "measure_*.txt", Nothing)
                            AppHelpers.DeleteFiles(AppHelpers.AppDirectory & "\WorkingDir\", "AnalyzeResults.csv", Nothing)
                            AppHelpers.DeleteFiles(AppHelpers.AppDirectory & "\WorkingDir\", "AnalyzeResultsFukuso.csv", Nothing)
                            AppHelpers.DeleteFiles(TxtAllAnalyzeCsvOutputFolder.Text, "*.csv", Nothing)
                            TimAllAnalyzeSum.Start()

                            StatusMessageLabel.Text = "解析しています。"
                            inputFile = AppHelpers.FindFirstFile(TxtAllOutputFolderPreprocess.Text, "*.*")
                            resPartPath = AppHelpers.AppDirectory & "\WorkingDir\AnalyzeResults.csv"
                            sumPartPath = AppHelpers.AppDirectory & "\WorkingDir\AnalyzeResultsFukuso.csv"
                            macroPath = WriteParticleMacro(inputFile, sumPartPath, resPartPath, ChkAllExcludeEdges.Checked, ChkAllIncludeHoles.Checked, CboAllClass.SelectedIndex - 1, TxtRangeMin.Text, TxtRangeMax.Text)
                            RunFijiMacroAndWait(macroPath, sumPartPath, progress)

                            If progress.Cancel Then
                                progress.CancelClose()
                                Exit Try
                            End If

                            _analysisDone = True
                            _averageDone = True
                        End If
                    End If
                End If
                StatusMessageLabel.Text = "2D解析が終了しました。"
            End If

            '3D解析
            If ChkAll3dAnalysis.Checked Then
                ' The 3D stage follows the same progress and cancel pattern as the earlier stages.
                progress.addStatusValue(rowIndex, 1)
                progress.StatusMsg(rowIndex, "3D解析処理中...")
                If progress.Cancel Then
                    progress.CancelClose()
                    Exit Try
                End If

                OnEmptyStatusMessage(AppHelpers.AppDirectory & "\WorkingDir\")

                If Not System.IO.File.Exists(AppHelpers.AppDirectory & "\WorkingDir\total") Then
                    System.IO.Directory.CreateDirectory(AppHelpers.AppDirectory & "\WorkingDir\total")
                End If

                ' Old script files are removed so only the script generated below is present for
                ' this run.
                AppHelpers.DeleteFiles(".\WorkingDir\", "avizoamira_*.scro", Nothing)
                AppHelpers.DeleteFiles(TxtAllAnalyzeCsvOutputFolder.Text, "*Statistics.csv", Now())
                StatusMessageLabel.Text = "3D解析中"
                AppHelpers.DeleteFiles(".\WorkingDir\", "avizoamira_*.scro", Nothing)

                Dim analyzeFolder As String = TxtAllAnalyzeFolder.Text
                Call LoadPreviewFolder(analyzeFolder)

                Dim scriptPath As String

                Dim sizeX As Double
                Dim sizeY As Double
                Dim sizeZ As Double

                ' Each axis extent is (pixel count - 1) times the voxel size. For example, width
                ' 512 at 0.5 gives 511 * 0.5 = 255.5, and 100 slices at 2 give 99 * 2 = 198. The
                ' text boxes are converted to Double implicitly, so non-numeric text throws and is
                ' caught by the outer Catch.
                If RbnAllCraftit.Checked Then
                    sizeX = (IscOutForcedPreprocess.getImageWidth() - 1) * TxtAllVoxelSizeX.Text
                    sizeY = (IscOutForcedPreprocess.getImageHeight() - 1) * TxtAllVoxelSizeY.Text
                    sizeZ = (PreprocessedFileList.Count - 1) * TxtAllVoxelSizeZ.Text
                Else
                    ' If neither the CraftIT nor the TWS source is selected, all three sizes stay
                    ' 0 when the script is generated.
                    If Not RbnAllCraftit.Checked Then
                        If RbnAllTws.Checked Then

                            ' The class images are loaded so that ClassFilePaths.Count gives the
                            ' slice count for the Z extent. The overlay shows the trackbar's
                            ' image, or the first one when the trackbar is at 0.
                            If TxtAllAnalyzeFolder.Text.Length > 0 Then
                                LoadSourceFiles(TxtAllAnalyzeFolder.Text)
                                If ClassFilePaths.Count > 0 Then
                                    If ImageTrackBar2.Value > 0 Then
                                        ShowOverlayImage(ClassFilePaths(ImageTrackBar2.Value - 1))
                                    Else
                                        ShowOverlayImage(ClassFilePaths(0))
                                    End If
                                End If
                            End If

                            sizeX = (IscOutTws.getImageWidth() - 1) * VoxelSizeXBox.Text
                            sizeY = (IscOutTws.getImageHeight() - 1) * VoxelSizeYBox.Text
                            sizeZ = (ClassFilePaths.Count - 1) * VoxelSizeZBox.Text
                        End If
                    End If
                End If

                scriptPath = GenerateScript(analyzeFolder, TxtAllAnalyzeCsvOutputFolder.Text, sizeX, sizeY, sizeZ, Convert.ToInt32(NudAllClassNumber.Value),
                              ChkAllFuta.Checked, ChkAllNonSmoothing.Checked, ChkAllNotDisplayAnalyzeResult.Checked, ChkAllNotGenerateSurf.Checked, ChkAllUseAvizo92.Checked, TxtAllRangeVolMin.Text, TxtAllRangeVolMax.Text,
                              ChkAll3dEuler.CheckState, ChkAllBranchAnalysis.CheckState, ChkAllFeret.CheckState, AllFractaCheck.CheckState, ChkAll3dCurvature.CheckState)
                ' The external 3D program is started minimized with the generated script; the loop
                ' below detects completion only through its output file.
                StartAvizoAmiraProcess(scriptPath, TxtAllAvizoAmiraPath.Text, System.Diagnostics.ProcessWindowStyle.Minimized)

                Dim statisticsFile As String
                ' Every 2 seconds the loop checks for a cancel, makes sure the 2D summary template
                ' exists, and repeats until the statistics file both exists and is no longer
                ' locked. The loop has no limit of its own; only the file or a cancel ends it.
                Do
                    System.Threading.Thread.Sleep(2000)

                    If Not IsNothing(progress) Then
                        If progress.Cancel = True Then
                            progress.CancelClose()
                            Exit Try
                        End If
                    End If

                    ' The template is written only while AllClasses2d.csv is absent, so normally
                    ' only the first pass writes it.
                    If Not IO.File.Exists(IO.Path.Combine(TxtAllAnalyzeCsvOutputFolder.Text, "AllClasses2d.csv")) Then
                        WriteSummaryTemplate(TxtAllAnalyzeCsvOutputFolder.Text)
                        System.Threading.Thread.Sleep(500)
                    End If
                    statisticsFile = TxtAllAnalyzeCsvOutputFolder.Text & "\Classified-image0000.MaterialStatistics.csv"
                Loop While Not System.IO.File.Exists(statisticsFile) OrElse IsFileAlreadyOpen(statisticsFile)

                ' The statistics file is read only after the loop has seen it complete and
                ' unlocked.
                ProcessMaterialStatistics(TxtAllAnalyzeCsvOutputFolder.Text)
            End If

            ' A folder path opens in Explorer (or the system file manager).
            If ((ChkAllTWS.Checked) And (ChkAllOprnAfterProcess.Checked)) Then
                AppHelpers.OpenWithAssociatedApplication(TxtAllOutputFolderTws.Text)
            End If
            ' The CSV folder opens only if a 2D or 3D stage was enabled and the open-after option
            ' is set.
            If ((ChkAll2dAnalysis.Checked Or ChkAll3dAnalysis.Checked) And ChkAllOpenAfterAnalyse.Checked) Then
                AppHelpers.OpenWithAssociatedApplication(TxtAllAnalyzeCsvOutputFolder.Text)
            End If

            ' Final progress step: with all three stages enabled the row reaches 4, the count
            ' given in OnBatchRunClicked.
            progress.addStatusValue(rowIndex, 1)
            progress.setFinish(rowIndex)
            progress.StatusMsg(rowIndex, "完了")
            RunAllProcessingSteps = True
        Catch ex As Exception
            ' Any exception ends the run with its message in the status label; the progress window
            ' stays open for the caller to report and close.
            StatusMessageLabel.Text = ex.Message
        End Try
    End Function

    '全部の工程を一度に実行
    Private Sub OnBatchRunClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles DoAll.Click
        ' Cancelling the confirmation stops the handler before any progress window or settings
        ' change.
        Dim answer As DialogResult = System.Windows.Forms.MessageBox.Show("画像処理、2D画像解析、3D画像解析の一括処理を実行します。" & vbCrLf & "また、一括設定タブの設定が各タブに反映されます。", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        If answer = DialogResult.Cancel Then
            Exit Sub
        End If

        Dim prg As New clsProgressListWindow
        prg.Title = "一括処理"
        ' The count starts at 1 for the completion step that RunAllProcessingSteps adds at the
        ' end, plus 1 per enabled stage.
        Dim cnt As Integer = 1

        If ChkAllProcess.Checked Then
            cnt += 1
        End If
        If ChkAll2dAnalysis.Checked Then
            cnt += 1
        End If
        If ChkAll3dAnalysis.Checked Then
            cnt += 1
        End If


        prg.addProgressData(CboSampleName.Text, "開始前", cnt, 0)
        prg.Show(Me)


        ' The batch tab's settings are copied into the individual tabs before the run, as the
        ' confirmation message tells the user.
        ApplyBatchSettingsToTabs(sender, e, False)
        ' A cancelled run has already been closed by CancelClose, so the error message is shown
        ' only when the failure was not a cancel.
        If RunAllProcessingSteps(prg, 0) = False Then
            If Not prg.Cancel Then
                prg.showMsg("エラー", "一括処理でエラーが発生しました。")
                prg.Close()
            End If
        Else
            prg.showMsg("終了", "一括処理が完了しました。")
            prg.Close()
        End If
    End Sub

    ''' <summary>
    ''' The same OpenUrl call shows the page in the form's WebBrowser1; the next handler passes
    ''' Nothing instead.
    ''' </summary>
    Private Sub OpenUriInForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDigits.Click
        OpenUrl(TxtUri.Text, WebBrowser1)
    End Sub

    Private Sub OpenUriInDefaultBrowser(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDigitsOnBrowser.Click
        OpenUrl(TxtUri.Text, Nothing)
    End Sub

    ''' <summary>
    ''' CraftIT and TWS exclude each other: checking one unchecks the other, and that box's own
    ''' handler then disables its panel.
    ''' </summary>
    Private Sub ToggleBatchCraftIT(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAllCraftIT.CheckedChanged
        If ChkAllCraftIT.CheckState = CheckState.Checked Then
            PnlAllCraftIT.Enabled = True
            ChkAllTWS.CheckState = CheckState.Unchecked
        Else
            PnlAllCraftIT.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' This mirrors ToggleBatchCraftIT, and it also colours the box to show its state.
    ''' </summary>
    Private Sub ToggleBatchTws(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAllTWS.CheckedChanged
        If ChkAllTWS.CheckState = CheckState.Checked Then
            PnlAllTWS.Enabled = True
            ' Unchecking CraftIT fires ToggleBatchCraftIT, which sees Unchecked and only disables
            ' its panel, so the two handlers do not trigger each other endlessly.
            ChkAllCraftIT.CheckState = CheckState.Unchecked
            ChkAllTWS.BackColor = Color.GreenYellow
        Else
            PnlAllTWS.Enabled = False
            ChkAllTWS.BackColor = Color.WhiteSmoke
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as UpdateProcessStepToggle, for the 3D analysis group.
    ''' </summary>
    Private Sub Update3dAnalysisStepToggle(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll3dAnalysis.CheckedChanged
        GrpAll3dAnalysis.Enabled = ChkAll3dAnalysis.CheckState
        If ChkAll3dAnalysis.CheckState = CheckState.Checked Then
            ChkAll3dAnalysis.BackColor = Color.GreenYellow
        Else
            ChkAll3dAnalysis.BackColor = Color.WhiteSmoke
        End If
    End Sub

    ''' <summary>
    ''' An empty box starts the dialog at the default preprocess output. A folder equal to the input
    ''' folder is refused, and a failed ClearImageFolder blanks the box and stops.
    ''' </summary>
    Private Sub BrowseBatchPreprocessOutputFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAllOutDialogPreprocess.Click
        If TxtAllOutputFolderPreprocess.Text = "" Then
            TxtAllOutputFolderPreprocess.Text = DefaultPreprocessOutput
        End If


        Dim selected As String = AppHelpers.SelectFolder(Me, TxtAllOutputFolderPreprocess.Text)
        If selected.Length > 0 Then
            If selected = InputFolderBox.Text Then
                MsgBox("入力画像フォルダと出力画像フォルダは同じフォルダを指定できません。", MsgBoxStyle.Critical, "エラー")
                Exit Sub
            End If

            If ClearImageFolder(selected, True) = False Then
                TxtAllOutputFolderPreprocess.Text = ""
                Exit Sub
            End If

            TxtAllOutputFolderPreprocess.Text = selected
            ' The analysis folder follows the preprocess output so later stages read the images
            ' written here.
            TxtAllAnalyzeFolder.Text = selected
        End If
    End Sub

    Private Sub BrowseBatchTwsOutputFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAllOutDialogTws.Click
        If TxtAllOutputFolderTws.Text = "" Then
            TxtAllOutputFolderTws.Text = DefaultTwsOutput
        End If

        Dim selected As String = AppHelpers.SelectFolder(Me, TxtAllOutputFolderTws.Text)
        If selected.Length > 0 Then
            ' The same input/output check as BrowseBatchPreprocessOutputFolder, for the TWS output.
            If selected = InputFolderBox.Text Then
                MsgBox("入力画像フォルダと出力画像フォルダは同じフォルダを指定できません。", MsgBoxStyle.Critical, "エラー")
                Exit Sub
            End If

            ' Unlike the CSV output pickers, the newly selected folder is cleared here, and on
            ' failure the box is left empty.
            If ClearImageFolder(selected, True) = False Then
                TxtAllOutputFolderTws.Text = ""
                Exit Sub
            End If
            TxtAllOutputFolderTws.Text = selected
        End If
    End Sub

    Private Sub HandleNoOp(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Same flow as BrowseCsvOutputFolder, for the batch tab's CSV output box.
    ''' </summary>
    Private Sub BrowseBatchCsvOutputFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAllAnalyzeOutFolderDialog.Click
        If TxtAllAnalyzeCsvOutputFolder.Text = "" Then
            Dim folder As String

            folder = System.Environment.GetFolderPath(
                     Environment.SpecialFolder.Personal)
            TxtAllAnalyzeCsvOutputFolder.Text = folder
        End If
        Dim selected As String = AppHelpers.SelectFolder(Me, TxtAllAnalyzeCsvOutputFolder.Text)
        If selected.Length > 0 Then
            If ClearImageFolder(TxtAllAnalyzeCsvOutputFolder.Text, True) = False Then
                TxtAllAnalyzeCsvOutputFolder.Text = ""
            End If
            TxtAllAnalyzeCsvOutputFolder.Text = selected
        End If

    End Sub

End Class
