' Saves the verba entries held in the form's ten module-level lists into the FuPrVerbas table when
' the toolbar raises its Grava event. The handler makes two passes over the same arrays. First it
' checks every filled row of each list and stops at the first bad one, putting the cursor on the
' grid cell and tab that hold it. Then, after an authorization check, it opens a transaction,
' deletes every stored row of FuPrVerbas and inserts one row per filled entry, with each list
' tagged by its own cdTipo code from 9 to 18. A failed insert rolls the whole transaction back,
' and both the commit path and the rollback path end by disabling Grava and closing the form.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports GP.Comum.modComum
Imports SULibrary.modSUConsultaSimples
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls

Partial Class frmFuPrVerbas
    Inherits frmBase

    ''' <summary>
    ''' Checks run in a fixed order: Remuneracao, RemuneracaoLiquida, Pensao, PensaoLiquida,
    ''' Aposentadoria, AposentadoriaLiquida, Pessoal, Patronal, Beneficio, Amortizacao. The inserts
    ''' follow the same order, so cdTipo rises from 9 to 18 along it.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' A runtime error anywhere in the body jumps to Trata_Erro, which passes Err to
        ' supTrataErro. The body's own failure paths leave through Exit Sub or GoTo Sai instead.
        On Error GoTo Trata_Erro

        ' Tab 0 is shown before any check. A failing check then switches to the tab of its own
        ' grid: 0 for both Remuneracao lists, 1 for Aposentadoria, 2 for Pensao, 3 Pessoal, 4
        ' Patronal, 5 Beneficio and 6 Amortizacao.
        Call zzzTrocaTab(picTabs, 0)
        'verifica se o campo verba está preenchido e se os campos operação e integral ou mensal estão preenchido
        If UBound6(LocRemuneracao, 1) <> 0 Then
            ' UBound6 returning 0 means the list has no rows, so its block is skipped; otherwise
            ' rows run from 1 to the upper bound. locControle keeps the label of the last list
            ' entered, so after a validation exit it names the list whose row failed.
            locControle = "Remuneracao"
            For x = 1 To UBound6(LocRemuneracao, 1)
                ' A row with an empty campo1 (no verba code) is ignored here and again by the
                ' insert loops, so a blank row never blocks the save and is never written.
                If LocRemuneracao(x).campo1 <> "" Then
                    ' campo3 must be exactly "+" or "-". A valid value falls through the empty
                    ' Then branch to the next check. There is no trimming, so " +" with a leading
                    ' space fails.
                    If LocRemuneracao(x).campo3 = "+" Or LocRemuneracao(x).campo3 = "-" Then
                    Else
                        ' Only the first bad row is reported. The Exit Sub comes before the
                        ' authorization check and before any database work, so nothing has been
                        ' deleted yet.
                        supSMsgBox("Indique a operação(+/-).", vbExclamation)
                        ' The grid's row count is set to the list's upper bound and the grid is
                        ' redrawn, so that row x exists when RowIndex is set. Column 3 is the cell
                        ' of the operation sign.
                        tgrRemuneracao.Rows = UBound6(LocRemuneracao, 1)
                        tgrRemuneracao.Refresh(0)
                        tgrRemuneracao.RowIndex = x
                        tgrRemuneracao.ColumnIndex = 3
                        Call zzzTrocaTab(picTabs, 0)
                        ' supVoltaCampo receives the grid only after its tab has been switched to.
                        supVoltaCampo(tgrRemuneracao)
                        Exit Sub
                    End If
                    ' campo4 is compared after UCase, so "m" and "i" pass as well as "M" and "I".
                    ' For example, "i" becomes "I" and passes, while an empty value or "X" stops
                    ' the save.
                    If UCase(LocRemuneracao(x).campo4) = "M" Or UCase(LocRemuneracao(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                        tgrRemuneracao.Rows = UBound6(LocRemuneracao, 1)
                        tgrRemuneracao.Refresh(0)
                        tgrRemuneracao.RowIndex = x
                        ' Column 4 is the integral-or-monthly cell, matching campo4.
                        tgrRemuneracao.ColumnIndex = 4
                        Call zzzTrocaTab(picTabs, 0)
                        supVoltaCampo(tgrRemuneracao)
                        Exit Sub
                    End If
                End If
            Next x
        End If

        'verifica se o campo verba está preenchido e se os campos operação e integral ou mensal estão preenchido
        If UBound6(LocRemuneracaoLiquida, 1) <> 0 Then
            ' The liquid list shares tgrRemuneracao and tab 0 with Remuneracao. Its row count
            ' replaces the grid's, and x counts rows within this list only.
            locControle = "RemuneracaoLiquida"
            For x = 1 To UBound6(LocRemuneracaoLiquida, 1)
                If LocRemuneracaoLiquida(x).campo1 <> "" Then
                    If LocRemuneracaoLiquida(x).campo3 = "+" Or LocRemuneracaoLiquida(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbExclamation)
                        tgrRemuneracao.Rows = UBound6(LocRemuneracaoLiquida, 1)
                        tgrRemuneracao.Refresh(0)
                        tgrRemuneracao.RowIndex = x
                        tgrRemuneracao.ColumnIndex = 3
                        Call zzzTrocaTab(picTabs, 0)
                        supVoltaCampo(tgrRemuneracao)
                        Exit Sub
                    End If
                    If UCase(LocRemuneracaoLiquida(x).campo4) = "M" Or UCase(LocRemuneracaoLiquida(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                        tgrRemuneracao.Rows = UBound6(LocRemuneracaoLiquida, 1)
                        tgrRemuneracao.Refresh(0)
                        tgrRemuneracao.RowIndex = x
                        tgrRemuneracao.ColumnIndex = 4
                        Call zzzTrocaTab(picTabs, 0)
                        supVoltaCampo(tgrRemuneracao)
                        Exit Sub
                    End If
                End If
            Next x
        End If

        'verifica se o campo verba está preenchido e se os campos operação e integral ou mensal estão preenchido
        If UBound6(LocPensao, 1) <> 0 Then
            ' The Pensao lists are checked in TgrPensao on tab 2, with the same column numbers 3
            ' and 4.
            locControle = "Pensao"
            For x = 1 To UBound6(LocPensao, 1)
                If LocPensao(x).campo1 <> "" Then
                    If LocPensao(x).campo3 = "+" Or LocPensao(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbExclamation)
                        TgrPensao.Rows = UBound6(LocPensao, 1)
                        TgrPensao.Refresh(0)
                        TgrPensao.RowIndex = x
                        TgrPensao.ColumnIndex = 3
                        Call zzzTrocaTab(picTabs, 2)
                        supVoltaCampo(TgrPensao)
                        Exit Sub
                    End If
                    If UCase(LocPensao(x).campo4) = "M" Or UCase(LocPensao(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                        TgrPensao.Rows = UBound6(LocPensao, 1)
                        TgrPensao.Refresh(0)
                        TgrPensao.RowIndex = x
                        TgrPensao.ColumnIndex = 4
                        Call zzzTrocaTab(picTabs, 2)
                        supVoltaCampo(TgrPensao)
                        Exit Sub
                    End If
                End If
            Next x
        End If

        'verifica se o campo verba está preenchido e se os campos operação e integral ou mensal estão preenchido
        If UBound6(LocPensaoLiquida, 1) <> 0 Then
            ' PensaoLiquida shares TgrPensao and tab 2 with Pensao.
            locControle = "PansaoLiquida"
            For x = 1 To UBound6(LocPensaoLiquida, 1)
                If LocPensaoLiquida(x).campo1 <> "" Then
                    If LocPensaoLiquida(x).campo3 = "+" Or LocPensaoLiquida(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbExclamation)
                        TgrPensao.Rows = UBound6(LocPensaoLiquida, 1)
                        TgrPensao.Refresh(0)
                        TgrPensao.RowIndex = x
                        TgrPensao.ColumnIndex = 3
                        Call zzzTrocaTab(picTabs, 2)
                        supVoltaCampo(TgrPensao)
                        Exit Sub
                    End If
                    If UCase(LocPensaoLiquida(x).campo4) = "M" Or UCase(LocPensaoLiquida(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                        TgrPensao.Rows = UBound6(LocPensaoLiquida, 1)
                        TgrPensao.Refresh(0)
                        TgrPensao.RowIndex = x
                        TgrPensao.ColumnIndex = 4
                        Call zzzTrocaTab(picTabs, 2)
                        supVoltaCampo(TgrPensao)
                        Exit Sub
                    End If
                End If
            Next x
        End If

        'verifica se o campo verba está preenchido e se os campos operação e integral ou mensal estão preenchido
        If UBound6(LocAposentadoria, 1) <> 0 Then
            ' The Aposentadoria lists are shown in tgrAposentadoria on tab 1.
            locControle = "Aposentadoria"
            For x = 1 To UBound6(LocAposentadoria, 1)
                If LocAposentadoria(x).campo1 <> "" Then
                    If LocAposentadoria(x).campo3 = "+" Or LocAposentadoria(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbExclamation)
                        tgrAposentadoria.Rows = UBound6(LocAposentadoria, 1)
                        tgrAposentadoria.Refresh(0)
                        tgrAposentadoria.RowIndex = x
                        tgrAposentadoria.ColumnIndex = 3
                        Call zzzTrocaTab(picTabs, 1)
                        supVoltaCampo(tgrAposentadoria)
                        Exit Sub
                    End If
                    If UCase(LocAposentadoria(x).campo4) = "M" Or UCase(LocAposentadoria(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                        tgrAposentadoria.Rows = UBound6(LocAposentadoria, 1)
                        tgrAposentadoria.Refresh(0)
                        tgrAposentadoria.RowIndex = x
                        tgrAposentadoria.ColumnIndex = 4
                        Call zzzTrocaTab(picTabs, 1)
                        supVoltaCampo(tgrAposentadoria)
                        Exit Sub
                    End If
                End If
            Next x
        End If


        'verifica se o campo verba está preenchido e se os campos operação e integral ou mensal estão preenchido
        If UBound6(LocAposentadoriaLiquida, 1) <> 0 Then
            ' AposentadoriaLiquida shares tgrAposentadoria and tab 1 with Aposentadoria.
            locControle = "AposentadoriaLiquida"
            For x = 1 To UBound6(LocAposentadoriaLiquida, 1)
                If LocAposentadoriaLiquida(x).campo1 <> "" Then
                    If LocAposentadoriaLiquida(x).campo3 = "+" Or LocAposentadoriaLiquida(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbExclamation)
                        tgrAposentadoria.Rows = UBound6(LocAposentadoriaLiquida, 1)
                        tgrAposentadoria.Refresh(0)
                        tgrAposentadoria.RowIndex = x
                        tgrAposentadoria.ColumnIndex = 3
                        Call zzzTrocaTab(picTabs, 1)
                        supVoltaCampo(tgrAposentadoria)
                        Exit Sub
                    End If
                    If UCase(LocAposentadoriaLiquida(x).campo4) = "M" Or UCase(LocAposentadoriaLiquida(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                        tgrAposentadoria.Rows = UBound6(LocAposentadoriaLiquida, 1)
                        tgrAposentadoria.Refresh(0)
                        tgrAposentadoria.RowIndex = x
                        tgrAposentadoria.ColumnIndex = 4
                        Call zzzTrocaTab(picTabs, 1)
                        supVoltaCampo(tgrAposentadoria)
                        Exit Sub
                    End If
                End If
            Next x
        End If

        'verifica se o campo verba está preenchido e se os campos operação e integral ou mensal estão preenchido
        If UBound6(LocPessoal, 1) <> 0 Then
            ' From here on, each list has a grid of its own. These blocks set RowIndex and
            ' ColumnIndex directly, without resetting Rows or calling Refresh first.
            locControle = "Pessoal"
            For x = 1 To UBound6(LocPessoal, 1)
                If LocPessoal(x).campo1 <> "" Then
                    If LocPessoal(x).campo3 = "+" Or LocPessoal(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbExclamation)
                        tgrPessoal.RowIndex = x
                        tgrPessoal.ColumnIndex = 3
                        Call zzzTrocaTab(picTabs, 3)
                        supVoltaCampo(tgrPessoal)
                        Exit Sub
                    End If
                    If UCase(LocPessoal(x).campo4) = "M" Or UCase(LocPessoal(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                        tgrPessoal.RowIndex = x
                        tgrPessoal.ColumnIndex = 4
                        Call zzzTrocaTab(picTabs, 3)
                        supVoltaCampo(tgrPessoal)
                        Exit Sub
                    End If
                End If
            Next x
        End If

        'verifica se o campo verba está preenchido e se os campos operação e integral ou mensal estão preenchido
        If UBound6(LocPatronal, 1) <> 0 Then
            ' Patronal rows are checked in tgrPatronal on tab 4.
            locControle = "Patronal"
            For x = 1 To UBound6(LocPatronal, 1)
                If LocPatronal(x).campo1 <> "" Then
                    If LocPatronal(x).campo3 = "+" Or LocPatronal(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbExclamation)
                        tgrPatronal.RowIndex = x
                        tgrPatronal.ColumnIndex = 3
                        Call zzzTrocaTab(picTabs, 4)
                        supVoltaCampo(tgrPatronal)
                        Exit Sub
                    End If
                    If UCase(LocPatronal(x).campo4) = "M" Or UCase(LocPatronal(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                        tgrPatronal.RowIndex = x
                        tgrPatronal.ColumnIndex = 4
                        Call zzzTrocaTab(picTabs, 4)
                        supVoltaCampo(tgrPatronal)
                        Exit Sub
                    End If
                End If
            Next x
        End If

        'verifica se o campo verba está preenchido e se os campos operação e integral ou mensal estão preenchido
        If UBound6(LocBeneficio, 1) <> 0 Then
            ' Beneficio rows are checked in tgrBeneficio on tab 5.
            locControle = "Beneficio"
            For x = 1 To UBound6(LocBeneficio, 1)
                If LocBeneficio(x).campo1 <> "" Then
                    If LocBeneficio(x).campo3 = "+" Or LocBeneficio(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbExclamation)
                        tgrBeneficio.RowIndex = x
                        tgrBeneficio.ColumnIndex = 3
                        Call zzzTrocaTab(picTabs, 5)
                        supVoltaCampo(tgrBeneficio)
                        Exit Sub
                    End If
                    If UCase(LocBeneficio(x).campo4) = "M" Or UCase(LocBeneficio(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                        tgrBeneficio.RowIndex = x
                        tgrBeneficio.ColumnIndex = 4
                        Call zzzTrocaTab(picTabs, 5)
                        supVoltaCampo(tgrBeneficio)
                        Exit Sub
                    End If
                End If
            Next x
        End If

        'verifica se o campo verba está preenchido e se os campos operação e integral ou mensal estão preenchido
        If UBound6(LocAmortizacao, 1) <> 0 Then
            ' Amortizacao rows are checked in the grid named trgAmortizacao on tab 6.
            locControle = "Amortizacao"
            For x = 1 To UBound6(LocAmortizacao, 1)
                If LocAmortizacao(x).campo1 <> "" Then
                    If LocAmortizacao(x).campo3 = "+" Or LocAmortizacao(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbExclamation)
                        trgAmortizacao.RowIndex = x
                        trgAmortizacao.ColumnIndex = 3
                        Call zzzTrocaTab(picTabs, 6)
                        supVoltaCampo(trgAmortizacao)
                        Exit Sub
                    End If
                    If UCase(LocAmortizacao(x).campo4) = "M" Or UCase(LocAmortizacao(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
                        trgAmortizacao.RowIndex = x
                        trgAmortizacao.ColumnIndex = 4
                        Call zzzTrocaTab(picTabs, 6)
                        supVoltaCampo(trgAmortizacao)
                        Exit Sub
                    End If
                End If
            Next x
        End If

        ' Authorization is asked only after every list has passed its checks, so a user without
        ' permission still sees the validation messages first. On refusal the mouse pointer is
        ' reset and nothing is written.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Everything from the delete to the commit runs in one transaction, so the table is either
        ' rebuilt as a whole or left as it was.
        Call supBeginTrans()

        'Deleta as verbas gravadas
        glbSQL = "DELETE from FuPrVerbas"

        ' The DELETE has no WHERE clause, so it removes every stored row of every cdTipo, and the
        ' table is rebuilt only from the ten lists. If this call returns False, the inserts are
        ' skipped and control drops past the End If into the error-classification lines below.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
        Else
            'Grava dados do Grid
            For x = 1 To UBound6(LocRemuneracao, 1)
                ' Remuneracao rows are stored with cdTipo 9. CdVerba comes from Val(campo1), so
                ' "25" becomes 25 and a code with no leading digits becomes 0. InDecimo is always
                ' 0 for this list.
                If LocRemuneracao(x).campo1 <> "" Then
                    glbSQL = "INSERT INTO FuPrVerbas ("
                    glbSQL = glbSQL & "cdTipo, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InDecimo, "
                    glbSQL = glbSQL & "InValor) VALUES ("
                    glbSQL = glbSQL & "9, "
                    glbSQL = glbSQL & Val(LocRemuneracao(x).campo1) & ", "
                    ' campo3 and campo4 go through supDuplicaAspas and are written between Chr(34)
                    ' double-quote characters. campo4 is upper-cased, so the stored value is "M"
                    ' or "I" whatever case was typed.
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocRemuneracao(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocRemuneracao(x).campo4)) & Chr(34) & ")"
                    ' If an insert fails, supRollback undoes the delete and every earlier insert,
                    ' and GoTo Sai skips the remaining lists, the log and the commit.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo Sai
                    End If
                End If
            Next x

            'Grava dados do Grid
            For x = 1 To UBound6(LocRemuneracaoLiquida, 1)
                ' RemuneracaoLiquida rows get cdTipo 10, built the same way as the cdTipo 9 rows.
                If LocRemuneracaoLiquida(x).campo1 <> "" Then
                    glbSQL = "INSERT INTO FuPrVerbas ("
                    glbSQL = glbSQL & "cdTipo, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InDecimo, "
                    glbSQL = glbSQL & "InValor) VALUES ("
                    glbSQL = glbSQL & "10, "
                    glbSQL = glbSQL & Val(LocRemuneracaoLiquida(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocRemuneracaoLiquida(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocRemuneracaoLiquida(x).campo4)) & Chr(34) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo Sai
                    End If
                End If
            Next x

            'Grava dados do Grid Pensao
            For x = 1 To UBound6(LocPensao, 1)
                ' Pensao rows get cdTipo 11.
                If LocPensao(x).campo1 <> "" Then
                    glbSQL = "INSERT INTO FuPrVerbas ("
                    glbSQL = glbSQL & "cdTipo, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InDecimo, "
                    glbSQL = glbSQL & "InValor) VALUES ("
                    glbSQL = glbSQL & "11, "
                    glbSQL = glbSQL & Val(LocPensao(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocPensao(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocPensao(x).campo4)) & Chr(34) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo Sai
                    End If
                End If
            Next x

            'Grava dados do Grid Pensao Liquida
            For x = 1 To UBound6(LocPensaoLiquida, 1)
                ' PensaoLiquida rows get cdTipo 12.
                If LocPensaoLiquida(x).campo1 <> "" Then
                    glbSQL = "INSERT INTO FuPrVerbas ("
                    glbSQL = glbSQL & "cdTipo, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InDecimo, "
                    glbSQL = glbSQL & "InValor) VALUES ("
                    glbSQL = glbSQL & "12, "
                    glbSQL = glbSQL & Val(LocPensaoLiquida(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocPensaoLiquida(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocPensaoLiquida(x).campo4)) & Chr(34) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo Sai
                    End If
                End If
            Next x

            'Grava dados do Grid Aposentadoria
            For x = 1 To UBound6(LocAposentadoria, 1)
                ' Aposentadoria rows get cdTipo 13.
                If LocAposentadoria(x).campo1 <> "" Then
                    glbSQL = "INSERT INTO FuPrVerbas ("
                    glbSQL = glbSQL & "cdTipo, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InDecimo, "
                    glbSQL = glbSQL & "InValor) VALUES ("
                    glbSQL = glbSQL & "13, "
                    glbSQL = glbSQL & Val(LocAposentadoria(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocAposentadoria(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocAposentadoria(x).campo4)) & Chr(34) & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo Sai
                    End If
                End If
            Next x

            'Grava dados do Grid Aposentadoria Liquida
            For x = 1 To UBound6(LocAposentadoriaLiquida, 1)
                ' AposentadoriaLiquida rows get cdTipo 14.
                If LocAposentadoriaLiquida(x).campo1 <> "" Then
                    glbSQL = "INSERT INTO FuPrVerbas ("
                    glbSQL = glbSQL & "cdTipo, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InDecimo, "
                    glbSQL = glbSQL & "InValor) VALUES ("
                    glbSQL = glbSQL & "14, "
                    glbSQL = glbSQL & Val(LocAposentadoriaLiquida(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocAposentadoriaLiquida(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocAposentadoriaLiquida(x).campo4)) & Chr(34) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo Sai
                    End If
                End If
            Next x

            'Grava dados do Grid Pessoal
            For x = 1 To UBound6(LocPessoal, 1)
                ' Pessoal rows get cdTipo 15. This is the only list whose InDecimo comes from the
                ' row itself, taken from campo5.
                If LocPessoal(x).campo1 <> "" Then
                    glbSQL = "INSERT INTO FuPrVerbas ("
                    glbSQL = glbSQL & "cdTipo, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InDecimo, "
                    glbSQL = glbSQL & "InValor) VALUES ("
                    glbSQL = glbSQL & "15, "
                    glbSQL = glbSQL & Val(LocPessoal(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocPessoal(x).campo3) & Chr(34) & ", "
                    ' campo5 is trimmed and upper-cased. Only "S" writes -1, the value of True in
                    ' Visual Basic. Blank or any other text writes 0. For example, " s " becomes
                    ' "S" and gives -1, while "N" gives 0.
                    If Trim(LocPessoal(x).campo5) = "" Then
                        glbSQL = glbSQL & "0, "
                    ElseIf Trim(UCase(LocPessoal(x).campo5)) = "S" Then
                        glbSQL = glbSQL & "-1, "
                    Else
                        glbSQL = glbSQL & "0, "
                    End If
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocPessoal(x).campo4)) & Chr(34) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo Sai
                    End If
                End If
            Next x

            'Grava dados do Grid Patronal
            For x = 1 To UBound6(LocPatronal, 1)
                ' Patronal rows get cdTipo 16, with InDecimo fixed at 0.
                If LocPatronal(x).campo1 <> "" Then
                    glbSQL = "INSERT INTO FuPrVerbas ("
                    glbSQL = glbSQL & "cdTipo, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InDecimo, "
                    glbSQL = glbSQL & "InValor) VALUES ("
                    glbSQL = glbSQL & "16, "
                    glbSQL = glbSQL & Val(LocPatronal(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocPatronal(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocPatronal(x).campo4)) & Chr(34) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo Sai
                    End If
                End If
            Next x

            'Grava dados do Grid Beneficio
            For x = 1 To UBound6(LocBeneficio, 1)
                ' Beneficio rows get cdTipo 17.
                If LocBeneficio(x).campo1 <> "" Then
                    glbSQL = "INSERT INTO FuPrVerbas ("
                    glbSQL = glbSQL & "cdTipo, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InDecimo, "
                    glbSQL = glbSQL & "InValor) VALUES ("
                    glbSQL = glbSQL & "17, "
                    glbSQL = glbSQL & Val(LocBeneficio(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocBeneficio(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocBeneficio(x).campo4)) & Chr(34) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo Sai
                    End If
                End If
            Next x

            'Grava dados do Grid Amortizacao
            For x = 1 To UBound6(LocAmortizacao, 1)
                ' Amortizacao rows get cdTipo 18, the last list written before the log.
                If LocAmortizacao(x).campo1 <> "" Then
                    glbSQL = "INSERT INTO FuPrVerbas ("
                    glbSQL = glbSQL & "cdTipo, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "InOperacao, "
                    glbSQL = glbSQL & "InDecimo, "
                    glbSQL = glbSQL & "InValor) VALUES ("
                    glbSQL = glbSQL & "18, "
                    glbSQL = glbSQL & Val(LocAmortizacao(x).campo1) & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocAmortizacao(x).campo3) & Chr(34) & ", "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocAmortizacao(x).campo4)) & Chr(34) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo Sai
                    End If
                End If
            Next x

            'Grava log
            supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOVERBASFUPR")

            ' The log call just above runs inside the transaction, before this commit. A commit is
            ' reached only when the delete and every insert succeeded.
            Call supCommitTrans()

' Sai is reached after a commit, or after a rollback from a failed insert. In both cases Grava is
' disabled and supFechaForm closes the form.
Sai:
            sbbButtonBar.ButtonEnabled("Grava") = False
            Call supFechaForm()
            ' This Exit Sub keeps the success and rollback paths out of the error-classification
            ' lines and the handler below.
            Exit Sub
        End If

        ' Reached only when the DELETE call returns False. The mouse pointer is restored and
        ' supVerificaErro classifies the current Err.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Result 1 runs Resume, result 2 clears the form through supLimpaForm, and any other
        ' result leaves the handler.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me)
            Case Else : Exit Sub
        End Select

        ' After the case-2 path, this Exit Sub stops execution from running into Trata_Erro.
        Exit Sub
' Only runtime errors raised in the body arrive here. supTrataErro is given Err and Nothing, and
' the handler then ends.
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
End Class
