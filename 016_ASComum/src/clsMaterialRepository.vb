' Builds SQL text and fixed finalidade code lists for material records. It provides a lookup query
' listing unblocked consumption materials by description, a function that turns a description into
' a comparison key, and a duplicate-check query that matches a key against stored unique
' descriptions within one unit of measure. The two finalidade lists are the sets that
' clsMaterialService searches to decide which product types a finalidade accepts. Every member is
' Shared and returns a new value, so no state is kept between calls.
Imports System.Text

Public Class clsMaterialRepository

    ''' <summary>
    ''' Size of the VARCHAR that DESCRICAO_UNICA is cast to in the duplicate query, so only that
    ''' many characters of the stored value take part in the comparison.
    ''' </summary>
    Public Const DS_MATERIAL_MAX_LENGTH = 700

    ''' <summary>
    ''' Only rows whose tpMaterial equals the numeric value of enuMaterialConsumo are listed, and a
    ''' NULL inBloqueio counts as not blocked, the same as 0.
    ''' </summary>
    Public Shared Function MontaSqlConsultaF2() As String
        Dim sSql As String
        'F2 chamado de Administração > Cadastros Gerais > Material 
        sSql = "SELECT PROD.cdMaterial, PROD.daMaterial, UND.sgUnidadeMedida, CLASSE.dsClassificacao" & _
               "  FROM PRODUTO PROD INNER JOIN UnidadeMedida UND" & _
               "    ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida" & _
               " INNER JOIN CLASSIFICACAO CLASSE" & _
               "    ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido" & _
               " WHERE PROD.tpMaterial = " & enuTipoProduto.enuMaterialConsumo & _
               "   AND (PROD.inBloqueio = 0 OR PROD.inBloqueio IS NULL)" & _
               " ORDER BY PROD.daMaterial"
        Return sSql
    End Function

    ''' <summary>
    ''' Steps run inside out: all spaces are removed, then accents, then the text is uppercased,
    ''' then special characters are removed, so "Caneta azul" reaches the last step as "CANETAAZUL".
    ''' </summary>
    Public Shared Function RetornaDescricaoUnica(descricaoMaterial As String) As String
        'Retira acentuação
        Return clsString.RemoveCaracteresEspeciais(UCase(glbGenericas.RetiraAcentuacao(Replace(descricaoMaterial, " ", String.Empty))))
    End Function

    ''' <summary>
    ''' Retorna um Sql para encontrar materiais proprios que possuem a mesma unidade de medida e 
    ''' descrição unica igual, 
    ''' </summary>
    ''' <param name="pCodigoMaterial"></param>
    ''' <param name="pDescricaoUnica"></param>
    ''' <param name="pCodigoUnidadeMedida"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function RetornaSqlMaterialProprioComMesmaDescricaoUnidadeMedida(pCodigoMaterial As Integer, pDescricaoUnica As String,
                                                                                   pCodigoUnidadeMedida As Integer) As String


        ' Builds the query that finds other materials with the same unique description and the
        ' same unit of measure.
        Dim csql = New StringBuilder

        csql.AppendLine("SELECT P.cdMaterial")
        csql.AppendLine("     , P.dsMaterial")
        csql.AppendLine("     , P.cdUnidadeMedida")
        csql.AppendLine("     , UM.dsUnidadeMedida")
        csql.AppendLine("  FROM PRODUTO P ")
        csql.AppendLine(" INNER JOIN UNIDADEMEDIDA UM")
        csql.AppendLine("    ON UM.cdUnidadeMedida = P.cdUnidadeMedida")
        csql.AppendLine(String.Format(" WHERE P.cdUnidadeMedida = {0}", pCodigoUnidadeMedida))

        ' A code above zero leaves that material out of the search, so an existing record is not
        ' reported as its own duplicate; zero or negative searches every material.
        If pCodigoMaterial > 0 Then
            csql.AppendLine(String.Format("   AND P.cdMaterial <> {0}", pCodigoMaterial))
        End If
        ' Single quotes are doubled so that a description such as O'Neil stays one SQL literal,
        ' and the stored column is trimmed before comparing; pDescricaoUnica is compared exactly
        ' as passed, with no normalization here.
        csql.AppendLine(String.Format("   AND TRIM(CAST(P.DESCRICAO_UNICA AS VARCHAR({0}))) = '{1}'", DS_MATERIAL_MAX_LENGTH, Replace(pDescricaoUnica, "'", "''")))

        Return csql.ToString

    End Function

    ''' <summary>
    ''' Each call returns a new list holding the consumption material and permanent goods codes, so
    ''' a caller that changes its copy does not affect later calls.
    ''' </summary>
    Public Shared Function RetornaListaFinalidadesProdutoMaterialConsumoBensPatrimoniais() As List(Of Short)

        '01 = Material de Consumo
        '12 = Outros Bens Permanentes - OBP
        '14 = Terrenos de Propriedade do Município, Imóveis de Propriedade do Município

        Return New List(Of Short)(
                           New Short() {enuTipoFinalidade.enuMaterialConsumo _
                                        , enuTipoFinalidade.enuOutrosBensPermanentes _
                                        , enuTipoFinalidade.enuTerrenosDePropriedade})
    End Function

    ''' <summary>
    ''' Returns a new list of the eight works and services codes, searched by
    ''' EhFinalidadeProdutoObrasServicos.
    ''' </summary>
    Public Shared Function RetornaListaFinalidadesProdutoObrasServicos() As List(Of Short)

        '02 = Obras Públicas
        '13 = Outras Obras e Instalações
        '03 = Serviços de Pessoa Física
        '04 = Serviços de Pessoa Jurídica
        '24 = Serviços da Administração Pública
        '25 = Serviços Gerais
        '21 = Outros Serviços
        '20 = Obras Privadas

        Return New List(Of Short)(
                           New Short() {enuTipoFinalidade.enuObrasPublicas _
                                        , enuTipoFinalidade.enuOUtrasObrasEInstalacoes _
                                        , enuTipoFinalidade.enuServicosPessoFisica _
                                        , enuTipoFinalidade.enuServicosPessoaJuridica _
                                        , enuTipoFinalidade.enuServicosDaAdministracaoPublica _
                                        , enuTipoFinalidade.enuServicosGerais _
                                        , enuTipoFinalidade.enuOutrosServicos _
                                        , enuTipoFinalidade.enuObraPrivada})

    End Function


End Class
