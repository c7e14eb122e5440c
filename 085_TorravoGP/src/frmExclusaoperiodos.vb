' A screen for excluding periods that hands all of its behaviour to a clrExclusaoPeriodos
' controller. The form's only state is the cached controller, which it builds on first use and
' gives references to its own controls. Each event handler below forwards its call, with any
' arguments, to the same controller method name. Button-bar actions, option clicks and leaves,
' grid events and employee selection therefore all run against one shared controller instance.
Imports SUControls
Imports SULibrary

Partial Public Class frmExclusaoPeriodos
    Implements ISUFormControlado(Of clrExclusaoPeriodos)

    ''' <summary>
    ''' Holds the single controller for this form, or Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrExclusaoPeriodos

    Public ReadOnly Property Controlador() As clrExclusaoPeriodos Implements ISUFormControlado(Of clrExclusaoPeriodos).Controlador
        Get
            ' Creates the controller on first access, so whichever handler fires first builds it
            ' and later calls reuse it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrExclusaoPeriodos Implements ISUFormControlado(Of clrExclusaoPeriodos).CriaAssociaControlador
        ' Copies the current control references into the controller; because these are read at
        ' creation time, a control field that is still Nothing then stays Nothing in the
        ' controller.
        Return New clrExclusaoPeriodos(Me) With {
            .sbbButtonBar = sbbButtonBar,
            .optGeral = optGeral,
            .mskSqContrato = mskSqContrato,
            .mskDtExclusao = mskDtExclusao,
            .trgDataFerias = trgDataFerias,
            .txtCdMatricula = txtCdMatricula,
            .txtNmFuncionario = txtNmFuncionario,
            .frmGeral = frmGeral,
            .optEspecifico = optEspecifico,
            .mskDtAdmissao = mskDtAdmissao,
            .frmEspecifico = frmEspecifico
        }

    End Function

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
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

    Private Sub mskDtExclusao_Leave() Handles mskDtExclusao.Leave
        Controlador.mskDtExclusao_Leave()
    End Sub

    Private Sub optEspecifico_Click() Handles optEspecifico.Click
        Controlador.optEspecifico_Click()
    End Sub

    Private Sub optEspecifico_Leave() Handles optEspecifico.Leave
        Controlador.optEspecifico_Leave()
    End Sub

    Private Sub optGeral_Click() Handles optGeral.Click
        Controlador.optGeral_Click()
    End Sub

    Private Sub optGeral_Leave() Handles optGeral.Leave
        Controlador.optGeral_Leave()
    End Sub
    Private Sub trgDataFerias_Enter() Handles trgDataFerias.Enter
        Controlador.trgDataFerias_Enter()
    End Sub

    ''' <summary>
    ''' The deleted row index is passed through unchanged.
    ''' </summary>
    Private Sub trgDataFerias_RowDelete(ByVal Row As Integer) Handles trgDataFerias.RowDelete
        Controlador.trgDataFerias_RowDelete(Row)
    End Sub

    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    ''' <summary>
    ''' value is ByRef, so any change the controller makes reaches the caller.
    ''' </summary>
    Private Sub frmExclusaoPeriodos_Unload(ByRef value As Short)
        Controlador.frmExclusaoPeriodos_Unload(value)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
