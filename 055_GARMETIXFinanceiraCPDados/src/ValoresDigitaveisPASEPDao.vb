' Keeps the typed-in monthly values in REL_PASEP_VALOR, one row per EXERCICIO and MES. ObterTodos
' lists the rows of one year through supConsultaSQL, MapToListModel and MapToModel. Adicionar
' inserts a single month, and Remover deletes a whole year at once. Writes either return True or
' throw.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL

Public Class ValoresDigitaveisPASEPDao
	Implements IValoresDigitaveisPASEPDao

	Public Function ObterTodos(Exercicio As Integer, db As DAODatabase) As ICollection(Of ValoresDigitaveisPASEP) _
		Implements IValoresDigitaveisPASEPDao.ObterTodos

        Dim objRS As DAORecordset = Nothing
        Dim sql As AutoStringBuilder = New AutoStringBuilder
        ' Columns are selected with *, but MapToModel reads them by name, so column order does not
        ' matter.
        sql = "SELECT * FROM REL_PASEP_VALOR "
        sql &= " WHERE EXERCICIO = " & Exercicio
        supConsultaSQL(sql, 512, db, objRS)

        If Not supConsultaSQL(sql, 512, db, objRS) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível abrir a consulta dos Valores Digitáveis Pasep.")
        End If

        Return MapToListModel(objRS, db)

    End Function


    Public Function Adicionar(obj As ValoresDigitaveisPASEP, db As DAODatabase) As Boolean Implements IValoresDigitaveisPASEPDao.Adicionar

        Dim sql As AutoStringBuilder = New AutoStringBuilder

        ' Year and month are concatenated as they are. The three amounts pass through
        ' fugAjustaConsultaSQLComNumericoDecimal before entering the statement.
        sql = ("INSERT INTO REL_PASEP_VALOR ") &
			" (" &
			 "EXERCICIO," &
			 "MES," &
			 "VALOR_TRANSFERENCIA_INTERGOVERNAMENTAIS_COLUNA_C," &
			 "VALOR_PERCENTUAL_PASEP_RETIDO_COLUNA_H," &
			 "VALOR_PASEP_RETIDO_DEPOSITADO_COLUNA_I" &
			 " )" &
			"VALUES (" &
                 obj.Exercicio & "," &
                 obj.Mes & "," &
				 FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(obj.Valor_Transferencia_Intergovernamentais_Coluna_C) & "," &
				 FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(obj.Valor_Percentual_Pasep_Retido_Coluna_H) & "," &
				 FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(obj.Valor_Pasep_Retido_Depositado_Coluna_I) & ") "

		' A failed insert throws instead of returning False, so a returned value is always True.
		If supExecutaSQL(sql, 0, db) Then Return True Else Throw New Exception("Erro ao adicionar Valores Digitáveis PASEP")

	End Function


	Public Function Remover(obj As ValoresDigitaveisPASEP, db As DAODatabase) As Boolean Implements IValoresDigitaveisPASEPDao.Remover

		Dim sql As AutoStringBuilder = New AutoStringBuilder

		' Only EXERCICIO is used, and obj.Mes is ignored. An object for exercise 2020, month 5
		' removes all of 2020's rows, not just month 5.
		sql = "DELETE FROM REL_PASEP_VALOR " &
			  " WHERE EXERCICIO = " & obj.Exercicio

		If supExecutaSQL(sql, 0, db) Then Return True Else Throw New Exception("Erro ao excluir Valores Digitáveis PASEP")

	End Function

	''' <summary>
	''' Reads rows until EOF, closes the recordset, and returns an empty list when no rows match or
	''' the recordset is Nothing.
	''' </summary>
	Private Function MapToListModel(recordSet As DAORecordset, db As DAODatabase) As ICollection(Of ValoresDigitaveisPASEP)

		Dim lista As ICollection(Of ValoresDigitaveisPASEP)
		Dim obj As ValoresDigitaveisPASEP

		lista = New List(Of ValoresDigitaveisPASEP)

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

	Private Function MapToModel(recordSet As DAORecordset, db As DAODatabase) As ValoresDigitaveisPASEP

		Dim obj As ValoresDigitaveisPASEP

		If (Not recordSet.EOF()) Then

			' CDec converts the three amount columns to Decimal, so a NULL in any of them fails
			' the conversion. Year and month are passed through without conversion.
			obj = New ValoresDigitaveisPASEP((recordSet("EXERCICIO").Value),
											 (recordSet("MES").Value),
											 CDec(recordSet("VALOR_TRANSFERENCIA_INTERGOVERNAMENTAIS_COLUNA_C").Value),
											 CDec(recordSet("VALOR_PERCENTUAL_PASEP_RETIDO_COLUNA_H").Value),
                                             CDec(recordSet("VALOR_PASEP_RETIDO_DEPOSITADO_COLUNA_I").Value)
											  )
		Else
			obj = Nothing
		End If
		Return obj
	End Function

	''' <summary>
	''' The class holds no resources; Dispose only suppresses finalization.
	''' </summary>
	Public Sub Dispose() Implements IValoresDigitaveisPASEPDao.Dispose
		GC.SuppressFinalize(Me)
	End Sub
End Class
