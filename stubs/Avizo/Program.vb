''' <summary>
''' Avizo / Amira（Avizo.exe）の代役。引数の .scro（frmMain.AmiraScript.vb の GenerateScript が書く Tcl）を読み、
''' スクリプトが書き出させるファイルだけを、ラベル画像のボクセルと +box の大きさから素直に計算して書く：
''' removeIslands の後のクラスごとの連結成分（26 近傍）の数と体積（Class&lt;i&gt;.Statistics.csv、ClassDummy）、
''' ラベル解析・フラクタル次元（ボックスカウント）・曲率の CSV、SpatialGraph の .am（スライスごとの断面の重心を
''' 重なる断面どうし結んだ線）、最後に Classified-image0000.MaterialStatistics.csv（一時名で書いて名前を変える）。
''' 表面メッシュが要る値は、スクリプトが「未計算」に使う -1 にする。
''' </summary>
Module Program

    Private Vol As Byte(,,)
    Private W As Integer, H As Integer, D As Integer
    Private Vx As Double, Vy As Double, Vz As Double

    Sub Main(args As String())
        Dim script As String = IO.File.ReadAllText(FixPath(String.Join(" ", args)), System.Text.Encoding.GetEncoding("shift_jis"))
        Dim folder As String = FixPath(Regex.Match(script, "set dir ""(.*)""").Groups(1).Value)
        Dim files As List(Of String) = ImageFiles(folder).Where(Function(f) IO.Path.GetExtension(f).ToLower() = ".tif").ToList()
        Dim slices As List(Of Byte(,)) = files.Select(Function(f) ReadGrey(f)).ToList()
        W = slices(0).GetLength(0) : H = slices(0).GetLength(1) : D = slices.Count
        ReDim Vol(W - 1, H - 1, D - 1)
        For z As Integer = 0 To D - 1
            For y As Integer = 0 To H - 1
                For x As Integer = 0 To W - 1
                    Vol(x, y, z) = slices(z)(x, y)
                Next
            Next
        Next
        ' +box 0 spa 0 spb 0 spc はボクセル中心の範囲なので、ボクセルの大きさは 範囲 / (個数 - 1)
        Dim box As Match = Regex.Matches(script, "\+box 0 (\S+) 0 (\S+)\s+0 (\S+)").Cast(Of Match)().Last()
        Vx = Size(box.Groups(1).Value, W) : Vy = Size(box.Groups(2).Value, H) : Vz = Size(box.Groups(3).Value, D)
        RemoveIslands(CInt(Regex.Match(script, "removeIslands (\d+)").Groups(1).Value))

        Dim statistics As String = ""
        ' Only the save commands matched by this pattern produce output, and every other command
        ' in the script is skipped, whereas Avizo executes the whole Tcl script.
        For Each m As Match In Regex.Matches(script, "eval ""([^""]+)"" \$saveCmd ""CSV"" ""([^""]+)""|SpatialGraph_Class(\d+)"" \$saveCmd \$sptFormat ""([^""]+)""|set csvfilename ""([^""]+)""")
            Dim target As String = m.Groups(1).Value, path As String = FixPath(m.Groups(2).Value & m.Groups(4).Value & m.Groups(5).Value)
            ' 書き出し先の名前は Class<i>. を含む（ClassDummy は Class1 の表）
            Dim c As String = Regex.Match(IO.Path.GetFileName(path), "Class(\d+)\.").Groups(1).Value
            Dim cls As Integer = If(c = "", 1, CInt(c))
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            If target.EndsWith(".statistics") Then
                Dim comps As List(Of Integer) = Components(Function(x, y, z) Vol(x, y, z) = cls - 1)
                Dim euler As Boolean = script.Contains("SurfaceStatistics_Euler" & cls & """")
                ' 表の 0 行目をスクリプトと同じく 成分数, 表面積, 総体積, オイラー数 0/2/4 の個数 で上書きしたもの
                IO.File.WriteAllText(path, "Components,Area,Volume,Euler0,Euler2,Euler4" & vbLf &
                    comps.Count & ",-1," & N(comps.Sum() * Vx * Vy * Vz) & ",-1,-1,-1" & vbLf)
            ElseIf target.Contains(".Label-Analysis") Then
                ' Each component gets only its running number followed by ten -1 values, whereas
                ' Avizo's label analysis measures each label's lengths, orientations and shape.
                IO.File.WriteAllText(path, "Label,Length3d,LengthOrientPhi,LengthOrientTheta,Width3d,WidthOrientPhi,WidthOrientTheta,Breadth3d,BreadthOrientPhi,BreadthOrientTheta,Shape_VA3d" & vbLf &
                    String.Concat(Components(Function(x, y, z) Vol(x, y, z) = cls - 1).Select(Function(v, i) (i + 1) & String.Concat(Enumerable.Repeat(",-1", 10)) & vbLf)))
            ElseIf target.Contains(".Fractal") Then
                IO.File.WriteAllText(path, "FractalDimension" & vbLf & N(Fractal(cls - 1)) & vbLf)
            ElseIf path.EndsWith(".Curvature.csv") Then
                ' 三角形は作らないので見出しだけ
                IO.File.WriteAllText(path, "index, TriangleArea, MeanCurvature, GaussCurvature" & vbLf)
            ElseIf path.EndsWith(".am") Then
                WriteSpatialGraph(path, cls - 1)
            ElseIf target.EndsWith("MaterialStatistics") Then
                statistics = path
            End If
        Next
        If statistics = "" Then Return
        Dim table As New System.Text.StringBuilder("Material,Count,Volume" & vbLf)
        ' Rows run from value 0 to the largest voxel value present and are named Exterior or
        ' Material plus the number, whereas Avizo's material statistics take material names from
        ' the label field. A value that no voxel has still gets a row with count 0.
        For v As Integer = 0 To Vol.Cast(Of Byte)().Max()
            Dim value As Integer = v
            Dim count As Integer = Vol.Cast(Of Byte)().Count(Function(b) b = value)
            table.Append(If(v = 0, "Exterior", "Material" & v) & "," & count & "," & N(count * Vx * Vy * Vz) & vbLf)
        Next
        IO.File.WriteAllText(statistics & ".tmp", table.ToString())
        IO.File.Move(statistics & ".tmp", statistics)
    End Sub

    Function Size(range As String, count As Integer) As Double
        Return If(count > 1, Val(range) / (count - 1), 1)
    End Function

    Function N(v As Double) As String
        Return v.ToString("R", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>26 近傍でつながったボクセルの塊それぞれのボクセル数</summary>
    Function Components(inside As Func(Of Integer, Integer, Integer, Boolean)) As List(Of Integer)
        Return Blobs(inside).Select(Function(b) b.Count).ToList()
    End Function

    Function Blobs(inside As Func(Of Integer, Integer, Integer, Boolean)) As List(Of List(Of Integer()))
        Dim seen(W - 1, H - 1, D - 1) As Boolean
        Dim result As New List(Of List(Of Integer()))
        For z0 As Integer = 0 To D - 1
            For y0 As Integer = 0 To H - 1
                For x0 As Integer = 0 To W - 1
                    If seen(x0, y0, z0) OrElse Not inside(x0, y0, z0) Then Continue For
                    Dim blob As New List(Of Integer()), todo As New Stack(Of Integer())
                    todo.Push({x0, y0, z0}) : seen(x0, y0, z0) = True
                    Do While todo.Count > 0
                        Dim p As Integer() = todo.Pop()
                        blob.Add(p)
                        For dz As Integer = -1 To 1
                            For dy As Integer = -1 To 1
                                For dx As Integer = -1 To 1
                                    Dim x As Integer = p(0) + dx, y As Integer = p(1) + dy, z As Integer = p(2) + dz
                                    If x < 0 OrElse y < 0 OrElse z < 0 OrElse x >= W OrElse y >= H OrElse z >= D OrElse seen(x, y, z) Then Continue For
                                    If inside(x, y, z) Then seen(x, y, z) = True : todo.Push({x, y, z})
                                Next
                            Next
                        Next
                    Loop
                    result.Add(blob)
                Next
            Next
        Next
        Return result
    End Function

    ''' <summary>removeIslands：minSize ボクセル未満の塊を、まわりで一番多いラベルに塗り替える</summary>
    Sub RemoveIslands(minSize As Integer)
        For v As Integer = 0 To 255
            Dim value As Integer = v
            For Each blob As List(Of Integer()) In Blobs(Function(x, y, z) Vol(x, y, z) = value).Where(Function(b) b.Count < minSize)
                Dim around As New List(Of Byte)
                For Each p As Integer() In blob
                    For Each q As Integer() In {({p(0) - 1, p(1), p(2)}), ({p(0) + 1, p(1), p(2)}), ({p(0), p(1) - 1, p(2)}), ({p(0), p(1) + 1, p(2)}), ({p(0), p(1), p(2) - 1}), ({p(0), p(1), p(2) + 1})}
                        If q(0) >= 0 AndAlso q(1) >= 0 AndAlso q(2) >= 0 AndAlso q(0) < W AndAlso q(1) < H AndAlso q(2) < D AndAlso Vol(q(0), q(1), q(2)) <> value Then around.Add(Vol(q(0), q(1), q(2)))
                    Next
                Next
                If around.Count = 0 Then Continue For
                Dim fill As Byte = around.GroupBy(Function(b) b).OrderByDescending(Function(g) g.Count()).First().Key
                blob.ForEach(Sub(p) Vol(p(0), p(1), p(2)) = fill)
            Next
        Next
    End Sub

    ''' <summary>ボックスカウント法のフラクタル次元（箱の辺 1, 2, 4, … ボクセルで log N と log(1/辺) の傾き）</summary>
    Function Fractal(value As Integer) As Double
        Dim xs As New List(Of Double), ys As New List(Of Double)
        Dim s As Integer = 1
        Do While s <= Math.Max(W, Math.Max(H, D))
            Dim boxes As New HashSet(Of String)
            For z As Integer = 0 To D - 1
                For y As Integer = 0 To H - 1
                    For x As Integer = 0 To W - 1
                        If Vol(x, y, z) = value Then boxes.Add((x \ s) & "," & (y \ s) & "," & (z \ s))
                    Next
                Next
            Next
            If boxes.Count > 0 Then xs.Add(Math.Log(1 / s)) : ys.Add(Math.Log(boxes.Count))
            s *= 2
        Loop
        If xs.Count < 2 Then Return Double.NaN
        Dim mx As Double = xs.Average(), my As Double = ys.Average()
        Return xs.Select(Function(x, i) (x - mx) * (ys(i) - my)).Sum() / xs.Select(Function(x) (x - mx) ^ 2).Sum()
    End Function

    ''' <summary>
    ''' 骨格の代わりのグラフ：スライスごとにクラスの断面（8 近傍の塊）の重心を点とし、
    ''' 隣のスライスで重なる断面どうしを辺で結んで AmiraMesh ascii SpatialGraph で書く。
    ''' </summary>
    Sub WriteSpatialGraph(path As String, value As Integer)
        Dim nodes As New List(Of Double()), sliceOf As New List(Of HashSet(Of Integer)), edges As New List(Of Integer())
        Dim firstInSlice As New List(Of Integer)
        For z As Integer = 0 To D - 1
            Dim zz As Integer = z
            firstInSlice.Add(nodes.Count)
            Dim saveD As Integer = D
            D = 1
            For Each blob As List(Of Integer()) In Blobs(Function(x, y, k) Vol(x, y, zz) = value)
                nodes.Add({blob.Average(Function(p) p(0)) * Vx, blob.Average(Function(p) p(1)) * Vy, zz * Vz})
                sliceOf.Add(New HashSet(Of Integer)(blob.Select(Function(p) p(1) * W + p(0))))
            Next
            D = saveD
        Next
        firstInSlice.Add(nodes.Count)
        For z As Integer = 0 To D - 2
            For a As Integer = firstInSlice(z) To firstInSlice(z + 1) - 1
                For b As Integer = firstInSlice(z + 1) To firstInSlice(z + 2) - 1
                    If sliceOf(a).Overlaps(sliceOf(b)) Then edges.Add({a, b})
                Next
            Next
        Next
        Dim xyz As Func(Of Double(), String) = Function(p) N(p(0)) & " " & N(p(1)) & " " & N(p(2))
        IO.File.WriteAllText(path, "# AmiraMesh 3D ASCII 2.0" & vbLf & vbLf &
            "define VERTEX " & nodes.Count & vbLf & "define EDGE " & edges.Count & vbLf & "define POINT " & edges.Count * 2 & vbLf & vbLf &
            "Parameters {" & vbLf & "    ContentType ""HxSpatialGraph""" & vbLf & "}" & vbLf & vbLf &
            "VERTEX { float[3] VertexCoordinates } @1" & vbLf & "EDGE { int[2] EdgeConnectivity } @2" & vbLf &
            "EDGE { int NumEdgePoints } @3" & vbLf & "POINT { float[3] EdgePointCoordinates } @4" & vbLf & vbLf &
            "@1" & vbLf & String.Concat(nodes.Select(Function(p) xyz(p) & vbLf)) & vbLf &
            "@2" & vbLf & String.Concat(edges.Select(Function(e) e(0) & " " & e(1) & vbLf)) & vbLf &
            "@3" & vbLf & String.Concat(edges.Select(Function(e) "2" & vbLf)) & vbLf &
            "@4" & vbLf & String.Concat(edges.Select(Function(e) xyz(nodes(e(0))) & vbLf & xyz(nodes(e(1))) & vbLf)))
    End Sub

End Module
