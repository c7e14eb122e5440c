' Checks payroll remittance data and the company's setup, and records each problem found as a
' critique in an in-memory container tree keyed by layout code. Inicializa must run first: it
' builds containerXML and assigns the layout codes, which are all 0 until then, and Finaliza drops
' the tree. ValidarParametrizacaoObrigatorias queries setup tables and records blocking critiques
' through AdicionarCriticaImpeditiva. The ValidarCampos methods read a DAORecordset (a
' clsContainer for AFAST) and call AdicionarCritica for each missing or malformed field. Each
' layout code gets one row holding a Criticas sub-container (identifier, field, message) and a
' CriticasImpeditivas sub-container (message), which callers read through Container,
' PossuiCriticas, ExisteCritica and ExisteCriticaImpeditiva.
Imports VBLibrary
Imports SULibrary

Friend Class clsSicomCriticas2021
    Implements ISicomCriticas

    ''' <summary>
    ''' Layout codes, one per record type. They all stay 0 until Inicializa assigns them, so
    ''' BuscarNomeLayout and both Adicionar methods give wrong names or rows if Inicializa has not
    ''' run.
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
    ''' Root of the critique tree, with one row per layout code. It is Nothing before Inicializa and
    ''' after Finaliza, and every Adicionar, Existe and Possui method works on it.
    ''' </summary>
    Private containerXML As clsContainer
    Private containerCriticas As clsContainer

    ''' <summary>
    ''' Competence range from the constructor, read by the FLPGO rubric checks. RubricaEstaValida
    ''' takes the text before the first '/' as an integer and also parses the whole string as a
    ''' date, so the value must satisfy both uses, as '01/2021' does.
    ''' </summary>
    Private parDataCompetenciaInicial As String
    Private parDataCompetenciaFinal As String

    ''' <summary>
    ''' Only stores the competence range and creates no container, so Inicializa is still needed
    ''' before any critique can be added.
    ''' </summary>
    Public Sub New(ByVal parDataCompetenciaInicial As String, ByVal parDataCompetenciaFinal As String)
        Me.parDataCompetenciaInicial = parDataCompetenciaInicial
        Me.parDataCompetenciaFinal = parDataCompetenciaFinal
    End Sub

    ''' <summary>
    ''' Returns the same container object the Adicionar methods write into, not a snapshot of it. It
    ''' is Nothing before Inicializa and after Finaliza.
    ''' </summary>
    Public ReadOnly Property Container() As clsContainer Implements ISicomCriticas.Container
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
    ''' Must run before any other call. It creates the root container with its five columns and
    ''' assigns the layout codes. Calling it again replaces the tree, so every earlier critique is
    ''' discarded.
    ''' </summary>
    Public Sub Inicializa() Implements ISicomCriticas.Inicializa
        containerXML = New clsContainer
        containerXML.AddField("CodigoLayout", enuContainerDataType.dtInteger)
        containerXML.AddField("nmLayout", enuContainerDataType.dtString)
        containerXML.AddField("Criticas", enuContainerDataType.dtObject)
        containerXML.AddField("CriticasImpeditivas", enuContainerDataType.dtObject)
        containerXML.AddField("Mensagem", enuContainerDataType.dtString)

        FIELD_IDE = 1
        FIELD_PESSOA = 2
        FIELD_TEREM = 3
        FIELD_FLPGO = 4
        FIELD_RESPINF = 5
        FIELD_CONSID = 6
        FIELD_COMPETENCIA = 7
        ' VERBAS gets the same code as COMPETENCIA, so critiques for both land in the same row of
        ' containerXML. That row's nmLayout is 'Competências', because BuscarNomeLayout returns
        ' the first matching case.
        FIELD_VERBAS = 7
        FIELD_VIAP = 8
        FIELD_AFAST = 9
    End Sub

    ''' <summary>
    ''' Finds the row for parCdLayout, creating it on first use, and appends one message to its
    ''' CriticasImpeditivas sub-container. A row created here starts with Criticas set to Nothing,
    ''' and AdicionarCritica attaches that container later if regular critiques arrive for the same
    ''' layout.
    ''' </summary>
    Public Sub AdicionarCriticaImpeditiva(ByVal parCdLayout As Short, ByVal parMemCritica As String) Implements ISicomCriticas.AdicionarCriticaImpeditiva
        Dim locSQL As String
        ' Filter text for LocateWhere; for example, code 4 gives 'CodigoLayout=4'. A successful
        ' locate leaves that row current, and the Fields calls below depend on that.
        locSQL = "CodigoLayout=" & parCdLayout

        If Not containerXML.LocateWhere(locSQL, True) Then
            containerXML.Insert()
            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            ' The new sub-container gets its single 'mensagem' column before its first row is
            ' inserted, so the assignment below has a column to write.
            containerXML.Fields("CriticasImpeditivas").AsObject = New clsContainer
            containerXML.Fields("Criticas").AsObject = Nothing
            containerXML.Fields("CriticasImpeditivas").AsObject.AddField("mensagem", enuContainerDataType.dtString)
            containerXML.Fields("CriticasImpeditivas").AsObject.Insert()
            containerXML.Fields("CriticasImpeditivas").AsObject("mensagem").AsString = parMemCritica
        Else
            ' The row already exists, so the message is appended to the sub-container already
            ' attached to it and no new layout row is made.
            containerXML.Fields("CriticasImpeditivas").AsObject.Insert()
            containerXML.Fields("CriticasImpeditivas").AsObject("mensagem").AsString = parMemCritica
        End If
    End Sub

    ''' <summary>
    ''' Appends one regular critique (identifier, field name, message) to the Criticas sub-container
    ''' of the layout's row, creating the row and its three-column sub-container on first use.
    ''' identificador is an Object and is converted to text when assigned. Single-record layouts
    ''' such as IDE and TEREM pass an empty string for it.
    ''' </summary>
    Public Sub AdicionarCritica(ByVal parCdLayout As Short, ByVal identificador As Object, ByVal parNmCampo As String, ByVal parMemCritica As String) Implements ISicomCriticas.AdicionarCritica
        Dim locSQL As String
        locSQL = "CodigoLayout=" & parCdLayout

        ' A missing row means this is the layout's first critique, so the row is created and named
        ' through BuscarNomeLayout before anything is added to it.
        If Not containerXML.LocateWhere(locSQL, True) Then
            containerXML.Insert()
            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            containerXML.Fields("CriticasParametrizacao").AsObject = Nothing
            containerXML.Fields("Criticas").AsObject = New clsContainer
            containerXML.Fields("Criticas").AsObject.AddField("identificador", enuContainerDataType.dtString)
            containerXML.Fields("Criticas").AsObject.AddField("nmCampo", enuContainerDataType.dtString)
            containerXML.Fields("Criticas").AsObject.AddField("mensagem", enuContainerDataType.dtString)
            containerXML.Fields("Criticas").AsObject.Insert()
            containerXML.Fields("Criticas").AsObject("identificador").AsString = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString = parNmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString = parMemCritica
        Else
            ' A row first made by AdicionarCriticaImpeditiva carries Criticas = Nothing, so a new
            ' container is attached before the insert.
            If containerXML.Fields("Criticas").AsObject Is Nothing Then
                containerXML.Fields("Criticas").AsObject = New clsContainer
            End If
            containerXML.Fields("Criticas").AsObject.Insert()
            containerXML.Fields("Criticas").AsObject("identificador").AsString = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString = parNmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString = parMemCritica
        End If
    End Sub

    ''' <summary>
    ''' Maps a layout code to its display name by comparing it with the code properties in order,
    ''' and the first match wins. A code with no match leaves the Select without a Return, so the
    ''' function yields Nothing. It has no As clause and therefore returns Object.
    ''' </summary>
    Private Function BuscarNomeLayout(ByVal parCdLayout As Short)

        Select Case parCdLayout
            Case Is = IDE : Return ("Identificação da Remessa")
            Case Is = PESSOA : Return ("Pessoas Físicas")
            Case Is = TEREM : Return ("Teto Remuneratório")
            Case Is = FLPGO : Return ("Folha de Pagamento do Órgão")
            Case Is = RESPINF : Return ("Responsável Pelo Envio das Informações")
            Case Is = CONSID : Return ("Considerações")
            Case Is = COMPETENCIA : Return ("Competências")
            Case Is = VERBAS : Return ("Verbas")
            Case Is = VIAP : Return ("Vínculos")
            Case Is = AFAST : Return ("Afastamentos")
        End Select
    End Function

    ''' <summary>
    ''' True when at least one layout row exists, whether it holds regular or blocking critiques.
    ''' When the tree is Nothing the function ends without a Return and yields the Boolean default,
    ''' False.
    ''' </summary>
    Public Function PossuiCriticas() As Boolean Implements ISicomCriticas.PossuiCriticas
        If Not (containerXML Is Nothing) Then
            Return (containerXML.Count > 0)
        End If
    End Function

    ''' <summary>
    ''' Checks the setup the export needs and returns True only when every check passes. A positive
    ''' parcdEmpresa checks competences and positions and treats órgão and responsável as present.
    ''' Otherwise the global glbCdEmpresa is used, and órgão and the responsável for each month are
    ''' checked as well. In both cases, any earning or deduction verbas paid in parDtCompetencia
    ''' that lack a parameterization are listed as blocking VERBAS critiques.
    ''' </summary>
    Public Function ValidarParametrizacaoObrigatorias(ByVal parcdEmpresa As Integer, ByVal parDtCompetencia As String, ByVal parDtCompetenciaFinal As String, Optional ByVal parStringVerbasTCE As String = "", Optional parStringVerbasTCETODOS As String = "", Optional parStringVerbasFFCompetencia As String = "", Optional ByVal parStringVerbasDescontoTCE As String = "", Optional parStringVerbasDescontoTCETODOS As String = "", Optional parStringVerbasDescontoFFCompetencia As String = "") As Boolean Implements ISicomCriticas.ValidarParametrizacaoObrigatorias
        Dim locOrgao As Boolean
        Dim locCompetenciaOK As Boolean
        Dim locCargoOK As Boolean
        Dim locVerbaOK As Boolean
        Dim locResponsavel As Boolean
        Dim locCodigoEmpresa As Short

        If parcdEmpresa > 0 Then
            ' CShort raises an overflow error for a company code above 32767.
            locCodigoEmpresa = CShort(parcdEmpresa)
            locCompetenciaOK = ValidarParametrizacaoCompetencia()
            If Not locCompetenciaOK Then
                AdicionarCriticaImpeditiva(COMPETENCIA, "As competências (empresa " & parcdEmpresa & ") não foram parametrizadas.")
            End If

            locOrgao = True
            locResponsavel = True
            ' Position setup is checked in both branches, and only against parDtCompetencia.
            locCargoOK = ValidarParametrizacaoCargo(parDtCompetencia)
        Else
            locCodigoEmpresa = glbCdEmpresa
            locOrgao = ValidarParametrizacaoOrgao()
            If Not locOrgao Then
                AdicionarCriticaImpeditiva(IDE, "O órgão (empresa " & glbCdEmpresa & ") não foi parametrizado.")
            End If

            ' Walks every month from parDtCompetencia to parDtCompetenciaFinal. Each month with no
            ' responsável in force gets its own blocking critique.
            locResponsavel = ValidarParametrizacaoResponsavel(parDtCompetencia, parDtCompetenciaFinal)

            locCompetenciaOK = ValidarParametrizacaoCompetencia()
            If Not locCompetenciaOK Then
                AdicionarCriticaImpeditiva(COMPETENCIA, "As competências (empresa " & glbCdEmpresa & ") não foram parametrizadas.")
            End If

            locCargoOK = ValidarParametrizacaoCargo(parDtCompetencia)
        End If

        ' locVerbaOK starts as True and becomes False when either verba list below returns at
        ' least one row.
        locVerbaOK = True
        Dim locRecordsetVerbasProventos As DAORecordset = ValidarParametrizacaoVerbasProventosLista(parDtCompetencia)
        ' The heading message is added once, before the per-verba lines, so the blocking messages
        ' read as a title followed by a list. Its date part is MesExtenso of the two-digit month,
        ' a slash and the four-digit year of parDtCompetencia.
        If Not locRecordsetVerbasProventos.EOF Then
            AdicionarCriticaImpeditiva(VERBAS, "As verbas abaixo foram pagas na competência " & Trim(MesExtenso(VB6Methods.Format6(parDtCompetencia, "MM", 0, 0))) & "/" & VB6Methods.Format6(parDtCompetencia, "YYYY", 0, 0) & " (empresa " & locCodigoEmpresa & ") e não foram parametrizadas.")
            locVerbaOK = False
        End If
        While Not (locRecordsetVerbasProventos.EOF)
            ' Each verba code is zero-padded to four digits, so 12 becomes '0012', and is followed
            ' by its trimmed description.
            AdicionarCriticaImpeditiva(VERBAS, "Verba " & VB6Methods.Format6(locRecordsetVerbasProventos("cdVerba").Value, "0000", 0, 0) & " - " & Trim(locRecordsetVerbasProventos("dsVerba").Value))
            locRecordsetVerbasProventos.MoveNext()
        End While
        ' The earnings recordset is closed after its loop. The deduction list below repeats the
        ' same steps for category 'D', with its own heading.
        locRecordsetVerbasProventos.Close()

        Dim locRecordsetVerbasDescontos As DAORecordset = ValidarParametrizacaoVerbasDescontosLista(parDtCompetencia)
        If Not locRecordsetVerbasDescontos.EOF Then
            AdicionarCriticaImpeditiva(VERBAS, "As verbas abaixo foram descontadas na competência " & Trim(MesExtenso(VB6Methods.Format6(parDtCompetencia, "MM", 0, 0))) & "/" & VB6Methods.Format6(parDtCompetencia, "YYYY", 0, 0) & " (empresa " & locCodigoEmpresa & ") e não foram parametrizadas.")
            locVerbaOK = False
        End If
        While Not (locRecordsetVerbasDescontos.EOF)
            AdicionarCriticaImpeditiva(VERBAS, "Verba " & VB6Methods.Format6(locRecordsetVerbasDescontos("cdVerba").Value, "0000", 0, 0) & " - " & Trim(locRecordsetVerbasDescontos("dsVerba").Value))
            locRecordsetVerbasDescontos.MoveNext()
        End While
        locRecordsetVerbasDescontos.Close()

        ' And evaluates all five flags, and any False flag makes the result False. The critiques
        ' recorded along the way stay in the tree whatever is returned.
        Return (locOrgao And locResponsavel And locCompetenciaOK And locVerbaOK And locCargoOK)
    End Function

    ''' <summary>
    ''' True when TCMG_ORGAO has at least one row. A failed recordset creation also yields False,
    ''' the same as an empty table.
    ''' </summary>
    Private Function ValidarParametrizacaoOrgao() As Boolean
        Dim locSQL As String : Dim locRecordset As DAORecordset : Dim locResultado As Boolean
        locSQL = "SELECT * FROM TCMG_ORGAO" : locResultado = False

        If (supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somentedeleitura, glbPlataforma, locRecordset) = True) Then
            locResultado = Not locRecordset.EOF : locRecordset.Close()
        End If

        Return (locResultado)
    End Function

    ''' <summary>
    ''' For each month in the range, queries the responsáveis whose vigência covers that date and
    ''' adds a blocking RESPINF critique for every month left uncovered. locResultado is reassigned
    ''' on each pass, so the returned value is the one from the last month queried. A failed query
    ''' ends the loop and returns the value reached so far, which is False if it fails on the first
    ''' month.
    ''' </summary>
    Private Function ValidarParametrizacaoResponsavel(ByVal parDtCompetencia As String, ByVal parDtCompetenciaFinal As String) As Boolean
        Dim locResultado As Boolean
        Dim locRecordset As DAORecordset
        Dim locSQL As String
        Dim locpardata As String = parDtCompetencia

        locResultado = False

        ' Comparing 'yyyymm' strings orders months correctly because both sides have the same
        ' fixed width; for example, '202103' <= '202112'. A start of 01/2021 and an end of 03/2021
        ' run the body three times.
        While VB6Methods.Format6(locpardata, "yyyymm", 0, 0) <= VB6Methods.Format6(parDtCompetenciaFinal, "yyyymm", 0, 0)
            ' The date goes into the SQL as a #mm/dd/yyyy# literal and keeps the day of the
            ' starting date for every month.
            locSQL = "SELECT * FROM TCMG_RESPONSAVEL R WHERE #" & VB6Methods.Format6(locpardata, "mm/dd/yyyy", 0, 0) & "# BETWEEN R.DT_INICIO_VIGENCIA AND R.DT_FINAL_VIGENCIA " & " ORDER BY DT_INICIO_VIGENCIA DESC"
            If (Not supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somentedeleitura, glbPlataforma, locRecordset)) Then
                Exit While
            Else
                locResultado = Not locRecordset.EOF
                If Not locResultado Then
                    AdicionarCriticaImpeditiva(RESPINF, "O responsável (data " & VB6Methods.Format6(locpardata, "mm/yyyy", 0, 0) & ") não foi parametrizado.")
                End If
                locRecordset.Close()

            End If
            ' DateAdd with "m" moves forward one calendar month. The loop stops once the formatted
            ' month is past the final one.
            locpardata = VB6VariantMethods.DateAdd6("m", 1, locpardata)
        End While

        Return locResultado

    End Function

    ''' <summary>
    ''' True when TCMG_COMPETENCIA has at least one row. The SQL applies no date or company filter.
    ''' </summary>
    Private Function ValidarParametrizacaoCompetencia() As Boolean
        Dim locSQL As String : Dim locRecordset As DAORecordset : Dim locResultado As Boolean
        locSQL = "SELECT * FROM TCMG_COMPETENCIA" : locResultado = False

        If (supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somentedeleitura, glbPlataforma, locRecordset) = True) Then
            locResultado = Not locRecordset.EOF : locRecordset.Close()
        End If

        Return (locResultado)
    End Function

    ''' <summary>
    ''' Returns the distinct earning verbas (categories 'P' and 'V') found in FICHAFINANCEIRA for
    ''' the competence date that have no TCMG_VERBA row with a non-negative CD_NATUREZA_RUBRICA.
    ''' COALESCE turns a null nature into -1, so such a verba counts as not parameterized. The
    ''' function has no As clause and returns Object. When supConsultaSQL fails, no Return runs and
    ''' the result is Nothing.
    ''' </summary>
    Private Function ValidarParametrizacaoVerbasProventosLista(ByVal parDtCompetencia As String)
        Dim locRecordset As DAORecordset : Dim locSQL As String
        locSQL = "Select Distinct V.CdVerba, V.dsVerba From FICHAFINANCEIRA FF" + _
                 " Inner Join Verba V ON (V.CdVerba = FF.cdVerba )" + _
                 " Where FF.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" + _
                 " And V.TpCategoria IN ('P','V')" + _
                 " And FF.cdVerba NOT IN (Select TV.CD_VERBA From TCMG_VERBA TV Where TV.CD_VERBA = V.cdVerba and COALESCE(CD_NATUREZA_RUBRICA,-1) > -1)"

        If (supConsultaSQL(locSQL, 0, modComum.glbDatabaseEmpresaODBC, locRecordset)) Then
            Return locRecordset
        End If
    End Function

    ''' <summary>
    ''' Runs the same query as the earnings list, but for category 'D' deduction verbas. It also
    ''' returns Nothing when the query fails.
    ''' </summary>
    Private Function ValidarParametrizacaoVerbasDescontosLista(ByVal parDtCompetencia As String)
        Dim locRecordset As DAORecordset : Dim locSQL As String
        locSQL = "Select Distinct V.CdVerba, V.dsVerba From FICHAFINANCEIRA FF" + _
                 " Inner Join Verba V ON (V.CdVerba = FF.cdVerba)" + _
                 " Where FF.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" + _
                 " And V.TpCategoria = 'D'" + _
                 " And FF.cdVerba NOT IN (Select TV.CD_VERBA From TCMG_VERBA TV Where TV.CD_VERBA = V.cdVerba and COALESCE(CD_NATUREZA_RUBRICA,-1) > -1)"

        If (supConsultaSQL(locSQL, 0, modComum.glbDatabaseEmpresaODBC, locRecordset)) Then
            Return locRecordset
        End If
    End Function

    ''' <summary>
    ''' Validates only the current row after MoveFirst, because IDE describes the remittance as a
    ''' whole. Every missing value produces a critique with an empty identifier.
    ''' </summary>
    Public Sub ValidarCamposIDE(ByVal Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposIDE

        If Not (Snpdados.EOF) Then Snpdados.MoveFirst()

        With Snpdados

            ' A field counts as missing when its trimmed text is empty or its value equals 0. The
            ' same two-part test is used for every numeric identification field below.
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
            ' The generation date must be a real date. The value is converted with CDate,
            ' formatted with FormatDateTime and checked again with IsDate6, next to the blank and
            ' null tests.
            If Not (VB6Methods.IsDate6(FormatDateTime(CDate(Snpdados("dataGeracao").Value), DateFormat.GeneralDate))) Or Trim(Snpdados("dataGeracao").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("dataGeracao").Value) Then
                AdicionarCritica(IDE, "", "Data de geração do arquivo", "Data de geração do arquivo não foi informado")
            End If
            If Trim(Snpdados("codControleRemessa").Value) = "" Or Snpdados("codControleRemessa").Value = 0 Then
                AdicionarCritica(IDE, "", "Código de controle externo da remessa", "Código de controle externo da remessa não foi informado")
            End If

        End With

    End Sub


    ''' <summary>
    ''' Walks every person row, skips rows whose tipoDocumento is 2, and checks the numCPF column
    ''' instead of nroDocumento. Unlike ValidarCamposPESSOA, it has no duplicate check and no ';'
    ''' test. It is public but has no Implements clause.
    ''' </summary>
    Public Sub ISicomCriticas_ValidarCamposPESSOANova(ByVal Snpdados As DAORecordset)
        Dim locIdentificador As String
        locIdentificador = ""

        If Not (Snpdados.EOF) Then Snpdados.MoveFirst()

        While Not (Snpdados.EOF)
            If Not (Snpdados("tipoDocumento").Value = 2) Then
                ' The identifier is the company code, a hyphen and the person's name. Two people
                ' with the same name in one company therefore share an identifier.
                locIdentificador = Snpdados("cdEmpresa").Value & "-" & Snpdados("nome").Value

                With Snpdados
                    If Trim(Snpdados("tipoRegistro").Value) = "" Or Snpdados("tipoRegistro").Value = 0 Then
                        AdicionarCritica(PESSOA, locIdentificador, "Tipo do registro", "Tipo do registro não foi informado")
                    End If
                    If Trim(Snpdados("tipoDocumento").Value) = "" Or Snpdados("tipoDocumento").Value = 0 Then
                        AdicionarCritica(PESSOA, locIdentificador, "Tipo do documento", "Tipo do documento não foi informado")
                    End If
                    If Trim(Snpdados("numCPF").Value) = "" Or Snpdados("numCPF").Value = 0 Then
                        AdicionarCritica(PESSOA, locIdentificador, "CPF", "CPF não foi informado")
                    End If
                    If Trim(Snpdados("nome").Value) = "" Then
                        AdicionarCritica(PESSOA, locIdentificador, "Nome da pessoa física", "Nome da pessoa física não foi informado")
                    End If
                    If Trim(Snpdados("indSexo").Value) = "" Then
                        AdicionarCritica(PESSOA, locIdentificador, "Sexo da pessoa", "O sexo do servidor/pensionista não foi informado")
                    End If
                    If Not (VB6Methods.IsDate6(Snpdados("dataNascimento").Value)) Or Trim(Snpdados("dataNascimento").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("dataNascimento").Value) Then
                        AdicionarCritica(PESSOA, locIdentificador, "Data de nascimento da pessoa", "Data de nascimento da pessoa não foi informada")
                    End If
                End With
            End If
            Snpdados.MoveNext()
        End While
    End Sub


    ''' <summary>
    ''' Walks every row from the first one, skips rows whose tipoDocumento is 2, and records PESSOA
    ''' critiques keyed by cdEmpresa-nome.
    ''' </summary>
    Public Sub ValidarCamposPESSOA(ByVal Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposPESSOA
        Dim locIdentificador As String
        locIdentificador = ""

        If Not (Snpdados.EOF) Then Snpdados.MoveFirst()

        While Not (Snpdados.EOF)
            ' A row with tipoDocumento 2 skips every check below, including name, sex and birth
            ' date, and moves straight to the next row.
            If Not (Snpdados("tipoDocumento").Value = 2) Then
                locIdentificador = Snpdados("cdEmpresa").Value & "-" & Snpdados("nome").Value

                With Snpdados
                    If Trim(Snpdados("tipoRegistro").Value) = "" Or Snpdados("tipoRegistro").Value = 0 Then
                        AdicionarCritica(PESSOA, locIdentificador, "Tipo do registro", "Tipo do registro não foi informado")
                    End If
                    If Trim(Snpdados("tipoDocumento").Value) = "" Or Snpdados("tipoDocumento").Value = 0 Then
                        AdicionarCritica(PESSOA, locIdentificador, "Tipo do documento", "Tipo do documento não foi informado")
                    End If
                    ' Before a missing document number is reported,
                    ' ISicomCriticas_ExisteCriticaCPF looks for a critique with the same
                    ' identifier and field name under PESSOA. A person who appears in several rows
                    ' therefore gets this critique only once.
                    If Trim(Snpdados("nroDocumento").Value) = "" Then
                        If Not ISicomCriticas_ExisteCriticaCPF(PESSOA, "Número do documento da pessoa", locIdentificador) Then
                            AdicionarCritica(PESSOA, locIdentificador, "Número do documento da pessoa", "Número do documento da pessoa não foi informado")
                        End If
                    End If
                    If Trim(Snpdados("nome").Value) = "" Then
                        AdicionarCritica(PESSOA, locIdentificador, "Nome da pessoa física", "Nome da pessoa física não foi informado")
                    End If
                    ' InStr returns the 1-based position of ';', so a semicolon anywhere in the
                    ' name produces a critique.
                    If InStr(Snpdados("nome").Value, ";") > 0 Then
                        AdicionarCritica(PESSOA, locIdentificador, "Nome da pessoa física", "Nome da pessoa física possui (;)")
                    End If
                    If Trim(Snpdados("indSexo").Value) = "" Then
                        AdicionarCritica(PESSOA, locIdentificador, "Sexo da pessoa", "O sexo do servidor/pensionista não foi informado")
                    End If
                    ' The birth date is reported when IsDate6 rejects it, when it is blank or when
                    ' it is null.
                    If Not (VB6Methods.IsDate6(Snpdados("dataNascimento").Value)) Or Trim(Snpdados("dataNascimento").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("dataNascimento").Value) Then
                        AdicionarCritica(PESSOA, locIdentificador, "Data de nascimento da pessoa", "Data de nascimento da pessoa não foi informada")
                    End If
                End With
            End If
            Snpdados.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Checks only the first row: vlrParaTeto must be neither blank nor 0.
    ''' </summary>
    Public Sub ValidarCamposTEREM(ByVal Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposTEREM

        If Not (Snpdados.EOF) Then Snpdados.MoveFirst()

        With Snpdados

            If Trim(Snpdados("vlrParaTeto").Value) = "" Or Snpdados("vlrParaTeto").Value = 0 Then
                AdicionarCritica(TEREM, "", "Valor para o teto remuneratório", "Valor para o teto remuneratório não foi informado")
            End If

        End With
    End Sub


    ''' <summary>
    ''' Extended first-row check that also requires the record type, the law number and the law
    ''' publication date. It is public and has no Implements clause.
    ''' </summary>
    Public Sub ISicomCriticas_ValidarCamposTEREM2019(ByVal Snpdados As DAORecordset)
        If Not (Snpdados.EOF) Then Snpdados.MoveFirst()

        With Snpdados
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
        End With
    End Sub

    ''' <summary>
    ''' Walks the payroll rows and validates each contract once. The key is
    ''' company-matricula/contract, and only the first row of each run of equal keys is checked. The
    ''' checks branch on indSituacaoServidorPensionista: 'P' requires pension founder data, which
    ''' every other situation must leave empty; 'O' needs a description; 'I' reads the Inativo
    ''' position columns; other situations read the active columns.
    ''' </summary>
    Public Sub ValidarCamposFLPGO(ByVal Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposFLPGO
        Dim lcIdentificador, locIdentificadorAnterior As String
        lcIdentificador = "" : locIdentificadorAnterior = ""

        If Not (Snpdados.EOF) Then Snpdados.MoveFirst()

        While Not (Snpdados.EOF)
            ' Key with fixed widths; for example, company 3, matricula 1234 and contract 1 give
            ' '0003-0001234/01'.
            lcIdentificador = VB6Methods.Format6(Snpdados("cdEmpresa").Value, "0000", 0, 0) & "-" & VB6Methods.Format6(Snpdados("cdMatricula").Value, "0000000", 0, 0) & "/" & VB6Methods.Format6(Snpdados("sqContrato").Value, "00", 0, 0)

            ' Only a change of key triggers the checks, so the recordset must arrive ordered by
            ' contract. A contract whose rows are not next to each other is validated again for
            ' each separate run.
            If lcIdentificador <> locIdentificadorAnterior Then
                locIdentificadorAnterior = VB6Methods.Format6(Snpdados("cdEmpresa").Value, "0000", 0, 0) & "-" & VB6Methods.Format6(Snpdados("cdMatricula").Value, "0000000", 0, 0) & "/" & VB6Methods.Format6(Snpdados("sqContrato").Value, "00", 0, 0)
                'sigla que informa qual o tipo de regime
                If Snpdados("regime").Value = "" Or Trim(Snpdados("regime").Value) = "" Then
                    AdicionarCritica(FLPGO, lcIdentificador, "Sigla que informa qual o tipo de regime", "Sigla que informa qual o tipo de regime não foi informada")
                End If
                ' The situation indicator is reported when it is empty. The branches below still
                ' compare it against 'P', 'O', 'I' and 'A'.
                If Snpdados("indSituacaoServidorPensionista").Value = "" Or Trim(Snpdados("indSituacaoServidorPensionista").Value) = "" Then
                    AdicionarCritica(FLPGO, lcIdentificador, "Servidor público ou Pensionista", "Tipo de Situação não foi informado")
                End If

                ' Pensioners need the founder's CPF, death date and dependency type. A CPF counts
                ' as missing when it is null, blank or 0.
                If Snpdados("indSituacaoServidorPensionista").Value = "P" Then
                    If IsNull(Snpdados("nrCPFInstituidor").Value) Then
                        AdicionarCritica(FLPGO, lcIdentificador, "Número do CPF do instituidor da pensão", "Número do CPF do instituidor da pensão não foi informado.")
                    ElseIf Trim(Snpdados("nrCPFInstituidor").Value) = "" Or Snpdados("nrCPFInstituidor").Value = 0 Then
                        AdicionarCritica(FLPGO, lcIdentificador, "Número do CPF do instituidor da pensão", "Número do CPF do instituidor da pensão não foi informado.")
                    End If
                    If IsNull(Snpdados("datObitoInstituidor").Value) Or Trim(Snpdados("datObitoInstituidor").Value) = "" Then
                        AdicionarCritica(FLPGO, lcIdentificador, "Data de óbito do instituidor", "Data de óbito do instituidor não foi informada para o Pensionista.")
                    End If

                    If IsNull(Snpdados("tipoDependencia").Value) Then
                        AdicionarCritica(FLPGO, lcIdentificador, "Tipo de dependência do Pensionista", "Tipo de dependência do Pensionista não foi informada.")
                    End If
                Else
                    If Not (IsNull(Snpdados("nrCPFInstituidor").Value)) Then
                        AdicionarCritica(FLPGO, lcIdentificador, "Número do CPF do instituidor da pensão", "Preencher somente se o indicador da situação for igual a P - Pensionista.")
                    End If
                    If Not (IsNull(Snpdados("datObitoInstituidor").Value)) Then
                        If Not (Trim(Snpdados("datObitoInstituidor").Value) = "") Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Data de óbito do instituidor", "Preencher somente se o indicador da situação for igual a P - Pensionista")
                        End If
                    End If
                    If Not (IsNull(Snpdados("tipoDependencia").Value)) Then
                        If Snpdados("tipoDependencia").Value <> 0 Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Tipo de dependência do Pensionista", "Tipo de dependência do Pensionista foi informada para situação:" & Snpdados("indSituacaoServidorPensionista").Value & ".")

                        End If
                    End If
                End If

                ' Situation 'O' needs a descriptive text that is neither null nor blank and
                ' contains no ';'.
                If Snpdados("indSituacaoServidorPensionista").Value = "O" Then
                    If IsNull(Snpdados("dscSituacao").Value) Then
                        AdicionarCritica(FLPGO, lcIdentificador, "Situação do Servidor = O – Outros", "Descrição da situação do servidor público não foi informado")
                    Else

                        If Trim(Snpdados("dscSituacao").Value) = "" Then

                            AdicionarCritica(FLPGO, lcIdentificador, "Situação do Servidor = O – Outros", "Descrição da situação do servidor público não foi informado")
                        End If
                        If InStr(Snpdados("dscSituacao").Value, ";") > 0 Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Situação do Servidor = O – Outros", "Descrição da situação do servidor público possui (;)")
                        End If
                    End If

                End If

                ' Inactive ('I') and pension ('P') records both need a concession date that
                ' IsDate6 accepts.
                If (Snpdados("indSituacaoServidorPensionista").Value = "I" Or Snpdados("indSituacaoServidorPensionista").Value = "P") Then
                    If Not (VB6Methods.IsDate6(Snpdados("DATCONCESSAOAPOSENTADORIAPENSAO").Value)) Then
                        AdicionarCritica(FLPGO, lcIdentificador, "Situação do Servidor Inativo ou Pensionista", "Data de concessão da aposentadoria ou da pensão não foi informada")
                    End If

                End If
                ' Position description, position code and type acronym are checked only outside
                ' 'P' and 'O'. The 'I' branch reads the Inativo columns and every other situation
                ' reads the active ones. Each text field is checked for null, for blank and for
                ' ';'.
                If Snpdados("indSituacaoServidorPensionista").Value <> "P" And Snpdados("indSituacaoServidorPensionista").Value <> "O" Then

                    If Snpdados("indSituacaoServidorPensionista").Value = "I" Then
                        If IsNull(Snpdados("dscCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada para funcionário inativo")

                        Else
                            If Trim(Snpdados("dscCargoInativo").Value) = "" Then

                                AdicionarCritica(FLPGO, lcIdentificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada para funcionário inativo")
                            End If
                            If InStr(Snpdados("dscCargoInativo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo possui (;) para funcionário inativo")
                            End If
                        End If
                    Else
                        If IsNull(Snpdados("dscCargo").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada")

                        Else
                            If Trim(Snpdados("dscCargo").Value) = "" Then

                                AdicionarCritica(FLPGO, lcIdentificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada")
                            End If
                            If InStr(Snpdados("dscCargo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo possui (;)")
                            End If
                        End If
                    End If

                End If

                ' Position code: a null or 0 value is reported. The message refers to the
                ' occupation classification.
                If Snpdados("indSituacaoServidorPensionista").Value <> "P" And Snpdados("indSituacaoServidorPensionista").Value <> "O" Then
                    If Snpdados("indSituacaoServidorPensionista").Value = "I" Then
                        If IsNull(Snpdados("codCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada para funcionário inativo")

                        Else
                            If Snpdados("codCargoInativo").Value = 0 Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada para funcionário inativo")
                            End If
                        End If
                    Else

                        If IsNull(Snpdados("codCargo").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada")

                        Else
                            If Snpdados("codCargo").Value = 0 Then

                                AdicionarCritica(FLPGO, lcIdentificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada")
                            End If

                        End If
                    End If
                End If

                ' Type acronym: the same null, blank and ';' tests, on sglCargoInativo for 'I' and
                ' on sglCargo otherwise.
                If Snpdados("indSituacaoServidorPensionista").Value <> "P" And Snpdados("indSituacaoServidorPensionista").Value <> "O" Then
                    If Snpdados("indSituacaoServidorPensionista").Value = "I" Then
                        If IsNull(Snpdados("sglCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada para funcionário inativo")

                        Else
                            If Trim(Snpdados("sglCargoInativo").Value) = "" Then

                                AdicionarCritica(FLPGO, lcIdentificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada para funcionário inativo")
                            End If
                            If InStr(Snpdados("sglCargoInativo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo possui (;) para funcionário inativo")
                            End If

                        End If
                    Else
                        If IsNull(Snpdados("sglCargo").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada")

                        Else
                            If Trim(Snpdados("sglCargo").Value) = "" Then

                                AdicionarCritica(FLPGO, lcIdentificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada")
                            End If
                            If InStr(Snpdados("sglCargo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo possui (;)")
                            End If

                        End If
                    End If

                End If

                ' Runs for every situation. A null sglCargo is reported with the OTC message, and
                ' a sglCargo of 99 needs a dscSiglaCargo that is neither null nor blank.
                If IsNull(Snpdados("sglCargo").Value) Then
                    AdicionarCritica(FLPGO, lcIdentificador, "Descrição do tipo de cargo, função, emprego, cargo militar", "Preenchimento obrigatório para função e emprego indicado igual a OTC - Outros tipos de cargo")

                ElseIf Snpdados("sglCargo").Value = 99 Then
                    If IsNull(Snpdados("dscSiglaCargo").Value) Then
                        AdicionarCritica(FLPGO, lcIdentificador, "Descrição do tipo de cargo, função, emprego, cargo militar", "Preenchimento obrigatório para função e emprego indicado igual a OTC - Outros tipos de cargo")

                    ElseIf Trim(Snpdados("dscSiglaCargo").Value) = "" Then

                        AdicionarCritica(FLPGO, lcIdentificador, "Descrição do tipo de cargo, função, emprego, cargo militar", "Preenchimento obrigatório para função e emprego indicado igual a OTC - Outros tipos de cargo")
                    End If
                End If

                ' The inactive acronym gets the same 99 test against dscSiglaCargoInativo, but
                ' only when it is not null.
                If Not IsNull(Snpdados("sglCargoInativo").Value) Then
                    If Snpdados("sglCargoInativo").Value = 99 Then
                        If IsNull(Snpdados("dscSiglaCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Descrição do tipo de cargo, função, emprego, cargo militar", "Preenchimento obrigatório para função e emprego indicado igual a OTC - Outros tipos de cargo para funcionário inativo")

                        ElseIf Trim(Snpdados("dscSiglaCargoInativo").Value) = "" Then

                            AdicionarCritica(FLPGO, lcIdentificador, "Descrição do tipo de cargo, função, emprego, cargo militar", "Preenchimento obrigatório para função e emprego indicado igual a OTC - Outros tipos de cargo para funcionário inativo")
                        End If

                    End If
                End If

                ' An acronym of 6 requires dscAPO to be filled and free of ';'. The block below
                ' repeats the test on the inactive columns.
                If Not IsNull(Snpdados("sglCargo").Value) Then
                    If Snpdados("sglCargo").Value = 6 Then
                        If IsNull(Snpdados("dscAPO").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente políticonão foi informada")

                        Else
                            If Trim(Snpdados("dscAPO").Value) = "" Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente político não foi informada")
                            End If
                            If InStr(Snpdados("dscAPO").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente possui (;)")
                            End If
                        End If
                    End If
                End If
                If Not IsNull(Snpdados("sglCargoInativo").Value) Then
                    If Snpdados("sglCargoInativo").Value = 6 Then
                        If IsNull(Snpdados("dscAPOInativo").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente políticonão foi informada para funcionário inativo")

                        Else
                            If Trim(Snpdados("dscAPOInativo").Value) = "" Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente político não foi informada para funcionário inativo")
                            End If
                            If InStr(Snpdados("dscAPOInativo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente possui (;) para funcionário inativo")
                            End If
                        End If
                    End If
                End If

                ' Position requirement: a null or 0 value is reported, read from reqCargoInativo
                ' for 'I' and from reqCargo otherwise.
                If Snpdados("indSituacaoServidorPensionista").Value <> "P" And Snpdados("indSituacaoServidorPensionista").Value <> "O" Then
                    If Snpdados("indSituacaoServidorPensionista").Value = "I" Then
                        If IsNull(Snpdados("reqCargoInativo").Value) Then

                            AdicionarCritica(FLPGO, lcIdentificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado para funcionário inativo")

                        Else
                            If Snpdados("reqCargoInativo").Value = 0 Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado funcionário inativo")
                            End If
                        End If

                    Else
                        If IsNull(Snpdados("reqCargo").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado")

                        Else
                            If Snpdados("reqCargo").Value = 0 Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado")
                            End If
                        End If
                    End If
                End If

                ' A requirement of 4 needs its description. This active-column test runs for every
                ' situation, while the inactive test below runs only when reqCargoInativo is not
                ' null.
                If Snpdados("reqCargo").Value = 4 Then
                    If IsNull(Snpdados("dscReqCargo").Value) Then
                        AdicionarCritica(FLPGO, lcIdentificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado")

                    Else
                        If Trim(Snpdados("dscReqCargo").Value) = "" Then

                            AdicionarCritica(FLPGO, lcIdentificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado")
                        End If
                        If InStr(Snpdados("dscReqCargo").Value, ";") > 0 Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo possui (;)")
                        End If

                    End If
                End If
                If Not IsNull(Snpdados("reqCargoInativo").Value) Then
                    If Snpdados("reqCargoInativo").Value = 4 Then
                        If IsNull(Snpdados("dscReqCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado para funcionário inativo")

                        Else
                            If Trim(Snpdados("dscReqCargoInativo").Value) = "" Then

                                AdicionarCritica(FLPGO, lcIdentificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado para funcionário inativo")
                            End If
                            If InStr(Snpdados("dscReqCargoInativo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo possui (;) para funcionário inativo")
                            End If

                        End If
                    End If
                End If

                ' The lotação description is required outside 'P' and 'O', with the same null,
                ' blank and ';' tests.
                If Snpdados("indSituacaoServidorPensionista").Value <> "P" And Snpdados("indSituacaoServidorPensionista").Value <> "O" Then

                    If IsNull(Snpdados("dscLotacao").Value) Then
                        AdicionarCritica(FLPGO, lcIdentificador, "Descrição da lotação", "Descrição da lotação não foi informada")

                    Else
                        If Trim(Snpdados("dscLotacao").Value) = "" Then

                            AdicionarCritica(FLPGO, lcIdentificador, "Descrição da lotação", "Descrição da lotação não foi informada")
                        End If
                        If InStr(Snpdados("dscLotacao").Value, ";") > 0 Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Descrição da lotação", "Descrição da lotação possui (;)")
                        End If

                    End If
                End If

                ' Active ('A') contracts are also checked against the classroom rule in
                ' ISicomCriticaNaoProfessor, which records blocking FLPGO critiques instead of
                ' regular ones.
                If Snpdados("indSituacaoServidorPensionista").Value = "A" Then
                    ISicomCriticaNaoProfessor(Snpdados("cdMatricula").Value, Snpdados("sqContrato").Value)
                End If

                ' Everything in this block, including the rubric check, runs only when sglCargo is
                ' not null.
                If Not IsNull(Snpdados("sglCargo").Value) Then

                    ' Weekly workload is required except for active contracts and acronym 6; a
                    ' null or 0 value is reported.
                    If Snpdados("indSituacaoServidorPensionista").Value <> "A" And Snpdados("sglCargo").Value <> 6 Then
                        If IsNull(Snpdados("vlrCargaHorariaSemanal").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Valor da carga horária", "Valor da carga horária não foi informado")
                        ElseIf Snpdados("vlrCargaHorariaSemanal").Value = 0 Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Valor da carga horária", "Valor da carga horária não foi informado")
                        End If

                    End If

                    If Snpdados("indSituacaoServidorPensionista").Value <> "P" And Snpdados("indSituacaoServidorPensionista").Value <> "O" Then
                        ' Outside 'P' and 'O', the date of taking up the post must be present and
                        ' accepted by IsDate6.
                        If IsNull(Snpdados("DATEFETEXERCICIO").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Data de exercício no cargo", "Data de exercício no cargo não foi informado")
                        ElseIf Not VB6Methods.IsDate6(Snpdados("DATEFETEXERCICIO").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Data de exercício no cargo", "Data de exercício no cargo não foi informado")
                        End If


                    End If

                    ' Data de ingresso no cargo comissionado
                    If (Snpdados("sglCargo").Value = 2 Or Snpdados("sglCargo").Value = 3) Then
                        ' Acronyms 2 and 3 require a commission start date that IsDate6 accepts.
                        If Not VB6Methods.IsDate6(Snpdados("datComissionado").Value) Then
                            AdicionarCritica(FLPGO, lcIdentificador, "Data de ingresso no cargo comissionado", "Data de ingresso no cargo comissionado não foi informada")
                        End If

                    End If

                    ' The nature of the net balance is required only when net remuneration is
                    ' positive, and IsNullOrZero treats null and 0 alike as missing.
                    If Not (IsNull(Snpdados("vlrRemuneracaoLiquida").Value)) Then
                        If Snpdados("vlrRemuneracaoLiquida").Value > 0 Then
                            If (IsNullOrZero(Snpdados("natSaldoLiquido").Value)) Then
                                AdicionarCritica(FLPGO, lcIdentificador, "Natureza do saldo remuneratório liquido", "preenchimento obrigatório quando valor total dos rendimentos líquidos for diferente de zero.")
                            End If
                        End If
                    End If

                    Dim dtInicial As Date = Convert.ToDateTime("01/" + parDataCompetenciaInicial)
                    Dim dtFinal As Date = Convert.ToDateTime("01/" + parDataCompetenciaFinal)

                    ' A rubric whose validity window does not cover the export's competence range
                    ' is reported with its code and type description.
                    If Not RubricaEstaValida(Snpdados) Then
                        AdicionarCritica(FLPGO, lcIdentificador, "Rúbrica ", String.Format("A rúbrica {0} - {1} não é válida para a competência. É necessário alterar a rúbrica para continuar  ", Snpdados("codRubrica").Value, Snpdados("descTipoRubrica").Value))

                    End If

                End If
            End If
            Snpdados.MoveNext()
        End While
    End Sub


    ''' <summary>
    ''' Returns False when the rubric's validity starts after the initial competence or ends on or
    ''' before the final one. A valid rubric must therefore start no later than the range and end
    ''' strictly after its final date. Each loop pass repeats the same comparison, so the outcome
    ''' equals a single test. If the leading number of the initial value exceeds that of the final
    ''' one, no pass runs and True is returned.
    ''' </summary>
    Private Function RubricaEstaValida(Snpdados As DAORecordset) As Boolean
        ' CInt needs the text before the first '/' to be numeric; for example, '03/2021' gives 3.
        Dim competenciaInicial As Integer = CInt(parDataCompetenciaInicial.Split("/")(0))
        Dim competenciaFinal As Integer = CInt(parDataCompetenciaFinal.Split("/")(0))

        ' DateTime.Parse reads the full text by the current culture's rules, and the rubric
        ' columns are compared against these values.
        Dim dataInicial As DateTime = DateTime.Parse(parDataCompetenciaInicial)
        Dim dataFinal As DateTime = DateTime.Parse(parDataCompetenciaFinal)

        For contador As Integer = competenciaInicial To competenciaFinal

            If Snpdados("competenciaInicioValidadeRubrica").Value > dataInicial Or Snpdados("competenciaFimValidadeRubrica").Value <= dataFinal Then
                Return False
            End If

        Next


        Return True
    End Function


    ''' <summary>
    ''' Adds one FLPGO critique when the rubric code equals one of six listed codes. The match is an
    ''' exact string comparison, so the code must arrive zero-padded to four characters.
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
    ''' Looks up the contract in funcionario joined to tcmg_funcionario and returns it only when
    ''' IN_SALA_DE_AULA is non-zero and its position has no TCMG_CARGO_GP row with TP_REQ_TCMG = 3.
    ''' Each row found becomes a blocking FLPGO critique. The matricula and contract are written
    ''' into the SQL as numbers.
    ''' </summary>
    Private Sub ISicomCriticaNaoProfessor(ByVal cdMatricula As Integer, ByVal sqContrato As Short)
        Dim locRecordset As DAORecordset

        If Not supCreateRecordset("Select f.cdMatricula, f.SqContrato, f.CdCargo" &
                                        " FROM funcionario f" &
                                        " INNER JOIN tcmg_funcionario tce On (tce.CD_MATRICULA = f.cdMatricula And tce.SQ_CONTRATO = f.SqContrato)" &
                                        " Where tce.IN_SALA_DE_AULA <> 0" &
                                        " And f.cdMatricula = " & cdMatricula &
                                        " And f.SqContrato = " & sqContrato &
                                        " And Not EXISTS" &
                                        " (Select 1 FROM TCMG_CARGO_GP tc WHERE TP_REQ_TCMG = 3 And f.CdCargo = tc.CD_CARGO_GP)",
                              0,
                              modComum.glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              TipoRecordset.Somentedeleitura,
                              glbPlataforma,
                              locRecordset) Then
            ' When the query fails there is no recordset to read, so nothing is added.
            Exit Sub
        End If

        While Not locRecordset.EOF
            ' Matricula and contract are joined without a separator, so 1234 and 1 read '12341'.
            AdicionarCriticaImpeditiva(FLPGO, "O funcionário " & locRecordset("cdMatricula").Value & locRecordset("sqContrato").Value & " está como exercendo atividade em sala de aula, porém não é professor com o código de cargo: " & locRecordset("cdCargo").Value & " .")
            locRecordset.MoveNext()
        End While

        locRecordset.Close()
    End Sub


    '3.5 - Validação dos Campos do Layout´s do Responsável pelo Envio das Informações (RESPINF)

    Public Sub ValidarCamposRESPINF(ByVal Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposRESPINF

        ' Validates only the first responsável row, keyed by cdEmpresa-NomeResponsavel. Text
        ' fields are checked for blank, null and ';', and the start and end dates with IsDate6.
        Dim locIdentificador As String
        locIdentificador = ""

        If Not Snpdados.EOF Then Snpdados.MoveFirst()
        locIdentificador = Snpdados("cdEmpresa").Value & "-" & Snpdados("NomeResponsavel").Value
        With Snpdados
            If Trim(Snpdados("NomeResponsavel").Value) = "" Then
                AdicionarCritica(RESPINF, locIdentificador, "Nome do Responsável pelo envio", "Nome do Responsável pelo envio não foi informado")
            End If
            If InStr(Snpdados("NomeResponsavel").Value, ";") > 0 Then
                AdicionarCritica(RESPINF, locIdentificador, "Nome do Responsável pelo envio", "Nome do Responsável pelo envio possui (;)")
            End If
            ' The identity number is reported when blank or null, and separately when it contains
            ' ';'.
            If Trim(Snpdados("cartIdent").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("cartIdent").Value) Then
                AdicionarCritica(RESPINF, locIdentificador, "Identidade do responsável", "Identidade do responsável não foi informada")
            End If
            If InStr(Snpdados("cartIdent").Value, ";") > 0 Then
                AdicionarCritica(RESPINF, locIdentificador, "Identidade do responsável", "Identidade do responsável possui (;)")
            End If
            If Trim(Snpdados("orgEmissorCi").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("orgEmissorCi").Value) Then
                AdicionarCritica(RESPINF, locIdentificador, "Órgão emissor da carteira de identidade do responsável", "Órgão emissor da carteira de identidade do responsável não foi informado")
            End If
            If InStr(Snpdados("orgEmissorCi").Value, ";") > 0 Then
                AdicionarCritica(RESPINF, locIdentificador, "Órgão emissor da carteira de identidade do responsável", "Órgão emissor da carteira de identidade do responsável possui (;)")
            End If
            ' A CPF that fails supValidaCPFString, is blank or is null is reported under RESPINF.
            ' The exception is when the PESSOA layout already holds a critique for this identifier
            ' whose field name is exactly 'Número do CPF'.
            If Not (supValidaCPFString(Snpdados("cpf").Value)) Or Trim(Snpdados("cpf").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("cpf").Value) Then
                If Not ISicomCriticas_ExisteCriticaCPF(PESSOA, "Número do CPF", locIdentificador) Then
                    AdicionarCritica(RESPINF, locIdentificador, "Número do CPF do responsável", "Número do CPF do responsável não foi informado")
                End If
            End If
            If Not (VB6Methods.IsDate6(Snpdados("dtInicio").Value)) Or Trim(Snpdados("dtInicio").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("dtInicio").Value) Then
                AdicionarCritica(RESPINF, locIdentificador, "Data inicial", "Data inicial não foi informada")
            End If
            If Not (VB6Methods.IsDate6(Snpdados("dtFinal").Value)) Or Trim(Snpdados("dtFinal").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("dtFinal").Value) Then
                AdicionarCritica(RESPINF, locIdentificador, "Data final", "Data final não foi informada")
            End If
        End With
    End Sub

    ' --------------------------------------------------------------------------------
    ' Verifica se existe a crítica de Cpf
    ' --------------------------------------------------------------------------------
    Private Function ISicomCriticas_ExisteCriticaCPF(ByRef parTipoLayout As Short, ByRef parNmCampo As String, ByRef parIdentificador As String) As Boolean
        ' Positions containerXML on the layout's row, then searches that row's Criticas
        ' sub-container for a row that matches both the identifier and the field name. It returns
        ' False when the layout has no row. The locate moves the root cursor, and AdicionarCritica
        ' locates again before it writes.
        Dim locSQL As String : Dim locResultado As Boolean
        locSQL = "CodigoLayout=" & parTipoLayout

        locResultado = False
        If containerXML.LocateWhere(locSQL, True) Then
            ' Both conditions must hold, so a critique on a different field for the same person
            ' does not count as a match.
            locSQL = "identificador= '" & parIdentificador & "' and nmCampo = '" & parNmCampo & "'"
            locResultado = (containerXML.Fields("Criticas").AsObject.LocateWhere(locSQL, False))
        End If

        Return (locResultado)
    End Function

    ''' <summary>
    ''' True when the layout's row exists and the cursor of its CriticasImpeditivas sub-container is
    ''' not at EOF.
    ''' </summary>
    Public Function ExisteCriticaImpeditiva(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCriticaImpeditiva
        Dim locSQL As String : Dim locResultado As Boolean
        locSQL = "CodigoLayout=" & parTipoLayout

        locResultado = False
        If containerXML.LocateWhere(locSQL, True) Then
            locResultado = Not (containerXML.Fields("CriticasImpeditivas").AsObject.EOF)
        End If

        Return (locResultado)
    End Function

    ''' <summary>
    ''' True as soon as the layout has a row, so a row created only for blocking critiques also
    ''' counts. Because COMPETENCIA and VERBAS share a code, asking about either one also reports
    ''' the other's critiques.
    ''' </summary>
    Public Function ExisteCritica(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCritica
        Return containerXML.LocateWhere("CodigoLayout=" & parTipoLayout, True)
    End Function

    ''' <summary>
    ''' Releases the tree. Afterwards PossuiCriticas returns False, and the Adicionar and Existe
    ''' methods need Inicializa again before they can be used.
    ''' </summary>
    Public Sub Finaliza() Implements ISicomCriticas.Finaliza
        containerXML = Nothing
    End Sub

    ''' <summary>
    ''' Lists the positions that are not deactivated (deactivation date null or on or after the
    ''' competence) and that appear in FichaFinanceiraHeader for the competence. Because the WHERE
    ''' clause tests ffh.dtCompetencia, only positions with a header row are kept, despite the LEFT
    ''' JOIN. Returns False when a listed position lacks its acronym, requirement or description, or
    ''' has an acronym or requirement of 0. A failed query returns True.
    ''' </summary>
    Private Function ValidarParametrizacaoCargo(ByVal parDtCompetencia As String) As Boolean
        Dim locSQL As String
        Dim locRecordset As DAORecordset
        Dim locOK As Boolean

        locSQL = "SELECT DISTINCT c.cdcargo," & _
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
                  "           OR C.dtDesativacao >= #" & VB6Methods.Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#)" & _
                  "      AND FFH.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                  " ORDER BY C.CdCargo"

        locOK = True
        If supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somentedeleitura, glbPlataforma, locRecordset) = True Then
            While Not locRecordset.EOF
                If IsNull(locRecordset("CD_SIGLA_TCMG").Value) Or IsNull(locRecordset("TP_REQ_TCMG").Value) Or IsNull(locRecordset("DS_SIGLA_TCMG").Value) Then
                    locOK = False
                    AdicionarCriticaImpeditiva(FLPGO, "O cargo " & locRecordset("cdCargo").Value & " (" & locRecordset("dsCargo").Value & ") não possui as informações obrigatórias para o TCE.")
                ElseIf Val(locRecordset("CD_SIGLA_TCMG").Value) = 0 Or Val(locRecordset("TP_REQ_TCMG").Value) = 0 Then
                    locOK = False
                    AdicionarCriticaImpeditiva(FLPGO, "O cargo " & locRecordset("cdCargo").Value & " (" & locRecordset("dsCargo").Value & ") não possui as informações obrigatórias para o TCE.")
                ElseIf Val(locRecordset("CD_SIGLA_TCMG").Value) = 99 Then
                    If IsNull(locRecordset("DS_SIGLA_TCMG").Value) Then
                        AdicionarCriticaImpeditiva(FLPGO, "O cargo " & locRecordset("cdCargo").Value & " (" & locRecordset("dsCargo").Value & ") não possui as informações obrigatórias (Descrição do Tipo de Cargo / Função / Emprego) para o TCE.")
                    ElseIf Trim(locRecordset("DS_SIGLA_TCMG").Value) = "" Then
                        AdicionarCriticaImpeditiva(FLPGO, "O cargo " & locRecordset("cdCargo").Value & " (" & locRecordset("dsCargo").Value & ") não possui as informações obrigatórias (Descrição do Tipo de Cargo / Função / Emprego) para o TCE.")
                    End If
                End If
                locRecordset.MoveNext()
            End While
            locRecordset.Close()
        End If

        Return (locOK)

    End Function


    ''' <summary>
    ''' Walks every absence row of the clsContainer and reports a missing expected return date or a
    ''' missing absence type. Each critique is keyed by company, formatted matricula, contract and
    ''' name.
    ''' </summary>
    Public Sub ValidarCamposAFAST(ByVal Snpdados As SULibrary.clsContainer) Implements ISicomCriticas.ValidarCamposAFAST
        Dim locIdentificador As String

        locIdentificador = ""

        If Not (Snpdados.EOF) Then Snpdados.MoveFirst()
        While Not (Snpdados.EOF)
            ' The matricula is formatted with its last digit after a hyphen and then left-padded
            ' with spaces to nine characters. For example, '12345' becomes '1234-5' plus three
            ' leading spaces, and with company 3 and contract 1 the key reads '0003    1234-5/01 '
            ' followed by the name.
            locIdentificador = VB6Methods.Format6(Trim(Snpdados.FieldByName("cdMatricula").AsString), "######0-0", 0, 0)
            locIdentificador = Space(9 - VB6Methods.Len6(locIdentificador)) & locIdentificador
            locIdentificador = VB6Methods.Format6(Trim(Snpdados.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & " " & locIdentificador & "/" & VB6Methods.Format6(Trim(Snpdados.FieldByName("Sqcontrato").AsString), "00", 0, 0) & " " & Snpdados.FieldByName("nmPessoa").AsString
            ' Empty text counts as missing. The message includes the absence start date as
            ' dd/mm/yyyy.
            If Snpdados.FieldByName("DATA_PREVISTA_RETORNO").AsString = "" Then
                AdicionarCritica(AFAST, locIdentificador, "Data Prevista de Retorno", "Data Prevista de Retorno não informada. Afastamento em " & VB6Methods.Format6(Trim(Snpdados.FieldByName("DtInicioAfastamento").AsString), "dd/mm/yyyy", 0, 0) & ".")
            End If
            ' The message cites the absence motive code formatted with '#0', so motive 7 prints as
            ' '7'.
            If Snpdados.FieldByName("CD_TIPO_AFASTAMENTO").AsString = "" Then
                AdicionarCritica(AFAST, locIdentificador, "Tipo de Afastamento", "Motivo Afastamento Verba " & VB6Methods.Format6(Trim(Snpdados.FieldByName("cdMotivoAfastamento").AsString), "#0", 0, 0) & ". Tipo de Situação para TCE não informado.")
            End If

            Snpdados.MoveNext()
        End While
    End Sub

End Class
