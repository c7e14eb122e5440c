''' <summary>
''' Forwards each user event it handles to a clrTipoRegimeTrabalho controller, which holds the
''' behaviour. The first read of Controlador builds that controller through CriaAssociaControlador
''' and caches it in glfControlador, so every later event reuses one instance. The controller
''' receives the form plus mskCdTpRegimeTrab, mskNmTpRegimeTrabalho and sbbButtonBar, so these
''' controls must already exist at that first read. The ButtonClick and Leave events of the fields,
''' the bar's Exclui, Grava and Limpa commands, and Form_Load each call the controller method with
''' the matching name.
''' </summary>
Public Class frmTipoRegimeTrabalho
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTipoRegimeTrabalho)

    Private glfControlador As clrTipoRegimeTrabalho

    Public ReadOnly Property Controlador As clrTipoRegimeTrabalho Implements SULibrary.ISUFormControlado(Of clrTipoRegimeTrabalho).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTipoRegimeTrabalho Implements SULibrary.ISUFormControlado(Of clrTipoRegimeTrabalho).CriaAssociaControlador
        Return New clrTipoRegimeTrabalho(Me) With { _
         .mskCdTpRegimeTrab = mskCdTpRegimeTrab, _
         .mskNmTpRegimeTrabalho = mskNmTpRegimeTrabalho, _
         .sbbButtonBar = sbbButtonBar}

    End Function

    Private Sub mskCdTpRegimeTrab_ButtonClick() Handles mskCdTpRegimeTrab.ButtonClick
        Controlador.mskCdTpRegimeTrab_ButtonClick()
    End Sub

    Private Sub mskCdTpRegimeTrab_Leave() Handles mskCdTpRegimeTrab.Leave
        Controlador.mskCdTpRegimeTrab_Leave()
    End Sub

    Private Sub mskNmTpRegimeTrabalho_Leave() Handles mskNmTpRegimeTrabalho.Leave
        Controlador.mskNmTpRegimeTrabalho_Leave()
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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

End Class
