' Runs the VC30 consistency check between accounting movements and current-account (TCE)
' movements, and provides helpers for rule lookup, progress bars and output of result data.
' funValidate_VC30 creates a temporary table, fills it through several INSERT ... SELECT blocks,
' then loops over the current-account elements and calls funVerificaElementosNaoInformados to add
' rows for each element left blank. It then reads the distinct rows back, drops the table, and
' either records the rule result or hands the rows to the caller. All queries share the globals
' glfinGrupoUnidadeGestora, glfMesRegra and glbExercicio. The two progress-bar routines share
' global description fields, so the initialise routine must run before the increment routine for
' the same bar.
Imports System.Windows.Forms
Imports Torravo.CP.functionLibrary
Imports SU
Imports SU.clsErroVBNET
Imports SU.clsFuncoesColecao
Imports SU.clsFuncoesSUSQL
Imports SU.clsFuncoesTela
Imports SU.clsControleMensagens
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Imports Microsoft.Office.Interop.Excel
Imports CP.ExportadorStimulsoft
Imports CP.Cripto
Imports CP.Cripto.cripto

Partial Public Class clsValidacoesConferencias

#Region "Divisão das Regras por Grupos"

#End Region

    ''' <summary>
    ''' Loads the movements of one TCE current account for one element field with
    ''' funObterSQL_MovimentacaoElementoCC and asks funIdCampoNaoInformado whether each row's field
    ''' counts as not informed. Each such row becomes one row in parNomeTabela. It returns False at
    ''' the first failed load or insert, and rows already inserted stay in the table. A query with
    ''' no rows returns True.
    ''' </summary>
    Private Function funVerificaElementosNaoInformados(parcdContaCorrenteTCE As Short,
                                                       parElemento As String,
                                                       parCampo As String,
                                                       paridTipoCampo As enuContainerDataType,
                                                       paridElementoComum As enumElementoComum,
                                                       parNomeTabela As String) As Boolean

        Dim rstAux As New clsContainer
        Dim SQL As AutoStringBuilder

        SQL = funObterSQL_MovimentacaoElementoCC(parcdContaCorrenteTCE, parElemento, parCampo, paridTipoCampo)

        rstAux.DeleteFields()

        ' A failed load returns False before any row is inserted.
        If Not rstAux.LoadFromSQL(SQL, glbDatabaseMvtoODBC, 0, False) Then Return False

        While Not rstAux.EOF

            ' The decision uses more than the element value: the current account, the
            ' financial-surplus flag and the pension-regime type from the same row also go to
            ' funIdCampoNaoInformado.
            If funIdCampoNaoInformado(paridElementoComum,
                                       rstAux.FieldByName(parCampo),
                                       rstAux.FieldByName("Conta Corrente").AsInteger,
                                       rstAux.FieldByName("idSuperavitFinanceiro").AsString,
                                       rstAux.FieldByName("cdTipoRegimePrevidenciario").AsInteger) Then

                ' The VALUES list has no column names, so its order must match the temporary table
                ' that funValidate_VC30 fills: UG, current account, accounting account, entry,
                ' date, message, status description.
                SQL = String.Format(" INSERT INTO {0}", parNomeTabela)
                SQL &= " VALUES ( "
                ' UG, current account, accounting account and entry are appended without quotes,
                ' so the loaded values must be numeric text. Only the date and the two text
                ' columns go through the SQL adjust functions.
                SQL &= rstAux.FieldByName("UG").AsString
                SQL &= String.Format(", {0}", rstAux.FieldByName("Conta Corrente").AsString)
                SQL &= String.Format(", {0}", rstAux.FieldByName("Conta Contábil").AsString)
                SQL &= String.Format(", {0}", rstAux.FieldByName("Lançamento").AsString)
                SQL &= String.Format(", {0}", funSQLAjustaData_SQLSemConversao(rstAux.FieldByName("Data").AsDate))
                ' The message text comes from the loaded query's own column, so
                ' funObterSQL_MovimentacaoElementoCC decides the wording stored for each element.
                SQL &= String.Format(", {0}", funSQLAjustaString_SQLSemConversao(rstAux.FieldByName("Elemento Comum Não Informado").AsString))
                SQL &= String.Format(", {0}", funSQLAjustaString_SQLSemConversao(""))
                SQL &= ")"
                ' The first failed insert stops the loop. The caller then returns False as well.
                If Not supExecutaSQL(SQL, 512, glbDatabaseMvtoODBC) Then
                    Return False
                End If

            End If

            rstAux.MoveNext()

        End While

        Return True

    End Function

    ''' <summary>
    '''   Valida a VC30: Identificar inconsistência entre saldos da PPA x CC.
    ''' </summary>
    ''' <returns>Retorna True se não houver nenhuma inconsistência.</returns>
    Public Function funValidate_VC30(Optional parContainer As clsContainer = Nothing) As Boolean
        ' Returns True only when no inconsistency rows were found. When parContainer is Nothing,
        ' the result is recorded for the UG group. Otherwise the rows are loaded into parContainer
        ' and nothing is recorded.
        Dim Tabela As String
        Dim SQLPPVX As String

        Dim rstAux As New RecordSetFinanceira
        Dim vrsAux As New clsContainer
        Dim mdlCorrente As New ContaCorrenteServico


        Try

            ' Every INSERT below writes the same seven columns into this table, and the final
            ' SELECT DISTINCT reads them all back.
            Tabela = funCriaTabelaTemporaria()

            'Conteúdo da tabela temporária
            SQLPPVX = " INSERT INTO " & Tabela

            'Verifica inconsistencia se em todo mês o saldo é divergente
            SQLPPVX &= "           SELECT mvTCE.cdUnidadeGestora AS UG"
            SQLPPVX &= "       ,mvTCE.cdContaCorrenteTCE AS 'Conta Corrente'"
            SQLPPVX &= "       ,mvTCE.cdContaContabil AS 'Conta Contábil'"
            SQLPPVX &= "       ,mvTCE.nrSequencia AS Lançamento"
            SQLPPVX &= "       ,mvTCE.dtMovimento AS Data"
            SQLPPVX &= "       ,'Saldo Contábil diferente do Saldo Corrente' AS 'Elemento Comum Não Informado'"
            SQLPPVX &= "       ,'' AS 'Descrição Status'  "
            ' The derived table sums the CC rows per UG, date, sequence, accounting account and
            ' current account. Each row uses vlVencimento when it is non-zero and vlMovimento
            ' otherwise, and the sign is +1 for types 460/464 and -1 for all other types. Example:
            ' two type-460 rows with vlVencimento 0 and vlMovimento 100 and 50 sum to 150.
            SQLPPVX &= "    FROM (SELECT cdUnidadeGestora, dtMovimento, nrSequencia, CC.cdContaContabil, CC.cdContaCorrenteTCE"
            SQLPPVX &= "          ,SUM(CASE WHEN vlVencimento = 0 THEN vlmovimento ELSE vlVencimento END *"
            SQLPPVX &= "               CASE WHEN cdTipoMovimento IN (460, 464) THEN 1 ELSE  -1 END) vlMovimentoCC"
            SQLPPVX &= "       FROM MovimentoCC_TCE CC"
            SQLPPVX &= "      WHERE CC.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
            ' With rule month 12 the filter becomes "<=12" and covers the whole year. Any other
            ' month becomes an equality, so glfMesRegra 5 gives "= 5" and covers May only.
            SQLPPVX &= "        AND MONTH(CC.dtMovimento) " & If(glfMesRegra = 12, "<=" & glfMesRegra, "=" & glfMesRegra)
            ' This first half counts only statuses 0 and 1. The second half repeats the query with
            ' status 5 included.
            SQLPPVX &= "        AND CC.idStatus IN (0,1)"
            SQLPPVX &= "       GROUP BY cdUnidadeGestora"
            SQLPPVX &= "          ,dtMovimento"
            SQLPPVX &= "          ,nrSequencia"
            SQLPPVX &= "          ,CC.cdcontaCorrenteTCE"
            SQLPPVX &= "          ,CC.cdContacontabil"
            SQLPPVX &= "       ) mvTCE,"
            SQLPPVX &= "       Movimento mv"
            SQLPPVX &= "    WHERE mv.cdUnidadeGestora = mvTCE.cdUnidadeGestora"
            SQLPPVX &= "      AND mv.nrSequencia = mvTCE.nrSequencia"
            SQLPPVX &= "      AND mv.cdContaContabil = mvTCE.cdContaContabil"
            SQLPPVX &= "      AND ("
            ' The comparison mirrors the sign used in the sum. For type 460/464 the CC total must
            ' equal vlMovimento. For other types it must equal the negated value: CC rows of type
            ' 461 summing to -150 match a Movimento of 150 and produce no row.
            SQLPPVX &= "            (mv.cdTipoMovimento     IN (460,464) AND mvTCE.vlMovimentoCC <> mv.vlMovimento ) OR"
            SQLPPVX &= "            (mv.cdTipoMovimento NOT IN (460,464) AND mvTCE.vlMovimentoCC <> mv.vlMovimento * -1)"
            SQLPPVX &= "         )"
            ' ContaCorrenteServico appends its exclusion filter with the aliases given, so it must
            ' be told which alias is the CC side and which is the accounting side.
            SQLPPVX &= mdlCorrente.ObterSQLDesconsideraLancamentoContaCorrente("mvTCE", "mv")

            ' When this flag is set, only movements with idBcteFinanceiro = 'N' take part in the
            ' comparison.
            If glfDesconsiderarMovimentoEncerramento Then
                SQLPPVX &= "     AND mv.idBcteFinanceiro = 'N'"
            End If

            ' UNION drops rows reported by both halves, so a divergence found with and without
            ' status 5 appears only once.
            SQLPPVX &= " UNION "

            SQLPPVX &= "           SELECT mvTCE.cdUnidadeGestora AS UG"
            SQLPPVX &= "       ,mvTCE.cdContaCorrenteTCE AS 'Conta Corrente'"
            SQLPPVX &= "       ,mvTCE.cdContaContabil AS 'Conta Contábil'"
            SQLPPVX &= "       ,mvTCE.nrSequencia AS Lançamento"
            SQLPPVX &= "       ,mvTCE.dtMovimento AS Data"
            SQLPPVX &= "       ,'Saldo Contábil diferente do Saldo Corrente' AS 'Elemento Comum Não Informado'"
            SQLPPVX &= "       ,'' AS 'Descrição Status'  "
            SQLPPVX &= "    FROM (SELECT cdUnidadeGestora, dtMovimento, nrSequencia, CC.cdContaContabil, CC.cdContaCorrenteTCE"
            SQLPPVX &= "          ,SUM(CASE WHEN vlVencimento = 0 THEN vlmovimento ELSE vlVencimento END *"
            SQLPPVX &= "               CASE WHEN cdTipoMovimento IN (460, 464) THEN 1 ELSE  -1 END) vlMovimentoCC"
            SQLPPVX &= "       FROM MovimentoCC_TCE CC"
            SQLPPVX &= "      WHERE CC.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
            SQLPPVX &= "        AND MONTH(CC.dtMovimento) " & If(glfMesRegra = 12, "<=" & glfMesRegra, "=" & glfMesRegra)
            ' Status 5 rows are added to the sum here. A movement whose total only diverges once
            ' those rows are counted is still reported.
            SQLPPVX &= "        AND CC.idStatus IN (0,1,5)"
            SQLPPVX &= "       GROUP BY cdUnidadeGestora"
            SQLPPVX &= "          ,dtMovimento"
            SQLPPVX &= "          ,nrSequencia"
            SQLPPVX &= "          ,CC.cdcontaCorrenteTCE"
            SQLPPVX &= "          ,CC.cdContacontabil"
            SQLPPVX &= "       ) mvTCE,"
            SQLPPVX &= "       Movimento mv"
            SQLPPVX &= "    WHERE mv.cdUnidadeGestora = mvTCE.cdUnidadeGestora"
            SQLPPVX &= "      AND mv.nrSequencia = mvTCE.nrSequencia"
            SQLPPVX &= "      AND mv.cdContaContabil = mvTCE.cdContaContabil"
            SQLPPVX &= "      AND ("
            SQLPPVX &= "            (mv.cdTipoMovimento     IN (460,464) AND mvTCE.vlMovimentoCC <> mv.vlMovimento ) OR"
            SQLPPVX &= "            (mv.cdTipoMovimento NOT IN (460,464) AND mvTCE.vlMovimentoCC <> mv.vlMovimento * -1)"
            SQLPPVX &= "         )"
            SQLPPVX &= mdlCorrente.ObterSQLDesconsideraLancamentoContaCorrente("mvTCE", "mv")

            If glfDesconsiderarMovimentoEncerramento Then
                SQLPPVX &= "     AND mv.idBcteFinanceiro = 'N'"
            End If

            ' On failure the method returns False right away.
            If Not supExecutaSQL(SQLPPVX, 512, glbDatabaseMvtoODBC) Then Return False


            'Verifica inconsistencia se tem saldo PPA só no Movimento
            SQLPPVX = "   INSERT INTO " & Tabela
            ' Reports accounting movements of types 460–465 with a non-zero value whose accounting
            ' account maps to a TCE current account, but which have no MovimentoCC_TCE row with
            ' status 0, 1 or 5 for the same UG, sequence and current account.
            SQLPPVX &= "         SELECT Movimento.cdUnidadeGestora as UG, Corrente.cdContaCorrenteTCE as 'Conta Corrente', Movimento.cdContaContabil as 'Conta Contábil', Movimento.nrSequencia as Lançamento, "
            SQLPPVX &= "       Movimento.dtMovimento as Data, 'Saldo Contábil sem Saldo Corrente' as 'Elemento Comum Não Informado', '' as 'Descrição Status'"
            SQLPPVX &= "  FROM Movimento"
            SQLPPVX &= "    INNER JOIN UnidadeGestora ON (movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora)"
            ' The mapping comes from a function in the PPA database named with glbPrefixoPPA. It
            ' is evaluated at 31 December of the exercise year.
            SQLPPVX &= "    INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FC_ContaContabilCCR(" & funSQLAjustaData("31/12/" & glbExercicio) & ",1) Corrente ON (movimento.cdcontacontabil = Corrente.cdContaContabil)"
            SQLPPVX &= "    INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE CC ON CC.cdContaCorrenteTCE = Corrente.cdContaCorrenteTCE"
            SQLPPVX &= " WHERE cdTipoMovimento IN (460, 461, 462, 463, 464, 465)"

            SQLPPVX &= "   AND Movimento.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
            SQLPPVX &= "   AND Movimento.vlMovimento <> 0"
            SQLPPVX &= "   AND MONTH(Movimento.dtMovimento) " & If(glfMesRegra = 12, "<=" & glfMesRegra, "=" & glfMesRegra)
            SQLPPVX &= mdlCorrente.ObterSQLDesconsideraLancamentoContaCorrente("CC", "Movimento")

            If glfDesconsiderarMovimentoEncerramento Then
                SQLPPVX &= "     AND movimento.idBcteFinanceiro = 'N'"
            End If

            SQLPPVX &= "     AND NOT EXISTS (SELECT 1 FROM MovimentoCC_TCE MovtoCC_TCE "
            SQLPPVX &= "                     WHERE MovtoCC_TCE.cdUnidadeGestora = Movimento.cdUnidadeGestora "
            SQLPPVX &= "                       AND MovtoCC_TCE.nrSequencia = Movimento.nrSequencia "
            SQLPPVX &= "                       AND MovtoCC_TCE.cdContaCorrenteTCE = Corrente.cdContaCorrenteTCE"
            SQLPPVX &= "                       AND MovtoCC_TCE.idStatus IN (0,1,5))"

            ' UNION ALL keeps duplicates here; the final SELECT DISTINCT removes them.
            SQLPPVX &= " UNION ALL "

            'Verifica inconsistencia se tem saldo Corrente só no Movimento de CC
            SQLPPVX &= " SELECT cdUnidadeGestora as UG, cdContaCorrenteTCE as 'Conta Corrente', cdContaContabil as 'Conta Contábil', nrSequencia as Lançamento, "
            SQLPPVX &= "        dtMovimento as Data, 'Saldo Corrente sem Saldo Contábil' as 'Elemento Comum Não Informado', '' as 'Descrição Status' "
            SQLPPVX &= "   FROM MovimentoCC_TCE CC "

            SQLPPVX &= "  WHERE CC.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
            SQLPPVX &= "     AND MONTH(CC.dtMovimento) " & If(glfMesRegra = 12, "<=" & glfMesRegra, "=" & glfMesRegra)
            SQLPPVX &= "     AND CC.idStatus IN (0,1)"

            ' For institution type 1, only UGs with idFormaContabilizacao 1 that do not allow MSC
            ' import are checked.
            If glbTipoInstituicao = 1 Then
                SQLPPVX &= "        AND EXISTS (SELECT cdUnidadeGestora FROM UnidadeGestora "
                SQLPPVX &= "                     WHERE UnidadeGestora.cdUnidadeGestora = CC.cdUnidadeGestora "
                SQLPPVX &= "                       AND UnidadeGestora.idFormaContabilizacao = 1 "
                SQLPPVX &= "                       AND UnidadeGestora.PERMITE_IMPORTAR_MSC = 'N') "
            End If

            SQLPPVX &= "     AND NOT EXISTS (SELECT 1 FROM Movimento "
            SQLPPVX &= "                     WHERE Movimento.cdUnidadeGestora = CC.cdUnidadeGestora "
            SQLPPVX &= "                       AND Movimento.nrSequencia = CC.nrSequencia) "

            If Not supExecutaSQL(SQLPPVX, 0, glbDatabaseMvtoODBC) Then Return False

            ' Reports child accounts with no current account (idContaCorrente 0) whose parent has
            ' one and maps to a type-1 current account. Entry and date are NULL because this is a
            ' register problem, not a movement, and no month filter applies.
            SQLPPVX = " INSERT INTO " & Tabela
            SQLPPVX &= " SELECT CC.cdUnidadeGestora as UG "
            SQLPPVX &= "        ,    TC.cdContaCorrenteTCE as 'Conta Corrente' "
            SQLPPVX &= "        ,    CC.cdContaContabil as 'Conta Contábil' "
            SQLPPVX &= "        ,    NULL AS Lançamento "
            SQLPPVX &= "        ,    NULL AS Data "
            SQLPPVX &= "        ,    'Conta Corrente do TCE não informada no cadastro do plano de contas' AS 'Elemento Comum Não Informado' "
            SQLPPVX &= "        ,    '' AS 'Descrição Status'"
            SQLPPVX &= " FROM DATAVIEW_CONTA_CONTABIL CC "
            SQLPPVX &= " INNER JOIN DATAVIEW_CONTA_CONTABIL PAI "
            SQLPPVX &= "     ON PAI.cdUnidadeGestora = CC.cdUnidadeGestora "
            SQLPPVX &= "    AND PAI.cdContaContabil = CC.cdContaContabilPai "
            SQLPPVX &= " INNER JOIN QueryContaContabilCCR TC ON TC.cdContaContabil = PAI.cdContaContabil "
            SQLPPVX &= " WHERE CC.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
            SQLPPVX &= "  AND CC.idContaCorrente = 0 "
            SQLPPVX &= "  AND PAI.idContaCorrente > 0 "
            SQLPPVX &= "  AND TC.idTipoCC = 1 "

            If Not supExecutaSQL(SQLPPVX, 0, glbDatabaseMvtoODBC) Then Return False

            ' Only for exercises from 2021 on. This check always uses "<=" on the month, so
            ' glfMesRegra 5 covers January to May even though the earlier blocks use "= 5". Status
            ' 5 rows are reported with their own dsStatus text.
            If glbExercicio >= 2021 Then
                'Verifica inconsistencia de status
                SQLPPVX = "   INSERT INTO " & Tabela
                SQLPPVX &= " SELECT cdUnidadeGestora as UG, cdContaCorrenteTCE as 'Conta Corrente', cdContaContabil as 'Conta Contábil', nrSequencia as Lançamento, "
                SQLPPVX &= "        dtMovimento as Data, 'Movimento com status inconsistente' as 'Elemento Comum Não Informado', CC.dsStatus as 'Descrição Status' "
                SQLPPVX &= "   FROM MovimentoCC_TCE CC "
                SQLPPVX &= String.Format(" WHERE CC.cdUnidadeGestora IN {0}", glfinGrupoUnidadeGestora)
                SQLPPVX &= String.Format("   AND MONTH(CC.dtMovimento) <= {0}", glfMesRegra)
                SQLPPVX &= "    AND CC.idStatus = 5"

                If glbTipoInstituicao = 1 Then
                    SQLPPVX &= "        AND EXISTS (SELECT cdUnidadeGestora FROM UnidadeGestora "
                    SQLPPVX &= "                     WHERE UnidadeGestora.cdUnidadeGestora = CC.cdUnidadeGestora "
                    SQLPPVX &= "                       AND UnidadeGestora.idFormaContabilizacao = 1 "
                    SQLPPVX &= "                       AND UnidadeGestora.PERMITE_IMPORTAR_MSC = 'N') "
                End If

                If Not supExecutaSQL(SQLPPVX, 0, glbDatabaseMvtoODBC) Then Return False
            End If

            ' Each element row supplies the current account, element name, field name, field type
            ' and element id for funVerificaElementosNaoInformados, and also gives the loop below
            ' its length.
            Dim rstElementos As clsContainer = funCarregaElementos()

            ' Any exception raised from here on goes to the Catch, which drops the temporary table
            ' and returns False.
            If rstElementos Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foram carregados os elementos do conta corrente.")
            End If


            rstElementos.MoveFirst()

            While Not rstElementos.EOF

                ' The elements are checked one at a time, and the first failure ends the whole
                ' validation with False.
                If Not funVerificaElementosNaoInformados(rstElementos.FieldByName("cdContaCorrenteTCE").AsInteger,
                        rstElementos.FieldByName("dsElementoComum").AsString,
                        rstElementos.FieldByName("dsCampoElementoComum").AsString,
                        rstElementos.FieldByName("idTipoCampo").AsInteger,
                        rstElementos.FieldByName("idElementoComum").AsInteger,
                        Tabela) Then

                    Return False
                End If

                rstElementos.MoveNext()
            End While

            Using busCorrente = New RecordSetFinanceira
                ' DISTINCT merges repeated rows from UNION ALL and from the element checks. ORDER
                ' BY 4 sorts by the entry column.
                SQLPPVX = " SELECT DISTINCT * FROM " & Tabela & " ORDER BY 4 "

                busCorrente.setSQL(SQLPPVX, enuBancoFinanceira.PPA)
                busCorrente.Exec()

                vrsAux.DeleteFields()
                ' The rows are copied into vrsAux first because the temporary table is dropped
                ' right after.
                vrsAux.LoadFromRecordset(busCorrente.snapShot, True)

                subExcluiTabelaTemporaria(Tabela)

                ' EOF is passed as the result, so an empty container records VC30 as passing for
                ' the UG group.
                If parContainer Is Nothing Then
                    subGravaValidacaoResultadoUG("VC30", vrsAux.EOF, glfinGrupoUnidadeGestora, Nothing)
                Else
                    parContainer.LoadFromContainer(vrsAux, "", True)
                End If

                ' Returns True when no rows were found and False otherwise; a caller that passed
                ' parContainer receives the same rows.
                funValidate_VC30 = vrsAux.EOF

            End Using

        Catch ex As Exception

            ' After any exception the message is shown, the temporary table is dropped and False
            ' is returned.
            sugTrataMensagensSistema(ex)

            'Deleta a tabela temporária
            subExcluiTabelaTemporaria(Tabela)

            Return False

        End Try


    End Function

    ''' <summary>
    ''' Maps the closing-month enum to its Portuguese label. A value not listed falls through and
    ''' returns Nothing.
    ''' </summary>
    Private Function funRetornaMesInformado(ByVal pintMesInformado As enuMesesEncerramento) As String
        Select Case pintMesInformado
            Case enuMesesEncerramento.Janeiro : Return "Janeiro"
            Case enuMesesEncerramento.Fevereiro : Return "Fevereiro"
            Case enuMesesEncerramento.Marco : Return "Março"
            Case enuMesesEncerramento.Abril : Return "Abril"
            Case enuMesesEncerramento.Maio : Return "Maio"
            Case enuMesesEncerramento.Junho : Return "Junho"
            Case enuMesesEncerramento.Julho : Return "Julho"
            Case enuMesesEncerramento.Agosto : Return "Agosto"
            Case enuMesesEncerramento.Setembro : Return "Setembro"
            Case enuMesesEncerramento.Outubro : Return "Outubro"
            Case enuMesesEncerramento.Novembro : Return "Novembro"
            Case enuMesesEncerramento.Dezembro : Return "Dezembro"
            Case enuMesesEncerramento.EncerramentoParcial : Return "Encerramento Parcial"
        End Select
    End Function

    ''' <summary>
    ''' Reads the rule through CarregarRegra with the fixed date #12/30/1899#, the active-only flag
    ''' and the month. parExisteRegra is set to True first and reset to False when no row comes
    ''' back. If no row is found or an exception occurs, the function returns the default
    ''' enuStatusRegra value (zero).
    ''' </summary>
    Public Function GetStatusValidacaoRegra(parIdRegra As String, Optional parSomenteAtivas As Boolean = True, Optional pardtMes As Short = 0, Optional parMostraMensagem As Boolean = True, Optional ByRef parExisteRegra As Boolean = False) As enuStatusRegra
        Try

            Dim vrsRegra As clsContainer = CarregarRegra(parIdRegra, #12/30/1899#, parSomenteAtivas, pardtMes)
            parExisteRegra = True
            If vrsRegra.Count = 0 Then
                parExisteRegra = False
                ' The warning is shown only when parMostraMensagem is True; either way
                ' parExisteRegra already tells the caller the rule was not found.
                If parMostraMensagem Then supSMsgBox(supFormataString("Não foi possível retornar o status para a regra {0}", parIdRegra), vbExclamation)
            Else
                Return vrsRegra.FieldByName("idStatus").AsInteger
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Always looks up active rules with month 0. It returns dsRegra from the first row, or Nothing
    ''' after the warning or error message.
    ''' </summary>
    Public Function GetDescricaoRegra(parIdRegra As String) As String
        Try
            Dim vrsRegra As clsContainer = CarregarRegra(parIdRegra, #12/30/1899#, True, 0)
            If vrsRegra.Count = 0 Then
                supSMsgBox(supFormataString("Não foi possível retornar a descrição da regra {0}", parIdRegra), vbExclamation)
            Else
                Return vrsRegra.FieldByName("dsRegra").AsString
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Index 1 selects the rule bar and label; any other index selects the UG bar. Max falls back
    ''' to 1 when the total is zero, so the bar keeps a valid range. The description is kept in a
    ''' global so the increment routine can rebuild the caption. DoEvents6 lets the form repaint.
    ''' </summary>
    Private Sub subInicializaBarraProgresso(ByVal parIndice As Short, ByVal parDescricao As String, ByVal parNumeroTotalRegistros As Integer)

        Dim vfrmBarra As VB6ProgressBar = If(parIndice = 1, glfBarraProgressoRegra, glfBarraProgressoUG)
        Dim vlblBarra As VB6Label = If(parIndice = 1, glfLabelProgressoRegra, glfLabelProgressoUG)

        vfrmBarra.Value = 0
        vfrmBarra.Max = If(parNumeroTotalRegistros = 0, 1, parNumeroTotalRegistros)
        vlblBarra.Caption = parDescricao

        If parIndice = 1 Then
            glfDescricaoBarraProgressoRegra = parDescricao
        Else
            glfDescricaoBarraProgressoUG = parDescricao
        End If

        DoEvents6()

    End Sub

    ''' <summary>
    ''' Adds one step to the chosen bar. With the counter on, the caption becomes the stored
    ''' description plus the position, for example "Regras (3 de 10)". It relies on the description
    ''' stored by subInicializaBarraProgresso for the same index.
    ''' </summary>
    Private Sub subIncrementaBarraProgresso(ByVal parIndice As Short, Optional ByVal parMostraContador As Boolean = False)

        Dim vfrmBarra As VB6ProgressBar = If(parIndice = 1, glfBarraProgressoRegra, glfBarraProgressoUG)
        Dim vlblBarra As VB6Label = If(parIndice = 1, glfLabelProgressoRegra, glfLabelProgressoUG)

        vfrmBarra.Value += 1

        If parMostraContador Then
            vlblBarra.Caption = If(parIndice = 1, glfDescricaoBarraProgressoRegra, glfDescricaoBarraProgressoUG) & " (" & vfrmBarra.Value & " de " & vfrmBarra.Max & ")"
        End If

    End Sub
    ''' <summary>
    ''' Reads the current user's inPlanilha setting. A value of 2 sends the data to
    ''' subImprimePlanilha and returns an empty string. Any other value, or a missing user row,
    ''' saves the data with funSaveXLS and returns its result. For example, inPlanilha 1 returns the
    ''' saved file's result, while 2 prints and returns "".
    ''' </summary>
    Public Function ImprimeDados(ByVal parIdRegra As String, ByVal parDados As clsContainer, Optional parDiretorio As String = "") As String
        Dim vrdoUsuario As DAORecordset
        Dim vstrRetorno As String = ""

        glbSQL = "SELECT inPlanilha FROM Usuario WHERE cdUsuario = " & glbCdUsuario
        supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, DbOpenDynaset, glbPlataforma, vrdoUsuario)

        If vrdoUsuario.EOF Then
            vstrRetorno = funSaveXLS(parIdRegra, parDados, parDiretorio)
        Else
            If vrdoUsuario![inPlanilha].Value = 2 Then
                subImprimePlanilha(parIdRegra, parDados)
            Else
                vstrRetorno = funSaveXLS(parIdRegra, parDados, parDiretorio)
            End If
        End If

        ' The recordset is closed on every normal path before the result is returned.
        vrdoUsuario.Close()

        Return vstrRetorno

    End Function

End Class
