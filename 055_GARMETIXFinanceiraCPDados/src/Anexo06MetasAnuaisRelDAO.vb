Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
''' <summary>
''' ClasseS auxiliar de consulta ao banco de dados utilizadas pela camada de negocio.
''' </summary>
''' <remarks></remarks>
Public Class Anexo06MetasAnuaisRelDAO
	Implements IAnexo06MetasAnuaisRelDAO

#Region "Members"

	Private disposedValue As Boolean

#End Region

#Region "I/O Support"

	Protected Overridable Sub Dispose(disposing As Boolean)
		' disposedValue makes repeated Dispose calls do nothing after the first.
		If Not Me.disposedValue Then
			' Não existem recursos não-gerenciados para liberar explicitamente

			Me.disposedValue = True
		End If
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

#End Region
	''' <summary>
	''' Obtem o Valor dos Restos
	''' </summary>
	''' <param name="parGrupoUG"></param>
	''' <returns>Retorna o valor de restos.</returns>
	''' <remarks></remarks>
	Public Function ObterValorRestos(parGrupoUG As String, parDatabaseMvto As VBLibrary.DAODatabase) As Decimal Implements IAnexo06MetasAnuaisRelDAO.ObterValorRestos
		Dim lobjSQL As New AutoStringBuilder

		' The total is the paid amount on carry-over commitments across every listed
		' management unit.
		lobjSQL = "SELECT SUM(vlPagoPosicaoEmpenho) as ValorRestos "
		lobjSQL &= "FROM DATAVIEW_SALDO_EMPENHO_RESTOS "
		' parGrupoUG is written after IN exactly as given, so it must already be a
		' parenthesised list such as "(1,2,3)".
		lobjSQL &= String.Format("WHERE cdUnidadeGestora in {0} ", parGrupoUG)

		Return SULibrary.modSUSQL.supValorSQL(lobjSQL, , parDatabaseMvto, "ValorRestos", 0)
	End Function
End Class
