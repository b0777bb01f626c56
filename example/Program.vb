Imports Telerik.Web.UI
Imports TPTelerikWebCode

' Lays out a grid the way a page would, then prints what the grid was given.
Module Program
    ''' <summary>
    ''' Builds one grid, lays it out as a page would, and prints every setting that RadGridLayout
    ''' touched, so the effect of Customize and ApplyStile can be read from the console.
    ''' </summary>
    Sub Main()
        Dim grid As New RadGrid
        RadGridLayout.Customize(grid)
        ' The five arrays run in parallel, one entry per column name. A width of -1 keeps the
        ' default, 0 hides the column (Stock here), and any other width sets pixels. A known
        ' format key picks a typed column, while any other string, such as "{0:N1}", becomes the
        ' format string. ReadOnly is the inverse of the last flag array.
        RadGridLayout.ApplyStile(grid.MasterTableView,
                                 {"Code", "Born", "Price", "Stock", "Active", "Note"},
                                 {CShort(60), CShort(90), CShort(-1), CShort(0), CShort(40), CShort(120)},
                                 {"Code", "Born on", "Price", "Stock", "Active", "Note"},
                                 {Nothing, "Date", "Numeric2", "NumericHideZero", "CheckBox", "{0:N1}"},
                                 {False, True, True, False, True, True},
                                 AddRowIcon:=True, AddFiller:=True, AllowPaging:=True, PageSize:=15,
                                 NoMasterRecordsText:="Nothing found", AddEditButtonColumn:=True, AddRowSel:=True)

        Dim r = grid.ClientSettings.Resizing
        Console.WriteLine("Resize: columns={0} rows={1} grid on column resize={2} clip={3} real time={4} to fit={5}",
                          r.AllowColumnResize, r.AllowRowResize, r.ResizeGridOnColumnResize,
                          r.ClipCellContentOnResize, r.EnableRealTimeResize, r.AllowResizeToFit)
        Dim view = grid.MasterTableView
        Console.WriteLine("Master view CSS class: {0}", view.CssClass)
        ' Besides the six data columns, the list also holds the icon, edit, row-selection and
        ' filler columns, so this loop prints ten lines.
        For Each col As GridColumn In view.Columns
            ' For the image and edit columns TryCast gives Nothing, and the ?. reads then print
            ' blanks for the bound-only fields.
            Dim bound = TryCast(col, GridBoundColumn)
            Console.WriteLine("{0,-22} {1,-9} field={2} header=""{3}"" format={4} width={5} display={6} readonly={7} item=""{8}"" headerclass=""{9}""",
                              col.GetType().Name, col.UniqueName, bound?.DataField, col.HeaderText, bound?.DataFormatString,
                              col.HeaderStyle.Width, col.Display, bound?.ReadOnly, col.ItemStyle.CssClass, col.HeaderStyle.CssClass)
        Next
        Console.WriteLine("Paging={0} custom paging={1} page size={2} headers when empty={3}",
                          view.AllowPaging, view.AllowCustomPaging, view.PageSize, view.ShowHeadersWhenNoRecords)
        Console.WriteLine("No master records text=""{0}"" no detail records text=""{1}""",
                          view.NoMasterRecordsText, view.NoDetailRecordsText)
    End Sub
End Module
