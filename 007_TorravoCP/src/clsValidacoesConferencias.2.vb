' Registers the default set of closing-validation rules for the accounting module, one rule per
' enuValidacoes member, through a single function of the partial class clsValidacoesConferencias.
' Every block follows the same two-step pattern: ExistsRegraInicial is asked about a description,
' a start date and an identifier, and only when it answers False is the rule written through a
' RegrasValidacoesServico instance, with either CadastraRegra or CadastraRegraMensal. Several
' blocks are gated by glbExercicio and glbUFPrefeitura, so which rules get registered depends on
' the current exercise and state. The later blocks first load a period container with
' subDadosPeriodo and edit its idUtiliza and idImpeditivo columns before passing it to
' CadastraRegra. The first failed registration ends the run with False; otherwise it returns True.
Imports Torravo.CP.clsValidacoesConferencias
Imports System.Data.OleDb
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsValidacoesConferencias


    ''' <summary>
    ''' Walks the rule list from top to bottom and returns True only when no registration call
    ''' reports failure. Rules whose check returns True are skipped and do not affect the result. A
    ''' False return means every block before the failing one has already run and the blocks after
    ''' it were never attempted, so the caller is left with a partly seeded catalog. Each block is
    ''' guarded by its own ExistsRegraInicial call, so a second call retries the failed rule and
    ''' skips the earlier ones if the check reports them.
    ''' </summary>
    Public Function CadastrarRegrasIniciais() As Boolean
        ' One service instance serves every block. All CadastraRegra, CadastraRegraMensal and
        ' subDadosPeriodo calls go through it, so any state it keeps between calls is shared
        ' across the whole run.
        Dim RegrasValidacao As New CP.RegrasValidacoesServico
        ' Declared without New and without an initial value, so it is Nothing until a
        ' subDadosPeriodo call fills it. The code relies on that call to assign it, because
        ' Locate, MoveFirst and FieldByName are used on it right afterwards. The same variable is
        ' reused by every block that builds per-period settings, and each of those blocks calls
        ' subDadosPeriodo again before editing rows.
        Dim rsDadosValidacaoPeriodos As SULibrary.clsContainer

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.AtualizacaoDoPlanoDeContas), CDate6("01/01/2013"), enuValidacoes.AtualizacaoDoPlanoDeContas) Then

            ' Every CadastraRegra block repeats this call shape. The arguments are the description
            ' and the title looked up by the same enum member, the start date also used in the
            ' check above, the message type, the explanatory text, the enum member itself, a
            ' numeric flag of 1 or 0, the record type enuSistema, an extra text (empty here) and a
            ' period container (Nothing here). This is one of only four rules in the function
            ' registered with enuTipoMensagem.Mensagem instead of Alerta; the others are
            ' SaldoAnterior, DisponibilidadeFinanceiraAClassificar and SaldoAtual.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.AtualizacaoDoPlanoDeContas) _
                                                 , Titulos(enuValidacoes.AtualizacaoDoPlanoDeContas) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Mensagem _
                                                 , "Verificar se existem atualizações do plano de contas pendentes de serem realizadas." _
                                                 , enuValidacoes.AtualizacaoDoPlanoDeContas _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                ' A failure stops the whole function here without trying any later rule. The same
                ' early exit follows every registration call below, so the order of the blocks
                ' decides which rules exist after a failure. Nothing registered before this point
                ' is undone.
                Return False
            End If

        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.Convenios), CDate6("01/01/2013"), enuValidacoes.Convenios) Then


            ' Alerta rule in the earliest start-date group. That group runs from
            ' AtualizacaoDoPlanoDeContas through NaturezaDoSaldo and shares one start date and the
            ' flag value 1. Its text concerns agreements that have receipts but were never
            ' settled.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.Convenios) _
                                                 , Titulos(enuValidacoes.Convenios) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar se existem convênios que não foram quitados (convênios que possuem " & _
                                                   "recebimento e ainda não tiveram a sua quitação realizada no produto)." _
                                                 , enuValidacoes.Convenios _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.ReservasDeSaldo), CDate6("01/01/2013"), enuValidacoes.ReservasDeSaldo) Then


            ' Same start-date group and flag 1. The text asks for balance reservations that still
            ' hold available balance, meaning they were neither written off nor reversed. The
            ' string is joined with & across lines, and the trailing space of the first fragment
            ' is what separates the words. Dropping that space would glue two words together in
            ' the stored text.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.ReservasDeSaldo) _
                                                 , Titulos(enuValidacoes.ReservasDeSaldo) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar a existência de reservas de saldos que possuem saldo disponível " & _
                                                   "para uso, ou seja, que ainda não forma baixadas ou estornadas." _
                                                 , enuValidacoes.ReservasDeSaldo _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '----------------------------------------------------------------------- 
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.EncerramentoEmpenhosInscritosRestosEntreExercicios), CDate6("01/01/2013"), enuValidacoes.EncerramentoEmpenhosInscritosRestosEntreExercicios) Then

            ' The account code 6.2.2.1.3.01 appears only inside the text passed to CadastraRegra;
            ' this function does not use it anywhere else. This rule pairs with the
            ' EncerramentoEmpenhosInscritosRestosProcessadosEntreExercicios block further down,
            ' whose text cites 6.2.2.1.3.03.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.EncerramentoEmpenhosInscritosRestosEntreExercicios) _
                                                 , Titulos(enuValidacoes.EncerramentoEmpenhosInscritosRestosEntreExercicios) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar se o somatório dos empenhos orçamentários a liquidar difere Do saldo " & _
                                                   "da conta 6.2.2.1.3.01 (Crédito Empenhado a Liquidar)." _
                                                 , enuValidacoes.EncerramentoEmpenhosInscritosRestosEntreExercicios _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '----------------------------------------------------------------------- 
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.SaldoAnterior), CDate6("01/01/2013"), enuValidacoes.SaldoAnterior) Then

            ' Second of the four Mensagem rules. Its text requires the sum of all opening-balance
            ' debits and credits across every account to be zero. For example, debits of 500
            ' against credits of 500 net to zero, while 500 against 480 leaves a difference of 20.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.SaldoAnterior) _
                                                 , Titulos(enuValidacoes.SaldoAnterior) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Mensagem _
                                                 , "Verificar se o somatório dos movimentos de implantação de saldos (débitos e créditos) de todas as contas contábeis é igual a zero." _
                                                 , enuValidacoes.SaldoAnterior _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '----------------------------------------------------------------------- 
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.DisponibilidadeFinanceiraAClassificar), CDate6("01/01/2013"), enuValidacoes.DisponibilidadeFinanceiraAClassificar) Then


            ' Third Mensagem rule. Its text limits the check to installations integrated with
            ' another system, where the account is set on an integration parameters screen, so the
            ' text itself says where the account comes from. The long string is joined with &, and
            ' each fragment ends in a space to keep the words apart.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.DisponibilidadeFinanceiraAClassificar) _
                                                 , Titulos(enuValidacoes.DisponibilidadeFinanceiraAClassificar) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Mensagem _
                                                 , "Verificar se o saldo da conta contábil que representa a Disponibilidade Financeira a Classificar " & _
                                                   "é igual a zero. Esta verificação é válida apenas para os clientes que possuem " & _
                                                   "integração com o GARMETIX AR e a identificação da conta é realizada no GARMETIX CP em " & _
                                                   "Integrações/Parâmetros/GARMETIX AR." _
                                                 , enuValidacoes.DisponibilidadeFinanceiraAClassificar _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '----------------------------------------------------------------------- 

        If Not ExistsRegraInicial(Descricoes(enuValidacoes.SaldosIdenticos), CDate6("01/01/2013"), enuValidacoes.SaldosIdenticos) Then


            ' Alerta rule whose text refers to levels configured on a separate identical-balances
            ' screen: the sum of the opening and current balances of those levels must be zero.
            ' This block does not create any of those levels; the text only tells the user where
            ' they are maintained.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.SaldosIdenticos) _
                                                 , Titulos(enuValidacoes.SaldosIdenticos) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar se o somatório dos saldos iniciais (implantação de saldos) " & _
                                                   "e finais (saldos atuais) dos níveis cadastrados na regra de saldos " & _
                                                   "idênticos é igual a zero. O cadastro de tais regras é realizado no GARMETIX CP " & _
                                                   "em Arquivos/Cadastro/Contas/Níveis de Saldos Idênticos." _
                                                 , enuValidacoes.SaldosIdenticos _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If
        '----------------------------------------------------------------------- 
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.EncerramentoEmpenhosInscritosRestosProcessadosEntreExercicios), CDate6("01/01/2013"), enuValidacoes.EncerramentoEmpenhosInscritosRestosProcessadosEntreExercicios) Then


            ' Counterpart of the block that cites account 6.2.2.1.3.01: this one compares
            ' commitments payable with the balance of 6.2.2.1.3.03. Both keep the earliest start
            ' date and flag 1, and each is checked and registered on its own, so either can exist
            ' without the other after a partial run.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.EncerramentoEmpenhosInscritosRestosProcessadosEntreExercicios) _
                                                 , Titulos(enuValidacoes.EncerramentoEmpenhosInscritosRestosProcessadosEntreExercicios) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar se o somatório dos empenhos orçamentários a pagar difere " & _
                                                   "do saldo da conta 6.2.2.1.3.03 (Crédito Empenhado Liquidado a Pagar)." _
                                                 , enuValidacoes.EncerramentoEmpenhosInscritosRestosProcessadosEntreExercicios _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.EmpenhosXContratos), CDate6("01/01/2013"), enuValidacoes.EmpenhosXContratos) Then


            ' The text compares the total of commitments in the 'A Liquidar' situation that have
            ' contracts with the remaining available balance of those contracts. Single quotes
            ' inside a VB string are plain characters and need no escaping, unlike the doubled
            ' double quotes used in later texts.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.EmpenhosXContratos) _
                                                 , Titulos(enuValidacoes.EmpenhosXContratos) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar  o valor total de empenhos na situação 'A Liquidar' que possuem " & _
                                                   "Contratos e confrontar com o saldo remanescente (disponível) dos " & _
                                                   "contratos." _
                                                 , enuValidacoes.EmpenhosXContratos _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.EmpenhosGlobaisEEstimativos), CDate6("01/01/2013"), enuValidacoes.EmpenhosGlobaisEEstimativos) Then


            ' Alerta rule in the earliest group. Its text flags global and estimative commitments,
            ' by commitment type, that still have a balance to liquidate.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.EmpenhosGlobaisEEstimativos) _
                                                 , Titulos(enuValidacoes.EmpenhosGlobaisEEstimativos) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar a existência de empenhos Globais e Estimativos " & _
                                                   "(Tipo do Empenho) com saldo a Liquidar." _
                                                 , enuValidacoes.EmpenhosGlobaisEEstimativos _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '----------------------------------------------------------------------- 
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.EmpenhosRecursosAntecipados), CDate6("01/01/2013"), enuValidacoes.EmpenhosRecursosAntecipados) Then


            ' The text concerns commitments of advanced resources whose accountability is still
            ' pending. As with every block of this group, the extra-text argument is an empty
            ' string and no period container is supplied.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.EmpenhosRecursosAntecipados) _
                                                 , Titulos(enuValidacoes.EmpenhosRecursosAntecipados) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar se existem empenhos de recursos antecipados que estão com " & _
                                                   "a prestação de contas pendente." _
                                                 , enuValidacoes.EmpenhosRecursosAntecipados _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '----------------------------------------------------------------------- 
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.IntegracaoCMPP), CDate6("01/01/2013"), enuValidacoes.IntegracaoCMPP) Then


            ' The text asks whether every movement coming from two other integrated systems was
            ' carried into this one. No glbUFPrefeitura or glbExercicio test surrounds this block,
            ' so it applies to every installation.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.IntegracaoCMPP) _
                                                 , Titulos(enuValidacoes.IntegracaoCMPP) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar se todos os movimentos oriundos do GARMETIX PP e do GARMETIX CM foram realizados no GARMETIX CP." _
                                                 , enuValidacoes.IntegracaoCMPP _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '----------------------------------------------------------------------- 
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.SaldoAtual), CDate6("01/01/2013"), enuValidacoes.SaldoAtual) Then


            ' Last of the four Mensagem rules. Its text requires the current balances of all
            ' accounts, summed together, to be zero. It is the current-balance twin of
            ' SaldoAnterior, which does the same for opening balances.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.SaldoAtual) _
                                                 , Titulos(enuValidacoes.SaldoAtual) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Mensagem _
                                                 , "Verificar se o saldo atual de todas as contas contábeis somadas está igual a zero." _
                                                 , enuValidacoes.SaldoAtual _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If
        '----------------------------------------------------------------------- 
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.EncerramentoMes13), CDate6("01/01/2013"), enuValidacoes.EncerramentoMes13) Then


            ' Pairs with the EncerramentoMes14 block just below. The two differ only in the enum
            ' member and in the month number in the text (13 versus 14), so accounts closed in
            ' each of those extra periods are covered by separate rules.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.EncerramentoMes13) _
                                                 , Titulos(enuValidacoes.EncerramentoMes13) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar se o saldo final das contas contábeis identificadas com o encerramento no " & _
                                                    "mês 13 estão com saldo zero." _
                                                 , enuValidacoes.EncerramentoMes13 _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '----------------------------------------------------------------------- 
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.EncerramentoMes14), CDate6("01/01/2013"), enuValidacoes.EncerramentoMes14) Then


            ' Month-14 version of the previous rule, with the same start date, message type and
            ' flag value 1.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.EncerramentoMes14) _
                                                 , Titulos(enuValidacoes.EncerramentoMes14) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar se o saldo final das contas contábeis identificadas com o encerramento no " & _
                                                    "mês 14 estão com saldo zero." _
                                                 , enuValidacoes.EncerramentoMes14 _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If


        '----------------------------------------------------------------------- 
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.NaturezaDoSaldo), CDate6("01/01/2013"), enuValidacoes.NaturezaDoSaldo) Then


            ' Last rule of the earliest start-date group. Its text says that accounts marked as
            ' allowed to invert their balance are left out of the list. So an account whose
            ' balance runs against its registered nature is reported only when that permission is
            ' off.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.NaturezaDoSaldo) _
                                                 , Titulos(enuValidacoes.NaturezaDoSaldo) _
                                                 , CDate6("01/01/2013") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar se o saldo atual da conta está com natureza invertida em relação ao " & _
                                                    "seu cadastro. As contas contábeis que estiverem selecionadas para permitir a " & _
                                                    "inversão de saldos não serão apresentadas nesta verificação." _
                                                 , enuValidacoes.NaturezaDoSaldo _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If
        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.SaldoEmpenhosDeRestos), CDate6("01/01/2014"), enuValidacoes.SaldoEmpenhosDeRestos) Then


            ' Opens a later start-date group of five rules: SaldoEmpenhosDeRestos,
            ' DividaConsolidada, SaldoOrcamentarioPorDestinacaoRecurso, OrdensBancariasEmitidas
            ' and ContasEncerradas. All five pass 0 as the numeric flag instead of 1.
            ' TipoInstituicaoCredora is the only other block with a literal 0 there.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.SaldoEmpenhosDeRestos) _
                                                 , Titulos(enuValidacoes.SaldoEmpenhosDeRestos) _
                                                 , CDate6("01/01/2014") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar se os saldos totais dos Empenhos de Restos batem com os saldos de " & _
                                                    "suas respectivas contas contábeis." _
                                                 , enuValidacoes.SaldoEmpenhosDeRestos _
                                                 , 0, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If
        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.DividaConsolidada), CDate6("01/01/2014"), enuValidacoes.DividaConsolidada) Then


            ' Flag 0 like the rest of its group. The text is about the integrity of
            ' current-account balances relative to the fact that created them.
            ' IntegridadeDosSaldosContabeis reuses similar wording later but is registered through
            ' CadastraRegraMensal instead.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.DividaConsolidada) _
                                                 , Titulos(enuValidacoes.DividaConsolidada) _
                                                 , CDate6("01/01/2014") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar a integridade dos saldos das Contas Correntes em relação ao fato que o originou." _
                                                 , enuValidacoes.DividaConsolidada _
                                                 , 0, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '-----------------------------------------------------------------------@
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.SaldoOrcamentarioPorDestinacaoRecurso), CDate6("01/01/2014"), enuValidacoes.SaldoOrcamentarioPorDestinacaoRecurso) Then

            ' Flag 0. The text points at the credit balance of level 8.2.1.1.1, and the space
            ' before its final period is part of the stored string.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.SaldoOrcamentarioPorDestinacaoRecurso) _
                                                 , Titulos(enuValidacoes.SaldoOrcamentarioPorDestinacaoRecurso) _
                                                 , CDate6("01/01/2014") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar o saldo credor do nível contábil 8.2.1.1.1 ." _
                                                 , enuValidacoes.SaldoOrcamentarioPorDestinacaoRecurso _
                                                 , 0, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.OrdensBancariasEmitidas), CDate6("01/01/2014"), enuValidacoes.OrdensBancariasEmitidas) Then


            ' Flag 0. The text looks for bank orders still in the Emitidas situation.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.OrdensBancariasEmitidas) _
                                                 , Titulos(enuValidacoes.OrdensBancariasEmitidas) _
                                                 , CDate6("01/01/2014") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar a existência de Ordens Bancárias com situação igual a Emitidas." _
                                                 , enuValidacoes.OrdensBancariasEmitidas _
                                                 , 0, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.ContasEncerradas), CDate6("01/01/2014"), enuValidacoes.ContasEncerradas) Then


            ' Last of the flag-0 group. The text targets accounts registered as not to be closed
            ' that still have a partial or final closing movement.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.ContasEncerradas) _
                                                 , Titulos(enuValidacoes.ContasEncerradas) _
                                                 , CDate6("01/01/2014") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar as Contas Contábeis cadastradas para não serem encerradas e que possuem " & _
                                                    "movimento de Encerramento Parcial ou Final." _
                                                 , enuValidacoes.ContasEncerradas _
                                                 , 0, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If
        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.AtualizacaoParcialGP), CDate6("01/01/2015"), enuValidacoes.AtualizacaoParcialGP) Then


            ' Starts a start-date group that returns to flag 1. The text gives the user a recovery
            ' path: open the update screen named in it and finish a file from another system that
            ' was only partly applied.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.AtualizacaoParcialGP) _
                                                 , Titulos(enuValidacoes.AtualizacaoParcialGP) _
                                                 , CDate6("01/01/2015") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar se existe um arquivo do GARMETIX GP que foi atualizado parcialmente. " & _
                                                    "Caso necessário acessar a tela de Atualização de Lançamentos do GARMETIX GP " & _
                                                    "(CP / Arquivos / Integração de Sistemas) e concluir a atualização do mesmo." _
                                                 , enuValidacoes.AtualizacaoParcialGP _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.SaldosCorrentesInvertidos), CDate6("01/01/2015"), enuValidacoes.SaldosCorrentesInvertidos) Then


            ' The text flags accounts whose current balances run against the account's nature. It
            ' overlaps in subject with NaturezaDoSaldo, but the two are separate enum members and
            ' each is checked and registered on its own.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.SaldosCorrentesInvertidos) _
                                                 , Titulos(enuValidacoes.SaldosCorrentesInvertidos) _
                                                 , CDate6("01/01/2015") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar as Contas Contábeis com os saldos correntes invertidos em relação à natureza da conta." _
                                                 , enuValidacoes.SaldosCorrentesInvertidos _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.IdentificadorSuperavitFinanceirodasContas), CDate6("01/01/2015"), enuValidacoes.IdentificadorSuperavitFinanceirodasContas) Then


            ' The text flags account movements whose financial-surplus identifier differs from the
            ' one on the account record. It shares its start date with the other rules of this
            ' group.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.IdentificadorSuperavitFinanceirodasContas) _
                                                 , Titulos(enuValidacoes.IdentificadorSuperavitFinanceirodasContas) _
                                                 , CDate6("01/01/2015") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar as Contas Contábeis com movimentos que o Identificador do Superávit Financeiro está divergente do cadastro da conta." _
                                                 , enuValidacoes.IdentificadorSuperavitFinanceirodasContas _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If
        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.BloquearMesGarmetixAr), CDate6("01/01/2015"), enuValidacoes.BloquearMesGarmetixAr) Then

            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.BloqueioGarmetixAr) _
                                                 , Titulos(enuValidacoes.BloqueioGarmetixAr) _
                                                 , CDate6("01/01/2015") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar se todos os meses estão bloqueados do GARMETIX AR." _
                                                 , enuValidacoes.BloqueioGarmetixAr _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If
        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.IntegridadeMovimentosDDR), CDate6("01/01/2015"), enuValidacoes.IntegridadeMovimentosDDR) Then

            ' DDR appears again in the ConciliacaoDDR rules registered later with
            ' CadastraRegraMensal. This one uses plain CadastraRegra, so it takes no month or
            ' blocking argument.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.IntegridadeMovimentosDDR) _
                                                 , Titulos(enuValidacoes.IntegridadeMovimentosDDR) _
                                                 , CDate6("01/01/2015") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verifica a integridade dos movimentos de controle da DDR" _
                                                 , enuValidacoes.IntegridadeMovimentosDDR _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If
        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.BalancoFinanceiroIgualdadeEntreRegistros2016), CDate6("01/01/2016"), enuValidacoes.BalancoFinanceiroIgualdadeEntreRegistros2016) Then

            ' Starts a four-rule group that checks report totals. Here the 'Ingressos' and
            ' 'Dispêndios' columns of the financial balance must be equal. For example, 1,200 on
            ' each side passes, while 1,200 against 1,150 leaves a difference of 50.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.BalancoFinanceiroIgualdadeEntreRegistros2016) _
                                                 , Titulos(enuValidacoes.BalancoFinanceiroIgualdadeEntreRegistros2016) _
                                                 , CDate6("01/01/2016") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "O valor total das colunas 'Ingressos' e 'Dispêndios' deve ser igual" _
                                                 , enuValidacoes.BalancoFinanceiroIgualdadeEntreRegistros2016 _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If
        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.BalancoPatrimonialIgualdadeEntreRegistros2016), CDate6("01/01/2016"), enuValidacoes.BalancoPatrimonialIgualdadeEntreRegistros2016) Then

            ' Same equality idea for the balance sheet: the 'Ativo' total must equal the 'Passivo
            ' e Patrimônio Líquido' total.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.BalancoPatrimonialIgualdadeEntreRegistros2016) _
                                                 , Titulos(enuValidacoes.BalancoPatrimonialIgualdadeEntreRegistros2016) _
                                                 , CDate6("01/01/2016") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "O valor total das colunas 'Ativo' e 'Passivo e Patrimônio Líquido' devem ser iguais" _
                                                 , enuValidacoes.BalancoPatrimonialIgualdadeEntreRegistros2016 _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.DemonstracaoFluxoCaixa2016), CDate6("01/01/2016"), enuValidacoes.DemonstracaoFluxoCaixa2016) Then

            ' The text states a derived value: net cash generation must equal the final cash
            ' balance minus the initial cash balance. For example, an initial balance of 300 and a
            ' final balance of 420 require a net generation line of 120; a line showing 100 leaves
            ' 20 unexplained.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.DemonstracaoFluxoCaixa2016) _
                                                 , Titulos(enuValidacoes.DemonstracaoFluxoCaixa2016) _
                                                 , CDate6("01/01/2016") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "O valor da linha 'Geração Líquida de Caixa e Equivalente de Caixa' deve ser igual ao valor da diferença " & _
                                                    "entre as linhas 'Caixa e Equivalente de Caixa Saldo Final' e 'Caixa e Equivalentes de Caixa Saldo Inicial'" _
                                                 , enuValidacoes.DemonstracaoFluxoCaixa2016 _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.ElementoComumObrigatorio), CDate6("01/01/2016"), enuValidacoes.ElementoComumObrigatorio) Then


            ' The text embeds vbCrLf pairs, so the stored explanation spans paragraphs: the rule
            ' statement, a blank line, then two recovery steps naming administration screens.
            ' Those constants are the only line breaks in the string, so keep them if the text is
            ' edited.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.ElementoComumObrigatorio) _
                                                 , Titulos(enuValidacoes.ElementoComumObrigatorio) _
                                                 , CDate6("01/01/2016") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verifica se os Elementos Comuns Obrigatório das movimentações de Conta Corrente estão informados" & vbCrLf & vbCrLf & _
                                                    "Utilizar as funcionalidade (CPADM \ Arquicos \ Recupera Integridade) na opção 'Demais operações' e " & vbCrLf & _
                                                    "refaça a Movimentação de Conta Corrente em (CPADM \ Arquivos \ Conta Corrente \ Movimentação de Conta Corrente) para os lançamentos criticados." _
                                                 , enuValidacoes.ElementoComumObrigatorio _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If

        End If

        '-----------------------------------------------------------------------
        If glbExercicio >= 2017 Then
            ' The enclosing test on glbExercicio wraps six rules. When the current exercise is
            ' below the threshold, none of them is even checked; a later run in a qualifying
            ' exercise registers those the check does not report. Inside the group each rule keeps
            ' its own early return, so one failure also skips the rest of the group and everything
            ' after it.
            If Not ExistsRegraInicial(Descricoes(enuValidacoes.IntegracaoGOVBRxGOVBRLC2017), CDate6("01/01/2017"), enuValidacoes.IntegracaoGOVBRxGOVBRLC2017) Then

                ' The text flags commitment requests created in another integrated system that
                ' were never written off here.
                If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.IntegracaoGOVBRxGOVBRLC2017) _
                                                     , Titulos(enuValidacoes.IntegracaoGOVBRxGOVBRLC2017) _
                                                     , CDate6("01/01/2017") _
                                                     , enuTipoMensagem.Alerta _
                                                     , "Verifica a existência de Pedidos de Empenhos gerados no GARMETIX LC que ainda não foram baixados no GARMETIX CP" _
                                                     , enuValidacoes.IntegracaoGOVBRxGOVBRLC2017 _
                                                     , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                    ' This return also skips the remaining five rules of the exercise group and
                    ' every block after the group.
                    Return False
                End If

            End If

            If Not ExistsRegraInicial(Descricoes(enuValidacoes.EncerramentoParcial2017), CDate6("01/01/2017"), enuValidacoes.EncerramentoParcial2017) Then
                ' The text targets bank accounts with pending items in bank reconciliation. The
                ' check and the registration use the same enum member and start date, like the
                ' other blocks in the group.
                If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.EncerramentoParcial2017) _
                                                     , Titulos(enuValidacoes.EncerramentoParcial2017) _
                                                     , CDate6("01/01/2017") _
                                                     , enuTipoMensagem.Alerta _
                                                     , "Verifica as contas bancárias que possuem pendências nas Conciliações Bancárias." _
                                                     , enuValidacoes.EncerramentoParcial2017 _
                                                     , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                    Return False
                End If
            End If

            If Not ExistsRegraInicial(Descricoes(enuValidacoes.ContaContabilUnilateral2017), CDate6("01/01/2017"), enuValidacoes.ContaContabilUnilateral2017) Then
                ' The text flags accounting movements whose debit or credit nature differs from
                ' the balance nature of the account. It is the movement-level counterpart of the
                ' balance-level NaturezaDoSaldo rule.
                If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.ContaContabilUnilateral2017) _
                                                     , Titulos(enuValidacoes.ContaContabilUnilateral2017) _
                                                     , CDate6("01/01/2017") _
                                                     , enuTipoMensagem.Alerta _
                                                     , "Verifica a existência de movimentação contábil com natureza (Devedora ou Credora) diferente da Natureza do Saldo da Conta Contábil." _
                                                     , enuValidacoes.ContaContabilUnilateral2017 _
                                                     , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                    Return False
                End If

            End If

            If Not ExistsRegraInicial(Descricoes(enuValidacoes.EmpenhoExtraPagar2017), CDate6("01/01/2017"), enuValidacoes.EmpenhoExtraPagar2017) Then
                ' Compares extra-budget commitments payable that come from retentions on budget or
                ' leftover commitments with the credit balance of level 8.2.1.1.3.02.00. The next
                ' block compares those without such an origin with 8.2.1.1.3.03.00, so together
                ' the two split the same population by origin.
                If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.EmpenhoExtraPagar2017) _
                                                     , Titulos(enuValidacoes.EmpenhoExtraPagar2017) _
                                                     , CDate6("01/01/2017") _
                                                     , enuTipoMensagem.Alerta _
                                                     , "Efetua a comparação do valor dos Empenhos Extraorçamentários a Pagar com Origem em Retenção de Empenho Orçamentário ou de Restos a Pagar com o Saldo Credor do Nível Contábil 8.2.1.1.3.02.00." _
                                                     , enuValidacoes.EmpenhoExtraPagar2017 _
                                                     , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                    Return False
                End If
            End If

            If Not ExistsRegraInicial(Descricoes(enuValidacoes.EmpenhoExtraPagarSemOrigem2017), CDate6("01/01/2017"), enuValidacoes.EmpenhoExtraPagarSemOrigem2017) Then
                ' Without-origin half of the pair, with the same start date, flag and message type
                ' as the with-origin rule above.
                If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.EmpenhoExtraPagarSemOrigem2017) _
                                                     , Titulos(enuValidacoes.EmpenhoExtraPagarSemOrigem2017) _
                                                     , CDate6("01/01/2017") _
                                                     , enuTipoMensagem.Alerta _
                                                     , "Efetua a comparação do valor dos Empenhos Extraorçamentários a Pagar sem Origem em Retenção de Empenho Orçamentário ou de Restos a Pagar com o Saldo Credor do Nível Contábil 8.2.1.1.3.03.00." _
                                                     , enuValidacoes.EmpenhoExtraPagarSemOrigem2017 _
                                                     , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                    Return False
                End If
            End If

            If Not ExistsRegraInicial(Descricoes(enuValidacoes.NaturezasDesativadasComSaldoConta2017), CDate6("01/01/2017"), enuValidacoes.NaturezasDesativadasComSaldoConta2017) Then
                ' Last rule inside the exercise gate. Its text flags revenue natures that were
                ' deactivated while still holding a current-account balance. The gate's End If
                ' follows, so a block added after this one is no longer limited by glbExercicio.
                If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.NaturezasDesativadasComSaldoConta2017) _
                                                , Titulos(enuValidacoes.NaturezasDesativadasComSaldoConta2017) _
                                                , CDate6("01/01/2017") _
                                                , enuTipoMensagem.Alerta _
                                                , "Verifica a existência de Naturezas das Receitas desativadas com saldo de conta corrente." _
                                                , enuValidacoes.NaturezasDesativadasComSaldoConta2017 _
                                                , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                    Return False
                End If
            End If
        End If

        '-----------------------------------------------------------------------
        If glbExercicio >= 2018 AndAlso glbUFPrefeitura = "SC" Then
            ' Needs both a minimum exercise and the state code SC. With AndAlso, the state is
            ' compared only after the exercise test passes, and the check runs only when both
            ' hold.
            If Not ExistsRegraInicial(Descricoes(enuValidacoes.QuebraSequenciaNumEmpSC), CDate6("01/01/2018"), enuValidacoes.QuebraSequenciaNumEmpSC) Then

                ' First use of CadastraRegraMensal. Its first nine arguments match CadastraRegra,
                ' but in place of a period container it takes an enuMesesEncerramento value and an
                ' enuBloqueiaData value. Dezembro with Bloqueia is also passed by
                ' ContabilizacaoPendente, RelacionamentoPlanoDeContasDaMSC, ValidaSaldoDisponivel
                ' and the two SP nature rules.
                If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.QuebraSequenciaNumEmpSC) _
                                                     , Titulos(enuValidacoes.QuebraSequenciaNumEmpSC) _
                                                     , CDate6("01/01/2018") _
                                                     , enuTipoMensagem.Alerta _
                                                     , "Verifica a existência de quebra de sequencia da numeração dos empenhos orçamentários na competência atual." _
                                                     , enuValidacoes.QuebraSequenciaNumEmpSC _
                                                     , 1, enuTipoRegistro.enuSistema, "" _
                                                     , enuMesesEncerramento.Dezembro, enuBloqueiaData.Bloqueia) Then
                    ' Failing here skips every later block, including the ungated ones that follow
                    ' this state gate.
                    Return False
                End If
            End If
        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.ContaDesativadaComSaldo), CDate6("01/01/2019"), enuValidacoes.ContaDesativadaComSaldo) Then
            ' Has no gate, so it applies to every installation. Its start date is later than those
            ' of the two CadastraRegraMensal blocks that follow, so the blocks are not sorted by
            ' start date, and only their position decides which ones run before a failure.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.ContaDesativadaComSaldo) _
                                                 , Titulos(enuValidacoes.ContaDesativadaComSaldo) _
                                                 , CDate6("01/01/2019") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verifica a existência de Contas Contábeis desativadas com saldo." _
                                                 , enuValidacoes.ContaDesativadaComSaldo _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.IntegridadeDosSaldosContabeis), CDate6("01/01/2018"), enuValidacoes.IntegridadeDosSaldosContabeis) Then

            ' The only monthly rule passed Dezembro15 instead of Dezembro, together with Bloqueia.
            ' Every other CadastraRegraMensal call in the function passes Dezembro.
            If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.IntegridadeDosSaldosContabeis) _
                                                 , Titulos(enuValidacoes.IntegridadeDosSaldosContabeis) _
                                                 , CDate6("01/01/2018") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verificar a integridade dos saldos contábeis em relação ao fato que o originou." _
                                                 , enuValidacoes.IntegridadeDosSaldosContabeis _
                                                 , 1, enuTipoRegistro.enuSistema, "" _
                                                 , enuMesesEncerramento.Dezembro15, enuBloqueiaData.Bloqueia) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.ContabilizacaoPendente), CDate6("01/01/2018"), enuValidacoes.ContabilizacaoPendente) Then

            ' The text flags accounting postings whose status is pending or error. It is a monthly
            ' rule with Dezembro and Bloqueia.
            If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.ContabilizacaoPendente) _
                                                 , Titulos(enuValidacoes.ContabilizacaoPendente) _
                                                 , CDate6("01/01/2018") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verifica a existência de registros de contabilização com status de pendente ou com erro." _
                                                 , enuValidacoes.ContabilizacaoPendente _
                                                 , 1, enuTipoRegistro.enuSistema, "" _
                                                 , enuMesesEncerramento.Dezembro, enuBloqueiaData.Bloqueia) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.NatDespAnaliticaRelac), CDate6("01/01/2019"), enuValidacoes.NatDespAnaliticaRelac) Then

            ' Passes a VB date literal instead of a CDate6 string. VB date literals are always
            ' read as month/day/year and fixed at compile time, so this value does not depend on
            ' regional settings, while the matching check above still uses CDate6. The rule is
            ' registered with NaoBloqueia. Its text joins lines with + and vbCrLf, and its doubled
            ' quotes become single double-quote characters in the stored string.
            If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.NatDespAnaliticaRelac) _
                                                 , Titulos(enuValidacoes.NatDespAnaliticaRelac) _
                                                 , #1/1/2019# _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verifica se existem naturezas de despesa (analíticas) relacionadas com naturezas de despesa (sintéticas) na Matriz de Saldos Contábeis (MSC)." + vbCrLf + vbCrLf + _
                                                   "Favor alterar o relacionamento das naturezas de despesa listas abaixo através da funcionalidade Matriz de Saldos Contábeis disponível no GARMETIX CP (Relatórios \ Anexos \ SICONFI) utilizando a opção ""Relacionamento das Naturezas MSC""." _
                                                 , enuValidacoes.NatDespAnaliticaRelac _
                                                 , 1, enuTipoRegistro.enuSistema, "" _
                                                 , enuMesesEncerramento.Dezembro, enuBloqueiaData.NaoBloqueia) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.DepreciacaoGarmetixPp), CDate6("01/01/2019"), enuValidacoes.DepreciacaoGarmetixPp) Then
            ' Plain CadastraRegra with no gate. The text flags depreciation records that come from
            ' another integrated system.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.DepreciacaoGarmetixPp) _
                                                 , Titulos(enuValidacoes.DepreciacaoGarmetixPp) _
                                                 , CDate6("01/01/2019") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verifica a existência de registros de depreciação do GARMETIX PP." _
                                                 , enuValidacoes.DepreciacaoGarmetixPp _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If
        End If
        '-----------------------------------------------------------------------
        If glbUFPrefeitura = "SC" AndAlso Not ExistsRegraInicial(Descricoes(enuValidacoes.TipoInstituicaoCredora), CDate6("01/01/2019"), enuValidacoes.TipoInstituicaoCredora) Then
            ' The state test comes first in the condition, so for any state other than SC
            ' ExistsRegraInicial is never called. This block passes flag 0, the last literal 0 in
            ' the function.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.TipoInstituicaoCredora) _
                                                 , Titulos(enuValidacoes.TipoInstituicaoCredora) _
                                                 , CDate6("01/01/2019") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verifica a existência de credores com Dívida Fundada e que não foi informado o Tipo de Instituição Credora." _
                                                 , enuValidacoes.TipoInstituicaoCredora _
                                                 , 0, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.RelacionamentoDestinacaoRecurso), CDate6("01/01/2019"), enuValidacoes.RelacionamentoDestinacaoRecurso) Then

            ' Loads the period rows for this rule; Nothing as the second argument is the only form
            ' used in this function. The container must be filled before Locate below, since the
            ' variable is otherwise Nothing.
            Call RegrasValidacao.subDadosPeriodo(rsDadosValidacaoPeriodos, Nothing)

            ' Locate is used as a found flag for the row whose idMes equals Dezembro13. Only that
            ' row is edited; every other row keeps the values subDadosPeriodo loaded. If no such
            ' row exists, nothing changes and the rule is still registered with the unedited
            ' container.
            If rsDadosValidacaoPeriodos.Locate("idMes", enuMesesEncerramento.Dezembro13) Then
                ' Sets the located period as used and blocking. The two columns are written
                ' through different accessors, AsBoolean for idUtiliza and AsInteger for
                ' idImpeditivo.
                rsDadosValidacaoPeriodos.FieldByName("idUtiliza").AsBoolean = True
                rsDadosValidacaoPeriodos.FieldByName("idImpeditivo").AsInteger = enuBloqueiaData.Bloqueia
            End If

            ' First block that passes a period container to CadastraRegra instead of Nothing. It
            ' also supplies a non-empty extra text naming the screen where the problem is fixed.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.RelacionamentoDestinacaoRecurso) _
                                                 , Titulos(enuValidacoes.RelacionamentoDestinacaoRecurso) _
                                                 , CDate6("01/01/2019") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verifica a existência de fonte de recurso nos Detalhamentos do Conta Corrente do TCE que não possuem relacionamento com a MSC." _
                                                 , enuValidacoes.RelacionamentoDestinacaoRecurso _
                                                 , 1, enuTipoRegistro.enuSistema _
                                                 , "Realizar os ajustes necessários na tela de Relacionamento da Destinação de Recursos (CP / Relatórios / Anexos / SICONFI / Matriz de Saldos Contábeis)." _
                                                 , rsDadosValidacaoPeriodos _
                                                   ) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If glbExercicio >= 2019 AndAlso glbUFPrefeitura = "SP" AndAlso Not ExistsRegraInicial(Descricoes(enuValidacoes.AjustaSaldosCorrentesValidaFontesFisiscaisSP), CDate6("01/01/2019"), enuValidacoes.AjustaSaldosCorrentesValidaFontesFisiscaisSP) Then
            ' The condition has three parts: a minimum exercise, the state SP, and the check.
            ' AndAlso evaluates them left to right and stops at the first False, so the check runs
            ' only for SP installations in a qualifying exercise.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.AjustaSaldosCorrentesValidaFontesFisiscaisSP) _
                                                 , Titulos(enuValidacoes.AjustaSaldosCorrentesValidaFontesFisiscaisSP) _
                                                 , CDate6("01/01/2019") _
                                                 , enuTipoMensagem.Alerta _
                                                 , "Verifica se a funcionalidade Ajuste de Saldos Correntes - Dotação Utilizada foi executada no mês da validação." _
                                                 , enuValidacoes.AjustaSaldosCorrentesValidaFontesFisiscaisSP _
                                                 , 1, enuTipoRegistro.enuSistema, "", Nothing) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.RelacionamentoPlanoDeContasDaMSC), CDate6("01/01/2020"), enuValidacoes.RelacionamentoPlanoDeContasDaMSC) Then


            ' Monthly rule with Dezembro, Bloqueia and a non-empty extra text. The closing
            ' parenthesis and Then sit on their own line, which VB accepts because the line before
            ' ends with the continuation underscore.
            If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.RelacionamentoPlanoDeContasDaMSC) _
                                                       , Titulos(enuValidacoes.RelacionamentoPlanoDeContasDaMSC) _
                                                       , CDate6("01/01/2020") _
                                                       , enuTipoMensagem.Alerta _
                                                       , "Verifica a existência de contas contábeis que não possuem relacionamento com a MSC ou estão relacionadas com niveis sintéticos." _
                                                       , enuValidacoes.RelacionamentoPlanoDeContasDaMSC _
                                                       , 1, enuTipoRegistro.enuSistema _
                                                       , "Realizar os ajustes necessários na tela de Relacionamento do Plano de Contas da MSC (CP / Relatórios / Anexos / SICONFI / Matriz de Saldos Contábeis)." _
                                                       , enuMesesEncerramento.Dezembro, enuBloqueiaData.Bloqueia) _
                                                     Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If glbExercicio = 2020 AndAlso glbUFPrefeitura = "RS" AndAlso Not ExistsRegraInicial(Descricoes(enuValidacoes.ValidaSaldoDisponivel), CDate6("01/01/2020"), enuValidacoes.ValidaSaldoDisponivel) Then
            ' Gated on glbExercicio being equal to, not at least, the stated year, and on state
            ' RS. So the rule is checked and created only during that single exercise and never in
            ' any other.
            If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.ValidaSaldoDisponivel) _
                                                       , Titulos(enuValidacoes.ValidaSaldoDisponivel) _
                                                       , CDate6("01/01/2020") _
                                                       , enuTipoMensagem.Alerta _
                                                       , "Verifica a existência de despesas com saldo disponível menor do que zero." _
                                                       , enuValidacoes.ValidaSaldoDisponivel _
                                                       , 1, enuTipoRegistro.enuSistema, "" _
                                                       , enuMesesEncerramento.Dezembro, enuBloqueiaData.Bloqueia) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If glbExercicio >= 2020 AndAlso glbUFPrefeitura = "SP" Then
            ' Two rules inside an SP gate for qualifying exercises. Each has its own check and its
            ' own early return.
            If Not ExistsRegraInicial(Descricoes(enuValidacoes.NaturezaDaReceitaDesativadaComMovimentacao), CDate6("01/01/2020"), enuValidacoes.NaturezaDaReceitaDesativadaComMovimentacao) Then


                ' The extra text is built with + and vbCrLf. Its continuation lines begin with
                ' runs of spaces that become part of the stored string, which gives an indented,
                ' multi-line guidance block with three numbered steps. The doubled double quotes
                ' become literal quote characters around the tab and button names.
                If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.NaturezaDaReceitaDesativadaComMovimentacao) _
                                                           , Titulos(enuValidacoes.NaturezaDaReceitaDesativadaComMovimentacao) _
                                                           , CDate6("01/01/2020") _
                                                           , enuTipoMensagem.Alerta _
                                                           , "Natureza da Receita Desativada com Movimentação nas Contas Contábeis de Execução Orçamentária 5.2.1.X e 6.2.1.X." _
                                                           , enuValidacoes.NaturezaDaReceitaDesativadaComMovimentacao _
                                                           , 1, enuTipoRegistro.enuSistema, _
                                                           "Existem naturezas de receita que estão desativadas pelo Tribunal de Contas mas que " + vbCrLf + _
                                                           "                                     possuem movimentação nas contas de Execução Orçamentária no Exercício (5.2.1.X e 6.2.1.X)." + vbCrLf + _
                                                           "                                     Realize os procedimentos abaixo para correção da situação:" + vbCrLf + _
                                                           "                                     1º - Acesse a funcionalidade (CPADM / Arquivos / Ajustes / Manutenção das Alterações Realizadas pelo TCE-STN) " + vbCrLf + _
                                                           "                                     2º - Na aba ""Natureza de Receita"" clique no botão ""Consulta (ALT + C)"" " + vbCrLf + _
                                                           "                                     3º - Verifique quais Naturezas da Receita estão desativadas e realize o relacionamento na coluna Natureza de Receita (Destino). " + vbCrLf + _
                                                           "                                     Caso a rotina seja executada e a critica persista, refaça a Movimentação de Conta Corrente em " + vbCrLf + _
                                                           "                                     (CPADM / Arquivos / Conta Corrente / Movimentação de Conta Corrente) para os códigos contábeis criticados." _
                                                           , enuMesesEncerramento.Dezembro, enuBloqueiaData.Bloqueia _
                                                         ) Then
                    ' A failure here also skips the expense counterpart below and every later
                    ' block.
                    Return False
                End If
            End If

            If Not ExistsRegraInicial(Descricoes(enuValidacoes.NaturezaDaDespesaDesativadaComMovimentacao), CDate6("01/01/2020"), enuValidacoes.NaturezaDaDespesaDesativadaComMovimentacao) Then

                ' Expense counterpart of the revenue rule above, with the same layout of steps and
                ' the same Dezembro and Bloqueia arguments. The two texts differ in the account
                ' ranges (5.2.2.X and 6.2.2.X here) and in the tab name.
                If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.NaturezaDaDespesaDesativadaComMovimentacao) _
                                                          , Titulos(enuValidacoes.NaturezaDaDespesaDesativadaComMovimentacao) _
                                                          , CDate6("01/01/2020") _
                                                          , enuTipoMensagem.Alerta _
                                                          , "Natureza da Despesa Desativada com Movimentação nas Contas Contábeis de Execução Orçamentária 5.2.2.X e 6.2.2.X." _
                                                          , enuValidacoes.NaturezaDaDespesaDesativadaComMovimentacao _
                                                          , 1, enuTipoRegistro.enuSistema, _
                                                           "Existem naturezas de despesa que estão desativadas pelo Tribunal de Contas mas que " + vbCrLf + _
                                                           "                                     possuem movimentação nas contas de Execução Orçamentária no Exercício (5.2.2.X e 6.2.2.X). " + vbCrLf + _
                                                           "                                     Realize os procedimentos abaixo para correção da situação:" + vbCrLf + _
                                                           "                                     1º - Acesse a funcionalidade (CPADM / Arquivos / Ajustes / Manutenção das Alterações Realizadas pelo TCE-STN) " + vbCrLf + _
                                                           "                                     2º - Na aba ""Natureza de Despesa"" clique no botão ""Consulta (ALT + C)""" + vbCrLf + _
                                                           "                                     3º - Verifique quais Naturezas da Despesa estão desativadas e realize o relacionamento na coluna Natureza de Despesa (Destino). " + vbCrLf + _
                                                           "                                     Caso a rotina seja executada e a critica persista, refaça a Movimentação de Conta Corrente em " + vbCrLf + _
                                                           "                                     (CPADM / Arquivos / Conta Corrente / Movimentação de Conta Corrente) para os códigos contábeis criticados." _
                                                          , enuMesesEncerramento.Dezembro, enuBloqueiaData.Bloqueia _
                                                         ) Then
                    Return False
                End If
            End If
        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.ValidacaoIntegridadeBase), CDate6("01/01/2020"), enuValidacoes.ValidacaoIntegridadeBase) Then
            ' Monthly rule with no gate, passed NaoBloqueia. Its extra text says the validation
            ' does not prevent monthly or exercise closing, which is consistent with the
            ' NaoBloqueia argument given here.
            If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.ValidacaoIntegridadeBase) _
                                              , Titulos(enuValidacoes.ValidacaoIntegridadeBase) _
                                              , CDate6("01/01/2020") _
                                              , enuTipoMensagem.Alerta _
                                              , "Verifica se as configurações das bases de dados estão de acordo com o esperado." _
                                              , enuValidacoes.ValidacaoIntegridadeBase _
                                              , 1, enuTipoRegistro.enuSistema, _
                                              "Esta validação tem o objetivo de garantir que a estrutura do banco de dados está de acordo com os padrões estabelecidos pelo produto." + vbCrLf + vbCrLf + _
                                              "Estamos trabalhando de forma gradativa para ajustar todas as inconsistências encontradas por esta  validação, por isso, não é necessário abrir chamado a central de atendimento, pois nossa equipe está atuando neste processo de manutenção." + vbCrLf + vbCrLf + _
                                              "Informamos também que esta validação não impede o processo de Encerramento Mensal, Encerramento de Exercício ou qualquer outro processo do produto." _
                                              , enuMesesEncerramento.Dezembro, enuBloqueiaData.NaoBloqueia) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.ConciliacaoDDR8211), CDate6("01/01/2020"), enuValidacoes.ConciliacaoDDR8211) Then
            ' First of the DDR reconciliation rules, which all use Dezembro and NaoBloqueia. The
            ' text compares the credit balance of 8.2.1.1.2.01 with unprocessed leftover
            ' commitments to liquidate plus budget commitments to liquidate, grouped by managing
            ' unit and resource source. For example, a group with 800 in leftovers and 200 in
            ' current commitments needs a credit balance of 1,000.
            If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.ConciliacaoDDR8211) _
                                              , Titulos(enuValidacoes.ConciliacaoDDR8211) _
                                              , CDate6("01/01/2020") _
                                              , enuTipoMensagem.Alerta _
                                              , "Verifica se o Saldo Credor do Nível Contábil 8.2.1.1.2.01 - DDR - Comprometida por Empenhos a Liquidar está igual ao Saldo dos Restos a Pagar Não Processados a Liquidar somados ao Saldo dos Empenhos Orçamentários a Liquidar agrupados por Unidade Gestora e Fontes de Recurso." _
                                              , enuValidacoes.ConciliacaoDDR8211 _
                                              , 1, enuTipoRegistro.enuSistema, _
                                              "Saldo Credor do Nível Contábil 8.2.1.1.2.01 agrupado por Unidade Gestora e Fonte de Recurso está diferente do Saldo dos Restos a Pagar Não Processados a Liquidar somados ao Saldo dos Empenhos Orçamentários a Liquidar." _
                                              , enuMesesEncerramento.Dezembro, enuBloqueiaData.NaoBloqueia) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.ConciliacaoDDR8213), CDate6("01/01/2020"), enuValidacoes.ConciliacaoDDR8213) Then
            ' Same pattern for 8.2.1.1.3.01, compared with leftovers liquidated and payable plus
            ' budget commitments payable. For example, 150 plus 350 needs a balance of 500 for
            ' that unit and source.
            If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.ConciliacaoDDR8213) _
                                              , Titulos(enuValidacoes.ConciliacaoDDR8213) _
                                              , CDate6("01/01/2020") _
                                              , enuTipoMensagem.Alerta _
                                              , "Verifica se o Saldo Credor do Nível Contábil 8.2.1.1.3.01 - Comprometida por Liquidação está igual ao Saldo dos Restos a Pagar Liquidados a Pagar somado ao Saldo dos Empenhos Orçamentários a Pagar agrupados por Unidade Gestora e Fontes de Recurso." _
                                              , enuValidacoes.ConciliacaoDDR8213 _
                                              , 1, enuTipoRegistro.enuSistema, _
                                              "Saldo Credor do Nível Contábil 8.2.1.1.3.01 agrupado por Unidade Gestora e Fonte de Recurso está diferente do Saldo dos Restos a Pagar Liquidados a Pagar somado ao Saldo dos Empenhos Orçamentários a Pagar." _
                                              , enuMesesEncerramento.Dezembro, enuBloqueiaData.NaoBloqueia) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If ExisteFR_CC_TCE_Conta_Nivel("8.2.1.1.3.02") AndAlso ExisteFR_CC_TCE_Conta_Nivel("2.1.8.8._.01") Then
            ' The enclosing condition calls ExisteFR_CC_TCE_Conta_Nivel for two level patterns and
            ' needs both to return True; AndAlso skips the second call when the first returns
            ' False. The start date is built from glbExercicio rather than fixed: a value N gives
            ' "01/01/" followed by N. The check and the registration use the same expression, so
            ' the two agree.
            If Not ExistsRegraInicial(Descricoes(enuValidacoes.ConciliacaoDDR8213_2Ord), CDate6("01/01/" & glbExercicio), enuValidacoes.ConciliacaoDDR8213_2Ord) Then
                ' Compares the credit balance of 8.2.1.1.3.02 with the credit balance of level
                ' 2.1.8.8.X.01, grouped by managing unit and source. It is monthly with Dezembro
                ' and NaoBloqueia, like the other DDR reconciliations.
                If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.ConciliacaoDDR8213_2Ord) _
                                                  , Titulos(enuValidacoes.ConciliacaoDDR8213_2Ord) _
                                                  , CDate6("01/01/" & glbExercicio) _
                                                  , enuTipoMensagem.Alerta _
                                                  , "Verifica se o Saldo Credor do Nível Contábil 8.2.1.1.3.02 - Comprometida por Consignações/Retenções está igual ao Saldo a Crédito agrupados por Unidade Gestora e Fontes de Recurso do Nível 2.1.8.8.X.01 - Consignações" _
                                                  , enuValidacoes.ConciliacaoDDR8213_2Ord _
                                                  , 1, enuTipoRegistro.enuSistema, _
                                                  "Saldo Credor do Nível Contábil 8.2.1.1.3.02 agrupado por Unidade Gestora e Fonte de Recurso está diferente do Saldo a Crédito do Nível 2.1.8.8.X.01 - Consignações" _
                                                  , enuMesesEncerramento.Dezembro, enuBloqueiaData.NaoBloqueia) Then
                    Return False
                End If
            End If
        End If

        '-----------------------------------------------------------------------
        If Not ExistsRegraInicial(Descricoes(enuValidacoes.ConciliacaoDDR82121), CDate6("01/01/2020"), enuValidacoes.ConciliacaoDDR82121) Then
            ' Third fixed-date DDR reconciliation, for 8.2.1.1.2.02 against unprocessed leftovers
            ' in liquidation plus budget commitments in liquidation. It comes after the
            ' exercise-dated block, so a failure there keeps this one from being attempted.
            If Not RegrasValidacao.CadastraRegraMensal(Descricoes(enuValidacoes.ConciliacaoDDR82121) _
                                              , Titulos(enuValidacoes.ConciliacaoDDR82121) _
                                              , CDate6("01/01/2020") _
                                              , enuTipoMensagem.Alerta _
                                              , "Verifica se o Saldo Credor do Nível Contábil 8.2.1.1.2.02 - DDR - Comprometida por Empenhos em Liquidação está igual ao Saldo dos Restos a Pagar Não Processados em Liquidação somado ao Saldo dos Empenhos Orçamentários em Liquidação agrupados por Unidade Gestora e Fontes de Recurso." _
                                              , enuValidacoes.ConciliacaoDDR82121 _
                                              , 1, enuTipoRegistro.enuSistema, _
                                              "Saldo Credor do Nível Contábil 8.2.1.1.2.02 agrupado por Unidade gestora e Fonte de Recurso está diferente do Saldo dos Restos a Pagar Não Processados em Liquidação somado ao Saldo dos Empenhos Orçamentários em Liquidação." _
                                              , enuMesesEncerramento.Dezembro, enuBloqueiaData.NaoBloqueia) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If glbExercicio >= 2020 AndAlso Not ExistsRegraInicial($"VC{enuValidacoes.ValidaSaldosMSC:D}", CDate6("01/01/2020"), 55) Then
            ' From here on, each check gets a description built as "VC" plus the enum member's
            ' number, because the D format on an enum gives its underlying value (a member worth 7
            ' would give "VC7"). Its third argument is a literal integer rather than the enum
            ' member, while the registration still uses Descricoes and the member. subDadosPeriodo
            ' is called again so that this rule starts from freshly loaded rows.
            Call RegrasValidacao.subDadosPeriodo(rsDadosValidacaoPeriodos, Nothing)
            ' MoveFirst puts the cursor on the first row before the loop, whatever position the
            ' last load or edit left it in. Without it, rows before the current position would be
            ' skipped.
            rsDadosValidacaoPeriodos.MoveFirst()

            ' Visits every period row. The MoveNext at the end of the body is what moves toward
            ' EOF, and removing it would loop forever on the first row.
            While Not rsDadosValidacaoPeriodos.EOF
                ' Every period starts as used and blocking, and the extra closing periods are then
                ' switched off below.
                rsDadosValidacaoPeriodos.FieldByName("idUtiliza").AsBoolean = True
                rsDadosValidacaoPeriodos.FieldByName("idImpeditivo").AsInteger = enuBloqueiaData.Bloqueia

                ' The three extra closing periods, Dezembro13, Dezembro14 and Dezembro15, are
                ' excluded. For example, a Janeiro row ends with idUtiliza True and idImpeditivo
                ' Bloqueia, while a Dezembro14 row ends with both at 0.
                If rsDadosValidacaoPeriodos.FieldByName("idMes").AsInteger = enuMesesEncerramento.Dezembro13 _
                OrElse rsDadosValidacaoPeriodos.FieldByName("idMes").AsInteger = enuMesesEncerramento.Dezembro14 _
                OrElse rsDadosValidacaoPeriodos.FieldByName("idMes").AsInteger = enuMesesEncerramento.Dezembro15 Then
                    ' Writes 0 through AsInteger, which overrides the AsBoolean True set a few
                    ' lines earlier on the same row; 0 is the integer form of False in VB.
                    rsDadosValidacaoPeriodos.FieldByName("idUtiliza").AsInteger = 0
                    rsDadosValidacaoPeriodos.FieldByName("idImpeditivo").AsInteger = 0
                End If

                rsDadosValidacaoPeriodos.MoveNext()
            End While

            ' Registers with the edited container and a non-empty extra text, using flag 1 and
            ' message type Alerta.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.ValidaSaldosMSC) _
                 , Titulos(enuValidacoes.ValidaSaldosMSC) _
                 , CDate6("01/01/2020") _
                 , enuTipoMensagem.Alerta _
                 , "Verifica se os saldos da Matriz de Saldos Contábeis dos grupos 1,2,3,4 - 5,6 - 7,8 estão zerados" _
                 , enuValidacoes.ValidaSaldosMSC _
                 , 1, enuTipoRegistro.enuSistema _
                 , "Os saldos dos grupos de contas da MSC não estão zerados." _
                 , rsDadosValidacaoPeriodos) Then

                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If glbExercicio >= 2020 AndAlso Not ExistsRegraInicial($"VC{enuValidacoes.ValidaSaldoContabilZeroSaldoCorrenteDiferenteZero:D}", CDate6("01/01/2020"), 56) Then
            ' RegraBloqueada is True only for SP, MG and ES. It sets idUtiliza on every period row
            ' and also the seventh argument below. For MG the rows get True and the flag is 1; for
            ' RS the rows get False and the flag is 0. Either way, idImpeditivo is NaoBloqueia on
            ' every row.
            Dim RegraBloqueada As Boolean = (glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "ES")

            ' Reloads the period rows before editing, as the previous block does, and then walks
            ' them from the first row.
            Call RegrasValidacao.subDadosPeriodo(rsDadosValidacaoPeriodos, Nothing)
            rsDadosValidacaoPeriodos.MoveFirst()
            While Not rsDadosValidacaoPeriodos.EOF
                ' Unlike the previous loop, there is no month exception here: every row receives
                ' the same two values.
                rsDadosValidacaoPeriodos.FieldByName("idUtiliza").AsBoolean = RegraBloqueada
                rsDadosValidacaoPeriodos.FieldByName("idImpeditivo").AsInteger = enuBloqueiaData.NaoBloqueia
                rsDadosValidacaoPeriodos.MoveNext()
            End While

            ' CShort(If(...)) turns the chosen 1 or 0 into a Short. This is the only place where
            ' the seventh argument is computed rather than written as a literal.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.ValidaSaldoContabilZeroSaldoCorrenteDiferenteZero) _
                 , Titulos(enuValidacoes.ValidaSaldoContabilZeroSaldoCorrenteDiferenteZero) _
                 , CDate6("01/01/2020") _
                 , enuTipoMensagem.Alerta _
                 , "Verifica a existência de contas contábeis com saldo contábil igual a zero e com saldo de conta corrente diferente de zero" _
                 , enuValidacoes.ValidaSaldoContabilZeroSaldoCorrenteDiferenteZero _
                 , CShort(If(RegraBloqueada, 1, 0)), enuTipoRegistro.enuSistema _
                 , "Existem saldo corrente diferente de zero cujo saldo contábil esta zerado." _
                 , rsDadosValidacaoPeriodos) Then

                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If glbExercicio >= 2021 AndAlso Not ExistsRegraInicial($"VC{enuValidacoes.ValidaMSC107XTipoDespesaMDEASPS:D}", CDate6("01/01/2021"), 57) Then
            ' Every period row is marked used and non-blocking, with no month exception.
            Call RegrasValidacao.subDadosPeriodo(rsDadosValidacaoPeriodos, Nothing)
            rsDadosValidacaoPeriodos.MoveFirst()
            While Not rsDadosValidacaoPeriodos.EOF
                rsDadosValidacaoPeriodos.FieldByName("idUtiliza").AsBoolean = True
                rsDadosValidacaoPeriodos.FieldByName("idImpeditivo").AsInteger = enuBloqueiaData.NaoBloqueia
                rsDadosValidacaoPeriodos.MoveNext()
            End While

            ' The extra text starts with vbCrLf, so the stored guidance begins on a new line,
            ' followed by a heading and two numbered steps.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.ValidaMSC107XTipoDespesaMDEASPS) _
                 , Titulos(enuValidacoes.ValidaMSC107XTipoDespesaMDEASPS) _
                 , CDate6("01/01/2021") _
                 , enuTipoMensagem.Alerta _
                 , "Verifica o Relacionamento Saúde/Educação do Cadastro da Despesa/Desdobramento com o movimento da conta corrente 107 da MSC" _
                 , enuValidacoes.ValidaMSC107XTipoDespesaMDEASPS _
                 , 1, enuTipoRegistro.enuSistema, _
                 vbCrLf + "Orientação" + vbCrLf + "1 - Verificar se o relacionamento no Cadastro da Despesa e ou Desdobramento está correto;" + vbCrLf + "2 - Executar a funcionalidade 'Refaz Movimento de Conta Corrente' do CPADM selecionando a Conta Corrente 107 da MSC para ajustar o elemento comum Tipo de Despesa MDE/ASPS." _
                 , rsDadosValidacaoPeriodos) Then

                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If glbExercicio >= 2021 AndAlso glbUFPrefeitura = "PR" AndAlso Not ExistsRegraInicial($"VC{enuValidacoes.ValidaSaldoCorrenteContaBancaria:D}", CDate6("01/01/2021"), 58) Then
            ' Gated by a minimum exercise and the state PR. It uses the same setup as the previous
            ' block: all rows used and non-blocking.
            Call RegrasValidacao.subDadosPeriodo(rsDadosValidacaoPeriodos, Nothing)
            rsDadosValidacaoPeriodos.MoveFirst()
            While Not rsDadosValidacaoPeriodos.EOF
                rsDadosValidacaoPeriodos.FieldByName("idUtiliza").AsBoolean = True
                rsDadosValidacaoPeriodos.FieldByName("idImpeditivo").AsInteger = enuBloqueiaData.NaoBloqueia
                rsDadosValidacaoPeriodos.MoveNext()
            End While

            ' The extra text is passed on the same line as the record type, and its trailing space
            ' is kept in the stored string.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.ValidaSaldoCorrenteContaBancaria) _
                     , Titulos(enuValidacoes.ValidaSaldoCorrenteContaBancaria) _
                     , CDate6("01/01/2021") _
                     , enuTipoMensagem.Alerta _
                     , "Verifica a existência de contas contábeis do grupo 6 com saldo no conta corrente 97, e que este saldo estiver em uma Fonte de Recurso que não esteja vinculada ao cadastro de conta contábil" _
                     , enuValidacoes.ValidaSaldoCorrenteContaBancaria _
                     , 1, enuTipoRegistro.enuSistema, "Existem contas contábeis no grupo 6 com saldo no conta corrente 97, e em Fonte de Recurso que não está vinculada ao cadastro de conta contábil. ", rsDadosValidacaoPeriodos) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If glbExercicio >= 2021 AndAlso glbUFPrefeitura = "SP" AndAlso Not ExistsRegraInicial($"VC{enuValidacoes.ValidaSaldoCorrenteDisponibilidadeExtraorcamentaria:D}", CDate6("01/01/2021"), 60) Then
            ' SP only. Every period is switched off and set non-blocking, and only the Dezembro13
            ' row is turned on.
            Call RegrasValidacao.subDadosPeriodo(rsDadosValidacaoPeriodos, Nothing)
            rsDadosValidacaoPeriodos.MoveFirst()
            While Not rsDadosValidacaoPeriodos.EOF
                rsDadosValidacaoPeriodos.FieldByName("idUtiliza").AsBoolean = False
                rsDadosValidacaoPeriodos.FieldByName("idImpeditivo").AsInteger = enuBloqueiaData.NaoBloqueia
                ' Any row other than Dezembro13 ends with idUtiliza False and idImpeditivo
                ' NaoBloqueia; the Dezembro13 row ends with both columns set to -1.
                If rsDadosValidacaoPeriodos.FieldByName("idMes").AsInteger = enuMesesEncerramento.Dezembro13 Then
                    ' -1 is the integer value of True in VB, so writing it through AsInteger gives
                    ' idUtiliza the same value the other loops set with AsBoolean True.
                    ' idImpeditivo gets -1 directly rather than an enuBloqueiaData member.
                    rsDadosValidacaoPeriodos.FieldByName("idUtiliza").AsInteger = -1
                    rsDadosValidacaoPeriodos.FieldByName("idImpeditivo").AsInteger = -1
                End If
                rsDadosValidacaoPeriodos.MoveNext()
            End While

            ' The extra text names the adjustment screen and the current account to run it for, as
            ' guidance for the user.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.ValidaSaldoCorrenteDisponibilidadeExtraorcamentaria) _
                     , Titulos(enuValidacoes.ValidaSaldoCorrenteDisponibilidadeExtraorcamentaria) _
                     , CDate6("01/01/2021") _
                     , enuTipoMensagem.Alerta _
                     , "Verifica se existem Saldos Correntes nos Níveis Contábeis 8.2.1.1.3.02 e/ou 8.2.1.1.3.03 com a combinação de Fonte de Recurso e Código de Aplicação diferente de 19/190.0000" _
                     , enuValidacoes.ValidaSaldoCorrenteDisponibilidadeExtraorcamentaria _
                     , 1, enuTipoRegistro.enuSistema, "Utilize a funcionalidade (CPADM \ Arquivos \ Conta Corrente \ Ajuste de Saldos Correntes) e execute a rotina para a Conta Corrente 1 com Data de 31/12.", rsDadosValidacaoPeriodos) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If glbExercicio >= 2022 AndAlso Not ExistsRegraInicial($"VC{enuValidacoes.ValidaRelacionamentoDespesaSaudeEducacao:D}", CDate6("01/01/2022"), 59) Then
            ' Every period is marked used and blocking. This is the strictest setup among the
            ' container-based rules in this function, since the ValidaSaldosMSC loop turns the
            ' three extra closing periods off.
            Call RegrasValidacao.subDadosPeriodo(rsDadosValidacaoPeriodos, Nothing)
            rsDadosValidacaoPeriodos.MoveFirst()
            While Not rsDadosValidacaoPeriodos.EOF
                rsDadosValidacaoPeriodos.FieldByName("idUtiliza").AsBoolean = True
                rsDadosValidacaoPeriodos.FieldByName("idImpeditivo").AsInteger = enuBloqueiaData.Bloqueia
                rsDadosValidacaoPeriodos.MoveNext()
            End While

            ' This check uses the literal third argument 59, while blocks placed above it use 58
            ' and 60. The literals are not in file order, so a new block cannot take its number by
            ' adding one to the previous block's.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.ValidaRelacionamentoDespesaSaudeEducacao) _
                     , Titulos(enuValidacoes.ValidaRelacionamentoDespesaSaudeEducacao) _
                     , CDate6("01/01/2022") _
                     , enuTipoMensagem.Alerta _
                     , "Verifica se o Relacionamento Saúde/Educação do Cadastro da Despesa/Desdobramento das despesas da função 12-Educação é compatível com a destinação de recursos movimentada na CC da MSC" _
                     , enuValidacoes.ValidaRelacionamentoDespesaSaudeEducacao _
                     , 1, enuTipoRegistro.enuSistema, "Mensagem de crítica: Executar a Atualização de Tabelas (RF / Tabelas LRF), utilizando a opção Despesa no quadro Gastos com FUNDEB para ajustar o cadastro. ", rsDadosValidacaoPeriodos) Then
                Return False
            End If
        End If

        '-----------------------------------------------------------------------
        If glbExercicio = 2022 AndAlso glbUFPrefeitura = "PR" AndAlso Not ExistsRegraInicial($"VC{enuValidacoes.ValidaCronogramaDesembolso:D}", CDate6("01/01/2022"), 61) Then
            ' Applies only when the exercise equals the threshold and the state is PR. The Janeiro
            ' and Fevereiro rows get -1 in both columns, and every other row is set unused and
            ' non-blocking, the reverse of the blocks that mark all rows used.
            Call RegrasValidacao.subDadosPeriodo(rsDadosValidacaoPeriodos, Nothing)
            rsDadosValidacaoPeriodos.MoveFirst()
            While Not rsDadosValidacaoPeriodos.EOF
                ' For example, a Fevereiro row takes the first branch and is written -1 and -1.
                ' Any later month takes the Else branch and ends False and NaoBloqueia.
                If rsDadosValidacaoPeriodos.FieldByName("idMes").AsInteger = enuMesesEncerramento.Janeiro OrElse rsDadosValidacaoPeriodos.FieldByName("idMes").AsInteger = enuMesesEncerramento.Fevereiro Then
                    rsDadosValidacaoPeriodos.FieldByName("idUtiliza").AsInteger = -1
                    rsDadosValidacaoPeriodos.FieldByName("idImpeditivo").AsInteger = -1
                Else
                    rsDadosValidacaoPeriodos.FieldByName("idUtiliza").AsBoolean = False
                    rsDadosValidacaoPeriodos.FieldByName("idImpeditivo").AsInteger = enuBloqueiaData.NaoBloqueia
                End If
                rsDadosValidacaoPeriodos.MoveNext()
            End While

            ' Last registration in the function. Its extra text names the adjustment routine for
            ' movements recorded on synthetic accounts.
            If Not RegrasValidacao.CadastraRegra(Descricoes(enuValidacoes.ValidaCronogramaDesembolso) _
                     , Titulos(enuValidacoes.ValidaCronogramaDesembolso) _
                     , CDate6("01/01/2022") _
                     , enuTipoMensagem.Alerta _
                     , "Verifica se existem movimentações do Cronograma de Desembolso em contas sintéticas." _
                     , enuValidacoes.ValidaCronogramaDesembolso _
                     , 1, enuTipoRegistro.enuSistema, "Mensagem de crítica: Executar a funcionalidade Ajusta Cronograma de Desembolso (CPADM / Ajustes).", rsDadosValidacaoPeriodos) Then
                Return False
            End If
        End If

        ' Reached only when every attempted registration returned True. Blocks skipped by their
        ' check or by a gate do not change this result.
        Return True
    End Function
End Class
