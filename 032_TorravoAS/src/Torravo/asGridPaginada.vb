' Holds the state and child controls of a user control built on SUUserControl that shows data in a
' grid split into pages. It has fields for the current data and sort state, the page counters, the
' display options, and timer-driven paging and column resizing. It also declares the frames,
' buttons, image lists and grid that make up the control, plus four public events that a host form
' can handle. Option Strict Off allows implicit narrowing conversions and late binding in this
' class.
Option Strict Off
Option Explicit On

Imports Torravo.AS
Imports VB = Microsoft.VisualBasic ' VBUpgrade Compatibility Library
Imports SUControls ' Controles adicionais
Imports SULibrary ' Objetos adicionais
Imports VBLibrary ' Rotinas VB6
Namespace Global.Torravo
Namespace [AS]
<System.Runtime.InteropServices.ProgId("asGridPaginadaP.asGridPaginada")> <VB6ObjectAttribute("asGridPaginadaP.asGridPaginada", TranslateProperties:="Size=Size6")> <System.ComponentModel.ToolboxItem(True)> <Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class asGridPaginada
	
	Inherits SUUserControl
	
	
	''' <summary>
	''' Environment.TickCount counts milliseconds since the system started as a signed Int32. After
	''' about 24.9 days of uptime it wraps to negative values, so comparing two raw readings can
	''' give the wrong order.
	''' </summary>
	Private Shared Function GetTickCount() As Integer
		Return Environment.TickCount
	End Function
	
	'------------------------------
	' Constantes
	'------------------------------
	Private Const CONST_CorMascaraDefault As Integer = &HFF00FF ' 16711935
	Private Const CONST_MsgFiltroInicial As String = "Clique no botão ao lado para remover o filtro ->"
	
	' Espaçamentos
	Private Const CONST_ESPACAMENTO As Single = 15
	Private Const CONST_ESPACAMENTOBOTOES As Single = 70
	Private Const CONST_ESPACAMENTOFRAME As Single = 7
	
	' Tamanho padrão da unidade de pixel
	Private Const CONST_TWIPS_POR_PIXEL As Short = 15
	
	' Objetos
	Private glfDadosAtuais As SULibrary.clsContainer ' Coleção de dados do GRID atuais
	Private glfColunasOrdenadas As SULibrary.clsContainer ' Objeto contendo as informações das ordernações atuais
	
	' Controle da paginação
	Private glfPagina As Integer ' Página atual
	''' <summary>
	''' The page number and records-per-page are Integer but the page total is Long, which is 64-bit
	''' in VB.NET. Any arithmetic that mixes them widens to Long.
	''' </summary>
	Private glfRegistrosPorPagina As Integer ' Número de registros por página
	Private glfNumeroPaginas As Long ' Número total de páginas
	
	Private glfCampoTotal As String ' Campo soma do total
	Private glfCampoOrdenacao As String ' Campo de ordenação atual
	Private glfSQL As String
	
	''' <summary>
	''' This flag and the glfAlterandoTamanhoColuna and glfAumentandoTamanhoColuna flags further
	''' down are separate Booleans, so each one is set and cleared independently.
	''' </summary>
	Private glfAlterandoTamanho As Boolean ' Indica se está aumentando o tamanho de uma coluna
	Private glfExibindoFiltro As Boolean
	
	' Propriedades
	Private glfEstilo As enuEstiloGridPaginada
	Private glfExibeFiltroAoIniciar As Boolean
	Private glfCorMascara As System.Drawing.Color
	Private glfExibeConsultaEstendida As Boolean
	Private glfExibeCadastraNovo As Boolean
	Private glfCadastraNovoToolTip As String
	Private glfTamanhoLinha As Single
	Private glfTamanhoCabecalho As Single
	Private glfExibeNavegacao As Boolean
	Private glfExibeFiltro As Boolean
	''' <summary>
	''' Column definitions are kept in a clsAS_Colunas instance. They are apart from
	''' glfColunasOrdenadas, which holds the current sort information.
	''' </summary>
	Private glfColunas As clsAS_Colunas
	
	' Objetos de objeto
	
	Private glfAvancandoPagina As Boolean ' Indica se está sendo usado o método AvancaPágina
	''' <summary>
	''' The Short type caps this interval, and glfIntervaloTamanhoColuna below, at 32767. If the
	''' value is read as timer milliseconds, that is about 32.7 seconds.
	''' </summary>
	Private glfIntervaloPaginacao As Short ' Indica as intervalo de troca de página do NAVEGADOR
	Private glfAlterandoPaginacao As Boolean ' Indica se está alterando automaticamente a paginação da tela pelo NAVEGADOR
	Private glfIntervaloTamanhoColuna As Short ' Indica o intervalo de troca do tamanho da coluna
	Private glfAlterandoTamanhoColuna As Boolean
	Private glfAumentandoTamanhoColuna As Boolean
	Private glfFrameBotoesPersonalizadosVisivel As Boolean
	
	''' <summary>
	''' Custom buttons and shortcut keys each sit in their own clsContainer, separate from the grid
	''' data container glfDadosAtuais.
	''' </summary>
	Private glfBotoesPersonalizados As SULibrary.clsContainer
	Private glfTeclasAtalho As SULibrary.clsContainer
	Private glfColunaAjustavel As String
	
	Private glfTituloConsulta As String
	Private glfNomeTabela As String
	Private glfTamanhoColunas As String
	Private glfNomeDatabase As String
	Private glfCampo As String
	Private glfNomeColunas As String
	Private glfRetorno As String
	Private glfMensagemConsulta As String
	Private glfConnect As String
	
	
	'------------------------------
	' Eventos
	'------------------------------
	Public Event FiltroDados As FiltroDadosEventHandler
	''' <summary>
	''' A host receives these events through a WithEvents field or AddHandler. Each event uses the
	''' signature of its own delegate type.
	''' </summary>
	Public Event SelecionaRegistro As SelecionaRegistroEventHandler
	Public Event DuploClique As DuploCliqueEventHandler
	Public Event ConsultaEstendida As ConsultaEstendidaEventHandler
	
	'------------------------------
	' Controles
	'------------------------------
	Friend WithEvents imlEstilo1 As SUControls.SUImageList
	''' <summary>
	''' Six style image lists are declared, numbered 1 to 6 but listed out of order. The code shown
	''' does not tie them to the values of glfEstilo.
	''' </summary>
	Friend WithEvents imlEstilo2 As SUControls.SUImageList
	Friend WithEvents imlImagensColuna As SUControls.SUImageList
	Friend WithEvents imlEstilo3 As SUControls.SUImageList
	Friend WithEvents imlEstilo4 As SUControls.SUImageList
	Friend WithEvents imlPrincipal As SUControls.SUImageList
	Friend WithEvents imlEstilo5 As SUControls.SUImageList
	Friend WithEvents imlEstilo6 As SUControls.SUImageList
	''' <summary>
	''' The shortcut-key, time, message, filter and menu panels are each a frame holding their own
	''' buttons, masks, labels and shapes.
	''' </summary>
	Friend WithEvents fraTeclasAtalho As SUControls.SUFrame
	Friend WithEvents ofbFechaTeclasAtalho As SUControls.SUFocusButton
	Friend WithEvents mskTeclasAtalho As SUControls.SUMask
	Friend WithEvents timTamanhoColuna As SUControls.SUTimer
	Friend WithEvents timPaginacao As SUControls.SUTimer
	Friend WithEvents fraTempo As SUControls.SUFrame
	Friend WithEvents ofbFechaTempo As SUControls.SUFocusButton
	Friend WithEvents mskTempo As SUControls.SUMask
	Friend WithEvents fraMensagem As SUControls.SUFrameNoBorder
	Friend WithEvents shaMensagem As SUControls.SUShape
	Friend WithEvents lblMensagem As SUControls.SULabel
	Friend WithEvents fraExibeFiltro As SUControls.SUFrameNoBorder
	Friend WithEvents ofbExibeFiltro As SUControls.SUFocusButton
	Friend WithEvents lblExibeFiltro As SUControls.SULabel
	Friend WithEvents fraMenu As SUControls.SUFrameNoBorder
	Friend WithEvents ofbTeclasAtalho As SUControls.SUFocuslessButton
	Friend WithEvents ofbAumentaTamanho As SUControls.SUFocusButton
	Friend WithEvents mskTamanhoColuna As SUControls.SUMask
	Friend WithEvents ofbClassificacaoCrescente As SUControls.SUFocusButton
	Friend WithEvents ofbClassificacaoDecrescente As SUControls.SUFocusButton
	Friend WithEvents ofbFechaMenu As SUControls.SUFocusButton
	Friend WithEvents ofbDiminuiTamanho As SUControls.SUFocusButton
	Friend WithEvents imgTamanhoColuna As SUControls.SUImage
	Friend WithEvents linSeparador3 As SUControls.SULine
	Friend WithEvents linSeparador2 As SUControls.SULine
	Friend WithEvents lblTamanhoColuna As SUControls.SULabel
	Friend WithEvents linSeparador As SUControls.SULine
	Friend WithEvents shaMenu As SUControls.SUShape
	Friend WithEvents trgDados As SUControls.SUGrid
	''' <summary>
	''' The grid layout and its two columns are Private fields without WithEvents, so no Handles
	''' clause in the class can bind to their events.
	''' </summary>
	Private trgDados_L01 As SUControls.SUGridLayout
	Private trgDados_L01C01 As SUControls.SUGridColumn
	Private trgDados_L01C02 As SUControls.SUGridColumn
End Class

End Namespace
End Namespace
