' Builds one fixed-width "40" line for the current employee row of snpRelatorio, appending each
' field to the shared locRegistro in file order. Values come from the row, from the competence and
' dissídio masks on the form, and from movement, withdrawal, notice and amount values held in
' LocCdMovimentacao, LocDtMovimentacao, locCodigoSaque, LocTpAvisoPrevio, locDtAvisoPrevio and
' LocVl25 to LocVl28. The finished line is kept in LocRegistro40, and pending 00 and 10 lines are
' written to locnrArquivo and cleared on the way out.
Option Strict Off
Option Explicit On
Imports SULibrary.modSULIB
Imports SUControls.clsGrade
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Partial Public Class clrEmissaoGRFC
	Inherits SULibrary.SUControlador

		
		''' <summary>
		''' Field widths are fixed, so most fallbacks pad with blanks or zeros of the same width as
		''' the value they replace.
		''' </summary>
		Private Sub GravaRegistro40()
			Dim LocDataAdm As Boolean
			Dim auxDataAdm As Object
			Dim LocPrimeiraData As Object
			Dim LocSegundaData As Object
			
			' With Resume Next a failing statement is skipped and assembly goes on with the next
			' field, so a bad column does not stop the export.
			On Error Resume Next

            locRegistro = "40" 'snpRelatorio("TpRegistro").Value
		' The inscription type comes from locTpInscricao, while the branch below tests the row's
		' own tpInscricao.
		locRegistro = locRegistro & Trim(Str6(locTpInscricao))
		' Type 2 writes the whole 14-digit number; otherwise the first 8 digits of the zero-padded
		' number are joined to a 6-digit branch code, so 12345678 gives "00000012" followed by the
		' branch.
		If snpRelatorio("tpInscricao").Value = 2 Then
			locRegistro = locRegistro & Format6(snpRelatorio("nrInscricao").Value, "00000000000000")
		Else
			locRegistro = locRegistro & Mid(Format6(snpRelatorio("nrInscricao").Value, "00000000000000"), 1, 8) & Format6(Mid(snpRelatorio("NrInscricaoFilial").Value & "", 1, 6), "000000")
			
		End If
		'nrInscricaoTomador
		If snpRelatorio("nrInscricaoTomador").Value > 0 Then
			' Tomador types above 2 are lowered by one; one type digit plus 14 number digits makes
			' 15 characters, matching the 15 zeros used when there is no tomador.
			If snpRelatorio("TpInscricaoTomador").Value > 2 Then
				locRegistro = locRegistro & Trim(Str6((snpRelatorio("TpInscricaoTomador").Value - 1)))
			Else
				locRegistro = locRegistro & Trim(Str6((snpRelatorio("TpInscricaoTomador").Value)))
			End If
			locRegistro = locRegistro & Format6(snpRelatorio("nrInscricaoTomador").Value, "00000000000000")
		Else
			locRegistro = locRegistro & String6(15, "0")
		End If
		
		CompletaComBrancos(Mid(snpRelatorio("nrPis").Value, 1, 11), 11)
		
		
		' LocDataAdm and locDataAdm are one variable because VB names ignore case, so setting it
		' here also makes the option-date field further down add one day.
		locDataAdm = False
		' Only the listed categories carry an admission date. Categories 4 and 7 also need the
		' competence month, read as "01/" plus the mask text, to reach a category-specific cutoff;
		' every other path writes 8 blanks and sets auxDataAdm to "0".
		Select Case snpRelatorio("cdCategoriaTrabalhador").Value
			Case 1, 3, 4, 5, 6, 7, 11, 12, 19, 20, 21
				If IsDate6(snpRelatorio("dtAdmissao").Value) Then
					If snpRelatorio("cdCategoriaTrabalhador").Value = 4 Then 'Empregado Doméstico
						If CDate6("01/" & Me.mskdtCompetencia.FormattedText) >= CDate6("01/01/1998") Then
							' From the fixed cutoff on, a valid option date is written instead of
							' the admission date; earlier admissions or a missing option date fall
							' back to the admission date.
							If snpRelatorio("dtAdmissao").Value >= CDate6("05/10/1988") And IsDate6(snpRelatorio("DtOpcaoFgts").Value) Then
								' When the chosen date equals auxDataAdm and the two locals
								' compare equal, the date is shifted one day forward; auxDataAdm
								' is stored only after this comparison.
								If CDate6(auxDataAdm) = snpRelatorio("DtOpcaoFgts").Value And LocPrimeiraData = LocSegundaData Then
									locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpRelatorio("DtOpcaoFgts").Value), "ddmmyyyy")
									locDataAdm = True
								Else
									locRegistro = locRegistro & Format6(snpRelatorio("DtOpcaoFgts").Value, "ddmmyyyy")
								End If
								auxDataAdm = snpRelatorio("DtOpcaoFgts").Value
							Else
								If CDate6(auxDataAdm) = snpRelatorio("dtAdmissao").Value And LocPrimeiraData = LocSegundaData Then
									locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpRelatorio("dtAdmissao").Value), "ddmmyyyy")
									locDataAdm = True
								Else
									locRegistro = locRegistro & Format6(snpRelatorio("dtAdmissao").Value, "ddmmyyyy")
								End If
								auxDataAdm = snpRelatorio("dtAdmissao").Value
							End If
						Else
							locRegistro = locRegistro & String6(8, " ")
							auxDataAdm = "0"
						End If
					ElseIf snpRelatorio("cdCategoriaTrabalhador").Value = 7 Then 'Servidor público
						If CDate6("01/" & Me.mskdtCompetencia.FormattedText) >= CDate6("01/12/2000") Then
							If snpRelatorio("dtAdmissao").Value >= CDate6("05/10/1988") And IsDate6(snpRelatorio("DtOpcaoFgts").Value) Then
								If CDate6(auxDataAdm) = snpRelatorio("DtOpcaoFgts").Value And LocPrimeiraData = LocSegundaData Then
									locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpRelatorio("DtOpcaoFgts").Value), "ddmmyyyy")
									locDataAdm = True
								Else
									locRegistro = locRegistro & Format6(snpRelatorio("DtOpcaoFgts").Value, "ddmmyyyy")
								End If
								auxDataAdm = snpRelatorio("DtOpcaoFgts").Value
							Else
								If CDate6(auxDataAdm) = snpRelatorio("dtAdmissao").Value And LocPrimeiraData = LocSegundaData Then
									locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpRelatorio("dtAdmissao").Value), "ddmmyyyy")
									locDataAdm = True
								Else
									locRegistro = locRegistro & Format6(snpRelatorio("dtAdmissao").Value, "ddmmyyyy")
								End If
								auxDataAdm = snpRelatorio("dtAdmissao").Value
							End If
						Else
							locRegistro = locRegistro & String6(8, " ")
							auxDataAdm = "0"
						End If
					Else
						If snpRelatorio("dtAdmissao").Value >= CDate6("05/10/1988") And IsDate6(snpRelatorio("DtOpcaoFgts").Value) Then
							If CDate6(auxDataAdm) = snpRelatorio("DtOpcaoFgts").Value And LocPrimeiraData = LocSegundaData Then
								locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpRelatorio("DtOpcaoFgts").Value), "ddmmyyyy")
								locDataAdm = True
							Else
								locRegistro = locRegistro & Format6(snpRelatorio("DtOpcaoFgts").Value, "ddmmyyyy")
							End If
							auxDataAdm = snpRelatorio("DtOpcaoFgts").Value
						Else
							If CDate6(auxDataAdm) = snpRelatorio("dtAdmissao").Value And LocPrimeiraData = LocSegundaData Then
								locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpRelatorio("dtAdmissao").Value), "ddmmyyyy")
								locDataAdm = True
							Else
								locRegistro = locRegistro & Format6(snpRelatorio("dtAdmissao").Value, "ddmmyyyy")
							End If
							auxDataAdm = snpRelatorio("dtAdmissao").Value
						End If
					End If
				Else
					locRegistro = locRegistro & String6(8, " ")
					auxDataAdm = "0"
				End If
			Case Else
				locRegistro = locRegistro & String6(8, " ")
				auxDataAdm = "0"
		End Select 
		LocPrimeiraData = LocSegundaData
		
		'<03>
		locRegistro = locRegistro & Format6(snpRelatorio("cdCategoriaTrabalhador").Value, "00")
		
		'<04>
		locNome = funTiraAcentuacao(snpRelatorio("nmFuncionario").Value)
		' The name is stripped of accents, passed through LimpaDados mode 0, cut to 70 and
		' trimmed; the next step pads it back to exactly 70 with spaces.
		locNome = Trim(Strings.Left(LimpaDados(locNome, 0), 70))
		
		locRegistro = locRegistro & Mid(locNome, 1, 70) & Space(70 - Len6(Mid(locNome, 1, 70)))
		
		Select Case snpRelatorio("cdCategoriaTrabalhador").Value
			Case 1, 2, 3, 4, 6, 7 
				' For these categories an error reading the card number jumps to ErroCarteira,
				' which writes 12 zeros in place of number and series together.
				On Error GoTo ErroCarteira
				locString = snpRelatorio("NrCarteiraProf").Value
				locString = LimpaDados(locString, 2)
				CompletaComZero(locString, 7)
				'<if 05>
				On Error GoTo ErroCarteira2
				locString = snpRelatorio("nrseriecarteiraprof").Value
				locString = LimpaDados(locString, 2)
				CompletaComZero(locString, 5)
				' On success GoTo Sai skips both handler labels.
				GoTo Sai
