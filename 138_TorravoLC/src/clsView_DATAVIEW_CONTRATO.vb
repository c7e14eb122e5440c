' Builds one contract query by appending SQL fragments in a fixed order: an LC select over
' CONTRATO joined to InstrumentoContratual, an optional UNION ALL over a table in another
' database, and a closing derived-table alias. UNION ALL pairs columns by position and takes names
' from the first select. Any column added, removed or moved in one branch must therefore be
' mirrored at the same position in the other. Two runtime values shape the text: VersaoBanco picks
' one column's source, and the MELVIREN integration flag decides whether the second branch exists.
Imports [AS].Comum

'/ <summary>
'/ Classe de implementação da view clsView_DATAVIEW_CONTRATO
'/ </summary>
Public Class clsView_DATAVIEW_CONTRATO
  Inherits Global.[AS].Comum.clsViewBase

  ''' <summary>
  ''' Merges contracts into one set tagged by ORIGEM. LC rows join CONTRATO to its
  ''' InstrumentoContratual; MELVIREN rows come from the accreditation contract table, but only when
  ''' that module is integrated.
  ''' </summary>
  Protected Overrides Sub AdicionaSQL(ByVal query As Global.[AS].Comum.clsQuery)
    ' The outer SELECT wraps the union so callers get one flat column set; the parenthesis opened
    ' on the next line is closed only by the final Append.
    query.Append("SELECT C.*")
    query.Append("  FROM (SELECT 'LC' AS ORIGEM ")

    ' Columns in the LC branch are qualified with C. because CONTRATO and InstrumentoContratual
    ' share names such as dtAnoInstrumentoContratual and cdUnidadeGestora. Unqualified names would
    ' be ambiguous.
    query.Append("  ,C.dtAnoInstrumentoContratual ")
    query.Append("  ,C.nrInstrumentoContratual ")
    query.Append("  ,C.dsMotivo ")
    query.Append("  ,C.dsPenalidade ")
    query.Append("  ,C.dtLimite ")
    query.Append("  ,C.dtOrdemServico ")
    query.Append("  ,C.dtAssinaturaContratada ")
    query.Append("  ,C.dtRescisao ")
    query.Append("  ,C.dtExpiracao ")
    query.Append("  ,C.cdOrdenador ")
    query.Append("  ,C.TpSubContratacao ")
    query.Append("  ,C.TpFornecimento ")
    query.Append("  ,C.dsMultaRescisoria ")
    query.Append("  ,C.dsInadimplencia ")
    query.Append("  ,C.cdIntegrante ")
    query.Append("  ,C.dtInicioContrato ")
    query.Append("  ,C.cdUnidadeGestora ")
    query.Append("  ,C.CdTipoOrigemAto ")
    query.Append("  ,C.cdIdentificadorEntidadeOrigemLicitacao ")
    query.Append("  ,C.idPrevisaoCessaoContratual ")
    query.Append("  ,C.cdTipoFormaPagamentoContrato ")
    query.Append("  ,C.dsMultaContratualOutras ")
    query.Append("  ,C.cdTipoGarantiaContrato ")
    query.Append("  ,C.dsGarantiaContrato ")
    query.Append("  ,C.nrCNPJCPF ")
    query.Append("  ,C.cdRegimeExecucaoTCE ")
    query.Append("  ,C.tpDocControladorEncargo ")
    query.Append("  ,C.nrDocControladorEncargo ")
    query.Append("  ,C.nmControladorEncargo ")
    query.Append("  ,C.tpDocFiscal ")
    query.Append("  ,C.nrDocFiscal ")
    query.Append("  ,C.nmFiscal ")
    query.Append("  ,C.vlRescisao ")
    query.Append("  ,C.dsArtigo ")
    query.Append("  ,C.inExame_Previo ")
    query.Append("  ,C.PKID ")
    query.Append("  ,C.FL_INICIO_CONTRATO_DEPENDE ")
    ' For VersaoBanco 5200110 or higher, FL_RESPONSAVEL_ASSINOU is read directly. For a lower
    ' value such as 5200109, FL_ORDENADOR_ASSINOU is read and aliased, so the output column name
    ' stays the same either way.
    If VersaoBanco >= 5200110 Then
      ' This fragment has no trailing space, which is harmless only because the next fragment
      ' begins with spaces and a comma.
      query.Append("  , C.FL_RESPONSAVEL_ASSINOU")
    Else
      query.Append("  , C.FL_ORDENADOR_ASSINOU AS FL_RESPONSAVEL_ASSINOU")
    End If

    query.Append("  ,C.FL_REPRESENTANTE_ASSINOU ")
    query.Append("  ,C.DS_OBJETO_CONTRATO ")
    query.Append("  ,C.DS_CLAUSULA_FINANCEIRA ")
    query.Append("  ,C.VL_GARANTIA ")
    query.Append("  ,C.VL_GARANTIA_PERC ")
    query.Append("  ,C.DS_CLAUSULA_GARANTIA ")
    query.Append("  ,C.nmRepresentanteContratada ")
    query.Append("  ,C.nrCPFContratada ")
    query.Append("  ,C.nrRGContratada ")
    query.Append("  ,C.nrIdentContrato ")
    query.Append("  ,C.inOrgaoOficialPublicacaoTCEPR ")
    query.Append("  ,C.nrIdentContratoAnterior ")
    query.Append("  ,C.cdTipoParteContrato ")
    query.Append("  ,C.cdRegimeContratacao ")
    query.Append("  ,C.nrRescisao ")
    query.Append("  ,C.vlMultaRescisao ")


    ' idSequencia is fixed at 0 and vlContrato is NULL for LC rows. This keeps the column list
    ' aligned with the MELVIREN branch, which supplies real values.
    query.Append("  ,0 AS idSequencia ")
    ' The InstrumentoContratual columns come after the LC-only block and idSequencia. The MELVIREN
    ' branch repeats them in the same order, starting at idSequencia.
    query.Append("  ,IC.dtInstrumentoContratual ")
    query.Append("  ,IC.tpInstrumentoContratual ")
    query.Append("  ,IC.dtAnoProcesso ")
    query.Append("  ,IC.cdTipoProcesso ")
    query.Append("  ,IC.nrProcesso ")
    query.Append("  ,IC.cdFornecedor ")
    query.Append("  ,IC.dtProrrogacao ")
    query.Append("  ,NULL AS vlContrato ")
    ' CONTRATO and InstrumentoContratual carry no database prefix, so they resolve in the
    ' connection's current database, unlike the prefixed MELVIREN table.
    query.Append(" FROM CONTRATO C ")
    ' With an inner join, a contract without a matching instrument row on year, number and unit is
    ' dropped. If more than one instrument row matches, the contract row is repeated.
    query.Append(" INNER JOIN InstrumentoContratual IC ON IC.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual ")
    query.Append("  AND IC.nrInstrumentoContratual = C.nrInstrumentoContratual ")
    query.Append("  AND IC.cdUnidadeGestora = C.cdUnidadeGestora ")
    ' Because of this filter, tpInstrumentoContratual is 1 in every LC row.
    query.Append("  AND IC.tpInstrumentoContratual = 1 ")

    ' When the module is not integrated, no reference to the other database is emitted and the
    ' derived table holds only the LC select.
    If glbSistema.IntegracaoMELVIREN.Integrado Then
      ' UNION ALL keeps every row from both sources without removing duplicates. ORIGEM is the
      ' only column that always tells the two sources apart.
      query.Append(" UNION ALL ")
      query.Append(" SELECT 'MELVIREN' AS ORIGEM ")
      ' Columns here are unqualified because this branch reads a single table. Their order must
      ' match the LC list above item by item.
      query.Append("  ,dtAnoInstrumentoContratual ")
      query.Append("  ,nrInstrumentoContratual ")
      query.Append("  ,dsMotivo ")
      query.Append("  ,dsPenalidade ")
      query.Append("  ,dtLimite ")
      query.Append("  ,dtOrdemServico ")
      query.Append("  ,dtAssinaturaContratada ")
      query.Append("  ,dtRescisao ")
      query.Append("  ,dtExpiracao ")
      query.Append("  ,cdOrdenador ")
      query.Append("  ,TpSubContratacao ")
      query.Append("  ,TpFornecimento ")
      query.Append("  ,dsMultaRescisoria ")
      query.Append("  ,dsInadimplencia ")
      query.Append("  ,cdIntegrante ")
      query.Append("  ,dtInicioContrato ")
      query.Append("  ,cdUnidadeGestora ")
      query.Append("  ,CdTipoOrigemAto ")
      query.Append("  ,cdIdentificadorEntidadeOrigemLicitacao ")
      query.Append("  ,idPrevisaoCessaoContratual ")
      query.Append("  ,cdTipoFormaPagamentoContrato ")
      query.Append("  ,dsMultaContratualOutras ")
      query.Append("  ,cdTipoGarantiaContrato ")
      query.Append("  ,dsGarantiaContrato ")
      query.Append("  ,nrCNPJCPF ")
      query.Append("  ,cdRegimeExecucaoTCE ")
      query.Append("  ,tpDocControladorEncargo ")
      query.Append("  ,nrDocControladorEncargo ")
      query.Append("  ,nmControladorEncargo ")
      query.Append("  ,tpDocFiscal ")
      query.Append("  ,nrDocFiscal ")
      query.Append("  ,nmFiscal ")
      ' From here to vlMultaRescisao, the MELVIREN source has no matching columns. NULLs fill the
      ' LC-only fields in the same positions.
      query.Append("  ,NULL AS vlRescisao ")
      query.Append("  ,NULL AS dsArtigo ")
      query.Append("  ,NULL AS inExame_Previo ")
      ' MELVIREN rows carry no PKID in this view, so PKID cannot identify them. Year, number and
      ' cdUnidadeGestora still can.
      query.Append("  ,NULL AS PKID ")
      query.Append("  ,NULL AS FL_INICIO_CONTRATO_DEPENDE ")
      query.Append("  ,NULL AS FL_RESPONSAVEL_ASSINOU ")
      query.Append("  ,NULL AS FL_REPRESENTANTE_ASSINOU ")
      query.Append("  ,NULL AS DS_OBJETO_CONTRATO ")
      query.Append("  ,NULL AS DS_CLAUSULA_FINANCEIRA ")
      query.Append("  ,NULL AS VL_GARANTIA ")
      query.Append("  ,NULL AS VL_GARANTIA_PERC ")
      query.Append("  ,NULL AS DS_CLAUSULA_GARANTIA ")
      query.Append("  ,NULL AS nmRepresentanteContratada ")
      query.Append("  ,NULL AS nrCPFContratada ")
      query.Append("  ,NULL AS nrRGContratada ")
      query.Append("  ,NULL AS nrIdentContrato ")
      query.Append("  ,NULL AS inOrgaoOficialPublicacaoTCEPR ")
      query.Append("  ,NULL AS nrIdentContratoAnterior ")
      query.Append("  ,NULL AS cdTipoParteContrato ")
      query.Append("  ,NULL AS cdRegimeContratacao ")
      query.Append("  ,NULL AS nrRescisao ")
      query.Append("  ,NULL AS vlMultaRescisao ")

      ' These values come straight from the MELVIREN table. Unlike the LC branch,
      ' tpInstrumentoContratual is not filtered here, so it may hold values other than 1.
      query.Append("  ,idSequencia ")
      query.Append("  ,dtInstrumentoContratual ")
      query.Append("  ,tpInstrumentoContratual ")
      query.Append("  ,dtAnoProcesso ")
      query.Append("  ,cdTipoProcesso ")
      query.Append("  ,nrProcesso ")
      query.Append("  ,cdFornecedor ")
      query.Append("  ,dtProrrogacao ")
      query.Append("  ,vlContrato ")

      ' The table is prefixed with the MELVIREN database name passed for {0}. The derived table
      ' stays open until the closing Append below.
      query.Append(" FROM {0}.DBO.LC_CONTRATOCREDENCIAMENTO ", glbSistema.IntegracaoMELVIREN.NomeBase)
    End If


    ' The derived table is closed in both cases, so the outer SELECT C.* sees the same column
    ' names with or without MELVIREN.
    query.Append(") AS C")

  End Sub
End Class
