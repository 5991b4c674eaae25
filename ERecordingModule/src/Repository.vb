' Static gateway to the data layer: it holds the process-wide connection string and application
' id, builds Entity Framework contexts from that string, and hands out one provider instance per
' data area. A CreateConnectionString overload must run before GetContext, and every overload
' forwards the same string to Utilities.Repository so both layers work against one database.
' Providers are built on first access from type names in application settings and then reused for
' the life of the process; Taxes is the exception and is always a TaxProvider.
Imports System.Data.Entity
Imports ERecordingModule.DataAccess
Imports ERecordingModule.DataAccess.Entity
Imports Utilities.Workflow

Public Class Repository
    ''' <summary>
    ''' Holds the string from the most recent CreateConnectionString call; GetContext reads it on
    ''' each call, so a change affects only contexts created afterwards.
    ''' </summary>
    Public Shared ConnectionInfo As String = String.Empty
    ''' <summary>
    ''' Empty until SetApplicationId runs, which keeps it equal to My.Settings.ApplicationId and to
    ''' the value given to Utilities.Repository.
    ''' </summary>
    Public Shared ApplicationId As String = String.Empty
    ''' <summary>
    ''' Each provider field starts as Nothing, is filled once by its property getter, and is then
    ''' shared by all callers.
    ''' </summary>
    Private Shared _packageProvider As APackageProvider = Nothing
    Private Shared _instrumentProvider As AInstrumentProvider = Nothing
    Private Shared _historyProvider As APackageHistoryProvider = Nothing
    Private Shared _rejectionsProvider As ARejectionsProvider = Nothing
    Private Shared _statusProvider As AStatusProvider = Nothing
    Private Shared _vendorProvider As AVendorProvider = Nothing
    Private Shared _packageXmlProvider As APackageXmlProvider = Nothing
    Private Shared _packageEndorsementProvider As AEndorsementProvider = Nothing
    Private Shared _optionsProvider As AOptionsProvider = Nothing
    Private Shared _validationActionProvider As AValidationActionProvider = Nothing
    Private Shared _checkoutProvider As ACheckoutProvider = Nothing
    Private Shared _documentProvider As ADocumentProvider = Nothing
    Private Shared _receiptProvider As AReceiptProvider = Nothing
    Private Shared _transactionProvider As ATransactionProvider = Nothing
    Private Shared _workflowProvider As AWorkflowProvider = Nothing
    Private Shared _imageProvider As AImageProvider = Nothing
    Private Shared _documentTaxesProvider As TaxProvider = Nothing

    ''' <summary>
    ''' The client setting holds a template with {0} for the server and {1} for the database; the
    ''' template is kept, so a later call can name another server or database. This must run
    ''' before GetContext, which reads ConnectionInfo on every call.
    ''' </summary>
    Public Shared Sub CreateConnectionString(serverName As String, databaseName As String)
        ConnectionInfo = String.Format(My.Settings.eRecordingClientConnectionString, serverName, databaseName)
        Utilities.Repository.CreateConnectionString(ConnectionInfo)
    End Sub

    Public Shared Sub SetApplicationId(parentId As String)
        ' Setting, shared field and Utilities.Repository all receive the same id, so code reading
        ' any one of them sees it.
        My.Settings.ApplicationId = parentId
        ApplicationId = parentId
        Utilities.Repository.SetApplicationId(parentId)
    End Sub

    ''' <summary>
    ''' The server setting template takes {0} server, {1} database, {2} user and {3} password.
    ''' It is kept like the client template, and ConnectionInfo switches to the server string.
    ''' </summary>
    Public Shared Sub CreateConnectionString(serverName As String, databaseName As String, userName As String, password As String)
        ' The four arguments fill {0} to {3} by position; a template with a placeholder beyond {3}
        ' makes String.Format throw FormatException.
        ConnectionInfo = String.Format(My.Settings.eRecordingServerConnectionString, serverName, databaseName, userName, password)
        Utilities.Repository.CreateConnectionString(ConnectionInfo)
    End Sub

    Public Shared Sub CreateConnectionString(connectionString As String)
        ' This overload replaces the client template itself, so a later two-argument call formats
        ' this string instead; if it has no {0} or {1}, that call returns it unchanged.
        My.Settings.eRecordingClientConnectionString = connectionString
        ConnectionInfo = My.Settings.eRecordingClientConnectionString
        Utilities.Repository.CreateConnectionString(ConnectionInfo)
    End Sub

    Friend Shared Function GetContext() As brateno_eRecordingEntities
        ' Built fresh on every call from the current ConnectionInfo, with the store provider fixed
        ' to the SQL Server client.
        Dim connectionStringBuilder As New System.Data.Entity.Core.EntityClient.EntityConnectionStringBuilder()
        connectionStringBuilder.Provider = "System.Data.SqlClient"
        connectionStringBuilder.ProviderConnectionString = ConnectionInfo

        Dim [assembly] As String = System.Reflection.Assembly.GetExecutingAssembly().FullName
        connectionStringBuilder.Metadata = String.Format("res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.csdl|res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.ssdl|res://{0}/DataAccess.EntityDataModel.brateno_eRecordingEntities.msl", [assembly])

        ' Each call returns a new context, so the caller owns it and should dispose it.
        Return New brateno_eRecordingEntities(connectionStringBuilder.ToString())
    End Function

    Public Shared ReadOnly Property Packages As APackageProvider
        Get
            ' Type.GetType needs an assembly-qualified name unless the type lives in this assembly
            ' or mscorlib; when it cannot find the type it returns Nothing, and CreateInstance
            ' then throws ArgumentNullException.
            If _packageProvider Is Nothing Then
                ' CreateInstance needs a public parameterless constructor; the Object result is
                ' converted to APackageProvider on assignment, which throws InvalidCastException
                ' if the configured type does not derive from it.
                _packageProvider = Activator.CreateInstance(Type.GetType(My.Settings.PackageProvider))
            End If
            Return _packageProvider
        End Get
    End Property

    Public Shared ReadOnly Property Instruments As AInstrumentProvider
        Get
            ' The setting is read only on first access, so changing My.Settings.InstrumentProvider
            ' later has no effect on the cached instance.
            If _instrumentProvider Is Nothing Then
                _instrumentProvider = Activator.CreateInstance(Type.GetType(My.Settings.InstrumentProvider))
            End If
            Return _instrumentProvider
        End Get
    End Property

    Public Shared ReadOnly Property History As APackageHistoryProvider
        Get
            If _historyProvider Is Nothing Then
                _historyProvider = Activator.CreateInstance(Type.GetType(My.Settings.HistoryProvider))
            End If
            Return _historyProvider
        End Get
    End Property

    Public Shared ReadOnly Property Rejections As ARejectionsProvider
        Get
            ' The setting name is RejectionProvider, singular, while the property is Rejections.
            If _rejectionsProvider Is Nothing Then
                _rejectionsProvider = Activator.CreateInstance(Type.GetType(My.Settings.RejectionProvider))
            End If
            Return _rejectionsProvider
        End Get
    End Property

    Public Shared ReadOnly Property Status As AStatusProvider
        Get
            If _statusProvider Is Nothing Then
                _statusProvider = Activator.CreateInstance(Type.GetType(My.Settings.StatusProvider))
            End If
            Return _statusProvider
        End Get
    End Property

    Public Shared ReadOnly Property Vendors As AVendorProvider
        Get
            If _vendorProvider Is Nothing Then
                _vendorProvider = Activator.CreateInstance(Type.GetType(My.Settings.VendorProvider))
            End If
            Return _vendorProvider
        End Get
    End Property

    Public Shared ReadOnly Property PackageXML As APackageXmlProvider
        Get
            ' The property is PackageXML, but the setting it reads is PackageXmlProvider.
            If _packageXmlProvider Is Nothing Then
                _packageXmlProvider = Activator.CreateInstance(Type.GetType(My.Settings.PackageXmlProvider))
            End If
            Return _packageXmlProvider
        End Get
    End Property

    Public Shared ReadOnly Property Endorsements As AEndorsementProvider
        Get
            If _packageEndorsementProvider Is Nothing Then
                ' The field is _packageEndorsementProvider, but the setting it reads is
                ' EndorsementProvider.
                _packageEndorsementProvider = Activator.CreateInstance(Type.GetType(My.Settings.EndorsementProvider))
            End If
            Return _packageEndorsementProvider
        End Get
    End Property

    Public Shared ReadOnly Property Options As AOptionsProvider
        Get
            If _optionsProvider Is Nothing Then
                _optionsProvider = Activator.CreateInstance(Type.GetType(My.Settings.OptionsProvider))
            End If
            Return _optionsProvider
        End Get
    End Property

    Public Shared ReadOnly Property ValidationActions As AValidationActionProvider
        Get
            If _validationActionProvider Is Nothing Then
                _validationActionProvider = Activator.CreateInstance(Type.GetType(My.Settings.ValidationActionProvider))
            End If
            Return _validationActionProvider
        End Get
    End Property

    Public Shared ReadOnly Property Checkouts As ACheckoutProvider
        Get
            If _checkoutProvider Is Nothing Then
                _checkoutProvider = Activator.CreateInstance(Type.GetType(My.Settings.CheckoutProvider))
            End If
            Return _checkoutProvider
        End Get
    End Property

    Public Shared ReadOnly Property Documents As ADocumentProvider
        Get
            If _documentProvider Is Nothing Then
                _documentProvider = Activator.CreateInstance(Type.GetType(My.Settings.DocumentProvider))
            End If
            Return _documentProvider
        End Get
    End Property

    Public Shared ReadOnly Property Receipts As AReceiptProvider
        Get
            If _receiptProvider Is Nothing Then
                _receiptProvider = Activator.CreateInstance(Type.GetType(My.Settings.ReceiptProvider))
            End If
            Return _receiptProvider
        End Get
    End Property

    Public Shared ReadOnly Property Transactions As ATransactionProvider
        Get
            If _transactionProvider Is Nothing Then
                _transactionProvider = Activator.CreateInstance(Type.GetType(My.Settings.TransactionProvider))
            End If
            Return _transactionProvider
        End Get
    End Property

    Public Shared ReadOnly Property Workflows As AWorkflowProvider
        Get
            If _workflowProvider Is Nothing Then
                ' If creation throws, the field stays Nothing and the next access tries again.
                _workflowProvider = Activator.CreateInstance(Type.GetType(My.Settings.WorkflowProvider))
            End If
            Return _workflowProvider
        End Get
    End Property

    Public Shared ReadOnly Property Images As AImageProvider
        Get
            If _imageProvider Is Nothing Then
                ' The setting name is ImagesProvider, plural, unlike the other provider settings.
                _imageProvider = Activator.CreateInstance(Type.GetType(My.Settings.ImagesProvider))
            End If
            Return _imageProvider
        End Get
    End Property

    Public Shared ReadOnly Property Taxes As TaxProvider
        Get
            If _documentTaxesProvider Is Nothing Then
                ' Uses no setting and no reflection: it always constructs TaxProvider directly, so
                ' configuration cannot swap it.
                _documentTaxesProvider = New TaxProvider()
            End If
            Return _documentTaxesProvider
        End Get
    End Property
End Class
