' Declares add, update and remove of a commitment justification, each taking the whole view model.
' A lookup returns every justification of one commitment, identified by unit, issue year and
' number. All of them go through the DAODatabase passed in.
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

''' <summary>
''' The contract of JustificativaEmpenhoServico, as its members implement it.
''' </summary>
Public Interface IJustificativaEmpenhoServico
    Inherits IDisposable

    Function Adicionar(justificativaEmpenhoViewModel As JustificativaEmpenhoViewModel, db As DAODatabase) As Boolean
    Function Atualizar(justificativaEmpenhoViewModel As JustificativaEmpenhoViewModel, db As DAODatabase) As Boolean
    Function Remover(justificativaEmpenhoViewModel As JustificativaEmpenhoViewModel, db As DAODatabase) As Boolean
    Function ObterDadosJustificativaEmpenho(cdUnidadeGestora As Integer, dtAnoEmissao As Short, nrEmpenho As String, db As DAODatabase) As ICollection(Of JustificativaEmpenhoViewModel)

End Interface
