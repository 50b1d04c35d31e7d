''' <summary>
''' cmd.exe の代役（環境変数 ComSpec に置く）。このプログラムが渡す「/c …」の行だけを行う：
''' 「X:&amp;&amp; cd &lt;フォルダ&gt;&amp;&amp; type &lt;パターン&gt; &gt; &lt;出力&gt;」（当てはまるファイルを名前順にそのまま連結）と、
''' 「&lt;exe&gt; "&lt;フォルダ&gt;"」（そのプログラムを起動して終わるのを待つ）。
''' </summary>
Module Program

    Function Main(args As String()) As Integer
        ' Mono が分けた引数をつなぎ直す（空白を含むものは引用符で囲む）
        Dim line As String = String.Join(" ", args.Skip(1).Select(Function(a) If(a.Contains(" "), """" & a & """", a)))
        Dim folder As String = Environment.CurrentDirectory
        For Each part As String In line.Split({"&&"}, StringSplitOptions.None).Select(Function(p) p.Trim())
            Dim type As Match = Regex.Match(part, "^type\s+(\S+)\s*>\s*(.+)$")
            If part = "" OrElse Regex.IsMatch(part, "^([A-Za-z]:|/)$") Then
                ' ドライブの切り替え
            ElseIf part.StartsWith("cd ") Then
                folder = FixPath(part.Substring(3).Trim().Trim(""""c))
            ElseIf type.Success Then
                Using output As IO.FileStream = IO.File.Create(FixPath(type.Groups(2).Value.Trim().Trim(""""c)))
                    For Each f As String In IO.Directory.GetFiles(folder, type.Groups(1).Value).OrderBy(Function(n) n, StringComparer.OrdinalIgnoreCase)
                        Dim bytes As Byte() = IO.File.ReadAllBytes(f)
                        output.Write(bytes, 0, bytes.Length)
                    Next
                End Using
            Else
                ' Any other part is started directly as a program, and its exit code ends the
                ' whole line, so later && parts never run, unlike in cmd.
                Dim command As Match = Regex.Match(part, "^(""[^""]*""|\S+)\s*(.*)$")
                Dim started As Process = Process.Start(New ProcessStartInfo(FixPath(command.Groups(1).Value.Trim(""""c)), command.Groups(2).Value) With {.UseShellExecute = False})
                started.WaitForExit()
                Return started.ExitCode
            End If
        Next
        Return 0
    End Function

End Module
