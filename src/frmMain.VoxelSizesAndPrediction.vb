' Event handlers for the main form. They fill path and setting boxes, keep the derived voxel sizes
' in step with the original sizes and the preprocessed widths, and run either model creation or
' property prediction. The file and folder pickers write the chosen paths into text boxes, and
' ApplyBatchSettingsToTabs later copies the batch tab's boxes into the individual tabs. Voxel
' sizes are recomputed when a source box loses focus: X and Y are scaled by image width over
' preprocessed width, and Z is copied as is. RunPrediction moves form values into the
' underscore-prefixed fields, validates them, calls the CharacteristicsPrediction classes and maps
' the returned code to a message, sharing _predictResultPath with OpenResultCsv.
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports MathNet.Numerics.Statistics
Imports MathNet.Numerics.Distributions
Imports System.Windows.Forms.DataVisualization.Charting
Imports MathNet.Numerics

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Opens a modal picker limited to .csv files, starting in the process's current directory. On
    ''' OK it stores the chosen path in the batch tab's tissue-data box, and any exception is shown
    ''' as a message rather than propagated.
    ''' </summary>
    Private Sub BrowseTissueDataFile(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAllExcelDialog.Click
        Dim dialog As New OpenFileDialog()

        ' Setup and ShowDialog sit inside the Try, so a failure while configuring or showing the
        ' dialog is reported instead of escaping the click handler.
        Try
            '初期表示するディレクトリを指定する
            dialog.InitialDirectory = System.IO.Directory.GetCurrentDirectory()
            'タイトルを設定する
            dialog.Title = "ファイルを選択してください"
            ''[ファイル名]で表示されるファイルの種類を制限する（拡張子フィルタ）
            dialog.Filter = "組織データ|*.csv"

            'ダイアログを表示し[OK]ボタンが押された時
            If dialog.ShowDialog() = DialogResult.OK Then
                Me.TxtAllOrganizationDataFilePath.Text = dialog.FileName
                ' Moving the caret to the end keeps the file name in view, rather than the drive
                ' and folders, when the path is longer than the box.
                Me.TxtAllOrganizationDataFilePath.SelectionStart = Me.TxtAllOrganizationDataFilePath.Text.Length
            End If

            '後始末
        Catch oExcept As Exception
            MessageBox.Show(oExcept.Message)
        Finally
            ' Disposing in Finally releases the dialog even when ShowDialog or a property setter
            ' throws.
            dialog.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as BrowseTissueDataFile, but filtered to .npr model files and writing into the
    ''' batch prediction-model box.
    ''' </summary>
    Private Sub BrowseEstimationModelFile(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAllExcelDatalDialog.Click
        Dim dialog As New OpenFileDialog()

        Try
            '初期表示するディレクトリを指定する
            dialog.InitialDirectory = System.IO.Directory.GetCurrentDirectory()
            'タイトルを設定する
            dialog.Title = "ファイルを選択してください"
            ''[ファイル名]で表示されるファイルの種類を制限する（拡張子フィルタ）
            dialog.Filter = "推定モデル|*.npr"

            'ダイアログを表示し[OK]ボタンが押された時
            If dialog.ShowDialog() = DialogResult.OK Then
                Me.TxtAllPredictionModelFilePath.Text = dialog.FileName
                Me.TxtAllPredictionModelFilePath.SelectionStart = Me.TxtAllPredictionModelFilePath.Text.Length
            End If

            '後始末
        Catch oExcept As Exception
            MessageBox.Show(oExcept.Message)
        Finally
            dialog.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' An empty box is first seeded with a Program Files folder so the picker has a starting
    ''' location; the seed stays in the box even if the user cancels.
    ''' </summary>
    Private Sub BrowseInverseAnalysisExe(ByVal sender As Object, ByVal e As EventArgs) Handles BtnInverseAnalysisDialog.Click
        If Me.TxtInverseAnalysisExe.Text = String.Empty Then
            Me.TxtInverseAnalysisExe.Text = "C:\Program Files"
        End If
        Dim selected As String = AppHelpers.SelectFile(Me, Me.TxtInverseAnalysisExe.Text, "InverseAnalysis.exe", "EXEファイル(*.exe)|*.exe", OpenFileDialogMode.FileOpen, "C:\")                          'OpenFileDialogクラス
        ' An empty return from SelectFile is treated as a cancel and leaves the box as it is.
        If selected.Length > 0 Then
            Me.TxtInverseAnalysisExe.Text = selected
        End If
    End Sub

    ''' <summary>
    ''' Batch-tab twin of BrowseInverseAnalysisExe, with the same seeding and cancel handling but
    ''' writing into TxtAllInverseAnalysisExe.
    ''' </summary>
    Private Sub BrowseBatchInverseAnalysisExe(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAllInverseAnalysisDialog.Click
        If Me.TxtAllInverseAnalysisExe.Text = String.Empty Then
            Me.TxtAllInverseAnalysisExe.Text = "C:\Program Files"
        End If
        Dim selected As String = AppHelpers.SelectFile(Me, Me.TxtAllInverseAnalysisExe.Text, "InverseAnalysis.exe", "EXEファイル(*.exe)|*.exe", OpenFileDialogMode.FileOpen, "C:\")                          'OpenFileDialogクラス
        If selected.Length > 0 Then
            Me.TxtAllInverseAnalysisExe.Text = selected
        End If
    End Sub

    ''' <summary>
    ''' Copies each batch-tab setting into its counterparts on the individual tabs. With confirm
    ''' True, anything other than Cancel on the prompt proceeds. With confirm False, OrElse
    ''' short-circuits and the prompt is never shown, so callers can apply the settings silently.
    ''' </summary>
    Private Sub ApplyBatchSettingsToTabs(ByVal sender As Object, ByVal e As EventArgs, Optional ByVal confirm As Boolean = True) Handles BtnDoAllSettings.Click
        If Not confirm OrElse MessageBox.Show("一括設定タブの内容を各タブに上書きします。", "確認",
       MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation,
       MessageBoxDefaultButton.Button1) <> DialogResult.Cancel Then
            TxtUri.Text = TxtAllURI.Text
            TxtOutputFolderPreprocess.Text = TxtAllOutputFolderPreprocess.Text
            TxtPreprocess.Text = TxtAllPreprocess.Text
            ' Combo boxes are copied by index, so both lists need their items in the same order
            ' for the copied selection to match; an index of -1 clears the target selection.
            CboFilter2.SelectedIndex = CboAllFilter2.SelectedIndex
            TxtOutputFolder2.Text = TxtAllOutputFolder2.Text
            ClassifierComboBox2.SelectedIndex = CboAllClassifier.SelectedIndex
            TwsOutputFolderBox.Text = TxtAllOutputFolderTws.Text
            VoxelSizeXBox.Text = TxtAllVoxelSizeX.Text
            VoxelSizeYBox.Text = TxtAllVoxelSizeY.Text
            VoxelSizeZBox.Text = TxtAllVoxelSizeZ.Text
            TxtPreprocessedWidth.Text = TxtAllPreprocessedWidth.Text
            Chk2dStandardDeviation.Checked = ChkAll2dStandardDeviation.Checked
            Chk2dCount.Checked = ChkAll2dCount.Checked
            Chk2dShape.Checked = ChkAll2dShape.Checked
            Chk2dEllipse.Checked = ChkAll2dEllipse.Checked
            Chk2dFeret.Checked = ChkAll2dFeret.Checked
            ChkExcludeEdges.Checked = ChkAllExcludeEdges.Checked
            ChkIncludeHoles.Checked = ChkAllIncludeHoles.Checked
            TxtRangeMin.Text = TxtAllRangeMin.Text
            TxtRangeMax.Text = TxtAllRangeMax.Text
            TxtAnalyzeCsvOutputFolder.Text = TxtAllAnalyzeCsvOutputFolder.Text
            ClassComboBox2.SelectedIndex = CboAllClass.SelectedIndex
            ' Each batch radio button drives both the 2D and the 3D variant, so the two tabs end
            ' up in the same processing mode.
            RbnPreprocess.Checked = RbnAllPreprocess.Checked
            PreprocessRadio3d.Checked = RbnAllPreprocess.Checked
            CraftItRadioButton.Checked = RbnAllCraftit.Checked
            CraftIt3dRadioButton.Checked = RbnAllCraftit.Checked
            TwsRadioButton2.Checked = RbnAllTws.Checked
            TwsRadio3d.Checked = RbnAllTws.Checked
            ' The batch X, Y and Z voxel sizes feed the 3D boxes as well as the 2D ones above, so
            ' both tabs receive identical values.
            TxtVoxelSize3dX.Text = TxtAllVoxelSizeX.Text
            TxtVoxelSize3dY.Text = TxtAllVoxelSizeY.Text
            TxtVoxelSize3dZ.Text = TxtAllVoxelSizeZ.Text
            AvizoAmiraPathTextBox.Text = TxtAllAvizoAmiraPath.Text
            TxtAnalyzeCsvOutputFolder3d.Text = TxtAllAnalyzeCsvOutputFolder.Text
            ' The target control's Minimum and Maximum must admit the batch value, because
            ' NumericUpDown throws on an out-of-range assignment.
            NudClassNumber.Value = NudAllClassNumber.Value
            ChkUseAvizo92.Checked = ChkAllUseAvizo92.Checked
            ChkFuta.Checked = ChkAllFuta.Checked
            ChkNonSmoothing.Checked = ChkAllNonSmoothing.Checked
            ChkNotDisplayAnalyzeResult.Checked = ChkAllNotDisplayAnalyzeResult.Checked
            ChkNotGenerateSurf.Checked = ChkAllNotGenerateSurf.Checked
            ChkOpenAfterAnalyse.Checked = ChkAllOpenAfterAnalyse.Checked
            TxtRangeVolMin.Text = TxtAllRangeVolMin.Text
            TxtRangeVolMax.Text = TxtAllRangeVolMax.Text
            Chk3dEuler.Checked = ChkAll3dEuler.Checked
            Chk3dBranchAnalysis.Checked = ChkAllBranchAnalysis.Checked
            NudSkelClassNumber.Value = NudAllSkelClassNumber.Value
            Chk3dStandardDeviation.Checked = ChkAll3dStandardDeviation.Checked
            Chk3dFeret.Checked = ChkAllFeret.Checked
            Chk3dGenus.Checked = ChkAll3dGenus.Checked
            Chk3dFeret.Checked = ChkAllFeret.Checked
            FractaCheck.Checked = AllFractaCheck.Checked
            CurvatureCheck.Checked = ChkAll3dCurvature.Checked
            TxtExcelExe.Text = TxtAllOrganizationDataFilePath.Text
            TxtExcelData.Text = TxtAllPredictionModelFilePath.Text
            OrganizationDataFilePathTextBox.Text = TxtAllOrganizationDataFilePath.Text
            PredictionModelFilePathTextBox.Text = TxtAllPredictionModelFilePath.Text
            TxtInverseAnalysisExe.Text = TxtAllInverseAnalysisExe.Text
            ' The target file is applied only when the box is non-empty and the file exists.
            ' ReadCurveFile runs after the path box is updated. A missing file shows an error but
            ' does not stop the model-file step below.
            If TxtAllTargetDataFilePath.Text <> String.Empty Then
                If (File.Exists(TxtAllTargetDataFilePath.Text)) Then
                    TargetDataFilePathTextBox.Text = TxtAllTargetDataFilePath.Text
                    TargetDataFilePathTextBox.SelectionStart = TxtAllTargetDataFilePath.Text.Length
                    ReadCurveFile()
                Else
                    MessageBox.Show("指定した特性曲線ファイルが存在しません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
            ' A non-empty model path triggers PredictModelFileSelectionDirect; this path is not
            ' checked for existence here.
            If TxtAllPredictModelFilePath.Text <> String.Empty Then
                PredictModelFileSelectionDirect()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Stops the six analysis timers so that none of them raises further Tick events.
    ''' </summary>
    Private Sub StopAllTimers()
        Me.AnalyzeTimer2.Stop()
        Me.TimAnalyze3d.Stop()
        Me.TimAllAnalyzeSum.Stop()
        Me.TimAllAnalyze3d.Stop()
        Me.AnalyzeOverlapTimer.Stop()
        Me.AnalyzeResultTimer2.Stop()
    End Sub

    Private Sub AnalyzeTimer2_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles AnalyzeTimer2.Disposed
    End Sub

    ''' <summary>
    ''' An empty folder box starts at the user's Documents folder.
    ''' </summary>
    Private Sub BrowseBatchAnalyzeFolder(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAllAnalyzeFolderDialog.Click
        Dim selected As String
        If Me.TxtAllAnalyzeFolder.Text = "" Then
            Dim folder As String = System.Environment.GetFolderPath(
                System.Environment.SpecialFolder.Personal)
            Me.TxtAllAnalyzeFolder.Text = folder
        End If
        ' SelectFolder starts at the box's path; an empty result leaves the box unchanged.
        selected = AppHelpers.SelectFolder(Me, Me.TxtAllAnalyzeFolder.Text)
        If selected.Length > 0 Then
            ' ClearImageFolder is given the folder that was shown before the selection, not the
            ' new one, and the box receives the new selection afterwards either way.
            If (ClearImageFolder(Me.TxtAllAnalyzeFolder.Text, True) = False) Then
                Me.TxtAllAnalyzeFolder.Text = ""
            End If
            Me.TxtAllAnalyzeFolder.Text = selected
        End If
    End Sub

    ''' <summary>
    ''' Leaving the batch preprocessed-width box recomputes only the batch X and Y sizes, not the 2D
    ''' or 3D ones.
    ''' </summary>
    Private Sub RecalculateScaledVoxelSizes(ByVal sender As Object, ByVal e As EventArgs) Handles TxtAllPreprocessedWidth.LostFocus
        UpdateScaledVoxelSizes()
    End Sub

    ''' <summary>
    ''' Scales the original X and Y voxel sizes by the ratio of the loaded image width to the batch
    ''' preprocessed width. For example, 0.5 with an image width of 2048 and a preprocessed width of
    ''' 1024 gives 0.5 * 2048 / 1024 = 1, shown as "1". The "0.####" format keeps at most four
    ''' decimals, so 0.5 * 1000 / 3 shows as 166.6667.
    ''' </summary>
    Private Sub UpdateScaledVoxelSizes()
        Try
            Me.TxtAllVoxelSizeX.Text = Format((CDbl(Me.OriginalVoxelSizeXTextBox.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtAllPreprocessedWidth.Text))), "0.####")
            Me.TxtAllVoxelSizeY.Text = Format((CDbl(Me.TxtOriginalVoxelSizeY.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtAllPreprocessedWidth.Text))), "0.####")
        Catch ex As Exception
            Me.TxtAllVoxelSizeX.Text = Me.OriginalVoxelSizeXTextBox.Text
            Me.TxtAllVoxelSizeY.Text = Me.TxtOriginalVoxelSizeY.Text
            Me.TxtAllVoxelSizeZ.Text = Me.TxtOriginalVoxelSizeX.Text
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the X original loses focus. The batch sizes use TxtAllPreprocessedWidth and the 2D
    ''' and 3D sizes use TxtPreprocessedWidth, so the batch and tab values can scale differently.
    ''' </summary>
    Private Sub UpdateScaledSizesFromOriginalX(ByVal sender As Object, ByVal e As EventArgs) Handles OriginalVoxelSizeXTextBox.LostFocus
        ' All six assignments share one Try, so a failure on an early line skips the later ones.
        ' With an empty batch width but a valid tab width, the tab boxes get the unscaled
        ' originals from the Catch, not scaled values.
        Try
            Me.TxtAllVoxelSizeX.Text = Format((CDbl(Me.OriginalVoxelSizeXTextBox.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtAllPreprocessedWidth.Text))), "0.####")
            Me.TxtAllVoxelSizeY.Text = Format((CDbl(Me.TxtOriginalVoxelSizeY.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtAllPreprocessedWidth.Text))), "0.####")

            Me.VoxelSizeXBox.Text = Format((CDbl(Me.OriginalVoxelSizeXTextBox.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
            Me.VoxelSizeYBox.Text = Format((CDbl(Me.TxtOriginalVoxelSizeY.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")

            Me.TxtVoxelSize3dX.Text = Format((CDbl(Me.OriginalVoxelSizeXTextBox.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
            Me.TxtVoxelSize3dY.Text = Format((CDbl(Me.TxtOriginalVoxelSizeY.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
        Catch ex As Exception
            Me.TxtAllVoxelSizeX.Text = Me.OriginalVoxelSizeXTextBox.Text
            Me.TxtAllVoxelSizeY.Text = Me.TxtOriginalVoxelSizeY.Text
            Me.TxtAllVoxelSizeZ.Text = Me.TxtOriginalVoxelSizeX.Text

            Me.VoxelSizeXBox.Text = Me.OriginalVoxelSizeXTextBox.Text
            Me.VoxelSizeYBox.Text = Me.TxtOriginalVoxelSizeY.Text
            Me.VoxelSizeZBox.Text = Me.TxtOriginalVoxelSizeX.Text
        End Try
    End Sub

    ''' <summary>
    ''' Same body as UpdateScaledSizesFromOriginalX, triggered by the Y original instead. X and Y
    ''' are both recomputed because each scaled pair depends on the same width ratio.
    ''' </summary>
    Private Sub UpdateScaledSizesFromOriginalY(ByVal sender As Object, ByVal e As EventArgs) Handles TxtOriginalVoxelSizeY.LostFocus
        Try
            Me.TxtAllVoxelSizeX.Text = Format((CDbl(Me.OriginalVoxelSizeXTextBox.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtAllPreprocessedWidth.Text))), "0.####")
            Me.TxtAllVoxelSizeY.Text = Format((CDbl(Me.TxtOriginalVoxelSizeY.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtAllPreprocessedWidth.Text))), "0.####")

            Me.VoxelSizeXBox.Text = Format((CDbl(Me.OriginalVoxelSizeXTextBox.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
            Me.VoxelSizeYBox.Text = Format((CDbl(Me.TxtOriginalVoxelSizeY.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")

            Me.TxtVoxelSize3dX.Text = Format((CDbl(Me.OriginalVoxelSizeXTextBox.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
            Me.TxtVoxelSize3dY.Text = Format((CDbl(Me.TxtOriginalVoxelSizeY.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
        Catch ex As Exception
            Me.TxtAllVoxelSizeX.Text = Me.OriginalVoxelSizeXTextBox.Text
            Me.TxtAllVoxelSizeY.Text = Me.TxtOriginalVoxelSizeY.Text
            Me.TxtAllVoxelSizeZ.Text = Me.TxtOriginalVoxelSizeX.Text

            Me.VoxelSizeXBox.Text = Me.OriginalVoxelSizeXTextBox.Text
            Me.VoxelSizeYBox.Text = Me.TxtOriginalVoxelSizeY.Text
            Me.VoxelSizeZBox.Text = Me.TxtOriginalVoxelSizeX.Text
        End Try
    End Sub

    ''' <summary>
    ''' X and Y are rescaled as in the other handlers, while Z is copied unchanged into the batch,
    ''' 2D and 3D boxes, since the width ratio is applied only to X and Y.
    ''' </summary>
    Private Sub UpdateScaledSizesFromOriginalZ(ByVal sender As Object, ByVal e As EventArgs) Handles TxtOriginalVoxelSizeX.LostFocus
        Try
            Me.TxtAllVoxelSizeX.Text = Format((CDbl(Me.OriginalVoxelSizeXTextBox.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtAllPreprocessedWidth.Text))), "0.####")
            Me.TxtAllVoxelSizeY.Text = Format((CDbl(Me.TxtOriginalVoxelSizeY.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtAllPreprocessedWidth.Text))), "0.####")
            Me.TxtAllVoxelSizeZ.Text = Me.TxtOriginalVoxelSizeX.Text

            Me.VoxelSizeXBox.Text = Format((CDbl(Me.OriginalVoxelSizeXTextBox.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
            Me.VoxelSizeYBox.Text = Format((CDbl(Me.TxtOriginalVoxelSizeY.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
            Me.VoxelSizeZBox.Text = Me.TxtOriginalVoxelSizeX.Text

            Me.TxtVoxelSize3dX.Text = Format((CDbl(Me.OriginalVoxelSizeXTextBox.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
            Me.TxtVoxelSize3dY.Text = Format((CDbl(Me.TxtOriginalVoxelSizeY.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
            Me.TxtVoxelSize3dZ.Text = Me.TxtOriginalVoxelSizeX.Text
        Catch ex As Exception
            Me.TxtAllVoxelSizeX.Text = Me.OriginalVoxelSizeXTextBox.Text
            Me.TxtAllVoxelSizeY.Text = Me.TxtOriginalVoxelSizeY.Text
            Me.TxtAllVoxelSizeZ.Text = Me.TxtOriginalVoxelSizeX.Text

            Me.VoxelSizeXBox.Text = Me.OriginalVoxelSizeXTextBox.Text
            Me.VoxelSizeYBox.Text = Me.TxtOriginalVoxelSizeY.Text
            Me.VoxelSizeZBox.Text = Me.TxtOriginalVoxelSizeX.Text
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the tab preprocessed-width box refreshes the 2D and 3D sizes but not the batch ones.
    ''' </summary>
    Private Sub RecalculateTabScaledVoxelSizes(ByVal sender As Object, ByVal e As EventArgs) Handles TxtPreprocessedWidth.LostFocus
        UpdateTabScaledVoxelSizes()
    End Sub

    ''' <summary>
    ''' Computes the 2D and 3D sizes from TxtPreprocessedWidth with the same formula as
    ''' UpdateScaledVoxelSizes, copying Z unscaled. Unlike the handlers above, its fallback also
    ''' resets the 3D boxes.
    ''' </summary>
    Private Sub UpdateTabScaledVoxelSizes()
        Try
            Me.VoxelSizeXBox.Text = Format((CDbl(Me.OriginalVoxelSizeXTextBox.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
            Me.VoxelSizeYBox.Text = Format((CDbl(Me.TxtOriginalVoxelSizeY.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
            Me.VoxelSizeZBox.Text = Me.TxtOriginalVoxelSizeX.Text

            Me.TxtVoxelSize3dX.Text = Format((CDbl(Me.OriginalVoxelSizeXTextBox.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
            Me.TxtVoxelSize3dY.Text = Format((CDbl(Me.TxtOriginalVoxelSizeY.Text) * (Me.IscIn.getImageWidth / CDbl(Me.TxtPreprocessedWidth.Text))), "0.####")
            Me.TxtVoxelSize3dZ.Text = Me.TxtOriginalVoxelSizeX.Text
        Catch ex As Exception
            Me.VoxelSizeXBox.Text = Me.OriginalVoxelSizeXTextBox.Text
            Me.VoxelSizeYBox.Text = Me.TxtOriginalVoxelSizeY.Text
            Me.VoxelSizeZBox.Text = Me.TxtOriginalVoxelSizeX.Text

            Me.TxtVoxelSize3dX.Text = Me.OriginalVoxelSizeXTextBox.Text
            Me.TxtVoxelSize3dY.Text = Me.TxtOriginalVoxelSizeY.Text
            Me.TxtVoxelSize3dZ.Text = Me.TxtOriginalVoxelSizeX.Text
        End Try
    End Sub

    ''' <summary>
    ''' TxtOriginalVoxelSizeX is checked under the label "Voxel Size Z", and the catch blocks above
    ''' copy it into every Z box. It is the Z source, and OriginalVoxelSizeXTextBox is the X source.
    ''' Empty boxes pass. Checking stops at the first failure, so at most one message is shown.
    ''' </summary>
    Private Function ValidateVoxelSizes() As Boolean
        Dim result As Boolean = True
        If Me.OriginalVoxelSizeXTextBox.Text.Length > 0 Then
            If Not ValidateNumericValue(Me.OriginalVoxelSizeXTextBox.Text, "Voxel Size X") Then
                result = False
            End If
        End If
        If result AndAlso Me.TxtOriginalVoxelSizeY.Text.Length > 0 Then
            If Not ValidateNumericValue(Me.TxtOriginalVoxelSizeY.Text, "Voxel Size Y") Then
                result = False
            End If
        End If
        If result AndAlso Me.TxtOriginalVoxelSizeX.Text.Length > 0 Then
            If Not ValidateNumericValue(Me.TxtOriginalVoxelSizeX.Text, "Voxel Size Z") Then
                result = False
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Accepts a value that parses as a Double and has no more than four digits after the point,
    ''' matching the "0.####" format used for the scaled sizes. Empty input passes, and Double.Parse
    ''' follows the current culture.
    ''' </summary>
    Private Function ValidateNumericValue(ByVal value As String, ByVal itemName As String) As Boolean
        Dim result As Boolean = True
        If value.Length > 0 Then
            Try
                Double.Parse(value)
            Catch ex As Exception
                result = False
                MsgBox("入力された値が数値ではありません。 [" & itemName & "]", MsgBoxStyle.Critical, "エラー")
            End Try
        End If
        ' The digit check runs only after a successful parse. "1.2345" passes, while "1.23456"
        ' fails because Split yields "23456", five characters. A value without "." skips the
        ' check.
        If result AndAlso InStr(value, ".") > 0 AndAlso Len(Split(value, ".")(1)) > 4 Then
            result = False
            MsgBox("小数点以下桁数は４桁までです。 [" & itemName & "]", MsgBoxStyle.Critical, "エラー")
        End If
        Return result
    End Function

    ''' <summary>
    ''' LoadClassifierModels refills the classifier lists, and the selection is then cleared so the
    ''' user picks again from the refreshed list.
    ''' </summary>
    Private Sub ReloadClassifierList(ByVal sender As Object, ByVal e As EventArgs) Handles BtnUpdateClassifier.Click
        LoadClassifierModels()
        Me.ClassifierComboBox2.SelectedIndex = -1
    End Sub

    Private Sub ReloadBatchClassifierList(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAllUpdateClassifier.Click
        LoadClassifierModels()
        Me.CboAllClassifier.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' While _debugPrompted is False the user is asked whether to show GrpDebug; when it is True
    ''' the panel is hidden without asking.
    ''' </summary>
    Private Sub ToggleDebugPanel(ByVal sender As Object, ByVal e As EventArgs) Handles DebugDMenuItem.Click
        If Me._debugPrompted = False Then
            If MsgBox("デバッグ用項目を表示させますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Me.GrpDebug.Visible = True
            Else
                Me.GrpDebug.Visible = False
            End If
        Else
            Me.GrpDebug.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Both paths are relative, so they resolve against the process's current directory, the same
    ''' directory the tissue-data and model pickers start in.
    ''' </summary>
    Private Sub ClearWorkingDirectories(ByVal sender As Object, ByVal e As EventArgs) Handles BtnWorkingDir.Click
        AppHelpers.DeleteFiles(".\WorkingDir\", "*.*", DateTime.MinValue)
        AppHelpers.DeleteFiles(".\WorkingDir\total", "*.*", DateTime.MinValue)
    End Sub

    ''' <summary>
    ''' Batch-tab picker for the 3D analysis executable, with the same seeding and cancel handling
    ''' as BrowseInverseAnalysisExe.
    ''' </summary>
    Private Sub BrowseAvizoExe(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAllAvizoAmiraDialog.Click
        If Me.TxtAllAvizoAmiraPath.Text = String.Empty Then
            Me.TxtAllAvizoAmiraPath.Text = "C:\Program Files"
        End If
        Dim selected As String = AppHelpers.SelectFile(Me, Me.TxtAllAvizoAmiraPath.Text, "Avizo.exe", "EXEファイル(*.exe)|*.exe", OpenFileDialogMode.FileOpen, "C:\")                          'OpenFileDialogクラス
        If selected.Length > 0 Then
            Me.TxtAllAvizoAmiraPath.Text = selected
        End If
    End Sub

    ''' <summary>
    ''' Requires an existing input image folder; without one the handler shows an error and returns
    ''' before any macro work.
    ''' </summary>
    Private Sub RecordNewMacro(ByVal sender As Object, ByVal e As EventArgs) Handles BtnNewMacro.Click
        If (Not AppHelpers.FolderExists(Me.InputFolderBox.Text)) Then
            MsgBox("入力画像フォルダを指定してください。", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If

        Dim macroPath As String = ""
        Dim fileList As String = ""
        Dim resultCsv As String = ""

        ' FindFirstFile picks one matching file from the input folder, and that single path is
        ' what WriteRecordMacro receives as its file list.
        fileList = AppHelpers.FindFirstFile(Me.InputFolderBox.Text, "*.*")
        resultCsv = AppHelpers.CdefInputImageFolder & "\WorkingDir\AnalyzeResultsFukuso.csv"
        macroPath = WriteRecordMacro(fileList, resultCsv)
        ' An empty macro path from WriteRecordMacro means nothing is run, so the wait on the
        ' result CSV only happens after a macro was written.
        If macroPath.Length > 0 Then
            RunMacroInFijiAndWait(macroPath, resultCsv)
        End If
    End Sub

    ''' <summary>
    ''' The address is opened through the application the shell associates with it.
    ''' </summary>
    Private Sub OpenProjectWebsite(ByVal sender As Object, ByVal e As EventArgs) Handles CheckUpdateMenuItem.Click
        AppHelpers.OpenWithAssociatedApplication("http://www.lab.example/3DAI/MIPHA/index.html")
    End Sub

    Private Sub InfoLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles InfoLabel.Click
    End Sub

    Private Sub OnEmptyStatusMessage(ByVal message As String)
    End Sub

    ''' <summary>
    ''' 推定モデル作成の入力チェック。最初の不備でメッセージを表示して False を返す
    ''' (数値は呼出し側で CSng / CInt される)
    ''' </summary>
    Private Function ValidateCharacteristicsInputs(ByVal dataFile As String, ByVal modelName As String, ByVal hiddenDecay As String, ByVal outputDecay As String,
                                                   ByVal hiddenNoise As String, ByVal outputNoise As String, ByVal maxHiddenNodes As String) As Boolean
        ' Files are checked before any number, and each check returns on its first failure, so the
        ' user sees exactly one message per attempt.
        If dataFile = "" OrElse Not File.Exists(dataFile) Then
            MessageBox.Show("指定した組織特性データファイルが存在しません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If modelName = "" Then
            MessageBox.Show("推定モデル名を入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' The four rates and their display names are parallel arrays, so index i names the value
        ' being parsed. TryParse uses the current culture, as the CSng calls in RunPrediction do.
        Dim rates As String() = {hiddenDecay, outputDecay, hiddenNoise, outputNoise}
        Dim names As String() = {"重み減衰率(隠れ層)", "重み減衰率(出力層)", "雑音(カルマン)隠れ層", "雑音(カルマン)出力層"}
        Dim rate As Single
        For i As Integer = 0 To 3
            If Not Single.TryParse(rates(i), rate) Then
                MessageBox.Show("入力された値が数値ではありません。 [" & names(i) & "]", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Next
        Dim nodes As Integer
        ' The node count must parse as an Integer above zero: "5" passes, while "0", "-3" and
        ' "2.5" are all rejected with the same message.
        If Not Integer.TryParse(maxHiddenNodes, nodes) OrElse nodes <= 0 Then
            MessageBox.Show("隠れ層構造-最大ノード数には1以上の整数を入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 特性推定の入力チェック(組織データファイルと推定モデルファイルが存在すること)
    ''' </summary>
    Private Function ValidateInputFiles(ByVal dataFile As String, ByVal modelFile As String) As Boolean
        ' Both paths must be non-empty and exist, and the data file is checked first.
        If dataFile = "" OrElse Not File.Exists(dataFile) Then
            MessageBox.Show("指定した組織データファイルが存在しません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If modelFile = "" OrElse Not File.Exists(modelFile) Then
            MessageBox.Show("指定したモデルファイルが存在しません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' PREDICT の結果ファイル(_predictResultPath)を関連付けられたアプリケーションで開く。
    ''' 失敗した実行の後にも呼ばれるため、ファイルが無いときは何もしない
    ''' </summary>
    Private Sub OpenResultCsv() Handles ResultOutPutButton.Click
        If File.Exists(_predictResultPath) Then
            Try
                ' A failure to launch is shown as a message and does not propagate into
                ' RunPrediction.
                AppHelpers.OpenWithAssociatedApplication(_predictResultPath)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    '特性推定・推定モデル作成のファイル参照
    Private Sub BrowsePredictionModelFile(ByVal sender As Object, ByVal e As EventArgs) Handles PredictionModelFileSelectButton.Click
        ' SelectOpenFile starts from the current box path; an empty result keeps the previous
        ' path.
        Dim selected As String = AppHelpers.SelectOpenFile(Me, Me.PredictionModelFilePathTextBox.Text, "", "推定モデル|*.npr", OpenFileDialogMode.FileOpen)
        If selected.Length > 0 Then Me.PredictionModelFilePathTextBox.Text = selected
    End Sub

    Private Sub BrowseOrganizationDataFile(ByVal sender As Object, ByVal e As EventArgs) Handles OrganizationDataFileSelectButton.Click
        Dim selected As String = AppHelpers.SelectOpenFile(Me, Me.OrganizationDataFilePathTextBox.Text, "", "組織データ|*.csv", OpenFileDialogMode.FileOpen)
        If selected.Length > 0 Then Me.OrganizationDataFilePathTextBox.Text = selected
    End Sub

    Private Sub BrowseOrganizationCharacteristicsDataFile(ByVal sender As Object, ByVal e As EventArgs) Handles OrganizationCharacteristicsDataFileSelectButton.Click
        Dim selected As String = AppHelpers.SelectOpenFile(Me, Me.OrganizationCharacteristicsDataFilePathTextBox.Text, "", "組織特性データ|*.csv", OpenFileDialogMode.FileOpen)
        If selected.Length > 0 Then Me.OrganizationCharacteristicsDataFilePathTextBox.Text = selected
    End Sub

    ''' <summary>
    ''' Runs model creation when CpModelRadioButton is checked and property prediction otherwise.
    ''' Both need the external command-line tool in the 64-bit or x86 Program Files location, and if
    ''' it is in neither, nothing else runs.
    ''' </summary>
    Private Sub RunPrediction(ByVal sender As Object, ByVal e As EventArgs) Handles ExecutionButton.Click
        If Not File.Exists("C:\Program Files\NeuralWare\NeuralWorks\Predict\predictcl.exe") Then
            If Not File.Exists("C:\Program Files (x86)\NeuralWare\NeuralWorks\Predict\predictcl.exe") Then
                MessageBox.Show("PREDICTがインストールされていません。実行を終了します。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        ' Exit Sub inside this Try leaves normally. Any exception is shown through ex.ToString(),
        ' which includes the exception type and stack trace, not just the message.
        Try

            If Me.CpModelRadioButton.Checked = True Then
                '作成の場合
                '戻り値の設定
                Me.PredictResultCode = 1                                                              '予期せぬエラー
                Me.ResultOutputTextBox.Text = String.Empty
                Me._modelReportText = String.Empty

                ' Each input is trimmed and stored in a field before validation, so the fields
                ' hold this attempt's values even when validation stops the run.
                Me._characteristicsDataPath = Me.OrganizationCharacteristicsDataFilePathTextBox.Text.Trim()       '組織データ
                Me._predictionModelName = Me.PredictionModelNameTextBox.Text.Trim()         '推定モデル
                ' CInt runs before validation, so a non-numeric target count throws and reaches
                ' the outer Catch instead of a validation message.
                Me._targetVariablesCount = CInt(Me.NumberOfTargetVariablesComboBox.Text)
                Me._noiseSetting = CStr(Me.NoiseComboBox.SelectedValue)
                Me._dataTransformSetting = CStr(Me.DataTransformationComboBox.SelectedValue)
                Me._variableSelectionSetting = CStr(Me.VariableSelectionComboBox.SelectedValue)
                Me._networkSearchSetting = CStr(Me.NetworkSearchComboBox.SelectedValue)
                ' The checkbox becomes 1 when checked and 0 otherwise for the creation call.
                Me._outlierDetectionOffFlag = CInt(IIf(Me.OutlierDetectionOFFCheckBox.Checked, 1, 0))
                Me._maxHiddenNodes = Me.MaximumHiddenNodesTextBox.Text.Trim()    '隠れ層構造-最大ノード数
                Me._outputTransferFunction = CStr(Me.OutputLayerTransferFunctionComboBox.SelectedValue)
                Me._hiddenWeightDecay = Me.HiddenWeightDecayTextBox.Text.Trim()             '重み減衰率(隠れ層)
                Me._outputWeightDecay = Me.OutputWeightDecayTextBox.Text.Trim()             '重み減衰率(出力層)
                Me._hiddenNoise = Me.HiddenNoiseTextBox.Text.Trim()             '雑音(カルマン)隠れ層
                Me._outputNoise = Me.OutputNoiseTextBox.Text.Trim()             '雑音(カルマン)出力層

                '入力チェック
                If ValidateCharacteristicsInputs(Me._characteristicsDataPath, Me._predictionModelName, Me._hiddenWeightDecay, Me._outputWeightDecay, Me._hiddenNoise, Me._outputNoise, Me._maxHiddenNodes) = False Then
                    Exit Sub
                End If

                ' The CInt and CSng conversions in the call receive strings that
                ' ValidateCharacteristicsInputs has just parsed successfully.
                Dim creator As New CharacteristicsPrediction.CreatingPredictionModel              '特性推定クラス
                ' The result path is cleared first so a path left by an earlier run is not read as
                ' this run's report.
                Me._predictResultPath = String.Empty
                '作成を実行
                Me.PredictResultCode = creator.CreatingPredictionModel(Me._characteristicsDataPath, Me._predictionModelName, Me._targetVariablesCount, Me._noiseSetting, Me._dataTransformSetting, Me._variableSelectionSetting, Me._networkSearchSetting, Me._outlierDetectionOffFlag, CInt(Me._maxHiddenNodes), Me._outputTransferFunction, CSng(Me._hiddenWeightDecay), CSng(Me._outputWeightDecay), CSng(Me._hiddenNoise), CSng(Me._outputNoise), Me._predictResultPath)

                ' Code 0 means success: the report at _predictResultPath is read as Shift_JIS,
                ' each line followed by a newline, shown in the result box, and the open-result
                ' button is enabled. Codes 1 to 14 each name the rejected setting, and any other
                ' code shows a generic error.
                If Me.PredictResultCode = 0 Then
                    '作成完了の場合
                    Me._modelReportPath = Me._predictResultPath
                    Dim reader As New StreamReader(Me._predictResultPath, System.Text.Encoding.GetEncoding("Shift_JIS"))
                    Me._modelReportText = String.Empty

                    Do While reader.Peek() >= 0                                               '終端まで繰り返し
                        Dim line As String = reader.ReadLine                                            '１行読み込み
                        Me._modelReportText = Me._modelReportText & line & Environment.NewLine
                    Loop
                    '閉じる
                    reader.Close()
                    ' The full report text is kept in _modelReportText as well as displayed.
                    Me.ResultOutputTextBox.Text = Me._modelReportText
                    Me.ResultOutPutButton.Enabled = True
                ElseIf Me.PredictResultCode = 1 Then
                    '予期せぬエラー
                    Me.ResultOutputTextBox.Text = "モデル作成エラー"
                ElseIf Me.PredictResultCode = 2 Then
                    'モデル名称が不正
                    Me.ResultOutputTextBox.Text = "モデル名称が不正"
                ElseIf Me.PredictResultCode = 3 Then
                    '雑音設定が不正
                    Me.ResultOutputTextBox.Text = "雑音設定が不正"
                ElseIf Me.PredictResultCode = 4 Then
                    'データ変換設定が不正
                    Me.ResultOutputTextBox.Text = "データ変換設定が不正"
                ElseIf Me.PredictResultCode = 5 Then
                    '変数選択設定が不正
                    Me.ResultOutputTextBox.Text = "変数選択設定が不正"
                ElseIf Me.PredictResultCode = 6 Then
                    'ネットワーク探索設定が不正
                    Me.ResultOutputTextBox.Text = "ネットワーク探索設定が不正"
                ElseIf Me.PredictResultCode = 7 Then
                    '隠れ層構造-最大ノード数が不正
                    Me.ResultOutputTextBox.Text = "隠れ層構造-最大ノード数が不正"
                ElseIf Me.PredictResultCode = 8 Then
                    '出力層の伝達関数が不正
                    Me.ResultOutputTextBox.Text = "出力層の伝達関数が不正"
                ElseIf Me.PredictResultCode = 9 Then
                    '重み減衰率(隠れ層)が不正
                    Me.ResultOutputTextBox.Text = "重み減衰率(隠れ層)が不正"
                ElseIf Me.PredictResultCode = 10 Then
                    '重み減衰率(出力層)が不正
                    Me.ResultOutputTextBox.Text = "重み減衰率(出力層)が不正"
                ElseIf Me.PredictResultCode = 11 Then
                    '雑音(カルマン)隠れ層が不正
                    Me.ResultOutputTextBox.Text = "雑音(カルマン)隠れ層が不正"
                ElseIf Me.PredictResultCode = 12 Then
                    '雑音(カルマン)出力層が不正
                    Me.ResultOutputTextBox.Text = "雑音(カルマン)出力層が不正"
                ElseIf Me.PredictResultCode = 13 Then
                    '外れ値非検出フラグが不正
                    Me.ResultOutputTextBox.Text = "外れ値非検出フラグが不正"
                ElseIf Me.PredictResultCode = 14 Then
                    '出力数の設定エラー
                    Me.ResultOutputTextBox.Text = "出力数の設定エラー"
                Else
                    Me.ResultOutputTextBox.Text = "予期せぬエラー"
                End If
            Else
                '特性推定の場合
                Dim predictor As New CharacteristicsPrediction.CharacteristicsPrediction
                Me._organizationDataPath = Me.OrganizationDataFilePathTextBox.Text     '組織データファイル
                Me._predictionModelPath = Me.PredictionModelFilePathTextBox.Text     '推定モデルファイル
                If ValidateInputFiles(Me._organizationDataPath, Me._predictionModelPath) = False Then
                    Exit Sub
                End If
                ' Cleared for the same reason as in the creation branch.
                Me._predictResultPath = String.Empty
                Me.PredictResultCode = predictor.CharacteristicsPrediction(Me._organizationDataPath, Me._predictionModelPath, Me._predictResultPath)
                If Me.PredictResultCode = 0 Then
                    '作成完了の場合
                    Me._predictionFilePath = Me._predictResultPath
                    Me.ResultOutputTextBox.Text = "以下のファイルが作成されました。" & Environment.NewLine & Me._predictionFilePath
                    Me.ResultOutPutButton.Enabled = True
                ElseIf Me.PredictResultCode = 1 Then
                    '特性推定エラー
                    Me.ResultOutputTextBox.Text = "特性推定エラー"
                ElseIf Me.PredictResultCode = 2 Then
                    '組織データが不正
                    Me.ResultOutputTextBox.Text = "組織データが不正"
                ElseIf Me.PredictResultCode = 3 Then
                    '推定モデルが不正
                    Me.ResultOutputTextBox.Text = "推定モデルが不正"
                End If
            End If

            ' Auto-open also runs after failures; OpenResultCsv then does nothing while the path
            ' is still empty, because File.Exists returns False for it.
            If Me.AutoOpenResultFileCheckBox.Checked Then
                OpenResultCsv()
            End If
        Catch ex As Exception
            ' The full exception text is shown here, unlike the picker handlers, which show only
            ' the message.
            MessageBox.Show(ex.ToString())
        End Try
    End Sub


End Class
