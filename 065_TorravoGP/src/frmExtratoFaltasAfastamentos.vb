' Serves as a thin view shell that passes every form, tab, grid, picture and button-bar event to a
' clrExtratoFaltasAfastamentos controller. The controller is built once, on first use of
' Controlador, and is given direct references to the form's controls so it can read and drive them
' itself. Each handler just calls the matching controller method, passing through any ByRef
' arguments.
Imports SULibrary

Public Class frmExtratoFaltasAfastamentos

    Implements ISUFormControlado(Of clrExtratoFaltasAfastamentos)


    ''' <summary>
    ''' Holds the single controller for this form; it stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrExtratoFaltasAfastamentos

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador As clrExtratoFaltasAfastamentos Implements ISUFormControlado(Of clrExtratoFaltasAfastamentos).Controlador
        Get
            ' Lazy creation means the first event to fire builds the controller; later reads
            ' return the same instance, so its state lasts for the form's lifetime.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Copies the control references that exist when it runs; a control not assigned here is not
    ''' known to the controller.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrExtratoFaltasAfastamentos Implements ISUFormControlado(Of clrExtratoFaltasAfastamentos).CriaAssociaControlador
        Dim lclExtratoFaltasAfastamentos As New clrExtratoFaltasAfastamentos(Me)
        lclExtratoFaltasAfastamentos.Picture1 = Picture1
        lclExtratoFaltasAfastamentos.Picture2 = Picture2
        lclExtratoFaltasAfastamentos.trgPeriodosTempoServico = trgPeriodosTempoServico
        lclExtratoFaltasAfastamentos.Picture3 = Picture3
        lclExtratoFaltasAfastamentos.Picture4 = Picture4
        lclExtratoFaltasAfastamentos.trgPeriodosFerias = trgPeriodosFerias
        lclExtratoFaltasAfastamentos.Picture5 = Picture5
        lclExtratoFaltasAfastamentos.Picture6 = Picture6
        lclExtratoFaltasAfastamentos.trgPeriodosDecimo = trgPeriodosDecimo
        lclExtratoFaltasAfastamentos.sbbButtonBar = sbbButtonBar
        lclExtratoFaltasAfastamentos.mskSqContrato = mskSqContrato
        lclExtratoFaltasAfastamentos.SSTab1 = SSTab1
        lclExtratoFaltasAfastamentos.txtNmFuncionario = txtNmFuncionario
        lclExtratoFaltasAfastamentos.txtCdMatricula = txtCdMatricula
        Return lclExtratoFaltasAfastamentos
    End Function

    Private Sub Picture1_Click() Handles Picture1.Click
        Controlador.Picture1_Click()
    End Sub

    Private Sub Picture2_Click() Handles Picture2.Click
        Controlador.Picture2_Click()
    End Sub

    Private Sub Picture3_Click() Handles Picture3.Click
        Controlador.Picture3_Click()
    End Sub

    Private Sub Picture4_Click() Handles Picture4.Click
        Controlador.Picture4_Click()
    End Sub

    Private Sub Picture5_Click() Handles Picture5.Click
        Controlador.Picture5_Click()
    End Sub

    Private Sub Picture6_Click() Handles Picture6.Click
        Controlador.Picture6_Click()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    ''' <summary>
    ''' PreviousTab is ByRef, so a value the controller assigns is seen by the tab control.
    ''' </summary>
    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
        Controlador.SSTab1_Click(PreviousTab)
    End Sub

    Private Sub trgPeriodosDecimo_CellChange() Handles trgPeriodosDecimo.CellChange
        Controlador.trgPeriodosDecimo_CellChange()
    End Sub

    Private Sub trgPeriodosDecimo_Enter() Handles trgPeriodosDecimo.Enter
        Controlador.trgPeriodosDecimo_Enter()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so the controller can set it and the unload handling sees that value.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are ByRef, letting the controller change the target tab or block the
    ''' switch.
    ''' </summary>
    Private Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab1.Changing
        Controlador.SSTab1_Changing(NextTab, Cancel)
    End Sub


End Class
