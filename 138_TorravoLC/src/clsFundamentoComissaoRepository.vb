' Finds commissions whose old link table COMISSAOXFUNDAMENTOLEGAL lists more than one distinct
' legal basis and that have no row yet in COMISSAO_FUNDAMENTO_LEGAL, and turns them into
' selectable candidate rows. The chosen rows are then written back one legal basis per commission.
' Every query keys commissions by nrPortariaComissao. Grava turns each ordinance number into the
' commission PKID that the new table stores. CarregaFundamentoComissao reads a commission's saved
' legal basis back into a clsFundamentoLegal, and Exclui removes it by commission id.
Imports [AS].Comum

Public Class clsFundamentoComissaoRepository

    Public Shared Function MontaListaRegistros() As List(Of clsAjusteFundamentoComissaoObject)

        Dim tRetorno = New List(Of clsAjusteFundamentoComissaoObject)

        ' Maps each inTipoComissao code read below to the text stored in TipoComissao, so every
        ' code returned by the query must be a key of this map.
        Dim tDicionarioTipo = clsFundamentoComissaoService.MontaDictionaryTipoComissao()

        Using tQuery = New clsQuery("", Nothing)
            ' Passing True restricts the result to commissions with more than one distinct legal
            ' basis, the ones needing a manual choice.
            tQuery.Open(MontaSqlFundamentoComissao(True), -1)

            ' Each result row becomes one unselected candidate, so a commission with two distinct
            ' legal bases yields two rows in the list.
            tQuery.Iterate(Sub() tRetorno.Add(New clsAjusteFundamentoComissaoObject(False, tQuery.Field("nrPortariaComissao").AsString, tDicionarioTipo(tQuery.Field("inTipoComissao").AsString), tQuery.Field("anoFundamentoLegal").AsShort, tQuery.Field("nrFundamentoLegal").AsString, tQuery.Field("tpFundamentoLegal").AsShort, tQuery.Field("dsFundamentoLegal").AsString)))
        End Using

        Return tRetorno
    End Function

    ''' <summary>
    ''' Lists each ordinance and commission type that has at least two distinct legal-basis
    ''' combinations and no row in COMISSAO_FUNDAMENTO_LEGAL. The inner DISTINCT collapses exact
    ''' duplicates first, so two identical link rows count once and do not qualify.
    ''' </summary>
    Public Shared Function MontaSqlComissoesAAjustar() As String
        Return "SELECT CF.nrPortariaComissao, C.inTipoComissao
                                    FROM (SELECT DISTINCT nrPortariaComissao, anoFundamentoLegal, nrFundamentoLegal, tpFundamentoLegal, dsFundamentoLegal FROM COMISSAOXFUNDAMENTOLEGAL) AS CF
                                    INNER JOIN COMISSAO C ON C.nrPortariaComissao = CF.nrPortariaComissao
                                    LEFT JOIN COMISSAO_FUNDAMENTO_LEGAL CF2 ON CF2.ID_COMISSAO = C.PKID
                                    WHERE CF2.ID IS NULL
                                    GROUP BY CF.nrPortariaComissao,C.inTipoComissao
                                    HAVING COUNT(CF.nrPortariaComissao) > 1"
    End Function

    ''' <summary>
    ''' Commissions already holding a row in COMISSAO_FUNDAMENTO_LEGAL are always left out. The
    ''' subquery picks ordinances with more than one distinct (year, number, type, description)
    ''' combination. For example, rows (2020, 1) and (2021, 5) for one ordinance give a count of 2,
    ''' so that ordinance is included when pAAjustar is True and excluded when it is False.
    ''' </summary>
    Public Shared Function MontaSqlFundamentoComissao(pAAjustar As Boolean) As String
        Dim tSQL As New System.Text.StringBuilder
        tSQL.AppendLine("SELECT DISTINCT C.PKID ")
        tSQL.AppendLine("      ,C.nrPortariaComissao ")
        tSQL.AppendLine(vbTab & vbTab & ",C.inTipoComissao")
        tSQL.AppendLine(vbTab & vbTab & ",CF.anoFundamentoLegal")
        tSQL.AppendLine(vbTab & vbTab & ",CF.nrFundamentoLegal")
        tSQL.AppendLine(vbTab & vbTab & ",CF.tpFundamentoLegal")
        tSQL.AppendLine(vbTab & vbTab & ",CF.dsFundamentoLegal")
        tSQL.AppendLine("FROM COMISSAO C")
        tSQL.AppendLine("INNER JOIN COMISSAOXFUNDAMENTOLEGAL CF ON CF.nrPortariaComissao = C.nrPortariaComissao")
        tSQL.AppendLine("LEFT JOIN COMISSAO_FUNDAMENTO_LEGAL CF2 ON CF2.ID_COMISSAO = C.PKID")

        ' Each IN or NOT IN branch opens a parenthesis that the HAVING line at the end of the
        ' subquery closes.
        tSQL.AppendLine("WHERE CF2.ID IS NULL")
        If pAAjustar Then
            tSQL.AppendLine("  AND C.nrPortariaComissao IN (")
        Else
            tSQL.AppendLine("  AND C.nrPortariaComissao NOT IN (")
        End If

        tSQL.AppendLine("SELECT CF.nrPortariaComissao")
        tSQL.AppendLine("FROM (SELECT DISTINCT nrPortariaComissao")
        tSQL.AppendLine(vbTab & vbTab & ",anoFundamentoLegal")
        tSQL.AppendLine(vbTab & vbTab & ",nrFundamentoLegal")
        tSQL.AppendLine(vbTab & vbTab & ",tpFundamentoLegal")
        tSQL.AppendLine(vbTab & vbTab & ",dsFundamentoLegal")
        tSQL.AppendLine(vbTab & "FROM COMISSAOXFUNDAMENTOLEGAL) AS CF")
        tSQL.AppendLine("INNER JOIN COMISSAO C ON C.nrPortariaComissao = CF.nrPortariaComissao")
        tSQL.AppendLine("GROUP BY CF.nrPortariaComissao")
        tSQL.AppendLine("HAVING COUNT(CF.nrPortariaComissao) > 1)")

        Return tSQL.ToString()
    End Function

    ''' <summary>
    ''' Unlike MontaSqlComissoesAAjustar, this has no join to COMISSAO_FUNDAMENTO_LEGAL, so
    ''' commissions that already have a saved legal basis still count towards the result.
    ''' </summary>
    Public Shared Function PossuiRegistrosAAjustar() As Boolean
        Return clsSQL.ConsultaTemRegistros("SELECT CF.nrPortariaComissao
                                            FROM (SELECT DISTINCT nrPortariaComissao, anoFundamentoLegal, nrFundamentoLegal, tpFundamentoLegal, dsFundamentoLegal FROM COMISSAOXFUNDAMENTOLEGAL) AS CF
                                            INNER JOIN COMISSAO C ON C.nrPortariaComissao = CF.nrPortariaComissao
                                            GROUP BY CF.nrPortariaComissao,C.inTipoComissao
                                            HAVING COUNT(CF.nrPortariaComissao) > 1", Nothing)
    End Function

    ''' <summary>
    ''' Looks up the commission PKID by ordinance number, with the value quoted through
    ''' clsSQL.StringToSQL before it is placed in the SQL text.
    ''' </summary>
    Private Shared Function RetornaIdComissaoLicitacao(pNumeroPortaria As String) As Integer
        Return clsSQL.LerValorAsInteger($"SELECT PKID FROM COMISSAO WHERE nrPortariaComissao = {clsSQL.StringToSQL(pNumeroPortaria, False)}")
    End Function

    Public Shared Sub Grava(pLista As List(Of clsAjusteFundamentoComissaoObject))
        Dim tListaFundamentoComissao = New List(Of clsBaseDAO)
        ' Unselected rows are skipped. Each selected row costs one PKID lookup, and all the new
        ' records are then saved together in one GravaLote call.
        For Each item In pLista.FindAll(Function(x) x.Selecionado)
            tListaFundamentoComissao.Add(New clsDAO_COMISSAO_FUNDAMENTO_LEGAL(RetornaIdComissaoLicitacao(item.NumeroPortariaComissao), item.AnoFundamento, item.NumeroFundamento, item.TipoFundamento, item.DescricaoFundamento))
        Next
        clsBaseDAOServices.GravaLote(Nothing, tListaFundamentoComissao, False)
    End Sub

    ''' <summary>
    ''' Saves a single legal basis for one commission without going through the candidate list.
    ''' </summary>
    Public Shared Sub Grava(pNumeroPortariaComissao As String, pAnoFundamento As Short, pNumeroFundamento As String, pTipoFundamento As Short, pDescricaoFundamento As String)
        Dim tFundamentoComissao = New clsDAO_COMISSAO_FUNDAMENTO_LEGAL(RetornaIdComissaoLicitacao(pNumeroPortariaComissao), pAnoFundamento, pNumeroFundamento, pTipoFundamento, pDescricaoFundamento, True)
        tFundamentoComissao.Grava(Nothing, False, "")
    End Sub

    Public Shared Sub CarregaFundamentoComissao(pFundamentoLegal As clsFundamentoLegal, pNumeroPortaria As String)
        Using tQuery = New clsQuery()
            tQuery.Append("SELECT CF.ID, ")
            tQuery.Append(vbTab & "   CF.ID_COMISSAO,")
            tQuery.Append(vbTab & "   CF.ANO_FUNDAMENTO_LEGAL,")
            tQuery.Append(vbTab & "   CF.NUMERO_FUNDAMENTO_LEGAL,")
            tQuery.Append(vbTab & "   CF.TIPO_FUNDAMENTO_LEGAL,")
            tQuery.Append(vbTab & "   CF.DESCRICAO_FUNDAMENTO_LEGAL")
            tQuery.Append("FROM COMISSAO C ")
            tQuery.Append("INNER JOIN COMISSAO_FUNDAMENTO_LEGAL CF ON CF.ID_COMISSAO = C.PKID")
            tQuery.Append($"WHERE nrPortariaComissao = {clsSQL.StringToSQL(pNumeroPortaria)}")
            tQuery.Open()
            ' Only the first returned record is copied. When nothing is found, the passed object
            ' is cleared through Limpa so no values from an earlier commission remain.
            If tQuery.HasRecords Then
                pFundamentoLegal.Ano = tQuery.Field("ANO_FUNDAMENTO_LEGAL").AsShort
                pFundamentoLegal.Numero = tQuery.Field("NUMERO_FUNDAMENTO_LEGAL").AsString
                pFundamentoLegal.Codigo = tQuery.Field("TIPO_FUNDAMENTO_LEGAL").AsShort
                pFundamentoLegal.Descricao = tQuery.Field("DESCRICAO_FUNDAMENTO_LEGAL").AsString
            Else
                clsFundamentoLegalService.Limpa(pFundamentoLegal, False)
            End If
        End Using
    End Sub

    Public Shared Sub Exclui(pIdComissao As Integer)
        Dim tFundamentoComissao = New clsDAO_COMISSAO_FUNDAMENTO_LEGAL(pIdComissao)
        tFundamentoComissao.Exclui(Nothing, "")
    End Sub

End Class
