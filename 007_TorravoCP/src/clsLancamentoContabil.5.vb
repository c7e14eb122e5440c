' Fills in and checks the debit and credit accounts of each entry row before posting, and
' optionally runs a complementary entry afterwards. funAjustaInformacaoContainerContas is the main
' path. It loads account definitions, copies overrides from cDadosAuxContasContabeis into
' cDadosContasContabeis, sets the surplus indicators through subCarregaIdSuperavitFinanceiro, and
' resolves the debit account and then the credit account for every row. It then handles synthetic
' accounts and the public-debt cases, and validates the result. State is shared through the cDados
' header row, the cDadosContasContabeis entry rows, cDadosContaReduzida and module-level globals.
' The Locate calls also move each container's current row, which later reads depend on.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class clsLancamentoContabil

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Esta rotina foi criada para ajustar alguns dados no container com as definições de contas contábeis do Cp.
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function funAjustaInformacaoContainerContas(ByRef parMensagemErro As String) As Boolean
        ' These by-ref locals receive the outputs of every funRetornaInformacoesContaContabil
        ' call. The debit lookup and each credit lookup reuse them, so each row's fields must be
        ' copied out before the next lookup overwrites them.
        Dim lTipo1 As String
        Dim lCdContaContabil As Integer
        Dim lCdAplicacao As Integer
        Dim lNivel As String = ""
        Dim lNmContaContabil As String = ""
        Dim lCdFiltro As String = ""
        Dim lCdSistema As Short
        Dim lDtAbertura As Date
        Dim lMensagem As String = ""
        Dim lPrimeiroLoop As Boolean
        Dim lconta As Integer


        lTipo1 = ""
        lCdContaContabil = 0
        lCdAplicacao = 0
        lconta = 0

        Dim lCdReduzida As Integer
        Dim lCdNatureza As Integer
 
        ' Paired log calls with codes 3 and 4 bracket each step. The two loads run before the
        ' override pass so that its data is in place first.
        subGeraLOGContabilizacao2(3, "subCarregaContas_CLP_Ja_Utilizado", "")
        subCarregaContas_CLP_Ja_Utilizado()
        subGeraLOGContabilizacao2(4, "subCarregaContas_CLP_Ja_Utilizado", "")

        subGeraLOGContabilizacao2(3, "subCarregaContasControleEmpenho", "")
        subCarregaContasControleEmpenho()
        subGeraLOGContabilizacao2(4, "subCarregaContasControleEmpenho", "")


        ' Rows in the auxiliary container override the account rows with the same idLancamento.
        ' Locate moves cDadosContasContabeis to the matching row, and that row then gets analytic
        ' type "A" plus the aux debit/credit accounts and informed surplus flags. Aux rows with no
        ' match are skipped.
        If cDadosAuxContasContabeis.count > 0 Then
            cDadosAuxContasContabeis.MoveFirst()
            While Not cDadosAuxContasContabeis.EOF
                If cDadosContasContabeis.Locate("idLancamento", cDadosAuxContasContabeis.FieldByName("idLancamento").asInteger) Then
                    cDadosContasContabeis.FieldByName("idTipoContaDebito").AsString = "A"
                    cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger = cDadosAuxContasContabeis.FieldByName("cdContaDebito").asInteger
                    '-> Quando o Lanc do Cp está ligado a um clp, a conta do LCP prevalece
                    If Not cDadosContasContabeis.FieldByName("idTipoDebito").asInteger = 4 Then
                        cDadosContasContabeis.FieldByName("idTipoDebito").asInteger = 1 ' fracasso na utilizacao dos ctrl_Contas da contabilidade na parte de contabilizacao
                        cDadosContasContabeis.FieldByName("cdContaDebitoLCP").asInteger = CInt(cDadosAuxContasContabeis.FieldByName("cdContaDebito").asInteger) ' Eliminar conflito quando Lcp e CLP ligados
                    End If
                    cDadosContasContabeis.FieldByName("idTipoContaCredito").AsString = "A"
                    cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger = cDadosAuxContasContabeis.FieldByName("cdContaCredito").asInteger
                    '-> Quando o Lanc do Cp está ligado a um clp, a conta do LCP prevalece
                    If Not cDadosContasContabeis.FieldByName("idTipoCredito").asInteger = 4 Then
                        cDadosContasContabeis.FieldByName("idTipoCredito").asInteger = 1  ' fracasso na utilizacao dos ctrl_Contas da contabilidade na parte de contabilizacao
                        cDadosContasContabeis.FieldByName("cdContaCreditoLCP").asInteger = CInt(cDadosAuxContasContabeis.FieldByName("cdContaCredito").asInteger) ' Eliminar conflito quando Lcp e CLP ligados
                    End If

                    cDadosContasContabeis.FieldByName("idSuperavitFinanceiroInformadoDebito").AsInteger = cDadosAuxContasContabeis.FieldByName("idSuperavitFinanceiroInformadoDebito").AsInteger
                    cDadosContasContabeis.FieldByName("idSuperavitFinanceiroInformadoCredito").AsInteger = cDadosAuxContasContabeis.FieldByName("idSuperavitFinanceiroInformadoCredito").AsInteger

                End If

                cDadosAuxContasContabeis.MoveNext()
            End While
        Else

            ' With no aux rows, the informed surplus flags come from the cDados header and go onto
            ' whichever account row is current.
            cDadosContasContabeis.FieldByName("idSuperavitFinanceiroInformadoDebito").AsInteger = cDados.FieldByName("idSuperavitFinanceiroInformadoDebito").AsInteger
            cDadosContasContabeis.FieldByName("idSuperavitFinanceiroInformadoCredito").AsInteger = cDados.FieldByName("idSuperavitFinanceiroInformadoCredito").AsInteger
        End If

        ' This runs before the account resolution loop below, so accounts that fall back to a
        ' lookup are judged by the cdContaDebito/cdContaCredito values present at this point.
        subCarregaIdSuperavitFinanceiro()

        ' These globals are set back to zero/empty before the lookups of this run.
        glIdNaturezaReceita = 0
        glCdContaContabilCreditoAReceberCurtoPrazo = 0
        glNivelContaContabilCreditoAReceberCurtoPrazo = ""

        ' Each account row is resolved in turn. The first lookup (second argument True) fills the
        ' debit fields, and the Do loop below fills the credit fields. Any failure leaves through
        ' saida with the function still False and the reason in parMensagemErro.
        cDadosContasContabeis.MoveFirst()
        While Not cDadosContasContabeis.EOF
            Dim lInTemClp As Boolean
            subGeraLOGContabilizacao2(3, "funRetornaInformacoesContaContabil", "")
            ' On failure the message is built in parts. It starts with an "LCP: id - description"
            ' prefix when the row has an idLancamento, then the missing-debit text, then any
            ' detail from lMensagem, then the rule hint. Parts are separated by ";" or ";;".
            If Not funRetornaInformacoesContaContabil(cDados.FieldByName("cdUnidadeGestora").asInteger, True, lTipo1, lCdContaContabil, lconta, _
                                                      lCdAplicacao, lNivel, lNmContaContabil, lCdFiltro, lCdSistema, lDtAbertura, lMensagem, lCdReduzida, lCdNatureza) Then

                If cDadosContasContabeis.FieldByName("idLancamento").asInteger > 0 Then
                    parMensagemErro = "LCP: " & cDadosContasContabeis.FieldByName("idLancamento").asInteger & " - " & cDadosContasContabeis.FieldByName("dsLancamento").AsString & ";"
                End If
                parMensagemErro = parMensagemErro & ";Não foi definida a conta de débito do lançamento."
                If lMensagem <> "" Then
                    parMensagemErro = parMensagemErro & ";;" & lMensagem
                End If
                parMensagemErro = parMensagemErro & ";;Verifique se a regra de contabilização (CP/Cadastros/Configurações da Contabilização/Regras de Contabilização) criada para esta funcionalidade está de acordo com os LCP´s vinculados ao CLP da regra contábil."
                GoTo saida
            End If
            ' From fiscal year 2016 on, a non-zero debit account must have a date in the current
            ' year. For example, with glbExercicio 2020 and a date in 2019, the row is rejected.
            If Year(lDtAbertura) <> glbExercicio And lCdContaContabil <> 0 And glbExercicio >= 2016 Then
                If cDadosContasContabeis.FieldByName("idLancamento").asInteger > 0 Then
                    parMensagemErro = "LCP: " & cDadosContasContabeis.FieldByName("idLancamento").asInteger & " - " & cDadosContasContabeis.FieldByName("dsLancamento").AsString & ";"
                End If
                parMensagemErro = parMensagemErro & ";A conta de débito do lançamento (" & lCdContaContabil & " - " & lNivel & ") não possui vigência no exercício de " & glbExercicio & "."
                GoTo saida
            End If

            subGeraLOGContabilizacao2(4, "funRetornaInformacoesContaContabil", "")

            cDadosContasContabeis.FieldByName("idTipoContaDebito").AsString = lTipo1
            cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger = lCdContaContabil
            cDadosContasContabeis.FieldByName("cdFiltroDebito").AsString = lCdFiltro
            cDadosContasContabeis.FieldByName("cdNivelDebito").AsString = lNivel
            cDadosContasContabeis.FieldByName("dsDebito").AsString = lNmContaContabil
            cDadosContasContabeis.FieldByName("idSistemaContaDebito").AsInteger = lCdSistema
            cDadosContasContabeis.FieldByName("NaturezaContaDebito").AsInteger = lCdNatureza
            cDadosContasContabeis.FieldByName("ReduzidaContaDebito").AsInteger = lCdReduzida

            ' The debit lookup's application code goes to cdAplicacao, and the credit lookup's
            ' goes to cdAplicacao2.
            cDadosContasContabeis.FieldByName("cdAplicacao").AsInteger = lCdAplicacao

            ' Natureza and reduzida are cleared so the credit lookup cannot inherit the debit
            ' values if it leaves them untouched.
            lCdNatureza = 0
            lCdReduzida = 0

            lPrimeiroLoop = True


            ' The loop runs at most twice. In the first pass the credit is resolved and
            ' funBuscaContaMontagemAPagar may return an account. If it does, lInTemClp and the
            ' credit-type fields are set and a second pass resolves the credit again, overwriting
            ' the first credit fields. In the second pass no search runs and lCdContaContabil
            ' stays 0, so Exit Do ends it.
            Do

                subGeraLOGContabilizacao2(3, "funRetornaInformacoesContaContabil", "")
                If Not funRetornaInformacoesContaContabil(cDados.FieldByName("cdUnidadeGestora").asInteger, False, lTipo1, lCdContaContabil, lconta, _
                                                          lCdAplicacao, lNivel, lNmContaContabil, lCdFiltro, lCdSistema, lDtAbertura, lMensagem, lCdReduzida, lCdNatureza) Then
                    If cDadosContasContabeis.FieldByName("idLancamento").asInteger > 0 Then
                        parMensagemErro = "LCP: " & cDadosContasContabeis.FieldByName("idLancamento").asInteger & " - " & cDadosContasContabeis.FieldByName("dsLancamento").AsString & ";"
                    End If
                    ' lInTemClp is True only during the second pass. A failure there names the
                    ' Montagem a Pagar account instead of the plain credit account.
                    If lInTemClp Then
                        parMensagemErro = parMensagemErro & ";Não foi definida a conta do Montagem a Pagar correspondente ao crédito do lançamento."
                    Else
                        parMensagemErro = parMensagemErro & ";Não foi definida a conta de crédito do lançamento."
                    End If
                    If lMensagem <> "" Then
                        parMensagemErro = parMensagemErro & ";;" & lMensagem
                    End If
                    parMensagemErro = parMensagemErro & ";;Verifique se a regra de contabilização (CP/Cadastros/Configurações da Contabilização/Regras de Contabilização) criada para esta funcionalidade está de acordo com os LCP´s vinculados ao CLP da regra contábil."
                    GoTo saida
                End If
                ' This is the same fiscal-year check as for the debit, applied to the credit
                ' account, with the same 2016 threshold.
                If Year(lDtAbertura) <> glbExercicio And lCdContaContabil <> 0 And glbExercicio >= 2016 Then
                    If cDadosContasContabeis.FieldByName("idLancamento").asInteger <> 0 Then
                        parMensagemErro = "LCP: " & cDadosContasContabeis.FieldByName("idLancamento").asInteger & " - " & cDadosContasContabeis.FieldByName("dsLancamento").AsString & ";"
                    End If
                    If lInTemClp Then
                        parMensagemErro = parMensagemErro & ";A conta do Montagem a Pagar correspondente ao crédito do lançamento "
                    Else
                        parMensagemErro = parMensagemErro & ";A conta de crédito do lançamento "
                    End If

                    parMensagemErro = parMensagemErro & "(" & lCdContaContabil & " - " & lNivel & ") não possui vigência no exercício de " & glbExercicio & "."
                    GoTo saida
                End If

                subGeraLOGContabilizacao2(4, "funRetornaInformacoesContaContabil", "")

                cDadosContasContabeis.FieldByName("idTipoContaCredito").AsString = lTipo1
                cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger = lCdContaContabil
                cDadosContasContabeis.FieldByName("cdFiltroCredito").AsString = lCdFiltro
                cDadosContasContabeis.FieldByName("cdNivelCredito").AsString = lNivel
                cDadosContasContabeis.FieldByName("dsCredito").AsString = lNmContaContabil
                cDadosContasContabeis.FieldByName("idSistemaContaCredito").AsInteger = lCdSistema
                cDadosContasContabeis.FieldByName("NaturezaContaCredito").AsInteger = lCdNatureza
                cDadosContasContabeis.FieldByName("ReduzidaContaCredito").AsInteger = lCdReduzida

                cDadosContasContabeis.FieldByName("cdAplicacao2").AsInteger = lCdAplicacao

                ' Zeroing lCdContaContabil makes the test below depend only on what
                ' funBuscaContaMontagemAPagar returns in the first pass. In the second pass it
                ' forces the exit.
                lCdContaContabil = 0
                lInTemClp = False

                If lPrimeiroLoop Then
                    'Para os LC´s com mais de um CLP vinculado, buscar a conta Montagem a Pagar no CP vinculada ao crédito do primeiro CLP
                    'para continuar a montar as contas de débito e crédito dos LC´s com mais de um CLP.
                    subGeraLOGContabilizacao2(3, "funBuscaContaMontagemAPagar", "")
                    ' A failure here leaves through saida, and funBuscaContaMontagemAPagar is
                    ' expected to have written the message into parMensagemErro.
                    If Not funBuscaContaMontagemAPagar(cDadosContasContabeis.FieldByName("idLancamento").asInteger, lTipo1, lCdContaContabil, parMensagemErro) Then
                        GoTo saida
                    End If
                    subGeraLOGContabilizacao2(4, "funBuscaContaMontagemAPagar", "")
                End If

                If lCdContaContabil > 0 Then
                    lPrimeiroLoop = False
                    lInTemClp = True
                    cDadosContasContabeis.FieldByName("idTipoCredito").AsInteger = 1
                    cDadosContasContabeis.FieldByName("cdContaCreditoLCP").AsInteger = lCdContaContabil
                Else
                    Exit Do
                End If
            Loop

            cDadosContasContabeis.MoveNext()
        End While

        ' The synthetic-account error flag is cleared before the check, so only the branches below
        ' can set it.
        cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 0

        Dim lInDetectouSintetica As Boolean
        lInDetectouSintetica = False

        ' Any row with type "S" on either side triggers synthetic-account handling. Because OrElse
        ' short-circuits, the current row becomes the first debit "S" row if one exists, and
        ' otherwise the first credit "S" row. The message below reports that row.
        If cDadosContasContabeis.Locate("idTipoContaDebito", "S") OrElse _
            cDadosContasContabeis.Locate("idTipoContaCredito", "S") Then

            lInDetectouSintetica = True

            'Enquanto alguns sistemas não implementarem como Obrigatório, alteraremos  a rotina para tratar somente a opção QUEBRAR
            'selecionada como a opção padrão (Como é default). Sendo assim, quando o sistema estiver configurado como RETORNAR ou EXECUTAR um SEGUNDO PLANO, 
            'a mensagem que retorna para os sistemas (Importação ou Comprasnet) será postada e a opção QUEBRAR será utilizada como default. 
            'Caso o sistema retorne Staus 2 (QUEBRAR), a rotina irá desfazer a transação de contabilização, setar a ERRO da contabilização e enviar OK para o 
            'sistema de origem, sendo que as opções RETORNAR e EXECUTAR SEGUNDO PLANO terão o mesmo comportamente e a opção QUEBRAR terá um comportamento 
            'separado para que possamos evoluir as tratativas das opções RETORNAR e EXECUTAR SEGUNDO PLANO.

            If cDados.FieldByName("idAlteraComportamentoPRONIMGP").AsInteger = 1 OrElse cDados.FieldByName("idExecucaoSegundoPlano").AsInteger = 1 Then

                cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 1
                parMensagemErro = "LCP: " & cDadosContasContabeis.FieldByName("idLancamento").asInteger & " - " & cDadosContasContabeis.FieldByName("dsLancamento").AsString

                If cDadosContasContabeis.Locate("idTipoContaDebito", "S") Then
                    parMensagemErro = parMensagemErro & ";;Não foi definida a conta de débito do lançamento."
                Else
                    parMensagemErro = parMensagemErro & ";;Não foi definida a conta de crédito do lançamento."
                End If

                parMensagemErro = parMensagemErro & ";;Verifique se a regra de contabilização (CP/Cadastros/Configurações da Contabilização/Regras de Contabilização) criada para esta funcionalidade está de acordo com os LCP´s vinculados ao CLP da regra contábil."
                parMensagemErro = parMensagemErro & " Favor refazer a integração e informar a conta contábil analítica para o respectivo fato."

                Return False

            ElseIf cDados.FieldByName("idAlteraComportamentoPRONIMGP").AsInteger = 2 Then
                sugRollback()
                cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 1
                cDados.FieldByName("idTipoExecucao").AsInteger = 1

            ElseIf cDados.FieldByName("idSistema").AsInteger = 3 AndAlso SULibrary.modSUSQL.glbInTransacao Then
                parMensagemErro = String.Format("LCP: {0} - {1}", _
                    cDadosContasContabeis.FieldByName("idLancamento").AsInteger, _
                    cDadosContasContabeis.FieldByName("dsLancamento").AsString _
                )
                parMensagemErro &= ";;"
                parMensagemErro &= String.Format("A integração entre o {0} e {1} não pode ser realizada, pois foi parametrizada uma conta ", "GARMETIX PP", "GARMETIX CP")
                parMensagemErro &= "contábil sintética para essa operação."
                parMensagemErro &= ";;"
                parMensagemErro &= "Favor entrar em contato com a Unidade de Atendimento responsável pela sua região."

                Return False
            End If
            ' In every other case, and after the rollback branch, the selection form receives both
            ' containers to choose accounts. The form reference is then released and the hourglass
            ' cursor is set again.
            CPGeral.frmSelecionaContaLancamento.ChamaTela(cDadosContasContabeis, cDados)
            CPGeral.frmSelecionaContaLancamento = Nothing
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        End If

        ' Debt handling runs only for the listed functionalities, and only when
        ' funPossuiDividaFundada reports a debt account. glfDividaFundada is created on first use.
        Select Case cDados.FieldByName("idFuncionalidade").AsInteger
            Case modGeral.eFuncionalidade.fLiquidacao, _
                 modGeral.eFuncionalidade.fDevolucaoOrdemPagamento, _
                 3 To 5, _
                 7 To 10, _
                 13, _
                 modGeral.eFuncionalidade.fcfAPLICACAO, _
                 28, _
                 73, _
                 179
                If funPossuiDividaFundada() Then

                    'Controle de Dívida
                    If glfDividaFundada Is Nothing Then glfDividaFundada = New clsCadDividaFundada

                    Dim lCdTipoEstorno As Short
                    Dim lCdDivida As Integer

                    ' For liquidation the estorno type is forced to 1, so the exclusion branch
                    ' always runs. Other functionalities use idEstorno from the header.
                    If cDados.FieldByName("idFuncionalidade").AsInteger <> modGeral.eFuncionalidade.fLiquidacao Then
                        lCdTipoEstorno = cDados.FieldByName("idEstorno").AsInteger
                    Else
                        lCdTipoEstorno = 1  'Estorno de Liquidação com conta de dívida sempre será EXCLUSÃO
                    End If

                    Select Case lCdTipoEstorno
                        Case Is <> 1   'ESTORNO
                            ' And binds tighter than Or, so this reads (not yet recorded And
                            ' sequence > 0) Or (VPD account set And not yet recorded). Both sides
                            ' are always evaluated.
                            If Not cDados.FieldByName("GravouContaDivida").Value And cDados.FieldByName("nrSequenciaSistema").AsInteger > 0 Or _
                                cDados.FieldByName("cdContaContabilVPD").AsInteger <> 0 And Not cDados.FieldByName("GravouContaDivida").Value Then

                                ' Outside a transaction the user fills the debt form. Inside one,
                                ' only the payment-order return opens the form before
                                ' funGravaDivida, and any message it leaves ends the function.
                                If Not glbInTransacao Then
                                    'Tela de Dívida Fundada
                                    subChamaTelaDividaFundada()
                                Else
                                    If cDados.FieldByName("idFuncionalidade").AsInteger = modGeral.eFuncionalidade.fDevolucaoOrdemPagamento Then subChamaTelaDividaFundada()
                                    funGravaDivida(parMensagemErro)
                                    If parMensagemErro <> "" Then
                                        GoTo saida
                                    End If
                                End If
                            Else
                                ' When the debt is already recorded, its code is looked up from
                                ' the current row's debit account and stored in cdDividaFundada.
                                ' If nothing is found, the header is left unchanged.
                                If cDados.FieldByName("GravouContaDivida").Value Then
                                    If glfDividaFundada.funContaDaDivida(cDadosContasContabeis.FieldByName("cdContaDebito").asInteger, lCdDivida, cDados.FieldByName("cdUnidadeGestora").asInteger, False) Then
                                        cDados.FieldByName("cdDividaFundada").AsInteger = lCdDivida
                                    End If
                                End If

                            End If
                        Case 1  'EXCLUSÃO
                            'Exclusão de Dívida
                            If Not funEstornaDivida(cDados.FieldByName("nrSequenciaSistema").AsInteger, parMensagemErro) Then
                                GoTo saida
                            End If
                            cDados.FieldByName("cdDividaFundada").AsInteger = glfDividaFundada.Dados.FieldByName("cdDividaFundada").AsInteger
                    End Select

                    ' For this functionality the debt registration is also recorded, and a failure
                    ' leaves through saida.
                    If cDados.FieldByName("idFuncionalidade").AsInteger = modGeral.eFuncionalidade.fcfAPLICACAO Then
                        If Not funGravaInscricaoDividaFundada(parMensagemErro) Then
                            GoTo saida
                        End If
                    End If

                End If


        End Select

        ' Final completeness check: the first row with debit account 0, and failing that credit
        ' account 0, produces an error. The function then ends without being set to True, so it
        ' returns False. The synthetic flag is re-raised if a synthetic account was seen earlier.
        If cDadosContasContabeis.Locate("cdContaDebito", 0) Then
            parMensagemErro = "LCP: " & cDadosContasContabeis.FieldByName("idLancamento").asInteger & " - " & cDadosContasContabeis.FieldByName("dsLancamento").AsString
            parMensagemErro = parMensagemErro & ";;Não foi definida a conta de débito do lançamento."
            parMensagemErro = parMensagemErro & ";;Verifique se a regra de contabilização (CP/Cadastros/Configurações da Contabilização/Regras de Contabilização) criada para esta funcionalidade está de acordo com os LCP´s vinculados ao CLP da regra contábil."
            If lInDetectouSintetica Then
                cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 1
            End If
        ElseIf cDadosContasContabeis.Locate("cdContaCredito", 0) Then
            parMensagemErro = "LCP: " & cDadosContasContabeis.FieldByName("idLancamento").asInteger & " - " & cDadosContasContabeis.FieldByName("dsLancamento").AsString
            parMensagemErro = parMensagemErro & ";;Não foi definida a conta de crédito do lançamento."
            parMensagemErro = parMensagemErro & ";;Verifique se a regra de contabilização (CP/Cadastros/Configurações da Contabilização/Regras de Contabilização) criada para esta funcionalidade está de acordo com os LCP´s vinculados ao CLP da regra contábil."
            If lInDetectouSintetica Then
                cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 1
            End If
        Else
            'Deve se permitir que o sistema de origem envie um Classificação da Fonte como [000] para quando a fonte para a funcionalidade estorno de exercício anterior

            If cDados.FieldByName("idFuncionalidade").AsInteger = modGeral.eFuncionalidade.fEstornoDespesaExercicioAnteriorRPNaoProcessado Then
                If glbUsaPCASP AndAlso Not funValidaNaturezaInformacaoContaContabil(parMensagemErro) Then GoTo saida
            Else
                subGeraLOGContabilizacao2(3, "funValidaNaturezaInformacaoContaContabil", "")
                If Not funValidaNaturezaInformacaoContaContabil(parMensagemErro) Then GoTo saida
                subGeraLOGContabilizacao2(4, "funValidaNaturezaInformacaoContaContabil", "")
            End If


            ' This is also reached after the rollback branch above set idTipoExecucao to 1. The
            ' account rows and glfDadosDivida are loaded into new containers held by the header.
            If cDados.FieldByName("idTipoExecucao").AsInteger = 1 Then  'Caso seja uma chamada de sistema, grava a estrutura do container para contabilização da regra PCSQL.
                cDados.FieldByName("ListaContas").AsObject = New clsContainer
                cDados.FieldByName("ListaContas").AsObject.LoadFromContainer(cDadosContasContabeis)

                cDados.FieldByName("DadosDivida").AsObject = New clsContainer
                cDados.FieldByName("DadosDivida").AsObject.LoadFromContainer(glfDadosDivida)
            End If

            ' The resolved accounts, reduced codes and naturezas are copied into
            ' cDadosContaReduzida rows whose "lancamento" matches the row's idLancamento. Rows
            ' with no match are skipped.
            cDadosContasContabeis.MoveFirst()
            While Not cDadosContasContabeis.EOF

                If cDadosContaReduzida.Locate("lancamento", cDadosContasContabeis.FieldByName("idLancamento").asInteger) Then
                    cDadosContaReduzida.FieldByName("ContaDebito").AsInteger = cDadosContasContabeis.FieldByName("cdContaDebito").asInteger
                    cDadosContaReduzida.FieldByName("ReduzidaDaContaDebito").AsInteger = cDadosContasContabeis.FieldByName("ReduzidaContaDebito").asInteger
                    cDadosContaReduzida.FieldByName("NaturezaContaDebito").AsInteger = cDadosContasContabeis.FieldByName("NaturezaContaDebito").asInteger
                    cDadosContaReduzida.FieldByName("ContaCredito").AsInteger = cDadosContasContabeis.FieldByName("cdContaCredito").asInteger
                    cDadosContaReduzida.FieldByName("ReduzidaDaContaCredito").AsInteger = cDadosContasContabeis.FieldByName("ReduzidaContaCredito").asInteger
                    cDadosContaReduzida.FieldByName("NaturezaContaCredito").AsInteger = cDadosContasContabeis.FieldByName("NaturezaContaCredito").asInteger
                End If

                cDadosContasContabeis.MoveNext()

            End While

            ' This is the only place the function becomes True. Every GoTo saida leaves it at the
            ' Boolean default False.
            funAjustaInformacaoContainerContas = True
        End If
        Exit Function
