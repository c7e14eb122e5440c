Imports [AS].Comum

'/ <summary>
'/ Classe de implementação da view clsView_DATAVIEW_CONTRATO_ITEM
'/ </summary>
Public Class clsView_DATAVIEW_CONTRATO_ITEM
  Inherits Global.[AS].Comum.clsViewBase


  ''' <summary>
  ''' Builds one set of contract items tagged by ORIGEM: 'LC' rows come from the local
  ''' CONTRATO_ITEM table, and 'MELVIREN' rows from the accreditation module's table.
  ''' </summary>
  Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
    query.Append("SELECT C.*")
    query.Append("  FROM (SELECT 'LC' AS ORIGEM ")

    query.Append("  ,PKID ")
    query.Append("  ,CD_UG ")
    query.Append("  ,DT_ANO_INSTRUMENTO_CONTRATUAL ")
    query.Append("  ,NR_INSTRUMENTO_CONTRATUAL ")
    query.Append("  ,TP_INSTRUMENTO_CONTRATUAL ")
    query.Append("  ,CD_FORNECEDOR ")
    query.Append("  ,DT_ANO_PROCESSO ")
    query.Append("  ,NR_PROCESSO ")
    query.Append("  ,CD_TIPO_PROCESSO ")
    query.Append("  ,CD_TIPO_MODALIDADE ")
    query.Append("  ,CD_DESPESA ")
    query.Append("  ,CD_FONTE_RECURSO ")
    query.Append("  ,CD_APLICACAO ")
    query.Append("  ,NR_LOTE ")
    query.Append("  ,NR_ITEM ")
    query.Append("  ,CD_MATERIAL ")
    query.Append("  ,QT_ITEM ")
    query.Append("  ,VL_UNITARIO ")
    query.Append("  ,DT_ANO_EXERCICIO ")
    query.Append("  ,DT_ANO_EMPENHO_RP ")
    query.Append("  ,NR_EMPENHO_RP ")
    query.Append("  ,FK_MANUTENCAO_VALOR_REFERENCIA ")
    query.Append("  ,FK_TABELA_PRECO ")
    query.Append("  ,FK_TABELA_PRECO_ITEM ")

    query.Append(" FROM CONTRATO_ITEM ")

    ' The MELVIREN branch is added only when that module is integrated; otherwise the derived table
    ' holds only LC rows.
    If glbSistema.IntegracaoMELVIREN.Integrado Then
      ' UNION ALL does not remove duplicates, so identical rows from the two sources both
      ' appear.
      query.Append(" UNION ALL ")
      query.Append(" SELECT 'MELVIREN' AS ORIGEM ")
      query.Append("  ,PKID ")
      query.Append("  ,CD_UG ")
      query.Append("  ,DT_ANO_INSTRUMENTO_CONTRATUAL ")
      query.Append("  ,NR_INSTRUMENTO_CONTRATUAL ")
      query.Append("  ,TP_INSTRUMENTO_CONTRATUAL ")
      query.Append("  ,CD_FORNECEDOR ")
      query.Append("  ,DT_ANO_PROCESSO ")
      query.Append("  ,NR_PROCESSO ")
      query.Append("  ,CD_TIPO_PROCESSO ")
      query.Append("  ,CD_TIPO_MODALIDADE ")
      query.Append("  ,CD_DESPESA ")
      query.Append("  ,CD_FONTE_RECURSO ")
      query.Append("  ,CD_APLICACAO ")
      query.Append("  ,NR_LOTE ")
      query.Append("  ,NR_ITEM ")
      query.Append("  ,CD_MATERIAL ")
      query.Append("  ,QT_ITEM ")
      query.Append("  ,VL_UNITARIO ")
      query.Append("  ,DT_ANO_EXERCICIO ")
      ' The accreditation table supplies none of these five fields. The NULLs keep both branches
      ' at the same column count and order, because UNION matches columns by position.
      query.Append("  ,NULL AS DT_ANO_EMPENHO_RP ")
      query.Append("  ,NULL AS NR_EMPENHO_RP ")
      query.Append("  ,NULL AS FK_MANUTENCAO_VALOR_REFERENCIA ")
      query.Append("  ,NULL AS FK_TABELA_PRECO ")
      query.Append("  ,NULL AS FK_TABELA_PRECO_ITEM ")

      query.Append(" FROM {0}.DBO.LC_CONTRATOCREDENCIAMENTO_ITEM ", glbSistema.IntegracaoMELVIREN.NomeBase)
    End If

    ' The alias closes the derived table in both cases, so the outer SELECT C.* works with or
    ' without the MELVIREN branch.
    query.Append(") AS C")
  End Sub
End Class
