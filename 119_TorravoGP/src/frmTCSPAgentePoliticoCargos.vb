' A form whose control events are each handed to a controller of type clrTCSPAgentePoliticoCargos,
' which does the actual work. The controller is created on first use of Controlador and is given
' the form plus its agent field, description box, button bar, grid and four navigation buttons.
' Every handler reaches the controller through that property, so whichever event fires first
' (normally Load) builds it, and later events reuse the same instance. Only the grid column-change
' handler adds logic of its own.
Partial Class frmTCSPAgentePoliticoCargos
    Implements SULibrary.ISUFormControlado(Of clrTCSPAgentePoliticoCargos)

    ''' <summary>
    ''' Backing field for Controlador; stays Nothing until the property is first read.
    ''' </summary>
    Dim glfControlador As clrTCSPAgentePoliticoCargos
    Public ReadOnly Property Controlador As clrTCSPAgentePoliticoCargos Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCSPAgentePoliticoCargos).Controlador
        Get
            ' Lazy creation means the controller is built once per form and cached here.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrTCSPAgentePoliticoCargos Implements SULibrary.ISUFormControlado(Of clrTCSPAgentePoliticoCargos).CriaAssociaControlador
        ' Each call returns a new controller that holds references to this form's own control
        ' instances, so it can read and change them directly. Calling this method directly does
        ' not replace the cached one.
        Return New clrTCSPAgentePoliticoCargos(Me) With {.cmdAnterior = cmdAnterior, .mskcdAgente = mskcdAgente, .txtDsAgente = txtDsAgente, .sbbButtonBar = sbbButtonBar, .tgrnrCampo = tgrnrCampo, .cmdPrimeiro = cmdPrimeiro, .cmdProximo = cmdProximo, .cmdUltimo = cmdUltimo}
    End Function

#Region "Métodos de Interface"

    ''' <summary>
    ''' These handlers only pass the event on; all behaviour lives in the controller's method of the
    ''' same name.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Me.Controlador.cmdAnterior_Click()
    End Sub

    Private Sub mskcdAgente_ButtonClick() Handles mskcdAgente.ButtonClick
        Me.Controlador.mskcdAgente_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Me.Controlador.cmdPrimeiro_Click()
    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Me.Controlador.cmdProximo_Click()
    End Sub

    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Me.Controlador.cmdUltimo_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub

    Private Sub mskcdAgente_Leave() Handles mskcdAgente.Leave
        Me.Controlador.mskcdAgente_Leave()
    End Sub


    Private Sub tgrnrCampo_CellChange() Handles tgrnrCampo.CellChange
        Me.Controlador.tgrnrCampo_CellChange()
    End Sub

    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Me.Controlador.tgrnrCampo_Click()
    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Me.Controlador.tgrnrCampo_ButtonClick()
    End Sub

    Private Sub tgrnrCampo_ColumnChange() Handles tgrnrCampo.ColumnChange
        Try
            ' The controller runs first, then help context is set by column: columns 1 and 2 both
            ' get 325040, and any other index keeps its previous value.
            Call Me.Controlador.tgrnrCampo_ColumnChange()
            Select Case Me.tgrnrCampo.ColumnIndex
                Case 1
                    tgrnrCampo.HelpContextID = 325040
                Case 2
                    tgrnrCampo.HelpContextID = 325040
            End Select
        Catch ex As Exception
            ' An exception from the controller or from the assignment is reported through
            ' supTrataErro using the Err object.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        Me.Controlador.tgrnrCampo_Enter()
    End Sub

    ''' <summary>
    ''' The inserted row index is passed on unchanged; RowDelete below does the same.
    ''' </summary>
    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Me.Controlador.tgrnrCampo_RowInsert(Row)
    End Sub
    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Me.Controlador.tgrnrCampo_RowDelete(Row)
    End Sub

    Private Sub txtDsAgente_Leave() Handles txtDsAgente.Leave
        Me.Controlador.txtDsAgente_Leave()
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True

        InitializeComponent()

        Me.ObjectIsInitializing = False
    End Sub

End Class
