' Records and queries the credentialing of individual process items per proponent. Writing an
' occurrence finds or creates the Credenciamento_Item link for the item and proponent, and
' requires the new date to follow the latest occurrence. For a discredentialing it also checks
' that no pedido de empenho, contrato or termo aditivo for that item reaches the occurrence date.
' Queries treat the latest occurrence as the current state to answer whether a supplier or item is
' credentialed and whether every item of a process ended discredentialed. Deletion helpers list
' item occurrences by process through their items and remove each row via its DAO.
Imports [AS].Comum
Imports SULibrary

Public Class clsCredenciamentoItemService
	''' <summary>
	''' Immutable pair of the object item id and the brand to record with a new occurrence.
	''' </summary>
	Public Class clsGravarOcorrencias_Item
		Private _idItemObjeto As Integer
		Public ReadOnly Property idItemObjeto As Integer
			Get
				Return _idItemObjeto
			End Get
		End Property

		Private _marca As String
		Public ReadOnly Property marca As String
			Get
				Return _marca
			End Get
		End Property

		Public Sub New(idItemObjeto As Integer, marca As String)
			_idItemObjeto = idItemObjeto
			_marca = marca
		End Sub
	End Class

	''' <summary>
	''' Writes one occurrence of the given type for an item of a proponent, creating the
	''' Credenciamento_Item link on first use.
	''' </summary>
	Private Shared Sub internal_GravarOcorrencia(processo As clsProcessoLicitatorio, idProponente As Integer,
												 item As clsGravarOcorrencias_Item, data As Date,
												 tipo As enuTipoOcorrenciaCredenciamento, motivo As String,
												 cdFornecedor As Integer)
		Dim id_CredenciamentoItem As New Nullable(Of Integer)

		' Looks up an existing link for this item and proponent; if none exists,
		' id_CredenciamentoItem stays without a value.
		Using sql = clsQuery.NewRaw
			sql.Append("select ID from Credenciamento_Item")
			sql.Append("where ID_ItemObjeto = " & item.idItemObjeto)
			sql.Append("  and ID_Proponente = " & idProponente)
			sql.Open()
			If sql.HasRecords Then
				id_CredenciamentoItem = sql.Field("ID").AsInteger
			End If
		End Using

		'' Verificar a data da última ocorrência
		Dim ultimaOcorrencia As clsCredenciamentoItemOcorrenciaRepository.clsDadosOcorrencia
		If id_CredenciamentoItem.HasValue Then
			ultimaOcorrencia = clsCredenciamentoItemOcorrenciaRepository.GetLastOcorrencia(id_CredenciamentoItem.Value)
			' Dates must strictly increase: with a latest occurrence on 10/03, a new one on 10/03
			' or earlier is reported, while 11/03 passes this check.
			If ultimaOcorrencia IsNot Nothing AndAlso data <= ultimaOcorrencia.Data Then
				LancaMsgInterrupcao(String.Format("Não é possível a operação pois a data deve " &
												  "ser maior que a última ocorrência ({0}).",
												  clsString.FmtData(ultimaOcorrencia.Data)))
			End If
		End If

		'' Verificar os Instrumentos Contratuais
		If tipo = enuTipoOcorrenciaCredenciamento.DESCREDENCIAMENTO Then
			' Only a discredentialing is checked against the pedidos de empenho, contratos and
			' termos aditivos of this supplier and item.
			ValidarItemInstumentoContratual(processo.PKID, cdFornecedor, item.idItemObjeto, data)
		End If

		' Without an existing link, the row is created here and its generated ID carries the
		' occurrence; ultimaOcorrencia stays Nothing because no prior occurrence was read.
		If id_CredenciamentoItem Is Nothing Then
			Dim credenciamentoItemDao As New clsDAO_Credenciamento_Item(processo.PKID, idProponente, item.idItemObjeto)
			credenciamentoItemDao.Grava()
			id_CredenciamentoItem = credenciamentoItemDao.ID
		End If

		Dim idTipoOcorrenciaCredenciamento As Integer = clsTipoOcorrenciaCredenciamentoService.GetIDbyCodigo(tipo)
		' A discredentialing repeats the brand of the latest occurrence when one exists; in every
		' other case the brand passed in item is used.
		Dim marca As String = If(tipo = enuTipoOcorrenciaCredenciamento.DESCREDENCIAMENTO AndAlso ultimaOcorrencia IsNot Nothing, ultimaOcorrencia.Marca, item.marca)
		' The occurrence also stores glbCdUsuario as the user who recorded it.
		Dim creItemOcorrenciaDao As New clsDAO_Credenciamento_Item_Ocorrencia(id_CredenciamentoItem.Value, idTipoOcorrenciaCredenciamento, data, marca, motivo, glbCdUsuario)
		creItemOcorrenciaDao.Grava()
	End Sub

	''' <summary>
	''' Lists occurrences through their join to CREDENCIAMENTO_ITEM, so it has to run before those
	''' items are deleted, or the occurrences could no longer be found by process.
	''' </summary>
	Private Shared Sub excluirTodasOcorrenciasDosItensCredenciados(idProcesso As Integer)
		Using sqlListarOcorrencias = clsQuery.NewRaw
			sqlListarOcorrencias.Append(" SELECT CIO.ID ")
			sqlListarOcorrencias.Append(" FROM CREDENCIAMENTO_ITEM CI")
			sqlListarOcorrencias.Append(" INNER JOIN CREDENCIAMENTO_ITEM_OCORRENCIA CIO on CIO.ID_CREDENCIAMENTO_ITEM = CI.ID ")
			sqlListarOcorrencias.Append($" WHERE CI.ID_PROCESSOLICITATORIO = {idProcesso} ")
			sqlListarOcorrencias.Append(" ORDER BY CIO.ID ")
			sqlListarOcorrencias.Open()
			sqlListarOcorrencias.Iterate(Sub()
											 Dim idOcorrencia = sqlListarOcorrencias.Field("ID").AsInteger
											 Dim ocorrenciaDao As New clsDAO_Credenciamento_Item_Ocorrencia With {.ID = idOcorrencia}
											 ocorrenciaDao.Exclui()
										 End Sub)
		End Using
	End Sub

	''' <summary>
	''' Deletes each Credenciamento_Item of the process one by one through its DAO, in ID order.
	''' </summary>
	Private Shared Sub excluirTodosItensCredenciados(idProcesso As Integer)
		Using sql = clsQuery.NewRaw
			sql.Append(" SELECT CI.ID ")
			sql.Append(" FROM CREDENCIAMENTO_ITEM CI ")
			sql.Append($" WHERE CI.ID_PROCESSOLICITATORIO = {idProcesso} ")
			sql.Append(" ORDER BY CI.ID ")
			sql.Open()
			sql.Iterate(Sub()
							Dim id = sql.Field("ID").AsInteger
							Dim itemDao As New clsDAO_Credenciamento_Item With {.ID = id}
							itemDao.Exclui()
						End Sub)
		End Using
	End Sub

	''' <summary>
	''' Checks the latest-dated pedido de empenho, contrato and termo aditivo holding this
	''' supplier's item, in that order. The first whose date is on or after the occurrence date
	''' triggers a message naming the document and the item's lot, number and product.
	''' </summary>
	Private Shared Sub ValidarItemInstumentoContratual(ByVal idProcesso As Integer, ByVal cdFornecedor As Integer,
													   ByVal idItemObjeto As Integer, ByVal dataOcorrencia As Date)
		Dim gravarErro = Sub(objInstrumento As clsCredenciamentoInstrumentoContratualRepository.clsDocInstrumentoContratual)
							 ' Instruments dated before the occurrence are accepted: for an
							 ' occurrence on 10/05, a contract dated 09/05 is ignored, while one
							 ' dated 10/05 is reported.
							 If objInstrumento Is Nothing OrElse objInstrumento.Data < dataOcorrencia Then Return
							 Dim msgErro As New Text.StringBuilder
							 msgErro.AppendLine(String.Format("Existe {0} com este item em data igual ou superior a ocorrência", objInstrumento.Titulo) &
												String.Format(" ({0}: {1} - Data: {2}).", objInstrumento.Titulo, objInstrumento.AsDisplay, clsString.FmtData(objInstrumento.Data)))
							 msgErro.AppendLine()
							 ' Reads the item's lot, number and material, with the description
							 ' joined from Produto, only to describe the item in the message.
							 Using sql = clsQuery.NewRaw
								 sql.Append("select IO.Lote, IO.nrItem, IO.cdMaterial, P.dsMaterial")
								 sql.Append("from ItemObjeto IO")
								 sql.Append("left join Produto P on P.cdMaterial = IO.cdMaterial")
								 sql.Append("where IO.ID = " & idItemObjeto)
								 sql.Open()
								 msgErro.AppendLine("Lote: " & sql.Field("Lote").AsInteger)
								 msgErro.AppendLine("Item: " & sql.Field("nrItem").AsInteger)
								 msgErro.AppendLine("Produto: " & sql.Field("cdMaterial").AsInteger & " - " & sql.Field("dsMaterial").AsString)
							 End Using
							 LancaMsgInterrupcao(msgErro.ToString)
						 End Sub

		Dim validadorPedidoEmpenho = clsCredenciamentoInstrumentoContratualRepository.GetPedidoEmpenhoMaiorData(idProcesso, cdFornecedor, idItemObjeto)
		gravarErro(validadorPedidoEmpenho)

		Dim validadorContrato = clsCredenciamentoInstrumentoContratualRepository.GetContratoMaiorData(idProcesso, cdFornecedor, idItemObjeto)
		gravarErro(validadorContrato)

		Dim validadorTermoAditivo = clsCredenciamentoInstrumentoContratualRepository.GetTermoAditivoMaiorData(idProcesso, cdFornecedor, idItemObjeto)
		gravarErro(validadorTermoAditivo)
	End Sub

       ''' <summary>
       ''' Finds the supplier's proponent in the process and reads its latest occurrence. Only when
       ''' that occurrence is CREDENCIAMENTO does it write the occurrence date into data and return
       ''' True; otherwise data is left as passed.
       ''' </summary>
       Public Shared Function IsFornecedorCredenciado(cdFornecedor As Integer, idProcesso As Integer, Optional ByRef data As Date = Nothing) As Boolean
           Dim lastOcorrencia = clsProponenteOcorrenciaRepository.GetLastOcorrencia(clsCredenciamentoFornecedorRepository.GetProponenteByCodFornecedorOfProcesso(cdFornecedor, idProcesso))
           If lastOcorrencia IsNot Nothing AndAlso lastOcorrencia.Tipo = enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO Then
               data = lastOcorrencia.Data
               Return True
           End If
           Return False
       End Function

       Public Shared Function ItemEstaCredenciadoNaData(lote As Integer, item As Integer, cdFornecedor As Integer, idProcesso As Integer, data As Date) As Boolean
           Return clsCredenciamentoItemOcorrenciaRepository.ItemEstaCredenciadoNaData(lote, item, cdFornecedor, idProcesso, data)
       End Function

       ''' <summary>
       ''' 01/01/1900 acts as the no-date marker: a later date asks whether items were credentialed
       ''' on that date, while the default or any earlier date asks about the current state.
       ''' </summary>
       Public Shared Function PossuiItensCredenciados(cdFornecedor As Integer, idProcesso As Integer, Optional data As Date = #1/1/1900#) As Boolean
           If data > #1/1/1900# Then
               Return clsCredenciamentoItemOcorrenciaRepository.PossuiItensCredenciados(cdFornecedor, idProcesso, data)
           End If
           Return clsCredenciamentoItemOcorrenciaRepository.PossuiItensCredenciadosAtual(cdFornecedor, idProcesso)
       End Function

       ''' <summary>
       ''' Returns False when the process has no item credentialing phase; otherwise it returns True
       ''' only if no Credenciamento_Item's latest occurrence is CREDENCIAMENTO and each item has at
       ''' least one occurrence.
       ''' </summary>
       Public Shared Function todosItensForamDescredenciados(idProcesso As Integer) As Boolean
           If clsCredenciamentoUtils.ProcessoTemFaseCredenciamentoItens(idProcesso) Then
               Dim todosDescredenciados As Boolean = True
               Using sqlListarITens = clsQuery.NewRaw
                   sqlListarITens.Append(" SELECT CI.ID ")
                   sqlListarITens.Append(" FROM CREDENCIAMENTO_ITEM CI ")
                   sqlListarITens.Append($" WHERE CI.ID_PROCESSOLICITATORIO = {idProcesso} ")
                   sqlListarITens.Append(" ORDER BY CI.ID ")
                   sqlListarITens.Open()
                   ' An item with no occurrence counts as not discredentialed. The first such
                   ' item, or the first whose latest occurrence is CREDENCIAMENTO, clears the
                   ' result and stops the iteration.
                   sqlListarITens.Iterate(Sub()
                                              Dim utlimaOcorrencia = clsCredenciamentoItemOcorrenciaRepository.GetLastOcorrencia(sqlListarITens.Field("ID").AsInteger)
                                              If utlimaOcorrencia Is Nothing Then
                                                  todosDescredenciados = False
                                                  sqlListarITens.CancelIterate = True
                                              ElseIf utlimaOcorrencia.Tipo = enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO Then
                                                  todosDescredenciados = False
                                                  sqlListarITens.CancelIterate = True
                                              End If
                                          End Sub)
               End Using
               ' When the phase exists but the process has no items, the loop never runs and the
               ' result stays True.
               Return todosDescredenciados
           End If
           Return False
       End Function

   End Class
