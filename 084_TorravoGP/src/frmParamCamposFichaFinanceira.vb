' A data-entry form for financial record field settings, with a code field, a description field, a
' grid, a button bar and four navigation buttons. The form holds no logic of its own. Each event
' handler forwards to one controller object. That controller is created the first time any handler
' touches it, and it is handed references to the form's controls, so both sides work on the same
' control instances.
Imports SULibrary

Partial Public Class frmParamCamposFichaFinanceira
    Inherits frmBase
    Implements ISUFormControlado(Of clrParamCamposFichaFinanceira)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read, then holds
    ''' one controller for the life of the form.
    ''' </summary>
    Private glfControlador As clrParamCamposFichaFinanceira
    Public ReadOnly Property Controlador() As clrParamCamposFichaFinanceira Implements ISUFormControlado(Of clrParamCamposFichaFinanceira).Controlador
        Get
            ' Lazy creation means whichever event fires first builds the controller, and later
            ' events reuse it instead of creating another.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrParamCamposFichaFinanceira Implements ISUFormControlado(Of clrParamCamposFichaFinanceira).CriaAssociaControlador
        ' The controller gets the form itself plus each control it uses; a control it needs but
        ' that is not assigned here stays unset on the controller.
        Return New clrParamCamposFichaFinanceira(Me) With {.trgFichaFinanceira = Me.trgFichaFinanceira,
                                                           .mskCodigo = Me.mskCodigo,
                                                           .mskDescricao = Me.mskDescricao,
                                                           .sbbButtonBar = Me.sbbButtonBar,
                                                           .cmdIdentAnterior = Me.cmdIdentAnterior,
                                                           .cmdIdentPrimeiro = Me.cmdIdentPrimeiro,
                                                           .cmdIdentProximo = Me.cmdIdentProximo,
                                                           .cmdIdentUltimo = Me.cmdIdentUltimo
                                                          }
    End Function
    ''' <summary>
    ''' The four navigation buttons forward with no arguments, so the controller decides which
    ''' record to move to.
    ''' </summary>
    Private Sub cmdIdentAnterior_Click() Handles cmdIdentAnterior.Click
        Controlador.cmdIdentAnterior_Click()
    End Sub
    Private Sub cmdIdentPrimeiro_Click() Handles cmdIdentPrimeiro.Click
        Controlador.cmdIdentPrimeiro_Click()
    End Sub
    Private Sub cmdIdentProximo_Click() Handles cmdIdentProximo.Click
        Controlador.cmdIdentProximo_Click()
    End Sub
    Private Sub cmdIdentUltimo_Click() Handles cmdIdentUltimo.Click
        Controlador.cmdIdentUltimo_Click()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    ''' <summary>
    ''' The code field has two entry points, a button click and losing focus; both go to the
    ''' controller.
    ''' </summary>
    Private Sub mskCodigo_ButtonClick() Handles mskCodigo.ButtonClick
        Controlador.mskCodigo_ButtonClick()
    End Sub
    Private Sub mskCodigo_Leave() Handles mskCodigo.Leave
        Controlador.mskCodigo_Leave()
    End Sub
    Private Sub mskDescricao_Leave() Handles mskDescricao.Leave
        Controlador.mskDescricao_Leave()
    End Sub
    ''' <summary>
    ''' The button-bar commands for deleting, saving and clearing are passed on unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub trgFichaFinanceira_CellChange() Handles trgFichaFinanceira.CellChange
        Controlador.trgFichaFinanceira_CellChange()
    End Sub
    Private Sub trgFichaFinanceira_Click() Handles trgFichaFinanceira.Click
        Controlador.trgFichaFinanceira_Click()
    End Sub
    Private Sub trgFichaFinanceira_ButtonClick() Handles trgFichaFinanceira.ButtonClick
        Controlador.trgFichaFinanceira_ButtonClick()
    End Sub
    ''' <summary>
    ''' The grid row index arrives from the grid event and is passed through as is.
    ''' </summary>
    Private Sub trgFichaFinanceira_RowDelete(Row As Integer) Handles trgFichaFinanceira.RowDelete
        Controlador.trgFichaFinanceira_RowDelete(Row)
    End Sub
    Private Sub trgFichaFinanceira_RowInsert(Row As Integer) Handles trgFichaFinanceira.RowInsert
        Controlador.trgFichaFinanceira_RowInsert(Row)
    End Sub
    ''' <summary>
    ''' KeyAscii is ByRef, so a change to it inside this handler reaches the grid.
    ''' </summary>
    Private Sub trgFichaFinanceira_keyPress(ByRef KeyAscii As Short) Handles trgFichaFinanceira.KeyPress
        Controlador.trgFichaFinanceira_keyPress(KeyAscii)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
