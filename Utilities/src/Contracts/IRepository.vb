' Contract for looking up items of type T by an untyped key.
Imports System.Data.SqlClient

Namespace Contracts

    Public Interface IRepository(Of T)
        Function FindBy(ByVal key As Object) As T
        Default Property Item(ByVal key As Object) As T

    End Interface


End Namespace
