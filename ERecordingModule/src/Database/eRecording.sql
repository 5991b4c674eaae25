-- The eRecording database: a table for each table that the entity classes and the given SQL
-- touch, with the reference rows that the code assumes. Site data (vendors, instruments, users,
-- queues) is entered by each site.

-- entity Department
CREATE TABLE [dbo].[Departments] (
    [DeptID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DeptName] NVARCHAR(MAX) NULL,
    [UseAutoNumber] BIT NULL,
    [DocNumberPrefix] NVARCHAR(MAX) NULL,
    [DocNumberLength] INT NULL,
    [NextAvailNumber] INT NULL,
    [Active] BIT NULL,
    [ExportToNDRIN] BIT NULL,
    [DocNumberFormat] NVARCHAR(MAX) NULL,
    [DocNumberMask] NVARCHAR(MAX) NULL,
    [DeptCode] NVARCHAR(MAX) NULL,
    [OfficeName] NVARCHAR(MAX) NULL,
    [ExportToiDoc] BIT NULL,
    [UseAutoNumberDirectIndex] BIT NULL,
    [ShowValidatedDate] BIT NULL,
    [ShowValidatedTodayOnSearch] BIT NULL,
    [ShowOtherValidatedDateOnSearch] BIT NULL,
    [DateValidatedOnSearch] DATETIME NULL,
    [PriaTranslationValue] INT NULL,
    [ResetNextAvailableDocumentNumberYearly] BIT NOT NULL DEFAULT 0
)
GO

-- entity DocInstrument
CREATE TABLE [dbo].[DocInstruments] (
    [DocInstrumentID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DocID] INT NULL,
    [InstrumentID] INT NULL,
    [Book] NVARCHAR(MAX) NOT NULL DEFAULT '',
    [Page] NVARCHAR(MAX) NOT NULL DEFAULT '',
    [IsPrimary] BIT NULL,
    [VolCert] NVARCHAR(MAX) NULL
)
GO

-- entity Document
CREATE TABLE [dbo].[Documents] (
    [DocID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DocNumber] NVARCHAR(MAX) NULL,
    [DepartmentID] INT NULL,
    [DocumentDate] DATETIME NULL,
    [RecordDateTime] DATETIME NULL,
    [CustomerID] INT NULL,
    [ReceiptID] INT NOT NULL DEFAULT 0,
    [ReceivedFrom] NVARCHAR(MAX) NULL,
    [ReturnTo] NVARCHAR(MAX) NULL,
    [ReturnAdd1] NVARCHAR(MAX) NULL,
    [ReturnAdd2] NVARCHAR(MAX) NULL,
    [ReturnCity] NVARCHAR(MAX) NULL,
    [ReturnState] NVARCHAR(MAX) NULL,
    [ReturnZip] NVARCHAR(MAX) NULL,
    [DateReturned] DATETIME NULL,
    [Pages] INT NOT NULL DEFAULT 0,
    [Paid] DECIMAL(18, 2) NULL,
    [Notes] NVARCHAR(MAX) NULL,
    [Consideration] DECIMAL(18, 2) NULL,
    [UCCDesc] NVARCHAR(MAX) NULL,
    [ReleasedBy] NVARCHAR(MAX) NULL,
    [FileNumber] NVARCHAR(MAX) NULL,
    [Exempt] BIT NULL,
    [Charged] BIT NULL,
    [TitleNumber] NVARCHAR(MAX) NULL,
    [CreateDateTime] DATETIME NULL,
    [CreatorID] INT NULL,
    [LastModDateTime] DATETIME NULL,
    [LastModID] INT NULL,
    [ValidatedDate] DATETIME NULL,
    [PrintReturnLabel] BIT NULL,
    [eRecorded] BIT NULL,
    [eVendorID] INT NULL,
    [DocNumberPadded] NVARCHAR(MAX) NULL,
    [ExpirationDate] DATETIME NULL,
    [MortgageAmount] DECIMAL(18, 2) NULL,
    [InternalNotes] NVARCHAR(MAX) NULL,
    [Source] NVARCHAR(MAX) NULL,
    [ReturnMethod] NVARCHAR(MAX) NULL,
    [ReturnToSelectionName] NVARCHAR(MAX) NOT NULL DEFAULT ''
)
GO

