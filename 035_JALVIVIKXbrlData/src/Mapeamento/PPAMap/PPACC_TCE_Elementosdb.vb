' Reads rows of the PPACC_TCE_Elementos table into PPACC_TCE_Elementos objects through Dapper, on
' the connection passed to the EntityDb base. GetAll returns every row using the text from GetSql.
' GetPorExercicio returns, for each cdContaCorrenteTCE, only the rows of its most recent version
' dated on or before a reference date. PPACC_TCEdb calls GetPorExercicio with the same reference
' date it uses for accounts, so the links and the accounts describe the same point in time. The
' selected column names are the ones PPACC_TCE_ElementosdbMap expects.
Imports System.Collections.Generic
Imports System.Data
Imports System.Text
Imports Dapper
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap

	Friend Class PPACC_TCE_Elementosdb
		Inherits EntityDb
		Implements IRepositoryPPACC_TCE_Elementos


		Public Sub New(locConnection As IDbConnection)
			MyBase.New(locConnection)
		End Sub

#Region "IRepositoryPPACC_TCE_Elementos"
		Public Function GetAll() As IEnumerable(Of PPACC_TCE_Elementos) Implements IRepositoryPPACC_TCE_Elementos.GetAll

			Dim sql As String = GetSql()

			Return _Connection.Query(Of PPACC_TCE_Elementos)(sql)

		End Function

		''' <summary>
		''' A correlated subquery finds, for each row, the highest dtAlteracao among rows of the
		''' same account that is not later than the reference, and keeps the row only if its own
		''' date equals that maximum. Example: an account with versions dated d1 &lt; d2 and a
		''' reference between them returns only the d1 rows. Several rows sharing d1 all come back.
		''' An account whose first version is after the reference yields nothing.
		''' </summary>
		Public Function GetPorExercicio(dtReferencia As Date) As IEnumerable(Of PPACC_TCE_Elementos) Implements IRepositoryPPACC_TCE_Elementos.GetPorExercicio

			Dim sql As New StringBuilder

			sql.Clear()
			sql.AppendLine("                                                                                                       ")
			sql.AppendLine("                                                                                                       ")
			sql.AppendLine("   Select                                                                                              ")
			sql.AppendLine("          cdContaCorrenteTCE                                                                           ")
			sql.AppendLine("        , dtAlteracao                                                                                  ")
			sql.AppendLine("        , idElementoComum                                                                              ")
			sql.AppendLine("        , dsElemento                                                                                   ")
			sql.AppendLine("        , idTipo                                                                                       ")
			sql.AppendLine("        , idClassificacao                                                                              ")
			sql.AppendLine("     from                                                                                              ")
			sql.AppendLine("          PPACC_TCE_Elementos                                                                          ")
			sql.AppendLine("    where PPACC_TCE_Elementos.dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPACC_TCE_Elementos Vigencia ")
			sql.AppendLine("                         WHERE Vigencia.cdContaCorrenteTCE = PPACC_TCE_Elementos.cdContaCorrenteTCE    ")
			' Only the date part is written, as yyyy-MM-dd, so any time of day in dtReferencia is
			' dropped from the comparison.
			sql.AppendLine($"                           AND Vigencia.dtAlteracao <= '{dtReferencia.ToString("yyyy-MM-dd")}')        ")
			sql.AppendLine("                                                                                                       ")

			Return _Connection.Query(Of PPACC_TCE_Elementos)(sql.ToString)

		End Function

#End Region

#Region "SQL"

		''' <summary>
		''' A plain select of the mapped columns with no date filter, so every historical version of
		''' every account comes back.
		''' </summary>
		Friend Function GetSql() As String

			Dim locSql As New StringBuilder

			locSql.Clear()
			locSql.AppendLine("                                                    ")
			locSql.AppendLine("                                                    ")
			locSql.AppendLine("   Select                                           ")
			locSql.AppendLine("          cdContaCorrenteTCE                        ")
			locSql.AppendLine("        , dtAlteracao                               ")
			locSql.AppendLine("        , idElementoComum                           ")
			locSql.AppendLine("        , dsElemento                                ")
			locSql.AppendLine("        , idTipo                                    ")
			locSql.AppendLine("        , idClassificacao                           ")
			locSql.AppendLine("     from                                           ")
			locSql.AppendLine("          PPACC_TCE_Elementos whith(nolock)         ")
			locSql.AppendLine("                                                    ")

			Return locSql.ToString
		End Function

#End Region

	End Class
End Namespace
