' Reads schedule movements that start within a period, each joined to its current ESCALA
' definition. Open takes start and end dates from Params indexes 0 and 1 and passes them on.
' ObterMovimentosEscala runs the query on the "GP" connection through Dapper.
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports Dapper

Namespace Contratacao
Public Class MovimentoEscalaDAO
    Inherits AbstractDAO(Of MovimentoEscala)


    ''' <summary>
    ''' Busca todas as Escalas.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function Open(Optional Params As Object = Nothing) As System.Collections.Generic.List(Of MovimentoEscala)
        Dim dtInicio As DateTime
        Dim dtFim As DateTime

        dtInicio = Params(0)
        dtFim = Params(1)
        Return ObterMovimentosEscala(dtInicio, dtFim)

    End Function


    ''' <summary>
    ''' The parameters are strings, so the DateTime values from Open are converted implicitly before
    ''' Utils.BuscarStringDataSQL formats them for the SQL text.
    ''' </summary>
    Public Function ObterMovimentosEscala(ByVal dataInicio As String, ByVal dataFim As String) As List(Of MovimentoEscala)

        Dim Retorno As New List(Of MovimentoEscala)
        Dim dtInicio As String = Utils.BuscarStringDataSQL(dataInicio)
        Dim dtFim As String = Utils.BuscarStringDataSQL(dataFim)

        ' Only DtInicio is tested against the inclusive range; DtFim is not, so a movement that
        ' started in the period is returned whatever its end. The INNER JOIN drops movements whose
        ' CdEscala has no ESCALA row.
        Dim Sql As String = "
                           	--Procura todos os MovimentoEscala em um determiado periodo
	                        SELECT 
		                          ME.CdMatricula	as CdMatricula
		                        , ME.SqContrato		as SqContrato
		                        , ME.DtInicio		as DtInicio
		                        , ME.DtFim			as DtFim	
		                        , ME.CdEscala		as CdEscala
                                , E.dtEscala	    as DtEscala
                                , E.DsEscala	    as DsEscala
                                , E.NrDias		    as NrDias
                                , E.nrHorasDia	    as NrHorasDia
	                        FROM MOVIMENTOESCALA ME
	                        INNER JOIN ESCALA E ON (E.CdEscala = Me.CdEscala)
	                        WHERE DtInicio BETWEEN '" & dtInicio & "' AND '" & dtFim & "' 
                        "

        Using DB As New SqlConnection(Utils.ObterStringConexaoParaDapper(Me.GetConnection("GP")))
            Retorno = DB.Query(Of MovimentoEscala)(Sql)
        End Using

        Return Retorno

    End Function


End Class
End Namespace
