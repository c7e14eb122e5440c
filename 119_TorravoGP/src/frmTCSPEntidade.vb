' Connects a data-entry form to a controller object. Each control event handled here passes
' straight to a controller method of the same name, so all behaviour lives in the controller. The
' controller is created on first use and gets the form plus references to its mask box, check
' boxes, button bar, text box and grid. Form_Load and Form_QueryUnload have no Handles clause, so
' they run only when called explicitly.
Imports SULibrary
Imports GP.DAO
Imports SUControls
Imports System.Windows.Forms
Imports GP.Dominio
Imports GP.Comum
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Partial Public Class frmTCSPEntidade
    Implements ISUFormControlado(Of clrTCSPEntidade)

    'INÍCIO DO BLOCO CONTROLADOR

    Private glfControlador As clrTCSPEntidade
    Public ReadOnly Property Controlador() As clrTCSPEntidade Implements ISUFormControlado(Of clrTCSPEntidade).Controlador
        Get
            ' The controller is created on first read and cached in glfControlador, so every
            ' handler shares one instance.
            If (glfControlador Is Nothing) Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCSPEntidade Implements ISUFormControlado(Of clrTCSPEntidade).CriaAssociaControlador
        ' The object initializer assigns the controls after the constructor returns, so the
        ' constructor can use only the form reference.
        Return New GP.clrTCSPEntidade(Me) _
                 With {.mskcd = mskcd, _
                 .chkOutros = chkOutros, _
                 .chkTipoPevidencia = chkTipoPevidencia, _
                 .chkTipoPrefeitura = chkTipoPrefeitura, _
                 .chkTipoCamara = chkTipoCamara, _
                 .sbbButtonBar = sbbButtonBar, _
                 .txtDs = txtDs, _
                 .trgGrade = trgGrade}
    End Function

    Private Sub chkOutros_Click() Handles chkOutros.Click
         Controlador.chkOutros_Click()
    End Sub

    Private Sub chkTipoCamara_Click() Handles chkTipoCamara.Click
         Controlador.chkTipoCamara_Click()
    End Sub

    Private Sub chkTipoPevidencia_Click() Handles chkTipoPevidencia.Click
         Controlador.chkTipoPevidencia_Click()
    End Sub

    Private Sub chkTipoPrefeitura_Click() Handles chkTipoPrefeitura.Click
         Controlador.chkTipoPrefeitura_Click()
    End Sub

    ''' <summary>
    ''' Cancel and UnloadMode go by reference, so values the controller sets come back to the
    ''' caller.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
         Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
         Controlador.mskcd_ButtonClick()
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

    Private Sub mskcd_Leave() Handles mskcd.Leave
         Controlador.mskcd_Leave()
    End Sub

    Private Sub trgGrade_ButtonClick() Handles trgGrade.ButtonClick
         Controlador.trgGrade_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row, col, Value and Cancel are passed ByRef, so any change the controller makes reaches the
    ''' grid's event.
    ''' </summary>
    Private Sub trgGrade_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGrade.CellValidate
         Controlador.trgGrade_CellValidate(Row, col, Value, Cancel)
    End Sub

    Private Sub txtDs_Leave() Handles txtDs.Leave
         Controlador.txtDs_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "propriedades"


#End Region


End Class
'FIM DO BLOCO CONTROLADOR
