' Reads every row of the PPAPlanoConta table into PPAPlanoConta objects through Dapper, on the
' connection handed to EntityDb. GetAll executes the fixed text from GetSql with no parameters, no
' date filter and no ordering. Rows for every idPlanoContaVigencia and cdUnidadeGestora therefore
' come back together, and any narrowing is up to the caller.
Imports System.Collections.Generic
Imports System.Data
Imports System.Text
Imports Dapper
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap
	Friend Class PPAPlanoContadb
		Inherits EntityDb
		Implements IRepositoryPPAPlanoConta


		Public Sub New(parConnection As IDbConnection)
			MyBase.New(parConnection)
		End Sub

#Region "IRepositoryPPAPlanoConta"
		''' <summary>
		''' Dapper buffers query results by default, so the returned sequence has already been fully
		''' read when the method returns.
		''' </summary>
		Public Function GetAll() As IEnumerable(Of PPAPlanoConta) Implements IRepositoryPPAPlanoConta.GetAll

			Dim sql As String = GetSql()

			Return _Connection.Query(Of PPAPlanoConta)(sql)

		End Function
#End Region

#Region "SQL"

		''' <summary>
		''' Nine columns are selected, among them the parent code that PPAHierarquiaPlanoConta also
		''' holds, the level fields and a dsHash value.
		''' </summary>
		Friend Function GetSql() As String

			Dim locSql As New StringBuilder

			locSql.Clear()
			locSql.AppendLine("                                                    ")
			locSql.AppendLine("                                                    ")
			locSql.AppendLine("   Select                                           ")
			locSql.AppendLine("          cdContaContabil                           ")
			locSql.AppendLine("        , cdUnidadeGestora                          ")
			locSql.AppendLine("        , cdUGCriacao                               ")
			locSql.AppendLine("        , cdNivelContabil                           ")
			locSql.AppendLine("        , cdContaContabilPai                        ")
			locSql.AppendLine("        , cdContaContabilOriginal                   ")
			locSql.AppendLine("        , idPlanoContaVigencia                      ")
			locSql.AppendLine("        , idPlanoContaNivel                         ")
			locSql.AppendLine("        , dsHash                                    ")
			locSql.AppendLine("     from                                           ")
			locSql.AppendLine("          PPAPlanoConta whith(nolock)               ")
			locSql.AppendLine("                                                    ")

			Return locSql.ToString
		End Function

#End Region

	End Class
End Namespace
