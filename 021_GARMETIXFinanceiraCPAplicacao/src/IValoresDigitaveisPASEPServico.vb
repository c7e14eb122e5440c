' Declares a disposable service over PASEP digitable values. Listing is scoped to one exercise,
' while adding and removing take a whole ValoresDigitaveisPASEPViewModel rather than a key.
Imports GARMETIX.Financeira.Aplicacao
Imports System.Collections.Generic
Imports VBLibrary

Public Interface IValoresDigitaveisPASEPServico
    Inherits IDisposable

    Function ObterTodos(Exercicio As Integer, db As DAODatabase) As ICollection(Of ValoresDigitaveisPASEPViewModel)

    Function Adicionar(justificativaEmpenhoViewModel As ValoresDigitaveisPASEPViewModel, db As DAODatabase) As Boolean

    Function Remover(justificativaEmpenhoViewModel As ValoresDigitaveisPASEPViewModel, db As DAODatabase) As Boolean

End Interface
