' Renders a paged, sortable HTML list of transport company records inside a master page, and sets
' up the page object that hosts that output. The constructor fills shared resource and dependency
' data once, and FrameworkInitialize then attaches the master page and registers __RenderContent
' as the renderer of the "Content" placeholder. At render time __RenderContent loads a recordset
' into TransportCompany_list and fixes StartRec, DisplayRecs and StopRec. It then writes the
' pager, the column headers and one row per record, and closes the recordset before the lower
' pager is written. Export mode, the current grid action and the Security permissions decide which
' of these parts appear.
Namespace ASP
    ''' <summary>
    ''' Page class for the transport company list. It reads paging counters, the recordset, the
    ''' pager and field metadata from the TransportCompany and TransportCompany_list objects it
    ''' inherits access to, and changes some of them while rendering.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class TransportCompanylist
        Inherits Global.TransportCompanylist

        ''' <summary>
        ''' Shared across every instance of this class, so the resource read and the dependency list
        ''' in the constructor run only for the first instance built.
        ''' </summary>
        Private Shared __initialized As Boolean

        ''' <summary>
        ''' Holds the string resource read on first construction. FrameworkInitialize hands it to
        ''' SetStringResourcePointer so that the WriteUTF8ResourceString calls in __RenderContent
        ''' have data to read from.
        ''' </summary>
        Private Shared __stringResource As Object

        ''' <summary>
        ''' Wrapped dependency list built once from the page, control, master page and code-behind
        ''' paths, and attached to every instance in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the page's virtual path, fills the shared resource and dependency fields on first
        ''' use, and raises the script timeout for every request. The shared fields must be set
        ''' before FrameworkInitialize runs, because that method reads both of them.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/admin/TransportCompanylist.aspx"
            ' Later instances skip this block and reuse the shared values; only the per-instance
            ' timeout below runs each time.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' In VB the array bound is the upper index, so dependencies(5) holds six paths,
                ' indexes 0 through 5, and each of them is filled below.
                Dim dependencies(5) As String
                dependencies(0) = "~/admin/TransportCompanylist.aspx"
                dependencies(1) = "~/admin/ewmenu.ascx"
                dependencies(2) = "~/admin/ewmenu.ascx.vb"
                dependencies(3) = "~/admin/masterpage.master"
                dependencies(4) = "~/admin/masterpage.master.vb"
                dependencies(5) = "~/admin/TransportCompanylist.aspx.vb"
                ' The wrapped form is stored instead of the raw array, because
                ' AddWrappedFileDependencies later takes this object unchanged for each instance.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' Set only after both shared fields are assigned, so the check above does not skip
                ' this setup for an instance built while those fields are still empty.
                __initialized = True
            End If
            ' Server.ScriptTimeout is measured in seconds, and this value is set on every
            ' construction, not just the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Build method for the "Content" template registered in __BuildControlTree. It does not
        ''' add child controls; it makes the container render itself through __RenderContent.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
            __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__RenderContent))
        End Sub

        ''' <summary>
        ''' Writes the whole list body to the writer in one pass. First it sets up paging and loads
        ''' the recordset, then it writes the title, the upper pager, the grid header and rows, and
        ''' the lower pager. The order matters: StartRec, DisplayRecs and the Pager must be settled
        ''' before any pager HTML is written, and the recordset is closed only after the row loop
        ''' has finished. When TransportCompany.Export is not empty, the scripts, pagers and add
        ''' links are left out, so only the title, messages and grid are written.
        ''' </summary>
        Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
            __w.Write(vbCrLf)
            ' Client-side validation script and the surrounding resource text are only written for
            ' normal display; in export mode they are left out.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(TransportCompany.Export) Then
                Me.WriteUTF8ResourceString(__w, 4151, 579, True)
                ' Sets the client-side flag that turns JavaScript validation on for the list
                ' object.
                __w.Write(vbCrLf & "TransportCompany_list.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
                Me.WriteUTF8ResourceString(__w, 4730, 436, True)
            End If
            ' The recordset stays open from here until after the row loop; every Read in this
            ' method moves through this one reader.
            TransportCompany_list.Recordset = TransportCompany_list.LoadRecordset()
            TransportCompany_list.StartRec = 1
            ' A DisplayRecs of zero or less means "all rows on one page". For example, with
            ' TotalRecs 37, DisplayRecs becomes 37, and the later StopRec calculation covers rows
            ' 1 through 37.
            If TransportCompany_list.DisplayRecs <= 0 Then TransportCompany_list.DisplayRecs = TransportCompany_list.TotalRecs
            ' SetUpStartRec is skipped only when ExportAll is true and Export is not empty. In
            ' that case StartRec stays 1, so an export-all writes every row from the first. In
            ' every other case the start record is worked out again before the pager is built.
            If Not TransportCompany.ExportAll OrElse Not AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(TransportCompany.Export) Then TransportCompany_list.SetUpStartRec()
            ' Title line: the phrase for the table type followed by the table caption, with the
            ' export options on the same line.
            __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"" style=""white-space: nowrap;"">")
            __w.Write(Language.Phrase("TblTypeTABLE"))
            __w.Write(TransportCompany.TableCaption)
            __w.Write(vbCrLf & "&nbsp;&nbsp;")
            ' Export options are rendered here even in export mode, since this call is outside the
            ' Export check.
            TransportCompany_list.ExportOptions.Render("body")
            __w.Write(vbCrLf & "</p>" & vbCrLf)
            ' Header and message output come from the list object itself, between the title and
            ' the grid table.
            TransportCompany_list.ShowPageHeader()
            TransportCompany_list.ShowMessage()
            ' Outer table that wraps the upper panel, the grid form and the lower panel; it is
            ' closed near the end of this method.
            __w.Write(vbCrLf & "<br />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf)
            ' Upper panel with pager and add link, written only when not exporting.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(TransportCompany.Export) Then
                __w.Write(vbCrLf & "<div class=""ewGridUpperPanel"">" & vbCrLf)
                ' The pager form is hidden while a grid add or grid edit is in progress, so the
                ' user cannot page away in the middle of a multi-row edit.
                If TransportCompany.CurrentAction <> "gridadd" AndAlso TransportCompany.CurrentAction <> "gridedit" Then
                    __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                    ' The Pager is created lazily from the current StartRec, DisplayRecs and
                    ' TotalRecs. The lower panel checks for Nothing the same way, so both panels
                    ' share one pager object and always show the same page state.
                    If TransportCompany_list.Pager Is Nothing Then TransportCompany_list.Pager = New AspNetMaker9_Travel_System_Centralized.cPrevNextPager(TransportCompany_list.StartRec, TransportCompany_list.DisplayRecs, TransportCompany_list.TotalRecs)
                    ' With no records, the pager buttons are replaced by a message chosen from the
                    ' list permission and the search filter state.
                    If TransportCompany_list.Pager.RecordCount > 0 Then
                        __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Page"))
                        __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                        ' Each of the four navigation buttons is a link carrying "start=" plus
                        ' that button's start record when enabled, and a greyed image with no link
                        ' when disabled. PageUrl must therefore already end in a form that can
                        ' take a query parameter appended directly.
                        If TransportCompany_list.Pager.FirstButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(TransportCompany_list.PageUrl)
                            __w.Write("start=")
                            ' Start is a record number, not a page number. For example, with 20
                            ' rows per page, the button for page 3 carries start 41.
                            __w.Write(TransportCompany_list.Pager.FirstButton.Start)
                            __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                        If TransportCompany_list.Pager.PrevButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(TransportCompany_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(TransportCompany_list.Pager.PrevButton.Start)
                            __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        ' Editable page number box named "pageno", pre-filled with the pager's
                        ' current page. It sits inside the ewpagerform form, so submitting that
                        ' form sends the typed page number.
                        __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                        __w.Write("pageno")
                        __w.Write(""" id=""")
                        __w.Write("pageno")
                        __w.Write(""" value=""")
                        __w.Write(TransportCompany_list.Pager.CurrentPage)
                        __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                        If TransportCompany_list.Pager.NextButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(TransportCompany_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(TransportCompany_list.Pager.NextButton.Start)
                            __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                        If TransportCompany_list.Pager.LastButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(TransportCompany_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(TransportCompany_list.Pager.LastButton.Start)
                            __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        ' Page count and the "Record X To Y Of Z" summary come from the pager. For
                        ' example, StartRec 21, DisplayRecs 20 and 45 records show records 21 to
                        ' 40 of 45 on page 2 of 3.
                        __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(TransportCompany_list.Pager.PageCount)
                        __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Record"))
                        __w.Write("&nbsp;")
                        __w.Write(TransportCompany_list.Pager.FromIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("To"))
                        __w.Write("&nbsp;")
                        __w.Write(TransportCompany_list.Pager.ToIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(TransportCompany_list.Pager.RecordCount)
                        __w.Write("</span>" & vbCrLf)
                    Else
                        ' Users without list permission see a no-permission message instead of an
                        ' empty-result message.
                        If Security.CanList Then
                            ' When SearchWhere equals exactly the string "0=101", the user is
                            ' asked to enter search criteria; any other filter with no results
                            ' shows "no record".
                            If TransportCompany_list.SearchWhere = "0=101" Then
                                __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                __w.Write(Language.Phrase("EnterSearchCriteria"))
                                __w.Write("</span>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                __w.Write(Language.Phrase("NoRecord"))
                                __w.Write("</span>" & vbCrLf & vbTab)
                            End If
                        Else
                            __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("NoPermission"))
                            __w.Write("</span>" & vbCrLf & vbTab)
                        End If
                    End If
                    __w.Write(vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    ' The page size selector is only offered when there is at least one record.
                    If TransportCompany_list.TotalRecs > 0 Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                        __w.Write(Language.Phrase("RecordsPerPage"))
                        ' Hidden "t" field names the table, so the page size change submitted with
                        ' this form applies to this list.
                        __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""TransportCompany"" />" & vbCrLf & "<select name=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" id=""")
                        __w.Write("RecPerPage")
                        ' Changing the selection submits the pager form at once, so the new page
                        ' size takes effect without a separate button.
                        __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                        ' Only 20, 50 and 100 are offered. If DisplayRecs holds another value, for
                        ' example TotalRecs set earlier, no option is marked and the browser shows
                        ' the first one, 20.
                        If TransportCompany_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                        __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                        If TransportCompany_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                        __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                        If TransportCompany_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                        __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                End If
                __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                ' Add link appears only for users with add permission and points to the list
                ' object's AddUrl.
                If Security.CanAdd Then
                    __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                    __w.Write(TransportCompany_list.AddUrl)
                    __w.Write(""">")
                    __w.Write(Language.Phrase("AddLink"))
                    __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                End If
                __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
            End If
            ' Post form that holds the grid. It also carries its own hidden "t" field with the
            ' table name.
            __w.Write(vbCrLf & "<form name=""fTransportCompanylist"" id=""fTransportCompanylist"" class=""ewForm"" method=""post"">" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""TransportCompany"" />" & vbCrLf & "<div id=""gmp_TransportCompany"" class=""ewGridMiddlePanel"">" & vbCrLf)
            ' The grid table, header and row loop are written only when there are records. With no
            ' records, only the empty form and panel are written.
            If TransportCompany_list.TotalRecs > 0 Then
                __w.Write(vbCrLf & "<table cellspacing=""0"" data-rowhighlightclass=""ewTableHighlightRow"" data-rowselectclass=""ewTableSelectRow"" data-roweditclass=""ewTableEditRow"" class=""ewTable ewTableSeparate"">" & vbCrLf)
                ' Custom inner HTML for the table is inserted before the header, so it ends up
                ' inside the table element.
                __w.Write(TransportCompany.TableCustomInnerHtml)
                __w.Write(vbCrLf & "<thead><!-- Table header -->" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf)
                ' List options are rendered once for the header row before being placed on the
                ' left and right of the column captions.
                TransportCompany_list.RenderListOptions()
                TransportCompany_list.ListOptions.Render("header", "left")
                ' Every column header follows the same pattern. A hidden field gets no cell. A
                ' field whose SortUrl is empty gets a plain caption. Otherwise the caption goes in
                ' a clickable block that passes the sort URL to ew_Sort on mouse down.
                If TransportCompany.TransportCompanyID.Visible Then
                    If TransportCompany.SortUrl(TransportCompany.TransportCompanyID) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(TransportCompany.TransportCompanyID.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(TransportCompany.SortUrl(TransportCompany.TransportCompanyID))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(TransportCompany.TransportCompanyID.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        ' The arrow reflects the field's current Sort value. "ASC" shows the up
                        ' image, "DESC" the down image, and any other value, including empty,
                        ' shows none.
                        If TransportCompany.TransportCompanyID.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf TransportCompany.TransportCompanyID.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' Same caption and sort pattern as the column above, applied to the company name
                ' field.
                If TransportCompany.TransportCompanyName.Visible Then
                    If TransportCompany.SortUrl(TransportCompany.TransportCompanyName) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(TransportCompany.TransportCompanyName.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(TransportCompany.SortUrl(TransportCompany.TransportCompanyName))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(TransportCompany.TransportCompanyName.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If TransportCompany.TransportCompanyName.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf TransportCompany.TransportCompanyName.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' Header for the field named Sort. Its own sort state is read from its Sort
                ' property, exactly as for the other columns.
                If TransportCompany.Sort.Visible Then
                    If TransportCompany.SortUrl(TransportCompany.Sort) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(TransportCompany.Sort.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(TransportCompany.SortUrl(TransportCompany.Sort))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(TransportCompany.Sort.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If TransportCompany.Sort.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf TransportCompany.Sort.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' Header for the Show field. Its data cells further down are written as checkboxes
                ' instead of text.
                If TransportCompany.Show.Visible Then
                    If TransportCompany.SortUrl(TransportCompany.Show) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(TransportCompany.Show.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(TransportCompany.SortUrl(TransportCompany.Show))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(TransportCompany.Show.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If TransportCompany.Show.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf TransportCompany.Show.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' The audit columns (user and date of add and edit) follow the same header
                ' pattern; each appears only when its field is visible.
                If TransportCompany.UserID_Add.Visible Then
                    If TransportCompany.SortUrl(TransportCompany.UserID_Add) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(TransportCompany.UserID_Add.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(TransportCompany.SortUrl(TransportCompany.UserID_Add))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(TransportCompany.UserID_Add.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If TransportCompany.UserID_Add.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf TransportCompany.UserID_Add.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If TransportCompany.Date_Add.Visible Then
                    If TransportCompany.SortUrl(TransportCompany.Date_Add) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(TransportCompany.Date_Add.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(TransportCompany.SortUrl(TransportCompany.Date_Add))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(TransportCompany.Date_Add.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If TransportCompany.Date_Add.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf TransportCompany.Date_Add.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If TransportCompany.UserID_Edit.Visible Then
                    If TransportCompany.SortUrl(TransportCompany.UserID_Edit) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(TransportCompany.UserID_Edit.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(TransportCompany.SortUrl(TransportCompany.UserID_Edit))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(TransportCompany.UserID_Edit.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If TransportCompany.UserID_Edit.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf TransportCompany.UserID_Edit.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If TransportCompany.Date_Edit.Visible Then
                    If TransportCompany.SortUrl(TransportCompany.Date_Edit) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(TransportCompany.Date_Edit.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(TransportCompany.SortUrl(TransportCompany.Date_Edit))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(TransportCompany.Date_Edit.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If TransportCompany.Date_Edit.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf TransportCompany.Date_Edit.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' Right-side list options close the header row, matching the left-side call before
                ' the first column.
                TransportCompany_list.ListOptions.Render("header", "right")
                __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</thead>" & vbCrLf & "<tbody><!-- Table body -->" & vbCrLf)
                ' StopRec is the last record number to write. An export of all rows goes to
                ' TotalRecs; otherwise it is the end of the current page, capped at TotalRecs.
                If TransportCompany.ExportAll AndAlso AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(TransportCompany.Export) Then
                    TransportCompany_list.StopRec = TransportCompany_list.TotalRecs
                Else
                    ' Example: StartRec 21 and DisplayRecs 20 give a page end of 40. With
                    ' TotalRecs 45, StopRec is 40; with TotalRecs 35, the cap gives 35.
                    If TransportCompany_list.TotalRecs > TransportCompany_list.StartRec + TransportCompany_list.DisplayRecs - 1 Then
                        TransportCompany_list.StopRec = TransportCompany_list.StartRec + TransportCompany_list.DisplayRecs - 1
                    Else
                        TransportCompany_list.StopRec = TransportCompany_list.TotalRecs
                    End If
                End If
                Dim isEof As Boolean
                ' The reader can only go forward, so rows before the page start are consumed here.
                ' With StartRec 21, twenty Reads run, and RecCnt goes up by one for each Read that
                ' returns a row.
                If TransportCompany_list.Recordset IsNot Nothing AndAlso TransportCompany_list.Recordset.HasRows Then
                    For i As Integer = 1 To TransportCompany_list.StartRec - 1
                        If TransportCompany_list.Recordset.Read() Then
                            TransportCompany_list.RecCnt += 1
                        End If
                    Next
                ElseIf Not TransportCompany.AllowAddDeleteRow AndAlso TransportCompany_list.StopRec = 0 Then
                    TransportCompany_list.StopRec = TransportCompany.GridAddRowCount
                End If
                ' A single RenderRow call with RowType 6 and reset attributes runs before any data
                ' row; each data row then sets RowType 1 before its own RenderRow.
                TransportCompany.RowType = 6
                TransportCompany.ResetAttrs()
                TransportCompany_list.RenderRow()
                ' RowCnt counts only the rows written on this page, starting from 1, while RecCnt
                ' counts records from the start of the result set.
                TransportCompany_list.RowCnt = 0
                isEof = False
                ' Runs until RecCnt reaches StopRec. Continuing the example, RecCnt 20 after the
                ' skip loop leads to twenty passes that write records 21 through 40.
                While TransportCompany_list.RecCnt < TransportCompany_list.StopRec
                    ' Reading is skipped in gridadd mode and stops once a Read returns false;
                    ' after that, isEof stays true and no further Read is made.
                    If TransportCompany.CurrentAction <> "gridadd" AndAlso Not isEof Then isEof = Not TransportCompany_list.Recordset.Read()
                    TransportCompany_list.RecCnt += 1
                    ' This check only lets through records at or after StartRec. The skip loop has
                    ' already consumed earlier rows, so on the usual path every pass passes it.
                    If TransportCompany_list.RecCnt >= TransportCompany_list.StartRec Then
                        TransportCompany_list.RowCnt += 1
                        ' KeyCount takes the integer form of RowIndex for this row.
                        TransportCompany_list.KeyCount = AspNetMaker9_Travel_System_Centralized.ew_ConvertToInt(TransportCompany_list.RowIndex)
                        ' Attributes and CSS class are cleared for each row, so nothing set for
                        ' the previous row carries over to this one.
                        TransportCompany.ResetAttrs()
                        TransportCompany.CssClass = ""
                        ' Row values are loaded from the current reader position only outside
                        ' gridadd mode.
                        If TransportCompany.CurrentAction <> "gridadd" Then
                            TransportCompany_list.LoadRowValues(TransportCompany_list.Recordset)
                        End If
                        TransportCompany.RowType = 1
                        ' Mouse-over, mouse-out and click handlers are added to the row attributes
                        ' before RenderRow, and RowAttributes is written into the tr tag below, so
                        ' the handlers end up in the output.
                        AspNetMaker9_Travel_System_Centralized.ew_SetAttr(TransportCompany.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                        TransportCompany_list.RenderRow()
                        ' List options are rendered again for each row after RenderRow, so their
                        ' content can depend on the values loaded for that row.
                        TransportCompany_list.RenderListOptions()
                        __w.Write(vbCrLf & vbTab & "<tr")
                        __w.Write(TransportCompany.RowAttributes)
                        __w.Write(">" & vbCrLf)
                        ' Data cells are written in the same order and under the same Visible
                        ' checks as the header cells, so each column lines up with its caption.
                        TransportCompany_list.ListOptions.Render("body", "left")
                        If TransportCompany.TransportCompanyID.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(TransportCompany.TransportCompanyID.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(TransportCompany.TransportCompanyID.ViewAttributes)
                            __w.Write(">")
                            __w.Write(TransportCompany.TransportCompanyID.ListViewValue)
                            ' Each row's first cell carries an anchor named from PageObjName plus
                            ' "_row_" plus RowCnt, for example the suffix "_row_3" on the third
                            ' row of the page.
                            __w.Write("</div>" & vbCrLf & "<a name=""")
                            __w.Write(TransportCompany_list.PageObjName & "_row_" & TransportCompany_list.RowCnt)
                            __w.Write(""" id=""")
                            __w.Write(TransportCompany_list.PageObjName & "_row_" & TransportCompany_list.RowCnt)
                            __w.Write("""></a></td>" & vbCrLf & vbTab)
                        End If
                        If TransportCompany.TransportCompanyName.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(TransportCompany.TransportCompanyName.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(TransportCompany.TransportCompanyName.ViewAttributes)
                            __w.Write(">")
                            __w.Write(TransportCompany.TransportCompanyName.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If TransportCompany.Sort.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(TransportCompany.Sort.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(TransportCompany.Sort.ViewAttributes)
                            __w.Write(">")
                            __w.Write(TransportCompany.Sort.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If TransportCompany.Show.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(TransportCompany.Show.CellAttributes)
                            __w.Write(">" & vbCrLf)
                            ' The Show value is treated as on only when its string form is exactly
                            ' "1". Any other value, including Nothing, gives an unchecked box.
                            If Convert.ToString(TransportCompany.Show.CurrentValue) = "1" Then
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(TransportCompany.Show.ListViewValue)
                                ' The checkbox is disabled, so it only displays the value, and a
                                ' click resets the form.
                                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            Else
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(TransportCompany.Show.ListViewValue)
                                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            End If
                            __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If TransportCompany.UserID_Add.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(TransportCompany.UserID_Add.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(TransportCompany.UserID_Add.ViewAttributes)
                            __w.Write(">")
                            __w.Write(TransportCompany.UserID_Add.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If TransportCompany.Date_Add.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(TransportCompany.Date_Add.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(TransportCompany.Date_Add.ViewAttributes)
                            __w.Write(">")
                            __w.Write(TransportCompany.Date_Add.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If TransportCompany.UserID_Edit.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(TransportCompany.UserID_Edit.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(TransportCompany.UserID_Edit.ViewAttributes)
                            __w.Write(">")
                            __w.Write(TransportCompany.UserID_Edit.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If TransportCompany.Date_Edit.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(TransportCompany.Date_Edit.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(TransportCompany.Date_Edit.ViewAttributes)
                            __w.Write(">")
                            __w.Write(TransportCompany.Date_Edit.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        ' Right-side list options close each data row.
                        TransportCompany_list.ListOptions.Render("body", "right")
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf)
                    End If
                End While
                ' The grid table is closed only inside the TotalRecs check, matching where it was
                ' opened.
                __w.Write(vbCrLf & "</tbody>" & vbCrLf & "</table>" & vbCrLf)
            End If
            ' Closes the grid middle panel and the grid form in every case, including when no
            ' table was written.
            __w.Write(vbCrLf & "</div>" & vbCrLf & "</form>" & vbCrLf)
            ' The reader is closed and disposed as soon as the rows are written. The lower panel
            ' that follows uses only the Pager and the counters, not the recordset.
            If TransportCompany_list.Recordset IsNot Nothing Then
                TransportCompany_list.Recordset.Close()
                TransportCompany_list.Recordset.Dispose()
            End If
            ' The lower panel with its repeated pager and add link appears only when there are
            ' records and the page is not exporting; the upper panel above has no record-count
            ' condition.
            If TransportCompany_list.TotalRecs > 0 Then
                If AspNetMaker9_Travel_System_Centralized.ew_Empty(TransportCompany.Export) Then
                    __w.Write(vbCrLf & "<div class=""ewGridLowerPanel"">" & vbCrLf)
                    ' Same grid add and grid edit exclusion as the upper pager, so a grid edit
                    ' shows neither pager.
                    If TransportCompany.CurrentAction <> "gridadd" AndAlso TransportCompany.CurrentAction <> "gridedit" Then
                        __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                        ' By this point the upper panel has normally created the Pager, so this
                        ' reuses it and both pagers show the same state. It is built here only if
                        ' the upper block was skipped.
                        If TransportCompany_list.Pager Is Nothing Then TransportCompany_list.Pager = New AspNetMaker9_Travel_System_Centralized.cPrevNextPager(TransportCompany_list.StartRec, TransportCompany_list.DisplayRecs, TransportCompany_list.TotalRecs)
                        ' Same button, page number and summary layout as the upper pager, driven
                        ' by the same Pager values.
                        If TransportCompany_list.Pager.RecordCount > 0 Then
                            __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Page"))
                            __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                            If TransportCompany_list.Pager.FirstButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(TransportCompany_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(TransportCompany_list.Pager.FirstButton.Start)
                                __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                            If TransportCompany_list.Pager.PrevButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(TransportCompany_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(TransportCompany_list.Pager.PrevButton.Start)
                                __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerPrevious"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerPrevious"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                            __w.Write("pageno")
                            __w.Write(""" id=""")
                            __w.Write("pageno")
                            __w.Write(""" value=""")
                            __w.Write(TransportCompany_list.Pager.CurrentPage)
                            __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                            If TransportCompany_list.Pager.NextButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(TransportCompany_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(TransportCompany_list.Pager.NextButton.Start)
                                __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                            If TransportCompany_list.Pager.LastButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(TransportCompany_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(TransportCompany_list.Pager.LastButton.Start)
                                __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerLast"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerLast"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                            __w.Write(Language.Phrase("Of"))
                            __w.Write("&nbsp;")
                            __w.Write(TransportCompany_list.Pager.PageCount)
                            __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Record"))
                            __w.Write("&nbsp;")
                            __w.Write(TransportCompany_list.Pager.FromIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("To"))
                            __w.Write("&nbsp;")
                            __w.Write(TransportCompany_list.Pager.ToIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("Of"))
                            __w.Write("&nbsp;")
                            __w.Write(TransportCompany_list.Pager.RecordCount)
                            __w.Write("</span>" & vbCrLf)
                        Else
                            ' The message branch mirrors the upper panel: no permission, the
                            ' search criteria prompt for the exact "0=101" filter, or no record.
                            If Security.CanList Then
                                If TransportCompany_list.SearchWhere = "0=101" Then
                                    __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                    __w.Write(Language.Phrase("EnterSearchCriteria"))
                                    __w.Write("</span>" & vbCrLf & vbTab)
                                Else
                                    __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                    __w.Write(Language.Phrase("NoRecord"))
                                    __w.Write("</span>" & vbCrLf & vbTab)
                                End If
                            Else
                                __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                __w.Write(Language.Phrase("NoPermission"))
                                __w.Write("</span>" & vbCrLf & vbTab)
                            End If
                        End If
                        __w.Write(vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                        ' Page size selector matching the upper one. Both selects share the name
                        ' and id "RecPerPage", and each submits its own pager form.
                        If TransportCompany_list.TotalRecs > 0 Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                            __w.Write(Language.Phrase("RecordsPerPage"))
                            __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""TransportCompany"" />" & vbCrLf & "<select name=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" id=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                            If TransportCompany_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                            __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                            If TransportCompany_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                            __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                            If TransportCompany_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                            __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                        End If
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                    End If
                    ' The add link is repeated under the grid with the same permission check.
                    __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                    If Security.CanAdd Then
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(TransportCompany_list.AddUrl)
                        __w.Write(""">")
                        __w.Write(Language.Phrase("AddLink"))
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
                End If
            End If
            ' Closes the outer wrapper table opened before the upper panel.
            __w.Write(vbCrLf & "</td></tr></table>" & vbCrLf)
            ' Footer output from the list object follows the closed grid wrapper.
            TransportCompany_list.ShowPageFooter()
            ' The table-specific startup script block is written only outside export mode.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(TransportCompany.Export) Then __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        ''' <summary>
        ''' Sets up the page: UTF-8 output, the master page, culture, and the single content
        ''' template whose rendering is done by __RenderContent.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As TransportCompanylist)
            ' Code page 65001 is UTF-8, which matches the UTF-8 resource writes in
            ' __RenderContent.
            __ctrl.CodePage = 65001
            ' The master page is assigned before the content template is added, so "Content" maps
            ' to a placeholder in that master.
            __ctrl.MasterPageFile = "masterpage.master"
            ' Culture is set here, before any content is built or rendered.
            Me.InitializeCulture()
            ' The template's build method is __BuildControlContent, which connects the "Content"
            ' placeholder to __RenderContent.
            Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControlContent)))
            ' The page's own parsed child is just a line break literal; all visible markup comes
            ' through the content template.
            Dim parserAccessor As System.Web.UI.IParserAccessor = __ctrl
            parserAccessor.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' Setup order matters here. The base class first, then the resource pointer needed by
        ''' WriteUTF8ResourceString, then the control tree, then the shared file dependencies.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Points this instance at the shared resource read in the constructor, with offset 0,
            ' so the resource offsets used in rendering count from its start.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' Adds the dependency list built once in the constructor to this instance.
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        ''' <summary>
        ''' Returns a fixed constant, the same for every instance of this class.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1133043307
        End Function

        ''' <summary>
        ''' Passes request handling straight to the base class, which runs the normal page life
        ''' cycle that ends in the render.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
