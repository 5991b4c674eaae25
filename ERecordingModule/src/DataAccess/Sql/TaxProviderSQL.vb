' Reads and writes one tax row per document in ePackageDocumentTaxes, keyed by package id and
' document sequence. InsertTaxes creates the row for a new package, and UpdateTaxes overwrites it
' on resave. RetrieveTaxes loads the deed, mortgage and public trust amounts back onto the
' document through getTaxesFromReader. Empty nullable amounts are sent to the database as
' DBNull.Value.
Imports System.Data
Imports System.Data.Common
Imports System.Linq
Imports System.Collections.Generic
Imports ERecordingModule.Domain


Namespace DataAccess.Sql
Public Class TaxProviderSQL
    Inherits ADataHelper


    Friend Function InsertTaxes(document As IERecordDocument, ePackageID As Integer) As Integer
        Dim p As New List(Of IDbDataParameter)
        p.Add(New Parameter("@ePackageID", DbType.Int32, ePackageID))
        p.Add(New Parameter("@docSequence", DbType.Int32, document.Sequence))
        ' Each nullable amount is sent either as its value or as DBNull.Value, so an empty amount
        ' is stored as NULL.
        p.Add(New Parameter("@consideration", If(document.Consideration.HasValue, document.Consideration.Value, DBNull.Value)))
        p.Add(New Parameter("@mortgageConsideration", If(document.MortgageConsideration.HasValue, document.MortgageConsideration.Value, DBNull.Value)))
        p.Add(New Parameter("@deedTax", If(document.Taxes.DeedTax.HasValue, document.Taxes.DeedTax.Value, DBNull.Value)))
        p.Add(New Parameter("@mortgageTax", If(document.Taxes.MortgageTax.HasValue, document.Taxes.MortgageTax.Value, DBNull.Value)))
        p.Add(New Parameter("@publicTrustTax", If(document.Taxes.PublicTrustTax.HasValue, document.Taxes.PublicTrustTax.Value, DBNull.Value)))

        ' Returns the new row's identity, read back by SELECT SCOPE_IDENTITY().
        Return Insert(Of Integer)("INSERT INTO ePackageDocumentTaxes (ePackageID, DocSequence, Consideration, MortgageConsideration, DeedTax, MortgageTax, PublicTrustTax) VALUES (@ePackageID, @docSequence, @consideration, @mortgageConsideration, @deedTax, @mortgageTax, @publicTrustTax) SELECT SCOPE_IDENTITY()", p)
    End Function

    Friend Sub UpdateTaxes(document As IERecordDocument, ePackageID As Integer)
        Dim p As New List(Of IDbDataParameter)

        p.Add(New Parameter("@ePackageID", DbType.Int32, ePackageID))
        p.Add(New Parameter("@docSequence", DbType.Int32, document.Sequence))
        p.Add(New Parameter("@consideration", If(document.Consideration.HasValue, document.Consideration.Value, DBNull.Value)))
        p.Add(New Parameter("@mortgageConsideration", If(document.MortgageConsideration.HasValue, document.MortgageConsideration.Value, DBNull.Value)))
        ' Deed and mortgage taxes are rounded to two decimals only on update, with Decimal.Round's
        ' default round-half-to-even. For example, 12.345 becomes 12.34 and 12.355 becomes 12.36.
        ' InsertTaxes stores the amounts unrounded.
        p.Add(New Parameter("@deedTax", If(document.Taxes.DeedTax.HasValue, Decimal.Round(document.Taxes.DeedTax.Value, 2), DBNull.Value)))
        p.Add(New Parameter("@mortgageTax", If(document.Taxes.MortgageTax.HasValue, Decimal.Round(document.Taxes.MortgageTax.Value, 2), DBNull.Value)))
        p.Add(New Parameter("@publicTrustTax", If(document.Taxes.PublicTrustTax.HasValue, document.Taxes.PublicTrustTax.Value, DBNull.Value)))

        ' Matches on package id and sequence only. If no row exists for that pair, nothing is
        ' updated and no row is created.
        Update("UPDATE ePackageDocumentTaxes SET Consideration = @consideration, MortgageConsideration = @mortgageConsideration, DeedTax = @deedTax, MortgageTax = @mortgageTax, PublicTrustTax = @publicTrustTax WHERE ePackageID = @ePackageID AND DocSequence = @docSequence", p)

    End Sub

    Friend Sub RetrieveTaxes(document As IERecordDocument, ePackageID As Integer)
        Dim p As New List(Of IDbDataParameter)

        p.Add(New Parameter("@ePackageID", DbType.Int32, ePackageID))
        p.Add(New Parameter("@docSequence", DbType.Int32, document.Sequence))

        ' Only the three tax columns are read, so the consideration amounts on the document keep
        ' their current values.
        Dim taxes = GetList(Of IDocumentTaxes)("SELECT DeedTax, MortgageTax, PublicTrustTax FROM ePackageDocumentTaxes WHERE ePackageID = @ePackageID AND DocSequence = @docSequence", AddressOf getTaxesFromReader, p)

        ' With no matching row, the document keeps its existing Taxes. With several matching rows,
        ' the first one returned is used.
        If taxes.Any Then
            document.Taxes = taxes.FirstOrDefault
        End If

    End Sub

    Private Function getTaxesFromReader(reader As IDataReader) As IDocumentTaxes
        Dim tax As IDocumentTaxes
        tax = New DocumentTaxes
        ' Columns are located by name through GetOrdinal, so reordering the SELECT list does not
        ' change the mapping.
        tax.DeedTax = GetNullableDecimal(reader, reader.GetOrdinal("DeedTax"))
        tax.MortgageTax = GetNullableDecimal(reader, reader.GetOrdinal("MortgageTax"))
        tax.PublicTrustTax = GetNullableDecimal(reader, reader.GetOrdinal("PublicTrustTax"))
        Return tax
    End Function

End Class
End Namespace
