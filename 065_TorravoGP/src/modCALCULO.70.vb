' Fills vacation payroll entries from data already present in the record. Each entry is reached by
' turning a verba code into a slot of arrayVerbaFicha through arrayVerbaApontador(code).Apontador.
' FeriasProporcionais and FeriasVencidas copy quantities and day labels from source entries filled
' earlier. They subtract the unpaid days read from snpRescisao, set the money fields to zero, and
' flag each target for saving and movement. FeriasVencidas first settles the count of expired
' vacation days, derives its entries from that count, and then calls subFeriasDobro.
' FormulaArredondamento is separate: it sets the shared glcForm_ValorEtapa from
' glcForm_ValorEtapaAnt and glcValorAux.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Module modCALCULO

	'Variaveis criadas para tratar a Formula_Arredondamento de Medio_Ev_Esp (29.09.03)
	
    Sub FeriasProporcionais()
		
		' qtIntegral keeps the full count of 1083, while QtMensal below drops the unpaid
		' proportional days.
		arrayVerbaFicha(arrayVerbaApontador(1105).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).qtIntegral
		' With 1083 QtMensal at 15 and NR_DIASFERPROPSEMREMUNERACAO at 3, QtMensal becomes 12, and
		' the label below reads "12 Dias".
		arrayVerbaFicha(arrayVerbaApontador(1105).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal - snpRescisao.Fields("NR_DIASFERPROPSEMREMUNERACAO").Value
		' Only quantities and labels are carried over. The money fields are set to zero whatever
		' the source holds.
		arrayVerbaFicha(arrayVerbaApontador(1105).Apontador).vlIntegral = 0
		arrayVerbaFicha(arrayVerbaApontador(1105).Apontador).vlMensal = 0
		
		' When Len6 of the "N Dias" text is greater than 8, the shorter " D." suffix is written
		' instead of " Dias".
		If Len6((arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal - snpRescisao.Fields("NR_DIASFERPROPSEMREMUNERACAO").Value) & " Dias") > 8 Then
			arrayVerbaFicha(arrayVerbaApontador(1105).Apontador).vlComplemento.Value = (arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal - snpRescisao.Fields("NR_DIASFERPROPSEMREMUNERACAO").Value) & " D."
		Else
			arrayVerbaFicha(arrayVerbaApontador(1105).Apontador).vlComplemento.Value = (arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).QtMensal - snpRescisao.Fields("NR_DIASFERPROPSEMREMUNERACAO").Value) & " Dias"
		End If
		
		' vlAuxiliar gets the same deduction. 1106 and 1108 later copy this reduced value, so this
		' assignment has to come before theirs.
		arrayVerbaFicha(arrayVerbaApontador(1105).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).vlAuxiliar - snpRescisao.Fields("NR_DIASFERPROPSEMREMUNERACAO").Value
		
		' Both flags set to "S" mark the entry to be written to the record and enabled for
		' movement.
		arrayVerbaFicha(arrayVerbaApontador(1105).Apontador).inGravaFicha.Value = "S"
		arrayVerbaFicha(arrayVerbaApontador(1105).Apontador).InHabilitadoMovto.Value = "S"
		
		' 1106 takes its quantities and label from 1084 unchanged, with no unpaid-day subtraction.
		' Its vlAuxiliar still comes from the already reduced 1105.
		arrayVerbaFicha(arrayVerbaApontador(1106).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).qtIntegral
		arrayVerbaFicha(arrayVerbaApontador(1106).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).QtMensal
		arrayVerbaFicha(arrayVerbaApontador(1106).Apontador).vlIntegral = 0
		arrayVerbaFicha(arrayVerbaApontador(1106).Apontador).vlMensal = 0
		arrayVerbaFicha(arrayVerbaApontador(1106).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlComplemento.Value
		arrayVerbaFicha(arrayVerbaApontador(1106).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1105).Apontador).vlAuxiliar
		
		arrayVerbaFicha(arrayVerbaApontador(1106).Apontador).inGravaFicha.Value = "S"
		arrayVerbaFicha(arrayVerbaApontador(1106).Apontador).InHabilitadoMovto.Value = "S"
		
		' Same computation as for 1105, using 1087 as the source and the same unpaid-day field.
		arrayVerbaFicha(arrayVerbaApontador(1107).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).qtIntegral
		arrayVerbaFicha(arrayVerbaApontador(1107).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal - snpRescisao.Fields("NR_DIASFERPROPSEMREMUNERACAO").Value
		arrayVerbaFicha(arrayVerbaApontador(1107).Apontador).vlIntegral = 0
		arrayVerbaFicha(arrayVerbaApontador(1107).Apontador).vlMensal = 0
		
		If Len6((arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal - snpRescisao.Fields("NR_DIASFERPROPSEMREMUNERACAO").Value) & " Dias") > 8 Then
			arrayVerbaFicha(arrayVerbaApontador(1107).Apontador).vlComplemento.Value = (arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal - snpRescisao.Fields("NR_DIASFERPROPSEMREMUNERACAO").Value) & " D."
		Else
			arrayVerbaFicha(arrayVerbaApontador(1107).Apontador).vlComplemento.Value = (arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).QtMensal - snpRescisao.Fields("NR_DIASFERPROPSEMREMUNERACAO").Value) & " Dias"
		End If
		
		arrayVerbaFicha(arrayVerbaApontador(1107).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1087).Apontador).vlAuxiliar - snpRescisao.Fields("NR_DIASFERPROPSEMREMUNERACAO").Value
		
		arrayVerbaFicha(arrayVerbaApontador(1107).Apontador).inGravaFicha.Value = "S"
		arrayVerbaFicha(arrayVerbaApontador(1107).Apontador).InHabilitadoMovto.Value = "S"
		
		' 1108 mirrors 1106 using 1088, and it also reads vlAuxiliar from 1105 rather than from
		' 1107.
		arrayVerbaFicha(arrayVerbaApontador(1108).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).qtIntegral
		arrayVerbaFicha(arrayVerbaApontador(1108).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).QtMensal
		arrayVerbaFicha(arrayVerbaApontador(1108).Apontador).vlIntegral = 0
		arrayVerbaFicha(arrayVerbaApontador(1108).Apontador).vlMensal = 0
		arrayVerbaFicha(arrayVerbaApontador(1108).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1088).Apontador).vlComplemento.Value
		arrayVerbaFicha(arrayVerbaApontador(1108).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1105).Apontador).vlAuxiliar
		
		arrayVerbaFicha(arrayVerbaApontador(1108).Apontador).inGravaFicha.Value = "S"
		arrayVerbaFicha(arrayVerbaApontador(1108).Apontador).InHabilitadoMovto.Value = "S"
		
	End Sub
    ''' <summary>
    ''' Settles the expired-day count once, fills 1396 and 1101 to 1104 from it, and calls
    ''' subFeriasDobro only after all of them are set.
    ''' </summary>
    Sub FeriasVencidas()
		'Processa Verba 1396 - FERIAS VENCIDAS INDENIZADA/EM DOBRO
		
		Dim vQtFeriasVencida As Short
		
		' The count is a Short filled by implicit conversion under Option Strict Off. A value
		' outside the Short range raises an overflow, and a null field fails the conversion.
		If GlfProcessaFeriasVencidasResc Then
			' quando processa férias vencidas de rescisões ou inclusão de verba
			' verifica a quantidade de dias já concedidos
			vQtFeriasVencida = snpWorkFerias.Fields("NrDiasFeriasConcedidas").Value
		Else
			' Otherwise the count comes from ContaPeriodoFerias for the current employee and
			' contract, with -1 as the third argument. If that yields 0 while locFeriasComRescisao
			' is set, QtMensal of 1066 is used instead.
			vQtFeriasVencida = ContaPeriodoFerias(sncFuncionario.Fields("cdMatricula").Value, sncFuncionario.Fields("Sqcontrato").Value, - 1)
			If locFeriasComRescisao And (vQtFeriasVencida = 0) Then vQtFeriasVencida = arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).QtMensal
			
		End If
		
		
		' 1396 gets the same count in every numeric field. Its label is the bare number, with no
		' day suffix.
		arrayVerbaFicha(arrayVerbaApontador(1396).Apontador).qtIntegral = vQtFeriasVencida
		arrayVerbaFicha(arrayVerbaApontador(1396).Apontador).QtMensal = vQtFeriasVencida
		arrayVerbaFicha(arrayVerbaApontador(1396).Apontador).vlIntegral = vQtFeriasVencida
		arrayVerbaFicha(arrayVerbaApontador(1396).Apontador).vlMensal = vQtFeriasVencida
        arrayVerbaFicha(arrayVerbaApontador(1396).Apontador).vlComplemento.Value = CStr(CInt(vQtFeriasVencida))

        arrayVerbaFicha(arrayVerbaApontador(1396).Apontador).vlAuxiliar = vQtFeriasVencida
        arrayVerbaFicha(arrayVerbaApontador(1396).Apontador).inGravaFicha.Value = "S"
		arrayVerbaFicha(arrayVerbaApontador(1396).Apontador).InHabilitadoMovto.Value = "S"
		
		
		'Processa Ferias Rescisão (Prop. e Vencidas)
		
		arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).qtIntegral = vQtFeriasVencida
		
		' With a count of 30 and NR_DIASFERVENCSEMREMUNERACAO at 10, qtIntegral stays 30. QtMensal
		' and vlAuxiliar become 20, and the label reads "20 Dias".
		arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).QtMensal = vQtFeriasVencida - snpRescisao.Fields("NR_DIASFERVENCSEMREMUNERACAO").Value
		
		arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).vlIntegral = 0
		arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).vlMensal = 0
		
		' Same Len6 rule as in FeriasProporcionais: above 8, the label switches to the " D."
		' suffix.
		If Len6(CStr(vQtFeriasVencida - snpRescisao.Fields("NR_DIASFERVENCSEMREMUNERACAO").Value) & " Dias") > 8 Then
			arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).vlComplemento.Value = CStr(vQtFeriasVencida - snpRescisao.Fields("NR_DIASFERVENCSEMREMUNERACAO").Value) & " D."
		Else
			arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).vlComplemento.Value = CStr(vQtFeriasVencida - snpRescisao.Fields("NR_DIASFERVENCSEMREMUNERACAO").Value) & " Dias"
		End If
		
		arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).vlAuxiliar = vQtFeriasVencida - snpRescisao.Fields("NR_DIASFERVENCSEMREMUNERACAO").Value
		
		arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).inGravaFicha.Value = "S"
		arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).InHabilitadoMovto.Value = "S"
		
		' 1102 copies quantities and label from 1067 but takes vlAuxiliar from 1101, so 1101 must
		' be complete before this block runs.
		arrayVerbaFicha(arrayVerbaApontador(1102).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).qtIntegral
		arrayVerbaFicha(arrayVerbaApontador(1102).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).QtMensal
		arrayVerbaFicha(arrayVerbaApontador(1102).Apontador).vlIntegral = 0
		arrayVerbaFicha(arrayVerbaApontador(1102).Apontador).vlMensal = 0
		arrayVerbaFicha(arrayVerbaApontador(1102).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).vlComplemento.Value
		arrayVerbaFicha(arrayVerbaApontador(1102).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).vlAuxiliar
		
		arrayVerbaFicha(arrayVerbaApontador(1102).Apontador).inGravaFicha.Value = "S"
		arrayVerbaFicha(arrayVerbaApontador(1102).Apontador).InHabilitadoMovto.Value = "S"
		
		'Processa Ferias Rescisão (AVOS)
		
		arrayVerbaFicha(arrayVerbaApontador(1103).Apontador).qtIntegral = vQtFeriasVencida
		
		' 1103 repeats the 1101 computation with the same count and the same deduction.
		arrayVerbaFicha(arrayVerbaApontador(1103).Apontador).QtMensal = vQtFeriasVencida - snpRescisao.Fields("NR_DIASFERVENCSEMREMUNERACAO").Value
		
		arrayVerbaFicha(arrayVerbaApontador(1103).Apontador).vlIntegral = 0
		arrayVerbaFicha(arrayVerbaApontador(1103).Apontador).vlMensal = 0
		
		If Len6(CStr(vQtFeriasVencida - snpRescisao.Fields("NR_DIASFERVENCSEMREMUNERACAO").Value) & " Dias") > 8 Then
			arrayVerbaFicha(arrayVerbaApontador(1103).Apontador).vlComplemento.Value = CStr(vQtFeriasVencida - snpRescisao.Fields("NR_DIASFERVENCSEMREMUNERACAO").Value) & " D."
		Else
			arrayVerbaFicha(arrayVerbaApontador(1103).Apontador).vlComplemento.Value = CStr(vQtFeriasVencida - snpRescisao.Fields("NR_DIASFERVENCSEMREMUNERACAO").Value) & " Dias"
		End If
		
		arrayVerbaFicha(arrayVerbaApontador(1103).Apontador).vlAuxiliar = vQtFeriasVencida - snpRescisao.Fields("NR_DIASFERVENCSEMREMUNERACAO").Value
		
		arrayVerbaFicha(arrayVerbaApontador(1103).Apontador).inGravaFicha.Value = "S"
		arrayVerbaFicha(arrayVerbaApontador(1103).Apontador).InHabilitadoMovto.Value = "S"
		
		' 1104 copies 1071 and, like 1102, reads vlAuxiliar from the reduced 1101.
		arrayVerbaFicha(arrayVerbaApontador(1104).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).qtIntegral
		arrayVerbaFicha(arrayVerbaApontador(1104).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).QtMensal
		arrayVerbaFicha(arrayVerbaApontador(1104).Apontador).vlIntegral = 0
		arrayVerbaFicha(arrayVerbaApontador(1104).Apontador).vlMensal = 0
		arrayVerbaFicha(arrayVerbaApontador(1104).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1071).Apontador).vlComplemento.Value
		arrayVerbaFicha(arrayVerbaApontador(1104).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).vlAuxiliar
		
		arrayVerbaFicha(arrayVerbaApontador(1104).Apontador).inGravaFicha.Value = "S"
		arrayVerbaFicha(arrayVerbaApontador(1104).Apontador).InHabilitadoMovto.Value = "S"
		
		' subFeriasDobro runs last, when every entry above already holds its new values.
		subFeriasDobro()
		
	End Sub
	
	
	''' <summary>
	''' With "*" the Arredondamento result is stored alone. Any other operator string, including an
	''' empty one, adds glcForm_ValorEtapaAnt to that result. If Arredondamento gave 2 with
	''' glcForm_ValorEtapaAnt at 10, "*" leaves 2 and "+" leaves 12.
	''' </summary>
	Sub FormulaArredondamento(ByVal POperacao As String)

        Select Case POperacao
            Case Is = "*"
                glcForm_ValorEtapa = Arredondamento(glcForm_ValorEtapaAnt, glcValorAux)
            ' This branch builds on the previous stage value instead of replacing it.
            Case Else
                glcForm_ValorEtapa = Arredondamento(glcForm_ValorEtapaAnt, glcValorAux) + glcForm_ValorEtapaAnt
        End Select

    End Sub
	
End Module
