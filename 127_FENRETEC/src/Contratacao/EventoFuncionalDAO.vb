' Reads functional events of the education event configured in EMPRESA for employees admitted
' within a date period, returning each as an EventoFuncional. Open unpacks a two-date parameter
' and passes it to the period query. The period query opens its own connection to the "GP"
' database and runs the SQL through Dapper.
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports Dapper
Namespace Contratacao
Public Class EventoFuncionalDAO
    Inherits AbstractDAO(Of EventoFuncional)

    ''' <summary>
    ''' Params must be indexable, with the start date at index 0 and the end date at index 1.
    ''' Nothing checks their order, so an end before the start gives an empty list through the
    ''' inclusive BETWEEN.
    ''' </summary>
    Public Overrides Function Open(Optional Params As Object = Nothing) As System.Collections.Generic.List(Of EventoFuncional)
        Dim dtInicio As DateTime
        Dim dtFim As DateTime

        dtInicio = Params(0)
        dtFim = Params(1)

        Return ObterEventoFuncionalPorPeriodoAdmissao(dtInicio, dtFim)

    End Function


    Public Function ObterEventoFuncionalPorPeriodoAdmissao(ByVal dataInicio As DateTime, ByVal dataFim As DateTime) As List(Of EventoFuncional)

        Dim Retorno As New List(Of EventoFuncional)
        Dim dtInicio As String = Utils.BuscarStringDataSQL(dataInicio)
        Dim dtFim As String = Utils.BuscarStringDataSQL(dataFim)

        ' Events are matched to employees by cdPessoa, so a person with several FUNCIONARIO rows
        ' gets each event once per contract. Rows without an EventoOcorrencia are dropped because
        ' the WHERE tests EO.cdEvento. The EMPRESA subquery must return a single row, or SQL
        ' Server raises an error.
        Dim Sql As String = "
                             -- Select Adicional 4 (Graus de Instrução)
                             -- Sempre o ultimo da pessoa ou o ultimo do período filtrado? 
                             -- Pega todos e filtra por pessoa (não use matricula)
                            SELECT F.cdMatricula	  as CdMatricula
		                            ,F.SqContrato	  as SqContrato
		                            ,EO.dsOcorrencia  as DsOcorrencia
                            FROM EVENTOFUNCIONAL EF
	                            INNER JOIN FUNCIONARIO F ON (EF.cdPessoa = F.CdPessoa)
	                            LEFT JOIN EventoOcorrencia EO ON (EF.cdOcorrencia = EO.cdOcorrencia)
                            WHERE EO.cdEvento = (SELECT cdEventoInstrucao FROM EMPRESA)
                                -- O select adicional filtra por DtAdmissão, então, pare reduzir a quantidade de registros deste SQL, tbm 
                                -- filtro somente os EventosFuncionais deste mesmo período.
                                AND F.dtAdmissao BETWEEN '" & dtInicio & "' AND '" & dtFim & "' 
                                -- AND	F.cdMatricula = 155080	 
                        "

        Using DB As New SqlConnection(Utils.ObterStringConexaoParaDapper(Me.GetConnection("GP")))
            Retorno = DB.Query(Of EventoFuncional)(Sql)
        End Using

        Return Retorno

    End Function


End Class
End Namespace
