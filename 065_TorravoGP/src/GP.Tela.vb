' Declares ITriggerTCE. Init takes the hosting VB6Form by reference, while Ler, Gravar, Excluir,
' Critica, CriticaExcluir and Evento receive their inputs in a clsContainer. The last three
' members take a grid or a container of intervals, or nothing.
Imports SULibrary
Imports VBLibrary

<VB6Annotation(UseClassSuffix:=True)>
Public Interface ITriggerTCE

    Function HeightCamposTCE() As Short
    Sub Init(ByRef parForm As VB6Form)
    Sub Ler(ByVal parParametros As clsContainer)
    Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean
    Function Excluir(ByVal parParametros As clsContainer) As Boolean
    Sub LimparForm()
    Function ValidarCampos() As Boolean
    Function Critica(ByVal parParametros As clsContainer) As Boolean
    Function CriticaExcluir(ByVal parParametros As clsContainer) As Boolean
    Sub Evento(ByVal parParametros As clsContainer)

    ' Estas funções são usuadas hoje somente FENRETEC.
    Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUControls.SUGrid) As Boolean
    Function CarregaSituacaoIntervalos(ByVal parIntervalos As clsContainer) As Boolean
    Function BuscaTipoAfastamentoTela() As Integer

End Interface
