' Sends S2200 events for employee contracts, either one contract at a time or in batches selected
' from the FUNCIONARIO table, and collects the returned critiques in listaCriticas. Contracts for
' which ehTrabalhadorSemVinculo is True are handed to clseSocialLayoutS2300 instead. Keys come
' from the global company settings through ObterChave, or from a company row for transfers. The
' batch methods reset listaCriticas, set glbDtRef from LeDataReferencia and keep only contracts
' whose termination date is after the last day of the reference month. Every path that produces a
' list passes it through Mensagens_eSocial_FalhaEnvio before returning it.
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.eSocialFila.Operacoes.S2200
Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports GARMETIX.GP.Utils
Imports SULibrary
Imports VBLibrary

Public Class clseSocialLayoutS2200
    ''' <summary>
    ''' Holds the reference date read at the start of each batch method; it sets the
    ''' termination-date cutoff.
    ''' </summary>
    Public glbDtRef As String = ""
    Public Event Notifica(ByVal parStatus As String)

    Dim glfOperacoes_S2200 As Operacoes_S2200

    Private _listaCriticas As List(Of CamposCritica)

    Public Property listaCriticas() As List(Of CamposCritica)
        Get
            If _listaCriticas Is Nothing Then
                _listaCriticas = New List(Of CamposCritica)
            End If
            Return _listaCriticas
        End Get
        Set(ByVal Value As List(Of CamposCritica))
            _listaCriticas = Value
        End Set
    End Property

    ''' <summary>
    ''' Exceptions while creating the operations object are swallowed, leaving the field Nothing.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        Try
            glfOperacoes_S2200 = New Operacoes_S2200
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns False without consulting the operations object when the readiness check fails.
    ''' </summary>
    Function PossuiS2200Valido(parCdMatricula As Integer, parSqContrato As Short) As Boolean
        Dim chave As New ChaveS2200
        chave = ObterChave(parCdMatricula, parSqContrato)

        PossuiS2200Valido = False
        If GPPreparadoParaGerarEventos() Then
            PossuiS2200Valido = glfOperacoes_S2200.PossuiS2200Valido(chave)
        End If
    End Function

    ''' <summary>
    ''' Like ObterChave, except company code, inscription type and number come from the first row of
    ''' the given container, so the event carries that company's registration.
    ''' </summary>
    Public Function ObterChaveTransferenciaEmpresa(parCdMatricula As Integer, parSqContrato As Short, parEmpresaContainer As clsContainer) As ChaveS2200
        Dim Chave As New ChaveS2200
        With Chave
            .CdEmpresa = parEmpresaContainer.Fields("cdEmpresa").AsInteger
            .VersaoLayout = eSocialFila.ObterVersaoLayoutAtual
            .TpInsc = parEmpresaContainer.Fields("TpInscricao").AsInteger
            .NrInsc = VB6Methods.Format6(parEmpresaContainer.Fields("nrInscricao").AsString, "00000000000000", 0, 0)
            .cdMatricula = parCdMatricula
            .SqContrato = parSqContrato
        End With
        Return Chave
    End Function

    ''' <summary>
    ''' Batch methods call this with (0, 0) to get a company-level template and then overwrite
    ''' CdMatricula and SqContrato for each row.
    ''' </summary>
    Public Function ObterChave(parCdMatricula As Integer, parSqContrato As Short) As ChaveS2200
        Dim chave As New ChaveS2200
        With chave
            .CdEmpresa = glbCdEmpresa
            .VersaoLayout = eSocialFila.ObterVersaoLayoutAtual
            .TpInsc = glbTpInscricao
            .NrInsc = VB6Methods.Format6(glbNrInscricao, "00000000000000", 0, 0)
            .cdMatricula = parCdMatricula
            .SqContrato = parSqContrato
        End With
        Return chave
    End Function

    Public Function CargaInicial() As List(Of CamposCritica)
        Dim chave As ChaveS2200
        ' Zero matricula and contract give a key that identifies only the company.
        chave = ObterChave(0, 0)
        If GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S2200.CargaInicial(chave)
        End If
        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2200)
        Return listaCriticas
    End Function

    ''' <summary>
    ''' When sqlWhereMatricula is non-empty it replaces the field filter; otherwise the filter is
    ''' parNmCampoPesquisa = parValorCampo, e.g. "cdPessoa" and 15 give "And cdPessoa = 15".
    ''' </summary>
    Public Function ObtemFuncionario(parNmCampoPesquisa As String, parValorCampo As Integer, Optional sqlWhereMatricula As String = "") As List(Of CamposCritica)
        Dim RsTemp As New clsContainer

        Dim SQL As String = "      SELECT SqContrato, cdMatricula"
        Dim chave As New ChaveS2200
        Dim cls87 As New clseSocialLayoutS2300
        Dim criticas As List(Of CamposCritica)

        listaCriticas = New List(Of CamposCritica)

        chave = ObterChave(0, 0)

        glbDtRef = LeDataReferencia()

        SQL = SQL & "  FROM FUNCIONARIO"

        ' COALESCE treats a missing termination date as 12/31/2999, so contracts that have not
        ' ended always pass; the cutoff is a #mm/dd/yyyy# literal and the comparison is strict, so
        ' a contract ending exactly on the cutoff date is excluded.
        SQL = SQL & " Where COALESCE(dtRescisao, '12/31/2999') > #" & VB6Methods.Format6(RetornaUltimoDiaMes(VB6Methods.CDate6(glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"

        If sqlWhereMatricula <> "" Then
            SQL = SQL & " And " & sqlWhereMatricula
        Else
            SQL = SQL & " And " & parNmCampoPesquisa & " = " & parValorCampo
        End If

        RsTemp.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

        RsTemp.MoveFirst()

        While Not RsTemp.EOF

            ' The same key object is reused for every row; only matricula and contract change.
            chave.CdMatricula = RsTemp.Fields("cdMatricula").AsInteger
            chave.SqContrato = RsTemp.Fields("SqContrato").AsInteger

            ' Workers without an employment link get an S2300 inclusion and its critiques are
            ' collected; the others get an original S2200 inclusion, but only when the readiness
            ' check passes.
            If Not ehTrabalhadorSemVinculo(chave.CdMatricula, chave.SqContrato) Then

                If GPPreparadoParaGerarEventos() Then
                    criticas = glfOperacoes_S2200.Incluir(chave, False, 0, IndicacaoRetificacao.Original)
                End If
            Else
                criticas = cls87.Incluir(chave.CdMatricula, chave.SqContrato)
            End If

            If criticas IsNot Nothing Then
                ' A nonzero Count converts to True, so only non-empty lists are appended.
                If criticas.Count Then listaCriticas.AddRange(criticas)
            End If

            RsTemp.MoveNext()

        End While

        ' Runs only for a plain search by cdPessoa (compared case-insensitively), to also send
        ' contracts of employees who list that person as a dependent; this query applies no
        ' termination-date cutoff.
        If sqlWhereMatricula = "" And UCase(parNmCampoPesquisa) = "CDPESSOA" Then

            SQL = "SELECT DISTINCT SqContrato, cdMatricula FROM FUNCIONARIO WHERE CdPessoa in (SELECT cdPessoa FROM DEPENDENTE WHERE cdPessoaDependente = " & parValorCampo & ")"

            ' Reloads the same container, replacing the rows from the first query.
            RsTemp.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

            RsTemp.MoveFirst()

            While Not RsTemp.EOF

                chave.CdMatricula = RsTemp.Fields("cdMatricula").AsInteger
                chave.SqContrato = RsTemp.Fields("SqContrato").AsInteger

                If Not ehTrabalhadorSemVinculo(chave.CdMatricula, chave.SqContrato) Then

                    If GPPreparadoParaGerarEventos() Then
                        criticas = glfOperacoes_S2200.Incluir(chave, False, 0, IndicacaoRetificacao.Original)
                    End If
                Else
                    criticas = cls87.Incluir(chave.CdMatricula, chave.SqContrato)
                End If

                If criticas IsNot Nothing Then
                    If criticas.Count Then listaCriticas.AddRange(criticas)
                End If

                RsTemp.MoveNext()

            End While
        End If


        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2200)
        Return listaCriticas
    End Function

    ''' <summary>
    ''' parSQLWhere is placed inside IN ( ), so it must be a subquery or value list that yields
    ''' cdPessoa values.
    ''' </summary>
    Public Function ObtemFuncionarioPessoa(parSQLWhere As String) As List(Of CamposCritica)
        Dim RsTemp As New clsContainer

        Dim SQL As String = "      SELECT func.SqContrato,func.cdMatricula"
        Dim chave As New ChaveS2200

        listaCriticas = New List(Of CamposCritica)

        chave = ObterChave(0, 0)

        glbDtRef = LeDataReferencia()

        SQL = SQL & "  FROM FUNCIONARIO func "
        SQL = SQL & " WHERE func.cdPessoa in (" & parSQLWhere & " )"

        SQL = SQL & " and COALESCE(func.dtRescisao, '12/31/2999') > #" & VB6Methods.Format6(RetornaUltimoDiaMes(VB6Methods.CDate6(glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"

        RsTemp.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

        RsTemp.MoveFirst()
        Dim criticas As List(Of CamposCritica)

        Dim cls87 As New clseSocialLayoutS2300

        While Not RsTemp.EOF

            chave.CdMatricula = RsTemp.Fields("cdMatricula").AsInteger
            chave.SqContrato = RsTemp.Fields("SqContrato").AsInteger

            If Not ehTrabalhadorSemVinculo(chave.CdMatricula, chave.SqContrato) Then

                If GPPreparadoParaGerarEventos() Then
                    criticas = glfOperacoes_S2200.Incluir(chave, False, 0, IndicacaoRetificacao.Original)
                End If
            Else
                ' The S2300 result is not captured here, so only S2200 critiques reach
                ' listaCriticas in this method.
                cls87.Incluir(chave.CdMatricula, chave.SqContrato)
            End If

            If criticas IsNot Nothing AndAlso criticas.Count > 0 Then
                listaCriticas.AddRange(criticas)
            End If

            RsTemp.MoveNext()

        End While
        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2200)
        Return listaCriticas
    End Function

    Public Function Incluir(parCdMatricula As Integer, parSqContrato As Short) As List(Of CamposCritica)

        Dim chave As New ChaveS2200
        Dim criticas As List(Of CamposCritica)

        ' Workers without an employment link are skipped here; no event is sent for them.
        If Not ehTrabalhadorSemVinculo(parCdMatricula, parSqContrato) Then

            chave = ObterChave(parCdMatricula, parSqContrato)
            criticas = enviarEvento(chave)

        End If
        Return criticas
    End Function

    ''' <summary>
    ''' The key uses the registration of the company cdEmpresa instead of the global one, so the
    ''' S2200 is sent under the target company.
    ''' </summary>
    Public Function IncluirEmpresaTransferencia(parCdMatricula As Integer, parSqContrato As Short, cdEmpresa As Short) As List(Of CamposCritica)

        Dim parChave As New ChaveS2200

        parChave = ObterChaveTransferenciaEmpresa(parCdMatricula, parSqContrato, buscarEmpresa(cdEmpresa))
        Return enviarEvento(parChave)
    End Function
    ''' <summary>
    ''' Resets listaCriticas, so its result holds only the critiques from this single send.
    ''' </summary>
    Private Function enviarEvento(parChave As ChaveS2200) As List(Of CamposCritica)

        Dim criticas As List(Of CamposCritica)

        listaCriticas = New List(Of CamposCritica)

        If GPPreparadoParaGerarEventos() Then
            criticas = glfOperacoes_S2200.Incluir(parChave, False, 0, IndicacaoRetificacao.Original)
        End If

        If criticas IsNot Nothing AndAlso criticas.Count > 0 Then
            listaCriticas.AddRange(criticas)
        End If

        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2200)
        Return listaCriticas
    End Function
    ''' <summary>
    ''' The caller decides the branch through pehTrabalhadorSemVinculo instead of this method
    ''' calling ehTrabalhadorSemVinculo.
    ''' </summary>
    Public Function Excluir(cdMatricula As Integer, sqContrato As Integer, pehTrabalhadorSemVinculo As Boolean) As List(Of CamposCritica)
        Dim chave As ChaveS2200
        Dim criticasTemp As List(Of CamposCritica)

        Dim cls87 As New clseSocialLayoutS2300
        If Not pehTrabalhadorSemVinculo Then
            listaCriticas = New List(Of CamposCritica)
            chave = ObterChave(cdMatricula, sqContrato)

            If GPPreparadoParaGerarEventos() Then
                criticasTemp = glfOperacoes_S2200.Excluir(chave)
            End If

            If criticasTemp IsNot Nothing AndAlso criticasTemp.Count > 0 Then
                listaCriticas.AddRange(criticasTemp)
            End If

            Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2200)
            Excluir = listaCriticas
        Else
            ' The S2300 exclusion leaves listaCriticas untouched and its critiques are not
            ' collected.
            cls87.Excluir(cdMatricula, sqContrato)
        End If
    End Function

    ''' <summary>
    ''' Reads from glbDataBaseODBC, not the company database used by the employee queries.
    ''' ObterChaveTransferenciaEmpresa then takes its fields from the first row.
    ''' </summary>
    Function buscarEmpresa(cdEmpresa As Short) As clsContainer
        Dim Recordset As New clsContainer
        Dim SQL As String = " select nrInscricao, TpInscricao, cdempresa from GPview_eSocial_Empresa where cdempresa = " & cdEmpresa

        Recordset.LoadFromSQL(SQL, glbDataBaseODBC, 0, False)
        buscarEmpresa = Recordset
    End Function
    Sub New()
        Class_Initialize_VB6()
    End Sub

End Class
