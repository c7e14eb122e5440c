' Reads and removes salary history rows of an employee contract. ObterUltimoGerado returns the
' most recently generated row. DeletarHistoricoSalarialGeradoCalculoMensal targets one salary
' structure, group and band on a payroll date. It first checks that such a row exists, then
' deletes, and raises an exception carrying glbMensagemErroODBC when the delete reports failure.
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary.VB6Methods
Public Class HistoricoSalarialDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterUltimoGerado(matricula As Integer, contrato As Integer) As HistoricoSalarialModel
        Try
            ' TOP 1 with ORDER BY DtGeracao DESC keeps only the newest generated row.
            ' FirstOrDefault gives Nothing when the contract has no history.
            Dim sqlQuery As String = String.Format("
SELECT TOP 1
    nrNivelCargo,
    CdMatricula,
    SqContrato,
    CdCargo,
    cdFuncaoCargo,
    DtHistorico,
    inSimulado,
    CdMotivo,
    inMovtoFuncao,
    TpPagamento,
    VlSalarioFaixa,
    VlSalario,
    dtFinalValidadeSalario,
    dtInicioValidadeSalario,
    dtValidade,
    dtFinalValidade,
    cdIndicadorSalarioFixo,
    cdIndicadorSalarioFaixa,
    vlCotacaoIndicadorFixo,
    vlCotacaoIndicadorFaixa,
    cdEstruturaSalarial,
    cdGrupoFaixaSalarial,
    dtGravacao,
    nrHorasSalarioFaixa,
    nrSequenciaFaixa,
    InSistema,
    DtGeracao
FROM HistoricoSalarial
WHERE CdMatricula = {0}
  AND SqContrato = {1}
ORDER BY DtGeracao DESC", matricula, contrato)

            Return supEnumeraSQL(Of HistoricoSalarialModel)(sqlQuery, 512, Me.Conexao).FirstOrDefault

        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Sub DeletarHistoricoSalarialGeradoCalculoMensal(matricula As String, contrato As Short, estrutura As Integer, grupo As Integer, faixa As Integer, dataCalculoFolha As String)
        ' Parsed with integer style and the invariant culture, so a non-numeric matrícula throws
        ' FormatException before either query.
        Dim matriculaNumerica As Long = Long.Parse(matricula, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture)
        ' Existence check. When no row matches, the method returns without executing any delete.
        ' Both statements apply the same Format6 mm/dd/yyyy conversion to dataCalculoFolha, so the
        ' check and the delete compare DtHistorico against the same literal.
        If Not IsNothing(supEnumeraSQL(Of HistoricoSalarialModel)(String.Format("SELECT TOP(1) DtHistorico FROM HistoricoSalarial WHERE CdMatricula ={0} AND SqContrato = {1}  
AND cdEstruturaSalarial = {2} AND cdGrupoFaixaSalarial = {3} AND  nrSequenciaFaixa = {4} AND DtHistorico = '{5}'",
                                        matriculaNumerica, contrato, estrutura, grupo, faixa, Format6(dataCalculoFolha, "mm/dd/yyyy", 0, 0)), 512, Conexao).FirstOrDefault) Then
            ' The check reads only TOP(1), but the DELETE removes every row matching the same six
            ' conditions. A False result from supExecutaSQL becomes a plain Exception whose
            ' message is glbMensagemErroODBC.
            If Not supExecutaSQL(String.Format("
DELETE FROM HistoricoSalarial WHERE CdMatricula ={0} AND SqContrato = {1} AND DtHistorico = '{2}'
AND cdEstruturaSalarial = {3} AND cdGrupoFaixaSalarial = {4} AND  nrSequenciaFaixa = {5}", matriculaNumerica, contrato, Format6(dataCalculoFolha, "mm/dd/yyyy", 0, 0), estrutura, grupo, faixa), 512, Conexao) Then Throw New Exception(glbMensagemErroODBC)
        End If
    End Sub
End Class
