' Fills the retroactive salary calculation screen from data already stored for the selected
' employee: the chosen calculation type with its salary bands and pay items, the calculated
' differences, the payment setup, and the read-only summary labels. Every method works on shared
' form fields (calculoRetroFuncionario, selecaoFuncionario, funcionario, listaVerbas and the
' loaded lists) and reads the database through the form's DAO objects. Most steps run only when
' calculoRetroFuncionario is set. The summary path goes from CarregarInformacoesPagamentoResumo to
' the analytic or synthetic branch, picked by the stored payment form.
Imports SUControls
Imports SULibrary
Imports GP.Comum
Imports GP.DAO
Imports VBLibrary
Imports GP.Dominio
Partial Public Class frmCalcSalRetroativo
    Inherits frmBase


#Region "Métodos"

    ''' <summary>
    ''' Verificar se existe algum cálculo salarial retroativo para o funcionário, caso
    ''' exista mostra o resumo do cálculo.
    ''' </summary>
    Private Sub CarregarCalculoSalarioRetroativo()
        ' Verificar se existe cálculo retroativo para o fucionário
        If calculoRetroFuncionario IsNot Nothing Then
            ' Loads every stored calculation entry for the employee's matrícula and contrato; the
            ' two lists below are filtered from this single result.
            fichaFinanceiraCalculoTodos = fichaFinanceiraCalculoDao.ObterCalculosSalarioRetroativo(CInt(selecaoFuncionario.Matricula), CInt(selecaoFuncionario.Contrato))
            ' Keeps only the verba 1013 entries, sorted by competência; their vlMensal sum is the
            ' total shown on both tabs and decides whether tab 2 is shown.
            fichaFinanceiraCalculo1013 = fichaFinanceiraCalculoTodos.Where(Function(x) x.cdVerba = 1013).OrderBy(Function(x) x.dtCompetencia).ToList()
            ' Keeps entries whose verba code appears in listaVerbas, so listaVerbas must already
            ' hold the parametrized verbas. Sorting by competência and then by verba groups each
            ' month's items together.
            fichaFinanceiraCalculoVerbasMovtoFixo = fichaFinanceiraCalculoTodos.Where(Function(x) listaVerbas.Exists(Function(o) o.Verba = x.cdVerba)).OrderBy(Function(o) o.dtCompetencia).ThenBy(Function(x) x.cdVerba).ToList()

            ' The {0:N} format uses the current culture's digit grouping with two decimals, so
            ' 1234.5 shows as 1.234,50 in pt-BR.
            lblTabValCalcTotalCalculado.Text = String.Format("Total do Cálculo Retroativo: {0}", String.Format("{0:N}", fichaFinanceiraCalculo1013.Sum(Function(x) x.vlMensal)))
            lblTabValCalcTotalCalculado.Font = New Font(lblTabValCalcTotalCalculado.Font, FontStyle.Bold)

            lblTabPagtoParcTotalCalculado.Text = String.Format("Total: {0}", String.Format("{0:N}", fichaFinanceiraCalculo1013.Sum(Function(x) x.vlMensal)))
            lblTabPagtoParcTotalCalculado.Font = New Font(lblTabPagtoParcTotalCalculado.Font, FontStyle.Bold)

            ' The grid gets one row per verba 1013 entry and is set to row 1 before refreshing.
            gridDifSalRetroativo.Rows = fichaFinanceiraCalculo1013.Count
            gridDifSalRetroativo.RowIndex = 1
            gridDifSalRetroativo.Refresh()
            ' Convert.ToBoolean on the Decimal sum is False only for zero, so a total of 0 hides
            ' tab 2 and any other total, negative included, shows it.
            suTabCalcSalRetroativo.TabVisible(2) = Convert.ToBoolean(fichaFinanceiraCalculo1013.Sum(Function(x) x.vlMensal))
        Else
            suTabCalcSalRetroativo.TabVisible(2) = False
        End If

    End Sub

    ''' <summary>
    ''' Carregar informação de pagamento para uma consulta
    ''' </summary>
    Public Sub CarregarInformacoesPagamentoResumo()
        ' Precondition: calculoRetroFuncionario must be set and a payment record must exist for
        ' it, because its Id is read on the next line with no Nothing check.
        calculoRetroFuncionarioPagto = calculoRetroFuncionarioPagtoDao.Obter(calculoRetroFuncionario.Id)
        calculoRetroFuncionarioParcela = calculoRetroFuncionarioParcelaDao.Obter(calculoRetroFuncionarioPagto.Id)

        lblFormaPagamentoResumo.Text = If(calculoRetroFuncionarioPagto.FormaPagamento = "A", "Analítico", "Sintético")
        lblVerbaExercicioAnteriorResumo.Text = Me.ObterDescricaoLabelVerbaResumoCalculo(calculoRetroFuncionarioPagto.VerbaTotalizadoraExercicioAnterior)
        lblVerbaExercicioAtualResumo.Text = Me.ObterDescricaoLabelVerbaResumoCalculo(calculoRetroFuncionarioPagto.VerbaTotalizadoraExercicioAtual)

        If calculoRetroFuncionarioPagto.FormaPagamento = "A" Then
            CarregarInformacoesPagamentoAnalitico()
        Else
            CarregarInformacoesPagamentoSintetico()
        End If
    End Sub

    Private Sub CarregarInformacoesPagamentoAnalitico()

        fichaFinanceiraCalculoTodos = fichaFinanceiraCalculoDao.ObterCalculosSalarioRetroativo(CInt(selecaoFuncionario.Matricula), CInt(selecaoFuncionario.Contrato))
        fichaFinanceiraCalculo1013 = fichaFinanceiraCalculoTodos.Where(Function(x) x.cdVerba = 1013).OrderBy(Function(x) x.dtCompetencia).ToList()
        ' The total is the sum of verba 1013 vlMensal, formatted before the list is loaded again.
        Dim strVlTotalRetro As String = String.Format("{0:N}", fichaFinanceiraCalculo1013.Sum(Function(x) x.vlMensal))

        fichaFinanceiraCalculoTodos = fichaFinanceiraCalculoDao.ObterCalculosSalarioRetroativo(CInt(selecaoFuncionario.Matricula), CInt(selecaoFuncionario.Contrato))
        fichaFinanceiraCalculo1013 = fichaFinanceiraCalculoTodos.Where(Function(x) x.cdVerba = 1013).OrderBy(Function(x) x.dtCompetencia).ToList()

        lblValorTotalResumo.Text = strVlTotalRetro
        ' The analytic form is shown as one installment already paid, and the installment group is
        ' hidden.
        lblTotalParcelasResumo.Text = "1"
        lblTotalParcelasPagasResumo.Text = "1/1"
        GroupBoxParcelasResumo.Visible = False
    End Sub

    Private Sub CarregarInformacoesPagamentoSintetico()
        calculoRetroFuncionarioParcela = calculoRetroFuncionarioParcelaDao.Obter(calculoRetroFuncionarioPagto.Id)
        ' The cutoff for counting an installment as paid is the global reference date
        ' modComum.glbDtRef, not the employee's rescission date.
        Dim dataRescisao As Date = CDate(modComum.glbDtRef)

        Dim possuiResicao As Boolean = False
        ' DataRecisao is a Date, so comparing it with Nothing tests for the default date, meaning
        ' no rescission date is set.
        If funcionario.DataRecisao <> Nothing Then

            Dim inicioMesRecisao = New Date(funcionario.DataRecisao.Year, funcionario.DataRecisao.Month, 1)
            Dim FichaFinanceira = New FichaFinanceiraDAO(modComum.glbDatabaseEmpresaODBC)
            possuiResicao = FichaFinanceira.VerificarSeExisteFichaPorMatricula(selecaoFuncionario.Matricula, CInt(selecaoFuncionario.Contrato), inicioMesRecisao, 1).ToList().Count > 0
        End If

        Dim vlTotalParcelasSintetico = calculoRetroFuncionarioParcela.Sum(Function(x) x.Valor)
        Dim totalParcelas = calculoRetroFuncionarioParcela.Count
        ' Example: three installments of 100 dated the 10th of January, February and March, with a
        ' reference date of 15 February, give total 300, paid 2/3 and 200 paid. The amount to pay
        ' is 100, or 0 when the rescission record was found. An empty list gives 0,00 and "0/0".
        Dim totalParcelasPagas = calculoRetroFuncionarioParcela.Where(Function(x) x.Data <= dataRescisao).Count()
        Dim vlJaPagoParcelasSintetico = calculoRetroFuncionarioParcela.Where(Function(x) x.Data <= dataRescisao).Sum(Function(x) x.Valor)
        Dim vlParcelasSinteticoASerPago As Decimal = 0


        If Not possuiResicao Then
            vlParcelasSinteticoASerPago = calculoRetroFuncionarioParcela.Where(Function(x) x.Data > dataRescisao).Sum(Function(x) x.Valor)
        End If

        lblValorTotalResumo.Text = String.Format("{0:N}", vlTotalParcelasSintetico)
        lblTotalParcelasResumo.Text = CStr(totalParcelas)
        lblTotalParcelasPagasResumo.Text = CStr(totalParcelasPagas) & "/" & CStr(totalParcelas)
        GroupBoxParcelasResumo.Visible = True

        lblValorPagoResumo.Text = String.Format("{0:N}", vlJaPagoParcelasSintetico)
        lblValorASerPagoResumo.Text = String.Format("{0:N}", vlParcelasSinteticoASerPago)

        Me.AtualizarGridParcelasResumo()
    End Sub

    ''' <summary>
    ''' A code of 0 means no verba was chosen and returns the default summary message; otherwise it
    ''' returns code and description, e.g. "250 - &lt;description&gt;".
    ''' </summary>
    Private Function ObterDescricaoLabelVerbaResumoCalculo(codigoVerba As Integer) As String
        Dim retorno As String

        If codigoVerba = 0 Then
            retorno = MSG_RESUMO_PADRAO
        Else
            Dim descricaoVerba = ObterDescricaoVerbaPeloCodigo(codigoVerba)
            retorno = CStr(codigoVerba) & " - " & descricaoVerba
        End If

        Return retorno
    End Function

    ''' <summary>
    ''' Carragar informações relativas a pagamento
    ''' </summary>
    Private Sub CarregarInformacoesPagamentoParcelamento()
        If calculoRetroFuncionario IsNot Nothing Then
            calculoRetroFuncionarioPagto = calculoRetroFuncionarioPagtoDao.Obter(calculoRetroFuncionario.Id)

            ' With no stored payment, the installment controls are disabled and a new model linked
            ' to the calculation Id is kept in the field, so later steps still have a payment
            ' object.
            If calculoRetroFuncionarioPagto Is Nothing Then
                Me.HabilitarDesabilitarControlesParcelas(False)

                calculoRetroFuncionarioPagto = New CalculoRetroFuncionarioPagtoModel
                calculoRetroFuncionarioPagto.IdCalculoRetroFuncionario = calculoRetroFuncionario.Id
            Else
                optAnalitico.Checked = calculoRetroFuncionarioPagto.FormaPagamento = "A"
                optSintetico.Checked = calculoRetroFuncionarioPagto.FormaPagamento = "S"

                ' A verba code of 0 is shown as an empty field. CObj gives both branches of If the
                ' type Object so the ternary compiles with a String and an Integer.
                mskVerbaTotalizadoraExercicioAnterior.Text = CStr(If(calculoRetroFuncionarioPagto.VerbaTotalizadoraExercicioAnterior = 0, "", CObj(calculoRetroFuncionarioPagto.VerbaTotalizadoraExercicioAnterior)))
                ' Fills in the verba description for the code just placed in the masked field.
                Me.ObterVerbaPeloCodigo(mskVerbaTotalizadoraExercicioAnterior, False)

                mskVerbaTotalizadoraExercicioAtual.Text = CStr(If(calculoRetroFuncionarioPagto.VerbaTotalizadoraExercicioAtual = 0, "", CObj(calculoRetroFuncionarioPagto.VerbaTotalizadoraExercicioAtual)))
                Me.ObterVerbaPeloCodigo(mskVerbaTotalizadoraExercicioAtual, False)

                mskNumeroParcelas.Text = CStr(calculoRetroFuncionarioPagto.Parcelas)
                mskValorParcela.Text = CStr(calculoRetroFuncionarioPagto.ValorParcela)

                ' Installments are loaded only for the synthetic form; the analytic form has none
                ' stored.
                If optSintetico.Checked Then
                    calculoRetroFuncionarioParcela = calculoRetroFuncionarioParcelaDao.Obter(calculoRetroFuncionarioPagto.Id)
                    Me.AtualizarGridParcelas()
                End If

                Me.HabilitarDesabilitarControlesParcelas(True)
            End If
        End If
    End Sub

    Private Sub AtualizarGridParcelas()
        ' The grid row count follows the installment list loaded earlier, so that list must not be
        ' Nothing here.
        grdParcelas.Rows = calculoRetroFuncionarioParcela.Count
        grdParcelas.RowIndex = 1
        grdParcelas.Refresh()
    End Sub

    ''' <summary>
    ''' Carragar as informações de estrutura, grupo, faixa etc.
    ''' </summary>
    Private Sub CarregarDescricoesFuncionario()
        ' Overwrites funcionario.Valor with the salary-band value looked up by estrutura, grupo
        ' and faixa before it is shown.
        funcionario.Valor = salarioFaixaDao.RecuperarVlFaixaSalarial(funcionario.Estrutura, funcionario.Grupo, funcionario.Faixa)
        lblCargo.Text = funcionario.Cargo
        lblDataAdmissao.Text = CStr(funcionario.DataAdmissao)
        lblEstrutura.Text = CStr(funcionario.Estrutura)
        lblGrupo.Text = CStr(funcionario.Grupo)
        lblFaixa.Text = CStr(funcionario.Faixa)
        lblValor.Text = CStr(funcionario.Valor)
        lblInicio.Text = CStr(funcionario.Inicio)
    End Sub

    ''' <summary>
    ''' Carregar informação dos labels relativos ao funcionário resumo
    ''' </summary>
    Private Sub CarregarDescricoesFuncionarioResumo()
        ' Same lookup as CarregarDescricoesFuncionario, filling the summary tab's labels instead.
        funcionario.Valor = salarioFaixaDao.RecuperarVlFaixaSalarial(funcionario.Estrutura, funcionario.Grupo, funcionario.Faixa)
        lblCargoResumo.Text = funcionario.Cargo
        lblDataAdmissaoResumo.Text = CStr(funcionario.DataAdmissao)
        lblEstruturaResumo.Text = CStr(funcionario.Estrutura)
        lblGrupoResumo.Text = CStr(funcionario.Grupo)
        lblFaixaResumo.Text = CStr(funcionario.Faixa)
        lblValorResumo.Text = CStr(funcionario.Valor)
        lblInicioResumo.Text = CStr(funcionario.Inicio)
    End Sub

    ''' <summary>
    ''' Carregar informações relativas a como foi executada a operação
    ''' </summary>
    Private Sub CarregarInformacaoOperacaoResumo()
        ' The stored calculation type is cast to the enum so its description text can be shown.
        Dim valor = CType(calculoRetroFuncionario.tpCalculoRetroativo, Enums.TipoCalculoRetroativo)
        lblModalidadeCalculoResumo.Text = valor.GetDescription()
        lblDataCompetencia.Text = calculoRetroFuncionario.dtCompetencia.ToString()
        lblDataExecucao.Text = calculoRetroFuncionario.dtOperacao.ToString()
    End Sub

    ''' <summary>
    ''' Carregar faixa e verbas a serem alteradas/movimentadas.
    ''' </summary>
    Private Sub CarregarFaixaVerbas()
        If calculoRetroFuncionario IsNot Nothing Then
            'Seleciona os botões de rádio
            evitarEventoClickRadionButton = True
            ' Exactly one radio button ends up checked when the stored type is one of the three
            ' enum values. The flag is True only while these assignments run, so the click
            ' handling can tell them from a user's click.
            optTipoCalculoFaixa.Checked = calculoRetroFuncionario.tpCalculoRetroativo = Enums.TipoCalculoRetroativo.FaixaSalarial
            optTipoCalculoVerba.Checked = calculoRetroFuncionario.tpCalculoRetroativo = Enums.TipoCalculoRetroativo.VerbasMovimentoFixo
            optTipoCalculoFaixaEVerba.Checked = calculoRetroFuncionario.tpCalculoRetroativo = Enums.TipoCalculoRetroativo.VerbasEFaixas
            evitarEventoClickRadionButton = False

            'Desabilita o componente tela para evitar alterações
            GroupBoxOpcoesCalculo.Enabled = False

            'Recuperar lista de faixas/verbas
            If Not optTipoCalculoVerba.Checked Then
                ' Salary bands are loaded for every type except pay items only, i.e. for
                ' FaixaSalarial and VerbasEFaixas.
                listaFaixas = salarioFaixaDao.BuscarParametrizacaoFaixasVerbasFuncionario(CInt(selecaoFuncionario.Matricula), CInt(selecaoFuncionario.Contrato))
                BtnConfirmacaoFaixas.Text = MSG_BTN_CONFIRMACAO_FAIXA_EDITAR
            End If

            If Not optTipoCalculoFaixa.Checked Then
                ' Pay items are loaded for every type except salary band only, and the verbas grid
                ' is sized to match.
                listaVerbas = salarioFaixaDao.BuscarParametrizacaoVerbas(calculoRetroFuncionario.Id)
                gridVerbas.Rows = listaVerbas.Count
                btnConfirmaParametrizacaoVerba.Text = MSG_BTN_CONFIRMACAO_VERBA_EDITAR
            End If

            ' With a calculation already stored, the button offers deletion instead of calculation
            ' and tab 1 is made visible.
            btnHabilitarCalculoRetroativo.Text = MSG_BTN_CALCULAR_SALARIO_RETROATIVO_EXCLUIR
            btnHabilitarCalculoRetroativo.Enabled = True
            suTabCalcSalRetroativo.TabVisible(1) = True
        End If


    End Sub

#End Region


End Class
