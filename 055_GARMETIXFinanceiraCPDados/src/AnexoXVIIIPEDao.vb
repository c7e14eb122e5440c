' Reads summed budget figures for an education and health report. Two methods total expense
' execution (committed, liquidated and paid amounts), and two total net collected revenue, each
' over a month range. All four use the unit code, unit group and database given to the
' constructor, so an instance is bound to one unit selection and one connection. Each builds SQL
' text, runs it through supEnumeraSQL into AnexoXVIIIPEDTO rows and returns them as a list grouped
' by resource source and ledger account.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class AnexoXVIIIPEDao        
    Implements IAnexoXVIIIPEDAO

    ''' <summary>
    ''' Inserted verbatim inside an SQL IN (...) list, so it must already hold the unit codes in SQL
    ''' list form, e.g. 1, 2, 3. It is read only when UnidadeGestora is not "9999".
    ''' </summary>
    Private Property GrupoUnidadeGestora As String
    ''' <summary>
    ''' Compared against "9999" to decide whether queries filter by the unit group; its own value
    ''' never enters the SQL.
    ''' </summary>
    Private Property UnidadeGestora As String
    Private Property Exercicio As Integer
    Private Property DatabaseMvto As DAODatabase

    Public Sub New(parCdUnidadeGestora As String, parGrupoUnidadeGestora As String, parExercicio As Integer, parDatabase As DAODatabase)
        UnidadeGestora = parCdUnidadeGestora
        GrupoUnidadeGestora = parGrupoUnidadeGestora
        Exercicio = parExercicio
        DatabaseMvto = parDatabase
    End Sub

    ''' <summary>
    ''' Sums expense values per (cdFonteRecurso, cdContaContabil) pair for movements whose month
    ''' lies in the inclusive range parDtMesInicial..parDtMesFinal. For example, 1 and 3 covers
    ''' January through March, and an initial month above the final one yields no rows.
    ''' </summary>
    Public Function ObterValoresDespesaEducacao(parDtMesInicial As Short, parDtMesFinal As Short) As List(Of AnexoXVIIIPEDTO) Implements IAnexoXVIIIPEDAO.ObterValoresDespesaEducacao
        Dim Sql As AutoStringBuilder

        Sql = "SELECT dsd.cdFonteRecurso, dsd.cdContaContabil,											"
        Sql &= "          SUM(dsd.vlEmpenhadoLiquido) AS vlDespesasEmpenhadas,							"
        Sql &= "          SUM(dsd.vlLiquidadoMenosEstorno) AS vlDespesasLiquidadas,						"
        Sql &= "          SUM(dsd.vlPagoMenosEstorno) AS vlDespesasPagas								"
        Sql &= "   FROM DATAVIEW_SALDO_DESPESA AS dsd						"
        ' The join on expense code, unit and resource source exposes desp.cdCategoriaNivel1 for
        ' the exclusion below; a view row with no matching DESPESA row is dropped.
        Sql &= "   INNER JOIN DESPESA AS desp ON dsd.cdDespesa = desp.cdDespesa	"
        Sql &= "   AND dsd.cdUnidadeGestora = desp.cdUnidadeGestora										"
        Sql &= "   AND dsd.cdFonteRecurso = desp.cdFonteRecurso											"
        Sql &= "   WHERE desp.cdCategoriaNivel1 <> 9													"
        Sql &= String.Format("     AND month(dsd.dtMovimento) BETWEEN {0} AND {1}			", parDtMesInicial, parDtMesFinal)
        ' With "9999" no unit filter is added and the totals span every unit in the view; any
        ' other value restricts rows to the codes in GrupoUnidadeGestora.
        If UnidadeGestora <> "9999" Then
            Sql &= String.Format("     AND dsd.cdUnidadeGestora in ({0})			                        ", GrupoUnidadeGestora)
        End If
        ' The grouping lists exactly the non-aggregated SELECT columns, so the two must change
        ' together.
        Sql &= "   GROUP BY dsd.cdFonteRecurso, dsd.cdContaContabil										"

        ' The enumerated rows are materialised with ToList before returning.
        Return supEnumeraSQL(Of AnexoXVIIIPEDTO)(Sql.ToString, 512, DatabaseMvto).ToList
    End Function

    ''' <summary>
    ''' Totals net collected revenue per source and account over the inclusive month range. It has
    ''' no category exclusion, unlike the expense queries, so the WHERE clause starts directly with
    ''' the month test.
    ''' </summary>
    Public Function ObterValoresReceitaEducacao(parDtMesInicial As Short, parDtMesFinal As Short) As List(Of AnexoXVIIIPEDTO) Implements IAnexoXVIIIPEDAO.ObterValoresReceitaEducacao
        Dim Sql As AutoStringBuilder

        Sql = "SELECT dsr.cdFonteRecurso, dsr.cdContaContabil,											"
        Sql &= "          SUM(dsr.vlReceitaArrecadadaLiquida) AS vlArrecadacaoReceita			"
        Sql &= "   FROM DATAVIEW_SALDO_RECEITA AS dsr "
        Sql &= "   INNER JOIN RECEITA AS rec ON dsr.cdReceita = rec.cdReceita "
        Sql &= "   AND dsr.cdUnidadeGestora = rec.cdUnidadeGestora										"
        Sql &= "   AND dsr.cdFonteRecurso = rec.cdFonteRecurso											"
        Sql &= "   WHERE 													"
        ' No leading AND here because this is the first condition after WHERE; the unit filter
        ' below appends its own AND.
        Sql &= String.Format("     month(dsr.dtMovimento) BETWEEN {0} AND {1}			", parDtMesInicial, parDtMesFinal)
        If UnidadeGestora <> "9999" Then
            Sql &= String.Format("     AND dsr.cdUnidadeGestora in ({0})			                        ", GrupoUnidadeGestora)
        End If
        Sql &= "   GROUP BY dsr.cdFonteRecurso, dsr.cdContaContabil										"

        Return supEnumeraSQL(Of AnexoXVIIIPEDTO)(Sql.ToString, 512, DatabaseMvto).ToList
    End Function

    ''' <summary>
    ''' Builds the same SQL text as ObterValoresDespesaEducacao, so both return identical rows for
    ''' the same instance and month range.
    ''' </summary>
    Public Function ObterValoresDespesaSaude(parDtMesInicial As Short, parDtMesFinal As Short) As List(Of AnexoXVIIIPEDTO) Implements IAnexoXVIIIPEDAO.ObterValoresDespesaSaude
        Dim Sql As AutoStringBuilder

        Sql = "SELECT dsd.cdFonteRecurso, dsd.cdContaContabil,											"
        Sql &= "          SUM(dsd.vlEmpenhadoLiquido) AS vlDespesasEmpenhadas,							"
        Sql &= "          SUM(dsd.vlLiquidadoMenosEstorno) AS vlDespesasLiquidadas,						"
        Sql &= "          SUM(dsd.vlPagoMenosEstorno) AS vlDespesasPagas								"
        Sql &= "   FROM DATAVIEW_SALDO_DESPESA AS dsd						"
        Sql &= "   INNER JOIN DESPESA AS desp ON dsd.cdDespesa = desp.cdDespesa	"
        Sql &= "   AND dsd.cdUnidadeGestora = desp.cdUnidadeGestora										"
        Sql &= "   AND dsd.cdFonteRecurso = desp.cdFonteRecurso											"
        Sql &= "   WHERE desp.cdCategoriaNivel1 <> 9													"
        Sql &= String.Format("     AND month(dsd.dtMovimento) BETWEEN {0} AND {1}			", parDtMesInicial, parDtMesFinal)
        If UnidadeGestora <> "9999" Then
            Sql &= String.Format("     AND dsd.cdUnidadeGestora in ({0})			                        ", GrupoUnidadeGestora)
        End If
        Sql &= "   GROUP BY dsd.cdFonteRecurso, dsd.cdContaContabil										"

        Return supEnumeraSQL(Of AnexoXVIIIPEDTO)(Sql.ToString, 512, DatabaseMvto).ToList
    End Function

    ''' <summary>
    ''' Builds the same SQL text as ObterValoresReceitaEducacao, returning one vlArrecadacaoReceita
    ''' total per source and account.
    ''' </summary>
    Public Function ObterValoresReceitaSaude(parDtMesInicial As Short, parDtMesFinal As Short) As List(Of AnexoXVIIIPEDTO) Implements IAnexoXVIIIPEDAO.ObterValoresReceitaSaude
        Dim Sql As AutoStringBuilder

        Sql = "SELECT dsr.cdFonteRecurso, dsr.cdContaContabil,											"
        Sql &= "          SUM(dsr.vlReceitaArrecadadaLiquida) AS vlArrecadacaoReceita			"
        Sql &= "   FROM DATAVIEW_SALDO_RECEITA AS dsr "
        Sql &= "   INNER JOIN RECEITA AS rec ON dsr.cdReceita = rec.cdReceita "
        Sql &= "   AND dsr.cdUnidadeGestora = rec.cdUnidadeGestora										"
        Sql &= "   AND dsr.cdFonteRecurso = rec.cdFonteRecurso											"
        Sql &= "   WHERE 													"
        Sql &= String.Format("     month(dsr.dtMovimento) BETWEEN {0} AND {1}			", parDtMesInicial, parDtMesFinal)
        If UnidadeGestora <> "9999" Then
            Sql &= String.Format("     AND dsr.cdUnidadeGestora in ({0})			                        ", GrupoUnidadeGestora)
        End If
        Sql &= "   GROUP BY dsr.cdFonteRecurso, dsr.cdContaContabil										"

        Return supEnumeraSQL(Of AnexoXVIIIPEDTO)(Sql.ToString, 512, DatabaseMvto).ToList
    End Function
End Class
