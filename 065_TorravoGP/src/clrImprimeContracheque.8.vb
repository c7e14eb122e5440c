' Handles the lookup buttons for the initial and final contract sequences and removes the user's
' leftover work tables. Each button checks its registration field, strips the check-digit hyphen
' into glbCdMatricula, clears glbSqContrato and GlbDarExitSub, then calls
' Objeto_Relacionar_Contratos_Da_Matrícula. When that call sets GlbDarExitSub to "S", the chosen
' contract sequence is written back.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Public Class clrImprimeContracheque
	Inherits SULibrary.SUControlador
	
	Public Sub mskSequenciaFinal_ButtonClick()
		Try


			' A final registration of "9999999" skips the lookup entirely; the initial button has
			' no such check.
			If Me.txtMatriculaFinal.Text = "9999999" Then Exit Sub

			DoEvents6()

			If Val(Me.txtMatriculaFinal.Text) = 0 Then
				supSMsgBox("Falta informar a matrícula.", MsgBoxStyle.Exclamation)
				supVoltaCampo(txtMatriculaFinal)
				Exit Sub
			End If

			locLen = InStr(1, Me.txtMatriculaFinal.Text, "-")

			If locLen <> 0 Then
				' Drops the second-to-last character, e.g. "12345-6" (length 7) gives "12345" &
				' "6" = "123456". Without a hyphen, glbCdMatricula keeps its previous value.
				glbCdMatricula = Mid(Me.txtMatriculaFinal.Text, 1, Len6(Me.txtMatriculaFinal.Text) - 2) & Mid(Me.txtMatriculaFinal.Text, Len6(Me.txtMatriculaFinal.Text), 1)
			End If

			glbSqContrato = 0

			GlbDarExitSub = ""
			Objeto_Relacionar_Contratos_Da_Matrícula(Me.Form)

			' "S" means a contract was picked, so focus moves to the sequence field; otherwise it
			' returns to the registration.
			If GlbDarExitSub = "S" Then
				Me.mskSequenciaFinal.Text = CInt(glbSqContrato)
				supVoltaCampo(mskSequenciaFinal)
			Else
				supVoltaCampo(txtMatriculaFinal)
			End If

		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try

	End Sub
	
	Public Sub mskSequenciaInicial_ButtonClick()
		Try


			DoEvents6()

			If Val(Me.txtMatriculaInicial.Text) = 0 Then
				supSMsgBox("Falta informar a matrícula.", MsgBoxStyle.Exclamation)
				supVoltaCampo(txtMatriculaInicial)
				Exit Sub
			End If

			locLen = InStr(1, Me.txtMatriculaInicial.Text, "-")

			If locLen <> 0 Then
				glbCdMatricula = Mid(Me.txtMatriculaInicial.Text, 1, Len6(Me.txtMatriculaInicial.Text) - 2) & Mid(Me.txtMatriculaInicial.Text, Len6(Me.txtMatriculaInicial.Text), 1)
			End If

			glbSqContrato = 0

			GlbDarExitSub = ""
			Objeto_Relacionar_Contratos_Da_Matrícula(Me.Form)

			If GlbDarExitSub = "S" Then
				Me.mskSequenciaInicial.Text = CInt(glbSqContrato)
				supVoltaCampo(mskSequenciaInicial)
			Else
				supVoltaCampo(txtMatriculaInicial)
			End If

		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try

	End Sub
	
	Private Sub ApagaContrachequeWorkAnteriores()
		
		Dim rs As VBLibrary.DAORecordset
		
		' Matches every work table whose name begins with "Contracheque_Work" followed by the user
		' code.
		glbSQL = "Select * from sysobjects where Name like 'Contracheque_Work" & Val(glbCdUsuario) & "*'"
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Forward, glbPlataforma, rs) = False Then
			Exit Sub
		End If
		
		Do While rs.EOF = False
			' A table is dropped only when the dependency check returns True, and a failed drop
			' does not stop the loop.
			If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, rs("Name").Value, "", 2) = True Then
				glbSQL = "Drop Table " & rs("Name").Value
				
				If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ExecuteScript, glbPlataforma) = False Then
				End If
			End If
			rs.MoveNext()
		Loop 
		
		rs.Close()
		
	End Sub
End Class
