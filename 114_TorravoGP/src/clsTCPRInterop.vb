' Prepares parameter sets for the Controller from Torravo.GP.PrestacaoContas and runs it to
' produce SIAP files for inscritos, payroll (folha) and functional history. Each Gera method
' builds a new ContainerGP in glfParametros and then calls Executa. The container holds the
' connection string, state PR, the file kind, the target directory and a JSON-like parameter
' string in single quotes. Executa registers this instance as observer on the controller only
' while Executar runs, and clears it afterwards. A failure leaves a message in glfErro, which
' callers read through TemErro and ObtemErro.
Imports VBLibrary
Imports Torravo.GP.PrestacaoContas.Controller
Imports Torravo.GP.PrestacaoContas.Utils.Container

Class clsTCPRInterop

    ''' <summary>
    ''' Raised by ChamaNotifica with a status text, so handlers attached to this instance receive
    ''' it.
    ''' </summary>
    Event Notifica(parStatus As String)

    ''' <summary>
    ''' Created in New; Executa refuses to run while it is Nothing.
    ''' </summary>
    Private glfInterop As Controller
    ''' <summary>
    ''' Each Gera method rebuilds this from scratch and Executa reads it, so Executa runs whatever
    ''' the last Gera call prepared.
    ''' </summary>
    Private glfParametros As ContainerGP
    Private glfRetorno As ContainerGP
    ''' <summary>
    ''' Holds the last error text; an empty string means no error, which is exactly what TemErro
    ''' tests.
    ''' </summary>
    Dim glfErro As String = ""

    ''' <summary>
    ''' Builds parDiretorio\SIAP\&lt;competence as YYYYMM&gt;\&lt;subfolder&gt;\, where types 1 to 4
    ''' each pick one fixed subfolder name and any other type stops at the competence folder. For
    ''' example, Saida with type 2 gives Saida\SIAP\YYYYMM\Folha Complementar – Verbas Gerais\.
    ''' </summary>
    Private Function MontaDiretorioFolha(parDiretorio As String, parTipoFolha As Int16, parCompetencia As String) As String
        Dim wfCaminho As String = parDiretorio

        ' A separator is added only when the base path lacks one, so Saida and Saida\ lead to the
        ' same result.
        If Mid(wfCaminho, Len6(wfCaminho)) <> "\" Then
            wfCaminho = wfCaminho + "\"
        End If

        wfCaminho = wfCaminho + "SIAP\"

        Select Case parTipoFolha
            Case 1
                wfCaminho = wfCaminho + Format6(parCompetencia, "YYYYMM", 0, 0) + "\" + "Folha Normal – Verbas Gerais"
            Case 2
                wfCaminho = wfCaminho + Format6(parCompetencia, "YYYYMM", 0, 0) + "\" + "Folha Complementar – Verbas Gerais"
            Case 3
                wfCaminho = wfCaminho + Format6(parCompetencia, "YYYYMM", 0, 0) + "\" + "Folha Normal – Verbas Específicas"
            Case 4
                wfCaminho = wfCaminho + Format6(parCompetencia, "YYYYMM", 0, 0) + "\" + "Folha Complementar – Verbas Específicas"
            Case Else
                wfCaminho = wfCaminho + Format6(parCompetencia, "YYYYMM", 0, 0) + "\"
        End Select

        ' Adds the trailing backslash for the four subfolder cases; in Case Else the path already
        ' ends with one, so nothing is added.
        If Mid(wfCaminho, Len6(wfCaminho)) <> "\" Then
            wfCaminho = wfCaminho + "\"
        End If

        Return wfCaminho
    End Function

    Public Function TemErro() As Boolean
        If glfErro <> "" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function ObtemErro() As String
        Return glfErro
    End Function

    ''' <summary>
    ''' Created on first read as an empty ContainerGP, so callers never receive Nothing; because it
    ''' is typed Object, its members are reached late-bound.
    ''' </summary>
    Public ReadOnly Property DadosRetorno() As Object
        Get
            If glfRetorno Is Nothing Then
                glfRetorno = New ContainerGP()
            End If

            Return glfRetorno
        End Get
    End Property

    Public Sub ChamaNotifica(parStatus As String)
        RaiseEvent Notifica(parStatus)
    End Sub

    ''' <summary>
    ''' Returns False without calling the controller when parConcurso is Nothing or has no rows;
    ''' otherwise every row becomes one filter object in the JSON.
    ''' </summary>
    Public Function GeraSIAPInscritos(parDiretorio As String, parConexao As String, parConcurso As SULibrary.clsContainer) As Boolean
        Dim wfJson As String = ""
        Dim wfOk As Boolean = False

        If parConcurso Is Nothing Then
            glfErro = "Não foi selecionado concurso para geração do arquivo de Inscritos."
            Return False
        End If

        ' Rewinds first so that rows the caller already moved past are included; the loop leaves
        ' the cursor at EOF.
        parConcurso.MoveFirst()

        If parConcurso.EOF Then
            glfErro = "Não foi selecionado concurso para geração do arquivo de Inscritos."
            Return False
        End If

        wfJson = "{'InscritosParametros':{'CamposFiltroSql':["

        ' Example: rows (Tipo 1, Número/Ano 5) and (Tipo 2, Número/Ano 7) produce
        ' {'InscritosParametros':{'CamposFiltroSql':[{'CdTipoConcurso':'1','CdNroAno':'5'},{'CdTipoConcurso':'2','CdNroAno':'7'}]}}.
        Do While Not parConcurso.EOF
            wfJson = wfJson &
                "{'CdTipoConcurso':'" & parConcurso.FieldByName("Tipo").AsInteger &
                "','CdNroAno':'" & parConcurso.FieldByName("Número/Ano").AsInteger &
                "'}"
            parConcurso.MoveNext()

            ' A comma is written only when another row follows, so the list never ends with a
            ' trailing comma.
            If Not parConcurso.EOF Then
                wfJson = wfJson + ","
            End If
        Loop

        wfJson = wfJson + "]}}"

        glfParametros = New ContainerGP

        glfParametros.SetData("ConnectionString", parConexao)
        glfParametros.SetData("Estado", "PR")
        glfParametros.SetData("Arquivo", "Inscritos")
        ' Appends the backslash without checking whether parDiretorio already ends with one.
        glfParametros.SetData("Diretorio", parDiretorio + "\")
        glfParametros.SetData("ParametrosJson", wfJson)

        If Not Me.Executa() Then
            glfErro = "Ocorreu erro na geração do arquivo de Inscritos."
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Generates folha files for the competence in DT_COMPETENCIA. When ID_TIPO_FOLHA is 0, the
    ''' controller runs three times, for types 1, 2 and 3, each into its own subfolder; any other
    ''' value runs once for that type.
    ''' </summary>
    Public Function GeraSIAPFolha(
        parDiretorio As String,
        parConexao As String,
        parParametros As SULibrary.clsContainer) As Boolean

        Dim wfJson As String = ""
        Dim wfOk As Boolean = False
        Dim wfDataDe As String = ""
        Dim wfDataAte As String = ""

        If parParametros Is Nothing Then
            glfErro = "Não foi informado parâmetros para a geração do arquivos de Folha."
            Return False
        End If

        glfParametros = New ContainerGP

        glfParametros.SetData("ConnectionString", parConexao)
        glfParametros.SetData("Estado", "PR")
        glfParametros.SetData("Arquivo", "Folha")

        ' DT_COMPETENCIA is expected without a day, as in MM/YYYY, so prefixing 01/ yields the
        ' first day of the competence month.
        wfDataDe = Format6("01/" + parParametros.FieldByName("DT_COMPETENCIA").AsString, "DD/MM/YYYY", 0, 0)
        ' One month forward and then one day back gives the last day of the same month, so DataDe
        ' to DataAte spans the whole competence; for a 31-day month, DataAte is day 31.
        wfDataAte = DateAdd6("d", -1, DateAdd6("m", 1, wfDataDe))

        Dim wfTipoFolha As Int16 = parParametros.FieldByName("ID_TIPO_FOLHA").AsInteger

        ' The three runs share glfParametros and overwrite only Diretorio and ParametrosJson
        ' between runs; the first failure returns False, and the remaining types are not run.
        If wfTipoFolha = 0 Then
            glfParametros.SetData("Diretorio", MontaDiretorioFolha(parDiretorio, 1, wfDataDe))

            wfJson = "{'FolhaParametros':{'TipoFolha':'" & 1 &
                    "','DataDe':'" & wfDataDe &
                    "','DataAte':'" & wfDataAte & "'}}"

            glfParametros.SetData("ParametrosJson", wfJson)

            If Not Me.Executa() Then
                glfErro = "Ocorreu erro na geração do arquivo de Inscritos."
                Return False
            End If

            glfParametros.SetData("Diretorio", MontaDiretorioFolha(parDiretorio, 2, wfDataDe))

            wfJson = "{'FolhaParametros':{'TipoFolha':'" & 2 &
                    "','DataDe':'" & wfDataDe &
                    "','DataAte':'" & wfDataAte & "'}}"

            glfParametros.SetData("ParametrosJson", wfJson)

            If Not Me.Executa() Then
                glfErro = "Ocorreu erro na geração do arquivo de Inscritos."
                Return False
            End If

            glfParametros.SetData("Diretorio", MontaDiretorioFolha(parDiretorio, 3, wfDataDe))

            wfJson = "{'FolhaParametros':{'TipoFolha':'" & 3 &
                    "','DataDe':'" & wfDataDe &
                    "','DataAte':'" & wfDataAte & "'}}"

            glfParametros.SetData("ParametrosJson", wfJson)

            If Not Me.Executa() Then
                glfErro = "Ocorreu erro na geração do arquivo de Inscritos."
                Return False
            End If
        Else
            ' The type is taken from the row as given; values outside 1 to 4 fall into
            ' MontaDiretorioFolha's Case Else and use the competence folder itself.
            glfParametros.SetData("Diretorio", MontaDiretorioFolha(parDiretorio, parParametros.FieldByName("ID_TIPO_FOLHA").AsShort, wfDataDe))

            wfJson = "{'FolhaParametros':{'TipoFolha':'" & parParametros.FieldByName("ID_TIPO_FOLHA").AsInteger &
                    "','DataDe':'" & wfDataDe &
                    "','DataAte':'" & wfDataAte & "'}}"

            glfParametros.SetData("ParametrosJson", wfJson)

            If Not Me.Executa() Then
                glfErro = "Ocorreu erro na geração do arquivo de Inscritos."
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Covers one month starting at DT_HISTFUNC, since DataAte is one month later minus a day. A
    ''' start on day 1 spans that calendar month, while a start on day 15 ends on day 14 of the next
    ''' month. parParametros is read without a Nothing check.
    ''' </summary>
    Public Function GeraSIAPHistoricoFuncional(
        parDiretorio As String,
        parConexao As String,
        parParametros As SULibrary.clsContainer) As Boolean

        Dim wfDataDe As String = Format6(parParametros.FieldByName("DT_HISTFUNC").AsDate, "DD/MM/YYYY", 0, 0)
        Dim wfDataAte As String = DateAdd6("d", -1, DateAdd6("m", 1, wfDataDe))
        Dim wfJson As String = "{'HistoricoFuncionalParametros':{ 'DataDe':'" + wfDataDe + _
            "',  'DataAte':'" + wfDataAte + "'}}"

        Dim wfOk As Boolean = False

        glfParametros = New ContainerGP
        glfParametros.SetData("ConnectionString", parConexao)
        glfParametros.SetData("Estado", "PR")
        glfParametros.SetData("Arquivo", "HistoricoFuncional")
        glfParametros.SetData("Diretorio", parDiretorio + "\")
        glfParametros.SetData("ParametrosJson", wfJson)

        If Not Me.Executa() Then
            glfErro = "Ocorreu erro na geração do arquivo de Inscritos."
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns False with a message when no controller exists; otherwise it returns whatever
    ''' Executar returns.
    ''' </summary>
    Public Function Executa() As Boolean
        If Me.glfInterop Is Nothing Then
            Executa = False
            Me.glfErro = "A Dll de geração do TCEPR não está disponível"
            Exit Function
        End If

        'Esta é a forma correta de se coletar as mensagens de negócio
        glfInterop.ConfiguraObserver(Me)

        'Invoca método de execução
        Executa = glfInterop.Executar(Me.glfParametros)

        'Libera objeto
        glfInterop.ConfiguraObserver(Nothing)
    End Function

    ''' <summary>
    ''' Creating the controller here is what allows Executa to run, and every Gera method depends on
    ''' that.
    ''' </summary>
    Public Sub New()
        glfInterop = New Controller()
    End Sub

End Class
