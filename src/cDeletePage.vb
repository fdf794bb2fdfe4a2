Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Base of the delete page objects: the records whose keys the page is given (the key field
    ''' in the query string, or the posted key_m values) are shown, and deleted when the form is
    ''' posted with a_delete=D.
    ''' </summary>
    Public MustInherit Class cDeletePage
        Inherits AspNetMakerPage

        Public Recordset As SqlDataReader
        Public TotalRecs As Integer
        Public RecCnt As Integer
        Public RecKeys As New ArrayList

        ' The derived constructor sets m_Table
        Protected Sub New(ByVal APage As AspNetMaker9_Travel_System_Centralized, ByVal table As String)
            MyBase.New(APage, table, "delete")
        End Sub

        ' Page_Init: a user without delete permission goes back to the list
        Public Overrides Sub Page_Init()
            CheckSecurity(Function() Security.CanDelete(), m_Table.ListUrl)
            ParentPage.Page_Loading()
            Page_Load()
        End Sub

        ' Page main processing: the record keys, and the delete when the form is posted
        Public Overrides Sub Page_Main()
            Dim keys As String() = HttpContext.Current.Request.Form.GetValues("key_m")
            If keys Is Nothing Then keys = New String() {ew_Get(m_Table.KeyField.FldName)}
            Dim key As Integer
            For Each sKey As String In keys
                If Integer.TryParse(sKey, key) Then RecKeys.Add(key)
            Next
            If ew_Post("a_delete") = "D" Then
                If DeleteRows() Then
                    SuccessMessage = Language.Phrase("DeleteSuccess")
                    Page_Terminate(m_Table.ReturnUrl)
                Else
                    FailureMessage = Language.Phrase("DeleteFailed")
                End If
            End If
        End Sub

        ' " FROM [dbo].[Table] WHERE [Key] IN (@k0, @k1, ...)", with its name, value pairs in params
        Private Function KeyFrom(ByRef params As Object()) As String
            Dim names As New List(Of String), values As New List(Of Object)
            For i As Integer = 0 To RecKeys.Count - 1
                names.Add("@k" & i)
                values.Add("@k" & i)
                values.Add(RecKeys(i))
            Next
            params = values.ToArray()
            Return " FROM [dbo].[" & m_Table.TableVar & "] WHERE [" & m_Table.KeyField.FldName & "] IN (" & String.Join(", ", names) & ")"
        End Function

        ' The records of the keys; TotalRecs is their count
        Public Function LoadRecordset() As SqlDataReader
            TotalRecs = 0
            If RecKeys.Count = 0 Then Return Nothing
            Dim params As Object() = Nothing
            Dim sFrom As String = KeyFrom(params)
            TotalRecs = ew_ConvertToInt(Conn.ExecuteScalar("SELECT COUNT(*)" & sFrom, params))
            Return Conn.GetDataReader("SELECT *" & sFrom, params)
        End Function

        ' Delete the records of the keys; False when none was deleted or the database refused
        Private Function DeleteRows() As Boolean
            If RecKeys.Count = 0 Then Return False
            Dim params As Object() = Nothing
            Dim sSql As String = "DELETE" & KeyFrom(params)
            Try
                Return Conn.Execute(sSql, params) > 0
            Catch ex As SqlException
                Return False
            End Try
        End Function
    End Class
End Class
