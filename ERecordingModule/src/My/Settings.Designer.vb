Option Strict On
Option Explicit On


Namespace My

    ''' <summary>
    ''' The provider types that Repository creates, the application id, and the two connection
    ''' string templates that Repository.CreateConnectionString fills in.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.PackageProvider")> _
        Public ReadOnly Property PackageProvider() As String
            Get
                Return CType(Me("PackageProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.InstrumentsProvider")> _
        Public ReadOnly Property InstrumentProvider() As String
            Get
                Return CType(Me("InstrumentProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.HistoryProvider")> _
        Public ReadOnly Property HistoryProvider() As String
            Get
                Return CType(Me("HistoryProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.RejectionsProvider")> _
        Public ReadOnly Property RejectionProvider() As String
            Get
                Return CType(Me("RejectionProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.StatusProvider")> _
        Public ReadOnly Property StatusProvider() As String
            Get
                Return CType(Me("StatusProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.VendorProvider")> _
        Public ReadOnly Property VendorProvider() As String
            Get
                Return CType(Me("VendorProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.PackageXmlProvider")> _
        Public ReadOnly Property PackageXmlProvider() As String
            Get
                Return CType(Me("PackageXmlProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.NonPersistent.EndorsementProvider")> _
        Public ReadOnly Property EndorsementProvider() As String
            Get
                Return CType(Me("EndorsementProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.OptionsSqlProvider")> _
        Public ReadOnly Property OptionsProvider() As String
            Get
                Return CType(Me("OptionsProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.ValidationActionProvider")> _
        Public ReadOnly Property ValidationActionProvider() As String
            Get
                Return CType(Me("ValidationActionProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.CheckoutProvider")> _
        Public ReadOnly Property CheckoutProvider() As String
            Get
                Return CType(Me("CheckoutProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.DocumentsProvider")> _
        Public ReadOnly Property DocumentProvider() As String
            Get
                Return CType(Me("DocumentProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.ReceiptProvider")> _
        Public ReadOnly Property ReceiptProvider() As String
            Get
                Return CType(Me("ReceiptProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.TransactionsProvider")> _
        Public ReadOnly Property TransactionProvider() As String
            Get
                Return CType(Me("TransactionProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.WorkflowProvider")> _
        Public ReadOnly Property WorkflowProvider() As String
            Get
                Return CType(Me("WorkflowProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("ERecordingModule.DataAccess.Entity.ImageProvider")> _
        Public ReadOnly Property ImagesProvider() As String
            Get
                Return CType(Me("ImagesProvider"), String)
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ApplicationId() As String
            Get
                Return CType(Me("ApplicationId"), String)
            End Get
            Set(ByVal value As String)
                Me("ApplicationId") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source={0};Initial Catalog={1};Integrated Security=True;MultipleActiveResultSets=True;Enlist=False")> _
        Public Property eRecordingClientConnectionString() As String
            Get
                Return CType(Me("eRecordingClientConnectionString"), String)
            End Get
            Set(ByVal value As String)
                Me("eRecordingClientConnectionString") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source={0};Initial Catalog={1};User Id={2};Password={3};MultipleActiveResultSets=True;Enlist=False")> _
        Public Property eRecordingServerConnectionString() As String
            Get
                Return CType(Me("eRecordingServerConnectionString"), String)
            End Get
            Set(ByVal value As String)
                Me("eRecordingServerConnectionString") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.ERecordingModule.My.MySettings
            Get
                Return Global.ERecordingModule.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
