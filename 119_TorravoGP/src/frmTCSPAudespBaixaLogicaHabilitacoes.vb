' Follows the same delegating-view pattern with a clrTCSPAudespBaixaLogicaHabilitacoes controller
' that is created on first access and given this form. Each handler, including grid clicks, grid
' key presses and the button bar's Grava and Limpa, calls straight through to the controller
' method of the same name.
Partial Public Class frmTCSPAudespBaixaLogicaHabilitacoes
    Implements SULibrary.ISUFormControlado(Of clrTCSPAudespBaixaLogicaHabilitacoes)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read. After that, the same instance is returned for
    ''' every call.
    ''' </summary>
    Private glfControlador As clrTCSPAudespBaixaLogicaHabilitacoes
    Public ReadOnly Property Controlador() As clrTCSPAudespBaixaLogicaHabilitacoes Implements SULibrary.ISUFormControlado(Of clrTCSPAudespBaixaLogicaHabilitacoes).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCSPAudespBaixaLogicaHabilitacoes Implements ISUFormControlado(Of clrTCSPAudespBaixaLogicaHabilitacoes).CriaAssociaControlador
        ' Only trgGrade and sbbButtonBar are handed to this controller. No mask field, query
        ' button or parametrization picture is passed.
        CriaAssociaControlador = New clrTCSPAudespBaixaLogicaHabilitacoes(Me)
        With CriaAssociaControlador
            .trgGrade = trgGrade
            .sbbButtonBar = sbbButtonBar
        End With
    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub trgGrade_ClickExt(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short) Handles trgGrade.ClickExt
        Controlador.trgGrade_ClickExt(Row, col, Botao)
    End Sub

    ''' <summary>
    ''' KeyAscii is forwarded ByRef, so the controller can alter or replace the key the grid
    ''' receives.
    ''' </summary>
    Private Sub trgGrade_keyPress(ByRef KeyAscii As Short) Handles trgGrade.KeyPress
        Controlador.trgGrade_keyPress(KeyAscii)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
