' Looks up the earliest body publication (PUBLICACAO_ORGAO) for a process's homologation, contract
' extract or amendment publication. All three functions build the same query shape. Each joins a
' publication to its body publications and to the VW_FENRETEC_REGESFINGE_ULT_OCORRE view filtered
' by subject code. Each then filters by publication type and by the owning process, contract or
' amendment, sorts by date and then ID, and reads the first row. The ID and date come back
' together in clsInfoPublicacaoOrgao, or Nothing is returned when no row matches.
Imports SULibrary
Imports [AS].Comum

Public Class clsPublicacaoOrgaoRepository
#Region " objects "

    ''' <summary>
    ''' Pairs a PUBLICACAO_ORGAO ID with its publication date; the constructor sets both, and both
    ''' stay writable afterwards.
    ''' </summary>
    Public Class clsInfoPublicacaoOrgao
        Sub New(idPublicacaoOrgao As Integer, dataPublicacao As Date)
            Me.IdPublicacaoOrgao = idPublicacaoOrgao
            Me.DataPublicacao = dataPublicacao
        End Sub
        Public Property IdPublicacaoOrgao As Integer
        Public Property DataPublicacao As Date

    End Class
#End Region

    ''' <summary>
    ''' sequencia defaults to 1, the sequence that the contract and amendment lookups fix in their
    ''' SQL; passing another value reads the homologation publication with that sequence.
    ''' </summary>
    Public Shared Function RetornaMenorDataPublicacaoHomologacaoProcesso(idProcessoLicitatorio As Integer, Optional sequencia As Integer = 1) As clsInfoPublicacaoOrgao
        Using query As clsQuery = clsQuery.NewRaw()
            query.Append("SELECT TOP 1 PO.DATA_PUBLICACAO")
            query.Append("     , PO.ID")
            query.Append("  FROM PUBLICACAO P")
            query.Append(" INNER JOIN PUBLICACAO_ORGAO PO")
            query.Append("    ON PO.ID_PUBLICACAO = P.ID")
            ' Because this is an inner join, only body publications that have a row in the view
            ' under the licitation subject can be returned; a publication missing from the view
            ' yields Nothing.
            query.Append("  INNER JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.ID_PUBLICACAO_ORGAO = PO.ID AND E.CODIGO_ASSUNTO = " & CShort(modEnuProcessoLC.enuFENRETEC_REGESFINGE_Assunto.licitacao))
            query.Append(" WHERE P.ID_TIPO_PUBLICACAO = " & CShort(enuTipoPublicacao.Homologacao))
            query.Append("   AND P.ID_PROCESSO_LICITATORIO = " & idProcessoLicitatorio)
            query.Append("   AND P.SEQUENCIA = " & sequencia)
            ' Sorting on ID after the date makes TOP 1 deterministic; for example, two
            ' publications on the same date resolve to the one with the lower ID.
            query.Append(" ORDER BY PO.DATA_PUBLICACAO")
            query.Append("        , PO.ID")
            ' Only the first row is read; the Using block disposes the query both on the return
            ' inside it and when execution falls through.
            query.Open()
            If query.HasRecords Then
                Return New clsInfoPublicacaoOrgao(query.Field("ID").AsInteger, query.Field("DATA_PUBLICACAO").AsDate)
            End If
        End Using
        ' Nothing, not an empty object, signals that no row matched, so callers must check for it
        ' before reading properties.
        Return Nothing
    End Function

    Public Shared Function RetornaMenorDataPublicacaoContrato(idProcessoLicitatorio As Integer, idInstrumentoContratual As Integer) As clsInfoPublicacaoOrgao
        Using query As clsQuery = clsQuery.NewRaw()
            query.Append("SELECT TOP 1 PO.DATA_PUBLICACAO")
            query.Append("     , PO.ID")
            query.Append("  FROM PUBLICACAO P")
            query.Append(" INNER JOIN PUBLICACAO_ORGAO PO")
            query.Append("    ON PO.ID_PUBLICACAO = P.ID")
            ' The contract and amendment lookups both use the contract subject code in the view;
            ' they differ only in publication type and in which ID column is filtered.
            query.Append("  INNER JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.ID_PUBLICACAO_ORGAO = PO.ID AND E.CODIGO_ASSUNTO = " & CShort(modEnuProcessoLC.enuFENRETEC_REGESFINGE_Assunto.contrato))
            query.Append(" WHERE P.ID_TIPO_PUBLICACAO = " & CShort(enuTipoPublicacao.Extrato))
            query.Append("   AND P.ID_PROCESSO_LICITATORIO = " & idProcessoLicitatorio)
            query.Append("   AND P.ID_INSTRUMENTO_CONTRATUAL = " & idInstrumentoContratual)
            ' Only sequence 1 is considered, unlike the homologation lookup, where the sequence is
            ' a parameter.
            query.Append("   AND P.SEQUENCIA = 1")
            query.Append(" ORDER BY PO.DATA_PUBLICACAO")
            query.Append("        , PO.ID")
            query.Open()
            If query.HasRecords Then
                Return New clsInfoPublicacaoOrgao(query.Field("ID").AsInteger, query.Field("DATA_PUBLICACAO").AsDate)
            End If
        End Using
        Return Nothing
    End Function

    Public Shared Function RetornaMenorDataPublicacaoTermoAditivo(idProcessoLicitatorio As Integer, idTermoAditivo As Integer) As clsInfoPublicacaoOrgao
        Using query As clsQuery = clsQuery.NewRaw()
            query.Append("SELECT TOP 1 PO.DATA_PUBLICACAO")
            query.Append("     , PO.ID")
            query.Append("  FROM PUBLICACAO P")
            query.Append(" INNER JOIN PUBLICACAO_ORGAO PO")
            query.Append("    ON PO.ID_PUBLICACAO = P.ID")
            query.Append("  INNER JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.ID_PUBLICACAO_ORGAO = PO.ID AND E.CODIGO_ASSUNTO = " & CShort(modEnuProcessoLC.enuFENRETEC_REGESFINGE_Assunto.contrato))
            query.Append(" WHERE P.ID_TIPO_PUBLICACAO = " & CShort(enuTipoPublicacao.TermoAditivo))
            query.Append("   AND P.ID_PROCESSO_LICITATORIO = " & idProcessoLicitatorio)
            query.Append("   AND P.ID_TERMO_ADITIVO = " & idTermoAditivo)
            query.Append("   AND P.SEQUENCIA = 1")
            query.Append(" ORDER BY PO.DATA_PUBLICACAO")
            query.Append("        , PO.ID")
            query.Open()
            If query.HasRecords Then
                Return New clsInfoPublicacaoOrgao(query.Field("ID").AsInteger, query.Field("DATA_PUBLICACAO").AsDate)
            End If
        End Using
        Return Nothing
    End Function

End Class
