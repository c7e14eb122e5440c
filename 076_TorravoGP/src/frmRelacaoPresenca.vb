' Forwards this form's load, activate and button-bar events (clear, print and other named events)
' to a controller of type clrRelacaoPresenca, so the form itself holds no behaviour. The
' controller is created lazily on first access and is handed the form, its signature-line checkbox
' and its button bar.
Imports GP.Dominio
Imports SULibrary
Partial Public Class frmRelacaoPresenca
    Inherits frmBase
    Implements ISUFormControlado(Of clrRelacaoPresenca)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then keeps the one controller for this form
    ''' instance.
    ''' </summary>
    Private glfControlador As clrRelacaoPresenca

    Public ReadOnly Property Controlador() As clrRelacaoPresenca Implements ISUFormControlado(Of clrRelacaoPresenca).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property 'Controlador() As clrRelacaoPresenca

    Public Function CriaAssociaControlador() As clrRelacaoPresenca Implements ISUFormControlado(Of clrRelacaoPresenca).CriaAssociaControlador
        ' The object initializer assigns these controls only after the constructor returns, so the
        ' constructor cannot rely on them.
        Return New clrRelacaoPresenca(Me) With {.chkImpLinhaAssinatura = Me.chkImpLinhaAssinatura, _
                                                .sbbButtonBar = Me.sbbButtonBar _
                                               }
    End Function 'CriaAssociaControlador() As clrRelacaoPresenca

    Private Sub Form_Activate() Handles Me.Activate
        Call Controlador.Form_Activate()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The event name is passed through unchanged; the controller decides how to handle it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Call Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Call Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub Form_Load() Handles Me.Load
        Call Controlador.Form_Load()
    End Sub

End Class
