''' <summary>
''' Windows form that passes its button-bar, dependents-grid, load, paint, unload and
''' employee-selection events to a clrDependentesIRFF controller. Every handler reads the
''' Controlador property, so the first event to fire creates the controller and hands it the form's
''' controls.
''' </summary>
Public Class frmDependentesIRFF
    Implements SULibrary.ISUFormControlado(Of clrDependentesIRFF)

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region

#Region " Controlador "

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then keeps the same controller for the life
    ''' of the form.
    ''' </summary>
    Private glfControlador As clrDependentesIRFF

    Public ReadOnly Property Controlador() As clrDependentesIRFF Implements SULibrary.ISUFormControlado(Of clrDependentesIRFF).Controlador
        Get
            ' This lazy check means CriaAssociaControlador runs only once per form instance.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrDependentesIRFF Implements ISUFormControlado(Of clrDependentesIRFF).CriaAssociaControlador
        ' The controller gets the form itself, then references to the same control objects the
        ' form displays.
        Dim Controlador As New clrDependentesIRFF(Me)

        Controlador.sbbButtonBar = Me.sbbButtonBar
        Controlador.txtCdMatricula = Me.txtCdMatricula
        Controlador.txtNmFuncionario = Me.txtNmFuncionario
        Controlador.mskSqContrato = Me.mskSqContrato
        Controlador.lblDtAdmissao_002 = Me.lblDtAdmissao_002
        Controlador.lblDtRescisao_003 = Me.lblDtRescisao_003
        Controlador.trgDependentes = Me.trgDependentes

        Return Controlador

    End Function
#End Region


    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Form_Load, Form_Paint, Form_Unload and SelecaoFuncionario_AposSelecao have no Handles
    ''' clause, so they run only when called directly or attached with AddHandler.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Because Cancel is ByRef, any value the controller assigns to it reaches this method's
    ''' caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub trgDependentes_CellChange() Handles trgDependentes.CellChange
        Controlador.trgDependentes_CellChange()
    End Sub

    Private Sub trgDependentes_Click() Handles trgDependentes.Click
        Controlador.trgDependentes_Click()
    End Sub

    Private Sub trgDependentes_ButtonClick() Handles trgDependentes.ButtonClick
        Controlador.trgDependentes_ButtonClick()
    End Sub

    Private Sub trgDependentes_Enter() Handles trgDependentes.Enter
        Controlador.trgDependentes_Enter()
    End Sub

    Private Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs)
        Controlador.SelecaoFuncionario_AposSelecao(sender, e)
    End Sub

End Class
