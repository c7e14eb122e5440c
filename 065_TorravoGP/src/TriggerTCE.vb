' A do-nothing implementation of ITriggerTCE. Every Function returns a neutral answer: 0 for the
' height, True for each check, save and delete, and Ficha for the leave-screen type. Every Sub has
' an empty body. A host that uses this trigger therefore adds no fields and is never blocked by
' it.
Imports GP.Dominio

Public Class TriggerTCE
    Implements ITriggerTCE

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' A height of 0 tells the host that this trigger contributes no extra field area.
    ''' </summary>
    Public Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return 0
    End Function

    Public Sub Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init
    End Sub

    Public Sub Ler(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler
    End Sub

    ''' <summary>
    ''' Returning True without writing anything lets the host's own save go ahead unchanged.
    ''' </summary>
    Public Function Gravar(parIncluir As Boolean, parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Return True
    End Function

    Public Function Excluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Return True
    End Function

    Public Sub LimparForm() Implements ITriggerTCE.LimparForm
    End Sub

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    Public Function Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function

    Public Function CriticaExcluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Sub Evento(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento
    End Sub

    Public Overridable Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    ''' <summary>
    ''' Ficha is the same value that clsTriggerESFilial returns.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return TipoTelaAfastamento.Ficha
    End Function
End Class
