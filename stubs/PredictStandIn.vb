' PREDICT (ライセンス製品のニューラルネットワーク) によるモデル作成・予測の代わり。InverseAnalysis と
' CharacteristicsPrediction の代替が共に使う。ニューラルネットワークは作らず、学習データそのものを
' モデルファイル (*.npr、この代替独自のテキスト形式) に保存し、予測は正規化した入力空間での
' 逆距離加重平均 (学習点と一致すればその値) で行う。PREDICT のモデル評価の代わりの、ただの代替値である。
'
' *.npr の形式 (Shift_JIS): 1 行目 "NPR,入力数,出力数"、2 行目 学習データの見出し、3 行目以降 学習データ
Friend Class NprModel
    Friend Shared ReadOnly Sjis As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

    Friend InputCount As Integer
    Friend OutputCount As Integer
    Friend Header() As String
    Friend Rows As New List(Of Double())
    Private spans() As Double     '入力ごとの学習データの幅 (正規化用)

    ''' <summary>見出し行と数値行の CSV を読む。数値でない値があれば Nothing。</summary>
    Friend Shared Function ReadCsv(ByVal path As String, ByRef header() As String, Optional ByVal skip As Integer = 0) As List(Of Double())
        Dim lines() As String = File.ReadAllLines(path, Sjis).Skip(skip).Where(Function(l) l.Trim() <> "").ToArray()
        If lines.Length = 0 Then Return Nothing
        header = lines(0).Split(","c)
        Dim rows As New List(Of Double())
        For Each line As String In lines.Skip(1)
            Dim fields() As String = line.Split(","c)
            Dim row(fields.Length - 1) As Double
            For i As Integer = 0 To fields.Length - 1
                If Not Double.TryParse(fields(i), row(i)) Then Return Nothing
            Next
            rows.Add(row)
        Next
        Return rows
    End Function

    ''' <summary>*.npr を読む。この形式でなければ Nothing。</summary>
    Friend Shared Function Load(ByVal path As String) As NprModel
        If Not File.Exists(path) Then Return Nothing
        Dim first() As String = File.ReadLines(path, Sjis).First().Split(","c)
        Dim model As New NprModel
        If first.Length <> 3 OrElse first(0) <> "NPR" OrElse Not Integer.TryParse(first(1), model.InputCount) OrElse Not Integer.TryParse(first(2), model.OutputCount) Then Return Nothing
        model.Rows = ReadCsv(path, model.Header, 1)
        If model.Rows Is Nothing OrElse model.Rows.Count = 0 OrElse model.Rows.Any(Function(r) r.Length <> model.InputCount + model.OutputCount) Then Return Nothing
        Return model
    End Function

    Friend Sub Save(ByVal path As String)
        Dim lines As New List(Of String) From {"NPR," & InputCount & "," & OutputCount, String.Join(",", Header)}
        lines.AddRange(Rows.Select(Function(r) String.Join(",", r)))
        File.WriteAllLines(path, lines, Sjis)
    End Sub

    Friend Function Min(ByVal column As Integer) As Double
        Return Rows.Min(Function(r) r(column))
    End Function

    Friend Function Max(ByVal column As Integer) As Double
        Return Rows.Max(Function(r) r(column))
    End Function

    ''' <summary>入力 x (InputCount 個) に対する出力 (OutputCount 個) の代替予測値。except 行は使わない (交差検証用)。</summary>
    Friend Function Predict(ByVal x() As Double, Optional ByVal except As Integer = -1) As Double()
        Dim result(OutputCount - 1) As Double
        Dim weightSum As Double = 0
        If spans Is Nothing Then spans = Enumerable.Range(0, InputCount).Select(Function(i) Max(i) - Min(i)).ToArray()
        For r As Integer = 0 To Rows.Count - 1
            If r = except Then Continue For
            Dim d As Double = 0
            For i As Integer = 0 To InputCount - 1
                If spans(i) > 0 Then d += ((x(i) - Rows(r)(i)) / spans(i)) ^ 2
            Next
            If d = 0 Then Return Rows(r).Skip(InputCount).ToArray()
            For k As Integer = 0 To OutputCount - 1
                result(k) += Rows(r)(InputCount + k) / d
            Next
            weightSum += 1 / d
        Next
        For k As Integer = 0 To OutputCount - 1
            result(k) /= weightSum
        Next
        Return result
    End Function
End Class
