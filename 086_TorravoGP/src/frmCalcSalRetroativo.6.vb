' Deletes, confirms or discards an employee's retroactive salary calculation on this form, and
' lets the user choose how the amount is paid. In synthetic mode, the total of
' fichaFinanceiraCalculo1013 is split into monthly installments, either by a count or by a maximum
' value per installment. The installments are held in calculoRetroFuncionarioParcela and shown
' through the grid's Fetch callback. Confirming stores the payment record, its installments, the
' variable movements and the salary band change in one transaction. Discarding and deleting
' reverse that work in their own transactions. All of these read form-level state
' (selecaoFuncionario, funcionario, calculoRetroFuncionario, glbDtRef) that is already loaded.
Imports GP.DAO
Imports GP.Dominio
Imports GP.Dominio.DataModels
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class frmCalcSalRetroativo
    Inherits frmBase

    Private Sub ExcluirCalculoSalarioRetroativo()

        ' Answering No leaves everything untouched, and no transaction is opened.
        If supFMsgBox("Excluir o cálculo de salário retroativo?", vbYesNo Or vbQuestion, 0) = vbNo Then Exit Sub

        Try
            supBeginTrans()

            ' The calculation type is read before anything is deleted, so the band rollback below
            ' depends on the state as it was loaded.
            Dim tipoCalculo As Enums.TipoCalculoRetroativo = ObterTipoCalculoRetroativo()

            DeletarFichaFinanceiraMensalFuncionario(selecaoFuncionario.Codigo, selecaoFuncionario.Matricula, selecaoFuncionario.Contrato, glbDtRef)
            DeletarHistoricoSalarialGeradoCalculoMensal(selecaoFuncionario, funcionario, glbDtRef)

            ' A future-promotion calculation never changed the employee's salary band, so there is
            ' nothing to revert.
            If Not tipoCalculo = Enums.TipoCalculoRetroativo.FuturaPromocao Then
                AtualizarFaixaSalarialFuncionario(False)
            End If

            salarioFaixaDao.ExcluirCalculoSalarioRetroativo(calculoRetroFuncionario.Id)

            ' The employee is reloaded after the band change so the descriptions shown next match
            ' the database inside this transaction.
            funcionario = funcionarioDAO.ObterFuncionarioParametrizacaoFaixa(selecaoFuncionario.Matricula, selecaoFuncionario.Contrato)

            CarregarDescricoesFuncionario()

            supCommitTrans()

            supSMsgBox("Cálculo do Salário Retroativo excluído com sucesso.", 64)

            LimparForm()

        Catch ex As Exception
            ' Unlike the button handlers, the error is rethrown after the rollback, so the caller
            ' decides how to report it.
            supRollback()
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when a stored calculation exists and is flagged confirmed; only then is
    ''' dataCalculo filled, with its competence formatted as dd/MM/yyyy. For example, competence
    ''' 2024-03-01 gives "01/03/2024".
    ''' </summary>
    Private Function CalculoRetroativoConfirmado(cdMatricula As String, sqContrato As String, ByRef dataCalculo As String) As Boolean

        ' Either key missing means no lookup is made and dataCalculo keeps its incoming value.
        If cdMatricula = String.Empty Or sqContrato = String.Empty Then Return False

        Dim resultado As CalculoRetroFuncionarioModel = salarioFaixaDao.ObterCalculoRetroFuncionario(selecaoFuncionario.Matricula, selecaoFuncionario.Contrato)

        If resultado Is Nothing OrElse (resultado IsNot Nothing AndAlso Not resultado.CalculoConfirmado) Then Return False

        dataCalculo = resultado.dtCompetencia.ToString("dd/MM/yyyy")

        Return True

    End Function

    ''' <summary>
    ''' Installment controls belong only to the synthetic payment form, so their visibility follows
    ''' that option.
    ''' </summary>
    Private Sub DefineFormaPagamento()

        Dim isSintetico As Boolean = CType(optSintetico, SUOptionButton).Checked

        mskVerbaTotalizadoraExercicioAtual.Visible = isSintetico
        mskNumeroParcelas.Visible = isSintetico
        grdParcelas.Visible = isSintetico
        mskValorParcela.Visible = isSintetico
        GroupBoxParcela.Visible = isSintetico

        ' The first switch to synthetic, with no installments yet, fills the grid from the current
        ' count field. It defaults the count to 1 when the field is empty or zero, so the whole
        ' total becomes a single installment.
        If isSintetico And calculoRetroFuncionarioParcela.Count = 0 Then

            If Val(mskNumeroParcelas.Text) = 0 Or String.IsNullOrWhiteSpace(mskNumeroParcelas.Text) Then
                mskNumeroParcelas.Text = "1"
            End If

            CalcularParcelas(mskNumeroParcelas)

        End If

    End Sub

    Private Sub FormaPagamento_Click() Handles optSintetico.Click, optAnalitico.Click

        DefineFormaPagamento()

    End Sub

    ''' <summary>
    ''' Both lookup buttons share this handler, and the active control tells which field's button
    ''' was pressed.
    ''' </summary>
    Private Sub Verbas_ButtonClick() Handles mskVerbaTotalizadoraExercicioAnterior.ButtonClick, mskVerbaTotalizadoraExercicioAtual.ButtonClick
        Dim xVerba As SUMask = DirectCast(ActiveControl, SUMask)

        If xVerba Is mskVerbaTotalizadoraExercicioAnterior Then
            PesquisarVerba(mskVerbaTotalizadoraExercicioAnterior)
        Else
            PesquisarVerba(mskVerbaTotalizadoraExercicioAtual)
        End If
    End Sub

    Private Sub mskVerbaTotalizadoraExercicioAtual_Leave(sender As Object, e As EventArgs) _
    Handles mskVerbaTotalizadoraExercicioAnterior.Leave, mskVerbaTotalizadoraExercicioAtual.Leave

        ' The previous-year field is looked up without validation, so it may stay blank; the
        ' current-year field is validated.
        If sender Is mskVerbaTotalizadoraExercicioAnterior Then
            ObterVerbaPeloCodigo(sender, False)
        Else
            ObterVerbaPeloCodigo(sender)
        End If

    End Sub

    ''' <summary>
    ''' Only verbas of category 'P' are offered, both in the lookup dialog and in the lookup by
    ''' code.
    ''' </summary>
    Private Function SqlBuscarVerbas() As String
        Return " SELECT cdVerba, dsVerba, tpCategoria, tpReferencia FROM Verba where TpCategoria = 'P'"
    End Function

    Private Sub PesquisarVerba(sender As SUMask)
        Try
            ' The global query settings below are read by supConsultaTabela, so they must be set
            ' before it is called.
            glbSQL = String.Format("{0} ORDER BY dsVerba ", SqlBuscarVerbas)
            glbTituloConsulta = "Verba"
            glbTamanhoColunas = "7 47 4 4"
            glbNomeTabela = ""
            glbMensagemConsulta = "Tabela de Verbas vazia!"
            glbCampo = "cdVerba @dsVerba tpCategoria tpReferencia "
            glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
            glbRetorno = "cdVerba dsVerba"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            ' A non-empty glbItemSelect means a row was chosen. The code goes into the field, the
            ' description comes from glbItemSelect, and TAB moves focus on, which raises the
            ' field's Leave handler.
            If glbItemSelect <> "" Then
                sender.Text = supRetiraRetorno()
                sender.Description = glbItemSelect
                SendKeys("{TAB}", False)
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the typed verba code to its description. With validarCampo False the field is
    ''' optional: an empty or zero code exits quietly, and an unknown code only clears the
    ''' description without any message.
    ''' </summary>
    Private Sub ObterVerbaPeloCodigo(sender As SUMask, Optional validarCampo As Boolean = True)

        Dim rsVerbas As DAORecordset

        Try
            If validarCampo Then
                If Not supValidaCampo(sender) Then Exit Sub
            End If

            ' In synthetic mode the validated field is mandatory, and focus is sent back when it
            ' is blank.
            If CType(optSintetico, SUOptionButton).Checked Then
                If validarCampo Then
                    If Not supCampoPreenchido(sender) Then
                        supVoltaCampo(sender)
                        Exit Sub
                    End If
                End If
            End If

            If Not validarCampo Then
                If Val(sender.Text) = 0 Then Exit Sub
            End If

            Dim cdVerba As Double = Val(sender.Text)

            funConsultaSQLEx(String.Format("{0} and cdVerba = {1}", SqlBuscarVerbas(), cdVerba), 640,
                             glbDatabaseEmpresaODBC, rsVerbas)

            ' An unknown code always clears the description, even when no message is shown.
            If rsVerbas.EOF Then
                sender.Description = String.Empty
                If CType(optSintetico, SUOptionButton).Checked Or CType(optAnalitico, SUOptionButton).Checked And
                        Not String.IsNullOrEmpty(sender.Text) Then
                    If validarCampo Then
                        supSMsgBox("Verba não cadastrada.", 48)
                        supVoltaCampo(sender)
                    End If
                End If

                Exit Sub
            End If

            sender.Description = CType(rsVerbas("dsVerba").Value, String)
        Catch
            supTrataErro(Err, Nothing)
        Finally
            ' The recordset is closed on every path, including the early exits above, because Exit
            ' Sub inside Try still runs Finally.
            If rsVerbas IsNot Nothing Then rsVerbas.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the description of a category 'P' verba, or an empty string when the code is not
    ''' found.
    ''' </summary>
    Private Function ObterDescricaoVerbaPeloCodigo(cdVerba As Integer) As String

        Dim rsVerbas As DAORecordset
        Dim dsVerbas As String

        Try

            funConsultaSQLEx(String.Format("{0} and cdVerba = {1}", SqlBuscarVerbas(), cdVerba), 640,
                             glbDatabaseEmpresaODBC, rsVerbas)

            If rsVerbas.EOF Then
                dsVerbas = String.Empty
                ' Exit Try jumps to Finally, so the recordset is still closed before the empty
                ' string is returned.
                Exit Try
            End If

            dsVerbas = CType(rsVerbas("dsVerba").Value, String)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If rsVerbas IsNot Nothing Then rsVerbas.Close()
        End Try

        Return dsVerbas

    End Function

    Private Sub btnConfirmarValoresCalculados_Click() Handles btnConfirmarValoresCalculados.Click

        Try

            ' Validation runs before the transaction starts, so a rejected input never opens one.
            If Not ValidarInformacoes() Then Exit Sub

            supBeginTrans()

            Dim tipoPagto As Enums.TipoCalculoRetroativo = ObterTipoCalculoRetroativo()

            CarregarCalculoRetroFuncionarioPagtoModel()

            ' The payment is inserted first because its returned Id becomes the foreign key of
            ' every installment below.
            calculoRetroFuncionarioPagto = calculoRetroFuncionarioPagtoDao.Incluir(calculoRetroFuncionarioPagto)

            'Se for sintético registra as parcelas a fim de gerar as verbas mensais no débito.
            If CType(optSintetico, SUOptionButton).Checked Then

                calculoRetroFuncionarioParcela.ForEach(Sub(p) p.IdCalculoRetroFuncionarioPagto = calculoRetroFuncionarioPagto.Id)

                ' Existing installments for this payment Id are removed before the list is
                ' inserted, so repeated confirms cannot leave duplicates.
                calculoRetroFuncionarioParcelaDao.Excluir(calculoRetroFuncionarioPagto.Id)

                calculoRetroFuncionarioParcelaDao.IncluirLista(calculoRetroFuncionarioParcela, "CALCULO_RETRO_FUNCIONARIO_PARCELAS")

            End If

            DeletarFichaFinanceiraMensalFuncionario(selecaoFuncionario.Codigo, selecaoFuncionario.Matricula, selecaoFuncionario.Contrato, glbDtRef)

            ' The variable movements are built from the installments and verbas just stored, so
            ' this step must follow them.
            GravarMovimentoVariavel()

            If Not tipoPagto = Enums.TipoCalculoRetroativo.FuturaPromocao Then
                AtualizarFaixaSalarialFuncionario(True)
                ' The band start date is moved only when the band itself was changed.
                AtualizarDataInicioFaixaFuncionario(calculoRetroFuncionario.Id, funcionario.Inicio)
            End If

            salarioFaixaDao.AtualizarConfirmacaoCalculoRetroativo(calculoRetroFuncionario.Id, True)

            funcionario = funcionarioDAO.ObterFuncionarioParametrizacaoFaixa(selecaoFuncionario.Matricula, selecaoFuncionario.Contrato)

            CarregarDescricoesFuncionario()

            supCommitTrans()

            ' Controls are locked only after the commit succeeds; on failure they stay editable
            ' for another attempt.
            HabilitarDesabilitarControlesParcelas(True)

            supMsgBox("Cálculo confirmado.", MsgBoxStyle.Information, "")

        Catch
            supRollback()
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub btnDescartarValoresCalculados_Click() Handles btnDescartarValoresCalculados.Click

        Try

            supBeginTrans()

            Dim tipoCalculo As Enums.TipoCalculoRetroativo = ObterTipoCalculoRetroativo()

            ' Discarding reverses a confirmation. It removes the payment, the monthly record and
            ' the generated salary history, reverts the band and clears the confirmed flag, all in
            ' one transaction.
            calculoRetroFuncionarioPagtoDao.Excluir(calculoRetroFuncionarioPagto)

            DeletarFichaFinanceiraMensalFuncionario(selecaoFuncionario.Codigo, selecaoFuncionario.Matricula, selecaoFuncionario.Contrato, glbDtRef)
            DeletarHistoricoSalarialGeradoCalculoMensal(selecaoFuncionario, funcionario, glbDtRef)

            If Not tipoCalculo = Enums.TipoCalculoRetroativo.FuturaPromocao Then
                AtualizarFaixaSalarialFuncionario(False)
            End If

            funcionario = funcionarioDAO.ObterFuncionarioParametrizacaoFaixa(selecaoFuncionario.Matricula, selecaoFuncionario.Contrato)

            salarioFaixaDao.AtualizarConfirmacaoCalculoRetroativo(calculoRetroFuncionario.Id, False)

            CarregarDescricoesFuncionario()

            supCommitTrans()

            ' Editing is re-enabled so a new payment form can be chosen and confirmed.
            HabilitarDesabilitarControlesParcelas(False)

            supMsgBox("Cálculo descartado.", MsgBoxStyle.Information, "")

        Catch ex As Exception
            supRollback()
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub CarregarCalculoRetroFuncionarioPagtoModel()

        ' A blank or negative count is stored as 0; the text is compared with zero through
        ' implicit numeric conversion.
        Dim numeroParcelas As Decimal = If(String.IsNullOrEmpty(mskNumeroParcelas.Text) Or (
                                       Not String.IsNullOrEmpty(mskNumeroParcelas.Text) AndAlso mskNumeroParcelas.Text < 0),
                                       0, mskNumeroParcelas.Text)

        Dim valorParcela As Decimal = If(String.IsNullOrEmpty(mskValorParcela.Text) Or (
                                       Not String.IsNullOrEmpty(mskValorParcela.Text) AndAlso mskValorParcela.Text < 0),
                                       0, mskValorParcela.Text)

        With calculoRetroFuncionarioPagto
            .IdCalculoRetroFuncionario = calculoRetroFuncionario.Id
            ' The payment form is stored as "A" when analytic is selected and "S" otherwise.
            .FormaPagamento = If(CType(optAnalitico, SUOptionButton).Checked, "A", "S")
            .VerbaTotalizadoraExercicioAnterior = If(Val(mskVerbaTotalizadoraExercicioAnterior.Text) > 0, Val(mskVerbaTotalizadoraExercicioAnterior.Text), 0)
            ' The current-year verba, installment count and installment value apply only to
            ' synthetic payment; analytic saves zeros. The previous-year verba is kept in both
            ' modes when positive.
            .VerbaTotalizadoraExercicioAtual = If(CType(optSintetico, SUOptionButton).Checked AndAlso Val(mskVerbaTotalizadoraExercicioAtual.Text) > 0, Val(mskVerbaTotalizadoraExercicioAtual.Text), 0)
            .Parcelas = If(CType(optSintetico, SUOptionButton).Checked, numeroParcelas, Decimal.Zero)
            .ValorParcela = If(CType(optSintetico, SUOptionButton).Checked, valorParcela, Decimal.Zero)
        End With

    End Sub

