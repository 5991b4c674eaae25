' Abstract base for steps that build an XElement from a response package and, optionally, the
' request it answers. Subclasses supply Build. The base class guards access to both packages,
' hands out a next step that is never Nothing, and keeps a replaceable list of queued steps.
Imports ERecordingModule

Public MustInherit Class ABuilder
    Implements IBuilder

    ''' <summary>
    ''' Private and set only by the public constructor, so subclasses cannot assign it themselves.
    ''' </summary>
    Private _responsePackage As IResponsePackage
    Private _requestPackage As IRequestPackage

    Protected _nextStep As IBuilder
    Protected _nextStepQueue As List(Of IBuilder) = New List(Of IBuilder)

    Public MustOverride Function Build() As System.Xml.Linq.XElement Implements IBuilder.Build

    Public ReadOnly Property ResponsePackage() As IResponsePackage Implements IBuilder.ResponsePackage
        Get
            If _responsePackage Is Nothing Then
                Throw New Exception("Response Package for the Builder is null")
            End If

            Return _responsePackage
        End Get
    End Property

    Public ReadOnly Property OriginalRequest() As IRequestPackage Implements IBuilder.OriginalRequest
        Get
            ' The constructor accepts a Nothing request, so this check can fire even for builders
            ' made with the public constructor.
            If _requestPackage Is Nothing Then
                Throw New Exception("Request Package for the Builder is null.")
            End If

            Return _requestPackage
        End Get
    End Property

    Public Property NextStep() As IBuilder Implements IBuilder.NextStep
        Get
            ' A new EmptyBuilder is created on each read, so two reads with no step set do not
            ' return the same instance.
            If _nextStep Is Nothing Then
                Return New Version2.EmptyBuilder()
            End If

            Return _nextStep
        End Get
        Set(ByVal value As IBuilder)
            _nextStep = value
        End Set

    End Property

    Public Property QueuedSteps() As List(Of IBuilder) Implements IBuilder.QueuedSteps
        Get
            Return _nextStepQueue
        End Get
        Set(ByVal value As List(Of IBuilder))
            _nextStepQueue = value
        End Set

    End Property

    Sub New(ByVal responsePackage As IResponsePackage, ByVal originalRequest As IRequestPackage)
        If responsePackage Is Nothing Then
            Throw New Exception("Response Obect cannot be null")
        End If

        _responsePackage = responsePackage
        _requestPackage = originalRequest
    End Sub

    ''' <summary>
    ''' Both packages stay Nothing for the builder's whole life, because subclasses cannot reach the
    ''' private fields, so ResponsePackage and OriginalRequest then always throw.
    ''' </summary>
    Protected Sub New()

    End Sub

End Class
