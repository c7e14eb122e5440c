' Prints a text report of the available balance of each expense item, with a subtotal for each
' organ and a grand total, taken up to the final date typed on the form. ImprimePorOrgao builds a
' SQL query in glbSQL from the form's filter fields and opens it as a snapshot in snpRelatorio. It
' then prints one 132-column line per row, writing each field into a fixed column. It shares state
' with the rest of the partial class, such as locCdOrgao, locLinha and loccdRelatorio. The report
' must be initialized before any line is printed, and the footer and supFinalizaRelatorio come
' after the last total.
Option Strict Off
Option Explicit On

#Region "Imports"

Imports SULibrary
Imports VBLibrary

#End Region

Partial Public Class frmSaldoDespesa
    Inherits SUControls.SUForm

#Region "Interface com usuário"

#Region "Controles"

#End Region

#End Region

#Region "Declarações"

#End Region

#Region "Funções do Programa"

    Private Sub ImprimePorOrgao()

        'Variáveis locais
        Dim locTotalOrgao As Decimal
        ' Grand total across all organs, accumulated next to locTotalOrgao but never reset inside
        ' the loop.
        Dim locTotalGeral As Decimal
        Dim locRodape As String
        Dim loccdTipoAplicacao As Integer

        locTotalOrgao = 0
        locTotalGeral = 0

        ' The unit-gestora code typed by the user also serves as the application type passed to
        ' the signer and additional-information routines; non-numeric text gives 0 through Val.
        loccdTipoAplicacao = Val(mskcdUG.Text)

        'Variável para controlar o momento de quebra de página do relatório
        locCdOrgao = 0

        'Muda o ícone do mouse para indicar para o usuario que está processando
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "SELECT D.cdDespesa, D.cdOrgao, D.cdUnidade, D.cdDepartamento, D.cdFuncao,"
        glbSQL = glbSQL & " D.cdPrograma, D.cdSubprograma, D.cdDestino,"
        glbSQL = glbSQL & " D.cdProjetoAtividade, D.cdSubprojetoSubatividade,"
        glbSQL = glbSQL & " D.idTipoDotacao, D.idTipoVinculo, D.cdFonteRecurso,"
        ' These functions are called in a database whose name starts with glbPrefixoPPA; the
        ' nature description is resolved as of December 31 of the exercise year.
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(D.cdAplicacao) AS cdAplicacao,"
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) AS cdNaturezaDespesa,"
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa,"
        glbSQL = glbSQL & " Sum(SD.vlSaldoDisponivel) AS SaldoDisponivel"
        glbSQL = glbSQL & " FROM Despesa D"
        ' The LEFT JOIN keeps expense items that have no movement; their summed balance comes back
        ' Null and is printed and totalled as 0 further down.
        glbSQL = glbSQL & " LEFT JOIN QuerySaldoDespesa SD ON (D.cdDespesa = SD.cdDespesa) "
        ' The date limit sits in the ON clause rather than in WHERE, so later movements are left
        ' out of the sum without dropping the expense row. The date is sent between # delimiters
        ' in mm/dd/yyyy form.
        glbSQL = glbSQL & "   AND (SD.dtMovimento <= #" & VB6Methods.Format6(mskdtFinal.Text, "mm/dd/yyyy", 0, 0) & "#)"


        'Testa se foi informada uma unidade gestora
        If Val(mskcdUG.Text) = 9998 Then
            ' The UnidadeGestora table is added as a comma join only for code 9998; its join
            ' condition is added to the WHERE clause below.
            glbSQL = glbSQL & ", UnidadeGestora UG"
        End If

        ' The always-true condition lets every optional filter below begin with AND.
        glbSQL = glbSQL & " WHERE (1 = 1)"

        'Retirar do select o órgão e unidade se selecionada a opção TODOS:
        If Val(mskcdOrgao.Text) <> 99 Then
            ' Organ 99 means all organs, so no organ filter is added.
            glbSQL = glbSQL & " AND D.cdOrgao = " & Val(mskcdOrgao.Text)
        End If

        ' The all-units code depends on the mask width: 99 for a 2-digit mask, 999 otherwise.
        If Val(mskcdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
            glbSQL = glbSQL & " AND D.cdUnidade = " & Val(mskcdUnidade.Text)
        End If

        If glbUsaDepartamento Then
            ' The all-departments code is 99, 999 or 9999 for mask widths 2, 3 or any other width.
            If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                glbSQL = glbSQL & " AND D.cdDepartamento = " & Val(mskcdDepartamento.Text)
            End If
        End If

        'Testa se foi informada uma unidade gestora
        If Val(mskcdUG.Text) = 9998 Then
            glbSQL = glbSQL & " AND D.cdUnidadeGestora = UG.cdUnidadeGestora"
            ' With 9998, every unit gestora whose institution type is 1, 2 or 7 is included.
            glbSQL = glbSQL & " AND (UG.idTipoInstituicao IN (1, 2, 7))"
        ElseIf Val(mskcdUG.Text) < 9998 Then
            ' A code below 9998 selects a single unit gestora; codes above 9998 add no
            ' unit-gestora filter at all.
            glbSQL = glbSQL & " AND D.cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        glbSQL = glbSQL & " GROUP BY D.CdDespesa, D.cdOrgao, D.cdUnidade, D.cdDepartamento, D.cdFuncao, D.cdPrograma,"
        glbSQL = glbSQL & " D.cdSubprograma, D.cdDestino, D.cdProjetoAtividade, D.cdSubprojetoSubatividade,"
        ' The raw cdAplicacao and idNaturezaDespesa are grouped, because the SELECT applies the
        ' lookup functions to them.
        glbSQL = glbSQL & " D.idTipoDotacao, D.idTipoVinculo, D.cdFonteRecurso, D.cdAplicacao, idNaturezaDespesa"

        ' Sorting by cdOrgao first is what makes the organ-break logic in the loop correct; inside
        ' an organ, rows follow the budget classification and then cdDespesa.
        glbSQL = glbSQL & " ORDER BY D.cdOrgao, D.cdUnidade, D.cdDepartamento, D.cdFuncao, D.cdPrograma, D.cdSubprograma,"
        glbSQL = glbSQL & " D.cdDestino, D.cdProjetoAtividade, D.cdSubprojetoSubatividade, D.idTipoDotacao,"
        glbSQL = glbSQL & " D.idTipoVinculo, D.cdFonteRecurso,"
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(D.cdAplicacao),"
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa), D.CdDespesa"

        ' The whole print path runs only when the Not of supCreateRecordset's result equals zero.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                          TipoRecordset.eSnapshot, glbPlataforma, snpRelatorio)) = 0 Then

            If snpRelatorio.EOF Then

                ' An empty result shows a warning, closes the recordset, restores the cursor and
                ' exits before any report setup.
                supSMsgBox("Não existem registros a serem impressos!", vbExclamation)

                'Fecha recordset
                snpRelatorio.Close()

                'Muda o ícone do mouse
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub

            End If

            ' Report settings string: state name, exercise, city hall name, then the top and left
            ' margins as two digits (a margin of 3 becomes "<MS:03>"). "<SR>" is appended only
            ' when ImprimeRodape is "N".
            locRodape = "<@ " & glbnmEstado & "@>" & _
                        "<@ " & locExercicio & "@>" & _
                        "<@ " & glbnmPrefeitura & "@>" & _
                        "<MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" & _
                        "<ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & _
                        "<1/6>" & _
                        If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

            ' If publishing the signers fails, the routine restores the cursor and stops before
            ' the report is initialized.
            If Not FugPublicarAssinantesRelatorio(loccdRelatorio, loccdTipoAplicacao, enuTipoSaidaRelatorio.enuTexto, locRodape) Then
                'Muda o ícone do mouse
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'Inicializa relatório
            If Not supInicializaRelatorio(loccdRelatorio, locRodape, Nothing) Then
                'Muda o ícone do mouse
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'Definir o código do órgão para ser verificada a quebra de página de relatório
            locCdOrgao = snpRelatorio("cdOrgao").Value

            While Not snpRelatorio.EOF

                ' A cancel ends the loop, but the totals, footer and finalization below still run.
                If glbRelatorioCancelado Then Exit While

                ' The line buffer is reset to 132 blanks for each row, and supMontaLinha writes
                ' each field into it at a fixed column.
                locLinha = VB6Methods.String6(132, " ")

                'Houve salto de página?
                If glbSaltouPagina Then
                    ' The page header is reprinted whenever the previous print moved to a new
                    ' page.
                    ImprimeCabecalho()
                End If

                'Grupo preto
                If locCdOrgao <> snpRelatorio("cdOrgao").Value Then

                    'Alguma coisa já foi impressa?
                    If glbLinhasRestantes < 3 Then
                        'Cabeçalho No.4:
                        supNovaPagina()
                        ImprimeCabecalho()
                    End If

                    supMontaLinha(locLinha, "Total do Órgão.....       ", 26, "E", 85)
                    supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgao, "##,###,###,###,##0.00", 0, 0), 21, "D", 111)

                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")

                    locTotalOrgao = 0
                    ' After the subtotal, the running organ total is cleared and the break key
                    ' moves to the new organ.
                    locCdOrgao = snpRelatorio("cdOrgao").Value

                    'Houve salto de página?
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    Else
                        'Alguma coisa já foi impressa?
                        If glbLinhasRestantes < 4 Then
                            'Cabeçalho No.4:
                            supNovaPagina()
                            ImprimeCabecalho()
                        Else
                            supMontaLinha(locLinha, "Órgão.....:", 12, "E", 2)
                            supMontaLinha(locLinha, locCdOrgao, 2, "D", 15)

                            ' An empty description from the lookup prints "Órgão não cadastrado."
                            ' in its place.
                            locdsOrgaoUnidade = funBuscaOrgaoUnidade(locCdOrgao, 0, 9999, False)

                            If locdsOrgaoUnidade = "" Then
                                supMontaLinha(locLinha, "Órgão não cadastrado.", 40, "E", 18)
                            Else
                                supMontaLinha(locLinha, locdsOrgaoUnidade, 40, "E", 18)
                            End If
                            supImprimeLinha(locLinha, "")
                            supImprimeLinha(locLinha, "")
                        End If
                    End If

                End If

                If glbUsaDepartamento Then
                    ' With departments, the columns shift with the mask widths. For example, with
                    ' unit width 2 and department width 3: unit at column 2, department at 5,
                    ' function/program/subprogram at 9, destination/project at 20, and a
                    ' description 27 characters wide at column 27, ending before column 55.
                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0) & ".", glbTamMascaraUnidade + 1, "E", 2)

                    If glbUsaDepartamento Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0) & ".", glbTamMascaraDepartamento + 1, "E", If(glbTamMascaraUnidade = 2, 5, 6))
                    End If

                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdFuncao").Value, "00", 0, 0) & "." & VB6Methods.Format6(snpRelatorio("cdPrograma").Value, "000", 0, 0) & "." & VB6Methods.Format6(snpRelatorio("cdSubprograma").Value, "0000", 0, 0), 11, "E", glbTamMascaraUnidade + glbTamMascaraDepartamento + 4)
                    supMontaLinha(locLinha, "." & snpRelatorio("cdDestino").Value & "." & VB6Methods.Format6(snpRelatorio("cdProjetoAtividade").Value, "000", 0, 0), 6, "E", glbTamMascaraUnidade + glbTamMascaraDepartamento + 15)
                    supMontaLinha(locLinha, Strings.Left(funBuscaProjetoAtiv(snpRelatorio("cdDestino").Value, snpRelatorio("cdProjetoAtividade").Value, snpRelatorio("cdSubprojetoSubatividade").Value, False), 32 - (glbTamMascaraUnidade + glbTamMascaraDepartamento)), 32 - (glbTamMascaraUnidade + glbTamMascaraDepartamento), "E", glbTamMascaraUnidade + glbTamMascaraDepartamento + 22)
                Else
                    'Rotina para nao imprimir o departamento.
                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidade").Value, "00", 0, 0) & ".", 3, "E", 2)
                    ' Without departments, the layout is fixed: 2-digit unit, and a description
                    ' cut to 31 characters at column 23.
                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdFuncao").Value, "00", 0, 0) & "." & VB6Methods.Format6(snpRelatorio("cdPrograma").Value, "000", 0, 0) & "." & VB6Methods.Format6(snpRelatorio("cdSubprograma").Value, "0000", 0, 0), 11, "E", 5)
                    supMontaLinha(locLinha, "." & snpRelatorio("cdDestino").Value & "." & VB6Methods.Format6(snpRelatorio("cdProjetoAtividade").Value, "000", 0, 0), 6, "E", 16)
                    supMontaLinha(locLinha, Strings.Left(funBuscaProjetoAtiv(snpRelatorio("cdDestino").Value, snpRelatorio("cdProjetoAtividade").Value, snpRelatorio("cdSubprojetoSubatividade").Value, False), 31), 31, "E", 23)

                End If

                supMontaLinha(locLinha, snpRelatorio("cdNaturezaDespesa").Value, 18, "E", 55)
                supMontaLinha(locLinha, Mid(snpRelatorio("dsNaturezaDespesa").Value, 1, 30), 30, "E", 74)
                supMontaLinha(locLinha, snpRelatorio("cdDespesa").Value, 5, "D", 105)
                ' A Null balance from the left join prints as 0.00, right-aligned in 21 columns
                ' ending at the page width.
                supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpRelatorio("SaldoDisponivel").Value), 0, snpRelatorio("SaldoDisponivel").Value), "##,###,###,###,##0.00", 0, 0), 21, "D", 111)
                supImprimeLinha(locLinha, "")

                ' Both totals add the same Null-safe balance, so their sums always agree for the
                ' rows read.
                locTotalOrgao = locTotalOrgao + If(IsNull(snpRelatorio("SaldoDisponivel").Value), 0, snpRelatorio("SaldoDisponivel").Value)
                locTotalGeral = locTotalGeral + If(IsNull(snpRelatorio("SaldoDisponivel").Value), 0, snpRelatorio("SaldoDisponivel").Value)

                snpRelatorio.MoveNext()
            End While

            'Houve salto de página?
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If

            ' After the loop, the last organ's subtotal is printed here, because no organ change
            ' follows it.
            supMontaLinha(locLinha, "Total do Órgão.....       ", 26, "E", 85)
            supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgao, "##,###,###,###,##0.00", 0, 0), 21, "D", 111)

            supImprimeLinha(locLinha, "")
            'Houve salto de página?
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If

            supMontaLinha(locLinha, "Total Geral........       ", 26, "E", 85)
            supMontaLinha(locLinha, VB6Methods.Format6(locTotalGeral, "##,###,###,###,##0.00", 0, 0), 21, "D", 111)
            supImprimeLinha(locLinha, "")

            ' Both variables are typed as Date.
            Dim locDataInicial, locDataFinal As Date
            locDataInicial = VB6Methods.CDate6(mskdtInicial.Text)
            locDataFinal = VB6Methods.CDate6(mskdtFinal.Text)
            ' The additional-information routine is given the typed period; when it returns False,
            ' the standard closing comment is printed instead.
            If Not fugImprimeInformacaoAdicionalRelatorio(CShort(loccdTipoAplicacao), loccdRelatorio, enuTipoSaidaRelatorio.enuImpresso, locDataInicial, locDataFinal, 0, 0, Nothing, 0, enuOrientacao.enuRetrato, False, 0, 0, #1/1/1900#) Then
                ImprimeComentarioFinal()
            End If

            'Imprime o rodapé do relatório
            ImprimeRodapeRelatorioRel()

            'Encerra impressão
            supFinalizaRelatorio(Nothing)

            'Fecha recordset
            snpRelatorio.Close()

            'Muda o ícone do mouse
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End If

    End Sub

#End Region

End Class
