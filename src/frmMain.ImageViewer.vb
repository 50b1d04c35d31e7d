' Lets the form browse image folders, run external filter programs and run particle analysis.
' Images found in a folder go into sorted lists, and the image slider's value minus one picks the
' same index in the input list, the class overlay list and the preprocessed list. Filters run
' through the command interpreter, either blocking the caller or on a worker thread that hands
' completion back to the UI thread with Invoke, while a thread pool timer turns the file count of
' the filter output folder into progress. Each slider is paired with a text box: a box edit inside
' the slider's range moves the slider and redraws, and any other edit is overwritten with the
' slider's value. Analysis writes a particle macro for one class or for each of six classes, runs
' it and waits, then post-processes the CSV files it names.
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Private property"

    ''' <summary>
    ''' Input images in folder order. The slider value N shows entry N-1 here, and the other lists
    ''' are read at the same index.
    ''' </summary>
    Private ImageFileList As ArrayList = New ArrayList()
    Private OutputFileList As ArrayList = New ArrayList()
    Private ResultRowList As ArrayList = New ArrayList()
    ''' <summary>
    ''' Filled by LoadSourceFiles and read by OnImageSliderScroll at the slider index as the base
    ''' image for the overlay view.
    ''' </summary>
    Private ClassFilePaths As ArrayList = New ArrayList()
    Private PreprocessOutputFileList As ArrayList = New ArrayList()
    ''' <summary>
    ''' Images from the selected sample's preprocess folder, sorted by name; used for the preview
    ''' pane and as one overlay source.
    ''' </summary>
    Private PreprocessedFileList As ArrayList = New ArrayList()
    ''' <summary>
    ''' Output images of the last filter run; LoadPreviewFolder shows only the first one after
    ''' sorting.
    ''' </summary>
    Private PreviewFileList As ArrayList = New ArrayList()
    ''' <summary>
    ''' Starts True, and UpdateProgressFromFolder returns at once while it stays True.
    ''' </summary>
    Private _progressPaused As Boolean = True
    Private _isBusy As Boolean = False
    ''' <summary>
    ''' Set together with _averageDone after a single-class or preprocess analysis.
    ''' </summary>
    Private _analysisDone As Boolean = False
    Private _averageDone As Boolean = False
    ''' <summary>
    ''' Set together with AnalysisRunning after each class in the six-class loop.
    ''' </summary>
    Private ResultsPending As Boolean = False
    Private AnalysisRunning As Boolean = False
    Private _analysis3dDone As Boolean = False
    Private ClassColors() As String = {"0.996 0 0", "0.309 0.996 0.508", "0.773 0.461 0.996", "0.996 0.879 0.039", "0.328 0.883 0.996", "0.996 0.473 0.754"}
    Private _debugPrompted As Boolean = False
    ''' <summary>
    ''' The relative path resolves against the process's current directory, not AppPath.
    ''' GetLastWriteTime returns a fixed placeholder time instead of throwing when the file does not
    ''' exist.
    ''' </summary>
    Private _analysisStartTime As DateTime = System.IO.File.GetLastWriteTime(".\\\WorkingDir\\Results.csv")
    Dim _isLoadingSampleList As Boolean = False
    Dim _saveOnSampleChange As Boolean = False
    Dim ImageCountTotal As Int32 = 0
    Dim _characteristicsDataPath As String = String.Empty
    Dim _predictionModelName As String = String.Empty
    Dim _targetVariablesCount As Int32 = 1
    Dim _noiseSetting As String = "moderate"
    Dim _dataTransformSetting As String = "moderate"
    Dim _variableSelectionSetting As String = "comprehensive"
    Dim _networkSearchSetting As String = "comprehensive"
    Dim _outlierDetectionOffFlag As Int32 = 0
    Dim _maxHiddenNodes As String = "30"
    Dim _outputTransferFunction As String = "Sigmoid"
    Dim _hiddenWeightDecay As String = "0.0005"
    Dim _outputWeightDecay As String = "0.0001"
    Dim _hiddenNoise As String = "20.0"
    Dim _outputNoise As String = "1.0"
    Dim _organizationDataPath As String = String.Empty
    Dim _predictionModelPath As String = String.Empty
    Dim _predictResultPath As String = String.Empty
    Dim BranchPointCount As Int32 = 0
    Dim _modelReportText As String = String.Empty
    Dim _modelReportPath As String = String.Empty
    Dim _predictionFilePath As String = String.Empty
    ''' <summary>
    ''' A VB array bound is the last index, so this holds three elements (0 to 2).
    ''' </summary>
    Dim CharacteristicValues(2) As String
    ''' <summary>
    ''' Four elements, indexes 0 to 3.
    ''' </summary>
    Dim MultiFitnessFactors(3) As String
    ''' <summary>
    ''' Eleven rows (0 to 10) by four columns (0 to 3).
    ''' </summary>
    Dim _variableRanges(10, 3) As String
    Dim _gaSearch As InverseAnalysis.GASearch = New InverseAnalysis.GASearch()
    Dim _initialParameters As InverseAnalysis.InitialParameters = New InverseAnalysis.InitialParameters()
    Dim IsCancelled As Boolean = False

#End Region


#Region "Initialize"

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before any handler or
    ''' loader touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Creates the working folders under AppPath. Directory.CreateDirectory returns normally when
    ''' the folder already exists and also creates missing parents.
    ''' </summary>
    Private Sub EnsureTempFolders()

        Dim tempFolder = AppHelpers.AppPath & "\temp"
        Dim analyzeFolder = AppHelpers.AppPath & "\temp\analyze"
        Dim imgFolder = tempFolder & "\img"

        If Not System.IO.Directory.Exists(tempFolder) Then
            System.IO.Directory.CreateDirectory(tempFolder)
        End If
        If Not System.IO.Directory.Exists(analyzeFolder) Then
            System.IO.Directory.CreateDirectory(analyzeFolder)
        End If
        ' The filter and classifier lists are read from these folders on load, and the macros and
        ' scripts are written under WorkingDir.
        System.IO.Directory.CreateDirectory(AppHelpers.AppPath & "\filter")
        ' WorkingDir is created here as a side effect of creating WorkingDir\total.
        System.IO.Directory.CreateDirectory(AppHelpers.AppPath & "\classifier")
        System.IO.Directory.CreateDirectory(AppHelpers.AppPath & "\WorkingDir\total")

    End Sub

