' Stand-in for System.Data.Sql.SqlDataSourceEnumerator, whose GetDataSources Mono does not
' implement. Compiled into the setup only off Windows. It asks the SQL Server Browser by its UDP
' protocol (SSRP, CLNT_UCAST_EX) for the instance list, at the address in the environment variable
' SQLBROWSER_ADDRESS (host:port, default 127.0.0.1:1434), and returns the same table as the
' original. The table is empty when nothing answers within two seconds.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class SqlDataSourceEnumerator
    Public Shared ReadOnly Property Instance As New SqlDataSourceEnumerator

    Public Function GetDataSources() As DataTable
        Dim dt As New DataTable("SqlDataSources")
        For Each col In {"ServerName", "InstanceName", "IsClustered", "Version"}
            dt.Columns.Add(col, GetType(String))
        Next
        Dim address As String = Environment.GetEnvironmentVariable("SQLBROWSER_ADDRESS")
        If String.IsNullOrEmpty(address) Then address = "127.0.0.1:1434"
        Dim parts As String() = address.Split(":"c)
        Using udp As New UdpClient()
            udp.Client.ReceiveTimeout = 2000
            Try
                udp.Send(New Byte() {3}, 1, parts(0), CInt(parts(1)))
                Dim remote As New IPEndPoint(IPAddress.Any, 0)
                Dim answer As Byte() = udp.Receive(remote)
                If answer.Length < 3 OrElse answer(0) <> 5 Then Return dt
                Dim size As Integer = Math.Min(answer(1) + answer(2) * 256, answer.Length - 3)
                ' Each instance is "Key;Value;...;;"; the keys name the table's columns.
                For Each entry In Encoding.ASCII.GetString(answer, 3, size).Split({";;"}, StringSplitOptions.RemoveEmptyEntries)
                    Dim fields As String() = entry.Split(";"c)
                    Dim row As DataRow = dt.NewRow()
                    For i = 0 To fields.Length - 2 Step 2
                        If dt.Columns.Contains(fields(i)) Then row(fields(i)) = fields(i + 1)
                    Next
                    If row("InstanceName").ToString = "MSSQLSERVER" Then row("InstanceName") = ""
                    dt.Rows.Add(row)
                Next
            Catch ex As SocketException
                ' No browser answered: no servers.
            End Try
        End Using
        Return dt
    End Function
End Class
