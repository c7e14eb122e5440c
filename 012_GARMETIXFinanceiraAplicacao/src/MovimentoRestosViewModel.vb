''' <summary>
''' Carries one movement row, keyed by nrSequencia alone, together with FluentValidation state. The
''' only constructor takes every data value positionally and copies each into the property of the
''' same name, so every instance must be built with the full argument list. Many neighbouring
''' parameters share a type (Short, Integer, String), so swapped arguments still compile.
''' nrLicencaCliente, nrVersaoSistema, dtAtual, ValidationResult and CascadeMode are never set by
''' the constructor and stay at their defaults until assigned afterwards. dsDescricaoLog is also
''' left out of the constructor and keeps the value from its property initializer.
''' </summary>
Public Class MovimentoRestosViewModel

#Region "Chave Primária"

    Public Property nrSequencia As Integer
#End Region

    Public Property dtMovimento As Date
    Public Property cdDespesa As Integer
    Public Property cdHistoricoPadrao As Short
    Public Property cdReceita As Integer
    Public Property cdDespesaSecundaria As Integer
    Public Property dtAnoEmissao As Short
    Public Property nrEmpenho As String
    Public Property idEmpenho As Short
    Public Property nrSequenciaSubempenho As Short
    Public Property cdFornecedor As Integer
    Public Property nrComplHistorico As Integer
    Public Property dtMesEmissaoEmpenho As Short
    Public Property idMovConciliado As String
    Public Property idBcteFinanceiro As String
    Public Property dtDiaConciliacao As Short
    Public Property dtMesConciliacao As Short
    Public Property nrArtigoCaixa As Integer
    Public Property vlReservado As Decimal
    Public Property idDocumentoPagto As Short
    Public Property nrDocumentoPagto As Decimal
    Public Property cdObjetoDespesa As Integer
    Public Property nrFundamentoLegal As String
    Public Property idFundamentoLegal As Short
    Public Property inCorrecao As Short
    Public Property cdBanco As Short
    Public Property cdAgencia As String
    Public Property cdContaCorrente As String
    Public Property cdEmenta As Short
    Public Property cdCentroCusto As Integer
    Public Property nrNotaReservaSaldo As Integer
    Public Property vlMovimento As Decimal

    Public Property cdContaContabil As Integer

    Public Property cdContrapartida As Integer
    Public Property cdTipoMovimento As Short
    Public Property dtDocumento As Date
    Public Property cdUsuario As Integer
    Public Property nrSequenciaSistema As Integer
    Public Property cdHistoricoSistema As Short
    Public Property cdUnidadeGestora As Short
    Public Property idFatoContabil As Integer
    Public Property nrControleFatoContabil As String
    Public Property cdMontagemPagar As Integer
    Public Property nrLicencaCliente As String
    Public Property nrVersaoSistema As String
    Public Property cdChaveValidacao As String
    Public Property dtAtual As Date
    Public Property idStatusLiquidacao As Integer
    Public Property idSistema As Integer
    Public Property cdRetencao As Integer
    Public Property cdProtocoloIdentificacao As String
    Public Property inProcessado As Integer
    Public Property inNaoProcessadoLiquidado As Integer
    Public Property dsDescricaoLog As String = ""

    Public Property ValidationResult As FluentValidation.Results.ValidationResult
    Public Property CascadeMode As FluentValidation.CascadeMode

    Sub New(nrSequencia As Integer, dtMovimento As Date, cdDespesa As Integer, cdHistoricoPadrao As Short,
      cdReceita As Integer, cdDespesaSecundaria As Integer, dtAnoEmissao As Short, nrEmpenho As String,
      idEmpenho As Short, nrSequenciaSubempenho As Short, cdFornecedor As Integer, nrComplHistorico As Integer,
      dtMesEmissaoEmpenho As Short, idMovConciliado As String, idBcteFinanceiro As String,
      dtDiaConciliacao As Short, dtMesConciliacao As Short, nrArtigoCaixa As Integer, vlReservado As Decimal,
      idDocumentoPagto As Short, nrDocumentoPagto As Decimal, cdObjetoDespesa As Integer,
      nrFundamentoLegal As String, idFundamentoLegal As Short, inCorrecao As Short, cdBanco As Short,
      cdAgencia As String, cdContaCorrente As String, cdEmenta As Short, cdCentroCusto As Integer,
      nrNotaReservaSaldo As Integer, vlMovimento As Decimal, cdContaContabil As Integer, cdContrapartida As Integer,
      cdTipoMovimento As Short, dtDocumento As Date, cdUsuario As Integer, nrSequenciaSistema As Integer,
      cdHistoricoSistema As Short, cdUnidadeGestora As Short, idFatoContabil As Integer,
      nrControleFatoContabil As String, cdMontagemPagar As Integer, cdChaveValidacao As String,
      idStatusLiquidacao As Integer, idSistema As Integer, cdRetencao As Integer,
      cdProtocoloIdentificacao As String, inProcessado As Integer, inNaoProcessadoLiquidado As Integer)
        Me.cdCentroCusto = cdCentroCusto
        Me.nrFundamentoLegal = nrFundamentoLegal
        Me.cdEmenta = cdEmenta
        Me.cdAgencia = cdAgencia
        Me.idFundamentoLegal = idFundamentoLegal
        Me.cdHistoricoSistema = cdHistoricoSistema
        Me.cdReceita = cdReceita
        Me.dtMovimento = dtMovimento
        Me.nrSequencia = nrSequencia
        Me.nrSequenciaSistema = nrSequenciaSistema
        Me.vlMovimento = vlMovimento
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.cdDespesa = cdDespesa
        Me.nrComplHistorico = nrComplHistorico
        Me.cdHistoricoPadrao = cdHistoricoPadrao
        Me.cdTipoMovimento = cdTipoMovimento
        Me.cdContrapartida = cdContrapartida
        Me.cdDespesaSecundaria = cdDespesaSecundaria
        Me.idFatoContabil = idFatoContabil
        Me.nrControleFatoContabil = nrControleFatoContabil
        Me.idBcteFinanceiro = idBcteFinanceiro
        Me.nrArtigoCaixa = nrArtigoCaixa
        Me.cdContaCorrente = cdContaCorrente
        Me.cdUsuario = cdUsuario
        Me.dtAnoEmissao = dtAnoEmissao
        Me.nrEmpenho = nrEmpenho
        Me.idEmpenho = idEmpenho
        Me.idMovConciliado = idMovConciliado
        Me.cdContaContabil = cdContaContabil
        Me.cdObjetoDespesa = cdObjetoDespesa
        Me.nrSequenciaSubempenho = nrSequenciaSubempenho
        Me.cdFornecedor = cdFornecedor
        Me.dtMesEmissaoEmpenho = dtMesEmissaoEmpenho
        Me.idDocumentoPagto = idDocumentoPagto
        Me.nrDocumentoPagto = nrDocumentoPagto
        Me.dtDiaConciliacao = dtDiaConciliacao
        Me.dtMesConciliacao = dtMesConciliacao
        Me.vlReservado = vlReservado
        Me.inCorrecao = inCorrecao
        Me.cdBanco = cdBanco
        Me.nrNotaReservaSaldo = nrNotaReservaSaldo
        Me.dtDocumento = dtDocumento
        Me.cdRetencao = cdRetencao
        Me.cdProtocoloIdentificacao = cdProtocoloIdentificacao
        Me.idSistema = idSistema
        Me.idStatusLiquidacao = idStatusLiquidacao
        Me.cdMontagemPagar = cdMontagemPagar
        Me.cdChaveValidacao = cdChaveValidacao
        Me.inProcessado = inProcessado
        Me.inNaoProcessadoLiquidado = inNaoProcessadoLiquidado
    End Sub
End Class
