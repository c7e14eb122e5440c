' Builds and prints a report from this form. The handler validates the órgão, unidade,
' departamento, unidade gestora and month fields, records the query through funIncluiLogConsulta,
' and then assembles one SQL text in the shared glbSQL. That query totals SaldoDespesa amounts per
' Despesa grouping, either as budgeted values up to the final month or as VlEmpenhado minus
' VlAnulado between the two months, and splits them into columns by cdDestino. When
' optOpcaoRelatorio(0) is selected, a second query over Movimento fills snpDespesaCorrecao. If
' snpValores has rows, ImprimeAnexo6 runs while the recordsets are open; afterwards snpValores is
' closed, the form is cleared and the print button is re-enabled.
Option Explicit On
Imports System.Windows.Forms

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Class frmProgramaOrgaoUnidade
    Inherits SUControls.SUForm

#Region " Options "
#End Region

#Region " Auxiliar Functions "
#End Region

#Region " Print Routines "
    ''' <summary>
    ''' Runs when the button bar raises Imprime. The steps must run in this order: validation, then
    ''' computing the "all" flags, then logging, then building the main query, then the optional
    ''' second query, then printing. The later SQL branches read locTodosOrgaos, locTodasUnidades
    ''' and locTodosDepartamentos, which are only set further down in this method.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ' With On Error Resume Next, a runtime error in any statement moves execution on to the
        ' following statement instead of raising. Each later step therefore runs whether or not
        ' the step before it succeeded.
        On Error Resume Next

        VBLibrary.VB6Methods.DoEvents6()

        ' The órgão field is required for every report option. The method returns before anything
        ' else happens when supCampoPreenchido does not accept it.
        If Not SULibrary.modSULIB.supCampoPreenchido(mskcdOrgao) Then Exit Sub

        ' Month fields are validated only for options 2 and 3. For option 1 the months are still
        ' read into the SQL further down, but they are not checked here.
        If locOpcao = 2 Or locOpcao = 3 Then
            ' Both month fields must be accepted by supCampoPreenchido before the two months are
            ' compared with each other.
            If Not SULibrary.modSULIB.supCampoPreenchido(mskdtMesInicial) Then Exit Sub
            If Not SULibrary.modSULIB.supCampoPreenchido(mskDtMesFinal) Then Exit Sub
            ' The months are compared numerically through Val. For example, an initial month of 07
            ' and a final month of 03 gives 7 > 3, so the message is shown and focus goes back to
            ' the initial month. Equal months pass.
            If Val(mskdtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                SULibrary.modSULIB.supSMsgBox("M1629 - Mês Inicial Inválido!", MsgBoxStyle.Exclamation)
                SULibrary.modSULIB.supVoltaCampo(mskdtMesInicial)
                Exit Sub
            End If
            'Funcao para validar se pode imprimir o relatorio
            Dim cdUg As Short = CShort(Val(mskcdUG.Text))
            Dim mes As Short = CShort(Val(mskDtMesFinal.Text))
            Dim pode As Boolean = False
            Dim mensagem As String = ""
            ' The monthly-closing check gets the unidade gestora and the final month. Only its
            ' Boolean return value decides whether printing continues. The pode and mensagem
            ' variables are passed in but are not read again in this method.
            Dim podeImprimir As Boolean = modEncerramentoMensal.fugEncerramentoMensalPodeEmitirRelatorio(cdUg, mes, pode, mensagem, False, False)
            If Not podeImprimir Then Exit Sub
        End If

        ' An órgão code of 99 selects all órgãos. Later filter branches skip the cdOrgao condition
        ' when locTodosOrgaos is True.
        If CDbl(Val(mskcdOrgao.Text)) = 99 Then
            locTodosOrgaos = True
        Else
            locTodosOrgaos = False
        End If

        ' The "all units" code depends on the width of the unit mask. With glbTamMascaraUnidade =
        ' 2 the code is 99; with any other width it is 999. For example, a 3-digit mask with 999
        ' entered sets locTodasUnidades to True.
        If Val(mskCdUnidade.Text) = IIf(glbTamMascaraUnidade = 2, 99, 999) Then
            locTodasUnidades = True
        Else
            locTodasUnidades = False
        End If

        ' When departments are not in use, the field is forced to "0". Its Val is then 0, so every
        ' department filter and department column below is skipped, and the SELECT emits the
        ' constant 0 AS cdDepartamento.
        If Not glbUsaDepartamento Then
            mskcdDepartamento.Text = "0"
        End If
        ' The "all departments" code follows the department mask width. Width 2 gives 99, width 3
        ' gives 999, and any other width gives 9999. A forced "0" never matches, so
        ' locTodosDepartamentos is False in that case.
        If Val(mskcdDepartamento.Text) = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
            locTodosDepartamentos = True
        Else
            locTodosDepartamentos = False
        End If

        ' An empty unidade gestora falls back to glbCdUgCriacao. This happens before the existence
        ' check and before the value is compared with 9000 in the intra filter.
        If mskcdUG.Text = "" Then mskcdUG.Text = glbCdUgCriacao

        ' The órgão/unidade/UG combination is checked only when a specific órgão is chosen and the
        ' UG is not 9999. A blank result from funVerificaUG stops the print and returns focus to
        ' the UG field.
        If (Val(mskcdOrgao.Text) <> 99) And (Val(mskcdUG.Text) <> 9999) Then
            locExisteUG.Value = modFuncoesGerais.funVerificaUG(mskcdOrgao.Text, mskCdUnidade.Text, mskcdUG.Text)
            If Trim(locExisteUG.Value) = "" Then
                SULibrary.modSULIB.supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", MsgBoxStyle.Exclamation)
                SULibrary.modSULIB.supVoltaCampo(mskcdUG)
                Exit Sub
            End If
        End If

        ' The print button stays disabled while the query is built and printed. It is re-enabled
        ' at the end of the method.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        ' glbFuncao and glbServico are the texts that funIncluiLogConsulta receives for the log
        ' entry.
        glbFuncao = Me.Caption

        If locOpcao = 1 Or locOpcao = 2 Then
            glbServico = "Relatório: Opção Orçamento"
        Else
            ' Builds a readable description of the filters. For example, months 03 and 05, órgão
            ' 02 and unit 99 with a 2-digit mask give "Relatório: mês 03 a 05, órgão 02 " plus a
            ' trailing space. The unit part is dropped because the unit text equals 99 when
            ' compared numerically.
            glbServico = "Relatório: mês " & mskdtMesInicial.Text & IIf(mskDtMesFinal.Text <> mskdtMesInicial.Text, " a " & mskDtMesFinal.Text, " ") & IIf(mskcdOrgao.Text <> "99", ", órgão " & mskcdOrgao.Text, " ") & IIf(mskCdUnidade.Text <> IIf(glbTamMascaraUnidade = 2, 99, 999), ", unidade " & mskCdUnidade.Text, " ")
        End If

        'início VXPOUR-34070 Mensagem 1797 ajuste timer
        If Not modFuncoesGerais.funIncluiLogConsulta(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
            ' If the log entry cannot be written, no report is produced.
            Exit Sub
        End If
        'fim VXPOUR-34070 Mensagem 1797 ajuste timer

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' The report configuration for loccdRelatorio is read from glbDataBaseCPODBC when
        ' SISTEMA_ENTRADA matches that literal, and from glbDataBaseODBC otherwise.
        If SISTEMA_ENTRADA = "IAcetil" Then
            ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseCPODBC)
        Else
            ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)
        End If
        ' With category listing checked, the main query adds the nature hierarchy levels to each
        ' row. Each grouping is then broken down by expense nature, trimmed to the level typed in
        ' mskcdNivel.
        If chkListaCategoria.Value = CheckBoxConstants.vbChecked Then
            glbSQL = "SELECT Despesa.cdOrgao AS cdOrgao,"

            ' cdUnidade is selected only for a non-zero unit, but it is always part of GROUP BY
            ' and ORDER BY below. With unit 0 the rows still separate per unit; the unit simply
            ' has no output column.
            If Val(mskCdUnidade.Text) <> 0 Then
                glbSQL = glbSQL & " Despesa.cdUnidade AS cdUnidade,"
            End If
            If Val(mskcdDepartamento.Text) <> 0 Then
                glbSQL = glbSQL & " Despesa.cdDepartamento AS cdDepartamento,"
            Else
                glbSQL = glbSQL & " 0 AS cdDepartamento,"
            End If
            glbSQL = glbSQL & " Despesa.cdFuncao AS cdFuncao, Despesa.cdPrograma AS cdPrograma,"
            glbSQL = glbSQL & " Despesa.cdSubPrograma AS cdSubPrograma, Despesa.cdDestino AS cdDestino,"
            glbSQL = glbSQL & " Despesa.cdProjetoAtividade AS cdProjetoAtividade, Despesa.cdSubProjetoSubAtividade AS cdSubProjetoSubAtividade"
            'OBTENDO OS NIVEIS DA NATUREZA 
            glbSQL = glbSQL & " , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 1) Nivel1"
            glbSQL = glbSQL & " , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 2) Nivel2"
            glbSQL = glbSQL & " , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 3) Nivel3"
            glbSQL = glbSQL & " , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 4) Nivel4"
            glbSQL = glbSQL & " , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 5) Nivel5"
            glbSQL = glbSQL & " , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 6) Nivel6"
            glbSQL = glbSQL & " , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 7) Nivel7"
            glbSQL = glbSQL & " , Natureza.DsNaturezaDespesa"
            glbSQL = glbSQL & " , Natureza.cdNaturezaDespesa"
            'OS VALORES DOS NIVEIS FICAM NO FINAL DO SELECT
            glbSQL = glbSQL & " , "

            ' In budget mode the sums are cumulative from the start up to the final month. In
            ' execution mode they use the inclusive range between the initial and final months.
            If locPeloOrcamento Then
                ' Odd destinations 1, 3, 5, 7 and 9 go into ValorOrcadoProjeto, even ones 2, 4, 6
                ' and 8 into ValorOrcadoAtividade, and 0 into the third column. For example, a row
                ' with cdDestino 3, month 4, final month 6 and VlOrcado 1000 adds 1000 to
                ' ValorOrcadoProjeto.
                glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 1 or Despesa.cdDestino = 3 or"
                glbSQL = glbSQL & " Despesa.cdDestino = 5 or Despesa.cdDestino = 7 or"
                glbSQL = glbSQL & " Despesa.cdDestino = 9) AND"
                ' Option 1 sums only VlOrcado. The other budget options add vlSuplementado,
                ' vlCreditoEspecial and vlCreditoExtraord and subtract vlReducao. For example,
                ' 1000 + 200 + 0 + 0 - 50 contributes 1150.
                If locOpcao = 1 Then
                    glbSQL = glbSQL & " dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado,0)) AS ValorOrcadoProjeto,"
                    glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8)"
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado,0)) AS ValorOrcadoAtividade"
                    ' The extra column for destination 0 exists only when glbPortaria42 is 2. With
                    ' any other value, rows with destination 0 appear in no sum column.
                    If glbPortaria42 = 2 Then
                        glbSQL = glbSQL & " , SUM(IIF(Despesa.cdDestino = 0"
                        glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado,0)) AS ValorOrcadoOperEsp"
                    End If
                Else
                    glbSQL = glbSQL & " dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao,0)) AS ValorOrcadoProjeto,"
                    glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8)"
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao,0)) AS ValorOrcadoAtividade"
                    If glbPortaria42 = 2 Then
                        glbSQL = glbSQL & " , SUM(IIF(Despesa.cdDestino = 0"
                        glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao,0)) AS ValorOrcadoOperEsp"
                    End If
                End If
            Else
                ' Execution sums VlEmpenhado minus VlAnulado for months inside the inclusive
                ' range. For example, 500 committed and 120 cancelled in month 4, with range 3 to
                ' 6, adds 380 to ValorRealizadoProjeto when the destination is odd.
                glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 1 or Despesa.cdDestino = 3"
                glbSQL = glbSQL & " OR Despesa.cdDestino = 5 or Despesa.cdDestino = 7"
                glbSQL = glbSQL & " OR Despesa.cdDestino = 9)"
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ",VlEmpenhado - VlAnulado,0)) AS ValorRealizadoProjeto,"
                glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
                glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8)"
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ",VlEmpenhado - VlAnulado,0)) AS ValorRealizadoAtividade"
                If glbPortaria42 = 2 Then
                    glbSQL = glbSQL & " , SUM(IIF(Despesa.cdDestino = 0"
                    glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ",VlEmpenhado - VlAnulado,0)) AS ValorRealizadoOperEsp"
                End If
            End If

            ' chkListaCategoria is always checked inside this branch, so only optOpcaoRelatorio(2)
            ' decides the source. That option reads expenses through
            ' DATAVIEW_DESPESA_DESPESASECUNDARIA instead of Dataview_Despesa.
            If chkListaCategoria.Value = CheckBoxConstants.vbChecked And optOpcaoRelatorio(2).Value Then
                glbSQL = glbSQL & " FROM SaldoDespesa,DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa "
            Else
                glbSQL = glbSQL & " FROM SaldoDespesa,Dataview_Despesa Despesa "
            End If
            ' The nature view is joined without its own equality here. Its row is fixed per
            ' expense by the correlated subquery below.
            glbSQL = glbSQL & "        , DATAVIEW_NATUREZA_DESPESA Natureza"
            ' SaldoDespesa rows are matched to their expense on both cdDespesa and
            ' cdUnidadeGestora, so equal expense numbers under different UGs are not mixed.
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

            ' When the UG group is not consolidated, rows are limited to the IN list that
            ' clsGrupoUnidadeGestora supplies. When it is consolidated, every UG is included.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            'Filtramos as naturezas para existir apenas uma natureza daquele nivel ou menor
            'Essa mudança foi feita para resolver o problema dos filtros de relatorios sendo feito por dataview, e evitar dar join nas tabelas novamente
            glbSQL = glbSQL & " AND Natureza.idNaturezaDespesa = "
            ' For each expense, the subquery walks PPAHierarquiaNaturezaDespesa to the ancestor
            ' natures whose level does not exceed mskcdNivel. The descending order makes TOP 1
            ' pick the deepest of them. For example, with level 3 entered, an expense at a deeper
            ' level maps to its level-3 ancestor, or to its level-2 ancestor if no level-3 one is
            ' listed.
            glbSQL = glbSQL & "      (SELECT TOP 1 NaturezaDespesa.idNaturezaDespesa"
            ' glbPrefixoPPA is placed in front of the PPA database name, so the hierarchy table is
            ' read from whichever database that prefix selects.
            glbSQL = glbSQL & String.Format("        FROM {0}ppa.dbo.PPAHierarquiaNaturezaDespesa Hierarquia", glbPrefixoPPA)
            glbSQL = glbSQL & "        INNER JOIN DATAVIEW_NATUREZA_DESPESA NaturezaDespesa ON (Hierarquia.idNaturezaDespesaPai = NaturezaDespesa.idNaturezaDespesa) "
            glbSQL = glbSQL & "        WHERE Hierarquia.idNaturezaDespesa=Despesa.idNaturezaDespesa"
            glbSQL = glbSQL & String.Format("         AND NaturezaDespesa.nrNivelDespesa <= {0}", Val(mskcdNivel.Text))
            glbSQL = glbSQL & "        ORDER BY NaturezaDespesa.nrNivelDespesa DESC)"

            If locPeloOrcamento Then
                ' In budget mode, option 1 also keeps only rows with idTipoDotacao = 1. Other
                ' budget options accept every dotação type up to the final month.
                glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text)
                If locOpcao = 1 Then
                    glbSQL = glbSQL & " AND idTipoDotacao = 1"
                End If
            Else
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
            End If

            ' Natures whose level-3 value is 91 are removed when all three hold: the movement year
            ' is at least 2007, the UG code is at least 9000, and chkIntra is unchecked. Checking
            ' chkIntra keeps them.
            If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 Then
                If chkIntra.Value = 0 Then
                    glbSQL = glbSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,3) <> 91"
                End If
            End If
            ' Three blocks cover the filter cases. The first handles a specific órgão, narrowed by
            ' unit and then department when those are specific and non-zero. The second handles
            ' all órgãos with a specific unit. The third handles all órgãos and units with a
            ' specific department. When every flag is "all", no location filter is added.
            If Not locTodosOrgaos Then
                glbSQL = glbSQL & " AND Despesa.cdOrgao = " & Val(mskcdOrgao.Text)
                ' With a specific órgão but all units, the department filter is not reached, even
                ' if a specific department was typed.
                If Not locTodasUnidades And Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                    If Not locTodosDepartamentos And Val(mskcdDepartamento.Text) <> 0 Then
                        glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                    End If
                End If
            End If
            If locTodosOrgaos And Not locTodasUnidades Then
                If Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                    If Not locTodosDepartamentos Then
                        If Val(mskcdDepartamento.Text) <> 0 Then
                            glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                        End If
                    End If
                End If
            End If
            If locTodosOrgaos And locTodasUnidades And Not locTodosDepartamentos Then
                If Val(mskcdDepartamento.Text) <> 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                End If
            End If
            ' For optOpcaoRelatorio(2), an expense is kept if cdDespesaPrincipal is greater than
            ' 0. Otherwise it is kept only when no DESPESASECUNDARIA row exists for the same UG
            ' and cdDespesa.
            If optOpcaoRelatorio(2).Value Then
                'SE FOR A OP CAO DE DESPESAS SECUNDÁRIAS EXISTENTES, IMPRIMIMOS OS VALORES DA DESPESA PRINCIPAL
                'DE QUALQUER FORMA, SE NAO FOR PRINCIPAL, OU SE A SUA PRINCIPAL PASSADA  PRINCIPAL NAO POSSUIR NIVEL 5.4.4.
                glbSQL = glbSQL & " AND (Despesa.cdDespesaPrincipal > 0 OR "
                glbSQL = glbSQL & "      NOT EXISTS (SELECT 1 FROM DESPESASECUNDARIA"
                glbSQL = glbSQL & "                   WHERE DESPESASECUNDARIA.cdUnidadeGestora = Despesa.cdUnidadeGestora"
                glbSQL = glbSQL & "                     AND DESPESASECUNDARIA.cdDespesa = Despesa.cdDespesa)"
                glbSQL = glbSQL & "     )"
            End If

            ' Grouping includes cdDepartamento and cdUnidade even when they are not selected. It
            ' also includes the seven nature levels plus the nature code and description, so each
            ' output row is one grouping and one nature.
            glbSQL = glbSQL & " GROUP BY Despesa.cdOrgao"
            glbSQL = glbSQL & "        , Despesa.cdUnidade"
            glbSQL = glbSQL & "        , Despesa.cdDepartamento"
            glbSQL = glbSQL & "        , Despesa.cdFuncao"
            glbSQL = glbSQL & "        , Despesa.cdPrograma"
            glbSQL = glbSQL & "        , Despesa.cdSubPrograma"
            glbSQL = glbSQL & "        , Despesa.cdDestino"
            glbSQL = glbSQL & "        , Despesa.cdProjetoAtividade"
            glbSQL = glbSQL & "        , Despesa.cdSubProjetoSubAtividade"
            glbSQL = glbSQL & "        , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 1)"
            glbSQL = glbSQL & "        , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 2)"
            glbSQL = glbSQL & "        , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 3)"
            glbSQL = glbSQL & "        , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 4)"
            glbSQL = glbSQL & "        , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 5)"
            glbSQL = glbSQL & "        , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 6)"
            glbSQL = glbSQL & "        , dbo.funRetornaNivel(Natureza.cdNaturezaDespesa, 7)"
            glbSQL = glbSQL & "        , Natureza.dsNaturezaDespesa "
            glbSQL = glbSQL & "        , Natureza.cdNaturezaDespesa "
            ' HAVING keeps a group when at least one of its value sums is non-zero. The sums are
            ' rebuilt with the same branches as the SELECT, so a change to a SELECT sum must be
            ' repeated here.
            glbSQL = glbSQL & " HAVING"
            If locPeloOrcamento Then
                glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 1 or Despesa.cdDestino = 3 or"
                glbSQL = glbSQL & " Despesa.cdDestino = 5 or Despesa.cdDestino = 7 or"
                glbSQL = glbSQL & " Despesa.cdDestino = 9) AND"
                If locOpcao = 1 Then
                    glbSQL = glbSQL & " dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado,0)) <> 0"
                    glbSQL = glbSQL & " OR (SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8)"
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado,0))) <> 0"
                    If glbPortaria42 = 2 Then
                        glbSQL = glbSQL & " OR (SUM(IIF(Despesa.cdDestino = 0"
                        glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado,0))) <> 0"
                    End If
                Else
                    glbSQL = glbSQL & " dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao,0)) <> 0"
                    glbSQL = glbSQL & " OR (SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8)"
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao,0))) <> 0"
                    If glbPortaria42 = 2 Then
                        glbSQL = glbSQL & " OR (SUM(IIF(Despesa.cdDestino = 0"
                        glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao,0))) <> 0"
                    End If
                End If
            Else
                glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 1 or Despesa.cdDestino = 3"
                glbSQL = glbSQL & " OR Despesa.cdDestino = 5 or Despesa.cdDestino = 7"
                glbSQL = glbSQL & " OR Despesa.cdDestino = 9)"
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ",VlEmpenhado - VlAnulado,0)) <> 0"
                glbSQL = glbSQL & " OR (SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
                glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8)"
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ",VlEmpenhado - VlAnulado,0))) <> 0"
                If glbPortaria42 = 2 Then
                    glbSQL = glbSQL & " OR (SUM(IIF(Despesa.cdDestino = 0"
                    glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ",VlEmpenhado - VlAnulado,0))) <> 0"
                End If
            End If

            ' Rows are ordered by the grouping columns and then by the nature code. This gives the
            ' report a stable sequence within each cdSubProjetoSubAtividade.
            glbSQL = glbSQL & " ORDER BY Despesa.cdOrgao"
            glbSQL = glbSQL & "        , Despesa.cdUnidade"
            glbSQL = glbSQL & "        , Despesa.cdDepartamento"
            glbSQL = glbSQL & "        , Despesa.cdFuncao"
            glbSQL = glbSQL & "        , Despesa.cdPrograma"
            glbSQL = glbSQL & "        , Despesa.cdSubPrograma"
            glbSQL = glbSQL & "        , Despesa.cdDestino"
            glbSQL = glbSQL & "        , Despesa.cdProjetoAtividade"
            glbSQL = glbSQL & "        , Despesa.cdSubProjetoSubAtividade"
            glbSQL = glbSQL & "        , Natureza.cdNaturezaDespesa "
        Else
            ' Without category listing, the query reads the Despesa table directly, joins no
            ' nature data, and returns one row per grouping.
            glbSQL = "SELECT Despesa.cdOrgao AS cdOrgao,"
            If Val(mskCdUnidade.Text) <> 0 Then
                glbSQL = glbSQL & " Despesa.cdUnidade AS cdUnidade,"
            End If
            If Val(mskcdDepartamento.Text) <> 0 Then
                glbSQL = glbSQL & " Despesa.cdDepartamento AS cdDepartamento,"
            Else
                glbSQL = glbSQL & " 0 AS cdDepartamento,"
            End If
            glbSQL = glbSQL & " Despesa.cdFuncao AS cdFuncao, Despesa.cdPrograma AS cdPrograma,"
            glbSQL = glbSQL & " Despesa.cdSubPrograma AS cdSubPrograma, Despesa.cdDestino AS cdDestino,"
            glbSQL = glbSQL & " Despesa.cdProjetoAtividade AS cdProjetoAtividade, Despesa.cdSubProjetoSubAtividade AS cdSubProjetoSubAtividade,"
            If locPeloOrcamento Then
                If locOpcao = 1 Then
                    glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 1 or Despesa.cdDestino = 3"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 5 or Despesa.cdDestino = 7"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 9)"
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado,0)) AS ValorOrcadoProjeto,"
                    glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8)"
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado,0)) AS ValorOrcadoAtividade"
                    If glbPortaria42 = 2 Then
                        glbSQL = glbSQL & " , SUM(IIF(Despesa.cdDestino = 0"
                        glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado,0)) AS ValorOrcadoOperEsp"
                    End If
                Else
                    glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 1 or Despesa.cdDestino = 3"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 5 or Despesa.cdDestino = 7"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 9)"
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao,0)) AS ValorOrcadoProjeto,"
                    glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8)"
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao,0)) AS ValorOrcadoAtividade"
                    If glbPortaria42 = 2 Then
                        glbSQL = glbSQL & " , SUM(IIF(Despesa.cdDestino = 0"
                        glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao,0)) AS ValorOrcadoOperEsp"
                    End If
                End If
            Else
                glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 1 or Despesa.cdDestino = 3"
                glbSQL = glbSQL & " OR Despesa.cdDestino = 5 or Despesa.cdDestino = 7"
                glbSQL = glbSQL & " OR Despesa.cdDestino = 9)"
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ",VlEmpenhado - VlAnulado,0)) AS ValorRealizadoProjeto,"
                glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
                glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8)"
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ",VlEmpenhado - VlAnulado,0)) AS ValorRealizadoAtividade"
                If glbPortaria42 = 2 Then
                    glbSQL = glbSQL & " , SUM(IIF(Despesa.cdDestino = 0"
                    glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ",VlEmpenhado - VlAnulado,0)) AS ValorRealizadoOperEsp"
                End If
            End If

            ' SaldoDespesa and Despesa are joined on both cdDespesa and cdUnidadeGestora, as in
            ' the category branch.
            glbSQL = glbSQL & " FROM SaldoDespesa, Despesa"
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
            glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"

            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            If locPeloOrcamento Then
                glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text)
                If locOpcao = 1 Then
                    glbSQL = glbSQL & " AND idTipoDotacao = 1"
                End If
            Else
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
            End If

            ' In this branch the intra exclusion compares the stored cdCategoriaNivel3 column, not
            ' funRetornaNivel, under the same year, UG and chkIntra conditions.
            If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 Then
                If chkIntra.Value = 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                End If
            End If
            If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 Then
                If chkIntra.Value = 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                End If
            End If
            ' The location filters follow the same three-case cascade as the category branch.
            If Not locTodosOrgaos Then
                glbSQL = glbSQL & " AND Despesa.cdOrgao = " & Val(mskcdOrgao.Text)
                If Not locTodasUnidades And Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                    If Not locTodosDepartamentos And Val(mskcdDepartamento.Text) <> 0 Then
                        glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                    End If
                End If
            End If
            If locTodosOrgaos And (Not locTodasUnidades) Then
                If Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                    If Not locTodosDepartamentos Then
                        If Val(mskcdDepartamento.Text) <> 0 Then
                            glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                        End If
                    End If
                End If
            End If
            If locTodosOrgaos And locTodasUnidades And (Not locTodosDepartamentos) Then
                If Val(mskcdDepartamento.Text) <> 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                End If
            End If
            ' Grouping always includes unit and department, while the SELECT may omit cdUnidade.
            ' The ORDER BY below adds unit and department only when they are non-zero.
            glbSQL = glbSQL & " GROUP BY Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, Despesa.cdFuncao,"
            glbSQL = glbSQL & " Despesa.cdPrograma, Despesa.cdSubPrograma, Despesa.cdDestino,"
            glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubProjetoSubAtividade"
            ' Same non-zero test as in the category branch. A group whose project, activity and
            ' optional destination-0 sums are all zero is dropped.
            glbSQL = glbSQL & " HAVING"
            If locPeloOrcamento Then
                If locOpcao = 1 Then
                    glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 1 or Despesa.cdDestino = 3"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 5 or Despesa.cdDestino = 7"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 9)"
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado,0)) <> 0"
                    glbSQL = glbSQL & " OR (SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8)"
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado,0))) <> 0"
                    If glbPortaria42 = 2 Then
                        glbSQL = glbSQL & " OR (SUM(IIF(Despesa.cdDestino = 0"
                        glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado,0))) <> 0"
                    End If
                Else
                    glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 1 or Despesa.cdDestino = 3"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 5 or Despesa.cdDestino = 7"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 9)"
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao,0)) <> 0"
                    glbSQL = glbSQL & " OR (SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
                    glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8)"
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao,0))) <> 0"
                    If glbPortaria42 = 2 Then
                        glbSQL = glbSQL & " OR (SUM(IIF(Despesa.cdDestino = 0"
                        glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskDtMesFinal.Text) & ",VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao,0))) <> 0"
                    End If
                End If
            Else
                glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 1 or Despesa.cdDestino = 3"
                glbSQL = glbSQL & " OR Despesa.cdDestino = 5 or Despesa.cdDestino = 7"
                glbSQL = glbSQL & " OR Despesa.cdDestino = 9)"
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ",VlEmpenhado - VlAnulado,0)) <> 0"
                glbSQL = glbSQL & " OR (SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
                glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8)"
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ",VlEmpenhado - VlAnulado,0))) <> 0"
                If glbPortaria42 = 2 Then
                    glbSQL = glbSQL & " OR (SUM(IIF(Despesa.cdDestino = 0"
                    glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ",VlEmpenhado - VlAnulado,0))) <> 0"
                End If
            End If
            ' For example, with unit 0 and department 5 the ordering is cdOrgao, cdDepartamento,
            ' cdFuncao and onward, with cdUnidade left out.
            glbSQL = glbSQL & " ORDER BY Despesa.cdOrgao,"
            If Val(mskCdUnidade.Text) <> 0 Then
                glbSQL = glbSQL & " Despesa.cdUnidade,"
            End If
            If Val(mskcdDepartamento.Text) <> 0 Then
                glbSQL = glbSQL & " Despesa.cdDepartamento,"
            End If
            glbSQL = glbSQL & " Despesa.cdFuncao, Despesa.cdPrograma,"
            glbSQL = glbSQL & " Despesa.cdSubPrograma, Despesa.cdDestino,"
            glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubProjetoSubAtividade"
        End If


        ' The main query is opened forward-only into snpValores on the movement database. On
        ' failure the cursor is restored and the method returns before any printing.
        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.supForwardOnly, glbPlataforma, snpValores) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Only optOpcaoRelatorio(0) builds the second recordset, snpDespesaCorrecao, from
        ' Movimento. It uses the same column layout as the main query but with a single
        ' vlMovimento amount.
        If optOpcaoRelatorio(0).Value Then
            'acrescento do relatório com os valores marcados esquecidos
            If chkListaCategoria.Value Then
                glbSQL = "SELECT Despesa.cdOrgao AS cdOrgao,"

                If Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " Despesa.cdUnidade AS cdUnidade,"
                End If
                If Val(mskcdDepartamento.Text) <> 0 Then
                    glbSQL = glbSQL & " Despesa.cdDepartamento AS cdDepartamento,"
                Else
                    glbSQL = glbSQL & " 0 AS cdDepartamento,"
                End If
                glbSQL = glbSQL & " Despesa.cdFuncao AS cdFuncao, Despesa.cdPrograma AS cdPrograma,"
                glbSQL = glbSQL & " Despesa.cdSubPrograma AS cdSubPrograma, Despesa.cdDestino AS cdDestino,"
                glbSQL = glbSQL & " Despesa.cdProjetoAtividade AS cdProjetoAtividade, Despesa.cdSubProjetoSubAtividade AS cdSubProjetoSubAtividade,"
                ' The category columns here are stored fields, not funRetornaNivel, and their
                ' count depends on mskcdNivel. For example, level 4 gives Nivel3 and Nivel4, and
                ' Nivel5 only when cdCategoriaNivel1 is 9 (otherwise 0). Levels outside 2 to 7 add
                ' only Nivel1 and Nivel2.
                glbSQL = glbSQL & " cdCategoriaNivel1 AS Nivel1, cdCategoriaNivel2 AS Nivel2,"
                ' Level 7 is the only case that also emits cdCategoriaNivel8, as Nivel8.
                If Val(mskcdNivel.Text) = 7 Then
                    glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4,"
                    glbSQL = glbSQL & " cdCategoriaNivel5 AS Nivel5, cdCategoriaNivel6 AS Nivel6,"
                    glbSQL = glbSQL & " cdCategoriaNivel7 AS Nivel7, cdCategoriaNivel8 AS Nivel8,"
                ElseIf Val(mskcdNivel.Text) = 6 Then
                    glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4,"
                    glbSQL = glbSQL & " cdCategoriaNivel5 AS Nivel5, cdCategoriaNivel6 AS Nivel6,"
                ElseIf Val(mskcdNivel.Text) = 5 Then
                    glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4,"
                    glbSQL = glbSQL & " cdCategoriaNivel5 AS Nivel5,"
                ElseIf Val(mskcdNivel.Text) = 4 Then
                    glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4,"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) AS Nivel5,"
                ElseIf Val(mskcdNivel.Text) = 3 Then
                    glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3,"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0) AS Nivel4,"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) AS Nivel5,"
                ElseIf Val(mskcdNivel.Text) = 2 Then
                    ' At level 2, levels 3 to 5 are still output for rows whose cdCategoriaNivel1
                    ' is 9. All other rows show 0 in those columns.
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel3, 0) AS Nivel3,"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0) AS Nivel4,"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) AS Nivel5,"
                End If
            Else
                glbSQL = "SELECT Despesa.cdOrgao AS cdOrgao,"
                If Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " Despesa.cdUnidade AS cdUnidade,"
                End If
                If Val(mskcdDepartamento.Text) <> 0 Then
                    glbSQL = glbSQL & " Despesa.cdDepartamento AS cdDepartamento,"
                Else
                    glbSQL = glbSQL & " 0 AS cdDepartamento,"
                End If
                glbSQL = glbSQL & " Despesa.cdFuncao AS cdFuncao, Despesa.cdPrograma AS cdPrograma,"
                glbSQL = glbSQL & " Despesa.cdSubPrograma AS cdSubPrograma, Despesa.cdDestino AS cdDestino,"
                glbSQL = glbSQL & " Despesa.cdProjetoAtividade AS cdProjetoAtividade, Despesa.cdSubProjetoSubAtividade AS cdSubProjetoSubAtividade,"
            End If
            ' vlMovimento is split by destination with the same odd/even/zero rule as the main
            ' query. No month condition appears inside these sums.
            glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 1 or Despesa.cdDestino = 3 or"
            glbSQL = glbSQL & " Despesa.cdDestino = 5 or Despesa.cdDestino = 7 or"
            glbSQL = glbSQL & " Despesa.cdDestino = 9),VlMovimento,0)) AS ValorOrcadoProjeto,"
            glbSQL = glbSQL & " SUM(IIF((Despesa.cdDestino = 2 or Despesa.cdDestino = 4"
            glbSQL = glbSQL & " OR Despesa.cdDestino = 6 or Despesa.cdDestino = 8),vlMovimento,0)) AS ValorOrcadoAtividade"
            If glbPortaria42 = 2 Then
                glbSQL = glbSQL & " , SUM(IIF(Despesa.cdDestino = 0,vlMovimento,0)) AS ValorOrcadoOperEsp "
            End If
            glbSQL = glbSQL & " FROM Despesa, Movimento"
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = Movimento.cdDespesa"
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora"

            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' Only movements whose cdHistoricoSistema is 551, 552 or 553, with dtMovimento in
            ' month 1 and idTipoDotacao 1, contribute to these totals.
            glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552,553)"
            glbSQL = glbSQL & " AND MONTH(dtMovimento) = 1"
            glbSQL = glbSQL & " AND idTipoDotacao = 1"
            ' The intra exclusion uses the same year, UG and chkIntra conditions and the stored
            ' cdCategoriaNivel3 column.
            If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 Then
                If chkIntra.Value = 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                End If
            End If

            ' The grouped category expressions must match the SELECT list above for each
            ' mskcdNivel value. For example, level 3 groups on cdCategoriaNivel3 and the two IIF
            ' expressions for levels 4 and 5.
            If chkListaCategoria.Value Then
                glbSQL = glbSQL & " GROUP BY Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, Despesa.cdFuncao,"
                glbSQL = glbSQL & " Despesa.cdPrograma, Despesa.cdSubPrograma, Despesa.cdDestino,"
                glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubProjetoSubAtividade,"
                glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2"
                If Val(mskcdNivel.Text) = 7 Then
                    glbSQL = glbSQL & " , cdCategoriaNivel3, cdCategoriaNivel4,"
                    glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8"
                ElseIf Val(mskcdNivel.Text) = 6 Then
                    glbSQL = glbSQL & " , cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6"
                ElseIf Val(mskcdNivel.Text) = 5 Then
                    glbSQL = glbSQL & " , cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5"
                ElseIf Val(mskcdNivel.Text) = 4 Then
                    glbSQL = glbSQL & " , cdCategoriaNivel3, cdCategoriaNivel4,"
                    glbSQL = glbSQL & "IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0)"
                ElseIf Val(mskcdNivel.Text) = 3 Then
                    glbSQL = glbSQL & " , cdCategoriaNivel3,"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0),"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0)"
                ElseIf Val(mskcdNivel.Text) = 2 Then
                    glbSQL = glbSQL & " ,IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel3, 0),"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0),"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0)"
                End If
                ' In this query the location filters are applied after grouping, as HAVING
                ' conditions on the grouped Despesa columns, using the same three-case cascade.
                If Not locTodosOrgaos Then
                    glbSQL = glbSQL & " HAVING Despesa.cdOrgao = " & Val(mskcdOrgao.Text)
                    If Not locTodasUnidades And Val(mskCdUnidade.Text) <> 0 Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                        If Not locTodosDepartamentos And Val(mskcdDepartamento.Text) <> 0 Then
                            glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                        End If
                    End If
                End If
                If locTodosOrgaos And (Not locTodasUnidades) Then
                    If Val(mskCdUnidade.Text) <> 0 Then
                        glbSQL = glbSQL & " HAVING Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                        If Not locTodosDepartamentos Then
                            If Val(mskcdDepartamento.Text) <> 0 Then
                                glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                            End If
                        End If
                    End If
                End If
                If locTodosOrgaos And locTodasUnidades And (Not locTodosDepartamentos) Then
                    If Val(mskcdDepartamento.Text) <> 0 Then
                        glbSQL = glbSQL & " HAVING Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                    End If
                End If

                ' The ordering mirrors the main query, followed by the category levels selected
                ' for the chosen mskcdNivel.
                glbSQL = glbSQL & " ORDER BY Despesa.cdOrgao,"
                If Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " Despesa.cdUnidade,"
                End If
                If Val(mskcdDepartamento.Text) <> 0 Then
                    glbSQL = glbSQL & " Despesa.cdDepartamento,"
                End If
                glbSQL = glbSQL & " Despesa.cdFuncao, Despesa.cdPrograma,"
                glbSQL = glbSQL & " Despesa.cdSubPrograma, Despesa.cdDestino,"
                glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubProjetoSubAtividade,"
                glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2"
                If Val(mskcdNivel.Text) = 7 Then
                    glbSQL = glbSQL & " , cdCategoriaNivel3, cdCategoriaNivel4,"
                    glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6,"
                    glbSQL = glbSQL & " cdCategoriaNivel7, cdCategoriaNivel8"
                ElseIf Val(mskcdNivel.Text) = 6 Then
                    glbSQL = glbSQL & " , cdCategoriaNivel3, cdCategoriaNivel4,"
                    glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6"
                ElseIf Val(mskcdNivel.Text) = 5 Then
                    glbSQL = glbSQL & " , cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5"
                ElseIf Val(mskcdNivel.Text) = 4 Then
                    glbSQL = glbSQL & " , cdCategoriaNivel3, cdCategoriaNivel4,"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0)"
                ElseIf Val(mskcdNivel.Text) = 3 Then
                    glbSQL = glbSQL & " , cdCategoriaNivel3,"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0),"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0)"
                ElseIf Val(mskcdNivel.Text) = 2 Then
                    glbSQL = glbSQL & " ,IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel3, 0),"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0),"
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0)"
                End If
            Else
                ' Without category listing, the second query groups only on the Despesa grouping
                ' columns, then filters and orders them the same way as above.
                glbSQL = glbSQL & " GROUP BY Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, Despesa.cdFuncao,"
                glbSQL = glbSQL & " Despesa.cdPrograma, Despesa.cdSubPrograma, Despesa.cdDestino,"
                glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubProjetoSubAtividade"
                If Not locTodosOrgaos Then
                    glbSQL = glbSQL & " HAVING Despesa.cdOrgao = " & Val(mskcdOrgao.Text)
                    If Not locTodasUnidades And Val(mskCdUnidade.Text) <> 0 Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                        If Not locTodosDepartamentos And Val(mskcdDepartamento.Text) <> 0 Then
                            glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                        End If
                    End If
                End If
                If locTodosOrgaos And (Not locTodasUnidades) Then
                    If Val(mskCdUnidade.Text) <> 0 Then
                        glbSQL = glbSQL & " HAVING Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                        If Not locTodosDepartamentos Then
                            If Val(mskcdDepartamento.Text) <> 0 Then
                                glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                            End If
                        End If
                    End If
                End If
                If locTodosOrgaos And locTodasUnidades And Not locTodosDepartamentos Then
                    If Val(mskcdDepartamento.Text) <> 0 Then
                        glbSQL = glbSQL & " HAVING Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                    End If
                End If

                glbSQL = glbSQL & " ORDER BY Despesa.cdOrgao,"
                If Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " Despesa.cdUnidade,"
                End If
                If Val(mskcdDepartamento.Text) <> 0 Then
                    glbSQL = glbSQL & " Despesa.cdDepartamento,"
                End If
                glbSQL = glbSQL & " Despesa.cdFuncao, Despesa.cdPrograma,"
                glbSQL = glbSQL & " Despesa.cdSubPrograma, Despesa.cdDestino,"
                glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubProjetoSubAtividade"
            End If

            ' The second query is opened forward-only into snpDespesaCorrecao. A failure restores
            ' the cursor and returns before printing.
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.supForwardOnly, glbPlataforma, snpDespesaCorrecao) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        ' Only snpValores decides whether anything is printed. An empty main result shows the
        ' message even when snpDespesaCorrecao has rows.
        If snpValores.EOF Then
            SULibrary.modSULIB.supSMsgBox("M1950 - Não possui registros a serem impressos!", MsgBoxStyle.Exclamation)
        Else
            ImprimeAnexo6()
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' snpValores is closed only after ImprimeAnexo6 returns, so it stays readable throughout
        ' that call.
        snpValores.Close()
        ' The form fields are cleared after printing, so the next report starts from empty inputs.
        ' The print button is then enabled again.
        SULibrary.modSULIB.supLimpaForm(Me)
        sbbButtonBar.ButtonEnabled("Imprime") = True

    End Sub
#End Region

End Class
