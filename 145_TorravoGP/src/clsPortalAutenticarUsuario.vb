' Authenticates portal users by CPF within a portal instance and runs the forgot-password flow
' against the tables in glbDatabaseGP. CPF validation loads every matching person/employee row and
' cross-checks name, mother's name and birth date between rows, appending one "N" row to
' ContainerError per mismatch. Password login encrypts the typed password keyed by the CPF and
' looks for an identical stored value. Recovery runs in order: BuscarDadosEmail checks eligibility
' and returns SMTP settings, GravaDadosEsqueceuSenha records a pending key, validaGUID accepts
' that key and returns security questions, and AtualizarSenha / AtualizaStatusAlteracaoSenha close
' it. ContainerError is created once per object and only ever gains rows, so messages from earlier
' calls stay visible to later ones.
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6SpecialMethods

Friend Class clsPortalAutenticarUsuario

    Private DataRescisaoLimite As Date
    ''' <summary>
    ''' Backing field for ContainerError; stays Nothing until the property is first read.
    ''' </summary>
    Private FieldContainerError As clsContainer
    ''' <summary>
    ''' Backing field for PerguntaUsuario, created on first use and then reused for every call on
    ''' this object.
    ''' </summary>
    Private FieldPerguntaUsuario As clsPortalPerguntaUsuario
    Private fieldPortalServidor As clsPortalServidor

    Private ReadOnly Property PerguntaUsuario() As clsPortalPerguntaUsuario
        Get
            If FieldPerguntaUsuario Is Nothing Then
                FieldPerguntaUsuario = New clsPortalPerguntaUsuario
            End If

            Return FieldPerguntaUsuario
        End Get
    End Property

    ''' <summary>
    ''' Error log shared by all validation methods: each message is one row with MsgError text and
    ''' ValidouCPF "S" or "N". The two fields are added only when the container is first created, so
    ''' rows keep accumulating across calls.
    ''' </summary>
    Public ReadOnly Property ContainerError() As clsContainer
        Get
            If FieldContainerError Is Nothing Then
                FieldContainerError = New clsContainer
                FieldContainerError.AddField("MsgError", enuContainerDataType.FldDataType_Memo)
                FieldContainerError.AddField("ValidouCPF", enuContainerDataType.FldDataType_Memo)

            End If

            Return FieldContainerError
        End Get
    End Property

    Public ReadOnly Property PortalServidor() As clsPortalServidor
        Get
            If fieldPortalServidor Is Nothing Then
                fieldPortalServidor = New clsPortalServidor
            End If
            Return fieldPortalServidor
        End Get
    End Property

    ''' <summary>
    ''' parCNPJ goes through CInt and is passed on as the instance id. On failure, the error rows
    ''' come from ValidarCPF_GP and its validators. On success, one "S" row is added, and that row
    ''' also counts against any later ValidarDadosFuncionario check on this object.
    ''' </summary>
    Public Function ValidarCPF_Relatorio(ByVal parCPF As String, ByVal parCNPJ As String) As Boolean
        Dim validouCPF As Boolean
        ' Receives the failure text from ValidarCPF_GP, but it is only local here; callers read
        ' messages from ContainerError instead.
        Dim parMemError As String = ""

        validouCPF = ValidarCPF_GP(parCPF, CInt(parCNPJ), parMemError)

        If validouCPF Then
            ContainerError.Insert()
            ContainerError.Fields("ValidouCPF").AsString = "S"
            ContainerError.Fields("MsgError").AsString = "CPF Validado com sucesso!"
        End If
        Return validouCPF
    End Function

    ''' <summary>
    ''' Builds the employee query for the CPF and instance, loads it, then decides. No rows means
    ''' "not found": one "N" row is added and the result is False. Rows found means the cross-row
    ''' checks run. If LoadFromSQL itself reports failure, no Return statement is reached and the
    ''' function yields Boolean's default, False, without adding a row.
    ''' </summary>
    Public Function ValidarCPF_GP(ByVal parCPF As String, ByVal parIdInstancia As Integer, ByRef parMemError As String) As Boolean
        Dim sqlBuscarFuncionario As String
        Dim containterFunc As clsContainer

        sqlBuscarFuncionario = BuscarSQLFuncionarioGP(parCPF, parIdInstancia)

        containterFunc = New clsContainer
        If containterFunc.LoadFromSQL(sqlBuscarFuncionario, glbDatabaseGP, 0, False) Then

            ' Zero rows covers both a CPF that does not exist and one whose employee rows were all
            ' filtered out by the rescission-date rule in BuscarSQLFuncionarioGP.
            If containterFunc.Count = 0 Then
                parMemError = "Não foi possível validar seus dados no Portal Servidor. " &
                              "Favor entrar em contato com RH. "

                ContainerError.Insert()
                ContainerError.Fields("ValidouCPF").AsString = "N"
                ContainerError.Fields("MsgError").AsString = parMemError
                Return False
            Else

                ' This path adds no row of its own; the mismatch rows were already appended by the
                ' three validators that ValidarDadosFuncionario runs.
                If Not ValidarDadosFuncionario(containterFunc) Then
                    parMemError = "Não foi possível validar seus dados no Portal Servidor. " &
                                "Favor entrar em contato com RH. "
                    Return False
                End If
            End If

            Return True
        End If

    End Function

    ''' <summary>
    ''' Reads the dismissed-employee settings from PORTAL_PARAMETROS with no instance filter. The
    ''' caller reads fields straight away, so it sees whichever row the container is positioned on
    ''' after loading.
    ''' </summary>
    Private Function BuscarDadosParametros() As clsContainer
        Dim sql As String = "SELECT DT_CONSIDERADEMITIDOS, IN_CONSIDERADEMITIDOS FROM  PORTAL_PARAMETROS"
        Dim containerParamentros As clsContainer

        containerParamentros = New clsContainer
        containerParamentros.LoadFromSQL(sql, glbDatabaseGP, 0, False)


        Return containerParamentros

    End Function

    ''' <summary>
    ''' Removes only the mask characters "/", "\", "-" and "."; for example "123.456.789-09" becomes
    ''' "12345678909". Spaces and letters are kept, unlike in SomenteDigitos.
    ''' </summary>
    Public Function RetiraMascara(ByVal parNrDocumento As String) As String
        Dim documentoSemMascara As String

        documentoSemMascara = Replace(Replace(Replace(Replace(parNrDocumento, "/", ""), "\", ""), "-", ""), ".", "")

        Return documentoSemMascara
    End Function

    ''' <summary>
    ''' Keeps only the characters 0 to 9, in order. Example: " 123.456.789-09 " gives "12345678909".
    ''' Its output is placed unquoted in SQL, so only digits can reach the statement.
    ''' </summary>
    Private Function SomenteDigitos(ByVal parValor As String) As String
        Dim digitos As String = ""

        ' Concatenating with "" turns a Nothing argument into an empty string, so the loop runs
        ' zero times instead of failing.
        For Each caractere As Char In parValor & ""
            If caractere >= "0"c And caractere <= "9"c Then
                digitos = digitos & caractere
            End If
        Next

        Return digitos
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' SQL literal; O'Neil becomes
    ''' O''Neil. A Nothing value becomes "" through the concatenation.
    ''' </summary>
    Private Function EscapaAspas(ByVal parValor As String) As String
        Return Replace(parValor & "", "'", "''")
    End Function

    ''' <summary>
    ''' Returns SQL text only; ValidarCPF_GP executes it. The result lists every person/employee row
    ''' for the CPF in companies whose NrInscricao belongs to the instance, with an extra Linha
    ''' column that the pairwise validators need.
    ''' </summary>
    Public Function BuscarSQLFuncionarioGP(ByVal parCPF As String, ByVal IdInstancia As Integer) As String
        Dim sql As String
        Dim CPF As Double
        Dim dataRescisao As String = ""
        Dim containerParamentros As clsContainer
        Dim consideraFuncDemitido As Boolean

        sql = ""
        containerParamentros = BuscarDadosParametros()
        ' Only the value 1 turns on the rescission-date filter; any other value keeps employees
        ' regardless of dismissal.
        consideraFuncDemitido = containerParamentros.Fields("IN_CONSIDERADEMITIDOS").AsInteger = 1

        If consideraFuncDemitido Then
            ' The limit date is formatted as mm/dd/yyyy and later placed between # delimiters in
            ' the join condition.
            dataRescisao = Format6(containerParamentros.Fields("DT_CONSIDERADEMITIDOS").AsDate, "mm/dd/yyyy", 0, 0)
        End If

        ' The formatted CPF is stored in a Double, so it enters the WHERE clause as an unquoted
        ' number with no leading zeros and no mask.
        CPF = Format6(RetiraMascara(parCPF), "00000000000", 0, 0)
        sql = "   SELECT  Pessoa.nmPessoa,"
        sql = sql & "  Pessoa.nmMae,"
        sql = sql & "  Pessoa.DtNascimento,"
        sql = sql & "  Pessoa.NrCpf ,"
        sql = sql & "  Funcionario.dtRescisao,"
        sql = sql & "  Pessoa.cdempresa,"
        sql = sql & "  Pessoa.cdPessoa,"
        sql = sql & "  REPLACE(REPLACE(REPLACE(Pessoa.nrIdentidade, '/',''),'\\',''),'-','') as RG,"
        ' ROW_NUMBER gives each row a distinct Linha from 1 up, most recent rescission first.
        ' ValidarNomeFuncionario, ValidarNomeMae and ValidarDataNascimento compare only pairs
        ' where the inner Linha is greater, so each pair is checked once.
        sql = sql & "  ROW_NUMBER() OVER(ORDER BY Funcionario.dtRescisao desc) AS 'Linha'"
        sql = sql & "  FROM GPview_eSocial_EmpresaPessoa Pessoa "
        sql = sql & " INNER JOIN  GPview_eSocial_EmpresaFuncionario Funcionario "

        ' With the flag on, an employment row joins only if its rescission date, converted with
        ' style 103, is on or after the limit, or if it has no rescission at all.
        If consideraFuncDemitido Then
            sql = sql & "  ON (Funcionario.cdPessoa =  Pessoa.cdPessoa AND Funcionario.cdEmpresa = Pessoa.cdEmpresa and  " &
                        "(CONVERT(date, Funcionario.dtRescisao, 103)  >= #" & dataRescisao & "# OR  Funcionario.dtRescisao IS NULL ))"
        Else
            sql = sql & "  ON (Funcionario.cdPessoa =  Pessoa.cdPessoa AND Funcionario.cdEmpresa = Pessoa.cdEmpresa)"
        End If

        ' The subquery limits results to company registrations (NR_INSCRICAO) linked to the
        ' instance through PORTAL_INSTANCIA_CNPJ.
        sql = sql & " WHERE Pessoa.NrCpf = " & CPF
        sql = sql & "   AND  Pessoa.NrInscricao IN (SELECT INST_CNPJ.NR_INSCRICAO "
        sql = sql & "                                 FROM PORTAL_INSTANCIA INST"
        sql = sql & "                                INNER JOIN PORTAL_INSTANCIA_CNPJ INST_CNPJ on INST_CNPJ.ID_INSTANCIA = INST.ID"
        sql = sql & "                                WHERE INST.id = " & IdInstancia
        sql = sql & "                                )"
        sql = sql & "    ORDER  BY Funcionario.dtadmissao DESC,"
        sql = sql & "       Funcionario.DtRescisao Desc"

        Return sql
    End Function

    ''' <summary>
    ''' Starts from True and turns False at the first row whose formatted dtRescisao is empty,
    ''' meaning an active employment. An empty container therefore counts as dismissed. The cursor
    ''' is left on the active row or at EOF.
    ''' </summary>
    Private Function EhFuncionarioDemitido(ByVal parContainterFunc As clsContainer) As Boolean

        Dim ehDemitido As Boolean


        parContainterFunc.MoveFirst()
        ehDemitido = True
        Do While Not parContainterFunc.EOF

            If Format6(parContainterFunc.Fields("dtRescisao").AsString, "YYYYMMDD", 0, 0) = "" Then
                ehDemitido = False
                Exit Do
            End If
            parContainterFunc.MoveNext()

        Loop

        Return ehDemitido
    End Function

    ''' <summary>
    ''' Copies the rows into a second container so that two independent cursors can walk the same
    ''' data. For each outer row it scans all inner rows with a higher Linha. Example: with 3 rows
    ''' it compares the pairs (1,2), (1,3) and (2,3). Each pair whose trimmed, upper-cased nmPessoa
    ''' differs adds an "N" row naming both company/person codes. The outer cursor ends at EOF.
    ''' </summary>
    Private Sub ValidarNomeFuncionario(ByVal parContainterFunc As clsContainer)
        Dim mensagem As String = ""
        Dim cont As Short
        Dim containerAux As clsContainer

        containerAux = New clsContainer
        containerAux.LoadFromContainer(parContainterFunc, "", False)
        parContainterFunc.MoveFirst()

        Do While Not parContainterFunc.EOF

            cont = parContainterFunc.Fields("Linha").AsInteger

            containerAux.MoveFirst()
            Do While Not containerAux.EOF
                ' The "<> cont" test is already implied by "> cont"; together they skip
                ' self-comparison and the reverse of pairs already checked.
                If containerAux.Fields("Linha").AsInteger <> cont And containerAux.Fields("Linha").AsInteger > cont Then

                    If Trim(UCase(parContainterFunc.Fields("nmPessoa").AsString)) <> Trim(UCase(containerAux.Fields("nmPessoa").AsString)) Then
                        mensagem = "Nome do funcionário está diferente."
                        mensagem = mensagem & " Empresa = " & parContainterFunc.Fields("cdempresa").AsString & " Cod.Pessoa = " & parContainterFunc.Fields("cdPessoa").AsString
                        mensagem = mensagem & " || Empresa = " & containerAux.Fields("cdempresa").AsString & " Cod.Pessoa = " & containerAux.Fields("cdPessoa").AsString

                        ContainerError.Insert()
                        ContainerError.Fields("ValidouCPF").AsString = "N"
                        ContainerError.Fields("MsgError").AsString = mensagem

                    End If
                End If

                containerAux.MoveNext()
            Loop
            parContainterFunc.MoveNext()
        Loop

    End Sub

    ''' <summary>
    ''' True as soon as any row has a non-blank RG after trimming; an empty container gives False.
    ''' The cursor stops on the first match.
    ''' </summary>
    Public Function ExisteRGCadastrado(ByVal parContainterFunc As clsContainer) As Boolean

        Dim existeRG As Boolean

        existeRG = False
        parContainterFunc.MoveFirst()
        Do While Not parContainterFunc.EOF

            If Trim(parContainterFunc.Fields("RG").AsString) <> "" Then
                existeRG = True
                Exit Do
            End If
            parContainterFunc.MoveNext()
        Loop
        Return existeRG
    End Function

    ''' <summary>
    ''' Request/response wrapper: reads CPF and ID_INSTANCIA from parDados and copies the company
    ''' list into the caller's container, not by returning it.
    ''' </summary>
    Public Sub BuscarEmpresasFuncionarioSemLogin(ByVal parDados As clsContainer, ByVal parRetorno As clsContainer)
        Dim containerEmpresas As clsContainer
        Dim parCPF As String
        Dim parIdInstancia As Integer

        parCPF = parDados.Fields("CPF").AsString
        parIdInstancia = parDados.Fields("ID_INSTANCIA").AsInteger

        containerEmpresas = BuscarEmpresasFuncionario(parCPF, parIdInstancia)
        parRetorno.LoadFromContainer(containerEmpresas, "", False)

    End Sub

    ''' <summary>
    ''' Lists each company (code and name) in which the CPF has a person record, restricted to
    ''' registrations linked to the instance. DISTINCT collapses several person rows in the same
    ''' company into one. The CPF is reduced to digits and compared unquoted.
    ''' </summary>
    Private Function BuscarEmpresasFuncionario(ByVal parCPF As String, ByVal parIdInstancia As Integer) As clsContainer
        Dim sql As String
        Dim containerEmpresas As clsContainer

        sql = "         SELECT DISTINCT EP.cdempresa as CD_EMP_FUNC, empresa.NmEmpresa as NM_EMP_FUNC FROM GPview_eSocial_EmpresaPessoa EP"
        containerEmpresas = New clsContainer
        sql = sql & " INNER JOIN GPview_eSocial_Empresa empresa on empresa.cdempresa = EP.cdempresa "
        sql = sql & " WHERE EP.NrCpf = " & SomenteDigitos(parCPF)
        sql = sql & "  AND  EP.NrInscricao in ("
        sql = sql & "                           SELECT INST_CNPJ.NR_INSCRICAO"
        sql = sql & "                             FROM PORTAL_INSTANCIA INST"
        sql = sql & "                            INNER JOIN PORTAL_INSTANCIA_CNPJ INST_CNPJ on INST_CNPJ.ID_INSTANCIA = INST.ID"
        sql = sql & "                            WHERE INST.ID = " & parIdInstancia & ")"

        containerEmpresas.LoadFromSQL(sql, glbDatabaseGP, 0, False)

        Return containerEmpresas

    End Function

    ''' <summary>
    ''' Sets IN_STATUS to 4 only when EhCPFBloqueado reports status 1 or 2. That check is not
    ''' filtered by instance, while the UPDATE touches only rows of parIdInstancia.
    ''' </summary>
    Public Sub AtualizaCPFBloqueado(ByVal parCPF As String, ByVal parIdInstancia As Integer)
        Dim sql As String


        If EhCPFBloqueado(parCPF) = True Then

            sql = "    UPDATE PORTAL_CONTROLE_ACESSO_CPF"
            sql = sql & "    SET IN_STATUS = 4"
            sql = sql & " WHERE NR_CPF = " & SomenteDigitos(parCPF)
            sql = sql & " AND ID_INSTANCIA = " & parIdInstancia

            ExecutaSQLBancoGP(sql)

        End If

    End Sub

    ''' <summary>
    ''' Blocked means IN_STATUS 1 or 2 on the row the container is positioned on after loading; no
    ''' row means not blocked. The lookup ignores instance, so with rows in several instances the
    ''' one that is read decides.
    ''' </summary>
    Public Function EhCPFBloqueado(ByVal parCPF As String) As Boolean
        Dim containerCPF As clsContainer
        Dim sql As String
        Dim ehBloqueado As Boolean

        containerCPF = New clsContainer()
        sql = " SELECT IN_STATUS from PORTAL_CONTROLE_ACESSO_CPF"
        sql = sql & " WHERE nr_cpf = " & SomenteDigitos(parCPF)
        containerCPF.LoadFromSQL(sql, glbDatabaseGP, 0, False)

        If containerCPF.Count = 0 Then
            ehBloqueado = False
        Else
            ehBloqueado = containerCPF.Fields("IN_STATUS").AsInteger = 1 Or containerCPF.Fields("IN_STATUS").AsInteger = 2
        End If

        Return ehBloqueado
    End Function

    ''' <summary>
    ''' Login flow. It adds the three response fields first so the Catch block can always write
    ''' them. It rejects unknown CPFs, encrypts the password keyed by the unmasked CPF, and matches
    ''' user, encrypted password and instance in PORTAL_USUARIO_SENHA. On success it also returns
    ''' the person's name, the company list and the blocked flag.
    ''' </summary>
    Public Sub AutenticarUsuarioSenha(ByVal parDados As clsContainer, ByVal parRetorno As clsContainer)
        Dim sql As String = ""
        Dim containerSenhasPortal As clsContainer
        Dim containerDadosServidor As clsContainer
        Dim mensagemErro As String = ""
        Dim senhaCriptografada As String = ""
        Dim idInstancia As Short
        Dim CPF As String = ""
        Dim senha As String = ""

        Try
            parRetorno.AddField("ValidouSenha", enuContainerDataType.FldDataType_Memo)
            parRetorno.AddField("MsgError", enuContainerDataType.FldDataType_Memo)
            parRetorno.AddField("nmPessoa", enuContainerDataType.FldDataType_Memo)

            CPF = RetiraMascara(parDados.Fields("CPF").AsString)
            idInstancia = CShort(parDados.Fields("ID_INSTANCIA").AsInteger)
            senha = parDados.Fields("Senha").AsString

            ' Unknown CPF, wrong password and exceptions all return this same message with
            ' ValidouSenha "N".
            mensagemErro = "Usuário ou senha estão incorretos, favor tente novamente."

            containerSenhasPortal = New clsContainer()

            If ExisteCPFCadastradoNoPortal(CPF, idInstancia) = False Then
                parRetorno.Fields("ValidouSenha").AsString = "N"
                parRetorno.Fields("MsgError").AsString = mensagemErro
                Exit Sub
            End If
            ' Person data is loaded before the password check; only its nmPessoa, read from the
            ' first row, is used and only on success.
            containerDadosServidor = PerguntaUsuario.BuscarDadosServidor(CPF, idInstancia)
            containerDadosServidor.MoveFirst()

            ' Stored passwords are compared in encrypted form. AtualizarSenha and
            ' SalvarUsuarioSenha use the same key, the unmasked CPF, so changing the key here
            ' would stop every stored password from matching.
            senhaCriptografada = supCriptografaXOR(senha, RetiraMascara(CPF))
            sql = "SELECT PKID FROM PORTAL_USUARIO_SENHA"
            sql = sql & " WHERE NM_USUARIO = '" & EscapaAspas(CPF) & "'"
            sql = sql & "   AND SN_SENHA = '" & EscapaAspas(senhaCriptografada) & "'"
            sql = sql & "   AND ID_INSTANCIA = " & idInstancia

            containerSenhasPortal.LoadFromSQL(sql, glbDatabaseGP, 0, False)

            ' Exactly one response row is added on this path; the fields below fill it.
            parRetorno.Insert()

            If containerSenhasPortal.Count = 0 Then
                parRetorno.Fields("ValidouSenha").AsString = "N"
                parRetorno.Fields("MsgError").AsString = mensagemErro
                parRetorno.Fields("nmPessoa").AsString = ""

            Else
                parRetorno.Fields("ValidouSenha").AsString = "S"
                parRetorno.Fields("MsgError").AsString = ""
                parRetorno.Fields("nmPessoa").AsString = containerDadosServidor.Fields("nmPessoa").AsString

                ' The company container is carried as an object inside a binary field rather than
                ' copied row by row.
                parRetorno.AddField("EMP_FUNC", enuContainerDataType.FldDataType_Binary)
                parRetorno.Fields("EMP_FUNC").AsObject = BuscarEmpresasFuncionario(CPF, idInstancia)

                If EhCPFBloqueado(CPF) Then
                    parRetorno.Fields("CPF_BLOQUEADO").AsString = "S"
                Else
                    parRetorno.Fields("CPF_BLOQUEADO").AsString = "N"
                End If

            End If
            containerSenhasPortal = Nothing
            containerDadosServidor = Nothing
        Catch ex As Exception
            parRetorno.Fields("ValidouSenha").AsString = "N"
            parRetorno.Fields("MsgError").AsString = mensagemErro
        End Try
    End Sub

    ''' <summary>
    ''' True when at least one PORTAL_USUARIO_SENHA row exists for the unmasked CPF in that
    ''' instance, whatever its password.
    ''' </summary>
    Public Function ExisteCPFCadastradoNoPortal(ByVal parCPF As String, ByVal parIdInstancia As Short) As Boolean
        Dim sql As String
        Dim containerSenhasPortal As clsContainer
        Dim existeCPFCadastrado As Boolean

        sql = "SELECT PKID FROM PORTAL_USUARIO_SENHA"
        containerSenhasPortal = New clsContainer()

        sql = sql & " WHERE NM_USUARIO = '" & EscapaAspas(RetiraMascara(parCPF)) & "'"
        sql = sql & "   AND ID_INSTANCIA = " & parIdInstancia
        containerSenhasPortal.LoadFromSQL(sql, glbDatabaseGP, 0, False)

        existeCPFCadastrado = containerSenhasPortal.Count <> 0

        Return existeCPFCadastrado
    End Function

    ''' <summary>
    ''' True as soon as any row has a non-blank mother's name after trimming and upper-casing; the
    ''' result gates ValidarNomeMae.
    ''' </summary>
    Public Function VerificarPreechimentoNmMae(ByVal parContainterFunc As clsContainer) As Boolean
        Dim existeRG As Boolean

        existeRG = False
        parContainterFunc.MoveFirst()
        Do While Not parContainterFunc.EOF

            If FormatarNome(ByVal6(parContainterFunc.Fields("nmMae").AsString)) <> "" Then
                existeRG = True
                Exit Do
            End If
            parContainterFunc.MoveNext()
        Loop
        Return existeRG
    End Function

    ''' <summary>
    ''' Upper-cases and trims, writes the result back through the ByRef argument, and returns it
    ''' too. Example: " maria silva " gives "MARIA SILVA".
    ''' </summary>
    Public Function FormatarNome(ByRef parNome As String) As String

        Dim nomeFormatado As String

        nomeFormatado = UCase(Trim(parNome))
        parNome = nomeFormatado

        Return nomeFormatado
    End Function

    ''' <summary>
    ''' Skipped entirely when no row has a mother's name. Otherwise it uses the same pairwise scheme
    ''' as ValidarNomeFuncionario, so one blank name beside a filled one counts as a mismatch and
    ''' adds an "N" row.
    ''' </summary>
    Private Sub ValidarNomeMae(ByVal parContainterFunc As clsContainer)
        Dim mensagem As String = ""
        Dim cont As Short
        Dim containerAux As clsContainer
        Dim nmMae As String = ""

        If VerificarPreechimentoNmMae(parContainterFunc) = True Then

            containerAux = New clsContainer
            containerAux.LoadFromContainer(parContainterFunc, "", False)
            parContainterFunc.MoveFirst()

            Do While Not parContainterFunc.EOF

                cont = parContainterFunc.Fields("Linha").AsInteger

                containerAux.MoveFirst()
                Do While Not containerAux.EOF
                    If containerAux.Fields("Linha").AsInteger <> cont And containerAux.Fields("Linha").AsInteger > cont Then

                        Dim nmMaeFuncionario As String = FormatarNome(ByVal6(parContainterFunc.Fields("nmMae").AsString))
                        nmMae = FormatarNome(ByVal6(containerAux.Fields("nmMae").AsString))

                        If nmMaeFuncionario <> nmMae Then
                            mensagem = "Nome da mãe do funcionário está diferente."
                            mensagem = mensagem & " Empresa = " & parContainterFunc.Fields("cdempresa").AsString & " Cod.Pessoa = " & parContainterFunc.Fields("cdPessoa").AsString
                            mensagem = mensagem & " || Empresa = " & containerAux.Fields("cdempresa").AsString & " Cod.Pessoa = " & containerAux.Fields("cdPessoa").AsString

                            ContainerError.Insert()
                            ContainerError.Fields("ValidouCPF").AsString = "N"
                            ContainerError.Fields("MsgError").AsString = mensagem

                        End If
                    End If

                    containerAux.MoveNext()
                Loop
                parContainterFunc.MoveNext()
            Loop
        End If


    End Sub

    ''' <summary>
    ''' Same pairwise scheme over Linha. Birth dates are compared as their YYYYMMDD-formatted text,
    ''' and each differing pair appends an "N" row with both company/person codes.
    ''' </summary>
    Private Sub ValidarDataNascimento(ByVal parContainterFunc As clsContainer)
        Dim mensagem As String = ""
        Dim cont As Short
        Dim containerAux As clsContainer

        containerAux = New clsContainer
        containerAux.LoadFromContainer(parContainterFunc, "", False)
        parContainterFunc.MoveFirst()

        Do While Not parContainterFunc.EOF

            cont = parContainterFunc.Fields("Linha").AsInteger

            containerAux.MoveFirst()
            Do While Not containerAux.EOF
                If containerAux.Fields("Linha").AsInteger <> cont And containerAux.Fields("Linha").AsInteger > cont Then

                    If Format6(parContainterFunc.Fields("DtNascimento").AsDate, "YYYYMMDD", 0, 0) <> Format6(containerAux.Fields("DtNascimento").AsDate, "YYYYMMDD", 0, 0) Then
                        mensagem = "Data nascimento está diferente."
                        mensagem = mensagem & " Empresa = " & parContainterFunc.Fields("cdempresa").AsString & " Cod.Pessoa = " & parContainterFunc.Fields("cdPessoa").AsString
                        mensagem = mensagem & " || Empresa = " & containerAux.Fields("cdempresa").AsString & " Cod.Pessoa = " & containerAux.Fields("cdPessoa").AsString

                        ContainerError.Insert()
                        ContainerError.Fields("ValidouCPF").AsString = "N"
                        ContainerError.Fields("MsgError").AsString = mensagem

                    End If
                End If

                containerAux.MoveNext()
            Loop
            parContainterFunc.MoveNext()
        Loop


    End Sub

    ''' <summary>
    ''' All three validators always run, so every mismatch is logged, not only the first. The result
    ''' is False when ContainerError holds any row, including rows left by earlier calls on this
    ''' object.
    ''' </summary>
    Private Function ValidarDadosFuncionario(ByVal parContainterFuncionario As clsContainer) As Boolean

        ValidarNomeFuncionario(parContainterFuncionario)
        ValidarNomeMae(parContainterFuncionario)
        ValidarDataNascimento(parContainterFuncionario)

        If (ContainerError.Count <> 0) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Takes company and person codes from the first row of BuscarDadosServidor and opens that
    ''' company's own database through GPComandos. It then reads the pessoa row. emailPessoal is
    ''' preferred and EMail is the fallback. The ByRef outputs are assigned only when an address
    ''' exists.
    ''' </summary>
    Private Function ServidorPossuiEmail(ByVal parCPF As String, ByVal IdInstancia As Short, ByRef emailServidor As String, ByRef parNomeServidor As String) As Boolean
        Dim containerDadosEmpresaFuncionario As clsContainer = PerguntaUsuario.BuscarDadosServidor(parCPF, IdInstancia)
        Dim comandosGP As New GPComandos
        Dim bancoGP As DAODatabase
        Dim cdEmpresa As Short
        Dim cdPessoa As Integer
        Dim sql As String = ""
        Dim containerDadosPessoa As clsContainer
        Dim possuiEmail As Boolean

        containerDadosPessoa = New clsContainer
        containerDadosEmpresaFuncionario.MoveFirst()

        cdEmpresa = containerDadosEmpresaFuncionario.Fields("CdEmpresa").AsInteger
        cdPessoa = containerDadosEmpresaFuncionario.Fields("cdPessoa").AsInteger

        comandosGP.zzzAbreBancoEmpresa(cdEmpresa, bancoGP, "")

        sql = " SELECT  cdPessoa,emailPessoal,Email,nmPessoa FROM pessoa "
        sql += "WHERE CdPessoa = " & cdPessoa
        containerDadosPessoa.LoadFromSQL(sql, bancoGP, 0, False)

        If containerDadosPessoa.Fields("emailPessoal").AsString = "" And containerDadosPessoa.Fields("EMail").AsString = "" Then
            possuiEmail = False
        Else
            parNomeServidor = containerDadosPessoa.Fields("nmPessoa").AsString
            If containerDadosPessoa.Fields("emailPessoal").AsString <> "" Then
                emailServidor = containerDadosPessoa.Fields("emailPessoal").AsString
            Else
                emailServidor = containerDadosPessoa.Fields("EMail").AsString
            End If


            possuiEmail = True
        End If


        Return possuiEmail

    End Function

    ''' <summary>
    ''' True means a new recovery request may be made. It returns False as soon as any request for
    ''' the user is still pending (IN_PENDENTE 1) and expires today or later. Fixed-width
    ''' year-month-day text compares in calendar order, so the string &gt;= works as a date test,
    ''' and the expiry day itself still counts.
    ''' </summary>
    Public Function PedidoDeAlteracaoValido(ByVal parIdUsuarioSenha As Integer) As Boolean
        Dim containerRecuperacao As clsContainer
        Dim sql As String
        Dim pedidoSenhaValido As Boolean

        sql = "         SELECT IN_PENDENTE,DT_EXPIRACAO "
        containerRecuperacao = New clsContainer

        sql = sql & "  FROM PORTAL_RECUPERACAO_ACESSO "
        sql = sql & " WHERE ID_USUARIO_SENHA = " & parIdUsuarioSenha

        containerRecuperacao.LoadFromSQL(sql, glbDatabaseGP, 0, False)

        pedidoSenhaValido = False
        If containerRecuperacao.Count = 0 Then
            pedidoSenhaValido = True
            containerRecuperacao = Nothing
            Return pedidoSenhaValido
        Else
            containerRecuperacao.MoveFirst()

            Do While Not containerRecuperacao.EOF
                If (containerRecuperacao.Fields("IN_PENDENTE").AsInteger = 1) And
                (Format6(containerRecuperacao.Fields("DT_EXPIRACAO").AsString, "YYYYMMDD", 0, 0) >= Format6(Today, "YYYYMMDD", 0, 0)) Then
                    pedidoSenhaValido = False
                    containerRecuperacao = Nothing
                    Return pedidoSenhaValido
                End If
                containerRecuperacao.MoveNext()
            Loop

            pedidoSenhaValido = True

        End If

        Return pedidoSenhaValido

    End Function

    ''' <summary>
    ''' Records a pending recovery request (IN_PENDENTE 1) keyed by CD_CHAVE. The DT_EXPIRACAO and
    ''' DT_PEDIDO_ALTERACAO texts are converted with style 103, so they must arrive as dd/mm/yyyy. A
    ''' failed execute returns silently.
    ''' </summary>
    Public Sub GravaDadosEsqueceuSenha(ByVal parDados As clsContainer)
        Dim idInstancia As Integer
        Dim sql As String
        Dim dataExpiracao As String
        Dim dataPedidoAlteracao As String

        sql = "        INSERT INTO PORTAL_RECUPERACAO_ACESSO "

        dataExpiracao = "CONVERT(date,'" & EscapaAspas(parDados.Fields("DT_EXPIRACAO").AsString) & "', 103)"
        dataPedidoAlteracao = "CONVERT(date,'" & EscapaAspas(parDados.Fields("DT_PEDIDO_ALTERACAO").AsString) & "', 103)"
        ' idInstancia actually holds the PKID returned by BuscarIdUsuarioSenha, and is written to
        ' ID_USUARIO_SENHA.
        idInstancia = BuscarIdUsuarioSenha(parDados.Fields("CPF").AsString, parDados.Fields("ID_INSTANCIA").AsInteger)

        sql = sql & "      (CD_CHAVE "
        sql = sql & "      ,DS_EMAIL "
        sql = sql & "      ,DT_EXPIRACAO "
        sql = sql & "      ,IN_PENDENTE "
        sql = sql & "      ,ID_USUARIO_SENHA "
        sql = sql & "      ,DT_PEDIDO_ALTERACAO) "
        sql = sql & "    VALUES "
        sql = sql & "        ('" & EscapaAspas(parDados.Fields("CD_CHAVE").AsString) & "'"
        sql = sql & "        ,'" & EscapaAspas(parDados.Fields("EMail").AsString) & "'"
        sql = sql & "        , " & dataExpiracao
        sql = sql & "        ,1 "
        sql = sql & "        ," & idInstancia
        sql = sql & "        ," & dataPedidoAlteracao & ")"

        If Not SULibrary.supCreateRecordset(sql, 0, Nothing, glbDatabaseGP, TipoRecordset.Execute, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Returns PKID from the row the container is positioned on after loading the user/instance
    ''' match; callers use it to link recovery requests.
    ''' </summary>
    Private Function BuscarIdUsuarioSenha(ByVal parCPF As String, ByVal parIdInstancia As Integer) As Integer
        Dim sql As String
        Dim containerUsuarioSenha As clsContainer
        Dim idUsuarioSenha As Integer

        sql = "SELECT PKID FROM PORTAL_USUARIO_SENHA"
        containerUsuarioSenha = New clsContainer()

        sql = sql & " WHERE NM_USUARIO =  '" & EscapaAspas(RetiraMascara(parCPF)) & "'"
        sql = sql & "AND  ID_INSTANCIA = " & parIdInstancia

        containerUsuarioSenha.LoadFromSQL(sql, glbDatabaseGP, 0, False)

        idUsuarioSenha = containerUsuarioSenha.Fields("PKID").AsInteger

        Return idUsuarioSenha

    End Function

    ''' <summary>
    ''' Forgot-password eligibility. Checks run in order (registered CPF, e-mail on file, no active
    ''' request, complete SMTP parameters), and the first failure returns EMAIL_VALIDO "N" with its
    ''' own message. When all pass, it returns the SMTP settings, the decrypted SMTP password, the
    ''' person's address and name, and the instance's URL and renewal days.
    ''' </summary>
    Public Sub BuscarDadosEmail(ByVal parDados As clsContainer, ByVal parRetorno As clsContainer)
        Dim containerParametros As clsContainer
        Dim sql As String = ""
        Dim idUsuarioSenha As Integer
        Dim emailServidor As String = ""
        Dim parNomeServidor As String = ""

        parRetorno.AddField("EMAIL_VALIDO", enuContainerDataType.FldDataType_Memo)
        parRetorno.AddField("MsgError", enuContainerDataType.FldDataType_Memo)
        parRetorno.AddField("DS_SMTP_EMAIL", enuContainerDataType.FldDataType_Memo)
        parRetorno.AddField("NR_SMTP_PORTA", enuContainerDataType.FldDataType_Short)
        parRetorno.AddField("DS_SMTP_NOME", enuContainerDataType.FldDataType_Memo)
        parRetorno.AddField("IN_SMTP_AUTENTICA", enuContainerDataType.FldDataType_Short)
        parRetorno.AddField("IN_SMTP_SSL", enuContainerDataType.FldDataType_Short)
        parRetorno.AddField("DS_SMTP_SENHA", enuContainerDataType.FldDataType_Memo)
        parRetorno.AddField("EMail", enuContainerDataType.FldDataType_Memo)
        parRetorno.AddField("DS_URL_VALIDA", enuContainerDataType.FldDataType_Memo)
        parRetorno.AddField("NR_DIAS_RENOVACAO_SENHA", enuContainerDataType.FldDataType_Short)
        parRetorno.AddField("nmPessoa", enuContainerDataType.FldDataType_Short)
        parRetorno.AddField("DS_SMTP_USUARIO", enuContainerDataType.FldDataType_Memo)

        ' The id is looked up before the registration check; its value is only used once that
        ' check passes.
        idUsuarioSenha = BuscarIdUsuarioSenha(parDados.Fields("CPF").AsString, parDados.Fields("ID_INSTANCIA").AsInteger)
        If ExisteCPFCadastradoNoPortal(parDados.Fields("CPF").AsString, CShort(parDados.Fields("ID_INSTANCIA").AsInteger)) = False Then
            parRetorno.Fields("EMAIL_VALIDO").AsString = "N"
            parRetorno.Fields("MsgError").AsString = "CPF não está cadastrado no Portal Servidor. Favor entre em contato com seu RH."
            Exit Sub
        End If

        If ServidorPossuiEmail(parDados.Fields("CPF").AsString, CShort(parDados.Fields("ID_INSTANCIA").AsInteger), emailServidor, parNomeServidor) = False Then
            parRetorno.Fields("EMAIL_VALIDO").AsString = "N"
            parRetorno.Fields("MsgError").AsString = "CPF não possui email cadastrado. Favor entre em contato com seu RH."
            Exit Sub
        End If

        If PedidoDeAlteracaoValido(idUsuarioSenha) = False Then
            parRetorno.Fields("EMAIL_VALIDO").AsString = "N"
            parRetorno.Fields("MsgError").AsString = "CPF possui pedido alteração de senha ativa. Favor entre em contato com seu RH."
            Exit Sub
        End If

        sql = "          SELECT DS_SMTP_NOME "
        sql = sql & "       ,DS_SMTP_EMAIL"
        sql = sql & "       ,DS_SMTP_SENHA "
        sql = sql & "       ,NR_SMTP_PORTA "
        sql = sql & "       ,IN_SMTP_AUTENTICA "
        sql = sql & "       ,IN_SMTP_SSL"
        sql = sql & "       ,DS_URL_VALIDA "
        sql = sql & "       ,NR_DIAS_RENOVACAO_SENHA "
        sql = sql & "       ,DS_SMTP_USUARIO "
        sql = sql & "   FROM PORTAL_PARAMETROS"
        sql = sql & "  WHERE ID_INSTANCIA = " & parDados.Fields("ID_INSTANCIA").AsInteger
        containerParametros = New clsContainer
        containerParametros.LoadFromSQL(sql, glbDatabaseGP, 0, False)

        ' Each listed parameter must be present; IN_SMTP_AUTENTICA and DS_SMTP_USUARIO are not
        ' required.
        If containerParametros.Count = 0 Or
            containerParametros.Fields("DS_SMTP_EMAIL").AsString = "" Or
            containerParametros.Fields("NR_SMTP_PORTA").AsString = "" Or
            containerParametros.Fields("DS_SMTP_NOME").AsString = "" Or
            containerParametros.Fields("IN_SMTP_SSL").AsString = "" Or
            containerParametros.Fields("DS_SMTP_SENHA").AsString = "" Or
            containerParametros.Fields("DS_URL_VALIDA").AsString = "" Or
            containerParametros.Fields("NR_DIAS_RENOVACAO_SENHA").AsString = "" Then
            parRetorno.Fields("EMAIL_VALIDO").AsString = "N"
            parRetorno.Fields("MsgError").AsString = "Não foi possível enviar email. Favor entre em contato com seu RH."
            containerParametros = Nothing
            Exit Sub
        Else
            parRetorno.Fields("EMAIL_VALIDO").AsString = "S"
            parRetorno.Fields("DS_SMTP_EMAIL").AsString = containerParametros.Fields("DS_SMTP_EMAIL").AsString
            parRetorno.Fields("NR_SMTP_PORTA").AsInteger = containerParametros.Fields("NR_SMTP_PORTA").AsInteger
            parRetorno.Fields("DS_SMTP_NOME").AsString = containerParametros.Fields("DS_SMTP_NOME").AsString
            ' Authentication is always reported as "S", whatever IN_SMTP_AUTENTICA holds.
            parRetorno.Fields("IN_SMTP_AUTENTICA").AsString = "S"
            parRetorno.Fields("IN_SMTP_SSL").AsString = "N"
            ' Only the text "1" enables SSL; any other stored value gives "N".
            If containerParametros.Fields("IN_SMTP_SSL").AsString = "1" Then
                parRetorno.Fields("IN_SMTP_SSL").AsString = "S"
            End If

            ' The SMTP password is stored encrypted with the SMTP address as key, so changing
            ' DS_SMTP_EMAIL requires re-saving the password with the new key.
            parRetorno.Fields("DS_SMTP_SENHA").AsString =
            supDescriptografaXOR(containerParametros.Fields("DS_SMTP_SENHA").AsString, containerParametros.Fields("DS_SMTP_EMAIL").AsString)
            parRetorno.Fields("EMail").AsString = emailServidor
            parRetorno.Fields("DS_URL_VALIDA").AsString = containerParametros.Fields("DS_URL_VALIDA").AsString
            parRetorno.Fields("NR_DIAS_RENOVACAO_SENHA").AsString = containerParametros.Fields("NR_DIAS_RENOVACAO_SENHA").AsString
            parRetorno.Fields("nmPessoa").AsString = parNomeServidor
            parRetorno.Fields("DS_SMTP_USUARIO").AsString = containerParametros.Fields("DS_SMTP_USUARIO").AsString

            containerParametros = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Maps a directory login to a CPF. It drops any domain prefix, lists the instance's companies,
    ''' and builds one UNION query over each company database's Pessoa table matching
    ''' NM_ACTIVE_DIRECTORY. It then returns the first CPF found, padded to 11 digits, with its
    ''' blocked flag.
    ''' </summary>
    Public Sub BuscarAD(ByVal parDados As clsContainer, ByVal parRetorno As clsContainer)
        Dim recordset As DAORecordset
        Dim sql As String = ""
        Dim nmAD As String = ""
        Dim idInstancia As Integer

        idInstancia = parDados.Fields("ID_INSTANCIA").AsInteger

        parRetorno.AddField("CPF", enuContainerDataType.FldDataType_Memo)

        If InStr(parDados.Fields("NM_ACTIVE_DIRECTORY").Value, "\") > 0 Then
            nmAD = Mid(parDados.Fields("NM_ACTIVE_DIRECTORY").Value, InStr(parDados.Fields("NM_ACTIVE_DIRECTORY").Value, "\") + 1)
        Else
            nmAD = parDados.Fields("NM_ACTIVE_DIRECTORY").Value
        End If

        sql = "SELECT * FROM GPview_eSocial_Empresa "
        sql = sql & " WHERE NrInscricao in (SELECT INST_CNPJ.NR_INSCRICAO"
        sql = sql & "                               FROM PORTAL_INSTANCIA INST"
        sql = sql & "                         INNER JOIN PORTAL_INSTANCIA_CNPJ INST_CNPJ on INST_CNPJ.ID_INSTANCIA = INST.ID"
        sql = sql & "                                   Where INST.id = " & idInstancia
        sql = sql & "                                  )"

        If (Not supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, recordset)) = 0 Then
            sql = ""
            Do While Not recordset.EOF()
                ' nmFisicoDB names each company's physical database, so the query spans databases,
                ' one SELECT per company.
                sql += " Select nrCpf From " & recordset!nmFisicoDB.Value & ".dbo.Pessoa P"
                ' The name is wrapped in double quotes, with embedded double quotes doubled.
                sql = sql & " Where P.NM_ACTIVE_DIRECTORY = " & Chr(34) & Replace(nmAD & "", Chr(34), Chr(34) & Chr(34)) & Chr(34)
                recordset.MoveNext()
                ' UNION is added only between SELECTs, so the last one ends the statement cleanly;
                ' UNION also removes duplicate CPFs found in several companies.
                If Not recordset.EOF() Then
                    sql = sql & " UNION"
                End If
            Loop

            recordset.Close()

            If (Not supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, recordset)) = 0 Then
                If Not recordset.EOF() Then
                    ' Only the first returned CPF is used; mask characters are stripped before
                    ' formatting it to 11 digits.
                    parRetorno.Fields("CPF").AsString = Format6(RetiraMascara(recordset!NrCpf.Value), "00000000000", 0, 0)
                    If EhCPFBloqueado(parRetorno.Fields("CPF").AsString) Then
                        parRetorno.Fields("CPF_BLOQUEADO").AsString = "S"
                    Else
                        parRetorno.Fields("CPF_BLOQUEADO").AsString = "N"
                    End If
                End If
                recordset.Close()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets IN_PENDENTE for the request with this key. Any value other than 1 makes the request
    ''' stop counting as active in both PedidoDeAlteracaoValido and validaGUID.
    ''' </summary>
    Public Sub AtualizaStatusAlteracaoSenha(ByVal parGUID As String, ByVal parStatus As Short)
        Dim sql As String

        sql = "         UPDATE PORTAL_RECUPERACAO_ACESSO "
        sql = sql & "   SET IN_PENDENTE = " & parStatus
        sql = sql & " WHERE CD_CHAVE = '" & EscapaAspas(parGUID) & "'"

        If Not SULibrary.supCreateRecordset(sql, 0, Nothing, glbDatabaseGP, TipoRecordset.Execute, glbPlataforma) Then
            Return
        End If

    End Sub

    ''' <summary>
    ''' Matches the account by NR_CNPJ and user instead of instance. The encryption key is parCPF
    ''' exactly as given, so the result matches what AtualizarSenha and SalvarUsuarioSenha store
    ''' only when the CPF arrives without a mask.
    ''' </summary>
    Public Sub AtualizarSenhaInterno(ByVal parCPF As String, ByVal parCNPJ As String, ByVal parSenha As String)
        Dim sql As String
        Dim senhaCriptografada As String

        sql = "          UPDATE PORTAL_USUARIO_SENHA"
        senhaCriptografada = supCriptografaXOR(parSenha, parCPF)

        sql = sql & "    SET SN_SENHA = '" & EscapaAspas(senhaCriptografada) & "'"

        sql = sql & "  WHERE NR_CNPJ = '" & EscapaAspas(RetiraMascara(parCNPJ)) & "'"
        sql = sql & "    AND NM_USUARIO = '" & EscapaAspas(RetiraMascara(parCPF)) & "'"

        If Not SULibrary.supCreateRecordset(sql, 0, Nothing, glbDatabaseGP, TipoRecordset.Execute, glbPlataforma) Then
            Return
        End If
    End Sub

    ''' <summary>
    ''' Re-encrypts the new password keyed by the unmasked CPF, the same key AutenticarUsuarioSenha
    ''' uses, and overwrites SN_SENHA for that user in the instance.
    ''' </summary>
    Public Sub AtualizarSenha(ByVal parCPF As String, ByVal parIdInstancia As Integer, ByVal parSenha As String)
        Dim sql As String
        Dim senhaCriptografada As String

        sql = "          UPDATE PORTAL_USUARIO_SENHA"
        senhaCriptografada = supCriptografaXOR(parSenha, RetiraMascara(parCPF))

        sql = sql & "    SET SN_SENHA = '" & EscapaAspas(senhaCriptografada) & "'"

        sql = sql & "  WHERE ID_INSTANCIA = " & parIdInstancia
        sql = sql & "    AND NM_USUARIO = '" & EscapaAspas(RetiraMascara(parCPF)) & "'"

        If Not SULibrary.supCreateRecordset(sql, 0, Nothing, glbDatabaseGP, TipoRecordset.Execute, glbPlataforma) Then
            Return
        End If
    End Sub

    ''' <summary>
    ''' Creates the login row. The instance arrives as text and is reduced to digits so it can be
    ''' inserted unquoted as a number.
    ''' </summary>
    Public Sub SalvarUsuarioSenha(ByVal parCPF As String, ByVal parIdInstancia As String, ByVal parSenha As String)
        Dim sql As String
        Dim senhaCriptografada As String

        sql = " INSERT INTO PORTAL_USUARIO_SENHA"
        senhaCriptografada = supCriptografaXOR(parSenha, RetiraMascara(parCPF))

        sql = sql & "           (NM_USUARIO"
        sql = sql & "           ,SN_SENHA"
        sql = sql & "           ,ID_INSTANCIA)"
        sql = sql & "        VALUES"
        sql = sql & "            ( '" & EscapaAspas(RetiraMascara(parCPF)) & "'"
        sql = sql & "            , '" & EscapaAspas(senhaCriptografada) & "'"
        sql = sql & "            , " & SomenteDigitos(parIdInstancia)
        sql = sql & "            )"

        If Not SULibrary.supCreateRecordset(sql, 0, Nothing, glbDatabaseGP, TipoRecordset.Execute, glbPlataforma) Then
            Return
        End If

    End Sub

    ''' <summary>
    ''' Checks a recovery key. An unknown key, or one no longer pending or past its expiry, gives a
    ''' single GUID_VALIDA "N" row. A valid key gives one "S" row per security question, each
    ''' carrying the question data and the account's CPF.
    ''' </summary>
    Public Sub validaGUID(ByVal parDados As clsContainer, ByVal parRetorno As clsContainer)
        Dim containerRecuperacao As clsContainer
        Dim sql As String

        sql = "  SELECT PRA.IN_PENDENTE,PRA.DT_EXPIRACAO, PUS.NM_USUARIO AS CPF"
        containerRecuperacao = New clsContainer

        parRetorno.AddField("GUID_VALIDA", enuContainerDataType.FldDataType_Memo)
        parRetorno.AddField("MsgError", enuContainerDataType.FldDataType_Memo)
        parRetorno.AddField("PKIDPergunta", enuContainerDataType.FldDataType_Short)
        parRetorno.AddField("TP_CAMPO", enuContainerDataType.FldDataType_Memo)
        parRetorno.AddField("TM_CAMPO", enuContainerDataType.FldDataType_Short)
        parRetorno.AddField("DS_PERGUNTA", enuContainerDataType.FldDataType_Memo)

        sql = sql & " FROM PORTAL_RECUPERACAO_ACESSO PRA"
        sql = sql & " INNER JOIN PORTAL_USUARIO_SENHA PUS ON PUS.PKID =  PRA.ID_USUARIO_SENHA"
        sql = sql & " WHERE PRA.CD_CHAVE ='" & EscapaAspas(parDados.Fields("CD_CHAVE").AsString) & "'"

        containerRecuperacao.LoadFromSQL(sql, glbDatabaseGP, 0, False)

        If containerRecuperacao.Count = 0 Then
            parRetorno.Insert()
            parRetorno.Fields("GUID_VALIDA").AsString = "N"
            parRetorno.Fields("MsgError").AsString = "Acesso indevido.Favor entrar em contato com seu RH"
            containerRecuperacao = Nothing
            Exit Sub
        Else

            ' The expiry day is inclusive: on DT_EXPIRACAO itself the key is still accepted.
            If (containerRecuperacao.Fields("IN_PENDENTE").AsInteger = 1) And
                (Format6(Today, "YYYYMMDD", 0, 0) <= Format6(containerRecuperacao.Fields("DT_EXPIRACAO").AsString, "YYYYMMDD", 0, 0)) Then

                Dim containerPergunta As clsContainer
                containerPergunta = New clsContainer
                ' The questions come from PerguntaUsuario.BuscarPerguntas and are not filtered by
                ' the user or the key.
                PerguntaUsuario.BuscarPerguntas(containerPergunta)
                containerPergunta.MoveFirst()

                Do While Not containerPergunta.EOF
                    parRetorno.Insert()
                    parRetorno.Fields("GUID_VALIDA").AsString = "S"
                    parRetorno.Fields("PKIDPergunta").AsInteger = containerPergunta.Fields("PKIDPergunta").AsInteger
                    parRetorno.Fields("TP_CAMPO").AsString = containerPergunta.Fields("TP_CAMPO").AsString
                    parRetorno.Fields("TM_CAMPO").AsInteger = containerPergunta.Fields("TM_CAMPO").AsInteger
                    parRetorno.Fields("DS_PERGUNTA").AsString = containerPergunta.Fields("DS_PERGUNTA").AsString
                    parRetorno.Fields("CPF").AsString = containerRecuperacao.Fields("CPF").AsString
                    containerPergunta.MoveNext()
                Loop
                containerPergunta = Nothing
                containerRecuperacao = Nothing
                Exit Sub
            Else
                parRetorno.Insert()
                parRetorno.Fields("GUID_VALIDA").AsString = "N"
                parRetorno.Fields("MsgError").AsString = "Acesso indevido.Favor entrar em contato com seu RH"
                containerRecuperacao = Nothing
                Exit Sub
            End If

        End If

    End Sub

End Class
