' Builds and prints an expense comparison report after the user clicks Imprime. It validates the
' form fields, checks the management unit and whether the month can be reported, and logs the
' query. It then loads the expense categories and the bodies with balances into snpCategoria and
' snpOrgao. Next it creates the temporary query or view QueryValoresAnexo11, which joins main and
' secondary expenses. If that view has rows, printing goes to funImprimeAnexo11, and afterwards
' the view is dropped, the recordsets are closed and the button is re-enabled. The database
' globals and the view name are shared state, so the steps must run in this order.
Option Strict Off
Option Explicit On

Imports CP.Negocio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Enumeracao
Imports System.Data.Common
Imports System.Data.OleDb
Imports GARMETIX.Financeira.CP.Dominio.Repositorio
Imports GARMETIX.Financeira.Dados.Repositorios
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio.Core.Contratos.Servicos

Partial Public Class frmComparativoDespesa
    Inherits SUControls.SUForm
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' intUG and intMes feed only the monthly-closing check; the Long copies are spliced as
        ' literals into the SQL text below.
        Dim intUG As Short
        Dim intMes As Short
        Dim lngMesInicial As Long
        Dim lngMesFinal As Long
        Dim lngOrgao As Long
        Dim lngUnidade As Long
        Dim lngDepartamento As Long


        ' Each required field is checked in screen order, and the first empty one stops the run;
        ' the department field is required only when glbUsaDepartamento is set.
        If Not supCampoPreenchido(mskdtMesInicial) Then Exit Sub
        If Not supCampoPreenchido(mskDtMesFinal) Then Exit Sub

        If Not supCampoPreenchido(mskcdOrgao) Then Exit Sub

        If Not supCampoPreenchido(mskCdUnidade) Then Exit Sub

        If glbUsaDepartamento Then
            If Not supCampoPreenchido(mskcdDepartamento) Then Exit Sub
        End If

        If Not supCampoPreenchido(mskcdNivel) Then Exit Sub
        If Not supCampoPreenchido(mskNrPaginaInicial) Then Exit Sub

        Call PeriodoPorExtenso()

        ' An empty UG field is filled with glbCdUgCriacao and then validated against the
        ' unit-group rules. A failed validation aborts before any query runs.
        If mskcdUG.Text = "" Then
            mskcdUG.Text = glbCdUgCriacao
            If Not clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
                Exit Sub
            End If
        End If

        ' The unit lookup is skipped when the body code is 99 or the UG code is 9999. Otherwise
        ' funVerificaUG must return a non-blank value for the body/unit/UG triple, or focus
        ' returns to the UG field.
        If Val(mskcdOrgao.Text) <> 99 And Val(mskcdUG.Text) <> 9999 Then
            locExisteUG.Value = funVerificaUG(Val(mskcdOrgao.Text), Val(mskCdUnidade.Text), Val(mskcdUG.Text))

            If Trim(locExisteUG.Value) = "" Then
                Call supSMsgBox("Dados incorretos para a unidade gestora informada!", vbExclamation)
                Call supVoltaCampo(mskcdUG)
                Exit Sub
            End If
        End If

        intUG = Val(mskcdUG.Text)
        intMes = Val(mskDtMesFinal.Text)

        ' Val returns 0 for empty or non-numeric text, so an unused department field yields 0.
        ' That 0 is only spliced into SQL when the department filters apply.
        lngMesInicial = CLng(Val(Me.mskdtMesInicial.Text))
        lngMesFinal = CLng(Val(Me.mskDtMesFinal.Text))
        lngOrgao = CLng(Val(Me.mskcdOrgao.Text))
        lngUnidade = CLng(Val(Me.mskCdUnidade.Text))
        lngDepartamento = CLng(Val(Me.mskcdDepartamento.Text))

        ' The closing check receives the UG and the final month; a False result ends the run
        ' before any database switch or logging happens.
        If Not fugEncerramentoMensalPodeEmitirRelatorio(intUG, intMes, False, "", False, False) Then
            Exit Sub
        End If

        ' Under the IAcetil entry point the shared database globals are pointed at the CP database
        ' for this run and switched back to the IA ones at the end.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

        glbFuncao = Me.Caption

        ' Builds the audit text from the field values. For example, months 01 to 03, body 02 and
        ' unit 99 with a two-digit unit mask give "Relatório: mês 01 a 03, órgão 02 ": the unit
        ' part becomes a blank because 99 matches the mask-based code.
        glbServico = "Relatório: mês " & Me.mskdtMesInicial.Text & If(Me.mskDtMesFinal.Text <> Me.mskdtMesInicial.Text, " a " & Me.mskDtMesFinal.Text, " ") & If(Me.mskcdOrgao.Text <> "99", ", órgão " & Me.mskcdOrgao.Text, " ") & If(Me.mskCdUnidade.Text <> If(glbTamMascaraUnidade = 2, "99", "999"), ", unidade " & Me.mskCdUnidade.Text, " ")

        'Auditoria Logs
        If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") = False Then
            Exit Sub
        End If

        ' Loads the configuration for loccdRelatorio from the CP ODBC connection before any report
        ' data is read.
        Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseCPODBC)

        ' The Imprime button stays disabled until cleanup, so a second click cannot rebuild the
        ' shared view while it is in use.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Loads every expense nature with its code split into levels 1 to 8 by
        ' dbo.funRetornaNivel. The LEFT JOIN keeps natures that have no expense, and DISTINCT
        ' collapses the duplicates the join produces for natures with many expenses.
        If supConsultaSQL("SELECT DISTINCT dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) cdCategoriaNivel1," & _
                  "               dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,2) cdCategoriaNivel2," & _
                  "               dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3) cdCategoriaNivel3," & _
                  "               dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4) cdCategoriaNivel4," & _
                  "               dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5) cdCategoriaNivel5," & _
                  "               dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,6) cdCategoriaNivel6," & _
                  "               dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,7) cdCategoriaNivel7," & _
                  "               dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,8) cdCategoriaNivel8," & _
                  "               Natureza.cdNaturezaDespesa, " & _
                  "               Natureza.dsNaturezaDespesa dsCategoria" & _
                  "          FROM DATAVIEW_NATUREZA_DESPESA Natureza" & _
                  "          LEFT JOIN Despesa ON Despesa.idNaturezaDespesa = Natureza.idNaturezaDespesa" & _
            " ORDER BY Natureza.cdNaturezaDespesa", SQL_ASYNC_ODBC, glbDatabaseMvtoODBC, snpCategoria) <> True Then Exit Sub

        ' Lists the distinct body codes that have balance rows, in ascending order, into snpOrgao.
        ' The list is filtered by body unless the code is "99", and by the UG group unless the
        ' group is consolidated.
        glbSQL = "SELECT DISTINCT QueryDespesaDespesaSecundaria.cdOrgao as cdOrgao"
        glbSQL = glbSQL & " FROM QueryDespesaDespesaSecundaria, SaldoDespesa"
        glbSQL = glbSQL & " WHERE QueryDespesaDespesaSecundaria.cdDespesa = SaldoDespesa.cdDespesa "
        glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "

        If Me.mskcdOrgao.Text <> "99" Then
            glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdOrgao = " & lngOrgao
        End If

        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        glbSQL = glbSQL & " ORDER BY QueryDespesaDespesaSecundaria.cdOrgao"

        ' On failure the pointer is restored and the category recordset already opened is closed,
        ' since cleanup at the end will not be reached.
        If Not supCreateRecordset(glbSQL, SQL_OPEN_FORWARD_ONLY, glbDatabaseMvto, glbDatabaseMvtoODBC, RS_READ_ONLY, glbPlataforma, snpOrgao) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Call snpCategoria.Close()
            Exit Sub
        End If


        ' Clears the error object before the DROP VIEW. The drop fails when the view does not
        ' exist yet, and its result is deliberately ignored by the empty If.
        Err.Number = 0
        If glbPlataforma = 2 Then
            glbSQL = "DROP VIEW QueryValoresAnexo11"
            If Not supCreateRecordset(glbSQL, SQL_ASYNC, glbDatabaseMvto, glbDatabaseMvtoODBC, RS_EXECUTE, glbPlataforma) Then
            End If
            glbSQL = "CREATE VIEW QueryValoresAnexo11 as "
            ' Main-expense rows carry 0 as cdDespesaSecundaria, which tells them apart from the
            ' secondary rows added by the UNION below.
            glbSQL = glbSQL & " SELECT Despesa.cdDespesa, 0 as cdDespesaSecundaria, Despesa.cdOrgao AS cdOrgao,"
            glbSQL = glbSQL & " Despesa.cdUnidade AS cdUnidade, Despesa.cdDepartamento As cdDepartamento,"
        ElseIf glbPlataforma = 1 Or glbPlataforma = 3 Then
            ' This branch starts a plain SELECT with no view header, because each of these
            ' platforms registers the text its own way further down.
            glbSQL = "SELECT Despesa.cdDespesa, 0 as cdDespesaSecundaria, Despesa.cdOrgao AS cdOrgao,"
            glbSQL = glbSQL & " Despesa.cdUnidade AS cdUnidade, Despesa.cdDepartamento As cdDepartamento,"
        End If

        glbSQL = glbSQL & " Despesa.cdFuncao AS cdFuncao, Despesa.cdPrograma AS cdPrograma,"
        glbSQL = glbSQL & " Despesa.cdSubPrograma AS cdSubPrograma, Despesa.cdDestino AS cdDestino,"
        glbSQL = glbSQL & " Despesa.cdProjetoAtividade AS cdProjetoAtividade,"
        glbSQL = glbSQL & " Despesa.cdSubProjetoSubAtividade AS cdSubProjetoSubAtividade,"
        glbSQL = glbSQL & " cdCategoriaNivel1 AS Nivel1, cdCategoriaNivel2 AS Nivel2,"

        ' The chosen level decides which category columns are kept and which become 0. Rows with
        ' level-1 category 9 keep levels 3 to 5 even at low levels. For example, at level 3 a row
        ' with Nivel1 = 3 gets Nivel4 = Nivel5 = 0, while a row with Nivel1 = 9 keeps its real
        ' Nivel4 and Nivel5. Each value from 2 to 7 has its own branch.
        If Val(mskcdNivel.Text) = 7 Then
            glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4, cdCategoriaNivel5 AS Nivel5,"
            glbSQL = glbSQL & " cdCategoriaNivel6 AS Nivel6, cdCategoriaNivel7 AS Nivel7, cdCategoriaNivel8 AS Nivel8,"
        ElseIf Val(mskcdNivel.Text) = 6 Then
            glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4, cdCategoriaNivel5 AS Nivel5,"
            glbSQL = glbSQL & " cdCategoriaNivel6 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8,"
        ElseIf Val(mskcdNivel.Text) = 5 Then
            glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4, cdCategoriaNivel5 AS Nivel5,"
            glbSQL = glbSQL & " 0 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8,"
        ElseIf Val(mskcdNivel.Text) = 4 Then
            glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4, IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) AS Nivel5,"
            glbSQL = glbSQL & " 0 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8,"
        ElseIf Val(mskcdNivel.Text) = 3 Then
            glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0) AS Nivel4,"
            glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) AS Nivel5,"
            glbSQL = glbSQL & " 0 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8,"
        ElseIf Val(mskcdNivel.Text) = 2 Then
            glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel3, 0) AS Nivel3, IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0) AS Nivel4,"
            glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) AS Nivel5,"
            glbSQL = glbSQL & " 0 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8,"
        End If

        glbSQL = glbSQL & " Despesa.cdUnidadeGestora,"
        ' VlrOrcado is the budget plus supplements up to the final month, minus reductions on
        ' dotation type 1. VlrEspecial is the special plus extraordinary credits, minus reductions
        ' on types above 1. Both values are cumulative from the start, not limited to the chosen
        ' range.
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & lngMesFinal & ",VlOrcado,0)) + "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & lngMesFinal & ",VlSuplementado,0)) - "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & lngMesFinal & " And idTipoDotacao = 1,VlReducao,0)) AS VlrOrcado, "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & lngMesFinal & ",VlCreditoEspecial,0)) + "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & lngMesFinal & ",VlCreditoExtraord,0)) - "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & lngMesFinal & " And idTipoDotacao > 1,VlReducao,0)) AS VlrEspecial, "
        ' ### 5429 Alterado para despesas com intervalo de meses ###
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & lngMesInicial & " AND " & lngMesFinal & ",VlEmpenhado - VlAnulado,0)) AS VlrRealizado, "


        ' The correlated subquery totals the secondary expenses linked to this main expense within
        ' the month range. On Oracle it is wrapped in SUM so that it counts as an aggregate in the
        ' grouped query.
        If glbPlataforma = SUSQL.enuPlataforma.Oracle Then
            glbSQL = glbSQL & " SUM((SELECT SUM(VlEmpenhado - VlAnulado) FROM SaldoDespesa X, DespesaSecundaria Y WHERE X.cdUnidadeGestora = Y.cdUnidadeGestora AND X.cdDespesa = Y.cdDespesaSecundaria AND Y.cdDespesa = Despesa.cdDespesa AND dtMesMovimento BETWEEN " & lngMesInicial & " AND " & lngMesFinal & ")) AS VlrRealizadoSecund "
        Else
            glbSQL = glbSQL & " (SELECT SUM(VlEmpenhado - VlAnulado) FROM SaldoDespesa X, DespesaSecundaria Y WHERE X.cdUnidadeGestora = Y.cdUnidadeGestora AND X.cdDespesa = Y.cdDespesaSecundaria AND Y.cdDespesa = Despesa.cdDespesa AND dtMesMovimento BETWEEN " & lngMesInicial & " AND " & lngMesFinal & ") AS VlrRealizadoSecund "
        End If

        glbSQL = glbSQL & " FROM SaldoDespesa, Despesa "
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa AND dtMesMovimento <= " & lngMesFinal
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "

        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' For UG codes of 9000 and above, rows with category level 3 equal to 91 are left out
        ' unless the chkIntra box is checked.
        If Val(Me.mskcdUG.Text) >= 9000 And Me.chkIntra.Value = vbUnchecked Then
            glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
        End If

        ' The GROUP BY repeats the level expressions chosen for the select list, including the
        ' same IIF forms, so every selected non-aggregate column is grouped identically.
        glbSQL = glbSQL & " GROUP BY Despesa.cdDespesa, Despesa.cdOrgao, Despesa.cdDepartamento, Despesa.cdUnidade, Despesa.cdFuncao,"
        glbSQL = glbSQL & " Despesa.cdPrograma, Despesa.cdSubPrograma, Despesa.cdDestino,"
        glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubProjetoSubAtividade,"
        glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2,"

        If Val(Me.mskcdNivel.Text) = 7 Then
            glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8, "
        ElseIf Val(Me.mskcdNivel.Text) = 6 Then
            glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, "
        ElseIf Val(Me.mskcdNivel.Text) = 5 Then
            glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, "
        ElseIf Val(Me.mskcdNivel.Text) = 4 Then
            glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4, "
            glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0), "
        ElseIf Val(Me.mskcdNivel.Text) = 3 Then
            glbSQL = glbSQL & " cdCategoriaNivel3, "
            glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0), "
            glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0), "
        ElseIf Val(Me.mskcdNivel.Text) = 2 Then
            glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel3, 0), IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0), "
            glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0), "
        End If

        glbSQL = glbSQL & " Despesa.cdUnidadeGestora "

        ' The filters nest: the unit filter applies only with a specific body, and the department
        ' filter applies only with a specific body and unit and when departments are in use. They
        ' go in HAVING because these columns are grouped.
        If Not locTodosOrgaos Then
            glbSQL = glbSQL & " HAVING Despesa.cdOrgao = " & lngOrgao
        End If

        If Not locTodosOrgaos And Not locTodasUnidades Then
            glbSQL = glbSQL & " AND Despesa.cdUnidade = " & lngUnidade
        End If

        If Not locTodosOrgaos And Not locTodasUnidades And Not locTodosDepartamentos And glbUsaDepartamento Then
            glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & lngDepartamento
        End If

        ' The second part returns each secondary expense as its own row under its own code. UNION
        ' also removes any rows that are identical across the two parts.
        glbSQL = glbSQL & " UNION SELECT cdDespesaSecundaria as cdDespesa, cdDespesaSecundaria,"
        glbSQL = glbSQL & " DespesaSecundaria.cdOrgao AS cdOrgao, DespesaSecundaria.cdUnidade AS cdUnidade,"
        glbSQL = glbSQL & " DespesaSecundaria.cdDepartamento AS cdDepartamento,"
        glbSQL = glbSQL & " DespesaSecundaria.cdFuncao AS cdFuncao, DespesaSecundaria.cdPrograma AS cdPrograma,"
        glbSQL = glbSQL & " DespesaSecundaria.cdSubPrograma AS cdSubPrograma, DespesaSecundaria.cdDestino AS cdDestino,"
        glbSQL = glbSQL & " DespesaSecundaria.cdProjetoAtividade AS cdProjetoAtividade, DespesaSecundaria.cdSubProjetoSubAtividade AS cdSubProjetoSubAtividade,"
        glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel1 AS Nivel1, DespesaSecundaria.cdCategoriaNivel2 AS Nivel2,"

        If Val(Me.mskcdNivel.Text) = 7 Then
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel3 AS Nivel3, DespesaSecundaria.cdCategoriaNivel4 AS Nivel4, DespesaSecundaria.cdCategoriaNivel5 AS Nivel5,"
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel6 AS Nivel6, DespesaSecundaria.cdCategoriaNivel7 AS Nivel7, DespesaSecundaria.cdCategoriaNivel8 AS Nivel8,"
        ElseIf Val(Me.mskcdNivel.Text) = 6 Then
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel3 AS Nivel3, DespesaSecundaria.cdCategoriaNivel4 AS Nivel4, DespesaSecundaria.cdCategoriaNivel5 AS Nivel5,"
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel6 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8,"
        ElseIf Val(Me.mskcdNivel.Text) = 5 Then
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel3 AS Nivel3, DespesaSecundaria.cdCategoriaNivel4 AS Nivel4, DespesaSecundaria.cdCategoriaNivel5 AS Nivel5,"
            glbSQL = glbSQL & " 0 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8,"
        ElseIf Val(Me.mskcdNivel.Text) = 4 Then
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel3 AS Nivel3, DespesaSecundaria.cdCategoriaNivel4 AS Nivel4,"
            glbSQL = glbSQL & " IIF(DespesaSecundaria.cdCategoriaNivel1 = 9, DespesaSecundaria.cdCategoriaNivel5, 0) AS Nivel5,"
            glbSQL = glbSQL & " 0 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8,"
        ElseIf Val(Me.mskcdNivel.Text) = 3 Then
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel3 AS Nivel3,"
            glbSQL = glbSQL & " IIF(DespesaSecundaria.cdCategoriaNivel1 = 9, DespesaSecundaria.cdCategoriaNivel4, 0) AS Nivel4,"
            glbSQL = glbSQL & " IIF(DespesaSecundaria.cdCategoriaNivel1 = 9, DespesaSecundaria.cdCategoriaNivel5, 0) AS Nivel5,"
            glbSQL = glbSQL & " 0 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8,"
        ElseIf Val(Me.mskcdNivel.Text) = 2 Then
            glbSQL = glbSQL & " IIF(DespesaSecundaria.cdCategoriaNivel1 = 9, DespesaSecundaria.cdCategoriaNivel3, 0) AS Nivel3, IIF(DespesaSecundaria.cdCategoriaNivel1 = 9, DespesaSecundaria.cdCategoriaNivel4, 0) AS Nivel4,"
            glbSQL = glbSQL & " IIF(DespesaSecundaria.cdCategoriaNivel1 = 9, DespesaSecundaria.cdCategoriaNivel5, 0) AS Nivel5,"
            glbSQL = glbSQL & " 0 AS Nivel6, 0 AS Nivel7, 0 AS Nivel8,"
        End If

        glbSQL = glbSQL & " DespesaSecundaria.cdUnidadeGestora,"
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & lngMesFinal & ",VlOrcado,0)) + "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & lngMesFinal & ",VlSuplementado,0)) - "
        ' The dotation type tested here comes from the linked main expense, joined below through
        ' cdDespesa and cdUnidadeGestora.
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & lngMesFinal & " AND Despesa.idTipoDotacao = 1,VlReducao,0)) AS VlrOrcado,"
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & lngMesFinal & ",VlCreditoEspecial,0)) + "
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & lngMesFinal & " AND Despesa.idTipoDotacao > 1,VlReducao,0)) AS VlrEspecial, "
        ' Secondary rows report 0 in VlrRealizadoSecund, because their realized amount is already
        ' in the main row's subquery column.
        glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & lngMesInicial & " AND " & lngMesFinal & ",VlEmpenhado - VlAnulado,0)) AS VlrRealizado, 0 AS VlrRealizadoSecund"
        glbSQL = glbSQL & " FROM SaldoDespesa, DespesaSecundaria, Despesa"
        glbSQL = glbSQL & " WHERE DespesaSecundaria.cdDespesaSecundaria = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & " AND dtMesMovimento <= " & lngMesFinal
        glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        If Val(Me.mskcdUG.Text) >= 9000 And Me.chkIntra.Value = vbUnchecked Then
            glbSQL = glbSQL & " AND DespesaSecundaria.cdCategoriaNivel3 <> 91"
        End If

        glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora = Despesa.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DespesaSecundaria.cdDespesa = Despesa.cdDespesa"
        glbSQL = glbSQL & " GROUP BY DespesaSecundaria.cdDespesaSecundaria, DespesaSecundaria.cdOrgao,"
        glbSQL = glbSQL & " DespesaSecundaria.cdUnidade, DespesaSecundaria.cdDepartamento, DespesaSecundaria.cdFuncao,"
        glbSQL = glbSQL & " DespesaSecundaria.cdPrograma, DespesaSecundaria.cdSubPrograma, DespesaSecundaria.cdDestino,"
        glbSQL = glbSQL & " DespesaSecundaria.cdProjetoAtividade, DespesaSecundaria.cdSubProjetoSubAtividade,"
        glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel1, DespesaSecundaria.cdCategoriaNivel2,"

        If Val(Me.mskcdNivel.Text) = 7 Then
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel3, DespesaSecundaria.cdCategoriaNivel4, DespesaSecundaria.cdCategoriaNivel5,"
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel6, DespesaSecundaria.cdCategoriaNivel7, DespesaSecundaria.cdCategoriaNivel8,"
        ElseIf Val(Me.mskcdNivel.Text) = 6 Then
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel3, DespesaSecundaria.cdCategoriaNivel4, DespesaSecundaria.cdCategoriaNivel5, DespesaSecundaria.cdCategoriaNivel6,"
        ElseIf Val(Me.mskcdNivel.Text) = 5 Then
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel3, DespesaSecundaria.cdCategoriaNivel4, DespesaSecundaria.cdCategoriaNivel5,"
        ElseIf Val(Me.mskcdNivel.Text) = 4 Then
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel3, DespesaSecundaria.cdCategoriaNivel4,"
            glbSQL = glbSQL & " IIF(DespesaSecundaria.cdCategoriaNivel1 = 9, DespesaSecundaria.cdCategoriaNivel5, 0),"
        ElseIf Val(Me.mskcdNivel.Text) = 3 Then
            glbSQL = glbSQL & " DespesaSecundaria.cdCategoriaNivel3,"
            glbSQL = glbSQL & " IIF(DespesaSecundaria.cdCategoriaNivel1 = 9, DespesaSecundaria.cdCategoriaNivel4, 0),"
            glbSQL = glbSQL & " IIF(DespesaSecundaria.cdCategoriaNivel1 = 9, DespesaSecundaria.cdCategoriaNivel5, 0),"
        ElseIf Val(Me.mskcdNivel.Text) = 2 Then
            glbSQL = glbSQL & " IIF(DespesaSecundaria.cdCategoriaNivel1 = 9, DespesaSecundaria.cdCategoriaNivel3, 0), IIF(DespesaSecundaria.cdCategoriaNivel1 = 9, DespesaSecundaria.cdCategoriaNivel4, 0),"
            glbSQL = glbSQL & " IIF(DespesaSecundaria.cdCategoriaNivel1 = 9, DespesaSecundaria.cdCategoriaNivel5, 0),"
        End If

        glbSQL = glbSQL & " DespesaSecundaria.cdUnidadeGestora"

        ' Only secondary expenses with a non-zero realized amount in the range are kept. The body,
        ' unit and department conditions below are then appended to this HAVING with AND.
        glbSQL = glbSQL & " HAVING SUM(IIF(dtMesMovimento BETWEEN " & lngMesInicial & " AND " & lngMesFinal & ",VlEmpenhado - VlAnulado,0)) <> 0"

        If Not locTodosOrgaos Then
            glbSQL = glbSQL & " AND DespesaSecundaria.cdOrgao = " & lngOrgao
        End If

        If Not locTodosOrgaos And Not locTodasUnidades Then
            glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidade = " & lngUnidade
        End If

        If Not locTodosOrgaos And Not locTodasUnidades And Not locTodosDepartamentos And glbUsaDepartamento Then
            glbSQL = glbSQL & " AND DespesaSecundaria.cdDepartamento = " & lngDepartamento
        End If

        ' Registers the finished text as QueryValoresAnexo11. Access replaces a stored query
        ' definition. The SqlServer branch runs the text exactly as built, relying on the CREATE
        ' VIEW header added only when glbPlataforma is 2. Platform 3 wraps the plain SELECT in
        ' CREATE OR REPLACE VIEW.
        If glbPlataforma = SUSQL.enuPlataforma.Access Then
            glbDatabaseMvto.QueryDefs.Delete("QueryValoresAnexo11")
            qryValores = glbDatabaseMvto.CreateQueryDef("QueryValoresAnexo11", glbSQL)
        ElseIf glbPlataforma = SUSQL.enuPlataforma.SqlServer Then
            If Not supCreateRecordset(glbSQL, SQL_OPEN_FORWARD_ONLY, glbDatabaseMvto, glbDatabaseMvtoODBC, RS_EXECUTE, glbPlataforma) Then

            End If
        ElseIf glbPlataforma = 3 Then
            If Not supCreateRecordset("CREATE OR REPLACE VIEW QueryValoresAnexo11 AS " & glbSQL, SQL_OPEN_FORWARD_ONLY, glbDatabaseMvto, glbDatabaseMvtoODBC, RS_EXECUTE, glbPlataforma) Then
            End If
        End If

        ' Reads at most one row just to learn whether the view returns anything. This recordset is
        ' closed again before printing.
        glbSQL = "SELECT TOP 1 * FROM QueryValoresAnexo11"
        If Not supCreateRecordset(glbSQL, SQL_OPEN_FORWARD_ONLY, glbDatabaseMvto, glbDatabaseMvtoODBC, RS_READ_ONLY, glbPlataforma, snpValores) Then
            Exit Sub
        End If

        ' Printing needs at least one body and one value row. Because snpOrgao is ordered
        ' ascending, a zero in its first row means a body code 0 exists, and printing is refused
        ' until it is corrected.
        If snpOrgao.EOF Or snpValores.EOF Then
            Call snpValores.Close()
            Call supSMsgBox("M1950 -  Não possui registros a serem impressos!", vbExclamation)
        Else
            Call snpValores.Close()
            If snpOrgao!cdOrgao.Value = 0 Then
                Call supSMsgBox(" M1243 - Possui Despesa ou Despesa Secundária com Órgão ZERO, efetue a manutenção!", vbExclamation)
            Else
                funImprimeAnexo11()
            End If
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' Removes the temporary query or view so the next run can recreate it. If the drop fails,
        ' the recordsets opened here are closed before leaving.
        If glbPlataforma = SUSQL.enuPlataforma.Access Then
            qryValores.Close()
            glbDatabaseMvto.QueryDefs.Delete("QueryValoresAnexo11")
        ElseIf glbPlataforma = SUSQL.enuPlataforma.SqlServer Or glbPlataforma = SUSQL.enuPlataforma.Oracle Then
            glbSQL = "DROP VIEW QueryValoresAnexo11"
            If Not supCreateRecordset(glbSQL, SQL_ASYNC, glbDatabaseMvto, glbDatabaseMvtoODBC, RS_EXECUTE, glbPlataforma) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                snpCategoria.Close()
                snpOrgao.Close()
                Exit Sub
            End If
        End If

        Call snpCategoria.Close()
        Call snpOrgao.Close()
        ' snpValores is closed here only when locSnapShotValoresAberto reports it as still open.
        If locSnapShotValoresAberto Then
            Call snpValores.Close()
        End If

        Call supLimpaForm(Me)

        ' Restores the IA database globals that were swapped for the CP ones at the start of the
        ' run.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
        End If

        sbbButtonBar.ButtonEnabled("Imprime") = True

    End Sub
End Class
