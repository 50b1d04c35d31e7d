' Fills the splash labels on load from the assembly version and the available period.
Partial Public NotInheritable Class SplashScreen1

    Public Sub New()
        InitializeComponent()
        AddHandler Load, AddressOf SplashScreen1_Load
    End Sub

    Private Sub SplashScreen1_Load(ByVal sender As Object, ByVal e As EventArgs)
        'バージョン {0}.{1}.{2} と使用可能期間を表示する
        Dim v As Version = GetType(SplashScreen1).Assembly.GetName().Version
        VersionLabel.Text = String.Format(VersionLabel.Text, v.Major, v.Minor, v.Build)
        UseDayLabel.Text &= AppHelpers.availablePeriod
    End Sub

End Class
