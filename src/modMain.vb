' Binary-serializes an object graph into memory and writes it to a file, and sets a status label's
' text and tag to one message.
Imports System.Reflection
Imports System.Net.Mail
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Windows.Forms

Module modMain

   Friend Sub SerializeToFile(ByVal path As String, ByVal data As Object)
      Try
         Dim bf As New BinaryFormatter()
         Dim ms As New MemoryStream()
         bf.Serialize(ms, data)
         ' Passing False replaces any existing file rather than appending to it.
         My.Computer.FileSystem.WriteAllBytes(path, ms.ToArray(), False)
      Catch ex As Exception
         Throw ex
      End Try
   End Sub

   Friend Sub StatusBarSetMSG(ByRef sbr As ToolStripStatusLabel, ByVal msgin As String)
      Try
         sbr.Text = msgin
         sbr.Tag = msgin
      Catch ex As Exception
         Stop
      End Try
   End Sub

End Module
