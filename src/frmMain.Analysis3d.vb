' Launches a 3D analysis run. It checks the output folder, clears earlier script and CSV results,
' and works out the stack's physical extent from the voxel sizes. The extent comes from the
' preprocessed images or, after reloading, from the TWS class images. It then builds a script with
' GenerateScript, hands it to the external Avizo/Amira process and starts the polling timer.
Imports System.Threading.Thread
Imports System.IO

Imports System.Windows.Forms.DataVisualization.Charting
Imports mpharm
Imports mpharm.MaterialCount
Imports mpharm.FunctionCreateScro
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class frmMain

    Private Sub Run3dAnalysisClick(sender As System.Object, e As System.EventArgs) Handles Analyze3dButton.Click

        If Not System.IO.Directory.Exists(TxtAnalyzeCsvOutputFolder3d.Text) Then
            MsgBox("解析結果を保存するフォルダを正しく指定してください。",
                                 MsgBoxStyle.Critical, "エラー")
            Return
        End If
        AppHelpers.DeleteFiles(".\WorkingDir\", "avizoamira_*.scro", DateTime.MinValue)
        AppHelpers.DeleteFiles(TxtAnalyzeCsvOutputFolder3d.Text, "*Statistics.csv", Now)
        AppHelpers.DeleteFiles(TxtAnalyzeCsvOutputFolder3d.Text, "*LabelAnalysis.csv", Now)

        Dim scriptPath As String

        Dim inputFolder As String = TxtAnalyze3DFolder.Text
        Dim sizeX As Double, sizeY As Double, sizeZ As Double
        ' If neither radio button is checked, all three sizes stay 0 and are still passed to
        ' GenerateScript.
        If PreprocessRadio3d.Checked Then

            ' The extent runs from the first voxel centre to the last, so it is (count − 1) ×
            ' voxel size. For example, 512 pixels at 0.5 gives 255.5. The text box string is
            ' implicitly converted to Double, and non-numeric text throws.
            sizeX = (IscOutForcedPreprocess.getImageWidth() - 1) * VoxelSizeXBox.Text
            sizeY = (IscOutForcedPreprocess.getImageHeight() - 1) * VoxelSizeYBox.Text
            sizeZ = (PreprocessedFileList.Count - 1) * VoxelSizeZBox.Text

        ElseIf Not PreprocessRadio3d.Checked AndAlso TwsRadio3d.Checked Then

            If inputFolder.Length > 0 Then
                ' Reloading refreshes ClassFilePaths, which supplies the slice count used in the Z
                ' extent below.
                LoadSourceFiles(inputFolder)

                If ClassFilePaths.Count > 0 Then
                    ' The trackbar value is treated as a 1-based slice number, so 0 falls back to
                    ' the first image.
                    If ImageTrackBar2.Value > 0 Then
                        ShowOverlayImage(ClassFilePaths.Item(ImageTrackBar2.Value - 1))
                    Else
                        ShowOverlayImage(ClassFilePaths.Item(0))
                    End If
                End If

            End If

            sizeX = (IscOutTws.getImageWidth() - 1) * VoxelSizeXBox.Text
            sizeY = (IscOutTws.getImageHeight() - 1) * VoxelSizeYBox.Text
            sizeZ = (ClassFilePaths.Count - 1) * VoxelSizeZBox.Text

        End If

        StatusMessageLabel.Text = "3D解析中"

        scriptPath = GenerateScript(inputFolder, TxtAnalyzeCsvOutputFolder3d.Text,
                           sizeX, sizeY, sizeZ, Convert.ToInt32(NudClassNumber.Value), ChkFuta.CheckState, ChkNonSmoothing.CheckState,
                           ChkNotDisplayAnalyzeResult.CheckState, ChkNotGenerateSurf.CheckState, ChkUseAvizo92.CheckState,
                           TxtRangeVolMin.Text, TxtRangeVolMax.Text,
                           Chk3dEuler.CheckState, Chk3dBranchAnalysis.CheckState, Chk3dFeret.CheckState, FractaCheck.CheckState, CurvatureCheck.CheckState)

        StartAvizoAmiraProcess(scriptPath, AvizoAmiraPathTextBox.Text, ProcessWindowStyle.Normal)
        TimAnalyze3d.Start()

        If ChkOpenAfterAnalyse.Checked Then
            AppHelpers.OpenWithAssociatedApplication(TxtAnalyzeCsvOutputFolder3d.Text)
        End If
        ' The flag is set as soon as the run has been launched.
        _analysis3dDone = True
    End Sub
End Class
