' Acts as a thin view for a check-message screen: every button click, focus-loss, form lifecycle
' and employee-selection handler forwards straight to one controller of type clrMensagemCCheque
' and holds no logic of its own. The controller is created on first use, receives this form and
' its controls, and is then shared by all handlers.
#Region " Imports "

Imports SUControls

#End Region

Partial Public Class frmMensagemCCheque
    Inherits frmBase

    Implements SULibrary.ISUFormControlado(Of clrMensagemCCheque)

    ''' <summary>
    ''' Cached controller, Nothing until Controlador is first read, then reused for the rest of the
    ''' form's life.
    ''' </summary>
    Private glfControlador As clrMensagemCCheque

#Region " Methods "

    Public ReadOnly Property Controlador As clrMensagemCCheque Implements SULibrary.ISUFormControlado(Of clrMensagemCCheque).Controlador
        Get
            ' Because creation is lazy, whichever handler fires first builds the controller, so
            ' the controls must already exist by then, since their references are copied into it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrMensagemCCheque Implements SULibrary.ISUFormControlado(Of clrMensagemCCheque).CriaAssociaControlador
        ' Hands the controller this form plus eight of its controls, so the controller works on
        ' these same instances; any further control the controller needs must be added to this
        ' initializer.
        Return New clrMensagemCCheque(Me) With {.mskcdTexto = Me.mskcdTexto, _
                                                 .mskDtValidade = Me.mskDtValidade, _
                                                 .mskTpCalculo = Me.mskTpCalculo, _
                                                 .sbbButtonBar = Me.sbbButtonBar, _
                                                 .mskSqContrato = Me.mskSqContrato, _
                                                 .txtdsMensagem = Me.txtdsMensagem, _
                                                 .txtCdMatricula = Me.txtCdMatricula, _
                                                 .txtNmFuncionario = Me.txtNmFuncionario}
    End Function

    Private Sub mskcdTexto_ButtonClick() Handles mskcdTexto.ButtonClick
        Me.Controlador.mskcdTexto_ButtonClick()
    End Sub

    Private Sub mskTpCalculo_ButtonClick() Handles mskTpCalculo.ButtonClick
        Me.Controlador.mskTpCalculo_ButtonClick()
    End Sub
#End Region

#Region " Events "

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is ByRef, so a value the controller sets flows back to the caller of this
        ' handler.
        Me.Controlador.Form_Unload(Cancel)
    End Sub


    Private Sub mskcdTexto_Leave() Handles mskcdTexto.Leave
        Me.Controlador.mskcdTexto_Leave()
    End Sub


    Private Sub mskDtValidade_Leave() Handles mskDtValidade.Leave
        Me.Controlador.mskDtValidade_Leave()
    End Sub


    Private Sub mskTpCalculo_Leave() Handles mskTpCalculo.Leave
        Me.Controlador.mskTpCalculo_Leave()
    End Sub


    Private Sub txtdsMensagem_Leave() Handles txtdsMensagem.Leave
        Me.Controlador.txtdsMensagem_Leave()
    End Sub

    ''' <summary>
    ''' Passes sender and the event arguments to the controller unchanged.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecao(sender As Object, e As System.EventArgs)
        Me.Controlador.SelecaoFuncionario_AposSelecao(sender, e)
    End Sub
#End Region

End Class
