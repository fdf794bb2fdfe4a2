Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' One option of a list: a link per row (view, edit, delete) or an export link.
    ''' </summary>
    Public Class cListOption
        Public Name As String
        Public Visible As Boolean = True
        Public OnLeft As Boolean = True
        Public Header As String = ""
        Public Body As String = ""

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>
    ''' Options written as table cells (Tag "td", per side of the row) or inline (another tag,
    ''' joined by Separator).
    ''' </summary>
    Public Class cListOptions
        Public Items As New List(Of cListOption)
        Public Tag As String = "td"
        Public Separator As String = ""

        Public Function Add(ByVal name As String) As cListOption
            Dim item As New cListOption(name)
            Items.Add(item)
            Return item
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As cListOption
            Get
                Return Items.Find(Function(i) i.Name = name)
            End Get
        End Property

        Public Sub HideAllOptions()
            For Each item As cListOption In Items
                item.Visible = False
            Next
        End Sub

        ' Write the header or body of the visible options; pos "left"/"right" picks a side
        Public Sub Render(ByVal part As String, Optional ByVal pos As String = "")
            Dim parts As New List(Of String)
            For Each item As cListOption In Items
                If item.Visible AndAlso (pos = "" OrElse item.OnLeft = (pos = "left")) Then
                    parts.Add("<" & Tag & ">" & If(part = "header", item.Header, item.Body) & "</" & Tag & ">")
                End If
            Next
            ew_Write(String.Join(Separator, parts.ToArray()))
        End Sub
    End Class

    ''' <summary>
    ''' Previous/next pager over TotalRecs records, DisplayRecs a page, from StartRec.
    ''' </summary>
    Public Class cPrevNextPager
        Public Class cPagerButton
            Public Enabled As Boolean
            Public Start As Integer

            Public Sub New(ByVal enabled As Boolean, ByVal start As Integer)
                Me.Enabled = enabled
                Me.Start = start
            End Sub
        End Class

        Public FirstButton, PrevButton, NextButton, LastButton As cPagerButton
        Public CurrentPage, PageCount, FromIndex, ToIndex, RecordCount As Integer

        Public Sub New(ByVal startRec As Integer, ByVal displayRecs As Integer, ByVal totalRecs As Integer)
            RecordCount = totalRecs
            If totalRecs <= 0 OrElse displayRecs <= 0 Then Exit Sub
            Dim lastStart As Integer = ((totalRecs - 1) \ displayRecs) * displayRecs + 1
            FromIndex = startRec
            ToIndex = Math.Min(startRec + displayRecs - 1, totalRecs)
            CurrentPage = (startRec - 1) \ displayRecs + 1
            PageCount = (totalRecs - 1) \ displayRecs + 1
            FirstButton = New cPagerButton(startRec > 1, 1)
            PrevButton = New cPagerButton(startRec > 1, Math.Max(startRec - displayRecs, 1))
            NextButton = New cPagerButton(startRec < lastStart, Math.Min(startRec + displayRecs, lastStart))
            LastButton = New cPagerButton(startRec < lastStart, lastStart)
        End Sub
    End Class
End Class
