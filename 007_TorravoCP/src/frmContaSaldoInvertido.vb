' Collects the parameters for a report of accounting accounts with an inverted balance: a start
' date, a management unit and two opposing checkboxes about inversion. The button bar's clear
' event loads the defaults, including report code 213 and its title. The configure event copies
' that code and title into global report variables and opens the configuration dialog. Because the
' clear event reads the closing flag, EncerramentoExercicio must be set before the form is
' cleared. ImprimeComentarioFinal prints the configured closing comments inside a 132-column line.
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUERRO
Imports SULibrary.modSUPRINT
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmContaSaldoInvertido
    Inherits SUControls.SUForm
    Dim snpAcumulado As DAORecordset
    Dim locLinha As String = ""
    Dim locExercicio As String = ""
    ''' <summary>
    ''' Untyped; filled with the parsed start date by supValidaData when the date field is left,
    ''' then used for the year check.
    ''' </summary>
    Dim locdtInicial
    Private objClsGrupoUnidadeGestora As New objGrupoUnidadeGestora()
    ''' <summary>
    ''' Set to 213 by the clear event and copied to glbcdRelatorio when the configuration dialog
    ''' opens.
    ''' </summary>
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""
    ''' <summary>
    ''' Written only through EncerramentoExercicio; when True, the clear event proposes the last day
    ''' of the exercise instead of the first day of the movement month.
    ''' </summary>
    Private glfEncerramentoExercicio As Boolean


    Public WriteOnly Property EncerramentoExercicio() As Boolean
        Set(value As Boolean)
            glfEncerramentoExercicio = value
        End Set
    End Property

    Private Sub chkNaoPermiteInversao_Click() Handles chkNaoPermiteInversao.Click

        ' Unchecks the other box only when this box has focus, so a Click raised by code setting
        ' Value while focus is elsewhere does not cascade into the partner.
        If ActiveControl6 Is chkNaoPermiteInversao Then
            If chkPermiteInversao.Value = VBRUN.CheckBoxConstants.vbChecked Then
                chkPermiteInversao.Value = VBRUN.CheckBoxConstants.vbUnchecked
            End If
        End If

    End Sub

    Private Sub chkPermiteInversao_Click() Handles chkPermiteInversao.Click

        If ActiveControl6 Is chkPermiteInversao Then
            If chkNaoPermiteInversao.Value = VBRUN.CheckBoxConstants.vbChecked Then
                chkNaoPermiteInversao.Value = VBRUN.CheckBoxConstants.vbUnchecked
            End If
        End If

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            ' Only "Configura" is handled; every other button-bar event is ignored here.
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err), MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub cmdConfigura_Click()

        ' Report globals are reset first so that values from another report do not leak into the
        ' configuration dialog.
        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80
        supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)())
        ' Focus returns to the start date after the modal dialog closes.
        supVoltaCampo(mskdtInicial)

    End Sub

    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick

        ' The calendar opens on the movement date and is positioned next to the date field.
        glbDtCalendario = glbDtMovimento
        glbTopCalendario = mskdtInicial.Top + Me.Top + fraPeriodo.Top + 1260
        glbLeftCalendario = mskdtInicial.Left + mskdtInicial.Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(vbModal)
        ' The field changes only when the calendar leaves a valid date, so closing it without
        ' choosing keeps the typed text.
        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtInicial.Text = glbDtCalendario
        End If

    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        Try

            ' Opens the lookup over every group type; the chosen unit is written into mskcdUG.
            Call objClsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

        Catch ex As Exception
            Call supSMsgBox("O seguinte erro aconteceu na Sub: subConsulta_GrupoUnidadeGestora" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err), 16 + 0)
        End Try

    End Sub

    Private Sub cmdImprime_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal y As Single)

        If Button = vbLeftButton Then
            ActiveControl6.Value = True
        End If

    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' For example, a movement date in March gives "01/" & "03" & "/" followed by the movement
        ' year. The closing case always uses day 31/12 of glbExercicio.
        If glfEncerramentoExercicio Then
            mskdtInicial.Text = "31/12/" & glbExercicio
        Else
            mskdtInicial.Text = "01/" & VB6Methods.Format6(Month(glbDtMovimento), "00") & "/" & Year(glbDtMovimento)
        End If

        sbbButtonBar.ButtonEnabled("Imprime") = True
        loccdRelatorio = 213
        locdsTitulo1 = "Contas Contábeis com Saldo Invertido"
        locdsTitulo2 = ""
        ' The default state is "does not allow inversion" checked and its partner unchecked.
        chkNaoPermiteInversao.Value = VBRUN.CheckBoxConstants.vbChecked
        chkPermiteInversao.Value = VBRUN.CheckBoxConstants.vbUnchecked
        mskcdUG.Text = glbCdUgCriacao
        mskcdUG.Description = glbdsUGCriacao

        supVoltaCampo(mskcdUG)

    End Sub

    ''' <summary>
    ''' Clearing is deferred: the Tag marks the form so the first Paint performs it.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        Me.Tag = "#LIMPAR#"
    End Sub

    Private Sub Form_Paint() Handles Me.Paint

        ' The Tag is reset before clearing, so later repaints never wipe the user's input again.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    Private Sub ImprimeComentarioFinal()

        Dim NumLinhas As Short
        Dim nrTamanhoComentario As Short
        Dim nrColuna As Short
        Dim IndCom As Short

        ' Nothing is printed, not even the blank spacing lines, when all three comments are blank.
        If Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "" Then
            Exit Sub
        End If

        For NumLinhas = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            supImprimeLinha(" ")
        Next NumLinhas

        ' nrTamanhoComentario ends as the longest right-trimmed length among the three comments.
        nrTamanhoComentario = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
        nrTamanhoComentario = If(nrTamanhoComentario > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), nrTamanhoComentario, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
        nrTamanhoComentario = If(nrTamanhoComentario > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), nrTamanhoComentario, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
        ' The start column moves 10 columns left for every full 20 characters of the longest
        ' comment. For example, a length of 45 gives Int(2.25) = 2, so 1 + (6 - 2) * 10 = 41.
        IndCom = 1 + (6 - Int(nrTamanhoComentario / 20)) * 10
        ' A form feed is sent when fewer lines remain than the block needs. The check uses three
        ' lines when comments 2 and 3 are both set and two lines when only comment 2 is set. No
        ' check is made when only comment 1 or comment 3 is set.
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            If glbLinhasRestantes < 3 Then
                supImprimeLinha(VB6VariantMethods.Chr6(12S))
            End If
        Else
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                If glbLinhasRestantes < 2 Then
                    supImprimeLinha(VB6VariantMethods.Chr6(12S))
                End If
            End If
        End If

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            ' Each comment line starts as 132 blanks, so text left over from a previous line
            ' cannot remain.
            locLinha = VB6Methods.String6(132, " ")
            ' The RTrim length minus the Trim length equals the leading blanks, so the comment
            ' keeps its own indentation. For example, "  Obs" gives 5 - 3 = 2, and the comment is
            ' placed at IndCom + 2.
            nrColuna = IndCom + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1))
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", nrColuna)
            supImprimeLinha(locLinha)
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            nrColuna = IndCom + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2))
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", nrColuna)
            supImprimeLinha(locLinha)
        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            nrColuna = IndCom + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3))
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", nrColuna)
            supImprimeLinha(locLinha)
        End If

    End Sub

    Private Sub mskcdUG_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdUG.KeyDown

        If KeyCode = vbKeyF3 Then
        End If

    End Sub


    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        On Error GoTo Erro
        ' The unit is checked against all group types only after the generic field validation
        ' passes. A successful check leaves the handler without a message.
        If supValidaCampo(mskcdUG) Then
            If objClsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then Exit Sub
        Else
            Exit Sub
        End If
Erro:
        Call supSMsgBox("O seguinte erro aconteceu na Sub: funCritica_GrupoUnidadeGestora" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err), 16 + 0)

    End Sub

    Private Sub mskdtInicial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskdtInicial.KeyDown

        If KeyCode = vbKeyF3 Then
        End If

    End Sub

    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave

        mskdtInicial.Text = mskdtInicial.Text
        If supValidaCampo(mskdtInicial) Then
            If supCampoPreenchido(mskdtInicial) Then
                ' The parsed date is stored in locdtInicial. An invalid date sends focus back to
                ' the field.
                If supValidaData(mskdtInicial, locdtInicial) Then
                    ' The start date must fall in the same year as the movement date. Any other
                    ' year is rejected with message M1601 and focus returns to the field.
                    If Year(locdtInicial) <> Year(glbDtMovimento) Then
                        supSMsgBox("M1601 - Ano Inválido!", 48)
                        supVoltaCampo(mskdtInicial)
                        Exit Sub
                    End If
                Else
                    supVoltaCampo(mskdtInicial)
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

    End Sub

End Class
