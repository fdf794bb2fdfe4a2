Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Connection to the site's database (connection string "Travel_System_Centralized" in
    ''' web.config). Temporary readers and single values for lookups run on a second connection,
    ''' so that they can be read while a page's recordset is still being read.
    ''' </summary>
    Public Class cConnection
        Implements IDisposable

        Private ReadOnly ConnectionString As String = System.Configuration.ConfigurationManager.ConnectionStrings("Travel_System_Centralized").ConnectionString
        Private Conn As SqlConnection
        Private TempConn As SqlConnection
        Private TempReader As SqlDataReader

        Private Function Open(ByRef c As SqlConnection) As SqlConnection
            If c Is Nothing Then
                c = New SqlConnection(ConnectionString)
                c.Open()
            End If
            Return c
        End Function

        Private Function GetCommand(ByVal c As SqlConnection, ByVal sql As String, ByVal params As Object()) As SqlCommand
            Dim cmd As New SqlCommand(sql, c)
            If params IsNot Nothing Then
                For i As Integer = 0 To params.Length - 1 Step 2
                    cmd.Parameters.AddWithValue(params(i), If(params(i + 1), DBNull.Value))
                Next
            End If
            Return cmd
        End Function

        ' Reader over the main connection; params are name, value pairs
        Public Function GetDataReader(ByVal sql As String, ByVal ParamArray params As Object()) As SqlDataReader
            Return GetCommand(Open(Conn), sql, params).ExecuteReader()
        End Function

        ' A single value, read on the lookup connection
        Public Function ExecuteScalar(ByVal sql As String, ByVal ParamArray params As Object()) As Object
            CloseTempDataReader()
            Return GetCommand(Open(TempConn), sql, params).ExecuteScalar()
        End Function

        Public Function Execute(ByVal sql As String, ByVal ParamArray params As Object()) As Integer
            Return GetCommand(Open(Conn), sql, params).ExecuteNonQuery()
        End Function

        ' Temporary reader, closing the previous one
        Public Function GetTempDataReader(ByVal sql As String, ByVal ParamArray params As Object()) As SqlDataReader
            CloseTempDataReader()
            TempReader = GetCommand(Open(TempConn), sql, params).ExecuteReader()
            Return TempReader
        End Function

        Public Sub CloseTempDataReader()
            If TempReader IsNot Nothing Then TempReader.Close()
            TempReader = Nothing
        End Sub

        ' Current row of a reader as name/value pairs
        Public Function GetRow(ByVal dr As SqlDataReader) As OrderedDictionary
            Dim row As New OrderedDictionary
            For i As Integer = 0 To dr.FieldCount - 1
                row(dr.GetName(i)) = dr.GetValue(i)
            Next
            Return row
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseTempDataReader()
            If TempConn IsNot Nothing Then TempConn.Dispose()
            If Conn IsNot Nothing Then Conn.Dispose()
            TempConn = Nothing
            Conn = Nothing
        End Sub
    End Class
End Class
