''' <summary>
''' AmiraMesh (ASCII) の SpatialGraph を読み込み、近い節点を結合して各節点の分岐数を求める。
''' 結果は AmiraMesh (SpatialGraph / LandmarkSet) と分岐数の集計で返す。
''' </summary>
Public Class clsSGAmiraMesh

    ''' <summary>
    ''' 節点1つの分岐数(つながる辺の数)と座標
    ''' </summary>
    Public Class BranchCount
        ''' <summary>
        ''' Count stays 0 until getBranchCount adds one for each edge end at the vertex.
        ''' </summary>
        Public Property Count As Integer
        Public Property X As Double
        Public Property Y As Double
        Public Property Z As Double
    End Class

    '結合後の節点座標、辺の両端の節点番号、辺の点列
    Private vertices As New List(Of Double())
    ''' <summary>
    ''' Each entry holds the two merged-vertex indexes of an edge, as positions in vertices.
    ''' setSpatialGraph replaces vertices but appends to this list and to edgePoints.
    ''' </summary>
    Private edges As New List(Of Integer())
    ''' <summary>
    ''' This list runs parallel to edges: entry k holds the point list of edge k, from its first to
    ''' its last point.
    ''' </summary>
    Private edgePoints As New List(Of List(Of Double()))

    Public Sub New()
    End Sub

    ''' <summary>
    ''' SpatialGraphファイルを読み込み、mergeDistより近い節点を1つに結合する
    ''' </summary>
    ''' <param name="filePath">AmiraMesh ASCII の SpatialGraph ファイル</param>
    ''' <param name="konpon">呼び出し側は常に0(使用しない)</param>
    ''' <param name="mergeDist">分岐点結合距離(0なら結合しない)</param>
    ''' <param name="flag">呼び出し側は常にFalse(使用しない)</param>
    ''' <returns>読み込めなかったときはメッセージを出してFalse</returns>
    Public Function setSpatialGraph(ByVal filePath As String, ByVal konpon As Double, ByVal mergeDist As Double, ByVal flag As Boolean) As Boolean
        ' The file is read in one pass. Header declarations fill labels, and each data block that
        ' follows an "@n" line fills its own list in data.
        Dim labels As New Dictionary(Of String, String)          'データ名 → @番号
        Dim data As New Dictionary(Of String, List(Of Double))   '@番号 → 値
        Dim current As List(Of Double) = Nothing
        Try
            For Each line As String In System.IO.File.ReadAllLines(filePath)
                Dim s As String = line.Trim()
                ' A declaration such as "VERTEX { float[3] VertexCoordinates } @1" gives group 1
                ' "VertexCoordinates" and group 2 "@1". The "=" is optional.
                Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(s, "^\w+\s*\{\s*\S+\s+(\w+)\s*\}\s*=?\s*(@\d+)")
                If m.Success Then
                    labels(m.Groups(1).Value) = m.Groups(2).Value
                ElseIf System.Text.RegularExpressions.Regex.IsMatch(s, "^@\d+$") Then
                    current = New List(Of Double)
                    data(s) = current
                ElseIf current IsNot Nothing AndAlso s <> "" AndAlso Not s.StartsWith("#") Then
                    For Each tok As String In s.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                        ' A token that is not a number makes Double.Parse throw, and the catch
                        ' below then reports the file as unreadable.
                        current.Add(Double.Parse(tok, Globalization.CultureInfo.InvariantCulture))
                    Next
                End If
            Next
            ' If any of the four names is missing, the dictionary lookup throws, so the whole read
            ' fails and returns False.
            Dim coords As List(Of Double) = data(labels("VertexCoordinates"))
            Dim conn As List(Of Double) = data(labels("EdgeConnectivity"))
            Dim nums As List(Of Double) = data(labels("NumEdgePoints"))
            Dim points As List(Of Double) = data(labels("EdgePointCoordinates"))
            Dim n As Integer = coords.Count \ 3

            '近い節点の結合(x座標順に並べ、x の差が mergeDist 未満の組だけ距離を調べる)
            Dim root(n - 1) As Integer
            ' Every vertex starts as its own group, a union-find forest where root(i)=i marks a
            ' root.
            For i As Integer = 0 To n - 1
                root(i) = i
            Next
            ' The vertex indexes are sorted by x, so each inner scan can stop early.
            Dim order() As Integer = Enumerable.Range(0, n).OrderBy(Function(i) coords(3 * i)).ToArray()
            For a As Integer = 0 To n - 1
                For b As Integer = a + 1 To n - 1
                    Dim i As Integer = order(a)
                    Dim j As Integer = order(b)
                    ' In x order the gap only grows as b moves on, so once it reaches mergeDist no
                    ' later vertex can be close enough. With mergeDist 0 the gap is always ≥ 0, so
                    ' nothing merges.
                    If coords(3 * j) - coords(3 * i) >= mergeDist Then Exit For
                    ' Squared distances are compared, so no square root is needed. For example,
                    ' (0,0,0) and (1,1,0) with mergeDist 2 give 2 < 4, and the two merge.
                    If (coords(3 * i) - coords(3 * j)) ^ 2 + (coords(3 * i + 1) - coords(3 * j + 1)) ^ 2 + (coords(3 * i + 2) - coords(3 * j + 2)) ^ 2 < mergeDist ^ 2 Then
                        ' Joining the two roots merges whole groups, so chains such as A near B
                        ' and B near C end up in one group.
                        root(FindRoot(root, i)) = FindRoot(root, j)
                    End If
                Next
            Next

            '結合した節点に新しい番号を振り、座標はその平均とする
            Dim newIndex(n - 1) As Integer
            Dim groups As New Dictionary(Of Integer, Integer)
            Dim sums As New List(Of Double())   'x, y, z の和と個数
            For i As Integer = 0 To n - 1
                ' New numbers are given in the order each group first appears by original index,
                ' so the numbering is the same from run to run.
                Dim r As Integer = FindRoot(root, i)
                If Not groups.ContainsKey(r) Then
                    groups(r) = sums.Count
                    sums.Add(New Double(3) {})
                End If
                newIndex(i) = groups(r)
                Dim sm As Double() = sums(newIndex(i))
                sm(0) += coords(3 * i) : sm(1) += coords(3 * i + 1) : sm(2) += coords(3 * i + 2) : sm(3) += 1
            Next
            ' The merged position is the mean of the group. For example, (0,0,0) and (2,0,0)
            ' become (1,0,0).
            vertices = sums.Select(Function(sm) New Double() {sm(0) / sm(3), sm(1) / sm(3), sm(2) / sm(3)}).ToList()

            '辺の付け替え(結合した節点どうしを結ぶ短い辺は除く)
            Dim p As Integer = 0
            ' The points of edge k sit consecutively in points, starting at offset p, and
            ' NumEdgePoints gives how many each edge has.
            For k As Integer = 0 To nums.Count - 1
                Dim a As Integer = CInt(conn(2 * k))
                Dim b As Integer = CInt(conn(2 * k + 1))
                Dim pts As New List(Of Double())
                For q As Integer = p To p + CInt(nums(k)) - 1
                    pts.Add(New Double() {points(3 * q), points(3 * q + 1), points(3 * q + 2)})
                Next
                ' p moves on before the skip test, so a dropped edge still uses up its points and
                ' later edges stay aligned.
                p += CInt(nums(k))
                ' This drops an edge whose two different ends merged into one vertex. An edge that
                ' was already a loop (a=b) in the file is kept.
                If newIndex(a) = newIndex(b) AndAlso a <> b Then Continue For
                ' The end points are replaced with the merged vertex coordinates, so each edge
                ' still meets its vertex after the move.
                pts(0) = vertices(newIndex(a))
                pts(pts.Count - 1) = vertices(newIndex(b))
                edges.Add(New Integer() {newIndex(a), newIndex(b)})
                edgePoints.Add(pts)
            Next
            Return True
        Catch ex As Exception
            MsgBox("SpatialGraphファイルを読み込めませんでした。" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "エラー")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 結合後の各節点の分岐数と座標
    ''' </summary>
    ''' <param name="flag">呼び出し側は常にTrue(使用しない)</param>
    ''' <returns>節点番号 → 分岐数・座標</returns>
    Public Function getBranchCount(ByVal flag As Boolean) As Dictionary(Of Integer, BranchCount)
        Dim info As New Dictionary(Of Integer, BranchCount)
        For i As Integer = 0 To vertices.Count - 1
            ' Every merged vertex gets an entry, so a vertex with no edges appears with Count 0.
            info(i) = New BranchCount With {.X = vertices(i)(0), .Y = vertices(i)(1), .Z = vertices(i)(2)}
        Next
        For Each ed As Integer() In edges
            ' A loop edge adds 2 to its single vertex, once for each end.
            info(ed(0)).Count += 1
            info(ed(1)).Count += 1
        Next
        Return info
    End Function

    ''' <summary>
    ''' 結合後のグラフを AmiraMesh ASCII の SpatialGraph として出力する
    ''' </summary>
    ''' <param name="flag">呼び出し側は常にFalse(使用しない)</param>
    Public Sub outputSpatialGraph(ByVal filePath As String, ByVal flag As Boolean)
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("# AmiraMesh 3D ASCII 2.0").AppendLine()
        sb.AppendLine("define VERTEX " & vertices.Count)
        sb.AppendLine("define EDGE " & edges.Count)
        ' POINT is the total over all edges, and it must equal the number of lines written under
        ' @4.
        sb.AppendLine("define POINT " & edgePoints.Sum(Function(pts) pts.Count)).AppendLine()
        sb.AppendLine("Parameters {").AppendLine("    ContentType ""HxSpatialGraph""").AppendLine("}").AppendLine()
        sb.AppendLine("VERTEX { float[3] VertexCoordinates } @1")
        sb.AppendLine("EDGE { int[2] EdgeConnectivity } @2")
        sb.AppendLine("EDGE { int NumEdgePoints } @3")
        sb.AppendLine("POINT { float[3] EdgePointCoordinates } @4").AppendLine()
        sb.AppendLine("# Data section follows").AppendLine("@1")
        ' Vertices are written in list order, so the indexes written under @2 refer to these rows.
        For Each v As Double() In vertices
            sb.AppendLine(Xyz(v))
        Next
        sb.AppendLine().AppendLine("@2")
        For Each ed As Integer() In edges
            sb.AppendLine(ed(0) & " " & ed(1))
        Next
        sb.AppendLine().AppendLine("@3")
        For Each pts As List(Of Double()) In edgePoints
            sb.AppendLine(CStr(pts.Count))
        Next
        sb.AppendLine().AppendLine("@4")
        For Each pts As List(Of Double()) In edgePoints
            For Each v As Double() In pts
                sb.AppendLine(Xyz(v))
            Next
        Next
        System.IO.File.WriteAllText(filePath, sb.ToString())
    End Sub

    ''' <summary>
    ''' 分岐点(分岐数3以上)を AmiraMesh ASCII の LandmarkSet として出力する
    ''' </summary>
    Public Sub outputBranchLandMark(ByVal filePath As String, ByVal info As Dictionary(Of Integer, BranchCount))
        ' Only vertices with three or more edges count as branch points. Ends (1) and pass-through
        ' points (2) are left out.
        Dim branches As List(Of BranchCount) = info.Values.Where(Function(bc) bc.Count >= 3).ToList()
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("# AmiraMesh 3D ASCII 2.0").AppendLine()
        sb.AppendLine("define Markers " & branches.Count).AppendLine()
        sb.AppendLine("Parameters {").AppendLine("    NumSets 1,").AppendLine("    ContentType ""LandmarkSet""").AppendLine("}").AppendLine()
        sb.AppendLine("Markers { float[3] Coordinates } @1").AppendLine()
        sb.AppendLine("# Data section follows").AppendLine("@1")
        For Each bc As BranchCount In branches
            sb.AppendLine(Xyz(New Double() {bc.X, bc.Y, bc.Z}))
        Next
        System.IO.File.WriteAllText(filePath, sb.ToString())
    End Sub

    ''' <summary>
    ''' 分岐数ごとの節点数。maxBranch 以上はまとめて maxBranch に数える(0～maxBranch は必ずある)
    ''' </summary>
    Public Function sumBranchCount(ByVal info As Dictionary(Of Integer, BranchCount), ByVal maxBranch As Integer) As Dictionary(Of Integer, Integer)
        Dim density As New Dictionary(Of Integer, Integer)
        ' Keys 0 to maxBranch are created first, so every count in that range appears even when it
        ' is 0.
        For ii As Integer = 0 To maxBranch
            density(ii) = 0
        Next
        For Each bc As BranchCount In info.Values
            ' For example, with maxBranch 4 a vertex with 6 edges is counted under 4.
            density(Math.Min(bc.Count, maxBranch)) += 1
        Next
        Return density
    End Function

    Private Shared Function FindRoot(ByVal root() As Integer, ByVal i As Integer) As Integer
        ' The loop follows parent links until a vertex points to itself. Nothing is shortened on
        ' the way, so long chains are walked in full each time.
        Do While root(i) <> i
            i = root(i)
        Loop
        Return i
    End Function

    Private Shared Function Xyz(ByVal v As Double()) As String
        ' The invariant culture always writes "." as the decimal point, matching how
        ' setSpatialGraph parses numbers.
        Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0} {1} {2}", v(0), v(1), v(2))
    End Function

End Class
