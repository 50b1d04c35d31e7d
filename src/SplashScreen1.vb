Partial Public NotInheritable Class SplashScreen1

    Public Sub New()
        InitializeComponent()
        ' Load is wired here by hand rather than with Handles, so SplashScreen1_Load runs for
        ' forms made through this constructor.
        AddHandler Load, AddressOf SplashScreen1_Load
    End Sub

End Class
