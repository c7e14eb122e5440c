' Every control and form event handled here is passed, without arguments except a grid row index,
' to a single clrQuadroVagasConsulta controller that holds references to the form's controls.
' Reading Controlador creates that controller on first use, so whichever event fires first,
' usually Load, builds it. The only state kept on the form itself is that cached controller
' reference.
Imports SULibrary
Imports SUControls

Public Partial Class frmQuadroVagasConsulta
    Implements ISUFormControlado(Of clrQuadroVagasConsulta)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read, then keeps the same
    ''' instance for the form's lifetime.
    ''' </summary>
    Private glfControlador As clrQuadroVagasConsulta

    Public ReadOnly Property Controlador() As clrQuadroVagasConsulta Implements SULibrary.ISUFormControlado(Of clrQuadroVagasConsulta).Controlador
        Get
            ' Lazy creation means CriaAssociaControlador runs once per form, and every later event
            ' reuses the same controller and its control references.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrQuadroVagasConsulta Implements SULibrary.ISUFormControlado(Of clrQuadroVagasConsulta).CriaAssociaControlador
        ' The controller gets the form itself plus nine of its designer-created controls through
        ' the object initializer, so it acts on the live instances; a control the controller needs
        ' must also be assigned here or its field stays unset.
        Return New clrQuadroVagasConsulta(Me) With _
            {
                .cboConsulta = Me.cboConsulta, _
                .sbbButtonBar = Me.sbbButtonBar, _
                .mskMesRef = Me.mskMesRef, _
                .mskCdCargo = Me.mskCdCargo, _
                .lstTipoCargo = Me.lstTipoCargo, _
                .trgGrade = Me.trgGrade, _
                .lbTipoCargo = Me.lbTipoCargo, _
                .msknrNivelCargo = Me.msknrNivelCargo, _
                .txtcdLotacao = Me.txtcdLotacao _
            }
    End Function

    Private Sub cboConsulta_Click() Handles cboConsulta.Click
        Controlador.cboConsulta_Click()
    End Sub

    Private Sub cboConsulta_Leave() Handles cboConsulta.Leave
        Controlador.cboConsulta_Leave()
    End Sub

    ''' <summary>
    ''' Activate can fire many times per form, unlike Load, so the forwarded call may repeat.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate
        Controlador.Form_Activate()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub lstTipoCargo_Leave() Handles lstTipoCargo.Leave
        Controlador.lstTipoCargo_Leave()
    End Sub

    Private Sub mskCdCargo_ButtonClick() Handles mskCdCargo.ButtonClick
        Controlador.mskCdCargo_ButtonClick()
    End Sub

    Private Sub mskCdCargo_Leave() Handles mskCdCargo.Leave
        Controlador.mskCdCargo_Leave()
    End Sub

    Private Sub mskMesRef_ButtonClick() Handles mskMesRef.ButtonClick
        Controlador.mskMesRef_ButtonClick()
    End Sub

    Private Sub mskMesRef_Leave() Handles mskMesRef.Leave
        Controlador.mskMesRef_Leave()
    End Sub

    Private Sub msknrNivelCargo_ButtonClick() Handles msknrNivelCargo.ButtonClick
        Controlador.msknrNivelCargo_ButtonClick()
    End Sub

    Private Sub msknrNivelCargo_Leave() Handles msknrNivelCargo.Leave
        Controlador.msknrNivelCargo_Leave()
    End Sub

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        Controlador.sbbButtonBar_Consulta()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The grid's row index is forwarded unchanged for the controller to act on.
    ''' </summary>
    Private Sub trgGrade_RowDelete(ByVal Row As Integer) Handles trgGrade.RowDelete
        Controlador.trgGrade_RowDelete(Row)
    End Sub

    Private Sub txtcdLotacao_ButtonClick() Handles txtcdLotacao.ButtonClick
        Controlador.txtcdLotacao_ButtonClick()
    End Sub

    Private Sub txtcdLotacao_Leave() Handles txtcdLotacao.Leave
        Controlador.txtcdLotacao_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
