' Delegates all behaviour of this form to a controller: each button-bar event and the load, paint
' and unload handlers forward their call to the same controller instance. The instance is built
' lazily on first access and given references to the button bar, the date mask field and the
' period options control.
Imports SULibrary

Public Class frmListaProgressaoFaixaTempo
    Implements ISUFormControlado(Of clrListaProgressaoFaixaTempo)
    Private glfControlador As clrListaProgressaoFaixaTempo
    Public ReadOnly Property Controlador As clrListaProgressaoFaixaTempo Implements ISUFormControlado(Of clrListaProgressaoFaixaTempo).Controlador
        Get
            ' Whichever handler runs first creates the controller, so the three controls passed to
            ' it must already exist at that moment.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrListaProgressaoFaixaTempo Implements ISUFormControlado(Of clrListaProgressaoFaixaTempo).CriaAssociaControlador
        Return New clrListaProgressaoFaixaTempo(Me) With
        {
                .sbbButtonBar = sbbButtonBar,
                .mskDtMov = mskDtMov,
                .optPeriodos = optPeriodos
        }
    End Function

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller assigns to it reaches this handler's
    ''' caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
