' Acts as a thin form shell that forwards its control events to a clrTCPRSIAPBaixaLogica
' controller. The controller is created on first access through Controlador and receives this form
' plus references to four of its controls. Every handler delegates through that property, so all
' events share one controller instance. Only the calendar button handler does its own work,
' setting global calendar coordinates before delegating.
Partial Public Class frmTCPRSIAPBaixaLogica
    Implements SULibrary.ISUFormControlado(Of clrTCPRSIAPBaixaLogica)

    Private glfControlador As clrTCPRSIAPBaixaLogica

    Public ReadOnly Property Controlador() As clrTCPRSIAPBaixaLogica Implements SULibrary.ISUFormControlado(Of clrTCPRSIAPBaixaLogica).Controlador
        Get
            ' The controller is created lazily, so whichever event fires first builds it and later
            ' calls reuse the cached instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCPRSIAPBaixaLogica Implements SULibrary.ISUFormControlado(Of clrTCPRSIAPBaixaLogica).CriaAssociaControlador
        ' The controller is given these control references in this initializer, so any other
        ' control it needs must be added here too.
        Return New clrTCPRSIAPBaixaLogica(Me) With _
       {.cmdBotaoConsultaEspecifica = cmdBotaoConsultaEspecifica _
       , .mskdtCompetencia = mskdtCompetencia _
       , .trgGrade = trgGrade _
       , .sbbButtonBar = sbbButtonBar _
        }
    End Function

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles cmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskDtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick
        'Correção calendario
        glbTopCalendario = Me.Top + mskdtCompetencia.Top + 3200
        glbLeftCalendario = Me.Left + mskdtCompetencia.Left
        Controlador.mskDtCompetencia_ButtonClick()
    End Sub

    Private Sub mskDtCompetencia_Leave() Handles mskdtCompetencia.Leave
        Controlador.mskDtCompetencia_Leave()
    End Sub


    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub trgGrade_ClickExt(ByVal Row As Integer, _
                                  ByVal col As Short, _
                                  ByVal Botao As Short) Handles trgGrade.ClickExt
        Controlador.trgGrade_ClickExt(Row, col, Botao)
    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef so any change the controller makes to the key reaches the grid.
    ''' </summary>
    Private Sub trgGrade_keyPress(ByRef KeyAscii As Short) Handles trgGrade.KeyPress
        Controlador.trgGrade_keyPress(KeyAscii)
    End Sub

End Class