#End Region

#Region "Folder selection"

    ''' <summary>
    ''' select input folder
    ''' </summary>
    Private Sub OnInputFolderBrowse(ByVal sender As Object, ByVal e As EventArgs) Handles InputBrowseButton.Click

        ' An empty box starts the folder dialog at DefaultInputFolder.
        If InputFolderBox.Text = "" Then InputFolderBox.Text = DefaultInputFolder

        Dim selectedFolder = AppHelpers.SelectFolder(Me, InputFolderBox.Text)
        ' A zero-length result leaves both the box and the image list as they were.
        If selectedFolder.Length > 0 Then
            InputFolderBox.Text = selectedFolder
            ReloadImageList()
        End If

    End Sub

    Private Sub OnPlaceholderClick(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

#End Region

#Region "List item"

    ''' <summary>Load image in input folder</summary>
    Private Sub ReloadImageList()

        ' Files are listed by extension in this order, by name within each extension, so the
        ' slider follows this order.
        ImageFileList.Clear()
        CollectFiles(InputFolderBox.Text, "*.tif", ImageFileList)
        CollectFiles(InputFolderBox.Text, "*.tiff", ImageFileList)
        CollectFiles(InputFolderBox.Text, "*.jpg", ImageFileList)
        CollectFiles(InputFolderBox.Text, "*.jpeg", ImageFileList)
        CollectFiles(InputFolderBox.Text, "*.bmp", ImageFileList)

        ' With 12 files the slider runs 1..12 and index 0 is shown. Setting the box text raises
        ' OnIndexTextValidated whenever the text actually changes, and that handler also moves the
        ' slider to 1 and draws image 0.
        If ImageFileList.Count > 0 Then
            ImageTrackBar2.Minimum = 1
            ImageTrackBar2.Maximum = ImageFileList.Count
            MaxImageCountLabel.Text = CStr(ImageFileList.Count)
            CurrentImageNoBox.Text = "1"
            ShowImage(0, True)
        Else
            ' An empty list gives a 0..0 range; ShowImage(0) and the box handler's redraw both
            ' return early because ImageFileList is empty.
            ImageTrackBar2.Minimum = 0
            ImageTrackBar2.Maximum = 0
            CurrentImageNoBox.Text = "0"
            MaxImageCountLabel.Text = "0"
            ShowImage(0, True)
        End If

        UpdateScaledVoxelSizes()
        UpdateTabScaledVoxelSizes()

    End Sub

    ''' <summary>
    ''' Appends matches to fileList without clearing it, so callers clear first. The whole folder is
    ''' enumerated once per call, five times for a full scan. Any error, including an empty or
    ''' missing folder path, puts its message in the status label and leaves only what was already
    ''' added.
    ''' </summary>
    Private Sub CollectFiles(ByVal folderPath As String, ByVal pattern As String, ByVal fileList As ArrayList)

        Try
            ' OrderBy is deferred, so the enumeration and the sort both run inside the For Each
            ' and stay within the Try.
            Dim files = System.IO.Directory.EnumerateFiles(folderPath, "*").OrderBy(Function(f) f, StringComparer.OrdinalIgnoreCase)
            For Each filePath As String In files
                ' Every file is listed (a pattern matches case-sensitively on some systems), and the
                ' extension test, in any case, keeps each file with the pattern's extension once,
                ' so "*.tif" does not take ".tiff" files, which "*.tiff" collects by its own call.
                If String.Equals(System.IO.Path.GetExtension(filePath), System.IO.Path.GetExtension(pattern), StringComparison.OrdinalIgnoreCase) Then
                    fileList.Add(filePath)
                End If
            Next
        Catch ex As Exception
            StatusMessageLabel.Text = ex.Message
        End Try

    End Sub

    ''' <summary>Load image in output folder</summary>
    Private Sub LoadResultFiles()

        PreprocessOutputFileList.Clear()
        CollectFiles(TxtOutputFolderPreprocess.Text, "*.tif", PreprocessOutputFileList)
        CollectFiles(TxtOutputFolderPreprocess.Text, "*.tiff", PreprocessOutputFileList)
        CollectFiles(TxtOutputFolderPreprocess.Text, "*.jpg", PreprocessOutputFileList)
        CollectFiles(TxtOutputFolderPreprocess.Text, "*.jpeg", PreprocessOutputFileList)
        CollectFiles(TxtOutputFolderPreprocess.Text, "*.bmp", PreprocessOutputFileList)

        ' The slider range follows ImageFileList, not this list, so this list is sorted only when
        ' the input list is non-empty.
        If ImageFileList.Count > 0 Then
            ImageTrackBar2.Minimum = 1
            ImageTrackBar2.Maximum = ImageFileList.Count
            MaxImageCountLabel.Text = CStr(ImageFileList.Count)
            CurrentImageNoBox.Text = "1"
            ' ArrayList.Sort uses the default culture-aware string comparer and merges the five
            ' extension groups into one name order, unlike ImageFileList, which keeps one group
            ' per extension.
            PreprocessOutputFileList.Sort()
        Else
            ImageTrackBar2.Minimum = 0
            ImageTrackBar2.Maximum = 0
            CurrentImageNoBox.Text = "0"
            MaxImageCountLabel.Text = "0"
        End If

    End Sub

    Private Sub LoadOverlayFiles()

        PreprocessedFileList.Clear()
        ' The folder comes from the sample name in CboSampleName, and ShowPreviewImage looks up
        ' files in the same folder.
        Dim folderPath = AppHelpers.GetPreprocessFolder(CboSampleName.Text)

        CollectFiles(folderPath, "*.tif", PreprocessedFileList)
        CollectFiles(folderPath, "*.tiff", PreprocessedFileList)
        CollectFiles(folderPath, "*.jpg", PreprocessedFileList)
        CollectFiles(folderPath, "*.jpeg", PreprocessedFileList)
        CollectFiles(folderPath, "*.bmp", PreprocessedFileList)

        If ImageFileList.Count > 0 Then
            ImageTrackBar2.Minimum = 1
            ImageTrackBar2.Maximum = ImageFileList.Count
            MaxImageCountLabel.Text = CStr(ImageFileList.Count)
            CurrentImageNoBox.Text = "1"
            ' Sorted into one name order across extensions, which is the order OnImageSliderScroll
            ' and ShowOverlayImage index by slider value.
            PreprocessedFileList.Sort()
        Else
            ImageTrackBar2.Minimum = 0
            ImageTrackBar2.Maximum = 0
            CurrentImageNoBox.Text = "0"
            MaxImageCountLabel.Text = "0"
        End If

    End Sub

    ''' <summary>list image file in folder</summary>
    Private Sub LoadPreviewFolder(ByVal folderPath As String)

        PreviewFileList.Clear()
        CollectFiles(folderPath, "*.tif", PreviewFileList)
        CollectFiles(folderPath, "*.tiff", PreviewFileList)
        CollectFiles(folderPath, "*.jpg", PreviewFileList)
        CollectFiles(folderPath, "*.jpeg", PreviewFileList)
        CollectFiles(folderPath, "*.bmp", PreviewFileList)

        ' Unlike the other loaders, this one checks its own list and leaves the slider alone.
        If PreviewFileList.Count > 0 Then
            PreviewFileList.Sort()
            ShowSingleImage(CStr(PreviewFileList(0)))
        End If

    End Sub

    ''' <summary>Load image in folder</summary>
    Private Sub LoadSourceFiles(ByVal folderPath As String)

        ClassFilePaths.Clear()
        CollectFiles(folderPath, "*.tif", ClassFilePaths)
        CollectFiles(folderPath, "*.tiff", ClassFilePaths)
        CollectFiles(folderPath, "*.jpg", ClassFilePaths)
        CollectFiles(folderPath, "*.jpeg", ClassFilePaths)
        CollectFiles(folderPath, "*.bmp", ClassFilePaths)

        If ImageFileList.Count > 0 Then
            ImageTrackBar2.Minimum = 1
            ImageTrackBar2.Maximum = ImageFileList.Count
            MaxImageCountLabel.Text = CStr(ImageFileList.Count)
            CurrentImageNoBox.Text = "1"
            ' The overlay view indexes this list by slider value, so its name order decides which
            ' class image pairs with which input image.
            ClassFilePaths.Sort()
        Else
            ImageTrackBar2.Minimum = 0
            ImageTrackBar2.Maximum = 0
            CurrentImageNoBox.Text = "0"
            MaxImageCountLabel.Text = "0"
        End If

    End Sub

    Private Sub ClearPreviewState()
    End Sub

    ''' <summary>Load filter combos</summary>
    Private Sub PopulateFilterCombos()
        ' The \filter folder must exist, which EnsureTempFolders ensures. Otherwise the
        ' enumeration throws and nothing here catches it.
        Dim comboItems As ArrayList = New ArrayList()

        ' load *.exe file in \filter folder recursive 
        Dim fileList = System.IO.Directory.EnumerateFiles(AppHelpers.AppPath & "\filter", "*.exe", System.IO.SearchOption.AllDirectories)
        ' The search covers subfolders, so two executables with the same name in different
        ' subfolders show the same text; only combo_cd, the full path, tells them apart.
        For Each f As String In fileList
            Dim item As Hashtable = New Hashtable()
            item.Add("combo_cd", f)
            Dim fname As String = System.IO.Path.GetFileNameWithoutExtension(f)
            item.Add("combo_text", fname)
            comboItems.Add(item)
        Next

        ' The same item list fills all three filter combos, so each offers the same executables.
        AppHelpers.SetComboItems(CboFilter2, comboItems, False)
        AppHelpers.SetComboItems(CboAllFilter, comboItems, False)
        AppHelpers.SetComboItems(CboAllFilter2, comboItems, False)

    End Sub

    '*** combo analysis folder ***
    Private Sub PopulateFolderCombo()

        Dim comboItems As ArrayList = New ArrayList()

        'get folder list
        Dim folders = System.IO.Directory.GetDirectories(AppHelpers.DataRootPath, "*", System.IO.SearchOption.TopDirectoryOnly)
        For Each folder As String In folders
            Dim item As Hashtable = New Hashtable()
            item.Add("combo_cd", folder)
            ' GetFileNameWithoutExtension also cuts a folder name at its last dot, so a folder
            ' "sample.v2" is listed as "sample".
            Dim fname As String = System.IO.Path.GetFileNameWithoutExtension(folder)
            item.Add("combo_text", fname)
            comboItems.Add(item)
        Next

        AppHelpers.SetComboItems(CboSampleName, comboItems, False)

    End Sub

