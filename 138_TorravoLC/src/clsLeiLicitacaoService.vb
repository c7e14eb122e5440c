' Fills a combo box with the laws of licitação, showing each abbreviation and keeping the ID as
' item data. Also reads whether the Lei_14133 module licence is active.
Imports [AS].Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clsLeiLicitacaoService
    Public Shared Sub CarregaCombo(ByVal comboBox As ISUComboBox, Optional adicionaOpcaoEmBranco As Boolean = False)
        Dim Lista As List(Of clsLeiLicitacaoViewModel) = clsLeiLicitacaoRepository.RetornaLista()

        If adicionaOpcaoEmBranco Then
            ' The blank entry carries item data 0. RetornaSqlWhereServiceRS, for one, skips its
            ' law filter when given an ID of 0.
            comboBox.AddItem(String.Empty, -1)
            comboBox.set_ItemData(comboBox.NewIndex, 0)
        End If

        For Each leiLicitacao As clsLeiLicitacaoViewModel In Lista
            comboBox.AddItem(leiLicitacao.ABREVIATURA, -1)
            comboBox.set_ItemData(comboBox.NewIndex, leiLicitacao.ID)
        Next
    End Sub

    Public Shared Function UtilizaLicencaUsoLei14133() As Boolean
        Return supLeLicencaModulos(enumLicencaModulos.Lei_14133, False)
    End Function
End Class
