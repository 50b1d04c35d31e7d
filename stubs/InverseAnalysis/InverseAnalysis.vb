' 逆解析ライブラリ InverseAnalysis.dll (PREDICT を使う) の GASearch と PredictModelFileRead の代替。
' 遺伝的アルゴリズムによる探索は本物だが、各個体の評価に使う予測は PREDICT ではなく
' ../PredictStandIn.vb の代替モデル (学習データの逆距離加重) による、ただの代替値である。
Public Class GASearch
    Private ReadOnly lockObject As New Object
    Private log As New List(Of String)       '世代ごとの経過 (GetSearchProcessInformation で渡す)
    Private maxGenerationCount As Integer
    Private suspended As Boolean

    ''' <summary>
    ''' 遺伝的アルゴリズムで、目標 (特性曲線または特性値) に最も近い予測を与える説明変数を探す。
    ''' 結果ファイル (Shift_JIS の CSV) をモデルファイルと同じフォルダに書き resultPath に返す。
    ''' 特性曲線のときは曲線ファイルの各データ行の予測値 ("y" または "y1,y2") を results に返す。戻り値 0 正常、1 エラー。
    ''' </summary>
    Public Function GetOptimumValues(ByVal targetMode As String, ByVal curvePath As String, ByVal valueMode As String, ByVal targetValues() As Single, ByVal factors() As Single, ByVal normalized As String, ByVal modelPath As String, ByVal inputCount As Integer, ByVal outputCount As Integer, ByVal ranges(,) As Single, ByVal population As Integer, ByVal maxGeneration As Integer, ByVal crossoverRate As Single, ByVal mutationRate As Single, ByVal topCases As Integer, ByRef resultPath As String, ByRef results() As String) As Integer
        SyncLock lockObject
            log = New List(Of String)
            maxGenerationCount = maxGeneration
            suspended = False
        End SyncLock
        Dim model As NprModel = NprModel.Load(modelPath)
        If model Is Nothing OrElse model.InputCount <> inputCount OrElse model.OutputCount < outputCount OrElse outputCount < 1 OrElse population < 1 Then Return Fail()

        '目標: 特性曲線 (最後の説明変数が曲線の横軸) または特性値
        Dim curve As Boolean = targetMode = "0"
        Dim curveHeader() As String = Nothing
        Dim curveRows As List(Of Double()) = Nothing
        If curve Then
            If Not File.Exists(curvePath) Then Return Fail()
            curveRows = NprModel.ReadCsv(curvePath, curveHeader)
            If curveRows Is Nothing OrElse curveRows.Count = 0 OrElse curveHeader.Length - 1 > outputCount OrElse curveRows.Any(Function(r) r.Length <> curveHeader.Length) Then Return Fail()
        End If
        Dim searchCount As Integer = If(curve, inputCount - 1, inputCount)
        Dim outCount As Integer = If(curve, curveHeader.Length - 1, outputCount)

        '探索範囲 (1～10 行目は画面の指定、11 個目以降と範囲未指定は学習データの範囲)
        Dim lo(searchCount - 1), hi(searchCount - 1), steps(searchCount - 1) As Double
        For i As Integer = 0 To searchCount - 1
            lo(i) = model.Min(i) : hi(i) = model.Max(i)
            If i < 10 AndAlso (ranges(i + 1, 1) <> 0 OrElse ranges(i + 1, 2) <> 0) Then
                lo(i) = ranges(i + 1, 1)
                hi(i) = If(ranges(i + 1, 0) = 0, ranges(i + 1, 2), ranges(i + 1, 1))     '探索しない変数は最小値に固定
                steps(i) = ranges(i + 1, 3)
            End If
        Next
        Dim rnd As New Random()
        Dim makeGene = Function(i As Integer, v As Double) As Double
                           v = Math.Max(lo(i), Math.Min(hi(i), v))
                           If steps(i) > 0 AndAlso hi(i) > lo(i) Then v = lo(i) + Math.Round((v - lo(i)) / (hi(i) - lo(i)) * steps(i)) * (hi(i) - lo(i)) / steps(i)
                           Return v
                       End Function

        '評価 (小さいほど良い)。出力 k の誤差を重み (多目的の係数 1, 2) で足し、係数 3 は大きい方の誤差に掛ける
        Dim predictCurve = Function(x() As Double) curveRows.Select(Function(r) model.Predict(x.Concat({r(0)}).ToArray())).ToArray()
        Dim score = Function(x() As Double) As Double
                        Dim err(outCount - 1) As Double
                        Dim p()() As Double = If(curve, predictCurve(x), Nothing)
                        For k As Integer = 0 To outCount - 1
                            If curve Then
                                err(k) = Math.Sqrt(Enumerable.Range(0, curveRows.Count).Average(Function(r) (p(r)(k) - curveRows(r)(k + 1)) ^ 2))
                            Else
                                Dim y As Double = model.Predict(x)(k)
                                err(k) = If(valueMode = "1", -y, If(valueMode = "2", y, Math.Abs(y - targetValues(k + 1))))
                            End If
                            If normalized = "1" AndAlso model.Max(inputCount + k) > model.Min(inputCount + k) Then err(k) /= model.Max(inputCount + k) - model.Min(inputCount + k)
                        Next
                        If outCount = 1 Then Return err(0)
                        If factors(1) = 0 AndAlso factors(2) = 0 AndAlso factors(3) = 0 Then Return err(0) + err(1)
                        Return factors(1) * err(0) + factors(2) * err(1) + factors(3) * Math.Max(err(0), err(1))
                    End Function

        '初期集団 → 世代ごとに エリート保存 + トーナメント選択 + ブレンド交叉 + 突然変異
        Dim pop As New List(Of Double())
        For n As Integer = 1 To population
            pop.Add(Enumerable.Range(0, searchCount).Select(Function(i) makeGene(i, lo(i) + rnd.NextDouble() * (hi(i) - lo(i)))).ToArray())
        Next
        Dim scores() As Double = pop.Select(score).ToArray()
        For generation As Integer = 1 To maxGeneration
            If suspended Then Exit For
            Dim order() As Integer = Enumerable.Range(0, pop.Count).OrderBy(Function(n) scores(n)).ToArray()
            Dim pick = Function() As Double()
                           Dim a As Integer = rnd.Next(pop.Count), b As Integer = rnd.Next(pop.Count)
                           Return pop(If(scores(a) <= scores(b), a, b))
                       End Function
            Dim nextPop As New List(Of Double()) From {pop(order(0))}
            While nextPop.Count < population
                Dim p1() As Double = pick(), p2() As Double = pick()
                Dim child(searchCount - 1) As Double
                For i As Integer = 0 To searchCount - 1
                    Dim t As Double = If(rnd.NextDouble() < crossoverRate, rnd.NextDouble() * 1.5 - 0.25, 0)
                    child(i) = p1(i) + t * (p2(i) - p1(i))
                    If rnd.NextDouble() < mutationRate Then child(i) = lo(i) + rnd.NextDouble() * (hi(i) - lo(i))
                    child(i) = makeGene(i, child(i))
                Next
                nextPop.Add(child)
            End While
            pop = nextPop
            scores = pop.Select(score).ToArray()
            SyncLock lockObject
                If suspended Then Exit For
                log.Add("第" & generation & "世代: 最良評価値 " & scores.Min().ToString("G6") & " 平均評価値 " & scores.Average().ToString("G6") &
                        " 最良解 (" & String.Join(", ", pop(Array.IndexOf(scores, scores.Min())).Select(Function(v) v.ToString("G6"))) & ")")
                Threading.Monitor.PulseAll(lockObject)
            End SyncLock
        Next

        '結果ファイル: 評価の良い順に topCases 件 (特性値のときは予測値も)。特性曲線のときは最良解の予測曲線も
        Dim ranked() As Integer = Enumerable.Range(0, pop.Count).OrderBy(Function(n) scores(n)).Take(Math.Max(1, topCases)).ToArray()
        Dim lines As New List(Of String) From {String.Join(",", {"順位"}.Concat(model.Header.Take(searchCount)).Concat(If(curve, New String() {}, model.Header.Skip(inputCount).Take(outCount))).Concat({"評価値"}))}
        For rank As Integer = 0 To ranked.Length - 1
            Dim x() As Double = pop(ranked(rank))
            lines.Add(String.Join(",", {CDbl(rank + 1)}.Concat(x).Concat(If(curve, New Double() {}, model.Predict(x).Take(outCount))).Concat({scores(ranked(rank))})))
        Next
        If curve Then
            Dim best()() As Double = predictCurve(pop(ranked(0)))
            results = best.Select(Function(p) String.Join(",", p.Take(outCount).Select(Function(v) CSng(v).ToString()))).ToArray()
            lines.Add("")
            lines.Add(String.Join(",", {curveHeader(0)}.Concat(curveHeader.Skip(1).Select(Function(h) h & " 予測値"))))
            For r As Integer = 0 To curveRows.Count - 1
                lines.Add(curveRows(r)(0) & "," & results(r))
            Next
        End If
        resultPath = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(modelPath)), "GAResult_" & DateTime.Now.ToString("yyyyMMddHHmmss") & ".csv")
        File.WriteAllLines(resultPath, lines, NprModel.Sjis)
        '本物の探索と同じく、呼び出し側が最終世代の経過を読み終えるか中断されるまで戻らない (完了は経過の表示の後)
        SyncLock lockObject
            While log.Count > 0 AndAlso Not suspended
                Threading.Monitor.Wait(lockObject)
            End While
        End SyncLock
        Return 0
    End Function

    Private Function Fail() As Integer
        SyncLock lockObject
            log = New List(Of String)
        End SyncLock
        Return 1
    End Function

    ''' <summary>
    ''' generation 世代目の経過を info に返す (0)。まだその世代に達していなければ少し待って 1 を返す。
    ''' 最終世代を渡し終えたら経過を消す (次の探索が前回の経過を読まないように)。
    ''' </summary>
    Public Function GetSearchProcessInformation(ByVal generation As Integer, ByRef info As String) As Integer
        SyncLock lockObject
            If generation > log.Count Then Threading.Monitor.Wait(lockObject, 50)
            If generation < 1 OrElse generation > log.Count Then Return 1
            info = log(generation - 1)
            If generation = maxGenerationCount Then
                log = New List(Of String)
                Threading.Monitor.PulseAll(lockObject)
            End If
            Return 0
        End SyncLock
    End Function

    ''' <summary>探索を中断する (GetOptimumValues はその時点の最良解で結果ファイルを書いて戻る)。</summary>
    Public Sub SuspendingSearchProcess()
        SyncLock lockObject
            suspended = True
            log = New List(Of String)
            Threading.Monitor.PulseAll(lockObject)
        End SyncLock
    End Sub
End Class

Public Class PredictModelFileRead
    ''' <summary>
    ''' モデルファイルの説明変数・目的変数の数と、説明変数 1～10 の学習データの範囲
    ''' (ranges(i, 0) = "0" 探索可、(i, 1) 最小、(i, 2) 最大) を返す。戻り値 0 正常、1 読めない。
    ''' </summary>
    Public Function GetTrainingDataVariableRanges(ByVal modelPath As String, ByRef inputCount As Integer, ByRef outputCount As Integer, ByVal ranges(,) As String) As Integer
        Dim model As NprModel = NprModel.Load(modelPath)
        If model Is Nothing Then Return 1
        inputCount = model.InputCount
        outputCount = model.OutputCount
        For i As Integer = 1 To Math.Min(model.InputCount, 10)
            ranges(i, 0) = "0"
            ranges(i, 1) = model.Min(i - 1).ToString()
            ranges(i, 2) = model.Max(i - 1).ToString()
        Next
        Return 0
    End Function
End Class
