' Reads funding source/destination codes (FONTEDESTINACAO) through Dapper and maps the result
' columns onto the FONTEDESTINACAO entity. Each public query method gets SQL text from a Friend
' builder and runs it with Query(Of T) on the connection held by the base class. No parameters are
' bound; values are written straight into the text. Both queries join each code to its occurrence,
' level, vigência and origin rows and keep only origin ID 2, and the vigência variant also narrows
' the result to one exercise year. FONTEDESTINACAOdbMap binds the selected column names to entity
' properties.
Imports System.Text
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces
Imports Dapper
Imports Dapper.FluentMap
Imports Dapper.FluentMap.Mapping
Imports System.Data

Namespace Mapeamento.PPAMap

    ''' <summary>
    ''' Every call builds a fresh SQL string, so nothing from one query carries into the next.
    ''' </summary>
    Public Class FONTEDESTINACAOdb
        Inherits EntityDb
        Implements IRepositoryFONTEDESTINACAO

#Region " Construtores "

        ' Construtor padrao
        Public Sub New(parConnection As System.Data.IDbConnection)
            MyBase.New(parConnection)
        End Sub

#End Region

#Region "IMPLEMENT DA INTERFACE"

        ' Método GetAll
        Public Function GetAll() As IEnumerable(Of POCOEntities.FONTEDESTINACAO) Implements IRepositoryFONTEDESTINACAO.GetAll
            ' Recupera comando SQL
            Dim locSQLQuery As String = GetSql()
            ' Tipo is not selected here, so it keeps its default value on each entity. Because the
            ' joins are inner, a code with no occurrence row is left out, and a code with several
            ' occurrences comes back once per occurrence.
            Return Me._Connection.Query(Of POCOEntities.FONTEDESTINACAO)(locSQLQuery)
        End Function

        ' GetSql
        Friend Function GetSql() As String
            ' Instancia e inicializa objeto auxiliar para recuperar comando SQL
            Dim locStrSQL As New StringBuilder()
            locStrSQL.Clear()

            locStrSQL.AppendLine("                                              ")
            locStrSQL.AppendLine(" SELECT                                       ")
            locStrSQL.AppendLine("         DES.ID                               ")
            locStrSQL.AppendLine("       , DES.CODIGO                           ")
            locStrSQL.AppendLine("       , DES.ID_FONTEDESTINACAO_NIVEL         ")
            locStrSQL.AppendLine("       , DES.DSHASH                           ")
            locStrSQL.AppendLine(" FROM                                         ")
            ' With(nolock) lets the read proceed without waiting on locks held by writers on
            ' FONTEDESTINACAO; the joined tables carry no such hint.
            locStrSQL.AppendLine("      FONTEDESTINACAO DES With(nolock)        ")
            locStrSQL.AppendLine("                                              ")
            locStrSQL.AppendLine(" JOIN FONTEDESTINACAO_OCORRENCIA Ocor         ")
            locStrSQL.AppendLine("   ON Des.ID = Ocor.ID_FONTEDESTINACAO        ")
            locStrSQL.AppendLine(" JOIN FONTEDESTINACAO_NIVEL Niv                  ")
            locStrSQL.AppendLine("   ON Des.ID_FONTEDESTINACAO_NIVEL = Niv.ID      ")
            locStrSQL.AppendLine(" JOIN FONTEDESTINACAO_VIGENCIA Vig               ")
            locStrSQL.AppendLine("   ON Niv.ID_FONTEDESTINACAO_VIGENCIA = Vig.ID   ")
            locStrSQL.AppendLine(" JOIN FONTEDESTINACAO_ORIGEM Origem              ")
            locStrSQL.AppendLine("   ON Vig.ID_FONTEDESTINACAO_ORIGEM = Origem.ID  ")
            ' There is no vigência filter here, so codes from every vigência period of origin 2
            ' are returned together.
            locStrSQL.AppendLine(" WHERE Origem.ID = 2                             ")

            ' Retorna instrução SQL
            Return locStrSQL.ToString()

        End Function

        ' Método getByVigencia
        Public Function getByVigencia(parExercicio As Short) As IEnumerable(Of POCOEntities.FONTEDESTINACAO) Implements IRepositoryFONTEDESTINACAO.getByVigencia
            ' Recupera comando SQL
            Dim locSQLQuery As String = GetSqlporVigencia(parExercicio)
            Return _Connection.Query(Of POCOEntities.FONTEDESTINACAO)(locSQLQuery)
        End Function

        ' GetSqlporVigencia
        Friend Function GetSqlporVigencia(parExercicio As Short) As String
            ' Instancia e inicializa objeto auxiliar para recuperar comando SQL
            Dim locStrSQL As New StringBuilder()
            ' Fixing the reference day to 31 December means a vigência counts only if it is still
            ' in force on the last day of the exercise year; a period that closed earlier in that
            ' year is excluded. A year outside 1 to 9999, such as 0 or a negative Short, makes the
            ' Date constructor throw before any SQL is built.
            Dim parAno As New Date(parExercicio, 12, 31)

            locStrSQL.AppendLine(" SELECT DES.ID,                                  ")
            locStrSQL.AppendLine("        DES.CODIGO,                              ")
            locStrSQL.AppendLine("        DES.ID_FONTEDESTINACAO_NIVEL,            ")
            locStrSQL.AppendLine("        DES.DSHASH,                              ")
            ' COALESCE turns a missing occurrence type into a single space, so Tipo is never
            ' Nothing on entities from this query.
            locStrSQL.AppendLine("        COALESCE(Ocor.Tipo,' ') AS Tipo          ")
            locStrSQL.AppendLine("  FROM FONTEDESTINACAO Des                       ")
            locStrSQL.AppendLine("  JOIN FONTEDESTINACAO_OCORRENCIA Ocor           ")
            locStrSQL.AppendLine("    ON Des.ID = Ocor.ID_FONTEDESTINACAO          ")
            locStrSQL.AppendLine("  JOIN FONTEDESTINACAO_NIVEL Niv                 ")
            locStrSQL.AppendLine("    ON Des.ID_FONTEDESTINACAO_NIVEL = Niv.ID     ")
            locStrSQL.AppendLine("  JOIN FONTEDESTINACAO_VIGENCIA Vig              ")
            locStrSQL.AppendLine("    ON Niv.ID_FONTEDESTINACAO_VIGENCIA = Vig.ID  ")
            locStrSQL.AppendLine("  JOIN FONTEDESTINACAO_ORIGEM Origem             ")
            locStrSQL.AppendLine("    ON Vig.ID_FONTEDESTINACAO_ORIGEM = Origem.ID ")
            locStrSQL.AppendLine(" WHERE Origem.ID = 2                             ")
            ' For exercise year N the condition reads '12/31/N' BETWEEN start AND end. BETWEEN
            ' includes both bounds, so a vigência that starts or ends exactly on that day still
            ' matches.
            locStrSQL.AppendLine(String.Format("   AND '{0}' BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA ", parAno.ToString("MM/dd/yyyy")))


            ' Retorna instrução SQL
            Return locStrSQL.ToString()

        End Function

#End Region

    End Class


    Friend Class FONTEDESTINACAOdbMap
        Inherits EntityMap(Of POCOEntities.FONTEDESTINACAO)

        Public Sub New()
            ' The True argument makes each column match case-sensitive, so renaming or re-casing a
            ' column in the SELECT texts breaks the binding of that property.
            Map(Function(p) p.ID).ToColumn("ID", True)
            Map(Function(p) p.CODIGO).ToColumn("CODIGO", True)
            Map(Function(p) p.ID_FONTEDESTINACAO_NIVEL).ToColumn("ID_FONTEDESTINACAO_NIVEL", True)
            Map(Function(p) p.DSHASH).ToColumn("DSHASH", True)
            Map(Function(p) p.Tipo).ToColumn("Tipo", True)
        End Sub

    End Class
End Namespace
