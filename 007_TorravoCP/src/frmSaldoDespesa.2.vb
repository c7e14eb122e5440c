' Collects the filters for an expense-balance report (órgão, unidade, departamento or
' secondary-expense options) and prints the report's heading and closing comments. The global mask
' sizes and the department flag shape the input masks in Form_Load, the "all" defaults in
' chkListaOrgao_Click and the column heading in ImprimeCabecalho, so the three must stay
' consistent. Form_Load only marks the form through Tag, and the first Paint does the clearing.
' Printing builds each line in the shared locLinha field, with the heading first and the
' ConfiguracaoRelatorio comments last.
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary
Imports SUErrorHandler.SUErros
Imports System.ComponentModel
Imports System.Drawing
Imports GARMETIX.Financeira.Aplicacao.FachadaConsultas
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao.Repositorios
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core

Partial Public Class frmSaldoDespesa
    Inherits SUControls.SUForm

#Region " SUPreenche "
    Private Sub subPreencheMaskedit(ByVal parCampo As SUMask, ByVal parValor As String, ByVal parDescricao As String)
        parCampo.Text = parValor
        parCampo.Description = parDescricao
    End Sub
#End Region

#Region "CHECK BOX"

#Region " chkListaOrgao "
    ''' <summary>
    ''' Switches the screen between filtering by órgão and choosing secondary-expense options, which
    ''' are never enabled together. The final block, which disables unidade and departamento, runs
    ''' when the box is checked or when secondary expenses are in use, because the remaining
    ''' unchecked path leaves early.
    ''' </summary>
    Private Sub chkListaOrgao_Click() Handles chkListaOrgao.Click
        If chkListaOrgao.Value = CheckBoxConstants.vbChecked Then
            ' Se o item "Lista de Órgãos" estiver marcado não habilita a opção: "Despesas Secundárias"
            fraOpcao.Enabled = False
            optOpcao(0).Enabled = False
            optOpcao(1).Enabled = False
            optOpcao(2).Enabled = False

            ' Se o item "Lista de Órgãos" estiver marcado habilita os campos: unidade gestora e órgão
            fraOrgaoUnidade.Enabled = True
            mskcdOrgao.Enabled = True

            ' Se os campos de entrada estiver habilitados preenche com "Todos"
            subPreencheMaskedit(mskcdOrgao, "99", "99 - Todos")

            ' The "all" code fills the configured mask width: 99 for a two-digit unidade mask, 999
            ' for any other size.
            If glbTamMascaraUnidade = 2 Then
                subPreencheMaskedit(mskcdUnidade, "99", "99 - Todas")
            Else
                subPreencheMaskedit(mskcdUnidade, "999", "999 - Todas")
            End If

            If glbUsaDepartamento Then
                ' Any department mask size other than 2 or 3 takes the four-digit 9999 default,
                ' matching the mask that Form_Load chooses.
                If glbTamMascaraDepartamento = 2 Then
                    subPreencheMaskedit(mskcdDepartamento, "99", "99 - Todas")
                ElseIf glbTamMascaraDepartamento = 3 Then
                    subPreencheMaskedit(mskcdDepartamento, "999", "999 - Todas")
                Else
                    subPreencheMaskedit(mskcdDepartamento, "9999", "9999 - Todas")
                End If
            End If

            mskCampoFoco.Visible = True
        Else
            ' Se o item "Lista de Órgãos" estiver desmarcado não habilita os campos: unidade gestora e órgão
            fraOrgaoUnidade.Enabled = False
            mskcdOrgao.Enabled = False
            mskcdUnidade.Enabled = False

            ' Se o item "Lista de Órgãos" estiver desmarcado e "Despesas secundárias"
            ' For Unidade Gestora, habilita o campo da opção de "Despesas secundárias"
            ' Se não for Unidade Gestora não habilita nada na tela
            If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
                fraOpcao.Enabled = True
                optOpcao(0).Enabled = True
                optOpcao(1).Enabled = True
                optOpcao(2).Enabled = True
                ' Selecting the first option gives the re-enabled group a defined choice.
                optOpcao(0).Value = True
                mskCampoFoco.Visible = True
            Else
                mskCampoFoco.Visible = False
                ' Leaving here skips the final block, so mskcdDepartamento keeps whatever enabled
                ' state it had before.
                Exit Sub
            End If
        End If

        'Se "Despesas Secundárias" for diferente de "Ambas" ou "Nenhuma"
        '"Lista de Orgãos" estiver desmarcado
        ' Desabilita o campo unidade
        mskcdUnidade.Enabled = False
        If glbUsaDepartamento Then
            mskcdDepartamento.Enabled = False
        End If
    End Sub

    Private Sub chkListaOrgao_Enter() Handles chkListaOrgao.Enter
        Me.mskCampoFoco.Visible = True
    End Sub

    Private Sub chkListaOrgao_Leave() Handles chkListaOrgao.Leave
        ' The check box is validated when focus leaves it, not inside the Click handler.
        supValidaCampo(chkListaOrgao)
    End Sub

