''' <summary>
''' Connects the form's controls to a controller object that holds the screen's behavior. The
''' controller is built on the first read of the Controlador property, receiving the form and a
''' reference to each control, and is then kept in a field and reused. Every event handler forwards
''' to the controller method of the same name, passing on only the grid's row index for row insert
''' and delete. The InitializeComponents override sets the base class's ObjectIsInitializing flag to
''' True while InitializeComponent runs and back to False afterwards.
''' </summary>
Public Class frmTCSPParametrizacaoCargos
    Implements SULibrary.ISUFormControlado(Of clrTCSPParametrizacaoCargos)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read, then holds the one
    ''' instance every handler forwards to.
    ''' </summary>
    Private glfControlador As clrTCSPParametrizacaoCargos

    Public ReadOnly Property Controlador() As clrTCSPParametrizacaoCargos Implements SULibrary.ISUFormControlado(Of clrTCSPParametrizacaoCargos).Controlador
        Get
            ' The first event or caller that reads Controlador builds the controller, so later
            ' reads reuse the same object and whatever state it keeps between events.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller on each call without storing it; only the Controlador getter caches
    ''' the result, so a direct call yields an instance the form's handlers never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTCSPParametrizacaoCargos Implements ISUFormControlado(Of clrTCSPParametrizacaoCargos).CriaAssociaControlador
        ' The controller gets the form plus a reference to each control it works with, so it reads
        ' and changes the controls directly; a control it must touch has to be assigned here, or
        ' its property on the controller stays unset.
        Return New clrTCSPParametrizacaoCargos(Me) With {.sbbButtonBar = Me.sbbButtonBar, _
                                                         .txtdsCargoTCE = Me.txtdsCargoTCE, _
                                                         .tgrnrCampo = Me.tgrnrCampo, _
                                                         .mskcdGrupo = Me.mskcdGrupo, _
                                                         .mskcdcargotce = Me.mskcdcargotce, _
                                                         .cmdanteriorcargo = Me.cmdanteriorcargo, _
                                                         .cmdAnterior = Me.cmdAnterior, _
                                                         .txtDsgrupo = Me.txtDsgrupo, _
                                                         .Command1 = Me.Command1, _
                                                         .cmdprimeiroCargo = Me.cmdprimeiroCargo, _
                                                         .cmdproximocargo = Me.cmdproximocargo, _
                                                         .cmdultimocargo = Me.cmdultimocargo, _
                                                         .OptComissao = Me.OptComissao, _
                                                         .OptContratados = Me.OptContratados, _
                                                         .OptPermanente = Me.OptPermanente, _
                                                         .txtdsObs = Me.txtdsObs, _
                                                         .cmdPrimeiro = Me.cmdPrimeiro, _
                                                         .cmdProximo = Me.cmdProximo, _
                                                         .cmdUltimo = Me.cmdUltimo _
                                                                   }
    End Function


    ''' <summary>
    ''' Each handler below takes no event arguments and only forwards to the controller method of
    ''' the same name, so behavior changes belong in the controller.
    ''' </summary>
    Private Sub cmdAnteriorCArgo_Click() Handles cmdanteriorcargo.Click
        Controlador.cmdAnteriorCArgo_Click()
    End Sub

    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Controlador.cmdAnterior_Click()
    End Sub

    Private Sub Command1_Click() Handles Command1.Click
        Controlador.Command1_Click()
    End Sub

    ''' <summary>
    ''' The cargo code box forwards four separate events (Change, Click, ButtonClick and Leave),
    ''' each to its own controller method.
    ''' </summary>
    Private Sub mskcdcargotce_Change() Handles mskcdcargotce.Change
        Controlador.mskcdcargotce_Change()
    End Sub

    Private Sub mskcdcargotce_Click() Handles mskcdcargotce.Click
        Controlador.mskcdcargotce_Click()
    End Sub

    Private Sub mskcdcargotce_ButtonClick() Handles mskcdcargotce.ButtonClick
        Controlador.mskcdcargotce_ButtonClick()
    End Sub

    Private Sub mskcdcargotce_Leave() Handles mskcdcargotce.Leave
        Controlador.mskcdcargotce_Leave()
    End Sub

    Private Sub mskcdGrupo_ButtonClick() Handles mskcdGrupo.ButtonClick
        Controlador.mskcdGrupo_ButtonClick()
    End Sub

    Private Sub OptComissao_Leave() Handles OptComissao.Leave
        Controlador.OptComissao_Leave()
    End Sub

    Private Sub OptContratados_Leave() Handles OptContratados.Leave
        Controlador.OptContratados_Leave()
    End Sub

    Private Sub OptPermanente_Leave() Handles OptPermanente.Leave
        Controlador.OptPermanente_Leave()
    End Sub

    ''' <summary>
    ''' The button bar raises Exclui, Grava and Limpa as its own events; each is passed to the
    ''' controller unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroCargo_click() Handles cmdprimeiroCargo.Click
        Controlador.cmdPrimeiroCargo_click()
    End Sub

    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Controlador.cmdPrimeiro_Click()
    End Sub

    Private Sub cmdProximoCargo_Click() Handles cmdproximocargo.Click
        Controlador.cmdProximoCargo_Click()
    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Controlador.cmdProximo_Click()
    End Sub

    Private Sub cmdUltimoCargo_Click() Handles cmdultimocargo.Click
        Controlador.cmdUltimoCargo_Click()
    End Sub

    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Controlador.cmdUltimo_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdGrupo_Leave() Handles mskcdGrupo.Leave
        Controlador.mskcdGrupo_Leave()
    End Sub

    Private Sub tgrnrCampo_CellChange() Handles tgrnrCampo.CellChange
        Controlador.tgrnrCampo_CellChange()
    End Sub

    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Controlador.tgrnrCampo_Click()
    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Controlador.tgrnrCampo_ButtonClick()
    End Sub

    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        Controlador.tgrnrCampo_Enter()
    End Sub

    ''' <summary>
    ''' The grid's row index is passed straight through, so the controller sees the same Row value
    ''' the grid raised for the inserted or deleted row.
    ''' </summary>
    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Controlador.tgrnrCampo_RowInsert(Row)
    End Sub

    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Controlador.tgrnrCampo_RowDelete(Row)
    End Sub

    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        Controlador.tgrnrCampo_Leave()
    End Sub

    Private Sub txtdsCargoTCE_Leave() Handles txtdsCargoTCE.Leave
        Controlador.txtdsCargoTCE_Leave()
    End Sub

    ''' <summary>
    ''' The group description box's Leave goes to the controller like the other fields.
    ''' </summary>
    Private Sub txtDsgrupo_Leave() Handles txtDsgrupo.Leave
        Controlador.txtDsgrupo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
