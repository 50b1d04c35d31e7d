Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Function OnInitialize(commandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
            ' Set before base OnInitialize shows the splash; 3000 ms is 3 seconds.
            Me.MinimumSplashScreenDisplayTime = 3000
            ' Relative paths such as "WorkingDir\" and ".\\fiji-win64\..." resolve against the exe folder.
            Environment.CurrentDirectory = AppHelpers.AppDirectory
            ' Read before the splash shows it.
            AppHelpers.availablePeriod = AppHelpers.Read("Software\melrilin\reg")
            Return MyBase.OnInitialize(commandLineArgs) AndAlso CheckLicense()
        End Function

        ''' <summary>
        ''' With no stored period, or one that has passed, frmSerial asks for the serial code; unless
        ''' it is accepted the program ends.
        ''' </summary>
        Private Function CheckLicense() As Boolean
            If IsDate(AppHelpers.availablePeriod) AndAlso CDate(AppHelpers.availablePeriod) >= Today Then
                Return True
            End If
            ' Disposed here, before its owner goes: a dialog left to the finalizer ends the program under Mono.
            Using serial As New frmSerial()
                If serial.ShowDialog() = DialogResult.OK Then
                    Return True
                End If
            End Using
            HideSplashScreen()
            Return False
        End Function

        ''' <summary>
        ''' An exception that escapes an event handler shows its message and the program goes on, as
        ''' the framework's exception dialog lets it on Windows.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(sender As Object, e As Global.Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            MessageBox.Show(e.Exception.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.ExitApplication = False
        End Sub

    End Class

End Namespace
