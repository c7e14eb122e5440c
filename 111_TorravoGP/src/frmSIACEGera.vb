''' <summary>
''' Form whose event handlers do no work themselves: each one forwards to a clrSIACEGera controller.
''' The controller is created on first use of Controlador and is given this form plus references to
''' its cancel button, folder box, two competence date masks, six check boxes, button bar and notice
''' panel, so it works on these controls directly.
''' </summary>
Public Class frmSIACEGera
    Implements SULibrary.ISUFormControlado(Of clrSIACEGera)

    Private glfControlador As clrSIACEGera
#Region "Propriedades"
    Public ReadOnly Property Controlador() As clrSIACEGera Implements SULibrary.ISUFormControlado(Of clrSIACEGera).Controlador
        Get
            ' The controller is cached in glfControlador so every handler reaches the same
            ' instance; calling CriaAssociaControlador directly builds a new, separate controller
            ' each time.
            If glfControlador Is Nothing Then
                glfControlador = Me.CriaAssociaControlador
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSIACEGera Implements SULibrary.ISUFormControlado(Of clrSIACEGera).CriaAssociaControlador
        ' The With initializer runs after the constructor returns, so the control fields are not
        ' yet set while New clrSIACEGera(Me) is executing.
        Return New clrSIACEGera(Me) With {
            .cmdCancelaProcesso = Me.cmdCancelaProcesso,
            .txtnmPasta = Me.txtnmPasta,
            .mskdtCompetenciaDe = Me.mskdtCompetenciaDe,
            .mskdtCompetenciaAte = Me.mskdtCompetenciaAte,
            .chkPreVic = Me.chkPreVic,
            .chkPreVicDet = Me.chkPreVicDet,
            .chkSec = Me.chkSec,
            .chkSecDet = Me.chkSecDet,
            .chkOut = Me.chkOut,
            .chkOutDet = Me.chkOutDet,
            .sbbButtonBar = Me.sbbButtonBar,
            .pnlAviso = Me.pnlAviso
        }
    End Function
#End Region
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub txtnmPasta_ButtonClick() Handles txtnmPasta.ButtonClick
        Controlador.txtnmPasta_ButtonClick()
    End Sub
End Class
