' Fills a combo box with the dispute modes allowed for the process type. Each entry shows the
' description and stores the row ID, not CODIGO, as item data.
Imports [AS].Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clsPncpModoDisputaService
    Public Shared Sub CarregaCombo(codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso, ByVal comboBox As ISUComboBox)
        Dim Lista As List(Of clsPncpModoDisputaViewModel) = clsPncpModoDisputaRepository.RetornaLista(codigoTipoProcesso)
        For Each modo As clsPncpModoDisputaViewModel In Lista
            comboBox.AddItem(modo.DESCRICAO, -1)
            comboBox.set_ItemData(comboBox.NewIndex, modo.ID)
        Next
    End Sub
End Class
