' Maintains the PPAMacroObjetivo table. It looks up a record by its code, inserts or updates it,
' and deletes it only when no PPAPrograma row references the code. It also prints a spreadsheet
' listing of every macro-objective. Leaving the code field loads the row and sets
' glfRegistroExiste, and Grava reads that flag to choose between INSERT and UPDATE. Exclui runs
' ConsisteMacroobjetivo before deleting. Printing walks snpPPAPrograma and passes each long
' description to subQuebraTextoImpressao, which uses funQuebraPonto and the shared
' glfTamanhoTotalTexto counter to split it across rows.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUPRINT
Partial Public Class frmPPAMacroObjetivos
	Inherits SUControls.SUForm
	
	''' <summary>
	''' Set in mskcdMacroObjetivo_Leave to True when the typed code already exists and False
	''' otherwise. Grava uses it to decide whether to re-check existence and whether to INSERT or
	''' UPDATE.
	''' </summary>
	Dim glfRegistroExiste As Object
	'-------------------------------------------------------------------------
	'---- Variaveis do Relatorio
	
	Dim glfTamanhoTotalTexto As Integer 'Usada para quebrar o texto no Relatorio ------
	Dim glfLinha As Integer 'Usada para quebrar o texto no Relatorio ------
	'---- Variaveis Globais
	
	Dim snpPPAPrograma As VBLibrary.DAORecordset
	'---- Constantes
	
	Const loccdRelatorio As Short = 686
	''' <summary>
	''' Table and key column names passed to the lookup helpers funRetornaIntervaloValido and
	''' funConsultaTabela.
	''' </summary>
	Const glfCampo As String = "cdMacroObjetivo"
	Const glfTabela As String = "PPAMacroObjetivo"
	''' <summary>
	''' Limit passed to funRetornaIntervaloValido. funProximaSequencia compares against the literal
	''' 999 on its own instead of using this constant.
	''' </summary>
	Const glfLimite As Short = 999
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	
	Private Sub Form_Load()
		
		funParametrosRelatorio("ORcetil", CShort(loccdRelatorio), CShort(126), "I", "Relação Cadastral de MacroObjetivos", "<@                                           @><@                                                         @>            Folha: " & ChrW(14) & "#### ", "<@                                                   @>", " ")
		subPoeHelpContexIdObjetos(Me)
		supAtribuiPermissaoBotoes(Me)
		supCentralizaForm(Me)
		' Pre-fills the code field with the same call that mskcdMacroObjetivo_Enter uses when the
		' field is empty.
		mskcdMacroObjetivo.Text = funRetornaIntervaloValido(glfTabela, glfCampo, CShort(glfLimite))
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short)
		
	End Sub
	
	Private Sub mskcdMacroObjetivo_ButtonClick() Handles mskcdMacroObjetivo.ButtonClick
		
		'------------------------------------------------------------------------------
		' Efetua a consulta de acordo com a tabela informada
		'------------------------------------------------------------------------------
		funConsultaTabela(glfTabela, True)
		' The selection made in the lookup comes back through the global glbItemSelect. It is
		' reset after use so an earlier pick is not reapplied by a later lookup.
		If glbItemSelect <> "" Then
			mskcdMacroObjetivo.Text = glbItemSelect
			glbItemSelect = VBLibrary.VB6VariantMethods.Null6
			' Tabbing out of the code field fires mskcdMacroObjetivo_Leave, which loads the chosen
			' record.
			SendKeys("{TAB}", False)
		End If
		
	End Sub
	
	''' <summary>
	''' Returns the form to its entry state: fields empty, Grava and Exclui disabled, and the code
	''' field editable again.
	''' </summary>
	Private Sub subLimpaForm()
		
		mskcdMacroObjetivo.Clear()
		mskdsMacroObjetivo.Clear()
		mskdaMacroObjetivo.Clear()
		sbbButtonBar.set_ButtonEnabled("Grava", False)
		sbbButtonBar.set_ButtonEnabled("Exclui", False)
		mskcdMacroObjetivo.Enabled = True
		
	End Sub
	
	''' <summary>
	''' Returns True only when no PPAPrograma row uses the current code. If the recordset cannot be
	''' opened, the function exits with the Boolean default False, so Exclui aborts.
	''' </summary>
	Private Function ConsisteMacroobjetivo() As Boolean
		Dim snpPrograma As VBLibrary.DAORecordset
		
		glbSQL = "SELECT * FROM PPAPrograma WHERE cdMacroObjetivo = " & Val(mskcdMacroObjetivo.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpPrograma) Then Exit Function
		If Not snpPrograma.EOF Then
			supSMsgBox("Existe Programa cadastrado para este Macroobjetivo, não poderá ser excluído!", vbExclamation)
			snpPrograma.Close()
			supVoltaCampo(mskdaMacroObjetivo)
			ConsisteMacroobjetivo = False
		Else
			snpPrograma.Close()
			ConsisteMacroobjetivo = True
		End If
		
	End Function
	
	Private Sub mskcdMacroObjetivo_Enter() Handles mskcdMacroObjetivo.Enter
		If mskcdMacroObjetivo.Text = "" Then
			mskcdMacroObjetivo.Text = funRetornaIntervaloValido(glfTabela, glfCampo, CShort(glfLimite))
		End If
	End Sub
	
	''' <summary>
	''' Once the code passes validation and is filled, loads the matching row. Grava is enabled
	''' whether or not a row was found, because a missing row means a new record. Exclui is enabled
	''' only when the row exists.
	''' </summary>
	Private Sub mskcdMacroObjetivo_Leave() Handles mskcdMacroObjetivo.Leave
		Dim snpMacroObjetivo As VBLibrary.DAORecordset
		If supValidaCampo(mskcdMacroObjetivo) Then
			If supCampoPreenchido(mskcdMacroObjetivo) Then
				glfRegistroExiste = False
				' Val takes the leading number of the text, so "12a" queries code 12.
				glbSQL = "SELECT * FROM PPAMacroObjetivo " & "WHERE cdMacroObjetivo = " & Val(mskcdMacroObjetivo.Text)
				If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpMacroObjetivo) Then Exit Sub
				If Not snpMacroObjetivo.EOF Then
					mskdaMacroObjetivo.Text = snpMacroObjetivo("daMacroObjetivo").Value
					mskdsMacroObjetivo.Text = snpMacroObjetivo("dsMacroObjetivo").Value
					sbbButtonBar.set_ButtonEnabled("Exclui", True)
					glfRegistroExiste = True
				End If
				snpMacroObjetivo.Close()
				sbbButtonBar.set_ButtonEnabled("Grava", True)
				' Locks the code so it cannot change after glfRegistroExiste was set for it. Only
				' sbbButtonBar_Limpa unlocks the code field and lblCodigo again.
				mskcdMacroObjetivo.Enabled = False
				lblCodigo.Enabled = False
			End If
		End If
		
	End Sub
	
	Private Sub mskdsMacroObjetivo_Leave() Handles mskdsMacroObjetivo.Leave
		
		supValidaCampo(mskdsMacroObjetivo)
		
	End Sub
	
	''' <summary>
	''' Checks run in this order: permission, references in PPAPrograma, user confirmation, then
	''' authorization. The transaction opens only after all four pass.
	''' </summary>
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		
		On Error GoTo trata_erro
		'------------------------------------------------------------------------------
		' Apaga o macroobjetivo
		'------------------------------------------------------------------------------
		If Not supPermiteExclusao(Me, False, True) Then Exit Sub
		'----Verfica as dependencias do registro no Programa
		If Not ConsisteMacroobjetivo() Then
			supVoltaCampo(mskdaMacroObjetivo)
			Exit Sub
		End If
		'---- Confirmacao da exclusao
		If Not supConfirmaExclusao() Then
			supVoltaCampo(mskdaMacroObjetivo)
			Exit Sub
		End If
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
		sugBeginTrans()
		'----Exclui o Macroobjetivo
		glbSQL = "DELETE * FROM PPAMacroObjetivo WHERE cdMacroObjetivo = " & Val(mskcdMacroObjetivo.Text)
		' The DELETE goes through supCreateRecordset. A failure rolls the transaction back and
		' success commits, and the form is cleared in both cases.
		If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
			supRollback(glbPlataforma)
		Else
			sugCommitTrans()
		End If
		supLimpaForm(Me)
		Exit Sub
