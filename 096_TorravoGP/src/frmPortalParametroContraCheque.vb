' Connects a parameter-maintenance form to its controller, so that the form itself holds no logic.
' On first use, the controller is built and given references to the form's grids, masked fields,
' combos, labels, button bar and tab control. Each event handler then forwards to the controller
' method of the same name. Key and tab events pass their ByRef arguments through, so the
' controller's changes reach the caller.
Partial Public Class frmPortalParametroContraCheque

#Region "Controlador"
    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read, and after
    ''' that it holds the one controller instance the form uses.
    ''' </summary>
    Private glfControlador As clrPortalParametroContraCheque
    ''' <summary>
    ''' Creates the controller lazily, so whichever event or call touches Controlador first creates
    ''' it, and later reads return that same instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrPortalParametroContraCheque Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrPortalParametroContraCheque).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' The object initializer assigns the control references only after the constructor has run, so
    ''' the controller's constructor receives just Me and must not rely on these fields. Any new
    ''' control the controller needs must be added to this list, or that field stays unset.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrPortalParametroContraCheque Implements SULibrary.ISUFormControlado(Of clrPortalParametroContraCheque).CriaAssociaControlador
        Return New clrPortalParametroContraCheque(Me) With {.trgBases = trgBases, .sbbButtonBar = sbbButtonBar, .mskCdNivel = mskCdNivel, .mskCdModeloContracheque = mskCdModeloContracheque, .mskCdMensagemGeral = mskCdMensagemGeral, .mskCdMensagemAniversario = mskCdMensagemAniversario, .mskDtCompetencia = mskDtCompetencia, .cboTpCalculo = cboTpCalculo, .cboSqCalculo = cboSqCalculo, .trgVerbas = trgVerbas, .lblTipoCalculo = lblTipoCalculo, .lblSequenciaHabilitacao = lblSequenciaHabilitacao, .cmdNavegaTab = cmdNavegaTab, .lbldsBase = lbldsBase, .tabParametros = tabParametros}
    End Function
#End Region

#Region "Métodos de conexão com clrPortalParametroContraCheque"

    ''' <summary>
    ''' The handlers below pass no event arguments on, so the controller reads any state it needs
    ''' directly from the control fields assigned in CriaAssociaControlador.
    ''' </summary>
    Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
        Controlador.cboSqCalculo_Leave()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub cmdNavegaTab_Enter() Handles cmdNavegaTab.Enter
        Controlador.cmdNavegaTab_Enter()
    End Sub

    Private Sub mskCdMensagemAniversario_ButtonClick() Handles mskCdMensagemAniversario.ButtonClick
        Controlador.mskCdMensagemAniversario_ButtonClick()
    End Sub

    Private Sub mskCdMensagemAniversario_Leave() Handles mskCdMensagemAniversario.Leave
        Controlador.mskCdMensagemAniversario_Leave()
    End Sub

    Private Sub mskCdMensagemGeral_ButtonClick() Handles mskCdMensagemGeral.ButtonClick
        Controlador.mskCdMensagemGeral_ButtonClick()
    End Sub

    Private Sub mskCdMensagemGeral_Leave() Handles mskCdMensagemGeral.Leave
        Controlador.mskCdMensagemGeral_Leave()
    End Sub

    Private Sub mskCdModeloContracheque_ButtonClick() Handles mskCdModeloContracheque.ButtonClick
        Controlador.mskCdModeloContracheque_ButtonClick()
    End Sub

    Private Sub mskCdModeloContracheque_Leave() Handles mskCdModeloContracheque.Leave
        Controlador.mskCdModeloContracheque_Leave()
    End Sub

    Private Sub mskcdnivel_ButtonClick() Handles mskCdNivel.ButtonClick
        Controlador.mskcdnivel_ButtonClick()
    End Sub

    Private Sub mskCdNivel_Enter() Handles mskCdNivel.Enter
        Controlador.mskCdNivel_Enter()
    End Sub

    Private Sub mskcdNivel_Leave() Handles mskCdNivel.Leave
        Controlador.mskcdNivel_Leave()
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
    ''' KeyAscii is passed ByRef, so a value the controller writes, such as a changed or zeroed key
    ''' code, is what the caller sees afterwards.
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
    ''' The grid's row index goes to the controller unchanged, and the controller decides how to
    ''' handle removal of that row.
    ''' </summary>
    Private Sub trgVerbas_RowDelete(ByVal Row As Integer) Handles trgVerbas.RowDelete
        Controlador.trgVerbas_RowDelete(Row)
    End Sub

    Private Sub trgVerbas_Enter() Handles trgVerbas.Enter
        Controlador.trgVerbas_Enter()
    End Sub

    ''' <summary>
    ''' Forwards the index of the newly inserted row, so the controller can set up that row's cells.
    ''' </summary>
    Private Sub trgVerbas_RowInsert(ByVal Row As Integer) Handles trgVerbas.RowInsert
        Controlador.trgVerbas_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are both passed ByRef, so the controller can stop the tab switch by
    ''' setting Cancel or send it to another tab by changing NextTab.
    ''' </summary>
    Private Sub tabParametros_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles tabParametros.Changing
        Controlador.tabParametros_Changing(NextTab, Cancel)
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        Me.InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
