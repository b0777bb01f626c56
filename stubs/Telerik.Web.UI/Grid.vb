' Stand-in for the commercial web grid that no package registry serves. It holds only the members
' that src/RadGridLayout.vb calls, as plain settings that can be read back; it renders nothing.
' Its namespace, Telerik.Web.UI, is the project's root namespace.
Imports System.Web.UI.WebControls

Public Class RadGrid
    Public ReadOnly Property ClientSettings As New GridClientSettings
    Public ReadOnly Property MasterTableView As New GridTableView
End Class

Public Class GridClientSettings
    Public ReadOnly Property Resizing As New GridResizing
End Class

Public Class GridResizing
    Public Property AllowColumnResize As Boolean
    Public Property AllowRowResize As Boolean
    Public Property ResizeGridOnColumnResize As Boolean
    Public Property ClipCellContentOnResize As Boolean
    Public Property EnableRealTimeResize As Boolean
    Public Property AllowResizeToFit As Boolean
End Class

Public Class GridTableView
    Public ReadOnly Property Columns As New List(Of GridColumn)
    Public Property CssClass As String
    Public Property AllowPaging As Boolean
    Public Property AllowCustomPaging As Boolean
    Public Property PageSize As Integer
    Public Property ShowHeadersWhenNoRecords As Boolean
    Public Property NoMasterRecordsText As String = "No records to display."
    Public Property NoDetailRecordsText As String = "No child records to display."
End Class

Public MustInherit Class GridColumn
    Public Property UniqueName As String
    Public Property HeaderText As String
    Public Property Visible As Boolean = True
    Public Property Display As Boolean = True
    Public ReadOnly Property HeaderStyle As New TableItemStyle
    Public ReadOnly Property ItemStyle As New TableItemStyle
End Class

Public Class GridImageColumn
    Inherits GridColumn
    Public Property DataType As Type
    Public Property DataImageUrlFields As String()
    Public Property ImageAlign As ImageAlign
    Public Property ImageHeight As Integer
    Public Property ImageWidth As Integer
End Class

Public Class GridEditCommandColumn
    Inherits GridColumn
    Public Property ButtonType As GridButtonColumnType
End Class

Public Class GridBoundColumn
    Inherits GridColumn
    Public Property DataField As String
    Public Property DataFormatString As String
    Public Property [ReadOnly] As Boolean
    Public Property ForceExtractValue As GridForceExtractValues
End Class

Public Class GridCheckBoxColumn
    Inherits GridBoundColumn
End Class

Public Class GridNumericColumn
    Inherits GridBoundColumn
End Class

Public Class GridDateTimeColumn
    Inherits GridBoundColumn
    Public Property PickerType As GridDateTimeColumnPickerType
End Class

Public Enum GridButtonColumnType
    LinkButton
    ImageButton
End Enum

''' <summary>
''' Only two values here; Telerik's enum also has InEditMode.
''' </summary>
Public Enum GridForceExtractValues
    None
    Always
End Enum

''' <summary>
''' Only two values here; Telerik's enum also offers TimePicker and DateTimePicker.
''' </summary>
Public Enum GridDateTimeColumnPickerType
    None
    DatePicker
End Enum
