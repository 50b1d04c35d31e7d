Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents AllFractaCheck As System.Windows.Forms.CheckBox
    Friend WithEvents CurvatureCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FractaCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FeretToolTip As System.Windows.Forms.ToolTip

    Private Delegate Sub ThreadCompletedDelegate()

    Private Delegate Sub ProgressValueDelegate(cnt As Integer)

#Region "イベント"

    ''' <summary>
    ''' Handles the button click and forwards it to OnBatchProcessClicked, the multi-sample batch,
    ''' which has no Handles clause of its own, so one click runs it once.
    ''' </summary>
    Private Sub ForwardMultiAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoMultiAllButton.Click
        OnBatchProcessClicked(sender, e)
    End Sub

#End Region

End Class
