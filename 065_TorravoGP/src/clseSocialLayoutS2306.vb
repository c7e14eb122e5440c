' Queues eSocial S-2306 events for one contract or for the contracts found by a FUNCIONARIO query,
' and collects the critiques each call produces. Every public entry point follows the same path.
' It builds a ChaveS2306 from the company globals, checks modeSocial.GPPreparadoParaGerarEventos,
' and then calls Operacoes_S2306. It merges any critiques into listaCriticas and passes that list
' to Mensagens_eSocial_FalhaEnvio. listaCriticas is shared by all methods, and each public call
' replaces it, so it only holds the result of the latest call.
Imports GARMETIX.eSocial
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.eSocialFila.Operacoes.S2306
Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports SULibrary
Public Class clseSocialLayoutS2306

#Region "Eventos Publicos"
    Public Event Notifica(ByVal parStatus As String)
#End Region 'Eventos Publicos

#Region "Classes De Operação"
    ''' <summary>
    ''' Created once in the constructor and used by every send, delete and query method for the
    ''' actual event work.
    ''' </summary>
    Private glfOperacoes_S2306 As Operacoes_S2306

#End Region 'Classes De Operação

#Region "Propriedades de acesso ao Objeto de Origem"
    Private mListaCriticas As List(Of CamposCritica)

    ''' <summary>
    ''' The getter creates an empty list on demand, so reading the property never yields Nothing,
    ''' even after Nothing was assigned.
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
#End Region 'Propriedades de acesso ao Objeto de Origem

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Any exception while creating Operacoes_S2306 is discarded, and glfOperacoes_S2306 then stays
    ''' Nothing.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Try
            glfOperacoes_S2306 = New Operacoes_S2306


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds a key from the module-level company code, current layout version and inscription
    ''' data, so these always come from global state and only matricula and contract vary per call.
    ''' </summary>
    Function ObterChave(ByVal parCdMatricula As Integer _
                     , ByVal parSqContrato As Short) As Chaves.GP.ChaveS2306
        Dim oChave As New Chaves.GP.ChaveS2306

        oChave.CdEmpresa = glbCdEmpresa
        oChave.VersaoLayout = modeSocial.eSocialFila.ObterVersaoLayoutAtual()
        oChave.TpInsc = modeSocial.glbTpInscricao
        ' The inscription number is formatted with a fourteen-zero pattern, so the key carries a
        ' fixed-width value.
        oChave.NrInsc = Format(modeSocial.glbNrInscricao, "00000000000000")

        oChave.CdMatricula = parCdMatricula
        oChave.SqContrato = parSqContrato

        Return oChave
    End Function

#Region "Inclusao de Evento"
    'Inclus o de informa  o no evento S-2306 referente ao Funcionario
    Public Function Incluir(ByVal parCdMatricula As Integer,
                  ByVal parSqContrato As Short) As List(Of CamposCritica)
        Dim oChave As Chaves.GP.ChaveS2306 = ObterChave(parCdMatricula, parSqContrato)
        Return enviarEvento(oChave)

    End Function

    ' Envio do evento S-2306
    Private Function enviarEvento(ByVal parChave As Chaves.GP.ChaveS2306) As List(Of CamposCritica)
        ' Resetting here makes the returned list contain only the critiques of this send.
        listaCriticas = New List(Of CamposCritica)
        Dim lista As List(Of CamposCritica)


        ' When generation is not enabled, lista stays Nothing and the method returns an empty
        ' list.
        If modeSocial.GPPreparadoParaGerarEventos() Then
            lista = glfOperacoes_S2306.Alterar(parChave, 0)

        End If

        If Not lista Is Nothing AndAlso lista.Count <> 0 Then
            listaCriticas.AddRange(lista)
        End If

        ' Runs even when the list is empty, after the critiques are merged.
        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2306)
        Return listaCriticas
    End Function
#End Region

#Region "Exclusao de Evento"
    '19/02/2018 inclusao da exclusao de evento, passa a chave com a estrutura completa.
    Public Function Excluir(ByVal cdMatricula As Integer, ByVal sqContrato As Integer) As List(Of CamposCritica)
        ' Same flow as enviarEvento, but it calls Operacoes_S2306.Excluir with a freshly built
        ' key.
        listaCriticas = New List(Of CamposCritica)
        Dim chave As Chaves.GP.ChaveS2306 = ObterChave(cdMatricula, sqContrato)
        Dim lista As List(Of CamposCritica)

        If modeSocial.GPPreparadoParaGerarEventos() Then
            lista = glfOperacoes_S2306.Excluir(chave)
        End If

        If Not lista Is Nothing AndAlso lista.Count <> 0 Then
            listaCriticas.AddRange(lista)
        End If

        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2306)
        Return listaCriticas
    End Function

