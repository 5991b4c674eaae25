' Stand-in for the outside expression evaluator behind ExpEval.mcCalc: evaluate takes an
' arithmetic expression and hands it to DataTable.Compute, which evaluates it.
Imports System.Data
Imports System.Globalization

Public Class mcCalc

    Public Function evaluate(ByVal expression As String) As Decimal
        Using table As New DataTable() With {.Locale = CultureInfo.InvariantCulture}
            Return Convert.ToDecimal(table.Compute(expression, String.Empty), CultureInfo.InvariantCulture)
        End Using
    End Function

End Class
