Imports SULibrary

Public Class clsMaterialService

    ''' <summary>
    ''' Opens a paged lookup grid and returns cdMaterial.
    ''' </summary>
    Public Shared Sub ConsultaF2(Optional parCdFinalidade As Short = Nothing, Optional parInProdutoFinalidade As Boolean = False)

        Dim consultaF2 As New clsConsultaF2

        With consultaF2

            ' Sets the title and the return column before the grid fields are added.
            Call MontaConsultaF2(consulta:=consultaF2)


            .AdicionaCampoLista("cdMaterial", "Código", 8)
            .AdicionaCampoLista("daMaterial", "Descrição", 70, True)
            .AdicionaCampoLista("sgUnidadeMedida", "UN", 5)
            .AdicionaCampoLista("dsClassificacao", "Classificação", 40)

            .SQL = clsMaterialRepository.MontaSqlConsultaF2

            .Largura = 12000
            .ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.GridPaginada)


        End With

    End Sub

    Private Shared Sub MontaConsultaF2(consulta As clsConsultaF2)

        consulta.TituloConsulta = "Material"
        consulta.NomeTabela = ""
        consulta.Retorno = "cdMaterial"

    End Sub

    ''' <summary>
    ''' Shows a warning and returns False when the product type conflicts with the purpose. A
    ''' purpose in neither list accepts any product type.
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

        Dim finalidadeEncontrada = lstFinalidades.Find(Function(x) x.Equals(codigoFinalidade))

        ' Find returns 0 when nothing matches, so a purpose code of 0 is never reported as in the
        ' list.
        Return IIf(finalidadeEncontrada <> Nothing, True, False)

    End Function

    Public Shared Function EhFinalidadeProdutoObrasServicos(codigoFinalidade As Short) As Boolean
        Dim lstFinalidades = clsMaterialRepository.RetornaListaFinalidadesProdutoObrasServicos

        Dim finalidadeEncontrada = lstFinalidades.Find(Function(x) x.Equals(codigoFinalidade))

        Return IIf(finalidadeEncontrada <> Nothing, True, False)

    End Function


End Class
