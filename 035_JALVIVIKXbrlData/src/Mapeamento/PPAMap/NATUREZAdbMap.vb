' Reads budget nature codes (NATUREZA) through Dapper. It returns either all codes of origin ID 2
' or only those whose vigência covers the end of a given exercise year. Both public methods get
' SQL text from a Friend builder and run it on the connection held by the base class, with no
' bound parameters. The join chain goes through NATUREZA_TIPO_ORIGEM, which links a vigência to
' both its origin and its nature type, and the type ID is returned as ID_NATUREZA_TIPO.
' NATUREZAdbMap binds these columns to the entity's properties.
Imports System.Text
Imports Dapper
Imports Dapper.FluentMap
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces

Namespace Mapeamento.PPAMap

    Friend Class NATUREZAdb
        Inherits EntityDb
        Implements IRepositoryNATUREZA

#Region " Construtores "

        ' Construtor padrão
        Public Sub New(parConnection As System.Data.IDbConnection)
            MyBase.New(parConnection)
        End Sub

#End Region

        ' Método GetAll
        Public Function GetAll() As IEnumerable(Of POCOEntities.NATUREZA) Implements IRepositoryNATUREZA.GetAll
            ' Recupera comando SQL
            Dim locSQLQuery As String = GetSql()
            ' The inner joins drop any nature code that lacks an occurrence, level, vigência,
            ' type-origin, origin or type row. A code with several occurrences appears once per
            ' occurrence.
            Return Me._Connection.Query(Of POCOEntities.NATUREZA)(locSQLQuery)
        End Function

        ' GetSql
        Friend Function GetSql() As String
            ' Instancia e inicializa objeto auxiliar para recuperar comando SQL
            Dim locStrSQL As New StringBuilder()
            locStrSQL.Clear()
            locStrSQL.AppendLine("                                      ")
            locStrSQL.AppendLine("  SELECT                              ")
            locStrSQL.AppendLine("          Nat.ID                      ")
            locStrSQL.AppendLine("        , Nat.CODIGO                  ")
            locStrSQL.AppendLine("        , Nat.ID_NATUREZA_NIVEL       ")
            locStrSQL.AppendLine("        , Nat.DsHash                  ")
            ' The alias gives the type ID the column name NATUREZAdbMap expects for
            ' ID_Natureza_Tipo. Without it, the column would come back as a second column named ID
            ' alongside Nat.ID.
            locStrSQL.AppendLine("        , Tipo.ID AS ID_NATUREZA_TIPO ")
            locStrSQL.AppendLine("        , Ocor.TIPO                   ")
            locStrSQL.AppendLine("  FROM                                ")
            locStrSQL.AppendLine("  NATUREZA Nat with(nolock)           ")
            locStrSQL.AppendLine("   join NATUREZA_OCORRENCIA           Ocor      ")
            locStrSQL.AppendLine("     on Ocor.ID_NATUREZA            = Nat.ID    ")
            locStrSQL.AppendLine("   join NATUREZA_NIVEL                Niv       ")
            locStrSQL.AppendLine("     on Nat.ID_NATUREZA_NIVEL       = Niv.ID    ")
            locStrSQL.AppendLine("   join NATUREZA_VIGENCIA             Vig       ")
            locStrSQL.AppendLine("     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID    ")
            locStrSQL.AppendLine("   join NATUREZA_TIPO_ORIGEM          TpOrig    ")
            locStrSQL.AppendLine("     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID ")
            locStrSQL.AppendLine("   join NATUREZA_ORIGEM               Origem    ")
            locStrSQL.AppendLine("     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID ")
            locStrSQL.AppendLine("   join NATUREZA_TIPO                 Tipo      ")
            locStrSQL.AppendLine("     on TpOrig.ID_NATUREZA_TIPO     = Tipo.ID   ")
            ' Only the origin filter applies, so codes from every vigência period of origin 2 are
            ' mixed in one result.
            locStrSQL.AppendLine("  WHERE Origem.ID = 2                           ")
            locStrSQL.AppendLine("                                                ")

            Return locStrSQL.ToString()

        End Function

        ' Método getByVigencia
        Public Function getByVigencia(parExercicio As Short) As IEnumerable(Of POCOEntities.NATUREZA) Implements IRepositoryNATUREZA.getByVigencia
            ' Recupera comando SQL
            Dim locSQLQuery As String = GetSqlporVigencia(parExercicio)
            ' The duplicate and omission rules of GetAll also hold here, but only rows whose
            ' vigência covers the reference date are kept.
            Return Me._Connection.Query(Of POCOEntities.NATUREZA)(locSQLQuery)
        End Function

        ''' <summary>
        ''' Builds the same join chain as GetSql plus a date condition on NATUREZA_VIGENCIA. Unlike
        ''' GetSql, it puts no nolock hint on NATUREZA.
        ''' </summary>
        Friend Function GetSqlporVigencia(parExercicio As Short) As String
            ' Instancia e inicializa objeto auxiliar para recuperar comando SQL
            Dim locStrSQL As New StringBuilder()
            ' The Date constructor throws for a year outside 1 to 9999, so an invalid exercise
            ' fails before the query is built. Using 31 December means a vigência must still be
            ' open on the last day of the year.
            Dim parAno As New Date(parExercicio, 12, 31)

            locStrSQL.AppendLine("  SELECT NAT.ID,                               ")
            locStrSQL.AppendLine("         NAT.CODIGO,                           ")
            locStrSQL.AppendLine("         NAT.ID_NATUREZA_NIVEL,                ")
            locStrSQL.AppendLine("         NAT.DSHASH,                           ")
            locStrSQL.AppendLine("         TIPO.ID AS ID_NATUREZA_TIPO,          ")
            locStrSQL.AppendLine("         Ocor.TIPO                             ")
            locStrSQL.AppendLine("  FROM NATUREZA                      Nat       ")
            locStrSQL.AppendLine("  join NATUREZA_OCORRENCIA           Ocor      ")
            locStrSQL.AppendLine("    on Ocor.ID_NATUREZA            = Nat.ID    ")
            locStrSQL.AppendLine("  join NATUREZA_NIVEL                Niv       ")
            locStrSQL.AppendLine("    on Nat.ID_NATUREZA_NIVEL       = Niv.ID    ")
            locStrSQL.AppendLine("  join NATUREZA_VIGENCIA             Vig       ")
            locStrSQL.AppendLine("    on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID    ")
            locStrSQL.AppendLine("  join NATUREZA_TIPO_ORIGEM          TpOrig    ")
            locStrSQL.AppendLine("    on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID ")
            locStrSQL.AppendLine("  join NATUREZA_ORIGEM               Origem    ")
            locStrSQL.AppendLine("    on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID ")
            locStrSQL.AppendLine("  join NATUREZA_TIPO                 Tipo      ")
            locStrSQL.AppendLine("    on TpOrig.ID_NATUREZA_TIPO     = Tipo.ID   ")
            locStrSQL.AppendLine(" WHERE Origem.ID = 2                           ")
            ' For exercise year N the text becomes '12/31/N' BETWEEN start AND end, and BETWEEN
            ' includes both bounds.
            locStrSQL.AppendLine(String.Format("  AND '{0}' BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA", parAno.ToString("MM/dd/yyyy")))

            ' Retorna instrução SQL
            Return locStrSQL.ToString()

        End Function

    End Class

    Public Class NATUREZAdbMap
        Inherits EntityMap(Of POCOEntities.NATUREZA)

        Public Sub New()
            Map(Function(p) p.ID).ToColumn("ID", True)
            Map(Function(p) p.CODIGO).ToColumn("CODIGO", True)
            Map(Function(p) p.ID_NATUREZA_NIVEL).ToColumn("ID_NATUREZA_NIVEL", True)
            Map(Function(p) p.DsHash).ToColumn("DsHash", True)
            ' The property ID_Natureza_Tipo is linked to the aliased column ID_NATUREZA_TIPO only
            ' through this explicit name, because the two differ in casing and matching is
            ' case-sensitive.
            Map(Function(p) p.ID_Natureza_Tipo).ToColumn("ID_NATUREZA_TIPO", True)
            Map(Function(p) p.Tipo).ToColumn("Tipo", True)
        End Sub

    End Class

End Namespace
