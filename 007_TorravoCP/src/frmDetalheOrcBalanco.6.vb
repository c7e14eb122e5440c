' Prints one level-2 category line of a budget balance detail report from the current snpRelatorio
' row. It resets the correction totals, prints a blank line before every group except the first,
' reprints the header after a page break, and lays the category codes and description into a
' 132-character line. It then queries the summed expense value for the row's full budget
' classification, with the amount chosen by the selected option. For the first option, it also
' totals the matching correction rows into capital and current buckets before printing the line
' and clearing the level-3 key.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports System.Windows.Forms
Imports SULibrary

Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm

#Region " Variáveis Locais "
#End Region

#Region " Declaração de DAO para Recordsets "
#End Region

#Region " Declaração de Objetos "
#End Region

#Region " Procedimentos de Setagem de Parâmetros "
    ' Variáveis de Acumulação

    Private Sub ProcuraNivel2()
        ' These totals are reset for every level-2 group and are only filled in the first-option
        ' branch below.
        locVlCapitalCorrecao = 0
        locVlCorrentesCorrecao = 0
        ' An empty locNivel2 means no level-2 group has been printed yet, so only later groups get
        ' a separator line.
        If locNivel2 <> "" Then
            supImprimeLinha(" ", "")
        End If
        If glbSaltouPagina Then ImprimeCabecalho()
        ' Fields are written into this blank buffer at fixed positions. For example, the
        ' 13-character code field ends at 18 and the left-aligned description starts at 20.
        locLinha = String6(132, " ")
        locNivel2 = (snpRelatorio.Item("cdCategoriaNivel2").Value)
        supMontaLinha(locLinha, CStr(snpRelatorio.Item("cdCategoriaNivel1").Value), 1, "D", 4)
        supMontaLinha(locLinha, CStr(snpRelatorio.Item("cdCategoriaNivel2").Value), 1, "D", 5)
        supMontaLinha(locLinha, "0000.00.00.00", 13, "D", 6)
        ' The description is looked up from the two category codes alone, with every lower
        ' hierarchy level passed as zero.
        supMontaLinha(locLinha, CStr(funBuscaCatEconomica(CShort((snpRelatorio.Item("cdCategoriaNivel1").Value)), CShort((snpRelatorio.Item("cdCategoriaNivel2").Value)), 0, 0, 0, 0, 0, 0, False, #12/30/1899#, 0, False)), 40, "E", 20)
        If optOpcao(0).Value Or optOpcao(1).Value Then
            ' IIF folds level-1 categories 7 and 9 into 3, so their sums group and print together
            ' with category 3.
            glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1,"
            If optOpcao(0).Value Then
                glbSQL = glbSQL & " Sum(vlOrcado) AS Valor"
            Else
                ' The second option is the updated budget: the original amount plus supplements,
                ' special and extraordinary credits, minus reductions.
                glbSQL = glbSQL & " Sum(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) AS Valor"
            End If

        ElseIf optOpcao(2).Value Then
            ' The third option is the net committed amount, committed minus annulled.
            glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1, Sum(vlEmpenhado) - Sum(vlAnulado) AS Valor"
        End If
        glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        ' A consolidated run skips the managing-unit filter and sums across all units.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        If Not optOpcao(0).Value Then
            ' The first option has no month limit. The others sum from month 1 to the typed final
            ' month, so a mask of "06" gives Between 1 And 6.
            glbSQL = glbSQL & " And dtMesMovimento Between " & "1" & " And " & CStr(CInt(Val(mskdtMesFinal.Text)))
        End If
        ' Each key value is taken from the current report row, so the sum covers exactly one full
        ' classification.
        glbSQL = glbSQL & " And cdOrgao = " & (snpRelatorio.Item("cdOrgao").Value)
        glbSQL = glbSQL & " And cdUnidade = " & (snpRelatorio.Item("cdUnidade").Value)
        glbSQL = glbSQL & " And cdDepartamento = " & (snpRelatorio.Item("cdDepartamento").Value)
        glbSQL = glbSQL & " And cdFuncao = " & (snpRelatorio.Item("cdFuncao").Value)
        glbSQL = glbSQL & " And cdPrograma = " & (snpRelatorio.Item("cdPrograma").Value)
        glbSQL = glbSQL & " And cdSubprograma = " & (snpRelatorio.Item("cdSubprograma").Value)
        glbSQL = glbSQL & " And cdDestino = " & (snpRelatorio.Item("cdDestino").Value)
        glbSQL = glbSQL & " And cdProjetoAtividade = " & (snpRelatorio.Item("cdProjetoAtividade").Value)
        glbSQL = glbSQL & " And cdSubprojetoSubAtividade = " & (snpRelatorio.Item("cdSubprojetoSubatividade").Value)
        glbSQL = glbSQL & " And cdCategoriaNivel1 = " & (snpRelatorio.Item("cdCategoriaNivel1").Value)
        glbSQL = glbSQL & " And cdCategoriaNivel2 = " & (snpRelatorio.Item("cdCategoriaNivel2").Value)
        glbSQL = glbSQL & " GROUP BY IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1)"
        ' If the query fails, the line is not printed, but locNivel2 has already been updated.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynamic, glbPlataforma, snpDespesa) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        If optOpcao(0).Value Then
            ' The scan starts at the correction recordset's current position and stops at the
            ' first row whose key differs, so only rows lined up at the cursor are counted.
            If Not snpDespesaCorrecao.EOF Then
                Erase6(locChave)
                ' The bookmark is saved here and restored after the loop, so the correction cursor
                ' does not move between calls.
                locChave = CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
                Do Until snpRelatorio.Item("cdOrgao").Value <> snpDespesaCorrecao.Item("cdOrgao").Value _
                 Or snpRelatorio.Item("cdUnidade").Value <> snpDespesaCorrecao.Item("cdUnidade").Value _
                 Or snpRelatorio.Item("cdDepartamento").Value <> snpDespesaCorrecao.Item("cdDepartamento").Value _
                 Or snpRelatorio.Item("cdFuncao").Value <> snpDespesaCorrecao.Item("cdFuncao").Value _
                 Or snpRelatorio.Item("cdPrograma").Value <> snpDespesaCorrecao.Item("cdPrograma").Value _
                 Or snpRelatorio.Item("cdSubprograma").Value <> snpDespesaCorrecao.Item("cdSubprograma").Value _
                 Or snpRelatorio.Item("cdDestino").Value <> snpDespesaCorrecao.Item("cdDestino").Value _
                 Or snpRelatorio.Item("cdProjetoAtividade").Value <> snpDespesaCorrecao.Item("cdProjetoAtividade").Value _
                 Or snpRelatorio.Item("cdSubprojetoSubatividade").Value <> snpDespesaCorrecao.Item("cdSubprojetoSubatividade").Value _
                 Or snpRelatorio.Item("cdCategoriaNivel1").Value <> snpDespesaCorrecao.Item("cdCategoriaNivel1").Value _
                 Or snpRelatorio.Item("cdCategoriaNivel2").Value <> snpDespesaCorrecao.Item("cdCategoriaNivel2").Value
                    ' Rows with level-1 category 4 go to the capital total and all others to the
                    ' current total. A Null amount counts as 0.
                    If snpDespesaCorrecao.Item("cdCategoriaNivel1").Value = 4 Then
                        locVlCapitalCorrecao += If(IsNull(snpDespesaCorrecao.Item("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao.Item("OrcadoEmpenhado").Value)
                    Else
                        locVlCorrentesCorrecao += If(IsNull(snpDespesaCorrecao.Item("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao.Item("OrcadoEmpenhado").Value)
                    End If
                    snpDespesaCorrecao.MoveNext()
                    ' Leaving the loop at EOF keeps the loop condition from reading fields past
                    ' the last row.
                    If snpDespesaCorrecao.EOF Then
                        Exit Do
                    End If
                Loop
                snpDespesaCorrecao.Bookmark = CloneArray6(Of Byte)(locChave, False)
            End If
        End If
        If Not snpDespesa.EOF Then
            MontaLinhaValor()
            ' A zero value leaves the amount field blank rather than printing 0.00.
            If locVlCalculo <> 0 Then
                supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
            End If
        End If
        supImprimeLinha(locLinha, "")
        ' snpDespesa is created again on every call, so it is closed here after each use.
        snpDespesa.Close()
        locNivel3 = ""
    End Sub

#End Region


End Class
