' Passes each grid, button-bar and form event it handles to one controller object, so the form
' holds no logic of its own. The controller is built on first use of Controlador and stored, so
' every handler talks to the same instance. Creation gives it the form plus the grid and button
' bar so it can work on those controls directly. Grid and unload handlers pass their ByRef
' arguments straight through, so values the controller sets (colours, font style, key code, cancel
' flags) reach the caller.
Partial Class frmPortalAtualizaCadastroParametros
    Implements SULibrary.ISUFormControlado(Of clrPortalAtualizaCadastroParametros)

    Private glfControlador As clrPortalAtualizaCadastroParametros

    ''' <summary>
    ''' The first access calls CriaAssociaControlador and caches the result in glfControlador, and
    ''' later accesses return that cached object.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrPortalAtualizaCadastroParametros Implements SULibrary.ISUFormControlado(Of clrPortalAtualizaCadastroParametros).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPortalAtualizaCadastroParametros Implements SULibrary.ISUFormControlado(Of clrPortalAtualizaCadastroParametros).CriaAssociaControlador
        ' The initializer assigns trgGrade and sbbButtonBar only after the constructor has run, so
        ' code inside the constructor sees the form but not these two controls.
        Return New clrPortalAtualizaCadastroParametros(Me) With {.trgGrade = trgGrade, .sbbButtonBar = sbbButtonBar}
    End Function

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub trgGrade_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgGrade.ClickOnPoint
        Controlador.trgGrade_ClickOnPoint(Row, Col, Botao, Cancel)
    End Sub

    Private Sub trgGrade_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgGrade.FetchAttributes
        Controlador.trgGrade_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgGrade_keyPress(ByRef KeyAscii As Short) Handles trgGrade.KeyPress
        Controlador.trgGrade_keyPress(KeyAscii)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub frmPortalAtualizaCadastroParametros_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Controlador.frmPortalAtualizaCadastroParametros_FormClosing(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
