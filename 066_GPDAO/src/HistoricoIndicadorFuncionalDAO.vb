' Queries HistoricoIndicadorFuncional by start date through supEnumeraSQL, using a connection held
' directly rather than through BaseDAO. Dates are written month-first between # delimiters.
Imports VBLibrary
Imports GP.Dominio.DataModels
Imports SULibrary.modSUSQL


Public Class HistoricoIndicadorFuncionalDAO
    ''' <summary>
    ''' Set by the constructor and used by every query.
    ''' </summary>
    Dim _objConexao As DAODatabase

    Public Sub New(objConexao As DAODatabase)
        _objConexao = objConexao
    End Sub

    Public Function ObterTudo(dtReferencia As Date) As IEnumerable(Of HistoricoIndicadorFuncionalModel)
        ' Calls the single-date overload with Nothing, which for a Date parameter is the minimum
        ' Date value.
        Return ObterComDataInicioMaiorQue(Nothing)
    End Function

    ''' <summary>
    ''' Only cdMatricula is selected, so the returned models carry just that column; a non-empty
    ''' result shows that rows exist for the pair starting on or after dtIni.
    ''' </summary>
    Public Function ObterComDataInicioMaiorQue(cdMatricula As Integer, sqContrato As Integer, dtIni As Date) As IEnumerable(Of HistoricoIndicadorFuncionalModel)
        Dim lst As IEnumerable(Of HistoricoIndicadorFuncionalModel)

        Try
            lst = supEnumeraSQL(Of HistoricoIndicadorFuncionalModel)(
            $"SELECT cdMatricula FROM HistoricoIndicadorFuncional 
                           WHERE dtInicio >= #{dtIni.ToString("MM/dd/yyyy")}#
                            AND cdMatricula = {cdMatricula}
                            AND sqContrato = {sqContrato}", 0, _objConexao)
        Catch ex As Exception
            Throw
        End Try
        ' The result is copied into a list before it is returned.
        Return lst.ToList()
    End Function

    Public Function ObterComDataInicioMaiorQue(dtIni As Date) As IEnumerable(Of HistoricoIndicadorFuncionalModel)
        Dim lst As IEnumerable(Of HistoricoIndicadorFuncionalModel)

        Try
            ' Rows come back ordered by sqIntervalo.
            lst = supEnumeraSQL(Of HistoricoIndicadorFuncionalModel)(
            $"SELECT * FROM HistoricoIndicadorFuncional 
                           WHERE dtInicio >= #{dtIni.ToString("MM/dd/yyyy")}#
                           ORDER BY sqIntervalo", 0, _objConexao)
        Catch ex As Exception
            Throw
        End Try
        Return lst
    End Function
End Class
