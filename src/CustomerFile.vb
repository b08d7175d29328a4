' Keeps a list of customer server entries in a one-table DataSet that is saved to an XML file with
' XmlSerializer. SetupFile must be called first. It records the path, builds the empty "Data"
' table and then reads the file, and a successful read replaces the whole DataSet. AddRow and
' UpdateCustomerCounts change rows only in memory. Nothing reaches disk until WriteFile serializes
' the DataSet again, after copying the previous file to a timestamped backup.
Imports System.Xml.Serialization
Imports System.IO
Imports TELTANORSystem.TELTANORNetBase
Imports System.Data.OleDb
Public Class CustomerFile

    ''' <summary>
    ''' Path used for reading, for writing and as the base name of every backup; it stays empty
    ''' until SetupFile runs.
    ''' </summary>
    Private _FileName As String = ""
    ''' <summary>
    ''' ReadFile replaces this object outright, so a table reference taken before a read points into
    ''' the discarded DataSet.
    ''' </summary>
    Private _ds As DataSet

    Public ReadOnly Property FileName() As String
        Get
            Return _FileName
        End Get
    End Property

    ''' <summary>
    ''' Looks the table up in the current DataSet on each call; before SetupFile the DataSet is
    ''' Nothing and this call fails.
    ''' </summary>
    Public ReadOnly Property Data() As DataTable
        Get
            Return _ds.Tables("Data")
        End Get
    End Property

    Public Sub SetupFile(ByVal pFileName As String)
        _FileName = pFileName
        _ds = New DataSet

        Dim dt As New DataTable("Data")
        dt.Columns.Add(New DataColumn("Name", System.Type.GetType("System.String")))
        dt.Columns.Add(New DataColumn("Desc", System.Type.GetType("System.String")))
        dt.Columns.Add(New DataColumn("Server", System.Type.GetType("System.String")))
        dt.Columns.Add(New DataColumn("Port", System.Type.GetType("System.String")))
        dt.Columns.Add(New DataColumn("Selected", System.Type.GetType("System.Boolean")))
        ' The columns after the first five are added inside this guard, so a failure keeps the
        ' columns added so far and the table is still registered and read.
        Try
            dt.Columns.Add(New DataColumn("Success", System.Type.GetType("System.Boolean")))
            dt.Columns.Add(New DataColumn("LastCheckedDateTime", System.Type.GetType("System.DateTime")))

            dt.Columns.Add(New DataColumn("InitDate", System.Type.GetType("System.DateTime")))
            dt.Columns.Add(New DataColumn("InitLogin", System.Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("InitJob", System.Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("InitModule", System.Type.GetType("System.String")))

            dt.Columns.Add(New DataColumn("LastDate", System.Type.GetType("System.DateTime")))
            dt.Columns.Add(New DataColumn("LastLogin", System.Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("LastJob", System.Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("LastModule", System.Type.GetType("System.String")))

            dt.Columns.Add(New DataColumn("TotalDays", System.Type.GetType("System.Int32")))
            dt.Columns.Add(New DataColumn("LoginsPerDay", System.Type.GetType("System.Int32")))
            dt.Columns.Add(New DataColumn("JobsPerDay", System.Type.GetType("System.Int32")))
            dt.Columns.Add(New DataColumn("ModulesPerDay", System.Type.GetType("System.Int32")))

            dt.Columns.Add(New DataColumn("Graph", System.Type.GetType("System.Boolean")))
        Catch exi As Exception
        End Try
        _ds.Tables.Add(dt)
        ' Reading comes last, so an existing file overrides the table built above; with no file
        ' the empty table stays.
        ReadFile()
    End Sub

    ''' <summary>
    ''' Check results and both dates start as null and the counters start at 0. The Init and Last
    ''' login, job and module columns are typed as text but are also given 0.
    ''' </summary>
    Public Sub AddRow(ByVal pName As String, ByVal pDesc As String, ByVal pServer As String, Optional ByVal pPort As String = "29624", Optional ByVal pSelected As Boolean = True)
        Dim newRow As DataRow = _ds.Tables("Data").NewRow

        Try
            newRow("Name") = pName
            newRow("Desc") = pDesc
            newRow("Server") = pServer
            newRow("Port") = pPort
            newRow("Selected") = pSelected
            newRow("LastCheckedDateTime") = DBNull.Value
            newRow("Success") = DBNull.Value
            ' An error in this inner block, such as a column missing from the table, skips the
            ' remaining assignments but the row is still added. An error before it drops the row
            ' without any report.
            Try
                newRow("InitDate") = DBNull.Value
                newRow("InitLogin") = 0
                newRow("InitJob") = 0
                newRow("InitModule") = 0

                newRow("LastDate") = DBNull.Value
                newRow("LastLogin") = 0
                newRow("LastJob") = 0
                newRow("LastModule") = 0

                newRow("TotalDays") = 0
                newRow("LoginsPerDay") = 0
                newRow("JobsPerDay") = 0
                newRow("ModulesPerDay") = 0

                newRow("Graph") = DBNull.Value
            Catch exmi As Exception
            End Try
            _ds.Tables("Data").Rows.Add(newRow)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub WriteFile()
        ' A failed backup copy is ignored (there is none before the first write); any other
        ' failure reaches the caller.
        Try
            Try
                ' The copy runs before the writer opens, because StreamWriter truncates the file.
                ' Now is read separately for the date, hour, minute and second, so a time of
                ' 9:05:07 gives the suffix _090507.bak after the date.
                FileCopy(_FileName, _FileName & "_" & String.Format("{0:yyyyMMdd}", Now.Date) & "_" & String.Format("{0:00}", Now.Hour) & String.Format("{0:00}", Now.Minute) & String.Format("{0:00}", Now.Second) & ".bak")
            Catch exc As Exception
            End Try
            Dim writer As StreamWriter
            Dim serializer As XmlSerializer
            writer = New StreamWriter(_FileName)
            Try
                serializer = New XmlSerializer(_ds.GetType)
                ' The whole DataSet object is serialized, so the file holds whatever tables and
                ' columns it has at this moment.
                serializer.Serialize(writer, _ds)
            Finally
                writer.Close()
            End Try
        Catch exw As Exception
            Throw
        End Try
    End Sub

    Public Sub ReadFile()
        Try
            If File.Exists(_FileName) Then
                Dim serializer As New XmlSerializer(_ds.GetType)
                Dim fs As FileStream = New FileStream(_FileName, FileMode.Open)
                Try
                    ' The deserialized DataSet replaces the one built by SetupFile, so the columns
                    ' now come from the file.
                    _ds = CType(serializer.Deserialize(fs), DataSet)
                Finally
                    fs.Close()
                End Try
                ' Runs after every successful read, so a table from a file without the tracking
                ' columns gets them before use.
                AddNewColumns()
            End If
        Catch rex As Exception
            Throw
        End Try
    End Sub


    Public Sub AddNewColumns()
        ' IndexOf returns -1 when InitDate is absent, and that triggers adding all thirteen
        ' tracking columns. If any Add fails, for instance on a name that is already present, the
        ' rest are skipped and the error is swallowed. Success and LastCheckedDateTime are not
        ' among these columns.
        If _ds.Tables("Data").Columns.IndexOf("InitDate") < 1 Then
            Try
                _ds.Tables("Data").Columns.Add(New DataColumn("InitDate", System.Type.GetType("System.DateTime")))
                _ds.Tables("Data").Columns.Add(New DataColumn("InitLogin", System.Type.GetType("System.String")))
                _ds.Tables("Data").Columns.Add(New DataColumn("InitJob", System.Type.GetType("System.String")))
                _ds.Tables("Data").Columns.Add(New DataColumn("InitModule", System.Type.GetType("System.String")))
                _ds.Tables("Data").Columns.Add(New DataColumn("LastDate", System.Type.GetType("System.DateTime")))
                _ds.Tables("Data").Columns.Add(New DataColumn("LastLogin", System.Type.GetType("System.String")))
                _ds.Tables("Data").Columns.Add(New DataColumn("LastJob", System.Type.GetType("System.String")))
                _ds.Tables("Data").Columns.Add(New DataColumn("LastModule", System.Type.GetType("System.String")))
                _ds.Tables("Data").Columns.Add(New DataColumn("TotalDays", System.Type.GetType("System.Int32")))
                _ds.Tables("Data").Columns.Add(New DataColumn("LoginsPerDay", System.Type.GetType("System.Int32")))
                _ds.Tables("Data").Columns.Add(New DataColumn("JobsPerDay", System.Type.GetType("System.Int32")))
                _ds.Tables("Data").Columns.Add(New DataColumn("ModulesPerDay", System.Type.GetType("System.Int32")))
                _ds.Tables("Data").Columns.Add(New DataColumn("Graph", System.Type.GetType("System.Boolean")))

            Catch exi As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Passes each row in turn to the given ResultFile's own UpdateCustomerCounts; this method only
    ''' drives the loop and commits the changes.
    ''' </summary>
    Public Sub UpdateCustomerCounts(ByVal pRF As ResultFile)
        Dim row As DataRow
        For Each row In _ds.Tables("Data").Rows
            Try
                pRF.UpdateCustomerCounts(row)
            Catch
            End Try
            ' Changes are committed after every row, and a row whose update throws does not
            ' stop the loop.
            _ds.Tables("Data").AcceptChanges()

        Next
    End Sub


End Class
