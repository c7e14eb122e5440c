' Saves one MovimentoRestos record by building a full INSERT statement as literal SQL text and
' running it through SULibrary.modSUSQL.supExecutaSQL on the database object the caller passes in.
' Each property of the record becomes one value, either concatenated as is or first passed through
' the matching FormatacaoStrings helper for dates, date-times, strings or decimals. A few columns
' are not taken from the record: fixed zeros, the current date from FuncoesCalendario, and the
' license and release numbers from ParametrosSistema. The class keeps no state between calls, so
' each call stands alone and the caller owns the connection.
Option Strict Off
Option Explicit On

Imports System.Text

Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Has no fields, so an instance carries nothing between calls and can be created per save or
''' reused freely.
''' </summary>
Public Class MovimentoRestosDao
    Implements IMovimentoRestosDAO, IDisposable

    ''' <summary>
    ''' There is nothing to release because the class holds no connection or other resource; the
    ''' database object stays with the caller.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' No finalizer is declared in this class, so this call only keeps the runtime from
        ' scheduling one for the instance.
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(ByVal parMovimento As MovimentoRestos, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoRestosDAO.Adicionar

        'Create the SQL statement first.

        Dim strSQL As New StringBuilder

        '01/07/2011 - Isolado cditem no insert.
        strSQL.Append("INSERT INTO MovimentoRestos (" +
                      "  cdHistoricoSistema" +
                      ", nrSequenciaSistema" +
                      ", dtMovimento" +
                      ", nrSequencia" +
                      ", cdUnidadeGestora" +
                      ", cdContaContabil" +
                      ", cdDespesa" +
                      ", cdReceita" +
                      ", cdUnidadeFinanceira" +
                      ", cdDespesaSecundaria" +
                      ", cdObjetoDespesa" +
                      ", dtAnoEmissao" +
                      ", nrEmpenho" +
                      ", idEmpenho" +
                      ", nrSequenciaSubempenho" +
                      ", cdFornecedor" +
                      ", cdContrapartida" +
                      ", cdTipoMovimento" +
                      ", vlMovimento" +
                      ", cdHistoricoPadrao" +
                      ", nrComplHistorico" +
                      ", idBcteFinanceiro" +
                      ", dtMesEmissaoEmpenho" +
                      ", idDocumentoPagto" +
                      ", nrDocumentoPagto" +
                      ", idMovConciliado" +
                      ", dtDiaConciliacao" +
                      ", dtMesConciliacao" +
                      ", nrArtigoCaixa" +
                      ", vlReservado" +
                      ", idFundamentoLegal" +
                      ", nrFundamentoLegal" +
                      ", cdEmenta" +
                      ", inCorrecao" +
                      ", cdBanco" +
                      ", cdAgencia" +
                      ", cdContaCorrente" +
                      ", nrNotaReservaSaldo" +
                      ", cdGrupoEvento" +
                      ", idClasseEvento" +
                      ", cdEvento" +
                      ", dtDocumento" +
                      ", cdUsuario" +
                      ", cdRetencao" +
                      ", cdProtocoloIdentificacao" +
                      ", idSistema" +
                      ", idFatoContabil" +
                      ", nrControleFatoContabil" +
                      ", dtAtual" +
                      ", idStatusLiquidacao" +
                      ", cdMontagemPagar" +
                      ", nrLicencaCliente" +
                      ", nrVersaoSistema" +
                      ", cdChaveValidacao" +
                      ", inProcessado" +
                      ", inNaoProcessadoLiquidado" +
                      ", cdCentroCusto" +
                      ")")

        '12/04/2012 - Retirada a coluna "cdRestosAPagarProcessado"

        strSQL.Append(" VALUES (" _
                      & CStr(parMovimento.cdHistoricoSistema) &
                      "," & parMovimento.nrSequenciaSistema &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComData(parMovimento.dtMovimento) &
                      "," & parMovimento.nrSequencia &
                      "," & CStr(parMovimento.cdUnidadeGestora) &
                      "," & parMovimento.cdContaContabil &
                      "," & parMovimento.cdDespesa &
                      "," & parMovimento.cdReceita &
                      "," & CStr(0) &
                      "," & parMovimento.cdDespesaSecundaria &
                      "," & parMovimento.cdObjetoDespesa &
                      "," & CStr(parMovimento.dtAnoEmissao) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.nrEmpenho) &
                      "," & CStr(parMovimento.idEmpenho) &
                      "," & CStr(parMovimento.nrSequenciaSubempenho) &
                      "," & parMovimento.cdFornecedor &
                      "," & parMovimento.cdContrapartida &
                      "," & CStr(parMovimento.cdTipoMovimento) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parMovimento.vlMovimento) &
                      "," & CStr(parMovimento.cdHistoricoPadrao) &
                      "," & parMovimento.nrComplHistorico &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.idBcteFinanceiro) &
                      "," & CStr(parMovimento.dtMesEmissaoEmpenho) &
                      "," & CStr(parMovimento.idDocumentoPagto) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parMovimento.nrDocumentoPagto) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.idMovConciliado) &
                      "," & CStr(parMovimento.dtDiaConciliacao) &
                      "," & CStr(parMovimento.dtMesConciliacao) &
                      "," & CStr(parMovimento.nrArtigoCaixa) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parMovimento.vlReservado) &
                      "," & CStr(parMovimento.idFundamentoLegal) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.nrFundamentoLegal) &
                      "," & CStr(parMovimento.cdEmenta) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parMovimento.inCorrecao) &
                      "," & CStr(parMovimento.cdBanco) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.cdAgencia) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.cdContaCorrente) &
                      "," & parMovimento.nrNotaReservaSaldo &
                      "," & CStr(0) &
                      "," & CStr(0) &
                      "," & CStr(0) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComData(parMovimento.dtDocumento) &
                      "," & parMovimento.cdUsuario &
                      "," & parMovimento.cdRetencao &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.cdProtocoloIdentificacao) &
                      "," & parMovimento.idSistema &
                      "," & CStr(parMovimento.idFatoContabil) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.nrControleFatoContabil) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComDataHora(GARMETIX.Financeira.Utils.FuncoesCalendario.fugObterDataCorrente) &
                      "," & parMovimento.idStatusLiquidacao &
                      "," & parMovimento.cdMontagemPagar &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString(GARMETIX.Financeira.Utils.ParametrosSistema.NumeroLicencaUso) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString(GARMETIX.Financeira.Utils.ParametrosSistema.NumeroRelease) &
                      "," & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.cdChaveValidacao) &
                      "," & CStr(parMovimento.inProcessado) &
                      "," & parMovimento.inNaoProcessadoLiquidado &
                      "," & parMovimento.cdCentroCusto &
                      ")"
                      )

        'Execute the SQL statement.

        If Not SULibrary.modSUSQL.supExecutaSQL(strSQL.ToString, 512, parDataBaseMovto) Then

            ' False only means that supExecutaSQL reported failure; the method does not retry, and
            ' it does not say which value or column caused it.
            Adicionar = False

        Else

            ' True means supExecutaSQL reported success for this single statement. Any transaction
            ' or later commit depends on how the caller's database object is set up, not on this
            ' method.
            Adicionar = True

        End If

    End Function

End Class
