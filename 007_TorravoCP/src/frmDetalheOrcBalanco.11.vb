' Prints one subprogram block of the budget report for the current row of snpRelatorio. It first
' prints a code line (organ, unit, optional department, function, program and subprogram), then
' sums the expense values of that subprogram by first-level category into snpDespesa and prints
' the figure left in locVlCalculo. Next it prints the subprogram's objective. When optOpcao(0) is
' selected, it also totals matching correction rows from snpDespesaCorrecao and then returns that
' recordset to its starting position.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm

    Private Sub ProcuraSubPrograma()
        Dim locObjetivo As String

        locObjetivo = ""
        ' Reset per block, because they only accumulate in the correction loop below.
        locVlCapitalCorrecao = 0
        locVlCorrentesCorrecao = 0
        ' The line buffer is 132 blanks. Each supMontaLinha call writes one field at a fixed
        ' column with the given width and alignment.
        locLinha = String6(132, " ")

        ' The page-break flag is checked here and again after the code line is printed, so the
        ' header comes before whichever line starts a new page.
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        locSubprograma = snpRelatorio("cdSubprograma").Value

        supMontaLinha(locLinha, Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 4)
        supMontaLinha(locLinha, ".", 1, "E", 6)
        supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 7)
        supMontaLinha(locLinha, ".", 1, "E", 7 + glbTamMascaraUnidade)

        locTamDepto = 0
        ' The department field is added only when departments are in use and the code is positive.
        ' For example, with a unit mask of 3 and a department mask of 4, the department starts at
        ' column 11 and its dot is at 15. locTamDepto becomes 5, which moves the function from
        ' column 11 to 16.
        If glbUsaDepartamento And snpRelatorio("cdDepartamento").Value > 0 Then
            supMontaLinha(locLinha, Format6(snpRelatorio("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), _
                          glbTamMascaraDepartamento, "D", (7 + glbTamMascaraUnidade) + 1)
            supMontaLinha(locLinha, ".", 1, "E", (7 + glbTamMascaraUnidade) + 1 + glbTamMascaraDepartamento)
            locTamDepto = glbTamMascaraDepartamento + 1
        End If

        supMontaLinha(locLinha, Format6(snpRelatorio("cdFuncao").Value, "00", 0, 0), 2, "D", (7 + glbTamMascaraUnidade) + 1 + locTamDepto)
        ' Program and subprogram are joined into one code. With program 5 and subprogram 12, mode
        ' 1 gives "05012" (5 characters) and mode 2 gives "0050012" (7 characters). Any other mode
        ' prints no program code.
        If glbPortaria42 = 1 Then
            supMontaLinha(locLinha, Format6(Format6(snpRelatorio("cdPrograma").Value, "00", 0, 0) & Format6(snpRelatorio("cdSubprograma").Value, "000", 0, 0), "&&&&&", 0, 0), 5, "E", (7 + glbTamMascaraUnidade) + 1 + locTamDepto + 2)
        ElseIf glbPortaria42 = 2 Then
            supMontaLinha(locLinha, Format6(Format6(snpRelatorio("cdPrograma").Value, "000", 0, 0) & Format6(snpRelatorio("cdSubprograma").Value, "0000", 0, 0), "&&&&&&&", 0, 0), 7, "E", (7 + glbTamMascaraUnidade) + 1 + locTamDepto + 2)
        End If
        supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        If optOpcao(0).Value Or optOpcao(1).Value Then
            ' Categories 7 and 9 are folded into 3, both in the SELECT and in the GROUP BY, so
            ' they add up as one group.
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
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' Only options 1 and 2 are limited to months 1 through the month typed in mskdtMesFinal.
        ' Option 0 uses all rows.
        If Not optOpcao(0).Value Then
            glbSQL = glbSQL & " AND dtMesMovimento Between 1 And " & Val(mskdtMesFinal.Text)
        End If

        glbSQL = glbSQL & " AND cdOrgao = " & snpRelatorio("cdOrgao").Value
        glbSQL = glbSQL & " AND cdUnidade = " & snpRelatorio("cdUnidade").Value
        glbSQL = glbSQL & " AND cdFuncao = " & snpRelatorio("cdFuncao").Value
        glbSQL = glbSQL & " AND cdPrograma = " & snpRelatorio("cdPrograma").Value
        glbSQL = glbSQL & " AND cdSubprograma = " & snpRelatorio("cdSubprograma").Value

        glbSQL = glbSQL & " GROUP BY IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1)"

        ' If the query fails, the mouse pointer is restored and the routine returns after the code
        ' line has been printed, without a value or objective.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                              SULibrary.TipoRecordset.trDynaset, glbPlataforma, snpDespesa) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' From the current correction row, consecutive rows with the same six key fields are added
        ' up: category 4 goes into the capital total and every other category into the
        ' current-expense total, with null amounts counted as 0. The loop stops at the first
        ' differing key or at EOF.
        If optOpcao(0).Value And Not snpDespesaCorrecao.EOF Then
            'salvando chave do recordset
            VBLibrary.VB6ArrayMethods.Erase6(locChave, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            locChave = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
            Do Until snpRelatorio("cdOrgao").Value <> snpDespesaCorrecao("cdOrgao").Value Or _
                     snpRelatorio("cdUnidade").Value <> snpDespesaCorrecao("cdUnidade").Value Or _
                     snpRelatorio("cdDepartamento").Value <> snpDespesaCorrecao("cdDepartamento").Value Or _
                     snpRelatorio("cdFuncao").Value <> snpDespesaCorrecao("cdFuncao").Value Or _
                     snpRelatorio("cdPrograma").Value <> snpDespesaCorrecao("cdPrograma").Value Or _
                     snpRelatorio("cdSubprograma").Value <> snpDespesaCorrecao("cdSubprograma").Value
                If snpDespesaCorrecao("cdCategoriaNivel1").Value = 4 Then
                    locVlCapitalCorrecao = locVlCapitalCorrecao + If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value)
                Else
                    locVlCorrentesCorrecao = locVlCorrentesCorrecao + If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value)
                End If
                snpDespesaCorrecao.MoveNext()
                If snpDespesaCorrecao.EOF Then Exit Do
            Loop
            snpDespesaCorrecao.Bookmark = VBLibrary.VB6Support.CloneArray6(Of Byte)(locChave, False)
        End If

        If Not snpDespesa.EOF Then
            MontaLinhaValor()
            ' A zero result leaves the value column blank. Otherwise the value is right-aligned in
            ' 19 characters from column 111, ending at column 129.
            If locVlCalculo <> 0 Then
                supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
            End If
        End If

        supImprimeLinha(locLinha, "<CR>")

        Dim snpSubprograma As VBLibrary.DAORecordset
        ' The description is looked up by subprogram code and by the current portaria mode, so
        ' each mode has its own list of subprograms.
        glbSQL = "Select * From Subprograma Where cdSubprograma = " & snpRelatorio("cdSubprograma").Value & " AND idPortaria42 = " & glbPortaria42
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.trDynaset, glbPlataforma, snpSubprograma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' A subprogram with no entry prints "Não Cadastrado" at column 3 instead of the wrapped
        ' objective.
        If snpSubprograma.EOF Then
            supMontaLinha(locLinha, "Não Cadastrado", 40, "E", 3)
        Else
            locObjetivo = "" & snpSubprograma("dsObjetivo").Value
            funWordWrapString(locObjetivo, 55, 3, True)
        End If
        snpSubprograma.Close()

        snpDespesa.Close()

        ' These fields are cleared after each block, so later lines start without values from this
        ' subprogram.
        locDestino = ""
        locProjetoAtividade = ""
        locSubprojSubativ = 0
    End Sub

End Class
