' Loads one AUDESP_SEQUENCIA row by its number into a container and saves it back. Grava inserts
' the row when its number is 0 and otherwise updates only the prefix. The load reads PREFIXO
' twice, once aliased as PREFIXO_OLD, so Grava can compare old and new prefix after edits and
' write a history log entry when they differ. Two check functions support prefix validation: one
' counts other sequences using a code, the other compares the code with the original bidding of
' another process. Errors are reported through a message box and the function returns False
' instead of raising.
Option Explicit On

Imports SULibrary
Imports [AS].Comum

Friend Class clsAjusteAudesp_Sequencia

	''' <summary>
	''' glfInicializada becomes True only after a successful load; fugVerificaCodigoExistente
	''' refuses to query without it.
	''' </summary>
	Private glfDados As New SULibrary.clsContainer, glfInicializada As Boolean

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

	Public Function Inicializa(ByVal parNR_SEQUENCIA As Integer) As Boolean
		On Error GoTo Trata_Erro
		Dim wvarSQL As String = Nothing
		Inicializa = False
		' The flag is reset before loading, so a failed reload leaves the object marked
		' uninitialized.
		glfInicializada = False

		wvarSQL = wvarSQL & vbCr & "SELECT "
		wvarSQL = wvarSQL & vbCr & "   NR_SEQUENCIA,"
		wvarSQL = wvarSQL & vbCr & "   CD_TP_AJUSTE,"
		wvarSQL = wvarSQL & vbCr & "   CD_UNIDADE_GESTORA,"
		wvarSQL = wvarSQL & vbCr & "   FK_CONTRATO,"
		wvarSQL = wvarSQL & vbCr & "   DT_ANO_EMPENHO,"
		wvarSQL = wvarSQL & vbCr & "   NR_EMPENHO,"
		wvarSQL = wvarSQL & vbCr & "   IN_REGISTROPRECO,"
		wvarSQL = wvarSQL & vbCr & "   FK_TERMOADITIVO,"
		wvarSQL = wvarSQL & vbCr & "   FK_PROCESSO_LICITATORIO,"
		wvarSQL = wvarSQL & vbCr & "   PREFIXO AS PREFIXO_OLD,"
		wvarSQL = wvarSQL & vbCr & "   PREFIXO"
		wvarSQL = wvarSQL & vbCr & "FROM AUDESP_SEQUENCIA "
		wvarSQL = wvarSQL & vbCr & "WHERE NR_SEQUENCIA = " & fugAjustaCampoSQL(parNR_SEQUENCIA, SULibrary.enuContainerDataType.cdtNumero, False)

		If glfDados.LoadFromSQL(wvarSQL, Nothing, 0, False) Then
			Inicializa = True
			glfInicializada = Inicializa
			' Exit Function skips Trata_Erro; when LoadFromSQL returns False without an error,
			' execution falls into the message box below and returns False.
			Exit Function
		End If

