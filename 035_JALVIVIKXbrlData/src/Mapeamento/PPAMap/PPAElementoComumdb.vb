' Loads the whole PPAElementoComum table as PPAElementoComum objects through Dapper, on the
' connection given to the EntityDb base. GetAll applies no filter and no date, so the full
' catalogue comes back on each call. PPACC_TCEdb calls it once per account load and indexes the
' result by IdElementoComum.
Imports System.Collections.Generic
Imports System.Data
Imports System.Text
Imports Dapper
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap
	Friend Class PPAElementoComumdb
		Inherits EntityDb
		Implements IRepositoryPPAElementoComum


		Public Sub New(parConnection As IDbConnection)
			MyBase.New(parConnection)
		End Sub

#Region "IRepositoryPPAElementoComum"
		''' <summary>
		''' Rows are read by column name using the column names declared in PPAElementoComumdbMap. A
		''' repeated idElementoComum here would make the caller's ToDictionary throw.
		''' </summary>
		Public Function GetAll() As IEnumerable(Of PPAElementoComum) Implements IRepositoryPPAElementoComum.GetAll

			Dim sql As String = GetSql()

			Return _Connection.Query(Of PPAElementoComum)(sql)

		End Function
#End Region

#Region "SQL"

		''' <summary>
		''' Selects only the seven columns that PPAElementoComumdbMap maps.
		''' </summary>
		Friend Function GetSql() As String

			Dim locSql As New StringBuilder

			locSql.Clear()
			locSql.AppendLine("                                                    ")
			locSql.AppendLine("                                                    ")
			locSql.AppendLine("   Select                                           ")
			locSql.AppendLine("          idElementoComum                           ")
			locSql.AppendLine("        , dsElementoComum                           ")
			locSql.AppendLine("        , dsCampoElementoComum                      ")
			locSql.AppendLine("        , dsFinalidade                              ")
			locSql.AppendLine("        , nrTamanhoCampo                            ")
			locSql.AppendLine("        , idTipo                                    ")
			locSql.AppendLine("        , idTipoCampo                               ")
			locSql.AppendLine("     from                                           ")
			locSql.AppendLine("          PPAElementoComum whith(nolock)            ")
			locSql.AppendLine("                                                    ")

			Return locSql.ToString
		End Function

#End Region

	End Class
End Namespace
