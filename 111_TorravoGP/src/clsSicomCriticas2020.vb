' Gathers the validation critiques found while preparing a payroll remittance and groups them by
' layout module in an in-memory clsContainer. Inicializa must run first, because it creates the
' container and assigns the numeric layout codes that every other method passes along and that
' BuscarNomeLayout matches against. The ValidarCampos methods walk recordsets or a clsContainer
' supplied by the caller, and the ValidarParametrizacao methods query the company database
' themselves. Both route each finding through AdicionarCritica for per-field problems or
' AdicionarCriticaImpeditiva for blocking ones. Callers then use PossuiCriticas, ExisteCritica or
' ExisteCriticaImpeditiva and read Container, and Finaliza drops the collected state.
Imports SULibrary
Imports VBLibrary

Friend Class clsSicomCriticas2020
    Implements ISicomCriticas

    ''' <summary>
    ''' Root container with one row per layout code that has received at least one critique. Each
    ''' row holds the code, its display name and two child containers: Criticas (identificador,
    ''' nmCampo, mensagem) and CriticasImpeditivas (mensagem). Inicializa creates it and Finaliza
    ''' sets it to Nothing.
    ''' </summary>
    Private containerXML As clsContainer ' SULibrary.clsContainer
    Private containerCriticas As clsContainer
    ''' <summary>
    ''' Layout codes exposed by the read-only properties below. They stay zero until Inicializa
    ''' assigns them, so both the filing of critiques and the names from BuscarNomeLayout depend on
    ''' Inicializa having run.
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

    ''-------------------------------------------
    'Mapear criticas de cada modulo do Layout
    ''-------------------------------------------

    Public ReadOnly Property Container() As clsContainer Implements ISicomCriticas.Container
        Get
            Container = containerXML
        End Get
    End Property

    ''' <summary>
    ''' Each layout property only returns its FIELD_ value. Callers pass these codes as the first
    ''' argument of AdicionarCritica, AdicionarCriticaImpeditiva, ExisteCritica and
    ''' ExisteCriticaImpeditiva.
    ''' </summary>
    ReadOnly Property IDE() As Short Implements ISicomCriticas.IDE
        Get
            IDE = FIELD_IDE
        End Get
    End Property
    ReadOnly Property PESSOA() As Short Implements ISicomCriticas.PESSOA
        Get
            PESSOA = FIELD_PESSOA
        End Get
    End Property
    ReadOnly Property TEREM() As Short Implements ISicomCriticas.TEREM
        Get
            TEREM = FIELD_TEREM
        End Get
    End Property
    ReadOnly Property FLPGO() As Short Implements ISicomCriticas.FLPGO
        Get
            FLPGO = FIELD_FLPGO
        End Get
    End Property
    ReadOnly Property RESPINF() As Short Implements ISicomCriticas.RESPINF
        Get
            RESPINF = FIELD_RESPINF
        End Get
    End Property
    ''' <summary>
    ''' CONSID, COMPETENCIA and VERBAS have no Implements clause, so they are reachable through this
    ''' class and not through ISicomCriticas. Inside the class, COMPETENCIA and VERBAS tag the
    ''' parametrization critiques.
    ''' </summary>
    ReadOnly Property CONSID() As Short
        Get
            CONSID = FIELD_CONSID
        End Get
    End Property
    ReadOnly Property COMPETENCIA() As Short
        Get
            COMPETENCIA = FIELD_COMPETENCIA
        End Get
    End Property
    ReadOnly Property VERBAS() As Short
        Get
            VERBAS = FIELD_VERBAS
        End Get
    End Property
    ReadOnly Property VIAP() As Short Implements ISicomCriticas.VIAP
        Get
            VIAP = FIELD_VIAP
        End Get
    End Property
    ReadOnly Property AFAST() As Short Implements ISicomCriticas.AFAST
        Get
            AFAST = FIELD_AFAST
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh root container and assigns the layout codes. Calling it again replaces
    ''' containerXML, which discards every critique gathered before. It must run before any
    ''' Adicionar or Existe method, and before any Validar method that may add a critique, since
    ''' those reach containerXML directly.
    ''' </summary>
    Public Sub Inicializa() Implements ISicomCriticas.Inicializa

        containerXML = New clsContainer ' SULibrary.clsContainer

        ' CodigoLayout is the key every LocateWhere filter in this class searches on; nmLayout
        ' holds the text from BuscarNomeLayout.
        containerXML.AddField("CodigoLayout", enuContainerDataType.conInteger)
        containerXML.AddField("nmLayout", enuContainerDataType.conString)

        ' Criticas and CriticasImpeditivas hold child clsContainer objects. Their columns are
        ' defined only when the first critique of that kind creates the child inside the Adicionar
        ' methods.
        containerXML.AddField("Criticas", enuContainerDataType.conContainer)
        containerXML.AddField("CriticasImpeditivas", enuContainerDataType.conContainer)

        containerXML.AddField("Mensagem", enuContainerDataType.conString)

        ' These numbers are what gets stored in CodigoLayout and compared in BuscarNomeLayout and
        ' in every LocateWhere filter.
        FIELD_IDE = 1
        FIELD_PESSOA = 2
        FIELD_TEREM = 3
        FIELD_FLPGO = 4
        FIELD_RESPINF = 5
        FIELD_CONSID = 6
        FIELD_COMPETENCIA = 7
        FIELD_VERBAS = 7
        FIELD_VIAP = 8
        FIELD_AFAST = 9
    End Sub

    ''' <summary>
    ''' Records a blocking critique for a layout. The root is searched for the layout's row. When
    ''' the row is absent, a new one is appended with the code, the name from BuscarNomeLayout and a
    ''' new CriticasImpeditivas child holding the first message; otherwise one more message row is
    ''' appended to the existing child. Messages are not de-duplicated, so the same text added twice
    ''' appears twice.
    ''' </summary>
    Public Sub AdicionarCriticaImpeditiva(ByVal parCdLayout As Short, ByVal parMemCritica As String) Implements ISicomCriticas.AdicionarCriticaImpeditiva

        ' Filter text for LocateWhere; for example, parCdLayout 5 gives "CodigoLayout=5". The same
        ' pattern is used by every lookup in this class.
        Dim strWhere As String = "CodigoLayout=" & parCdLayout

        ' A successful LocateWhere leaves the root positioned on the found row. The Else branch
        ' relies on that when it reaches .Fields without moving the cursor.
        If containerXML.LocateWhere(strWhere, True) = False Then

            With containerXML
                .Insert()
                .Fields("CodigoLayout").AsInteger = parCdLayout
                .Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
                ' A new row gets its own CriticasImpeditivas child with a single string column.
                ' Criticas starts as Nothing until AdicionarCritica fills it.
                .Fields("CriticasImpeditivas").AsObject = New clsContainer
                .Fields("Criticas").AsObject = Nothing
                .Fields("CriticasImpeditivas").AsObject.AddField("mensagem", enuContainerDataType.conString)
                ' Insert opens a new child row, and the message is written into that row on the
                ' next line.
                .Fields("CriticasImpeditivas").AsObject.Insert()
                .Fields("CriticasImpeditivas").AsObject("mensagem").AsString = parMemCritica

            End With
        Else
            ' Here the located row already has its child, so only a new message row is appended
            ' after the earlier ones.
            With containerXML
                .Fields("CriticasImpeditivas").AsObject.Insert()
                .Fields("CriticasImpeditivas").AsObject("mensagem").AsString = parMemCritica

            End With
        End If
    End Sub

    ''' <summary>
    ''' Records a per-field critique: the layout code, an identifier of the offending record
    ''' (callers pass an empty one for single-record layouts such as IDE and TEREM), the field label
    ''' and the message. Like AdicionarCriticaImpeditiva, it reuses the layout's row when present
    ''' and appends to its Criticas child, so one layout row gathers every field critique of that
    ''' module.
    ''' </summary>
    Public Sub AdicionarCritica(ByVal parCdLayout As Short, ByVal identificador As Object, ByVal parNmCampo As String, ByVal parMemCritica As String) Implements ISicomCriticas.AdicionarCritica

        Dim strWhere As String = "CodigoLayout=" & parCdLayout

        ' When no row exists for this layout, a new one is appended, and its Criticas child is
        ' built with three columns before the first entry is written.
        If containerXML.LocateWhere(strWhere, True) = False Then
            With containerXML
                .Insert()
                .Fields("CodigoLayout").AsInteger = parCdLayout
                .Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)

                .Fields("CriticasParametrizacao").AsObject = Nothing

                ' Each new layout row owns its own Criticas container; rows for different layouts
                ' do not share one.
                .Fields("Criticas").AsObject = New clsContainer
                .Fields("Criticas").AsObject.AddField("identificador", enuContainerDataType.conString)
                .Fields("Criticas").AsObject.AddField("nmCampo", enuContainerDataType.conString)
                .Fields("Criticas").AsObject.AddField("mensagem", enuContainerDataType.conString)

                .Fields("Criticas").AsObject.Insert()
                ' identificador is declared As Object and stored through AsString. Callers in this
                ' class pass strings such as company-and-name keys or an empty string.
                .Fields("Criticas").AsObject("identificador").AsString = identificador
                .Fields("Criticas").AsObject("nmCampo").AsString = parNmCampo
                .Fields("Criticas").AsObject("mensagem").AsString = parMemCritica
            End With
        Else

            ' A layout row created first by AdicionarCriticaImpeditiva has Criticas set to
            ' Nothing, so the child container is created here before the first field critique of
            ' that layout is appended.
            If containerXML.Fields("Criticas").AsObject Is Nothing Then
                containerXML.Fields("Criticas").AsObject = New clsContainer()
            End If

            ' The row located above receives the new entry, appended after any earlier field
            ' critiques of the same layout.
            containerXML.Fields("Criticas").AsObject.Insert()
            containerXML.Fields("Criticas").AsObject("identificador").AsString = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString = parNmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString = parMemCritica

        End If
    End Sub
    ''' <summary>
    ''' Returns the display text stored in nmLayout. The Case branches compare against the layout
    ''' properties, so the mapping only works after Inicializa. A code matching no Case leaves the
    ''' untyped result as Nothing.
    ''' </summary>
    Private Function BuscarNomeLayout(ByVal parCdLayout As Short)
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
    ''' Reports whether any layout row exists. A row is created only when a critique is added, so
    ''' Count &gt; 0 means at least one critique of either kind. Before Inicializa or after
    ''' Finaliza, containerXML is Nothing and the answer is False.
    ''' </summary>
    Public Function PossuiCriticas() As Boolean Implements ISicomCriticas.PossuiCriticas
        If Not (containerXML Is Nothing) Then
            PossuiCriticas = containerXML.Count > 0
        Else
            PossuiCriticas = False
        End If
    End Function

    ''' <summary>
    ''' Checks the parametrization the export depends on and turns each gap into a blocking
    ''' critique. With a company code above zero, only competences, cargos and verbas are checked,
    ''' and órgão and responsável count as valid. With zero or less, the global glbCdEmpresa is used
    ''' and órgão and responsável are checked too. The verba checks run in both cases, and the
    ''' critiques stay in containerXML whatever the Boolean result.
    ''' </summary>
    Public Function ValidarParametrizacaoObrigatorias(ByVal parcdEmpresa As Integer, ByVal parDtCompetencia As String, ByVal parDtCompetenciaFinal As String, Optional ByVal parStringVerbasTCE As String = "", Optional ByVal parStringVerbasTCETODOS As String = "", Optional ByVal parStringVerbasFFCompetencia As String = "", Optional ByVal parStringVerbasDescontoTCE As String = "", Optional ByVal parStringVerbasDescontoTCETODOS As String = "", Optional ByVal parStringVerbasDescontoFFCompetencia As String = "") As Boolean Implements ISicomCriticas.ValidarParametrizacaoObrigatorias
        ' OBS: COMO O DRARODEX TEM A OPÇÃO DE QUALQUER BANCO PARA EMPRESA PROCURAR AS EMPRESAS CADASTRADAS NO TESOURO
        '       A VALIDAÇÃO DA PARAMETRIZAÇÃO TEM QUE SER FEITO PARA TODAS AS EMPRESAS DO TESOURO. SEM REVALIDAR O ORGÃO
        '       SOMENTE SERA VALIDADA A PARAMETRIZAÇÃO PARA O EMPRESA SELECIONADA PELO USUARIO.
        '       SE NÃO VALIDAR ESTA PRERROGATIVA, O USUARIO NÃO IRA VISUALIZAR AS CRITICAS PARAMETRIZADOR QUANDO SELECIONAR
        '       UMA EMPRESA DIFERENTE, MESMO QUE A CRITICAS ESTEJA EM ABERTO.
        Dim locValorOrgao As Boolean
        Dim locValorResponsavel As Boolean
        Dim locValorCompetencia As Boolean
        Dim locValorVerbas As Boolean
        Dim locValorNumerico As Short
        Dim locCdEmpresa As Short

        ' Any positive value selects the single-company path; zero and negatives go to the Else
        ' branch.
        If parcdEmpresa > 0 Then
            ' CShort narrows to Short, so a company code above 32767 makes this conversion throw
            ' an OverflowException before any check runs.
            locCdEmpresa = CShort(parcdEmpresa)
            'somente uma empresa será validada.
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            'VALIDAÇÃO DE COMPETENCIAS PARAMETRIZADAS
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            locValorCompetencia = ValidarParametrizacaoCompetencia()
            ' The message embeds the requested code; for example, empresa 3 gives "As competências
            ' (empresa 3) não foram parametrizadas."
            If locValorCompetencia = False Then AdicionarCriticaImpeditiva(COMPETENCIA, "As competências (empresa " & parcdEmpresa & ") não foram parametrizadas.")

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            'VALIDAÇÃO DO ORGAO PARAMETRIZADO
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            locValorOrgao = True

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            'VALIDAÇÃO DO RESPONSÁVEL PARAMETRIZADO
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            locValorResponsavel = True

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'VALIDAÇÃO DE CARGOS PARAMETRIZAÇÃO
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            locValorNumerico = ValidarParametrizacaoCargo(parDtCompetencia)

        Else  'empresa = 0 - Verificação parametrizações para todas as empresas
            ' locCdEmpresa is used only by the verba messages further down, which on this path
            ' name the global company.
            locCdEmpresa = glbCdEmpresa

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            'VALIDAÇÃO DO ORGAO PARAMETRIZADO
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            locValorOrgao = ValidarParametrizacaoOrgao()
            ' An empty TCMG_ORGAO, or a query that does not succeed, files a blocking critique
            ' under IDE.
            If locValorOrgao = False Then AdicionarCriticaImpeditiva(IDE, "O órgão (empresa " & glbCdEmpresa & ") não foi parametrizado.")

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            'VALIDAÇÃO DO RESPONSÁVEL PARAMETRIZADO
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            locValorResponsavel = ValidarParametrizacaoResponsavel(parDtCompetencia, parDtCompetenciaFinal)

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            'VALIDAÇÃO DE COMPETENCIAS PARAMETRIZADAS
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
            locValorCompetencia = ValidarParametrizacaoCompetencia()
            ' Same competence check as the single-company path, but the message names glbCdEmpresa
            ' instead of the requested code.
            If locValorCompetencia = False Then AdicionarCriticaImpeditiva(COMPETENCIA, "As competências (empresa " & glbCdEmpresa & ") não foram parametrizadas.")

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'VALIDAÇÃO DE CARGOS PARAMETRIZAÇÃO
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            locValorNumerico = ValidarParametrizacaoCargo(parDtCompetencia)
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'VALIDAÇÃO DAS VERBAS PARA PROVENTOS GERADAS NAS FICHAS FINANCEIRAS NÃO PARAMETRIZADAS
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        locValorVerbas = True
        ' The verba recordset is consumed inside the With block: it is read to the end and closed
        ' there, and is not reused afterwards.
        With CType(ValidarParametrizacaoVerbasProventosLista(parDtCompetencia), VBLibrary.DAORecordset)
            ' A non-empty result files one header critique and then one critique per verba, all
            ' under VERBAS. The header therefore precedes the listed items in the
            ' CriticasImpeditivas child.
            If .EOF = False Then
                ' The header is built from the MM part of the competence passed through
                ' MesExtenso, a slash, the YYYY part and locCdEmpresa.
                AdicionarCriticaImpeditiva(VERBAS, "As verbas abaixo foram pagas na competência " & Trim(MesExtenso(VB6Methods.Format6(parDtCompetencia, "MM", 0, 0))) & "/" & VB6Methods.Format6(parDtCompetencia, "YYYY", 0, 0) & " (empresa " & locCdEmpresa & ") e não foram parametrizadas.")
                locValorVerbas = False

                ' Each row yields "Verba " plus the code formatted with the 0000 mask, a dash and
                ' the trimmed description. The query returns distinct verbas, so each appears once
                ' per list.
                Do While Not .EOF
                    AdicionarCriticaImpeditiva(VERBAS, "Verba " & VB6Methods.Format6(.Fields("cdVerba").Value, "0000", 0, 0) & " - " & Trim(.Fields("dsVerba").Value))
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'VALIDAÇÃO DAS VERBAS PARA DESCONTOS GERADAS NAS FICHAS FINANCEIRAS NÃO PARAMETRIZADAS
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        With CType(ValidarParametrizacaoVerbasDescontosLista(parDtCompetencia), VBLibrary.DAORecordset)
            ' Same pattern as the proventos block, but for discount verbas. locValorVerbas only
            ' ever moves to False, so either list being non-empty is enough to fail this part.
            If .EOF = False Then
                AdicionarCriticaImpeditiva(VERBAS, "As verbas abaixo foram descontadas na competência " & Trim(MesExtenso(VB6Methods.Format6(parDtCompetencia, "MM", 0, 0))) & "/" & VB6Methods.Format6(parDtCompetencia, "YYYY", 0, 0) & " (empresa " & locCdEmpresa & ") e não foram parametrizadas.")
                locValorVerbas = False

                Do While Not .EOF
                    AdicionarCriticaImpeditiva(VERBAS, "Verba " & VB6Methods.Format6(.Fields("cdVerba").Value, "0000", 0, 0) & " - " & Trim(.Fields("dsVerba").Value))
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        ' Every partial outcome must hold for the result to be True; locValorNumerico carries the
        ' cargo check result from ValidarParametrizacaoCargo.
        Return locValorOrgao And locValorResponsavel And locValorCompetencia And locValorVerbas And locValorNumerico
    End Function

    ''' <summary>
    ''' True when TCMG_ORGAO has at least one row. The function starts at False, so a query that
    ''' does not succeed also counts as not parametrized.
    ''' </summary>
    Private Function ValidarParametrizacaoOrgao() As Boolean

        Dim strSql As String = "SELECT * FROM TCMG_ORGAO"
        Dim snpOrgao As VBLibrary.DAORecordset

        ValidarParametrizacaoOrgao = False
        ' supCreateRecordset is treated as successful only when it returns -1, the convention
        ' followed by every call to it in this class.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trUseClientBatch, glbPlataforma, snpOrgao) = -1 Then
            ValidarParametrizacaoOrgao = Not snpOrgao.EOF
            snpOrgao.Close()
        End If
    End Function

    ''' <summary>
    ''' Walks month by month from parDtCompetencia to parDtCompetenciaFinal. For each month whose
    ''' date falls in no TCMG_RESPONSAVEL validity period, it files a blocking RESPINF critique
    ''' naming that month. For example, 11/2020 to 02/2021 runs four queries (202011, 202012, 202101
    ''' and 202102) and stops when the next month, 202103, compares greater than the final one.
    ''' </summary>
    Private Function ValidarParametrizacaoResponsavel(ByVal parDtCompetencia As String, ByVal parDtCompetenciaFinal As String) As Boolean
        ' Validação de responsável parametrizado por competência.
        Dim locValorBoolen As Boolean
        Dim snpResponsavel As VBLibrary.DAORecordset
        Dim locDtCompetencia As String

        locDtCompetencia = parDtCompetencia
        ValidarParametrizacaoResponsavel = False
        ' The loop has no other limit; it ends either at the month comparison or when a query does
        ' not succeed.
        Do While True
            ' Both sides are formatted yyyymm, so plain string comparison orders months correctly;
            ' for example, "202012" is less than "202101".
            If VB6Methods.Format6(locDtCompetencia, "yyyymm", 0, 0) > VB6Methods.Format6(parDtCompetenciaFinal, "yyyymm", 0, 0) Then Exit Do

            ' The month's date is sent as a #mm/dd/yyyy# literal and must lie between
            ' DT_INICIO_VIGENCIA and DT_FINAL_VIGENCIA, with BETWEEN including both ends. A query
            ' that does not succeed leaves the loop and returns the last computed value.
            If supCreateRecordset("SELECT * FROM TCMG_RESPONSAVEL R WHERE #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# BETWEEN R.DT_INICIO_VIGENCIA AND R.DT_FINAL_VIGENCIA " & " ORDER BY DT_INICIO_VIGENCIA DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trUseClientBatch, glbPlataforma, snpResponsavel) <> -1 Then Exit Do
            ' At least one covering row means that month has a responsible.
            locValorBoolen = Not snpResponsavel.EOF

            If Not locValorBoolen Then AdicionarCriticaImpeditiva(RESPINF, "O responsável (data " & VB6Methods.Format6(locDtCompetencia, "mm/yyyy", 0, 0) & ") não foi parametrizado.")
            snpResponsavel.Close()

            ' Advances the working date by one month for the next comparison and query.
            locDtCompetencia = VB6VariantMethods.DateAdd6("m", 1, locDtCompetencia)
        Loop
        ' If the first query fails before any month is checked, locValorBoolen is still False, and
        ' so is the result.
        Return locValorBoolen
    End Function

    Private Function ValidarParametrizacaoCompetencia() As Boolean
        ' Validação de competencias parametrizadas. (Tabela TCMG_Competencia)
        Dim strSql As String = "SELECT * FROM TCMG_COMPETENCIA"
        Dim snpCompetencia As VBLibrary.DAORecordset

        ValidarParametrizacaoCompetencia = False
        ' True when TCMG_COMPETENCIA holds any row; like the órgão check, it does not filter by
        ' the competence being exported.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trUseClientBatch, glbPlataforma, snpCompetencia) = -1 Then
            ValidarParametrizacaoCompetencia = Not snpCompetencia.EOF
            snpCompetencia.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns an open recordset of distinct proventos verbas (categories P and V) posted in
    ''' FICHAFINANCEIRA on exactly the competence date and lacking a TCMG_VERBA entry with a
    ''' natureza da rubrica of zero or more. COALESCE turns a NULL natureza into -1, so it counts as
    ''' missing. The caller reads and closes the recordset.
    ''' </summary>
    Private Function ValidarParametrizacaoVerbasProventosLista(ByVal parDtCompetencia As String)
        Dim strSql As String
        Dim snpVerbas As VBLibrary.DAORecordset

        'VERBAS DE PROVENTOS PAGAS NAS FICHAS FINANCEIRAS SEM NATUREZA DA RUBRICA PARAMETRIZADA.
        strSql = "Select Distinct V.CdVerba, V.dsVerba From FICHAFINANCEIRA FF" & _
                 " Inner Join Verba V ON (V.CdVerba = FF.cdVerba )" & _
                 " Where FF.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                 " And V.TpCategoria IN ('P','V')" & _
                 " And FF.cdVerba NOT IN (Select TV.CD_VERBA From TCMG_VERBA TV Where TV.CD_VERBA = V.cdVerba and COALESCE(CD_NATUREZA_RUBRICA,-1) > -1)"

        ' On success the open recordset is handed back; otherwise the untyped result stays
        ' Nothing.
        If supConsultaSQL(strSql, 0, glbDatabaseEmpresaODBC, snpVerbas) Then ValidarParametrizacaoVerbasProventosLista = snpVerbas

    End Function

    ''' <summary>
    ''' Same query as the proventos list but restricted to category D, the discount verbas; the
    ''' caller reads and closes the result.
    ''' </summary>
    Private Function ValidarParametrizacaoVerbasDescontosLista(ByVal parDtCompetencia As String)
        Dim strSql As String
        Dim snpVerbas As VBLibrary.DAORecordset

        'VERBAS DE DESCONTOS PAGAS NAS FICHAS FINANCEIRAS SEM NATUREZA DA RUBRICA PARAMETRIZADA.
        strSql = "Select Distinct V.CdVerba, V.dsVerba From FICHAFINANCEIRA FF" & _
                 " Inner Join Verba V ON (V.CdVerba = FF.cdVerba)" & _
                 " Where FF.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                 " And V.TpCategoria = 'D'" & _
                 " And FF.cdVerba NOT IN (Select TV.CD_VERBA From TCMG_VERBA TV Where TV.CD_VERBA = V.cdVerba and COALESCE(CD_NATUREZA_RUBRICA,-1) > -1)"

        If supConsultaSQL(strSql, 0, glbDatabaseEmpresaODBC, snpVerbas) Then ValidarParametrizacaoVerbasDescontosLista = snpVerbas

    End Function

    ''' <summary>
    ''' Checks the header record of the IDE file. Only the first row is examined: MoveFirst runs
    ''' when there is data, and every critique gets an empty identifier because the layout has a
    ''' single record.
    ''' </summary>
    Public Sub ValidarCamposIDE(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposIDE
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Validação dos Campos do Arquivo
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' codIdentificador
        If Not Snpdados.EOF Then Snpdados.MoveFirst()
        ' A field counts as missing when its trimmed text is empty or its value equals 0; VB's Or
        ' evaluates both comparisons.
        If Trim$(Snpdados.Fields("codIdentificador").Value) = "" Or Snpdados.Fields("codIdentificador").Value = 0 Then AdicionarCritica(IDE, "", "Código do Município TCE/MG", "Código do Município TCE/MG não foi informado")

        'cnpj
        If Trim$(Snpdados.Fields("cnpj").Value) = "" Or Snpdados.Fields("cnpj").Value = 0 Then AdicionarCritica(IDE, "", "Número do CNPJ do Município", "Número do CNPJ do Município não foi informado")

        'codOrgao
        If Trim$(Snpdados.Fields("codOrgao").Value) = "" Or Snpdados.Fields("codOrgao").Value = 0 Then AdicionarCritica(IDE, "", "Código do órgão", "Código do órgão não foi informado")

        'tipoOrgao
        If Trim$(Snpdados.Fields("tipoOrgao").Value) = "" Or Snpdados.Fields("tipoOrgao").Value = 0 Then AdicionarCritica(IDE, "", "Tipo do órgão", "Tipo do órgão não foi informado")

        'exercicioReferencia
        If Trim$(Snpdados.Fields("exercicioReferencia").Value) = "" Or Snpdados.Fields("exercicioReferencia").Value = 0 Then AdicionarCritica(IDE, "", "Exercício de referência dos arquivos do folha de pagamento", "Exercício de referência dos arquivos do folha de pagamento não foi informado")

        'mesReferencia
        If Trim$(Snpdados.Fields("mesReferencia").Value) = "" Or Snpdados.Fields("mesReferencia").Value = 0 Then AdicionarCritica(IDE, "", "Mês de referência dos arquivos do folha de pagamento", "Mês de referência dos arquivos do folha de pagamento não foi informado")

        'dataGeracao
        If Not VB6Methods.IsDate6(FormatDateTime(Snpdados.Fields("dataGeracao").Value, DateFormat.GeneralDate)) Or Trim$(Snpdados.Fields("dataGeracao").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados.Fields("dataGeracao").Value) Then AdicionarCritica(IDE, "", "Data de geração do arquivo", "Data de geração do arquivo não foi informado")

        'codControleRemessa
        If Trim$(Snpdados.Fields("codControleRemessa").Value) = "" Or Snpdados.Fields("codControleRemessa").Value = 0 Then AdicionarCritica(IDE, "", "Código de controle externo da remessa", "Código de controle externo da remessa não foi informado")

    End Sub

    ''' <summary>
    ''' Variant of ValidarCamposPESSOA that checks numCPF instead of nroDocumento and has neither
    ''' the duplicate check nor the semicolon check on the name. It is declared Public without
    ''' Implements, so it is reached only through this class.
    ''' </summary>
    Public Sub ISicomCriticas_ValidarCamposPESSOANova(ByVal Snpdados As VBLibrary.DAORecordset)
        Dim locIdentificador As String = ""

        If Snpdados.EOF = False Then
            Snpdados.MoveFirst()
            While Snpdados.EOF = False
                'somente para o folha de pagamento do órgão(CPF) e não órgão(CNPJ)
                If Snpdados.Fields("tipoDocumento").Value = 2 Then
                    ' Rows with tipoDocumento 2 are skipped. The cursor must move before Continue
                    ' While, or the loop would examine the same row forever.
                    Snpdados.MoveNext()
                    Continue While
                End If
                ' The identifier is the company code, a dash and the person's name; for example,
                ' company 1 and name NOME give "1-NOME". Every critique for that person is filed
                ' under it.
                locIdentificador = Snpdados.Fields("cdEmpresa").Value & "-" & Snpdados.Fields("nome").Value

                'tipoRegistro
                If Trim(Snpdados.Fields("tipoRegistro").Value) = "" Or Snpdados.Fields("tipoRegistro").Value = 0 Then AdicionarCritica(PESSOA, locIdentificador, "Tipo do registro", "Tipo do registro não foi informado")

                'tipoDocumento
                If Trim(Snpdados.Fields("tipoDocumento").Value) = "" Or Snpdados.Fields("tipoDocumento").Value = 0 Then AdicionarCritica(PESSOA, locIdentificador, "Tipo do documento", "Tipo do documento não foi informado")

                'CPF
                If Trim(Snpdados.Fields("numCPF").Value) = "" Or Snpdados.Fields("numCPF").Value = 0 Then AdicionarCritica(PESSOA, locIdentificador, "CPF", "CPF não foi informado")

                'nome
                If Trim(Snpdados.Fields("nome").Value) = "" Then AdicionarCritica(PESSOA, locIdentificador, "Nome da pessoa física", "Nome da pessoa física não foi informado")

                'indSexo
                If Trim(Snpdados.Fields("indSexo").Value) = "" Then AdicionarCritica(PESSOA, locIdentificador, "Sexo da pessoa", "O sexo do servidor/pensionista não foi informado")

                'dataNascimento
                If Not VB6Methods.IsDate6(Snpdados.Fields("dataNascimento").Value) Or Trim(Snpdados.Fields("dataNascimento").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados.Fields("dataNascimento").Value) Then AdicionarCritica(PESSOA, locIdentificador, "Data de nascimento da pessoa", "Data de nascimento da pessoa não foi informada")

                Snpdados.MoveNext()
            End While

        End If

    End Sub

    ''' <summary>
    ''' Validates every person row of the PESSOA layout and files field critiques under PESSOA,
    ''' keyed by company and name. Rows with tipoDocumento 2 are skipped, and an empty recordset
    ''' produces no critique.
    ''' </summary>
    Public Sub ValidarCamposPESSOA(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposPESSOA
        Dim locIdentificador As String = ""

        If Snpdados.EOF = False Then
            Snpdados.MoveFirst()
            While Snpdados.EOF = False
                'somente para o folha de pagamento do órgão(CPF) e não órgão(CNPJ)
                If Snpdados.Fields("tipoDocumento").Value = 2 Then
                    ' MoveNext before Continue While keeps the loop advancing past the skipped
                    ' row.
                    Snpdados.MoveNext()
                    Continue While
                End If

                ' Two rows with the same company and name share this identifier, which the
                ' duplicate check below depends on.
                locIdentificador = Snpdados.Fields("cdEmpresa").Value & "-" & Snpdados.Fields("nome").Value

                'tipoRegistro
                If Trim(Snpdados.Fields("tipoRegistro").Value) = "" Or Snpdados.Fields("tipoRegistro").Value = 0 Then AdicionarCritica(PESSOA, locIdentificador, "Tipo do registro", "Tipo do registro não foi informado")

                'tipoDocumento
                If Trim(Snpdados.Fields("tipoDocumento").Value) = "" Or Snpdados.Fields("tipoDocumento").Value = 0 Then AdicionarCritica(PESSOA, locIdentificador, "Tipo do documento", "Tipo do documento não foi informado")

                'numDocumento
                If Trim(Snpdados.Fields("nroDocumento").Value) = "" Then
                    ' A missing document number is filed only once per identifier:
                    ' ISicomCriticas_ExisteCriticaCPF looks for an existing PESSOA critique with
                    ' the same field label and identifier.
                    If Not ISicomCriticas_ExisteCriticaCPF(PESSOA, "Número do documento da pessoa", locIdentificador) Then
                        AdicionarCritica(PESSOA, locIdentificador, "Número do documento da pessoa", "Número do documento da pessoa não foi informado")
                    End If
                End If

                'nome
                If Trim(Snpdados.Fields("nome").Value) = "" Then AdicionarCritica(PESSOA, locIdentificador, "Nome da pessoa física", "Nome da pessoa física não foi informado")
                ' Semicolons are rejected in the name, as in the other free-text fields checked in
                ' this class.
                If InStr(Snpdados.Fields("nome").Value, ";") > 0 Then AdicionarCritica(PESSOA, locIdentificador, "Nome da pessoa física", "Nome da pessoa física possui (;)")

                'indSexo
                If Trim(Snpdados.Fields("indSexo").Value) = "" Then AdicionarCritica(PESSOA, locIdentificador, "Sexo da pessoa", "O sexo do servidor/pensionista não foi informado")

                'dataNascimento
                If Not VB6Methods.IsDate6(Snpdados.Fields("dataNascimento").Value) Or Trim(Snpdados.Fields("dataNascimento").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados.Fields("dataNascimento").Value) Then
                    AdicionarCritica(PESSOA, locIdentificador, "Data de nascimento da pessoa", "Data de nascimento da pessoa não foi informada")
                End If
                Snpdados.MoveNext()
            End While
        End If

    End Sub

    ''' <summary>
    ''' Checks vlrParaTeto of the first TEREM row only; zero or blank text files a critique with an
    ''' empty identifier.
    ''' </summary>
    Public Sub ValidarCamposTEREM(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposTEREM
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        If Not Snpdados.EOF Then Snpdados.MoveFirst()
        ' vlrParaTeto
        If Trim$(Snpdados.Fields("vlrParaTeto").Value) = "" Or Snpdados.Fields("vlrParaTeto").Value = 0 Then AdicionarCritica(TEREM, "", "Valor para o teto remuneratório", "Valor para o teto remuneratório não foi informado")

    End Sub

    ''' <summary>
    ''' Extended TEREM check, Public without Implements. On the first row it also requires
    ''' tipoRegistro, NR_LEI_TETO and DT_PUBLICACAO_LEI, and the publication date is checked only
    ''' for blank text.
    ''' </summary>
    Public Sub ISicomCriticas_ValidarCamposTEREM2019(ByVal Snpdados As VBLibrary.DAORecordset)

        If Not Snpdados.EOF Then Snpdados.MoveFirst()
        'tipoRegistro
        If Trim$(Snpdados.Fields("tipoRegistro").Value) = "" Or Snpdados.Fields("tipoRegistro").Value = 0 Then AdicionarCritica(TEREM, "", "Tipo do registro", "Tipo do registro não foi informado")

        ' vlrParaTeto
        If Trim$(Snpdados.Fields("vlrParaTeto").Value) = "" Or Snpdados.Fields("vlrParaTeto").Value = 0 Then AdicionarCritica(TEREM, "", "Valor para o teto remuneratório", "Valor para o teto remuneratório não foi informado")

        ' NR_LEI_TETO
        If Trim$(Snpdados.Fields("NR_LEI_TETO").Value) = "" Or Snpdados.Fields("NR_LEI_TETO").Value = 0 Then AdicionarCritica(TEREM, "", "Valor para o número da lei", "Valor para o número da lei não foi informado")

        ' DT_PUBLICACAO_LEI
        If Trim$(Snpdados.Fields("DT_PUBLICACAO_LEI").Value) = "" Then AdicionarCritica(TEREM, "", "Valor para a data publicação da lei", "Valor para a data publicação da lei não foi informada")

    End Sub

    ''' <summary>
    ''' Validates the FLPGO payroll rows once per contract. The identifier joins company, matrícula
    ''' and contract, formatted with the masks 0000, 0000000 and 00. Consecutive rows with the same
    ''' identifier are validated only at the first one, so the rows of one contract must be adjacent
    ''' in the recordset for the repeats to be skipped.
    ''' </summary>
    Public Sub ValidarCamposFLPGO(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposFLPGO
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim UltimoMatricula As String = ""
        Dim identificador As String = ""

        If Not Snpdados.EOF Then Snpdados.MoveFirst()
        While Not Snpdados.EOF
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            identificador = VB6Methods.Format6(Snpdados.Fields("cdEmpresa").Value, "0000", 0, 0) & "-" & VB6Methods.Format6(Snpdados.Fields("cdMatricula").Value, "0000000", 0, 0) & "/" & VB6Methods.Format6(Snpdados.Fields("sqContrato").Value, "00", 0, 0)

            ' Only the first row of each run of equal identifiers is checked; a contract whose
            ' rows are not adjacent is checked again at each new run.
            If identificador <> UltimoMatricula Then

                ' UltimoMatricula is built with the same masks, so it equals identificador from
                ' here until the next contract appears.
                UltimoMatricula = VB6Methods.Format6(Snpdados.Fields("cdEmpresa").Value, "0000", 0, 0) & "-" & VB6Methods.Format6(Snpdados.Fields("cdMatricula").Value, "0000000", 0, 0) & "/" & VB6Methods.Format6(Snpdados.Fields("sqContrato").Value, "00", 0, 0)

                ' RegiMe
                If Snpdados.Fields("regime").Value = "" Or Trim$(Snpdados.Fields("regime").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Sigla que informa qual o tipo de regime", "Sigla que informa qual o tipo de regime não foi informada")

                ' indSituacaoServidorPensionista
                If Snpdados.Fields("indSituacaoServidorPensionista").Value = "" Or Trim$(Snpdados.Fields("indSituacaoServidorPensionista").Value) = "" Then
                    AdicionarCritica(FLPGO, identificador, "Servidor público ou Pensionista", "Tipo de Situação não foi informado")
                End If

                ' Situation P requires the instituidor CPF, the death date and the dependency
                ' type. Every other situation must leave them empty, and a dependency type of 0
                ' counts as empty.
                If Snpdados.Fields("indSituacaoServidorPensionista").Value = "P" Then
                    ' nrCPFInstituidor,
                    If IsNull(Snpdados.Fields("nrCPFInstituidor").Value) Then
                        AdicionarCritica(FLPGO, identificador, "Número do CPF do instituidor da pensão", "Número do CPF do instituidor da pensão não foi informado.")
                    ElseIf Trim$(Snpdados.Fields("nrCPFInstituidor").Value) = "" Or Snpdados.Fields("nrCPFInstituidor").Value = 0 Then
                        AdicionarCritica(FLPGO, identificador, "Número do CPF do instituidor da pensão", "Número do CPF do instituidor da pensão não foi informado.")
                    End If
                    ' datObitoInstituidor, 
                    If IsNull(Snpdados.Fields("datObitoInstituidor").Value) Or Trim$(Snpdados.Fields("datObitoInstituidor").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Data de óbito do instituidor", "Data de óbito do instituidor não foi informada para o Pensionista.")
                    'tipoDependencia
                    If IsNull(Snpdados.Fields("tipoDependencia").Value) Then AdicionarCritica(FLPGO, identificador, "Tipo de dependência do Pensionista", "Tipo de dependência do Pensionista não foi informada.")

                Else

                    ' nrCPFInstituidor,
                    If Not IsNull(Snpdados.Fields("nrCPFInstituidor").Value) Then AdicionarCritica(FLPGO, identificador, "Número do CPF do instituidor da pensão", "Preencher somente se o indicador da situação for igual a P - Pensionista.")
                    If Not IsNull(Snpdados.Fields("datObitoInstituidor").Value) AndAlso Trim$(Snpdados.Fields("datObitoInstituidor").Value) <> "" Then AdicionarCritica(FLPGO, identificador, "Data de óbito do instituidor", "Preencher somente se o indicador da situação for igual a P - Pensionista")
                    ' tipoDependencia,
                    If Not IsNull(Snpdados.Fields("tipoDependencia").Value) AndAlso Snpdados.Fields("tipoDependencia").Value <> 0 Then
                        AdicionarCritica(FLPGO, identificador, "Tipo de dependência do Pensionista", "Tipo de dependência do Pensionista foi informada para situação:" & Snpdados.Fields("indSituacaoServidorPensionista").Value & ".")
                    End If

                End If

                ' situação = "O" Outros
                If Snpdados.Fields("indSituacaoServidorPensionista").Value = "O" Then
                    'dscSituacao,
                    If IsNull(Snpdados.Fields("dscSituacao").Value) Then
                        ' Situation O needs a description that is neither blank nor contains a
                        ' semicolon.
                        AdicionarCritica(FLPGO, identificador, "Situação do Servidor = O – Outros", "Descrição da situação do servidor público não foi informado")
                    Else
                        If Trim$(Snpdados.Fields("dscSituacao").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Situação do Servidor = O – Outros", "Descrição da situação do servidor público não foi informado")
                        If InStr(Snpdados.Fields("dscSituacao").Value, ";") > 0 Then AdicionarCritica(FLPGO, identificador, "Situação do Servidor = O – Outros", "Descrição da situação do servidor público possui (;)")
                    End If
                End If

                ' DatConcessaoAposentadoriaPensao,
                If Snpdados.Fields("indSituacaoServidorPensionista").Value = "I" Or Snpdados.Fields("indSituacaoServidorPensionista").Value = "P" Then
                    If Not VB6Methods.IsDate6(Snpdados.Fields("DATCONCESSAOAPOSENTADORIAPENSAO").Value) Then AdicionarCritica(FLPGO, identificador, "Situação do Servidor Inativo ou Pensionista", "Data de concessão da aposentadoria ou da pensão não foi informada")
                End If

                ' dscCargo,
                If Snpdados.Fields("indSituacaoServidorPensionista").Value <> "P" Then
                    If Snpdados.Fields("indSituacaoServidorPensionista").Value = "I" Then
                        If IsNull(Snpdados.Fields("dscCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada para funcionário inativo")
                        Else
                            If Trim$(Snpdados.Fields("dscCargoInativo").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada para funcionário inativo")
                            If InStr(Snpdados.Fields("dscCargoInativo").Value, ";") > 0 Then AdicionarCritica(FLPGO, identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo possui (;) para funcionário inativo")
                        End If
                    Else
                        If IsNull(Snpdados.Fields("dscCargo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada")
                        Else
                            If Trim$(Snpdados.Fields("dscCargo").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada")
                            If InStr(Snpdados.Fields("dscCargo").Value, ";") > 0 Then AdicionarCritica(FLPGO, identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo possui (;)")
                        End If
                    End If

                End If

                ' For the CBO code, both Null and 0 mean it was not given.
                If Snpdados.Fields("indSituacaoServidorPensionista").Value <> "P" Then
                    If Snpdados.Fields("indSituacaoServidorPensionista").Value = "I" Then
                        'codCargo
                        If IsNull(Snpdados.Fields("codCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada para funcionário inativo")
                        Else
                            If Snpdados.Fields("codCargoInativo").Value = 0 Then
                                AdicionarCritica(FLPGO, identificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada para funcionário inativo")
                            End If
                        End If
                    Else
                        'codCargo
                        If IsNull(Snpdados.Fields("codCargo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada")
                        Else
                            If Snpdados.Fields("codCargo").Value = 0 Then
                                AdicionarCritica(FLPGO, identificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada")
                            End If
                        End If
                    End If

                End If

                If Snpdados.Fields("indSituacaoServidorPensionista").Value <> "P" Then

                    If Snpdados.Fields("indSituacaoServidorPensionista").Value = "I" Then
                        'sglCargo
                        If IsNull(Snpdados.Fields("sglCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada para funcionário inativo")
                        Else
                            If Trim$(Snpdados.Fields("sglCargoInativo").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada para funcionário inativo")
                            If InStr(Snpdados.Fields("sglCargoInativo").Value, ";") > 0 Then AdicionarCritica(FLPGO, identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo possui (;) para funcionário inativo")
                        End If
                    Else
                        'sglCargo
                        If IsNull(Snpdados.Fields("sglCargo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada")
                        Else
                            If Trim$(Snpdados.Fields("sglCargo").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada")
                            If InStr(Snpdados.Fields("sglCargo").Value, ";") > 0 Then AdicionarCritica(FLPGO, identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo possui (;)")
                        End If
                    End If
                End If

                'dscSiglaCargo
                If Snpdados.Fields("sglCargo").Value = 99 Then
                    ' Sigla 99 requires a non-blank description. This check reads sglCargo for
                    ' every situation, pensioners included.
                    If IsNull(Snpdados.Fields("dscSiglaCargo").Value) Then
                        AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo, função, emprego, cargo militar", "Preenchimento obrigatório para função e emprego indicado igual a OTC - Outros tipos de cargo")
                    Else
                        If Trim$(Snpdados.Fields("dscSiglaCargo").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo, função, emprego, cargo militar", "Preenchimento obrigatório para função e emprego indicado igual a OTC - Outros tipos de cargo")
                    End If
                End If

                ' The Inativo sigla is checked only when it is not Null, independently of the
                ' situation code.
                If Not IsNull(Snpdados.Fields("sglCargoInativo").Value) Then
                    If Snpdados.Fields("sglCargoInativo").Value = 99 Then
                        If IsNull(Snpdados.Fields("dscSiglaCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo, função, emprego, cargo militar", "Preenchimento obrigatório para função e emprego indicado igual a OTC - Outros tipos de cargo para funcionário inativo")
                        Else
                            If Trim$(Snpdados.Fields("dscSiglaCargoInativo").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo, função, emprego, cargo militar", "Preenchimento obrigatório para função e emprego indicado igual a OTC - Outros tipos de cargo para funcionário inativo")
                        End If
                    End If
                End If

                ' Sigla 6 requires the dscAPO description, with the same blank and semicolon
                ' rules.
                If Snpdados.Fields("sglCargo").Value = 6 Then
                    If IsNull(Snpdados.Fields("dscAPO").Value) Then
                        AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente políticonão foi informada")
                    Else
                        If Trim$(Snpdados.Fields("dscAPO").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente político não foi informada")
                        If InStr(Snpdados.Fields("dscAPO").Value, ";") > 0 Then AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente possui (;)")
                    End If
                End If
                ' Same sigla 6 rule applied to the Inativo columns, only when sglCargoInativo is
                ' not Null.
                If Not IsNull(Snpdados.Fields("sglCargoInativo").Value) Then
                    If Snpdados.Fields("sglCargoInativo").Value = 6 Then
                        If IsNull(Snpdados.Fields("dscAPOInativo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente políticonão foi informada para funcionário inativo")
                        Else
                            If Trim$(Snpdados.Fields("dscAPOInativo").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente político não foi informada para funcionário inativo")
                            If InStr(Snpdados.Fields("dscAPOInativo").Value, ";") > 0 Then AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente possui (;) para funcionário inativo")
                        End If
                    End If
                End If

                If Snpdados.Fields("indSituacaoServidorPensionista").Value <> "P" Then
                    If Snpdados.Fields("indSituacaoServidorPensionista").Value = "I" Then

                        'reqCargo
                        If IsNull(Snpdados.Fields("reqCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado para funcionário inativo")
                        Else
                            If Snpdados.Fields("reqCargoInativo").Value = 0 Then
                                AdicionarCritica(FLPGO, identificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado funcionário inativo")
                            End If
                        End If
                    Else
                        'reqCargo
                        If IsNull(Snpdados.Fields("reqCargo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado")
                        Else
                            If Snpdados.Fields("reqCargo").Value = 0 Then
                                AdicionarCritica(FLPGO, identificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado")
                            End If
                        End If
                    End If

                End If

                ' Requisito 4 requires a descriptive text in dscReqCargo, read for every
                ' situation.
                If Snpdados.Fields("reqCargo").Value = 4 Then
                    If IsNull(Snpdados.Fields("dscReqCargo").Value) Then
                        AdicionarCritica(FLPGO, identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado")
                    Else
                        If Trim$(Snpdados.Fields("dscReqCargo").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado")
                        If InStr(Snpdados.Fields("dscReqCargo").Value, ";") > 0 Then AdicionarCritica(FLPGO, identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo possui (;)")
                    End If
                End If
                ' Same requisito 4 rule for the Inativo columns, skipped when reqCargoInativo is
                ' Null.
                If Not IsNull(Snpdados.Fields("reqCargoInativo").Value) Then
                    If Snpdados.Fields("reqCargoInativo").Value = 4 Then
                        If IsNull(Snpdados.Fields("dscReqCargoInativo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado para funcionário inativo")
                        Else
                            If Trim$(Snpdados.Fields("dscReqCargoInativo").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado para funcionário inativo")
                            If InStr(Snpdados.Fields("dscReqCargoInativo").Value, ";") > 0 Then AdicionarCritica(FLPGO, identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo possui (;) para funcionário inativo")
                        End If
                    End If
                End If

                ' Lotação is required for everyone except pensioners.
                If Snpdados.Fields("indSituacaoServidorPensionista").Value <> "P" Then
                    'dscLotacao, 
                    If IsNull(Snpdados.Fields("dscLotacao").Value) Then
                        AdicionarCritica(FLPGO, identificador, "Descrição da lotação", "Descrição da lotação não foi informada")
                    Else
                        If Trim$(Snpdados.Fields("dscLotacao").Value) = "" Then AdicionarCritica(FLPGO, identificador, "Descrição da lotação", "Descrição da lotação não foi informada")
                        If InStr(Snpdados.Fields("dscLotacao").Value, ";") > 0 Then AdicionarCritica(FLPGO, identificador, "Descrição da lotação", "Descrição da lotação possui (;)")
                    End If
                End If
                'Critica somente para Cargo não preenchido no arquivo CARGO GRUPO PESSOAL 
                'para funcionário com exercício em sala de aula 
                ISicomCriticaNaoProfessor(Snpdados.Fields("cdMatricula").Value, Snpdados.Fields("sqContrato").Value)

                ' diferente de "A" ativo
                If Snpdados.Fields("indSituacaoServidorPensionista").Value <> "A" And Snpdados.Fields("sglCargo").Value <> 6 Then
                    ' vlrCargaHorariaSemanal
                    If IsNull(Snpdados.Fields("vlrCargaHorariaSemanal").Value) Then
                        AdicionarCritica(FLPGO, identificador, "Valor da carga horária", "Valor da carga horária não foi informado")
                    ElseIf Snpdados.Fields("vlrCargaHorariaSemanal").Value = 0 Then
                        AdicionarCritica(FLPGO, identificador, "Valor da carga horária", "Valor da carga horária não foi informado")
                    End If
                End If

                ' Non-pensioners need DATEFETEXERCICIO; both Null and a non-date value file the
                ' same critique.
                If Snpdados.Fields("indSituacaoServidorPensionista").Value <> "P" Then
                    'DATEFETEXERCICIO 
                    If IsNull(Snpdados.Fields("DATEFETEXERCICIO").Value) Then
                        AdicionarCritica(FLPGO, identificador, "Data de exercício no cargo", "Data de exercício no cargo não foi informado")
                    Else
                        If Not VB6Methods.IsDate6(Snpdados.Fields("DATEFETEXERCICIO").Value) Then AdicionarCritica(FLPGO, identificador, "Data de exercício no cargo", "Data de exercício no cargo não foi informado")
                    End If
                End If

                'datComissionado
                If Snpdados.Fields("sglCargo").Value = 2 Or Snpdados.Fields("sglCargo").Value = 3 Then
                    ' Siglas 2 and 3 need a datComissionado that IsDate6 accepts.
                    If Not VB6Methods.IsDate6(Snpdados.Fields("datComissionado").Value) Then AdicionarCritica(FLPGO, identificador, "Data de ingresso no cargo comissionado", "Data de ingresso no cargo comissionado não foi informada")
                End If

                ' natSaldoLiquido - Obrigatório sempre que o Valor total dos rendimentos líquidos for diferente de zero
                If Not IsNull(Snpdados.Fields("vlrRemuneracaoLiquida").Value) Then
                    ' Only a positive net value requires natSaldoLiquido; Null, zero and negative
                    ' values skip the check.
                    If Snpdados.Fields("vlrRemuneracaoLiquida").Value > 0 Then
                        If IsNullOrZero(Snpdados.Fields("natSaldoLiquido").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Natureza do saldo remuneratório liquido", "preenchimento obrigatório quando valor total dos rendimentos líquidos for diferente de zero.")
                        End If
                    End If
                End If

            End If
            ' MoveNext sits outside the identifier test, so skipped repeat rows still advance the
            ' cursor.
            Snpdados.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Files a FLPGO critique when the rubrica code is one of the six listed codes, then returns at
    ''' once. One call therefore adds at most one critique, and any other code adds nothing.
    ''' </summary>
    Private Sub VerificarRubricas2019(ByVal parRubrica As String, ByVal locIdentificador As String)

        'Rúbrica remuneratória (codRubrica) - período 07/2018 a 03/2019
        If parRubrica = "0000" Then AdicionarCritica(FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.") : Exit Sub
        If parRubrica = "1651" Then AdicionarCritica(FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.") : Exit Sub
        If parRubrica = "1652" Then AdicionarCritica(FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.") : Exit Sub
        If parRubrica = "9350" Then AdicionarCritica(FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.") : Exit Sub
        If parRubrica = "9950" Then AdicionarCritica(FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.") : Exit Sub
        If parRubrica = "9999" Then AdicionarCritica(FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.") : Exit Sub

    End Sub

    ''' <summary>
    ''' Checks whether this contract is flagged IN_SALA_DE_AULA in tcmg_funcionario while its cargo
    ''' has no TCMG_CARGO_GP row with TP_REQ_TCMG 3. Each row returned files a blocking FLPGO
    ''' critique. ValidarCamposFLPGO calls it once per contract, so each contract costs one query.
    ''' </summary>
    Private Sub ISicomCriticaNaoProfessor(ByVal cdMatricula As Integer, ByVal sqContrato As Short)
        '25    CARGO GRUPO PESSOAL -  Cargos Parametrizados como  Requisito para do Cargo (Sala de Aula ) na coluna FINALIDADE no Cadastro de CARGOS

        Dim rstSQL As VBLibrary.DAORecordset
        Dim strCritica As String
        ' Procura todos funcionários com exercício em sala de aula que não são professores.
        strCritica = "SELECT f.cdMatricula, f.SqContrato, f.CdCargo" & _
                    " FROM funcionario f" & _
                    " INNER JOIN tcmg_funcionario tce ON (tce.CD_MATRICULA = f.cdMatricula and tce.SQ_CONTRATO = f.SqContrato)" & _
                    " Where tce.IN_SALA_DE_AULA <> 0" & _
                    " AND f.cdMatricula = " & cdMatricula & _
                    " AND f.SqContrato = " & sqContrato & _
                    " AND NOT EXISTS" & _
                    " (SELECT 1 FROM TCMG_CARGO_GP tc WHERE TP_REQ_TCMG = 3 AND f.CdCargo = tc.CD_CARGO_GP)"

        ' A query that does not return -1 ends the method without any critique.
        If supCreateRecordset(strCritica, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trUseClientBatch, glbPlataforma, rstSQL) <> -1 Then
            Exit Sub
        End If
        Do While Not rstSQL.EOF
            ' Each row returned adds one blocking message carrying the matrícula, the contract
            ' number and the cargo code.
            AdicionarCriticaImpeditiva(FLPGO, "O funcionário " & rstSQL.Fields("cdMatricula").Value & rstSQL.Fields("sqContrato").Value & " está como exercendo atividade em sala de aula, porém não é professor com o código de cargo: " & rstSQL.Fields("cdCargo").Value & " .")
            rstSQL.MoveNext()
        Loop
        rstSQL.Close()

    End Sub

    ''' <summary>
    ''' Checks the responsible record of RESPINF from the first row only; the identifier is the
    ''' company code, a dash and the responsible's name.
    ''' </summary>
    Public Sub ValidarCamposRESPINF(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposRESPINF
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim locIdentificador As String = ""

        If Not Snpdados.EOF Then Snpdados.MoveFirst()

        locIdentificador = Snpdados.Fields("cdEmpresa").Value & "-" & Snpdados.Fields("NomeResponsavel").Value


        'NomeResponsavel
        If Trim$(Snpdados.Fields("NomeResponsavel").Value) = "" Then AdicionarCritica(RESPINF, locIdentificador, "Nome do Responsável pelo envio", "Nome do Responsável pelo envio não foi informado")
        ' Semicolons are rejected in each of the free-text fields checked below.
        If InStr(Snpdados.Fields("NomeResponsavel").Value, ";") > 0 Then AdicionarCritica(RESPINF, locIdentificador, "Nome do Responsável pelo envio", "Nome do Responsável pelo envio possui (;)")

        'cartIdent
        If Trim$(Snpdados.Fields("cartIdent").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados.Fields("cartIdent").Value) Then AdicionarCritica(RESPINF, locIdentificador, "Identidade do responsável", "Identidade do responsável não foi informada")
        If InStr(Snpdados.Fields("cartIdent").Value, ";") > 0 Then AdicionarCritica(RESPINF, locIdentificador, "Identidade do responsável", "Identidade do responsável possui (;)")

        'orgEmissorCi
        If Trim$(Snpdados.Fields("orgEmissorCi").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados.Fields("orgEmissorCi").Value) Then AdicionarCritica(RESPINF, locIdentificador, "Órgão emissor da carteira de identidade do responsável", "Órgão emissor da carteira de identidade do responsável não foi informado")
        If InStr(Snpdados.Fields("orgEmissorCi").Value, ";") > 0 Then AdicionarCritica(RESPINF, locIdentificador, "Órgão emissor da carteira de identidade do responsável", "Órgão emissor da carteira de identidade do responsável possui (;)")

        'cpf 
        If Not supValidaCPFString(Snpdados.Fields("cpf").Value) Or Trim$(Snpdados.Fields("cpf").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados.Fields("cpf").Value) Then
            ' An invalid or empty CPF is filed under RESPINF only if the PESSOA row has no
            ' critique labelled "Número do CPF" for the same identifier. The lookup reads the
            ' PESSOA row, while the new critique goes to the RESPINF row.
            If Not ISicomCriticas_ExisteCriticaCPF(PESSOA, "Número do CPF", locIdentificador) Then
                AdicionarCritica(RESPINF, locIdentificador, "Número do CPF do responsável", "Número do CPF do responsável não foi informado")
            End If
        End If

        'dtInicio
        If Not VB6Methods.IsDate6(Snpdados.Fields("dtInicio").Value) Or Trim$(Snpdados.Fields("dtInicio").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados.Fields("dtInicio").Value) Then AdicionarCritica(RESPINF, locIdentificador, "Data inicial", "Data inicial não foi informada")

        'dtFinal
        If Not VB6Methods.IsDate6(Snpdados.Fields("dtFinal").Value) Or Trim$(Snpdados.Fields("dtFinal").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados.Fields("dtFinal").Value) Then AdicionarCritica(RESPINF, locIdentificador, "Data final", "Data final não foi informada")

    End Sub

    ''' <summary>
    ''' Tells whether a layout already holds a field critique with this identifier and field label.
    ''' It first locates the layout row, then searches that row's Criticas child; when there is no
    ''' layout row, the answer is False.
    ''' </summary>
    Private Function ISicomCriticas_ExisteCriticaCPF(ByRef parTipoLayout As Short, ByRef parNmCampo As String, ByRef parIdentificador As String) As Boolean
        'Utilizado para verificar se existe a crítica de CPF invalido
        Dim strWhere As String
        Dim Criticas As Boolean

        strWhere = "CodigoLayout=" & parTipoLayout

        Criticas = False
        If containerXML.LocateWhere(strWhere, True) Then
            ' The child filter quotes both values; for example, identifier "1-NOME" and label
            ' "CPF" give identificador= '1-NOME' and nmCampo = 'CPF'.
            strWhere = "identificador= '" & parIdentificador & "' and nmCampo = '" & parNmCampo & "'"
            Criticas = containerXML.Fields("Criticas").AsObject.LocateWhere(strWhere, False)
        End If

        ISicomCriticas_ExisteCriticaCPF = Criticas

    End Function

    ''' <summary>
    ''' True when the layout's row exists and its CriticasImpeditivas child does not report EOF.
    ''' </summary>
    Public Function ExisteCriticaImpeditiva(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCriticaImpeditiva
        Dim strWhere As String
        Dim criticasImp As Boolean

        strWhere = "CodigoLayout=" & parTipoLayout

        criticasImp = False
        If containerXML.LocateWhere(strWhere, True) Then
            criticasImp = Not containerXML.Fields("CriticasImpeditivas").AsObject.EOF
        End If

        ExisteCriticaImpeditiva = criticasImp

    End Function
    Public Function ExisteCritica(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCritica
        ' True as soon as the layout has a row, which either kind of critique creates, not only
        ' field critiques.
        Return containerXML.LocateWhere("CodigoLayout=" & parTipoLayout, True)
    End Function

    Public Sub Finaliza() Implements ISicomCriticas.Finaliza

        ' Dropping the reference makes PossuiCriticas return False; the other methods need a new
        ' Inicializa before use.
        containerXML = Nothing

    End Sub

    ''' <summary>
    ''' Lists every cargo that is still active (no deactivation date, or one on or after the
    ''' competence) and that appears in FichaFinanceiraHeader for exactly that competence, together
    ''' with its TCMG_CARGO_GP data. Each cargo missing sigla, requisito or description gets a
    ''' blocking FLPGO critique. A cargo with sigla 99 also needs a non-blank DS_SIGLA_TCMG.
    ''' </summary>
    Private Function ValidarParametrizacaoCargo(ByVal parDtCompetencia As String) As Boolean

        Dim snpCargos As VBLibrary.DAORecordset
        Dim strSql As String

        'CL01 - Validação dos dados do cargo para os campos obrigatórios do arquivo "Servidor - /FlPgto".
        strSql = "SELECT DISTINCT c.cdcargo," & _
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

        ' Starts True, so a query that does not succeed leaves the result True with no critique.
        ValidarParametrizacaoCargo = True
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trUseClientBatch, glbPlataforma, snpCargos) <> -1 Then Exit Function
        Do While Not snpCargos.EOF

            ' A Null in any of the three parameter columns, which happens when the LEFT JOIN finds
            ' no TCMG_CARGO_GP row, marks the cargo as not parametrized.
            If IsNull(snpCargos("CD_SIGLA_TCMG").Value) Or IsNull(snpCargos("TP_REQ_TCMG").Value) Or IsNull(snpCargos("DS_SIGLA_TCMG").Value) Then

                ValidarParametrizacaoCargo = False
                AdicionarCriticaImpeditiva(FLPGO, "O cargo " & snpCargos("cdCargo").Value & " (" & snpCargos("dsCargo").Value & ") não possui as informações obrigatórias para o TCE.")

            ElseIf Val(snpCargos("CD_SIGLA_TCMG").Value) = 0 Or Val(snpCargos("TP_REQ_TCMG").Value) = 0 Then
                'campos zerados/apagados
                ValidarParametrizacaoCargo = False
                ' Val turns non-numeric text into 0, so such a value is treated like a zeroed
                ' field.
                AdicionarCriticaImpeditiva(FLPGO, "O cargo " & snpCargos("cdCargo").Value & " (" & snpCargos("dsCargo").Value & ") não possui as informações obrigatórias para o TCE.")

            ElseIf Val(snpCargos("CD_SIGLA_TCMG").Value) = 99 Then
                ' For sigla 99, a Null or blank description files a critique that names the
                ' missing description explicitly.
                If IsNull(snpCargos("DS_SIGLA_TCMG").Value) Then
                    AdicionarCriticaImpeditiva(FLPGO, "O cargo " & snpCargos("cdCargo").Value & " (" & snpCargos("dsCargo").Value & ") não possui as informações obrigatórias (Descrição do Tipo de Cargo / Função / Emprego) para o TCE.")
                Else
                    If Trim(snpCargos("DS_SIGLA_TCMG").Value) = "" Then AdicionarCriticaImpeditiva(FLPGO, "O cargo " & snpCargos("cdCargo").Value & " (" & snpCargos("dsCargo").Value & ") não possui as informações obrigatórias (Descrição do Tipo de Cargo / Função / Emprego) para o TCE.")
                End If
            End If
            snpCargos.MoveNext()
        Loop
        snpCargos.Close()

    End Function

    ''' <summary>
    ''' Checks the afastamento rows of a clsContainer rather than a recordset, reading fields
    ''' through FieldByName. Every row is examined, and each missing retorno date or tipo de
    ''' afastamento files a field critique under AFAST.
    ''' </summary>
    Public Sub ValidarCamposAFAST(ByVal Snpdados As clsContainer) Implements ISicomCriticas.ValidarCamposAFAST
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim Identificador As String = ""

        ' An empty container is left untouched and produces no critique.
        If Snpdados.EOF = False Then
            Snpdados.MoveFirst()
            While Snpdados.EOF = False
                Identificador = VB6Methods.Format6(Trim(Snpdados.FieldByName("cdMatricula").AsString), "######0-0", 0, 0)
                ' Left-pads the formatted matrícula with spaces to nine characters; for example, a
                ' five-character result gets four leading spaces, so identifiers line up.
                Identificador = Space(9 - VB6Methods.Len6(Identificador)) & Identificador
                ' Final identifier: the company with mask 0000, a space, the padded matrícula, a
                ' slash, the contract with mask 00, a space and the person's name.
                Identificador = VB6Methods.Format6(Trim(Snpdados.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & " " & Identificador & "/" & VB6Methods.Format6(Trim(Snpdados.FieldByName("Sqcontrato").AsString), "00", 0, 0) & " " & Snpdados.FieldByName("nmPessoa").AsString

                ' Data Prevista para Retorno
                If Snpdados.FieldByName("DATA_PREVISTA_RETORNO").AsString = "" Then AdicionarCritica(AFAST, Identificador, "Data Prevista de Retorno", "Data Prevista de Retorno não informada. Afastamento em " & VB6Methods.Format6(Trim(Snpdados.FieldByName("DtInicioAfastamento").AsString), "dd/mm/yyyy", 0, 0) & ".")

                ' Tipo de Afastamento ou Licença
                If Snpdados.FieldByName("CD_TIPO_AFASTAMENTO").AsString = "" Then AdicionarCritica(AFAST, Identificador, "Tipo de Afastamento", "Motivo Afastamento Verba " & VB6Methods.Format6(Trim(Snpdados.FieldByName("cdMotivoAfastamento").AsString), "#0", 0, 0) & ". Tipo de Situação para TCE não informado.")


                Snpdados.MoveNext()
            End While
        End If
    End Sub

End Class
