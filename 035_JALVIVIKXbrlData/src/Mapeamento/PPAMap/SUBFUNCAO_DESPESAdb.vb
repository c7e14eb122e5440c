' Reads rows of SUBFUNCAO_DESPESA with Dapper, using the connection held by the EntityDb base
' class. GetAll runs the text built by GetSql and returns the rows as SUBFUNCAO_DESPESA objects.
' The selected column names are the same as those in SUBFUNCAO_DESPESAdbMap, so that map can bind
' them once it is registered.
Imports System.Text
Imports Dapper
Imports Dapper.FluentMap
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.PPA
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities


Namespace Mapeamento.PPAMap
Class SUBFUNCAO_DESPESAdb
    Inherits EntityDb
    Implements IRepositorySUBFUNCAO_DESPESA

    Public Sub New(parConnection As IDbConnection)
        MyBase.New(parConnection)

    End Sub

    ''' <summary>
    ''' No parameters and no filter are used, so the result covers the whole table and may be empty.
    ''' </summary>
    Public Function GetAll() As IEnumerable(Of SUBFUNCAO_DESPESA) Implements IRepositorySUBFUNCAO_DESPESA.GetAll
        Return _Connection.Query(Of SUBFUNCAO_DESPESA)(GetSql())
    End Function

    Friend Function GetSql() As String
        Dim sql As StringBuilder
        sql = New StringBuilder()

        sql.Clear()
        ' AppendLine ends each fragment with a line break, so the padding and the breaks keep
        ' keywords and column names apart in the final text.
        sql.AppendLine("                                               ")
        sql.AppendLine("                                               ")
        sql.AppendLine("   Select                                      ")
        sql.AppendLine("          CD_SUBFUNCAO,                        ")
        sql.AppendLine("          DS_SUBFUNCAO,                        ")
        sql.AppendLine("          DT_ANO_CRIACAO,                      ")
        sql.AppendLine("          DT_MES_CRIACAO,                      ")
        sql.AppendLine("          ANO_INICIO_VIGENCIA,                 ")
        sql.AppendLine("          ANO_FIM_VIGENCIA,                    ")
        sql.AppendLine("          ID_SITUACAO                          ")
        ' There is no WHERE clause, so every row is read.
        sql.AppendLine("     from                                      ")
        sql.AppendLine("          SUBFUNCAO_DESPESA whith(nolock)      ")
        sql.AppendLine("                                               ")
        Return sql.ToString()
    End Function


End Class
End Namespace