#End Region

#Region "Inclusao de histórico de Funcionários"
    ''' <summary>
    ''' For example, ("CdPessoa", 57, "") selects active contracts with CdPessoa = 57 and then also
    ''' those of people who list 57 as a dependent. A non-empty sqlWhereMatricula replaces the field
    ''' filter and skips the dependent pass.
    ''' </summary>
    Public Function ObtemFuncionario(ByVal parNmCampoPesquisa As String,
                                     ByVal parValorCampo As Integer,
                                     Optional sqlWhereMatricula As String = "") As List(Of CamposCritica)

        Dim rsF As New clsContainer
        Dim sqlF As String = "      SELECT SqContrato, cdMatricula"

        Dim oChave As New Chaves.GP.ChaveS2306
        listaCriticas = New List(Of CamposCritica)

        Dim lista As List(Of CamposCritica)


        ' The key's company fields are set once here, and only CdMatricula and SqContrato are
        ' overwritten per row.
        oChave = ObterChave(0, 0)


        ''Loop para todas as matriculas
        glbDtRef = LeDataReferencia()

        sqlF = sqlF & "  FROM FUNCIONARIO"
        ' A null dtRescisao is treated as a far-future date, so contracts without a termination
        ' always pass. A termination on or before the last day of the reference month excludes the
        ' contract.
        sqlF = sqlF & " Where COALESCE(dtRescisao, '12/31/2999') > " _
                    & "#" & Format(RetornaUltimoDiaMes(CDate(glbDtRef)), "mm/dd/yyyy") & "#"

        ' The optional clause is appended verbatim after "And", so it must be a complete SQL
        ' condition.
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

            'inclui o evento S-2306 caso seja funcionario com vinculo

            lista = Nothing
            ' Contracts that ehTrabalhadorSemVinculo flags are skipped in this class and produce
            ' no S-2306.
            If Not ehTrabalhadorSemVinculo(oChave.CdMatricula, oChave.SqContrato) Then

                ''Verifica se o Envio est  liberado para envio
                If modeSocial.GPPreparadoParaGerarEventos() Then
                    lista = glfOperacoes_S2306.Alterar(oChave, 0)

                End If
            End If


            If Not lista Is Nothing AndAlso lista.Count <> 0 Then
                listaCriticas.AddRange(lista)
            End If

            rsF.MoveNext()

        Loop

        '18/08/2009 - inclus o no select quando existir dependente
        If sqlWhereMatricula = "" And UCase(parNmCampoPesquisa) = "CDPESSOA" Then
            ' This second pass reuses rsF and oChave, so it must run after the first loop has
            ' finished with them.
            sqlF = "SELECT DISTINCT SqContrato, cdMatricula FROM FUNCIONARIO WHERE CdPessoa " _
                 & "in (SELECT cdPessoa FROM DEPENDENTE WHERE cdPessoaDependente = " & parValorCampo & ")"

            rsF.LoadFromSQL(sqlF, glbDatabaseEmpresaODBC)
            rsF.MoveFirst()

            Do Until rsF.EOF


                oChave.CdMatricula = rsF.Fields("cdMatricula").AsInteger
                oChave.SqContrato = rsF.Fields("SqContrato").AsInteger

                lista = Nothing
                If Not ehTrabalhadorSemVinculo(oChave.CdMatricula, oChave.SqContrato) Then


                    ''Verifica se o Envio est  liberado para envio

                    If modeSocial.GPPreparadoParaGerarEventos() Then
                        lista = glfOperacoes_S2306.Alterar(oChave, 0)

                    End If
                End If
                If Not lista Is Nothing AndAlso lista.Count <> 0 Then
                    listaCriticas.AddRange(lista)
                End If

                rsF.MoveNext()

            Loop
        End If

        ' Receives the critiques from both passes together.
        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S2306)
        Return listaCriticas

    End Function
#End Region
End Class
