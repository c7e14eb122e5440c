' Posts opening balances into the MovimentoCC_TCE table for the next exercise (glbExercicio + 1),
' working from a container of balances for each current account. The ImplantarPeloSaldoContabil
' flag picks one of two paths. The first path writes one net row per balance line and lets
' preecheDadosImplantacaoContraPartida add the counterpart rows; both row sets are buffered and
' saved together at the end. The second path runs the rule engine's LancamentoContabil once for
' total debits and once for total credits, then writes each balance line immediately under the
' returned entry sequences. Both paths translate fonte, natureza and código de aplicação ids to
' next-exercise values and apply UF- and exercise-specific adjustments.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports GARMETIX.Financeira.Common.CodigoAplicacao
Imports GARMETIX.Financeira.Common.FonteRecurso
Imports GARMETIX.Financeira.Common.NaturezaDespesa
Imports GARMETIX.Financeira.Common.NaturezaReceita

Imports GARMETIX.Financeira.Dominio.Common

Imports SULibrary

Imports VBLibrary

Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Returns True when the chosen path runs to its end or a CC 36 shortcut ends it. Returns False
    ''' when an element cannot be translated (the reason goes to parMensagem) or when a numbering
    ''' update, a write or a rule-engine call fails. The loops walk parContainerSaldos from
    ''' MoveFirst to EOF. parDadosEngrenagem is modified (vlMovimento, cdContaContabil,
    ''' cdContaContabil2) before it is passed to the rule engine. parRetorno is used late bound,
    ''' which Option Strict Off allows, and each engine run refills it. parContaVencimento makes the
    ''' due-date columns decide the amounts and the sign.
    ''' </summary>
    Private Function funInsereLancamentosImplantacaoContaCorrenteAgrupados(parTipoImplantacaoSaldos As enumContaCorrente, parClasseMotorRegras As clsMotorRegras, parDadosEngrenagem As clsContainer, parDadosTela As clsContainer, parDatabaseNovoODBC As DAODatabase, parContainerSaldos As clsContainer, parContaVencimento As Boolean, pardtAlteracaoCC_TCE As Date, parRetorno As Object, ByRef parMensagem As String) As Boolean

        '----------------------------------------------------
        'Esta rotina insere os lançamentos de Implantação, tendo como base os saldos
        'obtidos através da Stored Procedure procObterSaldosImplantacaoContaCorrente
        '----------------------------------------------------

        Dim wsucContaContabil As Short
        ' Counterpart level and signed level. Both stay empty unless the MSC branch or the MG/PE
        ' branch fills them, so the later prefix tests on '2.3.7', '8.2.1.1.1.01' and the first
        ' digit are then false.
        Dim wscdContaContabil As String = ""
        Dim wscdContaContabilSinal As String = ""

        Dim booOK As Boolean

        ' Entry sequence numbers returned by the rule engine, kept as text and converted with CInt
        ' when stored in nrSequencia. Only the second path fills them.
        Dim wsSequenciaDebito As String
        Dim wsSequenciaCredito As String

        ' In the first path, wsBancoorigem buffers the balance rows and wsBancoDestino buffers the
        ' counterpart rows. In the second path, wsBancoorigem is reinitialised and rebuilt for
        ' each write, and wsBancoDestino is not used.
        Dim wsBancoorigem As clsContainerDB
        Dim wsBancoDestino As clsContainerDB
        Dim wsdcTotalMovimento As Decimal
        ' A local variable despite its prefix. In the first path it is assigned only when
        ' parContaVencimento is True; otherwise it stays 0 for every line, so the skip test and
        ' vlVencimento then depend only on the net movement.
        Dim pardcTotalMovimentoVencimento As Decimal
        Dim wsdcTotalCredito As Decimal
        Dim wsdcTotalDebito As Decimal

        Dim wsidSaldoCCInsert As Integer

        ' Superavit flag of the counterpart side, taken from the screen by the same orientation
        ' rule as the counterpart CC. It is written only on counterpart rows and passed to the
        ' counterpart builder.
        Dim wsSuperavitFinanceiro As New VB6FixedString(1)

        Dim wsSaldoPositivo As Boolean

        Dim wsAux As String
        Dim wsdsAplicacao As String

        Dim wsRSTAux1 As DAORecordset
        Dim wsFonteDestinacao As FonteDestinacao

        Dim parIdCodigoAplicacaoComDetalhamento As New Aplicacao.CodigoAplicacaoDTO
        Dim parIdCodigoAplicacaoSemDetalhamento As New Aplicacao.CodigoAplicacaoDTO

        ' Counter for nrSequenciaCC_TCE in the first path. It is read once from the numbering
        ' service, advanced in memory for each balance line, and written back once after the loop.
        Dim intNovoSequencialMovimento As Integer = 0

        Dim wsPrefixoDB As String = ""

        ' Used only to ask whether the UF translates natureza de receita original through the year
        ' de-para table.
        Dim wsDeParaNaturezas As IDeParaNaturezasServico = New DeParaNaturezaServico()

        ' True only for the ES prefeitura in the exercise tested here. It switches the second path
        ' to the ES relation lookups and enables the CC 36 checks that return early with True.
        Dim wsIdTabelaSaldos As Boolean =
            glbExercicio = 2018 AndAlso glbUFPrefeitura = "ES"

        ' Saved so that glbPermissaoUG can be put back after each rule-engine call, on both the
        ' success path and the failure path.
        Dim wsPermissaoUG As Short = glbPermissaoUG

        With Me

            booOK = False

            wsSequenciaDebito = ""
            wsSequenciaCredito = ""

            wsBancoorigem = New clsContainerDB
            wsBancoDestino = New clsContainerDB

            ' First path: one net row per balance line plus counterpart rows. Nothing reaches the
            ' database until after the loop, so an error return inside the loop leaves no rows
            ' written.
            If parDadosEngrenagem.get_FieldByName("ImplantarPeloSaldoContabil").AsBoolean Then

                ' The default fonte must be set before any line is read, because lines that move
                ' from CC 102 to CC 104 are all rebound to it.
                If glfID_FonteDestinacao_Padrao = 0 Then
                    parMensagem = "O elemento comum Fonte Destinação Padrão não foi encontrado."
                    Return False
                End If

                'Para o MSC
                If parTipoImplantacaoSaldos = enumContaCorrente.MSC Then
                    ' Orientation rule, repeated wherever these four values are filled. If the
                    ' next-exercise posting account equals the screen's debit account, the signed
                    ' level comes from the debit side, while the counterpart CC, the counterpart
                    ' level and the superavit flag come from the credit side; otherwise the sides
                    ' swap. Example: posting account 15 and cdContaDebito 15 give
                    ' cdNivelContabilDebito as the signed level and cdCCMSCCredito as the
                    ' counterpart CC.
                    wscdContaContabilSinal = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, parDadosTela.get_FieldByName("cdNivelContabilDebito").AsString, parDadosTela.get_FieldByName("cdNivelContabilCredito").AsString)
                    ' CShort raises an overflow error when the chosen CC code is outside the Short
                    ' range.
                    wsucContaContabil = CShort(If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, _
                                                    parDadosTela.get_FieldByName("cdCCMSCCredito").AsInteger, _
                                                    parDadosTela.get_FieldByName("cdCCMSCDebito").AsInteger))
                    wscdContaContabil = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, parDadosTela.get_FieldByName("cdNivelContabilCredito").AsString, parDadosTela.get_FieldByName("cdNivelContabilDebito").AsString)
                    wsSuperavitFinanceiro.Value = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, _
                                                        parDadosTela.get_FieldByName("idSuperavitFinanceiroCredito").AsString, _
                                                        parDadosTela.get_FieldByName("idSuperavitFinanceiroDebito").AsString)


                ElseIf glbExercicio >= 2015 Then

                    ' Outside MSC, the counterpart values are filled only for MG and PE, from the
                    ' exercise tested above onward, and they use the plain cdCC fields. Other UFs
                    ' keep them empty and zero.
                    If glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "PE" Then
                        wscdContaContabilSinal = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, parDadosTela.get_FieldByName("cdNivelContabilDebito").AsString, parDadosTela.get_FieldByName("cdNivelContabilCredito").AsString)
                        wsucContaContabil = CShort(If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, _
                                                        parDadosTela.get_FieldByName("cdCCCredito").AsInteger, _
                                                        parDadosTela.get_FieldByName("cdCCDebito").AsInteger))
                        wscdContaContabil = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, parDadosTela.get_FieldByName("cdNivelContabilCredito").AsString, parDadosTela.get_FieldByName("cdNivelContabilDebito").AsString)
                        wsSuperavitFinanceiro.Value = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, _
                                                         parDadosTela.get_FieldByName("idSuperavitFinanceiroCredito").AsString, _
                                                         parDadosTela.get_FieldByName("idSuperavitFinanceiroDebito").AsString)
                    End If

                End If

                ' Both buffers use the MovimentoCC_TCE table keyed by nrSequenciaCC_TCE. DeleteAll
                ' empties each buffer so that Executar writes only the rows added in the loop
                ' below.
                wsBancoorigem.InicializarDB("MovimentoCC_TCE", Nothing, parDatabaseNovoODBC, enuPlataforma.SQLServer, TipoParametro.ClausulaADO)
                wsBancoorigem.CamposChave = "nrSequenciaCC_TCE"
                wsBancoorigem.TamanhoBlocoSQL = 999999

                wsBancoorigem.Data.DeleteAll()

                wsBancoDestino.InicializarDB("MovimentoCC_TCE", Nothing, parDatabaseNovoODBC, enuPlataforma.SQLServer, TipoParametro.ClausulaADO)
                wsBancoDestino.CamposChave = "nrSequenciaCC_TCE"

                wsBancoDestino.TamanhoBlocoSQL = 999999

                wsBancoDestino.Data.DeleteAll()

                ' Numbering is kept for the next exercise, the year the balances are implanted
                ' into. The number is taken once here and saved back by
                ' fugAtualizaProximaNumeracao after the loop.
                intNovoSequencialMovimento = fugObterProximaNumeracao(enumProximaNumeracao.prnMovimentoCC_TCE, glbExercicio + 1, -1)

                parContainerSaldos.MoveFirst()

                While Not parContainerSaldos.EOF

                    ' The net balance is debits minus credits. Example: vlDebitos 1500 and
                    ' vlCreditos 400 give 1100, which becomes a 'D' row of 1100. Debits 400 and
                    ' credits 1500 give -1100, which Math.Abs turns into a 'C' row of 1100.
                    wsdcTotalMovimento = parContainerSaldos.get_FieldByName("vlDebitos").AsCurrency -
                                         parContainerSaldos.get_FieldByName("vlCreditos").AsCurrency

                    ' For due-date accounts the due-date balance decides debit or credit, even
                    ' when the net movement has the opposite sign. Both amounts are still stored
                    ' as absolute values.
                    If parContaVencimento Then
                        pardcTotalMovimentoVencimento = parContainerSaldos.get_FieldByName("vlDebitosVencimentos").AsCurrency -
                                                       parContainerSaldos.get_FieldByName("vlCreditosVencimentos").AsCurrency
                        wsSaldoPositivo = pardcTotalMovimentoVencimento > 0
                    Else
                        wsSaldoPositivo = wsdcTotalMovimento > 0
                    End If

                    ' A line whose net and due-date balances are both zero is skipped. The counter
                    ' still advances at the end of the loop, so a skipped line leaves a gap in
                    ' nrSequenciaCC_TCE.
                    If wsdcTotalMovimento <> 0 OrElse pardcTotalMovimentoVencimento <> 0 Then

                        wsBancoorigem.Data.Insert()
                        ' Copies the balance line's matching columns into the new row. The
                        ' assignments that follow overwrite whatever must change for the next
                        ' exercise.
                        wsBancoorigem.Data.LoadRecordFromContainer(parContainerSaldos)

                        'Ajusta o novo sequencial de movimento
                        wsBancoorigem.Data.get_FieldByName("nrSequenciaCC_TCE").AsInteger = intNovoSequencialMovimento
                        ' Fonte destinação translation. When the screen says the line moves from
                        ' CC 102 to CC 104, the row is rebound to the financeiro-por-fonte CC with
                        ' the default fonte. Any other line with a fonte id gets the id of the
                        ' same fonte in the next exercise.
                        If parContainerSaldos.FieldExists("ID_FONTEDESTINACAO") Then
                            If parDadosTela.get_FieldByName("CdContaCorrenteMSCAnt").AsInteger = 102 _
                                AndAlso parDadosTela.get_FieldByName("CdContaCorrenteMSC").AsInteger = 104 Then

                                wsBancoorigem.Data.get_FieldByName("cdContaCorrenteTCE").Value = enumCC_MSC.enumCC_MSC_Financeiro_Por_Fonte
                                wsBancoorigem.Data.get_FieldByName("ID_FONTEDESTINACAO").Value = glfID_FonteDestinacao_Padrao

                            ElseIf parContainerSaldos.get_FieldByName("ID_FONTEDESTINACAO").AsInteger > 0 Then

                                ' The id must exist in the current-exercise dictionary. Its code,
                                ' together with the institution type, the row's CC and the signed
                                ' level, is converted to a next-exercise code, which must exist in
                                ' the next-exercise dictionary. If either lookup fails, the run
                                ' stops with a message and none of the buffered rows are written.
                                If glfDicionarioFonteDestinacao.ContainsKey(wsBancoorigem.Data.get_FieldByName("ID_FONTEDESTINACAO").AsInteger) Then

                                    ' Declared outside the loop because the complemento-fonte
                                    ' calculation further down reads it. At that point it holds
                                    ' the fonte most recently translated here.
                                    wsFonteDestinacao =
                                        glfDicionarioFonteDestinacao(wsBancoorigem.Data.get_FieldByName("ID_FONTEDESTINACAO").AsInteger)

                                    Dim idFonteDestinacaoExercicioAtual As String =
                                        glfFonteDestinacaoServicoNovoExercicio.ConverterDestinacaoExercicioAnterior(
                                        wsFonteDestinacao.CodigoFonte,
                                        parDadosTela.get_FieldByName("idTipoInstituicao").AsInteger,
                                        wsBancoorigem.Data("cdContaCorrenteTCE").AsInteger, wscdContaContabilSinal)

                                    If glfDicionarioFonteDestinacaoNovoExercicio.ContainsKey(
                                        idFonteDestinacaoExercicioAtual) Then

                                        wsBancoorigem.Data.get_FieldByName("ID_FONTEDESTINACAO").AsInteger =
                                            glfDicionarioFonteDestinacaoNovoExercicio(
                                            idFonteDestinacaoExercicioAtual).idFonte
                                    Else
                                        parMensagem = String.Format("O Elemento Comum Fonte Destinação atual '{0}' não foi encontrado na próxima vigência '{1}'.", wsFonteDestinacao.CodigoFonte, idFonteDestinacaoExercicioAtual)
                                        Return False
                                    End If
                                Else
                                    parMensagem = String.Format("O Elemento Comum Fonte Destinação '{0}' é inválido.", wsBancoorigem.Data.get_FieldByName("ID_FONTEDESTINACAO").AsString)
                                    Return False
                                End If
                            End If
                        End If

                        ' Natureza da despesa is mapped by its code from the current SICONFI
                        ' dictionary to the next exercise's dictionary. An id that is missing from
                        ' the current dictionary keeps its loaded value; a code that is missing
                        ' from the next exercise stops the run. Natureza da receita gets the same
                        ' treatment, but only when the balance line has no despesa column.
                        If parContainerSaldos.FieldExists("ID_NATUREZA_DESPESA") Then

                            If wsBancoorigem.Data.get_FieldByName("ID_NATUREZA_DESPESA").AsInteger > 0 Then

                                If glfDicionarioNatDespesaSiconfi.ContainsKey(wsBancoorigem.Data.get_FieldByName("ID_NATUREZA_DESPESA").AsInteger) Then

                                    Dim wsNaturezaDestinacao As NaturezaDespesaSiconfi =
                                        glfDicionarioNatDespesaSiconfi(wsBancoorigem.Data.get_FieldByName("ID_NATUREZA_DESPESA").AsInteger)

                                    If glfDicionarioNatDespesaSiconfiNovoExercicioPorCodigo.ContainsKey(wsNaturezaDestinacao.Natureza.CodigoNatureza) Then

                                        wsBancoorigem.Data.get_FieldByName("ID_NATUREZA_DESPESA").AsInteger =
                                            glfDicionarioNatDespesaSiconfiNovoExercicioPorCodigo(wsNaturezaDestinacao.Natureza.CodigoNatureza).Natureza.idNatureza
                                    Else
                                        parMensagem = String.Format("O Elemento Comum Natureza da Despesa '{0}' não foi encontrado na próxima vigência.", _
                                                                    wsNaturezaDestinacao.Natureza.CodigoNatureza)
                                        Return False
                                    End If
                                End If

                            End If

                        ElseIf parContainerSaldos.FieldExists("ID_NATUREZA_RECEITA") Then

                            If wsBancoorigem.Data.get_FieldByName("ID_NATUREZA_RECEITA").AsInteger > 0 Then

                                If glfDicionarioNatReceitaSiconfi.ContainsKey(wsBancoorigem.Data.get_FieldByName("ID_NATUREZA_RECEITA").AsInteger) Then

                                    Dim wsNaturezaReceita As NaturezaReceitaSiconfi =
                                        glfDicionarioNatReceitaSiconfi(wsBancoorigem.Data.get_FieldByName("ID_NATUREZA_RECEITA").AsInteger)

                                    If glfDicionarioNatReceitaSiconfiNovoExercicioPorCodigo.ContainsKey(wsNaturezaReceita.Natureza.CodigoNatureza) Then

                                        wsBancoorigem.Data.get_FieldByName("ID_NATUREZA_RECEITA").AsInteger =
                                            glfDicionarioNatReceitaSiconfiNovoExercicioPorCodigo(wsNaturezaReceita.Natureza.CodigoNatureza).Natureza.idNatureza
                                    Else
                                        parMensagem = String.Format("O Elemento Comum Natureza da Receita '{0}' não foi encontrado na próxima vigência.", _
                                                                    wsNaturezaReceita.Natureza.CodigoNatureza)
                                        Return False
                                    End If
                                End If

                            End If

                        End If

                        ' Fields common to every implanted row: the movement date from the engine
                        ' data, absolute amounts, a reset status, the current user and timestamp,
                        ' the caller's alteration date, the 'N' flag and the engine data's
                        ' superavit flag.
                        wsBancoorigem.Data.get_FieldByName("dtMovimento").Value = parDadosEngrenagem.get_FieldByName("dtMovimento").AsDate
                        wsBancoorigem.Data.get_FieldByName("vlMovimento").Value = Math.Abs(wsdcTotalMovimento)
                        wsBancoorigem.Data.get_FieldByName("vlVencimento").Value = Math.Abs(pardcTotalMovimentoVencimento)
                        wsBancoorigem.Data.get_FieldByName("idStatus").Value = 0
                        wsBancoorigem.Data.get_FieldByName("dsStatus").Value = ""
                        wsBancoorigem.Data.get_FieldByName("cdUsuario").Value = modSULIB.glbCdUsuario
                        wsBancoorigem.Data.get_FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                        wsBancoorigem.Data.get_FieldByName("dtAlteracao").Value = pardtAlteracaoCC_TCE
                        wsBancoorigem.Data.get_FieldByName("idBcteFinanceiro").Value = "N"
                        wsBancoorigem.Data.get_FieldByName("idSuperavitFinanceiro").AsString = parDadosEngrenagem.get_FieldByName("idSuperavitFinanceiro").AsString

                        ' The loaded código de aplicação is used as the key into
                        ' glfNovosIdsCodigoAplicacao, and the value found there replaces it.
                        If parContainerSaldos.FieldExists("cdAplicacao") Then
                            Dim wscdAplicacao = glfNovosIdsCodigoAplicacao(wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger)
                            wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger = wscdAplicacao
                        End If

                        ' When the engine data asks for FRC codes in the new exercise, a row that
                        ' has a fonte de recurso but no código de aplicação gets the 'sem
                        ' detalhamento' id.
                        If parDadosEngrenagem.get_FieldByName("idUtilizaCodigoAplicacaoFRCNovoExercicio").AsBoolean AndAlso
                            wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger = 0 AndAlso
                            wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger <> 0 Then

                            wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger = glfidCodigoAplicaoSemDetalhamento
                        End If

                        ' An integer account code is stored in a string field; Option Strict Off
                        ' performs the conversion.
                        wsBancoorigem.Data.get_FieldByName("cdContaContabil").AsString = parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger

                        'Atualiza o campo com o número da partida a partir da tela
                        If parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosEngrenagem.get_FieldByName("cdContaContabil").AsInteger Then
                            ' The row gets the debit-entry sequence when the posting account
                            ' equals the engine data's cdContaContabil, and the credit-entry
                            ' sequence otherwise.
                            wsBancoorigem.Data.get_FieldByName("nrSequencia").AsInteger = parDadosEngrenagem.get_FieldByName("nrSequenciaDebito").AsInteger
                        Else
                            wsBancoorigem.Data.get_FieldByName("nrSequencia").AsInteger = parDadosEngrenagem.get_FieldByName("nrSequenciaCredito").AsInteger
                        End If

                        ' The sign computed above picks the side. A positive balance gives 'D'
                        ' with type 460; zero or negative gives 'C' with type 461.
                        If wsSaldoPositivo Then
                            wsBancoorigem.Data.get_FieldByName("idTipoValor").AsString = "D" : wsBancoorigem.Data.get_FieldByName("cdTipoMovimento").AsInteger = 460
                        Else
                            wsBancoorigem.Data.get_FieldByName("idTipoValor").AsString = "C" : wsBancoorigem.Data.get_FieldByName("cdTipoMovimento").AsInteger = 461
                        End If

                        ' The UG always comes from the engine data, replacing the value copied
                        ' from the balance line.
                        wsBancoorigem.Data.get_FieldByName("cdUnidadeGestora").AsInteger = parDadosEngrenagem.get_FieldByName("cdUnidadeGestora").AsInteger

                        ' In the exercise tested here, ID_COMPLEMENTO_FONTE is recomputed from the
                        ' UG and the balance line's natureza, aplicação and fonte values.
                        If glbExercicio = 2019 AndAlso parContainerSaldos.FieldExists("ID_COMPLEMENTO_FONTE") Then
                            wsBancoorigem.Data.get_FieldByName("ID_COMPLEMENTO_FONTE").AsString = funCalculaComplementoFonte(glfCC_MSC,
                                                                                      FunObterValorContainer(parDadosEngrenagem, "cdUnidadeGestora"),
                                                                                      0,
                                                                                      FunObterValorContainer(parContainerSaldos, "idNaturezaDespesa"),
                                                                                      FunObterValorContainer(parContainerSaldos, "cdAplicacao"), Nothing, False,
                                                                                      FunObterValorContainer(parContainerSaldos, "ID_NATUREZA_DESPESA"),
                                                                                      FunObterValorContainer(parContainerSaldos, "ID_FONTEDESTINACAO"))
                        End If

                        'FONTE de DESTINAÇÂO no MSC
                        If glbExercicio = 2021 AndAlso parContainerSaldos.FieldExists("ID_FONTEDESTINACAO") AndAlso parContainerSaldos.FieldExists("ID_COMPLEMENTO_FONTE") Then
                            ' Applies only to CC codes above 100 whose line has a fonte.
                            ' CD_DESPESA_MDE_ASPS is passed when the balance has that column, and
                            ' 0 otherwise. The fonte passed is the one held in wsFonteDestinacao.
                            If parContainerSaldos.get_FieldByName("ID_FONTEDESTINACAO").AsInteger > 0 AndAlso wsBancoorigem.Data.get_FieldByName("cdContaCorrenteTCE").AsInteger > 100 Then
                                wsBancoorigem.Data.get_FieldByName("ID_COMPLEMENTO_FONTE").AsString =
                                    FunCalculaComplementoFonteMSC2022(wsFonteDestinacao, If(Not parContainerSaldos.FieldExists("CD_DESPESA_MDE_ASPS"), 0, parContainerSaldos.get_FieldByName("CD_DESPESA_MDE_ASPS").AsShort))

                            End If
                        End If

                        ' For SP in that exercise, CC 2 fontes below 10 are shifted by 90: fonte 3
                        ' becomes 93, while fonte 10 and above are kept as they are.
                        If glbExercicio = 2017 AndAlso glbUFPrefeitura = "SP" Then

                            If wsBancoorigem.Data.get_FieldByName("cdContaCorrenteTCE").AsInteger = 2 Then
                                If wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger < 10 Then
                                    With wsBancoorigem.Data.get_FieldByName("cdFonteRecurso")
                                        .AsInteger += 90
                                    End With
                                End If
                            End If
                        End If

                        ' For MG in that exercise, a CC 7 row gets its fonte shifted by 100 when
                        ' the signed level starts with 8.2.1.1.1.01 and the fonte lies from 1 to
                        ' 199. Fonte 150 becomes 250; fonte 200 and fonte 0 are kept as they are.
                        If glbExercicio = 2021 AndAlso
                            glbUFPrefeitura = "MG" AndAlso
                            wsBancoorigem.Data.get_FieldByName("cdContaCorrenteTCE").AsInteger = 7 AndAlso
                            Left(wscdContaContabilSinal, 12) = "8.2.1.1.1.01" AndAlso
                            wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger > 0 AndAlso
                            wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger < 200 Then

                            With wsBancoorigem.Data.get_FieldByName("cdFonteRecurso")
                                .AsInteger += 100
                            End With

                        End If

                        'Adiciona o poder / Orgão
                        If wsBancoorigem("cdContaCorrenteTCE").AsInteger = 101 AndAlso wsBancoorigem("PODER_ORGAO").AsInteger = 0 Then
                            ' A CC 101 row without PODER_ORGAO gets the value cached for the row's
                            ' UG.
                            wsBancoorigem.Data("PODER_ORGAO").AsInteger = CacheCadastrosMSC.ObterPoderOrgao(wsBancoorigem("cdUnidadeGestora").AsInteger)
                        End If

                        ' For SP, a CC 9 row with an earlier emission year and no supplier is
                        ' completed from the matching empenho in that year's database.
                        If glbExercicio = 2019 AndAlso glbUFPrefeitura = "SP" AndAlso wsBancoorigem.Data.get_FieldByName("cdContaCorrenteTCE").AsInteger = 9 AndAlso _
                            wsBancoorigem.Data.get_FieldByName("dtAnoEmissao").AsInteger > 0 AndAlso _
                            wsBancoorigem.Data.get_FieldByName("dtAnoEmissao").AsInteger < glbExercicio AndAlso _
                            wsBancoorigem.Data.get_FieldByName("cdFornecedor").AsInteger = 0 Then

                            ' Builds the database name prefix for the emission year, so the query
                            ' below reads that year's EMPENHO table.
                            wsPrefixoDB =
                                GARMETIX.Financeira.Utils.FuncoesGerais.fugObterStringNomeBancoOutroExercicio(
                                glbPrefixoSql, _
                              wsBancoorigem.Data.get_FieldByName("dtAnoEmissao").AsInteger, "CPE")

                            ' Joins the empenho with its initial convênio to get the convênio
                            ' type, using 0 when there is none. The UG filter uses the
                            ' previous-exercise UG list, and nrEmpenho goes through
                            ' funSQLAjustaString_SQLSemConversao before it is concatenated.
                            If supConsultaSQL(
                                String.Concat( _
                                    " SELECT   E.cdFornecedor",
                                    "       , E.cdTipoLicitacao",
                                    "       , E.cdTipoEmpenho",
                                    "       , E.dtEmissaoEmpenho",
                                    "       , E.nrLicitacao",
                                    "       , E.cdCatEmpenho AS cdCategoriaEmpenho",
                                    "       , E.dtAnoLicitacao",
                                    "       , COALESCE(CI.cdTipoConvenio, 0) AS cdTipoConvenio",
                                    "  FROM ", wsPrefixoDB, "EMPENHO E",
                                    String.Format(" LEFT JOIN {0}PPA.dbo.PPAConvenioInicial CI", glbPrefixoPPA),
                                    "       ON YEAR(E.dtConvenio) = CI.dtAnoConvenioInicial AND E.cdConvenio = CI.nrConvenioInicial",
                                    " WHERE E.cdUnidadeGestora IN ", modFuncoesGerais.fugRetornaUGExercicioAnterior( _
                                        wsBancoorigem.Data.get_FieldByName("cdUnidadeGestora").AsInteger, ""),
                                   "   AND E.dtAnoEmissao = ", wsBancoorigem.Data.get_FieldByName("dtAnoEmissao").AsInteger,
                                   "   AND E.nrEmpenho = ", funSQLAjustaString_SQLSemConversao(wsBancoorigem.Data.get_FieldByName("nrEmpenho").AsString)),
                                640, glbDatabaseMvtoODBC,
                                wsRSTAux1) Then

                                ' Only the first returned row is copied. If the query returns no
                                ' row, the fields keep their loaded values.
                                If Not wsRSTAux1.EOF Then
                                    wsBancoorigem.Data.get_FieldByName("cdFornecedor").AsInteger = wsRSTAux1("cdFornecedor").Value 'não relacionar com fornecedor do exercício anterior
                                    wsBancoorigem.Data.get_FieldByName("cdTipoLicitacao").AsInteger = wsRSTAux1("cdTipoLicitacao").Value
                                    wsBancoorigem.Data.get_FieldByName("cdTipoEmpenho").AsInteger = wsRSTAux1("cdTipoEmpenho").Value
                                    wsBancoorigem.Data.get_FieldByName("dtEmissaoEmpenho").AsDate = wsRSTAux1("dtEmissaoEmpenho").Value
                                    wsBancoorigem.Data.get_FieldByName("nrLicitacao").AsString = wsRSTAux1("nrLicitacao").Value
                                    wsBancoorigem.Data.get_FieldByName("cdCategoriaEmpenho").AsInteger = wsRSTAux1("cdCategoriaEmpenho").Value
                                    wsBancoorigem.Data.get_FieldByName("dtAnoLicitacao").AsInteger = wsRSTAux1("dtAnoLicitacao").Value
                                    wsBancoorigem.Data.get_FieldByName("cdTipoConvenio").AsInteger = wsRSTAux1("cdTipoConvenio").Value
                                End If

                                ' Closed whether or not a row was found.
                                wsRSTAux1.Close()
                            End If
                        End If

                        ' Count of counterpart rows before the builder call. Comparing it with the
                        ' count afterwards shows whether a counterpart row was added.
                        Dim wsCountBD = wsBancoDestino.Data.Count

                        'DE PARA DE NATUREZAS DE RECEITA
                        If parContainerSaldos.FieldExists("idNaturezaReceitaOriginal") Then
                            ' Natureza de receita original goes through the year de-para only when
                            ' it is set and the service says the UF uses de-para.
                            If wsBancoorigem.Data.get_FieldByName("idNaturezaReceitaOriginal").AsInteger > 0 AndAlso wsDeParaNaturezas.VerificaUsoDePara(glbUFPrefeitura) Then
                                wsBancoorigem.Data.get_FieldByName("idNaturezaReceitaOriginal").AsInteger =
                                    CacheCadastros.ObterDeParaAno(wsBancoorigem.Data.get_FieldByName("idNaturezaReceitaOriginal").AsInteger, glbDatabaseMvtoODBC)
                            End If
                        End If

                        ' Builds the counterpart rows into wsBancoDestino. It receives the debit
                        ' account, both engine sequences, the counterpart CC and levels set at the
                        ' top, the current counter, the net and due-date amounts, the sign, and
                        ' both buffers.
                        Me.preecheDadosImplantacaoContraPartida(parDadosTela.get_FieldByName("cdContaDebito").AsInteger, _
                                            parDadosEngrenagem.get_FieldByName("nrSequenciaDebito").AsInteger, _
                                            parDadosEngrenagem.get_FieldByName("nrSequenciaCredito").AsInteger, _
                                            wsucContaContabil, _
                                            wscdContaContabilSinal, _
                                            wscdContaContabil, _
                                            intNovoSequencialMovimento, _
                                            parDadosEngrenagem.get_FieldByName("dtMovimento").AsDate, _
                                            wsdcTotalMovimento, _
                                            pardcTotalMovimentoVencimento, _
                                        pardtAlteracaoCC_TCE, wsSuperavitFinanceiro.Value, wsSaldoPositivo, wsBancoorigem.Data, wsBancoDestino.Data, parDadosEngrenagem)

                        ' If a counterpart row was added, the counter takes one extra step.
                        ' Example: counter 500 with a counterpart added becomes 501 here and 502
                        ' after the loop step.
                        If wsBancoDestino.Data.Count > wsCountBD Then
                            intNovoSequencialMovimento += 1
                        End If

                    End If

                    parContainerSaldos.MoveNext()

                    ' Runs for every line, whether it was skipped or not.
                    intNovoSequencialMovimento += 1

                End While

                ' Saves only when the origin buffer is not at EOF. The local counter is stored as
                ' the next number, then the origin rows are written before the counterpart rows.
                If Not wsBancoorigem.Data.EOF Then

                    ' A failure here or in either write returns False without setting parMensagem.
                    If Not fugAtualizaProximaNumeracao(enumProximaNumeracao.prnMovimentoCC_TCE, intNovoSequencialMovimento, glbExercicio + 1, -1) Then
                        Return False
                    End If

                    If wsBancoorigem.Executar(False) = False Then Return False

                    If wsBancoDestino.Executar(False) = False Then Return False

                End If

                ' Reached only after both buffers were written, or when nothing was buffered.
                booOK = True

            Else

                '------------------------
                'Processa o total de débitos / créditos
                '------------------------

                If parContaVencimento Then
                    ' Second path: the totals are column sums over all balance lines, taken from
                    ' the due-date columns when parContaVencimento is set.
                    wsdcTotalMovimento = parContainerSaldos.get_FieldByName("vlSaldoVencimentos").Sum
                    wsdcTotalDebito = parContainerSaldos.get_FieldByName("vlDebitosVencimentos").Sum
                    wsdcTotalCredito = parContainerSaldos.get_FieldByName("vlCreditosVencimentos").Sum
                Else
                    wsdcTotalMovimento = parContainerSaldos.get_FieldByName("vlSaldo").Sum
                    wsdcTotalDebito = parContainerSaldos.get_FieldByName("vlDebitos").Sum
                    wsdcTotalCredito = parContainerSaldos.get_FieldByName("vlCreditos").Sum
                End If

                ' For ES in that exercise, CC 36 with equal total debits and credits returns True
                ' without posting anything.
                If wsIdTabelaSaldos AndAlso parDadosTela.get_FieldByName("cdContaCorrenteTCE").AsInteger = 36 AndAlso wsdcTotalDebito.Equals(wsdcTotalCredito) Then
                    Return True
                End If

                'Para cada registro selecionado no recordset, gera um lançamento de débito conforme o seguinte procedimento:
                'Se o saldo apresentado na consulta estiver positivo: Grava este valor no Débito
                'Se o saldo apresentado na consulta estiver negativo: Grava o valor deste saldo em crédito.
                'As importe é gravada como o valor positivo apresentado na consulta.

                If wsdcTotalDebito <> 0 Then

                    ' Debit side: the engine posts the total debit on the posting account against
                    ' the other screen account. cdContaContabil2 gets the credit account when the
                    ' posting account is the debit account, and the debit account otherwise.
                    parDadosEngrenagem.get_FieldByName("vlMovimento").Value = wsdcTotalDebito

                    parDadosEngrenagem.get_FieldByName("cdContaContabil").Value = parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger

                    'Atualiza o campo com o número da partida a partir da tela
                    parDadosEngrenagem.get_FieldByName("cdContaContabil2").Value = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, parDadosTela.get_FieldByName("cdContaCredito").AsInteger, parDadosTela.get_FieldByName("cdContaDebito").AsInteger)

                    ' The counterpart values are refreshed for MG and PE with the same orientation
                    ' rule as the first path, because the counterpart loop below reads them.
                    If glbExercicio >= 2015 Then

                        If glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "PE" Then

                            wscdContaContabilSinal = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, parDadosTela.get_FieldByName("cdNivelContabilDebito").AsString, parDadosTela.get_FieldByName("cdNivelContabilCredito").AsString)
                            wsucContaContabil = CShort(If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, _
                                                            parDadosTela.get_FieldByName("cdCCCredito").AsInteger, _
                                                            parDadosTela.get_FieldByName("cdCCDebito").AsInteger))
                            wscdContaContabil = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, parDadosTela.get_FieldByName("cdNivelContabilCredito").AsString, parDadosTela.get_FieldByName("cdNivelContabilDebito").AsString)
                            wsSuperavitFinanceiro.Value = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, _
                                                                parDadosTela.get_FieldByName("idSuperavitFinanceiroCredito").AsString, _
                                                                parDadosTela.get_FieldByName("idSuperavitFinanceiroDebito").AsString)

                        End If

                    End If

                    ' Runs the rule engine on the engine data. glbPermissaoUG is restored from the
                    ' value saved at entry on both the failure and success paths.
                    If parClasseMotorRegras.ExecutaDireto("LancamentoContabil", parDadosEngrenagem, parRetorno) = False Then

                        glbPermissaoUG = wsPermissaoUG
                        Return False

                    End If

                    glbPermissaoUG = wsPermissaoUG

                    ' The engine's Sequencia values are joined and split again: the first becomes
                    ' the debit sequence and the second the credit sequence. Fewer than two values
                    ' make the (1) index raise an error. Example: values 71 and 72 give debit 71
                    ' and credit 72.
                    Dim ParComposicaoSequencia As String = parRetorno.FieldByName("Sequencia").Join(",")

                    wsSequenciaDebito = Split(ParComposicaoSequencia, ",")(0)
                    wsSequenciaCredito = Split(ParComposicaoSequencia, ",")(1)

                    ' Each qualifying balance line below is written immediately with Executar
                    ' instead of being buffered.
                    wsBancoorigem.InicializarDB("MovimentoCC_TCE", Nothing, parDatabaseNovoODBC, enuPlataforma.SQLServer, TipoParametro.ClausulaADO)
                    wsBancoorigem.CamposChave = "nrSequenciaCC_TCE"

                    parContainerSaldos.MoveFirst()

                    While Not parContainerSaldos.EOF

                        'Preenche as variaveis com os valores a debitar / Creditar
                        wsdcTotalMovimento = CDec(Math.Abs(parContainerSaldos.get_Fields("vlDebitos").Value))
                        ' Absolute debit and due-date debit of each line. A line where both are
                        ' zero is skipped here, so a line with only credits is written only in the
                        ' credit loop.
                        pardcTotalMovimentoVencimento = CDec(Math.Abs(parContainerSaldos.get_Fields("vlDebitosVencimentos").Value))

                        If wsdcTotalMovimento > 0 OrElse pardcTotalMovimentoVencimento > 0 Then

                            'Efetua o debito
                            wsBancoorigem.Data.LoadRecordFromContainer(parContainerSaldos)
                            ' Unlike the first path, each row takes its number directly from the
                            ' numbering service for the next exercise.
                            wsBancoorigem.Data.get_FieldByName("nrSequenciaCC_TCE").AsInteger = fugObterProximaNumeracao(enumProximaNumeracao.prnMovimentoCC_TCE, glbExercicio + 1, -1)
                            wsBancoorigem.Data.get_FieldByName("dtMovimento").Value = parDadosEngrenagem.get_FieldByName("dtMovimento").AsDate
                            wsBancoorigem.Data.get_FieldByName("vlMovimento").Value = wsdcTotalMovimento
                            wsBancoorigem.Data.get_FieldByName("vlVencimento").Value = pardcTotalMovimentoVencimento
                            wsBancoorigem.Data.get_FieldByName("idStatus").Value = 0
                            wsBancoorigem.Data.get_FieldByName("dsStatus").Value = ""
                            wsBancoorigem.Data.get_FieldByName("cdUsuario").Value = modSULIB.glbCdUsuario
                            wsBancoorigem.Data.get_FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                            wsBancoorigem.Data.get_FieldByName("dtAlteracao").Value = pardtAlteracaoCC_TCE
                            wsBancoorigem.Data.get_FieldByName("idBcteFinanceiro").Value = "N"
                            wsBancoorigem.Data.get_FieldByName("idSuperavitFinanceiro").AsString = parDadosEngrenagem.get_FieldByName("idSuperavitFinanceiro").AsString

                            ' ES path for that exercise: CC 36 rows get DIVIDA_CONSOLIDADA 'N',
                            ' and the código de aplicação and fonte de recurso are translated
                            ' through the ES relation lookups.
                            If wsIdTabelaSaldos Then
                                If parDadosTela.get_FieldByName("cdContaCorrenteTCE").AsInteger = 36 AndAlso wsBancoorigem.Data.FieldExists("DIVIDA_CONSOLIDADA") Then
                                    wsBancoorigem.Data.get_FieldByName("DIVIDA_CONSOLIDADA").Value = "N"
                                End If

                                If wsBancoorigem.Data.FieldExists("cdAplicacao") Then
                                    ' A CC 36 row without a código de aplicação ends the whole
                                    ' function with True. Rows already written by Executar stay in
                                    ' place, and the remaining lines and the credit side are not
                                    ' processed.
                                    If parDadosTela.get_FieldByName("cdContaCorrenteTCE").AsInteger = 36 AndAlso wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger = 0 Then
                                        Return True
                                    End If
                                    ' Converts the code to its id in the current exercise, then
                                    ' the ES relation maps that id to its counterpart.
                                    If wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger > 0 Then
                                        wsBancoorigem.Data.get_FieldByName("cdAplicacao").Value = _
                                            CacheCadastros.ObterIDCodigoAplicacaoAPartirCodigoAplicacao(wsBancoorigem.Data.get_FieldByName("cdAplicacao").Value, glbExercicio)
                                        wsBancoorigem.Data.get_FieldByName("cdAplicacao").Value = ObterRelacionamentoES_CodigoAplicacaoPara(wsBancoorigem.Data.get_FieldByName("cdAplicacao").Value)
                                    End If

                                    If wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger > 0 Then

                                        wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger = ObterRelacionamentoES_FonteRecursoPara(wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger)

                                    End If
                                End If

                            Else

                                ' Outside the ES case, the código de aplicação is converted to its
                                ' id in the next exercise.
                                If parContainerSaldos.FieldExists("cdAplicacao") Then
                                    wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger =
                                        CacheCadastros.ObterIDCodigoAplicacaoAPartirCodigoAplicacao(wsBancoorigem.Data.get_FieldByName("cdAplicacao").Value, glbExercicio + 1)
                                End If

                            End If

                            ' Debit row: 'D', type 460, the engine's debit sequence and the engine
                            ' data's cdContaContabil, which is the posting account on this side.
                            wsBancoorigem.Data.get_FieldByName("idTipoValor").AsString = "D"
                            wsBancoorigem.Data.get_FieldByName("cdTipoMovimento").AsInteger = 460
                            wsBancoorigem.Data.get_FieldByName("nrSequencia").AsInteger = CInt(wsSequenciaDebito)
                            wsBancoorigem.Data.get_FieldByName("cdContaContabil").AsString = parDadosEngrenagem.get_FieldByName("cdContaContabil").AsInteger
                            wsBancoorigem.Data.get_FieldByName("cdUnidadeGestora").AsInteger = parDadosEngrenagem.get_FieldByName("cdUnidadeGestora").AsInteger

                            ' In that exercise, both natureza de receita ids are converted to
                            ' their next-exercise ids.
                            If glbExercicio = 2017 Then
                                wsBancoorigem.Data("idNaturezaReceita").Value =
                                    FugObterIdNaturezaReceitaTCE(wsBancoorigem.Data("idNaturezaReceita").AsInteger, glbExercicio + 1)

                                wsBancoorigem.Data("idNaturezaReceitaOriginal").Value =
                                  FugObterIdNaturezaReceitaTCE(wsBancoorigem.Data("idNaturezaReceitaOriginal").AsInteger, glbExercicio + 1)
                            End If

                            ' For SP CC 2, the código de aplicação and the fonte de recurso are
                            ' taken from elements 21 and 20 of the account for the UG. The
                            ' aplicação is converted from id to code and back to the id valid in
                            ' the movement date's year.
                            If glbExercicio = 2017 AndAlso glbUFPrefeitura = "SP" AndAlso wsBancoorigem.Data.get_FieldByName("cdContaCorrenteTCE").AsInteger = 2 Then
                                wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger =
                                    funRetornaVlElementoContaContabil(wsBancoorigem.Data.get_FieldByName("cdUnidadeGestora").AsInteger,
                                                          wsBancoorigem.Data.get_FieldByName("cdContaContabil").AsInteger, 21, "cdAplicacao")

                                wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger = _
                                    fugRetornaidCdAplicacao(fugRetornaCdAplicacaoID(wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger), _
                                                            Year(parDadosEngrenagem.get_FieldByName("dtMovimento").AsDate))
                                wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger =
                                    funRetornaVlElementoContaContabil(wsBancoorigem.Data.get_FieldByName("cdUnidadeGestora").AsInteger,
                                                          wsBancoorigem.Data.get_FieldByName("cdContaContabil").AsInteger, 20, "cdFonteRecurso")
                            End If

                            If glbExercicio = 2017 AndAlso glbUFPrefeitura = "SP" Then

                                If wsBancoorigem.Data.get_FieldByName("cdContaCorrenteTCE").AsInteger = 2 Then
                                    If wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger < 10 Then
                                        With wsBancoorigem.Data.get_FieldByName("cdFonteRecurso")
                                            .AsInteger += 90
                                        End With
                                    End If
                                End If
                            End If

                            ' Each debit row is written immediately, and a failed write returns
                            ' False.
                            If wsBancoorigem.Executar() = False Then
                                Return False
                            End If

                            ' MG/PE: a credit row for the counterpart CC, with the same amounts,
                            ' is added when the counterpart CC is set, the counterpart level
                            ' starts with 2.3.7, and the signed level starts with 1 or 2.
                            If glbExercicio >= 2015 Then

                                If glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "PE" Then

                                    'Efetua o crédito na CC código 1 , 2, 7 quando esta conta for a 2.3.7
                                    If wsucContaContabil > 0 AndAlso Left(wscdContaContabil, 5) = "2.3.7" Then

                                        If Left(wscdContaContabilSinal, 1) = "1" OrElse Left(wscdContaContabilSinal, 1) = "2" Then

                                            ' A new buffer replaces the old one and is filled
                                            ' field by field, so the counterpart row gets only the
                                            ' fields set below. Later lines in the loop then load
                                            ' into this new buffer.
                                            wsBancoorigem = Nothing

                                            wsBancoorigem = New clsContainerDB

                                            wsBancoorigem.InicializarDB("MovimentoCC_TCE", Nothing, parDatabaseNovoODBC, enuPlataforma.SQLServer, TipoParametro.ClausulaADO)
                                            wsBancoorigem.CamposChave = "nrSequenciaCC_TCE"

                                            wsBancoorigem.Data.get_FieldByName("nrSequenciaCC_TCE").AsInteger = fugObterProximaNumeracao(enumProximaNumeracao.prnMovimentoCC_TCE, glbExercicio + 1, -1)
                                            wsBancoorigem.Data.get_FieldByName("cdContaCorrenteTCE").AsInteger = wsucContaContabil
                                            wsBancoorigem.Data.get_FieldByName("dtMovimento").Value = parDadosEngrenagem.get_FieldByName("dtMovimento").AsDate
                                            wsBancoorigem.Data.get_FieldByName("vlMovimento").Value = wsdcTotalMovimento
                                            wsBancoorigem.Data.get_FieldByName("vlVencimento").Value = pardcTotalMovimentoVencimento
                                            wsBancoorigem.Data.get_FieldByName("idStatus").Value = 0
                                            wsBancoorigem.Data.get_FieldByName("dsStatus").Value = ""
                                            wsBancoorigem.Data.get_FieldByName("cdUsuario").Value = modSULIB.glbCdUsuario
                                            wsBancoorigem.Data.get_FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                                            wsBancoorigem.Data.get_FieldByName("dtAlteracao").Value = pardtAlteracaoCC_TCE
                                            wsBancoorigem.Data.get_FieldByName("idBcteFinanceiro").Value = "N"
                                            ' The counterpart row takes the screen's counterpart
                                            ' superavit flag instead of the engine data's flag.
                                            wsBancoorigem.Data.get_FieldByName("idSuperavitFinanceiro").AsString = wsSuperavitFinanceiro.Value

                                            ' Counterpart credit: 'C', type 461, the credit
                                            ' sequence, and cdContaContabil2, which is the other
                                            ' screen account on this side.
                                            wsBancoorigem.Data.get_FieldByName("idTipoValor").AsString = "C"
                                            wsBancoorigem.Data.get_FieldByName("cdTipoMovimento").AsInteger = 461
                                            wsBancoorigem.Data.get_FieldByName("nrSequencia").AsInteger = CInt(wsSequenciaCredito)
                                            wsBancoorigem.Data.get_FieldByName("cdContaContabil").AsInteger = parDadosEngrenagem.get_FieldByName("cdContaContabil2").AsInteger
                                            wsBancoorigem.Data.get_FieldByName("cdUnidadeGestora").AsInteger = parDadosEngrenagem.get_FieldByName("cdUnidadeGestora").AsInteger

                                            If glbExercicio = 2017 Then

                                                wsBancoorigem.Data("idNaturezaReceita").Value =
                                                FugObterIdNaturezaReceitaTCE(wsBancoorigem.Data("idNaturezaReceita").AsInteger, glbExercicio + 1)

                                                wsBancoorigem.Data("idNaturezaReceitaOriginal").Value =
                                                    FugObterIdNaturezaReceitaTCE(wsBancoorigem.Data("idNaturezaReceitaOriginal").AsInteger, glbExercicio + 1)
                                            End If

                                            If wsBancoorigem.Executar() = False Then
                                                Return False
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        parContainerSaldos.MoveNext()

                    End While
                End If

                'Efetua o Crédito

                wsdcTotalMovimento = wsdcTotalCredito

                ' Credit side, run only when the total credit is nonzero. The accounts are swapped
                ' from the debit side: the other screen account becomes cdContaContabil and the
                ' posting account becomes cdContaContabil2.
                If wsdcTotalMovimento <> 0 Then

                    ' Como neste caso vamos gerar um valor a Crédito, o código de partida fica de saída

                    parDadosEngrenagem.get_FieldByName("vlMovimento").Value = wsdcTotalCredito
                    parDadosEngrenagem.get_FieldByName("cdContaContabil").Value = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, parDadosTela.get_FieldByName("cdContaCredito").AsInteger, parDadosTela.get_FieldByName("cdContaDebito").AsInteger)
                    parDadosEngrenagem.get_FieldByName("cdContaContabil2").Value = parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger

                    If glbExercicio >= 2015 Then

                        If glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "PE" Then

                            wscdContaContabilSinal = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, parDadosTela.get_FieldByName("cdNivelContabilDebito").AsString, parDadosTela.get_FieldByName("cdNivelContabilCredito").AsString)
                            wsucContaContabil = CShort(If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, _
                                                            parDadosTela.get_FieldByName("cdCCCredito").AsInteger, _
                                                            parDadosTela.get_FieldByName("cdCCDebito").AsInteger))
                            wscdContaContabil = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, parDadosTela.get_FieldByName("cdNivelContabilCredito").AsString, parDadosTela.get_FieldByName("cdNivelContabilDebito").AsString)
                            wsSuperavitFinanceiro.Value = If(parDadosTela.get_FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.get_FieldByName("cdContaDebito").AsInteger, _
                                                                 parDadosTela.get_FieldByName("idSuperavitFinanceiroCredito").AsString, _
                                                                 parDadosTela.get_FieldByName("idSuperavitFinanceiroDebito").AsString)

                        End If

                    End If

                    ' Clears the rows and fields of parRetorno so that the Sequencia read below
                    ' comes only from this second engine run.
                    parRetorno.DeleteAll()
                    parRetorno.DeleteFields()

                    If parClasseMotorRegras.ExecutaDireto("LancamentoContabil", parDadosEngrenagem, parRetorno) = False Then
                        glbPermissaoUG = wsPermissaoUG
                        Return False
                    End If

                    glbPermissaoUG = wsPermissaoUG

                    Dim ParComposicaoSequencia As String = parRetorno.FieldByName("Sequencia").Join(",")

                    wsSequenciaDebito = Split(ParComposicaoSequencia, ",")(0)
                    wsSequenciaCredito = Split(ParComposicaoSequencia, ",")(1)
                    parContainerSaldos.MoveFirst()

                    ' New buffer for the credit loop, which again writes each row as soon as it is
                    ' filled.
                    wsBancoorigem = New clsContainerDB
                    wsBancoorigem.InicializarDB("MovimentoCC_TCE", Nothing, parDatabaseNovoODBC, enuPlataforma.SQLServer, TipoParametro.ClausulaADO)
                    wsBancoorigem.CamposChave = "nrSequenciaCC_TCE"

                    While Not parContainerSaldos.EOF

                        'Preenche as variaveis com os valores a debitar / Creditar
                        wsdcTotalMovimento = CDec(Math.Abs(parContainerSaldos.get_Fields("vlCreditos").Value))
                        pardcTotalMovimentoVencimento = CDec(Math.Abs(parContainerSaldos.get_Fields("vlCreditosVencimentos").Value))

                        ' Same skip rule as the debit loop, applied to the absolute credits.
                        If wsdcTotalMovimento > 0 OrElse pardcTotalMovimentoVencimento > 0 Then

                            'Efetua o Crédito

                            wsBancoorigem.Data.LoadRecordFromContainer(parContainerSaldos)

                            'Ajuste do Sequencial
                            wsBancoorigem.Data.get_FieldByName("nrSequenciaCC_TCE").AsInteger = fugObterProximaNumeracao(enumProximaNumeracao.prnMovimentoCC_TCE, glbExercicio + 1, -1)
                            wsBancoorigem.Data.get_FieldByName("dtMovimento").Value = parDadosEngrenagem.get_FieldByName("dtMovimento").AsDate
                            wsBancoorigem.Data.get_FieldByName("vlMovimento").Value = wsdcTotalMovimento
                            wsBancoorigem.Data.get_FieldByName("vlVencimento").Value = pardcTotalMovimentoVencimento
                            wsBancoorigem.Data.get_FieldByName("idStatus").Value = 0
                            wsBancoorigem.Data.get_FieldByName("dsStatus").Value = ""
                            wsBancoorigem.Data.get_FieldByName("cdUsuario").Value = modSULIB.glbCdUsuario
                            wsBancoorigem.Data.get_FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                            wsBancoorigem.Data.get_FieldByName("dtAlteracao").Value = pardtAlteracaoCC_TCE
                            wsBancoorigem.Data.get_FieldByName("idBcteFinanceiro").Value = "N"
                            wsBancoorigem.Data.get_FieldByName("idSuperavitFinanceiro").AsString = parDadosEngrenagem.get_FieldByName("idSuperavitFinanceiro").AsString


                            ' Same ES mapping as the debit loop, with two differences: any nonzero
                            ' código de aplicação is translated, and the fonte de recurso mapping
                            ' runs whether or not the row has a cdAplicacao field.
                            If wsIdTabelaSaldos Then
                                If parDadosTela.get_FieldByName("cdContaCorrenteTCE").AsInteger = 36 AndAlso wsBancoorigem.Data.FieldExists("DIVIDA_CONSOLIDADA") Then
                                    wsBancoorigem.Data.get_FieldByName("DIVIDA_CONSOLIDADA").Value = "N"
                                End If

                                If wsBancoorigem.Data.FieldExists("cdAplicacao") Then
                                    ' Same early return as the debit loop. Credit rows already
                                    ' written stay in place.
                                    If parDadosTela.get_FieldByName("cdContaCorrenteTCE").AsInteger = 36 AndAlso wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger = 0 Then
                                        Return True
                                    End If
                                    If wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger <> 0 Then
                                        wsBancoorigem.Data.get_FieldByName("cdAplicacao").Value = _
                                            CacheCadastros.ObterIDCodigoAplicacaoAPartirCodigoAplicacao( _
                                                wsBancoorigem.Data.get_FieldByName("cdAplicacao").Value, glbExercicio)
                                        wsBancoorigem.Data.get_FieldByName("cdAplicacao").Value = ObterRelacionamentoES_CodigoAplicacaoPara(wsBancoorigem.Data.get_FieldByName("cdAplicacao").Value)
                                    End If
                                End If

                                If wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger > 0 Then
                                    wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger = ObterRelacionamentoES_FonteRecursoPara(wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger)
                                End If

                            Else

                                If parContainerSaldos.FieldExists("cdAplicacao") Then
                                    wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger = _
                                        CacheCadastros.ObterIDCodigoAplicacaoAPartirCodigoAplicacao( _
                                            wsBancoorigem.Data.get_FieldByName("cdAplicacao").Value, glbExercicio + 1)
                                End If

                            End If

                            ' Credit row: 'C', type 461, the credit sequence and cdContaContabil2,
                            ' which on this side is the posting account.
                            wsBancoorigem.Data.get_FieldByName("idTipoValor").AsString = "C"
                            wsBancoorigem.Data.get_FieldByName("cdTipoMovimento").AsInteger = 461
                            wsBancoorigem.Data.get_FieldByName("nrSequencia").AsInteger = CInt(wsSequenciaCredito)
                            wsBancoorigem.Data.get_FieldByName("cdContaContabil").AsInteger = parDadosEngrenagem.get_FieldByName("cdContaContabil2").AsInteger
                            wsBancoorigem.Data.get_FieldByName("cdUnidadeGestora").AsInteger = parDadosEngrenagem.get_FieldByName("cdUnidadeGestora").AsInteger

                            If glbExercicio = 2017 Then

                                wsBancoorigem.Data("idNaturezaReceita").Value =
                                    FugObterIdNaturezaReceitaTCE(wsBancoorigem.Data("idNaturezaReceita").AsInteger, glbExercicio + 1)

                                wsBancoorigem.Data("idNaturezaReceitaOriginal").Value =
                                    FugObterIdNaturezaReceitaTCE(wsBancoorigem.Data("idNaturezaReceitaOriginal").AsInteger, glbExercicio + 1)

                                ' Same element lookup for SP CC 2 as in the debit loop, here
                                ' nested under that exercise's check.
                                If glbUFPrefeitura = "SP" AndAlso wsBancoorigem.Data.get_FieldByName("cdContaCorrenteTCE").AsInteger = 2 Then
                                    wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger =
                                        funRetornaVlElementoContaContabil(wsBancoorigem.Data.get_FieldByName("cdUnidadeGestora").AsInteger,
                                                              wsBancoorigem.Data.get_FieldByName("cdContaContabil").AsInteger, 21, "cdAplicacao")

                                    wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger = _
                                        fugRetornaidCdAplicacao(fugRetornaCdAplicacaoID(wsBancoorigem.Data.get_FieldByName("cdAplicacao").AsInteger), _
                                                                Year(parDadosEngrenagem.get_FieldByName("dtMovimento").AsDate))
                                    wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger =
                                        funRetornaVlElementoContaContabil(wsBancoorigem.Data.get_FieldByName("cdUnidadeGestora").AsInteger,
                                                              wsBancoorigem.Data.get_FieldByName("cdContaContabil").AsInteger, 20, "cdFonteRecurso")
                                End If

                            End If

                            If glbExercicio = 2017 AndAlso glbUFPrefeitura = "SP" Then
                                If wsBancoorigem.Data.get_FieldByName("cdContaCorrenteTCE").AsInteger = 2 Then
                                    If wsBancoorigem.Data.get_FieldByName("cdFonteRecurso").AsInteger < 10 Then
                                        With wsBancoorigem.Data.get_FieldByName("cdFonteRecurso")
                                            .AsInteger += 90
                                        End With
                                    End If
                                End If
                            End If

                            If wsBancoorigem.Executar() = False Then
                                Return False
                            End If

                            ' MG/PE counterpart of a credit: a 'D' row of type 460 in the
                            ' counterpart CC, on cdContaContabil (the other account), with the
                            ' debit sequence. It uses the same 2.3.7 and first-digit tests.
                            If glbExercicio >= 2015 Then

                                If glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "PE" Then

                                    'Efetua o debito na CC 1 contra (2) quando esta fr a 2.3.7
                                    If Left(wscdContaContabilSinal, 1) = "1" OrElse Left(wscdContaContabilSinal, 1) = "2" Then
                                        If wsucContaContabil > 0 AndAlso Left(wscdContaContabil, 5) = "2.3.7" Then

                                            wsBancoorigem = Nothing

                                            wsBancoorigem = New clsContainerDB

                                            wsBancoorigem.InicializarDB("MovimentoCC_TCE", Nothing, parDatabaseNovoODBC, enuPlataforma.SQLServer, TipoParametro.ClausulaADO)
                                            wsBancoorigem.CamposChave = "nrSequenciaCC_TCE"

                                            wsBancoorigem.Data.get_FieldByName("nrSequenciaCC_TCE").AsInteger = fugObterProximaNumeracao(enumProximaNumeracao.prnMovimentoCC_TCE, glbExercicio + 1, -1)

                                            wsBancoorigem.Data.get_FieldByName("cdContaCorrenteTCE").AsInteger = wsucContaContabil
                                            wsBancoorigem.Data.get_FieldByName("dtMovimento").Value = parDadosEngrenagem.get_FieldByName("dtMovimento").AsDate
                                            wsBancoorigem.Data.get_FieldByName("vlMovimento").Value = wsdcTotalMovimento
                                            wsBancoorigem.Data.get_FieldByName("vlVencimento").Value = pardcTotalMovimentoVencimento
                                            wsBancoorigem.Data.get_FieldByName("idStatus").Value = 0
                                            wsBancoorigem.Data.get_FieldByName("dsStatus").Value = ""
                                            wsBancoorigem.Data.get_FieldByName("cdUsuario").Value = modSULIB.glbCdUsuario
                                            wsBancoorigem.Data.get_FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                                            wsBancoorigem.Data.get_FieldByName("dtAlteracao").Value = pardtAlteracaoCC_TCE
                                            wsBancoorigem.Data.get_FieldByName("idBcteFinanceiro").Value = "N"
                                            wsBancoorigem.Data.get_FieldByName("idSuperavitFinanceiro").AsString = wsSuperavitFinanceiro.Value

                                            wsBancoorigem.Data.get_FieldByName("idTipoValor").AsString = "D"
                                            wsBancoorigem.Data.get_FieldByName("cdTipoMovimento").AsInteger = 460
                                            wsBancoorigem.Data.get_FieldByName("nrSequencia").AsInteger = CInt(wsSequenciaDebito)
                                            wsBancoorigem.Data.get_FieldByName("cdContaContabil").AsString = parDadosEngrenagem.get_FieldByName("cdContaContabil").AsInteger
                                            wsBancoorigem.Data.get_FieldByName("cdUnidadeGestora").AsInteger = parDadosEngrenagem.get_FieldByName("cdUnidadeGestora").AsInteger

                                            If glbExercicio = 2017 Then

                                                wsBancoorigem.Data("idNaturezaReceita").Value =
                                                FugObterIdNaturezaReceitaTCE(wsBancoorigem.Data("idNaturezaReceita").AsInteger, glbExercicio + 1)

                                                wsBancoorigem.Data("idNaturezaReceitaOriginal").Value =
                                                FugObterIdNaturezaReceitaTCE(wsBancoorigem.Data("idNaturezaReceitaOriginal").AsInteger, glbExercicio + 1)

                                            End If

                                            If wsBancoorigem.Executar() = False Then
                                                Return False
                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                        parContainerSaldos.MoveNext()

                    End While

                End If

                ' Also reached when both totals are zero, in which case nothing was posted and
                ' True is returned.
                booOK = True

            End If

        End With

        ' booOK is set to True only where a path finishes. Every other exit returns its own value
        ' directly.
        Return booOK

    End Function

End Class
