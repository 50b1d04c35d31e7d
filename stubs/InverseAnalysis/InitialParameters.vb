' 逆解析ライブラリ InverseAnalysis.dll の InitialParameters (逆解析画面の初期値の保存・取得) の代替
' 値は実行ファイルと同じフォルダの InitialParameters.txt に「名前<TAB>値」で保存する
Public Class InitialParameters
    Private ReadOnly filePath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "InitialParameters.txt")
    Private ReadOnly values As New Dictionary(Of String, String)

    Public Sub New()
        If File.Exists(filePath) Then
            For Each line As String In File.ReadAllLines(filePath, System.Text.Encoding.UTF8)
                Dim kv() As String = line.Split(ControlChars.Tab)
                If kv.Length = 2 Then values(kv(0)) = kv(1)
            Next
        End If
    End Sub

    Private Function GetValue(ByVal name As String) As String
        If values.ContainsKey(name) Then Return values(name)
        Return ""
    End Function

    Private Sub SetValue(ByVal name As String, ByVal value As String)
        values(name) = If(value, "").Replace(ControlChars.Tab, " ").Replace(vbCr, " ").Replace(vbLf, " ")
        File.WriteAllLines(filePath, values.Select(Function(kv) kv.Key & ControlChars.Tab & kv.Value).ToArray(), System.Text.Encoding.UTF8)
    End Sub

    Private Function GetArray(ByVal name As String, ByVal upper As Integer) As String()
        Dim result(upper) As String
        For i As Integer = 0 To upper
            result(i) = GetValue(name & "(" & i & ")")
        Next
        Return result
    End Function

    Private Sub SetArray(ByVal name As String, ByVal value() As String)
        If value Is Nothing Then Return
        For i As Integer = 0 To value.Length - 1
            SetValue(name & "(" & i & ")", value(i))
        Next
    End Sub

    Public Function GetTargetSettingMode() As String
        Return GetValue("TargetSettingMode")
    End Function
    Public Sub SetTargetSettingMode(ByVal value As String)
        SetValue("TargetSettingMode", value)
    End Sub
    Public Function GetInitialCharacteristicCurveFilePath() As String
        Return GetValue("CharacteristicCurveFilePath")
    End Function
    Public Sub SetInitialCharacteristicCurveFilePath(ByVal value As String)
        SetValue("CharacteristicCurveFilePath", value)
    End Sub
    Public Function GetInitialCharacteristicValueSettingMode() As String
        Return GetValue("CharacteristicValueSettingMode")
    End Function
    Public Sub SetInitialCharacteristicValueSettingMode(ByVal value As String)
        SetValue("CharacteristicValueSettingMode", value)
    End Sub
    Public Function GetInitialCharacteristicValue() As String()
        Return GetArray("CharacteristicValue", 2)
    End Function
    Public Sub SetInitialCharacteristicValue(ByVal value() As String)
        SetArray("CharacteristicValue", value)
    End Sub
    Public Function GetInitialMultiFitnessEvaluationFactors() As String()
        Return GetArray("MultiFitnessEvaluationFactors", 3)
    End Function
    Public Sub SetInitialMultiFitnessEvaluationFactors(ByVal value() As String)
        SetArray("MultiFitnessEvaluationFactors", value)
    End Sub
    Public Function GetInitialNormalizedEvaluationFlag() As String
        Return GetValue("NormalizedEvaluationFlag")
    End Function
    Public Sub SetInitialNormalizedEvaluationFlag(ByVal value As String)
        SetValue("NormalizedEvaluationFlag", value)
    End Sub
    Public Function GetInitialPredictModelFilePath() As String
        Return GetValue("PredictModelFilePath")
    End Function
    Public Sub SetInitialPredictModelFilePath(ByVal value As String)
        SetValue("PredictModelFilePath", value)
    End Sub
    Public Function GetInitialPredictModelInputVariableNumber() As String
        Return GetValue("PredictModelInputVariableNumber")
    End Function
    Public Sub SetInitialPredictModelInputVariableNumber(ByVal value As String)
        SetValue("PredictModelInputVariableNumber", value)
    End Sub
    Public Function GetInitialPredictModelOutputVariableNumber() As String
        Return GetValue("PredictModelOutputVariableNumber")
    End Function
    Public Sub SetInitialPredictModelOutputVariableNumber(ByVal value As String)
        SetValue("PredictModelOutputVariableNumber", value)
    End Sub
    Public Function GetInitialVariableRanges() As String(,)
        Dim result(10, 3) As String
        For i As Integer = 0 To 10
            For j As Integer = 0 To 3
                result(i, j) = GetValue("VariableRanges(" & i & "," & j & ")")
            Next
        Next
        Return result
    End Function
    Public Sub SetInitialVariableRanges(ByVal value(,) As String)
        If value Is Nothing Then Return
        For i As Integer = 0 To value.GetUpperBound(0)
            For j As Integer = 0 To value.GetUpperBound(1)
                SetValue("VariableRanges(" & i & "," & j & ")", value(i, j))
            Next
        Next
    End Sub
    Public Function GetInitialPopulationSize() As String
        Return GetValue("PopulationSize")
    End Function
    Public Sub SetInitialPopulationSize(ByVal value As String)
        SetValue("PopulationSize", value)
    End Sub
    Public Function GetInitialMaxGenerationNumber() As String
        Return GetValue("MaxGenerationNumber")
    End Function
    Public Sub SetInitialMaxGenerationNumber(ByVal value As String)
        SetValue("MaxGenerationNumber", value)
    End Sub
    Public Function GetInitialCrossoverRate() As String
        Return GetValue("CrossoverRate")
    End Function
    Public Sub SetInitialCrossoverRate(ByVal value As String)
        SetValue("CrossoverRate", value)
    End Sub
    Public Function GetInitialMutationRate() As String
        Return GetValue("MutationRate")
    End Function
    Public Sub SetInitialMutationRate(ByVal value As String)
        SetValue("MutationRate", value)
    End Sub
    Public Function GetInitialNumberOfTopRatingCases() As String
        Return GetValue("NumberOfTopRatingCases")
    End Function
    Public Sub SetInitialNumberOfTopRatingCases(ByVal value As String)
        SetValue("NumberOfTopRatingCases", value)
    End Sub
    Public Function GetInitialAutoOpenResultFileFlag() As String
        Return GetValue("AutoOpenResultFileFlag")
    End Function
    Public Sub SetInitialAutoOpenResultFileFlag(ByVal value As String)
        SetValue("AutoOpenResultFileFlag", value)
    End Sub
End Class