#Region "Grid Parcelas"

    Private Sub grdParcelas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) _
    Handles grdParcelas.Fetch

        ' The grid's rows are 1-based, while the installment list is 0-based.
        Dim linha As Integer = Row - 1

        Select Case Col
            Case 1
                Value = calculoRetroFuncionarioParcela(linha).Parcela
            Case 2
                Value = calculoRetroFuncionarioParcela(linha).Competencia
            Case 3
                Value = calculoRetroFuncionarioParcela(linha).Valor
        End Select

    End Sub

    Private Sub CalcularParcelas(sender As SUMask)
        ' A positive count takes precedence; only a count of zero or less falls back to splitting
        ' by maximum installment value.
        If CInt(Val(mskNumeroParcelas.Text)) > 0 Then
            CalcularParcelasPorCampoQuantidadeParcelas(sender)
        Else
            CalcularParcelasPorValorMaximo(sender)
        End If

        AtualizarGridParcelas()
    End Sub

    Private Sub CalcularParcelasPorCampoQuantidadeParcelas(sender As SUMask)

        ' Splits the total into equal installments from glbDtRef onward, one per month, each dated
        ' on the first of its month.
        Dim numeroParcelas As Integer = CInt(Val(mskNumeroParcelas.Text))
        Dim valorTotal As Decimal = fichaFinanceiraCalculo1013.Sum(Function(x) x.vlMensal)
        Dim valorSomatorio As Decimal = Decimal.Zero

        calculoRetroFuncionarioParcela.Clear()

        ' If TruncaDecimal cuts a total of 100.00 over 3 installments to 33.33 each, the running
        ' sum is 99.99, and the last installment becomes 33.34.
        Dim valorParcela As Double = TruncaDecimal(valorTotal / numeroParcelas, 2)

        Dim competenciaParcela As Date = glbDtRef

        For i = 1 To numeroParcelas

            Dim valorCalculo As Double = valorParcela

            ' The sum collects the unadjusted values, so the shortfall added on the last pass is
            ' measured against the truncated amounts.
            valorSomatorio += valorCalculo

            If i = numeroParcelas AndAlso (valorSomatorio < valorTotal) Then
                valorCalculo = valorCalculo + (valorTotal - valorSomatorio)
            End If

            calculoRetroFuncionarioParcela.Add(New CalculoRetroFuncionarioParcelasModel With {
                                                   .Parcela = i,
                                                   .Competencia = New Date(competenciaParcela.Year, competenciaParcela.Month, 1),
                                                   .Valor = valorCalculo
                                                })
            competenciaParcela = competenciaParcela.AddMonths(1)
        Next
    End Sub

    ''' <summary>
    ''' Builds as many installments of the maximum value as fit in the total, plus one final
    ''' installment for any remainder.
    ''' </summary>
    Private Sub CalcularParcelasPorValorMaximo(sender As SUMask)

        Dim valorParcelaMaximo As Double = Val(mskValorParcela.Text)
        Dim valorTotal As Decimal = fichaFinanceiraCalculo1013.Sum(Function(x) x.vlMensal)

        ' A maximum above the total would give zero installments, so the list is cleared and focus
        ' returns to the field instead.
        If CDbl(valorParcelaMaximo) > valorTotal Then

            calculoRetroFuncionarioParcela.Clear()
            supSMsgBox("O valor máximo informado não pode ser maior que o valor total pago.", 48)
            supVoltaCampo(sender)
            Exit Sub

        End If

        Dim haRestoNasParcelas As Boolean

        ' For example, a total of 1000 with a maximum of 300 gives 3 full installments, flagged as
        ' having a remainder.
        Dim numeroParcelas As Integer = DefinirQuantidadeParcelas(valorParcelaMaximo, valorTotal, haRestoNasParcelas)
        Dim valorSomatorio As Decimal

        Dim competenciaParcela As Date = glbDtRef

        calculoRetroFuncionarioParcela.Clear()

        For i = 1 To numeroParcelas

            valorSomatorio += valorParcelaMaximo

            calculoRetroFuncionarioParcela.Add(New CalculoRetroFuncionarioParcelasModel With {
                                            .Parcela = i,
                                            .Competencia = New Date(competenciaParcela.Year, competenciaParcela.Month, 1),
                                            .Valor = valorParcelaMaximo
                                            })
            competenciaParcela = competenciaParcela.AddMonths(1)
        Next

        If haRestoNasParcelas Then
            ' Continuing that example, 1000 minus 900 leaves a fourth installment of 100, dated
            ' one month after the latest one.
            Dim valorResto As Decimal = valorTotal - valorSomatorio
            Dim numeroUltimaParcela As Integer = calculoRetroFuncionarioParcela.Count + 1

            competenciaParcela = calculoRetroFuncionarioParcela.OrderByDescending(Function(s) s.Competencia).First().Competencia.AddMonths(1)

            calculoRetroFuncionarioParcela.Add(New CalculoRetroFuncionarioParcelasModel With {
                                                    .Parcela = numeroUltimaParcela,
                                                    .Competencia = New Date(competenciaParcela.Year, competenciaParcela.Month, 1),
                                                    .Valor = valorResto
                                                    })
        End If

    End Sub

    Private Function DefinirQuantidadeParcelas(valorParcelas As Decimal, valorTotal As Decimal, ByRef haRestoNasParcelas As Boolean) As Integer
        Dim resultado As Decimal = valorTotal / valorParcelas
        ' The remainder flag is set whenever the quotient has a fractional part; Floor then gives
        ' the count of full installments.
        haRestoNasParcelas = resultado Mod 1 <> 0
        Return Integer.Parse(Math.Floor(resultado))
    End Function

    Private Sub mskNumeroParcelas_Leave(sender As Object, e As EventArgs) Handles mskNumeroParcelas.Leave
        If Not supValidaCampo(sender) Then Exit Sub

        ' The count and the value are normalized to 0 when blank or negative before they are
        ' compared.
        mskNumeroParcelas.Text = If(String.IsNullOrEmpty(mskNumeroParcelas.Text) Or (
                                 Not String.IsNullOrEmpty(mskNumeroParcelas.Text) AndAlso mskNumeroParcelas.Text < 0),
                                 0, mskNumeroParcelas.Text)

        mskValorParcela.Text = If(String.IsNullOrEmpty(mskNumeroParcelas.Text) Or (
                                 Not String.IsNullOrEmpty(mskValorParcela.Text) AndAlso mskValorParcela.Text < 0),
                                 0, mskValorParcela.Text)


        Dim numeroParcelas As Double = Val(mskNumeroParcelas.Text)
        Dim numeroParcelasAtual As Double = Val(mskNumeroParcelas.Text)

        ' A count of 1 or more resets the maximum value to zero, because CalcularParcelas uses
        ' count mode whenever the count is positive.
        If numeroParcelas >= 1 Then
            mskValorParcela.Text = "0,00"
        ElseIf numeroParcelas <= 0 And numeroParcelasAtual <= 0 Then
            mskNumeroParcelas.Text = "1"
        End If

        ' Leaving the field with the same count it had on Enter keeps the installments already
        ' built, so they are not recalculated.
        If calculoRetroFuncionarioParcela.Count > 0 AndAlso numeroParcelas = numeroParcelasOnEnter Then
            Exit Sub
        End If

        CalcularParcelas(sender)
    End Sub

    Private Sub msk_Enter(sender As Object, e As EventArgs) Handles mskNumeroParcelas.Enter, mskValorParcela.Enter
        If sender Is mskNumeroParcelas Then
            ' Values are recorded on Enter so the Leave handler can tell whether the user changed
            ' them.
            numeroParcelasOnEnter = CInt(Val(mskNumeroParcelas.Text))
        ElseIf sender Is mskValorParcela Then
            valorMaximoParcelaOnEnter = If(String.IsNullOrWhiteSpace(mskValorParcela.Text) Or (Val(mskValorParcela.Text) < 0), Decimal.Zero, mskValorParcela.Text)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' True means a payment is confirmed: editing controls and Confirm are disabled and only
    ''' Discard is enabled. False reverses all of these.
    ''' </summary>
    Private Sub HabilitarDesabilitarControlesParcelas(existePagto As Boolean)

        btnConfirmarValoresCalculados.Enabled = Not existePagto
        btnDescartarValoresCalculados.Enabled = existePagto

        gbFormaPagto.Enabled = Not existePagto
        mskVerbaTotalizadoraExercicioAnterior.Enabled = Not existePagto
        mskVerbaTotalizadoraExercicioAtual.Enabled = Not existePagto
        mskNumeroParcelas.Enabled = Not existePagto
        mskValorParcela.Enabled = Not existePagto
        grdParcelas.Editable = Not existePagto

    End Sub

    ''' <summary>
    ''' All movements for the chosen payment form are collected first and then inserted with a
    ''' single call.
    ''' </summary>
    Private Sub GravarMovimentoVariavel()

        Dim movimentosVariaveis As New List(Of MovimentoVariavelModel)()

        If (CType(optSintetico, SUOptionButton).Checked) Then
            GravarMovimentoVariavelSintetico(movimentosVariaveis)
        Else
            GravaMovimentoVariavelAnalitico(movimentosVariaveis)
        End If

        movimentoVariavelDao.IncluirLista(movimentosVariaveis, "MOVIMENTOVARIAVEL")

    End Sub

    Private Sub GravarMovimentoVariavelSintetico(movimentosVariaveis As List(Of MovimentoVariavelModel))

        ' The previous-year movement is added only when that verba is filled; it comes before the
        ' per-installment movements.
        If Not (Val(mskVerbaTotalizadoraExercicioAnterior.Text) = 0) Then
            CriarMovimentoVariavelRRA(movimentosVariaveis)
        End If

        For Each parcelaCalculo As CalculoRetroFuncionarioParcelasModel In calculoRetroFuncionarioParcela
            ' Each installment becomes one movement under the current-year verba, with its
            ' competence and value.
            movimentosVariaveis.Add(CriarMovimentoVariavel(CInt(Val(mskVerbaTotalizadoraExercicioAtual.Text)), parcelaCalculo.Competencia, parcelaCalculo.Valor, "C"c, 0))
        Next

    End Sub

End Class
