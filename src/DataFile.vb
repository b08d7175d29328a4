' Stores lines of text in a one-table DataSet, saves it as XML under a timestamped name, and scans
' those lines for three totals that it appends to a ResultFile. SetupFile must run first: it
' builds the "Data" table (Line, Desc) and loads a file of the same name if one exists. Callers
' then add lines with AddRow and save with WriteFile. WriteResults runs three scanners. Each one
' starts summing after a start-marker line and returns its sum at an end-marker line.
Imports System.IO
Imports System.Xml.Serialization

Public Class DataFile
    Private _FileName As String = ""
    Private _ds As DataSet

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
        If Not _ds Is Nothing Then
            _ds.Clear()
        End If
        ' The stamp goes down to the second, so pFileName "srv" at 14:05:09 gives
        ' "srv_<yyyyMMdd>_140509.xml". ReadFile finds an existing file only when this name repeats
        ' within the same second.
        _FileName = pFileName & "_" & String.Format("{0:yyyyMMdd}", Now.Date) & "_" & String.Format("{0:00}", Now.Hour) & String.Format("{0:00}", Now.Minute) & String.Format("{0:00}", Now.Second) & ".xml"
        _ds = New DataSet
        Dim dt As New DataTable("Data")
        dt.Columns.Add(New DataColumn("Line", System.Type.GetType("System.Int32")))
        dt.Columns.Add(New DataColumn("Desc", System.Type.GetType("System.String")))
        _ds.Tables.Add(dt)
        ReadFile()
    End Sub

    Public Sub AddRow(ByVal pDesc As String)
        Dim dr As DataRow = _ds.Tables("Data").NewRow
        ' Line is 1-based and follows the row count, so with 3 rows the new row gets 4.
        dr("Line") = _ds.Tables("Data").Rows.Count + 1
        dr("Desc") = pDesc
        _ds.Tables("Data").Rows.Add(dr)
    End Sub

    Public Sub WriteFile()
        Try
            Dim fsObj As StreamWriter
            ' StreamWriter overwrites any existing file. Closing it in Finally releases the handle
            ' even when serialization throws, and the exception still reaches the caller.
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
            If File.Exists(_FileName) Then
                Dim fs As FileStream
                Dim x As New XmlSerializer(_ds.GetType)
                fs = New System.IO.FileStream(_FileName, System.IO.FileMode.Open)
                Try
                    ' The loaded DataSet replaces the one built in SetupFile, so the columns now
                    ' come from the file.
                    _ds = CType(x.Deserialize(fs), DataSet)
                Finally
                    fs.Close()
                End Try
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Totals are taken from the rows held now. pRF must already be set up, because its whole file
    ''' is rewritten with the new row.
    ''' </summary>
    Public Sub WriteResults(ByVal pRF As ResultFile, ByVal pServer As String, ByVal pPort As String)
        Try
            Dim lTotalLogins As Integer = GetTotalLogins()
            Dim lTotalJobs As Integer = GetTotalJobs()
            Dim lTotalModules As Integer = GetTotalModules()
            pRF.AddRow(pServer, pPort, lTotalLogins, lTotalJobs, lTotalModules)
            pRF.WriteFile()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sums the fixed field of 9 characters that starts at index 46, on lines longer than 70
    ''' characters. Only lines after one containing "D1,LAST-LOGIN-TIME," count. Without the
    ''' "S=D-SETTINGS" end marker it sums to the last row. An error outside a single line gives 0.
    ''' </summary>
    Private Function GetTotalLogins() As Integer
        Try
            Dim sLine As String
            Dim dr As DataRow
            Dim lWriteLines As Boolean = False
            Dim lLogins As Integer
            For Each dr In _ds.Tables("Data").Rows   ' generic loop .. for each "RowType" in your dataset
                sLine = dr.Item("Desc").ToString
                If sLine.Contains("D1,LAST-LOGIN-TIME,") Then
                    lWriteLines = True
                ElseIf sLine.Contains("S=D-SETTINGS") Then
                    lWriteLines = False
                    Return lLogins
                ElseIf lWriteLines And sLine.Length > 70 Then
                    Try
                        ' Val reads the leading number and skips spaces, so "      123" adds 123.
                        ' A line that throws adds nothing.
                        Dim lValue As Integer = Val(sLine.Substring(46, 9))
                        lLogins = lLogins + lValue
                    Catch ex As Exception
                    End Try
                End If
            Next
            Return lLogins
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Sums the number in the first 6 characters of lines that contain "USER=" and are longer than
    ''' 20. Only lines between "D2,CTL-PARMS-RFU," and "S=D-TASK" count.
    ''' </summary>
    Private Function GetTotalJobs() As Integer
        Try
            Dim sLine As String
            Dim dr As DataRow
            Dim lWriteLines As Boolean = False
            Dim lJobs As Integer
            For Each dr In _ds.Tables("Data").Rows   ' generic loop .. for each "RowType" in your dataset
                sLine = dr.Item("Desc").ToString
                If sLine.Contains("D2,CTL-PARMS-RFU,") Then
                    lWriteLines = True
                ElseIf sLine.Contains("S=D-TASK") Then
                    lWriteLines = False
                    Return lJobs
                ElseIf lWriteLines And sLine.Contains("USER=") And sLine.Length > 20 Then
                    Try
                        Dim lValue As Integer = Val(sLine.Substring(0, 6))
                        lJobs = lJobs + lValue
                    Catch ex As Exception
                    End Try
                End If
            Next
            Return lJobs
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Private Function GetTotalModules() As Integer
        Try
            Dim sLine As String
            Dim dr As DataRow
            Dim lWriteLines As Boolean = False
            Dim lMod As Integer
            For Each dr In _ds.Tables("Data").Rows   ' generic loop .. for each "RowType" in your dataset
                sLine = dr.Item("Desc").ToString.TrimEnd
                If sLine.Contains("S1,RUN-COUNT,DES;D1,MOD-ID") Then
                    lWriteLines = True
                ElseIf sLine.Contains("S=D-USER") Then
                    lWriteLines = False
                    Return lMod
                ElseIf lWriteLines And sLine.Length > 11 Then
                    Try
                        ' Scans backwards for the last space at 1-based position 10 or later and
                        ' sums the text after it. With "ABCDEFGHIJ 42", lc 11 finds the space and
                        ' adds 42. A line with no such space adds nothing.
                        For lc As Integer = (sLine.TrimEnd.Length) To 10 Step -1
                            If sLine.Substring(lc - 1, 1) = " " And lc < sLine.Length Then
                                Dim lValue As Integer = CInt(Val(sLine.Substring(lc, sLine.Length - lc)))
                                lMod = lMod + lValue
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
            Next
            Return lMod
        Catch ex As Exception
            Return 0
        End Try
    End Function
End Class
