' Declares a listing by Integer exercise, plus insert and removal that both take the whole
' ValoresDigitaveisPASEP object rather than a key.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface IValoresDigitaveisPASEPDao
    Inherits IDisposable

    Function ObterTodos(ByVal Exercicio As Integer, ByVal db As DAODatabase) As ICollection(Of ValoresDigitaveisPASEP)
    Function Adicionar(ByVal obj As ValoresDigitaveisPASEP, ByVal db As DAODatabase) As Boolean
    Function Remover(ByVal obj As ValoresDigitaveisPASEP, ByVal db As DAODatabase) As Boolean
End Interface
