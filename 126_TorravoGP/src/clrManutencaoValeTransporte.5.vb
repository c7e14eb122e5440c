' Runs a print request by locking the employee filter fields, building a one-entry registration
' filter from the typed registration and contract, and running the select handler with its toolbar
' button on only for that call. A clear action disables the save, delete and select buttons and
' then resets the form.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrManutencaoValeTransporte
	Inherits SULibrary.SUControlador
	
	Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
	
	
	Public Sub sbbButtonBar_Imprime()
		
		Try
		
			txtNmFuncionario.Enabled = False
			txtCdMatricula.Enabled = False
			mskSqContrato.Enabled = False
			CmdBotaoConsultaEspecifica.Enabled = False
			
			If Trim(txtCdMatricula.Text) <> "" Then
				
				dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
				' Sizing to 0 and then growing by one leaves a single entry at index 1, which the
				' lines below fill; index 0 stays unused.
				ReDim dadosSelecaoFuncionario.SelecaoMatricula(0)
				ReDim Preserve dadosSelecaoFuncionario.SelecaoMatricula(UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) + 1)
				If InStr(txtCdMatricula.Text, "-") <> 0 Then 
					' Drops the second-to-last character, e.g. "1234-5" gives "1234" & "5", so
					' CDbl yields "12345".
					dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = CStr(CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1))))
				Else
					dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = CStr(CDbl(Trim(txtCdMatricula.Text)))
				End If 
				dadosSelecaoFuncionario.SelecaoMatricula(1).nmFuncionario = ProcuraPessoa(dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula)
				' The number-only registration was needed just for the name lookup, so the typed
				' text is stored back.
				dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = txtCdMatricula.Text
				dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = mskSqContrato.Text
				
			End If 
			
			sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
			
			cmdSeleciona_Click()
			
			' The select button is on only while cmdSeleciona_Click runs.
			sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
			
			supVoltaCampo(mskDtDescIni)

		Catch ex As Exception
		
			supTrataErro(Err, Nothing)

		End Try

	End Sub


    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            sbbButtonBar.Buttons.Item("Seleciona").Enabled = False

            Call Limpa_Form()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
