' Prints one program's block of a budget balance detail report: a code line with organ, unit,
' optional department, function and program, then a line with the program name and an amount. The
' amount comes from a grouped query over Despesa and SaldoDespesa, filtered by the current
' snpRelatorio row. The option buttons choose budgeted, updated-budget or committed values. For
' the budgeted option, matching snpDespesaCorrecao rows are first summed into capital and current
' correction totals. Lower-level state fields are cleared at the end.
Option Explicit On

Imports VB = VBLibrary.VB6Methods
Imports VBConstantes = VBLibrary.VB6Constants
Imports VBRUN = VBLibrary.VBRUN

Imports SUMenu = SULibrary.modSUMENU
Imports SUPrint = SULibrary.modSUPRINT
Imports SUTabCtrl = SUControls.modSUTabCtrl
Imports SUStrng = SULibrary.modSUSTRNG
Imports SUStruct = SULibrary.modSUSTRUCT
Imports SUWrkSpc = SULibrary.modSUWRKSPC
Imports SUConst = SULibrary.modSUCONST
Imports SUSQL = SULibrary.modSUSQL
Imports SUStruct1 = SULibrary.SUSTRUCT1
Imports SULib = SULibrary.modSULIB

Imports VBLibrary
Imports SULibrary
Imports SUControls

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class frmDetalheOrcBalanco
    Inherits SUForm

    Private Sub ProcuraPrograma()

        ' Correction totals start at zero for each program and are only added to in the
        ' first-option branch below.
        locVlCapitalCorrecao = 0
        locVlCorrentesCorrecao = 0

        ' Blank 132-character line; each supMontaLinha call places a field at a starting column
        ' (last argument), with a width and an alignment flag.
        locLinha = VB.String6(6 * 22, " ")
        ' A pending page break gets its header printed before the code line.
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        locPrograma = snpRelatorio("cdPrograma").Value
        SUPrint.supMontaLinha(locLinha, VB.Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 3 + 1)
        SUPrint.supMontaLinha(locLinha, ".", 1, "E", 5 + 1)
        ' Later positions shift with the unit mask width. With a 3-digit mask and no department,
        ' the unit starts at 7, the dot at 10, the function at 11 and the program at 13. A 2-digit
        ' mask moves everything after the unit back one.
        SUPrint.supMontaLinha(locLinha, VB.Format6(snpRelatorio("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 2 + 4 + 1)
        SUPrint.supMontaLinha(locLinha, ".", 1, "E", 2 + 4 + glbTamMascaraUnidade + 1)
        locTamDepto = 0
        ' The department shows only when enabled and nonzero. locTamDepto then adds the mask width
        ' plus one for the dot, so function and program move right; a 3-digit mask pushes the
        ' function from 11 to 15.
        If glbUsaDepartamento And snpRelatorio("cdDepartamento").Value > 0 Then
            SUPrint.supMontaLinha(locLinha, VB.Format6(snpRelatorio("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "D", 2 + 4 + glbTamMascaraUnidade + 2)
            SUPrint.supMontaLinha(locLinha, ".", 1, "E", 2 + 4 + glbTamMascaraUnidade + 2 + glbTamMascaraDepartamento)
            locTamDepto = glbTamMascaraDepartamento + 1
        End If
        SUPrint.supMontaLinha(locLinha, VB.Format6(snpRelatorio("cdFuncao").Value, "00", 0, 0), 2, "D", 2 + 4 + glbTamMascaraUnidade + 2 + locTamDepto)

        ' glbPortaria42 picks a 2- or 3-digit program code; any other value prints no program
        ' code.
        If glbPortaria42 = 1 Then
            SUPrint.supMontaLinha(locLinha, VB.Format6(snpRelatorio("cdPrograma").Value, "00", 0, 0), 2, "D", 2 + 4 + glbTamMascaraUnidade + 2 + locTamDepto + 2)
        ElseIf glbPortaria42 = 2 Then
            SUPrint.supMontaLinha(locLinha, VB.Format6(snpRelatorio("cdPrograma").Value, "000", 0, 0), 3, "D", 2 + 4 + glbTamMascaraUnidade + 2 + locTamDepto + 2)
        End If
        SUPrint.supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        locLinha = VB.String6(6 * 22, " ")
        ' The second line reuses locLinha, with the program name cut to 40 characters starting at
        ' column 4.
        SUPrint.supMontaLinha(locLinha, Mid(funBuscaPrograma(snpRelatorio("cdPrograma").Value, False, False), 1, 40), 40, "E", 4)

        If optOpcao.Item(0).Value Or optOpcao.Item(1).Value Then
            ' Options 0 and 1 fold categories 7 and 9 into 3, in both SELECT and GROUP BY, so they
            ' total together. Option 1 adds supplements and special and extraordinary credits,
            ' less reductions, to the budget.
            SULib.glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1,"
            If optOpcao.Item(0).Value Then
                SULib.glbSQL = SULib.glbSQL & " Sum(vlOrcado) AS Valor"
            ElseIf optOpcao.Item(1).Value Then
                SULib.glbSQL = SULib.glbSQL & " SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) AS Valor"
            End If
        ElseIf optOpcao.Item(2).Value Then
            ' Option 2 reports committed minus annulled amounts, keeping each category separate.
            SULib.glbSQL = "SELECT cdCategoriaNivel1, Sum(vlEmpenhado) - Sum(vlAnulado) AS Valor"
        End If
        SULib.glbSQL = SULib.glbSQL & " FROM Despesa, SaldoDespesa"
        SULib.glbSQL = SULib.glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        SULib.glbSQL = SULib.glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        If Not clsGrupoUnidadeGestora.Consolidado Then
            SULib.glbSQL = SULib.glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        ' Option 0 takes the budget as a whole; the other options count only months 1 through
        ' mskdtMesFinal.
        If Not optOpcao.Item(0).Value Then
            SULib.glbSQL = SULib.glbSQL & " AND dtMesMovimento Between 1 And " & Val(mskdtMesFinal.Text)
        End If
        SULib.glbSQL = SULib.glbSQL & " AND cdOrgao = " & snpRelatorio("cdOrgao").Value
        SULib.glbSQL = SULib.glbSQL & " AND cdUnidade = " & snpRelatorio("cdUnidade").Value
        SULib.glbSQL = SULib.glbSQL & " AND cdDepartamento = " & snpRelatorio("cdDepartamento").Value
        SULib.glbSQL = SULib.glbSQL & " AND cdFuncao = " & snpRelatorio("cdFuncao").Value
        SULib.glbSQL = SULib.glbSQL & " AND cdPrograma = " & snpRelatorio("cdPrograma").Value
        If optOpcao.Item(0).Value Or optOpcao.Item(1).Value Then
            SULib.glbSQL = SULib.glbSQL & " GROUP BY IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1)"
        Else
            SULib.glbSQL = SULib.glbSQL & " GROUP BY Despesa.cdCategoriaNivel1"
        End If
        ' On failure the mouse pointer is reset and the name line is never printed for this
        ' program.
        If Not SUSQL.supCreateRecordset(SULib.glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, SUConst.tpSnapshot, glbPlataforma, snpDespesa) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If optOpcao.Item(0).Value Then
            If Not snpDespesaCorrecao.EOF Then
                VB6ArrayMethods.Erase6(locChave)
                ' The cursor position is saved so it can be put back after scanning.
                locChave = VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)

                ' The loop runs while all five keys of the correction row equal the report row's.
                ' Correction rows must therefore be ordered by these keys and positioned at this
                ' program's first row.
                Do While Not (snpRelatorio("cdOrgao").Value <> snpDespesaCorrecao("cdOrgao").Value Or snpRelatorio("cdUnidade").Value <> snpDespesaCorrecao("cdUnidade").Value Or snpRelatorio("cdDepartamento").Value <> snpDespesaCorrecao("cdDepartamento").Value Or snpRelatorio("cdFuncao").Value <> snpDespesaCorrecao("cdFuncao").Value Or snpRelatorio("cdPrograma").Value <> snpDespesaCorrecao("cdPrograma").Value)

                    ' Category 4 goes to capital and every other category to current; a null
                    ' OrcadoEmpenhado counts as zero.
                    If snpDespesaCorrecao("cdCategoriaNivel1").Value = 4 Then
                        locVlCapitalCorrecao = locVlCapitalCorrecao + (If(modRotinas.IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                    Else
                        locVlCorrentesCorrecao = locVlCorrentesCorrecao + (If(modRotinas.IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                    End If

                    snpDespesaCorrecao.MoveNext()

                    If snpDespesaCorrecao.EOF = True Then Exit Do
                Loop

                ' Puts the correction cursor back where scanning began.
                snpDespesaCorrecao.Bookmark = VB6Support.CloneArray6(Of Byte)(locChave, False)

            End If
        End If

        If Not snpDespesa.EOF Then
            MontaLinhaValor()
            ' A zero amount leaves the value column blank; any other goes at column 111 (88+15+8),
            ' 19 wide.
            If locVlCalculo <> 0 Then
                SUPrint.supMontaLinha(locLinha, VB.Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 11 + 8, "D", 88 + 15 + 8)
            End If
        End If

        SUPrint.supImprimeLinha(locLinha, "")

        snpDespesa.Close()

        ' Clears lower-level fields so the next detail levels don't carry this program's values.
        locSubprograma = 0
        locDestino = ""
        locProjetoAtividade = ""
        locSubprojSubativ = 0
        locNivel1 = ""
        locNivel2 = ""

    End Sub

End Class
