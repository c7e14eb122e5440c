' Reads and writes rows of JUSTIFICATIVA_EMPENHO by concatenating SQL text from a
' JustificativaEmpenho object or key values and running it on the caller's DAODatabase. Writes go
' through supExecutaSQL and either return True or throw. Reads go through supConsultaSQL, then
' MapToListModel walks the recordset, calling MapToModel once per row, and closes it. A row is
' keyed by management unit, issue year and empenho number, with INDICADOR separating rows under
' the same empenho.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class JustificativaEmpenhoDao
	Implements IJustificativaEmpenhoDao

	Public Function Adicionar(obj As JustificativaEmpenho, db As DAODatabase) As Boolean Implements IJustificativaEmpenhoDao.Adicionar

		Dim sql As AutoStringBuilder = New AutoStringBuilder

		' Numeric fields are concatenated as they are, while text fields pass through
		' fugAjustaConsultaSQLComString before entering the statement.
		sql = ("INSERT INTO JUSTIFICATIVA_EMPENHO (") &
			 "CDUNIDADEGESTORA," &
			 "DTANOEMISSAO," &
			 "NREMPENHO," &
			 "INDICADOR," &
			 "ID_TIPO_JUSTIFICATIVA_EMPENHO," &
			 "JUSTIFICATIVA )" &
			"VALUES (" &
			 obj.CodigoUnidadeGestora & "," &
			 obj.AnoEmissao & "," &
			 FormatacaoStrings.fugAjustaConsultaSQLComString(obj.NumeroEmpenho) & "," &
			 obj.Indicador & "," &
			 obj.IdTipoJustificativa & "," &
			 FormatacaoStrings.fugAjustaConsultaSQLComString(obj.Justificativa) & ") "


		' A failed execution throws instead of returning False, so any result that reaches the
		' caller is True.
		If supExecutaSQL(sql, 0, db) Then Return True Else Throw New Exception("Erro ao atualizar Justificativa do Empenho")

	End Function

	Public Function Atualizar(obj As JustificativaEmpenho, db As DAODatabase) As Boolean Implements IJustificativaEmpenhoDao.Atualizar
		Dim sql As AutoStringBuilder = New AutoStringBuilder

		' Only the justification type and text change. INDICADOR is part of the WHERE clause, so
		' only the row for that indicator is touched.
		sql = "UPDATE JUSTIFICATIVA_EMPENHO SET " &
			  "ID_TIPO_JUSTIFICATIVA_EMPENHO = " & obj.IdTipoJustificativa & ", " &
			  "JUSTIFICATIVA = " & FormatacaoStrings.fugAjustaConsultaSQLComString(obj.Justificativa) &
			  " WHERE CDUNIDADEGESTORA = " & obj.CodigoUnidadeGestora &
			  " AND DTANOEMISSAO = " & obj.AnoEmissao &
			  " AND NREMPENHO = " & FormatacaoStrings.fugAjustaConsultaSQLComString(obj.NumeroEmpenho) &
			  " AND INDICADOR = " & obj.Indicador

		If supExecutaSQL(sql, 0, db) Then Return True Else Throw New Exception("Erro ao atualizar Justificativa do Empenho")
	End Function


	Public Function Remover(obj As JustificativaEmpenho, db As DAODatabase) As Boolean Implements IJustificativaEmpenhoDao.Remover

		Dim sql As AutoStringBuilder = New AutoStringBuilder

		' Unlike the update, this WHERE clause leaves out INDICADOR. It therefore deletes every
		' row for the unit, year and empenho, whatever their indicator.
		sql = "DELETE FROM JUSTIFICATIVA_EMPENHO " &
			  " WHERE CDUNIDADEGESTORA = " & obj.CodigoUnidadeGestora &
			  " AND DTANOEMISSAO = " & obj.AnoEmissao &
			  " AND NREMPENHO = " & FormatacaoStrings.fugAjustaConsultaSQLComString(obj.NumeroEmpenho)

		If supExecutaSQL(sql, 0, db) Then Return True Else Throw New Exception("Erro ao excluir Justificativa do Empenho")

	End Function

	Public Function ObterDadosJustificativaEmpenho(cdUnidadeGestora As Integer, dtAnoEmissao As Short, nrEmpenho As String, db As DAODatabase) As ICollection(Of JustificativaEmpenho) _
		Implements IJustificativaEmpenhoDao.ObterDadosJustificativaEmpenho
		Dim objRs As DAORecordset = Nothing
		Dim sql As AutoStringBuilder = New AutoStringBuilder

		sql = "SELECT   cdUnidadeGestora, " &
			  "        dtAnoEmissao, " &
			  "        nrEmpenho, " &
			  "        Indicador, " &
			  "        id_Tipo_Justificativa_Empenho, " &
			  "        Justificativa" &
			  " FROM JUSTIFICATIVA_EMPENHO " &
			  " Where cdUnidadeGestora = " & cdUnidadeGestora &
			  "   AND dtAnoEmissao = " & dtAnoEmissao &
			  "   AND nrEmpenho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(nrEmpenho)

		supConsultaSQL(sql, 512, db, objRs)

		If Not supConsultaSQL(sql, 512, db, objRs) Then
			TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível abrir a consulta da Justificativa Empenho.")
		End If

		' If no recordset was opened, MapToListModel receives Nothing and returns an empty list.
		Return MapToListModel(objRs, db)
	End Function


	''' <summary>
	''' The loop checks EOF before each read, so an empty result gives an empty list. The recordset
	''' is closed afterwards and cannot be reused by the caller.
	''' </summary>
	Private Function MapToListModel(recordSet As DAORecordset, db As DAODatabase) As ICollection(Of JustificativaEmpenho)

		Dim lista As ICollection(Of JustificativaEmpenho)
		Dim obj As JustificativaEmpenho

		lista = New List(Of JustificativaEmpenho)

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
	''' Maps only the current row and does not advance the cursor; at EOF it returns Nothing. Column
	''' values reach the constructor without explicit conversion.
	''' </summary>
	Private Function MapToModel(recordSet As DAORecordset, db As DAODatabase) As JustificativaEmpenho

		Dim obj As JustificativaEmpenho

		If (Not recordSet.EOF()) Then

			obj = New JustificativaEmpenho((recordSet("CDUNIDADEGESTORA").Value),
										   (recordSet("DTANOEMISSAO").Value),
										   (recordSet("NREMPENHO").Value),
										   (recordSet("INDICADOR").Value),
										   (recordSet("ID_TIPO_JUSTIFICATIVA_EMPENHO").Value),
										   recordSet("JUSTIFICATIVA").Value
										   )
		Else
			obj = Nothing
		End If
		Return obj
	End Function

	''' <summary>
	''' The class holds no resources, so Dispose only suppresses finalization.
	''' </summary>
	Public Sub Dispose() Implements IJustificativaEmpenhoDao.Dispose
		GC.SuppressFinalize(Me)
	End Sub
End Class
