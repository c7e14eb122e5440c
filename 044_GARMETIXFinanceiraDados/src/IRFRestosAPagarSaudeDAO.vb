' A disposable contract for RFRestosAPagarSaude keyed by a reference year and a year, both Short,
' with add, update, delete, test and read members.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio


Public Interface IRFRestosAPagarSaudeDAO
  Inherits IDisposable

  Function Adicionar(ByVal parRFRestosAPagarSaude As RFRestosAPagarSaude, ByVal parDataBasePPA As DAODatabase) As Boolean
  Function Atualizar(ByVal parRFRestosAPagarSaude As RFRestosAPagarSaude, ByVal parDataBasePPA As DAODatabase) As Boolean

  ''' <summary>
  ''' Exclui, Existe and Obter share the two-year key, while Adicionar and Atualizar take the whole
  ''' object instead.
  ''' </summary>
  Function Exclui(ByVal parDtExercicioRef As Short, ByVal parDtExercicio As Short, ByVal parDataBasePPA As DAODatabase) As Boolean
  Function Existe(ByVal parDtExercicioRef As Short, ByVal parDtExercicio As Short, ByVal parDataBasePPA As DAODatabase) As Boolean

  ''' <summary>
  ''' Checks the reference year alone, without the second year.
  ''' </summary>
  Function ExisteExercicioReferencia(ByVal parDtExercicioRef As Short, ByVal parDataBasePPA As DAODatabase) As Boolean
  Function Obter(ByVal parDtExercicioRef As Short, ByVal parDtExercicio As Short, ByVal parDataBasePPA As DAODatabase) As RFRestosAPagarSaude

End Interface
