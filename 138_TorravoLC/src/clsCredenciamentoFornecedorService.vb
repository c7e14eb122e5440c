' Service routines for the suppliers (proponents) of a credentialing process, all Shared with no
' state of their own. They check whether a supplier belongs to a process and validate a
' credentialing date against the inscription window. They derive the proponent's inHabilitacao
' flag from its latest occurrence and run the supplier lookup dialog. They delete a process's
' proponent occurrences before its proponents. They also answer existence questions by querying
' Proponente, Proponente_Ocorrencia and Credenciamento_Item directly or through repository SQL.
Imports [AS].Comum
Imports SULibrary

Partial Public Class clsCredenciamentoFornecedorService
	''' <summary>
	''' True when at least one Proponente row ties the supplier code to the process id; both values
	''' are formatted straight into the SQL text.
	''' </summary>
	Public Shared Function FornecedorExisteParaProcesso(idProcesso As Integer, cdFornecedor As Integer) As Boolean
		Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros(String.Format("select 1 from Proponente where FK_Processo_Licitatorio={0} and cdFornecedor={1}",
																  idProcesso, cdFornecedor))
	End Function

	''' <summary>
	''' Sets the proponent's inHabilitacao flag from its latest occurrence: 'S' only when that
	''' occurrence is CREDENCIAMENTO, and 'N' when it is of another type or the proponent has none.
	''' </summary>
	Public Shared Sub AtualizarHabilitacaoProponenteByCredenciamento(idProponente As Integer)
		Dim ocorrencia = clsProponenteOcorrenciaRepository.GetLastOcorrencia(idProponente)
		Dim strSimNao = "N"
		If ocorrencia IsNot Nothing Then
			If ocorrencia.Tipo = enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO Then
				strSimNao = "S"
			Else
				strSimNao = "N"
			End If
		End If

		' The flag is written unconditionally, so a proponent previously marked 'S' drops to 'N'
		' once its latest occurrence is no longer a credentialing.
		Global.[AS].Comum.clsSQL.RawExecuta(String.Format("update Proponente set inHabilitacao='{0}' where ID={1}", strSimNao, idProponente))
	End Sub

	''' <summary>
	''' Both ends of the inscription window are inclusive: with a window of 01/03 to 31/03, a date
	''' of 31/03 passes, while 01/04 is reported on the date field.
	''' </summary>
	Public Shared Sub ValidarPeriodoCredenciamento(campoDataCredenciamento As SUControls.SUMask, processo As clsProcessoLicitatorio)
		Dim ini As Date = processo.DT_INICIOINSCRICAO_CREDENCIAMENTO
		Dim fim As Date = processo.DT_FINALINSCRICAO_CREDENCIAMENTO
		' CDate parses the mask text, so the field is expected to hold a valid date by this point.
		Dim dtCred As Date = CDate(campoDataCredenciamento.Text)
		If dtCred < ini OrElse dtCred > fim Then LancaMsgInterrupcao("Data do credenciamento deve compreender o período " &
																	 "de inscrição" &
																	 String.Format(" (Início: {0} - Final: {1}).",
																				   clsString.FmtData(ini),
																				   clsString.FmtData(fim)), campoDataCredenciamento)
	End Sub

	''' <summary>
	''' Opens an F2 lookup listing the suppliers registered as proponents of the process. When a row
	''' is chosen it writes that code into cdFornecedor and returns True; otherwise it returns False
	''' and leaves cdFornecedor as passed.
	''' </summary>
	Public Shared Function PesquisarProponente(form As SUControls.SUForm, idProcesso As Integer,
											   ByRef cdFornecedor As Integer, somenteComOcorrencias As Boolean,
											   Optional situacao As Boolean = False) As Boolean

		Dim clsConsulta As New clsConsultaF2
		Dim xl As Boolean

		Dim sql As New Text.StringBuilder
		sql.AppendLine("select F.cdFornecedor as Codigo, F.nmFornecedor as Nome")
		' With situacao, an extra Situacao column shows the type code of the proponent's latest
		' occurrence: 1 reads Credenciado, 2 reads Descredenciado, and any other code or no
		' occurrence reads blank.
		If situacao Then
			sql.AppendLine(", case Tipo.Codigo")
			sql.AppendLine("  when 1 then")
			sql.AppendLine("    'Credenciado'")
			sql.AppendLine("  when 2 then")
			sql.AppendLine("    'Descredenciado'")
			sql.AppendLine("  else")
			sql.AppendLine("    ''")
			sql.AppendLine("  end as Situacao")
		End If
		sql.AppendLine("from Proponente P")
		' Left joins keep each proponent even when the supplier or occurrence side has no match,
		' giving null columns instead of dropping the row.
		sql.AppendLine("left join Fornecedor F on F.cdFornecedor = P.cdFornecedor")
		If situacao Then
			sql.AppendLine("left join Proponente_Ocorrencia Oc")
			' The subquery picks a single occurrence ordered by Data descending, so the situation
			' reflects the most recently dated occurrence.
			sql.AppendLine("  on oc.id = (select top 1 Oc2.ID")
			sql.AppendLine("                from Proponente_Ocorrencia Oc2")
			sql.AppendLine("               where Oc2.ID_proponente = P.ID")
			sql.AppendLine("               order by Oc2.Data DESC)")
			sql.AppendLine("left join Tipo_Ocorrencia_Credenciamento Tipo on Tipo.ID = Oc.ID_Tipo_Ocorrencia_Credenciamento")
		End If
		sql.AppendLine("where P.FK_Processo_Licitatorio = " & idProcesso)
		' Restricts the list to proponents that have at least one occurrence recorded.
		If somenteComOcorrencias Then
			sql.AppendLine(" and exists (select TOP 1 1 from Proponente_Ocorrencia where ID_Proponente = P.ID)")
		End If

		With clsConsulta
			.TituloConsulta = "Consulta de Fornecedores do Processo"
			.NomeTabela = String.Empty
			' The lookup returns the CODIGO column, which supRetiraRetorno then hands back as the
			' supplier code.
			.Retorno = "CODIGO"
			.SQL = sql.ToString
			.FormChamador = form
			.Largura = 6000
			.AdicionaCampoLista("CODIGO", "Código", 10, False)
			.AdicionaCampoLista("NOME", "Nome", 100, True)
			If situacao Then
				.AdicionaCampoLista("Situacao", "Situação", 14)
			End If
			.ExecutaConsulta()
		End With

		If clsConsulta.ItemSelect <> String.Empty Then
			cdFornecedor = supRetiraRetorno()
			xl = True
		Else
			xl = False
		End If

		Return xl
	End Function

	''' <summary>
	''' Order matters: the occurrence listing finds rows by joining PROPONENTE on the process, so
	''' occurrences are removed while their proponents still exist.
	''' </summary>
	Public Shared Sub excluir(menu As Object, processo As clsProcessoLicitatorio)
		excluirTodasOcorrenciasDosFornecedoresCredenciados(processo.PKID)
		excluirTodosFornecedoresCredenciados(menu, processo)
	End Sub

	Private Shared Sub excluirTodasOcorrenciasDosFornecedoresCredenciados(idProcesso As Integer)
		' Each listed occurrence is deleted through its own DAO, one at a time in ID order.
		Using sqlListarOcorrencias = clsQuery.NewRaw("")
			sqlListarOcorrencias.Append(" SELECT PO.ID ")
			sqlListarOcorrencias.Append(" FROM PROPONENTE_OCORRENCIA PO ")
			sqlListarOcorrencias.Append(" INNER JOIN PROPONENTE P ON(P.ID = PO.ID_PROPONENTE) ")
			sqlListarOcorrencias.Append($" WHERE P.FK_PROCESSO_LICITATORIO = {idProcesso} ")
			sqlListarOcorrencias.Append(" ORDER BY PO.ID ")
			sqlListarOcorrencias.Open()
			sqlListarOcorrencias.Iterate(Sub()
											 Dim idOcorrencia As Integer = sqlListarOcorrencias.Field("ID").AsInteger
											 Dim proponenteOcorrenciaDao As New clsDAO_Proponente_Ocorrencia With {.ID = idOcorrencia}
											 proponenteOcorrenciaDao.Exclui()
										 End Sub)
		End Using
	End Sub

	''' <summary>
	''' Matches the process by year, type and number instead of its id. Returns True when at least
	''' one proponent with InHabilitacao 'S' has no Credenciamento_Item row in that process.
	''' </summary>
	Public Shared Function existemProponentesHabilitadosSemItemCredenciado(
			anoProcesso As Short,
			codigoTipoProcesso As Short, numeroProcesso As Integer) As Boolean

		Using sql As clsQuery = New clsQuery("")

			sql.Append("SELECT TOP 1 1")
			sql.Append("FROM Proponente P")
			sql.Append("WHERE P.dtAnoProcesso = " & anoProcesso)
			sql.Append("  AND P.cdTipoProcesso = " & codigoTipoProcesso)
			sql.Append("  AND P.nrProcesso = " & numeroProcesso)

			'' OBS: HABILITADO
			sql.Append("   AND P.InHabilitacao = 'S'")

			'' OBS: SEM NENHUM ITEM CREDENCIADO
			sql.Append("   AND P.ID NOT IN ")
			sql.Append("     (SELECT CI.ID_Proponente from Credenciamento_Item CI where CI.ID_ProcessoLicitatorio = P.FK_Processo_Licitatorio)")

			sql.Open()

			Return sql.HasRecords
		End Using

	End Function

	''' <summary>
	''' Both date checks take their SQL from the repository and report only whether it returns any
	''' row.
	''' </summary>
	Public Shared Function ExisteFornecedorCredenciadoAnteriorData(ByVal idProcesso As Integer, ByVal dataRef As Date) As Boolean
		Using sql As clsQuery = New clsQuery("")
			sql.SQL = clsCredenciamentoFornecedorRepository.RetornaSQLExisteFornecedorCredenciadoAnteriorData(idProcesso, dataRef)
			sql.Open()
			Return sql.HasRecords
		End Using
	End Function

	Public Shared Function ExisteFornecedorCredenciadoPosteriorData(ByVal idProcesso As Integer, ByVal dataRef As Date) As Boolean
		Using sql As clsQuery = New clsQuery("")
			sql.SQL = clsCredenciamentoFornecedorRepository.RetornaSQLExisteFornecedorCredenciadoPosteriorData(idProcesso, dataRef)
			sql.Open()
			Return sql.HasRecords
		End Using
	End Function

	Public Shared Function FornecedorEstaCredenciado(ByVal idProcesso As Integer, ByVal cdFornecedor As Integer, ByVal data As Date) As Boolean
		Return clsCredenciamentoFornecedorRepository.FornecedorEstaCredenciado(idProcesso, cdFornecedor, data)
	End Function
End Class
