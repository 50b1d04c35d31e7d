Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents AllFractaCheck As System.Windows.Forms.CheckBox
    Friend WithEvents CurvatureCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FractaCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FeretToolTip As System.Windows.Forms.ToolTip

    Private Delegate Sub ThreadCompletedDelegate()

    Private Delegate Sub delegate_Progless(cnt As Integer)

#Region "イベント"

    ''' <summary>
    ''' Handles the button click and forwards it to the three-argument overload with True as the
    ''' extra argument, which a Handles method cannot take directly.
    ''' </summary>
    Private Sub ForwardMultiAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMultiAll.Click
        btnMultiAll_Click(sender, e, True)
    End Sub

#End Region

End Class
