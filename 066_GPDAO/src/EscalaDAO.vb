Imports VBLibrary
Imports SULibrary.modSUSQL
Imports GP.Dominio

Public Class EscalaDAO
	Inherits BaseDAO

	Public Sub New(conexaoBanco As DAODatabase)
		MyBase.New(conexaoBanco)
	End Sub

	''' <summary>
	''' campos holds column names joined with commas, and Nothing selects every column. Returns
	''' Nothing when the scale has no row for that date.
	''' </summary>
	Public Function Obter(escala As Integer, dataReferencia As Date, Optional campos As String() = Nothing) As EscalaModel
		Try
			Dim sql As String = $"
SELECT {If(campos Is Nothing, "*", String.Join(",", campos))}
FROM ESCALA
WHERE cdEscala = {escala}
  AND dtEscala = '{dataReferencia.ToSql}'"

			Return supEnumeraSQL(Of EscalaModel)(sql, 512, Conexao).FirstOrDefault

		Catch ex As Exception

			Throw

		End Try

	End Function

	''' <summary>
	''' The columns named as separate strings (each may itself list several, comma-joined), as the
	''' GP screens call it.
	''' </summary>
	Public Function Obter(escala As Integer, dataReferencia As Date, campo As String, ParamArray outrosCampos As String()) As EscalaModel
		Return Obter(escala, dataReferencia, {campo}.Concat(outrosCampos).ToArray())
	End Function

End Class
