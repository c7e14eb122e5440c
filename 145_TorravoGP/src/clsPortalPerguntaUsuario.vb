''' <summary>
''' Runs the identity check for the employee portal by asking security questions about the
''' employee's stored data. BuscarPerguntas picks two different question fields at random, draws one
''' random rule for each, and returns the rule PKID with its text, type and sizes. The client later
''' sends answers keyed by those rule PKIDs to ValidarRespostaUsuario. That method loads each rule
''' and its field, uses CD_CAMPO to choose a comparison against the employee rows from
''' BuscarDadosServidor, and stops at the first mismatch. When every answer passes, it saves or
''' updates the password through the lazily created clsPortalAutenticarUsuario helper. Results
''' always come back in parRetorno as ValidouRespostas ("S"/"N") and MsgError.
''' </summary>
Class clsPortalPerguntaUsuario
    Private FieldAutenticarUsuario As clsPortalAutenticarUsuario

    ''' <summary>
    ''' Created on first use and then shared by the RG, mother-name, CPF and password calls in this
    ''' object.
    ''' </summary>
    Private ReadOnly Property AutenticarUsuario As clsPortalAutenticarUsuario
        Get
            If FieldAutenticarUsuario Is Nothing Then
                FieldAutenticarUsuario = New clsPortalAutenticarUsuario
            End If
            Return FieldAutenticarUsuario
        End Get
    End Property

    ''' <summary>
    ''' Returns one row per chosen question. lvcPerguntaCampo is used only as an in-memory set of
    ''' the field PKIDs already drawn.
    ''' </summary>
    Public Function BuscarPerguntas(ByVal parRetorno As SULibrary.clsContainer) As Boolean
        Dim lviMaxPerguntaCampo As Int16
        Dim lviMinPerguntaCampo As Int16
        Dim lvcPerguntaCampo As New SULibrary.clsContainer
        Dim lviPerguntaCampoPKID As Int16
        Dim lviPerguntaCampoRegraPKID As Int16
        Dim lvsFiltro As String = ""
        Dim lviContador As Int16 = 0
        Dim lvcBuscarPerguntaCmp As New SULibrary.clsContainer

        parRetorno.AddField("PKIDPergunta", SULibrary.enuContainerDataType.cInteger)
        parRetorno.AddField("TP_CAMPO", SULibrary.enuContainerDataType.cString)
        parRetorno.AddField("TM_CAMPO", SULibrary.enuContainerDataType.cInteger)
        parRetorno.AddField("DS_PERGUNTA", SULibrary.enuContainerDataType.cString)

        lvcPerguntaCampo.AddField("PerguntaCampoPKID", SULibrary.enuContainerDataType.cInteger)

        ' The random draw for fields is bounded by the lowest and highest PKID in
        ' PORTAL_PERGUNTA_CAMPO.
        lviMaxPerguntaCampo = BuscarMAXPerguntaCampo()
        lviMinPerguntaCampo = BuscarMINPerguntaCampo()

        ' Keeps drawing until two distinct PKIDs are stored, and LocateWhere rejects repeats. For
        ' example, with a range of 1..4 and draws of 3, 3, 1, it keeps 3 and 1.
        While lviContador < 2
            lviPerguntaCampoPKID = RandomInteger(lviMinPerguntaCampo, lviMaxPerguntaCampo)

            lvsFiltro = "PerguntaCampoPKID=" + CStr(lviPerguntaCampoPKID)
            If Not lvcPerguntaCampo.LocateWhere(lvsFiltro, True) Then
                lvcPerguntaCampo.Insert()
                lvcPerguntaCampo.Fields("PerguntaCampoPKID").AsInteger = lviPerguntaCampoPKID
                lviContador = lviContador + 1
            End If
        End While

        lvcPerguntaCampo.MoveFirst()

        While Not lvcPerguntaCampo.EOF
            lviPerguntaCampoPKID = lvcPerguntaCampo.Fields("PerguntaCampoPKID").AsInteger

            lviMaxPerguntaCampo = BuscarMAXPerguntaCampoRegra(lviPerguntaCampoPKID)
            lviMinPerguntaCampo = BuscarMINPerguntaCampoRegra(lviPerguntaCampoPKID)

            ' The rule is drawn between the MIN and MAX rule PKIDs that belong to this field.
            lviPerguntaCampoRegraPKID = RandomInteger(lviMinPerguntaCampo, lviMaxPerguntaCampo)

            parRetorno.Insert()
            lvcBuscarPerguntaCmp = BuscarPerguntaCmpRegra(lviPerguntaCampoRegraPKID)
            ' PKIDPergunta carries the rule PKID, not the field PKID. ValidarRespostaUsuario
            ' expects that value back to find both the rule and its field.
            parRetorno.Fields("PKIDPergunta").AsInteger = lviPerguntaCampoRegraPKID
            parRetorno.Fields("DS_PERGUNTA").AsString = lvcBuscarPerguntaCmp.Fields("DS_PERGUNTA").AsString
            parRetorno.Fields("TM_CAMPO").AsInteger = lvcBuscarPerguntaCmp.Fields("TM_CAMPO").AsInteger
            parRetorno.Fields("TP_CAMPO").AsString = lvcBuscarPerguntaCmp.Fields("TP_CAMPO").AsString
            parRetorno.Fields("TM_MIN_CAMPO").AsInteger = lvcBuscarPerguntaCmp.Fields("TM_MIN_CAMPO").AsInteger

            lvcPerguntaCampo.MoveNext()
        End While

        Return True
    End Function

    ''' <summary>
    ''' Rnd gives a value in [0,1), which is scaled by the inclusive range size, shifted by the
    ''' lower bound and floored by Int. For bounds 3..7 the size is 5: Rnd 0 gives 3, and Rnd 0.99
    ''' gives 7.95, which floors to 7. Randomize reseeds from the system timer on every call.
    ''' </summary>
    Private Function RandomInteger(ByVal Lowerbound As Int16, ByVal Upperbound As Int16) As Int16
        Randomize()
        RandomInteger = Int(((Upperbound - Lowerbound) + 1) * Rnd() + Lowerbound)
    End Function

    ''' <summary>
    ''' Loads one PORTAL_PERGUNTA_CAMPO row by PKID. If the load fails, the function returns
    ''' Nothing.
    ''' </summary>
    Private Function BuscarPerguntaCmp(ByVal parPKIDPerguntaCmp As Int16) As SULibrary.clsContainer
        Dim lvcPerguntaCmp As New SULibrary.clsContainer
        Dim lvsQuery As String = "SELECT * FROM PORTAL_PERGUNTA_CAMPO "

        lvsQuery = lvsQuery + " WHERE PKID = " + CStr(parPKIDPerguntaCmp)
        If lvcPerguntaCmp.LoadFromSQL(lvsQuery, glbDatabaseGP, 0, False) Then
            BuscarPerguntaCmp = lvcPerguntaCmp
        End If
    End Function

    ''' <summary>
    ''' Loads one rule row by PKID, with its flags and sizes. DS_PERGUNTA is converted to
    ''' varchar(300), so the text returned is at most 300 characters. Returns Nothing if the load
    ''' fails.
    ''' </summary>
    Private Function BuscarPerguntaCmpRegra(ByVal parPKIDPerguntaCmpRegra As Int16) As SULibrary.clsContainer
        Dim lvcPerguntaCmpRegra As New SULibrary.clsContainer
        Dim lvsQuery As String = "    SELECT PKID,"
        lvsQuery = lvsQuery + "  FK_PORTAL_PERGUNTA_CAMPO,"
        lvsQuery = lvsQuery + "  FL_PRIMEIRO_NOME,"
        lvsQuery = lvsQuery + "  FL_DIA_DATA,"
        lvsQuery = lvsQuery + "  FL_MES_DATA,"
        lvsQuery = lvsQuery + "  FL_ANO_DATA,"
        lvsQuery = lvsQuery + "  FL_TRES_PRIMEIROS_DIGITOS,"
        lvsQuery = lvsQuery + "  FL_TRES_ULTIMOS_DIGITOS,"
        lvsQuery = lvsQuery + "   CONVERT(varchar(300), DS_PERGUNTA) DS_PERGUNTA,"
        lvsQuery = lvsQuery + "  TM_CAMPO,"
        lvsQuery = lvsQuery + "  FL_NM_COMPLETO,"
        lvsQuery = lvsQuery + "  TM_MIN_CAMPO"
        lvsQuery = lvsQuery + "  FROM PORTAL_PERGUNTA_CAMPO_REGRA "
        lvsQuery = lvsQuery + "  WHERE PKID = " + CStr(parPKIDPerguntaCmpRegra)

        If lvcPerguntaCmpRegra.LoadFromSQL(lvsQuery, glbDatabaseGP, 0, False) Then
            BuscarPerguntaCmpRegra = lvcPerguntaCmpRegra
        End If
    End Function

    ''' <summary>
    ''' Returns the highest rule PKID for the given field, or 0 when the load fails.
    ''' </summary>
    Private Function BuscarMAXPerguntaCampoRegra(ByVal PKIDPerguntaCampo As Int16) As Int16
        Dim lvcPergunta As New SULibrary.clsContainer

        Dim lvsQuery As String = "SELECT  MAX(PKID) AS VALOR  FROM PORTAL_PERGUNTA_CAMPO_REGRA "
        lvsQuery = lvsQuery + " WHERE FK_PORTAL_PERGUNTA_CAMPO = " + CStr(PKIDPerguntaCampo)

        If lvcPergunta.LoadFromSQL(lvsQuery, glbDatabaseGP, 0, False) Then
            BuscarMAXPerguntaCampoRegra = lvcPergunta.Fields("VALOR").AsInteger
        End If
    End Function

    ''' <summary>
    ''' Returns the lowest rule PKID for the given field, or 0 when the load fails.
    ''' </summary>
    Private Function BuscarMINPerguntaCampoRegra(ByVal PKIDPerguntaCampo As Int16) As Int16
        Dim lvcPergunta As New SULibrary.clsContainer

        Dim lvsQuery As String = "SELECT  MIN(PKID) AS VALOR FROM PORTAL_PERGUNTA_CAMPO_REGRA "
        lvsQuery = lvsQuery + " WHERE FK_PORTAL_PERGUNTA_CAMPO = " + CStr(PKIDPerguntaCampo)

        If lvcPergunta.LoadFromSQL(lvsQuery, glbDatabaseGP, 0, False) Then
            BuscarMINPerguntaCampoRegra = lvcPergunta.Fields("VALOR").AsInteger
        End If
    End Function

    ''' <summary>
    ''' Returns the highest field PKID, or 0 when the load fails.
    ''' </summary>
    Private Function BuscarMAXPerguntaCampo() As Int16
        Dim lvcPergunta As New SULibrary.clsContainer
        Dim lvsQuery As String = "SELECT MAX(PKID) AS VALOR FROM PORTAL_PERGUNTA_CAMPO"

        If lvcPergunta.LoadFromSQL(lvsQuery, glbDatabaseGP, 0, False) Then
            BuscarMAXPerguntaCampo = lvcPergunta.Fields("VALOR").AsInteger
        End If
    End Function

    ''' <summary>
    ''' Returns the lowest field PKID, or 0 when the load fails.
    ''' </summary>
    Private Function BuscarMINPerguntaCampo() As Int16
        Dim lvcPergunta As New SULibrary.clsContainer
        Dim lvsQuery As String = "SELECT MIN(PKID) AS VALOR  FROM PORTAL_PERGUNTA_CAMPO"

        If lvcPergunta.LoadFromSQL(lvsQuery, glbDatabaseGP, 0, False) Then
            BuscarMINPerguntaCampo = lvcPergunta.Fields("VALOR").AsInteger
        End If
    End Function

    ''' <summary>
    ''' The SQL comes from the helper. The container may hold several rows, and ValidarRG walks all
    ''' of them. Returns Nothing if the load fails.
    ''' </summary>
    Public Function BuscarDadosServidor(ByVal parCPF As String, ByVal parIdInstancia As Integer) As SULibrary.clsContainer
        Dim lvsQuery As String = AutenticarUsuario.BuscarSQLFuncionarioGP(parCPF, parIdInstancia)
        Dim lvcDadoServidor As New SULibrary.clsContainer

        If lvcDadoServidor.LoadFromSQL(lvsQuery, glbDatabaseGP, 0, False) Then
            BuscarDadosServidor = lvcDadoServidor
        End If

    End Function

    ''' <summary>
    ''' Compares the answer, converted to Short, with the day of the birth date. For example, "07"
    ''' against the 7th matches. Any conversion error, such as a non-numeric answer, yields False
    ''' instead of an exception.
    ''' </summary>
    Private Function ValidaDiaNascimento(ByVal parDiaNasc As String, ByVal parDataNascFunc As Date) As Boolean
        Dim lviDiaPergunta As Int16
        Dim lviDiaNasc = Nothing

        Try
            lviDiaPergunta = CShort(parDiaNasc)
            lviDiaNasc = CShort(VBLibrary.VB6VariantMethods.DatePart6("d", parDataNascFunc, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
            If lviDiaPergunta = lviDiaNasc Then
                ValidaDiaNascimento = True
            Else
                ValidaDiaNascimento = False
            End If
        Catch ex As Exception
            ValidaDiaNascimento = False
        End Try

    End Function

    ''' <summary>
    ''' Works the same way as the day check, but with the month part ("m").
    ''' </summary>
    Private Function ValidaMesNascimento(ByVal parMesNasc As String, ByVal parDataNascFunc As Date) As Boolean
        Dim lviMesPergunta As Int16
        Dim lviMesNasc = Nothing

        Try
            lviMesPergunta = CShort(parMesNasc)
            lviMesNasc = CShort(VBLibrary.VB6VariantMethods.DatePart6("m", parDataNascFunc, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
            If lviMesPergunta = lviMesNasc Then
                ValidaMesNascimento = True
            Else
                ValidaMesNascimento = False
            End If
        Catch ex As Exception
            ValidaMesNascimento = False
        End Try
    End Function

    ''' <summary>
    ''' Works the same way as the day check, but with the four-digit year part ("yyyy").
    ''' </summary>
    Private Function ValidaAnoNascimento(ByVal parAnoNasc As String, ByVal parDataNascFunc As Date) As Boolean
        Dim lviAnoPergunta As Int16
        Dim lviAnoNasc = Nothing

        Try
            lviAnoPergunta = CShort(parAnoNasc)
            lviAnoNasc = CShort(VBLibrary.VB6VariantMethods.DatePart6("yyyy", parDataNascFunc, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
            If lviAnoPergunta = lviAnoNasc Then
                ValidaAnoNascimento = True
            Else
                ValidaAnoNascimento = False
            End If
        Catch ex As Exception
            ValidaAnoNascimento = False
        End Try
    End Function

    ''' <summary>
    ''' Passes automatically when the employee has no RG on file. Otherwise it starts at False and
    ''' tries each employee row until one matches. Only the first row of the rule container is used
    ''' to choose the first-three or last-three variant.
    ''' </summary>
    Private Function ValidarRG(ByVal parRGResp As String, ByVal parContainerFunc As SULibrary.clsContainer, ByVal parContainerPergunta As SULibrary.clsContainer) As Boolean
        Dim lvcRGFunc As String = ""
        Dim lvsRGFunc = Nothing

        If Not AutenticarUsuario.ExisteRGCadastrado(parContainerFunc) Then
            ValidarRG = True
        Else
            ValidarRG = False

            parContainerPergunta.MoveFirst()
            parContainerFunc.MoveFirst()
            Do While Not parContainerFunc.EOF
                If parContainerPergunta.Fields("FL_TRES_PRIMEIROS_DIGITOS").AsInteger = 1 Then
                    ' The first-three variant strips leading spaces and all non-alphanumerics
                    ' before slicing. For example, "12.345.678" becomes "12345678", which gives
                    ' "123".
                    lvsRGFunc = LTrim(parContainerFunc.Fields("RG").AsString)
                    lvsRGFunc = funTiraCaracetereEspecialEspacos_CETILGP(lvsRGFunc)
                    lvcRGFunc = Mid(lvsRGFunc, 1, 3)
                    If parRGResp = lvcRGFunc Then
                        ValidarRG = True
                        Exit Do
                    End If
                ElseIf parContainerPergunta.Fields("FL_TRES_ULTIMOS_DIGITOS").AsInteger = 1 Then
                    ' The last-three variant only trims the right side and starts at Len-2. For
                    ' example, "12.345.678" has length 10, so the slice starts at position 8 and
                    ' gives "678".
                    lvsRGFunc = RTrim(parContainerFunc.Fields("RG").AsString)
                    lvcRGFunc = Mid(lvsRGFunc, VBLibrary.VB6Methods.Len6(lvsRGFunc) - 2, VBLibrary.VB6Methods.Len6(lvsRGFunc))
                    If parRGResp = lvcRGFunc Then
                        ValidarRG = True
                        Exit Do
                    End If
                End If

                parContainerFunc.MoveNext()
            Loop
        End If
    End Function

    ''' <summary>
    ''' The answer is passed ByRef and is overwritten with its formatted form, so the caller sees
    ''' the changed value. The check passes automatically when no mother name is filled in, and
    ''' otherwise compares against the first employee row after both names go through FormatarNome.
    ''' </summary>
    Public Function ValidarNomeMae(ByRef parNmMaeResp As String, ByVal parContainerFunc As SULibrary.clsContainer) As Boolean
        Dim lvsNmMaeBD As String

        If Not AutenticarUsuario.VerificarPreechimentoNmMae(parContainerFunc) Then
            ValidarNomeMae = True
        Else
            parContainerFunc.MoveFirst()
            lvsNmMaeBD = AutenticarUsuario.FormatarNome(VBLibrary.VB6SpecialMethods.ByVal6(Of String)(parContainerFunc.Fields("nmMae").AsString))
            parNmMaeResp = AutenticarUsuario.FormatarNome(parNmMaeResp)
            ValidarNomeMae = (lvsNmMaeBD = parNmMaeResp)
        End If

    End Function

    ''' <summary>
    ''' The parameter holds the employee-name answer. It is compared with nmPessoa of the
    ''' container's current row after trimming and converting to upper case, so the comparison
    ''' ignores case and outer spaces.
    ''' </summary>
    Public Function ValidarNomeFuncionario(ByVal parNmMaeResp As String, ByVal parContainerFunc As SULibrary.clsContainer) As Boolean
        Dim lvsNmRespDesform As String
        Dim lvsNmFuncDesform As String

        lvsNmRespDesform = Trim(parNmMaeResp)
        lvsNmFuncDesform = Trim(parContainerFunc.Fields("nmPessoa").AsString)
        lvsNmRespDesform = UCase(lvsNmRespDesform)
        ValidarNomeFuncionario = (UCase(lvsNmFuncDesform) = lvsNmRespDesform)
    End Function

    ''' <summary>
    ''' Each failure inserts a single row into parRetorno and exits, so an empty parRetorno at the
    ''' end means every answer passed. The defaults set before any Insert describe no row.
    ''' </summary>
    Public Sub ValidarRespostaUsuario(ByVal parDados As SULibrary.clsContainer, ByVal parRetorno As SULibrary.clsContainer)
        parDados.MoveFirst()

        Dim lvcpergunta As SULibrary.clsContainer
        Dim lviPkIdPergunta As Int16
        Dim lviPerguntaCampo As Int16
        Dim lvsResposta As String = ""
        Dim lvcCampo As SULibrary.clsContainer
        Dim lvsMsgErro As String = "Dados incorretos. Seu acesso não foi liberado."

        parDados.MoveFirst()

        parRetorno.AddField("ValidouRespostas", SULibrary.enuContainerDataType.cString)
        parRetorno.AddField("MsgError", SULibrary.enuContainerDataType.cString)

        parRetorno.Fields("ValidouRespostas").AsString = "N"
        parRetorno.Fields("MsgError").AsString = "Menssagem da DLL VB6."

        '--- Valida se ten uma conta com esse CPF já cadastrada para validação do primeiro Acesso ou não
        If parDados.Fields("VALIDA_PRIMEIRO_ACESSO").AsString = "S" Then
            ' "S" means first access and is refused if the CPF already has a portal password. "N"
            ' means a password change and is refused if the CPF has none. Any other value skips
            ' both checks.
            If AutenticarUsuario.ExisteCPFCadastradoNoPortal(parDados.Fields("CPF").AsString, parDados.Fields("ID_INSTANCIA").AsInteger) Then
                parRetorno.Insert()
                parRetorno.Fields("ValidouRespostas").AsString = "N"
                parRetorno.Fields("MsgError").AsString = "O CPF informado já possui senha cadastrada no portal servidor."
                Exit Sub
            End If
        ElseIf parDados.Fields("VALIDA_PRIMEIRO_ACESSO").AsString = "N" Then
            If Not AutenticarUsuario.ExisteCPFCadastradoNoPortal(parDados.Fields("CPF").AsString, parDados.Fields("ID_INSTANCIA").AsInteger) Then
                parRetorno.Insert()
                parRetorno.Fields("ValidouRespostas").AsString = "N"
                parRetorno.Fields("MsgError").AsString = "O CPF informado não poussi senha cadastrada.Favor acessar primeiro acesso."
                Exit Sub
            End If
        End If

        '--- Validar CPF
        If Not AutenticarUsuario.ValidarCPF_GP(parDados.Fields("CPF").AsString, parDados.Fields("ID_INSTANCIA").AsInteger, lvsMsgErro) Then
            parRetorno.Insert()
            parRetorno.Fields("ValidouRespostas").AsString = "N"
            parRetorno.Fields("MsgError").AsString = lvsMsgErro
            Exit Sub
        End If

        ' The employee data is loaded once and shared by every answer check below.
        Dim lvcDadosFuncionario As SULibrary.clsContainer = BuscarDadosServidor(parDados.Fields("CPF").AsString, parDados.Fields("ID_INSTANCIA").AsInteger)

        ' Each parDados row is one answer: PKIDPergunta holds the rule PKID sent by
        ' BuscarPerguntas, and Resposta holds the typed text.
        Do While Not parDados.EOF

            lviPkIdPergunta = parDados.Fields("PKIDPergunta").AsInteger
            lvcpergunta = BuscarPerguntaCmpRegra(lviPkIdPergunta)
            lviPerguntaCampo = lvcpergunta.Fields("FK_PORTAL_PERGUNTA_CAMPO").AsInteger
            lvsResposta = parDados.Fields("Resposta").AsString
            lvcCampo = BuscarPerguntaCmp(lviPerguntaCampo)

            ' CD_CAMPO of the rule's field selects the comparison. Codes other than 1 to 4 fall
            ' through with no check, so they count as passed.
            Select Case CShort(lvcCampo.Fields("CD_CAMPO").AsInteger)
                Case 1 'DtNascimento
                    lvcDadosFuncionario.MoveFirst()
                    ' Each date flag set on the rule checks the same answer against that part of
                    ' the date. A rule with several flags set would need a single answer that
                    ' matches each of those parts.
                    If lvcpergunta.Fields("FL_DIA_DATA").AsInteger = 1 Then
                        If Not ValidaDiaNascimento(lvsResposta, lvcDadosFuncionario.Fields("DtNascimento").AsDate) Then
                            parRetorno.Insert()
                            parRetorno.Fields("ValidouRespostas").AsString = "N"
                            parRetorno.Fields("MsgError").AsString = lvsMsgErro
                            Exit Sub
                        End If
                    End If

                    If lvcpergunta.Fields("FL_MES_DATA").AsInteger = 1 Then
                        If Not ValidaMesNascimento(lvsResposta, lvcDadosFuncionario.Fields("DtNascimento").AsDate) Then
                            parRetorno.Insert()
                            parRetorno.Fields("ValidouRespostas").AsString = "N"
                            parRetorno.Fields("MsgError").AsString = lvsMsgErro
                            Exit Sub
                        End If
                    End If

                    If lvcpergunta.Fields("FL_ANO_DATA").AsInteger = 1 Then
                        If Not ValidaAnoNascimento(lvsResposta, lvcDadosFuncionario.Fields("DtNascimento").AsDate) Then
                            parRetorno.Insert()
                            parRetorno.Fields("ValidouRespostas").AsString = "N"
                            parRetorno.Fields("MsgError").AsString = lvsMsgErro
                            Exit Sub
                        End If
                    End If
                Case 2 'RG

                    ' The rule row tells ValidarRG which digits of the RG to compare against the
                    ' answer.
                    If Not ValidarRG(lvsResposta, lvcDadosFuncionario, lvcpergunta) Then
                        parRetorno.Insert()
                        parRetorno.Fields("ValidouRespostas").AsString = "N"
                        parRetorno.Fields("MsgError").AsString = lvsMsgErro
                        Exit Sub
                    End If
                Case 3 'Nome da Mãe

                    If Not ValidarNomeMae(lvsResposta, lvcDadosFuncionario) Then
                        parRetorno.Insert()
                        parRetorno.Fields("ValidouRespostas").AsString = "N"
                        parRetorno.Fields("MsgError").AsString = lvsMsgErro
                        Exit Sub
                    End If
                Case 4 'Nome Funcionário

                    If Not ValidarNomeFuncionario(lvsResposta, lvcDadosFuncionario) Then
                        parRetorno.Insert()
                        parRetorno.Fields("ValidouRespostas").AsString = "N"
                        parRetorno.Fields("MsgError").AsString = lvsMsgErro
                        Exit Sub
                    End If
            End Select
            parDados.MoveNext()
        Loop

        ' A zero count means no failure row was written. "S" stores the new password, "N" updates
        ' it and calls AtualizaStatusAlteracaoSenha with CD_CHAVE and 0, and any other value
        ' reports failure.
        If parRetorno.Count = 0 Then
            If parDados.Fields("VALIDA_PRIMEIRO_ACESSO").AsString = "S" Then
                AutenticarUsuario.SalvarUsuarioSenha(parDados.Fields("CPF").AsString, parDados.Fields("ID_INSTANCIA").AsInteger, parDados.Fields("SENHA").AsString)
                parRetorno.Insert()
                parRetorno.Fields("ValidouRespostas").AsString = "S"
            ElseIf parDados.Fields("VALIDA_PRIMEIRO_ACESSO").AsString = "N" Then
                AutenticarUsuario.AtualizarSenha(parDados.Fields("CPF").AsString, parDados.Fields("ID_INSTANCIA").AsInteger, parDados.Fields("SENHA").AsString)
                AutenticarUsuario.AtualizaStatusAlteracaoSenha(parDados.Fields("CD_CHAVE").AsString, 0)
                parRetorno.Insert()
                parRetorno.Fields("ValidouRespostas").AsString = "S"
            Else
                parRetorno.Insert()
                parRetorno.Fields("ValidouRespostas").AsString = "N"
                parRetorno.Fields("MsgError").AsString = "Dados incorretos. Seu acesso não foi liberado."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps only ASCII digits and letters, then converts the result to upper case. For example,
    ''' "ab-12 c" becomes "AB12C", and an empty input gives an empty result.
    ''' </summary>
    Public Function funTiraCaracetereEspecialEspacos_CETILGP(ByVal pLinha As String)
        Dim lviContador As Int16
        Dim lviCaracter As String
        Dim lvsNovoString As String

        lviCaracter = ""
        lvsNovoString = ""

        For lviContador = 1 To VBLibrary.VB6Methods.Len6(pLinha)
            lviCaracter = Mid(pLinha, lviContador, 1)

            ' And binds tighter than Or, so the condition tests the three ranges 0-9, A-Z and a-z.
            If Asc(lviCaracter) >= 48 And Asc(lviCaracter) <= 57 Or Asc(lviCaracter) >= 65 And Asc(lviCaracter) <= 90 Or Asc(lviCaracter) >= 97 And Asc(lviCaracter) <= 122 Then
                lvsNovoString = lvsNovoString + lviCaracter
            End If

        Next

        funTiraCaracetereEspecialEspacos_CETILGP = UCase(lvsNovoString)
    End Function

End Class
