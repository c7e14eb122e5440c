' Wires a form's events to a clrDemonstrativoINSSSEFIP controller, which holds the event logic,
' and each handler here only forwards its call. The controller is built on the first read of
' Controlador. It receives the form itself plus its combo box, checkbox, button bar, masked date
' field and OptInGeraTrabalhador, so it can act on those controls directly. Whichever handler
' fires first, usually Form_Load, creates it, and later calls reuse that same instance.
Partial Public Class frmDemonstrativoINSSSEFIP
    Implements SULibrary.ISUFormControlado(Of clrDemonstrativoINSSSEFIP)

    ''' <summary>
    ''' Cached controller, Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrDemonstrativoINSSSEFIP

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador As clrDemonstrativoINSSSEFIP Implements SULibrary.ISUFormControlado(Of clrDemonstrativoINSSSEFIP).Controlador
        Get
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrDemonstrativoINSSSEFIP Implements SULibrary.ISUFormControlado(Of clrDemonstrativoINSSSEFIP).CriaAssociaControlador
        ' The control references are assigned after the constructor runs, so the constructor
        ' itself cannot see them.
        Return New clrDemonstrativoINSSSEFIP(Me) With
        {
            .cboTipoCalculo = Me.cboTipoCalculo,
            .chkCompetencia13 = Me.chkCompetencia13,
            .sbbButtonBar = Me.sbbButtonBar,
            .mskdtCompetencia = Me.mskdtCompetencia,
            .OptInGeraTrabalhador = Me.OptInGeraTrabalhador
        }
    End Function

    Private Sub cboTipoCalculo_Enter() Handles cboTipoCalculo.Enter
        Call Controlador.cboTipoCalculo_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift pass ByRef, so any values the controller changes flow back through this
    ''' handler's parameters.
    ''' </summary>
    Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown
        Call Controlador.cboTipoCalculo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Call Controlador.cboTipoCalculo_Leave()
    End Sub

    Private Sub chkCompetencia13_Leave() Handles chkCompetencia13.Leave
        Call Controlador.chkCompetencia13_Leave()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Call Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Call Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Call Controlador.Form_Load()
    End Sub

End Class
