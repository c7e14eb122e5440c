' Builds the SQL text that reports the remaining budget balance for expenses, grouped by the
' category code levels. The number in mskcdNivel sets how deep the grouping goes. The month, the
' managing-unit group and the intra-budget checkbox set the filters. Rows from Despesa and
' DESPESASECUNDARIA, each joined to the DATAVIEW_Saldo_Despesa view, are merged in a derived table
' and then summed per group. The caller receives the finished string and runs it.
Imports System.IO ' Ao invés de Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Imports SULibrary.modSULib
Imports SULibrary.FuncoesControles
Imports SULibrary.FuncoesGeral
Imports SULibrary.FuncoesExecSQL

Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm

#Region " Declaracoes "
#End Region

    Private Function FunMontarSQLSaldos() As String
        Dim SQLGroupBy As String
        Dim SQLFiltrosUnico As String
        Dim SQLTotalizadores As String

        ' Levels 1 and 2 are always grouped. Any level value other than 3 to 7, including an empty
        ' field (Val gives 0), keeps only these two.
        SQLGroupBy = "cdCategoriaNivel1, cdCategoriaNivel2 "
        ' Despite its name, this holds the six value columns that the inner SELECTs expose so that
        ' the outer SUMs can reference them.
        SQLFiltrosUnico = "VlOrcado,vlCreditoSuplementarMenosEstorno, vlCreditoEspecialMenosEstorno, vlCreditoExtraordinarioMenosEstorno, vlReducaoOrcamentariaMenosEstorno, VlEmpenhadoLiquido"

        glbSQL = "SELECT DISTINCT cdCategoriaNivel1, cdCategoriaNivel2, "

        ' For example, level 4 groups by cdCategoriaNivel1 through cdCategoriaNivel4. Level 7 adds
        ' every column from cdCategoriaNivel3 to cdCategoriaNivel8.
        If Val(mskcdNivel.Text) = 7 Then
            SQLGroupBy += ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8 "
        ElseIf Val(mskcdNivel.Text) = 6 Then
            SQLGroupBy += ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6 "
        ElseIf Val(mskcdNivel.Text) = 5 Then
            SQLGroupBy += ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5 "
        ElseIf Val(mskcdNivel.Text) = 4 Then
            SQLGroupBy += ", cdCategoriaNivel3, cdCategoriaNivel4 "
        ElseIf Val(mskcdNivel.Text) = 3 Then
            SQLGroupBy += ", cdCategoriaNivel3 "
        End If

        Dim strSQLFiltrosUnico As String
        ' This filter is cumulative from the start of the year. A final month of 6 keeps movements
        ' from January to June.
        strSQLFiltrosUnico = " And Month(dtMovimento) <= " & Val(mskDtMesFinal.Text)
        If Not clsGrupoUnidadeGestora.Consolidado Then
            ' inGrupoUnidadeGestora is appended directly after IN, so it must already be a
            ' parenthesized list. When the group is consolidated, every unit is included.
            strSQLFiltrosUnico = strSQLFiltrosUnico & " And Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        '############################################################################################################################
        'INÍCIO TRATAMENTO PARA EMPENHO ORIUNDO DE UG DE COMPRAS FORA DO INTRA-ORÇAMENTARIO
        If Year(glbDtMovimento) >= 2007 AndAlso Val(mskcdUG.Text) >= 9000 AndAlso chkIntra.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            ' Applies only from 2007 onward, for unit codes of 9000 or more, and only when the
            ' intra-budget box is unchecked. In that case category level 3 code 91 is left out.
            strSQLFiltrosUnico = strSQLFiltrosUnico & " And Despesa.cdCategoriaNivel3 <> 91 "
        End If
        'Fim Compatível 2007
        '##############################################################################################################################
        SQLTotalizadores = "SELECT DISTINCT " & SQLGroupBy
        ' The balance is orcado + suplementar + especial + extraordinario − redução − empenhado.
        ' For example, 1000 + 200 + 0 + 0 − 50 − 300 gives 850.
        SQLTotalizadores = SQLTotalizadores & ", SUM(VlOrcado) + "
        SQLTotalizadores = SQLTotalizadores & " SUM(vlCreditoSuplementarMenosEstorno) + "
        SQLTotalizadores = SQLTotalizadores & " SUM(vlCreditoEspecialMenosEstorno) + "
        SQLTotalizadores = SQLTotalizadores & " SUM(vlCreditoExtraordinarioMenosEstorno) - "
        SQLTotalizadores = SQLTotalizadores & " SUM(vlReducaoOrcamentariaMenosEstorno) - "
        SQLTotalizadores = SQLTotalizadores & " SUM(VlEmpenhadoLiquido) AS SaldoDespesa "

        SQLTotalizadores = SQLTotalizadores & " FROM ("
        'Despesa
        SQLTotalizadores = SQLTotalizadores & "   SELECT " & SQLGroupBy & ", " & SQLFiltrosUnico
        SQLTotalizadores = SQLTotalizadores & "   FROM DATAVIEW_Saldo_Despesa SaldoDespesa, Despesa "
        ' cdDespesaSecundaria = 0 limits this branch to primary expenses. The secondary branch
        ' matches nonzero codes instead, so each saldo row feeds only one branch.
        SQLTotalizadores = SQLTotalizadores & "   WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa And SaldoDespesa.cdDespesaSecundaria = 0 "
        SQLTotalizadores = SQLTotalizadores & "     And SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora "
        SQLTotalizadores = SQLTotalizadores & strSQLFiltrosUnico

        'União de Consultas
        SQLTotalizadores = SQLTotalizadores & " UNION ALL "

        '###############################################################
        'Despesasecundaria
        '***************************************************************
        SQLTotalizadores = SQLTotalizadores & " SELECT " & SQLGroupBy & ", " & SQLFiltrosUnico
        ' UNION ALL keeps identical rows from both branches, so each one is summed rather than
        ' collapsed.
        SQLTotalizadores = SQLTotalizadores & " FROM DATAVIEW_Saldo_Despesa SaldoDespesa, DESPESASECUNDARIA Despesa "
        SQLTotalizadores = SQLTotalizadores & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa And SaldoDespesa.cdDespesaSecundaria = Despesa.cdDespesaSecundaria "
        SQLTotalizadores = SQLTotalizadores & "   And SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora "
        SQLTotalizadores = SQLTotalizadores & strSQLFiltrosUnico

        ' SQL requires a derived table to have an alias, and the outer GROUP BY and ORDER BY use
        ' the same column list as the inner SELECTs.
        SQLTotalizadores = SQLTotalizadores & ") AS DespesasESaldos"

        SQLTotalizadores = SQLTotalizadores & " GROUP BY " & SQLGroupBy
        SQLTotalizadores = SQLTotalizadores & " ORDER BY " & SQLGroupBy
        FunMontarSQLSaldos = SQLTotalizadores
    End Function

End Class