saida:
    End Function

    ''' <summary>
    ''' Each row gets a one-character surplus indicator for each side. An informed value of 0 or 1
    ''' looks the indicator up from the account, 2 gives "P", and any higher value gives "F". For
    ''' example, an informed debit value of 3 yields "F" without a lookup.
    ''' </summary>
    Private Sub subCarregaIdSuperavitFinanceiro()
        'IF "F" --> É a opção que vale se possui um IdIndicadorSuperavit = 2 ou é 1
        cDadosContasContabeis.MoveFirst()

        While Not cDadosContasContabeis.EOF

            ' The lookup uses the header's cdUnidadeGestora and dtMovimento, so the account is
            ' read as of the movement date.
            If cDadosContasContabeis.FieldByName("idSuperavitFinanceiroInformadoDebito").AsInteger <= 1 Then
                cDadosContasContabeis.FieldByName("idSuperavitFinanceiroDebito").AsString = funGetIdSuperavitFinanceiro(cDadosContasContabeis.FieldByName("cdContaDebito").asInteger, cDados.FieldByName("cdUnidadeGestora").asInteger, cDados.FieldByName("dtMovimento").AsDate)
            Else
                cDadosContasContabeis.FieldByName("idSuperavitFinanceiroDebito").AsString = If(cDadosContasContabeis.FieldByName("idSuperavitFinanceiroInformadoDebito").AsInteger = 2, "P", "F")
            End If

            If cDadosContasContabeis.FieldByName("idSuperavitFinanceiroInformadoCredito").AsInteger <= 1 Then

                cDadosContasContabeis.FieldByName("idSuperavitFinanceiroCredito").AsString = funGetIdSuperavitFinanceiro(cDadosContasContabeis.FieldByName("cdContaCredito").asInteger, cDados.FieldByName("cdUnidadeGestora").asInteger, cDados.FieldByName("dtMovimento").AsDate)
            Else
                cDadosContasContabeis.FieldByName("idSuperavitFinanceiroCredito").AsString = If(cDadosContasContabeis.FieldByName("idSuperavitFinanceiroInformadoCredito").AsInteger = 2, "P", "F")
            End If

            cDadosContasContabeis.MoveNext()
        End While

    End Sub



    ''' <summary>
    ''' Maps the account's idIndicadorSuperavit from funCarregaContaContabil: 0 gives "P", 1 or 2
    ''' gives "F", and -1 gives a single space. If the load fails or the indicator has any other
    ''' value, no assignment happens and the result is Nothing, the String default.
    ''' </summary>
    Public Function funGetIdSuperavitFinanceiro(parcdContaContabil As Integer, parCdUnidadeGestora As Short, pardtMovimento As Date) As String
        Dim Contas As ContaContabilDTO
        Dim strErro As String = ""
        If funCarregaContaContabil(parcdContaContabil, parCdUnidadeGestora, pardtMovimento, Contas, strErro) Then
            If Contas.idIndicadorSuperavit = 0 Then
                funGetIdSuperavitFinanceiro = "P"
            ElseIf Contas.idIndicadorSuperavit = 1 OrElse Contas.idIndicadorSuperavit = 2 Then
                funGetIdSuperavitFinanceiro = "F"
            ElseIf Contas.idIndicadorSuperavit = -1 Then
                funGetIdSuperavitFinanceiro = " "
            End If
        End If


    End Function

    ''' <summary>
    ''' Rows whose debit and credit accounts carry different idSistema values are filtered into a
    ''' temporary container. The first such row is reported, with an LCP prefix only when
    ''' LancamentoTemLCPCLP is true. When that prefix is not added, the text is appended to whatever
    ''' parMensagemErro already holds.
    ''' </summary>
    Private Function funValidaNaturezaInformacaoContaContabil(ByRef parMensagemErro As String) As Boolean
        Dim lContainerAux As New clsContainer

        lContainerAux.LoadFromContainer(cDadosContasContabeis, "idSistemaContaDebito <> idSistemaContaCredito", False)

        If lContainerAux.Count > 0 Then
            If LancamentoTemLCPCLP() Then
                parMensagemErro = ";Para o LCP " & lContainerAux.FieldByName("idLancamento").asInteger & " - " & lContainerAux.FieldByName("dsLancamento").AsString & "." & vbCrLf
            End If
            parMensagemErro = parMensagemErro & "A Natureza da Informação das Contas de Débito (" & lContainerAux.FieldByName("cdContaDebito").asInteger & ") e Crédito (" & lContainerAux.FieldByName("cdContaCredito").asInteger & ") são diferentes."
            lContainerAux = Nothing

            Return False
        End If

        lContainerAux = Nothing

        Return True
    End Function

    ''' <summary>
    ''' True only from fiscal year 2018 on, for the listed states, when the header's cdRegra exists
    ''' in Regra with inFixa = -1. The rule code passes through funSQLAjustaString_SQLSemConversao
    ''' before it is placed in the SQL text.
    ''' </summary>
    Private Function funExecutandoRegraPadrao() As Boolean

        funExecutandoRegraPadrao = False

        If glbExercicio >= 2018 And (glbUFPrefeitura = "RS" Or glbUFPrefeitura = "SC" Or glbUFPrefeitura = "SP" Or glbUFPrefeitura = "MS" Or glbUFPrefeitura = "PR" Or glbUFPrefeitura = "RJ" Or glbUFPrefeitura = "ES" Or glbUFPrefeitura = "MG") Then
            funExecutandoRegraPadrao = supExisteSQL("SELECT TOP 1 1 FROM Regra WHERE cdRegra = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("cdRegra").AsString) & " AND inFixa = -1", 512, glbDataBasePAODBC)
        End If

    End Function

    ''' <summary>
    ''' A standard rule skips the complementary entry and counts as success. Otherwise the engine
    ''' data comes from the header's nested cDadosEngrenagemContabil when present, or else from the
    ''' header itself.
    ''' </summary>
    Private Function funExecutaLancamentoComplementar(ByRef parMensagemErro As String) As Boolean
        If funExecutandoRegraPadrao() Then
            Return True
        End If
        Dim cDadosEngrenagemContabil As New clsContainer
        If Not cDados.FieldByName("cDadosEngrenagemContabil").AsObject Is Nothing Then
            cDadosEngrenagemContabil.LoadFromContainer(cDados.FieldByName("cDadosEngrenagemContabil").AsObject, "", False)
        Else
            cDadosEngrenagemContabil.LoadFromContainer(cDados, "", False)
        End If
        ' The complementary-entry object is a global created once and reused. Inicializa receives
        ' this instance, the account rows and the engine data. Finaliza runs only when Execute
        ' succeeds, and on failure the message is left in parMensagemErro.
        If glbLancamentoComplementar Is Nothing Then
            glbLancamentoComplementar = New clsLancContabilCompl
        End If
        glbLancamentoComplementar.Inicializa(Me, cDadosContasContabeis, cDadosEngrenagemContabil)
        If glbLancamentoComplementar.Execute(parMensagemErro) Then
            glbLancamentoComplementar.Finaliza()
            Return True
        Else
            Return False
        End If
    End Function

End Class
