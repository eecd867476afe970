Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The plug-in's user-scoped settings: the saved licence details, the log options and the
    ''' defaults of the report dialogs.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.10.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Key() As String
            Get
                Return CType(Me("Key"), String)
            End Get
            Set(ByVal value As String)
                Me("Key") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property RegisteredEmail() As String
            Get
                Return CType(Me("RegisteredEmail"), String)
            End Get
            Set(ByVal value As String)
                Me("RegisteredEmail") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property RegisteredCompany() As String
            Get
                Return CType(Me("RegisteredCompany"), String)
            End Get
            Set(ByVal value As String)
                Me("RegisteredCompany") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LogFileFolderV2() As String
            Get
                Return CType(Me("LogFileFolderV2"), String)
            End Get
            Set(ByVal value As String)
                Me("LogFileFolderV2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property DebugLevel() As String
            Get
                Return CType(Me("DebugLevel"), String)
            End Get
            Set(ByVal value As String)
                Me("DebugLevel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ClearLogFile() As Boolean
            Get
                Return CType(Me("ClearLogFile"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ClearLogFile") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property UpgradeSettings() As Boolean
            Get
                Return CType(Me("UpgradeSettings"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("UpgradeSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DefSaveToFile() As String
            Get
                Return CType(Me("DefSaveToFile"), String)
            End Get
            Set(ByVal value As String)
                Me("DefSaveToFile") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property DefPublishingProfile() As Integer
            Get
                Return CType(Me("DefPublishingProfile"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("DefPublishingProfile") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DefStyleType() As String
            Get
                Return CType(Me("DefStyleType"), String)
            End Get
            Set(ByVal value As String)
                Me("DefStyleType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DefExactMatch() As Boolean
            Get
                Return CType(Me("DefExactMatch"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DefExactMatch") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DefMatchCase() As Boolean
            Get
                Return CType(Me("DefMatchCase"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DefMatchCase") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property DefFindStyle() As Integer
            Get
                Return CType(Me("DefFindStyle"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("DefFindStyle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DefFindText() As String
            Get
                Return CType(Me("DefFindText"), String)
            End Get
            Set(ByVal value As String)
                Me("DefFindText") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DefMatchStyles() As Boolean
            Get
                Return CType(Me("DefMatchStyles"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DefMatchStyles") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DefCreateNewBook() As Boolean
            Get
                Return CType(Me("DefCreateNewBook"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DefCreateNewBook") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DefIncludeHeadingStyles() As Boolean
            Get
                Return CType(Me("DefIncludeHeadingStyles"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DefIncludeHeadingStyles") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DefIncludeVariantTopics() As Boolean
            Get
                Return CType(Me("DefIncludeVariantTopics"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DefIncludeVariantTopics") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DefIncludeTopicText() As Boolean
            Get
                Return CType(Me("DefIncludeTopicText"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DefIncludeTopicText") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property DefTopicTemplates() As Integer
            Get
                Return CType(Me("DefTopicTemplates"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("DefTopicTemplates") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property DefPrimaryReleaseState() As Integer
            Get
                Return CType(Me("DefPrimaryReleaseState"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("DefPrimaryReleaseState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property DefVariantReleaseState() As Integer
            Get
                Return CType(Me("DefVariantReleaseState"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("DefVariantReleaseState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Field Label:")> _
        Public Property DefTruncateCol1() As String
            Get
                Return CType(Me("DefTruncateCol1"), String)
            End Get
            Set(ByVal value As String)
                Me("DefTruncateCol1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("FIELD_CODE")> _
        Public Property DefReportHeadingCol1() As String
            Get
                Return CType(Me("DefReportHeadingCol1"), String)
            End Get
            Set(ByVal value As String)
                Me("DefReportHeadingCol1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("FIELD_HELP_TEXT")> _
        Public Property DefReportHeadingCol2() As String
            Get
                Return CType(Me("DefReportHeadingCol2"), String)
            End Get
            Set(ByVal value As String)
                Me("DefReportHeadingCol2") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.aitextrapi_object_reports.My.MySettings
            Get
                Return Global.aitextrapi_object_reports.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
