' Declares a disposable service that saves, deletes and reads RFRestosAPagarSaudeViewModel
' records. Each record is keyed by a reference year and an exercise year in the PPA database.
Imports VBLibrary

Public Interface IRFRestosAPagarSaudeServico
    Inherits IDisposable

    Function Grava(ByVal parRFRestosAPagarSaude As RFRestosAPagarSaudeViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function Exclui(ByVal parDtExercicioRef As Short, ByVal parDtExercicio As Short, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function Obter(ByVal parDtExercicioRef As Short, ByVal parDtExercicio As Short, ByVal parDataBasePPA As DAODatabase) As RFRestosAPagarSaudeViewModel

    ''' <summary>
    ''' The Short result comes back through ByRef parRetorno and is built from the caller's parSql
    ''' text, while the Boolean is returned separately.
    ''' </summary>
    Function ObterExercicioReferenciaRFRestosAPagarSaude(ByRef parRetorno As Short, ByVal parSql As String, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function ObterRFRestosAPagarSaude(ByRef parRetorno As Short, ByVal parSql As String, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function ExisteExercicioReferencia(ByVal parDtExercicioRef As Short, ByVal parDataBasePPA As DAODatabase) As Boolean

End Interface
