' Custom attribute that carries a single ShouldValidate flag.
Namespace Domain
Friend Class Validation
    Inherits Attribute
    Public Property ShouldValidate As Boolean

End Class
End Namespace
