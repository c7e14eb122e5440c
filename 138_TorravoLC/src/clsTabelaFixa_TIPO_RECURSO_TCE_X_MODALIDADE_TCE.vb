' Builds the fixed rows of TIPO_RECURSO_X_MODALIDADE_TCE, which link a TCE modality to a TCE
' resource type and are keyed by both foreign keys. GetDados fills rows only for RS: it first
' resolves the RS state code for the prefeitura's country. For each hard-coded pair it then looks
' up the modality id by its code and the resource-type id by a clsTceRS enum name. A pair is added
' only when both ids are found, and the same modality lookup is requested again for every pair.
Imports [AS].Comum

Public Class clsTabelaFixa_TIPO_RECURSO_TCE_X_MODALIDADE_TCE
    Inherits Global.[AS].Comum.clsTabelaFixa(Of clsTabelaFixa_TIPO_RECURSO_TCE_X_MODALIDADE_TCE.clsItem)

    Public Overrides ReadOnly Property Tabela As String = "TIPO_RECURSO_X_MODALIDADE_TCE"

    ''' <summary>
    ''' Because the key is the pair, one modality can appear with several resource types and one
    ''' resource type with several modalities.
    ''' </summary>
    Public Overrides ReadOnly Property CamposKey As String() = New String() {"FK_MODALIDADE_TCE", "FK_TIPO_RECURSO_TCE"}

    ''' <summary>
    ''' Maps the two ids onto the foreign-key columns, with the modality first and the resource type
    ''' second, the same order AdicionaItemListaDados uses.
    ''' </summary>
    Private Function Item(idModalidadeTce As Integer,
                          idTipoRecursoTce As Integer) As clsItem
        Return New clsItem With {
            .FK_MODALIDADE_TCE = idModalidadeTce,
            .FK_TIPO_RECURSO_TCE = idTipoRecursoTce
        }
    End Function

    ''' <summary>
    ''' The list starts empty, so when RS is not resolved the table receives no rows at all.
    ''' </summary>
    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        Dim dadosTabela As New List(Of clsItem)

        AdicionaDadosUFRS(dadosTabela)

        Return dadosTabela
    End Function

    ''' <summary>
    ''' The list is passed ByVal, but that still shares the same List object, so items added here
    ''' appear in GetDados's list.
    ''' </summary>
    Private Sub AdicionaDadosUFRS(ByVal dados As List(Of clsItem))
        ' Looks up the UF code for "RS" in the prefeitura's country, and 0 is treated below as not
        ' found.
        Dim cdUF As Int16 = clsUnidadeFederacaoRepository.RetornaCodigoUF(glbPrefeitura.cdPais, "RS")

        ' Without an RS code every lookup below is skipped; when the code exists, up to 29 pairs
        ' are added.
        If cdUF <> 0 Then
            ' Each line pairs a modality code with a resource type named by a clsTceRS enum
            ' member. CHP takes Pedido_de_Reexame and Embargos_de_Declaracao.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CHP"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Pedido_de_Reexame.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CHP"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Embargos_de_Declaracao.ToString()))

            ' CPC takes the same two resource types as CHP.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CPC"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Pedido_de_Reexame.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CPC"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Embargos_de_Declaracao.ToString()))

            ' CNC also takes Pedido_de_Reexame and Embargos_de_Declaracao.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CNC"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Pedido_de_Reexame.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CNC"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Embargos_de_Declaracao.ToString()))

            ' CNS differs from the groups above: its second pair uses Embargos_de_Nulidade instead
            ' of Embargos_de_Declaracao.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CNS"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Pedido_de_Reexame.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CNS"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Embargos_de_Nulidade.ToString()))

            ' CNV follows the CHP pattern of Pedido_de_Reexame plus Embargos_de_Declaracao.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CNV"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Pedido_de_Reexame.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CNV"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Embargos_de_Declaracao.ToString()))

            ' LEI and LEE each take only the separate Embargos_de_Declaracao_LEI member, not the
            ' general Embargos_de_Declaracao.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "LEI"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Embargos_de_Declaracao_LEI.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "LEE"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Embargos_de_Declaracao_LEI.ToString()))

            ' PRE and PRP each take only Requerimento_de_Desrespeito.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "PRE"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Requerimento_de_Desrespeito.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "PRP"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Requerimento_de_Desrespeito.ToString()))

            ' TMP again takes Pedido_de_Reexame and Embargos_de_Declaracao.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "TMP"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Pedido_de_Reexame.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "TMP"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Embargos_de_Declaracao.ToString()))

            ' PDE takes a single pair, with Requerimento_de_Desrespeito.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "PDE"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Requerimento_de_Desrespeito.ToString()))

            ' CCP, CCE, PCP and PCE each take three resource types: Pedido_de_Reexame,
            ' Embargos_de_Nulidade and Requerimento_de_Desrespeito. Together they give 12 of the
            ' 29 pairs.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CCP"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Pedido_de_Reexame.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CCP"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Embargos_de_Nulidade.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CCP"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Requerimento_de_Desrespeito.ToString()))

            ' CCE takes the same three resource types as CCP.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CCE"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Pedido_de_Reexame.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CCE"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Embargos_de_Nulidade.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "CCE"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Requerimento_de_Desrespeito.ToString()))

            ' PCP takes the same three resource types as CCP.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "PCP"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Pedido_de_Reexame.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "PCP"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Embargos_de_Nulidade.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "PCP"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Requerimento_de_Desrespeito.ToString()))

            ' This is the last group. Adding a modality means adding its lines here, using a code
            ' that clsModalidadeRepository can resolve and an existing clsTceRS member.
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "PCE"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Pedido_de_Reexame.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "PCE"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Embargos_de_Nulidade.ToString()))
            AdicionaItemListaDados(dados, clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, cdUF, "PCE"), clsRecursoProcessoRepository.RetornaIdTipoRecursoTce(glbPrefeitura.cdPais, cdUF, clsTceRS.enuTipoRecursoProcesso.Requerimento_de_Desrespeito.ToString()))
        End If
    End Sub

    ''' <summary>
    ''' Called once per hard-coded pair. The ids arrive already resolved, so both lookups have run
    ''' before this method sees them.
    ''' </summary>
    Private Sub AdicionaItemListaDados(ByVal dados As List(Of clsItem), ByVal idModalidadeTce As Integer, ByVal idTipoRecursoTce As Integer)
        ' A pair is added only when both lookups returned a non-zero id. A modality or resource
        ' type not registered for RS is therefore left out, instead of producing a row with a 0
        ' foreign key.
        If idModalidadeTce <> 0 AndAlso idTipoRecursoTce <> 0 Then
            dados.Add(Item(idModalidadeTce, idTipoRecursoTce))
        End If
    End Sub

    ''' <summary>
    ''' One row of the link table; its property names match the column names listed in CamposKey.
    ''' </summary>
    Public Class clsItem
        Public Property FK_MODALIDADE_TCE As Integer
        Public Property FK_TIPO_RECURSO_TCE As Integer
    End Class

End Class