'------------------------------------------------------------------------------------
trata_erro: 
		' A result of 1 from supVerificaErro retries the failing statement with Resume. A result
		' of 2 clears the form, and any other result just leaves the handler.
		Select Case supVerificaErro(Err())
			Case 1 : Resume
			Case 2 : supLimpaForm(Me)
		End Select
		
	End Sub
	
	''' <summary>
	''' Saves the form as a new or changed row inside a transaction. A failed read or write lands in
	''' trata_erro, which rolls back and clears the form.
	''' </summary>
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		'Declara as variáveis locais
		
		Dim snpMacroObjetivo As VBLibrary.DAORecordset
		Dim lcdMacroObjetivo As String
		Dim lcMensagem As String
		
		'------------------------------------------------------------------------------
		' Grava o objeto (Macroobjetivo)
		'------------------------------------------------------------------------------
		On Error GoTo trata_erro
		
		If Not supPermiteGravacao(Me, False, True) Then Exit Sub
		If Not supCampoPreenchido(mskdaMacroObjetivo) Then Exit Sub
		VisualBasic6_Support.Screen6.MousePointer = 11
		
		'---- Verifica se o registro ainda existe
		If glfRegistroExiste Then
			glbSQL = "SELECT * FROM PPAMacroObjetivo " & "WHERE cdMacroObjetivo = " & Val(mskcdMacroObjetivo.Text)
			If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpMacroObjetivo) Then Exit Sub
			If snpMacroObjetivo.EOF Then
				supSMsgBox("Registro foi excluído por outro usuário.", vbExclamation)
				snpMacroObjetivo.Close()
				Exit Sub
			End If
			snpMacroObjetivo.Close()
		End If
		
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
		sugBeginTrans()
		
		' Called after the transaction begins and before the code is re-checked and written.
		Call SugBloqueiaAcessoMultiUsuario()
		
		' Re-reads the code inside the transaction. If the form treated it as new but the row now
		' has a non-empty daMacroObjetivo, the code is already taken.
		lcdMacroObjetivo = ""
		glbSQL = "SELECT daMacroObjetivo FROM PPAMacroObjetivo " & "WHERE cdMacroObjetivo = " & Val(mskcdMacroObjetivo.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpMacroObjetivo) Then GoTo trata_erro
		
		If Not snpMacroObjetivo.EOF Then
			lcdMacroObjetivo = snpMacroObjetivo("daMacroObjetivo").Value
		End If
		snpMacroObjetivo.Close()
		
		' Example: code 5 was typed and found free, but row 5 now exists and MAX is 12. The record
		' is then saved as 13, and the user is told the new code.
		If Not glfRegistroExiste AndAlso lcdMacroObjetivo <> "" Then
			mskcdMacroObjetivo.Text = funProximaSequencia("PPAMacroObjetivo", "cdMacroObjetivo")
			lcMensagem = "Novo código do Macroobjetivo : " & mskcdMacroObjetivo.Text
		End If
		
		If Not glfRegistroExiste Then
			'---- Inclusao
			glbSQL = "INSERT INTO PPAMacroObjetivo  ("
			glbSQL = glbSQL & " cdMacroObjetivo, daMacroObjetivo, dsMacroObjetivo"
			glbSQL = glbSQL & " ) VALUES ( "
			glbSQL = glbSQL & Val(mskcdMacroObjetivo.Text) & ","
			glbSQL = glbSQL & ControlChars.Quote & supDuplicaAspas(mskdaMacroObjetivo.Text) & ControlChars.Quote & ","
			' A blank or all-space description is stored as a single space literal instead of an
			' empty string.
			glbSQL = glbSQL & If(Trim(mskdsMacroObjetivo.Text) = "", "' '", ControlChars.Quote & supDuplicaAspas(mskdsMacroObjetivo.Text) & ControlChars.Quote) & ")"
		Else
			'---- Alteracao
			glbSQL = "UPDATE PPAMacroObjetivo SET"
			glbSQL = glbSQL & " daMacroObjetivo = " & ControlChars.Quote & supDuplicaAspas(mskdaMacroObjetivo.Text) & ControlChars.Quote & ","
			glbSQL = glbSQL & " dsMacroObjetivo = " & If(Trim(mskdsMacroObjetivo.Text) = "", "' '", ControlChars.Quote & supDuplicaAspas(mskdsMacroObjetivo.Text) & ControlChars.Quote)
			glbSQL = glbSQL & " WHERE cdMacroObjetivo = " & Val(mskcdMacroObjetivo.Text)
		End If
		' With Option Strict Off, Not True yields False, which compares equal to 0. The commit
		' branch therefore runs when supCreateRecordset succeeds, and a failure falls through into
		' trata_erro.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
			sugCommitTrans()
			' Shown only when a replacement code was assigned. 48 is the MsgBox exclamation style.
			If lcMensagem <> "" Then supSMsgBox(lcMensagem, 48)
			supLimpaForm(Me)
			VisualBasic6_Support.Screen6.MousePointer = 0
			Exit Sub
		End If
		
