''' <summary>
''' Opens the legal-basis form from the Textos Legais system and writes the user's choice back into
''' the given clsFundamentoLegal. AbreFormularioFundamentoLegal first registers the service and
''' connects using the system INI file, then passes in the current code, description, year and
''' number. AtualizaLabels shows the object on three labels, and Limpa resets it. Limpa can store
''' "0" as the number, and AtualizaLabels shows "0" as blank, so either way of marking an empty
''' number leaves the label empty.
''' </summary>
Public NotInheritable Class clsFundamentoLegalService

	Public Shared Sub AbreFormularioFundamentoLegal(fundamentoLegal As clsFundamentoLegal)
		Dim objIntegrador As New SULibrary.clsIntegrador
		Dim objContrato As New SULibrary.CetilInfra.ContratoXml
		Dim objIntegracao As New clsFundamentoLegalIntegracao
		Call objIntegrador.Registra(Of Torravo.TL.TextoLegalServico)()
		If Not objIntegrador.Conecta("TextoLegal", modXLIB.glbSistema.ArquivoINI, True) Then
			modTrataErrosCompat.LancaMsgInterrupcao("Não foi possível conectar ao sistema de Textos Legais.", Nothing)
		End If
		Try
			objContrato = objIntegracao.AbreFormularioFundamentoLegal(fundamentoLegal.Codigo, fundamentoLegal.Descricao, fundamentoLegal.Ano, fundamentoLegal.Numero, False, "", "")
			' The returned contract is read only when it carries "tipoOperacao". Any other
			' outcome, such as the form being closed without a choice, leaves the object as it
			' was.
			If Convert.ToBoolean(objContrato.ExisteCampo("tipoOperacao")) Then
				If objContrato.Item("tipoOperacao") = "gravar" Then
					fundamentoLegal.Codigo = Convert.ToInt16(objContrato.Item("cdTipoFundamentoLegal"))
					fundamentoLegal.Descricao = objContrato.Item("nmTipoFundamentoLegal")
					fundamentoLegal.Ano = Convert.ToInt16(objContrato.Item("anFundamentoLegal"))
					fundamentoLegal.Numero = objContrato.Item("nrFundamentoLegal")
				ElseIf objContrato.Item("tipoOperacao") = "excluir" Then
					' Deleting clears the same four fields as Limpa, with an empty number. The
					' message explains that nothing is stored until the user saves.
					fundamentoLegal.Codigo = 0
					fundamentoLegal.Descricao = String.Empty
					fundamentoLegal.Ano = 0
					fundamentoLegal.Numero = String.Empty
					SULibrary.modSULIB.supSMsgBox("As alterações feitas no fundamento legal só serão salvas ao clicar em gravar.", 64)
				End If
			End If
		Catch ex As Exception
			Call modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Shared Sub AtualizaLabels(
		fundamentoLegal As clsFundamentoLegal,
		lblNumero As SUControls.ISULabel,
		lblAno As SUControls.ISULabel,
		lblTipo As SUControls.ISULabel)

		lblNumero.Caption = IIf(fundamentoLegal.Numero = "0", String.Empty, fundamentoLegal.Numero).ToString()
		lblAno.Caption = fundamentoLegal.AnoFormatado
		lblTipo.Caption = fundamentoLegal.Tipo
	End Sub

	Public Shared Sub Limpa(fundamentoLegal As clsFundamentoLegal, Optional numeroConsideraVazioComoZero As Boolean = False)
		fundamentoLegal.Codigo = 0
		fundamentoLegal.Ano = 0
		fundamentoLegal.Numero = IIf(numeroConsideraVazioComoZero, "0", String.Empty).ToString()
		fundamentoLegal.Descricao = String.Empty
	End Sub

End Class
