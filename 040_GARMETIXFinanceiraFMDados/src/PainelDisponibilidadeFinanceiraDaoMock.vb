Option Explicit On

Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Interface para a classe de acesso a dados relacionada a tabela PPAPainelDisponibilidadeFinanceira.
''' </summary>
Public Class PainelDisponibilidadeFinanceiraDaoMock
    Implements IPainelDisponibilidadeFinanceiraDao

#Region "Métodos públicos - IPainelDisponibilidadeFinanceiraDao"

    ''' <summary>
    ''' Retorna os registros de PainelDisponibilidadeFinanceira filtrados de acordo com os parâmetros informados
    ''' </summary>
    ''' <param name="parFiltroDisponibilidadeFinanceira">Objeto com as informações para filtro</param>
    ''' <param name="parDataBaseMovto"></param>
    ''' <returns>Lista de Painel de Disponibilidade Financeira</returns>
    Public Function ObterConsultaPainelDisponibilidade(parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraDTO, parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceira) Implements IPainelDisponibilidadeFinanceiraDao.ObterConsultaPainelDisponibilidade

        ' The two rows mirror each other. Valor is 20000 and -20000 and SaldoTotal is 250000
        ' and -250000, so each column sums to 0 over both rows. One row is "Pendente" with
        ' BancoAtivo "S", the other "Conciliado" with "N", so sign and status checks see both
        ' cases. The filter is not applied. Both rows share CodigoProdutoFinanceiro 45 and
        ' CodigoTipoMovimento 465, so grouping by product gives one group of two rows.
        Return New List(Of PainelDisponibilidadeFinanceira) From {
            New PainelDisponibilidadeFinanceira With {
                .Banco = "Banco Teste",
                .BancoCompleto = "Banco Teste Completo",
                .CodigoBanco = 171,
                .ContaBancaria = "715-x",
                .ContaCorrente = 652,
                .ContaContabil = 6503,
                .Valor = 20000.00,
                .Situacao = "Pendente",
                .CodigoTipoProdutoFinanceiro = 1,
                .SaldoTotal = 250000.00,
                .FonteRecurso = "Fonte Teste",
                .CodigoFonteRecurso = 2,
                .NomeAplicacao = "Teste",
                .CodigoAplicacao = 1,
                .CodigoAgencia = 1,
                .BancoAtivo = "S",
                .CodigoTipoMovimento = 465,
                .DataMovimento = Date.Today,
                .CodigoProdutoFinanceiro = 45
            },
            New PainelDisponibilidadeFinanceira With {
                .Banco = "Banco Teste2",
                .BancoCompleto = "Banco Teste Completo2",
                .CodigoBanco = 170,
                .ContaBancaria = "710-x",
                .ContaCorrente = 653,
                .ContaContabil = 6504,
                .Valor = -20000.00,
                .Situacao = "Conciliado",
                .CodigoTipoProdutoFinanceiro = 1,
                .SaldoTotal = -250000.00,
                .FonteRecurso = "Fonte Teste",
                .CodigoFonteRecurso = 3,
                .NomeAplicacao = "Teste",
                .CodigoAplicacao = 1,
                .CodigoAgencia = 1,
                .BancoAtivo = "N",
                .CodigoTipoMovimento = 465,
                .DataMovimento = Date.Today,
                .CodigoProdutoFinanceiro = 45
            }
        }

    End Function

    ''' <summary>
    ''' Retorna os registros de PainelDisponibilidadeFinanceira filtrados de acordo com os parâmetros informados
    ''' </summary>
    ''' <param name="parFiltroDisponibilidadeFinanceira">Objeto com as informações para filtro contendo conta financeira</param>
    ''' <param name="parDataBaseMovto"></param>
    ''' <returns>Lista de Painel de Disponibilidade Financeira</returns>
    Public Function ObterConsultaCaixaPainelDisponibilidade(parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraDTO, parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceira) Implements IPainelDisponibilidadeFinanceiraDao.ObterConsultaCaixaPainelDisponibilidade

        ' Amounts, statuses and codes match ObterConsultaPainelDisponibilidade, but the bank,
        ' agency and account fields are left unset. DataMovimento is the current day when
        ' called, so results from calls on either side of midnight differ.
        Return New List(Of PainelDisponibilidadeFinanceira) From {
            New PainelDisponibilidadeFinanceira With {
                .ContaContabil = 6503,
                .Valor = 20000.00,
                .Situacao = "Pendente",
                .CodigoTipoProdutoFinanceiro = 1,
                .SaldoTotal = 250000.00,
                .FonteRecurso = "Fonte Teste",
                .CodigoFonteRecurso = 2,
                .NomeAplicacao = "Teste",
                .CodigoAplicacao = 1,
                .CodigoTipoMovimento = 465,
                .DataMovimento = Date.Today,
                .CodigoProdutoFinanceiro = 45
            },
            New PainelDisponibilidadeFinanceira With {
                .ContaContabil = 6504,
                .Valor = -20000.00,
                .Situacao = "Conciliado",
                .CodigoTipoProdutoFinanceiro = 1,
                .SaldoTotal = -250000.00,
                .FonteRecurso = "Fonte Teste",
                .CodigoFonteRecurso = 3,
                .NomeAplicacao = "Teste",
                .CodigoAplicacao = 1,
                .CodigoTipoMovimento = 465,
                .DataMovimento = Date.Today,
                .CodigoProdutoFinanceiro = 45
            }
        }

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

        ' Dispose(True) runs first; if it throws, SuppressFinalize is not reached.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

End Class
