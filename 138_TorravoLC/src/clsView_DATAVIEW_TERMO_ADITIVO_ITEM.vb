' Builds the SQL for a view over amended contract items, wrapped as derived table T. Each item is
' joined to TIPOOPERACAOADITIVOCONTRATO on its operation type. Under integration, a UNION ALL
' branch repeats the same columns against the MELVIREN base's own item and type tables.
Imports [AS].Comum

''' <summary>
''' Amended contract items from this module, plus the accreditation items when MELVIREN integration is
''' on. ORIGEM marks the source.
''' </summary>
Public Class clsView_DATAVIEW_TERMO_ADITIVO_ITEM
    Inherits clsViewBase

    ''' <summary>
    ''' Both branches must keep the same column count and order, because UNION ALL pairs columns by
    ''' position and names them from the first SELECT.
    ''' </summary>
    Protected Overrides Sub AdicionaSQL(query As clsQuery)
        query.Append("SELECT T.*")
        query.Append("  FROM (SELECT 'LC' AS ORIGEM ")

        query.Append("  ,PKID ")
        query.Append("  ,NR_TERMO_ADITIVO ")
        query.Append("  ,QT_ITEM_ANTERIOR ")
        query.Append("  ,QT_ITEM ")
        query.Append("  ,VL_UNITARIO_ANTERIOR ")
        query.Append("  ,VL_UNITARIO ")
        query.Append("  ,VL_INDICE ")
        query.Append("  ,FK_CONTRATO_ITEM ")

        query.Append("  ,CD_TERMO_ADITIVO_TCE ")
        query.Append("  ,ID_TIPO_OPERACAO_ADITIVO_CONTRATO ")
        query.Append("  ,DSTIPOOPERACAOADITIVOCONTRATO ")

        query.Append(" FROM TERMO_ADITIVO_ITEM ")
        ' The INNER JOIN drops any item whose ID_TIPO_OPERACAO_ADITIVO_CONTRATO is NULL or has no
        ' match in the type table.
        query.Append(" INNER JOIN TIPOOPERACAOADITIVOCONTRATO TOA ON TOA.idTipoOperacaoAditivoContrato = TERMO_ADITIVO_ITEM.ID_TIPO_OPERACAO_ADITIVO_CONTRATO ")
        If glbSistema.IntegracaoMELVIREN.Integrado Then
            query.Append(" UNION ALL ")
            query.Append(" SELECT 'MELVIREN' AS ORIGEM ")
            query.Append("  ,PKID ")
            query.Append("  ,NR_TERMO_ADITIVO ")
            query.Append("  ,QT_ITEM_ANTERIOR ")
            query.Append("  ,QT_ITEM ")
            query.Append("  ,VL_UNITARIO_ANTERIOR ")
            query.Append("  ,VL_UNITARIO ")
            query.Append("  ,VL_INDICE ")
            ' Aliased so both sources expose FK_CONTRATO_ITEM. For MELVIREN rows it points at an
            ' accreditation contract item, so check ORIGEM before joining on it.
            query.Append("  ,FK_CONTRATO_CREDENCIAMENTO_ITEM AS FK_CONTRATO_ITEM ")
            query.Append("  ,CD_TERMO_ADITIVO_TCE ")
            query.Append("  ,ID_TIPO_OPERACAO_ADITIVO_CONTRATO ")
            query.Append("  ,DSTIPOOPERACAOADITIVOCONTRATO ")
            query.Append(" FROM {0}.DBO.LC_TERMOADITIVOCREDENCIAMENTO_ITEM ", glbSistema.IntegracaoMELVIREN.NomeBase)
            ' This branch joins the MELVIREN base's TCEPR_TipoOperacaoAditivoContrato, so
            ' unmatched types are dropped there as well.
            query.Append(" INNER JOIN {0}.DBO.TCEPR_TipoOperacaoAditivoContrato TOA ON TOA.idTipoOperacaoAditivoContrato = LC_TERMOADITIVOCREDENCIAMENTO_ITEM.ID_TIPO_OPERACAO_ADITIVO_CONTRATO ", glbSistema.IntegracaoMELVIREN.NomeBase)
        End If
        ' Appended outside the If so the derived table closes in both configurations.
        query.Append(") AS T")
    End Sub

End Class
