' Works out a single-letter indicator for a unit's accounting movement. The result is "M" only for
' a December movement when the UsaPCASP parameter is on and the unit's MovimentoBloqueado row for
' month 12 has idMesBloqueado equal to 1. Every other case returns "N".
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Utils

Public Class MovimentoBloqueadoDAO
    Implements IMovimentoBloqueadoDAO
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)

    End Sub

    Function ObterIDBcteFinanceiro(ByVal parcdUnidadeGestora As Short, ByVal pardtMovimento As Date, ByVal parDataBaseMovto As DAODatabase) As String Implements IMovimentoBloqueadoDAO.ObterIDBcteFinanceiro
        Dim IdMesBloqueado As String = "N"
        ' Any month other than 12, or UsaPCASP being off, skips the query and keeps "N".
        If (Month(pardtMovimento) = 12) And (ParametrosSistema.UsaPCASP) Then
            ' The value read for the unit's month-12 row is compared with 1. For example, December
            ' with PCASP on and a stored 1 gives "M", and a stored 0 leaves "N".
            If (modSUSQL.supValorSQL("SELECT idMesBloqueado FROM MovimentoBloqueado WHERE dtMesMovimento = 12" &
                                        " AND cdUnidadeGestora = " & CStr(parcdUnidadeGestora),
                                    512,
                                    parDataBaseMovto,
                                    "idMesBloqueado",
                                    0) = 1) Then
                IdMesBloqueado = "M"
            End If
        End If

        Return IdMesBloqueado
    End Function


End Class
