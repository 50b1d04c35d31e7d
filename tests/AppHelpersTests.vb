''' <summary>Samples (frmSampleAdd), the working-file and image helpers, the licence gate at start and the splash.</summary>
Public Class AppHelpersTests

    ''' <summary>Closes each message box of this thread as a user would and keeps its text; between boxes runs onIdle.</summary>
    Private Class MessageBoxCloser
        Implements IDisposable
        Public ReadOnly Texts As New List(Of String)
        ''' <summary>
        ''' Tick is raised on the thread whose message loop runs the timer, so it keeps firing while
        ''' a modal message box or dialog is pumping messages, and the closer can act while the code
        ''' under test is blocked waiting for the user.
        ''' </summary>
        Private ReadOnly _timer As New Timer With {.Interval = 100}

        Sub New(Optional onIdle As Action = Nothing)
            AddHandler _timer.Tick,
                Sub()
                    ' The message box form is found by its runtime type name because it is not a
                    ' public type; requiring InvokeRequired to be False keeps to forms of this
                    ' thread, so reading and closing happen on their own thread.
                    Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso Not f.InvokeRequired)
                    If box IsNot Nothing Then
                        ' The text is read from the box's non-public field "msgbox_text" by
                        ' reflection, so the test depends on that field name.
                        Texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)))
                        box.Close()
                    ElseIf onIdle IsNot Nothing Then
                        ' onIdle runs only on ticks with no message box open, so a test's next
                        ' dialog step never runs while a message is still waiting to be dismissed.
                        onIdle()
                    End If
                End Sub
            ' Started in the constructor so that boxes are closed from the first moment of the
            ' Using block.
            _timer.Start()
        End Sub

        Sub Dispose() Implements IDisposable.Dispose
            ' Disposing the timer stops its ticks, so closing boxes and onIdle both end with the
            ' Using block.
            _timer.Dispose()
        End Sub
    End Class

    <Fact>
    Sub NewSampleMakesFoldersAndCopiesSettingsWhenAsked()
        ' A "t" followed by ten hex characters gives a half-width name that is unlikely to clash
        ' with an existing sample; the copied sample reuses it with a "c" added.
        Dim plain As String = "t" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Dim copied As String = plain & "c"
        ' The program's main form is the default instance, which createNewSample saves from.
        Dim main As frmMain = Global.mipha.My.MyProject.Forms.frmMain
        ' Runs the main form's protected OnLoad directly, as showing the form would, before its
        ' buttons are clicked.
        CallPrivate(main, "OnLoad", EventArgs.Empty)
        ' Each step types a name into frmSampleAdd and clicks one of its buttons.
        Dim steps As New Queue(Of Tuple(Of String, Boolean))
        ' busy stops onIdle from starting a second step before the posted one has run; the posted
        ' delegate clears it once its click returns.
        Dim busy As Boolean = False
        Dim onIdle As Action =
            Sub()
                ' The dialog is looked up on every idle tick, so a queued step waits until
                ' frmSampleAdd is open.
                Dim add = Application.OpenForms.OfType(Of frmSampleAdd)().FirstOrDefault()
                If add Is Nothing OrElse busy OrElse steps.Count = 0 Then Return
                busy = True
                Dim s = steps.Dequeue()
                ' BeginInvoke posts the typing and the click to the dialog's message queue, so
                ' they run after the tick handler returns rather than nested inside it.
                add.BeginInvoke(New MethodInvoker(
                    Sub()
                        add.SampleNameTextBox.Text = s.Item1
                        ' True clicks NewButton, which creates the sample and copies the current
                        ' settings; False clicks NewNoCopyButton.
                        Click(If(s.Item2, add.NewButton, add.NewNoCopyButton))
                        busy = False
                    End Sub))
            End Sub
        Try
            Using boxes As New MessageBoxCloser(onIdle)
                ' A full-width name is refused, then コピーせずに作成.
                steps.Enqueue(Tuple.Create("試料１", False))
                ' Both names are queued before the click because the dialog is expected to take
                ' them in one showing: the full-width name is refused with a message box, and the
                ' second name then creates the sample.
                steps.Enqueue(Tuple.Create(plain, False))
                Click(main.BtnNewSample)
                ' A sample created without copying is expected to have no settings file.
                Assert.False(File.Exists(AppHelpers.GetSampleDirectory(plain) & "\MIPHA_settings.config"))
                ' 作成: copies the current sample's settings into the new one.
                steps.Enqueue(Tuple.Create(copied, True))
                Click(main.BtnNewSample)
                ' Across both showings of the dialog, only the full-width refusal is expected to
                ' raise a message box.
                Assert.Equal({"半角英数字を入力して下さい。"}, boxes.Texts)
            End Using

            ' The sample created last is expected to become the one selected in the main form.
            Assert.Equal(copied, main.CboSampleName.Text)
            ' The refused name must leave no folder behind.
            Assert.False(Directory.Exists(AppHelpers.sPath & "\試料１"))
            ' Both samples, copied or not, are expected to get all four working folders.
            For Each name In {copied, plain}
                Assert.True(Directory.Exists(AppHelpers.GetPreprocessFolder(name)))
                Assert.True(Directory.Exists(AppHelpers.GetAnalyzeFolder(name)))
                Assert.True(Directory.Exists(AppHelpers.GetAnalyzeCsvFolder(name)))
                Assert.True(Directory.Exists(AppHelpers.GetSampleOutputDirectory(name)))
            Next
            Dim settings As clsSettings
            Using reader As New StreamReader(AppHelpers.GetSampleDirectory(copied) & "\MIPHA_settings.config")
                ' The file is read back with XmlSerializer for clsSettings, so it must be that
                ' type's XML form.
                settings = CType(New Xml.Serialization.XmlSerializer(GetType(clsSettings)).Deserialize(reader), clsSettings)
            End Using
            ' The copied settings are expected to point at the new sample's own folders, not at
            ' those of the sample they were copied from.
            Assert.Equal(AppHelpers.GetPreprocessFolder(copied), settings.PreprocessOutput)
            Assert.Equal(AppHelpers.GetAnalyzeFolder(copied), settings.TWSOutput)
            Assert.Equal(AppHelpers.GetAnalyzeCsvFolder(copied), settings.AnalyzeCsvOutputFolder)
        Finally
            ' Clears the default main-form instance so that later tests get a fresh one.
            Global.mipha.My.MyProject.Forms.frmMain = Nothing
            For Each name In {copied, plain}
                ' Removes both sample folders with their contents; this runs in Finally, so it
                ' also happens when an assertion fails.
                If Directory.Exists(AppHelpers.GetSampleDirectory(name)) Then Directory.Delete(AppHelpers.GetSampleDirectory(name), True)
            Next
        End Try
    End Sub

    <Fact>
    Sub DeleteFilesKeepsFilesNewerThanTheDateAndOtherPatterns()
        Dim folder As String = NewTempFolder()
        For Each name In {"old.csv", "new.csv", "keep.txt"}
            File.WriteAllText(Path.Combine(folder, name), "x")
        Next
        ' Only old.csv falls before the cutoff of one day ago; the other two files keep their
        ' current write time.
        File.SetLastWriteTime(Path.Combine(folder, "old.csv"), Now.AddDays(-2))
        AppHelpers.DeleteFiles(folder, "*.csv", Now.AddDays(-1))
        ' new.csv is newer than the cutoff and keep.txt does not match "*.csv", so only old.csv is
        ' expected to be gone.
        Assert.Equal({"keep.txt", "new.csv"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        ' With Date.MinValue as the cutoff, new.csv is expected to be deleted as well, as the
        ' final assertion shows, so this value means no age limit.
        AppHelpers.DeleteFiles(folder, "*.csv", Date.MinValue)
        ' A folder that does not exist is expected to pass without an exception; Nothing for a
        ' Date is Date.MinValue.
        AppHelpers.DeleteFiles(Path.Combine(folder, "missing"), "*.csv", Nothing)
        Assert.Equal({"keep.txt"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Sub FirstImageIsTheFirstImageFileByName()
        Dim folder As String = NewTempFolder()
        ' The files are written in reverse name order, so the expected b0001.tif shows that the
        ' result follows name order rather than creation order.
        For Each name In {"notes.txt", "b0002.tif", "b0001.tif"}
            File.WriteAllText(Path.Combine(folder, name), "x")
        Next
        Assert.Equal(Path.Combine(folder, "b0001.tif"), AppHelpers.FindFirstFile(folder, "*.*"))
        Dim empty As String = NewTempFolder()
        ' An empty folder is expected to give the folder and the pattern joined by a backslash,
        ' not an empty string.
        Assert.Equal(empty & "\*.*", AppHelpers.FindFirstFile(empty, "*.*"))
        Directory.Delete(folder, True)
        Directory.Delete(empty, True)
    End Sub

    <Fact>
    Sub LicenceGateRefusesEveryCodeAndEndsTheProgram()
        ' Drives frmSerial as a user would: OK with no code, OK with a code, then Cancel (Nothing).
        Dim steps As New Queue(Of String)({"", "ABCD-EFGH-IJKL-MNOP", Nothing})
        ' shown keeps the dialog that the steps drove, so it can be checked for disposal once
        ' startup has returned.
        Dim busy As Boolean = False, shown As frmSerial = Nothing
        Dim onIdle As Action =
            Sub()
                Dim serial = Application.OpenForms.OfType(Of frmSerial)().FirstOrDefault()
                If serial Is Nothing OrElse busy OrElse steps.Count = 0 Then Return
                shown = serial
                busy = True
                Dim code As String = steps.Dequeue()
                serial.BeginInvoke(New MethodInvoker(
                    Sub()
                        If code Is Nothing Then
                            Click(serial.CancelButton)
                        Else
                            serial.SerialTextBox.Text = code
                            Click(serial.OkButton)
                        End If
                        busy = False
                    End Sub))
            End Sub
        Dim started As Object
        Using boxes As New MessageBoxCloser(onIdle)
            ' OnInitialize is called with an empty command line; the Boolean it returns says
            ' whether startup goes on.
            started = CallPrivate(New Global.mipha.My.MyApplication(), "OnInitialize", New Collections.ObjectModel.ReadOnlyCollection(Of String)(New List(Of String)))
            ' An empty code and a wrong code each give one message, and Cancel gives none.
            Assert.Equal({"シリアルコードを入力してください。", "シリアルコードが正しくありません。入力したシリアルコードを確認してください。"}, boxes.Texts)
        End Using
        ' False means startup stops before the main form.
        Assert.False(CBool(started))
        ' After the refused codes, the stored registry value is expected to stay empty.
        Assert.Equal("", AppHelpers.Read("Software\melrilin\reg"))
        ' disposed at once, not left to the finalizer after its owner is gone
        Assert.True(shown.IsDisposed)
    End Sub

    <Fact>
    Sub AnExceptionThatEscapesAHandlerIsShownAndTheProgramGoesOn()
        ' True is the starting value of ExitApplication; the handler is expected to change it.
        Dim e As New ApplicationServices.UnhandledExceptionEventArgs(True, New FormatException("入力文字列の形式が正しくありません。"))
        Using boxes As New MessageBoxCloser()
            CallPrivate(New Global.mipha.My.MyApplication(), "OnUnhandledException", e)
            ' The box is expected to show the exception's own message.
            Assert.Equal({"入力文字列の形式が正しくありません。"}, boxes.Texts)
        End Using
        ' The program is expected to keep running after showing the message.
        Assert.False(e.ExitApplication)
    End Sub

    <Fact>
    Sub SplashShowsVersionAndLicencePeriod()
        Dim v As Version = GetType(SplashScreen1).Assembly.GetName().Version
        AppHelpers.availablePeriod = "2099/12/31"
        Using splash As New SplashScreen1()
            CallPrivate(splash, "OnLoad", EventArgs.Empty)
            ' The label is expected to show only the major, minor and build parts of the assembly
            ' version.
            Assert.Equal("バージョン " & v.Major & "." & v.Minor & "." & v.Build, splash.VersionLabel.Text)
            Assert.EndsWith("使用可能期間：2099/12/31", splash.UseDayLabel.Text)
        End Using
        ' Restores the empty period so later tests do not see the fixed date.
        AppHelpers.availablePeriod = ""
    End Sub

End Class
