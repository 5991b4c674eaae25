' Rehydrate takes the request package ByRef, so implementations can replace the caller's
' reference.
Imports Utilities
Public Interface IConversionController
    Sub Rehydrate(ByRef request As IRequestPackage)
End Interface
