' Keeps the license rows of one AUDESP adjustment in an in-memory container and writes changes
' back to AJUSTEAUDESP_LICENCA. Inicializa loads the rows for a parent key and remembers that key
' so Insert can stamp it on new rows. Callers move a cursor and read or set the current row
' through the properties. Delete and DeleteAll copy rows that already have a database PKID into a
' second container. Grava first runs an UPDATE or INSERT for each remaining row, then a DELETE for
' each buffered row, and clears the buffer only if every statement succeeds.
Option Explicit On

Imports [AS].Comum

Public Class clsAjusteAudesp_Licenca

	''' <summary>
	''' Parent key shared by Insert, Inicializa and Grava; it starts at 0, so rows inserted before
	''' Inicializa or Grava get FK_AJUSTEAUDESP 0 in the container.
	''' </summary>
	Private glfDados As New SULibrary.clsContainer, glfFK_AjusteAudesp As Integer = 0
	''' <summary>
	''' Holds removed rows that exist in the table, so Grava can delete them later; rows with PKID 0
	''' never enter it.
	''' </summary>
	Private glfItensExcluidos As New SULibrary.clsContainer

	Public Property Index() As Integer
		Get
			Return glfDados.Index
		End Get
		Set(ByVal Value As Integer)
			glfDados.Index = Value
		End Set
	End Property

	Public ReadOnly Property EOF() As Boolean
		Get
			Return glfDados.EOF
		End Get
	End Property

	Public ReadOnly Property count() As Integer
		Get
			Return glfDados.Count
		End Get
	End Property

	Public Sub Insert()
		Call glfDados.Insert()
		glfDados.FieldByName("FK_AJUSTEAUDESP").AsInteger = glfFK_AjusteAudesp
	End Sub

	Public Sub Delete()
		' A PKID of 0 marks a row that was never saved, so dropping it needs no DELETE and it is
		' not buffered.
		If PKID > 0 Then
			Call glfItensExcluidos.Insert()
			Call glfItensExcluidos.LoadRecordFromContainer(glfDados)
		End If
		Call glfDados.Delete()
	End Sub

	Public Sub DeleteAll()
		' Only rows with a positive PKID are copied into the deletion buffer before the container
		' is emptied.
		Call glfItensExcluidos.LoadFromContainer(glfDados, "PKID > 0", True)
		Call glfDados.DeleteAll()
	End Sub

	Public Sub MoveFirst()
		Call glfDados.MoveFirst()
	End Sub

	Public Sub MoveLast()
		Call glfDados.MoveLast()
	End Sub

	Public Sub MoveNext()
		Call glfDados.MoveNext()
	End Sub

	Public Sub MovePrevious()
		Call glfDados.MovePrevious()
	End Sub

	Public ReadOnly Property PKID() As Integer
		Get
			Return glfDados.FieldByName("PKID").AsInteger
		End Get
	End Property

	Public ReadOnly Property FK_AJUSTEAUDESP() As Integer
		Get
			Return glfDados.FieldByName("FK_AJUSTEAUDESP").AsInteger
		End Get
	End Property

	Public Property CD_TIPO_LICENCA() As Short
		Get
			Return glfDados.FieldByName("CD_TIPO_LICENCA").AsInteger
		End Get
		Set(ByVal Value As Short)
			glfDados.FieldByName("CD_TIPO_LICENCA").AsInteger = Value
		End Set
	End Property

	Public Property DS_LICENCA() As String
		Get
			Return glfDados.FieldByName("DS_LICENCA").AsString
		End Get
		Set(ByVal Value As String)
			glfDados.FieldByName("DS_LICENCA").AsString = Value
		End Set
	End Property

	Public Property DT_LICENCA() As Date
		Get
			Return glfDados.FieldByName("DT_LICENCA").AsDate
		End Get
		Set(ByVal Value As Date)
			glfDados.FieldByName("DT_LICENCA").AsDate = Value
		End Set
	End Property

	Public Function Inicializa(ByVal parFK_AJUSTEAUDESP As Integer) As Boolean
		Dim wvarSQL As String = Nothing
		Inicializa = False

		glfFK_AjusteAudesp = parFK_AJUSTEAUDESP
		wvarSQL = wvarSQL & "SELECT PKID,"
		wvarSQL = wvarSQL & "       FK_AJUSTEAUDESP,"
		wvarSQL = wvarSQL & "       CD_TIPO_LICENCA,"
		wvarSQL = wvarSQL & "       DS_LICENCA,"
		wvarSQL = wvarSQL & "       DT_LICENCA"
		wvarSQL = wvarSQL & "  FROM AJUSTEAUDESP_LICENCA"
		wvarSQL = wvarSQL & " WHERE FK_AJUSTEAUDESP = " & parFK_AJUSTEAUDESP
		' The deletion buffer is cleared only on a successful load; if the load fails, pending
		' deletions are kept.
		If glfDados.LoadFromSQL(wvarSQL, Nothing, 0, False) Then
			Call glfItensExcluidos.DeleteAll()
			Inicializa = True
		End If

	End Function

	''' <summary>
	''' Example: rows with PKID 5 and 0 plus a buffered PKID 7 produce UPDATE 5, INSERT, DELETE 7
	''' and then a reload. The first failed statement returns False, but statements already run stay
	''' applied and the buffer keeps its rows.
	''' </summary>
	Public Function Grava(ByVal parFK_AJUSTEAUDESP As Integer) As Boolean

		Dim wvarSQL As String = "",
			wvarOcorreuInsert As Boolean = False

		Grava = False

		glfFK_AjusteAudesp = parFK_AJUSTEAUDESP
		MoveFirst()
		Do While Not EOF
			wvarSQL = Nothing
			If PKID > 0 Then
				wvarSQL = wvarSQL & "UPDATE AJUSTEAUDESP_LICENCA"
				' Every saved row gets parFK_AJUSTEAUDESP, whatever FK_AJUSTEAUDESP the container
				' held.
				wvarSQL = wvarSQL & "   SET FK_AJUSTEAUDESP = " & fugAjustaCampoSQL(parFK_AJUSTEAUDESP, SULibrary.enuContainerDataType.cdtNumero, False)
				wvarSQL = wvarSQL & "     , CD_TIPO_LICENCA = " & fugAjustaCampoSQL(CD_TIPO_LICENCA, SULibrary.enuContainerDataType.cdtNumero, False)
				wvarSQL = wvarSQL & "     , DS_LICENCA = " & fugAjustaCampoSQL(DS_LICENCA, SULibrary.enuContainerDataType.cdtString, False)
				wvarSQL = wvarSQL & "     , DT_LICENCA = " & fugAjustaCampoSQL(DT_LICENCA, SULibrary.enuContainerDataType.cdtDouble, False)
				wvarSQL = wvarSQL & " WHERE PKID = " & PKID
			Else
				wvarOcorreuInsert = True
				wvarSQL = wvarSQL & "INSERT INTO AJUSTEAUDESP_LICENCA"
				wvarSQL = wvarSQL & "      (FK_AJUSTEAUDESP,"
				wvarSQL = wvarSQL & "       CD_TIPO_LICENCA,"
				wvarSQL = wvarSQL & "       DS_LICENCA,"
				wvarSQL = wvarSQL & "       DT_LICENCA)"
				wvarSQL = wvarSQL & " VALUES ("
				wvarSQL = wvarSQL & "         " & fugAjustaCampoSQL(parFK_AJUSTEAUDESP, SULibrary.enuContainerDataType.cdtNumero, False)
				wvarSQL = wvarSQL & "       , " & fugAjustaCampoSQL(CD_TIPO_LICENCA, SULibrary.enuContainerDataType.cdtNumero, False)
				wvarSQL = wvarSQL & "       , " & fugAjustaCampoSQL(DS_LICENCA, SULibrary.enuContainerDataType.cdtString, False)
				wvarSQL = wvarSQL & "       , " & fugAjustaCampoSQL(DT_LICENCA, SULibrary.enuContainerDataType.cdtDouble, False)
				wvarSQL = wvarSQL & "       )"
			End If
			If Not SULibrary.supExecutaSQL(wvarSQL, 0, Nothing) Then Exit Function
			MoveNext()
		Loop
		Call glfItensExcluidos.MoveFirst()
		Do While Not glfItensExcluidos.EOF
			wvarSQL = Nothing
			wvarSQL = wvarSQL & "DELETE"
			wvarSQL = wvarSQL & "  FROM AJUSTEAUDESP_LICENCA"
			wvarSQL = wvarSQL & " WHERE PKID = " & glfItensExcluidos.FieldByName("PKID").AsInteger
			If Not SULibrary.supExecutaSQL(wvarSQL, 0, Nothing) Then Exit Function
			Call glfItensExcluidos.MoveNext()
		Loop
		' Reloading gives inserted rows their database PKID; without it, a second Grava would
		' insert them again.
		If wvarOcorreuInsert Then
			Call Inicializa(parFK_AJUSTEAUDESP)
		End If

		Call glfItensExcluidos.DeleteAll()

		Grava = True

	End Function

	''' <summary>
	''' Deletes every row of the parent directly in the table and leaves both in-memory containers
	''' unchanged.
	''' </summary>
	Public Function EXCLUI(ByVal parFK_AJUSTEAUDESP As Integer) As Boolean
		Dim wvarSQL As String = Nothing
		EXCLUI = False

		wvarSQL = wvarSQL & "DELETE AJUSTEAUDESP_LICENCA"
		wvarSQL = wvarSQL & " WHERE FK_AJUSTEAUDESP = " & parFK_AJUSTEAUDESP
		If SULibrary.supExecutaSQL(wvarSQL, 0, Nothing) Then
			EXCLUI = True
		End If
	End Function

End Class
