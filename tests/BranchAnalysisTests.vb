''' <summary>SpatialGraph branch analysis (BtnAmalyzeBranch → RunBranchAnalysis → clsSGAmiraMesh and the CSV writers).</summary>
Public Class BranchAnalysisTests

    ' 16 nodes, 15 edges: A (0,0,0) has 3 edges; B0-B1 are 0.5 apart (3 edges each, 4 once merged);
    ' C0 (5 edges), C1 and C2 (3 each) lie within 0.57 of each other (7 edges once merged); 10 end points.
    ' The sections are matched by label: thickness comes before EdgePointCoordinates here.
    Private Const Graph As String = "# Avizo 3D ASCII 3.0

define VERTEX 16
define EDGE 15
define POINT 32

Parameters {
    SpatialGraphUnitsVertex {
        thickness { Unit -1, Dimension -1 }
    }
    ContentType ""HxSpatialGraph""
}

VERTEX { float[3] VertexCoordinates } @1
EDGE { int[2] EdgeConnectivity } @2
EDGE { int NumEdgePoints } @3
POINT { float thickness } @4
POINT { float[3] EdgePointCoordinates } @5

# Data section follows
@1
0 0 0
10 0 0
10.5 0 0
20 0 0
20 0.4 0
20 0 0.4
-5 0 0
0 -5 0
10 -5 0
10.5 5 0
25 0 0
20 -5 0
20 5.4 0
15 5 0
20 0 5.4
25 0 5

@2
0 6
0 7
0 1
1 2
1 8
2 9
2 3
3 4
3 5
3 10
3 11
4 12
4 13
5 14
5 15

@3
2 2 3 2 2 2 3 2 2 2 2 2 2 2 2

@4
1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1

@5
0 0 0 -5 0 0
0 0 0 0 -5 0
0 0 0 5 0 0 10 0 0
10 0 0 10.5 0 0
10 0 0 10 -5 0
10.5 0 0 10.5 5 0
10.5 0 0 15 0 0 20 0 0
20 0 0 20 0.4 0
20 0 0 20 0 0.4
20 0 0 25 0 0
20 0 0 20 -5 0
20 0.4 0 20 5.4 0
20 0.4 0 15 5 0
20 0 0.4 20 0 5.4
20 0 0.4 25 0 5
"

    ''' <summary>Runs the branch analysis of sample on content as the button does; returns the captions of the messages shown (closed at once).</summary>
    Private Shared Function RunAnalysis(form As frmMain, sample As String, content As String, mergeDist As String) As List(Of String)
        ' The file is named SpatialGraph_Class2.am because the outputs are read back from the
        ' sample output folder under that base name, and the joined summary puts the counts in the
        ' Class2 row. A fresh temp folder keeps each run's input apart.
        Dim file As String = Path.Combine(NewTempFolder(), "SpatialGraph_Class2.am")
        System.IO.File.WriteAllText(file, content)
        form.CboSampleName.Text = sample
        form.TxtSpatialGraphFilepath.Text = file
        form.TxtMergeDist.Text = mergeDist
        ' CloseDialogsWhile clicks the button, closes every message box the click opens, and
        ' returns their captions. An empty list therefore means the run raised no message.
        Return CloseDialogsWhile(form, Sub() Click(form.BtnAmalyzeBranch))
    End Function

    ''' <summary>
    ''' Both cases use the same graph. At merge distance 1, B0 and B1 fold into one node of degree
    ''' 3+3−2 = 4, and C0, C1 and C2 fold into one node of degree 5+3+3−4 = 7. That gives 16−3 = 13
    ''' nodes and 3 branch points (A, B, C). At distance 0 nothing merges: A, B0, B1, C1 and C2 have
    ''' degree 3 and C0 has degree 5, so the counts are 5,0,1,0 with 6 branch points.
    ''' </summary>
    <Theory>
    <InlineData("1", "1,1,0,1", 13, 3)>
    <InlineData("0", "5,0,1,0", 16, 6)>
    Public Sub CountsPerDegree(mergeDist As String, counts As String, nodes As Integer, branchPoints As Integer)
        ' A random sample name keeps this run's folders from clashing with any other run's.
        Dim sample As String = "branch" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim resultDir As String = AppHelpers.GetSampleResultDirectory(sample)
        Directory.CreateDirectory(resultDir)
        ' The result folder gets a Shift_JIS summary with a name header and rows Class1 to Class6.
        ' The analysis is expected to join its counts into a sibling AllClasses2d3d.branch.csv,
        ' which is checked below.
        System.IO.File.WriteAllText(resultDir & "\AllClasses2d3d.csv", "名前" & vbCrLf & String.Join(vbCrLf, Enumerable.Range(1, 6).Select(Function(i) "Class" & i)) & vbCrLf, sjis)
        Try
            Using form As New frmMain
                Assert.Empty(RunAnalysis(form, sample, Graph, mergeDist))
                Dim c() As String = counts.Split(","c)
                ' c() keeps the order of the InlineData string: degree 3, 4, 5, then 6 and more,
                ' one label line each.
                Assert.Equal("3分岐　　：　" & c(0) & vbCrLf & "4分岐　　：　" & c(1) & vbCrLf & "5分岐　　：　" & c(2) & vbCrLf & "6分岐以上：　" & c(3) & vbCrLf, form.LblBranchPoints.Text)
                ' every line shows, below the button
                Assert.True(form.LblBranchPoints.Top >= form.BtnAmalyzeBranch.Bottom AndAlso form.LblBranchPoints.Top + form.LblBranchPoints.PreferredSize.Height <= form.GroupBox10.ClientSize.Height)
            End Using
            ' Every output shares the input file's base name. Only the suffix differs: .csv,
            ' .merged.am and .LM.am.
            Dim outName As String = AppHelpers.GetSampleOutputDirectory(sample) & "\SpatialGraph_Class2"
            Assert.Equal("3分岐,4分岐,5分岐,6分岐以上" & vbCrLf & counts & vbCrLf, System.IO.File.ReadAllText(outName & ".csv", sjis))
            Dim joined() As String = System.IO.File.ReadAllLines(resultDir & "\AllClasses2d3d.branch.csv", sjis)
            ' Only the Class2 row carries counts, because the graph file is named Class2. Class1
            ' and Class3 keep just their name and an empty field, and lines after the fourth are
            ' not compared.
            Assert.Equal({"名前,3分岐,4分岐,5分岐,6分岐以上", "Class1,", "Class2," & counts, "Class3,"}, joined.Take(4))
            ' The merged graph reads back with the same counts; the landmark set holds the branch points.
            Dim merged As New clsSGAmiraMesh
            Assert.True(merged.setSpatialGraph(outName & ".merged.am", 0, 0, False))
            Dim info As Dictionary(Of Integer, clsSGAmiraMesh.BranchCount) = merged.getBranchCount(True)
            ' getBranchCount returns one entry per node of the merged graph: 13 at distance 1, 16
            ' at distance 0.
            Assert.Equal(nodes, info.Count)
            ' Reading sumBranchCount at keys 3 to 6 and joining them with commas must rebuild the
            ' same counts string that the CSV row holds.
            Assert.Equal(counts, String.Join(",", Enumerable.Range(3, 4).Select(Function(k) merged.sumBranchCount(info, 6)(k))))
            ' The landmark file declares one marker per branch point: 3 after merging, 6 without.
            Assert.Contains("define Markers " & branchPoints, System.IO.File.ReadAllLines(outName & ".LM.am"))
        Finally
            ' The whole sample folder, including its output and result subfolders, is removed even
            ' when an assertion fails.
            Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
        End Try
    End Sub

    <Fact>
    Public Sub UnreadableFileShowsMessageAndWritesNothing()
        Dim sample As String = "branch" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Try
            Using form As New frmMain
                Dim label As String = form.LblBranchPoints.Text
                ' The header declares a binary AmiraMesh, so the analysis cannot read the vertex
                ' data and must stop with one error message.
                Dim binary As String = "# AmiraMesh BINARY-LITTLE-ENDIAN 2.0" & vbLf & "VERTEX { float[3] VertexCoordinates } @1" & vbLf & "@1" & vbLf & "?A?@" & vbLf
                Assert.Equal({"エラー"}, RunAnalysis(form, sample, binary, "1"))
                ' A failed run leaves the branch label as it was before the click.
                Assert.Equal(label, form.LblBranchPoints.Text)
            End Using
            ' Nothing reaches the output folder, and the result folder is never created. The first
            ' test creates that folder itself before running.
            Assert.Empty(Directory.GetFiles(AppHelpers.GetSampleOutputDirectory(sample)))
            Assert.False(Directory.Exists(AppHelpers.GetSampleResultDirectory(sample)))
        Finally
            Directory.Delete(AppHelpers.GetSampleDirectory(sample), True)
        End Try
    End Sub

End Class
