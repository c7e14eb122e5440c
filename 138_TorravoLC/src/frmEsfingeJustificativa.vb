' Dialog form that collects a justification text. Setting ListaJustificativa hands the list to the
' controller and has it build the displayed message. Grava saves through the controller and then
' closes the dialog with OK. Exceptions in both button handlers are shown instead of propagated,
' so a failed save leaves the dialog open.
Option Strict Off
Imports [AS].Comum.modTrataErrosCompat
Imports SULibrary.modSULIB

Public Class frmEsfingeJustificativa

#Region "Atributos"
    Private _controller As New clsEsfingeJustificativaController(Me)
#End Region

#Region "Propriedades"
    Public WriteOnly Property ListaJustificativa() As clsEsfingeJustificativaRepository.clsListaJustificativaCancela
        Set(value As clsEsfingeJustificativaRepository.clsListaJustificativaCancela)
            _controller.Justificativas = value
            _controller.Montamensagem()
        End Set
    End Property

    Public WriteOnly Property Mensagem As String
        Set(value As String)
            lblMensagem.Caption = value
        End Set
    End Property

    Public ReadOnly Property Justificativa As String
        Get
            Return ucTextoExp.Text
        End Get
    End Property
#End Region

#Region "Métodos e Funções"
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ucTextoExp.Limpa()
            ' Focus returns to the inner text box after clearing.
            supVoltaCampo(ucTextoExp.mskTexto)
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            _controller.Grava()
            ' This line runs only after a successful save, so the closing message is suppressed
            ' just for this close.
            sbbButtonBar.ClosingMessage = False
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

#End Region

End Class
