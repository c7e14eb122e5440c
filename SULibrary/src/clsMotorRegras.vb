''' <summary>
''' The financial module's rules engine: connected to a module's rules (Conecta), it runs the rule
''' of a group on a data container and fills a reply container (Executa). The engine and its rules
''' are the maker's and are not in the tree: this stand-in keeps the connection's settings and
''' answers every run with False and the reason in DescricaoErro (and the reply's "Retorno"), so the
''' callers take their failure path.
''' </summary>
Public Class clsMotorRegras

    ''' <summary>The database the rules read.</summary>
    Public Property BancoDados As VBLibrary.DAODatabase
    ''' <summary>Why the last step failed ("" when it did not).</summary>
    Public Property DescricaoErro As String = ""

    Private _modulo As String = ""

    ' What the engine asks of the program while it works (the handlers fill the ByRef arguments):
    ' a service's path, its rules editor opened, a rule about to be deleted, a field's value, a
    ' look-up, a value's description, a value checked. This stand-in runs no rule, so none is raised.
    Public Event ConectarServico(ByVal Servico As String, ByRef Caminho As String)
    Public Event EditorLoad(ByVal Editor As Object)
    Public Event ExcluiRegra(ByVal Regra As String, ByRef Cancela As Boolean)
    Public Event ValorCampo(ByVal Campo As String, ByRef Valor As String)
    Public Event ConsultaTabela(ByVal Consulta As String, ByRef Retorno As String)
    Public Event DescricaoCampo(ByVal Campo As String, ByVal Valor As String, ByRef Descricao As String)
    Public Event ValidaCampo(ByVal Campo As String, ByVal Valor As String, ByRef Cancela As Boolean)

    ''' <summary>Connects to the rules of the module (its settings in parCaminho), inside the
    ''' program's transaction.</summary>
    Public Function Conecta(ByVal parModulo As String, ByVal parCaminho As String, Optional ByVal parTransacao As Object = Nothing) As Boolean
        _modulo = If(parModulo, "")
        DescricaoErro = ""
        Return True
    End Function

    ''' <summary>Runs the rule parRegra of the group parGrupo (version parVersao) on parDados,
    ''' filling parRetorno; False with DescricaoErro when it cannot.</summary>
    Public Function Executa(ByVal parGrupo As String, ByVal parRegra As String, ByVal parVersao As Integer, ByVal parDados As clsContainer, ByVal parRetorno As clsContainer) As Boolean
        DescricaoErro = "O motor de regras (" & _modulo & ": " & parGrupo & " / " & parRegra & ") não está disponível nesta instalação."
        If parRetorno IsNot Nothing Then
            If parRetorno.Count = 0 Then parRetorno.Insert()
            parRetorno.Fields("Retorno").AsString = DescricaoErro
        End If
        Return False
    End Function

    ''' <summary>Runs the rule parRegra directly on parDados (as Executa: not available here, so
    ''' False with DescricaoErro, also written in parRetorno when it is a container).</summary>
    Public Function ExecutaDireto(ByVal parRegra As String, ByVal parDados As Object, ByRef parRetorno As Object) As Boolean
        Return Executa("", parRegra, 0, TryCast(parDados, clsContainer), TryCast(parRetorno, clsContainer))
    End Function

    Public Sub Desconecta()
        _modulo = ""
    End Sub
End Class
