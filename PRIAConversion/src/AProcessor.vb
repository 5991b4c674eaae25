' Abstract base for filters that process a request package, either chained to a next filter or
' fanning out to a queue of filters. Callers pass XML through the Process overload that takes
' elements. That overload stores them in _xmlElement and then runs the subclass's parameterless
' Process. Subclasses report failures through HandleError, which records them on the request's
' status instead of throwing.
Imports ERecordingModule
Imports System.Xml.Linq

Public MustInherit Class AProcessor
    Implements IFilter

    Protected _requestPackage As IRequestPackage
    Protected _nextStepQueue As List(Of IFilter) = New List(Of IFilter)
    Protected _nextStep As AProcessor
    ''' <summary>
    ''' In this class it is set only by Process(xmlElement) before the subclass's Process runs, so
    ''' it is Nothing if the parameterless Process is called directly.
    ''' </summary>
    Protected _xmlElement As IQueryable(Of XElement)
    Protected _exceptions As List(Of Exception) = New List(Of Exception)

    Public MustOverride Overloads Sub Process() Implements IFilter.Process

    Public ReadOnly Property RequestPackage() As IRequestPackage Implements IFilter.RequestPackage
        Get
            Return _requestPackage
        End Get
    End Property

    Public Property ProcessErrors() As List(Of Exception) Implements IFilter.ProcessErrors
        Get
            Return _exceptions
        End Get
        Set(ByVal value As List(Of Exception))
            _exceptions = value
        End Set
    End Property

    Public Overridable Property NextFilter() As IFilter Implements IFilter.NextFilter
        Get
            Return _nextStep
        End Get
        Set(ByVal value As IFilter)
            ' The backing field is typed AProcessor, so the value assigned here must be an
            ' AProcessor or Nothing.
            _nextStep = value
        End Set

    End Property

    Public Property FilterQueue() As List(Of IFilter) Implements IFilter.FilterQueue
        Get
            Return _nextStepQueue
        End Get
        Set(ByVal value As List(Of IFilter))
            _nextStepQueue = value
        End Set
    End Property

    Public ReadOnly Property IsMultiProcessing() As Boolean Implements IFilter.IsMultiProcessing
        Get
            ' True as soon as one filter is queued; if FilterQueue has been set to Nothing, this
            ' read throws.
            If _nextStepQueue.Count > 0 Then
                Return True
            End If

            Return False
        End Get
    End Property

    Protected Friend Overridable Overloads Sub Process(ByVal xmlElement As IQueryable(Of XElement)) Implements IFilter.Process
        _xmlElement = xmlElement
        Process()
    End Sub

    Protected Sub HandleError(ByVal ex As Exception)
        HandleError(ex, Nothing)
    End Sub

    Protected Sub HandleError(ByVal ex As Exception, ByVal documentSequence As Integer?)
        ' Errors are recorded only when the status and its error list both exist; otherwise the
        ' exception is dropped without notice. The single-argument overload passes Nothing as the
        ' document index.
        If Not _requestPackage.Status Is Nothing AndAlso Not _requestPackage.Status.Errors Is Nothing Then
            _requestPackage.Status.Errors.Add(New Domain.RecordingError() With {.Exception = ex, .PRIADocumentIndex = documentSequence})
            ' Any recorded error sets the status to Error and overwrites the earlier description.
            _requestPackage.Status.Description = TypeDefinition.StatusType.Error
        End If
    End Sub

    Sub New(ByVal requestPackage As IRequestPackage)
        ' This guarantees _requestPackage is not Nothing when HandleError dereferences it.
        If requestPackage Is Nothing Then Throw New Exception("Package object cannot be null")

        _requestPackage = requestPackage
    End Sub

End Class
