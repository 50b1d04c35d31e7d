' Drives the main form's settings, sample and branch-analysis work. The value and curve radio
' buttons and the Predict model loader decide which rows of variable-range boxes are editable,
' using _inputVariableCount and _variableRanges. Changing the sample in CboSampleName saves the
' previous sample's MIPHA_settings.config, loads the new one and clears the result views.
' _isLoadingSampleList and _saveOnSampleChange gate that handler while the combo is filled or a
' first sample is added. Branch analysis reads a SpatialGraph .am file, merges branch points and
' writes .am and CSV outputs. Batch processing loads each chosen sample's settings in turn and
' runs the full processing for it.
Imports InverseAnalysis

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Predictモードの時入力待ちにする処理
    ''' </summary>
    ''' <param name="enable"></param>
    ''' <remarks></remarks>
    Private Sub SetControlsEnabled(ByVal enable As Boolean)
        ' Switches the configuration controls together so none can change during a run. With more
        ' than 10 inputs the variable group box keeps its current state whatever enable is, since
        ' only ten rows of range boxes exist.
        Me.SettingTargetBox.Enabled = enable
        If Me._inputVariableCount <= 10 Then
            Me.SettingVariableGroupBox.Enabled = enable
        End If
        Me.ModelSelectionBox.Enabled = enable
        Me.GAParameterGroupBox.Enabled = enable
        Me.GasAutoOpenResultFileCheckBox.Enabled = enable
        Me.ResultFileOutputButton.Enabled = enable
        Me.GaSearchEndButton.Enabled = enable
    End Sub

    ''' <summary>
    ''' 入力軸表示変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ValueRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ValueRadioButton.CheckedChanged
        ' Value mode turns off target-file selection, turns on the target value group and lets
        ' every input axis be considered for editing.
        TargetDataFileSelectionButton.Enabled = False

        SettingTargetValueGroupBox.Enabled = True

        UpdateParameterInputs(Me._inputVariableCount)
    End Sub

    ''' <summary>
    ''' 初期値に戻る
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CurveRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurveRadioButton.CheckedChanged
        ' Curve mode is the reverse of value mode: the target data file can be chosen and the
        ' fixed target values are disabled.
        TargetDataFileSelectionButton.Enabled = True

        SettingTargetValueGroupBox.Enabled = False

        ' A curve target offers one axis fewer than a value target. For example, with 5 inputs,
        ' rows 1 to 4 can become editable and row 5 is disabled.
        UpdateParameterInputs(Me._inputVariableCount - 1)
    End Sub

    ''' <summary>
    ''' 変数範囲入力欄の有効・無効設定処理
    ''' </summary>
    ''' <param name="axisCount"></param>
    ''' <remarks></remarks>
    Private Sub UpdateParameterInputs(ByVal axisCount As Integer)
        ' Row i's minimum, maximum and division boxes are editable only when i <= axisCount and
        ' _variableRanges(i, 0) is "0"; every other row is disabled. For example, with axisCount 3
        ' and _variableRanges(2, 0) = "1", rows 1 and 3 are editable and rows 2 and 4 to 10 are
        ' not. And evaluates both operands, so all ten rows of _variableRanges are read whatever
        ' axisCount is, and the array must cover indices 1 to 10.
        If axisCount >= 1 And Me._variableRanges(1, 0) = "0" Then
            Me.Variable1MinimumTextBox.Enabled = True
            Me.Variable1MaximumTextBox.Enabled = True
            Me.Division1TextBox.Enabled = True
        Else
            Me.Variable1MinimumTextBox.Enabled = False
            Me.Variable1MaximumTextBox.Enabled = False
            Me.Division1TextBox.Enabled = False
        End If
        If axisCount >= 2 And Me._variableRanges(2, 0) = "0" Then
            Me.Variable2MinimumTextBox.Enabled = True
            Me.Variable2MaximumTextBox.Enabled = True
            Me.Division2TextBox.Enabled = True
        Else
            Me.Variable2MinimumTextBox.Enabled = False
            Me.Variable2MaximumTextBox.Enabled = False
            Me.Division2TextBox.Enabled = False
        End If
        If axisCount >= 3 And Me._variableRanges(3, 0) = "0" Then
            Me.Variable3MinimumTextBox.Enabled = True
            Me.Variable3MaximumTextBox.Enabled = True
            Me.Division3TextBox.Enabled = True
        Else
            Me.Variable3MinimumTextBox.Enabled = False
            Me.Variable3MaximumTextBox.Enabled = False
            Me.Division3TextBox.Enabled = False
        End If
        If axisCount >= 4 And Me._variableRanges(4, 0) = "0" Then
            Me.Variable4MinimumTextBox.Enabled = True
            Me.Variable4MaximumTextBox.Enabled = True
            Me.Division4TextBox.Enabled = True
        Else
            Me.Variable4MinimumTextBox.Enabled = False
            Me.Variable4MaximumTextBox.Enabled = False
            Me.Division4TextBox.Enabled = False
        End If
        If axisCount >= 5 And Me._variableRanges(5, 0) = "0" Then
            Me.Variable5MinimumTextBox.Enabled = True
            Me.Variable5MaximumTextBox.Enabled = True
            Me.Division5TextBox.Enabled = True
        Else
            Me.Variable5MinimumTextBox.Enabled = False
            Me.Variable5MaximumTextBox.Enabled = False
            Me.Division5TextBox.Enabled = False
        End If
        If axisCount >= 6 And Me._variableRanges(6, 0) = "0" Then
            Me.Variable6MinimumTextBox.Enabled = True
            Me.Variable6MaximumTextBox.Enabled = True
            Me.Division6TextBox.Enabled = True
        Else
            Me.Variable6MinimumTextBox.Enabled = False
            Me.Variable6MaximumTextBox.Enabled = False
            Me.Division6TextBox.Enabled = False
        End If
        If axisCount >= 7 And Me._variableRanges(7, 0) = "0" Then
            Me.Variable7MinimumTextBox.Enabled = True
            Me.Variable7MaximumTextBox.Enabled = True
            Me.Division7TextBox.Enabled = True
        Else
            Me.Variable7MinimumTextBox.Enabled = False
            Me.Variable7MaximumTextBox.Enabled = False
            Me.Division7TextBox.Enabled = False
        End If
        If axisCount >= 8 And Me._variableRanges(8, 0) = "0" Then
            Me.Variable8MinimumTextBox.Enabled = True
            Me.Variable8MaximumTextBox.Enabled = True
            Me.Division8TextBox.Enabled = True
        Else
            Me.Variable8MinimumTextBox.Enabled = False
            Me.Variable8MaximumTextBox.Enabled = False
            Me.Division8TextBox.Enabled = False
        End If
        If axisCount >= 9 And Me._variableRanges(9, 0) = "0" Then
            Me.Variable9MinimumTextBox.Enabled = True
            Me.Variable9MaximumTextBox.Enabled = True
            Me.Division9TextBox.Enabled = True
        Else
            Me.Variable9MinimumTextBox.Enabled = False
            Me.Variable9MaximumTextBox.Enabled = False
            Me.Division9TextBox.Enabled = False
        End If
        If axisCount >= 10 And Me._variableRanges(10, 0) = "0" Then
            Me.Variable10MinimumTextBox.Enabled = True
            Me.Variable10MaximumTextBox.Enabled = True
            Me.Division10TextBox.Enabled = True
        Else
            Me.Variable10MinimumTextBox.Enabled = False
            Me.Variable10MaximumTextBox.Enabled = False
            Me.Division10TextBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Delegates entirely to OpenResultFile.
    ''' </summary>
    Private Sub ResultFileOutputButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResultFileOutputButton.Click
        OpenResultFile()
    End Sub

    ''' <summary>
    ''' コマンドラインでpredictモデルのファイル参照の時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PredictModelFileSelectionDirect()
        ' Returns without any message when predictcl.exe is in neither Program Files location, so
        ' nothing on the form changes in that case.
        If System.IO.File.Exists("C:\Program Files\NeuralWare\NeuralWorks\Predict\predictcl.exe") = False AndAlso
            System.IO.File.Exists("C:\Program Files (x86)\NeuralWare\NeuralWorks\Predict\predictcl.exe") = False Then
            Exit Sub
        End If

        ' Only the model path is checked for existence; the curve path copied below is taken as it
        ' is.
        If System.IO.File.Exists(Me.TxtAllPredictModelFilePath.Text) = False Then
            MessageBox.Show("指定したモデルファイルが存在しません。", "エラー",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Both paths come from the batch-tab text boxes. SelectionStart moves to the end of each
        ' box so the tail of a long path stays visible.
        Me.CharacteristicCurveFilePath = Me.TxtAllTargetDataFilePath.Text
        Me.TargetDataFilePathTextBox.Text = Me.CharacteristicCurveFilePath
        Me.TargetDataFilePathTextBox.SelectionStart = Me.TargetDataFilePathTextBox.Text.Length
        Me.PredictModelFilePath = Me.TxtAllPredictModelFilePath.Text
        Me.PredictModelFilePathTextBox.Text = Me.PredictModelFilePath
        Me.PredictModelFilePathTextBox.SelectionStart = Me.PredictModelFilePathTextBox.Text.Length

        ' The call receives the model path, _inputVariableCount, outputCount and the range array.
        ' ApplyVariableRanges then takes the array before the rows are enabled.
        Dim predictModelFileRead As New PredictModelFileRead
        Dim outputCount As Integer
        ' Declared with bounds 10 and 2, giving indices 0 to 10 by 0 to 2. This covers the rows 1
        ' to 10 that UpdateParameterInputs reads.
        Dim strVariableRanges(10, 2) As String
        predictModelFileRead.GetTrainingDataVariableRanges(Me.PredictModelFilePath, Me._inputVariableCount, outputCount, strVariableRanges)
        Me.ApplyVariableRanges(strVariableRanges)
        ' A TargetSettingMode of "0" selects the same reduced axis count as the curve radio
        ' button.
        If Me.TargetSettingMode = "0" Then
            Me.UpdateParameterInputs(Me._inputVariableCount - 1)
        Else
            Me.UpdateParameterInputs(Me._inputVariableCount)
        End If
        ' The initial parameters are recorded only after ApplyVariableRanges and
        ' UpdateParameterInputs have run, so they take _variableRanges and _inputVariableCount as
        ' those steps left them.
        _initialParameters.SetInitialCharacteristicCurveFilePath(Me.CharacteristicCurveFilePath)
        _initialParameters.SetInitialPredictModelFilePath(Me.PredictModelFilePath)
        _initialParameters.SetInitialPredictModelInputVariableNumber(CStr(Me._inputVariableCount))
        _initialParameters.SetInitialVariableRanges(Me._variableRanges)
    End Sub

    ''' <summary>
    ''' 特性曲線ファイルの参照ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BrowseCurveFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAllTargetDataDialog.Click
        ' Starts in the current working directory and lists only .csv files. A confirmed choice
        ' only fills the batch-tab text box; the file itself is not opened here. Finally disposes
        ' the dialog on every path.
        Dim openFileDialog1 As New OpenFileDialog
        Try
            openFileDialog1.Filter = "特性曲線データファイル|*.csv"
            openFileDialog1.InitialDirectory = System.IO.Directory.GetCurrentDirectory()
            If (openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                Me.TxtAllTargetDataFilePath.Text = openFileDialog1.FileName
            End If
        Catch ex As Exception
            MessageBox.Show("特性曲線ファイル内容が不正です。ヘッダを含むデータファイルを指定してください。")
        Finally
            openFileDialog1.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' predictモデルのファイル参照の時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BrowseModelFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAllPredictModelDialog.Click
        ' Same flow as the curve browse, limited to .npr files and writing into the batch-tab
        ' model path box.
        Dim openFileDialog1 As New OpenFileDialog
        Try
            openFileDialog1.Filter = "Predictモデルファイル|*.npr"
            openFileDialog1.InitialDirectory = System.IO.Directory.GetCurrentDirectory()
            If (openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                Me.TxtAllPredictModelFilePath.Text = openFileDialog1.FileName
            End If
        Catch ex As Exception
            MessageBox.Show("特性曲線ファイル内容が不正です。ヘッダを含むデータファイルを指定してください。")
        Finally
            openFileDialog1.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' 試料選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnSampleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboSampleName.SelectedIndexChanged
        ' While _isLoadingSampleList is True, no settings are saved or loaded. This lets the combo be
        ' filled without triggering sample switches.
        If Me._isLoadingSampleList = False Then
            '前の試料の設定値を保存
            If Me._saveOnSampleChange = True Then
                ' LastSampleName still holds the previously selected sample name, because it is updated
                ' only at the end of this handler. This saves the old sample's settings before the
                ' new sample's settings are read.
                Call SaveParameterSettings(AppHelpers.GetSampleDirectory(Me.LastSampleName) & "\MIPHA_settings.config", False, "")
            End If

            ' Settings for the newly selected sample come from the MIPHA_settings.config file in
            ' that sample's directory.
            Call ReadParameterSettings(AppHelpers.GetSampleDirectory(CboSampleName.Text) & "\MIPHA_settings.config")

            ' Clears the figures and grids so results of the previous sample are not shown for the
            ' new one.
            Call ResetResultViews()
        End If

        ' This runs even when loading is suppressed, so LastSampleName always follows the combo text.
        Me.LastSampleName = CboSampleName.Text

    End Sub

    ''' <summary>
    ''' 選択中の試料の設定を読み直し、一括設定タブの内容を各タブに反映する
    ''' (Text を選択中の試料名にしても SelectedIndexChanged は起きないため、明示的に読み直す)
    ''' </summary>
    Private Sub RefreshSampleSettings(ByVal sender As Object, ByVal e As EventArgs, Optional ByVal confirm As Boolean = True)
        ' Settings are reloaded first so ApplyBatchSettingsToTabs copies the freshly read values.
        ' The batch run passes confirm False.
        ReadParameterSettings(AppHelpers.GetSampleDirectory(CboSampleName.Text) & "\MIPHA_settings.config")
        ApplyBatchSettingsToTabs(sender, e, confirm)
    End Sub

    ''' <summary>
    ''' 解析結果表示のクリア
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetResultViews()
        '図クリア
        IscOutForcedPreprocess.clearImage()
        ' Both result images are cleared.
        IscOutTws.clearImage()

        'リスト表も削除
        ImageJGrid.Rows.Clear()
        ' The status line is reset after clearing to show where the current sample's results will
        ' be stored.
        ImageJ2Grid.Rows.Clear()
        StatusMessageLabel.Text = "解析結果は、" & AppHelpers.GetSampleDirectory(CboSampleName.Text) & " に保存されます。"
    End Sub
    ''' <summary>
    ''' 試料の新規作成
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnAddSampleClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNewSample.Click
        Dim input_sample_name As String
        Dim frm As New frmSampleAdd
        ' The label is blanked first so its text always matches the current combo state. When no
        ' sample is chosen, NewButton on frmSampleAdd is disabled.
        frm.ExistingSampleLabel.Text = ""
        If CboSampleName.Text = "" Then
            frm.ExistingSampleLabel.Text = "試料を新規作成します。"
            frm.NewButton.Enabled = False
        Else
            frm.ExistingSampleLabel.Text = CboSampleName.Text & "の設定をコピーして作成します。"
        End If

        ' Show returns the entered name; an empty string skips all adding, and the dialog is still
        ' disposed at the end.
        input_sample_name = frm.Show(Me)

        If input_sample_name.Length > 0 Then
            Dim addData As New Hashtable
            Dim listDatas As New ArrayList
            ' Raising _isLoadingSampleList keeps the combo updates below from saving or loading
            ' any sample settings. Each item stores the sample directory as combo_cd and the name
            ' as combo_text.
            Me._isLoadingSampleList = True
            addData.Add("combo_cd", AppHelpers.GetSampleDirectory(input_sample_name))
            addData.Add("combo_text", input_sample_name)
            listDatas.Add(addData)

            ' An empty combo is filled with FillComboBox; otherwise the new item is appended with
            ' AddComboBox.
            If CboSampleName.Items.Count < 1 Then
                AppHelpers.FillComboBox(CboSampleName, listDatas, False)
            Else
                AppHelpers.AddComboBox(CboSampleName, listDatas)
            End If
            Me._isLoadingSampleList = False

            ' With a single item there is no previous sample, so the handler is called directly
            ' with _saveOnSampleChange False and nothing is saved. Otherwise, setting Text selects the new
            ' item, and the raised event saves the previous sample first.
            If CboSampleName.Items.Count = 1 Then
                Me._saveOnSampleChange = False
                OnSampleChanged(Nothing, Nothing)
            Else
                CboSampleName.Text = input_sample_name
            End If
            ' Reset to True on both paths so later sample switches save the outgoing sample again.
            Me._saveOnSampleChange = True
        End If

        '後処理
        frm.Dispose()
    End Sub
    ''' <summary>
    ''' 試料の追記変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnShowSampleDetailsClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSampleDetails.Click
        ' A name made only of spaces counts as empty because of Trim.
        If Trim(CboSampleName.Text) = "" Then
            MessageBox.Show("試料名を選択して下さい。", "エラー",
               MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim frm As New frmSampleDetails
        ' The details form receives the sample name and this form as owner, and is disposed as
        ' soon as Show returns.
        frm.Show(CboSampleName.Text, Me)

        '後処理
        frm.Dispose()
    End Sub
    ''' <summary>
    ''' SpatialGraph ファイル選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BrowseSpatialGraphFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBranchAmiraMeshDialog.Click
        Dim tmpFileName As String

        If TxtSpatialGraphFilepath.Text = "" Then TxtSpatialGraphFilepath.Text = ""
        ' The dialog opens from the current path, is filtered to .am files and also receives the
        ' sample's output directory. An empty return leaves the text box unchanged.
        tmpFileName = AppHelpers.SelectFile(Me, TxtSpatialGraphFilepath.Text, "", "SpatialGraph asciiファイル(*.am)|*.am",
            OpenFileDialogMode.FileOpen, AppHelpers.GetSampleOutputDirectory(CboSampleName.Text))
        If tmpFileName.Length > 0 Then
            TxtSpatialGraphFilepath.Text = tmpFileName
        End If

    End Sub

    ''' <summary>
    ''' SpatialGraph 分岐点解析
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RunBranchAnalysis(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAmalyzeBranch.Click
        Dim strName As String = ""
        Dim strFile As String = ""
        Dim strSavePath As String = ""
        Dim konpon As Double
        Dim mergeDist As Double

        ' The checks run in order: file exists, merge distance entered, file exists, merge
        ' distance numeric, sample chosen. The first failure shows a message and stops before any
        ' directory is created.
        If System.IO.File.Exists(TxtSpatialGraphFilepath.Text) = False Then
            MsgBox("SpatialGraphファイルを指定して下さい。", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If

        '入力の値チェック　
        If Trim(TxtMergeDist.Text) = "" Then
            MsgBox("分岐点結合距離を入力してください。", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If

        strFile = TxtSpatialGraphFilepath.Text
        If System.IO.File.Exists(strFile) = False Then
            MsgBox("指定されたSpatialGraphファイルは存在しません。", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If

        ' Double.Parse at the mergeDist assignment throws on text it cannot read, so the numeric
        ' check has to come first.
        If AppHelpers.IsNumeric(TxtMergeDist.Text) = False Then
            MsgBox("分岐点結合距離は数値を入力してください。", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If

        If Trim(CboSampleName.Text) = "" Then
            MsgBox("試料名を選択してください。", MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End If

        '分岐点解析結果保存先ディレクトリ設定
        strSavePath = AppHelpers.GetSampleOutputDirectory(CboSampleName.Text)
        ' The output directory is created when missing so the .am and CSV writes below have a
        ' target.
        If System.IO.Directory.Exists(strSavePath) = False Then
            System.IO.Directory.CreateDirectory(strSavePath)
        End If
        StatusMessageLabel.Text = "分岐点解析実行"

        ' konpon is set to 0 and passed with the parsed merge distance. A False result from
        ' setSpatialGraph ends the run without a message here.
        Dim objSgMesh As New clsSGAmiraMesh
        konpon = 0
        mergeDist = Double.Parse(TxtMergeDist.Text)
        If objSgMesh.setSpatialGraph(strFile, konpon, mergeDist, False) = False Then
            Exit Sub
        End If

        '分岐点計算
        Dim branchInfo As Dictionary(Of Integer, clsSGAmiraMesh.BranchCount) = objSgMesh.getBranchCount(True)

        'ファイル情報など表示
        strName = System.IO.Path.GetFileNameWithoutExtension(strFile)

        '分岐点データ出力
        objSgMesh.outputSpatialGraph(strSavePath & "\" & strName & ".merged.am", False)
        ' Output names take the input's base name. For example, tree4.am yields tree4.merged.am
        ' and tree4.LM.am, with the landmarks built from branchInfo.
        objSgMesh.outputBranchLandMark(strSavePath & "\" & strName & ".LM.am", branchInfo)

        '分岐点の個数
        Dim branchDensity As Dictionary(Of Integer, Integer) = objSgMesh.sumBranchCount(branchInfo, 6)

        '分岐数の出力
        ''csv出力
        Call WriteBranchSummaryCsv(strSavePath & "\" & strName & ".csv", branchDensity, 3, 6)
        ' The summary CSV goes to the output directory. The combined table goes to the sample's
        ' result directory, both with counts for 3 to 6 branches.
        Call WriteBranchCountCsv(AppHelpers.GetSampleResultDirectory(CboSampleName.Text) & "\", branchDensity, 3, 6)


        '分岐数表示
        Dim strTmp As String = ""
        ' Keys 3 to 5 are shown one per line and key 6 as six or more, so branchDensity must hold
        ' keys 3 to 6. The 6 given to sumBranchCount matches that top key.
        For ii As Integer = 3 To 5
            strTmp = strTmp & ii & "分岐　　：　" & branchDensity(ii) & Chr(13) & Chr(10)
        Next
        strTmp = strTmp & "6分岐以上：　" & branchDensity(6) & Chr(13) & Chr(10)
        LblBranchPoints.Text = strTmp

        StatusMessageLabel.Text = "分岐点解析完了"
    End Sub

    ''' <summary>
    ''' 分岐･非分岐点数のCSV出力
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <param name="branchDensity"></param>
    ''' <param name="Low">開始分岐点(例：3)</param>
    ''' <param name="High">上限分岐点(例：6)</param>
    ''' <remarks></remarks>
    Private Sub WriteBranchSummaryCsv(ByVal fileName As String, branchDensity As Dictionary(Of Integer, Integer), ByVal Low As Integer,
                                    ByVal High As Integer)

        ' Overwrites any existing file (append False) and writes Shift_JIS text with CRLF line
        ' ends.
        Dim fsOutFile As New System.IO.StreamWriter(fileName, False, System.Text.Encoding.GetEncoding("Shift_JIS"))

        'ヘッダー
        Dim titleString As String = ""

        'ヘッダーの値
        Dim dataString As String = ""

        ' With Low 3 and High 6 the header is 3分岐,4分岐,5分岐,6分岐以上. The last column label is High
        ' followed by 以上.
        For ii As Integer = Low To High - 1
            titleString = titleString & ii & "分岐,"
        Next
        titleString = titleString & High & "分岐以上"
        fsOutFile.Write(titleString & Chr(13) & Chr(10))

        ' Values run from Low to High inclusive with commas only between them, giving for example
        ' 12,5,2,1. A missing key throws.
        For ii As Integer = Low To High
            dataString = dataString & branchDensity(ii)
            If ii < High Then dataString = dataString & ","
        Next
        fsOutFile.Write(dataString & Chr(13) & Chr(10))
        fsOutFile.Close()

    End Sub

    ''' <summary>
    ''' AllClasses2d3d.csvに分岐点数を付加してAllClasses2d3d.branch.csvに出力する
    ''' </summary>
    ''' <param name="resultDirectory"></param>
    ''' <param name="branchDensity"></param>
    ''' <param name="Low">開始分岐点(例：3)</param>
    ''' <param name="High">上限分岐点(例：6)</param>
    ''' <remarks></remarks>
    Private Sub WriteBranchCountCsv(ByVal resultDirectory As String, branchDensity As Dictionary(Of Integer, Integer), ByVal Low As Integer,
                                    ByVal High As Integer)

        '分岐点データ追記
        Dim fs As System.IO.StreamReader = Nothing
        ' Any failure is swallowed silently: no message is shown and the branch CSV may be absent
        ' or partial. This covers a SpatialGraph name without a trailing digit or a missing
        ' AllClasses2d3d.csv. The row number is the last character of the SpatialGraph base name,
        ' so tree4.am gives 4.
        Try
            'SpatialGraphファイル名の末尾から番号を取得
            Dim num As Integer = CInt(Microsoft.VisualBasic.Right(System.IO.Path.GetFileNameWithoutExtension(TxtSpatialGraphFilepath.Text), 1))

            '既存ファイルから行を取得し、末尾に追記
            fs = New System.IO.StreamReader(System.IO.Path.Combine(resultDirectory, "AllClasses2d3d.csv"),
                                           System.Text.Encoding.GetEncoding("shift_jis"))
            ' The first line of AllClasses2d3d.csv is its header; the branch column titles are
            ' appended to it after a comma.
            Dim line As String = fs.ReadLine()
            Dim fsOutFile As New System.IO.StreamWriter(System.IO.Path.Combine(resultDirectory, "AllClasses2d3d.branch.csv"), False, System.Text.Encoding.GetEncoding("shift_jis"))
            Dim titleString As String = ""   'ヘッダー
            Dim dataString As String = ""   'ヘッダーの値

            For ii As Integer = Low To High - 1
                titleString = titleString & ii & "分岐,"
            Next
            titleString = titleString & High & "分岐以上"
            fsOutFile.WriteLine(line & "," & titleString)

            ' Exactly six data rows are copied after the header. Only row num gets the counts
            ' appended; every other row gets just a trailing comma. With num 2, row 2 ends in
            ' ,12,5,2,1 and rows 1 and 3 to 6 end in a bare comma. A num outside 1 to 6 marks no
            ' row.
            For jj As Integer = 1 To 6
                Dim getLine As String = fs.ReadLine()

                If jj = num Then
                    For ii As Integer = Low To High
                        dataString = dataString & branchDensity(ii)
                        If ii < High Then dataString = dataString & ","
                    Next
                Else
                    dataString = ""
                End If

                fsOutFile.WriteLine(getLine & "," & dataString)

            Next
            fsOutFile.Close()
        Catch ex As Exception

        Finally
            ' The source is closed also when the output file cannot be written.
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Sub

    Private Sub OnBatchProcessClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The selection form lists the combo's items and returns the chosen names. Nothing means
        ' the user chose none, and nothing runs.
        Dim frmSelect As New frmMultiAllSelect
        Dim sampleItems As ComboBox.ObjectCollection = CboSampleName.Items
        Dim multiSamples As List(Of String)
        frmSelect.setSampleList(sampleItems)
        multiSamples = frmSelect.Show(Me)
        If IsNothing(multiSamples) Then
            Exit Sub
        End If
        ' The first pass only registers each sample in the progress window; the second pass does
        ' the work.
        Dim progressWin As New clsProgressListWindow
        progressWin.Title = "連続一括処理"

        ' Settings are loaded per sample before counting because the checkboxes are read after the
        ' refresh. One step is always counted, plus one per checked box; all three checked gives
        ' 4.
        For idx As Integer = 0 To (multiSamples.Count - 1)
            CboSampleName.Text = multiSamples.Item(idx).ToString
            RefreshSampleSettings(sender, e, False)
            Dim msgCnt As Integer = 1
            If ChkAllProcess.Checked Then
                msgCnt += 1
            End If
            If ChkAll2dAnalysis.Checked Then
                msgCnt += 1
            End If
            If ChkAll3dAnalysis.Checked Then
                msgCnt += 1
            End If
            ' Each sample starts with status 開始前 and zero progress, using the step count just
            ' computed.
            progressWin.addProgressData(CboSampleName.Text, "開始前", msgCnt, 0)
        Next
        progressWin.Show(Me)

        ' Each sample's settings are loaded again before its run, because the first pass left the
        ' last sample's settings active. The index ties progress to its row in the window.
        For idx As Integer = 0 To (multiSamples.Count - 1)
            CboSampleName.Text = multiSamples.Item(idx).ToString
            RefreshSampleSettings(sender, e, False)
            ' A cancel ends the batch without a message and leaves the window as it is. Any other
            ' failure shows an error, closes the window and skips the remaining samples.
            If (Not (RunAllProcessingSteps(progressWin, idx))) Then
                If (progressWin.Cancel) Then
                    Exit Sub
                Else
                    progressWin.showMsg("エラー", "連続一括処理でエラーが発生しました。")
                    progressWin.Close()
                    Exit Sub
                End If
            End If
        Next
        ' Reached only when every selected sample has finished without failure.
        progressWin.showMsg("終了", "連続一括処理が完了しました。")
        progressWin.Close()

    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' _components is disposed only for an explicit dispose, while the base Dispose runs in
        ' Finally on every call.
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
