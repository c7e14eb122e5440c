' Generates eSocial S-2400 events for contracts and reports the resulting critiques. Contracts
' flagged by ehTrabalhadorSemVinculo are routed to clseSocialLayoutS2300 instead. Keys come from
' ObterChave, which uses the company globals, or from ObterChaveTransferenciaEmpresa, which uses a
' company row loaded by buscarEmpresa for transfer events. Send paths check
' modeSocial.GPPreparadoParaGerarEventos before calling Operacoes_S2400. Their critiques end up in
' the shared listaCriticas, which is then passed to Mensagens_eSocial_FalhaEnvio. The query
' methods walk FUNCIONARIO rows still active at the end of the reference month. They reuse one key
' whose matricula and contract change per row.
Imports GARMETIX.eSocial
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.eSocialFila.Operacoes.S2400
Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports SULibrary

Public Class clseSocialLayoutS2400

#Region "Eventos Publicos"
    Public Event Notifica(ByVal parStatus As String)
#End Region 'Eventos Publicos

#Region "Classes De Operação"

    Private glfOperacoes_S2400 As Operacoes_S2400

#End Region 'Classes De Operação

#Region "Propriedades de acesso ao Objeto de Origem"
    ''' <summary>
    ''' Holds the reference date read by the query methods. Inside this class, the name refers to
    ''' this field rather than to any module-level variable of the same name.
    ''' </summary>
    Public glbDtRef As String = ""
    Private mListaCriticas As List(Of CamposCritica)

    ''' <summary>
    ''' Created on first read, so callers never receive Nothing from the getter.
    ''' </summary>
    Public Property listaCriticas As List(Of CamposCritica)
        Get
            If mListaCriticas Is Nothing Then
                mListaCriticas = New List(Of CamposCritica)
            End If
            Return mListaCriticas
        End Get
        Set(value As List(Of CamposCritica))
            mListaCriticas = value
        End Set
    End Property

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' If Operacoes_S2400 cannot be created, the exception is swallowed and the field remains
    ''' Nothing.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Try
            glfOperacoes_S2400 = New Operacoes_S2400

        Catch ex As Exception
        End Try
    End Sub

