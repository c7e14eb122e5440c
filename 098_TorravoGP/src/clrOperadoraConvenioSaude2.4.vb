' Handlers for a screen that maintains a health-plan operator and its settings for one month. The
' CNPJ field is validated when the user leaves it. The plan lookups fill shared global variables
' (glbTituloConsulta, glbSQL, glbConnect and others), then call supConsultaTabela and read the
' chosen code back from glbItemSelect. Leaving the plan field scans glfTabPlano to decide whether
' the participation controls can be edited. The delete button removes the selected month's rows
' from several tables in one transaction. For a month at or before glbDtRef, it first refuses if
' any beneficiary uses the operator, and it may then delete the operator itself.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Math
Imports SULibrary
Imports SUControls

Partial Public Class clrOperadoraConvenioSaude2
    Inherits SUControlador

    ''' <summary>
    ''' Runs the CNPJ checks in order of cost: the generic field check, then the check-digit test,
    ''' then a database lookup for duplicates. Any failure shows a message, calls supVoltaCampo on
    ''' the mask and stops.
    ''' </summary>
    Sub msknrCNPJ_Leave()

        Try

            If Not supValidaCampo(CnpjMask) Then
                Exit Sub
            End If

            ' When focus is moving to the button bar, all checks are skipped, so a toolbar action
            ' is not blocked by a wrong or half-typed CNPJ.
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            ' An empty CNPJ is accepted here without a message; only a filled value goes on to be
            ' checked.
            If Not supCampoPreenchido(CnpjMask) Then
                Exit Sub
            End If

            If Not supValidaCGC(CnpjMask) Then
                supSMsgBox("Número CNPJ não está correto.", vbExclamation)
                supVoltaCampo(CnpjMask)
                Exit Sub
            Else
                ' This runs only after the check digits pass, so the database is only queried for
                ' a CNPJ that is well formed.
                If funChecaCNPJ() Then
                    supSMsgBox("Número CNPJ já utilizado em uma Operadora de Plano de Saúde.", vbExclamation)
                    supVoltaCampo(CnpjMask)
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when another operator already stores this CNPJ. It returns False when there is
    ''' no match, when the query cannot be opened, and when an error is caught, because the result
    ''' is set to False before anything else runs.
    ''' </summary>
    Private Function funChecaCNPJ() As Boolean

        Dim dbaRegistro As DAORecordset

        Try

            funChecaCNPJ = False

            ' The cdOperadora <> filter leaves out the record being edited, so saving an existing
            ' operator with its own CNPJ is not reported as a duplicate. Val turns an empty code
            ' into 0. The CNPJ text is placed in the SQL without quotes, so nrCNPJ is compared as
            ' a number.
            If supCreateRecordset("SELECT * " & vbNewLine _
                                & "                                    FROM OperadoraConvenio " & vbNewLine _
                                & "                                   WHERE nrCNPJ       = " & CnpjMask.Text & " " & vbNewLine _
                                & "                                     AND cdOperadora <> " & Val(mskcdOperadora.Text),
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, dbaRegistro) Then
                ' Any row at all is enough; the columns fetched by SELECT * are never read.
                If Not dbaRegistro.EOF Then
                    funChecaCNPJ = True
                End If

                dbaRegistro.Close()

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Opens the generic lookup for plans of this operator that have a row for the chosen month and
    ''' where the company takes part. A month must be filled first, since it builds the date filter.
    ''' </summary>
    Sub mskPlanoBaseEmp_ButtonClick()

        Try

            If Not supCampoPreenchido(MonthYearMask) Then
                Exit Sub
            End If

            ' The Finally block resets the pointer, so it is restored on every exit, including the
            ' early ones below.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Plano de Saúde"
            glbNomeTabela = "OperadoraPlano"
            glbCampo = "[cdPlano] [dsPlano]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdPlano"
            glbSQL = ""

            ' With platform 1, the lookup opens the database by name; any other platform uses the
            ' ODBC connect string. The unused global in each branch is blanked so a value from an
            ' earlier lookup is not reused.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            ' "01/" is put before the month/year text to get the first day of the month. It is
            ' formatted MM/DD/YYYY inside # delimiters, which is the date-literal form this SQL
            ' uses. inEmpresaParticipa = -1 keeps only plans whose flag is True, since True is
            ' stored as -1.
            glbSQL = "SELECT DISTINCT OperadoraPlano.cdPlano AS cdPlano, OperadoraPlano.dsPlano " & vbNewLine _
                   & "                         FROM OperadoraPlano, OperadoraPlanoMes " & vbNewLine _
                   & "                        WHERE OperadoraPlano.cdOperadora        = OperadoraPlanoMes.cdOperadora " & vbNewLine _
                   & "                          AND OperadoraPlano.cdPlano            = OperadoraPlanoMes.cdPlano" & vbNewLine _
                   & "                          AND OperadoraPlano.cdOperadora        =  " & Val(mskcdOperadora.Text) & " " & vbNewLine _
                   & "                          AND OperadoraPlanoMes.dtMesAno        = #" & VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0) & "# " & vbNewLine _
                   & "                          AND OperadoraPlano.inEmpresaParticipa = -1" & vbNewLine _
                   & "                     ORDER BY dsPlano"
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was chosen in the lookup, so the field keeps
            ' its old text and supVoltaCampo is called.
            If glbItemSelect <> "" Then
                mskPlanoBaseEmp.Text = glbItemSelect
            Else
                supVoltaCampo(mskPlanoBaseEmp)
                Exit Sub
            End If

            If mskPlanoBaseEmp.Text = "" Then
                supVoltaCampo(mskPlanoBaseEmp)
            End If

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Adds every FaixaParticipacaoEmpresaFaixa row for this operator, month and plan to
    ''' glfTabFaixa. Entries already in the array are kept, and the new rows go after them.
    ''' </summary>
    Private Sub subDetalhesPlanoFaixa(ByVal parPlano As Short)

        Dim dbaFaixaParticipacaoEmpresaFaixa As DAORecordset

        Try

            If supCreateRecordset("SELECT DISTINCT * " & vbNewLine _
                               & "                        FROM FaixaParticipacaoEmpresaFaixa " & vbNewLine _
                               & "                       WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine _
                               & "                         AND dtMesAno    = #" & VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0) & "# " & vbNewLine _
                               & "                         AND cdPlano     =  " & parPlano,
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, dbaFaixaParticipacaoEmpresaFaixa) Then

                Do While Not dbaFaixaParticipacaoEmpresaFaixa.EOF

                    ' The array grows by one slot per row with ReDim Preserve. Each campo field is
                    ' then written to that new last slot, so 3 rows add 3 entries at the end.
                    ReDim Preserve glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1) + 1)

                    glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1)).campo1 = dbaFaixaParticipacaoEmpresaFaixa("cdEstruturaSalarial").Value
                    glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1)).campo2 = dbaFaixaParticipacaoEmpresaFaixa("cdGrupoFaixaSalarial").Value
                    glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1)).campo3 = dbaFaixaParticipacaoEmpresaFaixa("nrSequenciaFaixa").Value
                    glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1)).campo4 = dbaFaixaParticipacaoEmpresaFaixa("nrSequenciaFaixaLimite").Value
                    glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1)).campo5 = dbaFaixaParticipacaoEmpresaFaixa("vlDe").Value
                    glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1)).campo6 = dbaFaixaParticipacaoEmpresaFaixa("vlAte").Value
                    glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1)).campo7 = dbaFaixaParticipacaoEmpresaFaixa("vlValor").Value
                    glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1)).campo8 = dbaFaixaParticipacaoEmpresaFaixa("vlValorDependente").Value

                    ' The checkbox is set again on every row, so the last row read decides its
                    ' final state. With no rows, it keeps its previous value.
                    chkDefPartSeqFaSal.Value = dbaFaixaParticipacaoEmpresaFaixa("inDefineParticipacaoSequenciaFaixaSalarial").Value

                    dbaFaixaParticipacaoEmpresaFaixa.MoveNext()

                Loop

            End If

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            ' The recordset is closed in Finally so it is released on both success and error. The
            ' Nothing test covers the case where supCreateRecordset never opened it.
            If dbaFaixaParticipacaoEmpresaFaixa IsNot Nothing Then
                dbaFaixaParticipacaoEmpresaFaixa.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the plan data through subBuscaPlano, then decides whether the dependent-range
    ''' checkbox, the salary-sequence checkbox and the participation grid can be edited.
    ''' </summary>
    Sub mskPlanoBaseEmp_Leave()

        Dim sht As Short

        Try

            If Not supValidaCampo(mskPlanoBaseEmp) Then
                Exit Sub
            End If

            subBuscaPlano()

            ' Walks glfTabPlano from index 1. If the array has no entry at index 1 or above, the
            ' loop does not run and the three controls keep their current state.
            For sht = 1 To VB6ArrayMethods.UBound6(glfTabPlano, 1)

                ' The first entry with an empty campo5 ends the scan. The controls then stay as
                ' the previous iteration left them, or unchanged if this is the first entry.
                If glfTabPlano(sht).campo5 = "" Then
                    Exit Sub
                End If

                If glfTabPlano(sht).campo5 = "-1" Or Val(mskPlanoBaseEmp.Text) = 0 Then
                    chkDeAteNumDep.Enabled = True
                    chkDefPartSeqFaSal.Enabled = True
                    trgPartEmpresa.Editable = True
                    Exit For
                Else
                    chkDeAteNumDep.Enabled = False
                    chkDefPartSeqFaSal.Enabled = False
                    trgPartEmpresa.Editable = False
                End If

            Next

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' A second plan lookup that lists only plans with participation ranges for the month. After a
    ''' choice, it reloads the plan data with subBuscaPlano.
    ''' </summary>
    Sub ocxFocuslessButton1_Click()

        Try

            If Not supCampoPreenchido(MonthYearMask) Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Planos de Saúde com Definição de Faixas de Participação"
            glbNomeTabela = "OperadoraPlano"
            glbCampo = "[cdPlano] [dsPlano]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdPlano"
            glbSQL = ""

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbSQL = "SELECT DISTINCT OperadoraPlano.cdPlano AS cdPlano,OperadoraPlano.dsPlano " & vbNewLine _
                   & "                         FROM FaixaParticipacaoEmpresaFaixa, OperadoraPlano, OperadoraPlanoMes " & vbNewLine _
                   & "                        WHERE OperadoraPlano.cdOperadora                = " & Val(mskcdOperadora.Text) & vbNewLine _
                   & "                          AND OperadoraPlano.cdOperadora                = OperadoraPlanoMes.cdOperadora" & vbNewLine _
                   & "                          AND FaixaParticipacaoEmpresaFaixa.cdOperadora = OperadoraPlanoMes.cdOperadora" & vbNewLine _
                   & "                          AND FaixaParticipacaoEmpresaFaixa.cdPlano     = OperadoraPlano.cdPlano" & vbNewLine _
                   & "                          AND FaixaParticipacaoEmpresaFaixa.dtMesAno    = OperadoraPlanoMes.dtMesAno" & vbNewLine _
                   & "                          AND FaixaParticipacaoEmpresaFaixa.dtMesAno    = #" & VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0) & "# " & vbNewLine _
                   & "                   UNION" & vbNewLine _
                   & "                       SELECT DISTINCT 0 AS cdPlano, 'Todos os Planos' AS dsPlano " & vbNewLine _
                   & "                         FROM FaixaParticipacaoEmpresaFaixa " & vbNewLine _
                   & "                        WHERE FaixaParticipacaoEmpresaFaixa.cdPlano     = 0" & vbNewLine _
                   & "                          AND FaixaParticipacaoEmpresaFaixa.cdOperadora = " & Val(mskcdOperadora.Text) & vbNewLine _
                   & "                          AND FaixaParticipacaoEmpresaFaixa.dtMesAno    = #" & VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0) & "#" & vbNewLine _
                   & "                     ORDER BY OperadoraPlano.dsPlano "

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskPlanoBaseEmp.Text = glbItemSelect
            Else
                supVoltaCampo(mskPlanoBaseEmp)
                ' There is no Finally here, so the pointer is reset by hand on this exit and again
                ' after a normal selection.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskPlanoBaseEmp.Text = "" Then
                supVoltaCampo(mskPlanoBaseEmp)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' subBuscaPlano runs only after a plan was chosen; the early exit above skips it.
            subBuscaPlano()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the percentage frame and the company base-pay field, only when this option is the
    ''' selected one.
    ''' </summary>
    Sub optMensPerc_Click()

        Try

            If optMensPerc.Value = True Then

                fraMensPerc.Visible = True
                mskcdVerbaBaseEmpresa.Visible = True

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Hides the same two controls that optMensPerc_Click shows, when the fixed-value option is
    ''' selected.
    ''' </summary>
    Sub optMensValor_Click()

        Try

            If optMensValor.Value = True Then

                fraMensPerc.Visible = False
                mskcdVerbaBaseEmpresa.Visible = False

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the operator's data for the chosen month. The month check and the user's
    ''' confirmation run before the Try block, so declining exits without the hourglass or error
    ''' handling.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        If Not supCampoPreenchido(MonthYearMask) Then
            Exit Sub
        End If

        Dim objVerba As clsVerba

        Dim blnConfirmaExcluir As Boolean

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' A failed authorization check exits here; the Finally block still restores the mouse
            ' pointer.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' True means only the month's rows are deleted. It is set to False only for a month at
            ' or before the reference month once no beneficiary uses the operator. That False
            ' value also lets the operator record itself be deleted.
            blnConfirmaExcluir = True

            ' Dates are compared as yyyymmdd strings, a fixed-width form whose text order matches
            ' date order. The inner block runs when the chosen month is before glbDtRef's. It also
            ' runs when the months are equal and VerificaCalculoFechado(0, 9) returns True.
            If Not ((VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "yyyymmdd", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyymmdd", 0, 0)) Or
                    (VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "yyyymmdd", 0, 0) = VB6Methods.Format6(glbDtRef, "yyyymmdd", 0, 0) And Not VerificaCalculoFechado(0, 9))) Then

                ' This call passes no recordset variable, so its result is read from glbSnapShot.
                ' It checks for beneficiaries in every month, not just the chosen one.
                If Not supCreateRecordset("SELECT TOP 1 cdOperadora " & vbNewLine _
                                  & "                            FROM PlanoBeneficiarioDep " & vbNewLine _
                                  & "                           WHERE cdOperadora = " & Val(mskcdOperadora.Text),
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      CType(2, TipoRecordset), glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    supSMsgBox("Existe algum beneficiário que tem este convênio! Não será possível excluí-lo.", vbInformation)
                    Exit Sub
                End If

                blnConfirmaExcluir = False

            End If

            Try

                ' The deletes below share one transaction. A failed step calls supRollback, and an
                ' exception is rolled back in the inner Catch and then rethrown to the outer
                ' handler.
                supBeginTrans()

                If Not supCreateRecordset("DELETE * " & vbNewLine _
                                    & "                             FROM OperadoraPlanoMes " & vbNewLine _
                                    & "                            WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine _
                                    & "                              AND dtMesAno    = #" & VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                If Not supCreateRecordset("DELETE *  " & vbNewLine _
                                    & "                             FROM OperadoraPlanoFaixas  " & vbNewLine _
                                    & "                            WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine _
                                    & "                              AND dtMesAno    = #" & VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    supRollback()
                End If

                If Not supCreateRecordset("DELETE * " & vbNewLine _
                                    & "                             FROM OperadoraPlanoPercentual " & vbNewLine _
                                    & "                            WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine _
                                    & "                              AND dtMesAno    = #" & VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                If Not supCreateRecordset("DELETE * " & vbNewLine _
                                    & "                             FROM OperadoraConvenioVerba " & vbNewLine _
                                    & "                            WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine _
                                    & "                              AND dtMesAno    = #" & VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'Verifica se existe verbas tendo o convênio
                If Not blnConfirmaExcluir Then
                    ' This runs after the month's OperadoraConvenioVerba rows are gone, so it
                    ' looks for verba rows left in other months. Only when none remain are the
                    ' operator's plans and the operator record deleted.
                    If Not supCreateRecordset("SELECT TOP 1 cdOperadora " & vbNewLine _
                                            & "                                 FROM OperadoraConvenioVerba " & vbNewLine _
                                            & "                                WHERE cdOperadora = " & Val(mskcdOperadora.Text),
                                               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF Then
                        ' OperadoraPlano is deleted before OperadoraConvenio, for all months of
                        ' this operator.
                        If Not supCreateRecordset("DELETE * " & vbNewLine _
                                            & "                                     FROM OperadoraPlano " & vbNewLine _
                                            & "                                    WHERE cdOperadora = " & Val(mskcdOperadora.Text),
                                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                        If Not supCreateRecordset("DELETE * " & vbNewLine _
                                            & "                                     FROM OperadoraConvenio " & vbNewLine _
                                            & "                                    WHERE cdOperadora = " & Val(mskcdOperadora.Text),
                                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If

                End If

                If Not supCreateRecordset("DELETE * " & vbNewLine _
                                    & "                             FROM FaixaParticipacaoEmpresaFaixa " & vbNewLine _
                                    & "                            WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine _
                                    & "                              AND dtMesAno    = #" & VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Removes the formula link for the employee base-pay verba typed on the form,
                ' inside the same transaction. A failure rolls back everything deleted above and
                ' shows the message from objVerba.Erro(2).
                objVerba = New clsVerba

                If Not objVerba.PlanoSaudeDesvinculaFormula(CType(Val(mskcdVerbaBaseFuncionario.Text), Integer)) Then
                    supRollback()
                    supSMsgBox("Ocorreu erro na desvinculação da fórmula. " & objVerba.Erro(2), vbExclamation)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    objVerba = Nothing
                    Exit Sub
                Else
                    objVerba = Nothing
                End If

                ' Two log entries are written before the commit: one for the month's verba rows
                ' and one for the operator. Both are written whether or not the operator record
                ' itself was deleted.
                supLogAtualizacao(sbbButtonBar.Menu,
                                   "EXC OperadoraConvenioVerba - cdOperadora: " & Val(mskcdOperadora.Text) & ", " _
                                 & "dtMesAno = #" & VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#")
                supLogAtualizacao(sbbButtonBar.Menu,
                                  "EXC OperadoraConvenio - cdOperadora: " & Val(mskcdOperadora.Text))

                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' The form is cleared only after the commit succeeds; a rolled-back or failed delete
            ' leaves the screen as it was.
            supLimpaForm(Form)
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

End Class
