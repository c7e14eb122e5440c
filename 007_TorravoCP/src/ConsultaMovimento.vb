' Builds and runs one SQL query that lists paired accounting entries for a management unit. Each
' debit row of Movimento is joined to the row with the next sequence number in the same unit,
' which serves as its credit counterpart, and both sides carry their account descriptions and the
' standard history text. The filter DTO sets the date range, an optional row limit and an optional
' filter by entry or by account. Results load into the caller's container, and the Boolean result
' and the message report the outcome.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Public Class ConsultaMovimento
    Implements IConsultaMovimento

    ''' <summary>
    ''' Returns True only when the container loads the query. It stays False if loading fails or an
    ''' exception is caught, and the exception case also sets parMensagem. parOutConsulta is ByRef,
    ''' so a container created here reaches the caller.
    ''' </summary>
    Public Function Consulta(parDadosFiltro As ConsultaMovimentoDTO, ByRef parOutConsulta As SULibrary.clsContainer, ByRef parMensagem As String) As Boolean Implements IConsultaMovimento.Consulta
        Dim lxbSQL As String = "", lxbCriterioTop As String = "", lxbCriterioEventoNaoLancamMvto As String = ""

        Try
            ' Cleared first so callers can treat an empty message as no error.
            parMensagem = ""

            If parOutConsulta Is Nothing Then parOutConsulta = New clsContainer

            ' A limit of 0 or less leaves out the TOP clause and returns every match; e.g.
            ' limiteRegistro 50 gives "SELECT TOP 50 ...".
            If parDadosFiltro.limiteRegistro > 0 Then lxbCriterioTop = "TOP " & parDadosFiltro.limiteRegistro

            lxbSQL = "SELECT " & lxbCriterioTop & " MovimentoDebito.idEstorno estorno, MovimentoDebito.nrSequenciaSistema, MovimentoDebito.dtMovimento "
            lxbSQL = lxbSQL & ",MovimentoDebito.nrSequencia inLancDebito, MovimentoDebito.cdContaContabil cdContaDebito "
            lxbSQL = lxbSQL & ",ContaDebito.cdNivelContabil cdNivelContabilDebito, ContaDebito.dsConta dsContaDebito "
            lxbSQL = lxbSQL & ", MovimentoDebito.cdFonteRecurso cdFonteRecursoDebito"
            lxbSQL = lxbSQL & ", MovimentoDebito.cdAplicacao cdAplicacaoDebito"
            lxbSQL = lxbSQL & ",MovimentoDebito.vlMovimento"
            lxbSQL = lxbSQL & ",MovimentoCredito.nrSequencia inLancCredito, MovimentoCredito.cdContaContabil cdContaCredito "
            lxbSQL = lxbSQL & ",ContaCredito.cdNivelContabil cdNivelContabilCredito, ContaCredito.dsConta dsContaCredito"
            lxbSQL = lxbSQL & ", MovimentoCredito.cdFonteRecurso cdFonteRecursoCredito"
            lxbSQL = lxbSQL & ", MovimentoCredito.cdAplicacao cdAplicacaoCredito"
            lxbSQL = lxbSQL & ", MovimentoCredito.dtAtual dtOperacao"
            lxbSQL = lxbSQL & ",Historico.dsHistoricoRelato historico, MovimentoDebito.cdUsuario"
            ' inImplantacaoSaldo is 1 only for debit rows of movement type 460, otherwise 0.
            lxbSQL = lxbSQL & ",(CASE WHEN MovimentoDebito.cdTipoMovimento = 460 THEN 1 ELSE 0 END) AS inImplantacaoSaldo "
            ' vlSaldo is the debit amount minus the reversals in MovimentoEstorno for the same
            ' unit. These are keyed by nrSequenciaSistema, or by the row's own nrSequencia when
            ' that is 0, and COALESCE turns no reversals into 0. E.g. 1000 with reversals of 300
            ' and 200 gives 500; with none it stays 1000.
            lxbSQL = lxbSQL & ",MovimentoDebito.vlMovimento - COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno "
            lxbSQL = lxbSQL & "                                         WHERE MovimentoEstorno.nrSequencia = (CASE WHEN MovimentoDebito.nrSequenciaSistema = 0 "
            lxbSQL = lxbSQL & "                                          THEN MovimentoDebito.nrSequencia "
            lxbSQL = lxbSQL & "                                          ELSE MovimentoDebito.nrSequenciaSistema END) "
            lxbSQL = lxbSQL & "                                           AND MovimentoEstorno.cdUnidadeGestora = MovimentoDebito.cdUnidadeGestora), 0) AS vlSaldo "
            lxbSQL = lxbSQL & " FROM Movimento MovimentoDebito"
            lxbSQL = lxbSQL & " INNER JOIN DataView_Conta_Contabil_toda_situacao ContaDebito"
            lxbSQL = lxbSQL & "    ON ContaDebito.cdContaContabil = MovimentoDebito.cdContaContabil"
            lxbSQL = lxbSQL & " INNER JOIN Movimento MovimentoCredito"
            lxbSQL = lxbSQL & "    ON MovimentoCredito.cdUnidadeGestora = MovimentoDebito.cdUnidadeGestora"
            ' The credit side is found by position alone: the row whose nrSequencia is one above
            ' the debit's in the same unit. A pair must therefore be stored consecutively, and the
            ' type lists below keep only pairs whose movement types match.
            lxbSQL = lxbSQL & "   AND MovimentoCredito.nrSequencia = MovimentoDebito.nrSequencia + 1"
            lxbSQL = lxbSQL & " INNER JOIN DataView_Conta_Contabil_toda_situacao ContaCredito"
            lxbSQL = lxbSQL & "    ON ContaCredito.cdContaContabil = MovimentoCredito.cdContaContabil"
            lxbSQL = lxbSQL & " INNER JOIN QueryHistoricoPadrao Historico"
            lxbSQL = lxbSQL & "    ON Historico.cdHistoricoPadrao = MovimentoCredito.cdHistoricoPadrao"
            lxbSQL = lxbSQL & " WHERE MovimentoDebito.cdUnidadeGestora = " & parDadosFiltro.cdUnidadeGestora
            ' BETWEEN includes both ends; funSQLAjustaData formats the DTO dates for the SQL text.
            lxbSQL = lxbSQL & "   AND MovimentoDebito.dtMovimento BETWEEN " & funSQLAjustaData(parDadosFiltro.dtInicial)
            lxbSQL = lxbSQL & "                                       AND " & funSQLAjustaData(parDadosFiltro.dtFinal)
            ' Keeps only pairs whose principal movement (the row whose nrSequencia equals the
            ' debit's nrSequenciaSistema) carries one of the listed history codes.
            lxbSQL = lxbSQL & "   AND EXISTS(SELECT 1 "
            lxbSQL = lxbSQL & "                FROM Movimento MovPrincipal "
            lxbSQL = lxbSQL & "               WHERE MovPrincipal.cdUnidadeGestora = MovimentoDebito.cdUnidadeGestora "
            lxbSQL = lxbSQL & "                 AND MovPrincipal.nrSequencia = MovimentoDebito.nrSequenciaSistema "
            lxbSQL = lxbSQL & "                 AND MovPrincipal.cdHistoricoSistema IN (" & 816
            lxbSQL = lxbSQL & "                                                        ," & 817
            lxbSQL = lxbSQL & "                                                        ," & 883
            lxbSQL = lxbSQL & "                                                        ," & 884
            lxbSQL = lxbSQL & "                                                        ," & 850
            lxbSQL = lxbSQL & "                                                        ," & 851 & "))"
            lxbSQL = lxbSQL & "   AND MovimentoDebito.cdTipoMovimento IN (460, 463, 464)"
            lxbSQL = lxbSQL & "   AND MovimentoCredito.cdTipoMovimento IN (461, 462, 465)"
            ' A filter applies only for a positive valorFiltro; a tipoFiltro other than the two
            ' handled adds no condition.
            If parDadosFiltro.valorFiltro > 0 Then
                If parDadosFiltro.tipoFiltro = enuTipoFiltro.enuTipoFiltroPorLancamento Then

                    ' The returned text goes inside IN ( ), so it must be a comma-separated list
                    ' of sequences. A pair matches if either side's nrSequenciaSistema is in it.
                    lxbCriterioEventoNaoLancamMvto = fugRetornaSequenciasRelacionadasRazaoDetalhado(parDadosFiltro.valorFiltro, parDadosFiltro.cdUnidadeGestora, True, False)
                    lxbSQL = lxbSQL & "  AND (MovimentoDebito.nrSequenciaSistema IN ( " & lxbCriterioEventoNaoLancamMvto & ")"
                    lxbSQL = lxbSQL & "   OR  MovimentoCredito.nrSequenciaSistema IN ( " & lxbCriterioEventoNaoLancamMvto & "))"

                ElseIf parDadosFiltro.tipoFiltro = enuTipoFiltro.enuTipoFiltroPorContaContabil Then
                    ' Matches a pair when the account is on either the debit or the credit side.
                    lxbSQL = lxbSQL & " AND (MovimentoDebito.cdContaContabil = " & parDadosFiltro.valorFiltro
                    lxbSQL = lxbSQL & "  OR  MovimentoCredito.cdContaContabil = " & parDadosFiltro.valorFiltro & ")"

                End If

            End If

            ' TOP applies after this ordering, so a limited result keeps the pairs with the
            ' highest nrSequenciaSistema.
            lxbSQL = lxbSQL & " ORDER BY MovimentoDebito.nrSequenciaSistema DESC, MovimentoDebito.idEstorno"

            If parOutConsulta.LoadFromSQL(lxbSQL, glbDatabaseMvtoODBC, 0, False) Then
                Consulta = True
            End If

        Catch ex As Exception
            ' The return value is not set here, so the function returns False.
            parMensagem = "Ocorreu um problema ao efetuar a consulta dos movimentos."
        End Try

    End Function


End Class
