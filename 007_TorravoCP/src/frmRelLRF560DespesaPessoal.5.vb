' Deletes the personal-expense report rows shown on the form from RelLRFDespesaPessoal, or, for
' one tab choice, from RelLRFRecDespPrevidenciarias. The handler branches on the table selected in
' cmbTabela. For each account code whose text box holds a value, it first runs a SELECT with the
' same filters and issues the DELETE only when that SELECT returns a row. All these statements run
' inside one transaction, opened after the authorization check and committed at the end. Entity,
' month and year filters come from the masked text boxes through Val, while locIdPoder,
' locInstituicao and locContador are read as shared state not declared here.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao.Exceptions
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmRelLRF560DespesaPessoal

    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs when the button bar raises its Exclui event; nothing is deleted unless the user
    ''' confirms and the current menu button passes the authorization check.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo Err_Trap
        ' Upper bound of the account-code loops, reassigned per branch: 10 or 11, 5 or 6, 4, or 6.
        Dim glbMaiorConta As Short
        ' Declining the confirmation leaves before the hourglass is shown and before any
        ' transaction is opened.
        If supConfirmaExclusao() = False Then Exit Sub
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            ' From here on, each failed query calls sugRollback before jumping to Err_Trap, so the
            ' deletions already issued in this transaction are undone instead of committed.
            sugBeginTrans()

            ' Tab 0 holds the monthly rows under idTipo 1, one per account code, keyed by the
            ' month typed in mskdtMes and with idNaturezaDespesa 0.
            If cmbTabela.ListIndex = 0 Then

                ' The number of expense accounts depends on the movement date's year: a date in
                ' 2004 gives codes 1 to 10, and 2005 or later adds code 11.
                If Year(glbDtMovimento) < 2005 Then
                    glbMaiorConta = 10
                Else
                    glbMaiorConta = 11
                End If

                ' locContador is both the index into the txtvlDespesa control array and the
                ' cdConta written into the SQL, so box 3 maps to cdConta = 3.
                For locContador = 1 To glbMaiorConta

                    ' An empty box means nothing is deleted for that account; any text at all,
                    ' even "0", triggers the lookup.
                    If txtvlDespesa(locContador).Text <> "" Then

                        'Verificando se o Evento existe
                        glbSQL = "Select * From RelLRFDespesaPessoal Where idPoder = " & locIdPoder & " "
                        glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL = glbSQL & " AND idTipo = 1 AND cdConta = " & locContador & " And dtMes = " & Val(mskdtMes.Text) & " And dtAno = " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
                        ' The SELECT is opened as a dynaset into snpRelTabela only to test whether
                        ' a row exists. If it cannot be opened, the transaction is rolled back and
                        ' the error handler decides what follows.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DYNASET, glbPlataforma, snpRelTabela) Then
                            sugRollback()
                            GoTo Err_Trap
                        End If
                        ' EOF False means at least one matching row. The DELETE repeats the same
                        ' filters, so it removes the rows the SELECT found.
                        If snpRelTabela.EOF = False Then
                            glbSQL = "DELETE FROM RelLRFDespesaPessoal "
                            glbSQL = glbSQL & " WHERE "
                            glbSQL = glbSQL & "idPoder = " & locIdPoder
                            glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                            glbSQL = glbSQL & " AND idTipo = 1"
                            glbSQL = glbSQL & " AND cdConta = " & locContador
                            glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                            glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                            glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
                            ' TP_DIRECT runs the statement without returning a recordset, which is
                            ' why no recordset argument is passed. snpRelTabela is still open
                            ' here, so it is closed before jumping to the handler.
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
                                sugRollback()
                                snpRelTabela.Close()
                                GoTo Err_Trap
                            End If
                        End If
                        ' Closed on both the found and not-found paths so the next iteration can
                        ' reopen snpRelTabela.
                        snpRelTabela.Close()
                    End If

                Next

                'Excluindo Restos a Pagar não Processados à Liquidar
                If Val(mskdtMes.Text) = 12 And txtvlFixacao.Text <> "" Then

                    'Verificando se o Evento existe
                    glbSQL = "Select * From RelLRFDespesaPessoal Where idPoder = " & locIdPoder & " "
                    ' This December-only block runs when the typed month is 12 and txtvlFixacao
                    ' has text, again under idTipo 1 and idNaturezaDespesa 0.
                    glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                    glbSQL = glbSQL & " AND idTipo = 1 AND cdConta = " & locContador
                    glbSQL = glbSQL & " And dtMes = 12 And dtAno = " & Val(mskdtAno.Text)
                    glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DYNASET, glbPlataforma, snpRelTabela) Then
                        sugRollback()
                        GoTo Err_Trap
                    End If
                    If snpRelTabela.EOF = False Then
                        glbSQL = "DELETE FROM RelLRFDespesaPessoal "
                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & "idPoder = " & locIdPoder
                        glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL = glbSQL & " AND idTipo = 1"
                        glbSQL = glbSQL & " AND cdConta = " & locContador
                        glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                        glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
                            sugRollback()
                            snpRelTabela.Close()
                            GoTo Err_Trap
                        End If
                    End If
                    snpRelTabela.Close()
                End If

                'Excluindo PASEP se for Prefeitura do Rio de Janeiro
                If funIsPrefeituraRioJaneiro() Then
                    ' On the Rio de Janeiro prefecture, subExcluirPASEP is called here, before the
                    ' commit below.
                    subExcluirPASEP()
                End If

                'Excluindo Reserva do Inciso IV
                If Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" Then

                    ' For MG prefectures from 2008 on, this row is stored under the fixed code
                    ' cdConta = 13 rather than a loop index. It is removed when either of its two
                    ' boxes has text.
                    If txtvlLiquidadoAnt.Text <> "" Or txtvlALiquidarAnt.Text <> "" Then

                        'Verificando se o Evento existe
                        glbSQL = "Select * From RelLRFDespesaPessoal Where idPoder = " & locIdPoder & " "
                        glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL = glbSQL & " AND idTipo = 1 "
                        glbSQL = glbSQL & " AND cdConta = 13"
                        glbSQL = glbSQL & " And dtMes = " & Val(mskdtMes.Text)
                        glbSQL = glbSQL & " And dtAno = " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DYNASET, glbPlataforma, snpRelTabela) Then
                            sugRollback()
                            GoTo Err_Trap
                        End If
                        If snpRelTabela.EOF = False Then
                            glbSQL = "DELETE FROM RelLRFDespesaPessoal "
                            glbSQL = glbSQL & " WHERE "
                            glbSQL = glbSQL & "idPoder = " & locIdPoder
                            glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                            glbSQL = glbSQL & " AND idTipo = 1"
                            glbSQL = glbSQL & " AND cdConta = 13"
                            glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                            glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                            glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
                                sugRollback()
                                snpRelTabela.Close()
                                GoTo Err_Trap
                            End If
                        End If
                        snpRelTabela.Close()
                    End If

                End If

            ElseIf cmbTabela.ListIndex = 1 Then

                'primeiro identifica o Arquivo a Ser excluido
                glbSQL = "Select * From RelLRFDespesaPessoal Where idPoder = " & locIdPoder & " "
                ' Tab 1 holds rows keyed per year and expense nature: dtMes is matched as 0, and
                ' idNaturezaDespesa comes from the selected nature level instead of 0.
                glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                glbSQL = glbSQL & " AND idTipo = 1 "

                ' The account code comes from the combo. The MG-from-2008 "Despesas de Exercícios
                ' Anteriores" item maps to 13, "PASEP" on the Rio de Janeiro prefecture maps to
                ' 14, and any other item maps to its zero-based position plus one, so ListIndex 2
                ' gives cdConta 3.
                If Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
                    glbSQL = glbSQL & " AND cdConta = 13"

                ElseIf funIsPrefeituraRioJaneiro() And cmbConta.Text = "PASEP" Then
                    glbSQL = glbSQL & " AND cdConta = 14"
                Else
                    glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 1
                End If
                glbSQL = glbSQL & " And dtMes = 0 "

                glbSQL = glbSQL & " And dtAno = " & Val(mskdtAno.Text)
                ' The nature id is resolved from the level typed in mskcdNivel and the
                ' idNaturezaDespesaVigencia of the current glfNaturezaDespesa record, with a fixed
                ' date literal as third argument. The same call is repeated for the DELETE so both
                ' statements filter on the same value.
                glbSQL = glbSQL & " AND idNaturezaDespesa = " & fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(mskcdNivel.Text), VB6SpecialMethods.ByVal6(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(PPANaturezaDespesa.idNaturezaDespesaVigencia).AsInteger), #12/30/1899#)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DYNASET, glbPlataforma, snpRelTabela) Then
                    sugRollback()
                    GoTo Err_Trap
                End If
                If snpRelTabela.EOF = False Then
                    glbSQL = "DELETE FROM RelLRFDespesaPessoal "
                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & "idPoder = " & locIdPoder
                    glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                    glbSQL = glbSQL & " AND idTipo = " & 1

                    ' This choice must stay identical to the one used for the SELECT above,
                    ' otherwise the DELETE would target a different account than the one found.
                    If Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
                        glbSQL = glbSQL & " AND cdConta = 13"
                    ElseIf funIsPrefeituraRioJaneiro() And cmbConta.Text = "PASEP" Then
                        glbSQL = glbSQL & " AND cdConta = 14"
                    Else
                        glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 1
                    End If
                    glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                    ' Matches the SELECT's dtMes = 0; the month typed on the form is not used in
                    ' this tab.
                    glbSQL = glbSQL & " AND dtMes = " & 0
                    glbSQL = glbSQL & " AND idNaturezaDespesa = " & fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(mskcdNivel.Text), VB6SpecialMethods.ByVal6(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(PPANaturezaDespesa.idNaturezaDespesaVigencia).AsInteger), #12/30/1899#)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
                        sugRollback()
                        snpRelTabela.Close()
                        GoTo Err_Trap
                    End If
                End If
                snpRelTabela.Close()


            ElseIf cmbTabela.ListIndex = 2 Then

                ' Tab 2 works on idTipo 2 rows driven by the txtVlDeducao boxes: accounts 1 to 5
                ' normally, with account 6 added when locInstituicao is 2 or the first entry of
                ' cmbidPoder is selected.
                glbMaiorConta = 5
                If locInstituicao = 2 Or cmbidPoder.ListIndex = 0 Then
                    glbMaiorConta = 6
                End If

                For locContador = 1 To glbMaiorConta

                    If txtVlDeducao(locContador).Text <> "" Then

                        'Verificando se o Evento existe
                        glbSQL = "Select * From RelLRFDespesaPessoal Where idPoder = " & locIdPoder & " "
                        glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        ' Same existence-check-then-delete pattern as tab 0, but with idTipo 2 in
                        ' both statements.
                        glbSQL = glbSQL & " AND idTipo = 2 "
                        glbSQL = glbSQL & " AND cdConta = " & locContador
                        glbSQL = glbSQL & " And dtMes = " & Val(mskdtMes.Text) & " And dtAno = " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DYNASET, glbPlataforma, snpRelTabela) Then
                            sugRollback()
                            GoTo Err_Trap
                        End If
                        If snpRelTabela.EOF = False Then
                            glbSQL = "DELETE FROM RelLRFDespesaPessoal "
                            glbSQL = glbSQL & " WHERE "
                            glbSQL = glbSQL & "idPoder = " & locIdPoder
                            glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                            glbSQL = glbSQL & " AND idTipo = " & 2
                            glbSQL = glbSQL & " AND cdConta = " & locContador
                            glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                            glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                            glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
                                sugRollback()
                                snpRelTabela.Close()
                                GoTo Err_Trap
                            End If
                        End If
                        snpRelTabela.Close()
                    End If

                Next

            ElseIf cmbTabela.ListIndex = 3 Or cmbTabela.ListIndex = 4 Then

                ' Tabs 3 and 4 are told apart by the selected item's text, not its index. The item
                ' reading "5-Contribuição Patronal Exercício Anterior" goes to the Else branch,
                ' and any other item here deletes from RelLRFRecDespPrevidenciarias for accounts 1
                ' to 4.
                If cmbTabela.List(cmbTabela.ListIndex) <> "5-Contribuição Patronal Exercício Anterior" Then
                    glbMaiorConta = 4
                    For locContador = 1 To glbMaiorConta

                        If txtVlPrevidenciaria(locContador).Text <> "" Then

                            'Verificando se o Evento existe
                            glbSQL = "Select * From RelLRFRecDespPrevidenciarias"
                            ' Unlike RelLRFDespesaPessoal, these rows are filtered only by type,
                            ' nature, account, month and year, with no power or entity condition.
                            glbSQL = glbSQL & " WHERE "
                            glbSQL = glbSQL & " idTipo = 2 "
                            glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
                            glbSQL = glbSQL & " AND cdConta = " & locContador & " And dtMes = " & Val(mskdtMes.Text) & " And dtAno = " & Val(mskdtAno.Text)
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DYNASET, glbPlataforma, snpRelTabela) Then
                                sugRollback()
                                GoTo Err_Trap
                            End If
                            If snpRelTabela.EOF = False Then
                                ' The DELETE uses the same filters as the SELECT, so it removes
                                ' every matching row for that account, month and year regardless
                                ' of power or entity.
                                glbSQL = "DELETE FROM RelLRFRecDespPrevidenciarias "
                                glbSQL = glbSQL & " WHERE "
                                glbSQL = glbSQL & "idTipo = 2 "
                                glbSQL = glbSQL & " AND cdConta = " & locContador
                                glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                                glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                                glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
                                    sugRollback()
                                    snpRelTabela.Close()
                                    GoTo Err_Trap
                                End If
                            End If
                            snpRelTabela.Close()
                        End If

                    Next

                Else

                    ' Contribution rows use idTipo 3 and accounts up to 6. When locInstituicao is
                    ' 2 or the first power is selected, the loop starts at 6, so only account 6 is
                    ' checked; otherwise accounts 1 through 6 are.
                    glbMaiorConta = 6
                    glbInd = 1
                    If locInstituicao = 2 Or cmbidPoder.ListIndex = 0 Then
                        glbInd = 6
                    End If
                    For locContador = glbInd To glbMaiorConta

                        If txtVlContribuicao(locContador).Text <> "" Then

                            'Verificando se o Evento existe
                            glbSQL = "Select * From RelLRFDespesaPessoal Where idPoder = " & locIdPoder & " "
                            glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                            ' The existence check repeats the month, year and entity filters used
                            ' by the DELETE below, with idTipo 3.
                            glbSQL = glbSQL & " AND idTipo = 3 AND cdConta = " & locContador & " And dtMes = " & Val(mskdtMes.Text) & " And dtAno = " & Val(mskdtAno.Text)
                            glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DYNASET, glbPlataforma, snpRelTabela) Then
                                sugRollback()
                                GoTo Err_Trap
                            End If
                            If snpRelTabela.EOF = False Then
                                glbSQL = "DELETE FROM RelLRFDespesaPessoal "
                                glbSQL = glbSQL & " WHERE "
                                glbSQL = glbSQL & "idPoder = " & locIdPoder
                                glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                                glbSQL = glbSQL & " AND idTipo = " & 3
                                glbSQL = glbSQL & " AND cdConta = " & locContador
                                glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                                glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                                glbSQL = glbSQL & " AND idNaturezaDespesa = 0"
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
                                    sugRollback()
                                    snpRelTabela.Close()
                                    GoTo Err_Trap
                                End If
                            End If
                            snpRelTabela.Close()
                        End If

                    Next

                End If
            End If

            ' Reached only when no failed query jumped away; committing makes all deletions of
            ' this run permanent together.
            sugCommitTrans()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' Clearing the form removes the values of the deleted records from the screen.
            supLimpaForm(Me)
        End If

        ' Skips the handler after a successful deletion, and also when authorization fails, in
        ' which case no transaction was opened.
        Exit Sub

Err_Trap:

        ' supVerificaErro classifies the current Err. Result 1 retries with Resume, result 2
        ' abandons the deletion, and any other result falls through and the sub ends.
        Select Case supVerificaErro(Err)
            'Case 1: Retorno do Resume (Erro resolvido!!Continua rotina!!)
            Case 1
                ' Resume re-executes the statement that raised the error.
                Resume
            'Case 2: Retorno do Resume (Erro não resolvido!!Cancela Rotina!!)
            Case 2
                ' On a cancelled deletion the form is cleared and the cursor restored. When a
                ' query had failed, sugRollback was already called before the jump.
                supLimpaForm(Me)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select


    End Sub
End Class
