' Reads the PPAHierarquiaPlanoConta table as pairs of account codes, cdContaContabil with its
' cdContaContabilPai, through Dapper on the base class connection. GetAll runs the unfiltered text
' from GetSql, so every pair comes back in one call. No ordering is requested, and any walk up or
' down the hierarchy is left to the caller.
Imports System.Collections.Generic
Imports System.Data
Imports System.Text
Imports Dapper
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap
	Friend Class PPAHierarquiaPlanoContadb
		Inherits EntityDb
		Implements IRepositoryPPAHierarquiaPlanoConta


		Public Sub New(locConnection As IDbConnection)
			MyBase.New(locConnection)
		End Sub

#Region "IRepositoryPPAHierarquiaPlanoConta"
		Public Function GetAll() As IEnumerable(Of PPAHierarquiaPlanoConta) Implements IRepositoryPPAHierarquiaPlanoConta.GetAll

			Dim sql As String = GetSql()

			Return _Connection.Query(Of PPAHierarquiaPlanoConta)(sql)

		End Function
#End Region

#Region "SQL"

		''' <summary>
		''' Only the two code columns are read, matching PPAHierarquiaPlanoContadbMap.
		''' </summary>
		Friend Function GetSql() As String

			Dim locSql As New StringBuilder

			locSql.Clear()
			locSql.AppendLine("                                                    ")
			locSql.AppendLine("                                                    ")
			locSql.AppendLine("   Select                                           ")
			locSql.AppendLine("          cdContaContabil                           ")
			locSql.AppendLine("        , cdContaContabilPai                        ")
			locSql.AppendLine("     from                                           ")
			locSql.AppendLine("          PPAHierarquiaPlanoConta whith(nolock)     ")
			locSql.AppendLine("                                                    ")

			Return locSql.ToString
		End Function

#End Region

	End Class
End Namespace
