Imports System.IO
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Polls until the 3D run flags completion and its material statistics file is free, then
    ''' appends the 3D values to the 2D summary once. Each time a summary template is written, the
    ''' half-second sleep blocks the UI thread.
    ''' </summary>
    Private Sub TimAnalyze3d_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimAnalyze3d.Tick

        ' _analysis3dDone is shared with TimAllAnalyze3d_Tick. Whichever handler processes first
        ' clears it, so the other does nothing on its later ticks.
        If _analysis3dDone = True Then
            Dim summaryPath As String = Path.Combine(TxtAnalyzeCsvOutputFolder.Text, "AllClasses2d.csv")

            If File.Exists(summaryPath) = False Then
                ' ProcessMaterialStatistics needs a header and six class rows in AllClasses2d.csv,
                ' so a blank template is written when none exists. The 3D columns are then
                ' appended to empty 2D rows.
                WriteSummaryTemplate(TxtAnalyzeCsvOutputFolder.Text)
                Thread.Sleep(500)
            End If

            Dim statisticsPath As String = TxtAnalyzeCsvOutputFolder3d.Text + "\Classified-image0000.MaterialStatistics.csv"

            ' Until the file exists and no other process holds it open, this waits for a later
            ' tick, so a file still being written is not read.
            If File.Exists(statisticsPath) = True AndAlso IsFileAlreadyOpen(statisticsPath) = False Then

                ' ProcessMaterialStatistics shows its own errors in a message box and does not
                ' throw, so the flag and the timer below are reset even when it fails.
                ProcessMaterialStatistics(TxtAnalyzeCsvOutputFolder.Text)
                ' Clearing the flag and stopping the timer make each run process only once.
                _analysis3dDone = False
                TimAnalyze3d.Stop()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Follows the same flow as TimAnalyze3d_Tick for the All run, except that the template, the
    ''' readiness check and the statistics all use TxtAllAnalyzeCsvOutputFolder.
    ''' </summary>
    Private Sub TimAllAnalyze3d_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimAllAnalyze3d.Tick

        If _analysis3dDone = True Then
            Dim summaryPath As String = Path.Combine(TxtAllAnalyzeCsvOutputFolder.Text, "AllClasses2d.csv")

            If File.Exists(summaryPath) = False Then
                WriteSummaryTemplate(TxtAllAnalyzeCsvOutputFolder.Text)
                Thread.Sleep(500)
            End If

            Dim statisticsPath As String = TxtAllAnalyzeCsvOutputFolder.Text + "\Classified-image0000.MaterialStatistics.csv"

            If File.Exists(statisticsPath) = True AndAlso IsFileAlreadyOpen(statisticsPath) = False Then

                ProcessMaterialStatistics(TxtAllAnalyzeCsvOutputFolder.Text)
                _analysis3dDone = False
                TimAllAnalyze3d.Stop()
            End If
        End If

    End Sub

    ''' <summary>
    ''' 3D解析結果の集計。folder の AllClasses2d.csv の各クラス行(Class1～Class6)の後ろに、
    ''' Avizo/Amira スクリプト(GenerateScript)が folder に書いた 3D の値を付けて AllClasses2d3d.csv に書き出す。
    ''' Class&lt;i&gt;.Statistics.csv の2行目(row 0): 個数, 表面積, 体積, オイラー数0/2/4の個数。
    ''' Classified-image0000.MaterialStatistics.csv: ラベル値順(ラベル i-1 = Class i)の行の Volume 列から体積率。
    ''' Class&lt;i&gt;.LabelAnalysis.csv / .Fractal.csv / .Curvature.csv: 見出しで列を探し平均値(と標準偏差)。
    ''' 列は ExportClassSummary と同じく 3D のチェックボックスで決まり、無いファイルの値は NaN になる。
    ''' </summary>
    Private Sub ProcessMaterialStatistics(ByVal folder As String)
        ' CSVを行(フィールド配列)のリストとして読む。1行目は見出し。ファイルが無ければ空のリスト
        Dim readCsv = Function(fileName As String) As List(Of String())
                          Dim rows As New List(Of String())
                          If File.Exists(Path.Combine(folder, fileName)) Then
                              ' TextFieldParser keeps quoted fields that contain commas whole.
                              ' Files are read as Shift-JIS, like the summary they are joined to.
                              Dim parser As New FileIO.TextFieldParser(Path.Combine(folder, fileName), System.Text.Encoding.GetEncoding("shift_jis"))
                              parser.SetDelimiters(",")
                              While Not parser.EndOfData
                                  rows.Add(parser.ReadFields())
                              End While
                              parser.Close()
                          End If
                          Return rows
                      End Function
        ' 見出しが prefix で始まる列(prefix が "" のときは最後の列)の平均値。sd が True なら標準偏差も続ける
        Dim columnStat = Function(rows As List(Of String()), prefix As String, sd As Boolean) As String
                             Dim values As New List(Of Double)
                             ' col is -1 for an empty file. An empty prefix picks the last header
                             ' column, so a three-field header gives index 2. Row 0 is the header,
                             ' so the loop below starts at 1.
                             Dim col As Integer = If(rows.Count = 0, -1, If(prefix = "", rows(0).Length - 1, FindIndexByPrefix(rows(0), prefix)))
                             For r As Integer = 1 To rows.Count - 1
                                 ' Rows too short to have the column are skipped rather than
                                 ' counted.
                                 If col >= 0 AndAlso col < rows(r).Length Then AppHelpers.AddParsedValue(values, rows(r)(col))
                             Next
                             Dim text As String = If(values.Count > 0, CStr(values.Average()), "NaN")
                             ' With sd the result is two comma-separated fields, matching the two
                             ' titles added for the same measure.
                             If sd Then text &= "," & If(values.Count > 0, CStr(MathNet.Numerics.Statistics.Statistics.StandardDeviation(values)), "NaN")
                             Return text
                         End Function
        Try
            ' lines(0) to lines(6) are used below. A file with fewer lines raises an exception,
            ' which is caught at the end, and no output is written.
            Dim lines As String() = File.ReadAllLines(Path.Combine(folder, "AllClasses2d.csv"), System.Text.Encoding.GetEncoding("shift_jis"))
            Dim sd As Boolean = Chk3dStandardDeviation.Checked
            Dim statNames As String() = {"3D Count", "3D 表面積", "3D 体積", "オイラー数0の個数", "オイラー数2の個数", "オイラー数4の個数"}
            Dim measures As String() = {"Length3d", "LengthOrientPhi", "LengthOrientTheta", "Width3d", "WidthOrientPhi", "WidthOrientTheta", "Breadth3d", "BreadthOrientPhi", "BreadthOrientTheta", "Shape_VA3d"}
            Dim material = readCsv("Classified-image0000.MaterialStatistics.csv")
            Dim volumeCol As Integer = If(material.Count = 0, -1, FindIndexByPrefix(material(0), "Volume"))
            ' Holds one volume per data row, in label order. A row without the column, or a value
            ' Val cannot read, counts as 0. For volumes 2, 6 and 2, Class2 gets 6 / 10 * 100 = 60.
            Dim volumes As List(Of Double) = material.Skip(1).Select(Function(r) If(volumeCol >= 0 AndAlso volumeCol < r.Length, Val(r(volumeCol)), 0.0)).ToList()
            Dim output As New List(Of String)
            For classIndex As Integer = 1 To 6
                ' 見出しと値は同じチェックボックスから同じ順に作る
                Dim titles As New List(Of String)
                Dim values As New List(Of String)
                Dim stats = readCsv("Class" & classIndex & ".Statistics.csv")
                ' With Euler checked, all six statistics are taken. Otherwise only count, area and
                ' volume are taken, indices 0 to 2. stats(1) is the first data row after the
                ' header.
                For c As Integer = 0 To If(Chk3dEuler.Checked, 5, 2)
                    titles.Add(statNames(c))
                    values.Add(If(stats.Count > 1 AndAlso c < stats(1).Length, stats(1)(c), "NaN"))
                Next
                titles.Add("3D %Volume")
                ' A class beyond the number of material rows, or a zero total, gives NaN instead
                ' of indexing past the list or dividing by zero.
                values.Add(If(classIndex <= volumes.Count AndAlso volumes.Sum() > 0, CStr(volumes(classIndex - 1) / volumes.Sum() * 100), "NaN"))
                If Chk3dFeret.Checked Then
                    Dim labels = readCsv("Class" & classIndex & ".LabelAnalysis.csv")
                    For Each m As String In measures
                        titles.Add(m & "の平均値" & If(sd, "," & m & "の標準偏差", ""))
                        values.Add(columnStat(labels, m, sd))
                    Next
                End If
                If FractaCheck.Checked Then
                    titles.Add("フラクタル次元")
                    values.Add(columnStat(readCsv("Class" & classIndex & ".Fractal.csv"), "", False))
                End If
                If CurvatureCheck.Checked Then
                    Dim curvature = readCsv("Class" & classIndex & ".Curvature.csv")
                    titles.Add("平均曲率の平均値" & If(sd, ",平均曲率の標準偏差", ""))
                    values.Add(columnStat(curvature, "MeanCurvature", sd))
                    titles.Add("ガウス曲率の平均値" & If(sd, ",ガウス曲率の標準偏差", ""))
                    values.Add(columnStat(curvature, "GaussCurvature", sd))
                End If
                ' The titles depend only on the checkboxes, so every class builds the same list.
                ' The header line is written once, from class 1.
                If classIndex = 1 Then output.Add(lines(0) & "," & String.Join(",", titles))
                output.Add(lines(classIndex) & "," & String.Join(",", values))
            Next
            ' Replaces any existing AllClasses2d3d.csv and leaves AllClasses2d.csv unchanged.
            File.WriteAllLines(Path.Combine(folder, "AllClasses2d3d.csv"), output, System.Text.Encoding.GetEncoding("shift_jis"))
        Catch ex As Exception
            ' A failure before the final write leaves any earlier AllClasses2d3d.csv as it was.
            MsgBox(ex.Message)
        End Try
    End Sub


End Class
