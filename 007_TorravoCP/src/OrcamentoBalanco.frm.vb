' Prints the função rows and category-level-1 rows of a budget balance report as 132-character
' lines. For the current snpRelatorio row, each Procura routine formats its key codes, totals
' Despesa joined with SaldoDespesa for the same keys, and places the value at position 111. The
' option buttons choose which amount is summed and whether the final month from mskdtMesFinal
' limits the movement months. Under option 0, each routine also totals matching snpDespesaCorrecao
' rows into capital and current sums, then restores that recordset's position before
' MontaLinhaValor sets locVlCalculo.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Read by index: 0 sums vlOrcado with no month filter, 1 sums the budget plus supplements and
    ''' special and extraordinary credits minus reductions, and 2 sums vlEmpenhado minus vlAnulado;
    ''' options 1 and 2 are limited to the chosen final month.
    ''' </summary>
    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    ''' <summary>
    ''' Its Text goes through Val to become the last dtMesMovimento included, so text that is not
    ''' numeric gives 0 and the range 1 to 0 matches no row.
    ''' </summary>
    Public WithEvents mskdtMesFinal As SUControls.SUMask
    Dim snpRelatorio As VBLibrary.DAORecordset
    Dim snpDespesa As VBLibrary.DAORecordset
    ''' <summary>
    ''' Read forward only while its keys equal those of the current snpRelatorio row, so rows sorted
    ''' in a different order are not totalled; each routine returns it to the row where it started.
    ''' </summary>
    Dim snpDespesaCorrecao As VBLibrary.DAORecordset

    ''' <summary>
    ''' Holds a copy of the snpDespesaCorrecao bookmark taken before the correction walk, so the
    ''' cursor can be put back afterwards.
    ''' </summary>
    Dim locChave As Byte()
    Dim locVlCapitalCorrecao As Decimal
    Dim locVlCorrentesCorrecao As Decimal
    Dim locSubprograma As Short
    Dim locSubprojSubativ As Short
    Dim locVlCalculo As Decimal
    ''' <summary>
    ''' Width of the printed department segment plus its dot, or 0 when no department is shown; this
    ''' moves the função code to the right.
    ''' </summary>
    Dim locTamDepto As Short

    ''' <summary>
    ''' Prints the code line and the description line for the função of the current snpRelatorio
    ''' row, then writes the value found for that função onto the description line.
    ''' </summary>
    Private Sub ProcuraFuncao()
        locVlCapitalCorrecao = 0
        locVlCorrentesCorrecao = 0

        If glbSaltouPagina Then ImprimeCabecalho()
        locLinha = VB6Methods.String6(132, " ")
        If glbSaltouPagina Then ImprimeCabecalho()
        locFuncao = snpRelatorio("cdFuncao").Value
        Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdOrgao").Value, "00"), 2, "D", 4)
        Call supMontaLinha(locLinha, ".", 1, "E", 6)
        ' With a unit mask of 2 the code is written as "00", and with any other mask as "000", in
        ' a field whose width equals the mask.
        Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000")), glbTamMascaraUnidade, "D", 7)
        Call supMontaLinha(locLinha, ".", 1, "E", 7 + glbTamMascaraUnidade)
        locTamDepto = 0
        ' The department is shown only when the feature is on and the code is positive. Example:
        ' with a unit mask of 3 and a department mask of 4, the department goes at position 11,
        ' its dot at 15, and the função at 16; without a department the função goes at 11.
        If glbUsaDepartamento And snpRelatorio("cdDepartamento").Value > 0 Then
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000"))), glbTamMascaraDepartamento, "D", 7 + glbTamMascaraUnidade + 1)
            Call supMontaLinha(locLinha, ".", 1, "E", 7 + glbTamMascaraUnidade + 1 + glbTamMascaraDepartamento)
            locTamDepto = glbTamMascaraDepartamento + 1
        End If
        Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdFuncao").Value, "00"), 2, "D", 7 + glbTamMascaraUnidade + 1 + locTamDepto)
        Call supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(132, " ")
        If glbSaltouPagina Then ImprimeCabecalho()
        Call supMontaLinha(locLinha, funBuscaFuncao(snpRelatorio("cdFuncao").Value, False), 40, "E", 4)
        If optOpcao(0).Value Or optOpcao(1).Value Then
            ' Categories 7 and 9 are reported under 3. Example: rows of category 3 worth 100, 7
            ' worth 20, 9 worth 5 and 4 worth 50 give two groups, 3 = 125 and 4 = 50.
            glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1,"
            If optOpcao(0).Value Then
                glbSQL = glbSQL & " Sum(vlOrcado) AS Valor"
            ElseIf optOpcao(1).Value Then
                glbSQL = glbSQL & " SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) AS Valor"
            End If
        ElseIf optOpcao(2).Value Then
            glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1, Sum(vlEmpenhado) - Sum(vlAnulado) AS Valor"
        End If

        glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

        ' A consolidated group adds no management-unit filter, so every unit's rows are summed.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        ' Option 0 totals the budget for the whole year, so only options 1 and 2 are cut off at
        ' the final month.
        If Not optOpcao(0).Value Then
            glbSQL = glbSQL & " And dtMesMovimento Between 1 And " & Val(mskdtMesFinal.Text)
        End If

        glbSQL = glbSQL & " And cdOrgao = " & snpRelatorio("cdOrgao").Value
        glbSQL = glbSQL & " And cdUnidade = " & snpRelatorio("cdUnidade").Value
        glbSQL = glbSQL & " And cdDepartamento = " & snpRelatorio("cdDepartamento").Value
        glbSQL = glbSQL & " And cdFuncao = " & snpRelatorio("cdFuncao").Value

        glbSQL = glbSQL & " GROUP BY IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1)"

        ' If the query fails, the mouse pointer is reset and the routine leaves before anything is
        ' printed, so the description line is never written.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Tipo02, glbPlataforma, snpDespesa) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If optOpcao(0).Value Then
            ' Totals OrcadoEmpenhado over the following correction rows whose keys match, with
            ' null taken as 0. Category 4 goes to capital and all other categories to current.
            ' Example: rows of category 3 worth 10, category 4 null and category 4 worth 7 give
            ' current 10 and capital 7.
            If Not snpDespesaCorrecao.EOF Then
                Call VB6ArrayMethods.Erase6(locChave)
                locChave = VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
                Do Until snpRelatorio("cdOrgao").Value <> snpDespesaCorrecao("cdOrgao").Value Or snpRelatorio("cdUnidade").Value <> snpDespesaCorrecao("cdUnidade").Value Or snpRelatorio("cdDepartamento").Value <> snpDespesaCorrecao("cdDepartamento").Value Or snpRelatorio("cdFuncao").Value <> snpDespesaCorrecao("cdFuncao").Value
                    If snpDespesaCorrecao("cdCategoriaNivel1").Value = 4 Then
                        locVlCapitalCorrecao = locVlCapitalCorrecao + (If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                    Else
                        locVlCorrentesCorrecao = locVlCorrentesCorrecao + (If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                    End If
                    snpDespesaCorrecao.MoveNext()
                    If snpDespesaCorrecao.EOF Then Exit Do
                Loop
                ' Restoring the bookmark leaves the cursor at the first matching row, so the
                ' deeper-level routine can total the same rows again.
                snpDespesaCorrecao.Bookmark = VB6Support.CloneArray6(Of Byte)(locChave, False)
            End If
        End If
        If Not snpDespesa.EOF Then
            MontaLinhaValor()
            ' A zero result leaves the value field blank instead of printing 0.00.
            If locVlCalculo <> 0 Then
                Call supMontaLinha(locLinha, VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 111)
            End If
        End If
        Call supImprimeLinha(locLinha, "")
        snpDespesa.Close()

        ' Clearing the trackers for the lower levels makes the next rows of the new função print
        ' their headings again.
        locPrograma = ""
        locSubprograma = 0
        locDestino = ""
        locProjetoAtividade = ""
        locSubprojSubativ = 0
        locNivel1 = ""
        locNivel2 = ""
    End Sub
    ''' <summary>
    ''' Prints a blank separator and then one line for the level-1 economic category of the current
    ''' row, filtered by every key from órgão down to the category, with its value at position 111.
    ''' </summary>
    Private Sub ProcuraNivel1()
        Dim locLinhaGeral As String

        locVlCapitalCorrecao = 0
        locVlCorrentesCorrecao = 0

        locLinhaGeral = " "
        Call supImprimeLinha(locLinhaGeral, "")
        If glbSaltouPagina Then ImprimeCabecalho()
        locLinha = VB6Methods.String6(132, " ")

        locNivel1 = snpRelatorio("cdCategoriaNivel1").Value
        Call supMontaLinha(locLinha, snpRelatorio("cdCategoriaNivel1").Value, 1, "D", 4)
        ' The category digit goes at position 4, and the fixed zero mask after it completes the
        ' displayed classification code.
        Call supMontaLinha(locLinha, "00000.00.00.00", 14, "D", 5)
        Call supMontaLinha(locLinha, funBuscaCatEconomica(snpRelatorio("cdCategoriaNivel1").Value, 0, 0, 0, 0, 0, 0, 0, False, #12/30/1899#, 0, False), 40, "E", 20)
        If optOpcao(0).Value Or optOpcao(1).Value Then
            glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1,"
            If optOpcao(0).Value Then
                glbSQL = glbSQL & " Sum(vlOrcado) AS Valor"
            ElseIf optOpcao(1).Value Then
                glbSQL = glbSQL & " Sum(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) As Valor"
            End If
        ElseIf optOpcao(2).Value Then
            glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1, Sum(vlEmpenhado) - Sum(vlAnulado) AS Valor"
        End If

        glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        If Not optOpcao(0).Value Then
            glbSQL = glbSQL & " And dtMesMovimento Between 1 And " & Val(mskdtMesFinal.Text)
        End If

        glbSQL = glbSQL & " And cdOrgao = " & snpRelatorio("cdOrgao").Value
        glbSQL = glbSQL & " And cdUnidade = " & snpRelatorio("cdUnidade").Value
        glbSQL = glbSQL & " And cdDepartamento = " & snpRelatorio("cdDepartamento").Value
        glbSQL = glbSQL & " And cdFuncao = " & snpRelatorio("cdFuncao").Value
        glbSQL = glbSQL & " And cdPrograma = " & snpRelatorio("cdPrograma").Value
        glbSQL = glbSQL & " And cdSubprograma = " & snpRelatorio("cdSubprograma").Value
        glbSQL = glbSQL & " And cdDestino = " & snpRelatorio("cdDestino").Value
        glbSQL = glbSQL & " And cdProjetoAtividade = " & snpRelatorio("cdProjetoAtividade").Value
        glbSQL = glbSQL & " And cdSubprojetoSubAtividade = " & snpRelatorio("cdSubprojetoSubatividade").Value
        ' The WHERE clause filters on the raw category, so this grouping returns at most one row;
        ' when the category is 3, rows of category 7 or 9 are left out here, although
        ' ProcuraFuncao counts them under 3.
        glbSQL = glbSQL & " And cdCategoriaNivel1 = " & snpRelatorio("cdCategoriaNivel1").Value

        glbSQL = glbSQL & " GROUP BY IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1)"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Tipo02, glbPlataforma, snpDespesa) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If optOpcao(0).Value Then
            If Not snpDespesaCorrecao.EOF Then
                Call VB6ArrayMethods.Erase6(locChave)
                locChave = VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
                ' The walk stops at the first row where any of the ten keys differs, or at the end
                ' of the recordset.
                Do Until snpRelatorio("cdOrgao").Value <> snpDespesaCorrecao("cdOrgao").Value Or snpRelatorio("cdUnidade").Value <> snpDespesaCorrecao("cdUnidade").Value Or snpRelatorio("cdDepartamento").Value <> snpDespesaCorrecao("cdDepartamento").Value Or snpRelatorio("cdFuncao").Value <> snpDespesaCorrecao("cdFuncao").Value Or snpRelatorio("cdPrograma").Value <> snpDespesaCorrecao("cdPrograma").Value Or snpRelatorio("cdSubprograma").Value <> snpDespesaCorrecao("cdSubprograma").Value Or snpRelatorio("cdDestino").Value <> snpDespesaCorrecao("cdDestino").Value Or snpRelatorio("cdProjetoAtividade").Value <> snpDespesaCorrecao("cdProjetoAtividade").Value Or snpRelatorio("cdSubprojetoSubatividade").Value <> snpDespesaCorrecao("cdSubprojetoSubatividade").Value Or snpRelatorio("cdCategoriaNivel1").Value <> snpDespesaCorrecao("cdCategoriaNivel1").Value
                    If snpDespesaCorrecao("cdCategoriaNivel1").Value = 4 Then
                        locVlCapitalCorrecao = locVlCapitalCorrecao + (If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                    Else
                        locVlCorrentesCorrecao = locVlCorrentesCorrecao + (If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                    End If
                    snpDespesaCorrecao.MoveNext()
                    If snpDespesaCorrecao.EOF Then Exit Do
                Loop
                snpDespesaCorrecao.Bookmark = VB6Support.CloneArray6(Of Byte)(locChave, False)
            End If
        End If

        If Not snpDespesa.EOF Then
            MontaLinhaValor()
            If locVlCalculo <> 0 Then
                Call supMontaLinha(locLinha, VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 111)
            End If
        End If
        Call supImprimeLinha(locLinha, "")
        snpDespesa.Close()
        ' Clearing the two lower category trackers makes the levels below this category print
        ' again for the next row.
        locNivel2 = ""
        locNivel3 = ""
    End Sub
End Class
