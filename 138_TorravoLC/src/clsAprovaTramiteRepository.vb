' Builds the SQL text and runs the lookups behind approving the steps (trâmites) of purchase
' requests (ProcessoPesquisa) and bidding processes (ProcessoLicitatorio). The RetornaSQL
' functions only return query strings for other code to run. The other functions run their query
' through clsSQL and return a flag, a value or a list. Approver lookups work in two steps:
' RetornaSQLUltimaVigenciaOrgaoTramiteUsuario finds the current validity date and sequence, and
' that pair is the filter for the approver and substitute queries. Approval history and the latest
' sequence are read from AprovaTramite with the same key columns, taken from a
' clsObj_AprovaTramite.
Imports System.Collections.Generic
Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC
Imports SULibrary.modSULIB
Imports VBLibrary

Public Class clsAprovaTramiteRepository

    Friend Shared Function RetornaSQLConsultaF2Requisicao(pAno As Double) As String
        Dim strSQL As String

        ' The unit code is left-padded to four digits, so 7 becomes "0007". The Processo column is
        ' a single space when nrProcesso is null or 0. Otherwise it is the process number, a slash
        ' and the process year. Rows are listed newest first.
        strSQL = "SELECT RIGHT('0000' + CAST(ProcessoPesquisa.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora," & _
                 " dtAnoPesquisa, nrPesquisa, tpPesquisa, (case COALESCE(nrProcesso, 0) when 0 then ' ' else (cast(nrprocesso as varchar(8)) + '/' + cast(dtAnoprocesso as varchar(4))) end) as Processo, daPesquisa" & _
                 " FROM ProcessoPesquisa " & _
                 " WHERE dtAnoPesquisa = " & CStr(pAno) & _
                 "   AND daPesquisa @ " & _
                 " ORDER BY dtAnoPesquisa DESC,nrPesquisa DESC"

        Return strSQL
    End Function

    Friend Shared Function RetornaSQLConsultaF2Processo(pAno As Double) As String
        Dim strSQL As String

        ' The unit code is padded to four digits here as well. Processes that are both of the
        ' Modalidade type and of the Dispensa modality are left out of the list. The remaining
        ' processes are sorted newest year and number first.
        strSQL = "Select RIGHT('0000' + CAST(PL.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora, " & _
                 "PL.dtAnoProcesso, PL.nrProcesso, PL.nrModalidade, PL.dsObjeto " & _
                 " From ProcessoLicitatorio PL" & _
                 " WHERE PL.dtAnoProcesso = " & CStr(pAno) & _
                 String.Format("       and not (PL.cdTipoProcesso = {0} and cdTipoModalidade = {1})", CInt(enuTipoProcesso.Modalidade), CInt(enuTipoModalidade.Dispensa)) & _
                 " order by PL.dtAnoProcesso DESC,PL.nrProcesso DESC"

        Return strSQL
    End Function


    Friend Shared Function ExisteRequisicao(pAno As Short, pNumero As Integer) As Boolean
        Dim strSQL As String

        ' "top 1 1" returns at most one constant row, so ConsultaTemRegistros only has to tell
        ' whether any request matches this year and number.
        strSQL = "SELECT top 1 1" & _
                 " FROM ProcessoPesquisa " & _
                 " WHERE dtAnoPesquisa = " & CInt(pAno) & _
                 "   AND nrPesquisa = " & CStr(pNumero)

        Return clsSQL.ConsultaTemRegistros(strSQL)
    End Function

    Friend Shared Function ExisteProcesso(pAno As Short, pNumero As Integer) As Boolean
        Dim strSQL As String

        ' This is the same existence check as ExisteRequisicao, but it runs against
        ' ProcessoLicitatorio and its year and number columns.
        strSQL = "Select top 1 1" & _
                 " From ProcessoLicitatorio " & _
                 " WHERE dtAnoProcesso = " & CInt(pAno) & _
                 "   AND nrProcesso = " & CStr(pNumero)

        Return clsSQL.ConsultaTemRegistros(strSQL)
    End Function

    Friend Shared Function RetornaNrOrdemTramote(pCdRoteiro As Short, pDsTramite As String) As Short
        Dim strSQL As String

        ' The description is matched with LIKE, so any wildcard characters in pDsTramite still act
        ' as wildcards. Single quotes are doubled so they stay inside the literal. The ORDER BY
        ' puts the lowest matching step order first.
        strSQL = "select nrordemtramite" & _
                 " from tramiteroteiro" & _
                 " where cdRoteiro = " & CStr(pCdRoteiro) & _
                 " and dsTramite like ('" & Replace(pDsTramite, "'", "''") & "')" & _
                 " order by cdroteiro, nrordemtramite"

        Return CShort(clsSQL.LerValorAsInteger(strSQL))
    End Function

    Friend Shared Function RetornaDescricaoObjeto(parNrProcesso As Integer, parNrModalidade As Integer, pardtAno As Short, parNrOrdemTramite As Short) As String
        Dim strSQL As String
        ' The step order chooses the source table. With an order of 50 or more, the description is
        ' daObjeto from PROCESSOLICITATORIO, matched on process number, modality and year. With 49
        ' or less, it is daPesquisa from PROCESSOPESQUISA, matched on year and request number, and
        ' the modality is ignored.
        If parNrOrdemTramite >= 50 Then
            strSQL = "select daObjeto as daDescricao from PROCESSOLICITATORIO"
            strSQL += " where nrprocesso = " & parNrProcesso
            strSQL += " and nrmodalidade = " & parNrModalidade
            strSQL += " and dtanoprocesso = " & CInt(pardtAno)
        Else
            strSQL = "select daPesquisa as daDescricao from PROCESSOPESQUISA"
            strSQL += " where dtanopesquisa = " & CInt(pardtAno)
            strSQL += " and nrpesquisa = " & parNrProcesso
        End If

        Return clsSQL.LerValorAsString(strSQL)
    End Function

    Friend Shared Function RetornaHistoricoTramite(pTramite As clsObj_AprovaTramite, pCdRoteiro As Short, pNrOrdemTramite As Short) As List(Of clsObj_AprovaTramiteHistorico)
        Dim rst As DAORecordset = Nothing
        Dim strSQL As String
        Dim colLista As New List(Of clsObj_AprovaTramiteHistorico)

        ' The status code is spelled out: 'A' becomes Aprovado and 'D' becomes Desaprovado. Any
        ' other value, including null, shows as Pendente. The inner join on USUARIO through
        ' cdAutorizadorSubstituto drops entries whose acting user has no USUARIO row. Replicated
        ' entries (inTramiteReplicado other than 0) are excluded. Entries are listed in
        ' approval-date order, and ID breaks ties.
        strSQL = "SELECT T.idSequencia, T.dtAprovacao, CASE WHEN T.idSituacaoAtual = 'A' THEN 'Aprovado' ELSE CASE WHEN T.idSituacaoAtual = 'D' THEN 'Desaprovado' ELSE 'Pendente' END END as idSituacaoAtual, T.cdAutorizadorSubstituto, U.nmCompletoUsuario, T.dsObservacao" & _
                 ", T.dtVigencia, T.nrSequenciaVigencia, t.inTramiteReplicado, T.cdAutorizadorOriginal" & _
                 " FROM AprovaTramite T" & _
                 " INNER JOIN USUARIO U ON(U.cdUsuario = T.cdAutorizadorSubstituto)" & _
                 " WHERE T.cdOrgaoReduzido = " & CStr(pTramite.cdOrgaoReduzido) & _
                 "   AND T.cdRoteiro = " & CInt(pCdRoteiro) & _
                 "   AND T.nrOrdemTramite = " & CInt(pNrOrdemTramite) & _
                 "   AND T.dtAno = " & pTramite.DtAnoProcesso & _
                 "   AND T.nrProcesso = " & CStr(pTramite.NrProcesso) & _
                 "   AND T.nrModalidade = " & CStr(pTramite.nrModalidade) & _
                 "   AND T.cdTpProcesso = " & CInt(pTramite.cdtpProcesso) & _
                 "   AND T.cdTpModalidade = " & CInt(pTramite.cdtpModalidade) & _
                 "   AND T.idTpProcesso = " & CInt(pTramite.idcdtpProcesso) & _
                 "   AND T.ID_TRAMITEPROCESSO = " & CStr(pTramite.idTramiteProcesso) & _
                 "   AND T.inTramiteReplicado = 0" & _
                 " ORDER BY T.dtAprovacao, T.ID "

        ' Consulta opens the result into rst, and the loop reads it one row at a time until EOF.
        ' With no matching rows, an empty list is returned.
        clsSQL.Consulta(strSQL, rst)
        Do While Not rst.EOF
            Dim obj_historico As New clsObj_AprovaTramiteHistorico
            obj_historico.idSequencia = CInt(rst("idSequencia").Value)
            obj_historico.dtAprovacao = rst("dtAprovacao").Value.ToString
            obj_historico.idSituacao = rst("idSituacaoAtual").Value.ToString
            ' The acting user's code is padded to five digits before the name. For example, 42
            ' gives "0000042", its last five characters are "00042", and the text becomes "00042 -
            ' " followed by the full name.
            obj_historico.NmCompletoUsuario = TryCast(VB6Methods.Right6(("00000" & rst("cdautorizadorsubstituto").Value.ToString), 5), String) & " - " & rst("NmCompletoUsuario").Value.ToString
            obj_historico.dsComentario = rst("dsObservacao").Value.ToString
            colLista.Add(obj_historico)
            rst.MoveNext()
        Loop

        Return colLista

    End Function


    Friend Shared Function RetornaSQLUltimaVigenciaOrgaoTramiteUsuario(pCdOrgaoReduzido As Short, pCdRoteiro As Short, pNrOrdemTramite As Short) As String
        Dim strSQL As String
        ' Both subqueries sort the same rows by dtVigencia and nrSequencia, newest first. Together
        ' they pick the date and the sequence of one single row: the latest one in effect on or
        ' before today. The date is first formatted as dd/mm/yyyy and then turned into SQL by
        ' supRetornaDataSQL. If no configuration has started by today, no row is returned.
        strSQL = "SELECT TOP 1 dtVigencia, nrSequencia FROM OrgaoTramiteUsuario U " & _
                 " WHERE U.cdOrgaoReduzido = " & CInt(pCdOrgaoReduzido) & _
                 "   AND U.cdRoteiro = " & CInt(pCdRoteiro) & _
                 "   AND U.nrOrdemTramite = " & CInt(pNrOrdemTramite) & _
                 "  AND U.dtVigencia = (SELECT TOP 1 dtVigencia" & _
                 "                      FROM orgaotramiteusuario" & _
                 "                      WHERE cdOrgaoReduzido = u.cdOrgaoReduzido" & _
                 "                        AND cdRoteiro = u.cdRoteiro" & _
                 "                        AND nrOrdemTramite = U.nrOrdemTramite" & _
                 "                        AND dtVigencia <= " & SULibrary.modSUSQL.supRetornaDataSQL(VB6Methods.Format6(Now, "dd/mm/yyyy")) & _
                 "                      ORDER BY dtVigencia DESC, nrSequencia DESC)" & _
                 "  AND u.nrSequencia = (SELECT TOP 1 nrSequencia" & _
                 "                       FROM orgaotramiteusuario" & _
                 "                       WHERE cdOrgaoReduzido = u.cdOrgaoReduzido" & _
                 "                         AND cdRoteiro = u.cdRoteiro" & _
                 "                         AND nrOrdemTramite = U.nrOrdemTramite" & _
                 "                        AND dtVigencia <= " & SULibrary.modSUSQL.supRetornaDataSQL(VB6Methods.Format6(Now, "dd/mm/yyyy")) & _
                 "                       ORDER BY dtVigencia DESC, nrSequencia DESC)" & _
                 " ORDER BY U.dtVigencia DESC, U.nrSequencia DESC"

        Return strSQL

    End Function

    Friend Shared Function RetornaSQLAprovadoresOrgaoTramiteUsuario(pCdOrgaoReduzido As Short, pCdRoteiro As Short, pNrOrdemTramite As Short, pDtVigencia As Date, pNrSequencia As Integer) As String
        Dim strSQL As String
        ' This takes the dtVigencia and nrSequencia pair returned by
        ' RetornaSQLUltimaVigenciaOrgaoTramiteUsuario. It lists only approvers whose
        ' inExigeAprovacao is -1, sorted by approver code.
        strSQL = "SELECT cdAutorizador FROM OrgaoTramiteUsuario" & _
                 " WHERE cdOrgaoReduzido = " & CInt(pCdOrgaoReduzido) & _
                 "   AND cdRoteiro = " & CInt(pCdRoteiro) & _
                 "   AND nrOrdemTramite = " & CInt(pNrOrdemTramite) & _
                 "   AND dtVigencia = " & clsSQL.DataToSQL(pDtVigencia) & _
                 "   AND nrSequencia = " & pNrSequencia & _
                 "   AND inExigeAprovacao = -1" & _
                 " ORDER BY cdAutorizador"

        Return strSQL

    End Function

    Friend Shared Function RetornaSQLSubstitutosOrgaoTramite(pCdOrgaoReduzido As Short, pCdRoteiro As Short, pNrOrdemTramite As Short, pDtVigencia As Date, pNrSequencia As Integer) As String
        Dim strSQL As String
        ' The join keeps only substitutes whose own approver row, in the same validity date and
        ' sequence, has inExigeAprovacao set to -1. Rows are sorted by the approver they replace,
        ' not by the substitute's code.
        strSQL = "SELECT U.cdSubstituto FROM UsuarioSubstituto U" & _
                 " INNER JOIN OrgaoTramiteUsuario O ON(O.cdOrgaoReduzido = U.cdOrgaoReduzido" & _
                 "                                 AND O.cdRoteiro = U.cdRoteiro " & _
                 "                                 AND O.nrOrdemTramite = U.nrOrdemTramite " & _
                 "                                 AND O.cdAutorizador = U.cdAutorizador " & _
                 "                                 AND O.dtVigencia = U.dtVigencia " & _
                 "                                 AND O.nrSequencia = U.nrSequencia) " & _
                 " WHERE U.cdOrgaoReduzido = " & CInt(pCdOrgaoReduzido) & _
                 "   AND U.cdRoteiro = " & CInt(pCdRoteiro) & _
                 "   AND U.nrOrdemTramite = " & CInt(pNrOrdemTramite) & _
                 "   AND U.dtVigencia = " & clsSQL.DataToSQL(pDtVigencia) & _
                 "   AND U.nrSequencia = " & pNrSequencia & _
                 "   AND O.inExigeAprovacao = -1" & _
                 " ORDER BY U.cdAutorizador"

        Return strSQL

    End Function

    Friend Shared Function RetornaSQLTramitesRoteiro(pCdRoteiro As Short) As String
        Dim strSQL As String

        ' This returns every step description of the route, with no ordering.
        strSQL = "SELECT dsTramite FROM TramiteRoteiro WHERE cdRoteiro = " & CInt(pCdRoteiro)

        Return strSQL
    End Function

    Friend Shared Function RetornaSQLVlTotalCotacao(pardtAnoProcesso As Short, parNrProcesso As Integer) As String
        Dim strSQL As String

        ' No sum is taken in SQL; each row gives a quantity and a unit quote. For example, rows
        ' (3, 10.00) and (2, 5.00) give 40.00 once each pair is multiplied and the results are
        ' added.
        strSQL = "SELECT qtItemPesquisa, vlCotacaoItem FROM ITEMPESQUISA" & _
                 " WHERE dtAnoPesquisa = " & CInt(pardtAnoProcesso) & _
                 " AND  nrPesquisa = " & CStr(parNrProcesso)

        Return strSQL
    End Function

    Friend Shared Function RetornaSQLSequenciaTramite(pTramite As clsObj_AprovaTramite, pCdRoteiro As Short, pnrOrdemTramite As Short) As String

        Dim strSQL As String
        ' MAX returns the highest idsequencia among this step's AprovaTramite rows that the
        ' logged-in user (glbCdUsuario) is allowed to see. It returns NULL when none match.
        strSQL = "select max(idsequencia) as idsequencia from APROVATRAMITE"

        strSQL += " where cdorgaoreduzido = " & CInt(pTramite.cdOrgaoReduzido)

        strSQL += " and cdroteiro = " & CInt(pCdRoteiro)

        strSQL += " and nrordemTramite = " & CInt(pnrOrdemTramite)

        ' The IN list joins four user sets, each limited to the same validity date and sequence as
        ' the AprovaTramite row. The sets are: the user's own substitutes; the user, when
        ' registered as an approver; the other substitutes of the approver the user stands in for;
        ' and that approver.
        strSQL += "   AND aprovatramite.cdAutorizadorSubstituto IN (SELECT DISTINCT cdSubstituto"
        strSQL += "                                                 FROM UsuarioSubstituto"
        strSQL += "                                                 WHERE cdOrgaoReduzido = AprovaTramite.cdOrgaoReduzido"
        strSQL += "                                                   AND cdRoteiro = aprovatramite.cdRoteiro"
        strSQL += "                                                   AND nrOrdemTramite = aprovatramite.nrOrdemTramite"
        strSQL += "                                                   AND cdAutorizador = " & CInt(glbCdUsuario)
        strSQL += "                                                   AND dtVigencia = aprovatramite.dtVigencia"
        strSQL += "                                                   AND nrSequencia = aprovatramite.nrSequenciaVigencia"
        strSQL += "                                                 UNION"
        strSQL += "                                                 SELECT TOP 1 cdAutorizador"
        strSQL += "                                                 FROM OrgaoTramiteUsuario"
        strSQL += "                                                 WHERE cdOrgaoReduzido = AprovaTramite.cdOrgaoReduzido"
        strSQL += "                                                   AND cdRoteiro = aprovatramite.cdRoteiro"
        strSQL += "                                                   AND nrOrdemTramite = aprovatramite.nrOrdemTramite"
        strSQL += "                                                   AND cdAutorizador = " & CInt(glbCdUsuario)
        strSQL += "                                                   AND dtVigencia = aprovatramite.dtVigencia"
        strSQL += "                                                   AND nrSequencia = aprovatramite.nrSequenciaVigencia"
        strSQL += "                                                 UNION"
        strSQL += "                                                 SELECT DISTINCT cdSubstituto"
        strSQL += "                                                 FROM UsuarioSubstituto"
        strSQL += "                                                 WHERE cdOrgaoReduzido = AprovaTramite.cdOrgaoReduzido"
        strSQL += "                                                   AND cdRoteiro = aprovatramite.cdRoteiro"
        strSQL += "                                                   AND nrOrdemTramite = aprovatramite.nrOrdemTramite"
        strSQL += "                                                   AND cdAutorizador = (SELECT TOP 1 cdAutorizador"
        strSQL += "                                                                        FROM UsuarioSubstituto"
        strSQL += "                                                                        WHERE cdOrgaoReduzido = AprovaTramite.cdOrgaoReduzido"
        strSQL += "                                                                          AND cdRoteiro = aprovatramite.cdRoteiro"
        strSQL += "                                                                          AND nrOrdemTramite = aprovatramite.nrOrdemTramite"
        strSQL += "                                                                          AND cdSubstituto = " & CInt(glbCdUsuario)
        strSQL += "                                                                          AND dtVigencia = aprovatramite.dtVigencia"
        strSQL += "                                                                          AND nrSequencia = aprovatramite.nrSequenciaVigencia)"
        strSQL += "                                                   AND dtVigencia = aprovatramite.dtVigencia"
        strSQL += "                                                   AND nrSequencia = aprovatramite.nrSequenciaVigencia"
        strSQL += "                                                 UNION"
        strSQL += "                                                 SELECT TOP 1 cdAutorizador"
        strSQL += "                                                 FROM UsuarioSubstituto"
        strSQL += "                                                 WHERE cdOrgaoReduzido = AprovaTramite.cdOrgaoReduzido"
        strSQL += "                                                   AND cdRoteiro = aprovatramite.cdRoteiro"
        strSQL += "                                                   AND nrOrdemTramite = aprovatramite.nrOrdemTramite"
        strSQL += "                                                   AND cdSubstituto = " & CInt(glbCdUsuario)
        strSQL += "                                                   AND dtVigencia = aprovatramite.dtVigencia"
        ' The trailing parenthesis closes the IN list that was opened before the first subquery.
        strSQL += "                                                   AND nrSequencia = aprovatramite.nrSequenciaVigencia)"

        strSQL += " and dtAno = " & pTramite.DtAnoProcesso

        strSQL += " and nrProcesso = " & CStr(pTramite.NrProcesso)

        strSQL += " and nrModalidade = " & CStr(pTramite.nrModalidade)
        strSQL += " and cdtpprocesso = " & CInt(pTramite.cdtpProcesso)
        strSQL += " and cdtpmodalidade = " & CInt(pTramite.cdtpModalidade)
        strSQL += " and idtpprocesso = " & CInt(pTramite.idcdtpProcesso)
        ' When idTramiteProcesso is 0 or negative, no filter on ID_TRAMITEPROCESSO is added, so
        ' rows of every process step instance count toward the maximum.
        If (pTramite.idTramiteProcesso > 0) Then
            strSQL += " and ID_TRAMITEPROCESSO = " & CStr(pTramite.idTramiteProcesso)
        End If

        Return strSQL
    End Function

End Class
