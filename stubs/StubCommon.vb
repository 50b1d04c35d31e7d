''' <summary>
''' 代役プログラム（Fiji・Avizo・cmd・フィルタ）の共通部分：パスの補正と 8bit 画像の読み書き。
''' </summary>
Module StubCommon

    ''' <summary>
    ''' Windows 形式のパスをこの OS で開ける形にする。Mono は引数の引用符の外にある「\」を落とすので
    ''' （例 /app\WorkingDir → /appWorkingDir）、実在するフォルダ名を手掛かりに区切りを戻す。
    ''' </summary>
    Function FixPath(p As String) As String
        If IO.Path.DirectorySeparatorChar = "\"c OrElse p = "" Then Return p
        p = p.Replace("\", "/")
        If IO.File.Exists(p) OrElse IO.Directory.Exists(p) Then Return p
        Dim cur As String = If(p.StartsWith("/"), "/", ".")
        For Each seg As String In p.Split("/"c)
            Do While seg <> ""
                Dim nxt As String = IO.Path.Combine(cur, seg)
                If IO.File.Exists(nxt) OrElse IO.Directory.Exists(nxt) OrElse Not IO.Directory.Exists(cur) Then cur = nxt : Exit Do
                Dim s As String = seg
                Dim name As String = IO.Directory.GetDirectories(cur).Select(Function(d) IO.Path.GetFileName(d)).
                    Where(Function(n) s.StartsWith(n)).OrderByDescending(Function(n) n.Length).FirstOrDefault()
                If name Is Nothing Then cur = nxt : Exit Do
                cur = IO.Path.Combine(cur, name)
                seg = seg.Substring(name.Length)
            Loop
        Next
        Return cur
    End Function

    ''' <summary>画像フォルダの画像ファイル（名前順）</summary>
    Function ImageFiles(folder As String) As List(Of String)
        Return IO.Directory.GetFiles(folder).Where(Function(f) {".tif", ".tiff", ".png", ".jpg", ".jpeg", ".bmp", ".gif"}.Contains(IO.Path.GetExtension(f).ToLower())).
            OrderBy(Function(f) f, StringComparer.OrdinalIgnoreCase).ToList()
    End Function

    ''' <summary>画像を濃度値 (x, y) の配列で読む（カラーは赤の値）</summary>
    Function ReadGrey(path As String) As Byte(,)
        Using bmp As New System.Drawing.Bitmap(path)
            Dim g(bmp.Width - 1, bmp.Height - 1) As Byte
            For y As Integer = 0 To bmp.Height - 1
                For x As Integer = 0 To bmp.Width - 1
                    g(x, y) = bmp.GetPixel(x, y).R
                Next
            Next
            Return g
        End Using
    End Function

    ''' <summary>8bit グレーの非圧縮 TIFF を書く</summary>
    Sub WriteTiff(path As String, g As Byte(,))
        Dim w As Integer = g.GetLength(0), h As Integer = g.GetLength(1)
        ' タグ, 型(3=SHORT, 4=LONG), 値。画素は IFD の直後（8 + 2 + 9*12 + 4 = 122 バイト目）から
        Dim tags As Integer(,) = {{256, 4, w}, {257, 4, h}, {258, 3, 8}, {259, 3, 1}, {262, 3, 1}, {273, 4, 122}, {277, 3, 1}, {278, 4, h}, {279, 4, w * h}}
        Using bw As New IO.BinaryWriter(IO.File.Create(path))
            bw.Write(New Byte() {&H49, &H49, 42, 0})
            bw.Write(8)
            bw.Write(CShort(9))
            For i As Integer = 0 To 8
                bw.Write(CShort(tags(i, 0))) : bw.Write(CShort(tags(i, 1))) : bw.Write(1)
                If tags(i, 1) = 3 Then bw.Write(CShort(tags(i, 2))) : bw.Write(CShort(0)) Else bw.Write(tags(i, 2))
            Next
            bw.Write(0)
            For y As Integer = 0 To h - 1
                For x As Integer = 0 To w - 1
                    bw.Write(g(x, y))
                Next
            Next
        End Using
    End Sub

End Module
