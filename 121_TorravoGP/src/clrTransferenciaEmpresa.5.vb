' Strips punctuation from text and creates a scratch work table. LimpaString removes dots, spaces,
' hyphens and slashes in four passes, one character per pass. CriaTabela builds a table name from
' the timer, stores it in glfNomeWork3 and creates the table through supCreateRecordset.
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrTransferenciaEmpresa
	Inherits SULibrary.SUControlador

	Public Function LimpaString(ByVal parCampo As String) As String
		Dim auxNovo As String

		Dim i As Short
		' Each pass copies the string without one character; for example "12.345-6/7" becomes
		' "12345-6/7", then is unchanged by the space pass, then "123456/7", then "1234567".
		For i = 1 To Len6(parCampo)
			If Mid(parCampo, i, 1) <> "." Then
				auxNovo = auxNovo & Mid(parCampo, i, 1)
			End If
		Next i

		parCampo = auxNovo
		auxNovo = ""

		For i = 1 To Len6(parCampo)
			If Mid(parCampo, i, 1) <> " " Then
				auxNovo = auxNovo & Mid(parCampo, i, 1)
			End If
		Next i

		parCampo = auxNovo
		auxNovo = ""

		For i = 1 To Len6(parCampo)
			If Mid(parCampo, i, 1) <> "-" Then
				auxNovo = auxNovo & Mid(parCampo, i, 1)
			End If
		Next i

		parCampo = auxNovo
		auxNovo = ""

		For i = 1 To Len6(parCampo)
			If Mid(parCampo, i, 1) <> "/" Then
				auxNovo = auxNovo & Mid(parCampo, i, 1)
			End If
		Next i

		LimpaString = auxNovo
	End Function

	Private Sub CriaTabela()
		' The name is "wrk" plus the timer formatted as six digits, minus 10; a formatted value of
		' 123456 gives "wrk123446".
		glfNomeWork3 = "wrk" & (CDbl(Format6(Timer6(), "000000", 0, 0)) - 10)

		' Each source identifier has a matching destination column except sqContrato, which has no
		' destination counterpart.
		Call supCreateRecordset(String.Format("CREATE TABLE {0} " & vbCrLf & _
																	"            (" & vbCrLf & _
																	"            " & vbTab & "cdMatricula INT" & vbCrLf & _
																	"            " & vbTab & ",sqContrato SMALLINT" & vbCrLf & _
																	"            " & vbTab & ",cdMatriculaDestino INT" & vbCrLf & _
																	"            " & vbTab & ",cdPessoa FLOAT" & vbCrLf & _
																	"            " & vbTab & ",cdPessoaDestino FLOAT" & vbCrLf & _
																	"            " & vbTab & ",cdPessoaDep FLOAT" & vbCrLf & _
																	"            " & vbTab & ",cdPessoaDepDestino FLOAT" & vbCrLf & _
																	"            )", glfNomeWork3), 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, stLockOptFast, glbPlataforma)
	End Sub

End Class
