' Edits and stores which functional-situation code each absence reason (MOTIVOAFASTAMENTO) maps
' to, held in AtSaseSituacaoFuncional. Leitura loads every reason plus its current mapping into
' locSituacaoFuncional, and the grid's Fetch event reads that array directly, so grid row N shows
' array element N. Cell edits write back into the array and set the pending-change flag. Grava
' replaces the whole table inside one transaction, and Exclui empties it. Both then rely on
' Limpa_form followed by Leitura to rebuild the array and grid from the database.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SUControls

Partial Friend Class frmSituacaoFuncional
   Inherits frmBase
	Private LoccdMatricula As String
	Private locLen As Short
	''' <summary>
	''' One entry per absence reason, indexed from 1 so it lines up with grid rows: campo1 is the
	''' reason code, campo2 its description, and campo3 the mapped situation text such as "2 -
	''' Licenciado(a) com Remuneração", or empty when the reason has no mapping. Element 0 is
	''' created by ReDim but never filled by Leitura.
	''' </summary>
	Private locSituacaoFuncional() As typQualquer
	Private locChama As String
   ''' <summary>
   ''' Pending-change flag: -1 after a row delete or a changed cell, 0 after loading, clearing,
   ''' saving or deleting. Limpa asks for confirmation only when it is -1.
   ''' </summary>
   Private locControleAbandona As Short
	''' <summary>
	''' Remembers the row the grid was left on, so that re-entering it can wrap around. The value
	''' 100 is set after each load so that the next Enter does not reposition the grid.
	''' </summary>
	Private locVolta As Short

   ''' <summary>
   ''' When nothing is pending, the save button is turned off as the form closes.
   ''' </summary>
   Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
      Try
         If locControleAbandona = 0 Then
            sbbButtonBar.ButtonEnabled("Grava") = False
         End If
      Catch
         supTrataErro(Err, vbNullString)
      End Try

   End Sub

   ''' <summary>
   ''' Deletes every mapping at once, not only the selected row, after the user confirms and the
   ''' authorization check passes. The grid is then rebuilt from the now empty table, so every
   ''' reason shows a blank situation.
   ''' </summary>
   Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
	On Error GoTo TrataErro

	If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		' The delete is committed only when the action query succeeds; otherwise it is rolled
		' back.
		supBeginTrans()

		glbSQL = "DELETE from AtSaseSituacaoFuncional"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ActionQuery, glbPlataforma) Then
			supRollback()
		Else
			supCommitTrans()
		End If

		sbbButtonBar.ButtonEnabled("Exclui") = False
		sbbButtonBar.ButtonEnabled("Grava") = False

		Call Limpa_form()
		Call Leitura()
      locControleAbandona = 0
	End If

   Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
	Exit Sub

TrataErro: 
	' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, and 2
	' clears the form.
	Select Case supVerificaErro(Err)
		Case 1
			Resume 

		Case 2
			supLimpaForm(Me)

	End Select

