Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Base of the list page objects: a page of the table's records in the sort and page size kept
    ''' in Session, with per-row links that the user's permissions allow and the export options.
    ''' The page's markup reads the recordset and the paging state; a page object sets up its
    ''' table object in m_Table.
    ''' </summary>
    Public MustInherit Class cListPage
        Inherits AspNetMakerPage

        ' Paging state, read and set by the markup
        Public Recordset As SqlDataReader
        Public DisplayRecs As Integer = 20 ' Records per page when none is kept in Session
        Public StartRec, StopRec, TotalRecs, RecCnt, RowCnt, KeyCount, RowIndex As Integer
        Public SearchWhere As String = ""
        Public Pager As cPrevNextPager
        Public ListOptions As New cListOptions ' Row links
        Public ExportOptions As New cListOptions With {.Tag = "span", .Separator = "&nbsp;&nbsp;"}

        Protected Sub New(ByVal APage As AspNetMaker9_Travel_System_Centralized, ByVal table As String)
            MyBase.New(APage, table, "list")
        End Sub

        Public ReadOnly Property AddUrl() As String
            Get
                Return m_Table.AddUrl
            End Get
        End Property

        ' Page_Init
        Public Overrides Sub Page_Init()
            ' A signed-in user without list permission stays: LoadRecordset then gives no rows and
            ' the page shows the NoPermission text.
            CheckSecurity(Function() True, "")
            If ew_Get("export") <> "" Then
                m_Table.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                m_Table.Export = ew_Post("exporttype")
            Else
                m_Table.ExportReturnUrl = ew_CurrentUrl()
            End If
            gsExport = m_Table.Export ' Get export parameter, used in header
            gsExportFile = m_Table.TableVar ' Get export file, used in header
            SetupExportOptions()
            SetupListOptions()
            ParentPage.Page_Loading()
            Page_Load()
        End Sub

        ' Page main processing: the page size and the sort asked for, each kept in Session; a new
        ' one starts the list at its first record
        Public Overrides Sub Page_Main()
            If IsNumeric(ew_Get("RecPerPage")) Then
                m_Table.RecordsPerPage = ew_ConvertToInt(ew_Get("RecPerPage"))
                m_Table.StartRecordNumber = 1
            End If
            ' The kept page size, if any; below zero the markup shows every record on one page
            If m_Table.RecordsPerPage <> 0 Then DisplayRecs = m_Table.RecordsPerPage
            If ew_Get("order") <> "" Then
                m_Table.UpdateSort(ew_Get("order"), ew_Get("ordertype"))
                m_Table.StartRecordNumber = 1
            End If
        End Sub

        ' Set up starting record parameters
        Sub SetUpStartRec()
            If DisplayRecs = 0 Then Exit Sub ' Display all records

            ' Check for a START parameter
            If IsPageRequest() Then
                If ew_Get("start") <> "" AndAlso IsNumeric(ew_Get("start")) Then
                    StartRec = ew_ConvertToInt(ew_Get("start"))
                    m_Table.StartRecordNumber = StartRec
                ElseIf ew_Get("pageno") <> "" AndAlso IsNumeric(ew_Get("pageno")) Then ' Check for a PAGE parameter
                    Dim pageNo As Integer = ew_ConvertToInt(ew_Get("pageno"))
                    StartRec = (pageNo - 1) * DisplayRecs + 1
                    If StartRec <= 0 Then
                        StartRec = 1
                    ElseIf StartRec >= ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 Then
                        StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1
                    End If
                    m_Table.StartRecordNumber = StartRec
                End If
            End If
            StartRec = m_Table.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then ' Avoid invalid start record counter
                StartRec = 1 ' Reset start record counter
                m_Table.StartRecordNumber = StartRec
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to last page first record
                m_Table.StartRecordNumber = StartRec
            ElseIf ((StartRec - 1) Mod DisplayRecs) <> 0 Then
                StartRec = ((StartRec - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to page boundary
                m_Table.StartRecordNumber = StartRec
            End If
        End Sub

        ' Count the records into TotalRecs and read them in the current sort; none without list
        ' permission
        Function LoadRecordset() As SqlDataReader
            TotalRecs = 0
            If Not Security.CanList Then Return Nothing
            TotalRecs = ew_ConvertToInt(Conn.ExecuteScalar("SELECT COUNT(*) FROM [dbo].[" & m_Table.TableVar & "]"))
            Return Conn.GetDataReader(m_Table.SQL)
        End Function

        ' Row links, as the user's permissions allow; none in an export
        Sub SetupListOptions()
            ListOptions.Add("view").Visible = Security.CanView
            ListOptions.Add("edit").Visible = Security.CanEdit
            ListOptions.Add("delete").Visible = Security.CanDelete
            If ew_NotEmpty(m_Table.Export) Then ListOptions.HideAllOptions()
        End Sub

        ' Links of the current row, to its key
        Sub RenderListOptions()
            ListOptions("view").Body = "<a class=""ewRowLink"" href=""" & m_Table.ViewUrl & """>" & Language.Phrase("ViewLink") & "</a>"
            ListOptions("edit").Body = "<a class=""ewRowLink"" href=""" & m_Table.EditUrl & """>" & Language.Phrase("EditLink") & "</a>"
            ListOptions("delete").Body = "<a class=""ewRowLink"" href=""" & m_Table.DeleteUrl & """>" & Language.Phrase("DeleteLink") & "</a>"
        End Sub

        ' Setup export options: printer friendly shown, the other kinds left invisible
        Sub SetupExportOptions()
            Dim kinds As String(,) = {{"print", "PrinterFriendly"}, {"excel", "ExportToExcel"}, {"word", "ExportToWord"}, {"html", "ExportToHtml"}, {"xml", "ExportToXml"}, {"csv", "ExportToCsv"}, {"pdf", "ExportToPDF"}}
            For i As Integer = 0 To kinds.GetUpperBound(0)
                Dim item As cListOption = ExportOptions.Add(kinds(i, 0))
                item.Body = "<a href=""" & PageUrl & "export=" & kinds(i, 0) & """>" & Language.Phrase(kinds(i, 1)) & "</a>"
                item.Visible = (kinds(i, 0) = "print")
            Next

            ' Hide options for export
            If ew_NotEmpty(m_Table.Export) Then ExportOptions.HideAllOptions()
        End Sub

        ' Export PDF
        Sub ExportPDF(ByVal html As String)

            ' Remove all images in temp folder after writing
            ew_DeleteTmpImages()
            ew_Write("Missing PDF Export extension.")
            ew_End()
        End Sub
    End Class
End Class
