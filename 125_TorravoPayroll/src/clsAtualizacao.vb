Imports System.Reflection

''' <summary>
''' The release engine: brings a company's database from its version and release to the program's
''' (modVersionamento.VERSAO_RELEASE_SISTEMA) by running the release steps (clsVersaoBase) between
''' them, in order, and then records the release (modVersionamento.AtualizaVersaoRelease).
''' A step is known by the key ending its class name: the version's seven digits and the release's
''' three ("V5200121003" is version 5200121, release 003; "Version21_1_12_16Update" is 5210112,
''' release 016); a step whose name carries no key cannot be
''' placed between two releases and is not run by the engine.
''' </summary>
Public Class clsAtualizacao

    ''' <summary>The steps of this library by key (version and release), in order.</summary>
    Private Shared glfPassos As SortedList(Of String, Type)

    ''' <summary>The steps already run on the GP's own database in this run of the program (AtualizarGPG runs once).</summary>
    Private Shared ReadOnly glfPassosGPGExecutados As New HashSet(Of String)

    Private ReadOnly glfVersoesExecutar As New List(Of String)
    Private ReadOnly glfSequenciaHomologacao As Integer

    Public Sub New()
    End Sub

    ''' <summary>The engine for a company at parVersao (e.g. 5200121) and parRelease (e.g. "003").</summary>
    Public Sub New(ByVal parVersao As Object, ByVal parRelease As Object, ByVal parSequenciaHomologacao As Object)
        Dim locChaveEmpresa As String = ChaveVersaoRelease(parVersao, parRelease)
        glfSequenciaHomologacao = CInt(Val(If(IsDBNull(parSequenciaHomologacao), 0, If(parSequenciaHomologacao, 0))))
        For Each locChave As String In Passos().Keys
            If String.CompareOrdinal(locChave, locChaveEmpresa) > 0 AndAlso String.CompareOrdinal(locChave, VERSAO_RELEASE_SISTEMA) <= 0 Then
                glfVersoesExecutar.Add(locChave)
            End If
        Next
    End Sub

    ''' <summary>The keys (version and release) of the steps that this company still has to run, in order.</summary>
    Public ReadOnly Property VersoesExecutar As List(Of String)
        Get
            Return glfVersoesExecutar
        End Get
    End Property

    ''' <summary>
    ''' The highest test (pilot) sequence among the release steps of the homologation project: the
    ''' steps of this library belong to no pilot project, so it is 0 (a build for production).
    ''' </summary>
    Public Function UltimaSequenciaHomologacao() As Integer
        Return 0
    End Function

    ''' <summary>True when some step lies after parVersaoReleaseBanco and up to parVersaoReleaseDestino.</summary>
    Public Function ExisteArquivoAtualizacao(ByVal parVersaoReleaseBanco As String, ByVal parVersaoReleaseDestino As String) As Boolean
        For Each locChave As String In Passos().Keys
            If String.CompareOrdinal(locChave, parVersaoReleaseBanco) > 0 AndAlso String.CompareOrdinal(locChave, parVersaoReleaseDestino) <= 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Opens the company's database and runs its steps on it (and, once per run, on the GP's), showing each
    ''' in parProcessamento, then records the program's release on it. parVersaoErro holds the step
    ''' that is running, for the caller's error message.
    ''' </summary>
    Public Sub Atualizar(ByVal parCdEmpresa As Short, ByVal parProcessamento As clsJanelaProgresso, ByRef parVersaoErro As String, ByVal parUsarConfigHomologacao As Boolean)
        glbCdEmpresa = parCdEmpresa
        If Not AbreDatabaseEmpresaSimplificado(parCdEmpresa) Then
            Throw New Exception(String.Format("Não foi possível abrir a base de dados da empresa {0}.", parCdEmpresa))
        End If
        For Each locChave As String In glfVersoesExecutar
            parVersaoErro = locChave
            If parProcessamento IsNot Nothing Then
                parProcessamento.SetSubProcessMessage(String.Format("Versão: {0}-{1}", VB6Methods.Format6(locChave.Substring(0, 7), "###\.##\.##", 0, 0), locChave.Substring(7)))
            End If
            Dim locPasso As clsVersaoBase = DirectCast(Activator.CreateInstance(Passos()(locChave)), clsVersaoBase)
            locPasso.Processamento = parProcessamento
            If glfPassosGPGExecutados.Add(locChave) Then
                locPasso.AtualizarGPG()
            End If
            locPasso.AtualizarBaseEmpresa()
            If parProcessamento IsNot Nothing Then parProcessamento.IncrementSubProcess()
        Next
        AtualizaVersaoRelease(True, parCdEmpresa, Versao_Atual, VERSAO_RELEASE, If(parUsarConfigHomologacao, glfSequenciaHomologacao, 0))
        parVersaoErro = String.Empty
    End Sub

    ''' <summary>Records in the company's VERSAOBANCO whether its audit-court (TCE) tables are up to date.</summary>
    Public Shared Sub SetarAtualizacaoTce(ByVal parAtualizou As Boolean)
        If Not supExecutaSQLParametros("UPDATE VERSAOBANCO SET AtualizouTce = ?", glbDatabaseEmpresaODBC, If(parAtualizou, 1, 0)) Then
            Throw New Exception(glbMensagemErroODBC)
        End If
    End Sub

    Private Shared Function ChaveVersaoRelease(ByVal parVersao As Object, ByVal parRelease As Object) As String
        Dim locRelease As String = Trim(CStr(If(IsDBNull(parRelease), "", If(parRelease, ""))))
        If locRelease = "" Then locRelease = "0"
        Return CLng(Val(parVersao)).ToString("0000000") & CInt(Val(locRelease)).ToString("000")
    End Function

    Private Shared Function Passos() As SortedList(Of String, Type)
        If glfPassos Is Nothing Then
            Dim locPassos As New SortedList(Of String, Type)(StringComparer.Ordinal)
            Dim locChave As Text.RegularExpressions.Match
            For Each locTipo As Type In GetType(clsAtualizacao).Assembly.GetTypes()
                If locTipo.IsSubclassOf(GetType(clsVersaoBase)) AndAlso Not locTipo.IsAbstract Then
                    Dim locTexto As String = Nothing
                    locChave = Text.RegularExpressions.Regex.Match(locTipo.Name, "[0-9]{10}$")
                    If locChave.Success Then
                        locTexto = locChave.Value
                    Else
                        ' "Version21_1_12_16Update": version 5.21.01.12 (5210112), release 016.
                        locChave = Text.RegularExpressions.Regex.Match(locTipo.Name, "([0-9]{2})_([0-9]{1,2})_([0-9]{1,2})_([0-9]{1,3})")
                        If locChave.Success Then
                            locTexto = "5" & locChave.Groups(1).Value & locChave.Groups(2).Value.PadLeft(2, "0"c) &
                                       locChave.Groups(3).Value.PadLeft(2, "0"c) & locChave.Groups(4).Value.PadLeft(3, "0"c)
                        End If
                    End If
                    If locTexto IsNot Nothing AndAlso Not locPassos.ContainsKey(locTexto) Then
                        locPassos.Add(locTexto, locTipo)
                    End If
                End If
            Next
            glfPassos = locPassos
        End If
        Return glfPassos
    End Function

End Class
