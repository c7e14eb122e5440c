' A form that passes its control events on to a controller object, which it creates on first use
' and then keeps. On creation it gives the controller references to its tab strip, three grids,
' option buttons, frame, command buttons and button bar. Each event handler calls the controller
' method of the same name with the event's arguments. Form_Load first adjusts the tab panels'
' borders, positions and colors, then calls the controller. Whichever handler or caller first
' reads Controlador triggers creation, so none of them needs an earlier setup call.
Partial Public Class frmExtContribParamVerba
Implements SULibrary.ISUFormControlado(Of clrExtContribParamVerba)

    'Controlador
    Private glfControlador As clrExtContribParamVerba
    ''' <summary>
    ''' Returns the one cached controller, building it once when glfControlador is still Nothing;
    ''' every handler below goes through this property, so they all share that instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrExtContribParamVerba Implements SULibrary.ISUFormControlado(Of clrExtContribParamVerba).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Creates a controller bound to this form and copies control references into it, but does not
    ''' store the result; calling it directly yields a separate controller that the event handlers
    ''' will not use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrExtContribParamVerba Implements SULibrary.ISUFormControlado(Of clrExtContribParamVerba).CriaAssociaControlador
        Dim objT As New clrExtContribParamVerba(Me)

        'Propriedades
        With objT
            ' Only the controls assigned in this block are handed to the controller; a new control
            ' it must reach needs a line added here.
            .picTabs = Me.picTabs
            .sbbButtonBar = Me.sbbButtonBar
            .tgrRemuneracao = Me.tgrRemuneracao
            .tgrPessoal = Me.tgrPessoal
            .tgrPatronal = Me.tgrPatronal
            .cmdN = Me.cmdN
            .cmdP = Me.cmdP
            .cmdR = Me.cmdR
            .picRemuneracao = Me.picRemuneracao
            .picPessoal = Me.picPessoal
            .picPatronal = Me.picPatronal
            .optRemLiquido = Me.optRemLiquido
            .optRemBruto = Me.optRemBruto
            .fraRemuneracao = Me.fraRemuneracao

        End With

        Return objT

    End Function

#Region "Botoes SulForm"

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

#End Region

    Private Sub cmdN_click() Handles cmdN.Click
        Controlador.cmdN_click()
    End Sub

    Private Sub cmdP_click() Handles cmdP.Click
        Controlador.cmdP_click()
    End Sub

    Private Sub cmdR_click() Handles cmdR.Click
        Controlador.cmdR_click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        ' Removes the borders of the three tab panels so they blend into the form before the
        ' controller runs its load logic.
        picRemuneracao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        picPessoal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        picPatronal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        ' Only picTabs and picRemuneracao are repositioned here; picPessoal and picPatronal keep
        ' whatever Top and Left the designer gave them.
        picTabs.Top = 610
        picRemuneracao.Top = 370
        picTabs.Left = 50
        picRemuneracao.Left = 200
        picRemuneracao.BackColor = System.Drawing.SystemColors.Control
        picPessoal.BackColor = System.Drawing.SystemColors.Control
        picPatronal.BackColor = System.Drawing.SystemColors.Control

        ' Runs after the layout changes above, so the controller's load code works on the adjusted
        ' panels.
        Controlador.Form_Load()

    End Sub

    Private Sub optRemBruto_Click() Handles optRemBruto.Click
        Controlador.optRemBruto_Click()
    End Sub

    Private Sub optRemLiquido_Click() Handles optRemLiquido.click
        Controlador.optRemLiquido_Click()
    End Sub

    ''' <summary>
    ''' PreviousTab comes from the tab strip by reference and is passed straight to the controller.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub

    Private Sub tgrPatronal_CellChange() Handles tgrPatronal.CellChange
        Controlador.tgrPatronal_CellChange()
    End Sub

    Private Sub tgrPatronal_Click() Handles tgrPatronal.Click
        Controlador.tgrPatronal_Click()
    End Sub

    Private Sub tgrPatronal_ButtonClick() Handles tgrPatronal.ButtonClick
        Controlador.tgrPatronal_ButtonClick()
    End Sub

    ''' <summary>
    ''' ColumnChange is handled for tgrPatronal only; the other two grids have no handler for it.
    ''' </summary>
    Private Sub tgrPatronal_ColumnChange() Handles tgrPatronal.ColumnChange
        Controlador.tgrPatronal_ColumnChange()
    End Sub

    Private Sub tgrPatronal_Enter() Handles tgrPatronal.Enter
        Controlador.tgrPatronal_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift arrive ByRef, so the controller receives the same key values the grid
    ''' raised.
    ''' </summary>
    Private Sub tgrPatronal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrPatronal.KeyDown
        Controlador.tgrPatronal_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrPatronal_RowInsert(ByVal Row As Integer) Handles tgrPatronal.RowInsert
        Controlador.tgrPatronal_RowInsert(Row)
    End Sub

    Private Sub tgrPatronal_RowDelete(ByVal Row As Integer) Handles tgrPatronal.RowDelete
        Controlador.tgrPatronal_RowDelete(Row)
    End Sub

    Private Sub tgrPessoal_CellChange() Handles tgrPessoal.CellChange
        Controlador.tgrPessoal_CellChange()
    End Sub

    Private Sub tgrPessoal_Click() Handles tgrPessoal.Click
        Controlador.tgrPessoal_Click()
    End Sub

    Private Sub tgrPessoal_ButtonClick() Handles tgrPessoal.ButtonClick
        Controlador.tgrPessoal_ButtonClick()
    End Sub

    Private Sub tgrPessoal_Enter() Handles tgrPessoal.Enter
        Controlador.tgrPessoal_Enter()
    End Sub

    Private Sub tgrPessoal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrPessoal.KeyDown
        Controlador.tgrPessoal_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrPessoal_RowInsert(ByVal Row As Integer) Handles tgrPessoal.RowInsert
        Controlador.tgrPessoal_RowInsert(Row)
    End Sub

    Private Sub tgrPessoal_RowDelete(ByVal Row As Integer) Handles tgrPessoal.RowDelete
        Controlador.tgrPessoal_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' The handler name's capital T does not matter, because Visual Basic identifiers ignore case
    ''' and Handles binds to tgrRemuneracao.
    ''' </summary>
    Private Sub TgrRemuneracao_CellChange() Handles tgrRemuneracao.CellChange
        Controlador.TgrRemuneracao_CellChange()
    End Sub

    Private Sub TgrRemuneracao_Click() Handles tgrRemuneracao.Click
        Controlador.TgrRemuneracao_Click()
    End Sub

    Private Sub TgrRemuneracao_ButtonClick() Handles tgrRemuneracao.ButtonClick
        Controlador.TgrRemuneracao_ButtonClick()
    End Sub

    Private Sub TgrRemuneracao_Enter() Handles tgrRemuneracao.Enter
        Controlador.TgrRemuneracao_Enter()
    End Sub

    Private Sub TgrRemuneracao_RowInsert(ByVal Row As Integer) Handles tgrRemuneracao.RowInsert
        Controlador.TgrRemuneracao_RowInsert(Row)
    End Sub

    Private Sub TgrRemuneracao_RowDelete(ByVal Row As Integer) Handles tgrRemuneracao.RowDelete
        Controlador.TgrRemuneracao_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Raised before the tab switch; NextTab and Cancel are forwarded by reference so the
    ''' controller sees the target tab and the cancel flag.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