#End Region

#End Region


#Region " CONFIGURA RELATÓRIO "
    ''' <summary>
    ''' No Handles clause is attached, so this runs only through an explicit call or separate
    ''' handler wiring. The report globals are cleared first and then set, so values from a previous
    ''' report do not carry into the modal configuration.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        VBLibrary.VB6Methods.DoEvents6()

        supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio

        glbdsTitulo1.Value = locdsTitulo1 'Descrição do Título Rodapé
        glbnrTitulo1 = 50  ' Número do Título Rodapé

        glbdsTitulo2.Value = locdsTitulo2 'Descrição do Título Rodapé
        glbnrTitulo2 = 89  ' Número do Título Rodapé

        'Mostra a configuração do relatório
        Dim locConfiguracao As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        locConfiguracao.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario
        ' The configuration form opens with daily period selection, and afterwards focus goes back
        ' to the expense code field.
        supAbreFormModal(locConfiguracao, "", True)
        supVoltaCampo(mskCdDespesa)

    End Sub

#End Region

#Region " FORM "
    Private Sub Form_Load() Handles MyBase.Load
        'Coloca HelpContextId em todos controles do form
        subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        ' These mask widths follow the same global sizes that chkListaOrgao_Click and
        ' ImprimeCabecalho test.
        If glbTamMascaraUnidade = 2 Then
            mskcdUnidade.Mask = "#0"
        Else
            mskcdUnidade.Mask = "##0"
        End If
        If glbUsaDepartamento Then
            mskcdDepartamento.Visible = True
            If glbTamMascaraDepartamento = 2 Then
                mskcdDepartamento.Mask = "#0"
            ElseIf glbTamMascaraDepartamento = 3 Then
                mskcdDepartamento.Mask = "##0"
            Else
                mskcdDepartamento.Mask = "###0"
            End If
            ' The caption is the department header text up to its first period, plus ": ". For
            ' example, "Departamento.Descrição" gives "Departamento: ". The text must contain a
            ' period: without one, InStr returns 0 and Strings.Left receives -1, which throws.
            mskcdDepartamento.Caption = Trim(Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1)) & ": "
        Else
            mskcdDepartamento.Visible = False
        End If

        ' Clearing is deferred to the first Paint, after the form has been shown.
        Tag = "#LIMPAR#"    'Limpar os dados da tela
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        ' Tag is reset before clearing, so later repaints leave entered data alone, and KeyPreview
        ' is switched on only at that point.
        If Tag = "#LIMPAR#" Then
            Tag = ""
            supLimpaForm(Me)
            KeyPreview = True
        End If
    End Sub
#End Region

#Region " FUNÇÕES "

