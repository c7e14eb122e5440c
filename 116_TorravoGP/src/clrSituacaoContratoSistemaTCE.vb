' Maps each contract situation in SITUACAOCONTRATO to one of eight fixed TCE situation codes. The
' mapping is stored in PELDEVEXSituacaoContrato and edited in the trgVinculo grid. Leitura loads
' the situations and any existing mapping into glfArray, which the grid reads cell by cell through
' trgVinculo_Fetch. trgVinculo_CellValidate writes edited column 3 values back into that array.
' Grava rewrites the whole table from glfArray in one transaction, while Exclui empties the table
' and then rebuilds the array and grid through Limpa_form and Leitura.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrSituacaoContratoSistemaTCE
    Inherits SUControlador


    ''' <summary>
    ''' Holds one entry per listed situation from index 1 up: campo1 is the situation code, campo2
    ''' the description, and campo3 the chosen TCE code or empty. Index 0 stays as ReDim leaves it,
    ''' so an upper bound of 0 means nothing is loaded and array index equals grid row.
    ''' </summary>
    Private glfArray() As typQualquer

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgVinculo As ISUGrid

    Public Sub sbbButtonBar_Exclui()

        Try

            ' Confirmation comes before the authorization check, so a user without permission
            ' still sees the prompt.
            If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            Dim sl_sql As String

            ' Removes every mapping row, not only the selected one; the reload below then shows
            ' all TCE codes blank.
            sl_sql = "DELETE FROM PELDEVEXSituacaoContrato"

            'Começa a transacao
            supBeginTrans()

            Try

                If Not supCreateRecordset(sl_sql, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.Snapshot, _
                                          glbPlataforma _
                                          ) Then
                    ' If the statement fails without throwing, the transaction is undone and the
                    ' method leaves silently, with buttons and grid untouched.
                    supRollback()
                    Exit Sub
                End If

                'Finaliza a transacao
                supCommitTrans()

            Catch ex As Exception

                supRollback()
                ' Rethrowing after the rollback hands the error to the outer Catch, so
                ' supTrataErro reports it and the button and reload steps below are skipped.
                Throw

            End Try

            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False

            ' Reloading from the database shows the now-empty mapping, and Leitura re-enables
            ' Grava if the user may save.
            Call Limpa_form
            Call Leitura

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()

        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Dim il_Loop As Int16

            Dim sl_sql As String

            'Começa a transacao
            sl_sql = "DELETE FROM PELDEVEXSituacaoContrato"
            ' Saving replaces the table wholesale, deleting everything and then inserting rows.
            ' Because this is one transaction, a failure in any insert leaves the previous mapping
            ' in place.
            supBeginTrans()

            Try

                If Not supCreateRecordset(sl_sql, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.Snapshot, _
                                          glbPlataforma _
                                          ) Then
                    supRollback()
                    Exit Sub
                End If

                ' The loop starts at 0, but Leitura fills only from index 1, so slot 0 adds a row
                ' only if its campo3 holds text. A situation with a blank campo3 gets no row and
                ' reads back as unmapped.
                For il_Loop = 0 To VB6ArrayMethods.UBound6(glfArray, 1)
                    If Trim(glfArray(il_Loop).campo3) <> "" Then
                        sl_sql = "INSERT into PELDEVEXSituacaoContrato (CdSituacaoGP,CdSituacaoTC) "
                        ' Val turns the chosen text into a number before concatenation, while
                        ' campo1 goes in as it is. For example, campo1 12 with campo3 "3" gives
                        ' Values (12,3).
                        sl_sql = sl_sql & "Values (" & glfArray(il_Loop).campo1 & "," & CStr(Val(glfArray(il_Loop).campo3)) & ")"
                        If Not supCreateRecordset(sl_sql, _
                                                  0, _
                                                  glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.Snapshot, _
                                                  glbPlataforma _
                                                  ) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                Next

                'Finaliza a transacao
                supCommitTrans()

            Catch ex As Exception

                supRollback()
                Throw

            End Try

            ' Grava stays disabled until a column 3 validation or a reload enables it again.
            ' Nothing is reloaded here, so the grid keeps its data.
            sbbButtonBar.Buttons("Grava").Enabled = False

            ' Moves the current row back by one, never below row 1.
            If trgVinculo.RowIndex > 1 Then
                trgVinculo.RowIndex -= 1
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            Call Limpa_form
            Call Leitura

            ' After the reload, the cursor is put on the first data row.
            trgVinculo.RowIndex = 1

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me.Form)

            ' The hourglass covers the database reads done in Leitura.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Makes column 3 the value-list column; Leitura fills its entries.
            trgVinculo.VListColumn = 3
            trgVinculo.VListStyle = 17

            Call Limpa_form
            Call Leitura

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            trgVinculo.RowIndex = 1

            supCentralizaForm(Me.Form)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgVinculo_Click()

        Try

            ' Any click moves focus to the TCE code column, which is the only column CellValidate
            ' stores.
            trgVinculo.ColumnIndex = 3

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub Leitura()

        Dim rl_GP As DAORecordSet
        Dim rl_orig As DAORecordSet

        Dim il_Loop As Int16

        il_Loop = 1
        ' Resetting to a single empty slot keeps index 0 unused, so data rows start at 1 as grid
        ' rows do.
        ReDim glfArray(0)

        Call trgVinculo.Clear
        Call trgVinculo.Refresh(0)

        ' Value-list entry 1 is blank so a situation can stay unmapped. Entries 2 to 9 carry TCE
        ' codes "1" to "8".
        trgVinculo.VListData(il_Loop) = ""
        trgVinculo.VListText(il_Loop) = ""

        trgVinculo.VListData(2) = "1"
        trgVinculo.VListText(2) = "1 - De carreira em exercício no próprio órgão (com ou sem cargo/função em comissão)"
        trgVinculo.VListData(3) = "2"
        trgVinculo.VListText(3) = "2 - Ocupante de cargo em comissão sem vinculo com a Administração Pública"
        trgVinculo.VListData(4) = "3"
        trgVinculo.VListText(4) = "3 - Em exercício em outro órgão (exemplo: cedido, removido, exercício provisório)"
        trgVinculo.VListData(5) = "4"
        trgVinculo.VListText(5) = "4 - Inativo (aposentado, reformado ou reserva remunerada)"
        trgVinculo.VListData(6) = "5"
        trgVinculo.VListText(6) = "5 - Instituidor de pensão"
        trgVinculo.VListData(7) = "6"
        trgVinculo.VListText(7) = "6 - Do quadro de outro órgão (exemplo: requisitado, exercício provisório etc)"
        trgVinculo.VListData(8) = "7"
        trgVinculo.VListText(8) = "7 - Contratado por tempo determinado por excepcional interesse público"
        trgVinculo.VListData(9) = "8"
        trgVinculo.VListText(9) = "8 - Outras situações"

        If supCreateRecordset("SELECT * FROM SITUACAOCONTRATO order by cdSituacaoContrato ", _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.ForwardOnly, _
                              glbPlataforma, _
                              rl_GP _
                              ) = True Then

            With rl_GP
                ' With no situations, the method stops before setting the grid row count, so the
                ' grid stays cleared and Grava keeps its previous state.
                If .EOF Then
                    supSMsgBox("Falta Informação na tabela Evento Ocorrencia para efetuar esse cadastramento!", 48)
                    Exit Sub
                Else
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                End If

                Do Until .EOF
                    ' Situations with a blank description are skipped, so they never reach the
                    ' grid or the saved table.
                    If Trim(rl_GP("dsSituacaoContrato").Value) <> "" Then

                        ReDim Preserve glfArray(UBound(glfArray) + 1)
                        glfArray(UBound(glfArray)).campo1 = rl_GP("cdSituacaoContrato").Value
                        glfArray(UBound(glfArray)).campo2 = rl_GP("dsSituacaoContrato").Value

                        ' One extra query per listed situation fetches its current TCE code. A
                        ' failed query and a missing row both leave campo3 empty.
                        If Not supCreateRecordset("SELECT * FROM PELDEVEXSituacaoContrato Where CdSituacaoGP = " & _
                                                  (rl_GP("cdSituacaoContrato").Value), _
                                                  0, _
                                                  glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.ForwardOnly, _
                                                  glbPlataforma, _
                                                  rl_orig) Then

                            glfArray(UBound(glfArray)).campo3 = ""
                        Else
                            With rl_orig
                               If .EOF Then
                                   glfArray(UBound(glfArray)).campo3 = ""
                               Else
                                   ' If several rows share this CdSituacaoGP, only the first one
                                   ' read is used.
                                   glfArray(UBound(glfArray)).campo3 = rl_orig("CdSituacaoTC").Value
                               End If

                               .Close
                            End With
                        End If
                    End If
                    .MoveNext

                Loop

                .Close

            End With

            ' UBound equals the number of appended entries. For example, three listed situations
            ' fill indices 1 to 3 and give 3 rows, so grid row n reads glfArray(n).
            trgVinculo.Rows = UBound(glfArray)

            trgVinculo.Tag = Trim(Str6(trgVinculo.RowIndex))
            trgVinculo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgVinculo)
            trgVinculo.Refresh(0)

        End If

    End Sub

    Private Sub Limpa_form()

        Try

            ' Only clears the array and grid; callers follow it with Leitura to refill them.
            ReDim glfArray(0)

            trgVinculo.Clear()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgVinculo_ClickOnPoint(Row As Integer, _
                                     col As Int16, _
                                     Botao As Int16, _
                                     ByRef Cancel As Boolean _
                                     )

        Dim il_coluna As Int16, il_coluna_ant As Int16
        Dim ia_ult_coluna As Int16
        Dim il_Loop As Int16

        Try

            ' An upper bound of 0 means no situation was loaded, so there is nothing to act on.
            If VB6ArrayMethods.UBound6(glfArray, 1) = 0 Then
                Exit Sub
            End If

            ' The current column is remembered and the grid moved to column 0 while the click is
            ' handled. It is restored below, and column 3 is used if no column was remembered.
            If trgVinculo.ColumnIndex > 0 Then
                il_coluna_ant = CShort(trgVinculo.ColumnIndex)
            End If
            trgVinculo.ColumnIndex = 0

            il_Loop = CShort(Row)
            il_coluna = col

            ' Row 0 is taken as the header. With more than one entry loaded, clicking it reloads
            ' everything from the database, discarding unsaved edits in glfArray.
            If il_Loop = 0 Then
                If VB6ArrayMethods.UBound6(glfArray, 1) > 1 Then
                    If Val(ia_ult_coluna) = 0 Then
                        ia_ult_coluna = il_coluna
                    End If
                    Call Leitura
                End If
            End If

            trgVinculo.ColumnIndex = il_coluna_ant
            If trgVinculo.ColumnIndex = 0 Then
                trgVinculo.ColumnIndex = 3
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgVinculo_Fetch(ByRef Row As Integer, _
                                ByRef col As Int16, _
                                ByRef Value As String _
                                ) Handles trgVinculo.Fetch

        Try

            Select Case col
                Case 1
                    ' Row is used directly as the array index, which relies on Leitura keeping
                    ' slot 0 unused. The code is trimmed; the description and TCE code are passed
                    ' as stored.
                    Value = Trim(glfArray(Row).campo1)
                Case 2
                    Value = glfArray(Row).campo2
                Case 3
                    Value = glfArray(Row).campo3
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgVinculo_Leave()

        Try

            ' If supValidaCampo rejects the grid, leaving stops here without moving the row.
            If Not supValidaCampo(trgVinculo) Then
                Exit Sub
            End If

            ' Leaving from the last row wraps the current row back to the first.
            If trgVinculo.RowIndex = trgVinculo.Rows Then
                trgVinculo.RowIndex = 1
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgVinculo_CellValidate(ByRef Row As Integer, _
                                       ByRef col As Int16, _
                                       ByRef Value As String, _
                                       ByRef Cancel As Boolean _
                                       ) Handles trgVinculo.CellValidate

        Try

            Select Case col
                Case 3

                    ' Grava is re-enabled on every column 3 validation, before the code checks
                    ' whether the value changed.
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

                    ' An unchanged value exits early and skips the refresh. A new value is stored
                    ' only in glfArray and reaches the database only when Grava runs.
                    If glfArray(Row).campo3 = Value Then
                        Exit Sub
                    Else
                        glfArray(Row).campo3 = Value
                    End If

            End Select

            trgVinculo.Refresh(0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub New(parForm As ISUForm)
        ' Only forwards the form to the base controller.
        MyBase.New(parForm)
    End Sub
End Class
