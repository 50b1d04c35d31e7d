''' <summary>
''' Jobs 8, 9 and 13 through the host-program stand-ins (Fiji, Avizo, cmd) built beside the tests, on two label
''' slices of 10 x 8 pixels whose particles are counted by hand below. Needs MONO_IOMAP=all on Linux.
''' </summary>
Public Class HostJobsTests

    ' Label value k is class k+1. Voxels are 0.5 x 1 x 2, so a pixel is 0.5 and a voxel is 1.
    Private Shared ReadOnly Slices As String()() = {
        New String() {"0000000000", "0110002200", "0110002200", "0000000000", "1000111000", "1000101000", "0000111002", "0000000000"},
        New String() {"1100000000", "1100022000", "0000022000", "0000000000", "0002000010", "0000000010", "0000000010", "2200000000"}}

    Private Shared Function MakeLabels(Optional scale As Integer = 1) As String
        Dim folder As String = NewTempFolder()
        For s As Integer = 0 To Slices.Length - 1
            Using bmp As New System.Drawing.Bitmap(10, 8, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                For y As Integer = 0 To 7
                    For x As Integer = 0 To 9
                        Dim v As Integer = Val(Slices(s)(y)(x)) * scale
                        bmp.SetPixel(x, y, System.Drawing.Color.FromArgb(v, v, v))
                    Next
                Next
                bmp.Save(Path.Combine(folder, "slice" & s & ".tif"), System.Drawing.Imaging.ImageFormat.Tiff)
            End Using
        Next
        Return folder
    End Function

    Private Shared Function NewForm(sample As String) As frmMain
        Environment.CurrentDirectory = AppHelpers.AppDirectory
        Environment.SetEnvironmentVariable("ComSpec", Path.Combine(AppHelpers.AppDirectory, "cmd.exe"))
        Directory.CreateDirectory(AppHelpers.GetAnalyzeCsvFolder(sample))
        Directory.CreateDirectory(AppHelpers.GetSampleOutputDirectory(sample))
        Dim f As New frmMain()
        CallPrivate(f, "MainForm_Load", f, EventArgs.Empty)
        f.CboSampleName.Text = sample
        f.VoxelSizeXBox.Text = "0.5" : f.VoxelSizeYBox.Text = "1" : f.VoxelSizeZBox.Text = "2"
        Return f
    End Function

    ''' <summary>The numbers of the row for classK under the headers that start with the given names.</summary>
    Private Shared Function Row(csv As String, classK As String, ParamArray headers As String()) As Double()
        Dim lines As String() = File.ReadAllLines(csv, System.Text.Encoding.GetEncoding("shift_jis"))
        Dim names As String() = lines(0).Split(","c).Select(Function(n) n.Trim()).ToArray()
        Dim fields As String() = lines.First(Function(l) l.StartsWith(classK & ",")).Split(","c)
        Return headers.Select(Function(h) Double.Parse(fields(Array.FindIndex(names, Function(n) n.StartsWith(h))), Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function

    <Fact>
    Public Sub ParticleAnalysisOfAllClassesWritesTheHandCountedSummary()
        Dim labels As String = MakeLabels(), output As String = NewTempFolder(), sample As String = "t2d" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Using f As frmMain = NewForm(sample)
            f.TwsRadioButton2.Checked = True
            f.TwsOutputFolderBox.Text = labels
            f.TxtAnalyzeCsvOutputFolder.Text = output
            f.ClassComboBox2.SelectedIndex = 0
            f.Chk2dCount.Checked = True : f.Chk2dShape.Checked = True : f.CloseFiji2CheckBox.Checked = True
            f.ChkExcludeEdges.Checked = False : f.ChkIncludeHoles.Checked = False
            ' A size box that is not a number is refused before the button is disabled.
            f.TxtRangeMin.Text = "" : f.TxtRangeMax.Text = "0"
            Assert.Equal({"エラー"}, CloseDialogsWhile(f, Sub() Click(f.AnalyzeButton2)))
            Assert.True(f.AnalyzeButton2.Enabled)
            f.TxtRangeMin.Text = "0"
            Click(f.AnalyzeButton2)
            CallPrivate(f, "CollectResults_Tick", f.AnalyzeSummaryTimer2, EventArgs.Empty)

            ' count, total area, mean %Area over the slices. Class1: 2 + 1 particles, 61 + 66 pixels, 76.25 % and 82.5 %.
            ' Class2: 3 + 2 particles of 14 + 7 pixels. Class3: 2 + 3 particles of 5 + 7 pixels. Class4-6: none.
            Dim csv As String = Path.Combine(output, "AllClasses2d.csv")
            Assert.Equal({3, 63.5, 79.375}, Row(csv, "Class1", "2D Count", "2D Area", "2D %Area"))
            Assert.Equal({5, 10.5, 13.125}, Row(csv, "Class2", "2D Count", "2D Area", "2D %Area"))
            Assert.Equal({5, 6, 7.5}, Row(csv, "Class3", "2D Count", "2D Area", "2D %Area"))
            Assert.Equal({0.0, 0.0, 0.0}, Row(csv, "Class6", "2D Count", "2D Area", "2D %Area"))
            ' The merged summary grid, each slice's row prefixed with its class, is saved for the sample.
            Assert.Contains(File.ReadAllLines(AppHelpers.GetAnalyzeCsvFolder(sample) & "\ResultSum2d.csv"), Function(l) l.StartsWith("Class_2,slice0,3,7,"))
            ' An empty results file of a one-class run is reported, not taken for a file in use.
            File.WriteAllText(Path.Combine(AppHelpers.AppDirectory, "WorkingDir", "AnalyzeResults.csv"), "")
            GetType(frmMain).GetField("_analysisDone", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, True)
            CallPrivate(f, "OnResultsTimerTick", f.AnalyzeTimer2, EventArgs.Empty)
            Assert.StartsWith("解析結果を読み込めませんでした。", f.StatusMessageLabel.Text)
            ' A macro that cannot be written (no Fiji macros folder here) gets no name.
            Environment.CurrentDirectory = NewTempFolder()
            Assert.Equal({"", ""}, {CallPrivate(f, "WriteParticleMacro", labels, "s.csv", "r.csv", False, False, -1, 0L, 0L), CallPrivate(f, "WriteMeasureMacro", labels, "s.csv", False, False, -1)})
            Environment.CurrentDirectory = AppHelpers.AppDirectory
        End Using
        Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
    End Sub

    <Fact>
    Public Sub ThreeDimensionalAnalysisAddsTheAvizoStatisticsToEachClass()
        Dim labels As String = MakeLabels(), output As String = NewTempFolder(), sample As String = "t3d" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Using f As frmMain = NewForm(sample)
            f.TwsRadio3d.Checked = True
            f.TxtAnalyze3DFolder.Text = labels
            f.TxtAnalyzeCsvOutputFolder3d.Text = output
            f.TxtAnalyzeCsvOutputFolder.Text = output
            f.NudClassNumber.Value = 3
            f.TxtRangeVolMin.Text = "0" : f.TxtRangeVolMax.Text = "0"
            f.AvizoAmiraPathTextBox.Text = Path.Combine(AppHelpers.AppDirectory, "avizo", "bin", "arch-Win64VC14-Optimize", "Avizo.exe")
            f.ChkOpenAfterAnalyse.Checked = False
            Click(f.Analyze3dButton)
            Dim statistics As String = Path.Combine(output, "Classified-image0000.MaterialStatistics.csv")
            For i As Integer = 1 To 150
                If File.Exists(statistics) Then Exit For
                Threading.Thread.Sleep(200)
            Next
            CallPrivate(f, "TimAnalyze3d_Tick", f.TimAnalyze3d, EventArgs.Empty)

            ' 26-connected components and voxels per class: 1 of 127 (the centre pixel of the ring joins through
            ' slice 2), 4 of 21 (the two 2 x 2 blocks touch across slices), 4 of 12; of 160 voxels in all.
            Dim csv As String = Path.Combine(output, "AllClasses2d3d.csv")
            Assert.Equal({1, 127, 79.375}, Row(csv, "Class1", "3D Count", "3D 体積", "3D %Volume"))
            Assert.Equal({4, 21, 13.125}, Row(csv, "Class2", "3D Count", "3D 体積", "3D %Volume"))
            Assert.Equal({4, 12, 7.5}, Row(csv, "Class3", "3D Count", "3D 体積", "3D %Volume"))
            ' Opened after the run: the 3D results folder, whatever the 2D one is (a recording xdg-open stands first on PATH).
            Dim bin As String = NewTempFolder(), opened As String = Path.Combine(bin, "opened"), path0 As String = Environment.GetEnvironmentVariable("PATH")
            File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$*"" > '" & opened & "'" & vbLf)
            Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
            Environment.SetEnvironmentVariable("PATH", bin & ":" & path0)
            f.TxtAnalyzeCsvOutputFolder.Text = NewTempFolder()
            f.ChkOpenAfterAnalyse.Checked = True
            Click(f.Analyze3dButton)
            f.TimAnalyze3d.Stop()
            ' Waits for the run too (its statistics come last), so nothing writes after the test.
            Threading.SpinWait.SpinUntil(Function() File.Exists(opened) AndAlso File.Exists(statistics), 30000)
            Environment.SetEnvironmentVariable("PATH", path0)
            Assert.Equal(output, File.ReadAllText(opened).Trim())
        End Using
        Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
    End Sub

    <Theory>
    <InlineData("BtnAnalyzeOutFolderDialog", "TxtAnalyzeCsvOutputFolder")>
    <InlineData("BtnAnalyzeOutFolderDialog3d", "TxtAnalyzeCsvOutputFolder3d")>
    <InlineData("BtnAllAnalyzeOutFolderDialog", "TxtAllAnalyzeCsvOutputFolder")>
    <InlineData("BtnAllAnalyzeFolderDialog", "TxtAllAnalyzeFolder")>
    Public Sub BrowsingFromAnEmptyOutputFolderBoxSeedsItWithDocumentsAndLeavesTheOtherBoxes(button As String, box As String)
        Using f As New frmMain()
            CallPrivate(f, "MainForm_Load", f, EventArgs.Empty)
            Dim boxes As Control() = {f.TxtExcelExe, f.TxtAnalyzeCsvOutputFolder, f.TxtAnalyzeCsvOutputFolder3d, f.TxtAllAnalyzeCsvOutputFolder, f.TxtAllAnalyzeFolder}
            For Each b As Control In boxes
                b.Text = b.Name
            Next
            f.Controls.Find(box, True)(0).Text = ""
            CloseDialogsWhile(f, Sub() Click(f.Controls.Find(button, True)(0)))
            Assert.Equal(boxes.Select(Function(b) If(b.Name = box, Environment.GetFolderPath(Environment.SpecialFolder.Personal), b.Name)), boxes.Select(Function(b) b.Text))
        End Using
    End Sub

    <Fact>
    Public Sub BatchRunClassifiesMeasuresAndAnalysesOneSample()
        ' Grey input: the classify stand-in turns the grey levels 0, 100, 200 into the labels above.
        Dim grey As String = MakeLabels(100), tws As String = NewTempFolder(), output As String = NewTempFolder()
        Dim sample As String = "tall" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Using f As frmMain = NewForm(sample)
            f.InputFolderBox.Text = grey
            CallPrivate(f, "ReloadImageList")
            f.TxtAllOutputFolderTws.Text = tws : f.TxtAllAnalyzeFolder.Text = tws
            f.TxtAllOutputFolderPreprocess.Text = AppHelpers.GetPreprocessFolder(sample)
            f.TxtAllAnalyzeCsvOutputFolder.Text = output
            f.TxtAllAvizoAmiraPath.Text = Path.Combine(AppHelpers.AppDirectory, "avizo", "bin", "arch-Win64VC14-Optimize", "Avizo.exe")
            f.TxtAllVoxelSizeX.Text = "0.5" : f.TxtAllVoxelSizeY.Text = "1" : f.TxtAllVoxelSizeZ.Text = "2"
            f.OriginalVoxelSizeXTextBox.Text = "0.5" : f.TxtOriginalVoxelSizeY.Text = "1" : f.TxtOriginalVoxelSizeX.Text = "2" : f.TxtAllPreprocessedWidth.Text = "10"
            f.ChkAllProcess.Checked = True : f.ChkAll2dAnalysis.Checked = True : f.ChkAll3dAnalysis.Checked = True
            f.RbnAllTws.Checked = True : f.CboAllClass.SelectedIndex = 0 : f.ChkAll2dCount.Checked = True : f.ChkAll2dShape.Checked = True
            f.TxtAllRangeMin.Text = "0" : f.TxtAllRangeMax.Text = "0" : f.NudAllClassNumber.Value = 3 : f.TxtAllRangeVolMin.Text = "0" : f.TxtAllRangeVolMax.Text = "0"
            f.ChkAllOpenAfterAnalyse.Checked = False : f.CloseFiji1CheckBox.Checked = True : f.CloseFiji2CheckBox.Checked = True
            ' As DoAll does after its confirmation.
            Dim prg As New clsProgressListWindow
            prg.addProgressData(sample, "開始前", 4, 0)
            ' Show waits for Activated, which no window manager raises under Xvfb: raise it as one would.
            Dim showing As New Threading.Thread(Sub() prg.Show(f))
            showing.Start()
            Dim progressForm As Form = Nothing
            Do While progressForm Is Nothing OrElse Not progressForm.IsHandleCreated
                Threading.Thread.Sleep(100)
                progressForm = GetType(clsProgressListWindow).GetField("pform", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(prg)
            Loop
            progressForm.Invoke(Sub() CallPrivate(progressForm, "OnActivated", EventArgs.Empty))
            showing.Join()
            CallPrivate(f, "ApplyBatchSettingsToTabs", f, EventArgs.Empty, False)
            Dim done As Boolean = CallPrivate(f, "RunAllProcessingSteps", prg, 0)
            prg.Close()
            Assert.True(done, f.StatusMessageLabel.Text)
            ' As the batch buttons do after a step that closed the window itself: nothing more is shown.
            prg.showMsg("エラー", "一括処理でエラーが発生しました。") : prg.Close()

            ' The 2D results are merged within the run, before the 3D step joins them; the timer has nothing left to do.
            Assert.Equal(2, Directory.GetFiles(tws, "*.tif").Length)
            Assert.Equal({5, 10.5, 13.125, 4, 21, 13.125}, Row(Path.Combine(output, "AllClasses2d3d.csv"), "Class2", "2D Count", "2D Area", "2D %Area", "3D Count", "3D 体積", "3D %Volume"))
            Assert.Contains(File.ReadAllLines(AppHelpers.GetAnalyzeCsvFolder(sample) & "\ResultSum2d.csv"), Function(l) l.StartsWith("Class_2,Classified image0000,3,7,"))
            Assert.False(f.TimAllAnalyzeSum.Enabled)
        End Using
        Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
    End Sub

End Class
