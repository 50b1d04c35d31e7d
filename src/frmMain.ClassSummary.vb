' Builds a per-class 2D summary CSV and handles the form's controls for macro import, the
' preprocessing output folder, the Fiji preprocessing run and the Avizo executable path.
' ExportClassSummary reads six per-class part files from the working directory and aggregates each
' file's columns into a Hashtable per class. It then writes one Shift_JIS CSV row per class, with
' columns chosen by the 2D shape, ellipse, Feret and standard-deviation checkboxes. The
' output-folder browse handler uses ClearImageFolder to remove existing image files before a
' folder is accepted. RunFijiProcessingClick checks the input folder, output folder and width
' before it writes and runs the preprocessing macro, and the 1-based ImageTrackBar2 value indexes
' the image, preprocessed and class file lists.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient
Imports System.Text
Imports MathNet.Numerics.Statistics
Imports MathNet.Numerics.Distributions
Imports CharacteristicsPrediction

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes any previous AllClasses2d.csv in savePath, aggregates Class_1_sumpart.csv through
    ''' Class_6_sumpart.csv, and writes one header line plus six class rows. Any exception while
    ''' reading or writing is shown in a message box and not rethrown. startTimers lets a caller
    ''' produce the file without starting AnalyzeResultTimer2 and AnalyzeSummaryTimer2.
    ''' </summary>
    Private Sub ExportClassSummary(ByVal savePath As String, Optional startTimers As Boolean = True)
        AppHelpers.DeleteFiles(savePath, "AllClasses2d.csv", Nothing)
        ' Pauses half a second after the delete so the old file is gone before the writer below
        ' recreates the same name.
        System.Threading.Thread.Sleep(500)

        ' These column indexes are shared by all six class files and are reset from each file's
        ' own header, so the part files may order their columns differently.
        Dim classCountCol As Integer
        Dim totalAreaCol As Integer, averageAreaCol As Integer
        Dim averageCircCol As Integer, averageSolidityCol As Integer
        Dim majorCol As Integer, minorCol As Integer, angleCol As Integer
        Dim feretCol As Integer, feretAngleCol As Integer, minFeretCol As Integer

        ' Maps each class number 1 to 6 to its own Hashtable of aggregated values; the write loop
        ' reads it back with the same Integer keys.
        Dim totalAllClassesTable As New Hashtable

        Try
            For classIndex = 1 To 6
                'foreach class, create a list to store massive 2d characteristics
                Dim totalSingleClassTable As New Hashtable
                Dim totalSingleClassRows As Integer = 0
                Dim averageAreaList As New List(Of Double)
                Dim averageCircList As New List(Of Double)
                Dim averageSolidList As New List(Of Double)
                Dim count2dList As New List(Of Double)
                Dim total2dAreaList As New List(Of Double)
                Dim average2dMajorList As New List(Of Double)
                Dim average2dMinorList As New List(Of Double)
                Dim average2dAngleList As New List(Of Double)
                Dim average2dFeretList As New List(Of Double)
                Dim average2dFeretAngleList As New List(Of Double)
                Dim average2dMinFeretList As New List(Of Double)

                ' A missing part file makes the parser throw, which ends the whole export in the
                ' catch below; no AllClasses2d.csv is produced then, because the writer is opened
                ' only after all six files are read.
                Dim partFilePath As String = AppHelpers.AppDirectory & "\WorkingDir\Class_" & classIndex & "_sumpart.csv"

                ' The part files are read as Shift_JIS, comma-delimited fields, so a quoted field
                ' containing a comma stays one field.
                Using parsers As New TextFieldParser(partFilePath, System.Text.Encoding.GetEncoding("Shift_JIS"))
                    parsers.TextFieldType = FieldType.Delimited
                    parsers.SetDelimiters(",")
                    ' The first row is the header, and every column index below is looked up by
                    ' name in it.
                    Dim header As String() = parsers.ReadFields
                    classCountCol = FindIndexByPrefix(header, "Count")
                    totalAreaCol = FindIndexByPrefix(header, "Total Area")
                    averageAreaCol = FindIndexByPrefix(header, "%Area")
                    averageCircCol = FindIndexByPrefix(header, "Circ.")
                    averageSolidityCol = FindIndexByPrefix(header, "Solidity")
                    majorCol = FindIndexByPrefix(header, "Major")
                    minorCol = FindIndexByPrefix(header, "Minor")
                    angleCol = FindIndexByPrefix(header, "Angle")
                    feretCol = FindIndexByPrefix(header, "Feret")
                    feretAngleCol = FindIndexByPrefix(header, "FeretAngle")
                    minFeretCol = FindIndexByPrefix(header, "MinFeret")
                    While Not parsers.EndOfData
                        Dim currentLine As String()
                        currentLine = parsers.ReadFields
                        ' Only rows with more than six fields are aggregated; shorter rows add
                        ' nothing to any list.
                        If currentLine.Count > 6 Then
                            ' A column is read only when its index is greater than zero; an index
                            ' of zero or less leaves that list empty, and the output cell becomes
                            ' NaN.
                            If averageAreaCol > 0 Then
                                AppHelpers.AddParsedValue(averageAreaList, currentLine(averageAreaCol))
                            End If
                            If averageCircCol > 0 Then
                                AppHelpers.AddParsedValue(averageCircList, currentLine(averageCircCol))
                            End If
                            If averageSolidityCol > 0 Then
                                AppHelpers.AddParsedValue(averageSolidList, currentLine(averageSolidityCol))
                            End If
                            If classCountCol > 0 Then
                                AppHelpers.AddParsedValue(count2dList, currentLine(classCountCol))
                            End If
                            If totalAreaCol > 0 Then
                                AppHelpers.AddParsedValue(total2dAreaList, currentLine(totalAreaCol))
                            End If
                            If majorCol > 0 Then
                                AppHelpers.AddParsedValue(average2dMajorList, currentLine(majorCol))
                            End If
                            If minorCol > 0 Then
                                AppHelpers.AddParsedValue(average2dMinorList, currentLine(minorCol))
                            End If
                            If angleCol > 0 Then
                                AppHelpers.AddParsedValue(average2dAngleList, currentLine(angleCol))
                            End If
                            If feretCol > 0 Then
                                AppHelpers.AddParsedValue(average2dFeretList, currentLine(feretCol))
                            End If
                            If feretAngleCol > 0 Then
                                AppHelpers.AddParsedValue(average2dFeretAngleList, currentLine(feretAngleCol))
                            End If
                            If minFeretCol > 0 Then
                                AppHelpers.AddParsedValue(average2dMinFeretList, currentLine(minFeretCol))
                            End If
                            totalSingleClassRows += 1
                        End If
                    End While
                End Using
                ' Count and Total Area are summed over the rows of the part file. For example,
                ' Count cells 3, 5 and 2 give 2d_count 10.
                If count2dList.Count > 0 Then
                    totalSingleClassTable.Add("2d_count", count2dList.Sum(Function(value) value))
                Else
                    ' An empty list stores the text "NaN", so every class row still has a cell for
                    ' each header column and stays aligned.
                    totalSingleClassTable.Add("2d_count", "NaN")
                End If
                If total2dAreaList.Count > 0 Then
                    totalSingleClassTable.Add("2d_area_total", total2dAreaList.Sum(Function(value) value))
                Else
                    totalSingleClassTable.Add("2d_area_total", "NaN")
                End If
                ' %Area, circularity and solidity are averaged over the rows, so %Area cells of 10
                ' and 20 give 15. The Count check is needed because Enumerable.Average throws on
                ' an empty sequence.
                If averageAreaList.Count > 0 Then
                    totalSingleClassTable.Add("2d_area_ave", averageAreaList.Average(Function(value) value))
                Else
                    totalSingleClassTable.Add("2d_area_ave", "NaN")
                End If
                If averageCircList.Count > 0 Then
                    totalSingleClassTable.Add("2d_circ_ave", averageCircList.Average(Function(value) value))
                Else
                    totalSingleClassTable.Add("2d_circ_ave", "NaN")
                End If
                If averageSolidList.Count > 0 Then
                    totalSingleClassTable.Add("2d_solidity_ave", averageSolidList.Average(Function(value) value))
                Else
                    totalSingleClassTable.Add("2d_solidity_ave", "NaN")
                End If
                ' Each ellipse and Feret measure stores a mean and a sample (n−1) standard
                ' deviation from MathNet. For example, Major values 2, 4 and 6 give mean 4 and SD
                ' 2. Both keys are added whether or not the SD checkbox is on.
                If average2dMajorList.Count > 0 Then
                    totalSingleClassTable.Add("2d_major_ave", average2dMajorList.Average(Function(value) value))
                    totalSingleClassTable.Add("2d_major_sd", Statistics.StandardDeviation(average2dMajorList))
                Else
                    totalSingleClassTable.Add("2d_major_ave", "NaN")
                    totalSingleClassTable.Add("2d_major_sd", "NaN")
                End If
                If average2dMinorList.Count > 0 Then
                    totalSingleClassTable.Add("2d_minor_ave", average2dMinorList.Average(Function(value) value))
                    totalSingleClassTable.Add("2d_minor_sd", Statistics.StandardDeviation(average2dMinorList))
                Else
                    totalSingleClassTable.Add("2d_minor_ave", "NaN")
                    totalSingleClassTable.Add("2d_minor_sd", "NaN")
                End If

                If average2dAngleList.Count > 0 Then
                    totalSingleClassTable.Add("2d_angle_ave", average2dAngleList.Average(Function(value) value))
                    totalSingleClassTable.Add("2d_angle_sd", Statistics.StandardDeviation(average2dAngleList))
                Else
                    totalSingleClassTable.Add("2d_angle_ave", "NaN")
                    totalSingleClassTable.Add("2d_angle_sd", "NaN")
                End If
                If average2dFeretList.Count > 0 Then
                    totalSingleClassTable.Add("2d_feret_ave", average2dFeretList.Average(Function(value) value))
                    totalSingleClassTable.Add("2d_feret_sd", Statistics.StandardDeviation(average2dFeretList))
                Else
                    totalSingleClassTable.Add("2d_feret_ave", "NaN")
                    totalSingleClassTable.Add("2d_feret_sd", "NaN")
                End If
                If average2dFeretAngleList.Count > 0 Then
                    totalSingleClassTable.Add("2d_feretangle_ave", average2dFeretAngleList.Average(Function(value) value))
                    totalSingleClassTable.Add("2d_feretangle_sd", Statistics.StandardDeviation(average2dFeretAngleList))
                Else
                    totalSingleClassTable.Add("2d_feretangle_ave", "NaN")
                    totalSingleClassTable.Add("2d_feretangle_sd", "NaN")
                End If
                If average2dMinFeretList.Count > 0 Then
                    totalSingleClassTable.Add("2d_minferet_ave", average2dMinFeretList.Average(Function(value) value))
                    totalSingleClassTable.Add("2d_minferet_sd", Statistics.StandardDeviation(average2dMinFeretList))
                Else
                    totalSingleClassTable.Add("2d_minferet_ave", "NaN")
                    totalSingleClassTable.Add("2d_minferet_sd", "NaN")
                End If

                ' Every class table gets the same 17 keys, holding either a number or "NaN".
                ' Hashtable.Add would throw on a repeated class number.
                totalAllClassesTable.Add(classIndex, totalSingleClassTable)
            Next

            Dim writer As StreamWriter
            ' Append is False, so an existing file is overwritten. It is encoded as Shift_JIS like
            ' the inputs, which the Japanese header text requires.
            writer = New StreamWriter(System.IO.Path.Combine(savePath, "AllClasses2d.csv"), False, System.Text.Encoding.GetEncoding("shift_jis"))
            ' Header columns must be added in the same order and under the same checkbox
            ' conditions as the row values below; changing one side without the other shifts every
            ' later column.
            Dim headerTextAll As String = "Class, 2D Count, 2D Area,"
            headerTextAll += "2D %Areaの平均値,"
            ' The four base columns plus optional groups set the width. For example, ellipse with
            ' SD on adds three means and three SDs, giving 10 columns. SD columns appear only
            ' inside an enabled ellipse or Feret group.
            If Chk2dShape.Checked = True Then
                headerTextAll += "2D Circ.の平均値,"
                headerTextAll += "2D Solidityの平均値,"
            End If
            If Chk2dEllipse.Checked = True Then
                headerTextAll += "楕円長径の平均値,"
                If Chk2dStandardDeviation.Checked = True Then
                    headerTextAll += "楕円長径の標準偏差,"
                End If
                headerTextAll += "楕円短径の平均値,"
                If Chk2dStandardDeviation.Checked = True Then
                    headerTextAll += "楕円短径の標準偏差,"
                End If
                headerTextAll += "楕円長径角度の平均値,"
                If Chk2dStandardDeviation.Checked = True Then
                    headerTextAll += "楕円長径角度の標準偏差,"
                End If
            End If
            If Chk2dFeret.Checked = True Then
                ' The header order is maximum Feret, minimum Feret, then maximum Feret angle. The
                ' row loop therefore writes 2d_feret, 2d_minferet and then 2d_feretangle.
                headerTextAll += "最大フェレ径の平均値,"
                If Chk2dStandardDeviation.Checked = True Then
                    headerTextAll += "最大フェレ径の標準偏差,"
                End If
                headerTextAll += "最小フェレ径の平均値,"
                If Chk2dStandardDeviation.Checked = True Then
                    headerTextAll += "最小フェレ径の標準偏差,"
                End If
                headerTextAll += "最大フェレ径角度の平均値,"
                If Chk2dStandardDeviation.Checked = True Then
                    headerTextAll += "最大フェレ径角度の標準偏差,"
                End If
            End If
            ' TrimEnd strips the comma left after whichever column was appended last.
            writer.Write(headerTextAll.TrimEnd(","))
            writer.Write(vbCrLf)
            For classIndex = 1 To 6
                ' The Hashtable returns Object, so each value is turned into text by late-bound &
                ' concatenation; the "NaN" strings appear as they are.
                Dim singleClassTable = totalAllClassesTable(classIndex)
                ' The first cell is "ClassN" followed by a comma and a space, so each row's count
                ' cell begins with a space.
                Dim totalContent = "Class" & classIndex & ", "
                totalContent = totalContent & singleClassTable("2d_count") & ","
                totalContent = totalContent & singleClassTable("2d_area_total") & ","
                totalContent = totalContent & singleClassTable("2d_area_ave") & ","
                If Chk2dShape.Checked = True Then
                    totalContent = totalContent & singleClassTable("2d_circ_ave") & ","
                    totalContent = totalContent & singleClassTable("2d_solidity_ave") & ","
                End If
                If Chk2dEllipse.Checked = True Then
                    totalContent = totalContent & singleClassTable("2d_major_ave") & ","
                    If Chk2dStandardDeviation.Checked = True Then
                        totalContent = totalContent & singleClassTable("2d_major_sd") & ","
                    End If
                    totalContent = totalContent & singleClassTable("2d_minor_ave") & ","
                    If Chk2dStandardDeviation.Checked = True Then
                        totalContent = totalContent & singleClassTable("2d_minor_sd") & ","
                    End If
                    totalContent = totalContent & singleClassTable("2d_angle_ave") & ","
                    If Chk2dStandardDeviation.Checked = True Then
                        totalContent = totalContent & singleClassTable("2d_angle_sd") & ","
                    End If
                End If
                If Chk2dFeret.Checked = True Then
                    totalContent = totalContent & singleClassTable("2d_feret_ave") & ","
                    If Chk2dStandardDeviation.Checked = True Then
                        totalContent = totalContent & singleClassTable("2d_feret_sd") & ","
                    End If
                    totalContent = totalContent & singleClassTable("2d_minferet_ave") & ","
                    If Chk2dStandardDeviation.Checked = True Then
                        totalContent = totalContent & singleClassTable("2d_minferet_sd") & ","
                    End If
                    totalContent = totalContent & singleClassTable("2d_feretangle_ave") & ","
                    If Chk2dStandardDeviation.Checked = True Then
                        totalContent = totalContent & singleClassTable("2d_feretangle_sd") & ","
                    End If
                End If
                writer.Write(totalContent.TrimEnd(","))
                writer.Write(vbCrLf)
            Next
            writer.Close()
            System.Threading.Thread.Sleep(800)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Runs after a failed export as well, because the catch only reports the message.
        If startTimers = True Then
            AnalyzeResultTimer2.Start()
            AnalyzeSummaryTimer2.Start()
        End If
        ' ProcessedImageCount is set to 8 on every way out of this method, including after an
        ' error.
        ProcessedImageCount = 8
    End Sub


    ''' <summary>
    ''' Lets the user pick a .txt or .text file, or any file under the second filter, and loads its
    ''' text into TxtPreprocess. Cancelling leaves the box unchanged.
    ''' </summary>
    Private Sub ImportMacroClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnImportMacro.Click
        Dim openDialog As OpenFileDialog
        openDialog = New OpenFileDialog()

        openDialog.FileName = ""
        openDialog.InitialDirectory = "C:\"
        openDialog.Filter = "テキストファイル(*.text;*.txt)|*.text;*.txt|すべてのファイル(*.*)|*.*"
        openDialog.FilterIndex = 1
        openDialog.Title = "開くファイルを選択してください"
        openDialog.RestoreDirectory = True
        openDialog.CheckFileExists = True
        openDialog.CheckPathExists = True

        If openDialog.ShowDialog() = DialogResult.OK Then
            LoadTextFile(openDialog.FileName, TxtPreprocess)
        End If

    End Sub

    ''' <summary>
    ''' Uses the same dialog as ImportMacroClick but loads the chosen file into TxtAllPreprocess.
    ''' </summary>
    Private Sub ImportAllMacroClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAllImportMacro.Click
        Dim openDialog As OpenFileDialog
        openDialog = New OpenFileDialog()

        openDialog.FileName = ""
        openDialog.InitialDirectory = "C:\"
        openDialog.Filter = "テキストファイル(*.text;*.txt)|*.text;*.txt|すべてのファイル(*.*)|*.*"
        openDialog.FilterIndex = 1
        openDialog.Title = "開くファイルを選択してください"
        openDialog.RestoreDirectory = True
        openDialog.CheckFileExists = True
        openDialog.CheckPathExists = True

        If openDialog.ShowDialog() = DialogResult.OK Then
            LoadTextFile(openDialog.FileName, TxtAllPreprocess, LblAllPreprocessMacro)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the text box contents with the file read as Shift_JIS. Every line, the last
    ''' included, gets a CRLF, so a two-line file "a","b" becomes "a" CRLF "b" CRLF. Read errors
    ''' reach the caller because nothing here catches them.
    ''' </summary>
    Private Sub LoadTextFile(ByVal filePath As String, ByVal targetTextBox As System.Windows.Forms.TextBox, Optional ByVal targetLabel As System.Windows.Forms.Label = Nothing)
        targetTextBox.Text = ""
        Dim sr As New StreamReader(filePath, System.Text.Encoding.GetEncoding("shift_jis"))
        ' Peek returns -1 at the end of the stream, which ends the loop.
        Do While sr.Peek() > -1
            targetTextBox.Text = targetTextBox.Text & sr.ReadLine() & vbCrLf
        Loop
        sr.Close()
    End Sub

    ''' <summary>
    ''' An empty box is first filled with DefaultPreprocessOutput so the folder dialog starts there.
    ''' That default stays in the box even if the dialog is then cancelled.
    ''' </summary>
    Private Sub BrowseOutputFolderPreprocess(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOutDialogPreprocess.Click
        If TxtOutputFolderPreprocess.Text = "" Then
            TxtOutputFolderPreprocess.Text = DefaultPreprocessOutput
        End If
        Dim selectedFolder As String
        selectedFolder = AppHelpers.SelectFolder(Me, TxtOutputFolderPreprocess.Text)
        ' An empty selection, as from a cancelled dialog, leaves the box as it was.
        If selectedFolder.Length > 0 Then
            ' The check against the input folder is an exact string comparison of the two paths.
            If selectedFolder = InputFolderBox.Text Then
                MsgBox("入力画像フォルダと出力画像フォルダは同じフォルダを指定できません。", MsgBoxStyle.Critical, "エラー")
                Exit Sub
            End If
            ' If the folder holds images and deletion is declined or the check fails, the box is
            ' cleared so that folder is not kept as the output.
            If ClearImageFolder(selectedFolder) = False Then
                TxtOutputFolderPreprocess.Text = ""
                Exit Sub
            End If
            TxtOutputFolderPreprocess.Text = selectedFolder
            ' Shows the current input image, indexed by the 1-based trackbar value.
            If ImageFileList.Count > 0 Then
                ShowPreviewImage(ImageFileList(ImageTrackBar2.Value - 1))
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns True when the folder and its subfolders hold no .tif, .tiff, .bmp, .jpg or .jpeg
    ''' files, or when those files are deleted; returns False when the user presses Cancel. With
    ''' confirm False, deletion happens without asking. Exceptions are swallowed: a failure before
    ''' result is set, such as a missing folder, returns False, while a failure during deletion
    ''' leaves it True.
    ''' </summary>
    Private Function ClearImageFolder(ByVal folderPath As String, Optional ByVal confirm As Boolean = True) As Boolean
        'フォルダの中にファイルが存在する場合は削除してよいか尋ねる
        Dim result As Boolean = False
        Try
            Dim folderInfo As New IO.DirectoryInfo(folderPath)
            Dim tifFiles As IO.FileInfo() = folderInfo.GetFiles("*.tif", IO.SearchOption.AllDirectories)
            Dim tiffFiles As IO.FileInfo() = folderInfo.GetFiles("*.tiff", IO.SearchOption.AllDirectories)
            Dim bmpFiles As IO.FileInfo() = folderInfo.GetFiles("*.bmp", IO.SearchOption.AllDirectories)
            Dim jpgFiles As IO.FileInfo() = folderInfo.GetFiles("*.jpg", IO.SearchOption.AllDirectories)
            Dim jpegFiles As IO.FileInfo() = folderInfo.GetFiles("*.jpeg", IO.SearchOption.AllDirectories)
            ' All five searches have already run, so the non-short-circuit Or only combines their
            ' counts.
            If tifFiles.Length > 0 Or tiffFiles.Length > 0 Or bmpFiles.Length > 0 Or jpgFiles.Length > 0 Or jpegFiles.Length > 0 Then
                If confirm = False Then
                    result = True
                    AppHelpers.DeleteFiles(folderPath, "*.tif", Nothing)
                    AppHelpers.DeleteFiles(folderPath, "*.tiff", Nothing)
                    AppHelpers.DeleteFiles(folderPath, "*.bmp", Nothing)
                    AppHelpers.DeleteFiles(folderPath, "*.jpg", Nothing)
                    AppHelpers.DeleteFiles(folderPath, "*.jpeg", Nothing)
                Else
                    Dim answer As DialogResult
                    answer = MessageBox.Show("指定されたフォルダには画像ファイルが存在します。フォルダ内の画像ファイルを削除してよろしいですか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                    If answer = DialogResult.OK Then
                        result = True
                        AppHelpers.DeleteFiles(folderPath, "*.tif", Nothing)
                        AppHelpers.DeleteFiles(folderPath, "*.tiff", Nothing)
                        AppHelpers.DeleteFiles(folderPath, "*.bmp", Nothing)
                        AppHelpers.DeleteFiles(folderPath, "*.jpg", Nothing)
                        AppHelpers.DeleteFiles(folderPath, "*.jpeg", Nothing)
                    Else
                        result = False
                    End If
                End If
            Else
                result = True
            End If
        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' Stops with an error message at the first failed check: input folder, then output folder,
    ''' then the width parameter.
    ''' </summary>
    Private Sub RunFijiProcessingClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDoPreprocess.Click
        '入力画像画像フォルダ指定確認
        If AppHelpers.FolderExists(InputFolderBox.Text) = False Then
            MsgBox("入力画像フォルダを指定してください。", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If
        '出力画像フォルダ指定確認
        If AppHelpers.FolderExists(TxtOutputFolderPreprocess.Text) = False Then
            MsgBox("出力画像フォルダを指定してください。", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If
        '解析パラメータ確認
        If ValidateNumericValue(TxtPreprocessedWidth.Text, "前処理後のWidth") = False Then
            Exit Sub
        End If
        ' Voxel sizes are recalculated before the macro is written, with this click's sender and
        ' arguments passed through.
        RecalculateTabScaledVoxelSizes(sender, e)
        IscOutForcedPreprocess.clearImage()
        Dim macroName As String = ""
        Dim imagePath As String = ""
        Dim resultsPath As String = ""
        ' One file matching *.* in the input folder becomes the image path given to the macro
        ' writer.
        imagePath = AppHelpers.FindFileInFolder(InputFolderBox.Text, "*.*")
        StatusMessageLabel.Text = "Fijiによる画像処理中です。"
        ' The status text is set before the macro is written and run, and cleared after both.
        macroName = WritePreprocessMacro(imagePath, TxtOutputFolderPreprocess.Text)
        ' An empty macro name from WritePreprocessMacro means nothing is run and no preview is
        ' shown. The status is still cleared and the radio buttons are still set below.
        If macroName.Length > 0 Then
            ' resultsPath is still the empty string at this point.
            RunAnalysisMacroAndLoad(macroName, resultsPath, TwsOutputFolderBox.Text, Nothing)

            LoadOverlayFiles()
            ' The preview indexes PreprocessedFileList after LoadOverlayFiles has run, using the
            ' 1-based trackbar value; the list is empty when the output is outside the sample folder.
            If PreprocessedFileList.Count >= ImageTrackBar2.Value Then
                ShowPreviewImage(PreprocessedFileList(ImageTrackBar2.Value - 1))
            End If
        End If
        ' These steps run even when no macro was produced, so the preprocess radio buttons are
        ' always selected afterwards.
        StatusMessageLabel.Text = ""
        RbnPreprocess.Checked = True
        PreprocessRadio3d.Checked = True
    End Sub

    ''' <summary>
    ''' Shows the class overlay for the image selected on ImageTrackBar2, not for a position taken
    ''' from OverlayTrackBar. The check keeps the 1-based value inside ClassFilePaths; for example,
    ''' value 3 shows ClassFilePaths(2) only when at least three paths exist.
    ''' </summary>
    Private Sub OverlayTrackBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles OverlayTrackBar.Scroll
        If ClassFilePaths.Count >= ImageTrackBar2.Value AndAlso ImageTrackBar2.Value >= 1 Then
            ShowOverlayImage(ClassFilePaths(ImageTrackBar2.Value - 1))
        End If
    End Sub

    ''' <summary>
    ''' An empty path box is filled with "C:\Program Files", while the dialog call itself receives
    ''' "C:\" as its last argument. A non-empty selection replaces the box; an empty one keeps the
    ''' previous path.
    ''' </summary>
    Private Sub BrowseAvizoExecutableClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AvizoAmiraDialogButton.Click
        If AvizoAmiraPathTextBox.Text = "" Then
            AvizoAmiraPathTextBox.Text = "C:\Program Files"
        End If
        Dim selectedPath As String
        selectedPath = AppHelpers.SelectFile(Me, AvizoAmiraDialogButton.Text, "Avizo.exe", "EXEファイル(*.exe)|*.exe", OpenFileDialogMode.FileOpen, "C:\")
        If selectedPath.Length > 0 Then
            AvizoAmiraPathTextBox.Text = selectedPath
        End If
    End Sub

End Class
