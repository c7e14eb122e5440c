' Reads every row of the COMPLEMENTO_FONTE table, with its ID, complement code and description,
' and returns them as COMPLEMENTOFONTE objects through Dapper. Unlike the other repositories here,
' GetSql names a stored table rather than building literal rows.
Imports Dapper
Imports System.Text
Imports GARMETIX.Financeira.Utils
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap


    Public Class COMPLEMENTOFONTEdb
        Inherits EntityDb
        Implements IRepositoryCOMPLEMENTOFONTE


        Public Sub New(parConnection As IDbConnection)
            MyBase.New(parConnection)
        End Sub

        Public Function GetAll() As IEnumerable(Of COMPLEMENTOFONTE) Implements IRepositoryCOMPLEMENTOFONTE.GetAll
            Dim strSql As String = GetSql()
            Return _Connection.Query(Of COMPLEMENTOFONTE)(strSql)
        End Function

        Friend Function GetSql() As String
            Dim Sql As New StringBuilder

            Sql.Clear()

            Sql.AppendLine("                                              ")
            Sql.AppendLine("  SELECT                                      ")
            Sql.AppendLine("         CF.ID                                ")
            Sql.AppendLine("       , CF.CD_COMPLEMENTO                    ")
            Sql.AppendLine("       , CF.DESCRICAO                         ")
            Sql.AppendLine("  FROM                                        ")
            ' WITH(NOLOCK) reads without taking shared locks, so the result can include rows from
            ' transactions not yet committed. There is no WHERE clause, so the whole table is
            ' returned.
            Sql.AppendLine("      COMPLEMENTO_FONTE CF WITH(NOLOCK)       ")
            Sql.AppendLine("                                              ")
            Return Sql.ToString
        End Function

    End Class

End Namespace
