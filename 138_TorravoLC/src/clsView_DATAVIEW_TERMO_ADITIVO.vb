' Builds the SQL for a view over contract amendments, wrapped as derived table T, with this
' module's TERMOADITIVO rows as the first branch. When integration is on, a second branch adds
' credentialing rows through UNION ALL. Each source fills the columns it lacks with NULL
' placeholders, so both branches keep one column list. The signer flag column is chosen by
' database version.
Imports [AS].Comum

''' <summary>
''' Contract amendments from this module, plus the accreditation amendments from the MELVIREN base when
''' integration is on. ORIGEM marks the source.
''' </summary>
Public Class clsView_DATAVIEW_TERMO_ADITIVO
    Inherits clsViewBase

    ''' <summary>
    ''' A UNION takes its column names from the first SELECT, so the names and order in the LC
    ''' branch define what callers read. The second branch must supply a value for every position in
    ''' the same sequence.
    ''' </summary>
    Protected Overrides Sub AdicionaSQL(query As clsQuery)
        query.Append("SELECT T.*")
        query.Append("  FROM (SELECT 'LC' AS ORIGEM ")
        query.Append("  ,PKID ")
        query.Append("  ,dtAnoInstrumentoContratual ")
        query.Append("  ,nrInstrumentoContratual ")
        query.Append("  ,nrTermoAditivo ")
        query.Append("  ,dtTermoAditivo ")
        query.Append("  ,dtExpiracao ")
        query.Append("  ,dsTermoAditivo ")
        query.Append("  ,vlTermo ")
        query.Append("  ,cdTermoAditivoTCE ")
        query.Append("  ,cdUnidadeGestora ")
        query.Append("  ,tpDocControladorEncargo ")
        query.Append("  ,nrDocControladorEncargo ")
        query.Append("  ,nmControladorEncargo ")
        query.Append("  ,tpDocFiscal ")
        query.Append("  ,nrDocFiscal ")
        query.Append("  ,nmFiscal ")
        query.Append("  ,nrCNPJCPF ")
        query.Append("  ,cdOrdenador ")
        query.Append("  ,cdUsuario ")
        ' This table has no dtLimite, so NULL fills the position the MELVIREN branch uses for its
        ' dtLimite.
        query.Append("  ,NULL AS dtLimite ")
        query.Append("  ,idTipoAlteracaoValorTCEMG ")
        query.Append("  ,DS_COMPLEMENTAR ")
        query.Append("  ,TP_REGIME_EXECUCAO ")
        query.Append("  ,TP_FORNECIMENTO ")
        query.Append("  ,TP_ALTERACAO_CONTRATUAL ")
        ' The column read depends on VersaoBanco. From 5200110 upward FL_RESPONSAVEL_ASSINOU is
        ' read as it is. Below that, FL_ORDENADOR_ASSINOU is aliased to the same name, so callers
        ' use one column name either way.
        If VersaoBanco >= 5200110 Then
            query.Append("  , FL_RESPONSAVEL_ASSINOU")
        Else
            query.Append("  , FL_ORDENADOR_ASSINOU AS FL_RESPONSAVEL_ASSINOU")
        End If
        query.Append("  ,FL_REPRESENTANTE_ASSINOU ")
        query.Append("  ,DT_ASSINATURA ")
        ' This closes the LC branch. Whatever follows depends only on the integration flag, not on
        ' VersaoBanco.
        query.Append(" FROM TERMOADITIVO ")
        If glbSistema.IntegracaoMELVIREN.Integrado Then
            query.Append(" UNION ALL ")
            query.Append(" SELECT 'MELVIREN' AS ORIGEM ")
            ' The aliases in this branch are only for reading, since the result column names come
            ' from the LC branch above.
            query.Append("  ,ID AS PKID ")
            query.Append("  ,dtAnoInstrumentoContratual ")
            query.Append("  ,nrInstrumentoContratual ")
            query.Append("  ,nrTermoAditivo ")
            query.Append("  ,dtTermoAditivo ")
            query.Append("  ,dtExpiracao ")
            query.Append("  ,dsTermoAditivo ")
            query.Append("  ,vlTermo ")
            query.Append("  ,cdTermoAditivoTCE ")
            query.Append("  ,cdUnidadeGestora ")
            query.Append("  ,nrDocControladorEncargo ")
            query.Append("  ,tpDocControladorEncargo ")
            query.Append("  ,nmControladorEncargo ")
            query.Append("  ,nrDocFiscal ")
            query.Append("  ,tpDocFiscal ")
            query.Append("  ,nmFiscal ")
            query.Append("  ,nrCNPJCPF ")
            query.Append("  ,cdOrdenador ")
            query.Append("  ,cdUsuario ")
            query.Append("  ,dtLimite ")
            ' Columns that exist only in this module come back NULL for MELVIREN rows.
            query.Append("  ,NULL AS idTipoAlteracaoValorTCEMG ")
            query.Append("  ,NULL AS DS_COMPLEMENTAR ")
            query.Append("  ,NULL AS TP_REGIME_EXECUCAO ")
            query.Append("  ,NULL AS TP_FORNECIMENTO ")
            query.Append("  ,NULL AS TP_ALTERACAO_CONTRATUAL ")
            query.Append("  ,NULL AS FL_RESPONSAVEL_ASSINOU ")
            query.Append("  ,NULL AS FL_REPRESENTANTE_ASSINOU ")
            query.Append("  ,NULL AS DT_ASSINATURA ")
            ' Only this table is read for MELVIREN rows. No lookup joins are made, so no
            ' descriptions are added to these rows.
            query.Append(" FROM {0}.DBO.LC_TERMOADITIVOCREDENCIAMENTO ", glbSistema.IntegracaoMELVIREN.NomeBase)
        End If
        ' Appended outside the If so the derived table closes in both configurations.
        query.Append(") AS T")
    End Sub

End Class
