' Form half of a form/controller pair that builds a controller on first access to Controlador. The
' controller is given this form plus the exercise date box, the button bar and two checkboxes.
' Each handler shown here passes load and button-bar events to that controller unchanged.
Imports SULibrary

Partial Public Class frmGeraArquivosXLS
    Implements SULibrary.ISUFormControlado(Of clrGeraArquivosXLS)

    Private glfControlador As clrGeraArquivosXLS
    Public ReadOnly Property Controlador As clrGeraArquivosXLS Implements SULibrary.ISUFormControlado(Of clrGeraArquivosXLS).Controlador
        Get
            ' The first read builds and caches the controller, so later calls reach the same
            ' instance and the same control references.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrGeraArquivosXLS Implements SULibrary.ISUFormControlado(Of clrGeraArquivosXLS).CriaAssociaControlador
        ' Object-initializer assignments run after the constructor returns, so the constructor
        ' cannot use these control members yet.
        Return New clrGeraArquivosXLS(Me) With {
            .mskdtExercicio = mskdtExercicio,
            .sbbButtonBar = sbbButtonBar,
            .chkAnexoXI = chkAnexoXI,
            .chkAnexoX = chkAnexoX
        }
    End Function

    Private Sub Form_Load()
        Call Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Call Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The event name string is passed through as is; the controller interprets it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Call Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
