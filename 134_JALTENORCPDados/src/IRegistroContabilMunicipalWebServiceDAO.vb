' Reads accounting-register data for one EventoEsfinge subject. Bank accounts, balances,
' reconciliations, ledger entries and financial investments come from the Mvto database, and debts
' and their documents from the PPA database.
Imports System
Imports JALTENOR.CP.Dominio
Imports System.Collections.Generic

Public Interface IRegistroContabilMunicipalWebServiceDAO
    Inherits IDisposable

    'Função que pega os dados da conta bancaria para o regsitro contabil
    Function ObterDadosContaBancaria(ByVal parAssunto As EventoEsfinge, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ContaBancariaDTO)

    ''' <summary>
    ''' Debts read from the PPA handle, unlike the other subject queries, which read Mvto.
    ''' </summary>
    Function ObterDadosDivida(ByVal parAssunto As EventoEsfinge, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of DividaDTO)
    ''' <summary>
    ''' The only member keyed by an attached-file id instead of the subject; it returns a single
    ''' DocumentoDividaDTO.
    ''' </summary>
    Function ObterDadosDocumentoDivida(ByVal parIdArquivoAnexado As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As DocumentoDividaDTO
    Function ObterDadosLancamentoContabilPlanoUnico(ByVal parAssunto As EventoEsfinge, parDataBaseMvto As VBLibrary.DAODatabase) As List(Of LancamentoContabilPlanoUnicoDTO)
    Function ObterDadosAplicacaoFinanceiraPlanoUnico(ByVal parAssunto As EventoEsfinge, parDataBaseMvto As VBLibrary.DAODatabase) As List(Of AplicacaoFinanceiraPlanoUnicoDTO)

    Function ObterDadosSaldoBancario(ByVal parAssunto As EventoEsfinge, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of SaldoBancarioDTO)
    Function ObterDadosConciliacaoBancaria(ByVal parAssunto As EventoEsfinge, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ConciliacaoBancariaDTO)

End Interface
