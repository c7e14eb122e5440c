' Builds part of a fixed-width TORSATEC text export and checks whether a contract has
' remuneration. ChecaRemuneracao reads financial-sheet entries for the contract on the current
' snpProcesso row. It groups them by calculation type and payment date, and sets the class-level
' flag LocTemRemuneracao to 1 as soon as a group's fixed INSS, IRRF or FGTS base comes out
' positive. GeraRegistro10 and GeraRegistro20 each format one line from the current snpWk row.
' Both share the running counter LocTotalReg, so the order in which they are called sets the
' sequence numbers in the file.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports GP.Comum

Partial Public Class clrTORSATECGera
	Inherits SULibrary.SUControlador
	
	
	''' <summary>
	''' Only the snpProcesso row and class fields drive the result. Failure to open the recordset
	''' exits silently. LocTemRemuneracao is only ever set to 1 here and never cleared, so it keeps
	''' whatever value it had before the call.
	''' </summary>
	Private Sub ChecaRemuneracao(ByVal parTipoCalculo As String, ByVal TipoPagamento As Short, ByVal parDataControle As Object)
		Dim snpRemuneracao As DAORecordset
		Dim locSinal As New VB6FixedString(1)
		Dim locTipodaVerba As New VB6FixedString(1)
		Dim LocTotalBasefixaINSS As Double
		Dim LocTotalBasefixaIRRF As Double
		Dim LocTotalBasefixaFGTS As Double
		Dim LocTotalBasevariavelINSS As Double
		Dim LocTotalBasevariavelIRRF As Double
		Dim LocTotalBasevariavelFGTS As Double
		Dim locTipoContinuo As Integer
		Dim locTipoDescontinuo As Integer

        ' These class-level fields hold the key of the group being summed. Clearing them makes the
        ' first fetched row start a new group.
        locDtControle = ""
		locTpCalculo = 0
		
		'TC-CAP #085
		glbSQL = " select distinct teste.cdverba, teste.tpCalculo, teste.inRetificacao,InValor, tpVerba,"
        glbSQL = glbSQL & "          dtPagamento,"
        glbSQL = glbSQL & "    ff.tpCalculo cdTipo, ff.sqHabilitacao, "
        glbSQL = glbSQL & " inOperacao , FF.VlMensal, FF.VlIntegral"
        glbSQL = glbSQL & " from ("
        glbSQL = glbSQL & " SELECT FichaFinanceira.tpCalculo, FichaFinanceira.cdverba, FichaFinanceira.inRetificacao, FichaFinanceira.sqHabilitacao,"
        glbSQL = glbSQL & " TORSATECVerbas.InValor, torsaTecVerbas.tpVerba,"
        glbSQL = glbSQL & " torsaTecVerbas.cdTipo,"
        glbSQL = glbSQL & " torsaTecVerbas.inOperacao"
        glbSQL = glbSQL & " From torsaTecVerbas"
        glbSQL = glbSQL & " left join  FichaFinanceira  on (FichaFinanceira.cdVerba = TORSATECVerbas.cdVerba )"
        ' Val on the value concatenated with "" turns a null or blank field into 0, so the SQL
        ' stays valid.
        glbSQL = glbSQL & " where FichaFinanceira.cdmatricula = " & Val(snpProcesso("cdMatricula").Value & "")
        glbSQL = glbSQL & " and   FichaFinanceira.sqcontrato = " & Val(snpProcesso("sqContrato").Value & "")
        ' The period starts on the 1st of dtMin's month. It ends on the last day of dtMax's month,
        ' found by adding one month to the 1st of that month and stepping back one day.
        glbSQL = glbSQL & " and  ((FichaFinanceira.dtPagamento between #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and  #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm,yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
        ' Calculation types 2, 9, 10 and 7 are filtered by payment date. Types 5 and 6 are
        ' filtered by competence date instead.
        glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo in (2,9,10,7) "
        glbSQL = glbSQL & " or (FichaFinanceira.dtCompetencia between #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and  #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm,yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and FichaFinanceira.tpCalculo in(5,6"
        ' When dtCalcRescisao holds a date, calculation type 1 joins the competence-date list.
        If IsDate6(snpProcesso("dtCalcRescisao").Value) Then
            glbSQL = glbSQL & ",1"
        End If
        glbSQL = glbSQL & ")))) "
        ' Rows with sqHabilitacao of 0 or less are left out of the derived table.
        glbSQL = glbSQL & " and sqHabilitacao > 0  "
        glbSQL = glbSQL & " ) as teste"

        ' The outer filter repeats the contract and period conditions, so the join back only picks
        ' up entries of the same contract and period.
        glbSQL = glbSQL & " left join  FichaFinanceira ff on (ff.cdVerba = teste.cdVerba and ff.inretificacao = teste.inretificacao AND ff.tpCalculo = teste.tpCalculo)"
        glbSQL = glbSQL & " where FF.cdmatricula = " & Val(snpProcesso("cdMatricula").Value & "")
        glbSQL = glbSQL & " and FF.sqcontrato = " & Val(snpProcesso("sqContrato").Value & "")
        glbSQL = glbSQL & " and   ((FF.dtPagamento between #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and  #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm,yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and   ff.tpCalculo in (2,9,10,7) "
        glbSQL = glbSQL & " or  (FF.dtCompetencia between #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and  #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm,yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and FF.tpCalculo in(5,6"
        If IsDate6(snpProcesso("dtCalcRescisao").Value) Then
            glbSQL = glbSQL & ",1"
        End If
        glbSQL = glbSQL & ")))) "
        ' Sorting by payment date and then calculation type keeps each group's rows together. The
        ' loop below relies on that, because it only detects a group change by comparing against
        ' the previous row.
        glbSQL = glbSQL & " ORDER BY dtPagamento, tpcalculo desc, teste.cdVerba , tpVerba "

        If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma, snpRemuneracao) Then Exit Sub

        Do While Not snpRemuneracao.EOF
            ' A new group starts when the calculation type changes, when no payment date has been
            ' stored yet (the first row), or when the payment date differs from the stored one.
            If locTpCalculo <> snpRemuneracao("tpCalculo").Value OrElse Not IsDate6(locDtControle) OrElse (IsDate6(locDtControle) And CDate6(locDtControle) <> snpRemuneracao("DtPagamento").Value) Then
                locTpCalculo = snpRemuneracao("tpCalculo").Value


                ' Before the totals are reset, the group just finished is tested. If any fixed
                ' base is positive, the answer is known and the scan stops early.
                If LocTotalBasefixaINSS > 0 Or LocTotalBasefixaFGTS > 0 Or LocTotalBasefixaIRRF > 0 Then LocTemRemuneracao = 1 : Exit Do

                locDtControle = snpRemuneracao("DtPagamento").Value
                LocTotalBasefixaINSS = 0
                LocTotalBasefixaFGTS = 0
                LocTotalBasefixaIRRF = 0
                LocTotalBasevariavelINSS = 0
                LocTotalBasevariavelFGTS = 0
                LocTotalBasevariavelIRRF = 0
                locTipoContinuo = 0
                locTipoDescontinuo = 0
            End If

            ' The sign defaults to "+" and becomes "-" only when inOperacao is present and equal
            ' to "-".
            locSinal.Value = "+"
            If Not modRotinas.IsNull(snpRemuneracao("inOperacao").Value) AndAlso snpRemuneracao("inOperacao").Value = "-" Then locSinal.Value = "-"

            'Verifica se o tipo da verba é diferente do registro gravado no torsaTecVerbas (Provavel alteração legislativa) W8696 
            If locTipodaVerba.Value = "P" Or locTipodaVerba.Value = "V" Then
                ' For verba types P or V, a "D" rectification flips the sign.
                If snpRemuneracao("inRetificacao").Value = "D" Then
                    If locSinal.Value = "-" Then
                        locSinal.Value = "+"
                    Else
                        locSinal.Value = "-"
                    End If
                End If
            ElseIf locTipodaVerba.Value = "D" Then
                ' For type D, a "C" rectification flips it. Either flip only reverses the sign
                ' chosen from inOperacao.
                If snpRemuneracao("inRetificacao").Value = "C" Then
                    If locSinal.Value = "+" Then
                        locSinal.Value = "-"
                    Else
                        locSinal.Value = "+"
                    End If
                End If
            End If


            ' tpVerba 1 to 3 feed the fixed INSS, IRRF and FGTS bases, and 4 to 6 the variable
            ' ones. Any other tpVerba adds nothing. For example, a tpVerba 1 entry of +1000 plus a
            ' "-" entry of 1000 in the same group leaves the fixed INSS base at 0, so that group
            ' alone does not set the flag.
            If locSinal.Value = "-" Then
                ' InValor "M" takes the monthly value vlMensal. Any other value takes vlIntegral.
                If snpRemuneracao("InValor").Value = "M" Then
                    Select Case snpRemuneracao("tpVerba").Value
                        Case 1
                            LocTotalBasefixaINSS = LocTotalBasefixaINSS - snpRemuneracao("vlMensal").Value
                        Case 2
                            LocTotalBasefixaIRRF = LocTotalBasefixaIRRF - snpRemuneracao("vlMensal").Value
                        Case 3
                            LocTotalBasefixaFGTS = LocTotalBasefixaFGTS - snpRemuneracao("vlMensal").Value
                        Case 4
                            LocTotalBasevariavelINSS = LocTotalBasevariavelINSS - snpRemuneracao("vlMensal").Value
                        Case 5
                            LocTotalBasevariavelIRRF = LocTotalBasevariavelIRRF - snpRemuneracao("vlMensal").Value
                        Case 6
                            LocTotalBasevariavelFGTS = LocTotalBasevariavelFGTS - snpRemuneracao("vlMensal").Value
                    End Select
                Else
                    Select Case snpRemuneracao("tpVerba").Value
                        Case 1
                            LocTotalBasefixaINSS = LocTotalBasefixaINSS - snpRemuneracao("vlIntegral").Value
                        Case 2
                            LocTotalBasefixaIRRF = LocTotalBasefixaIRRF - snpRemuneracao("vlIntegral").Value
                        Case 3
                            LocTotalBasefixaFGTS = LocTotalBasefixaFGTS - snpRemuneracao("vlIntegral").Value
                        Case 4
                            LocTotalBasevariavelINSS = LocTotalBasevariavelINSS - snpRemuneracao("vlIntegral").Value
                        Case 5
                            LocTotalBasevariavelIRRF = LocTotalBasevariavelIRRF - snpRemuneracao("vlIntegral").Value
                        Case 6
                            LocTotalBasevariavelFGTS = LocTotalBasevariavelFGTS - snpRemuneracao("vlIntegral").Value
                    End Select
                End If
            Else
                If snpRemuneracao("InValor").Value = "M" Then
                    Select Case snpRemuneracao("tpVerba").Value
                        Case 1
                            LocTotalBasefixaINSS = LocTotalBasefixaINSS + snpRemuneracao("vlMensal").Value
                        Case 2
                            LocTotalBasefixaIRRF = LocTotalBasefixaIRRF + snpRemuneracao("vlMensal").Value
                        Case 3
                            LocTotalBasefixaFGTS = LocTotalBasefixaFGTS + snpRemuneracao("vlMensal").Value
                        Case 4
                            LocTotalBasevariavelINSS = LocTotalBasevariavelINSS + snpRemuneracao("vlMensal").Value
                        Case 5
                            LocTotalBasevariavelIRRF = LocTotalBasevariavelIRRF + snpRemuneracao("vlMensal").Value
                        Case 6
                            LocTotalBasevariavelFGTS = LocTotalBasevariavelFGTS + snpRemuneracao("vlMensal").Value
                    End Select
                Else
                    Select Case snpRemuneracao("tpVerba").Value
                        Case 1
                            LocTotalBasefixaINSS = LocTotalBasefixaINSS + snpRemuneracao("vlIntegral").Value
                        Case 2
                            LocTotalBasefixaIRRF = LocTotalBasefixaIRRF + snpRemuneracao("vlIntegral").Value
                        Case 3
                            LocTotalBasefixaFGTS = LocTotalBasefixaFGTS + snpRemuneracao("vlIntegral").Value
                        Case 4
                            LocTotalBasevariavelINSS = LocTotalBasevariavelINSS + snpRemuneracao("vlIntegral").Value
                        Case 5
                            LocTotalBasevariavelIRRF = LocTotalBasevariavelIRRF + snpRemuneracao("vlIntegral").Value
                        Case 6
                            LocTotalBasevariavelFGTS = LocTotalBasevariavelFGTS + snpRemuneracao("vlIntegral").Value
                    End Select
                End If
            End If

            ' Within a group, the first positive cdTipo is kept for tpVerba 2 and for tpVerba 3.
            ' The query fills cdTipo from ff.tpCalculo.
            If snpRemuneracao("tpVerba").Value = 2 Then
                If locTipoContinuo = 0 AndAlso snpRemuneracao("cdTipo").Value > 0 Then
                    locTipoContinuo = snpRemuneracao("cdTipo").Value
                End If
            ElseIf snpRemuneracao("tpVerba").Value = 3 Then
                If locTipoDescontinuo = 0 AndAlso snpRemuneracao("cdTipo").Value > 0 Then
                    locTipoDescontinuo = snpRemuneracao("cdTipo").Value
                End If
            End If
            snpRemuneracao.MoveNext()
        Loop

        ' The last group has no following row to trigger the test at the group change, so it is
        ' tested again here. Only the fixed bases decide the flag; the variable totals never do.
        snpRemuneracao.Close()

        If LocTotalBasefixaINSS > 0 Or LocTotalBasefixaFGTS > 0 Or LocTotalBasefixaIRRF > 0 Then LocTemRemuneracao = 1

	End Sub
	
	''' <summary>
	''' Writes a record of type "010". Its fields are a 10-digit sequence, a space, a 5-digit cdUG,
	''' dsUG padded to 60, a 2-digit cdTipoUG, a 7-digit TCM organ code, a space, a 14-digit
	''' nrInscricaoUG and a "*" terminator, for 104 characters in all.
	''' </summary>
	Public Sub GeraRegistro10()
		locRegistro = "010"
		
		' LocTotalReg is shared with GeraRegistro20, so each written line gets the next number
		' whatever its record type.
		LocTotalReg = LocTotalReg + 1
		locRegistro = locRegistro & Format6(LocTotalReg, "0000000000", 0, 0)
		
		locRegistro = locRegistro & Space(1)
		locRegistro = locRegistro & Format6(snpWk("cdUG").Value, "00000", 0, 0)
		
		' The trimmed description is padded with spaces so the following fields start at fixed
		' positions.
		locRegistro = locRegistro & Trim(snpWk("dsUG").Value) & Space(60 - Len6(Trim(snpWk("dsUG").Value)))
		locRegistro = locRegistro & Format6(snpWk("cdTipoUG").Value, "00", 0, 0)
		' A code with a trimmed length below 7 is zero-padded. A longer code loses its last
		' character first. For example, "1234567" becomes "123456" and is written as "0123456". A
		' non-positive or non-numeric code is written as seven zeros.
		If Val(snpWk("TCPAcdTCMOrgao").Value) > 0 Then
			If Len6(Trim(snpWk("TCPAcdTCMOrgao").Value)) < 7 Then
				locRegistro = locRegistro & Format6(snpWk("TCPAcdTCMOrgao").Value, "0000000", 0, 0)
			Else 
				locRegistro = locRegistro & Format6(Mid(snpWk("TCPAcdTCMOrgao").Value, 1, Len6(Trim(snpWk("TCPAcdTCMOrgao").Value)) - 1), "0000000", 0, 0)
			End If
		Else 
			locRegistro = locRegistro & "0000000"
		End If
		locRegistro = locRegistro & Space(1)
		locRegistro = locRegistro & Format6(snpWk("nrInscricaoUG").Value, "00000000000000", 0, 0)
		locRegistro = locRegistro & "*"
		
		' TiraEnter is called on each record before it is written, and the whole line is
		' uppercased when printed.
		TiraEnter()
		
		'Grava a String no arquivo
		VB6FileMethods.FilePrintLine6(locNroArquivo, UCase(locRegistro))
	End Sub
	
	''' <summary>
	''' Writes a record of type "020". Its fields are the shared sequence number, a space, a 5-digit
	''' cdUO, nmLotacao padded to 60, a 7-digit TCM organ code and a "*" terminator, for 87
	''' characters in all.
	''' </summary>
	Public Sub GeraRegistro20()
		locRegistro = "020"
		
		LocTotalReg = LocTotalReg + 1
		locRegistro = locRegistro & Format6(LocTotalReg, "0000000000", 0, 0)
		
		locRegistro = locRegistro & Space(1)
		locRegistro = locRegistro & Format6(snpWk("cdUO").Value, "00000", 0, 0)
		' Unlike dsUG in GeraRegistro10, nmLotacao is not trimmed, so leading or trailing spaces
		' count toward the 60-character width.
		locRegistro = locRegistro & snpWk("nmLotacao").Value & Space(60 - Len6(snpWk("nmLotacao").Value))
		
		' The organ code follows the same rule as in GeraRegistro10: zero-pad below 7 characters,
		' otherwise drop the last character first.
		If Val(snpWk("cdTCMOrgao").Value) > 0 Then
			If Len6(Trim(snpWk("cdTCMOrgao").Value)) < 7 Then
				locRegistro = locRegistro & Format6(snpWk("cdTCMOrgao").Value, "0000000", 0, 0)
			Else 
				locRegistro = locRegistro & Format6(Mid(snpWk("cdTCMOrgao").Value, 1, Len6(Trim(snpWk("cdTCMOrgao").Value)) - 1), "0000000", 0, 0)
			End If
		Else 
			locRegistro = locRegistro & "0000000"
		End If
		' The "*" marks the end of the record, as in GeraRegistro10.
		locRegistro = locRegistro & "*"
		
		TiraEnter()
		
		'Grava a String no arquivo
		VB6FileMethods.FilePrintLine6(locNroArquivo, UCase(locRegistro))
	End Sub
End Class
