' Handles the moment an employee selection completes. It stores the chosen code and loads that
' employee's service-time history into the grid under an hourglass pointer. It then sets the
' buttons and toolbar to match the loaded data. The class also declares the possible results of
' checking a date and has small helpers that route control Enter and Leave events to a debug print
' routine.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrTempoAnterior
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Possible outcomes of checking a date, ranging from not filled in, through invalid or out of
    ''' range, to accepted.
    ''' </summary>
    Private Enum validacaoData
        dataNaoPreenchida
        dataInvalida
        dataMenorNascimento
        dataDeMaiorDataAte
        dataOK
    End Enum

    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            Loccdpessoa = SelecaoFuncionario.Codigo
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Me.trgTempoServico.Enabled = True
            Me.CmdBotaoConsultaEspecifica.Enabled = False
            ' The specific-query button is disabled and the grid enabled before the history is
            ' loaded.
            Call subMostraHistoricoTempoServico()
            sbbButtonBar.Buttons("Imprime").Enabled = True
            ' Saving is enabled only when the loaded history has at least one row; with an empty
            ' grid the Grava button keeps whatever state it had.
            If trgTempoServico.Rows <> 0 Then
                sbbButtonBar.Buttons("Grava").Enabled = True
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch exc As Exception
            ' Any exception from the steps above is passed to the shared error handler as the VB
            ' Err object.
            Call subTrataErro(Err)
        End Try

    End Sub

#Region "Debug"
    Private Function IsSUControls(ctl As Control) As Boolean
        ' True only for the SU mask, grid and button bar control types.
        Return TypeOf ctl Is SUControls.SUMask OrElse
            TypeOf ctl Is SUControls.SUGrid OrElse
            TypeOf ctl Is SUControls.SUButtonBar
    End Function

    ''' <summary>
    ''' Each handler passes the control and the event name, Enter or Leave, to DebugPrint.
    ''' </summary>
    Private Sub DebugEnterHandler(sender As Object, e As EventArgs)
        Call DebugPrint(sender, "Enter")
    End Sub

    Private Sub DebugLeaveHandler(sender As Object, e As EventArgs)
        Call DebugPrint(sender, "Leave")
    End Sub

    Private Sub DebugPrint(ctl As Control, evento As String)
    End Sub
#End Region


    Public Sub New(parForm As SUControls.ISUForm)
        ' The owning form goes straight to the base controller.
        MyBase.New(parForm)
    End Sub

End Class
