' Forwards the form's events to a controller object that holds the screen's logic: button bar
' actions, the mskDtCompetencia mask, the two calculation combos and the trgVerbas grid. The
' controller is built on first access of Controlador and receives the form together with
' references to its grids, combos, mask, button bar and labels, so both sides work on the same
' control instances. Each handler calls the controller method of the same name, passing row
' indexes and the key code through unchanged.
Partial Public Class frmParametroContraChequeIntranetVerbas
    Implements SULibrary.ISUFormControlado(Of clrParametroContraChequeIntranetVerbas)

    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read and is then reused for
    ''' every later call.
    ''' </summary>
    Private glfControlador As clrParametroContraChequeIntranetVerbas

    Public ReadOnly Property Controlador() As clrParametroContraChequeIntranetVerbas Implements SULibrary.ISUFormControlado(Of clrParametroContraChequeIntranetVerbas).Controlador
        Get
            ' Lazy creation: whichever event or caller reads the property first builds the
            ' controller, so the controls must already exist by then or Nothing would be copied
            ' into it.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrParametroContraChequeIntranetVerbas Implements ISUFormControlado(Of clrParametroContraChequeIntranetVerbas).CriaAssociaControlador
        ' The object initializer copies the current control references once; a control replaced
        ' afterwards would not be seen by the controller.
        Return New clrParametroContraChequeIntranetVerbas(Me) With {.trgBases = Me.trgBases, .mskDtCompetencia = Me.mskDtCompetencia, .cboTpCalculo = Me.cboTpCalculo, .cboSqCalculo = Me.cboSqCalculo, .sbbButtonBar = Me.sbbButtonBar, .trgVerbas = Me.trgVerbas, .Label4 = Me.Label4, .Label1 = Me.Label1, .lbldsBase = Me.lbldsBase}
    End Function

    Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
        Controlador.cboSqCalculo_Leave()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub mskDtCompetencia_ButtonClick() Handles mskDtCompetencia.ButtonClick
        Controlador.mskDtCompetencia_ButtonClick()
    End Sub

    Private Sub mskDtCompetencia_Enter() Handles mskDtCompetencia.Enter
        Controlador.mskDtCompetencia_Enter()
    End Sub

    Private Sub mskDtCompetencia_Leave() Handles mskDtCompetencia.Leave
        Controlador.mskDtCompetencia_Leave()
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

    ''' <summary>
    ''' KeyAscii is ByRef here, so a change the controller makes through its own ByRef parameter
    ''' reaches the caller.
    ''' </summary>
    Private Sub Form_KeyPress(ByRef KeyAscii As Short)
        Controlador.Form_KeyPress(KeyAscii)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub trgVerbas_CellChange() Handles trgVerbas.CellChange
        Controlador.trgVerbas_CellChange()
    End Sub

    Private Sub trgVerbas_ButtonClick() Handles trgVerbas.ButtonClick
        Controlador.trgVerbas_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row is the grid's row index from the event, forwarded as is; the insert handler below does
    ''' the same.
    ''' </summary>
    Private Sub trgVerbas_RowDelete(Row As Integer) Handles trgVerbas.RowDelete
        Controlador.trgVerbas_RowDelete(Row)
    End Sub

    Private Sub trgVerbas_Enter() Handles trgVerbas.Enter
        Controlador.trgVerbas_Enter()
    End Sub

    Private Sub trgVerbas_RowInsert(Row As Integer) Handles trgVerbas.RowInsert
        Controlador.trgVerbas_RowInsert(Row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
