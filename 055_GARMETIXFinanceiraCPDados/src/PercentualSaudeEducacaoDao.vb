' Reads two single values from the movement database, the health figure and the education
' percentage, each through supValorSQL.
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class PercentualSaudeEducacaoDao
  Implements IPercentualSaudeEducacaoDao

  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    GC.SuppressFinalize(Me)
  End Sub


  Public Sub Dispose() Implements IDisposable.Dispose
    ' Não altere este código faça a limpeza em Dispose(ByVal que disposing As Boolean).
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  Public Function ObterPercentualSaude(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Decimal _
   Implements IPercentualSaudeEducacaoDao.ObterPercentualSaude
    ' The health figure is VlMovimento from the RelLRFGastosSaude row whose cdReduzido equals
    ' ParametrosSistema.Exercicio and whose idtipo is 4. The value 0 is passed as supValorSQL's
    ' last argument.
    Dim sql As String = " SELECT VlMovimento" &
      "  FROM RelLRFGastosSaude" &
    String.Format(" WHERE cdReduzido = {0}",
                  ParametrosSistema.Exercicio) &
      "   AND idtipo = 4"

    Return supValorSQL(sql,
                       512,
                       parDataBaseMovto,
                       "VlMovimento",
                       0)
  End Function


  Public Function ObterPercentualEducacao(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Decimal _
    Implements IPercentualSaudeEducacaoDao.ObterPercentualEducacao
    ' Only a positive pcGastosEducacao is selected, and this read passes 25 as its last argument
    ' where the health read passes 0.
    Dim sqlPercentual As String = "SELECT pcGastosEducacao FROM ParametrosMovimento WHERE pcGastosEducacao > 0"

    Return supValorSQL(sqlPercentual,
                       512,
                       parDataBaseMovto,
                       "pcGastosEducacao",
                       25)
  End Function

End Class
