' Answers justification data access calls for chronological-order payments with fixed values and
' never uses the DAODatabase passed in. Writes and removals return True. Both reads build a new
' justification with unit 0, payment sequence 1 and the creation date set to the current time.
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary

Public Class OrdemCronologicaJustificativaDaoMock
	Implements IOrdemCronologicaJustificativaDao

#Region "Construtor e Destrutor"

	''' <summary>
	''' Construtor da classe OrdemCronologicaJustificativaDao.
	''' </summary>
	Public Sub New()

	End Sub

#End Region

#Region "Finalizadores"

	''' <summary>
	''' Libera memória.
	''' </summary>
	''' <param name="disposing">Flag de ambiente gerenciado.</param>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)

	End Sub

	''' <summary>
	''' Método responsável por liberar memória em disposição.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		' Passes True to the overridable Dispose(Boolean) so a subclass can release resources,
		' then suppresses finalization.
		Dispose(True)
		GC.SuppressFinalize(Me)

	End Sub

#End Region


#Region "Métodos"

	Public Function Adicionar(parJustificativa As OrdemCronologicaJustificativa, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaJustificativaDao.Adicionar

		' Returns True without storing anything, so ObterTodasJustificativas still returns its
		' single fixed entry afterwards.
		Return True

	End Function

	''' <see cref="IOrdemCronologicaJustificativaDao.Atualizar"/>
	Public Function Atualizar(parJustificativa As OrdemCronologicaJustificativa, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaJustificativaDao.Atualizar

		Return True

	End Function

	''' <see cref="IOrdemCronologicaJustificativaDao.RemoverPorNumeroSequenciaPagamento"/>
	Public Function RemoverPorNumeroSequenciaPagamento(parCodigoUnidadeGestora As Short, parNumeroSequenciaPagamento As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaJustificativaDao.RemoverPorNumeroSequenciaPagamento

		Return True

	End Function

	''' <see cref="IOrdemCronologicaJustificativaDao.ObterPorNumeroSequenciaPagamento"/>
	Public Function ObterPorNumeroSequenciaPagamento(parCodigoUnidadeGestora As Short, parNumeroSequenciaPagamento As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As OrdemCronologicaJustificativa Implements IOrdemCronologicaJustificativaDao.ObterPorNumeroSequenciaPagamento

		' The requested unit and sequence do not shape the result, so every lookup gets unit 0 and
		' sequence 1. DataAlteracaoJustificativa set to Nothing gives a Date property its default
		' value, or no value if the property is nullable.
		Return New OrdemCronologicaJustificativa With {.CodigoUnidadeGestora = 0, .NumeroSequenciaPagamento = 1, .DescricaoJustificativa = "XXXXXXXXXXXXXXXXXXXXXXXXXX", .CodigoUsuarioJustificativa = 1, .DataCriacaoJustificativa = Date.Now, .DataAlteracaoJustificativa = Nothing, .Id_OrdemCronologicaPagamento = 1}

	End Function

	''' <see cref="IOrdemCronologicaJustificativaDao.ObterTodasJustificativas"/>
	Public Function ObterTodasJustificativas(parDataBaseMovto As VBLibrary.DAODatabase) As List(Of OrdemCronologicaJustificativa) Implements IOrdemCronologicaJustificativaDao.ObterTodasJustificativas

		' Builds a one-item list with the same values as ObterPorNumeroSequenciaPagamento, but as
		' a separate object, so changing one does not affect the other.
		Dim listaJustificativas As New List(Of OrdemCronologicaJustificativa)
		Dim justificativa As New OrdemCronologicaJustificativa With {.CodigoUnidadeGestora = 0, .NumeroSequenciaPagamento = 1, .DescricaoJustificativa = "XXXXXXXXXXXXXXXXXXXXXXXXXX", .CodigoUsuarioJustificativa = 1, .DataCriacaoJustificativa = Date.Now, .DataAlteracaoJustificativa = Nothing, .Id_OrdemCronologicaPagamento = 1}

		listaJustificativas.Add(justificativa)

		Return listaJustificativas

	End Function

#End Region

End Class
