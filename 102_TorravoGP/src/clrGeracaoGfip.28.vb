' Builds the type 21 line of the GFIP file for the current row of snpFuncionario, but only for the
' collection codes in the outer Select Case. The line is a run of fixed-width fields:
' inscriptions, zero and blank filler, then pending GPS INSS and third-party totals summed from
' GpsPendente. The finished line goes to LocRegistro21.
Imports Torravo
Imports VB6 = VBLibrary.VB6Methods
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrGeracaoGfip
	Inherits SULibrary.SUControlador
	
	Private Sub GravaRegistro21()
		
		' Any runtime error is skipped and execution goes on with the next statement, so a bad
		' field can leave a short or partial line.
		On Error Resume Next
		
		Select Case Val(MskCdRecolhimento.Text)
			Case 130, 150, 155, 317, 337, 608, 907, 908, 909, 910 
				locRegistro = "21"
				' When totals are per branch, the branch inscription replaces the company one,
				' zero-padded to 14 digits.
				If LocTotalizaFilial = False Then
					locRegistro = locRegistro & Trim(VB6.Str6(locTpInscricao)) & VB6.Format6(locInscricao, "00000000000000", 0, 0)
				Else 
					locRegistro = locRegistro & Trim(VB6.Str6(locTpInscricao)) & VB6.Format6(snpFuncionario("NrInscricaoFilial").Value, "00000000000000", 0, 0)
				End If 
				
				' Taker types above 2 are shifted down by one, so 3 is written as 2.
				If snpFuncionario("TpInscricaoTomador").Value > 2 Then
					locRegistro = locRegistro & Trim(VB6.Str6(snpFuncionario("TpInscricaoTomador").Value - 1))
				Else 
					locRegistro = locRegistro & Trim(VB6.Str6(snpFuncionario("TpInscricaoTomador").Value))
				End If 
				locRegistro = locRegistro & VB6.Format6(snpFuncionario("nrInscricaoTomador").Value, "00000000000000", 0, 0)
				locRegistro = locRegistro & VB6.String6(21, "0")
				If chkCompetencia13.Value <> 0 Then
					locRegistro = locRegistro & VB6.String6(15, "0")
				Else 
					locRegistro = locRegistro & VB6.String6(15, "0")
				End If 
				
				If chkCompetencia13.Value <> 0 Then
					locRegistro = locRegistro & VB6.String6(6, " ")
				Else 
					locRegistro = locRegistro & VB6.String6(6, " ")
				End If 
				
				If chkCompetencia13.Value <> 0 Then
					locRegistro = locRegistro & VB6.String6(6, " ")
				Else 
					locRegistro = locRegistro & VB6.String6(6, " ")
				End If 
				
				locVlInssGpsPendente = 0
				locVlEntidadesGpsPendente = 0
				
				'** Se a conpetência ja for maior que a data de referencia
				'** não considera GPS pendentes
				If VB6VariantMethods.DateDiff6("m", locDtCompetencia, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 1 Then
					GoTo Continua
				End If 
				
				glbSQL = "Select distinct * From GpsPendente  "
				glbSQL = glbSQL & " Where TpAtividade = " & Chr(34) & "N" & Chr(34) & ""
				glbSQL = glbSQL & " AND CdFilial = " & snpFuncionario("cdFilial").Value
				glbSQL = glbSQL & " AND NrInscricao = " & snpFuncionario("nrInscricaoTomador").Value
				glbSQL = glbSQL & " AND dtCompetenciaEmitida = null"
				
				' If the query cannot be opened, the line is not stored.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, snpgpsPendente) Then
					'[UPGRADE_NOTE: Alinhada a cor do mouse com o padrão Windows. Clique para obter detalhes. "F6D96950-BC9A-478A-A267-924017AE2637"]
					VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Return 
				End If 
				
				If snpgpsPendente.EOF = False Then snpgpsPendente.MoveFirst()
				
				While snpgpsPendente.EOF = False
					locVlInssGpsPendente = locVlInssGpsPendente + snpgpsPendente("VlINSS").Value
					locVlEntidadesGpsPendente = locVlEntidadesGpsPendente + snpgpsPendente("VlEntidades").Value
					
					snpgpsPendente.MoveNext()
				End While 
				
				snpgpsPendente.Close()
				
Continua: 
				' Of these codes, only 317 and 337 can reach here, since 911 is not in the outer
				' list.
				Select Case Val(MskCdRecolhimento.Text)
					Case 317, 337, 911
						locVlInssGpsPendente = 0
						locVlEntidadesGpsPendente = 0
				End Select
				
				' Only the first option of the combo keeps the pending totals.
				If (CboinRecolhimentoPrevSocial.ListIndex + 1) <> 1 Then
					locVlInssGpsPendente = 0
					locVlEntidadesGpsPendente = 0
				End If 
				
				' With no pending amounts, LocRegistro21 is left unchanged.
				If locVlInssGpsPendente = 0 And locVlEntidadesGpsPendente = 0 Then
					Return 
				End If 
				' Amounts become cents with the decimals dropped, so 1234.567 is written as
				' 000000000123456.
				locRegistro = locRegistro & VB6.Format6(Fix(locVlInssGpsPendente * 100), "000000000000000", 0, 0)
				locRegistro = locRegistro & VB6.Format6(Fix(locVlEntidadesGpsPendente * 100), "000000000000000", 0, 0)
				locRegistro = locRegistro & VB6.String6(15, "0")
				locRegistro = locRegistro & VB6.String6(15, "0")
				locRegistro = locRegistro & VB6.String6(15, "0")
				locRegistro = locRegistro & Space(204)
				locRegistro = locRegistro & "*"
				
				' The line is passed to TiraEnter through glbParametro and read back from it.
				glbParametro = locRegistro
				TiraEnter()
				locRegistro = glbParametro
				LocRegistro21 = locRegistro
		End Select 
	End Sub
End Class
