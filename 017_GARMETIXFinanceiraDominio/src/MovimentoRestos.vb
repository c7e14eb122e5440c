' Holds one financial movement record as a flat set of properties and checks it with
' FluentValidation rules. EhValido calls Validar, which first adjusts some fields in place: it
' defaults the reconciliation flag and the commitment number and derives idEmpenho. It then
' registers one rule per checked field through the inherited RuleFor. Validate(Me) evaluates all
' registered rules together, and the result is stored in the inherited ValidationResult, whose
' IsValid is returned. Because these adjustments happen inside validation, calling EhValido
' changes the object, and later steps depend on values set by earlier ones.
Imports FluentValidation
Imports FluentValidation.Validators
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' The base class supplies RuleFor, Validate and ValidationResult, so the entity acts as its own
''' validator and passes itself to Validate.
''' </summary>
Public Class MovimentoRestos
    Inherits EntidadeBase(Of MovimentoRestos)

    ''' <summary>
    ''' Copies every argument into the property of the same name without checking it.
    ''' nrLicencaCliente, nrVersaoSistema, dtAtual and dsDescricaoLog are not parameters and keep
    ''' their defaults, so an instance can hold invalid data until EhValido runs.
    ''' </summary>
    Public Sub New(nrSequencia As Integer, dtMovimento As Date, cdDespesa As Integer, cdHistoricoPadrao As Short, cdReceita As Integer, cdDespesaSecundaria As Integer, dtAnoEmissao As Short, nrEmpenho As String, idEmpenho As Short, nrSequenciaSubempenho As Short, cdFornecedor As Integer, nrComplHistorico As Integer, dtMesEmissaoEmpenho As Short, idMovConciliado As String, idBcteFinanceiro As String, dtDiaConciliacao As Short, dtMesConciliacao As Short, nrArtigoCaixa As Integer, vlReservado As Decimal, idDocumentoPagto As Short, nrDocumentoPagto As Decimal, cdObjetoDespesa As Integer, nrFundamentoLegal As String, idFundamentoLegal As Short, inCorrecao As Short, cdBanco As Short, cdAgencia As String, cdContaCorrente As String, cdEmenta As Short, cdCentroCusto As Integer, nrNotaReservaSaldo As Integer, vlMovimento As Decimal, cdContaContabil As Integer, cdContrapartida As Integer, cdTipoMovimento As Short, dtDocumento As Date, cdUsuario As Integer, nrSequenciaSistema As Integer, cdHistoricoSistema As Short, cdUnidadeGestora As Short, idFatoContabil As Integer, nrControleFatoContabil As String, cdMontagemPagar As Integer, cdChaveValidacao As String, idStatusLiquidacao As Integer, idSistema As Integer, cdRetencao As Integer, cdProtocoloIdentificacao As String, inProcessado As Integer, inNaoProcessadoLiquidado As Integer)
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


    Public Property nrSequencia As Integer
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
    ''' <summary>
    ''' Initialized to an empty string rather than Nothing.
    ''' </summary>
    Public Property dsDescricaoLog As String = ""


    Private Sub ValidarnrSequencia()

        ' Zero is the default of an unassigned Integer, so this rule rejects a movement whose
        ' sequence number was never filled in.
        RuleFor(Function(x) x.nrSequencia).
            NotEqual(0).
            WithMessage("O campo nrSequencia é obrigatório (Movimento)!")

    End Sub

    Private Sub ValidacaoIdBcteFinanceiro()

        ' When the value is empty or Nothing, this writes "N" into idMovConciliado while
        ' idBcteFinanceiro itself stays empty, and no length rule is registered for this field.
        If String.IsNullOrEmpty(Me.idBcteFinanceiro) Then
            Me.idMovConciliado = "N"
            Exit Sub
        End If

        ' The message text is built now, when the rule is registered, from the current length. A
        ' two-character value such as "SN" reports length 2 and fails MaximumLength(1).
        RuleFor(Function(x) x.idBcteFinanceiro).
            MaximumLength(1).
            WithMessage("O campo idBcteFinanceiro tem tamanho de 1 caracter e foi repassado com o tamanho de " & idBcteFinanceiro.Length & ".")

    End Sub

    Private Sub ValidacaoIdMovConciliado()

        ' Runs after ValidacaoIdBcteFinanceiro. When that method has already set "N", this branch
        ' is skipped, and the length rule below is registered against "N", which passes.
        If String.IsNullOrEmpty(Me.idMovConciliado) Then
            Me.idMovConciliado = "N"
            Exit Sub
        End If

        RuleFor(Function(x) x.idMovConciliado).
            MaximumLength(1).
            WithMessage("O campo IdMovConciliado tem tamanho de 1 caracter e foi repassado com o tamanho de " & idMovConciliado.Length & ".")

    End Sub


    Private Sub ValidarCdHistoricoSistema()

        ' A code of 0, the default for an unassigned Short, counts as missing.
        RuleFor(Function(x) x.cdHistoricoSistema).
            NotEqual(0).
            WithMessage("O campo cdHistoricoSistema é obrigatório (Movimento)!")

    End Sub

    Private Sub ValidarCdHistoricoPadrao()

        ' Uses the same zero-means-unset check as cdHistoricoSistema, so an unset code of 0 fails.
        RuleFor(Function(x) x.cdHistoricoPadrao).
            NotEqual(0).
            WithMessage("O campo cdHistoricoPadrao é obrigatório (funAtualizaRegistro_Movimento)!")

    End Sub

    Private Sub ValidarDtMovimento()

        ' Date.MinValue is what an unassigned Date holds, so it stands for a missing movement
        ' date.
        RuleFor(Function(x) x.dtMovimento).
            NotEqual(Date.MinValue).
            WithMessage("O campo dtMovimento é obrigatório (Movimento)!")

    End Sub

    Private Sub ValidarNrEmpenho()

        ' A missing commitment number becomes "000000", which is exactly six characters. The
        ' default would therefore satisfy the minimum-length rule skipped here.
        If String.IsNullOrEmpty(Me.nrEmpenho) Then
            Me.nrEmpenho = "000000"
            Exit Sub
        End If

        ' Only a lower bound is enforced: "123" fails with length 3, while a seven-character value
        ' passes.
        RuleFor(Function(x) x.nrEmpenho).
            MinimumLength(6).
            WithMessage("O campo nrEmpenho tem tamanho de 6 caracteres e foi repassado com o tamanho de " & nrEmpenho.Length & ".")

    End Sub

    Private Sub ValidarIdEmpenho()

        ' Must run after ValidarNrEmpenho, which replaces an empty number with "000000". Example:
        ' idEmpenho 0, dtAnoEmissao 1 and nrEmpenho "000123" sets idEmpenho to 1. With nrEmpenho
        ' "000000" or dtAnoEmissao 0 it stays 0, and a nonzero idEmpenho is never changed. No rule
        ' is registered here; this only derives a value.
        If (idEmpenho = 0 And dtAnoEmissao > 0 And nrEmpenho <> "000000") Then
            idEmpenho = 1
        End If

    End Sub

    Private Sub ValidarNrFundamentoLegal()

        ' Upper bound only, so an empty string passes.
        RuleFor(Function(x) x.nrFundamentoLegal).
            MaximumLength(16).
            WithMessage("O campo nrFundamentoLegal tem tamanho máximo de 16 caracteres e foi repassado com o tamanho de " & nrFundamentoLegal.Length & ".")

    End Sub

    Private Sub ValidarCdAgencia()

        ' Allows at most 7 characters; the reported length is taken from the value at registration
        ' time.
        RuleFor(Function(x) x.cdAgencia).
            MaximumLength(7).
            WithMessage("O campo cdAgencia tem tamanho máximo de 7 caracteres e foi repassado com o tamanho de " & cdAgencia.Length & ".")

    End Sub

    Private Sub ValidarCdContaCorrente()

        ' Allows at most 15 characters, on the same pattern as cdAgencia.
        RuleFor(Function(x) x.cdContaCorrente).
            MaximumLength(15).
            WithMessage("O campo cdContaCorrente tem tamanho máximo de 15 caracteres e foi repassado com o tamanho de " & cdContaCorrente.Length & ".")

    End Sub

    Private Sub ValidarVlMovimento()

        ' GreaterThan(0) rejects zero as well as negatives. Movement types 470, 471 and 500 are
        ' exempt through When: vlMovimento -10 with type 470 passes, while 0 with type 1 fails.
        RuleFor(Function(x) x.vlMovimento).
            GreaterThan(0).
            When(Function(x) ((x.cdTipoMovimento <> 470) And (x.cdTipoMovimento <> 471)) And (x.cdTipoMovimento <> 500)).
            WithMessage("O valor da movimentação não pode ser menor do que zero.")

    End Sub


    Private Sub Validar()

        ' Order matters because the adjusting steps change properties before the later rules are
        ' registered. ValidacaoIdMovConciliado sees the "N" that may have been set just before it,
        ' and ValidarIdEmpenho relies on nrEmpenho already being defaulted.
        ValidacaoIdBcteFinanceiro()
        ValidacaoIdMovConciliado()
        ValidarnrSequencia()
        ValidarCdHistoricoSistema()
        ValidarCdHistoricoPadrao()
        ValidarDtMovimento()
        ValidarNrEmpenho()
        ValidarIdEmpenho()
        ValidarNrFundamentoLegal()
        ValidarCdAgencia()
        ValidarCdContaCorrente()
        ValidarVlMovimento()

        ' All rules registered above are evaluated together against the current property values,
        ' and the outcome replaces the inherited ValidationResult.
        ValidationResult = Me.Validate(Me)

    End Sub

    Public Overrides Function EhValido() As Boolean

        ' Runs the adjustments and rule registration on every call, so the returned value reflects
        ' the properties as they stand now, and the in-place defaults are applied to the object as
        ' a side effect.
        Validar()

        Return ValidationResult.IsValid

    End Function

End Class
