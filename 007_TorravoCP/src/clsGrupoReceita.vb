''' <summary>
''' Builds one SQL string that lists, without duplicates, each revenue-nature id from the hierarchy
''' table with its group and subgroup codes. It joins group to subgroup by id, subgroup to the PPA
''' link table by code, and that link to the hierarchy through the parent id. A NOT EXISTS clause
''' drops any pair found in the exception table for the same subgroup code and nature id. Every
''' table name is prefixed with glbPrefixoPPA followed by "ppa.dbo.", so that global must hold the
''' right prefix before the call.
''' </summary>
Friend Class clsGrupoReceita

    '-----------------------------------------------------------------------------
    ' FUNÇÃO     : RetornaSQLGrupoReceita
    ' DESCRIÇÃO  : Retorna SQL com Grupos e Subgrupos de Receita
    '-----------------------------------------------------------------------------
    Public Function RetornaSQLGrupoReceita() As String

        RetornaSQLGrupoReceita = "SELECT DISTINCT        HNR.IDNATUREZARECEITA  AS IDNATUREZARECEITA,        GNR.CODIGO AS COD_GRUPO,        SNR.CODIGO AS COD_SUBGRUPO   FROM " & glbPrefixoPPA & _
            "ppa.dbo.GRUPO_NATUREZARECEITA GNR,        " & glbPrefixoPPA & _
            "ppa.dbo.SUBGRUPO_NATUREZARECEITA SNR,        " & glbPrefixoPPA & _
            "ppa.dbo.SUBGRUPO_PPA_NATUREZARECEITA SPN,        " & glbPrefixoPPA & _
            "ppa.dbo.PPAHIERARQUIANATUREZARECEITA HNR  WHERE GNR.ID = SNR.ID_GRUPO_NATUREZARECEITA    AND SNR.CODIGO = SPN.CODIGO_SUBGRUPO_NATUREZARECEITA    AND SPN.ID_PPANATUREZARECEITA = HNR.IDNATUREZARECEITAPAI    AND NOT EXISTS ( SELECT 1                           FROM " & glbPrefixoPPA & _
            "ppa.dbo.EXCECAO_NATUREZARECEITA ENR                          WHERE ENR.CODIGO_SUBGRUPO_NATUREZARECEITA = SNR.CODIGO                            AND ENR.ID_PPANATUREZARECEITA  = HNR.IDNATUREZARECEITA                   )"

    End Function

End Class
