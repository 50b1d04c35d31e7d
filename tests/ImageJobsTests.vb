''' <summary>
''' Jobs 5 (preprocess macro), 6 (TWS classification), 7 (CraftIT filter) and 13 (batch over several samples)
''' through the Fiji, filter and cmd stand-ins built beside the tests. Needs MONO_IOMAP=all on Linux.
''' </summary>
Public Class ImageJobsTests

    ''' <summary>count grey slices of 12 x 9: bands of 0, 100 and 200 (4 columns each) and one 255 speck at (5, 4).</summary>
    Private Shared Function MakeGrey(count As Integer) As String
        Dim folder As String = NewTempFolder()
        For s As Integer = 0 To count - 1
            Using bmp As New System.Drawing.Bitmap(12, 9, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                For y As Integer = 0 To 8
                    For x As Integer = 0 To 11
                        ' Integer division x \ 4 gives 0 for columns 0–3, 100 for columns 4–7 and
                        ' 200 for columns 8–11. The speck overwrites one pixel inside the 100
                        ' band.
                        Dim v As Integer = If(x = 5 AndAlso y = 4, 255, 100 * (x \ 4))
                        bmp.SetPixel(x, y, System.Drawing.Color.FromArgb(v, v, v))
                    Next
                Next
                ' The names img0, img1 and so on sort in slice order when the tests order the
                ' outputs by name.
                bmp.Save(Path.Combine(folder, "img" & s & ".tif"), System.Drawing.Imaging.ImageFormat.Tiff)
            End Using
        Next
        Return folder
    End Function

    Private Shared Function Grey(file As String, x As Integer, y As Integer) As Integer
        ' Only the red channel is read, since every pixel is written with equal R, G and B.
        Using stream As New FileStream(file, FileMode.Open), bmp As New System.Drawing.Bitmap(stream)
            Return bmp.GetPixel(x, y).R
        End Using
    End Function

    ''' <summary>frmMain behind the gate, started as the program starts it, with the given new samples and input folder.</summary>
    Private Shared Function NewForm(input As String, ParamArray samples As String()) As frmMain
        Environment.CurrentDirectory = AppHelpers.AppDirectory
        Environment.SetEnvironmentVariable("ComSpec", Path.Combine(AppHelpers.AppDirectory, "cmd.exe"))
        For Each s As String In samples
            AppHelpers.createNewSample(s, False)
        Next
        Dim f As New frmMain()
        ' The load handler runs before the sample is chosen and the input folder is reloaded, the
        ' same order as at program start.
        CallPrivate(f, "MainForm_Load", f, EventArgs.Empty)
        f.CboSampleName.Text = samples(0)
        f.InputFolderBox.Text = input
        CallPrivate(f, "ReloadImageList")
        Return f
    End Function

    Private Shared Function NewSample() As String
        Return "t9" & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    <Fact>
    Public Sub PreprocessMacroRunsInFijiOnEveryImageAndIsPreviewed()
        Dim sample As String = NewSample(), macro As String = Path.Combine(NewTempFolder(), "binary.txt")
        File.WriteAllText(macro, "setThreshold(100, 150);" & vbLf & "run(""Convert to Mask"");" & vbLf)
        Using f As frmMain = NewForm(MakeGrey(3), sample)
            ' What BtnImportMacro does with the chosen file.
            CallPrivate(f, "LoadTextFile", macro, f.TxtPreprocess, Nothing)
            ' An output folder outside the sample's (as the default is): nothing to preview, also when the slider moves.
            f.TxtOutputFolderPreprocess.Text = NewTempFolder()
            f.TxtPreprocessedWidth.Text = "12"
            f.ChkFijiCloseAfterPreprocess.Checked = True
            Click(f.BtnDoPreprocess)
            f.ImageTrackBar2.Value = 3
            CallPrivate(f, "OnImageSliderScroll", f.ImageTrackBar2, EventArgs.Empty)

            ' Sorting by name makes output(2) the result for img2.
            Dim output As String() = Directory.GetFiles(f.TxtOutputFolderPreprocess.Text, "*.tif").OrderBy(Function(n) n).ToArray()
            Assert.Equal(3, output.Length)
            ' Only the 100 band lies inside the threshold.
            Assert.Equal({0, 255, 0}, {Grey(output(2), 0, 0), Grey(output(2), 5, 0), Grey(output(2), 9, 0)})
            ' A preview width of 0 means no image was loaded into the preview.
            Assert.Equal(0, f.IscOutForcedPreprocess.getImageWidth())
            ' Into the sample's own folder, the result is previewed.
            f.TxtOutputFolderPreprocess.Text = AppHelpers.GetPreprocessFolder(sample)
            Click(f.BtnDoPreprocess)
            ' Width 12 is the source width, so the preprocessed image itself is now shown.
            Assert.Equal(12, f.IscOutForcedPreprocess.getImageWidth())
            Assert.True(f.RbnPreprocess.Checked)
        End Using
        Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
    End Sub

    <Fact>
    Public Sub TwsClassifiesWithTheChosenClassifierIntoLabelImagesAndOverlays()
        Dim sample As String = NewSample(), output As String = NewTempFolder()
        ' The model is placed in the application's classifier folder under the sample's name, so
        ' the combo box can find it by exact text. It is deleted at the end.
        Dim model As String = Path.Combine(AppHelpers.AppDirectory, "classifier", sample & ".model")
        Using f As frmMain = NewForm(MakeGrey(2), sample)
            File.WriteAllText(model, "three classes")
            ' Updating rescans the classifier folder so the new model appears among the choices.
            Click(f.BtnUpdateClassifier)
            f.ClassifierComboBox2.SelectedIndex = f.ClassifierComboBox2.FindStringExact(sample & ".model")
            f.TwsOutputFolderBox.Text = output
            f.CloseFiji1CheckBox.Checked = True
            Assert.Empty(CloseDialogsWhile(f, Sub() Click(f.RunTwsClassifyButton2)))

            ' Single requires exactly one classify macro in Fiji's macros folder, and that macro
            ' must name the chosen model.
            Dim macro As String = File.ReadAllText(Directory.GetFiles(".\fiji-win64\Fiji.app\macros", "TWSmacroClassify_*.txt").Single())
            Assert.Contains(sample & ".model", macro)
            Dim labels As String() = Directory.GetFiles(output, "*.tif").OrderBy(Function(n) n).ToArray()
            Assert.Equal(2, labels.Length)
            ' Grey levels 0, 100, 200 and the speck become classes 0 to 3.
            Assert.Equal({0, 1, 2, 3}, {Grey(labels(1), 0, 0), Grey(labels(1), 4, 0), Grey(labels(1), 8, 0), Grey(labels(1), 5, 4)})
            ' The preprocessed images go to the sample's folder, which the overlay preview reads.
            Assert.Equal(2, Directory.GetFiles(AppHelpers.GetPreprocessFolder(sample)).Length)
            ' The overlay preview loads an image 12 pixels wide, the source width.
            Assert.Equal(12, f.IscOutTws.getImageWidth())
            Assert.True(f.TwsRadioButton2.Checked)
        End Using
        File.Delete(model)
        Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
    End Sub

    <Fact>
    Public Sub CraftItRunsTheChosenFilterOnTheInputFolderAndShowsItsOutput()
        Dim sample As String = NewSample(), input As String = MakeGrey(2)
        Using f As frmMain = NewForm(input, sample)
            Dim handle As IntPtr = f.Handle ' the worker reports back through Invoke, as on the shown form
            f.CboFilter2.SelectedIndex = f.CboFilter2.FindStringExact("median")
            f.TxtOutputFolder2.Text = NewTempFolder()
            Click(f.BtnExtractionExec2)
            ' The loop polls for up to 150 × 100 ms = 15 s. DoEvents pumps messages so that the
            ' worker's Invoke calls run on this thread.
            For i As Integer = 1 To 150
                If f.IscAnyImage.getImageWidth() > 0 Then Exit For
                Application.DoEvents()
                Threading.Thread.Sleep(100)
            Next

            ' The filter writes to the input folder name with _out appended, which is why that
            ' folder is deleted separately at the end.
            Dim output As String() = Directory.GetFiles(input & "_out", "*.tif").OrderBy(Function(n) n).ToArray()
            Assert.Equal(2, output.Length)
            ' The 3 x 3 median removes the speck and keeps the bands.
            Assert.Equal({100, 100, 200}, {Grey(output(0), 5, 4), Grey(output(0), 4, 4), Grey(output(0), 9, 4)})
            Assert.Equal(12, f.IscAnyImage.getImageWidth())
            ' The filtered image is shown inside the CraftIt tab.
            Assert.Same(f.CraftItTabPage, f.IscAnyImage.Parent)
        End Using
        Directory.Delete(input & "_out", True)
        Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
    End Sub

    ''' <summary>
    ''' Runs action while a watcher answers the windows it opens: ticks the given samples in frmMultiAllSelect and
    ''' runs it, raises the progress window's Activated (no window manager raises it under Xvfb), presses the
    ''' progress window's cancel when asked, and presses the first button (OK) of every message box, whose captions
    ''' it returns.
    ''' </summary>
    Private Shared Function AnswerWindowsWhile(main As Form, samples As String(), cancel As Boolean, action As Action) As List(Of String)
        ' The done flag is shared between the calling thread and the watcher. The captions list is
        ' locked because the watcher adds to it while the caller may return it.
        Dim captions As New List(Of String), done As Boolean = False
        Dim watcher As New Threading.Thread(
            Sub()
                Dim answered As New HashSet(Of Form)
                Do Until done
                    ' The watcher rescans the open windows every 300 ms until the action has
                    ' returned.
                    Threading.Thread.Sleep(300)
                    Dim forms As Form() = {}
                    Try
                        ' Enumerating OpenForms from this thread can throw if a window opens or
                        ' closes during the read. That pass is skipped and the next one retries.
                        forms = Application.OpenForms.Cast(Of Form)().Where(Function(g) g IsNot main AndAlso g.IsHandleCreated).ToArray()
                    Catch ex As InvalidOperationException
                    End Try
                    ' The answered set makes the watcher handle each window only once, even though
                    ' it stays open across several polls.
                    For Each g As Form In forms.Where(Function(w) Not answered.Contains(w))
                        Dim w As Form = g
                        answered.Add(w)
                        If TypeOf w Is frmMultiAllSelect Then
                            Dim pick As frmMultiAllSelect = DirectCast(w, frmMultiAllSelect)
                            ' BeginInvoke runs the ticking and the click on the window's own
                            ' thread. Only the names in samples are ticked.
                            w.BeginInvoke(Sub()
                                              For i As Integer = 0 To pick.AllSelectListBox.Items.Count - 1
                                                  pick.AllSelectListBox.SetItemChecked(i, samples.Contains(pick.AllSelectListBox.Items(i).ToString()))
                                              Next
                                              pick.ExecButton.PerformClick()
                                          End Sub)
                        ElseIf w.Controls.Find("btncancel", True).Length > 0 Then
                            w.BeginInvoke(Sub() CallPrivate(w, "OnActivated", EventArgs.Empty))
                            If cancel Then w.BeginInvoke(Sub() DirectCast(w.Controls.Find("btncancel", True)(0), Button).PerformClick())
                        Else
                            SyncLock captions
                                captions.Add(w.Text)
                            End SyncLock
                            ' The leftmost button is taken as OK. A message box with no button is
                            ' simply closed.
                            Dim ok As Button = w.Controls.OfType(Of Button)().OrderBy(Function(b) b.Left).FirstOrDefault()
                            w.BeginInvoke(Sub() If ok IsNot Nothing Then ok.PerformClick() Else w.Close())
                        End If
                    Next
                Loop
            End Sub) With {.IsBackground = True}
        watcher.Start()
        ' The action runs on the calling thread. The watcher is joined only after done is set, so
        ' it ends after its next sleep.
        action()
        done = True
        watcher.Join()
        Return captions
    End Function

    ''' <summary>Two samples, each with its own input and TWS folder saved in its settings, classified in one batch run.</summary>
    Private Shared Function SetUpTwoSamples(ByRef f As frmMain) As String()
        Dim samples As String() = {NewSample(), NewSample()}
        ' The ByRef parameter hands the created form back to the caller, which then owns and
        ' disposes it.
        f = NewForm(MakeGrey(2), samples)
        For k As Integer = 0 To 1
            f.CboSampleName.Text = samples(k)
            ' Sample k gets 2 + k images, so the two TWS folders should end up with 2 and 3 label
            ' images.
            f.InputFolderBox.Text = MakeGrey(2 + k)
            f.TxtAllOutputFolderTws.Text = NewTempFolder() : f.TxtAllAnalyzeFolder.Text = f.TxtAllOutputFolderTws.Text
            f.TxtAllOutputFolderPreprocess.Text = AppHelpers.GetPreprocessFolder(samples(k))
            f.TxtAllVoxelSizeX.Text = "1" : f.TxtAllVoxelSizeY.Text = "1" : f.TxtAllVoxelSizeZ.Text = "1" : f.TxtAllPreprocessedWidth.Text = "12"
            f.OriginalVoxelSizeXTextBox.Text = "1" : f.TxtOriginalVoxelSizeY.Text = "1" : f.TxtOriginalVoxelSizeX.Text = "1"
            ' Only the processing step is on, so the batch classifies without running the 2D or 3D
            ' analysis.
            f.ChkAllProcess.Checked = True : f.ChkAll2dAnalysis.Checked = False : f.ChkAll3dAnalysis.Checked = False
            ' Each sample's batch settings are saved to its own file, which the batch reloads when
            ' it switches to that sample.
            f.SaveParameterSettings(AppHelpers.GetSampleDirectory(samples(k)) & "\MIPHA_settings.config")
        Next
        Return samples
    End Function

    <Fact>
    Public Sub BatchOverSeveralSamplesRunsEachSampleWithItsOwnSettings()
        Dim f As frmMain = Nothing
        Dim samples As String() = SetUpTwoSamples(f)
        ' Each TWS folder is read from the AllTWSOutput element of the saved settings XML, the
        ' value the batch itself will use.
        Dim tws As String() = samples.Select(Function(s) Path.Combine(AppHelpers.GetSampleDirectory(s), "MIPHA_settings.config")).
            Select(Function(c) System.Xml.Linq.XDocument.Load(c).Root.Element("AllTWSOutput").Value).ToArray()
        Using f
            Dim captions As List(Of String) = AnswerWindowsWhile(f, samples, False, Sub() Click(f.DoMultiAllButton))
            ' Exactly two message boxes must appear, the confirmation and then the end message; no
            ' error appears in between.
            Assert.Equal({"確認", "終了"}, captions)
            Assert.Equal(2, Directory.GetFiles(tws(0), "*.tif").Length)
            Assert.Equal(3, Directory.GetFiles(tws(1), "*.tif").Length)
        End Using
        For Each s As String In samples
            Directory.Delete(AppHelpers.GetSampleDirectory(s), True)
        Next
    End Sub

    <Theory>
    <InlineData("BtnDoPreprocess", "TxtOutputFolderPreprocess")>
    <InlineData("RunTwsClassifyButton2", "TwsOutputFolderBox")>
    <InlineData("BtnExtractionExec2", "TxtOutputFolder2")>
    Public Sub AnEmptyOutputFolderBoxStopsTheRunWithAnError(button As String, box As String)
        Dim sample As String = NewSample(), input As String = MakeGrey(1)
        Using f As frmMain = NewForm(input, sample)
            ' The get_ prefix calls the property getter through reflection, reaching the control
            ' named in the InlineData.
            DirectCast(CallPrivate(f, "get_" & box), TextBox).Text = ""
            Assert.Equal({"エラー"}, CloseDialogsWhile(f, Sub() Click(CallPrivate(f, "get_" & button))))
            ' Neither the filter's _out folder nor any preprocessed file exists, so each run
            ' stopped before writing anything.
            Assert.False(Directory.Exists(input & "_out"))
            Assert.Empty(Directory.GetFiles(AppHelpers.GetPreprocessFolder(sample)))
        End Using
        Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
    End Sub

    <Fact>
    Public Sub MultiSampleSelectionWithNothingTickedAsksAgain()
        Using pick As New frmMultiAllSelect
            ' The single item is left unticked, so clicking run has nothing selected.
            pick.AllSelectListBox.Items.Add("a")
            Assert.Equal({"エラー"}, CloseDialogsWhile(pick, Sub() Click(pick.ExecButton)))
            ' The private OK flag stays False, so the selection counts as not confirmed.
            Assert.False(CBool(GetType(frmMultiAllSelect).GetField("_blnClickOK", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(pick)))
        End Using
    End Sub

End Class
