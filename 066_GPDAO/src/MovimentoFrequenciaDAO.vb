' Answers attendance questions for one matrícula and contract by building SQL text against
' MovimentoFrequencia and mapping the rows to MovimentoFrequenciaModel through the inherited
' supEnumeraSQL. The first query lists movements that overlap the suspension window of the
' ParametrizacaoLeiComp17320 parametrization for one time band. The other two decide whether the
' contract is away on a date or within a period. Each of those combines a TOP 1 filter in SQL with
' a second test in VB on the row that comes back. The three methods share only the connection
' given to the constructor.
Imports SULibrary

Public Class MovimentoFrequenciaDAO
    Inherits BaseDAO

    Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterMovimentoFrequenciaLei173_2020(matricula As Integer, contrato As Integer, codigoFaixa As Integer, Optional parametrizacaoLei173_2020 As GP.Dominio.DataModels.ParametrizacaoLeiComp17320Model = Nothing) As IEnumerable(Of Dominio.MovimentoFrequenciaModel)
        Try
            ' When the caller passes no parametrization, it is read from
            ' ParametrizacaoLeiComp17320DAO on the same connection, so callers that loop over many
            ' contracts can pass it in to skip that read.
            Dim parametroLei As GP.Dominio.DataModels.ParametrizacaoLeiComp17320Model = parametrizacaoLei173_2020
            If parametroLei Is Nothing Then
                Dim daoLei As New ParametrizacaoLeiComp17320DAO(Conexao)
                parametroLei = daoLei.Obter
            End If

            Dim comandoSql As String
            Dim result As New List(Of GP.Dominio.MovimentoFrequenciaModel)

            ' With no parametrization there is no suspension window, so an empty list is returned
            ' rather than Nothing.
            If parametroLei Is Nothing Then
                Return result
            End If

            Dim dtInicio As Date = parametroLei.Dt_Inicio_Suspensao
            Dim dtFim As Date = parametroLei.Dt_Fim_Suspensao

            ' Only movements whose CdAusencia is a type 1 item of a group linked to codigoFaixa
            ' with inSuspendePeriodo = -1 pass the joins. For a window of 2020-05-28 to
            ' 2021-12-31, a movement from 2020-05-01 to 2020-06-10 matches the first date branch
            ' (it ends inside the window). A movement starting 2021-03-01 matches the second
            ' branch (it starts inside the window).
            comandoSql = "
Select 
	MF.dtInicio,
	MF.dtFim
from MovimentoFrequencia MF	
	inner join FAIXATEMPOGRUPOFXA FTGF on FTGF.inSuspendePeriodo = -1 and FTGF.cdFaixa = " & codigoFaixa & "
	inner join GrupoFaltaAfastItem GFAI on GFAI.cdGrupo = FTGF.cdGrupo and 
	                                        GFAI.cdItem = MF.CdAusencia and 
					                        GFAI.tpItem = 1
where MF.cdMatricula = " & matricula & "
    and MF.sqContrato = " & contrato & "
    and (
        (MF.DtInicio < '" & dtInicio.ToString("yyyy-MM-dd") & "' AND MF.DtFim BETWEEN '" & dtInicio.ToString("yyyy-MM-dd") & "' AND '" & dtFim.ToString("yyyy-MM-dd") & "') OR
	    (MF.DtInicio BETWEEN '" & dtInicio.ToString("yyyy-MM-dd") & "' AND '" & dtFim.ToString("yyyy-MM-dd") & "')
	    )
"

            ' Only dtInicio and dtFim are selected, so the other model properties keep their
            ' defaults.
            Return supEnumeraSQL(Of GP.Dominio.MovimentoFrequenciaModel)(comandoSql, Import.MAXIMA, Conexao)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The SQL keeps movements with a non-null start on or before data that end on or after data or
    ''' have no end.
    ''' </summary>
    Public Function FuncionarioAfastadoNaData(matricula As Integer, contrato As Integer, data As Date) As Boolean
        Dim consulta As String = String.Format("
SELECT TOP 1
    dtInicio,
    dtFim
FROM MovimentoFrequencia
WHERE cdMatricula = {0}
  AND sqContrato = {1}
  AND (dtInicio <= '{2}' AND (NOT dtInicio IS NULL AND (dtFim >= '{3}' OR dtFim IS NULL)))", _
            matricula, contrato, data.ToSql, data.ToSql)

        Dim movimento As Dominio.MovimentoFrequenciaModel
        movimento = supEnumeraSQL(Of Dominio.MovimentoFrequenciaModel)(consulta, Import.MAXIMA, Conexao).FirstOrDefault

        If movimento IsNot Nothing Then
            ' The query already requires dtInicio <= data, so the first test is False for any
            ' returned row. The result therefore rests on DtFim, which must either fail IsValid or
            ' be on or after data.
            Return data < movimento.DtInicio OrElse (Not movimento.DtFim.IsValid OrElse data <= movimento.DtFim)
        Else
            Return False
        End If
    End Function

    Public Function FuncionarioAfastadoNoPeriodo(matricula As Integer, contrato As Integer, dataInicio As Date, dataFim As Date, dataReferencia As Date) As Boolean
        ' The WHERE text is left with one open parenthesis. Both branches below append their OR
        ' terms and the closing parenthesis, so the SQL is complete only after one of them runs.
        Dim consulta As String = String.Format("
SELECT TOP 1
    dtInicio
FROM MovimentoFrequencia
WHERE cdMatricula = {0}
  AND sqContrato = {1}
  AND ((dtInicio <= '{2}' AND dtFim >= '{3}')", _
            matricula, contrato, dataInicio.ToSql, dataInicio.ToSql)

        ' With no valid dataFim, the period is bounded by the UltimoDiaDoMes of dataReferencia. A
        ' movement matches if it starts between dataInicio and that day, or starts by dataInicio
        ' and ends inside that range.
        If Not dataFim.IsValid Then
            consulta &= String.Format("
   OR  (dtInicio >= '{0}' AND dtInicio <= '{1}')
   OR  (dtInicio <= '{2}' AND dtFim BETWEEN '{3}' AND '{4}'))", _
                dataInicio.ToSql, dataReferencia.UltimoDiaDoMes.ToSql, dataInicio.ToSql, dataInicio.ToSql, dataReferencia.UltimoDiaDoMes.ToSql)
        Else
            ' With a valid dataFim, a movement also matches if it starts between dataInicio and
            ' dataFim, or starts by dataFim and has no end.
            consulta &= String.Format("
   OR  (dtInicio >= '{0}' AND dtInicio <= '{1}')
   OR  (dtInicio <= '{2}' AND DtFim is null))", _
                dataInicio.ToSql, dataFim.ToSql, dataFim.ToSql)
        End If

        Dim movimento As Dominio.MovimentoFrequenciaModel
        movimento = supEnumeraSQL(Of Dominio.MovimentoFrequenciaModel)(consulta, Import.MAXIMA, Conexao).FirstOrDefault

        If movimento IsNot Nothing Then
            ' For an open period any returned row counts. Otherwise the row must not start after
            ' dataFim; for example, dataFim 2024-03-31 accepts a row starting 2024-03-20.
            Return Not dataFim.IsValid OrElse dataFim >= movimento.DtInicio
        End If

        Return False
    End Function

End Class
