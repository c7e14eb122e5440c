' Builds the SQL for a view over amendment-type records, wrapped as derived table T. Each record
' is joined to its operation description and, where one exists, its rescission-reason description.
' The closing parenthesis is appended after the optional second branch, so T closes whether or not
' that branch is added.
Imports [AS].Comum

''' <summary>
''' Amendment-type rows from this module, plus the accreditation ones when MELVIREN integration is on.
''' ORIGEM tells which source a row came from.
''' </summary>
Public Class clsView_DATAVIEW_TERMOADITIVOXTIPOADITIVO
    Inherits clsViewBase

    ''' <summary>
    ''' The LC branch is always emitted, and the If only decides whether a second branch is
    ''' appended. That branch must keep the same column count and order, because UNION ALL pairs
    ''' columns by position.
    ''' </summary>
    Protected Overrides Sub AdicionaSQL(query As clsQuery)
        query.Append("SELECT T.*")
        query.Append("  FROM (SELECT 'LC' AS ORIGEM ")
        query.Append("  ,cdUnidadeGestora ")
        query.Append("  ,dtAnoInstrumentoContratual ")
        query.Append("  ,nrInstrumentoContratual ")
        query.Append("  ,nrTermoAditivo ")
        query.Append("  ,dtTipoAditivo ")
        query.Append("  ,cdTermoAditivoTCE ")
        query.Append("  ,TERMOADITIVOXTIPOADITIVO.idTipoOperacaoAditivoContrato ")
        query.Append("  ,TOA.dsTipoOperacaoAditivoContrato ")
        query.Append("  ,cdResponsavel ")
        query.Append("  ,TERMOADITIVOXTIPOADITIVO.idTipoMotivoRescisaoContrato ")
        query.Append("  ,TM.dsTipoMotivoRescisaoContrato ")
        query.Append("  ,cdCessionario ")
        query.Append("  ,dtLimite ")
        query.Append(" FROM TERMOADITIVOXTIPOADITIVO ")
        ' The INNER JOIN drops rows whose operation type has no entry in
        ' TIPOOPERACAOADITIVOCONTRATO. The LEFT JOIN below keeps rows with no rescission reason
        ' and leaves dsTipoMotivoRescisaoContrato NULL for them.
        query.Append(" INNER JOIN TIPOOPERACAOADITIVOCONTRATO TOA ON TOA.idTipoOperacaoAditivoContrato = TERMOADITIVOXTIPOADITIVO.idTipoOperacaoAditivoContrato ")
        query.Append(" LEFT JOIN TIPOMOTIVORESCISAOCONTRATO TM ON TM.idTipoMotivoRescisaoContrato = TERMOADITIVOXTIPOADITIVO.idTipoMotivoRescisaoContrato ")
        If glbSistema.IntegracaoMELVIREN.Integrado Then
            ' UNION ALL skips the duplicate-removal step. Rows from the two sources could not
            ' merge anyway, because their ORIGEM literals differ.
            query.Append(" UNION ALL ")
            query.Append(" SELECT 'MELVIREN' AS ORIGEM ")
            query.Append("  ,cdUnidadeGestora ")
            query.Append("  ,dtAnoInstrumentoContratual ")
            query.Append("  ,nrInstrumentoContratual ")
            query.Append("  ,nrTermoAditivo ")
            query.Append("  ,dtTipoAditivo ")
            query.Append("  ,cdTermoAditivoTCE ")
            query.Append("  ,LC_TERMOADITIVOXTIPOADITIVOCREDENCIAMENTO.idTipoOperacaoAditivoContrato ")
            query.Append("  ,TOA.dsTipoOperacaoAditivoContrato ")
            query.Append("  ,cdResponsavel ")
            query.Append("  ,LC_TERMOADITIVOXTIPOADITIVOCREDENCIAMENTO.idTipoMotivoRescisaoContrato ")
            query.Append("  ,TM.dsTipoMotivoRescisaoContrato ")
            query.Append("  ,cdCessionario ")
            query.Append("  ,dtLimite ")
            ' NomeBase becomes the database prefix of a three-part name, so the MELVIREN base must be
            ' reachable from the same connection.
            query.Append(" FROM {0}.DBO.LC_TERMOADITIVOXTIPOADITIVOCREDENCIAMENTO ", glbSistema.IntegracaoMELVIREN.NomeBase)
            ' The lookup tables for this branch are also read from the MELVIREN base, so these
            ' descriptions come from that base's TCEPR tables and not from this module's own type
            ' tables.
            query.Append(" INNER JOIN {0}.DBO.TCEPR_TipoOperacaoAditivoContrato TOA ON TOA.idTipoOperacaoAditivoContrato = LC_TERMOADITIVOXTIPOADITIVOCREDENCIAMENTO.idTipoOperacaoAditivoContrato ", glbSistema.IntegracaoMELVIREN.NomeBase)
            query.Append(" LEFT JOIN {0}.DBO.TCEPR_TipoMotivoRescisaoContrato TM ON TM.idTipoMotivoRescisaoContrato = LC_TERMOADITIVOXTIPOADITIVOCREDENCIAMENTO.idTipoMotivoRescisaoContrato ", glbSistema.IntegracaoMELVIREN.NomeBase)
        End If
        ' Appended outside the If so the derived table closes in both configurations.
        query.Append(") AS T")
    End Sub

End Class
