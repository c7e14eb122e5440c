' Drives an alert dialog that shows a message, an icon matching the alert type and a grid of
' records, with optional details for the selected record. The constructor stores the grid data and
' settings, then calls ConfiguraForm at once, so buttons, icon, title and width are set before the
' form loads. Form_Load fills the grid. The first paint moves focus to the chosen button.
' AtualizaDetalhes copies one property of a given record into the details box, and that box is
' shown only when a details field name was supplied.
Imports System.Drawing
Imports System.Reflection
Imports SULibrary

Public Class clsAlertaGridController
  Inherits clsControllerBase(Of frmAlertaGrid)
  Private _campoDetalhes As String
  ''' <summary>
  ''' Chooses which button gets focus on first paint; it is interpreted together with _tipoAlerta,
  ''' since only question alerts show Sim/Não.
  ''' </summary>
  Private _botaoFoco As enuBotaoFocoAlertaGrid
  Private _tipoAlerta As enuTipoAlertaGrid

  Private ReadOnly Property TituloGrid As String
  Private ReadOnly Property Lista As IList
  Private ReadOnly Property ColunaAjustavel As String
  Private ReadOnly Property ListaInfoColunas As List(Of Torravo.[AS].clsASInfoColuna) = Nothing

  Public Sub New(form As frmAlertaGrid,
                 tipoAlerta As enuTipoAlertaGrid,
                 mensagem As String,
                 lista As IList,
                 tituloJanela As String,
                 tituloGrid As String,
                 colunaAjustavel As String,
                 listaInfoColunas As List(Of Torravo.[AS].clsASInfoColuna),
                 larguraJanela As Integer,
                 botaoFoco As enuBotaoFocoAlertaGrid,
                 campoDetalhes As String)
    MyBase.New(form, True)
    Me.Lista = lista
    Me.TituloGrid = tituloGrid
    Me.ColunaAjustavel = colunaAjustavel
    Me.ListaInfoColunas = listaInfoColunas
    _botaoFoco = botaoFoco
    ' Must be assigned before ConfiguraForm runs, because ConfiguraForm reads it to decide whether
    ' the details panel is shown.
    _campoDetalhes = campoDetalhes
    _tipoAlerta = tipoAlerta

    ConfiguraForm(tipoAlerta, mensagem, tituloJanela, larguraJanela)
  End Sub

#Region "Eventos Form"

  Protected Overrides Sub Form_Load()
    MyBase.Form_Load()
    CarregaGrid()
  End Sub

  Protected Overrides Sub Form_Paint()
    ' The flag is read before the base Paint runs, so the check uses its value as it stood on
    ' entry, whatever the base does with it.
    Dim primeiraVez As Boolean = _primeiraVez
    MyBase.Form_Paint()
    If primeiraVez Then
      PosicionaFocoBotao()
    End If
  End Sub
#End Region

  ''' <summary>
  ''' Alerts that are not questions only show OK, so both focus choices fall back to cmdOK; any
  ''' other _botaoFoco value leaves focus unchanged.
  ''' </summary>
  Private Sub PosicionaFocoBotao()
    Select Case _botaoFoco
      Case enuBotaoFocoAlertaGrid.OKSim
        If _tipoAlerta = enuTipoAlertaGrid.Questionamento Then
          supVoltaCampo(Form.cmdSim)
        Else
          supVoltaCampo(Form.cmdOK)
        End If
      Case enuBotaoFocoAlertaGrid.Nao
        If _tipoAlerta = enuTipoAlertaGrid.Questionamento Then
          supVoltaCampo(Form.cmdNao)
        Else
          supVoltaCampo(Form.cmdOK)
        End If
    End Select
  End Sub

  Public Sub ConfiguraForm(tipoAlerta As enuTipoAlertaGrid,
                           mensagem As String,
                           tituloJanela As String,
                           larguraJanela As Integer)

    ' All buttons start hidden and each alert type turns on only its own set; a type outside the
    ' three cases ends with no visible button and no icon.
    Form.cmdOK.Visible = False
    Form.cmdSim.Visible = False
    Form.cmdNao.Visible = False
    Form.Text = tituloJanela

    Form.lblMensagem.Text = mensagem

    Select Case tipoAlerta
      Case enuTipoAlertaGrid.Advertencia
        Form.imgIcone.Image = My.Resources.imgAdvertencia32
        Form.cmdOK.Visible = True
        ' A blank or whitespace title is replaced by the default title resource for this alert
        ' type.
        If String.IsNullOrWhiteSpace(tituloJanela) Then Form.Text = My.Resources.TituloMsgAdvertencia
      Case enuTipoAlertaGrid.Informacao
        Form.imgIcone.Image = My.Resources.imgInformacao32
        Form.cmdOK.Visible = True
        If String.IsNullOrWhiteSpace(tituloJanela) Then Form.Text = My.Resources.TituloMsgInformativa
      Case enuTipoAlertaGrid.Questionamento
        Form.imgIcone.Image = My.Resources.imgQuestionamento32
        Form.cmdSim.Visible = True
        Form.cmdNao.Visible = True
        If String.IsNullOrWhiteSpace(tituloJanela) Then Form.Text = My.Resources.TituloMsgQuestionamento
    End Select

    ' Zero keeps the designer size; any other value sets only the minimum width and keeps the
    ' current height, e.g. 600 gives a minimum of 600 by the present height.
    If larguraJanela <> 0 Then
      Form.MinimumSize = New Size(larguraJanela, Form.Size.Height)
    End If

    If Not String.IsNullOrEmpty(_campoDetalhes) Then
      Form.spDetalhes.Visible = True
      Form.fraDetalhes.Visible = True
    End If

  End Sub

  Private Sub CarregaGrid()
    Form.agpDados.InicializaGrid(Lista, ColunaAjustavel, TituloGrid, String.Empty, ListaInfoColunas)
  End Sub

  ''' <summary>
  ''' Looks up the property named by _campoDetalhes by reflection; if the record has no such
  ''' property, the box keeps its old text, and a Nothing value becomes an empty string.
  ''' </summary>
  Public Sub AtualizaDetalhes(registro As Object)
    If Not String.IsNullOrEmpty(_campoDetalhes) Then
      Dim propertyInfo As PropertyInfo = registro.GetType.GetProperty(_campoDetalhes)
      If propertyInfo IsNot Nothing Then
        Form.mskDetalhes.Text = Convert.ToString(propertyInfo.GetValue(registro))
      End If
    End If

  End Sub

End Class
