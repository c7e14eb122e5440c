' Answers whether a revenue code of a unit has any row in RelGastosEducacao with idtipo 7, and,
' from fiscal year 2021 on, with idNivel 1 or 2. The integer arguments are formatted into a
' SELECT, which is handed to supExisteSQL together with the caller's database.
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary

Public Class RateioReceitaPRDao : Implements IRateioReceitaPRDao
    Public Function VerificaReceitaEhTransferenciaFundeb(parCodigoUnidadeGestora As Integer,
                                                         parCodigoReceita As Integer,
                                                         parDataBaseMovto As DAODatabase) As Boolean _
                                                         Implements IRateioReceitaPRDao.VerificaReceitaEhTransferenciaFundeb


        Dim lstrSQL As String

        lstrSQL = " SELECT vlMovimento"
        lstrSQL = lstrSQL + "  FROM RelGastosEducacao"
        lstrSQL = lstrSQL + String.Format(" WHERE cdUnidadeGestora = {0}",
                                          parCodigoUnidadeGestora)
        lstrSQL = lstrSQL + String.Format("   AND cdReduzido = {0}",
                                          parCodigoReceita)
        lstrSQL = lstrSQL + "   AND idtipo = 7"
        ' The level filter depends only on the fiscal year held in ParametrosSistema.Exercicio.
        ' With 2020, rows of any level count; with 2021, only levels 1 and 2 do.
        If ParametrosSistema.Exercicio >= 2021 Then
            lstrSQL = lstrSQL + "   AND idNivel IN (1,2)"
        End If

        ' The Boolean result comes straight from supExisteSQL for this query and connection. The
        ' 512 argument is the same on every call.
        Return SULibrary.modSUSQL.supExisteSQL(lstrSQL,
                                               512,
                                               parDataBaseMovto)
    End Function

#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' Código adicionado por Visual Basic para implementar corretamente o padrão descartável.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza acima.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
