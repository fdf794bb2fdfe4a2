Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' A field of a table object: its value in the current row and how it is shown.
    ''' </summary>
    Public Class cField
        ''' <summary>
        ''' Gives access to the page for captions and to SessionSort for Sort.
        ''' </summary>
        Public ReadOnly Table As cTable
        Public ReadOnly FldName As String ' Column name
        Public Visible As Boolean = True
        ''' <summary>
        ''' The value that URLs, KeyFilter and the row links use.
        ''' </summary>
        Public CurrentValue As Object
        Public ViewValue As Object
        Public ViewCustomAttributes As String = ""
        Public LinkCustomAttributes As String = ""
        Public HrefValue As String = ""
        Public TooltipValue As String = ""
        Private m_DbValue As Object

        Public Sub New(ByVal table As cTable, ByVal name As String)
            Me.Table = table
            FldName = name
        End Sub

        Public ReadOnly Property FldCaption() As String
            Get
                ' "" when the language file has no caption for this table and field.
                Return Table.Page.Language.FieldCaption(Table.TableVar, FldName)
            End Get
        End Property

        ' Value read from the database, which the row then holds; a bit as 1 or 0, which the pages'
        ' check boxes compare with
        Public Property DbValue() As Object
            Get
                Return m_DbValue
            End Get
            Set(ByVal value As Object)
                m_DbValue = value
                ' True becomes 1 and False becomes 0. Any other value, including DBNull, is stored
                ' unchanged.
                CurrentValue = If(TypeOf value Is Boolean, If(value, 1, 0), value)
            End Set
        End Property

        Public Property QueryStringValue() As String
            Get
                Return Convert.ToString(CurrentValue)
            End Get
            Set(ByVal value As String)
                ' Stored as a string, for example a key from the query string; KeyFilter converts
                ' it to an integer.
                CurrentValue = value
            End Set
        End Property

        Public ReadOnly Property ListViewValue() As String
            Get
                ' An empty value gives a non-breaking space, so the table cell is not left empty.
                If ew_Empty(ViewValue) Then Return "&nbsp;"
                Return Convert.ToString(ViewValue)
            End Get
        End Property

        Public ReadOnly Property ViewAttributes() As String
            Get
                If ew_Empty(ViewCustomAttributes) Then Return ""
                ' The leading space lets this follow a tag name directly.
                Return " " & ViewCustomAttributes
            End Get
        End Property

        Public ReadOnly Property CellAttributes() As String
            Get
                Return ""
            End Get
        End Property

        ' Sort order of the list on this field: "ASC", "DESC" or ""
        Public ReadOnly Property Sort() As String
            Get
                ' SessionSort always ends with a space, so parts(1) always exists. For example,
                ' "Name ASC " splits to "Name", "ASC", "", and an unset sort " " splits to "", "".
                Dim parts As String() = Table.SessionSort.Split(" "c)
                If parts(0) = FldName Then Return parts(1)
                Return ""
            End Get
        End Property
    End Class

    ''' <summary>
    ''' What every table object shares: the current row's state, the SQL over the table, its page
    ''' URLs and the list state kept in Session.
    ''' </summary>
    Public Class cTable
        Public ReadOnly Page As AspNetMakerPage
        Public ReadOnly TableVar As String
        Public ReadOnly Fields As New List(Of cField)
        Public KeyField As cField
        Public UseTokenInUrl As Boolean = False
        ''' <summary>
        ''' A non-empty value makes SortUrl return "", which removes sort links from an export.
        ''' </summary>
        Public Export As String = ""
        Public ExportAll As Boolean = True
        Public CurrentAction As String = ""
        ''' <summary>
        ''' Inserted after WHERE as SQL text, so it must be a complete condition such as KeyFilter
        ''' gives.
        ''' </summary>
        Public CurrentFilter As String = ""
        Public RowType As Integer
        Public CssClass As String = ""
        Public RowAttrs As New Hashtable
        Public TableCustomInnerHtml As String = ""
        Public AllowAddDeleteRow As Boolean = True
        Public GridAddRowCount As Integer = 0

        Public Sub New(ByVal page As AspNetMakerPage, ByVal tableVar As String)
            Me.Page = page
            Me.TableVar = tableVar
        End Sub

        ''' <summary>
        ''' Only registered fields are cleared by ResetAttrs and accepted by UpdateSort as sort
        ''' columns.
        ''' </summary>
        Protected Function AddField(ByVal name As String) As cField
            Dim fld As New cField(Me, name)
            Fields.Add(fld)
            Return fld
        End Function

        Public ReadOnly Property TableCaption() As String
            Get
                Return Page.Language.TableCaption(TableVar)
            End Get
        End Property

        ' Session values of this table
        Private Property SessionValue(ByVal name As String) As Object
            Get
                ' The key includes TableVar, so each table keeps its own start, page size, sort
                ' and return URL in the same session.
                Return ew_Session("Travel_System_Centralized_" & TableVar & "_" & name)
            End Get
            Set(ByVal value As Object)
                ew_Session("Travel_System_Centralized_" & TableVar & "_" & name) = value
            End Set
        End Property

        Public Property StartRecordNumber() As Integer
            Get
                Return ew_ConvertToInt(SessionValue("start"))
            End Get
            Set(ByVal value As Integer)
                SessionValue("start") = value
            End Set
        End Property

        Public Property RecordsPerPage() As Integer
            Get
                Return ew_ConvertToInt(SessionValue("RecPerPage"))
            End Get
            Set(ByVal value As Integer)
                SessionValue("RecPerPage") = value
            End Set
        End Property

        ' Sort of the list: "<column> ASC|DESC", or ""
        Public Property SessionSort() As String
            Get
                ' The trailing space guarantees that Split yields at least two elements, even when
                ' no sort is stored.
                Return Convert.ToString(SessionValue("Sort")) & " "
            End Get
            Set(ByVal value As String)
                SessionValue("Sort") = value
            End Set
        End Property

        ' URL of the list page, kept when a page is opened from it
        Public Property ExportReturnUrl() As String
            Get
                Return Convert.ToString(SessionValue("ReturnUrl"))
            End Get
            Set(ByVal value As String)
                SessionValue("ReturnUrl") = value
            End Set
        End Property

        Public ReadOnly Property ReturnUrl() As String
            Get
                ' Only a stored URL of this table's list page is used, such as
                ' "Tripslist.aspx?start=21" for TableVar "Trips". Any other URL falls back to the
                ' bare ListUrl.
                If ew_NotEmpty(ExportReturnUrl) AndAlso ExportReturnUrl.Contains(TableVar & "list.aspx") Then Return ExportReturnUrl
                Return ListUrl
            End Get
        End Property

        ' Filter on the current key value
        Public ReadOnly Property KeyFilter() As String
            Get
                ' The key is converted to an integer, so a CurrentValue of "42" with key field ID
                ' gives "[ID] = 42".
                Return "[" & KeyField.FldName & "] = " & ew_ConvertToInt(KeyField.CurrentValue)
            End Get
        End Property

        ' SQL over the table with the current filter and the list's sort
        Public ReadOnly Property SQL() As String
            Get
                ' For example, filter "[ID] = 5" and sort "Name DESC" give "SELECT * FROM
                ' [dbo].[T] WHERE [ID] = 5 ORDER BY [Name] DESC".
                Dim sSql As String = "SELECT * FROM [dbo].[" & TableVar & "]"
                If ew_NotEmpty(CurrentFilter) Then sSql &= " WHERE " & CurrentFilter
                Dim sort As String() = SessionSort.Split(" "c)
                ' With no stored sort, sort(0) is "" and no ORDER BY is added.
                If sort(0) <> "" Then sSql &= " ORDER BY [" & sort(0) & "] " & sort(1)
                Return sSql
            End Get
        End Property

        ' URL that sorts the list on a field, the other way round when it is sorted already
        Public Function SortUrl(ByVal fld As cField) As String
            If ew_NotEmpty(CurrentAction) OrElse ew_NotEmpty(Export) Then Return ""
            ' A field sorted ascending links to DESC; a field sorted descending or not sorted
            ' links to ASC.
            Return ew_CurrentPage() & "?order=" & ew_UrlEncode(fld.FldName) & "&ordertype=" & If(fld.Sort = "ASC", "DESC", "ASC")
        End Function

        ' Apply a sort asked for in the query string
        Public Sub UpdateSort(ByVal fieldName As String, ByVal orderType As String)
            ' A name that matches no registered field leaves the sort unchanged, and any order
            ' type other than "DESC" becomes ASC. The stored sort reaches ORDER BY as text, and
            ' this method sets it only from a registered field name.
            Dim fld As cField = Fields.Find(Function(f) f.FldName = fieldName)
            If fld IsNot Nothing Then SessionSort = fld.FldName & " " & If(orderType = "DESC", "DESC", "ASC")
        End Sub

        ' Page URLs
        Public ReadOnly Property ListUrl() As String
            Get
                Return TableVar & "list.aspx"
            End Get
        End Property

        Public ReadOnly Property AddUrl() As String
            Get
                Return TableVar & "add.aspx"
            End Get
        End Property

        Private Function KeyUrl(ByVal page As String) As String
            ' Uses the key's CurrentValue, so the current row must be loaded before any of these
            ' URLs is read.
            Return TableVar & page & ".aspx?" & KeyField.FldName & "=" & ew_UrlEncode(KeyField.CurrentValue)
        End Function

        Public ReadOnly Property ViewUrl() As String
            Get
                Return KeyUrl("view")
            End Get
        End Property

        Public ReadOnly Property EditUrl() As String
            Get
                Return KeyUrl("edit")
            End Get
        End Property

        Public ReadOnly Property CopyUrl() As String
            Get
                Return KeyUrl("add")
            End Get
        End Property

        Public ReadOnly Property DeleteUrl() As String
            Get
                Return KeyUrl("delete")
            End Get
        End Property

        ' Row attributes, with the row's CSS class
        Public ReadOnly Property RowAttributes() As String
            Get
                Dim s As String = ""
                ' The class and each attribute value are HTML-encoded, and each pair starts with a
                ' space. Hashtable order decides the order of the attributes.
                If ew_NotEmpty(CssClass) Then s &= " class=""" & ew_HtmlEncode(CssClass) & """"
                For Each attr As DictionaryEntry In RowAttrs
                    s &= " " & attr.Key & "=""" & ew_HtmlEncode(attr.Value) & """"
                Next
                Return s
            End Get
        End Property

        ''' <summary>
        ''' Clears the row and field attributes, so one row's class and attributes do not carry over
        ''' to the next row.
        ''' </summary>
        Public Sub ResetAttrs()
            CssClass = ""
            RowAttrs.Clear()
            For Each fld As cField In Fields
                fld.ViewCustomAttributes = ""
                fld.LinkCustomAttributes = ""
            Next
        End Sub

        Public Sub Dispose()
        End Sub

        ' Row events
        Public Overridable Sub Row_Selecting(ByRef filter As String)
        End Sub

        ''' <summary>
        ''' The row events do nothing here; derived table objects may override them.
        ''' </summary>
        Public Overridable Sub Row_Selected(ByRef row As OrderedDictionary)
        End Sub

        Public Overridable Sub Row_Rendering()
        End Sub

        Public Overridable Sub Row_Rendered()
        End Sub
    End Class
End Class
