' Builds Telerik RadGrid column layouts in code instead of markup. Customize sets client-side
' resizing options and a CSS class on a grid's master table. ApplyStile appends columns to a
' GridTableView in a fixed order: optional icon, edit and selection columns first, then one column
' per entry of the parallel arrays, then an optional filler column, and finally paging and
' empty-text settings. ColNames sets the loop length, so ColWidth, ColCaptions, ColFormat and
' ColEditable need at least as many entries. Columns are only ever added, so calling ApplyStile
' twice on the same view appends a second set.
Imports Telerik.Web.UI

Public Class RadGridLayout

    ''' <summary>
    ''' UniqueName of the icon column and also the data field its image URL is read from, so bound
    ''' data needs a field with this exact name for icons to show.
    ''' </summary>
    Public Const RowIconKey As String = "RowIcon"
    ''' <summary>
    ''' Used as UniqueName, DataField and header text of the filler column, so the data source is
    ''' expected to expose a field with this name.
    ''' </summary>
    Public Const RowFillerKey As String = "RowFiller"
    ''' <summary>
    ''' UniqueName of the selection checkbox column; it has no DataField, so its state is not bound
    ''' to any data field.
    ''' </summary>
    Public Const RowSelKey As String = "RowSel"

    ''' <summary>
    ''' Sets resizing on the grid itself and is independent of ApplyStile, so the two can be called
    ''' in either order. Columns can be resized but rows cannot; the grid keeps its width and clips
    ''' cell content instead of growing. The new width is applied when the drag ends rather than
    ''' live.
    ''' </summary>
    Public Shared Sub Customize(ByVal Grid As Telerik.Web.UI.RadGrid)
        Grid.ClientSettings.Resizing.AllowColumnResize = True
        Grid.ClientSettings.Resizing.AllowRowResize = False
        Grid.ClientSettings.Resizing.ResizeGridOnColumnResize = False
        Grid.ClientSettings.Resizing.ClipCellContentOnResize = True
        Grid.ClientSettings.Resizing.EnableRealTimeResize = False
        Grid.ClientSettings.Resizing.AllowResizeToFit = True
        ' Gives the master table a CSS class the stylesheet can target, separate from the header
        ' and item classes that ApplyStile sets per column.
        Grid.MasterTableView.CssClass = "RadGrid_MasterView"
    End Sub

    ''' <summary>
    ''' ColWidth uses -1 to keep the default width and 0 to hide the column while keeping it in the
    ''' collection; any other value becomes the header width. ColFormat picks the column type, and
    ''' any unrecognised string becomes the format string of a plain bound column. ColEditable is
    ''' inverted into ReadOnly.
    ''' </summary>
    Public Shared Sub ApplyStile(TableView As Telerik.Web.UI.GridTableView,
                                 ColNames As String(),
                                 ColWidth As Int16(),
                                 ColCaptions As String(),
                                 ColFormat As String(),
                                 ColEditable As Boolean(),
                                 Optional AddRowIcon As Boolean = False,
                                 Optional RowIconWidth As Integer = -1,
                                 Optional AddFiller As Boolean = False,
                                 Optional AllowPaging As Boolean = False,
                                 Optional AllowCustomPaging As Boolean = False,
                                 Optional PageSize As Integer = 20,
                                 Optional ShowHeadersWhenNoRecords As Boolean = False,
                                 Optional NoMasterRecordsText As String = Nothing,
                                 Optional NoDetailRecordsText As String = Nothing,
                                 Optional ByVal AddEditButtonColumn As Boolean = False,
                                 Optional ByVal AddRowSel As Boolean = False)

        ' The icon column is added before anything else, so it is always the leftmost column the
        ' method creates.
        If AddRowIcon Then
            Dim mIconColumn As New GridImageColumn
            mIconColumn.UniqueName = RowIconKey
            mIconColumn.HeaderStyle.CssClass = "RadGrid_Header"
            mIconColumn.ItemStyle.CssClass = "RadGrid_GenericItem"
            mIconColumn.DataType = GetType(System.String)
            ' The image URL comes from each row's RowIcon field rather than from a fixed path, so
            ' the data decides the icon for each row.
            mIconColumn.DataImageUrlFields = {RowIconKey}
            mIconColumn.HeaderText = String.Empty
            mIconColumn.Visible = True
            mIconColumn.ImageAlign = System.Web.UI.WebControls.ImageAlign.Middle
            ' The image size is fixed at 24 by 24 whatever header width RowIconWidth sets.
            mIconColumn.ImageHeight = 24
            mIconColumn.ImageWidth = 24
            ' With the default of -1, no header width is set and the grid's default width applies.
            If RowIconWidth <> -1 Then mIconColumn.HeaderStyle.Width = RowIconWidth
            TableView.Columns.Add(mIconColumn)
        End If

        ' The edit column goes after the icon column and before the data columns, with a fixed 65
        ' px header and image buttons.
        If AddEditButtonColumn Then
            Dim col As New GridEditCommandColumn
            col.ButtonType = GridButtonColumnType.ImageButton
            col.HeaderStyle.Width = 65
            col.HeaderStyle.CssClass = "RadGrid_Header"
            col.ItemStyle.CssClass = "RadGrid_GenericItem"
            TableView.Columns.Add(col)
        End If

        ' The selection checkbox is left editable and unbound, with a fixed 40 px header.
        If AddRowSel Then
            Dim col As New GridCheckBoxColumn
            col.UniqueName = RowSelKey
            col.HeaderStyle.Width = 40
            col.HeaderStyle.CssClass = "RadGrid_Header"
            col.ItemStyle.CssClass = "RadGrid_GenericItem"
            col.ReadOnly = False
            TableView.Columns.Add(col)

        End If

        ' Index of the data column that gets the RadGrid_FirstItem class. It stays -1, so no data
        ' column is marked, when an icon or edit column is added; a selection column does not
        ' prevent the marking.
        Dim mFirstDisplayColIndex As Integer = -1

        For indx As Integer = 0 To ColNames.GetUpperBound(0)
            'se ha aggiunto la colonna icona o bottone di modifica, non considero l'eventuale ridimensionamento a 0 di indx = 0
            If AddRowIcon = False AndAlso AddEditButtonColumn = False AndAlso mFirstDisplayColIndex.Equals(-1) AndAlso ColWidth(indx) > 0 Then mFirstDisplayColIndex = indx

            Dim mFirstItem As Boolean = indx.Equals(mFirstDisplayColIndex)
            ' The last array entry is marked last whatever its width, so a hidden final column
            ' still gets the RadGrid_LastItem classes.
            Dim mLastItem As Boolean = indx.Equals(ColNames.GetUpperBound(0))
            ' Format names must match exactly one of the cases below. Any other value, including
            ' Nothing, falls to Case Else and is used directly as a format string.
            Select Case ColFormat(indx)
                Case "CheckBox"
                    Dim mCol As New Telerik.Web.UI.GridCheckBoxColumn
                    mCol.UniqueName = ColNames(indx)
                    mCol.DataField = ColNames(indx)
                    mCol.ReadOnly = Not ColEditable(indx)
                    mCol.Visible = True
                    mCol.HeaderText = ColCaptions(indx)
                    mCol.HeaderStyle.CssClass = "RadGrid_Header"
                    ' Always is set so that values are still extracted from this column when its
                    ' ReadOnly flag is on.
                    mCol.ForceExtractValue = GridForceExtractValues.Always

                    ' With -1 the empty branch leaves the width unset. With 0 the column is hidden
                    ' with Display rather than Visible, so it still exists in the column
                    ' collection.
                    Select Case ColWidth(indx)
                        Case -1

                        Case 0
                            mCol.Display = False
                        Case Else
                            mCol.HeaderStyle.Width = ColWidth(indx)
                    End Select
                    mCol.ItemStyle.CssClass = "RadGrid_CheckBoxItem"

                    If mFirstItem Then mCol.ItemStyle.CssClass &= " RadGrid_FirstItem"

                    If mLastItem Then
                        mCol.ItemStyle.CssClass &= " RadGrid_LastItem"
                        mCol.HeaderStyle.CssClass &= " RadGrid_LastItemHeader"
                    End If

                    TableView.Columns.Add(mCol)
                ' Edits with a date-only picker and shows values as day/month/year, for example
                ' 05/03/2024.
                Case "Date"
                    Dim mCol As New Telerik.Web.UI.GridDateTimeColumn
                    mCol.PickerType = GridDateTimeColumnPickerType.DatePicker
                    mCol.DataFormatString = "{0:dd/MM/yyyy}"
                    mCol.UniqueName = ColNames(indx)
                    mCol.DataField = ColNames(indx)
                    mCol.ReadOnly = Not ColEditable(indx)
                    mCol.Visible = True
                    mCol.HeaderText = ColCaptions(indx)
                    mCol.HeaderStyle.CssClass = "RadGrid_Header"
                    mCol.ForceExtractValue = GridForceExtractValues.Always

                    Select Case ColWidth(indx)
                        Case -1

                        Case 0
                            mCol.Display = False
                        Case Else
                            mCol.HeaderStyle.Width = ColWidth(indx)
                    End Select
                    ' Date cells are given the same item class as checkbox columns, so stylesheet
                    ' rules for that class affect both.
                    mCol.ItemStyle.CssClass = "RadGrid_CheckBoxItem"

                    If mFirstItem Then mCol.ItemStyle.CssClass &= " RadGrid_FirstItem"

                    If mLastItem Then
                        mCol.ItemStyle.CssClass &= " RadGrid_LastItem"
                        mCol.HeaderStyle.CssClass &= " RadGrid_LastItemHeader"
                    End If

                    TableView.Columns.Add(mCol)
                ' With no mandatory digit in "#,###", zero renders as an empty cell, and 1234
                ' renders as 1,234 (the group separator follows the current culture).
                Case "NumericHideZero"
                    Dim mCol As New Telerik.Web.UI.GridNumericColumn
                    mCol.DataFormatString = "{0:#,###}"
                    mCol.UniqueName = ColNames(indx)
                    mCol.DataField = ColNames(indx)
                    mCol.ReadOnly = Not ColEditable(indx)
                    mCol.Visible = True
                    mCol.HeaderText = ColCaptions(indx)
                    mCol.HeaderStyle.CssClass = "RadGrid_Header"
                    mCol.ForceExtractValue = GridForceExtractValues.Always

                    Select Case ColWidth(indx)
                        Case -1

                        Case 0
                            mCol.Display = False
                        Case Else
                            mCol.HeaderStyle.Width = ColWidth(indx)
                    End Select
                    mCol.ItemStyle.CssClass = "RadGrid_NumericItem"

                    If mFirstItem Then mCol.ItemStyle.CssClass &= " RadGrid_FirstItem"

                    If mLastItem Then
                        mCol.ItemStyle.CssClass &= " RadGrid_LastItem"
                        mCol.HeaderStyle.CssClass &= " RadGrid_LastItemHeader"
                    End If

                    TableView.Columns.Add(mCol)
                ' "#,##0" keeps one mandatory digit, so zero shows as 0, and 1234.6 rounds to
                ' 1,235.
                Case "Numeric"
                    Dim mCol As New Telerik.Web.UI.GridNumericColumn
                    mCol.DataFormatString = "{0:#,##0}"
                    mCol.UniqueName = ColNames(indx)
                    mCol.DataField = ColNames(indx)
                    mCol.ReadOnly = Not ColEditable(indx)
                    mCol.Visible = True
                    mCol.HeaderText = ColCaptions(indx)
                    mCol.HeaderStyle.CssClass = "RadGrid_Header"
                    mCol.ForceExtractValue = GridForceExtractValues.Always

                    Select Case ColWidth(indx)
                        Case -1
                        Case 0
                            mCol.Display = False
                        Case Else
                            mCol.HeaderStyle.Width = ColWidth(indx)
                    End Select
                    mCol.ItemStyle.CssClass = "RadGrid_NumericItem"

                    If mFirstItem Then mCol.ItemStyle.CssClass &= " RadGrid_FirstItem"

                    If mLastItem Then
                        mCol.ItemStyle.CssClass &= " RadGrid_LastItem"
                        mCol.HeaderStyle.CssClass &= " RadGrid_LastItemHeader"
                    End If

                    TableView.Columns.Add(mCol)
                ' Up to two decimals with no mandatory digits: 0 shows as empty, 0.5 as .5 with no
                ' leading zero, and 1234.5 as 1,234.5.
                Case "Numeric2HideZero"
                    Dim mCol As New Telerik.Web.UI.GridNumericColumn
                    mCol.DataFormatString = "{0:#,###.##}"
                    mCol.UniqueName = ColNames(indx)
                    mCol.DataField = ColNames(indx)
                    mCol.ReadOnly = Not ColEditable(indx)
                    mCol.Visible = True
                    mCol.HeaderText = ColCaptions(indx)
                    mCol.HeaderStyle.CssClass = "RadGrid_Header"
                    mCol.ForceExtractValue = GridForceExtractValues.Always

                    Select Case ColWidth(indx)
                        Case -1
                        Case 0
                            mCol.Display = False
                        Case Else
                            mCol.HeaderStyle.Width = ColWidth(indx)
                    End Select
                    mCol.ItemStyle.CssClass = "RadGrid_NumericItem"

                    If mFirstItem Then mCol.ItemStyle.CssClass &= " RadGrid_FirstItem"

                    If mLastItem Then
                        mCol.ItemStyle.CssClass &= " RadGrid_LastItem"
                        mCol.HeaderStyle.CssClass &= " RadGrid_LastItemHeader"
                    End If

                    TableView.Columns.Add(mCol)
                ' Up to two decimals without trailing zeros: 0 shows as 0, 0.5 as 0.5, and 3 as 3
                ' rather than 3.00.
                Case "Numeric2"
                    Dim mCol As New Telerik.Web.UI.GridNumericColumn
                    mCol.DataFormatString = "{0:#,##0.##}"
                    mCol.UniqueName = ColNames(indx)
                    mCol.DataField = ColNames(indx)
                    mCol.ReadOnly = Not ColEditable(indx)
                    mCol.Visible = True
                    mCol.HeaderText = ColCaptions(indx)
                    mCol.HeaderStyle.CssClass = "RadGrid_Header"
                    mCol.ForceExtractValue = GridForceExtractValues.Always

                    Select Case ColWidth(indx)
                        Case -1
                        Case 0
                            mCol.Display = False
                        Case Else
                            mCol.HeaderStyle.Width = ColWidth(indx)
                    End Select
                    mCol.ItemStyle.CssClass = "RadGrid_NumericItem"

                    If mFirstItem Then mCol.ItemStyle.CssClass &= " RadGrid_FirstItem"

                    If mLastItem Then
                        mCol.ItemStyle.CssClass &= " RadGrid_LastItem"
                        mCol.HeaderStyle.CssClass &= " RadGrid_LastItemHeader"
                    End If

                    TableView.Columns.Add(mCol)
                ' Same as the two-decimal hide-zero format but with up to three decimals, so 0 is
                ' empty and 0.125 shows as .125.
                Case "Numeric3HideZero"
                    Dim mCol As New Telerik.Web.UI.GridNumericColumn
                    mCol.DataFormatString = "{0:#,###.###}"
                    mCol.UniqueName = ColNames(indx)
                    mCol.DataField = ColNames(indx)
                    mCol.ReadOnly = Not ColEditable(indx)
                    mCol.Visible = True
                    mCol.HeaderText = ColCaptions(indx)
                    mCol.HeaderStyle.CssClass = "RadGrid_Header"
                    mCol.ForceExtractValue = GridForceExtractValues.Always

                    Select Case ColWidth(indx)
                        Case -1
                        Case 0
                            mCol.Display = False
                        Case Else
                            mCol.HeaderStyle.Width = ColWidth(indx)
                    End Select
                    mCol.ItemStyle.CssClass = "RadGrid_NumericItem"

                    If mFirstItem Then mCol.ItemStyle.CssClass &= " RadGrid_FirstItem"

                    If mLastItem Then
                        mCol.ItemStyle.CssClass &= " RadGrid_LastItem"
                        mCol.HeaderStyle.CssClass &= " RadGrid_LastItemHeader"
                    End If

                    TableView.Columns.Add(mCol)
                ' Up to three optional decimals with a mandatory units digit: 0 shows as 0, and
                ' 2.5 as 2.5.
                Case "Numeric3"
                    Dim mCol As New Telerik.Web.UI.GridNumericColumn
                    mCol.DataFormatString = "{0:#,##0.###}"
                    mCol.UniqueName = ColNames(indx)
                    mCol.DataField = ColNames(indx)
                    mCol.ReadOnly = Not ColEditable(indx)
                    mCol.Visible = True
                    mCol.HeaderText = ColCaptions(indx)
                    mCol.HeaderStyle.CssClass = "RadGrid_Header"
                    mCol.ForceExtractValue = GridForceExtractValues.Always

                    Select Case ColWidth(indx)
                        Case -1
                        Case 0
                            mCol.Display = False
                        Case Else
                            mCol.HeaderStyle.Width = ColWidth(indx)
                    End Select
                    mCol.ItemStyle.CssClass = "RadGrid_NumericItem"

                    If mFirstItem Then mCol.ItemStyle.CssClass &= " RadGrid_FirstItem"

                    If mLastItem Then
                        mCol.ItemStyle.CssClass &= " RadGrid_LastItem"
                        mCol.HeaderStyle.CssClass &= " RadGrid_LastItemHeader"
                    End If

                    TableView.Columns.Add(mCol)
                ' The ColFormat entry is used unchanged as DataFormatString, for example "{0:C}"
                ' for currency; a value that is not a valid format string only fails when cells
                ' are rendered.
                Case Else
                    Dim mCol As New Telerik.Web.UI.GridBoundColumn
                    mCol.DataFormatString = ColFormat(indx)
                    mCol.UniqueName = ColNames(indx)
                    mCol.DataField = ColNames(indx)
                    mCol.ReadOnly = Not ColEditable(indx)
                    mCol.Visible = True
                    mCol.HeaderText = ColCaptions(indx)
                    mCol.HeaderStyle.CssClass = "RadGrid_Header"
                    mCol.ForceExtractValue = GridForceExtractValues.Always

                    Select Case ColWidth(indx)
                        Case -1
                        Case 0
                            mCol.Display = False
                        Case Else
                            mCol.HeaderStyle.Width = ColWidth(indx)
                    End Select
                    mCol.ItemStyle.CssClass = "RadGrid_GenericItem"

                    If mFirstItem Then mCol.ItemStyle.CssClass &= " RadGrid_FirstItem"

                    If mLastItem Then
                        mCol.ItemStyle.CssClass &= " RadGrid_LastItem"
                        mCol.HeaderStyle.CssClass &= " RadGrid_LastItemHeader"
                    End If

                    TableView.Columns.Add(mCol)
            End Select
        Next

        ' The filler column is added after all data columns and gets no width, so it can take up
        ' leftover space. It is read-only and shows the key name as its header text.
        If AddFiller Then
            Dim mCol As New Telerik.Web.UI.GridBoundColumn
            mCol.UniqueName = RowFillerKey
            mCol.DataField = RowFillerKey
            mCol.HeaderText = RowFillerKey
            mCol.ReadOnly = True
            mCol.Visible = True
            mCol.ItemStyle.CssClass = "RadGrid_FillerItem"
            mCol.HeaderStyle.CssClass = "RadGrid_FillerHeader"
            TableView.Columns.Add(mCol)
        End If

        ' Paging settings are applied on every call whatever their value, so the defaults (paging
        ' off, 20 rows) overwrite anything set on the view earlier.
        TableView.AllowPaging = AllowPaging
        TableView.AllowCustomPaging = AllowCustomPaging
        TableView.PageSize = PageSize
        TableView.ShowHeadersWhenNoRecords = ShowHeadersWhenNoRecords
        'per non allarmare con il messaggio di default
        If String.IsNullOrEmpty(NoMasterRecordsText) Then
            TableView.NoMasterRecordsText = String.Empty
        Else
            TableView.NoMasterRecordsText = NoMasterRecordsText
        End If

        ' Detail tables follow the same rule as the master text: a null or empty argument leaves
        ' the message blank instead of using the grid's built-in text.
        If String.IsNullOrEmpty(NoDetailRecordsText) Then
            TableView.NoDetailRecordsText = String.Empty
        Else
            TableView.NoDetailRecordsText = NoDetailRecordsText
        End If
    End Sub

End Class
