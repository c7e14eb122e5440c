' Reads chart-of-accounts entries (PLANO_CONTA) through Dapper. It returns either the whole table
' or only the entries of origin ID 2 whose vigência covers the end of an exercise year. Each
' public method gets SQL text from a Friend builder and runs it on the connection held by the base
' class, with no bound parameters. The vigência query adds occurrence data (Tipo and
' cdContaCorrenteTC), which PLANO_CONTAdbMap binds along with the base columns.
Imports System.Text
Imports Dapper
Imports Dapper.FluentMap
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces

Namespace Mapeamento.PPAMap

    Friend Class PLANO_CONTAdb
        Inherits EntityDb
        Implements IRepositoryPLANO_CONTA

#Region " Construtores "

        ' Construtor padrão
        Public Sub New(parConnection As System.Data.IDbConnection)
            MyBase.New(parConnection)
        End Sub

#End Region

        ' GetAll
        Public Function GetAll() As IEnumerable(Of POCOEntities.PLANO_CONTA) Implements IRepositoryPLANO_CONTA.GetAll
            ' Recupera comando SQL
            Dim locSQLQuery As String = GetSql()
            ' GetSql reads PLANO_CONTA alone, so no occurrence, level, vigência or origin filter
            ' applies. Tipo and cdContaCorrenteTC stay at their default values on every entity
            ' returned.
            Return Me._Connection.Query(Of POCOEntities.PLANO_CONTA)(locSQLQuery)
        End Function

        ' GetSql
        Friend Function GetSql() As String
            ' Instancia e inicializa objeto auxiliar para recuperar comando SQL
            Dim locStrSQL As New StringBuilder()
            locStrSQL.Clear()
            locStrSQL.AppendLine("                                                    ")
            locStrSQL.AppendLine("   Select                                           ")
            locStrSQL.AppendLine("          ID                                        ")
            locStrSQL.AppendLine("        , CODIGO                                    ")
            locStrSQL.AppendLine("        , ID_PLANO_CONTA_NIVEL                      ")
            locStrSQL.AppendLine("        , DsHash                                    ")
            locStrSQL.AppendLine("     from                                           ")
            locStrSQL.AppendLine("          PLANO_CONTA whith(nolock)                 ")
            locStrSQL.AppendLine("                                                    ")

            Return locStrSQL.ToString()

        End Function


        Public Function getByVigencia(parExercicio As Short) As IEnumerable(Of POCOEntities.PLANO_CONTA) Implements IRepositoryPLANO_CONTA.getByVigencia
            ' The result depends on the join chain and date condition built by GetSqlporVigencia,
            ' not on GetSql.
            Dim locSQLQuery As String = GetSqlporVigencia(parExercicio)
            Return Me._Connection.Query(Of POCOEntities.PLANO_CONTA)(locSQLQuery)
        End Function


        ''' <summary>
        ''' The inner joins keep only accounts that have an occurrence, level, vigência and origin
        ''' row. An account with several occurrences comes back once per occurrence, each time with
        ''' that occurrence's Tipo and cdContaCorrenteTC.
        ''' </summary>
        Friend Function GetSqlporVigencia(parExercicio As Short) As String
            ' Instancia e inicializa objeto auxiliar para recuperar comando SQL
            Dim locStrSQL As New StringBuilder()
            ' A year outside 1 to 9999 makes the Date constructor throw before the SQL is built.
            ' Using 31 December means a vigência must still be in force on the last day of the
            ' exercise year.
            Dim locDataRef As New Date(parExercicio, 12, 31)

            locStrSQL.AppendLine(" SELECT                                       ")
            locStrSQL.AppendLine("    N.ID                                      ")
            locStrSQL.AppendLine("  , N.CODIGO                                  ")
            locStrSQL.AppendLine("  , N.ID_PLANO_CONTA_NIVEL                    ")
            locStrSQL.AppendLine("  , N.DsHash                                  ")
            locStrSQL.AppendLine("  , NO1.Tipo                                  ")
            locStrSQL.AppendLine("  , NO1.cdContaCorrenteTC                                ")
            locStrSQL.AppendLine(" FROM dbo.PLANO_CONTA N                                  ")
            locStrSQL.AppendLine(" INNER JOIN dbo.PLANO_CONTA_OCORRENCIA NO1               ")
            locStrSQL.AppendLine("         ON N.ID = NO1.ID_PLANO_CONTA                    ")
            locStrSQL.AppendLine(" INNER JOIN dbo.PLANO_CONTA_NIVEL NN                     ")
            locStrSQL.AppendLine("         ON NN.ID = N.ID_PLANO_CONTA_NIVEL               ")
            locStrSQL.AppendLine(" INNER JOIN dbo.PLANO_CONTA_VIGENCIA NV                  ")
            locStrSQL.AppendLine("         ON NV.ID = NN.ID_PLANO_CONTA_VIGENCIA           ")
            locStrSQL.AppendLine(" INNER JOIN dbo.PLANO_CONTA_ORIGEM Origem                ")
            locStrSQL.AppendLine("         ON Origem.ID = NV.ID_PLANO_CONTA_ORIGEM         ")
            locStrSQL.AppendLine(" WHERE Origem.ID = 2                                     ")
            ' For exercise year N the literal is '12/31/N', and BETWEEN includes both the start
            ' and the final vigência dates.
            locStrSQL.AppendLine(String.Format("  And '{0}' BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA", locDataRef.ToString("MM/dd/yyyy")))

            ' Retorna instrução SQL
            Return locStrSQL.ToString()
        End Function

    End Class

    Friend Class PLANO_CONTAdbMap
        Inherits EntityMap(Of POCOEntities.PLANO_CONTA)

        Public Sub New()
            ' Mapping is case-sensitive, so mixed-case names such as cdContaCorrenteTC must match
            ' exactly as they are written in the SELECT text.
            Map(Function(p) p.ID).ToColumn("ID", True)
            Map(Function(p) p.CODIGO).ToColumn("CODIGO", True)
            Map(Function(p) p.ID_PLANO_CONTA_NIVEL).ToColumn("ID_PLANO_CONTA_NIVEL", True)
            Map(Function(p) p.DsHash).ToColumn("DsHash", True)
            Map(Function(p) p.Tipo).ToColumn("Tipo", True)
            Map(Function(p) p.cdContaCorrenteTC).ToColumn("cdContaCorrenteTC", True)
        End Sub

    End Class

End Namespace
