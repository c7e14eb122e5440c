' Partial form class that passes all its event handling to a clrPrescricaoFerias controller, which
' is created only when first needed. At creation the controller receives the form and its code
' field, two date masks and button bar. Each handler calls the controller method with the same
' name, so the behaviour lives in the controller.
Partial Public Class frmPrescricaoFerias
    Implements SULibrary.ISUFormControlado(Of clrPrescricaoFerias)

    Public ReadOnly Property Controlador() As clrPrescricaoFerias Implements SULibrary.ISUFormControlado(Of clrPrescricaoFerias).Controlador
        Get
            ' The first access from any handler, usually Form_Load, creates the controller; every
            ' later access reuses that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrPrescricaoFerias

    Public Function CriaAssociaControlador() As clrPrescricaoFerias Implements ISUFormControlado(Of clrPrescricaoFerias).CriaAssociaControlador
        ' The controls are read when the controller is built, so that must happen after the
        ' designer has created them.
        Return New clrPrescricaoFerias(Me) With {.mskCdTexto = Me.mskCdTexto, .sbbButtonBar = Me.sbbButtonBar, .mskDtDe = Me.mskDtDe, .MskDtAte = Me.MskDtAte}
    End Function

    Private Sub mskCdTexto_ButtonClick() Handles mskCdTexto.ButtonClick
        Controlador.mskCdTexto_ButtonClick()
    End Sub
    Private Sub mskCdTexto_Leave() Handles mskCdTexto.Leave
        Controlador.mskCdTexto_Leave()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is ByRef, so the controller can change it.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
