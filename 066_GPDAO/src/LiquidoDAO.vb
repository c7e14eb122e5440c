' Reads, inserts and updates rows of the Liquido table, keyed by nine columns: registration,
' contract, pension type, beneficiary, competence date, calculation type, qualification sequence,
' payment date and net indicator. Obter reads one row and turns the stored 'N'/other inPago text
' into 0/1. Incluir writes the Boolean back as 'S'/'N'. Both writes turn a False result from
' supExecutaSQL into an exception carrying glbMensagemErroODBC.
Imports GP.Dominio
Imports GP.Dominio.Contracts.DAO
Imports GP.Dominio.DataModels
Imports VBLibrary
Imports SULibrary

Public Class LiquidoDAO
    Private ReadOnly _conexao As DAODatabase

    Public Sub New(conexao As DAODatabase)
        Me._conexao = conexao
    End Sub

    ''' <summary>
    ''' Both dates are embedded as #MM/dd/yyyy# literals, so any time part is ignored when matching.
    ''' cdCriterio is not filtered, which is why the query keeps only the TOP 1 row. Returns the
    ''' default of LiquidoModel when nothing matches.
    ''' </summary>
    Public Function Obter(
            cdMatricula As Integer,
            sqContrato As Integer,
            tpPensao As Integer,
            cdBeneficiario As Integer,
            dtCompetencia As Date,
            tpCalculo As Integer,
            sqHabilitacao As Integer,
            dtPagamento As Date,
            inLiquido As Integer) As LiquidoModel

        'Pode retornar vários cdCriterio na busca, então usa o TOP 1
        Dim sql As String = $"
Select TOP 1
    cdMatricula, 
    sqContrato, 
    tpPensao, 
    cdBeneficiario, 
    dtCompetencia, 
    tpCalculo, 
    sqHabilitacao, 
    dtPagamento, 
    inLiquido, 
    cdCriterio, 
    vlParcela, 
    CASE WHEN 
	    inPago = 'N' THEN 0
	    ELSE 1
    END AS inPago,
    DTGRAVACAO
from Liquido
Where cdMatricula = {cdMatricula}
  and sqContrato = {sqContrato}
  and tpPensao = {tpPensao}
  and cdBeneficiario = {cdBeneficiario}
  and dtCompetencia = #{dtCompetencia.ToString("MM/dd/yyyy")}#
  and tpCalculo = {tpCalculo}
  and sqHabilitacao = {sqHabilitacao}
  and dtPagamento = #{dtPagamento.ToString("MM/dd/yyyy")}#
  and inLiquido = {inLiquido}"

        Try
            Dim liquido = supEnumeraSQL(Of LiquidoModel)(sql, 0, Me._conexao)
            Return liquido.FirstOrDefault
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Sub Incluir(liquido As LiquidoModel)
        Try
            Dim sqlAdicionarInsert As String
            With liquido
                ' cdCriterio is stored with the row even though Obter and Modificar never filter
                ' on it. vlParcela passes through CDbl and supConverteNumeroFormatoAmericano
                ' before it is placed in the text. inPago True becomes 'S' and False becomes 'N',
                ' which matches Obter's CASE, where any value other than 'N' reads as paid.
                sqlAdicionarInsert = $"
INSERT INTO Liquido (
    cdMatricula, 
    sqContrato, 
    tpPensao, 
    cdBeneficiario, 
    dtCompetencia, 
    tpCalculo, 
    sqHabilitacao, 
    dtPagamento, 
    inLiquido, 
    cdCriterio, 
    vlParcela, 
    inPago)
VALUES (
    {.cdMatricula},
    {.sqContrato}, 
    {.tpPensao}, 
    {.cdBeneficiario}, 
    #{.dtCompetencia.ToString("MM/dd/yyyy")}#, 
    {.tpCalculo},  
    {.sqHabilitacao}, 
    #{.dtPagamento.ToString("MM/dd/yyyy")}#, 
    {.inLiquido},
    {.cdCriterio},
    {supConverteNumeroFormatoAmericano(CDbl(.vlParcela))},
    '{If(.inPago, "S", "N")}')"

            End With

            ' A False result is raised as an exception, so a failed insert cannot pass silently.
            If Not supExecutaSQL(sqlAdicionarInsert, 0, _conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub Modificar(liquido As LiquidoModel)
        Try
            Dim sqlAdicionarUpdate As String
            With liquido
                ' Only vlParcela is changed, and cdCriterio and inPago keep their stored values.
                ' The WHERE clause uses the same nine key columns as Obter, so every row matching
                ' that key is updated, whatever its cdCriterio.
                sqlAdicionarUpdate = $"
Update Liquido set 
  vlParcela = {supConverteNumeroFormatoAmericano(CDbl(.vlParcela))}
Where cdMatricula = {.cdMatricula}
  and sqContrato = {.sqContrato}
  and tpPensao = {.tpPensao}
  and cdBeneficiario = {.cdBeneficiario}
  and dtCompetencia = #{.dtCompetencia.ToString("MM/dd/yyyy")}#
  and tpCalculo = {.tpCalculo}
  and sqHabilitacao = {.sqHabilitacao}
  and dtPagamento = #{.dtPagamento.ToString("MM/dd/yyyy")}#
  and inLiquido = {.inLiquido}"

            End With

            If Not supExecutaSQL(sqlAdicionarUpdate, 0, _conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
