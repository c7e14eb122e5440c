Option Explicit On

Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Interface que realiza o acesso a dados relacionado a conversão entre conta corrente e produto financeiro.
''' </summary>
Public Class ConversorProdutoFinanceiroDaoMock
    Implements IConversorProdutoFinanceiroDao

#Region "Métodos públicos - IConversorProdutoFinanceiroDao"

    ''' <summary>
    ''' Retorna as contas contábeis existentes nas tabelas COP e OCR. Preenche o registro com os dados da
    ''' conta corrente relacionada a conta contábil.
    ''' A conta corrente é identificada pelo nome da tabela informada.
    ''' </summary>
    ''' <param name="parNomeTabelaContaCorrente">Nome da tabela que será utilizada no SELECT para coletar a CC.</param>
    ''' <param name="parDatabasePPA">Database PPA.</param>
    ''' <returns>Coleção com as informações.</returns>
    Public Function ObterContasContabeis(parNomeTabelaContaCorrente As String, parDatabasePPA As DAODatabase) As ICollection(Of ConversorProdutoFinanceiroDTO) Implements IConversorProdutoFinanceiroDao.ObterContasContabeis

        Dim lLista As New List(Of ConversorProdutoFinanceiroDTO)
        ' The counter starts at 1 and gives both the account code and the first segment of the
        ' level.
        Dim lContador As Short = 1

        ' Do...Loop While tests after the body, so the body always runs once. Starting at 1
        ' and stopping after 5, it adds exactly five rows with cdContaContabil 1 to 5. The
        ' table name argument is not used.
        Do
            ' The level puts the counter in front of a fixed suffix; counter 3 gives
            ' "3.1.1.2.1.01.06.00.00.00". Every row shares cdGrupoAssunto 13.
            lLista.Add(New ConversorProdutoFinanceiroDTO() With {.cdContaContabil = lContador, .cdNivelContabil = (lContador.ToString + ".1.1.2.1.01.06.00.00.00"), .cdGrupoAssunto = 13})
            lContador += 1
        Loop While lContador <= 5

        Return lLista


    End Function

    ''' <summary>
    ''' Atualiza o plano de contas da ocorrência com o produto financeiro informado.
    ''' </summary>
    ''' <param name="parIdProdutoFinanceiro">Id do produto financeiro a ser atualizado.</param>
    ''' <param name="parCdContaContabil">Código da conta contábil a ser atualizada.</param>
    ''' <param name="parDatabasePPA">Database PPA.</param>
    ''' <returns>True se OK.</returns>
    Public Function AtualizarPlanoContaOcorrenciaComProdutoFinanceiro(parIdProdutoFinanceiro As Integer, parCdContaContabil As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IConversorProdutoFinanceiroDao.AtualizarPlanoContaOcorrenciaComProdutoFinanceiro

        ' Always True, whatever product and account are passed.
        Return True

    End Function

    ''' <summary>
    ''' Retorna o código da tabela PPATipoMovimentoOCR relacionado às informações de
    ''' Produto Financeiro.
    ''' </summary>
    ''' <param name="parBancoId">Id da tabela PPABanco.</param>
    ''' <param name="parAgenciaId">Id da tabela PPAAgencia.</param>
    ''' <param name="parContaCorrente">Número da conta corrente.</param>
    ''' <param name="parDatabasePPA">Database PPA.</param>
    ''' <returns>Inteiro com o código ou 0 se não existir registro.</returns>
    Public Function ObterPorContaBancariaDoTipoMovimento(parBancoId As Integer, parAgenciaId As Integer, parContaCorrente As String, parDatabasePPA As DAODatabase) As Integer Implements IConversorProdutoFinanceiroDao.ObterPorContaBancariaDoTipoMovimento

        ' 0 is the documented value for "no record", so callers always take their not-found
        ' branch.
        Return 0

    End Function

#End Region

#Region "Métodos públicos IDisposable"

    ''' <summary>
    ''' Faz o controle do processamento para liberar recursos visando desalocação de
    ''' da memória.
    ''' </summary>
    ''' <param name="disposing">Se o objeto está na pilha sendo processado.</param>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub

    ''' <summary>
    ''' Libera todos os recursos usados pela classe atual.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

End Class
