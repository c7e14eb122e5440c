' Hosts the emission screen's controls but keeps no logic of its own: every event handler forwards
' to a single clrEmite controller. The controller is created lazily on first use of the
' Controlador property, receiving the form and references to its controls, and the same instance
' serves every later event. ByRef event arguments are passed straight through, so values or cancel
' flags the controller sets reach the control that raised the event.
Imports SUControls

Partial Class frmEmite
    Implements SULibrary.ISUFormControlado(Of clrEmite)

    ''' <summary>
    ''' Holds the cached controller; it is Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrEmite
    Public ReadOnly Property Controlador() As clrEmite Implements SULibrary.ISUFormControlado(Of clrEmite).Controlador
        Get
            ' Every handler reads Controlador, so the first event to fire creates the controller,
            ' and every later read returns that same instance instead of creating another.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    
    Public Function CriaAssociaControlador() As clrEmite Implements ISUFormControlado(Of clrEmite).CriaAssociaControlador
        ' The controller gets the form plus seventeen control references. The With block assigns
        ' these only after the clrEmite constructor returns, so the constructor cannot use them
        ' yet.
        Return New clrEmite(Me) With {
            .mskDtEmissaoAte = Me.mskDtEmissaoAte, 
            .mskDtEmissao = Me.mskDtEmissao, 
            .trgmatricula = Me.trgmatricula, 
            .sbbButtonBar = Me.sbbButtonBar, 
            .chkReimpressao = Me.chkReimpressao, 
            .fraControle = Me.fraControle, 
            .optSimula = Me.optSimula, 
            .optAtualiza = Me.optAtualiza, 
            .fraEmissao = Me.fraEmissao, 
            .picTabs = Me.picTabs, 
            .mskCdTexto = Me.mskCdTexto, 
            .txtDsObservacao = Me.txtDsObservacao, 
            .msknrVias = Me.msknrVias, 
            .mskdtCompetencia = Me.mskdtCompetencia, 
            .chkResultado = Me.chkResultado, 
            .picDados = Me.picDados, 
            .picFaixa = Me.picFaixa
        }
    End Function
    
    Private Sub chkReimpressao_Leave() Handles chkReimpressao.Leave
        Controlador.chkReimpressao_Leave
    End Sub
    
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    
    Private Sub mskDtEmissao_ButtonClick() Handles mskDtEmissao.ButtonClick
        Controlador.mskDtEmissao_ButtonClick
    End Sub
    
    Private Sub mskCdTexto_ButtonClick() Handles mskCdTexto.ButtonClick
        Controlador.mskCdTexto_ButtonClick
    End Sub
    
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime
    End Sub
    
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa
    End Sub
    
    Private Sub Form_Load()
        Controlador.Form_Load
    End Sub
    
    Private Sub Form_Paint()
        Controlador.Form_Paint
    End Sub
    
    ''' <summary>
    ''' Cancel is ByRef, so a value the controller assigns comes back to this handler's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    
    Private Sub mskCdTexto_Leave() Handles mskCdTexto.Leave
        Controlador.mskCdTexto_Leave
    End Sub
    
    Private Sub mskDtEmissao_Leave() Handles mskDtEmissao.Leave
        Controlador.mskDtEmissao_Leave
    End Sub
    
    Private Sub mskDtEmissaoAte_Enter() Handles mskDtEmissaoAte.Enter
        Controlador.mskDtEmissaoAte_Enter
    End Sub
    
    Private Sub mskDtEmissaoAte_Leave() Handles mskDtEmissaoAte.Leave
        Controlador.mskDtEmissaoAte_Leave
    End Sub
    
    Private Sub msknrVias_Enter() Handles msknrVias.Enter
        Controlador.msknrVias_Enter
    End Sub
    
    Private Sub msknrVias_Leave() Handles msknrVias.Leave
        Controlador.msknrVias_Leave
    End Sub
    
    Private Sub optAtualiza_Leave() Handles optAtualiza.Leave
        Controlador.optAtualiza_Leave
    End Sub
    
    Private Sub optSimula_Leave() Handles optSimula.Leave
        Controlador.optSimula_Leave
    End Sub
    
    Private Sub trgMatricula_CellChange() Handles trgmatricula.CellChange
        Controlador.trgMatricula_CellChange
    End Sub
    
    Private Sub trgmatricula_Click() Handles trgmatricula.Click
        Controlador.trgmatricula_Click
    End Sub
    
    Private Sub TrgMatricula_ColumnChange() Handles trgmatricula.ColumnChange
        ' Only when the grid's current column index is 7 is HelpContextID changed; other columns
        ' keep their earlier value. The controller is called after the check in every case.
        Dim LastCol As Integer = trgmatricula.ColumnIndex
        If LastCol = 7 Then trgmatricula.HelpContextID = 337080
        Controlador.TrgMatricula_ColumnChange
    End Sub
    
    ''' <summary>
    ''' Value is ByRef, so whatever the controller assigns for this Row and Col goes back to the
    ''' grid's Fetch event.
    ''' </summary>
    Private Sub trgMatricula_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgmatricula.Fetch
        Controlador.trgMatricula_Fetch(Row, Col, Value)
    End Sub
    
    Private Sub trgMatricula_Enter() Handles trgmatricula.Enter
        Controlador.trgMatricula_Enter
    End Sub
    
    Private Sub trgMatricula_RowInsert(Row As Integer) Handles trgmatricula.RowInsert
        Controlador.trgMatricula_RowInsert(Row)
    End Sub
    
    Private Sub trgMatricula_RowDelete(Row As Integer) Handles trgmatricula.RowDelete
        Controlador.trgMatricula_RowDelete(Row)
    End Sub
    
    ''' <summary>
    ''' Value and Cancel are ByRef, so the controller can reject or change the edited cell and the
    ''' grid sees the result.
    ''' </summary>
    Private Sub trgMatricula_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgmatricula.CellValidate
        Controlador.trgMatricula_CellValidate(Row, Col, Value, Cancel)
    End Sub
    
    Private Sub txtDsObservacao_Leave() Handles txtDsObservacao.Leave
        Controlador.txtDsObservacao_Leave
    End Sub
    
    ''' <summary>
    ''' NextTab and Cancel are ByRef, so the controller can redirect or block the tab switch.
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
