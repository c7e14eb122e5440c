' Declares disposable lookup, listing and insert operations for TipoComplementoBancario, plus an
' ObterSQLConsulta that takes no arguments and no database.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface ITipoComplementoBancarioDAO
    Inherits IDisposable

    Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As TipoComplementoBancario
    ''' <summary>
    ''' This overload takes an Integer code plus an Integer exercise. The extra parameter is what
    ''' lets it coexist with the ID-based Obter above.
    ''' </summary>
    Function Obter(ByVal parCodigo As Integer, ByVal parExercicio As Integer, ByVal parDataBasePPA As DAODatabase) As TipoComplementoBancario


    Function ObterSQLConsulta() As String

    Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of TipoComplementoBancario)

    Function Adicionar(ByVal parTipoComplemento As TipoComplementoBancario, ByVal parDataBasePPA As DAODatabase) As Boolean

End Interface
