' Forwards this form's events to a clrHistoricofundoPrevidencia controller object. These are the
' button bar's save, delete, clear and other-event actions, the mskcdFundoPrevidencia field's
' button click and leave, and form load. On first access to Controlador the controller is created
' and given sbbButtonBar, mskcdFundoPrevidencia and optDataAdm. Each handler goes through that
' property, so the controller exists before any forwarded call.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Class frmHistoricofundoPrevidencia
    Implements SULibrary.ISUFormControlado(Of clrHistoricofundoPrevidencia)

    Private glfControlador As Torravo.GP.clrHistoricofundoPrevidencia
    Public ReadOnly Property Controlador() As clrHistoricofundoPrevidencia Implements SULibrary.ISUFormControlado(Of clrHistoricofundoPrevidencia).Controlador
        Get
            ' The first call runs CriaAssociaControlador, and later calls return the stored
            ' instance, so all handlers share one controller and its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' The three controls are assigned right after construction and before the instance is returned
    ''' and cached.
    ''' </summary>
    Public Function CriaAssociaControlador() As Torravo.GP.clrHistoricofundoPrevidencia Implements ISUFormControlado(Of clrHistoricofundoPrevidencia).CriaAssociaControlador
        CriaAssociaControlador = New Torravo.GP.clrHistoricofundoPrevidencia(Me)
        CriaAssociaControlador.sbbButtonBar = sbbButtonBar
        CriaAssociaControlador.mskcdFundoPrevidencia = mskcdFundoPrevidencia
        CriaAssociaControlador.optDataAdm = optDataAdm

    End Function

    ''' <summary>
    ''' The button bar's event name is passed on unchanged, and the controller decides what each
    ''' name does.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdFundoPrevidencia_ButtonClick() Handles mskcdFundoPrevidencia.ButtonClick
        Controlador.mskcdFundoPrevidencia_ButtonClick()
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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdFundoPrevidencia_Leave() Handles mskcdFundoPrevidencia.Leave
        Controlador.mskcdFundoPrevidencia_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
