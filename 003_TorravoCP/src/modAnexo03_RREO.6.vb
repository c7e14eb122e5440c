' Computes net revenue totals for two report annexes from monthly revenue rows. Each routine runs
' a revenue query (mode 1) and a deduction query (mode 2), both built by the Anexo 3 SQL builders,
' and nets the second against the first. The builder is chosen by the year of glbDtMovimento: the
' 2018 variant from that year on, the older one before it. Both routines write the query text to
' the shared glbSQL and return their figures through ByRef parameters. The Anexo 02 routine reads
' rows through the shared glbSnapShot recordset, while the Anexo 01 routine uses its own local
' recordset.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Partial Public Module modAnexo03_RREO
	
	''' <summary>
	''' Splits net revenue of the current and earlier years into month buckets, then adds buckets
	''' into rolling twelve-month totals ending at each period close: three four-month periods, or
	''' two semesters when parImprimeSemestral is set. If either query fails to open, the sub exits
	''' before assigning any ByRef output, so callers keep whatever values they passed in.
	''' </summary>
	Public Sub subCalculaRCL_RGFAnexo02(ByVal parCdUG As Short, ByVal parUGRPPS As String, ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short, ByVal parImprimeSemestral As Boolean, ByRef parSaldoAnterior As Decimal, ByRef parValor1 As Decimal, ByRef parValor2 As Decimal, ByRef parValor3 As Decimal, Optional ByVal parGeraRelatorio As Boolean = True)
		
		' Buckets for the current year: vlValor3 holds Jan-Apr, vlPrev holds May-Aug (Jan-Jun when
		' semestral) and vlAtu holds Sep-Dec (Jul-Dec when semestral). Buckets for earlier years:
		' vlValor1 holds Sep-Dec (Jul-Dec when semestral) and vlValor2 holds May-Dec.
		Dim vlSaldoAnterior As Decimal
		Dim vlValor1 As Decimal
		Dim vlValor2 As Decimal
		Dim vlValor3 As Decimal
		Dim vlPrev As Decimal
		Dim vlAtu As Decimal
		
		vlSaldoAnterior = 0
		vlValor1 = 0
		vlValor2 = 0
		vlValor3 = 0
		vlPrev = 0
		vlAtu = 0
		
		If Year(glbDtMovimento) >= 2018 Then
			' pardtMesFinal is passed as both month arguments, and the year argument is one before
			' the movement year, so rows from both years can come back.
			glbSQL = FunMontaSQLAnexo3RREO_2018(1, CInt(Val(parCdUG)), parUGRPPS, CShort(Val(pardtMesFinal)), CShort(Val(pardtMesFinal)), Year(glbDtMovimento) - 1, 527, -1, parGeraRelatorio, False)
		Else
			glbSQL = FunMontaSQLAnexo3RREO(1, CInt(Val(parCdUG)), parUGRPPS, CShort(Val(pardtMesFinal)), CShort(Val(pardtMesFinal)), Year(glbDtMovimento) - 1, 527, -1, parGeraRelatorio, False, True)
		End If
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSomenteLeitura, glbPlataforma) Then Exit Sub
		Do While Not glbSnapShot.EOF
			
			' Months are matched by number, so a row with month 0 or a Null month falls into no
			' bucket.
			If glbSnapShot("dtAno").Value = Year(glbDtMovimento) Then
				If parImprimeSemestral Then
					If (glbSnapShot("dtMes").Value >= 1) And (glbSnapShot("dtMes").Value <= 6) Then
						vlPrev = vlPrev + If(IsNull(glbSnapShot("vlArrecadada").Value), 0, glbSnapShot("vlArrecadada").Value)
					ElseIf glbSnapShot("dtMes").Value >= 7 Then 
						vlAtu = vlAtu + If(IsNull(glbSnapShot("vlArrecadada").Value), 0, glbSnapShot("vlArrecadada").Value)
					End If
				Else
					If (glbSnapShot("dtMes").Value >= 1) And (glbSnapShot("dtMes").Value <= 4) Then
						vlValor3 = vlValor3 + If(IsNull(glbSnapShot("vlArrecadada").Value), 0, glbSnapShot("vlArrecadada").Value)
					ElseIf (glbSnapShot("dtMes").Value >= 5) And (glbSnapShot("dtMes").Value <= 8) Then 
						vlPrev = vlPrev + If(IsNull(glbSnapShot("vlArrecadada").Value), 0, glbSnapShot("vlArrecadada").Value)
					ElseIf glbSnapShot("dtMes").Value >= 9 Then 
						vlAtu = vlAtu + If(IsNull(glbSnapShot("vlArrecadada").Value), 0, glbSnapShot("vlArrecadada").Value)
					End If
				End If
			ElseIf glbSnapShot("dtAno").Value < Year(glbDtMovimento) Then 
				' Every earlier-year row counts toward parSaldoAnterior, whatever its month.
				vlSaldoAnterior = vlSaldoAnterior + If(IsNull(glbSnapShot("vlArrecadada").Value), 0, glbSnapShot("vlArrecadada").Value)
				If parImprimeSemestral Then 
					If glbSnapShot("dtMes").Value >= 7 Then 
						vlValor1 = vlValor1 + If(IsNull(glbSnapShot("vlArrecadada").Value), 0, glbSnapShot("vlArrecadada").Value)
					End If
				Else
					' Months 5-8 of an earlier year feed only vlValor2, while months 9-12 feed
					' both vlValor2 and vlValor1, because both kinds of window need the closing
					' months of the prior year.
					If (glbSnapShot("dtMes").Value > 4) And (glbSnapShot("dtMes").Value <= 8) Then 
						vlValor2 = vlValor2 + If(IsNull(glbSnapShot("vlArrecadada").Value), 0, glbSnapShot("vlArrecadada").Value)
					ElseIf glbSnapShot("dtMes").Value > 8 Then 
						vlValor2 = vlValor2 + If(IsNull(glbSnapShot("vlArrecadada").Value), 0, glbSnapShot("vlArrecadada").Value)
						vlValor1 = vlValor1 + If(IsNull(glbSnapShot("vlArrecadada").Value), 0, glbSnapShot("vlArrecadada").Value)
					End If
				End If
			End If
			glbSnapShot.MoveNext()
		Loop 
		glbSnapShot.Close()
		
		If Year(glbDtMovimento) >= 2018 Then
			glbSQL = FunMontaSQLAnexo3RREO_2018(2, CInt(Val(parCdUG)), parUGRPPS, CShort(Val(pardtMesFinal)), CShort(Val(pardtMesFinal)), Year(glbDtMovimento) - 1, 527, -1, parGeraRelatorio, False)
		Else
			glbSQL = FunMontaSQLAnexo3RREO(2, CInt(Val(parCdUG)), parUGRPPS, CShort(Val(pardtMesFinal)), CShort(Val(pardtMesFinal)), Year(glbDtMovimento) - 1, 527, -1, parGeraRelatorio, False, True)
		End If
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSomenteLeitura, glbPlataforma) Then Exit Sub
		Do While Not glbSnapShot.EOF
			Dim vlValorInf As Decimal
			' A nonzero informed value replaces the collected value for the deduction. A zero
			' informed value falls back to vlArrecadada.
			If glbSnapShot("vlInformado").Value <> 0 Then 
				vlValorInf = If(IsNull(glbSnapShot("vlInformado").Value), 0, glbSnapShot("vlInformado").Value)
			Else
				vlValorInf = If(IsNull(glbSnapShot("vlArrecadada").Value), 0, glbSnapShot("vlArrecadada").Value)
			End If
			
			' Uses the same buckets as the revenue loop, but subtracts, so each bucket ends up as
			' revenue net of deductions.
			If glbSnapShot("dtAno").Value = Year(glbDtMovimento) Then
				If parImprimeSemestral Then
					If (glbSnapShot("dtMes").Value >= 1) And (glbSnapShot("dtMes").Value <= 6) Then
						vlPrev = vlPrev - vlValorInf
					ElseIf glbSnapShot("dtMes").Value >= 7 Then 
						vlAtu = vlAtu - vlValorInf
					End If
				Else
					If (glbSnapShot("dtMes").Value >= 1) And (glbSnapShot("dtMes").Value <= 4) Then
						vlValor3 = vlValor3 - vlValorInf
					ElseIf (glbSnapShot("dtMes").Value >= 5) And (glbSnapShot("dtMes").Value <= 8) Then 
						vlPrev = vlPrev - vlValorInf
					ElseIf glbSnapShot("dtMes").Value >= 9 Then 
						vlAtu = vlAtu - vlValorInf
					End If
				End If
			ElseIf glbSnapShot("dtAno").Value < Year(glbDtMovimento) Then 
				vlSaldoAnterior = vlSaldoAnterior - vlValorInf
				If parImprimeSemestral Then 
					If glbSnapShot("dtMes").Value >= 7 Then 
						vlValor1 = vlValor1 - vlValorInf
					End If
				Else
					If (glbSnapShot("dtMes").Value > 4) And (glbSnapShot("dtMes").Value <= 8) Then 
						vlValor2 = vlValor2 - vlValorInf
					ElseIf glbSnapShot("dtMes").Value > 8 Then 
						vlValor2 = vlValor2 - vlValorInf
						vlValor1 = vlValor1 - vlValorInf
					End If
				End If
			End If
			glbSnapShot.MoveNext()
		Loop 
		glbSnapShot.Close()
		
		parSaldoAnterior = vlSaldoAnterior
		' Example: prior Sep-Dec 300, prior May-Aug 200, current Jan-Apr 400, May-Aug 500 and
		' Sep-Dec 600 give parValor3 = 1500, parValor2 = 300+400+500 = 1200 and parValor1 =
		' 400+(200+300) = 900.
		If Not parImprimeSemestral Then 
			parValor3 = vlValor3 + vlPrev + vlAtu
			parValor2 = vlValor1 + vlValor3 + vlPrev
			parValor1 = vlValor3 + vlValor2
		Else
			' In semestral mode, parValor2 is the full current year and parValor1 is prior Jul-Dec
			' plus current Jan-Jun; parValor3 is left as passed in.
			parValor2 = vlPrev + vlAtu
			parValor1 = vlValor1 + vlPrev
		End If
		
	End Sub
	
	''' <summary>
	''' Adds all-unit revenue (unit code 9999) onto parglfVlReceitaAno and subtracts the deductions.
	''' From 2017 it also nets the Natureza172138 revenue into
	''' parglfVlTransfObrigEmendasIndividuais. The outputs are added to, not reset, so callers must
	''' pass them in initialised; an early Exit Sub leaves any partial sums in place.
	''' </summary>
	Public Sub subCalculaRCL_RGFAnexo01(ByVal parCdUG As Short, ByVal parUGRPPS As String, ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short, ByRef parglfVlReceitaAno As Decimal, ByRef parglvVlReceitaAtu As Decimal, ByRef parglfVlTransfObrigEmendasIndividuais As Decimal, Optional ByVal parGeraRelatorio As Boolean = True)
		
		Dim rsTemp As VBLibrary.DAORecordset
		Dim vlPrev As Decimal
		Dim vlAtu As Decimal
		
		vlPrev = 0
		vlAtu = 0
		If Year(glbDtMovimento) >= 2018 Then
			' The months passed here are pardtMesFinal and pardtMesFinal + 1, unlike the Anexo 02
			' routine, which passes the same month twice.
			glbSQL = FunMontaSQLAnexo3RREO_2018(1, 9999, parUGRPPS, pardtMesFinal, CShort(pardtMesFinal + 1), Year(glbDtMovimento) - 1, 0, -1, parGeraRelatorio, False)
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSomenteLeitura, glbPlataforma, rsTemp) Then Exit Sub
			Do While Not rsTemp.EOF
				parglfVlReceitaAno = parglfVlReceitaAno + If(IsNull(rsTemp("vlArrecadada").Value), 0, rsTemp("vlArrecadada").Value)
				
				rsTemp.MoveNext()
			Loop 
			rsTemp.Close()
		Else
			glbSQL = FunMontaSQLAnexo3RREO(1, 9999, parUGRPPS, pardtMesFinal, CShort(pardtMesFinal + 1), Year(glbDtMovimento) - 1, 0, -1, parGeraRelatorio, False, True)
			
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSomenteLeitura, glbPlataforma, rsTemp) Then Exit Sub
			Do While Not rsTemp.EOF
				' The older query returns grouped rows, and only rows with Nivel2 = 0 are summed,
				' which keeps subtotals from being counted twice.
				If rsTemp("Nivel2").Value = 0 Then 
					parglfVlReceitaAno = parglfVlReceitaAno + If(IsNull(rsTemp("vlArrecadada").Value), 0, rsTemp("vlArrecadada").Value)
				End If
				
				rsTemp.MoveNext()
			Loop 
			rsTemp.Close()
		End If
		
		'O correto seriam as dedu??es durante o exerc?cio corrente e durante os dois anos imediatamente anteriores....
		'Ser? que pode? Somar o ano Corrente mas para os dois anteriores deixar somente em rela??o ao atual?
		If Year(glbDtMovimento) >= 2018 Then
			glbSQL = FunMontaSQLAnexo3RREO_2018(2, 9999, parUGRPPS, pardtMesFinal, CShort(pardtMesFinal + 1), Year(glbDtMovimento) - 1, 0, -1, parGeraRelatorio, False)
		Else
			glbSQL = FunMontaSQLAnexo3RREO(2, 9999, parUGRPPS, pardtMesFinal, CShort(pardtMesFinal + 1), Year(glbDtMovimento) - 1, 0, -1, parGeraRelatorio, False, True)
		End If
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSomenteLeitura, glbPlataforma, rsTemp) Then Exit Sub
		' Deductions are gathered positively in vlAtu and subtracted only at the end, with the
		' same informed-value override as in the Anexo 02 routine.
		Do While Not rsTemp.EOF
			If rsTemp("vlInformado").Value <> 0 Then 
				vlAtu = vlAtu + If(IsNull(rsTemp("vlInformado").Value), 0, rsTemp("vlInformado").Value)
			Else
				vlAtu = vlAtu + If(IsNull(rsTemp("vlArrecadada").Value), 0, rsTemp("vlArrecadada").Value)
			End If
			
			rsTemp.MoveNext()
		Loop 
		rsTemp.Close()
		
		' This check uses glbExercicio, not the movement date used by the other year checks.
		If glbExercicio >= 2017 Then
			glbSQL = FunMontaSQLNatureza172138(1, 9999, parUGRPPS, pardtMesFinal, CShort(pardtMesFinal + 1), Year(glbDtMovimento) - 1, parGeraRelatorio, True)
			
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSomenteLeitura, glbPlataforma, rsTemp) Then Exit Sub
			Do While Not rsTemp.EOF
				parglfVlTransfObrigEmendasIndividuais = parglfVlTransfObrigEmendasIndividuais + If(IsNull(rsTemp("vlArrecadada").Value), 0, rsTemp("vlArrecadada").Value)
				
				rsTemp.MoveNext()
			Loop 
			rsTemp.Close()
			
			glbSQL = FunMontaSQLNatureza172138(2, 9999, parUGRPPS, pardtMesFinal, CShort(pardtMesFinal + 1), Year(glbDtMovimento) - 1, parGeraRelatorio, True)
			
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSomenteLeitura, glbPlataforma, rsTemp) Then Exit Sub
			Do While Not rsTemp.EOF
				' Mode 2 rows of this query reduce the transfer total, so it ends up as collected
				' minus deducted.
				parglfVlTransfObrigEmendasIndividuais = parglfVlTransfObrigEmendasIndividuais - If(IsNull(rsTemp("vlArrecadada").Value), 0, rsTemp("vlArrecadada").Value)
				
				rsTemp.MoveNext()
			Loop 
			rsTemp.Close()
		End If
		
		parglvVlReceitaAtu = parglvVlReceitaAtu - vlPrev
		' Nets the deductions out of the annual revenue after all queries have run.
		parglfVlReceitaAno = parglfVlReceitaAno - vlAtu
	End Sub
	
End Module
