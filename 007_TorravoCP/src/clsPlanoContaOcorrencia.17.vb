' Partial form logic for chart-of-accounts registration, covering the financial product, the
' resource source ("fonte de recurso") and the application code of a ledger account. The event
' handler for leaving the financial product field runs funValidaFonteRecursoECodigoAplicacao and
' then funValidarProdutoFinanceiro, which repeats that check before asking the product service to
' validate. It reports failures back through the event arguments rather than through a return
' value. ValidarAlteracaoFonteRecursoCodigoAplicacao asks the user to confirm a source or
' application change on existing SP accounts. subSetaPermiteInversaoSaldoCorrente separately syncs
' the balance-inversion flag of occurrence rows in a container from a dictionary of MSC
' current-account settings.
Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto

#Region "Atributos"

#End Region

#Region "Métodos"


    ''' <summary>
    ''' Walks the container from its first row and updates only rows of parContaContabil whose
    ''' flagiIdInversaoSaldoCorrente is "N". The new idInversaoSaldoCorrente comes from the
    ''' dictionary entry keyed by the row's cdIdentificadorMSC. When that entry's cdContaCorrenteTCE
    ''' is 0, the row keeps its own value, so nothing changes.
    ''' </summary>
    Public Sub subSetaPermiteInversaoSaldoCorrente(parPlanoContaOcorrenciaContainer As SULibrary.clsContainer,
                                                   parContaContabil As Integer,
                                                   parContaCorrenteTCEDict As Dictionary(Of Integer,
                                                   ContaCorrenteTce))
        Dim objContaCorrenteTce As New ContaCorrenteTce

        Try
            ' An empty container is left as is, without calling MoveFirst.
            If parPlanoContaOcorrenciaContainer.Count > 0 Then
                parPlanoContaOcorrenciaContainer.MoveFirst()
                Do While parPlanoContaOcorrenciaContainer.EOF = False
                    ' The early exit below assumes rows are sorted ascending by cdContaContabil.
                    ' For target 100 and rows 90, 100, 100, 110, the row with 90 is skipped, both
                    ' 100 rows are processed, and the loop stops at 110.
                    If parContaContabil = parPlanoContaOcorrenciaContainer.FieldByName("cdContaContabil").AsInteger Then
                        If parPlanoContaOcorrenciaContainer.FieldByName("flagiIdInversaoSaldoCorrente").AsString = "N" Then
                            If parContaCorrenteTCEDict.ContainsKey(parPlanoContaOcorrenciaContainer.FieldByName("cdIdentificadorMSC").AsInteger) Then

                                objContaCorrenteTce = parContaCorrenteTCEDict(parPlanoContaOcorrenciaContainer.FieldByName("cdIdentificadorMSC").AsInteger)
                            End If

                            Dim vlrIdInversaoSaldoCorrente = If(objContaCorrenteTce.cdContaCorrenteTCE = 0,
                                                             parPlanoContaOcorrenciaContainer.FieldByName("idInversaoSaldoCorrente").AsString,
                                                             objContaCorrenteTce.idInversaoSaldoCorrente)

                            ' The value is written, and the row is flagged, only on a real change,
                            ' so unchanged rows stay unmarked.
                            If parPlanoContaOcorrenciaContainer.FieldByName("idInversaoSaldoCorrente").AsString <> vlrIdInversaoSaldoCorrente Then
                                parPlanoContaOcorrenciaContainer.FieldByName("idInversaoSaldoCorrente").AsString = vlrIdInversaoSaldoCorrente
                                ' "Alterado" is set only when the container has that field.
                                If parPlanoContaOcorrenciaContainer.FieldExists("Alterado") Then parPlanoContaOcorrenciaContainer.FieldByName("Alterado").AsString = "S"
                            End If
                        End If
                    ElseIf parPlanoContaOcorrenciaContainer.FieldByName("cdContaContabil").AsInteger > parContaContabil Then
                        Exit Do
                    End If
                    parPlanoContaOcorrenciaContainer.MoveNext()
                Loop
            End If
        Catch ex As Exception

            ' Any failure is rethrown as a plain Exception whose message starts with the MSC
            ' update text, followed by the original message.
            Throw New Exception("Erro ao atualizar a conta corrente da MSC. " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the resource-source list with one checked item in its first group for the given
    ''' code. If the description lookup fails, a warning is shown and the list keeps its previous
    ''' items.
    ''' </summary>
    Private Sub subAdicionaItemPadrao(parcdFonteRecurso As SUControls.SUMask)
        Dim objObterFonteRecurso As New GARMETIX.Financeira.RF.Aplicacao.FonteRecursoServico
        Dim objFonteRecursoDTO As New GARMETIX.Financeira.RF.Dominio.FonteRecursoDTO
        Dim lviFonteRecurso As System.Windows.Forms.ListViewItem
        objObterFonteRecurso.Inicializar()

        If Not objObterFonteRecurso.ObterFonteRecurso(parcdFonteRecurso, objFonteRecursoDTO) Then
            SULibrary.modSULIB.supSMsgBox("Erro ao selecionar a descrição da fonte de recurso " & parcdFonteRecurso, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        glflvwFonteRecurso.Items.Clear()
        lviFonteRecurso = New System.Windows.Forms.ListViewItem
        With lviFonteRecurso
            ' The code is padded to six digits and followed by the mask's description, so code 12
            ' shows as "000012 - " plus the description. The Tag holds cdFonte from the DTO.
            .Text = VBLibrary.VB6Methods.Format6(parcdFonteRecurso, "000000") & " - " & parcdFonteRecurso.Description
            .Checked = True
            .Group = glflvwFonteRecurso.Groups(0)
            .Tag = objFonteRecursoDTO.cdFonte
        End With
        glflvwFonteRecurso.Items.Add(lviFonteRecurso)
    End Sub

    Private Function funValidaRegraCamposElencoPadraoRJ() As Boolean
        ' True only for the TCE-RJ default list group in exercises before 2016. Because "And" is
        ' used rather than AndAlso, both sides are always evaluated.
        Return (glfGrupoAssunto.GrupoElencoPadraoTCERJ() And modConstantesGerais.glbExercicio < 2016)
    End Function


    ''' <summary>
    ''' Does nothing until glfGrupoAssunto is set. During a simplified-registration fill, the
    ''' product comes from the view model and the field is locked.
    ''' </summary>
    Private Sub subHabilitarCampoProdutoFinanceiro()
        If Not glfGrupoAssunto Is Nothing Then
            If glfPreenchendoTelaCadastroSimplificada Then
                glfProdutoFinanceiroPadraoTela.PreencherPorId(glfContaContabilViewModel.IdProdutoFinanceiro)
                glfMskProdutoFinanceiro.Enabled = False
            Else
                If modFuncoesGerais.fugLicencaUsoCliente Then
                    ' With a licence, the product control decides enabling from the accounting
                    ' level, the plan-of-accounts groups at the change date, and whether the
                    ' account type combo value is 0.
                    glfProdutoFinanceiroPadraoTela.HabilitarCampos(glfMskCdNivelContabil.Text, glfGrupoAssunto.funRetornaGrupos(enuTipoGruposAssunto.enutGAPlanoContas, ",", CDate(glfMskDtAlteracao.Text)),
                    modFuncoes.fugRetornaValorCombo(glfcboTipoConta) = 0)
                Else
                    glfMskProdutoFinanceiro.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the source/application check fails, leaving parMsgRetorno unchanged. Any
    ''' exception raised inside the Try ends up as the message in parMsgRetorno, also with a False
    ''' result.
    ''' </summary>
    Private Function funValidarProdutoFinanceiro(ByRef parMsgRetorno As String) As Boolean
        Dim _produtoFinanceiroServico As GARMETIX.Financeira.FM.Aplicacao.IProdutoFinanceiroServico = New GARMETIX.Financeira.FM.Aplicacao.ProdutoFinanceiroServico(False)

        Try
            If Not funValidaFonteRecursoECodigoAplicacao() Then Return False

            ' The movement check applies only when a product is selected and replaces a previous
            ' nonzero code. Assigning a product for the first time (CodigoAnterior 0) skips it.
            If Not glfProdutoFinanceiroPadraoTela.ProdutoFinanceiro Is Nothing AndAlso glfProdutoFinanceiroPadraoTela.ProdutoFinanceiro.Codigo <> glfProdutoFinanceiroPadraoTela.CodigoAnterior AndAlso glfProdutoFinanceiroPadraoTela.CodigoAnterior > 0 Then

                Dim eOrigem As String = "Movimento"
                Dim eWhere As String = "cdContaContabil = " & glfMskCdContaContabil.Text
                Dim ano As Short = Year(CDate(glfMskDtAlteracao.Text))
                Dim eWhereAnoDB As Short = 0

                ' Looks for "Movimento" records of this account from the year of the change date.
                ' When any exist, the blocking message is passed to sugRepassaMensagemExcecao.
                If modFuncoesGerais.fugExisteRegistroemOutroExercicio(eOrigem, eWhere, ano, eWhereAnoDB, 0, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBdSiafic) Then
                    GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido alterar o produto financeiro quando a conta possui movimento.")
                End If
            End If

            ' For a new account the source and application are read from the screen. Otherwise the
            ' previously stored values are sent.
            Return _produtoFinanceiroServico.ValidarProdutoFinanceiroContaContabil(glfProdutoFinanceiroPadraoTela.ProdutoFinanceiro,
                                                                                   modFuncoes.fugRetornaValorCombo(glfCboSituacao) = 0,
                                                                                   modFuncoes.fugRetornaValorCombo(glfcboTipoConta) = 0,
                                                                                   CInt(glfMskCdContaContabil.Text),
                                                                                   CDate(glfMskDtAlteracao.Text),
                                                                                   glfMskCdNivelContabil.Text,
                                                                                   glfGrupoAssunto.funRetornaGrupos(enuTipoGruposAssunto.enutGAPlanoContas, ",", CDate(glfMskDtAlteracao.Text)),
                                                                                   glfProdutoFinanceiroPadraoTela.CodigoAnterior,
                                                                                   If(glfContaNova, CInt(glfMskCdFonteRecurso.Text), glfFonteAnterior),
                                                                                   If(glfContaNova, CInt(glfmskcdAplicacao.Text), glfAplicacaoAnterior),
                                                                                   modConstantesGerais.glbDataBasePAODBC)

        Catch ex As Exception
            parMsgRetorno = ex.Message
            Return False
        End Try

    End Function

    Private Sub glfProdutoFinanceiroPadraoTela_ValidacoesAdicionaisLeaveProdutoFinanceiro(sender As Object, e As ProdutoFinanceiroCamposEventArgs) Handles glfProdutoFinanceiroPadraoTela.ValidacoesAdicionaisLeaveProdutoFinanceiro
        ' é necessário o uso da variável devido ao nome de parâmetro 'parMsgRetorno' estar sendo utilizado para retorno, uma vez que não está declarada a variável no cliente
        Dim parMsgRetorno As String = ""

        ' An invalid source or application clears the product control instead of reporting a
        ' message.
        If Not funValidaFonteRecursoECodigoAplicacao() Then
            glfProdutoFinanceiroPadraoTela.Limpar()
        ElseIf Not funValidarProdutoFinanceiro(parMsgRetorno) Then
            ' O método 'ProdutoFinanceiroPadraoTela_ValidacoesAdicionaisLeaveProdutoFinanceiro' é um Controle de Usuario,
            ' e para eliminar a necessidade de 'parMsgRetorno' ser um parâmetro de retorno, utilizou-se do padrão de EventoArgs
            e.CancelaExecucao = True
            ' Cancelling through the event arguments makes the control show this message and stop
            ' its leave processing.
            e.Mensagem = parMsgRetorno
        End If
    End Sub

    ''' <summary>
    ''' Returns True on both branches, so a caller cannot tell from the result whether the closing
    ''' date was updated. An exception from the service is not caught here.
    ''' </summary>
    Private Function funAtualizarDataEncerramento() As Boolean

        ' The update runs only when glfAtualizaDados is False, the stored account type is "A", and
        ' the stored product id is positive.
        If Not glfAtualizaDados AndAlso glfServicosDB("idTipoConta").AsString = "A" AndAlso glfServicosDB("ID_PRODUTO_FINANCEIRO").AsInteger > 0 Then
            Dim registrosAtualizados As Integer = New GARMETIX.Financeira.FM.Aplicacao.ProdutoFinanceiroServico(False).AtualizarDataEncerramento(modConstantesGerais.glbDataBasePAODBC)
            Return True
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns True without checks when glfObjetosVinculados is empty, and True for account type
    ''' combo value 1. The confirmation flow below applies only to SP, an existing account, an
    ''' exercise of 2014 or later, and a change date in that exercise.
    ''' </summary>
    Public Function ValidarAlteracaoFonteRecursoCodigoAplicacao() As Boolean
        Dim msgDecisao As String = ""
        If glfObjetosVinculados.Count > 0 Then
            If Not funValidaFonteRecursoECodigoAplicacao() Then
                Return False
            Else
                If modFuncoes.fugRetornaValorCombo(glfcboTipoConta) = 1 Then
                    Return True
                End If

                If glbUFPrefeitura = "SP" AndAlso Year(CDate(glfMskDtAlteracao.Text)) = glbExercicio AndAlso glbExercicio >= 2014 AndAlso Not glfContaNova Then
                    ' With no product selected there is no bank account to compare, so the change
                    ' is accepted.
                    If glfProdutoFinanceiroPadraoTela.ProdutoFinanceiro Is Nothing Then
                        Return True
                    End If

                    ' When both source and application equal the stored values, the
                    ' related-account lookup is skipped. msgDecisao then stays empty, so the
                    ' shorter prompt would be used.
                    If CDbl(glfMskCdFonteRecurso.Text) = glfFonteAnterior AndAlso CDbl(SULibrary.modSULIB.supTiraMascara(glfmskcdAplicacao.Text, glfNivelRetorno)) = glfAplicacaoAnterior Then
                        GoTo ValidaPodeSalvar
                    End If

                    Dim servicoContaContabil As New GARMETIX.Financeira.Aplicacao.ContaContabilServico(False)

                    ' Lists other ledger accounts tied to the same bank account with the same
                    ' source and masked application code at the change date. The result is
                    ' embedded in the confirmation text.
                    Dim contasContabeisDesalinhadas = servicoContaContabil.ObterContasContabeisComMesmaContaBancariaFonteRecursoEAplicacao(glfProdutoFinanceiroPadraoTela.ProdutoFinanceiro.IdContaBancaria, CInt(glfMskCdContaContabil.Text), glfMskCdFonteRecurso.Text, SULibrary.modSULIB.supTiraMascara(glfmskcdAplicacao.Text, glfNivelRetorno), CDate(glfMskDtAlteracao.Text), modConstantesGerais.glbDataBasePAODBC)

                    msgDecisao = String.Format("As seguintes contas contábeis serão alteradas: ({0})", contasContabeisDesalinhadas)

ValidaPodeSalvar:
                    If CDbl(glfMskCdFonteRecurso.Text) <> glfFonteAnterior OrElse CDbl(glfmskcdAplicacao.Text) <> glfAplicacaoAnterior Then
                        If Not Trim(msgDecisao) = "" Then
                            ' DefaultButton2 makes "No" the default answer. Answering No rejects
                            ' the change, and any other answer continues to the final True.
                            If SULibrary.modSULIB.supFMsgBox("A alteração da Fonte de Recursos ou do Código de Aplicação no cadastro de contas bancárias deverá ser acompanhada de ajustes nos saldos da disponibilidade financeira. Portanto, é necessária a realização de lançamento de ajuste da disponibilidade para refletir a mudança de tais informações no cadastro de contas bancárias. " + vbCrLf + vbCrLf + msgDecisao + vbCrLf + vbCrLf + "Deseja efetivar a alteração dos dados?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, 0) = vbNo Then
                                Return False
                            End If
                        Else
                            If SULibrary.modSULIB.supFMsgBox("A alteração da Fonte de Recursos ou do Código de Aplicação no cadastro de contas bancárias deverá ser acompanhada de ajustes nos saldos da disponibilidade financeira. Portanto, é necessária a realização de lançamento de ajuste da disponibilidade para refletir a mudança de tais informações no cadastro de contas bancárias. " + vbCrLf + vbCrLf + "Deseja efetivar a alteração dos dados?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, 0) = vbNo Then
                                Return False
                            End If
                        End If
                    End If

                End If
            End If
        End If

        Return True
    End Function
#End Region


End Class
