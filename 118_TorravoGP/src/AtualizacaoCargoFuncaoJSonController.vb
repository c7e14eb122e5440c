' Builds the JSON root DTOs for cargo/function update events. All matching update rows are loaded
' in one DAO call, then each event is paired with the rows whose legal document year, type code
' and number equal its own. The rows are grouped per event into roots, and each row is normalized
' and hashed. Roots for documents not yet sent also get their attached files as Base64 before
' every root is returned in one list.
Imports Torravo.GP.FenreTec.Source.TCE2021.Enum
Imports VBLibrary
Public Class AtualizacaoCargoFuncaoJSonController
	Inherits JSonController(Of AtualizacaoCargoFuncao, AtualizacaoCargoFuncaoJSonRootDto)

	Public Overrides Function GerarJSonDto(eventos As List(Of AtualizacaoCargoFuncao)) As List(Of AtualizacaoCargoFuncaoJSonRootDto)

		Dim roots As New List(Of AtualizacaoCargoFuncaoJSonRootDto)
		' carrega todos os eventos de atualizacao de cargos
		Dim atualizacoesCargos = AtualizacaoCargoFuncaoDao.CarregarAtualizacaoCargoDto(eventos)

		For Each evento In eventos

			' Roots are collected per event, so two events on the same legal document each get
			' their own roots.
			Dim rootsEventos As New List(Of AtualizacaoCargoFuncaoJSonRootDto)

			For Each atualizacao As AtualizacaoCargoFuncaoJSonAtualizacaoCargoDto In atualizacoesCargos.Where(Function(c) c.AnoTextoJuridico = evento.DtAnoDocumentoLegal And c.cdTipoDocumentoLegal = evento.CdTipoDocumentoLegal And c.NumeroTextoJuridico = evento.NrDocumentoLegal)

				'Verificar se o documento legal já foi encaminhado anteriormente
				Dim documentoLegalJaEnviado As Boolean = AtualizacaoCargoFuncaoDao.DocumentoLegalJaEnviado(evento.Operacao,
																										   atualizacao.NumeroTextoJuridico,
																										   atualizacao.cdTipoDocumentoLegal,
																										   atualizacao.AnoTextoJuridico,
																										   evento.UnidadeGestora)

				' The sent flag is part of the key, so rows of a document already sent never share
				' a root with unsent ones; the first row with a new key creates the root.
				Dim root = rootsEventos.FirstOrDefault(Function(r) r.UnidadeGestora = evento.UnidadeGestora _
																  AndAlso r.ApenasNumeroTextoJuridico = atualizacao.NumeroTextoJuridico _
																  AndAlso r.AnoTextoJuridico = atualizacao.AnoTextoJuridico _
																  AndAlso r.TipoTextoJuridico = atualizacao.TipoTextoJuridico _
																  AndAlso r.UtilizarEndPointComplemento = documentoLegalJaEnviado)

				If root Is Nothing Then
					' NumeroTextoJuridico joins year and number, e.g. year A and number N give
					' "A/N", while ApenasNumeroTextoJuridico keeps the bare number that the lookup
					' above compares.
					root = New AtualizacaoCargoFuncaoJSonRootDto() With {.ApenasNumeroTextoJuridico = atualizacao.NumeroTextoJuridico _
																		,
																		 .NumeroTextoJuridico = String.Format("{0}/{1}", atualizacao.AnoTextoJuridico, atualizacao.NumeroTextoJuridico) _
																		,
																		 .TipoTextoJuridico = atualizacao.TipoTextoJuridico _
																		,
																		 .AnoTextoJuridico = atualizacao.AnoTextoJuridico _
																		,
																		 .cdTipoDocumentoLegal = atualizacao.cdTipoDocumentoLegal _
																		,
																		 .UnidadeGestora = evento.UnidadeGestora _
																		,
																		 .UtilizarEndPointComplemento = documentoLegalJaEnviado}

					rootsEventos.Add(root)
				End If

				' With several matching rows the event keeps the flag of the last row processed.
				evento.UtilizarEndPointComplemento = documentoLegalJaEnviado

				' Only events of type Alteracao are re-classified from the stored operation; other
				' types pass through unchanged.
				atualizacao.TipoAtualizacao = GetTipoAtualizacao(evento.UId, atualizacao.CodigoCargo, evento.TipoAtualizacao)
				root.Eventos.Add(evento)

				atualizacao.TipoCargaHoraria = 2
				' A non-blank quadro is left-padded to two digits ("3" becomes "03", "12" stays
				' "12"); a blank or null one becomes an empty string.
				atualizacao.TipoQuadro = If(Not String.IsNullOrWhiteSpace(atualizacao.TipoQuadro), atualizacao.TipoQuadro.PadLeft(2, "0"c), String.Empty)
				' D5 pads the integer hours to five digits, e.g. 40 becomes "00040".
				atualizacao.QuantidadeCargaHoraria = atualizacao.QuantidadeCargaHoraria_I.ToString("D5")

				' The hash is taken after normalization, so the padded values are hashed, while
				' TipoAtualizacao is left out by ObjectToByteArray; with several rows the event
				' keeps the last hash.
				evento.Hash = GerarHash(atualizacao)

				root.AtualizacaoCargoDTO.Add(atualizacao)
			Next

			For Each root In rootsEventos
				root.QuantidadeRegistros = root.AtualizacaoCargoDTO.Count
				' Rows are counted by the numeric codes 1, 2 and 3; rows with any other code
				' appear only in QuantidadeRegistros.
				root.QuantidadeCargosCriados = root.AtualizacaoCargoDTO.Where(Function(c) c.TipoAtualizacao = 1).Count()
				root.QuantidadeCargosAtualizados = root.AtualizacaoCargoDTO.Where(Function(c) c.TipoAtualizacao = 2).Count()
				root.QuantidadeCargosExtintos = root.AtualizacaoCargoDTO.Where(Function(c) c.TipoAtualizacao = 3).Count()

				' Documents and files are loaded only for roots whose legal document was not sent
				' before.
				If Not root.UtilizarEndPointComplemento Then
					CarregarArquivos(root)
				End If

				roots.Add(root)
			Next

		Next
		Return roots

	End Function

	''' <summary>
	''' Adds the root's documents from the DAO and fills each document that has a file id with the
	''' file bytes encoded as Base64.
	''' </summary>
	Private Sub CarregarArquivos(root As AtualizacaoCargoFuncaoJSonRootDto)
		'Carregar informações do DTO
		Dim documentos = AtualizacaoCargoFuncaoDao.CarregarDocumentosDto(root)

		'Carregar conteudo do arquivo
		For Each d In documentos
			' Each document is added even when it has no file; with IdArquivo 0 no content is read
			' and Arquivo stays as the DAO returned it.
			root.Documentos.Add(d)

			'Carregar o arquivo
			If d.IdArquivo <> 0 Then
				Dim arquivo As DAORecordset = AtualizacaoCargoFuncaoDao.CarregarArquivo(d.IdArquivo)
				Try

					If Not arquivo.EOF Then
						Dim arquivoBytes = LerBytes(arquivo("Arquivo"))
						d.Arquivo = Convert.ToBase64String(arquivoBytes)
					End If

				Finally
					' Runs even when reading or encoding throws, so the recordset is always
					' closed.
					arquivo.FecharRecordSet()
				End Try
			End If
		Next
	End Sub

	''' <summary>
	''' For Alteracao, looks up the operation stored for this cargo in this event: "I" maps to
	''' Inclusao, "A" to Alteracao, and any other value or no row maps to Indefinido. Any other type
	''' is returned unchanged.
	''' </summary>
	Private Shared Function GetTipoAtualizacao(ByRef nrEvento As Guid, ByRef cdCargo As Integer, ByRef tipoAtualizacao As TipoAtualizacao) As TipoAtualizacao
		Dim rs As DAORecordset

		Select Case tipoAtualizacao
			Case TipoAtualizacao.Alteracao
				funConsultaSQLEx($"SELECT EVC.Operacao FROM DORVOLIX_EVENTOCARGO EVC 
					   INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVC.EventoUId
					   WHERE EVC.cdCargo = {cdCargo}
					   AND EVC.EventoUId = '{nrEvento}'", 512, glbDatabaseEmpresaODBC, rs)

				If Not rs.EOF Then
					Select Case CStr(rs("Operacao").Value)
						Case "I"
							Return TipoAtualizacao.Inclusao
						Case "A"
							Return TipoAtualizacao.Alteracao
						Case Else
							Return TipoAtualizacao.Indefinido
					End Select
				End If

				Return TipoAtualizacao.Indefinido
			Case Else
				Return tipoAtualizacao
		End Select
	End Function
End Class
