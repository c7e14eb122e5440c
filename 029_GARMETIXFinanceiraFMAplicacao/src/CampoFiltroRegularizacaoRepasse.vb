' Defines the repasse-regularisation text filter field, REGULARIZACAO_REPASSE. Its values are
' options looked up through an IOpcaoSimNaoServico against the database given to the constructor.
' The constructor builds the Shared field configuration and the option service. MontarCondicaoSQL
' uses the configuration to add upper-cased, quote-escaped values to a SQL condition, except for
' the RECEITA table. ObterDescricao and Consultar turn an option into its stored code and
' description.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao

Public Class CampoFiltroRegularizacaoRepasse
    Implements ICampoFiltroServico

    ''' <summary>
    ''' Both Shared fields are replaced by each constructor call, so all instances use the most
    ''' recently built configuration and option service.
    ''' </summary>
    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared opcaoSimNaoServico As IOpcaoSimNaoServico
    Private glfDataBaseCadastro As DAODatabase
    Private glfDataProviderMock As Boolean

    Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property

    ' Dispose
    Protected Overridable Sub Dispose(disposing As Boolean)
        opcaoSimNaoServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub InicializarConfiguracaoCampo()
        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.RegularizacaoRepasse,
                                                         "Regularização de Repasse",
                                                         "REGULARIZACAO_REPASSE",
                                                         "REGULARIZACAO_REPASSE",
                                                         "Regularização de Repasse", "=",
                                                         "'", "'", "", enuTipoDadoCampo.Texto, False, False,
                                                         "", 1, True)
    End Sub

    Public Sub New(ByVal parDataBaseMovto As DAODatabase, Optional ByVal dataProviderMock As Boolean = False)
        InicializarConfiguracaoCampo()
        opcaoSimNaoServico = New OpcaoSimNaoServico(dataProviderMock)
        glfDataBaseCadastro = parDataBaseMovto
    End Sub

    Public Sub MontarCondicaoSQL(ByVal parTipoConsulta As TipoConsultaFiltro, ByVal parTabelaPrincipal As String,
                                 ByVal parValorFormatado As String, ByVal parSQLConsulta As clsContainer) _
        Implements ICampoFiltroServico.MontarCondicaoSQL

        ' Nothing is added when the main table is RECEITA, in any letter case. Otherwise one row
        ' per field id holds this field's condition.
        If Not parTabelaPrincipal.ToUpper.Equals("RECEITA") Then
            If parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) = False Then
                parSQLConsulta.Insert()
                parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id
                ' The first value gives ' AND T.REGULARIZACAO_REPASSE = ' followed by the value
                ' inside the configured delimiters. The value is upper-cased and its single quotes
                ' doubled, so o'k becomes O''K.
                parSQLConsulta.FieldByName("dsSQL").AsString _
                    = String.Format(" AND {0}.{1} = {2}{3}{4}", parTabelaPrincipal, configuracaoCampo.Nome,
                                configuracaoCampo.IdentificadorInicioArgumento, parValorFormatado.ToUpper.Replace("'", "''"),
                                configuracaoCampo.IdentificadorFimArgumento)
            Else
                ' A second value rewrites '=' as 'IN (', and appending ', value)' closes the list.
                ' With a third value no '=' is left, so the old ')' is removed before the new
                ' value is appended.
                If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "=") > 0 Then
                    parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "=", "IN (")
                Else
                    parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
                End If

                parSQLConsulta.FieldByName("dsSQL").AsString &=
                String.Format(", {0}{1}{2})", configuracaoCampo.IdentificadorInicioArgumento, parValorFormatado.ToUpper.Replace("'", "''"), configuracaoCampo.IdentificadorFimArgumento)

            End If
        End If
    End Sub

    Public Function ObterDescricao(ByVal parParametros As ParametrosCampoFiltroBase) As String _
        Implements ICampoFiltroServico.ObterDescricao

        ' The typed code is looked up in the database stored at construction. An unknown code
        ' shows a warning and returns an empty description.
        Dim opcao As OpcaoSimNaoViewModel = opcaoSimNaoServico.Obter(parParametros.Codigo, glfDataBaseCadastro)

        If opcao Is Nothing Then
            supSMsgBox("Opção não cadastrada.", MB_EXCLAMATION + MB_OK)
            Return ""
        End If

        ' The typed code is replaced with the stored code, so the SQL built later uses the code as
        ' it was registered.
        parParametros.Codigo = opcao.Codigo
        Return opcao.Descricao
    End Function

    Public Function Consultar(ByVal parParametros As ParametrosCampoFiltroBase) _
        As Boolean Implements ICampoFiltroServico.Consultar

        ' If the option service returns Nothing, both code and description are cleared and the
        ' result is False. Otherwise success also needs a non-empty description.
        Dim opcao As OpcaoSimNaoViewModel = opcaoSimNaoServico.Consultar(glfDataBaseCadastro)

        If opcao Is Nothing Then
            parParametros.Codigo = ""
            parParametros.Descricao = ""
            Return False
        End If

        parParametros.Codigo = opcao.Codigo
        parParametros.Descricao = opcao.Descricao
        Return parParametros.Descricao.Length > 0
    End Function

End Class
