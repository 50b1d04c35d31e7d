''' <summary>The program's code that calls the outside libraries' stand-ins: the input image viewer, clsIni, IsFileAlreadyOpen.</summary>
Public Class StubCallersTests

    <Fact>
    Public Sub InputFolderImageIsShownWithItsSize()
        ' A fresh folder holding one 40 x 30 bitmap, so the image list has exactly one entry whose
        ' size the form must report.
        Dim folder As String = NewTempFolder()
        Using bmp As New Drawing.Bitmap(40, 30)
            bmp.Save(Path.Combine(folder, "slice001.bmp"), Drawing.Imaging.ImageFormat.Bmp)
        End Using
        Using form As New frmMain
            ' Load handling runs without showing a window, and before the folder box is set and
            ' the list is reloaded.
            CallPrivate(form, "OnLoad", EventArgs.Empty)
            form.InputFolderBox.Text = folder
            CallPrivate(form, "ReloadImageList")
            ' Both accessors of the input viewer must give the bitmap's size; the size label and
            ' the batch preprocessed width box are filled from the same 40 x 30.
            Assert.Equal(40, form.IscIn.getImageWidth)
            Assert.Equal(30, form.IscIn.getImageHeight())
            Assert.Equal("Width: 40  Height: 30", form.LblImageSize.Text)
            Assert.Equal("40", form.TxtAllPreprocessedWidth.Text)
        End Using
    End Sub

    <Fact>
    Public Sub IniValuesWrittenAreReadBack()
        ' The ini file lives in a new temp folder, so no value read back can come from an earlier
        ' run.
        Dim ini As New clsIni(Path.Combine(NewTempFolder(), "test.ini"))
        ini.WriteString("設定", "フォルダ", "/data/試料1")
        ini.WriteInteger("設定", "枚数", -12)
        ini.WriteBool("表示", "有効", True)
        ini.WriteSingle("表示", "倍率", 2.5F)
        ' The same key is written a second time; only the later value must be read back.
        ini.WriteString("設定", "フォルダ", "/data/試料2")
        Assert.Equal("/data/試料2", ini.ReadString("設定", "フォルダ", ""))
        Assert.Equal(-12, ini.ReadInteger("設定", "枚数", 0))
        Assert.True(ini.ReadBool("表示", "有効", False))
        Assert.Equal(2.5F, ini.ReadSingle("表示", "倍率", 0))
        ' A key that was never written returns the given default.
        Assert.Equal("既定", ini.ReadString("表示", "なし", "既定"))
        ' Values come back without keys, in first-write order: the rewritten key keeps its place
        ' ahead of the integer.
        Assert.Equal({"/data/試料2", "-12"}, ini.ReadSectionValues("設定"))
        ' The Single 2.5F is stored as the text "2.5".
        Assert.Equal("2.5", ini.ReadSectionDictionaries("表示")("倍率"))
        ' A value holding "=" comes back whole.
        ini.WriteString("表示", "式", "x=1")
        ' True is stored as "1", and the new key is appended after the keys already in the
        ' section.
        Assert.Equal({"1", "2.5", "x=1"}, ini.ReadSectionValues("表示"))
        Assert.Equal("x=1", ini.ReadSectionDictionaries("表示")("式"))
        ' A section longer than 256 characters comes back whole.
        For i As Integer = 1 To 8
            ' Eight keys of 40 characters each make the section far longer than 256 characters.
            ini.WriteString("長い", "項目" & i, New String("x"c, 40))
        Next
        Assert.Equal(New String("x"c, 40), ini.ReadSectionDictionaries("長い")("項目8"))
    End Sub

    <Fact>
    Public Sub FileHeldOpenIsReportedAsOpen()
        Dim file As String = Path.Combine(NewTempFolder(), "statistics.csv")
        IO.File.WriteAllText(file, "a,b")
        Using form As New frmMain
            ' A file nobody holds is not reported as open.
            Assert.False(form.IsFileAlreadyOpen(file))
            Using writer As New FileStream(file, FileMode.Open, FileAccess.Write, FileShare.None)
                ' FileShare.None makes any other open of the file fail while the writer holds it.
                Assert.True(form.IsFileAlreadyOpen(file))
            End Using
            ' Once the stream is disposed, the file is reported free again.
            Assert.False(form.IsFileAlreadyOpen(file))
        End Using
    End Sub

End Class