#Region " funMontaTpRecurso "
    ''' <summary>
    ''' Maps resource type 1 to "Ordinário" and 2 to "Vinculado". Any other value leaves the result
    ''' as Nothing. Because parRecurso is an Object, the comparisons are late-bound.
    ''' </summary>
    Private Function funMontaTpRecurso(ByVal parRecurso As Object) As String

        If parRecurso = 1 Then
            funMontaTpRecurso = "Ordinário"
        End If
        If parRecurso = 2 Then
            funMontaTpRecurso = "Vinculado"
        End If

    End Function

#End Region

#End Region

#Region " IMPRIMECABECALHO "
    Private Sub ImprimeCabecalho()

        ' Each report line starts as 132 spaces; supMontaLinha places text into it, and then
        ' supImprimeLinha prints it.
        locLinha = VBLibrary.VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Saldos de ", 10, "E", 30)
        supMontaLinha(locLinha, mskdtInicial.Text & " até " & mskdtFinal.Text, 25, "E", 40)
        supImprimeLinha(locLinha, "")

        locLinha = VBLibrary.VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        ' CInt needs mskcdUG to hold a number, and empty or non-numeric text raises an exception.
        supMontaLinha(locLinha, funBuscaUG(CInt(mskcdUG.Text), False, ""), 50, "E", 19)
        supImprimeLinha(locLinha, "")

        supImprimeLinha(locLinha, "")

        locLinha = VBLibrary.VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Órgão.....:", 12, "E", 2)
        supMontaLinha(locLinha, locCdOrgao, 2, "D", 15)

        locdsOrgaoUnidade = funBuscaOrgaoUnidade(locCdOrgao, 0, 9999, False)

        ' An empty lookup result is printed as an unregistered órgão.
        If locdsOrgaoUnidade = "" Then
            supMontaLinha(locLinha, "Órgão não cadastrado.", 40, "E", 18)
        Else
            supMontaLinha(locLinha, locdsOrgaoUnidade, 40, "E", 18)
        End If

        supImprimeLinha(locLinha, "")

        supImprimeLinha(locLinha, "")
        ' The column heading is chosen by the pair of unidade and department mask sizes, with
        ' spacing shifted as the codes widen. A pair outside these six prints no heading, and a
        ' single layout is used when departments are off.
        If glbUsaDepartamento Then
            If (glbTamMascaraUnidade = 2) And (glbTamMascaraDepartamento = 2) Then
                Dim parStr As String = " Un Ue Fu SFu Prog P Ati Descrição                    Natureza da Despesa                              Código      Saldo Disponível "
                supImprimeLinha(parStr, "<" & "N" & ">")
            ElseIf (glbTamMascaraUnidade = 2) And (glbTamMascaraDepartamento = 3) Then
                Dim parStr As String = " Un  Ue Fu SFu Prog P Ati Descrição                   Natureza da Despesa                              Código      Saldo Disponível "
                supImprimeLinha(parStr, "<" & "N" & ">")
            ElseIf (glbTamMascaraUnidade = 2) And (glbTamMascaraDepartamento = 4) Then
                Dim parStr As String = " Un Ue   Fu SFu Prog P Ati Descrição                  Natureza da Despesa                              Código      Saldo Disponível "
                supImprimeLinha(parStr, "<" & "N" & ">")
            ElseIf (glbTamMascaraUnidade = 3) And (glbTamMascaraDepartamento = 2) Then
                Dim parStr As String = " Un  Ue Fu SFu Prog D Ati Descrição                   Natureza da Despesa                              Código      Saldo Disponível "
                supImprimeLinha(parStr, "<" & "N" & ">")
            ElseIf (glbTamMascaraUnidade = 3) And (glbTamMascaraDepartamento = 3) Then
                Dim parStr As String = " Un  Ue  Fu SFu Prog D Ati Descrição                  Natureza da Despesa                              Código      Saldo Disponível "
                supImprimeLinha(parStr, "<" & "N" & ">")
            ElseIf (glbTamMascaraUnidade = 3) And (glbTamMascaraDepartamento = 4) Then
                Dim parStr As String = " Un   Ue  Fu SFu Prog D Ati Descrição                 Natureza da Despesa                              Código      Saldo Disponível "
                supImprimeLinha(parStr, "<" & "N" & ">")
            End If
        Else
            Dim parStr As String = " Un Fu SFu Prog P Ati Descrição                       Natureza da Despesa                              Código      Saldo Disponível "
            supImprimeLinha(parStr, "<" & "N" & ">")
        End If

    End Sub

