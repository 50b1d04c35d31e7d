''' <summary>frmMain's settings file read-back, sample switch, 3D summary (AllClasses2d3d.csv) and the multi-sample batch button.</summary>
Public Class FrmMainMembersTests

    ''' <summary>Name=value of every text box, number box, check box and radio button on the form.</summary>
    Private Shared Function Values(form As Form) As List(Of String)
        ' Values collects Name=value pairs in a depth-first walk of the Controls collections. Two
        ' forms built the same way therefore list their controls in the same order, and their
        ' lists can be compared whole with Assert.Equal.
        Dim list As New List(Of String)
        ' The delegate variable is declared first so the lambda assigned to it can call itself.
        Dim walk As Action(Of Control) = Nothing
        walk = Sub(parent)
                   For Each c As Control In parent.Controls
                       If TypeOf c Is TextBox OrElse TypeOf c Is NumericUpDown Then list.Add(c.Name & "=" & c.Text)
                       If TypeOf c Is CheckBox Then list.Add(c.Name & "=" & DirectCast(c, CheckBox).Checked)
                       If TypeOf c Is RadioButton Then list.Add(c.Name & "=" & DirectCast(c, RadioButton).Checked)
                       ' The walk recurses into every control, matched or not, so boxes inside
                       ' group boxes and tab pages are reached too.
                       walk(c)
                   Next
               End Sub
        walk(form)
        Return list
    End Function

    ''' <summary>Fills the numeric boxes that clsSettings keeps as numbers, from seed, so each form's values differ.</summary>
    Private Shared Sub SetNumbers(form As frmMain, seed As Integer)
        ' Each box gets seed plus its index. Seed 3 gives 3 to 20 and seed 40 gives 40 to 57, so
        ' the two forms start with no number in common.
        Dim boxes() As TextBox = {form.OriginalVoxelSizeXTextBox, form.TxtOriginalVoxelSizeY, form.TxtOriginalVoxelSizeX, form.VoxelSizeXBox, form.VoxelSizeYBox, form.VoxelSizeZBox,
            form.TxtAllVoxelSizeX, form.TxtAllVoxelSizeY, form.TxtAllVoxelSizeZ, form.TxtRangeMin, form.TxtRangeMax, form.TxtAllRangeMin, form.TxtAllRangeMax,
            form.TxtRangeVolMin, form.TxtRangeVolMax, form.TxtAllRangeVolMin, form.TxtAllRangeVolMax, form.TxtMergeDist}
        For i As Integer = 0 To boxes.Length - 1
            boxes(i).Text = CStr(seed + i)
        Next
    End Sub

    <Fact>
    Public Sub SavedSettingsReadBackRestoreTheControls()
        Dim file As String = Path.Combine(NewTempFolder(), "MIPHA_settings.config")
        Using saved As New frmMain, restored As New frmMain
            SetNumbers(saved, 3)
            SetNumbers(restored, 40)
            ' This replaces the 5 that SetNumbers put there (index 2, seed 3), so that a
            ' fractional value must round-trip too.
            saved.TxtOriginalVoxelSizeX.Text = "0.25"
            saved.TxtAllAnalyzeFolder.Text = "C:\data\tws"
            saved.TxtAllPreprocess.Text = "run(""Median..."", ""radius=2"");"
            ' The check boxes are flipped from whatever their default is, so the test does not
            ' depend on that default.
            saved.Chk2dAverage.Checked = Not saved.Chk2dAverage.Checked
            saved.ChkAll2dAverage.Checked = Not saved.ChkAll2dAverage.Checked
            saved.ChkAll3dAnalysis.Checked = False
            saved.RbnAllCraftit.Checked = True
            saved.NudAllClassNumber.Value = 4
            ' This precondition makes the equality after reading meaningful: it can only come from
            ' the settings file.
            Assert.NotEqual(Values(saved), Values(restored))
            Assert.Empty(CloseDialogsWhile(saved, Sub()
                                                  ' A missing file is normal: no message.
                                                  restored.ReadParameterSettings(file & ".missing")
                                                  ' The missing-file read comes before the save, so
                                                  ' restored still holds its own seed-40 values when
                                                  ' the real file is read.
                                                  saved.SaveParameterSettings(file)
                                                  restored.ReadParameterSettings(file)
                                              End Sub))
            ' Every text, number, check and radio value must match after the save and read.
            Assert.Equal(Values(saved), Values(restored))
        End Using
    End Sub

    <Fact>
    Public Sub SwitchingSampleReloadsItsSettings()
        Dim names() As String = {"swA" & Guid.NewGuid().ToString("N").Substring(0, 8), "swB" & Guid.NewGuid().ToString("N").Substring(0, 8)}
        Try
            Using form As New frmMain
                ' OnLoad is raised through reflection so the form's load handling runs without the
                ' form being shown.
                CallPrivate(form, "OnLoad", EventArgs.Empty)
                Dim items As New ArrayList, images As String = NewTempFolder()
                ' A single 40-pixel-wide image is the reason the image count reads 1 once sample B
                ' is chosen.
                Using bmp As New Drawing.Bitmap(40, 30)
                    bmp.Save(Path.Combine(images, "slice001.bmp"), Drawing.Imaging.ImageFormat.Bmp)
                End Using
                For i As Integer = 0 To 1
                    Directory.CreateDirectory(AppHelpers.GetSampleDirectory(names(i)))
                    ' Seeds 10 and 20 make the saved values differ. Sample A keeps
                    ' TxtAllVoxelSizeX = 16 (index 6) and VoxelSizeXBox = 13 (index 3). Sample B
                    ' keeps TxtAllVoxelSizeX = 26 and OriginalVoxelSizeXTextBox = 20 (index 0).
                    SetNumbers(form, 10 * (i + 1))
                    ' the second sample's input folder holds an image 40 wide, preprocessed to 80
                    form.InputFolderBox.Text = If(i = 1, images, "") : form.TxtAllPreprocessedWidth.Text = "80" : form.TxtPreprocessedWidth.Text = "80"
                    ' Each sample's settings go to MIPHA_settings.config inside its own folder,
                    ' the file that is read when the sample is chosen in the combo box.
                    form.SaveParameterSettings(AppHelpers.GetSampleDirectory(names(i)) & "\MIPHA_settings.config")
                    ' Each combo item pairs the sample folder (combo_cd) with the shown name
                    ' (combo_text).
                    items.Add(New Hashtable From {{"combo_cd", AppHelpers.GetSampleDirectory(names(i))}, {"combo_text", names(i)}})
                Next
                ' Seed 90 overwrites the values of the last save, so any 16, 13 or 26 seen later
                ' must come from a file.
                SetNumbers(form, 90)
                Assert.Empty(CloseDialogsWhile(form, Sub()
                                                      AppHelpers.SetComboItems(form.CboSampleName, items, False)
                                                      form.CboSampleName.Text = names(1)
                                                      ' Choosing sample B loads its file: one image and
                                                      ' its batch voxel size of 26.
                                                      Assert.Equal({"1", "26"}, {form.MaxImageCountLabel.Text, form.TxtAllVoxelSizeX.Text})
                                                      ' its image is loaded, so the batch voxel size is scaled by it: 20 x 40 / 80
                                                      CallPrivate(form.OriginalVoxelSizeXTextBox, "OnLostFocus", EventArgs.Empty)
                                                      Assert.Equal("10", form.TxtAllVoxelSizeX.Text)
                                                      form.CboSampleName.Text = names(0)
                                                  End Sub))
                ' Switching back to sample A restores its saved 16 and 13 (seed 10, indices 6 and
                ' 3).
                Assert.Equal("16", form.TxtAllVoxelSizeX.Text)
                Assert.Equal("13", form.VoxelSizeXBox.Text)
                ' The multi-sample batch refreshes the chosen sample and copies its batch tab to the other tabs.
                CallPrivate(form, "RefreshSampleSettings", Nothing, EventArgs.Empty, False)
                ' After the refresh, the single-run voxel box takes the batch value 16 instead of
                ' A's own 13.
                Assert.Equal("16", form.VoxelSizeXBox.Text)
            End Using
        Finally
            For Each n As String In names
                ' Only folders that were actually created are deleted, so a failure before
                ' creation does not throw here.
                If Directory.Exists(AppHelpers.GetSampleDirectory(n)) Then Directory.Delete(AppHelpers.GetSampleDirectory(n), True)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub StatisticsFilesBecomeAllClasses2d3d()
        Dim folder As String = NewTempFolder()
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        ' The 2D summary holds counts 10 to 60 for Class1 to Class6. The 3D columns are appended
        ' to these rows.
        System.IO.File.WriteAllText(Path.Combine(folder, "AllClasses2d.csv"), "Class,2D Count" & vbCrLf & String.Concat(Enumerable.Range(1, 6).Select(Function(i) "Class" & i & "," & (i * 10) & vbCrLf)), sjis)
        ' Only Class1 and Class2 get statistics files, so Class3 to Class6 expect NaN in every 3D
        ' column.
        System.IO.File.WriteAllText(Path.Combine(folder, "Class1.Statistics.csv"), "Components,Area,Volume,Euler0,Euler2,Euler4" & vbLf & "3,120.5,40,1,2,0" & vbLf)
        System.IO.File.WriteAllText(Path.Combine(folder, "Class2.Statistics.csv"), "Components,Area,Volume,Euler0,Euler2,Euler4" & vbLf & "1,-1,120,-1,-1,-1" & vbLf)
        ' Length3d values 2, 4 and 6 give a mean of 4. The expected standard deviation of 2
        ' matches an n−1 divisor: the squared deviations 4, 0 and 4 sum to 8, and 8 / 2 = 4.
        System.IO.File.WriteAllText(Path.Combine(folder, "Class1.LabelAnalysis.csv"), "Label,Length3d,Width3d" & vbLf & "1,2,1" & vbLf & "2,4,1" & vbLf & "3,6,1" & vbLf)
        System.IO.File.WriteAllText(Path.Combine(folder, "Class1.Fractal.csv"), "FractalDimension" & vbLf & "2.5" & vbLf)
        ' The expected %Volume values, 25 for Class1 and 75 for Class2, are 40 and 120 out of 160.
        System.IO.File.WriteAllText(Path.Combine(folder, "Classified-image0000.MaterialStatistics.csv"), "Material,Count,Volume" & vbLf & "Exterior,40,40" & vbLf & "Material1,120,120" & vbLf)
        Using form As New frmMain
            form.TxtAnalyzeCsvOutputFolder.Text = folder
            form.TxtAnalyzeCsvOutputFolder3d.Text = folder
            ' These check boxes choose the columns. Euler is off, Feret and the standard deviation
            ' are on, and fractal dimension is on, which makes it the last column.
            form.Chk3dEuler.Checked = False
            form.Chk3dFeret.Checked = True
            form.Chk3dStandardDeviation.Checked = True
            form.FractaCheck.Checked = True
            form.CurvatureCheck.Checked = False
            ' The single 3D run's timer tick, once the MaterialStatistics file is there.
            GetType(frmMain).GetField("_analysis3dDone", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, True)
            Assert.Empty(CloseDialogsWhile(form, Sub() CallPrivate(form, "TimAnalyze3d_Tick", form.TimAnalyze3d, EventArgs.Empty)))
        End Using
        Dim lines() As String = System.IO.File.ReadAllLines(Path.Combine(folder, "AllClasses2d3d.csv"), sjis)
        ' The file holds one header line plus one row for each of the six classes.
        Assert.Equal(7, lines.Length)
        Dim header() As String = lines(0).Split(","c)
        Assert.Equal({"Class", "2D Count", "3D Count", "3D 表面積", "3D 体積", "3D %Volume", "Length3dの平均値", "Length3dの標準偏差"}, header.Take(8))
        Assert.Equal("フラクタル次元", header.Last())
        Dim row1() As String = lines(1).Split(","c)
        Assert.Equal({"Class1", "10", "3", "120.5", "40", "25", "4", "2"}, row1.Take(8))
        Assert.Equal("2.5", row1.Last())
        ' Class2 has no LabelAnalysis file, so its length mean and deviation are NaN.
        Assert.Equal({"Class2", "20", "1", "-1", "120", "75", "NaN", "NaN"}, lines(2).Split(","c).Take(8))
        Assert.Equal({"Class6", "60", "NaN", "NaN", "NaN", "NaN"}, lines(6).Split(","c).Take(6))
        ' Rows without data are padded with NaN to the header's full width.
        Assert.Equal(header.Length, lines(6).Split(","c).Length)
    End Sub

    <Fact>
    Public Sub BatchButtonOpensTheSampleChoiceOnce()
        Using form As New frmMain
            ' Clicking the batch button must open exactly one window, the sample choice.
            Assert.Equal({"連続一括実行選択"}, CloseDialogsWhile(form, Sub() Click(form.DoMultiAllButton)))
        End Using
    End Sub

End Class
