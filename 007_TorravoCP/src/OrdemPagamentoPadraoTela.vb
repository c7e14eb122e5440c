' Drives the optional payment-order part of a host screen. The host passes in its checkbox, frame
' and the bank, cheque and order-number fields, sets the empenho data through the public
' properties, and then calls PodeGravar, Gravar, Imprimir, Excluir or Limpar at the matching
' points of its own flow. The event handlers show or hide the frame, validate the bank and order
' number as the user leaves them, and fill the number automatically in automatic sequence mode.
' One OrdemPagamento created in the constructor carries the order data through saving, printing
' and deletion, while lookups use throwaway instances.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SUControls
Public Class OrdemPagamentoPadraoTela

    Private WithEvents glfChkEmiteOP As SUCheckBox
    Private glfFrameDadosOP As SUFrame
    Private WithEvents glfMskcdBanco As SUMask
    Private WithEvents glfMsknrCheque As SUMask
    Private WithEvents glfMsknrOrdemPagto As SUMask
    ''' <summary>
    ''' Created once with the screen name. GravaOrdemPagamento fills its DadosOP fields and document
    ''' list, and the same instance is reused by Imprimir and Excluir.
    ''' </summary>
    Private glfOrdemServico As OrdemPagamento

    Private _Estorno As Boolean
    Private _DataMovimento As Date
    Private _CodigoFornecedor As Integer
    Private _CodigoUnidadeGestora As Int16
    Private _AnoEmissao As Int16
    Private _NumeroEmpenho As String
    Private _NumeroSubEmpenho As Int16

    Public Sub New(parChkEmiteOP As SUCheckBox, parFrameDadosOP As SUFrame, parMskCdBanco As SUMask, parMsknrCheque As SUMask, parMsknrOrdemPagto As SUMask, parNomeTela As String)
        glfChkEmiteOP = parChkEmiteOP
        glfFrameDadosOP = parFrameDadosOP
        glfMskcdBanco = parMskCdBanco
        glfMsknrCheque = parMsknrCheque
        glfMsknrOrdemPagto = parMsknrOrdemPagto

        glfOrdemServico = New OrdemPagamento With {
            .NomeTela = parNomeTela
        }
    End Sub

    Public Property Estorno() As Boolean
        Get
            Return _Estorno
        End Get
        Set(value As Boolean)
            _Estorno = value
        End Set
    End Property

    Public Property DataMovimento() As Date
        Get
            Return _DataMovimento
        End Get
        Set(value As Date)
            _DataMovimento = value
        End Set
    End Property

    Public Property CodigoFornecedor() As Integer
        Get
            Return _CodigoFornecedor
        End Get
        Set(value As Integer)
            _CodigoFornecedor = value
        End Set
    End Property

    Public Property CodigoUnidadeGestora() As Short
        Get
            Return _CodigoUnidadeGestora
        End Get
        Set(value As Short)
            _CodigoUnidadeGestora = value
        End Set
    End Property

    Public Property AnoEmissao() As Short
        Get
            Return _AnoEmissao
        End Get
        Set(value As Short)
            _AnoEmissao = value
        End Set
    End Property

    Public Property NumeroEmpenho() As String
        Get
            Return _NumeroEmpenho
        End Get
        Set(value As String)
            _NumeroEmpenho = value
        End Set
    End Property

    Public Property NumeroSubEmpenho() As Short
        Get
            Return _NumeroSubEmpenho
        End Get
        Set(value As Short)
            _NumeroSubEmpenho = value
        End Set
    End Property

    ''' <summary>
    ''' Checking the box shows and enables the frame, moves focus to the bank field and proposes an
    ''' order number. Unchecking only hides and disables the frame; the typed values stay in the
    ''' fields.
    ''' </summary>
    Private Sub glfChkEmiteOP_Click() Handles glfChkEmiteOP.Click
        If glfChkEmiteOP.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            glfFrameDadosOP.Enabled = True
            glfFrameDadosOP.Visible = True
            ' The global glbMsgBoxAtivo is True only while focus is moved, and it is reset right
            ' after.
            glbMsgBoxAtivo = True
            subVoltaCampo(glfMskcdBanco)
            glbMsgBoxAtivo = False

            PreencherNumeracaoAutomatica()
        Else
            glfFrameDadosOP.Enabled = False
            glfFrameDadosOP.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The chosen code comes back in parDescricao and is written to the field. The sent TAB then
    ''' moves focus out, so the Leave handler below validates it.
    ''' </summary>
    Private Sub glfmskcdBanco_ButtonClick() Handles glfMskcdBanco.ButtonClick
        Dim oOrdemPgto As OrdemPagamento = New OrdemPagamento()

        Dim parDescricao As Int32

        If oOrdemPgto.ExecutaBotaoConsulta(Me.CodigoUnidadeGestora, parDescricao) Then
            glfMskcdBanco.Text = parDescricao.ToString()
            Call SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub glfmskcdBanco_Leave() Handles glfMskcdBanco.Leave
        ' Blank or zero entries are not looked up, because Val yields 0 for them. An invalid code
        ' sends focus back to the field, and a valid one shows its description.
        If supValidaCampo(glfMskcdBanco) AndAlso Val(glfMskcdBanco.Text) <> 0 Then
            Dim oOrdemPgto As OrdemPagamento = New OrdemPagamento()

            Dim parDescricao As String = ""
            If oOrdemPgto.ValidaCampoBanco(Me.CodigoUnidadeGestora, glfMskcdBanco.Text, parDescricao) = False Then
                supVoltaCampo(glfMskcdBanco)
                Exit Sub
            End If
            glfMskcdBanco.Description = parDescricao
        End If
    End Sub

    Private Sub glfmsknrOrdemPagto_Leave() Handles glfMsknrOrdemPagto.Leave
        Dim oOrdemPgto As OrdemPagamento = New OrdemPagamento()

        ' Val turns a blank or non-numeric entry into 0 before the existence check. A number that
        ' already exists for this UG is rejected, and focus returns to the field.
        If supValidaCampo(glfMsknrOrdemPagto) AndAlso oOrdemPgto.ExisteOrdem(Me.CodigoUnidadeGestora, CInt(Val(glfMsknrOrdemPagto.Text))) Then
            supSMsgBox("Ordem de pagamento já emitida!", vbExclamation)
            supVoltaCampo(glfMsknrOrdemPagto)
        End If
    End Sub

    ''' <summary>
    ''' This runs only in automatic sequence mode. The counter is read for glbCdUgCriacao unless the
    ''' screen's UG differs from it and that UG's idSequenciaEmpenhoUG is 2. For example, with
    ''' creation UG 1 and screen UG 5: sequence 2 reads UG 5's counter, and any other sequence reads
    ''' UG 1's. The field is then disabled.
    ''' </summary>
    Private Sub PreencherNumeracaoAutomatica()
        If glbidSequenciaOrdemPagto = enuidSequenciaOrdemPagto.enuSequenciaOrdemPagtoAutomatica Then
            Dim codigoUnidadeGestoraParaApanhar As Int16 = glbCdUgCriacao

            If Me.CodigoUnidadeGestora <> Val(glbCdUgCriacao) Then
                If ObterSequenciaEmpenhoUG() = 2 Then
                    codigoUnidadeGestoraParaApanhar = Me.CodigoUnidadeGestora
                End If
            End If

            glfMsknrOrdemPagto.Text = fugObterNumeracaoAtual(enumProximaNumeracao.RA001, glbExercicio, codigoUnidadeGestoraParaApanhar).ToString()
            glfMsknrOrdemPagto.Enabled = False
        End If
    End Sub

    Private Function ObterSequenciaEmpenhoUG() As Integer
        Dim oUG As IUnidadeGestoraServico = New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)
        Dim oUGDominio As UnidadeGestoraDominio
        oUGDominio = oUG.Obter(Me.CodigoUnidadeGestora, glbDatabaseMvtoODBC, False, False)
        ObterSequenciaEmpenhoUG = oUGDominio.idSequenciaEmpenhoUG
    End Function

    Private Function GravaOrdemPagamento(parDtVencimento As Date, parValorDocumento As Decimal, parNrSequenciaSistema As Integer, ByRef parMensagemErro As String) As Boolean

        ' The number is read again here, so the saved order takes the counter value at save time
        ' rather than the one shown when the box was checked.
        PreencherNumeracaoAutomatica()

        glfOrdemServico.DadosOP.FieldByName("cdUnidadeGestora").AsInteger = Me.CodigoUnidadeGestora
        glfOrdemServico.DadosOP.FieldByName("nrOrdemPagto").AsInteger = glfMsknrOrdemPagto.Text
        ' The bank field's value is stored as cdContaContabil, and CD_FONTE_RECURSO is fixed at 0.
        glfOrdemServico.DadosOP.FieldByName("cdContaContabil").AsInteger = Val(glfMskcdBanco.Text)
        glfOrdemServico.DadosOP.FieldByName("CD_FONTE_RECURSO").AsInteger = 0
        glfOrdemServico.DadosOP.FieldByName("dtEmissaoOP").AsDate = Me.DataMovimento
        glfOrdemServico.DadosOP.FieldByName("dtVencimentoOP").AsDate = parDtVencimento
        glfOrdemServico.DadosOP.FieldByName("nrCheque").AsInteger = Val(glfMsknrCheque.Text)
        glfOrdemServico.DadosOP.FieldByName("vlDocumento").AsCurrency = parValorDocumento
        glfOrdemServico.DadosOP.FieldByName("cdFornecedor").AsInteger = Me.CodigoFornecedor
        glfOrdemServico.InsereDocumentoLista(Me.CodigoUnidadeGestora, Me.AnoEmissao, Me.NumeroEmpenho, Me.NumeroSubEmpenho, 1, parValorDocumento, parNrSequenciaSistema, 0)

        GravaOrdemPagamento = glfOrdemServico.GravaOrdemPagamento(parMensagemErro)

    End Function

    Private Function GravaDadosImpressao(parNrSequenciaSistema As Integer, parValorLiquidadoAnterior As Decimal, parValorLiquidado As Decimal, parValorRetencao As Decimal, ByRef parSequenciaImpressao As Integer, ByRef parMensagemErro As String) As Boolean

        ' Receives the gross parValorLiquidado and parValorRetencao, unlike the order itself. The
        ' sequence produced here returns through parSequenciaImpressao, for the host to pass to
        ' Imprimir.
        If glfOrdemServico.GravaDadosImpressaoLiquidacao(Me.CodigoUnidadeGestora, Me.AnoEmissao, Me.NumeroEmpenho, Me.NumeroSubEmpenho, parNrSequenciaSistema, parValorLiquidadoAnterior,
                                                       parValorLiquidado, parValorRetencao, Val(glfMskcdBanco.Text), glfMsknrOrdemPagto.Text, Val(glfMsknrCheque.Text), parSequenciaImpressao, parMensagemErro) = False Then
            GravaDadosImpressao = False
            Exit Function
        End If

        GravaDadosImpressao = True

    End Function

    ''' <summary>
    ''' The three fields are always cleared. When orders are unavailable, the checkbox and frame are
    ''' also hidden and the box is unchecked, but nothing here makes them visible again.
    ''' </summary>
    Public Sub Limpar()

        If Me.OrdemDisponivelUso = False Then
            glfChkEmiteOP.Enabled = False
            glfChkEmiteOP.Visible = False
            glfChkEmiteOP.Checked = False
            glfFrameDadosOP.Visible = False
        End If
        glfMskcdBanco.Clear()
        glfMsknrCheque.Clear()
        glfMsknrOrdemPagto.Clear()
    End Sub

    Public Function OrdemDisponivelUso() As Boolean
        ' True only when orders are enabled globally, Estorno is False and glbUFPrefeitura is not
        ' "PA".
        Return glbidEmiteOrdemPagto = enuidEmiteOrdemPagto.enuEmiteOrdemPagto AndAlso Me.Estorno = False AndAlso glbUFPrefeitura <> "PA"
    End Function
    Public Function OrdemSelecionada() As Boolean
        Return glfChkEmiteOP.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
    End Function

    Public Function Imprimir(parSequenciaImpressaoOP As Integer, ByRef parTesteImpressao As Int16) As Boolean

        If OrdemSelecionada() = False Then
            Imprimir = True
            Exit Function
        End If

        If glfOrdemServico.Imprimir(Me.CodigoUnidadeGestora, Me.AnoEmissao, Me.NumeroEmpenho, Me.NumeroSubEmpenho, parSequenciaImpressaoOP, parTesteImpressao) = False Then
            Imprimir = False
            Exit Function
        End If

        Imprimir = True
    End Function

    ''' <summary>
    ''' Blocks the save only when the box is checked and the order number is blank. In that case it
    ''' reopens the frame and focuses the number field.
    ''' </summary>
    Public Function PodeGravar() As Boolean
        If OrdemSelecionada() = False Then
            PodeGravar = True
            Exit Function
        End If

        If String.IsNullOrWhiteSpace(Me.glfMsknrOrdemPagto.Text) Then
            supSMsgBox("Obrigatório informar número da Ordem de Pagamento.", vbExclamation)
            glfFrameDadosOP.Visible = True
            glfFrameDadosOP.Enabled = True
            supVoltaCampo(glfMsknrOrdemPagto)
            PodeGravar = False
            Exit Function
        End If
        PodeGravar = True
    End Function

    ''' <summary>
    ''' Saves the order first and then its print data, stopping at the first failure with
    ''' parMensagemErro set by the failing step. The order value is parValorLiquidado minus
    ''' parValorRetencao, so 1000 with 150 gives 850.
    ''' </summary>
    Public Function Gravar(parDtVencimento As Date, parNrSequenciaSistema As Integer, parValorLiquidadoAnterior As Decimal, parValorLiquidado As Decimal, parValorRetencao As Decimal, ByRef parSequenciaImpressao As Integer, ByRef parMensagemErro As String) As Boolean
        If OrdemSelecionada() = False Then
            Gravar = True
            Exit Function
        End If

        If GravaOrdemPagamento(parDtVencimento, (parValorLiquidado - parValorRetencao), parNrSequenciaSistema, parMensagemErro) = False Then
            Gravar = False
            Exit Function
        End If

        If GravaDadosImpressao(parNrSequenciaSistema, parValorLiquidadoAnterior, parValorLiquidado, parValorRetencao, parSequenciaImpressao, parMensagemErro) = False Then
            Gravar = False
            Exit Function
        End If

        Gravar = True
    End Function


    ''' <summary>
    ''' Deletes only when Estorno is True, orders are in use and parValorEstorno equals the
    ''' remaining balance. For example, with a balance of 500, an estorno of 500 deletes, while 200
    ''' keeps the order and still returns True. The checkbox is not consulted.
    ''' </summary>
    Public Function Excluir(parNrSequenciaLiquidacao As Integer, parNrSequenciaEstornoLiquidacaoDesconsiderar As Integer, parValorEstorno As Decimal) As Boolean

        If Me.Estorno = False OrElse glbidEmiteOrdemPagto = enuidEmiteOrdemPagto.enuNaoUsaOrdemPagto OrElse
            parValorEstorno <> ObterSaldoLiquidacao(parNrSequenciaLiquidacao, parNrSequenciaEstornoLiquidacaoDesconsiderar) Then
            Excluir = True
            Exit Function
        End If

        If glfOrdemServico.Excluir(Me.CodigoUnidadeGestora, parNrSequenciaLiquidacao, Me.AnoEmissao, Me.NumeroEmpenho) = False Then
            Excluir = False
            Exit Function
        End If

        Excluir = True
    End Function

    Private Function ObterSaldoLiquidacao(parNrSequenciaLiquidacao As Integer, parNrSequenciaEstornoLiquidacaoDesconsiderar As Integer) As Decimal
        Dim oMovimentoServico As IMovimentoServico = New MovimentoServico(False)
        Return oMovimentoServico.ObterSaldoLiquidacao(Me.CodigoUnidadeGestora, parNrSequenciaLiquidacao, parNrSequenciaEstornoLiquidacaoDesconsiderar, Me.AnoEmissao, Me.NumeroEmpenho, glbDatabaseMvtoODBC)
    End Function

End Class