#End Region ' ImprimeCabecalho

#Region "IMPRIME COMENTÁRIO FINAL"

    ''' <summary>
    ''' Prints up to three closing comments from ConfiguracaoRelatorio after a gap, indented
    ''' according to the longest one.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim parStr As String
        Dim intContReg As Short
        Dim maxContReg As Short
        Dim locMaior As Short
        Dim locRecuo As Short

        'Se comentário estiver preenchido
        If Not ((Trim(ConfiguracaoRelatorio.Comentario1) = "") And (Trim(ConfiguracaoRelatorio.Comentario2) = "") And (Trim(ConfiguracaoRelatorio.Comentario3) = "")) Then

            maxContReg = ConfiguracaoRelatorio.NumeroLinhasSalto

            ' NumeroLinhasSalto blank lines separate the comments from the report body; a value of
            ' zero or less prints none.
            For intContReg = 1 To maxContReg

                parStr = " "
                supImprimeLinha(parStr, "")

            Next intContReg

            locMaior = Len(RTrim(ConfiguracaoRelatorio.Comentario1))

            If Len(RTrim(ConfiguracaoRelatorio.Comentario2)) > locMaior Then
                locMaior = Len(RTrim(ConfiguracaoRelatorio.Comentario2))
            End If

            If Len(RTrim(ConfiguracaoRelatorio.Comentario3)) > locMaior Then
                locMaior = Len(RTrim(ConfiguracaoRelatorio.Comentario3))
            End If

            ' Longer comments get less indent. For example, locMaior 45 gives Int(2.25) = 2 and 1
            ' + 4*10 = 41, while 120 gives 1 + 0*10 = 1. Lengths of 140 or more give a negative
            ' value.
            locRecuo = 1 + (6 - Int(locMaior / 20)) * 10

            ' A form feed (Chr(12)) starts a new page when glbLinhasRestantes is too small: three
            ' lines are needed when comments 2 and 3 are both filled, and two when only comment 2
            ' is. No check is made in the other cases.
            If (Trim(ConfiguracaoRelatorio.Comentario2) <> "") And (Trim(ConfiguracaoRelatorio.Comentario3) <> "") Then
                If glbLinhasRestantes < 3 Then
                    parStr = Chr(12)
                    supImprimeLinha(parStr, "")
                End If
            ElseIf (Trim(ConfiguracaoRelatorio.Comentario2) <> "") Then

                If glbLinhasRestantes < 2 Then
                    parStr = Chr(12)
                    supImprimeLinha(parStr, "")
                End If

            End If


            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                locLinha = VBLibrary.VB6Methods.String6(132, " ")
                ' The trimmed text is placed at locRecuo plus the comment's leading spaces (RTrim
                ' length minus Trim length). For example, "  Obs" with locRecuo 41 passes 43, so
                ' the original leading indent is kept.
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locRecuo + Len(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len(Trim(ConfiguracaoRelatorio.Comentario1)))
                supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                locLinha = VBLibrary.VB6Methods.String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locRecuo + Len(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len(Trim(ConfiguracaoRelatorio.Comentario2)))
                supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                locLinha = VBLibrary.VB6Methods.String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locRecuo + Len(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len(Trim(ConfiguracaoRelatorio.Comentario3)))
                supImprimeLinha(locLinha, "")
            End If

        End If

    End Sub

#End Region ' Imprime Comentário Final

End Class
