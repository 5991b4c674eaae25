''' <summary>
''' Marker attribute with no members. Only the byte-array ToQueryable carries it.
''' </summary>
Friend NotInheritable Class ExstensionAttribute
    Inherits Attribute

End Class
