' Holds a single financial movement for the views, as a flat bag of auto-properties with no logic
' of its own beyond construction. Every constructor first blanks the same set of string properties
' and zeroes VlSaldoaEstornar. This keeps views from meeting Nothing in those fields. The two
' parameterised constructors then copy their arguments over those defaults. Both derive
' cdUsuarioLog from CdUsuario at the end. Members that no constructor assigns, such as DtAtual,
' VlTotalMovimento, ValidationResult and dtUltimaAlteracao, stay at their type defaults until the
' caller sets them.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Validacao
Imports FluentValidation.Results
Imports FluentValidation

''' <summary>
''' Any property a constructor skips keeps its .NET default: 0 for numbers, False for Boolean and
''' Nothing for ValidationResult.
''' </summary>
Public Class MovimentoViewModel


    ''' <summary>
    ''' Parameterless path, for code that fills the properties afterwards; only the blanked strings
    ''' and VlSaldoaEstornar get values here, and cdUsuarioLog stays 0 because the user-code
    ''' truncation is not run.
    ''' </summary>
    Sub New()
        'para que nao deem erros de null nas views
        Me.NrFundamentoLegal = ""
        Me.CdAgencia = ""
        Me.NrControleFatoContabil = ""
        Me.IdBcteFinanceiro = ""
        Me.CdContaCorrente = ""
        Me.NrEmpenho = ""
        Me.IdMovConciliado = ""
        Me.CdInscricao = ""
        Me.CdRegraMotor = ""
        Me.CdProtocoloIdentificacao = ""
        Me.IdSuperavitFinanceiro = ""

        ' No constructor takes these three as arguments, though the third one overwrites
        ' cdChaveValidacao; otherwise they stay blank until set directly.
        Me.nrLicencaCliente = ""
        Me.nrVersaoSistema = ""
        Me.cdChaveValidacao = ""


        Me.dsComplHistorico = ""
        Me.nmFatoContabil = ""
        Me.CdHistoricoSistemaNome = ""

        Me.DsDescricaoLog = ""
        Me.SqlScriptParaTela = ""
        ' This is a different property from vlSaldoEstorno, which only the second constructor
        ' fills.
        Me.VlSaldoaEstornar = 0
        Me.REGULARIZACAO_REPASSE = ""
        Me.COVID19 = ""
    End Sub

    ''' <summary>
    ''' Typed constructor. Several arguments are enums or Int16 while the matching properties are
    ''' Integer or an enum, so each assignment below goes through an implicit conversion.
    ''' </summary>
    Public Sub New(parcdUnidadeGestora As Int16, _
                ByVal pardtMovimento As DateTime, _
                ByVal parcdDespesa As Integer, _
                ByVal parcdReceita As Integer, _
                ByVal parcdContaContabil As Integer, _
                ByVal parcdTipoMovimento As enumHistoricoPadrao, _
                ByVal parcdHistoricoSistema As enumHistoricoPadrao, _
                ByVal parcdHistoricoPadrao As Integer, _
                ByVal parnrSequencia As Integer, _
                ByVal parnrSequenciaSistema As Integer, _
                ByVal parnrComplHistorico As Integer, _
                ByVal parcdFonteRecurso As Integer, _
                ByVal parcdAplicacao As Integer, _
                ByVal parcdControleExclusao As Integer, _
                ByVal paridFatoContabil As enumEngrenagem, _
                parcdUsuario As Int16, _
                parnrFundamentoLegal As String, _
                parTipoFundamentoLegal As Int16, _
                parcdEmenta As Int16, _
                parID_Fundamento_Legal As Integer, _
                paridEstorno As Int16, _
                parvlMovimento As Decimal, _
                parDescricaoLog As String, _
                parvlSaldoEstorno As Decimal)

        'para que nao deem erros de null nas views
        Me.NrFundamentoLegal = ""
        Me.CdAgencia = ""
        Me.NrControleFatoContabil = ""
        Me.IdBcteFinanceiro = ""
        Me.CdContaCorrente = ""
        Me.NrEmpenho = ""
        Me.IdMovConciliado = ""
        Me.CdInscricao = ""
        Me.CdRegraMotor = ""
        Me.CdProtocoloIdentificacao = ""
        Me.IdSuperavitFinanceiro = ""

        Me.nrLicencaCliente = ""
        Me.nrVersaoSistema = ""
        Me.cdChaveValidacao = ""


        Me.dsComplHistorico = ""
        Me.nmFatoContabil = ""
        Me.CdHistoricoSistemaNome = ""

        Me.DsDescricaoLog = ""
        Me.SqlScriptParaTela = ""
        Me.VlSaldoaEstornar = 0
        Me.REGULARIZACAO_REPASSE = ""
        Me.COVID19 = ""

        ' The Int16 argument widens into the Integer property without loss.
        Me.CdUnidadeGestora = parcdUnidadeGestora
        Me.DtMovimento = pardtMovimento
        Me.CdDespesa = parcdDespesa
        Me.CdReceita = parcdReceita
        Me.CdContaContabil = parcdContaContabil
        ' Both arguments are enumHistoricoPadrao, so the properties receive the members'
        ' underlying integer values, not names.
        Me.CdTipoMovimento = parcdTipoMovimento
        Me.CdHistoricoSistema = parcdHistoricoSistema
        Me.CdHistoricoPadrao = parcdHistoricoPadrao
        Me.NrSequencia = parnrSequencia
        Me.NrSequenciaSistema = parnrSequenciaSistema
        Me.NrComplHistorico = parnrComplHistorico
        Me.CdFonteRecurso = parcdFonteRecurso
        Me.CdAplicacao = parcdAplicacao
        Me.CdControleExclusao = parcdControleExclusao
        Me.CdUsuario = parcdUsuario
        ' The enumEngrenagem value is stored as its underlying Integer.
        Me.IdFatoContabil = paridFatoContabil
        Me.idEstorno = paridEstorno

        ' These assignments replace the blank defaults set above, so passing Nothing for
        ' parnrFundamentoLegal or parDescricaoLog puts Nothing back into the property.
        Me.NrFundamentoLegal = parnrFundamentoLegal
        ' An Int16 converted to TipoFundamentoLegalEnum is stored even if no enum member has that
        ' value, because enum conversion does not check the value is defined.
        Me.TipoFundamentoLegal = parTipoFundamentoLegal
        Me.CdEmenta = parcdEmenta
        Me.Id_Fundamento_Legal = parID_Fundamento_Legal
        Me.idEstorno = paridEstorno
        Me.VlMovimento = parvlMovimento
        Me.DsDescricaoLog = parDescricaoLog
        ' Only this constructor sets vlSaldoEstorno; VlSaldoaEstornar keeps the 0 from above.
        Me.vlSaldoEstorno = parvlSaldoEstorno

        ' Right turns the number into text, keeps its last three characters and the result
        ' converts back to Int16. For example, 12345 becomes "345", giving 345, and 1007 becomes
        ' "007", giving 7. Codes of 999 or less skip this, so cdUsuarioLog stays 0 rather than
        ' copying CdUsuario.
        If Me.CdUsuario > 999 Then
            Me.cdUsuarioLog = Right(Me.CdUsuario, 3)
        End If

    End Sub


    ''' <summary>
    ''' Wide constructor taking one argument per column-like property. Because VB names are
    ''' case-insensitive, each parameter hides the property of the same name, so the Me. prefix
    ''' below is what routes the value into the property.
    ''' </summary>
    Public Sub New(NrFundamentoLegal As String, CdEmenta As Integer, CdAgencia As String, TipoFundamentoLegal As TipoFundamentoLegalEnum, CdControleExclusao As Integer, CdHistoricoSistema As Integer, CdReceita As Integer, DtMovimento As Date, NrSequencia As Integer, NrSequenciaSistema As Integer, VlMovimento As Decimal, CdUnidadeGestora As Integer, CdDespesa As Integer, NrComplHistorico As Integer, CdHistoricoPadrao As Integer, CdTipoMovimento As Integer, CdContraPartida As Integer, CdDespesaSecundaria As Integer, IdFatoContabil As Integer, NrControleFatoContabil As String, IdBcteFinanceiro As String, NrArtigoCaixa As Integer, CdContaCorrente As String, CdFonteRecurso As Integer, CdAplicacao As Integer, CdUsuario As Integer, dtAnoEmissao As Int16, NrEmpenho As String, IdEmpenho As Integer, IdMovConciliado As String, InMovimentoRestos As Int16, CdContaContabil As Integer, CdObjetoDespesa As Integer, NrSequenciaSubEmpenho As Int16, CdFornecedor As Integer, DtMesEmissaoEmpenho As Int16, idDocumentoPagto As Int16, nrDocumentoPagto As Decimal, dtDiaConciliacao As Int16, dtMesConciliacao As Int16, vlReservado As Decimal, Id_Fundamento_Legal As Int32, inCorrecao As Decimal, CdBanco As Int16, NrNotaReservaSaldo As Int32, DtDocumento As DateTime, qtDiasAplicacao As Int32, CdInscricao As String, TpIdentificacao As Int16, CdRetencao As Int32, CdRegraMotor As String, CdProtocoloIdentificacao As String, IdSistema As Int16, DtVigenciaConjunto As DateTime, IdConjuntoLancamento As Int32, DtVigenciaLancamento As DateTime, IdLancamento As Int32, IdTipoContaLCP As Int16, CdContaLCP As Int32, IdSuperavitFinanceiro As String, IdDespesaConsumoImediato As Int16, IdVPDPagaAntecipadamente As Int16, nrSequenciaMovimentoVPD As Int32, idReceitaReconhecidaPreviamente As Int16, idStatusLiquidacao As Int16, idTipoIntegracaoAR As Int16, cdMontagemPagar As Int32, idEstorno As Int16, cdChaveValidacao As String, idArrecadacaoRenuncia As Int16, inProcessado As Int16, inNaoProcessadoLiquidado As Int16, dtMesRefAjusteDDR As Int16, CD_UNIDADE_GESTORA_ORIGINAL As Int16, ID_COMPLEMENTO_FONTE As Int32, REGULARIZACAO_REPASSE As String, EXERCICIO_REGULARIZACAO As Int16)
        'para que nao deem erros de null nas views
        Me.NrFundamentoLegal = ""
        Me.CdAgencia = ""
        Me.NrControleFatoContabil = ""
        Me.IdBcteFinanceiro = ""
        Me.CdContaCorrente = ""
        Me.NrEmpenho = ""
        Me.IdMovConciliado = ""
        Me.CdInscricao = ""
        Me.CdRegraMotor = ""
        Me.CdProtocoloIdentificacao = ""
        Me.IdSuperavitFinanceiro = ""

        Me.nrLicencaCliente = ""
        Me.nrVersaoSistema = ""
        Me.cdChaveValidacao = ""


        Me.dsComplHistorico = ""
        Me.nmFatoContabil = ""
        Me.CdHistoricoSistemaNome = ""

        Me.DsDescricaoLog = ""
        Me.SqlScriptParaTela = ""
        Me.VlSaldoaEstornar = 0
        Me.REGULARIZACAO_REPASSE = ""
        Me.COVID19 = ""

        ' From here each argument overwrites the blank defaults, so string arguments passed as
        ' Nothing end up as Nothing in the view.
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


        ' CD_UNIDADE_GESTORA_ORIGINAL is Int16 while CdUnidadeGestora is Integer, so this value
        ' must fit in the Int16 range.
        Me.CD_UNIDADE_GESTORA_ORIGINAL = CD_UNIDADE_GESTORA_ORIGINAL
        Me.ID_COMPLEMENTO_FONTE = ID_COMPLEMENTO_FONTE
        Me.REGULARIZACAO_REPASSE = REGULARIZACAO_REPASSE
        Me.EXERCICIO_REGULARIZACAO = EXERCICIO_REGULARIZACAO

        ' Same truncation as in the typed constructor: 1500 gives "500", so cdUsuarioLog becomes
        ' 500, while 850 leaves it at 0.
        If Me.CdUsuario > 999 Then
            Me.cdUsuarioLog = Right(Me.CdUsuario, 3)
        End If

    End Sub

