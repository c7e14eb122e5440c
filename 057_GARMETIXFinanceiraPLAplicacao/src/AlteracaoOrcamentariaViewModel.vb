' Holds the input for one budget-change or financial-programming movement (unit, date, expense or
' revenue, source, amount, users, legal basis), filled in one go by the constructor. The free-text
' AcaoTela label is turned into an enumEngrenagem event by EventoEngrenagemTelaAlteracao.
' EhOperacaoReducaoCredito and EhEstorno are read-only flags computed on each access from AcaoTela
' and nrSequenciaSistema. Nothing is cached, so changing either property later changes what these
' flags return.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public  Class AlteracaoOrcamentariaViewModel
    Public Property cdUnidadeGestora As Int16
    Public Property dtMovimento As Date
    Public Property dsComplHistorico As String = ""
    Public Property cdDespesa As Integer
    Public Property cdFonteRecurso As Integer
    Public Property cdCodigoAplicacao As Integer
    Public Property vlMovimento As Decimal
    Public Property cdUsuario As Int16
    Public Property cdUsuarioAutentica As Int16
    Public Property DescricaoLog As String = ""
    Public Property nrSequencia As Integer
    Public Property nrControleFatoContabil As String = ""
    Public Property nrComplHistorico As Integer
    Public Property nrSequenciaSistema As Integer
    Public Property AcaoTela As String
    Public Property cdHistoricoPadrao As Integer
    Public Property cdControleExclusao As Integer
    Public Property nrFundamentoLegal As String
    Public Property idTipoFundamentoLegal As TipoFundamentoLegalEnum
    Public Property cdEmenta As Int16
    Public Property IDFundamentoLegal As Integer
    Public Property vlSaldoEstorno As Decimal
    Public Property cdReceita As Integer
    Public Property idReduzir As Boolean
    Public Property idReceitaRedutora As Boolean
    Public Property cdHistoricoSistema As Integer
    Public Property cdTipoMovimento As Integer
    Public Property ID_COMPLEMENTO_FONTE As Integer

    ''' <summary>
    ''' Maps the exact screen label in AcaoTela to its event, accents included; for example "Estorno
    ''' de Redução de Crédito" yields EstornoReducaoCredito.
    ''' </summary>
    ReadOnly Property EventoEngrenagemTelaAlteracao As enumEngrenagem
        Get
            Select Case (AcaoTela)


                Case "Crédito Suplementar" : Return enumEngrenagem.CreditoSuplementar
                Case "Crédito Especial" : Return enumEngrenagem.CreditoEspecial
                Case "Crédito Extraordinário" : Return enumEngrenagem.CreditoExtraordinario
                Case "Redução de Crédito" : Return enumEngrenagem.ReducaoCredito
                Case "Bloqueio de Crédito" : Return enumEngrenagem.BloqueioCredito
                Case "Desbloqueio de Crédito" : Return enumEngrenagem.DesbloqueioCredito

                Case "Estorno de Crédito Suplementar"
                    Return enumEngrenagem.EstornoCreditoSuplementar
                Case "Estorno de Crédito Especial"
                    Return enumEngrenagem.EstornoCreditoEspecial
                Case "Estorno de Crédito Extraordinário"
                    Return enumEngrenagem.EstornoCreditoExtraordinario
                Case "Estorno de Redução de Crédito"
                    Return enumEngrenagem.EstornoReducaoCredito
                Case ("Programação Financeira")
                    Return enumEngrenagem.ProgFinanceiraAprovada
                Case ("Estorno da Programação Financeira")
                    Return enumEngrenagem.EstornoProgFinanceiraAprovada
                ' Any label not listed, including an empty or unset AcaoTela, yields the enum's
                ' zero value rather than raising an error, so callers must treat 0 as "no
                ' recognised action".
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' True for both the reduction and its reversal, so code keyed on this flag treats a reversal
    ''' of a reduction the same way as the reduction itself. It re-evaluates the label mapping twice
    ''' per call.
    ''' </summary>
    ReadOnly Property EhOperacaoReducaoCredito As Boolean
        Get
            Return (
                EventoEngrenagemTelaAlteracao = enumEngrenagem.ReducaoCredito OrElse
                EventoEngrenagemTelaAlteracao = enumEngrenagem.EstornoReducaoCredito
            )
        End Get
    End Property

    ''' <summary>
    ''' A movement counts as a reversal only when it already carries a positive system sequence
    ''' number; zero or negative values mean a new movement, whatever the AcaoTela label says.
    ''' </summary>
    ReadOnly Property EhEstorno As Boolean
        Get
            Return nrSequenciaSistema > 0
        End Get
    End Property

    ''' <summary>
    ''' Copies every argument into the property of the same name. nrSequencia,
    ''' nrControleFatoContabil and nrComplHistorico are not parameters, so they keep 0, "" and 0
    ''' until set elsewhere. The string defaults on dsComplHistorico and DescricaoLog are replaced
    ''' by whatever is passed, even Nothing.
    ''' </summary>
    Public Sub New(cdUnidadeGestora As Int16, dtMovimento As Date, dsComplHistorico As String,
                   cdDespesa As Integer, cdReceita As Integer, cdFonteRecurso As Integer, cdCodigoAplicacao As Integer,
                   vlMovimento As Decimal, cdUsuario As Int16, cdUsuarioAutentica As Int16, DescricaoLog As String,
                   nrSequenciaSistema As Integer, AcaoTela As String, cdTipoMovimento As Integer,
                   cdHistoricoSistema As Integer, cdHistoricoPadrao As Integer, cdControleExclusao As Integer,
                   nrFundamentoLegal As String, idTipoFundamentoLegal As TipoFundamentoLegalEnum,
                   cdEmenta As Int16, IDFundamentoLegal As Integer, idReceitaRedutora As Boolean, idReduzir As Boolean,
                   vlSaldoEstorno As Decimal, ID_COMPLEMENTO_FONTE As Integer)



        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.dtMovimento = dtMovimento
        Me.dsComplHistorico = dsComplHistorico
        Me.cdDespesa = cdDespesa
        Me.cdReceita = cdReceita
        Me.cdFonteRecurso = cdFonteRecurso
        Me.cdCodigoAplicacao = cdCodigoAplicacao
        Me.vlMovimento = vlMovimento
        Me.cdUsuario = cdUsuario
        Me.cdUsuarioAutentica = cdUsuarioAutentica
        Me.DescricaoLog = DescricaoLog
        ' This value alone decides EhEstorno, so it must be 0 for a fresh movement and the
        ' original sequence for a reversal.
        Me.nrSequenciaSistema = nrSequenciaSistema
        Me.AcaoTela = AcaoTela
        Me.cdTipoMovimento = cdTipoMovimento
        Me.cdHistoricoSistema = cdHistoricoSistema
        Me.cdHistoricoPadrao = cdHistoricoPadrao
        Me.cdControleExclusao = cdControleExclusao
        Me.nrFundamentoLegal = nrFundamentoLegal
        Me.idTipoFundamentoLegal = idTipoFundamentoLegal
        Me.cdEmenta = cdEmenta
        Me.IDFundamentoLegal = IDFundamentoLegal
        Me.idReceitaRedutora = idReceitaRedutora
        Me.idReduzir = idReduzir
        Me.vlSaldoEstorno = vlSaldoEstorno
        Me.ID_COMPLEMENTO_FONTE = ID_COMPLEMENTO_FONTE
    End Sub



End Class
