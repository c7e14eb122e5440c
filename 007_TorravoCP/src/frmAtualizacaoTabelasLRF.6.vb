' Rebuilds the previdenciary expense and revenue rows of RelLrfRecDespPrevidenciarias and keeps
' the form's "select all" checkbox in step with the option checkboxes. Each rebuild sub can ask
' for confirmation when rows already exist. Then, inside one transaction, it deletes its range of
' rows, reads the expense or revenue view for the units in locCdUG, classifies each row by the
' levels of its nature code and inserts one zero-valued row per new key. The subs and
' funAtualizaDespesaPrevidencia share snpTabela, glbSQL and ProgressBar, and each step overwrites
' them. locidOk is set to 1 on entry and goes back to 0 only after a commit, so it stays 1 on
' every early exit.
Imports VBLibrary
Imports System.Math
Imports Torravo
Imports SULibrary

Partial Public Class frmAtualizacaoTabelasLRF
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Rebuilds expense rows (idTipo 2, idConta 1 to 6) from DATAVIEW_DESPESA rows of functions 4
    ''' and 9, optionally expanding each one through DespesaSecundaria. The transaction starts only
    ''' after the confirmation, so answering No leaves the table untouched, while any failed query
    ''' rolls back and exits.
    ''' </summary>
    Public Sub subDespesaPrevidenciaria()
        Dim snpTabela1 As DAORecordset
        Dim snpTabela2 As DAORecordset
        Dim lcdfuncao As Short
        Dim lCdNatureza As String
        Dim paridConta As Short
        Dim lidNaturezadespesa As Short
        Dim Nivel As NivelNatureza

        lCdNatureza = ""
        locidOk = 1

        ' The existence check and prompt run only when the box is checked and locidmsg is 1; in
        ' every other case the delete below proceeds without asking.
        If chkdespesasprevidenciarias.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = "SELECT * From RelLrfRecDespPrevidenciarias " & _
                     "Where idTipo = 2 and idconta <= 6"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpCursor_Parametros, glbPlataforma, snpTabela) Then
                sugRollback()
                Exit Sub
            End If

            If Not snpTabela.EOF Then
                If locidmsg = 1 Then
                    If supFMsgBox("Existem despesas cadastradas na tabela despesas Previdenciárias. Todos os dados serão removidos!" & _
                                 Chr(13) & "Confirma a atualização?", vbYesNo + vbQuestion, 0) <> vbYes Then
                        snpTabela.Close()
                        Exit Sub
                    End If
                End If
            End If
            snpTabela.Close()
        End If

        chkdespesasprevidenciarias.FontBold = True
        chkdespesasprevidenciarias.Refresh()

        ' The delete and every insert share this transaction, so a later failure rolls back the
        ' deletion as well.
        sugBeginTrans()

        ' This range covers every idConta that funAtualizaDespesaPrevidencia can produce (1 to 6),
        ' so each run replaces all earlier expense rows.
        glbSQL = "DELETE From RelLrfRecDespPrevidenciarias " & _
                 "Where idTipo = 2 and idconta <= 6"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpCursor_TabelasAbertas, glbPlataforma) Then
            sugRollback()
            Exit Sub
        End If

        ' Only functions 4 and 9 are read, and locCdUG is placed into the IN list exactly as it
        ' stands.
        glbSQL = "SELECT * FROM DATAVIEW_DESPESA WHERE cdUnidadeGestora IN (" & locCdUG & ") AND cdFuncao IN (4, 9)"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpCursor_Parametros, glbPlataforma, snpTabela1) Then
            sugRollback()
            Exit Sub
        End If

        ' Progress step per processed row, for example 8 rows give 12.5 each. It stays 0 when the
        ' view is empty, so the division never runs with a zero count.
        Dim Percentual As Decimal
        If Not snpTabela1.EOF Then
            Percentual = 100 / snpTabela1.RecordCount
        End If

        Do While Not snpTabela1.EOF
            ' Passed ByRef as the type argument, and the function overwrites it with 2 on every
            ' call.
            Dim lidConta As Short = 0
            Dim lcdDespesa As Integer = snpTabela1("cdDespesa").Value
            lcdfuncao = snpTabela1("cdFuncao").Value
            lCdNatureza = snpTabela1("cdNaturezaDespesa").Value
            lidNaturezadespesa = snpTabela1("idNaturezaDespesa").Value

            ' Splits the nature code into six numeric levels, which drive the classification in
            ' funAtualizaDespesaPrevidencia.
            Nivel.um = funRetornaNivel(lCdNatureza, 1)
            Nivel.dois = funRetornaNivel(lCdNatureza, 2)
            Nivel.tres = funRetornaNivel(lCdNatureza, 3)
            Nivel.quatro = funRetornaNivel(lCdNatureza, 4)
            Nivel.cinco = funRetornaNivel(lCdNatureza, 5)
            Nivel.seis = funRetornaNivel(lCdNatureza, 6)

            ' With secondary expenses enabled, the main row is replaced by the DespesaSecundaria
            ' rows of the same units whose nature shares the first three levels, and each match is
            ' classified by its own code and function.
            If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
                glbSQL = "SELECT * FROM DespesaSecundaria"
                glbSQL = glbSQL & " WHERE DespesaSecundaria.cdunidadegestora IN (" & locCdUG & ") "

                ' The levels of the secondary rows are computed in SQL through the PPA database
                ' functions and compared with the levels of the main row's code.
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(" & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) ,1) = " & funRetornaNivel(snpTabela1("cdNaturezaDespesa").Value, 1)
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(" & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) ,2) = " & funRetornaNivel(snpTabela1("cdNaturezaDespesa").Value, 2)
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(" & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) ,3) = " & funRetornaNivel(snpTabela1("cdNaturezaDespesa").Value, 3)

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpCursor_Parametros, glbPlataforma, snpTabela2) Then
                    sugRollback()
                    Exit Sub
                End If
                ' When no secondary row matches, the main row is used instead so it is still
                ' recorded.
                If Not snpTabela2.EOF Then
                    Do While Not snpTabela2.EOF
                        lcdDespesa = snpTabela2("cdDespesaSecundaria").Value
                        lcdfuncao = snpTabela2("cdFuncao").Value
                        lCdNatureza = fugRetornacdNaturezaDespesa(snpTabela2("idNaturezaDespesa").Value)
                        lidNaturezadespesa = snpTabela1("idNaturezaDespesa").Value

                        Nivel.um = funRetornaNivel(lCdNatureza, 1)
                        Nivel.dois = funRetornaNivel(lCdNatureza, 2)
                        Nivel.tres = funRetornaNivel(lCdNatureza, 3)
                        Nivel.quatro = funRetornaNivel(lCdNatureza, 4)
                        Nivel.cinco = funRetornaNivel(lCdNatureza, 5)
                        Nivel.seis = funRetornaNivel(lCdNatureza, 6)

                        ' A False result means the function has already rolled back, so the sub
                        ' only needs to leave.
                        If Not funAtualizaDespesaPrevidencia(lcdfuncao, lidConta, paridConta, Nivel, lcdDespesa, lidNaturezadespesa, Percentual) Then
                            Exit Sub
                        End If

                        snpTabela2.MoveNext()
                    Loop
                Else
                    If Not funAtualizaDespesaPrevidencia(lcdfuncao, lidConta, paridConta, Nivel, lcdDespesa, lidNaturezadespesa, Percentual) Then
                        Exit Sub
                    End If
                End If
                snpTabela2.Close()
            Else
                If Not funAtualizaDespesaPrevidencia(lcdfuncao, lidConta, paridConta, Nivel, lcdDespesa, lidNaturezadespesa, Percentual) Then
                    Exit Sub
                End If
            End If
            snpTabela1.MoveNext()
        Loop

        ' Reached only after every row has been processed; it then resets the bar and the bold
        ' marker and clears locidOk.
        sugCommitTrans()
        ProgressBar.Value = 0
        chkdespesasprevidenciarias.FontBold = False
        chkdespesasprevidenciarias.Refresh()
        locidOk = 0
    End Sub

    ''' <summary>
    ''' Maps one expense to an idConta and inserts its row if absent. Function 4 gives 6. For
    ''' function 9, level four decides: 1 gives 1, or 4 when the levels are 3.3.20.1.1; 3 gives 2,
    ''' or 5 for 3.3.20.3.1; 5 gives 3; any other value gives 6. For example, 3.3.90.1.x gives 1.
    ''' Any other function leaves paridConta with the value it was passed. Returns False after a
    ''' rollback, True otherwise.
    ''' </summary>
    Private Function funAtualizaDespesaPrevidencia(ByVal parcdFuncao As Short, ByRef parIdTipo As Short, ByRef paridConta As Short, _
                                           ByRef parNivel As NivelNatureza, ByVal parCdDespesa As Integer, ByVal parIDNaturezaDespesa As Short, parPercProgresso As Decimal) As Object

        funAtualizaDespesaPrevidencia = False
        parIdTipo = 2
        If parcdFuncao = 4 Then
            paridConta = 6
        ElseIf parcdFuncao = 9 Then
            If parNivel.quatro = 1 Then
                paridConta = 1
                If parNivel.um = 3 And parNivel.dois = 3 And parNivel.tres = 20 And _
                   parNivel.quatro = 1 And parNivel.cinco = 1 Then
                    paridConta = 4
                End If
            ElseIf parNivel.quatro = 3 Then
                paridConta = 2
                If parNivel.um = 3 And parNivel.dois = 3 And parNivel.tres = 20 And _
                   parNivel.quatro = 3 And parNivel.cinco = 1 Then
                    paridConta = 5
                End If
            ElseIf parNivel.quatro = 5 Then
                paridConta = 3
            Else
                paridConta = 6
            End If
        End If

        ' The lookup on type, expense code and idConta keeps the same key from being inserted
        ' twice within one run.
        If paridConta > 0 Then
            glbSQL = "Select top 1 * From RelLrfRecDespPrevidenciarias"
            glbSQL = glbSQL + " Where idTipo = " & CStr(parIdTipo)
            glbSQL = glbSQL + " and cdconta = " & parCdDespesa
            glbSQL = glbSQL + " and idconta = " & CStr(paridConta)

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpCursor_Parametros, glbPlataforma, snpTabela) Then
                sugRollback()
                Exit Function
            End If

            ' Expense rows store the expense code in cdConta and the class in idConta, with
            ' category, year, month, all amounts and idNaturezaReceita set to 0.
            If snpTabela.EOF Then
                glbSQL = "INSERT INTO RelLrfRecDespPrevidenciarias ("
                glbSQL = glbSQL + "idTipo, "
                glbSQL = glbSQL + "cdConta, "
                glbSQL = glbSQL + "cdCategoria, "
                glbSQL = glbSQL + "idConta, "
                glbSQL = glbSQL + "dtAno, "
                glbSQL = glbSQL + "dtMes, "
                glbSQL = glbSQL + "vlPrevisto, "
                glbSQL = glbSQL + "vlAtualizado, "
                glbSQL = glbSQL + "vlRealizado, "
                glbSQL = glbSQL + "vlEmpenhado, "
                glbSQL = glbSQL + "idNaturezaReceita, "
                glbSQL = glbSQL + "idNaturezaDespesa) "
                glbSQL = glbSQL + "VALUES ("
                glbSQL = glbSQL + CStr(parIdTipo)
                glbSQL = glbSQL + ", " & parCdDespesa
                glbSQL = glbSQL + ", 0 "
                glbSQL = glbSQL + ", " & paridConta
                glbSQL = glbSQL + ", 0 "
                glbSQL = glbSQL + ", 0 "
                glbSQL = glbSQL + ", 0 "
                glbSQL = glbSQL + ", 0 "
                glbSQL = glbSQL + ", 0 "
                glbSQL = glbSQL + ", 0 "
                glbSQL = glbSQL + ", 0 "
                glbSQL = glbSQL + ", " & parIDNaturezaDespesa
                glbSQL = glbSQL + ")"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpCursor_TabelasAbertas, glbPlataforma) Then
                    sugRollback()
                    Exit Function
                End If
            End If
            snpTabela.Close()
        End If

        ' Progress advances once per call, so a main row expanded into several secondary rows
        ' moves the bar several steps; the clamp at 100 keeps it in range.
        If (ProgressBar.Value + parPercProgresso) >= 100 Then
            ProgressBar.Value = 100
        Else
            ProgressBar.Value += parPercProgresso
        End If

        funAtualizaDespesaPrevidencia = True
    End Function

    ''' <summary>
    ''' Rebuilds revenue rows of types 1 and 8 from the DATAVIEW_RECEITA rows of the units in
    ''' locCdUG that have idContaRedutora = 1, classifying each by its nature levels into cdConta 1
    ''' to 12. Confirmation, transaction and locidOk work as in the expense rebuild.
    ''' </summary>
    Public Sub subReceitaPrevidenciaria()
        Dim snpTabela1 As DAORecordset
        Dim lcdCategoria As Short
        Dim lCdNatureza As String
        Dim paridTipo As Short
        Dim paridConta As Short
        Dim lidNaturezaReceita As Short
        Dim Nivel As NivelNatureza

        lCdNatureza = ""
        locidOk = 1

        If chkreceitasprevidenciarias.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = "Select * From RelLrfRecDespPrevidenciarias " & _
                     "Where idTipo IN(1, 8) and cdconta >= 2 and cdconta <= 12"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpCursor_Parametros, glbPlataforma, snpTabela) Then
                sugRollback()
                Exit Sub
            End If

            If Not snpTabela.EOF Then
                If locidmsg = 1 Then
                    If supFMsgBox("Existem receitas cadastradas na tabela Repasses Previdenciários. Todos os dados serão removidos!" & _
                                 Chr(13) & "Confirma a atualização?", vbYesNo + vbQuestion, 0) <> vbYes Then
                        snpTabela.Close()
                        Exit Sub
                    End If
                End If
            End If
            snpTabela.Close()
        End If

        chkreceitasprevidenciarias.FontBold = True
        chkreceitasprevidenciarias.Refresh()

        sugBeginTrans()

        ' Only cdConta 2 to 12 is cleared, so rows with cdConta 1 survive, and the existence check
        ' below is what keeps those from being inserted again.
        glbSQL = "DELETE From RelLrfRecDespPrevidenciarias " & _
                 "Where idTipo IN(1, 8) and cdconta >= 2 and cdconta <= 12"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpCursor_TabelasAbertas, glbPlataforma) Then
            sugRollback()
            Exit Sub
        End If

        glbSQL = "SELECT * FROM DATAVIEW_RECEITA WHERE cdUnidadeGestora IN (" & locCdUG & ") AND idContaRedutora = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpCursor_Parametros, glbPlataforma, snpTabela1) Then
            sugRollback()
            Exit Sub
        End If

        Dim Percentual As Decimal
        If Not snpTabela1.EOF Then
            Percentual = 100 / snpTabela1.RecordCount
        End If

        Do While Not snpTabela1.EOF
            ' Reset for each row, so a row that matches no branch keeps type 0 and is skipped
            ' instead of inheriting the previous classification.
            paridTipo = 0
            paridConta = 0

            lCdNatureza = snpTabela1("cdNaturezaReceita").Value
            lidNaturezaReceita = snpTabela1("idNaturezaReceita").Value
            Nivel.um = funRetornaNivel(lCdNatureza, 1)
            Nivel.dois = funRetornaNivel(lCdNatureza, 2)
            Nivel.tres = funRetornaNivel(lCdNatureza, 3)
            Nivel.quatro = funRetornaNivel(lCdNatureza, 4)
            Nivel.cinco = funRetornaNivel(lCdNatureza, 5)
            Nivel.seis = funRetornaNivel(lCdNatureza, 6)

            If ((Nivel.um = 1 And Nivel.dois = 2 And Nivel.tres = 1 And Nivel.quatro = 0) Or _
                (Nivel.um = 7 And Nivel.dois = 2 And Nivel.tres = 1 And Nivel.quatro = 0)) And _
                (Nivel.cinco = 29 And (Nivel.seis = 1 Or Nivel.seis = 6 Or Nivel.seis = 7 Or Nivel.seis = 9 Or Nivel.seis = 11 Or Nivel.seis = 99)) Then
                paridTipo = 1
                paridConta = 1
                ' The account defaults to 1, and sixth levels 7, 9, 11 and 99 map to 2, 3, 4 and
                ' 5, so sixth levels 1 and 6 stay at account 1.
                Select Case Nivel.seis
                    Case 8, 10
                    Case 7
                        paridConta = 2
                    Case 9
                        paridConta = 3
                    Case 11
                        paridConta = 4
                    Case 99
                        paridConta = 5
                End Select
            ElseIf ((Nivel.um = 1 And Nivel.dois = 2 And Nivel.tres = 1 And Nivel.quatro = 0) Or _
                (Nivel.um = 7 And Nivel.dois = 2 And Nivel.tres = 1 And Nivel.quatro = 0)) And _
                (Nivel.cinco = 46) Then
                paridTipo = 1
                paridConta = 6
            ElseIf ((Nivel.um = 1 And Nivel.dois = 3 And Nivel.tres = 1 And Nivel.quatro = 1) Or _
               (Nivel.um = 7 And Nivel.dois = 3 And Nivel.tres = 1 And Nivel.quatro = 1)) Then
                paridTipo = 1
                paridConta = 7
            ElseIf ((Nivel.um = 1 Or Nivel.um = 7) And Nivel.dois = 3 And Nivel.tres = 2 And (Nivel.quatro = 1 Or Nivel.quatro = 2 Or Nivel.quatro = 4 Or Nivel.quatro = 5 Or Nivel.quatro = 9)) Then
                paridTipo = 1
                paridConta = 8
            ElseIf ((Nivel.um = 1 Or Nivel.um = 7) And Nivel.dois = 3 And Nivel.tres = 9) Then
                paridTipo = 1
                paridConta = 9
            ElseIf ((Nivel.um = 1 And Nivel.dois = 9 And Nivel.tres = 2) Or _
                    (Nivel.um = 7 And Nivel.dois = 9 And Nivel.tres = 9)) Then
                paridTipo = 1
                paridConta = 10
            ElseIf ((Nivel.um = 2 Or Nivel.um = 8) And Nivel.dois = 2 And Nivel.tres = 2) Then
                paridTipo = 1
                paridConta = 11
            ElseIf ((Nivel.um = 2 Or Nivel.um = 8) And Nivel.dois = 5 And Nivel.tres = 9) Then
                paridTipo = 1
                paridConta = 12
            End If

            ' Codes starting with 7 or 8 are stored as type 8. For example, 7.2.1.0.29.7 first
            ' yields type 1 account 2 and is saved as type 8 account 2.
            If (Nivel.um = 7 Or Nivel.um = 8) And paridTipo = 1 Then
                paridTipo = 8
            End If

            If paridTipo > 0 Then
                glbSQL = "Select top 1 * From RelLrfRecDespPrevidenciarias"
                glbSQL = glbSQL + " Where idTipo = " & CStr(paridTipo)
                glbSQL = glbSQL + " and cdconta = " & CStr(paridConta)
                ' The value supTiraMascara returns for the nature code is used both as the lookup
                ' key and as the stored cdCategoria, and lcdCategoria is never assigned in this
                ' sub.
                glbSQL = glbSQL + " and cdCategoria = " & supTiraMascara(lCdNatureza, lcdCategoria)

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpCursor_Parametros, glbPlataforma, snpTabela) Then
                    sugRollback()
                    Exit Sub
                End If

                If snpTabela.EOF Then
                    ' Revenue rows keep the class in cdConta rather than idConta; idConta and
                    ' idNaturezaDespesa are 0 and the revenue nature id goes into
                    ' idNaturezaReceita.
                    glbSQL = "INSERT INTO RelLrfRecDespPrevidenciarias ("
                    glbSQL = glbSQL + "idTipo, "
                    glbSQL = glbSQL + "cdConta, "
                    glbSQL = glbSQL + "cdCategoria, "
                    glbSQL = glbSQL + "idConta, "
                    glbSQL = glbSQL + "dtAno, "
                    glbSQL = glbSQL + "dtMes, "
                    glbSQL = glbSQL + "vlPrevisto, "
                    glbSQL = glbSQL + "vlAtualizado, "
                    glbSQL = glbSQL + "vlRealizado, "
                    glbSQL = glbSQL + "vlEmpenhado, "
                    glbSQL = glbSQL + "idNaturezaReceita, "
                    glbSQL = glbSQL + "idNaturezaDespesa)            "
                    glbSQL = glbSQL + "VALUES ("
                    glbSQL = glbSQL + CStr(paridTipo)
                    glbSQL = glbSQL + ", " & CStr(paridConta)
                    glbSQL = glbSQL + ", " & supTiraMascara(lCdNatureza, lcdCategoria)
                    glbSQL = glbSQL + ", 0 "
                    glbSQL = glbSQL + ", 0 "
                    glbSQL = glbSQL + ", 0 "
                    glbSQL = glbSQL + ", 0 "
                    glbSQL = glbSQL + ", 0 "
                    glbSQL = glbSQL + ", 0 "
                    glbSQL = glbSQL + ", 0 "
                    glbSQL = glbSQL + ", " & lidNaturezaReceita
                    glbSQL = glbSQL + ", 0 "
                    glbSQL = glbSQL + ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpCursor_TabelasAbertas, glbPlataforma) Then
                        sugRollback()
                        Exit Sub
                    End If
                End If
                snpTabela.Close()
            End If

            ' The bar advances once per view row, matched or not, and is clamped at 100.
            If (ProgressBar.Value + Percentual) >= 100 Then
                ProgressBar.Value = 100
            Else
                ProgressBar.Value += Percentual
            End If

            snpTabela1.MoveNext()
        Loop

        sugCommitTrans()
        ProgressBar.Value = 0
        chkreceitasprevidenciarias.FontBold = False
        chkreceitasprevidenciarias.Refresh()
        locidOk = 0
    End Sub

    ''' <summary>
    ''' Applies chkTodos to the listed checkboxes. The last four are changed only when
    ''' SISTEMA_ENTRADA is not "ORcetil"; otherwise they keep their current state.
    ''' </summary>
    Private Sub subMarcarDesmarcarTodos()
        MarcarDesmarcarCampo(Me.chkgastoseducacaoReceita)
        MarcarDesmarcarCampo(Me.chkGastosEducacaoFundebReceita)
        MarcarDesmarcarCampo(Me.chkGastosSaudeReceita)
        MarcarDesmarcarCampo(Me.chkgastossaudeDespesa)
        MarcarDesmarcarCampo(Me.chkIndenizacoesDemisssao)
        MarcarDesmarcarCampo(Me.chkDespesasJudiciais)
        MarcarDesmarcarCampo(Me.chkDespesasAnteriores)
        MarcarDesmarcarCampo(Me.chkInativosPensionistas)
        MarcarDesmarcarCampo(Me.chkGastosPessoal)

        If SISTEMA_ENTRADA <> "ORcetil" Then
            MarcarDesmarcarCampo(Me.chkRelacionamentoReceita)
            MarcarDesmarcarCampo(Me.chkrepassesRecebidosRPPS)
            MarcarDesmarcarCampo(Me.chkDeducaoRCL)
            MarcarDesmarcarCampo(Me.chkMetasLDO)
        End If
    End Sub

    ''' <summary>
    ''' A visible and enabled box copies chkTodos, while a hidden or disabled box is forced to
    ''' unchecked, so "select all" never selects an update the user cannot see or change.
    ''' </summary>
    Private Sub MarcarDesmarcarCampo(ByVal parCampo As SUControls.SUCheckBox)
        If parCampo.Visible AndAlso parCampo.Enabled Then
            parCampo.Value = chkTodos.Value
        Else
            parCampo.Value = VBRUN.CheckBoxConstants.vbUnchecked
        End If
    End Sub

    Private Sub chkTodos_Click() Handles chkTodos.Click
        subMarcarDesmarcarTodos()
    End Sub

    ''' <summary>
    ''' Repeats the sync when focus leaves chkTodos, so the boxes are brought back in line with it
    ''' at that point too.
    ''' </summary>
    Private Sub chkTodos_Leave() Handles chkTodos.Leave
        subMarcarDesmarcarTodos()
    End Sub

End Class
