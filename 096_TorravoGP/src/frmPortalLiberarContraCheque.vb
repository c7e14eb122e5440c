''' <summary>
''' Forms a screen whose behaviour lives entirely in a clrPortalLiberarContraCheque controller,
''' which is created on first use and to which every handler forwards its event with no logic of its
''' own. On creation the controller receives the form itself and references to its grid, date field,
''' two month navigation buttons and button bar. Because the first event or property read triggers
''' that creation, those controls must already exist when any handler runs. InitializeComponents
''' raises the base class's initializing flag while the designer code runs and clears it afterwards.
''' </summary>
Public Class frmPortalLiberarContraCheque
    Implements SULibrary.ISUFormControlado(Of clrPortalLiberarContraCheque)
    Private glfControlador As clrPortalLiberarContraCheque

    Public ReadOnly Property Controlador As clrPortalLiberarContraCheque Implements SULibrary.ISUFormControlado(Of clrPortalLiberarContraCheque).Controlador
        Get
            ' The controller is built once, on the first read from any handler, and every later
            ' read returns that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Controlador = glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPortalLiberarContraCheque Implements ISUFormControlado(Of clrPortalLiberarContraCheque).CriaAssociaControlador
        Dim lclControlador As New clrPortalLiberarContraCheque(Me)
        With lclControlador
            ' Control references are handed over only at creation time, so the controller keeps
            ' working on these instances even if the form's fields are later reassigned.
            .trgParamCCIntranet = trgParamCCIntranet
            .mskDtFicha = mskDtFicha
            .cmdMesFichaAnterior = cmdMesFichaAnterior
            .cmdProximoMesFicha = cmdProximoMesFicha
            .sbbButtonBar = sbbButtonBar
        End With

        CriaAssociaControlador = lclControlador
    End Function

    Private Sub cmdMesFichaAnterior_Click() Handles cmdMesFichaAnterior.Click
        Controlador.cmdMesFichaAnterior_Click()
    End Sub

    Private Sub cmdMesFichaAnterior_Leave() Handles cmdMesFichaAnterior.Leave
        Controlador.cmdMesFichaAnterior_Leave()
    End Sub

    Private Sub cmdProximoMesFicha_Click() Handles cmdProximoMesFicha.Click
        Controlador.cmdProximoMesFicha_Click()
    End Sub

    Private Sub cmdProximoMesFicha_Leave() Handles cmdProximoMesFicha.Leave
        Controlador.cmdProximoMesFicha_Leave()
    End Sub

    Private Sub mskDtFicha_ButtonClick() Handles mskDtFicha.ButtonClick
        Controlador.mskDtFicha_ButtonClick()
    End Sub

    Private Sub mskDtFicha_Enter() Handles mskDtFicha.Enter
        Controlador.mskDtFicha_Enter()
    End Sub

    Private Sub mskDtFicha_Leave() Handles mskDtFicha.Leave
        Controlador.mskDtFicha_Leave()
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

    Private Sub Form_KeyPress(ByRef KeyAscii As Short)
        ' KeyAscii is passed by reference, so any change the controller makes to it reaches the
        ' form's key handling.
        Controlador.Form_KeyPress(KeyAscii)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub trgParamCCIntranet_CellChange() Handles trgParamCCIntranet.CellChange
        Controlador.trgParamCCIntranet_CellChange()
    End Sub

    Private Sub trgParamCCIntranet_Enter() Handles trgParamCCIntranet.Enter
        Controlador.trgParamCCIntranet_Enter()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
