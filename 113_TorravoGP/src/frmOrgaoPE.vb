''' <summary>
''' Routes this form's events to a clrOrgaoPE controller that holds the screen's logic. The
''' Controlador property creates that controller on first use, passing the form itself and its
''' controls (mskUF, mskUG, OcxVersaoTCE, txtNrOrgao, sbbButtonBar, txtNmOrgao), so the controller
''' works on these widgets directly. Each handler only calls the matching controller method, without
''' sender or event arguments, so the first event raised creates the controller.
''' </summary>
Public Class frmOrgaoPE
    Implements SULibrary.ISUFormControlado(Of clrOrgaoPE)


    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first event or property read, and
    ''' is then reused for the form's lifetime.
    ''' </summary>
    Private glfControlador As clrOrgaoPE

    Public ReadOnly Property Controlador() As clrOrgaoPE _
        Implements SULibrary.ISUFormControlado(Of clrOrgaoPE).Controlador
        Get
            ' Lazy creation means Load, Paint or any other handler can run first and still find a
            ' controller wired to the controls.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrOrgaoPE _
        Implements SULibrary.ISUFormControlado(Of clrOrgaoPE).CriaAssociaControlador
        Dim lclsControlador As clrOrgaoPE

        ' The controller receives the form instance, and the assignments below must name every
        ' control the controller uses, otherwise its fields stay unset.
        lclsControlador = New clrOrgaoPE(Me)
        With lclsControlador
            .mskUF = mskUF
            .mskUG = mskUG
            .OcxVersaoTCE = OcxVersaoTCE
            .txtNrOrgao = txtNrOrgao
            .sbbButtonBar = sbbButtonBar
            .txtNmOrgao = txtNmOrgao
        End With

        Return lclsControlador

    End Function


    Private Sub Form_Paint() Handles MyBase.Paint

        ' Runs on every repaint, not once, so the controller's Form_Paint can be called many
        ' times.
        Controlador.Form_Paint()

    End Sub

    Private Sub mskUF_Leave() Handles mskUF.Leave

        Controlador.mskUF_Leave()

    End Sub

    Private Sub mskUG_Leave() Handles mskUG.Leave

        Controlador.mskUG_Leave()

    End Sub

    Private Sub ocxVersaoTCE_Leave() Handles OcxVersaoTCE.Leave

        Controlador.ocxVersaoTCE_Leave()

    End Sub

    Private Sub txtNrOrgao_ButtonClick() Handles txtNrOrgao.ButtonClick

        Controlador.txtNrOrgao_ButtonClick()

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

    Private Sub Form_Load() Handles MyBase.Load

        Controlador.Form_Load()

    End Sub

    Private Sub txtNmOrgao_Enter() Handles txtNmOrgao.Enter

        Controlador.txtNmOrgao_Enter()

    End Sub

    Private Sub txtNmOrgao_Leave() Handles txtNmOrgao.Leave

        Controlador.txtNmOrgao_Leave()

    End Sub

    Private Sub txtNrOrgao_Leave() Handles txtNrOrgao.Leave

        Controlador.txtNrOrgao_Leave()

    End Sub

End Class
