' Handlers for a report form that prints expense control by government body over a range of months
' within the movement year. The Limpa handler sets the defaults, including the report code, and
' the print handler depends on them: it checks the required fields, writes a consultation log
' entry, loads the report configuration and then runs the print. The spin-button handlers keep the
' start month no later than the end month. They rebuild the period caption the same way
' PeriodoPorExtenso does.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.OpenDataBase
Imports System.Data.Odbc
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Partial Public Class frmControleDespesaOrgao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Builds the caption describing the selected period, always in the year of glbDtMovimento.
    ''' Months are compared with Val, so the text is compared as numbers. Equal months are tested
    ''' first, so 1 to 1 gives the month name rather than a quarter. For example, 4 to 6 gives "2º
    ''' Trimestre de &lt;year&gt;", while 2 to 5 falls through to "Meses 2-5 de &lt;year&gt;".
    ''' </summary>
    Private Sub PeriodoPorExtenso()
        Try
            'Se os Complementos estiverem preenchidos coloca o nome por extenso nos Complementos
            If Val(mskDtMesInicial.Text) = Val(mskDtMesFinal.Text) Then
                lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)
            ElseIf Val(mskDtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 12 Then
                lblDsMesExtenso.Caption = "Exercício de " & Year(glbDtMovimento)
            ElseIf Val(mskDtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 3 Then
                lblDsMesExtenso.Caption = "1º Trimestre de " & Year(glbDtMovimento)
            ElseIf Val(mskDtMesInicial.Text) = 4 And Val(mskDtMesFinal.Text) = 6 Then
                lblDsMesExtenso.Caption = "2º Trimestre de " & Year(glbDtMovimento)
            ElseIf Val(mskDtMesInicial.Text) = 7 And Val(mskDtMesFinal.Text) = 9 Then
                lblDsMesExtenso.Caption = "3º Trimestre de " & Year(glbDtMovimento)
            ElseIf Val(mskDtMesInicial.Text) = 10 And Val(mskDtMesFinal.Text) = 12 Then
                lblDsMesExtenso.Caption = "4º Trimestre de " & Year(glbDtMovimento)
            Else
                lblDsMesExtenso.Caption = "Meses " & mskDtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & Year(glbDtMovimento)
            End If

        Catch errP As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: PeriodoPorExtenso" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Validates the inputs, logs the query and prints the report. Any step that fails exits
    ''' quietly and leaves the form as it was.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Try

            ' Lets pending UI messages run before validation starts.
            VB6Methods.DoEvents6()

            If supCampoPreenchido(mskDtMesInicial) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskDtMesFinal) = False Then
                Exit Sub
            End If

            ' An órgão is required only when option 1 of the report choice is selected.
            If optOpcaoRelatorio(1).Value Then
                If supCampoPreenchido(mskCdOrgao) = False Then
                    Exit Sub
                End If
            End If

            ' If the user cleared the UG field, it falls back to the creation UG so the report
            ' always has one.
            If mskcdUG.Text = "" Then
                mskcdUG.Text = glbCdUgCriacao
            End If
            glbFuncao = Me.Caption
            ' Builds the log description. The value "99" means "all" and is left out of the text.
            ' For example, months 1 to 3, órgão 02 and unidade 99 give "Relatório: mês 1 a 3,
            ' órgão 02 ", with the trailing space coming from the unidade branch.
            If optOpcaoRelatorio(1).Value Then
                glbServico = "Relatório: mês " & mskDtMesInicial.Text & If(mskDtMesFinal.Text <> mskDtMesInicial.Text, " a " & mskDtMesFinal.Text, " ") & If(mskCdOrgao.Text <> "99", ", órgão " & mskCdOrgao.Text, " ") & If(mskCdUnidade.Text <> "99", ", unidade " & mskCdUnidade.Text, " ")
            Else
                glbServico = "Relatório: mês " & mskDtMesInicial.Text & If(mskDtMesFinal.Text <> mskDtMesInicial.Text, " a " & mskDtMesFinal.Text, " ")
            End If

            ' The report is not produced unless the consultation log entry is written
            ' successfully.
            If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") = False Then
                Exit Sub
            End If

            ' loccdRelatorio is set to 120 by sbbButtonBar_Limpa, so the form must have been reset
            ' at least once before printing.
            ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)

            'Desabilita o botão do relatório
            sbbButtonBar.ButtonEnabled("Imprime") = False

            ImprimeDespesa()

            supLimpaForm(Me)

        Catch errP As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: sbbButtonBar_Imprime" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to its defaults: UG, period, "all" codes, report code and titles.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            ' A permission value of 9999 selects the creation UG; any other value is itself the
            ' UG. Both are padded to four digits, so 12 becomes "0012".
            If glbPermissaoUG = 9999 Then
                mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", FirstDayOfWeek.System, FirstWeekOfYear.System)
                mskcdUG.Description = glbdsUGCriacao
            Else
                mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", FirstDayOfWeek.System, FirstWeekOfYear.System)
                mskcdUG.Description = glbdsPermissaoUG
            End If

            ' Configura ug selecionada
            clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
            ' Loads the UG group record for the code just placed in mskcdUG.
            clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

            mskDtMesInicial.Text = ""
            mskDtMesFinal.Text = ""

            ' Because the caption was just emptied, the following test always passes and the
            ' period is always reset.
            lblDsMesExtenso.Caption = ""

            'Se estiver vazio, seta o período até o mês do movimento
            If lblDsMesExtenso.Caption = "" Then
                ' The default period runs from January to the movement month. A May movement date
                ' gives 1 to 5 and "Meses 1-5 de <year>", and a March date gives "1º Trimestre de
                ' <year>".
                mskDtMesInicial.Text = "1"
                mskDtMesFinal.Text = Month(glbDtMovimento)
                PeriodoPorExtenso()
            End If

            mskCdOrgao.Text = "99"
            lblDsOrgao.Caption = "99 - Todos"
            ' The "all" code follows the mask width: 99 for two-digit unidade masks, 999
            ' otherwise. The same pattern applies to departments, which use 99, 999 or 9999.
            mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
            lblDsUnidade.Caption = If(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
            If (glbUsaDepartamento = True) Then
                mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
                lbldsDepartamento.Caption = If(glbTamMascaraDepartamento = 2, "99 - Todas", If(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))
            Else
                ' Departments are cleared when the installation does not use them.
                mskcdDepartamento.Text = ""
                lbldsDepartamento.Caption = ""
            End If
            ' Report code and titles read later when the report is configured and printed.
            loccdRelatorio = 120
            locdsTitulo1 = "Controle da Despesa por Órgão"
            locdsTitulo2 = ""
            sbbButtonBar.ButtonEnabled("Imprime") = True
            supVoltaCampo(mskcdUG)
        Catch errP As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: sbbButtonBar_Limpa" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Configura" event is handled; any other name is ignored. Errors here go through
    ''' sugTrataMensagensSistema instead of a message box.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch errP As Exception
            sugTrataMensagensSistema(errP)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Moves the end month down by one, but not below 1. A value above 12 is first clamped to 12,
    ''' and an empty field (Val gives 0) is left unchanged.
    ''' </summary>
    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick
        Try
            If Val(mskDtMesFinal.Text) > 12 Then
                mskDtMesFinal.Text = "12"
            ElseIf Val(mskDtMesFinal.Text) > 1 Then
                mskDtMesFinal.Text = Val(mskDtMesFinal.Text) - 1
                ' Keeps start ≤ end by pulling the start month down as well. For example, start 5
                ' and end 5 become 4 and 4.
                If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                    mskDtMesInicial.Text = mskDtMesFinal.Text
                End If
            End If

            ' Unlike PeriodoPorExtenso, this check compares the month texts directly, not their
            ' numeric values.
            If mskDtMesInicial.Text = mskDtMesFinal.Text Then
                lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "1" And mskDtMesFinal.Text = "12" Then
                lblDsMesExtenso.Caption = "Exercício de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "1" And mskDtMesFinal.Text = "3" Then
                lblDsMesExtenso.Caption = "1º Trimestre de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "4" And mskDtMesFinal.Text = "6" Then
                lblDsMesExtenso.Caption = "2º Trimestre de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "7" And mskDtMesFinal.Text = "9" Then
                lblDsMesExtenso.Caption = "3º Trimestre de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "10" And mskDtMesFinal.Text = "12" Then
                lblDsMesExtenso.Caption = "4º Trimestre de " & Year(glbDtMovimento)
            Else
                lblDsMesExtenso.Caption = "Meses " & mskDtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & Year(glbDtMovimento)
            End If
        Catch
            supSMsgBox("O seguinte erro aconteceu na Sub: spnDtMesFinal_DownClick" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Moves the end month up by one, stopping at 12. An empty field (Val gives 0) becomes 1.
    ''' </summary>
    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick
        Try
            If Val(mskDtMesFinal.Text) < 12 Then
                mskDtMesFinal.Text = Val(mskDtMesFinal.Text) + 1
                ' After the increment, this only triggers when the start month was already above
                ' the end month; it then pulls the start down to match.
                If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                    mskDtMesInicial.Text = mskDtMesFinal.Text
                End If
            End If

            If mskDtMesInicial.Text = mskDtMesFinal.Text Then
                lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "1" And mskDtMesFinal.Text = "12" Then
                lblDsMesExtenso.Caption = "Exercício de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "1" And mskDtMesFinal.Text = "3" Then
                lblDsMesExtenso.Caption = "1º Trimestre de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "4" And mskDtMesFinal.Text = "6" Then
                lblDsMesExtenso.Caption = "2º Trimestre de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "7" And mskDtMesFinal.Text = "9" Then
                lblDsMesExtenso.Caption = "3º Trimestre de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "10" And mskDtMesFinal.Text = "12" Then
                lblDsMesExtenso.Caption = "4º Trimestre de " & Year(glbDtMovimento)
            Else
                lblDsMesExtenso.Caption = "Meses " & mskDtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & Year(glbDtMovimento)
            End If

        Catch
            supSMsgBox("O seguinte erro aconteceu na Sub: spnDtMesFinal_UpClick" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Moves the start month down by one, stopping at 1, and clamps values above 12 to 12.
    ''' </summary>
    Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick
        Try
            If Val(mskDtMesInicial.Text) > 12 Then
                mskDtMesInicial.Text = "12"
            ElseIf Val(mskDtMesInicial.Text) > 1 Then
                mskDtMesInicial.Text = Val(mskDtMesInicial.Text) - 1
                ' If the start is still above the end after the change, the end is raised to
                ' match, so the range never inverts.
                If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                    mskDtMesFinal.Text = mskDtMesInicial.Text
                End If
            End If

            If mskDtMesInicial.Text = mskDtMesFinal.Text Then
                lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "1" And mskDtMesFinal.Text = "12" Then
                lblDsMesExtenso.Caption = "Exercício de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "1" And mskDtMesFinal.Text = "3" Then
                lblDsMesExtenso.Caption = "1º Trimestre de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "4" And mskDtMesFinal.Text = "6" Then
                lblDsMesExtenso.Caption = "2º Trimestre de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "7" And mskDtMesFinal.Text = "9" Then
                lblDsMesExtenso.Caption = "3º Trimestre de " & Year(glbDtMovimento)
            ElseIf mskDtMesInicial.Text = "10" And mskDtMesFinal.Text = "12" Then
                lblDsMesExtenso.Caption = "4º Trimestre de " & Year(glbDtMovimento)
            Else
                lblDsMesExtenso.Caption = "Meses " & mskDtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & Year(glbDtMovimento)
            End If

        Catch
            supSMsgBox("O seguinte erro aconteceu na Sub: SpndtMesInicial_DownClick" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            Exit Sub
        End Try
    End Sub

End Class
