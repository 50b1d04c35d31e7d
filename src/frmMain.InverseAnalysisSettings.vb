' Fills the inverse-analysis form from stored initial parameters and handles the user's choice of
' a characteristic-curve CSV or a PREDICT model file. LoadInitialSettings copies each stored value
' into both a form field and its matching control, then sizes the parameter inputs through
' UpdateParameterInputs. The model-file handler later rewrites the same shared state
' (_inputVariableCount, _variableRanges, OutputVariableNumber) and calls UpdateParameterInputs
' again with the same count rule. The curve reader parses the CSV line by line and passes the
' arrays to one of two plotting routines, chosen by column count, while the range helpers work on
' ten fixed rows indexed from 1, with the textboxes mirroring _variableRanges.
Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting
Imports InverseAnalysis

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '遺伝的アルゴリズムによる同定解析(フォーム上の設定を初期値にセット)
    Private Sub LoadInitialSettings()

        ' Any exception raised while loading shows the full exception text, and controls set
        ' before the failure keep their new values while later ones stay at their defaults.
        Try
            'PREDICTライセンスを持っていない場合、PREDICTを用いた順解析ができない
            If Not File.Exists("C:\Program Files\NeuralWare\NeuralWorks\Predict\predictcl.exe") AndAlso
                Not File.Exists("C:\Program Files (x86)\NeuralWare\NeuralWorks\Predict\predictcl.exe") Then
                ' Both the 64-bit and 32-bit program folders are checked. Returning here leaves
                ' every control at its designer default and skips UpdateParameterInputs entirely.
                Return
            End If

            ' An empty stored mode falls back to "0", curve mode. Any other non-empty value, not
            ' only "1", selects value mode.
            If _initialParameters.GetTargetSettingMode <> "" Then
                TargetSettingMode = _initialParameters.GetTargetSettingMode
                If TargetSettingMode = "0" Then
                    CurveRadioButton.Checked = True
                Else
                    ValueRadioButton.Checked = True
                End If
            Else
                TargetSettingMode = "0"
                CurveRadioButton.Checked = True
            End If

            '目標特性評価　特性曲線ファイルパス
            If _initialParameters.GetInitialCharacteristicCurveFilePath <> "" Then
                CharacteristicCurveFilePath = _initialParameters.GetInitialCharacteristicCurveFilePath
                TargetDataFilePathTextBox.Text = CharacteristicCurveFilePath
            End If

            '目標特性値設定方法
            CharacteristicValueSettingMode = _initialParameters.GetInitialCharacteristicValueSettingMode
            ' Values other than "0", "1" and "2" check no radio button, yet
            ' CharacteristicValueSettingMode still keeps the unrecognised value.
            If CharacteristicValueSettingMode = "0" Then
                ValueRadioButtonValue.Checked = True
            ElseIf CharacteristicValueSettingMode = "1" Then
                ValueRadioButtonMaxValue.Checked = True
            ElseIf CharacteristicValueSettingMode = "2" Then
                ValueRadioButtonMinValue.Checked = True
            End If

            '目標特性値
            CharacteristicValues = _initialParameters.GetInitialCharacteristicValue
            ' Only elements 1 and 2 are shown and element 0 is ignored. A shorter array throws
            ' here and ends the load through the Catch.
            CharacteristicValue1TextBox.Text = CharacteristicValues(1)
            CharacteristicValue2TextBox.Text = CharacteristicValues(2)

            '多目的評価関数因子
            MultiFitnessFactors = _initialParameters.GetInitialMultiFitnessEvaluationFactors()
            ' The factors use the same 1-based layout, with elements 1 to 3 read.
            MultiFitnessFactor1TextBox.Text = MultiFitnessFactors(1)
            MultiFitnessFactor2TextBox.Text = MultiFitnessFactors(2)
            MultiFitnessFactor3TextBox.Text = MultiFitnessFactors(3)

            '正規化フラグ
            If _initialParameters.GetInitialNormalizedEvaluationFlag <> "" Then
                NormalizedEvaluationFlag = _initialParameters.GetInitialNormalizedEvaluationFlag
                ' Only "1" checks the box. An empty stored flag leaves both the field and the
                ' checkbox as they were.
                If NormalizedEvaluationFlag = "1" Then
                    NormalizedEvaluationCheckBox.Checked = True
                Else
                    NormalizedEvaluationCheckBox.Checked = False
                End If
            End If

            '予測モデル説明変数数
            If _initialParameters.GetInitialPredictModelInputVariableNumber <> "" Then
                ' A non-numeric stored count fails in the conversion and ends the load through the
                ' Catch. More than ten inputs cannot fit the ten range rows, so the group is
                ' disabled; it is never re-enabled here.
                _inputVariableCount = _initialParameters.GetInitialPredictModelInputVariableNumber
                If _inputVariableCount > 10 Then
                    SettingVariableGroupBox.Enabled = False
                End If
            End If

            '予測モデル目的変数数
            If _initialParameters.GetInitialPredictModelOutputVariableNumber <> "" Then
                ' Unlike the model-file handler, this branch leaves the Enabled state of the two
                ' characteristic-value textboxes unchanged.
                OutputVariableNumber = _initialParameters.GetInitialPredictModelOutputVariableNumber
                ' A single output variable disables multi-objective evaluation.
                If OutputVariableNumber = 1 Then
                    SettingTargetValueGroupBox.Enabled = True
                    MultiFitnessEvaluationModeGroupBox.Enabled = False
                Else
                    SettingTargetValueGroupBox.Enabled = True
                    MultiFitnessEvaluationModeGroupBox.Enabled = True
                End If
            End If

            '変数範囲
            _variableRanges = _initialParameters.GetInitialVariableRanges
            ' _variableRanges is read as (row, column), with rows 1 to 10 and columns 1, 2 and 3
            ' shown as minimum, maximum and division. All ten rows are written whatever the input
            ' count.
            Variable1MinimumTextBox.Text = _variableRanges(1, 1)
            Variable1MaximumTextBox.Text = _variableRanges(1, 2)
            Division1TextBox.Text = _variableRanges(1, 3)
            Variable2MinimumTextBox.Text = _variableRanges(2, 1)
            Variable2MaximumTextBox.Text = _variableRanges(2, 2)
            Division2TextBox.Text = _variableRanges(2, 3)
            Variable3MinimumTextBox.Text = _variableRanges(3, 1)
            Variable3MaximumTextBox.Text = _variableRanges(3, 2)
            Division3TextBox.Text = _variableRanges(3, 3)
            Variable4MinimumTextBox.Text = _variableRanges(4, 1)
            Variable4MaximumTextBox.Text = _variableRanges(4, 2)
            Division4TextBox.Text = _variableRanges(4, 3)
            Variable5MinimumTextBox.Text = _variableRanges(5, 1)
            Variable5MaximumTextBox.Text = _variableRanges(5, 2)
            Division5TextBox.Text = _variableRanges(5, 3)
            Variable6MinimumTextBox.Text = _variableRanges(6, 1)
            Variable6MaximumTextBox.Text = _variableRanges(6, 2)
            Division6TextBox.Text = _variableRanges(6, 3)
            Variable7MinimumTextBox.Text = _variableRanges(7, 1)
            Variable7MaximumTextBox.Text = _variableRanges(7, 2)
            Division7TextBox.Text = _variableRanges(7, 3)
            Variable8MinimumTextBox.Text = _variableRanges(8, 1)
            Variable8MaximumTextBox.Text = _variableRanges(8, 2)
            Division8TextBox.Text = _variableRanges(8, 3)
            Variable9MinimumTextBox.Text = _variableRanges(9, 1)
            Variable9MaximumTextBox.Text = _variableRanges(9, 2)
            Division9TextBox.Text = _variableRanges(9, 3)
            Variable10MinimumTextBox.Text = _variableRanges(10, 1)
            Variable10MaximumTextBox.Text = _variableRanges(10, 2)
            Division10TextBox.Text = _variableRanges(10, 3)

            'GAパラメータ
            If _initialParameters.GetInitialPopulationSize <> "" Then
                ' Each GA setting is applied only when its stored string is non-empty. An empty
                ' value keeps whatever the field and the textbox already hold.
                PopulationSize = _initialParameters.GetInitialPopulationSize
                PopulationSizeTextBox.Text = PopulationSize
            End If
            If _initialParameters.GetInitialMaxGenerationNumber <> "" Then
                MaxGenerationNumber = _initialParameters.GetInitialMaxGenerationNumber
                MaxGenerationTextBox.Text = MaxGenerationNumber
            End If
            If _initialParameters.GetInitialCrossoverRate <> "" Then
                CrossoverRate = _initialParameters.GetInitialCrossoverRate
                CrossOverRateTextBox.Text = CrossoverRate
            End If
            If _initialParameters.GetInitialMutationRate <> "" Then
                GasMutationRate = _initialParameters.GetInitialMutationRate
                MutationRateTextBox.Text = GasMutationRate
            End If
            If _initialParameters.GetInitialNumberOfTopRatingCases <> "" Then
                GasTopCasesText = _initialParameters.GetInitialNumberOfTopRatingCases
                ' The value is set as the combo box text, so a count that is not in the list still
                ' appears.
                NumberOfTopRatingCasesComboBox.Text = GasTopCasesText
            End If

            'PREDICTモデルファイルパス
            If _initialParameters.GetInitialPredictModelFilePath <> "" Then
                PredictModelFilePath = _initialParameters.GetInitialPredictModelFilePath
                PredictModelFilePathTextBox.Text = PredictModelFilePath
            End If

            'デフォルト結果ファイルの自動オープン
            If _initialParameters.GetInitialAutoOpenResultFileFlag <> "" Then
                AutoOpenResultFileFlag = _initialParameters.GetInitialAutoOpenResultFileFlag
                If AutoOpenResultFileFlag = "1" Then
                    ' Only "1" checks the box. No other value unchecks it here.
                    GasAutoOpenResultFileCheckBox.Checked = True
                End If
            End If

            'グラフクリア
            CharacteristicCurveChart.Series.Clear()
            ' Any curve plotted earlier is removed, along with the last status message, before the
            ' inputs are rebuilt.
            MessageLabel.Text = ""

            ' Curve mode passes one less than the input count, and value mode passes the full
            ' count. For example, with 5 inputs, curve mode gets 4 and value mode gets 5.
            If TargetSettingMode = "0" Then
                Call UpdateParameterInputs(_inputVariableCount - 1)
            Else
                Call UpdateParameterInputs(_inputVariableCount)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    '終了
    Private Sub OnExitClick(sender As Object, e As EventArgs) Handles ExitMenuItem.Click

        ' The form closes only when ConfirmExit returns True.
        If AppHelpers.ConfirmExit(False) Then
            Me.Close()
        End If

    End Sub

    '特性曲線ファイル選択
    Private Sub OnOpenCurveFileClick(sender As Object, e As EventArgs) Handles TargetDataFileSelectionButton.Click

        ' The dialog is disposed in Finally on every path, including a cancelled dialog or an
        ' exception.
        Dim ofd As New OpenFileDialog
        Try
            ofd.Filter = "特性曲線データファイル|*.csv"
            ' Browsing starts in the process's current working directory.
            ofd.InitialDirectory = Directory.GetCurrentDirectory()
            If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                TargetDataFilePathTextBox.Text = ofd.FileName
                ' Moving the caret to the end keeps the end of a long path visible in the box.
                TargetDataFilePathTextBox.SelectionStart = Me.TargetDataFilePathTextBox.Text.Length
                CharacteristicCurveChart.Show()
                ' ReadCurveFile takes its path from the textbox, so the textbox must be set before
                ' this call.
                Call ReadCurveFile()
            End If
        Catch ex As Exception
            ' ReadCurveFile opens its reader outside its own Try, so a file that cannot be opened
            ' lands here.
            MessageBox.Show("特性曲線ファイル内容が不正です。ヘッダを含むデータファイルを指定してください。")
        Finally
            ofd.Dispose()
        End Try

    End Sub

    '特性曲線ファイル内容表示
    Private Sub ReadCurveFile()

        Dim Line As String
        Dim strArray() As String
        Dim i As Integer = 0
        Dim x1() As Single = Nothing
        Dim y1() As Single = Nothing
        Dim y2() As Single = Nothing
        Dim x_name As String = ""
        Dim target_name As String = ""
        Dim extra_name As String = ""
        Dim Cols As Integer

        ' The file is decoded as Shift_JIS. Because the reader is created before the Try, an open
        ' failure propagates to the caller.
        Dim MyReader As New StreamReader(TargetDataFilePathTextBox.Text, System.Text.Encoding.GetEncoding("Shift_JIS"))
        Try
            Do While MyReader.Peek >= 0
                Line = MyReader.ReadLine
                strArray = Split(Line, ",")
                If i = 0 Then
                    ' UBound of the split header gives "a,b" → 1 and "a,b,c" → 2. A one-field
                    ' header gives 0, and strArray(1) then throws into the Catch.
                    Cols = UBound(strArray)
                    If Cols > 2 Then
                        MessageBox.Show("特性曲線ファイル内容が不正です。ヘッダを含むデータファイルを指定してください。")
                        ' This Return still runs Finally, so the reader is closed.
                        Return
                    Else
                        x_name = strArray(0)
                        target_name = strArray(1)
                        If Cols = 2 Then
                            extra_name = strArray(2)
                        End If
                    End If
                Else
                    ' For example, the file's third line (i = 2) grows the arrays to length 2 and
                    ' writes index 1. A data row with fewer fields than the header, or a blank
                    ' line, throws; extra fields are ignored.
                    ReDim Preserve x1(i - 1)
                    ReDim Preserve y1(i - 1)
                    If Cols = 2 Then ReDim Preserve y2(i - 1)
                    ' Double.Parse uses the current culture's number format. A non-numeric field
                    ' throws and stops the read, so nothing is plotted and the Catch shows why.
                    x1(i - 1) = CSng(Double.Parse(strArray(0)))
                    y1(i - 1) = CSng(Double.Parse(strArray(1)))
                    If Cols = 2 Then
                        y2(i - 1) = CSng(Double.Parse(strArray(2)))
                    End If
                End If
                i += 1
            Loop
            ' i counts the header plus the data rows, so a header-only file plots nothing and
            ' shows no message.
            If i > 1 Then
                ' A header with three fields sends the third column to the secondary-axis plot.
                If Cols = 1 Then
                    Call PlotTargetCurve(x1, y1, x_name, target_name)
                Else
                    Call PlotTargetCurveWithSecondaryAxis(x1, y1, y2, x_name, target_name, extra_name)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("特性曲線ファイル内容が不正です。ヘッダを含むデータファイルを指定してください。")
        Finally
            ' The reader is closed on every path, including the early Return and a parse failure.
            MyReader.Close()

        End Try

    End Sub

    'PREDICTモデルファイル選択
    Private Sub OnOpenModelFileClick(sender As Object, e As EventArgs) Handles PredictModelFileSelectionButton.Click

        ' The dialog is disposed in Finally on every path, including a cancelled dialog or an
        ' exception.
        Dim ofd As New OpenFileDialog
        Try
            ofd.Filter = "Predictモデルファイル|*.npr"
            ofd.InitialDirectory = Directory.GetCurrentDirectory()
            If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PredictModelFilePathTextBox.Text = ofd.FileName
                PredictModelFilePathTextBox.SelectionStart = Me.PredictModelFilePathTextBox.Text.Length
            Else
                ' Cancelling returns before any state changes.
                Return
            End If

            Dim predictModelFileRead As New PredictModelFileRead
            ' The bounds (10, 2) give indices 0 to 10 by 0 to 2. ApplyVariableRanges reads rows 1
            ' to 10 and columns 0 to 2.
            Dim range(10, 2) As String
            Dim readStatus As Integer = 0
            Dim inputCount As Integer
            Dim outputCount As Integer
            ' The comment below treats a return of 0 as a successful read. inputCount receives the
            ' input count, outputCount receives the output count, and range is filled as (row,
            ' column) with rows 1 to 10.
            readStatus = predictModelFileRead.GetTrainingDataVariableRanges(PredictModelFilePathTextBox.Text, inputCount, outputCount, range)

            'PREDICTモデルファイル記載の説明変数個数が10を越えるとき(変数制限にかかるとき)
            If inputCount > 10 Then
                ' In this branch readStatus is ignored, and the ranges, the model path field and
                ' the parameter inputs are all left as they were. Only the count and the group's
                ' Enabled state change.
                MsgBox("予測モデルの説明変数の数が上限の10を超えるため、学習を行った範囲で探索します。")
                _inputVariableCount = inputCount
                SettingVariableGroupBox.Enabled = False
            Else
                SettingVariableGroupBox.Enabled = True
                'PREDICTモデルファイルを読み込み、ファイル記載の変数数を取得出来たとき
                If readStatus = 0 Then
                    ' The overwrite prompt appears only when the new input count equals the
                    ' current one and a range box is filled; differing counts replace the ranges
                    ' silently. Answering No keeps the ranges, but the path and the count are
                    ' still updated below.
                    If inputCount = _inputVariableCount And HasVariableRanges() Then

                        If MessageBox.Show("説明変数が既に設定されています。読み込んだモデルファイルからの情報を上書きしますか？", "説明変数の設定確認", MessageBoxButtons.YesNo,
                                        MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then

                            Call ClearVariableRanges()
                            Call ApplyVariableRanges(range)

                        End If
                    Else
                        Call ApplyVariableRanges(range)
                    End If
                    ' The path field is updated only after a read that returns 0. Otherwise the
                    ' textbox shows the new file while PredictModelFilePath keeps the previous
                    ' one.
                    PredictModelFilePath = PredictModelFilePathTextBox.Text
                    _inputVariableCount = inputCount

                    If CurveRadioButton.Checked = True Then
                        ' This uses the same count rule as at start-up: curve mode passes
                        ' inputCount - 1 and value mode passes inputCount.
                        Call UpdateParameterInputs(_inputVariableCount - 1)
                    Else
                        Call UpdateParameterInputs(_inputVariableCount)
                    End If
                End If
            End If

            ' The output count is applied whatever the read returned, including when there are
            ' more than 10 inputs.
            OutputVariableNumber = outputCount

            ' Unlike LoadInitialSettings, this also sets the target textboxes: with one output
            ' only the first is editable.
            If OutputVariableNumber = 1 Then
                SettingTargetValueGroupBox.Enabled = True
                CharacteristicValue1TextBox.Enabled = True
                CharacteristicValue2TextBox.Enabled = False
                MultiFitnessEvaluationModeGroupBox.Enabled = False
            Else
                SettingTargetValueGroupBox.Enabled = True
                CharacteristicValue1TextBox.Enabled = True
                CharacteristicValue2TextBox.Enabled = True
                MultiFitnessEvaluationModeGroupBox.Enabled = True
            End If

        Catch ex As Exception
            ' Any failure, including one inside UpdateParameterInputs, shows this one message.
            ' Controls changed before the failure keep their new state.
            MessageBox.Show("PREDICTモデルファイルの内容が不正です。対象データを確認してください。")
        Finally
            ofd.Dispose()
        End Try

    End Sub

    'Function HasVariableRanges
    'Return　True:同定解析変数の上下限設定に一つでも条件が入力されている（同定解析変数の上下限設定を上書きするか確認を行う必要がある）
    'Return　False:同定解析変数の上下限設定に条件が一つも入力されていない（上書き確認を行う必要がない）
    '戻り値:同定解析変数の上下限設定が行なわれているかどうか
    Private Function HasVariableRanges() As Boolean

        ' Only the minimum and maximum boxes are checked, not the division boxes, and the first
        ' non-empty box returns True. Text made only of spaces counts as entered.
        If Variable1MinimumTextBox.Text <> "" Then
            Return True
        ElseIf Variable1MaximumTextBox.Text <> "" Then
            Return True
        ElseIf Variable2MinimumTextBox.Text <> "" Then
            Return True
        ElseIf Variable2MaximumTextBox.Text <> "" Then
            Return True
        ElseIf Variable3MinimumTextBox.Text <> "" Then
            Return True
        ElseIf Variable3MaximumTextBox.Text <> "" Then
            Return True
        ElseIf Variable4MinimumTextBox.Text <> "" Then
            Return True
        ElseIf Variable4MaximumTextBox.Text <> "" Then
            Return True
        ElseIf Variable5MinimumTextBox.Text <> "" Then
            Return True
        ElseIf Variable5MaximumTextBox.Text <> "" Then
            Return True
        ElseIf Variable6MinimumTextBox.Text <> "" Then
            Return True
        ElseIf Variable6MaximumTextBox.Text <> "" Then
            Return True
        ElseIf Variable7MinimumTextBox.Text <> "" Then
            Return True
        ElseIf Variable7MaximumTextBox.Text <> "" Then
            Return True
        ElseIf Variable8MinimumTextBox.Text <> "" Then
            Return True
        ElseIf Variable8MaximumTextBox.Text <> "" Then
            Return True
        ElseIf Variable9MinimumTextBox.Text <> "" Then
            Return True
        ElseIf Variable9MaximumTextBox.Text <> "" Then
            Return True
        ElseIf Variable10MinimumTextBox.Text <> "" Then
            Return True
        ElseIf Variable10MaximumTextBox.Text <> "" Then
            Return True
        Else
            Return False
        End If

    End Function

    '同定解析変数過去入力値クリア
    Private Sub ClearVariableRanges()

        ' Only the textboxes are cleared. _variableRanges and the division boxes are left as they
        ' are.
        Variable1MinimumTextBox.Text = ""
        Variable1MaximumTextBox.Text = ""
        Variable2MinimumTextBox.Text = ""
        Variable2MaximumTextBox.Text = ""
        Variable3MinimumTextBox.Text = ""
        Variable3MaximumTextBox.Text = ""
        Variable4MinimumTextBox.Text = ""
        Variable4MaximumTextBox.Text = ""
        Variable5MinimumTextBox.Text = ""
        Variable5MaximumTextBox.Text = ""
        Variable6MinimumTextBox.Text = ""
        Variable6MaximumTextBox.Text = ""
        Variable7MinimumTextBox.Text = ""
        Variable7MaximumTextBox.Text = ""
        Variable8MinimumTextBox.Text = ""
        Variable8MaximumTextBox.Text = ""
        Variable9MinimumTextBox.Text = ""
        Variable9MaximumTextBox.Text = ""
        Variable10MinimumTextBox.Text = ""
        Variable10MaximumTextBox.Text = ""

    End Sub

    '同定解析変数上下限　PREDICTデータ内容表示
    Private Sub ApplyVariableRanges(ByVal val(,) As String)

        ' Column 0 of each row is copied into _variableRanges without being displayed. Columns 1
        ' and 2 go to both the array and the textboxes, while column 3 and the division boxes are
        ' untouched.
        Dim i As Integer

        ' All ten rows are copied whatever the input count, so rows past it receive whatever the
        ' reader left in them.
        For i = 1 To 10
            _variableRanges(i, 0) = val(i, 0)
        Next

        _variableRanges(1, 1) = val(1, 1)
        _variableRanges(1, 2) = val(1, 2)
        Variable1MinimumTextBox.Text = val(1, 1)
        Variable1MaximumTextBox.Text = val(1, 2)
        _variableRanges(2, 1) = val(2, 1)
        _variableRanges(2, 2) = val(2, 2)
        Variable2MinimumTextBox.Text = val(2, 1)
        Variable2MaximumTextBox.Text = val(2, 2)
        _variableRanges(3, 1) = val(3, 1)
        _variableRanges(3, 2) = val(3, 2)
        Variable3MinimumTextBox.Text = val(3, 1)
        Variable3MaximumTextBox.Text = val(3, 2)
        _variableRanges(4, 1) = val(4, 1)
        _variableRanges(4, 2) = val(4, 2)
        Variable4MinimumTextBox.Text = val(4, 1)
        Variable4MaximumTextBox.Text = val(4, 2)
        _variableRanges(5, 1) = val(5, 1)
        _variableRanges(5, 2) = val(5, 2)
        Variable5MinimumTextBox.Text = val(5, 1)
        Variable5MaximumTextBox.Text = val(5, 2)
        _variableRanges(6, 1) = val(6, 1)
        _variableRanges(6, 2) = val(6, 2)
        Variable6MinimumTextBox.Text = val(6, 1)
        Variable6MaximumTextBox.Text = val(6, 2)
        _variableRanges(7, 1) = val(7, 1)
        _variableRanges(7, 2) = val(7, 2)
        Variable7MinimumTextBox.Text = val(7, 1)
        Variable7MaximumTextBox.Text = val(7, 2)
        _variableRanges(8, 1) = val(8, 1)
        _variableRanges(8, 2) = val(8, 2)
        Variable8MinimumTextBox.Text = val(8, 1)
        Variable8MaximumTextBox.Text = val(8, 2)
        _variableRanges(9, 1) = val(9, 1)
        _variableRanges(9, 2) = val(9, 2)
        Variable9MinimumTextBox.Text = val(9, 1)
        Variable9MaximumTextBox.Text = val(9, 2)
        _variableRanges(10, 1) = val(10, 1)
        _variableRanges(10, 2) = val(10, 2)
        Variable10MinimumTextBox.Text = val(10, 1)
        Variable10MaximumTextBox.Text = val(10, 2)

    End Sub

End Class
