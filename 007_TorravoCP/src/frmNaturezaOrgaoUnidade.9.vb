' Checks the report parameters on this form as their controls lose focus or are clicked, and keeps
' a text description of the chosen period in lblDsMesExtenso. The month Leave handlers check
' ranges, and the final-month handler rebuilds the description once its checks pass. The listing
' option decides which code fields are enabled and prefilled, and the report option shows or hides
' the period frame. The report-option handlers write default months only while the description
' label is still empty, and PeriodoPorExtenso passes its text through the shared field
' locExercicio.
Option Explicit On
Option Strict Off

Imports SUControls
Imports VBLibrary
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUForm

    ''' <summary>
    ''' Leaves quietly if supValidaCampo fails or either month is empty. A value outside 1–12 or
    ''' below the initial month shows a message and returns focus through supVoltaCampo, e.g.
    ''' initial 4 with final 3 gives M1628. The period text is rebuilt only after both checks pass.
    ''' </summary>
    Private Sub mskdtMesFinal_Leave() Handles mskDtMesFinal.Leave
        Try
            If Not supValidaCampo(mskDtMesFinal) Then Exit Sub
            ' The initial month must be filled before the comparison below, because Val of empty
            ' text gives 0.
            If Not supCampoPreenchido(mskDtMesInicial) Then Exit Sub
            If Not supCampoPreenchido(mskDtMesFinal) Then Exit Sub
            ' Val gives 0 for non-numeric text, so such text is rejected as out of range.
            If Val(mskDtMesFinal.Text) < 1 Or Val(mskDtMesFinal.Text) > 12 Then
                supSMsgBox("M1627 - Mês Final Inválido!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtMesFinal)
                Exit Sub
            End If
            If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                supSMsgBox("M1628 - Mês Final menor que Mês Inicial!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtMesFinal)
                Exit Sub
            End If
            PeriodoPorExtenso()
        Catch excSis As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskDtMesFinal_LostFocus" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Only the range is checked here, with no comparison to the final month and no refresh of the
    ''' period text, so the label changes only after the final month is left.
    ''' </summary>
    Private Sub mskdtMesInicial_Leave() Handles mskDtMesInicial.Leave
        Try
            If Not supValidaCampo(mskDtMesInicial) Then Exit Sub
            If Not supCampoPreenchido(mskDtMesInicial) Then Exit Sub
            If Val(mskDtMesInicial.Text) < 1 Or Val(mskDtMesInicial.Text) > 12 Then
                supSMsgBox("M1629 - Mês Inicial Inválido!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtMesInicial)
                Exit Sub
            End If
        Catch excSis As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskDtMesInicial_LostFocus" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave
        Try
            supCampoPreenchido(mskNrPaginaInicial)
        Catch excSis As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskNrPaginaInicial_LostFocus" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Index does not drive the choice and appears only in the error text. Each option's Value is
    ''' tested in the order 0, 3, 1, 2.
    ''' </summary>
    Private Sub optListar_Click(ByRef Index As Short)
        Try
            If optListar(0).Value = True Then                       ' listar Org, Unid, Dept
                fraOrgaoUnidade.Enabled = True
                mskCdUnidade.Enabled = True
                ' Unit and department are prefilled with all nines to match their mask width: a
                ' unit width of 2 gives 99 and any other width gives 999, while a department width
                ' of 2 gives 99, 3 gives 999 and any other gives 9999.
                mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
                mskcdDepartamento.Enabled = True
                mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
            ElseIf optListar(3).Value = True Then                   ' Listar Org, Orgao, Unidade
                fraOrgaoUnidade.Enabled = True
                mskCdUnidade.Enabled = True
                mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
                mskcdDepartamento.Enabled = False
            ElseIf optListar(1).Value = True Then                   ' Listar Orgao
                fraOrgaoUnidade.Enabled = True
                mskCdUnidade.Text = ""
                mskCdUnidade.Enabled = False
                mskcdDepartamento.Text = ""
                mskcdDepartamento.Enabled = False
            ElseIf optListar(2).Value = True Then                   ' listar Org
                ' Here only the frame is disabled, so the fields keep whatever text and enabled
                ' state they had.
                fraOrgaoUnidade.Enabled = False
            End If
        Catch excSis As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: optlistar_Click" & vbNewLine & vbNewLine & "Parâmetro(s) da Sub:" & vbNewLine & "Index = " & Index & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub optOpcaoRelatorio_Click(ByRef Index As Short)
        Try
            ' Any option other than 0 shows the period frame. The defaults are initial month 1 and
            ' final month the month of glbDtMovimento; a movement date in May gives "Meses 1-5 de"
            ' plus the year, and one in March gives "1º Trimestre de" plus the year.
            If optOpcaoRelatorio(0).Value = False Then      ' Mensal
                fraPeriodo.Visible = True
                mskDtMesInicial.Enabled = True
                SpndtMesInicial.Enabled = True
                If lblDsMesExtenso.Caption = "" Then
                    mskDtMesInicial.Text = "1"
                    mskDtMesFinal.Text = Month(glbDtMovimento)
                    PeriodoPorExtenso()
                End If
                ' Option 1 locks the initial month, so only the final month can be edited.
                If optOpcaoRelatorio(1).Value = True Then   ' Somente o Mês final
                    mskDtMesInicial.Enabled = False
                    SpndtMesInicial.Enabled = False
                End If
            End If
            ' Hiding the frame leaves the label filled, so coming back to a monthly option keeps
            ' the earlier months and does not reapply the defaults.
            If optOpcaoRelatorio(0).Value = True Then
                fraPeriodo.Visible = False
            End If
        Catch excSis As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: optOpcaoRelatorio_Click" & vbNewLine & vbNewLine & "Parâmetro(s) da Sub:" & vbNewLine & "Index = " & Index & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same body as the click handler, applied again when focus leaves the option.
    ''' </summary>
    Private Sub optOpcaoRelatorio_Leave(ByRef Index As Short)
        Try
            If optOpcaoRelatorio(0).Value = False Then      ' Mensal
                fraPeriodo.Visible = True
                mskDtMesInicial.Enabled = True
                SpndtMesInicial.Enabled = True
                If lblDsMesExtenso.Caption = "" Then
                    mskDtMesInicial.Text = "1"
                    mskDtMesFinal.Text = Month(glbDtMovimento)
                    PeriodoPorExtenso()
                End If
                If optOpcaoRelatorio(1).Value = True Then   ' Somente o Mês final
                    mskDtMesInicial.Enabled = False
                    SpndtMesInicial.Enabled = False
                End If
            End If
            If optOpcaoRelatorio(0).Value = True Then
                fraPeriodo.Visible = False
            End If
        Catch excSis As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: optOpcaoRelatorio_LostFocus" & vbNewLine & vbNewLine & "Parâmetro(s) da Sub:" & vbNewLine & "Index = " & Index & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The whole-year text is the default and is kept as is when option 0 is selected. Otherwise
    ''' the month pair is matched in order: equal months give the month name, 1–12 gives the whole
    ''' year, and the four quarter ranges give their quarter names.
    ''' </summary>
    Private Sub PeriodoPorExtenso()
        Try
            locExercicio = "Exercício de " & Year(glbDtMovimento)
            If optOpcaoRelatorio(0).Value = False Then      ' Mensal
                ' Tested first, so 3–3 gives the month name and not a quarter.
                If Val(mskDtMesInicial.Text) = Val(mskDtMesFinal.Text) Then
                    locExercicio = Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)
                ElseIf Val(mskDtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 12 Then
                    locExercicio = "Exercício de " & Year(glbDtMovimento)
                ElseIf Val(mskDtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 3 Then
                    locExercicio = "1º Trimestre de " & Year(glbDtMovimento)
                ElseIf Val(mskDtMesInicial.Text) = 4 And Val(mskDtMesFinal.Text) = 6 Then
                    locExercicio = "2º Trimestre de " & Year(glbDtMovimento)
                ElseIf Val(mskDtMesInicial.Text) = 7 And Val(mskDtMesFinal.Text) = 9 Then
                    locExercicio = "3º Trimestre de " & Year(glbDtMovimento)
                ElseIf Val(mskDtMesInicial.Text) = 10 And Val(mskDtMesFinal.Text) = 12 Then
                    locExercicio = "4º Trimestre de " & Year(glbDtMovimento)
                Else
                    ' This builds the text from the raw field text rather than Val, so the months
                    ' appear exactly as typed, e.g. "Meses 2-5 de" plus the year.
                    locExercicio = "Meses " & mskDtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & Year(glbDtMovimento)
                End If
            End If
            lblDsMesExtenso.Caption = locExercicio
        Catch excSis As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: PeriodoPorExtenso" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
