' Fills a VB6ComboBox with every value of an enum type T, using each value's GetDescription text
' as the label and its integer value as ItemData, in numeric order or sorted by description.
' SetIndexFromItemData finds the first entry whose ItemData matches and selects it by treating the
' control as a Windows Forms ComboBox and setting SelectedIndex. When nothing matches, the
' selection is left as it is.
Imports System.Runtime.CompilerServices
Imports GP.Extensoes
Imports VBLibrary

Public Module VB6ComboboxExtensions

    <Extension>
    Public Sub AddEnumItems(Of T As IConvertible)(combobox As VB6ComboBox, Optional sortByDescription As Boolean = False)
        Dim tp As Type = GetType(T)
        If Not tp.IsEnum Then
            Throw New Exception(String.Format("O tipo {0} não é um enumerador válido.", tp.Name))
        End If

        combobox.Clear()

        Dim items As List(Of T) = [Enum].GetValues(GetType(T)).OfType(Of T)().ToList()

        Dim Index As Integer = 0
        If sortByDescription Then
            Dim itemsWithDescriptions = (From v In items.OrderBy(Of String)(Function(o) o.GetDescription())
                                         Select New EnumItemAndDescription With {.Item = v, .Description = v.GetDescription()}).ToList()

            For Each it In itemsWithDescriptions
                Dim strDescription As String = it.Item.GetDescription()
                combobox.AddItem(strDescription, Index)
                ' ItemData is written at the same Index just passed to AddItem, so label and value
                ' stay paired; Convert.ToInt32 throws for values beyond the Int32 range.
                combobox.ItemData(Index) = Convert.ToInt32(it.Item)
                Index = Index + 1
            Next
        Else
            For Each it In items
                Dim strDescription As String = it.GetDescription()
                combobox.AddItem(strDescription, Index)
                combobox.ItemData(Index) = Convert.ToInt32(it)
                Index = Index + 1
            Next
        End If
    End Sub

    <Extension>
    Public Sub SetIndexFromItemData(combobox As VB6ComboBox, itemValue As Integer)
        For Index As Integer = 0 To combobox.ListCount - 1
            If combobox.ItemData(Index) = itemValue Then
                DirectCast(combobox, System.Windows.Forms.ComboBox).SelectedIndex = Index
                Exit Sub
            End If
        Next
    End Sub

    Private Class EnumItemAndDescription
        Public Property Item As IConvertible
        Public Property Description As String
    End Class

End Module
