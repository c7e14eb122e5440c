Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

''' <summary>
''' The contract of Anexo06LinhaServico, as its members implement it.
''' </summary>
Public Interface IAnexo06LinhaServico
    Inherits IDisposable

    Function Adicionar(anexo06Linha As Anexo06LinhaViewModel, parDataBasePPA As DAODatabase) As Boolean
    Function ObterTodos(parExercicio As Integer, parTipo As String, parSomenteAnaliticas As Boolean, parDataBasePPA As DAODatabase) As ICollection(Of Anexo06LinhaViewModel)

End Interface
