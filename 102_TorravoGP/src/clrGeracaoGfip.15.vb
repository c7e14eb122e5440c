' Checks the company databases that a SEFIP generation will group and resets the generation form.
' VerificaInstalacao builds two lists of companies: one from the stored grouping history for the
' selected competence, and one from the current grouping setup. For each company it calls
' AbreDatabaseEmpresa, which opens that company's database, checks its schema version through
' RetornaVersao, and checks its payroll date. If the two lists differ, the history list wins, and
' any per-company messages are printed as a report. Several members share state: locCdEmpresa has
' to hold the company being opened before each open call,
' LocDataBaseEmpresa/LocDataBaseEmpresaODBC must already be opened before RetornaVersao reads
' them, and glbSnapShot receives every recordset created without an explicit target.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrGeracaoGfip
	Inherits SULibrary.SUControlador
	
	Public WithEvents lblmsgAgrupada As SUControls.ISULabel
	
	''' <summary>
	''' Returns an empty string on success, or a message when the version or competence date does
	''' not match. It also returns empty when no SQL Server database with the translated name
	''' exists, or when a recordset cannot be created. The folder comes from locCdEmpresa while the
	''' database name comes from PEmpresa, so the caller must keep the two consistent.
	''' </summary>
	Private Function Abre_EmpresaSEFIP(ByVal PEmpresa As Object) As String
		
		glbItemSelect = ""
		
		Abre_EmpresaSEFIP = ""
		
		Err.Number = 0
		' From here on, runtime errors such as a failing MkDir or ChDir are skipped, so the
		' function carries on with whatever state it has and still returns the message set so far.
		On Error Resume Next
		
		' The company folder is the code padded to four digits, so company 7 maps to "...\0007";
		' it is created on first use and made the current directory.
		If Dir6(glbPathDatabase & If(Right(CStr(locCdEmpresa), 1) = "\", "", "\") & Format6(locCdEmpresa, "0000", 0, 0), Microsoft.VisualBasic.FileAttribute.Directory) = "" Then
			MkDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000", 0, 0))
		End If
		ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000", 0, 0))
		
		glbItemSelect = TraduzBancoDadosINI(PEmpresa, "")
		
		' Single quotes are doubled so that a translated name containing an apostrophe stays
		' inside the SQL literal.
		glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'"
		
		' No recordset argument is passed, so the result is read afterwards from glbSnapShot.
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
			Exit Function
		End If
		
		Dim rsLocEmpresa As VBLibrary.DAORecordset
		
		'UPGRADE_NOTE: O objeto glbSnapShot foi atualizado para outro objeto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		If glbSnapShot.EOF Then
			'UPGRADE_NOTE: O objeto glbSnapShot foi atualizado para outro objeto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			glbSnapShot.Close()
			LocDataBaseEmpresa.Close()
		Else
			'UPGRADE_NOTE: O objeto glbSnapShot foi atualizado para outro objeto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			glbSnapShot.Close()
			' The database is opened over ODBC using the connection string derived from the
			' translated name; it must be open before RetornaVersao runs, because that function
			' reads from it.
			locWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", VBLibrary.DAOEnums.WorkspaceTypeEnum.dbUseODBC)
			If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", LocDataBaseEmpresaODBC) Then
				Exit Function
			End If
			' A QueryTimeout of 0 lets long queries on the company database run without a time
			' limit.
			LocDataBaseEmpresaODBC.QueryTimeout = 0
			
			Dim versaoOCorrencia As Integer
			versaoOCorrencia = RetornaVersao
			
			' RetornaVersao gives -1 when the version cannot be read, so an unreadable version is
			' reported as a mismatch just like a different number.
			If versaoOCorrencia <> 5220100 Then
				Abre_EmpresaSEFIP = "Versão da Empresa " & PEmpresa & " <> Empresa de Geração Versão = " & versaoOCorrencia
				Call LocDataBaseEmpresa.Close()
				If glbPlataforma <> 1 Then
					Call LocDataBaseEmpresaODBC.Close()
				End If
				Exit Function
			End If
			
			If Not supCreateRecordset("Empresa", 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, 2, glbPlataforma, rsLocEmpresa) Then
				Exit Function
			End If
			
			' Only the first row of the Empresa table is checked; its dtFolha must equal the
			' global reference date glbDtRef.
			If (rsLocEmpresa("dtFolha").Value) <> glbDtRef Then
				Abre_EmpresaSEFIP = "Data de Competência não é igual."
				Call rsLocEmpresa.Close()
				Call LocDataBaseEmpresa.Close()
				If glbPlataforma <> 1 Then
					Call LocDataBaseEmpresaODBC.Close()
				End If
			Else
				Call rsLocEmpresa.Close()
			End If
		End If
	End Function
	''' <summary>
	''' Reads nrVersao from the first VersaoBanco row of the company database that is currently
	''' open, and returns -1 when the recordset fails or the value is null.
	''' </summary>
	Private Function RetornaVersao() As Integer
		
		RetornaVersao = -1
		
		' Errors are skipped, so any failure leaves the preset -1 as the result.
		On Error Resume Next
		
		locSQL = "Select TOP 1 * FROM VersaoBanco"
		
		Dim locRsEmpresaB As VBLibrary.DAORecordset
		
		If Not supCreateRecordset(locSQL, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, 2, glbPlataforma, locRsEmpresaB) Then
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Function
		End If
		
		If IsNull(locRsEmpresaB("nrVersao").Value) Then
			RetornaVersao = -1
		Else
			RetornaVersao = (locRsEmpresaB("nrVersao").Value)
		End If
		
		locRsEmpresaB.Close()
		
	End Function
	''' <summary>
	''' Returns False only when the history shows this company grouped under another company. In
	''' every other path it returns True, including when the first query fails, because the True is
	''' set before that query runs. Per-company error messages do not change the return value; they
	''' only go to the printed report.
	''' </summary>
	Private Function VerificaInstalacao() As Boolean
		
		Dim rsVerifica1 As VBLibrary.DAORecordset
		Dim locSQL1 As String
		Dim locSQL2 As String
		
		Dim locImprime As Boolean
		Dim locLayout1 As String
		Dim locContEmpresa As Short
		Dim locMudou As Boolean
		Dim locVerificaImpresso As Boolean
		Dim locEmpresas2() As typQualquer
		
		locLayout1 = Space(132)
		' The DtCompetencia filter is built as a #mm/dd/yyyy# date literal.
		locSQL1 = "SELECT DISTINCT RolEmpresas.cdEmpresa, RolEmpresas.naEmpresa,inAgrupadora" & " FROM RolEmpresas, SEFIPEmpresaAgrupadaHistorico"
		locVerificaImpresso = False
		VerificaInstalacao = True
		
		' Both lists use index 0 as an unused slot, so a count of 0 means empty and real entries
		' start at 1.
		ReDim locEmpresas2(0)
		ReDim locEmpresas(0)
		
		If Not supCreateRecordset(locSQL1 & " WHERE DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & " AND RolEmpresas.cdEmpresa = SEFIPEmpresaAgrupadaHistorico.cdEmpresa" & " ORDER BY RolEmpresas.cdEmpresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsVerifica1) Then
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Function
		End If
		
		If (Not rsVerifica1.EOF) Then
			' Slot 1 is reserved for the grouping company, and the others are appended from slot 2
			' onward. For example, history rows 003, 005 (grouping), 008 end up as [1]=005,
			' [2]=003, [3]=008.
			ReDim locEmpresas2(1)
			Do While Not rsVerifica1.EOF
				' locCdEmpresa is set before each AbreDatabaseEmpresa call because that function
				' opens the company named by this field.
				locCdEmpresa = rsVerifica1("cdEmpresa").Value
				If rsVerifica1("inAgrupadora").Value Then
					locEmpresas2(1).campo1 = Format6(rsVerifica1("cdEmpresa").Value, "000", 0, 0)
					locEmpresas2(1).campo2 = rsVerifica1("NaEmpresa").Value
					' campo3 keeps the message returned by the open call; any non-empty message
					' marks the history list as needing the printed report.
					locEmpresas2(1).campo3 = AbreDatabaseEmpresa()
					If locEmpresas2(1).campo3 <> "" Then
						locImprime = True
					End If
				Else
					ReDim Preserve locEmpresas2(UBound6(locEmpresas2, 1) + 1)
					locEmpresas2(UBound6(locEmpresas2, 1)).campo1 = Format6(rsVerifica1("cdEmpresa").Value, "000", 0, 0)
					locEmpresas2(UBound6(locEmpresas2, 1)).campo2 = rsVerifica1("NaEmpresa").Value
					locEmpresas2(UBound6(locEmpresas2, 1)).campo3 = AbreDatabaseEmpresa()
					If locEmpresas2(UBound6(locEmpresas2, 1)).campo3 <> "" Then
						locImprime = True
					End If
				End If
				
				Call rsVerifica1.MoveNext()
			Loop 
		End If
		Call rsVerifica1.Close()
		
		
		' The current company is always included through the OR. Because the FROM is a cross join,
		' an empty SEFIPEmpresaAgrupada yields no rows at all, which is the case handled by the
		' Else branch below.
		locSQL2 = "SELECT DISTINCT RolEmpresas.cdEmpresa,RolEmpresas.naEmpresa" & " FROM RolEmpresas,SEFIPEmpresaAgrupada" & " WHERE RolEmpresas.cdEmpresa = SEFIPEmpresaAgrupada.cdEmpresa OR " & "RolEmpresas.cdEmpresa = " & glbCdEmpresa & " ORDER BY RolEmpresas.cdEmpresa"
		
		If Not supCreateRecordset(locSQL2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsVerifica1) Then
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Function
		End If
		
		If (Not rsVerifica1.EOF) Then
			ReDim locEmpresas(1)
			
			Do While Not rsVerifica1.EOF
				locCdEmpresa = rsVerifica1("cdEmpresa").Value
				
				' The current company is placed in slot 1 so it lines up with the grouping company
				' in slot 1 of the history list.
				If locCdEmpresa = glbCdEmpresa Then
					locEmpresas(1).campo1 = Format6(rsVerifica1("cdEmpresa").Value, "000", 0, 0)
					locEmpresas(1).campo2 = rsVerifica1("NaEmpresa").Value
					
					locEmpresas(1).campo3 = AbreDatabaseEmpresa()
					
					If locEmpresas(1).campo3 <> "" Then
						locVerificaImpresso = True
					End If
				Else
					ReDim Preserve locEmpresas(UBound6(locEmpresas, 1) + 1)
					locEmpresas(UBound6(locEmpresas, 1)).campo1 = Format6(rsVerifica1("cdEmpresa").Value, "000", 0, 0)
					locEmpresas(UBound6(locEmpresas, 1)).campo2 = rsVerifica1("NaEmpresa").Value
					locEmpresas(UBound6(locEmpresas, 1)).campo3 = AbreDatabaseEmpresa()
					
					If locEmpresas(UBound6(locEmpresas, 1)).campo3 <> "" Then
						locVerificaImpresso = True
					End If
				End If
				
				Call rsVerifica1.MoveNext()
			Loop 
			Call rsVerifica1.Close()
		Else
			' Only the code is filled in here; no name is read and no database check is done for
			' this fallback entry.
			ReDim Preserve locEmpresas(UBound6(locEmpresas, 1) + 1)
			locEmpresas(UBound6(locEmpresas, 1)).campo1 = Format6(glbCdEmpresa, "000", 0, 0)
		End If
		
		locMudou = False
		
		' Equal counts are compared code by code, which relies on both queries sorting by
		' cdEmpresa after slot 1. Different counts mean a change only when a history exists; with
		' no history for the competence, the current list stands. For example, history 005,003
		' against current 005,003,008 gives 2 vs 3, so the lists differ.
		If UBound6(locEmpresas2, 1) = UBound6(locEmpresas, 1) Then
			For locContEmpresa = 1 To UBound6(locEmpresas, 1)
				If locEmpresas(locContEmpresa).campo1 <> locEmpresas2(locContEmpresa).campo1 Then
					locMudou = True
				End If
			Next locContEmpresa
		Else
			If UBound6(locEmpresas2, 1) > 0 Then
				locMudou = True
			End If
		End If
		
		If locMudou Then
			' The history list replaces the current one, and its message flag replaces the current
			' print flag, so the report reflects the companies from history.
			If UBound6(locEmpresas2, 1) > 0 Then
				ReDim locEmpresas(0)
				locVerificaImpresso = locImprime
				
				For locContEmpresa = 1 To UBound6(locEmpresas2, 1)
					ReDim Preserve locEmpresas(UBound6(locEmpresas, 1) + 1)
					locEmpresas(UBound6(locEmpresas, 1)).campo1 = locEmpresas2(locContEmpresa).campo1
					locEmpresas(UBound6(locEmpresas, 1)).campo2 = locEmpresas2(locContEmpresa).campo2
					locEmpresas(UBound6(locEmpresas, 1)).campo3 = locEmpresas2(locContEmpresa).campo3
				Next locContEmpresa
			End If
			
			
			glbItemSelect = ""
			' The codes are joined as "005, 003, " and the Mid call below drops the trailing comma
			' and space.
			For locContEmpresa = 1 To UBound6(locEmpresas, 1)
				glbItemSelect += locEmpresas(locContEmpresa).campo1 & ", "
			Next locContEmpresa
			' Reaching this point implies the history has at least slot 1. If that slot is this
			' company, the user is only informed; otherwise the generation is refused.
			If CDbl(locEmpresas2(1).campo1) = glbCdEmpresa Then
				Call supSMsgBox("Histórico de geração da SEFIP diferente da instalação Atual." & " A Geração do SEFIP Agrupará as Seguintes Empresas (" & Mid(glbItemSelect, 1, Len6(glbItemSelect) - 2) & ").", 64)
			Else
				Call supSMsgBox("Histórico de geração da SEFIP diferente da instalação Atual." & " Esta Empresa foi agrupada na empresa " & locEmpresas2(1).campo1 & " na competência selecionada.", 64)
				VerificaInstalacao = False
				Exit Function
			End If
		End If
		
		
		If locVerificaImpresso Then
			' The report lists each company in fixed columns: the 3-character code at column 1,
			' the name cut to 27 characters at column 5, and the message cut to 40 characters at
			' column 34.
			If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@Geração do SEFIP@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@" & "@>", Nothing) Then
				supMontaLinha(locLayout1, "A Geração do SEFIP Agrupará as Seguintes Empresas: ", 55, "E", 1)
				Call supImprimeLinha(locLayout1, "")
				Call supImprimeLinha(locLayout1, "")
				
				For locContEmpresa = 1 To UBound6(locEmpresas, 1)
					Call supMontaLinha(locLayout1, Mid(locEmpresas(locContEmpresa).campo1, 1, 3), 3, "E", 1)
					Call supMontaLinha(locLayout1, Mid(locEmpresas(locContEmpresa).campo2, 1, 27), 27, "E", 5)
					Call supMontaLinha(locLayout1, Mid(locEmpresas(locContEmpresa).campo3, 1, 40), 40, "E", 34)
					Call supImprimeLinha(locLayout1, "")
				Next locContEmpresa
				Call supFinalizaRelatorio(Nothing)
				loccancela = -1
				DoEvents6()
			End If
		End If
	End Function
	
	''' <summary>
	''' Opens and validates the database of the company in locCdEmpresa, returning an empty string
	''' on success or a message explaining the rejection. It returns empty as well when the database
	''' is not found or a recordset cannot be created. Unlike Abre_EmpresaSEFIP, a version mismatch
	''' does not close the databases here.
	''' </summary>
	Private Function AbreDatabaseEmpresa() As String
		
		Dim rsRolEmpresa As VBLibrary.DAORecordset
		
		AbreDatabaseEmpresa = ""
		locSQL = "select * from RolEmpresas where CdEmpresa =" & locCdEmpresa
		
		' The company must appear in RolEmpresas of the main database before any folder or
		' database work is done.
		If Not supCreateRecordset(locSQL, 0, glbDataBase, glbDataBaseODBC, 2, glbPlataforma, rsRolEmpresa) Then
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Function
		End If
		
		If rsRolEmpresa.EOF Then
			AbreDatabaseEmpresa = "Acesso negado, esta empresa não está no Rol de Empresas"
			rsRolEmpresa.Close()
			Exit Function
		End If
		
		rsRolEmpresa.Close()
		
		Err.Number = 0
		' Error skipping starts only after the RolEmpresas check, so errors raised before this
		' point reach the caller.
		On Error Resume Next
		
		If Dir6(glbPathDatabase & If(Right(CStr(Me.locCdEmpresa), 1) = "\", "", "\") & Format6(Me.locCdEmpresa, "0000", 0, 0), Microsoft.VisualBasic.FileAttribute.Directory) = "" Then
			MkDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6((Me.locCdEmpresa), "0000", 0, 0))
		End If
		ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6((Me.locCdEmpresa), "0000", 0, 0))
		
		'UPGRADE_WARNING: O acoplamento entre objetos foi alterado de PEmpresa para Me.locCdEmpresa. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		glbItemSelect = TraduzBancoDadosINI(Me.locCdEmpresa, "")
		
		glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, 2, glbPlataforma) Then
			Exit Function
		End If
		
		'UPGRADE_NOTE: O objeto glbSnapShot foi atualizado para outro objeto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		If glbSnapShot.EOF Then
			'UPGRADE_NOTE: O objeto glbSnapShot foi atualizado para outro objeto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			glbSnapShot.Close()
			LocDataBaseEmpresa.Close()
		Else
			'UPGRADE_NOTE: O objeto glbSnapShot foi atualizado para outro objeto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			glbSnapShot.Close()
			locWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", VBLibrary.DAOEnums.WorkspaceTypeEnum.dbUseODBC)
			If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", LocDataBaseEmpresaODBC) Then
				Exit Function
			End If
			LocDataBaseEmpresaODBC.QueryTimeout = 0
			
			Dim versaoOCorrencia As Integer
			versaoOCorrencia = RetornaVersao
			
			' The same version value as in Abre_EmpresaSEFIP is required, and the message names
			' the company code that failed.
			If versaoOCorrencia <> 5220100 Then
				AbreDatabaseEmpresa = "Versão Empresa " & Me.locCdEmpresa & " <> Empresa Geração Versão = " & versaoOCorrencia
				Exit Function
			End If
			
			locSQL = "SELECT TOP 1 DtFolha FROM Empresa"
			
			If Not supCreateRecordset(locSQL, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, 2, glbPlataforma) Then
				Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Function
			End If
			
			' Here dtFolha is read from glbSnapShot, because the query above passed no recordset
			' argument.
			If (glbSnapShot("dtFolha").Value) <> glbDtRef Then
				AbreDatabaseEmpresa = "Data de Competência não é igual."
				'UPGRADE_NOTE: O objeto glbSnapShot foi atualizado para outro objeto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				glbSnapShot.Close()
				Exit Function
			Else
				'UPGRADE_NOTE: O objeto glbSnapShot foi atualizado para outro objeto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				glbSnapShot.Close()
			End If
		End If
	End Function
	
	''' <summary>
	''' Puts the form back into its initial state for a new generation, then decides from the
	''' grouping tables whether generation is allowed for this company.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		
		Dim locAgrupadora As Short
		
		Try
			
			LocMantemFormAberto = False
			
			Call HabilitaDesabilitaCampo((Me.Form), 0)
			
			MskCdRecolhimento.Enabled = True
			mskdtCompetencia.Enabled = True
			
			chkCompetencia13.Enabled = True
			optTipoSEFIP0.Enabled = True
			optTipoSEFIP1.Enabled = True
			fraRecolhimentoFGTS.Enabled = False
			fraRecolhimentoPrevidencia.Enabled = False
			fraEspecifico.Enabled = False
			
			sbbButtonBar.Enabled = True
			
			sbbButtonBar.Buttons("Gera").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False
			sbbButtonBar.Buttons("Atualiza").Enabled = False
			
			cmdCancela.Enabled = False
			
			' Clearing loccancela here restores the value that a printed verification report sets
			' to -1.
			loccancela = 0
			
			Call LimpaFormNovo(Me.Form)
			
			dadosSelecaoFuncionario.dtDe = glbDtRef
			dadosSelecaoFuncionario.dtAte = glbDtRef
			
			' The competence field and the employee selection range both start at the global
			' reference date.
			locDtCompetencia = glbDtRef
			mskdtCompetencia.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)
			
			pnlProgresso.FloodPercent = 0
			cmdCancela.Visible = False
			pnlProcesso.Visible = False
			pnlProgresso.Visible = False
			chkCompetencia13.Value = 0
			chkCompetencia13.Enabled = True
			chkVerifica13Anual.Value = 0
			chkVerifica13Anual.Enabled = False
			sbbButtonBar.Buttons("Gera").Enabled = False
			sbbButtonBar.Buttons("Atualiza").Enabled = False
			sbbButtonBar.Buttons("Seleciona").Visible = False
			
			CboInRecolhimentoFgts.ListIndex = -1
			CboinRecolhimentoPrevSocial.ListIndex = -1
			
			ReDim glbSelecaoAutonomo2(0)
			glbSelecaoAutonomo.inOpcaoConsiderar = 0
			
			glbSQL = "Select * from SEFIPEmpresaAgrupadora "
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
				Exit Sub
			End If
			
			'UPGRADE_NOTE: O objeto glbSnapShot foi atualizado para outro objeto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			If Not glbSnapShot.EOF Then
				' Only the first SEFIPEmpresaAgrupadora row is checked. A grouping company other
				' than this one disables generation and update and marks the form as grouped. When
				' the code equals this company or is not positive, LocEstaAgrupada keeps its
				' previous value.
				If Val(glbSnapShot("cdEmpresaAgrupadora").Value) > 0 Then
					'UPGRADE_NOTE: O objeto glbSnapShot foi atualizado para outro objeto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
					If glbSnapShot("cdEmpresaAgrupadora").Value <> glbCdEmpresa Then
						'UPGRADE_NOTE: O objeto glbSnapShot foi atualizado para outro objeto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
						locAgrupadora = glbSnapShot("cdEmpresaAgrupadora").Value
						
						sbbButtonBar.Buttons("Gera").Enabled = False
						sbbButtonBar.Buttons("Atualiza").Enabled = False
						
						LocEstaAgrupada = True
					End If
				End If
			Else
				LocEstaAgrupada = False
			End If
			'UPGRADE_NOTE: O objeto glbSnapShot foi atualizado para outro objeto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			glbSnapShot.Close()
			
			' A zero here means no other company groups this one, so the label only reports
			' whether grouped companies exist; otherwise it names the blocking company padded to
			' four digits.
			If locAgrupadora = 0 Then
				glbSQL = "Select * from SEFIPEmpresaAgrupada"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
					Exit Sub
				End If
				If Not snpWork.EOF Then
					lblmsgAgrupada.Caption = "Processo com empresas agrupadas"
				End If
				snpWork.Close()
			Else 
				lblmsgAgrupada.Caption = "Processo bloqueado porque esta Empresa está agrupada na " & Format6(locAgrupadora, "0000", 0, 0)
			End If
			
			cboInParcelamento.Enabled = False
			Label5_003.Enabled = False
			MskDtRecFGTS.Enabled = False
			
			' Both options are cleared before the first one is set, so option 0 ends up selected
			' whatever the earlier state was.
			optTipoSEFIP0.Value = False
			optTipoSEFIP1.Value = False
			
			mskNrRetificadora.Enabled = False
			optTipoSEFIP0.Value = True
			
			glfnrSEFIPRetificadora = 0
			
			' Resetting the history keys and dates leaves the form with no loaded generation or
			' retification context.
			glffk_SEFIP_Historico_Competencia = 0D
			glffk_SEFIP_Historico_Competencia_Empresa = 0D
			glfCdUltimaModalidade = 0
			glfInEmConsulta = False
			glfDtGeracao = ""
			glfDtAtualizacao = ""
			
			Call supVoltaCampo(MskCdRecolhimento)
			
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As Exception
			
			' Any exception is shown to the user as a translated error message, and the reset
			' stops wherever it failed.
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Sub
End Class
