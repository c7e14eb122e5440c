' Returns one fixed TipoComplementoBancario for every read and accepts adds without storing them.
' Both Obter overloads (by id, or by code and exercise) and the single item of ObterTodos use the
' same constructor values, so results agree whatever key is used.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class TipoComplementoBancarioDAOMock
    Implements ITipoComplementoBancarioDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As TipoComplementoBancario Implements ITipoComplementoBancarioDAO.Obter
        ' "01/01/2020" parses to 1 January 2020 whether the culture reads the day or the month
        ' first.
        Return New TipoComplementoBancario(1, 1, CDate("01/01/2020"), "Descrição", "S")
    End Function

    ''' <summary>
    ''' The code and exercise arguments do not reach the result; Obter(9, 2030, db) yields the same
    ''' values as the id overload.
    ''' </summary>
    Public Function Obter(parCodigo As Integer, parExercicio As Integer, parDataBasePPA As DAODatabase) As TipoComplementoBancario Implements ITipoComplementoBancarioDAO.Obter
        Return New TipoComplementoBancario(1, 1, CDate("01/01/2020"), "Descrição", "S")
    End Function

    Public Function ObterSQLConsulta() As String Implements ITipoComplementoBancarioDAO.ObterSQLConsulta
        Return ""
    End Function

    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of TipoComplementoBancario) Implements ITipoComplementoBancarioDAO.ObterTodos
        Return New List(Of TipoComplementoBancario) From {New TipoComplementoBancario(1, 1, CDate("01/01/2020"), "Descrição", "S")}
    End Function

    Public Function Adicionar(parTipoComplemento As TipoComplementoBancario, parDataBasePPA As DAODatabase) As Boolean Implements ITipoComplementoBancarioDAO.Adicionar
        Return True
    End Function
End Class
