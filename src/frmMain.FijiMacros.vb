' Builds ImageJ macro text files for particle analysis, summary measurement, macro recording, Weka
' segmentation training, classification and preprocessing, and writes each one into the bundled
' Fiji macros folder. Each Write*Macro function first deletes older macros that share its prefix,
' then writes the new file in Shift_JIS, and returns only the file name (built from JobId), or an
' empty string when writing fails. The run methods start ImageJ-win64.exe with "-macro" and that
' name, then either poll the process every two seconds (with optional cancel through a progress
' window) or block on WaitForExit. Results come back through CSV files that are loaded into
' DataGridViews, either right after Fiji exits or from timer ticks gated by the _analysisDone and
' _averageDone flags. Form state shared across these steps includes the input and output folder
' boxes, ImageFileList, ClassFilePaths, the 1-based ImageTrackBar2 and the PreprocessMacroText
' field.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the macro's bare file name, or "" if an exception occurs while writing it. A
    ''' threshold below zero, which is the default of -1, selects automatic binarisation. A maxSize
    ''' of 0 means the particle size range has no upper bound. The voxel sizes and the measurement
    ''' checkboxes are read from the form, not from the parameters.
    ''' </summary>
    Private Function WriteParticleMacro(ByVal imagePath As String, ByVal summaryPath As String, ByVal resultsPath As String, ByVal excludeEdges As Boolean, ByVal includeHoles As Boolean, Optional ByVal threshold As Integer = -1, Optional ByVal minSize As Long = 0, Optional ByVal maxSize As Long = 0) As String

        ' The text is converted to Double implicitly, so non-numeric text throws here, before the
        ' Try, and the exception reaches the caller instead of producing "".
        Dim voxelX As Double = VoxelSizeXBox.Text
        Dim voxelY As Double = VoxelSizeYBox.Text


        Dim macroName As String = ""
        Dim excludeOption As String = ""


        If excludeEdges = True Then
            excludeOption = "exclude "
        End If


        Dim includeOption As String = ""
        If includeHoles = True Then
            includeOption = "include "
        End If

        Dim sizeOption As String = ""
        ' For example, minSize 10 with maxSize 0 gives "size=10-Infinity", while minSize 10 with
        ' maxSize 500 gives "size=10-500".
        If (maxSize = 0) Then
            sizeOption = "size=" & minSize & "-Infinity"
        Else
            sizeOption = "size=" & minSize & "-" & maxSize
        End If

        ' WriteMeasureMacro uses the same "measure_" prefix, and the delete below removes every
        ' file matching "measure_*.txt", so only the most recently written macro of either kind
        ' stays in the folder.
        macroName = "measure_" + JobId + ".txt"

        Try

            AppHelpers.DeleteFiles(".\\fiji-win64\Fiji.app\macros\", "measure_*.txt", DateTime.MinValue)

            ' Passing False overwrites any existing file. Shift_JIS is the encoding that every
            ' macro and CSV in this class is written and read with.
            Dim writer As New IO.StreamWriter(".\\fiji-win64\Fiji.app\macros\" & macroName, False, System.Text.Encoding.GetEncoding("shift_jis"))

            writer.WriteLine("setBatchMode(true)")
            ' Backslashes are doubled because the path is placed inside a macro string literal, so
            ' C:\img\a.tif becomes C:\\img\\a.tif.
            writer.WriteLine("run(""Image Sequence..."", ""open=[" + imagePath.Replace("\", "\\") + "]"");")
            writer.WriteLine("n = getTitle;")
            writer.WriteLine("selectWindow(n);")

            ' Sets the scale to 1 pixel = voxelX units, with pixel set to the Y/X aspect ratio.
            ' For example, voxelX 0.5 and voxelY 1.0 give "known=0.5 pixel=2".
            writer.WriteLine("run(""Set Scale..."", ""distance=1 known=" & voxelX & " pixel=" & (voxelY / voxelX) & " unit=[unit] global"");")
            writer.WriteLine("setOption(""BlackBackground"", false);")

            ' setThreshold(t,t) selects exactly one gray level. For example, threshold 255 keeps
            ' only pixels equal to 255 before the mask is made. Any negative value falls through
            ' to Make Binary.
            If threshold >= 0 Then
                writer.WriteLine("setThreshold(" & threshold & "," & threshold & ");")
                writer.WriteLine("setOption(""BlackBackground"", false);")
                writer.WriteLine("run(""Convert to Mask"", ""method=Default background=Light"");")
            Else
                writer.WriteLine("run(""Make Binary"", ""method=Default background=Default"");")
            End If

            ' Each token carries a trailing space. With every box checked the string becomes "area
            ' shape area_fraction display fit feret's ", and area_fraction and display are always
            ' included.
            Dim measurements As String = ""
            If Chk2dCount.Checked = True Then
                measurements = "area "
            End If

            If Chk2dShape.Checked = True Then
                measurements = measurements & "shape "
            End If
            measurements = measurements & "area_fraction display "

            If Chk2dEllipse.Checked = True Then
                measurements = measurements & "fit "
            End If

            If Chk2dFeret.Checked = True Then
                measurements = measurements & "feret's "
            End If

            writer.WriteLine("run(""Set Measurements..."", """ + measurements + " redirect=None decimal=3"");")

            ' excludeOption and includeOption are either empty or end in a space, so the keywords
            ' stay single-spaced. For example, min 10, max 0, excludeEdges True and includeHoles
            ' False give "size=10-Infinity display exclude clear summarize stack".
            writer.WriteLine("run(""Analyze Particles..."", """ + sizeOption + " display " + excludeOption + "clear " + includeOption + "summarize stack"");")
            writer.WriteLine("selectWindow(n);")

            ' The loop does not break, so it leaves the last window whose title starts with
            ' "Result" selected. If no title matches, the active window stays as it was.
            writer.WriteLine("list = getList(""window.titles"");")
            writer.WriteLine("for (i=0; i<list.length; i++) {")
            writer.WriteLine("  if (startsWith(list[i],""Result"")) {")
            writer.WriteLine("      selectWindow(list[i]);")
            writer.WriteLine("  }")
            writer.WriteLine("}")

            writer.WriteLine("saveAs(""Results"", """ + resultsPath.Replace("\", "\\") + """);")

            writer.WriteLine("list = getList(""window.titles"");")
            writer.WriteLine("for (i=0; i<list.length; i++) {")
            writer.WriteLine("  if (startsWith(list[i],""Summary"")) {")
            writer.WriteLine("      selectWindow(list[i]);")
            writer.WriteLine("  }")
            writer.WriteLine("}")


            ' The same call as above, but run after selecting the last window titled "Summary…",
            ' so that table goes to summaryPath.
            writer.WriteLine("saveAs(""Results"", """ + summaryPath.Replace("\", "\\") + """);")
            ' Without Quit the Fiji process stays open after the macro ends, and a caller that
            ' polls HasExited keeps waiting.
            If CloseFiji2CheckBox.Checked = True Then
                writer.WriteLine("run(""Quit"");")
            End If

            writer.Close()

        Catch ex As Exception
            ' An empty name signals failure, and callers such as OnRunTwsClick check its length
            ' before launching Fiji.
            macroName = ""
        End Try


        Return macroName

    End Function

    ''' <summary>
    ''' Writes a copy of the CSV to csvPath &amp; "_out" with a leading column holding the first
    ''' seven characters of the file name. For example, the row "1,23.4" in "sample1_results.csv"
    ''' becomes "sample1,1,23.4". The source file is left unchanged.
    ''' </summary>
    Private Sub PrefixCsvRows(csvPath As String, keepHeader As Boolean)
        Dim rows As New ArrayList()

        Dim reader As New IO.StreamReader(csvPath, System.Text.Encoding.GetEncoding("shift_jis"))
        Dim writer As New IO.StreamWriter(csvPath & "_out", False, System.Text.Encoding.GetEncoding("shift_jis"))

        ' A file name shorter than seven characters makes Substring throw
        ' ArgumentOutOfRangeException before any line is written.
        Dim prefix As String = IO.Path.GetFileName(csvPath).Substring(0, 7)


        ' The header gets an empty first field, so its columns stay aligned with the prefixed data
        ' rows.
        If keepHeader = True Then
            Dim line As String = reader.ReadLine
            writer.WriteLine("," + line)


            ' Peek returns -1 at end of stream, so the loop copies every remaining line, including
            ' blank ones.
            While reader.Peek() > -1

                line = reader.ReadLine
                writer.WriteLine(prefix + "," + line)

            End While
        Else
            ' Without keepHeader the first line is read and discarded, so the output holds only
            ' prefixed data rows.
            reader.ReadLine()

            While reader.Peek() > -1

                Dim line As String = reader.ReadLine
                writer.WriteLine(prefix + "," + line)

            End While
        End If


        reader.Close()
        writer.Close()

    End Sub


    ''' <summary>
    ''' Opens the image the same way as WriteParticleMacro and uses the same threshold rule. It
    ''' differs in four ways: the measurement set is fixed, there is no size filter, no Results
    ''' table is saved, and only the Summary table is written to summaryPath.
    ''' </summary>
    Private Function WriteMeasureMacro(ByVal imagePath As String, ByVal summaryPath As String, ByVal excludeEdges As Boolean, ByVal includeHoles As Boolean, Optional ByVal threshold As Integer = -1) As String
        Dim voxelX As Double = VoxelSizeXBox.Text
        Dim voxelY As Double = VoxelSizeYBox.Text


        Dim macroName As String = ""
        Dim excludeOption As String = ""


        If excludeEdges = True Then
            excludeOption = "exclude "
        End If


        Dim includeOption As String = ""
        If includeHoles = True Then
            includeOption = "include "
        End If

        macroName = "measure_" + JobId + ".txt"

        Try

            AppHelpers.DeleteFiles(".\\fiji-win64\Fiji.app\macros\", "measure_*.txt", DateTime.MinValue)

            Dim writer As New IO.StreamWriter(".\\fiji-win64\Fiji.app\macros\" & macroName, False, System.Text.Encoding.GetEncoding("shift_jis"))

            writer.WriteLine("setBatchMode(true)")
            writer.WriteLine("run(""Image Sequence..."", ""open=[" + imagePath.Replace("\", "\\") + "]"");")
            writer.WriteLine("n = getTitle;")
            writer.WriteLine("selectWindow(n);")

            writer.WriteLine("run(""Set Scale..."", ""distance=1 known=" & voxelX & " pixel=" & (voxelY / voxelX) & " unit=[unit] global"");")
            writer.WriteLine("setOption(""BlackBackground"", false);")

            If threshold >= 0 Then
                writer.WriteLine("setThreshold(" & threshold & "," & threshold & ");")
                writer.WriteLine("setOption(""BlackBackground"", false);")
                writer.WriteLine("run(""Convert to Mask"", ""method=Default background=Light"");")

            Else
                writer.WriteLine("run(""Make Binary"", ""method=Default background=Default"");")

            End If

            ' Lines that begin with // are comments in the macro language, so Fiji ignores them.
            writer.WriteLine("//run(""Measure"");")
            writer.WriteLine("run(""Set Measurements..."", ""area shape area_fraction display redirect=None decimal=3"");")
            writer.WriteLine("run(""Analyze Particles..."", ""display " + excludeOption + "clear " + includeOption + "summarize stack"");")
            writer.WriteLine("selectWindow(n);")
            writer.WriteLine("//close();")
            writer.WriteLine("//String.copyResults();")

            writer.WriteLine("list = getList(""window.titles"");")
            writer.WriteLine("for (i=0; i<list.length; i++) {")

            writer.WriteLine("  if (startsWith(list[i],""Summary"")) {")
            writer.WriteLine("      selectWindow(list[i]);")
            writer.WriteLine("  }")
            writer.WriteLine("}")

            writer.WriteLine("saveAs(""Results"", """ + summaryPath.Replace("\", "\\") + """);")

            ' Adds a 500 ms pause after the Summary save and before the optional Quit.
            writer.WriteLine("wait(500);")

            If CloseFiji2CheckBox.Checked = True Then
                writer.WriteLine("run(""Quit"");")
            End If


            writer.Close()

        Catch ex As Exception
            macroName = ""
        End Try

        Return macroName

    End Function

    ''' <summary>
    ''' Writes a macro that opens the image sequence in sorted order and then opens the Recorder. It
    ''' never writes Quit, so Fiji stays running until the user closes it.
    ''' </summary>
    Private Function WriteRecordMacro(ByVal imagePath As String, ByVal outputPath As String) As String

        AppHelpers.FindFirstFile(IO.Path.GetDirectoryName(imagePath), IO.Path.GetFileName(imagePath))
        Dim macroName As String = ""

        macroName = "Newmacro_" + JobId + ".txt"

        Try

            AppHelpers.DeleteFiles(".\\fiji-win64\Fiji.app\macros\", "Newmacro_*.txt", DateTime.MinValue)

            Dim writer As New IO.StreamWriter(".\\fiji-win64\Fiji.app\macros\" & macroName, False, System.Text.Encoding.GetEncoding("shift_jis"))

            writer.WriteLine("run(""Image Sequence..."", ""open=[" + imagePath.Replace("\", "\\") + "] sort"");")
            writer.WriteLine("run(""Record..."");")
            writer.Close()

        Catch ex As Exception
            macroName = ""
        End Try

        Return macroName
    End Function

    ''' <summary>
    ''' Writes a macro that opens the sequence, runs the user's preprocessing text, starts Trainable
    ''' Weka Segmentation and switches on fifteen features. No Quit is written, so Fiji stays open
    ''' after the features are set.
    ''' </summary>
    Private Function WriteTrainableSegmentationMacro(ByVal imagePath As String, ByVal resultsPath As String) As String

        AppHelpers.FindFirstFile(IO.Path.GetDirectoryName(imagePath), IO.Path.GetFileName(imagePath))
        Dim macroName As String = ""


        '==================================
        'マクロスクリプトの作成


        macroName = "TWSmacro_" + JobId + ".txt"

        Try

            AppHelpers.DeleteFiles(".\\fiji-win64\Fiji.app\macros\", "TWSmacro_*.txt", DateTime.MinValue)

            Dim writer As New IO.StreamWriter(".\\fiji-win64\Fiji.app\macros\" & macroName, False, System.Text.Encoding.GetEncoding("shift_jis"))

            writer.WriteLine("run(""Image Sequence..."", ""open=[" + imagePath.Replace("\", "\\") + "] sort"");")

            ' As a side effect this stores the text box content in the shared PreprocessMacroText
            ' field. The text is written verbatim, so it must already be valid macro code.
            PreprocessMacroText = TxtPreprocess.Text

            writer.WriteLine(PreprocessMacroText)

            writer.WriteLine("run(""Trainable Weka Segmentation"");")
            ' The macro pauses one second after opening the plugin and before the setFeature
            ' calls.
            writer.WriteLine("wait(1000);")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Variance=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Mean=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Minimum=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Maximum=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Median=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Anisotropic_diffusion=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Bilateral=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Lipschitz=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Kuwahara=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Gabor=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Derivatives=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Laplacian=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Structure=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Entropy=true"");")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.setFeature"", ""Neighbors=true"");")

            writer.Close()

        Catch ex As Exception
            macroName = ""
        End Try

        Return macroName

    End Function


    ''' <summary>
    ''' Blocks the calling thread until Fiji exits. The exit state is checked every two seconds, and
    ''' cancel is only possible when a progress window is supplied.
    ''' </summary>
    Private Sub RunFijiMacroAndWait(macroName As String, resultsPath As String, progressWindow As clsProgressListWindow)


        Dim startInfo As New System.Diagnostics.ProcessStartInfo
        Dim fijiProcess As System.Diagnostics.Process

        startInfo.Arguments = "-macro " + macroName
        startInfo.FileName = ".\\fiji-win64\Fiji.app\ImageJ-win64.exe"


        fijiProcess = System.Diagnostics.Process.Start(startInfo)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


        ' The first check comes two seconds after launch. Kill does not end the loop by itself;
        ' the loop stops at the next check that finds HasExited True.
        System.Threading.Thread.Sleep(2000)
        While fijiProcess.HasExited = False


            If IsNothing(progressWindow) = False AndAlso progressWindow.Cancel = True Then
                fijiProcess.Kill()
            End If


            System.Threading.Thread.Sleep(2000)

        End While


        ' The cursor is restored only after the process is gone, whether it exited normally or was
        ' killed.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Starts the executable with the full path of an argument file under WorkingDir in the current
    ''' directory. It returns without waiting and leaves the wait cursor set, so the caller must
    ''' restore the cursor.
    ''' </summary>
    Private Function StartAvizoAmiraProcess(argumentFile As String, exePath As String, Optional windowStyle As System.Diagnostics.ProcessWindowStyle = ProcessWindowStyle.Normal) As System.Diagnostics.Process

        Dim argumentPath As String = Environment.CurrentDirectory + "\WorkingDir\" + argumentFile
        Dim startInfo As New System.Diagnostics.ProcessStartInfo
        Dim startedProcess As System.Diagnostics.Process

        startInfo.Arguments = argumentPath
        startInfo.FileName = exePath
        ' The working folder is two levels above the executable's folder. For example,
        ' C:\A\bin\arch\app.exe gives C:\A.
        Dim workingFolder As String = IO.Directory.GetParent(IO.Directory.GetParent(IO.Path.GetDirectoryName(exePath)).ToString).ToString
        startInfo.WorkingDirectory = workingFolder
        startInfo.WindowStyle = windowStyle

        startedProcess = System.Diagnostics.Process.Start(startInfo)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Return startedProcess

    End Function

    ''' <summary>
    ''' Rebuilds the grid's columns from the CSV header line. The header fields are also added as
    ''' the first grid row, and every later line becomes a row.
    ''' </summary>
    Private Sub LoadCsvIntoGrid(grid As DataGridView, csvPath As String)
        Using parser As New FileIO.TextFieldParser(csvPath, System.Text.Encoding.GetEncoding("Shift_JIS"))

            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(",")

            grid.Columns.Clear()

            Dim headers As String() = parser.ReadFields()

            Dim i As Integer
            For i = 0 To headers.Length - 1
                grid.Columns.Add(headers(i), headers(i))
            Next

            ' For example, a header "Slice,Count" creates columns Slice and Count and also a row
            ' reading Slice | Count.
            grid.Rows.Add(headers)

            Do While Not (parser.EndOfData)

                Dim fields As String() = parser.ReadFields()
                grid.Rows.Add(fields)
            Loop

        End Using
        ' Clearing CurrentCell leaves no cell selected after the load.
        grid.CurrentCell = Nothing

    End Sub

    ''' <summary>
    ''' Performs the same steps as LoadCsvIntoGrid, including adding the header fields as the first
    ''' row.
    ''' </summary>
    Private Sub LoadCsvRowsIntoGrid(grid As DataGridView, csvPath As String)
        Using parser As New FileIO.TextFieldParser(csvPath, System.Text.Encoding.GetEncoding("Shift_JIS"))

            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(",")

            grid.Columns.Clear()

            Dim headers As String() = parser.ReadFields()

            Dim i As Integer
            For i = 0 To headers.Length - 1
                grid.Columns.Add(headers(i), headers(i))
            Next

            grid.Rows.Add(headers)

            Do While Not (parser.EndOfData)

                Dim fields As String() = parser.ReadFields()
                grid.Rows.Add(fields)
            Loop

        End Using
        grid.CurrentCell = Nothing

    End Sub

    Private Sub OnNoOpEvent(sender As Object, e As EventArgs)

    End Sub

    Private Sub OnPreviewCheckedChanged(sender As Object, e As EventArgs) Handles CkbPreview2.CheckedChanged
        SetPreviewControlsEnabled(True)
    End Sub

    Private Sub SetPreviewControlsEnabled(enabled As Boolean)

    End Sub

    Private Sub OnFilterSelectionChanged(sender As Object, e As EventArgs) Handles CboFilter2.SelectedIndexChanged
        ' The trackbar is 1-based. For example, Value 3 previews ImageFileList(2). The count check
        ' avoids indexing an empty list.
        If CkbPreview2.Checked = True AndAlso ImageFileList.Count > 0 Then
            ShowFilterPreview(ImageFileList(ImageTrackBar2.Value - 1), True)

        End If
    End Sub

    Private Sub OnOutputFolderBrowse(sender As Object, e As EventArgs) Handles BtnOutDialog2.Click

        ' An empty box is seeded with DefaultCraftItOutput2, so the folder dialog opens there.
        If TxtOutputFolder2.Text = "" Then
            TxtOutputFolder2.Text = DefaultCraftItOutput2
        End If


        Dim selectedFolder As String = AppHelpers.GetFolder(Me, TxtOutputFolder2.Text)

        ' A zero-length result counts as no selection, and the box is left as it was.
        If selectedFolder.Length > 0 Then
            ' This is a plain string equality test, so the same folder written differently is not
            ' caught here.
            If selectedFolder = InputFolderBox.Text Then
                MsgBox("入力画像フォルダと出力画像フォルダは同じフォルダを指定できません。", MsgBoxStyle.Critical, "エラー")
                Return
            End If


            ' Runs on the newly selected folder; when its images are kept the box is left empty.
            If ClearImageFolder(selectedFolder, True) = False Then
                TxtOutputFolder2.Text = ""
                Return
            End If

            ' The box takes the new folder only after ClearImageFolder returns True for it.
            TxtOutputFolder2.Text = selectedFolder

            If ImageFileList.Count > 0 Then
                ShowFilterPreview(ImageFileList(ImageTrackBar2.Value - 1), True)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates both folders and runs ClearImageFolder on the output folder. It then sets the busy
    ''' flags, starts the progress timer and runs the selected filter command on a background
    ''' thread.
    ''' </summary>
    Private Sub OnStartProcessingClick(sender As Object, e As EventArgs) Handles BtnExtractionExec2.Click

        If AppHelpers.IsFolder(InputFolderBox.Text) = False Then
            MsgBox("入力画像フォルダを指定してください。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        If AppHelpers.IsFolder(TxtOutputFolder2.Text) = False Then
            MsgBox("出力画像フォルダを指定してください。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        If ClearImageFolder(TxtOutputFolder2.Text, True) = False Then
            Return
        End If

        ' For example, input D:\scan gives D:\scan_out.
        FilterOutputFolder = InputFolderBox.Text & "_out"

        ' Both flags are set before the timer starts and before the worker thread is launched.
        _progressPaused = False
        _isBusy = True


        StartProgressTimer()


        ' Because it is a background thread, it does not keep the process alive once the
        ' foreground threads end.
        _filterThread = New System.Threading.Thread(AddressOf RunCommandInThread)
        _filterThread.IsBackground = True

        ' The thread argument is the combo's value, a space, and the quoted input folder. For
        ' example, filter.exe with D:\scan gives: filter.exe "D:\scan".
        _filterThread.Start(CboFilter2.SelectedValue & " """ & InputFolderBox.Text & """")

    End Sub

    ''' <summary>
    ''' Runs Fiji synchronously on the UI thread. Nothing is passed as the progress window, so this
    ''' run cannot be cancelled.
    ''' </summary>
    Private Sub OnRunTwsClick(sender As Object, e As EventArgs) Handles RunTwsButton2.Click

        If Not (AppHelpers.IsFolder(InputFolderBox.Text)) Then
            MsgBox("入力画像フォルダを指定してください。", MsgBoxStyle.Critical, "エラー")
            Return
        End If


        Dim macroName As String = ""
        Dim imagePath As String = ""
        Dim resultsPath As String = ""

        ' The first file matching "*.*" in the input folder is used as the path for opening the
        ' image sequence.
        imagePath = AppHelpers.FindFirstFile(InputFolderBox.Text, "*.*")
        resultsPath = AppHelpers.AppDirectory & "\WorkingDir\AnalyzeResultsFukuso.csv"

        macroName = WriteTrainableSegmentationMacro(imagePath, resultsPath)

        ' An empty name means the macro could not be written, and in that case Fiji is not
        ' started.
        If macroName.Length > 0 Then

            RunAnalysisMacroAndLoad(macroName, resultsPath, TwsOutputFolderBox.Text, Nothing)

            ' After Fiji closes, the classifier list is reloaded, so newly saved .model files
            ' appear, and the selection is cleared.
            LoadClassifierModels()
            ClassifierComboBox2.SelectedIndex = -1

        End If
    End Sub

    ''' <summary>
    ''' WaitForExit has no timeout, so this call returns only after the user closes Fiji; the status
    ''' text tells the user to close it manually once the macro work is done.
    ''' </summary>
    Private Sub RunMacroInFijiAndWait(macroName As String, resultsPath As String)

        Dim startInfo As New System.Diagnostics.ProcessStartInfo
        Dim fijiProcess As System.Diagnostics.Process

        startInfo.Arguments = " -macro " + macroName
        startInfo.FileName = "./fiji-win64/Fiji.app/ImageJ-win64.exe"
        startInfo.UseShellExecute = False


        fijiProcess = System.Diagnostics.Process.Start(startInfo)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        StatusMessageLabel.Text = "マクロ作成作業処理完了後、手動でFijiを終了して下さい。"

        fijiProcess.WaitForExit()


        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        StatusMessageLabel.Text = ""

    End Sub

    ''' <summary>
    ''' Uses the same two-second polling and cancel rule as RunFijiMacroAndWait. After Fiji exits,
    ''' it reloads the source images from sourceFolder and the result files.
    ''' </summary>
    Private Sub RunAnalysisMacroAndLoad(macroName As String, resultsPath As String, sourceFolder As String, progressWindow As clsProgressListWindow)

        Dim startInfo As New System.Diagnostics.ProcessStartInfo
        Dim fijiProcess As System.Diagnostics.Process

        startInfo.Arguments = " -macro " + macroName
        startInfo.FileName = "./fiji-win64/Fiji.app/ImageJ-win64.exe"
        startInfo.UseShellExecute = False


        fijiProcess = System.Diagnostics.Process.Start(startInfo)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        System.Threading.Thread.Sleep(2000)
        While fijiProcess.HasExited = False


            If IsNothing(progressWindow) = False AndAlso progressWindow.Cancel = True Then
                fijiProcess.Kill()
            End If

            System.Threading.Thread.Sleep(2000)

        End While

        ' This reload runs whether Fiji finished normally or was killed by a cancel.
        LoadSourceFiles(sourceFolder)
        LoadResultFiles()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        StatusMessageLabel.Text = ""

    End Sub

    ''' <summary>
    ''' Acts only once _analysisDone is set. It opens the results CSV as a test to see whether the
    ''' file is free, then loads the file into ImageJGrid and re-enables the analyze button.
    ''' </summary>
    Private Sub OnResultsTimerTick(sender As Object, e As EventArgs) Handles AnalyzeTimer2.Tick

        If _analysisDone = True Then


            Dim resultsPath As String = AppHelpers.AppDirectory & "\WorkingDir\AnalyzeResults.csv"

            If System.IO.File.Exists(resultsPath) Then

                Try
                    ' The open succeeds only if no other process holds the file with incompatible
                    ' sharing. A failure here or in the load below is shown in the status bar.
                    Dim probe As New IO.FileStream(resultsPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    probe.Close()

                    ' The flag is cleared only after the test open succeeds, so a failed open
                    ' leaves it set.
                    _analysisDone = False

                    ' Pauses the UI thread for 500 ms between the test open and the parse.
                    System.Threading.Thread.Sleep(500)


                    LoadCsvIntoGrid(ImageJGrid, resultsPath)
                    AnalyzeButton2.Enabled = True

                Catch ex As Exception
                    '使用中、または読み込めない
                    StatusMessageLabel.Text = "解析結果を読み込めませんでした。" & ex.Message
                End Try
            End If

            ' Stop runs on every tick where the flag is set, even when the file was missing or the
            ' load failed, so this timer does not retry.
            AnalyzeTimer2.Stop()
        End If
    End Sub


    ''' <summary>
    ''' Works like OnResultsTimerTick but never stops its timer. If the test open fails,
    ''' _averageDone stays True and the next tick tries again; after a successful load, later ticks
    ''' do nothing.
    ''' </summary>
    Private Sub OnFukusoResultsTimerTick(sender As Object, e As EventArgs) Handles AnalyzeOverlapTimer.Tick

        If _averageDone = True Then


            Dim resultsPath As String = AppHelpers.AppDirectory & "\WorkingDir\AnalyzeResultsFukuso.csv"

            If System.IO.File.Exists(resultsPath) Then

                Try
                    Dim probe As New IO.FileStream(resultsPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    probe.Close()

                    _averageDone = False


                    System.Threading.Thread.Sleep(500)


                    LoadCsvIntoGrid(ImageJ2Grid, resultsPath)

                Catch ex As Exception
                    '使用中、または読み込めない
                    StatusMessageLabel.Text = "解析結果を読み込めませんでした。" & ex.Message
                End Try
            End If


        End If
    End Sub

    ''' <summary>
    ''' Starts Fiji with no macro and does not wait for it or keep the returned process.
    ''' </summary>
    Private Sub OnLaunchFijiClick(sender As Object, e As EventArgs) Handles RunFijiButton2.Click

        Dim startInfo As New System.Diagnostics.ProcessStartInfo

        startInfo.FileName = ".\\fiji-win64\Fiji.app\ImageJ-win64.exe"

        Dim fijiProcess As System.Diagnostics.Process

        fijiProcess = System.Diagnostics.Process.Start(startInfo)

    End Sub

    ''' <summary>
    ''' Fills two combo boxes with every .model file found under the classifier folder. Each entry
    ''' maps its full path to the file name shown in the list.
    ''' </summary>
    Private Sub LoadClassifierModels()

        Dim items As New ArrayList

        ' The search includes all subfolders. If the classifier folder is missing, EnumerateFiles
        ' throws DirectoryNotFoundException.
        Dim modelFiles As IEnumerable(Of String) = IO.Directory.EnumerateFiles(AppHelpers.AppDirectory + "\classifier", "*.model", IO.SearchOption.AllDirectories)
        For Each modelFile As String In modelFiles

            Dim item As New Hashtable
            item.Add("combo_cd", modelFile)

            Dim fileName As String = IO.Path.GetFileName(modelFile)
            item.Add("combo_text", fileName)
            items.Add(item)

        Next

        AppHelpers.SetComboItems(ClassifierComboBox2, items, False)
        AppHelpers.SetComboItems(CboAllClassifier, items, False)

    End Sub


    ''' <summary>
    ''' The macro opens the images and runs the given preprocessing text, then saves that stack as
    ''' TIFFs to preprocessFolder. Next it starts Weka segmentation, loads the classifier, builds
    ''' the classified image and saves it as TIFFs to classifiedFolder.
    ''' </summary>
    Private Function WriteClassifyMacro(ByVal imagePath As String, ByVal classifiedFolder As String, ByVal classifierPath As String, ByVal preprocessMacro As String, ByVal preprocessFolder As String) As String

        AppHelpers.FindFirstFile(IO.Path.GetDirectoryName(imagePath), IO.Path.GetFileName(imagePath))
        Dim macroName As String = ""

        '==================================
        'マクロスクリプトの作成


        macroName = "TWSmacroClassify_" + JobId + ".txt"

        Try

            AppHelpers.DeleteFiles(".\\fiji-win64\Fiji.app\macros\", "TWSmacroClassify_*.txt", DateTime.MinValue)

            Dim writer As New IO.StreamWriter(".\\fiji-win64\Fiji.app\macros\" & macroName, False, System.Text.Encoding.GetEncoding("shift_jis"))

            writer.WriteLine("run(""Image Sequence..."", ""open=[" + imagePath.Replace("\", "\\") + "]"");")

            ' Uses the preprocessMacro parameter, not TxtPreprocess, so the caller decides which
            ' preprocessing text runs.
            writer.WriteLine(preprocessMacro)
            writer.WriteLine("run(""Image Sequence... "", ""format=TIFF use save=[" + preprocessFolder.Replace("\", "\\") + "]"");")
            writer.WriteLine("wait(1000);")

            writer.WriteLine("run(""Trainable Weka Segmentation"");")
            ' The macro pauses 2000 ms after the plugin opens, before loadClassifier is called.
            writer.WriteLine("wait(2000);")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.loadClassifier"", """ + classifierPath.Replace("\", "\\") + """);")
            writer.WriteLine("call(""trainableSegmentation.Weka_Segmentation.getResult"");")

            ' The save that follows writes whichever image is active, so the window titled
            ' "Classified image" is selected first.
            writer.WriteLine("selectWindow(""Classified image"");")

            writer.WriteLine("run(""Image Sequence... "", ""format=TIFF use save=[" + classifiedFolder.Replace("\", "\\") + "]"");")

            If CloseFiji1CheckBox.Checked = True Then
                writer.WriteLine("run(""Quit"");")
            End If

            writer.Close()

        Catch ex As Exception
            macroName = ""
        End Try

        Return macroName

    End Function


    ''' <summary>
    ''' Writes a macro that opens the sequence, runs the text-box preprocessing and saves the stack
    ''' as TIFFs to outputFolder. Whether it quits Fiji afterwards depends on
    ''' ChkFijiCloseAfterPreprocess.
    ''' </summary>
    Private Function WritePreprocessMacro(ByVal imagePath As String, ByVal outputFolder As String) As String

        AppHelpers.FindFirstFile(IO.Path.GetDirectoryName(imagePath), IO.Path.GetFileName(imagePath))
        Dim macroName As String = ""

        '==================================
        'マクロスクリプトの作成


        macroName = "Preprocess_macro_" + JobId + ".txt"

        Try

            AppHelpers.DeleteFiles(".\\fiji-win64\Fiji.app\macros\", "Preprocess_macro_*.txt", DateTime.MinValue)

            Dim writer As New IO.StreamWriter(".\\fiji-win64\Fiji.app\macros\" & macroName, False, System.Text.Encoding.GetEncoding("shift_jis"))

            writer.WriteLine("run(""Image Sequence..."", ""open=[" + imagePath.Replace("\", "\\") + "]"");")

            PreprocessMacroText = TxtPreprocess.Text

            writer.WriteLine(PreprocessMacroText)


            writer.WriteLine("run(""Image Sequence... "", ""format=TIFF use save=[" + outputFolder.Replace("\", "\\") + "]"");")

            If ChkFijiCloseAfterPreprocess.Checked = True Then
                writer.WriteLine("run(""Quit"");")
            End If

            writer.Close()

        Catch ex As Exception
            macroName = ""
        End Try

        Return macroName

    End Function

    ''' <summary>
    ''' Picks the folder that receives segmentation output, then loads its images and shows the
    ''' overlay for the current trackbar position.
    ''' </summary>
    Private Sub OnTwsOutputFolderBrowse(sender As Object, e As EventArgs) Handles TwsOutputBrowseButton.Click

        If TwsOutputFolderBox.Text = "" Then
            TwsOutputFolderBox.Text = DefaultTwsOutput
        End If


        Dim selectedFolder As String = AppHelpers.GetFolder(Me, TwsOutputFolderBox.Text)

        If selectedFolder.Length > 0 Then

            If selectedFolder = InputFolderBox.Text Then
                MsgBox("入力画像フォルダと出力画像フォルダは同じフォルダを指定できません。", MsgBoxStyle.Critical, "エラー")
                Return
            End If

            ' Clears the previously selected folder before the text box is replaced, as in
            ' OnOutputFolderBrowse.
            If ClearImageFolder(TwsOutputFolderBox.Text, True) = False Then
                TwsOutputFolderBox.Text = ""
            End If

            ' The new folder is assigned whether or not ClearImageFolder returned True, so the
            ' emptying just above never remains.
            TwsOutputFolderBox.Text = selectedFolder


            ' ClassFilePaths is read only after this load. The overlay is shown only when the list
            ' has an entry at the trackbar position; for example, Value 5 needs a count of at
            ' least 5.
            LoadSourceFiles(TwsOutputFolderBox.Text)

            If ClassFilePaths.Count >= ImageTrackBar2.Value AndAlso ImageTrackBar2.Value >= 1 Then
                ShowOverlayImage(ClassFilePaths(ImageTrackBar2.Value - 1))

            End If

        End If

    End Sub

End Class
