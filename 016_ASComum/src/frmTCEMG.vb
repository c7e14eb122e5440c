' A thin view that forwards its load, paint, unload, field-leave and button-bar events to a
' clrTCEMG controller. The controller is given the date field, the justification field and the
' button bar when it is created. It is created lazily, so the first event or DtAlteracao
' assignment builds it.
Imports SULibrary
Partial Public Class frmTCEMG
    Implements ISUFormControlado(Of clrTCEMG)

#Region " Controlador "
    Private _controlador As clrTCEMG
    Public ReadOnly Property Controlador As clrTCEMG Implements ISUFormControlado(Of clrTCEMG).Controlador
        Get
            ' Built on first access and reused afterwards.
            If _controlador Is Nothing Then _controlador = CriaAssociaControlador()
            Return _controlador
        End Get
    End Property

    Private Function CriaAssociaControlador() As clrTCEMG Implements ISUFormControlado(Of clrTCEMG).CriaAssociaControlador
        Return New clrTCEMG(Me) With {
            .mskdtAlteracao = Me.mskdtAlteracao,
            .mskdsJustificativa = Me.mskdsJustificativa,
            .sbbButtonBar = Me.sbbButtonBar
        }
    End Function
#End Region

#Region " Propriedades que permitem utilizar a TELA sem passar pelo Controle (Interface do Form) "
    Public WriteOnly Property DtAlteracao As Date
        Set(ByVal Value As Date)
            ' Lets a caller preset the date before showing the form.
            Controlador.DtAlteracao = Value
        End Set
    End Property

#End Region

#Region "Ações do Formulário"

    Private Sub Form_Load() Handles MyBase.Load
        Call subInicializaForm(Me)
        supCentralizaForm(Me)
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Cancel is passed ByRef, so the controller can change it.
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskdtAlteracao_Leave() Handles mskdtAlteracao.Leave
        Controlador.mskdtAlteracao_Leave()
    End Sub

    Private Sub mskdsJustificativa_Leave() Handles mskdsJustificativa.Leave
        Controlador.mskdsJustificativa_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
        ' Closes the form as soon as the controller's save returns, without checking any result.
        supFechaForm(Me)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

#End Region

End Class
