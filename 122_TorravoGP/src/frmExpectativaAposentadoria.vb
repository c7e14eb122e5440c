''' <summary>
''' Screen whose every event handler forwards straight to a controller object, which holds the
''' actual behavior. The controller is built lazily on first access to Controlador. At that point it
''' receives this form and references to its button bar, masked inputs, checkbox and label. It then
''' works on those controls directly. The form itself keeps no state besides that single controller
''' reference.
''' </summary>
Public Class frmExpectativaAposentadoria
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrExpectativaAposentadoria)

    ''' <summary>
    ''' Backing field for the controller. It stays Nothing until the Controlador getter first runs,
    ''' and after that the same instance serves every handler.
    ''' </summary>
    Private glfControlador As clrExpectativaAposentadoria
    Public ReadOnly Property Controlador As clrExpectativaAposentadoria Implements SULibrary.ISUFormControlado(Of clrExpectativaAposentadoria).Controlador
        Get
            ' The first event to reach the controller builds it. The controls must already exist
            ' by then, because their references are copied in at that moment.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrExpectativaAposentadoria Implements SULibrary.ISUFormControlado(Of clrExpectativaAposentadoria).CriaAssociaControlador
        ' Passes the form itself and copies each control reference into the controller's matching
        ' member. A control on the form that is not listed here stays unset in the controller.
        Return New clrExpectativaAposentadoria(Me) With
        {
          .chkOutrosEmpregos = Me.chkOutrosEmpregos,
          .sbbButtonBar = Me.sbbButtonBar,
          .mskcdAgenteNocivo = Me.mskcdAgenteNocivo,
          .mskDtRefPeriodo = Me.mskDtRefPeriodo,
          .mskqtTempoAMasc = Me.mskqtTempoAMasc,
          .mskqtTempoDeMasc = Me.mskqtTempoDeMasc,
          .mskqtTempoDeFem = Me.mskqtTempoDeFem,
          .mskqtTempoAFem = Me.mskqtTempoAFem,
          .mskIdadeFem = Me.mskIdadeFem,
          .mskIdadeMasc = Me.mskIdadeMasc,
          .lbldsAgenteNocivo = Me.lbldsAgenteNocivo
        }
    End Function

    Private Sub chkOutrosEmpregos_Leave() Handles chkOutrosEmpregos.Leave
        Me.Controlador.chkOutrosEmpregos_Leave()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As System.String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdAgenteNocivo_ButtonClick() Handles mskcdAgenteNocivo.ButtonClick
        Me.Controlador.mskcdAgenteNocivo_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller assigns to it reaches this method's
    ''' caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As System.Int16)
        Me.Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdAgenteNocivo_Leave() Handles mskcdAgenteNocivo.Leave
        Me.Controlador.mskcdAgenteNocivo_Leave()
    End Sub

    Private Sub mskqtTempoAFem_Leave() Handles mskqtTempoAFem.Leave
        Me.Controlador.mskqtTempoAFem_Leave()
    End Sub

    Private Sub mskqtTempoAMasc_Leave() Handles mskqtTempoAMasc.Leave
        Me.Controlador.mskqtTempoAMasc_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
