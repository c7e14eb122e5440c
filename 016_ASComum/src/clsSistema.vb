Imports SULibrary
Imports VBLibrary

''Enum para validação dos sistemas
Public Enum enuSistemas
    ''' <summary>
    ''' Nenhum tells Inicializa to detect the module from CodigoIdentificadorSistema. Only AF, CM,
    ''' LC and PP are handled by Inicializa and InicializaSistema.
    ''' </summary>
    Nenhum = 0
    AF = 1
    CM = 2
    CP = 3
    LC = 4
    PP = 5
    SP = 6
    MELVIREN = 7
    ' The names LC's integration gives the modules: materials control, fleet management,
    ' procurement and contracts.
    ControleMateria = CM
    GestaoDeFrotas = AF
    LicitacaoContrato = LC
End Enum

''' <summary>
''' Describes one module and, through the Integracao properties, the modules integrated with it,
''' each of which is itself a clsSistema. Inicializa fills it for the running module.
''' </summary>
Public Class clsSistema
    Private glfIntegrado As Boolean
    Private glfNomeBase As String = ""
    Private glfArquivoINI As String = ""
    Private glfIntegracaoAF As clsSistema
    Private glfIntegracaoCM As clsSistema
    Private glfIntegracaoLC As clsSistema
    Private glfIntegracaoPP As clsSistema
    Private glfIntegracaoSP As clsSistema
    Private glfIntegracaoCP As List(Of clsSistemaCP)
    Private glfIntegracaoMELVIREN As clsSistema
    Private glfNivel As Int16
    Private glfSistema As enuSistemas
    Private glfModulo As Integer
    Private glfDataBaseODBC As DAODatabase
    Private glfNomeSistema As String
    Private Shared glfSistemaAF As clsSistemaAF
    Private Shared glfSistemaCM As clsSistemaCM
    Private Shared glfSistemaLC As clsSistemaLC
    Private Shared glfSistemaPP As clsSistemaPP

    Public Sub New()
    End Sub

    Public Const NOME_CIA As String = "GARMETIX"
    Public Const NOME_CP As String = "GARMETIX CP"
    Public Const NOME_CM As String = "GARMETIX CM"
    Public Const NOME_LC As String = "GARMETIX LC"
    Public Const NOME_PP As String = "GARMETIX PP"
    Public Const NOME_AF As String = "GARMETIX AF"

    Public ReadOnly Property NomeSistema As String
        Get
            Return glfNomeSistema
        End Get
    End Property

    ''Propriedade que informa qual sistema da integração
    Public Property Sistema As enuSistemas
        Get
            Return glfSistema
        End Get
        Set(value As enuSistemas)
            glfSistema = value
        End Set
    End Property

    ''Propriedade que informa se o sistema está integrado
    Public Property Integrado As Boolean
        Get
            Return glfIntegrado
        End Get
        Set(value As Boolean)
            glfIntegrado = value
        End Set
    End Property

    ''Propriedade que informa o nome da base de dados
    Public Property NomeBase As String
        Get
            Return glfNomeBase
        End Get
        Set(value As String)
            glfNomeBase = value
        End Set
    End Property

    ''Propriedade que informa o caminho onde o arquivo .INI está armazenando
    Public Property ArquivoINI As String
        Get
            Return glfArquivoINI
        End Get
        Set(value As String)
            glfArquivoINI = value
        End Set
    End Property

    ''Nr da Versão do Sistema
    Private _NrVersao As Integer
    Public Property NrVersao As Integer
        Get
            Return _NrVersao
        End Get
        Set(value As Integer)
            _NrVersao = value
        End Set
    End Property

    ''Propriedade que retorna as informações de integração com o AF
    Public Property IntegracaoAF As clsSistema
        Get
            Return glfIntegracaoAF
        End Get
        Set(value As clsSistema)
            glfIntegracaoAF = value
        End Set
    End Property

    ''Propriedade que retorna as informações de integração com o CM
    Public Property IntegracaoCM As clsSistema
        Get
            Return glfIntegracaoCM
        End Get
        Set(value As clsSistema)
            glfIntegracaoCM = value
        End Set
    End Property

    ''Propriedade que retorna as informações de integração com o LC
    Public Property IntegracaoLC As clsSistema
        Get
            Return glfIntegracaoLC
        End Get
        Set(value As clsSistema)
            glfIntegracaoLC = value
        End Set
    End Property

    ''Propriedade que retorna as informações de integração com o PP
    Public Property IntegracaoPP As clsSistema
        Get
            Return glfIntegracaoPP
        End Get
        Set(value As clsSistema)
            glfIntegracaoPP = value
        End Set
    End Property

    ''Propriedade que retorna as informações de integração com o SP
    Public Property IntegracaoSP As clsSistema
        Get
            Return glfIntegracaoSP
        End Get
        Set(value As clsSistema)
            glfIntegracaoSP = value
        End Set
    End Property

    ''Propriedade que retorna as informações de integração com o CP
    Default Public ReadOnly Property IntegracaoCP(ByVal anoExercicio As Int16) As clsSistemaCP
        Get
            ' This requires InicializaSistema to have run, because that is where the list is
            ' created. An unknown year returns a new, non-integrated clsSistemaCP rather than
            ' Nothing. When a year appears twice, the first one added wins.
            Dim intCP As clsSistemaCP = glfIntegracaoCP.Find(Function(i) i.AnoExercicio = anoExercicio)
            Return If(intCP IsNot Nothing, intCP, New clsSistemaCP)
        End Get
    End Property

    Public ReadOnly Property IntegracaoCPListaExercicios As List(Of Int16)
        Get
            ' There is one entry per CP row added, so a year added twice is listed twice.
            Return glfIntegracaoCP.Select(Function(x) x.AnoExercicio).ToList()
        End Get
    End Property

    ''Propriedade que retorna as informações de integração com o MELVIREN
    Public ReadOnly Property IntegracaoMELVIREN As clsSistema
        Get
            Return glfIntegracaoMELVIREN
        End Get
    End Property

    ''Numeração que varia de acordo com os enums
    Public Property Modulo As Integer
        Get
            Return glfModulo
        End Get
        Set(value As Integer)
            glfModulo = value
        End Set
    End Property

    ''Propriedade Singleton onde retorna os dados do AF
    Public Shared ReadOnly Property SistemaAF As clsSistemaAF
        Get
            ' The instance is created on first access and shared by every clsSistema instance. The
            ' CM, LC and PP properties below follow the same pattern.
            If glfSistemaAF Is Nothing Then
                glfSistemaAF = New clsSistemaAF
            End If

            Return glfSistemaAF
        End Get
    End Property
    ''Propriedade Singleton onde retorna os dados do CM
    Public Shared ReadOnly Property SistemaCM As clsSistemaCM
        Get
            If glfSistemaCM Is Nothing Then
                glfSistemaCM = New clsSistemaCM
            End If
            Return glfSistemaCM
        End Get
    End Property

    ''Propriedade Singleton onde retorna os dados do LC
    Public Shared ReadOnly Property SistemaLC As clsSistemaLC
        Get
            If glfSistemaLC Is Nothing Then
                glfSistemaLC = New clsSistemaLC
            End If

            Return glfSistemaLC
        End Get
    End Property

    ''Propriedade Singleton onde retorna os dados do PP
    Public Shared ReadOnly Property SistemaPP As clsSistemaPP
        Get
            If glfSistemaPP Is Nothing Then
                glfSistemaPP = New clsSistemaPP
            End If

            Return glfSistemaPP
        End Get
    End Property

    ''' <summary>
    ''' Only the module started by Inicializa and the partners it finds run their own lookups.
    ''' Partners found by those partners are recorded but not initialised.
    ''' </summary>
    Private Const QTDE_NIVEIS As Short = 2

    ''' <summary>
    ''' Método onde será gravado os parametros básicos para o sistema
    ''' </summary>
    ''' <param name="parDatabaseODBC"></param>
    ''' <param name="parSistema"></param>
    ''' <param name="parCaminho"></param>
    ''' <remarks></remarks>
    Public Sub Inicializa(Optional parDatabaseODBC As DAODatabase = Nothing, _
                          Optional parSistema As enuSistemas = enuSistemas.Nenhum, _
                          Optional parCaminho As String = Nothing)
        ' Every parameter is optional. A missing connection falls back to glbDataBaseODBC, a
        ' missing path to the application folder, and a missing system to the identification code.
        Dim locCaminho As String = ""
        Dim locNivel As Int16
        If parDatabaseODBC Is Nothing Then
            glfDataBaseODBC = glbDataBaseODBC
        Else
            glfDataBaseODBC = parDatabaseODBC
        End If
        ' In Visual Basic, an empty string compares equal to Nothing, so an empty path also falls
        ' back to the application folder.
        If parCaminho = Nothing Then
            locCaminho = supCaminhoAplicacao()
        Else
            locCaminho = parCaminho
        End If
        Dim locSistema As enuSistemas
        If parSistema = enuSistemas.Nenhum Then
            locSistema = enuSistemas.Nenhum
            ' The comparison ignores case. An unrecognised code leaves Nenhum, so ArquivoINI stays
            ' the bare folder, NomeSistema stays Nothing and no integration is looked up.
            Select Case modRotinas.glbGenericas.CodigoIdentificadorSistema.ToUpper
                Case "AFcetil".ToUpper
                    locSistema = enuSistemas.AF
                Case "CMcetil".ToUpper
                    locSistema = enuSistemas.CM
                Case "LCcetil".ToUpper
                    locSistema = enuSistemas.LC
                Case "PPcetil".ToUpper
                    locSistema = enuSistemas.PP
            End Select
        Else
            locSistema = parSistema
        End If


        ' This guarantees one trailing backslash: both C:\App and C:\App\ give C:\App\.
        ArquivoINI = locCaminho & If(Right(locCaminho, 1) = "\", "", "\")
        ' NomeBase is the DATABASE entry of the connection string, and it prefixes every fully
        ' qualified table used below.
        NomeBase = supRetornaParametro(glfDataBaseODBC.Connect, "DATABASE")
        locNivel = 1
        Select Case locSistema
            Case enuSistemas.AF
                ArquivoINI = ArquivoINI & "AFCETIL.INI"
                glfNomeSistema = SistemaAF.Nome
            Case enuSistemas.CM
                ArquivoINI = ArquivoINI & "CMCETIL.INI"
                glfNomeSistema = SistemaCM.Nome
            Case enuSistemas.LC
                ArquivoINI = ArquivoINI & "LCCETIL.INI"
                glfNomeSistema = SistemaLC.Nome
            Case enuSistemas.PP
                ArquivoINI = ArquivoINI & "PPCETIL.INI"
                glfNomeSistema = SistemaPP.Nome
        End Select
        InicializaSistema(locSistema, locNivel)
    End Sub

    Public Sub InicializaSistema(ByVal parSistema As enuSistemas, ByVal parNivel As Int16)
        ' Every integration object is replaced first, so a second call discards anything found by
        ' an earlier one, and the CP list starts empty.
        glfIntegracaoAF = New clsSistema
        glfIntegracaoCM = New clsSistema
        glfIntegracaoLC = New clsSistema
        glfIntegracaoPP = New clsSistema
        glfIntegracaoSP = New clsSistema
        glfIntegracaoCP = New List(Of clsSistemaCP)
        glfIntegracaoMELVIREN = New clsSistema
        glfNivel = parNivel
        ' PreencheIntegracaoMELVIREN later reads Sistema to name the module when asking for the MELVIREN
        ' path.
        glfSistema = parSistema
        ' Only AF, CM, LC and PP have lookups. For any other value, all integration objects stay
        ' empty with Integrado False.
        Select Case parSistema

            Case enuSistemas.AF
                subInicializaIntegracoesAF()

            Case enuSistemas.CM
                subInicializaIntegracoesCM()

            Case enuSistemas.LC
                subInicializaIntegracoesLC()

            Case enuSistemas.PP
                subInicializaIntegracoesPP()

        End Select

    End Sub

    ''' <summary>
    ''' Inicializa as configurações da integração com o AF
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subInicializaIntegracoesAF()
        Dim locRecordset As DAORecordset
        Dim locUf As String

        glfNivel += 1
        ' For AF, the AF entry describes this module itself, using its own INI and database.
        IntegracaoAF.Integrado = True
        IntegracaoAF.ArquivoINI = ArquivoINI
        IntegracaoAF.NomeBase = NomeBase
        IntegracaoAF.Sistema = enuSistemas.AF

        ' Recursion stops by depth. Inicializa starts at level 1, and this method raises it to 2
        ' before recursing. Each partner's InicializaSistema then raises its own level to 3, so
        ' the partner runs its own lookups but never initialises its partners. For example, AF at
        ' level 2 calls IntegracaoPP.InicializaSistema(PP, 2), and PP's sub runs at level 3
        ' without going deeper.
        If glfNivel <= QTDE_NIVEIS Then
            IntegracaoAF.InicializaSistema(enuSistemas.AF, glfNivel)
        End If

        'Pesquisa se o AF está integrado com o PP.
        If supCreateRecordset("SELECT * FROM " & NomeBase & ".dbo.PARAMETROSINTEGRACAOPPAF", 0, glbDatabase, glfDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordset) = 0 Then
            ' Only the first row is read, and only idIntegracao 2 marks the partner as integrated.
            ' An empty table or any other value leaves the partner with Integrado False and its
            ' empty defaults.
            If Not locRecordset.EOF AndAlso locRecordset.Field("idIntegracao").Value = 2 Then
                IntegracaoPP.Integrado = True
                IntegracaoPP.ArquivoINI = locRecordset.Field("dsCaminho").Value & _
                    If(Right(locRecordset.Field("dsCaminho").Value, 1) = "\", "", "\") & "PPCETIL.INI"

                ' Outside the desktop environment, the path stored in the table is replaced by the
                ' application folder.
                If Not supAmbienteDesktop() Then
                    IntegracaoPP.ArquivoINI = String.Format(supCaminhoAplicacao() & "\") & "PPCETIL.INI"
                End If

                IntegracaoPP.NomeBase = supRetornaValorEntradaINI(IntegracaoPP.ArquivoINI, "ODBC32", "DATABASE")
                IntegracaoPP.Sistema = enuSistemas.PP
                ' The version comes from the integration table row, not from the partner's own
                ' database.
                IntegracaoPP.NrVersao = locRecordset.Field("nrVersao").Value
                If glfNivel <= QTDE_NIVEIS Then
                    IntegracaoPP.InicializaSistema(enuSistemas.PP, glfNivel)
                End If
            End If
            locRecordset.Close()

            'Pesquisa se o AF está integrado com o CM.
            If supCreateRecordset("SELECT * FROM " & NomeBase & ".dbo.PARAMETROSINTEGRACAOCMAF", 0, glbDatabase, glfDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordset) = 0 Then
                If Not locRecordset.EOF AndAlso locRecordset.Field("idIntegracao").Value = 2 Then
                    IntegracaoCM.Integrado = True
                    IntegracaoCM.ArquivoINI = locRecordset.Field("dsCaminho").Value & _
                        If(Right(locRecordset.Field("dsCaminho").Value, 1) = "\", "", "\") & "CMCETIL.INI"

                    If Not supAmbienteDesktop() Then
                        IntegracaoCM.ArquivoINI = String.Format(supCaminhoAplicacao() & "\") & "CMCETIL.INI"
                    End If

                    IntegracaoCM.NomeBase = supRetornaValorEntradaINI(IntegracaoCM.ArquivoINI, "ODBC32", "DATABASE")
                    IntegracaoCM.Sistema = enuSistemas.CM
                    IntegracaoCM.NrVersao = locRecordset.Field("nrVersao").Value
                    If glfNivel <= QTDE_NIVEIS Then
                        IntegracaoCM.InicializaSistema(enuSistemas.CM, glfNivel)
                    End If
                End If
                locRecordset.Close()

                'Pesquisa se o CM está integrado com o LC pelo instalador.
                If IntegracaoCM.Integrado AndAlso IntegracaoCM.IntegracaoLC IsNot Nothing Then
                    IntegracaoLC.Integrado = IntegracaoCM.IntegracaoLC.Integrado
                    IntegracaoLC.ArquivoINI = IntegracaoCM.IntegracaoLC.ArquivoINI
                    IntegracaoLC.NomeBase = IntegracaoCM.IntegracaoLC.NomeBase
                    IntegracaoLC.Sistema = enuSistemas.LC
                    IntegracaoLC.NrVersao = IntegracaoCM.IntegracaoLC.NrVersao
                    If IntegracaoLC.Integrado And glfNivel <= QTDE_NIVEIS Then
                        IntegracaoLC.InicializaSistema(enuSistemas.LC, glfNivel)
                    End If
                Else
                    'Pesquisa a integração CM-LC, caso o instalador não tenha sido feito usando a última versão do instalador do CM-LC
                    If Not IntegracaoCM.Integrado AndAlso IntegracaoPP.Integrado AndAlso _
                        clsSQL.LerValorAsShort(String.Format(" SELECT idIntegracao FROM {0}..INTEGRAPARAMETROSPPCM ", IntegracaoPP.NomeBase)) = 2 Then

                        Dim locCaminhoCm As String = clsSQL.LerValorAsString(String.Format(" SELECT dsCaminho FROM {0}..INTEGRAPARAMETROSPPCM ", IntegracaoPP.NomeBase))
                        ' Despite its name, this holds the CM database name read from the INI, and
                        ' it is used as the database prefix in the queries below.
                        Dim locArquivoINICM As String = supRetornaValorEntradaINI(locCaminhoCm & If(Right(locCaminhoCm, 1) = "\", "", "\") & "CMCETIL.INI", "ODBC32", "DATABASE")

                        If clsSQL.LerValorAsShort(String.Format(" SELECT idIntegracao FROM {0}..INTEGRAPARAMETROSLCCM ", locArquivoINICM)) = 2 Then

                            Dim locArquivoIniLC As String = clsSQL.LerValorAsString(String.Format(" SELECT dsCaminho FROM {0}..INTEGRAPARAMETROSLCCM ", locArquivoINICM))
                            locArquivoIniLC = locArquivoIniLC & If(Right(locArquivoIniLC, 1) = "\", "", "\") & "LCCETIL.INI"

                            IntegracaoLC.Integrado = True
                            IntegracaoLC.ArquivoINI = locArquivoIniLC
                            IntegracaoLC.NomeBase = supRetornaValorEntradaINI(locArquivoIniLC, "ODBC32", "DATABASE")
                            IntegracaoLC.Sistema = enuSistemas.LC
                            IntegracaoLC.NrVersao = clsSQL.LerValorAsInteger(String.Format(" SELECT nrVersao FROM {0}..INTEGRAPARAMETROSLCCM ", locArquivoINICM))
                            If IntegracaoLC.Integrado And glfNivel <= QTDE_NIVEIS Then
                                IntegracaoLC.InicializaSistema(enuSistemas.LC, glfNivel)
                            End If
                        End If
                    End If
                End If

                'Verifica se é do PR para chamar o inicialize
                Using locQuery As New clsQuery
                    ' The table name is unqualified, so it is read from the connection's current
                    ' database. The country and state codes come from PARAMETROSGERAIS of
                    ' NomeBase. If no row matches, locUf stays Nothing and MELVIREN is skipped.
                    locQuery.Append("SELECT TOP 1 sgUF")
                    locQuery.Append("  FROM UNIDADEFEDERACAO")
                    locQuery.Append(" WHERE cdPais = {0}", LeParametroBaseAtual("cdPais"))
                    locQuery.Append("   AND cdUF = {0}", LeParametroBaseAtual("cdUf"))
                    locQuery.Open()

                    If locQuery.HasRecords Then
                        locUf = locQuery("sgUF").AsString
                    End If
                End Using

                ' This comparison is case-sensitive, unlike the LC check, which uppercases the
                ' value first.
                If locUf = "PR" Then
                    PreencheIntegracaoMELVIREN()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inicializa as configurações da integração com o CM
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subInicializaIntegracoesCM()
        Dim locRecordset As DAORecordset

        glfNivel += 1
        IntegracaoCM.Integrado = True
        IntegracaoCM.ArquivoINI = ArquivoINI
        IntegracaoCM.NomeBase = NomeBase
        IntegracaoCM.Sistema = enuSistemas.CM

        If glfNivel <= QTDE_NIVEIS Then
            IntegracaoCM.InicializaSistema(enuSistemas.CM, glfNivel)
        End If

        'Pesquisa se o CM está integrado com o AF.
        If supCreateRecordset("SELECT * FROM " & NomeBase & ".dbo.PARAMETROSINTEGRACAOCMAF", 0, glbDatabase, glfDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordset) = 0 Then
            If Not locRecordset.EOF AndAlso locRecordset.Field("idIntegracao").Value = 2 Then
                IntegracaoAF.Integrado = True
                IntegracaoAF.ArquivoINI = locRecordset.Field("dsCaminho").Value & _
                    If(Right(locRecordset.Field("dsCaminho").Value, 1) = "\", "", "\") & "AFCETIL.INI"

                If Not supAmbienteDesktop() Then
                    IntegracaoAF.ArquivoINI = String.Format(supCaminhoAplicacao() & "\") & "AFCETIL.INI"
                End If

                IntegracaoAF.NomeBase = supRetornaValorEntradaINI(IntegracaoAF.ArquivoINI, "ODBC32", "DATABASE")
                IntegracaoAF.Sistema = enuSistemas.AF
                IntegracaoAF.NrVersao = locRecordset.Field("nrVersao").Value
                ' AF also needs a database name from its INI before it recurses. An INI without
                ' DATABASE leaves AF marked integrated but not initialised.
                If glfNivel <= QTDE_NIVEIS And IntegracaoAF.NomeBase <> "" Then
                    IntegracaoAF.InicializaSistema(enuSistemas.AF, glfNivel)
                End If
            End If
            locRecordset.Close()

            'Pesquisa se o CM está integrado com o LC.
            If supCreateRecordset("SELECT * FROM " & NomeBase & ".dbo.INTEGRAPARAMETROSLCCM WITH (NOLOCK)", 0, glbDatabase, glfDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordset) = 0 Then
                If Not locRecordset.EOF AndAlso locRecordset.Field("idIntegracao").Value = 2 Then
                    IntegracaoLC.Integrado = True
                    IntegracaoLC.ArquivoINI = locRecordset.Field("dsCaminho").Value & _
                        If(Right(locRecordset.Field("dsCaminho").Value, 1) = "\", "", "\") & "LCCETIL.INI"

                    If Not supAmbienteDesktop() Then
                        IntegracaoLC.ArquivoINI = String.Format(supCaminhoAplicacao() & "\") & "LCCETIL.INI"
                    End If

                    IntegracaoLC.NomeBase = supRetornaValorEntradaINI(IntegracaoLC.ArquivoINI, "ODBC32", "DATABASE")
                    IntegracaoLC.Sistema = enuSistemas.LC
                    IntegracaoLC.NrVersao = locRecordset.Field("nrVersao").Value
                    If glfNivel <= QTDE_NIVEIS Then
                        IntegracaoLC.InicializaSistema(enuSistemas.LC, glfNivel)
                    End If
                End If
                locRecordset.Close()

                'Pesquisa se o CM está integrado com o PP.
                If supCreateRecordset("SELECT * FROM " & NomeBase & ".dbo.INTEGRAPARAMETROSPPCM", 0, glbDatabase, glfDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordset) = 0 Then
                    If Not locRecordset.EOF AndAlso locRecordset.Field("idIntegracao").Value = 2 Then
                        IntegracaoPP.Integrado = True
                        IntegracaoPP.ArquivoINI = locRecordset.Field("dsCaminho").Value & _
                            If(Right(locRecordset.Field("dsCaminho").Value, 1) = "\", "", "\") & "PPCETIL.INI"

                        If Not supAmbienteDesktop() Then
                            IntegracaoPP.ArquivoINI = String.Format(supCaminhoAplicacao() & "\") & "PPCETIL.INI"
                        End If

                        IntegracaoPP.NomeBase = supRetornaValorEntradaINI(IntegracaoPP.ArquivoINI, "ODBC32", "DATABASE")
                        IntegracaoPP.Sistema = enuSistemas.PP
                        IntegracaoPP.NrVersao = locRecordset.Field("nrVersao").Value
                        If glfNivel <= QTDE_NIVEIS Then
                            IntegracaoPP.InicializaSistema(enuSistemas.PP, glfNivel)
                        End If
                    End If
                    locRecordset.Close()

                    ' SP is recorded but never initialised, because InicializaSistema has no
                    ' branch for SP.
                    If supCreateRecordset("SELECT * FROM " & NomeBase & ".dbo.INTEGRAPARAMETROSCMSP", 0, glbDatabase, glfDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordset) = 0 Then
                        If Not locRecordset.EOF AndAlso locRecordset.Field("idIntegracao").Value = 2 Then
                            IntegracaoSP.Integrado = True
                            IntegracaoSP.ArquivoINI = locRecordset.Field("dsCaminho").Value & _
                                If(Right(locRecordset.Field("dsCaminho").Value, 1) = "\", "", "\") & "SPCETIL.INI"

                            If Not supAmbienteDesktop() Then
                                IntegracaoSP.ArquivoINI = String.Format(supCaminhoAplicacao() & "\") & "SPCETIL.INI"
                            End If

                            IntegracaoSP.NomeBase = supRetornaValorEntradaINI(IntegracaoSP.ArquivoINI, "ODBC32", "DATABASE")
                            IntegracaoSP.Sistema = enuSistemas.SP
                            IntegracaoSP.NrVersao = locRecordset.Field("nrVersao").Value
                        End If
                        locRecordset.Close()

                        'Preenche a lista de IntegracoesCP
                        Using locQuery As New clsQuery
                            ' One clsSistemaCP is added per row flagged 2. The year comes from
                            ' dtExercicio here, while the LC table uses dtAnoExercicio.
                            locQuery.Append("SELECT * FROM {0}.dbo.PARAMETROSINTEGRACAOCMCP", NomeBase)
                            locQuery.Open()
                            locQuery.Iterate(
                                Sub()
                                    If locQuery("idIntegracao").AsShort = 2 Then
                                        Dim locIntegracaoCPC As New clsSistemaCP
                                        locIntegracaoCPC.AnoExercicio = locQuery("dtExercicio").AsShort
                                        locIntegracaoCPC.Integrado = True
                                        ' Outside the desktop environment, each year's INI files
                                        ' sit in a subfolder named after the year. With
                                        ' application folder C:\App and year N, the files are
                                        ' C:\App\N\paODBC.INI and C:\App\N\cpODBC.INI. On desktop,
                                        ' DsCaminho is the folder that holds both files.
                                        Dim locCaminho = If(Not SULibrary.modSULIB.supAmbienteDesktop(), _
                                                            System.IO.Path.Combine(SULibrary.modSULIB.supCaminhoAplicacao(), locIntegracaoCPC.AnoExercicio), _
                                                            locQuery("DsCaminho").AsString)
                                        locIntegracaoCPC.ArquivoIniPPA = System.IO.Path.Combine(locCaminho, "paODBC.INI")
                                        locIntegracaoCPC.NomeBasePPA = supRetornaValorEntradaINI(locIntegracaoCPC.ArquivoIniPPA, "ODBC32", "DATABASE")
                                        locIntegracaoCPC.ArquivoIniCPC = System.IO.Path.Combine(locCaminho, "cpODBC.INI")
                                        locIntegracaoCPC.NomeBaseCPC = supRetornaValorEntradaINI(locIntegracaoCPC.ArquivoIniCPC, "ODBC32", "DATABASE")
                                        locIntegracaoCPC.NrVersao = locQuery("nrVersao").AsInteger
                                        glfIntegracaoCP.Add(locIntegracaoCPC)
                                    End If
                                End Sub)
                        End Using
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inicializa as configurações da integração com o LC
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subInicializaIntegracoesLC()
        Dim locRecordset As DAORecordset
        Dim locUF As String

        glfNivel += 1
        IntegracaoLC.Integrado = True
        IntegracaoLC.ArquivoINI = ArquivoINI
        IntegracaoLC.NomeBase = NomeBase
        IntegracaoLC.Sistema = enuSistemas.LC

        If glfNivel <= QTDE_NIVEIS Then
            IntegracaoLC.InicializaSistema(enuSistemas.LC, glfNivel)
        End If

        'Pesquisa se o LC está integrado com o CM.
        If supCreateRecordset("SELECT * FROM " & NomeBase & ".dbo.INTEGRAPARAMETROSLCCM WITH (NOLOCK)", 0, glbDatabase, glfDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordset) = 0 Then
            If Not locRecordset.EOF AndAlso locRecordset.Field("idIntegracao").Value = 2 Then
                IntegracaoCM.Integrado = True
                IntegracaoCM.ArquivoINI = locRecordset.Field("dsCaminho").Value & _
                    If(Right(locRecordset.Field("dsCaminho").Value, 1) = "\", "", "\") & "CMCETIL.INI"

                If Not supAmbienteDesktop() Then
                    IntegracaoCM.ArquivoINI = String.Format(supCaminhoAplicacao() & "\") & "CMCETIL.INI"
                End If

                IntegracaoCM.NomeBase = supRetornaValorEntradaINI(IntegracaoCM.ArquivoINI, "ODBC32", "DATABASE")
                IntegracaoCM.Sistema = enuSistemas.CM
                IntegracaoCM.NrVersao = locRecordset.Field("nrVersao").Value
                If glfNivel <= QTDE_NIVEIS Then
                    IntegracaoCM.InicializaSistema(enuSistemas.CM, glfNivel)
                End If
            End If
            locRecordset.Close()

            'Pesquisa se o LC está integrado com o CM pelo instalador.
            If IntegracaoCM.Integrado Then
                If IntegracaoCM.IntegracaoAF IsNot Nothing Then
                    IntegracaoAF.Integrado = IntegracaoCM.IntegracaoAF.Integrado
                    IntegracaoAF.ArquivoINI = IntegracaoCM.IntegracaoAF.ArquivoINI
                    IntegracaoAF.NomeBase = IntegracaoCM.IntegracaoAF.NomeBase
                    IntegracaoAF.Sistema = enuSistemas.AF
                    IntegracaoAF.NrVersao = IntegracaoCM.IntegracaoAF.NrVersao
                    If IntegracaoAF.Integrado And glfNivel <= QTDE_NIVEIS Then
                        IntegracaoAF.InicializaSistema(enuSistemas.AF, glfNivel)
                    End If
                End If

                If IntegracaoCM.IntegracaoPP IsNot Nothing Then
                    IntegracaoPP.Integrado = IntegracaoCM.IntegracaoPP.Integrado
                    IntegracaoPP.ArquivoINI = IntegracaoCM.IntegracaoPP.ArquivoINI
                    IntegracaoPP.NomeBase = IntegracaoCM.IntegracaoPP.NomeBase
                    IntegracaoPP.Sistema = enuSistemas.PP
                    IntegracaoPP.NrVersao = IntegracaoCM.IntegracaoPP.NrVersao
                    If IntegracaoPP.Integrado And glfNivel <= QTDE_NIVEIS Then
                        IntegracaoPP.InicializaSistema(enuSistemas.PP, glfNivel)
                    End If
                End If
            End If

            'Preenche a lista de IntegracoesCP
            Using locQuery As New clsQuery
                locQuery.Append("SELECT * FROM {0}.dbo.PARAMETROSINTEGRACAOLCCP", NomeBase)
                locQuery.Open()
                locQuery.Iterate(
                    Sub()
                        If locQuery("idIntegracao").AsShort = 2 Then
                            Dim locIntegracaoCPC As New clsSistemaCP
                            locIntegracaoCPC.AnoExercicio = locQuery("dtAnoExercicio").AsShort
                            locIntegracaoCPC.Integrado = True
                            Dim locCaminho = If(Not SULibrary.modSULIB.supAmbienteDesktop(), _
                                                System.IO.Path.Combine(SULibrary.modSULIB.supCaminhoAplicacao(), locIntegracaoCPC.AnoExercicio), _
                                                locQuery("DsCaminho").AsString)
                            locIntegracaoCPC.ArquivoIniPPA = System.IO.Path.Combine(locCaminho, "paODBC.INI")
                            locIntegracaoCPC.NomeBasePPA = supRetornaValorEntradaINI(locIntegracaoCPC.ArquivoIniPPA, "ODBC32", "DATABASE")
                            locIntegracaoCPC.ArquivoIniCPC = System.IO.Path.Combine(locCaminho, "cpODBC.INI")
                            locIntegracaoCPC.NomeBaseCPC = supRetornaValorEntradaINI(locIntegracaoCPC.ArquivoIniCPC, "ODBC32", "DATABASE")
                            locIntegracaoCPC.NrVersao = locQuery("nrVersao").AsInteger
                            glfIntegracaoCP.Add(locIntegracaoCPC)
                        End If
                    End Sub)
            End Using

            'Verifica se é do PR para chamar o inicialize
            Using locQuery As New clsQuery
                locQuery.Append("Select sgUF")
                ' LC reads the state from its own Prefeitura table and uppercases it. With no row,
                ' locUF stays Nothing and MELVIREN is skipped.
                locQuery.Append("  FROM {0}.dbo.Prefeitura", NomeBase)
                locQuery.Open()

                If locQuery.HasRecords Then
                    locUF = locQuery("sgUF").AsString.ToUpper
                End If
            End Using

            If locUF = "PR" Then
                PreencheIntegracaoMELVIREN()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inicializa as configurações da integração com o PP
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subInicializaIntegracoesPP()
        Dim locRecordset As DAORecordset

        glfNivel += 1
        IntegracaoPP.Integrado = True
        IntegracaoPP.ArquivoINI = ArquivoINI
        IntegracaoPP.NomeBase = NomeBase
        IntegracaoPP.Sistema = enuSistemas.PP

        If glfNivel <= QTDE_NIVEIS Then
            IntegracaoPP.InicializaSistema(enuSistemas.PP, glfNivel)
        End If

        'Pesquisa se o PP está integrado com o AF.
        If supCreateRecordset("Select * FROM " & NomeBase & ".dbo.PARAMETROSINTEGRACAOPPAF", 0, glbDatabase, glfDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordset) = 0 Then
            If Not locRecordset.EOF AndAlso locRecordset.Field("idIntegracao").Value = 2 Then
                IntegracaoAF.Integrado = True
                IntegracaoAF.ArquivoINI = locRecordset.Field("dsCaminho").Value & _
                    If(Right(locRecordset.Field("dsCaminho").Value, 1) = "\", "", "\") & "AFCETIL.INI"

                If Not supAmbienteDesktop() Then
                    IntegracaoAF.ArquivoINI = String.Format(supCaminhoAplicacao() & "\") & "AFCETIL.INI"
                End If

                IntegracaoAF.NomeBase = supRetornaValorEntradaINI(IntegracaoAF.ArquivoINI, "ODBC32", "DATABASE")
                IntegracaoAF.Sistema = enuSistemas.AF
                IntegracaoAF.NrVersao = locRecordset.Field("nrVersao").Value
                If glfNivel <= QTDE_NIVEIS And IntegracaoAF.NomeBase <> "" Then
                    IntegracaoAF.InicializaSistema(enuSistemas.AF, glfNivel)
                End If
            End If
            locRecordset.Close()

            'Pesquisa se o PP está integrado com o CM.
            If supCreateRecordset("Select * FROM " & NomeBase & ".dbo.INTEGRAPARAMETROSPPCM", 0, glbDatabase, glfDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordset) = 0 Then
                If Not locRecordset.EOF AndAlso locRecordset.Field("idIntegracao").Value = 2 Then
                    IntegracaoCM.Integrado = True
                    IntegracaoCM.ArquivoINI = locRecordset.Field("dsCaminho").Value & _
                        If(Right(locRecordset.Field("dsCaminho").Value, 1) = "\", "", "\") & "CMCETIL.INI"

                    If Not supAmbienteDesktop() Then
                        IntegracaoCM.ArquivoINI = String.Format(supCaminhoAplicacao() & "\") & "CMCETIL.INI"
                    End If

                    IntegracaoCM.NomeBase = supRetornaValorEntradaINI(IntegracaoCM.ArquivoINI, "ODBC32", "DATABASE")
                    IntegracaoCM.Sistema = enuSistemas.CM
                    IntegracaoCM.NrVersao = locRecordset.Field("nrVersao").Value
                    If glfNivel <= QTDE_NIVEIS Then
                        IntegracaoCM.InicializaSistema(enuSistemas.CM, glfNivel)
                    End If
                End If
                locRecordset.Close()

                'Pesquisa se o CM está integrado com o LC pelo instalador.
                If IntegracaoCM.Integrado AndAlso IntegracaoCM.IntegracaoLC IsNot Nothing Then
                    IntegracaoLC.Integrado = IntegracaoCM.IntegracaoLC.Integrado
                    IntegracaoLC.ArquivoINI = IntegracaoCM.IntegracaoLC.ArquivoINI
                    IntegracaoLC.NomeBase = IntegracaoCM.IntegracaoLC.NomeBase
                    IntegracaoLC.Sistema = enuSistemas.LC
                    IntegracaoLC.NrVersao = IntegracaoCM.IntegracaoLC.NrVersao
                    If IntegracaoLC.Integrado And glfNivel <= QTDE_NIVEIS Then
                        IntegracaoLC.InicializaSistema(enuSistemas.LC, glfNivel)
                    End If
                End If

                'Preenche a lista de IntegracoesCP
                Using locQuery As New clsQuery
                    locQuery.Append("SELECT * FROM {0}.dbo.PARAMETROSINTEGRACAOPPCP", NomeBase)
                    locQuery.Open()
                    locQuery.Iterate(
                        Sub()
                            Dim locIntegracaoCPC As New clsSistemaCP
                            locIntegracaoCPC.AnoExercicio = locQuery("DtExercicio").AsShort
                            locIntegracaoCPC.Integrado = True
                            If supAmbienteDesktop() Then
                                If locQuery("DsCaminhoPA").Null OrElse String.IsNullOrEmpty(locQuery("DsCaminhoPA").AsString) Then
                                    ' On desktop, DsCaminho holds the full path of cpODBC.INI.
                                    ' When DsCaminhoPA is null or empty, the PA path is derived by
                                    ' cutting at CPODBC.INI in any letter case: C:\CP\cpODBC.INI
                                    ' gives C:\CP\PAODBC.INI.
                                    locIntegracaoCPC.ArquivoIniPPA = Mid(locQuery("DsCaminho").AsString, 1, InStr(UCase(locQuery("DsCaminho").AsString), "CPODBC.INI") - 1) & "PAODBC.INI"
                                Else
                                    locIntegracaoCPC.ArquivoIniPPA = locQuery("DsCaminhoPA").AsString
                                End If
                                locIntegracaoCPC.ArquivoIniCPC = locQuery("DsCaminho").AsString
                            Else
                                ' Outside the desktop environment, both INI files are in the
                                ' application folder's year subfolder, the same as for CM and LC.
                                locIntegracaoCPC.ArquivoIniPPA = System.IO.Path.Combine(supCaminhoAplicacao(), locQuery("DtExercicio").AsString, "paODBC.INI")
                                locIntegracaoCPC.ArquivoIniCPC = System.IO.Path.Combine(supCaminhoAplicacao(), locQuery("DtExercicio").AsString, "cpODBC.INI")
                            End If
                            locIntegracaoCPC.NomeBasePPA = supRetornaValorEntradaINI(locIntegracaoCPC.ArquivoIniPPA, "ODBC32", "DATABASE")
                            locIntegracaoCPC.NomeBaseCPC = supRetornaValorEntradaINI(locIntegracaoCPC.ArquivoIniCPC, "ODBC32", "DATABASE")
                            locIntegracaoCPC.NrVersao = locQuery("nrVersao").AsInteger
                            glfIntegracaoCP.Add(locIntegracaoCPC)
                        End Sub)
                End Using

                'Verifica se é do PR para chamar o inicialize
                If LeParametroBaseAtual("UF") = "PR" Then
                    PreencheIntegracaoMELVIREN()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This starts from the path and database saved in PARAMETROSGERAIS. MELVIREN is marked integrated
    ''' only when a non-empty INI folder remains at the end.
    ''' </summary>
    Private Sub PreencheIntegracaoMELVIREN()
        Dim caminhoMELVIREN As New clsCaminhoMELVIREN(LeParametroBaseAtual("CaminhoMELVIREN"),
                                              LeParametroBaseAtual("BaseMELVIREN"))

        ' Outside the desktop environment, the saved folder is ignored and the application folder
        ' is used.
        If Not SULibrary.modSULIB.supAmbienteDesktop Then caminhoMELVIREN.CaminhoIni = SULibrary.modSULIB.supCaminhoAplicacao

        ' When validation fails outside the desktop environment, there is no prompt: a message is
        ' shown and the application is ended. In a console, or when SelecionaCaminhoIniMELVIREN
        ' returns False, MsgInterrupcaoException stops initialisation.
        If Not caminhoMELVIREN.ValidaCaminhoMELVIREN() Then
            If Not SULibrary.modSULIB.supAmbienteDesktop() Then
                If Not caminhoMELVIREN.ValidaCaminhoMELVIREN() Then
                    SULibrary.modSULIB.supSMsgBox("Não foi possível abrir a conexão com a base do MELVIREN a partir do caminho do INI padrão.")
                    SULibrary.modSULIB.supEncerraAplicacao()
                End If
            ElseIf SULibrary.modSULIB.supAmbienteConsole() OrElse Not caminhoMELVIREN.SelecionaCaminhoIniMELVIREN(Me.Sistema.ToString, NOME_CIA) Then
                Throw New MsgInterrupcaoException("Não foi possível abrir a conexão com a base do MELVIREN a partir do caminho gravado nos parâmetros do sistema.")
            End If

            ' A path that passes after the first failed check is saved, so the next start finds it
            ' directly.
            GravaParametrosMELVIREN(caminhoMELVIREN)
        End If

        If Not String.IsNullOrEmpty(caminhoMELVIREN.CaminhoIni) Then
            glfIntegracaoMELVIREN.Integrado = True
            glfIntegracaoMELVIREN.ArquivoINI = IO.Path.Combine(caminhoMELVIREN.CaminhoIni, "MELVIREN.INI")
            glfIntegracaoMELVIREN.NomeBase = caminhoMELVIREN.NomeBase
            glfIntegracaoMELVIREN.Sistema = enuSistemas.MELVIREN
        End If
    End Sub

    ''' <summary>
    ''' Both values are stored in PARAMETROSGERAIS of the current base, where LeParametroBaseAtual
    ''' reads them on the next start.
    ''' </summary>
    Private Sub GravaParametrosMELVIREN(locMELVIREN As clsCaminhoMELVIREN)
        gravaParametroBaseAtual("CaminhoMELVIREN", locMELVIREN.CaminhoIni)
        gravaParametroBaseAtual("BaseMELVIREN", locMELVIREN.NomeBase)
    End Sub

    Private Function LeParametroBaseAtual(ByVal dsChave As String) As String
        Using locQuery As New clsQuery
            locQuery.Append("Select DSVALOR")
            locQuery.Append("  FROM {0}.dbo.PARAMETROSGERAIS", NomeBase)
            ' Quotes are doubled for the SQL literal, and a Nothing key is treated as empty. A
            ' missing key returns String.Empty, not Nothing.
            locQuery.Append(" WHERE DSCHAVE = '{0}'", If(dsChave, String.Empty).Replace("'", "''"))
            locQuery.Open()

            If locQuery.HasRecords Then
                Return locQuery("DSVALOR").AsString
            End If
        End Using
        Return String.Empty
    End Function

    Private Sub gravaParametroBaseAtual(ByVal dsChave As String, ByVal dsValor As String)
        Using locQuery As New clsQuery
            ' Deleting first leaves exactly one row per key after the insert, however many rows
            ' existed before.
            locQuery.Append("DELETE {0}.dbo.PARAMETROSGERAIS", NomeBase)
            locQuery.Append(" WHERE dsChave = '{0}'", If(dsChave, String.Empty).Replace("'", "''"))
            locQuery.Execute()

            locQuery.Clear()
            locQuery.Append(" INSERT INTO {0}.dbo.PARAMETROSGERAIS", NomeBase)
            ' The insert has no column list, so the table's columns must be key first, then value.
            locQuery.Append(" VALUES ('{0}', '{1}')", If(dsChave, String.Empty).Replace("'", "''"), If(dsValor, String.Empty).Replace("'", "''"))
            locQuery.Execute()
        End Using
    End Sub

End Class
