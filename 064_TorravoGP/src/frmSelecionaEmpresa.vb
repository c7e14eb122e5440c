' Hands the form's behaviour to a controller object, created on first use and given the form's
' grid, button bar and user-name label; button bar events and loading are forwarded to it.
Partial Public Class frmSelecionaEmpresa
    Implements SULibrary.ISUFormControlado(Of clrSelecionaEmpresa)

    Private glfControlador As clrSelecionaEmpresa

    Public ReadOnly Property Controlador As clrSelecionaEmpresa Implements SULibrary.ISUFormControlado(Of clrSelecionaEmpresa).Controlador
        Get
            ' The controller is built only once, on the first read, and the same instance is
            ' returned afterwards.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSelecionaEmpresa Implements SULibrary.ISUFormControlado(Of clrSelecionaEmpresa).CriaAssociaControlador
        ' The controls are assigned right after construction, so the constructor itself receives
        ' only the form.
        Return New clrSelecionaEmpresa(Me) With {.grdSelecionaEmpresa = Me.grdSelecionaEmpresa, _
                                                  .sbbButtonBar = Me.sbbButtonBar, _
                                                  .lblNmUsuario = Me.lblNmUsuario}
    End Function

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

End Class
