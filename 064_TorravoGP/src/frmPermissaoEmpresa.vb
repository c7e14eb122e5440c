' The form has no logic of its own: each control event, plus the load, unload and key-down
' routines, is forwarded to a clrPermissaoEmpresa controller. The controller is built on first use
' and is given references to the permissions grid, the user-code mask box, the button bar and the
' four user-navigation buttons, so it reads and drives those controls directly.
Imports SULibrary

Friend Class frmPermissaoEmpresa
    Inherits frmBase
    Implements ISUFormControlado(Of clrPermissaoEmpresa)

#Region " Controlador "

    ''' <summary>
    ''' Cached controller, Nothing until the Controlador property is first read.
    ''' </summary>
    Private glfControlador As clrPermissaoEmpresa

    Public ReadOnly Property Controlador() As clrPermissaoEmpresa _
        Implements ISUFormControlado(Of clrPermissaoEmpresa).Controlador
        Get

            ' Whichever handler runs first creates the controller. Later handlers reuse the same
            ' instance, so state it keeps lasts for the form's lifetime.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new controller bound to Me. Calling this directly bypasses the cache in
    ''' glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrPermissaoEmpresa _
        Implements ISUFormControlado(Of clrPermissaoEmpresa).CriaAssociaControlador
        Return New clrPermissaoEmpresa(Me) With {.grdPermissoesEmpresas = grdPermissoesEmpresas, .mskCdUsuario = mskCdUsuario, .sbbButtonBar = sbbButtonBar, .cmdPrimeiroUsuario = cmdPrimeiroUsuario, .cmdProximoUsuario = cmdProximoUsuario, .cmdUltimoUsuario = cmdUltimoUsuario, .cmdUsuarioAnterior = cmdUsuarioAnterior}
    End Function

#End Region

#Region " Disparadores de Eventos de Controles "

    Private Sub mskCdUsuario_ButtonClick() Handles mskCdUsuario.ButtonClick
        Controlador.mskCdUsuario_ButtonClick()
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

    Private Sub cmdPrimeiroUsuario_Click() Handles cmdPrimeiroUsuario.Click
        Controlador.cmdPrimeiroUsuario_Click()
    End Sub

    Private Sub cmdProximoUsuario_Click() Handles cmdProximoUsuario.Click
        Controlador.cmdProximoUsuario_Click()
    End Sub

    Private Sub cmdUltimoUsuario_Click() Handles cmdUltimoUsuario.Click
        Controlador.cmdUltimoUsuario_Click()
    End Sub

    Private Sub cmdUsuarioAnterior_Click() Handles cmdUsuarioAnterior.Click
        Controlador.cmdUsuarioAnterior_Click()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed ByRef, so any value the controller assigns reaches the caller.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller sets is returned to the caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub grdPermissoesEmpresas_DblClick() Handles grdPermissoesEmpresas.DblClick
        Controlador.grdPermissoesEmpresas_DblClick()
    End Sub

    Private Sub mskCdUsuario_Leave() Handles mskCdUsuario.Leave
        Controlador.mskCdUsuario_Leave()
    End Sub

#End Region

End Class
