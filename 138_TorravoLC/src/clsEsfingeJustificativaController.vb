''' <summary>
''' Backs the form that asks for a justification when deleted data turns out to have been
''' transmitted already. Form_Load only sets up the text field with a 255-character limit, and
''' Montamensagem builds the two-paragraph notice shown on the form. Grava first runs the form's
''' mandatory-text validation. Then, inside one Surround call, it writes the same text once for each
''' IdRegistroOcorre in Justificativas, in list order. When Justificativas is Nothing, only the
''' validation runs and nothing is written; an empty list gives a Surround call with no writes.
''' </summary>
Public Class clsEsfingeJustificativaController
    Inherits clsControllerBase(Of frmEsfingeJustificativa)

    Private _Justificativas As clsEsfingeJustificativaRepository.clsListaJustificativaCancela
    Public Property Justificativas As clsEsfingeJustificativaRepository.clsListaJustificativaCancela
        Get
            Return _Justificativas
        End Get
        Set(ByVal value As clsEsfingeJustificativaRepository.clsListaJustificativaCancela)
            _Justificativas = value
        End Set
    End Property

    Public Sub New(ByVal form As frmEsfingeJustificativa)
        MyBase.New(form, True)
    End Sub

    Protected Overrides Sub Form_Load()
        MyBase.Form_Load()

        Try
            Screen.MousePointer = vbDefault
            Form.ucTextoExp.Inicializa("Justificativa", 255)
        Catch ex As Exception
            modTrataErrosCompat.ExibeException()
        End Try
    End Sub

    Friend Sub Montamensagem()
        Dim msg As String
        msg = "Os dados excluídos já haviam sido transmitidos ao TCE. Para realizar a transmissão do cancelamento acesse a funcionalidade 'GARMETIX LC - Informações > Relatórios > Prestações de Contas > Painel de Prestação de Contas TCE/SC - e-Sfinge'"
        msg &= $"{vbNewLine}Informe abaixo a justificativa da operação, necessária para prestação de contas."
        Form.lblMensagem.Caption = msg
    End Sub

    Friend Sub Grava()
        Form.ucTextoExp.ValidaTextoObrigatorio()
        If Not (Justificativas Is Nothing) Then
            clsTransactionCtrl.Surround(Sub()
                                            For Each Justificativa In Justificativas
                                                clsFENRETEC_RegistroEsfingeService.GravaJustificativaPorOcorre(Justificativa.IdRegistroOcorre, Form.ucTextoExp.Text)
                                            Next
                                        End Sub)
        End If
    End Sub

End Class
