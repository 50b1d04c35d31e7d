' Runs a parameter search with a prediction model from a form. The start button's handler checks
' the form inputs and copies them as text into shared fields. It then starts a BackgroundWorker,
' whose DoWork handler parses those fields and calls _gaSearch.GetOptimumValues. Meanwhile the UI
' thread polls _gaSearch once per generation under DoEvents to fill the log and progress bar. When
' the worker ends, the completion handler can plot the target curve file against the returned
' predictions and open the result file. IsCancelled and the button caption are the shared state
' that ties these steps together, and the exit button can save the copied fields through
' _initialParameters.
Imports System.IO
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting
Imports MathNet.Numerics

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One button both starts and stops a search. A start click stays in this method until its
    ''' polling loop ends, so a stop click is handled by a second call to this method, made from
    ''' inside Application.DoEvents while the first call is still running.
    ''' </summary>
    Private Sub OnSearchButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles GaSearchStartButton.Click
        Try
            ' Finding the predictor executable under either Program Files folder is enough. If
            ' neither exists, the handler returns before it touches the caption or any control.
            If Not File.Exists("C:\Program Files\NeuralWare\NeuralWorks\Predict\predictcl.exe") AndAlso Not File.Exists("C:\Program Files (x86)\NeuralWare\NeuralWorks\Predict\predictcl.exe") Then
                MessageBox.Show("PREDICTがインストールされていません。実行を終了します。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Return
            End If
            ' The button caption is the only record of whether a search is running, so every early
            ' Return below, and the Catch at the end, must put it back to "探索開始" and re-enable
            ' the controls.
            If GaSearchStartButton.Text = "探索開始" Then
                GaSearchStartButton.Text = "探索中断"
                SetControlsEnabled(False)
                IsCancelled = False
            Else
                ' IsCancelled is set before anything else so that the polling loop of the earlier
                ' click, still on the stack under DoEvents, returns on its next pass.
                ' OnSearchCompleted later skips plotting and opening the file; the flag stays set
                ' until the next search starts.
                IsCancelled = True
                ' CancelAsync only sets CancellationPending, and RunOptimization never reads it,
                ' so the worker still returns only when GetOptimumValues returns.
                GASearchBackgroundWorker.CancelAsync()
                _gaSearch.SuspendingSearchProcess()
                MessageLabel.Text = "処理を中断しました｡"
                Application.DoEvents()
                ' The caption stays "探索中断" here; OnSearchCompleted puts it back when the worker
                ' actually finishes.
                Return
            End If
            ' TargetSettingMode holds "0" for a curve target and "1" for a value target.
            ' CharacteristicValueSettingMode is set only in value mode, so in curve mode it keeps its
            ' previous value.
            If CurveRadioButton.Checked Then
                TargetSettingMode = "0"
            Else
                TargetSettingMode = "1"
                If ValueRadioButtonValue.Checked Then
                    CharacteristicValueSettingMode = "0"
                ElseIf ValueRadioButtonMaxValue.Checked Then
                    CharacteristicValueSettingMode = "1"
                ElseIf ValueRadioButtonMinValue.Checked Then
                    CharacteristicValueSettingMode = "2"
                End If
            End If
            ' `And` evaluates both sides. An empty curve file path is rejected only in curve mode;
            ' in value mode whatever the box holds is still copied below.
            If CurveRadioButton.Checked And TargetDataFilePathTextBox.Text = "" Then
                MsgBox("特性曲線ファイルが指定されていません。", MsgBoxStyle.OkOnly)
                GaSearchStartButton.Text = "探索開始"
                SetControlsEnabled(True)
                Return
            End If
            ' This is copied in either mode, so SaveSettings later stores the box's text even for
            ' a value-target search.
            CharacteristicCurveFilePath = TargetDataFilePathTextBox.Text
            ' Target values are read only for the direct value setting; in the max or min modes
            ' CharacteristicValues keeps earlier contents.
            If ValueRadioButton.Checked And ValueRadioButtonValue.Checked Then
                If CharacteristicValue1TextBox.Text = "" Then
                    MsgBox("特性値が不正です。実数値を指定してください。", MsgBoxStyle.OkOnly)
                    GaSearchStartButton.Text = "探索開始"
                    SetControlsEnabled(True)
                    Return
                End If
                ' The value is kept as unparsed text. A non-numeric entry passes this check and
                ' only fails in RunOptimization's Single.Parse, which sets IsCancelled and shows
                ' the error message.
                CharacteristicValues(1) = CharacteristicValue1TextBox.Text
                ' Only an OutputVariableNumber of 2 requires the second target value and the
                ' fitness factors.
                If OutputVariableNumber = 2 Then
                    If CharacteristicValue2TextBox.Text = "" Then
                        MsgBox("特性値が不正です。実数値を指定してください。", MsgBoxStyle.OkOnly)
                        GaSearchStartButton.Text = "探索開始"
                        SetControlsEnabled(True)
                        Return
                    End If
                    CharacteristicValues(2) = CharacteristicValue2TextBox.Text
                End If
            End If
            If OutputVariableNumber = 2 Then
                ' The check fails only when all three boxes are empty. If any one is filled the
                ' search goes ahead, and RunOptimization turns each empty factor into 0.
                If MultiFitnessFactor1TextBox.Text = "" And MultiFitnessFactor2TextBox.Text = "" And MultiFitnessFactor3TextBox.Text = "" Then
                    MsgBox("適応度評価係数が不正です。実数値を指定してください。", MsgBoxStyle.OkOnly)
                    GaSearchStartButton.Text = "探索開始"
                    SetControlsEnabled(True)
                    Return
                End If
                MultiFitnessFactors(1) = MultiFitnessFactor1TextBox.Text
                MultiFitnessFactors(2) = MultiFitnessFactor2TextBox.Text
                MultiFitnessFactors(3) = MultiFitnessFactor3TextBox.Text
            End If
            If NormalizedEvaluationCheckBox.Checked Then
                NormalizedEvaluationFlag = "1"
            Else
                NormalizedEvaluationFlag = "0"
            End If
            If PredictModelFilePathTextBox.Text = "" Then
                MsgBox("PREDICTモデルファイルが指定されていません。", MsgBoxStyle.OkOnly)
                GaSearchStartButton.Text = "探索開始"
                SetControlsEnabled(True)
                Return
            End If
            PredictModelFilePath = PredictModelFilePathTextBox.Text
            ' The block for variable k runs when the count is at least k. With a count of 3, rows
            ' 1 to 3 are refreshed and rows 4 to 10 keep their earlier text. A count above 10
            ' skips all range checks. Single.Parse throws on non-numeric text, and that lands in
            ' the Catch at the end.
            If _inputVariableCount <= 10 Then
                If _inputVariableCount >= 1 Then
                    ' Equal bounds pass: a minimum of 5 with a maximum of 5 is accepted, while 6
                    ' with 5 is rejected.
                    If Single.Parse(Variable1MinimumTextBox.Text) <= Single.Parse(Variable1MaximumTextBox.Text) Then
                        ' Column 1 holds the minimum, column 2 the maximum and column 3 the
                        ' division count. This handler never writes row 0 or column 0.
                        _variableRanges(1, 1) = Variable1MinimumTextBox.Text
                        _variableRanges(1, 2) = Variable1MaximumTextBox.Text
                        ' The division text is copied without any check; RunOptimization parses
                        ' it, or uses 0 if it is empty.
                        _variableRanges(1, 3) = Division1TextBox.Text
                    Else
                        MsgBox("上下限値の大小関係が不正です。入力値を確認してください。", MsgBoxStyle.OkOnly)
                        GaSearchStartButton.Text = "探索開始"
                        SetControlsEnabled(True)
                        Return
                    End If
                End If
                If _inputVariableCount >= 2 Then
                    If Single.Parse(Variable2MinimumTextBox.Text) <= Single.Parse(Variable2MaximumTextBox.Text) Then
                        _variableRanges(2, 1) = Variable2MinimumTextBox.Text
                        _variableRanges(2, 2) = Variable2MaximumTextBox.Text
                        _variableRanges(2, 3) = Division2TextBox.Text
                    Else
                        MsgBox("上下限値の大小関係が不正です。入力値を確認してください。", MsgBoxStyle.OkOnly)
                        GaSearchStartButton.Text = "探索開始"
                        SetControlsEnabled(True)
                        Return
                    End If
                End If
                If _inputVariableCount >= 3 Then
                    If Single.Parse(Variable3MinimumTextBox.Text) <= Single.Parse(Variable3MaximumTextBox.Text) Then
                        _variableRanges(3, 1) = Variable3MinimumTextBox.Text
                        _variableRanges(3, 2) = Variable3MaximumTextBox.Text
                        _variableRanges(3, 3) = Division3TextBox.Text
                    Else
                        MsgBox("上下限値の大小関係が不正です。入力値を確認してください。", MsgBoxStyle.OkOnly)
                        GaSearchStartButton.Text = "探索開始"
                        SetControlsEnabled(True)
                        Return
                    End If
                End If
                If _inputVariableCount >= 4 Then
                    If Single.Parse(Variable4MinimumTextBox.Text) <= Single.Parse(Variable4MaximumTextBox.Text) Then
                        _variableRanges(4, 1) = Variable4MinimumTextBox.Text
                        _variableRanges(4, 2) = Variable4MaximumTextBox.Text
                        _variableRanges(4, 3) = Division4TextBox.Text
                    Else
                        MsgBox("上下限値の大小関係が不正です。入力値を確認してください。", MsgBoxStyle.OkOnly)
                        GaSearchStartButton.Text = "探索開始"
                        SetControlsEnabled(True)
                        Return
                    End If
                End If
                If _inputVariableCount >= 5 Then
                    If Single.Parse(Variable5MinimumTextBox.Text) <= Single.Parse(Variable5MaximumTextBox.Text) Then
                        _variableRanges(5, 1) = Variable5MinimumTextBox.Text
                        _variableRanges(5, 2) = Variable5MaximumTextBox.Text
                        _variableRanges(5, 3) = Division5TextBox.Text
                    Else
                        MsgBox("上下限値の大小関係が不正です。入力値を確認してください。", MsgBoxStyle.OkOnly)
                        GaSearchStartButton.Text = "探索開始"
                        SetControlsEnabled(True)
                        Return
                    End If
                End If
                If _inputVariableCount >= 6 Then
                    If Single.Parse(Variable6MinimumTextBox.Text) <= Single.Parse(Variable6MaximumTextBox.Text) Then
                        _variableRanges(6, 1) = Variable6MinimumTextBox.Text
                        _variableRanges(6, 2) = Variable6MaximumTextBox.Text
                        _variableRanges(6, 3) = Division6TextBox.Text
                    Else
                        MsgBox("上下限値の大小関係が不正です。入力値を確認してください。", MsgBoxStyle.OkOnly)
                        GaSearchStartButton.Text = "探索開始"
                        SetControlsEnabled(True)
                        Return
                    End If
                End If
                If _inputVariableCount >= 7 Then
                    If Single.Parse(Variable7MinimumTextBox.Text) <= Single.Parse(Variable7MaximumTextBox.Text) Then
                        _variableRanges(7, 1) = Variable7MinimumTextBox.Text
                        _variableRanges(7, 2) = Variable7MaximumTextBox.Text
                        _variableRanges(7, 3) = Division7TextBox.Text
                    Else
                        MsgBox("上下限値の大小関係が不正です。入力値を確認してください。", MsgBoxStyle.OkOnly)
                        GaSearchStartButton.Text = "探索開始"
                        SetControlsEnabled(True)
                        Return
                    End If
                End If
                If _inputVariableCount >= 8 Then
                    If Single.Parse(Variable8MinimumTextBox.Text) <= Single.Parse(Variable8MaximumTextBox.Text) Then
                        _variableRanges(8, 1) = Variable8MinimumTextBox.Text
                        _variableRanges(8, 2) = Variable8MaximumTextBox.Text
                        _variableRanges(8, 3) = Division8TextBox.Text
                    Else
                        MsgBox("上下限値の大小関係が不正です。入力値を確認してください。", MsgBoxStyle.OkOnly)
                        GaSearchStartButton.Text = "探索開始"
                        SetControlsEnabled(True)
                        Return
                    End If
                End If
                If _inputVariableCount >= 9 Then
                    If Single.Parse(Variable9MinimumTextBox.Text) <= Single.Parse(Variable9MaximumTextBox.Text) Then
                        _variableRanges(9, 1) = Variable9MinimumTextBox.Text
                        _variableRanges(9, 2) = Variable9MaximumTextBox.Text
                        _variableRanges(9, 3) = Division9TextBox.Text
                    Else
                        MsgBox("上下限値の大小関係が不正です。入力値を確認してください。", MsgBoxStyle.OkOnly)
                        GaSearchStartButton.Text = "探索開始"
                        SetControlsEnabled(True)
                        Return
                    End If
                End If
                If _inputVariableCount = 10 Then
                    If Single.Parse(Variable10MinimumTextBox.Text) <= Single.Parse(Variable10MaximumTextBox.Text) Then
                        _variableRanges(10, 1) = Variable10MinimumTextBox.Text
                        _variableRanges(10, 2) = Variable10MaximumTextBox.Text
                        _variableRanges(10, 3) = Division10TextBox.Text
                    Else
                        MsgBox("上下限値の大小関係が不正です。入力値を確認してください。", MsgBoxStyle.OkOnly)
                        GaSearchStartButton.Text = "探索開始"
                        SetControlsEnabled(True)
                        Return
                    End If
                End If
            End If
            ' Integer.Parse throws on text such as "10.5" or an empty box. The Catch then shows
            ' the exception and re-enables the controls, because the worker has not started yet.
            If Integer.Parse(PopulationSizeTextBox.Text) <= 0 Then
                MsgBox("母集団サイズが不正です。正の整数値を入力してください。", MsgBoxStyle.OkOnly)
                GaSearchStartButton.Text = "探索開始"
                SetControlsEnabled(True)
                Return
            End If
            ' PopulationSize and MaxGenerationNumber are held as text. The worker and the polling
            ' loop parse them back with CInt.
            PopulationSize = CStr(Integer.Parse(PopulationSizeTextBox.Text))
            If Integer.Parse(MaxGenerationTextBox.Text) <= 0 Then
                MsgBox("最大世代数が不正です。正の整数値を入力してください。", MsgBoxStyle.OkOnly)
                GaSearchStartButton.Text = "探索開始"
                SetControlsEnabled(True)
                Return
            End If
            MaxGenerationNumber = CStr(Integer.Parse(MaxGenerationTextBox.Text))
            ' Both ends are excluded: 0 and 1.0 are rejected and 0.8 is accepted. The same rule
            ' applies to the mutation rate below.
            If Single.Parse(CrossOverRateTextBox.Text) > 0F And Single.Parse(CrossOverRateTextBox.Text) < 1.0F Then
                CrossoverRate = CStr(Single.Parse(CrossOverRateTextBox.Text))
            Else
                MsgBox("交叉率が不正です。正の1.0未満の値を入力してください。", MsgBoxStyle.OkOnly)
                GaSearchStartButton.Text = "探索開始"
                SetControlsEnabled(True)
                Return
            End If
            If Single.Parse(MutationRateTextBox.Text) > 0F And Single.Parse(MutationRateTextBox.Text) < 1.0F Then
                GasMutationRate = CStr(Single.Parse(MutationRateTextBox.Text))
            Else
                MsgBox("突然変異率が不正です。正の1.0未満の値を入力してください。", MsgBoxStyle.OkOnly)
                GaSearchStartButton.Text = "探索開始"
                SetControlsEnabled(True)
                Return
            End If
            ' The combo box's text is what gets checked and stored, so a typed value counts as
            ' much as a picked one.
            If NumberOfTopRatingCasesComboBox.Text = "" Then
                MsgBox("出力数を指定してください。", MsgBoxStyle.OkOnly)
                GaSearchStartButton.Text = "探索開始"
                SetControlsEnabled(True)
                Return
            End If
            ' Equal counts pass. With a population of 10, a request for 10 top cases is accepted
            ' and 11 is rejected.
            If Integer.Parse(NumberOfTopRatingCasesComboBox.Text) > Integer.Parse(PopulationSizeTextBox.Text) Then
                MsgBox("母集団サイズは最適パラメータの出力数よりも大きい値を指定してください。", MsgBoxStyle.OkOnly)
                GaSearchStartButton.Text = "探索開始"
                SetControlsEnabled(True)
                Return
            End If
            GasTopCasesText = NumberOfTopRatingCasesComboBox.Text
            If GasAutoOpenResultFileCheckBox.Checked Then
                AutoOpenResultFileFlag = "1"
            Else
                AutoOpenResultFileFlag = "0"
            End If
            ' The chart is emptied before the run, so a stopped or failed search leaves it blank.
            ' It stays hidden for value targets, because only curve mode plots anything.
            CharacteristicCurveChart.Titles.Clear()
            CharacteristicCurveChart.Series.Clear()
            If TargetSettingMode = "0" Then
                CharacteristicCurveChart.Show()
            Else
                CharacteristicCurveChart.Hide()
            End If
            GASearchLog.Text = ""
            GASearchStartProgressBar.Visible = True
            GASearchStartProgressBar.Minimum = 0
            GASearchStartProgressBar.Maximum = 100
            GASearchStartProgressBar.Value = 0
            ' The bar starts at 5 so that the generations fill 5 to 95 and the end of the loop
            ' sets 100.
            GASearchStartProgressBar.Value = 5
            MessageLabel.Text = ""
            ' OpenResultFile does nothing while GasResultFilePath is empty, so clearing it here
            ' keeps the path from an earlier run from being opened.
            GasResultFilePath = ""
            GASearchBackgroundWorker.WorkerReportsProgress = True
            GASearchBackgroundWorker.WorkerSupportsCancellation = True
            ' From here on the search runs on the worker thread. Every input it needs was copied
            ' into fields above, because RunOptimization reads no control text.
            GASearchBackgroundWorker.RunWorkerAsync()
            Dim generation As Integer = 1
            Dim maxGeneration As Integer = CInt(MaxGenerationNumber)
            ' The loop advances only when GetSearchProcessInformation returns 0 for the current
            ' generation, so each generation adds exactly one log line, in order. It ends after
            ' maxGeneration reports or when IsCancelled is seen.
            While generation <= maxGeneration
                If IsCancelled Then
                    Return
                End If
                Dim info As String = ""
                If _gaSearch.GetSearchProcessInformation(generation, info) = 0 Then
                    If GASearchLog.Text = "" Then
                        GASearchLog.Text = info
                    Else
                        GASearchLog.Text = GASearchLog.Text & Environment.NewLine & info
                    End If
                    ' 90 / maxGeneration is a Double division. With 30 generations, generation 15
                    ' gives 90/30*15+5 = 50 and generation 30 gives 95. With 7 generations,
                    ' generation 1 gives 17.857, which CInt rounds to 18.
                    GASearchStartProgressBar.Value = CInt(90 / maxGeneration * generation + 5)
                    ' The caret is moved to the end of the text so that ScrollToCaret keeps the
                    ' newest generation's line in view.
                    GASearchLog.SelectionStart = Len(GASearchLog.Text)
                    Application.DoEvents()
                    GASearchLog.ScrollToCaret()
                    generation += 1
                Else
                    ' The window goes on handling its messages, such as a stop click or the
                    ' worker's completion, while the next generation is not yet reported.
                    Application.DoEvents()
                End If
            End While
            GASearchStartProgressBar.Value = 100
            ' This line is reached only after every generation has been reported. A stop click or
            ' a worker error returns from inside the loop without this message.
            MessageLabel.Text = "探索処理が終了しました。"
            Application.DoEvents()
        Catch ex As Exception
            ' ex.ToString() shows the exception type and stack trace, not just the message.
            MessageBox.Show(ex.ToString())
            ' A running search puts the button back when it completes.
            If Not GASearchBackgroundWorker.IsBusy Then
                GaSearchStartButton.Text = "探索開始"
                SetControlsEnabled(True)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It turns the text fields filled by the start click into Single
    ''' and Integer arguments and makes one blocking call to GetOptimumValues. Any failure is
    ''' reported only by setting IsCancelled, which both the polling loop and OnSearchCompleted
    ''' read.
    ''' </summary>
    Private Sub RunOptimization(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles GASearchBackgroundWorker.DoWork
        Try
            ' Indexes 1 to 3 match MultiFitnessFactors; index 0 stays 0.
            Dim factors(3) As Single
            For i As Integer = 1 To 3
                If MultiFitnessFactors(i) <> "" Then
                    factors(i) = Single.Parse(MultiFitnessFactors(i))
                Else
                    factors(i) = 0.0F
                End If
            Next
            Dim results() As String = Nothing
            ' ranges(10, 3) holds indexes 0 to 10 by 0 to 3, which matches the layout of
            ' _variableRanges. Each empty text cell becomes 0, so rows for unused variables reach
            ' the search as zeros.
            Dim ranges(10, 3) As Single
            For row As Integer = 0 To 10
                For col As Integer = 0 To 3
                    If _variableRanges(row, col) <> "" Then
                        ranges(row, col) = Single.Parse(_variableRanges(row, col))
                    Else
                        ranges(row, col) = 0.0F
                    End If
                Next
            Next
            ' Indexes 1 and 2 match CharacteristicValues; an empty target becomes 0.
            Dim targetValues(2) As Single
            For i As Integer = 1 To 2
                If CharacteristicValues(i) <> "" Then
                    targetValues(i) = Single.Parse(CharacteristicValues(i))
                Else
                    targetValues(i) = 0.0F
                End If
            Next
            ' A nonzero return is treated as failure. Setting IsCancelled makes the polling loop
            ' return and makes OnSearchCompleted skip plotting and opening the file.
            If _gaSearch.GetOptimumValues(TargetSettingMode, CharacteristicCurveFilePath, CharacteristicValueSettingMode, targetValues, factors, NormalizedEvaluationFlag, PredictModelFilePath, _inputVariableCount, OutputVariableNumber, ranges, CInt(PopulationSize), CInt(MaxGenerationNumber), Single.Parse(CrossoverRate), Single.Parse(GasMutationRate), CInt(GasTopCasesText), GasResultFilePath, results) <> 0 Then
                IsCancelled = True
                MessageBox.Show("探索処理でエラーが発生しました。入力条件を確認してください。")
            ElseIf CDbl(TargetSettingMode) = 0 Then
                e.Result = results
            End If
        Catch ex As Exception
            ' A Single.Parse or CInt failure on any copied field ends up here with the same
            ' generic message as a nonzero return.
            IsCancelled = True
            MessageBox.Show("探索処理でエラーが発生しました。入力条件を確認してください。")
        End Try
    End Sub

    ''' <summary>
    ''' Draws the target curve as a single line series on the first chart area. If the two arrays
    ''' differ in length, nothing is drawn and the existing series are left in place.
    ''' </summary>
    Private Sub PlotTargetCurve(ByVal xValues() As Single, ByVal yValues() As Single, ByVal xTitle As String, ByVal yTitle As String)
        If xValues.Length = yValues.Length Then
            CharacteristicCurveChart.Series.Clear()
            CharacteristicCurveChart.ChartAreas(0).AxisX.Title = xTitle
            CharacteristicCurveChart.ChartAreas(0).AxisY.Title = yTitle
            Dim seriesName As String = "目標値"
            CharacteristicCurveChart.Series.Add(seriesName)
            CharacteristicCurveChart.Series(seriesName).ChartType = SeriesChartType.Line
            CharacteristicCurveChart.Series(seriesName).MarkerStyle = MarkerStyle.Circle
            For i As Integer = 0 To xValues.Length - 1
                Dim point As New DataPoint(xValues(i), yValues(i))
                CharacteristicCurveChart.Series(seriesName).Points.Add(point)
            Next
        End If
    End Sub

    Private Sub PlotTargetCurveWithSecondaryAxis(ByVal xValues() As Single, ByVal y1Values() As Single, ByVal y2Values() As Single, ByVal xTitle As String, ByVal y1Title As String, ByVal y2Title As String)
        ' Drawing goes ahead only when all three arrays have the same length. Otherwise the method
        ' returns without clearing the chart.
        If Not (xValues.Length <> y1Values.Length Or xValues.Length <> y2Values.Length) Then
            CharacteristicCurveChart.Series.Clear()
            CharacteristicCurveChart.ChartAreas(0).AxisX.Title = xTitle
            CharacteristicCurveChart.ChartAreas(0).AxisY.Title = y1Title
            CharacteristicCurveChart.ChartAreas(0).AxisY2.Title = y2Title
            ' The second axis keeps its title but shows no tick labels.
            CharacteristicCurveChart.ChartAreas(0).AxisY2.LabelStyle.Enabled = False
            Dim i As Integer
            Dim series1Name As String = y1Title & "目標値"
            CharacteristicCurveChart.Series.Add(series1Name)
            CharacteristicCurveChart.Series(series1Name).ChartType = SeriesChartType.Line
            CharacteristicCurveChart.Series(series1Name).MarkerStyle = MarkerStyle.Circle
            Dim series2Name As String
            For i = 0 To xValues.Length - 1
                Dim point1 As New DataPoint(xValues(i), y1Values(i))
                CharacteristicCurveChart.Series(series1Name).Points.Add(point1)
            Next
            series2Name = y2Title & "目標値"
            CharacteristicCurveChart.Series.Add(series2Name)
            CharacteristicCurveChart.Series(series2Name).ChartType = SeriesChartType.Line
            CharacteristicCurveChart.Series(series2Name).MarkerStyle = MarkerStyle.Circle
            ' The second series is scaled on AxisY2, so two outputs of very different magnitude
            ' can share one plot.
            CharacteristicCurveChart.Series(series2Name).YAxisType = AxisType.Secondary
            For i = 0 To xValues.Length - 1
                Dim point2 As New DataPoint(xValues(i), y2Values(i))
                CharacteristicCurveChart.Series(series2Name).Points.Add(point2)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rereads the curve file named in the text box as Shift_JIS. The first line gives the axis
    ''' titles and each later line gives x and one or two target values. The targets are plotted
    ''' first, then the predictions are overlaid, with predictions(i) taken as the result for data
    ''' row i.
    ''' </summary>
    Private Sub PlotPredictionResults(ByVal predictions() As String)
        Dim columnCount As Integer
        CharacteristicCurveChart.Series.Clear()
        Dim fields() As String
        Dim lineCount As Integer = 0
        Dim xValues() As Single = Nothing
        Dim y1Values() As Single = Nothing
        Dim y2Values() As Single = Nothing
        Dim xTitle As String = ""
        Dim y1Title As String = ""
        Dim y2Title As String = ""
        Dim reader As New StreamReader(TargetDataFilePathTextBox.Text, System.Text.Encoding.GetEncoding("Shift_JIS"))
        Try
            While reader.Peek() >= 0
                fields = Split(reader.ReadLine(), ",")
                If lineCount = 0 Then
                    ' UBound returns the last index, so columnCount is one less than the number of
                    ' columns: two columns give 1 and three give 2. Four or more columns are
                    ' rejected.
                    columnCount = UBound(fields, 1)
                    If columnCount > 2 Then
                        MessageBox.Show("特性曲線ファイル内容が不正です。ヘッダを含むデータファイルを指定してください。")
                        ' The Finally block still runs on this Return, so the reader is closed.
                        Return
                    End If
                    xTitle = fields(0)
                    ' A header with a single column makes fields(1) throw, and the Catch below
                    ' returns without any message.
                    y1Title = fields(1)
                    If columnCount = 2 Then
                        y2Title = fields(2)
                    End If
                Else
                    ' The arrays grow by one element per data row. lineCount 1, the first data
                    ' row, fills index 0.
                    ReDim Preserve xValues(lineCount - 1)
                    ReDim Preserve y1Values(lineCount - 1)
                    If columnCount = 2 Then
                        ReDim Preserve y2Values(lineCount - 1)
                    End If
                    ' Double.Parse uses the current culture's number format, so the file's decimal
                    ' separator must match it.
                    xValues(lineCount - 1) = CSng(Double.Parse(fields(0)))
                    y1Values(lineCount - 1) = CSng(Double.Parse(fields(1)))
                    If columnCount = 2 Then
                        y2Values(lineCount - 1) = CSng(Double.Parse(fields(2)))
                    End If
                End If
                lineCount += 1
            End While
            ' A file with only a header draws no target series. xValues then stays Nothing, so the
            ' overlay below throws and the plotting-failure message appears.
            If lineCount > 1 Then
                If columnCount = 1 Then
                    PlotTargetCurve(xValues, y1Values, xTitle, y1Title)
                Else
                    PlotTargetCurveWithSecondaryAxis(xValues, y1Values, y2Values, xTitle, y1Title, y2Title)
                End If
            End If
        Catch ex As Exception
            ' A read or parse error in the file ends the method quietly: no predictions are
            ' plotted and no message is shown.
            Return
        Finally
            reader.Close()
        End Try
        Try
            ' columnCount 1 means one output. The only other value that reaches here is 2, because
            ' 0 and values above 2 have already left the method.
            If columnCount = 1 Then
                Dim seriesName As String = "予測値"
                CharacteristicCurveChart.Series.Add(seriesName)
                CharacteristicCurveChart.Series(seriesName).ChartType = SeriesChartType.Line
                CharacteristicCurveChart.Series(seriesName).MarkerStyle = MarkerStyle.Diamond
                For i As Integer = 0 To xValues.Length - 1
                    ' The prediction text becomes the point's y value through Visual Basic's
                    ' implicit conversion. A non-numeric entry, or fewer predictions than data
                    ' rows, throws and is reported below.
                    Dim point As New DataPoint(xValues(i), predictions(i))
                    CharacteristicCurveChart.Series(seriesName).Points.Add(point)
                Next
            Else
                Dim series1Name As String = y1Title & "予測値"
                CharacteristicCurveChart.Series.Add(series1Name)
                CharacteristicCurveChart.Series(series1Name).ChartType = SeriesChartType.Line
                CharacteristicCurveChart.Series(series1Name).MarkerStyle = MarkerStyle.Diamond
                Dim series2Name As String = y2Title & "予測値"
                CharacteristicCurveChart.Series.Add(series2Name)
                CharacteristicCurveChart.Series(series2Name).ChartType = SeriesChartType.Line
                CharacteristicCurveChart.Series(series2Name).MarkerStyle = MarkerStyle.Diamond
                CharacteristicCurveChart.Series(series2Name).YAxisType = AxisType.Secondary
                For i As Integer = 0 To xValues.Length - 1
                    ' In two-output mode each prediction holds two comma-separated numbers,
                    ' matched to the first and second series in that order.
                    fields = Split(predictions(i), ",")
                    Dim point1 As New DataPoint(xValues(i), Single.Parse(fields(0)))
                    CharacteristicCurveChart.Series(series1Name).Points.Add(point1)
                    Dim point2 As New DataPoint(xValues(i), Single.Parse(fields(1)))
                    CharacteristicCurveChart.Series(series2Name).Points.Add(point2)
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("PREDICT予測結果のプロットに失敗しました。")
        End Try
    End Sub

    Private Sub ConfirmSaveOnExit(ByVal sender As Object, ByVal e As EventArgs) Handles GaSearchEndButton.Click
        ' AndAlso makes SaveSettings run only after Yes. If saving fails the form stays open;
        ' answering No closes it without saving.
        If MessageBox.Show("画面上の設定を保存しますか？", "初期設定ファイルへの保存", MessageBoxButtons.YesNo) = DialogResult.Yes AndAlso Not SaveSettings() Then
            MessageBox.Show("設定を保存できませんでした。設定値を確認してください。")
            Return
        End If
        Close()
    End Sub

    ''' <summary>
    ''' Pushes the values copied by the last start click, not the controls' current text, into
    ''' _initialParameters. It returns False if any setter throws, and setters that ran before the
    ''' failure keep their changes.
    ''' </summary>
    Private Function SaveSettings() As Boolean
        Dim result As Boolean
        Try
            _initialParameters.SetTargetSettingMode(TargetSettingMode)
            _initialParameters.SetInitialCharacteristicCurveFilePath(CharacteristicCurveFilePath)
            _initialParameters.SetInitialCharacteristicValueSettingMode(CharacteristicValueSettingMode)
            _initialParameters.SetInitialCharacteristicValue(CharacteristicValues)
            _initialParameters.SetInitialMultiFitnessEvaluationFactors(MultiFitnessFactors)
            _initialParameters.SetInitialNormalizedEvaluationFlag(NormalizedEvaluationFlag)
            _initialParameters.SetInitialPredictModelFilePath(PredictModelFilePath)
            _initialParameters.SetInitialPredictModelInputVariableNumber(CStr(_inputVariableCount))
            _initialParameters.SetInitialPredictModelOutputVariableNumber(CStr(OutputVariableNumber))
            ' The whole 2D array is handed over, including rows that the last search did not
            ' refresh.
            _initialParameters.SetInitialVariableRanges(_variableRanges)
            _initialParameters.SetInitialPopulationSize(PopulationSize)
            _initialParameters.SetInitialMaxGenerationNumber(MaxGenerationNumber)
            _initialParameters.SetInitialCrossoverRate(CrossoverRate)
            _initialParameters.SetInitialMutationRate(GasMutationRate)
            _initialParameters.SetInitialNumberOfTopRatingCases(GasTopCasesText)
            _initialParameters.SetInitialAutoOpenResultFileFlag(AutoOpenResultFileFlag)
            result = True
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Private Sub OpenResultFile()
        If GasResultFilePath <> "" Then
            ' The document path opens in its associated application. A failure only shows the
            ' message and leaves the form as it is.
            Try
                AppHelpers.OpenWithAssociatedApplication(GasResultFilePath)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This runs on the UI thread after DoWork ends, whether it succeeded, failed or was cancelled.
    ''' IsCancelled is left as it is, so that a polling loop still waiting under DoEvents sees it.
    ''' </summary>
    Private Sub OnSearchCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles GASearchBackgroundWorker.RunWorkerCompleted
        ' IsCancelled is true after a stop click or after either failure path in RunOptimization,
        ' so a failed search neither plots nor opens the result file.
        If Not IsCancelled Then
            If TargetSettingMode = "0" Then
                ' Curve mode is the only case in which RunOptimization sets e.Result.
                PlotPredictionResults(CType(e.Result, String()))
            End If
            If AutoOpenResultFileFlag = "1" Then
                OpenResultFile()
            End If
        End If
        ' Putting the caption back here is what ends the running state, whether the search
        ' finished or was stopped, so the next click starts a new search.
        GaSearchStartButton.Text = "探索開始"
        SetControlsEnabled(True)
        GASearchStartProgressBar.Value = 0
        ' Hiding the bar after setting it to 0 means the next run starts from an empty bar, which
        ' the start click then raises to 5.
        GASearchStartProgressBar.Visible = False
    End Sub

End Class
