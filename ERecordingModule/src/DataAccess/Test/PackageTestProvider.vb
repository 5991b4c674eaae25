' Supplies fixed, in-memory package data for tests in place of a real package store, by overriding
' the APackageProvider members and adding status and instrument-type lookups. Both retrieve
' methods turn the package id text into a positive integer and pass it to GetPackage. The rejected
' variant then overwrites the returned package's status with four fixed rejection errors. Status
' and instrument-type results are built fresh on every call, and these methods read or write no
' fields, so nothing carries over between calls.
Imports ERecordingModule.DataAccess
Imports ERecordingModule.Domain


Namespace DataAccess.Test
Partial Friend Class PackageTestProvider
    Inherits APackageProvider

    Public Overrides Function SavePackage(package As IRequestPackage) As Boolean

    End Function

    Public Overrides Function SavePackageImages(images As List(Of IERecordDocument)) As Boolean

    End Function

    Public Overrides Function RetrievePackage(packageId As String, vendorCode As String) As IRequestPackage
        ' TryParse writes 0 into id when parsing fails, so the fallback comes from the check
        ' below, not from this initial value: "abc", "0" and "-5" all end as 1, while "7" stays 7.
        Dim id As Integer = 1
        Integer.TryParse(packageId, id)
        If id < 1 Then id = 1
        Return GetPackage(id)
    End Function

    Public Overrides Function RetrieveRejected(packageId As String, vendorCode As String) As IRequestPackage
        Dim id As Integer = 1
        ' Same normalisation as RetrievePackage, so both methods resolve any given id text to the
        ' same GetPackage argument.
        Integer.TryParse(packageId, id)
        If id < 1 Then id = 1

        Dim pkg = GetPackage(id)

        ' The status from GetPackage is replaced with a new object, not amended, so whatever it
        ' held before is discarded ahead of the four rejection errors.
        pkg.Status = New Status() With {.Description = TypeDefinition.StatusType.Rejected}
        pkg.Status.Errors.Add(New RecordingError() With {.Message = "Document #1234 Page 1, Grantor Name is incorrect", .IsRejection = True})
        pkg.Status.Errors.Add(New RecordingError() With {.Message = "Document #4567 Page 1, Legal description is incorrect", .IsRejection = True})
        pkg.Status.Errors.Add(New RecordingError() With {.Message = "Document #8910 Page 5, Owners Name is incorrect", .IsRejection = True})
        pkg.Status.Errors.Add(New RecordingError() With {.Message = "Document #2890 Page 40, County is incorrect", .IsRejection = True})

        Return pkg
    End Function


    Public Function GetPackageStatus(packageId As String) As Status

        ' Ids "1" to "4" always report Accepted; any other text falls through to the fixed list
        ' below.
        If packageId = "1" Or packageId = "2" Or packageId = "3" Or packageId = "4" Then

            Return New Status() With {.Description = TypeDefinition.StatusType.Accepted}

        Else

            ' The fixed seed 0 makes the sequence identical on every call, and Next(0, 3) yields
            ' 0, 1 or 2, so every other numeric id gets the same entry of sts.
            Dim rand = New Random(0)
            Dim id As Integer = rand.Next(0, 3)

            Dim sts As New List(Of IStatus)

            Dim one = New Status() With {.Description = TypeDefinition.StatusType.Rejected}

            one.Errors.Add(New RecordingError() With {.Message = "Document #1234 Page 1, Grantor Name is incorrect", .IsRejection = True})
            one.Errors.Add(New RecordingError() With {.Message = "Document #4567 Page 1, Legal description is incorrect", .IsRejection = True})
            one.Errors.Add(New RecordingError() With {.Message = "Document #8910 Page 5, Owners Name is incorrect", .IsRejection = True})
            one.Errors.Add(New RecordingError() With {.Message = "Document #2890 Page 40, County is incorrect", .IsRejection = True})

            Dim two = New Status() With {.Description = TypeDefinition.StatusType.Accepted}
            Dim thr = New Status() With {.Description = TypeDefinition.StatusType.Accepted}
            Dim fr = New Status() With {.Description = TypeDefinition.StatusType.Received}

            sts.Add(one)
            sts.Add(two)
            sts.Add(thr)
            sts.Add(fr)

            Dim pkgid As Integer = 1
            ' Only text that parses as an integer, such as "9", reaches the list lookup; text such
            ' as "abc" returns the Accepted status two.
            If Integer.TryParse(packageId, pkgid) Then
                Return sts(id)
            End If

            Return two

        End If

    End Function

    Public Function GetInstrumentTypes() As List(Of IInstrumentType)

        ' Seven fixed name and code pairs, rebuilt on each call so callers may alter the list
        ' freely.
        Dim collection As New List(Of IInstrumentType)

        collection.Add(New InstrumentType() With {.Name = "BIRTH CERT", .Code = "BRTH"})
        collection.Add(New InstrumentType() With {.Name = "DEEDS", .Code = "DEEDS"})
        collection.Add(New InstrumentType() With {.Name = "EASEMENTS", .Code = "EASMNT"})
        collection.Add(New InstrumentType() With {.Name = "POWER ATTY", .Code = "PWATNY"})
        collection.Add(New InstrumentType() With {.Name = "MORTGAGES", .Code = "MORTGS"})
        collection.Add(New InstrumentType() With {.Name = "ANNUAL REP", .Code = "ANNREP"})
        collection.Add(New InstrumentType() With {.Name = "CONTRACTS", .Code = "CNTRCT"})

        Return collection
    End Function

End Class

End Namespace
