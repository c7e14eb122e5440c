' Holds two shared helpers for a licitation process. GravarLog hands the logging call to the
' process object itself. RegistrarAlteracaoRemessaLicitacon builds a remittance DAO from the
' process keys, updates it for the given event and functionality, passes the result through
' TrataBoolEx, then shows the DAO's message.
Imports [AS].Comum
Imports SULibrary

Public Class clsCredenciamentoComumService
	Public Shared Sub GravarLog(pMenu As Object, processo As clsProcessoLicitatorio, ByVal pComando As String, ParamArray pInfos() As String)
		processo.GravarLog(pMenu, pComando, pInfos)
	End Sub

	Public Shared Sub RegistrarAlteracaoRemessaLicitacon(menu As Object, processo As clsProcessoLicitatorio, tipoEvento As enuEventoFuncionalidade, funcionalidade As enuFuncionalidade)
		Dim repo As New clsLicitaconRemessaDAO(processo.PKID, processo.cdUnidadeGestora,
												processo.DtAnoProcesso, processo.NrProcesso, processo.nrModalidade)
		TrataBoolEx(repo.AtualizarRemessa(
								menu, Global.[AS].Comum.modXLIB.glbPrefeitura.sgUF, tipoEvento,
								funcionalidade, glbCdUsuario, glbnmUsuario, String.Empty))
		repo.ExibirMensagemUsuario(glbPrefeitura.sgUF)
	End Sub
End Class
