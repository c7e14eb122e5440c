' Handles two button-bar events: clearing returns the table selector, print button and report
' fields to their starting state, and other named events are routed to handlers.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports SULibrary.modSULIB
Imports SUControls.modSUCON
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

    'Definicao dos campos gravados no db e do programa

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Me.cboTabelas.Enabled = True
        sbbButtonBar.ButtonEnabled("Imprime") = True
        Me.cboTabelas.ListIndex = 0

        ' Code and both titles are reset together so nothing from a previous selection remains.
        Me.loccdRelatorio = 0
        Me.locdsTitulo1 = ""
        Me.locdsTitulo2 = ""
        supVoltaCampo(Me.cboTabelas)

        VisualBasic6_Support.Screen6.MousePointer = 0
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            ' Only "Configura" is acted on, and any other event name is ignored.
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select

        Catch ex As Exception
            ' An exception from the configure handler is shown as a critical message and not
            ' propagated.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Class
