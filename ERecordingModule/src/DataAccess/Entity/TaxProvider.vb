' Computes and stores document taxes. Insert, update and retrieve pass straight to one
' TaxProviderSQL per instance, while amounts come from formula strings evaluated by ExpEval.mcCalc
' and rounded to two places. Deed and mortgage formulas are read from the application options, and
' the public trust formula from the instrument's fee structure.
Imports ERecordingModule.DataAccess.Sql

Namespace DataAccess.Entity
    Public Class TaxProvider

        Private _provider As TaxProviderSQL

        Public Sub New()
            _provider = New TaxProviderSQL
        End Sub

        Public Function InsertTaxes(document As IERecordDocument, ePackageID As Integer) As Integer
            Return _provider.InsertTaxes(document, ePackageID)
        End Function
        Public Sub UpdateTaxes(document As IERecordDocument, ePackageID As Integer)
            _provider.UpdateTaxes(document, ePackageID)
        End Sub
        Public Sub RetrieveTaxes(document As IERecordDocument, ePackageID As Integer)
            _provider.RetrieveTaxes(document, ePackageID)
        End Sub

        ''' <summary>
        ''' The public trust tax of an instrument type: the formula of the active fee item named
        ''' "Public Trust Tax" in the instrument's fee structure, or 0 when it has none.
        ''' </summary>
        Public Function GetPublicTaxAmount(instrumentCode As String) As Decimal
            Using context = Repository.GetContext()
                Dim itemFormula = (From instrument In context.Instruments
                               Join item In context.FeeItems On instrument.FeeStructureID Equals item.FeeStructureID
                               Where instrument.Code = instrumentCode AndAlso item.Active AndAlso item.Name = "Public Trust Tax"
                               Select item.Formula).FirstOrDefault()
                ' Nothing comes back when no instrument or active fee item matches; the Return
                ' inside Using still disposes the context. With several matching items the first
                ' one returned is used.
                If String.IsNullOrEmpty(itemFormula) Then Return 0D
                Return Decimal.Round(New ExpEval.mcCalc().evaluate(itemFormula), 2)
            End Using
        End Function

        ''' <summary>
        ''' Puts the document's public trust tax on its taxes and on its stored tax row, which is
        ''' made when the document has none.
        ''' </summary>
        Public Sub ChargePublicTrustTax(document As IERecordDocument, ePackageID As Integer)
            Dim amount = document.PublicTrustTaxAmount
            ' A zero amount leaves both document.Taxes and the stored row untouched.
            If amount = 0D Then Return
            document.Taxes.PublicTrustTax = amount
            Using context = Repository.GetContext()
                ' The tax is set on document.Taxes first so the SQL provider writes it. An
                ' existing row is matched on package ID and document sequence, and the value
                ' InsertTaxes returns is discarded here.
                If context.ePackageDocumentTaxes.FirstOrDefault(Function(t) t.ePackageID = ePackageID AndAlso t.DocSequence = document.Sequence) IsNot Nothing Then
                    _provider.UpdateTaxes(document, ePackageID)
                Else
                    _provider.InsertTaxes(document, ePackageID)
                End If
            End Using
        End Sub

        Public Sub CalculateTaxes(document As IERecordDocument)
            Dim mc As New ExpEval.mcCalc
            Dim deedFormula = Utilities.Repository.Options.GetValueFromOptions(Utilities.Keys.eRecording.DeedTaxFormula)
            Dim taxValue As Decimal
            ' Each tax is set only when its formula is non-empty and its consideration has a
            ' value; otherwise the current value stays. For a formula "[consideration]*0.002" and
            ' consideration 150000, the text evaluated is "150000*0.002".
            If Not String.IsNullOrEmpty(deedFormula) AndAlso document.Consideration.HasValue Then
                deedFormula = deedFormula.Replace("[consideration]", document.Consideration.Value)
                taxValue = mc.evaluate(deedFormula)
                ' Decimal.Round defaults to banker's rounding, so 2.345 becomes 2.34 while 2.355
                ' becomes 2.36.
                document.Taxes.DeedTax = Decimal.Round(taxValue, 2)
            End If

            Dim mtgFormula = Utilities.Repository.Options.GetValueFromOptions(Utilities.Keys.eRecording.MortgageTaxFormula)
            If Not String.IsNullOrEmpty(mtgFormula) AndAlso document.MortgageConsideration.HasValue Then
                mtgFormula = mtgFormula.Replace("[mtgamount]", document.MortgageConsideration.Value)
                taxValue = mc.evaluate(mtgFormula)
                document.Taxes.MortgageTax = Decimal.Round(taxValue, 2)
            End If
        End Sub
    End Class
End Namespace