Trata_Erro:
		Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

	End Function

	Public Function Grava(ByVal parMenu As Object) As Boolean
		On Error GoTo Trata_Erro
		Dim wvarSQL As String = ""
		Grava = False
		' An NR_SEQUENCIA of 0 marks a row not yet in the table. For existing rows, only PREFIXO
		' is written, so changes to other fields in the container are not saved.
		If glfDados.FieldByName("NR_SEQUENCIA").AsInteger = 0 Then
			wvarSQL = Nothing
			wvarSQL = wvarSQL & vbCr & "INSERT INTO AUDESP_SEQUENCIA (CD_TP_AJUSTE, FK_CONTRATO, "
			' The four empenho columns are added only when NR_EMPENHO is positive, and the same
			' test below keeps the value list aligned. For example, NR_EMPENHO 0 gives 5 columns
			' and 5 values, while a positive number gives 9 of each.
			If NR_EMPENHO > 0 Then
				wvarSQL = wvarSQL & vbCr & "CD_UNIDADE_GESTORA, DT_ANO_EMPENHO, NR_EMPENHO, IN_REGISTROPRECO, "
			End If
			wvarSQL = wvarSQL & vbCr & "FK_TERMOADITIVO, FK_PROCESSO_LICITATORIO, PREFIXO "
			wvarSQL = wvarSQL & vbCr & " ) VALUES ("
			wvarSQL = wvarSQL & vbCr & " " & fugAjustaCampoSQL(CD_TP_AJUSTE, SULibrary.enuContainerDataType.cdtNumero, True)
			wvarSQL = wvarSQL & vbCr & ", " & fugAjustaCampoSQL(FK_CONTRATO, SULibrary.enuContainerDataType.cdtNumero, True)
			If NR_EMPENHO > 0 Then
				wvarSQL = wvarSQL & vbCr & ", " & fugAjustaCampoSQL(CD_UNIDADE_GESTORA, SULibrary.enuContainerDataType.cdtNumero, False)
				wvarSQL = wvarSQL & vbCr & ", " & fugAjustaCampoSQL(DT_ANO_EMPENHO, SULibrary.enuContainerDataType.cdtNumero, True)
				wvarSQL = wvarSQL & vbCr & ", " & fugAjustaCampoSQL(NR_EMPENHO, SULibrary.enuContainerDataType.cdtNumero, True)
				wvarSQL = wvarSQL & vbCr & ", " & fugAjustaCampoSQL(IN_REGISTROPRECO, SULibrary.enuContainerDataType.cdtNumero, False)
			End If
			wvarSQL = wvarSQL & vbCr & ", " & fugAjustaCampoSQL(FK_TERMOADITIVO, SULibrary.enuContainerDataType.cdtNumero, True)
			wvarSQL = wvarSQL & vbCr & ", " & fugAjustaCampoSQL(FK_PROCESSO_LICITATORIO, SULibrary.enuContainerDataType.cdtNumero, True)
			wvarSQL = wvarSQL & vbCr & ", " & fugAjustaCampoSQL(Trim(PREFIXO), SULibrary.enuContainerDataType.cdtString, True)
			wvarSQL = wvarSQL & vbCr & " )"
		Else
			wvarSQL = Nothing
			wvarSQL = wvarSQL & vbCr & "UPDATE AUDESP_SEQUENCIA SET PREFIXO = " & fugAjustaCampoSQL(Trim(PREFIXO), SULibrary.enuContainerDataType.cdtString, True)
			wvarSQL = wvarSQL & vbCr & "WHERE NR_SEQUENCIA = " & fugAjustaCampoSQL(NR_SEQUENCIA, SULibrary.enuContainerDataType.cdtNumero, False)
		End If

		If supExecutaSQL(wvarSQL, 0, Nothing) Then
			' The log entry is written only when the prefix changed. Its type is Insert when
			' NR_SEQUENCIA is still 0, because the container is not reloaded after an insert.
			' PREFIXO_OLD is not refreshed either, so it keeps the loaded value until Inicializa
			' runs again.
			If StrComp(PREFIXO_OLD, PREFIXO) <> 0 Then
				Dim clsHistorico As New clsHISTORICO_OPERACOES_LOG
				Call clsHistorico.Inicializa()
				Call clsHistorico.GravaComParametros(
				parMenu,
				"clsAjusteAudesp_Sequencia",
				If(glfDados.FieldByName("NR_SEQUENCIA").AsInteger = 0, enuTipoOperacao.tpInsert, enuTipoOperacao.tpUpdate),
				"SEQUENCIA: " & NR_SEQUENCIA & " PREFIXO ANTERIOR: " & PREFIXO_OLD & " PREFIXO NOVO: " & PREFIXO,
				glbCdUsuario
				)
			End If
			Grava = True
			Exit Function
		End If

