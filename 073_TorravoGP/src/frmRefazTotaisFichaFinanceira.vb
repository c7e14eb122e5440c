''' <summary>
''' A form that passes each of its control events to a controller object, which holds the behaviour.
''' The controller is created on first access to Controlador and gets references to the mskDtDe,
''' mskcdVerba, pnlAviso and sbbButtonBar controls, so it can read and change them directly. Each
''' event method here only forwards the call.
''' </summary>
Public Class frmRefazTotaisFichaFinanceira
    Implements SULibrary.ISUFormControlado(Of clrRefazTotaisFichaFinanceira)

#Region " Controlador "

    Private glfControlador As clrRefazTotaisFichaFinanceira

    Public ReadOnly Property Controlador() As clrRefazTotaisFichaFinanceira Implements SULibrary.ISUFormControlado(Of clrRefazTotaisFichaFinanceira).Controlador
        Get
            ' The first event to reach the controller creates it, and later calls reuse that
            ' instance, so any state the controller keeps carries over from one event to the next.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrRefazTotaisFichaFinanceira Implements SULibrary.ISUFormControlado(Of clrRefazTotaisFichaFinanceira).CriaAssociaControlador
        ' The initializer assigns these properties after the constructor has run, so the
        ' constructor itself cannot use these control references.
        Return New clrRefazTotaisFichaFinanceira(Me) With {.mskDtDe = Me.mskDtDe, _
                                                                         .pnlAviso = Me.pnlAviso, _
                                                                         .mskcdVerba = Me.mskcdVerba, _
                                                                         .sbbButtonBar = Me.sbbButtonBar}
    End Function

#End Region


    Private Sub mskcdVerba_ButtonClick() Handles mskcdVerba.ButtonClick
        Controlador.mskcdVerba_ButtonClick()
    End Sub

    Private Sub mskCdVerba_Leave() Handles mskcdVerba.Leave
        Controlador.mskCdVerba_Leave()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' parEvento is the string the button bar raises for its other actions, and the controller
    ''' chooses what to do with it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Controlador.mskDtDe_Leave()
    End Sub

End Class
