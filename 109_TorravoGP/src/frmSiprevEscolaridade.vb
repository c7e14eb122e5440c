' Maps each education-level occurrence (EventoOcorrencia rows with cdEvento = 1) to a Siprev code
' and stores the pairs in SiprevEscolaridade. leitura loads every occurrence, with its current
' mapping if any, into the 1-based array locArray and sizes the grid to match. The grid holds no
' data of its own: Fetch reads cells from locArray and CellValidate writes edits back into it.
' Grava rewrites the whole mapping table from locArray, Exclui empties the table, and both finish
' with a call to leitura, so the array and grid again match the database.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID

Friend Class frmSiprevEscolaridade

    Private locCdMatricula As String
    Private locLen As Short
    Private locContador As Short
    Private locValor As Short
    Dim LocLotacao As String

    ''' <summary>
    ''' One element per grid row, starting at index 1 (index 0 is left empty): campo1 is the
    ''' occurrence code, campo2 its description, campo3 the Siprev code.
    ''' </summary>
    Dim locArray() As typQualquer

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo trata_erro

        ' The user's permission is checked only after confirming, and the hourglass is reset on
        ' the early exit.
        If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()
            ' Deletes every mapping, not just the selected row, so after the reload every
            ' occurrence shows an empty Siprev column.
            glbSQL = "DELETE from SiprevEscolaridade"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If

            ' Stores row index 0 in the grid's Tag, then moves the grid back to the first row
            ' before redrawing.
            trgEscolaridade.RowIndex = 0
            trgEscolaridade.Tag = Trim(Str6(trgEscolaridade.RowIndex))
            trgEscolaridade.RowIndex = 1
            trgEscolaridade.Refresh(0)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            leitura()

        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

trata_erro:
        ' supVerificaErro returning 1 retries the failing statement with Resume, and 2 clears the
        ' form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub

        End Select

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo trata_erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The old table is removed and committed in its own transaction before the inserts start.
        supBeginTrans()
        glbSQL = "DELETE from SiprevEscolaridade"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) Then Exit Sub
        supCommitTrans()


        supBeginTrans()

        ' Walks grid rows 1 to N. Rows whose Siprev value is empty or not numeric give Val = 0 and
        ' are skipped, so they end up with no mapping row. For example, campo1 "2" with campo3 "5"
        ' inserts (2, 5), while campo3 "" inserts nothing.
        For locContador As Short = 1 To UBound6(locArray, 1)

            locValor = CShort(Val(locArray(locContador).campo3))

            If Val(locArray(locContador).campo3) <> 0 Then

                glbSQL = "INSERT into SiprevEscolaridade (cdGrauInstrucao, " & _
                                              " cdGrauInstrucaoSiprev) "
                glbSQL = glbSQL & "Values (" & Val(locArray(locContador).campo1) & "," & locValor & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) Then
                    GoTo trata_falha

                End If

            End If
        Next


        ' All inserts are committed together once the loop has finished.
        supCommitTrans()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Grava stays disabled until a grid click turns it back on.
        sbbButtonBar.ButtonEnabled("Grava") = False

        Exit Sub

trata_falha:

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            Case Else
                Exit Sub

        End Select

trata_erro:
        supTrataErro(Err, Nothing)


    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            DoEvents6()

            ' On confirmation the grid is cleared and reloaded from the database, which drops any
            ' unsaved edits held in locArray.
            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", vbYesNo + vbQuestion, 0) = vbYes Then
                trgEscolaridade.Clear()

                Limpa_form()
                leitura()
            End If

            trgEscolaridade.RowIndex = 0
            trgEscolaridade.Tag = Trim(Str6(trgEscolaridade.RowIndex))
            trgEscolaridade.RowIndex = 1
            trgEscolaridade.Refresh(0)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub Form_Load()

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Me)

            ' Fills locArray and sets the grid row count before row 1 is selected.
            leitura()

            trgEscolaridade.RowIndex = 1
            trgEscolaridade.Refresh(0)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    Private Sub leitura()

        ' Exclui and Grava are enabled according to the form's delete and save permissions.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        glbSQL = "Select EventoOcorrencia.cdOcorrencia, EventoOcorrencia.dsOcorrencia, SiprevEscolaridade.cdGrauInstrucaoSiprev"
        glbSQL += " From EventoOcorrencia"
        glbSQL += "   Left Join SiprevEscolaridade on (SiprevEscolaridade.cdGrauInstrucao = EventoOcorrencia.cdOcorrencia)"
        ' The left join keeps occurrences that have no mapping yet, and for those
        ' cdGrauInstrucaoSiprev comes back Null.
        glbSQL += "   WHERE EventoOcorrencia.cdEvento = 1"
        glbSQL += "  order by EventoOcorrencia.cdOcorrencia"

        Dim locDados As DAORecordset

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, locDados) Then
            Exit Sub
        End If

        ' Starts over with only the unused element 0, so a reload replaces the earlier contents
        ' instead of adding to them.
        ReDim locArray(0)

        Do While Not locDados.EOF
            ReDim Preserve locArray(UBound6(locArray, 1) + 1)


            locArray(UBound6(locArray, 1)).campo1 = locDados("cdOcorrencia").Value
            locArray(UBound6(locArray, 1)).campo2 = locDados("dsOcorrencia").Value
            ' For Null mappings campo3 stays unset, and Grava's zero test skips those rows unless
            ' a value is entered.
            If Not IsNull(locDados("cdGrauInstrucaoSiprev").Value) Then
                locArray(UBound6(locArray, 1)).campo3 = locDados("cdGrauInstrucaoSiprev").Value
            End If

            locDados.MoveNext()
        Loop

        locDados.Close()

        ' The row count is the array's upper bound, so grid row r always reads element r.
        trgEscolaridade.Rows = UBound6(locArray, 1)
        trgEscolaridade.Refresh(0)
        trgEscolaridade.RowIndex = 1
    End Sub

    Private Sub Limpa_form()
        Try

            leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Any click moves the cursor to the Siprev column and enables Grava, whether or not a value is
    ''' then changed.
    ''' </summary>
    Private Sub trgEscolaridade_Click() Handles trgEscolaridade.Click
        Try
            trgEscolaridade.ColumnIndex = 3
            sbbButtonBar.ButtonEnabled("Grava") = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid requests each cell on demand. Row is used directly as the array index, and only
    ''' column 1 is trimmed.
    ''' </summary>
    Private Sub trgEscolaridade_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEscolaridade.Fetch
        Try

            Select Case col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = (locArray(Row).campo2)
                Case 3
                    Value = (locArray(Row).campo3)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Private Sub trgEscolaridade_Leave() Handles trgEscolaridade.Leave

        Try
            ' When supTGLostFocus returns 1, focus is sent back to the grid through supVoltaCampo.
            If supTGLostFocus(trgEscolaridade) = 1 Then
                supVoltaCampo(trgEscolaridade)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgEscolaridade_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEscolaridade.CellValidate

        Try
            ' If the grid's own validation rejects the edit, the value is not copied into
            ' locArray.
            If Not supValidaCampo(trgEscolaridade) Then
                Exit Sub
            End If

            Select Case col

                Case 1
                    locArray(Row).campo1 = Value

                Case 2
                    locArray(Row).campo2 = Value

                Case 3
                    locArray(Row).campo3 = Value

            End Select

            ' Redraws the grid so Fetch shows the stored value.
            trgEscolaridade.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try


    End Sub


End Class
