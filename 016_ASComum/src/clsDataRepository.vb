''' <summary>
''' Returns the months as combo items keyed 1 to 12 with their names, in calendar order. When
''' adicionarValorVazio is True, a blank item with key 0 comes first, giving 13 items. A new list is
''' built on every call, so a caller may change its copy without affecting other callers.
''' </summary>
Public Class clsDataRepository
    Public Shared Function RetornaListaMeses(Optional adicionarValorVazio As Boolean = False) As List(Of clsComboBoxItemViewModel)
        Dim lista As New List(Of clsComboBoxItemViewModel)

        If adicionarValorVazio Then
            lista.Add(New clsComboBoxItemViewModel(0, ""))
        End If

        lista.Add(New clsComboBoxItemViewModel(1, "Janeiro"))
        lista.Add(New clsComboBoxItemViewModel(2, "Fevereiro"))
        lista.Add(New clsComboBoxItemViewModel(3, "Março"))
        lista.Add(New clsComboBoxItemViewModel(4, "Abril"))
        lista.Add(New clsComboBoxItemViewModel(5, "Maio"))
        lista.Add(New clsComboBoxItemViewModel(6, "Junho"))
        lista.Add(New clsComboBoxItemViewModel(7, "Julho"))
        lista.Add(New clsComboBoxItemViewModel(8, "Agosto"))
        lista.Add(New clsComboBoxItemViewModel(9, "Setembro"))
        lista.Add(New clsComboBoxItemViewModel(10, "Outubro"))
        lista.Add(New clsComboBoxItemViewModel(11, "Novembro"))
        lista.Add(New clsComboBoxItemViewModel(12, "Dezembro"))

        Return lista
    End Function
End Class
