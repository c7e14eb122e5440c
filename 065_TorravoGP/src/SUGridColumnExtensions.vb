' Extension methods configure a grid column as a fixed, translated value list, registered on the
' grid by its order, and fill its entries by index.
Imports SUControls

Public Module SUGridColumnExtensions
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub SetComboboxColumn(column As SUGridColumn, grid As ISUGrid)
        ' CShort throws an overflow error if the column order exceeds the Short range.
        grid.VListColumn = CShort(column.Order)
        column.VListType = SUGridVListType.VL_FIXED
        column.VListTranslate = True
    End Sub

    <System.Runtime.CompilerServices.Extension()> _
    Public Sub AddComboBoxItem(column As SUGridColumn, index As Integer, value As String, description As String)
        ' The value and the description use the same index, which keeps each pair together.
        column.VListData(index) = value
        column.VListText(index) = description
    End Sub
End Module
