' Gathers one commitment's data through properties and opens the document form with it from
' several entry points. The liquidation, annulment, payables-cancellation, accountability and
' cheque entry points all lead into AbrirFormulario, some after checks on the global UF code, the
' issue year or a caller flag. AbrirFormulario acts only when the global document-payment setting
' equals the liquidation option and the exercise is 2016 or later. It then copies the fields both
' into globals and into the form's setters. The two menu entry points build the form directly with
' fixed type values and skip that gate. Properties must be set before an entry point is called,
' because each path reads the private fields when it runs.
Imports System
Imports GARMETIX.Financeira.Dominio.TipoLiquidacaoEnum
Imports GARMETIX.Financeira.Dominio.TipoOperacaoLiquidacao
''' <summary>
'''    CLASSE QUE SERÁ UTLIZADA PARA CHAMAR O FORMULÁRIO DE DOCUMENTO PARA LIQUIDAÇÃO,RESTOS_PAGAR,ou ANULAÇÃO DE DOCUMENTOS;
'''    OU PARA OPERAÇÕES DENTRO OU FORA DO MENU
''' </summary>
''' <summary>
''' Carries one commitment's data into the shared state and the document form. It holds no
''' resources: Dispose only suppresses finalization.
''' </summary>
Public Class DocumentoLiquidacaoFormulario : Implements IDisposable

    ''' <summary>
    ''' Liquidation type and operation reach the form only through its setters, never through
    ''' globals, and both menu paths overwrite them with fixed values.
    ''' </summary>
    Private _TipoLiquidacao As GARMETIX.Financeira.Dominio.TipoLiquidacaoEnum
    Private _OperacaoLiquidacao As GARMETIX.Financeira.Dominio.TipoOperacaoLiquidacao
    ''' <summary>
    ''' TipoEmpenho and FormDocto are copied only into globals by AbrirFormulario; the form never
    ''' receives them through a setter.
    ''' </summary>
    Private _TipoEmpenho As Short
    Private _FormDocto As Short
    Private _ValorPago As Decimal
    Private _cdUnidadeGestora As Short
    Private _dtAnoEmissao As Short
    Private _NrEmpenho As String
    Private _DataPagamento As Date
    Private _SequenciaSubEmpenho As Short
    Private _SequenciaSistema As Integer
    ''' <summary>
    ''' This field and the reversal, flag and adjustment fields below it are passed only to the form
    ''' setters, with no global copy.
    ''' </summary>
    Private _NrSequenciaLiquidacao As Integer
    ''' <summary>
    ''' Read only by AbrirFormularionaAnulacao, and only when the UF code is "RO", as an exact text
    ''' to match.
    ''' </summary>
    Private _OpcaoFormulario As String
    Private _IsEstornoLiqPrestacao As Boolean
    Private _NrEstorno As Integer
    Private _NrAjusteLiquidacaoPrestacaoContas As Integer

    ''' <summary>
    '''     tipo do empenho (ORI 1, AED 2, ...)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TipoEmpenho() As Short
        Get
            Return _TipoEmpenho
        End Get
        Set(ByVal value As Short)
            _TipoEmpenho = value
        End Set
    End Property

    ''' <summary>
    ''' Valor do Empencho
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ValorPago() As Decimal
        Get
            Return _ValorPago
        End Get
        Set(ByVal value As Decimal)
            _ValorPago = value
        End Set
    End Property

    ''' <summary>
    ''' Codigo da Unidade Gestora
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CdUnidadeGestora() As Short
        Get
            Return _cdUnidadeGestora
        End Get
        Set(ByVal value As Short)
            _cdUnidadeGestora = value
        End Set
    End Property

    ''' <summary>
    ''' Ano de emissão do empenho(2007,2008,...)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DtAnoEmissao() As Short
        Get
            Return _dtAnoEmissao
        End Get
        Set(ByVal value As Short)
            _dtAnoEmissao = value
        End Set
    End Property

    ''' <summary>
    ''' Número do Empenho
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NrEmpenho() As String
        Get
            Return _NrEmpenho
        End Get
        Set(ByVal value As String)
            _NrEmpenho = value
        End Set
    End Property

    ''' <summary>
    ''' Data do pagamento
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataPagamento() As Date
        Get
            Return _DataPagamento
        End Get
        Set(ByVal value As Date)
            _DataPagamento = value
        End Set
    End Property

    Public Property SequenciaSubEmpenho() As Short
        Get
            Return _SequenciaSubEmpenho
        End Get
        Set(ByVal value As Short)
            _SequenciaSubEmpenho = value
        End Set
    End Property

    Public Property SequenciaSistema() As Integer
        Get
            Return _SequenciaSistema
        End Get
        Set(ByVal value As Integer)
            _SequenciaSistema = value
        End Set
    End Property

    Public Property NrEstorno() As Integer
        Get
            Return _NrEstorno
        End Get
        Set(ByVal value As Integer)
            _NrEstorno = value
        End Set
    End Property

    Public Property TipoLiquidacao() As GARMETIX.Financeira.Dominio.TipoLiquidacaoEnum
        Get
            Return _TipoLiquidacao
        End Get
        Set(ByVal value As GARMETIX.Financeira.Dominio.TipoLiquidacaoEnum)
            _TipoLiquidacao = value
        End Set
    End Property

    Public Property OperacaoLiquidacao() As GARMETIX.Financeira.Dominio.TipoOperacaoLiquidacao
        Get
            Return _OperacaoLiquidacao
        End Get
        Set(ByVal value As GARMETIX.Financeira.Dominio.TipoOperacaoLiquidacao)
            _OperacaoLiquidacao = value
        End Set
    End Property

    Public Property NrAjusteLiquidacaoPrestacaoContas() As Integer
        Get
            Return _NrAjusteLiquidacaoPrestacaoContas
        End Get
        Set(ByVal value As Integer)
            _NrAjusteLiquidacaoPrestacaoContas = value
        End Set
    End Property

    Public Property NrSequenciaLiquidacao() As Integer
        Get
            Return _NrSequenciaLiquidacao
        End Get
        Set(ByVal value As Integer)
            _NrSequenciaLiquidacao = value
        End Set
    End Property

        ''' <summary>
        ''' Formulário de Docto (1=Formulário Liquidação, 2=Formulário Transf Financ, 3=Formualroi Docto Classif, 4=Formulário Devolução Consignação)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
    Public Property FormDocto() As Short
        Get
            Return _FormDocto
        End Get
        Set(ByVal value As Short)
            _FormDocto = value
        End Set
    End Property

    Public Property OpcaoFormulario() As String
        Get
            Return _OpcaoFormulario
        End Get
        Set(ByVal value As String)
            _OpcaoFormulario = value
        End Set
    End Property

    Public Property IsEstornoLiqPrestacao() As Boolean
        Get
            Return _IsEstornoLiqPrestacao
        End Get
        Set(ByVal value As Boolean)
            _IsEstornoLiqPrestacao = value
        End Set
    End Property

    ''' <summary>
    ''' The liquidation, accountability and cheque entry points add no condition of their own, so
    ''' they open the form exactly when AbrirFormulario's gate passes.
    ''' </summary>
    Public Sub AbrirFormularionaLiquidacao()
        AbrirFormulario()
    End Sub
    Public Sub AbrirFormularionaAnulacao()
        ' Outside "RO" this always reaches AbrirFormulario. For "RO" the option text must equal
        ' "Anulacao Subempenho" under a case-sensitive ordinal comparison, and it must be set,
        ' since Equals is called on it. OrElse means the text is never read outside "RO".
        If (glbUFPrefeitura <> "RO") OrElse (glbUFPrefeitura = "RO" AndAlso _OpcaoFormulario.Equals("Anulacao Subempenho")) Then
            AbrirFormulario()
        End If
    End Sub

    Public Sub AbrirFormularionoCancelamentoRP(parMovimentoRestos As Boolean)
        If Not parMovimentoRestos Then
            ' Nothing happens when parMovimentoRestos is True. Otherwise "RO" accepts any issue
            ' year, and other UFs need at least 2008. A 2007 commitment is skipped, while a 2008
            ' one goes on to AbrirFormulario, which still applies its own gate.
            If (glbUFPrefeitura <> "RO" AndAlso _dtAnoEmissao >= 2008) OrElse glbUFPrefeitura = "RO" Then
                AbrirFormulario()
            End If
        End If

    End Sub

    Public Sub AbrirFormularioPrestacaoContas()
        AbrirFormulario()
    End Sub

    Public Sub AbrirFormularioEmissaoCheque()
        AbrirFormulario()
    End Sub

    Public Sub AbrirFormulario()
        ' If either condition fails, for example exercise 2015, the method does nothing at all: no
        ' global changes and no form is shown.
        If glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao AndAlso glbExercicio >= 2016 Then
            ' The globals are filled before the form is created, so they already hold this
            ' instance's values when it is built. Ten fields are copied to both globals and
            ' setters, with the global for the issue year named glbAnoEmpenho.
            glbTipoEmpenho = _TipoEmpenho
            glbFormDocto = _FormDocto
            glbValorPago = _ValorPago
            glbNrEmpenho = _NrEmpenho
            glbSequenciaSubEmpenho = _SequenciaSubEmpenho
            glbAnoEmpenho = _dtAnoEmissao
            glbdtPagamento = _DataPagamento
            glbcdUGArgumento = _cdUnidadeGestora
            glbSequenciaSistema = _SequenciaSistema

            ' Using disposes the form as soon as Show returns, so values must be read from it
            ' before End Using.
            Using frmCadastro As New frmDocumentoLiquidacao
                frmCadastro.SetOperacaoLiquidacao = _OperacaoLiquidacao
                frmCadastro.SetTipoLiquidacao = _TipoLiquidacao
                frmCadastro.SetValorPago = _ValorPago
                frmCadastro.SetNrEmpenho = _NrEmpenho
                frmCadastro.SetSequenciaSubEmpenho = _SequenciaSubEmpenho
                frmCadastro.SetAnoEmpenho = _dtAnoEmissao
                frmCadastro.SetDtPagamento = _DataPagamento
                frmCadastro.SetUGArgumento = _cdUnidadeGestora
                frmCadastro.SetSequenciaSistema = _SequenciaSistema
                frmCadastro.SetNrSequenciaLiquidacao = _NrSequenciaLiquidacao
                frmCadastro.SetNrestorno = _NrEstorno
                frmCadastro.SetIsEstornoLiqPrestacao = _IsEstornoLiqPrestacao
                frmCadastro.SetNrAjusteLiquidacaoPrestacaoContas = _NrAjusteLiquidacaoPrestacaoContas
                frmCadastro.Show(1, Nothing)
            End Using

        End If
    End Sub

    Public Sub AbrirFormularioMenu()
        ' Minus one is stored in both enum fields and stays in this instance after the call. Only
        ' these two values are handed to the form, no globals are written, and the exercise and
        ' payment-setting checks are skipped.
        _TipoLiquidacao = -1
        _OperacaoLiquidacao = -1
        Using frmCadastro As New frmDocumentoLiquidacao
            frmCadastro.SetTipoLiquidacao = _TipoLiquidacao
            frmCadastro.SetOperacaoLiquidacao = _OperacaoLiquidacao
            frmCadastro.Show(1, Nothing)
        End Using
    End Sub


    Public Sub AbrirFormularioMenuRestos()
        ' The type is set to 1 before the year check, so it stays 1 on this instance even when,
        ' from 2016 on, no form opens. This is the reverse of AbrirFormulario's threshold: the
        ' form opens only below 2016. Only the type is passed, and the operation is never set on
        ' this form.
        _TipoLiquidacao = 1
        If glbExercicio < 2016 Then
            Using frmCadastro As New frmDocumentoLiquidacao
                frmCadastro.SetTipoLiquidacao = _TipoLiquidacao
                frmCadastro.Show(1, Nothing)
            End Using
        End If
    End Sub


#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' Código adicionado por Visual Basic para implementar corretamente o padrão descartável.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código.  Coloque o código de limpeza acima.
        Dispose(True)
        ' Runs after Dispose(True), so a finalizer that a derived class might declare is not
        ' queued to run its cleanup a second time.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
