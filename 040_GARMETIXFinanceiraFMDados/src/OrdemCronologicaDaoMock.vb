' Replaces chronological-order data access with constant answers. The last-id, last-order and code
' generators all return 99, queries build new OrdemCronologica objects with DataCriacao set to the
' current time, and writes succeed without storing anything. The two list queries differ in
' status: ObterTodas returns one Inativo, one Ativo and one Invalido order, while
' ObterTodasPublicadas returns three Ativo ones, so status-dependent branches see different mixes.
' No member depends on another or touches the DAODatabase.
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary

Public Class OrdemCronologicaDaoMock : Implements IOrdemCronologicaDao

#Region "Construtor e Destrutor"

	''' <summary>Construtor da classe OrdemCronologicaDao.</summary>
	Public Sub New()
		MyBase.New()

	End Sub
#End Region

#Region "Finalizadores"

	''' <summary>Libera memória.</summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)

	End Sub

	''' <summary>Método responsável por liberar memória em disposição.</summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)

	End Sub
#End Region

#Region "Interface IOrdemCronologicaDao"

	''' <summary>
	''' Retorna o último Código inserido.
	''' </summary>
	Function RetornarUltimoIdInserido(parDataBasePPA As DAODatabase) As Integer Implements IOrdemCronologicaDao.RetornarUltimoIdInserido

		' Fixed at 99, the same value Adicionar assigns and GerarCodigo returns, so a caller
		' comparing a new record's Id with the last inserted id finds them equal.
		Return 99

	End Function

	''' <summary>
	''' Retorna a última Ordem inserida.
	''' </summary>
	Function RetornarUltimaOrdemInserido(parDataBasePPA As DAODatabase) As Integer Implements IOrdemCronologicaDao.RetornarUltimaOrdemInserido

		' Also 99 however many orders exist, so a caller that takes this plus one as the next
		' Ordem gets 100.
		Return 99

	End Function

	''' <see cref="IOrdemCronologicaDao.Obter"/>
	Public Function Obter(parId As Integer, parDataBasePPA As DAODatabase) As OrdemCronologica Implements IOrdemCronologicaDao.Obter

		' Status here is Inativo, unlike ObterPublicadaPorCodigo, which returns Ativo. Only Id
		' comes from the argument.
		Return New OrdemCronologica With {.Id = parId, .IdFundamentoLegal = 1, .CodigoUnidadeGestora = 1, .CodigoUsuarioCriacao = 1, .DataCriacao = Date.Now, .Status = StatusOrdemCronologica.Inativo, .Codigo = 1, .Descricao = "Teste", .Ordem = 1}

	End Function

	''' <see cref="IOrdemCronologicaDao.ObterTodas"/>
	Function ObterTodas(parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologica) Implements IOrdemCronologicaDao.ObterTodas

		Dim listaOrdemCronologica As New List(Of OrdemCronologica)

		' Each record uses its position (1, 2, 3) for Id, the foreign keys, Codigo and Ordem, so
		' any of those fields identifies the same record.
		listaOrdemCronologica.Add(New OrdemCronologica With {.Id = 1, .IdFundamentoLegal = 1, .CodigoUnidadeGestora = 1, .CodigoUsuarioCriacao = 1, .DataCriacao = Date.Now, .Status = StatusOrdemCronologica.Inativo, .Codigo = 1, .Descricao = "Teste1", .Ordem = 1})
		listaOrdemCronologica.Add(New OrdemCronologica With {.Id = 2, .IdFundamentoLegal = 2, .CodigoUnidadeGestora = 2, .CodigoUsuarioCriacao = 2, .DataCriacao = Date.Now, .Status = StatusOrdemCronologica.Ativo, .Codigo = 2, .Descricao = "Teste2", .Ordem = 2})
		' StatusOrdemCronologica.Invalido appears only in this list.
		listaOrdemCronologica.Add(New OrdemCronologica With {.Id = 3, .IdFundamentoLegal = 3, .CodigoUnidadeGestora = 3, .CodigoUsuarioCriacao = 3, .DataCriacao = Date.Now, .Status = StatusOrdemCronologica.Invalido, .Codigo = 3, .Descricao = "Teste3", .Ordem = 3})

		Return listaOrdemCronologica

	End Function

	''' <see cref="IOrdemCronologicaDao.Adicionar"/>
	Function Adicionar(parOrdemCronologica As OrdemCronologica, parDatabasePPA As VBLibrary.DAODatabase) As OrdemCronologica Implements IOrdemCronologicaDao.Adicionar

		' Changes the passed object in place and returns it, so Id 99 is visible through the
		' caller's reference too.
		parOrdemCronologica.Id = 99

		Return parOrdemCronologica

	End Function

	''' <see cref="IOrdemCronologicaDao.Atualizar"/>
	Function Atualizar(parOrdemCronologica As OrdemCronologica, parDatabasePPA As VBLibrary.DAODatabase) As OrdemCronologica Implements IOrdemCronologicaDao.Atualizar

		Return parOrdemCronologica

	End Function

	''' <see cref="IOrdemCronologicaDao.Remover"/>
	Function Remover(parId As Integer, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaDao.Remover

		Return True

	End Function

	''' <see cref="IOrdemCronologicaDao.GerarCodigo"/>
	Function GerarCodigo(parDatabasePPA As VBLibrary.DAODatabase) As Integer Implements IOrdemCronologicaDao.GerarCodigo
		' Two successive calls produce the same code, 99.
		Return 99

	End Function

	''' <see cref="IOrdemCronologicaDao.AtualizarOrdem"/>
	Public Function AtualizarOrdem(parId As Integer, parOrdem As Short, parUsuario As Short, parDataHora As Date, parDatabasePPA As DAODatabase) As Boolean Implements IOrdemCronologicaDao.AtualizarOrdem
		' Reports success for any id, order, user and timestamp, and nothing is persisted.
		Return True
	End Function

	''' <see cref="IOrdemCronologicaDao.ObterPublicadaPorCodigo"/>
	Public Function ObterPublicadaPorCodigo(parListaUnidadeGestora As String, parCodigo As Integer, parDataBasePPA As DAODatabase) As OrdemCronologica Implements IOrdemCronologicaDao.ObterPublicadaPorCodigo

		' Only Codigo follows the argument. The unit list string does not filter, and Id stays 1
		' whatever code is requested.
		Return New OrdemCronologica With {.Id = 1, .IdFundamentoLegal = 1, .CodigoUnidadeGestora = 1, .CodigoUsuarioCriacao = 1, .DataCriacao = Date.Now, .Status = StatusOrdemCronologica.Ativo, .Codigo = parCodigo, .Descricao = "Teste", .Ordem = 1}

	End Function

	''' <see cref="IOrdemCronologicaDao.ObterTodasPublicadas"/>
	Public Function ObterTodasPublicadas(parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologica) Implements IOrdemCronologicaDao.ObterTodasPublicadas

		Dim listaOrdemCronologicaPublicada As New List(Of OrdemCronologica)

		' All three entries are Ativo and otherwise mirror ObterTodas, so the two lists match on
		' Id, Codigo and Ordem.
		listaOrdemCronologicaPublicada.Add(New OrdemCronologica With {.Id = 1, .IdFundamentoLegal = 1, .CodigoUnidadeGestora = 1, .CodigoUsuarioCriacao = 1, .DataCriacao = Date.Now, .Status = StatusOrdemCronologica.Ativo, .Codigo = 1, .Descricao = "Teste1", .Ordem = 1})
		listaOrdemCronologicaPublicada.Add(New OrdemCronologica With {.Id = 2, .IdFundamentoLegal = 2, .CodigoUnidadeGestora = 2, .CodigoUsuarioCriacao = 2, .DataCriacao = Date.Now, .Status = StatusOrdemCronologica.Ativo, .Codigo = 2, .Descricao = "Teste2", .Ordem = 2})
		listaOrdemCronologicaPublicada.Add(New OrdemCronologica With {.Id = 3, .IdFundamentoLegal = 3, .CodigoUnidadeGestora = 3, .CodigoUsuarioCriacao = 3, .DataCriacao = Date.Now, .Status = StatusOrdemCronologica.Ativo, .Codigo = 3, .Descricao = "Teste3", .Ordem = 3})

		Return listaOrdemCronologicaPublicada

	End Function

	''' <see cref="IOrdemCronologicaDao.ObterSQLConsulta"/>
	Public Function ObterSQLConsulta(parListaUnidadeGestora As String) As String Implements IOrdemCronologicaDao.ObterSQLConsulta

		' The text passes through AutoStringBuilder's conversions to and from String.
		' parListaUnidadeGestora never enters the query, so every call yields the same SQL.
		Dim sqlConsulta As AutoStringBuilder

		sqlConsulta = "SELECT CODIGO, DESCRICAO " &
					  "FROM ORDEM_CRONOLOGICA " &
					  "WHERE STATUS = 2 " &
					  "ORDER BY CODIGO"

		Return sqlConsulta

	End Function
#End Region

End Class
