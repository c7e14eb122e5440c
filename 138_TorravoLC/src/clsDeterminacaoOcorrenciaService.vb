' Fills a combo box with each row of the repository's determination query, showing DESCRICAO as
' the text and keeping ID as the item data.
Imports [AS].Comum

Public Class clsDeterminacaoOcorrenciaService

    Public Shared Sub CarregaComboDeterminacao(cboDeterminacao As SUControls.SUComboBox)

        Using qryTab93 As New clsQuery()
            qryTab93.SQL = clsDeterminacaoOcorrenciasRepository.RetornaSQLCarregaCombo()
            qryTab93.Open()

            qryTab93.Iterate(
                Sub()
                    Call cboDeterminacao.AddItem(qryTab93.Field("DESCRICAO").AsString)
                    ' NewIndex refers to the item AddItem just added, so each ID is paired with
                    ' its own text.
                    cboDeterminacao.ItemData(cboDeterminacao.NewIndex) = qryTab93.Field("ID").AsInteger
                End Sub)
        End Using

    End Sub

End Class
