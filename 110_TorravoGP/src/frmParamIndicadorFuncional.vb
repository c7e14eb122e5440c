''' <summary>
''' A parameter form for functional indicators whose event handlers contain no logic of their own.
''' Each control event is forwarded to a controller object, which is created on first use and then
''' reused. When the controller is created, it receives this form and references to the indicator
''' masks, the table combo, the sequence grid, the button bar and the four navigation buttons. From
''' then on, all reading and writing of those controls happens in the controller, and all handlers
''' share its state.
''' </summary>
Public Class frmParamIndicadorFuncional
    Implements SULibrary.ISUFormControlado(Of clrParamIndicadorFuncional)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first event or caller reads the
    ''' property.
    ''' </summary>
    Private glfControlador As clrParamIndicadorFuncional
    Public ReadOnly Property Controlador As clrParamIndicadorFuncional Implements SULibrary.ISUFormControlado(Of clrParamIndicadorFuncional).Controlador
        Get
            ' Lazy creation means only one controller exists per form instance. If a new one were
            ' built on each access, state kept between events (such as the current indicator or
            ' grid row) would be lost.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrParamIndicadorFuncional Implements SULibrary.ISUFormControlado(Of clrParamIndicadorFuncional).CriaAssociaControlador
        ' The control references are read when this runs, so the controller works on the same
        ' control instances the user sees on this form.
        Return New clrParamIndicadorFuncional(Me) With {
            .Tabela = Tabela,
            .mskcdIndicador = mskcdIndicador,
            .cboTabela = cboTabela,
            .trgSequencia = trgSequencia,
            .sbbButtonBar = sbbButtonBar,
            .msknrNivel = msknrNivel,
            .lblDsIndicador = lblDsIndicador,
            .cmdIndicadorAnterior = cmdIndicadorAnterior,
            .cmdPrimeiroIndicador = cmdPrimeiroIndicador,
            .cmdProximoIndicador = cmdProximoIndicador,
            .cmdUltimoIndicador = cmdUltimoIndicador
        }
    End Function

    Private Sub cboTabela_Click() Handles cboTabela.Click
        Controlador.cboTabela_Click()
    End Sub

    Private Sub mskcdIndicador_ButtonClick() Handles mskcdIndicador.ButtonClick
        Controlador.mskcdIndicador_ButtonClick()
    End Sub

    Private Sub msknrNivel_ButtonClick() Handles msknrNivel.ButtonClick
        Controlador.msknrNivel_ButtonClick()
    End Sub

    Private Sub msknrNivel_Leave() Handles msknrNivel.Leave
        Controlador.msknrNivel_Leave()
    End Sub

    ''' <summary>
    ''' Delete, save, print and clear on the button bar are each handled entirely by the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    ''' <summary>
    ''' The first, previous, next and last indicator buttons rely on the controller to move between
    ''' records.
    ''' </summary>
    Private Sub cmdIndicadorAnterior_Click() Handles cmdIndicadorAnterior.Click
        Controlador.cmdIndicadorAnterior_Click()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdPrimeiroIndicador_Click() Handles cmdPrimeiroIndicador.Click
        Controlador.cmdPrimeiroIndicador_Click()
    End Sub
    Private Sub cmdProximoIndicador_Click() Handles cmdProximoIndicador.Click
        Controlador.cmdProximoIndicador_Click()
    End Sub
    Private Sub cmdUltimoIndicador_Click() Handles cmdUltimoIndicador.Click
        Controlador.cmdUltimoIndicador_Click()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub mskcdIndicador_Leave() Handles mskcdIndicador.Leave
        Controlador.mskcdIndicador_Leave()
    End Sub

    Private Sub trgSequencia_CellChange() Handles trgSequencia.CellChange
        Controlador.trgSequencia_CellChange()
    End Sub

    Private Sub trgSequencia_ButtonClick() Handles trgSequencia.ButtonClick
        Controlador.trgSequencia_ButtonClick()
    End Sub
    Private Sub trgSequencia_ColumnChange() Handles trgSequencia.ColumnChange
        Controlador.trgSequencia_ColumnChange()
    End Sub
    Private Sub trgSequencia_Enter() Handles trgSequencia.Enter
        Controlador.trgSequencia_Enter()
    End Sub

    ''' <summary>
    ''' The grid's row index is passed through unchanged for both insert and delete.
    ''' </summary>
    Private Sub trgSequencia_RowInsert(ByVal Row As Integer) Handles trgSequencia.RowInsert
        Controlador.trgSequencia_RowInsert(Row)
    End Sub
    Private Sub trgSequencia_RowDelete(ByVal Row As Integer) Handles trgSequencia.RowDelete
        Controlador.trgSequencia_RowDelete(Row)
    End Sub
    Private Sub trgSequencia_RowChange() Handles trgSequencia.RowChange
        Controlador.trgSequencia_RowChange()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
