' Decides whether a product type may be linked to a finalidade by looking the code up in the two
' lists from clsMaterialRepository, and shows a warning box when the link is refused. It also sets
' the title and return field for the material F2 lookup.
Imports SULibrary

Partial Public Class clsMaterialService

    Private Shared Sub MontaConsultaF2(consulta As clsConsultaF2)

        consulta.TituloConsulta = "Material"
        consulta.NomeTabela = ""
        consulta.Retorno = "cdMaterial"

    End Sub

    ''' <summary>
    ''' Returns False only after showing a message. Example: a code from the consumption list with
    ''' enuObrasServicos is refused, while the same code with enuBensPatrimoniais passes. A code
    ''' found in neither list returns True for any product type.
    ''' </summary>
    Public Shared Function ValidaProdutoPorFinalidade(codigoFinalidade As Short, tipoProduto As enuTipoProduto) As Boolean

        If EhFinalidadeProdutoMaterialConsumoBensPatrimoniais(codigoFinalidade) Then

            If tipoProduto = enuTipoProduto.enuObrasServicos Then
                Call supSMsgBox("Este produto é do tipo obras e serviços, não sendo permitida a sua vinculação com finalidades de compra.", 48)
                Return False
            End If

        ElseIf EhFinalidadeProdutoObrasServicos(codigoFinalidade) Then

            If tipoProduto = enuTipoProduto.enuMaterialConsumo OrElse
                tipoProduto = enuTipoProduto.enuBensPatrimoniais Then
                Call supSMsgBox("Este produto é do tipo material de consumo ou bem patrimonial, não sendo permitida a sua vinculação com finalidades de serviços.", 48)
                Return False
            End If

        End If

        Return True

    End Function

    Public Shared Function EhFinalidadeProdutoMaterialConsumoBensPatrimoniais(codigoFinalidade As Short) As Boolean

        Dim lstFinalidades = clsMaterialRepository.RetornaListaFinalidadesProdutoMaterialConsumoBensPatrimoniais

        ' Find returns 0 for Short when nothing matches, and Nothing compares equal to 0, so a
        ' nonzero result means the code is in the list.
        Dim finalidadeEncontrada = lstFinalidades.Find(Function(x) x.Equals(codigoFinalidade))

        Return IIf(finalidadeEncontrada <> Nothing, True, False)

    End Function

    Public Shared Function EhFinalidadeProdutoObrasServicos(codigoFinalidade As Short) As Boolean
        Dim lstFinalidades = clsMaterialRepository.RetornaListaFinalidadesProdutoObrasServicos

        ' Same check as above, run against the works and services list.
        Dim finalidadeEncontrada = lstFinalidades.Find(Function(x) x.Equals(codigoFinalidade))

        Return IIf(finalidadeEncontrada <> Nothing, True, False)

    End Function


End Class
