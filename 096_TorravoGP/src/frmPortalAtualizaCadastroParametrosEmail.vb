''' <summary>
''' Forwards the form's load step, the Leave event of each of the four title and message fields, and
''' the button bar's save and clear events to one controller object, which is built on first use and
''' given references to those same five controls.
''' </summary>
Public Class frmPortalAtualizaCadastroParametrosEmail
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrPortalAtualizaCadastroParametrosEmail)

    ''' <summary>
    ''' Holds the controller once built; it stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrPortalAtualizaCadastroParametrosEmail

    Public Overloads ReadOnly Property Controlador As clrPortalAtualizaCadastroParametrosEmail Implements SULibrary.ISUFormControlado(Of clrPortalAtualizaCadastroParametrosEmail).Controlador
        Get
            ' Lazy creation lets every forwarding handler share one controller instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Overloads Function CriaAssociaControlador() As clrPortalAtualizaCadastroParametrosEmail Implements SULibrary.ISUFormControlado(Of clrPortalAtualizaCadastroParametrosEmail).CriaAssociaControlador
        ' Passes the form itself to the constructor and the five controls through the initializer,
        ' so the controller receives references to these fields and the button bar.
        Return New clrPortalAtualizaCadastroParametrosEmail(Me) With {
            .mskTituloAprovado = mskTituloAprovado,
            .mskTituloReprovado = mskTituloReprovado,
            .mskMensagemAprovado = mskMensagemAprovado,
            .mskMensagemReprovado = mskMensagemReprovado,
            .sbbButtonBar = sbbButtonBar
        }
    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskMensagemAprovado_Leave() Handles mskMensagemAprovado.Leave
        Controlador.mskMensagemAprovado_Leave()
    End Sub

    Private Sub mskMensagemReprovado_Leave() Handles mskMensagemReprovado.Leave
        Controlador.mskMensagemReprovado_Leave()
    End Sub

    Private Sub mskTituloAprovado_Leave() Handles mskTituloAprovado.Leave
        Controlador.mskTituloAprovado_Leave()
    End Sub

    Private Sub mskTituloReprovado_Leave() Handles mskTituloReprovado.Leave
        Controlador.mskTituloReprovado_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

End Class
