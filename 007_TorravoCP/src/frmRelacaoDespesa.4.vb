' Prints the heading and classification lines of a monthly expense-balance report, and handles the
' lookup and entry events for the application-code and department fields. Each line is assembled
' in locLinha with supMontaLinha (text, width and a column argument) and then printed. Printing
' goes through ImprimeLinha, which reprints the organ/unit header from the current
' snpSaldoDespesaMes record when the print library reports a page break. glbPortaria42 chooses
' between two code layouts: 1 uses 2/2/3-digit function/program/subprogram codes and 2 uses 2/3/4
' digits. The lookup handlers pass a filter in glbWhere to funConsultaTabela and read the chosen
' value back from glbItemSelect.
Imports VB = Microsoft.VisualBasic
Imports VBR = VBLibrary.VBRUN
Imports VB6 = VBLibrary.VB6Methods
Imports SULib = SULibrary.modSULIB
Imports SUPrint = SULibrary.modSUPRINT

Partial Public Class frmRelacaoDespesa
    Inherits SUControls.SUForm

#Region "Declaração de variáveis e constantes"

#End Region

#Region "Imprime funcional"
    ''' <summary>
    ''' Prints three lines from the current record: the function, then the program, then the
    ''' subprogram. Each code is prefixed by its parent codes. With glbPortaria42 = 1, function 4
    ''' and program 7 give "0407" in 4 columns. With 2 they give "04007" in 5 columns.
    ''' </summary>
    Private Sub ImprimeFuncional()

        Call SUPrint.supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0), 2, "E", 1)
        Call SUPrint.supMontaLinha(locLinha, funBuscaFuncao(snpSaldoDespesaMes("cdFuncao").Value, False), 40, "E", 17)
        ImprimeLinha()
        ' When glbPortaria42 is neither 1 nor 2 no code is placed, and only the description is
        ' printed on the line.
        If glbPortaria42 = 1 Then
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0), 4, "E", 1)
        ElseIf glbPortaria42 = 2 Then
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0), 5, "E", 1)
        End If
        Call SUPrint.supMontaLinha(locLinha, funBuscaPrograma(snpSaldoDespesaMes("cdPrograma").Value, False, False), 40, "E", 18)
        ImprimeLinha()
        If glbPortaria42 = 1 Then
            ' The subprogram code extends the program code. Under layout 1, subprogram 12 gives
            ' "0407" & "012" = "0407012" (7 columns). Under layout 2 it gives "04007" & "0012" (9
            ' columns).
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000", 0, 0), 7, "E", 1)
        ElseIf glbPortaria42 = 2 Then
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000", 0, 0), 9, "E", 1)
        End If
        ' The description is cut to 113 characters with Mid so that it fits the 113-column field
        ' starting at column 19.
        Call SUPrint.supMontaLinha(locLinha, Mid(funBuscaSubPrograma(snpSaldoDespesaMes("cdSubprograma").Value, False, 0), 1, 113), 113, "E", 19)
        ImprimeLinha()

    End Sub
#End Region

#Region "Imprime linha"
    ''' <summary>
    ''' All report lines should go through here instead of calling supImprimeLinha directly. This
    ''' ensures a page break is followed by the organ/unit header.
    ''' </summary>
    Private Sub ImprimeLinha()

        Call SUPrint.supImprimeLinha(locLinha, "")
        ' The EOF test stops the header from being rebuilt once the recordset is past its last
        ' row, because ImprimeOrgaoUnidade reads the current record's fields.
        If SUPrint.glbSaltouPagina And Not snpSaldoDespesaMes.EOF Then
            ImprimeOrgaoUnidade()
        End If

    End Sub
#End Region

#Region "Imprime Linha Salva"
    ''' <summary>
    ''' Prints the line kept in locLinhaSalva instead of locLinha. After a page break it reprints
    ''' the header from the current record. Unlike ImprimeLinha, it does not check EOF first.
    ''' </summary>
    Private Sub ImprimeLinhaSalva()

        Call SUPrint.supImprimeLinha(locLinhaSalva.Value, "")
        If SUPrint.glbSaltouPagina Then
            ImprimeOrgaoUnidade()
        End If
    End Sub
#End Region

#Region "Imprime OrgaoUnidade"
    ''' <summary>
    ''' Builds the page header from the current record. It prints the optional Unidade Gestora,
    ''' fonte and aplicação lines, then the organ, unit and optional department headings, then the
    ''' column titles. Its own lines go through ImprimeLinha, so a page break inside the header
    ''' calls this method again.
    ''' </summary>
    Private Sub ImprimeOrgaoUnidade()

        ' A code of 9999 in mskcdUG means no Unidade Gestora line is printed. Val treats empty or
        ' non-numeric text as 0, so the line is printed in that case.
        If Val(mskcdUG.Text) <> 9999 Then
            Call SUPrint.supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 1)
            Call SUPrint.supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 24)
            Call SUPrint.supImprimeLinha(locLinha, "")
        End If

        If PorFonteRecurso = True Then
            ImprimeFonte()
        End If

        If PorCodigoAplicacao = True Then
            ImprimeAplicacao()
        End If

        ' The first argument selects the heading level: 1 is organ, 2 is unit and 3 is department.
        ' The organ level is always given 9999 for the Unidade Gestora, while the lower levels are
        ' given the typed code.
        Call SUPrint.supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, snpSaldoDespesaMes("cdOrgao").Value, 0, 0, 9999, False), 132, "E", 1)
        ImprimeLinha()

        Call SUPrint.supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(2, snpSaldoDespesaMes("cdOrgao").Value, snpSaldoDespesaMes("cdUnidade").Value, 0, CInt(mskcdUG.Text), False), 132, "E", 1)
        ImprimeLinha()

        ' The department heading appears only when departments are in use and the record has a
        ' department code above zero.
        If glbUsaDepartamento And Val(snpSaldoDespesaMes("cdDepartamento").Value) > 0 Then
            Call SUPrint.supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(3, snpSaldoDespesaMes("cdOrgao").Value, snpSaldoDespesaMes("cdUnidade").Value, snpSaldoDespesaMes("cdDepartamento").Value, CInt(mskcdUG.Text), False), 132, "E", 1)
            ImprimeLinha()
        End If

        ' Prints an empty line that separates the organizational headings from the column titles.
        ImprimeLinha()

        Call SUPrint.supMontaLinha(locLinha, "Dotação   ", 10, "D", 6)

        ' The column titles follow the reserved-expense checkbox. Unchecked, only "Saldo
        ' Disponível" is printed, placed at column 117. Checked, four balance titles are printed
        ' at columns 42, 67, 89 and 110.
        If chkDespesaReservada.Value = VBR.CheckBoxConstants.vbUnchecked Then
            Call SUPrint.supMontaLinha(locLinha, "Saldo Disponível", 16, "D", 117)
            ImprimeLinha()
        Else
            Call SUPrint.supMontaLinha(locLinha, "Saldo Orçamentário", 18, "D", 42)
            Call SUPrint.supMontaLinha(locLinha, "Saldo Reservado", 15, "D", 67)
            Call SUPrint.supMontaLinha(locLinha, "Saldo Bloqueado", 15, "D", 89)
            Call SUPrint.supMontaLinha(locLinha, "Saldo Disponível", 16, "D", 110)
            ImprimeLinha()
        End If

        ImprimeLinha()

    End Sub
#End Region

#Region "Imprime fonte"
    ''' <summary>
    ''' Prints the fonte-de-recursos line for locFonteRecurso. It calls supImprimeLinha directly, so
    ''' a page break here does not trigger a header reprint. The first call flushes whatever is
    ''' pending in locLinha before the fonte line is built.
    ''' </summary>
    Private Sub ImprimeFonte()

        Call SUPrint.supImprimeLinha(locLinha, "")
        Call SUPrint.supMontaLinha(locLinha, "Fonte de Recursos ..:", 21, "E", 1)
        ' The code is formatted with the configured glbMascaraFonteRecurso mask into 6 columns at
        ' column 24. The description is cut to 100 characters at column 31.
        Call SUPrint.supMontaLinha(locLinha, VB6.Format6(locFonteRecurso, glbMascaraFonteRecurso, 0, 0), 6, "E", 24)
        Call SUPrint.supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 1, 100), 100, "E", 31)
        Call SUPrint.supImprimeLinha(locLinha, "<N>")

    End Sub
