' Lists the government branches as three literal rows, each holding an Id, a dotted five-digit
' code and a name, with no table read. GetSql builds the query, and GetAll runs it on the
' inherited connection so Dapper can map each row to Poder.
Imports Dapper
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.Interfaces
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities
Imports System.Text


Namespace Mapeamento.MatrizSaldoContabilMap
    Public Class PoderDb
        Inherits EntityDb
        Implements IRepositoryPoder

        ''' <summary>
        ''' Only the base constructor sees the connection, which GetAll later reads from
        ''' _Connection.
        ''' </summary>
        Public Sub New(locConnection As IDbConnection)
            MyBase.New(locConnection)
        End Sub

        Public Function GetAll() As IEnumerable(Of Poder) Implements IRepositoryPoder.GetAll
            Dim strSql As String = GetSql()
            Return _Connection.Query(Of Poder)(strSql)
        End Function

        ''' <summary>
        ''' Retorna o sql para PODER
        ''' </summary>
        ''' <returns></returns>
        Friend Function GetSql() As String
            Dim Sql As New StringBuilder

            Sql.Clear()

            Sql.AppendLine("                                            ")
            Sql.AppendLine("                                            ")
            Sql.AppendLine("    Select                                  ")
            Sql.AppendLine("          Id                                ")
            Sql.AppendLine("        , Codigo                            ")
            Sql.AppendLine("        , Nomenclatura                      ")
            Sql.AppendLine("     from                                   ")
            Sql.AppendLine("          (                                 ")
            ' Ids are listed as 1, 3, 2 and the query has no ORDER BY, so callers must not rely on
            ' row order. Each code fits the 'XX.XXX' mask of ICPoderExecutivo; for example,
            ' '10.131' holds five digits.
            Sql.AppendLine("                      select 01 Id, '10.131' codigo , rtrim(ltrim('Poder Executivo - Prefeitura Municipal  ')) Nomenclatura ")
            Sql.AppendLine("            union all select 03 Id, '10.132' codigo , rtrim(ltrim('Poder Executivo - RPPS Municipal        ')) Nomenclatura ")
            Sql.AppendLine("            union all select 02 Id, '20.231' codigo , rtrim(ltrim('Poder Legislativo - Câmara Municipal    ')) Nomenclatura ")
            ' The alias only names the derived table, which the outer select requires. It has no
            ' link to ConjuntoDeInfComplementaresDb.
            Sql.AppendLine("          )ConjuntoDeInfComplementares      ")
            Sql.AppendLine("                                            ")
            Sql.AppendLine("                                            ")
            Return Sql.ToString
        End Function

    End Class

End Namespace
