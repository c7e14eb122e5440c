' Form shell whose handlers pass every button-bar, masked-field, option-button and grid event
' straight to one controller object, which is given references to those same controls when it is
' built. The controller is created on first use of Controlador and then reused, so all handlers
' share its state. The form itself only places the three grids on load and sets each grid's help
' context ID as its current column changes.
Imports SULibrary
Imports GP.Comum
Imports System.Windows.Forms
Public Class frmTransferenciaFilial
    Inherits frmBase
    Implements ISUFormControlado(Of clrTransferenciaFilial)

    ''' <summary>
    ''' Cache for the controller; it stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrTransferenciaFilial

    ''' <summary>
    ''' The first read builds the controller and later reads return that same instance. Creation
    ''' copies the control references, so this should not be read before the controls exist, or the
    ''' controller would hold Nothing in their place.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrTransferenciaFilial Implements ISUFormControlado(Of clrTransferenciaFilial).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()

            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller bound to this form and its controls. Only Controlador
    ''' keeps the result, so calling this directly yields a separate instance that the event
    ''' handlers never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTransferenciaFilial Implements ISUFormControlado(Of clrTransferenciaFilial).CriaAssociaControlador
        Return New clrTransferenciaFilial(Me) With {.sbbButtonBar = sbbButtonBar, .MskCdRescisao = MskCdRescisao, .MskCdAdmissao = MskCdAdmissao, .optFilial = optFilial, .OptMatricula = OptMatricula, .LblDsRescisao = LblDsRescisao, .LblDsAdmissao = LblDsAdmissao, .TrgMatricula = TrgMatricula, .TrgFilial = TrgFilial, .optLotacao = optLotacao, .trgLotacao = trgLotacao,
            .chkAssumirTranferenciaCargo = chkAssumirTranferenciaCargo, .chkAssumirTranferenciaNivel = chkAssumirTranferenciaNivel, .chkAssumirTranferenciaFaixa = chkAssumirTranferenciaFaixa, .chkAssumirTranferenciaSalario = chkAssumirTranferenciaSalario}
    End Function


    ''' <summary>
    ''' The event string from the button bar's OutrosEventos is passed through unchanged; Grava and
    ''' Limpa have their own handlers below.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub MskCdRescisao_ButtonClick() Handles MskCdRescisao.ButtonClick
        Controlador.MskCdRescisao_ButtonClick()
    End Sub

    Private Sub MskCdAdmissao_ButtonClick() Handles MskCdAdmissao.ButtonClick
        Controlador.MskCdAdmissao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' All three grids get the same Top of 3560, so they share one vertical position. This happens
    ''' before the controller's load logic runs, so that logic sees the grids already placed.
    ''' </summary>
    Private Sub Form_Load()
        Me.TrgFilial.Top = 3560
        Me.TrgMatricula.Top = 3560
        Me.trgLotacao.Top = 3560
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so any value the controller writes to it reaches whoever raised the unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)

    End Sub

    Private Sub MskCdAdmissao_Leave() Handles MskCdAdmissao.Leave
        Controlador.MskCdAdmissao_Leave()
    End Sub

    Private Sub MskCdRescisao_Leave() Handles MskCdRescisao.Leave
        Controlador.MskCdRescisao_Leave()
    End Sub

    Private Sub optFilial_Click() Handles optFilial.Click
        Controlador.optFilial_Click()
    End Sub

    Private Sub optFilial_Leave() Handles optFilial.Leave
        Controlador.optFilial_Leave()
    End Sub

    Private Sub OptLotacao_Click() Handles optLotacao.Click
        Controlador.OptLotacao_Click()
    End Sub

    Private Sub OptLotacao_Leave() Handles optLotacao.Leave
        Controlador.OptLotacao_Leave()
    End Sub

    Private Sub OptMatricula_Click() Handles OptMatricula.Click
        Controlador.OptMatricula_Click()
    End Sub

    Private Sub OptMatricula_Leave() Handles OptMatricula.Leave
        Controlador.OptMatricula_Leave()
    End Sub

    Private Sub trgFilial_CellChange() Handles TrgFilial.CellChange
        Controlador.trgFilial_CellChange()
    End Sub

    Private Sub TrgFilial_Click() Handles TrgFilial.Click
        Controlador.TrgFilial_Click()
    End Sub

    Private Sub trgFilial_ButtonClick() Handles TrgFilial.ButtonClick
        Controlador.trgFilial_ButtonClick()
    End Sub

    Private Sub trgFilial_ColumnChange() Handles TrgFilial.ColumnChange
        ' The help ID is the form's HelpContextID plus 100 plus the column index. For example, a
        ' base of 5000 and column 2 give 5102. The other grids use 200 and 300, so the three
        ' ranges stay apart while column indexes remain below 100.
        TrgFilial.HelpContextID = HelpContextID + 100 + TrgFilial.ColumnIndex
        Controlador.trgFilial_ColumnChange()
    End Sub

    Private Sub trgFilial_Enter() Handles TrgFilial.Enter
        Controlador.trgFilial_Enter()
    End Sub

    Private Sub trgFilial_RowInsert(ByVal Row As Integer) Handles TrgFilial.RowInsert
        Controlador.trgFilial_RowInsert(Row)
    End Sub

    Private Sub trgFilial_RowDelete(ByVal Row As Integer) Handles TrgFilial.RowDelete
        Controlador.trgFilial_RowDelete(Row)
    End Sub

    Private Sub TrgFilial_Leave() Handles TrgFilial.Leave
        Controlador.TrgFilial_Leave()
    End Sub

    Private Sub trgLotacao_CellChange() Handles trgLotacao.CellChange
        Controlador.trgLotacao_CellChange()
    End Sub

    Private Sub trgLotacao_ButtonClick() Handles trgLotacao.ButtonClick
        Controlador.trgLotacao_ButtonClick()
    End Sub

    Private Sub trgLotacao_ColumnChange() Handles trgLotacao.ColumnChange
        ' Same scheme with offset 300. For example, a base of 5000 and column 4 give 5304.
        trgLotacao.HelpContextID = HelpContextID + 300 + trgLotacao.ColumnIndex
        Controlador.trgLotacao_ColumnChange()
    End Sub

    Private Sub trgLotacao_Enter() Handles trgLotacao.Enter
        Controlador.trgLotacao_Enter()
    End Sub

    Private Sub trgLotacao_RowInsert(ByVal Row As Integer) Handles trgLotacao.RowInsert
        Controlador.trgLotacao_RowInsert(Row)
    End Sub

    Private Sub trgLotacao_RowDelete(ByVal Row As Integer) Handles trgLotacao.RowDelete
        Controlador.trgLotacao_RowDelete(Row)
    End Sub

    Private Sub trgLotacao_Leave() Handles trgLotacao.Leave
        Controlador.trgLotacao_Leave()
    End Sub

    Private Sub trgMatricula_CellChange() Handles TrgMatricula.CellChange
        Controlador.trgMatricula_CellChange()
    End Sub

    Private Sub trgmatricula_Click() Handles TrgMatricula.Click
        Controlador.trgmatricula_Click()
    End Sub

    Private Sub trgMatricula_ButtonClick() Handles TrgMatricula.ButtonClick
        Controlador.trgMatricula_ButtonClick()
    End Sub

    Private Sub TrgMatricula_ColumnChange() Handles TrgMatricula.ColumnChange
        ' Offset 200 places this grid between the other two. This handler only sets the help ID
        ' and makes no controller call.
        TrgMatricula.HelpContextID = HelpContextID + 200 + TrgMatricula.ColumnIndex
    End Sub

    Private Sub trgMatricula_Enter() Handles TrgMatricula.Enter
        Controlador.trgMatricula_Enter()
    End Sub

    ''' <summary>
    ''' The row index from the grid event is passed as received; any adjustment of it is left to the
    ''' controller.
    ''' </summary>
    Private Sub trgMatricula_RowInsert(ByVal Row As Integer) Handles TrgMatricula.RowInsert
        Controlador.trgMatricula_RowInsert(Row)
    End Sub

    Private Sub trgMatricula_RowDelete(ByVal Row As Integer) Handles TrgMatricula.RowDelete
        Controlador.trgMatricula_RowDelete(Row)
    End Sub

    Private Sub trgMatricula_Leave() Handles TrgMatricula.Leave
        Controlador.trgMatricula_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
