' Looks up bank-account types in PPATipoContaTCE for one state (UF). Obter runs its query right
' away and maps the rows to TipoContaBancaria. ObterSQLConsulta only builds query text for the
' state's active types, ordered by code, and leaves running it to the caller.
Imports GARMETIX.Financeira.FM.Dominio


Public Class TipoContaBancariaDao : Implements ITipoContaBancariaDao

#Region "Construtor(es)"
    Public Sub New()

    End Sub

#End Region

#Region "Metodo(s) Padrão"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Metodo(s) Publico(s)"
    ''' <summary>
    ''' FirstOrDefault returns Nothing when no type matches the code and UF. The UF has its quotes
    ''' doubled before it goes into the literal.
    ''' </summary>
    Function Obter(parCodigo As Integer, parUF As String, ByVal parDataBasePPA As VBLibrary.DAODatabase) As TipoContaBancaria Implements ITipoContaBancariaDao.Obter
        Return SULibrary.modSUSQL.supEnumeraSQL(Of TipoContaBancaria)("" _
            & "SELECT cdCodigoTCE, dsCodigoTCE" _
            & " FROM PPATipoContaTCE " _
            & " WHERE cdCodigoTCE = " & CStr(parCodigo) & " AND UF = '" & Replace(parUF, "'", "''") & "'",
            512, parDataBasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Unlike Obter, this query also selects dtVigenciaTCE and filters on Ativo = 'S'.
    ''' </summary>
    Function ObterSQLConsulta(parUF As String) As String Implements ITipoContaBancariaDao.ObterSQLConsulta
        Return "" _
            & "SELECT cdCodigoTCE, dsCodigoTCE, dtVigenciaTCE" _
            & " FROM PPATipoContaTCE" _
            & " WHERE UF = '" & Replace(parUF, "'", "''") & "' AND Ativo = 'S'" _
            & " ORDER BY cdCodigoTCE "
    End Function

#End Region

End Class
