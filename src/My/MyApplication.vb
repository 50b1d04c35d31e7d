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
            If New frmSerial().ShowDialog() = DialogResult.OK Then
                Return True
            End If
            HideSplashScreen()
            Return False
        End Function

    End Class

End Namespace
