' Builds one K250 line for an employee's final 13th-salary run and stores it in a work table. It
' reads the current row of snpFuncionario and the period in dadosSelecaoFuncionario, and appends
' fields to locRegistro, each followed by LocSeparador. Partway through, it copies the text into
' locchave to serve as the row key. LeituraBase_13_Final and LeDep(7) run before the fields that
' read LocDtPagto, the bases and the dependant values.
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmMANADGeracao
	Inherits frmBase

	Private Sub Gera_K250_13_Final()
		
		' Every later field is appended to this text in a fixed order, so moving a block changes
		' the field layout.
		locRegistro = "K250" & LocSeparador.Value
		' With the option checked, a failed query makes the sub return before anything is stored.
		' Whether rows are found does not change the text appended.
		If chkIncluirTomador.Value <> 0 Then
			
			glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
			
			glbSQL = glbSQL & " from HistoricoCedencia, EntidadeExterna "
			glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
			glbSQL = glbSQL & " and inPagamento = 0"
			glbSQL = glbSQL & " AND inCedido = 0"
			
			glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpFuncionario("cdMatricula").Value
			glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpFuncionario("sqContrato").Value
			
			' The upper bound is one month after dtAte, minus one day. A dtAte on the 1st gives
			' the last day of that month, and a dtAte on the 15th gives the 14th of the next
			' month.
			glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
			glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
			' Open assignments with no DtFim are matched by start date alone. This bound is taken
			' from dtDe, not dtAte.
			glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "#)"
			' Covers assignments that enclose the whole period, which the two Between tests above
			' would miss.
			glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#))"

			glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
			glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork) Then
				Exit Sub
			End If
				
			If snpWork.EOF Then
				
				' Takes the first 8 digits of the company number padded to 14, then the branch's
				' first 6 characters padded to 6. The same 14 characters go to NrInscricao in the
				' insert.
				locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & LocSeparador.Value
			Else
				
				locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & LocSeparador.Value
			End If
		Else
			locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & LocSeparador.Value
		End If
		
		
		glbItemSelect = BuscaDescricao(locTabTipoFolha, 7, "cdTipoFolha", "cdTipoFolhaManard", "")
		' Val turns an empty or non-numeric lookup result into 0, so this field is never blank.
		locRegistro = locRegistro & VB6Methods.Format6(Val(CStr(glbItemSelect)), "0", 0, 0) & LocSeparador.Value
		
		If locGeraAgrupado = 1 Then
			' For grouped output, the company code is padded to 4 digits, for example 7 becomes
			' 0007, and prefixed to the lotação. This keeps codes from different companies apart.
			locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value
		Else
			locRegistro = locRegistro & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value
		End If
		
		If locGeraAgrupado = 1 Then
			locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
		Else
			locRegistro = locRegistro & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
		End If
		
		If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
			' When the period spans more than one month, the year comes from locDtControle;
			' otherwise it comes from dtDe. Either way "13" precedes the four-digit year.
			locRegistro = locRegistro & "13" & Year(CDate(locDtControle)) & LocSeparador.Value
		Else
			locRegistro = locRegistro & "13" & Year(CDate(dadosSelecaoFuncionario.dtDe)) & LocSeparador.Value
		End If
		
		Call LeituraBase_13_Final()
		
		If LocDtPagto <> "" Then
			' With no payment date, the field is left empty but its separator is still written.
			locRegistro = locRegistro & VB6Methods.Format6(LocDtPagto, "DDMMYYYY", 0, 0) & LocSeparador.Value
		Else
			locRegistro = locRegistro & LocSeparador.Value
		End If
		
		
		Call TiraEnter()
		
		' The key holds only the fields up to the payment date, and it becomes cdChave in the
		' insert.
		locchave.Value = locRegistro
		
		
		glbSQL = "SELECT A.cdCargo, B.cdGrupoCboCargo, B.CdCboCargo FROM "
		glbSQL = glbSQL & "Funcionario A, Cargo B "
		
		glbSQL = glbSQL & " Where A.CdMatricula = " & snpFuncionario("cdMatricula").Value
		glbSQL = glbSQL & " and A.sqContrato = " & snpFuncionario("sqContrato").Value
		
		glbSQL = glbSQL & " And A.CdCargo = B.CdCargo"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWorkManard) Then
			
			' If the CBO query fails, the mouse pointer is reset and no row is inserted.
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		
		If snpWorkManard.EOF = False Then
			' CBO group padded to 4 digits followed by the code padded to 2. An employee with no
			' matching Cargo row gets an empty field.
			locRegistro = locRegistro & VB6Methods.Format6(snpWorkManard("cdGrupoCboCargo").Value, "0000", 0, 0) & VB6Methods.Format6(snpWorkManard("cdCboCargo").Value, "00", 0, 0) & LocSeparador.Value
		Else
			locRegistro = locRegistro & LocSeparador.Value
		End If
		
		snpWorkManard.Close()
		
		locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("cdAgenteNocivo").Value, "00", 0, 0) & LocSeparador.Value
		
		locRegistro = locRegistro & Trim(snpFuncionario("dsCargo").Value) & LocSeparador.Value
		
		Call LeDep(7)
		
		' Zero or negative counts are written as "0".
		If LocVlDepIR > 0 Then
			locRegistro = locRegistro & LocVlDepIR & LocSeparador.Value
		Else
			locRegistro = locRegistro & "0" & LocSeparador.Value
		End If
		
		If LocVlDepSF > 0 Then
			locRegistro = locRegistro & LocVlDepSF & LocSeparador.Value
		Else
			locRegistro = locRegistro & "0" & LocSeparador.Value
		End If
		
		
		' Base do IR
        If LocBaseIRRF > 0 Then
            locRegistro = locRegistro & VB6Methods.Format6(LocBaseIRRF, "######0.00", 0, 0) & LocSeparador.Value
        Else
            ' A non-positive base is written as the literal "0,00" with a comma decimal, not
            ' through Format6.
            locRegistro = locRegistro & "0,00" & LocSeparador.Value
        End If

        If LocBasePS > 0 Then
            ' The last field has no trailing separator.
            locRegistro = locRegistro & VB6Methods.Format6(LocBasePS, "######0.00", 0, 0)
        Else
            locRegistro = locRegistro & "0,00"
        End If
        ' Keeps this run's base in LocBasePSAnt after the record is built.
        LocBasePSAnt = LocBasePS

		Call TiraEnter()
		
		' Keeps the finished record in LocRegistro_250 after the second TiraEnter pass.
		LocRegistro_250 = locRegistro
		


        glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
        glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia ) " & " VALUES ( "

        ' Text values are wrapped in double quotes, with inner quotes doubled by supDuplicaAspas;
        ' numeric columns are inserted unquoted.
        glbSQL = glbSQL & """" & supDuplicaAspas(locchave.Value) & ""","
        glbSQL = glbSQL & """" & supDuplicaAspas("K250") & ""","
        glbSQL = glbSQL & snpFuncionario("cdMatricula").Value & ","
        glbSQL = glbSQL & snpFuncionario("sqContrato").Value & ","
        glbSQL = glbSQL & """" & supDuplicaAspas(locRegistro) & ""","
        glbSQL = glbSQL & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & ","
        glbSQL = glbSQL & snpFuncionario("cdPessoa").Value & ","
        glbSQL = glbSQL & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & ""","
        ' The competence date is written as a #month/day/year# literal from dtDe.
        glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ")"

		' A failed insert is not reported, and the sub ends either way.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
		End If
	End Sub
End Class
