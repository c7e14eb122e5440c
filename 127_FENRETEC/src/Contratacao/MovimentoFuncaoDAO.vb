' Reads function movements, joined to CARGO for the cargo description, from the "GP" connection
' with Dapper. It returns those that start or end inside an extraction window.
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO
Imports Dapper
Imports FENRETEC.Contratacao
Imports System.Data.SqlClient

Namespace Contratacao
Public Class MovimentoFuncaoDAO
    Inherits AbstractDAO(Of MovimentoFuncao)

    Public Overloads Overrides Function Open(Optional ByVal Params As Object = Nothing) As List(Of MovimentoFuncao)
        ' Params is read by index and must hold the window start at 0 and the end at 1, both
        ' convertible to Date.
        Dim dataInicialDeExtracao As Date = Params(0)
        Dim dataFinalDeExtracao As Date = Params(1)
        Dim dataInicialGestor As String = Utils.BuscarStringDataSQL(dataInicialDeExtracao)
        Dim dataFinalGestor As String = Utils.BuscarStringDataSQL(dataFinalDeExtracao)

        Dim list As New List(Of MovimentoFuncao)

        ' BETWEEN includes both ends, so a movement starting or ending exactly on a boundary date
        ' is returned. The LEFT JOIN keeps movements whose CdFuncao has no CARGO row, leaving
        ' DsCargo null. Dapper maps each column onto the MovimentoFuncao property with the same
        ' name.
        Dim sql As String =
                        "
                            -- Select Adicional 5 (Cargos Acumulados)
                            -- Pega todos, depois filtra por Linq
                            -- É assim que pega cargos acumulados? 
                            SELECT  
	                            MF.CdMatricula	as CdMatricula
	                            ,MF.SqContrato	as SqContrato
	                            ,C.dsCargo		as DsCargo
	                            ,Mf.DtInicio	as DtInicio 
	                            ,MF.TpPagamentoFuncao
                            FROM MovimentoFuncao MF-- MovimentoCargo?
	                            LEFT JOIN CARGO C ON (C.CdCargo = Mf.CdFuncao)
                            WHERE  
	                            MF.dtInicio BETWEEN '" & dataInicialGestor & "' AND '" & dataFinalGestor & "'
	                            OR
                                MF.dtFim BETWEEN '" & dataInicialGestor & "' AND '" & dataFinalGestor & "'
                            
                        "

        ' Using disposes the connection when the query finishes, even if it throws.
        Using dbCoreDapper As New SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GP")))
            list = dbCoreDapper.Query(Of MovimentoFuncao)(sql)
        End Using

        Return list
    End Function

End Class
End Namespace
