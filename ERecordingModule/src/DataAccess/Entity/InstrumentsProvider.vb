' Looks up instrument types through an entity context and maps them to domain InstrumentType
' objects. Each method opens its own context from Repository and finishes reading before the Using
' block disposes it. The filters differ: listing and lookup by id require both Active and eRecord,
' lookup by code requires only Active, and the labels check uses neither.
Imports ERecordingModule.DataAccess.Entity
Imports ERecordingModule.Domain

Namespace DataAccess.Entity
    Class InstrumentsProvider
        Inherits AInstrumentProvider

        ''' <summary>
        ''' Returns every active, e-recordable instrument; an empty table yields an empty list, not
        ''' Nothing.
        ''' </summary>
        Public Overrides Function GetInstrumentTypes() As IEnumerable(Of IInstrumentType)
            Dim result As List(Of IInstrumentType) = New List(Of IInstrumentType)
            Using entityContext = Repository.GetContext
                ' Projects only the needed columns into an anonymous type, so the rows are read
                ' from the database when the loop below enumerates them.
                Dim qInstruments = (From instr In entityContext.Instruments Where instr.Active = True AndAlso instr.eRecord = True Select New With
                                       {.Code = instr.Code,
                                        .Name = instr.Name,
                                        .InstrumentId = instr.InstrumentID,
                                        .eRecord = instr.eRecord,
                                        .Active = instr.Active
                                       })
                ' The loop runs inside Using because enumerating the query needs the open context.
                For Each instrument In qInstruments
                    result.Add(New ERecordingModule.Domain.InstrumentType With
                                     {.Code = instrument.Code, .Name = instrument.Name, .Id = instrument.InstrumentID, .eRecorded = instrument.eRecord, .Active = instrument.Active})
                Next
            End Using

            Return (result)
        End Function

        ''' <summary>
        ''' Unlike the id lookup, this one does not require eRecord, so an active but
        ''' non-e-recordable instrument can be returned.
        ''' </summary>
        Public Overrides Function FindInstrumentTypeByCode(code As String) As IInstrumentType
            Using entityContext = Repository.GetContext
                Dim instrument = (From instr In entityContext.Instruments Where instr.Code = code AndAlso instr.Active = True).FirstOrDefault()
                Dim instrumentCode As String = instrument?.Code
                ' A missing row or an empty stored code ends in Nothing.
                If Not String.IsNullOrEmpty(instrumentCode) Then
                    ' Accepts the row only if its code matches the argument ignoring case,
                    ' whatever case rule the database query used.
                    If instrumentCode.Equals(code, StringComparison.OrdinalIgnoreCase) Then

                        ' Active is not copied, so the returned object keeps its default for that
                        ' property.
                        Return New ERecordingModule.Domain.InstrumentType() With {
                                    .Id = instrument.InstrumentID,
                                    .Code = instrument.Code,
                                            .Name = instrument.Name,
                                            .eRecorded = instrument.eRecord
                        }
                    End If
                End If

            End Using

            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing unless the id belongs to an instrument that is both e-recordable and
        ''' active.
        ''' </summary>
        Public Overrides Function FindInstrumentTypeById(id As Integer) As IInstrumentType

            Using entityContext = Repository.GetContext
                Dim instrument = (From instr In entityContext.Instruments Where instr.InstrumentID = id AndAlso instr.eRecord = True AndAlso instr.Active = True).FirstOrDefault()
                If instrument IsNot Nothing Then
                    Return New ERecordingModule.Domain.InstrumentType() With {
                                .Id = instrument.InstrumentID,
                                .Code = instrument.Code,
                                .Name = instrument.Name,
                                .eRecorded = instrument.eRecord
                    }

                End If

            End Using

            Return Nothing
        End Function

        Public Overrides Function FindInstrumentLabelsDefined(id As Integer) As Boolean

            Using entityContext = Repository.GetContext
                ' Neither Active nor eRecord is checked; an unknown id gives the default value,
                ' which becomes False.
                Return (From i In entityContext.Instruments Where i.InstrumentID = id Select i.HasLabelsDefined).FirstOrDefault()
            End Using


        End Function

    End Class
End Namespace
