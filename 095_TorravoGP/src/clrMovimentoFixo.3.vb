' Reads the company database for the fixed-movement controller and formats text. One query flags a
' contract whose termination date falls before the reference date glbDtRef. Another returns the
' latest type-9 MovimentoFixo value for a verba. Both queries start from 0 and keep it when no
' recordset opens or no row matches.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.GP.libUtilitarios
Partial Public Class clrMovimentoFixo
	Inherits SULibrary.SUControlador

	Private Function BuscaValorFicha(ByVal PMatricula, ByVal PContrato, ByVal PData) As Short

		Dim Prc As VBLibrary.DAORecordset
		BuscaValorFicha = 0
		locSQL = "Select * from Funcionario"
		locSQL = locSQL & " where cdMatricula =" & PMatricula
		locSQL = locSQL & " and sqContrato =" & PContrato

		If (Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Prc)) = 0 Then
			' Dates are compared as yyyy/mm/dd strings, whose text order matches calendar order,
			' so a contract ended before glbDtRef yields -1.
			If Not Prc.EOF AndAlso (Not IsNull(Prc("dtRescisao").Value) And VBLibrary.VB6Methods.Format6(Prc("dtRescisao").Value, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0)) Then
				BuscaValorFicha = -1
				Prc.Close()
			Else
				Prc.Close()
			End If
		End If
	End Function

	Private Function BuscaVlAntMovtoFixo(ByVal PMatricula, ByVal PContrato, ByVal PData, ByVal PVerba) As Double
		BuscaVlAntMovtoFixo = 0
		glbSQL = "Select top 1 * from MovimentoFixo "
		glbSQL = glbSQL & " where CdMatricula = " & PMatricula
		glbSQL = glbSQL & " And SqContrato = " & PContrato
		glbSQL = glbSQL & " And CdVerba = " & PVerba
		glbSQL = glbSQL & " AND TpCalculo = 9"
		' Descending validity-start order with top 1 picks the most recently started type-9 entry.
		glbSQL = glbSQL & " order by DtInicioValidade Desc"

		Dim rs As VBLibrary.DAORecordset
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs)) = 0 Then
			If Not rs.EOF Then BuscaVlAntMovtoFixo = rs("vlMovimento").Value
			rs.Close()
		End If
	End Function

	Private Function funGetConcatVerbaConteudo(ByVal parcdVerba As String, ByVal parConteudoCampo As String) As String
		' For example, 12 and abc give "Verba: 12  abc".
		Return "Verba: " & parcdVerba & Space(2) & parConteudoCampo
	End Function

End Class
