' Provides the Grava, Imprime and Limpa button handlers of the portal file generation form, all
' driven by the twelve month check boxes chk01 to chk12 and the managing unit field mskcdUG. Grava
' checks that at least one enabled month is ticked, then calls GeraArquivo, reports the resulting
' path and name held in locDsCaminho and locName3, and unloads the form. Imprime logs the query
' and prints a per-month availability report from the flag fields filled elsewhere on the form:
' locTA, locOARP, locOAD1 to locOAD7, locEOR, locEX1 to locEX7, locBO and locDM. Limpa restores
' the unit from the session globals, clears every month box and disables both action buttons.
#Region " Option - Import "

Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

#End Region

Partial Public Class frmGeracaoArquivosPortal
    Inherits SUControls.SUForm

#Region " Declarações "

    ' variaveis para a rotina de verificacao da existencia dos arquivos

#End Region

    ''' <summary>
    ''' Handles the Grava button: it either blocks with a message and moves focus, or generates the
    ''' file and closes the form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' The twelve tests are joined with the non-short-circuit And, so every box is read; the
        ' branch is taken only when none of chk01 to chk12 is ticked.
        If DirectCast(chk01, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked And DirectCast(chk02, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked And DirectCast(chk03, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked And DirectCast(chk04, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked And DirectCast(chk05, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked And DirectCast(chk06, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked And DirectCast(chk07, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked And DirectCast(chk08, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked And DirectCast(chk09, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked And DirectCast(chk10, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked And DirectCast(chk11, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked And DirectCast(chk12, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            ' A disabled box means that month cannot be selected, so the message depends on
            ' whether any month is still selectable.
            If DirectCast(chk01, Control).Enabled = True Or DirectCast(chk02, Control).Enabled = True Or DirectCast(chk03, Control).Enabled = True Or DirectCast(chk04, Control).Enabled = True Or DirectCast(chk05, Control).Enabled = True Or DirectCast(chk06, Control).Enabled = True Or DirectCast(chk07, Control).Enabled = True Or DirectCast(chk08, Control).Enabled = True Or DirectCast(chk09, Control).Enabled = True Or DirectCast(chk10, Control).Enabled = True Or DirectCast(chk11, Control).Enabled = True Or DirectCast(chk12, Control).Enabled = True Then
                supSMsgBox("Selecione ao menos um mês para enviar!", vbInformation)
                ' Focus goes to the first enabled box in month order; for example, if only chk03
                ' and chk07 are enabled, chk03 gets focus.
                If DirectCast(chk01, Control).Enabled = True Then
                    supVoltaCampo(chk01)

                ElseIf DirectCast(chk02, Control).Enabled = True Then
                    supVoltaCampo(chk02)

                ElseIf DirectCast(chk03, Control).Enabled = True Then
                    supVoltaCampo(chk03)

                ElseIf DirectCast(chk04, Control).Enabled = True Then
                    supVoltaCampo(chk04)

                ElseIf DirectCast(chk05, Control).Enabled = True Then
                    supVoltaCampo(chk05)

                ElseIf DirectCast(chk06, Control).Enabled = True Then
                    supVoltaCampo(chk06)

                ElseIf DirectCast(chk07, Control).Enabled = True Then
                    supVoltaCampo(chk07)

                ElseIf DirectCast(chk08, Control).Enabled = True Then
                    supVoltaCampo(chk08)

                ElseIf DirectCast(chk09, Control).Enabled = True Then
                    supVoltaCampo(chk09)

                ElseIf DirectCast(chk10, Control).Enabled = True Then
                    supVoltaCampo(chk10)

                ElseIf DirectCast(chk11, Control).Enabled = True Then
                    supVoltaCampo(chk11)

                ElseIf DirectCast(chk12, Control).Enabled = True Then
                    supVoltaCampo(chk12)

                End If

            Else
                ' No month is enabled, so ticking is impossible; focus returns to the unit field
                ' so the user can pick another unit.
                supSMsgBox("Não existe mês para enviar!", vbInformation)
                supVoltaCampo(mskcdUG)

            End If

        Else

            ' Disabled before the hourglass and the generation call, so the button cannot be
            ' pressed again while GeraArquivo runs.
            sbbButtonBar.ButtonEnabled("Grava") = False

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Does the actual generation; the success message below reads locDsCaminho and
            ' locName3, so it shows whatever values they hold once this call returns.
            GeraArquivo()
            sbbButtonBar.ButtonEnabled("Grava") = False

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' The message is shown without checking any result, so it appears whenever GeraArquivo
            ' returns normally.
            supSMsgBox(" Arquivo " & locDsCaminho & locName3 & " do Portal Municipal, Gerado com Sucesso! ", vbInformation)
            ' Closes the form after success; a new generation requires reopening the form.
            VB6Methods.Unload6(Me)

        End If

    End Sub

    ''' <summary>
    ''' Handles the Imprime button by writing a report of which portal items are available for each
    ''' month, using the Disponível / Não Disponível flags already held by the form.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim LinImp As String
        Dim locItem As Short
        ' Holds the bimester label, such as "(3º Bim.)", shown on the eight execution rows of each
        ' even month.
        Dim loccdBimestre As New VBLibrary.VB6FixedString(10)
        Dim locdsMes As String

        ' Disabled for the whole print run; both result branches of the report start re-enable it,
        ' but if the log call returns False the method ends with the button still disabled.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        glbServico = "Relatório: Geração dos Arquivos do Portal Municipal"
        ' The query is recorded against the movement date, function and service with type "G";
        ' printing proceeds only when this returns True.
        If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") = True Then

            ' Loads margins and the footer option for loccdRelatorio, which the header string
            ' below reads through ConfiguracaoRelatorio.
            ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseCPODBC)

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ' Builds the report header as tagged segments: state, title with the year of
            ' glbDtMovimento, municipality, top margin MS and left margin ME as two digits (for
            ' example 3 becomes "03"), and SR added only when ImprimeRodape is "N".
            If supInicializaRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@><@ Geração de Arquivos para o Portal Municipal     Exercício de " & Year(VariaveisGlobais.glbDtMovimento) & "@><@ " & glbnmPrefeitura & "@><MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & "><ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & "><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""), Nothing) = True Then

                ' Prints the first header; later headers are printed only when glbSaltouPagina
                ' signals a page break after a line.
                ImprimeCabecalho()

                ' One block per calendar month. Every month gets a tax row, months 1 and 2, 4, 6,
                ' 8, 10, 12 add eight rows, and month 12 adds two closing rows.
                For locContador = 1 To 12

                    ' Starts each month with a fresh 132-space line so the month columns begin
                    ' blank.
                    LinImp = VB6Methods.String6(132, " ")

                    ' Checked before building the line so a pending page break gets its header
                    ' before the month row.
                    If glbSaltouPagina Then ImprimeCabecalho()

                    ' funMesExtenso receives the month number; its text is used both in the month
                    ' column and inside the tax row description.
                    locdsMes = Trim(funMesExtenso(locContador))

                    supMontaLinha(LinImp, locdsMes, 9, "E", 2)

                    ' The label array is zero based, so month 1 reads lbl01(0) and month 12 reads
                    ' lbl01(11).
                    supMontaLinha(LinImp, DirectCast(Me.lbl01(locContador - 1), VB6Label).Caption, 26, "E", 14)

                    ' Every description and status row uses the same placement arguments (51, 47
                    ' for text; 14, 100 for status), so the status column lines up on every row.
                    supMontaLinha(LinImp, "Tributos Arrecadados (" & locdsMes & ")", 51, "E", 47)

                    ' Flags are compared with -1, the numeric value of True in Visual Basic; any
                    ' other value, including 0, prints Não Disponível.
                    If locTA(locContador) = -1 Then
                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)

                    Else
                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)

                    End If

                    supImprimeLinha(LinImp, "")
                    If glbSaltouPagina Then ImprimeCabecalho()
                    ' Month 1 carries the eight annual budget items, and each even month closes a
                    ' bimester and carries its eight execution items.
                    If locContador = 1 Or locContador = 2 Or locContador = 4 Or locContador = 6 Or locContador = 8 Or locContador = 10 Or locContador = 12 Then

                        ' Items 1 to 8 map to revenue, then expense by organ, budget unit,
                        ' function, program, subprogram, resource source and expense group.
                        For locItem = 1 To 8

                            ' Only in month 1 are the annual budget flags (locOARP and locOAD1 to
                            ' locOAD7) printed instead of the bimester execution flags.
                            If locContador = 1 Then
                                If locItem = 1 Then
                                    supMontaLinha(LinImp, "Orçamento Anual Receita ", 51, "E", 47)
                                    If locOARP = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                ElseIf locItem = 2 Then
                                    supMontaLinha(LinImp, "Orçamento Anual Orgão ", 51, "E", 47)
                                    If locOAD1 = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                ElseIf locItem = 3 Then
                                    supMontaLinha(LinImp, "Orçamento Anual Unidade Orçamentária ", 51, "E", 47)
                                    If locOAD2 = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                ElseIf locItem = 4 Then
                                    supMontaLinha(LinImp, "Orçamento Anual Função ", 51, "E", 47)
                                    If locOAD3 = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                ElseIf locItem = 5 Then
                                    supMontaLinha(LinImp, "Orçamento Anual Programa ", 51, "E", 47)
                                    If locOAD4 = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                ElseIf locItem = 6 Then
                                    supMontaLinha(LinImp, "Orçamento Anual SubPrograma ", 51, "E", 47)
                                    If locOAD5 = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                ElseIf locItem = 7 Then
                                    supMontaLinha(LinImp, "Orçamento Anual Fonte Recurso ", 51, "E", 47)
                                    If locOAD6 = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                ElseIf locItem = 8 Then
                                    supMontaLinha(LinImp, "Orçamento Anual Grupo Despesa ", 51, "E", 47)
                                    If locOAD7 = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                End If
                            Else
                                ' The bimester number is the month divided by two, for example
                                ' month 8 gives "(4º Bim.)". The label is reassigned on each of
                                ' the eight passes but stays the same within a month.
                                If locContador = 2 Then
                                    loccdBimestre.Value = "(1º Bim.)"
                                ElseIf locContador = 4 Then
                                    loccdBimestre.Value = "(2º Bim.)"
                                ElseIf locContador = 6 Then
                                    loccdBimestre.Value = "(3º Bim.)"
                                ElseIf locContador = 8 Then
                                    loccdBimestre.Value = "(4º Bim.)"
                                ElseIf locContador = 10 Then
                                    loccdBimestre.Value = "(5º Bim.)"
                                ElseIf locContador = 12 Then
                                    loccdBimestre.Value = "(6º Bim.)"
                                End If

                                If locItem = 1 Then
                                    supMontaLinha(LinImp, "Execução da Receita " & loccdBimestre.Value, 51, "E", 47)
                                    ' The execution arrays are indexed by bimester: month 2 reads
                                    ' index 1, month 12 reads index 6. The division is exact
                                    ' because only even months reach this branch.
                                    If locEOR(locContador / 2) = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                ElseIf locItem = 2 Then
                                    supMontaLinha(LinImp, "Execução da Despesa Orgão " & loccdBimestre.Value, 51, "E", 47)
                                    If locEX1(locContador / 2) = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                ElseIf locItem = 3 Then
                                    supMontaLinha(LinImp, "Execução da Despesa Unidade Orçamentária " & loccdBimestre.Value, 51, "E", 47)
                                    If locEX2(locContador / 2) = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                ElseIf locItem = 4 Then
                                    supMontaLinha(LinImp, "Execução da Despesa Função " & loccdBimestre.Value, 51, "E", 47)
                                    If locEX3(locContador / 2) = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                ElseIf locItem = 5 Then
                                    supMontaLinha(LinImp, "Execução da Despesa Programa " & loccdBimestre.Value, 51, "E", 47)
                                    If locEX4(locContador / 2) = -1 Then

                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)

                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)

                                    End If
                                ElseIf locItem = 6 Then
                                    supMontaLinha(LinImp, "Execução da Despesa SubPrograma " & loccdBimestre.Value, 51, "E", 47)

                                    If locEX5(locContador / 2) = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)

                                    End If
                                ElseIf locItem = 7 Then
                                    supMontaLinha(LinImp, "Execução da Despesa Fonte Recurso " & loccdBimestre.Value, 51, "E", 47)
                                    If locEX6(locContador / 2) = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                ElseIf locItem = 8 Then
                                    supMontaLinha(LinImp, "Execução da Despesa Grupo Despesa " & loccdBimestre.Value, 51, "E", 47)
                                    If locEX7(locContador / 2) = -1 Then
                                        supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                                    Else
                                        supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                                    End If
                                End If
                            End If
                            ' Prints the item row and checks for a page break after it, so a
                            ' header is inserted before the next row when the page fills.
                            supImprimeLinha(LinImp, "")
                            If glbSaltouPagina Then ImprimeCabecalho()
                        Next locItem
                    End If
                    ' The year-end statements are printed only once, after the sixth bimester rows
                    ' of December.
                    If locContador = 12 Then
                        supMontaLinha(LinImp, "Balanço Orçamentário ", 51, "E", 47)
                        If locBO = -1 Then
                            supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                        Else
                            supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                        End If
                        supImprimeLinha(LinImp, "")
                        If glbSaltouPagina Then ImprimeCabecalho()

                        supMontaLinha(LinImp, "Demonstrativo das Receitas e Despesas ", 51, "E", 47)
                        If locDM = -1 Then
                            supMontaLinha(LinImp, "Disponível", 14, "E", 100)
                        Else
                            supMontaLinha(LinImp, "Não Disponível", 14, "E", 100)
                        End If
                        supImprimeLinha(LinImp, "")
                        If glbSaltouPagina Then ImprimeCabecalho()
                    End If
                    ' A blank spacer line separates each month's block from the next.
                    LinImp = VB6Methods.String6(132, " ")
                    supImprimeLinha(LinImp, "")
                Next locContador

                ' Footer and finalization run only after all twelve months have been written.
                ImprimeRodapeRelatorioRel()

                supFinalizaRelatorio(Nothing)

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                sbbButtonBar.ButtonEnabled("Imprime") = True
                ' Clears the form after printing, so the selections made before printing are not
                ' kept.
                supLimpaForm(Me)

            Else
                ' Report initialization failed: the cursor and the Imprime button are restored
                ' without printing anything.
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                sbbButtonBar.ButtonEnabled("Imprime") = True

            End If

        End If


    End Sub

    ''' <summary>
    ''' Handles the Limpa button: it resets the unit field and its description, unticks all months,
    ''' and disables both action buttons.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' This entry mode always uses the creating unit and its stored description, formatted to
        ' four digits.
        If SISTEMA_ENTRADA = "IAcetil" Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            DirectCast(lbldsUnidadeGestora, VB6Label).Caption = glbdsUGCriacao
        Else
            ' A permission of 9999 lets the user choose the unit; the starting value depends on
            ' glbTipoInstituicao.
            If glbPermissaoUG = 9999 Then
                If glbTipoInstituicao = 1 Then
                    mskcdUG.Text = "9999"
                Else
                    ' Assigned without the four-digit formatting used in the other branches.
                    mskcdUG.Text = glbCdUgCriacao
                End If
                ' The description is looked up from the numeric value of the field, so the text
                ' set just above must convert to an integer.
                DirectCast(lbldsUnidadeGestora, VB6Label).Caption = funBuscaUG(CInt(mskcdUG.Text), True, "")
            Else
                ' A restricted user is fixed to the permitted unit, for example 12 shown as
                ' "0012", with its stored description.
                mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                DirectCast(lbldsUnidadeGestora, VB6Label).Caption = glbdsPermissaoUG
            End If
        End If

        ' Printing stays unavailable until another part of the form enables it again.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        ' Only the ticks are cleared; each box keeps its Enabled state, which Grava uses to tell
        ' "nothing ticked" apart from "nothing available".
        DirectCast(chk01, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked
        DirectCast(chk02, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked
        DirectCast(chk03, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked
        DirectCast(chk04, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked
        DirectCast(chk05, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked
        DirectCast(chk06, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked
        DirectCast(chk07, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked
        DirectCast(chk08, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked
        DirectCast(chk09, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked
        DirectCast(chk10, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked
        DirectCast(chk11, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked
        DirectCast(chk12, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked

        ' Grava is disabled as well, so a new selection must be made before generating again.
        sbbButtonBar.ButtonEnabled("Grava") = False

        ' Focus returns to the unit field as the starting point for the next selection.
        supVoltaCampo(mskcdUG)
    End Sub


End Class
