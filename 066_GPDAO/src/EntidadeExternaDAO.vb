' Looks up an external entity by its cdEntidade code and returns one of three things: its
' tpInscricao as a model, its name as text, or only whether it exists.
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports GP.Dominio

Public Class EntidadeExternaDAO
	Inherits BaseDAO

	Public Sub New(conexaoBanco As DAODatabase)
		MyBase.New(conexaoBanco)
	End Sub

	Public Function TipoInscricao(codigoEntidade As Integer) As EntidadeExternaModel
		Dim sql = $"
SELECT
    tpInscricao
FROM EntidadeExterna
WHERE cdEntidade = {codigoEntidade}
"

		' Only tpInscricao is selected. FirstOrDefault gives Nothing for an unknown code.
		Return supEnumeraSQL(Of EntidadeExternaModel)(sql, 512, Conexao).FirstOrDefault()
	End Function

	Public Function ObterNome(codigoEntidade As Integer) As String
		Dim sql = $"
SELECT
    nmEntidade
FROM EntidadeExterna
WHERE cdEntidade = {codigoEntidade}
"
		Dim rs As DAORecordset = Nothing
		Try
			funConsultaSQLEx(sql, 512, Conexao, rs)

			' An unknown code returns String.Empty rather than Nothing, and Finally closes the
			' recordset on both paths.
			If Not rs.EOF Then
				Return CStr(rs("nmEntidade").Value)
			End If

			Return String.Empty
		Finally
			rs.FecharRecordSet
		End Try
	End Function

	Public Function Existe(codigoEntidade As Integer) As Boolean
		Dim sql = $"
SELECT TOP 1 1
FROM EntidadeExterna
WHERE cdEntidade = {codigoEntidade}
"

		Dim rs As DAORecordset = Nothing

		Try
			funConsultaSQLEx(sql, 512, Conexao, rs)

			' TOP 1 1 fetches a single constant, so EOF alone answers whether the code exists.
			Return Not rs.EOF
		Finally
			rs.FecharRecordSet
		End Try
	End Function

End Class
