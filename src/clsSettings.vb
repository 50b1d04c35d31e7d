''' <summary>
''' Holds one named set of options as auto-properties with default values, with no logic of its own.
''' Text and Number label the set. Most options come in pairs: a plain one and one prefixed "All"
''' with the same type and default, so the two groups can be set independently. The region groups
''' the values marked for passing to Form3, while the rest hold voxel sizes, tool and file paths,
''' and analysis switches. Every value starts from the initializer on its own line, applied whenever
''' a new instance is built.
''' </summary>
Public Class clsSettings
    Public Property Text As String = "Text" 'メニュー表示名
    ''' <summary>
    ''' Number defaults to 0, and nothing in this class checks that it differs between sets.
    ''' </summary>
    Public Property Number As Integer = 0 '設定IDナンバー
#Region "Form3に値渡し"
    Public Property InputFolder As String = ""
    Public Property InputVoxelSizeX As Double = 1
    Public Property InputVoxelSizeY As Double = 1
    Public Property InputVoxelSizeZ As Double = 1
    Public Property DigitsURL As String = ""
    Public Property CraftItOutput1 As String = ""
    Public Property CraftItOutput2 As String = ""
    ''' <summary>
    ''' This property has no initializer, so it starts as Nothing rather than an empty string. The
    ''' same holds for the other filter, classifier and width strings that lack "= """, so readers
    ''' must handle Nothing.
    ''' </summary>
    Public Property CraftItOutFilter1 As String
    Public Property CraftItOutFilter2 As String
    Public Property TWSOutput As String = ""
    Public Property TWSClassifier As String
    Public Property AllTWSClassifier As String
    Public Property PreprocessOutput As String = ""
    Public Property PreprocessMacro As String = ""
    Public Property PreprocessedWidth As String
    ''' <summary>
    ''' Of the three per-stage target switches, only TWS is on by default. The All versions further
    ''' down follow the same pattern.
    ''' </summary>
    Public Property TargetPreprocess As Boolean = False
    Public Property TargetCraftIT As Boolean = False
    Public Property TargetTWS As Boolean = True
    Public Property Out2dAverage As Boolean = True
    Public Property Out2dStandardDeviation As Boolean = False
    Public Property Out2dCount As Boolean = True
    Public Property Out2dShape As Boolean = True
    Public Property Out2dEllipse As Boolean = True
    Public Property Out2dFeret As Boolean = True
    Public Property AllOut2dAverage As Boolean = True
    Public Property AllOut2dStandardDeviation As Boolean = False
    Public Property AllOut2dCount As Boolean = True
    Public Property AllOut2dShape As Boolean = True
    Public Property AllOut2dEllipse As Boolean = True
    Public Property AllOut2dFeret As Boolean = True
    Public Property AllTargetPreprocess As Boolean = False
    ''' <summary>
    ''' Area and volume limits default to 0 for both minimum and maximum, so a fresh set has min
    ''' equal to max. Nothing here checks that min stays at or below max.
    ''' </summary>
    Public Property RangeAreaMax As Long = 0
    Public Property RangeAreaMin As Long = 0
    Public Property AllRangeAreaMax As Long = 0
    Public Property AllRangeAreaMin As Long = 0
    Public Property RangeVolumeMax As Long = 0
    Public Property RangeVolumeMin As Long = 0
    Public Property AllRangeVolumeMax As Long = 0
    Public Property AllRangeVolumeMin As Long = 0
    Public Property AllTargetCraftIT As Boolean = False
    Public Property AllTargetTWS As Boolean = True
    Public Property IncludeHoles As Boolean = False
    Public Property ExcludeEdges As Boolean = False
    Public Property Futa As Boolean = False
    Public Property NonSmoothing As Boolean = False
    Public Property NotDisplayAnalyzeResult As Boolean = False
    Public Property NotGenerateSurface As Boolean = False
    Public Property Out3dEuler As Boolean = True
    Public Property Out3dGenus As Boolean = True
    Public Property Out3dShpericity As Boolean = True
    Public Property Out3dStandardDeviation As Boolean = False
    ''' <summary>
    ''' In code, VB resolves this lowercase "all" name case-insensitively, but reflection-based
    ''' tools see it exactly as it is spelled here.
    ''' </summary>
    Public Property allOut3dStandardDeviation As Boolean = False
    Public Property SkeletonGen As Boolean = True
    Public Property AllSkeletonGen As Boolean = True
    ''' <summary>
    ''' SkeletonClass defaults to 1, while ClassNumber3d below defaults to 2.
    ''' </summary>
    Public Property SkeletonClass As Long = 1
    Public Property AllSkeletonClass As Long = 1
    Public Property SkeletonPath As String = ""
    Public Property AllSkeletonPath As String = ""
    Public Property MergeDist As Long = 0
    Public Property AllMergeDist As Long = 0
    Public Property OutFeret As Boolean = True
    Public Property AllOutFeret As Boolean = True
    Public Property AllOutAfterProcess As Boolean = False
    Public Property OutAfterAnalysis As Boolean = False
    Public Property AllOutAfterAnalysis As Boolean = False
    Public Property AllFuta As Boolean = False
    Public Property AllNonSmoothing As Boolean = False
    Public Property AllNotDisplayAnalyzeResult As Boolean = False
    Public Property AllNotGenerateSurface As Boolean = False
#End Region

    ''' <summary>
    ''' Voxel sizes default to 1 rather than 0, so none of them is zero unless a caller assigns it.
    ''' </summary>
    Public Property VoxelSizeX As Double = 1
    Public Property VoxelSizeY As Double = 1
    Public Property VoxelSizeZ As Double = 1
    Public Property AllVoxelSizeX As Double = 1
    Public Property AllVoxelSizeY As Double = 1
    Public Property AllVoxelSizeZ As Double = 1
    Public Property AvizoAmiraPath As String = ""
    Public Property ExcelPath As String = ""
    ''' <summary>
    ''' ExcelDataPath has no initializer and starts as Nothing, unlike ExcelPath just above it,
    ''' which starts as an empty string.
    ''' </summary>
    Public Property ExcelDataPath As String
    ''' <summary>
    ''' AllPredictionModelFilePath and AllPredictModelFilePath further down are two separate
    ''' properties, each holding its own value.
    ''' </summary>
    Public Property AllPredictionModelFilePath As String = ""
    Public Property UseAvizo92 As Boolean = False
    Public Property AnalyzeCsvOutputFolder As String = ""
    Public Property AllDigitsURL As String = ""
    Public Property AllCraftItOutput1 As String = ""
    Public Property AllCraftItOutput2 As String = ""
    Public Property AllCraftItOutFilter1 As String
    Public Property AllCraftItOutFilter2 As String
    Public Property AllTWSOutput As String = ""
    Public Property AllPreprocessOutput As String = ""
    Public Property AllPreprocessMacro As String = ""
    Public Property AllPreprocessedWidth As String
    Public Property AllIncludeHoles As Boolean = False
    Public Property AllExcludeEdges As Boolean = False
    Public Property AllAvizoAmiraPath As String = ""
    Public Property AllOrganizationDataFilePath As String = ""
    Public Property AllUseAvizo92 As Boolean = False
    Public Property AllAnalyzeCsvOutputFolder As String = ""
    Public Property AllAnalyzeFolder As String = ""
    Public Property AllDigits As Boolean = False
    Public Property InverseAnalysisPath As String = ""
    Public Property AllInverseAnalysisPath As String = ""
    Public Property AllTargetDataFilePath As String = ""
    Public Property AllPredictModelFilePath As String = ""
    Public Property ClassNumber3d As Integer = 2
    ''' <summary>
    ''' As with allOut3dStandardDeviation, VB code finds this name regardless of case, but
    ''' reflection shows the casing written here.
    ''' </summary>
    Public Property AllclassNumber3d As Integer = 2
    Public Property AllOut3dEuler As Boolean = True
    Public Property AllOut3dGenus As Boolean = True
    Public Property AllOut3dShpericity As Boolean = True
    Public Property Out3dFracta As Boolean = False
    Public Property Out3dCurvature As Boolean = False
    Public Property AllOut3dFracta As Boolean = False
    Public Property AllOut3dCurvature As Boolean = False
    ''' <summary>
    ''' The three Chk switches all start as True.
    ''' </summary>
    Public Property ChkAllProcess As Boolean = True
    Public Property ChkAll2dAnalysis As Boolean = True
    Public Property ChkAll3dAnalysis As Boolean = True

    ''' <summary>
    ''' The property initializers above run as part of this parameterless constructor, so "New
    ''' clsSettings()" yields an instance holding exactly the listed defaults.
    ''' </summary>
    Public Sub New()
    End Sub
End Class
