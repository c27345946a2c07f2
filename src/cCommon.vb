Imports System.Configuration
Imports MySql.Data.MySqlClient

''' <summary>
''' Data helper of the pages. Every command runs on Conn: a closed connection is opened for the
''' command and closed after it, and one the caller opened stays open, so the commands of a caller's
''' transaction join it.
''' </summary>
Public Class cCommon
    Public Conn As New MySqlConnection(ConfigurationManager.ConnectionStrings("tpsms").ConnectionString)

    Private Function NewCommand(ByVal strSql As String, ByVal ht As Hashtable) As MySqlCommand
        Dim cmd As New MySqlCommand(strSql, Conn)
        For Each de As DictionaryEntry In ht
            cmd.Parameters.AddWithValue(de.Key, de.Value)
        Next
        Return cmd
    End Function

    Public Sub execReader(ByVal strSql As String, ByVal ht As Hashtable, ByVal dt As DataTable)
        Using da As New MySqlDataAdapter(NewCommand(strSql, ht))
            da.Fill(dt)
        End Using
    End Sub

    Public Function execNonQuery(ByVal strSql As String, ByVal ht As Hashtable) As Integer
        Dim bOpened As Boolean = Conn.State = ConnectionState.Closed
        If bOpened Then Conn.Open()
        Try
            Return NewCommand(strSql, ht).ExecuteNonQuery()
        Finally
            If bOpened Then Conn.Close()
        End Try
    End Function

    Public Function getNow() As Date
        Return Now
    End Function

    ''' <summary>True only when the rights table gives the user the form's code.</summary>
    Public Function CheckAuthority(ByVal strUserId As String, ByVal strFormCode As String) As Boolean
        Dim ht As New Hashtable
        Dim dt As New DataTable
        ht.Add("?UserId", strUserId)
        ht.Add("?FormCode", strFormCode)
        execReader("SELECT UserId FROM tpsms.userrights where UserId=?UserId and FormCode=?FormCode", ht, dt)
        Return dt.Rows.Count > 0
    End Function
End Class
