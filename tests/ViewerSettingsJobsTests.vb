''' <summary>Jobs 3 (sample details), 4 (image viewer), 11 (voxel sizes), 12 (settings menu, closing), 19 (debug panel,
''' WorkingDir), 20 (exit) and 21 (clsImageControl, progress windows) through frmMain's own handlers.</summary>
Public Class ViewerSettingsJobsTests

    ''' <summary>
    ''' Unlike the helper module's flags, Static is left out, because only instance fields of
    ''' dialogs and controls are read here.
    ''' </summary>
    Private Const AllMembers As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Private Shared Function Children(parent As Control) As IEnumerable(Of Control)
        ' Depth-first walk: each control comes before its own descendants, so buttons and combo
        ' boxes nested in panels are found too.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Children(c)))
    End Function

    ''' <summary>Runs action while a timer plays the user on each dialog that opens (the next step, else Close); returns their texts.</summary>
    Private Shared Function Driving(action As Action, ParamArray steps As Action(Of Form)()) As List(Of String)
        Dim seen As New List(Of String), handled As New HashSet(Of Form), todo As New Queue(Of Action(Of Form))(steps), started As Date = Now
        ' The Tick handler runs on the UI thread whenever a message loop pumps, including the loop
        ' of a modal dialog that action is blocked in.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick,
                Sub()
                    ' After 20 s every dialog still open is closed, so a broken job fails instead of hanging.
                    If (Now - started).TotalSeconds > 20 Then handled.Clear()
                    ' Only visible modal dialogs not yet driven are taken; instances of the plain
                    ' Form type are skipped.
                    For Each d As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible AndAlso x.GetType() IsNot GetType(Form) AndAlso Not handled.Contains(x)).ToList()
                        handled.Add(d)
                        ' Message boxes keep their message in a private msgbox_text field; any
                        ' other dialog is reported by its caption.
                        Dim text = d.GetType().GetField("msgbox_text", AllMembers)
                        seen.Add(If(text Is Nothing, d.Text, CStr(text.GetValue(d))))
                        ' Once the queued steps run out, each further dialog is just closed, so an
                        ' unexpected one cannot block the test.
                        Dim s As Action(Of Form) = If(todo.Count > 0, todo.Dequeue(), Sub(x) x.Close())
                        ' The step is posted rather than run inside Tick, so a step that opens its
                        ' own modal dialog leaves the timer free to drive that one on a later
                        ' tick.
                        d.BeginInvoke(New MethodInvoker(Sub() Run(s, d, seen)))
                    Next
                End Sub
            t.Start()
            action()
        End Using
        ' This is only reached once action has returned, that is, once every dialog it opened has
        ' closed.
        Return seen
    End Function

    ''' <summary>A step that fails closes its dialog, so the action still returns.</summary>
    Private Shared Sub Run(s As Action(Of Form), d As Form, seen As List(Of String))
        Try
            s(d)
        Catch ex As Exception
            ' The failure text goes into seen, so the test sees an extra entry instead of a hang.
            seen.Add(ex.Message) : d.Close()
        End Try
    End Sub

    Private Shared Function Press(text As String) As Action(Of Form)
        ' Ampersands are removed so mnemonic captions match; First throws when no button matches,
        ' and Run then closes the dialog.
        Return Sub(d) Children(d).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Function

    ''' <summary>Types a full path into a file dialog's name box and presses Open / Save.</summary>
    Private Shared Function TypeFile(path As String) As Action(Of Form)
        Return Sub(d)
                   ' The file name box is taken as the first control of exactly the ComboBox type
                   ' with the DropDown style, so subclasses are passed over.
                   Children(d).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   ' One step serves both open and save dialogs, whichever of the two buttons is
                   ' present.
                   Children(d).OfType(Of Button)().First(Function(b) {"Open", "Save"}.Contains(b.Text.Replace("&", ""))).PerformClick()
               End Sub
    End Function

    ''' <summary>Chooses a folder in the folder dialog (Mono's dialog form keeps it as owner) and presses OK.</summary>
    Private Shared Function PickFolder(path As String) As Action(Of Form)
        Return Sub(d)
                   ' The dialog form's private owner field gives the FolderBrowserDialog, whose
                   ' SelectedPath is set before OK is pressed.
                   CType(d.GetType().GetField("owner", AllMembers).GetValue(d), FolderBrowserDialog).SelectedPath = path
                   Press("OK")(d)
               End Sub
    End Function

    ''' <summary>frmMain as the program opens it (Load run, or shown) on a new sample.</summary>
    Private Shared Function NewForm(Optional sample As String = "", Optional show As Boolean = False) As frmMain
        ' The current directory is set to the program's folder, so relative paths the form uses
        ' resolve there.
        Environment.CurrentDirectory = AppHelpers.AppDirectory
        ' The sample folder exists before the form loads.
        If sample <> "" Then Directory.CreateDirectory(AppHelpers.GetSampleDirectory(sample))
        Dim f As New frmMain()
        ' Tests that close the form or answer its questions show it; the rest only run its Load
        ' handling.
        If show Then f.Show() Else CallPrivate(f, "OnLoad", EventArgs.Empty)
        ' The sample is chosen only after Load has run.
        If sample <> "" Then f.CboSampleName.Text = sample
        Return f
    End Function

    Private Shared Function Settings(sample As String) As String
        ' Path of the per-sample settings file that closing the form writes; tests read it to
        ' check what was saved.
        Return AppHelpers.GetSampleDirectory(sample) & "\MIPHA_settings.config"
    End Function

    ''' <summary>R,G,B of what a viewer shows.</summary>
    Private Shared Function Pixel(screen As Control, x As Integer, y As Integer) As String
        ' _shown is the bitmap the viewer displays after gamma, window and overlay, so its pixels
        ' show what the user would see.
        Dim c = CType(screen.GetType().GetField("_shown", AllMembers).GetValue(screen), Drawing.Bitmap).GetPixel(x, y)
        Return c.R & "," & c.G & "," & c.B
    End Function

    ''' <summary>Three 64 x 48 grey ramps (4 x) with a white 8 x 8 mark at x = 10 i, y = 10; three labels, red 20 x 20 at x = 10 i, y = 20.</summary>
    Private Shared Function MakeImages(ByRef labels As String) As String
        Dim grey As String = NewTempFolder()
        labels = NewTempFolder()
        For i As Integer = 1 To 3
            Using b As New Drawing.Bitmap(64, 48, Drawing.Imaging.PixelFormat.Format24bppRgb), l As New Drawing.Bitmap(64, 48, Drawing.Imaging.PixelFormat.Format24bppRgb)
                For x As Integer = 0 To 63
                    For y As Integer = 0 To 47
                        ' The grey value is 4 x, so x = 40 gives 160,160,160 and x = 63 gives 252;
                        ' image i's mark covers x from 10 i to 10 i + 7 and y from 10 to 17.
                        b.SetPixel(x, y, If(x >= 10 * i AndAlso x < 10 * i + 8 AndAlso y >= 10 AndAlso y < 18, Drawing.Color.White, Drawing.Color.FromArgb(4 * x, 4 * x, 4 * x)))
                        ' Image i's label is red for x from 10 i to 10 i + 19 and y from 20 to 39,
                        ' black elsewhere.
                        l.SetPixel(x, y, If(x >= 10 * i AndAlso x < 10 * i + 20 AndAlso y >= 20 AndAlso y < 40, Drawing.Color.Red, Drawing.Color.Black))
                    Next
                Next
                b.Save(Path.Combine(grey, "slice" & i & ".bmp"), Drawing.Imaging.ImageFormat.Bmp)
                ' Label file i carries the same number as grey image i, which is how the overlay
                ' pairs them.
                l.Save(Path.Combine(labels, "Classified-image000" & i & ".tif"), Drawing.Imaging.ImageFormat.Tiff)
            End Using
        Next
        Return grey
    End Function

    Private Shared Sub Scroll(bar As TrackBar, value As Integer)
        bar.Value = value
        ' Setting Value raises no Scroll event, so the handler is called as a user's drag would
        ' call it.
        CallPrivate(bar, "OnScroll", EventArgs.Empty)
    End Sub

    Private Shared Sub LeaveBox(box As TextBox, text As String)
        box.Text = text
        ' LostFocus is raised directly, since the box never had focus without a visible window.
        CallPrivate(box, "OnLostFocus", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub SampleDetailsSaveTableCommentAndImageAndShowThemAgain()
        ' A random sample name keeps runs from sharing a result folder.
        Dim sample As String = "vs" & Guid.NewGuid().ToString("N").Substring(0, 8), source As String = NewTempFolder()
        Using photo As New Drawing.Bitmap(12, 8)
            photo.Save(Path.Combine(source, "photo.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        ' The import file fills column D and gives column A a new item, which must overwrite what
        ' was typed in A.
        File.WriteAllText(Path.Combine(source, "d.xml"), "<sampleDetails><Sosei ID=""D""><Item>Ni</Item><Val>3.5</Val></Sosei><Sosei ID=""A""><Item>Fe2</Item><Val>70</Val></Sosei></sampleDetails>")
        Using f As frmMain = NewForm(sample)
            ' Three steps, in the order the dialogs open: the details form, then the image file
            ' dialog, then the details file dialog.
            Dim seen = Driving(Sub() Click(f.BtnSampleDetails),
                Sub(d)
                    Dim details = CType(d, frmSampleDetails), boxes = details.CompositionPanel.Controls
                    boxes("txtSoseiItmA").Text = "Fe" : boxes("txtSoseiValA").Text = "60"
                    boxes("txtSoseiItmB").Text = "Cr" : boxes("txtSoseiValB").Text = "20"
                    ' An item holding a comma and quotes tests the CSV quoting.
                    boxes("txtSoseiItmC").Text = "Mo,""Nb"""
                    boxes("txtSoseiItmZ").Text = "温度" : boxes("txtSoseiValZ").Text = "850"
                    details.CommentBox.Text = "一行目" & vbCrLf & "二行目"
                    Click(details.ImportImageButton)
                    ' Each import opens a file dialog that the next queued TypeFile step answers.
                    Click(details.ImportDetailsButton)
                    Click(details.OkButton)
                End Sub, TypeFile(Path.Combine(source, "photo.png")), TypeFile(Path.Combine(source, "d.xml")))
            ' Exactly three dialogs opened: the details form and its two file dialogs.
            Assert.Equal(3, seen.Count)
            ' D is column 4, so 22 commas reach Z, column 26; the file is read as shift_jis.
            Dim dir As String = Path.Combine(AppHelpers.AppDirectory, "result", sample)
            Assert.True(File.Exists(Path.Combine(dir, "photo.png")))
            ' The import overwrites A and fills D; 26 columns, item names then values; C quoted.
            Assert.Equal({"Fe2,Cr,""Mo,""""Nb"""""",Ni" & New String(","c, 22) & "温度", "70,20,,3.5" & New String(","c, 22) & "850"},
                         File.ReadAllLines(Path.Combine(dir, sample & "_details.csv"), Text.Encoding.GetEncoding("shift_jis")))
            Dim shown As String = ""
            Driving(Sub() Click(f.BtnSampleDetails),
                Sub(d)
                    Dim details = CType(d, frmSampleDetails), boxes = details.CompositionPanel.Controls
                    ' The label, item A, value D, the comment and the stored image's width are
                    ' read back from a second opening of the form.
                    shown = String.Join("|", details.SampleNameLabel.Text, boxes("txtSoseiItmA").Text, boxes("txtSoseiValD").Text, details.CommentBox.Text, details.SampleImage.getImageWidth())
                    d.Close()
                End Sub)
            ' Width 12 shows that the imported 12 x 8 photo is the stored image.
            Assert.Equal(sample & "|Fe2|3.5|一行目" & vbCrLf & "二行目|12", shown)
            ' A stored file that cannot be read is reported, and closing keeps it as it is.
            Dim broken As String = "<sampleDetails><Sosei><Item>Cu</Item></Sosei></sampleDetails>"
            ' The stored details file is replaced by XML without the expected ID attribute.
            File.WriteAllText(Path.Combine(dir, "details.xml"), broken)
            ' The message raised while opening names the unreadable file.
            Assert.Contains(Driving(Sub() Click(f.BtnSampleDetails)), Function(t) t.Contains("details.xml"))
            Assert.Equal(broken, File.ReadAllText(Path.Combine(dir, "details.xml")))
            ' No sample chosen: a message, no form.
            f.CboSampleName.Text = ""
            ' With no sample chosen, a single message is the only dialog.
            Assert.Equal({"試料名を選択して下さい。"}, Driving(Sub() Click(f.BtnSampleDetails)))
        End Using
        ' The test's sample folder is removed, since it lives under the program's folder.
        Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
    End Sub

    <Fact>
    Public Sub ViewerShowsTheChosenFolderWithGammaWindowAndOverlay()
        ' MakeImages returns the grey folder and sets labels to the classified images' folder.
        Dim labels As String = Nothing, grey As String = MakeImages(labels)
        ' An upper-case extension is listed too.
        File.Move(Path.Combine(grey, "slice3.bmp"), Path.Combine(grey, "slice3.BMP"))
        Using f As frmMain = NewForm()
            f.InputFolderBox.Text = grey
            ' Picking the folder already in the box reloads the list.
            Driving(Sub() Click(f.InputBrowseButton), PickFolder(grey))
            ' Listed by name: slice1, marked at x = 10, comes first.
            Assert.Equal({"3", "1", "255,255,255"}, {f.MaxImageCountLabel.Text, f.CurrentImageNoBox.Text, Pixel(f.IscIn, 12, 12)})
            ' Slider 3 shows slice3, whose mark starts at x = 30; (40, 40) is plain ramp: 4 x 40 =
            ' 160.
            Scroll(f.ImageTrackBar2, 3)
            Assert.Equal({"3", "255,255,255", "160,160,160"}, {f.CurrentImageNoBox.Text, Pixel(f.IscIn, 32, 12), Pixel(f.IscIn, 40, 40)})
            ' Gamma 0.5 darkens (GDI+ gamma 2); the box follows the slider.
            Scroll(f.GammaTrackBar2, 5)
            ' Slider value 5 gives gamma 0.5: 255 x (160 / 255) ^ 2 is about 100.
            Assert.Equal({"0.5", "100,100,100"}, {f.GammaBox.Text, Pixel(f.IscIn, 40, 40)})
            ' Gamma is set back to 1, so the window checks see the raw ramp.
            f.GammaBox.Text = "1"
            ' Window 128 +- 50: below 78 black, above 178 white.
            f.WindowCenterBox.Text = "128"
            f.WindowWidthBox.Text = "100"
            ' Grey 16 at x = 4 is below 78, 240 at x = 60 is above 178, and 128 at x = 32 maps to
            ' (128 - 78) / 100 x 255, about 128.
            Assert.Equal({"0,0,0", "128,128,128", "255,255,255"}, {Pixel(f.IscIn, 4, 40), Pixel(f.IscIn, 32, 40), Pixel(f.IscIn, 60, 40)})
            f.CurrentImageNoBox.Text = "2"
            ' Typing 2 moves the slider and shows slice2, whose mark covers x from 20 to 27.
            Assert.Equal({2, "255,255,255"}, {f.ImageTrackBar2.Value, Pixel(f.IscIn, 22, 12)})
            ' The classified image of the same number under the original, at the overlay slider's percent.
            Driving(Sub() Click(f.TwsOutputBrowseButton), PickFolder(labels))
            ' Red mixed half and half with the raw grey 100 at x = 25: (255 + 100) / 2 is about
            ' 178, and 100 / 2 = 50.
            Assert.Equal("178,50,50", Pixel(f.IscOutTws, 25, 30))
            Scroll(f.OverlayTrackBar, 0)
            ' At 0 the classified image shows alone.
            Assert.Equal("255,0,0", Pixel(f.IscOutTws, 25, 30))
            f.RbnOverrayOriginal.Checked = True
            Scroll(f.OverlayTrackBar, 100)
            Scroll(f.ImageTrackBar2, 1)
            ' With the original as source at 100, slice1 shows alone: 4 x 15 = 60, though (15, 30)
            ' lies in slice1's red label.
            Assert.Equal("60,60,60", Pixel(f.IscOutTws, 15, 30))
            ' A file that is no image fails to load and is not left open.
            Dim bad As String = Path.Combine(labels, "bad.tif")
            File.WriteAllText(bad, "no image")
            ' The private loader is called by name; the file is text, so loading must throw.
            Assert.ThrowsAny(Of Exception)(Function() CallPrivate(f, "LoadImageFromFile", bad))
            ' After the failure no handle on the file is left open.
            Assert.False(f.IsFileAlreadyOpen(bad))
        End Using
    End Sub

    <Fact>
    Public Sub PreprocessOutputPickAsksToClearTheChosenFolderAndCancelLeavesItUnchosen()
        Dim labels As String = Nothing, grey As String = Nothing
        Using f As frmMain = NewForm()
            ' The single and the batch picker: the box, then the images in the chosen folder and in the one left.
            For Each p In {Tuple.Create(f.BtnOutDialogPreprocess, f.TxtOutputFolderPreprocess), Tuple.Create(f.BtnAllOutDialogPreprocess, f.TxtAllOutputFolderPreprocess)}
                ' The lambda reads labels and grey when called, so each pass sees that pass's
                ' folders.
                Dim state As Func(Of String()) = Function() {p.Item2.Text, Directory.GetFiles(labels).Length.ToString(), Directory.GetFiles(grey).Length.ToString()}
                ' Each picker gets new folders, because the first one's OK empties its labels
                ' folder.
                grey = MakeImages(labels)
                p.Item2.Text = grey
                ' Cancel to the question after the folder is picked empties the box, and both
                ' folders keep their three images.
                Driving(Sub() Click(p.Item1), PickFolder(labels), Press("Cancel"))
                Assert.Equal({"", "3", "3"}, state())
                Driving(Sub() Click(p.Item1), PickFolder(labels), Press("OK"))
                ' OK deletes the chosen folder's images and sets the box; the folder named before
                ' is not touched.
                Assert.Equal({labels, "0", "3"}, state())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ViewerBoxesRefuseValuesOutsideTheirSlidersAndAnEmptyFolderBoxStartsAtTheDefault()
        Dim labels As String = Nothing, grey As String = MakeImages(labels)
        Using f As frmMain = NewForm()
            f.InputFolderBox.Text = ""
            Driving(Sub() Click(f.InputBrowseButton), Press("Cancel"))
            ' Cancel with an empty box leaves the default folder in it, and the count shows 0
            ' images.
            Assert.Equal({AppHelpers.CdefInputImageFolder, "0"}, {f.InputFolderBox.Text, f.MaxImageCountLabel.Text})
            ' With no image the overlay sources and opacity switch without showing one.
            f.RbnOverrayOriginal.Checked = True : f.RbnOverrayPreprocess.Checked = True : Scroll(f.OverlayTrackBar, 50)
            f.InputFolderBox.Text = grey
            CallPrivate(f, "ReloadImageList")
            ' Each tuple is a box, the text typed and the text the box must then show, for example
            ' 4 in the image number box with three images gives 1.
            For Each c In {Tuple.Create(f.GammaBox, "abc", "1"), Tuple.Create(f.GammaBox, "2.5", "1"), Tuple.Create(f.GammaBox, "", "1"), Tuple.Create(f.WindowCenterBox, "300", "127"),
                           Tuple.Create(f.WindowWidthBox, "0", "255"), Tuple.Create(f.CurrentImageNoBox, "4", "1"), Tuple.Create(f.CurrentImageNoBox, "x", "1")}
                c.Item1.Text = c.Item2
                Assert.Equal(c.Item1.Name & "=" & c.Item3, c.Item1.Name & "=" & c.Item1.Text)
            Next
            ' After the refused values, (10, 40) still shows the raw ramp: 4 x 10 = 40.
            Assert.Equal("40,40,40", Pixel(f.IscIn, 10, 40))
        End Using
    End Sub

    <Fact>
    Public Sub VoxelSizesAreCopiedBetweenTabsAndScaledByThePreprocessedWidths()
        Dim labels As String = Nothing
        Using f As frmMain = NewForm()
            f.InputFolderBox.Text = MakeImages(labels)
            CallPrivate(f, "ReloadImageList")
            ' Preprocessed widths 16 and 32 against the 64 wide images give factors 4 and 2.
            f.TxtPreprocessedWidth.Text = "16" : f.TxtAllPreprocessedWidth.Text = "32"
            f.OriginalVoxelSizeXTextBox.Text = "0.5" : f.TxtOriginalVoxelSizeY.Text = "0.6"
            ' The 2 typed in TxtOriginalVoxelSizeX reaches every Z box unscaled.
            LeaveBox(f.TxtOriginalVoxelSizeX, "2")
            ' Image width 64: the batch tab scales by 64 / 32, the 2D and 3D tabs by 64 / 16; Z is copied.
            Dim boxes = {f.TxtAllVoxelSizeX, f.TxtAllVoxelSizeY, f.TxtAllVoxelSizeZ, f.VoxelSizeXBox, f.VoxelSizeYBox, f.VoxelSizeZBox, f.TxtVoxelSize3dX, f.TxtVoxelSize3dY, f.TxtVoxelSize3dZ}
            ' X and Y are scaled: 0.5 x 64 / 32 = 1 and 0.6 x 2 = 1.2 on the batch tab, 0.5 x 4 =
            ' 2 and 0.6 x 4 = 2.4 on the 2D and 3D tabs.
            Assert.Equal({"1", "1.2", "2", "2", "2.4", "2", "2", "2.4", "2"}, boxes.Select(Function(b) b.Text))
            LeaveBox(f.TxtAllPreprocessedWidth, "128")
            LeaveBox(f.TxtPreprocessedWidth, "64")
            ' Width 128 gives factor 0.5 (0.25, 0.3), width 64 factor 1 (0.5, 0.6); Z stays 2.
            Assert.Equal({"0.25", "0.3", "2", "0.5", "0.6", "2", "0.5", "0.6", "2"}, boxes.Select(Function(b) b.Text))
            LeaveBox(f.VoxelSizeXBox, "0.25")
            LeaveBox(f.TxtVoxelSize3dY, "0.9")
            LeaveBox(f.VoxelSizeZBox, "1.5")
            ' A value typed on the 2D or 3D tab is copied unscaled to the same axis on the other
            ' tab.
            Assert.Equal({"0.25", "0.9", "1.5", "0.25", "0.9", "1.5"}, boxes.Skip(3).Select(Function(b) b.Text))
            ' A size that is not a number is copied as typed.
            LeaveBox(f.OriginalVoxelSizeXTextBox, "abc")
            ' The text is copied to the batch and 2D X boxes, and the other sizes are left as they
            ' were.
            Assert.Equal({"abc", "0.6", "2", "abc", "0.6", "2"}, boxes.Take(6).Select(Function(b) b.Text))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsMenuWritesAFileThatReadsBackAndClosingSavesTheSample()
        ' The settings file goes to a temp folder, apart from the sample's own settings.
        Dim sample As String = "vs" & Guid.NewGuid().ToString("N").Substring(0, 8), config As String = Path.Combine(NewTempFolder(), "a.config")
        Using f As frmMain = NewForm(sample, True)
            ' A number box, a macro text with quotes and a check box cover three kinds of saved
            ' value.
            f.VoxelSizeXBox.Text = "0.7" : f.TxtAllPreprocess.Text = "run(""Median..."");" : f.Chk2dShape.Checked = False
            Driving(Sub() f.SaveSettingsToolStripMenuItem.PerformClick(), TypeFile(config))
            f.VoxelSizeXBox.Text = "9" : f.TxtAllPreprocess.Text = "" : f.Chk2dShape.Checked = True
            ' After the values are changed, reading the file must bring back all three saved
            ' values.
            Driving(Sub() f.ReadSettingsToolStripMenuItem.PerformClick(), TypeFile(config))
            Assert.Equal({"0.7", "run(""Median..."");", "False"}, {f.VoxelSizeXBox.Text, f.TxtAllPreprocess.Text, f.Chk2dShape.Checked.ToString()})
            f.TxtRangeMin.Text = "7"
            ' Closing asks one question; Yes writes the sample's settings before the form is
            ' disposed.
            Assert.Equal({"設定を保存しますか？"}, Driving(Sub() f.Close(), Press("Yes")))
            Assert.True(f.IsDisposed)
        End Using
        ' The range minimum typed after reading is saved as RangeAreaMin.
        Assert.Contains("<RangeAreaMin>7</RangeAreaMin>", File.ReadAllText(Settings(sample)))
        Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
    End Sub

    <Fact>
    Public Sub SettingsMenuShowsWhyABrokenFileIsNotReadAndChangesNothing()
        Dim broken As String = Path.Combine(NewTempFolder(), "broken.config")
        File.WriteAllText(broken, "not settings")
        Using f As frmMain = NewForm()
            f.VoxelSizeXBox.Text = "0.7"
            ' Two dialogs: the file dialog and a message explaining why the file was not read.
            Assert.Equal(2, Driving(Sub() f.ReadSettingsToolStripMenuItem.PerformClick(), TypeFile(broken)).Count)
            ' The value set before reading is kept.
            Assert.Equal("0.7", f.VoxelSizeXBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DebugMenuTogglesThePanelAndItsButtonEmptiesWorkingDir()
        Using f As frmMain = NewForm(show:=True)
            ' Yes shows the debug panel and No hides it again.
            Assert.Equal({"デバッグ用項目を表示させますか?"}, Driving(Sub() f.DebugDMenuItem.PerformClick(), Press("Yes")))
            Assert.True(f.GrpDebug.Visible)
            Driving(Sub() f.DebugDMenuItem.PerformClick(), Press("No"))
            Assert.False(f.GrpDebug.Visible)
            Dim work As String = Path.Combine(AppHelpers.AppDirectory, "WorkingDir")
            Directory.CreateDirectory(Path.Combine(work, "total"))
            ' One file sits in a subfolder, to check the clearing reaches every depth.
            For Each name In {"AnalyzeResults.csv", "Class_1_sumpart.csv_out", Path.Combine("total", "Class_1.csv")}
                File.WriteAllText(Path.Combine(work, name), "x")
            Next
            Click(f.BtnWorkingDir)
            ' Every file at every depth is deleted, while subfolders are kept.
            Assert.Empty(Directory.GetFiles(work, "*", SearchOption.AllDirectories))
            Assert.True(Directory.Exists(Path.Combine(work, "total")))
        End Using
    End Sub

    <Fact>
    Public Sub ExitAsksFirstAndSavesTheSampleWhenAsked()
        Dim sample As String = "vs" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using f As frmMain = NewForm(sample, True)
            f.TxtRangeMin.Text = "11"
            ' No keeps the program running, with the form still open.
            Assert.Equal({"終了しますか？"}, Driving(Sub() f.ExitMenuItem.PerformClick(), Press("No")))
            Assert.False(f.IsDisposed)
            ' Yes to exit is followed by a question about saving the sample, answered Yes.
            Assert.Equal({"終了しますか？", "設定を保存しますか？"}, Driving(Sub() f.ExitMenuItem.PerformClick(), Press("Yes"), Press("Yes")))
            Assert.True(f.IsDisposed)
        End Using
        ' The range minimum typed before exiting is in the sample's saved settings.
        Assert.Contains("<RangeAreaMin>11</RangeAreaMin>", File.ReadAllText(Settings(sample)))
        Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
    End Sub

    <Theory>
    <InlineData(True, "Yes,Yes", "画面上の設定を保存しますか？|設定を保存しますか？", True)>
    <InlineData(True, "No,No", "画面上の設定を保存しますか？|設定を保存しますか？", False)>
    <InlineData(False, "No", "画面上の設定を保存しますか？", False)>
    Public Sub SearchEndButtonAsksAboutTheSearchSettingsThenTheSampleOnes(withSample As Boolean, answers As String, asked As String, saved As Boolean)
        Dim sample As String = "vs" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' This file holds the search settings; it is deleted before the click, so its existence
        ' afterwards shows whether it was written.
        Dim ini As String = Path.Combine(AppHelpers.AppDirectory, "InitialParameters.txt")
        Using f As frmMain = NewForm(If(withSample, sample, ""), True)
            f.CboSampleName.Text = If(withSample, sample, "")
            If File.Exists(ini) Then File.Delete(ini)
            ' The answers become Press steps, one per question in order, and the messages seen
            ' must match the questions expected.
            Assert.Equal(asked.Split("|"c), Driving(Sub() Click(f.GaSearchEndButton), answers.Split(","c).Select(Function(a) Press(a)).ToArray()))
            Assert.True(f.IsDisposed)
        End Using
        ' Without a sample, no sample folder was made, so no settings file can be found.
        Assert.Equal(saved, File.Exists(Settings(sample)))
        ' The search settings are kept when the first answer is Yes, and always on closing with a sample.
        Assert.Equal(withSample OrElse answers.StartsWith("Yes"), File.Exists(ini))
        If withSample Then Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
    End Sub

    ''' <summary>Shows a progress window. Show waits for Activated, which no window manager raises under Xvfb: raised as one would.</summary>
    Private Shared Function ShowActivated(window As Object, owner As Form) As Form
        ' Show blocks until Activated, so it runs on its own thread while this one raises the
        ' event.
        Dim showing As New Threading.Thread(Sub() CallPrivate(window, "Show", owner))
        showing.Start()
        Dim shown As Form = Nothing
        ' The window's private pform field is polled until that form exists and has a handle.
        Do Until shown IsNot Nothing AndAlso shown.IsHandleCreated
            Threading.Thread.Sleep(50)
            shown = window.GetType().GetField("pform", AllMembers).GetValue(window)
        Loop
        ' OnActivated is raised on the form's own thread, which lets the blocked Show return.
        shown.Invoke(Sub() CallPrivate(shown, "OnActivated", EventArgs.Empty))
        showing.Join()
        Return shown
    End Function

    ''' <summary>Waits for a message box (on any thread), presses answer on its thread and returns its message.</summary>
    Private Shared Function Answering(answer As String) As String
        Dim box As Form = Nothing
        For i As Integer = 1 To 100
            Threading.Thread.Sleep(50)
            ' The snapshot via ToArray keeps the search working while another thread opens or
            ' closes forms.
            box = Application.OpenForms.Cast(Of Form)().ToArray().FirstOrDefault(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso x.Visible)
            If box IsNot Nothing Then Exit For
        Next
        ' The button is pressed on the box's own thread.
        box.BeginInvoke(Sub() Press(answer)(box))
        ' The text is read once the box is hidden, or after 3 seconds.
        Threading.SpinWait.SpinUntil(Function() Not box.Visible, 3000)
        Return CStr(box.GetType().GetField("msgbox_text", AllMembers).GetValue(box))
    End Function

    ''' <summary>Clicks the progress window's cancel button and answers its question.</summary>
    Private Shared Function CancelAnswering(shown As Form, answer As String) As String
        ' The first button in the window's control tree is pressed as its cancel button; this
        ' raises a question, which Answering then answers.
        shown.BeginInvoke(Sub() Children(shown).OfType(Of Button)().First().PerformClick())
        Return Answering(answer)
    End Function

    <Fact>
    Public Sub ImageControlAppliesGammaAndWindowLevelAndProgressWindowsShowAndCancel()
        Dim file As String = Path.Combine(NewTempFolder(), "g.bmp")
        Using b As New Drawing.Bitmap(4, 1, Drawing.Imaging.PixelFormat.Format24bppRgb)
            For x As Integer = 0 To 3
                b.SetPixel(x, 0, Drawing.Color.FromArgb({10, 64, 128, 240}(x), {10, 64, 128, 240}(x), {10, 64, 128, 240}(x)))
            Next
            b.Save(file, Drawing.Imaging.ImageFormat.Bmp)
        End Using
        Dim img As Drawing.Bitmap = clsImageControl.chengeGammaAdjusted(clsImageControl.createImage(file), 2)
        Dim grey As Func(Of Integer()) = Function() {0, 1, 2, 3}.Select(Function(x) CInt(img.GetPixel(x, 0).R)).ToArray()
        ' chengeGammaAdjusted with 2 gives 255 x (v / 255) ^ (1 / 2): 10 gives 50, 64 gives 128,
        ' 128 gives 181 and 240 gives 247.
        Assert.Equal({50, 128, 181, 247}, grey())
        clsImageControl.chengeWindowLevelWidth(img, 128, 100)
        ' The bitmap is changed in place: 50 is below 78 and goes to 0, 181 and 247 are above 178
        ' and go to 255, and 128 stays 128.
        Assert.Equal({0, 128, 255, 255}, grey())

        Using f As frmMain = NewForm()
            ' Title, maximum and value are set before the window is shown.
            Dim one As New clsProgressWindow With {.Title = "前処理", .Maximum = 10, .Value = 3}
            Dim shown As Form = ShowActivated(one, f)
            one.Value = 7 : one.Message = "7/10"
            ' Value and message changed after showing reach the bar and the label.
            Assert.Equal({"前処理", "7", "7/10"}, {shown.Text, Children(shown).OfType(Of ProgressBar)().First().Value.ToString(), Children(shown).OfType(Of Label)().First().Text})
            Assert.Equal("処理をキャンセルしますか？", CancelAnswering(shown, "OK"))
            ' Cancel is set on the window's thread after the answer, so it is waited for.
            Assert.True(Threading.SpinWait.SpinUntil(Function() one.Cancel, 3000))
            ' After a cancel, closing shows a message.
            Assert.Equal({"処理をキャンセルしました"}, Driving(Sub() one.Close()))
            ' Dispose after Close (as a Using block ends) and on a window never shown does nothing.
            one.Dispose()
            ' A window that was never shown is disposed without error.
            Call New clsProgressWindow().Dispose()

            Dim list As New clsProgressListWindow With {.Title = "一括処理"}
            list.addProgressData("試料A", "開始前", 3, 0)
            ' Rows are numbered 0 and 1 in the order added, each with a maximum of 3 starting at
            ' 0.
            list.addProgressData("試料B", "開始前", 3, 0)
            shown = ShowActivated(list, f)
            list.StatusMsg(1, "2D解析中")
            ' Row 1 moves from 0 to 2.
            list.addStatusValue(1, 2)
            ' The batch calls setFinish from its own thread: the row is changed on the window's thread.
            Control.CheckForIllegalCrossThreadCalls = True
            Try
                ' With the check on, touching the row from this thread would throw, so setFinish
                ' must change it on the window's thread; row 0 ends at its maximum of 3.
                list.setFinish(0)
            Finally
                Control.CheckForIllegalCrossThreadCalls = False
            End Try
            ' The rows live in the first panel, named lblstatus_n and prgress_n by row number.
            Dim rows = Children(shown).OfType(Of Panel)().First().Controls
            Assert.Equal({"2D解析中", "2", "3"}, {rows("lblstatus_1").Text, CType(rows("prgress_1"), ProgressBar).Value.ToString(), CType(rows("prgress_0"), ProgressBar).Value.ToString()})
            ' A step past the row's maximum fills the bar.
            list.addStatusValue(1, 2)
            ' 2 + 2 = 4 is past the maximum of 3, so the bar stops at 3.
            Assert.Equal(3, CType(rows("prgress_1"), ProgressBar).Value)
            CancelAnswering(shown, "OK")
            Assert.True(Threading.SpinWait.SpinUntil(Function() list.Cancel, 3000))
            ' CancelClose blocks on a message box, so it runs on its own thread while this one
            ' answers.
            Dim closing As New Threading.Thread(Sub() list.CancelClose())
            closing.Start()
            Assert.Equal("処理をキャンセルしました。", Answering("OK"))
            closing.Join()
            ' Closing after the cancel disposes the window's form.
            Assert.True(Threading.SpinWait.SpinUntil(Function() shown.IsDisposed, 3000))
            list.Dispose()
            Call New clsProgressListWindow().Dispose()
        End Using
    End Sub

End Class
