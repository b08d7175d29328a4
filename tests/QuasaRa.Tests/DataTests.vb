Imports System.Runtime.Serialization.Formatters.Binary

Public Class DataTests
    ''' <summary>
    ''' Each test gets a folder of its own under the temp path, since xUnit makes a new instance for
    ''' every fact, so the fixed names dump, result.xml and customers.xml never meet another test's
    ''' files.
    ''' </summary>
    Private ReadOnly _folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "QuasaRa.Tests", Guid.NewGuid.ToString)).FullName

    ' A login line: the count stands in characters 47 to 55 of a line over 70 long.
    Private Shared Function LoginLine(ByVal pLogins As Integer) As String
        Return New String(" "c, 46) & pLogins.ToString.PadLeft(9) & New String("x"c, 20)
    End Function

    ''' <summary>
    ''' Feeds the lines to a DataFile one at a time, has it write its totals into this test's
    ''' result.xml as server SRV1, port 29624, and returns that ResultFile.
    ''' </summary>
    Private Function ResultsOf(ByVal ParamArray pLines() As String) As ResultFile
        Dim df As New DataFile
        df.SetupFile(Path.Combine(_folder, "dump"))
        For Each line As String In pLines
            df.AddRow(line)
        Next
        Dim rf As New ResultFile
        rf.SetupFile(Path.Combine(_folder, "result.xml"))
        df.WriteResults(rf, "SRV1", "29624")
        Return rf
    End Function

    <Fact>
    Public Sub DumpTotalsGoToTheResultFile()
        ResultsOf("D1,LAST-LOGIN-TIME,", LoginLine(12), LoginLine(30), "S=D-SETTINGS",
                  "D2,CTL-PARMS-RFU,", "     5 USER=ALICE TERM=01", "     7 USER=BOB TERM=02", "S=D-TASK",
                  "S1,RUN-COUNT,DES;D1,MOD-ID", "MOD01 RUN 42", "MOD02 RUN 18", "S=D-USER")
        ' A fresh ResultFile reads result.xml back, so the assertion checks what was saved, not
        ' only what stayed in memory.
        Dim rf As New ResultFile
        rf.SetupFile(Path.Combine(_folder, "result.xml"))
        Dim row As DataRow = rf.Data.Rows(0)
        ' Logins are 12 + 30 = 42, jobs the counts on the USER= lines, 5 + 7 = 12, and modules the
        ' run counts, 42 + 18 = 60.
        Assert.Equal(New Object() {"SRV1", "29624", 42, 12, 60}, New Object() {row("Server"), row("Port"), row("TotalLogins"), row("TotalJobs"), row("TotalModules")})
    End Sub

    <Fact>
    Public Sub OnlyLinesThatFitTheSectionRulesCount()
        ' Lines before a section, short login lines and job lines without USER= add nothing; a
        ' section without its end marker runs to the end of the dump.
        Dim row As DataRow = ResultsOf(LoginLine(99), "D1,LAST-LOGIN-TIME,", LoginLine(12), New String(" "c, 46) & "       40", "S=D-SETTINGS", LoginLine(99),
                                       "D2,CTL-PARMS-RFU,", "     5 USER=ALICE TERM=01", "     9 GROUP=STAFF TERM=02",
                                       "S1,RUN-COUNT,DES;D1,MOD-ID", "MODULE-WITHOUTCOUNT", "MOD01 RUN 42").Data.Rows(0)
        ' The 40 line is only 55 characters long and the second 99 line comes after S=D-SETTINGS,
        ' so logins total 12, jobs 5 and modules 42.
        Assert.Equal(New Object() {12, 5, 42}, New Object() {row("TotalLogins"), row("TotalJobs"), row("TotalModules")})
    End Sub

    ''' <summary>
    ''' Adds one history row straight to the ResultFile's table, in the column order server, port,
    ''' date, logins, jobs, modules.
    ''' </summary>
    Private Shared Sub AddHistory(ByVal pRF As ResultFile, ByVal pServer As String, ByVal pWhen As Date, ByVal pLogins As Integer, ByVal pJobs As Integer, ByVal pModules As Integer)
        pRF.Data.Rows.Add(pServer, "29624", pWhen, pLogins, pJobs, pModules)
    End Sub

    <Fact>
    Public Sub CustomerCountsComeFromFirstAndLastHistoryRows()
        ' Day-first dates must not swap month and day in the day count.
        Dim culture As Globalization.CultureInfo = Thread.CurrentThread.CurrentCulture
        ' Day-first formats are in force only around UpdateCustomerCounts, and the old culture is
        ' put back before the checks.
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Dim rf As New ResultFile
        rf.SetupFile(Path.Combine(_folder, "result.xml"))
        ' The rows go in out of date order, so first and last must come from the dates themselves;
        ' the middle row and the OTHER row leave ACME's counts untouched.
        AddHistory(rf, "ACME", #12/11/2026 9:00:00 AM#, 190, 28, 14)
        AddHistory(rf, "ACME", #12/1/2026 5:00:00 PM#, 100, 10, 5)
        AddHistory(rf, "ACME", #12/5/2026#, 150, 20, 9)
        AddHistory(rf, "OTHER", #11/1/2026#, 1, 1, 1)
        Dim cf As New CustomerFile
        cf.SetupFile(Path.Combine(_folder, "customers.xml"))
        cf.AddRow("ACME", "Acme", "acme.example")
        cf.AddRow("NOHISTORY", "", "")
        cf.UpdateCustomerCounts(rf)
        Thread.CurrentThread.CurrentCulture = culture
        ' The rates divide growth by the 9 working days: logins (190 - 100) / 9 = 10, jobs (28 -
        ' 10) / 9 = 2, modules (14 - 5) / 9 = 1. Init and last counts come back as strings, days
        ' and rates as numbers.
        Dim row As DataRow = cf.Data.Rows(0)
        ' Ten calendar days apart count both ends (11), less two weekend days a full week: 9.
        Assert.Equal(New Object() {#12/1/2026 5:00:00 PM#, "100", "10", "5", #12/11/2026 9:00:00 AM#, "190", "28", "14", 9, 10, 2, 1},
                     New Object() {row("InitDate"), row("InitLogin"), row("InitJob"), row("InitModule"), row("LastDate"), row("LastLogin"), row("LastJob"), row("LastModule"),
                                   row("TotalDays"), row("LoginsPerDay"), row("JobsPerDay"), row("ModulesPerDay")})
        ' A customer with no history keeps the counts AddRow gave it.
        Assert.Equal(New Object() {"0", 0}, New Object() {cf.Data.Rows(1)("InitLogin"), cf.Data.Rows(1)("TotalDays")})
    End Sub

    <Fact>
    Public Sub CustomerListIsWrittenReadBackAndBackedUp()
        Dim fileName As String = Path.Combine(_folder, "customers.xml")
        Dim cf As New CustomerFile
        cf.SetupFile(fileName)
        cf.AddRow("ACME", "Acme", "acme.example", "30000", False)
        cf.WriteFile()
        ' Two writes leave exactly one customers.xml_*.bak, so the test expects a backup only when
        ' a write replaces an existing file.
        cf.WriteFile()
        Assert.Single(Directory.GetFiles(_folder, "customers.xml_*.bak"))
        Dim reread As New CustomerFile
        reread.SetupFile(fileName)
        Dim row As DataRow = reread.Data.Rows(0)
        Assert.Equal(New Object() {"ACME", "Acme", "acme.example", "30000", False, "0"}, New Object() {row("Name"), row("Desc"), row("Server"), row("Port"), row("Selected"), row("InitLogin")})
    End Sub

    <Fact>
    Public Sub FailedReadsAndWritesAreReportedAndKeepTheFiles()
        ' A history file that can't be read is not replaced by the new totals alone.
        Dim resultName As String = Path.Combine(_folder, "result.xml")
        ' After the failed run the file must still hold exactly this text.
        File.WriteAllText(resultName, "not xml")
        Assert.ThrowsAny(Of Exception)(Sub() ResultsOf("D1,LAST-LOGIN-TIME,", LoginLine(12)))
        Assert.Equal("not xml", File.ReadAllText(resultName))
        Dim cf As New CustomerFile
        ' The folder "missing" is never created, so the write has nowhere to go and must throw.
        cf.SetupFile(Path.Combine(_folder, "missing", "customers.xml"))
        Assert.ThrowsAny(Of Exception)(Sub() cf.WriteFile())
    End Sub

    <Fact>
    Public Sub OlderCustomerFileGetsTheLaterColumns()
        Dim fileName As String = Path.Combine(_folder, "customers.xml")
        Dim older As New DataSet
        older.Tables.Add("Data").Columns.Add("Name")
        older.Tables("Data").Columns.Add("Server")
        older.Tables("Data").Rows.Add("ACME", "acme.example")
        Using writer As New StreamWriter(fileName)
            Call New Xml.Serialization.XmlSerializer(GetType(DataSet)).Serialize(writer, older)
        End Using
        Dim cf As New CustomerFile
        cf.SetupFile(fileName)
        ' Setup brings the two-column table up to 15 columns and keeps the old values; the added
        ' columns are null in the old rows.
        Assert.Equal(15, cf.Data.Columns.Count)
        Assert.Equal("acme.example", cf.Data.Rows(0)("Server"))
        Assert.True(cf.Data.Rows(0).IsNull("InitDate"))
    End Sub

    <Fact>
    Public Sub SerializedFileReadsBack()
        Dim fileName As String = Path.Combine(_folder, "data.bin")
        SerializeToFile(fileName, New List(Of String) From {"PORT", "29624"})
        Using stream As New FileStream(fileName, FileMode.Open)
            Assert.Equal(New List(Of String) From {"PORT", "29624"}, New BinaryFormatter().Deserialize(stream))
            ' Position equals Length, so the file holds the one serialized list and nothing after
            ' it.
            Assert.Equal(stream.Length, stream.Position)
        End Using
    End Sub
End Class
