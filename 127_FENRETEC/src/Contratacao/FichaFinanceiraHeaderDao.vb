' Reads payroll header rows from the "GP" database through Dapper. Open turns a parameter holding
' a start date and an end date into the period query, which returns the latest competence of each
' contract. ObterFFHPorCompetencia instead returns a few key columns for one exact competence
' month. Each query opens and disposes its own connection.
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports Dapper
Imports System.Text

Namespace Contratacao
Public Class FichaFinanceiraHeaderDAO
    Inherits AbstractDAO(Of FichaFinanceiraHeader)

#Region "Implementação"

    ''' <summary>
    ''' Registros Para Criar eventos de Admissão
    ''' Primeiro carrega todos, no processo filtra os 6 ultimos meses
    ''' </summary>
    ''' <remarks>
    ''' Retorna registros independente de ter van, fixo ou variável
    ''' </remarks>
    Public Overrides Function Open(Optional Params As Object = Nothing) As System.Collections.Generic.List(Of FichaFinanceiraHeader)
        Dim dtInicio As DateTime = Nothing
        Dim dtFim As DateTime = Nothing

        ' Index 0 is required. The end date is tried first at index 1, then as the whole Params.
        ' For an array, converting Params to a DateTime throws and is swallowed, so the value read
        ' from index 1 remains.
        dtInicio = Params(0)

        Try
            dtFim = Params(1)
        Catch
        End Try

        Try
            dtFim = Params
        Catch
        End Try

        ' A DateTime compared with Nothing tests for DateTime.MinValue, so when no end date could
        ' be read the caller gets Nothing rather than an empty list.
        If dtFim = Nothing Then Return Nothing

        Return ObterFichaFinanceiraHeader(dtInicio, dtFim)

    End Function

#End Region

    ''' <summary>
    ''' Returns only dtCompetencia, cdVinculoEmpregaticio, cdMatricula and sqContrato, matched by
    ''' exact equality with the formatted date. Every other property keeps its default value.
    ''' </summary>
    Public Function ObterFFHPorCompetencia(ByVal dtCompetencia As DateTime) As List(Of FichaFinanceiraHeader)
        Dim sql As New StringBuilder
        sql.AppendLine(" SELECT dtCompetencia,cdVinculoEmpregaticio,cdMatricula,sqContrato FROM FichaFinanceiraHeader ")
        sql.AppendLine(" WHERE dtCompetencia = '{0}' ")

        Dim sqlStr As String = String.Format(sql.ToString(), Utils.BuscarStringDataSQL(dtCompetencia))

        Using DB As New SqlConnection(Utils.ObterStringConexaoParaDapper(Me.GetConnection("GP")))
            Return DB.Query(Of FichaFinanceiraHeader)(sqlStr)
        End Using

    End Function

    Public Function ObterFichaFinanceiraHeader(ByVal dataInicio As DateTime, ByVal dataFim As DateTime) As List(Of FichaFinanceiraHeader)

        Dim Retorno As New List(Of FichaFinanceiraHeader)
        ' Any failure, whether in formatting, connecting or querying, is swallowed here, and the
        ' caller receives the empty list created above.
        Try

            Dim dtInicio As String = Utils.BuscarStringDataSQL(dataInicio)
            Dim dtFim As String = Utils.BuscarStringDataSQL(dataFim)

            ' The correlated subquery finds, per matricula and contract, the highest dtCompetencia
            ' inside the range. For example, with competences Jan, Feb and Mar and a range of
            ' Jan–Feb, only the Feb rows come back. Contracts with nothing in range get a NULL MAX
            ' and drop out. Several rows sharing that month are all returned.
            Dim sql = "
                            SELECT    FFH.cdMatricula     as CdMatricula
	                                , FFH.sqContrato 	  as SqContrato
	                                , FFH.dtAdmissao  	  as DtAdmissao
	                                , FFH.cdCargo		  as CodigoCargo	                           
	                                , FFH.vlSalarioFixo	  as VlSalarioFixo  -- Se tiver fixo manda fixo, senão manda o da faixa
	                                , FFH.vlSalarioFaixa  as VlSalarioFaixa
                                    , FFH.dtCompetencia	  as DtCompetencia
	                                , FFH.tpRegistro      as tpRegistro
                                    , FFH.TpPagamento     as tpPagamento
                                    , FFH.CdLocalTrabalho as CdLocalTrabalho
                              FROM  FichaFinanceiraHeader FFH
                             WHERE  FFH.dtCompetencia = 
                             (Select MAX(dtCompetencia) From FichaFinanceiraHeader FF2 
                                                        where FF2.cdMatricula = FFH.cdMatricula 
                                                          And FF2.sqContrato = FFH.sqContrato
                                                          And FF2.dtCompetencia Between  '" & dtInicio & "' And '" & dtFim & "')"

            Using DB As New SqlConnection(Utils.ObterStringConexaoParaDapper(Me.GetConnection("GP")))
                Retorno = DB.Query(Of FichaFinanceiraHeader)(sql)
            End Using
        Catch
        End Try


        Return Retorno

    End Function


End Class
End Namespace
