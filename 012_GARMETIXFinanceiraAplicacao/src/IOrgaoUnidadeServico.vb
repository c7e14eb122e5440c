''' <summary>
''' Declares a disposable lookup of an organ unit in the PPA database by a string list of units, an
''' institutional classification and a reference year. Obter and Consultar take identical arguments.
''' </summary>
Public Interface IOrgaoUnidadeServico
    Inherits IDisposable

    Function Obter(ByVal parListaUnidadeGestora As String,
                   ByVal parClassificacaoInstitucional As String,
                   ByVal parExercicioReferencia As Integer,
                   ByVal parDataBasePPA As VBLibrary.DAODatabase) As OrgaoUnidadeViewModel

    Function Consultar(ByVal parListaUnidadeGestora As String,
                       ByVal parClassificacaoInstitucional As String,
                       ByVal parExercicioReferencia As Integer,
                       ByVal parDataBasePPA As VBLibrary.DAODatabase) As OrgaoUnidadeViewModel
End Interface
