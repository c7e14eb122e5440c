' Writes balance recovery data back into the movement database. One routine deletes the paid
' installments of the subcommitment row current in snpValoresEmpenho. The other applies the
' current snpMovimento row to its ReservaSaldo record, inserting the record when it is absent and
' otherwise adding the amount to one column. Both build their statement in the shared glbSQL, run
' it through supCreateRecordset and return False when it fails, so their source recordset must
' already sit on a row.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.Compatibility.VB6
Imports SULibrary.modSUConstantes
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modTLTabelas

Partial Public Module modRecuperacaoSaldos
	
	''' <summary>
	''' Deletes only the Parcelas rows of this subcommitment that have a payment date, so unpaid
	''' installments stay. Numeric keys are concatenated as they are, while nrEmpenho is quoted with
	''' its single quotes doubled. Returns True unless the delete fails.
	''' </summary>
	Private Function funExcluiParcelasPagas() As Boolean
		Dim blnOK As Boolean
		
		blnOK = True
		
		glbSQL = "Delete From Parcelas " & "Where cdUnidadeGestora = " & snpValoresEmpenho("cdUnidadeGestora").Value & " " & "And idEmpenho = " & snpValoresEmpenho("idEmpenho").Value & " " & "And dtAnoEmissao = " & snpValoresEmpenho("dtAnoEmissao").Value & " " & "And nrSequenciaSubempenho = " & snpValoresEmpenho("nrSequenciaSubEmpenho").Value & " " & "And nrEmpenho = " & "'" & Replace(snpValoresEmpenho("nrEmpenho").Value & "", "'", "''") & "'" & " " & "And not dtPagamento is Null"
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpAdOpenDynamic, glbPlataforma) Then
			blnOK = False
		End If
		funExcluiParcelasPagas = blnOK
		
	End Function

	''' <summary>
	''' The movement type and nrEmpenho choose the target column. For type 411 with nrEmpenho
	''' "000000" it is vlReservaSaldo, and for other 411 rows it is vlBaixaReserva with the amount
	''' negated. For type 412 with a real nrEmpenho it is vlBaixaReserva, and for "000000" it is
	''' vlEstornoReserva. For example, type 411, nrEmpenho "123456" and vlMovimento 50 gives -50 in
	''' vlBaixaReserva.
	''' </summary>
	Private Function RecuperaReservaSaldo() As Boolean
		
		Dim dblSaldoDespesa As Double
		Dim dblVlDespesaReservada As Double
		Dim lngNumNotaReserva As Integer
		
		RecuperaReservaSaldo = False
		
		glbSQL = "Select 1 From ReservaSaldo " & "Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & " " & "And nrNotaReservaSaldo = " & snpMovimento("nrNotaReservaSaldo").Value
		
		' The lookup stays open in snpMovimentacao until the close at the end.
		If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, tpAdOpenKeyset, glbPlataforma, snpMovimentacao) Then Exit Function
		
		' EOF means no ReservaSaldo row exists yet for this unit and note number.
		If snpMovimentacao.EOF Then
			glbSQL = "INSERT INTO ReservaSaldo ("
			glbSQL = glbSQL & "cdUnidadeGestora, "
			glbSQL = glbSQL & "nrNotaReservaSaldo, "
			glbSQL = glbSQL & "cdDespesa, "
			glbSQL = glbSQL & "cdCentroCusto, "
			glbSQL = glbSQL & "nrProcessoCompra, "
			glbSQL = glbSQL & "dtReservaSaldo, "
			glbSQL = glbSQL & "VlSaldoAnteriorDespesa, "
			glbSQL = glbSQL & "vlEstornoReserva, "
			glbSQL = glbSQL & "vlReservaSaldo, "
			glbSQL = glbSQL & "vlBaixaReserva, "
			glbSQL = glbSQL & "cdFonteRecurso, "
			glbSQL = glbSQL & "cdTipoProcesso, "
			glbSQL = glbSQL & "nrPedidoEmpenho) "
			glbSQL = glbSQL & "VALUES ("
			glbSQL = glbSQL & snpMovimento("cdUnidadeGestora").Value
			glbSQL = glbSQL & ", " & snpMovimento("nrNotaReservaSaldo").Value
			glbSQL = glbSQL & ", " & snpMovimento("cdDespesa").Value
			glbSQL = glbSQL & ", " & CStr(locCdCentroCusto)
			glbSQL = glbSQL & ", ' '"
			' Access-style date literal, month first.
			glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & ", 0 "
			If snpMovimento("cdTipoMovimento").Value = 411 Then
				If snpMovimento("nrEmpenho").Value = "000000" Then
					glbSQL = glbSQL & ", 0 "
					glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
					glbSQL = glbSQL & ", 0 "
				Else
					glbSQL = glbSQL & ", 0 "
					glbSQL = glbSQL & ", 0 "
					glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value * -1)
				End If
			ElseIf snpMovimento("cdTipoMovimento").Value = 412 Then
				If snpMovimento("nrEmpenho").Value <> "000000" Then
					glbSQL = glbSQL & ", 0 "
					glbSQL = glbSQL & ", 0 "
					glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
				Else
					glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
					glbSQL = glbSQL & ", 0 "
					glbSQL = glbSQL & ", 0 "
				End If
			End If
			' Zeros for cdFonteRecurso, cdTipoProcesso and nrPedidoEmpenho.
			glbSQL = glbSQL & ", 0 "
			glbSQL = glbSQL & ", 0 "
			glbSQL = glbSQL & ", 0 "
			glbSQL = glbSQL & ")"
			
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpAdOpenDynamic, glbPlataforma) Then Exit Function
			
		Else
			
			glbSQL = "UPDATE ReservaSaldo SET "
			
			If snpMovimento("cdTipoMovimento").Value = 411 Then
				If snpMovimento("nrEmpenho").Value = "000000" Then
					glbSQL = glbSQL & "vlReservaSaldo = vlReservaSaldo + " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
				Else
					' Subtracting here matches the insert branch, which stores the negated amount
					' for the same case.
					glbSQL = glbSQL & "vlBaixaReserva = vlBaixaReserva - " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
				End If
			ElseIf snpMovimento("cdTipoMovimento").Value = 412 Then
				If snpMovimento("nrEmpenho").Value <> "000000" Then
					glbSQL = glbSQL & "vlBaixaReserva = vlBaixaReserva + " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
				Else
					glbSQL = glbSQL & "vlEstornoReserva = vlEstornoReserva + " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
				End If
			End If
			
			glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & " And nrNotaReservaSaldo = " & snpMovimento("nrNotaReservaSaldo").Value
			
			If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, tpAdOpenDynamic, glbPlataforma) Then Exit Function
			
		End If
		
		snpMovimentacao.Close()
		
		' Reached only after the insert or update succeeded.
		RecuperaReservaSaldo = True
		
	End Function
	
End Module