End Sub

	''' <summary>
	''' Saves by rewriting the whole table. It deletes every mapping, then inserts one row per array
	''' entry whose campo3 is not blank, all inside one transaction that is committed after the
	''' loop.
	''' </summary>
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

	On Error GoTo TrataErro

	If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
	End If

	supBeginTrans()

	glbSQL = "DELETE from AtSaseSituacaoFuncional"
	If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ActionQuery, glbPlataforma) Then
		GoTo TrataErro
	End If
    Dim locContr As Short
		' Starts at 0, but Leitura never fills element 0, so real data comes from elements 1 to
		' UBound.
		For locContr = 0 To UBound6(locSituacaoFuncional, 1)
         If Trim(locSituacaoFuncional(locContr).campo3) <> "" Then
             glbSQL = "INSERT into AtSaseSituacaoFuncional (CdAfastamento, CdSituacaoFuncionalPara) "
             glbSQL = glbSQL & " Values ( "
             glbSQL = glbSQL & locSituacaoFuncional(locContr).campo1 & ","
             ' Takes the code from the first two characters of the display text. For example, "12
             ' - Outros" gives 12, and "1 - Em Exercício" gives "1 ", which still reads as the
             ' number 1 in the SQL.
             glbSQL = glbSQL & Mid(locSituacaoFuncional(locContr).campo3, 1, 2)
             glbSQL = glbSQL & ")"
             If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ActionQuery, glbPlataforma) Then
                 GoTo TrataErro
             End If
         End If
		Next 
		supCommitTrans()

	sbbButtonBar.ButtonEnabled("Grava") = False
	sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

	' Once the save succeeds, the form is back in a clean state, so the pending-change flag is
	' reset.
	DoEvents6()
    locControleAbandona = 0
  Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

	Exit Sub

TrataErro: 
	' Result 1 retries the failing statement, and result 2 only restores the normal pointer.
	Select Case supVerificaErro(Err)
		Case 1
			Resume 

		Case 2
   Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Select


End Sub


   ''' <summary>
   ''' When unsaved edits exist, the user must confirm before the grid is reloaded from the
   ''' database. Answering no returns focus to the grid instead.
   ''' </summary>
   Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
      Try
         If sbbButtonBar.ButtonEnabled("Grava") = True And locControleAbandona = -1 Then
            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior?", vbYesNo + vbQuestion, 0) = vbYes Then
               Call Limpa_form()
               Call Leitura()
            Else
               supVoltaCampo(trgSituacaoFuncional)
            End If
         Else
            Call Limpa_form()
            Call Leitura()
         End If
         Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Catch
         supTrataErro(Err, vbNullString)
      End Try

   End Sub

   ''' <summary>
   ''' Standard form properties are applied first, then the grid is emptied before the first load.
   ''' </summary>
   Private Sub Form_Load()
      Try
         Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

         ajustaPropriedadesPadrao(Me)

         trgSituacaoFuncional.Clear()
         Call Leitura()

         Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          Exit Sub
      Catch
         supTrataErro(Err, vbNullString)
      End Try

   End Sub

	Private Sub Form_Unload(ByRef Cancel As Short)


	End Sub

	''' <summary>
	''' Runs one lookup query per absence reason against the global glbSnapShot, turning the stored
	''' numeric code into its display text. The delete button is enabled as soon as any reason has a
	''' stored mapping.
	''' </summary>
	Private Sub Leitura()

	Dim locSituacaoFuncionalTemp As DAORecordset


	glbSQL = "Select * from MOTIVOAFASTAMENTO order by CdAfastamento"

	If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, locSituacaoFuncionalTemp) Then
		Exit Sub
	End If

   ' Reset to a single unused slot 0, then grown by one slot per record, so that UBound equals the
   ' number of reasons loaded.
   ReDim locSituacaoFuncional(0)
   While Not locSituacaoFuncionalTemp.EOF
       ReDim Preserve locSituacaoFuncional(UBound6(locSituacaoFuncional, 1) + 1)
       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo1 = locSituacaoFuncionalTemp("cdAfastamento").Value
       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo2 = locSituacaoFuncionalTemp("DsAfastamento").Value

       ' The reason code is concatenated straight into the SQL as a number, without quotes.
       glbSQL = "Select * from AtSaseSituacaoFuncional Where CdAfastamento = " & locSituacaoFuncionalTemp("cdAfastamento").Value

       If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
           locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = ""
       Else
           If glbSnapShot.EOF Then
               locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = ""
           Else
               Select Case glbSnapShot("CdSituacaoFuncionalPara").Value
                   Case 1
                       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = "1 - Em Exercício"
                   Case 2
                       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = "2 - Licenciado(a) com Remuneração"
                   Case 3
                       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = "3 - Licenciado(a) sem Remuneração"
                   Case 4
                       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = "4 - Cedido(a) com Ônus"
                   Case 5
                       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = "5 - Cedido(a) sem Ônus"
                   Case 6
                       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = "6 - Requisitado(a) com Ônus"
                   Case 7
                       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = "7 - Requisitado(a) sem Ônus"
                   Case 8
                       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = "8 - Em Disponibilidade"
                   Case 9
                       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = "9 - Afastado Mandato Eletivo"
                   Case 10
                       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = "10 - Recluso Ou Detido"
                   Case 12
                       locSituacaoFuncional(UBound6(locSituacaoFuncional, 1)).campo3 = "12 - Outros"
               End Select
               sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
           End If
       End If
       glbSnapShot.Close()
       locSituacaoFuncionalTemp.MoveNext()
   End While

   ' Row count equals UBound, so grid rows 1..N map onto array elements 1..N. The value 100 stops
   ' the Enter handler from repositioning the grid when the TAB sent below moves focus.
   locVolta = 100
	trgSituacaoFuncional.Rows = UBound6(locSituacaoFuncional, 1)
	trgSituacaoFuncional.Tag = Trim(Str6(trgSituacaoFuncional.RowIndex))
	trgSituacaoFuncional.Refresh(0)
	supTGPosicionaUltimaLinha(trgSituacaoFuncional)
	modRotinas.SendKeys("{TAB}", False)
End Sub

''' <summary>
''' Resets buttons, the pending-change flag, the array and the grid. The database is not touched, so
''' Leitura must follow to show data again.
''' </summary>
Private Sub Limpa_form()
	Try
		sbbButtonBar.ButtonEnabled("Grava") = False
		sbbButtonBar.ButtonEnabled("Exclui") = False
      locControleAbandona = 0
      ReDim locSituacaoFuncional(0)
      trgSituacaoFuncional.Clear()
		trgSituacaoFuncional.Refresh(0)
		Exit Sub
	Catch
		supTrataErro(Err, vbNullString)
	End Try
End Sub

	Private Sub trgSituacaoFuncional_Click() Handles trgSituacaoFuncional.Click
		Try
            ' Any click on the grid moves the cursor to column 3, the only column handled by
            ' CellValidate.
            trgSituacaoFuncional.ColumnIndex = 3
		Catch
			supTrataErro(Err, vbNullString)
		End Try
	End Sub

	Private Sub trgSituacaoFuncional_ButtonClick() Handles trgSituacaoFuncional.ButtonClick
		Try
            Select Case trgSituacaoFuncional.ColumnIndex
		End Select
		Catch
			supTrataErro(Err, vbNullString)
		End Try
	End Sub

	Private Sub trgSituacaoFuncional_ColumnChange() Handles trgSituacaoFuncional.ColumnChange
		Try
			Select Case trgSituacaoFuncional.ColumnIndex
                Case 1
                    ' Sets the help topic to the column being edited; other columns keep the last
                    ' value set.
                    trgSituacaoFuncional.HelpContextID = 270010
                Case 2
                    trgSituacaoFuncional.HelpContextID = 270020
		End Select
		Catch
			supTrataErro(Err, vbNullString)
		End Try
	End Sub

	''' <summary>
	''' The grid pulls each cell on demand from locSituacaoFuncional, using the grid row as the
	''' array index. The array must therefore be rebuilt before any Refresh.
	''' </summary>
	Private Sub trgSituacaoFuncional_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgSituacaoFuncional.Fetch
		Try
			Select Case Col
                Case 1
                    Value = Trim(locSituacaoFuncional(Row).campo1)
                Case 2
                    Value = locSituacaoFuncional(Row).campo2
                Case 3
                    Value = locSituacaoFuncional(Row).campo3
            End Select
		Catch
			supTrataErro(Err, vbNullString)
		End Try
	End Sub

	''' <summary>
	''' Wraps focus around the grid. For example, with 5 rows, leaving from row 5 and coming back
	''' puts the cursor on row 1, first editable column. Leaving with row 0 recorded puts it on row
	''' 5, last editable column.
	''' </summary>
	Private Sub trgSituacaoFuncional_Enter() Handles trgSituacaoFuncional.Enter

		Try
			If locVolta = 100 Then Exit Sub
            If locVolta = UBound6(locSituacaoFuncional, 1) Then
                trgSituacaoFuncional.RowIndex = 1
                locVolta = 1
                trgSituacaoFuncional.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgSituacaoFuncional)
            ElseIf Val(locVolta) = 0 Then
                trgSituacaoFuncional.RowIndex = UBound6(locSituacaoFuncional, 1)
                locVolta = UBound6(locSituacaoFuncional, 1)
                trgSituacaoFuncional.ColumnIndex = supTGRetornaUltimaColunaEditavel(trgSituacaoFuncional)
            End If

			Exit Sub
		Catch
			supTrataErro(Err, vbNullString)
		End Try
	End Sub

	Private Sub trgSituacaoFuncional_Keydown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgSituacaoFuncional.KeyDown
		Try
            ' supTGKeyDown handles the grid navigation keys and returns a code; only 1200 has an
            ' action here, which is to forward to the button-click handler.
            Select Case supTGKeyDown(Me.trgSituacaoFuncional, KeyCode, Shift)
				Case 800
				Case 900
				Case 1000
				Case 1100
                Case 1200
                    Call trgSituacaoFuncional_ButtonClick()
			End Select
		Catch
			supTrataErro(Err, vbNullString)
		End Try
	End Sub

	Private Sub trgSituacaoFuncional_RowInsert(ByVal Row As Integer) Handles trgSituacaoFuncional.RowInsert
	End Sub

	''' <summary>
	''' A deleted row is not removed from the array. Only its mapping is blanked, so the reason
	''' stays listed and is not inserted by the next save.
	''' </summary>
	Private Sub trgSituacaoFuncional_RowDelete(ByVal Row As Integer) Handles trgSituacaoFuncional.RowDelete

		Try
            locSituacaoFuncional(Row).campo3 = ""
            trgSituacaoFuncional.Refresh(0)
            locControleAbandona = -1

			Exit Sub
		Catch
			supTrataErro(Err, vbNullString)
		End Try
	End Sub

	Private Sub trgSituacaoFuncional_Leave() Handles trgSituacaoFuncional.Leave

		Try
			' The row is recorded only when the field passes validation, so a failed validation
			' keeps the previous wrap target.
			If Not supValidaCampo(trgSituacaoFuncional) Then Exit Sub
			locVolta = trgSituacaoFuncional.RowIndex
			Exit Sub
		Catch
			supTrataErro(Err, vbNullString)
		End Try
	End Sub

	Private Sub trgSituacaoFuncional_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgSituacaoFuncional.CellValidate

		Dim locValue As String

		Try
			If Not supValidaCampo(trgSituacaoFuncional) Then Exit Sub

			Select Case Col


                ' The new value is stored before the button checks run. A query for any saved row
                ' decides whether delete is offered.
                Case 3
                    locValue = locSituacaoFuncional(Row).campo3
                    locSituacaoFuncional(Row).campo3 = Value

                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                    glbSQL = "Select top 1 * from AtSaseSituacaoFuncional"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    End If

                    If Not glbSnapShot.EOF Then
                        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                    End If

                    ' If the value did not actually change, the handler exits early, so the form
                    ' is not marked as having pending changes and the row is not refreshed.
                    If locValue = Value Then
                        Exit Sub
                    End If

                    locSituacaoFuncional(Row).campo3 = Value

                    locControleAbandona = -1

            End Select
            trgSituacaoFuncional.RefreshRow = 0

            Exit Sub
        Catch
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

End Class
