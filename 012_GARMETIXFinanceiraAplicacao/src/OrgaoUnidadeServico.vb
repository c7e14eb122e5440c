' Looks up OrgaoUnidade entries by parListaUnidadeGestora, a classification code and a reference
' year, and returns AutoMapper-mapped view models. Consultar first normalises the classification
' with RetirarNivelZerado, which strips trailing all-zero levels and then the dots, before the DAO
' builds the query SQL. Obter passes the classification to the DAO as given. The Shared DAO is
' swapped by the mock flag in the constructor and disposed by Dispose for all instances.
Imports VBLibrary
Imports GARMETIX.Financeira.Dados

Public Class OrgaoUnidadeServico
    Implements IOrgaoUnidadeServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared orgaoUnidadeDAO As Dados.IOrgaoUnidadeDao = factory.OrgaoUnidadeDao

    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        orgaoUnidadeDAO.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IOrgaoUnidadeServico.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        ' Instancia o mock apenas para testes
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(
                           System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value.ToString()

            factory = DaoFactories.GetFactory(provider)
            orgaoUnidadeDAO = factory.OrgaoUnidadeDao
        End If

        AutoMapperConfig.InicializarAutoMapperOrgaoUnidade()
    End Sub

    Private Function RetirarNivelZerado(parCampoFormatado As String, parRetornaSinteticoZero As Boolean) As String
        Dim vlStCampoFormatado As String = parCampoFormatado
        ' The loop ends when no dot remains, when the text is one character long, or when the part
        ' after the last dot holds anything besides zeros and spaces.
        While InStrRev(vlStCampoFormatado, ".") <> 0 AndAlso vlStCampoFormatado.Length > 1 AndAlso String.IsNullOrWhiteSpace(Replace(Mid(vlStCampoFormatado, InStrRev(vlStCampoFormatado, ".") + 1), "0", "")) 'Retira os zeros a direito apenas se for zero
            vlStCampoFormatado = Mid(vlStCampoFormatado, 1, InStrRev(vlStCampoFormatado, ".") - 1)
        End While
        ' Val reads only the leading number, so a remainder made only of zeros, such as "0" or
        ' "00", counts as zero and is blanked.
        If Not parRetornaSinteticoZero AndAlso Val(vlStCampoFormatado.Trim) = 0 Then vlStCampoFormatado = ""
        Return Replace(vlStCampoFormatado, ".", "")
    End Function

    Public Function Obter(ByVal parListaUnidadeGestora As String, ByVal parClassificacaoInstitucional As String, parExercicioReferencia As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As OrgaoUnidadeViewModel Implements IOrgaoUnidadeServico.Obter
        Dim vlOrgaoUnidade As Dominio.OrgaoUnidade = orgaoUnidadeDAO.Obter(parListaUnidadeGestora, parClassificacaoInstitucional, parExercicioReferencia, parDataBasePPA)
        Return AutoMapper.Mapper.Map(Of Dominio.OrgaoUnidade, OrgaoUnidadeViewModel)(vlOrgaoUnidade)
    End Function

    Public Function Consultar(parListaUnidadeGestora As String, parClassificacaoInstitucional As String, parExercicioReferencia As Integer, ByVal parDataBasePPA As DAODatabase) As OrgaoUnidadeViewModel Implements IOrgaoUnidadeServico.Consultar
        Dim vlOrgaoUnidadeTO As New OrgaoUnidadeViewModel()
        Dim vlParamPesquisa As Utils.ParametroPesquisaTabela
        Dim vlParada As Boolean
        ' Only Consultar normalises the classification; Obter passes it to the DAO unchanged, so
        ' the two can receive different forms of the same code.
        parClassificacaoInstitucional = RetirarNivelZerado(parClassificacaoInstitucional, False)

        vlParamPesquisa = New Utils.ParametroPesquisaTabela(parDataBasePPA.Connect, orgaoUnidadeDAO.ObterSQLConsulta(parListaUnidadeGestora, parClassificacaoInstitucional, parExercicioReferencia), "Classificação Institucional", "OrgaoUnidade", "@ClassificacaoInstitucional Descricao", "ClassificacaoInstitucional Descricao", "[Código] [Descrição]", "12 50", 8000)
        ' The view model passed in is the one returned; a False search result returns Nothing
        ' instead.
        vlParada = Utils.PesquisaTabela.fugExecutaTelaConsulta(Of OrgaoUnidadeViewModel)(vlParamPesquisa, vlOrgaoUnidadeTO)
        If Not vlParada Then
            Return Nothing
        End If

        Return vlOrgaoUnidadeTO
    End Function

End Class
