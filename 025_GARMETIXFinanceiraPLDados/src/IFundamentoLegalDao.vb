Imports VBLibrary

''' <summary>
''' Every member except Buscar and ObterSQLRestricaoUGeTipoeCamposAdicionais takes the database to
''' run against.
''' </summary>
Public Interface IFundamentoLegalDao
    Inherits System.IDisposable

    ''' <summary>
    ''' The unit code is Integer here but Short in Obter and ObterTodos, so codes above
    ''' Short.MaxValue cannot reach those.
    ''' </summary>
    Function ObterListaFundamentoLegalPorUgNrFundamentoLegal(cdUnidadeGestora As Integer, nrFundamentoLegal As String, condicaoSQL As String, parDatabasePPA As DAODatabase) As ICollection(Of Dominio.FundamentoLegal)

    ''' <summary>
    ''' The amendment code is Integer here but Short in the Obter overloads.
    ''' </summary>
    Function ObterListaFundamentoLegalPorNrFundamentoEmentaTipo(parnrFundamentoLegal As String, parcdEmenta As Integer, parTipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parRestricaoPorContabilizacaoBase As Boolean, parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of Dominio.FundamentoLegal)

    Function Obter(parid As Integer, parDataBasePPA As DAODatabase) As Dominio.FundamentoLegal
    ''' <summary>
    ''' These overloads differ only in which filters are passed. The last one leaves out the unit
    ''' code entirely.
    ''' </summary>
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parCondicaoSQL As String, parDataBasePPA As DAODatabase) As Dominio.FundamentoLegal
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parcdEmenta As Short, parCondicaoSQL As String, parDataBasePPA As DAODatabase) As Dominio.FundamentoLegal
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parDataBasePPA As DAODatabase) As Dominio.FundamentoLegal
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parDataBasePPA As DAODatabase) As Dominio.FundamentoLegal
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parcdEmenta As Short, parDataBasePPA As DAODatabase) As Dominio.FundamentoLegal
    Function Obter(parnrFundamentoLegal As String, partipo As GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parDataBasePPA As DAODatabase) As Dominio.FundamentoLegal

    ''' <summary>
    ''' Obter todos os registros de Fundamentos Legais para a UG passada, status ativo.
    ''' Permite trazer a lista páginada ou não.
    ''' </summary>
    ''' <param name="parcdUnidadeGestora"></param>
    ''' <param name="parCarregaListaUGsFundamento"></param>
    ''' <param name="parCondicaoSQL"></param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Function ObterTodos(parcdUnidadeGestora As Short, parCarregaListaUGsFundamento As Boolean, parCondicaoSQL As String, parDataBasePPA As DAODatabase) As ICollection(Of Dominio.FundamentoLegal)

    Function ObterRelatorio(parDatabasePPA As DAODatabase) As ICollection(Of Dominio.FundamentoLegal)
    Function Adicionar(ByVal obj As Dominio.FundamentoLegal, parDatabasePPA As DAODatabase) As Dominio.FundamentoLegal
    Function Atualizar(ByVal obj As Dominio.FundamentoLegal, parDatabasePPA As DAODatabase) As Boolean
    Function JaExisteAssociacaoLeiAutorizativa(idFundamentoLegal As Integer, parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' parFuncionalidade is ByRef, so the method can overwrite the caller's string; read it after
    ''' the call. Usage is checked against three separate databases.
    ''' </summary>
    Function FundamentoLegalFoiUtilizado(idFundamentoLegal As Integer, ByRef parFuncionalidade As String, DataBaseCPE As DAODatabase, DataBaseTC As DAODatabase, DataBasePPA As DAODatabase) As Boolean
    Function ObterListaFundamentoLegalAssociadoALeiAutorizativa(idFundamentoLegal As Integer, parDatabasePPA As VBLibrary.DAODatabase) As ICollection(Of Dominio.FundamentoLegal)
    ''' <summary>
    ''' The unit codes arrive as one string, not as a collection.
    ''' </summary>
    Function ObterLeiAutorizativa(codigosUnidadesGestoras As String, nrFundamentoLegal As String, parDatabasePPA As DAODatabase) As Dominio.FundamentoLegal
    Function Remover(ByVal id As Integer, parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Takes an expression and no database, unlike every other lookup here.
    ''' </summary>
    Function Buscar(predicate As System.Linq.Expressions.Expression(Of Func(Of Dominio.FundamentoLegal, Boolean))) As System.Collections.Generic.IEnumerable(Of Dominio.FundamentoLegal)
    Function ConsultaFundamentoLegal(parSql As String, cdUnidadeGestora As Integer, parExercicio As Short, parDatabasePPA As DAODatabase) As Dominio.FundamentoLegal
    ''' <summary>
    ''' Returns one entity from a whole list of legal bases.
    ''' </summary>
    Function ConsultaFundamentoLegalPorListaFundamento(listaFundamentoLegal As ICollection(Of Dominio.FundamentoLegal), parDatabasePPA As DAODatabase) As Dominio.FundamentoLegal

    ''' <summary>
    ''' Adiciona a lista de Unidades Gestoras do fundamento legal.
    ''' </summary>
    ''' <param name="idFundamentoLegal"></param>
    ''' <param name="listaUnidadeGestora"></param>
    ''' <param name="parDatabasePPA"></param>
    ''' <returns></returns>
    Function AdicionarUnidadeGestora(idFundamentoLegal As Integer, listaUnidadeGestora As ICollection(Of GARMETIX.Financeira.Dominio.UnidadeGestora), parDatabasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Remove as UGs relacionadas ao fundamento legal em questão.
    ''' </summary>
    ''' <param name="idFundamentoLegal"></param>
    ''' <param name="parDatabasePPA"></param>
    ''' <returns></returns>
    Function RemoverUnidadesGestorasRelacionadas(idFundamentoLegal As Integer, parDatabasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Verifica se uma determinada ug já foi relacionada ao fundamento legal em questão.
    ''' </summary>
    ''' <param name="paridFundamentoLegal"></param>
    ''' <param name="parcdUnidadeGestora"></param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Function UnidadeGestoraJaRelacionada(paridFundamentoLegal As Integer, parcdUnidadeGestora As Short, parDataBasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Retorna o SQL para consulta de número de fundamento legal, pelas restrições de UGs e Tipos de FL.
    ''' </summary>
    ''' <param name="parListaUGs">Separada por vírgula</param>
    ''' <param name="parListaTipos">Separada por vírgula</param>
    ''' <param name="parSQLAdicional">Se houver condições adicionais ao SQL que compõe a função</param>
    ''' <returns></returns>
    Function ObterSQLRestricaoUGeTipoeCamposAdicionais(parListaUGs As String, parListaTipos As String, parSQLAdicional As String) As String

    ''' <summary>
    ''' Checks by number and exercise year, not by id.
    ''' </summary>
    Function NumeroFundamentoLegalFoiUtilizado(parNumeroFundamentoLegal As String, parExercicio As Short, parDb As DAODatabase) As Boolean
    ''' <summary>
    ''' Needs both the legal basis id and the id of the attached file.
    ''' </summary>
    Function ExcluirArquivoAnexado(idFundamentoLegal As Integer, idArquivoAnexado As Integer, parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Takes the user code along with the new unit code.
    ''' </summary>
    Function AtualizaUGPrincipalFundamentoLegal(paridFundamentoLegal As Integer, parNovaUG As Short, parcdUsuario As Short, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Same parameters as ConsultaFundamentoLegal, but returns the SQL text instead of the entity.
    ''' </summary>
    Function ObterSqlConsultaFundamentoLegal(parSql As String, cdUnidadeGestora As Integer, parExercicio As Short, parDatabasePPA As DAODatabase) As String
End Interface
