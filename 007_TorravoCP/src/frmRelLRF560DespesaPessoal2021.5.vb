' Saves monthly personnel-expense figures typed on the form into RelLRFDespesaPessoal, one row per
' key of power, entity, type, account, month, year and expense nature. The Grava button handler
' checks the required fields and the user's authorization, then opens one transaction and branches
' on cmbTabela. Index 0 writes expense lines through InsereRelLRFDespesaPessoal and
' subGravarPASEP. Index 1 creates a yearly row for one account, and index 2 inserts or updates
' deduction rows with hand-built SQL. The helpers share the snpRelTabela recordset, glbSQL and
' locIdPoder with the handler, and on any failed write they call sugRollback on the transaction
' that sbbButtonBar_Grava opened.
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.CP.Dominio.Relatorio.RelLRF560DespesaPessoal2021.Header

Partial Public Class frmRelLRF560DespesaPessoal2021
    Inherits SUControls.SUForm

    Private Sub subExcluirPASEP()

        ' Either PASEP box having text is enough to delete the row. VB's And and Or evaluate both
        ' operands, so funIsPrefeituraRioJaneiro is called even when both boxes are empty.
        If funIsPrefeituraRioJaneiro() And (txtValorPASEP.Text <> "" Or txtValorLiquidarPASEP.Text <> "") Then

            Dim objContainerDB As New clsContainerDB

            ' The container is bound to RelLRFDespesaPessoal with the same table and parameters
            ' used by subGravarPASEP and InsereRelLRFDespesaPessoal, so all three address the same
            ' rows.
            Call objContainerDB.Inicializar("RelLRFDespesaPessoal", enuBancoFinanceira.consMes, TipoParametro.consTipoAberturaEncerramentoMes)
            objContainerDB.Servico = enumContainerDBServico.enuDelete

            ' These seven fields form the key the container uses to find the row to delete. The
            ' values below must match exactly those written by subGravarPASEP.
            objContainerDB.CamposChave = "idPoder,cdEntidade,idTipo,cdConta,dtMes,dtAno,idNaturezaDespesa"

            objContainerDB.Data.FieldByName("idPoder").Value = locIdPoder
            objContainerDB.Data.FieldByName("cdEntidade").Value = Val(mskcdEntidade.Text)
            ' idTipo 1 with cdConta 14 is the PASEP row. The Grava handler also maps the combo
            ' text "PASEP" to account 14 when it builds its SQL.
            objContainerDB.Data.FieldByName("idTipo").Value = 1
            objContainerDB.Data.FieldByName("cdConta").Value = 14
            objContainerDB.Data.FieldByName("dtMes").Value = Val(mskdtMes.Text)
            objContainerDB.Data.FieldByName("dtAno").Value = Val(mskdtAno.Text)
            objContainerDB.Data.FieldByName("idNaturezaDespesa").Value = 0

            ' A failed delete rolls back the whole transaction and closes the shared recordset.
            ' Writes made earlier in the same save are lost as well.
            If Not objContainerDB.Executar Then
                Call sugRollback()
                snpRelTabela.Close()
            End If

        End If

    End Sub

    Private Sub subGravarPASEP()

        ' Unlike the delete, this needs txtValorPASEP to have text. A value in
        ' txtValorLiquidarPASEP alone writes nothing.
        If funIsPrefeituraRioJaneiro() And txtValorPASEP.Text <> "" Then

            Dim objContainerDB As New clsContainerDB

            Call objContainerDB.Inicializar("RelLRFDespesaPessoal", enuBancoFinanceira.consMes, TipoParametro.consTipoAberturaEncerramentoMes)


            ' enuUpdateInsert updates the row matching CamposChave if one exists and inserts it
            ' otherwise. Repeated saves for the same month therefore overwrite the row rather than
            ' duplicate it.
            objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert

            objContainerDB.CamposChave = "idPoder,cdEntidade,idTipo,cdConta,dtMes,dtAno,idNaturezaDespesa"

            objContainerDB.Data.FieldByName("idPoder").Value = locIdPoder
            objContainerDB.Data.FieldByName("cdEntidade").Value = Val(mskcdEntidade.Text)
            objContainerDB.Data.FieldByName("idTipo").Value = 1
            objContainerDB.Data.FieldByName("cdConta").Value = 14
            objContainerDB.Data.FieldByName("dtMes").Value = Val(mskdtMes.Text)
            objContainerDB.Data.FieldByName("dtAno").Value = Val(mskdtAno.Text)
            objContainerDB.Data.FieldByName("idNaturezaDespesa").Value = 0
            objContainerDB.Data.FieldByName("cdNivel").Value = 0

            ' The sign label decides the stored sign. For example, "150" with caption "-" is
            ' stored as -150. With any other caption, the raw text is handed to the field
            ' unchanged.
            If lblSinalPASEP.Caption = "-" Then
                objContainerDB.Data.FieldByName("vlMes").Value = CDbl(txtValorPASEP.Text) * -1
            Else
                objContainerDB.Data.FieldByName("vlMes").Value = txtValorPASEP.Text
            End If
            ' The amount to settle is optional and defaults to 0. The sign label is not applied to
            ' it.
            If txtValorLiquidarPASEP.Text <> "" Then
                objContainerDB.Data.FieldByName("vlEmpenhado").Value = txtValorLiquidarPASEP.Text
            Else
                objContainerDB.Data.FieldByName("vlEmpenhado").Value = 0
            End If
            If Not objContainerDB.Executar Then
                Call sugRollback()
                snpRelTabela.Close()
            End If
            objContainerDB = Nothing
        End If

    End Sub


    Private Sub InsereRelLRFDespesaPessoal(ByVal parLinhaDespesa As Short, ByVal parVlDespesa As String, ByVal parVlALiquidar As String, ByVal parLblSinal As String)

        ' Writes the row for one expense account when either amount has text, and does nothing
        ' when both are empty. This lets a save leave untouched any line the user left blank.
        If parVlDespesa <> "" Or parVlALiquidar <> "" Then

            Dim objContainerDB As New clsContainerDB

            Call objContainerDB.Inicializar("RelLRFDespesaPessoal", enuBancoFinanceira.consMes, TipoParametro.consTipoAberturaEncerramentoMes)

            objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert

            objContainerDB.CamposChave = "idPoder,cdEntidade,idTipo,cdConta,dtMes,dtAno,idNaturezaDespesa"

            objContainerDB.Data.FieldByName("idPoder").Value = locIdPoder
            objContainerDB.Data.FieldByName("cdEntidade").Value = Val(mskcdEntidade.Text)
            objContainerDB.Data.FieldByName("idTipo").Value = 1
            ' parLinhaDespesa becomes cdConta. All other key parts come from the form, with idTipo
            ' fixed at 1 and idNaturezaDespesa fixed at 0.
            objContainerDB.Data.FieldByName("cdConta").Value = parLinhaDespesa
            objContainerDB.Data.FieldByName("dtMes").Value = Val(mskdtMes.Text)
            objContainerDB.Data.FieldByName("dtAno").Value = Val(mskdtAno.Text)
            objContainerDB.Data.FieldByName("idNaturezaDespesa").Value = 0

            ' An empty expense amount is stored as 0 so the row still exists for its settle
            ' amount. For example, parVlDespesa "" and parVlALiquidar "20" give vlMes 0 and
            ' vlEmpenhado "20".
            If parVlDespesa = "" Then
                objContainerDB.Data.FieldByName("vlMes").Value = 0
            Else
                ' Only the expense amount is negated by the sign label. For example, "300" with
                ' "-" is written as -300.
                If parLblSinal = "-" Then
                    objContainerDB.Data.FieldByName("vlMes").Value = CDbl(parVlDespesa) * -1
                Else
                    objContainerDB.Data.FieldByName("vlMes").Value = parVlDespesa
                End If
            End If
            objContainerDB.Data.FieldByName("cdNivel").Value = 0
            If parVlALiquidar = "" Then
                objContainerDB.Data.FieldByName("vlEmpenhado").Value = 0
            Else
                objContainerDB.Data.FieldByName("vlEmpenhado").Value = parVlALiquidar
            End If
            ' A failure rolls back the caller's transaction. The caller is not told and keeps
            ' calling for the remaining lines.
            If Not objContainerDB.Executar Then
                Call sugRollback()
                snpRelTabela.Close()
            End If
            objContainerDB = Nothing
        End If

    End Sub

    Private Sub RemoveRelLRFDespesaPessoal(ByVal parLinhaDespesa As Short)

        ' The SELECT checks whether a row with this key exists and leaves the result in the shared
        ' snpRelTabela, which the EOF test below reads.
        If Not supCreateRecordset("Select * From RelLRFDespesaPessoal " & "Where idPoder = " & locIdPoder & " " & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " AND idTipo = 1 AND cdConta = " & parLinhaDespesa & " And dtMes = " & Val(mskdtMes.Text) & " And dtAno = " & Val(mskdtAno.Text) & " AND idNaturezaDespesa = 0", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.consOpenStatic, glbPlataforma, snpRelTabela) Then
            Call sugRollback()
        End If

        If Not snpRelTabela.EOF Then

            ' The DELETE uses the same key as the SELECT, written in a different column order. It
            ' runs only when the SELECT found a row.
            If Not supCreateRecordset("DELETE FROM RelLRFDespesaPessoal " & " WHERE " & "idPoder = " & locIdPoder & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " AND idTipo = " & 1 & " AND cdConta = " & parLinhaDespesa & " AND dtAno = " & Val(mskdtAno.Text) & " AND dtMes = " & Val(mskdtMes.Text) & " AND idNaturezaDespesa = 0", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) Then
                Call sugRollback()
                snpRelTabela.Close()
            End If
        End If

        ' Closes the recordset opened by the existence check.
        snpRelTabela.Close()

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim locUltimaLinha As Short

        ' locContador and locMes are form-level fields reset at the start of each save.
        ' locContador is reused below as the deduction line number.
        locContador = 0
        locMes = 0

        On Error GoTo L1

        ' The year is always required. The month is skipped only for table index 1, whose rows are
        ' stored with dtMes 0.
        If Not supCampoPreenchido(mskdtAno) Then Exit Sub

        If cmbTabela.ListIndex <> 1 Then
            If Not supCampoPreenchido(mskdtMes) Then Exit Sub
        End If

        ' For power index 2, the entity is required outside SP. When it is missing, the key combos
        ' and year are re-enabled so the user can correct the key before trying again.
        If cmbidPoder.ListIndex = 2 And glbUFPrefeitura <> "SP" Then
            If Not supCampoPreenchido(mskcdEntidade) Then
                cmbidPoder.Enabled = True
                cmbTabela.Enabled = True
                mskdtAno.Enabled = True
                Exit Sub
            End If
        End If

        ' Sets the hourglass pointer (11). It is reset to 0 only on the commit path or in error
        ' case 2.
        VisualBasic6_Support.Screen6.MousePointer = 11
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        ' Every write below shares this transaction. It is committed once at the end or rolled
        ' back by whichever step fails.
        Call sugBeginTrans()

        ' Index 0 writes expense accounts 1, 2, 4, 5, 7 and 8. Accounts 3 and 6 are not written by
        ' this branch.
        If cmbTabela.ListIndex = 0 Then
            'ADM A
            Call InsereRelLRFDespesaPessoal(1, txtVlDespesaVencimentosVantagens.Text, txtVlALiquidarVencimentosVantagens.Text, lblSinalVencimentosVantagens.Caption)
            'PREV A

            Call InsereRelLRFDespesaPessoal(2, txtVlDespesasObrigacoesPatronais.Text, txtVlALiquidarObrigacoesPatronais.Text, lblSinalObrigacoesPatronais.Caption)
            Call InsereRelLRFDespesaPessoal(4, txtVlDespesaAposentadoriasReserva.Text, txtVlALiquidarAposentadoriasReserva.Text, lblSinalAposentadoriaReserva.Caption)
            Call InsereRelLRFDespesaPessoal(5, txtVlDespesaPensoes.Text, txtVlALiquidarPensoes.Text, lblSinalPensoes.Caption)
            Call InsereRelLRFDespesaPessoal(7, txtVlDespesaOutrasDespesasPessoal.Text, txtVlALiquidarOutrasDespesasPessoal.Text, lblSinalOutrasDespesasPessoal.Caption)
            Call InsereRelLRFDespesaPessoal(8, txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.Text, txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.Text, lblSinalDespesaPessoalNaoExecutadaOrcamentariamente.Caption)

            ' RIO JANEIRO 
            If glbUFPrefeitura = "RJ" Then

                ' Runs only for UF "RJ". subGravarPASEP additionally requires
                ' funIsPrefeituraRioJaneiro.
                Call subGravarPASEP()

            End If

        ElseIf cmbTabela.ListIndex = 1 Then
            'MES A

            glbSQL = "Select * From RelLRFDespesaPessoal Where idPoder = " & locIdPoder & " "

            glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)

            'ADM A  e Ativos e inativos
            glbSQL = glbSQL & " AND idTipo = 1 "

            ' The account code is chosen in three ways. It is 13 for the MG previous-years option
            ' from exercise 2008 on, and 14 for PASEP. Otherwise it is mapped from the combo index
            ' by ObterCdContaDeCmbConta. The same choice is repeated in the INSERT below, so the
            ' two must stay in sync.
            If glbExercicio >= 2008 And glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
                glbSQL = glbSQL & " AND cdConta = 13"
            ElseIf funIsPrefeituraRioJaneiro() And cmbConta.Text = "PASEP" Then
                glbSQL = glbSQL & " AND cdConta = 14"
            Else
                glbSQL = glbSQL & " AND cdConta = " & ObterCdContaDeCmbConta(cmbConta.ListIndex)
            End If

            ' Rows of this table are yearly, keyed with dtMes 0 regardless of the month box.
            glbSQL = glbSQL & " And dtMes = 0 And dtAno = " & Val(mskdtAno.Text)

            ' The nature id comes from the level typed in mskcdNivel and the active
            ' nature-of-expense vigency. The INSERT computes it again with the same arguments so
            ' the new row matches this lookup.
            glbSQL = glbSQL & " AND idNaturezaDespesa = " & fugRetornaidNaturezaDespesa(VBLibrary.VB6SpecialMethods.ByVal6(mskcdNivel.Text), VBLibrary.VB6SpecialMethods.ByVal6(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(PPANaturezaDespesa.idNaturezaDespesaVigencia).AsInteger), #12/30/1899#)


            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.consOpenStatic, glbPlataforma, snpRelTabela) Then
                Call sugRollback()
                GoTo L1
            End If

            ' The row is created only when missing, and an existing row is left as is. The values
            ' in order are power, entity, type 1, account, year, month 0, vlMes 0, vlEmpenhado 0,
            ' level and nature id.
            If snpRelTabela.EOF Then

                glbSQL = "INSERT INTO RelLRFDespesaPessoal ("
                glbSQL = glbSQL & "idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, "
                glbSQL = glbSQL & "vlMes, vlEmpenhado, cdNivel, idNaturezaDespesa) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & locIdPoder
                glbSQL = glbSQL & ", " & Val(mskcdEntidade.Text)

                'ADM A 
                glbSQL = glbSQL & ", " & 1

                If glbExercicio >= 2008 And glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
                    glbSQL = glbSQL & ", " & 13
                ElseIf funIsPrefeituraRioJaneiro() And cmbConta.Text = "PASEP" Then
                    glbSQL = glbSQL & ", " & 14
                Else
                    glbSQL = glbSQL & ", " & ObterCdContaDeCmbConta(cmbConta.ListIndex)
                End If

                glbSQL = glbSQL & ", " & Val(mskdtAno.Text)
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & Val(mskcdNivel.Text)
                glbSQL = glbSQL & ", " & fugRetornaidNaturezaDespesa(VBLibrary.VB6SpecialMethods.ByVal6(mskcdNivel.Text), VBLibrary.VB6SpecialMethods.ByVal6(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(PPANaturezaDespesa.idNaturezaDespesaVigencia).AsInteger), #12/30/1899#)
                glbSQL = glbSQL & ")"

                ' The INSERT runs through supCreateRecordset without a target recordset, so
                ' snpRelTabela still holds the SELECT result and is closed afterwards.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.consOpenKeySet, glbPlataforma) Then
                    Call sugRollback()
                    snpRelTabela.Close()
                    GoTo L1
                End If
                snpRelTabela.Close()


            Else

                snpRelTabela.Close()
            End If


        ElseIf cmbTabela.ListIndex = 2 Then
            'DEDUCAO
            locUltimaLinha = 5

            ' Deduction lines run from 1 to 5, or to 6 when locInstituicao is 2 or power index 0
            ' is selected. The loop index is both the control-array index and cdConta.
            If locInstituicao = 2 Or cmbidPoder.ListIndex = 0 Then
                locUltimaLinha = 6
            End If

            For locContador = 1 To locUltimaLinha
                ' Blank deduction boxes are skipped, so their stored rows are neither changed nor
                ' removed.
                If txtVlDeducao(locContador).Text <> "" Then

                    glbSQL = "Select * From RelLRFDespesaPessoal Where idPoder = " & locIdPoder & " "

                    glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)

                    ' Deductions use idTipo 2 and, unlike index 1, are keyed by the typed month.
                    glbSQL = glbSQL & " AND idTipo = 2 AND cdConta = " & locContador & " And dtMes = " & Val(mskdtMes.Text) & " And dtAno = " & Val(mskdtAno.Text)

                    glbSQL = glbSQL & " AND idNaturezaDespesa = 0 "

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.consOpenStatic, glbPlataforma, snpRelTabela) Then
                        Call sugRollback()
                        GoTo L1
                    End If

                    If snpRelTabela.EOF Then

                        glbSQL = "INSERT INTO RelLRFDespesaPessoal ("
                        glbSQL = glbSQL & "idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, "
                        ' The insert also sets idTipoPessoal 1. vlEmpenhado, cdNivel and
                        ' idNaturezaDespesa are written as 0.
                        glbSQL = glbSQL & "vlMes, vlEmpenhado, cdNivel, idNaturezaDespesa, idTipoPessoal) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & locIdPoder
                        glbSQL = glbSQL & ", " & Val(mskcdEntidade.Text)
                        glbSQL = glbSQL & ", 2 "
                        glbSQL = glbSQL & ", " & locContador
                        glbSQL = glbSQL & ", " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & ", " & Val(mskdtMes.Text)

                        If txtVlDeducao(locContador).Text = "" Then
                            glbSQL = glbSQL & ", 0"
                        Else
                            ' The amount is negated when the sign label is "-". For example, "250"
                            ' becomes -250. It then passes through
                            ' supConverteNumeroFormatoAmericano before being concatenated into the
                            ' SQL text.
                            If lblSinalDed(locContador).Caption = "-" Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(txtVlDeducao(locContador).Text) * -1)

                            Else
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(txtVlDeducao(locContador).Text))
                            End If
                        End If
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 1"
                        glbSQL = glbSQL & ")"

                    Else

                        ' For an existing row, only VlMes is replaced. Its WHERE clause also
                        ' requires cdNivel = 0.
                        glbSQL = "UPDATE RelLRFDespesaPessoal SET "


                        If lblSinalDed(locContador).Caption = "-" Then
                            glbSQL = glbSQL & "VlMes = " & supConverteNumeroFormatoAmericano(CDbl(txtVlDeducao(locContador).Text) * -1)
                        Else
                            glbSQL = glbSQL & "VlMes = " & supConverteNumeroFormatoAmericano(CDbl(txtVlDeducao(locContador).Text))
                        End If

                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & "idPoder = " & locIdPoder
                        glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL = glbSQL & " AND idTipo = 2"
                        glbSQL = glbSQL & " AND cdConta = " & locContador
                        glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                        glbSQL = glbSQL & " AND cdNivel = 0 "
                        glbSQL = glbSQL & " AND idNaturezaDespesa = 0 "

                    End If

                    ' Executes whichever INSERT or UPDATE was built above, then closes the
                    ' recordset from this line's SELECT before the next iteration reuses it.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.consOpenKeySet, glbPlataforma) Then
                        Call sugRollback()
                        snpRelTabela.Close()
                        GoTo L1
                    End If

                    snpRelTabela.Close()

                End If
            Next locContador

        End If

        ' Reaching here means no branch jumped to L1. The commit is followed by clearing the form
        ' for the next entry.
        Call sugCommitTrans()
        VisualBasic6_Support.Screen6.MousePointer = 0
        Call supLimpaForm(Me)

        Exit Sub

L1:
        ' supVerificaErro decides the outcome. Result 1 retries the failing statement with Resume.
        ' Result 2 clears the form, restores the pointer and leaves. Any other result falls
        ' through to End Sub.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = 0
                Exit Sub
        End Select

    End Sub


End Class
