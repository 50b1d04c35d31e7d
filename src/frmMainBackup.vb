Imports System.IO
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub OnFirstFolderTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimAnalyze3d.Tick

        If _analysisDone2 = True Then
            Dim summaryPath As String = Path.Combine(TxtAnalyzeCsvOutputFolder.Text, "AllClasses2d.csv")

            If File.Exists(summaryPath) = False Then
                WriteSummaryTemplate(TxtAnalyzeCsvOutputFolder.Text)
                Thread.Sleep(500)
            End If

            Dim statisticsPath As String = TxtAnalyzeCsvOutputFolder3d.Text + "\Classified-image0000.MaterialStatistics.csv"

            ' Until the file exists and no other process holds it open, this waits for a later
            ' tick, so a file still being written is not read.
            If File.Exists(statisticsPath) = True AndAlso IsFileAlreadyOpen(statisticsPath) = False Then

                ProcessMaterialStatistics(TxtAnalyzeCsvOutputFolder.Text)
                ' Clearing the flag and stopping the timer make each run process only once.
                _analysisDone2 = False
                TimAnalyze3d.Stop()
            End If
        End If

    End Sub

    Private Sub OnSecondFolderTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimAllAnalyze3d.Tick

        If _analysisDone2 = True Then
            Dim summaryPath As String = Path.Combine(TxtAllAnalyzeCsvOutputFolder.Text, "AllClasses2d.csv")

            If File.Exists(summaryPath) = False Then
                WriteSummaryTemplate(TxtAllAnalyzeCsvOutputFolder.Text)
                Thread.Sleep(500)
            End If

            Dim statisticsPath As String = TxtAllAnalyzeCsvOutputFolder.Text + "\Classified-image0000.MaterialStatistics.csv"

            If File.Exists(statisticsPath) = True AndAlso IsFileAlreadyOpen(statisticsPath) = False Then

                ProcessMaterialStatistics(TxtAllAnalyzeCsvOutputFolder.Text)
                _analysisDone2 = False
                TimAllAnalyze3d.Stop()
            End If
        End If

    End Sub


End Class
