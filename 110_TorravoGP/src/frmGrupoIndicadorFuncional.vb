''' <summary>
''' Gives the form's behaviour to a controller: every event handler shown here passes the call to a
''' method of the same name on a clrGrupoIndicadorFuncional. The controller is created on first use
''' and receives this form and its controls, so from then on both share the same control objects.
''' The form keeps only wiring and holds no state of its own beyond the controller reference.
''' </summary>
Public Class frmGrupoIndicadorFuncional
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrGrupoIndicadorFuncional)

    ''' <summary>
    ''' Stays Nothing until the Controlador property is first read, and then holds the one
    ''' controller for the life of the form.
    ''' </summary>
    Private glfControlador As clrGrupoIndicadorFuncional

    <ComponentModel.Browsable(False)>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Controlador As clrGrupoIndicadorFuncional Implements SULibrary.ISUFormControlado(Of clrGrupoIndicadorFuncional).Controlador
        Get
            ' Lazy creation means whichever handler runs first builds the controller. Because the
            ' current control references are copied into it at that moment, this must happen after
            ' the designer code has created the controls, or the controller would keep Nothing for
            ' them.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrGrupoIndicadorFuncional Implements SULibrary.ISUFormControlado(Of clrGrupoIndicadorFuncional).CriaAssociaControlador
        ' The With initializer assigns each control field once, at construction. Replacing a
        ' control on the form later would not update the controller's copy.
        Return New clrGrupoIndicadorFuncional(Me) With {
                .chkinAgruparHierarquia = chkinAgruparHierarquia,
                .trgSequencia = trgSequencia,
                .mskcdIndicador = mskcdIndicador,
                .txtDsIndicador = txtDsIndicador,
                .sbbButtonBar = sbbButtonBar,
                .cmdIndicadorAnterior = cmdIndicadorAnterior,
                .cmdPrimeiroIndicador = cmdPrimeiroIndicador,
                .cmdProximoIndicador = cmdProximoIndicador,
                .cmdUltimoIndicador = cmdUltimoIndicador
                }
    End Function

    Private Sub chkinAgruparHierarquia_Leave() Handles chkinAgruparHierarquia.Leave
        Controlador.chkinAgruparHierarquia_Leave()
    End Sub

    Private Sub mskcdIndicador_ButtonClick() Handles mskcdIndicador.ButtonClick
        Controlador.mskcdIndicador_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar raises Exclui, Grava, Imprime and Limpa as separate events, and each maps
    ''' one-to-one onto a controller method.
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
    ''' The row index from the grid is passed on unchanged, for both insert and delete.
    ''' </summary>
    Private Sub trgSequencia_RowInsert(Row As Integer) Handles trgSequencia.RowInsert
        Controlador.trgSequencia_RowInsert(Row)
    End Sub

    Private Sub trgSequencia_RowDelete(Row As Integer) Handles trgSequencia.RowDelete
        Controlador.trgSequencia_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef here, so a change made by the controller reaches the grid only if the
    ''' controller's own parameter is also ByRef.
    ''' </summary>
    Private Sub trgSequencia_KeyPress(ByRef KeyAscii As System.Int16) Handles trgSequencia.KeyPress
        Controlador.trgSequencia_KeyPress(KeyAscii)
    End Sub

    Private Sub txtDsIndicador_Leave() Handles txtDsIndicador.Leave
        Controlador.txtDsIndicador_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
