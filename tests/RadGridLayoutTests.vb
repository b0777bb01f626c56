Imports System.Web.UI.WebControls
Imports Telerik.Web.UI
Imports TPTelerikWebCode
Imports Xunit

''' <summary>
''' These tests pin the column layout, CSS classes, resize settings and paging that RadGridLayout
''' applies, using the stub grid, which only stores what it is given.
''' </summary>
Public Class RadGridLayoutTests

    ''' <summary>
    ''' Lays out one column per format on a fresh view and returns only the bound columns, so tests
    ''' can check types, widths and classes without building the parallel arrays by hand.
    ''' </summary>
    Private Shared Function LayOut(formats As String(), widths As Int16(), Optional addRowIcon As Boolean = False,
                                   Optional addEditButtonColumn As Boolean = False) As List(Of GridBoundColumn)
        Dim view As New GridTableView
        ' Each column is named after its position (C0, C1, …), and tests refer to columns by these
        ' names.
        Dim names = formats.Select(Function(f, i) "C" & i).ToArray()
        ' Every column is editable, and each caption is the name plus " caption".
        RadGridLayout.ApplyStile(view, names, widths, names.Select(Function(n) n & " caption").ToArray(), formats,
                                 names.Select(Function(n) True).ToArray(), AddRowIcon:=addRowIcon,
                                 AddEditButtonColumn:=addEditButtonColumn)
        ' OfType drops the image and edit command columns. Checkbox, numeric and date columns
        ' derive from GridBoundColumn, so they stay in the list.
        Return view.Columns.OfType(Of GridBoundColumn)().ToList()
    End Function

    <Fact>
    Public Sub CustomizeSetsColumnOnlyResizeAndMasterViewClass()
        Dim grid As New RadGrid
        RadGridLayout.Customize(grid)
        Dim r = grid.ClientSettings.Resizing
        Assert.True(r.AllowColumnResize)
        Assert.False(r.AllowRowResize)
        Assert.False(r.ResizeGridOnColumnResize)
        Assert.True(r.ClipCellContentOnResize)
        Assert.False(r.EnableRealTimeResize)
        Assert.True(r.AllowResizeToFit)
        Assert.Equal("RadGrid_MasterView", grid.MasterTableView.CssClass)
    End Sub

    <Fact>
    Public Sub ApplyStileAddsOneColumnPerNameInOrder()
        Dim view As New GridTableView
        RadGridLayout.ApplyStile(view, {"Code", "Born", "Qty"}, {CShort(50), CShort(-1), CShort(30)},
                                 {"Code caption", "Born caption", "Qty caption"}, {Nothing, "Date", "Numeric"},
                                 {False, True, False})
        Dim cols = view.Columns.Cast(Of GridBoundColumn)().ToList()
        Assert.Equal({"Code", "Born", "Qty"}, cols.Select(Function(c) c.UniqueName))
        Assert.Equal({"Code", "Born", "Qty"}, cols.Select(Function(c) c.DataField))
        Assert.Equal({"Code caption", "Born caption", "Qty caption"}, cols.Select(Function(c) c.HeaderText))
        ' The editable flags {False, True, False} come back as ReadOnly {True, False, True}, so
        ' each column's ReadOnly is the inverse of its flag.
        Assert.Equal({True, False, True}, cols.Select(Function(c) c.ReadOnly))
        Assert.All(cols, Sub(c) Assert.Equal(GridForceExtractValues.Always, c.ForceExtractValue))
        ' The first data column carries RadGrid_FirstItem and the last carries RadGrid_LastItem.
        ' The last one also gets RadGrid_LastItemHeader on its header.
        Assert.Equal({"RadGrid_GenericItem RadGrid_FirstItem", "RadGrid_CheckBoxItem", "RadGrid_NumericItem RadGrid_LastItem"},
                     cols.Select(Function(c) c.ItemStyle.CssClass))
        Assert.Equal({"RadGrid_Header", "RadGrid_Header", "RadGrid_Header RadGrid_LastItemHeader"},
                     cols.Select(Function(c) c.HeaderStyle.CssClass))
    End Sub

    <Fact>
    Public Sub ApplyStileAddsExtraColumnsAroundTheDataColumnsAfterExistingOnes()
        Dim view As New GridTableView
        Dim existing As New GridBoundColumn
        view.Columns.Add(existing)
        RadGridLayout.ApplyStile(view, {"A"}, {CShort(10)}, {"a"}, {Nothing}, {False},
                                 AddRowIcon:=True, AddFiller:=True, AddEditButtonColumn:=True, AddRowSel:=True)
        Dim cols = view.Columns
        ' One existing column, one data column and four extra columns make six. Existing columns
        ' keep their place at the front and new ones are appended after them.
        Assert.Equal(6, cols.Count)
        Assert.Same(existing, cols(0))

        ' The extras wrap the data columns in a fixed order: icon, edit, row selection, the data
        ' columns, then the filler last.
        Dim icon = Assert.IsType(Of GridImageColumn)(cols(1))
        Assert.Equal(RadGridLayout.RowIconKey, icon.UniqueName)
        Assert.Equal({"RowIcon"}, icon.DataImageUrlFields)
        Assert.Equal(ImageAlign.Middle, icon.ImageAlign)
        Assert.Equal(24, icon.ImageHeight)
        Assert.Equal(24, icon.ImageWidth)
        ' No RowIconWidth is passed here, so the icon header keeps an empty width. The next test
        ' covers the case where a width is given.
        Assert.True(icon.HeaderStyle.Width.IsEmpty)

        Dim edit = Assert.IsType(Of GridEditCommandColumn)(cols(2))
        Assert.Equal(GridButtonColumnType.ImageButton, edit.ButtonType)
        Assert.Equal(Unit.Pixel(65), edit.HeaderStyle.Width)

        Dim sel = Assert.IsType(Of GridCheckBoxColumn)(cols(3))
        Assert.Equal("RowSel", sel.UniqueName)
        Assert.Equal(Unit.Pixel(40), sel.HeaderStyle.Width)
        ' The row-selection checkbox is expected to be editable, unlike the filler below, which is
        ' read-only.
        Assert.False(sel.ReadOnly)

        Assert.Equal("A", cols(4).UniqueName)

        Dim filler = Assert.IsType(Of GridBoundColumn)(cols(5))
        Assert.Equal("RowFiller", filler.UniqueName)
        Assert.Equal("RowFiller", filler.DataField)
        Assert.True(filler.ReadOnly)
    End Sub

    <Fact>
    Public Sub ApplyStileGivesTheIconColumnAWidthOnlyWhenOneIsGiven()
        Dim view As New GridTableView
        ' Empty parallel arrays are accepted, so the icon column is the only column added.
        RadGridLayout.ApplyStile(view, {}, {}, {}, {}, {}, AddRowIcon:=True, RowIconWidth:=30)
        Assert.Equal(Unit.Pixel(30), view.Columns.Single().HeaderStyle.Width)
    End Sub

    <Fact>
    Public Sub ApplyStileSetsPagingAndKeepsGivenNoRecordsTexts()
        Dim view As New GridTableView
        RadGridLayout.ApplyStile(view, {}, {}, {}, {}, {}, AllowPaging:=True, AllowCustomPaging:=True, PageSize:=15,
                                 ShowHeadersWhenNoRecords:=True, NoMasterRecordsText:="none", NoDetailRecordsText:="no rows")
        Assert.True(view.AllowPaging)
        Assert.True(view.AllowCustomPaging)
        Assert.Equal(15, view.PageSize)
        Assert.True(view.ShowHeadersWhenNoRecords)
        Assert.Equal("none", view.NoMasterRecordsText)
        Assert.Equal("no rows", view.NoDetailRecordsText)
    End Sub

    <Theory>
    <InlineData(Nothing)>
    <InlineData("")>
    Public Sub ApplyStileBlanksTheNoRecordsTextsWhenNoneIsGiven(text As String)
        Dim view As New GridTableView
        ' Both Nothing and "" are expected to blank the texts. Neither keeps the view's default
        ' "No records to display." text, and no columns are added.
        RadGridLayout.ApplyStile(view, {}, {}, {}, {}, {}, NoMasterRecordsText:=text, NoDetailRecordsText:=text)
        Assert.Equal(String.Empty, view.NoMasterRecordsText)
        Assert.Equal(String.Empty, view.NoDetailRecordsText)
        Assert.Empty(view.Columns)
    End Sub

    <Theory>
    <InlineData("CheckBox", GetType(GridCheckBoxColumn), Nothing)>
    <InlineData("Date", GetType(GridDateTimeColumn), "{0:dd/MM/yyyy}")>
    <InlineData("Numeric", GetType(GridNumericColumn), "{0:#,##0}")>
    <InlineData("NumericHideZero", GetType(GridNumericColumn), "{0:#,###}")>
    <InlineData("Numeric2", GetType(GridNumericColumn), "{0:#,##0.##}")>
    <InlineData("Numeric2HideZero", GetType(GridNumericColumn), "{0:#,###.##}")>
    <InlineData("Numeric3", GetType(GridNumericColumn), "{0:#,##0.###}")>
    <InlineData("Numeric3HideZero", GetType(GridNumericColumn), "{0:#,###.###}")>
    <InlineData("{0:N1}", GetType(GridBoundColumn), "{0:N1}")>
    <InlineData(Nothing, GetType(GridBoundColumn), Nothing)>
    Public Sub FormatChoosesColumnTypeAndFormatString(format As String, columnType As Type, formatString As String)
        ' A width of -1 leaves the column at its default width, so only the format decides the
        ' column type and format string.
        Dim col = LayOut({format}, {CShort(-1)}).Single()
        Assert.IsType(columnType, col)
        Assert.Equal(formatString, col.DataFormatString)
        ' Date columns are also expected to use the date picker.
        If TypeOf col Is GridDateTimeColumn Then
            Assert.Equal(GridDateTimeColumnPickerType.DatePicker, DirectCast(col, GridDateTimeColumn).PickerType)
        End If
    End Sub

    <Theory>
    <InlineData("NumericHideZero")>
    <InlineData("Numeric2HideZero")>
    <InlineData("Numeric3HideZero")>
    Public Sub HideZeroFormatsShowZeroAsEmpty(format As String)
        Dim col = LayOut({format}, {CShort(-1)}).Single()
        ' The # digit placeholder drops a zero value entirely, so 0 formats to an empty string in
        ' any culture. The trailing .## or .### are optional too, so 1234 gives "1,234" under the
        ' invariant culture for all three hide-zero formats.
        Assert.Equal(String.Empty, String.Format(col.DataFormatString, 0))
        Assert.Equal("1,234", String.Format(Globalization.CultureInfo.InvariantCulture, col.DataFormatString, 1234))
    End Sub

    <Fact>
    Public Sub WidthMinusOneLeavesTheDefaultZeroHidesAndOtherSetsTheHeaderWidth()
        ' Widths -1, 0 and 70 cover the three width cases. -1 leaves the width empty and the
        ' column displayed. 0 leaves the width empty and sets Display to false while Visible stays
        ' true. 70 sets a 70-pixel header.
        Dim cols = LayOut({Nothing, "CheckBox", "Numeric"}, {CShort(-1), CShort(0), CShort(70)})
        Assert.True(cols(0).HeaderStyle.Width.IsEmpty)
        Assert.True(cols(0).Display)
        Assert.True(cols(1).HeaderStyle.Width.IsEmpty)
        Assert.False(cols(1).Display)
        Assert.True(cols(1).Visible)
        Assert.Equal(Unit.Pixel(70), cols(2).HeaderStyle.Width)
        Assert.True(cols(2).Display)
    End Sub

    <Fact>
    Public Sub FirstItemIsTheFirstShownColumnUnlessAnIconOrEditColumnLeads()
        ' Returns the names of the bound columns whose item class contains RadGrid_FirstItem.
        Dim marked = Function(cols As List(Of GridBoundColumn)) cols.Where(Function(c) c.ItemStyle.CssClass.Contains("RadGrid_FirstItem")).Select(Function(c) c.UniqueName).ToArray()
        Dim formats = {"Date", "CheckBox", "Numeric3"}
        Dim widths = {CShort(0), CShort(-1), CShort(40)}
        ' C0 has width 0, so it is hidden. C1 keeps the default width but is not expected to carry
        ' the mark either, so only C2 is marked.
        Assert.Equal({"C2"}, marked(LayOut(formats, widths)))
        ' An icon or edit column leads in both of these layouts. LayOut filters those columns out,
        ' so an empty result means no data column is marked first.
        Assert.Empty(marked(LayOut(formats, widths, addRowIcon:=True)))
        Assert.Empty(marked(LayOut(formats, widths, addEditButtonColumn:=True)))
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    <InlineData(3)>
    <InlineData(4)>
    Public Sub ShorterArraysThanColNamesThrow(shortArray As Integer)
        Dim widths = {CShort(-1), CShort(-1)}
        Dim captions = {"a", "b"}
        Dim formats = {"Numeric", "Numeric"}
        Dim editable = {True, True}
        ' Each case shortens exactly one parallel array to one entry while there are two column
        ' names. Every array must therefore be at least as long as the names, or the layout fails
        ' with IndexOutOfRangeException.
        Select Case shortArray
            Case 1 : widths = {CShort(-1)}
            Case 2 : captions = {"a"}
            Case 3 : formats = {"Numeric"}
            Case 4 : editable = {True}
        End Select
        Assert.Throws(Of IndexOutOfRangeException)(
            Sub() RadGridLayout.ApplyStile(New GridTableView, {"A", "B"}, widths, captions, formats, editable))
    End Sub

End Class
