' Form whose event handlers hold no logic and pass every event (load, paint, field exits, lookup
' buttons, and the button bar's delete, save and clear) to a controller object. The Controlador
' property creates that controller on first use and caches it. The controller receives the form
' itself and references to its input controls. Whichever handler fires first triggers creation, so
' no call order is needed.
Partial Public Class frmUnidadeFederacao
    Implements SULibrary.ISUFormControlado(Of clrUnidadeFederacao)

    Private _controlador As clrUnidadeFederacao
    Public Overloads ReadOnly Property Controlador As clrUnidadeFederacao Implements SULibrary.ISUFormControlado(Of clrUnidadeFederacao).Controlador
        Get
            ' Later events reuse the cached instance, so state kept in the controller persists
            ' across events.
            If _controlador Is Nothing Then
                _controlador = CriaAssociaControlador()
            End If

            Return _controlador
        End Get
    End Property

    ''' <summary>
    ''' Handlers omit the event arguments (relaxed delegates), so the controller methods receive
    ''' none.
    ''' </summary>
    Private Sub mskcdPais_ButtonClick() Handles mskcdPais.ButtonClick
        Controlador.mskcdPais_ButtonClick()
    End Sub
    Private Sub mskcdUF_ButtonClick() Handles mskcdUF.ButtonClick
        Controlador.mskcdUF_ButtonClick()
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
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub
    Private Sub mskcdPais_Leave() Handles mskcdPais.Leave
        Controlador.mskcdPais_Leave()
    End Sub
    Private Sub mskcdUF_Leave() Handles mskcdUF.Leave
        Controlador.mskcdUF_Leave()
    End Sub
    Private Sub txtnmUF_Leave() Handles txtnmUF.Leave
        Controlador.txtnmUF_Leave()
    End Sub
    Private Sub txtsgUF_Leave() Handles txtsgUF.Leave
        Controlador.txtsgUF_Leave()
    End Sub

    Public Function CriaAssociaControlador() As clrUnidadeFederacao _
    Implements SULibrary.ISUFormControlado(Of clrUnidadeFederacao).CriaAssociaControlador
        ' The With initializer assigns the controls after the constructor returns, so the
        ' constructor cannot use them.
        Return New clrUnidadeFederacao(Me) With {.txtsgUF = txtsgUF, .sbbButtonBar = sbbButtonBar, .mskcdUF = mskcdUF, .txtnmUF = txtnmUF, .mskcdPais = mskcdPais, .lblnmPais = lblnmPais}
    End Function

End Class
