' Gives combo boxes, grid columns and name lookups the same month list from clsDataRepository. It
' also checks a year against a fixed lower bound and an upper bound that moves with the clock.
Imports SUControls
Imports Torravo.AS

Public Class clsDataService

    Private Const CNT_ANO_MINIMO As Short = 1753

    Public Shared Sub CarregaMeses(comboBox As ISUComboBox, Optional carregarValorVazio As Boolean = False)
        Dim meses As List(Of clsComboBoxItemViewModel) = clsDataRepository.RetornaListaMeses(carregarValorVazio)

        clsComboBoxService.LoadFromList(comboBox, meses)
    End Sub

    Public Shared Function RetornaInfoColuna(nomeColuna As String, Optional carregarValorVazio As Boolean = False) As Torravo.AS.clsASInfoColuna
        Return clsComboBoxService.RetornaInfoColuna(nomeColuna, clsDataRepository.RetornaListaMeses(carregarValorVazio))
    End Function

    Public Shared Function RetornaDescricaoMes(mes As Short) As String
        ' The list is fetched without the blank item, so a mes of 0 or any value outside 1 to 12
        ' yields an empty string. For example, 3 gives Março.
        Dim lista As List(Of clsComboBoxItemViewModel) = clsDataRepository.RetornaListaMeses()
        Dim item As clsComboBoxItemViewModel = lista.Find(Function(x) (x.Chave = mes))

        If (item Is Nothing) Then
            Return String.Empty
        End If

        Return item.Descricao
    End Function

    Public Shared Sub ValidaAno(ano As Short)
        If (ano < CNT_ANO_MINIMO) Then
            LancaMsgInterrupcao($"O ano não pode ser menor que {CNT_ANO_MINIMO}.", Nothing)
        End If

        ' Held as Integer so that the current year plus 500 is compared without narrowing to
        ' Short.
        Dim anoMaximo As Integer = DateTime.Now.Year + 500
        If (ano > anoMaximo) Then
            LancaMsgInterrupcao($"O ano não pode ser maior que {anoMaximo}.", Nothing)
        End If
    End Sub

End Class
