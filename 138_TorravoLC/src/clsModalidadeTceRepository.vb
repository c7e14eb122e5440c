''' <summary>
''' The audit court's modality of a process (MODALIDADE_TCE), through the modality row its type,
''' modality and flags select (as the TCE exports join them).
''' </summary>
Public Class clsModalidadeTceRepository

    ''' <summary>The court's modality code of the process (CD_MODALIDADE_TCE), Nothing when no modality row matches it.</summary>
    Public Shared Function RetornaCodigo(processo As clsProcessoLicitatorio) As String
        Dim codigo = supValorSQLParametros("SELECT M_TCE.CD_MODALIDADE_TCE " &
                                           "  FROM PROCESSOLICITATORIO PL " &
                                           "  LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON (PC.FK_PROCESSOLICITATORIO = PL.PKID) " &
                                           " INNER JOIN MODALIDADE M ON M.CD_TIPO_PROCESSO = PL.cdTipoProcesso " &
                                           "                        AND M.CD_TIPO_MODALIDADE = PL.cdTipoModalidade " &
                                           "                        AND M.FL_REGISTRO_PRECO = PL.inRegistroPreco " &
                                           "                        AND M.FL_CREDENCIAMENTO = PL.inCredenciamento " &
                                           "                        AND M.FL_PREGAO_ELETRONICO = PL.inPregaoEletronico " &
                                           "                        AND M.FL_CONCESSAO = PL.idConcessao " &
                                           "                        AND M.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0) " &
                                           "                        AND M.ID_LEI_LICITACAO = PL.ID_LEI_LICITACAO " &
                                           " INNER JOIN MODALIDADE_TCE M_TCE ON M_TCE.PKID = M.FK_MODALIDADE_TCE " &
                                           " WHERE PL.PKID = ?", glbDataBaseODBC, processo.PKID)
        Return If(codigo Is Nothing, Nothing, CStr(codigo).Trim())
    End Function

End Class
