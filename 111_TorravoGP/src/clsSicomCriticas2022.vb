' Collects validation critiques for a TCE/MG payroll remittance in memory, grouped by layout code,
' and reports whether any exist. Inicializa builds the result container and assigns the layout
' codes, so it must run before any other call. Finaliza drops the container. Each ValidarCampos
' method walks a recordset or container for one layout and calls AdicionarCritica for field-level
' problems. The parametrization checks query company tables and call AdicionarCriticaImpeditiva
' for blocking problems. Both adders find or create one row per layout code and append the message
' to a nested container on that row, which callers read through Container, ExisteCritica and
' ExisteCriticaImpeditiva.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class clsSicomCriticas2022
	Implements ISicomCriticas
    ''' <summary>
    ''' Layout codes written into the container's CodigoLayout field. They stay 0 until Inicializa
    ''' sets them, and the matching public properties expose them as the first argument callers pass
    ''' to the adders.
    ''' </summary>
    Private FIELD_IDE As Short
    Private FIELD_PESSOA As Short
    Private FIELD_TEREM As Short
    Private FIELD_FLPGO As Short
    Private FIELD_RESPINF As Short
    Private FIELD_CONSID As Short
    Private FIELD_COMPETENCIA As Short
    Private FIELD_VERBAS As Short
    Private FIELD_VIAP As Short
    Private FIELD_AFAST As Short

    ''' <summary>
    ''' Result store: one row per layout code holding CodigoLayout, nmLayout, Mensagem and two
    ''' nested containers. Criticas holds identificador, nmCampo and mensagem per row, and
    ''' CriticasImpeditivas holds mensagem per row. It is created in Inicializa and set to Nothing
    ''' in Finaliza; PossuiCriticas treats Nothing as having no critiques.
    ''' </summary>
    Private containerXML As SULibrary.clsContainer
    Private containerCriticas As SULibrary.clsContainer

    ''' <summary>
    ''' Competency bounds from the constructor. RubricaEstaValida reads the text before the first
    ''' slash as a month number and also parses the whole string as a date, so the string must
    ''' satisfy both readings.
    ''' </summary>
    Private parDataCompetenciaInicial As String
    Private parDataCompetenciaFinal As String

    ''' <summary>
    ''' Only stores the competency bounds; the container and the layout codes are not ready until
    ''' Inicializa is called.
    ''' </summary>
    Sub New(parDataCompetenciaInicial As String, parDataCompetenciaFinal As String)
        Me.parDataCompetenciaInicial = parDataCompetenciaInicial
        Me.parDataCompetenciaFinal = parDataCompetenciaFinal
    End Sub

    ''' <summary>
    ''' Returns the live result container object itself, so callers see critiques added later; it is
    ''' Nothing before Inicializa and after Finaliza.
    ''' </summary>
    Public ReadOnly Property Container() As SULibrary.clsContainer Implements ISicomCriticas.Container
        Get
            Return containerXML
        End Get
    End Property

    Public ReadOnly Property IDE() As Short Implements ISicomCriticas.IDE
        Get
            Return FIELD_IDE
        End Get
    End Property

    Public ReadOnly Property PESSOA() As Short Implements ISicomCriticas.PESSOA
        Get
            Return FIELD_PESSOA
        End Get
    End Property

    Public ReadOnly Property TEREM() As Short Implements ISicomCriticas.TEREM
        Get
            Return FIELD_TEREM
        End Get
    End Property

    Public ReadOnly Property FLPGO() As Short Implements ISicomCriticas.FLPGO
        Get
            Return FIELD_FLPGO
        End Get
    End Property

    Public ReadOnly Property RESPINF() As Short Implements ISicomCriticas.RESPINF
        Get
            Return FIELD_RESPINF
        End Get
    End Property

    Public ReadOnly Property CONSID() As Short
        Get
            Return FIELD_CONSID
        End Get
    End Property

    ''' <summary>
    ''' COMPETENCIA and VERBAS both hold 7 after Inicializa, so critiques added under either code
    ''' land in the same layout row.
    ''' </summary>
    Public ReadOnly Property COMPETENCIA() As Short
        Get
            Return FIELD_COMPETENCIA
        End Get
    End Property

    Public ReadOnly Property VERBAS() As Short
        Get
            Return FIELD_VERBAS
        End Get
    End Property

    Public ReadOnly Property VIAP() As Short Implements ISicomCriticas.VIAP
        Get
            Return FIELD_VIAP
        End Get
    End Property

    Public ReadOnly Property AFAST() As Short Implements ISicomCriticas.AFAST
        Get
            Return FIELD_AFAST
        End Get
    End Property

    ''' <summary>
    ''' Must run first, because the adders dereference containerXML and every layout code is 0 until
    ''' the assignments below. Calling it again replaces the container, and any earlier critiques
    ''' are lost.
    ''' </summary>
    Public Sub Inicializa() Implements ISicomCriticas.Inicializa
        containerXML = New SULibrary.clsContainer
        containerXML.AddField("CodigoLayout", SULibrary.enuContainerDataType.CONTAINER_INTEGER)
        containerXML.AddField("nmLayout", SULibrary.enuContainerDataType.CONTAINER_STRING)
        containerXML.AddField("Criticas", SULibrary.enuContainerDataType.CONTAINER_OBJECT)
        containerXML.AddField("CriticasImpeditivas", SULibrary.enuContainerDataType.CONTAINER_OBJECT)
        containerXML.AddField("Mensagem", SULibrary.enuContainerDataType.CONTAINER_STRING)

        FIELD_IDE = 1
        FIELD_PESSOA = 2
        FIELD_TEREM = 3
        FIELD_FLPGO = 4
        FIELD_RESPINF = 5
        FIELD_CONSID = 6
        FIELD_COMPETENCIA = 7
        ' Same value as COMPETENCIA, so verba critiques and competency critiques share layout row
        ' 7.
        FIELD_VERBAS = 7
        FIELD_VIAP = 8
        FIELD_AFAST = 9
    End Sub

    ''' <summary>
    ''' Appends one blocking message under a layout. The code relies on LocateWhere leaving the
    ''' matching layout row current, so the Fields calls that follow write into that row. When no
    ''' row matches, a new one is inserted and named, and it gets a fresh CriticasImpeditivas
    ''' container with a single mensagem field; Criticas stays Nothing until AdicionarCritica fills
    ''' it. Repeated calls with the same code append rows to the same nested container in call
    ''' order, which ValidarParametrizacaoObrigatorias uses to place a header before its verba
    ''' lines.
    ''' </summary>
    Sub AdicionarCriticaImpeditiva(ByVal parCdLayout As Short, ByVal parMemCritica As String) Implements ISicomCriticas.AdicionarCriticaImpeditiva
        Dim Criterios As String = "CodigoLayout=" & parCdLayout
        If Not containerXML.LocateWhere(Criterios, True) Then
            containerXML.Insert()

            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)

            containerXML.Fields("CriticasImpeditivas").AsObject = New SULibrary.clsContainer
            containerXML.Fields("Criticas").AsObject = Nothing

            ' The field has to be declared before the first Insert on the nested container,
            ' because the value is written to the new row right after the insert.
            containerXML.Fields("CriticasImpeditivas").AsObject.AddField("mensagem", SULibrary.enuContainerDataType.CONTAINER_STRING)

            containerXML.Fields("CriticasImpeditivas").AsObject.Insert()
            containerXML.Fields("CriticasImpeditivas").AsObject("mensagem").AsString = parMemCritica

        Else
            containerXML.Fields("CriticasImpeditivas").AsObject.Insert()
            containerXML.Fields("CriticasImpeditivas").AsObject("mensagem").AsString = parMemCritica
        End If
    End Sub

    ''' <summary>
    ''' Appends one field-level critique (identifier, field name, message) under a layout, using the
    ''' same find-or-create pattern as AdicionarCriticaImpeditiva. A new layout row gets a Criticas
    ''' container with three string fields. The identifier is typed Object but stored through
    ''' AsString. Single-row layouts such as IDE and TEREM pass an empty identifier.
    ''' </summary>
    Public Sub AdicionarCritica(ByVal parCdLayout As Short, _
                                ByVal identificador As Object, _
                                ByVal parNmCampo As String, _
                                ByVal parMemCritica As String) Implements ISicomCriticas.AdicionarCritica
        Dim Criterios As String

        Criterios = "CodigoLayout=" & parCdLayout
        If Not containerXML.LocateWhere(Criterios, True) Then
            containerXML.Insert()

            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            containerXML.Fields("CriticasParametrizacao").AsObject = Nothing
            containerXML.Fields("Criticas").AsObject = New SULibrary.clsContainer

            containerXML.Fields("Criticas").AsObject.AddField("identificador", SULibrary.enuContainerDataType.CONTAINER_STRING)
            containerXML.Fields("Criticas").AsObject.AddField("nmCampo", SULibrary.enuContainerDataType.CONTAINER_STRING)
            containerXML.Fields("Criticas").AsObject.AddField("mensagem", SULibrary.enuContainerDataType.CONTAINER_STRING)

            containerXML.Fields("Criticas").AsObject.Insert()

            containerXML.Fields("Criticas").AsObject("identificador").AsString = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString = parNmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString = parMemCritica
        Else
            ' A layout row first created by AdicionarCriticaImpeditiva has Criticas set to
            ' Nothing, so a container is attached here before the first insert.
            If containerXML.Fields("Criticas").AsObject Is Nothing Then
                containerXML.Fields("Criticas").AsObject = New SULibrary.clsContainer
            End If

            containerXML.Fields("Criticas").AsObject.Insert()
            containerXML.Fields("Criticas").AsObject("identificador").AsString = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString = parNmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString = parMemCritica
        End If
    End Sub
    ''' <summary>
    ''' Maps a layout code to the display name stored in nmLayout. The cases compare against the
    ''' properties, so before Inicializa every case equals 0 and code 0 matches IDE. A code that
    ''' matches no case leaves the Object return at its default, Nothing.
    ''' </summary>
    Private Function BuscarNomeLayout(ByVal parCdLayout As Short) As Object
        Select Case parCdLayout
            Case IDE
                BuscarNomeLayout = "Identificação da Remessa"
            Case PESSOA
                BuscarNomeLayout = "Pessoas Físicas"
            Case TEREM
                BuscarNomeLayout = "Teto Remuneratório"
            Case FLPGO
                BuscarNomeLayout = "Folha de Pagamento do Órgão"
            Case RESPINF
                BuscarNomeLayout = "Responsável Pelo Envio das Informações"
            Case CONSID
                BuscarNomeLayout = "Considerações"
            ' Code 7 matches here first, so rows created through either COMPETENCIA or VERBAS are
            ' named Competências.
            Case COMPETENCIA
                BuscarNomeLayout = "Competências"
            Case VERBAS
                BuscarNomeLayout = "Verbas"
            Case VIAP
                BuscarNomeLayout = "Vínculos"
            Case AFAST
                BuscarNomeLayout = "Afastamentos"
        End Select
    End Function
    ''' <summary>
    ''' True when at least one layout row exists, whether that row carries ordinary or blocking
    ''' critiques. False when the container is Nothing, that is before Inicializa or after Finaliza.
    ''' </summary>
    Public Function PossuiCriticas() As Boolean Implements ISicomCriticas.PossuiCriticas
        If Not containerXML Is Nothing Then
            PossuiCriticas = containerXML.Count > 0
        Else
            PossuiCriticas = False
        End If
    End Function
    ''' <summary>
    ''' Checks the company setup needed before a remittance and records each gap as a blocking
    ''' critique. With a positive parcdEmpresa, the organ and responsible checks are skipped and
    ''' counted as present, and only competencies and cargos are checked. With 0 or less,
    ''' glbCdEmpresa is used and the organ, the responsible for every month of the period,
    ''' competencies and cargos are all checked. Verbas paid or discounted in parDtCompetencia
    ''' without a TCE nature are then listed. The result is True only when every check passed.
    ''' </summary>
    Public Function ValidarParametrizacaoObrigatorias(parcdEmpresa As Integer, parDtCompetencia As String, parDtCompetenciaFinal As String, _
                                                      Optional parStringVerbasTCE As String = "", Optional parStringVerbasTCETODOS As String = "", _
                                                      Optional parStringVerbasFFCompetencia As String = "", _
                                                      Optional parStringVerbasDescontoTCE As String = "", Optional parStringVerbasDescontoTCETODOS As String = "", _
                                                       Optional parStringVerbasDescontoFFCompetencia As String = "") As Boolean Implements ISicomCriticas.ValidarParametrizacaoObrigatorias

        Dim ExisteEmpresa As Boolean
        Dim ExisteResponsavel As Boolean
        Dim ExisteCompetencia As Boolean
        Dim ExisteCargo As Short
        Dim ExisteVerba As Boolean
        ' Company code quoted in the verba messages: the argument when it is positive, otherwise
        ' glbCdEmpresa.
        Dim CdEmpresa As Short

        ' Positive company argument: the organ and the responsible person are taken as present
        ' without querying.
        If parcdEmpresa > 0 Then
            CdEmpresa = parcdEmpresa
            ExisteCompetencia = ValidarParametrizacaoCompetencia()
            If Not ExisteCompetencia Then
                AdicionarCriticaImpeditiva(COMPETENCIA, "As competências (empresa " & parcdEmpresa & ") não foram parametrizadas.")
            End If

            ExisteEmpresa = True
            ExisteResponsavel = True

            ExisteCargo = ValidarParametrizacaoCargo(parDtCompetencia)
        Else
            CdEmpresa = glbCdEmpresa
            ExisteEmpresa = ValidarParametrizacaoOrgao()
            If Not ExisteEmpresa Then
                AdicionarCriticaImpeditiva(IDE, "O órgão (empresa " & glbCdEmpresa & ") não foi parametrizado.")
            End If

            ExisteResponsavel = ValidarParametrizacaoResponsavel(parDtCompetencia, parDtCompetenciaFinal)
            ExisteCompetencia = ValidarParametrizacaoCompetencia()
            If Not ExisteCompetencia Then
                AdicionarCriticaImpeditiva(COMPETENCIA, "As competências (empresa " & glbCdEmpresa & ") não foram parametrizadas.")
            End If

            ExisteCargo = ValidarParametrizacaoCargo(parDtCompetencia)
        End If
        ' Starts True and is cleared by either verba list below when that list returns any row.
        ExisteVerba = True


        ' For each list, one header critique naming the month and the year is written first,
        ' followed by one line per verba with the code padded to four digits. For example, verba
        ' 15 becomes 'Verba 0015 - ' followed by the trimmed description.
        ' AdicionarCriticaImpeditiva appends in order, so the header precedes its verbas in
        ' CriticasImpeditivas.
        Dim snpVerbasProventos As VBLibrary.DAORecordset = ValidarParametrizacaoVerbasProventosLista(parDtCompetencia)
        If Not snpVerbasProventos.EOF Then
            AdicionarCriticaImpeditiva(VERBAS, "As verbas abaixo foram pagas na competência " & Trim(MesExtenso(Format6(parDtCompetencia, "MM"))) & "/" & Format6(parDtCompetencia, "YYYY") & " (empresa " & CdEmpresa & ") e não foram parametrizadas.")
            ExisteVerba = False
        End If
        ' Runs zero times for an empty list, so in that case neither a header nor any verba lines
        ' are added.
        Do While Not snpVerbasProventos.EOF
            AdicionarCriticaImpeditiva(VERBAS, "Verba " & Format6(snpVerbasProventos("cdVerba").Value, "0000") & " - " & Trim(snpVerbasProventos("dsVerba").Value))
            snpVerbasProventos.MoveNext()
        Loop
        ' Closed after the loop reaches EOF, before the discount query opens its own recordset.
        snpVerbasProventos.Close()


        ' Same pattern for discount verbas. A second header is written if any are found, so both
        ' lists can appear under layout 7.
        Dim snpVerbasDesconto As VBLibrary.DAORecordset = ValidarParametrizacaoVerbasDescontosLista(parDtCompetencia)
        If Not snpVerbasDesconto.EOF Then
            AdicionarCriticaImpeditiva(VERBAS, "As verbas abaixo foram descontadas na competência " & Trim(MesExtenso(Format6(parDtCompetencia, "MM"))) & "/" & Format6(parDtCompetencia, "YYYY") & " (empresa " & CdEmpresa & ") e não foram parametrizadas.")
            ExisteVerba = False
        End If
        Do While Not snpVerbasDesconto.EOF
            AdicionarCriticaImpeditiva(VERBAS, "Verba " & Format6(snpVerbasDesconto("cdVerba").Value, "0000") & " - " & Trim(snpVerbasDesconto("dsVerba").Value))
            snpVerbasDesconto.MoveNext()
        Loop
        snpVerbasDesconto.Close()

        ' ExisteCargo is a Short holding the converted Boolean (-1 or 0). The And chain therefore
        ' yields a non-zero value, read as True, only when all five checks are True.
        ValidarParametrizacaoObrigatorias = ExisteEmpresa And ExisteResponsavel And ExisteCompetencia And ExisteVerba And ExisteCargo
    End Function
    ''' <summary>
    ''' True when TCMG_ORGAO has at least one row. Any row counts, because the query does not filter
    ''' by company. The function stays False if the query cannot be opened.
    ''' </summary>
    Private Function ValidarParametrizacaoOrgao() As Boolean
        Dim sSQL As String
        Dim snpParametriacao As VBLibrary.DAORecordset

        sSQL = "SELECT * FROM TCMG_ORGAO"
        ValidarParametrizacaoOrgao = False
        If (Not supCreateRecordset(sSQL, enuTipoConexao.Empresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpParametriacao)) = 0 Then
            ValidarParametrizacaoOrgao = Not snpParametriacao.EOF
            snpParametriacao.Close()
        End If
    End Function
    ''' <summary>
    ''' Walks the period one month at a time, from parDtCompetencia to parDtCompetenciaFinal
    ''' inclusive. For each month it queries TCMG_RESPONSAVEL for a row whose validity range
    ''' contains that date. For a three-month period, three queries run, and each month without a
    ''' responsible adds its own blocking critique under RESPINF. The return value is the result of
    ''' the last month queried, and a failed query ends the loop early.
    ''' </summary>
    Private Function ValidarParametrizacaoResponsavel(parDtCompetencia As String, parDtCompetenciaFinal As String) As Boolean
        Dim snpParametriacao As VBLibrary.DAORecordset

        Dim dtCompetencia As String = parDtCompetencia
        ValidarParametrizacaoResponsavel = False

        ' The string comparison is valid because yyyymm is fixed-width, so lexical order matches
        ' chronological order.
        Do While Format6(dtCompetencia, "yyyymm") <= Format6(parDtCompetenciaFinal, "yyyymm")
            If (Not supCreateRecordset("SELECT * FROM TCMG_RESPONSAVEL R " &
                                  "WHERE #" & Format6(dtCompetencia, "mm/dd/yyyy") & "# BETWEEN R.DT_INICIO_VIGENCIA AND R.DT_FINAL_VIGENCIA " &
                                  " ORDER BY DT_INICIO_VIGENCIA DESC", enuTipoConexao.Empresa, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, _
                                  snpParametriacao)) = 0 Then

                ValidarParametrizacaoResponsavel = Not snpParametriacao.EOF
                If Not ValidarParametrizacaoResponsavel Then

                    AdicionarCriticaImpeditiva(RESPINF, "O responsável (data " & Format6(dtCompetencia, "mm/yyyy") & ") não foi parametrizado.")
                End If
                snpParametriacao.Close()
            Else
                Exit Do
            End If
            ' Moves to the next month, so the loop ends once the yyyymm value passes the final
            ' competency.
            dtCompetencia = DateAdd6("m", 1, dtCompetencia)
        Loop
    End Function
    ''' <summary>
    ''' True when TCMG_COMPETENCIA has any row, regardless of company or period.
    ''' </summary>
    Private Function ValidarParametrizacaoCompetencia() As Boolean
        Dim sSQL As String
        Dim snpParametriacao As VBLibrary.DAORecordset

        sSQL = "SELECT * FROM TCMG_COMPETENCIA"
        ValidarParametrizacaoCompetencia = False
        If (Not supCreateRecordset(sSQL, enuTipoConexao.Empresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpParametriacao)) = 0 Then
            ValidarParametrizacaoCompetencia = Not snpParametriacao.EOF
            snpParametriacao.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the distinct income verbas (category P or V) with FICHAFINANCEIRA entries dated
    ''' exactly on the competency and no TCMG_VERBA row carrying a nature code. COALESCE turns a
    ''' null CD_NATUREZA_RUBRICA into -1, which fails the '&gt; -1' test. So a TCMG_VERBA row with a
    ''' null nature still leaves the verba listed, while a nature of 0 or higher excludes it. The
    ''' caller reads EOF on the result and closes it.
    ''' </summary>
    Private Function ValidarParametrizacaoVerbasProventosLista(parDtCompetencia As String) As Object
        Dim sSQL As String
        Dim snpParametriacao As VBLibrary.DAORecordset

        sSQL = "Select Distinct V.CdVerba, V.dsVerba From FICHAFINANCEIRA FF" & _
               " Inner Join Verba V ON (V.CdVerba = FF.cdVerba )" & _
               " Where FF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "#" & _
               " And V.TpCategoria IN ('P','V')" & _
               " And FF.cdVerba NOT IN (Select TV.CD_VERBA From TCMG_VERBA TV Where TV.CD_VERBA = V.cdVerba and COALESCE(CD_NATUREZA_RUBRICA,-1) > -1)"

        If supConsultaSQL(sSQL, enuTipoConexao.Empresa, glbDatabaseEmpresaODBC, snpParametriacao) Then
            ValidarParametrizacaoVerbasProventosLista = snpParametriacao
        End If
    End Function

    ''' <summary>
    ''' Same query restricted to discount verbas (TpCategoria 'D'). It uses the same nature rule,
    ''' and the caller closes the returned recordset in the same way.
    ''' </summary>
    Private Function ValidarParametrizacaoVerbasDescontosLista(parDtCompetencia As String) As Object
        Dim sSQL As String
        Dim snpParametriacao As VBLibrary.DAORecordset

        sSQL = "Select Distinct V.CdVerba, V.dsVerba From FICHAFINANCEIRA FF" & _
               " Inner Join Verba V ON (V.CdVerba = FF.cdVerba)" & _
               " Where FF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "#" & _
               " And V.TpCategoria = 'D'" & _
               " And FF.cdVerba NOT IN (Select TV.CD_VERBA From TCMG_VERBA TV Where TV.CD_VERBA = V.cdVerba and COALESCE(CD_NATUREZA_RUBRICA,-1) > -1)"

        If supConsultaSQL(sSQL, enuTipoConexao.Empresa, glbDatabaseEmpresaODBC, snpParametriacao) Then
            ValidarParametrizacaoVerbasDescontosLista = snpParametriacao
        End If
    End Function
    ''' <summary>
    ''' Validates only the first row of the identification recordset. Each field counts as missing
    ''' when it trims to empty or equals 0. Each miss adds one IDE critique with an empty
    ''' identifier, since the layout has a single row.
    ''' </summary>
    Public Sub ValidarCamposIDE(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposIDE
        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If

        If Trim(Snpdados("codIdentificador").Value) = "" Or Snpdados("codIdentificador").Value = 0 Then
            AdicionarCritica(IDE, "", "Código do Município TCE/MG", "Código do Município TCE/MG não foi informado")
        End If
        If Trim(Snpdados("cnpj").Value) = "" Or Snpdados("cnpj").Value = 0 Then
            AdicionarCritica(IDE, "", "Número do CNPJ do Município", "Número do CNPJ do Município não foi informado")
        End If
        If Trim(Snpdados("codOrgao").Value) = "" Or Snpdados("codOrgao").Value = 0 Then
            AdicionarCritica(IDE, "", "Código do órgão", "Código do órgão não foi informado")
        End If
        If Trim(Snpdados("tipoOrgao").Value) = "" Or Snpdados("tipoOrgao").Value = 0 Then
            AdicionarCritica(IDE, "", "Tipo do órgão", "Tipo do órgão não foi informado")
        End If
        If Trim(Snpdados("exercicioReferencia").Value) = "" Or Snpdados("exercicioReferencia").Value = 0 Then
            AdicionarCritica(IDE, "", "Exercício de referência dos arquivos do folha de pagamento", "Exercício de referência dos arquivos do folha de pagamento não foi informado")
        End If
        If Trim(Snpdados("mesReferencia").Value) = "" Or Snpdados("mesReferencia").Value = 0 Then
            AdicionarCritica(IDE, "", "Mês de referência dos arquivos do folha de pagamento", "Mês de referência dos arquivos do folha de pagamento não foi informado")
        End If
        ' The generation date is missing when the reformatted value is not a date, when the text
        ' is blank or when the value is null; any one of these adds the critique.
        If Not IsDate6(FormatDateTime(CDate(Snpdados("dataGeracao").Value))) Or Trim(Snpdados("dataGeracao").Value) = "" Or IsNull6(Snpdados("dataGeracao").Value) Then
            AdicionarCritica(IDE, "", "Data de geração do arquivo", "Data de geração do arquivo não foi informado")
        End If
        If Trim(Snpdados("codControleRemessa").Value) = "" Or Snpdados("codControleRemessa").Value = 0 Then
            AdicionarCritica(IDE, "", "Código de controle externo da remessa", "Código de controle externo da remessa não foi informado")
        End If
    End Sub
    ''' <summary>
    ''' Person check that is not bound to the interface. It tests numCPF for blank or zero instead
    ''' of nroDocumento, skips the duplicate lookup and skips the semicolon test on the name. Rows
    ''' whose tipoDocumento is 2 are skipped entirely, and every other row is identified as
    ''' 'cdEmpresa-nome'.
    ''' </summary>
    Public Sub ISicomCriticas_ValidarCamposPESSOANova(ByVal Snpdados As VBLibrary.DAORecordset)
        Dim Identificador As String = ""


        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
            Do While Not Snpdados.EOF
                If Not Snpdados("tipoDocumento").Value = 2 Then
                    Identificador = Snpdados("cdEmpresa").Value & "-" & _
                                    Snpdados("nome").Value

                    If Trim(Snpdados("tipoRegistro").Value) = "" Or _
                       Snpdados("tipoRegistro").Value = 0 Then
                        AdicionarCritica(PESSOA, Identificador, "Tipo do registro", "Tipo do registro não foi informado")
                    End If
                    If Trim(Snpdados("tipoDocumento").Value) = "" Or _
                       Snpdados("tipoDocumento").Value = 0 Then
                        AdicionarCritica(PESSOA, Identificador, "Tipo do documento", "Tipo do documento não foi informado")
                    End If

                    If Trim(Snpdados("numCPF").Value) = "" Or _
                       Snpdados("numCPF").Value = 0 Then
                        AdicionarCritica(PESSOA, Identificador, "CPF", "CPF não foi informado")
                    End If

                    If Trim(Snpdados("nome").Value) = "" Then
                        AdicionarCritica(PESSOA, Identificador, "Nome da pessoa física", "Nome da pessoa física não foi informado")
                    End If

                    If Trim(Snpdados("indSexo").Value) = "" Then
                        AdicionarCritica(PESSOA, Identificador, "Sexo da pessoa", "O sexo do servidor/pensionista não foi informado")
                    End If
                    If Not IsDate6(Snpdados("dataNascimento").Value) Or Trim(Snpdados("dataNascimento").Value) = "" Or IsNull6(Snpdados("dataNascimento").Value) Then
                        AdicionarCritica(PESSOA, Identificador, "Data de nascimento da pessoa", "Data de nascimento da pessoa não foi informada")
                    End If

                End If

                Snpdados.MoveNext()
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Walks every person row and identifies each as 'cdEmpresa-nome'; for example, company 1 and a
    ''' name N give '1-N'. Rows with tipoDocumento 2 are skipped entirely, so none of their fields
    ''' are checked. The other rows are tested for record type, document type, document number,
    ''' name, sex and birth date.
    ''' </summary>
    Public Sub ValidarCamposPESSOA(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposPESSOA
        Dim Identificador As String = ""


        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
            Do While Not Snpdados.EOF
                If Not Snpdados("tipoDocumento").Value = 2 Then
                    Identificador = Snpdados("cdEmpresa").Value & "-" & _
                                    Snpdados("nome").Value

                    If Trim(Snpdados("tipoRegistro").Value) = "" Or _
                       Snpdados("tipoRegistro").Value = 0 Then
                        AdicionarCritica(PESSOA, Identificador, "Tipo do registro", "Tipo do registro não foi informado")
                    End If
                    If Trim(Snpdados("tipoDocumento").Value) = "" Or _
                       Snpdados("tipoDocumento").Value = 0 Then
                        AdicionarCritica(PESSOA, Identificador, "Tipo do documento", "Tipo do documento não foi informado")
                    End If
                    ' A blank document number is reported only if PESSOA does not already hold a
                    ' critique with this identifier and field name. Two rows sharing company and
                    ' name therefore produce one critique, not two.
                    If Trim(Snpdados("nroDocumento").Value) = "" Then

                        If ISicomCriticas_ExisteCriticaCPF(PESSOA, "Número do documento da pessoa", Identificador) = False Then

                            AdicionarCritica(PESSOA, Identificador, "Número do documento da pessoa", "Número do documento da pessoa não foi informado")
                        End If
                    End If
                    If Trim(Snpdados("nome").Value) = "" Then
                        AdicionarCritica(PESSOA, Identificador, "Nome da pessoa física", "Nome da pessoa física não foi informado")
                    End If
                    ' Tested independently of the blank test, so a name containing a semicolon
                    ' adds its own critique under the same field name.
                    If InStr(Snpdados("nome").Value, ";") > 0 Then
                        AdicionarCritica(PESSOA, Identificador, "Nome da pessoa física", "Nome da pessoa física possui (;)")
                    End If

                    If Trim(Snpdados("indSexo").Value) = "" Then
                        AdicionarCritica(PESSOA, Identificador, "Sexo da pessoa", "O sexo do servidor/pensionista não foi informado")
                    End If
                    ' The birth date counts as missing when it is not a date, when it is blank or
                    ' when it is null.
                    If Not IsDate6(Snpdados("dataNascimento").Value) Or Trim(Snpdados("dataNascimento").Value) = "" Or IsNull6(Snpdados("dataNascimento").Value) Then
                        AdicionarCritica(PESSOA, Identificador, "Data de nascimento da pessoa", "Data de nascimento da pessoa não foi informada")
                    End If

                End If

                Snpdados.MoveNext()
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Only the first row is checked; a blank or zero ceiling value adds one TEREM critique with an
    ''' empty identifier.
    ''' </summary>
    Public Sub ValidarCamposTEREM(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposTEREM
        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If

        If Trim(Snpdados("vlrParaTeto").Value) = "" Or Snpdados("vlrParaTeto").Value = 0 Then
            AdicionarCritica(TEREM, "", "Valor para o teto remuneratório", "Valor para o teto remuneratório não foi informado")
        End If
    End Sub
    ''' <summary>
    ''' Extended ceiling check that is not bound to the interface. Besides the value, it requires
    ''' tipoRegistro, the law number NR_LEI_TETO (blank or zero counts as missing) and the
    ''' publication date DT_PUBLICACAO_LEI (blank counts as missing). All four are read from the
    ''' first row.
    ''' </summary>
    Public Sub ISicomCriticas_ValidarCamposTEREM2019(ByVal Snpdados As VBLibrary.DAORecordset)

        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If

        If Trim(Snpdados("tipoRegistro").Value) = "" Or Snpdados("tipoRegistro").Value = 0 Then
            AdicionarCritica(TEREM, "", "Tipo do registro", "Tipo do registro não foi informado")
        End If

        If Trim(Snpdados("vlrParaTeto").Value) = "" Or Snpdados("vlrParaTeto").Value = 0 Then
            AdicionarCritica(TEREM, "", "Valor para o teto remuneratório", "Valor para o teto remuneratório não foi informado")
        End If

        If Trim(Snpdados("NR_LEI_TETO").Value) = "" Or Snpdados("NR_LEI_TETO").Value = 0 Then
            AdicionarCritica(TEREM, "", "Valor para o número da lei", "Valor para o número da lei não foi informado")
        End If

        If Trim(Snpdados("DT_PUBLICACAO_LEI").Value) = "" Then
            AdicionarCritica(TEREM, "", "Valor para a data publicação da lei", "Valor para a data publicação da lei não foi informada")
        End If
    End Sub

    ''' <summary>
    ''' Validates payroll rows grouped by contract. The identifier pads company to 4, registration
    ''' to 7 and contract to 2 digits, so company 1, registration 1234 and contract 1 give
    ''' '0001-0001234/01'. Only the first row of each run of equal identifiers is validated, so each
    ''' contract is checked once only if the recordset is ordered by contract.
    ''' indSituacaoServidorPensionista decides which fields apply: situation 3 demands the pension
    ''' data and skips the cargo data, situation 1 reads the *Inativo cargo columns, and other
    ''' values read the active ones.
    ''' </summary>
    Public Sub ValidarCamposFLPGO(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposFLPGO
        Dim Identificador As String = ""
        Dim IdentificadorAnt As String = ""

        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If

        Do While Not Snpdados.EOF
            Identificador = Format6(Snpdados("cdEmpresa").Value, "0000") & "-" & Format6(Snpdados("cdMatricula").Value, "0000000") & "/" & Format6(Snpdados("sqContrato").Value, "00")
            ' Consecutive rows of the same contract are skipped; IdentificadorAnt holds the key of
            ' the last validated contract.
            If Identificador <> IdentificadorAnt Then
                IdentificadorAnt = Format6(Snpdados("cdEmpresa").Value, "0000") & "-" & Format6(Snpdados("cdMatricula").Value, "0000000") & "/" & Format6(Snpdados("sqContrato").Value, "00")
                ' The regime is tested both raw and trimmed, and either one being empty adds the
                ' critique.
                If Snpdados("regime").Value = "" Or Trim(Snpdados("regime").Value) = "" Then
                    AdicionarCritica(FLPGO, Identificador, "Sigla que informa qual o tipo de regime", "Sigla que informa qual o tipo de regime não foi informada")
                End If

                If Snpdados("indSituacaoServidorPensionista").Value = "" Or Trim(Snpdados("indSituacaoServidorPensionista").Value) = "" Then
                    AdicionarCritica(FLPGO, Identificador, "Servidor público ou Pensionista", "Tipo de Situação não foi informado")
                    ' Ends the whole validation, not just this row, so rows after a contract with
                    ' a blank situation are not checked.
                    Exit Sub
                Else
                    ' Situation 3 requires the instituidor CPF (null, blank or zero counts as
                    ' missing), the death date (null or blank) and the dependency type (null). Any
                    ' other situation must leave the CPF null, the death date null or blank, and
                    ' the dependency type null or 0.
                    If CInt(Snpdados("indSituacaoServidorPensionista").Value) = 3 Then
                        If IsNull(Snpdados("nrCPFInstituidor").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Número do CPF do instituidor da pensão", "Número do CPF do instituidor da pensão não foi informado.")
                        ElseIf Trim(Snpdados("nrCPFInstituidor").Value) = "" Or Snpdados("nrCPFInstituidor").Value = 0 Then
                            AdicionarCritica(FLPGO, Identificador, "Número do CPF do instituidor da pensão", "Número do CPF do instituidor da pensão não foi informado.")
                        End If
                        If IsNull(Snpdados("datObitoInstituidor").Value) Or Trim(Snpdados("datObitoInstituidor").Value) = "" Then
                            AdicionarCritica(FLPGO, Identificador, "Data de óbito do instituidor", "Data de óbito do instituidor não foi informada para o Pensionista.")
                        End If
                        If IsNull(Snpdados("tipoDependencia").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Tipo de dependência do Pensionista", "Tipo de dependência do Pensionista não foi informada.")
                        End If
                    Else
                        If Not IsNull(Snpdados("nrCPFInstituidor").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Número do CPF do instituidor da pensão", "Preencher somente se o indicador da situação for igual a P - Pensionista.")
                        End If
                        If Not IsNull(Snpdados("datObitoInstituidor").Value) Then
                            If Trim(Snpdados("datObitoInstituidor").Value) <> "" Then
                                AdicionarCritica(FLPGO, Identificador, "Data de óbito do instituidor", "Preencher somente se o indicador da situação for igual a P - Pensionista")
                            End If
                        End If
                        If Not IsNull(Snpdados("tipoDependencia").Value) Then
                            If Snpdados("tipoDependencia").Value <> 0 Then
                                AdicionarCritica(FLPGO, Identificador, "Tipo de dependência do Pensionista", "Tipo de dependência do Pensionista foi informada para situação:" & Snpdados("indSituacaoServidorPensionista").Value & ".")
                            End If
                        End If
                    End If
                End If

                ' Situations 1 and 3 need a valid grant date for the retirement or the pension.
                If CInt(Snpdados("indSituacaoServidorPensionista").Value) = 1 OrElse CInt(Snpdados("indSituacaoServidorPensionista").Value) = 3 Then
                    If Not IsDate6(Snpdados("DATCONCESSAOAPOSENTADORIAPENSAO").Value) Then
                        AdicionarCritica(FLPGO, Identificador, "Situação do Servidor Inativo ou Pensionista", "Data de concessão da aposentadoria ou da pensão não foi informada")
                    End If
                End If


                ' For non-pension rows, the cargo description comes from dscCargoInativo when the
                ' situation is 1 and from dscCargo otherwise. Null or blank counts as missing, and
                ' a semicolon is reported as a separate critique.
                If CInt(Snpdados("indSituacaoServidorPensionista").Value) <> 3 Then
                    If CInt(Snpdados("indSituacaoServidorPensionista").Value) = 1 Then
                        If IsNull(Snpdados("dscCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada para funcionário inativo")
                        Else
                            If Trim(Snpdados("dscCargoInativo").Value) = "" Then
                                AdicionarCritica(FLPGO, Identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada para funcionário inativo")
                            End If

                            If InStr(Snpdados("dscCargoInativo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, Identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo possui (;) para funcionário inativo")
                            End If
                        End If
                    Else
                        If IsNull(Snpdados("dscCargo").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada")
                        Else
                            If Trim(Snpdados("dscCargo").Value) = "" Then
                                AdicionarCritica(FLPGO, Identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada")
                            End If

                            If InStr(Snpdados("dscCargo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, Identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo possui (;)")
                            End If
                        End If
                    End If
                End If

                ' Same situation split for the cargo code, where null or 0 counts as missing.
                If CInt(Snpdados("indSituacaoServidorPensionista").Value) <> 3 Then
                    If CInt(Snpdados("indSituacaoServidorPensionista").Value) = 1 Then
                        If IsNull(Snpdados("codCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada para funcionário inativo")
                        ElseIf Snpdados("codCargoInativo").Value = 0 Then
                            AdicionarCritica(FLPGO, Identificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada para funcionário inativo")
                        End If
                    Else
                        If IsNull(Snpdados("codCargo").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada")
                        ElseIf Snpdados("codCargo").Value = 0 Then
                            AdicionarCritica(FLPGO, Identificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada")
                        End If
                    End If
                End If

                ' Cargo type: null or 0 counts as missing. A non-null, non-zero value is then also
                ' tested for blank text and for semicolons.
                If CInt(Snpdados("indSituacaoServidorPensionista").Value) <> 3 Then
                    If CInt(Snpdados("indSituacaoServidorPensionista").Value) = 1 Then
                        ' OrElse stops at a null value, so the comparison with 0 runs only on
                        ' non-null values.
                        If IsNull(Snpdados("sglCargoInativo").Value) OrElse Snpdados("sglCargoInativo").Value = 0 Then
                            AdicionarCritica(FLPGO, Identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada para funcionário inativo")
                        Else
                            If Trim(Snpdados("sglCargoInativo").Value) = "" OrElse Snpdados("sglCargoInativo").Value = 0 Then
                                AdicionarCritica(FLPGO, Identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada para funcionário inativo")
                            End If

                            If InStr(Snpdados("sglCargoInativo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, Identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo possui (;) para funcionário inativo")
                            End If
                        End If
                    Else
                        If IsNull(Snpdados("sglCargo").Value) OrElse Snpdados("sglCargo").Value = 0 Then
                            AdicionarCritica(FLPGO, Identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada")
                        Else
                            If Trim(Snpdados("sglCargo").Value) = "" Then
                                AdicionarCritica(FLPGO, Identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada")
                            End If

                            If InStr(Snpdados("sglCargo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, Identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo possui (;)")
                            End If
                        End If
                    End If
                End If

                ' Cargo type 6 requires the agent description in dscAPO. This runs for every
                ' situation, pensions included.
                If Not IsNull(Snpdados("sglCargo").Value) Then
                    If Snpdados("sglCargo").Value = 6 Then
                        If IsNull(Snpdados("dscAPO").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente políticonão foi informada")
                        Else
                            If Trim(Snpdados("dscAPO").Value) = "" Then
                                AdicionarCritica(FLPGO, Identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente político não foi informada")
                            End If
                            If InStr(Snpdados("dscAPO").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, Identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente possui (;)")
                            End If
                        End If
                    End If
                End If

                ' Same rule for the inactive columns: inactive cargo type 6 requires
                ' dscAPOInativo.
                If Not IsNull(Snpdados("sglCargoInativo").Value) Then
                    If Snpdados("sglCargoInativo").Value = 6 Then
                        If IsNull(Snpdados("dscAPOInativo").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente políticonão foi informada para funcionário inativo")
                        Else
                            If Trim(Snpdados("dscAPOInativo").Value) = "" Then
                                AdicionarCritica(FLPGO, Identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente político não foi informada para funcionário inativo")
                            End If
                            If InStr(Snpdados("dscAPOInativo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, Identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente possui (;) para funcionário inativo")
                            End If
                        End If
                    End If
                End If

                ' Requirement code, read from reqCargoInativo for situation 1 and from reqCargo
                ' otherwise; null or 0 counts as missing.
                If CInt(Snpdados("indSituacaoServidorPensionista").Value) <> 3 Then
                    If CInt(Snpdados("indSituacaoServidorPensionista").Value) = 1 Then
                        If IsNull(Snpdados("reqCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado para funcionário inativo")
                        ElseIf Snpdados("reqCargoInativo").Value = 0 Then
                            AdicionarCritica(FLPGO, Identificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado funcionário inativo")
                        End If
                    Else
                        If IsNull(Snpdados("reqCargo").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado")
                        ElseIf Snpdados("reqCargo").Value = 0 Then
                            AdicionarCritica(FLPGO, Identificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado")
                        End If
                    End If
                End If

                ' Requirement 4 needs a non-blank nature description without semicolons, and the
                ' inactive columns below follow the same rule.
                If Snpdados("reqCargo").Value = 4 Then
                    If IsNull(Snpdados("dscReqCargo").Value) Then
                        AdicionarCritica(FLPGO, Identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado")
                    Else
                        If Trim(Snpdados("dscReqCargo").Value) = "" Then
                            AdicionarCritica(FLPGO, Identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado")
                        End If
                        If InStr(Snpdados("dscReqCargo").Value, ";") > 0 Then
                            AdicionarCritica(FLPGO, Identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo possui (;)")
                        End If
                    End If
                End If
                If Not IsNull(Snpdados("reqCargoInativo").Value) Then
                    If Snpdados("reqCargoInativo").Value = 4 Then
                        If IsNull(Snpdados("dscReqCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado para funcionário inativo")
                        Else
                            If Trim(Snpdados("dscReqCargoInativo").Value) = "" Then
                                AdicionarCritica(FLPGO, Identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado para funcionário inativo")
                            End If
                            If InStr(Snpdados("dscReqCargoInativo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, Identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo possui (;) para funcionário inativo")
                            End If
                        End If
                    End If
                End If

                ' Lotação is required for every situation except 3.
                If CInt(Snpdados("indSituacaoServidorPensionista").Value) <> 3 Then
                    If IsNull(Snpdados("dscLotacao").Value) Then
                        AdicionarCritica(FLPGO, Identificador, "Descrição da lotação", "Descrição da lotação não foi informada")
                    Else
                        If Trim(Snpdados("dscLotacao").Value) = "" Then
                            AdicionarCritica(FLPGO, Identificador, "Descrição da lotação", "Descrição da lotação não foi informada")
                        End If
                        If InStr(Snpdados("dscLotacao").Value, ";") > 0 Then
                            AdicionarCritica(FLPGO, Identificador, "Descrição da lotação", "Descrição da lotação possui (;)")
                        End If
                    End If
                End If


                ' Every situation except 2 runs the classroom check, which adds blocking critiques
                ' under FLPGO rather than field critiques.
                If CInt(Snpdados("indSituacaoServidorPensionista").Value) <> 2 Then
                    ISicomCriticaNaoProfessor(Snpdados("cdMatricula").Value, Snpdados("sqContrato").Value)
                End If

                ' The remaining checks, the rubric check included, run only when sglCargo is not
                ' null, so rows without an active cargo type skip all of them.
                If Not IsNull(Snpdados("sglCargo").Value) Then
                    If CInt(Snpdados("indSituacaoServidorPensionista").Value) <> 2 Then

                        ' Weekly workload is required unless the situation is 2 or the cargo type
                        ' is 6; null or 0 counts as missing.
                        If Snpdados("sglCargo").Value <> 6 Then
                            If IsNull(Snpdados("vlrCargaHorariaSemanal").Value) Then
                                AdicionarCritica(FLPGO, Identificador, "Valor da carga horária", "Valor da carga horária não foi informado")
                            ElseIf Snpdados("vlrCargaHorariaSemanal").Value = 0 Then
                                AdicionarCritica(FLPGO, Identificador, "Valor da carga horária", "Valor da carga horária não foi informado")
                            End If
                        End If

                    End If

                    ' The exercise date is required except for situation 3, and null and non-date
                    ' values produce the same message.
                    If CInt(Snpdados("indSituacaoServidorPensionista").Value) <> 3 Then
                        If IsNull(Snpdados("DATEFETEXERCICIO").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Data de exercício no cargo", "Data de exercício no cargo não foi informado")
                        ElseIf Not IsDate6(Snpdados("DATEFETEXERCICIO").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Data de exercício no cargo", "Data de exercício no cargo não foi informado")
                        End If
                    End If

                    ' Cargo types 2 and 3 need a valid date of entry into the commissioned post.
                    If (Snpdados("sglCargo").Value = 2 Or Snpdados("sglCargo").Value = 3) Then
                        If Not IsDate6(Snpdados("datComissionado").Value) Then
                            AdicionarCritica(FLPGO, Identificador, "Data de ingresso no cargo comissionado", "Data de ingresso no cargo comissionado não foi informada")
                        End If
                    End If

                    ' A positive net remuneration requires a net balance nature that is neither
                    ' null nor zero. A null or non-positive remuneration skips this check.
                    If Not IsNull(Snpdados("vlrRemuneracaoLiquida").Value) Then
                        If Snpdados("vlrRemuneracaoLiquida").Value > 0 Then
                            If IsNullOrZero(Snpdados("natSaldoLiquido").Value) Then

                                AdicionarCritica(FLPGO, Identificador, "Natureza do saldo remuneratório liquido", "preenchimento obrigatório quando valor total dos rendimentos líquidos for diferente de zero.")

                            End If
                        End If
                    End If

                    Dim dataInicio As Date = Convert.ToDateTime("01/" & parDataCompetenciaInicial)
                    Dim dataFinal As Date = Convert.ToDateTime("01/" & parDataCompetenciaFinal)
                    Dim mesCompetenciaInicial As Integer = dataInicio.Month
                    Dim mesCompetenciaFinal As Integer = dataFinal.Month
                    ' Validar a rúbrica
                    If RubricaEstaValida(Snpdados) = False Then

                        ' Adds one critique when the rubric's validity window does not cover the
                        ' constructor's period, quoting codRubrica and descTipoRubrica from the
                        ' current row.
                        AdicionarCritica(FLPGO, Identificador, _
                                             "Rúbrica ", _
                                             $"A rúbrica {Snpdados("codRubrica").Value} - {Snpdados("descTipoRubrica").Value} não é válida para a competência. É necessário alterar a rúbrica para continuar  ")
                    End If
                End If
            End If



            Snpdados.MoveNext()
        Loop
    End Sub


    ''' <summary>
    ''' Checks the row's rubric validity window against the constructor's period. It returns False
    ''' when competenciaInicioValidadeRubrica is after the period start or when
    ''' competenciaFimValidadeRubrica is on or before the period end; for example, a validity ending
    ''' exactly on the period end returns False. The loop bounds come from the month text before the
    ''' first slash, but each pass makes the same comparison, so the result equals a single check.
    ''' When the start month exceeds the end month, the loop does not run and True is returned.
    ''' </summary>
    Private Function RubricaEstaValida(ByVal Snpdados As VBLibrary.DAORecordset) As Boolean

        Dim mesInicio As Integer = parDataCompetenciaInicial.Split("/")(0)
        Dim mesFim As Integer = parDataCompetenciaFinal.Split("/")(0)

        Dim dataInicio As Date = DateTime.Parse(parDataCompetenciaInicial)
        Dim dataFinal As Date = DateTime.Parse(parDataCompetenciaFinal)

        For meses As Integer = mesInicio To mesFim
            If Snpdados("competenciaInicioValidadeRubrica").Value > dataInicio Or
                Snpdados("competenciaFimValidadeRubrica").Value <= dataFinal Then

                Return False
            End If
        Next
        Return True

    End Function
    ''' <summary>
    ''' Adds a FLPGO critique when the rubric code equals one of six listed codes. The match is
    ''' exact text, so the caller must pass the code already zero-padded to four characters.
    ''' </summary>
    Private Sub VerificarRubricas2019(ByVal parRubrica As String, ByVal locIdentificador As String)
        If parRubrica = "0000" Then
            AdicionarCritica(FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.")
        End If
        If parRubrica = "1651" Then
            AdicionarCritica(FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.")
        End If
        If parRubrica = "1652" Then
            AdicionarCritica(FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.")
        End If
        If parRubrica = "9350" Then
            AdicionarCritica(FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.")
        End If
        If parRubrica = "9950" Then
            AdicionarCritica(FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.")
        End If
        If parRubrica = "9999" Then
            AdicionarCritica(FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.")
        End If
    End Sub
    ''' <summary>
    ''' Looks up the given contract only if its IN_SALA_DE_AULA flag is non-zero and its cargo has
    ''' no TCMG_CARGO_GP row with requirement type 3. Each row found adds a blocking FLPGO critique.
    ''' The message joins registration and contract with no separator, so registration 1234 and
    ''' contract 1 read '12341'.
    ''' </summary>
    Private Sub ISicomCriticaNaoProfessor(cdMatricula As Integer, sqContrato As Short)

        Dim snpFuncionarioSala As VBLibrary.DAORecordset
        Dim sSQL_Funcionario As String

        sSQL_Funcionario = "Select f.cdMatricula, f.SqContrato, f.CdCargo" & _
                              " FROM funcionario f" & _
                              " INNER JOIN tcmg_funcionario tce On (tce.CD_MATRICULA = f.cdMatricula And tce.SQ_CONTRATO = f.SqContrato)" & _
                              " Where tce.IN_SALA_DE_AULA <> 0" & _
                              " And f.cdMatricula = " & cdMatricula & _
                              " And f.SqContrato = " & sqContrato & _
                              " And Not EXISTS" & _
                              " (Select 1 FROM TCMG_CARGO_GP tc WHERE TP_REQ_TCMG = 3 And f.CdCargo = tc.CD_CARGO_GP)"

        If (Not supCreateRecordset(sSQL_Funcionario, enuTipoConexao.Empresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              SULibrary.TipoRecordset.Snapshot, glbPlataforma, _
                              snpFuncionarioSala)) = 0 Then


            ' A contract that does not match the query returns no rows and adds nothing.
            Do While Not snpFuncionarioSala.EOF
                AdicionarCriticaImpeditiva(FLPGO, "O funcionário " & snpFuncionarioSala("cdMatricula").Value & snpFuncionarioSala("sqContrato").Value & " está como exercendo atividade em sala de aula, porém não é professor com o código de cargo: " & snpFuncionarioSala("cdCargo").Value & " .")
                snpFuncionarioSala.MoveNext()
            Loop
            snpFuncionarioSala.Close()
        End If

    End Sub

    ''' <summary>
    ''' Validates only the first responsible row, identified as 'cdEmpresa-NomeResponsavel'. Name,
    ''' identity card and issuing body are each tested for blank (or null) and, separately, for
    ''' semicolons. Both dates must parse as dates.
    ''' </summary>
    Public Sub ValidarCamposRESPINF(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposRESPINF
        Dim Identificador As String = ""


        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If

        Identificador = Snpdados("cdEmpresa").Value & "-" & _
                        Snpdados("NomeResponsavel").Value

        If Trim(Snpdados("NomeResponsavel").Value) = "" Then
            AdicionarCritica(RESPINF, Identificador, "Nome do Responsável pelo envio", "Nome do Responsável pelo envio não foi informado")
        End If
        If InStr(Snpdados("NomeResponsavel").Value, ";") > 0 Then
            AdicionarCritica(RESPINF, Identificador, "Nome do Responsável pelo envio", "Nome do Responsável pelo envio possui (;)")
        End If
        If Trim(Snpdados("cartIdent").Value) = "" Or IsNull6(Snpdados("cartIdent").Value) Then
            AdicionarCritica(RESPINF, Identificador, "Identidade do responsável", "Identidade do responsável não foi informada")
        End If
        If InStr(Snpdados("cartIdent").Value, ";") > 0 Then
            AdicionarCritica(RESPINF, Identificador, "Identidade do responsável", "Identidade do responsável possui (;)")
        End If
        If Trim(Snpdados("orgEmissorCi").Value) = "" Or IsNull6(Snpdados("orgEmissorCi").Value) Then
            AdicionarCritica(RESPINF, Identificador, "Órgão emissor da carteira de identidade do responsável", "Órgão emissor da carteira de identidade do responsável não foi informado")
        End If
        If InStr(Snpdados("orgEmissorCi").Value, ";") > 0 Then
            AdicionarCritica(RESPINF, Identificador, "Órgão emissor da carteira de identidade do responsável", "Órgão emissor da carteira de identidade do responsável possui (;)")
        End If
        ' The CPF critique is skipped when the PESSOA layout already holds a critique with field
        ' 'Número do CPF' for the same identifier. The lookup searches PESSOA, not RESPINF.
        If supValidaCPFString(Snpdados("cpf").Value) = False Or Trim(Snpdados("cpf").Value) = "" Or IsNull6(Snpdados("cpf").Value) Then

            If ISicomCriticas_ExisteCriticaCPF(PESSOA, "Número do CPF", Identificador) = False Then

                AdicionarCritica(RESPINF, Identificador, "Número do CPF do responsável", "Número do CPF do responsável não foi informado")

            End If

        End If
        If Not IsDate6(Snpdados("dtInicio").Value) Or Trim(Snpdados("dtInicio").Value) = "" Or IsNull6(Snpdados("dtInicio").Value) Then
            AdicionarCritica(RESPINF, Identificador, "Data inicial", "Data inicial não foi informada")
        End If
        If Not IsDate6(Snpdados("dtFinal").Value) Or Trim(Snpdados("dtFinal").Value) = "" Or IsNull6(Snpdados("dtFinal").Value) Then
            AdicionarCritica(RESPINF, Identificador, "Data final", "Data final não foi informada")
        End If
    End Sub

    ''' <summary>
    ''' Finds the layout row, then searches its Criticas container for a row with the given
    ''' identifier and field name. The values are spliced into the criteria text inside single
    ''' quotes. Returns False when the layout has no row. The parameters are ByRef, but no argument
    ''' is changed.
    ''' </summary>
    Private Function ISicomCriticas_ExisteCriticaCPF(ByRef parTipoLayout As Short, ByRef parNmCampo As String, ByRef parIdentificador As String) As Boolean
        Dim Criterios As String

        Criterios = "CodigoLayout=" & parTipoLayout
        ISicomCriticas_ExisteCriticaCPF = False

        If containerXML.LocateWhere(Criterios, True) Then
            Criterios = "identificador= '" & parIdentificador & "' and nmCampo = '" & parNmCampo & "'"
            ISicomCriticas_ExisteCriticaCPF = containerXML.Fields("Criticas").AsObject.LocateWhere(Criterios, False)
        End If

    End Function
    ''' <summary>
    ''' True when the layout row exists and its CriticasImpeditivas container is not at EOF.
    ''' </summary>
    Public Function ExisteCriticaImpeditiva(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCriticaImpeditiva
        Dim Criterios As String

        Criterios = "CodigoLayout=" & parTipoLayout
        ExisteCriticaImpeditiva = False

        If containerXML.LocateWhere(Criterios, True) Then
            ExisteCriticaImpeditiva = Not containerXML.Fields("CriticasImpeditivas").AsObject.EOF
        End If
    End Function

    ''' <summary>
    ''' True when any row exists for the layout, whether it holds field critiques, blocking
    ''' critiques or both.
    ''' </summary>
    Public Function ExisteCritica(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCritica
        Return containerXML.LocateWhere("CodigoLayout=" & parTipoLayout, True)
    End Function

    ''' <summary>
    ''' Releases the results. After this, PossuiCriticas returns False, and Inicializa must run
    ''' again before any critiques are added.
    ''' </summary>
    Public Sub Finaliza() Implements ISicomCriticas.Finaliza
        containerXML = Nothing
    End Sub

    ''' <summary>
    ''' Lists cargos active on the competency (no deactivation date, or one on or after it) that
    ''' appear in FichaFinanceiraHeader for that competency, with their TCMG settings through left
    ''' joins. A cargo with any setting null, or with a sigla or requirement whose Val is 0, adds a
    ''' blocking FLPGO critique and makes the result False. The result starts True, so a query that
    ''' cannot be opened also yields True.
    ''' </summary>
    Private Function ValidarParametrizacaoCargo(ByVal parDtCompetencia As String) As Boolean

        Dim snpParametriacao As VBLibrary.DAORecordset
        Dim sSQL As String

        sSQL = "SELECT DISTINCT c.cdcargo,"

        ValidarParametrizacaoCargo = True

        If (Not supCreateRecordset(sSQL & _
                              "        c.dscargo," & _
                              "        tc.CD_SIGLA_TCMG," & _
                              "        tc.DS_SIGLA_TCMG," & _
                              "        tc.TP_REQ_TCMG" & _
                              " FROM   Cargo C" & _
                              "        LEFT JOIN TCMG_Cargo_GP TC" & _
                              "               ON ( C.cdcargo = tc.cd_CArgo_gp )" & _
                              "        LEFT JOIN FichaFinanceiraHeader  ffh" & _
                              "               ON ( C.cdcargo = ffh.cdCArgo )" & _
                              " WHERE  ( C.dtDesativacao IS NULL" & _
                              "           OR C.dtDesativacao >= #" & Format6(parDtCompetencia, "MM/DD/YYYY") & "#)" & _
                              "      AND FFH.dtCompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY") & "#" & _
                              " ORDER BY C.CdCargo", enuTipoConexao.Empresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpParametriacao)) = 0 Then

            Do While Not snpParametriacao.EOF

                If IsNull(snpParametriacao("CD_SIGLA_TCMG").Value) Or _
                   IsNull(snpParametriacao("TP_REQ_TCMG").Value) Or _
                   IsNull(snpParametriacao("DS_SIGLA_TCMG").Value) Then

                    ValidarParametrizacaoCargo = False

                    AdicionarCriticaImpeditiva(FLPGO, "O cargo " & snpParametriacao("cdCargo").Value & " (" & snpParametriacao("dsCargo").Value & ") não possui as informações obrigatórias para o TCE.")

                ElseIf Val(snpParametriacao("CD_SIGLA_TCMG").Value) = 0 Or _
                    Val(snpParametriacao("TP_REQ_TCMG").Value) = 0 Then

                    ValidarParametrizacaoCargo = False

                    AdicionarCriticaImpeditiva(FLPGO, "O cargo " & snpParametriacao("cdCargo").Value & " (" & snpParametriacao("dsCargo").Value & ") não possui as informações obrigatórias para o TCE.")

                ElseIf Val(snpParametriacao("CD_SIGLA_TCMG").Value) = 99 Then

                    ' Only sigla 99 demands a description; this branch adds a critique but leaves
                    ' the result True.
                    If IsNull(snpParametriacao("DS_SIGLA_TCMG").Value) Then
                        AdicionarCriticaImpeditiva(FLPGO, "O cargo " & snpParametriacao("cdCargo").Value & " (" & snpParametriacao("dsCargo").Value & ") não possui as informações obrigatórias (Descrição do Tipo de Cargo / Função / Emprego) para o TCE.")

                    ElseIf Trim(snpParametriacao("DS_SIGLA_TCMG").Value) = "" Then
                        AdicionarCriticaImpeditiva(FLPGO, "O cargo " & snpParametriacao("cdCargo").Value & " (" & snpParametriacao("dsCargo").Value & ") não possui as informações obrigatórias (Descrição do Tipo de Cargo / Função / Emprego) para o TCE.")

                    End If

                End If

                snpParametriacao.MoveNext()
            Loop
            snpParametriacao.Close()
        End If

    End Function
    ''' <summary>
    ''' Validates absence records from a container and adds one AFAST critique per failed rule per
    ''' row.
    ''' </summary>
    Public Sub ValidarCamposAFAST(ByVal Snpdados As SULibrary.clsContainer) Implements ISicomCriticas.ValidarCamposAFAST
        Dim Identificador As String = ""

        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
            Do While Not Snpdados.EOF

                ' Builds an aligned identifier. The registration is formatted with a dash before
                ' its last digit and left-padded to nine characters. It is then prefixed with the
                ' 4-digit company and followed by the 2-digit contract and the name. Registration
                ' 12345, company 1 and contract 1 give '0001    1234-5/01 ' plus the name.
                Identificador = Format6(Trim(Snpdados.FieldByName("cdMatricula").AsString), "######0-0")
                Identificador = Space(9 - Len6(Identificador)) & Identificador
                Identificador = Format6(Trim(Snpdados.FieldByName("cdEmpresa").AsString), "0000") & " " & Identificador & "/" & Format6(Trim(Snpdados.FieldByName("Sqcontrato").AsString), "00") & " " & Snpdados.FieldByName("nmPessoa").AsString

                ' A blank expected return date is accepted for absence types 7, 8 and 99. Any
                ' other type gets a critique quoting the absence start date.
                If Snpdados.FieldByName("DATA_PREVISTA_RETORNO").AsString = "" Then

                    If Snpdados.FieldByName("CD_TIPO_AFASTAMENTO").AsInteger <> 7 _
                        AndAlso Snpdados.FieldByName("CD_TIPO_AFASTAMENTO").AsInteger <> 8 _
                        AndAlso Snpdados.FieldByName("CD_TIPO_AFASTAMENTO").AsInteger <> 99 Then
                        AdicionarCritica(AFAST, _
                                         Identificador, _
                                         "Data Prevista de Retorno", _
                                         "Data Prevista de Retorno não informada. Afastamento em " & Format6(Trim(Snpdados.FieldByName("DtInicioAfastamento").AsString), "dd/mm/yyyy") & ".")
                    End If
                End If

                ' A blank absence type is reported with the motive code, formatted to show at
                ' least one digit.
                If Snpdados.FieldByName("CD_TIPO_AFASTAMENTO").AsString = "" Then
                    AdicionarCritica(AFAST, _
                                 Identificador, _
                                 "Tipo de Afastamento", _
                                 "Motivo Afastamento Verba " & Format6(Trim(Snpdados.FieldByName("cdMotivoAfastamento").AsString), "#0") & ". Tipo de Situação para TCE não informado.")
                End If

                Snpdados.MoveNext()
            Loop
        End If
    End Sub
End Class
