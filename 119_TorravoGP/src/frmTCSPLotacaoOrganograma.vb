' A form whose event handlers each forward to a controller of type clrTCSPLotacaoOrganograma,
' which receives references to the form and its controls. The controller is built on first use and
' then reused, so every handler works on the same controller state. Form_Load, usually the first
' event, is what normally creates it.
Imports VBLibrary
Imports SUControls.SUMask
Imports SUControls
Imports SULibrary


Public Class frmTCSPLotacaoOrganograma
    Implements ISUFormControlado(Of clrTCSPLotacaoOrganograma)

    Private glfControlador As clrTCSPLotacaoOrganograma
    ''' <summary>
    ''' The getter builds the controller only when glfControlador is still Nothing. Any handler,
    ''' whichever fires first, triggers that creation, and later calls reuse the same instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrTCSPLotacaoOrganograma Implements ISUFormControlado(Of clrTCSPLotacaoOrganograma).Controlador
        Get

            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador

        End Get
    End Property

    ''' <summary>
    ''' Calling this directly returns a new controller that is not stored in glfControlador. The
    ''' cached instance is only set through the Controlador getter.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTCSPLotacaoOrganograma Implements ISUFormControlado(Of clrTCSPLotacaoOrganograma).CriaAssociaControlador

        Return New clrTCSPLotacaoOrganograma(Me) With {.chkSiglaLotacao = chkSiglaLotacao, _
                                                       .sbbButtonBar = sbbButtonBar, _
                                                       .mskCdNivel = mskCdNivel, _
                                                       .lblOrganogramaPrincipal = lblOrganogramaPrincipal, _
                                                       .optCdLotacao = optCdLotacao, _
                                                       .optNmLotacao = optNmLotacao, _
                                                       .optComMascara = optComMascara, _
                                                       .optSemMascara = optSemMascara
               }

    End Function

    Private Sub chkSiglaLotacao_Click() Handles chkSiglaLotacao.Click

        Controlador.chkSiglaLotacao_Click()

    End Sub

    ''' <summary>
    ''' The Enter, ButtonClick and Leave events of mskCdNivel go to three separate controller
    ''' methods.
    ''' </summary>
    Private Sub mskcdnivel_ButtonClick() Handles mskCdNivel.ButtonClick

        Controlador.mskcdnivel_ButtonClick()

    End Sub

    Private Sub mskCdNivel_Enter() Handles mskCdNivel.Enter

        Controlador.mskCdNivel_Enter()

    End Sub

    Private Sub mskcdNivel_Leave() Handles mskCdNivel.Leave

        Controlador.mskcdNivel_Leave()

    End Sub

    Private Sub optCdLotacao_Click() Handles optCdLotacao.Click

        Controlador.optCdLotacao_Click()

    End Sub

    Private Sub optNmLotacao_Click() Handles optNmLotacao.Click

        Controlador.optNmLotacao_Click()

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Controlador.sbbButtonBar_Grava()

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Controlador.sbbButtonBar_Limpa()

    End Sub

    ''' <summary>
    ''' Load passes no form data of its own. Everything needed is handed over when the controller is
    ''' created.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Controlador.Form_Load()

    End Sub

End Class
