''' <summary>
''' Hosts a form whose event handlers hold no logic of their own: each one forwards to a single
''' clrGeraLiquidos controller, and that controller does all the work. The controller is built
''' lazily the first time any handler or caller reads Controlador. It is then reused for the life of
''' the form, so any state it keeps carries over from one event to the next. When it is built, the
''' form hands it references to its own controls, so the controller reads and changes the same
''' control instances the user sees.
''' </summary>
Public Class frmGeraLiquidos
    Implements SULibrary.ISUFormControlado(Of clrGeraLiquidos)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the first read of that property.
    ''' </summary>
    Private glfControlador As clrGeraLiquidos

    Public ReadOnly Property Controlador As clrGeraLiquidos Implements SULibrary.ISUFormControlado(Of clrGeraLiquidos).Controlador
        Get
            ' Lazy creation. Whichever event first reads Controlador builds the instance. If
            ' CriaAssociaControlador throws, the field stays Nothing and the next read tries
            ' again.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            ' Every later read returns this same instance, so all handlers share one controller.
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrGeraLiquidos Implements SULibrary.ISUFormControlado(Of clrGeraLiquidos).CriaAssociaControlador
        ' The constructor runs before the With block assigns any control, so the controls are
        ' still unset inside the clrGeraLiquidos constructor. The controller can only use them
        ' once this expression finishes. A control added to the form must also be listed here if
        ' the controller needs it.
        Return New clrGeraLiquidos(Me) With {
        .cboSqCalculo = Me.cboSqCalculo,
        .mskdtPagamentoArquivo = Me.mskdtPagamentoArquivo,
        .chkAtualiza = Me.chkAtualiza,
        .mskCdFormatacao = Me.mskCdFormatacao,
        .cbotpRegHeader = Me.cbotpRegHeader,
        .cbotpRegTrailer = Me.cbotpRegTrailer,
        .cboTpCalculo = Me.cboTpCalculo,
        .mskdtMovimento = Me.mskdtMovimento,
        .txtNmArquivo = Me.txtNmArquivo,
        .mskcdBanco = Me.mskcdBanco,
        .mskcdAgencia = Me.mskcdAgencia,
        .mskDataPagamentoDe = Me.mskDataPagamentoDe,
        .mskDataPagamentoAte = Me.mskDataPagamentoAte,
        .chkGeraHeader = Me.chkGeraHeader,
        .chkGeraTrailer = Me.chkGeraTrailer,
        .chkIgnoraBloqueado = Me.chkIgnoraBloqueado,
        .fraCreditoBloqueado = Me.fraCreditoBloqueado,
        .cboEmissaoBloq = Me.cboEmissaoBloq,
        .pnlProcesso = Me.pnlProcesso,
        .pnlProgresso = Me.pnlProgresso,
        .cmdCancela = Me.cmdCancela,
        .sbbButtonBar = Me.sbbButtonBar,
        .ocxFormato = Me.ocxFormato,
        .cboEmissao = Me.cboEmissao,
        .chkAtualizaBloq = Me.chkAtualizaBloq,
        .cmdConsultaEspecBloq = Me.cmdConsultaEspecBloq,
        .cmdDataLiquidoAte = Me.cmdDataLiquidoAte,
        .cmdDataLiquidoDE = Me.cmdDataLiquidoDE,
        .lblSelecao = Me.lblSelecao,
        .cmdAchaArquivo = Me.cmdAchaArquivo
        }
    End Function

#Region "Handles"
    ''' <summary>
    ''' Each handler below omits the sender and EventArgs parameters, which Visual Basic allows
    ''' under relaxed delegate conversion. Each one simply calls the controller method of the same
    ''' name.
    ''' </summary>
    Private Sub cboEmissao_Click() Handles cboEmissao.Click
        Controlador.cboEmissao_Click()
    End Sub

    Private Sub cboEmissao_Enter() Handles cboEmissao.Enter
        Controlador.cboEmissao_Enter()
    End Sub

    Private Sub cboEmissaoBloq_Click() Handles cboEmissaoBloq.Click
        Controlador.cboEmissaoBloq_Click()
    End Sub

    Private Sub cboEmissaoBloq_Enter() Handles cboEmissaoBloq.Enter
        Controlador.cboEmissaoBloq_Enter()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub chkIgnoraBloqueado_Click() Handles chkIgnoraBloqueado.Click
        Controlador.chkIgnoraBloqueado_Click()
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    Private Sub cmdConsultaEspecBloq_Click() Handles cmdConsultaEspecBloq.Click
        Controlador.cmdConsultaEspecBloq_Click()
    End Sub

    Private Sub mskDataPagamentoAte_Enter() Handles mskDataPagamentoAte.Enter
        Controlador.mskDataPagamentoAte_Enter()
    End Sub

    ''' <summary>
    ''' The event string is passed on unchanged, and the controller chooses its action from that
    ''' value.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdAgencia_ButtonClick() Handles mskcdAgencia.ButtonClick
        Controlador.mskcdAgencia_ButtonClick()
    End Sub

    Private Sub mskcdBanco_ButtonClick() Handles mskcdBanco.ButtonClick
        Controlador.mskcdBanco_ButtonClick()
    End Sub

    Private Sub mskCdFormatacao_ButtonClick() Handles mskCdFormatacao.ButtonClick
        Controlador.mskCdFormatacao_ButtonClick()
    End Sub

    Private Sub cmdDataLiquidoAte_Click() Handles cmdDataLiquidoAte.Click
        Controlador.cmdDataLiquidoAte_Click()
    End Sub

    Private Sub cmdDataLiquidoDe_Click() Handles cmdDataLiquidoDE.Click
        Controlador.cmdDataLiquidoDe_Click()
    End Sub

    Private Sub mskDataPagamentoAte_ButtonClick() Handles mskDataPagamentoAte.ButtonClick
        Controlador.mskDataPagamentoAte_ButtonClick()
    End Sub

    Private Sub mskDataPagamentoDe_ButtonClick() Handles mskDataPagamentoDe.ButtonClick
        Controlador.mskDataPagamentoDe_ButtonClick()
    End Sub

    Private Sub mskdtPagamentoArquivo_ButtonClick() Handles mskdtPagamentoArquivo.ButtonClick
        Controlador.mskdtPagamentoArquivo_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Load usually reads Controlador first, which creates and wires the controller before its
    ''' Form_Load logic runs.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Paint fires on every repaint, not once, so whatever Controlador.Form_Paint does is repeated
    ''' on each redraw.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdAgencia_Leave() Handles mskcdAgencia.Leave
        Controlador.mskcdAgencia_Leave()
    End Sub

    Private Sub mskcdBanco_Leave() Handles mskcdBanco.Leave
        Controlador.mskcdBanco_Leave()
    End Sub

    Private Sub mskCdFormatacao_Leave() Handles mskCdFormatacao.Leave
        Controlador.mskCdFormatacao_Leave()
    End Sub

    Private Sub mskDataPagamentoAte_Leave() Handles mskDataPagamentoAte.Leave
        Controlador.mskDataPagamentoAte_Leave()
    End Sub

    Private Sub mskDataPagamentoDe_Enter() Handles mskDataPagamentoDe.Enter
        Controlador.mskDataPagamentoDe_Enter()
    End Sub

    Private Sub mskDataPagamentoDe_Leave() Handles mskDataPagamentoDe.Leave
        Controlador.mskDataPagamentoDe_Leave()
    End Sub

    Private Sub mskdtPagamentoArquivo_Leave() Handles mskdtPagamentoArquivo.Leave
        Controlador.mskdtPagamentoArquivo_Leave()
    End Sub

    Private Sub txtNmArquivo_ButtonClick() Handles txtNmArquivo.ButtonClick
        Controlador.txtNmArquivo_ButtonClick()
    End Sub

    Private Sub txtNmArquivo_Leave() Handles txtNmArquivo.Leave
        Controlador.txtNmArquivo_Leave()
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