Trata_Erro:
		Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

	End Function

	''' <summary>
	''' Returns True when another sequence already uses the trimmed code. A blank code returns False
	''' without querying. An uninitialized object returns True after a message, so callers treat the
	''' code as taken. Query failures and errors return False.
	''' </summary>
	Public Function fugVerificaCodigoExistente(ByVal parCodigo As String) As Boolean
		Dim wvarSQL As String = Nothing,
			wvarOKRecordset As VBLibrary.DAORecordset = Nothing
		On Error GoTo Trata_Erro
		fugVerificaCodigoExistente = False

		If Trim(parCodigo) = vbNullString Then
			Exit Function
		End If

		If Not glfInicializada Then
			Call supSMsgBox("Não foi possível efetuar a consulta." & vbNewLine & "Objeto não inicializado.", vbCritical + vbOKOnly)
			fugVerificaCodigoExistente = True
			Exit Function
		End If

		wvarSQL = wvarSQL & vbCr & "SELECT COUNT(NR_SEQUENCIA) REGISTROS"
		wvarSQL = wvarSQL & vbCr & "FROM AUDESP_SEQUENCIA"
		' The current row's own number is excluded, so its own prefix is not counted; for a new
		' row (number 0), every row with the prefix counts.
		wvarSQL = wvarSQL & vbCr & "WHERE NR_SEQUENCIA <> " & fugAjustaCampoSQL(NR_SEQUENCIA, SULibrary.enuContainerDataType.cdtNumero, False)
		wvarSQL = wvarSQL & vbCr & "   AND PREFIXO = " & fugAjustaCampoSQL(Trim(parCodigo), SULibrary.enuContainerDataType.cdtString, True)

		If supConsultaSQL(wvarSQL, 512, glbDatabase, wvarOKRecordset) = True Then
			fugVerificaCodigoExistente = wvarOKRecordset("Registros").Value > 0
			wvarOKRecordset.Close()
			Exit Function
		End If

Trata_Erro:
		Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
	End Function

	''' <summary>
	''' Returns True when the code may be used for the process: an empty code, no sequence of
	''' another process with this prefix, or a single distinct original bidding whose year and
	''' number equal the parameters. Example: prefix X belongs to another process whose original is
	''' year A and number 5. Passing A and 5 gives True; passing number 6 gives False. A query
	''' failure or an exception also gives False.
	''' </summary>
	Public Function fugVerificaLicitacaoOriginal(ByVal parAnoLicitacaoOriginal As Short, ByVal parNumeroLicitacaoOriginal As Long, ByVal parCodigoLicitacao As String, ByVal parFK_PROCESSOLICITATORIO As Long) As Boolean
		Dim wvarTXT As String = String.Empty, wvRS As VBLibrary.DAORecordset = Nothing
		Try
			If String.IsNullOrEmpty(parCodigoLicitacao) Then
				Return True
			End If

			' Only complement rows with TP_ATUACAO 'P' are joined, and DISTINCT collapses repeated
			' originals, so several rows mean several different originals.
			wvarTXT =
				"SELECT DISTINCT P.DT_ANO_LICITACAO_ORIGINAL, P.NR_LICITACAO_ORIGINAL " &
				" FROM AUDESP_SEQUENCIA A " &
				" INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO P ON P.FK_PROCESSOLICITATORIO = A.FK_PROCESSO_LICITATORIO AND P.TP_ATUACAO = 'P' " &
				String.Format("   WHERE A.PREFIXO = {0} ", fugAjustaCampoSQL(parCodigoLicitacao, enuContainerDataType.cdtString, True)) &
				String.Format("      AND A.FK_PROCESSO_LICITATORIO <> {0} ", fugAjustaCampoSQL(parFK_PROCESSOLICITATORIO, enuContainerDataType.cdtNumero, True))
			If Not supConsultaSQL(wvarTXT, 512, glbDatabase, wvRS) Then
				Return False
			End If

			'Caso não exista nada com o prefixo, pode usar
			If wvRS.EOF Then
				Return True
			End If

			'Caso exista mais de um resultado (É impossível mais de um resultado diferente pois o prefixo é unico)
			If wvRS.RecordCount > 1 Then
				Return False
			End If

			'Caso o prefixo (parâmetro) pertença a uma licitação original diferente da atual (parâmetros), não pode usar o prefixo
			If parAnoLicitacaoOriginal = wvRS("DT_ANO_LICITACAO_ORIGINAL").Value AndAlso
				parNumeroLicitacaoOriginal = wvRS("NR_LICITACAO_ORIGINAL").Value Then
				Return True
			End If

			Return False

		Catch ex As Exception
			' The message is built from the VB Err object, not from ex.
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
			Return False
		End Try

	End Function

