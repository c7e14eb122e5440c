' Records one cost-centre movement coming from the GP integration and then updates that cost
' centre's monthly balance. The public function first asks the private helper to split the
' movement value into committed and settled amounts and to pick two sequence numbers, based on the
' cost-centre kind code. It then inserts a MovimentoCentroCusto row through the shared SQL
' executor. Only if that insert succeeds does it update the balance object for the movement's
' month. The function returns False at the first failing step.
Option Strict Off
Option Explicit On


Imports System.Data.SqlClient

Imports SULibrary.modSUSQL
Imports SUControls.ctlExecutaSQL
Imports SULibrary.modCSV
Imports SULibrary.objControlaArquivo
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils.Conexao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary.modSUMsgCriptografada
Imports GARMETIX.Financeira.Utils

Public Module modCentroCusto

    ''' <summary>
    ''' Every branch of the final If sets both sequence numbers, but the two amounts are written
    ''' only for kinds 2, 3 and 4, so callers must initialise them first. Example: kind 3, value
    ''' 100, commitment sequence 5 and settlement sequence 7 give committed 100, settled unchanged,
    ''' nrSequencia 7 and nrSequenciaSistema 5.
    ''' </summary>
    Private Sub SubObterVariaveisCentroCusto(ByVal paridCentroCusto As Integer,
                                             ByVal parValorMovimento As Decimal,
                                             ByVal parnrSequenciaEmpenho As Integer,
                                             ByVal parnrSequenciaLiquidacao As Integer,
                                         ByRef parValorEmpenhado As Decimal,
                                         ByRef parValorLiquidado As Decimal,
                                         ByRef parNrSequencia As Integer,
                                         ByRef parNrSequenciaSistema As Integer)

        If paridCentroCusto = 2 Or
           paridCentroCusto = 3 Then
            parValorEmpenhado = parValorMovimento
        End If

        ' Kind 2 counts as settled as well as committed only when a settlement sequence is
        ' present, while kind 4 is always settled.
        If paridCentroCusto = 4 Or
           (paridCentroCusto = 2 And parnrSequenciaLiquidacao > 0) Then
            parValorLiquidado = parValorMovimento
        End If

        ' For kind 2, both numbers follow the settlement when there is one. Kinds 3 and 4 keep the
        ' system number on the commitment.
        If paridCentroCusto = 2 Then
            If parnrSequenciaLiquidacao > 0 Then
                parNrSequencia = parnrSequenciaLiquidacao
                parNrSequenciaSistema = parnrSequenciaLiquidacao
            Else
                parNrSequencia = parnrSequenciaEmpenho
                parNrSequenciaSistema = parnrSequenciaEmpenho
            End If
        ElseIf (paridCentroCusto = 3 Or
               paridCentroCusto = 4) And parnrSequenciaLiquidacao > 0 Then
            parNrSequencia = parnrSequenciaLiquidacao
            parNrSequenciaSistema = parnrSequenciaEmpenho
        Else
            parNrSequencia = parnrSequenciaEmpenho
            parNrSequenciaSistema = parnrSequenciaEmpenho
        End If
    End Sub

    Public Function FugInserirCentroCustoIntegracaoGP(ByVal paridCentroCusto As Integer,
                                                      ByVal parCodigoUnidadeGestora As Integer,
                                                      ByVal parCodigoCentroCusto As Integer,
                                                      ByVal parDtMovimento As Date,
                                                      ByVal parNumeroEmpenho As String,
                                                      ByVal parValorMovimento As Decimal,
                                                      ByVal parnrSequenciaEmpenho As Integer,
                                                      ByVal parnrSequenciaLiquidacao As Integer,
                                                      ByVal parFuncionalidade As enuFormulario) As Boolean
        Dim strSQL As String
        Dim curValorEmpenhado As Decimal, curValorLiquidado As Decimal
        Dim lngNrSequencia As Integer, lngNrSequenciaSistema As Integer

        ' These are zeroed here because the helper leaves them untouched for kinds it does not
        ' classify, such as 1 or 5.
        curValorEmpenhado = 0
        curValorLiquidado = 0
        Call SubObterVariaveisCentroCusto(paridCentroCusto,
                                             parValorMovimento,
                                             parnrSequenciaEmpenho,
                                             parnrSequenciaLiquidacao,
                                         curValorEmpenhado,
                                         curValorLiquidado,
                                         lngNrSequencia,
                                         lngNrSequenciaSistema)


        ' The four literal values fix nrSequenciaSubempenho at 0, idEmpenho at 1, tpLancamento at
        ' 1 and idEstorno at 0. dtAnoEmissao comes from the global fiscal year, not from the
        ' movement date.
        strSQL = "INSERT INTO MovimentoCentroCusto (" &
                 "nrSequencia, " &
                 "cdCentroCusto, " &
                 "cdUnidadeGestora, " &
                 "dtAnoEmissao, " &
                 "nrEmpenho, " &
                 "nrSequenciaSubempenho, " &
                 "idEmpenho, " &
                 "tpLancamento, " &
                 "idEstorno, " &
                 "nrSequenciaSistema, " &
                 "vlMovimento" &
                 ") " &
                 "VALUES (" &
                 lngNrSequencia &
                 String.Format(", {0}", parCodigoCentroCusto) &
                 String.Format(", {0}", parCodigoUnidadeGestora) &
                 String.Format(", {0}", glbExercicio) &
                 String.Format(", {0}", funSQLAjustaString_SQLSemConversao(parNumeroEmpenho)) &
                 ", 0" &
                 ", 1" &
                 ", 1" &
                 ", 0" &
                 String.Format(", {0}", lngNrSequenciaSistema) &
                 String.Format(", {0}", funSQLAjustaNumericoDecimal(parValorMovimento)) &
                 ")"

        ' Returning here means the balance below is never touched when the movement row was not
        ' written.
        If supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) = False Then
            Return False
        End If

        ' The balance object is given the cost centre and the month number (1 to 12) of the
        ' movement date. The full date is passed separately to the update call.
        With New objSaldoCentroCusto With {
                .cdCentroCusto = parCodigoCentroCusto,
                .dtMesMovimento = Month(parDtMovimento),
                .vlEmpenhado = curValorEmpenhado,
                .vlLiquidado = curValorLiquidado}
            If .funAtualizaRegistro_SaldoCentroCusto("Integração com o GARMETIX GP", parDtMovimento, parFuncionalidade) = False Then
                Return False
            End If
        End With

        ' Reached only when both the insert and the balance update reported success.
        FugInserirCentroCustoIntegracaoGP = True
    End Function

End Module
