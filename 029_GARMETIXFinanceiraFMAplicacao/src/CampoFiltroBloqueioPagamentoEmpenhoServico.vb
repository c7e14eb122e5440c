' Filters records by the payment-block status of a commitment for a generic filter screen. The
' constructor builds the field configuration and the yes/no option service. MontarCondicaoSQL
' turns each chosen value into an IN list kept in one container row keyed by the field id.
' ObterDescricao and Consultar resolve or pick a yes/no option through the service, using the
' database given at construction. The configuration and the service are Shared, so creating any
' instance replaces them for every instance.
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Public Class CampoFiltroBloqueioPagamentoEmpenhoServico
    Implements ICampoFiltroServico

    ''' <summary>
    ''' Shared by all instances and rebuilt by every constructor call; Campo returns it, and
    ''' MontarCondicaoSQL uses its Id and Nome.
    ''' </summary>
    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared opcaoSimNaoServico As IOpcaoSimNaoServico

    Private glfDataBaseCadastro As DAODatabase
    Private glfDataProviderMock As Boolean

    Public ReadOnly Property Campo As GARMETIX.Financeira.Dominio.ConfiguracaoCampoFiltro Implements GARMETIX.Financeira.Aplicacao.ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property

    ''' <summary>
    ''' Disposes the Shared option service, so once any instance is disposed, every instance holds a
    ''' disposed service until a new instance is constructed.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        opcaoSimNaoServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub InicializarConfiguracaoCampo()


        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.StatusBloqueioPagamentoEmpenho,
                                                        "Bloqueio de Pagamento do Empenho",
                                                        "StatusBloqueioPagamento",
                                                        "StatusBloqueioPagamento",
                     "Bloqueio de Pagamento do Empenho",
                                                        "=", "'", "'", "", enuTipoDadoCampo.Numerico, False, False, "", 1, True)


    End Sub

    Public Sub New(parDataBaseMovto As DAODatabase, Optional dataProviderMock As Boolean = False)
        Call InicializarConfiguracaoCampo()
        opcaoSimNaoServico = New OpcaoSimNaoServico(dataProviderMock)
        glfDataBaseCadastro = parDataBaseMovto
    End Sub


    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As clsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL

        Dim lStatusBloqueioPagamentorEmpenho As String

        ' The comparison ignores case, so "s" also maps to status 1; any other text, including "N"
        ' or an empty string, maps to the pair 0,2.
        If parValorFormatado.ToUpper = "S" Then
            lStatusBloqueioPagamentorEmpenho = "1"
        Else
            lStatusBloqueioPagamentorEmpenho = "0,2"
        End If


        ' The container holds one row per field id: the first value for this field adds a row with
        ' a new IN list, and later values extend that row. Example with table E and field name F:
        ' "S" gives " AND E.F IN (1)"; a second call with "N" strips ")" to get " AND E.F IN (1",
        ' then appends ", 0,2)" to give " AND E.F IN (1, 0,2)".
        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then

            parSQLConsulta.Insert()
            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id

            parSQLConsulta.FieldByName("dsSQL").AsString = String.Format(" AND {0}.{1} IN ({2})",
                                                                         parTabelaPrincipal,
                                                                         configuracaoCampo.Nome,
                                                                         lStatusBloqueioPagamentorEmpenho)
        Else

            parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")

            parSQLConsulta.FieldByName("dsSQL").AsString += ", " & lStatusBloqueioPagamentorEmpenho + ")"
        End If

    End Sub

    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao

        Dim lOpcao As OpcaoSimNaoViewModel
        Dim lResultado As String

        ' When the option is found, the typed code is replaced by the option's stored code, so the
        ' caller shows that form. When it is not found, a warning box appears and the description
        ' is empty.
        lOpcao = opcaoSimNaoServico.Obter(parParametros.Codigo, glfDataBaseCadastro)

        If lOpcao Is Nothing Then
            supSMsgBox("Opção não cadastrada.", vbExclamation)

            lResultado = ""
        Else
            parParametros.Codigo = lOpcao.Codigo
            lResultado = lOpcao.Descricao
        End If

        Return lResultado

    End Function

    Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar

        Dim lResultado As Boolean
        Dim lOpcaoSimNao As OpcaoSimNaoViewModel

        ' Copies the option returned by the service into the parameters. The result is True only
        ' when that option has a non-empty description; when no option comes back, both fields are
        ' cleared.
        lOpcaoSimNao = opcaoSimNaoServico.Consultar(glfDataBaseCadastro)

        If lOpcaoSimNao Is Nothing Then
            parParametros.Codigo = ""
            parParametros.Descricao = ""

            lResultado = False
        Else
            parParametros.Codigo = lOpcaoSimNao.Codigo
            parParametros.Descricao = lOpcaoSimNao.Descricao

            lResultado = parParametros.Descricao.Length > 0
        End If

        Return lResultado

    End Function

End Class
