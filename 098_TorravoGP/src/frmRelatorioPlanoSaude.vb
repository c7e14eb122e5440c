' Handles the health plan report form by forwarding each user event to a controller object that
' does the actual work. The controller is created on first use and kept for the life of the form.
' At creation it gets the form itself and references to the form's input controls and button bar,
' so it reads and changes those same controls directly.
Imports SULibrary

Partial Class frmRelatorioPlanoSaude
    Implements ISUFormControlado(Of clrRelatorioPlanoSaude)

    Private glfControlador As clrRelatorioPlanoSaude

    Public ReadOnly Property Controlador() As clrRelatorioPlanoSaude Implements ISUFormControlado(Of clrRelatorioPlanoSaude).Controlador
        Get
            ' Creating the controller lazily means every event handler below shares one instance,
            ' so state the controller keeps survives between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrRelatorioPlanoSaude Implements ISUFormControlado(Of clrRelatorioPlanoSaude).CriaAssociaControlador
        ' The controller holds these exact control references, so a control renamed or replaced on
        ' the form must also be updated here.
        Return New clrRelatorioPlanoSaude(Me) With {.mskcdOperadora = Me.mskcdOperadora, .chkQuebraPaginaOperadora = Me.chkQuebraPaginaOperadora, .mskDataAte = Me.mskDataAte, .chkSomenteAtivos = Me.chkSomenteAtivos, .mskDataDe = Me.mskDataDe, .chkListarDespesasAnaliticas = Me.chkListarDespesasAnaliticas, .lst_Opcao = Me.lst_Opcao, .sbbButtonBar = Me.sbbButtonBar}
    End Function

    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub lst_Opcao_Click() Handles lst_Opcao.Click
        Controlador.lst_Opcao_Click()
    End Sub

    Private Sub lst_Opcao_Leave() Handles lst_Opcao.Leave
        Controlador.lst_Opcao_Leave()
    End Sub

    Private Sub mskcdOperadora_ButtonClick() Handles mskcdOperadora.ButtonClick
        Controlador.mskcdOperadora_ButtonClick()
    End Sub

    Private Sub mskcdOperadora_Leave() Handles mskcdOperadora.Leave
        Controlador.mskcdOperadora_Leave()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The event name is passed through unchanged, and the controller decides how to handle it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
End Class