#Region "Incluir"
    ''' <summary>
    ''' Returns False without consulting Operacoes_S2400 whenever event generation is not enabled.
    ''' </summary>
    Public Function PossuiS2400Valido(ByVal parCdMatricula As Integer _
                          , ByVal parSqContrato As Short) As Boolean
        Dim oChave As New Chaves.GP.ChaveS2400
        oChave = ObterChave(parCdMatricula, parSqContrato)

        ''Verifica se o Envio est  liberado para envio
        PossuiS2400Valido = False
        If modeSocial.GPPreparadoParaGerarEventos() Then
            PossuiS2400Valido = glfOperacoes_S2400.PossuiS2400Valido(oChave)
        End If

    End Function

    ''' <summary>
    ''' Unlike ObterChave, company code and inscription come from the supplied container row, so the
    ''' event can target a company other than glbCdEmpresa.
    ''' </summary>
    Public Function ObterChaveTransferenciaEmpresa(ByVal parCdMatricula As Integer _
                          , ByVal parSqContrato As Short, ByVal parEmpresaContainer As SULibrary.clsContainer) As Chaves.GP.ChaveS2400
        Dim oChave As New Chaves.GP.ChaveS2400

        oChave.CdEmpresa = parEmpresaContainer.Fields("cdEmpresa").AsInteger
        oChave.VersaoLayout = modeSocial.eSocialFila.ObterVersaoLayoutAtual()
        oChave.TpInsc = parEmpresaContainer.Fields("TpInscricao").AsInteger
        ' The inscription is read as a string and then given the fourteen-zero format pattern.
        oChave.NrInsc = Format(parEmpresaContainer.Fields("nrInscricao").AsString, "00000000000000")
        oChave.CdMatricula = parCdMatricula
        oChave.SqContrato = parSqContrato

        Return oChave
    End Function


    ''' <summary>
    ''' Key fields other than matricula and contract come from module globals and the current layout
    ''' version.
    ''' </summary>
    Public Function ObterChave(ByVal parCdMatricula As Integer _
                         , ByVal parSqContrato As Short) As Chaves.GP.ChaveS2400
        Dim oChave As New Chaves.GP.ChaveS2400

        oChave.CdEmpresa = glbCdEmpresa
        oChave.VersaoLayout = modeSocial.eSocialFila.ObterVersaoLayoutAtual()
        oChave.TpInsc = modeSocial.glbTpInscricao
        oChave.NrInsc = Format(modeSocial.glbNrInscricao, "00000000000000")
        oChave.CdMatricula = parCdMatricula
        oChave.SqContrato = parSqContrato

        Return oChave
    End Function


    ''' <summary>
    ''' Uses the zero matricula and contract key and assigns the operations' list directly, instead
    ''' of merging into a fresh list as the other senders do.
    ''' </summary>
    Public Function CargaInicial() As List(Of CamposCritica)
        Dim oChave As Chaves.GP.ChaveS2400 = ObterChave(0, 0)

        ''Verifica se o Envio est  liberado para envio

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S2400.CargaInicial(oChave)
        End If

        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2400)
        Return listaCriticas

    End Function

    ''' <summary>
    ''' Mirrors the S-2306 query flow, with two differences. Rows flagged as without an employment
    ''' link produce an S-2300 through clseSocialLayoutS2300. All other rows produce an S-2400
    ''' marked as an original, non-rectifying submission.
    ''' </summary>
    Public Function ObtemFuncionario(ByVal parNmCampoPesquisa As String,
                                     ByVal parValorCampo As Integer,
                                     Optional sqlWhereMatricula As String = "") As List(Of CamposCritica)
        Dim rsF As New clsContainer
        Dim sqlF As String = "      SELECT SqContrato, cdMatricula"

        Dim oChave As New Chaves.GP.ChaveS2400
        ' A single S-2300 layout object serves every row of both passes.
        Dim lyS2300 As New clseSocialLayoutS2300

        listaCriticas = New List(Of CamposCritica)

        Dim lista As List(Of CamposCritica)

        oChave = ObterChave(0, 0)

        ' The date bounds the termination filter below through RetornaUltimoDiaMes.
        glbDtRef = LeDataReferencia() 'soh não pode ser a  data de rescisao, estraia um mes.

        sqlF = sqlF & "  FROM FUNCIONARIO"
        ' Contracts with a null dtRescisao compare as far-future and are always kept.
        sqlF = sqlF & " Where COALESCE(dtRescisao, '12/31/2999') > " _
                    & "#" & Format(RetornaUltimoDiaMes(CDate(glbDtRef)), "mm/dd/yyyy") & "#"

        If sqlWhereMatricula <> "" Then
            sqlF = sqlF & " And " & sqlWhereMatricula
        Else
            sqlF = sqlF & " And " & parNmCampoPesquisa & " = " & parValorCampo
        End If

        rsF.LoadFromSQL(sqlF, glbDatabaseEmpresaODBC)

        rsF.MoveFirst()

        Do Until rsF.EOF
            oChave.CdMatricula = rsF.Fields("cdMatricula").AsInteger
            oChave.SqContrato = rsF.Fields("SqContrato").AsInteger

            lista = Nothing

            ''Verifica se o Envio est  liberado para envio
            If Not ehTrabalhadorSemVinculo(oChave.CdMatricula, oChave.SqContrato) Then
                ' The readiness check covers only the S-2400 branch. The S-2300 branch below is
                ' called regardless of it.
                If modeSocial.GPPreparadoParaGerarEventos() Then
                    lista = glfOperacoes_S2400.Incluir(oChave, False, 0, GARMETIX.GP.Utils.IndicacaoRetificacao.Original)
                End If
            Else
                ' The S-2300 critiques are merged into the same list as the S-2400 ones.
                lista = lyS2300.Incluir(oChave.CdMatricula, oChave.SqContrato)
            End If

            If Not lista Is Nothing AndAlso lista.Count <> 0 Then
                listaCriticas.AddRange(lista)
            End If

            rsF.MoveNext()

        Loop

        '18/08/2009 - inclus o no select quando existir dependente
        If sqlWhereMatricula = "" And UCase(parNmCampoPesquisa) = "CDPESSOA" Then
            ' Dependent pass, run only for CdPessoa searches without a custom clause. It picks up
            ' contracts of people who have parValorCampo as a dependent.
            sqlF = "SELECT DISTINCT SqContrato, cdMatricula FROM FUNCIONARIO WHERE CdPessoa " _
                 & "in (SELECT cdPessoa FROM DEPENDENTE WHERE cdPessoaDependente = " & parValorCampo & ")"

            rsF.LoadFromSQL(sqlF, glbDatabaseEmpresaODBC)
            rsF.MoveFirst()

            Do Until rsF.EOF
                oChave.CdMatricula = rsF.Fields("cdMatricula").AsInteger
                oChave.SqContrato = rsF.Fields("SqContrato").AsInteger

                lista = Nothing

                ''Verifica se o Envio est  liberado para envio
                If Not ehTrabalhadorSemVinculo(oChave.CdMatricula, oChave.SqContrato) Then
                    If modeSocial.GPPreparadoParaGerarEventos() Then
                        lista = glfOperacoes_S2400.Incluir(oChave, False, 0, GARMETIX.GP.Utils.IndicacaoRetificacao.Original)

                    End If
                Else
                    lista = lyS2300.Incluir(oChave.CdMatricula, oChave.SqContrato)
                End If
                If Not lista Is Nothing AndAlso lista.Count <> 0 Then
                    listaCriticas.AddRange(lista)
                End If

                rsF.MoveNext()
            Loop
        End If

        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2400)
        Return listaCriticas
    End Function

    ''' <summary>
    ''' parSQLWhere is inserted inside "cdPessoa in (...)", so it must be a value list or a subquery
    ''' returning person codes.
    ''' </summary>
    Public Function ObtemFuncionarioPessoa(ByVal parSQLWhere As String) As List(Of CamposCritica)
        Dim rsF As New clsContainer
        Dim sqlF As String = "      SELECT func.SqContrato,func.cdMatricula"

        Dim oChave As New Chaves.GP.ChaveS2400
        listaCriticas = New List(Of CamposCritica)
        Dim lista As List(Of CamposCritica)

        oChave = ObterChave(0, 0)

        glbDtRef = LeDataReferencia() 'soh não pode ser a  data de rescisao, estraia um mes.

        sqlF = sqlF & "  FROM FUNCIONARIO func "
        sqlF = sqlF & " WHERE func.cdPessoa in (" & parSQLWhere & " )"
        sqlF = sqlF & " and COALESCE(func.dtRescisao, '12/31/2999') > " _
                    & "#" & Format(RetornaUltimoDiaMes(CDate(glbDtRef)), "mm/dd/yyyy") & "#"

        rsF.LoadFromSQL(sqlF, glbDatabaseEmpresaODBC)

        rsF.MoveFirst()
        ' In this method, the list returned by the S-2300 call is not assigned to lista, so only
        ' S-2400 critiques reach the result.
        Dim lyS2300 As New clseSocialLayoutS2300
        Do Until rsF.EOF
            oChave.CdMatricula = rsF.Fields("cdMatricula").AsInteger
            oChave.SqContrato = rsF.Fields("SqContrato").AsInteger

            lista = Nothing

            ''Verifica se o Envio est  liberado para envio
            If Not ehTrabalhadorSemVinculo(oChave.CdMatricula, oChave.SqContrato) Then
                If modeSocial.GPPreparadoParaGerarEventos() Then
                    lista = glfOperacoes_S2400.Incluir(oChave, False, 0, GARMETIX.GP.Utils.IndicacaoRetificacao.Original)

                End If
            Else
                lyS2300.Incluir(oChave.CdMatricula, oChave.SqContrato)
            End If
            If Not lista Is Nothing AndAlso lista.Count <> 0 Then
                listaCriticas.AddRange(lista)
            End If


            rsF.MoveNext()
        Loop

        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2400)
        Return listaCriticas
    End Function

    ''' <summary>
    ''' Single-contract entry point. It decides between S-2400 and S-2300 by querying
    ''' ehTrabalhadorSemVinculo.
    ''' </summary>
    Public Function Incluir(ByVal parCdMatricula As Integer,
                           ByVal parSqContrato As Short) As List(Of CamposCritica)

        Dim lista As List(Of CamposCritica)
        Dim oChave As New Chaves.GP.ChaveS2400

        Dim lyS2300 As New clseSocialLayoutS2300

        If Not ehTrabalhadorSemVinculo(parCdMatricula, parSqContrato) Then
            oChave = ObterChave(parCdMatricula, parSqContrato)
            lista = enviarEvento(oChave)

        Else
            lista = lyS2300.Incluir(parCdMatricula, parSqContrato)
        End If

        Return lista
    End Function

    '14/03/2018 inclusao de metodo para gerar um evento de sucessao de empresa. Unico eSocial q tem varias empresas.
    Public Function IncluirEmpresaTransferencia(ByVal parCdMatricula As Integer,
                           ByVal parSqContrato As Short, ByVal cdEmpresa As Short) As List(Of CamposCritica)
        ' No link check is made here, so a transfer always goes out as S-2400.
        Dim oChave As New Chaves.GP.ChaveS2400
        Dim empresaCont As clsContainer
        'Como busca icsricao tanto para empregador s2400 e cpf individual 2501 e por cpf esse cdmatricula nao entra.
        empresaCont = buscarEmpresa(cdEmpresa)
        oChave = ObterChaveTransferenciaEmpresa(parCdMatricula, parSqContrato, empresaCont)
        Return enviarEvento(oChave)

    End Function

    ' Envio do evento S-2400
    Private Function enviarEvento(ByVal parChave As Chaves.GP.ChaveS2400) As List(Of CamposCritica)
        ' Resets the shared list so the result reflects only this send, and it is empty when
        ' generation is disabled.
        listaCriticas = New List(Of CamposCritica)
        Dim lista As List(Of CamposCritica)

        ''Verifica se o Envio est  liberado para envio
        If modeSocial.GPPreparadoParaGerarEventos() Then
            lista = glfOperacoes_S2400.Incluir(parChave, False, 0, GARMETIX.GP.Utils.IndicacaoRetificacao.Original)
        End If

        If Not lista Is Nothing AndAlso lista.Count <> 0 Then
            listaCriticas.AddRange(lista)
        End If

        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2400)
        Return listaCriticas

    End Function


    ''' <summary>
    ''' Here the caller states whether the worker has no employment link, instead of the method
    ''' looking it up. When that flag is True, deletion is delegated to
    ''' clseSocialLayoutS2300.Excluir.
    ''' </summary>
    Public Function Excluir(ByVal cdMatricula As Integer, ByVal sqContrato As Integer, pehTrabalhadorSemVinculo As Boolean) As List(Of CamposCritica)
        Dim lista As List(Of CamposCritica)
        Dim chave As Chaves.GP.ChaveS2400

        Dim lyS2300 As New clseSocialLayoutS2300

        If Not pehTrabalhadorSemVinculo Then
            listaCriticas = New List(Of CamposCritica)

            chave = ObterChave(cdMatricula, sqContrato)
            If modeSocial.GPPreparadoParaGerarEventos() Then
                lista = glfOperacoes_S2400.Excluir(chave)
            End If
            If Not lista Is Nothing AndAlso lista.Count <> 0 Then
                listaCriticas.AddRange(lista)
            End If
            Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2400)
            Return listaCriticas
        Else
            lyS2300.Excluir(cdMatricula, sqContrato)
        End If
    End Function

    Public Function buscarEmpresa(cdEmpresa As Short) As clsContainer
        Dim sqlF As String
        Dim rsF As New clsContainer

        ' cdEmpresa is concatenated directly into the SQL. The query runs on SULibrary's main ODBC
        ' database, not glbDatabaseEmpresaODBC.
        sqlF = " select nrInscricao, TpInscricao, cdempresa from GPview_eSocial_Empresa where cdempresa = " & cdEmpresa
        rsF.LoadFromSQL(sqlF, SULibrary.modSUSQL.glbDataBaseODBC)

        Return rsF
    End Function

#End Region

#End Region

End Class
