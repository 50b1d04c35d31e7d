Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents InputFolderLabel2 As System.Windows.Forms.Label
    Friend WithEvents InputFolderBox As System.Windows.Forms.TextBox
    Friend WithEvents InputBrowseButton As System.Windows.Forms.Button
    Friend WithEvents CurrentImageNoBox As System.Windows.Forms.TextBox
    Friend WithEvents ImageTrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents ImageNumberLabel2 As System.Windows.Forms.Label
    Friend WithEvents MaxImageCountLabel As System.Windows.Forms.Label
    Friend WithEvents GammaTrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents GammaBox As System.Windows.Forms.TextBox
    Friend WithEvents GammaLabel2 As System.Windows.Forms.Label
    Friend WithEvents WindowCenterLabel As System.Windows.Forms.Label
    Friend WithEvents WindowCenterTrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents WindowWidthTrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents WindowWidthLabel As System.Windows.Forms.Label
    Friend WithEvents WindowCenterBox As System.Windows.Forms.TextBox
    Friend WithEvents WindowWidthBox As System.Windows.Forms.TextBox
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents AnalyzeTimer2 As System.Windows.Forms.Timer
    Friend WithEvents AnalyzeOverlapTimer As System.Windows.Forms.Timer
    Friend WithEvents AnalyzeResultTimer2 As System.Windows.Forms.Timer
    Friend WithEvents AnalyzeSummaryTimer2 As System.Windows.Forms.Timer
    Friend WithEvents StatusMessageLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Analysis2DTab As System.Windows.Forms.TabPage
    Friend WithEvents CloseFiji2CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExportCsv1Button2 As System.Windows.Forms.Button
    Friend WithEvents ClassGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ClassComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents TwsRadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents CraftItRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GridPanel2 As System.Windows.Forms.Panel
    Friend WithEvents ExportCsv2Button2 As System.Windows.Forms.Button
    Friend WithEvents Grid2Label As System.Windows.Forms.Label
    Friend WithEvents ImageJ2Grid As System.Windows.Forms.DataGridView
    Friend WithEvents Grid1Label As System.Windows.Forms.Label
    Friend WithEvents AnalyzeButton2 As System.Windows.Forms.Button
    Friend WithEvents ImageJGrid As System.Windows.Forms.DataGridView
    Friend WithEvents VoxelSizeZLabel As System.Windows.Forms.Label
    Friend WithEvents VoxelSizeYLabel As System.Windows.Forms.Label
    Friend WithEvents VoxelSizeXLabel As System.Windows.Forms.Label
    Friend WithEvents VoxelSizeZBox As System.Windows.Forms.TextBox
    Friend WithEvents VoxelSizeYBox As System.Windows.Forms.TextBox
    Friend WithEvents VoxelSizeXBox As System.Windows.Forms.TextBox
    Friend WithEvents VoxelSizeHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents ImageProcessingTab As System.Windows.Forms.TabPage
    Friend WithEvents SubTabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents SubTabPage As System.Windows.Forms.TabPage
    Friend WithEvents RunFijiButton2 As System.Windows.Forms.Button
    Friend WithEvents FijiGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RunTwsButton2 As System.Windows.Forms.Button
    Friend WithEvents TwsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ClassLabel62 As System.Windows.Forms.Label
    Friend WithEvents ClassLabel52 As System.Windows.Forms.Label
    Friend WithEvents ClassLabel42 As System.Windows.Forms.Label
    Friend WithEvents ClassLabel32 As System.Windows.Forms.Label
    Friend WithEvents ClassLabel22 As System.Windows.Forms.Label
    Friend WithEvents ClassLabel12 As System.Windows.Forms.Label
    Friend WithEvents CloseFiji1CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TwsOutputFolderBox As System.Windows.Forms.TextBox
    Friend WithEvents TwsOutputBrowseButton As System.Windows.Forms.Button
    Friend WithEvents RunTwsClassifyButton2 As System.Windows.Forms.Button
    Friend WithEvents ClassifierLabel2 As System.Windows.Forms.Label
    Friend WithEvents ClassifierComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ClassifierPromptLabel As System.Windows.Forms.Label
    Friend WithEvents ImageClassificationTab As System.Windows.Forms.TabPage

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.TabMain = New TabControl()
        Me.ImageProcessingTab = New TabPage()
        Me.SubTabControl2 = New TabControl()
        Me.TabPage3 = New TabPage()
        Me.Label12 = New Label()
        Me.TxtPreprocess = New TextBox()
        Me.BtnImportMacro = New Button()
        Me.BtnNewMacro = New Button()
        Me.Label55 = New Label()
        Me.TxtPreprocessedWidth = New TextBox()
        Me.PnlPreprocessOutput = New Panel()
        Me.BtnOutDialogPreprocess = New Button()
        Me.TxtOutputFolderPreprocess = New TextBox()
        Me.ChkFijiCloseAfterPreprocess = New CheckBox()
        Me.BtnDoPreprocess = New Button()
        Me.IscOutForcedPreprocess = New ImageScreen.ImageScreen()
        Me.SubTabPage = New TabPage()
        Me.FijiGroupBox2 = New GroupBox()
        Me.RunFijiButton2 = New Button()
        Me.TwsGroupBox = New GroupBox()
        Me.ClassifierPromptLabel = New Label()
        Me.ClassifierLabel2 = New Label()
        Me.ClassifierComboBox2 = New ComboBox()
        Me.BtnUpdateClassifier = New Button()
        Me.ClassLabel12 = New Label()
        Me.ClassLabel22 = New Label()
        Me.ClassLabel32 = New Label()
        Me.ClassLabel42 = New Label()
        Me.ClassLabel52 = New Label()
        Me.ClassLabel62 = New Label()
        Me.TwsOutputBrowseButton = New Button()
        Me.TwsOutputFolderBox = New TextBox()
        Me.CloseFiji1CheckBox = New CheckBox()
        Me.RunTwsButton2 = New Button()
        Me.RunTwsClassifyButton2 = New Button()
        Me.IscOutTws = New ImageScreen.ImageScreen()
        Me.GroupBox5 = New GroupBox()
        Me.RbnOverrayPreprocess = New RadioButton()
        Me.RbnOverrayOriginal = New RadioButton()
        Me.OverlayTrackBar = New TrackBar()
        Me.CraftItTabPage = New TabPage()
        Me.LblOutputFolder2 = New Label()
        Me.TxtOutputFolder2 = New TextBox()
        Me.BtnOutDialog2 = New Button()
        Me.Label13 = New Label()
        Me.CboFilter2 = New ComboBox()
        Me.CkbPreview2 = New CheckBox()
        Me.BtnExtractionExec2 = New Button()
        Me.Label6 = New Label()
        Me.PrgExec = New ProgressBar()
        Me.PnlWait2 = New Panel()
        Me.Label15 = New Label()
        Me.PrgExec2 = New ProgressBar()
        Me.PicOut2 = New PictureBox()
        Me.Analysis2DTab = New TabPage()
        Me.ClassGroupBox2 = New GroupBox()
        Me.RbnPreprocess = New RadioButton()
        Me.TwsRadioButton2 = New RadioButton()
        Me.CraftItRadioButton = New RadioButton()
        Me.ClassComboBox2 = New ComboBox()
        Me.VoxelSizeHeaderLabel = New Label()
        Me.VoxelSizeXLabel = New Label()
        Me.VoxelSizeXBox = New TextBox()
        Me.VoxelSizeYLabel = New Label()
        Me.VoxelSizeYBox = New TextBox()
        Me.VoxelSizeZLabel = New Label()
        Me.VoxelSizeZBox = New TextBox()
        Me.Label24 = New Label()
        Me.TxtAnalyzeCsvOutputFolder = New TextBox()
        Me.BtnAnalyzeOutFolderDialog = New Button()
        Me.GroupBox11 = New GroupBox()
        Me.Chk2dAverage = New CheckBox()
        Me.Chk2dStandardDeviation = New CheckBox()
        Me.Chk2dCount = New CheckBox()
        Me.Chk2dShape = New CheckBox()
        Me.Chk2dEllipse = New CheckBox()
        Me.Chk2dFeret = New CheckBox()
        Me.ChkIncludeHoles = New CheckBox()
        Me.ChkExcludeEdges = New CheckBox()
        Me.Label79 = New Label()
        Me.Label81 = New Label()
        Me.TxtRangeMin = New TextBox()
        Me.Label83 = New Label()
        Me.TxtRangeMax = New TextBox()
        Me.Label84 = New Label()
        Me.CloseFiji2CheckBox = New CheckBox()
        Me.AnalyzeButton2 = New Button()
        Me.GridPanel2 = New Panel()
        Me.Grid1Label = New Label()
        Me.ExportCsv1Button2 = New Button()
        Me.ImageJGrid = New DataGridView()
        Me.Grid2Label = New Label()
        Me.ExportCsv2Button2 = New Button()
        Me.ImageJ2Grid = New DataGridView()
        Me.Tab3DImageAnalysis = New TabPage()
        Me.GroupBox4 = New GroupBox()
        Me.PreprocessRadio3d = New RadioButton()
        Me.TwsRadio3d = New RadioButton()
        Me.CraftIt3dRadioButton = New RadioButton()
        Me.Label22 = New Label()
        Me.Label21 = New Label()
        Me.TxtVoxelSize3dX = New TextBox()
        Me.Label20 = New Label()
        Me.TxtVoxelSize3dY = New TextBox()
        Me.Label19 = New Label()
        Me.TxtVoxelSize3dZ = New TextBox()
        Me.Label18 = New Label()
        Me.TxtAnalyze3DFolder = New TextBox()
        Me.BtnAnalyze3DDialog = New Button()
        Me.Label25 = New Label()
        Me.TxtAnalyzeCsvOutputFolder3d = New TextBox()
        Me.BtnAnalyzeOutFolderDialog3d = New Button()
        Me.AvizoAmiraPathLabel = New Label()
        Me.AvizoAmiraPathTextBox = New TextBox()
        Me.AvizoAmiraDialogButton = New Button()
        Me.Label23 = New Label()
        Me.NudClassNumber = New NumericUpDown()
        Me.GroupBox13 = New GroupBox()
        Me.Label62 = New Label()
        Me.Label61 = New Label()
        Me.TxtRangeVolMin = New TextBox()
        Me.Label63 = New Label()
        Me.TxtRangeVolMax = New TextBox()
        Me.Label2 = New Label()
        Me.ChkUseAvizo92 = New CheckBox()
        Me.ChkFuta = New CheckBox()
        Me.ChkNonSmoothing = New CheckBox()
        Me.ChkNotGenerateSurf = New CheckBox()
        Me.ChkNotDisplayAnalyzeResult = New CheckBox()
        Me.ChkOpenAfterAnalyse = New CheckBox()
        Me.Analyze3dButton = New Button()
        Me.GroupBox14 = New GroupBox()
        Me.Chk3dAverage = New CheckBox()
        Me.Chk3dStandardDeviation = New CheckBox()
        Me.Chk3dCount = New CheckBox()
        Me.Chk3dArea = New CheckBox()
        Me.Chk3dFeret = New CheckBox()
        Me.Chk3dEuler = New CheckBox()
        Me.Chk3dGenus = New CheckBox()
        Me.CurvatureCheck = New CheckBox()
        Me.FractaCheck = New CheckBox()
        Me.Chk3dBranchAnalysis = New CheckBox()
        Me.Label85 = New Label()
        Me.NudSkelClassNumber = New NumericUpDown()
        Me.GroupBox8 = New GroupBox()
        Me.Label82 = New Label()
        Me.TxtSpatialGraphFilepath = New TextBox()
        Me.BtnBranchAmiraMeshDialog = New Button()
        Me.Label80 = New Label()
        Me.TxtMergeDist = New TextBox()
        Me.GroupBox10 = New GroupBox()
        Me.LblBranchPoints = New Label()
        Me.BtnAmalyzeBranch = New Button()
        Me.ImageClassificationTab = New TabPage()
        Me.LblAdress = New Label()
        Me.TxtUri = New TextBox()
        Me.BtnDigits = New Button()
        Me.BtnDigitsOnBrowser = New Button()
        Me.WebBrowser1 = New WebBrowser()
        Me.TabFeatureEstimation = New TabPage()
        Me.CpRadioButton = New RadioButton()
        Me.CpModelRadioButton = New RadioButton()
        Me.CpGroupBox = New GroupBox()
        Me.PredictionModelLabel = New Label()
        Me.PredictionModelFilePathTextBox = New TextBox()
        Me.PredictionModelFileSelectButton = New Button()
        Me.OrganizationDataLabel = New Label()
        Me.OrganizationDataFilePathTextBox = New TextBox()
        Me.OrganizationDataFileSelectButton = New Button()
        Me.CpModelGroupBox = New GroupBox()
        Me.OrganizationCharacteristicsDataFilePathLabel = New Label()
        Me.OrganizationCharacteristicsDataFilePathTextBox = New TextBox()
        Me.OrganizationCharacteristicsDataFileSelectButton = New Button()
        Me.PredictionModelNameLabel = New Label()
        Me.PredictionModelNameTextBox = New TextBox()
        Me.NumberOfTargetVariablesLabel = New Label()
        Me.NumberOfTargetVariablesComboBox = New ComboBox()
        Me.LearningConditionGroupBox = New GroupBox()
        Me.NoiseLabel = New Label()
        Me.NoiseComboBox = New ComboBox()
        Me.DataTransformationLabel = New Label()
        Me.DataTransformationComboBox = New ComboBox()
        Me.OutlierDetectionOFFCheckBox = New CheckBox()
        Me.VariableSelectionLabel = New Label()
        Me.VariableSelectionComboBox = New ComboBox()
        Me.NetworkSearchLabel = New Label()
        Me.NetworkSearchComboBox = New ComboBox()
        Me.NetworkGroupBox = New GroupBox()
        Me.MaximumHiddenNodesLabel = New Label()
        Me.MaximumHiddenNodesTextBox = New TextBox()
        Me.OutputLayerTransferFunctionLabel = New Label()
        Me.OutputLayerTransferFunctionComboBox = New ComboBox()
        Me.GroupBox7 = New GroupBox()
        Me.KalmanNoiseLabel = New Label()
        Me.HiddenLayerLabel = New Label()
        Me.HiddenNoiseTextBox = New TextBox()
        Me.OutputLayerLabel = New Label()
        Me.OutputNoiseTextBox = New TextBox()
        Me.WeightDecayLabel = New Label()
        Me.HiddenWeightDecayTextBox = New TextBox()
        Me.OutputWeightDecayTextBox = New TextBox()
        Me.ExecutionButton = New Button()
        Me.AutoOpenResultFileCheckBox = New CheckBox()
        Me.ResultOutPutButton = New Button()
        Me.DefaultSettingButton = New Button()
        Me.Label64 = New Label()
        Me.ResultOutputTextBox = New TextBox()
        Me.Label26 = New Label()
        Me.TxtExcelExe = New TextBox()
        Me.BtnExcelDialog = New Button()
        Me.BtnExecExcel = New Button()
        Me.Label27 = New Label()
        Me.TxtExcelData = New TextBox()
        Me.BtnExcelDatalDialog = New Button()
        Me.TabInverseAnalysis = New TabPage()
        Me.ModelSelectionBox = New GroupBox()
        Me.PredictModelFilePathTextBox = New TextBox()
        Me.PredictModelFileSelectionButton = New Button()
        Me.GAParameterGroupBox = New GroupBox()
        Me.PopulationSizeLabel = New Label()
        Me.PopulationSizeTextBox = New TextBox()
        Me.MaxGenerationNumberLabel = New Label()
        Me.MaxGenerationTextBox = New TextBox()
        Me.CrossoverRateLabel = New Label()
        Me.CrossOverRateTextBox = New TextBox()
        Me.MutationRateLabel = New Label()
        Me.MutationRateTextBox = New TextBox()
        Me.SettingTargetBox = New GroupBox()
        Me.ValueRadioButton = New RadioButton()
        Me.CurveRadioButton = New RadioButton()
        Me.TargetDataFilePathTextBox = New TextBox()
        Me.TargetDataFileSelectionButton = New Button()
        Me.SettingTargetValueGroupBox = New GroupBox()
        Me.ValueRadioButtonValue = New RadioButton()
        Me.ValueRadioButtonMaxValue = New RadioButton()
        Me.ValueRadioButtonMinValue = New RadioButton()
        Me.Label68 = New Label()
        Me.CharacteristicValue1TextBox = New TextBox()
        Me.Label70 = New Label()
        Me.Label69 = New Label()
        Me.CharacteristicValue2TextBox = New TextBox()
        Me.Label71 = New Label()
        Me.MultiFitnessEvaluationModeGroupBox = New GroupBox()
        Me.Label72 = New Label()
        Me.Label76 = New Label()
        Me.NormalizedEvaluationCheckBox = New CheckBox()
        Me.Label73 = New Label()
        Me.MultiFitnessFactor1TextBox = New TextBox()
        Me.Label74 = New Label()
        Me.MultiFitnessFactor2TextBox = New TextBox()
        Me.Label75 = New Label()
        Me.MultiFitnessFactor3TextBox = New TextBox()
        Me.SettingVariableGroupBox = New GroupBox()
        Me.VariableNoLabel = New Label()
        Me.MinimumValueLabel = New Label()
        Me.MaximumValueLabel = New Label()
        Me.DivisionValueLabel = New Label()
        Me.Variable1Label = New Label()
        Me.Variable1MinimumTextBox = New TextBox()
        Me.Variable1MaximumTextBox = New TextBox()
        Me.Division1TextBox = New TextBox()
        Me.Variable2Label = New Label()
        Me.Variable2MinimumTextBox = New TextBox()
        Me.Variable2MaximumTextBox = New TextBox()
        Me.Division2TextBox = New TextBox()
        Me.Variable3Label = New Label()
        Me.Variable3MinimumTextBox = New TextBox()
        Me.Variable3MaximumTextBox = New TextBox()
        Me.Division3TextBox = New TextBox()
        Me.Variable4Label = New Label()
        Me.Variable4MinimumTextBox = New TextBox()
        Me.Variable4MaximumTextBox = New TextBox()
        Me.Division4TextBox = New TextBox()
        Me.Variable5Label = New Label()
        Me.Variable5MinimumTextBox = New TextBox()
        Me.Variable5MaximumTextBox = New TextBox()
        Me.Division5TextBox = New TextBox()
        Me.Variable6Label = New Label()
        Me.Variable6MinimumTextBox = New TextBox()
        Me.Variable6MaximumTextBox = New TextBox()
        Me.Division6TextBox = New TextBox()
        Me.Variable7Label = New Label()
        Me.Variable7MinimumTextBox = New TextBox()
        Me.Variable7MaximumTextBox = New TextBox()
        Me.Division7TextBox = New TextBox()
        Me.Variable8Label = New Label()
        Me.Variable8MinimumTextBox = New TextBox()
        Me.Variable8MaximumTextBox = New TextBox()
        Me.Division8TextBox = New TextBox()
        Me.Variable9Label = New Label()
        Me.Variable9MinimumTextBox = New TextBox()
        Me.Variable9MaximumTextBox = New TextBox()
        Me.Division9TextBox = New TextBox()
        Me.Variable10Label = New Label()
        Me.Variable10MinimumTextBox = New TextBox()
        Me.Variable10MaximumTextBox = New TextBox()
        Me.Division10TextBox = New TextBox()
        Me.SearchResultLogGroupBox = New GroupBox()
        Me.NumberOfTopRatingCasesLabel = New Label()
        Me.NumberOfTopRatingCasesComboBox = New ComboBox()
        Me.MessageLabel = New Label()
        Me.GASearchStartProgressBar = New ProgressBar()
        Me.GASearchLog = New TextBox()
        Me.CharacteristicCurveChart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.GaSearchStartButton = New Button()
        Me.GaSearchEndButton = New Button()
        Me.GasAutoOpenResultFileCheckBox = New CheckBox()
        Me.ResultFileOutputButton = New Button()
        Me.Label48 = New Label()
        Me.TxtInverseAnalysisExe = New TextBox()
        Me.BtnInverseAnalysisDialog = New Button()
        Me.BtnInverseAnalysis = New Button()
        Me.TabBatchSettings = New TabPage()
        Me.ChkAllProcess = New CheckBox()
        Me.GrpAllProcess = New GroupBox()
        Me.LblAllPreprocessMacro = New Label()
        Me.TxtAllPreprocess = New TextBox()
        Me.BtnAllImportMacro = New Button()
        Me.Label30 = New Label()
        Me.TxtAllOutputFolderPreprocess = New TextBox()
        Me.BtnAllOutDialogPreprocess = New Button()
        Me.Label52 = New Label()
        Me.TxtAllPreprocessedWidth = New TextBox()
        Me.Label53 = New Label()
        Me.Label54 = New Label()
        Me.TextBox5 = New TextBox()
        Me.ChkAllTWS = New CheckBox()
        Me.ChkAllCraftIT = New CheckBox()
        Me.ChkAllOprnAfterProcess = New CheckBox()
        Me.Label31 = New Label()
        Me.PnlAllTWS = New Panel()
        Me.Label38 = New Label()
        Me.CboAllClassifier = New ComboBox()
        Me.BtnAllUpdateClassifier = New Button()
        Me.Label39 = New Label()
        Me.TxtAllOutputFolderTws = New TextBox()
        Me.BtnAllOutDialogTws = New Button()
        Me.PnlAllCraftIT = New Panel()
        Me.Label32 = New Label()
        Me.CboAllFilter = New ComboBox()
        Me.Label34 = New Label()
        Me.TxtAllOutputFolder = New TextBox()
        Me.Button4 = New Button()
        Me.Label36 = New Label()
        Me.CboAllFilter2 = New ComboBox()
        Me.Label35 = New Label()
        Me.TxtAllOutputFolder2 = New TextBox()
        Me.Button5 = New Button()
        Me.GrpAll2d3dAnalysis = New GroupBox()
        Me.GroupBox9 = New GroupBox()
        Me.RbnAllPreprocess = New RadioButton()
        Me.RbnAllTws = New RadioButton()
        Me.RbnAllCraftit = New RadioButton()
        Me.CboAllClass = New ComboBox()
        Me.Label45 = New Label()
        Me.TxtAllAnalyzeFolder = New TextBox()
        Me.BtnAllAnalyzeFolderDialog = New Button()
        Me.Label44 = New Label()
        Me.TxtAllAnalyzeCsvOutputFolder = New TextBox()
        Me.BtnAllAnalyzeOutFolderDialog = New Button()
        Me.Label43 = New Label()
        Me.Label40 = New Label()
        Me.TxtAllVoxelSizeX = New TextBox()
        Me.Label41 = New Label()
        Me.TxtAllVoxelSizeY = New TextBox()
        Me.Label42 = New Label()
        Me.TxtAllVoxelSizeZ = New TextBox()
        Me.ChkAllOpenAfterAnalyse = New CheckBox()
        Me.ChkAll2dAnalysis = New CheckBox()
        Me.GrpAll2dAnalysis = New GroupBox()
        Me.GroupBox12 = New GroupBox()
        Me.ChkAll2dAverage = New CheckBox()
        Me.ChkAll2dStandardDeviation = New CheckBox()
        Me.ChkAll2dCount = New CheckBox()
        Me.ChkAll2dShape = New CheckBox()
        Me.ChkAll2dEllipse = New CheckBox()
        Me.ChkAll2dFeret = New CheckBox()
        Me.ChkAllIncludeHoles = New CheckBox()
        Me.ChkAllExcludeEdges = New CheckBox()
        Me.GroupBox6 = New GroupBox()
        Me.Label56 = New Label()
        Me.TxtAllRangeMin = New TextBox()
        Me.Label57 = New Label()
        Me.TxtAllRangeMax = New TextBox()
        Me.Label58 = New Label()
        Me.ChkAll3dAnalysis = New CheckBox()
        Me.GrpAll3dAnalysis = New GroupBox()
        Me.Label46 = New Label()
        Me.TxtAllAvizoAmiraPath = New TextBox()
        Me.BtnAllAvizoAmiraDialog = New Button()
        Me.Label47 = New Label()
        Me.NudAllClassNumber = New NumericUpDown()
        Me.Label59 = New Label()
        Me.TxtAllRangeVolMin = New TextBox()
        Me.Label60 = New Label()
        Me.TxtAllRangeVolMax = New TextBox()
        Me.ChkAllUseAvizo92 = New CheckBox()
        Me.ChkAllFuta = New CheckBox()
        Me.ChkAllNonSmoothing = New CheckBox()
        Me.ChkAllNotGenerateSurf = New CheckBox()
        Me.ChkAllNotDisplayAnalyzeResult = New CheckBox()
        Me.GroupBox15 = New GroupBox()
        Me.ChkAll3dAverage = New CheckBox()
        Me.ChkAll3dStandardDeviation = New CheckBox()
        Me.ChkAll3dCount = New CheckBox()
        Me.ChkAll3dArea = New CheckBox()
        Me.ChkAllFeret = New CheckBox()
        Me.ChkAll3dEuler = New CheckBox()
        Me.ChkAll3dGenus = New CheckBox()
        Me.ChkAll3dCurvature = New CheckBox()
        Me.AllFractaCheck = New CheckBox()
        Me.ChkAllBranchAnalysis = New CheckBox()
        Me.Label86 = New Label()
        Me.NudAllSkelClassNumber = New NumericUpDown()
        Me.GrpAllPredict = New GroupBox()
        Me.Label29 = New Label()
        Me.TxtAllPredictionModelFilePath = New TextBox()
        Me.BtnAllExcelDatalDialog = New Button()
        Me.Label50 = New Label()
        Me.TxtAllOrganizationDataFilePath = New TextBox()
        Me.BtnAllExcelDialog = New Button()
        Me.GrpInverseAnalysis = New GroupBox()
        Me.Label51 = New Label()
        Me.TxtAllInverseAnalysisExe = New TextBox()
        Me.BtnAllInverseAnalysisDialog = New Button()
        Me.Label66 = New Label()
        Me.TxtAllPredictModelFilePath = New TextBox()
        Me.BtnAllPredictModelDialog = New Button()
        Me.Label65 = New Label()
        Me.TxtAllTargetDataFilePath = New TextBox()
        Me.BtnAllTargetDataDialog = New Button()
        Me.GrpAllDigits = New GroupBox()
        Me.Label28 = New Label()
        Me.TxtAllURI = New TextBox()
        Me.BtnDoAllSettings = New Button()
        Me.DoAll = New Button()
        Me.DoMultiAllButton = New Button()
        Me.IscAnyImage = New ImageScreen.ImageScreen()
        Me.Label67 = New Label()
        Me.CboSampleName = New ComboBox()
        Me.BtnNewSample = New Button()
        Me.BtnSampleDetails = New Button()
        Me.InputFolderLabel2 = New Label()
        Me.InputFolderBox = New TextBox()
        Me.InputBrowseButton = New Button()
        Me.IscIn = New ImageScreen.ImageScreen()
        Me.LblImageSize = New Label()
        Me.ImageNumberLabel2 = New Label()
        Me.CurrentImageNoBox = New TextBox()
        Me.MaxImageCountLabel = New Label()
        Me.ImageTrackBar2 = New TrackBar()
        Me.GammaLabel2 = New Label()
        Me.GammaBox = New TextBox()
        Me.GammaTrackBar2 = New TrackBar()
        Me.WindowCenterLabel = New Label()
        Me.WindowCenterBox = New TextBox()
        Me.WindowCenterTrackBar2 = New TrackBar()
        Me.WindowWidthLabel = New Label()
        Me.WindowWidthBox = New TextBox()
        Me.WindowWidthTrackBar2 = New TrackBar()
        Me.Label37 = New Label()
        Me.OriginalVoxelSizeXTextBox = New TextBox()
        Me.Label49 = New Label()
        Me.TxtOriginalVoxelSizeY = New TextBox()
        Me.Label33 = New Label()
        Me.TxtOriginalVoxelSizeX = New TextBox()
        Me.GrpDebug = New GroupBox()
        Me.LblJobId = New Label()
        Me.BtnWorkingDir = New Button()
        Me.InfoLabel = New Label()
        Me.MenuStrip1 = New MenuStrip()
        Me.SettingToolStripMenuItem = New ToolStripMenuItem()
        Me.SaveSettingsToolStripMenuItem = New ToolStripMenuItem()
        Me.ReadSettingsToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New ToolStripMenuItem()
        Me.ToolStripMenuItemManual = New ToolStripMenuItem()
        Me.ToolStripMenuItemBbs = New ToolStripMenuItem()
        Me.CheckUpdateMenuItem = New ToolStripMenuItem()
        Me.UserOnlyMenuItem = New ToolStripMenuItem()
        Me.DebugDMenuItem = New ToolStripMenuItem()
        Me.ExitMenuItem = New ToolStripMenuItem()
        Me.StatusBar = New StatusStrip()
        Me.StatusMessageLabel = New ToolStripStatusLabel()
        Me.AnalyzeTimer2 = New Timer(Me._components)
        Me.AnalyzeOverlapTimer = New Timer(Me._components)
        Me.AnalyzeResultTimer2 = New Timer(Me._components)
        Me.AnalyzeSummaryTimer2 = New Timer(Me._components)
        Me.TimAnalyze3d = New Timer(Me._components)
        Me.TimAllAnalyzeSum = New Timer(Me._components)
        Me.TimAllAnalyze3d = New Timer(Me._components)
        Me.ImageList1 = New ImageList(Me._components)
        Me.FeretToolTip = New ToolTip(Me._components)
        Me.GASearchBackgroundWorker = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        Me.TabMain.Controls.Add(Me.ImageProcessingTab)
        Me.TabMain.Controls.Add(Me.Analysis2DTab)
        Me.TabMain.Controls.Add(Me.Tab3DImageAnalysis)
        Me.TabMain.Controls.Add(Me.ImageClassificationTab)
        Me.TabMain.Controls.Add(Me.TabFeatureEstimation)
        Me.TabMain.Controls.Add(Me.TabInverseAnalysis)
        Me.TabMain.Controls.Add(Me.TabBatchSettings)
        Me.TabMain.Location = New Point(400, 28)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.Size = New Size(872, 808)
        Me.ImageProcessingTab.Controls.Add(Me.SubTabControl2)
        Me.ImageProcessingTab.Name = "ImageProcessingTab"
        Me.ImageProcessingTab.Text = "画像処理"
        Me.SubTabControl2.Controls.Add(Me.TabPage3)
        Me.SubTabControl2.Controls.Add(Me.SubTabPage)
        Me.SubTabControl2.Controls.Add(Me.CraftItTabPage)
        Me.SubTabControl2.Location = New Point(6, 6)
        Me.SubTabControl2.Name = "SubTabControl2"
        Me.SubTabControl2.Size = New Size(848, 748)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Controls.Add(Me.TxtPreprocess)
        Me.TabPage3.Controls.Add(Me.BtnImportMacro)
        Me.TabPage3.Controls.Add(Me.BtnNewMacro)
        Me.TabPage3.Controls.Add(Me.Label55)
        Me.TabPage3.Controls.Add(Me.TxtPreprocessedWidth)
        Me.TabPage3.Controls.Add(Me.PnlPreprocessOutput)
        Me.TabPage3.Controls.Add(Me.IscOutForcedPreprocess)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Text = "前処理"
        Me.Label12.AutoSize = True
        Me.Label12.Location = New Point(6, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New Size(78, 15)
        Me.Label12.Text = "前処理マクロ"
        Me.TxtPreprocess.Location = New Point(92, 6)
        Me.TxtPreprocess.Name = "TxtPreprocess"
        Me.TxtPreprocess.Size = New Size(420, 19)
        Me.BtnImportMacro.Location = New Point(520, 6)
        Me.BtnImportMacro.Name = "BtnImportMacro"
        Me.BtnImportMacro.Size = New Size(75, 23)
        Me.BtnImportMacro.Text = "参照"
        Me.BtnNewMacro.Location = New Point(603, 6)
        Me.BtnNewMacro.Name = "BtnNewMacro"
        Me.BtnNewMacro.Size = New Size(80, 23)
        Me.BtnNewMacro.Text = "マクロ作成"
        Me.Label55.AutoSize = True
        Me.Label55.Location = New Point(6, 38)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New Size(101, 15)
        Me.Label55.Text = "前処理後のWidth"
        Me.TxtPreprocessedWidth.Location = New Point(115, 35)
        Me.TxtPreprocessedWidth.Name = "TxtPreprocessedWidth"
        Me.TxtPreprocessedWidth.Size = New Size(60, 19)
        Me.PnlPreprocessOutput.Controls.Add(Me.BtnOutDialogPreprocess)
        Me.PnlPreprocessOutput.Controls.Add(Me.TxtOutputFolderPreprocess)
        Me.PnlPreprocessOutput.Controls.Add(Me.ChkFijiCloseAfterPreprocess)
        Me.PnlPreprocessOutput.Controls.Add(Me.BtnDoPreprocess)
        Me.PnlPreprocessOutput.Location = New Point(6, 60)
        Me.PnlPreprocessOutput.Name = "PnlPreprocessOutput"
        Me.PnlPreprocessOutput.Size = New Size(554, 58)
        Me.BtnOutDialogPreprocess.Location = New Point(3, 3)
        Me.BtnOutDialogPreprocess.Name = "BtnOutDialogPreprocess"
        Me.BtnOutDialogPreprocess.Size = New Size(120, 23)
        Me.BtnOutDialogPreprocess.Text = "出力画像フォルダ"
        Me.TxtOutputFolderPreprocess.Location = New Point(131, 3)
        Me.TxtOutputFolderPreprocess.Name = "TxtOutputFolderPreprocess"
        Me.TxtOutputFolderPreprocess.Size = New Size(420, 19)
        Me.ChkFijiCloseAfterPreprocess.AutoSize = True
        Me.ChkFijiCloseAfterPreprocess.Location = New Point(3, 34)
        Me.ChkFijiCloseAfterPreprocess.Name = "ChkFijiCloseAfterPreprocess"
        Me.ChkFijiCloseAfterPreprocess.Size = New Size(148, 19)
        Me.ChkFijiCloseAfterPreprocess.Text = "処理後にFijiを閉じる"
        Me.BtnDoPreprocess.Location = New Point(159, 32)
        Me.BtnDoPreprocess.Name = "BtnDoPreprocess"
        Me.BtnDoPreprocess.Size = New Size(100, 23)
        Me.BtnDoPreprocess.Text = "前処理実行"
        Me.IscOutForcedPreprocess.Location = New Point(6, 124)
        Me.IscOutForcedPreprocess.BorderStyle = BorderStyle.FixedSingle
        Me.IscOutForcedPreprocess.Name = "IscOutForcedPreprocess"
        Me.IscOutForcedPreprocess.Size = New Size(480, 360)
        Me.SubTabPage.Controls.Add(Me.FijiGroupBox2)
        Me.SubTabPage.Controls.Add(Me.TwsGroupBox)
        Me.SubTabPage.Controls.Add(Me.IscOutTws)
        Me.SubTabPage.Controls.Add(Me.GroupBox5)
        Me.SubTabPage.Controls.Add(Me.OverlayTrackBar)
        Me.SubTabPage.Name = "SubTabPage"
        Me.SubTabPage.Text = "画像処理(TWS)"
        Me.FijiGroupBox2.Controls.Add(Me.RunFijiButton2)
        Me.FijiGroupBox2.Location = New Point(6, 6)
        Me.FijiGroupBox2.Name = "FijiGroupBox2"
        Me.FijiGroupBox2.Size = New Size(116, 51)
        Me.FijiGroupBox2.Text = "Fiji"
        Me.RunFijiButton2.Location = New Point(8, 20)
        Me.RunFijiButton2.Name = "RunFijiButton2"
        Me.RunFijiButton2.Size = New Size(100, 23)
        Me.RunFijiButton2.Text = "Fiji起動"
        Me.TwsGroupBox.Controls.Add(Me.ClassifierPromptLabel)
        Me.TwsGroupBox.Controls.Add(Me.ClassifierLabel2)
        Me.TwsGroupBox.Controls.Add(Me.ClassifierComboBox2)
        Me.TwsGroupBox.Controls.Add(Me.BtnUpdateClassifier)
        Me.TwsGroupBox.Controls.Add(Me.ClassLabel12)
        Me.TwsGroupBox.Controls.Add(Me.ClassLabel22)
        Me.TwsGroupBox.Controls.Add(Me.ClassLabel32)
        Me.TwsGroupBox.Controls.Add(Me.ClassLabel42)
        Me.TwsGroupBox.Controls.Add(Me.ClassLabel52)
        Me.TwsGroupBox.Controls.Add(Me.ClassLabel62)
        Me.TwsGroupBox.Controls.Add(Me.TwsOutputBrowseButton)
        Me.TwsGroupBox.Controls.Add(Me.TwsOutputFolderBox)
        Me.TwsGroupBox.Controls.Add(Me.CloseFiji1CheckBox)
        Me.TwsGroupBox.Controls.Add(Me.RunTwsButton2)
        Me.TwsGroupBox.Controls.Add(Me.RunTwsClassifyButton2)
        Me.TwsGroupBox.Location = New Point(130, 6)
        Me.TwsGroupBox.Name = "TwsGroupBox"
        Me.TwsGroupBox.Size = New Size(444, 151)
        Me.TwsGroupBox.Text = "TWS"
        Me.ClassifierPromptLabel.AutoSize = True
        Me.ClassifierPromptLabel.Location = New Point(8, 23)
        Me.ClassifierPromptLabel.Name = "ClassifierPromptLabel"
        Me.ClassifierPromptLabel.Size = New Size(162, 15)
        Me.ClassifierPromptLabel.Text = "分類器を選択してください。"
        Me.ClassifierLabel2.AutoSize = True
        Me.ClassifierLabel2.Location = New Point(8, 44)
        Me.ClassifierLabel2.Name = "ClassifierLabel2"
        Me.ClassifierLabel2.Size = New Size(42, 15)
        Me.ClassifierLabel2.Text = "分類器"
        Me.ClassifierComboBox2.Location = New Point(58, 41)
        Me.ClassifierComboBox2.Name = "ClassifierComboBox2"
        Me.ClassifierComboBox2.Size = New Size(220, 20)
        Me.BtnUpdateClassifier.Location = New Point(286, 41)
        Me.BtnUpdateClassifier.Name = "BtnUpdateClassifier"
        Me.BtnUpdateClassifier.Size = New Size(75, 23)
        Me.BtnUpdateClassifier.Text = "更新"
        Me.ClassLabel12.AutoSize = True
        Me.ClassLabel12.Location = New Point(8, 73)
        Me.ClassLabel12.Name = "ClassLabel12"
        Me.ClassLabel12.Size = New Size(55, 15)
        Me.ClassLabel12.Text = "Class 1"
        Me.ClassLabel22.AutoSize = True
        Me.ClassLabel22.Location = New Point(71, 73)
        Me.ClassLabel22.Name = "ClassLabel22"
        Me.ClassLabel22.Size = New Size(55, 15)
        Me.ClassLabel22.Text = "Class 2"
        Me.ClassLabel32.AutoSize = True
        Me.ClassLabel32.Location = New Point(134, 73)
        Me.ClassLabel32.Name = "ClassLabel32"
        Me.ClassLabel32.Size = New Size(55, 15)
        Me.ClassLabel32.Text = "Class 3"
        Me.ClassLabel42.AutoSize = True
        Me.ClassLabel42.Location = New Point(197, 73)
        Me.ClassLabel42.Name = "ClassLabel42"
        Me.ClassLabel42.Size = New Size(55, 15)
        Me.ClassLabel42.Text = "Class 4"
        Me.ClassLabel52.AutoSize = True
        Me.ClassLabel52.Location = New Point(260, 73)
        Me.ClassLabel52.Name = "ClassLabel52"
        Me.ClassLabel52.Size = New Size(55, 15)
        Me.ClassLabel52.Text = "Class 5"
        Me.ClassLabel62.AutoSize = True
        Me.ClassLabel62.Location = New Point(323, 73)
        Me.ClassLabel62.Name = "ClassLabel62"
        Me.ClassLabel62.Size = New Size(55, 15)
        Me.ClassLabel62.Text = "Class 6"
        Me.TwsOutputBrowseButton.Location = New Point(8, 91)
        Me.TwsOutputBrowseButton.Name = "TwsOutputBrowseButton"
        Me.TwsOutputBrowseButton.Size = New Size(120, 23)
        Me.TwsOutputBrowseButton.Text = "出力画像フォルダ"
        Me.TwsOutputFolderBox.Location = New Point(136, 91)
        Me.TwsOutputFolderBox.Name = "TwsOutputFolderBox"
        Me.TwsOutputFolderBox.Size = New Size(300, 19)
        Me.CloseFiji1CheckBox.AutoSize = True
        Me.CloseFiji1CheckBox.Location = New Point(8, 122)
        Me.CloseFiji1CheckBox.Name = "CloseFiji1CheckBox"
        Me.CloseFiji1CheckBox.Size = New Size(148, 19)
        Me.CloseFiji1CheckBox.Text = "処理後にFijiを閉じる"
        Me.RunTwsButton2.Location = New Point(164, 120)
        Me.RunTwsButton2.Name = "RunTwsButton2"
        Me.RunTwsButton2.Size = New Size(80, 23)
        Me.RunTwsButton2.Text = "分類器作成"
        Me.RunTwsClassifyButton2.Location = New Point(252, 120)
        Me.RunTwsClassifyButton2.Name = "RunTwsClassifyButton2"
        Me.RunTwsClassifyButton2.Size = New Size(100, 23)
        Me.RunTwsClassifyButton2.Text = "領域抽出実行"
        Me.IscOutTws.Location = New Point(6, 163)
        Me.IscOutTws.BorderStyle = BorderStyle.FixedSingle
        Me.IscOutTws.Name = "IscOutTws"
        Me.IscOutTws.Size = New Size(480, 340)
        Me.GroupBox5.Controls.Add(Me.RbnOverrayPreprocess)
        Me.GroupBox5.Controls.Add(Me.RbnOverrayOriginal)
        Me.GroupBox5.Location = New Point(494, 163)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New Size(100, 71)
        Me.GroupBox5.Text = "オーバーレイ"
        Me.RbnOverrayPreprocess.AutoSize = True
        Me.RbnOverrayPreprocess.Location = New Point(8, 22)
        Me.RbnOverrayPreprocess.Name = "RbnOverrayPreprocess"
        Me.RbnOverrayPreprocess.Size = New Size(84, 19)
        Me.RbnOverrayPreprocess.Text = "前処理画像"
        Me.RbnOverrayOriginal.AutoSize = True
        Me.RbnOverrayOriginal.Location = New Point(8, 46)
        Me.RbnOverrayOriginal.Name = "RbnOverrayOriginal"
        Me.RbnOverrayOriginal.Size = New Size(60, 19)
        Me.RbnOverrayOriginal.Text = "元画像"
        Me.OverlayTrackBar.Location = New Point(6, 509)
        Me.OverlayTrackBar.Maximum = 100
        Me.OverlayTrackBar.Value = 50
        Me.OverlayTrackBar.Name = "OverlayTrackBar"
        Me.OverlayTrackBar.Size = New Size(480, 45)
        Me.CraftItTabPage.Controls.Add(Me.LblOutputFolder2)
        Me.CraftItTabPage.Controls.Add(Me.TxtOutputFolder2)
        Me.CraftItTabPage.Controls.Add(Me.BtnOutDialog2)
        Me.CraftItTabPage.Controls.Add(Me.Label13)
        Me.CraftItTabPage.Controls.Add(Me.CboFilter2)
        Me.CraftItTabPage.Controls.Add(Me.CkbPreview2)
        Me.CraftItTabPage.Controls.Add(Me.BtnExtractionExec2)
        Me.CraftItTabPage.Controls.Add(Me.Label6)
        Me.CraftItTabPage.Controls.Add(Me.PrgExec)
        Me.CraftItTabPage.Controls.Add(Me.PnlWait2)
        Me.CraftItTabPage.Controls.Add(Me.IscAnyImage)
        Me.CraftItTabPage.Name = "CraftItTabPage"
        Me.CraftItTabPage.Text = "CraftIT"
        Me.LblOutputFolder2.AutoSize = True
        Me.LblOutputFolder2.Location = New Point(6, 9)
        Me.LblOutputFolder2.Name = "LblOutputFolder2"
        Me.LblOutputFolder2.Size = New Size(102, 15)
        Me.LblOutputFolder2.Text = "出力画像フォルダ"
        Me.TxtOutputFolder2.Location = New Point(116, 6)
        Me.TxtOutputFolder2.Name = "TxtOutputFolder2"
        Me.TxtOutputFolder2.Size = New Size(420, 19)
        Me.BtnOutDialog2.Location = New Point(544, 6)
        Me.BtnOutDialog2.Name = "BtnOutDialog2"
        Me.BtnOutDialog2.Size = New Size(75, 23)
        Me.BtnOutDialog2.Text = "参照"
        Me.Label13.AutoSize = True
        Me.Label13.Location = New Point(6, 38)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New Size(54, 15)
        Me.Label13.Text = "フィルタ"
        Me.CboFilter2.Location = New Point(68, 35)
        Me.CboFilter2.Name = "CboFilter2"
        Me.CboFilter2.Size = New Size(220, 20)
        Me.CkbPreview2.AutoSize = True
        Me.CkbPreview2.Location = New Point(296, 37)
        Me.CkbPreview2.Name = "CkbPreview2"
        Me.CkbPreview2.Size = New Size(84, 19)
        Me.CkbPreview2.Text = "プレビュー"
        Me.BtnExtractionExec2.Location = New Point(6, 61)
        Me.BtnExtractionExec2.Name = "BtnExtractionExec2"
        Me.BtnExtractionExec2.Size = New Size(100, 23)
        Me.BtnExtractionExec2.Text = "抽出実行"
        Me.Label6.AutoSize = True
        Me.Label6.Location = New Point(114, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New Size(30, 15)
        Me.Label6.Text = "進捗"
        Me.PrgExec.Location = New Point(152, 61)
        Me.PrgExec.Name = "PrgExec"
        Me.PrgExec.Size = New Size(300, 20)
        Me.PnlWait2.Controls.Add(Me.Label15)
        Me.PnlWait2.Controls.Add(Me.PrgExec2)
        Me.PnlWait2.Location = New Point(6, 90)
        Me.PnlWait2.Name = "PnlWait2"
        Me.PnlWait2.Size = New Size(401, 26)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New Point(3, 6)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New Size(87, 15)
        Me.Label15.Text = "画像処理中..."
        Me.PrgExec2.Location = New Point(98, 3)
        Me.PrgExec2.Name = "PrgExec2"
        Me.PrgExec2.Size = New Size(300, 20)
        Me.PicOut2.Location = New Point(6, 122)
        Me.PicOut2.BorderStyle = BorderStyle.FixedSingle
        Me.PicOut2.Name = "PicOut2"
        Me.PicOut2.Size = New Size(480, 360)
        Me.Analysis2DTab.Controls.Add(Me.ClassGroupBox2)
        Me.Analysis2DTab.Controls.Add(Me.VoxelSizeHeaderLabel)
        Me.Analysis2DTab.Controls.Add(Me.VoxelSizeXLabel)
        Me.Analysis2DTab.Controls.Add(Me.VoxelSizeXBox)
        Me.Analysis2DTab.Controls.Add(Me.VoxelSizeYLabel)
        Me.Analysis2DTab.Controls.Add(Me.VoxelSizeYBox)
        Me.Analysis2DTab.Controls.Add(Me.VoxelSizeZLabel)
        Me.Analysis2DTab.Controls.Add(Me.VoxelSizeZBox)
        Me.Analysis2DTab.Controls.Add(Me.Label24)
        Me.Analysis2DTab.Controls.Add(Me.TxtAnalyzeCsvOutputFolder)
        Me.Analysis2DTab.Controls.Add(Me.BtnAnalyzeOutFolderDialog)
        Me.Analysis2DTab.Controls.Add(Me.GroupBox11)
        Me.Analysis2DTab.Controls.Add(Me.ChkIncludeHoles)
        Me.Analysis2DTab.Controls.Add(Me.ChkExcludeEdges)
        Me.Analysis2DTab.Controls.Add(Me.Label79)
        Me.Analysis2DTab.Controls.Add(Me.Label81)
        Me.Analysis2DTab.Controls.Add(Me.TxtRangeMin)
        Me.Analysis2DTab.Controls.Add(Me.Label83)
        Me.Analysis2DTab.Controls.Add(Me.TxtRangeMax)
        Me.Analysis2DTab.Controls.Add(Me.Label84)
        Me.Analysis2DTab.Controls.Add(Me.CloseFiji2CheckBox)
        Me.Analysis2DTab.Controls.Add(Me.AnalyzeButton2)
        Me.Analysis2DTab.Controls.Add(Me.GridPanel2)
        Me.Analysis2DTab.Name = "Analysis2DTab"
        Me.Analysis2DTab.Text = "2D画像解析"
        Me.ClassGroupBox2.Controls.Add(Me.RbnPreprocess)
        Me.ClassGroupBox2.Controls.Add(Me.TwsRadioButton2)
        Me.ClassGroupBox2.Controls.Add(Me.CraftItRadioButton)
        Me.ClassGroupBox2.Controls.Add(Me.ClassComboBox2)
        Me.ClassGroupBox2.Location = New Point(6, 6)
        Me.ClassGroupBox2.Name = "ClassGroupBox2"
        Me.ClassGroupBox2.Size = New Size(330, 73)
        Me.ClassGroupBox2.Text = "解析対象画像"
        Me.RbnPreprocess.AutoSize = True
        Me.RbnPreprocess.Location = New Point(8, 22)
        Me.RbnPreprocess.Name = "RbnPreprocess"
        Me.RbnPreprocess.Size = New Size(84, 19)
        Me.RbnPreprocess.Text = "前処理画像"
        Me.TwsRadioButton2.AutoSize = True
        Me.TwsRadioButton2.Location = New Point(100, 22)
        Me.TwsRadioButton2.Name = "TwsRadioButton2"
        Me.TwsRadioButton2.Size = New Size(93, 19)
        Me.TwsRadioButton2.Text = "TWS出力画像"
        Me.CraftItRadioButton.AutoSize = True
        Me.CraftItRadioButton.Location = New Point(201, 22)
        Me.CraftItRadioButton.Name = "CraftItRadioButton"
        Me.CraftItRadioButton.Size = New Size(121, 19)
        Me.CraftItRadioButton.Text = "CraftIT出力画像"
        Me.ClassComboBox2.Items.AddRange(New Object() {"全クラス", "Class 1", "Class 2", "Class 3", "Class 4", "Class 5", "Class 6"})
        Me.ClassComboBox2.Location = New Point(8, 45)
        Me.ClassComboBox2.Name = "ClassComboBox2"
        Me.ClassComboBox2.Size = New Size(160, 20)
        Me.VoxelSizeHeaderLabel.AutoSize = True
        Me.VoxelSizeHeaderLabel.Location = New Point(344, 9)
        Me.VoxelSizeHeaderLabel.Name = "VoxelSizeHeaderLabel"
        Me.VoxelSizeHeaderLabel.Size = New Size(76, 15)
        Me.VoxelSizeHeaderLabel.Text = "Voxel Size"
        Me.VoxelSizeXLabel.AutoSize = True
        Me.VoxelSizeXLabel.Location = New Point(428, 9)
        Me.VoxelSizeXLabel.Name = "VoxelSizeXLabel"
        Me.VoxelSizeXLabel.Size = New Size(13, 15)
        Me.VoxelSizeXLabel.Text = "X"
        Me.VoxelSizeXBox.Location = New Point(449, 6)
        Me.VoxelSizeXBox.Name = "VoxelSizeXBox"
        Me.VoxelSizeXBox.Size = New Size(55, 19)
        Me.VoxelSizeYLabel.AutoSize = True
        Me.VoxelSizeYLabel.Location = New Point(512, 9)
        Me.VoxelSizeYLabel.Name = "VoxelSizeYLabel"
        Me.VoxelSizeYLabel.Size = New Size(13, 15)
        Me.VoxelSizeYLabel.Text = "Y"
        Me.VoxelSizeYBox.Location = New Point(533, 6)
        Me.VoxelSizeYBox.Name = "VoxelSizeYBox"
        Me.VoxelSizeYBox.Size = New Size(55, 19)
        Me.VoxelSizeZLabel.AutoSize = True
        Me.VoxelSizeZLabel.Location = New Point(596, 9)
        Me.VoxelSizeZLabel.Name = "VoxelSizeZLabel"
        Me.VoxelSizeZLabel.Size = New Size(13, 15)
        Me.VoxelSizeZLabel.Text = "Z"
        Me.VoxelSizeZBox.Location = New Point(617, 6)
        Me.VoxelSizeZBox.Name = "VoxelSizeZBox"
        Me.VoxelSizeZBox.Size = New Size(55, 19)
        Me.Label24.AutoSize = True
        Me.Label24.Location = New Point(6, 88)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New Size(147, 15)
        Me.Label24.Text = "解析結果CSV出力フォルダ"
        Me.TxtAnalyzeCsvOutputFolder.Location = New Point(161, 85)
        Me.TxtAnalyzeCsvOutputFolder.Name = "TxtAnalyzeCsvOutputFolder"
        Me.TxtAnalyzeCsvOutputFolder.Size = New Size(420, 19)
        Me.BtnAnalyzeOutFolderDialog.Location = New Point(589, 85)
        Me.BtnAnalyzeOutFolderDialog.Name = "BtnAnalyzeOutFolderDialog"
        Me.BtnAnalyzeOutFolderDialog.Size = New Size(75, 23)
        Me.BtnAnalyzeOutFolderDialog.Text = "参照"
        Me.GroupBox11.Controls.Add(Me.Chk2dAverage)
        Me.GroupBox11.Controls.Add(Me.Chk2dStandardDeviation)
        Me.GroupBox11.Controls.Add(Me.Chk2dCount)
        Me.GroupBox11.Controls.Add(Me.Chk2dShape)
        Me.GroupBox11.Controls.Add(Me.Chk2dEllipse)
        Me.GroupBox11.Controls.Add(Me.Chk2dFeret)
        Me.GroupBox11.Location = New Point(6, 114)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New Size(212, 72)
        Me.GroupBox11.Text = "出力項目"
        Me.Chk2dAverage.AutoSize = True
        Me.Chk2dAverage.Location = New Point(8, 22)
        Me.Chk2dAverage.Name = "Chk2dAverage"
        Me.Chk2dAverage.Size = New Size(60, 19)
        Me.Chk2dAverage.Text = "平均値"
        Me.Chk2dStandardDeviation.AutoSize = True
        Me.Chk2dStandardDeviation.Location = New Point(76, 22)
        Me.Chk2dStandardDeviation.Name = "Chk2dStandardDeviation"
        Me.Chk2dStandardDeviation.Size = New Size(72, 19)
        Me.Chk2dStandardDeviation.Text = "標準偏差"
        Me.Chk2dCount.AutoSize = True
        Me.Chk2dCount.Location = New Point(156, 22)
        Me.Chk2dCount.Name = "Chk2dCount"
        Me.Chk2dCount.Size = New Size(48, 19)
        Me.Chk2dCount.Text = "個数"
        Me.Chk2dShape.AutoSize = True
        Me.Chk2dShape.Location = New Point(8, 47)
        Me.Chk2dShape.Name = "Chk2dShape"
        Me.Chk2dShape.Size = New Size(48, 19)
        Me.Chk2dShape.Text = "形状"
        Me.Chk2dEllipse.AutoSize = True
        Me.Chk2dEllipse.Location = New Point(64, 47)
        Me.Chk2dEllipse.Name = "Chk2dEllipse"
        Me.Chk2dEllipse.Size = New Size(48, 19)
        Me.Chk2dEllipse.Text = "楕円"
        Me.Chk2dFeret.AutoSize = True
        Me.Chk2dFeret.Location = New Point(120, 47)
        Me.Chk2dFeret.Name = "Chk2dFeret"
        Me.Chk2dFeret.Size = New Size(72, 19)
        Me.Chk2dFeret.Text = "フェレ径"
        Me.ChkIncludeHoles.AutoSize = True
        Me.ChkIncludeHoles.Location = New Point(226, 116)
        Me.ChkIncludeHoles.Name = "ChkIncludeHoles"
        Me.ChkIncludeHoles.Size = New Size(84, 19)
        Me.ChkIncludeHoles.Text = "穴を含める"
        Me.ChkExcludeEdges.AutoSize = True
        Me.ChkExcludeEdges.Location = New Point(226, 140)
        Me.ChkExcludeEdges.Name = "ChkExcludeEdges"
        Me.ChkExcludeEdges.Size = New Size(108, 19)
        Me.ChkExcludeEdges.Text = "端の粒子を除外"
        Me.Label79.AutoSize = True
        Me.Label79.Location = New Point(342, 117)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New Size(66, 15)
        Me.Label79.Text = "粒子サイズ"
        Me.Label81.AutoSize = True
        Me.Label81.Location = New Point(416, 117)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New Size(30, 15)
        Me.Label81.Text = "最小"
        Me.TxtRangeMin.Location = New Point(454, 114)
        Me.TxtRangeMin.Name = "TxtRangeMin"
        Me.TxtRangeMin.Size = New Size(60, 19)
        Me.Label83.AutoSize = True
        Me.Label83.Location = New Point(522, 117)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New Size(30, 15)
        Me.Label83.Text = "最大"
        Me.TxtRangeMax.Location = New Point(560, 114)
        Me.TxtRangeMax.Name = "TxtRangeMax"
        Me.TxtRangeMax.Size = New Size(60, 19)
        Me.Label84.AutoSize = True
        Me.Label84.Location = New Point(628, 117)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New Size(95, 15)
        Me.Label84.Text = "(0～Infinity)"
        Me.CloseFiji2CheckBox.AutoSize = True
        Me.CloseFiji2CheckBox.Location = New Point(6, 194)
        Me.CloseFiji2CheckBox.Name = "CloseFiji2CheckBox"
        Me.CloseFiji2CheckBox.Size = New Size(148, 19)
        Me.CloseFiji2CheckBox.Text = "処理後にFijiを閉じる"
        Me.AnalyzeButton2.Location = New Point(162, 192)
        Me.AnalyzeButton2.Name = "AnalyzeButton2"
        Me.AnalyzeButton2.Size = New Size(100, 23)
        Me.AnalyzeButton2.Text = "2D解析実行"
        Me.GridPanel2.Controls.Add(Me.Grid1Label)
        Me.GridPanel2.Controls.Add(Me.ExportCsv1Button2)
        Me.GridPanel2.Controls.Add(Me.ImageJGrid)
        Me.GridPanel2.Controls.Add(Me.Grid2Label)
        Me.GridPanel2.Controls.Add(Me.ExportCsv2Button2)
        Me.GridPanel2.Controls.Add(Me.ImageJ2Grid)
        Me.GridPanel2.Location = New Point(6, 221)
        Me.GridPanel2.Name = "GridPanel2"
        Me.GridPanel2.Size = New Size(826, 410)
        Me.Grid1Label.AutoSize = True
        Me.Grid1Label.Location = New Point(3, 6)
        Me.Grid1Label.Name = "Grid1Label"
        Me.Grid1Label.Size = New Size(300, 15)
        Me.Grid1Label.Text = "解析結果（個別）"
        Me.ExportCsv1Button2.Location = New Point(311, 3)
        Me.ExportCsv1Button2.Name = "ExportCsv1Button2"
        Me.ExportCsv1Button2.Size = New Size(75, 23)
        Me.ExportCsv1Button2.Text = "CSV出力"
        Me.ImageJGrid.Location = New Point(3, 32)
        Me.ImageJGrid.Name = "ImageJGrid"
        Me.ImageJGrid.Size = New Size(820, 190)
        Me.Grid2Label.AutoSize = True
        Me.Grid2Label.Location = New Point(3, 231)
        Me.Grid2Label.Name = "Grid2Label"
        Me.Grid2Label.Size = New Size(300, 15)
        Me.Grid2Label.Text = "解析結果（平均）"
        Me.ExportCsv2Button2.Location = New Point(311, 228)
        Me.ExportCsv2Button2.Name = "ExportCsv2Button2"
        Me.ExportCsv2Button2.Size = New Size(75, 23)
        Me.ExportCsv2Button2.Text = "CSV出力"
        Me.ImageJ2Grid.Location = New Point(3, 257)
        Me.ImageJ2Grid.Name = "ImageJ2Grid"
        Me.ImageJ2Grid.Size = New Size(820, 150)
        Me.Tab3DImageAnalysis.Controls.Add(Me.GroupBox4)
        Me.Tab3DImageAnalysis.Controls.Add(Me.Label22)
        Me.Tab3DImageAnalysis.Controls.Add(Me.Label21)
        Me.Tab3DImageAnalysis.Controls.Add(Me.TxtVoxelSize3dX)
        Me.Tab3DImageAnalysis.Controls.Add(Me.Label20)
        Me.Tab3DImageAnalysis.Controls.Add(Me.TxtVoxelSize3dY)
        Me.Tab3DImageAnalysis.Controls.Add(Me.Label19)
        Me.Tab3DImageAnalysis.Controls.Add(Me.TxtVoxelSize3dZ)
        Me.Tab3DImageAnalysis.Controls.Add(Me.Label18)
        Me.Tab3DImageAnalysis.Controls.Add(Me.TxtAnalyze3DFolder)
        Me.Tab3DImageAnalysis.Controls.Add(Me.BtnAnalyze3DDialog)
        Me.Tab3DImageAnalysis.Controls.Add(Me.Label25)
        Me.Tab3DImageAnalysis.Controls.Add(Me.TxtAnalyzeCsvOutputFolder3d)
        Me.Tab3DImageAnalysis.Controls.Add(Me.BtnAnalyzeOutFolderDialog3d)
        Me.Tab3DImageAnalysis.Controls.Add(Me.AvizoAmiraPathLabel)
        Me.Tab3DImageAnalysis.Controls.Add(Me.AvizoAmiraPathTextBox)
        Me.Tab3DImageAnalysis.Controls.Add(Me.AvizoAmiraDialogButton)
        Me.Tab3DImageAnalysis.Controls.Add(Me.Label23)
        Me.Tab3DImageAnalysis.Controls.Add(Me.NudClassNumber)
        Me.Tab3DImageAnalysis.Controls.Add(Me.GroupBox13)
        Me.Tab3DImageAnalysis.Controls.Add(Me.Label2)
        Me.Tab3DImageAnalysis.Controls.Add(Me.ChkUseAvizo92)
        Me.Tab3DImageAnalysis.Controls.Add(Me.ChkFuta)
        Me.Tab3DImageAnalysis.Controls.Add(Me.ChkNonSmoothing)
        Me.Tab3DImageAnalysis.Controls.Add(Me.ChkNotGenerateSurf)
        Me.Tab3DImageAnalysis.Controls.Add(Me.ChkNotDisplayAnalyzeResult)
        Me.Tab3DImageAnalysis.Controls.Add(Me.ChkOpenAfterAnalyse)
        Me.Tab3DImageAnalysis.Controls.Add(Me.Analyze3dButton)
        Me.Tab3DImageAnalysis.Controls.Add(Me.GroupBox14)
        Me.Tab3DImageAnalysis.Controls.Add(Me.GroupBox8)
        Me.Tab3DImageAnalysis.Controls.Add(Me.GroupBox10)
        Me.Tab3DImageAnalysis.Name = "Tab3DImageAnalysis"
        Me.Tab3DImageAnalysis.Text = "3D画像解析"
        Me.GroupBox4.Controls.Add(Me.PreprocessRadio3d)
        Me.GroupBox4.Controls.Add(Me.TwsRadio3d)
        Me.GroupBox4.Controls.Add(Me.CraftIt3dRadioButton)
        Me.GroupBox4.Location = New Point(6, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New Size(330, 47)
        Me.GroupBox4.Text = "解析対象画像"
        Me.PreprocessRadio3d.AutoSize = True
        Me.PreprocessRadio3d.Location = New Point(8, 22)
        Me.PreprocessRadio3d.Name = "PreprocessRadio3d"
        Me.PreprocessRadio3d.Size = New Size(84, 19)
        Me.PreprocessRadio3d.Text = "前処理画像"
        Me.TwsRadio3d.AutoSize = True
        Me.TwsRadio3d.Location = New Point(100, 22)
        Me.TwsRadio3d.Name = "TwsRadio3d"
        Me.TwsRadio3d.Size = New Size(93, 19)
        Me.TwsRadio3d.Text = "TWS出力画像"
        Me.CraftIt3dRadioButton.AutoSize = True
        Me.CraftIt3dRadioButton.Location = New Point(201, 22)
        Me.CraftIt3dRadioButton.Name = "CraftIt3dRadioButton"
        Me.CraftIt3dRadioButton.Size = New Size(121, 19)
        Me.CraftIt3dRadioButton.Text = "CraftIT出力画像"
        Me.Label22.AutoSize = True
        Me.Label22.Location = New Point(344, 9)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New Size(76, 15)
        Me.Label22.Text = "Voxel Size"
        Me.Label21.AutoSize = True
        Me.Label21.Location = New Point(428, 9)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New Size(13, 15)
        Me.Label21.Text = "X"
        Me.TxtVoxelSize3dX.Location = New Point(449, 6)
        Me.TxtVoxelSize3dX.Name = "TxtVoxelSize3dX"
        Me.TxtVoxelSize3dX.Size = New Size(55, 19)
        Me.Label20.AutoSize = True
        Me.Label20.Location = New Point(512, 9)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New Size(13, 15)
        Me.Label20.Text = "Y"
        Me.TxtVoxelSize3dY.Location = New Point(533, 6)
        Me.TxtVoxelSize3dY.Name = "TxtVoxelSize3dY"
        Me.TxtVoxelSize3dY.Size = New Size(55, 19)
        Me.Label19.AutoSize = True
        Me.Label19.Location = New Point(596, 9)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New Size(13, 15)
        Me.Label19.Text = "Z"
        Me.TxtVoxelSize3dZ.Location = New Point(617, 6)
        Me.TxtVoxelSize3dZ.Name = "TxtVoxelSize3dZ"
        Me.TxtVoxelSize3dZ.Size = New Size(55, 19)
        Me.Label18.AutoSize = True
        Me.Label18.Location = New Point(6, 62)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New Size(102, 15)
        Me.Label18.Text = "解析対象フォルダ"
        Me.TxtAnalyze3DFolder.Location = New Point(116, 59)
        Me.TxtAnalyze3DFolder.Name = "TxtAnalyze3DFolder"
        Me.TxtAnalyze3DFolder.Size = New Size(420, 19)
        Me.BtnAnalyze3DDialog.Location = New Point(544, 59)
        Me.BtnAnalyze3DDialog.Name = "BtnAnalyze3DDialog"
        Me.BtnAnalyze3DDialog.Size = New Size(75, 23)
        Me.BtnAnalyze3DDialog.Text = "参照"
        Me.Label25.AutoSize = True
        Me.Label25.Location = New Point(6, 91)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New Size(147, 15)
        Me.Label25.Text = "解析結果CSV出力フォルダ"
        Me.TxtAnalyzeCsvOutputFolder3d.Location = New Point(161, 88)
        Me.TxtAnalyzeCsvOutputFolder3d.Name = "TxtAnalyzeCsvOutputFolder3d"
        Me.TxtAnalyzeCsvOutputFolder3d.Size = New Size(420, 19)
        Me.BtnAnalyzeOutFolderDialog3d.Location = New Point(589, 88)
        Me.BtnAnalyzeOutFolderDialog3d.Name = "BtnAnalyzeOutFolderDialog3d"
        Me.BtnAnalyzeOutFolderDialog3d.Size = New Size(75, 23)
        Me.BtnAnalyzeOutFolderDialog3d.Text = "参照"
        Me.AvizoAmiraPathLabel.AutoSize = True
        Me.AvizoAmiraPathLabel.Location = New Point(6, 120)
        Me.AvizoAmiraPathLabel.Name = "AvizoAmiraPathLabel"
        Me.AvizoAmiraPathLabel.Size = New Size(113, 15)
        Me.AvizoAmiraPathLabel.Text = "Avizo実行ファイル"
        Me.AvizoAmiraPathTextBox.Location = New Point(127, 117)
        Me.AvizoAmiraPathTextBox.Name = "AvizoAmiraPathTextBox"
        Me.AvizoAmiraPathTextBox.Size = New Size(420, 19)
        Me.AvizoAmiraDialogButton.Location = New Point(555, 117)
        Me.AvizoAmiraDialogButton.Name = "AvizoAmiraDialogButton"
        Me.AvizoAmiraDialogButton.Size = New Size(75, 23)
        Me.AvizoAmiraDialogButton.Text = "参照"
        Me.Label23.AutoSize = True
        Me.Label23.Location = New Point(6, 149)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New Size(54, 15)
        Me.Label23.Text = "クラス数"
        Me.NudClassNumber.Location = New Point(68, 146)
        Me.NudClassNumber.Minimum = 1
        Me.NudClassNumber.Maximum = 6
        Me.NudClassNumber.Name = "NudClassNumber"
        Me.NudClassNumber.Size = New Size(50, 19)
        Me.GroupBox13.Controls.Add(Me.Label62)
        Me.GroupBox13.Controls.Add(Me.Label61)
        Me.GroupBox13.Controls.Add(Me.TxtRangeVolMin)
        Me.GroupBox13.Controls.Add(Me.Label63)
        Me.GroupBox13.Controls.Add(Me.TxtRangeVolMax)
        Me.GroupBox13.Location = New Point(126, 146)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New Size(278, 47)
        Me.GroupBox13.Text = "体積の範囲"
        Me.Label62.AutoSize = True
        Me.Label62.Location = New Point(8, 23)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New Size(30, 15)
        Me.Label62.Text = "体積"
        Me.Label61.AutoSize = True
        Me.Label61.Location = New Point(46, 23)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New Size(30, 15)
        Me.Label61.Text = "最小"
        Me.TxtRangeVolMin.Location = New Point(84, 20)
        Me.TxtRangeVolMin.Name = "TxtRangeVolMin"
        Me.TxtRangeVolMin.Size = New Size(70, 19)
        Me.Label63.AutoSize = True
        Me.Label63.Location = New Point(162, 23)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New Size(30, 15)
        Me.Label63.Text = "最大"
        Me.TxtRangeVolMax.Location = New Point(200, 20)
        Me.TxtRangeVolMax.Name = "TxtRangeVolMax"
        Me.TxtRangeVolMax.Size = New Size(70, 19)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New Point(6, 202)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New Size(90, 15)
        Me.Label2.Text = "解析オプション"
        Me.ChkUseAvizo92.AutoSize = True
        Me.ChkUseAvizo92.Location = New Point(6, 222)
        Me.ChkUseAvizo92.Name = "ChkUseAvizo92"
        Me.ChkUseAvizo92.Size = New Size(116, 19)
        Me.ChkUseAvizo92.Text = "Avizo9.2を使用"
        Me.ChkFuta.AutoSize = True
        Me.ChkFuta.Location = New Point(130, 222)
        Me.ChkFuta.Name = "ChkFuta"
        Me.ChkFuta.Size = New Size(108, 19)
        Me.ChkFuta.Text = "端面に蓋をする"
        Me.ChkNonSmoothing.AutoSize = True
        Me.ChkNonSmoothing.Location = New Point(246, 222)
        Me.ChkNonSmoothing.Name = "ChkNonSmoothing"
        Me.ChkNonSmoothing.Size = New Size(132, 19)
        Me.ChkNonSmoothing.Text = "スムージングしない"
        Me.ChkNotGenerateSurf.AutoSize = True
        Me.ChkNotGenerateSurf.Location = New Point(386, 222)
        Me.ChkNotGenerateSurf.Name = "ChkNotGenerateSurf"
        Me.ChkNotGenerateSurf.Size = New Size(120, 19)
        Me.ChkNotGenerateSurf.Text = "表面を生成しない"
        Me.ChkNotDisplayAnalyzeResult.AutoSize = True
        Me.ChkNotDisplayAnalyzeResult.Location = New Point(6, 247)
        Me.ChkNotDisplayAnalyzeResult.Name = "ChkNotDisplayAnalyzeResult"
        Me.ChkNotDisplayAnalyzeResult.Size = New Size(144, 19)
        Me.ChkNotDisplayAnalyzeResult.Text = "解析結果を表示しない"
        Me.ChkOpenAfterAnalyse.AutoSize = True
        Me.ChkOpenAfterAnalyse.Location = New Point(158, 247)
        Me.ChkOpenAfterAnalyse.Name = "ChkOpenAfterAnalyse"
        Me.ChkOpenAfterAnalyse.Size = New Size(132, 19)
        Me.ChkOpenAfterAnalyse.Text = "解析後に結果を開く"
        Me.Analyze3dButton.Location = New Point(298, 245)
        Me.Analyze3dButton.Name = "Analyze3dButton"
        Me.Analyze3dButton.Size = New Size(100, 23)
        Me.Analyze3dButton.Text = "3D解析実行"
        Me.GroupBox14.Controls.Add(Me.Chk3dAverage)
        Me.GroupBox14.Controls.Add(Me.Chk3dStandardDeviation)
        Me.GroupBox14.Controls.Add(Me.Chk3dCount)
        Me.GroupBox14.Controls.Add(Me.Chk3dArea)
        Me.GroupBox14.Controls.Add(Me.Chk3dFeret)
        Me.GroupBox14.Controls.Add(Me.Chk3dEuler)
        Me.GroupBox14.Controls.Add(Me.Chk3dGenus)
        Me.GroupBox14.Controls.Add(Me.CurvatureCheck)
        Me.GroupBox14.Controls.Add(Me.FractaCheck)
        Me.GroupBox14.Controls.Add(Me.Chk3dBranchAnalysis)
        Me.GroupBox14.Controls.Add(Me.Label85)
        Me.GroupBox14.Controls.Add(Me.NudSkelClassNumber)
        Me.GroupBox14.Location = New Point(6, 274)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New Size(396, 97)
        Me.GroupBox14.Text = "出力項目"
        Me.Chk3dAverage.AutoSize = True
        Me.Chk3dAverage.Location = New Point(8, 22)
        Me.Chk3dAverage.Name = "Chk3dAverage"
        Me.Chk3dAverage.Size = New Size(60, 19)
        Me.Chk3dAverage.Text = "平均値"
        Me.Chk3dStandardDeviation.AutoSize = True
        Me.Chk3dStandardDeviation.Location = New Point(76, 22)
        Me.Chk3dStandardDeviation.Name = "Chk3dStandardDeviation"
        Me.Chk3dStandardDeviation.Size = New Size(72, 19)
        Me.Chk3dStandardDeviation.Text = "標準偏差"
        Me.Chk3dCount.AutoSize = True
        Me.Chk3dCount.Location = New Point(156, 22)
        Me.Chk3dCount.Name = "Chk3dCount"
        Me.Chk3dCount.Size = New Size(48, 19)
        Me.Chk3dCount.Text = "個数"
        Me.Chk3dArea.AutoSize = True
        Me.Chk3dArea.Location = New Point(212, 22)
        Me.Chk3dArea.Name = "Chk3dArea"
        Me.Chk3dArea.Size = New Size(96, 19)
        Me.Chk3dArea.Text = "表面積・体積"
        Me.Chk3dFeret.AutoSize = True
        Me.Chk3dFeret.Location = New Point(316, 22)
        Me.Chk3dFeret.Name = "Chk3dFeret"
        Me.Chk3dFeret.Size = New Size(72, 19)
        Me.Chk3dFeret.Text = "フェレ径"
        Me.Chk3dEuler.AutoSize = True
        Me.Chk3dEuler.Location = New Point(8, 47)
        Me.Chk3dEuler.Name = "Chk3dEuler"
        Me.Chk3dEuler.Size = New Size(84, 19)
        Me.Chk3dEuler.Text = "オイラー数"
        Me.Chk3dGenus.AutoSize = True
        Me.Chk3dGenus.Location = New Point(100, 47)
        Me.Chk3dGenus.Name = "Chk3dGenus"
        Me.Chk3dGenus.Size = New Size(48, 19)
        Me.Chk3dGenus.Text = "種数"
        Me.CurvatureCheck.AutoSize = True
        Me.CurvatureCheck.Location = New Point(156, 47)
        Me.CurvatureCheck.Name = "CurvatureCheck"
        Me.CurvatureCheck.Size = New Size(48, 19)
        Me.CurvatureCheck.Text = "曲率"
        Me.FractaCheck.AutoSize = True
        Me.FractaCheck.Location = New Point(212, 47)
        Me.FractaCheck.Name = "FractaCheck"
        Me.FractaCheck.Size = New Size(108, 19)
        Me.FractaCheck.Text = "フラクタル次元"
        Me.Chk3dBranchAnalysis.AutoSize = True
        Me.Chk3dBranchAnalysis.Location = New Point(8, 72)
        Me.Chk3dBranchAnalysis.Name = "Chk3dBranchAnalysis"
        Me.Chk3dBranchAnalysis.Size = New Size(84, 19)
        Me.Chk3dBranchAnalysis.Text = "分岐点解析"
        Me.Label85.AutoSize = True
        Me.Label85.Location = New Point(100, 73)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New Size(114, 15)
        Me.Label85.Text = "スケルトンのクラス"
        Me.NudSkelClassNumber.Location = New Point(222, 70)
        Me.NudSkelClassNumber.Minimum = 1
        Me.NudSkelClassNumber.Maximum = 6
        Me.NudSkelClassNumber.Name = "NudSkelClassNumber"
        Me.NudSkelClassNumber.Size = New Size(50, 19)
        Me.GroupBox8.Controls.Add(Me.Label82)
        Me.GroupBox8.Controls.Add(Me.TxtSpatialGraphFilepath)
        Me.GroupBox8.Controls.Add(Me.BtnBranchAmiraMeshDialog)
        Me.GroupBox8.Controls.Add(Me.Label80)
        Me.GroupBox8.Controls.Add(Me.TxtMergeDist)
        Me.GroupBox8.Location = New Point(6, 377)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New Size(545, 76)
        Me.GroupBox8.Text = "分岐点結合"
        Me.Label82.AutoSize = True
        Me.Label82.Location = New Point(8, 23)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New Size(138, 15)
        Me.Label82.Text = "SpatialGraphファイル"
        Me.TxtSpatialGraphFilepath.Location = New Point(154, 20)
        Me.TxtSpatialGraphFilepath.Name = "TxtSpatialGraphFilepath"
        Me.TxtSpatialGraphFilepath.Size = New Size(300, 19)
        Me.BtnBranchAmiraMeshDialog.Location = New Point(462, 20)
        Me.BtnBranchAmiraMeshDialog.Name = "BtnBranchAmiraMeshDialog"
        Me.BtnBranchAmiraMeshDialog.Size = New Size(75, 23)
        Me.BtnBranchAmiraMeshDialog.Text = "参照"
        Me.Label80.AutoSize = True
        Me.Label80.Location = New Point(8, 52)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New Size(90, 15)
        Me.Label80.Text = "分岐点結合距離"
        Me.TxtMergeDist.Location = New Point(106, 49)
        Me.TxtMergeDist.Name = "TxtMergeDist"
        Me.TxtMergeDist.Size = New Size(60, 19)
        Me.GroupBox10.Controls.Add(Me.LblBranchPoints)
        Me.GroupBox10.Controls.Add(Me.BtnAmalyzeBranch)
        Me.GroupBox10.Location = New Point(559, 377)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New Size(216, 128)
        Me.GroupBox10.Text = "分岐点解析"
        Me.LblBranchPoints.AutoSize = True
        Me.LblBranchPoints.Location = New Point(8, 52)
        Me.LblBranchPoints.Name = "LblBranchPoints"
        Me.LblBranchPoints.Size = New Size(200, 15)
        Me.LblBranchPoints.Text = "分岐　　：　"
        Me.BtnAmalyzeBranch.Location = New Point(8, 20)
        Me.BtnAmalyzeBranch.Name = "BtnAmalyzeBranch"
        Me.BtnAmalyzeBranch.Size = New Size(110, 23)
        Me.BtnAmalyzeBranch.Text = "分岐点解析実行"
        Me.ImageClassificationTab.Controls.Add(Me.LblAdress)
        Me.ImageClassificationTab.Controls.Add(Me.TxtUri)
        Me.ImageClassificationTab.Controls.Add(Me.BtnDigits)
        Me.ImageClassificationTab.Controls.Add(Me.BtnDigitsOnBrowser)
        Me.ImageClassificationTab.Controls.Add(Me.WebBrowser1)
        Me.ImageClassificationTab.Name = "ImageClassificationTab"
        Me.ImageClassificationTab.Text = "画像分類(DIGITS)"
        Me.LblAdress.AutoSize = True
        Me.LblAdress.Location = New Point(6, 9)
        Me.LblAdress.Name = "LblAdress"
        Me.LblAdress.Size = New Size(27, 15)
        Me.LblAdress.Text = "URL"
        Me.TxtUri.Location = New Point(41, 6)
        Me.TxtUri.Name = "TxtUri"
        Me.TxtUri.Size = New Size(480, 19)
        Me.BtnDigits.Location = New Point(529, 6)
        Me.BtnDigits.Name = "BtnDigits"
        Me.BtnDigits.Size = New Size(90, 23)
        Me.BtnDigits.Text = "DIGITS表示"
        Me.BtnDigitsOnBrowser.Location = New Point(627, 6)
        Me.BtnDigitsOnBrowser.Name = "BtnDigitsOnBrowser"
        Me.BtnDigitsOnBrowser.Size = New Size(110, 23)
        Me.BtnDigitsOnBrowser.Text = "ブラウザで開く"
        Me.WebBrowser1.Location = New Point(6, 35)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New Size(840, 680)
        Me.TabFeatureEstimation.Controls.Add(Me.CpRadioButton)
        Me.TabFeatureEstimation.Controls.Add(Me.CpModelRadioButton)
        Me.TabFeatureEstimation.Controls.Add(Me.CpGroupBox)
        Me.TabFeatureEstimation.Controls.Add(Me.CpModelGroupBox)
        Me.TabFeatureEstimation.Controls.Add(Me.ExecutionButton)
        Me.TabFeatureEstimation.Controls.Add(Me.AutoOpenResultFileCheckBox)
        Me.TabFeatureEstimation.Controls.Add(Me.ResultOutPutButton)
        Me.TabFeatureEstimation.Controls.Add(Me.DefaultSettingButton)
        Me.TabFeatureEstimation.Controls.Add(Me.Label64)
        Me.TabFeatureEstimation.Controls.Add(Me.ResultOutputTextBox)
        Me.TabFeatureEstimation.Controls.Add(Me.Label26)
        Me.TabFeatureEstimation.Controls.Add(Me.TxtExcelExe)
        Me.TabFeatureEstimation.Controls.Add(Me.BtnExcelDialog)
        Me.TabFeatureEstimation.Controls.Add(Me.BtnExecExcel)
        Me.TabFeatureEstimation.Controls.Add(Me.Label27)
        Me.TabFeatureEstimation.Controls.Add(Me.TxtExcelData)
        Me.TabFeatureEstimation.Controls.Add(Me.BtnExcelDatalDialog)
        Me.TabFeatureEstimation.Name = "TabFeatureEstimation"
        Me.TabFeatureEstimation.Text = "特性推定"
        Me.CpRadioButton.AutoSize = True
        Me.CpRadioButton.Location = New Point(6, 8)
        Me.CpRadioButton.Name = "CpRadioButton"
        Me.CpRadioButton.Size = New Size(72, 19)
        Me.CpRadioButton.Text = "特性推定"
        Me.CpModelRadioButton.AutoSize = True
        Me.CpModelRadioButton.Location = New Point(86, 8)
        Me.CpModelRadioButton.Name = "CpModelRadioButton"
        Me.CpModelRadioButton.Size = New Size(108, 19)
        Me.CpModelRadioButton.Text = "推定モデル作成"
        Me.CpGroupBox.Controls.Add(Me.PredictionModelLabel)
        Me.CpGroupBox.Controls.Add(Me.PredictionModelFilePathTextBox)
        Me.CpGroupBox.Controls.Add(Me.PredictionModelFileSelectButton)
        Me.CpGroupBox.Controls.Add(Me.OrganizationDataLabel)
        Me.CpGroupBox.Controls.Add(Me.OrganizationDataFilePathTextBox)
        Me.CpGroupBox.Controls.Add(Me.OrganizationDataFileSelectButton)
        Me.CpGroupBox.Location = New Point(6, 31)
        Me.CpGroupBox.Name = "CpGroupBox"
        Me.CpGroupBox.Size = New Size(637, 80)
        Me.CpGroupBox.Text = "特性推定"
        Me.PredictionModelLabel.AutoSize = True
        Me.PredictionModelLabel.Location = New Point(8, 23)
        Me.PredictionModelLabel.Name = "PredictionModelLabel"
        Me.PredictionModelLabel.Size = New Size(110, 15)
        Me.PredictionModelLabel.Text = "推定モデル"
        Me.PredictionModelFilePathTextBox.Location = New Point(126, 20)
        Me.PredictionModelFilePathTextBox.Name = "PredictionModelFilePathTextBox"
        Me.PredictionModelFilePathTextBox.Size = New Size(420, 19)
        Me.PredictionModelFileSelectButton.Location = New Point(554, 20)
        Me.PredictionModelFileSelectButton.Name = "PredictionModelFileSelectButton"
        Me.PredictionModelFileSelectButton.Size = New Size(75, 23)
        Me.PredictionModelFileSelectButton.Text = "参照"
        Me.OrganizationDataLabel.AutoSize = True
        Me.OrganizationDataLabel.Location = New Point(8, 52)
        Me.OrganizationDataLabel.Name = "OrganizationDataLabel"
        Me.OrganizationDataLabel.Size = New Size(110, 15)
        Me.OrganizationDataLabel.Text = "組織データ"
        Me.OrganizationDataFilePathTextBox.Location = New Point(126, 49)
        Me.OrganizationDataFilePathTextBox.Name = "OrganizationDataFilePathTextBox"
        Me.OrganizationDataFilePathTextBox.Size = New Size(420, 19)
        Me.OrganizationDataFileSelectButton.Location = New Point(554, 49)
        Me.OrganizationDataFileSelectButton.Name = "OrganizationDataFileSelectButton"
        Me.OrganizationDataFileSelectButton.Size = New Size(75, 23)
        Me.OrganizationDataFileSelectButton.Text = "参照"
        Me.CpModelGroupBox.Controls.Add(Me.OrganizationCharacteristicsDataFilePathLabel)
        Me.CpModelGroupBox.Controls.Add(Me.OrganizationCharacteristicsDataFilePathTextBox)
        Me.CpModelGroupBox.Controls.Add(Me.OrganizationCharacteristicsDataFileSelectButton)
        Me.CpModelGroupBox.Controls.Add(Me.PredictionModelNameLabel)
        Me.CpModelGroupBox.Controls.Add(Me.PredictionModelNameTextBox)
        Me.CpModelGroupBox.Controls.Add(Me.NumberOfTargetVariablesLabel)
        Me.CpModelGroupBox.Controls.Add(Me.NumberOfTargetVariablesComboBox)
        Me.CpModelGroupBox.Controls.Add(Me.LearningConditionGroupBox)
        Me.CpModelGroupBox.Location = New Point(6, 117)
        Me.CpModelGroupBox.Name = "CpModelGroupBox"
        Me.CpModelGroupBox.Size = New Size(676, 236)
        Me.CpModelGroupBox.Text = "推定モデル作成"
        Me.OrganizationCharacteristicsDataFilePathLabel.AutoSize = True
        Me.OrganizationCharacteristicsDataFilePathLabel.Location = New Point(8, 23)
        Me.OrganizationCharacteristicsDataFilePathLabel.Name = "OrganizationCharacteristicsDataFilePathLabel"
        Me.OrganizationCharacteristicsDataFilePathLabel.Size = New Size(110, 15)
        Me.OrganizationCharacteristicsDataFilePathLabel.Text = "組織特性データ"
        Me.OrganizationCharacteristicsDataFilePathTextBox.Location = New Point(126, 20)
        Me.OrganizationCharacteristicsDataFilePathTextBox.Name = "OrganizationCharacteristicsDataFilePathTextBox"
        Me.OrganizationCharacteristicsDataFilePathTextBox.Size = New Size(420, 19)
        Me.OrganizationCharacteristicsDataFileSelectButton.Location = New Point(554, 20)
        Me.OrganizationCharacteristicsDataFileSelectButton.Name = "OrganizationCharacteristicsDataFileSelectButton"
        Me.OrganizationCharacteristicsDataFileSelectButton.Size = New Size(75, 23)
        Me.OrganizationCharacteristicsDataFileSelectButton.Text = "参照"
        Me.PredictionModelNameLabel.AutoSize = True
        Me.PredictionModelNameLabel.Location = New Point(8, 52)
        Me.PredictionModelNameLabel.Name = "PredictionModelNameLabel"
        Me.PredictionModelNameLabel.Size = New Size(110, 15)
        Me.PredictionModelNameLabel.Text = "推定モデル名"
        Me.PredictionModelNameTextBox.Location = New Point(126, 49)
        Me.PredictionModelNameTextBox.Name = "PredictionModelNameTextBox"
        Me.PredictionModelNameTextBox.Size = New Size(200, 19)
        Me.NumberOfTargetVariablesLabel.AutoSize = True
        Me.NumberOfTargetVariablesLabel.Location = New Point(334, 52)
        Me.NumberOfTargetVariablesLabel.Name = "NumberOfTargetVariablesLabel"
        Me.NumberOfTargetVariablesLabel.Size = New Size(42, 15)
        Me.NumberOfTargetVariablesLabel.Text = "出力数"
        Me.NumberOfTargetVariablesComboBox.Items.AddRange(New Object() {"1", "2"})
        Me.NumberOfTargetVariablesComboBox.Location = New Point(384, 49)
        Me.NumberOfTargetVariablesComboBox.Name = "NumberOfTargetVariablesComboBox"
        Me.NumberOfTargetVariablesComboBox.Size = New Size(60, 20)
        Me.LearningConditionGroupBox.Controls.Add(Me.NoiseLabel)
        Me.LearningConditionGroupBox.Controls.Add(Me.NoiseComboBox)
        Me.LearningConditionGroupBox.Controls.Add(Me.DataTransformationLabel)
        Me.LearningConditionGroupBox.Controls.Add(Me.DataTransformationComboBox)
        Me.LearningConditionGroupBox.Controls.Add(Me.OutlierDetectionOFFCheckBox)
        Me.LearningConditionGroupBox.Controls.Add(Me.VariableSelectionLabel)
        Me.LearningConditionGroupBox.Controls.Add(Me.VariableSelectionComboBox)
        Me.LearningConditionGroupBox.Controls.Add(Me.NetworkSearchLabel)
        Me.LearningConditionGroupBox.Controls.Add(Me.NetworkSearchComboBox)
        Me.LearningConditionGroupBox.Controls.Add(Me.NetworkGroupBox)
        Me.LearningConditionGroupBox.Controls.Add(Me.GroupBox7)
        Me.LearningConditionGroupBox.Location = New Point(8, 75)
        Me.LearningConditionGroupBox.Name = "LearningConditionGroupBox"
        Me.LearningConditionGroupBox.Size = New Size(660, 153)
        Me.LearningConditionGroupBox.Text = "学習条件"
        Me.NoiseLabel.AutoSize = True
        Me.NoiseLabel.Location = New Point(8, 23)
        Me.NoiseLabel.Name = "NoiseLabel"
        Me.NoiseLabel.Size = New Size(100, 15)
        Me.NoiseLabel.Text = "雑音"
        Me.NoiseComboBox.DataSource = New String() {"moderate", "none", "high"}
        Me.NoiseComboBox.Location = New Point(116, 20)
        Me.NoiseComboBox.Name = "NoiseComboBox"
        Me.NoiseComboBox.Size = New Size(130, 20)
        Me.DataTransformationLabel.AutoSize = True
        Me.DataTransformationLabel.Location = New Point(254, 23)
        Me.DataTransformationLabel.Name = "DataTransformationLabel"
        Me.DataTransformationLabel.Size = New Size(100, 15)
        Me.DataTransformationLabel.Text = "データ変換"
        Me.DataTransformationComboBox.DataSource = New String() {"moderate", "none", "comprehensive"}
        Me.DataTransformationComboBox.Location = New Point(362, 20)
        Me.DataTransformationComboBox.Name = "DataTransformationComboBox"
        Me.DataTransformationComboBox.Size = New Size(130, 20)
        Me.OutlierDetectionOFFCheckBox.AutoSize = True
        Me.OutlierDetectionOFFCheckBox.Location = New Point(500, 22)
        Me.OutlierDetectionOFFCheckBox.Name = "OutlierDetectionOFFCheckBox"
        Me.OutlierDetectionOFFCheckBox.Size = New Size(132, 19)
        Me.OutlierDetectionOFFCheckBox.Text = "外れ値を検出しない"
        Me.VariableSelectionLabel.AutoSize = True
        Me.VariableSelectionLabel.Location = New Point(8, 49)
        Me.VariableSelectionLabel.Name = "VariableSelectionLabel"
        Me.VariableSelectionLabel.Size = New Size(100, 15)
        Me.VariableSelectionLabel.Text = "変数選択"
        Me.VariableSelectionComboBox.DataSource = New String() {"comprehensive", "none", "moderate"}
        Me.VariableSelectionComboBox.Location = New Point(116, 46)
        Me.VariableSelectionComboBox.Name = "VariableSelectionComboBox"
        Me.VariableSelectionComboBox.Size = New Size(130, 20)
        Me.NetworkSearchLabel.AutoSize = True
        Me.NetworkSearchLabel.Location = New Point(254, 49)
        Me.NetworkSearchLabel.Name = "NetworkSearchLabel"
        Me.NetworkSearchLabel.Size = New Size(100, 15)
        Me.NetworkSearchLabel.Text = "ネットワーク探索"
        Me.NetworkSearchComboBox.DataSource = New String() {"comprehensive", "quick", "moderate"}
        Me.NetworkSearchComboBox.Location = New Point(362, 46)
        Me.NetworkSearchComboBox.Name = "NetworkSearchComboBox"
        Me.NetworkSearchComboBox.Size = New Size(130, 20)
        Me.NetworkGroupBox.Controls.Add(Me.MaximumHiddenNodesLabel)
        Me.NetworkGroupBox.Controls.Add(Me.MaximumHiddenNodesTextBox)
        Me.NetworkGroupBox.Controls.Add(Me.OutputLayerTransferFunctionLabel)
        Me.NetworkGroupBox.Controls.Add(Me.OutputLayerTransferFunctionComboBox)
        Me.NetworkGroupBox.Location = New Point(8, 72)
        Me.NetworkGroupBox.Name = "NetworkGroupBox"
        Me.NetworkGroupBox.Size = New Size(284, 73)
        Me.NetworkGroupBox.Text = "ネットワーク"
        Me.MaximumHiddenNodesLabel.AutoSize = True
        Me.MaximumHiddenNodesLabel.Location = New Point(8, 23)
        Me.MaximumHiddenNodesLabel.Name = "MaximumHiddenNodesLabel"
        Me.MaximumHiddenNodesLabel.Size = New Size(160, 15)
        Me.MaximumHiddenNodesLabel.Text = "隠れ層構造-最大ノード数"
        Me.MaximumHiddenNodesTextBox.Location = New Point(176, 20)
        Me.MaximumHiddenNodesTextBox.Name = "MaximumHiddenNodesTextBox"
        Me.MaximumHiddenNodesTextBox.Size = New Size(60, 19)
        Me.OutputLayerTransferFunctionLabel.AutoSize = True
        Me.OutputLayerTransferFunctionLabel.Location = New Point(8, 48)
        Me.OutputLayerTransferFunctionLabel.Name = "OutputLayerTransferFunctionLabel"
        Me.OutputLayerTransferFunctionLabel.Size = New Size(160, 15)
        Me.OutputLayerTransferFunctionLabel.Text = "出力層の伝達関数"
        Me.OutputLayerTransferFunctionComboBox.DataSource = New String() {"Sigmoid", "Tanh", "Linear"}
        Me.OutputLayerTransferFunctionComboBox.Location = New Point(176, 45)
        Me.OutputLayerTransferFunctionComboBox.Name = "OutputLayerTransferFunctionComboBox"
        Me.OutputLayerTransferFunctionComboBox.Size = New Size(100, 20)
        Me.GroupBox7.Controls.Add(Me.KalmanNoiseLabel)
        Me.GroupBox7.Controls.Add(Me.HiddenLayerLabel)
        Me.GroupBox7.Controls.Add(Me.HiddenNoiseTextBox)
        Me.GroupBox7.Controls.Add(Me.OutputLayerLabel)
        Me.GroupBox7.Controls.Add(Me.OutputNoiseTextBox)
        Me.GroupBox7.Controls.Add(Me.WeightDecayLabel)
        Me.GroupBox7.Controls.Add(Me.HiddenWeightDecayTextBox)
        Me.GroupBox7.Controls.Add(Me.OutputWeightDecayTextBox)
        Me.GroupBox7.Location = New Point(300, 72)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New Size(352, 72)
        Me.GroupBox7.Text = "重み減衰率・雑音(カルマン)"
        Me.KalmanNoiseLabel.AutoSize = True
        Me.KalmanNoiseLabel.Location = New Point(8, 23)
        Me.KalmanNoiseLabel.Name = "KalmanNoiseLabel"
        Me.KalmanNoiseLabel.Size = New Size(100, 15)
        Me.KalmanNoiseLabel.Text = "雑音(カルマン)"
        Me.HiddenLayerLabel.AutoSize = True
        Me.HiddenLayerLabel.Location = New Point(116, 23)
        Me.HiddenLayerLabel.Name = "HiddenLayerLabel"
        Me.HiddenLayerLabel.Size = New Size(42, 15)
        Me.HiddenLayerLabel.Text = "隠れ層"
        Me.HiddenNoiseTextBox.Location = New Point(166, 20)
        Me.HiddenNoiseTextBox.Name = "HiddenNoiseTextBox"
        Me.HiddenNoiseTextBox.Size = New Size(60, 19)
        Me.OutputLayerLabel.AutoSize = True
        Me.OutputLayerLabel.Location = New Point(234, 23)
        Me.OutputLayerLabel.Name = "OutputLayerLabel"
        Me.OutputLayerLabel.Size = New Size(42, 15)
        Me.OutputLayerLabel.Text = "出力層"
        Me.OutputNoiseTextBox.Location = New Point(284, 20)
        Me.OutputNoiseTextBox.Name = "OutputNoiseTextBox"
        Me.OutputNoiseTextBox.Size = New Size(60, 19)
        Me.WeightDecayLabel.AutoSize = True
        Me.WeightDecayLabel.Location = New Point(8, 48)
        Me.WeightDecayLabel.Name = "WeightDecayLabel"
        Me.WeightDecayLabel.Size = New Size(100, 15)
        Me.WeightDecayLabel.Text = "重み減衰率"
        Me.HiddenWeightDecayTextBox.Location = New Point(116, 45)
        Me.HiddenWeightDecayTextBox.Name = "HiddenWeightDecayTextBox"
        Me.HiddenWeightDecayTextBox.Size = New Size(60, 19)
        Me.OutputWeightDecayTextBox.Location = New Point(184, 45)
        Me.OutputWeightDecayTextBox.Name = "OutputWeightDecayTextBox"
        Me.OutputWeightDecayTextBox.Size = New Size(60, 19)
        Me.ExecutionButton.Location = New Point(6, 359)
        Me.ExecutionButton.Name = "ExecutionButton"
        Me.ExecutionButton.Size = New Size(75, 23)
        Me.ExecutionButton.Text = "実行"
        Me.AutoOpenResultFileCheckBox.AutoSize = True
        Me.AutoOpenResultFileCheckBox.Location = New Point(89, 361)
        Me.AutoOpenResultFileCheckBox.Name = "AutoOpenResultFileCheckBox"
        Me.AutoOpenResultFileCheckBox.Size = New Size(168, 19)
        Me.AutoOpenResultFileCheckBox.Text = "結果ファイルを自動で開く"
        Me.ResultOutPutButton.Location = New Point(265, 359)
        Me.ResultOutPutButton.Name = "ResultOutPutButton"
        Me.ResultOutPutButton.Size = New Size(80, 23)
        Me.ResultOutPutButton.Text = "結果を開く"
        Me.DefaultSettingButton.Location = New Point(353, 359)
        Me.DefaultSettingButton.Name = "DefaultSettingButton"
        Me.DefaultSettingButton.Size = New Size(92, 23)
        Me.DefaultSettingButton.Text = "初期値に戻す"
        Me.Label64.AutoSize = True
        Me.Label64.Location = New Point(6, 391)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New Size(54, 15)
        Me.Label64.Text = "実行結果"
        Me.ResultOutputTextBox.Location = New Point(6, 409)
        Me.ResultOutputTextBox.Multiline = True
        Me.ResultOutputTextBox.ScrollBars = ScrollBars.Vertical
        Me.ResultOutputTextBox.Name = "ResultOutputTextBox"
        Me.ResultOutputTextBox.Size = New Size(820, 90)
        Me.Label26.AutoSize = True
        Me.Label26.Location = New Point(6, 508)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New Size(90, 15)
        Me.Label26.Text = "Excel"
        Me.TxtExcelExe.Location = New Point(104, 505)
        Me.TxtExcelExe.Name = "TxtExcelExe"
        Me.TxtExcelExe.Size = New Size(420, 19)
        Me.BtnExcelDialog.Location = New Point(532, 505)
        Me.BtnExcelDialog.Name = "BtnExcelDialog"
        Me.BtnExcelDialog.Size = New Size(75, 23)
        Me.BtnExcelDialog.Text = "参照"
        Me.BtnExecExcel.Location = New Point(615, 505)
        Me.BtnExecExcel.Name = "BtnExecExcel"
        Me.BtnExecExcel.Size = New Size(79, 23)
        Me.BtnExecExcel.Text = "Excel起動"
        Me.Label27.AutoSize = True
        Me.Label27.Location = New Point(6, 537)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New Size(90, 15)
        Me.Label27.Text = "Excelデータ"
        Me.TxtExcelData.Location = New Point(104, 534)
        Me.TxtExcelData.Name = "TxtExcelData"
        Me.TxtExcelData.Size = New Size(420, 19)
        Me.BtnExcelDatalDialog.Location = New Point(532, 534)
        Me.BtnExcelDatalDialog.Name = "BtnExcelDatalDialog"
        Me.BtnExcelDatalDialog.Size = New Size(75, 23)
        Me.BtnExcelDatalDialog.Text = "参照"
        Me.TabInverseAnalysis.Controls.Add(Me.ModelSelectionBox)
        Me.TabInverseAnalysis.Controls.Add(Me.GAParameterGroupBox)
        Me.TabInverseAnalysis.Controls.Add(Me.SettingTargetBox)
        Me.TabInverseAnalysis.Controls.Add(Me.MultiFitnessEvaluationModeGroupBox)
        Me.TabInverseAnalysis.Controls.Add(Me.SettingVariableGroupBox)
        Me.TabInverseAnalysis.Controls.Add(Me.SearchResultLogGroupBox)
        Me.TabInverseAnalysis.Controls.Add(Me.CharacteristicCurveChart)
        Me.TabInverseAnalysis.Controls.Add(Me.GaSearchStartButton)
        Me.TabInverseAnalysis.Controls.Add(Me.GaSearchEndButton)
        Me.TabInverseAnalysis.Controls.Add(Me.GasAutoOpenResultFileCheckBox)
        Me.TabInverseAnalysis.Controls.Add(Me.ResultFileOutputButton)
        Me.TabInverseAnalysis.Controls.Add(Me.Label48)
        Me.TabInverseAnalysis.Controls.Add(Me.TxtInverseAnalysisExe)
        Me.TabInverseAnalysis.Controls.Add(Me.BtnInverseAnalysisDialog)
        Me.TabInverseAnalysis.Controls.Add(Me.BtnInverseAnalysis)
        Me.TabInverseAnalysis.Name = "TabInverseAnalysis"
        Me.TabInverseAnalysis.Text = "逆解析"
        Me.ModelSelectionBox.Controls.Add(Me.PredictModelFilePathTextBox)
        Me.ModelSelectionBox.Controls.Add(Me.PredictModelFileSelectionButton)
        Me.ModelSelectionBox.Location = New Point(6, 6)
        Me.ModelSelectionBox.Name = "ModelSelectionBox"
        Me.ModelSelectionBox.Size = New Size(479, 51)
        Me.ModelSelectionBox.Text = "PREDICTモデルファイル"
        Me.PredictModelFilePathTextBox.Location = New Point(8, 20)
        Me.PredictModelFilePathTextBox.Name = "PredictModelFilePathTextBox"
        Me.PredictModelFilePathTextBox.Size = New Size(380, 19)
        Me.PredictModelFileSelectionButton.Location = New Point(396, 20)
        Me.PredictModelFileSelectionButton.Name = "PredictModelFileSelectionButton"
        Me.PredictModelFileSelectionButton.Size = New Size(75, 23)
        Me.PredictModelFileSelectionButton.Text = "参照"
        Me.GAParameterGroupBox.Controls.Add(Me.PopulationSizeLabel)
        Me.GAParameterGroupBox.Controls.Add(Me.PopulationSizeTextBox)
        Me.GAParameterGroupBox.Controls.Add(Me.MaxGenerationNumberLabel)
        Me.GAParameterGroupBox.Controls.Add(Me.MaxGenerationTextBox)
        Me.GAParameterGroupBox.Controls.Add(Me.CrossoverRateLabel)
        Me.GAParameterGroupBox.Controls.Add(Me.CrossOverRateTextBox)
        Me.GAParameterGroupBox.Controls.Add(Me.MutationRateLabel)
        Me.GAParameterGroupBox.Controls.Add(Me.MutationRateTextBox)
        Me.GAParameterGroupBox.Location = New Point(493, 6)
        Me.GAParameterGroupBox.Name = "GAParameterGroupBox"
        Me.GAParameterGroupBox.Size = New Size(310, 72)
        Me.GAParameterGroupBox.Text = "GAパラメータ"
        Me.PopulationSizeLabel.AutoSize = True
        Me.PopulationSizeLabel.Location = New Point(8, 23)
        Me.PopulationSizeLabel.Name = "PopulationSizeLabel"
        Me.PopulationSizeLabel.Size = New Size(80, 15)
        Me.PopulationSizeLabel.Text = "母集団サイズ"
        Me.PopulationSizeTextBox.Location = New Point(96, 20)
        Me.PopulationSizeTextBox.Name = "PopulationSizeTextBox"
        Me.PopulationSizeTextBox.Size = New Size(55, 19)
        Me.MaxGenerationNumberLabel.AutoSize = True
        Me.MaxGenerationNumberLabel.Location = New Point(159, 23)
        Me.MaxGenerationNumberLabel.Name = "MaxGenerationNumberLabel"
        Me.MaxGenerationNumberLabel.Size = New Size(80, 15)
        Me.MaxGenerationNumberLabel.Text = "最大世代数"
        Me.MaxGenerationTextBox.Location = New Point(247, 20)
        Me.MaxGenerationTextBox.Name = "MaxGenerationTextBox"
        Me.MaxGenerationTextBox.Size = New Size(55, 19)
        Me.CrossoverRateLabel.AutoSize = True
        Me.CrossoverRateLabel.Location = New Point(8, 48)
        Me.CrossoverRateLabel.Name = "CrossoverRateLabel"
        Me.CrossoverRateLabel.Size = New Size(80, 15)
        Me.CrossoverRateLabel.Text = "交叉率"
        Me.CrossOverRateTextBox.Location = New Point(96, 45)
        Me.CrossOverRateTextBox.Name = "CrossOverRateTextBox"
        Me.CrossOverRateTextBox.Size = New Size(55, 19)
        Me.MutationRateLabel.AutoSize = True
        Me.MutationRateLabel.Location = New Point(159, 48)
        Me.MutationRateLabel.Name = "MutationRateLabel"
        Me.MutationRateLabel.Size = New Size(80, 15)
        Me.MutationRateLabel.Text = "突然変異率"
        Me.MutationRateTextBox.Location = New Point(247, 45)
        Me.MutationRateTextBox.Name = "MutationRateTextBox"
        Me.MutationRateTextBox.Size = New Size(55, 19)
        Me.SettingTargetBox.Controls.Add(Me.ValueRadioButton)
        Me.SettingTargetBox.Controls.Add(Me.CurveRadioButton)
        Me.SettingTargetBox.Controls.Add(Me.TargetDataFilePathTextBox)
        Me.SettingTargetBox.Controls.Add(Me.TargetDataFileSelectionButton)
        Me.SettingTargetBox.Controls.Add(Me.SettingTargetValueGroupBox)
        Me.SettingTargetBox.Location = New Point(6, 84)
        Me.SettingTargetBox.Name = "SettingTargetBox"
        Me.SettingTargetBox.Size = New Size(422, 154)
        Me.SettingTargetBox.Text = "目標値の設定"
        Me.ValueRadioButton.AutoSize = True
        Me.ValueRadioButton.Location = New Point(8, 22)
        Me.ValueRadioButton.Name = "ValueRadioButton"
        Me.ValueRadioButton.Size = New Size(60, 19)
        Me.ValueRadioButton.Text = "特性値"
        Me.CurveRadioButton.AutoSize = True
        Me.CurveRadioButton.Location = New Point(76, 22)
        Me.CurveRadioButton.Name = "CurveRadioButton"
        Me.CurveRadioButton.Size = New Size(72, 19)
        Me.CurveRadioButton.Text = "特性曲線"
        Me.TargetDataFilePathTextBox.Location = New Point(8, 45)
        Me.TargetDataFilePathTextBox.Name = "TargetDataFilePathTextBox"
        Me.TargetDataFilePathTextBox.Size = New Size(300, 19)
        Me.TargetDataFileSelectionButton.Location = New Point(316, 45)
        Me.TargetDataFileSelectionButton.Name = "TargetDataFileSelectionButton"
        Me.TargetDataFileSelectionButton.Size = New Size(75, 23)
        Me.TargetDataFileSelectionButton.Text = "参照"
        Me.SettingTargetValueGroupBox.Controls.Add(Me.ValueRadioButtonValue)
        Me.SettingTargetValueGroupBox.Controls.Add(Me.ValueRadioButtonMaxValue)
        Me.SettingTargetValueGroupBox.Controls.Add(Me.ValueRadioButtonMinValue)
        Me.SettingTargetValueGroupBox.Controls.Add(Me.Label68)
        Me.SettingTargetValueGroupBox.Controls.Add(Me.CharacteristicValue1TextBox)
        Me.SettingTargetValueGroupBox.Controls.Add(Me.Label70)
        Me.SettingTargetValueGroupBox.Controls.Add(Me.Label69)
        Me.SettingTargetValueGroupBox.Controls.Add(Me.CharacteristicValue2TextBox)
        Me.SettingTargetValueGroupBox.Controls.Add(Me.Label71)
        Me.SettingTargetValueGroupBox.Location = New Point(8, 74)
        Me.SettingTargetValueGroupBox.Name = "SettingTargetValueGroupBox"
        Me.SettingTargetValueGroupBox.Size = New Size(406, 72)
        Me.SettingTargetValueGroupBox.Text = "特性値"
        Me.ValueRadioButtonValue.AutoSize = True
        Me.ValueRadioButtonValue.Location = New Point(8, 22)
        Me.ValueRadioButtonValue.Name = "ValueRadioButtonValue"
        Me.ValueRadioButtonValue.Size = New Size(60, 19)
        Me.ValueRadioButtonValue.Text = "目標値"
        Me.ValueRadioButtonMaxValue.AutoSize = True
        Me.ValueRadioButtonMaxValue.Location = New Point(76, 22)
        Me.ValueRadioButtonMaxValue.Name = "ValueRadioButtonMaxValue"
        Me.ValueRadioButtonMaxValue.Size = New Size(60, 19)
        Me.ValueRadioButtonMaxValue.Text = "最大化"
        Me.ValueRadioButtonMinValue.AutoSize = True
        Me.ValueRadioButtonMinValue.Location = New Point(144, 22)
        Me.ValueRadioButtonMinValue.Name = "ValueRadioButtonMinValue"
        Me.ValueRadioButtonMinValue.Size = New Size(60, 19)
        Me.ValueRadioButtonMinValue.Text = "最小化"
        Me.Label68.AutoSize = True
        Me.Label68.Location = New Point(8, 48)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New Size(49, 15)
        Me.Label68.Text = "特性値1"
        Me.CharacteristicValue1TextBox.Location = New Point(65, 45)
        Me.CharacteristicValue1TextBox.Name = "CharacteristicValue1TextBox"
        Me.CharacteristicValue1TextBox.Size = New Size(70, 19)
        Me.Label70.AutoSize = True
        Me.Label70.Location = New Point(143, 48)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New Size(56, 15)
        Me.Label70.Text = "(実数値)"
        Me.Label69.AutoSize = True
        Me.Label69.Location = New Point(207, 48)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New Size(49, 15)
        Me.Label69.Text = "特性値2"
        Me.CharacteristicValue2TextBox.Location = New Point(264, 45)
        Me.CharacteristicValue2TextBox.Name = "CharacteristicValue2TextBox"
        Me.CharacteristicValue2TextBox.Size = New Size(70, 19)
        Me.Label71.AutoSize = True
        Me.Label71.Location = New Point(342, 48)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New Size(56, 15)
        Me.Label71.Text = "(実数値)"
        Me.MultiFitnessEvaluationModeGroupBox.Controls.Add(Me.Label72)
        Me.MultiFitnessEvaluationModeGroupBox.Controls.Add(Me.Label76)
        Me.MultiFitnessEvaluationModeGroupBox.Controls.Add(Me.NormalizedEvaluationCheckBox)
        Me.MultiFitnessEvaluationModeGroupBox.Controls.Add(Me.Label73)
        Me.MultiFitnessEvaluationModeGroupBox.Controls.Add(Me.MultiFitnessFactor1TextBox)
        Me.MultiFitnessEvaluationModeGroupBox.Controls.Add(Me.Label74)
        Me.MultiFitnessEvaluationModeGroupBox.Controls.Add(Me.MultiFitnessFactor2TextBox)
        Me.MultiFitnessEvaluationModeGroupBox.Controls.Add(Me.Label75)
        Me.MultiFitnessEvaluationModeGroupBox.Controls.Add(Me.MultiFitnessFactor3TextBox)
        Me.MultiFitnessEvaluationModeGroupBox.Location = New Point(436, 84)
        Me.MultiFitnessEvaluationModeGroupBox.Name = "MultiFitnessEvaluationModeGroupBox"
        Me.MultiFitnessEvaluationModeGroupBox.Size = New Size(302, 72)
        Me.MultiFitnessEvaluationModeGroupBox.Text = "多目的適応度評価"
        Me.Label72.AutoSize = True
        Me.Label72.Location = New Point(8, 23)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New Size(90, 15)
        Me.Label72.Text = "適応度評価係数"
        Me.Label76.AutoSize = True
        Me.Label76.Location = New Point(106, 23)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New Size(56, 15)
        Me.Label76.Text = "(実数値)"
        Me.NormalizedEvaluationCheckBox.AutoSize = True
        Me.NormalizedEvaluationCheckBox.Location = New Point(170, 22)
        Me.NormalizedEvaluationCheckBox.Name = "NormalizedEvaluationCheckBox"
        Me.NormalizedEvaluationCheckBox.Size = New Size(108, 19)
        Me.NormalizedEvaluationCheckBox.Text = "正規化して評価"
        Me.Label73.AutoSize = True
        Me.Label73.Location = New Point(8, 48)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New Size(37, 15)
        Me.Label73.Text = "係数1"
        Me.MultiFitnessFactor1TextBox.Location = New Point(53, 45)
        Me.MultiFitnessFactor1TextBox.Name = "MultiFitnessFactor1TextBox"
        Me.MultiFitnessFactor1TextBox.Size = New Size(45, 19)
        Me.Label74.AutoSize = True
        Me.Label74.Location = New Point(106, 48)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New Size(37, 15)
        Me.Label74.Text = "係数2"
        Me.MultiFitnessFactor2TextBox.Location = New Point(151, 45)
        Me.MultiFitnessFactor2TextBox.Name = "MultiFitnessFactor2TextBox"
        Me.MultiFitnessFactor2TextBox.Size = New Size(45, 19)
        Me.Label75.AutoSize = True
        Me.Label75.Location = New Point(204, 48)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New Size(37, 15)
        Me.Label75.Text = "係数3"
        Me.MultiFitnessFactor3TextBox.Location = New Point(249, 45)
        Me.MultiFitnessFactor3TextBox.Name = "MultiFitnessFactor3TextBox"
        Me.MultiFitnessFactor3TextBox.Size = New Size(45, 19)
        Me.SettingVariableGroupBox.Controls.Add(Me.VariableNoLabel)
        Me.SettingVariableGroupBox.Controls.Add(Me.MinimumValueLabel)
        Me.SettingVariableGroupBox.Controls.Add(Me.MaximumValueLabel)
        Me.SettingVariableGroupBox.Controls.Add(Me.DivisionValueLabel)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable1Label)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable1MinimumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable1MaximumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Division1TextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable2Label)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable2MinimumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable2MaximumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Division2TextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable3Label)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable3MinimumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable3MaximumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Division3TextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable4Label)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable4MinimumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable4MaximumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Division4TextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable5Label)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable5MinimumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable5MaximumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Division5TextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable6Label)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable6MinimumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable6MaximumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Division6TextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable7Label)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable7MinimumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable7MaximumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Division7TextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable8Label)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable8MinimumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable8MaximumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Division8TextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable9Label)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable9MinimumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable9MaximumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Division9TextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable10Label)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable10MinimumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Variable10MaximumTextBox)
        Me.SettingVariableGroupBox.Controls.Add(Me.Division10TextBox)
        Me.SettingVariableGroupBox.Location = New Point(6, 244)
        Me.SettingVariableGroupBox.Name = "SettingVariableGroupBox"
        Me.SettingVariableGroupBox.Size = New Size(300, 293)
        Me.SettingVariableGroupBox.Text = "説明変数の設定"
        Me.VariableNoLabel.AutoSize = True
        Me.VariableNoLabel.Location = New Point(8, 23)
        Me.VariableNoLabel.Name = "VariableNoLabel"
        Me.VariableNoLabel.Size = New Size(40, 15)
        Me.VariableNoLabel.Text = "No."
        Me.MinimumValueLabel.AutoSize = True
        Me.MinimumValueLabel.Location = New Point(56, 23)
        Me.MinimumValueLabel.Name = "MinimumValueLabel"
        Me.MinimumValueLabel.Size = New Size(80, 15)
        Me.MinimumValueLabel.Text = "下限値"
        Me.MaximumValueLabel.AutoSize = True
        Me.MaximumValueLabel.Location = New Point(144, 23)
        Me.MaximumValueLabel.Name = "MaximumValueLabel"
        Me.MaximumValueLabel.Size = New Size(80, 15)
        Me.MaximumValueLabel.Text = "上限値"
        Me.DivisionValueLabel.AutoSize = True
        Me.DivisionValueLabel.Location = New Point(232, 23)
        Me.DivisionValueLabel.Name = "DivisionValueLabel"
        Me.DivisionValueLabel.Size = New Size(60, 15)
        Me.DivisionValueLabel.Text = "分割数"
        Me.Variable1Label.AutoSize = True
        Me.Variable1Label.Location = New Point(8, 44)
        Me.Variable1Label.Name = "Variable1Label"
        Me.Variable1Label.Size = New Size(40, 15)
        Me.Variable1Label.Text = "1"
        Me.Variable1MinimumTextBox.Location = New Point(56, 41)
        Me.Variable1MinimumTextBox.Name = "Variable1MinimumTextBox"
        Me.Variable1MinimumTextBox.Size = New Size(80, 19)
        Me.Variable1MaximumTextBox.Location = New Point(144, 41)
        Me.Variable1MaximumTextBox.Name = "Variable1MaximumTextBox"
        Me.Variable1MaximumTextBox.Size = New Size(80, 19)
        Me.Division1TextBox.Location = New Point(232, 41)
        Me.Division1TextBox.Name = "Division1TextBox"
        Me.Division1TextBox.Size = New Size(60, 19)
        Me.Variable2Label.AutoSize = True
        Me.Variable2Label.Location = New Point(8, 69)
        Me.Variable2Label.Name = "Variable2Label"
        Me.Variable2Label.Size = New Size(40, 15)
        Me.Variable2Label.Text = "2"
        Me.Variable2MinimumTextBox.Location = New Point(56, 66)
        Me.Variable2MinimumTextBox.Name = "Variable2MinimumTextBox"
        Me.Variable2MinimumTextBox.Size = New Size(80, 19)
        Me.Variable2MaximumTextBox.Location = New Point(144, 66)
        Me.Variable2MaximumTextBox.Name = "Variable2MaximumTextBox"
        Me.Variable2MaximumTextBox.Size = New Size(80, 19)
        Me.Division2TextBox.Location = New Point(232, 66)
        Me.Division2TextBox.Name = "Division2TextBox"
        Me.Division2TextBox.Size = New Size(60, 19)
        Me.Variable3Label.AutoSize = True
        Me.Variable3Label.Location = New Point(8, 94)
        Me.Variable3Label.Name = "Variable3Label"
        Me.Variable3Label.Size = New Size(40, 15)
        Me.Variable3Label.Text = "3"
        Me.Variable3MinimumTextBox.Location = New Point(56, 91)
        Me.Variable3MinimumTextBox.Name = "Variable3MinimumTextBox"
        Me.Variable3MinimumTextBox.Size = New Size(80, 19)
        Me.Variable3MaximumTextBox.Location = New Point(144, 91)
        Me.Variable3MaximumTextBox.Name = "Variable3MaximumTextBox"
        Me.Variable3MaximumTextBox.Size = New Size(80, 19)
        Me.Division3TextBox.Location = New Point(232, 91)
        Me.Division3TextBox.Name = "Division3TextBox"
        Me.Division3TextBox.Size = New Size(60, 19)
        Me.Variable4Label.AutoSize = True
        Me.Variable4Label.Location = New Point(8, 119)
        Me.Variable4Label.Name = "Variable4Label"
        Me.Variable4Label.Size = New Size(40, 15)
        Me.Variable4Label.Text = "4"
        Me.Variable4MinimumTextBox.Location = New Point(56, 116)
        Me.Variable4MinimumTextBox.Name = "Variable4MinimumTextBox"
        Me.Variable4MinimumTextBox.Size = New Size(80, 19)
        Me.Variable4MaximumTextBox.Location = New Point(144, 116)
        Me.Variable4MaximumTextBox.Name = "Variable4MaximumTextBox"
        Me.Variable4MaximumTextBox.Size = New Size(80, 19)
        Me.Division4TextBox.Location = New Point(232, 116)
        Me.Division4TextBox.Name = "Division4TextBox"
        Me.Division4TextBox.Size = New Size(60, 19)
        Me.Variable5Label.AutoSize = True
        Me.Variable5Label.Location = New Point(8, 144)
        Me.Variable5Label.Name = "Variable5Label"
        Me.Variable5Label.Size = New Size(40, 15)
        Me.Variable5Label.Text = "5"
        Me.Variable5MinimumTextBox.Location = New Point(56, 141)
        Me.Variable5MinimumTextBox.Name = "Variable5MinimumTextBox"
        Me.Variable5MinimumTextBox.Size = New Size(80, 19)
        Me.Variable5MaximumTextBox.Location = New Point(144, 141)
        Me.Variable5MaximumTextBox.Name = "Variable5MaximumTextBox"
        Me.Variable5MaximumTextBox.Size = New Size(80, 19)
        Me.Division5TextBox.Location = New Point(232, 141)
        Me.Division5TextBox.Name = "Division5TextBox"
        Me.Division5TextBox.Size = New Size(60, 19)
        Me.Variable6Label.AutoSize = True
        Me.Variable6Label.Location = New Point(8, 169)
        Me.Variable6Label.Name = "Variable6Label"
        Me.Variable6Label.Size = New Size(40, 15)
        Me.Variable6Label.Text = "6"
        Me.Variable6MinimumTextBox.Location = New Point(56, 166)
        Me.Variable6MinimumTextBox.Name = "Variable6MinimumTextBox"
        Me.Variable6MinimumTextBox.Size = New Size(80, 19)
        Me.Variable6MaximumTextBox.Location = New Point(144, 166)
        Me.Variable6MaximumTextBox.Name = "Variable6MaximumTextBox"
        Me.Variable6MaximumTextBox.Size = New Size(80, 19)
        Me.Division6TextBox.Location = New Point(232, 166)
        Me.Division6TextBox.Name = "Division6TextBox"
        Me.Division6TextBox.Size = New Size(60, 19)
        Me.Variable7Label.AutoSize = True
        Me.Variable7Label.Location = New Point(8, 194)
        Me.Variable7Label.Name = "Variable7Label"
        Me.Variable7Label.Size = New Size(40, 15)
        Me.Variable7Label.Text = "7"
        Me.Variable7MinimumTextBox.Location = New Point(56, 191)
        Me.Variable7MinimumTextBox.Name = "Variable7MinimumTextBox"
        Me.Variable7MinimumTextBox.Size = New Size(80, 19)
        Me.Variable7MaximumTextBox.Location = New Point(144, 191)
        Me.Variable7MaximumTextBox.Name = "Variable7MaximumTextBox"
        Me.Variable7MaximumTextBox.Size = New Size(80, 19)
        Me.Division7TextBox.Location = New Point(232, 191)
        Me.Division7TextBox.Name = "Division7TextBox"
        Me.Division7TextBox.Size = New Size(60, 19)
        Me.Variable8Label.AutoSize = True
        Me.Variable8Label.Location = New Point(8, 219)
        Me.Variable8Label.Name = "Variable8Label"
        Me.Variable8Label.Size = New Size(40, 15)
        Me.Variable8Label.Text = "8"
        Me.Variable8MinimumTextBox.Location = New Point(56, 216)
        Me.Variable8MinimumTextBox.Name = "Variable8MinimumTextBox"
        Me.Variable8MinimumTextBox.Size = New Size(80, 19)
        Me.Variable8MaximumTextBox.Location = New Point(144, 216)
        Me.Variable8MaximumTextBox.Name = "Variable8MaximumTextBox"
        Me.Variable8MaximumTextBox.Size = New Size(80, 19)
        Me.Division8TextBox.Location = New Point(232, 216)
        Me.Division8TextBox.Name = "Division8TextBox"
        Me.Division8TextBox.Size = New Size(60, 19)
        Me.Variable9Label.AutoSize = True
        Me.Variable9Label.Location = New Point(8, 244)
        Me.Variable9Label.Name = "Variable9Label"
        Me.Variable9Label.Size = New Size(40, 15)
        Me.Variable9Label.Text = "9"
        Me.Variable9MinimumTextBox.Location = New Point(56, 241)
        Me.Variable9MinimumTextBox.Name = "Variable9MinimumTextBox"
        Me.Variable9MinimumTextBox.Size = New Size(80, 19)
        Me.Variable9MaximumTextBox.Location = New Point(144, 241)
        Me.Variable9MaximumTextBox.Name = "Variable9MaximumTextBox"
        Me.Variable9MaximumTextBox.Size = New Size(80, 19)
        Me.Division9TextBox.Location = New Point(232, 241)
        Me.Division9TextBox.Name = "Division9TextBox"
        Me.Division9TextBox.Size = New Size(60, 19)
        Me.Variable10Label.AutoSize = True
        Me.Variable10Label.Location = New Point(8, 269)
        Me.Variable10Label.Name = "Variable10Label"
        Me.Variable10Label.Size = New Size(40, 15)
        Me.Variable10Label.Text = "10"
        Me.Variable10MinimumTextBox.Location = New Point(56, 266)
        Me.Variable10MinimumTextBox.Name = "Variable10MinimumTextBox"
        Me.Variable10MinimumTextBox.Size = New Size(80, 19)
        Me.Variable10MaximumTextBox.Location = New Point(144, 266)
        Me.Variable10MaximumTextBox.Name = "Variable10MaximumTextBox"
        Me.Variable10MaximumTextBox.Size = New Size(80, 19)
        Me.Division10TextBox.Location = New Point(232, 266)
        Me.Division10TextBox.Name = "Division10TextBox"
        Me.Division10TextBox.Size = New Size(60, 19)
        Me.SearchResultLogGroupBox.Controls.Add(Me.NumberOfTopRatingCasesLabel)
        Me.SearchResultLogGroupBox.Controls.Add(Me.NumberOfTopRatingCasesComboBox)
        Me.SearchResultLogGroupBox.Controls.Add(Me.MessageLabel)
        Me.SearchResultLogGroupBox.Controls.Add(Me.GASearchStartProgressBar)
        Me.SearchResultLogGroupBox.Controls.Add(Me.GASearchLog)
        Me.SearchResultLogGroupBox.Location = New Point(314, 244)
        Me.SearchResultLogGroupBox.Name = "SearchResultLogGroupBox"
        Me.SearchResultLogGroupBox.Size = New Size(436, 198)
        Me.SearchResultLogGroupBox.Text = "探索結果"
        Me.NumberOfTopRatingCasesLabel.AutoSize = True
        Me.NumberOfTopRatingCasesLabel.Location = New Point(8, 23)
        Me.NumberOfTopRatingCasesLabel.Name = "NumberOfTopRatingCasesLabel"
        Me.NumberOfTopRatingCasesLabel.Size = New Size(102, 15)
        Me.NumberOfTopRatingCasesLabel.Text = "出力する上位件数"
        Me.NumberOfTopRatingCasesComboBox.Items.AddRange(New Object() {"1", "5", "10"})
        Me.NumberOfTopRatingCasesComboBox.Location = New Point(118, 20)
        Me.NumberOfTopRatingCasesComboBox.Name = "NumberOfTopRatingCasesComboBox"
        Me.NumberOfTopRatingCasesComboBox.Size = New Size(60, 20)
        Me.MessageLabel.AutoSize = True
        Me.MessageLabel.Location = New Point(186, 23)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New Size(150, 15)
        Me.MessageLabel.Text = "開始前"
        Me.GASearchStartProgressBar.Location = New Point(8, 46)
        Me.GASearchStartProgressBar.Name = "GASearchStartProgressBar"
        Me.GASearchStartProgressBar.Size = New Size(420, 18)
        Me.GASearchLog.Location = New Point(8, 70)
        Me.GASearchLog.Multiline = True
        Me.GASearchLog.ScrollBars = ScrollBars.Vertical
        Me.GASearchLog.Name = "GASearchLog"
        Me.GASearchLog.Size = New Size(420, 120)
        Me.CharacteristicCurveChart.Location = New Point(314, 447)
        Me.CharacteristicCurveChart.ChartAreas.Add(New System.Windows.Forms.DataVisualization.Charting.ChartArea("ChartArea1"))
        Me.CharacteristicCurveChart.Name = "CharacteristicCurveChart"
        Me.CharacteristicCurveChart.Size = New Size(400, 220)
        Me.GaSearchStartButton.Location = New Point(6, 673)
        Me.GaSearchStartButton.Name = "GaSearchStartButton"
        Me.GaSearchStartButton.Size = New Size(75, 23)
        Me.GaSearchStartButton.Text = "探索開始"
        Me.GaSearchEndButton.Location = New Point(89, 673)
        Me.GaSearchEndButton.Name = "GaSearchEndButton"
        Me.GaSearchEndButton.Size = New Size(75, 23)
        Me.GaSearchEndButton.Text = "終了"
        Me.GasAutoOpenResultFileCheckBox.AutoSize = True
        Me.GasAutoOpenResultFileCheckBox.Location = New Point(172, 675)
        Me.GasAutoOpenResultFileCheckBox.Name = "GasAutoOpenResultFileCheckBox"
        Me.GasAutoOpenResultFileCheckBox.Size = New Size(168, 19)
        Me.GasAutoOpenResultFileCheckBox.Text = "結果ファイルを自動で開く"
        Me.ResultFileOutputButton.Location = New Point(348, 673)
        Me.ResultFileOutputButton.Name = "ResultFileOutputButton"
        Me.ResultFileOutputButton.Size = New Size(120, 23)
        Me.ResultFileOutputButton.Text = "結果ファイルを開く"
        Me.Label48.AutoSize = True
        Me.Label48.Location = New Point(6, 705)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New Size(102, 15)
        Me.Label48.Text = "逆解析プログラム"
        Me.TxtInverseAnalysisExe.Location = New Point(116, 702)
        Me.TxtInverseAnalysisExe.Name = "TxtInverseAnalysisExe"
        Me.TxtInverseAnalysisExe.Size = New Size(400, 19)
        Me.BtnInverseAnalysisDialog.Location = New Point(524, 702)
        Me.BtnInverseAnalysisDialog.Name = "BtnInverseAnalysisDialog"
        Me.BtnInverseAnalysisDialog.Size = New Size(75, 23)
        Me.BtnInverseAnalysisDialog.Text = "参照"
        Me.BtnInverseAnalysis.Location = New Point(607, 702)
        Me.BtnInverseAnalysis.Name = "BtnInverseAnalysis"
        Me.BtnInverseAnalysis.Size = New Size(75, 23)
        Me.BtnInverseAnalysis.Text = "実行"
        Me.TabBatchSettings.Controls.Add(Me.ChkAllProcess)
        Me.TabBatchSettings.Controls.Add(Me.GrpAllProcess)
        Me.TabBatchSettings.Controls.Add(Me.GrpAll2d3dAnalysis)
        Me.TabBatchSettings.Controls.Add(Me.ChkAll2dAnalysis)
        Me.TabBatchSettings.Controls.Add(Me.GrpAll2dAnalysis)
        Me.TabBatchSettings.Controls.Add(Me.ChkAll3dAnalysis)
        Me.TabBatchSettings.Controls.Add(Me.GrpAll3dAnalysis)
        Me.TabBatchSettings.Controls.Add(Me.GrpAllPredict)
        Me.TabBatchSettings.Controls.Add(Me.GrpInverseAnalysis)
        Me.TabBatchSettings.Controls.Add(Me.GrpAllDigits)
        Me.TabBatchSettings.Controls.Add(Me.BtnDoAllSettings)
        Me.TabBatchSettings.Controls.Add(Me.DoAll)
        Me.TabBatchSettings.Controls.Add(Me.DoMultiAllButton)
        Me.TabBatchSettings.Name = "TabBatchSettings"
        Me.TabBatchSettings.Text = "一括設定"
        Me.ChkAllProcess.AutoSize = True
        Me.ChkAllProcess.Location = New Point(6, 8)
        Me.ChkAllProcess.Name = "ChkAllProcess"
        Me.ChkAllProcess.Size = New Size(72, 19)
        Me.ChkAllProcess.Text = "画像処理"
        Me.GrpAllProcess.Controls.Add(Me.LblAllPreprocessMacro)
        Me.GrpAllProcess.Controls.Add(Me.TxtAllPreprocess)
        Me.GrpAllProcess.Controls.Add(Me.BtnAllImportMacro)
        Me.GrpAllProcess.Controls.Add(Me.Label30)
        Me.GrpAllProcess.Controls.Add(Me.TxtAllOutputFolderPreprocess)
        Me.GrpAllProcess.Controls.Add(Me.BtnAllOutDialogPreprocess)
        Me.GrpAllProcess.Controls.Add(Me.Label52)
        Me.GrpAllProcess.Controls.Add(Me.TxtAllPreprocessedWidth)
        Me.GrpAllProcess.Controls.Add(Me.Label53)
        Me.GrpAllProcess.Controls.Add(Me.Label54)
        Me.GrpAllProcess.Controls.Add(Me.TextBox5)
        Me.GrpAllProcess.Controls.Add(Me.ChkAllTWS)
        Me.GrpAllProcess.Controls.Add(Me.ChkAllCraftIT)
        Me.GrpAllProcess.Controls.Add(Me.ChkAllOprnAfterProcess)
        Me.GrpAllProcess.Controls.Add(Me.Label31)
        Me.GrpAllProcess.Controls.Add(Me.PnlAllTWS)
        Me.GrpAllProcess.Controls.Add(Me.PnlAllCraftIT)
        Me.GrpAllProcess.Location = New Point(6, 30)
        Me.GrpAllProcess.Name = "GrpAllProcess"
        Me.GrpAllProcess.Size = New Size(403, 331)
        Me.GrpAllProcess.Text = "画像処理"
        Me.LblAllPreprocessMacro.AutoSize = True
        Me.LblAllPreprocessMacro.Location = New Point(8, 23)
        Me.LblAllPreprocessMacro.Name = "LblAllPreprocessMacro"
        Me.LblAllPreprocessMacro.Size = New Size(90, 15)
        Me.LblAllPreprocessMacro.Text = "前処理マクロ"
        Me.TxtAllPreprocess.Location = New Point(106, 20)
        Me.TxtAllPreprocess.Name = "TxtAllPreprocess"
        Me.TxtAllPreprocess.Size = New Size(200, 19)
        Me.BtnAllImportMacro.Location = New Point(314, 20)
        Me.BtnAllImportMacro.Name = "BtnAllImportMacro"
        Me.BtnAllImportMacro.Size = New Size(75, 23)
        Me.BtnAllImportMacro.Text = "参照"
        Me.Label30.AutoSize = True
        Me.Label30.Location = New Point(8, 52)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New Size(90, 15)
        Me.Label30.Text = "出力画像フォルダ"
        Me.TxtAllOutputFolderPreprocess.Location = New Point(106, 49)
        Me.TxtAllOutputFolderPreprocess.Name = "TxtAllOutputFolderPreprocess"
        Me.TxtAllOutputFolderPreprocess.Size = New Size(200, 19)
        Me.BtnAllOutDialogPreprocess.Location = New Point(314, 49)
        Me.BtnAllOutDialogPreprocess.Name = "BtnAllOutDialogPreprocess"
        Me.BtnAllOutDialogPreprocess.Size = New Size(75, 23)
        Me.BtnAllOutDialogPreprocess.Text = "参照"
        Me.Label52.AutoSize = True
        Me.Label52.Location = New Point(8, 81)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New Size(90, 15)
        Me.Label52.Text = "前処理後のWidth"
        Me.TxtAllPreprocessedWidth.Location = New Point(106, 78)
        Me.TxtAllPreprocessedWidth.Name = "TxtAllPreprocessedWidth"
        Me.TxtAllPreprocessedWidth.Size = New Size(60, 19)
        Me.Label53.AutoSize = True
        Me.Label53.Location = New Point(174, 81)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New Size(55, 15)
        Me.Label53.Text = "(pixel)"
        Me.Label54.AutoSize = True
        Me.Label54.Location = New Point(237, 81)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New Size(30, 15)
        Me.Label54.Text = "予備"
        Me.TextBox5.Location = New Point(275, 78)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New Size(60, 19)
        Me.ChkAllTWS.AutoSize = True
        Me.ChkAllTWS.Location = New Point(8, 105)
        Me.ChkAllTWS.Name = "ChkAllTWS"
        Me.ChkAllTWS.Size = New Size(45, 19)
        Me.ChkAllTWS.Text = "TWS"
        Me.ChkAllCraftIT.AutoSize = True
        Me.ChkAllCraftIT.Location = New Point(61, 105)
        Me.ChkAllCraftIT.Name = "ChkAllCraftIT"
        Me.ChkAllCraftIT.Size = New Size(73, 19)
        Me.ChkAllCraftIT.Text = "CraftIT"
        Me.ChkAllOprnAfterProcess.AutoSize = True
        Me.ChkAllOprnAfterProcess.Location = New Point(142, 105)
        Me.ChkAllOprnAfterProcess.Name = "ChkAllOprnAfterProcess"
        Me.ChkAllOprnAfterProcess.Size = New Size(132, 19)
        Me.ChkAllOprnAfterProcess.Text = "処理後に結果を開く"
        Me.Label31.AutoSize = True
        Me.Label31.Location = New Point(8, 131)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New Size(179, 15)
        Me.Label31.Text = "※TWSとCraftITはどちらか一方"
        Me.PnlAllTWS.Controls.Add(Me.Label38)
        Me.PnlAllTWS.Controls.Add(Me.CboAllClassifier)
        Me.PnlAllTWS.Controls.Add(Me.BtnAllUpdateClassifier)
        Me.PnlAllTWS.Controls.Add(Me.Label39)
        Me.PnlAllTWS.Controls.Add(Me.TxtAllOutputFolderTws)
        Me.PnlAllTWS.Controls.Add(Me.BtnAllOutDialogTws)
        Me.PnlAllTWS.Location = New Point(8, 149)
        Me.PnlAllTWS.Name = "PnlAllTWS"
        Me.PnlAllTWS.Size = New Size(387, 58)
        Me.Label38.AutoSize = True
        Me.Label38.Location = New Point(3, 6)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New Size(90, 15)
        Me.Label38.Text = "分類器"
        Me.CboAllClassifier.Location = New Point(101, 3)
        Me.CboAllClassifier.Name = "CboAllClassifier"
        Me.CboAllClassifier.Size = New Size(200, 20)
        Me.BtnAllUpdateClassifier.Location = New Point(309, 3)
        Me.BtnAllUpdateClassifier.Name = "BtnAllUpdateClassifier"
        Me.BtnAllUpdateClassifier.Size = New Size(75, 23)
        Me.BtnAllUpdateClassifier.Text = "更新"
        Me.Label39.AutoSize = True
        Me.Label39.Location = New Point(3, 35)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New Size(90, 15)
        Me.Label39.Text = "出力画像フォルダ"
        Me.TxtAllOutputFolderTws.Location = New Point(101, 32)
        Me.TxtAllOutputFolderTws.Name = "TxtAllOutputFolderTws"
        Me.TxtAllOutputFolderTws.Size = New Size(200, 19)
        Me.BtnAllOutDialogTws.Location = New Point(309, 32)
        Me.BtnAllOutDialogTws.Name = "BtnAllOutDialogTws"
        Me.BtnAllOutDialogTws.Size = New Size(75, 23)
        Me.BtnAllOutDialogTws.Text = "参照"
        Me.PnlAllCraftIT.Controls.Add(Me.Label32)
        Me.PnlAllCraftIT.Controls.Add(Me.CboAllFilter)
        Me.PnlAllCraftIT.Controls.Add(Me.Label34)
        Me.PnlAllCraftIT.Controls.Add(Me.TxtAllOutputFolder)
        Me.PnlAllCraftIT.Controls.Add(Me.Button4)
        Me.PnlAllCraftIT.Controls.Add(Me.Label36)
        Me.PnlAllCraftIT.Controls.Add(Me.CboAllFilter2)
        Me.PnlAllCraftIT.Controls.Add(Me.Label35)
        Me.PnlAllCraftIT.Controls.Add(Me.TxtAllOutputFolder2)
        Me.PnlAllCraftIT.Controls.Add(Me.Button5)
        Me.PnlAllCraftIT.Location = New Point(8, 213)
        Me.PnlAllCraftIT.Name = "PnlAllCraftIT"
        Me.PnlAllCraftIT.Size = New Size(387, 110)
        Me.Label32.AutoSize = True
        Me.Label32.Location = New Point(3, 6)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New Size(90, 15)
        Me.Label32.Text = "フィルタ1"
        Me.CboAllFilter.Location = New Point(101, 3)
        Me.CboAllFilter.Name = "CboAllFilter"
        Me.CboAllFilter.Size = New Size(200, 20)
        Me.Label34.AutoSize = True
        Me.Label34.Location = New Point(3, 32)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New Size(90, 15)
        Me.Label34.Text = "出力画像フォルダ1"
        Me.TxtAllOutputFolder.Location = New Point(101, 29)
        Me.TxtAllOutputFolder.Name = "TxtAllOutputFolder"
        Me.TxtAllOutputFolder.Size = New Size(200, 19)
        Me.Button4.Location = New Point(309, 29)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New Size(75, 23)
        Me.Button4.Text = "参照"
        Me.Label36.AutoSize = True
        Me.Label36.Location = New Point(3, 61)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New Size(90, 15)
        Me.Label36.Text = "フィルタ2"
        Me.CboAllFilter2.Location = New Point(101, 58)
        Me.CboAllFilter2.Name = "CboAllFilter2"
        Me.CboAllFilter2.Size = New Size(200, 20)
        Me.Label35.AutoSize = True
        Me.Label35.Location = New Point(3, 87)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New Size(90, 15)
        Me.Label35.Text = "出力画像フォルダ2"
        Me.TxtAllOutputFolder2.Location = New Point(101, 84)
        Me.TxtAllOutputFolder2.Name = "TxtAllOutputFolder2"
        Me.TxtAllOutputFolder2.Size = New Size(200, 19)
        Me.Button5.Location = New Point(309, 84)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New Size(75, 23)
        Me.Button5.Text = "参照"
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.GroupBox9)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.Label45)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.TxtAllAnalyzeFolder)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.BtnAllAnalyzeFolderDialog)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.Label44)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.TxtAllAnalyzeCsvOutputFolder)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.BtnAllAnalyzeOutFolderDialog)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.Label43)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.Label40)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.TxtAllVoxelSizeX)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.Label41)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.TxtAllVoxelSizeY)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.Label42)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.TxtAllVoxelSizeZ)
        Me.GrpAll2d3dAnalysis.Controls.Add(Me.ChkAllOpenAfterAnalyse)
        Me.GrpAll2d3dAnalysis.Location = New Point(6, 366)
        Me.GrpAll2d3dAnalysis.Name = "GrpAll2d3dAnalysis"
        Me.GrpAll2d3dAnalysis.Size = New Size(397, 209)
        Me.GrpAll2d3dAnalysis.Text = "2D・3D解析共通"
        Me.GroupBox9.Controls.Add(Me.RbnAllPreprocess)
        Me.GroupBox9.Controls.Add(Me.RbnAllTws)
        Me.GroupBox9.Controls.Add(Me.RbnAllCraftit)
        Me.GroupBox9.Controls.Add(Me.CboAllClass)
        Me.GroupBox9.Location = New Point(8, 20)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New Size(330, 73)
        Me.GroupBox9.Text = "解析対象画像"
        Me.RbnAllPreprocess.AutoSize = True
        Me.RbnAllPreprocess.Location = New Point(8, 22)
        Me.RbnAllPreprocess.Name = "RbnAllPreprocess"
        Me.RbnAllPreprocess.Size = New Size(84, 19)
        Me.RbnAllPreprocess.Text = "前処理画像"
        Me.RbnAllTws.AutoSize = True
        Me.RbnAllTws.Location = New Point(100, 22)
        Me.RbnAllTws.Name = "RbnAllTws"
        Me.RbnAllTws.Size = New Size(93, 19)
        Me.RbnAllTws.Text = "TWS出力画像"
        Me.RbnAllCraftit.AutoSize = True
        Me.RbnAllCraftit.Location = New Point(201, 22)
        Me.RbnAllCraftit.Name = "RbnAllCraftit"
        Me.RbnAllCraftit.Size = New Size(121, 19)
        Me.RbnAllCraftit.Text = "CraftIT出力画像"
        Me.CboAllClass.Items.AddRange(New Object() {"全クラス", "Class 1", "Class 2", "Class 3", "Class 4", "Class 5", "Class 6"})
        Me.CboAllClass.Location = New Point(8, 45)
        Me.CboAllClass.Name = "CboAllClass"
        Me.CboAllClass.Size = New Size(160, 20)
        Me.Label45.AutoSize = True
        Me.Label45.Location = New Point(8, 102)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New Size(110, 15)
        Me.Label45.Text = "解析対象フォルダ"
        Me.TxtAllAnalyzeFolder.Location = New Point(126, 99)
        Me.TxtAllAnalyzeFolder.Name = "TxtAllAnalyzeFolder"
        Me.TxtAllAnalyzeFolder.Size = New Size(180, 19)
        Me.BtnAllAnalyzeFolderDialog.Location = New Point(314, 99)
        Me.BtnAllAnalyzeFolderDialog.Name = "BtnAllAnalyzeFolderDialog"
        Me.BtnAllAnalyzeFolderDialog.Size = New Size(75, 23)
        Me.BtnAllAnalyzeFolderDialog.Text = "参照"
        Me.Label44.AutoSize = True
        Me.Label44.Location = New Point(8, 131)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New Size(110, 15)
        Me.Label44.Text = "解析結果CSV出力フォルダ"
        Me.TxtAllAnalyzeCsvOutputFolder.Location = New Point(126, 128)
        Me.TxtAllAnalyzeCsvOutputFolder.Name = "TxtAllAnalyzeCsvOutputFolder"
        Me.TxtAllAnalyzeCsvOutputFolder.Size = New Size(180, 19)
        Me.BtnAllAnalyzeOutFolderDialog.Location = New Point(314, 128)
        Me.BtnAllAnalyzeOutFolderDialog.Name = "BtnAllAnalyzeOutFolderDialog"
        Me.BtnAllAnalyzeOutFolderDialog.Size = New Size(75, 23)
        Me.BtnAllAnalyzeOutFolderDialog.Text = "参照"
        Me.Label43.AutoSize = True
        Me.Label43.Location = New Point(8, 160)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New Size(76, 15)
        Me.Label43.Text = "Voxel Size"
        Me.Label40.AutoSize = True
        Me.Label40.Location = New Point(92, 160)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New Size(13, 15)
        Me.Label40.Text = "X"
        Me.TxtAllVoxelSizeX.Location = New Point(113, 157)
        Me.TxtAllVoxelSizeX.Name = "TxtAllVoxelSizeX"
        Me.TxtAllVoxelSizeX.Size = New Size(55, 19)
        Me.Label41.AutoSize = True
        Me.Label41.Location = New Point(176, 160)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New Size(13, 15)
        Me.Label41.Text = "Y"
        Me.TxtAllVoxelSizeY.Location = New Point(197, 157)
        Me.TxtAllVoxelSizeY.Name = "TxtAllVoxelSizeY"
        Me.TxtAllVoxelSizeY.Size = New Size(55, 19)
        Me.Label42.AutoSize = True
        Me.Label42.Location = New Point(260, 160)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New Size(13, 15)
        Me.Label42.Text = "Z"
        Me.TxtAllVoxelSizeZ.Location = New Point(281, 157)
        Me.TxtAllVoxelSizeZ.Name = "TxtAllVoxelSizeZ"
        Me.TxtAllVoxelSizeZ.Size = New Size(55, 19)
        Me.ChkAllOpenAfterAnalyse.AutoSize = True
        Me.ChkAllOpenAfterAnalyse.Location = New Point(8, 184)
        Me.ChkAllOpenAfterAnalyse.Name = "ChkAllOpenAfterAnalyse"
        Me.ChkAllOpenAfterAnalyse.Size = New Size(132, 19)
        Me.ChkAllOpenAfterAnalyse.Text = "解析後に結果を開く"
        Me.ChkAll2dAnalysis.AutoSize = True
        Me.ChkAll2dAnalysis.Location = New Point(417, 8)
        Me.ChkAll2dAnalysis.Name = "ChkAll2dAnalysis"
        Me.ChkAll2dAnalysis.Size = New Size(86, 19)
        Me.ChkAll2dAnalysis.Text = "2D画像解析"
        Me.GrpAll2dAnalysis.Controls.Add(Me.GroupBox12)
        Me.GrpAll2dAnalysis.Controls.Add(Me.ChkAllIncludeHoles)
        Me.GrpAll2dAnalysis.Controls.Add(Me.ChkAllExcludeEdges)
        Me.GrpAll2dAnalysis.Controls.Add(Me.GroupBox6)
        Me.GrpAll2dAnalysis.Location = New Point(417, 30)
        Me.GrpAll2dAnalysis.Name = "GrpAll2dAnalysis"
        Me.GrpAll2dAnalysis.Size = New Size(339, 178)
        Me.GrpAll2dAnalysis.Text = "2D画像解析"
        Me.GroupBox12.Controls.Add(Me.ChkAll2dAverage)
        Me.GroupBox12.Controls.Add(Me.ChkAll2dStandardDeviation)
        Me.GroupBox12.Controls.Add(Me.ChkAll2dCount)
        Me.GroupBox12.Controls.Add(Me.ChkAll2dShape)
        Me.GroupBox12.Controls.Add(Me.ChkAll2dEllipse)
        Me.GroupBox12.Controls.Add(Me.ChkAll2dFeret)
        Me.GroupBox12.Location = New Point(8, 20)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New Size(212, 72)
        Me.GroupBox12.Text = "出力項目"
        Me.ChkAll2dAverage.AutoSize = True
        Me.ChkAll2dAverage.Location = New Point(8, 22)
        Me.ChkAll2dAverage.Name = "ChkAll2dAverage"
        Me.ChkAll2dAverage.Size = New Size(60, 19)
        Me.ChkAll2dAverage.Text = "平均値"
        Me.ChkAll2dStandardDeviation.AutoSize = True
        Me.ChkAll2dStandardDeviation.Location = New Point(76, 22)
        Me.ChkAll2dStandardDeviation.Name = "ChkAll2dStandardDeviation"
        Me.ChkAll2dStandardDeviation.Size = New Size(72, 19)
        Me.ChkAll2dStandardDeviation.Text = "標準偏差"
        Me.ChkAll2dCount.AutoSize = True
        Me.ChkAll2dCount.Location = New Point(156, 22)
        Me.ChkAll2dCount.Name = "ChkAll2dCount"
        Me.ChkAll2dCount.Size = New Size(48, 19)
        Me.ChkAll2dCount.Text = "個数"
        Me.ChkAll2dShape.AutoSize = True
        Me.ChkAll2dShape.Location = New Point(8, 47)
        Me.ChkAll2dShape.Name = "ChkAll2dShape"
        Me.ChkAll2dShape.Size = New Size(48, 19)
        Me.ChkAll2dShape.Text = "形状"
        Me.ChkAll2dEllipse.AutoSize = True
        Me.ChkAll2dEllipse.Location = New Point(64, 47)
        Me.ChkAll2dEllipse.Name = "ChkAll2dEllipse"
        Me.ChkAll2dEllipse.Size = New Size(48, 19)
        Me.ChkAll2dEllipse.Text = "楕円"
        Me.ChkAll2dFeret.AutoSize = True
        Me.ChkAll2dFeret.Location = New Point(120, 47)
        Me.ChkAll2dFeret.Name = "ChkAll2dFeret"
        Me.ChkAll2dFeret.Size = New Size(72, 19)
        Me.ChkAll2dFeret.Text = "フェレ径"
        Me.ChkAllIncludeHoles.AutoSize = True
        Me.ChkAllIncludeHoles.Location = New Point(8, 100)
        Me.ChkAllIncludeHoles.Name = "ChkAllIncludeHoles"
        Me.ChkAllIncludeHoles.Size = New Size(84, 19)
        Me.ChkAllIncludeHoles.Text = "穴を含める"
        Me.ChkAllExcludeEdges.AutoSize = True
        Me.ChkAllExcludeEdges.Location = New Point(100, 100)
        Me.ChkAllExcludeEdges.Name = "ChkAllExcludeEdges"
        Me.ChkAllExcludeEdges.Size = New Size(108, 19)
        Me.ChkAllExcludeEdges.Text = "端の粒子を除外"
        Me.GroupBox6.Controls.Add(Me.Label56)
        Me.GroupBox6.Controls.Add(Me.TxtAllRangeMin)
        Me.GroupBox6.Controls.Add(Me.Label57)
        Me.GroupBox6.Controls.Add(Me.TxtAllRangeMax)
        Me.GroupBox6.Controls.Add(Me.Label58)
        Me.GroupBox6.Location = New Point(8, 123)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New Size(323, 47)
        Me.GroupBox6.Text = "粒子サイズ"
        Me.Label56.AutoSize = True
        Me.Label56.Location = New Point(8, 23)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New Size(30, 15)
        Me.Label56.Text = "最小"
        Me.TxtAllRangeMin.Location = New Point(46, 20)
        Me.TxtAllRangeMin.Name = "TxtAllRangeMin"
        Me.TxtAllRangeMin.Size = New Size(60, 19)
        Me.Label57.AutoSize = True
        Me.Label57.Location = New Point(114, 23)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New Size(30, 15)
        Me.Label57.Text = "最大"
        Me.TxtAllRangeMax.Location = New Point(152, 20)
        Me.TxtAllRangeMax.Name = "TxtAllRangeMax"
        Me.TxtAllRangeMax.Size = New Size(60, 19)
        Me.Label58.AutoSize = True
        Me.Label58.Location = New Point(220, 23)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New Size(95, 15)
        Me.Label58.Text = "(0～Infinity)"
        Me.ChkAll3dAnalysis.AutoSize = True
        Me.ChkAll3dAnalysis.Location = New Point(417, 215)
        Me.ChkAll3dAnalysis.Name = "ChkAll3dAnalysis"
        Me.ChkAll3dAnalysis.Size = New Size(86, 19)
        Me.ChkAll3dAnalysis.Text = "3D画像解析"
        Me.GrpAll3dAnalysis.Controls.Add(Me.Label46)
        Me.GrpAll3dAnalysis.Controls.Add(Me.TxtAllAvizoAmiraPath)
        Me.GrpAll3dAnalysis.Controls.Add(Me.BtnAllAvizoAmiraDialog)
        Me.GrpAll3dAnalysis.Controls.Add(Me.Label47)
        Me.GrpAll3dAnalysis.Controls.Add(Me.NudAllClassNumber)
        Me.GrpAll3dAnalysis.Controls.Add(Me.Label59)
        Me.GrpAll3dAnalysis.Controls.Add(Me.TxtAllRangeVolMin)
        Me.GrpAll3dAnalysis.Controls.Add(Me.Label60)
        Me.GrpAll3dAnalysis.Controls.Add(Me.TxtAllRangeVolMax)
        Me.GrpAll3dAnalysis.Controls.Add(Me.ChkAllUseAvizo92)
        Me.GrpAll3dAnalysis.Controls.Add(Me.ChkAllFuta)
        Me.GrpAll3dAnalysis.Controls.Add(Me.ChkAllNonSmoothing)
        Me.GrpAll3dAnalysis.Controls.Add(Me.ChkAllNotGenerateSurf)
        Me.GrpAll3dAnalysis.Controls.Add(Me.ChkAllNotDisplayAnalyzeResult)
        Me.GrpAll3dAnalysis.Controls.Add(Me.GroupBox15)
        Me.GrpAll3dAnalysis.Location = New Point(417, 237)
        Me.GrpAll3dAnalysis.Name = "GrpAll3dAnalysis"
        Me.GrpAll3dAnalysis.Size = New Size(420, 254)
        Me.GrpAll3dAnalysis.Text = "3D画像解析"
        Me.Label46.AutoSize = True
        Me.Label46.Location = New Point(8, 23)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New Size(113, 15)
        Me.Label46.Text = "Avizo実行ファイル"
        Me.TxtAllAvizoAmiraPath.Location = New Point(129, 20)
        Me.TxtAllAvizoAmiraPath.Name = "TxtAllAvizoAmiraPath"
        Me.TxtAllAvizoAmiraPath.Size = New Size(200, 19)
        Me.BtnAllAvizoAmiraDialog.Location = New Point(337, 20)
        Me.BtnAllAvizoAmiraDialog.Name = "BtnAllAvizoAmiraDialog"
        Me.BtnAllAvizoAmiraDialog.Size = New Size(75, 23)
        Me.BtnAllAvizoAmiraDialog.Text = "参照"
        Me.Label47.AutoSize = True
        Me.Label47.Location = New Point(8, 52)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New Size(54, 15)
        Me.Label47.Text = "クラス数"
        Me.NudAllClassNumber.Location = New Point(70, 49)
        Me.NudAllClassNumber.Minimum = 1
        Me.NudAllClassNumber.Maximum = 6
        Me.NudAllClassNumber.Name = "NudAllClassNumber"
        Me.NudAllClassNumber.Size = New Size(50, 19)
        Me.Label59.AutoSize = True
        Me.Label59.Location = New Point(8, 77)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New Size(61, 15)
        Me.Label59.Text = "体積 最小"
        Me.TxtAllRangeVolMin.Location = New Point(77, 74)
        Me.TxtAllRangeVolMin.Name = "TxtAllRangeVolMin"
        Me.TxtAllRangeVolMin.Size = New Size(60, 19)
        Me.Label60.AutoSize = True
        Me.Label60.Location = New Point(145, 77)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New Size(30, 15)
        Me.Label60.Text = "最大"
        Me.TxtAllRangeVolMax.Location = New Point(183, 74)
        Me.TxtAllRangeVolMax.Name = "TxtAllRangeVolMax"
        Me.TxtAllRangeVolMax.Size = New Size(60, 19)
        Me.ChkAllUseAvizo92.AutoSize = True
        Me.ChkAllUseAvizo92.Location = New Point(8, 101)
        Me.ChkAllUseAvizo92.Name = "ChkAllUseAvizo92"
        Me.ChkAllUseAvizo92.Size = New Size(116, 19)
        Me.ChkAllUseAvizo92.Text = "Avizo9.2を使用"
        Me.ChkAllFuta.AutoSize = True
        Me.ChkAllFuta.Location = New Point(132, 101)
        Me.ChkAllFuta.Name = "ChkAllFuta"
        Me.ChkAllFuta.Size = New Size(108, 19)
        Me.ChkAllFuta.Text = "端面に蓋をする"
        Me.ChkAllNonSmoothing.AutoSize = True
        Me.ChkAllNonSmoothing.Location = New Point(248, 101)
        Me.ChkAllNonSmoothing.Name = "ChkAllNonSmoothing"
        Me.ChkAllNonSmoothing.Size = New Size(132, 19)
        Me.ChkAllNonSmoothing.Text = "スムージングしない"
        Me.ChkAllNotGenerateSurf.AutoSize = True
        Me.ChkAllNotGenerateSurf.Location = New Point(8, 126)
        Me.ChkAllNotGenerateSurf.Name = "ChkAllNotGenerateSurf"
        Me.ChkAllNotGenerateSurf.Size = New Size(120, 19)
        Me.ChkAllNotGenerateSurf.Text = "表面を生成しない"
        Me.ChkAllNotDisplayAnalyzeResult.AutoSize = True
        Me.ChkAllNotDisplayAnalyzeResult.Location = New Point(136, 126)
        Me.ChkAllNotDisplayAnalyzeResult.Name = "ChkAllNotDisplayAnalyzeResult"
        Me.ChkAllNotDisplayAnalyzeResult.Size = New Size(144, 19)
        Me.ChkAllNotDisplayAnalyzeResult.Text = "解析結果を表示しない"
        Me.GroupBox15.Controls.Add(Me.ChkAll3dAverage)
        Me.GroupBox15.Controls.Add(Me.ChkAll3dStandardDeviation)
        Me.GroupBox15.Controls.Add(Me.ChkAll3dCount)
        Me.GroupBox15.Controls.Add(Me.ChkAll3dArea)
        Me.GroupBox15.Controls.Add(Me.ChkAllFeret)
        Me.GroupBox15.Controls.Add(Me.ChkAll3dEuler)
        Me.GroupBox15.Controls.Add(Me.ChkAll3dGenus)
        Me.GroupBox15.Controls.Add(Me.ChkAll3dCurvature)
        Me.GroupBox15.Controls.Add(Me.AllFractaCheck)
        Me.GroupBox15.Controls.Add(Me.ChkAllBranchAnalysis)
        Me.GroupBox15.Controls.Add(Me.Label86)
        Me.GroupBox15.Controls.Add(Me.NudAllSkelClassNumber)
        Me.GroupBox15.Location = New Point(8, 149)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New Size(396, 97)
        Me.GroupBox15.Text = "出力項目"
        Me.ChkAll3dAverage.AutoSize = True
        Me.ChkAll3dAverage.Location = New Point(8, 22)
        Me.ChkAll3dAverage.Name = "ChkAll3dAverage"
        Me.ChkAll3dAverage.Size = New Size(60, 19)
        Me.ChkAll3dAverage.Text = "平均値"
        Me.ChkAll3dStandardDeviation.AutoSize = True
        Me.ChkAll3dStandardDeviation.Location = New Point(76, 22)
        Me.ChkAll3dStandardDeviation.Name = "ChkAll3dStandardDeviation"
        Me.ChkAll3dStandardDeviation.Size = New Size(72, 19)
        Me.ChkAll3dStandardDeviation.Text = "標準偏差"
        Me.ChkAll3dCount.AutoSize = True
        Me.ChkAll3dCount.Location = New Point(156, 22)
        Me.ChkAll3dCount.Name = "ChkAll3dCount"
        Me.ChkAll3dCount.Size = New Size(48, 19)
        Me.ChkAll3dCount.Text = "個数"
        Me.ChkAll3dArea.AutoSize = True
        Me.ChkAll3dArea.Location = New Point(212, 22)
        Me.ChkAll3dArea.Name = "ChkAll3dArea"
        Me.ChkAll3dArea.Size = New Size(96, 19)
        Me.ChkAll3dArea.Text = "表面積・体積"
        Me.ChkAllFeret.AutoSize = True
        Me.ChkAllFeret.Location = New Point(8, 47)
        Me.ChkAllFeret.Name = "ChkAllFeret"
        Me.ChkAllFeret.Size = New Size(72, 19)
        Me.ChkAllFeret.Text = "フェレ径"
        Me.ChkAll3dEuler.AutoSize = True
        Me.ChkAll3dEuler.Location = New Point(88, 47)
        Me.ChkAll3dEuler.Name = "ChkAll3dEuler"
        Me.ChkAll3dEuler.Size = New Size(84, 19)
        Me.ChkAll3dEuler.Text = "オイラー数"
        Me.ChkAll3dGenus.AutoSize = True
        Me.ChkAll3dGenus.Location = New Point(180, 47)
        Me.ChkAll3dGenus.Name = "ChkAll3dGenus"
        Me.ChkAll3dGenus.Size = New Size(48, 19)
        Me.ChkAll3dGenus.Text = "種数"
        Me.ChkAll3dCurvature.AutoSize = True
        Me.ChkAll3dCurvature.Location = New Point(236, 47)
        Me.ChkAll3dCurvature.Name = "ChkAll3dCurvature"
        Me.ChkAll3dCurvature.Size = New Size(48, 19)
        Me.ChkAll3dCurvature.Text = "曲率"
        Me.AllFractaCheck.AutoSize = True
        Me.AllFractaCheck.Location = New Point(8, 72)
        Me.AllFractaCheck.Name = "AllFractaCheck"
        Me.AllFractaCheck.Size = New Size(108, 19)
        Me.AllFractaCheck.Text = "フラクタル次元"
        Me.ChkAllBranchAnalysis.AutoSize = True
        Me.ChkAllBranchAnalysis.Location = New Point(124, 72)
        Me.ChkAllBranchAnalysis.Name = "ChkAllBranchAnalysis"
        Me.ChkAllBranchAnalysis.Size = New Size(84, 19)
        Me.ChkAllBranchAnalysis.Text = "分岐点解析"
        Me.Label86.AutoSize = True
        Me.Label86.Location = New Point(216, 73)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New Size(114, 15)
        Me.Label86.Text = "スケルトンのクラス"
        Me.NudAllSkelClassNumber.Location = New Point(338, 70)
        Me.NudAllSkelClassNumber.Minimum = 1
        Me.NudAllSkelClassNumber.Maximum = 6
        Me.NudAllSkelClassNumber.Name = "NudAllSkelClassNumber"
        Me.NudAllSkelClassNumber.Size = New Size(50, 19)
        Me.GrpAllPredict.Controls.Add(Me.Label29)
        Me.GrpAllPredict.Controls.Add(Me.TxtAllPredictionModelFilePath)
        Me.GrpAllPredict.Controls.Add(Me.BtnAllExcelDatalDialog)
        Me.GrpAllPredict.Controls.Add(Me.Label50)
        Me.GrpAllPredict.Controls.Add(Me.TxtAllOrganizationDataFilePath)
        Me.GrpAllPredict.Controls.Add(Me.BtnAllExcelDialog)
        Me.GrpAllPredict.Location = New Point(6, 581)
        Me.GrpAllPredict.Name = "GrpAllPredict"
        Me.GrpAllPredict.Size = New Size(407, 80)
        Me.GrpAllPredict.Text = "特性推定"
        Me.Label29.AutoSize = True
        Me.Label29.Location = New Point(8, 23)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New Size(70, 15)
        Me.Label29.Text = "推定モデル"
        Me.TxtAllPredictionModelFilePath.Location = New Point(86, 20)
        Me.TxtAllPredictionModelFilePath.Name = "TxtAllPredictionModelFilePath"
        Me.TxtAllPredictionModelFilePath.Size = New Size(230, 19)
        Me.BtnAllExcelDatalDialog.Location = New Point(324, 20)
        Me.BtnAllExcelDatalDialog.Name = "BtnAllExcelDatalDialog"
        Me.BtnAllExcelDatalDialog.Size = New Size(75, 23)
        Me.BtnAllExcelDatalDialog.Text = "参照"
        Me.Label50.AutoSize = True
        Me.Label50.Location = New Point(8, 52)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New Size(70, 15)
        Me.Label50.Text = "組織データ"
        Me.TxtAllOrganizationDataFilePath.Location = New Point(86, 49)
        Me.TxtAllOrganizationDataFilePath.Name = "TxtAllOrganizationDataFilePath"
        Me.TxtAllOrganizationDataFilePath.Size = New Size(230, 19)
        Me.BtnAllExcelDialog.Location = New Point(324, 49)
        Me.BtnAllExcelDialog.Name = "BtnAllExcelDialog"
        Me.BtnAllExcelDialog.Size = New Size(75, 23)
        Me.BtnAllExcelDialog.Text = "参照"
        Me.GrpInverseAnalysis.Controls.Add(Me.Label51)
        Me.GrpInverseAnalysis.Controls.Add(Me.TxtAllInverseAnalysisExe)
        Me.GrpInverseAnalysis.Controls.Add(Me.BtnAllInverseAnalysisDialog)
        Me.GrpInverseAnalysis.Controls.Add(Me.Label66)
        Me.GrpInverseAnalysis.Controls.Add(Me.TxtAllPredictModelFilePath)
        Me.GrpInverseAnalysis.Controls.Add(Me.BtnAllPredictModelDialog)
        Me.GrpInverseAnalysis.Controls.Add(Me.Label65)
        Me.GrpInverseAnalysis.Controls.Add(Me.TxtAllTargetDataFilePath)
        Me.GrpInverseAnalysis.Controls.Add(Me.BtnAllTargetDataDialog)
        Me.GrpInverseAnalysis.Location = New Point(421, 581)
        Me.GrpInverseAnalysis.Name = "GrpInverseAnalysis"
        Me.GrpInverseAnalysis.Size = New Size(407, 109)
        Me.GrpInverseAnalysis.Text = "逆解析"
        Me.Label51.AutoSize = True
        Me.Label51.Location = New Point(8, 23)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New Size(100, 15)
        Me.Label51.Text = "逆解析プログラム"
        Me.TxtAllInverseAnalysisExe.Location = New Point(116, 20)
        Me.TxtAllInverseAnalysisExe.Name = "TxtAllInverseAnalysisExe"
        Me.TxtAllInverseAnalysisExe.Size = New Size(200, 19)
        Me.BtnAllInverseAnalysisDialog.Location = New Point(324, 20)
        Me.BtnAllInverseAnalysisDialog.Name = "BtnAllInverseAnalysisDialog"
        Me.BtnAllInverseAnalysisDialog.Size = New Size(75, 23)
        Me.BtnAllInverseAnalysisDialog.Text = "参照"
        Me.Label66.AutoSize = True
        Me.Label66.Location = New Point(8, 52)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New Size(100, 15)
        Me.Label66.Text = "PREDICTモデル"
        Me.TxtAllPredictModelFilePath.Location = New Point(116, 49)
        Me.TxtAllPredictModelFilePath.Name = "TxtAllPredictModelFilePath"
        Me.TxtAllPredictModelFilePath.Size = New Size(200, 19)
        Me.BtnAllPredictModelDialog.Location = New Point(324, 49)
        Me.BtnAllPredictModelDialog.Name = "BtnAllPredictModelDialog"
        Me.BtnAllPredictModelDialog.Size = New Size(75, 23)
        Me.BtnAllPredictModelDialog.Text = "参照"
        Me.Label65.AutoSize = True
        Me.Label65.Location = New Point(8, 81)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New Size(100, 15)
        Me.Label65.Text = "特性曲線ファイル"
        Me.TxtAllTargetDataFilePath.Location = New Point(116, 78)
        Me.TxtAllTargetDataFilePath.Name = "TxtAllTargetDataFilePath"
        Me.TxtAllTargetDataFilePath.Size = New Size(200, 19)
        Me.BtnAllTargetDataDialog.Location = New Point(324, 78)
        Me.BtnAllTargetDataDialog.Name = "BtnAllTargetDataDialog"
        Me.BtnAllTargetDataDialog.Size = New Size(75, 23)
        Me.BtnAllTargetDataDialog.Text = "参照"
        Me.GrpAllDigits.Controls.Add(Me.Label28)
        Me.GrpAllDigits.Controls.Add(Me.TxtAllURI)
        Me.GrpAllDigits.Location = New Point(6, 696)
        Me.GrpAllDigits.Name = "GrpAllDigits"
        Me.GrpAllDigits.Size = New Size(311, 47)
        Me.GrpAllDigits.Text = "DIGITS"
        Me.Label28.AutoSize = True
        Me.Label28.Location = New Point(8, 23)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New Size(27, 15)
        Me.Label28.Text = "URL"
        Me.TxtAllURI.Location = New Point(43, 20)
        Me.TxtAllURI.Name = "TxtAllURI"
        Me.TxtAllURI.Size = New Size(260, 19)
        Me.BtnDoAllSettings.Location = New Point(325, 696)
        Me.BtnDoAllSettings.Name = "BtnDoAllSettings"
        Me.BtnDoAllSettings.Size = New Size(100, 23)
        Me.BtnDoAllSettings.Text = "各タブに反映"
        Me.DoAll.Location = New Point(433, 696)
        Me.DoAll.Name = "DoAll"
        Me.DoAll.Size = New Size(100, 23)
        Me.DoAll.Text = "一括処理実行"
        Me.DoMultiAllButton.Location = New Point(541, 696)
        Me.DoMultiAllButton.Name = "DoMultiAllButton"
        Me.DoMultiAllButton.Size = New Size(100, 23)
        Me.DoMultiAllButton.Text = "連続一括処理"
        Me.IscAnyImage.Location = New Point(6, 122)
        Me.IscAnyImage.BorderStyle = BorderStyle.FixedSingle
        Me.IscAnyImage.Name = "IscAnyImage"
        Me.IscAnyImage.Size = New Size(480, 360)
        Me.Label67.AutoSize = True
        Me.Label67.Location = New Point(6, 33)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New Size(42, 15)
        Me.Label67.Text = "試料名"
        Me.CboSampleName.Location = New Point(56, 30)
        Me.CboSampleName.Name = "CboSampleName"
        Me.CboSampleName.Size = New Size(160, 20)
        Me.BtnNewSample.Location = New Point(224, 30)
        Me.BtnNewSample.Name = "BtnNewSample"
        Me.BtnNewSample.Size = New Size(75, 23)
        Me.BtnNewSample.Text = "新規作成"
        Me.BtnSampleDetails.Location = New Point(307, 30)
        Me.BtnSampleDetails.Name = "BtnSampleDetails"
        Me.BtnSampleDetails.Size = New Size(75, 23)
        Me.BtnSampleDetails.Text = "詳細"
        Me.InputFolderLabel2.AutoSize = True
        Me.InputFolderLabel2.Location = New Point(6, 62)
        Me.InputFolderLabel2.Name = "InputFolderLabel2"
        Me.InputFolderLabel2.Size = New Size(102, 15)
        Me.InputFolderLabel2.Text = "入力画像フォルダ"
        Me.InputFolderBox.Location = New Point(6, 80)
        Me.InputFolderBox.Name = "InputFolderBox"
        Me.InputFolderBox.Size = New Size(300, 19)
        Me.InputBrowseButton.Location = New Point(314, 80)
        Me.InputBrowseButton.Name = "InputBrowseButton"
        Me.InputBrowseButton.Size = New Size(60, 23)
        Me.InputBrowseButton.Text = "参照"
        Me.IscIn.Location = New Point(6, 109)
        Me.IscIn.BorderStyle = BorderStyle.FixedSingle
        Me.IscIn.Name = "IscIn"
        Me.IscIn.Size = New Size(380, 300)
        Me.LblImageSize.AutoSize = True
        Me.LblImageSize.Location = New Point(6, 418)
        Me.LblImageSize.Name = "LblImageSize"
        Me.LblImageSize.Size = New Size(139, 15)
        Me.LblImageSize.Text = "Width: 0  Height: 0"
        Me.ImageNumberLabel2.AutoSize = True
        Me.ImageNumberLabel2.Location = New Point(6, 439)
        Me.ImageNumberLabel2.Name = "ImageNumberLabel2"
        Me.ImageNumberLabel2.Size = New Size(54, 15)
        Me.ImageNumberLabel2.Text = "画像番号"
        Me.CurrentImageNoBox.Location = New Point(68, 436)
        Me.CurrentImageNoBox.Name = "CurrentImageNoBox"
        Me.CurrentImageNoBox.Size = New Size(50, 19)
        Me.MaxImageCountLabel.AutoSize = True
        Me.MaxImageCountLabel.Location = New Point(126, 439)
        Me.MaxImageCountLabel.Name = "MaxImageCountLabel"
        Me.MaxImageCountLabel.Size = New Size(60, 15)
        Me.MaxImageCountLabel.Text = "/ 0"
        Me.ImageTrackBar2.Location = New Point(6, 461)
        Me.ImageTrackBar2.Name = "ImageTrackBar2"
        Me.ImageTrackBar2.Size = New Size(380, 45)
        Me.GammaLabel2.AutoSize = True
        Me.GammaLabel2.Location = New Point(6, 515)
        Me.GammaLabel2.Name = "GammaLabel2"
        Me.GammaLabel2.Size = New Size(96, 15)
        Me.GammaLabel2.Text = "ガンマ"
        Me.GammaBox.Location = New Point(110, 512)
        Me.GammaBox.Name = "GammaBox"
        Me.GammaBox.Size = New Size(45, 19)
        Me.GammaTrackBar2.Location = New Point(163, 512)
        Me.GammaTrackBar2.Name = "GammaTrackBar2"
        Me.GammaTrackBar2.Size = New Size(225, 45)
        Me.WindowCenterLabel.AutoSize = True
        Me.WindowCenterLabel.Location = New Point(6, 566)
        Me.WindowCenterLabel.Name = "WindowCenterLabel"
        Me.WindowCenterLabel.Size = New Size(96, 15)
        Me.WindowCenterLabel.Text = "ウィンドウレベル"
        Me.WindowCenterBox.Location = New Point(110, 563)
        Me.WindowCenterBox.Name = "WindowCenterBox"
        Me.WindowCenterBox.Size = New Size(45, 19)
        Me.WindowCenterTrackBar2.Location = New Point(163, 563)
        Me.WindowCenterTrackBar2.Name = "WindowCenterTrackBar2"
        Me.WindowCenterTrackBar2.Size = New Size(225, 45)
        Me.WindowWidthLabel.AutoSize = True
        Me.WindowWidthLabel.Location = New Point(6, 617)
        Me.WindowWidthLabel.Name = "WindowWidthLabel"
        Me.WindowWidthLabel.Size = New Size(96, 15)
        Me.WindowWidthLabel.Text = "ウィンドウ幅"
        Me.WindowWidthBox.Location = New Point(110, 614)
        Me.WindowWidthBox.Name = "WindowWidthBox"
        Me.WindowWidthBox.Size = New Size(45, 19)
        Me.WindowWidthTrackBar2.Location = New Point(163, 614)
        Me.WindowWidthTrackBar2.Name = "WindowWidthTrackBar2"
        Me.WindowWidthTrackBar2.Size = New Size(225, 45)
        Me.Label37.AutoSize = True
        Me.Label37.Location = New Point(6, 668)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New Size(90, 15)
        Me.Label37.Text = "Voxel Size X"
        Me.OriginalVoxelSizeXTextBox.Location = New Point(104, 665)
        Me.OriginalVoxelSizeXTextBox.Name = "OriginalVoxelSizeXTextBox"
        Me.OriginalVoxelSizeXTextBox.Size = New Size(55, 19)
        Me.Label49.AutoSize = True
        Me.Label49.Location = New Point(167, 668)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New Size(13, 15)
        Me.Label49.Text = "Y"
        Me.TxtOriginalVoxelSizeY.Location = New Point(188, 665)
        Me.TxtOriginalVoxelSizeY.Name = "TxtOriginalVoxelSizeY"
        Me.TxtOriginalVoxelSizeY.Size = New Size(55, 19)
        Me.Label33.AutoSize = True
        Me.Label33.Location = New Point(251, 668)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New Size(13, 15)
        Me.Label33.Text = "Z"
        Me.TxtOriginalVoxelSizeX.Location = New Point(272, 665)
        Me.TxtOriginalVoxelSizeX.Name = "TxtOriginalVoxelSizeX"
        Me.TxtOriginalVoxelSizeX.Size = New Size(55, 19)
        Me.GrpDebug.Controls.Add(Me.LblJobId)
        Me.GrpDebug.Controls.Add(Me.BtnWorkingDir)
        Me.GrpDebug.Location = New Point(6, 690)
        Me.GrpDebug.Name = "GrpDebug"
        Me.GrpDebug.Size = New Size(338, 51)
        Me.GrpDebug.Text = "デバッグ"
        Me.GrpDebug.Visible = False
        Me.LblJobId.AutoSize = True
        Me.LblJobId.Location = New Point(8, 23)
        Me.LblJobId.Name = "LblJobId"
        Me.LblJobId.Size = New Size(200, 15)
        Me.LblJobId.Text = "JobID"
        Me.BtnWorkingDir.Location = New Point(216, 20)
        Me.BtnWorkingDir.Name = "BtnWorkingDir"
        Me.BtnWorkingDir.Size = New Size(114, 23)
        Me.BtnWorkingDir.Text = "WorkingDir削除"
        Me.InfoLabel.AutoSize = True
        Me.InfoLabel.Location = New Point(352, 693)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New Size(41, 15)
        Me.InfoLabel.Text = "MIPHA"
        Me.MenuStrip1.Items.AddRange(New ToolStripItem() {Me.SettingToolStripMenuItem, Me.ToolStripMenuItem1, Me.UserOnlyMenuItem, Me.DebugDMenuItem, Me.ExitMenuItem})
        Me.MenuStrip1.Location = New Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New Size(1280, 24)
        Me.SettingToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.SaveSettingsToolStripMenuItem, Me.ReadSettingsToolStripMenuItem})
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        Me.SettingToolStripMenuItem.Text = "設定"
        Me.SaveSettingsToolStripMenuItem.Name = "SaveSettingsToolStripMenuItem"
        Me.SaveSettingsToolStripMenuItem.Text = "設定の保存"
        Me.ReadSettingsToolStripMenuItem.Name = "ReadSettingsToolStripMenuItem"
        Me.ReadSettingsToolStripMenuItem.Text = "設定の読込"
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New ToolStripItem() {Me.ToolStripMenuItemManual, Me.ToolStripMenuItemBbs, Me.CheckUpdateMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "ヘルプ"
        Me.ToolStripMenuItemManual.Name = "ToolStripMenuItemManual"
        Me.ToolStripMenuItemManual.Text = "マニュアル"
        Me.ToolStripMenuItemBbs.Name = "ToolStripMenuItemBbs"
        Me.ToolStripMenuItemBbs.Text = "掲示板"
        Me.CheckUpdateMenuItem.Name = "CheckUpdateMenuItem"
        Me.CheckUpdateMenuItem.Text = "ホームページ"
        Me.UserOnlyMenuItem.Name = "UserOnlyMenuItem"
        Me.UserOnlyMenuItem.Text = "ユーザー専用"
        Me.DebugDMenuItem.Name = "DebugDMenuItem"
        Me.DebugDMenuItem.Text = "デバッグ"
        Me.ExitMenuItem.Name = "ExitMenuItem"
        Me.ExitMenuItem.Text = "終了"
        Me.StatusBar.Items.AddRange(New ToolStripItem() {Me.StatusMessageLabel})
        Me.StatusBar.Location = New Point(0, 838)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New Size(1280, 22)
        Me.StatusMessageLabel.Name = "StatusMessageLabel"
        Me.GASearchBackgroundWorker.WorkerReportsProgress = True
        Me.GASearchBackgroundWorker.WorkerSupportsCancellation = True
        Me.ClientSize = New Size(1280, 860)
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.Label67)
        Me.Controls.Add(Me.CboSampleName)
        Me.Controls.Add(Me.BtnNewSample)
        Me.Controls.Add(Me.BtnSampleDetails)
        Me.Controls.Add(Me.InputFolderLabel2)
        Me.Controls.Add(Me.InputFolderBox)
        Me.Controls.Add(Me.InputBrowseButton)
        Me.Controls.Add(Me.IscIn)
        Me.Controls.Add(Me.LblImageSize)
        Me.Controls.Add(Me.ImageNumberLabel2)
        Me.Controls.Add(Me.CurrentImageNoBox)
        Me.Controls.Add(Me.MaxImageCountLabel)
        Me.Controls.Add(Me.ImageTrackBar2)
        Me.Controls.Add(Me.GammaLabel2)
        Me.Controls.Add(Me.GammaBox)
        Me.Controls.Add(Me.GammaTrackBar2)
        Me.Controls.Add(Me.WindowCenterLabel)
        Me.Controls.Add(Me.WindowCenterBox)
        Me.Controls.Add(Me.WindowCenterTrackBar2)
        Me.Controls.Add(Me.WindowWidthLabel)
        Me.Controls.Add(Me.WindowWidthBox)
        Me.Controls.Add(Me.WindowWidthTrackBar2)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.OriginalVoxelSizeXTextBox)
        Me.Controls.Add(Me.Label49)
        Me.Controls.Add(Me.TxtOriginalVoxelSizeY)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.TxtOriginalVoxelSizeX)
        Me.Controls.Add(Me.GrpDebug)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusBar)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "MIPHA"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
