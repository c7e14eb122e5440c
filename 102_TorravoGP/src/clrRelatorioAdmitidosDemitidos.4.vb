' Drives the admitted and dismissed employees report screen. Form_Load reads Instalacaocaged,
' CagedResponsavel and InstalacaoBiro through the shared snpInstalacaoCaged recordset, fills the
' responsible contact fields and seeds the movement date from glbDtRef. It closes the window when
' a parameter table is empty. The selection button and the clear action both reset mskdtMovimento
' from dadosSelecaoFuncionario.dtAte. CriaTabelaTemp builds the work table named by LocNomeTabela,
' and TotaisCodigo counts its rows by CdMotivoCGD. ValorFicha sums salary verbas from
' FichaFinanceira, using the shared glbSQL, glbSnapShot and locvlSalario state.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports SULibrary
Imports SUControls
Imports GARMETIX.Layouts.eSocial
Imports GARMETIX.eSocial.Model

Partial Public Class clrRelatorioAdmitidosDemitidos
	Inherits SULibrary.SUControlador
	
	
	'------------------------------------------------------------
	' Variavel de Selecao dos funcionarios
	'------------------------------------------------------------
	Private dadosSelecaoFuncionario As New Seleciona
	
	' Data do Movimento
	Dim LocDtMovimento As Object
	
	' Tabela Instalacao Caged
	
	'------------------------------------------------------------
	' Vetor com descricao do caged
	'------------------------------------------------------------
	' Matriz de Descricao do Caged
	
	' Totais de admissoes e demissoes por codigo
	
	' Controle Geral
	' Controla o Tipo da Empresa
	'------------------------------------------------------------
	' Variaveis para Montagem Sql Principal
	'------------------------------------------------------------
	' Sql da Montagem da tabela principal
	' Matriz para controlar as verbas de salários
	' Acumula valor salário
	
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	''' <summary>
	''' The four text masks below are validated on Leave. mskdtMovimento holds month and year as
	''' mmyyyy text, and ValorFicha reads its FormattedText to build the competence date.
	''' </summary>
	Public WithEvents mskdtMovimento As SUControls.ISUMask
	Public WithEvents txtNmResponsavel As SUControls.ISUMask
	Public WithEvents txtNrDDD As SUControls.ISUMask
	Public WithEvents txtNrFone As SUControls.ISUMask
	Public WithEvents txtnrRamal As SUControls.ISUMask
	
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
	
	Public Sub sbbButtonBar_Limpa()
		
		On Error GoTo ErrorHandler
		
		' Limpa a matriz de Salario.
		ReDim locVerbaSalario(0)
		
		' Inicializa Data Informada
		mskdtMovimento.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
		' The date is only derived from the selection, so it is redisplayed and locked rather than
		' typed.
		mskdtMovimento.Enabled = False
		
		SULibrary.modSULIB.supVoltaCampo(txtNmResponsavel)
		
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Private Sub cmdSeleciona_Click()
		
		On Error GoTo ErrorHandler
		
		
		' Variaveis de controle
		dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
		' Both demitidos flags are set, so dismissed employees are included in the selection even
		' when the flag for showing them is the only visible choice.
		dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S" ' Mesmo nao mostrando os demitidos sera calculado
		
		dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
		dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
		' Only the cedencia and funcao panels are requested, and the de/ate date entry is hidden,
		' so dtAte keeps the value seeded from glbDtRef unless the selection screen changes it.
		dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
		dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
		
		' Chama Tela de Selecao
		GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
		
		' Inicializa Data Informada
		mskdtMovimento.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
		
		' Inicializa Data Movimento
		LocDtMovimento = "01/" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
		
		' After Show, the mask gets dtAte as mmyyyy, and LocDtMovimento becomes the first day of
		' that month as "01/mm/yyyy". For example, a dtAte in March gives "01/03/" followed by the
		' year.
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Private Function CriaTabelaTemp() As Short
		Dim lboSeguir As Boolean
		
		CriaTabelaTemp = -1
		
		On Error GoTo TrataErro
		
		' Cria a tabela temporaria
		glbSQL = "CREATE TABLE " & LocNomeTabela & " ( "
		' Columns are joined in this order, and each one except the last ends with a comma because
		' the closing parenthesis follows. TotaisCodigo later filters and counts by cdFilialCGD
		' and CdMotivoCGD.
		glbSQL = glbSQL & "[cdFilialCGD] [smallint] NULL , "
		glbSQL = glbSQL & "[NrPisCGD] [float] NULL , "
		glbSQL = glbSQL & "[CdInstrucaoCGD] [smallint] NULL , "
		glbSQL = glbSQL & "[TpSexoCGD] [smallint] NULL , "
		glbSQL = glbSQL & "[CdCboCargoCGD] [float] NULL , "
		glbSQL = glbSQL & "[cdGrupoCboCargoCGD] [float] NULL , "
		glbSQL = glbSQL & "[NmFuncionarioCGD] [varchar] (50) NULL , "
		glbSQL = glbSQL & "[NrCarteiraProfCGD] [varchar] (10) NULL , "
		glbSQL = glbSQL & "[NrSerieCarteiraProfCGD] [varchar] (5) NULL , "
		glbSQL = glbSQL & "[SgUfCPCGD] [varchar] (2) NULL , "
		glbSQL = glbSQL & "[DtNascimentoCGD] [datetime] NULL , "
		glbSQL = glbSQL & "[VlRemuneracaoCGD] [float] NULL , "
		glbSQL = glbSQL & "[NrHorasSemCGD] [float] NULL , "
		glbSQL = glbSQL & "[DtAdmissaoCGD] [datetime] NULL , "
		glbSQL = glbSQL & "[NrDiaCGD] [smallint] NULL , "
		glbSQL = glbSQL & "[CdMotivoCGD] [smallint] NULL , "
		glbSQL = glbSQL & "[dsCargoCGD] [varchar] (31) NULL, "
		glbSQL = glbSQL & "[CdRacaCor] [varchar] (1) NULL, "
		glbSQL = glbSQL & "[CdDeficiente] [smallint] NULL"
		glbSQL = glbSQL & ") "
		' The statement runs on the work database, not on the company database, so the table lives
		' alongside the other work data.
		lboSeguir = Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
		
		Exit Function
