' Provides a form with two masked code fields and a button bar, which sends its load, paint,
' unload, button-click and field-leave events to a controller. The controller is created on first
' access to Controlador and cached in glfControlador. Creation passes the form, the button bar and
' both masked fields to it. Each event handler only forwards to the controller method of the same
' name, so any logic or validation lives there.
Partial Public Class frmTCSPNaturezaDocumentoLegal
    Implements SULibrary.ISUFormControlado(Of clrTCSPNaturezaDocumentoLegal)

    Private glfControlador As clrTCSPNaturezaDocumentoLegal


    Public ReadOnly Property Controlador() As clrTCSPNaturezaDocumentoLegal Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCSPNaturezaDocumentoLegal).Controlador
        Get
            ' Any handler, Form_Load included, may be the one that first reads Controlador and so
            ' triggers creation.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return (glfControlador)
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCSPNaturezaDocumentoLegal Implements ISUFormControlado(Of clrTCSPNaturezaDocumentoLegal).CriaAssociaControlador
        Dim AssoCtrlr As clrTCSPNaturezaDocumentoLegal
        AssoCtrlr = New clrTCSPNaturezaDocumentoLegal(Me)
        ' The controller receives these control references once, when it is created, and later
        ' calls reuse them.
        AssoCtrlr.sbbButtonBar = sbbButtonBar
        AssoCtrlr.mskcdNaturezaConcessao = mskcdNaturezaConcessao
        AssoCtrlr.mskcdNaturezaFixacao = mskcdNaturezaFixacao

        CriaAssociaControlador = AssoCtrlr
    End Function


    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        ' Cancel and UnloadMode are passed ByRef, so a Cancel value set by the controller reaches
        ' the caller of this method.
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub


    Private Sub mskcdNaturezaConcessao_ButtonClick() Handles mskcdNaturezaConcessao.ButtonClick
        Controlador.mskcdNaturezaConcessao_ButtonClick()
    End Sub

    ''' <summary>
    ''' The Leave and ButtonClick handlers of both masked fields forward to the controller with no
    ''' arguments, so the controller reads the field state through the references given at creation.
    ''' </summary>
    Private Sub mskcdNaturezaConcessao_Leave() Handles mskcdNaturezaConcessao.Leave
        Controlador.mskcdNaturezaConcessao_Leave()
    End Sub

    Private Sub mskcdNaturezaFixacao_ButtonClick() Handles mskcdNaturezaFixacao.ButtonClick
        Controlador.mskcdNaturezaFixacao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdNaturezaFixacao_Leave() Handles mskcdNaturezaFixacao.Leave
        Controlador.mskcdNaturezaFixacao_Leave()
    End Sub
End Class
