Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

''' <summary>
''' Classe para gerenciar o filtro de ClassificaiconInstitucional.
''' </summary>
Public Class CampoFiltroClassificacaoInstitucionalServico
    Implements IDisposable
    Implements GARMETIX.Financeira.Aplicacao.ICampoFiltroServico

    ''' <summary>
    ''' These fields are Shared, so the configuration, database and OrgaoUnidadeServico set by the
    ''' last constructor serve every instance.
    ''' </summary>
    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro

    Private Shared glfDataBaseCadastro As DAODatabase

    Private Shared orgaoUnidadeServico As GARMETIX.Financeira.Aplicacao.IOrgaoUnidadeServico

    Public ReadOnly Property Campo() As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
        Get

            Return configuracaoCampo

        End Get
    End Property

    Protected Overridable Sub Dispose(disposing As Boolean)

        orgaoUnidadeServico.Dispose()

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub InicializarConfiguracaoCampo()

        configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.ClassificacaoInstitucional, "Class.Inst.", "nrClassificacaoInstitucional", "nrClassificacaoInstitucional", "Classificação Institucional", "like", "'", "%'", ParametrosSistema.MascaraClassificacaoInstitucional, enuTipoDadoCampo.String, True, False, "", 0, True)

    End Sub

    Public Sub New(parDataBasePPA As DAODatabase, Optional dataProviderMock As Boolean = False)

        InicializarConfiguracaoCampo()

        glfDataBaseCadastro = parDataBasePPA

        orgaoUnidadeServico = New GARMETIX.Financeira.Aplicacao.OrgaoUnidadeServico(dataProviderMock)

    End Sub

    ''' <summary>
    ''' Dado um nome de uma tabela retorna o nome do campo com a UnidadeOrcamentaria
    ''' </summary>
    ''' <param name="parTabelaPrincipal">Nome da tabela principal</param>
    ''' <returns>Nome do campo com a UnidadeOrcamentaria da tabela principal</returns>
    ''' <remarks>Tratamento necessário por causa das Views/Tables que possuem nomes diferentes para o campo cdUnidadeOrcamentaria</remarks>
    Private Function ObterNomeCampoUnidade(parTabelaPrincipal As String) As String

        ' The tables listed here name the budget-unit column cdUnidade; all others use
        ' cdUnidadeOrcamentaria. Keep this list in step with ObterNomeCampoDepartamento.
        If parTabelaPrincipal = "DATAVIEW_DESPESA_DESPESASECUNDARIA" Or
           parTabelaPrincipal = "DATAVIEW_DESPESA" Or
           parTabelaPrincipal = "DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO" Or
           parTabelaPrincipal = "DESPESA" Or
           parTabelaPrincipal = "MOVIMENTOCRONOGRAMA" Or
           parTabelaPrincipal = "QUERYDESPESADESPESASECUNDARIA" Or
           parTabelaPrincipal = "QUERYSALDODESPESA" Then

            Return "cdUnidade"

        Else

            Return "cdUnidadeOrcamentaria"

        End If

    End Function

    ''' <summary>
    ''' Dado um nome de uma tabela retorna o nome do campo com o Departamento
    ''' </summary>
    ''' <param name="parTabelaPrincipal">Nome da tabela principal</param>
    ''' <returns>Nome do campo com o Departamento da tabela principal</returns>
    ''' <remarks>Tratamento necessário por causa das Views/Tables que possuem nomes diferentes para o campo cdDepartamento</remarks>
    Private Function ObterNomeCampoDepartamento(parTabelaPrincipal As String) As String

        ' This uses the same table list as ObterNomeCampoUnidade. For these tables the third level
        ' is cdDepartamento; elsewhere it is cdUnidadeExecutora.
        If parTabelaPrincipal = "DATAVIEW_DESPESA_DESPESASECUNDARIA" Or
           parTabelaPrincipal = "DATAVIEW_DESPESA" Or
           parTabelaPrincipal = "DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO" Or
           parTabelaPrincipal = "DESPESA" Or
           parTabelaPrincipal = "MOVIMENTOCRONOGRAMA" Or
           parTabelaPrincipal = "QUERYDESPESADESPESASECUNDARIA" Or
           parTabelaPrincipal = "QUERYSALDODESPESA" Then

            Return "cdDepartamento"

        Else

            Return "cdUnidadeExecutora"

        End If

    End Function

    ''' <summary>
    ''' Monta da condição SQL para a pesquisa do Filtro de classificação Institucional.
    ''' </summary>
    ''' <param name="parTabelaPrincipal">Nome da tabela principal</param>
    ''' <param name="parValorFormatado">Valor formatado do filtro a ser filtrado.</param>
    ''' <param name="parSQLConsulta">Container com o SQL contendo condições preenchidas.</param>
    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As SULibrary.clsContainer) Implements GARMETIX.Financeira.Aplicacao.ICampoFiltroServico.MontarCondicaoSQL

        Dim vgSQL As String

        ' The value is split on "." into organ, unit and department. Example: "02.05.003" on
        ' DESPESA gives " AND ((DESPESA.cdOrgao = 2 AND DESPESA.cdUnidade = 5 AND
        ' DESPESA.cdDepartamento = 3))".
        Dim valores As String() = Split(parValorFormatado, ".")

        If Not parSQLConsulta.Locate("idCampo", enuCamposDoFiltro.ClassificacaoInstitucional) Then

            parSQLConsulta.Insert

            parSQLConsulta.FieldByName("idCampo").AsInteger = enuCamposDoFiltro.ClassificacaoInstitucional

            vgSQL = " AND ("

        Else

            ' Dropping one ")" reopens the outer group so another term can be ORed in, e.g. " AND
            ' ((A) OR (DESPESA.cdOrgao = 3))". Each term ends in a single ")", so "))" appears
            ' only at the end.
            vgSQL = parSQLConsulta.FieldByName("dsSQL").AsString.Replace("))", ")")

            vgSQL &= " OR "

        End If

        ' Val reads only leading digits, so a non-numeric organ yields cdOrgao = 0. CLng puts a
        ' plain number into the SQL.
        vgSQL &= String.Format("({0}.cdOrgao = {1}", parTabelaPrincipal, CLng(Val(valores(0))))

        ' Unit and department are added only when present and above zero, so "02" and "02.00" both
        ' filter by organ alone.
        If (UBound(valores) > 0) AndAlso Val(valores(1)) > 0 Then
            vgSQL &= String.Format(" AND {0}.{1} = {2}", parTabelaPrincipal, ObterNomeCampoUnidade(parTabelaPrincipal), CLng(Val(valores(1))))
        End If

        If (UBound(valores) > 1) AndAlso Val(valores(2)) > 0 Then
            vgSQL &= String.Format(" AND {0}.{1} = {2}", parTabelaPrincipal, ObterNomeCampoDepartamento(parTabelaPrincipal), CLng(Val(valores(2))))
        End If

        vgSQL &= "))"

        parSQLConsulta.FieldByName("dsSQL").AsString = vgSQL

    End Sub

    ''' <summary>
    ''' Obter a descrição da classificação institucional utilizando sua máscara.
    ''' </summary>
    ''' <returns>Descrição da classificação institucional.</returns>
    Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao

        ' The implicit narrowing throws InvalidCastException at run time if another
        ' ParametrosCampoFiltroBase subtype is passed.
        Dim vgParametros As ParametrosCampoFiltroClassificacaoInstitucional = parParametros

        Dim vgOrgaoUnidade As GARMETIX.Financeira.Aplicacao.OrgaoUnidadeViewModel = orgaoUnidadeServico.Obter(vgParametros.ListaCodigoUnidadeGestora, vgParametros.Codigo, vgParametros.AnoReferencia, glfDataBaseCadastro)

        ' When nothing is found, the user is warned and an empty description is returned.
        If vgOrgaoUnidade Is Nothing Then

            supSMsgBox("Classificação Institucional não cadastrada.", vbExclamation)

            Return ""

        End If

        Return vgOrgaoUnidade.Descricao

    End Function

    ''' <summary>
    ''' Exibe a consulta de classificações institucionais.
    ''' </summary>
    ''' <param name="parParametros">Parametros de seleção da classificação institucional. Descrição, código e nome do campo.</param>
    ''' <returns>False caso o usuário tenha desistido da pesquisa. True caso tenha escolhido uma classificação institucional.</returns>
    ''' <remarks>Retorno no arquivo de parâmetros</remarks>
    Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar

        Dim vgParametros As ParametrosCampoFiltroClassificacaoInstitucional = parParametros

        Dim vgOrgaoUnidade As GARMETIX.Financeira.Aplicacao.OrgaoUnidadeViewModel = orgaoUnidadeServico.Consultar(vgParametros.ListaCodigoUnidadeGestora, vgParametros.Codigo, vgParametros.AnoReferencia, glfDataBaseCadastro)

        If vgOrgaoUnidade Is Nothing Then

            parParametros.Codigo = ""
            parParametros.Descricao = ""

            Return False

        End If

        ' Dots are stripped so Codigo holds digits alone, e.g. "02.05.003" becomes "0205003".
        parParametros.Codigo = vgOrgaoUnidade.ClassificacaoInstitucional.Replace(".", "")
        parParametros.Descricao = vgOrgaoUnidade.Descricao

        ' Returns True only when a non-empty description was found.
        Return parParametros.Descricao.Length > 0

    End Function

End Class
