' Handles the Grava button of frmSiprevVerbas in three stages: it validates the LocRemuneracao,
' LocBeneficio, LocPessoal and LocPatronal arrays that are paired with the grids on tabs 0 to 3,
' checks the user's permission, and then rewrites table SiprevVerbas inside one transaction. Each
' array maps to one cdTipo code from 9 to 20. For each code the handler deletes the stored rows
' and inserts one row per filled entry, taking CdVerba, InOperacao and InValor from campo1, campo3
' and campo4. Every array is read from index 1 up to its first entry with an empty campo1. Runtime
' errors go to TrataErro, failed deletes go to ErroGravacao, and failed inserts roll back and end
' at FimGravacao.
Imports GP.Comum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Class frmSiprevVerbas
    Inherits frmBase

    ''' <summary>
    ''' Runs when sbbButtonBar raises Grava. Validation, authorization and the database rewrite
    ''' happen in that order, and every failed check exits before supBeginTrans, so nothing is
    ''' written unless all checks pass.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Runtime errors raised anywhere in the handler jump to TrataErro at the end; the explicit
        ' GoTo ErroGravacao jumps are used only when a DELETE statement fails.
        On Error GoTo TrataErro
        ' Tab 0 is selected and LocControle is set to Remuneracao before any check runs, so the
        ' first tab is shown even when validation passes.
        picTabs.Tab = 0
        LocControle = "Remuneracao"
        picTabs.Tab = 0
        ' A grid that has a single row with a blank column 2 counts as empty. Remuneracao is the
        ' only group that must not be empty; the other three grids skip their checks in that
        ' state, but all twelve groups are still saved below.
        If tgrRemuneracao.Rows = 1 And tgrRemuneracao.ColumnText(2) = "" Then
            ' Every validation message here passes 48 as the supSMsgBox style, which is the VB
            ' exclamation-icon value.
            supSMsgBox("Verbas de Remuneração devem ser Informadas!", 48)
            ' supVoltaCampoComSSTab receives the tab control, the offending grid and the index of
            ' that grid's tab, here 0; each grid below is passed with its own tab index, from 1 to
            ' 3.
            supVoltaCampoComSSTab(picTabs, tgrRemuneracao, 0)
            Exit Sub
        Else
            ' Scans from index 1 up to UBound6 of the first dimension and stops at the first entry
            ' with an empty campo1. For example, with entries 1 and 2 filled and entry 3 blank,
            ' only 1 and 2 are checked, and later entries are neither checked nor saved.
            For x = 1 To UBound6(LocRemuneracao, 1)
                If LocRemuneracao(x).campo1 = "" Then
                    Exit For
                Else
                    ' The operation must be exactly + or -, with no trimming, so a value such as "
                    ' +" fails. It is checked before campo4, so a row that is wrong in both places
                    ' reports the operation first.
                    If LocRemuneracao(x).campo3 = "+" Or LocRemuneracao(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", 48)
                        ' Array index x is used directly as the grid row, which relies on entry x
                        ' being shown on grid row x; column 3 holds the operation.
                        tgrRemuneracao.RowIndex = x
                        tgrRemuneracao.ColumnIndex = 3
                        picTabs.Tab = 0
                        supVoltaCampoComSSTab(picTabs, tgrRemuneracao, 0)
                        Exit Sub
                    End If
                    If UCase(LocRemuneracao(x).campo4) = "M" Or UCase(LocRemuneracao(x).campo4) = "I" Then
                    Else
                        ' Column 4 holds the value type. LocControle is set again on this path so
                        ' that it matches the tab being focused.
                        supSMsgBox("Indique se valor integral ou mensal.", 48)
                        picTabs.Tab = 0
                        LocControle = "Remuneracao"
                        tgrRemuneracao.RowIndex = x
                        tgrRemuneracao.ColumnIndex = 4
                        supVoltaCampoComSSTab(picTabs, tgrRemuneracao, 0)
                        Exit Sub
                    End If
                End If
            Next
            ' Beneficio, on tab 1, is checked only after the Remuneracao loop finished without
            ' exiting, and it follows the same two rules. On failure it focuses tab 1.
            If TgrBeneficio.Rows = 1 And TgrBeneficio.ColumnText(2) = "" Then
            Else
                For x = 1 To UBound6(LocBeneficio, 1)
                    If LocBeneficio(x).campo1 = "" Then
                        Exit For
                    Else
                        ' The same + or - rule applies as for Remuneracao, pointing the cursor at
                        ' column 3 of the Beneficio grid.
                        If LocBeneficio(x).campo3 = "+" Or LocBeneficio(x).campo3 = "-" Then
                        Else
                            supSMsgBox("Indique a operação(+/-).", 48)
                            TgrBeneficio.RowIndex = x
                            TgrBeneficio.ColumnIndex = 3
                            picTabs.Tab = 1
                            supVoltaCampoComSSTab(picTabs, TgrBeneficio, 1)
                            Exit Sub
                        End If
                        If UCase(LocBeneficio(x).campo4) = "M" Or UCase(LocBeneficio(x).campo4) = "I" Then
                        Else
                            supSMsgBox("Indique se valor integral ou mensal.", 48)
                            TgrBeneficio.RowIndex = x
                            TgrBeneficio.ColumnIndex = 4
                            picTabs.Tab = 1
                            supVoltaCampoComSSTab(picTabs, TgrBeneficio, 1)
                            Exit Sub
                        End If
                    End If
                Next
            End If
        End If
        ' Pessoal, on tab 2, gets the same checks. This block sits outside the Remuneracao If, but
        ' it is only reached when no earlier check exited.
        If tgrPessoal.Rows = 1 And tgrPessoal.ColumnText(2) = "" Then
        Else
            For x = 1 To UBound6(LocPessoal, 1)
                If LocPessoal(x).campo1 = "" Then
                    Exit For
                Else
                    If LocPessoal(x).campo3 = "+" Or LocPessoal(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", 48)
                        tgrPessoal.RowIndex = x
                        tgrPessoal.ColumnIndex = 3
                        picTabs.Tab = 2
                        supVoltaCampoComSSTab(picTabs, tgrPessoal, 2)
                        Exit Sub
                    End If
                    If UCase(LocPessoal(x).campo4) = "M" Or UCase(LocPessoal(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", 48)
                        tgrPessoal.RowIndex = x
                        tgrPessoal.ColumnIndex = 4
                        picTabs.Tab = 2
                        supVoltaCampoComSSTab(picTabs, tgrPessoal, 2)
                        Exit Sub
                    End If
                End If
            Next
        End If
        ' Patronal, on tab 3, is the last group validated. The eight groups saved under cdTipo 13
        ' to 20 get no operation or value-type check, so their arrays are written as they stand,
        ' apart from the campo4 mapping applied during insertion.
        If tgrPatronal.Rows = 1 And tgrPatronal.ColumnText(2) = "" Then
        Else
            For x = 1 To UBound6(LocPatronal, 1)
                If LocPatronal(x).campo1 = "" Then
                    Exit For
                Else
                    If LocPatronal(x).campo3 = "+" Or LocPatronal(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", 48)
                        tgrPatronal.RowIndex = x
                        tgrPatronal.ColumnIndex = 3
                        picTabs.Tab = 3
                        supVoltaCampoComSSTab(picTabs, tgrPatronal, 3)
                        Exit Sub
                    End If
                    If UCase(LocPatronal(x).campo4) = "M" Or UCase(LocPatronal(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", 48)
                        tgrPatronal.RowIndex = x
                        tgrPatronal.ColumnIndex = 4
                        picTabs.Tab = 3
                        supVoltaCampoComSSTab(picTabs, tgrPatronal, 3)
                        Exit Sub
                    End If
                End If
            Next
        End If
        ' Permission is checked against the menu and the name of the clicked button only after
        ' validation, so data messages appear first. On refusal the mouse pointer is reset and
        ' nothing has been opened or written.
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' One transaction spans all twelve delete-and-insert pairs, so the commit at the end
        ' applies every group together.
        supBeginTrans()
        ' Each group is saved by deleting every stored row of its cdTipo and then inserting the
        ' current entries, so entries removed from an array also disappear from the table. cdTipo
        ' 9 holds the Remuneracao entries.
        glbSQL = "DELETE from SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 9 "
        ' supCreateRecordset runs the statement and signals failure by returning False. A failed
        ' DELETE goes to ErroGravacao instead of the rollback path that the inserts use.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
            GoTo ErroGravacao
        End If
        ' The same stop rule as in validation applies: entries after the first blank campo1 are
        ' not inserted.
        For x = 1 To UBound6(LocRemuneracao, 1)
            If LocRemuneracao(x).campo1 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO SiprevVerbas ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "9, "
            ' Val reads the leading numeric part of campo1, so "105" becomes 105, "12abc" becomes
            ' 12 and text with no leading digits becomes 0.
            glbSQL = glbSQL & Val(LocRemuneracao(x).campo1) & ", "
            ' Text values are wrapped in Chr(34) double quotes after passing through
            ' supDuplicaAspas.
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocRemuneracao(x).campo3) & Chr(34) & ", "
            If UCase(LocRemuneracao(x).campo4) = "INTEGRAL" Then
                LocRemuneracao(x).campo4 = "I"
            End If
            If UCase(LocRemuneracao(x).campo4) = "MENSAL" Then
                LocRemuneracao(x).campo4 = "M"
            End If
            ' Worked example: campo1 "105", campo3 "+" and campo4 "m" produce VALUES (9, 105, "+",
            ' "M"), because UCase is applied once more while building the statement.
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocRemuneracao(x).campo4)) & Chr(34) & ")"
            ' A failed INSERT calls supRollback and jumps to FimGravacao, which disables Grava in
            ' the same way as after a successful commit; no message is shown on this path.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
                supRollback()
                GoTo FimGravacao
            End If
        Next
        ' cdTipo 10 receives the Beneficio entries, using the same delete-then-insert pattern and
        ' the same failure handling.
        glbSQL = "DELETE from SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 10"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
            GoTo ErroGravacao
        End If
        For x = 1 To UBound6(LocBeneficio, 1)
            If LocBeneficio(x).campo1 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO SiprevVerbas ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "10, "
            glbSQL = glbSQL & Val(LocBeneficio(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocBeneficio(x).campo3) & Chr(34) & ", "
            If UCase(LocBeneficio(x).campo4) = "INTEGRAL" Then
                LocBeneficio(x).campo4 = "I"
            End If
            If UCase(LocBeneficio(x).campo4) = "MENSAL" Then
                LocBeneficio(x).campo4 = "M"
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocBeneficio(x).campo4)) & Chr(34) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
                supRollback()
                GoTo FimGravacao
            End If
        Next
        ' cdTipo 11 receives the Pessoal entries, using the same pattern.
        glbSQL = "DELETE from SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 11"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
            GoTo ErroGravacao
        End If
        For x = 1 To UBound6(LocPessoal, 1)
            If LocPessoal(x).campo1 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO SiprevVerbas ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "11, "
            glbSQL = glbSQL & Val(LocPessoal(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocPessoal(x).campo3) & Chr(34) & ", "
            If UCase(LocPessoal(x).campo4) = "INTEGRAL" Then
                LocPessoal(x).campo4 = "I"
            End If
            If UCase(LocPessoal(x).campo4) = "MENSAL" Then
                LocPessoal(x).campo4 = "M"
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocPessoal(x).campo4)) & Chr(34) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
                supRollback()
                GoTo FimGravacao
            End If
        Next
        ' cdTipo 12 receives the Patronal entries, the last of the four validated groups.
        glbSQL = "DELETE from SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 12"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
            GoTo ErroGravacao
        End If
        For x = 1 To UBound6(LocPatronal, 1)
            If LocPatronal(x).campo1 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO SiprevVerbas ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "12, "
            glbSQL = glbSQL & Val(LocPatronal(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocPatronal(x).campo3) & Chr(34) & ", "
            If UCase(LocPatronal(x).campo4) = "INTEGRAL" Then
                LocPatronal(x).campo4 = "I"
            End If
            If UCase(LocPatronal(x).campo4) = "MENSAL" Then
                LocPatronal(x).campo4 = "M"
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocPatronal(x).campo4)) & Chr(34) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
                supRollback()
                GoTo FimGravacao
            End If
        Next
        ' cdTipo 13 receives LocBasePatronal, the first group with no validation step. Its campo4
        ' can still arrive as a full word, and that word is mapped below.
        glbSQL = "DELETE from SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 13"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
            GoTo ErroGravacao
        End If
        For x = 1 To UBound6(LocBasePatronal, 1)
            If LocBasePatronal(x).campo1 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO SiprevVerbas ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "13, "
            glbSQL = glbSQL & Val(LocBasePatronal(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocBasePatronal(x).campo3) & Chr(34) & ", "
            ' Worked example: campo4 "Integral" becomes INTEGRAL under UCase, matches this test,
            ' and is stored back as I. An unrecognized value such as "x" matches neither test and
            ' is written as X.
            If UCase(LocBasePatronal(x).campo4) = "INTEGRAL" Then
                LocBasePatronal(x).campo4 = "I"
            End If
            If UCase(LocBasePatronal(x).campo4) = "MENSAL" Then
                LocBasePatronal(x).campo4 = "M"
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocBasePatronal(x).campo4)) & Chr(34) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
                supRollback()
                GoTo FimGravacao
            End If
        Next
        ' cdTipo 14 receives LocVlDevServPens, unvalidated, with the same mapping and failure
        ' handling.
        glbSQL = "DELETE from SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 14"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
            GoTo ErroGravacao
        End If
        For x = 1 To UBound6(LocVlDevServPens, 1)
            If LocVlDevServPens(x).campo1 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO SiprevVerbas ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "14, "
            glbSQL = glbSQL & Val(LocVlDevServPens(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocVlDevServPens(x).campo3) & Chr(34) & ", "
            If UCase(LocVlDevServPens(x).campo4) = "INTEGRAL" Then
                LocVlDevServPens(x).campo4 = "I"
            End If
            If UCase(LocVlDevServPens(x).campo4) = "MENSAL" Then
                LocVlDevServPens(x).campo4 = "M"
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocVlDevServPens(x).campo4)) & Chr(34) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
                supRollback()
                GoTo FimGravacao
            End If
        Next
        ' cdTipo 15 receives LocVlDifContrib, unvalidated, with the same mapping and failure
        ' handling.
        glbSQL = "DELETE from SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 15"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
            GoTo ErroGravacao
        End If
        For x = 1 To UBound6(LocVlDifContrib, 1)
            If LocVlDifContrib(x).campo1 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO SiprevVerbas ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "15, "
            glbSQL = glbSQL & Val(LocVlDifContrib(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocVlDifContrib(x).campo3) & Chr(34) & ", "
            If UCase(LocVlDifContrib(x).campo4) = "INTEGRAL" Then
                LocVlDifContrib(x).campo4 = "I"
            End If
            If UCase(LocVlDifContrib(x).campo4) = "MENSAL" Then
                LocVlDifContrib(x).campo4 = "M"
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocVlDifContrib(x).campo4)) & Chr(34) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
                supRollback()
                GoTo FimGravacao
            End If
        Next
        ' cdTipo 16 receives LocBaseCalculo, unvalidated, with the same mapping and failure
        ' handling.
        glbSQL = "DELETE from SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 16"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
            GoTo ErroGravacao
        End If
        For x = 1 To UBound6(LocBaseCalculo, 1)
            If LocBaseCalculo(x).campo1 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO SiprevVerbas ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "16, "
            glbSQL = glbSQL & Val(LocBaseCalculo(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocBaseCalculo(x).campo3) & Chr(34) & ", "
            If UCase(LocBaseCalculo(x).campo4) = "INTEGRAL" Then
                LocBaseCalculo(x).campo4 = "I"
            End If
            If UCase(LocBaseCalculo(x).campo4) = "MENSAL" Then
                LocBaseCalculo(x).campo4 = "M"
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocBaseCalculo(x).campo4)) & Chr(34) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
                supRollback()
                GoTo FimGravacao
            End If
        Next
        ' cdTipo 17 receives LocDecTerceiro, unvalidated, with the same mapping and failure
        ' handling.
        glbSQL = "DELETE from SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 17"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
            GoTo ErroGravacao
        End If
        For x = 1 To UBound6(LocDecTerceiro, 1)
            If LocDecTerceiro(x).campo1 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO SiprevVerbas ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "17, "
            glbSQL = glbSQL & Val(LocDecTerceiro(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocDecTerceiro(x).campo3) & Chr(34) & ", "
            If UCase(LocDecTerceiro(x).campo4) = "INTEGRAL" Then
                LocDecTerceiro(x).campo4 = "I"
            End If
            If UCase(LocDecTerceiro(x).campo4) = "MENSAL" Then
                LocDecTerceiro(x).campo4 = "M"
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocDecTerceiro(x).campo4)) & Chr(34) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
                supRollback()
                GoTo FimGravacao
            End If
        Next
        ' cdTipo 18 receives LocRemunBruta, unvalidated, with the same mapping and failure
        ' handling.
        glbSQL = "DELETE from SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 18"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
            GoTo ErroGravacao
        End If
        For x = 1 To UBound6(LocRemunBruta, 1)
            If LocRemunBruta(x).campo1 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO SiprevVerbas ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "18, "
            glbSQL = glbSQL & Val(LocRemunBruta(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocRemunBruta(x).campo3) & Chr(34) & ", "
            If UCase(LocRemunBruta(x).campo4) = "INTEGRAL" Then
                LocRemunBruta(x).campo4 = "I"
            End If
            If UCase(LocRemunBruta(x).campo4) = "MENSAL" Then
                LocRemunBruta(x).campo4 = "M"
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocRemunBruta(x).campo4)) & Chr(34) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
                supRollback()
                GoTo FimGravacao
            End If
        Next
        ' cdTipo 19 receives LocRemunCargo, unvalidated, with the same mapping and failure
        ' handling.
        glbSQL = "DELETE from SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 19"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
            GoTo ErroGravacao
        End If
        For x = 1 To UBound6(LocRemunCargo, 1)
            If LocRemunCargo(x).campo1 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO SiprevVerbas ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "19, "
            glbSQL = glbSQL & Val(LocRemunCargo(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocRemunCargo(x).campo3) & Chr(34) & ", "
            If UCase(LocRemunCargo(x).campo4) = "INTEGRAL" Then
                LocRemunCargo(x).campo4 = "I"
            End If
            If UCase(LocRemunCargo(x).campo4) = "MENSAL" Then
                LocRemunCargo(x).campo4 = "M"
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocRemunCargo(x).campo4)) & Chr(34) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
                supRollback()
                GoTo FimGravacao
            End If
        Next
        ' cdTipo 20 receives LocRemunContr, the last group written before the commit.
        glbSQL = "DELETE from SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 20"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
            GoTo ErroGravacao
        End If
        For x = 1 To UBound6(LocRemunContr, 1)
            If LocRemunContr(x).campo1 = "" Then
                Exit For
            End If
            glbSQL = "INSERT INTO SiprevVerbas ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & "20, "
            glbSQL = glbSQL & Val(LocRemunContr(x).campo1) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocRemunContr(x).campo3) & Chr(34) & ", "
            If UCase(LocRemunContr(x).campo4) = "INTEGRAL" Then
                LocRemunContr(x).campo4 = "I"
            End If
            If UCase(LocRemunContr(x).campo4) = "MENSAL" Then
                LocRemunContr(x).campo4 = "M"
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocRemunContr(x).campo4)) & Chr(34) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFOWD_RO, glbPlataforma) Then
                supRollback()
                GoTo FimGravacao
            End If
        Next
        ' The change is logged against the menu before the commit, and only on the path where
        ' every delete and insert succeeded.
        supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOVERBASTCESP")
        supCommitTrans()
' Reached after the commit or after a failed insert has been rolled back; both paths leave the
' Grava button disabled.
FimGravacao:
        sbbButtonBar.ButtonEnabled("Grava") = False
        Exit Sub
ErroGravacao:
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro decides the outcome from Err: a result of 2 clears the form through
        ' supLimpaForm before leaving, and any result other than 1 or 2 simply leaves the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select
' This is the target of the On Error GoTo for runtime errors. supTrataErro receives Err with
' Nothing as its second argument, and the handler then ends.
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub
End Class
