' Shows a screen for movements of contract functions, which the class summary ties to the
' CONTRATO_FUNCAO table, while leaving all behaviour to a clrMovimentoFuncao controller. Every
' event handler forwards to a single controller instance that the Controlador property creates on
' first use and caches. When the controller is built it receives references to the form's grids,
' masks, frames, labels and button bar, so that it can work on the screen directly. Show asks that
' controller before the form appears. Only optValor_Click, Form_Load and Form_Unload do anything
' on the form side besides the forwarding call.
Imports SUControls
Imports SULibrary
Imports VBLibrary

'''<summary>
'''O formulário de Movimento de Funções tem como principal objetivo manter a tabela de
'''CONTRATO_FUNCAO no Banco de Dados.
'''</summary>
Partial Public Class frmMovimentoFuncao

    Implements SULibrary.ISUFormControlado(Of clrMovimentoFuncao)

    '''<summary>
    '''A propriedade Obtém uma instância do controlador presenter associado a esta Tela.
    '''</summary>
    '''<value>O controlador desta Tela.</value>
    '''<returns>A instancia do controlador</returns>
    ''' <retorno>A instância do controlador do formulário.</retorno>
    Public ReadOnly Property Controlador As Torravo.GP.clrMovimentoFuncao _
                           Implements SULibrary.ISUFormControlado(Of clrMovimentoFuncao).Controlador
        Get
            ' The controller is cached, so every handler reaches the same clrMovimentoFuncao and
            ' shares whatever state it holds between events.
            If IsNothing(glfControlador) Then
                ' This is the only place whose result is stored, and a direct call to
                ' CriaAssociaControlador elsewhere would build a second, uncached controller.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador

        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing until Controlador is first read, which may be inside Show or inside the first
    ''' event that fires.
    ''' </summary>
    Private glfControlador As clrMovimentoFuncao

    ''' <summary>
    ''' Cria a classe controladora e define os objetos para acesso
    ''' </summary>
    ''' <retorno>A instancia do controlador do Form</retorno>
    Public Function CriaAssociaControlador() As clrMovimentoFuncao _
                     Implements SULibrary.ISUFormControlado(Of clrMovimentoFuncao).CriaAssociaControlador

        ' The object initializer copies each control reference as it stands right now, so the
        ' controls must already exist when Controlador is first read; a control that is still
        ' Nothing would reach the controller as Nothing.
        Return New clrMovimentoFuncao(Me) With
            {
                .trgMovimentoFuncao = Me.trgMovimentoFuncao,
                .sbbButtonBar = Me.sbbButtonBar,
                .mskSqContrato = Me.mskSqContrato,
                .trgMovimentoSeleciona = Me.trgMovimentoSeleciona,
                .mskCargo = Me.mskCargo,
                .mskMotivoSal = Me.mskMotivoSal,
                .cboPagamento = Me.cboPagamento,
                .mskcdSit = Me.mskcdSit,
                .fraSelecao = Me.fraSelecao,
                .fraGera = Me.fraGera,
                .lblTipoPagto = Me.lblTipoPagto,
                .mskLocal = Me.mskLocal,
                .chkGera = Me.chkGera,
                .optMatricula = Me.optMatricula,
                .txtNmFuncionario = Me.txtNmFuncionario,
                .txtCdMatricula = Me.txtCdMatricula,
                .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica,
                .Label1_001 = Me.Label1_001,
                .Label1_003 = Me.Label1_003,
                .Label1_005 = Me.Label1_005,
                .LblNaOrgao = Me.LblNaOrgao,
                .lbldsCargo = Me.lbldsCargo,
                .lbldsFaixaSal = Me.lbldsFaixaSal,
                .optValor = Me.optValor,
                .fraDados = Me.fraDados
            }

    End Function


    ''' <summary>
    ''' ShowDialog sobrecarregado para validações acerca de erros. Caso haja erros, não exibe o formulário.
    ''' </summary>
    ''' <param name="modal">Código do modo de apresentação do formulário.</param>
    ''' <param name="owner">Objeto controle onde o formulário será carregado.</param>
    Public Shadows Sub Show(Optional ByVal modal As Integer = 0, Optional ByVal owner As Windows.Forms.Control = Nothing)
        ' If ValidarAberturaForm returns False, Show returns without displaying anything. Because
        ' the method is Shadows, only calls made through a frmMovimentoFuncao reference pass
        ' through this check.
        If Me.Controlador.ValidarAberturaForm() Then
            MyBase.Show(modal, owner)
        End If
    End Sub

    ''' <summary>
    ''' Like most handlers below, this one holds no logic of its own and calls the controller method
    ''' with the same name.
    ''' </summary>
    Private Sub chkGera_Click() Handles chkGera.Click
        Controlador.chkGera_Click()
    End Sub

    ''' <summary>
    ''' This Sub has no Handles clause, so this declaration alone attaches it to no event.
    ''' </summary>
    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    ''' <summary>
    ''' The arguments are passed ByRef, so any change the controller makes to them goes back to the
    ''' caller.
    ''' </summary>
    Private Sub Form_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Controlador.Form_MouseMove(Button, Shift, x, Y)
    End Sub

    ''' <summary>
    ''' Cancel and UnloadMode are ByRef, so a value the controller writes into Cancel is seen by the
    ''' code that raised the unload query.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub mskCargo_ButtonClick() Handles mskCargo.ButtonClick
        Controlador.mskCargo_ButtonClick()
    End Sub

    Private Sub mskCargo_Leave() Handles mskCargo.Leave
        Controlador.mskCargo_Leave()
    End Sub

    Private Sub mskcdSit_ButtonClick() Handles mskcdSit.ButtonClick
        Controlador.mskcdSit_ButtonClick()
    End Sub

    Private Sub mskcdSit_Leave() Handles mskcdSit.Leave
        Controlador.mskcdSit_Leave()
    End Sub

    Private Sub mskLocal_ButtonClick() Handles mskLocal.ButtonClick
        Controlador.mskLocal_ButtonClick()
    End Sub

    Private Sub mskLocal_Leave() Handles mskLocal.Leave
        Controlador.mskLocal_Leave()
    End Sub

    Private Sub mskMotivoSal_ButtonClick() Handles mskMotivoSal.ButtonClick
        Controlador.mskMotivoSal_ButtonClick()
    End Sub

    Private Sub mskMotivoSal_Leave() Handles mskMotivoSal.Leave
        Controlador.mskMotivoSal_Leave()
    End Sub

    Private Sub optMatricula_Click() Handles optMatricula.Click
        Controlador.optMatricula_Click()
    End Sub

    Private Sub optValor_Click() Handles optValor.Click
        Controlador.optValor_Click()
        ' The controller call sits outside this Try, so its own exceptions are not caught here.
        ' Only the repositioning is guarded: fraSelecao takes fraDados' left edge and a fixed top
        ' of 120.
        Try
            fraSelecao.Left = fraDados.Left
            fraSelecao.Top = 120
        Catch ex As Exception
            ' The error is passed on as the VB Err object rather than the caught exception.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Button bar actions without a dedicated event arrive as a string name, which is forwarded
    ''' unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub trgMovimentoSeleciona_Click() Handles trgMovimentoSeleciona.Click
        Controlador.trgMovimentoSeleciona_Click()
    End Sub

    Private Sub trgMovimentoSeleciona_ButtonClick() Handles trgMovimentoSeleciona.ButtonClick
        Controlador.trgMovimentoSeleciona_ButtonClick()
    End Sub

    Private Sub trgMovimentoSeleciona_ColumnChange() Handles trgMovimentoSeleciona.ColumnChange
        Controlador.trgMovimentoSeleciona_ColumnChange()
    End Sub

    ''' <summary>
    ''' The grid row index is forwarded as received.
    ''' </summary>
    Private Sub trgMovimentoSeleciona_RowDelete(ByVal Row As Integer) _
        Handles trgMovimentoSeleciona.RowDelete
        Controlador.trgMovimentoSeleciona_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Status, Split, Row and Col identify the cell being drawn. FgColor, BgColor and FontStyle are
    ''' ByRef, so the controller decides the cell's look by assigning them.
    ''' </summary>
    Private Sub trgMovimentoSeleciona_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, _
                        ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, _
                           ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) _
           Handles trgMovimentoSeleciona.FetchAttributes
        Controlador.trgMovimentoSeleciona_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgMovimentoSeleciona_RowInsert(ByVal Row As Integer) Handles trgMovimentoSeleciona.RowInsert
        Controlador.trgMovimentoSeleciona_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace the key code the grid goes on to process.
    ''' </summary>
    Private Sub trgMovimentoSeleciona_keyPress(ByRef KeyAscii As Short) Handles trgMovimentoSeleciona.KeyPress
        Controlador.trgMovimentoSeleciona_keyPress(KeyAscii)
    End Sub

    ''' <summary>
    ''' The Exclui, Grava, Imprime and Limpa button bar events each map one-to-one onto the
    ''' controller.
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

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    ''' <summary>
    ''' The controller's load runs first, and only afterwards is bold turned off on cboPagamento, so
    ''' this setting is applied after the controller's setup.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
        Try
            cboPagamento.FontBold = False
        Catch ex As Exception
            ' An error while setting the font is reported through supTrataErro and does not stop
            ' the load.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' The form is hidden before the controller's unload logic runs, so it is already gone from the
    ''' screen while that logic executes. Cancel is forwarded by reference.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Hide()
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' The trgMovimentoFuncao handlers follow the same set of grid events as trgMovimentoSeleciona,
    ''' plus Leave, each forwarding to its own controller method.
    ''' </summary>
    Private Sub TrgMovimentoFuncao_Click() Handles trgMovimentoFuncao.Click
        Controlador.TrgMovimentoFuncao_Click()
    End Sub

    Private Sub trgMovimentoFuncao_ButtonClick() Handles trgMovimentoFuncao.ButtonClick
        Controlador.trgMovimentoFuncao_ButtonClick()
    End Sub

    Private Sub trgMovimentoFuncao_ColumnChange() Handles trgMovimentoFuncao.ColumnChange
        Controlador.trgMovimentoFuncao_ColumnChange()
    End Sub

    Private Sub trgMovimentoFuncao_RowInsert(ByVal Row As Integer) Handles trgMovimentoFuncao.RowInsert
        Controlador.trgMovimentoFuncao_RowInsert(Row)
    End Sub

    Private Sub trgMovimentoFuncao_RowDelete(ByVal Row As Integer) Handles trgMovimentoFuncao.RowDelete
        Controlador.trgMovimentoFuncao_RowDelete(Row)
    End Sub

    Private Sub trgMovimentoFuncao_KeyPress(ByRef KeyAscii As Short) Handles trgMovimentoFuncao.KeyPress
        Controlador.trgMovimentoFuncao_KeyPress(KeyAscii)
    End Sub

    Private Sub trgMovimentoFuncao_Leave() Handles trgMovimentoFuncao.Leave
        Controlador.trgMovimentoFuncao_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
