' Deletes rows of HISTORICO_TEMPO_SERVICO_REV_FAIXA by their own key, by parent PKID, or for all
' type-4 parents, passing each statement to the inherited Excluir(String).
Imports VBLibrary
Imports GP.Dominio
Imports SULibrary.modSUSQL

Public Class HistoricoTempoServicoReversaoFaixaDAO
  Inherits BaseDAO

  Public Sub New(conexaoBanco As DAODatabase)
    MyBase.New(conexaoBanco)
  End Sub

  Public Overloads Sub Excluir(id As Long)
    Dim SQL As String = String.Format("
DELETE FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA
WHERE PKID = {0}
", id)

    Me.Excluir(SQL)
  End Sub

  Public Sub ExcluirPeloHistoricoTempoServicoReversao(idHistoricoTempoServicoReversao As Long)
    Dim SQL As String = String.Format("
DELETE FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA
WHERE FK_HISTORICO_TEMPO_SERVICO_REVERSAO = {0}
", idHistoricoTempoServicoReversao)

    Me.Excluir(SQL)
  End Sub

  Public Sub ExcluirSuspensoesLei173_20()
    ' The parent table is only read here, so the type-4 rows of HISTORICO_TEMPO_SERVICO_REVERSAO
    ' stay in place.
    Dim SQL As String = "
DELETE FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA 
WHERE FK_HISTORICO_TEMPO_SERVICO_REVERSAO IN (SELECT PKID FROM HISTORICO_TEMPO_SERVICO_REVERSAO WHERE CD_TIPO_MOVIMENTO = 4)
"
    Me.Excluir(SQL)
  End Sub

End Class
