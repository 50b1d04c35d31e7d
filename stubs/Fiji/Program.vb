''' <summary>
''' Fiji（ImageJ-win64.exe）の代役。fiji-win64\Fiji.app\ImageJ-win64.exe に置かれ、「-macro 名前」で
''' Fiji.app\macros\ のマクロ（frmMain の Write*Macro が書く）を読み、その中の命令だけを素直に行う：
''' 連番画像を開く・スケール設定・しきい値と二値化・粒子解析（8近傍でつながった画素を数え、Results と
''' Summary を CSV で保存。形の当てはめが要る列は NaN）・TIFF 連番保存・Trainable Weka Segmentation の
''' 代わりに濃度でクラス分けしたラベル画像を作る。学習と記録のマクロは何もせずに終わる。
''' </summary>
Module Program

    Private Slices As New List(Of Byte(,))
    Private Labels As New List(Of String)
    Private Title As String = ""
    Private PixelW As Double = 1, PixelH As Double = 1
    Private Lower As Integer = -1, Upper As Integer = -1
    Private Measure As String = ""
    Private Selected As String = ""
    Private ResultsCsv As String = "", SummaryCsv As String = ""

    Sub Main(args As String())
        Dim i As Integer = Array.IndexOf(args, "-macro")
        If i < 0 OrElse i + 1 >= args.Length Then Return
        Dim macroPath As String = FixPath(args(i + 1))
        ' 相対の名前は Fiji.app\macros\ から（Mono では起動時のパスに「\」が残るので自分の場所を直して使う）
        If Not IO.File.Exists(macroPath) Then macroPath = IO.Path.Combine(IO.Path.GetDirectoryName(FixPath(Reflection.Assembly.GetEntryAssembly().Location)), "macros", args(i + 1))
        For Each line As String In IO.File.ReadAllLines(macroPath, System.Text.Encoding.GetEncoding("shift_jis"))
            If Not RunLine(line.Trim()) Then Exit For
        Next
    End Sub

    ''' <summary>マクロの 1 行を行う。run("Quit") で False</summary>
    Function RunLine(line As String) As Boolean
        ' Only the macro forms tested below are recognised. Every other line, including variables,
        ' loops and run commands not listed in the Select, is skipped without error, where Fiji
        ' would run or reject it.
        Dim m As Match = Regex.Match(line, "^run\(""([^""]+)""(?:,\s*""(.*)"")?\);")
        If line.StartsWith("setThreshold(") Then
            Dim t As Match = Regex.Match(line, "\((\d+),\s*(\d+)\)")
            Lower = CInt(t.Groups(1).Value) : Upper = CInt(t.Groups(2).Value)
        ElseIf line.Contains("startsWith(list[i],") Then
            Selected = Regex.Match(line, ",""(\w+)""").Groups(1).Value
        ElseIf line.StartsWith("saveAs(""Results""") Then
            Dim path As String = FixPath(Regex.Match(line, ",\s*""(.*)""\)").Groups(1).Value.Replace("\\", "\"))
            IO.File.WriteAllText(path, If(Selected = "Summary", SummaryCsv, ResultsCsv))
        ElseIf line.Contains("Weka_Segmentation.getResult") Then
            Classify()
        ElseIf m.Success Then
            Dim opts As String = m.Groups(2).Value.Replace("\\", "\")
            Select Case m.Groups(1).Value
                Case "Image Sequence..." : OpenSequence(FixPath(Opt(opts, "open")))
                Case "Image Sequence... " : SaveSequence(FixPath(Opt(opts, "save")))
                Case "Set Scale..."
                    PixelW = Val(Opt(opts, "known")) / Val(Opt(opts, "distance"))
                    PixelH = PixelW * Val(Opt(opts, "pixel"))
                Case "Convert to Mask", "Make Binary" : Binarize()
                Case "Set Measurements..." : Measure = " " & opts & " "
                Case "Analyze Particles..." : Analyze(opts)
                Case "Quit" : Return False
            End Select
        End If
        Return True
    End Function

    ''' <summary>「key=値」または「key=[値]」の値</summary>
    Function Opt(opts As String, key As String) As String
        Return Regex.Match(opts, "\b" & key & "=(\[[^\]]*\]|\S+)").Groups(1).Value.Trim("["c, "]"c)
    End Function

    ''' <summary>open= のファイル（またはフォルダ）があるフォルダの画像を名前順に 1 つのスタックとして開く</summary>
    Sub OpenSequence(path As String)
        Dim folder As String = If(IO.Directory.Exists(path), path, IO.Path.GetDirectoryName(path))
        Slices = ImageFiles(folder).Select(Function(f) ReadGrey(f)).ToList()
        Labels = ImageFiles(folder).Select(Function(f) IO.Path.GetFileNameWithoutExtension(f)).ToList()
        Title = IO.Path.GetFileName(folder.TrimEnd("/"c, "\"c))
    End Sub

    ''' <summary>スタックを 1 枚ずつ TIFF で保存する（名前はスライスのラベル、なければ タイトル0000）</summary>
    Sub SaveSequence(folder As String)
        IO.Directory.CreateDirectory(folder)
        For i As Integer = 0 To Slices.Count - 1
            WriteTiff(IO.Path.Combine(folder, If(Labels(i), Title & i.ToString("0000")) & ".tif"), Slices(i))
        Next
    End Sub

    ''' <summary>しきい値の範囲（未設定なら IsoData で求め、画素の少ない側）を 255、それ以外を 0 にする</summary>
    Sub Binarize()
        ' Thresholds from setThreshold or from this automatic step are module-wide and stay set
        ' for the rest of the macro, so a later binarisation reuses them; in ImageJ a threshold
        ' belongs to each image.
        If Lower < 0 Then
            Dim all As List(Of Byte) = Slices.SelectMany(Function(g) g.Cast(Of Byte)()).ToList()
            Dim t As Double = all.Average(Function(v) CDbl(v)), last As Double = -1
            Do While Math.Abs(t - last) > 0.5
                last = t
                Dim lo As Byte() = all.Where(Function(v) v <= last).ToArray(), hi As Byte() = all.Where(Function(v) v > last).ToArray()
                If lo.Length = 0 OrElse hi.Length = 0 Then Exit Do
                t = (lo.Average(Function(v) CDbl(v)) + hi.Average(Function(v) CDbl(v))) / 2
            Loop
            Dim above As Integer = all.Where(Function(v) v > t).Count()
            If above <= all.Count - above Then Lower = CInt(Math.Floor(t)) + 1 : Upper = 255 Else Lower = 0 : Upper = CInt(Math.Floor(t))
        End If
        For Each g As Byte(,) In Slices
            For y As Integer = 0 To g.GetLength(1) - 1
                For x As Integer = 0 To g.GetLength(0) - 1
                    g(x, y) = If(g(x, y) >= Lower AndAlso g(x, y) <= Upper, CByte(255), CByte(0))
                Next
            Next
        Next
    End Sub

    ''' <summary>Weka 分類の代わり：濃度の値ごとに（6 種より多ければ 6 等分して）0 からのクラス番号にする</summary>
    Sub Classify()
        Dim levels As List(Of Byte) = Slices.SelectMany(Function(g) g.Cast(Of Byte)()).Distinct().OrderBy(Function(v) v).ToList()
        For Each g As Byte(,) In Slices
            For y As Integer = 0 To g.GetLength(1) - 1
                For x As Integer = 0 To g.GetLength(0) - 1
                    ' With more than six distinct grey levels, the range is cut into six equal
                    ' bands. For example, values spanning 0..255 send 128 to (128-0)*6\256 = 3, so
                    ' classes run 0..5. With six or fewer levels, each value's rank in the sorted
                    ' list is its class.
                    g(x, y) = CByte(If(levels.Count <= 6, levels.IndexOf(g(x, y)), (g(x, y) - levels(0)) * 6 \ (levels.Last() - levels(0) + 1)))
                Next
            Next
        Next
        Labels = Slices.Select(Function(g) CStr(Nothing)).ToList()
        Title = "Classified image"
    End Sub

    ''' <summary>
    ''' Analyze Particles：スライスごとに 255 の画素の 8 近傍の塊を粒子とし、size=下限-上限（較正後の面積）、
    ''' exclude（縁に触れる粒子を除く）、include（穴を埋める）に従って Results と Summary の CSV を作る。
    ''' </summary>
    Sub Analyze(opts As String)
        Dim size As String() = Opt(opts, "size").Split("-"c)
        Dim minArea As Double = Val(size(0)), maxArea As Double = If(size(1) = "Infinity", Double.MaxValue, Val(size(1)))
        Dim exclude As Boolean = Regex.IsMatch(opts, "\bexclude\b"), include As Boolean = Regex.IsMatch(opts, "\binclude\b")
        Dim fit As Boolean = Measure.Contains(" fit "), shape As Boolean = Measure.Contains(" shape "), feret As Boolean = Measure.Contains(" feret's ")
        Dim area As Boolean = Measure.Contains(" area ")
        Dim res As New System.Text.StringBuilder(" ,Label" & If(area, ",Area", "") & If(fit, ",Major,Minor,Angle", "") & If(shape, ",Circ.", "") &
            If(feret, ",Feret", "") & ",%Area" & If(feret, ",FeretX,FeretY,FeretAngle,MinFeret", "") & If(shape, ",AR,Round,Solidity", "") & vbLf)
        Dim sum As New System.Text.StringBuilder("Slice,Count,Total Area,Average Size,%Area" & If(fit, ",Major,Minor,Angle", "") & If(shape, ",Circ.,Solidity", "") &
            If(feret, ",Feret,FeretX,FeretY,FeretAngle,MinFeret", "") & vbLf)
        Dim nans As Integer = If(fit, 3, 0) + If(shape, 2, 0) + If(feret, 5, 0)
        Dim row As Integer = 0
        For s As Integer = 0 To Slices.Count - 1
            Dim g As Byte(,) = Slices(s)
            Dim w As Integer = g.GetLength(0), h As Integer = g.GetLength(1)
            Dim done(w - 1, h - 1) As Boolean
            Dim count As Integer = 0, total As Double = 0
            For y0 As Integer = 0 To h - 1
                For x0 As Integer = 0 To w - 1
                    If g(x0, y0) <> 255 OrElse done(x0, y0) Then Continue For
                    Dim particle As List(Of Point) = Flood(x0, y0, w, h, Function(x, y) g(x, y) = 255 AndAlso Not done(x, y), True)
                    particle.ForEach(Sub(p) done(p.X, p.Y) = True)
                    Dim filled As Integer = particle.Count
                    If include Then
                        ' 粒子の外接矩形を 1 画素広げ、その縁から粒子以外をたどって届かない所が穴
                        Dim mine As New HashSet(Of Point)(particle)
                        Dim x1 As Integer = particle.Min(Function(p) p.X) - 1, x2 As Integer = particle.Max(Function(p) p.X) + 1
                        Dim y1 As Integer = particle.Min(Function(p) p.Y) - 1, y2 As Integer = particle.Max(Function(p) p.Y) + 1
                        Dim outside As List(Of Point) = Flood(x1, y1, x2 + 1, y2 + 1, Function(x, y) Not mine.Contains(New Point(x, y)), False, x1, y1)
                        filled = (x2 - x1 + 1) * (y2 - y1 + 1) - outside.Count
                        Dim reached As New HashSet(Of Point)(outside)
                        For y As Integer = Math.Max(y1, 0) To Math.Min(y2, h - 1)
                            For x As Integer = Math.Max(x1, 0) To Math.Min(x2, w - 1)
                                If Not reached.Contains(New Point(x, y)) Then done(x, y) = True
                            Next
                        Next
                    End If
                    Dim a As Double = filled * PixelW * PixelH
                    If exclude AndAlso particle.Any(Function(p) p.X = 0 OrElse p.Y = 0 OrElse p.X = w - 1 OrElse p.Y = h - 1) Then Continue For
                    If a < minArea OrElse a > maxArea Then Continue For
                    count += 1 : total += a : row += 1
                    res.Append(row & "," & Title & ":" & Labels(s) & If(area, "," & F(a), "") & If(fit, ",NaN,NaN,NaN", "") & If(shape, ",NaN", "") & If(feret, ",NaN", "") &
                        "," & F(particle.Count * 100.0 / filled) & If(feret, ",NaN,NaN,NaN,NaN", "") & If(shape, ",NaN,NaN,NaN", "") & vbLf)
                Next
            Next
            sum.Append(Labels(s) & "," & count & "," & F(total) & "," & F(total / count) & "," & F(total * 100 / (w * h * PixelW * PixelH)) &
                String.Concat(Enumerable.Repeat(",NaN", nans)) & vbLf)
        Next
        ResultsCsv = res.ToString() : SummaryCsv = sum.ToString()
    End Sub

    ''' <summary>(x0, y0) からつながる画素（8 近傍または 4 近傍）。範囲は left..right-1, top..bottom-1</summary>
    Function Flood(x0 As Integer, y0 As Integer, right As Integer, bottom As Integer, inside As Func(Of Integer, Integer, Boolean), eight As Boolean, Optional left As Integer = 0, Optional top As Integer = 0) As List(Of Point)
        Dim found As New List(Of Point), seen As New HashSet(Of Point) From {New Point(x0, y0)}
        Dim todo As New Stack(Of Point)(seen)
        Do While todo.Count > 0
            Dim p As Point = todo.Pop()
            found.Add(p)
            For dy As Integer = -1 To 1
                For dx As Integer = -1 To 1
                    Dim q As New Point(p.X + dx, p.Y + dy)
                    If (dx = 0 AndAlso dy = 0) OrElse (Not eight AndAlso dx <> 0 AndAlso dy <> 0) Then Continue For
                    If q.X < left OrElse q.Y < top OrElse q.X >= right OrElse q.Y >= bottom OrElse seen.Contains(q) Then Continue For
                    seen.Add(q)
                    If inside(q.X, q.Y) Then todo.Push(q)
                Next
            Next
        Loop
        Return found
    End Function

    ''' <summary>ImageJ の decimal=3 の書き方（整数はそのまま、NaN は NaN）</summary>
    Function F(v As Double) As String
        If Double.IsNaN(v) Then Return "NaN"
        Return v.ToString(If(v = Math.Floor(v), "0", "0.000"), Globalization.CultureInfo.InvariantCulture)
    End Function

End Module
