Option Strict Off
Option Explicit On

Imports ImageScreen
Imports InverseAnalysis
Imports CharacteristicsPrediction
Imports Dongle
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '*** フォルダ・ファイルパス等初期化 ********************************************************************
    Private Const ResultsCsvPath As String = ".\\\WorkingDir\\Results.csv"
    ''' <summary>
    ''' This relative path resolves against the process current directory, not the executable
    ''' folder. A file dialog can change the current directory unless its RestoreDirectory is set,
    ''' and the same folder name would then point somewhere else.
    ''' </summary>
    Private Const TempAnalyzeFolder As String = "temp\analyze"
    ''' <summary>
    ''' Holds a bare folder name with no separator, so it has to be joined to a parent path.
    ''' Path.Combine inserts the backslash between the parts, while plain &amp; concatenation adds
    ''' nothing between them.
    ''' </summary>
    Private Const AnalyzeImageFolder As String = "analyze_img"
    ''' <summary>
    ''' Begins with the same "analyze_" text as AnalyzeImageFolder. A directory search with the
    ''' pattern "analyze_*" therefore returns both folders, and a narrower pattern or the exact name
    ''' is needed to pick just one.
    ''' </summary>
    Private Const AnalyzeFukusoImageFolder As String = "analyze_fukuso_img"
    ''' <summary>
    ''' WorkingDirPrefix is built from this name, so renaming it moves every path built from that
    ''' prefix.
    ''' </summary>
    Private Const WorkingDirName As String = "WorkingDir"

    ''' <summary>
    ''' A file name only, with no folder. Its location comes from whatever path it is joined to.
    ''' Windows file names ignore case, so "analyzeresults.csv" names the same file on disk.
    ''' </summary>
    Private Const AnalyzeResultsFileName As String = "AnalyzeResults.csv"
    ''' <summary>
    ''' Shares the "AnalyzeResults" stem with AnalyzeResultsFileName. The pattern
    ''' "AnalyzeResults*.csv" matches both files, because the asterisk may match no characters, so
    ''' only the exact name separates the two.
    ''' </summary>
    Private Const AnalyzeResultsFukusoFileName As String = "AnalyzeResultsFukuso.csv"

    'リリース時設定
    Private Const FijiMacroFolder As String = ".\\fiji-win64\Fiji.app\macros\"
    ''' <summary>
    ''' The trailing backslash lets a file name be appended directly. For example, WorkingDirPrefix
    ''' &amp; "Results.csv" gives "WorkingDir\Results.csv". Renaming WorkingDirName changes this
    ''' prefix but not ResultsCsvPath, which spells the folder name out itself.
    ''' </summary>
    Private Const WorkingDirPrefix As String = WorkingDirName & "\"
    ''' <summary>
    ''' Another bare folder name. WorkingDirPrefix &amp; ClassifierFolderName gives
    ''' "WorkingDir\classifier", and the separator comes from the trailing backslash of the prefix.
    ''' </summary>
    Private Const ClassifierFolderName As String = "classifier"
    ''' <summary>
    ''' Holds the same text as FijiMacroFolder. The two are separate constants, so changing one
    ''' leaves the other as it is. In VB string literals a backslash is not an escape character, so
    ''' the doubled backslash stays in the path text.
    ''' </summary>
    Private Const FijiMacroFolderAlt As String = ".\\fiji-win64\Fiji.app\macros\"

    'ExcelFile名
    Private Const TotalName As String = "total"
    ''' <summary>
    ''' Ends with an underscore so a name can follow it directly. Joined with TotalName by &amp;, it
    ''' gives the prefix text immediately followed by "total" as one name, with no separator added.
    ''' </summary>
    Private Const AvizoAmiraPrefix As String = "avizoamira_"

    'データ数を示す接尾語
    Private Const AnalysisFolderName As String = "analysis"

    ''' <summary>
    ''' The wildcard "Result*2d.csv" matches both this name and ResultSum2dFileName, because the
    ''' asterisk may match nothing or "Sum". The pattern "Result2d*.csv" matches only this one.
    ''' </summary>
    Private Const Result2dFileName As String = "Result2d.csv"
    Private Const ResultSum2dFileName As String = "ResultSum2d.csv"

    ''' <summary>
    ''' The pattern "AllClasses2d*.csv" matches this file, AllClasses2d3dFileName and
    ''' AllClasses2d3dBranchFileName. A search meant for this file alone has to use its exact name.
    ''' </summary>
    Private Const AllClasses2dFileName As String = "AllClasses2d.csv"
    ''' <summary>
    ''' Begins with the text of AllClasses2dFileName minus ".csv", so a test such as
    ''' StartsWith("AllClasses2d") is True for this name as well.
    ''' </summary>
    Private Const AllClasses2d3dFileName As String = "AllClasses2d3d.csv"
    ''' <summary>
    ''' Shares the stem of AllClasses2d3dFileName. A wildcard such as "AllClasses2d3d*.csv" matches
    ''' both files.
    ''' </summary>
    Private Const AllClasses2d3dBranchFileName As String = "AllClasses2d3d.branch.csv"

    ''' <summary>
    ''' A String field starts as Nothing. With &amp; it behaves as an empty string, so Nothing &amp;
    ''' "\out" gives "\out". Calling a member such as .Length on it throws NullReferenceException
    ''' until it is assigned.
    ''' </summary>
    Private FilterOutputFolder As String

    '各種パス

    Private DefaultInputFolder As String
    ''' <summary>
    ''' Like the other path fields here, this is Nothing until assigned. String.IsNullOrEmpty treats
    ''' the unset case and the empty-text case the same in one test.
    ''' </summary>
    Private DefaultCraftItOutput1 As String
    Private DefaultCraftItOutput2 As String
    Private DefaultPreprocessOutput As String
    ''' <summary>
    ''' In VB, comparing with = "" is True for Nothing as well as for an empty string. That test
    ''' cannot tell an unset path from one that was cleared.
    ''' </summary>
    Private DefaultTwsOutput As String
    ''' <summary>
    ''' Holds a path and is kept apart from PreprocessMacroText. Assigning one field leaves the
    ''' other unchanged, so the two can disagree until both are set.
    ''' </summary>
    Private DefaultPreprocessMacro As String
    ''' <summary>
    ''' Stored as text, not a number. Any numeric use converts it implicitly under Option Strict
    ''' Off, and that conversion throws InvalidCastException for text that is not numeric.
    ''' </summary>
    Private JobId As String
    ''' <summary>
    ''' Code running on this thread must not touch form controls directly. Use Invoke or BeginInvoke
    ''' on the form to reach the UI thread.
    ''' </summary>
    Private _filterThread As System.Threading.Thread
    ''' <summary>
    ''' System.Threading.Timer callbacks run on thread-pool threads, not the UI thread. Any control
    ''' touched from the callback has to be reached through Invoke or BeginInvoke. This field also
    ''' keeps the timer referenced; a Threading.Timer with no live reference can be
    ''' garbage-collected and stop firing.
    ''' </summary>
    Private _filterProgressTimer As System.Threading.Timer
    ''' <summary>
    ''' Nothing until set. Concatenation with &amp; treats Nothing as empty, so text built from an
    ''' unset value gives only the other parts instead of raising an error.
    ''' </summary>
    Private PreprocessMacroText As String
    ''' <summary>
    ''' Starts at zero. With ImageCountTotal it gives progress as ProcessedImageCount /
    ''' ImageCountTotal, for example 3 of 12 is 0.25.
    ''' </summary>
    Private ProcessedImageCount As Integer
    Private LastSampleName As String
    ''' <summary>
    ''' An Integer starts at 0, so this field reads 0 before any assignment. A result code of 0
    ''' cannot be told apart from one that was never set.
    ''' </summary>
    Private PredictResultCode As Integer
    ''' <summary>
    ''' Mode held as text. A comparison with a literal goes character by character, so "Value " with
    ''' a trailing space does not equal "Value".
    ''' </summary>
    Private TargetSettingMode As String
    ''' <summary>
    ''' Path text. Path.GetExtension on it returns the extension with its dot, for example ".csv",
    ''' and returns an empty string when the name has none.
    ''' </summary>
    Private CharacteristicCurveFilePath As String
    Private CharacteristicValueSettingMode As String
    ''' <summary>
    ''' A flag stored as text. Under Option Strict Off, using it where a Boolean is needed converts
    ''' it. "True" and "False" convert directly, numeric text converts with nonzero as True, and any
    ''' other text throws InvalidCastException.
    ''' </summary>
    Private NormalizedEvaluationFlag As String
    ''' <summary>
    ''' Nothing until set. File.Exists returns False for Nothing or an empty string instead of
    ''' throwing, so one call covers both an unset path and a missing file.
    ''' </summary>
    Private PredictModelFilePath As String
    ''' <summary>
    ''' Zero until set. Any loop bounded by this count does nothing for zero.
    ''' </summary>
    Private _inputVariableCount As Integer
    ''' <summary>
    ''' The number of output variables of the PREDICT model. Only 2 asks for a second target
    ''' value and the fitness factors.
    ''' </summary>
    Private OutputVariableNumber As Integer
    ''' <summary>
    ''' Size held as text. Converting "50" to an Integer gives 50. "50.5" rounds half to even and
    ''' gives 50, "50.6" gives 51, and non-numeric text throws InvalidCastException.
    ''' </summary>
    Private PopulationSize As String
    ''' <summary>
    ''' Same text-to-number rules as PopulationSize. An empty string does not convert to 0; the
    ''' conversion throws InvalidCastException instead.
    ''' </summary>
    Private MaxGenerationNumber As String
    ''' <summary>
    ''' Rates are kept as text. With Option Strict Off, an implicit conversion to Double uses the
    ''' current culture. "0.5" parses as one half under a culture with a dot decimal separator, but
    ''' not under one that uses a comma.
    ''' </summary>
    Private CrossoverRate As String
    ''' <summary>
    ''' Same culture rule as CrossoverRate: the text is interpreted by the current culture when
    ''' converted to a number.
    ''' </summary>
    Private GasMutationRate As String
    ''' <summary>
    ''' Text, not a count. It has to be converted to a number before it can bound a loop or index a
    ''' list, and that conversion follows the culture and empty-text rules given above.
    ''' </summary>
    Private GasTopCasesText As String
    ''' <summary>
    ''' Same text-to-Boolean rule as NormalizedEvaluationFlag: "True" or "False" convert, numeric
    ''' text converts by zero or nonzero, and other text throws.
    ''' </summary>
    Private AutoOpenResultFileFlag As String

    '逆解析用
    Private GasResultFilePath As String

    'Windows フォーム デザイナーで必要です。
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With Friend WithEvents, Handles clauses bind to whatever object the field currently holds.
    ''' Assigning a new control to one of these fields moves its handlers to the new object, and
    ''' setting it to Nothing detaches them.
    ''' </summary>
    Friend WithEvents InputFolderLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' A TextBox Text property returns an empty string, never Nothing, so reading it needs no null
    ''' check. An empty or nonexistent folder still has to be tested separately.
    ''' </summary>
    Friend WithEvents InputFolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InputFolderBrowseButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Typed text may be non-numeric or lie outside the track bar's range. It has to be converted
    ''' and checked before it is assigned to ImageTrackBar.Value.
    ''' </summary>
    Friend WithEvents CurrentImageNumberTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Setting TrackBar.Value outside Minimum..Maximum throws ArgumentOutOfRangeException. Update
    ''' Maximum before Value when the image count changes.
    ''' </summary>
    Friend WithEvents ImageTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents ImageNumberLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Holds label text only and does not bound ImageTrackBar. The track bar's Maximum has to be
    ''' set on its own to keep the two in step.
    ''' </summary>
    Friend WithEvents ImageCountMaxLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' The Value must stay within Minimum..Maximum, or setting it throws
    ''' ArgumentOutOfRangeException. TrackBar values are integers, so any fractional gamma has to be
    ''' scaled to fit.
    ''' </summary>
    Friend WithEvents GammaTrackBar As System.Windows.Forms.TrackBar
    ''' <summary>
    ''' When GammaTrackBar holds a scaled integer, a value typed here has to be scaled the same way.
    ''' With a factor of 100, 1.25 maps to 125 and 125 maps back to 1.25. The text is parsed under
    ''' the current culture.
    ''' </summary>
    Friend WithEvents GammaTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GammaLabel As System.Windows.Forms.Label
    Friend WithEvents ImageLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Same range rule as the other TrackBars: Value outside Minimum..Maximum throws on assignment.
    ''' </summary>
    Friend WithEvents WindowCenterTrackBar As System.Windows.Forms.TrackBar
    ''' <summary>
    ''' Setting Value in code raises ValueChanged but not Scroll. A ValueChanged handler therefore
    ''' also runs for programmatic updates made while syncing the text boxes.
    ''' </summary>
    Friend WithEvents WindowWidthTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents WindowLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' If a text box and its track bar update each other from change events, each assignment raises
    ''' the other's event. TrackBar raises ValueChanged only when the new Value differs from the
    ''' current one, and that ends such a cycle.
    ''' </summary>
    Friend WithEvents WindowCenterTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WindowWidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' Windows.Forms timers raise Tick on the UI thread through the message loop. Handlers may
    ''' touch controls directly, but a long handler freezes the form and delays the next tick.
    ''' </summary>
    Friend WithEvents AnalyzeTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' A Windows.Forms timer does not tick until Enabled is True or Start is called. Setting
    ''' Interval below 1 throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents AnalyzeFukusoTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' A new Tick is not raised while a handler is still running on the UI thread. A handler that
    ''' shows a modal dialog pumps messages, though, and can let the next Tick in before it returns.
    ''' </summary>
    Friend WithEvents AnalyzeResultTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Stop sets Enabled to False. Calling Start again waits a full Interval rather than resuming
    ''' from the time that was left.
    ''' </summary>
    Friend WithEvents AnalyzeSummaryTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Set Text only from the UI thread. From _filterThread or the threading timer callback, the
    ''' update has to go through Invoke or BeginInvoke.
    ''' </summary>
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Analyze2dTabPage As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Checked is a Boolean read on the UI thread. A worker thread that needs the setting has to be
    ''' handed its value before it starts, because it cannot read the control directly.
    ''' </summary>
    Friend WithEvents FijiCloseAfter2dCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExportCsv1Button As System.Windows.Forms.Button
    Friend WithEvents ClassGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' SelectedIndex is -1 when no item is selected. Code that indexes a list with it has to test
    ''' for -1 first.
    ''' </summary>
    Friend WithEvents ClassComboBox As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' RadioButtons in the same container uncheck each other automatically. A switch raises
    ''' CheckedChanged twice, once on the button being cleared and once on the button being set, so
    ''' a handler has to test Checked.
    ''' </summary>
    Friend WithEvents TwsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ExportCsv2Button As System.Windows.Forms.Button
    Friend WithEvents GridLabel2 As System.Windows.Forms.Label
    ''' <summary>
    ''' With AllowUserToAddRows True, Rows.Count includes the blank new row, so a grid showing 5
    ''' data rows reports 6. The row whose IsNewRow is True holds no data.
    ''' </summary>
    Friend WithEvents AnalyzeImageJGrid2 As System.Windows.Forms.DataGridView
    Friend WithEvents GridLabel1 As System.Windows.Forms.Label
    Friend WithEvents AnalyzeButton As System.Windows.Forms.Button
    ''' <summary>
    ''' A cell Value is an Object. Under VB conversion rules Nothing converts to 0, while
    ''' DBNull.Value throws InvalidCastException, so empty cells behave differently depending on
    ''' which of the two they hold.
    ''' </summary>
    Friend WithEvents AnalyzeImageJGrid As System.Windows.Forms.DataGridView
    Friend WithEvents VoxelSizeLabel11 As System.Windows.Forms.Label
    Friend WithEvents VoxelSizeLabel10 As System.Windows.Forms.Label
    Friend WithEvents VoxelSizeLabel9 As System.Windows.Forms.Label
    ''' <summary>
    ''' The X, Y and Z sizes sit in separate boxes and each is converted on its own. One blank box
    ''' fails conversion even when the other two are filled.
    ''' </summary>
    Friend WithEvents VoxelSizeZTextBox As System.Windows.Forms.TextBox
    Friend WithEvents VoxelSizeYTextBox As System.Windows.Forms.TextBox
    Friend WithEvents VoxelSizeXTextBox As System.Windows.Forms.TextBox
    Friend WithEvents VoxelSizeLabel8 As System.Windows.Forms.Label
    Friend WithEvents ImageProcessingTabPage As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Changing the selected page raises SelectedIndexChanged afterwards. The Selecting event is
    ''' raised before the change and can cancel it by setting e.Cancel.
    ''' </summary>
    Friend WithEvents SubTabControl As System.Windows.Forms.TabControl
    Friend WithEvents SubTabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents RunFijiButton As System.Windows.Forms.Button
    Friend WithEvents FijiGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RunTwsButton As System.Windows.Forms.Button
    Friend WithEvents ClassifyGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ClassLabel6 As System.Windows.Forms.Label
    Friend WithEvents ClassLabel5 As System.Windows.Forms.Label
    Friend WithEvents ClassLabel4 As System.Windows.Forms.Label
    Friend WithEvents ClassLabel3 As System.Windows.Forms.Label
    Friend WithEvents ClassLabel2 As System.Windows.Forms.Label
    Friend WithEvents ClassLabel1 As System.Windows.Forms.Label
    Friend WithEvents FijiCloseAfter1CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TwsOutputFolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TwsOutputFolderButton As System.Windows.Forms.Button
    Friend WithEvents RunTwsClassifyButton As System.Windows.Forms.Button
    Friend WithEvents ClassifierLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Items added as objects display their ToString text. SelectedItem returns the object itself,
    ''' which can differ from Text when the DropDownStyle lets the user type.
    ''' </summary>
    Friend WithEvents ClassifierComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ClassifierLabel14 As System.Windows.Forms.Label
    Friend WithEvents ImageClassificationTabPage As System.Windows.Forms.TabPage
    Friend WithEvents DigitsOnBrowserButton As System.Windows.Forms.Button
    Friend WithEvents AddressLabel As System.Windows.Forms.Label
    Friend WithEvents DigitsButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Text taken from here as a Uri has to be a well-formed URI. Constructing a Uri from a string
    ''' that does not parse throws UriFormatException.
    ''' </summary>
    Friend WithEvents UriTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The WebBrowser control requires the UI thread to be single-threaded apartment (STA). Create
    ''' it and call it only from the UI thread.
    ''' </summary>
    Friend WithEvents WebBrowser As System.Windows.Forms.WebBrowser
    ''' <summary>
    ''' Tab pages are indexed from 0 in the order of the TabPages collection, not by their names.
    ''' Reordering the pages changes which index selects which page.
    ''' </summary>
    Friend WithEvents MainTabControl As System.Windows.Forms.TabControl
    Friend WithEvents PreprocessRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents PropertyEstimationTabPage As System.Windows.Forms.TabPage
    Friend WithEvents InputImageScreen As ImageScreen.ImageScreen
    Friend WithEvents TwsOutputImageScreen As ImageScreen.ImageScreen
    Friend WithEvents OverlayGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents OverlayPreprocessRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents OverlayOriginalRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ImageSizeLabel As System.Windows.Forms.Label
    Friend WithEvents InverseAnalysisTabPage As System.Windows.Forms.TabPage
    Friend WithEvents AnalyzeCsvOutputFolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AnalyzeCsvOutputFolderButton As System.Windows.Forms.Button
    Friend WithEvents ExcelPathLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Holds an executable path as text. Passed as ProcessStartInfo.FileName, a path with spaces
    ''' works as it is, but the same text inside an Arguments string has to be quoted.
    ''' </summary>
    Friend WithEvents ExcelExeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExcelDataLabel As System.Windows.Forms.Label
    Friend WithEvents ExcelExeDialogButton As System.Windows.Forms.Button
    Friend WithEvents ExecExcelButton As System.Windows.Forms.Button
    Friend WithEvents ExcelDataTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExcelDataPathLabel As System.Windows.Forms.Label
    Friend WithEvents ExcelDataDialogButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Images is indexed from 0. Removing an image shifts the index of every image after it, so any
    ''' stored index then refers to a different image.
    ''' </summary>
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents MainMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManualMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BbsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BatchSettingsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents InverseAnalysisGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents InverseAnalysisLabel As System.Windows.Forms.Label
    Friend WithEvents AllInverseAnalysisDialogButton As System.Windows.Forms.Button
    Friend WithEvents AllInverseAnalysisExeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllPredictGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AllPredictionModelPathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllPredictionModelLabel As System.Windows.Forms.Label
    Friend WithEvents AllExcelDialogButton As System.Windows.Forms.Button
    Friend WithEvents AllOrganizationDataLabel As System.Windows.Forms.Label
    Friend WithEvents AllOrganizationDataPathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllExcelDataDialogButton As System.Windows.Forms.Button
    Friend WithEvents All2d3dAnalysisGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AllAnalyzeCsvOutputFolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllAnalyzeOutFolderButton As System.Windows.Forms.Button
    Friend WithEvents AllAnalyzeLabel44 As System.Windows.Forms.Label
    Friend WithEvents AllProcessGroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents AllPreprocessRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AllClassComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AllTwsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AllCraftItRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AllVoxelSizeLabel40 As System.Windows.Forms.Label
    Friend WithEvents AllVoxelSizeZTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllVoxelSizeLabel41 As System.Windows.Forms.Label
    Friend WithEvents AllVoxelSizeLabel42 As System.Windows.Forms.Label
    Friend WithEvents AllVoxelSizeXTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllVoxelSizeYTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllVoxelSizeLabel43 As System.Windows.Forms.Label
    Friend WithEvents AllProcessGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AllTwsOutputFolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllTwsOutputFolderButton As System.Windows.Forms.Button
    Friend WithEvents AllOutputFolder2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllOutputLabel35 As System.Windows.Forms.Label
    Friend WithEvents AllButton5 As System.Windows.Forms.Button
    Friend WithEvents AllFilter2ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AllLabel36 As System.Windows.Forms.Label
    Friend WithEvents AllOutputFolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllLabel34 As System.Windows.Forms.Label
    Friend WithEvents AllButton4 As System.Windows.Forms.Button
    Friend WithEvents AllFilterComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AllLabel32 As System.Windows.Forms.Label
    Friend WithEvents AllOutputFolderPreprocessTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllOutputFolderPreprocessButton As System.Windows.Forms.Button
    Friend WithEvents AllLabel31 As System.Windows.Forms.Label
    Friend WithEvents AllLabel30 As System.Windows.Forms.Label
    Friend WithEvents AllDigitsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AllUriTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllLabel28 As System.Windows.Forms.Label
    Friend WithEvents DoAllButton As System.Windows.Forms.Button
    Friend WithEvents AllNonSmoothingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllNotDisplayAnalyzeResultCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllLabel47 As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting Value outside Minimum..Maximum throws ArgumentOutOfRangeException. Value is a
    ''' Decimal; with Option Strict Off, assigning it to an Integer rounds half to even, so 2.5
    ''' becomes 2.
    ''' </summary>
    Friend WithEvents AllClassNumberUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents AllFutaCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllAnalyzeFolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllAnalyzeFolderButton As System.Windows.Forms.Button
    Friend WithEvents AllLabel45 As System.Windows.Forms.Label
    Friend WithEvents AllAvizoAmiraPathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllLabel46 As System.Windows.Forms.Label
    Friend WithEvents AllUseAvizo92CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllImportMacroButton As System.Windows.Forms.Button
    Friend WithEvents AllNotGenerateSurfCheckBox As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Separate Windows.Forms timers tick independently on the UI thread. When two are enabled at
    ''' once, their handlers run one at a time, never in parallel, but can interleave between ticks.
    ''' </summary>
    Friend WithEvents AllAnalyze3dTimer As System.Windows.Forms.Timer
    Friend WithEvents SettingMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveSettingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReadSettingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents All2dAnalysisCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllProcessCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllLabel48 As System.Windows.Forms.Label
    Friend WithEvents InverseAnalysisButton As System.Windows.Forms.Button
    Friend WithEvents InverseAnalysisDialogButton As System.Windows.Forms.Button
    Friend WithEvents InverseAnalysisExeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents All3dAnalysisCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllPreprocessMacroLabel As System.Windows.Forms.Label
    Friend WithEvents AllPreprocessTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllTwsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllCraftItCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllTwsPanel As System.Windows.Forms.Panel
    Friend WithEvents AllLabel39 As System.Windows.Forms.Label
    Friend WithEvents AllLabel38 As System.Windows.Forms.Label
    Friend WithEvents AllClassifierComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AllCraftItPanel As System.Windows.Forms.Panel
    Friend WithEvents AllAnalyzeSummaryTimer As System.Windows.Forms.Timer
    Friend WithEvents AllAnalyze3dTimer2 As System.Windows.Forms.Timer
    Friend WithEvents DoAllSettingsButton As System.Windows.Forms.Button
    Friend WithEvents AllIncludeHolesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllExcludeEdgesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AnyImageScreen As ImageScreen.ImageScreen
    Friend WithEvents AllOpenAfterProcessCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllOpenAfterAnalyseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllLabel33 As System.Windows.Forms.Label
    ''' <summary>
    ''' Kept apart from VoxelSizeZTextBox and VoxelSize3dZTextBox. Changing one box leaves the
    ''' others as they are, so the values can differ.
    ''' </summary>
    Friend WithEvents OriginalVoxelSizeZTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllLabel37 As System.Windows.Forms.Label
    Friend WithEvents AllLabel49 As System.Windows.Forms.Label
    Friend WithEvents OriginalVoxelSizeYTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllLabel52 As System.Windows.Forms.Label
    Friend WithEvents AllLabel54 As System.Windows.Forms.Label
    Friend WithEvents AllLabel53 As System.Windows.Forms.Label
    Friend WithEvents AllPreprocessedWidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TextBox52 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage32 As System.Windows.Forms.TabPage
    Friend WithEvents PreprocessedWidthLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Width text converted to an Integer. "512" gives 512, and an empty box throws
    ''' InvalidCastException rather than giving 0.
    ''' </summary>
    Friend WithEvents PreprocessedWidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ForcedPreprocessImageScreen As ImageScreen.ImageScreen
    ''' <summary>
    ''' Setting Visible to False on a Panel hides every child control with it. The children keep
    ''' their own Visible settings and reappear when the panel is shown again.
    ''' </summary>
    Friend WithEvents PreprocessOutputPanel As System.Windows.Forms.Panel
    Friend WithEvents FijiCloseAfterPreprocessCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoPreprocessButton As System.Windows.Forms.Button
    Friend WithEvents OutputFolderPreprocessTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OutputFolderPreprocessButton As System.Windows.Forms.Button
    Friend WithEvents Label122 As System.Windows.Forms.Label
    Friend WithEvents ImportMacroButton As System.Windows.Forms.Button
    ''' <summary>
    ''' When Multiline is True, line breaks come back as CR LF in Text. Lines splits on them, while
    ''' splitting Text on LF alone leaves a CR at the end of each line.
    ''' </summary>
    Friend WithEvents PreprocessTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UpdateClassifierButton As System.Windows.Forms.Button
    Friend WithEvents AllUpdateClassifierButton As System.Windows.Forms.Button
    Friend WithEvents JobIdLabel As System.Windows.Forms.Label
    Friend WithEvents DebugMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents WorkingDirButton As System.Windows.Forms.Button
    Friend WithEvents Label562 As System.Windows.Forms.Label
    Friend WithEvents Label572 As System.Windows.Forms.Label
    ''' <summary>
    ''' Range ends sit in two separate boxes. The TextBox controls themselves do not keep the
    ''' minimum at or below the maximum, so both texts have to be converted and compared before use.
    ''' </summary>
    Friend WithEvents AllRangeMaxTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllRangeMinTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label582 As System.Windows.Forms.Label
    Friend WithEvents GroupBox62 As System.Windows.Forms.GroupBox
    Friend WithEvents All3dAnalysisGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AllAvizoAmiraDialogButton As System.Windows.Forms.Button
    Friend WithEvents All2dAnalysisGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NewMacroButton As System.Windows.Forms.Button
    ''' <summary>
    ''' An image loaded with Image.FromFile keeps its file locked until the Image is disposed.
    ''' Assigning a new Image to the PictureBox does not dispose the old one.
    ''' </summary>
    Friend WithEvents Output2PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents OutputDialog2Button As System.Windows.Forms.Button
    Friend WithEvents ExtractionExec2Button As System.Windows.Forms.Button
    Friend WithEvents Label132 As System.Windows.Forms.Label
    Friend WithEvents Filter2ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Preview2CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OutputFolder2Label As System.Windows.Forms.Label
    Friend WithEvents OutputFolder2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Wait2Panel As System.Windows.Forms.Panel
    ''' <summary>
    ''' Value must stay within Minimum..Maximum, which default to 0..100, or setting it throws
    ''' ArgumentOutOfRangeException. For example, 3 of 12 images scaled to 100 gives 3 * 100 \ 12 =
    ''' 25.
    ''' </summary>
    Friend WithEvents Exec2ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Label152 As System.Windows.Forms.Label
    ''' <summary>
    ''' As with Exec2ProgressBar, only the UI thread may set Value. A worker thread has to report
    ''' progress through Invoke or BeginInvoke.
    ''' </summary>
    Friend WithEvents ExecProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Label610 As System.Windows.Forms.Label
    Friend WithEvents Label592 As System.Windows.Forms.Label
    Friend WithEvents Label602 As System.Windows.Forms.Label
    Friend WithEvents AllRangeVolMaxTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AllRangeVolMinTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Analyze3dTabPage As System.Windows.Forms.TabPage
    Friend WithEvents Label622 As System.Windows.Forms.Label
    Friend WithEvents RangeVolMaxTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RangeVolMinTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OpenAfterAnalyseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents NotGenerateSurfCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AnalyzeCsvOutputFolder3dTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AnalyzeOutFolderButton3d As System.Windows.Forms.Button
    Friend WithEvents Label252 As System.Windows.Forms.Label
    Friend WithEvents NonSmoothingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents UseAvizo92CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents NotDisplayAnalyzeResultCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label232 As System.Windows.Forms.Label
    ''' <summary>
    ''' Typed text outside Minimum..Maximum is clamped to the nearest bound when it is validated,
    ''' not rejected with an error.
    ''' </summary>
    Friend WithEvents ClassNumberUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents FutaCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label192 As System.Windows.Forms.Label
    Friend WithEvents VoxelSize3dZTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label202 As System.Windows.Forms.Label
    Friend WithEvents Label212 As System.Windows.Forms.Label
    Friend WithEvents VoxelSize3dXTextBox As System.Windows.Forms.TextBox
    Friend WithEvents VoxelSize3dYTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label222 As System.Windows.Forms.Label
    Friend WithEvents Analyze3dFolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Analyze3dDialogButton As System.Windows.Forms.Button
    Friend WithEvents Label182 As System.Windows.Forms.Label
    Friend WithEvents GroupBox42 As System.Windows.Forms.GroupBox
    Friend WithEvents Preprocess3dRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Tws3dRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Analyze3dButton2 As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents AvizoAmiraDialogButton2 As System.Windows.Forms.Button
    Friend WithEvents Label210 As System.Windows.Forms.Label
    Friend WithEvents Label612 As System.Windows.Forms.Label
    Friend WithEvents Label632 As System.Windows.Forms.Label
    Friend WithEvents UserOnlyMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DefaultSettingButton2 As System.Windows.Forms.Button
    Friend WithEvents Label642 As System.Windows.Forms.Label
    Friend WithEvents PredictionModelFileSelectButton2 As System.Windows.Forms.Button
    Friend WithEvents PredictionModelFilePathTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents OrganizationDataFileSelectButton2 As System.Windows.Forms.Button
    Friend WithEvents OrganizationDataFilePathTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents PredictionModelLabel2 As System.Windows.Forms.Label
    Friend WithEvents OrganizationDataLabel2 As System.Windows.Forms.Label
    Friend WithEvents PredictionModelNameTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents OrganizationCharacteristicsDataFileSelectButton2 As System.Windows.Forms.Button
    Friend WithEvents OrganizationCharacteristicsDataFilePathTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents PredictionModelNameLabel2 As System.Windows.Forms.Label
    Friend WithEvents OrganizationCharacteristicsDataFilePathLabel2 As System.Windows.Forms.Label
    Friend WithEvents LearningConditionGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox72 As System.Windows.Forms.GroupBox
    Friend WithEvents OutputNoiseTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents WeightDecayLabel2 As System.Windows.Forms.Label
    Friend WithEvents HiddenNoiseTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents KalmanNoiseLabel2 As System.Windows.Forms.Label
    Friend WithEvents HiddenLayerLabel2 As System.Windows.Forms.Label
    Friend WithEvents OutputLayerLabel2 As System.Windows.Forms.Label
    Friend WithEvents OutputWeightDecayTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents HiddenWeightDecayTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents NoiseLabel2 As System.Windows.Forms.Label
    Friend WithEvents NoiseComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents DataTransformationLabel2 As System.Windows.Forms.Label
    ''' <summary>
    ''' With DropDownStyle set to DropDownList, Text always matches an item or is empty. With
    ''' DropDown, the user can type text that matches no item.
    ''' </summary>
    Friend WithEvents DataTransformationComboBox2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' SelectedIndex is -1 when nothing is selected. Reading SelectedItem then returns Nothing.
    ''' </summary>
    Friend WithEvents NetworkSearchComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents VariableSelectionLabel2 As System.Windows.Forms.Label
    Friend WithEvents VariableSelectionComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents NetworkSearchLabel2 As System.Windows.Forms.Label
    Friend WithEvents ResultOutPutButton2 As System.Windows.Forms.Button
    Friend WithEvents ExecutionButton2 As System.Windows.Forms.Button
    Friend WithEvents AutoOpenResultFileCheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents NetworkGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents OutputLayerTransferFunctionLabel2 As System.Windows.Forms.Label
    Friend WithEvents OutputLayerTransferFunctionComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents MaximumHiddenNodesTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents MaximumHiddenNodesLabel2 As System.Windows.Forms.Label
    Friend WithEvents CheckUpdateMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GasAutoOpenResultFileCheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents ResultFileOutputButton2 As System.Windows.Forms.Button
    ''' <summary>
    ''' CancelAsync throws InvalidOperationException unless WorkerSupportsCancellation is True. Even
    ''' then it only sets CancellationPending; DoWork has to check that flag and set e.Cancel for
    ''' the stop to take effect.
    ''' </summary>
    Friend WithEvents GasSearchEndButton As System.Windows.Forms.Button
    ''' <summary>
    ''' RunWorkerAsync throws InvalidOperationException while IsBusy is True. Starting a second
    ''' search during one that is still running fails unless IsBusy is checked first.
    ''' </summary>
    Friend WithEvents GasSearchStartButton As System.Windows.Forms.Button
    Friend WithEvents SettingVariableGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Variable10Label2 As System.Windows.Forms.Label
    Friend WithEvents Variable9Label2 As System.Windows.Forms.Label
    Friend WithEvents Variable8Label2 As System.Windows.Forms.Label
    Friend WithEvents Variable7Label2 As System.Windows.Forms.Label
    Friend WithEvents Variable6Label2 As System.Windows.Forms.Label
    Friend WithEvents Variable5Label2 As System.Windows.Forms.Label
    Friend WithEvents Variable4Label2 As System.Windows.Forms.Label
    Friend WithEvents Variable3Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' The Division, Minimum and Maximum boxes of each variable row are separate fields, not an
    ''' array. Reaching them by variable number takes a mapping from each number to its field.
    ''' </summary>
    Friend WithEvents Division10TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Division9TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Division8TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Division7TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Division6TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Division5TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Division4TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Division3TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable9MaximumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable8MaximumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable7MaximumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable6MaximumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable5MaximumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable3MaximumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable10MinimumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable9MinimumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable8MinimumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable7MinimumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable6MinimumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable5MinimumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable4MinimumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable3MinimumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Division2TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable2MaximumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable2MinimumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Division1TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable1MaximumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Variable1MinimumTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents DivisionValueLabel2 As System.Windows.Forms.Label
    Friend WithEvents MaximumValueLabel2 As System.Windows.Forms.Label
    Friend WithEvents MinimumValueLabel2 As System.Windows.Forms.Label
    Friend WithEvents Variable2Label2 As System.Windows.Forms.Label
    Friend WithEvents Variable1Label2 As System.Windows.Forms.Label
    Friend WithEvents VariableNoLabel2 As System.Windows.Forms.Label
    Friend WithEvents GAParameterGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents MutationRateTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents MaxGenerationTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents PopulationSizeTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents MutationRateLabel2 As System.Windows.Forms.Label
    Friend WithEvents MaxGenerationNumberLabel2 As System.Windows.Forms.Label
    Friend WithEvents CrossoverRateLabel2 As System.Windows.Forms.Label
    Friend WithEvents PopulationSizeLabel2 As System.Windows.Forms.Label
    Friend WithEvents ModelSelectionGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PredictModelFileSelectionButton2 As System.Windows.Forms.Button
    Friend WithEvents PredictModelFilePathTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents SettingTargetGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' If these radio buttons share a container, checking one unchecks the other and raises
    ''' CheckedChanged on both. At startup, or when set in code, both can be False.
    ''' </summary>
    Friend WithEvents ValueRadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents CurveRadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents TargetDataFilePathTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TargetDataFileSelectionButton2 As System.Windows.Forms.Button
    Friend WithEvents SearchResultLogGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents MessageLabel2 As System.Windows.Forms.Label
    ''' <summary>
    ''' With no selection, SelectedIndex is -1 and the Text may still hold typed input, so the Text
    ''' does not guarantee a list entry.
    ''' </summary>
    Friend WithEvents TopRatingCasesComboBox As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' AppendText adds text and scrolls to the end. Assigning Text with &amp; rebuilds the whole
    ''' string each time. MaxLength limits only typed input, not text set in code.
    ''' </summary>
    Friend WithEvents GasSearchLogTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TopRatingCasesLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' With Style set to Marquee, Value is ignored and the bar shows continuous motion. With Blocks
    ''' or Continuous, the bar fills according to Value within Minimum..Maximum.
    ''' </summary>
    Friend WithEvents GasSearchStartProgressBar As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' DoWork runs on a thread-pool thread. ProgressChanged and RunWorkerCompleted are raised back
    ''' on the thread that called RunWorkerAsync, so controls must be updated from those two events,
    ''' not from DoWork.
    ''' </summary>
    Friend WithEvents GasSearchBackgroundWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Chart series and axes are reached through collections that are empty until the designer or
    ''' code adds them. Indexing an empty Series collection throws.
    ''' </summary>
    Friend WithEvents CharacteristicCurveChart2 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Label662 As System.Windows.Forms.Label
    Friend WithEvents AllPredictModelDialogButton As System.Windows.Forms.Button
    Friend WithEvents AllPredictModelFilePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label652 As System.Windows.Forms.Label
    Friend WithEvents AllTargetDataDialogButton As System.Windows.Forms.Button
    Friend WithEvents AllTargetDataFilePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label672 As System.Windows.Forms.Label
    ''' <summary>
    ''' Items.Add accepts duplicates, so the same sample name can appear twice unless Items.Contains
    ''' is tested before adding.
    ''' </summary>
    Friend WithEvents SampleNameComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NewSampleButton As System.Windows.Forms.Button
    Friend WithEvents SampleDetailsButton As System.Windows.Forms.Button
    ''' <summary>
    ''' SelectedItem is an Object. Under Option Strict Off, converting "2" to Integer gives 2, and
    ''' converting a SelectedItem of Nothing gives 0 rather than an error.
    ''' </summary>
    Friend WithEvents TargetVariablesCountComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TargetVariablesCountLabel As System.Windows.Forms.Label
    Friend WithEvents MultiFitnessModeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents CharacteristicValue2TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents SettingTargetValueGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ValueRadioButtonValue2 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' If the three value radio buttons share a container, only one can be checked after the user
    ''' picks. In code all three can still be False at once, so a case with none checked has to be
    ''' handled.
    ''' </summary>
    Friend WithEvents ValueRadioButtonMaxValue2 As System.Windows.Forms.RadioButton
    Friend WithEvents ValueRadioButtonMinValue2 As System.Windows.Forms.RadioButton
    Friend WithEvents CharacteristicValue1TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label682 As System.Windows.Forms.Label
    Friend WithEvents Label692 As System.Windows.Forms.Label
    Friend WithEvents Label702 As System.Windows.Forms.Label
    Friend WithEvents Label712 As System.Windows.Forms.Label
    Friend WithEvents Label722 As System.Windows.Forms.Label
    Friend WithEvents Label732 As System.Windows.Forms.Label
    Friend WithEvents Label742 As System.Windows.Forms.Label
    Friend WithEvents Label752 As System.Windows.Forms.Label
    Friend WithEvents Label762 As System.Windows.Forms.Label
    Friend WithEvents MultiFitnessFactor3TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents MultiFitnessFactor2TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents MultiFitnessFactor1TextBox2 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Checked is a Boolean, while NormalizedEvaluationFlag is text. Converting between them under
    ''' Option Strict Off turns True into "True", and "True" converts back to True.
    ''' </summary>
    Friend WithEvents NormalizedEvaluationCheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox82 As System.Windows.Forms.GroupBox
    Friend WithEvents MergeDistTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BranchAmiraMeshDialogButton As System.Windows.Forms.Button
    Friend WithEvents Label802 As System.Windows.Forms.Label
    Friend WithEvents SpatialGraphFilePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label822 As System.Windows.Forms.Label
    Friend WithEvents GroupBox102 As System.Windows.Forms.GroupBox
    Friend WithEvents BranchPointsLabel As System.Windows.Forms.Label
    Friend WithEvents AnalyzeBranchButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox112 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each measurement CheckBox is independent, unlike radio buttons, so any combination can be
    ''' checked, including none at all.
    ''' </summary>
    Friend WithEvents Check2dStandardDeviation As System.Windows.Forms.CheckBox
    Friend WithEvents Check2dAverage As System.Windows.Forms.CheckBox
    Friend WithEvents Check2dCount As System.Windows.Forms.CheckBox
    Friend WithEvents Check2dFeret As System.Windows.Forms.CheckBox
    Friend WithEvents Check2dEllipse As System.Windows.Forms.CheckBox
    Friend WithEvents Check2dShape As System.Windows.Forms.CheckBox
    Friend WithEvents IncludeHolesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExcludeEdgesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label792 As System.Windows.Forms.Label
    Friend WithEvents Label812 As System.Windows.Forms.Label
    Friend WithEvents Label832 As System.Windows.Forms.Label
    Friend WithEvents Label842 As System.Windows.Forms.Label
    Friend WithEvents RangeMaxTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RangeMinTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox122 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckAll2dStandardDeviation As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAll2dAverage As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAll2dCount As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAll2dFeret As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAll2dEllipse As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAll2dShape As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox132 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox142 As System.Windows.Forms.GroupBox
    Friend WithEvents Check3dStandardDeviation As System.Windows.Forms.CheckBox
    Friend WithEvents Check3dAverage As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Value is a Decimal. Converting it to an Integer rounds half to
    ''' even under Option Strict Off.
    ''' </summary>
    Friend WithEvents SkelClassNumberUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label852 As System.Windows.Forms.Label
    Friend WithEvents Check3dBranchAnalysis As System.Windows.Forms.CheckBox
    Friend WithEvents Check3dFeret As System.Windows.Forms.CheckBox
    Friend WithEvents Check3dCount As System.Windows.Forms.CheckBox
    Friend WithEvents Check3dEuler As System.Windows.Forms.CheckBox
    Friend WithEvents Check3dGenus As System.Windows.Forms.CheckBox
    Friend WithEvents Check3dArea As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox152 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckAll3dStandardDeviation As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAll3dAverage As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Same Decimal Value and Minimum..Maximum rule as SkelClassNumberUpDown.
    ''' </summary>
    Friend WithEvents AllSkelClassNumberUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label862 As System.Windows.Forms.Label
    Friend WithEvents CheckAllBranchAnalysis As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAllFeret As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAll3dCount As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAll3dEuler As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAll3dGenus As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAll3dArea As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAll3dCurvature As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAll3dFractal As System.Windows.Forms.CheckBox
    Friend WithEvents Check3dCurvature As System.Windows.Forms.CheckBox
    Friend WithEvents Check3dFractal As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' One ToolTip component can serve many controls through SetToolTip, so this single field need
    ''' not belong to only the Feret control.
    ''' </summary>
    Friend WithEvents ToolTipFeret3d As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' A Button's Click fires not only from the mouse but also from Enter or Space while it has
    ''' focus, and from Enter when it is the form's AcceptButton.
    ''' </summary>
    Friend WithEvents DoMultiAllButton As System.Windows.Forms.Button

    ''' <summary>
    ''' Ansi marshals lpPathName through the system ANSI code page, so path characters outside that
    ''' page do not reach the call intact. _lopen returns a file handle, or HFILE_ERROR (-1) when
    ''' the file cannot be opened, so check for -1 before using the result as a handle.
    ''' </summary>
    Private Declare Ansi Function lopen Lib "kernel32" Alias "_lopen" (ByVal lpPathName As String, ByVal iReadWrite As Integer) As Integer
    ''' <summary>
    ''' Returns the calling thread's last Win32 error code. Each thread keeps its own code, and
    ''' later API calls on that thread can overwrite it, so it only describes a failure when read
    ''' right after the failing call, such as lopen returning -1.
    ''' </summary>
    Private Declare Ansi Function GetLastError Lib "kernel32" Alias "GetLastError" () As Integer
    ''' <summary>
    ''' Pass only handles that _lopen returned. _lclose returns HFILE_ERROR (-1) if the handle is
    ''' not valid. Every successful lopen needs exactly one matching lclose, or the file stays open
    ''' for the life of the process.
    ''' </summary>
    Private Declare Ansi Function lclose Lib "kernel32" Alias "_lclose" (ByVal hFile As Integer) As Integer

End Class
