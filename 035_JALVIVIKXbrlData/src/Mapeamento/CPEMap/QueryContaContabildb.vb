' Loads every row of QueryContaContabil through Dapper and returns the rows as QueryContaContabil
' objects. QueryContaContabildb gets its connection through the EntityDb base. GetAll takes a
' fixed SELECT text from GetSql, runs it on that connection, and Dapper fills each object from the
' result columns. QueryContaContabildbMap ties each of the 43 selected columns to a property by
' exact name, so the select list and the map must change together. The map applies only once it is
' registered with FluentMapper.
Imports System.Data
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE.POCOEntities
Imports Dapper
Imports FM = Dapper.FluentMap
Imports FM_MAP = Dapper.FluentMap.Mapping

Namespace Mapeamento.CPEMap
    ''' <summary>
    ''' Keeps no state of its own beyond the connection that the base class holds as _Connection,
    ''' which GetAll reads.
    ''' </summary>
    Friend Class QueryContaContabildb : Inherits EntityDb : Implements IRepositoryQueryContaContabil

        ''' <summary>
        ''' No query runs at construction; the connection is first used when GetAll is called.
        ''' </summary>
        Public Sub New(parConnection As IDbConnection)
            MyBase.New(parConnection)
        End Sub

        ''' <summary>
        ''' Builds the SQL on every call, so GetSql's text alone decides which rows and columns come
        ''' back. With no parameters and no WHERE clause, the result is the whole QueryContaContabil
        ''' source.
        ''' </summary>
        Public Function GetAll() As IEnumerable(Of QueryContaContabil) Implements IRepositoryQueryContaContabil.GetAll
            Dim sql = GetSql()
            ' Dapper's Query buffers by default, so all rows are read into a list before this
            ' returns, and the returned sequence does not hold the connection. Dapper opens the
            ' connection for the call if it is closed and closes it again afterwards. An empty
            ' source gives an empty sequence, not Nothing.
            Dim q = SqlMapper.Query(Of QueryContaContabil)(_Connection, sql)
            Return q
        End Function

        ''' <summary>
        ''' SQl Para manipulação
        ''' </summary>
        Friend Function GetSql() As String
            Dim sqlBuilder As New System.Text.StringBuilder
            sqlBuilder.Clear()

            ' The blank padded lines and trailing spaces are only layout and SQL ignores them, so
            ' the statement is just the select list and the FROM clause.
            sqlBuilder.AppendLine("                                                                ")
            sqlBuilder.AppendLine("                                                                ")
            ' Each selected column name is what QueryContaContabildbMap looks for. The lower-case
            ' spellings idcontaoriginaltc and cdnivelcontabil are matched by the same lower-case
            ' names in the map; for example, property CdNivelContabil is filled from the column
            ' written cdnivelcontabil.
            sqlBuilder.AppendLine("   Select                                                       ")
            sqlBuilder.AppendLine("          cdContaContabil                                       ")
            sqlBuilder.AppendLine("        , idContaContabil                                       ")
            sqlBuilder.AppendLine("        , dsContaContabil                                       ")
            sqlBuilder.AppendLine("        , idContaCorrente                                       ")
            sqlBuilder.AppendLine("        , idSistemaConta                                        ")
            sqlBuilder.AppendLine("        , idNaturezaConta                                       ")
            sqlBuilder.AppendLine("        , idInversaoSaldo                                       ")
            sqlBuilder.AppendLine("        , idContaDeposito                                       ")
            sqlBuilder.AppendLine("        , idOperacao                                            ")
            sqlBuilder.AppendLine("        , cdGrupoUnidadeGestora                                 ")
            sqlBuilder.AppendLine("        , cdUGVinculada                                         ")
            sqlBuilder.AppendLine("        , cdFonteRecurso                                        ")
            sqlBuilder.AppendLine("        , cdAplicacao                                           ")
            sqlBuilder.AppendLine("        , idTipoContaTC                                         ")
            sqlBuilder.AppendLine("        , idContaContabilTC                                     ")
            sqlBuilder.AppendLine("        , cdElencoPadraoTC                                      ")
            sqlBuilder.AppendLine("        , cdSubtipoLancamento                                   ")
            sqlBuilder.AppendLine("        , idcontaoriginaltc                                     ")
            sqlBuilder.AppendLine("        , cdUnidadeGestora                                      ")
            sqlBuilder.AppendLine("        , cdUGCriacao                                           ")
            sqlBuilder.AppendLine("        , cdnivelcontabil                                       ")
            sqlBuilder.AppendLine("        , cdContaOriginal                                       ")
            sqlBuilder.AppendLine("        , cdOrigemDestino                                       ")
            sqlBuilder.AppendLine("        , idContaTransito                                       ")
            sqlBuilder.AppendLine("        , idContaRetificadora                                   ")
            sqlBuilder.AppendLine("        , cdGrupoContabil                                       ")
            sqlBuilder.AppendLine("        , idVerificaLancamento                                  ")
            sqlBuilder.AppendLine("        , idEventoAutomatico                                    ")
            sqlBuilder.AppendLine("        , cdContraAutomatica                                    ")
            sqlBuilder.AppendLine("        , cdContaContabilPNAFM                                  ")
            sqlBuilder.AppendLine("        , cdCategoriaNivel1                                     ")
            sqlBuilder.AppendLine("        , cdCategoriaNivel2                                     ")
            sqlBuilder.AppendLine("        , cdCategoriaNivel3                                     ")
            sqlBuilder.AppendLine("        , cdCategoriaNivel4                                     ")
            sqlBuilder.AppendLine("        , cdCategoriaNivel5                                     ")
            sqlBuilder.AppendLine("        , cdCategoriaNivel6                                     ")
            sqlBuilder.AppendLine("        , cdCategoriaNivel7                                     ")
            sqlBuilder.AppendLine("        , cdCategoriaNivel8                                     ")
            sqlBuilder.AppendLine("        , dtAnoCriacao                                          ")
            sqlBuilder.AppendLine("        , dtMesCriacao                                          ")
            sqlBuilder.AppendLine("        , idPlanoContaVigencia                                  ")
            sqlBuilder.AppendLine("        , idPlanoContaNivel                                     ")
            sqlBuilder.AppendLine("        , idIndicadorSuperavit                                  ")
            sqlBuilder.AppendLine("     from                                                       ")
            ' Nothing follows the FROM clause, so every row is read and the row order is whatever
            ' the server returns.
            sqlBuilder.AppendLine("          QueryContaContabil whith(nolock)                      ")
            sqlBuilder.AppendLine("                                                                ")


            ' ToString gives the full text with a line break after each AppendLine, including the
            ' two leading blank lines.
            Return sqlBuilder.ToString
        End Function


    End Class

    ''' <summary>
    ''' Lists the same 43 columns as GetSql's select list, in the same order. Order does not affect
    ''' matching, but keeping it makes a column missing from either side easy to spot.
    ''' </summary>
    Friend Class QueryContaContabildbMap : Inherits FM_MAP.EntityMap(Of QueryContaContabil)
        Public Sub New()
            ' True makes the match case-sensitive, so the string must equal the result column name
            ' exactly. Adding a column means adding it both to GetSql and here, with identical
            ' spelling.
            Me.Map(Function(p) p.CdContaContabil).ToColumn("cdContaContabil", True)
            Me.Map(Function(p) p.IdContaContabil).ToColumn("idContaContabil", True)
            Me.Map(Function(p) p.DsContaContabil).ToColumn("dsContaContabil", True)
            Me.Map(Function(p) p.IdContaCorrente).ToColumn("idContaCorrente", True)
            Me.Map(Function(p) p.IdSistemaConta).ToColumn("idSistemaConta", True)
            Me.Map(Function(p) p.IdNaturezaConta).ToColumn("idNaturezaConta", True)
            Me.Map(Function(p) p.IdInversaoSaldo).ToColumn("idInversaoSaldo", True)
            Me.Map(Function(p) p.IdContaDeposito).ToColumn("idContaDeposito", True)
            Me.Map(Function(p) p.IdOperacao).ToColumn("idOperacao", True)
            Me.Map(Function(p) p.CdGrupoUnidadeGestora).ToColumn("cdGrupoUnidadeGestora", True)
            Me.Map(Function(p) p.CdUGVinculada).ToColumn("cdUGVinculada", True)
            Me.Map(Function(p) p.CdFonteRecurso).ToColumn("cdFonteRecurso", True)
            Me.Map(Function(p) p.CdAplicacao).ToColumn("cdAplicacao", True)
            Me.Map(Function(p) p.IdTipoContaTC).ToColumn("idTipoContaTC", True)
            Me.Map(Function(p) p.IdContaContabilTC).ToColumn("idContaContabilTC", True)
            Me.Map(Function(p) p.CdElencoPadraoTC).ToColumn("cdElencoPadraoTC", True)
            Me.Map(Function(p) p.CdSubtipoLancamento).ToColumn("cdSubtipoLancamento", True)
            ' The property is IdContaOriginaltc, but the column is all lower-case, as it is
            ' written in GetSql. With case-sensitive matching, the two spellings must stay
            ' identical.
            Me.Map(Function(p) p.IdContaOriginaltc).ToColumn("idcontaoriginaltc", True)
            Me.Map(Function(p) p.CdUnidadeGestora).ToColumn("cdUnidadeGestora", True)
            Me.Map(Function(p) p.CdUGCriacao).ToColumn("cdUGCriacao", True)
            ' Same case as idcontaoriginaltc: property CdNivelContabil reads the lower-case column
            ' cdnivelcontabil.
            Me.Map(Function(p) p.CdNivelContabil).ToColumn("cdnivelcontabil", True)
            Me.Map(Function(p) p.CdContaOriginal).ToColumn("cdContaOriginal", True)
            Me.Map(Function(p) p.CdOrigemDestino).ToColumn("cdOrigemDestino", True)
            Me.Map(Function(p) p.IdContaTransito).ToColumn("idContaTransito", True)
            Me.Map(Function(p) p.IdContaRetificadora).ToColumn("idContaRetificadora", True)
            Me.Map(Function(p) p.CdGrupoContabil).ToColumn("cdGrupoContabil", True)
            Me.Map(Function(p) p.IdVerificaLancamento).ToColumn("idVerificaLancamento", True)
            Me.Map(Function(p) p.IdEventoAutomatico).ToColumn("idEventoAutomatico", True)
            Me.Map(Function(p) p.CdContraAutomatica).ToColumn("cdContraAutomatica", True)
            Me.Map(Function(p) p.CdContaContabilPNAFM).ToColumn("cdContaContabilPNAFM", True)
            ' The category levels 1 through 8 are eight separate columns, each with its own entry,
            ' not a collection. A ninth level would need a new column in GetSql, a new property
            ' and a new entry here.
            Me.Map(Function(p) p.CdCategoriaNivel1).ToColumn("cdCategoriaNivel1", True)
            Me.Map(Function(p) p.CdCategoriaNivel2).ToColumn("cdCategoriaNivel2", True)
            Me.Map(Function(p) p.CdCategoriaNivel3).ToColumn("cdCategoriaNivel3", True)
            Me.Map(Function(p) p.CdCategoriaNivel4).ToColumn("cdCategoriaNivel4", True)
            Me.Map(Function(p) p.CdCategoriaNivel5).ToColumn("cdCategoriaNivel5", True)
            Me.Map(Function(p) p.CdCategoriaNivel6).ToColumn("cdCategoriaNivel6", True)
            Me.Map(Function(p) p.CdCategoriaNivel7).ToColumn("cdCategoriaNivel7", True)
            Me.Map(Function(p) p.CdCategoriaNivel8).ToColumn("cdCategoriaNivel8", True)
            Me.Map(Function(p) p.DtAnoCriacao).ToColumn("dtAnoCriacao", True)
            Me.Map(Function(p) p.DtMesCriacao).ToColumn("dtMesCriacao", True)
            Me.Map(Function(p) p.IdPlanoContaVigencia).ToColumn("idPlanoContaVigencia", True)
            Me.Map(Function(p) p.IdPlanoContaNivel).ToColumn("idPlanoContaNivel", True)
            Me.Map(Function(p) p.IdIndicadorSuperavit).ToColumn("idIndicadorSuperavit", True)
        End Sub
    End Class

End Namespace
