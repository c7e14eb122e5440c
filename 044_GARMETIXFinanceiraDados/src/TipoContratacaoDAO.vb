' Reads contracting types from PPATIPOCONTRATACAO. For each code it chooses the version with the
' latest dtVigencia whose year is at most ParametrosSistema.Exercicio, and keeps it only when its
' idSituacao is 0. Obter fetches one code and ObterTodos fetches all codes. ObterSQLConsulta
' returns the same selection as SQL text with Codigo and Nome aliases.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.String
Imports SULibrary.modSUSQL

Public Class TipoContratacaoDAO
    Implements ITipoContratacaoDAO


    ''' <summary>
    ''' Empty hook that subclasses can override; Dispose calls it with True before suppressing
    ''' finalization.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements ITipoContratacaoDAO.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------
    Public Function Obter(parCodigo As Short, parDatabasePA As VBLibrary.DAODatabase) As TipoContratacao Implements ITipoContratacaoDAO.Obter
        Dim vwhereSQL As String

        ' The subquery ignores idSituacao. If the newest eligible version of a code is not 0, that
        ' code yields Nothing rather than an older active version. A version whose year is after
        ' Exercicio is never chosen, even when it is the newest.
        vwhereSQL = " Select * FROM PPATIPOCONTRATACAO " & _
              String.Format(" WHERE idSituacao = 0 And" & _
              " cdTipoContratacao = {0} And ", parCodigo) & _
              " dtVigencia = ( SELECT MAX ( dtVigencia ) FROM PPATIPOCONTRATACAO AS B " & _
              String.Format("                 WHERE Year(B.dtVigencia) <= {0} ", ParametrosSistema.Exercicio) & _
              "                 And B.cdTipoContratacao = PPATIPOCONTRATACAO.cdTipoContratacao) "

        Return supEnumeraSQL(Of TipoContratacao)(vwhereSQL, 512, parDatabasePA).FirstOrDefault
    End Function

    '-------------------------------------------------------------------------------------------------------------------------
    Public Function ObterTodos(databasePPA As VBLibrary.DAODatabase) As IEnumerable(Of TipoContratacao) Implements ITipoContratacaoDAO.ObterTodos
        Dim vwhereSQL As String

        vwhereSQL = " SELECT * FROM PPATIPOCONTRATACAO " &
        " WHERE idSituacao = 0 " &
        "   AND dtVigencia = ( SELECT MAX ( dtVigencia ) FROM PPATIPOCONTRATACAO AS B " &
        String.Format("                      WHERE Year(B.dtVigencia) <= {0} ", ParametrosSistema.Exercicio) &
        "                      AND B.cdTipoContratacao = PPATIPOCONTRATACAO.cdTipoContratacao) "

        ' ToList runs the query immediately, so the caller gets a filled list rather than a
        ' pending enumeration.
        Return supEnumeraSQL(Of TipoContratacao)(vwhereSQL, 512, databasePPA).ToList

    End Function

    ''' <summary>
    ''' ParametrosSistema.Exercicio is read when this is called, so the returned text fixes the year
    ''' at that moment.
    ''' </summary>
    Public Function ObterSQLConsulta() As String Implements ITipoContratacaoDAO.ObterSQLConsulta
        Return " Select cdTipoContratacao Codigo, nmTipoContratacao Nome FROM PPATIPOCONTRATACAO " & _
              " WHERE idSituacao = 0 And " & _
              " dtVigencia = ( SELECT MAX ( dtVigencia ) FROM PPATIPOCONTRATACAO AS B " & _
              String.Format("                 WHERE Year(B.dtVigencia) <= {0} ", ParametrosSistema.Exercicio) & _
              "                 And B.cdTipoContratacao = PPATIPOCONTRATACAO.cdTipoContratacao) "
    End Function
End Class