#End Region

#Region "Image control"

    Private Sub OnIdleTick(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>execute command</summary>
    Private Sub RunCommandInThread(ByVal arg As Object)

        ' Its Object parameter fits ParameterizedThreadStart. The method blocks in WaitForExit, so
        ' it must run off the UI thread; completion then reaches the UI thread through Invoke.
        Dim command As String = CStr(arg)
        Dim completedDelegate As New ThreadCompletedDelegate(AddressOf OnCommandCompleted)
        Dim p As New Process()

        ' ComSpec holds the path of the command interpreter, so the command string may use shell
        ' syntax.
        p.StartInfo.FileName = System.Environment.GetEnvironmentVariable("ComSpec")
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = False
        p.StartInfo.RedirectStandardInput = False
        p.StartInfo.CreateNoWindow = True

        ' "/c" makes the interpreter exit when the command ends, so WaitForExit returns once the
        ' command has finished. The caller must quote paths with spaces.
        p.StartInfo.Arguments = "/c " & command
        p.Start()

        p.WaitForExit()
        p.Close()

        ' Invoke blocks this worker until OnCommandCompleted has run on the UI thread.
        Me.Invoke(completedDelegate)

    End Sub

    ''' <summary>
    ''' Runs after StartProgressTimer has created the timer that StopProgressTimer changes.
    ''' </summary>
    Private Sub OnCommandCompleted()
        ' フィルタ終了: 進捗の監視を止めて出力フォルダの画像を表示する
        StopProgressTimer()
        LoadPreviewFolder(FilterOutputFolder)
    End Sub

    ''' <summary>execute command and wait</summary>
    Private Sub RunCommandAndWait(ByVal command As String, ByVal arguments As String)

        ' Blocks the calling thread, including the UI thread when a handler calls it, until the
        ' command ends. The exit code is not read, and no output is captured.
        Dim p As New Process()

        p.StartInfo.FileName = System.Environment.GetEnvironmentVariable("ComSpec")
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = False
        p.StartInfo.RedirectStandardInput = False
        p.StartInfo.CreateNoWindow = True

        ' Command and arguments are joined with one space. For example, ShowFilterPreview passes
        ' the input folder already wrapped in quotes, so a folder path containing spaces stays one
        ' argument.
        p.StartInfo.Arguments = "/c " & command & " " & arguments
        p.Start()

        p.WaitForExit()
        p.Close()

    End Sub

    Private Sub StartProgressTimer()
        ' フィルタ実行中、出力フォルダのファイル数を 0.5 秒ごとに進捗バーへ反映する
        PrgExec.Maximum = ImageFileList.Count
        ' Due time 0 fires the callback at once, then every 500 ms on a thread pool thread; each
        ' call creates a new timer and keeps only the latest in _filterProgressTimer.
        _filterProgressTimer = New System.Threading.Timer(AddressOf UpdateProgressFromFolder, Nothing, 0, 500)
    End Sub

    Private Sub StopProgressTimer()
        ' Passing -1 for both due time and period stops the timer without disposing it, so Change
        ' can start it again. _filterProgressTimer must be created before this is called.
        _filterProgressTimer.Change(-1, -1)
    End Sub
    ''' <summary>
    ''' change image
    ''' </summary>
    Private Sub OnImageSliderScroll(ByVal sender As Object, ByVal e As EventArgs) Handles ImageTrackBar2.Scroll

        ' Changing the box text raises OnIndexTextValidated, which sets the slider to the same
        ' value and draws the image again.
        CurrentImageNoBox.Text = CStr(ImageTrackBar2.Value)
        ShowImage(ImageTrackBar2.Value - 1, True)

        ' Count at or above Value, with Value at least 1, guarantees that Value - 1 is a valid index.
        If ClassFilePaths.Count >= ImageTrackBar2.Value AndAlso ImageTrackBar2.Value >= 1 Then
            ShowOverlayImage(CStr(ClassFilePaths(ImageTrackBar2.Value - 1)))
        End If

        ' The preview pane gets the same index in the preprocessed list when that list is long
        ' enough.
        If PreprocessedFileList.Count >= ImageTrackBar2.Value AndAlso ImageTrackBar2.Value >= 1 Then
            ShowPreviewImage(CStr(PreprocessedFileList(ImageTrackBar2.Value - 1)))
        End If

    End Sub

    ''' <summary>change gamma value</summary>
    Private Sub OnGammaSliderScroll(ByVal sender As Object, ByVal e As EventArgs) Handles GammaTrackBar2.Scroll

        ' The slider counts tenths, so a value of 15 shows "1.5". The box's TextChanged handler
        ' reads it back times ten, gets the same 15 and redraws.
        GammaBox.Text = CStr(GammaTrackBar2.Value / 10.0)
        ShowImage(ImageTrackBar2.Value - 1, False)

    End Sub

    ''' <summary>change window level</summary>
    Private Sub OnLevelSliderScroll(ByVal sender As Object, ByVal e As EventArgs) Handles WindowCenterTrackBar2.Scroll

        ' The box handler reads this value back, finds it in range and redraws as well.
        WindowCenterBox.Text = CStr(WindowCenterTrackBar2.Value)
        ShowImage(ImageTrackBar2.Value - 1, False)

    End Sub

    ''' <summary>change window width</summary>
    Private Sub OnWidthSliderScroll(ByVal sender As Object, ByVal e As EventArgs) Handles WindowWidthTrackBar2.Scroll

        WindowWidthBox.Text = CStr(WindowWidthTrackBar2.Value)
        ShowImage(ImageTrackBar2.Value - 1, False)

    End Sub

    ''' <summary>image show</summary>
    Private Sub ShowImage(ByVal index As Integer, ByVal isNewImage As Boolean)

        ' The only caller index outside the list is -1 from a slider value of 0, which happens
        ' only when the list is empty and is stopped here.
        If ImageFileList.Count = 0 Then
            Exit Sub
        End If

        Dim img As Image = clsImageControl.createImage(ImageFileList(index))
        ' The gamma text is written by CStr and read by Single.Parse, both using the current
        ' culture, so the decimal separator matches.
        img = clsImageControl.chengeGammaAdjusted(img, Single.Parse(GammaBox.Text))

        '-- window processing
        If WindowWidthTrackBar2.Value < 255 Then
            clsImageControl.chengeWindowLevelWidth(img, WindowCenterTrackBar2.Value, WindowWidthTrackBar2.Value)
        End If
        IscIn.showImage(img)
        LblImageSize.Text = "Width: " & IscIn.getImageWidth() & Space(2) & "Height: " & IscIn.getImageHeight()

        '-- button enable
        OriginalVoxelSizeXTextBox.Enabled = True
        TxtOriginalVoxelSizeY.Enabled = True
        TxtOriginalVoxelSizeX.Enabled = True

        ' Filled only while empty, so it takes the width of the first image shown and keeps user
        ' edits after that.
        If TxtAllPreprocessedWidth.Text = "" Then
            TxtAllPreprocessedWidth.Text = IscIn.getImageWidth()
        End If

    End Sub

    Private Sub ShowFilterPreview(ByVal imagePath As String, ByVal flag As Boolean)
        ' プレビュー: 選択中のフィルタを入力フォルダに実行し、表示中の画像と同じ名前の出力画像を表示する
        RunCommandAndWait(CboFilter2.SelectedValue, """" & InputFolderBox.Text & """")
        ' The output is expected in a sibling folder named after the input folder plus "_out", for
        ' example D:\scan\img01.tif becomes D:\scan_out\img01.tif. ShowSingleImage does nothing if
        ' that file is missing.
        ShowSingleImage(InputFolderBox.Text & "_out\" & IO.Path.GetFileName(imagePath))
    End Sub

    ''' <summary>image show(sample folder)</summary>
    Private Sub ShowPreviewImage(ByVal filePath As String)

        Try
            ' Only the file name is kept, so the same-named file is looked up in the sample's
            ' preprocess folder.
            Dim previewPath As String = GetFileNameWithExtension(filePath)
            previewPath = AppHelpers.GetPreprocessFolder(CboSampleName.Text) & "\" & previewPath
            If IO.File.Exists(previewPath) Then
                ' On Windows the separator replacement changes nothing. Image.FromFile locks the
                ' file until Dispose, and the empty Catch leaves the previous image shown when
                ' decoding fails.
                Dim previewImage As Image = Image.FromFile(previewPath.Replace("\"c, IO.Path.DirectorySeparatorChar))
                IscOutForcedPreprocess.showImage(previewImage)
                previewImage.Dispose()
            End If
        Catch
        End Try

    End Sub

    ''' <summary>image show</summary>
    Private Sub ShowSingleImage(ByVal filePath As String)

        Try
            If IO.File.Exists(filePath) Then
                Dim singleImage As Image = clsImageControl.createImage(filePath)
                IscAnyImage.showImage(singleImage)
                singleImage.Dispose()
            End If
        Catch
        End Try

    End Sub

    ''' <summary>image show with overlay</summary>
    Private Sub ShowOverlayImage(ByVal filePath As String)

        Try
            If IO.File.Exists(filePath) Then
                Dim baseImage As Image = clsImageControl.createImage(filePath)
                ' The base image is shown before the overlay is loaded, so if the overlay list is
                ' shorter than the slider value, the index error is caught and the base image
                ' stays without an overlay.
                IscOutTws.showImage(baseImage)

                'overlay
                Dim overlayImage As Image
                If RbnOverrayPreprocess.Checked Then
                    ' The radio button picks the overlay source: the preprocessed list or the raw
                    ' input list, both read at the slider index.
                    overlayImage = LoadImageFromFile(PreprocessedFileList.Item(ImageTrackBar2.Value - 1))
                Else
                    overlayImage = LoadImageFromFile(ImageFileList.Item(ImageTrackBar2.Value - 1))
                End If
                ' OverlayTrackBar.Value is passed with the overlay image each time it is drawn.
                IscOutTws.showOverlayImage(overlayImage, OverlayTrackBar.Value)

                ' Both images are disposed once they have been handed to the viewer.
                baseImage.Dispose()
                overlayImage.Dispose()
            End If
        Catch
        End Try

    End Sub

#End Region

#Region "Convert image file"

    ''' <summary>read image file</summary>
    Private Function LoadImageFromFile(ByVal filePath As String) As Image

        ' The image keeps reading its stream while it is drawn, so it gets an in-memory copy of the
        ' file; the file itself is closed at once, also when decoding fails.
        Dim stream As New System.IO.MemoryStream(System.IO.File.ReadAllBytes(filePath))
        Return Image.FromStream(stream)

    End Function

    Private Sub OnCheckedChanged(ByVal isChecked As Boolean)
    End Sub

    Private Function GetFileNameWithExtension(ByVal filePath As String) As String

        ' Gives the same result as Path.GetFileName: "C:\a\b.tif" becomes "b" plus ".tif", which
        ' is "b.tif".
        Return System.IO.Path.GetFileNameWithoutExtension(filePath) & System.IO.Path.GetExtension(filePath)
    End Function

#End Region


#Region "Threshold"

    Private Sub ResetControls()

        ' Minimum and Maximum are set before Value on each slider, because setting Value outside
        ' the current range throws.
        ImageTrackBar2.Minimum = 0
        ImageTrackBar2.Maximum = 0
        MaxImageCountLabel.Text = "0"
        CurrentImageNoBox.Text = ""

        GammaTrackBar2.Minimum = 0
        GammaTrackBar2.Maximum = 20
        ' The gamma range 0..20 in tenths covers 0.0 to 2.0, and 10 means 1.0.
        GammaTrackBar2.Value = 10
        GammaTrackBar2.SmallChange = 1
        GammaBox.Text = "1"

        WindowCenterTrackBar2.Minimum = 0
        WindowCenterTrackBar2.Maximum = 255
        WindowCenterTrackBar2.SmallChange = 1
        WindowCenterTrackBar2.Value = 127
        WindowCenterBox.Text = CStr(WindowCenterTrackBar2.Value)

        WindowWidthTrackBar2.Minimum = 1
        WindowWidthTrackBar2.Maximum = 255
        WindowWidthTrackBar2.SmallChange = 1
        ' 255 is the width at which ShowImage skips windowing, so the reset state shows images
        ' with gamma only.
        WindowWidthTrackBar2.Value = 255
        WindowWidthBox.Text = CStr(WindowWidthTrackBar2.Value)

    End Sub

#End Region

#Region "progless bar"

    ''' <summary>
    ''' This runs as a thread pool timer callback, so the bar is updated through Invoke. Progress is
    ''' the number of files now in FilterOutputFolder, and nothing happens while _progressPaused is set.
    ''' </summary>
    Private Sub UpdateProgressFromFolder(ByVal state As Object)

        If _progressPaused Then Exit Sub

        Dim folderPath As String = FilterOutputFolder
        If Not System.IO.Directory.Exists(folderPath) Then
            Exit Sub
        End If

        ' Counts every file in the folder, not only images.
        Dim fileCount = System.IO.Directory.GetFiles(folderPath).Length

        Dim progressDelegate As New ProgressValueDelegate(AddressOf SetProgressValue)
        ' Invoke runs SetProgressValue on the UI thread and blocks this timer thread until it
        ' returns.
        PrgExec.Invoke(progressDelegate, New Object() {fileCount})

    End Sub

    Private Sub SetProgressValue(ByVal value As Integer)
        ' With Maximum 10, counts 0 to 9 are shown, and a count of 10 or more is ignored, so the
        ' bar keeps the last value it accepted. Update repaints at once.
        If PrgExec.Maximum > value Then
            PrgExec.Value = value
            PrgExec.Update()
        End If
    End Sub
#End Region

#Region "change controls"

    ''' <summary>
    ''' Runs on every keystroke. "1.5" becomes 15, which is inside 0..20, so the slider moves to 15.
    ''' "2.5" gives 25, which is outside the range, so the box is reset to the slider value divided
    ''' by ten.
    ''' </summary>
    Private Sub OnGammaTextValidated(ByVal sender As Object, ByVal e As EventArgs) Handles GammaBox.TextChanged

        If AppHelpers.HasText(GammaBox.Text) = True Then
            If AppHelpers.IsNumericText(GammaBox.Text) = True Then
                Dim gammaValue As Double = Double.Parse(GammaBox.Text) * 10.0
                If GammaTrackBar2.Minimum <= gammaValue AndAlso GammaTrackBar2.Maximum >= gammaValue Then
                    ' CInt rounds half to even, so "1.55" gives 15.5 and sets the slider to 16
                    ' while the box keeps "1.55".
                    GammaTrackBar2.Value = CInt(gammaValue)
                    ShowImage(ImageTrackBar2.Value - 1, False)
                    Exit Sub
                End If
            End If
        End If
        ' This assignment raises TextChanged again; the new text is in range, so the second pass
        ' redraws and stops.
        GammaBox.Text = CStr(GammaTrackBar2.Value / 10.0)

    End Sub

    Private Sub OnLevelTextValidated(ByVal sender As Object, ByVal e As EventArgs) Handles WindowCenterBox.TextChanged

        If AppHelpers.HasText(WindowCenterBox.Text) = True Then
            If AppHelpers.IsNumericText(WindowCenterBox.Text) = True Then
                Dim levelValue As Int32 = Int32.Parse(WindowCenterBox.Text)
                ' For example, "300" is above the maximum of 255, so the box is reset to the
                ' slider value.
                If WindowCenterTrackBar2.Minimum <= levelValue AndAlso WindowCenterTrackBar2.Maximum >= levelValue Then
                    WindowCenterTrackBar2.Value = levelValue
                    ShowImage(ImageTrackBar2.Value - 1, False)
                    Exit Sub
                End If
            End If
        End If
        WindowCenterBox.Text = CStr(WindowCenterTrackBar2.Value)

    End Sub

    Private Sub OnWidthTextValidated(ByVal sender As Object, ByVal e As EventArgs) Handles WindowWidthBox.TextChanged

        If AppHelpers.HasText(WindowWidthBox.Text) = True Then
            If AppHelpers.IsNumericText(WindowWidthBox.Text) = True Then
                Dim widthValue As Int32 = Int32.Parse(WindowWidthBox.Text)
                ' The minimum is 1, so "0" is rejected and the box is reset.
                If WindowWidthTrackBar2.Minimum <= widthValue AndAlso WindowWidthTrackBar2.Maximum >= widthValue Then
                    WindowWidthTrackBar2.Value = widthValue
                    ShowImage(ImageTrackBar2.Value - 1, False)
                    Exit Sub
                End If
            End If
        End If
        WindowWidthBox.Text = CStr(WindowWidthTrackBar2.Value)

    End Sub

    Private Sub OnIndexTextValidated(ByVal sender As Object, ByVal e As EventArgs) Handles CurrentImageNoBox.TextChanged

        If AppHelpers.HasText(CurrentImageNoBox.Text) = True Then
            If AppHelpers.IsNumericText(CurrentImageNoBox.Text) = True Then
                Dim indexValue As Int32 = Int32.Parse(CurrentImageNoBox.Text)
                ' The range is 1..count for a loaded list and 0..0 for an empty one, so with 12
                ' images "13" is replaced by the current slider value.
                If ImageTrackBar2.Minimum <= indexValue AndAlso ImageTrackBar2.Maximum >= indexValue Then
                    ImageTrackBar2.Value = indexValue
                    ShowImage(ImageTrackBar2.Value - 1, True)
                    Exit Sub
                End If
            End If
        End If
        CurrentImageNoBox.Text = CStr(ImageTrackBar2.Value)

    End Sub

#End Region

#Region "Click button & menu"


    Private Sub OnFormIdle(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub OnCloseRequested(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' open website
    ''' </summary>
    Private Sub OpenUrl(ByVal url As String, Optional ByVal browser As WebBrowser = Nothing)

        Try

            If Not (url.StartsWith("http://") OrElse url.StartsWith("https://")) Then
                url = "http://" & url
            End If

            ' open the browser
            If IsNothing(browser) Then
                ' Without a browser control, the URL is handed to the system's associated
                ' application.
                AppHelpers.OpenWithAssociatedApplication(url)
            Else
                ' New Uri throws on a malformed URL, and the Catch only writes the message to the
                ' console.
                browser.Navigate(New Uri(url))
            End If

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' analysis image
    ''' </summary>
    Private Sub OnRunAnalysisClick(ByVal sender As Object, ByVal e As EventArgs) Handles AnalyzeButton2.Click

        Dim macroPath As String = ""
        Dim imageFiles As String = ""
        Dim summaryCsvPath As String = ""
        Dim resultCsvPath As String = ""

        ' This branch only switches the mode to TWS; nothing is analyzed until the button is
        ' clicked again.
        If CraftItRadioButton.Checked Then

            TwsRadioButton2.Checked = True

        ElseIf TwsRadioButton2.Checked Then

            If IO.Directory.Exists(TwsOutputFolderBox.Text) = False Then
                MsgBox("解析対象の画像フォルダがありません。画像処理を行うか、処理済みの画像を「画像処理(TWS)」タブの出力画像/解析対象フォルダに指定してください。", _
                       MsgBoxStyle.Critical, "エラー")
                Exit Sub
            End If

            If IO.Directory.Exists(TxtAnalyzeCsvOutputFolder.Text) = False Then
                MsgBox("解析結果を保存するフォルダを正しく指定してください。", _
                    MsgBoxStyle.Critical, "エラー")
                Exit Sub
            End If

            ' The range boxes are converted with CLng below, after the button is disabled.
            If Not IsNumeric(TxtRangeMin.Text) OrElse Not IsNumeric(TxtRangeMax.Text) Then
                MsgBox("入力された値が数値ではありません。 [粒子サイズ]", MsgBoxStyle.Critical, "エラー")
                Exit Sub
            End If

            ' All the work below runs on the UI thread, and the button stays disabled until the
            ' selected branch finishes.
            AnalyzeButton2.Enabled = False

            ImageJGrid.Rows.Clear()
            ImageJ2Grid.Rows.Clear()

            ' The first combo item means all six classes, one macro each. Any other item n
            ' analyzes class n-1.
            If ClassComboBox2.SelectedIndex = 0 Then

                AppHelpers.DeleteFiles(".\\fiji-win64\Fiji.app\macros\", "measure_*.txt", Date.MinValue)
                If Not IO.File.Exists(AppHelpers.AppPath & "\WorkingDir\total") Then
                    IO.Directory.CreateDirectory(AppHelpers.AppPath & "\WorkingDir\total")
                End If
                ' Removes earlier CSV files from WorkingDir and WorkingDir\total before the
                ' per-class files are written again.
                AppHelpers.DeleteFiles(AppHelpers.AppPath & "\WorkingDir", "*.csv", Date.MinValue)
                AppHelpers.DeleteFiles(AppHelpers.AppPath & "\WorkingDir", "*_out", Date.MinValue)
                AppHelpers.DeleteFiles(AppHelpers.AppPath & "\WorkingDir\total", "*.csv", Date.MinValue)
                AppHelpers.DeleteFiles(AppHelpers.AppPath & "\WorkingDir", "*.csv", Date.MinValue)
                AppHelpers.DeleteFiles(AppHelpers.AppPath & "\WorkingDir\", "AnalyzeResults.csv", Date.MinValue)
                AppHelpers.DeleteFiles(AppHelpers.AppPath & "\WorkingDir\", "AnalyzeResultsFukuso.csv", Date.MinValue)

                AnalyzeResultTimer2.Start()
                AnalyzeSummaryTimer2.Start()

                ' For class 3, the zero-based index 2 goes to WriteParticleMacro, and the files
                ' are RES3_respart.csv and Class_3_sumpart.csv.
                For classIndex As Integer = 1 To 6

                    StatusMessageLabel.Text = "Class " & classIndex & " を解析しています。"
                    imageFiles = AppHelpers.FindFirstFile(TwsOutputFolderBox.Text, "*.*")

                    resultCsvPath = AppHelpers.AppPath & "\WorkingDir\RES" & classIndex & "_respart.csv"
                    summaryCsvPath = AppHelpers.AppPath & "\WorkingDir\Class_" & classIndex & "_sumpart.csv"
                    ' CLng rounds half to even, so a range entry of "12.5" becomes 12.
                    macroPath = WriteParticleMacro(imageFiles, summaryCsvPath, resultCsvPath, ChkExcludeEdges.Checked, ChkIncludeHoles.Checked, classIndex - 1, _
                                        CLng(TxtRangeMin.Text), CLng(TxtRangeMax.Text))

                    RunFijiMacroAndWait(macroPath, summaryCsvPath, Nothing)
                    ResultsPending = True
                    AnalysisRunning = True

                    ' Blocks the UI thread for two seconds after each class before PrefixCsvRows
                    ' reads the summary file, which adds twelve seconds over six classes.
                    System.Threading.Thread.Sleep(2000)

                    ' PrefixCsvRows gets True only for class 1 and False for classes 2 to 6.
                    If classIndex = 1 Then
                        PrefixCsvRows(summaryCsvPath, True)
                    Else
                        PrefixCsvRows(summaryCsvPath, False)
                    End If

                Next


            Else

                ' In single-class mode only the two fixed result files are removed; the per-class
                ' CSV files stay.
                AppHelpers.DeleteFiles(".\\fiji-win64\Fiji.app\macros\", "measure_*.txt", Date.MinValue)
                AppHelpers.DeleteFiles(AppHelpers.AppPath & "\WorkingDir\", "AnalyzeResults.csv", Date.MinValue)
                AppHelpers.DeleteFiles(AppHelpers.AppPath & "\WorkingDir\", "AnalyzeResultsFukuso.csv", Date.MinValue)

                AnalyzeTimer2.Start()
                AnalyzeOverlapTimer.Start()

                StatusMessageLabel.Text = ClassComboBox2.SelectedItem & " を解析しています。"

                imageFiles = AppHelpers.FindFirstFile(TwsOutputFolderBox.Text, "*.*")

                resultCsvPath = AppHelpers.AppPath & "\WorkingDir\AnalyzeResults.csv"
                summaryCsvPath = AppHelpers.AppPath & "\WorkingDir\AnalyzeResultsFukuso.csv"


                ' Combo item n maps to zero-based class n-1, so the second item gives class 0.
                macroPath = WriteParticleMacro(imageFiles, summaryCsvPath, resultCsvPath, ChkExcludeEdges.Checked, ChkIncludeHoles.Checked, ClassComboBox2.SelectedIndex - 1, _
                                    CLng(TxtRangeMin.Text), CLng(TxtRangeMax.Text))

                RunFijiMacroAndWait(macroPath, summaryCsvPath, Nothing)
                _analysisDone = True
                _averageDone = True
            End If

            ' The grid captions show the text of the selected combo item.
            Grid1Label.Text = " 解析結果（個別）：" & ClassComboBox2.Text
            Grid2Label.Text = " 解析結果（平均）：" & ClassComboBox2.Text


            AnalyzeButton2.Enabled = True

        ElseIf RbnPreprocess.Checked Then

            ' This mode reads its images from the preprocess output folder and skips the folder
            ' and range checks of the TWS branch.
            AppHelpers.DeleteFiles(".\\fiji-win64\Fiji.app\macros\", "measure_*.txt", Date.MinValue)
            AppHelpers.DeleteFiles(AppHelpers.AppPath & "\WorkingDir\", "AnalyzeResults.csv", Date.MinValue)
            AppHelpers.DeleteFiles(AppHelpers.AppPath & "\WorkingDir\", "AnalyzeResultsFukuso.csv", Date.MinValue)

            AnalyzeTimer2.Start()
            AnalyzeOverlapTimer.Start()

            StatusMessageLabel.Text = "解析しています。"
            imageFiles = AppHelpers.FindFirstFile(TxtOutputFolderPreprocess.Text, "*.*")

            resultCsvPath = AppHelpers.AppPath & "\WorkingDir\AnalyzeResults.csv"
            summaryCsvPath = AppHelpers.AppPath & "\WorkingDir\AnalyzeResultsFukuso.csv"

            ' With the first combo item selected, -1 is passed as the class index.
            macroPath = WriteParticleMacro(imageFiles, summaryCsvPath, resultCsvPath, ChkExcludeEdges.Checked, ChkIncludeHoles.Checked, ClassComboBox2.SelectedIndex - 1, _
                                CLng(TxtRangeMin.Text), CLng(TxtRangeMax.Text))

            RunFijiMacroAndWait(macroPath, summaryCsvPath, Nothing)
            _analysisDone = True
            _averageDone = True

            Grid1Label.Text = " 解析結果（個別）"
            Grid2Label.Text = " 解析結果（平均）"


            AnalyzeButton2.Enabled = True

        End If

        ' The status text is cleared after every branch, including the CraftIt branch, which only
        ' changes the mode.
        StatusMessageLabel.Text = ""

    End Sub

#End Region

End Class
