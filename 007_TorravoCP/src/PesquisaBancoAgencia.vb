Option Explicit On
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados

Imports GARMETIX.Financeira.Utils
''' <summary>
''' Classe que engloba o código e validações necessárias para a pesquisa de Bancos e Agências
''' </summary>
Public Class PesquisaBancoAgencia

#Region "/// Campos de tela"
    ''' <summary>
    ''' The digit field is optional and every use checks it for Nothing, because
    ''' PesquisaContaContabil passes Nothing here.
    ''' </summary>
    Private WithEvents glfMskCodigoBanco As SUControls.SUMask
    Private WithEvents glfMskCodigoAgencia As SUControls.SUMask
    Private WithEvents glfMskDigitoAgencia As SUControls.SUMask
#End Region

#Region "/// Entidades"
    Private glfBancoSelecionado As BancoViewModel
    Private glfAgenciaSelecionada As AgenciaViewModel
#End Region

#Region "/// Construtor"

    Public Sub New(parMskCodigoBanco As SUControls.SUMask, parMskCodigoAgencia As SUControls.SUMask, parMskDigitoAgencia As SUControls.SUMask)
        glfMskCodigoBanco = parMskCodigoBanco
        glfMskCodigoAgencia = parMskCodigoAgencia
        glfMskDigitoAgencia = parMskDigitoAgencia
    End Sub

#End Region

#Region "/// Métodos Públicos"
    Public Overridable Sub Limpar()
        glfMskCodigoBanco.Clear()
        glfMskCodigoBanco.Enabled = True

        glfMskCodigoAgencia.Clear()
        glfMskCodigoAgencia.Enabled = True

        If Not glfMskDigitoAgencia Is Nothing Then
            glfMskDigitoAgencia.Clear()
            ' The digit stays disabled because it is filled from the agency record when the agency
            ' field is left, not typed.
            glfMskDigitoAgencia.Enabled = False
        End If

        ' These are empty models rather than Nothing, so Banco and Agencia can be read right after
        ' clearing.
        glfBancoSelecionado = New BancoViewModel
        glfAgenciaSelecionada = New AgenciaViewModel
    End Sub
#End Region


#Region "Properties"

    ''' <summary>
    ''' Retorna o Banco selecionado/pesquisado.
    ''' </summary>
    Public ReadOnly Property Banco As BancoViewModel
        Get
            Return Me.glfBancoSelecionado
        End Get
    End Property


    ''' <summary>
    ''' Retorna a Agência selecionada/pesquisada.
    ''' </summary>
    Public ReadOnly Property Agencia As AgenciaViewModel
        Get
            Return Me.glfAgenciaSelecionada
        End Get
    End Property


    ''' <summary>
    ''' Indica se o preenchimento do Banco é obrigatório.
    ''' </summary>
    Public Property BancoObrigatorio As Boolean = False

    ''' <summary>
    ''' Indica se o preenchimento da Agência é obrigatório.
    ''' </summary>
    Public Property AgenciaObrigatorio As Boolean = False


    ''' <summary>
    ''' When True, inactive banks and agencies fail validation, and the flag is passed to the search
    ''' calls.
    ''' </summary>
    Public Overridable Property SomenteCadastroAtivo As Boolean = True
#End Region

End Class