#End Region

#Region "ImprimeOrgaoUnidadeAnterior"
    ''' <summary>
    ''' Does the same as ImprimeOrgaoUnidade, except the organ, unit and department come from
    ''' OrgaoAnterior, UnidadeAnterior and DepartamentoAnterior instead of the current record. A
    ''' page break inside these lines still reprints the header from the current record through
    ''' ImprimeLinha.
    ''' </summary>
    Private Sub ImprimeOrgaoUnidadeAnterior()
        If Val(mskcdUG.Text) <> 9999 Then
            Call SUPrint.supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 1)
            Call SUPrint.supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 24)
            Call SUPrint.supImprimeLinha(locLinha, "")
        End If

        If PorFonteRecurso = True Then
            ImprimeFonte()
        End If

        If PorCodigoAplicacao = True Then
            ImprimeAplicacao()
        End If

        Call SUPrint.supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, OrgaoAnterior, 0, 0, 9999, False), 132, "E", 1)
        ImprimeLinha()

        Call SUPrint.supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(2, OrgaoAnterior, UnidadeAnterior, 0, CInt(mskcdUG.Text), False), 132, "E", 1)
        ImprimeLinha()

        ' DepartamentoAnterior goes through Val, so an empty or non-numeric saved value counts as
        ' no department.
        If glbUsaDepartamento And Val(DepartamentoAnterior) > 0 Then
            Call SUPrint.supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(3, OrgaoAnterior, UnidadeAnterior, DepartamentoAnterior, CInt(mskcdUG.Text), False), 132, "E", 1)
            ImprimeLinha()
        End If

        ImprimeLinha()

        Call SUPrint.supMontaLinha(locLinha, "Dotação   ", 10, "D", 6)

        If chkDespesaReservada.Value = VBR.CheckBoxConstants.vbUnchecked Then
            Call SUPrint.supMontaLinha(locLinha, "Saldo Disponível", 16, "D", 117)
            ImprimeLinha()
        Else
            Call SUPrint.supMontaLinha(locLinha, "Saldo Orçamentário", 18, "D", 42)
            Call SUPrint.supMontaLinha(locLinha, "Saldo Reservado", 15, "D", 67)
            Call SUPrint.supMontaLinha(locLinha, "Saldo Bloqueado", 15, "D", 89)
            Call SUPrint.supMontaLinha(locLinha, "Saldo Disponível", 16, "D", 110)
            ImprimeLinha()
        End If

        ImprimeLinha()

    End Sub
