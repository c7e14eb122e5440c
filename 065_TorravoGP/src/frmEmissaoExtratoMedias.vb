' Windows form for issuing the averages statement that holds no logic of its own: every event
' handler passes straight to a clrEmissaoExtratoMedias controller. The controller is built on
' first use of Controlador and is given references to the form's combo boxes, masked fields, check
' box, button bar and grid, so it reads and changes them directly. All handlers reach it through
' Controlador, so whichever event fires first creates it.
Imports Torravo.GP.Comum
Imports SuControls
Imports SuLibrary

Public Class frmEmissaoExtratoMedias
    Inherits frmBase
    Implements ISUFormControlado(Of clrEmissaoExtratoMedias)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read, then is reused for the
    ''' life of the form.
    ''' </summary>
    Private glfControlador As clrEmissaoExtratoMedias

    ''' <summary>
    ''' Runs InitializeComponents, which keeps the base ObjectIsInitializing flag raised while the
    ''' designer code builds the controls and clears it afterwards.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador() As clrEmissaoExtratoMedias Implements ISUFormControlado(Of clrEmissaoExtratoMedias).Controlador
        Get
            ' Lazy creation: the first handler to fire builds and stores the controller, and later
            ' calls get the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()

            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrEmissaoExtratoMedias Implements ISUFormControlado(Of clrEmissaoExtratoMedias).CriaAssociaControlador
        ' The controller gets the form plus references to its controls through an object
        ' initializer; a control it must use has to be added to this list.
        Return New clrEmissaoExtratoMedias(Me) With _
    {.cboSqCalculo = cboSqCalculo, _
    .mskcdTipoMedia = mskcdTipoMedia, _
    .cboTpCalculo = cboTpCalculo, _
    .mskDtAte = mskDtAte, _
    .chkSomenteProgramacao = chkSomenteProgramacao, _
    .sbbButtonBar = sbbButtonBar, _
    .mskDtDe = mskDtDe, _
    .trgVerbas = trgVerbas}
    End Function

    Private Sub cboSqCalculo_Enter() Handles cboSqCalculo.Enter
        Controlador.cboSqCalculo_Enter()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdTipoMedia_ButtonClick() Handles mskcdTipoMedia.ButtonClick
        Controlador.mskcdTipoMedia_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference, so a value the controller assigns reaches whatever raised
    ''' Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdTipoMedia_Leave() Handles mskcdTipoMedia.Leave
        Controlador.mskcdTipoMedia_Leave()
    End Sub

    Private Sub mskDtAte_Change() Handles mskDtAte.Change
        Controlador.mskDtAte_Change()
    End Sub

    Private Sub trgVerbas_CellChange() Handles trgVerbas.CellChange
        Controlador.trgVerbas_CellChange()
    End Sub

    Private Sub trgVerbas_Click() Handles trgVerbas.Click
        Controlador.trgVerbas_Click()
    End Sub

    Private Sub trgVerbas_ButtonClick() Handles trgVerbas.ButtonClick
        Controlador.trgVerbas_ButtonClick()
    End Sub

    Private Sub trgVerbas_ColumnChange() Handles trgVerbas.ColumnChange
        Controlador.trgVerbas_ColumnChange()
    End Sub

    Private Sub trgVerbas_Enter() Handles trgVerbas.Enter
        Controlador.trgVerbas_Enter()

    End Sub

    ''' <summary>
    ''' The row index from the grid is passed on unchanged; RowDelete below does the same.
    ''' </summary>
    Private Sub trgVerbas_RowInsert(ByVal Row As Integer) Handles trgVerbas.RowInsert
        Controlador.trgVerbas_RowInsert(Row)

    End Sub

    Private Sub trgVerbas_RowDelete(ByVal Row As Integer) Handles trgVerbas.RowDelete
        Controlador.trgVerbas_RowDelete(Row)

    End Sub
End Class
