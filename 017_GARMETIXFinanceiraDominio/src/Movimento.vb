' Holds one financial movement record and checks it before use. The constructors copy caller
' values into the properties. EhValido runs the private Validar* steps in a fixed order. Most
' steps register a FluentValidation rule with RuleFor. Others write defaults into the entity
' (IdMovConciliado, NrEmpenho, IdEmpenho, REGULARIZACAO_REPASSE, COVID19), so validating changes
' the instance. Validate(Me) then checks the same object and stores the outcome in
' ValidationResult, which EhValido reports.
Imports FluentValidation
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' The entity is both the data and the subject of its own rules: every RuleFor lambda reads this
''' type, and Validate(Me) runs them against this same instance.
''' </summary>
Public Class Movimento
    Inherits EntidadeBase(Of Movimento)

#Region "Construtores"

    ''' <summary>
    ''' Leaves strings at "" (COVID19 at Nothing), numbers at zero and dates at Date.MinValue, so
    ''' EhValido fails on NrSequencia, CdHistoricoSistema, CdHistoricoPadrao and DtMovimento until
    ''' the caller sets them.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Sets only five fields. The Short arguments widen into the Integer properties, and
    ''' idFundamentoLegal is converted to TipoFundamentoLegalEnum on assignment.
    ''' </summary>
    Public Sub New(nrFundamentoLegal As Short, cdEmenta As Short, cdAgencia As String, idFundamentoLegal As Short, cdControleExclusao As Short)
        Me.NrFundamentoLegal = nrFundamentoLegal
        Me.CdEmenta = cdEmenta
        Me.CdAgencia = cdAgencia
        Me.TipoFundamentoLegal = idFundamentoLegal
        Me.CdControleExclusao = cdControleExclusao
    End Sub

    ''' <summary>
    ''' Takes two similar arguments: idFundamentoLegal goes to the enum TipoFundamentoLegal, while
    ''' id_fundamento_legal goes to the Integer Id_Fundamento_Legal. vlMovimento arrives as Double
    ''' and is converted to the Decimal property, and idEstorno is narrowed from Integer to Short.
    ''' Of the three filling constructors, this is the only one that sets DtAtual, dsComplHistorico
    ''' and nmFatoContabil.
    ''' </summary>
    Public Sub New(cdUnidadeGestora As Integer, nrSequencia As Integer, dtMovimento As Date, cdReceita As Integer, cdDespesa As Integer, idFatoContabil As Integer, dtAtual As Date, vlMovimento As Double, dsComplHistorico As String, nmFatoContabil As String, idEstorno As Integer, cdFonteRecurso As Integer, cdAplicacao As Integer, nrFundamentoLegal As String, idFundamentoLegal As Integer, cdEmenta As Integer, id_fundamento_legal As Integer, cdControleExclusao As Integer, ByVal CdContaCorrente As String, cdHistoricoPadrao As Integer, nrArtigoCaixa As Integer, NrSequenciaSistema As Integer, vlSaldoEstorno As Decimal)
        Me.CdUnidadeGestora = cdUnidadeGestora
        Me.NrSequencia = nrSequencia
        Me.DtMovimento = dtMovimento
        Me.CdReceita = cdReceita
        Me.CdDespesa = cdDespesa
        Me.IdFatoContabil = idFatoContabil
        Me.DtAtual = dtAtual
        Me.VlMovimento = vlMovimento
        Me.dsComplHistorico = dsComplHistorico
        Me.nmFatoContabil = nmFatoContabil
        Me.idEstorno = idEstorno
        Me.CdFonteRecurso = cdFonteRecurso
        Me.CdAplicacao = cdAplicacao
        Me.NrFundamentoLegal = nrFundamentoLegal
        Me.TipoFundamentoLegal = idFundamentoLegal
        Me.CdEmenta = cdEmenta
        Me.Id_Fundamento_Legal = id_fundamento_legal
        Me.CdControleExclusao = cdControleExclusao
        Me.vlSaldoEstorno = vlSaldoEstorno
        Me.NrSequenciaSistema = NrSequenciaSistema
        Me.CdContaCorrente = CdContaCorrente
        Me.CdHistoricoPadrao = cdHistoricoPadrao
        Me.NrArtigoCaixa = nrArtigoCaixa
    End Sub

    ''' <summary>
    ''' Parameters share the property names, so each assignment needs Me. to reach the property
    ''' rather than the parameter. DtAtual, nrLicencaCliente, nrVersaoSistema, dtUltimaAlteracao,
    ''' ID_COMPLEMENTO_FONTE, COVID19 and the Compl_Historico properties are not set here and keep
    ''' their defaults.
    ''' </summary>
    Public Sub New(ByVal NrFundamentoLegal As String, ByVal CdEmenta As Integer, ByVal CdAgencia As String, ByVal TipoFundamentoLegal As TipoFundamentoLegalEnum, ByVal CdControleExclusao As Integer, ByVal CdHistoricoSistema As Integer, ByVal CdReceita As Integer, ByVal DtMovimento As Date, ByVal NrSequencia As Integer, ByVal NrSequenciaSistema As Integer, ByVal VlMovimento As Decimal, ByVal CdUnidadeGestora As Integer, ByVal CdDespesa As Integer, ByVal NrComplHistorico As Integer, ByVal CdHistoricoPadrao As Integer, ByVal CdTipoMovimento As Integer, ByVal CdContraPartida As Integer, ByVal CdDespesaSecundaria As Integer, ByVal IdFatoContabil As Integer, ByVal NrControleFatoContabil As String, ByVal IdBcteFinanceiro As String, ByVal NrArtigoCaixa As Integer, ByVal CdContaCorrente As String, ByVal CdFonteRecurso As Integer, ByVal CdAplicacao As Integer, ByVal CdUsuario As Integer, ByVal dtAnoEmissao As Short, ByVal NrEmpenho As String, ByVal IdEmpenho As Integer, ByVal IdMovConciliado As String, ByVal InMovimentoRestos As Short, ByVal CdContaContabil As Integer, ByVal CdObjetoDespesa As Integer, ByVal NrSequenciaSubEmpenho As Short, ByVal CdFornecedor As Integer, ByVal DtMesEmissaoEmpenho As Short, ByVal idDocumentoPagto As Short, ByVal nrDocumentoPagto As Decimal, ByVal dtDiaConciliacao As Short, ByVal dtMesConciliacao As Short, ByVal vlReservado As Decimal, ByVal Id_Fundamento_Legal As Integer, ByVal inCorrecao As Decimal, ByVal CdBanco As Short, ByVal NrNotaReservaSaldo As Integer, ByVal DtDocumento As Date, ByVal qtDiasAplicacao As Integer, ByVal CdInscricao As String, ByVal TpIdentificacao As Short, ByVal CdRetencao As Integer, ByVal CdRegraMotor As String, ByVal CdProtocoloIdentificacao As String, ByVal IdSistema As Short, ByVal DtVigenciaConjunto As Date, ByVal IdConjuntoLancamento As Integer, ByVal DtVigenciaLancamento As Date, ByVal IdLancamento As Integer, ByVal IdTipoContaLCP As Short, ByVal CdContaLCP As Integer, ByVal IdSuperavitFinanceiro As String, ByVal IdDespesaConsumoImediato As Short, ByVal IdVPDPagaAntecipadamente As Short, ByVal nrSequenciaMovimentoVPD As Integer, ByVal idReceitaReconhecidaPreviamente As Short, ByVal idStatusLiquidacao As Short, ByVal idTipoIntegracaoAR As Short, ByVal cdMontagemPagar As Integer, ByVal idEstorno As Short, ByVal cdChaveValidacao As String, ByVal idArrecadacaoRenuncia As Short, ByVal inProcessado As Short, ByVal inNaoProcessadoLiquidado As Short, ByVal dtMesRefAjusteDDR As Short, ByVal CD_UNIDADE_GESTORA_ORIGINAL As Short, ByVal vlSaldoEstorno As Decimal, ByVal REGULARIZACAO_REPASSE As String, ByVal EXERCICIO_REGULARIZACAO As Short)
        Me.NrFundamentoLegal = NrFundamentoLegal
        Me.CdEmenta = CdEmenta
        Me.CdAgencia = CdAgencia
        Me.TipoFundamentoLegal = TipoFundamentoLegal
        Me.CdControleExclusao = CdControleExclusao
        Me.CdHistoricoSistema = CdHistoricoSistema
        Me.CdReceita = CdReceita
        Me.DtMovimento = DtMovimento
        Me.NrSequencia = NrSequencia
        Me.NrSequenciaSistema = NrSequenciaSistema
        Me.VlMovimento = VlMovimento
        Me.CdUnidadeGestora = CdUnidadeGestora
        Me.CdDespesa = CdDespesa
        Me.NrComplHistorico = NrComplHistorico
        Me.CdHistoricoPadrao = CdHistoricoPadrao
        Me.CdTipoMovimento = CdTipoMovimento
        Me.CdContraPartida = CdContraPartida
        Me.CdDespesaSecundaria = CdDespesaSecundaria
        Me.IdFatoContabil = IdFatoContabil
        Me.NrControleFatoContabil = NrControleFatoContabil
        Me.IdBcteFinanceiro = IdBcteFinanceiro
        Me.NrArtigoCaixa = NrArtigoCaixa
        Me.CdContaCorrente = CdContaCorrente
        Me.CdFonteRecurso = CdFonteRecurso
        Me.CdAplicacao = CdAplicacao
        Me.CdUsuario = CdUsuario
        Me.dtAnoEmissao = dtAnoEmissao
        Me.NrEmpenho = NrEmpenho
        Me.IdEmpenho = IdEmpenho
        Me.IdMovConciliado = IdMovConciliado
        Me.InMovimentoRestos = InMovimentoRestos
        Me.CdContaContabil = CdContaContabil
        Me.CdObjetoDespesa = CdObjetoDespesa
        Me.NrSequenciaSubEmpenho = NrSequenciaSubEmpenho
        Me.CdFornecedor = CdFornecedor
        Me.DtMesEmissaoEmpenho = DtMesEmissaoEmpenho
        Me.idDocumentoPagto = idDocumentoPagto
        Me.nrDocumentoPagto = nrDocumentoPagto
        Me.dtDiaConciliacao = dtDiaConciliacao
        Me.dtMesConciliacao = dtMesConciliacao
        Me.vlReservado = vlReservado
        Me.Id_Fundamento_Legal = Id_Fundamento_Legal
        Me.inCorrecao = inCorrecao
        Me.CdBanco = CdBanco
        Me.NrNotaReservaSaldo = NrNotaReservaSaldo
        Me.DtDocumento = DtDocumento
        Me.qtDiasAplicacao = qtDiasAplicacao
        Me.CdInscricao = CdInscricao
        Me.TpIdentificacao = TpIdentificacao
        Me.CdRetencao = CdRetencao
        Me.CdRegraMotor = CdRegraMotor
        Me.CdProtocoloIdentificacao = CdProtocoloIdentificacao
        Me.IdSistema = IdSistema
        Me.DtVigenciaConjunto = DtVigenciaConjunto
        Me.IdConjuntoLancamento = IdConjuntoLancamento
        Me.DtVigenciaLancamento = DtVigenciaLancamento
        Me.IdLancamento = IdLancamento
        Me.IdTipoContaLCP = IdTipoContaLCP
        Me.CdContaLCP = CdContaLCP
        Me.IdSuperavitFinanceiro = IdSuperavitFinanceiro
        Me.IdDespesaConsumoImediato = IdDespesaConsumoImediato
        Me.IdVPDPagaAntecipadamente = IdVPDPagaAntecipadamente
        Me.nrSequenciaMovimentoVPD = nrSequenciaMovimentoVPD
        Me.idReceitaReconhecidaPreviamente = idReceitaReconhecidaPreviamente
        Me.idStatusLiquidacao = idStatusLiquidacao
        Me.idTipoIntegracaoAR = idTipoIntegracaoAR
        Me.cdMontagemPagar = cdMontagemPagar
        Me.idEstorno = idEstorno
        Me.cdChaveValidacao = cdChaveValidacao
        Me.idArrecadacaoRenuncia = idArrecadacaoRenuncia
        Me.inProcessado = inProcessado
        Me.inNaoProcessadoLiquidado = inNaoProcessadoLiquidado
        Me.dtMesRefAjusteDDR = dtMesRefAjusteDDR
        Me.CD_UNIDADE_GESTORA_ORIGINAL = CD_UNIDADE_GESTORA_ORIGINAL
        Me.vlSaldoEstorno = vlSaldoEstorno
        Me.REGULARIZACAO_REPASSE = REGULARIZACAO_REPASSE
        Me.EXERCICIO_REGULARIZACAO = EXERCICIO_REGULARIZACAO
    End Sub
#End Region

#Region "Propriedades"
    Public Property NrFundamentoLegal As String = ""
    Public Property CdEmenta As Integer
    Public Property CdAgencia As String = ""

    ''' <summary>
    ''' Gives the member the serialized name idFundamentoLegal, so data-contract payloads use that
    ''' key even though the property is named TipoFundamentoLegal.
    ''' </summary>
    <DataMember(Name:="idFundamentoLegal")>
    Public Property TipoFundamentoLegal As TipoFundamentoLegalEnum
    Public Property CdControleExclusao As Integer
    Public Property CdHistoricoSistema As Integer
    Public Property CdReceita As Integer
    Public Property DtMovimento As Date
    Public Property NrSequencia As Integer
    Public Property NrSequenciaSistema As Integer
    Public Property VlMovimento As Decimal
    Public Property CdUnidadeGestora As Integer
    Public Property CdDespesa As Integer
    Public Property NrComplHistorico As Integer
    Public Property CdHistoricoPadrao As Integer
    Public Property CdTipoMovimento As Integer
    Public Property CdContraPartida As Integer
    Public Property CdDespesaSecundaria As Integer
    Public Property IdFatoContabil As Integer
    Public Property NrControleFatoContabil As String = ""
    Public Property DtAtual As Date
    Public Property IdBcteFinanceiro As String = ""
    Public Property NrArtigoCaixa As Integer
    Public Property CdContaCorrente As String = ""
    Public Property CdFonteRecurso As Integer
    Public Property CdAplicacao As Integer
    Public Property CdUsuario As Integer
    Public Property dtAnoEmissao As Short
    Public Property NrEmpenho As String = ""
    Public Property IdEmpenho As Integer
    Public Property IdMovConciliado As String = ""
    Public Property InMovimentoRestos As Short
    Public Property CdContaContabil As Integer
    Public Property CdObjetoDespesa As Integer
    Public Property NrSequenciaSubEmpenho As Short
    Public Property CdFornecedor As Integer
    Public Property DtMesEmissaoEmpenho As Short
    Public Property idDocumentoPagto As Short
    Public Property nrDocumentoPagto As Decimal
    Public Property dtDiaConciliacao As Short
    Public Property dtMesConciliacao As Short
    Public Property vlReservado As Decimal
    Public Property Id_Fundamento_Legal As Integer
    Public Property inCorrecao As Decimal
    Public Property CdBanco As Short
    Public Property NrNotaReservaSaldo As Integer
    Public Property DtDocumento As Date
    Public Property qtDiasAplicacao As Integer
    Public Property CdInscricao As String = ""
    Public Property TpIdentificacao As Short
    Public Property CdRetencao As Integer
    Public Property CdRegraMotor As String = ""
    Public Property CdProtocoloIdentificacao As String = ""
    Public Property IdSistema As Short
    Public Property DtVigenciaConjunto As Date
    Public Property IdConjuntoLancamento As Integer
    Public Property DtVigenciaLancamento As Date
    Public Property IdLancamento As Integer
    Public Property IdTipoContaLCP As Short
    Public Property CdContaLCP As Integer
    Public Property IdSuperavitFinanceiro As String = ""
    Public Property IdDespesaConsumoImediato As Short
    Public Property IdVPDPagaAntecipadamente As Short
    Public Property nrSequenciaMovimentoVPD As Integer
    Public Property idReceitaReconhecidaPreviamente As Short
    Public Property idStatusLiquidacao As Short
    Public Property idTipoIntegracaoAR As Short
    Public Property cdMontagemPagar As Integer
    Public Property idEstorno As Short
    Public Property nrLicencaCliente As String = ""
    Public Property nrVersaoSistema As String = ""
    Public Property cdChaveValidacao As String = ""
    Public Property idArrecadacaoRenuncia As Short
    Public Property inProcessado As Short
    Public Property inNaoProcessadoLiquidado As Short
    Public Property dtMesRefAjusteDDR As Short
    Public Property CD_UNIDADE_GESTORA_ORIGINAL As Short
    Public Property vlSaldoEstorno As Decimal
    Public Property dtUltimaAlteracao As Date
    Public Property ID_COMPLEMENTO_FONTE As Integer
    Public Property REGULARIZACAO_REPASSE As String = ""
    Public Property EXERCICIO_REGULARIZACAO As Short
    ''' <summary>
    ''' Has no initializer, so unlike the other strings it starts as Nothing; ValidarCOVID turns a
    ''' null or empty value into "N".
    ''' </summary>
    Public Property COVID19 As String

#End Region

    Private Sub ValidarnrSequencia()
        ' Zero counts as missing, so any other value, negative included, passes.
        RuleFor(Function(x) x.NrSequencia).NotEqual(0).WithMessage("O campo nrSequencia é obrigatório (Movimento)!")
    End Sub

    Private Sub ValidarnrSequenciaSistema()
        ' The rule only applies when both sequence values are equal, and then demands zero. For
        ' example, 5 and 5 fails, 7 and 0 is not checked, and 0 and 0 passes here but still fails
        ' ValidarnrSequencia.
        RuleFor(Function(x) x.NrSequenciaSistema).Equal(0).When(Function(x) x.NrSequenciaSistema = x.NrSequencia).WithMessage("O campo nrSequenciaSistema não pode ser igual ao nrSequencia")
    End Sub

#Region "Validações Formato Super Arquivo"

    Private Sub ValidacaoIdBcteFinanceiro()
        ' An empty string has length 0 and fails; any value of one character or more passes.
        RuleFor(Function(x) x.IdBcteFinanceiro).MinimumLength(1).WithMessage("O campo idBCteFinanceiro é obrigatório (Movimento).")
    End Sub

    Private Sub ValidacaoIdMovConciliado()
        ' A missing flag is replaced with "N" and no rule is registered, so the default itself is
        ' never length-checked.
        If String.IsNullOrEmpty(IdMovConciliado) Then
            IdMovConciliado = "N"
            Exit Sub
        End If
        ' The message embeds the length read now, while the rule is being built, so it reports the
        ' value as it stood when Validar ran.
        RuleFor(Function(x) x.IdMovConciliado).MaximumLength(1) _
              .WithMessage("O campo IdMovConciliado tem tamanho de 1 caracter e foi repassado com o tamanho de " & IdMovConciliado.Length & ".")
    End Sub

#End Region

    Private Sub ValidarFornecedor()
        ' The supplier code is required only when dtAnoEmissao is positive. With dtAnoEmissao 0, a
        ' CdFornecedor of 0 passes.
        RuleFor(Function(x) x.CdFornecedor).GreaterThan(0).When(Function(x) x.dtAnoEmissao > 0).WithMessage("O campo Credor é obrigatório (Movimento)!")
    End Sub

    Private Sub ValidarCdHistoricoSistema()
        RuleFor(Function(x) x.CdHistoricoSistema).NotEqual(0).WithMessage("O campo cdHistoricoSistema é obrigatório (Movimento)!")
    End Sub

    Private Sub ValidarCdHistoricoPadrao()
        RuleFor(Function(x) x.CdHistoricoPadrao).NotEqual(0).WithMessage("O campo cdHistoricoPadrao é obrigatório (funAtualizaRegistro_Movimento)!")
    End Sub

    Private Sub ValidarDtMovimento()
        ' Date.MinValue is what an unassigned Date holds, so this catches a movement date that was
        ' never set.
        RuleFor(Function(x) x.DtMovimento).NotEqual(Date.MinValue).WithMessage("O campo dtMovimento é obrigatório (Movimento)!")
    End Sub

    Private Sub ValidarNrEmpenho()
        ' An empty number becomes "000000" without a length rule. ValidarIdEmpenho treats that
        ' value as having no number.
        If String.IsNullOrEmpty(NrEmpenho) Then
            NrEmpenho = "000000"
            Exit Sub
        End If
        ' Only a lower bound is enforced: "12345" fails, while "1234567" passes.
        RuleFor(Function(x) x.NrEmpenho).MinimumLength(6) _
              .WithMessage("O campo nrEmpenho tem tamanho de 6 caracteres e foi repassado com o tamanho de " & NrEmpenho.Length & ".")
    End Sub

    Private Sub ValidarIdEmpenho()
        ' Runs after ValidarNrEmpenho, so an empty NrEmpenho has already become "000000" and
        ' cannot trigger this. For example, IdEmpenho 0, dtAnoEmissao 3 and NrEmpenho "000123"
        ' sets IdEmpenho to 1. No rule is added here, only the field is changed.
        If IdEmpenho = 0 And dtAnoEmissao > 0 And NrEmpenho <> "000000" Then
            IdEmpenho = 1
        End If
    End Sub

    Private Sub ValidarNrFundamentoLegal()
        ' Reading NrFundamentoLegal.Length here, while the message is built, requires the property
        ' to be non-null when Validar runs. The same holds for CdAgencia and CdContaCorrente
        ' below.
        RuleFor(Function(x) x.NrFundamentoLegal).MaximumLength(16) _
              .WithMessage("O campo nrFundamentoLegal tem tamanho máximo de 16 caracteres e foi repassado com o tamanho de " & NrFundamentoLegal.Length & ".")
    End Sub

    Private Sub ValidarCdAgencia()
        RuleFor(Function(x) x.CdAgencia).MaximumLength(7) _
              .WithMessage("O campo cdAgencia tem tamanho máximo de 7 caracteres e foi repassado com o tamanho de " & CdAgencia.Length & ".")
    End Sub

    Private Sub ValidarCdContaCorrente()
        RuleFor(Function(x) x.CdContaCorrente).MaximumLength(15) _
              .WithMessage("O campo cdContaCorrente tem tamanho máximo de 15 caracteres e foi repassado com o tamanho de " & CdContaCorrente.Length & ".")
    End Sub

    Private Sub ValidarVlMovimento()
        ' Movement types 470, 471 and 500 skip the check, so they may carry negative values. For
        ' any other type, -10 fails while 0 and positive values pass.
        RuleFor(Function(x) x.VlMovimento).GreaterThanOrEqualTo(0).When(Function(x) Not (x.CdTipoMovimento = 470 Or x.CdTipoMovimento = 471 Or x.CdTipoMovimento = 500)).WithMessage("O valor da movimentação não pode ser zero.")
    End Sub

    Private Sub ValidarRegularizacaoRepasse()
        ' Same defaulting as IdMovConciliado: null or empty becomes "N", and only a supplied value
        ' is limited to one character.
        If String.IsNullOrEmpty(REGULARIZACAO_REPASSE) Then
            REGULARIZACAO_REPASSE = "N"
            Exit Sub
        End If
        RuleFor(Function(x) x.REGULARIZACAO_REPASSE).MaximumLength(1) _
              .WithMessage("O campo REGULARIZACAO_REPASSE tem tamanho de 1 caracter e foi repassado com o tamanho de " & REGULARIZACAO_REPASSE.Length & ".")
    End Sub

    Private Sub ValidarExercicioRegularizacao()
        ' The upper bound is computed from DtMovimento at the moment Validar runs, not when
        ' Validate executes. A value of 0 always passes. If DtMovimento is still Date.MinValue,
        ' the year is 1, so only 0 and 1 are accepted.
        RuleFor(Function(x) x.EXERCICIO_REGULARIZACAO).InclusiveBetween(CShort(0), CShort(Year(DtMovimento))).WithMessage("O campo EXERCICIO_REGULARIZACAO foi repassado menor que zero ou maior que o ano do movimento.")
    End Sub

    Private Sub ValidarCOVID()
        If String.IsNullOrEmpty(COVID19) Then
            COVID19 = "N"
            Exit Sub
        End If
        ' Length(1) requires exactly one character. Since null and empty were already replaced
        ' with "N", this only rejects values longer than one.
        RuleFor(Function(x) x.COVID19).Length(1) _
              .WithMessage("O campo COVID19 tem tamanho de 1 caracter e foi repassado com o tamanho de " & COVID19.Length & ".")
    End Sub

    ''' <summary>
    ''' Order matters: the defaulting steps must run before Validate so their written values are
    ''' what gets checked, and ValidarNrEmpenho must precede ValidarIdEmpenho. Rule messages capture
    ''' lengths and the movement year at this point.
    ''' </summary>
    Private Sub Validar()

        ValidacaoIdBcteFinanceiro()

        ValidacaoIdMovConciliado()

        ValidarnrSequencia()

        ValidarnrSequenciaSistema()

        ValidarCdHistoricoSistema()

        ValidarCdHistoricoPadrao()

        ValidarDtMovimento()

        ValidarNrEmpenho()

        ValidarIdEmpenho()

        ValidarNrFundamentoLegal()

        ValidarCdAgencia()

        ValidarCdContaCorrente()

        ValidarVlMovimento()

        ValidarRegularizacaoRepasse()

        ValidarExercicioRegularizacao()

        ValidarCOVID()

        ValidarFornecedor()

        ' Runs every rule registered above against this same instance and keeps the result for
        ' EhValido.
        ValidationResult = Validate(Me)

    End Sub

    Public Overrides Function EhValido() As Boolean
        ' Validar runs on every call, so the defaults are reapplied and the result reflects the
        ' current field values rather than an earlier check.
        Validar()
        Return ValidationResult.IsValid

    End Function

#Region "Compl_Historico"

    ''' <summary>
    ''' These properties are not touched by Validar, so any value they hold passes validation
    ''' unchecked.
    ''' </summary>
    Public Property dsComplHistorico As String = ""
    Public Property nmFatoContabil As String = ""
    Public Property CdHistoricoSistemaNome As String = ""
    Public Property VlTotalMovimento As Decimal
    Public Property dsDescricaoLog As String = ""
    Public Property SqlScriptParaTela As String = ""
    ''' <summary>
    ''' A separate field from vlSaldoEstorno: no constructor sets it, so it stays 0 unless assigned
    ''' directly.
    ''' </summary>
    Public Property VlSaldoaEstornar As Decimal = 0.00

#End Region

End Class
