' Prints the closing summary of the report: one block of value rows per entry of locResumoFinal,
' with its matching entries from locResumoAplicacaoFinal printed under it when PorCodigoAplicacao
' is set. Which fields are printed, and in which columns, is chosen by the optOpcao buttons. Each
' row is built in the shared locLinha buffer with supMontaLinha and sent out with supImprimeLinha.
' After every printed row glbSaltouPagina is checked, and CabecalhoResumo reprints the summary
' header. Before the call, locContador and locContador1 must hold the number of filled summary and
' application entries.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Relatorios
Imports GARMETIX.Financeira.Utils
Imports System.Data.SqlClient
Imports SULibrary.modSUPRINT
Imports Torravo.FM
Imports Torravo.PL
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports Torravo.RF
Imports SUControls
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados.Repositorios
Imports VBLibrary

Partial Public Class frmBalanceteDespesaMensal
    Inherits SUForm
    ''' <summary>
    ''' Prints one block per summary entry from 1 to the incoming locContador. Each block is the
    ''' entry's name and values, then its application rows, then a separator line or a header. Any
    ''' row that starts a new page is followed by CabecalhoResumo, so the header appears again at
    ''' the top of each continuation page.
    ''' </summary>
    Private Sub ImprimeResumoFinal()
        ' locContador1 arrives as the application entry count, but the inner For loop below reuses
        ' it as its counter. Without this copy, the inner loop bound would already be overwritten
        ' by the second summary entry.
        Dim locQtdeAplicacao As Short = locContador1
        ' The For upper limit is read once, before locContador is set to 1. The incoming count
        ' therefore fixes the number of iterations. For example, locContador = 4 prints entries 1
        ' through 4.
        For locContador = 1 To locContador
            ' A page jump left pending by the previous entry's last print gets its header before
            ' this entry starts.
            If glbSaltouPagina Then Call CabecalhoResumo()
            'Rotina para impressao do relatorio por Orgao.
            If optOpcao(1).Value = False And optOpcao(3).Value = False Then 'Resumo Analitico
                ' The organ name gets a line of its own only when all of these hold: the year is
                ' 2006 or later, PorFonteRecurso is off, departments are in use, and organ, unit
                ' and department are all nines. The department needs 99 for a mask size of 2, 999
                ' for 3, and 9999 for any other size. With a size of 3, an input of 999 matches
                ' but 99 does not.
                If Year(glbDtMovimento) >= 2006 And Not PorFonteRecurso And glbUsaDepartamento = True And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                    Call supMontaLinha(locLinha, locResumoFinal(locContador).nmOrgao, 60, "E", 1)
                    Call supImprimeLinha(locLinha, "")
                    ' If printing the name line moved to a new page, the header is printed and
                    ' then the name is printed again below it. The repeated test is the same as
                    ' the outer one, so it passes here too.
                    If glbSaltouPagina Then
                        Call CabecalhoResumo()
                        If Year(glbDtMovimento) >= 2006 And Not PorFonteRecurso And glbUsaDepartamento = True And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                            Call supMontaLinha(locLinha, locResumoFinal(locContador).nmOrgao, 60, "E", 1)
                            Call supImprimeLinha(locLinha, "")
                        End If
                    End If
                Else
                    ' Otherwise the name is cut to its first 40 characters and placed at column 1
                    ' of the first value row, instead of getting a line of its own.
                    Call supMontaLinha(locLinha, Mid(locResumoFinal(locContador).nmOrgao, 1, 40), 40, "E", 1)
                End If
                ' The non-credit analytic layout uses three rows. The first holds fields 1, 2, 3,
                ' 16, 4 and 5. The second holds 6, 7, 8, 9 and 15. The third holds 10 through 14.
                If Not optOpcao(2).Value Then 'Diferente de Disponibilidade de Credito
                    ' The value columns 22, 40, 58, 76, 94 and 112 are 18 apart, which matches the
                    ' width of 18 passed with each value. Val turns each stored text into a number
                    ' before formatting, and text that is not numeric yields 0. The first column
                    ' uses a shorter mask than the others.
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo1), "###,###,###,##0.00", 0, 0), 18, "D", 22)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo2), "#,###,###,###,##0.00", 0, 0), 18, "D", 40)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo3), "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo16), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo4), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo5), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                    Call supImprimeLinha(locLinha, "")
                    ' This check follows every printed row, so a page break between rows of one
                    ' entry repeats both the header and, when the name has its own line, the name.
                    If glbSaltouPagina Then
                        Call CabecalhoResumo()
                        If Year(glbDtMovimento) >= 2006 And Not PorFonteRecurso And glbUsaDepartamento = True And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                            Call supMontaLinha(locLinha, locResumoFinal(locContador).nmOrgao, 60, "E", 1)
                            Call supImprimeLinha(locLinha, "")
                        End If
                    End If
                    ' The second and third rows start at column 40 and leave column 22 blank. Each
                    ' of them has five values against the first row's six.
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo6), "###,###,###,##0.00", 0, 0), 18, "D", 40)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo7), "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo8), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo9), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo15), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        Call CabecalhoResumo()
                        If Year(glbDtMovimento) >= 2006 And Not PorFonteRecurso And glbUsaDepartamento = True And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                            Call supMontaLinha(locLinha, locResumoFinal(locContador).nmOrgao, 60, "E", 1)
                            Call supImprimeLinha(locLinha, "")
                        End If
                    End If
                    ' The third row reuses the same five columns as the second one, from 40 to
                    ' 112.
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo10), "###,###,###,##0.00", 0, 0), 18, "D", 40)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo11), "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo12), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo13), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo14), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        Call CabecalhoResumo()
                        If Year(glbDtMovimento) >= 2006 And Not PorFonteRecurso And glbUsaDepartamento = True And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                            Call supMontaLinha(locLinha, locResumoFinal(locContador).nmOrgao, 60, "E", 1)
                            Call supImprimeLinha(locLinha, "")
                        End If
                    End If
                Else 'Para Disponibilidade de Credito
                    ' For option 2 there are only two rows of four values at columns 58 to 112.
                    ' The first row holds fields 1 to 4, and the second holds fields 6, 10, 15 and
                    ' 5 in that order.
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo1), "###,###,###,##0.00", 0, 0), 18, "D", 58)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo2), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo3), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo4), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        Call CabecalhoResumo()
                        If Year(glbDtMovimento) >= 2006 And Not PorFonteRecurso And glbUsaDepartamento = True And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                            Call supMontaLinha(locLinha, locResumoFinal(locContador).nmOrgao, 60, "E", 1)
                            Call supImprimeLinha(locLinha, "")
                        End If
                    End If
                    ' Fields 6 and 10 use the shorter mask here, even though neither is in the
                    ' first column.
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo6), "###,###,###,##0.00", 0, 0), 18, "D", 58)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo10), "###,###,###,##0.00", 0, 0), 18, "D", 76)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo15), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo5), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        Call CabecalhoResumo()
                        If Year(glbDtMovimento) >= 2006 And Not PorFonteRecurso And glbUsaDepartamento = True And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                            Call supMontaLinha(locLinha, locResumoFinal(locContador).nmOrgao, 60, "E", 1)
                            Call supImprimeLinha(locLinha, "")
                        End If
                    End If
                End If
            Else 'Resumos Orcado e Insuficiencia limite Transferencia Suplementacao
                ' The compact layout uses the same own-line test for the organ name as the
                ' analytic layout.
                If Year(glbDtMovimento) >= 2006 And Not PorFonteRecurso And glbUsaDepartamento = True And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                    Call supMontaLinha(locLinha, locResumoFinal(locContador).nmOrgao, 60, "E", 1)
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        Call CabecalhoResumo()
                        If Year(glbDtMovimento) >= 2006 And Not PorFonteRecurso And glbUsaDepartamento = True And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                            Call supMontaLinha(locLinha, locResumoFinal(locContador).nmOrgao, 60, "E", 1)
                            Call supImprimeLinha(locLinha, "")
                        End If
                    End If
                Else
                    ' Here the truncated name fits in columns 1 to 40, ahead of the first value at
                    ' column 58.
                    Call supMontaLinha(locLinha, Mid(locResumoFinal(locContador).nmOrgao, 1, 40), 40, "E", 1)
                End If
                ' The first compact row holds fields 1, 6, 10 and 5 for both option 1 and option
                ' 3.
                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo1), "###,###,###,##0.00", 0, 0), 18, "D", 58)
                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo6), "###,###,###,##0.00", 0, 0), 18, "D", 76)
                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo10), "###,###,###,##0.00", 0, 0), 18, "D", 94)
                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo5), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                Call supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    Call CabecalhoResumo()
                    If Year(glbDtMovimento) >= 2006 And Not PorFonteRecurso And glbUsaDepartamento = True And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        Call supMontaLinha(locLinha, locResumoFinal(locContador).nmOrgao, 60, "E", 1)
                        Call supImprimeLinha(locLinha, "")
                    End If
                End If
                ' The second row always ends with field 14 at column 112. Option 1 puts fields 9
                ' and 13 before it, and option 3 puts fields 7 and 11.
                If optOpcao(1).Value Then 'Resumo previsao de transferencia voluntaria
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo9), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo13), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo14), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                Else 'Resumo de Suplementacao e Limite de transferencia
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo7), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo11), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoFinal(locContador).vlCampo14), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                End If
                ' Only three of the four columns are filled in this second row, so column 58 stays
                ' empty.
                Call supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    Call CabecalhoResumo()
                    If Year(glbDtMovimento) >= 2006 And Not PorFonteRecurso And glbUsaDepartamento = True And Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = 99 And Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        Call supMontaLinha(locLinha, locResumoFinal(locContador).nmOrgao, 60, "E", 1)
                        Call supImprimeLinha(locLinha, "")
                    End If
                End If
            End If
            ' Application rows are printed right after the summary entry they belong to. They do
            ' not repeat the organ name, which makes their position under that entry what ties
            ' them to it.
            If PorCodigoAplicacao Then
                ' Every application entry is scanned for every summary entry, so the work grows as
                ' the product of the two counts.
                For locContador1 = 1 To locQtdeAplicacao
                    ' Entries are matched by exact equality of the organ name text. Two summary
                    ' entries with the same name would both list the same applications.
                    If locResumoFinal(locContador).nmOrgao = locResumoAplicacaoFinal(locContador1).nmOrgaoAplicacao Then
                        If glbSaltouPagina Then Call CabecalhoResumo()
                        ' The application rows follow the same option split as the summary rows,
                        ' with the application fields printed in the same positions as the summary
                        ' fields.
                        If optOpcao(1).Value = False And optOpcao(3).Value = False Then 'Diferente do resumo Orcado e insuficiencia limite
                            ' The application name is cut to 37 characters and starts at column 3,
                            ' two columns right of the summary name.
                            Call supMontaLinha(locLinha, Mid(locResumoAplicacaoFinal(locContador1).nmAplicacao, 1, 37), 37, "E", 3)
                            If Not optOpcao(2).Value Then 'Diferente do resumo de disponibilidade de credito
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao1), "###,###,###,##0.00", 0, 0), 18, "D", 22)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao2), "#,###,###,###,##0.00", 0, 0), 18, "D", 40)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao3), "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao16), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao4), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao5), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                                Call supImprimeLinha(locLinha, "")
                                ' After a page break inside an application block only the header
                                ' is printed. The organ name is not repeated there.
                                If glbSaltouPagina Then Call CabecalhoResumo()
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao6), "###,###,###,##0.00", 0, 0), 18, "D", 40)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao7), "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao8), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao9), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao15), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                                Call supImprimeLinha(locLinha, "")
                                If glbSaltouPagina Then Call CabecalhoResumo()
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao10), "###,###,###,##0.00", 0, 0), 18, "D", 40)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao11), "#,###,###,###,##0.00", 0, 0), 18, "D", 58)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao12), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao13), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao14), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                                Call supImprimeLinha(locLinha, "")
                                If glbSaltouPagina Then Call CabecalhoResumo()
                            Else
                                ' The option 2 application layout mirrors the summary one: two
                                ' rows of four values from column 58.
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao1), "###,###,###,##0.00", 0, 0), 18, "D", 58)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao2), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao3), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao4), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                                Call supImprimeLinha(locLinha, "")
                                If glbSaltouPagina Then Call CabecalhoResumo()
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao6), "###,###,###,##0.00", 0, 0), 18, "D", 58)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao10), "###,###,###,##0.00", 0, 0), 18, "D", 76)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao15), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao5), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                                Call supImprimeLinha(locLinha, "")
                                If glbSaltouPagina Then Call CabecalhoResumo()
                            End If
                        Else 'Resumo orcado e insuficiencia limite
                            ' In the compact layout the application name starts at column 1, level
                            ' with the summary name rather than indented.
                            Call supMontaLinha(locLinha, Mid(locResumoAplicacaoFinal(locContador1).nmAplicacao, 1, 37), 37, "E", 1)
                            Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao1), "###,###,###,##0.00", 0, 0), 18, "D", 58)
                            Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao6), "###,###,###,##0.00", 0, 0), 18, "D", 76)
                            Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao10), "###,###,###,##0.00", 0, 0), 18, "D", 94)
                            Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao5), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                            Call supImprimeLinha(locLinha, "")
                            If glbSaltouPagina Then Call CabecalhoResumo()
                            ' The second application row follows the same option 1 versus option 3
                            ' choice as the summary entry, ending at field 14.
                            If optOpcao(1).Value Then 'Resumo previsao de transferencia voluntaria
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao9), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao13), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao14), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                            Else 'Resumo de Suplementacao e Limite de transferencia
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao7), "#,###,###,###,##0.00", 0, 0), 18, "D", 76)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao11), "#,###,###,###,##0.00", 0, 0), 18, "D", 94)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(Val(locResumoAplicacaoFinal(locContador1).vlCampoAplicacao14), "#,###,###,###,##0.00", 0, 0), 18, "D", 112)
                            End If
                            Call supImprimeLinha(locLinha, "")
                            If glbSaltouPagina Then Call CabecalhoResumo()
                        End If
                    End If
                Next locContador1
            End If
            ' If the last printed row of the entry caused a page jump, only the header is printed.
            ' Otherwise one more line is sent through supImprimeLinha to separate this entry from
            ' the next.
            If glbSaltouPagina Then
                Call CabecalhoResumo()
            Else
                Call supImprimeLinha(locLinha, "")
            End If
        Next locContador
    End Sub
End Class
