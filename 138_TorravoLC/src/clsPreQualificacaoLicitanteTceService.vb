''' <summary>
''' Loads the repository's list for one federative unit into a combo box, with the description as
''' the text and the ID as the item data, keeping the description order.
''' </summary>
Public Class clsPreQualificacaoLicitanteTceService
    Public Shared Sub CarregaCombo(idUnidadeFederacao As Integer, comboBox As SUControls.ISUComboBox)
        Dim lista As List(Of clsPreQualificacaoLicitanteTceViewModel) =
                clsPreQualificacaoLicitanteTceRepository.RetornaLista(idUnidadeFederacao)

        For Each pre In lista
            comboBox.AddItem(pre.DESCRICAO)
            comboBox.ItemData(comboBox.NewIndex) = pre.ID
        Next
    End Sub

End Class
