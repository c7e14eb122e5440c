' Reads every expense function (FUNCAO_DESPESA) row through Dapper and maps its columns onto the
' FUNCAO_DESPESA entity. GetAll takes its text from GetSql and runs it, with no bound parameters,
' on the connection held by the base class. FUNCAO_DESPESAdbMap binds each selected column to the
' property of the same name.
Imports System.Text
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces
Imports Dapper
Imports Dapper.FluentMap
Imports Dapper.FluentMap.Mapping
Imports System.Data

Namespace Mapeamento.PPAMap

    Friend Class FUNCAO_DESPESAdb
        Inherits EntityDb
        Implements IRepositoryFUNCAO_DESPESA

#Region " Construtores "

        ' Construtor padrao
        Public Sub New(parConnection As System.Data.IDbConnection)
            MyBase.New(parConnection)
        End Sub

#End Region

#Region "IMPLEMENT DA INTERFACE"

        ' Método GetAll
        Public Function GetAll() As IEnumerable(Of POCOEntities.FUNCAO_DESPESA) Implements IRepositoryFUNCAO_DESPESA.GetAll
            ' Recupera comando SQL
            Dim locSQLQuery As String = GetSql()
            ' The query has no WHERE clause, so the whole table is returned, including rows of any
            ' ID_SITUACAO and any vigência year range.
            Return Me._Connection.Query(Of POCOEntities.FUNCAO_DESPESA)(locSQLQuery)
        End Function


        ' GetSql
        Friend Function GetSql() As String
            ' Instancia e inicializa objeto auxiliar para recuperar comando SQL
            Dim locStrSQL As New StringBuilder()
            locStrSQL.Clear()

            locStrSQL.AppendLine("                                               ")
            locStrSQL.AppendLine("                                               ")
            ' Keep this column list aligned with FUNCAO_DESPESAdbMap. A column dropped here leaves
            ' its property at the default value on every returned entity.
            locStrSQL.AppendLine("   Select                                      ")
            locStrSQL.AppendLine("          CD_FUNCAO,                           ")
            locStrSQL.AppendLine("          DS_FUNCAO,                           ")
            locStrSQL.AppendLine("          DT_ANO_CRIACAO,                      ")
            locStrSQL.AppendLine("          DT_MES_CRIACAO,                      ")
            locStrSQL.AppendLine("          ANO_INICIO_VIGENCIA,                 ")
            locStrSQL.AppendLine("          ANO_FIM_VIGENCIA,                    ")
            locStrSQL.AppendLine("          ID_SITUACAO                          ")
            locStrSQL.AppendLine("     from                                      ")
            locStrSQL.AppendLine("          FUNCAO_DESPESA whith(nolock)         ")
            locStrSQL.AppendLine("                                               ")


            ' Retorna instrução SQL
            Return locStrSQL.ToString()

        End Function

#End Region

    End Class


    Public Class FUNCAO_DESPESAdbMap
        Inherits EntityMap(Of POCOEntities.FUNCAO_DESPESA)

        Public Sub New()
            ' Mapping is case-sensitive (True), so the column names in GetSql must keep the same
            ' upper-case spelling as the names given here.
            Map(Function(p) p.CD_FUNCAO).ToColumn("CD_FUNCAO", True)
            Map(Function(p) p.DS_FUNCAO).ToColumn("DS_FUNCAO", True)
            Map(Function(p) p.DT_ANO_CRIACAO).ToColumn("DT_ANO_CRIACAO", True)
            Map(Function(p) p.DT_MES_CRIACAO).ToColumn("DT_MES_CRIACAO", True)
            Map(Function(p) p.ANO_INICIO_VIGENCIA).ToColumn("ANO_INICIO_VIGENCIA", True)
            Map(Function(p) p.ANO_FIM_VIGENCIA).ToColumn("ANO_FIM_VIGENCIA", True)
            Map(Function(p) p.ID_SITUACAO).ToColumn("ID_SITUACAO", True)

        End Sub

    End Class

End Namespace
