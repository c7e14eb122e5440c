' Records one movement against a funded-debt record ("dívida fundada") and the accounting that
' goes with it. The caller fills three containers: the general Movimento row through
' DadosMovimento, the MovimentoDividaFundada row through DadosMovimentoDivida, and the debt's own
' data through DadosDivida. It also sets the write-only options, then calls Grava inside an open
' transaction. Grava runs in this order: funValidaGravacao reloads the debt and checks it;
' GravaMovimentoDivida writes the Movimento row through clsMovimento and then the debt row under
' the same sequence; the accounting engine is fired for most movement types; finally both
' liability accounts of the debt are checked for an inverted balance. Almost every decision is
' made from cdTipoMovimento in the Movimento container.
Imports CP.Base
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class clsMovtoDivFundada

    ''' <summary>
    ''' MovimentoDividaFundada row. The caller fills it, and GravaMovimentoDivida later overwrites
    ''' its four key fields before an update-or-insert, so key values set by the caller are not the
    ''' ones written.
    ''' </summary>
    Private glfMovimentoDividaDB As New clsContainerDB
    ''' <summary>
    ''' General Movimento row. Its cdTipoMovimento, dtMovimento and vlMovimento drive validation,
    ''' writing and accounting, and clsMovimento copies it as the row to insert.
    ''' </summary>
    Private glfMovimentoDB As New clsContainerDB
    ''' <summary>
    ''' Free-text history complement. It is used only when glfCdComplementoHistorico is 0, in which
    ''' case a new complement is created from it.
    ''' </summary>
    Private glfDsComplementoHistorico As String = ""
    ''' <summary>
    ''' Existing history-complement number. When nonzero it is written to the movement as is and the
    ''' text above is ignored.
    ''' </summary>
    Private glfCdComplementoHistorico As Integer
    ''' <summary>
    ''' Debt being moved. Its Dados supplies the codes, contract date, creditor, precatório fields
    ''' and liability accounts that the checks read, and funValidaGravacao reloads it before those
    ''' checks run.
    ''' </summary>
    Private glfObjDivida As New clsCadDividaFundada
    ''' <summary>
    ''' Lives only while GravaMovimentoDivida runs. It is set to Nothing when the complement cannot
    ''' be saved and again once the debt row is written.
    ''' </summary>
    Private clsComplementoHistorico As New objComplementoHistorico
    ''' <summary>
    ''' Precatório origin tied to the commitment. Zero skips the origin comparison in
    ''' funValidaPrecatorios.
    ''' </summary>
    Private glfIdOrigemPrecatorio As Integer
    ''' <summary>
    ''' Precatório regime tied to the commitment. Zero skips the regime comparison in
    ''' funValidaPrecatorios.
    ''' </summary>
    Private glfIdRegimePrecatorio As Integer
    ''' <summary>
    ''' In update mode no Movimento row is created and no accounting event is fired. The debt row is
    ''' still written, using the nrSequencia already present in the Movimento container.
    ''' </summary>
    Private glfEhAtualizacao As Boolean


    Public WriteOnly Property EhAtualizacao() As Boolean
        Set(ByVal valNewValue As Boolean)
            glfEhAtualizacao = valNewValue
        End Set
    End Property

    ''' <summary>
    ''' Callers must set cdDividaFundada, cdGrupoUnidadeGestora and dtvigencia here before Grava,
    ''' because validation reloads the debt from the first two and the written row takes all three
    ''' from it.
    ''' </summary>
    Public ReadOnly Property DadosDivida() As clsContainer
        Get
            DadosDivida = glfObjDivida.Dados
        End Get
    End Property

    Public WriteOnly Property complementoHistorico() As String
        Set(ByVal vNewValue As String)
            glfDsComplementoHistorico = vNewValue
        End Set
    End Property

    Public WriteOnly Property cdComplementoHistorico() As Integer
        Set(ByVal vNewValue As Integer)
            glfCdComplementoHistorico = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The caller supplies the movement fields here, including cdTipoMovimento, dtMovimento,
    ''' vlMovimento, the accounts, cdFornecedor, nrEmpenho and nrSequenciaSistema.
    ''' </summary>
    Public ReadOnly Property DadosMovimento() As clsContainer
        Get
            DadosMovimento = glfMovimentoDB.Data
        End Get
    End Property

    ''' <summary>
    ''' Installment counts (nrParcelas, nrParcelasRefinanciamento) go here. The unit field is read
    ''' by funValidaContasDivida before GravaMovimentoDivida overwrites it.
    ''' </summary>
    Public ReadOnly Property DadosMovimentoDivida() As clsContainer
        Get
            DadosMovimentoDivida = glfMovimentoDividaDB.Data
        End Get
    End Property

    Public WriteOnly Property OrigemPrecatorio() As Integer
        Set(ByVal Value As Integer)
            glfIdOrigemPrecatorio = Value
        End Set
    End Property

    Public WriteOnly Property RegimePrecatorio() As Integer
        Set(ByVal Value As Integer)
            glfIdRegimePrecatorio = Value
        End Set
    End Property

    ''' <summary>
    ''' Binds both containers to their tables in the financial database and sets their key lists.
    ''' New calls it, so every instance is bound before the Dados properties are used.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        ' Grupo - MovimentoDividaFundada
        Call glfMovimentoDividaDB.Inicializar("MovimentoDividaFundada", enuBancoFinanceira.FINANCEIRA, TipoParametro.ContainerDB)
        ' The debt row is identified by debt, unit, sequence and validity date.
        ' GravaMovimentoDivida fills all four just before Executar.
        glfMovimentoDividaDB.CamposChave = "cdDividaFundada,cdUnidadeGestora,nrSequencia,dtvigencia"

        ' Grupo - Movimento
        Call glfMovimentoDB.Inicializar("Movimento", enuBancoFinanceira.FINANCEIRA, TipoParametro.ContainerDB)
        glfMovimentoDB.CamposChave = "cdUnidadeGestora,nrSequencia"

    End Sub


    ''' <summary>
    ''' Writes the movement in two steps. Unless in update mode, it first obtains a history
    ''' complement number and lets clsMovimento insert the Movimento row, which yields the sequence
    ''' number. It then update-inserts the debt row under that sequence and, for
    ''' precatório-in-the-year types, adjusts the debt's contracted installments. Returns True only
    ''' when every step succeeds.
    ''' </summary>
    Private Function GravaMovimentoDivida() As Boolean

        Dim nrSequencia As Integer
        Dim nrComplHistorico As Integer
        Dim nrParcelas As Short
        Dim clsMovimento As clsMovimento

        ' Every Exit Function below therefore reports failure. A failure after the debt row is
        ' written still leaves that row written.
        GravaMovimentoDivida = False

        If Not glfEhAtualizacao Then

            clsMovimento = New clsMovimento
            ' A zero code means no existing complement was chosen. A new one is saved for the
            ' movement's unit, dated on the movement date, and the number it receives is what the
            ' movement carries.
            If glfCdComplementoHistorico = 0 Then
                clsComplementoHistorico = New objComplementoHistorico
                With clsComplementoHistorico
                    .cdUnidadeGestora = glfMovimentoDB("cdUnidadeGestora").AsInteger
                    ' Starts at 0. The number actually used is read back from .nrComplHistorico
                    ' only after funAtualizaRegistro_ComplementoHistorico succeeds.
                    .nrComplHistorico = 0
                    .dsComplHistorico = RTrim(glfDsComplementoHistorico)

                    If Not .funAtualizaRegistro_ComplementoHistorico(glfMovimentoDB("dtMovimento").AsDate) Then
                        clsComplementoHistorico = Nothing
                        Exit Function
                    Else
                        nrComplHistorico = .nrComplHistorico
                    End If
                End With
            Else
                nrComplHistorico = glfCdComplementoHistorico
            End If


            clsMovimento.DescricaoLog = "Movimento Dívida Fundada"
            clsMovimento.InicializaContainer()
            ' clsMovimento works on its own copy of the caller's movement fields, so any change
            ' made to glfMovimentoDB after this line does not reach the inserted row.
            clsMovimento.Data.Data.LoadFromContainer(glfMovimentoDB.Data)
            ' Only the eight types listed in funEhEstornoDivida are flagged. The
            ' precatório-in-the-year reversals are not flagged.
            clsMovimento.EhMovimentoEstorno = funEhEstornoDivida(glfMovimentoDB("cdTipoMovimento").AsInteger)
            If clsMovimento.EhMovimentoEstorno Then
                ' The flag goes into glfMovimentoDB after the copy above. That is where Grava
                ' later reads idEstorno when deciding whether to fire the accounting engine.
                glfMovimentoDB.Data.FieldByName("idEstorno").AsInteger = 1
            End If
            ' Complement number from either branch above. It is set on clsMovimento's data, not on
            ' glfMovimentoDB.
            clsMovimento.Data("nrComplHistorico").AsInteger = nrComplHistorico


            If Not clsMovimento.Executar Then
                Exit Function
            Else
                ' Sequence assigned to the new Movimento row. It becomes the key that links the
                ' debt row to it.
                nrSequencia = clsMovimento.Data("nrSequencia").AsInteger
            End If

        End If

        ' Reached with 0 in update mode, or if clsMovimento left no sequence. The caller's own
        ' nrSequencia is then used.
        If nrSequencia = 0 Then
            nrSequencia = glfMovimentoDB.Data.FieldByName("nrSequencia").AsInteger
        End If

        'Grava a parte da dívida
        glfMovimentoDividaDB.Servico = enumContainerDBServico.enuUpdateInsert
        glfMovimentoDividaDB.Data.FieldByName("nrSequencia").AsInteger = nrSequencia
        ' The debt row's unit comes from the debt's unit group code, not from the movement's
        ' cdUnidadeGestora.
        glfMovimentoDividaDB.Data.FieldByName("cdUnidadeGestora").AsInteger = glfObjDivida.dados.FieldByName("cdGrupoUnidadeGestora").AsInteger
        glfMovimentoDividaDB.Data.FieldByName("cdDividaFundada").AsInteger = glfObjDivida.dados.FieldByName("cdDividaFundada").AsInteger
        glfMovimentoDividaDB.Data.FieldByName("dtvigencia").AsDate = glfObjDivida.dados.FieldByName("dtvigencia").AsDate
        glfMovimentoDividaDB.Executar()

        clsComplementoHistorico = Nothing
        clsMovimento = Nothing

        ' Read back from the debt row just written, so it is the caller's installment count.
        nrParcelas = glfMovimentoDividaDB.Data.FieldByName("nrParcelas").AsInteger
        ' Only the four precatório-in-the-year types touch the contracted installments.
        If nrParcelas > 0 Then
            If glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Encampacao_PrecatorioNoExercicio _
            Or glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.EstornoEncampacao_PrecatorioNoExercicio _
            Or glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Inscricao_PrecatorioNoExercicio _
            Or glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.EstornoInscricao_PrecatorioNoExercicio Then

                ' Inscription and encampment pass a negative count and their reversals a positive
                ' one. For example, 12 installments on Inscricao_PrecatorioNoExercicio calls
                ' AtualizaParcelasContratadas(-12), while the matching reversal calls it with 12.
                If glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Inscricao_PrecatorioNoExercicio _
                Or glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Encampacao_PrecatorioNoExercicio Then
                    nrParcelas = nrParcelas * -1
                End If

                If Not glfObjDivida.AtualizaParcelasContratadas(nrParcelas) Then
                    Exit Function
                End If

            End If
        End If

        GravaMovimentoDivida = True

    End Function


    ''' <summary>
    ''' True for exactly eight reversal types. A True here makes funValidaGravacao skip most checks,
    ''' makes GravaMovimentoDivida set idEstorno, and makes funChamaEngrenagem send
    ''' nrSequenciaEstorno. The two precatório-in-the-year reversals return False.
    ''' </summary>
    Private Function funEhEstornoDivida(ByVal parTipoMovimento As Short) As Boolean

        Select Case parTipoMovimento
            Case enumHistoricoPadrao.EstornoEncampacao, enumHistoricoPadrao.EstornoInscricao, enumHistoricoPadrao.EstornoAjuste, enumHistoricoPadrao.EstornoAlteracaoExig, _
                enumHistoricoPadrao.EstornoAmortizacao, enumHistoricoPadrao.EstornoRefinanciamento, enumHistoricoPadrao.EstornoRetificacao, enumHistoricoPadrao.EstornoBaixaCancelamento
                funEhEstornoDivida = True
            Case Else
                funEhEstornoDivida = False
        End Select

    End Function


    ''' <summary>
    ''' Like the other validators, it only assigns True on success. The error branch returns the
    ''' Boolean default False, with the message left in parMsgErro.
    ''' </summary>
    Private Function funValidaCodigoDivida(ByRef parMsgErro As String) As Boolean
        If glfObjDivida.dados.FieldByName("cdDividaFundada").AsInteger = 0 Then

            parMsgErro = "Código da Dívida Fundada não informado."

        Else
            funValidaCodigoDivida = True
        End If
    End Function


    Private Function funValidaDataMovimento(ByRef parMsgErro As String) As Boolean
        ' A movement dated on the signing day itself passes; only an earlier date fails.
        If glfMovimentoDB.Data.FieldByName("dtMovimento").AsDate < glfObjDivida.dados.FieldByName("dtAssinaturaContrato").AsDate Then

            parMsgErro = "Data de movimento menor do que a data de assinatura do contrato da Dívida Fundada."

        Else
            funValidaDataMovimento = True
        End If
    End Function

    Private Function funValidaDataAssinaturaContrato(ByRef parMsgErro As String) As Boolean
        ' Compares the contract year with the global exercise year. A contract signed in the year
        ' after the exercise blocks every non-reversal movement.
        If Year(glfObjDivida.dados.FieldByName("dtAssinaturaContrato").AsDate) > glbExercicio Then
            parMsgErro = "Dívida Fundada com data de assinatura do contrato posterior ao exercício atual, não poderá ser movimentada."
        Else
            funValidaDataAssinaturaContrato = True
        End If
    End Function

    Private Function funValidaPrecatorios(ByRef parMsgErro As String) As Boolean
        ' Origin and regime are compared only when an empenho is linked. Within that, each is
        ' checked only when its property was set to a nonzero value, and the first mismatch
        ' returns with its own message.
        If glfMovimentoDB.Data.FieldByName("nrEmpenho").AsInteger > 0 Then
            If glfIdOrigemPrecatorio <> 0 Then
                If glfObjDivida.dados.FieldByName("idOrigemPrecatorio").AsInteger <> glfIdOrigemPrecatorio Then
                    parMsgErro = "O campo 'Origem do Precatório' vinculado a este empenho é diferente do campo 'Origem do Precatório' do Cadastro da Dívida fundada de código: " & glfObjDivida.dados.FieldByName("cdDividaFundada").AsInteger & ". Gravação não permitida."
                    Exit Function
                End If
            End If
            If glfIdRegimePrecatorio <> 0 Then
                If glfObjDivida.dados.FieldByName("idRegimePrecatorio").AsInteger <> glfIdRegimePrecatorio Then
                    parMsgErro = "O campo 'Regime do Precatório' vinculado a este empenho é diferente do campo 'Regime do Precatório' do Cadastro da Dívida fundada de código: " & glfObjDivida.dados.FieldByName("cdDividaFundada").AsInteger & ". Gravação não permitida."
                    Exit Function
                End If
            End If
        End If
        funValidaPrecatorios = True
    End Function

    'PROMOD 317749
    Private Function funValidaCredor(ByRef parMsgErro As String) As Boolean

        ' A movement with no supplier (0) passes. A different supplier fails, with a detailed
        ' message when an empenho is linked and a short one otherwise.
        If (glfMovimentoDB.Data.FieldByName("cdFornecedor").AsInteger > 0) _
        AndAlso glfMovimentoDB.Data.FieldByName("cdFornecedor").AsInteger <> glfObjDivida.dados.FieldByName("cdCredor").AsInteger Then
            If glfMovimentoDB.Data.FieldByName("nrEmpenho").AsInteger > 0 Then
                parMsgErro = "O Credor " & CStr(glfMovimentoDB.Data.FieldByName("cdFornecedor").AsInteger) & " vinculado a este empenho é diferente do credor " & CStr(glfObjDivida.dados.FieldByName("cdCredor").AsInteger) & " do Cadastro da Dívida " & CStr(glfObjDivida.dados.FieldByName("cdDividaFundada").AsInteger) & ". Gravação não permitida."
            Else
                parMsgErro = "O credor informado é diferente do credor da Dívida Fundada."
            End If

        Else
            funValidaCredor = True
        End If
    End Function


    ''' <summary>
    ''' Blocks a movement whose debit and credit accounts both belong to debt records. It also
    ''' requires a counterpart account for an alteration of exigibility.
    ''' </summary>
    Private Function funValidaContasDivida(ByRef parMsgErro As String) As Boolean
        Dim cdDividaFundadaDebito As Integer
        Dim cdDividaFundadaCredito As Integer

        ' VB's And evaluates every operand, so funContaDaDivida runs for both accounts even when
        ' the type test already fails. That fills the two debt codes shown in the message. The
        ' rule does not apply to alteration of exigibility or its reversal, or when both accounts
        ' are the same.
        If glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.AlteracaoGrauExigibilidade _
        And glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.EstornoAlteracaoExig _
        And glfObjDivida.funContaDaDivida(glfMovimentoDB.Data.FieldByName("cdContaContabil").AsInteger, cdDividaFundadaDebito, glfMovimentoDividaDB.Data.FieldByName("cdUnidadeGestora").AsInteger) _
        And glfObjDivida.funContaDaDivida(glfMovimentoDB.Data.FieldByName("cdContrapartida").AsInteger, cdDividaFundadaCredito, glfMovimentoDividaDB.Data.FieldByName("cdUnidadeGestora").AsInteger) _
        And Not (CInt(glfMovimentoDB.Data.FieldByName("cdContaContabil").AsInteger) = CInt(glfMovimentoDB.Data.FieldByName("cdContrapartida").AsInteger)) Then

            parMsgErro = "As duas contas informadas estão vinculadas a um cadastro da dívida, movimento não permitido." & _
                            ";Código da Dívida da Conta Débito: " & cdDividaFundadaDebito & _
                            ";Código da Dívida da Conta Crédito: " & cdDividaFundadaCredito

        ElseIf glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.AlteracaoGrauExigibilidade _
            And glfMovimentoDB.Data.FieldByName("cdContraPartida").AsInteger = 0 Then
            parMsgErro = "Para a gravação de um registro de Alteração de Grau de Exigibilidade, é necessário que o campo 'Conta Contábil do Passivo Circulante' no cadastro da Dívida Fundada esteja preenchido."
        Else
            funValidaContasDivida = True
        End If

    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, leaving its message in
    ''' parMsgErro. Reversals, as judged by funEhEstornoDivida, skip everything except the code
    ''' check and funValidaMovimentoInicial.
    ''' </summary>
    Private Function funValidaGravacao(ByRef parMsgErro As String) As Boolean

        ' Reloaded first so every check below reads the debt's stored data for the code and unit
        ' group the caller put into Dados.
        glfObjDivida.carregaDivida(glfObjDivida.dados.FieldByName("cdDividaFundada").AsInteger, , glfObjDivida.dados.FieldByName("cdGrupoUnidadeGestora").AsInteger)

        If Not funValidaCodigoDivida(parMsgErro) Then
            Exit Function
        End If
        If Not funEhEstornoDivida(glfMovimentoDB("cdTipoMovimento").AsInteger) Then
            If Not funValidaDataMovimento(parMsgErro) Then
                Exit Function
            End If

            ' PROMOD 317536
            If Not funValidaDataAssinaturaContrato(parMsgErro) Then
                Exit Function
            End If

            'validação de credor
            If Not funValidaCredor(parMsgErro) Then
                Exit Function
            End If


            If Not funValidaContasDivida(parMsgErro) Then
                Exit Function
            End If


            If Not funValidaImplantacaoSaldos(parMsgErro) Then
                Exit Function
            End If

            If Not funValidaValorDivida(parMsgErro) Then
                Exit Function
            End If

            If Not funValidaNrParcelas(parMsgErro) Then
                Exit Function
            End If

            ' The available installments are computed for the debt's unit group, not for the
            ' movement's unit.
            If Not funValidaParcelasAPagar(glfObjDivida.dados.FieldByName("cdGrupoUnidadeGestora").AsInteger, parMsgErro) Then
                Exit Function
            End If

            If Not funValidaPrecatorios(parMsgErro) Then
                Exit Function
            End If

        End If

        ' PROMOD 325808
        If Not funValidaMovimentoInicial(parMsgErro) Then
            Exit Function
        End If

        funValidaGravacao = True


    End Function


    ''' <summary>
    ''' Caps the movement value. Inscription types may not exceed the contracted amount, and
    ''' amortization, refinancing and rectification may not exceed the debt's balance at the
    ''' movement date. All other types pass.
    ''' </summary>
    Private Function funValidaValorDivida(ByRef parMsgErro As String) As Boolean

        Dim vlSaldoDivida As Decimal

        If glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Inscricao_PrecatorioNoExercicio _
            Or glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Inscricao Then
            ' Somente é permitido o movimento de 'Inscricão ou 'Inscrição do Precatório Vigente no Exercício' 
            ' quando o valor do movimento for menor que o valor da Dívida Contratada

            If glfObjDivida.dados.FieldByName("vlDividaContratada").AsCurrency < CDec(glfMovimentoDB("vlMovimento").AsCurrency) Then
                parMsgErro = "Valor do movimento não pode ser maior do que o valor da dívida contratada para movimentos de inscrição ou encampação."
                Exit Function
            End If

        ElseIf glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Amortizacao _
        Or glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Refinanciamento _
        Or glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Retificacao Then

            ' Se o extrato possuir a coluna EhAjuste, é porque o objeto é chamado a partir de uma coleção (colDadosMovimentoDividaFundada)
            ' com a opção de ajuste de movimento. Assim, será passada a sequencia da inscrição para recuperar o saldo inicial
            ' do movimento. Como o saldo inicial pode ser usado para um ajuste, o movimento pode gerar movimento maior do que o saldo.
            If glfMovimentoDB.Data.FieldExists("EhAjuste") Then
                vlSaldoDivida = glfObjDivida.funSaldoDivida(glfMovimentoDB.Data("dtMovimento").AsDate, , , , glfMovimentoDB.Data.FieldByName("nrSequenciaSistema").AsInteger)
            Else
                vlSaldoDivida = glfObjDivida.funSaldoDivida(glfMovimentoDB.Data("dtMovimento").AsDate)
            End If

            ' PROMOD 324618
            If (VB6Methods.Abs6(vlSaldoDivida) < glfMovimentoDB("vlMovimento").AsCurrency) Then
                ' Não permitir movimento de valor maior que o saldo da dívida
                parMsgErro = "Valor do movimento é maior do que o saldo da dívida na data informada."
                Exit Function
            End If

        End If

        funValidaValorDivida = True

    End Function

    ''' <summary>
    ''' Requires an installment count only for types outside the fourteen listed, such as Ajuste or
    ''' BaixaCancelamento. For those, at least one of nrParcelas and nrParcelasRefinanciamento must
    ''' be nonzero.
    ''' </summary>
    Private Function funValidaNrParcelas(ByRef parMsgErro As String) As Boolean
        If (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.Inscricao) _
        And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.Encampacao) _
        And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.EstornoAlteracaoExig) _
        And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.AlteracaoGrauExigibilidade) _
        And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.EstornoEncampacao_PrecatorioNoExercicio) _
        And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.EstornoInscricao_PrecatorioNoExercicio) _
        And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.Amortizacao) _
        And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.EstornoAmortizacao) _
        And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.Refinanciamento) _
        And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.EstornoRefinanciamento) _
        And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.Inscricao_PrecatorioNoExercicio) _
        And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.Encampacao_PrecatorioNoExercicio) _
         And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.Retificacao) _
          And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.EstornoRetificacao) Then
            If ((glfMovimentoDividaDB("nrParcelas").AsInteger = 0) And (glfMovimentoDividaDB("nrParcelasRefinanciamento").AsInteger = 0)) Then
                parMsgErro = "Número de parcelas não informado."
                Exit Function
            End If
        End If
        funValidaNrParcelas = True
    End Function

    ''' <summary>
    ''' True when the requested installments fit within the available ones plus those already held
    ''' by the existing row with the same sequence. nrParcelas is used when set, otherwise
    ''' nrParcelasRefinanciamento. Example: 5 available and 3 held accept up to 8, so 9 fails. With
    ''' both counts 0 it returns False.
    ''' </summary>
    Private Function funExisteSaldo(ByVal parParcelasaPagar As Integer) As Boolean
        '-- Rotina será utilizada para liberar a inclusão do movimento caso
        '-- exista saldo de parcelas para novo refinanciamento. Como o refinanciamento já emule estorno
        '-- é necessário incluir as parcelas do refinanciamento anterior.
        Dim parcelaanterior As Integer

        ' Uses the caller's nrSequencia, since validation runs before GravaMovimentoDivida assigns
        ' a new one.
        parcelaanterior = funRetornaNrParcelasAnterior(glfMovimentoDB.Data("nrSequencia").AsInteger)
        funExisteSaldo = False
        If glfMovimentoDividaDB.Data("nrParcelas").AsInteger <> 0 Then
            If glfMovimentoDividaDB.Data("nrParcelas").AsInteger <= parParcelasaPagar + parcelaanterior Then
                funExisteSaldo = True
            End If
        ElseIf glfMovimentoDividaDB.Data("nrParcelasRefinanciamento").AsInteger <> 0 Then
            If glfMovimentoDividaDB.Data("nrParcelasRefinanciamento").AsInteger <= parParcelasaPagar + parcelaanterior Then
                funExisteSaldo = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Looks up the installment count stored on the MovimentoDividaFundada row with that sequence,
    ''' reading the current row of the result.
    ''' </summary>
    Private Function funRetornaNrParcelasAnterior(ByVal parNrSequencia As Integer) As Integer

        Dim strSQL As String
        Dim clsContainerLocal As New clsContainer

        strSQL = "Select nrParcelas From MOVIMENTODIVIDAFUNDADA where nrsequencia = " & parNrSequencia

        Call CarregaSQL_Mvto(strSQL, clsContainerLocal)

        funRetornaNrParcelasAnterior = (clsContainerLocal("nrParcelas").AsInteger)

    End Function
    ''' <summary>
    ''' Checks requested installments against what the debt still has available. It applies only
    ''' when nrParcelas is positive and the type is not one of four reversals.
    ''' </summary>
    Private Function funValidaParcelasAPagar(ByVal parUGGrupoUG As Integer, ByRef parMsgErro As String) As Boolean

        Dim strMsg As String
        Dim nrParcelasAPagar As Integer
        Dim nrParcelas As Integer

        nrParcelas = glfMovimentoDividaDB.Data("nrParcelas").AsInteger

        If (nrParcelas > 0) And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.EstornoAmortizacao) _
            And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.EstornoRefinanciamento) _
            And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.EstornoRetificacao) _
            And (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.EstornoBaixaCancelamento) Then
            nrParcelasAPagar = glfObjDivida.funCalculaParcelasAPagar(parUGGrupoUG)

            'Valida a quantidade de parcelas a pagar
            strMsg = "Número de parcelas (" & nrParcelas & ") maior que o disponível (" & nrParcelasAPagar & ")."
            If Not funExisteSaldo(nrParcelasAPagar) Then
                parMsgErro = strMsg
                Exit Function
            End If
        End If

        funValidaParcelasAPagar = True

    End Function

    Private Function funValidaImplantacaoSaldos(ByVal parMsgErro As String) As Boolean

        'Se está sendo feita uma implantação de saldos do grupo DIVIDA, não é efetuada
        'nenhuma validação, pois pode ser que a implantação de saldo da EXECUCAO ainda não tenha sido feita
        'e a validação ocorra somente na finalização da implantação de saldos

        funValidaImplantacaoSaldos = True

    End Function

    ''' <summary>
    ''' Enforces which movement may open a debt in the exercise. When the contract is from the
    ''' exercise year, or the type is Inscricao, an existing non-reversed movement forbids a new
    ''' Inscrição/Encampação and a dated-earlier follow-up, while no movement forces the first one
    ''' to be Inscrição/Encampação. For older contracts only Encampação is left to refuse, since
    ''' Inscricao takes the first branch. Separately, reversals of inscription or encampment fail
    ''' while other movements remain.
    ''' </summary>
    Private Function funValidaMovimentoInicial(ByRef parMsgErro As String) As Boolean
        ' PROMOD 325808
        Dim dtMovimento As DateTime
        ' For an inscription, the query below also drops inscription, encampment and most other
        ' types. A match then means some other remaining movement exists, which refuses the
        ' inscription.
        Dim ehInscricao As Boolean = (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Inscricao)

        If Year(glfObjDivida.dados.FieldByName("dtAssinaturaContrato").AsDate) = glbExercicio _
            Or glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.Inscricao Then

            ' Movimento do exercício ou para Inscrição de Precatório com data de assinatura anterior ao exercincio
            If funExisteMovimentoDividaExercicio(glfObjDivida.dados.FieldByName("cdDividaFundada").AsInteger, glfObjDivida.dados.FieldByName("cdGrupoUnidadeGestora").AsInteger, glbExercicio, glfObjDivida.dados.FieldByName("dtvigencia").AsDate, ehInscricao, dtMovimento) Then
                ' Existe um movimento de inscrição para a Dívida no exercício (Inscricao-838 / Encampacao-840)
                If InInt(glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger, enumHistoricoPadrao.Inscricao & "," & enumHistoricoPadrao.Encampacao) Then
                    parMsgErro = "Já existe movimento para a Dívida, não é permitido realizar movimentos de 'Inscrição' ou 'Encampação'."
                    Exit Function
                Else
                    ' dtMovimento stays at Date's default when no inscription or encampment row is
                    ' located, and that default never exceeds a real movement date, so this check
                    ' then passes.
                    If dtMovimento > glfMovimentoDB.Data.FieldByName("dtMovimento").AsDate Then
                        ' Já foi feito movimento posterior ao movimento não inicial
                        parMsgErro = "A data do movimento inicial da dívida (" & CStr(dtMovimento) & ") é maior do que a data de movimento."
                        Exit Function
                    End If
                End If
                ' Não existe movimento no exercício
            ElseIf Not InInt(glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger, enumHistoricoPadrao.Inscricao & "," & enumHistoricoPadrao.Encampacao) Then
                parMsgErro = "Não existe movimento para a Dívida, o movimento inicial da dívida deve ser 'Inscrição' ou 'Encampação'."
                Exit Function
            End If
            ' Movimento diferente de Inscrição ou Encampação no exercício
        ElseIf InInt(glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger, enumHistoricoPadrao.Inscricao & "," & enumHistoricoPadrao.Encampacao) Then

            parMsgErro = "A Dívida fundada de código " & glfObjDivida.dados.FieldByName("cdDividaFundada").AsInteger & " à qual a conta crédito é vinculada é de exercício anterior, não é permitido efetuar movimentos de 'Encampação'."
            Exit Function
        End If

        'Se for movimento de estorno não pode existir mais movimentos da Dívida
        If (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.EstornoInscricao) _
            Or (glfMovimentoDB.Data.FieldByName("cdTipoMovimento").AsInteger = enumHistoricoPadrao.EstornoEncampacao) Then
            ' Called with the exclusion flag, so only types outside both exclusion lists, such as
            ' Ajuste, can still block the reversal.
            If funExisteMovimentoDividaExercicio(glfObjDivida.dados.FieldByName("cdDividaFundada").AsInteger, glfObjDivida.dados.FieldByName("cdGrupoUnidadeGestora").AsInteger, glbExercicio, glfObjDivida.dados.FieldByName("dtvigencia").AsDate, True) Then
                parMsgErro = "Já existe movimento para a Dívida, não é permitido realizar movimentos de 'Estorno de Inscrição' ou 'Estorno de Encampação'."
                Exit Function
            End If
        End If

        funValidaMovimentoInicial = True

    End Function


    ''' <summary>
    ''' Returns True when the debt, within the unit group and validity date, has at least one
    ''' Movimento row surviving the filters below. Through pardtMovimento it reports the date of a
    ''' located Inscricao row, else of an Encampacao row, and leaves the date untouched when neither
    ''' is found.
    ''' </summary>
    Public Function funExisteMovimentoDividaExercicio(ByVal parDivida As Integer, ByVal parUG As Integer, ByVal parAno As Short, ByVal parDtVigencia As Date, Optional ByVal parRetiraInscricaoEncampacao As Boolean = False, Optional ByRef pardtMovimento As Date = Nothing) As Boolean
        'Parâmetros
        'parDivida(obrigatório): Código(Unico) da divia fundada a ser verificada
        'parUG(obrigatório):Código da UG da dívida fundada a ser verificada
        'parAno(obrigatório): Exercicio corrente
        'parRetiraInscricaoEncampacao (opcional): Se definido como True, é utilizado para apurar se todos os movimentos da dívida no exercício-UG, foram "desfeitos (estornados)"
        'pardtMovimento(opcional): Parametro passado como referencia, onde é armazenada data de movimento de Inscrição ou Encampação.
        '                        Nota: O código do documento deste movimento é sempre atualizado como o nrsequencia da Dívida fundada
        Dim strSQL As String
        Dim clsContainerLocal As New clsContainer
        Dim inGrupoUnidadeGestora As String = ""

        funExisteMovimentoDividaExercicio = False

        strSQL = "          Select Mov.dtMovimento,Mov.cdTipomovimento,Mov.nrSequencia,MovF.cdDividaFundada  "
        ' The unit group code is expanded into its member unit list so the query can match every
        ' unit of the group.
        Dim objgrupoug As New objGrupoUnidadeGestora
        objgrupoug.cdGrupoUnidadeGestora = parUG
        objgrupoug.funLeRegistro_GrupoUnidadeGestora()
        inGrupoUnidadeGestora = objgrupoug.inGrupoUnidadeGestora
        ' The parentheses are removed because the list is placed inside the query's own in( ... ).
        ' For example, "(1,2,3)" becomes "1,2,3".
        inGrupoUnidadeGestora = Replace(inGrupoUnidadeGestora, "(", "")
        inGrupoUnidadeGestora = Replace(inGrupoUnidadeGestora, ")", "")

        strSQL &= " From MovimentoDividaFundada MovF, Movimento Mov"
        strSQL &= " Where MovF.cdUnidadeGestora in(  " & inGrupoUnidadeGestora & ")"
        strSQL &= " And cdDividaFundada = " & parDivida
        strSQL &= " And dtVigencia = " & funSQLAjustaData(parDtVigencia)
        ' PROMOD 312195
        strSQL &= " And MovF.cdUnidadeGestora = Mov.cdUnidadeGestora "
        ' Joins each debt row to its Movimento row by unit and sequence.
        strSQL &= " And MovF.nrSequencia = Mov.nrSequencia"

        ' Valida somente os movimentos que não foram estornados 
        'PROMOD 326251
        strSQL &= "   and not Exists (Select 1 " _
            & "                   From Movimento mov2 " _
            & "                   Where mov2.nrSequenciaSistema = mov.nrSequencia " _
            & "                     and mov2.cdUnidadeGestora = mov.cdUnidadeGestora " _
            & "                     and mov2.cdTipoMovimento in( " & enumHistoricoPadrao.Amortizacao _
            & "," & enumHistoricoPadrao.Retificacao _
            & "," & enumHistoricoPadrao.Refinanciamento _
            & "," & enumHistoricoPadrao.AlteracaoGrauExigibilidade _
            & "," & enumHistoricoPadrao.BaixaCancelamento _
            & "," & enumHistoricoPadrao.EstornoInscricao_PrecatorioNoExercicio _
            & "," & enumHistoricoPadrao.EstornoEncampacao_PrecatorioNoExercicio & "))"


        ' Movements whose own type is in these eight are never counted, whatever the flag.
        strSQL &= " and not mov.cdTipoMovimento in( " & enumHistoricoPadrao.Amortizacao _
            & "," & enumHistoricoPadrao.Retificacao _
            & "," & enumHistoricoPadrao.Refinanciamento _
            & "," & enumHistoricoPadrao.AlteracaoGrauExigibilidade _
            & "," & enumHistoricoPadrao.BaixaCancelamento _
            & "," & enumHistoricoPadrao.EstornoAlteracaoExig _
            & "," & enumHistoricoPadrao.EstornoEncampacao_PrecatorioNoExercicio _
            & "," & enumHistoricoPadrao.EstornoInscricao_PrecatorioNoExercicio & ")"


        ' With the flag set, inscription, encampment and their reversals are also dropped, along
        ' with most other types. Ajuste and the two precatório-in-the-year opening types still
        ' count.
        If parRetiraInscricaoEncampacao = True Then
            strSQL &= " and not mov.cdTipoMovimento in(" & enumHistoricoPadrao.Inscricao _
            & "," & enumHistoricoPadrao.EstornoInscricao _
            & "," & enumHistoricoPadrao.Encampacao _
            & "," & enumHistoricoPadrao.EstornoEncampacao _
            & "," & enumHistoricoPadrao.EstornoAmortizacao _
            & "," & enumHistoricoPadrao.EstornoAjuste _
            & "," & enumHistoricoPadrao.Amortizacao _
            & "," & enumHistoricoPadrao.Retificacao _
            & "," & enumHistoricoPadrao.EstornoRefinanciamento _
            & "," & enumHistoricoPadrao.Refinanciamento _
            & "," & enumHistoricoPadrao.EstornoRetificacao _
            & "," & enumHistoricoPadrao.AlteracaoGrauExigibilidade _
            & "," & enumHistoricoPadrao.BaixaCancelamento _
            & "," & enumHistoricoPadrao.EstornoBaixaCancelamento _
            & "," & enumHistoricoPadrao.EstornoAlteracaoExig & ")"
        End If

        ' Sorts by the first selected column, dtMovimento.
        strSQL &= " Order by 1 "
        Call CarregaSQL_Mvto(strSQL, clsContainerLocal)

        If clsContainerLocal.Count <> 0 Then
            ' Reads the current row of the result. A row without a positive debt code does not
            ' count as an existing movement.
            If clsContainerLocal.FieldByName("cdDividaFundada").AsInteger > 0 Then
                funExisteMovimentoDividaExercicio = True
                If clsContainerLocal.Locate("cdTipoMovimento", enumHistoricoPadrao.Inscricao) Then
                    pardtMovimento = clsContainerLocal.FieldByName("dtMovimento").AsDate
                ElseIf clsContainerLocal.Locate("cdTipoMovimento", enumHistoricoPadrao.Encampacao) Then
                    pardtMovimento = clsContainerLocal.FieldByName("dtMovimento").AsDate
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Two-step lookup within one unit. The subquery finds the nrSequenciaSistema of the movement
    ''' with the given sequence, and the outer query returns the type of the movement carrying that
    ''' sequence.
    ''' </summary>
    Private Function funRetornaTipoMovimentoEstornar(ByVal parNrSequencia As Integer, ByVal parUG As Integer) As Short

        Dim strSQL As String
        Dim clsContainerLocal As New clsContainer

        strSQL = "          Select cdTipoMovimento "
        strSQL &= " From movimento "
        strSQL &= " Where nrSequencia = (Select nrSequenciaSistema "
        strSQL &= "                      From Movimento "
        strSQL &= "                      Where nrSequencia = " & parNrSequencia
        strSQL &= "                      and cdUnidadeGestora = " & parUG & ")"
        strSQL &= " and cdUnidadeGestora = " & parUG

        Call CarregaSQL_Mvto(strSQL, clsContainerLocal)

        funRetornaTipoMovimentoEstornar = clsContainerLocal("cdTipoMovimento").AsInteger

    End Function

    ''' <summary>
    ''' Same as the two-argument overload, with no rules engine supplied.
    ''' </summary>
    Public Function Grava(ByRef parMsgErro As String) As Boolean
        'parMotorRegras -> recebe motor de regras vindo do serviço
        Grava = Me.Grava(parMsgErro, Nothing)
    End Function


    ''' <summary>
    ''' Returns True only after validation, both writes, the accounting step when it applies, and
    ''' the negative-balance check all succeed. Outside a transaction it refuses at once. A failure
    ''' inside GravaMovimentoDivida returns False without setting a message.
    ''' </summary>
    Public Function Grava(ByRef parMsgErro As String, ByVal parMotorRegras As clsMotorRegras) As Boolean

        Dim evento As enumEngrenagem
        Dim msgErroContabilizacao As String = ""
        Dim TipoMovimento As Short

        If Not glbInTransacao Then
            parMsgErro = "A gravação do movimento da dívida só poderá ocorrer dentro de uma transação!"
        Else
            If funValidaGravacao(parMsgErro) Then
                If GravaMovimentoDivida() Then
                    ' Refinancing, rectification and update mode write the rows but fire no
                    ' accounting event.
                    If glfMovimentoDB("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.Refinanciamento _
                    And glfMovimentoDB("cdTipoMovimento").AsInteger <> enumHistoricoPadrao.Retificacao _
                    And Not glfEhAtualizacao Then

                        evento = funRetornaEvento(glfMovimentoDB("cdTipoMovimento").AsInteger)

                        ' PROMOD 309665
                        If glfMovimentoDB.Data.FieldByName("nrSequenciaSistema").AsInteger = 0 _
                            Or (glfMovimentoDB.Data.FieldByName("idEstorno").AsInteger = 1 _
                                And glfMovimentoDB.Data.FieldByName("nrEmpenho").AsInteger = 0) Then

                            ' Movements whose referenced movement is a debt balance implantation
                            ' or a debt balance entry are not posted by the engine.
                            TipoMovimento = funRetornaTipoMovimentoEstornar(glfMovimentoDB.Data.FieldByName("nrSequenciaSistema").AsInteger, glfMovimentoDB.Data.FieldByName("cdUnidadeGestora").AsInteger)

                            '-- PROMOD 314610
                            If TipoMovimento <> enumHistoricoPadrao.Inicio_Implantacao_Divida_Saldo _
                                And TipoMovimento <> enumHistoricoPadrao.SaldoDivida Then

                                ' The debt row's sequence, assigned in GravaMovimentoDivida, is
                                ' sent as the engine's system sequence.
                                If Not funChamaEngrenagem(evento, glfMovimentoDividaDB.Data.FieldByName("nrSequencia").AsInteger, glfMovimentoDB.Data.FieldByName("vlMovimento").AsCurrency, msgErroContabilizacao) Then
                                    parMsgErro = msgErroContabilizacao
                                    Exit Function

                                End If
                            End If
                        End If

                    End If
                    ' Runs after the rows are written. An inverted balance turns the whole call
                    ' into a failure with a prefixed message.
                    If funContaContabilDividaSaldoNegativo(parMsgErro) Then
                        parMsgErro = "Movimentação não permitida. " & parMsgErro
                        Exit Function
                    End If
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' True when the debt's non-current liability account, then its current liability account,
    ''' would show an inverted balance for the movement's unit and the written debt sequence. The
    ''' first inversion found stops the check, and an account code of 0 is skipped. The message from
    ''' funVerificaInversaoSaldo is passed back through parMensagemErro.
    ''' </summary>
    Public Function funContaContabilDividaSaldoNegativo(ByRef parMensagemErro As String) As Boolean

        Dim Inversao As enumTipoSaldoContabil

        funContaContabilDividaSaldoNegativo = False

        'Verifica se a Dívida do grupo Financeira terá o saldo negativo. 
        If glfObjDivida.Dados.FieldByName("cdContaContabilPassivoNaoCirculante").AsInteger > 0 Then
            If funVerificaInversaoSaldo(glfMovimentoDB.Data.FieldByName("cdUnidadeGestora").AsInteger _
                                       , glfObjDivida.Dados.FieldByName("cdContaContabilPassivoNaoCirculante").AsInteger _
                                       , 0, 0, glfMovimentoDividaDB.Data.FieldByName("nrSequencia").AsInteger _
                                       , True, False, Inversao, False, parMensagemErro) Then
                funContaContabilDividaSaldoNegativo = True
                Exit Function
            End If
        End If

        If glfObjDivida.Dados.FieldByName("cdContaContabilPassivoCirculante").AsInteger > 0 Then
            If funVerificaInversaoSaldo(glfMovimentoDB.Data.FieldByName("cdUnidadeGestora").AsInteger _
                                       , glfObjDivida.Dados.FieldByName("cdContaContabilPassivoCirculante").AsInteger _
                                       , 0, 0, glfMovimentoDividaDB.Data.FieldByName("nrSequencia").AsInteger _
                                       , True, False, Inversao, False, parMensagemErro) Then
                funContaContabilDividaSaldoNegativo = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Maps sixteen movement types one-to-one to accounting events. Any other type, such as the
    ''' precatório-in-the-year ones, gets the enum's zero value.
    ''' </summary>
    Private Function funRetornaEvento(ByVal parTipoMovimento As Short) As enumEngrenagem
        Select Case parTipoMovimento
            Case enumHistoricoPadrao.Inscricao
                funRetornaEvento = enumEngrenagem.Divida_Inscricao
            Case enumHistoricoPadrao.EstornoInscricao
                funRetornaEvento = enumEngrenagem.Divida_Estorno_Inscricao
            Case enumHistoricoPadrao.Encampacao
                funRetornaEvento = enumEngrenagem.Divida_Encampacao
            Case enumHistoricoPadrao.EstornoEncampacao
                funRetornaEvento = enumEngrenagem.Divida_Estorno_Encampacao
            Case enumHistoricoPadrao.Ajuste
                funRetornaEvento = enumEngrenagem.Divida_Ajuste
            Case enumHistoricoPadrao.EstornoAjuste
                funRetornaEvento = enumEngrenagem.Divida_Estorno_Ajuste
            Case enumHistoricoPadrao.Amortizacao
                funRetornaEvento = enumEngrenagem.Divida_Amortizacao
            Case enumHistoricoPadrao.EstornoAmortizacao
                funRetornaEvento = enumEngrenagem.Divida_Estorno_Amortizacao
            Case enumHistoricoPadrao.Refinanciamento
                funRetornaEvento = enumEngrenagem.Divida_Refinanciamento
            Case enumHistoricoPadrao.EstornoRefinanciamento
                funRetornaEvento = enumEngrenagem.Divida_Estorno_Refinanciamento
            Case enumHistoricoPadrao.Retificacao
                funRetornaEvento = enumEngrenagem.Divida_Retificacao
            Case enumHistoricoPadrao.EstornoRetificacao
                funRetornaEvento = enumEngrenagem.Divida_Estorno_Retificacao
            Case enumHistoricoPadrao.AlteracaoGrauExigibilidade
                funRetornaEvento = enumEngrenagem.Divida_AlteracaoGrauExig
            Case enumHistoricoPadrao.EstornoAlteracaoExig
                funRetornaEvento = enumEngrenagem.Divida_Estorno_Alt_Grau_Exig
            Case enumHistoricoPadrao.BaixaCancelamento
                funRetornaEvento = enumEngrenagem.Divida_BaixaCancelamento
            Case enumHistoricoPadrao.EstornoBaixaCancelamento
                funRetornaEvento = enumEngrenagem.Divida_Estorno_Baixa_Cancelamento
        End Select
    End Function


    ''' <summary>
    ''' Fills a fresh accounting-engine container from the movement and runs it. The debit and
    ''' credit accounts come from cdContaContabil and cdContraPartida, and the event code doubles as
    ''' idFuncionalidade. The engine's message is returned through parMensagemErro.
    ''' </summary>
    Private Function funChamaEngrenagem(ByVal parEvento As enumEngrenagem, _
                                        ByVal parnrSequenciaSistema As Integer, _
                                        ByVal parValor As Decimal, _
                                        ByRef parMensagemErro As String, Optional ByVal parMotorRegras As clsMotorRegras = Nothing) As Boolean

        Dim clsEngrenagem As New clsEngrenagemContabil

        clsEngrenagem.InicializaContainer()
        clsEngrenagem.Evento = parEvento
        clsEngrenagem.Data.FieldByName("cdUnidadeGestora").AsInteger = glfMovimentoDB.Data.FieldByName("cdUnidadeGestora").AsInteger
        clsEngrenagem.Data.FieldByName("dtMovimento").AsDate = glfMovimentoDB("dtMovimento").AsDate
        clsEngrenagem.Data.FieldByName("vlMovimento").AsCurrency = parValor
        clsEngrenagem.Data.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
        clsEngrenagem.Data.FieldByName("cdFornecedor").AsInteger = glfMovimentoDB.Data.FieldByName("cdFornecedor").AsInteger     'PROMOD 317749
        ' For reversals the engine also receives the reversed movement's sequence, taken from
        ' nrSequenciaSistema.
        If funEhEstornoDivida(glfMovimentoDB("cdTipoMovimento").AsInteger) Then
            clsEngrenagem.Data.FieldByName("nrSequenciaEstorno").AsInteger = glfMovimentoDB.Data.FieldByName("nrSequenciaSistema").AsInteger
        End If
        clsEngrenagem.Data.FieldByName("cdContaContabilDebito").AsInteger = glfMovimentoDB.Data.FieldByName("cdContaContabil").AsInteger
        clsEngrenagem.Data.FieldByName("cdContaContabilCredito").AsInteger = glfMovimentoDB.Data.FieldByName("cdContraPartida").AsInteger
        clsEngrenagem.Data.FieldByName("idFuncionalidade").AsInteger = parEvento

        funChamaEngrenagem = clsEngrenagem.Executar(parMensagemErro, True, , , parMotorRegras)

        clsEngrenagem = Nothing

    End Function


    ''' <summary>
    ''' True when the implantation rows of SaldoContaContabil (dtMesMovimento 0) for the account and
    ''' unit have a nonzero debit-minus-credit sum. Example: 100 debit and 100 credit sum to 0 and
    ''' give False.
    ''' </summary>
    Public Function funExisteImplantacaoSaldo(ByVal parContaContabilPassivo As Integer, _
                                              ByVal parCdUG As Integer) As Boolean

        Dim strSQL As String
        Dim clsContainerLocal As New clsContainer

        strSQL = " Select"
        strSQL &= " Sum(vlDebito - vlCredito) Saldo "
        strSQL &= " From SaldoContaContabil "
        strSQL &= " Where dtMesMovimento = 0"
        strSQL &= " and cdContaContabil = " & parContaContabilPassivo
        strSQL &= " and cdUnidadeGestora = " & parCdUG
        Call CarregaSQL_Mvto(strSQL, clsContainerLocal)

        funExisteImplantacaoSaldo = clsContainerLocal("Saldo").AsCurrency <> 0
    End Function

    ''' <summary>
    ''' Binds both containers at construction so the Dados properties can be used right after New.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Call Class_Initialize_VB6()
    End Sub
End Class
