' Provides the filter field for application-code groups. It stores the field configuration, turns
' each selected group code into an EXISTS clause against GrupoCodigoAplicacao_CodigoAplicacao, and
' looks up group descriptions through the group service. The constructor must run before any other
' member, because it sets the configuration, the database handle and the service. All three are
' Shared, so each new instance replaces them for every instance of the class. MontarCondicaoSQL is
' called once per selected value and adds to a single row of the SQL container, keyed by the field
' id.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class CampoFiltroGrupoDetalhamentoFonteServico
    Implements ICampoFiltroServico
#Region "#Declarações"

    Private Shared grupoCodigoAplicacaoServico As IGrupoCodigoAplicacaoServico
    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared glfDataBaseCadastro As DAODatabase

    Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property

#End Region

#Region "#Métodos Privados"
    Private Sub InicializarConfiguracaoCampo()
        ' The label is built from ParametrosSistema.DescricaoCodigoAplicacao, so it shows that
        ' parameter's value at construction time.
        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.GrupoDetalhamentoFonte, "GrupoDF", "cdGrupoCodigoAplicacao", "cdGrupoCodigoAplicacao", "Grupo de " + ParametrosSistema.DescricaoCodigoAplicacao, "=", , , "####0", 0, , , , 10)
    End Sub

#End Region

#Region "#Métodos Públicos"
    Public Sub New(ByVal parDataBaseMovto As DAODatabase, Optional dataProviderMock As Boolean = False)
        InicializarConfiguracaoCampo()
        glfDataBaseCadastro = parDataBaseMovto
        grupoCodigoAplicacaoServico = New GrupoCodigoAplicacaoServico(dataProviderMock)
    End Sub

    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As SULibrary.ClsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL
        Dim lvSQLCampo As String

        ' For the first value of this field, a container row is created and the EXISTS subquery is
        ' opened, ending in "AND (" so the OR chain can start. Later values find the existing row
        ' and add only " OR ".
        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then
            parSQLConsulta.Insert()

            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id
            lvSQLCampo = " AND EXISTS (SELECT 1 FROM GrupoCodigoAplicacao_CodigoAplicacao Grupo "
            lvSQLCampo += String.Format("           WHERE {0}.cdAplicacao = Grupo.cdAplicacao", parTabelaPrincipal)
            lvSQLCampo += "              AND ("
        Else
            lvSQLCampo = " OR "
        End If
        lvSQLCampo += String.Format("Grupo.cdGrupoCodigoAplicacao = {0}", parValorFormatado)
        ' Removing "))" and appending it again keeps the chain closed after each call. With values
        ' 3 then 7, the text first ends "(Grupo.cdGrupoCodigoAplicacao = 3))" and then "= 3 OR
        ' Grupo.cdGrupoCodigoAplicacao = 7))".
        parSQLConsulta.FieldByName("dsSQL").AsString = parSQLConsulta.FieldByName("dsSQL").AsString.Replace("))", "") + lvSQLCampo + "))"

    End Sub

    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
        Dim lvGrupoCodigoAplicacaoViewModel As GrupoCodigoAplicacaoViewModel
        ' Obter searches by the code the user typed, using the cadastro database handle stored by
        ' the constructor.
        lvGrupoCodigoAplicacaoViewModel = grupoCodigoAplicacaoServico.Obter(parParametros.Codigo, glfDataBaseCadastro)
        If lvGrupoCodigoAplicacaoViewModel Is Nothing Then
            ' When the code is unknown, the user is warned and an empty description is returned.
            SULibrary.supSMsgBox("Grupo não cadastrado.", 48)
            Return ""
        Else
            Return lvGrupoCodigoAplicacaoViewModel.Descricao
        End If
    End Function

    Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
        Dim lvGrupoCodigoAplicacaoViewModel As GrupoCodigoAplicacaoViewModel
        lvGrupoCodigoAplicacaoViewModel = grupoCodigoAplicacaoServico.Consultar(glfDataBaseCadastro)
        If lvGrupoCodigoAplicacaoViewModel Is Nothing Then
            parParametros.Codigo = ""
            parParametros.Descricao = ""
            Return False
        Else
            parParametros.Codigo = lvGrupoCodigoAplicacaoViewModel.Codigo.ToString()
            parParametros.Descricao = lvGrupoCodigoAplicacaoViewModel.Descricao
            ' Success needs a non-empty description, so a group with a blank description counts as
            ' no selection even though Codigo was filled.
            Return (parParametros.Descricao.Length > 0)
        End If

    End Function


#End Region

#Region "Suporte Finalização"
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Disposes the Shared service, which every other instance of this class also holds.
        grupoCodigoAplicacaoServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
