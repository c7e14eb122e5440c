' Forwards the form's control events to a controller object, so the form itself holds no logic.
' The Controlador property creates that controller on first use. The controller receives the form
' plus references to the parameter grid, the date field, the previous and next month buttons and
' the button bar. Each handler then calls the method of the same name on that one cached instance.
Partial Class frmLiberarContraChequeIntranet
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrLiberarContraChequeIntranet)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the single instance used by every
    ''' handler.
    ''' </summary>
    Private glfControlador As clrLiberarContraChequeIntranet

    Public ReadOnly Property Controlador() As clrLiberarContraChequeIntranet Implements SULibrary.ISUFormControlado(Of clrLiberarContraChequeIntranet).Controlador
        Get

            ' The controller is built on first access, so whichever handler fires first still
            ' finds it wired to the controls.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador

        End Get
    End Property

    ''' <summary>
    ''' Each call makes a new controller bound to this form, which is why only Controlador calls it,
    ''' and only once.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrLiberarContraChequeIntranet Implements ISUFormControlado(Of clrLiberarContraChequeIntranet).CriaAssociaControlador

        Dim ctlControlador As New clrLiberarContraChequeIntranet(Me)

        With ctlControlador

            ' The controller gets the form's own control instances, so whatever it changes appears
            ' on this form.
            .trgParamCCIntranet = Me.trgParamCCIntranet
            .mskDtFicha = Me.mskDtFicha
            .cmdMesFichaAnterior = Me.cmdMesFichaAnterior
            .cmdProximoMesFicha = Me.cmdProximoMesFicha
            .sbbButtonBar = Me.sbbButtonBar

        End With

        CriaAssociaControlador = ctlControlador

    End Function

    Private Sub cmdMesFichaAnterior_Click() Handles cmdMesFichaAnterior.Click

        Controlador.cmdMesFichaAnterior_Click()

    End Sub

    Private Sub cmdProximoMesFicha_Click() Handles cmdProximoMesFicha.Click

        Controlador.cmdProximoMesFicha_Click()

    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        ' Cancel and UnloadMode are ByRef here, so a value written back to them reaches this
        ' handler's caller.
        Controlador.Form_QueryUnload(Cancel, UnloadMode)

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

        ' KeyAscii is ByRef, so a change written back to it returns to this handler's caller.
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
    Protected Overloads Overrides Sub InitializeComponents()

        ObjectIsInitializing = True

        InitializeComponent()

        ObjectIsInitializing = False

    End Sub

End Class