-- entity Instruments
CREATE TABLE [dbo].[Instruments] (
    [InstrumentID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [BookTypeID] INT NULL,
    [FeeStructureID] INT NULL,
    [Name] NVARCHAR(MAX) NULL,
    [Code] NVARCHAR(MAX) NULL,
    [IsDocumentType] BIT NULL,
    [Party1] NVARCHAR(MAX) NULL,
    [Party2] NVARCHAR(MAX) NULL,
    [Active] BIT NULL,
    [CanRelease] BIT NOT NULL DEFAULT 0,
    [Restricted] BIT NOT NULL DEFAULT 0,
    [FieldGroupID] INT NULL,
    [ShowMainTab] BIT NULL,
    [ShowFeeTab] BIT NULL,
    [ShowRelatingTab] BIT NULL,
    [ShowLegalsTab] BIT NULL,
    [ShowExtendedTab] BIT NULL,
    [ShowAssessorTab] BIT NULL,
    [ShowCollateralTab] BIT NULL,
    [DocLabel] NVARCHAR(MAX) NULL,
    [LienSearch] BIT NULL,
    [WorkflowSchemaID] INT NULL,
    [DocLabel2] NVARCHAR(MAX) NULL,
    [SalesReport] BIT NULL,
    [eRecord] BIT NULL,
    [MortgageRegistration] BIT NULL,
    [PT55] BIT NULL,
    [FileNumberGroupID] INT NULL,
    [HasLabelsDefined] BIT NOT NULL DEFAULT 0,
    [eRecordingSchemaID] INT NULL,
    [ExportToiDoc] BIT NULL,
    [ShowBirthTab] BIT NULL,
    [ShowDeathTab] BIT NULL,
    [ShowCPLTab] BIT NULL,
    [ShowBusinessRegistrationTab] BIT NULL,
    [ShowNotesTab] BIT NOT NULL DEFAULT 0
)
GO

-- entity Transaction
CREATE TABLE [dbo].[Transactions] (
    [TransactionID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ReceiptID] INT NULL,
    [ReceiptItemID] INT NULL,
    [AccountID] INT NULL,
    [DocumentID] INT NULL,
    [FeeItemID] INT NULL,
    [RefTransID] INT NULL,
    [POAReceiptID] INT NULL,
    [Amount] DECIMAL(18, 2) NULL,
    [PaymentReference] NVARCHAR(MAX) NULL,
    [PaymentType] NVARCHAR(MAX) NULL,
    [TransactionType] NVARCHAR(MAX) NULL,
    [Void] BIT NULL,
    [ReceiptVoid] BIT NULL,
    [CreatedDateStamp] DATETIME NULL,
    [AffectsCash] BIT NOT NULL DEFAULT 0,
    [Private] BIT NOT NULL DEFAULT 0
)
GO

-- entity User
CREATE TABLE [dbo].[Users] (
    [UserID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [UserName] NVARCHAR(MAX) NULL,
    [FullName] NVARCHAR(MAX) NULL,
    [Password] NVARCHAR(MAX) NULL,
    [CashDrawerID] INT NULL,
    [Active] BIT NULL,
    [Internal] BIT NULL,
    [RequireReceiptLogin] BIT NULL,
    [WorkflowEnabled] BIT NULL,
    [LockDeptFilter] BIT NULL,
    [Title] NVARCHAR(MAX) NULL,
    [SystemUser] BIT NULL,
    [TrackPrinting] BIT NULL,
    [PublicPrinting] BIT NOT NULL DEFAULT 0,
    [EmailSignature] NVARCHAR(MAX) NULL
)
GO

-- entity UserWorkflowTask
CREATE TABLE [dbo].[UserWorkflowTasks] (
    [UserWorkflowTaskID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [UserID] INT NULL,
    [TaskID] INT NULL,
    [DefaultView] BIT NULL
)
GO

-- entity WorkflowSchemaTask
CREATE TABLE [dbo].[WorkflowSchemaTasks] (
    [WorkflowSchemaTaskID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [SchemaID] INT NULL,
    [TaskID] INT NULL,
    [TaskOrder] INT NULL,
    [DueInHours] INT NULL
)
GO

-- entity WorkflowStep
CREATE TABLE [dbo].[WorkflowSteps] (
    [ID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(MAX) NOT NULL DEFAULT '',
    [Instance] NVARCHAR(MAX) NULL,
    [Description] NVARCHAR(MAX) NULL,
    [Active] BIT NULL,
    [Sort] INT NULL,
    [IsUserDefined] BIT NOT NULL DEFAULT 0
)
GO

-- entity WorkflowTask
CREATE TABLE [dbo].[WorkflowTasks] (
    [TaskID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [TaskName] NVARCHAR(MAX) NULL,
    [ReportSort] INT NULL,
    [Group] INT NULL,
    [Type] INT NULL,
    [TaskKey] INT NULL
)
GO

-- entity WorkflowTaskActionItem
CREATE TABLE [dbo].[WorkflowTaskActionItems] (
    [ID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [TaskID] INT NOT NULL DEFAULT 0,
    [ActionItemID] INT NOT NULL DEFAULT 0
)
GO

-- entity WorkflowTaskStep
CREATE TABLE [dbo].[WorkflowTaskSteps] (
    [ID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [WorkflowTaskID] INT NOT NULL DEFAULT 0,
    [WorkflowStepID] INT NOT NULL DEFAULT 0
)
GO

-- entity ActionItem
CREATE TABLE [dbo].[ActionItems] (
    [ID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Title] NVARCHAR(MAX) NOT NULL DEFAULT '',
    [Active] BIT NULL,
    [Sort] INT NULL,
    [Type] INT NULL
)
GO

-- entity Checkout
CREATE TABLE [dbo].[Checkouts] (
    [CheckoutID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ItemID] INT NOT NULL DEFAULT 0,
    [ItemType] INT NOT NULL DEFAULT 0,
    [Expiration] DATETIME NOT NULL DEFAULT GETDATE(),
    [CheckedOut] BIT NOT NULL DEFAULT 0,
    [UserId] INT NULL,
    [Workstation] NVARCHAR(MAX) NULL,
    [ApplicationId] NVARCHAR(MAX) NULL
)
GO

-- entity ePackage
CREATE TABLE [dbo].[ePackage] (
    [ePackageID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [eVendorID] INT NOT NULL DEFAULT 0,
    [StatusID] INT NOT NULL DEFAULT 0,
    [PackageNumber] NVARCHAR(MAX) NOT NULL DEFAULT '',
    [SubmitterName] NVARCHAR(MAX) NULL,
    [DateTimeReceived] DATETIME NULL,
    [XMLRelativePath] NVARCHAR(MAX) NULL,
    [XMLFileName] NVARCHAR(MAX) NULL,
    [WorkflowTaskID] INT NULL,
    [ContactName] NVARCHAR(MAX) NULL,
    [ContactType] NVARCHAR(MAX) NULL,
    [ContactValue] NVARCHAR(MAX) NULL,
    [DocumentCount] INT NULL,
    [PriorPackageNumber] NVARCHAR(MAX) NULL,
    [IsGovToGov] BIT NOT NULL DEFAULT 0,
    [GovToGovePackageFileName] NVARCHAR(MAX) NOT NULL DEFAULT ''
)
GO

-- entity ePackageDocument
CREATE TABLE [dbo].[ePackageDocuments] (
    [ePackageDocumentID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ePackageID] INT NOT NULL DEFAULT 0,
    [DocID] INT NOT NULL DEFAULT 0,
    [DocumentSequence] INT NOT NULL DEFAULT 0
)
GO

-- entity ePackageDocumentTax
CREATE TABLE [dbo].[ePackageDocumentTaxes] (
    [ID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ePackageID] INT NULL,
    [DocSequence] INT NULL,
    [DocID] INT NULL,
    [Consideration] DECIMAL(18, 2) NULL,
    [MortgageConsideration] DECIMAL(18, 2) NULL,
    [DeedTax] DECIMAL(18, 2) NULL,
    [MortgageTax] DECIMAL(18, 2) NULL,
    [PublicTrustTax] DECIMAL(18, 2) NULL
)
GO

-- entity ePackageHistory
CREATE TABLE [dbo].[ePackageHistory] (
    [ID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [StatusID] INT NOT NULL DEFAULT 0,
    [ePackageID] INT NOT NULL DEFAULT 0,
    [DateTime] DATETIME NULL,
    [UserID] INT NOT NULL DEFAULT 0,
    [Title] NVARCHAR(MAX) NULL,
    [Details] NVARCHAR(MAX) NULL,
    [Workstation] NVARCHAR(MAX) NULL
)
GO

-- entity ePackageImage
CREATE TABLE [dbo].[ePackageImages] (
    [ID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ePackageID] INT NOT NULL DEFAULT 0,
    [DocumentSequence] INT NOT NULL DEFAULT 0,
    [ImageType] INT NOT NULL DEFAULT 0,
    [Image] VARBINARY(MAX) NOT NULL,
    [packageAnnotationsLoaded] BIT NULL,
    [UserAddedPages] NVARCHAR(MAX) NOT NULL DEFAULT ''
)
GO

-- entity ePackageRejections
CREATE TABLE [dbo].[ePackageRejections] (
    [ID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ePackageID] INT NOT NULL DEFAULT 0,
    [eRejectionReasonID] INT NOT NULL DEFAULT 0,
    [eRejectionText] NVARCHAR(MAX) NULL,
    [DocumentSequence] INT NULL
)
GO

-- entity ePackageStatus
CREATE TABLE [dbo].[ePackageStatus] (
    [StatusID] INT NOT NULL PRIMARY KEY,
    [Status] NVARCHAR(MAX) NULL
)
GO

-- entity ePackageXML
CREATE TABLE [dbo].[ePackageXML] (
    [ID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ePackageID] INT NOT NULL DEFAULT 0,
    [FullXML] NVARCHAR(MAX) NOT NULL DEFAULT ''
)
GO

-- entity FeeInput
CREATE TABLE [dbo].[FeeInputs] (
    [FeeInputID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(MAX) NULL,
    [Code] NVARCHAR(MAX) NULL,
    [Type] NVARCHAR(MAX) NULL,
    [InternalType] NVARCHAR(MAX) NULL,
    [SortOrder] INT NULL,
    [MaxLength] INT NULL,
    [CustomFieldID] INT NULL,
    [LookupGroup] NVARCHAR(MAX) NULL,
    [PRIAName] NVARCHAR(MAX) NULL
)
GO

-- entity FeeItem
CREATE TABLE [dbo].[FeeItems] (
    [FeeItemID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [FeeStructureID] INT NULL,
    [AccountID] INT NULL,
    [Name] NVARCHAR(MAX) NULL,
    [Formula] NVARCHAR(MAX) NULL,
    [Active] BIT NOT NULL DEFAULT 0,
    [LabelCode] NVARCHAR(MAX) NULL,
    [SeparateLineItem] BIT NOT NULL DEFAULT 0,
    [MortgageRegReport] BIT NOT NULL DEFAULT 0
)
GO

-- entity FeeStructure
CREATE TABLE [dbo].[FeeStructures] (
    [FeeStructureID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(MAX) NULL,
    [Active] BIT NULL,
    [RequirePagesInput] BIT NOT NULL DEFAULT 0
)
GO

-- entity Image
CREATE TABLE [dbo].[Images] (
    [ImageID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DocID] INT NULL,
    [RelativePath] NVARCHAR(MAX) NULL,
    [Filename] NVARCHAR(MAX) NULL,
    [PageNumber] INT NULL,
    [ImageTypeID] INT NULL,
    [LastModified] DATETIME NULL
)
GO

-- entity Receipt
CREATE TABLE [dbo].[Receipts] (
    [ReceiptID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [CashDrawerID] INT NULL,
    [UserID] INT NULL,
    [ReceiptNumber] NVARCHAR(MAX) NULL,
    [Type] NVARCHAR(MAX) NULL,
    [ReceiptDateTime] DATETIME NULL,
    [CustomerID] INT NULL,
    [CustomerName] NVARCHAR(MAX) NULL,
    [CustomerAdd1] NVARCHAR(MAX) NULL,
    [CustomerAdd2] NVARCHAR(MAX) NULL,
    [CustomerCity] NVARCHAR(MAX) NULL,
    [CustomerState] NVARCHAR(MAX) NULL,
    [CustomerZip] NVARCHAR(MAX) NULL,
    [Memo] NVARCHAR(MAX) NULL,
    [ReturnName] NVARCHAR(MAX) NULL,
    [ReturnAdd1] NVARCHAR(MAX) NULL,
    [ReturnAdd2] NVARCHAR(MAX) NULL,
    [ReturnCity] NVARCHAR(MAX) NULL,
    [ReturnState] NVARCHAR(MAX) NULL,
    [ReturnZip] NVARCHAR(MAX) NULL,
    [Void] BIT NULL,
    [Printed] BIT NULL,
    [Changed] BIT NULL,
    [CreateDateTime] DATETIME NULL,
    [eRecorded] BIT NULL,
    [eVendorID] INT NULL,
    [ePackageID] INT NULL,
    [CustomerEmail] NVARCHAR(MAX) NULL,
    [LastModDateTime] DATETIME NULL
)
GO

-- entity TemporaryERecordingDocumentField
CREATE TABLE [dbo].[TemporaryERecordingDocumentFields] (
    [TemporaryERecordingFieldID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ePackageId] INT NOT NULL DEFAULT 0,
    [SequenceNumber] INT NOT NULL DEFAULT 0,
    [FieldValue] NVARCHAR(MAX) NOT NULL DEFAULT '',
    [ERecordingDocTempFieldID] INT NULL
)
GO

-- entity TemporaryERecordingDocumentFieldType
CREATE TABLE [dbo].[TemporaryERecordingDocumentFieldTypes] (
    [ERecordingDocTempFieldID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [FieldName] NVARCHAR(MAX) NOT NULL DEFAULT ''
)
GO

-- entity eRejectionReason
CREATE TABLE [dbo].[eRejectionReasons] (
    [eRejectionReasonID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Reason] NVARCHAR(MAX) NULL,
    [SortOrder] INT NULL DEFAULT 0,
    [Active] BIT NULL DEFAULT 1
)
GO

-- entity eVendors
CREATE TABLE [dbo].[eVendors] (
    [eVendorID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [VendorName] NVARCHAR(MAX) NULL,
    [VendorCode] NVARCHAR(MAX) NULL,
    [CustomerID] INT NOT NULL DEFAULT 0,
    [PaymentType] NVARCHAR(MAX) NULL,
    [Username] NVARCHAR(MAX) NULL,
    [Password] NVARCHAR(MAX) NULL,
    [IsG2GVendor] BIT NOT NULL DEFAULT 0
)
GO

-- WorkflowSqlProvider joins instruments to their queue schema through this table.
CREATE TABLE [dbo].[WorkflowSchemas] (
    [SchemaID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(MAX) NULL
)
GO

-- The options store of 008's OptionsProvider.
CREATE TABLE [dbo].[Options] (
    [OptionID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [OptionKey] NVARCHAR(100) NOT NULL,
    [OptionValue] NVARCHAR(MAX) NULL
)
GO

-- Package statuses, numbered as TypeDefinition.StatusType numbers them.
INSERT INTO [dbo].[ePackageStatus] ([StatusID], [Status]) VALUES (1, N'Received');
INSERT INTO [dbo].[ePackageStatus] ([StatusID], [Status]) VALUES (2, N'Accepted');
INSERT INTO [dbo].[ePackageStatus] ([StatusID], [Status]) VALUES (4, N'Rejected');
INSERT INTO [dbo].[ePackageStatus] ([StatusID], [Status]) VALUES (5, N'Error');
INSERT INTO [dbo].[ePackageStatus] ([StatusID], [Status]) VALUES (6, N'Reset');
GO

-- The option keys that the code reads and changes (ChangeOptionsValue only updates a row).
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'resource_path', N'');
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'use_long_time_format', N'no');
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'connected_clients', N'');
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'erecording_server_address', N'');
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'erecording_server_port', N'');
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'notification_server_address', N'');
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'notification_server_port', N'');
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'erecording_department', N'');
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'erecording_cash_drawer', N'');
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'eRecording_UsePackageDepartment', N'no');
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'erecording_partyname_casing', N'');
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'erecording_deed_tax_formula', N'');
INSERT INTO [dbo].[Options] ([OptionKey], [OptionValue]) VALUES (N'erecording_mortgage_tax_formula', N'');
GO
