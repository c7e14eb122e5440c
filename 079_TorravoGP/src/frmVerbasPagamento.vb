''' <summary>
''' A Windows form that keeps no behaviour of its own and forwards every event it handles to a
''' controller of type clrVerbasPagamento. The controller is created on the first read of
''' Controlador. It receives the form itself and references to the button bar and the ten masked
''' fields mskCdVerba0 through mskCdVerba9. Each field's ButtonClick, Enter and Leave events, and
''' the bar's Exclui, Grava and Limpa events, call the controller method of the same name. Changes
''' to behaviour therefore belong in the controller, while this class only routes events.
''' </summary>
Public Class frmVerbasPagamento
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrVerbasPagamento)

    ''' <summary>
    ''' Holds the single controller instance, and stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrVerbasPagamento
    Public ReadOnly Property Controlador As clrVerbasPagamento Implements SULibrary.ISUFormControlado(Of clrVerbasPagamento).Controlador
        Get
            ' Lazy creation: the first read builds and stores the controller, and every later read
            ' returns that same instance, so all handlers share its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Calling this directly returns a new, separately wired controller that is not stored in
    ''' glfControlador, so event routing keeps using the cached one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrVerbasPagamento Implements SULibrary.ISUFormControlado(Of clrVerbasPagamento).CriaAssociaControlador
        ' The constructor receives only the form. The object initializer assigns the control
        ' references right after the constructor returns, so they are set before Controlador hands
        ' the instance to any handler.
        Return New clrVerbasPagamento(Me) With {.sbbButtonBar = Me.sbbButtonBar, .mskCdVerba0 = Me.mskCdVerba0, .mskCdVerba1 = Me.mskCdVerba1, .mskCdVerba2 = Me.mskCdVerba2, .mskCdVerba3 = Me.mskCdVerba3, .mskCdVerba4 = Me.mskCdVerba4, .mskCdVerba5 = Me.mskCdVerba5, .mskCdVerba6 = Me.mskCdVerba6, .mskCdVerba7 = Me.mskCdVerba7, .mskCdVerba8 = Me.mskCdVerba8, .mskCdVerba9 = Me.mskCdVerba9}
    End Function

    ''' <summary>
    ''' Reading Controlador here also forces the controller to be created if no earlier event has
    ''' done so.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' The ten ButtonClick handlers below differ only by the field number, and each calls the
    ''' controller method with the matching number.
    ''' </summary>
    Private Sub mskCdVerba0_ButtonClick() Handles mskCdVerba0.ButtonClick
        Controlador.mskCdVerba0_ButtonClick()
    End Sub

    Private Sub mskCdVerba1_ButtonClick() Handles mskCdVerba1.ButtonClick
        Controlador.mskCdVerba1_ButtonClick()
    End Sub

    Private Sub mskCdVerba2_ButtonClick() Handles mskCdVerba2.ButtonClick
        Controlador.mskCdVerba2_ButtonClick()
    End Sub

    Private Sub mskCdVerba3_ButtonClick() Handles mskCdVerba3.ButtonClick
        Controlador.mskCdVerba3_ButtonClick()
    End Sub

    Private Sub mskCdVerba4_ButtonClick() Handles mskCdVerba4.ButtonClick
        Controlador.mskCdVerba4_ButtonClick()
    End Sub

    Private Sub mskCdVerba5_ButtonClick() Handles mskCdVerba5.ButtonClick
        Controlador.mskCdVerba5_ButtonClick()
    End Sub

    Private Sub mskCdVerba6_ButtonClick() Handles mskCdVerba6.ButtonClick
        Controlador.mskCdVerba6_ButtonClick()
    End Sub

    Private Sub mskCdVerba7_ButtonClick() Handles mskCdVerba7.ButtonClick
        Controlador.mskCdVerba7_ButtonClick()
    End Sub

    Private Sub mskCdVerba8_ButtonClick() Handles mskCdVerba8.ButtonClick
        Controlador.mskCdVerba8_ButtonClick()
    End Sub

    Private Sub mskCdVerba9_ButtonClick() Handles mskCdVerba9.ButtonClick
        Controlador.mskCdVerba9_ButtonClick()
    End Sub

    ''' <summary>
    ''' The Enter handlers follow the same one-to-one numbering as the ButtonClick handlers, passing
    ''' no arguments.
    ''' </summary>
    Private Sub mskCdVerba0_Enter() Handles mskCdVerba0.Enter
        Controlador.mskCdVerba0_Enter()
    End Sub

    Private Sub mskCdVerba1_Enter() Handles mskCdVerba1.Enter
        Controlador.mskCdVerba1_Enter()
    End Sub

    Private Sub mskCdVerba2_Enter() Handles mskCdVerba2.Enter
        Controlador.mskCdVerba2_Enter()
    End Sub

    Private Sub mskCdVerba3_Enter() Handles mskCdVerba3.Enter
        Controlador.mskCdVerba3_Enter()
    End Sub

    Private Sub mskCdVerba4_Enter() Handles mskCdVerba4.Enter
        Controlador.mskCdVerba4_Enter()
    End Sub

    Private Sub mskCdVerba5_Enter() Handles mskCdVerba5.Enter
        Controlador.mskCdVerba5_Enter()
    End Sub

    Private Sub mskCdVerba6_Enter() Handles mskCdVerba6.Enter
        Controlador.mskCdVerba6_Enter()
    End Sub

    Private Sub mskCdVerba7_Enter() Handles mskCdVerba7.Enter
        Controlador.mskCdVerba7_Enter()
    End Sub

    Private Sub mskCdVerba8_Enter() Handles mskCdVerba8.Enter
        Controlador.mskCdVerba8_Enter()
    End Sub

    Private Sub mskCdVerba9_Enter() Handles mskCdVerba9.Enter
        Controlador.mskCdVerba9_Enter()
    End Sub

    ''' <summary>
    ''' The Leave handlers mirror the Enter handlers, so each field's enter and leave logic sits in
    ''' paired controller methods.
    ''' </summary>
    Private Sub mskCdVerba0_Leave() Handles mskCdVerba0.Leave
        Controlador.mskCdVerba0_Leave()
    End Sub

    Private Sub mskCdVerba1_Leave() Handles mskCdVerba1.Leave
        Controlador.mskCdVerba1_Leave()
    End Sub

    Private Sub mskCdVerba2_Leave() Handles mskCdVerba2.Leave
        Controlador.mskCdVerba2_Leave()
    End Sub

    Private Sub mskCdVerba3_Leave() Handles mskCdVerba3.Leave
        Controlador.mskCdVerba3_Leave()
    End Sub

    Private Sub mskCdVerba4_Leave() Handles mskCdVerba4.Leave
        Controlador.mskCdVerba4_Leave()
    End Sub

    Private Sub mskCdVerba5_Leave() Handles mskCdVerba5.Leave
        Controlador.mskCdVerba5_Leave()
    End Sub

    Private Sub mskCdVerba6_Leave() Handles mskCdVerba6.Leave
        Controlador.mskCdVerba6_Leave()
    End Sub

    Private Sub mskCdVerba7_Leave() Handles mskCdVerba7.Leave
        Controlador.mskCdVerba7_Leave()
    End Sub

    Private Sub mskCdVerba8_Leave() Handles mskCdVerba8.Leave
        Controlador.mskCdVerba8_Leave()
    End Sub

    Private Sub mskCdVerba9_Leave() Handles mskCdVerba9.Leave
        Controlador.mskCdVerba9_Leave()
    End Sub

    ''' <summary>
    ''' The bar's Exclui event goes straight to the controller, and the form does no checks of its
    ''' own first.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    ''' <summary>
    ''' The Grava event is forwarded unchanged, so any handling on Grava happens in the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    ''' <summary>
    ''' The Limpa event is forwarded like the other bar events, without touching the fields from the
    ''' form side.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
