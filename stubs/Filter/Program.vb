''' <summary>
''' CraftIT のフィルタプログラムの代役（アプリの filter\ に置く）。引数のフォルダの画像それぞれに
''' 3x3 のメディアンフィルタをかけ、「&lt;フォルダ&gt;_out」に同じ名前の TIFF で書く。
''' </summary>
Module Program

    Sub Main(args As String())
        Dim folder As String = FixPath(String.Join(" ", args).TrimEnd("\"c, "/"c))
        IO.Directory.CreateDirectory(folder & "_out")
        For Each f As String In ImageFiles(folder)
            Dim g As Byte(,) = ReadGrey(f)
            Dim w As Integer = g.GetLength(0), h As Integer = g.GetLength(1)
            Dim filtered(w - 1, h - 1) As Byte
            For y As Integer = 0 To h - 1
                For x As Integer = 0 To w - 1
                    Dim around As New List(Of Byte)
                    For dy As Integer = -1 To 1
                        For dx As Integer = -1 To 1
                            around.Add(g(Math.Min(Math.Max(x + dx, 0), w - 1), Math.Min(Math.Max(y + dy, 0), h - 1)))
                        Next
                    Next
                    around.Sort()
                    filtered(x, y) = around(4)
                Next
            Next
            WriteTiff(IO.Path.Combine(folder & "_out", IO.Path.GetFileNameWithoutExtension(f) & ".tif"), filtered)
        Next
    End Sub

End Module
