' A form that delegates all of its behaviour to a controller object, which it creates on first use
' and hands the form and its controls to. Each event handler forwards to the controller method
' with the same name, so every event shares one controller instance and its state.
Partial Public Class frmTCSPAtosGeraisAudesp
    Private glfControlador As clrTCSPAtosGeraisAudesp
    Public Property Controlador() As clrTCSPAtosGeraisAudesp Implements SULibrary.ISUFormControlado(Of clrTCSPAtosGeraisAudesp).Controlador
        Get
            ' The controller is built on the first read and cached in the field, so later handlers
            ' reuse the same instance.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
        Private Set(ByVal Value As clrTCSPAtosGeraisAudesp)
            glfControlador = Value
        End Set
    End Property
    Public Function CriaAssociaControlador() As clrTCSPAtosGeraisAudesp Implements ISUFormControlado(Of clrTCSPAtosGeraisAudesp).CriaAssociaControlador
        ' The object initializer assigns these control references after the constructor has run,
        ' so the constructor cannot use them yet.
        Return New clrTCSPAtosGeraisAudesp(Me) With _
               {.mskcd = mskcd, .sbbButtonBar = sbbButtonBar, .txtDs = txtDs,
                .chkAtoNormativo = chkAtoNormativo}
    End Function

    ''' <summary>
    ''' The handler contains no logic of its own, so behaviour changes belong in the controller.
    ''' </summary>
    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
        Me.Controlador.mskcd_ButtonClick()
    End Sub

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

    Private Sub mskcd_Leave() Handles mskcd.Leave
        Me.Controlador.mskcd_Leave()
    End Sub

    Private Sub txtDs_Leave() Handles txtDs.Leave
        Me.Controlador.txtDs_Leave()
    End Sub

End Class
