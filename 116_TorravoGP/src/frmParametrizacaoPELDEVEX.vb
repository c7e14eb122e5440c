' Form whose button bar and verbas grid events are handed to a clrParametrizacaoPELDEVEX
' controller that holds the logic. Each handler calls the controller method of the same name. The
' controller is built on first use of Controlador and is given the form's grid and button bar.
' After the controller handles a column change, the form sets the grid's help context for the
' current column, and any exception goes to supTrataErro.
Partial Public Class frmParametrizacaoPELDEVEX

    Public ReadOnly Property Controlador() As clrParametrizacaoPELDEVEX Implements SULibrary.ISUFormControlado(Of clrParametrizacaoPELDEVEX).Controlador
        Get
            ' The first read builds the controller and caches it, so every handler afterwards
            ' works with that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrParametrizacaoPELDEVEX

    ' Controlador
    Function CriaAssociaControlador() As clrParametrizacaoPELDEVEX Implements SULibrary.ISUFormControlado(Of clrParametrizacaoPELDEVEX).CriaAssociaControlador
        Dim c = New clrParametrizacaoPELDEVEX(Me)
        ' Passing the form's own grid and button bar lets the controller's logic act directly on
        ' the controls shown here.
        c.tgrVerbas = Me.tgrVerbas
        c.sbbButtonBar = Me.sbbButtonBar
        Return c
    End Function

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Call Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Call Controlador.Form_Load()
    End Sub

    Private Sub tgrVerbas_ButtonClick() Handles tgrVerbas.ButtonClick
        Call Controlador.tgrVerbas_ButtonClick()
    End Sub

    Private Sub tgrVerbas_RowInsert(ByVal Row As Integer) Handles tgrVerbas.RowInsert
        Call Controlador.tgrVerbas_RowInsert(Row)
    End Sub

    Private Sub tgrVerbas_RowDelete(ByVal Row As Integer) Handles tgrVerbas.RowDelete
        Call Controlador.tgrVerbas_RowDelete(Row)
    End Sub

    Private Sub tgrVerbas_Leave() Handles tgrVerbas.Leave
        Call Controlador.tgrVerbas_Leave()
    End Sub

    Private Sub tgrVerbas_ColumnChange() Handles tgrVerbas.ColumnChange
        Try
            Call Controlador.tgrVerbas_ColumnChange()
            ' This runs after the controller's handler. Columns outside 1 to 4, for example 0,
            ' leave the previous HelpContextID unchanged.
            Select Case tgrVerbas.ColumnIndex
                Case 1 : tgrVerbas.HelpContextID = 258050
                Case 2 : tgrVerbas.HelpContextID = 258060
                Case 3 : tgrVerbas.HelpContextID = 258070
                Case 4 : tgrVerbas.HelpContextID = 258080
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