TrataErro: 
		
		CriaTabelaTemp = -1
		Exit Function
		
	End Function
	
	Private Function DescricaoCaged(ByVal PCodigo As Object) As String
		Dim i As Short
		
		DescricaoCaged = " "
		
		' Scans from index 1, so element 0 of LocDescricaoCaged is never read. Each entry holds a
		' two-character code followed by its description, and chars 3 to 27 are returned. If a
		' code appears twice, the later entry wins. If no code matches, the result is a single
		' space.
		For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocDescricaoCaged, 1)
			If CStr(PCodigo) = Mid(LocDescricaoCaged(i), 1, 2) Then
				DescricaoCaged = Mid(LocDescricaoCaged(i), 3, 25)
			End If
		Next 
	End Function
	
	Public Sub Form_Load()
		
		On Error GoTo ErrorHandler
		
		ajustaPropriedadesPadrao(Me.Form)
		
		glbContextIDFuncao = 119000
		
		glbSQL = "SELECT TOP 1 * FROM Instalacaocaged"
		' If opening the recordset fails, only the mouse pointer is reset and the form stays open
		' without its parameters.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpInstalacaoCaged) Then
			VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		If snpInstalacaoCaged.EOF Then
			snpInstalacaoCaged.Close()
			
			SULibrary.modSULIB.supSMsgBox("Falta Parametrização do Caged!", vbExclamation + vbOKOnly)
			
			' Setting locprivez stops Form_Paint from clearing the form while Ctrl+F4 closes the
			' window.
			locprivez = True
			
			SendKeys("^{F4}", False)
			Exit Sub
		End If
		
		' Carrega o Tipo da Empresa
		locTipoEmpresa = snpInstalacaoCaged("TpEmpresa").Value
		
		snpInstalacaoCaged.Close()
		
		glbSQL = "SELECT TOP 1 * FROM CagedResponsavel"
		' The same snpInstalacaoCaged variable is reused for all three parameter queries, so each
		' one must be closed before the next opens.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpInstalacaoCaged) Then
			VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		' Carrega os dados do Responsavel
		If Not snpInstalacaoCaged.EOF Then
			
			' When CagedResponsavel is empty, the contact fields keep whatever they held before.
			txtNmResponsavel.Text = snpInstalacaoCaged("nmResponsavel").Value
			txtNrDDD.Text = snpInstalacaoCaged("NrDDDRespons").Value
			txtNrFone.Text = snpInstalacaoCaged("NrFoneRespons").Value
			txtnrRamal.Text = snpInstalacaoCaged("nrRamalRespons").Value
			
		End If
		
		snpInstalacaoCaged.Close()
		
		glbSQL = "Select * from InstalacaoBiro"
		' This recordset is left open after the emptiness check, and Form_Unload closes whatever
		' snpInstalacaoCaged still refers to.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpInstalacaoCaged) Then
			Exit Sub
		End If
		
		If snpInstalacaoCaged.EOF Then
			
			SULibrary.modSULIB.supSMsgBox("Falta Parametrização do Caged!", vbExclamation + vbOKOnly)
			
			locprivez = True
			
			SendKeys("^{F4}", False)
			Exit Sub
		End If
		
		' dtAte, LocDtMovimento and the mask all start from glbDtRef, so the screen and the
		' selection agree before the user picks anything.
		dadosSelecaoFuncionario.dtAte = glbDtRef
		LocDtMovimento = glbDtRef
		' Inicializa Data Informada
		mskdtMovimento.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
		
		
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub Form_Paint()
		
		On Error GoTo ErrorHandler
		
		' The form is cleared only on the first paint, and the locprivez flag then blocks any
		' later repaint from wiping values that were already loaded.
		If Not locprivez Then
			
			SULibrary.modSULIB.supLimpaForm(Me.Form)
			
			locprivez = True
		End If
		
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub Form_Unload(ByRef Cancel As Short)
		
		On Error GoTo ErrorHandler
		
		If Not snpInstalacaoCaged Is Nothing Then
			snpInstalacaoCaged.Close()
		End If
		
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Private Function funEditaTelefoneFax(ByVal parTelefone As Object) As Object
		
		Dim lstr0613 As String
		
		funEditaTelefoneFax = "0"
		
		If Not parTelefone = "0" Then
			
			If VBLibrary.VB6Methods.Len6(VBLibrary.VB6Methods.Format6(CDec(Trim(parTelefone)), "#", 0, 0)) <= 7 Then
				
				funEditaTelefoneFax = VBLibrary.VB6Methods.Format6(parTelefone, "######-0000", 0, 0)
				lstr0613 = ""
			Else
				
				funEditaTelefoneFax = VBLibrary.VB6Methods.Format6(parTelefone, "\(000\)000-0000", 0, 0)
				' For "(113)333-4444", the ")" is at position 5, so the Mid call takes 3 chars
				' starting at position 2, which gives "113".
				lstr0613 = Mid(funEditaTelefoneFax, InStr(funEditaTelefoneFax, "(") + 1, InStr(funEditaTelefoneFax, ")") - 2)
			End If
			
			Dim lstr0617, lstr0614 As String
			' Without parentheses InStr returns 0, so the slice starts at position 1. The first 8
			' characters are then split at the hyphen and rejoined without it.
			lstr0614 = Trim(Mid(funEditaTelefoneFax, InStr(funEditaTelefoneFax, ")") + (1), 8))
			lstr0617 = Mid(lstr0614, 1, InStr(lstr0614, "-") - 1)
			lstr0617 = lstr0617 & Mid(lstr0614, InStr(lstr0614, "-") + 1, 4)
			funEditaTelefoneFax = lstr0613 & "@" & lstr0617
			
		End If
		
	End Function
	
	Private Function ProcuraCargo(ByVal pCargo As Object) As String
		Dim snpCargo As VBLibrary.DAORecordset ' Objeto Cargo
		
		ProcuraCargo = " "
		
		' pCargo is concatenated straight into the filter. The result stays a single space when
		' the open fails or no row is found.
		glbSQL = "select * from Cargo where cdCargo = " & pCargo
		' Not applied to a successful True gives False, and False compared with 0 is true, so this
		' branch runs only when the recordset opened.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpCargo)) = 0 Then
			
			If Not snpCargo.EOF Then
				
				ProcuraCargo = snpCargo("dsCargo").Value
			End If
			
			snpCargo.Close()
		End If
		
	End Function
	
	Private Function RetornaVersao() As Integer
		
		RetornaVersao = -1
		
		On Error Resume Next
		
		Dim snpTab As VBLibrary.DAORecordset
		Dim lstrCampo As String
		
		' Under Resume Next, looking up a missing VersaoBanco table sets Err, and that sends the
		' function to the -1 branch.
		lstrCampo = glbDataBaseEmpresa.TableDefs("VersaoBanco").Name
		If Err.Number = 0 Then
			
			lstrCampo = "Select TOP 1 * from VersaoBanco"
			If (Not supCreateRecordset(lstrCampo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTab)) = 0 Then
				
				' A null nrVersao is treated the same as a missing table and returns -1.
				If IsNull(snpTab("nrVersao").Value) Then
					RetornaVersao = -1
				Else
					
					RetornaVersao = snpTab("nrVersao").Value
				End If
				
				snpTab.Close()
			End If
			
		Else
			RetornaVersao = -1
		End If
		
	End Function
	
	''' <summary>
	''' Adds to LocAdmissoes and LocDemissoes without resetting them, so the caller must zero them
	''' first when totals for a new filial are wanted. When locTipoEmpresa is 1, every row is
	''' counted regardless of PFilial.
	''' </summary>
	Private Sub TotaisCodigo(ByVal PFilial As Object)
		
		Dim snpCGD As VBLibrary.DAORecordset
		Dim lstr0502 As String
		
		If locTipoEmpresa = 1 Then
			
			lstr0502 = "select * from " & LocNomeTabela
		Else
			
			lstr0502 = "select * from " & LocNomeTabela & " where cdFilialCGD = " & PFilial
		End If
		
		If Not supCreateRecordset(lstr0502, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpCGD) Then
			Exit Sub
		End If
		
		Do While Not snpCGD.EOF
			
			' Codes 10, 20, 35 and 70 go to admissions slots 1 to 4. Codes 31, 32, 40, 45, 50, 60
			' and 80 go to dismissals slots 1 to 7. Any other code is skipped.
			Select Case snpCGD("CdMotivoCGD").Value
				Case 10
					LocAdmissoes(1) = LocAdmissoes(1) + 1
				Case 20
					LocAdmissoes(2) = LocAdmissoes(2) + 1
				Case 35
					LocAdmissoes(3) = LocAdmissoes(3) + 1
				Case 70
					LocAdmissoes(4) = LocAdmissoes(4) + 1
				Case 31
					LocDemissoes(1) = LocDemissoes(1) + 1
				Case 32
					LocDemissoes(2) = LocDemissoes(2) + 1
				Case 40
					LocDemissoes(3) = LocDemissoes(3) + 1
				Case 45
					LocDemissoes(4) = LocDemissoes(4) + 1
				Case 50
					LocDemissoes(5) = LocDemissoes(5) + 1
				Case 60
					LocDemissoes(6) = LocDemissoes(6) + 1
				Case 80
					LocDemissoes(7) = LocDemissoes(7) + 1
			End Select
			
			snpCGD.MoveNext()
			
		Loop 
		
		snpCGD.Close()
		
	End Sub
	
	''' <summary>
	''' Each Leave handler passes its field to supValidaCampo, and errors are routed to
	''' supTrataErro.
	''' </summary>
	Public Sub txtNmResponsavel_Leave()
		
		On Error GoTo ErrorHandler
		
		SULibrary.modSULIB.supValidaCampo(txtNmResponsavel)
		
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub txtNrDDD_Leave()
		
		On Error GoTo ErrorHandler
		
		SULibrary.modSULIB.supValidaCampo(txtNrDDD)
		
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub txtNrFone_Leave()
		
		On Error GoTo ErrorHandler
		
		SULibrary.modSULIB.supValidaCampo(txtNrFone)
		
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub txtnrRamal_KeyPress(ByRef KeyAscii As Short)
		
		On Error GoTo ErrorHandler
		
		
		' KeyAscii = 8 = Backspace
		' Somente Numeros
		
		' Verifica se tecla é backspace
		If KeyAscii = System.Windows.Forms.Keys.Back Then Exit Sub
		
		' Setting KeyAscii to 0 discards the key. The effect is that only digits and backspace
		' reach the extension field.
		If KeyAscii < Keys.D0 Or KeyAscii > Keys.D9 Then
			KeyAscii = 0
		End If
		
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub txtnrRamal_Leave()
		
		On Error GoTo ErrorHandler
		
		SULibrary.modSULIB.supValidaCampo(txtnrRamal)
		
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Reads the salary of one contract for the month in mskdtMovimento. It first uses tpCalculo 9
	''' rows. Only when that sums to zero or less does it retry with tpCalculo 1. If the first query
	''' cannot open, the function returns 0.
	''' </summary>
	Private Function ValorFicha(ByVal PcdMatricula As Object, ByVal PsqContrato As Object) As Double
		
		'--------------------------------------------------------------------------
		' Pegar o salario da ficha financeira
		'--------------------------------------------------------------------------
		locvlSalario = 0
		' glbSQL and glbSnapShot are shared globals, so no other query may run between building
		' this text and reading the rows.
		glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
		glbSQL = glbSQL & " FROM FichaFinanceira, verba"
		glbSQL = glbSQL & " WHERE (cdMatricula = " & PcdMatricula
		glbSQL = glbSQL & " AND sqContrato = " & PsqContrato & ")"
		' The competence date is the first day of the mask's month, formatted as mm/dd/yyyy inside
		' # delimiters.
		glbSQL = glbSQL & " and (dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and tpCalculo = 9)"
		glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
		' locSqlSalario adds a further filter to the query.
		glbSQL = glbSQL & locSqlSalario
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
			Do While Not glbSnapShot.EOF
				' Each row is checked against every entry of locVerbaSalario. For each entry whose
				' campo1 equals the row's cdverba, CalculaValor is called with that entry's campo2
				' and campo3, and locvlSalario is read back after the loop.
				For x = 0 To VBLibrary.VB6ArrayMethods.UBound6(locVerbaSalario, 1)
					If locVerbaSalario(x).campo1 = glbSnapShot("cdverba").Value Then
						Call CalculaValor(1, locVerbaSalario(x).campo2, locVerbaSalario(x).campo3)
					End If
				Next x
				glbSnapShot.MoveNext()
			Loop 
			glbSnapShot.Close()
			' A negative total is clamped to zero first, so a net negative also triggers the
			' tpCalculo 1 fallback.
			If locvlSalario < 0 Then
				locvlSalario = 0
			End If
			If locvlSalario = 0 Then
				glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
				glbSQL = glbSQL & " FROM FichaFinanceira, verba"
				glbSQL = glbSQL & " WHERE (cdMatricula = " & PcdMatricula
				glbSQL = glbSQL & " AND sqContrato = " & PsqContrato & ")"
				glbSQL = glbSQL & " and (dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & " and tpCalculo = 1)"
				glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
				glbSQL = glbSQL & locSqlSalario
				If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
					Do While Not glbSnapShot.EOF
						For x = 0 To VBLibrary.VB6ArrayMethods.UBound6(locVerbaSalario, 1)
							If locVerbaSalario(x).campo1 = glbSnapShot("cdverba").Value Then
								Call CalculaValor(1, locVerbaSalario(x).campo2, locVerbaSalario(x).campo3)
							End If
						Next x
						glbSnapShot.MoveNext()
					Loop 
					glbSnapShot.Close()
				End If
			End If
			' The clamp is repeated because the fallback sum can also come out negative.
			If locvlSalario < 0 Then
				locvlSalario = 0
			End If
			ValorFicha = locvlSalario
		End If
	End Function
End Class
