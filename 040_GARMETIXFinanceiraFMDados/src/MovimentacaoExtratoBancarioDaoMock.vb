' Stands in for the bank-statement movement data access object. It returns fixed in-memory records
' and constant success flags, and it never reads or writes through the DAODatabase it receives.
' Every query builds new objects on each call, so callers get fresh instances with
' DataMovimentacao set to the current time. The write methods leave their arguments untouched and
' report True.
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary

Public Class MovimentacaoExtratoBancarioDaoMock : Implements IMovimentacaoExtratoBancarioDao

#Region "Construtor E Destrutor"

	''' <summary>
	''' Construtor da classe MovimentacaoExtratoBancarioDao
	''' </summary>
	Public Sub New()

	End Sub

#End Region

#Region "Finalizadores"

	''' <summary>Libera memória.</summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)

	End Sub

	''' <summary>Método responsável por liberar memória em disposição.</summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		' Passes True to the overridable Dispose(Boolean) so a derived class can release its
		' resources there, then tells the garbage collector not to run a finalizer for this
		' instance.
		Dispose(True)
		GC.SuppressFinalize(Me)

	End Sub

#End Region

#Region "Métodos"

	''' <see cref="IMovimentacaoExtratoBancarioDao.ObterMovimentacaoExtratoBancario"/>
	Public Function ObterMovimentacaoExtratoBancario(parIdExtratoBancario As Integer, parTodos As Boolean, parDataBaseMvto As VBLibrary.DAODatabase) As ICollection(Of MovimentacaoExtratoBancario) Implements IMovimentacaoExtratoBancarioDao.ObterMovimentacaoExtratoBancario

		' Neither parIdExtratoBancario nor parTodos filters the result. The same three debit
		' records, all with IdExtratoBancario 2 and Situacao 2, come back for any input.
		Dim listaMovimentacaoExtratoBancario As New List(Of MovimentacaoExtratoBancario)

		' The three records differ only in description and value (5600.22, 15600.22 and 25600.22),
		' so a caller summing ValorMovimentacao over the list gets 46800.66.
		listaMovimentacaoExtratoBancario.Add(New MovimentacaoExtratoBancario() With {.Descricao = "HISTORICO TESTE LANÇAMENTO",
																					 .Tipo = "D"c,
																					 .Situacao = 2,
																					 .DataMovimentacao = DateTime.Now,
																					 .ValorMovimentacao = 5600.22D,
																					 .IdExtratoBancario = 2})
		listaMovimentacaoExtratoBancario.Add(New MovimentacaoExtratoBancario() With {.Descricao = "HISTORICO TESTE LANÇAMENTO 2",
																					 .Tipo = "D"c,
																					 .Situacao = 2,
																					 .DataMovimentacao = DateTime.Now,
																					 .ValorMovimentacao = 15600.22D,
																					 .IdExtratoBancario = 2})

		listaMovimentacaoExtratoBancario.Add(New MovimentacaoExtratoBancario() With {.Descricao = "HISTORICO TESTE LANÇAMENTO 3",
																					 .Tipo = "D"c,
																					 .Situacao = 2,
																					 .DataMovimentacao = DateTime.Now,
																					 .ValorMovimentacao = 25600.22D,
																					 .IdExtratoBancario = 2})

		Return listaMovimentacaoExtratoBancario

	End Function

	''' <see cref="IMovimentacaoExtratoBancarioDao.Remover"/>
	Public Function Remover(parMovimentacaoExtrato As MovimentacaoExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IMovimentacaoExtratoBancarioDao.Remover

		' Reports success without removing anything, so a later ObterMovimentacaoExtratoBancario
		' still returns the same three records.
		Return True

	End Function

	''' <see cref="IMovimentacaoExtratoBancarioDao.Adicionar"/>
	Public Function Adicionar(parMovimentacaoExtrato As MovimentacaoExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IMovimentacaoExtratoBancarioDao.Adicionar

		Return True

	End Function

	''' <see cref="IMovimentacaoExtratoBancarioDao.AtualizarSituacao"/>
	Public Function AtualizarSituacao(parMovimentacaoExtrato As MovimentacaoExtratoBancario, parDataBaseMvto As VBLibrary.DAODatabase) As Boolean Implements IMovimentacaoExtratoBancarioDao.AtualizarSituacao

		Return True

	End Function

	Public Function Obter(parId As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As MovimentacaoExtratoBancario Implements IMovimentacaoExtratoBancarioDao.Obter

		' Returns a new copy of the first list record whatever parId is, so IdExtratoBancario is 2
		' and nothing in the result comes from the argument.
		Return New MovimentacaoExtratoBancario() With {.Descricao = "HISTORICO TESTE LANÇAMENTO",
													   .Tipo = "D"c,
													   .Situacao = 2,
													   .DataMovimentacao = DateTime.Now,
													   .ValorMovimentacao = 5600.22D,
													   .IdExtratoBancario = 2}

	End Function

#End Region

End Class