'------------------------------------------------------------------------------------------
trata_erro: 
		' Reached through On Error, through the GoTo on a failed read, or by falling through after
		' a failed write.
		sugRollback()
		sugTrataMensagensSistema()
		supLimpaForm(Me)
		
	End Sub
	
	''' <summary>
	''' Returns MAX(column)+1. It returns 1 when the table is empty (MAX is NULL) or when the
	''' recordset cannot be opened, because the result is preset to 1.
	''' </summary>
	Private Function funProximaSequencia(ByVal parTabela As String, ByVal parCampo As String) As Integer
		Dim lnpTabela As VBLibrary.DAORecordset
		funProximaSequencia = 1
		
		'Criação do objeto recordset
		glbSQL = "SELECT MAX(" & parCampo & ")" & " AS UltimoCampo " & "FROM " & parTabela
		If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, lnpTabela) Then Exit Function
		
		If Not IsNull(lnpTabela("UltimoCampo").Value) Then
			' At the ceiling 999 the maximum is returned unchanged: a maximum of 998 gives 999,
			' and a maximum of 999 also gives 999.
			If lnpTabela("UltimoCampo").Value <> 999 Then
				funProximaSequencia = lnpTabela("UltimoCampo").Value + 1
			Else
				funProximaSequencia = lnpTabela("UltimoCampo").Value
			End If
		Else
			funProximaSequencia = 1
		End If
		lnpTabela.Close()
		
	End Function
	
	Private Sub mskdaMacroObjetivo_Leave() Handles mskdaMacroObjetivo.Leave
		
		If supValidaCampo(mskdaMacroObjetivo) Then
			supCampoPreenchido(mskdaMacroObjetivo)
		End If
		
	End Sub
	
	''' <summary>
	''' Builds a spreadsheet report of every PPAMacroObjetivo row. A title block is merged over
	''' columns 1 to 3, followed by a shaded header row and then one or more rows per record.
	''' </summary>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		'---------------------------------------------------------------------------------------
		' Imprime a relação cadastral de Macroobjetivo
		'---------------------------------------------------------------------------------------
		Dim lcMCI As String
		Dim lcMensagem As String
		Dim llnLinha As Integer
		'---- Verifica se existem registros a serem impressos
		glbSQL = "SELECT " & " * FROM PPAMacroObjetivo"
		If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpPPAPrograma) Then Exit Sub
		' With no rows the form is cleared and nothing is opened in the spreadsheet.
		If snpPPAPrograma.EOF Then
			snpPPAPrograma.Close()
			supSMsgBox("M9999 - Não existem registros a serem impressos!", vbInformation)
			supVoltaCampo(mskcdMacroObjetivo)
			supLimpaForm(Me)
			Exit Sub
		Else
			VisualBasic6_Support.Screen6.MousePointer = 11
		End If
		'------------------------------------------------------------------------
		' Montagem e impressao do corpo do relatorio
		'------------------------------------------------------------------------
		lcMCI = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00>" & "<CS:00,00><CI:00,00><ORIENT:2>" & "<logo>" & "<REPETE:05>"
		lcMCI = lcMCI & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & ControlChars.Lf & "<@Data@>" & Space(1) & "<@Hora@>" & ControlChars.Lf & ">>"
		
		If Not supXLSInicializaRelatorio(CShort(loccdRelatorio), lcMCI, True) Then
			snpPPAPrograma.Close()
			VisualBasic6_Support.Screen6.MousePointer = 0
			Exit Sub
		End If
		'------------------------------------------------------------------------
		' Montagem e impressao do corpo do relatorio
		'------------------------------------------------------------------------
		'---- Imprime o cabecalho
		llnLinha = 1
		supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, llnLinha, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
		supXLSAgrupaCelulas(llnLinha, 1, llnLinha, 3, 0, False)
		supXLSPulaLinha((1), llnLinha)
		supXLSImprimeCelula("Relação Cadastral dos MacroObjetivos do PPA", llnLinha, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
		supXLSAgrupaCelulas(llnLinha, 1, llnLinha, 3, 0, False)
		supXLSPulaLinha((1), llnLinha)
		supXLSImprimeCelula(lcMensagem, llnLinha, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
		supXLSAgrupaCelulas(llnLinha, 1, llnLinha, 3, 0, False)
		supXLSPulaLinha((2), llnLinha)
		
		' Column headers: code, daMacroObjetivo text and description, matching the order the loop
		' writes them.
		supXLSImprimeCelula("Código", llnLinha, 1, "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
		supXLSImprimeCelula("Descrição da Ação", llnLinha, 2, "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
		supXLSImprimeCelula("Descrição do MacroObjetivo", llnLinha, 3, "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
		
		supXLSPoeBordas(llnLinha, 1, llnLinha, 3, CType(12, XL_BORDAEXTERNA), 1, 0, XL_BORDAINTERNA.xlInsideHorizontal, 1, 0, 0, 0)
		supXLSPintaCelulas(llnLinha, 1, llnLinha, 3, 15, 0)
		supXLSPulaLinha((1), llnLinha)
		
		'------------------------------------------------------------------------
		supXLSAjustaColuna(2, 40)
		supXLSAjustaColuna(3, 55)
		' Each record writes its code and daMacroObjetivo on the current row. The description may
		' take several rows, because subQuebraTextoImpressao advances llnLinha once per chunk.
		Do While Not snpPPAPrograma.EOF
			If glbRelatorioCancelado Then Exit Do
			
			supXLSImprimeCelula(snpPPAPrograma(glfCampo), llnLinha, 1, "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
			supXLSImprimeCelula(Trim(snpPPAPrograma("daMacroObjetivo").Value), llnLinha, 2, "J", 0, 0, "", 0, 0, "C", 0, "", True, 0)
			
			' Must be set before the call because the split loop tests it first. An empty
			' description leaves it 0, so column 3 stays blank and llnLinha is not advanced there.
			glfTamanhoTotalTexto = VBLibrary.VB6Methods.Len6(snpPPAPrograma("dsMacroObjetivo").Value)
			subQuebraTextoImpressao(snpPPAPrograma("dsMacroObjetivo").Value, llnLinha)
			
			supXLSPoeBordas(llnLinha, 1, llnLinha, 3, CType(11, XL_BORDAEXTERNA), 1, 0, XL_BORDAINTERNA.xlInsideHorizontal, 1, 0, 0, 0)
			supXLSPulaLinha(1, llnLinha)
			snpPPAPrograma.MoveNext()
		Loop 
		
		'------------------------------------------------------------------------
		supXLSAjustaColuna(1, 8)
		supXLSAjustaColuna(3, 68)
		
		supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)
		supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
		snpPPAPrograma.Close()
		VisualBasic6_Support.Screen6.MousePointer = 0
		
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Esta função irá imprimir de forma quebrada um texto
	' Aqui usa da recursividade para identificar a quebra do texto, pois
	' se o parTexto é maior que 1500, é iniciado o processo de quebras.
	'---------------------------------------------------------------------------------------
	Private Sub subQuebraTextoImpressao(ByVal parTexto As String, ByRef parLinha As Integer)
		Dim lcQuebraArquivo As String
		Dim lcTextoInicio As String
		
		lcQuebraArquivo = ""
		lcTextoInicio = ""
		Do While (glfTamanhoTotalTexto <> 0)
			' Example: with 2000 characters and the first period at 300, the cell gets 300
			' characters. The recursion then receives Right(text, 2000-300-1), which is 1699
			' characters and is split again.
			If VBLibrary.VB6Methods.Len6(parTexto) > 1500 Then
				lcQuebraArquivo = funQuebraPonto(Strings.Left(parTexto, 1500))
				glfTamanhoTotalTexto = VBLibrary.VB6Methods.Len6(lcQuebraArquivo)
			Else
				glfTamanhoTotalTexto = 0
				lcQuebraArquivo = parTexto
			End If
			
			supXLSImprimeCelula(Trim(lcQuebraArquivo), parLinha, 3, "J", 0, 0, "", 0, 0, "S", 0, "", True, 0)
			supXLSPoeBordas(parLinha, 1, parLinha, 3, CType(3, XL_BORDAEXTERNA), 1, 0, XL_BORDAINTERNA.xlInsideHorizontal, 1, 0, 0, 0)
			' Skips one character after the chunk. In the short case the counter is already 0, so
			' the recursive call returns without printing.
			lcTextoInicio = Trim(Strings.Right(parTexto, VBLibrary.VB6Methods.Len6(parTexto) - glfTamanhoTotalTexto - 1))
			parLinha = parLinha + 1
			subQuebraTextoImpressao(lcTextoInicio, parLinha)
		Loop 
		
	End Sub
	
	'------------------------------------------------------------------------------------
	' Esta função deve procurar um ponto no texto:
	' devolve a parte do texto com o ponto, se este existe no parTexto;
	' devolve parTexto vazio, se não existir ponto.
	' Atribui-se a Lcretorno, onde ponto significa "." e inicio do texto
	' deve estar coincidente com o inicio da celula da coluna correspondente
	'------------------------------------------------------------------------------------
	Private Function funQuebraPonto(ByVal parTexto As String) As String
		Dim locPonto As Integer
		
		locPonto = InStr(1, parTexto, ".")
		If locPonto > 0 Then
			funQuebraPonto = Trim(Trim(Strings.Left(parTexto, locPonto)))
		Else
			funQuebraPonto = Trim(parTexto)
		End If
		
	End Function
	
	''' <summary>
	''' Besides clearing, re-enables lblCodigo and returns focus to the code field, whose Enter
	''' handler refills an empty code.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		
		subLimpaForm()
		lblCodigo.Enabled = True
		supVoltaCampo(mskcdMacroObjetivo)
		
	End Sub
End Class