#Region "Fundamento Legal"

    ''' <summary>
    ''' Blanked by every constructor, then overwritten by the second and third ones.
    ''' </summary>
    Public Property NrFundamentoLegal As String


    Public Property CdEmenta As Integer


    Public Property CdAgencia As String


    ''' <summary>
    ''' In the third constructor this comes in already typed as the enum; the typed constructor
    ''' converts it from Int16.
    ''' </summary>
    Public Property TipoFundamentoLegal As TipoFundamentoLegalEnum

#End Region


    Public Property CdControleExclusao As Integer


    Public Property CdHistoricoSistema As Integer


    Public Property CdReceita As Integer


    Public Property DtMovimento As Date

    Public Property NrSequencia As Int32


    Public Property NrSequenciaSistema As Int32

    Public Property VlMovimento As Decimal


    Public Property CdUnidadeGestora As Integer


    Public Property CdDespesa As Integer


    Public Property NrComplHistorico As Integer


    Public Property CdHistoricoPadrao As Integer


    Public Property CdTipoMovimento As Integer


    Public Property CdContraPartida As Integer


    Public Property CdDespesaSecundaria As Integer


    Public Property IdFatoContabil As Integer


    Public Property NrControleFatoContabil As String


    ''' <summary>
    ''' No constructor assigns DtAtual, so it holds the Date default until the caller sets it.
    ''' </summary>
    Public Property DtAtual As Date


    Public Property IdBcteFinanceiro As String


    Public Property NrArtigoCaixa As Int32


    Public Property CdContaCorrente As String


    Public Property CdFonteRecurso As Int32


    Public Property CdAplicacao As Int32


    ''' <summary>
    ''' Int32 source for cdUsuarioLog; only values above 999 are reduced to their last three digits.
    ''' </summary>
    Public Property CdUsuario As Int32


    Public Property dtAnoEmissao As Int16


    Public Property NrEmpenho As String


    Public Property IdEmpenho As Int32


    Public Property IdMovConciliado As String


    Public Property InMovimentoRestos As Int16


    Public Property CdContaContabil As Int32


    Public Property CdObjetoDespesa As Int32


    Public Property NrSequenciaSubEmpenho As Int16


    Public Property CdFornecedor As Int32


    Public Property DtMesEmissaoEmpenho As Int16


    Public Property idDocumentoPagto As Int16


    Public Property nrDocumentoPagto As Decimal


    Public Property dtDiaConciliacao As Int16


    Public Property dtMesConciliacao As Int16


    Public Property vlReservado As Decimal


    Public Property Id_Fundamento_Legal As Int32


    Public Property inCorrecao As Decimal


    Public Property CdBanco As Int16


    Public Property NrNotaReservaSaldo As Int32


    Public Property DtDocumento As Date


    Public Property qtDiasAplicacao As Int32


    Public Property CdInscricao As String


    Public Property TpIdentificacao As Int16


    Public Property CdRetencao As Int32


    Public Property CdRegraMotor As String


    Public Property CdProtocoloIdentificacao As String


    Public Property IdSistema As Int16


    Public Property DtVigenciaConjunto As Date


    Public Property IdConjuntoLancamento As Int32


    Public Property DtVigenciaLancamento As Date


    Public Property IdLancamento As Int32


    Public Property IdTipoContaLCP As Int16


    Public Property CdContaLCP As Int32


    Public Property IdSuperavitFinanceiro As String


    Public Property IdDespesaConsumoImediato As Int16


    Public Property IdVPDPagaAntecipadamente As Int16


    Public Property nrSequenciaMovimentoVPD As Int32


    Public Property idReceitaReconhecidaPreviamente As Int16


    Public Property idStatusLiquidacao As Int16


    Public Property idTipoIntegracaoAR As Int16


    Public Property cdMontagemPagar As Int32


    ''' <summary>
    ''' The typed constructor assigns this twice with the same argument, so the value is simply
    ''' paridEstorno.
    ''' </summary>
    Public Property idEstorno As Int16


    ''' <summary>
    ''' Blanked by every constructor and never taken as an argument.
    ''' </summary>
    Public Property nrLicencaCliente As String


    Public Property nrVersaoSistema As String


    Public Property cdChaveValidacao As String


    Public Property idArrecadacaoRenuncia As Int16


    Public Property inProcessado As Int16


    Public Property inNaoProcessadoLiquidado As Int16


    Public Property dtMesRefAjusteDDR As Int16


    Public Property CD_UNIDADE_GESTORA_ORIGINAL As Int16


    ''' <summary>
    ''' Assigned only by the typed constructor; the other two leave it at 0.
    ''' </summary>
    Public Property vlSaldoEstorno As Decimal


    Public Property dsComplHistorico As String


    Public Property nmFatoContabil As String


    Public Property CdHistoricoSistemaNome As String


    ''' <summary>
    ''' No constructor sets this total, so it stays 0 until filled by the caller.
    ''' </summary>
    Public Property VlTotalMovimento As Decimal

