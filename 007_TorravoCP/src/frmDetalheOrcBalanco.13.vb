' Builds and prints a budget-expense report after the print button is pressed, validating the
' filter fields first and then assembling SQL text in the shared glbSQL variable. The chosen
' option picks the amount summed: the initial budget (option 0), the budget adjusted by
' supplements, special and extraordinary credits minus reductions up to the final month (option
' 1), or committed minus cancelled amounts from month 1 to the final month (option 2). Option 0
' also opens a second recordset of movement totals over the same grouping. The level field decides
' how many category columns, from 2 up to 7, take part in the selection, grouping and ordering.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Validation, logging and report configuration all run before any query is built, so a failed
    ''' check leaves no recordset open and writes no log entry.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ' Lets pending window messages run before the field values are read.
        VB6Methods.DoEvents6()
        ' Final month, organ and unit are mandatory; supCampoPreenchido is asked about each one,
        ' and an unfilled field ends the print silently.
        If supCampoPreenchido(mskdtMesFinal) = False OrElse supCampoPreenchido(mskcdOrgao) = False OrElse supCampoPreenchido(mskcdUnidade) = False Then
            Exit Sub
        End If

        ' Department is only required when the installation works with departments.
        If glbUsaDepartamento Then
            If supCampoPreenchido(mskcdDepartamento) = False Then
                Exit Sub
            End If
        End If

        ' An empty management-unit field falls back to glbCdUgCriacao, so the queries and the
        ' closing check below always get a unit code.
        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If

        ' Both conditions must hold for the unit to be checked: organ 5 with unit 12 is verified,
        ' but organ 99 or unit 9999 skips the lookup. An empty result from funVerificaUG means no
        ' matching unit, so focus returns to the unit field.
        If Not Val(mskcdOrgao.Text) = 99 And Not Val(mskcdUG.Text) = 9999 Then
            locExisteUG.Value = funVerificaUG(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdUG.Text))
            If Trim$(locExisteUG.Value) = "" Then
                supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", vbExclamation)
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
        End If

        'Encerramento mensal
        If Not optOpcao(0).Value Then
            ' Options 1 and 2 filter by month, so they need the monthly closing to permit the
            ' report; option 0 reads the budget without a month filter and skips this check.
            If Not fugEncerramentoMensalPodeEmitirRelatorio(Val(mskcdUG.Text), Val(mskdtMesFinal.Text), False, "", False, False) Then
                Exit Sub
            End If
        End If

        ' glbFuncao and glbServico describe the request for the consultation log written just
        ' below.
        glbFuncao = Me.Caption
        If optOpcao(0).Value Then
            glbServico = "Relatório: Opção Orçamento"
        Else
            ' Organ 99 and the unit sentinel (99 for a two-digit unit mask, otherwise 999) mean
            ' all and are left out of the text. For example, month 6, organ 2 and unit 999 with a
            ' three-digit mask gives "Relatório: mês 6, órgão 2 ".
            glbServico = "Relatório: mês " & mskdtMesFinal.Text & If(mskcdOrgao.Text <> "99", ", órgão " & mskcdOrgao.Text, " ") & If(Val(mskcdUnidade.Text) <> If(glbTamMascaraUnidade = 2, "99", "999"), ", unidade " & mskcdUnidade.Text, " ")
        End If

        ' A failed log write aborts printing before the button is disabled or the cursor changed.
        If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") = False Then
            Exit Sub
        End If

        ' Loads the settings for this report from the configuration database before the data is
        ' read.
        Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)

        ' Disabling the button keeps a second click from starting another run while the queries
        ' execute.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Options 0 and 1 read the Despesa and SaldoDespesa tables joined on expense code and
        ' management unit.
        If optOpcao(0).Value Or optOpcao(1).Value Then
            glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubprograma,"
            glbSQL = glbSQL & " cdDestino, cdprojetoAtividade, cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2,"
            ' Levels 3 to 7 add category columns 3 up to the chosen level; any other value keeps
            ' only levels 1 and 2. Each fragment ends with a comma because the summed column
            ' follows.
            If Val(mskcdNivel.Text) = 7 Then
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6, Despesa.cdCategoriaNivel7,"
            ElseIf Val(mskcdNivel.Text) = 6 Then
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6,"
            ElseIf Val(mskcdNivel.Text) = 5 Then
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5,"
            ElseIf Val(mskcdNivel.Text) = 4 Then
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
            ElseIf Val(mskcdNivel.Text) = 3 Then
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel3,"
            End If
            ' OrcadoEmpenhado is the single amount column name in every option, so the printing
            ' code reads the same field whatever option is chosen.
            If optOpcao(0).Value Then
                glbSQL = glbSQL & " Sum(vlOrcado) AS OrcadoEmpenhado"
            ElseIf optOpcao(1).Value Then
                glbSQL = glbSQL & " SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) AS OrcadoEmpenhado"
            End If
            glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            ' Only option 1 limits the balance months, accumulating from the start up to the final
            ' month; option 0 sums vlOrcado over all balance rows.
            If optOpcao(1).Value Then
                glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskdtMesFinal.Text)
            End If
            ' When the unit group is not consolidated, the rows are limited to the list of units
            ' in the group.
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            ' Organ 99 stands for all organs, so no organ filter is added.
            If Not Val(mskcdOrgao.Text) = 99 Then
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            End If
            ' The all-units sentinel depends on the unit mask width: 99 for two digits, 999
            ' otherwise.
            If Not Val(mskcdUnidade.Text) = If(glbTamMascaraUnidade = 2, "99", "999") Then
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            End If
            If glbUsaDepartamento Then
                ' The all-departments sentinel follows the department mask width: 99 for 2 digits,
                ' 999 for 3, and 9999 for any other width.
                If Not Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                    glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                End If
            End If
            ' GROUP BY must list exactly the non-summed SELECT columns, so it repeats the same
            ' level rule; here the fragments start with a comma because the base list ends without
            ' one. Level 5, for example, appends ",Despesa.cdCategoriaNivel3,
            ' Despesa.cdCategoriaNivel4, Despesa.cdCategoriaNivel5".
            glbSQL = glbSQL & " GROUP BY cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubprograma,"
            glbSQL = glbSQL & " cdDestino, cdprojetoAtividade, cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2"
            If Val(mskcdNivel.Text) = 7 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6, Despesa.cdCategoriaNivel7"
            ElseIf Val(mskcdNivel.Text) = 6 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6"
            ElseIf Val(mskcdNivel.Text) = 5 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5"
            ElseIf Val(mskcdNivel.Text) = 4 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4"
            ElseIf Val(mskcdNivel.Text) = 3 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3"
            End If
            ' Ordering follows the grouping columns, giving rows in organ, unit, department,
            ' program and category order.
            glbSQL = glbSQL & " ORDER BY cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubprograma,"
            glbSQL = glbSQL & " cdDestino, cdprojetoAtividade, cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2"
            If Val(mskcdNivel.Text) = 7 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6, Despesa.cdCategoriaNivel7"
            ElseIf Val(mskcdNivel.Text) = 6 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6"
            ElseIf Val(mskcdNivel.Text) = 5 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5"
            ElseIf Val(mskcdNivel.Text) = 4 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4"
            ElseIf Val(mskcdNivel.Text) = 3 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3"
            End If
        End If

        ' Option 2 replaces glbSQL completely and reads committed values from
        ' QueryDespesaDespesaSecundaria joined to SaldoDespesa.
        If optOpcao(2).Value Then
            glbSQL = "SELECT DISTINCT cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubprograma,"
            glbSQL = glbSQL & " cdDestino, cdprojetoAtividade, cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2,"
            If Val(mskcdNivel.Text) = 7 Then
                glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4,"
                glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7,"
            ElseIf Val(mskcdNivel.Text) = 6 Then
                glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4,"
                glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6,"
            ElseIf Val(mskcdNivel.Text) = 5 Then
                glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5,"
            ElseIf Val(mskcdNivel.Text) = 4 Then
                glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4,"
            ElseIf Val(mskcdNivel.Text) = 3 Then
                glbSQL = glbSQL & " cdCategoriaNivel3,"
            End If
            ' Committed minus cancelled gives the net committed amount for each group.
            glbSQL = glbSQL & " Sum(vlEmpenhado) - Sum(vlAnulado) AS OrcadoEmpenhado"
            glbSQL = glbSQL & " FROM QueryDespesaDespesaSecundaria, SaldoDespesa"
            glbSQL = glbSQL & " WHERE QueryDespesaDespesaSecundaria.cdDespesa = SaldoDespesa.cdDespesa"
            glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            ' Months 1 through the final month are included, so month 4 covers January to April.
            glbSQL = glbSQL & " AND dtMesMovimento BETWEEN 1 AND " & Val(mskdtMesFinal.Text)
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If Not Val(mskcdOrgao.Text) = 99 Then
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            End If
            If Not Val(mskcdUnidade.Text) = If(glbTamMascaraUnidade = 2, "99", "999") Then
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            End If
            If glbUsaDepartamento Then
                If Not Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                    glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                End If
            End If
            glbSQL = glbSQL & " GROUP BY cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubprograma,"
            glbSQL = glbSQL & " cdDestino, cdprojetoAtividade, cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2"
            If Val(mskcdNivel.Text) = 7 Then
                glbSQL = glbSQL & " ,cdCategoriaNivel3, cdCategoriaNivel4,"
                glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7"
            ElseIf Val(mskcdNivel.Text) = 6 Then
                glbSQL = glbSQL & " ,cdCategoriaNivel3, cdCategoriaNivel4,"
                glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6"
            ElseIf Val(mskcdNivel.Text) = 5 Then
                glbSQL = glbSQL & " ,cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5"
            ElseIf Val(mskcdNivel.Text) = 4 Then
                glbSQL = glbSQL & " ,cdCategoriaNivel3, cdCategoriaNivel4"
            ElseIf Val(mskcdNivel.Text) = 3 Then
                glbSQL = glbSQL & " ,cdCategoriaNivel3"
            End If
            ' Grouping also by SaldoDespesa.cdDespesa yields one sum per expense inside each key;
            ' DISTINCT then drops rows whose key columns and sum are identical.
            glbSQL = glbSQL & " ,SaldoDespesa.cdDespesa "
            glbSQL = glbSQL & " ORDER BY cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubprograma,"
            glbSQL = glbSQL & " cdDestino, cdprojetoAtividade, cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2"
            If Val(mskcdNivel.Text) = 7 Then
                glbSQL = glbSQL & " ,cdCategoriaNivel3, cdCategoriaNivel4,"
                glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7"
            ElseIf Val(mskcdNivel.Text) = 6 Then
                glbSQL = glbSQL & " ,cdCategoriaNivel3, cdCategoriaNivel4,"
                glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6"
            ElseIf Val(mskcdNivel.Text) = 5 Then
                glbSQL = glbSQL & " ,cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5"
            ElseIf Val(mskcdNivel.Text) = 4 Then
                glbSQL = glbSQL & " ,cdCategoriaNivel3, cdCategoriaNivel4"
            ElseIf Val(mskcdNivel.Text) = 3 Then
                glbSQL = glbSQL & " ,cdCategoriaNivel3"
            End If
        End If

        ' A failed query restores the cursor and ends the print without a message.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma, snpRelatorio) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Option 0 builds a second query over the Movimento table with the same columns, filters
        ' and grouping, so its rows line up with those of snpRelatorio. glbSQL can be reused here
        ' because snpRelatorio was already opened from the first text.
        If optOpcao(0).Value Then
            glbSQL = "SELECT cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubprograma,"
            glbSQL = glbSQL & " cdDestino, cdprojetoAtividade, cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2,"
            If Val(mskcdNivel.Text) = 7 Then
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6, Despesa.cdCategoriaNivel7,"
            ElseIf Val(mskcdNivel.Text) = 6 Then
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6,"
            ElseIf Val(mskcdNivel.Text) = 5 Then
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5,"
            ElseIf Val(mskcdNivel.Text) = 4 Then
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
            ElseIf Val(mskcdNivel.Text) = 3 Then
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel3,"
            End If
            glbSQL = glbSQL & " Sum(vlMovimento) AS OrcadoEmpenhado "
            glbSQL = glbSQL & " FROM Despesa, Movimento"
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = Movimento.cdDespesa"
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora"
            ' Only movements with these three system history codes are summed.
            glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552,553)"
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If Not Val(mskcdOrgao.Text) = 99 Then
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            End If
            If Not Val(mskcdUnidade.Text) = If(glbTamMascaraUnidade = 2, "99", "999") Then
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            End If
            If glbUsaDepartamento Then
                If Not Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                    glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                End If
            End If
            glbSQL = glbSQL & " GROUP BY cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubprograma,"
            glbSQL = glbSQL & " cdDestino, cdprojetoAtividade, cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2"
            If Val(mskcdNivel.Text) = 7 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6, Despesa.cdCategoriaNivel7"
            ElseIf Val(mskcdNivel.Text) = 6 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6"
            ElseIf Val(mskcdNivel.Text) = 5 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5"
            ElseIf Val(mskcdNivel.Text) = 4 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4"
            ElseIf Val(mskcdNivel.Text) = 3 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3"
            End If
            glbSQL = glbSQL & " ORDER BY cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubprograma,"
            glbSQL = glbSQL & " cdDestino, cdprojetoAtividade, cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2"
            If Val(mskcdNivel.Text) = 7 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6, Despesa.cdCategoriaNivel7"
            ElseIf Val(mskcdNivel.Text) = 6 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5, Despesa.cdCategoriaNivel6"
            ElseIf Val(mskcdNivel.Text) = 5 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel5"
            ElseIf Val(mskcdNivel.Text) = 4 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3, Despesa.cdCategoriaNivel4"
            ElseIf Val(mskcdNivel.Text) = 3 Then
                glbSQL = glbSQL & " ,Despesa.cdCategoriaNivel3"
            End If
            ' snpDespesaCorrecao is opened only for option 0.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma, snpDespesaCorrecao) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If
        ' An empty main recordset shows a message instead of printing; the correction recordset is
        ' not checked.
        If snpRelatorio.EOF Then
            supSMsgBox("M1950 - Não possui registros a serem impressos!", vbExclamation)
        Else
            Call ImprimeRelatorio()
        End If

        ' The cursor is restored and the recordsets closed whether or not anything was printed.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        snpRelatorio.Close()
        ' snpDespesaCorrecao is closed only under option 0, the only case in which it was opened.
        If optOpcao(0).Value Then
            snpDespesaCorrecao.Close()
        End If
        ' The form is cleared once the print run ends.
        supLimpaForm(Me)
    End Sub

End Class
