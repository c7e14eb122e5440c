''' <summary>
''' Runs the form as a thin shell around a lazily created controller. On the first read of
''' Controlador, CriaAssociaControlador builds it from this form and hands it the button bar, the
''' reference date field and the three limit options. The button-bar handlers, Form_Load and
''' Form_Unload all forward to that single cached instance.
''' </summary>
Public Class frmComparaMediaSalarial
    Implements SULibrary.ISUFormControlado(Of clrComparaMediaSalarial)

    Private glfControlador As clrComparaMediaSalarial

    Public ReadOnly Property Controlador() As clrComparaMediaSalarial Implements SULibrary.ISUFormControlado(Of clrComparaMediaSalarial).Controlador
        Get
            ' Built once, so every handler shares the same controller and its control references.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrComparaMediaSalarial Implements ISUFormControlado(Of clrComparaMediaSalarial).CriaAssociaControlador
        ' The control fields are set only after the constructor returns.
        Dim grd As New clrComparaMediaSalarial(Me)
        grd.sbbButtonBar = Me.sbbButtonBar
        grd.mskdtReferencia = Me.mskdtReferencia
        grd.optLimiteMedia0 = Me.optLimiteMedia0
        grd.optLimiteMedia1 = Me.optLimiteMedia1
        grd.optLimiteMedia2 = Me.optLimiteMedia2

        Return grd
    End Function


    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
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

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is passed by reference, so the controller can set it.
        Controlador.Form_Unload(Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