#End Region

#Region "Imprimei programa"
    ''' <summary>
    ''' Prints only the program and subprogram lines, using the same layouts as the second half of
    ''' ImprimeFuncional.
    ''' </summary>
    Private Sub ImprimePrograma()

        If glbPortaria42 = 1 Then
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0), 4, "E", 1)
        ElseIf glbPortaria42 = 2 Then
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0), 5, "E", 1)
        End If

        Call SUPrint.supMontaLinha(locLinha, funBuscaPrograma(snpSaldoDespesaMes("cdPrograma").Value, False, False), 40, "E", 18)
        ImprimeLinha()

        If glbPortaria42 = 1 Then
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000", 0, 0), 7, "E", 1)
        ElseIf glbPortaria42 = 2 Then
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000", 0, 0), 9, "E", 1)
        End If

        Call SUPrint.supMontaLinha(locLinha, Mid(funBuscaSubPrograma(snpSaldoDespesaMes("cdSubprograma").Value, False, 0), 1, 113), 113, "E", 19)
        ImprimeLinha()

    End Sub
#End Region

#Region "Imprime projeto atividade"
    ''' <summary>
    ''' Prints the project/activity line. The code is the subprogram code followed by cdDestino, the
    ''' 3-digit project/activity and a fixed "000". With a one-character destino, layout 1 builds 14
    ''' characters for the mask
    ''' "&amp;&amp;&amp;&amp;&amp;&amp;&amp;&amp;.&amp;&amp;&amp;&amp;&amp;&amp;". For example,
    ''' "04"+"07"+"012"+"1"+"005"+"000" is printed as "04070121.005000".
    ''' </summary>
    Private Sub ImprimeProjetoAtividade()

        If glbPortaria42 = 1 Then
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000", 0, 0) & snpSaldoDespesaMes("cdDestino").Value & VB6.Format6(snpSaldoDespesaMes("cdProjetoAtividade").Value, "000", 0, 0) & VB6.Format6(0, "000", 0, 0), "&&&&&&&&.&&&&&&", 0, 0), 15, "E", 1)
        ElseIf glbPortaria42 = 2 Then
            ' Layout 2 builds 2+3+4+1+3+3 = 16 characters, which the 10.6 mask splits with a dot
            ' into 17 columns.
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000", 0, 0) & snpSaldoDespesaMes("cdDestino").Value & VB6.Format6(snpSaldoDespesaMes("cdProjetoAtividade").Value, "000", 0, 0) & VB6.Format6(0, "000", 0, 0), "&&&&&&&&&&.&&&&&&", 0, 0), 17, "E", 1)
        End If

        If VB6.Len6(funBuscaProjetoAtiv(snpSaldoDespesaMes("cdDestino").Value, snpSaldoDespesaMes("cdProjetoAtividade").Value, 0, False)) > 80 Then
            Call SUPrint.supImprimeLinha(locLinha, "<CR>")
            Call funWordWrapString(funBuscaProjetoAtiv(snpSaldoDespesaMes("cdDestino").Value, snpSaldoDespesaMes("cdProjetoAtividade").Value, 0, False), 80, 20, True, True)
        Else
            Call SUPrint.supMontaLinha(locLinha, VB.Left(funBuscaProjetoAtiv(snpSaldoDespesaMes("cdDestino").Value, snpSaldoDespesaMes("cdProjetoAtividade").Value, 0, False), 80), 80, "E", 20)
            ImprimeLinha()
        End If

    End Sub
#End Region

#Region "Imprime subprograma"
    ''' <summary>
    ''' Prints only the subprogram line, with the same code layouts and the same 113-character
    ''' description cut as ImprimeFuncional.
    ''' </summary>
    Private Sub ImprimeSubprograma()

        If glbPortaria42 = 1 Then
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000", 0, 0), 7, "E", 1)
        ElseIf glbPortaria42 = 2 Then
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000", 0, 0), 9, "E", 1)
        End If
        Call SUPrint.supMontaLinha(locLinha, Mid(funBuscaSubPrograma(snpSaldoDespesaMes("cdSubprograma").Value, False, 0), 1, 113), 113, "E", 19)
        ImprimeLinha()

    End Sub
#End Region

#Region "Imprime subprojetosubatividade"
    ''' <summary>
    ''' Same code layout as ImprimeProjetoAtividade, but the last three digits are the record's
    ''' cdSubprojetoSubatividade instead of "000". The description is always cut to 80 characters
    ''' and never word-wrapped.
    ''' </summary>
    Private Sub ImprimeSubProjetoSubAtividade()

        If glbPortaria42 = 1 Then
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "000", 0, 0) & snpSaldoDespesaMes("cdDestino").Value & VB6.Format6(snpSaldoDespesaMes("cdProjetoAtividade").Value, "000", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdSubprojetoSubatividade").Value, "000", 0, 0), "&&&&&&&&.&&&&&&", 0, 0), 15, "E", 1)
        ElseIf glbPortaria42 = 2 Then
            Call SUPrint.supMontaLinha(locLinha, VB6.Format6(VB6.Format6(snpSaldoDespesaMes("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdPrograma").Value, "000", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdSubprograma").Value, "0000", 0, 0) & snpSaldoDespesaMes("cdDestino").Value & VB6.Format6(snpSaldoDespesaMes("cdProjetoAtividade").Value, "000", 0, 0) & VB6.Format6(snpSaldoDespesaMes("cdSubprojetoSubatividade").Value, "000", 0, 0), "&&&&&&&&&&.&&&&&&", 0, 0), 17, "E", 1)
        End If

        Call SUPrint.supMontaLinha(locLinha, VB.Left(funBuscaProjetoAtiv(snpSaldoDespesaMes("cdDestino").Value, snpSaldoDespesaMes("cdProjetoAtividade").Value, snpSaldoDespesaMes("cdSubprojetoSubatividade").Value, False), 80), 80, "E", 20)
        ImprimeLinha()

    End Sub
#End Region

#Region "Form_Unload"
    ''' <summary>
    ''' Hides the form and releases the Unidade Gestora group object that ImprimeOrgaoUnidade reads
    ''' its description from.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        Me.Hide()
        clsGrupoUnidadeGestora = Nothing

    End Sub
#End Region

#Region "Click botão pesquisar"
    Private Sub mskcdAplicacao_ButtonClick() Handles mskcdAplicacao.ButtonClick

        ' Limits the lookup to rows with idAplicacao = 1 before opening the CodigoAplicacao query.
        glbWhere = "idAplicacao = 1"
        Call funConsultaTabela("CodigoAplicacao", True)
        If SULib.glbItemSelect <> "" Then
            mskcdAplicacao.Text = CStr(SULib.glbItemSelect)
            ' glbItemSelect is reset after it is copied, so that a later lookup that ends without
            ' a selection does not reuse this value.
            SULib.glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Call SULib.supVoltaCampo(mskcdAplicacao)
            ' After focus is returned to the field, a simulated Tab moves focus onward, as if the
            ' user had typed the code and pressed Tab.
            Call modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub
#End Region

#Region "KeyPress mascara"
    ''' <summary>
    ''' The mask routine sees the key first. Afterwards any key other than codes 48 to 58 or
    ''' backspace (8) is cancelled by setting KeyAscii to 0.
    ''' </summary>
    Private Sub mskcdAplicacao_KeyPress(ByRef KeyAscii As Short) Handles mskcdAplicacao.KeyPress

        Call SULib.supDigitaMascara(mskcdAplicacao, KeyAscii, glbMascaraAplicacao)
        If (KeyAscii < 48 Or KeyAscii > 58) And Not (KeyAscii = 8) Then
            KeyAscii = 0
        End If

    End Sub
#End Region

#Region "Leave mascara"
    ''' <summary>
    ''' Runs only when supValidaCampo accepts the field. If funTrataLostFocusCdAplicacao returns
    ''' True, focus goes back to the field and glfIdCodigoAplicacao is left unchanged. Otherwise the
    ''' id is resolved from locCodigoAplicacao.
    ''' </summary>
    Private Sub mskcdAplicacao_Leave() Handles mskcdAplicacao.Leave

        If SULib.supValidaCampo(mskcdAplicacao) Then
            If funTrataLostFocusCdAplicacao(mskcdAplicacao, Nothing, -1, 1, 0, locCodigoAplicacao, False, True, True) Then
                Call SULib.supVoltaCampo(mskcdAplicacao)
                Exit Sub
            Else
                glfIdCodigoAplicacao = fugRetornaidCdAplicacao(locCodigoAplicacao, 0)
            End If
        End If

    End Sub
#End Region

    ''' <summary>
    ''' The department lookup opens only after a unit is filled in. It is filtered by the typed
    ''' organ and unit, passed through Val. For example, organ "02" and unit "03" give "AND
    ''' OrgaoUnidade.cdOrgao = 2 AND OrgaoUnidade.cdUnidade = 3".
    ''' </summary>
    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick

        If SULib.supCampoPreenchido(mskCdUnidade) Then
            glbWhere = "AND OrgaoUnidade.cdOrgao = " & Val(mskcdOrgao.Text) & " AND OrgaoUnidade.cdUnidade = " & Val(mskCdUnidade.Text)
            Call funConsultaTabela("Departamento", True)
            If SULib.glbItemSelect <> "" Then
                mskcdDepartamento.Text = CStr(SULib.glbItemSelect)
                ' As with the application lookup, the selection is cleared after use and a Tab is
                ' sent. Focus is not explicitly returned to the field first.
                SULib.glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                Call modRotinas.SendKeys("{TAB}", False)
            End If
        End If

    End Sub
End Class
