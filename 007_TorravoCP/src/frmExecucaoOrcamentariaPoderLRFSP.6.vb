' Drives the month-range controls and button-bar actions of a form that prints the budget
' execution summary by branch or body. Clearing sets the report code, titles and HTML flag in
' shared form fields, and seeds the range from the global movement date. The four spinner handlers
' then keep the two months adjacent, with the final month one past the initial, within 1 to 12.
' Each change refreshes the label with the final month's name and the movement year.
Imports SULibrary.modSULIB
Imports System.Data.SqlClient
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dados
Imports JALVIVIK.Xbrl.Importador
Imports JALVIVIK.Xbrl.App
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class frmExecucaoOrcamentariaPoderLRFSP
    Inherits SUControls.SUForm

#Region "Rotinas dos botões"
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        loccdRelatorio = 355
        locdsTitulo1 = "Relatório Resumido da Execução Orçamentária"
        locdsTitulo2 = "(Artigo 52, Incisos I e II, alíneas 'a' e 'b', da LC. 101/00)"
        locDsTitulo3 = "Resultado da Execução Orçamentária Poderes/Órgãos"
        locGeraHTML = 0

        sbbButtonBar.ButtonEnabled("Imprime") = True
        ' Starts one month before the movement date; in January this gives 0, which the next check
        ' lifts to 1, so both months read 1.
        mskDtMesInicial.Text = Month(glbDtMovimento) - 1

        If Val(mskDtMesInicial.Text) = 0 Then
            mskDtMesInicial.Text = "1"
        End If

        mskDtMesFinal.Text = Month(glbDtMovimento)
        lblDsMesFinal.Caption = Trim(funMesExtenso(Val(mskDtMesFinal.Text))) & "/" & Year(glbDtMovimento)

        supVoltaCampo(mskDtMesInicial)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                ' Only the Configure event is routed and any other event name is ignored; an
                ' exception raised by it is shown as a translated critical message.
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub
#End Region

#Region "Incremento Decremento"
    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick


        If Val(mskDtMesFinal.Text) > 12 Then
            mskDtMesFinal.Text = "12"
        ElseIf Val(mskDtMesFinal.Text) > 2 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) - 1
        End If

        mskDtMesInicial.Text = CDbl(mskDtMesFinal.Text) - 1
        lblDsMesFinal.Caption = Trim(funMesExtenso(Val(mskDtMesFinal.Text))) & "/" & Year(glbDtMovimento)

    End Sub

    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick

        If Val(mskDtMesFinal.Text) < 12 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) + 1
        End If

        If Val(mskDtMesFinal.Text) > 12 Then
            mskDtMesFinal.Text = "12"
        End If

        mskDtMesInicial.Text = CDbl(mskDtMesFinal.Text) - 1
        lblDsMesFinal.Caption = Trim(funMesExtenso(Val(mskDtMesFinal.Text))) & "/" & Year(glbDtMovimento)

    End Sub

    Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick


        ' Caps at 11 and stops at 1 so that the final month, set one above, stays within 2 to 12.
        If Val(mskDtMesInicial.Text) > 11 Then
            mskDtMesInicial.Text = "11"
        ElseIf Val(mskDtMesInicial.Text) > 1 Then
            mskDtMesInicial.Text = Val(mskDtMesInicial.Text) - 1
        End If

        mskDtMesFinal.Text = CDbl(mskDtMesInicial.Text) + 1
        lblDsMesFinal.Caption = Trim(funMesExtenso(Val(mskDtMesFinal.Text))) & "/" & Year(glbDtMovimento)

    End Sub

    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

        If Val(mskDtMesInicial.Text) < 11 Then
            mskDtMesInicial.Text = Val(mskDtMesInicial.Text) + 1
        End If

        mskDtMesFinal.Text = CDbl(mskDtMesInicial.Text) + 1
        lblDsMesFinal.Caption = Trim(funMesExtenso(Val(mskDtMesFinal.Text))) & "/" & Year(glbDtMovimento)

    End Sub
#End Region


End Class
