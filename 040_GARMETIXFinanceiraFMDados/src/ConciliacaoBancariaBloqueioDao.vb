' Keeps per-product bank-reconciliation lock entries in CONCILIACAO_BANCARIA_BLOQUEIO. It can add
' one, remove one by product and date, or list those up to a limit date. Each method builds its
' SQL text from the arguments and formats dates with fugAjustaConsultaSQLComData. It then runs the
' text on the DAODatabase the caller passes in, so the caller owns the connection and any
' transaction. The read path maps each row through ConverterRecordSetEmViewModel and closes the
' recordset in a Finally block.
Imports GARMETIX.Financeira.FM.Dominio
Imports SULibrary
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class ConciliacaoBancariaBloqueioDao
    Implements IConciliacaoBancariaBloqueioDao, IDisposable


#Region "   I D i s p o s a b l e    "

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        ' Dispose(True) runs the overridable overload so a subclass can release its own resources,
        ' and SuppressFinalize then stops the runtime from finalizing an object already disposed.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

    ''' <summary>
    ''' Maps the current row only, and the caller advances the cursor. CDate and CInt throw on a
    ''' NULL column, so every mapped column must hold a value.
    ''' </summary>
    Private Function ConverterRecordSetEmViewModel(ByVal snpConsulta As VBLibrary.DAORecordset) As ConciliacaoBancariaBloqueio
        Return New ConciliacaoBancariaBloqueio With
                                  {
                                  .DataBloqueio = CDate(snpConsulta("DATA_BLOQUEIO").Value),
                                  .DiaBloqueio = CInt(snpConsulta("DIA_BLOQUEIO").Value),
                                  .MesBloqueio = CInt(snpConsulta("MES_BLOQUEIO").Value),
                                  .CodigoProdutoFinanceiro = CInt(snpConsulta("ID_PRODUTO_FINANCEIRO").Value)
                                  }
    End Function


    ''' <summary>
    ''' Day and month are stored as given and are not derived from parDtBloqueio, so the caller must
    ''' keep them consistent with the date. The Boolean result is whatever supExecutaSQL returns for
    ''' the insert.
    ''' </summary>
    Public Function Adicionar(ByVal parDtBloqueio As Date, ByVal parDiaBloqueio As Short, ByVal parMesBloqueio As Short, ByVal parIdProdutoFinanceiro As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IConciliacaoBancariaBloqueioDao.Adicionar


        'Cria a instrução SQL a ser executada
        Dim vsqlInsertConciliacaoBancaria As String = (" INSERT INTO CONCILIACAO_BANCARIA_BLOQUEIO(" _
                                    & " DATA_BLOQUEIO, DIA_BLOQUEIO , MES_BLOQUEIO, ID_PRODUTO_FINANCEIRO" _
                                    & " ) VALUES (" _
        & String.Format("{0},", FormatacaoStrings.fugAjustaConsultaSQLComData(parDtBloqueio)) _
        & String.Format("{0},", parDiaBloqueio) _
                                    & String.Format("{0},", parMesBloqueio) _
                                    & String.Format("{0})", parIdProdutoFinanceiro) _
        )
        Return supExecutaSQL((vsqlInsertConciliacaoBancaria), 512, parDataBaseMvto)

    End Function

    ''' <summary>
    ''' Rows are matched on product and exact DATA_BLOQUEIO only. DIA_BLOQUEIO and MES_BLOQUEIO play
    ''' no part, so every lock of that product on that date is deleted.
    ''' </summary>
    Public Function Remover(ByVal parDtBloqueio As Date, ByVal parIdProdutoFinanceiro As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IConciliacaoBancariaBloqueioDao.Remover

        Return supExecutaSQL((" DELETE FROM CONCILIACAO_BANCARIA_BLOQUEIO " _
                                          & String.Format(" WHERE ID_PRODUTO_FINANCEIRO = {0}", parIdProdutoFinanceiro) _
                                          & String.Format(" AND DATA_BLOQUEIO = {0}", FormatacaoStrings.fugAjustaConsultaSQLComData(parDtBloqueio))),
                             512, parDataBaseMvto)


    End Function

    Public Function ObterBloqueioProdutoFinanceiro(ByVal parIdProdutoFinanceiro As Integer, ByVal parDataLimite As Date, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As ICollection(Of ConciliacaoBancariaBloqueio) Implements IConciliacaoBancariaBloqueioDao.ObterBloqueioProdutoFinanceiro
        Dim lstResultado As New List(Of ConciliacaoBancariaBloqueio)

        Dim vsql As AutoStringBuilder = "  SELECT DATA_BLOQUEIO " _
                        & ", DIA_BLOQUEIO " _
                        & ", MES_BLOQUEIO" _
                        & ", ID_PRODUTO_FINANCEIRO "

        vsql &= " FROM dbo.CONCILIACAO_BANCARIA_BLOQUEIO  "
        vsql &= String.Format(" WHERE ID_PRODUTO_FINANCEIRO = {0}", parIdProdutoFinanceiro)
        ' The limit is inclusive and rows come oldest first. With a limit of 31 March, locks on 15
        ' and 31 March are returned in that order, and one on 1 April is left out.
        vsql &= String.Format(" AND DATA_BLOQUEIO <= {0}", FormatacaoStrings.fugAjustaConsultaSQLComData(parDataLimite))
        vsql &= "  ORDER BY DATA_BLOQUEIO ASC"

        Dim vsnpConsulta As VBLibrary.DAORecordset = Nothing
        Try
            If supConsultaSQL(vsql, 640, parDataBaseMvto, vsnpConsulta) Then

                While Not vsnpConsulta.EOF()
                    lstResultado.Add(ConverterRecordSetEmViewModel(vsnpConsulta))
                    vsnpConsulta.MoveNext()
                End While

            End If
            ' An empty list, not Nothing, comes back when the query finds no rows or
            ' supConsultaSQL reports failure. The result is set before the Finally block runs, so
            ' closing the recordset does not affect it.
            ObterBloqueioProdutoFinanceiro = lstResultado
        Finally
            If vsnpConsulta IsNot Nothing Then vsnpConsulta.Close()
        End Try
    End Function

End Class
