' Reads the TIPO_JUSTIFICATIVA_EMPENHO lookup table in three ways: one row by ID or CODIGO, all
' rows ordered by ID, or through a modal picker. The picker is configured through shared glb*
' globals. After the user picks an entry, it reloads the chosen row by code through
' ObterTipoJustificativaEmpenho. MapToModel builds one object from the current recordset row, and
' MapToListModel repeats it over the whole result.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Public Class TipoJustificativaEmpenhoDao
	Implements ITipoJustificativaEmpenhoDao

	Public Function ObterTipoJustificativaEmpenho(idCodigo As Integer, opcaoFiltro As String, db As DAODatabase) As TipoJustificativaEmpenho Implements ITipoJustificativaEmpenhoDao.ObterTipoJustificativaEmpenho

		Dim objRs As DAORecordset = Nothing
		Dim sql As New AutoStringBuilder

		sql &= "SELECT ID, CODIGO, DESCRICAO FROM TIPO_JUSTIFICATIVA_EMPENHO"

		' Any opcaoFiltro other than "ID" filters by CODIGO, and the same integer is compared in
		' both cases.
		If (opcaoFiltro = "ID") Then
			sql &= " WHERE ID = " & idCodigo
		Else
			sql &= " WHERE CODIGO = " & idCodigo
		End If

		If Not supConsultaSQL(sql, 512, db, objRs) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível abrir a consulta do Tipo Justificativa Empenho.")

		' Only the current (first) row of the result is mapped. No match gives Nothing.
		Return MapToModel(objRs, db)

	End Function

	Public Function ObterTodos(db As DAODatabase) As ICollection(Of TipoJustificativaEmpenho) _
		Implements ITipoJustificativaEmpenhoDao.ObterTodos

		Dim objRs As DAORecordset = Nothing
		Dim sql As New AutoStringBuilder

		sql = "SELECT ID, CODIGO, DESCRICAO FROM TIPO_JUSTIFICATIVA_EMPENHO ORDER BY ID"
		supConsultaSQL(sql, 512, db, objRs)

		If Not supConsultaSQL(sql, 512, db, objRs) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível abrir a consulta do Tipo Justificativa Empenho.")

		Return MapToListModel(objRs, db)

	End Function

	Public Function ObterModalTipoJustificativaEmpenho(identificador As Short, db As DAODatabase) As TipoJustificativaEmpenho Implements ITipoJustificativaEmpenhoDao.ObterModalTipoJustificativaEmpenho

		Dim tipoJustica As TipoJustificativaEmpenho = Nothing

		' The picker takes its connection, title, columns and table from these globals instead of
		' parameters, so they are assigned before supConsultaTabela2 runs.
		glbConnect = db.Connect
		glbNomeDatabase = ""

		glbTituloConsulta = "Tipo de Justificativa de Empenho"
		glbCampo = "@codigo descricao"
		' The return column is codigo, which matches the "CODIGO" filter used below to reload the
		' chosen row.
		glbRetorno = "codigo"

		glbNomeTabela = "TIPO_JUSTIFICATIVA_EMPENHO"
		glbNomeColunas = "[Código] [Descrição]"
		glbTamanhoColunas = "8 46"

		Dim sql As New AutoStringBuilder


		sql = "Select codigo, descricao from TIPO_JUSTIFICATIVA_EMPENHO "

		' An identificador of 2 hides code 7 from the picker. Any other value hides code 8
		' instead.
		If (identificador = 2) Then
			sql &= " where codigo not in (7) "
		Else
			sql &= " where codigo not in (8) "
		End If

		supConsultaTabela2(String.Empty, sql, 0, Nothing)

		' An empty selection skips the reload, and the method returns Nothing.
		If glbItemSelect <> "" Then
			tipoJustica = ObterTipoJustificativaEmpenho(glbItemSelect, "CODIGO", db)

            ' glbItemSelect is reset so that a later picker call does not reuse this selection.
            glbItemSelect = VB6VariantMethods.Null6
		End If

		Return tipoJustica
	End Function

	''' <summary>
	''' Walks the recordset until EOF, maps each row, then closes it. A Nothing recordset gives an
	''' empty list.
	''' </summary>
	Private Function MapToListModel(recordSet As DAORecordset, db As DAODatabase) As ICollection(Of TipoJustificativaEmpenho)

		Dim lista As ICollection(Of TipoJustificativaEmpenho)
		Dim obj As TipoJustificativaEmpenho

		lista = New List(Of TipoJustificativaEmpenho)

		If (recordSet IsNot Nothing) Then
			While (Not recordSet.EOF())
				obj = MapToModel(recordSet, db)
				lista.Add(obj)
				recordSet.MoveNext()
			End While

			recordSet.Close()
		End If

		Return lista
	End Function

	''' <summary>
	''' Maps only the current row without moving the cursor, and returns Nothing at EOF.
	''' </summary>
	Private Function MapToModel(recordSet As DAORecordset, db As DAODatabase) As TipoJustificativaEmpenho

		Dim obj As TipoJustificativaEmpenho

		If (Not recordSet.EOF()) Then

			obj = New TipoJustificativaEmpenho(recordSet("ID").Value,
											   recordSet("CODIGO").Value,
											   recordSet("DESCRICAO").Value)

		Else
			obj = Nothing
		End If
		Return obj
	End Function

	''' <summary>
	''' There is nothing to release; Dispose only suppresses finalization.
	''' </summary>
	Public Sub Dispose() Implements ITipoJustificativaEmpenhoDao.Dispose
		GC.SuppressFinalize(Me)
	End Sub
End Class
