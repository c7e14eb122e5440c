' Deletes and checks rows of HISTORICO_TEMPO_SERVICO_REVERSAO on the inherited connection. Each
' Excluir overload narrows the DELETE by a different set of keys and passes the statement to the
' inherited Excluir(String). The other methods call the SULibrary SQL helpers directly. Type-4
' rows own child rows in HISTORICO_TEMPO_SERVICO_REV_FAIXA, and the type-4 deletion clears those
' children first.
Imports SULibrary.modSUSQL
Imports GP.Dominio
Imports VBLibrary

Public Class HistoricoTempoServicoReversaoDAO
  Inherits BaseDAO

  Public Sub New(conexaoBanco As DAODatabase)
    MyBase.New(conexaoBanco)
  End Sub

  ''' <summary>
  ''' Maps the first row of the complete SELECT given in condicao, or returns Nothing when there is
  ''' no row.
  ''' </summary>
  Private Function Obter(condicao As String) As HistoricoTempoServicoReversaoModel
    Try
      Return supEnumeraSQL(Of HistoricoTempoServicoReversaoModel)(condicao, 512, Me.Conexao) _
        .FirstOrDefault()
    Catch ex As Exception
      Throw
    End Try
  End Function

  Public Overloads Sub Excluir(id As Long)
    Dim SQL As String = String.Format("
DELETE FROM HISTORICO_TEMPO_SERVICO_REVERSAO
WHERE PKID = {0}
", id)

    Me.Excluir(SQL)
  End Sub

  ''' <summary>
  ''' Removes every period of this movement type for the registration and contract, whatever its
  ''' dates.
  ''' </summary>
  Public Overloads Sub Excluir(matricula As Integer, contrato As Integer, tipoMovimento As Integer)
    Dim SQL As String = String.Format("
DELETE FROM HISTORICO_TEMPO_SERVICO_REVERSAO
WHERE CD_MATRICULA = {0}
  AND SQ_CONTRATO = {1}
  AND CD_TIPO_MOVIMENTO = {2}
", matricula, contrato, tipoMovimento)

    Me.Excluir(SQL)
  End Sub

  ''' <summary>
  ''' Matches on movement type alone, so the rows of every employee and contract with that type are
  ''' deleted.
  ''' </summary>
  Public Overloads Sub Excluir(tipoMovimento As Integer)
    Dim SQL As String = String.Format("
DELETE FROM HISTORICO_TEMPO_SERVICO_REVERSAO
WHERE CD_TIPO_MOVIMENTO = {0}
", tipoMovimento)

    Me.Excluir(SQL)
  End Sub

  Public Overloads Sub Excluir(matricula As Integer, contrato As Integer, tipoMovimento As Integer, dataDe As Date)
    ' The date is written as a yyyy-MM-dd literal, so any time part of dataDe is dropped before it
    ' is compared to DT_DE.
    Dim SQL As String = String.Format("
DELETE FROM HISTORICO_TEMPO_SERVICO_REVERSAO
WHERE CD_MATRICULA = {0}
  AND SQ_CONTRATO = {1}
  AND CD_TIPO_MOVIMENTO = {2}
  AND DT_DE = '{3}'
", matricula, contrato, tipoMovimento, dataDe.ToString("yyyy-MM-dd"))

    Me.Excluir(SQL)
  End Sub

  Public Overloads Sub Excluir(matricula As Integer, contrato As Integer, tipoMovimento As Integer, dataDe As Date, dataAte As Date)
    Dim SQL As String = String.Format("
DELETE FROM HISTORICO_TEMPO_SERVICO_REVERSAO
WHERE CD_MATRICULA = {0}
  AND SQ_CONTRATO = {1}
  AND CD_TIPO_MOVIMENTO = {2}
  AND DT_DE = '{3}'
  AND DT_ATE = '{4}'
", matricula, contrato, tipoMovimento, dataDe.ToString("yyyy-MM-dd"), dataAte.ToString("yyyy-MM-dd"))

    Me.Excluir(SQL)
  End Sub

  Public Function ExisteTipoMovimento(tipoMovimentoReversaoTempoServico As Integer) As Boolean
    Dim SQL As String = String.Format("
SELECT TOP 1 1 FROM HISTORICO_TEMPO_SERVICO_REVERSAO
WHERE CD_TIPO_MOVIMENTO = {0}
", tipoMovimentoReversaoTempoServico)

    Return supExisteSQL(SQL, 512, Conexao)

  End Function

  Public Sub ExcluirHistoricoTempoServicoReversaoLei173_2020PorMatricula(matricula As Integer, contrato As Integer)
    Try
      ' Child FAIXA rows are deleted first, selected through their parents' PKID. Once the parent
      ' rows are gone, this subquery would find nothing and the children would be left behind.
      If (Not supExecutaSQL(String.Format("
DELETE FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA
WHERE FK_HISTORICO_TEMPO_SERVICO_REVERSAO IN (SELECT PKID FROM HISTORICO_TEMPO_SERVICO_REVERSAO
                                              WHERE CD_MATRICULA = {0}
											    AND SQ_CONTRATO = {1}
												AND CD_TIPO_MOVIMENTO = 4)
", matricula, contrato), 512, Me.Conexao)) Then
        ' supExecutaSQL reports failure by returning False. That result is turned into an
        ' exception carrying glbMensagemErroODBC, so the parent DELETE does not run.
        Throw New Exception(glbMensagemErroODBC)
      End If

      If (Not supExecutaSQL(String.Format("
DELETE FROM HISTORICO_TEMPO_SERVICO_REVERSAO
WHERE CD_MATRICULA = {0}
  AND SQ_CONTRATO = {1}
  AND CD_TIPO_MOVIMENTO = 4
", matricula, contrato), 512, Me.Conexao)) Then
        Throw New Exception(glbMensagemErroODBC)
      End If

    Catch ex As Exception
      Throw
    End Try
  End Sub

  Public Function ObterFuncionariosAtualizarSuspensao() As List(Of HistoricoTempoServicoReversaoModel)
    Try
      ' Lists the registration and contract of type-4 rows that have at least one FAIXA row. There
      ' is no DISTINCT, so a pair repeats once for each matching FAIXA row.
      Return supEnumeraSQL(Of HistoricoTempoServicoReversaoModel)("
SELECT 
  A.cd_Matricula,
  A.sq_Contrato
FROM HISTORICO_TEMPO_SERVICO_REVERSAO A
  INNER JOIN HISTORICO_TEMPO_SERVICO_REV_FAIXA B ON (B.FK_HISTORICO_TEMPO_SERVICO_REVERSAO = A.PKID)
WHERE A.CD_TIPO_MOVIMENTO = 4
", 512, Me.Conexao) _
        .ToList()
    Catch ex As Exception
      Throw
    End Try

  End Function

End Class
