Imports mipha
Namespace Global.Launcher
    
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "14.0.0.0")>  _
    Partial Friend NotInheritable Class AppSettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As AppSettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New AppSettings()),AppSettings)
        
        Public Shared ReadOnly Property [Default]() As AppSettings
            Get
                Return defaultInstance
            End Get
        End Property
        
#Region "My.Settings 自動保存機能"
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object
#End Region
    End Class
End Namespace

Namespace Global.Launcher
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module SettingsAccess
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property [Default]() As Global.Launcher.AppSettings
            Get
                Return Global.Launcher.AppSettings.[Default]
            End Get
        End Property
    End Module
End Namespace
