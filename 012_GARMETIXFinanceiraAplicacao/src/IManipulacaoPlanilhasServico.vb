''' <summary>
''' Declares a disposable spreadsheet handle. Abrir takes a path and reports problems through a
''' ByRef message. Cells are read and written by row and column on the tab chosen with
''' PosicionarAba, and Fechar decides whether changes are saved.
''' </summary>
Public Interface IManipulacaoPlanilhasServico
    Inherits IDisposable

    Function Abrir(ByVal parCaminho As String, ByRef parMensagem As String) As Boolean

    Function Fechar(ByVal parSalvarAlteracoes As Boolean) As Boolean

    Sub PosicionarAba(ByVal parAbaPlanilha As Short)

    Function ObterCelula(ByVal parLinha As Integer, ByVal parColuna As Integer) As CelulaPlanilhaViewModel

    Sub AtualizarCelula(ByVal parLinha As Integer, ByVal parColuna As Integer, ByVal parValor As Object)

    ReadOnly Property TotalAbas As Integer
End Interface