ErroCarteira2: 
				locString = snpRelatorio("nrseriecarteiraprof").Value
				locString = LimpaDados(locString, 2)
				locRegistro = locRegistro & Format6(locString, "@@@@@")
				GoTo Sai
			Case Else 
				' Other categories get 12 blanks for number and series.
				locRegistro = locRegistro & String6(12, " ")
				GoTo Sai
		End Select 
ErroCarteira: 
		locRegistro = locRegistro & String6(12, "0")
Sai: 
		
		' Skip-on-error mode is restored once the card labels are passed.
		On Error Resume Next
		' Only "M" gives 1; any other value, blank included, gives 2.
		If snpRelatorio("TpSexo").Value = "M" Then
			locRegistro = locRegistro & "1"
		Else
			locRegistro = locRegistro & "2"
		End If 
		
		locRegistro = locRegistro & Format6(procuraInstrucaoPessoa(snpRelatorio("cdPessoa").Value), "00")
		
		' The birth date is written only for the listed categories and only when it is a valid
		' date; otherwise 8 blanks.
		Select Case snpRelatorio("cdCategoriaTrabalhador").Value
			Case 1, 2, 3, 4, 5, 6, 7, 12, 19, 20, 21
				If CDate6("01/" & Me.mskdtCompetencia.FormattedText) >= CDate6("01/01/1900") Then
					If IsDate6(snpRelatorio("DtNascimento").Value) Then
						locRegistro = locRegistro & Format6(snpRelatorio("DtNascimento").Value, "ddmmyyyy")
					Else
						locRegistro = locRegistro & String6(8, " ")
					End If 
				Else
					locRegistro = locRegistro & String6(8, " ")
				End If 
			Case Else 
				locRegistro = locRegistro & String6(8, " ")
		End Select 
		
		' glbItemSelect is a shared global reused here as scratch, and again for the bank account.
		glbItemSelect = HorasSemana(snpRelatorio("cdEscalaTrabalho").Value)
		locRegistro = locRegistro & Format6(glbItemSelect, "00")
		
		
		'<09>
        locString = BuscaCBOEmpresa(snpRelatorio("cdCargo").Value)
		CompletaComZero(locString, 6)

        '<11>
        If CDate6("01/" & Me.mskdtCompetencia.FormattedText) >= CDate6("01/01/1967") Then
            If IsDate6(snpRelatorio("DtOpcaoFgts").Value) Then
                If LocDataAdm Then
                    locRegistro = locRegistro & Format6(DateAdd6("d", 1, snpRelatorio("DtOpcaoFgts").Value), "ddmmyyyy")
                Else
                    locRegistro = locRegistro & Format6(snpRelatorio("DtOpcaoFgts").Value, "ddmmyyyy")
                End If
            Else
                locRegistro = locRegistro & "00000000"
            End If
        End If

        CompletaComBrancos(LocCdMovimentacao, 2)

        locRegistro = locRegistro & Format6(LocDtMovimentacao, "ddmmyyyy")
		CompletaComBrancos(locCodigoSaque, 3)
		' A numeric notice type is written as it stands; anything else is written as "3".
		If IsNumeric6(LocTpAvisoPrevio) Then
			locRegistro = locRegistro & LocTpAvisoPrevio
		Else
			locRegistro = locRegistro & "3"
		End If 
		
		' A non-numeric type writes the movement date minus one day, so a movement on the first of
		' a month gives the last day of the previous month; type "2" or an invalid notice date
		' writes 8 zeros.
		If IsNumeric6(LocTpAvisoPrevio) Then
			If  IsDate6(locDtAvisoPrevio) And LocTpAvisoPrevio <> "2" Then
				locRegistro = locRegistro & Format6(locDtAvisoPrevio, "ddmmyyyy")
			Else
				locRegistro = locRegistro & String6(8, "0")
			End If 
		Else
			locRegistro = locRegistro & Format6(DateAdd6("d",  - 1, LocDtMovimentacao), "ddmmyyyy")
		End If 
		
		locRegistro = locRegistro & "S"
		
        '<16>
        If IsDate6(mskDtDissidio.FormattedText) Then
            locRegistro = locRegistro & Format6(mskDtDissidio.FormattedText, "ddmmyyyy")
        Else
            locRegistro = locRegistro & Space(8)
        End If
		
        locRegistro = locRegistro & String6(15, "0")

        '<18>
        locRegistro = locRegistro & Format6(LocVl25 * 100, "000000000000000")

        ' Type "2" writes LocVl26 and LocVl27 separately; otherwise their sum fills the first slot
        ' and the second is zeros, e.g. 100 plus 50 gives "000000000015000" then 15 zeros.
        If LocTpAvisoPrevio = "2" Then
            locRegistro = locRegistro & Format6(LocVl26 * 100, "000000000000000")
            locRegistro = locRegistro & Format6(LocVl27 * 100, "000000000000000")
        Else
            locRegistro = locRegistro & Format6((LocVl26 + LocVl27) * 100, "000000000000000")
            locRegistro = locRegistro & "000000000000000"
        End If

        locRegistro = locRegistro & "N"
        locRegistro = locRegistro & String6(5, "0")
        locRegistro = locRegistro & String6(15, "0")


        '<23>
        locRegistro = locRegistro & Format6(snpRelatorio("nrCPF").Value, "00000000000")

        '<24>
        locRegistro = locRegistro & Format6(snpRelatorio("nrBancoContaCorrente").Value, "000")

        '<25>
        locRegistro = locRegistro & Format6(snpRelatorio("nrAGenciaContaCorrente").Value, "0000")

        If Not IsNullOrSpace(snpRelatorio("NrContaCorrente").Value) Then
            glbSQL = snpRelatorio("dgContaCorrente").Value

            glbItemSelect = ""

            ' Each check-digit character is kept only when it is a digit, else "0". An empty
            ' dgContaCorrente makes InStr return 1, so glbItemSelect stays "" and no digit is
            ' added. For the second character the search starts at position 2, so "0" is not
            ' found, but it is replaced by "0" anyway.
            If InStr(1, "0123456789", UCase(Mid(glbSQL, 1, 1))) > 0 Then
                glbItemSelect = Mid(glbSQL, 1, 1)
            Else
                glbItemSelect = "0"
            End If

            If Len6(glbSQL) > 1 Then
                If InStr(2, "0123456789", UCase(Mid(glbSQL, 2, 1))) > 0 Then
                    glbItemSelect = glbItemSelect & Mid(glbSQL, 2, 1)
                Else
                    glbItemSelect = glbItemSelect & "0"
                End If
            End If
            glbSQL = glbItemSelect

            ' Account "12345" with check digit "7" becomes "123457" and is written as
            ' "0000000123457".
            glbItemSelect = LimpaDados(snpRelatorio("NrContaCorrente").Value, 2) & glbSQL

            locRegistro = locRegistro & Format6(glbItemSelect, "0000000000000")

        Else
            locRegistro = locRegistro & String6(13, "0")
        End If

        '<26>
        If LocVl28 >= 0 Then
            locRegistro = locRegistro & Format6(LocVl28 * 100, "000000000000000")
        Else
            locRegistro = locRegistro & String6(15, "0")
        End If

        '<27>
        locRegistro = locRegistro & String6(39, " ")
        '<28>
        locRegistro = locRegistro & "*"

        '****************************************************************
        glbParametro = locRegistro
        ' TiraEnter works on glbParametro, hence the round trip through that global.
        TiraEnter()
        locRegistro = glbParametro


        ' Record 40 is only stored here, not written to the file.
        LocRegistro40 = locRegistro

        ' The 00 and 10 lines go out before the first 40 line and are cleared, so later calls skip
        ' this block.
        If LocRegistro00 <> "" Then
            FilePrintLine6(locnrArquivo, LocRegistro00)
            FilePrintLine6(locnrArquivo, LocRegistro10)
            LocRegistro00 = ""
            LocRegistro10 = ""
        End If
    End Sub
	
End Class
