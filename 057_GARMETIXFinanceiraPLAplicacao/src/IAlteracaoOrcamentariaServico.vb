' Declares a disposable service contract with one Boolean check of a typed credit total against
' parIDFundamentoLegal and two operations that take an AlteracaoOrcamentariaViewModel ByRef along
' with separate PPA and movement DAODatabase handles.
Imports VBLibrary

Public Interface IAlteracaoOrcamentariaServico
    Inherits IDisposable

    ''' <summary>
    ''' Returns its text through ByRef parMensagem as well as the Boolean, so callers must pass a
    ''' writable String variable.
    ''' </summary>
    Function ValidaValorporEmentaFundamento(parBloqueiaCreditosAdicionaisAcimaValorFundamentoLegal As Boolean, parIDFundamentoLegal As Integer, parValorCreditosDigitados As Decimal,
                                            DataBasePPA As DAODatabase, DataBaseMovto As DAODatabase, ByRef parMensagem As String) As Boolean
    Function AdicionaCreditoReducao(ByRef parAlteracaoOrcamentaria As AlteracaoOrcamentariaViewModel, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean
    Function AdicionaReestimativa(ByRef parAlteracaoOrcamentaria As AlteracaoOrcamentariaViewModel, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean
End Interface
