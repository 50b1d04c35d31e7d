''' <summary>
''' Jobs 14-18: prediction model, characteristic prediction and GA inverse analysis (behind the PREDICT presence check, on
''' the stand-ins), external programs, links. PREDICT counts as installed when the file the check looks for exists: under
''' Mono that path is a file of that literal name in the current folder, which each test makes and deletes with touch and rm
''' (Mono's own file calls take the backslashes for folders). Documents and
''' addresses go to a recording xdg-open put first on PATH. The model: y1 = a + b t, y2 = a b - t on a 3 x 3 x 4 grid.
''' Needs MONO_IOMAP=all on Linux.
''' </summary>
Public Class PredictExternalJobsTests
    Implements IDisposable

    ''' <summary>
    ''' touch and rm get this path in single quotes, so the whole string, spaces and backslashes
    ''' included, is one file name in the current folder set just before.
    ''' </summary>
    Private Const PredictExe As String = "C:\Program Files\NeuralWare\NeuralWorks\Predict\predictcl.exe"
    ''' <summary>
    ''' Each test gets a new instance and so its own folder, which Dispose deletes with everything
    ''' in it.
    ''' </summary>
    Private ReadOnly _data As String = NewTempFolder()
    ''' <summary>
    ''' The fake xdg-open appends one line here per call, so the line count is the number of
    ''' openings.
    ''' </summary>
    Private ReadOnly _opened As String = Path.Combine(_data, "opened.txt")
    ''' <summary>
    ''' Kept so Dispose can put PATH back after the constructor prepends the data folder.
    ''' </summary>
    Private ReadOnly _path As String = Environment.GetEnvironmentVariable("PATH")

    Sub New()
        Environment.CurrentDirectory = AppHelpers.AppDirectory
        Process.Start("touch", "'" & PredictExe & "'").WaitForExit()
        Dim opener As String = Path.Combine(_data, "xdg-open")
        ' The script echoes all of its arguments as one line, so a path with spaces is still one
        ' entry.
        File.WriteAllText(opener, "#!/bin/sh" & vbLf & "echo ""$*"" >> '" & _opened & "'" & vbLf)
        Process.Start("chmod", "+x " & opener).WaitForExit()
        ' The data folder goes first, so this xdg-open is found before any system one.
        Environment.SetEnvironmentVariable("PATH", _data & ":" & _path)
        ' 3 × 3 × 4 gives 36 rows; for a = 2, b = 1, t = 3 the row is "2,1,3,5,-1" (y1 = 2 + 1·3,
        ' y2 = 2·1 − 3).
        Dim rows = From a In {1, 2, 3} From b In {0.5, 1, 1.5} From t In {0, 1, 2, 3} Select String.Join(",", a, b, t, a + b * t, a * b - t)
        File.WriteAllLines(Path.Combine(_data, "chara.csv"), {"a,b,t,y1,y2"}.Concat(rows))
        ' The same rows under an extra first line "NPR,3,2", the line a created model is checked
        ' to begin with.
        File.WriteAllLines(Path.Combine(_data, "model.npr"), {"NPR,3,2", "a,b,t,y1,y2"}.Concat(rows))
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        ' -f keeps this from failing when a test has already removed the file.
        Process.Start("rm", "-f '" & PredictExe & "'").WaitForExit()
        File.Delete(Path.Combine(AppHelpers.AppDirectory, "InitialParameters.txt"))
        Environment.SetEnvironmentVariable("PATH", _path)
        Directory.Delete(_data, True)
    End Sub

    ''' <summary>A new frmMain with its Load work done: shown on the screen, or loaded without a window.</summary>
    Private Shared Function NewForm(Optional shown As Boolean = False) As frmMain
        Dim f As New frmMain()
        ' Show raises Load; otherwise MainForm_Load is called through CallPrivate with the form as
        ' sender, and no window appears.
        If shown Then f.Show() Else CallPrivate(f, "MainForm_Load", f, EventArgs.Empty)
        Return f
    End Function

    ''' <summary>
    ''' Depth-first: each child comes just before its own descendants.
    ''' </summary>
    Private Shared Function Descendants(c As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each k As Control In c.Controls
            all.Add(k) : all.AddRange(Descendants(k))
        Next
        Return all
    End Function

    ''' <summary>Runs action answering each file dialog with the next of files and each message box with the next button of answers
    ''' (else its first); returns the messages.</summary>
    Private Shared Function Answering(main As Form, action As Action, Optional files As String() = Nothing, Optional answers As String() = Nothing) As List(Of String)
        ' handled holds every form already looked at; the timer fires every 100 ms while a dialog
        ' stays open, and Add returning False stops a second answer.
        Dim texts As New List(Of String), queue As New Queue(Of String)(If(files, New String() {})), handled As New HashSet(Of Form)
        Dim replies As New Queue(Of String)(If(answers, New String() {}))
        ' The Tick handler runs on this thread's message loop, which a modal dialog opened inside
        ' action keeps pumping, so dialogs are answered while action is blocked.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f Is main OrElse Not handled.Add(f) Then Continue For
                                       Dim controls As List(Of Control) = Descendants(f), button As Button
                                       If f.GetType().Name = "MessageBoxForm" Then
                                           ' The message text is the first private String field of
                                           ' the box whose name contains "text".
                                           texts.Add(f.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).First(Function(x) x.FieldType Is GetType(String) AndAlso x.Name.Contains("text")).GetValue(f))
                                           ' With answers {"Yes", "No"} the first box gets Yes,
                                           ' the second No, and any later one its first button,
                                           ' because "" matches no button text.
                                           Dim answer As String = If(replies.Count > 0, replies.Dequeue(), "")
                                           button = If(controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = answer), controls.OfType(Of Button)().First())
                                       ElseIf queue.Count > 0 Then
                                           ' The file name goes into the one plain ComboBox whose
                                           ' style is DropDown; the exact type check excludes
                                           ' derived combo boxes, and the folder or filter lists
                                           ' do not match.
                                           controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = queue.Dequeue()
                                           button = controls.OfType(Of Button)().First(Function(b) b.Text = "Open")
                                       Else
                                           ' Any other form is left unanswered but stays in
                                           ' handled, so it is not looked at again.
                                           Continue For
                                       End If
                                       ' BeginInvoke queues the click, so it runs after this Tick
                                       ' handler has finished going through the open forms.
                                       f.BeginInvoke(New Action(AddressOf button.PerformClick))
                                   Next
                               End Sub
            t.Start()
            ' action runs synchronously; leaving the Using disposes the timer, so dialogs opened
            ' after action returns get no answer.
            action()
        End Using
        Return texts
    End Function

    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        ' Returns quietly after 30 seconds, leaving the next assertion to fail on the state it
        ' finds.
        Dim until As Date = Now.AddSeconds(30)
        Do Until condition() OrElse Now > until
            ' DoEvents lets timers, queued invokes and paints run while the test thread waits.
            Application.DoEvents() : Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>What the system opener was given, once count openings have arrived.</summary>
    Private Function Opened(count As Integer) As String()
        ' After a timeout it returns whatever lines exist, so the assertion shows what did arrive.
        WaitFor(Function() File.Exists(_opened) AndAlso File.ReadAllLines(_opened).Length >= count)
        Return If(File.Exists(_opened), File.ReadAllLines(_opened), New String() {})
    End Function

    Private Function ModelForm() As frmMain
        Dim f As frmMain = NewForm()
        f.CpModelRadioButton.Checked = True
        ' The file dialog is answered with chara.csv, the 36-row grid.
        Answering(f, Sub() Click(f.OrganizationCharacteristicsDataFileSelectButton), {Path.Combine(_data, "chara.csv")})
        f.PredictionModelNameTextBox.Text = "model1" : f.NumberOfTargetVariablesComboBox.Text = "2" : f.MaximumHiddenNodesTextBox.Text = "10"
        f.HiddenWeightDecayTextBox.Text = "0.001" : f.OutputWeightDecayTextBox.Text = "0.001" : f.HiddenNoiseTextBox.Text = "0.1" : f.OutputNoiseTextBox.Text = "0.1"
        Return f
    End Function

    ''' <summary>frmMain with model.npr and the curve of a = 2, b = 1 picked and the GA parameters filled.</summary>
    Private Function SearchForm(generations As String, Optional shown As Boolean = False) As frmMain
        Dim curve As String = Path.Combine(_data, "curve.csv")
        ' The target curve for a = 2, b = 1: at t = 3, y1 = 2 + 3 = 5 and y2 = 2 − 3 = −1.
        File.WriteAllLines(curve, {"t,y1,y2", "0,2,2", "1,3,1", "2,4,0", "3,5,-1"})
        Dim f As frmMain = NewForm(shown)
        ' Both dialogs open in this order, so the queue hands model.npr to the first and the curve
        ' file to the second.
        Answering(f, Sub()
                         Click(f.PredictModelFileSelectionButton)
                         f.CurveRadioButton.Checked = True
                         Click(f.TargetDataFileSelectionButton)
                     End Sub, {Path.Combine(_data, "model.npr"), curve})
        f.PopulationSizeTextBox.Text = "30" : f.MaxGenerationTextBox.Text = generations : f.CrossOverRateTextBox.Text = "0.8" : f.MutationRateTextBox.Text = "0.1"
        f.NumberOfTopRatingCasesComboBox.Text = "3" : f.MultiFitnessFactor1TextBox.Text = "1" : f.GasAutoOpenResultFileCheckBox.Checked = True
        ' two divisions of each range: the search runs on the grid a = 1, 2, 3 by b = 0.5, 1, 1.5, which holds the answer
        f.Division1TextBox.Text = "2" : f.Division2TextBox.Text = "2"
        Return f
    End Function

    ''' <summary>Clicks 探索開始 with the program's message loop context, so the worker's completion comes back to this thread.</summary>
    Private Shared Sub Search(f As frmMain)
        Dim context As System.Threading.SynchronizationContext = System.Threading.SynchronizationContext.Current
        ' The previous context is saved first and put back in the Finally, so later code sees what
        ' it had before.
        System.Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Try
            ' A search still polling after a minute is stopped, so a broken one fails instead of hanging.
            Using t As New Timer With {.Interval = 60000}
                AddHandler t.Tick, Sub() If f.GaSearchStartButton.Text = "探索中断" Then Click(f.GaSearchStartButton)
                t.Start()
                Click(f.GaSearchStartButton)
                ' The button returns to 探索開始 once the search ends, whether it finished, was
                ' stopped or failed.
                WaitFor(Function() f.GaSearchStartButton.Text = "探索開始")
            End Using
        Finally
            System.Threading.SynchronizationContext.SetSynchronizationContext(context)
        End Try
    End Sub

    <Fact>
    Public Sub ModelCreationShowsTheReportOfTheModelMadeFromThePickedDataAndOpensIt()
        Using f As frmMain = ModelForm()
            Click(f.ExecutionButton)
            Assert.StartsWith("NPR,3,2", File.ReadAllText(Path.Combine(_data, "model1.npr")))
            Dim report As String = Path.Combine(_data, "model1_report.txt")
            ' Each Shift_JIS line of the report is ended with NewLine and joined, and the result
            ' must equal the shown text exactly.
            Assert.Equal(String.Concat(File.ReadAllLines(report, System.Text.Encoding.GetEncoding("Shift_JIS")).Select(Function(l) l & Environment.NewLine)), f.ResultOutputTextBox.Text)
            ' 36 件 is the row count of chara.csv.
            Assert.Contains("(36 件)", f.ResultOutputTextBox.Text) : Assert.Contains("目的変数 y2", f.ResultOutputTextBox.Text)
            Click(f.ResultOutPutButton)
            Assert.Equal({report}, Opened(1))
        End Using
    End Sub

    <Fact>
    Public Sub PredictionWritesTheCharacteristicsOfEachRowAndOpensTheFile()
        Dim org As String = Path.Combine(_data, "org.csv")
        ' Rows 1 and 3 lie on the grid and have exact answers; the middle row is off it, and only
        ' its presence is counted.
        File.WriteAllLines(org, {"a,b,t", "2,1,2", "1.5,0.75,1", "3,1.5,3"})
        Using f As frmMain = NewForm()
            f.CpRadioButton.Checked = True : f.AutoOpenResultFileCheckBox.Checked = True
            Answering(f, Sub()
                             Click(f.PredictionModelFileSelectButton)
                             Click(f.OrganizationDataFileSelectButton)
                         End Sub, {Path.Combine(_data, "model.npr"), org})
            Click(f.ExecutionButton)
            Dim output As String = Path.Combine(_data, "org_predict.csv")
            Assert.Equal("以下のファイルが作成されました。" & Environment.NewLine & output, f.ResultOutputTextBox.Text)
            Dim lines As String() = File.ReadAllLines(output)
            Assert.Equal(4, lines.Length)
            ' For 3, 1.5, 3: y1 = 3 + 1.5·3 = 7.5 and y2 = 3·1.5 − 3 = 1.5.
            Assert.Equal({"a,b,t,y1,y2", "2,1,2,4,0", "3,1.5,3,7.5,1.5"}, {lines(0), lines(1), lines(3)})
            Assert.Equal({output}, Opened(1))
        End Using
    End Sub

    <Fact>
    Public Sub CurveSearchFindsTheParametersOfTheTargetPlotsOpensAndKeepsItsSettings()
        Using f As frmMain = SearchForm("30", True)
            ' the model's training ranges of a and b are offered; t is the curve's axis; the target curve is plotted
            Assert.Equal({"1", "3", "0.5", "1.5"}, {f.Variable1MinimumTextBox.Text, f.Variable1MaximumTextBox.Text, f.Variable2MinimumTextBox.Text, f.Variable2MaximumTextBox.Text})
            Assert.False(f.Variable3MinimumTextBox.Enabled)
            Assert.Equal(2, f.CharacteristicCurveChart.Series.Count)
            ' the search completes after its log is shown, and the chart is drawn with the predicted curves
            Dim linesAtEnd As Integer = -1, paintedSeries As Integer = -1
            ' The log length is taken when the button returns to 探索開始; one line per generation
            ' gives 30.
            AddHandler f.GaSearchStartButton.TextChanged, Sub() If f.GaSearchStartButton.Text = "探索開始" Then linesAtEnd = f.GASearchLog.Lines.Length
            AddHandler f.CharacteristicCurveChart.Paint, Sub() paintedSeries = f.CharacteristicCurveChart.Series.Count
            ' The chart tab is selected so the chart can be painted and the Paint handler records
            ' the series count.
            f.TabMain.SelectedTab = f.TabInverseAnalysis
            Search(f)
            ' Two series before the search, four after: the predicted curves add two.
            WaitFor(Function() paintedSeries = 4)
            Assert.Equal(30, linesAtEnd)
            Assert.Equal("探索処理が終了しました。", f.MessageLabel.Text)
            Assert.Equal(4, paintedSeries)
            Dim result As String = Opened(1).Single()
            Dim best As String() = File.ReadAllLines(result)(1).Split(","c)
            ' The second line of the result file holds the best case; its fields 1 and 2 must be
            ' within 0.1 of a = 2 and b = 1.
            Assert.InRange(Double.Parse(best(1)), 1.9, 2.1) : Assert.InRange(Double.Parse(best(2)), 0.9, 1.1)
            Click(f.ResultFileOutputButton)
            ' The button opens the same result file again, so the opener has two identical lines.
            Assert.Equal({result, result}, Opened(2))
            ' the shown window also asks about the sample's settings when a sample is chosen: not saved
            Assert.Equal("画面上の設定を保存しますか？", Answering(f, Sub() Click(f.GaSearchEndButton), answers:={"Yes", "No"})(0))
            Assert.True(f.IsDisposed)
        End Using
        Using g As frmMain = NewForm()
            ' A new form starts with the settings saved by the Yes answer: both paths, 30
            ' generations and b's upper limit of 1.5.
            Assert.Equal({Path.Combine(_data, "curve.csv"), Path.Combine(_data, "model.npr"), "30", "1.5"}, {g.TargetDataFilePathTextBox.Text, g.PredictModelFilePathTextBox.Text, g.MaxGenerationTextBox.Text, g.Variable2MaximumTextBox.Text})
            Assert.True(g.CurveRadioButton.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub SecondClickOfTheStartButtonStopsTheSearch()
        ' 5000 generations keep the search running long enough to be stopped.
        Using f As frmMain = SearchForm("5000")
            ' the user clicks again as soon as the first generation is shown
            Dim stopAtFirst As EventHandler = Sub() If f.GASearchLog.Text <> "" AndAlso f.MessageLabel.Text = "" Then Click(f.GaSearchStartButton)
            AddHandler f.GASearchLog.TextChanged, stopAtFirst
            Search(f)
            Assert.Equal("処理を中断しました｡", f.MessageLabel.Text)
            Assert.True(f.GAParameterGroupBox.Enabled)
            ' A stopped search opens no result file.
            Assert.False(File.Exists(_opened))
            ' a second search then runs through to its last generation
            RemoveHandler f.GASearchLog.TextChanged, stopAtFirst
            f.MaxGenerationTextBox.Text = "3"
            Search(f)
            ' Exactly 3 lines: the log of the stopped run does not carry over into this one.
            Assert.Equal(3, f.GASearchLog.Lines.Length)
            Assert.Equal("探索処理が終了しました。", f.MessageLabel.Text)
            Assert.Single(Opened(1))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutPredictNeitherModelCreationNorSearchRuns()
        ' No -f: the file made by the constructor must exist to be removed.
        Process.Start("rm", "'" & PredictExe & "'").WaitForExit()
        Using f As frmMain = ModelForm(), g As frmMain = SearchForm("30")
            ' Both forms were built with the file present, so the check happens when each run
            ' starts.
            Dim texts As List(Of String) = Answering(f, Sub() Click(f.ExecutionButton))
            texts.AddRange(Answering(g, Sub() Click(g.GaSearchStartButton)))
            Assert.Equal({"PREDICTがインストールされていません。実行を終了します。", "PREDICTがインストールされていません。実行を終了します。"}, texts)
            Assert.False(File.Exists(Path.Combine(_data, "model1.npr")))
            Assert.Equal("", g.GASearchLog.Text)
        End Using
    End Sub

    <Theory>
    <InlineData("OrganizationCharacteristicsDataFilePathTextBox", "none.csv", "指定した組織特性データファイルが存在しません。")>
    <InlineData("PredictionModelNameTextBox", "", "推定モデル名を入力してください。")>
    <InlineData("OutputNoiseTextBox", "0.1a", "入力された値が数値ではありません。 [雑音(カルマン)出力層]")>
    <InlineData("MaximumHiddenNodesTextBox", "0", "隠れ層構造-最大ノード数には1以上の整数を入力してください。")>
    <InlineData("PredictionModelNameTextBox", "a/b", "モデル名称が不正")>
    <InlineData("NumberOfTargetVariablesComboBox", "5", "出力数の設定エラー")>
    Public Sub ModelCreationRejectsAMistakeWithItsMessage(box As String, value As String, message As String)
        Using f As frmMain = ModelForm()
            ' Controls.Find searches nested containers, so a box inside tabs or group boxes is
            ' found by name.
            f.Controls.Find(box, True)(0).Text = value
            Dim texts As List(Of String) = Answering(f, Sub() Click(f.ExecutionButton))
            ' The message may come as a message box or in the result text, so either counts.
            Assert.Contains(message, texts.Concat({f.ResultOutputTextBox.Text}))
            Assert.False(File.Exists(Path.Combine(_data, "model1.npr")))
        End Using
    End Sub

    <Theory>
    <InlineData("OrganizationDataFilePathTextBox", "none.csv", "指定した組織データファイルが存在しません。")>
    <InlineData("PredictionModelFilePathTextBox", "none.npr", "指定したモデルファイルが存在しません。")>
    <InlineData("PredictionModelFilePathTextBox", "chara.csv", "推定モデルが不正")>
    <InlineData("OrganizationDataFilePathTextBox", "model.npr", "組織データが不正")>
    Public Sub PredictionRejectsAMissingOrWrongFileWithItsMessage(box As String, file As String, message As String)
        Using f As frmMain = NewForm()
            f.CpRadioButton.Checked = True
            ' Valid paths are typed in directly, with no dialog, then one of them is replaced by
            ' the wrong file.
            f.PredictionModelFilePathTextBox.Text = Path.Combine(_data, "model.npr") : f.OrganizationDataFilePathTextBox.Text = Path.Combine(_data, "chara.csv")
            f.Controls.Find(box, True)(0).Text = Path.Combine(_data, file)
            Dim texts As List(Of String) = Answering(f, Sub() Click(f.ExecutionButton))
            Assert.Contains(message, texts.Concat({f.ResultOutputTextBox.Text}))
            ' No *_predict.csv may be written when the input is rejected.
            Assert.Empty(Directory.GetFiles(_data, "*_predict.csv"))
        End Using
    End Sub

    <Theory>
    <InlineData("Variable2MinimumTextBox", "9", "上下限値の大小関係が不正です。入力値を確認してください。")>
    <InlineData("PopulationSizeTextBox", "0", "母集団サイズが不正です。正の整数値を入力してください。")>
    <InlineData("MaxGenerationTextBox", "0", "最大世代数が不正です。正の整数値を入力してください。")>
    <InlineData("CrossOverRateTextBox", "1", "交叉率が不正です。正の1.0未満の値を入力してください。")>
    <InlineData("MutationRateTextBox", "0", "突然変異率が不正です。正の1.0未満の値を入力してください。")>
    <InlineData("NumberOfTopRatingCasesComboBox", "31", "母集団サイズは最適パラメータの出力数よりも大きい値を指定してください。")>
    <InlineData("MultiFitnessFactor1TextBox", "", "適応度評価係数が不正です。実数値を指定してください。")>
    <InlineData("TargetDataFilePathTextBox", "", "特性曲線ファイルが指定されていません。")>
    <InlineData("PredictModelFilePathTextBox", "", "PREDICTモデルファイルが指定されていません。")>
    Public Sub SearchStartRejectsAMistakeWithItsMessage(box As String, value As String, message As String)
        Using f As frmMain = SearchForm("30")
            f.Controls.Find(box, True)(0).Text = value
            ' Exactly one message box, and the form stays ready: start label, parameters enabled
            ' and an empty log.
            Assert.Equal({message}, Answering(f, Sub() Click(f.GaSearchStartButton)))
            Assert.Equal("探索開始", f.GaSearchStartButton.Text)
            Assert.True(f.GAParameterGroupBox.Enabled)
            Assert.Equal("", f.GASearchLog.Text)
        End Using
    End Sub

    <Theory>
    <InlineData("Variable1MinimumTextBox", "1", "System.FormatException")>
    <InlineData("MultiFitnessFactor2TextBox", "0", "探索処理でエラーが発生しました。入力条件を確認してください。")>
    Public Sub TextInANumberBoxEndsTheSearchWithAMessageAndTheNextStartRuns(box As String, number As String, message As String)
        Using f As frmMain = SearchForm("3")
            ' The text passes the start checks; the search then fails, and the message must begin
            ' with the given text.
            f.Controls.Find(box, True)(0).Text = "x"
            Assert.StartsWith(message, Answering(f, Sub() Search(f)).Single())
            Assert.Equal("探索開始", f.GaSearchStartButton.Text)
            Assert.True(f.GAParameterGroupBox.Enabled)
            f.Controls.Find(box, True)(0).Text = number
            Search(f)
            ' With a number back in the box, the next start runs all 3 generations.
            Assert.Equal(3, f.GASearchLog.Lines.Length)
        End Using
    End Sub

    <Fact>
    Public Sub BatchSettingsCheckTheModelFileTheyNameForTheSearch()
        Using f As frmMain = SearchForm("30")
            f.TxtAllPredictModelFilePath.Text = Path.Combine(_data, "none.npr")
            Assert.Contains("指定したモデルファイルが存在しません。", Answering(f, Sub() Click(f.BtnDoAllSettings), answers:={"OK"}))
            ' A missing batch file leaves the search's model path unchanged.
            Assert.Equal(Path.Combine(_data, "model.npr"), f.PredictModelFilePathTextBox.Text)
        End Using
        Using g As frmMain = NewForm()
            g.TxtAllPredictModelFilePath.Text = Path.Combine(_data, "model.npr")
            Assert.Single(Answering(g, Sub() Click(g.BtnDoAllSettings), answers:={"OK"}))
            ' A valid file fills the search path and takes a's upper limit of 3 from the model.
            Assert.Equal({Path.Combine(_data, "model.npr"), "3"}, {g.PredictModelFilePathTextBox.Text, g.Variable1MaximumTextBox.Text})
        End Using
    End Sub

    <Fact>
    Public Sub ExcelAndInverseAnalysisProgramsStartWithTheirFileAndFijiStarts()
        ' a harmless stand-in as both programs: it writes "<its argument>_out"
        Dim program As String = Path.Combine(AppHelpers.AppDirectory, "filter", "median.exe")
        ' The program writes "<argument>_out", so each WaitFor watches for a sibling folder ending
        ' in _out.
        Dim excelData As String = Path.Combine(_data, "excel data"), inverseData As String = Path.Combine(_data, "inverse data")
        Directory.CreateDirectory(excelData) : Directory.CreateDirectory(inverseData)
        Using f As frmMain = NewForm()
            f.TxtExcelExe.Text = program : f.TxtExcelData.Text = excelData
            Dim texts As List(Of String) = Answering(f, Sub() Click(f.BtnExecExcel))
            WaitFor(Function() Directory.Exists(excelData & "_out"))
            f.TxtInverseAnalysisExe.Text = program : f.TxtExcelExe.Text = inverseData
            texts.AddRange(Answering(f, Sub() Click(f.BtnInverseAnalysis)))
            WaitFor(Function() Directory.Exists(inverseData & "_out"))
            Click(f.RunFijiButton2)
            ' No message box may appear for either program or for Fiji.
            Assert.Empty(texts)
            Assert.True(Directory.Exists(excelData & "_out")) : Assert.True(Directory.Exists(inverseData & "_out"))
        End Using
    End Sub

    <Fact>
    Public Sub LinksOpenInTheSystemBrowserAndDigitsInTheFormsOwn()
        Using f As frmMain = NewForm()
            f.TxtUri.Text = "localhost:5000"
            Click(f.BtnDigits)
            Click(f.BtnDigitsOnBrowser)
            Click(f.ToolStripMenuItemManual) : Click(f.ToolStripMenuItemBbs) : Click(f.CheckUpdateMenuItem)
            ' Five clicks, four openings: BtnDigits opens the address in the form's own view. The
            ' lines are sorted, so arrival order does not matter.
            Assert.Equal({"http://forum.example/board/", "http://localhost:5000", "http://manual.example/MIPHA_manual.pdf", "http://www.lab.example/3DAI/MIPHA/index.html"},
                         Opened(4).OrderBy(Function(l) l, StringComparer.Ordinal))
        End Using
    End Sub

End Class
