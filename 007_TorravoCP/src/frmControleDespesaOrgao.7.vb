' Steps the starting month up by one when its spin button is clicked, capped at 12, and keeps the
' end month from falling behind it. It then rewrites the period caption for the year of the
' movement date: a single month name, the whole year, a named quarter, or a plain month range. Any
' error is shown in a message box instead of being raised.
Imports System.Math
Imports Microsoft.Office.Interop
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao

Partial Public Class frmControleDespesaOrgao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' All four fields are strings, totals included, so numeric use needs conversion.
    ''' </summary>
    Friend Structure typResumo
        Dim CdNivel1 As String
        Dim nmCategoria As String
        Dim vlTotal As String
        Dim vlTotalPago As String
    End Structure

    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick
        Try


            ' Val gives 0 for non-numeric text, so an empty box steps to 1.
            If Val(mskDtMesInicial.Text) < 12 Then
                mskDtMesInicial.Text = Val(mskDtMesInicial.Text) + 1

                ' With start 5 and end 5, start becomes 6, which passes end, so end also becomes
                ' 6.
                If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                    mskDtMesFinal.Text = mskDtMesInicial.Text
                End If
            End If

            ' Checks run in order, so equal months come first and 1 to 12 is named before any
            ' quarter.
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
                ' With start 2 and end 5, the caption reads "Meses 2-5 de" followed by the year.
                lblDsMesExtenso.Caption = "Meses " & mskDtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & Year(glbDtMovimento)
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: SpndtMesInicial_UpClick" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
