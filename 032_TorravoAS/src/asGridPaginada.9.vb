' Declares the child controls of a user control built on SUUserControl: a page navigation strip, a
' totals display, a filter bar and a custom-button area. It also declares the delegate types that
' set the signatures of the control's notifications. Each control field is declared WithEvents, so
' methods can handle its events through Handles clauses, and assigning a new instance to a field
' moves those handlers to that instance. Many delegates take ByRef parameters, which let a handler
' pass a value or a cancel request back to the code that invokes it.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class asGridPaginada
	Inherits SUUserControl

    Private WithEvents fraNavegacao As SUControls.SUFrameNoBorder
    Private WithEvents fraBotoes As SUControls.SUFrameNoBorder
    ''' <summary>
    ''' The page number entry is an SUMask, the same type that mskFiltro uses for the filter value.
    ''' </summary>
    Private WithEvents mskPagina As SUControls.SUMask
    ''' <summary>
    ''' Four SUFocusButton fields follow for stepping through pages. Because they are WithEvents,
    ''' each one can have its own click handler.
    ''' </summary>
    Private WithEvents ofbPrimeiro As SUControls.SUFocusButton
    Private WithEvents ofbAnterior As SUControls.SUFocusButton
    Private WithEvents ofbProximo As SUControls.SUFocusButton
    Private WithEvents ofbUltimo As SUControls.SUFocusButton
    Private WithEvents lblNumeroPaginas As SUControls.SULabel
    Private WithEvents lblDe As SUControls.SULabel
    Private WithEvents fraTotalItens As SUControls.SUFrameNoBorder
    Private WithEvents lblValorTotal As SUControls.SULabel
    Private WithEvents lblTotal As SUControls.SULabel
    Private WithEvents shaNavegacao As SUControls.SUShape
    Private WithEvents lblTotalRegistros As SUControls.SULabel
    ''' <summary>
    ''' The filter bar starts here. It has a picture box, combo boxes for the field and the
    ''' operator, a mask for the value, and buttons for clearing and hiding the filter.
    ''' </summary>
    Private WithEvents fraFiltro As SUControls.SUFrameNoBorder
    Private WithEvents picTipoCampo As SUControls.SUPictureBox
    Private WithEvents cboOperador As SUControls.SUComboBox
    Private WithEvents cboCampos As SUControls.SUComboBox
    Private WithEvents ofbLimpaFiltro As SUControls.SUFocusButton
    Private WithEvents mskFiltro As SUControls.SUMask
    Private WithEvents ofbOcultaFiltro As SUControls.SUFocusButton
    Private WithEvents fraBotoesPersonalizados As SUControls.SUFrameNoBorder
    Private WithEvents ofbConsultaEstendida As SUControls.SUFocusButton
    Private WithEvents linSeparadorFiltro As SUControls.SULine
    Private WithEvents shaPrincipal As SUControls.SUShape
    ''' <summary>
    ''' These ImageList fields come from System.Windows.Forms rather than SUControls, and like the
    ''' rest they are declared WithEvents.
    ''' </summary>
    Private WithEvents imlEstilo6_Control As System.Windows.Forms.ImageList
    Private WithEvents imlEstilo5_Control As System.Windows.Forms.ImageList
    Private WithEvents imlPrincipal_Control As System.Windows.Forms.ImageList
    Private WithEvents imlEstilo4_Control As System.Windows.Forms.ImageList
    Private WithEvents imlEstilo3_Control As System.Windows.Forms.ImageList
    Private WithEvents imlImagensColuna_Control As System.Windows.Forms.ImageList
    Private WithEvents imlEstilo2_Control As System.Windows.Forms.ImageList
    Private WithEvents imlEstilo1_Control As System.Windows.Forms.ImageList
    ''' <summary>
    ''' pbMensagem is the only field declared Friend rather than Private, so other code in the same
    ''' assembly can reach this progress bar directly.
    ''' </summary>
    Friend WithEvents pbMensagem As SUControls.SUProgressBar

	''' <summary>
	''' Because parValorTotal is ByRef, a handler can replace the total it receives, and the caller
	''' reads the new value after the call.
	''' </summary>
	Public Delegate Sub AtualizaValorTotalEventHandler(ByRef parValorTotal As Decimal)
    ''' <summary>
    ''' A handler reports back through the ByRef parRecarregarRegistros flag. If the handler leaves
    ''' it alone, it keeps whatever value the caller passed in.
    ''' </summary>
    Public Delegate Sub CadastraNovoEventHandler(ByRef parRecarregarRegistros As Boolean)
    ''' <summary>
    ''' Carries the clicked record as a clsContainer, plus the pointer position as Single
    ''' coordinates and the column and mouse button as Short values.
    ''' </summary>
    Public Delegate Sub CliqueBotaoEventHandler(ByVal parRegistro As SULibrary.clsContainer, ByVal parX As Single, ByVal parY As Single, ByVal parColuna As Short, ByVal parBotao As Short)
    Public Delegate Sub CliqueBotaoPersonalizadoEventHandler(ByVal parNmBotao As String)
    Public Delegate Sub CliqueEventHandler(ByVal Linha As Integer, ByVal Coluna As Short, ByVal Botao As Short)
    Public Delegate Sub ConsultaEstendidaEventHandler()
    ''' <summary>
    ''' The three ByRef outputs let a handler pick the text color, background color and font style
    ''' for the given record's row. The colors travel as Integer values.
    ''' </summary>
    Public Delegate Sub DefineCorLinhaEventHandler(ByVal parRegistro As SULibrary.clsContainer, ByRef parCorTexto As Integer, ByRef parCorFundo As Integer, ByRef parFontStyle As SUControls.SUGridFontStyle)
    Public Delegate Sub DuploCliqueEventHandler(ByVal parRegistro As SULibrary.clsContainer)
    Public Delegate Sub ExibeToolTipEventHandler(ByVal parRegistro As SULibrary.clsContainer, ByVal parColuna As Short, ByRef parValor As String)
    Public Delegate Sub FiltroDadosEventHandler()
    Public Delegate Sub OcultaMenuEventHandler()
    Public Delegate Sub SelecionaRegistroEventHandler(ByVal parRegistro As clsContainer)
    Public Delegate Sub TrueGridCellChangeEventHandler()
    Public Delegate Sub TrueGridClickButtonEventHandler()
    Public Delegate Sub TrueGridClickButtonExtEventHandler(ByVal Col As Short)
    Public Delegate Sub TrueGridClickEventHandler()
    Public Delegate Sub TrueGridClickExtEventHandler(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short)
    ''' <summary>
    ''' This has the same first three parameters as TrueGridClickExtEventHandler, plus a ByRef
    ''' Cancel that a handler can set to signal the invoker.
    ''' </summary>
    Public Delegate Sub TrueGridClickOnPointEventHandler(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)
    Public Delegate Sub TrueGridColumnChangeEventHandler()
    Public Delegate Sub TrueGridDblClickEventHandler()
    Public Delegate Sub TrueGridDblClickExtEventHandler(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short)
    Public Delegate Sub TrueGridDragCellEventHandler(ByVal Row As Integer, ByVal Col As Short)
    ''' <summary>
    ''' Every drag-drop parameter, including X and Y, is ByRef, so the caller sees any change a
    ''' handler makes to the source or the coordinates.
    ''' </summary>
    Public Delegate Sub TrueGridDragDropEventHandler(ByRef Source As Object, ByRef X As Single, ByRef Y As Single)
    Public Delegate Sub TrueGridDragOverEventHandler(ByRef Source As Object, ByRef X As Single, ByRef Y As Single, ByRef State As Short)
    Public Delegate Sub TrueGridExcluirLinhaEventHandler(ByVal Row As Integer)
    Public Delegate Sub TrueGridFetchAttributesEventHandler(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
    ''' <summary>
    ''' This matches TrueGridFetchAttributesEventHandler except that a cell content String replaces
    ''' the Split value. Colors and font style still come back through ByRef.
    ''' </summary>
    Public Delegate Sub TrueGridFetchAttributesExtEventHandler(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Conteudo As String, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
	''' <summary>
	''' Row and Col are ByRef as well as Value, so a handler can change the coordinates the caller
	''' holds after the call, not only the text.
	''' </summary>
	Public Delegate Sub TrueGridFetchEventHandler(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
	Public Delegate Sub TrueGridFetchPictureEventHandler(ByVal Row As Integer, ByVal Col As Short, ByRef wPicture As System.Drawing.Image)
	Public Delegate Sub TrueGridFetchToolTipEventHandler(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String)
	Public Delegate Sub TrueGridGetCellAttributesEventHandler(ByVal Row As Integer, ByVal Col As Short)
	Public Delegate Sub TrueGridGotFocusEventHandler()
	Public Delegate Sub TrueGridInserirLinhaEventHandler(ByVal Row As Integer)
	Public Delegate Sub TrueGridItemMenuClickEventHandler(ByVal ItemMenu As Short)
	Public Delegate Sub TrueGridKeyDownEventHandler(ByRef KeyCode As Short, ByRef Shift As Short)
	Public Delegate Sub TrueGridKeyPressEventHandler(ByRef KeyAscii As Short)
	Public Delegate Sub TrueGridKeyUpEventHandler(ByRef KeyCode As Short, ByRef Shift As Short)
	Public Delegate Sub TrueGridLayoutMontadoEventHandler()
	Public Delegate Sub TrueGridLostFocusEventHandler()
	Public Delegate Sub TrueGridRowChangeEventHandler()
	''' <summary>
	''' A handler receives an SUGridExitReason and can set Cancel to signal back to the invoker.
	''' </summary>
	Public Delegate Sub TrueGridSaindoTrueGridEventHandler(ByVal Motivo As SUControls.SUGridExitReason, ByRef Cancel As Boolean)
	Public Delegate Sub TrueGridTopRowChangeEventHandler()
	''' <summary>
	''' Same shape as TrueGridFetchEventHandler with a ByRef BookMark Object added, which a handler
	''' may also replace.
	''' </summary>
	Public Delegate Sub TrueGridUnBoundFetchEventHandler(ByRef Row As Integer, ByRef Col As Short, ByRef BookMark As Object, ByRef Value As String)
	''' <summary>
	''' Because Value is ByRef, a validator can rewrite the cell text as well as setting Cancel.
	''' </summary>
	Public Delegate Sub TrueGridValidateCellEventHandler(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
	Public Delegate Sub TrueGridValidateEventHandler(ByRef Cancel As Boolean)
	''' <summary>
	''' Row, Col, Proxima and Cancel are all ByRef, so a handler can change any of them before the
	''' caller reads them back.
	''' </summary>
	Public Delegate Sub TrueGridWillCellChangeEventHandler(ByRef Row As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)
End Class
