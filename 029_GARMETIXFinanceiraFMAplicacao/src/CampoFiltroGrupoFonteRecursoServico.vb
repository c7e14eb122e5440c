' Provides the filter field for resource-source groups. It stores the field configuration, turns
' each selected group code into an EXISTS clause against QueryGrupoFonteRecurso_FonteRecurso, and
' resolves group descriptions through the group service. The constructor must run first, because
' it sets the Shared configuration, database handle and service. Every new instance replaces these
' for all instances. MontarCondicaoSQL is called once per selected value and builds up one row of
' the SQL container, identified by the field id.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class CampoFiltroGrupoFonteRecursoServico
    Implements ICampoFiltroServico
#Region "#Declarações"

    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared glfDataBaseCadastro As DAODatabase
    Private Shared grupoFonteRecursoServico As IGrupoFonteRecursoServico

    Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property
#End Region

#Region "#Métodos Privados"
    Private Sub InicializarConfiguracaoCampo()
        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.GrupoFonteRecurso, "GrupoFR", "cdGrupoFonteRecurso", "cdGrupoFonteRecurso", "Grupo de Fonte de Recursos", "=", , , "####0", 0, , , , 10)
    End Sub

#End Region

#Region "#Métodos Públicos"
    Public Sub New(ByVal parDataBaseMovto As DAODatabase, Optional dataProviderMock As Boolean = False)
        InicializarConfiguracaoCampo()
        glfDataBaseCadastro = parDataBaseMovto
        grupoFonteRecursoServico = New GrupoFonteRecursoServico(dataProviderMock)
    End Sub

    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As SULibrary.ClsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL
        Dim lvSQLCampo As String

        ' Only the first value of this field inserts a container row and opens the subquery, which
        ' joins on cdFonteRecurso and ends in "AND (". Repeated values reuse the row and add " OR
        ' ".
        If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then
            parSQLConsulta.Insert()
            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id
            lvSQLCampo = " AND EXISTS (SELECT 1 FROM QueryGrupoFonteRecurso_FonteRecurso Grupo "
            lvSQLCampo += String.Format("           WHERE {0}.cdFonteRecurso = Grupo.cdFonteRecurso", parTabelaPrincipal)
            lvSQLCampo += "              AND ("
        Else
            lvSQLCampo = " OR "
        End If
        lvSQLCampo += String.Format("Grupo.cdGrupoFonteRecurso = {0}", parValorFormatado)
        ' After each call the text ends in "))", and that pair is removed before appending. With
        ' values 2 then 5, the tail goes from "cdGrupoFonteRecurso = 2))" to "= 2 OR
        ' Grupo.cdGrupoFonteRecurso = 5))".
        parSQLConsulta.FieldByName("dsSQL").AsString = parSQLConsulta.FieldByName("dsSQL").AsString.Replace("))", "") + lvSQLCampo + "))"

    End Sub

    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
        Dim lvGrupoFonteRecursoViewModel As GrupoFonteRecursoViewModel
        ' Looks up the typed code in the cadastro database that the constructor stored.
        lvGrupoFonteRecursoViewModel = grupoFonteRecursoServico.Obter(parParametros.Codigo, glfDataBaseCadastro)
        If lvGrupoFonteRecursoViewModel Is Nothing Then
            ' When the group is not registered, a warning is shown and an empty description is
            ' returned.
            SULibrary.supSMsgBox("Grupo não cadastrado.", 48)
            Return ""
        Else
            Return lvGrupoFonteRecursoViewModel.Descricao
        End If
    End Function

    Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
        Dim lvGrupoFonteRecursoViewModel As GrupoFonteRecursoViewModel
        lvGrupoFonteRecursoViewModel = grupoFonteRecursoServico.Consultar(glfDataBaseCadastro)
        If lvGrupoFonteRecursoViewModel Is Nothing Then
            parParametros.Codigo = ""
            parParametros.Descricao = ""
            Return False
        Else
            ' The chosen group's numeric code is stored as text, so later calls to ObterDescricao
            ' and MontarCondicaoSQL receive it as a string.
            parParametros.Codigo = lvGrupoFonteRecursoViewModel.Codigo.ToString()
            parParametros.Descricao = lvGrupoFonteRecursoViewModel.Descricao
            ' The result is True only when a non-empty description came back.
            Return (parParametros.Descricao.Length > 0)
        End If

    End Function


#End Region

#Region "Suporte Finalização"
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The service is Shared, so disposing it here affects every instance of this class.
        grupoFonteRecursoServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
