' Prints the page header, the grouping, órgão, unidade and departamento headings, the expense
' heading and the closing comments of a text report of payments grouped by expense. Each line is
' built in the shared buffer locLinha with supMontaLinha, using a width and a start column, then
' written out with supImprimeLinha. The headings read the current row of snpRelatorio and the
' current codes locOrgao, loccdUnidadeOrca and locCdDepartamento. Each heading starts a new page
' when glbLinhasRestantes is too low. When glbSaltouPagina is set after printing, it reprints the
' page header and every heading above itself, in the order cabeçalho, agrupamento, órgão, unidade,
' departamento, despesa.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary
Imports VBLibrary
Imports SULibrary
Imports System.Data.Odbc
Imports VBA
Imports Torravo.SU
Imports Torravo.FM
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.Core

Partial Public Class frmPagtosPorDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Writes the unit group, the movement period and, if set, the nature-of-expense filter. It
    ''' sets locNovaPagina so that the next ImprimeDespesa call prints the column titles under this
    ''' header.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
        Call supImprimeLinha(locLinha, "")
        Call supImprimeLinha(locLinha, "")
        Call supMontaLinha(locLinha, "Data Inicial do Movimento .:", 30, "E", 1)
        Call supMontaLinha(locLinha, VB6Methods.Format6(locdtInicial, "dd.mm.yyyy", 0, 0), 10, "E", 31)
        Call supImprimeLinha(locLinha, "")
        Call supMontaLinha(locLinha, "Data Final do Movimento ...:", 30, "E", 1)
        Call supMontaLinha(locLinha, VB6Methods.Format6(locdtFinal, "dd.mm.yyyy", 0, 0), 10, "E", 31)
        Call supImprimeLinha(locLinha, "")

        ' When the field holds 999999999999, the nature-of-expense line is left out.
        If Val(mskCdCatEconomica.Text) <> 999999999999 Then
            Call supMontaLinha(locLinha, "Natureza da Despesa .......:", 30, "E", 1)
            Call supMontaLinha(locLinha, VB6Methods.Format6(Val(mskCdCatEconomica.Text), "&&&&.&&.&&.&&.&&", 0, 0), 16, "E", 31)
            Call supMontaLinha(locLinha, lblDsCatEconomica.Caption, 40, "E", 48)
            Call supImprimeLinha(locLinha, "")
        End If
        Call supImprimeLinha(locLinha, "")
        locNovaPagina = True
    End Sub

    ''' <summary>
    ''' Prints the configured comment lines, up to three, after
    ''' ConfiguracaoRelatorio.NumeroLinhasSalto blank lines, all starting at one shared column.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim i As Short
        Dim TamanhoMensagem As Short
        Dim iPosicaoComentario As Short

        For i = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            Call supImprimeLinha(" ", "")
        Next
        ' TamanhoMensagem ends up as the longest of the three comments, measured without trailing
        ' spaces.
        TamanhoMensagem = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
        TamanhoMensagem = If(TamanhoMensagem > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), TamanhoMensagem, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
        TamanhoMensagem = If(TamanhoMensagem > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), TamanhoMensagem, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
        ' Int rounds down, so the column moves 10 left for every full 20 characters. For example,
        ' a longest comment of 45 gives Int(2.25) = 2, so 1 + 4*10 = 41; a longest comment of 130
        ' gives column 1.
        iPosicaoComentario = 1 + (6 - Int(TamanhoMensagem / 20)) * 10
        ' Sends a form feed, Chr 12, when the remaining lines cannot hold the comments. Three
        ' lines are needed when Comentario2 and Comentario3 are both set, and two when only
        ' Comentario2 is set.
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            If glbLinhasRestantes < 3 Then
                Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
            End If
        ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            If glbLinhasRestantes < 2 Then
                Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
            End If
        End If
        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            ' The leading-space count (RTrim length minus Trim length) is added to the column, so
            ' the comment keeps its own indent. For example, "  Obs" at column 41 is placed at 43.
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", iPosicaoComentario + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
            Call supImprimeLinha(locLinha, "")
        End If
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", iPosicaoComentario + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
            Call supImprimeLinha(locLinha, "")
        End If
        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", iPosicaoComentario + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
            Call supImprimeLinha(locLinha, "")
        End If
    End Sub

    ''' <summary>
    ''' Prints one expense heading line, with its full budget classification, for
    ''' snpRelatorio!Codigo. It starts a page first when a jump is pending or two or fewer lines
    ''' remain.
    ''' </summary>
    Private Sub ImprimeDespesa()
        Dim locTamCategoria As Short
        Dim locCategoria As VBLibrary.VB6FixedString
        locTamCategoria = 0

        If glbSaltouPagina Or (glbLinhasRestantes <= 2) Then
            Call supNovaPagina()
            ImprimeCabecalho()
        End If
        ' Column titles come only after a fresh header (locNovaPagina) or a page jump, so they
        ' appear once per page.
        If locNovaPagina Or glbSaltouPagina Then
            Call supImprimeLinha(locLinha, "")
            Call supImprimeLinha("    Data        Empenho       Credor                                                               Valor          Proc.Compra", "<N>")
            locNovaPagina = False
        End If

        glbSQL = "Select * From QueryDespesaDespesaSecundaria"
        glbSQL = glbSQL & (" Where cdDespesa = " & snpRelatorio!Codigo.Value & " ")

        ' Without consolidation, the expense data is limited to the unit-management codes of the
        ' selected group.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' If the recordset cannot be opened, the mouse pointer is reset and nothing is printed for
        ' this expense.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpDespesa) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call supImprimeLinha(locLinha, "")
        Call supMontaLinha(locLinha, "Despesa :", 9, "E", 1)

        ' The category levels are joined as they stand for levels 1 and 2 and as two digits each
        ' for levels 3 to 7. The result is masked and stored in a 15-character fixed string.
        locCategoria = New VBRUN.VB6FixedString(15)
        locCategoria.Value = VB6Methods.Format6(snpDespesa!cdCategoriaNivel1.Value & snpDespesa!cdCategoriaNivel2.Value & VB6Methods.Format6(snpDespesa!cdCategoriaNivel3.Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa!cdCategoriaNivel4.Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa!cdCategoriaNivel5.Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa!cdCategoriaNivel6.Value, "00", 0, 0) & VB6Methods.Format6(snpDespesa!cdCategoriaNivel7.Value, "00", 0, 0), "&&&&&&.&&.&&.&&", 0, 0)

        Call supMontaLinha(locLinha, snpRelatorio!Codigo.Value, 5, "D", 11)
        Call supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa!cdOrgao.Value, "00", 0, 0), 2, "D", 17)
        Call supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa!cdUnidade.Value, "00", 0, 0), 2, "D", 19)
        Call supMontaLinha(locLinha, ".", 1, "E", 21)
        ' The departamento column is added only when departments are in use and the movement year
        ' is 2008 or later. Its 3 digits plus a dot shift every later column by 4, so the função
        ' goes from column 22 to 26.
        If glbUsaDepartamento And VB.Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa!cdDepartamento.Value, "000", 0, 0), 3, "D", 22)
            Call supMontaLinha(locLinha, ".", 1, "E", 25)
            locTamCategoria = 4
        End If

        Call supMontaLinha(locLinha, VB6Methods.Format6(snpDespesa!cdFuncao.Value, "00", 0, 0), 2, "D", 22 + locTamCategoria)
        Call supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpDespesa!cdPrograma.Value, "000", 0, 0) & VB6Methods.Format6(snpDespesa!cdSubprograma.Value, "0000", 0, 0) & snpDespesa!cdDestino.Value & VB6Methods.Format6(snpDespesa!cdProjetoAtividade.Value, "000", 0, 0) & VB6Methods.Format6(snpDespesa!cdSubprojetoSubatividade.Value, "000", 0, 0), "&&&&&&&&.&&&&&&.", 0, 0), 16, "D", 24 + locTamCategoria)
        Call supMontaLinha(locLinha, locCategoria.Value, 15, "E", 40 + locTamCategoria)
        ' The description is looked up with levels 1 and 2 from snpDespesa and levels 3 to 7 from
        ' snpRelatorio.
        Call supMontaLinha(locLinha, funBuscaCatEconomica(snpDespesa!cdCategoriaNivel1.Value, snpDespesa!cdCategoriaNivel2.Value, snpRelatorio!cdCategoriaNivel3.Value, snpRelatorio!cdCategoriaNivel4.Value, snpRelatorio!cdCategoriaNivel5.Value, snpRelatorio!cdCategoriaNivel6.Value, snpRelatorio!cdCategoriaNivel7.Value, 0, False, #1/1/1900#, 0, False), 40, "E", 57 + locTamCategoria)
        ' Secondary expenses also show their principal expense code, at column 113, plus the
        ' department shift.
        If snpRelatorio!cdDespesaSecundaria.Value > 0 Then
            Call supMontaLinha(locLinha, "Principal :", 11, "E", 100 + locTamCategoria)
            Call supMontaLinha(locLinha, snpRelatorio!cdDespesa.Value, 5, "D", 113 + locTamCategoria)
        End If
        Call supImprimeLinha(locLinha, "")

        ' The expense recordset is opened fresh for each call, so it is closed here before any
        ' recursive reprint.
        snpDespesa.Close()

        ' A page jump during printing brings back the header and every heading down to this
        ' expense. Then the movement date is placed at column 5 of locLinha and kept in
        ' locDataAnt. None of these methods clears glbSaltouPagina, so this recursion depends on
        ' the printing helpers resetting it.
        If glbSaltouPagina Then
            ImprimeCabecalho()
            ImprimeAgrupamento()
            ImprimeOrgao()
            ImprimeUnidade()
            ImprimeDepartamento()
            ImprimeDespesa()

            Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!dtMovimento.Value, "dd.mm.yyyy", 0, 0), 10, "D", 5)
            locDataAnt = snpRelatorio!dtMovimento.Value
        End If
    End Sub

    ''' <summary>
    ''' Prints the group description across the full 132 columns, only when ChkListarPorGrupoDespesa
    ''' is not unchecked. It needs 4 free lines, or a new page is started.
    ''' </summary>
    Private Sub ImprimeAgrupamento()
        If ChkListarPorGrupoDespesa.Value <> VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            If Not snpRelatorio.EOF Then
                If glbLinhasRestantes < 4 Then
                    Call supNovaPagina()
                    ImprimeCabecalho()
                End If
                Call supMontaLinha(locLinha, snpRelatorio!dsAgrupamento.Value, 132, "C", 1)
                Call supImprimeLinha(locLinha, "")
                Call supImprimeLinha(locLinha, "")
            End If
            If glbSaltouPagina Then
                ImprimeCabecalho()
                ImprimeAgrupamento()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the department heading only when OptListar(1) is selected, departments are in use and
    ''' locCdDepartamento is nonzero. The code is refreshed from the current row.
    ''' </summary>
    Private Sub ImprimeDepartamento()
        Dim locDsUnidadeOrcamentaria As String
        Dim locComplDepto As String

        locComplDepto = ""
        If OptListar(1).Value = True Then
            If glbUsaDepartamento Then
                If locCdDepartamento Then
                    locDsUnidadeOrcamentaria = ""
                    If Not snpRelatorio.EOF Then
                        locCdDepartamento = snpRelatorio!cdDepartamento.Value
                        If glbLinhasRestantes < 4 Then
                            Call supNovaPagina()
                            ImprimeCabecalho()
                        End If
                        ' Columns follow the length of the label. For example, a title "Setor"
                        ' gives "Setor :" (7 characters), and with a mask width of 3 the code
                        ' starts at column 9 and the description at 13.
                        locComplDepto = locdsTitDepartamento & " :"
                        Call supMontaLinha(locLinha, locComplDepto, VB6Methods.Len6(locComplDepto), "E", 1)
                        Call supMontaLinha(locLinha, locCdDepartamento, glbTamMascaraDepartamento, "D", VB6Methods.Len6(locComplDepto) + 2)
                        locDsUnidadeOrcamentaria = funBuscaOrgaoUnidadeDepartamento(locOrgao, loccdUnidadeOrca, locCdDepartamento, 9999, False)
                        ' An empty lookup result is shown as the title followed by " inexistente"
                        ' rather than a blank.
                        If locDsUnidadeOrcamentaria = "" Then
                            locDsUnidadeOrcamentaria = locdsTitDepartamento & " inexistente"
                        End If
                        Call supMontaLinha(locLinha, locDsUnidadeOrcamentaria, 40, "E", VB6Methods.Len6(locComplDepto) + glbTamMascaraDepartamento + 3)
                        Call supImprimeLinha(locLinha, "")
                    End If
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                        ImprimeAgrupamento()
                        ImprimeOrgao()
                        ImprimeUnidade()
                        ImprimeDepartamento()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the unidade heading only when OptListar(1) is selected. It needs 4 free lines and
    ''' falls back to "Unidade inexistente" when the lookup is empty.
    ''' </summary>
    Private Sub ImprimeUnidade()
        Dim locDsUnidadeOrcamentaria As String

        locDsUnidadeOrcamentaria = ""
        If OptListar(1).Value = True Then
            If Not snpRelatorio.EOF Then
                If glbLinhasRestantes < 4 Then
                    Call supNovaPagina()
                    ImprimeCabecalho()
                End If

                Call supMontaLinha(locLinha, "Unidade :", 9, "E", 1)
                Call supMontaLinha(locLinha, loccdUnidadeOrca, 3, "D", 11)
                locDsUnidadeOrcamentaria = funBuscaOrgaoUnidadeDepartamento(locOrgao, loccdUnidadeOrca, 0, 9999, False)
                If locDsUnidadeOrcamentaria = "" Then
                    locDsUnidadeOrcamentaria = "Unidade inexistente"
                End If
                Call supMontaLinha(locLinha, locDsUnidadeOrcamentaria, 40, "E", 15)
                Call supImprimeLinha(locLinha, "")
            End If
            If glbSaltouPagina Then
                ImprimeCabecalho()
                ImprimeAgrupamento()
                ImprimeOrgao()
                ImprimeUnidade()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the órgão heading whatever the listing option, with a threshold of 3 free lines. A
    ''' page jump reprints only the header, the grouping and this heading.
    ''' </summary>
    Private Sub ImprimeOrgao()
        Dim locDsOrgaoOrcamentario As String

        locDsOrgaoOrcamentario = ""
        If Not snpRelatorio.EOF Then
            If glbLinhasRestantes < 3 Then
                Call supNovaPagina()
                ImprimeCabecalho()
            End If
            Call supMontaLinha(locLinha, "Órgão :", 7, "E", 1)
            Call supMontaLinha(locLinha, CStr(locOrgao), 3, "D", 9)
            ' The description comes from funBuscaOrgaoUnidade with unidade 0, and falls back to
            ' "Órgão inexistente" when empty.
            locDsOrgaoOrcamentario = funBuscaOrgaoUnidade(locOrgao, 0, 9999, False)
            If locDsOrgaoOrcamentario = "" Then
                locDsOrgaoOrcamentario = "Órgão inexistente"
            End If
            Call supMontaLinha(locLinha, locDsOrgaoOrcamentario, 40, "E", 13)
            Call supImprimeLinha(locLinha, "")
        End If
        If glbSaltouPagina Then
            ImprimeCabecalho()
            ImprimeAgrupamento()
            ImprimeOrgao()
        End If
    End Sub

End Class