#Region "Propriedades"

	''' <summary>
	''' This property has no setter; the value stays 0 for a row that was not loaded from the table.
	''' </summary>
	Public ReadOnly Property NR_SEQUENCIA() As Integer
		Get
			Return glfDados.FieldByName("NR_SEQUENCIA").AsInteger
		End Get
	End Property

	Public Property CD_TP_AJUSTE() As Integer
		Get
			Return (glfDados.FieldByName("CD_TP_AJUSTE").AsInteger)
		End Get
		Set(ByVal Value As Integer)
			glfDados.FieldByName("CD_TP_AJUSTE").AsInteger = Value
		End Set
	End Property

	Public Property CD_UNIDADE_GESTORA() As Integer
		Get
			Return (glfDados.FieldByName("CD_UNIDADE_GESTORA").AsInteger)
		End Get
		Set(ByVal Value As Integer)
			glfDados.FieldByName("CD_UNIDADE_GESTORA").AsInteger = Value
		End Set
	End Property

	Public Property FK_CONTRATO() As Integer
		Get
			Return (glfDados.FieldByName("FK_CONTRATO").AsInteger)
		End Get
		Set(ByVal Value As Integer)
			glfDados.FieldByName("FK_CONTRATO").AsInteger = Value
		End Set
	End Property

	Public Property DT_ANO_EMPENHO() As Integer
		Get
			Return (glfDados.FieldByName("DT_ANO_EMPENHO").AsInteger)
		End Get
		Set(ByVal Value As Integer)
			glfDados.FieldByName("DT_ANO_EMPENHO").AsInteger = Value
		End Set
	End Property

	Public Property NR_EMPENHO() As Integer
		Get
			Return (glfDados.FieldByName("NR_EMPENHO").AsInteger)
		End Get
		Set(ByVal Value As Integer)
			glfDados.FieldByName("NR_EMPENHO").AsInteger = Value
		End Set
	End Property

	Public Property IN_REGISTROPRECO() As Integer
		Get
			Return (glfDados.FieldByName("IN_REGISTROPRECO").AsInteger)
		End Get
		Set(ByVal Value As Integer)
			glfDados.FieldByName("IN_REGISTROPRECO").AsInteger = Value
		End Set
	End Property

	Public Property FK_TERMOADITIVO() As Integer
		Get
			Return (glfDados.FieldByName("FK_TERMOADITIVO").AsInteger)
		End Get
		Set(ByVal Value As Integer)
			glfDados.FieldByName("FK_TERMOADITIVO").AsInteger = Value
		End Set
	End Property

	Public Property FK_PROCESSO_LICITATORIO() As Integer
		Get
			Return (glfDados.FieldByName("FK_PROCESSO_LICITATORIO").AsInteger)
		End Get
		Set(ByVal Value As Integer)
			glfDados.FieldByName("FK_PROCESSO_LICITATORIO").AsInteger = Value
		End Set
	End Property

	Public Property PREFIXO() As String
		Get
			Return glfDados.FieldByName("PREFIXO").AsString
		End Get
		Set(ByVal Value As String)
			glfDados.FieldByName("PREFIXO").AsString = Value
		End Set
	End Property

	''' <summary>
	''' Snapshot of the prefix as it was loaded; Grava compares it with PREFIXO to decide whether to
	''' log.
	''' </summary>
	Public ReadOnly Property PREFIXO_OLD() As String
		Get
			Return glfDados.FieldByName("PREFIXO_OLD").AsString
		End Get
	End Property

#End Region

End Class
