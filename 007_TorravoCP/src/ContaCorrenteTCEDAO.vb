' Reads and updates TCE current-account data in the movement database. ObterTodasContasCorrentes
' reads PPACC_TCE rows whose change year equals the year passed to the constructor, and
' RehidrataContaCorrentePeloContainer maps each record into a ContaCorrenteTce. Three update
' methods build UPDATE ... FROM statements that set idStatus 5 and a status text on
' MovimentoCC_TCE rows joined to Movimento. Each of these updates excludes the two provisioning
' movement types and fato contábil fc137. Two of them join per-item conditions with OR and send a
' statement each time that text passes 30000 characters. ObterListaNaturezaReceitaComMovimento
' returns the revenue nature ids that have movements up to a given month.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.PL
Imports SULibrary
Imports VBLibrary

Public Class ContaCorrenteTceDAO
    Public Sub New(parExercicio As Integer)
        Me._Exercicio = parExercicio
    End Sub

    ''' <summary>
    ''' Filing year set once by the constructor; only ObterTodasContasCorrentes reads it, while the
    ''' update methods read global settings instead.
    ''' </summary>
    Private _Exercicio As Integer

    Public Function ObterTodasContasCorrentes() As List(Of ContaCorrenteTce)
        Dim Todos As New List(Of ContaCorrenteTce)
        Dim Container As New clsContainerDB
        Dim Condicao As String

        ' The year is written directly into the filter, so an exercise of 2024 gives
        ' "YEAR(dtAlteracao) = 2024".
        Condicao = "YEAR(dtAlteracao) = " & _Exercicio

        With Container
            .Inicializar("PPACC_TCE", enuBancoFinanceira.BDMovimento, 512)
            .Servico = enumContainerDBServico.enuSelect
            .Selecionar(Condicao, "")

            .Servico = enumContainerDBServico.enuSelect
            .Selecionar(Condicao, "")

            ' Maps the current record before advancing the cursor; when no row matches, the loop
            ' never runs and an empty list is returned, not Nothing.
            Do While Not .Data.eof
                Call Todos.Add(RehidrataContaCorrentePeloContainer(.Data))
                Call .Data.MoveNext()
            Loop

        End With

        Return Todos

    End Function

    ''' <summary>
    ''' Reads the container's current record by column name and relies on late-bound conversion of
    ''' each Value to the property's declared type, so each column name here must exist in the
    ''' selected table.
    ''' </summary>
    Private Function RehidrataContaCorrentePeloContainer(contaCorrenteTceContainer As SULibrary.clsContainer) As ContaCorrenteTce
        Return New ContaCorrenteTce With {
            .cdContaCorrenteTCE = contaCorrenteTceContainer.FieldByName("cdContaCorrenteTCE").Value,
            .dtAlteracao = contaCorrenteTceContainer.FieldByName("dtAlteracao").Value,
            .idSituacao = contaCorrenteTceContainer.FieldByName("idSituacao").Value,
            .idTipo = contaCorrenteTceContainer.FieldByName("idTipo").Value,
            .dsIdentificador = contaCorrenteTceContainer.FieldByName("dsIdentificador").Value,
            .dsDescricao = contaCorrenteTceContainer.FieldByName("dsDescricao").Value,
            .dsFuncao = contaCorrenteTceContainer.FieldByName("dsFuncao").Value,
            .cdProtocoloIdentificacao = contaCorrenteTceContainer.FieldByName("cdProtocoloIdentificacao").Value,
            .idAssunto = contaCorrenteTceContainer.FieldByName("idAssunto").Value,
            .idInversaoSaldoCorrente = contaCorrenteTceContainer.FieldByName("idInversaoSaldoCorrente").Value,
            .flagiIdInversaoSaldoCorrente = contaCorrenteTceContainer.FieldByName("flagiIdInversaoSaldoCorrente").Value
        }
    End Function

    ''' <summary>
    ''' Sets status 5, "Alterado Relacionamento MSC", on movements whose accounting account is in
    ''' the list. It joins Movimento on UG and sequence and joins ppacc_tce on the TCE account,
    ''' restricted to idTipo 2. It returns False as soon as execution reports failure and True
    ''' otherwise.
    ''' </summary>
    Public Function funAlterarStatusParaInconsistentePorContaContabilCCMSC(parListaContasContabeis As List(Of Integer)) As Boolean

        Dim strSQL As New AutoStringBuilder

        strSQL += " UPDATE MovimentoCC_TCE"
        strSQL += "   SET idStatus = 5"
        strSQL += "      ,dsStatus = 'Alterado Relacionamento MSC'"
        ' The ppacc_tce table is reached in a separate database whose name is the global prefix
        ' followed by "PPA" (prefix "X" gives XPPA.dbo.ppacc_tce).
        strSQL += String.Format(" FROM {0}PPA.dbo.ppacc_tce, Movimento", glbPrefixoPPA)
        ' The account ids are joined into the IN list, so a list of 10 and 20 gives "IN (10,20)".
        strSQL += " WHERE MovimentoCC_TCE.cdContaContabil IN (" & String.Join(",", parListaContasContabeis) & ")"
        strSQL += "   AND Movimento.cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora"
        strSQL += "   AND Movimento.nrSequencia = MovimentoCC_TCE.nrSequencia"
        strSQL += "   AND MovimentoCC_TCE.cdContaCorrenteTCE = ppacc_tce.cdContaCorrenteTCE"
        strSQL += "   AND ppacc_tce.idTipo = " & 2
        strSQL += "   AND MovimentoCC_TCE.cdTipoMovimento NOT IN (" & enumHistoricoPadrao.haProvisaoContwin & "," & enumHistoricoPadrao.haCancelamentoProvisaoContwin & ")"
        strSQL += "   AND Movimento.idFatoContabil <> " & FatoContabil.enumFatoContabil.fc137


        If Not supExecutaSQL(strSQL, 0, glbDatabaseMvtoODBC) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Reads the SIAFI-type elements of all TCE accounts and keeps those with IdElementoComum 133.
    ''' Only when at least one remains does it mark as status 5 the movements on those accounts that
    ''' match any of the given fonte/destinação entries. With no such element it changes nothing and
    ''' returns True.
    ''' </summary>
    Public Function funAlterarStatusParaInconsistentePorFonteRecursoCodigoAplicacaoCCMSC(parLstFonteDestinacaoDTO As List(Of FonteDestinacaoDTO)) As Boolean

        Dim strSQL As New AutoStringBuilder
        Dim strSQLComplementoFonte As New AutoStringBuilder
        Dim lstElementoContaCorrente As List(Of ElementoContaCorrente) = (New ElementoContaCorrenteDAO(glbExercicio)).ObterTodosElementosTodasContas(GARMETIX.Financeira.Dominio.enumTipoElementoComum.TipoSIAFI)
        Dim lstElementoContaCorrenteFiltrado As List(Of ElementoContaCorrente) = lstElementoContaCorrente.FindAll(Function(p) p.IdElementoComum = 133)

        If lstElementoContaCorrenteFiltrado.Count > 0 Then

            strSQL = "  UPDATE MovimentoCC_TCE"
            strSQL += "    SET idStatus = 5"
            strSQL += "       ,dsStatus = 'Alterado Relacionamento MSC'"
            strSQL += String.Format("  FROM {0}PPA.dbo.ppacc_tce, Movimento", glbPrefixoPPA)
            strSQL += String.Format(" WHERE ppacc_tce.idTipo = {0}", Convert.ToInt16(2))
            strSQL += "    AND Movimento.cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora"
            strSQL += "    AND Movimento.nrSequencia = MovimentoCC_TCE.nrSequencia"
            strSQL += "    AND MovimentoCC_TCE.cdContaCorrenteTCE = ppacc_tce.cdContaCorrenteTCE"
            ' The filtered elements supply the TCE account list, so the update touches only
            ' movements on those accounts.
            strSQL += String.Format("   AND MovimentoCC_TCE.cdContaCorrenteTCE IN ({0})", String.Join(",", lstElementoContaCorrenteFiltrado.Select(Function(c) c.CdContaCorrenteTCE)))
            ' GetHashCode on an enum value yields its underlying numeric value, which is what the
            ' SQL text needs here.
            strSQL += String.Format("   AND MovimentoCC_TCE.cdTipoMovimento NOT IN ({0},{1}) ", GARMETIX.Financeira.Dominio.enumHistoricoPadrao.haProvisaoContwin.GetHashCode, GARMETIX.Financeira.Dominio.enumHistoricoPadrao.haCancelamentoProvisaoContwin.GetHashCode)

            ' From exercise 2020 onward, movements on account 104 with ID_FONTEDESTINACAO 0 and
            ' idSuperavitFinanceiro other than 'F' are kept out of the update.
            If glbExercicio > 2019 Then
                strSQL += " AND NOT (MovimentoCC_TCE.cdContaCorrenteTCE = 104 "
                strSQL += "     AND MovimentoCC_TCE.ID_FONTEDESTINACAO = 0 "
                strSQL += "     AND MovimentoCC_TCE.idSuperavitFinanceiro <> 'F') "
            End If

            strSQL += "    AND Movimento.idFatoContabil <> " & FatoContabil.enumFatoContabil.fc137

            strSQLComplementoFonte = ""

            ' Each DTO adds one parenthesised group. For destination 3, fonte 100 and detalhamento
            ' 5 with aplicação in use, the group is "( ID_FONTEDESTINACAO = 3 AND ( (
            ' cdFonteRecurso = 100 AND cdAplicacao = 5 ) OR (cdFonteRecurso = 0 AND cdAplicacao =
            ' 0 ) ) )".
            For i = 0 To parLstFonteDestinacaoDTO.Count - 1

                strSQLComplementoFonte += " ( "

                strSQLComplementoFonte += String.Format(" MovimentoCC_TCE.ID_FONTEDESTINACAO = {0} ", parLstFonteDestinacaoDTO(i).FonteDestinacao)

                strSQLComplementoFonte += String.Format(" AND ( ( MovimentoCC_TCE.cdFonteRecurso = {0} ", parLstFonteDestinacaoDTO(i).FonteRecurso)

                ' When the entity does not use aplicação, both branches compare only
                ' cdFonteRecurso, against the DTO's fonte or against 0.
                If glbidUtilizaAplicacao <> enuidAplicacao.naoutiliza Then
                    strSQLComplementoFonte += String.Format("  AND MovimentoCC_TCE.cdAplicacao = {0} ", parLstFonteDestinacaoDTO(i).DetalhamentoFonteRecurso)
                End If

                strSQLComplementoFonte += " ) "

                strSQLComplementoFonte += " OR (MovimentoCC_TCE.cdFonteRecurso = 0 "

                If glbidUtilizaAplicacao <> enuidAplicacao.naoutiliza Then
                    strSQLComplementoFonte += " AND MovimentoCC_TCE.cdAplicacao = 0 "
                End If

                strSQLComplementoFonte += " ) ) ) "

                ' Once the accumulated groups pass 30000 characters, the base statement runs with
                ' them ANDed in and the text restarts empty. No " OR " follows a sent group, so
                ' the next batch starts with a bare group.
                If Len(strSQLComplementoFonte) > 30000 Then
                    If Not supExecutaSQL(strSQL.ToString & " AND (" & strSQLComplementoFonte.ToString & ")", , glbDatabaseMvtoODBC) Then
                        Return False
                    End If

                    strSQLComplementoFonte = ""
                Else
                    ' The separator goes only between groups, never after the last one, which
                    ' keeps the final OR chain well formed.
                    If i < parLstFonteDestinacaoDTO.Count - 1 Then
                        strSQLComplementoFonte += " OR "
                    End If
                End If

            Next

            ' Sends whatever groups remain after the loop. An empty DTO list, or a batch that was
            ' just sent on the last item, leaves nothing to run, and the method returns True.
            If Len(strSQLComplementoFonte) > 0 Then
                If Not supExecutaSQL(strSQL.ToString & " AND (" & strSQLComplementoFonte.ToString & ")", , glbDatabaseMvtoODBC) Then
                    Return False
                End If
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Sets status 5, "Alterado Complemento Fonte", on movements of TCE account 109 that belong to
    ''' one of the listed restos empenhos (number, issue year and UG) and whose ID_COMPLEMENTO_FONTE
    ''' differs from the DTO's. It joins only Movimento and uses the same 30000-character batching,
    ''' so an empty list runs no statement and returns True.
    ''' </summary>
    Public Function funAlterarStatusParaInconsistentePorComplementoFonteDeRestos(parListaRestos As List(Of EmpenhoDTO)) As Boolean

        Dim strSQL As New AutoStringBuilder
        Dim strSQLComplementoFonte As New AutoStringBuilder

        strSQL = "  UPDATE MovimentoCC_TCE"
        strSQL += "    SET idStatus = 5"
        strSQL += "       ,dsStatus = 'Alterado Complemento Fonte'"
        strSQL += "  FROM Movimento"
        strSQL += " WHERE Movimento.cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora"
        strSQL += "    AND Movimento.nrSequencia = MovimentoCC_TCE.nrSequencia"
        strSQL += String.Format("   AND MovimentoCC_TCE.cdContaCorrenteTCE = {0}", 109)
        strSQL += String.Format("   AND MovimentoCC_TCE.cdTipoMovimento NOT IN ({0},{1}) ", GARMETIX.Financeira.Dominio.enumHistoricoPadrao.haProvisaoContwin.GetHashCode, GARMETIX.Financeira.Dominio.enumHistoricoPadrao.haCancelamentoProvisaoContwin.GetHashCode)
        strSQL += "    AND Movimento.idFatoContabil <> " & FatoContabil.enumFatoContabil.fc137

        strSQLComplementoFonte = ""

        For i = 0 To parListaRestos.Count - 1

            strSQLComplementoFonte += " ( "

            strSQLComplementoFonte += String.Format("     MovimentoCC_TCE.ID_COMPLEMENTO_FONTE <> {0} ", parListaRestos(i).ID_COMPLEMENTO_FONTE_RESTOS)
            ' The empenho number is written through ToSqlComString, while the issue year and UG
            ' are formatted into the text directly.
            strSQLComplementoFonte += String.Format(" AND Movimento.nrEmpenho = {0} ", parListaRestos(i).nrEmpenho.ToSqlComString())
            strSQLComplementoFonte += String.Format(" AND Movimento.dtAnoEmissao = {0} ", parListaRestos(i).dtAnoEmissao)
            strSQLComplementoFonte += String.Format(" AND Movimento.cdUnidadeGestora = {0} ", parListaRestos(i).cdUnidadeGestora)

            strSQLComplementoFonte += " ) "

            ' Same flush rule as the fonte/destinação update: the batch is sent and cleared with
            ' no trailing OR, and otherwise OR is added only between groups.
            If Len(strSQLComplementoFonte) > 30000 Then
                If Not supExecutaSQL(strSQL.ToString & " AND (" & strSQLComplementoFonte.ToString & ")", , glbDatabaseMvtoODBC) Then
                    Return False
                End If

                strSQLComplementoFonte = ""
            Else
                If i < parListaRestos.Count - 1 Then
                    strSQLComplementoFonte += " OR "
                End If
            End If

        Next

        If Len(strSQLComplementoFonte) > 0 Then
            If Not supExecutaSQL(strSQL.ToString & " AND (" & strSQLComplementoFonte.ToString & ")", , glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns the distinct revenue nature ids above 0, in ascending order, from movements dated in
    ''' months up to parMesBloqueado, optionally limited to a comma-separated UG list.
    ''' </summary>
    Public Function ObterListaNaturezaReceitaComMovimento(parMesBloqueado As Integer, parListaUGs As String) As List(Of Integer)

        Dim strSQL As String = ""
        Dim rstDados As DAORecordset
        Dim ListaNatureza As List(Of Integer)

        strSQL += " SELECT MOVIMENTOCC_TCE.idNaturezaReceita "
        strSQL += " FROM MOVIMENTOCC_TCE "
        ' Only the month number is compared, so 3 keeps January through March of any year present
        ' in the table.
        strSQL += " WHERE MONTH(dtMovimento) <= " & parMesBloqueado
        strSQL += "   AND MOVIMENTOCC_TCE.idNaturezaReceita > 0 "
        If Not String.IsNullOrEmpty(parListaUGs) Then
            Dim lstUGs As New List(Of Long)
            ' Parentheses are stripped and each piece is trimmed and parsed, so "(101, 102,abc)"
            ' yields 101 and 102 and skips "abc". If nothing parses, "IN (NULL)" matches no row
            ' and the result is empty.
            For Each strUG As String In parListaUGs.Replace("(", String.Empty).Replace(")", String.Empty).Split(","c)
                Dim lngUG As Long
                If Long.TryParse(strUG.Trim(), lngUG) Then lstUGs.Add(lngUG)
            Next
            Dim strUGs As String = If(lstUGs.Count > 0, String.Join(",", lstUGs), "NULL")
            strSQL += $" AND cdUnidadeGestora IN ({strUGs}) "
        End If
        strSQL += " GROUP BY MOVIMENTOCC_TCE.idNaturezaReceita "
        strSQL += " ORDER BY MOVIMENTOCC_TCE.idNaturezaReceita "

        ListaNatureza = New List(Of Integer)
        ' The loop below reads rstDados right after this call, so the call must fill the recordset
        ' through its last argument.
        supConsultaSQL(strSQL, , glbDatabaseMvtoODBC, rstDados)

        Do While Not rstDados.EOF
            ' The column value goes into the Integer list by implicit conversion.
            ListaNatureza.Add(rstDados.Item("idNaturezaReceita").Value)
            rstDados.MoveNext()
        Loop

        Return ListaNatureza

    End Function

End Class
