' Keeps a history of per-server samples (Server, Port, time, three totals) in one fixed XML file
' and derives per-day rates from it. SetupFile builds the schema, then loads the file if it
' exists. If that load fails, the error is kept and WriteFile rethrows it, so the stored history
' is not replaced. DataFile.WriteResults calls AddRow and then WriteFile. UpdateCustomerCounts
' finds a server's earliest and latest samples and writes their differences per working day into a
' caller's row, which needs Name, Init*, Last*, TotalDays and *PerDay columns.
Imports System.IO
Imports System.Xml.Serialization

Public Class ResultFile
    Private _FileName As String = ""
    Private _ds As DataSet
    ' Why the file could not be read; WriteFile then refuses, so the history in it is not replaced.
    Private _ReadError As Exception

    Public ReadOnly Property FileName() As String
        Get
            Return _FileName
        End Get
    End Property

    Public ReadOnly Property Data() As DataTable
        Get
            Return _ds.Tables("Data")
        End Get
    End Property

    Public Sub SetupFile(ByVal pFileName As String)
        ' The name is used as given, unlike in DataFile, so each run adds to the same history
        ' file.
        _FileName = pFileName
        _ds = New DataSet
        Dim dt As New DataTable("Data")
        dt.Columns.Add(New DataColumn("Server", System.Type.GetType("System.String")))
        dt.Columns.Add(New DataColumn("Port", System.Type.GetType("System.String")))
        dt.Columns.Add(New DataColumn("DateTime", System.Type.GetType("System.DateTime")))
        dt.Columns.Add(New DataColumn("TotalLogins", System.Type.GetType("System.Int32")))
        dt.Columns.Add(New DataColumn("TotalJobs", System.Type.GetType("System.Int32")))
        dt.Columns.Add(New DataColumn("TotalModules", System.Type.GetType("System.Int32")))
        Try
        Catch ex As Exception
        End Try
        _ds.Tables.Add(dt)

        ReadFile()
    End Sub

    ''' <summary>
    ''' Each row is stamped with the current time. Any failure here is swallowed, and the row is
    ''' then missing without notice.
    ''' </summary>
    Public Sub AddRow(ByVal pServer As String, ByVal pPort As String, ByVal pTotalLogins As Integer, ByVal pTotalJobs As Integer, ByVal pTotalModules As Integer)
        Try
            Dim dr As DataRow = _ds.Tables("Data").NewRow
            dr("Server") = pServer
            dr("Port") = pPort
            dr("DateTime") = Now
            dr("TotalLogins") = pTotalLogins
            dr("TotalJobs") = pTotalJobs
            dr("TotalModules") = pTotalModules
            _ds.Tables("Data").Rows.Add(dr)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub WriteFile()
        Try
            If _ReadError IsNot Nothing Then Throw _ReadError
            Dim fsObj As StreamWriter
            fsObj = New StreamWriter(_FileName)
            Try
                Dim s As New XmlSerializer(_ds.GetType)
                s.Serialize(fsObj, _ds)
            Finally
                fsObj.Close()
            End Try
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub ReadFile()
        Try
            ' The error is cleared on each read, so a later successful read makes writing possible
            ' again.
            _ReadError = Nothing
            If File.Exists(_FileName) Then
                Dim fs As FileStream
                Dim x As New XmlSerializer(_ds.GetType)
                fs = New System.IO.FileStream(_FileName, System.IO.FileMode.Open)
                Try
                    ' The deserialized DataSet replaces the schema built in SetupFile.
                    _ds = CType(x.Deserialize(fs), DataSet)
                Finally
                    fs.Close()
                End Try
                AddNewColumns()
            End If
        Catch ex As Exception
            ' If deserialization fails, _ds keeps the table from SetupFile.
            _ReadError = ex
        End Try
    End Sub

    Public Sub AddNewColumns()
    End Sub

    ''' <summary>
    ''' Rows match when Server equals dr("Name"). drInit and drLast are detached scratch rows whose
    ''' DateTime starts null, so the first matching row fills both.
    ''' </summary>
    Public Sub UpdateCustomerCounts(ByRef dr As DataRow)
        Dim drInit As DataRow = _ds.Tables("Data").NewRow
        Dim drLast As DataRow = _ds.Tables("Data").NewRow
        For Each xdr As DataRow In _ds.Tables("Data").Rows
            Try
                If xdr.Item("Server").ToString = dr.Item("Name").ToString Then
                    If drInit Is Nothing Then drInit.ItemArray = xdr.ItemArray.Clone
                    If drLast Is Nothing Then drLast.ItemArray = xdr.ItemArray.Clone
                    If drInit.IsNull("DateTime") Then
                        drInit.ItemArray = xdr.ItemArray.Clone
                    ElseIf CDate(xdr.Item("DateTime")) < CDate(drInit.Item("DateTime")) Or CInt(drInit.Item("TotalLogins")) > CInt(xdr.Item("TotalLogins")) Or drInit.Item("TotalLogins") Is DBNull.Value Then
                        drInit.ItemArray = xdr.ItemArray.Clone
                    End If
                    If drLast.IsNull("DateTime") Then
                        drLast.ItemArray = xdr.ItemArray.Clone
                    ElseIf CDate(xdr.Item("DateTime")) > CDate(drLast.Item("DateTime")) Then
                        drLast.ItemArray = xdr.ItemArray.Clone
                    End If
                End If
            Catch ex As Exception
                MsgBox("here")
            End Try
        Next

        Try
            ' A null DateTime means no row matched, and dr is left unchanged.
            If Not drInit.Item("DateTime") Is DBNull.Value Then
                dr.Item("InitDate") = drInit.Item("DateTime")
                dr.Item("InitLogin") = drInit.Item("TotalLogins")
                dr.Item("InitJob") = drInit.Item("TotalJobs")
                dr.Item("InitModule") = drInit.Item("TotalModules")

                dr.Item("LastDate") = drLast.Item("DateTime")
                dr.Item("LastLogin") = drLast.Item("TotalLogins")
                dr.Item("LastJob") = drLast.Item("TotalJobs")
                dr.Item("LastModule") = drLast.Item("TotalModules")

                Dim lTotalDays As Integer = 0
                Try
                    ' Date drops the time of day, so only calendar days are counted.
                    Dim ts1 As TimeSpan = CDate(drLast.Item("DateTime")).Date.Subtract(CDate(drInit.Item("DateTime")).Date)
                    lTotalDays = ts1.Days
                Catch ex As Exception
                End Try
                ' The day count includes both ends, then two days are removed for each full 7
                ' days. First sample on a Monday and last on the Friday of the next week: 11 + 1 =
                ' 12, 12 - (12 \ 7) * 2 = 10. Samples on the same day give 1.
                lTotalDays = lTotalDays + 1
                lTotalDays = lTotalDays - (lTotalDays \ 7) * 2
                dr.Item("TotalDays") = lTotalDays
                ' "/" gives a Double, and Math.Round rounds halves to even by default. 1000 to
                ' 1250 logins over 10 days gives 25, and a rise of 125 gives 12.
                dr.Item("LoginsPerDay") = Math.Round((CInt(drLast.Item("TotalLogins")) - CInt(drInit.Item("TotalLogins"))) / lTotalDays)
                ' A value above 1000 or below 0 is only reported in a message box. It stays
                ' stored.
                If Val(dr.Item("LoginsPerDay").ToString) > 1000 Or Val(dr.Item("LoginsPerDay").ToString) < 0 Then
                    MsgBox("LoginsPerDay out of range>" & dr.Item("LoginsPerDay").ToString & " for " & dr.Item("Server").ToString)
                End If
                dr.Item("JobsPerDay") = Math.Round((CInt(drLast.Item("TotalJobs")) - CInt(drInit.Item("TotalJobs"))) / lTotalDays)
                If Val(dr.Item("JobsPerDay").ToString) > 1000 Or Val(dr.Item("JobsPerDay").ToString) < 0 Then
                    MsgBox("JobsPerDay out of range>" & dr.Item("JobsPerDay").ToString & " for " & dr.Item("Server").ToString)
                End If
                dr.Item("ModulesPerDay") = Math.Round((CInt(drLast.Item("TotalModules")) - CInt(drInit.Item("TotalModules"))) / lTotalDays)
                If Val(dr.Item("ModulesPerDay").ToString) > 1000 Or Val(dr.Item("ModulesPerDay").ToString) < 0 Then
                    MsgBox("ModulesPerDay out of range>" & dr.Item("ModulesPerDay").ToString & " for " & dr.Item("Server").ToString)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
