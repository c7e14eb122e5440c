' Windows form that collects the options for the revenue report and prints its header, its
' fund-source line and its closing comments. Form_Load prepares the form: the report parameters
' for the entry system, captions and visibility by state, the fund-source mask and its "all
' sources" value, and the deduction option. The first Paint after loading clears the fields.
' cmdConfigura_Click hands titles and report code to the shared report-configuration form through
' globals. The print routines share the locLinha buffer and the loc* filter fields, and
' ImprimeCabecalho calls ImprimeFonte when PorFonteRecurso is set.
Option Explicit On
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.CP
Imports SULibrary
Imports VBLibrary

Partial Public Class frmRelacaoReceita
    Inherits SUControls.SUForm

    Private Sub chkListaFonteRecurso_Enter() Handles chkListaFonteRecurso.Enter
        mskcdFonteRecurso.Enabled = True

        mskcdFonteRecurso.Text = locTodasFonteRecurso
        mskcdFonteRecurso.Description = "Todos"
    End Sub

    Private Sub chkListaFonteRecurso_Leave() Handles chkListaFonteRecurso.Leave
        ' Unchecked on leaving means no single source was chosen, so the field is put back to the
        ' all-sources value and any code typed meanwhile is dropped.
        If chkListaFonteRecurso.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            mskcdFonteRecurso.Text = locTodasFonteRecurso
            mskcdFonteRecurso.Description = "Todos"
        End If
    End Sub

    Private Sub cmdConfigura_Click()
        Dim clr As clrConfiguracaoRelatorio

        ' Pending UI events are processed, then the shared report variables are reset before this
        ' report's code and titles are assigned. The assignments come after the reset, so they are
        ' the values in effect when the configuration form opens.
        VB6Methods.DoEvents6()
        Call supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        ' The configuration form is created as a modal, set to daily period selection and then
        ' shown. Focus returns to the start date afterwards.
        clr = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        clr.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario

        supAbreFormModal(clr, "", True)

        supVoltaCampo(mskdtInicial)
    End Sub


    Private Sub Form_Load() Handles MyBase.Load
        Dim locIndice As Short

        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call subPoeHelpContexIdObjetos(Me)

        ' The two entry systems receive the same report parameters, header template and
        ' page-number slot; only the system name passed differs.
        If SISTEMA_ENTRADA = "ORcetil" Then
            Call funParametrosRelatorio("ORcetil", 73, 73, "A", "Relação da Receita          ", "<@                                      @> Relação da Receita                       <@                               @> Folha: " & ChrW(14) & "####", "<@                                      @> ", " ")
        End If

        If SISTEMA_ENTRADA = "CPcetil" Then
            Call funParametrosRelatorio("CPcetil", 73, 73, "A", "Relação da Receita          ", "<@                                      @> Relação da Receita                       <@                               @> Folha: " & ChrW(14) & "####", "<@                                      @> ", " ")
        End If

        If glbUFPrefeitura = "RS" Then
            chkListarRestituicao.Caption = "&Dedução da Receita em separado"
        End If

        Call supTornaLabelTransparente(Me)

        ' For this state code the fund-source filter is hidden.
        If glbUFPrefeitura = "Rx" Then
            mskcdFonteRecurso.Visible = False
            chkListaFonteRecurso.Visible = False
        End If

        ' The all-sources value has one "9" for each character of the fund-source mask, e.g. a
        ' four-character mask gives "9999".
        mskcdFonteRecurso.Mask = glbMascaraFonteRecurso

        locTodasFonteRecurso = "9"
        For locIndice = 1 To VB6Methods.Len6(glbMascaraFonteRecurso) - 1
            locTodasFonteRecurso = CStr(locTodasFonteRecurso) & "9"
        Next

        '*****************************************************************************************
        '  EXTERNO    -  DEDUCAO DA RECEITA
        '*****************************************************************************************
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            ' When revenue deduction is in use, the restitution checkbox is hidden and unchecked,
            ' and the deduction option frame is shown instead.
            chkListarRestituicao.Visible = False
            chkListarRestituicao.Value = 0
            fraOpcao.Visible = True
        End If

        ' The tag defers clearing to the first Paint, after the form and its controls exist.
        Me.Tag = "#LIMPAR#"
    End Sub


    Private Sub Form_Paint() Handles Me.Paint
        ' The tag is emptied before clearing, so later repaints don't wipe the user's input; key
        ' preview is switched on only after the first clear.
        If Me.Tag = "#LIMPAR#" Then
            'Efetua a limpeza geral do formulário
            Me.Tag = ""

            Call supLimpaForm(Me)

            Me.KeyPreview = True
        End If
    End Sub
    ' ------------------------------------------------------------------------------------------------------------------------

    Private Sub ImprimeCabecalho()

        ' Descrição ...: Rotina que imprime o relatório com a receita anual através de financeira corrente
        '---------------------------------------------------------------------------------------------

        'DECLARACAO DE LINHAS
        '012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789
        '       Receita                                         Arrecadação 1a.Arrecadação estornos
        '       Receita                                     Arrecadação   1a.Arrecadação    estornos
        '---------------------------------------------------------------------------------------------

        locLinha = VB6Methods.String6(200, " ")
        ' The unit line is a 200-space buffer with the label at column 2 (width 16) and the unit
        ' group name at column 19 (width 50).
        Call supMontaLinha(locLinha, "Unidade Gestora:", 16, AL_ESQUERDA, 2)
        Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 50, AL_ESQUERDA, 19)
        Call supImprimeLinha(locLinha)
        Call supImprimeLinha(locLinha)

        If PorFonteRecurso Then
            Call ImprimeFonte()
        End If

        ' The column heading depends on the case. With deduction in use and option 2 chosen, the
        ' heading has two rows, arrecadação and dedução. Otherwise a period spanning several days
        ' gets the monthly or the annual layout, and a single day (start equals end) gets the
        ' daily one. Padding of locTamanhoCategoria spaces shifts the value columns right to leave
        ' room for the category.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And optOpcao(2).Value = True Then

            locLinha = "       Receita                                  " & VB6Methods.String6(locTamanhoCategoria, " ") & "Arrecadado no Período   Arrecadado no Mes  Arrecadado Acumulado"
            Call supImprimeLinha(locLinha, NEGRITO)

            locLinha = "                                                " & VB6Methods.String6(locTamanhoCategoria, " ") & "   Dedução no Período      Dedução no Mes     Dedução Acumulada  Rec.Líquida Acumulada"
            Call supImprimeLinha(locLinha, NEGRITO)

        Else

            If locdtInicial <> locdtFinal Then 'Não imprimir coluna mensal e anual quando for diário
                If locMensal Then
                    locLinha = "       Receita                                  " & VB6Methods.String6(locTamanhoCategoria, " ") & "Arrecadado no Período   Arrecadado no Mes  Arrecadado Acumulado    Estornado no Mes"
                    Call supImprimeLinha(locLinha, NEGRITO)
                Else
                    locLinha = "       Receita                                  " & VB6Methods.String6(locTamanhoCategoria, " ") & "Arrecadado no Período   Arrecadado no Ano  Estorn. no Período"
                    Call supImprimeLinha(locLinha, NEGRITO)
                End If
            Else

                locLinha = "       Receita                                      " & VB6Methods.String6(locTamanhoCategoria, " ") & "Arrecadado no Dia   Arrecadado no Mes     Arrecadado no Ano    Estornado no Mes"
                Call supImprimeLinha(locLinha, NEGRITO)

            End If

        End If

        'Verifica se devera ser imprimido o valor restituido junto com o valor arrecadado
        If chkListarRestituicao.Value = VBRUN.CheckBoxConstants.vbChecked Then

            If locdtInicial <> locdtFinal Then
                If locMensal Then
                    locLinha = "                                                " & VB6Methods.String6(locTamanhoCategoria, " ") & "Restituído no Período   Restituído no Mes  Rec.Líquida no Ano    Est.Rest. no Mes"
                    Call supImprimeLinha(locLinha, NEGRITO)
                Else
                    locLinha = "                                                " & VB6Methods.String6(locTamanhoCategoria, " ") & "Restituído no Período  Rec.Líquida no Ano  Est. Rest. Período"
                    Call supImprimeLinha(locLinha, NEGRITO)
                End If
            Else
                locLinha = "                                                    " & VB6Methods.String6(locTamanhoCategoria, " ") & "Restituído no Dia   Restituído no Mes  Rec.Líquida no Ano    Est.Rest. no Mes"
                Call supImprimeLinha(locLinha, NEGRITO)

            End If
        End If

        locLinha = VB6Methods.String6(200, " ")
        Call supImprimeLinha(locLinha, NEGRITO)

        ' The buffer is left blank for the detail lines that follow the header.
        locLinha = VB6Methods.String6(200, " ")


    End Sub


    Private Sub ImprimeComentarioFinal()

        ' Descrição ...: Rotina que imprime os comentarios salvos pela configuração dos relatórios
        '-----------------------------------------------------------------------------------------

        Dim locNumeroPular As Short
        Dim locIndice As Short
        Dim locMaior As Short
        Dim locPosicao As Short

        On Error GoTo Trata_Erro

        ' Se todos os comentarios estiverem vazios imprime em branco
        If Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "" Then Exit Sub

        locNumeroPular = ConfiguracaoRelatorio.NumeroLinhasSalto
        ' NumeroLinhasSalto blank lines separate the report body from the comments; zero or less
        ' prints none.
        For locIndice = 1 To locNumeroPular
            Call supImprimeLinha(" ", NORMAL)
        Next
        ' Verifica qual Maior
        locMaior = Len(RTrim(ConfiguracaoRelatorio.Comentario1))
        locMaior = IIf(locMaior > Len(RTrim(ConfiguracaoRelatorio.Comentario2)), locMaior, Len(RTrim(ConfiguracaoRelatorio.Comentario2)))
        locMaior = IIf(locMaior > Len(RTrim(ConfiguracaoRelatorio.Comentario3)), locMaior, Len(RTrim(ConfiguracaoRelatorio.Comentario3)))

        locPosicao = 1 + ((6 - Int(locMaior / 20)) * 10)

        ' A form feed starts a new page when the remaining lines can't hold the comment block:
        ' three lines when comments 2 and 3 are both filled, two when only comment 2 is.
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            If glbLinhasRestantes < 3 Then Call supImprimeLinha(Chr(12), NORMAL)
        ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            If glbLinhasRestantes < 2 Then Call supImprimeLinha(Chr(12), NORMAL)
        End If

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            ' RTrim length minus Trim length is the count of leading spaces. Adding it to the
            ' column keeps the comment's own indent, e.g. "  Obs" starts two columns right of
            ' locPosicao.
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len(Trim(ConfiguracaoRelatorio.Comentario1)), AL_ESQUERDA, locPosicao + Len(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len(Trim(ConfiguracaoRelatorio.Comentario1)))
            Call supImprimeLinha(locLinha, NORMAL)
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len(Trim(ConfiguracaoRelatorio.Comentario2)), AL_ESQUERDA, locPosicao + Len(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len(Trim(ConfiguracaoRelatorio.Comentario2)))
            Call supImprimeLinha(locLinha, NORMAL)
        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len(Trim(ConfiguracaoRelatorio.Comentario3)), AL_ESQUERDA, locPosicao + Len(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len(Trim(ConfiguracaoRelatorio.Comentario3)))
            Call supImprimeLinha(locLinha, NORMAL)
        End If

        Exit Sub

Trata_Erro:
        ' Any runtime error while printing is reported with the routine name, the error number and
        ' the trimmed description.
        Call supTrataErro("ImprimeComentarioFinal", Err.Number, Trim(Err.Description))

    End Sub

    Private Sub ImprimeFonte()
        ' The current buffer is printed first, then the fund-source label, code and name are
        ' placed into locLinha.
        supImprimeLinha(locLinha)

        supMontaLinha(locLinha, "Fonte de Recursos .........: ", 29, AL_ESQUERDA, 2)
        ' The code is formatted with the fund-source mask and right-aligned in six columns at
        ' column 31. The description looked up for it is cut to 90 characters starting at column
        ' 38.
        supMontaLinha(locLinha, VB6Methods.Format6(loccdFonteRecurso, glbMascaraFonteRecurso, 0, 0), 6, AL_DIREITA, 31)
        supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(loccdFonteRecurso), 1, 90), 90, AL_ESQUERDA, 38)

        supImprimeLinha(locLinha)
        supImprimeLinha(locLinha)

    End Sub

#Region "Atributos"


#End Region
End Class
