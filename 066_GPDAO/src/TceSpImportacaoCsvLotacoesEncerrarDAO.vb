' Lists rows of TCSPImportacaoCsvLotacaoEncerrar whose XMLGerado is still 0, and later marks one
' month of them as 1. With grouped companies, one SELECT is built per company against that
' company's database and the parts are joined by UNION. Without them, a single SELECT runs on the
' current database. Marking a month after listing it makes the next listing skip those rows.
Imports GP.Dominio
Imports SULibrary

Public Class TceSpImportacaoCsvLotacoesEncerrarDAO : Inherits BaseDAO


    Public Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub


    Public Function ObterLotacoesEncerrarNaoEnviadas(Optional competencia As Date = Nothing, Optional empresasAgrupadas As List(Of TceSpEmpresaAgrupadaDTO) = Nothing) As List(Of TceSpImportacaoCsvLotacaoEncerrar)
        Try
            ' The competence is widened to its whole month; for example, any day of a 30-day month
            ' gives day 1 to day 30. When competencia is omitted it stays Date.MinValue, and the
            ' builder then leaves out both the date filter and the joins.
            Dim periodoInicial = New Date(competencia.Year, competencia.Month, 1)
            Dim periodoFinal = New Date(competencia.Year, competencia.Month, DateTime.DaysInMonth(competencia.Year, competencia.Month))

            Dim sql As String = String.Empty
            ' The index keeps UNION out of the front of the first part. UNION also removes rows
            ' that are exactly duplicated across companies.
            If empresasAgrupadas IsNot Nothing Then
                Dim indice = 1
                For Each emp In empresasAgrupadas
                    If (indice > 1) Then
                        sql &= " UNION "
                    End If
                    sql &= ObterSqlLotacoesEncerrarNaoEnviadas(competencia, periodoInicial, periodoFinal, emp)
                    indice += 1
                Next
                ' This ORDER BY applies to the combined result by column position: Matricula,
                ' Contrato, DataLotacao, DataExercicio.
                sql &= "ORDER BY 3, 4, 5, 6"
            Else
                ' The single-database form receives its own ORDER BY from the builder, but only
                ' when a competence is given.
                sql = ObterSqlLotacoesEncerrarNaoEnviadas(competencia, periodoInicial, periodoFinal, Nothing)
            End If


            Return supEnumeraSQL(Of TceSpImportacaoCsvLotacaoEncerrar)(sql, VBLibrary.Enumeradores.emConsulta.emSQLPadrao, Conexao).ToList
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fills five placeholders. {0} inner-joins FUNCIONARIO and PESSOA only when a competence is
    ''' set, prefixing the company database name when one is given, so rows without a matching
    ''' employee and person are dropped. {1} is 0, which keeps only rows without XML. {2} filters by
    ''' company code. {3} adds the month range. {4} orders by CPF and the latest posting and
    ''' exercise dates only when there is no company, since P exists only with the joins and a UNION
    ''' member carries no ORDER BY.
    ''' </summary>
    Private Shared Function ObterSqlLotacoesEncerrarNaoEnviadas(competencia As Date, competenciaInicial As Date, competenciaFinal As Date, empresa As TceSpEmpresaAgrupadaDTO) As String
        Return String.Format("
SELECT
	A.CompetenciaEncerramento,
	A.Empresa,
	A.Matricula,
	A.Contrato,
	A.DataLotacao,
	A.DataExercicio,
	A.ExercicioAtividade,
	A.CodigoMunicipioCargo,
	A.CodigoEntidadeCargo,
	A.CodigoCargo,
	A.CodigoFuncao,
	A.UnidadeLotacao,
	A.FuncaoGoverno,
	A.FormaProvimento,	
	A.XMLGerado
FROM TCSPImportacaoCsvLotacaoEncerrar A
	{0}
WHERE A.XMLGerado = {1}
  {2}
  {3}
{4}
",
If(competencia > Date.MinValue, $"
    INNER JOIN {If(empresa IsNot Nothing, $"{empresa.NomeFisicoDb}.dbo.", String.Empty)}FUNCIONARIO F ON F.cdMatricula = A.Matricula AND F.SqContrato = A.Contrato
	INNER JOIN {If(empresa IsNot Nothing, $"{empresa.NomeFisicoDb}.dbo.", String.Empty)}PESSOA P ON P.CdPessoa = F.CdPessoa", String.Empty),
Convert.ToInt32(False),
If(empresa IsNot Nothing, $"AND A.Empresa = {empresa.Codigo}", String.Empty),
If(competencia > Date.MinValue, $" AND A.CompetenciaEncerramento BETWEEN '{competenciaInicial.ToString("yyyy-MM-dd")}' AND '{competenciaFinal.ToString("yyyy-MM-dd")}'", String.Empty),
If(empresa Is Nothing AndAlso competencia > Date.MinValue, "ORDER BY P.NrCpf, A.DataLotacao DESC, A.DataExercicio DESC", String.Empty))
    End Function


    ''' <summary>
    ''' Uses the same month range as the listing but no company filter, so every unmarked row
    ''' closing in that month on this connection is set to 1.
    ''' </summary>
    Public Sub MarcarLotacoesComoXMLGerado(competencia As Date)
        Try
            Dim periodoInicial = New Date(competencia.Year, competencia.Month, 1)
            Dim periodoFinal = New Date(competencia.Year, competencia.Month, DateTime.DaysInMonth(competencia.Year, competencia.Month))

            If Not supExecutaSQL($"
UPDATE TCSPImportacaoCsvLotacaoEncerrar SET
	XMLGerado = {Convert.ToInt32(True)}
WHERE XMLGerado = {Convert.ToInt32(False)}
  AND CompetenciaEncerramento BETWEEN '{periodoInicial.ToString("yyyy-MM-dd")}' AND '{periodoFinal.ToString("yyyy-MM-dd")}'
", VBLibrary.Enumeradores.emConsulta.emSQLPadrao, Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch
            Throw
        End Try
    End Sub

End Class
