''' <summary>
''' Forwards its five handled UI events (load, OK, cancel, and the location field's button click and
''' leave) to a controller that works on the form's own controls. The controller is built lazily on
''' first read of Controlador through CriaAssociaControlador, so whichever event fires first creates
''' it and every later event reuses that same instance.
''' </summary>
Public Class frmDigitaLocalFisico
    Implements SULibrary.ISUFormControlado(Of clrDigitaLocalFisico)

#Region "Associação com Controlador"
    Private _controlador As clrDigitaLocalFisico
    Public ReadOnly Property Controlador As clrDigitaLocalFisico Implements SULibrary.ISUFormControlado(Of clrDigitaLocalFisico).Controlador
        Get

            If _controlador Is Nothing Then
                _controlador = CriaAssociaControlador()
            End If
            Return _controlador

        End Get
    End Property

    Private Sub cmdCancelar_Click() Handles cmdCancelar.Click
        Controlador.cmdCancelar_Click()
    End Sub

    Private Sub mskcdLocalFisico_ButtonClick() Handles mskcdLocalFisico.ButtonClick
        Controlador.mskcdLocalFisico_ButtonClick()
    End Sub

    Private Sub cmdOK_Click() Handles cmdOk.Click
        Controlador.cmdOK_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdLocalFisico_Leave() Handles mskcdLocalFisico.Leave
        Controlador.mskcdLocalFisico_Leave()
    End Sub

    Public Function CriaAssociaControlador() As clrDigitaLocalFisico Implements SULibrary.ISUFormControlado(Of clrDigitaLocalFisico).CriaAssociaControlador
        Dim objCtrl = New clrDigitaLocalFisico(Me)

        ' The controls are handed over before the controller is returned, so its event methods can
        ' already reach them.
        With objCtrl
            .cmdOk = cmdOk
            .cmdCancelar = cmdCancelar
            .mskcdLocalFisico = mskcdLocalFisico
            .lblNmProduto = lblNmProduto
            .lblnmLocalFisico = lblnmLocalFisico
        End With

        Return objCtrl
    End Function

#End Region

End Class
