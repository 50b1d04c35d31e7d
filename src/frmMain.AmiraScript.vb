' GenerateScript writes an Amira/Avizo Tcl script object into WorkingDir and returns its file
' name. The script has three parts. A constructor proc adds an "Apply" port. Top-level code finds
' the application's name and version, picks the save command, loads the grayscale and classified
' TIFF stacks, and sets up axes and ortho slices. A compute proc removes islands and, for each
' class, builds surfaces and runs the analyses chosen by the flags, writing CSV files to
' resultFilePath. Generated commands address earlier objects by fixed or class-numbered names, so
' the order of writes and the labels set on results must stay in step.
Option Strict Off
Imports System.Text
Imports System.Math
Imports System.IO
Imports MathNet.Numerics.Statistics

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Amiraスクリプトファイルを作成する
    ''' </summary>
    ''' <param name="filepath">画像ファイルが保存してあるフォルダパス</param>
    ''' <param name="resultFilePath">結果ファイルを保存するフォルダパス</param>
    ''' <param name="sizeX">X方向のサイズ</param>
    ''' <param name="sizeY">Y方向のサイズ</param>
    ''' <param name="sizeZ">Z方向のサイズ</param>
    ''' <param name="Labels">ラベル数</param>
    ''' <param name="isCreateLabelData">ラベルデータ作成可否</param>
    ''' <param name="isNonSmoothing">スムージングのON/OFF</param>
    ''' <param name="isResultImageOnOff">画像表示設定</param>
    ''' <param name="isWaitApply">Applyボタン押下を待つか</param>
    ''' <param name="isFrameLine">境界面のみ表示設定</param>
    ''' <param name="minValue">除去する島の最小サイズ</param>
    ''' <param name="filterSize">フィルターサイズ</param>
    ''' <param name="isEulerNumber">オイラー数解析の可否</param>
    ''' <param name="isSkeleton">スケルトン解析の可否</param>
    ''' <param name="isLabelAnalysis">ラベル解析の可否</param>
    ''' <param name="isFractal">フラクタル次元解析の可否</param>
    ''' <param name="isCurvature">曲率解析の可否</param>
    ''' <returns>Amiraスクリプトファイル名</returns>
    ''' <remarks></remarks>
    Private Function GenerateScript(ByVal filepath As String,
                                           ByVal resultFilePath As String,
                                           ByVal sizeX As Double, ByVal sizeY As Double, ByVal sizeZ As Double, ByVal Labels As Integer,
                                           ByVal isCreateLabelData As Boolean,
                                           ByVal isNonSmoothing As Boolean,
                                           ByVal isResultImageOnOff As Boolean,
                                           ByVal isWaitApply As Boolean,
                                           ByVal isFrameLine As Boolean,
                                           ByVal minValue As Long, ByVal filterSize As Long,
                                           ByVal isEulerNumber As Boolean, ByVal isSkeleton As Boolean, ByVal isLabelAnalysis As Boolean,
                                           ByVal isFractal As Boolean, ByVal isCurvature As Boolean) As String

        ' CDbl parses the box text with the current culture and throws if it is not a number, so a
        ' bad entry ends generation before any file is opened.
        Dim voxelSizeX As Double = CDbl(VoxelSizeXBox.Text)
        Dim voxelSizeY As Double = CDbl(VoxelSizeYBox.Text)

        Dim ScriptFileName As String = ""
        Dim i As Integer = 1

        ' The name is built from the time of day down to milliseconds. For example, 14:03:07.125
        ' gives "avizoamira_140307125.scro". Because the writer opens with append set to False, a
        ' call that produces an existing name overwrites that file.
        ScriptFileName = "avizoamira_" + System.DateTime.Now.ToString("HHmmssfff") + ".scro"
        ' The path is relative to the current directory, and the script is written in Shift_JIS.
        ' Using closes the file also when writing stops on an error.
        Using sw As New StreamWriter("WorkingDir\" & ScriptFileName, False, System.Text.Encoding.GetEncoding("shift_jis"))

            ' The header marks the file as a script object. The constructor proc that follows
            ' creates the "action" port labelled "Apply", whose wasHit state compute checks when
            ' isWaitApply is set.
            sw.WriteLine("# Amira-Script-Object V3.0")
            sw.WriteLine("$this proc constructor {} {")
            ' Each global is declared inside the constructor so the proc shares the top-level
            ' variables instead of creating locals.
            sw.WriteLine("global SYSname """"")
            sw.WriteLine("global FullVersion """"")
            sw.WriteLine("global MVersion """"")
            sw.WriteLine("global S1Version """"")
            sw.WriteLine("global S2Version """"")
            sw.WriteLine("global saveCmd """"")
            sw.WriteLine("$this newPortDoIt action")
            sw.WriteLine("$this action setLabel ""Apply""")
            sw.WriteLine("$this script show")
            sw.WriteLine("}")

            ' These top-level lines run when the script loads. They fill the globals that compute
            ' later reads through its own global declarations.
            sw.WriteLine("set SYSname """"")
            sw.WriteLine("set FullVersion """"")
            sw.WriteLine("set MVersion """"")
            sw.WriteLine("set S1Version """"")
            sw.WriteLine("set S2Version """"")
            ' The first scan splits "app version" into a product name and a dotted version string;
            ' the second takes the three numbers. Avizo below major 9 or Amira below major 6 gets
            ' "save", and anything else gets "exportData". For example, Avizo with a first number
            ' of 8 gives save. Every CSV and spatial-graph export below goes through $saveCmd.
            sw.WriteLine("scan [app version] ""%s %s"" SYSname FullVersion ")
            sw.WriteLine("scan $FullVersion ""%d.%d.%d"" MVersion S1Version S2Version")
            sw.WriteLine("if { ($SYSname == ""Avizo"" && $MVersion<9) || ($SYSname == ""Amira"" && $MVersion<6) } {")
            sw.WriteLine("set saveCmd ""save""")
            sw.WriteLine("} else {")
            sw.WriteLine("set saveCmd ""exportData""")
            sw.WriteLine("}")


            ' Backslashes become forward slashes because Tcl treats a backslash in a quoted string
            ' as an escape.
            Dim imagedir As String = AppHelpers.GetImageDir(CboSampleName.Text)
            sw.WriteLine("set imagedir """ & imagedir.Replace("\", "/") & """")
            sw.WriteLine("cd $imagedir")
            ' lsort -dictionary orders embedded numbers by value, so slice2.tif comes before
            ' slice10.tif. lindex with no index returns the whole list, so imagefilestr is every
            ' file name in slice order, loaded as one stack.
            sw.WriteLine("set ofiles [glob *.tif]")
            sw.WriteLine("set sImagefiles [lsort -dictionary $ofiles]")
            sw.WriteLine("set imagefilestr [lindex $sImagefiles]")
            ' sizeX, sizeY and sizeZ are written in the invariant number format, because the Tcl command
            ' needs a dot as the decimal separator whatever the culture.
            sw.WriteLine("set Cmd ""load -tif +box 0 " & sizeX.ToString(Globalization.CultureInfo.InvariantCulture) & " 0 " & sizeY.ToString(Globalization.CultureInfo.InvariantCulture) & "  0 " & sizeZ.ToString(Globalization.CultureInfo.InvariantCulture) & " +mode 2 $imagefilestr""")
            sw.WriteLine("eval $Cmd")

            ' The second stack, from filepath, is the classified image. Its sorted list drives the
            ' label field and every per-class analysis.
            sw.WriteLine("set dir """ & filepath.Replace("\", "/") & """")
            sw.WriteLine("cd $dir")
            sw.WriteLine("set ofiles [glob *.tif]")
            sw.WriteLine("set sfiles [lsort -dictionary $ofiles]")
            sw.WriteLine("set filestr [lindex $sfiles]")
            sw.WriteLine("set Cmd ""load -tif +box 0 " & sizeX.ToString(Globalization.CultureInfo.InvariantCulture) & " 0 " & sizeY.ToString(Globalization.CultureInfo.InvariantCulture) & "  0 " & sizeZ.ToString(Globalization.CultureInfo.InvariantCulture) & " +mode 2 $filestr""")
            sw.WriteLine("eval $Cmd")
            sw.WriteLine("create HxCastField ""Convert Image Type""")

            ' The code relies on the loaded data object being named after the first file in the
            ' sorted list, with spaces replaced by hyphens. That name is rebuilt here so later
            ' modules can connect to it.
            sw.WriteLine("set filename [string map {"" "" - } [lindex $sfiles 0]]")
            sw.WriteLine("""Convert Image Type"" data connect $filename")
            sw.WriteLine("""Convert Image Type"" outputType setIndex 0 6")
            ' The converted result gets a fixed label. Island removal, every class extraction and
            ' the final material statistics all address it by that label.
            sw.WriteLine("[ {Convert Image Type} create result ] setLabel ""Classified-image0000.To-labelfield-8_bits""")
            sw.WriteLine("create HxBoundingBox ""Bounding Box""")
            sw.WriteLine("""Bounding Box"" data connect $filename")
            sw.WriteLine("""Bounding Box"" fire")

            sw.WriteLine("create HxAxis ""Local Axes""")
            sw.WriteLine("""Local Axes"" data connect $filename")

            ' The grayscale stack's data object is found by the same first-file naming rule and
            ' attached as the label field's image data.
            sw.WriteLine("set imagefilename [string map {"" "" - } [lindex $sImagefiles 0]]")
            sw.WriteLine("""Classified-image0000.To-labelfield-8_bits"" ImageData connect $imagefilename")

            ' Three ortho slices of the grayscale stack use orientations 0, 1 and 2. setViewerMask
            ' 0 keeps each of them out of the viewer.
            sw.WriteLine("create HxOrthoSlice ""Ortho Slice XY""")
            sw.WriteLine("""Ortho Slice XY"" data connect $imagefilename")
            sw.WriteLine("""Ortho Slice XY"" sliceOrientation setValue 0")
            sw.WriteLine("""Ortho Slice XY"" fire")
            sw.WriteLine("""Ortho Slice XY"" setViewerMask 0")

            sw.WriteLine("create HxOrthoSlice ""Ortho Slice XZ""")
            sw.WriteLine("""Ortho Slice XZ"" data connect $imagefilename")
            sw.WriteLine("""Ortho Slice XZ"" sliceOrientation setValue 1")
            sw.WriteLine("""Ortho Slice XZ"" fire")
            sw.WriteLine("""Ortho Slice XZ"" setViewerMask 0")

            sw.WriteLine("create HxOrthoSlice ""Ortho Slice YZ""")
            sw.WriteLine("""Ortho Slice YZ"" data connect $imagefilename")
            sw.WriteLine("""Ortho Slice YZ"" sliceOrientation setValue 2")
            sw.WriteLine("""Ortho Slice YZ"" setViewerMask 0")

            ' The frame-line setting chooses which axes port is changed; the with-border and
            ' no-border surfaces below also branch on it.
            If isFrameLine Then
                sw.WriteLine("""Local Axes"" textOnOff setValue 1")
            Else
                sw.WriteLine("""Local Axes"" options setValue 1 1")
            End If

            sw.WriteLine("""Local Axes"" fire")
            ' Everything written from here up to the closing brace after the animation-producer
            ' lines forms the body of compute. Tcl inside it runs later, inside the application,
            ' not during generation.
            sw.WriteLine("$this proc compute {} {")

            ' Islands smaller than minValue are removed from the label field before the Apply
            ' check. So this edit runs on every compute call, even when the rest returns early.
            sw.WriteLine("set GE [create HxGiEditor]")
            sw.WriteLine("$GE attach ""Classified-image0000.To-labelfield-8_bits""")
            sw.WriteLine("$GE removeIslands " & minValue & " 1 0.25")
            sw.WriteLine("$GE detach")

            ' With isWaitApply, compute returns after island removal unless the Apply button was
            ' hit. The per-class analysis and the exports then run only on an explicit Apply.
            If isWaitApply Then
                sw.WriteLine("if { ![$this action wasHit] } {")
                sw.WriteLine("return")
                sw.WriteLine("}")
            End If

            ' The globals are declared again because a Tcl proc sees only its locals. Without
            ' these lines, $saveCmd, $SYSname and $MVersion would be undefined inside compute.
            sw.WriteLine("global SYSname """"")
            sw.WriteLine("global FullVersion """"")
            sw.WriteLine("global MVersion """"")
            sw.WriteLine("global S1Version """"")
            sw.WriteLine("global S2Version """"")
            sw.WriteLine("global saveCmd """"")

            ' Class i is label value i-1. For example, Labels = 3 gives the expressions A==0, A==1
            ' and A==2 for Class1, Class2 and Class3. With Labels = 0 the loop is skipped, and
            ' only the material statistics are produced.
            For i = 1 To Labels
                ' "Arithmetic", its result and "Convert Image Type 2" use the same names in every
                ' pass. They are removed at the end of the pass so the next class creates them
                ' fresh under those names.
                sw.WriteLine("create HxArithmetic ""Arithmetic""")
                sw.WriteLine("""Arithmetic"" inputA connect ""Classified-image0000.To-labelfield-8_bits""")
                sw.WriteLine("""Arithmetic"" expr0 setState A==" & (i - 1) & "")
                sw.WriteLine("""Arithmetic"" fire")
                sw.WriteLine("""Arithmetic"" fire")
                ' resultName is the binary field for this class. Its converted copy, resultName2,
                ' feeds both surfaces, label analysis, fractal dimension, skeleton and connected
                ' components.
                sw.WriteLine("set resultName [""Arithmetic"" create]")
                sw.WriteLine("""Arithmetic"" fire")
                sw.WriteLine("create HxCastField ""Convert Image Type 2""")
                sw.WriteLine("""Convert Image Type 2"" outputType setIndex 0 6")
                sw.WriteLine("""Convert Image Type 2"" data connect $resultName")
                sw.WriteLine("set resultName2 [""Convert Image Type 2"" create result]")

                '=====Generate Surface with Border=========
                sw.WriteLine("create HxGMC ""Generate Surface" & i & """")
                sw.WriteLine("""Generate Surface" & i & """ data connect $resultName2")
                sw.WriteLine("""Generate Surface" & i & """ fire")
                ' Smoothing is set the same way for both surfaces of a class. The two surfaces
                ' differ only in the options and border values written in the frame-line branches.
                If Not isNonSmoothing Then
                    sw.WriteLine("""Generate Surface" & i & """ smoothing setIndex 0 3")
                Else
                    sw.WriteLine("""Generate Surface" & i & """ smoothing setIndex 0 0")
                End If
                If isFrameLine Then
                    sw.WriteLine("""Generate Surface" & i & """ options setValue 1 0")
                    sw.WriteLine("""Generate Surface" & i & """ borderOnOff setState 1")
                    sw.WriteLine("""Generate Surface" & i & """ borderSettings setValue 0 0")
                Else
                    sw.WriteLine("""Generate Surface" & i & """ options setValue 0 1")
                    sw.WriteLine("""Generate Surface" & i & """ border setValue 0 0")
                    sw.WriteLine("""Generate Surface" & i & """ border setValue 1 0")
                    sw.WriteLine("""Generate Surface" & i & """ border setValue 2 0")
                End If
                sw.WriteLine("""Generate Surface" & i & """ fire")
                ' Two surfaces are built per class. "Class<i>" is used for the view and surface
                ' statistics. "ClassNoBorder<i>" feeds curvature with its triangle count/area, and
                ' surface area.
                sw.WriteLine("[ ""Generate Surface" & i & """ create """ & "Class" & i & """] setLabel ""Class" & i & """")


                '=====Generate Surface with No Border=========
                sw.WriteLine("create HxGMC ""Generate Surface no border" & i & """")
                sw.WriteLine("""Generate Surface no border" & i & """ data connect $resultName2")
                sw.WriteLine("""Generate Surface no border" & i & """ fire")
                If Not isNonSmoothing Then
                    sw.WriteLine("""Generate Surface no border" & i & """ smoothing setIndex 0 3")
                Else
                    sw.WriteLine("""Generate Surface no border" & i & """ smoothing setIndex 0 0")
                End If
                If isFrameLine Then
                    sw.WriteLine("""Generate Surface no border" & i & """ borderOnOff setState 0")
                Else
                    sw.WriteLine("""Generate Surface no border" & i & """ options setValue 0 0")
                    sw.WriteLine("""Generate Surface no border" & i & """ border setValue 0 1")
                    sw.WriteLine("""Generate Surface no border" & i & """ border setValue 1 0")
                    sw.WriteLine("""Generate Surface no border" & i & """ border setValue 2 0")
                End If
                sw.WriteLine("""Generate Surface no border" & i & """ fire")
                sw.WriteLine("[ ""Generate Surface no border" & i & """ create """ & "ClassNoBorder" & i & """] setLabel ""ClassNoBorder" & i & """")


                ' Material index 1 of the class surface gets its colour. Material index 0 is left
                ' unchanged.
                sw.WriteLine("set materialName1 [""Class" & i & """ parameters Materials index 1]")
                ' ClassColors must hold at least Labels entries. Entry i-1 is written verbatim
                ' as the material colour of Class i.
                sw.WriteLine("""Class" & i & """ parameters Materials $materialName1 setValue Color " & ClassColors(i - 1))
                sw.WriteLine("""Class" & i & """ fire")
                ' Both material indexes of the view are set to 0, and then the buffer is set and
                ' sent.
                sw.WriteLine("create HxDisplaySurface ""Surface View Class" & i & """")
                sw.WriteLine("""Surface View Class" & i & """ data connect ""Class" & i & """")
                sw.WriteLine("""Surface View Class" & i & """ fire")
                sw.WriteLine("""Surface View Class" & i & """ materials setIndex 0 0")
                sw.WriteLine("""Surface View Class" & i & """ materials setIndex 1 0")
                sw.WriteLine("""Surface View Class" & i & """ fire")
                sw.WriteLine("""Surface View Class" & i & """ buffer setValue 0")
                sw.WriteLine("""Surface View Class" & i & """ buffer send")
                sw.WriteLine("""Surface View Class" & i & """ fire")

                '===================== Surface Curvature Analysis ============================
                If isCurvature Then
                    ' The curvature module is run twice on the no-border surface, once with output
                    ' 2 and once with output 4. Each run yields an object named MeanCurvature or
                    ' GaussCurvature. It is relabelled straight away with the class number, so the
                    ' next class's run can create those names again and the CSV loop reads the
                    ' right field.
                    sw.WriteLine("create HxGetCurvature ""GetCurvature Class" & i & """")
                    sw.WriteLine("""GetCurvature Class" & i & """ data connect ""ClassNoBorder" & i & """")
                    sw.WriteLine("""GetCurvature Class" & i & """ output setValue 2")  'Mean Curvature
                    sw.WriteLine("""GetCurvature Class" & i & """ doIt hit")
                    sw.WriteLine("""GetCurvature Class" & i & """ fire")
                    sw.WriteLine("MeanCurvature setLabel ""MeanCurvature_Class" & i & """")
                    sw.WriteLine("""GetCurvature Class" & i & """ output setValue 4") 'Gauss Curvature
                    sw.WriteLine("""GetCurvature Class" & i & """ doIt hit")
                    sw.WriteLine("""GetCurvature Class" & i & """ fire")
                    sw.WriteLine("GaussCurvature setLabel ""GaussCurvature_Class" & i & """")

                    ' The triangle count and triangle area come from the surface attached above, the
                    ' one the curvature values belong to, so the triangle indexes match.
                    sw.WriteLine("set nTriangles [ ""ClassNoBorder" & i & """ getNumTriangles];")
                    ' One curvature CSV is written per class, for example
                    ' resultFilePath/Class2.Curvature.csv. The header line below fixes the four
                    ' columns.
                    sw.WriteLine("set csvfilename """ & resultFilePath.Replace("\", "/") & "/Class" & i & ".Curvature.csv""")
                    sw.WriteLine("set fileId [ open $csvfilename w 0600 ]") 'creating file
                    sw.WriteLine("puts $fileId ""index, TriangleArea, MeanCurvature, GaussCurvature""")
                    ' Here $i is a Tcl variable evaluated in the application, apart from the VB i
                    ' spliced into names during generation. For class 2 the next line becomes set
                    ' cuv [ "MeanCurvature_Class2" getValue $i ]. Each triangle index 0 to
                    ' nTriangles-1 gives one row.
                    sw.WriteLine("for { set i 0 } { $i < $nTriangles } { incr i 1 } {")
                    sw.WriteLine("set cuv [ ""MeanCurvature_Class" & i & """ getValue $i ];")
                    sw.WriteLine("set cuvg [ ""GaussCurvature_Class" & i & """ getValue $i ];")
                    sw.WriteLine("set triArea [""ClassNoBorder" & i & """ getTriangleArea $i ];")
                    sw.WriteLine("puts $fileId ""$i,$triArea,$cuv,$cuvg""")
                    ' Each row is flushed as it is written, so rows already written are on disk
                    ' even if a later getValue call stops the loop.
                    sw.WriteLine("flush $fileId")
                    sw.WriteLine("}")
                    sw.WriteLine("close $fileId")
                    sw.WriteLine("echo $csvfilename"" is created.""")
                End If

                '===================== Label Analysis ============================
                If isLabelAnalysis Then
                    ' Label analysis runs on the class's binary field, and its result is saved as
                    ' ClassN.LabelAnalysis.csv.
                    sw.WriteLine("create HxAnalyzeLabels ""Label Analysis" & i & """")
                    sw.WriteLine("""Label Analysis" & i & """ data connect $resultName2")
                    sw.WriteLine("""Label Analysis" & i & """ fire")

                    sw.WriteLine("""Label Analysis" & i & """ interpretation setValue 0")
                    sw.WriteLine("""Label Analysis" & i & """ sequenceMode setValue 0")
                    ' labelMeasure attributes are global settings and are re-sent for every class.
                    ' The feret2d list has 100 values evenly spaced by 1.8, from 0 to 178.2.
                    sw.WriteLine("labelMeasure setAttributes feret2d 0 1.8 3.6 5.4 7.2 9 10.8 12.6 14.4 16.2 18 19.8 21.6 23.4 25.2 27 28.8 30.6 32.4 34.2 36 37.8 39.6 41.4 43.2 45 46.8 48.6 50.4 52.2 54 55.8 57.6 59.4 61.2 63 64.8 66.6 68.4 70.2 72 73.8 75.6 77.4 79.2 81 82.8 84.6 86.4 88.2 90 91.8 93.6 95.4 97.2 99 100.8 102.6 104.4 106.2 108 109.8 111.6 113.4 115.2 117 118.8 120.6 122.4 124.2 126 127.8 129.6 131.4 133.2 135 136.8 138.6 140.4 142.2 144 145.8 147.6 149.4 151.2 153 154.8 156.6 158.4 160.2 162 163.8 165.6 167.4 169.2 171 172.8 174.6 176.4 178.2")
                    sw.WriteLine("labelMeasure setAttributes feret3d 100")
                    sw.WriteLine("labelMeasure setAttributes cooccurrence 0 0")
                    sw.WriteLine("labelMeasure setAttributes histogram 1 0 255 1")
                    sw.WriteLine("labelMeasure setAttributes quantile 0.1 0.1 0.1 0.1 0.1 0.1")
                    sw.WriteLine("labelMeasure setAttributes breadth3d 100")
                    ' The measure group named here sets which measurements appear in the exported
                    ' table.
                    sw.WriteLine("""Label Analysis" & i & """ measures setState {""MIPHA_3dmeasure"" Length3d LengthOrientPhi LengthOrientTheta Width3d WidthOrientPhi WidthOrientTheta Breadth3d BreadthOrientPhi BreadthOrientTheta Shape_VA3d}")

                    sw.WriteLine("""Label Analysis" & i & """ showAnalysis setValue 0 1")
                    sw.WriteLine("""Label Analysis" & i & """ doIt hit")
                    sw.WriteLine("""Label Analysis" & i & """ fire")

                    ' The code expects the analysis result to be named "Result.Label-Analysis1"
                    ' for the first class and "Result<i>.Label-Analysis<i>" after that. For
                    ' example, class 3 exports "Result3.Label-Analysis3" to
                    ' Class3.LabelAnalysis.csv.
                    If i = 1 Then
                        sw.WriteLine("eval ""Result.Label-Analysis" & i & """ $saveCmd ""CSV""" & Space(1) & """" + resultFilePath.Replace("\", "/") + "/Class" & i & ".LabelAnalysis.csv""")
                    Else
                        sw.WriteLine("eval ""Result" & i & ".Label-Analysis" & i & """ $saveCmd ""CSV""" & Space(1) & """" + resultFilePath.Replace("\", "/") + "/Class" & i & ".LabelAnalysis.csv""")
                    End If
                End If

                '===================== Fractal Dimension ============================
                If isFractal Then
                    sw.WriteLine("create fractal ""FractalDimension" & i & """")
                    sw.WriteLine("""FractalDimension" & i & """ inputBinaryImage connect $resultName2")
                    sw.WriteLine("""FractalDimension" & i & """ fire")
                    sw.WriteLine("""FractalDimension" & i & """ interpretation setValue 0")
                    sw.WriteLine("""FractalDimension" & i & """ useOnlyBorders setIndex 0 0")
                    sw.WriteLine("""FractalDimension" & i & """ fire")

                    ' The fractal result is explicitly relabelled "Result.Fractal<i>". The export
                    ' below therefore uses that name for every class.
                    sw.WriteLine("[ ""FractalDimension" & i & """ create MOutMsr] setLabel ""Result.Fractal" & i & """")
                    sw.WriteLine("""Result.Fractal" & i & """ fire")
                    sw.WriteLine("""Result.Fractal" & i & """ fire")

                    If i = 1 Then
                        sw.WriteLine("eval ""Result.Fractal" & i & """ $saveCmd ""CSV""" & Space(1) & """" + resultFilePath.Replace("\", "/") + "/Class" & i & ".Fractal.csv""")
                    Else
                        sw.WriteLine("eval ""Result.Fractal" & i & """ $saveCmd ""CSV""" & Space(1) & """" + resultFilePath.Replace("\", "/") + "/Class" & i & ".Fractal.csv""")
                    End If
                End If

                '======== Auto Skeleton ==========================
                If isSkeleton AndAlso i = NudSkelClassNumber.Value Then
                    sw.WriteLine("create HxExtAutoSkeleton ""Auto Skeleton" & i & """")
                    sw.WriteLine("""Auto Skeleton" & i & """ data connect $resultName2")
                    sw.WriteLine("""Auto Skeleton" & i & """ doIt hit")
                    sw.WriteLine("""Auto Skeleton" & i & """ fire")
                    sw.WriteLine("set sptName [""Auto Skeleton" & i & """ getResult]")
                    sw.WriteLine("$sptName setLabel ""SpatialGraph_Class" & i & """")

                    sw.WriteLine("create HxSpatialGraphView ""Spatial Graph View Class" & i & """")
                    sw.WriteLine("""Spatial Graph View Class" & i & """ data connect ""SpatialGraph_Class" & i & """")
                    sw.WriteLine("""Spatial Graph View Class" & i & """ setViewerMask 0")
                    sw.WriteLine("""Spatial Graph View Class" & i & """ fire")
                    sw.WriteLine("set sptFormat ""AmiraMesh ascii SpatialGraph""")
                    sw.WriteLine("eval [""SpatialGraph_Class" & i & """ $saveCmd $sptFormat" & Space(1) & """" + AppHelpers.GetSampleOutputDirectory(CboSampleName.Text).Replace("\", "/") + "/SpatialGraph_Class" & i & ".am""]")
                End If

                'Analyze a connected component

                sw.WriteLine("create HxConnectedComponentAnalysis ""Connected Components" & i & """")
                sw.WriteLine("""Connected Components" & i & """ data connect $resultName2")
                sw.WriteLine("""Connected Components" & i & """ InputImage setValue 0")
                sw.WriteLine("""Connected Components" & i & """ fire")

                'ラベルの大きさを計算する
                sw.WriteLine("""Connected Components" & i & """ size setValue 0 0")
                sw.WriteLine("""Connected Components" & i & """ size setValue 1 0")

                ' The same version test as at load time picks the exterior port. Older releases
                ' use preserveExterior, and newer ones set both exterior values.
                sw.WriteLine("if { ($SYSname == ""Avizo"" && $MVersion<9) || ($SYSname == ""Amira"" && $MVersion<6) } {")
                sw.WriteLine("""Connected Components" & i & """ options setValue 0 1")
                sw.WriteLine("""Connected Components" & i & """ preserveExterior setValue 0 1")
                sw.WriteLine("} else {")
                sw.WriteLine("""Connected Components" & i & """ options setValue 0 1")
                sw.WriteLine("""Connected Components" & i & """ exterior setValue 0 1")
                sw.WriteLine("""Connected Components" & i & """ exterior setValue 1 1")
                sw.WriteLine("}")

                sw.WriteLine("""Connected Components" & i & """ outputType setIndex 0 1")
                sw.WriteLine("""Connected Components" & i & """ InputImage setValue 0")
                sw.WriteLine("""Connected Components" & i & """ fire")

                sw.WriteLine("""Connected Components" & i & """ action hit")
                sw.WriteLine("""Connected Components" & i & """ fire")
                ' The count and average are cut out of the module's info text. For a text such as
                ' "12 components, avg=3.5", "component" starts at index 3, so indexes 0 to 1 give
                ' 12. "avg=" starts at 15, so index 19 onward gives 3.5. totalVolume is then 12 ×
                ' 3.5 = 42.
                sw.WriteLine("set info [""Connected Components" & i & """ info getValue]")
                sw.WriteLine("set idx [string first ""component"" $info ]")
                sw.WriteLine("set idxLast [expr $idx-2]")
                sw.WriteLine("set compNumber [string range $info 0 $idxLast]")
                sw.WriteLine("set idx2 [string first ""avg="" $info ]")
                sw.WriteLine("set infolength [string length $info ]")
                sw.WriteLine("set averageVolume [string range $info $idx2+4 $infolength]")
                sw.WriteLine("set totalVolume [expr $compNumber * $averageVolume]")

                '========Euler Number Anaysis ==============================================================================
                If isEulerNumber Then
                    'initializing Euler Number
                    sw.WriteLine("set EulerNumber0_cls" & i & " 0")
                    sw.WriteLine("set EulerNumber1_cls" & i & " 0")
                    sw.WriteLine("set EulerNumber2_cls" & i & " 0")
                    sw.WriteLine("set EulerNumber4_cls" & i & " 0")
                    sw.WriteLine("create HxSurfaceStatistics ""SurfaceStatistics_Euler" & i & """")
                    sw.WriteLine("for { set i 1 } { $i <= $compNumber } { incr i } {")
                    sw.WriteLine("create HxArithmetic ""Arithmetic_Euler""")
                    ' The code expects the connected-components regions output to be named
                    ' "Result.Regions" for the first class and "Result<i>.Regions" after that.
                    If i = 1 Then
                        sw.WriteLine("""Arithmetic_Euler"" inputA connect ""Result.Regions""")
                    Else
                        sw.WriteLine("""Arithmetic_Euler"" inputA connect ""Result" & i & ".Regions""")
                    End If

                    ' Each pass isolates a single component by its region number, so each surface
                    ' below encloses one component.
                    sw.WriteLine("""Arithmetic_Euler"" expr0 setState A==$i")
                    sw.WriteLine("""Arithmetic_Euler"" fire")
                    sw.WriteLine("""Arithmetic_Euler"" resultChannels setIndex 0 0")
                    sw.WriteLine("""Arithmetic_Euler"" fire")
                    sw.WriteLine("""Arithmetic_Euler"" resultType setValue 0")
                    sw.WriteLine("""Arithmetic_Euler"" fire")
                    sw.WriteLine("set resultName_Euler [""Arithmetic_Euler"" create]")
                    sw.WriteLine("""Arithmetic_Euler"" fire")

                    '=====Generate Surface=========
                    sw.WriteLine("create HxGMC ""GenerateSurface_Euler" & i & """")
                    sw.WriteLine("""GenerateSurface_Euler" & i & """ data connect $resultName_Euler")
                    sw.WriteLine("""GenerateSurface_Euler" & i & """ fire")
                    sw.WriteLine("""GenerateSurface_Euler" & i & """ smoothing setIndex 0 0")
                    If isFrameLine Then
                        sw.WriteLine("""GenerateSurface_Euler" & i & """ borderOnOff setState 0")
                    Else
                        sw.WriteLine("""GenerateSurface_Euler" & i & """ options setValue 0 0")
                        sw.WriteLine("""GenerateSurface_Euler" & i & """ border setValue 0 0")
                        sw.WriteLine("""GenerateSurface_Euler" & i & """ border setValue 1 0")
                        sw.WriteLine("""GenerateSurface_Euler" & i & """ border setValue 2 0")
                    End If
                    sw.WriteLine("""GenerateSurface_Euler" & i & """ fire")

                    ' Per-component surfaces are labelled Class<class>.<component>; for example,
                    ' class 2, component 5 gives "Class2.5". These surfaces stay in the project
                    ' with their icons hidden.
                    sw.WriteLine("[ ""GenerateSurface_Euler" & i & """ create """ & "Class" & i & ".$i""] setLabel ""Class" & i & ".$i""")
                    sw.WriteLine("""SurfaceStatistics_Euler" & i & """ data connect ""Class" & i & ".$i""")
                    sw.WriteLine("""SurfaceStatistics_Euler" & i & """ fire")
                    sw.WriteLine("""SurfaceStatistics_Euler" & i & """ action hit")
                    sw.WriteLine("""SurfaceStatistics_Euler" & i & """ fire")

                    sw.WriteLine("set resultEuler [""SurfaceStatistics_Euler" & i & """ getResult]")
                    sw.WriteLine("set iRow 0")
                    ' Column 10 of the statistics sheet holds the Euler number. Each result measures
                    ' one component's surface alone, so its only row, row 0, is read.
                    sw.WriteLine("set eulerNumber [$resultEuler getValue 10 $iRow]")

                    ' Only Euler numbers 0, 1, 2 and 4 are counted. Any other value leaves all
                    ' four tallies unchanged.
                    sw.WriteLine("switch $eulerNumber {")
                    sw.WriteLine("""0"" { incr EulerNumber0_cls" & i & "}")
                    sw.WriteLine("""1"" { incr EulerNumber1_cls" & i & "}")
                    sw.WriteLine("""2"" { incr EulerNumber2_cls" & i & "}")
                    sw.WriteLine("""4"" { incr EulerNumber4_cls" & i & "}")
                    sw.WriteLine("}")

                    ' The per-component objects are renamed or removed so the next pass can create
                    ' "Arithmetic_Euler" and the per-class surface again under the same names. Each
                    ' component's statistics keep their own name, "Euler.Statistics<i>.<component>".
                    sw.WriteLine("rename $resultEuler Euler.Statistics" & i & ".$i")
                    sw.WriteLine("remove $resultName_Euler")
                    sw.WriteLine("remove ""Arithmetic_Euler""")
                    sw.WriteLine("remove ""GenerateSurface_Euler" & i & """")
                    sw.WriteLine("""Class" & i & ".$i"" hideIcon")

                    sw.WriteLine("}")

                End If
                '==========================================================================================================

                '===表面積計算のスクリプト挿入
                sw.WriteLine("create HxSurfaceArea ""Surface Area Volume " & i & """")
                sw.WriteLine("""Surface Area Volume " & i & """ data connect ""ClassNoBorder" & i & """")
                sw.WriteLine("""Surface Area Volume " & i & """ fire")
                sw.WriteLine("""Surface Area Volume " & i & """ action hit")
                sw.WriteLine("""Surface Area Volume " & i & """ fire")
                sw.WriteLine("set resultAreaSheet [""Surface Area Volume " & i & """ getResult]")
                sw.WriteLine("$resultAreaSheet setLabel ""SurfaceAreaResult" & i & """")
                sw.WriteLine("set resultArea [""SurfaceAreaResult" & i & """ getValue 2 1]")

                ' Surface statistics on the with-border surface produce the sheet
                ' "Class<i>.statistics". Row 0 of that sheet is then overwritten with this
                ' script's own figures.
                sw.WriteLine("create HxSurfaceStatistics ""Surface Statistics" & i & """")
                sw.WriteLine("""Surface Statistics" & i & """ data connect ""Class" & i & """")
                sw.WriteLine("""Surface Statistics" & i & """ fire")
                sw.WriteLine("""Surface Statistics" & i & """ action hit")
                sw.WriteLine("""Surface Statistics" & i & """ fire")

                ' Columns 0 to 2 get the component count, the area and count × average volume.
                ' With Euler analysis, columns 3 to 5 get the tallies for Euler numbers 0, 2 and
                ' 4.
                sw.WriteLine("""Class" & i & ".statistics"" setValue 0 0 $compNumber")
                sw.WriteLine("""Class" & i & ".statistics"" setValue 1 0 $resultArea")
                sw.WriteLine("""Class" & i & ".statistics"" setValue 2 0 $totalVolume")
                If isEulerNumber Then
                    sw.WriteLine("""Class" & i & ".statistics"" setValue 3 0 $EulerNumber0_cls" & i)
                    sw.WriteLine("""Class" & i & ".statistics"" setValue 4 0 $EulerNumber2_cls" & i)
                    sw.WriteLine("""Class" & i & ".statistics"" setValue 5 0 $EulerNumber4_cls" & i)
                Else
                    ' A value of -1 in columns 3 to 5 marks that Euler analysis was not run.
                    sw.WriteLine("""Class" & i & ".statistics"" setValue 3 0 -1")
                    sw.WriteLine("""Class" & i & ".statistics"" setValue 4 0 -1")
                    sw.WriteLine("""Class" & i & ".statistics"" setValue 5 0 -1")
                End If

                ' For the first class only, the same sheet is also exported once as
                ' ClassDummy.Statistics.csv before the real export. Each export is followed by a
                ' 2000 ms pause.
                If i = 1 Then
                    sw.WriteLine("eval ""Class1.statistics"" $saveCmd ""CSV""" & Space(1) & """" + resultFilePath.Replace("\", "/") + "/ClassDummy.Statistics.csv""")
                    sw.WriteLine("after 2000")
                End If
                sw.WriteLine("eval ""Class" & i & ".statistics"" $saveCmd ""CSV""" & Space(1) & """" + resultFilePath.Replace("\", "/") + "/Class" & i & ".Statistics.csv""")
                sw.WriteLine("after 2000")
                ' The statistics sheet is shown only when isResultImageOnOff is False.
                If Not isResultImageOnOff Then
                    sw.WriteLine("""Class" & i & ".statistics"" show hit")
                    sw.WriteLine("""Class" & i & ".statistics"" fire")
                End If
                ' Cleanup removes the per-pass modules and the binary field, so the fixed names
                ' are free for the next class. The skeleton's view is removed, but its spatial
                ' graph stays.
                sw.WriteLine("$resultName2 master disconnect")
                sw.WriteLine("remove ""Convert Image Type 2""")
                sw.WriteLine("remove ""$resultName""")
                sw.WriteLine("remove ""Arithmetic""")
                If isSkeleton AndAlso i = NudSkelClassNumber.Value Then
                    sw.WriteLine("remove ""Spatial Graph View Class" & i & """")
                End If

            Next

            '===material Statistics=== make volume file =========================

            sw.WriteLine("create HxTissueStatistics ""Material Statistics""")
            sw.WriteLine("""Material Statistics"" data connect ""Classified-image0000.To-labelfield-8_bits""")
            sw.WriteLine("""Material Statistics"" fire")
            sw.WriteLine("[ {Material Statistics} create ] setLabel ""Classified-image0000.MaterialStatistics""")

            sw.WriteLine("eval ""Classified-image0000.MaterialStatistics"" $saveCmd ""CSV""" & Space(1) & """" + resultFilePath.Replace("\", "/") + "/Classified-image0000.MaterialStatistics.csv""")
            If Not isResultImageOnOff Then
                sw.WriteLine("Classified-image0000.MaterialStatistics show hit")
                sw.WriteLine("Classified-image0000.MaterialStatistics fire")
            End If

            ' The animation producer panel is opened and then closed at the end of compute.
            sw.WriteLine("mainWindow showAnimationProducer 1")
            sw.WriteLine("mainWindow showAnimationProducer 0")

            ' This brace closes the compute proc that was opened before island removal.
            sw.WriteLine("}")

        End Using
        ' Only the file name is returned. The file itself is in WorkingDir under the current
        ' directory, so callers must add that folder to reach it.
        Return ScriptFileName


    End Function

End Class
