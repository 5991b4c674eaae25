' WCF service contract whose one operation, LogEntry, sends a LogbookEntryClient one-way.
Imports System.Data.SqlClient

Imports System.Diagnostics.Debug

Imports System.ServiceModel
Imports System.ServiceModel.Description

Imports Utilities.CommonExtensions

Namespace Networking.ServiceModelEx

    ' Define a service contract.
    <ServiceContract()> _
    Public Interface ILogbookManager
        ''' <summary>
        ''' Because the call is one-way, the caller gets no reply and no service fault back.
        ''' </summary>
        <OperationContract(IsOneWay:=True)> _
        Sub LogEntry(ByVal entry As LogbookEntryClient)

    End Interface

End Namespace
