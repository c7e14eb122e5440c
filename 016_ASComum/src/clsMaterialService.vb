' Shared helpers for the material lookup: MontaSQLF2 builds the query that combines the three
' product types with their classification tables, and ConsultaF2 sets up a clsConsultaF2 with that
' query and the visible columns, then opens it as a paged grid. The two EhFinalidade predicates
' decide which product types the finalidade keeps.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
''' <summary>Classe de serviço com informações do objeto</summary>
Partial Public Class clsMaterialService
    ''' <summary>Efetua consulta F2 do material</summary>
    Public Shared Sub ConsultaF2(Optional ByVal parCdFinalidade As Short = 0, Optional ByVal parInProdutoFinalidade As Boolean = False)
        ' A new local instance on each call, so no columns or settings carry over between lookups.
        Dim glfConsultaF2 As New clsConsultaF2
        glfConsultaF2.SQL = MontaSQLF2(parCdFinalidade, parInProdutoFinalidade)

        glfConsultaF2.TituloConsulta = "Material"
        glfConsultaF2.NomeTabela = ""
        glfConsultaF2.Retorno = "cdMaterial"

        ' The listed fields match aliases of the SELECT. tpMaterial and dsMaterial are selected
        ' but not shown as list columns.
        glfConsultaF2.AdicionaCampoLista("cdMaterial", "Código", 8, False, False)
        glfConsultaF2.AdicionaCampoLista("daMaterial", "Descrição", 70, True, False)
        glfConsultaF2.AdicionaCampoLista("sgUnidadeMedida", "UN", 5, False, False)
        glfConsultaF2.AdicionaCampoLista("dsClassificacao", "Classificação", 40, False, False)

        glfConsultaF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.GridPaginada)

    End Sub

    ''' <summary>Retorna o SQL para efetuar consulta F2 do material</summary>
    Public Shared Function MontaSQLF2(Optional ByVal parCdFinalidade As Short = 0, Optional ByVal parInProdutoFinalidade As Boolean = False) As String
        ' Builds the same derived-table union as clsMaterial.MontaSqlConsultaF2PorFuncionalidade.
        ' For example, with the finalidade filter off, every unblocked product of types 1 to 3 is
        ' returned, ordered by daMaterial.
        Dim strSql = String.Empty

        strSql = " SELECT PROD.cdMaterial "
        strSql += "  ,PROD.daMaterial "
        strSql += "  ,PROD.sgUnidadeMedida "
        strSql += "  ,PROD.dsClassificacao    "
        strSql += "  ,PROD.tpMaterial "
        strSql += "  ,PROD.dsMaterial "
        strSql += " FROM (SELECT PROD.cdMaterial, PROD.daMaterial, UND.SGUNIDADEMEDIDA, CLASSE.dsClassificacao, PROD.tpMaterial, PROD.inBloqueio, PROD.dsMaterial FROM PRODUTO PROD "
        strSql += "     INNER JOIN UnidadeMedida UND ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida "
        strSql += "     INNER JOIN CLASSIFICACAO CLASSE ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido "
        strSql += "     WHERE PROD.tpMaterial = 1 "
        strSql += "    UNION ALL "
        strSql += "    SELECT PROD.cdMaterial, PROD.daMaterial, UND.SGUNIDADEMEDIDA, CLASSE.dsClassificacao, PROD.tpMaterial, PROD.inBloqueio, PROD.dsMaterial FROM PRODUTO PROD "
        strSql += "     INNER JOIN UnidadeMedida UND ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida "
        strSql += "     INNER JOIN Classificacao_Bens CLASSE ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido "
        strSql += "     WHERE PROD.tpMaterial = 2 "
        strSql += "    UNION ALL "
        strSql += "    SELECT PROD.cdMaterial, PROD.daMaterial, UND.SGUNIDADEMEDIDA, CLASSE.dsClassificacao,PROD.tpMaterial, PROD.inBloqueio, PROD.dsMaterial FROM PRODUTO PROD "
        strSql += "     INNER JOIN UnidadeMedida UND ON PROD.cdUnidadeMedida = UND.cdUnidadeMedida "
        strSql += "     INNER JOIN Classificacao_Obras CLASSE ON PROD.cdClasseReduzido = CLASSE.cdClasseReduzido      "
        strSql += "     WHERE PROD.tpMaterial = 3 "
        strSql += "     ) PROD "
        strSql += " WHERE (1=1) "
        ' The filter applies only when requested. The first predicate that matches wins, and a
        ' finalidade matching neither leaves all types in the result.
        If parInProdutoFinalidade Then
            If EhFinalidadeProdutoMaterialConsumoBensPatrimoniais(parCdFinalidade) Then
                strSql += " AND PROD.tpMaterial <> 3"
            ElseIf EhFinalidadeProdutoObrasServicos(parCdFinalidade) Then
                strSql += " AND PROD.tpMaterial = 3"
            End If
        End If
        ' Blocked products are excluded in every case: inBloqueio must be 0 or NULL.
        strSql += "   AND (PROD.inBloqueio = 0 OR PROD.inBloqueio IS NULL)"
        strSql += " ORDER BY PROD.daMaterial"

        MontaSQLF2 = strSql
    End Function

End Class 'clsMaterialService
