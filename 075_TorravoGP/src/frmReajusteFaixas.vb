' Forwards each user event on a data-entry form to a separate controller object, which holds all
' the logic and state; the form keeps no data of its own. The Controlador property creates the
' controller on first use and hands it references to the form's own controls, so the controller
' reads and writes the live controls directly. Every event handler below calls the controller's
' method of the same name, so the first event raised creates the controller. Key handlers pass
' their key arguments through by reference.
Imports GP, VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports SULibrary
Imports Torravo

Partial Public Class frmReajusteFaixas
    Inherits frmBase
    Implements ISUFormControlado(Of clrReajusteFaixas)

#Region "Controlador Automatico"

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read.
    ''' </summary>
    Private glfControlador As clrReajusteFaixas
    ''' <summary>
    ''' Lazily creates the controller once and returns that same instance on every later read, so
    ''' all handlers share one controller and its state.
    ''' </summary>
    Public ReadOnly Property Controlador As clrReajusteFaixas Implements ISUFormControlado(Of clrReajusteFaixas).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Builds a new controller from this form and copies each control reference into it. This
    ''' method does not store its result, so calling it directly gives a second, separate
    ''' controller; only the property keeps the shared instance.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrReajusteFaixas Implements ISUFormControlado(Of clrReajusteFaixas).CriaAssociaControlador
        Dim retorno As clrReajusteFaixas
        retorno = New clrReajusteFaixas(Me) With {
                .mskcdEstrutura = Me.mskcdEstrutura,
                .chklistafuncionario = Me.chklistafuncionario,
                .optAtualizar = Me.optAtualizar,
                .chkHistorico = Me.chkHistorico,
                .optSimular = Me.optSimular,
                .sbbButtonBar = Me.sbbButtonBar,
                .mskCdMotivoReajuste = Me.mskCdMotivoReajuste,
                .mskDtInicioValidade = Me.mskDtInicioValidade,
                .optFaixaSalarial = Me.optFaixaSalarial,
                .optPercentualFixo = Me.optPercentualFixo,
                .optReajusteValor = Me.optReajusteValor,
                .txtPcReajusteFixo = Me.txtPcReajusteFixo,
                .txtValor = Me.txtValor,
                .txtcdFaixaSalarial = Me.txtcdFaixaSalarial,
                .txtArredondamento = Me.txtArredondamento
                }
        Return retorno
    End Function
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Call InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Métodos Tradicionais"

    ''' <summary>
    ''' From here down, each handler only delegates to the controller. Its Handles clause decides
    ''' which control event reaches the controller's method, so renaming a control means updating
    ''' the clause here.
    ''' </summary>
    Private Sub chklistafuncionario_Leave() Handles chklistafuncionario.Leave
        Controlador.chklistafuncionario_Leave()
    End Sub

    Private Sub optAtualizar_Click() Handles optAtualizar.Click
        Controlador.optAtualizar_Click()
    End Sub

    Private Sub optSimular_Click() Handles optSimular.Click
        Controlador.optSimular_Click()
    End Sub

    ''' <summary>
    ''' The button bar's save event goes to the controller, which reads the current values straight
    ''' from the controls passed in at creation.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub mskDtInicioValidade_ButtonClick() Handles mskDtInicioValidade.ButtonClick
        Controlador.mskDtInicioValidade_ButtonClick()
    End Sub

    Private Sub mskcdEstrutura_ButtonClick() Handles mskcdEstrutura.ButtonClick
        Controlador.mskcdEstrutura_ButtonClick()
    End Sub

    Private Sub mskCdMotivoReajuste_ButtonClick() Handles mskCdMotivoReajuste.ButtonClick
        Controlador.mskCdMotivoReajuste_ButtonClick()
    End Sub

    Private Sub txtcdFaixaSalarial_ButtonClick() Handles txtcdFaixaSalarial.ButtonClick
        Controlador.txtcdFaixaSalarial_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar's clear event is delegated in the same way; resetting the fields is done by
    ''' the controller through its control references.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Delegates to the controller's Form_Load like the other handlers.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdEstrutura_Change() Handles mskcdEstrutura.Change
        Controlador.mskcdEstrutura_Change()
    End Sub

    Private Sub mskcdEstrutura_Leave() Handles mskcdEstrutura.Leave
        Controlador.mskcdEstrutura_Leave()
    End Sub

    Private Sub mskCdMotivoReajuste_Leave() Handles mskCdMotivoReajuste.Leave
        Controlador.mskCdMotivoReajuste_Leave()
    End Sub

    Private Sub mskDtInicioValidade_Enter() Handles mskDtInicioValidade.Enter
        Controlador.mskDtInicioValidade_Enter()
    End Sub

    Private Sub mskDtInicioValidade_Leave() Handles mskDtInicioValidade.Leave
        Controlador.mskDtInicioValidade_Leave()
    End Sub

    Private Sub optAtualizar_Leave() Handles optAtualizar.Leave
        Controlador.optAtualizar_Leave()
    End Sub

    Private Sub optFaixaSalarial_Click() Handles optFaixaSalarial.Click
        Controlador.optFaixaSalarial_Click()
    End Sub

    Private Sub optFaixaSalarial_Leave() Handles optFaixaSalarial.Leave
        Controlador.optFaixaSalarial_Leave()
    End Sub

    Private Sub optPercentualFixo_Click() Handles optPercentualFixo.Click
        Controlador.optPercentualFixo_Click()
    End Sub

    Private Sub optPercentualFixo_Leave() Handles optPercentualFixo.Leave
        Controlador.optPercentualFixo_Leave()
    End Sub

    Private Sub optReajusteValor_Click() Handles optReajusteValor.Click
        Controlador.optReajusteValor_Click()
    End Sub

    Private Sub optSimular_Leave() Handles optSimular.Leave
        Controlador.optSimular_Leave()
    End Sub

    Private Sub txtArredondamento_Enter() Handles txtArredondamento.Enter
        Controlador.txtArredondamento_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so a value written to them here reaches the event source.
    ''' Passing them straight on lets the controller's handler change them, provided it also takes
    ''' them by reference.
    ''' </summary>
    Private Sub txtArredondamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtArredondamento.KeyDown
        Controlador.txtArredondamento_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtArredondamento_Leave() Handles txtArredondamento.Leave
        Controlador.txtArredondamento_Leave()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a value written to it here reaches the event source. Passing it on
    ''' lets the controller's handler change the key, provided it also takes it by reference.
    ''' </summary>
    Private Sub txtcdFaixaSalarial_KeyPress(ByRef KeyAscii As Short) Handles txtcdFaixaSalarial.KeyPress
        Controlador.txtcdFaixaSalarial_KeyPress(KeyAscii)
    End Sub

    Private Sub txtcdFaixaSalarial_Leave() Handles txtcdFaixaSalarial.Leave
        Controlador.txtcdFaixaSalarial_Leave()
    End Sub

    Private Sub txtPcReajusteFixo_Enter() Handles txtPcReajusteFixo.Enter
        Controlador.txtPcReajusteFixo_Enter()
    End Sub

    ''' <summary>
    ''' Same by-reference pass-through of KeyCode and Shift as for txtArredondamento.
    ''' </summary>
    Private Sub txtPcReajusteFixo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtPcReajusteFixo.KeyDown
        Controlador.txtPcReajusteFixo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtPcReajusteFixo_Leave() Handles txtPcReajusteFixo.Leave
        Controlador.txtPcReajusteFixo_Leave()
    End Sub

    Private Sub txtValor_Enter() Handles txtValor.Enter
        Controlador.txtValor_Enter()
    End Sub

    ''' <summary>
    ''' Same by-reference pass-through of KeyCode and Shift as for the other key handlers.
    ''' </summary>
    Private Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValor.KeyDown
        Controlador.txtValor_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtValor_Leave() Handles txtValor.Leave
        Controlador.txtValor_Leave()
    End Sub



#End Region




End Class
