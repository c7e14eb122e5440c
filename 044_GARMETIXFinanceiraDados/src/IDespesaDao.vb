' Declares reads of Despesa records over a DAODatabase: one by unidade gestora and code, its split
' list, its dotação type from two sources, and a check for a secondary despesa.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por DespesaDao.
''' </summary>
Public Interface IDespesaDao
    Inherits IDisposable

    Function ObterPorCodigo(parcdUnidadeGestora As Short, parcdDespesa As Integer, parDataBaseMovto As DAODatabase) As Despesa
    Function ObterListaDespesasDesdobradas(parDespesa As Despesa, parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of Despesa)
    ''' <summary>
    ''' Takes the despesa code first and the unidade gestora second, the reverse of ObterPorCodigo.
    ''' Both are Integer, so a swapped positional call still compiles.
    ''' </summary>
    Function ObterTipoDotacao(cdDespesa As Integer, cdUnidadeGestora As Integer, db As DAODatabase) As Integer
    Function ObterTipoDotacaoFromDataViewSecundaria(cdDespesa As Integer, cdUnidadeGestora As Integer, db As DAODatabase) As Integer
    Function ExisteDespesaSecundaria(cdDespesaSecundaria As Integer, unidadeGestora As Short, db As DAODatabase) As Boolean

End Interface
