Imports System.Data.SqlClient

' Database access for frmGongJu, through the connection string "KuaiJi" in App.config.
Public Class clsCN
    ' A new, opened connection.
    Public Shared Function ConnSQL() As SqlConnection
        Dim CN As New SqlConnection(Configuration.ConfigurationManager.ConnectionStrings("KuaiJi").ConnectionString)
        CN.Open()
        Return CN
    End Function

    ' Runs the query and fills a table named cTable.
    Public Shared Function GetDS(ByVal strsql As String, ByVal cTable As String) As DataSet
        Dim ds As New DataSet
        Using CN As SqlConnection = ConnSQL()
            Dim da As New SqlDataAdapter(strsql, CN)
            da.Fill(ds, cTable)
        End Using
        Return ds
    End Function

    ' Runs the query on the caller's open connection; the caller closes the reader.
    Public Shared Function GetDR(ByVal strsql As String, ByVal CN As SqlConnection) As SqlDataReader
        Dim cmd As New SqlCommand(strsql, CN)
        Return cmd.ExecuteReader()
    End Function

    ' Runs a statement on a connection of its own.
    Public Shared Sub ExecSQL(ByVal strsql As String)
        Using CN As SqlConnection = ConnSQL()
            Dim cmd As New SqlCommand(strsql, CN)
            cmd.ExecuteNonQuery()
        End Using
    End Sub
End Class
