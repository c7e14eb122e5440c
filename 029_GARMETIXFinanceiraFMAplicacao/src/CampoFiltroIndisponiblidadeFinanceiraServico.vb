' Provides a yes/no filter on the idDispFinanceira column. It maps the user's S/N choice to 1/0
' and gathers the chosen values into an IN list. Descriptions and lookups go through the yes/no
' option service. The configuration and the service are Shared and are replaced by each
' constructor call. The database handle is per instance. MontarCondicaoSQL adds to one row of the
' SQL container, keyed by the field id, each time it is called for this field.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class CampoFiltroIndisponiblidadeFinanceiraServico
    Implements ICampoFiltroServico
#Region "#Declarações"

    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared opcaoSimNaoServico As IOpcaoSimNaoServico
    ''' <summary>
    ''' Unlike the Shared fields, each instance keeps its own database handle for lookups.
    ''' </summary>
    Private glfDataBaseCadastro As DAODatabase
    Private glfDataProviderMock As Boolean

    Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property
#End Region

#Region "#Métodos Privados"
    Private Sub InicializarConfiguracaoCampo()
        ' The two quote arguments wrap the value in single quotes, and the last argument, 1,
        ' matches the one-letter S/N code.
        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.IdDispFinanceira,
                                                "Inscrito com Disponibilidade Financeira",
                                                "idDispFinanceira",
                                                "idDispFinanceira",
                                                "Inscrito com Disponibilidade Financeira",
                                                "=",
                                                "'",
                                                "'",
                                                "",
                                                0,
                                                , , ,
                                                1)

    End Sub

#End Region

#Region "#Métodos Públicos"
    Public Sub New(ByVal parDataBaseMovto As DAODatabase, Optional dataProviderMock As Boolean = False)
        InicializarConfiguracaoCampo()
        opcaoSimNaoServico = New OpcaoSimNaoServico(dataProviderMock)
        glfDataBaseCadastro = parDataBaseMovto
    End Sub

    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As SULibrary.ClsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL

        ' The comparison ignores case, so "s" and "S" both give "1". Any other input, including
        ' "N", empty or unexpected text, gives "0".
        If parValorFormatado.ToUpper() = "S" Then
            parValorFormatado = "1"
        Else
            parValorFormatado = "0"
        End If

        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then
            parSQLConsulta.Insert()
            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id
            ' For the first value, the row holds " AND <table>.<field> IN (v)". The column name
            ' comes from the configuration's Nome property.
            parSQLConsulta.FieldByName("dsSQL").AsString = String.Format(" AND {0}.{1} IN ({2})", parTabelaPrincipal, configuracaoCampo.Nome, parValorFormatado)
        Else
            ' Every ")" is removed before ", v)" is added back. For example, " AND
            ' T.idDispFinanceira IN (1)" becomes " AND T.idDispFinanceira IN (1, 0)".
            parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
            parSQLConsulta.FieldByName("dsSQL").AsString += ", " & parValorFormatado & ")"
        End If
    End Sub

    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
        Dim lvOpcaoSimNaoViewModel As OpcaoSimNaoViewModel
        lvOpcaoSimNaoViewModel = opcaoSimNaoServico.Obter(parParametros.Codigo, glfDataBaseCadastro)
        If lvOpcaoSimNaoViewModel Is Nothing Then
            SULibrary.supSMsgBox("Opção não cadastrada.", 48)
            Return ""
        Else
            ' Replaces the typed code with the code the service returned, so later steps use that
            ' value.
            parParametros.Codigo = lvOpcaoSimNaoViewModel.Codigo
            Return lvOpcaoSimNaoViewModel.Descricao
        End If
    End Function

    Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
        Dim lvOpcaoSimNaoViewModel As OpcaoSimNaoViewModel
        lvOpcaoSimNaoViewModel = opcaoSimNaoServico.Consultar(glfDataBaseCadastro)
        If lvOpcaoSimNaoViewModel Is Nothing Then
            parParametros.Codigo = ""
            parParametros.Descricao = ""
            Return False
        Else
            parParametros.Codigo = lvOpcaoSimNaoViewModel.Codigo
            parParametros.Descricao = lvOpcaoSimNaoViewModel.Descricao
            ' Reports success only when the chosen option has a non-empty description.
            Return (parParametros.Descricao.Length > 0)
        End If

    End Function


#End Region

#Region "Suporte Finalização"
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Disposes the Shared option service, which other instances also use.
        opcaoSimNaoServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
