' Keeps three verba list boxes consistent with each other and rebuilds incidence formulas in the
' company database. The list routines compare entries by their text and move them between
' lstIncidencia and the positive and negative incidence lists, so that an entry kept in one list
' is removed from the others. The category combo decides which coded entries are pulled into
' lstIncidencia. AtualizaFormulaIncidencia reads IncidenciaCalculo rows for the codes in
' locArrayIncidencia and, for each one, rewrites the Formula composition text and its BaseFormula
' rows from VerbaIncidencia. Atualiza_Seguranca_Verba writes a flag to SegurancaVerba inside a
' transaction, and CarregaTipoCalculo fills the first proportional array entry from TipoCalculo.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports System
Imports System.Collections.Generic
Imports GP.Comum
Imports GP.DAO
Imports SUControls
Imports System.Windows.Forms
Partial Public Class clrVerba
	Inherits SULibrary.SUControlador
    ''' <summary>
    ''' ListIndex 0 to 3 selects which of the codes 3242, 3243 and 3244 Atualiza_ListaIncidencia
    ''' pulls into lstIncidencia; any other index moves nothing.
    ''' </summary>
    Public WithEvents cboCategoria As SUControls.ISUComboBox
    Public WithEvents lstIncidencia As SUControls.ISUListBox
    Public WithEvents lstVerbaIncidenciaNegativo As SUControls.ISUListBox
    ''' <summary>
    ''' Cast to VB6Label so its Caption can show progress while formulas are rebuilt, which happens
    ''' only in the desktop environment.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents trgProporcional As SUControls.ISUGrid
	
	
	
	''' <summary>
	''' Moves entries from the positive and negative lists into lstIncidencia when their text
	''' contains " - " followed by a four-digit code. It then drops from lstIncidencia any entry
	''' still equal to one in either of those lists. Format6 pads the code, so 3243 is matched as "
	''' - 3243". Index 0 takes 3243 and 3244, index 1 takes 3242 and 3244, index 2 takes all three,
	''' and index 3 takes 3242 and 3243.
	''' </summary>
	Private Sub Atualiza_ListaIncidencia()
		
		
		Dim i As Short
		Dim j As Short
		
		
		' Any runtime error goes to supTrataErro and the method ends without refreshing
		' lstIncidencia.
		On Error GoTo TrataErro
		
		For i = 0 To (lstVerbaIncidenciaPositivo.ListCount - 1)
			
			If cboCategoria.ListIndex = 0 Then
				' The ElseIf chain stops at the first code that matches, so an entry containing
				' two codes is still added to lstIncidencia only once.
				If InStr(lstVerbaIncidenciaPositivo.List(i), " - " & Format6(3243, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaPositivo.List(i))
                    lstVerbaIncidenciaPositivo.RemoveItem(i)
				ElseIf InStr(lstVerbaIncidenciaPositivo.List(i), " - " & Format6(3244, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaPositivo.List(i))
                    lstVerbaIncidenciaPositivo.RemoveItem(i)
				End If
			End If
			
			If cboCategoria.ListIndex = 1 Then
				If InStr(lstVerbaIncidenciaPositivo.List(i), " - " & Format6(3242, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaPositivo.List(i))
                    lstVerbaIncidenciaPositivo.RemoveItem(i)
				ElseIf InStr(lstVerbaIncidenciaPositivo.List(i), " - " & Format6(3244, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaPositivo.List(i))
                    lstVerbaIncidenciaPositivo.RemoveItem(i)
				End If
			End If
			
			If cboCategoria.ListIndex = 2 Then
				If InStr(lstVerbaIncidenciaPositivo.List(i), " - " & Format6(3242, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaPositivo.List(i))
                    lstVerbaIncidenciaPositivo.RemoveItem(i)
				ElseIf InStr(lstVerbaIncidenciaPositivo.List(i), " - " & Format6(3243, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaPositivo.List(i))
                    lstVerbaIncidenciaPositivo.RemoveItem(i)
				ElseIf InStr(lstVerbaIncidenciaPositivo.List(i), " - " & Format6(3244, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaPositivo.List(i))
                    lstVerbaIncidenciaPositivo.RemoveItem(i)
				End If
			End If
			
			If cboCategoria.ListIndex = 3 Then
				If InStr(lstVerbaIncidenciaPositivo.List(i), " - " & Format6(3242, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaPositivo.List(i))
                    lstVerbaIncidenciaPositivo.RemoveItem(i)
				ElseIf InStr(lstVerbaIncidenciaPositivo.List(i), " - " & Format6(3243, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaPositivo.List(i))
                    lstVerbaIncidenciaPositivo.RemoveItem(i)
				End If
			End If
			
		Next 
		
		' The same category rules as for the positive list, applied to the negative list.
		For i = 0 To (lstVerbaIncidenciaNegativo.ListCount - 1)
			
			If cboCategoria.ListIndex = 0 Then
				If InStr(lstVerbaIncidenciaNegativo.List(i), " - " & Format6(3243, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaNegativo.List(i))
                    lstVerbaIncidenciaNegativo.RemoveItem(i)
				ElseIf InStr(lstVerbaIncidenciaNegativo.List(i), " - " & Format6(3244, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaNegativo.List(i))
                    lstVerbaIncidenciaNegativo.RemoveItem(i)
				End If
			End If
			
			If cboCategoria.ListIndex = 1 Then
				If InStr(lstVerbaIncidenciaNegativo.List(i), " - " & Format6(3242, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaNegativo.List(i))
                    lstVerbaIncidenciaNegativo.RemoveItem(i)
				ElseIf InStr(lstVerbaIncidenciaNegativo.List(i), " - " & Format6(3244, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaNegativo.List(i))
                    lstVerbaIncidenciaNegativo.RemoveItem(i)
				End If
			End If
			
			If cboCategoria.ListIndex = 2 Then
				If InStr(lstVerbaIncidenciaNegativo.List(i), " - " & Format6(3242, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaNegativo.List(i))
                    lstVerbaIncidenciaNegativo.RemoveItem(i)
				ElseIf InStr(lstVerbaIncidenciaNegativo.List(i), " - " & Format6(3243, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaNegativo.List(i))
                    lstVerbaIncidenciaNegativo.RemoveItem(i)
				ElseIf InStr(lstVerbaIncidenciaNegativo.List(i), " - " & Format6(3244, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaNegativo.List(i))
                    lstVerbaIncidenciaNegativo.RemoveItem(i)
				End If
			End If
			
			If cboCategoria.ListIndex = 3 Then
				If InStr(lstVerbaIncidenciaNegativo.List(i), " - " & Format6(3242, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaNegativo.List(i))
                    lstVerbaIncidenciaNegativo.RemoveItem(i)
				ElseIf InStr(lstVerbaIncidenciaNegativo.List(i), " - " & Format6(3243, "0000")) > 0 Then 
					lstIncidencia.AddItem(lstVerbaIncidenciaNegativo.List(i))
                    lstVerbaIncidenciaNegativo.RemoveItem(i)
				End If
			End If
			
		Next 
		
		' Exit For stops after the first equal entry, so each positive entry removes at most one
		' copy from lstIncidencia.
		For i = 0 To (lstVerbaIncidenciaPositivo.ListCount - 1)
            For j = 0 To (lstIncidencia.ListCount - 1)
                If lstIncidencia.List(j) = lstVerbaIncidenciaPositivo.List(i) Then
                    lstIncidencia.RemoveItem(j)
                    Exit For
                End If
            Next
		Next 
		
		For i = 0 To (lstVerbaIncidenciaNegativo.ListCount - 1)
            For j = 0 To (lstIncidencia.ListCount - 1)
                If lstIncidencia.List(j) = lstVerbaIncidenciaNegativo.List(i) Then
                    lstIncidencia.RemoveItem(j)
                    Exit For
                End If
            Next
		Next 
		
		' Refresh is called only in the desktop environment; CObj lets the call bind late to the
		' underlying control.
		If supAmbienteDesktop Then CObj(lstIncidencia).Refresh()
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	
	
	''' <summary>
	''' Gives the negative list precedence: each entry in lstVerbaIncidenciaNegativo removes its
	''' first equal copy from lstIncidencia and from lstVerbaIncidenciaPositivo. No control is
	''' refreshed here.
	''' </summary>
	Private Sub Atualiza_ListaNegativo()
		
		
		Dim i As Short
		Dim j As Short
		
		
		On Error GoTo TrataErro
		
		For i = 0 To (lstVerbaIncidenciaNegativo.ListCount - 1)
            For j = 0 To (lstIncidencia.ListCount - 1)
                If lstIncidencia.List(j) = lstVerbaIncidenciaNegativo.List(i) Then
                    lstIncidencia.RemoveItem(j)
                    Exit For
                End If
            Next
		Next 
		
		For i = 0 To (lstVerbaIncidenciaNegativo.ListCount - 1)
            For j = 0 To (lstVerbaIncidenciaPositivo.ListCount - 1)
                If lstVerbaIncidenciaPositivo.List(j) = lstVerbaIncidenciaNegativo.List(i) Then
                    lstVerbaIncidenciaPositivo.RemoveItem(j)
                    Exit For
                End If
            Next
		Next 
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	
	''' <summary>
	''' Mirror of Atualiza_ListaNegativo for the positive list: each positive entry is removed once
	''' from lstIncidencia and from the negative list, and lstIncidencia is then refreshed on
	''' desktop.
	''' </summary>
	Private Sub Atualiza_ListaPositivo()
		
		Dim i As Short
		Dim j As Short
		
		
		On Error GoTo TrataErro
		
		For i = 0 To (lstVerbaIncidenciaPositivo.ListCount - 1)
            For j = 0 To (lstIncidencia.ListCount - 1)
                If lstIncidencia.List(j) = lstVerbaIncidenciaPositivo.List(i) Then
                    lstIncidencia.RemoveItem(j)
                    Exit For
                End If
            Next
		Next 
		
		For i = 0 To (lstVerbaIncidenciaPositivo.ListCount - 1)
            For j = 0 To (lstVerbaIncidenciaNegativo.ListCount - 1)
                If lstVerbaIncidenciaNegativo.List(j) = lstVerbaIncidenciaPositivo.List(i) Then
                    lstVerbaIncidenciaNegativo.RemoveItem(j)
                    Exit For
                End If
            Next
		Next 
		
		If supAmbienteDesktop Then CObj(lstIncidencia).Refresh()
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	
	''' <summary>
	''' For each entry of lstIncidencia, removes the first equal entry from the negative list. Both
	''' verba lists are refreshed on desktop, although only the negative one changes.
	''' </summary>
	Private Sub Atualiza_ListaVerbaNegativo()
		
		Dim i As Short
		Dim j As Short
		
		On Error GoTo TrataErro
		
		For j = 0 To (lstIncidencia.ListCount - 1)
            For i = 0 To (lstVerbaIncidenciaNegativo.ListCount - 1)
                If lstIncidencia.List(j) = lstVerbaIncidenciaNegativo.List(i) Then
                    lstVerbaIncidenciaNegativo.RemoveItem(i)
                    Exit For
                End If
            Next
		Next 
		
		If supAmbienteDesktop Then
			CObj(lstVerbaIncidenciaPositivo).Refresh()
			CObj(lstVerbaIncidenciaNegativo).Refresh()
		End If
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Same as Atualiza_ListaVerbaNegativo, but clears the matches from the positive list instead.
	''' </summary>
	Private Sub Atualiza_ListaVerbaPositivo()
		
		Dim i As Short
		Dim j As Short
		
		On Error GoTo TrataErro
		
		For j = 0 To (lstIncidencia.ListCount - 1)
            For i = 0 To (lstVerbaIncidenciaPositivo.ListCount - 1)
                If lstIncidencia.List(j) = lstVerbaIncidenciaPositivo.List(i) Then
                    lstVerbaIncidenciaPositivo.RemoveItem(i)
                    Exit For
                End If
            Next
		Next 
		
		If supAmbienteDesktop Then
			CObj(lstVerbaIncidenciaPositivo).Refresh()
			CObj(lstVerbaIncidenciaNegativo).Refresh()
		End If
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Sets inGravouOk to the text of PParametro. The statement has no WHERE clause, so it applies
	''' to every row of SegurancaVerba. It runs between supBeginTrans and supCommitTrans, and it
	''' rolls back and returns if supCreateRecordset reports failure.
	''' </summary>
	Private Sub Atualiza_Seguranca_Verba(ByVal PParametro As Object)

        Dim sSQL As String

        sSQL = "UPDATE SegurancaVerba SET "


        Call supBeginTrans()

        If Not supCreateRecordset(sSQL + "inGravouOk = """ + supDuplicaAspas(CStr(PParametro)) + """", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma) Then
            Call supRollback()
            Exit Sub
        End If

        Call supCommitTrans()

    End Sub
	''' <summary>
	''' For each IncidenciaCalculo row selected by the codes in locArrayIncidencia, finds that row's
	''' verba, its formula and the verbas linked to the incidence. It then rewrites the formula's
	''' composition text and replaces its BaseFormula rows.
	''' </summary>
	Private Sub AtualizaFormulaIncidencia()
		
		'Variáveis de Comando SQL
		'Variável para criação do SQL
		Dim strSQL As String
		
        Dim snpFormula As DAORecordset
        Dim snpIncidenciaCalculo As DAORecordset
        Dim snpVerbaIncidencia As DAORecordset
        Dim snpVerba As DAORecordset
		
		Dim vOperacao As Object
		
		Dim o As Short
		
		strSQL = "SELECT * from IncidenciaCalculo"
		' locArrayIncidencia is read from index 1. With UBound 3 holding 5, 8 and 12, the clause
		' becomes " Where cdIncidencia in (5, 8, 12 )".
		If UBound6(locArrayIncidencia) > 0 Then 
			strSQL = strSQL & " Where cdIncidencia in ("
			For x = 1 To UBound6(locArrayIncidencia)
				strSQL = strSQL & locArrayIncidencia(x)
				
				If x < UBound6(locArrayIncidencia) Then strSQL = strSQL & ", "
				
			Next 
			strSQL = strSQL & " )"
		End If
		
        ' Skips all work when no filter was added or the IN list came out empty, so the whole
        ' table is never processed.
        If Not (strSQL = "SELECT * from IncidenciaCalculo" Or InStr(strSQL, "cdIncidencia in ()") > 0 Or InStr(strSQL, "cdIncidencia in ( )") > 0) Then
			
			' The result of supCreateRecordset is negated and compared with zero, so the body runs
			' when the recordset opens.
			If (Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, snpIncidenciaCalculo)) = 0 Then
				
				' With no matching incidence, the recordset is closed and the method returns
				' before any formula is touched.
				If snpIncidenciaCalculo.EOF Then
					snpIncidenciaCalculo.Close()
					Exit Sub
				End If
				
				While Not snpIncidenciaCalculo.EOF
					If supAmbienteDesktop Then CType(pnlAviso, VB6Label).Caption = "Aguarde... Atualizando Fórmula de Incidência (" & Format6(snpIncidenciaCalculo("cdIncidencia").Value, "0000") & ")"
					
                    ' Verbas are read in cdVerba order, which fixes both the order of terms in the
                    ' composition text and the SqBaseFormula numbering.
                    strSQL = "SELECT * from VerbaIncidencia where cdIncidencia = " & snpIncidenciaCalculo("cdIncidencia").Value & " Order by cdVerba"
					If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, snpVerbaIncidencia) Then
						snpIncidenciaCalculo.Close()
						Exit Sub
					End If
					
                    strSQL = "SELECT cdFormula from Verba where cdVerba = " & snpIncidenciaCalculo("cdVerba").Value
					If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, snpVerba) Then
						snpIncidenciaCalculo.Close()
						snpVerbaIncidencia.Close()
						Exit Sub
					End If
					
                    strSQL = "SELECT * from Formula where cdFormula = " & snpVerba("CdFormula").Value
					If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, snpFormula) Then
						snpIncidenciaCalculo.Close()
						snpVerbaIncidencia.Close()
						Exit Sub
					End If
					
					' When the formula row is missing, nothing is changed for this incidence and
					' the loop moves on to the next one.
					If Not snpFormula.EOF Then
						' Each linked verba appends its operation, then VI when tpValor is 1 or VM
						' otherwise, then the four-digit verba code and "00". For inOperacao "+",
						' tpValor 1 and cdVerba 12, the text grows from "& " to "& + VI001200 ".
						vOperacao = "& "
						
						While Not snpVerbaIncidencia.EOF
							vOperacao = vOperacao & snpVerbaIncidencia("inOperacao").Value
							
							If snpIncidenciaCalculo("tpValor").Value = 1 Then
								vOperacao = vOperacao & " VI"
							Else
								vOperacao = vOperacao & " VM"
							End If
							vOperacao = vOperacao & Format6(snpVerbaIncidencia("cdVerba").Value, "0000") & "00 "
							snpVerbaIncidencia.MoveNext()
						End While
						
						
						strSQL = "UPDATE Formula SET "
						
						' Trim removes the trailing space before " # " is appended, giving "& +
						' VI001200 # " for the example above; with no linked verbas the stored
						' text is "& # ".
						strSQL = strSQL & "dsComposicaoFormula = """ & supDuplicaAspas(Trim(CStr(vOperacao)) & " # ") & """"
						
                        strSQL = strSQL & " WHERE "
                        strSQL = strSQL & "CdFormula = " & snpVerba("CdFormula").Value

						' This method opens no transaction, so each UPDATE, DELETE and INSERT
						' stands alone, and a failed statement ends the method with the earlier
						' ones already applied.
						If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma) Then Exit Sub
						
                        ' Existing BaseFormula rows are deleted first so the inserts below replace
                        ' them entirely.
                        strSQL = "Delete from BaseFormula where cdFormula = " & snpVerba("CdFormula").Value
						If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma) Then Exit Sub
						
						o = 0
						
						' The composition loop leaves snpVerbaIncidencia at EOF. It is rewound
						' only when at least one verba was read, since with none there is nothing
						' to insert.
						If vOperacao <> "& " Then
							snpVerbaIncidencia.MoveFirst()
						End If
						
						While Not snpVerbaIncidencia.EOF
							
							
							'Limpa a String SQL
							o = o + 1
							' o counts from 1 for each formula and becomes SqBaseFormula; CdEtapa
							' and TpEtapa are always 1, and InMesReferencia is always 0.
							strSQL = "INSERT INTO BaseFormula ("
							strSQL = strSQL & "cdFormula, "
							strSQL = strSQL & "CdEtapa, "
							strSQL = strSQL & "TpEtapa, "
							strSQL = strSQL & "SqBaseFormula, "
							strSQL = strSQL & "tpLancamento, "
							strSQL = strSQL & "cdConteudo, "
							strSQL = strSQL & "TpOperacao, "
							strSQL = strSQL & "InMesReferencia) "
							strSQL = strSQL & "VALUES ("
							
                            strSQL = strSQL & snpVerba("CdFormula").Value
							strSQL = strSQL & ", " & CStr(1)
							strSQL = strSQL & ", " & CStr(1)
							strSQL = strSQL & ", " & CStr(o)

							' tpLancamento uses the same VI/VM choice as the composition text, and
							' cdConteudo and TpOperacao repeat the verba code and operation.
							If snpIncidenciaCalculo("tpValor").Value = 1 Then
								strSQL = strSQL & ", " & """" & supDuplicaAspas("VI") & """"
							Else
								strSQL = strSQL & ", " & """" & supDuplicaAspas("VM") & """"
							End If
							strSQL = strSQL & ", " & snpVerbaIncidencia("cdVerba").Value
							strSQL = strSQL & ", " & """" & supDuplicaAspas(CStr(snpVerbaIncidencia("inOperacao").Value)) & """"
							strSQL = strSQL & ", " & CStr(0)
							strSQL = strSQL & ")"
							If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma) Then Exit Sub
							
							snpVerbaIncidencia.MoveNext()
						End While
					End If
					snpIncidenciaCalculo.MoveNext()
				End While
				
				snpIncidenciaCalculo.Close()
				snpVerba.Close()
				snpVerbaIncidencia.Close()
				snpFormula.Close()
			End If
		End If
		
	End Sub
	''' <summary>
	''' Reads TipoCalculo from the main database rather than the company one, leaving out code 11.
	''' It copies the row with code 9 into locArrayProporcional(1), with the description going to
	''' campo1 and the code to campo10.
	''' </summary>
	Private Sub CarregaTipoCalculo()


        Dim i As Short

		If (Not supCreateRecordset("SELECT * FROM TipoCalculo where cdTipoCalculo <> 11", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, snpWork)) = 0 Then
			i = 0
			While Not snpWork.EOF
				i = i + 1
				' At most nine rows are examined; the tenth ends the loop, so a code-9 row beyond
				' the ninth is not picked up.
				If i > 9 Then
					Exit While
				End If
                If snpWork("cdTipoCalculo").Value = 9 Then
                    locArrayProporcional(1).campo1 = snpWork("dsTipoCalculo").Value
                    locArrayProporcional(1).campo10 = snpWork("cdTipoCalculo").Value
                End If

				snpWork.MoveNext()
			End While
			
			snpWork.Close()
			
			' Column 2 of trgProporcional becomes current only when the query opens; on failure
			' the grid is left as it was.
			trgProporcional.ColumnIndex = 2
			
        End If
    End Sub
End Class
