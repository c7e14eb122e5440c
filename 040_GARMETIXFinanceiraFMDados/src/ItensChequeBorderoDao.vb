' Saves one cheque bordero item as a new ItensChequeBordero row, copying each property of an
' ItensChequeBordero object into its column. Adicionar builds the whole INSERT as one string and
' hands it, with the caller's DAODatabase, to supExecutaSQL. It turns that call's outcome into its
' Boolean result. The class reads and keeps nothing else, so the caller controls connection and
' transaction, and each call writes at most one row. Dispose follows the usual pattern of a public
' Dispose calling an overridable Dispose(Boolean).
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.FM.Dominio

Public Class ItensChequeBorderoDao
    Implements IItensChequeBorderoDao, IDisposable


#Region "   I D i s p o s a b l e    "

    ''' <summary>
    ''' Subclasses override this to release their own resources. disposing is True when the call
    ''' comes from the public Dispose.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Runs the overridable overload first so a subclass can clean up, then SuppressFinalize
        ' keeps the runtime from finalizing an object already disposed.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region


    ''' <summary>
    ''' parItem must not be Nothing, since every property is read while the text is built. Returns
    ''' True only when supExecutaSQL reports success. Nothing is kept between calls, so the database
    ''' passed in decides where the row is written.
    ''' </summary>
    Public Function Adicionar(ByVal parItem As ItensChequeBordero, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IItensChequeBorderoDao.Adicionar


        ' Columns and values are paired by position alone, and several property names differ from
        ' their columns: NumeroDocumento goes to nrDocumentoPagto, SubEmpenho to
        ' nrSequenciaSubempenho, CodigoCredor to cdFornecedor and NumeroConta to cdContaCorrente.
        ' An edit to one list must be mirrored at the same place in the other. Plain numeric
        ' properties are written in their default text form, while text, decimal and date
        ' properties go through ToSqlComString, ToSqlComDecimal and ToSqlComData.
        ' TipoDocumentoPagamento is stored as its GetHashCode result, which for an Integer-based
        ' enum equals its numeric value.
        If supExecutaSQL("INSERT INTO ItensChequeBordero" &
                        "(" &
                        "   inMovimentoRestos" &
                        " , nrSequenciaSistema" &
                        " , cdUnidadeGestora" &
                        " , cdContaContabil" &
                        " , idDocumentoPagto" &
                        " , nrDocumentoPagto" &
                        " , idEmpenho" &
                        " , dtAnoEmissao" &
                        " , nrEmpenho" &
                        " , nrSequenciaSubempenho" &
                        " , cdFornecedor" &
                        " , vlEmpenho" &
                        " , cdContaResto" &
                        " , nrArtigoCaixa" &
                        " , cdBanco" &
                        " , cdAgencia" &
                        " , dgAgencia" &
                        " , cdContaCorrente" &
                        " , dgContaCorrente" &
                        " , idPago" &
                        " , nrOrdemPagto" &
                        " , nrSequenciaPagamento" &
                        " , dtVencimento" &
                        " , dtDocumento" &
                        " , cdDebitoCompensado" &
                        " , cdCreditoCompensado" &
                        " , cdHistoricoCompensado" &
                        " , idStatusOBE" &
                        " , cdDepositoIdentificado" &
                        " , dtJustificativa" &
                        " , dtExigibilidade" &
                        " , dtPrazoPrestacaoContas" &
                        " , dsComplHistorico" &
                        " , cdFonteRecurso" &
                        " , idControleDispFinanc" &
                        " , qtDiasAplicacao" &
                        " , vlDispExercicio" &
                        " , vlDispExercicioAnterior" &
                        " , dtAnoContrato" &
                        " , nrContrato" &
                        " , nrTermoAditivoContrato" &
                        " , dtAnoConvenio" &
                        " , nrConvenio" &
                        " , nrTermoAditivoConvenio" &
                        " , dtSituacaoOB" &
                        " , cdDespesaFundeb" &
                        " , nrSequenciaDevolucaoFinanceira" &
                        " , ID_FINALIDADE_TRANSF_EXCEPCIONAL" &
                        " , TIPO_DOCUMENTO_PAGAMENTO" &
                        ") VALUES (" &
                        String.Format("   {0}", parItem.inMovimentoRestos) &
                        String.Format(" , {0}", parItem.NumeroSequenciaSistema) &
                        String.Format(" , {0}", parItem.CodigoUnidadeGestora) &
                        String.Format(" , {0}", parItem.CodigoContaContabil) &
                        String.Format(" , {0}", parItem.IdDocumentoPagto) &
                        String.Format(" , {0}", parItem.NumeroDocumento) &
                        String.Format(" , {0}", parItem.IdEmpenho) &
                        String.Format(" , {0}", parItem.AnoEmissao) &
                        String.Format(" , {0}", parItem.NumeroEmpenho.ToSqlComString) &
                        String.Format(" , {0}", parItem.SubEmpenho) &
                        String.Format(" , {0}", parItem.CodigoCredor) &
                        String.Format(" , {0}", parItem.Valor.ToSqlComDecimal) &
                        String.Format(" , {0}", parItem.CodigoContaContabilRestos) &
                        String.Format(" , {0}", parItem.CodigoArtigoCaixa) &
                        String.Format(" , {0}", parItem.CodigoBanco) &
                        String.Format(" , {0}", parItem.CodigoAgencia) &
                        String.Format(" , {0}", parItem.DigitoAgencia.ToSqlComString) &
                        String.Format(" , {0}", parItem.NumeroConta.ToSqlComDecimal) &
                        String.Format(" , {0}", parItem.DigitoContaCorrente.ToSqlComString) &
                        String.Format(" , {0}", parItem.idPago.ToSqlComString) &
                        String.Format(" , {0}", parItem.nrOrdemPagto) &
                        String.Format(" , {0}", parItem.nrSequenciaPagamento) &
                        String.Format(" , {0}", parItem.dtVencimento.ToSqlComData) &
                        String.Format(" , {0}", parItem.dtDocumento.ToSqlComData) &
                        String.Format(" , {0}", parItem.cdDebitoCompensado) &
                        String.Format(" , {0}", parItem.cdCreditoCompensado) &
                        String.Format(" , {0}", parItem.cdHistoricoCompensado) &
                        String.Format(" , {0}", parItem.idStatusOBE) &
                        String.Format(" , {0}", parItem.cdDepositoIdentificado.ToSqlComString) &
                        String.Format(" , {0}", parItem.dtJustificativa.ToSqlComData) &
                        String.Format(" , {0}", parItem.dtExigibilidade.ToSqlComData) &
                        String.Format(" , {0}", parItem.dtPrazoPrestacaoContas.ToSqlComData) &
                        String.Format(" , {0}", parItem.dsComplHistorico.ToSqlComString) &
                        String.Format(" , {0}", parItem.cdFonteRecurso) &
                        String.Format(" , {0}", parItem.idControleDispFinanc) &
                        String.Format(" , {0}", parItem.qtDiasAplicacao) &
                        String.Format(" , {0}", parItem.vlDispExercicio.ToSqlComDecimal) &
                        String.Format(" , {0}", parItem.vlDispExercicioAnterior.ToSqlComDecimal) &
                        String.Format(" , {0}", parItem.dtAnoContrato) &
                        String.Format(" , {0}", parItem.nrContrato.ToSqlComString) &
                        String.Format(" , {0}", parItem.nrTermoAditivoContrato.ToSqlComString) &
                        String.Format(" , {0}", parItem.dtAnoConvenio) &
                        String.Format(" , {0}", parItem.nrConvenio.ToSqlComString) &
                        String.Format(" , {0}", parItem.nrTermoAditivoConvenio.ToSqlComString) &
                        String.Format(" , {0}", parItem.dtSituacaoOB.ToSqlComData) &
                        String.Format(" , {0}", parItem.cdDespesaFundeb) &
                        String.Format(" , {0}", parItem.nrSequenciaDevolucaoFinanceira) &
                        String.Format(" , {0}", parItem.IdFinalidadeTransfExcepcional) &
                        String.Format(" , {0}", parItem.TipoDocumentoPagamento.GetHashCode()) &
                        ")",
                        512, parDataBaseMovto) = False Then
            ' Assigning to the function name sets the return value, so False here simply passes on
            ' a failed supExecutaSQL call.
            Adicionar = False
        Else
            Adicionar = True
        End If
    End Function

End Class
