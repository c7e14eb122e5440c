' Prepares grid columns. One method gives image info that shows unchecked and checked box images.
' The other fills a column's value list from combo items.
Imports SUControls
Imports Torravo.AS
Imports System.Drawing

Public Class clsGridService
    Public Shared Function RetornaInfoColunaCheckBox(nomeColuna As String) As Torravo.AS.clsASInfoColuna
        Dim imagemFalso As Image = My.Resources.imgCheckBoxDesmarcado
        Dim imagemVerdadeiro As Image = My.Resources.imgCheckBoxMarcado

        Dim infoColuna As New Torravo.AS.clsASInfoColuna(nomeColuna)

        infoColuna.Imagens.Add(New Torravo.AS.clsASImagemColuna(0, imagemFalso, String.Empty))
        ' In VB, True converts to -1, so a Boolean cell shows the checked image for True and the
        ' unchecked image for 0 (False).
        infoColuna.Imagens.Add(New Torravo.AS.clsASImagemColuna(-1, imagemVerdadeiro, String.Empty))

        Return infoColuna
    End Function

    Public Shared Sub PreencheVListColuna(grid As ISUGrid, indiceColuna As Integer, lista As List(Of clsComboBoxItemViewModel), Optional adicionarValorVazio As Boolean = False)
        ' VList entries are numbered from 1. The index is raised before each write, so after the
        ' loop it equals the count. For example, the blank entry plus 12 months leaves it at 13.
        Dim vlistIndex As Integer = 0

        If (adicionarValorVazio) Then
            vlistIndex += 1
            ' The blank entry stores data "0" with empty text, matching the blank item of the
            ' month list.
            grid.Column(indiceColuna).VListData(vlistIndex) = "0"
            grid.Column(indiceColuna).VListText(vlistIndex) = String.Empty
        End If

        For Each item In lista
            vlistIndex += 1
            grid.Column(indiceColuna).VListData(vlistIndex) = item.Chave.ToString()
            grid.Column(indiceColuna).VListText(vlistIndex) = item.Descricao
        Next

        grid.Column(indiceColuna).VListCount = vlistIndex
    End Sub
End Class
