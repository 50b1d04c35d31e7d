' 特性推定ライブラリ CharacteristicsPrediction.dll (PREDICT を使う) の代替。PREDICT の代わりに
' ../PredictStandIn.vb の代替モデル (学習データの逆距離加重) でモデルファイル作成・予測を行う
Public Class CreatingPredictionModel
    ''' <summary>
    ''' 組織特性データ (見出し行 + 数値行、末尾 targetCount 列が特性) からデータと同じフォルダに
    ''' モデル名.npr と報告書 モデル名_report.txt (Shift_JIS) を作る。戻り値 0 正常、1 予期せぬエラー、
    ''' 2～14 引数の不正 (2 モデル名 … 14 出力数)。
    ''' </summary>
    Public Function CreatingPredictionModel(ByVal dataPath As String, ByVal modelName As String, ByVal targetCount As Integer, ByVal noise As String, ByVal transform As String, ByVal selection As String, ByVal search As String, ByVal outlierOff As Integer, ByVal maxHidden As Integer, ByVal transfer As String, ByVal hiddenDecay As Single, ByVal outputDecay As Single, ByVal hiddenNoise As Single, ByVal outputNoise As Single, ByRef reportPath As String) As Integer
        Try
            If modelName = "" OrElse modelName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return 2
            If noise = "" Then Return 3
            If transform = "" Then Return 4
            If selection = "" Then Return 5
            If search = "" Then Return 6
            If maxHidden <= 0 Then Return 7
            If transfer = "" Then Return 8
            If hiddenDecay < 0 Then Return 9
            If outputDecay < 0 Then Return 10
            If hiddenNoise < 0 Then Return 11
            If outputNoise < 0 Then Return 12
            If outlierOff <> 0 AndAlso outlierOff <> 1 Then Return 13
            ' Apart from these checks, the training settings have no effect. The model saved below
            ' holds the training rows for inverse-distance weighting, not a model trained by
            ' PREDICT with those settings.
            Dim model As New NprModel
            model.Rows = NprModel.ReadCsv(dataPath, model.Header)
            If model.Rows Is Nothing OrElse model.Rows.Count < 2 Then Return 1
            If targetCount < 1 OrElse targetCount >= model.Header.Length OrElse model.Rows.Any(Function(r) r.Length <> model.Header.Length) Then Return 14
            model.OutputCount = targetCount
            model.InputCount = model.Header.Length - targetCount

            Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(dataPath))
            Dim modelPath As String = Path.Combine(folder, modelName & ".npr")
            model.Save(modelPath)
            Dim report As New List(Of String) From {
                "推定モデル作成結果 (PREDICT の代替: 学習データの逆距離加重による予測)",
                "モデルファイル: " & modelPath,
                "組織特性データ: " & dataPath & " (" & model.Rows.Count & " 件)",
                "設定 (代替では予測に使わない): 雑音=" & noise & " データ変換=" & transform & " 変数選択=" & selection & " ネットワーク探索=" & search &
                " 外れ値非検出=" & outlierOff & " 最大隠れノード数=" & maxHidden & " 出力層伝達関数=" & transfer &
                " 重み減衰率=" & hiddenDecay & "/" & outputDecay & " 雑音(カルマン)=" & hiddenNoise & "/" & outputNoise}
            For i As Integer = 0 To model.InputCount - 1
                report.Add("説明変数 " & model.Header(i) & ": 最小 " & model.Min(i) & " 最大 " & model.Max(i))
            Next
            For k As Integer = 0 To model.OutputCount - 1
                Dim c As Integer = model.InputCount + k
                Dim sq As Double = Enumerable.Range(0, model.Rows.Count).Sum(Function(r) (model.Predict(model.Rows(r), r)(k) - model.Rows(r)(c)) ^ 2)
                report.Add("目的変数 " & model.Header(c) & ": 最小 " & model.Min(c) & " 最大 " & model.Max(c) & " 一つ抜き交差検証の二乗平均平方根誤差 " & Math.Sqrt(sq / model.Rows.Count).ToString("G6"))
            Next
            reportPath = Path.Combine(folder, modelName & "_report.txt")
            File.WriteAllLines(reportPath, report, NprModel.Sjis)
            Return 0
        Catch
            Return 1
        End Try
    End Function
End Class

Public Class CharacteristicsPrediction
    ''' <summary>
    ''' 組織データ (見出し行 + 数値行、先頭から説明変数の列) の各行の特性をモデルで推定し、
    ''' 組織データと同じフォルダの 元の名前_predict.csv (Shift_JIS) に書く。
    ''' 戻り値 0 正常、1 推定エラー、2 組織データ不正、3 推定モデル不正。
    ''' </summary>
    Public Function CharacteristicsPrediction(ByVal dataPath As String, ByVal modelPath As String, ByRef outputPath As String) As Integer
        Try
            Dim model As NprModel = NprModel.Load(modelPath)
            If model Is Nothing Then Return 3
            Dim header() As String = Nothing
            Dim rows As List(Of Double()) = NprModel.ReadCsv(dataPath, header)
            If rows Is Nothing OrElse rows.Count = 0 OrElse header.Length < model.InputCount OrElse rows.Any(Function(r) r.Length < model.InputCount) Then Return 2
            Dim lines As New List(Of String) From {String.Join(",", header.Take(model.InputCount).Concat(model.Header.Skip(model.InputCount)))}
            For Each row As Double() In rows
                Dim x() As Double = row.Take(model.InputCount).ToArray()
                lines.Add(String.Join(",", x.Concat(model.Predict(x))))
            Next
            outputPath = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(dataPath)), Path.GetFileNameWithoutExtension(dataPath) & "_predict.csv")
            File.WriteAllLines(outputPath, lines, NprModel.Sjis)
            Return 0
        Catch
            Return 1
        End Try
    End Function
End Class