#Region "Variaveis Para LOG"
    ''' <summary>
    ''' Blank by default; only the typed constructor replaces it with a supplied text.
    ''' </summary>
    Public Property DsDescricaoLog As String

    ''' <summary>
    ''' Int16 is enough here because the constructors only ever store at most three digits.
    ''' </summary>
    Public Property cdUsuarioLog As Int16

#End Region

    ''' <summary>
    ''' Defaults to False; no constructor touches it.
    ''' </summary>
    Public Property inExisteDoctoAjuste As Boolean

    ''' <summary>
    ''' Holds a FluentValidation result; nothing here assigns it, so it is Nothing until a caller
    ''' stores one.
    ''' </summary>
    Public Property ValidationResult As ValidationResult


    ''' <summary>
    ''' A FluentValidation setting kept alongside the data; no constructor assigns it.
    ''' </summary>
    Public Property CascadeMode As CascadeMode


    ''' <summary>
    ''' Blanked by every constructor and not taken as an argument, so views can read it without a
    ''' Nothing check.
    ''' </summary>
    Public Property SqlScriptParaTela As String

    ''' <summary>
    ''' Set to 0 by every constructor and not taken as an argument; separate from vlSaldoEstorno.
    ''' </summary>
    Public Property VlSaldoaEstornar As Decimal

    ''' <summary>
    ''' Only the third constructor fills this; elsewhere it stays 0.
    ''' </summary>
    Public Property ID_COMPLEMENTO_FONTE As Int32

    ''' <summary>
    ''' Not assigned by any constructor, so it holds the Date default until set.
    ''' </summary>
    Public Property dtUltimaAlteracao As Date

    ''' <summary>
    ''' Blank by default and overwritten only by the third constructor, which pairs it with
    ''' EXERCICIO_REGULARIZACAO.
    ''' </summary>
    Public Property REGULARIZACAO_REPASSE As String
    Public Property EXERCICIO_REGULARIZACAO As Int16

    ''' <summary>
    ''' Blanked by every constructor and never taken as an argument.
    ''' </summary>
    Public Property COVID19 As String
End Class
