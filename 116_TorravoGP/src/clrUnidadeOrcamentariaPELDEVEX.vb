' Maintains, for each first-level lotação of the company's organogram, a unit code and an órgão
' code stored in PELDEVEXUnidadeOrcamentaria, edited through a grid. Leitura fills glfArray from
' the database, and the grid's Fetch and CellValidate handlers read and write that same array by
' row number. Grava checks every row and then, in one transaction, empties the table and reinserts
' all rows. Exclui empties the table and reloads. Limpa_form just reruns Leitura, so it replaces
' the array with database contents.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary
Public Class clrUnidadeOrcamentariaPELDEVEX
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Row buffer shared by the grid handlers. Index 0 is never filled, so rows run from 1 and
	''' match grid row numbers. campo1 is cdLotacao, campo2 nmLotacao, campo3 CdUnidade, campo4
	''' cdOrganograma and campo5 CdOrgao.
	''' </summary>
	Dim glfArray() As typQualquer
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents trgUniOrcamentaria As SUControls.ISUGrid
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
	End Sub
	
	Public Sub sbbButtonBar_Exclui()
		
		Dim strSQL As String
		' 4 + 32 asks Yes/No with a question icon. Any answer other than No goes on.
		If supFMsgBox("Confirma a exclusão ?", 4 + 32) <> MsgBoxResult.No Then
			If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
				trgUniOrcamentaria.Clear()
				Limpa_form()
				' The statement has no WHERE clause, so it removes the mapping of every lotação,
				' not just the selected row.
				strSQL = "DELETE FROM PELDEVEXUnidadeOrcamentaria"
				supBeginTrans()
				Try
					' When the statement fails, the transaction is rolled back and the sub returns
					' without reloading the grid.
					If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.erMESSAGEBOX, glbPlataforma) Then
						supRollback()
						Exit Sub
					End If
					supCommitTrans()
				Catch
					supRollback()
					Throw
				End Try
				' Reloading after the commit shows every lotação again, now with empty codes.
				trgUniOrcamentaria.Refresh(0)
				Leitura()
				Limpa_form()
			End If
		End If
	End Sub
	
	Public Sub sbbButtonBar_Grava()

        Try

		    Dim strSQL As String

		    Dim pIndex As Short
		    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
			    Exit Sub
		    End If

		    For pIndex = 1 To VB6ArrayMethods.UBound6(glfArray, 1)
			    ' The three clauses together reject any row unless campo3 is neither "" nor "0"
			    ' and campo5 is not "". For example, ("12","") fails, ("0","5") fails, ("","")
			    ' fails and ("12","0") passes. The loop stops at the first failing row.
			    If (glfArray(pIndex).campo3 <> "" And glfArray(pIndex).campo3 <> "0" And glfArray(pIndex).campo5 = "") Or ((glfArray(pIndex).campo3 = "" Or glfArray(pIndex).campo3 = "0") And glfArray(pIndex).campo5 <> "") Or ((glfArray(pIndex).campo3 = "" Or glfArray(pIndex).campo3 = "0") And glfArray(pIndex).campo5 = "") Then
				supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
				supVoltaCampo(trgUniOrcamentaria)
                ' This picks the empty cell to focus on. ("12","") or ("0","") goes to column 4,
                ' and ("","5") goes to column 3.
                If glfArray(pIndex).campo3 <> "" And glfArray(pIndex).campo5 = "" Then
                    trgUniOrcamentaria.ColumnIndex = 4
                Else
                    trgUniOrcamentaria.ColumnIndex = 3
                End If
				trgUniOrcamentaria.RowIndex = pIndex
				trgUniOrcamentaria.Refresh(0)
				Exit Sub
			End If
		Next 
		
		supBeginTrans()
        ' The table is replaced as a whole. A failure on any insert rolls back this delete as
        ' well, so the old rows remain.
        strSQL = "DELETE FROM PELDEVEXUnidadeOrcamentaria"
        Try
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.erMESSAGEBOX, glbPlataforma) Then
                supRollback()
                Exit Sub
            Else
                For pIndex = 1 To VB6ArrayMethods.UBound6(glfArray, 1)
                    If Trim(glfArray(pIndex).campo3) <> "" And Trim(glfArray(pIndex).campo5) <> "" Then
                        strSQL = "INSERT into PELDEVEXUnidadeOrcamentaria (cdOrganograma,cdLotacao,CdUnidade,Cdorgao) "
                        ' The codes are concatenated without quotes. CellValidate accepts only
                        ' numeric text for columns 3 and 4.
                        strSQL = strSQL & "Values (" & glfArray(pIndex).campo4 & "," & glfArray(pIndex).campo1 & "," & glfArray(pIndex).campo3 & "," & glfArray(pIndex).campo5 & ")"

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.erMESSAGEBOX, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                Next
            End If

            supCommitTrans()
        Catch excpt As Exception
            supRollback()
            ' After the rollback, the rethrow reaches the outer handler, which reports through
            ' supTrataErro.
            Throw
        End Try

		sbbButtonBar.Buttons("Grava").Enabled = True
				
    Catch excpt as Exception
			modRotinas.supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	Public Sub sbbButtonBar_Limpa()

        Try
		    
		    ' Only Yes reloads from the database. No keeps the edits in glfArray.
		    If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", 4 + 32) = MsgBoxResult.Yes Then
			    trgUniOrcamentaria.Clear()
			    Limpa_form()
            Else
                Exit Sub
            End If
		
		    trgUniOrcamentaria.Refresh(0)
		
    Catch excpt as Exception
			modRotinas.supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	Public Sub Form_Load()

        Try

		    ajustaPropriedadesPadrao(Me.Form)
		    Leitura()

		    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excpt As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	Private Sub Leitura()
		
		Dim rcdOrganograma, rcdUniOrcamentaria, rcdEmpresa As DAORecordset
		
		Dim strSQL As String
		
		sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
		sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
		
		strSQL = "SELECT * FROM Empresa"
		' Only the current (first) Empresa row supplies cdOrganograma.
		If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.erNENHUM, glbPlataforma, rcdEmpresa) Then Exit Sub
		
		strSQL = "SELECT * FROM lotacao WHERE NrNivel = 1 AND cdOrganograma = " & rcdEmpresa("cdOrganograma").Value & "order by cdLotacao"
		rcdEmpresa.Close()
		If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.erNENHUM, glbPlataforma, rcdOrganograma) Then Exit Sub
		
        ' Resets the buffer to the single unused slot 0. With no lotações, the sub returns here
        ' and leaves grid.Rows as it was.
        ReDim glfArray(0)
        If rcdOrganograma.EOF Then Exit Sub

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
		sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
		
		Do While Not rcdOrganograma.EOF 
			
			' Grows the array by one, so UBound6 is the index of the row being filled.
			ReDim Preserve glfArray(VB6ArrayMethods.UBound6(glfArray, 1) + 1)
			glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo1 = CStr(rcdOrganograma("cdLotacao").Value)
			glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo2 = CStr(rcdOrganograma("nmLotacao").Value)
			glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo4 = CStr(rcdOrganograma("cdOrganograma").Value)
			
			strSQL = "SELECT * FROM PELDEVEXUnidadeOrcamentaria WHERE cdLotacao = " & rcdOrganograma("cdLotacao").Value & " AND cdOrganograma = " & rcdOrganograma("cdOrganograma").Value
			' A failed query is handled like a lotação with no mapping: both codes are left empty.
			If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.erNENHUM, glbPlataforma, rcdUniOrcamentaria) Then
				glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo3 = ""
				glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo5 = ""
			Else
				If rcdUniOrcamentaria.EOF Then
					glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo3 = ""
					glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo5 = ""
				Else
					' Only the first matching mapping row is read.
					glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo3 = CStr(rcdUniOrcamentaria("CdUnidade").Value)
					glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo5 = CStr(rcdUniOrcamentaria("CdOrgao").Value)
				End If
				rcdUniOrcamentaria.Close()
			End If
			
			rcdOrganograma.MoveNext()
		Loop 
		
		rcdOrganograma.Close()
		
		' The upper bound equals the row count because slot 0 is not shown.
		trgUniOrcamentaria.Rows = VB6ArrayMethods.UBound6(glfArray, 1)
		trgUniOrcamentaria.RowIndex = 1
		trgUniOrcamentaria.Refresh(0)
		
	End Sub
	
	Private Sub Limpa_form()

        Try

		    Leitura()
		
        Catch excpt as Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	Public Sub trgUniOrcamentaria_ColumnChange()
		
	End Sub
	
	''' <summary>
	''' Grid column 4 shows campo5. campo4 (organograma) is kept for the insert but never displayed.
	''' </summary>
	Public Sub trgUniOrcamentaria_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgUniOrcamentaria.Fetch

        Try

		    Select Case col
			    Case 1
				    Value = Trim(glfArray(Row).campo1)
				
                Case 2
                    Value = glfArray(Row).campo2
			    Case 3
				    Value = glfArray(Row).campo3
                    Case 4
                        Value = glfArray(Row).campo5
		    End Select

        Catch excpt As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	''' <summary>
	''' Writes the edited cell back into glfArray. Column 1 edits are not stored. Column 2 changes
	''' only the in-memory name, which Grava does not write.
	''' </summary>
	Public Sub trgUniOrcamentaria_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgUniOrcamentaria.CellValidate

        Try

		    ' When supValidaCampo rejects the cell, the sub returns without storing the value.
		    If Not supValidaCampo(trgUniOrcamentaria) Then
			    Exit Sub
		    End If
		
		    Select Case col
			
			    Case 2
				    glfArray(Row).campo2 = Value
			
			    Case 3
				    ' Blank, "0" or non-numeric text is refused. Setting Cancel keeps the user in
				    ' the cell, so glfArray keeps its previous value.
				    If Value = "" Or Value = "0" Or Not IsNumeric(Value) Then
					    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
					    Cancel = True
					    trgUniOrcamentaria.ColumnIndex = 3
					    Exit Sub
				    Else
					    glfArray(Row).campo3 = Value
				    End If
                Case 4
                    If Value = "" Or Value = "0" Or Not IsNumeric(Value) Then
                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        Cancel = True
                        trgUniOrcamentaria.ColumnIndex = 4
                        Exit Sub
                    Else
                        glfArray(Row).campo5 = Value
                    End If
            End Select
            trgUniOrcamentaria.Refresh(0)

        Catch excpt As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
	End Sub
End Class
