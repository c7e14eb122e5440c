''' <summary>
''' Declares the disposable contract linking lists of people to a unit's movement. People are listed
''' either by commitment key (unit, emission year, number and sub-commitment sequence) or by unit
''' and movement sequence, and both reads take the movement and PPA databases. Adicionar stores a
''' whole list for one unit and sequence, and ExisteMovimento checks whether such a link exists.
''' </summary>
Public Interface IMovimentoPessoaServico
    Inherits IDisposable

    Function ObterListaPessoas(ByVal parcdUnidadeGestora As Short,
                               ByVal pardtAnoEmissao As Short,
                               ByVal parnrEmpenho As String,
                               ByVal parnrSequenciaSubempenho As Short,
                               ByVal parDataBaseMovto As VBLibrary.DAODatabase,
                               ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPAPessoaViewModel)

    Function ObterListaPessoas(ByVal parcdUnidadeGestora As Short,
                               ByVal parnrSequencia As Integer,
                               ByVal parDataBaseMovto As VBLibrary.DAODatabase,
                               ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPAPessoaViewModel)

    Function Adicionar(ByVal parcdUnidadeGestora As Short, parnrSequencia As Integer, ByVal parListaPessoas As ICollection(Of PPAPessoaViewModel), ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

    Function ExisteMovimento(ByVal parcdUnidadeGestora As Short, parnrSequencia As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

End Interface
