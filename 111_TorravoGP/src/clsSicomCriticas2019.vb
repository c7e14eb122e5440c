' Collects validation critiques for the 2019 SICOM payroll remittance and checks the company's TCE
' parameterization before export. Inicializa builds containerXML, a container with one row per
' layout code; each row's Criticas and CriticasImpeditivas fields hold nested containers of
' messages. Each Adicionar call finds or creates the row for its layout and appends one message
' row to the matching nested container. The ValidarParametrizacao functions query the company
' database and report missing setup as impeditive critiques. The ValidarCampos procedures walk
' export data and report missing or malformed fields as ordinary critiques tagged with a record
' identifier, which callers then read through Container, PossuiCriticas, ExisteCritica and
' ExisteCriticaImpeditiva. Inicializa has to run before anything else, since it creates the
' container and assigns the layout codes that tag every critique, and Finaliza drops the container
' again.
Imports GP.DAO
Imports GP.Dominio
Imports SU.DAO
Imports SULibrary
Imports SULibrary.Componentes
Imports GP.Componentes
Imports GP.BO
Imports VBLibrary

''' <summary>
''' Used through ISicomCriticas; CONSID, COMPETENCIA, VERBAS and the public subs prefixed
''' ISicomCriticas_ are not interface members and are reachable only through the class type.
''' </summary>
Friend Class clsSicomCriticas2019
    Implements ISicomCriticas

    ''' <summary>
    ''' Layout codes used as CodigoLayout for each critique row; they stay 0 until Inicializa
    ''' assigns them, so reading the properties earlier yields 0.
    ''' </summary>
    Private FIELD_IDE As Short
    Private FIELD_PESSOA As Short
    Private FIELD_TEREM As Short
    Private FIELD_FLPGO As Short
    Private FIELD_RESPINF As Short
    Private FIELD_CONSID As Short
    ''' <summary>
    ''' COMPETENCIA and VERBAS both receive 7 in Inicializa, so critiques tagged with either one go
    ''' into the same container row.
    ''' </summary>
    Private FIELD_COMPETENCIA As Short
    Private FIELD_VERBAS As Short
    Private FIELD_VIAP As Short
    Private FIELD_AFAST As Short

    ''' <summary>
    ''' Holds one row per layout code with the fields CodigoLayout, nmLayout, Criticas,
    ''' CriticasImpeditivas and Mensagem; the two critique fields hold nested clsContainer objects
    ''' or Nothing.
    ''' </summary>
    Private containerXML As clsContainer
    Private containerCriticas As clsContainer
    ''' <summary>
    ''' Hands out the live container reference, so callers see the same rows that the Adicionar
    ''' methods keep appending to, including rows added after the property was read.
    ''' </summary>
    Public ReadOnly Property Container As clsContainer Implements ISicomCriticas.Container
        Get
            Container = containerXML
        End Get
    End Property

    Public ReadOnly Property IDE As Short Implements ISicomCriticas.IDE
        Get
            IDE = FIELD_IDE
        End Get
    End Property

    Public ReadOnly Property PESSOA As Short Implements ISicomCriticas.PESSOA
        Get
            PESSOA = FIELD_PESSOA
        End Get
    End Property

    Public ReadOnly Property TEREM As Short Implements ISicomCriticas.TEREM
        Get
            TEREM = FIELD_TEREM
        End Get
    End Property

    Public ReadOnly Property FLPGO As Short Implements ISicomCriticas.FLPGO
        Get
            FLPGO = FIELD_FLPGO
        End Get
    End Property

    Public ReadOnly Property RESPINF As Short Implements ISicomCriticas.RESPINF
        Get
            RESPINF = FIELD_RESPINF
        End Get
    End Property

    ''' <summary>
    ''' These three codes are readable only through the class type; this class itself uses
    ''' COMPETENCIA and VERBAS when recording parameterization critiques.
    ''' </summary>
    Public ReadOnly Property CONSID As Short
        Get
            CONSID = FIELD_CONSID
        End Get
    End Property

    Public ReadOnly Property COMPETENCIA As Short
        Get
            COMPETENCIA = FIELD_COMPETENCIA
        End Get
    End Property

    Public ReadOnly Property VERBAS As Short
        Get
            VERBAS = FIELD_VERBAS
        End Get
    End Property

    Public ReadOnly Property VIAP As Short Implements ISicomCriticas.VIAP
        Get
            VIAP = FIELD_VIAP
        End Get
    End Property

    Public ReadOnly Property AFAST As Short Implements ISicomCriticas.AFAST
        Get
            AFAST = FIELD_AFAST
        End Get
    End Property

    ''' <summary>
    ''' A new container replaces any earlier one, so calling this again discards every critique
    ''' gathered so far.
    ''' </summary>
    Public Sub Inicializa() Implements ISicomCriticas.Inicializa
        containerXML = New clsContainer
        containerXML.AddField("CodigoLayout", enuContainerDataType.DATA_TYPE_INTEGER)
        containerXML.AddField("nmLayout", enuContainerDataType.DATA_TYPE_STRING)
        containerXML.AddField("Criticas", enuContainerDataType.DATA_TYPE_OBJECT)
        containerXML.AddField("CriticasImpeditivas", enuContainerDataType.DATA_TYPE_OBJECT)
        containerXML.AddField("Mensagem", enuContainerDataType.DATA_TYPE_STRING)

        ' Codes 1 to 9 with 7 shared; BuscarNomeLayout turns each one into the nmLayout display
        ' name.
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
    ''' Records a blocking message under a layout. The first call for a layout inserts its row,
    ''' names it through BuscarNomeLayout, creates the impeditive sub-container with a single
    ''' mensagem field and sets Criticas to Nothing. Later calls append a new mensagem row to the
    ''' sub-container of the located layout row. Repeated messages are not merged; each call adds
    ''' its own row.
    ''' </summary>
    Public Sub AdicionarCriticaImpeditiva(parCdLayout As Short, parMemCritica As String) Implements ISicomCriticas.AdicionarCriticaImpeditiva
        Dim Where As String
        ' Filter text for LocateWhere; for example, layout 8 gives CodigoLayout=8.
        Where = "CodigoLayout=" & parCdLayout

        If Not containerXML.LocateWhere(Where, True) Then
            containerXML.Insert()
            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            containerXML.Fields("CriticasImpeditivas").AsObject = New clsContainer()
            ' Nothing marks a layout row that has no ordinary critiques yet; AdicionarCritica
            ' tests for it before appending.
            containerXML.Fields("Criticas").AsObject = Nothing

            containerXML.Fields("CriticasImpeditivas").AsObject.AddField("mensagem", enuContainerDataType.DATA_TYPE_STRING)
            containerXML.Fields("CriticasImpeditivas").AsObject.Insert()
            containerXML.Fields("CriticasImpeditivas").AsObject("mensagem").AsString() = parMemCritica
        Else
            containerXML.Fields("CriticasImpeditivas").AsObject.Insert()
            containerXML.Fields("CriticasImpeditivas").AsObject("mensagem").AsString() = parMemCritica
        End If
    End Sub
    ''' <summary>
    ''' Records an ordinary critique. identificador names the offending record and is empty for
    ''' single-record layouts, parNmCampo names the field, and parMemCritica is the text. The first
    ''' call for a layout creates its row and a Criticas sub-container with identificador, nmCampo
    ''' and mensagem fields; later calls append one row each. ISicomCriticas_ExisteCriticaCPF later
    ''' searches these rows by identificador and nmCampo.
    ''' </summary>
    Public Sub AdicionarCritica(parCdLayout As Short, identificador As Object, parNmCampo As String, parMemCritica As String) Implements ISicomCriticas.AdicionarCritica
        Dim Where As String
        Where = "CodigoLayout=" & parCdLayout

        If Not containerXML.LocateWhere(Where, True) Then
            containerXML.Insert()
            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            containerXML.Fields("CriticasParametrizacao").AsObject = Nothing
            containerXML.Fields("Criticas").AsObject = New clsContainer()
            containerXML.Fields("Criticas").AsObject.AddField("identificador", enuContainerDataType.DATA_TYPE_STRING)
            containerXML.Fields("Criticas").AsObject.AddField("nmCampo", enuContainerDataType.DATA_TYPE_STRING)
            containerXML.Fields("Criticas").AsObject.AddField("mensagem", enuContainerDataType.DATA_TYPE_STRING)
            containerXML.Fields("Criticas").AsObject.Insert()
            containerXML.Fields("Criticas").AsObject("identificador").AsString() = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString() = parNmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString() = parMemCritica
        Else
            ' A row first created by AdicionarCriticaImpeditiva carries Criticas = Nothing, so a
            ' container is created here before the new row is appended.
            If containerXML.Fields("Criticas").AsObject Is Nothing Then
                containerXML.Fields("Criticas").AsObject = New clsContainer()
            End If
            containerXML.Fields("Criticas").AsObject.Insert()
            containerXML.Fields("Criticas").AsObject("identificador").AsString() = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString() = parNmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString() = parMemCritica
        End If
    End Sub

    ''' <summary>
    ''' Maps a layout code to its display name. Select Case takes the first matching Case, so code
    ''' 7, shared by COMPETENCIA and VERBAS, is named Competências. The function has no declared
    ''' type, so a code not listed leaves its Object result as Nothing.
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
    ''' True once any layout row exists, whether ordinary or impeditive critiques created it; False
    ''' before Inicializa or after Finaliza, when containerXML is Nothing.
    ''' </summary>
    Public Function PossuiCriticas() As Boolean Implements ISicomCriticas.PossuiCriticas
        If (Not containerXML Is Nothing) Then
            PossuiCriticas = (containerXML.Count > 0)
        Else
            PossuiCriticas = False
        End If
    End Function
    ''' <summary>
    ''' Checks the database setup needed before export, records each gap as an impeditive critique,
    ''' and returns False when any check fails. With parcdEmpresa above zero, the órgão and
    ''' responsável checks are skipped and count as passed. Otherwise they run and the messages
    ''' quote glbCdEmpresa. The competência, cargo and verba checks run on both paths.
    ''' parDtCompetenciaFinal only bounds the monthly responsável walk.
    ''' </summary>
    Public Function ValidarParametrizacaoObrigatorias(ByVal parcdEmpresa As Integer,
                                                      ByVal parDtCompetencia As String,
                                                      ByVal parDtCompetenciaFinal As String,
                                                      Optional parStringVerbasTCE As String = "",
                                                      Optional parStringVerbasTCETODOS As String = "",
                                                      Optional parStringVerbasFFCompetencia As String = "",
                                                      Optional parStringVerbasDescontoTCE As String = "",
                                                      Optional parStringVerbasDescontoTCETODOS As String = "",
                                                      Optional parStringVerbasDescontoFFCompetencia As String = "") As Boolean Implements ISicomCriticas.ValidarParametrizacaoObrigatorias

        Dim blnValidarParamOrgao As Boolean
        Dim blnValidaParamResponsavel As Boolean
        Dim blnValidarParamCompetencia As Boolean
        Dim blnValidarParamCargo As Short
        Dim blnValidarParamVerbas As Boolean
        ' Only feeds the company number quoted in the verba messages.
        Dim filtroEmpresa As Short
        Dim NP As DAORecordset

        ' A positive company code takes the per-company path; zero or a negative value falls back
        ' to the globally selected company glbCdEmpresa.
        If parcdEmpresa > 0 Then
            filtroEmpresa = parcdEmpresa
            blnValidarParamCompetencia = ValidarParametrizacaoCompetencia()
            If Not blnValidarParamCompetencia Then
                AdicionarCriticaImpeditiva(Me.COMPETENCIA, "As competências (empresa " & parcdEmpresa & ") não foram parametrizadas.")
            End If
            blnValidarParamOrgao = True
            blnValidaParamResponsavel = True
            blnValidarParamCargo = ValidarParametrizacaoCargo(parDtCompetencia)
        Else
            filtroEmpresa = glbCdEmpresa
            blnValidarParamOrgao = ValidarParametrizacaoOrgao()
            If Not blnValidarParamOrgao Then
                AdicionarCriticaImpeditiva(Me.IDE, "O órgão (empresa " & glbCdEmpresa & ") não foi parametrizado.")
            End If
            blnValidaParamResponsavel = ValidarParametrizacaoResponsavel(parDtCompetencia, parDtCompetenciaFinal)

            blnValidarParamCompetencia = ValidarParametrizacaoCompetencia()
            If Not blnValidarParamCompetencia Then
                AdicionarCriticaImpeditiva(Me.COMPETENCIA, "As competências (empresa " & glbCdEmpresa & ") não foram parametrizadas.")
            End If
            blnValidarParamCargo = ValidarParametrizacaoCargo(parDtCompetencia)
        End If
        ' Verbas start as passing and fail only when either list below returns at least one row.
        blnValidarParamVerbas = True

        ' Earnings verbas paid at the competence without a TCE nature. A non-empty list adds one
        ' header critique naming the month in words and the four-digit year, then one critique per
        ' verba.
        NP = ValidarParametrizacaoVerbasProventosLista(parDtCompetencia)
        If Not NP.EOF Then
            AdicionarCriticaImpeditiva(Me.VERBAS, "As verbas abaixo foram pagas na competência " & Trim$(MesExtenso(VB6Methods.Format6(parDtCompetencia, "MM", 0, 0))) & "/" & VB6Methods.Format6(parDtCompetencia, "YYYY", 0, 0) & " (empresa " & filtroEmpresa & ") e não foram parametrizadas.")
            blnValidarParamVerbas = False
        End If
        ' Each verba is listed with its code padded to four digits; for example, cdVerba 12 with
        ' dsVerba " Salário " gives "Verba 0012 - Salário".
        While Not NP.EOF
            AdicionarCriticaImpeditiva(Me.VERBAS, "Verba " + VB6Methods.Format6(NP!cdVerba.Value, "0000", 0, 0) + " - " + Trim(NP!dsVerba.Value))
            NP.MoveNext()
        End While
        NP.Close()

        ' The same recordset variable is reused for the discount list after the earnings recordset
        ' has been closed.
        NP = ValidarParametrizacaoVerbasDescontosLista(parDtCompetencia)
        If Not NP.EOF Then
            AdicionarCriticaImpeditiva(Me.VERBAS, "As verbas abaixo foram descontadas na competência " & Trim$(MesExtenso(VB6Methods.Format6(parDtCompetencia, "MM", 0, 0))) & "/" & VB6Methods.Format6(parDtCompetencia, "YYYY", 0, 0) & " (empresa " & filtroEmpresa & ") e não foram parametrizadas.")
            blnValidarParamVerbas = False
        End If
        While Not NP.EOF
            AdicionarCriticaImpeditiva(Me.VERBAS, "Verba " + VB6Methods.Format6(NP!cdVerba.Value, "0000", 0, 0) + " - " + Trim(NP!dsVerba.Value))
            NP.MoveNext()
        End While
        NP.Close()
        ' All five checks must hold; a single cargo without its TCE mapping is enough to make the
        ' whole validation fail.
        ValidarParametrizacaoObrigatorias = blnValidarParamOrgao And blnValidaParamResponsavel And blnValidarParamCompetencia And blnValidarParamVerbas And blnValidarParamCargo
    End Function

    ''' <summary>
    ''' The query has no filter, so any row in TCMG_ORGAO makes this pass; a failed query leaves
    ''' Result False.
    ''' </summary>
    Private Function ValidarParametrizacaoOrgao() As Boolean
        Dim SQL As String = "SELECT * FROM TCMG_ORGAO"
        Dim Result As Boolean

        Result = False
        Dim NP As DAORecordset

        ' (Not x) = False holds exactly when supCreateRecordset returns True, so the recordset is
        ' read and closed only after a successful query.
        If (Not supCreateRecordset(SQL, NORMAL, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ksTipoDataBaseSql, glbPlataforma, NP)) = False Then
            Result = (Not NP.EOF)
            NP.Close()
        End If

        ValidarParametrizacaoOrgao = Result
    End Function
    ''' <summary>
    ''' Walks month by month from parDtCompetencia to parDtCompetenciaFinal, querying for a
    ''' responsável whose vigência covers each date. Each uncovered month adds its own impeditive
    ''' critique. The return value is the outcome of the last month queried, so gaps in earlier
    ''' months appear only as critiques. A failed query ends the walk early.
    ''' </summary>
    Private Function ValidarParametrizacaoResponsavel(ByVal parDtCompetencia As String, ByVal parDtCompetenciaFinal As String) As Boolean
        Dim Result As Boolean
        Dim NP As DAORecordset
        Dim DtCompetenciaAux As String

        DtCompetenciaAux = parDtCompetencia
        Result = False

        ' Comparing yyyymm strings follows date order because both sides are six fixed-width
        ' digits; for example, 11/2019 to 01/2020 visits 201911, 201912 and 202001. If the start
        ' is after the end, the loop never runs and False is returned.
        While VB6Methods.Format6(DtCompetenciaAux, "yyyymm", 0, 0) <= VB6Methods.Format6(parDtCompetenciaFinal, "yyyymm", 0, 0)
            ' The month date is written as a #mm/dd/yyyy# literal, and BETWEEN includes both
            ' vigência bounds, so a responsável whose period starts or ends on that date still
            ' counts. The most recent vigência comes first.
            If (Not supCreateRecordset(("SELECT * FROM TCMG_RESPONSAVEL R WHERE #" &
                                    VB6Methods.Format6(DtCompetenciaAux, "mm/dd/yyyy", 0, 0) &
                                    "# BETWEEN R.DT_INICIO_VIGENCIA AND R.DT_FINAL_VIGENCIA " &
                                    " ORDER BY DT_INICIO_VIGENCIA DESC"), NORMAL, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ksTipoDataBaseSql, glbPlataforma, NP)) = False Then
                Result = (Not NP.EOF)
                If Not Result Then
                    AdicionarCriticaImpeditiva(Me.RESPINF, "O responsável (data " & VB6Methods.Format6(DtCompetenciaAux, "mm/yyyy", 0, 0) & ") não foi parametrizado.")
                End If
                NP.Close()
            Else
                Exit While
            End If
            ' Steps one month forward with the interval "m", and the loop condition is tested
            ' again on the new month.
            DtCompetenciaAux = VB6VariantMethods.DateAdd6("m", 1, DtCompetenciaAux)
        End While

        ValidarParametrizacaoResponsavel = Result

    End Function
    ''' <summary>
    ''' Any row in TCMG_COMPETENCIA makes this pass; a failed query returns False.
    ''' </summary>
    Private Function ValidarParametrizacaoCompetencia() As Boolean
        Dim SQL As String = "SELECT * FROM TCMG_COMPETENCIA"
        Dim Result As Boolean

        Result = False
        Dim NP As DAORecordset

        If (Not supCreateRecordset(SQL, NORMAL, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ksTipoDataBaseSql, glbPlataforma, NP)) = False Then
            Result = (Not NP.EOF)
            NP.Close()
        End If
        ValidarParametrizacaoCompetencia = Result
    End Function
    ''' <summary>
    ''' Returns the distinct earnings verbas (TpCategoria P or V) posted in FICHAFINANCEIRA at the
    ''' competence that have no TCMG_VERBA row with a nature code above -1. COALESCE turns a null
    ''' CD_NATUREZA_RUBRICA into -1, so a mapping row without a nature still leaves the verba
    ''' listed. The result is the recordset typed as Object, or Nothing when supConsultaSQL reports
    ''' failure.
    ''' </summary>
    Private Function ValidarParametrizacaoVerbasProventosLista(ByVal parDtCompetencia As String)
        Dim sql As String

        sql = ("Select Distinct V.CdVerba, V.dsVerba From FICHAFINANCEIRA FF" &
               " Inner Join Verba V ON (V.CdVerba = FF.cdVerba )" &
               " Where FF.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" &
               " And V.TpCategoria IN ('P','V')" &
               " And FF.cdVerba NOT IN (Select TV.CD_VERBA From TCMG_VERBA TV Where TV.CD_VERBA = V.cdVerba and COALESCE(CD_NATUREZA_RUBRICA,-1) > -1)")
        Dim NP As DAORecordset
        If (supConsultaSQL(sql, 0, glbDatabaseEmpresaODBC, NP)) Then
            ValidarParametrizacaoVerbasProventosLista = NP
        End If

    End Function

    ''' <summary>
    ''' Same query as the earnings list, limited to discount verbas (TpCategoria D), with the same
    ''' test on the TCE nature.
    ''' </summary>
    Private Function ValidarParametrizacaoVerbasDescontosLista(ByVal parDtCompetencia As String)
        Dim sql As String

        sql = ("Select Distinct V.CdVerba, V.dsVerba From FICHAFINANCEIRA FF" &
               " Inner Join Verba V ON (V.CdVerba = FF.cdVerba)" &
               " Where FF.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" &
               " And V.TpCategoria = 'D'" &
               " And FF.cdVerba NOT IN (Select TV.CD_VERBA From TCMG_VERBA TV Where TV.CD_VERBA = V.cdVerba and COALESCE(CD_NATUREZA_RUBRICA,-1) > -1)")

        Dim NP As DAORecordset
        If (supConsultaSQL(sql, 0, glbDatabaseEmpresaODBC, NP)) Then
            ValidarParametrizacaoVerbasDescontosLista = NP
        End If
    End Function
    ''' <summary>
    ''' Validates the single IDE record; only the first row is read. A field counts as missing when
    ''' its trimmed text is empty or its value is zero. Each missing field adds one ordinary
    ''' critique with an empty identifier, since this layout has one record.
    ''' </summary>
    Public Sub ValidarCamposIDE(Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposIDE
        If Not Snpdados.EOF Then
            Call Snpdados.MoveFirst()
        End If
        ' VB's Or evaluates both operands, so the blank test and the zero test run on every call.
        If Trim(Snpdados("codIdentificador").Value) = "" Or Snpdados("codIdentificador").Value = 0 Then
            AdicionarCritica(FIELD_IDE, "", "Código do Município TCE/MG", "Código do Município TCE/MG não foi informado")
        End If
        If Trim(Snpdados("cnpj").Value) = "" Or Snpdados("cnpj").Value = 0 Then
            AdicionarCritica(FIELD_IDE, "", "Número do CNPJ do Município", "Número do CNPJ do Município não foi informado")
        End If
        If Trim(Snpdados("codOrgao").Value) = "" Or Snpdados("codOrgao").Value = 0 Then
            AdicionarCritica(FIELD_IDE, "", "Código do órgão", "Código do órgão não foi informado")
        End If
        If Trim(Snpdados("tipoOrgao").Value) = "" Or Snpdados("tipoOrgao").Value = 0 Then
            AdicionarCritica(FIELD_IDE, "", "Tipo do órgão", "Tipo do órgão não foi informado")
        End If
        If Trim(Snpdados("exercicioReferencia").Value) = "" Or Snpdados("exercicioReferencia").Value = 0 Then
            AdicionarCritica(FIELD_IDE, "", "Exercício de referência dos arquivos do folha de pagamento", "Exercício de referência dos arquivos do folha de pagamento não foi informado")
        End If
        If Trim(Snpdados("mesReferencia").Value) = "" Or Snpdados("mesReferencia").Value = 0 Then
            AdicionarCritica(FIELD_IDE, "", "Mês de referência dos arquivos do folha de pagamento", "Mês de referência dos arquivos do folha de pagamento não foi informado")
        End If
        ' The generation date fails when its FormatDateTime text is not a valid date, when it is
        ' blank, or when it is Null.
        If Not VB6Methods.IsDate6(FormatDateTime(Snpdados("dataGeracao").Value)) Or Trim(Snpdados("dataGeracao").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("dataGeracao").Value) Then
            AdicionarCritica(FIELD_IDE, "", "Data de geração do arquivo", "Data de geração do arquivo não foi informado")
        End If

        If Trim(Snpdados("codControleRemessa").Value) = "" Or Snpdados("codControleRemessa").Value = 0 Then
            AdicionarCritica(FIELD_IDE, "", "Código de controle externo da remessa", "Código de controle externo da remessa não foi informado")
        End If

    End Sub

    ''' <summary>
    ''' Variant of ValidarCamposPESSOA that requires numCPF instead of nroDocumento. It reports
    ''' missing data without checking for an existing critique and does not test the name for ';'.
    ''' </summary>
    Public Sub ISicomCriticas_ValidarCamposPESSOANova(Snpdados As DAORecordset)
        Dim Identificador As String
        Identificador = ""

        If Not Snpdados.EOF Then
            Call Snpdados.MoveFirst()
            Do Until Snpdados.EOF

                ' Rows whose tipoDocumento is 2 are skipped entirely. Every other row is
                ' identified as cdEmpresa-nome; for example, company 1 and name MARIA give
                ' 1-MARIA.
                If Snpdados("tipoDocumento").Value <> 2 Then
                    Identificador = Snpdados("cdEmpresa").Value & "-" & Snpdados("nome").Value

                    If Trim(Snpdados("tipoRegistro").Value) = "" Or Snpdados("tipoRegistro").Value = 0 Then
                        AdicionarCritica(FIELD_PESSOA, Identificador, "Tipo do registro", "Tipo do registro não foi informado")
                    End If

                    If Trim(Snpdados("tipoDocumento").Value) = "" Or Snpdados("tipoDocumento").Value = 0 Then
                        AdicionarCritica(FIELD_PESSOA, Identificador, "Tipo do documento", "Tipo do documento não foi informado")
                    End If

                    If Trim(Snpdados("numCPF").Value) = "" Or Snpdados("numCPF").Value = 0 Then
                        AdicionarCritica(FIELD_PESSOA, Identificador, "CPF", "CPF não foi informado")
                    End If

                    If Trim(Snpdados("nome").Value) = "" Then
                        AdicionarCritica(FIELD_PESSOA, Identificador, "Nome da pessoa física", "Nome da pessoa física não foi informado")
                    End If

                    If Trim(Snpdados("indSexo").Value) = "" Then
                        AdicionarCritica(FIELD_PESSOA, Identificador, "Sexo da pessoa", "O sexo do servidor/pensionista não foi informado")
                    End If

                    If Not VB6Methods.IsDate6(Snpdados("dataNascimento").Value) Or Trim(Snpdados("dataNascimento").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("dataNascimento").Value) Then
                        AdicionarCritica(FIELD_PESSOA, Identificador, "Data de nascimento da pessoa", "Data de nascimento da pessoa não foi informada")
                    End If
                End If
                Call Snpdados.MoveNext()
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Checks each person row, except those with tipoDocumento 2, for type, document, name, sex and
    ''' birth date. Each problem is reported under the PESSOA layout with a cdEmpresa-nome
    ''' identifier. The recordset is rewound first, so any earlier position does not matter.
    ''' </summary>
    Public Sub ValidarCamposPESSOA(Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposPESSOA
        Dim Identificador As String
        Identificador = ""

        If Not Snpdados.EOF Then
            Call Snpdados.MoveFirst()
            Do Until Snpdados.EOF

                If Snpdados("tipoDocumento").Value <> 2 Then
                    Identificador = Snpdados("cdEmpresa").Value & "-" & Snpdados("nome").Value

                    If Trim(Snpdados("tipoRegistro").Value) = "" Or Snpdados("tipoRegistro").Value = 0 Then
                        AdicionarCritica(FIELD_PESSOA, Identificador, "Tipo do registro", "Tipo do registro não foi informado")
                    End If

                    If Trim(Snpdados("tipoDocumento").Value) = "" Or Snpdados("tipoDocumento").Value = 0 Then
                        AdicionarCritica(FIELD_PESSOA, Identificador, "Tipo do documento", "Tipo do documento não foi informado")
                    End If

                    ' A missing document number is reported once per identifier: when
                    ' ISicomCriticas_ExisteCriticaCPF finds a PESSOA critique with this identifier
                    ' and field name, repeated rows for the same person add nothing.
                    If Trim(Snpdados("nroDocumento").Value) = "" Or Snpdados("nroDocumento").Value = 0 Then
                        If Not ISicomCriticas_ExisteCriticaCPF(FIELD_PESSOA, "Número do documento da pessoa", Identificador) Then
                            AdicionarCritica(FIELD_PESSOA, Identificador, "Número do documento da pessoa", "Número do documento da pessoa não foi informado")
                        End If
                    End If
                    If Trim(Snpdados("nome").Value) = "" Then
                        AdicionarCritica(FIELD_PESSOA, Identificador, "Nome da pessoa física", "Nome da pessoa física não foi informado")
                    End If

                    ' A ';' anywhere in the name adds its own critique, even when the name is
                    ' otherwise filled in.
                    If InStr(Snpdados("nome").Value, ";") > 0 Then
                        AdicionarCritica(FIELD_PESSOA, Identificador, "Nome da pessoa física", "Nome da pessoa física possui (" & ";" & ")")

                    End If

                    If Trim(Snpdados("indSexo").Value) = "" Then
                        AdicionarCritica(FIELD_PESSOA, Identificador, "Sexo da pessoa", "O sexo do servidor/pensionista não foi informado")
                    End If

                    ' Invalid, blank and Null birth dates all produce the same message.
                    If Not VB6Methods.IsDate6(Snpdados("dataNascimento").Value) Or Trim(Snpdados("dataNascimento").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("dataNascimento").Value) Then
                        AdicionarCritica(FIELD_PESSOA, Identificador, "Data de nascimento da pessoa", "Data de nascimento da pessoa não foi informada")
                    End If
                End If
                Call Snpdados.MoveNext()
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Only the first row is checked; a blank or zero vlrParaTeto adds one critique with an empty
    ''' identifier.
    ''' </summary>
    Public Sub ValidarCamposTEREM(Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposTEREM
        If Not Snpdados.EOF Then
            Call Snpdados.MoveFirst()
        End If
        If Trim(Snpdados("vlrParaTeto").Value) = "" Or Snpdados("vlrParaTeto").Value = 0 Then
            AdicionarCritica(FIELD_TEREM, "", "Valor para o teto remuneratório", "Valor para o teto remuneratório não foi informado")
        End If
    End Sub

    ''' <summary>
    ''' Teto check that, besides vlrParaTeto, also requires tipoRegistro, NR_LEI_TETO and
    ''' DT_PUBLICACAO_LEI; only the first row is read.
    ''' </summary>
    Public Sub ISicomCriticas_ValidarCamposTEREM2019(Snpdados As DAORecordset)
        If Not Snpdados.EOF Then
            Call Snpdados.MoveFirst()
        End If

        If Trim(Snpdados("tipoRegistro").Value) = "" Or Snpdados("tipoRegistro").Value = 0 Then
            AdicionarCritica(FIELD_TEREM, "", "Tipo do registro", "Tipo do registro não foi informado")
        End If

        If Trim(Snpdados("vlrParaTeto").Value) = "" Or Snpdados("vlrParaTeto").Value = 0 Then
            AdicionarCritica(FIELD_TEREM, "", "Valor para o teto remuneratório", "Valor para o teto remuneratório não foi informado")
        End If

        If Trim(Snpdados("NR_LEI_TETO").Value) = "" Or Snpdados("NR_LEI_TETO").Value = 0 Then
            AdicionarCritica(FIELD_TEREM, "", "Valor para o número da lei", "Valor para o número da lei não foi informado")
        End If

        ' The publication date is tested only for blank text, not for zero or for being a valid
        ' date.
        If Trim(Snpdados("DT_PUBLICACAO_LEI").Value) = "" Then
            AdicionarCritica(FIELD_TEREM, "", "Valor para a data publicação da lei", "Valor para a data publicação da lei não foi informada")
        End If

    End Sub

    ''' <summary>
    ''' Validates payroll contract rows. Each row yields the key cdEmpresa-matricula/contrato; for
    ''' example, 1, 123 and 1 give 0001-0000123/01. Only the first row of each run of equal keys is
    ''' checked, so every contract is checked once only when the rows arrive grouped by that key.
    ''' The rules depend on indSituacaoServidorPensionista: P rows need pension data and skip the
    ''' cargo fields, while other rows must leave pension data empty and need cargo, lotação and
    ''' exercise data.
    ''' </summary>
    Public Sub ValidarCamposFLPGO(Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposFLPGO

        Dim camposIdentificador As String
        Dim Identificador As String

        camposIdentificador = ""
        Identificador = ""

        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If
        Do Until Snpdados.EOF

            camposIdentificador = VB6Methods.Format6(Snpdados("cdEmpresa").Value, "0000", 0, 0) & "-" & VB6Methods.Format6(Snpdados("cdMatricula").Value, "0000000", 0, 0) & "/" & VB6Methods.Format6(Snpdados("sqContrato").Value, "00", 0, 0)

            ' A row that repeats the previous key is skipped; a key that reappears after a
            ' different key is checked again.
            If camposIdentificador <> Identificador Then
                Identificador = VB6Methods.Format6(Snpdados("cdEmpresa").Value, "0000", 0, 0) & "-" & VB6Methods.Format6(Snpdados("cdMatricula").Value, "0000000", 0, 0) & "/" & VB6Methods.Format6(Snpdados("sqContrato").Value, "00", 0, 0)

                If Snpdados("regime").Value = "" Or Trim(Snpdados("regime").Value) = "" Then
                    AdicionarCritica(FIELD_FLPGO, Identificador, "Sigla que informa qual o tipo de regime", "Sigla que informa qual o tipo de regime não foi informada")
                End If

                If Snpdados("indSituacaoServidorPensionista").Value = "" Or Trim(Snpdados("indSituacaoServidorPensionista").Value) = "" Then
                    AdicionarCritica(FIELD_FLPGO, Identificador, "Servidor público ou Pensionista", "Tipo de Situação não foi informado")
                End If

                ' Pensionists need the instituidor's CPF, death date and dependency type; a Null
                ' CPF and a blank or zero CPF give the same message.
                If Snpdados("indSituacaoServidorPensionista").Value = "P" Then

                    If IsNull(Snpdados("nrCPFInstituidor").Value) Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Número do CPF do instituidor da pensão", "Número do CPF do instituidor da pensão não foi informado.")

                    ElseIf Trim(Snpdados("nrCPFInstituidor").Value) = "" Or Snpdados("nrCPFInstituidor").Value = 0 Then

                        AdicionarCritica(FIELD_FLPGO, Identificador, "Número do CPF do instituidor da pensão", "Número do CPF do instituidor da pensão não foi informado.")

                    End If

                    If IsNull(Snpdados("datObitoInstituidor").Value) Or Trim(Snpdados("datObitoInstituidor").Value) = "" Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Data de óbito do instituidor", "Data de óbito do instituidor não foi informada para o Pensionista.")

                    End If

                    If IsNull(Snpdados("tipoDependencia").Value) Then

                        AdicionarCritica(FIELD_FLPGO, Identificador, "Tipo de dependência do Pensionista", "Tipo de dependência do Pensionista não foi informada.")

                    End If
                Else

                    ' For non-pensionists, any non-Null instituidor CPF is reported. The death
                    ' date and dependency type are reported only when they hold non-blank or
                    ' nonzero values.
                    If Not IsNull(Snpdados("nrCPFInstituidor").Value) Then

                        AdicionarCritica(FIELD_FLPGO, Identificador, "Número do CPF do instituidor da pensão", "Preencher somente se o indicador da situação for igual a P - Pensionista.")
                    End If

                    If Not IsNull(Snpdados("datObitoInstituidor").Value) Then

                        ' Or evaluates both sides, so a death date is flagged when its text is not
                        ' blank or its value is not zero.
                        If Trim(Snpdados("datObitoInstituidor").Value) <> "" Or Snpdados("datObitoInstituidor").Value <> 0 Then

                            AdicionarCritica(FIELD_FLPGO, Identificador, "Data de óbito do instituidor", "Preencher somente se o indicador da situação for igual a P - Pensionista")

                        End If
                    End If

                    If Not IsNull(Snpdados("tipoDependencia").Value) Then

                        If Snpdados("tipoDependencia").Value <> 0 Then

                            AdicionarCritica(FIELD_FLPGO, Identificador, "Tipo de dependência do Pensionista", "Tipo de dependência do Pensionista foi informada para situação:" & Snpdados("indSituacaoServidorPensionista").Value & ".")

                        End If
                    End If

                End If

                ' Situation O needs a descriptive text without ';'; Null and blank give the same
                ' message.
                If Snpdados("indSituacaoServidorPensionista").Value = "O" Then

                    If IsNull(Snpdados("dscSituacao").Value) Then

                        AdicionarCritica(FIELD_FLPGO, Identificador, "Situação do Servidor = O – Outros", "Descrição da situação do servidor público não foi informado")

                    Else
                        If Trim(Snpdados("dscSituacao").Value) = "" Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Situação do Servidor = O – Outros", "Descrição da situação do servidor público não foi informado")
                        End If

                        If InStr(Snpdados("dscSituacao").Value, ";") > 0 Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Situação do Servidor = O – Outros", "Descrição da situação do servidor público possui (" & ";" & ")")
                        End If
                    End If

                End If

                If Snpdados("indSituacaoServidorPensionista").Value = "I" Or Snpdados("indSituacaoServidorPensionista").Value = "P" Then

                    If Not VB6Methods.IsDate6(Snpdados("DATCONCESSAOAPOSENTADORIAPENSAO").Value) Then

                        AdicionarCritica(FIELD_FLPGO, Identificador, "Situação do Servidor Inativo ou Pensionista", "Data de concessão da aposentadoria ou da pensão não foi informada")

                    End If

                Else
                    If VB6Methods.IsDate6(Snpdados("DATCONCESSAOAPOSENTADORIAPENSAO").Value) Then

                        AdicionarCritica(FIELD_FLPGO, Identificador, "Situação do Servidor " & Snpdados("indSituacaoServidorPensionista").Value, "Data de concessão da aposentadoria ou da pensão não deve ser informada")

                    End If
                End If

                ' The cargo checks below run only for non-pensionists. The description, the sigla
                ' and the lotação are each tested for Null, blank and ';'.
                If Snpdados("indSituacaoServidorPensionista").Value <> "P" Then

                    If IsNull(Snpdados("dscCargo").Value) Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada")

                    Else
                        If Trim(Snpdados("dscCargo").Value) = "" Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada")
                        End If

                        If InStr(Snpdados("dscCargo").Value, ";") > 0 Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo possui (" & ";" & ")")
                        End If
                    End If

                End If

                If Snpdados("indSituacaoServidorPensionista").Value <> "P" Then

                    If IsNull(Snpdados("codCargo").Value) Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada")

                    Else
                        If Snpdados("codCargo").Value = 0 Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada")
                        End If
                    End If
                End If

                If Snpdados("indSituacaoServidorPensionista").Value <> "P" Then

                    If IsNull(Snpdados("sglCargo").Value) Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada")
                    Else
                        If Trim(Snpdados("sglCargo").Value) = "" Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada")
                        End If

                        If InStr(Snpdados("sglCargo").Value, ";") > 0 Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo possui (" & ";" & ")")
                        End If
                    End If
                End If

                ' The sglCargo 99 and 6 checks run for every situation, pensionists included; 99
                ' requires dscSiglaCargo and 6 requires dscAPO.
                If Snpdados("sglCargo").Value = 99 Then

                    If IsNull(Snpdados("dscSiglaCargo").Value) Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Descrição do tipo de cargo, função, emprego, cargo militar", "Preenchimento obrigatório para função e emprego indicado igual a OTC - Outros tipos de cargo")

                    Else

                        If Trim(Snpdados("dscSiglaCargo").Value) = "" Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Descrição do tipo de cargo, função, emprego, cargo militar", "Preenchimento obrigatório para função e emprego indicado igual a OTC - Outros tipos de cargo")
                        End If
                    End If
                End If

                If Snpdados("sglCargo").Value = 6 Then

                    If IsNull(Snpdados("dscAPO").Value) Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente políticonão foi informada")

                    Else

                        If Trim(Snpdados("dscAPO").Value) = "" Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente político não foi informada")

                        End If
                        If InStr(Snpdados("dscAPO").Value, ";") > 0 Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente possui (" & ";" & ")")

                        End If

                    End If

                End If

                If Snpdados("indSituacaoServidorPensionista").Value <> "P" Then

                    If IsNull(Snpdados("reqCargo").Value) Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado")

                    Else
                        If Snpdados("reqCargo").Value = 0 Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado")

                        End If
                    End If
                End If

                ' reqCargo 4 requires dscReqCargo without ';', whatever the situation.
                If Snpdados("reqCargo").Value = 4 Then

                    If IsNull(Snpdados("dscReqCargo").Value) Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado")

                    Else
                        If Trim(Snpdados("dscReqCargo").Value) = "" Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo não foi informado")

                        End If
                        If InStr(Snpdados("dscReqCargo").Value, ";") > 0 Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Descrição da Natureza do Cargo", "Descrição da Natureza do Cargo possui (" & ";" & ")")

                        End If
                    End If
                End If

                If Snpdados("indSituacaoServidorPensionista").Value <> "P" Then

                    If IsNull(Snpdados("dscLotacao").Value) Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Descrição da lotação", "Descrição da lotação não foi informada")

                    Else

                        If Trim(Snpdados("dscLotacao").Value) = "" Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Descrição da lotação", "Descrição da lotação não foi informada")

                        End If

                        If InStr(Snpdados("dscLotacao").Value, ";") > 0 Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Descrição da lotação", "Descrição da lotação possui (" & ";" & ")")

                        End If
                    End If
                End If

                ' Queries the database once for each new key and may add impeditive FLPGO
                ' critiques; it does not affect the ordinary critiques for this row.
                ISicomCriticaNaoProfessor(Snpdados("cdMatricula").Value, Snpdados("sqContrato").Value)

                ' Weekly workload is required unless the situation is A or sglCargo is 6; Null and
                ' zero give the same message.
                If Snpdados("indSituacaoServidorPensionista").Value <> "A" And Snpdados("sglCargo").Value <> 6 Then

                    If IsNull(Snpdados("vlrCargaHorariaSemanal").Value) Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Valor da carga horária", "Valor da carga horária não foi informado")

                    ElseIf Snpdados("vlrCargaHorariaSemanal").Value = 0 Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Valor da carga horária", "Valor da carga horária não foi informado")

                    End If
                End If

                ' Non-pensionists need a valid exercise date; Null and an invalid date give the
                ' same message.
                If Snpdados("indSituacaoServidorPensionista").Value <> "P" Then

                    If IsNull(Snpdados("DATEFETEXERCICIO").Value) Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Data de exercício no cargo", "Data de exercício no cargo não foi informado")

                    ElseIf Not VB6Methods.IsDate6(Snpdados("DATEFETEXERCICIO").Value) Then
                        AdicionarCritica(FIELD_FLPGO, Identificador, "Data de exercício no cargo", "Data de exercício no cargo não foi informado")

                    End If

                End If

                ' sglCargo 2 or 3 requires a valid datComissionado, for any situation.
                If Snpdados("sglCargo").Value = 2 Or Snpdados("sglCargo").Value = 3 Then
                    If Not VB6Methods.IsDate6(Snpdados("datComissionado").Value) Then

                        AdicionarCritica(FIELD_FLPGO, Identificador, "Data de ingresso no cargo comissionado", "Data de ingresso no cargo comissionado não foi informada")
                    End If
                End If

                ' Only a positive net remuneration makes natSaldoLiquido required; Null, zero or
                ' negative amounts skip the test.
                If Not IsNull(Snpdados("vlrRemuneracaoLiquida").Value) Then
                    If Snpdados("vlrRemuneracaoLiquida").Value > 0 Then
                        If IsNullOrZero(Snpdados("natSaldoLiquido").Value) Then
                            AdicionarCritica(FIELD_FLPGO, Identificador, "Natureza do saldo remuneratório liquido", "preenchimento obrigatório quando valor total dos rendimentos líquidos for diferente de zero.")
                        End If
                    End If
                End If

            End If
            Snpdados.MoveNext()
        Loop


    End Sub

    ''' <summary>
    ''' Adds one FLPGO critique, quoting the code, when the rubric code is one of the six strings
    ''' listed; any other code adds nothing. Codes are compared as text, so a zero code matches only
    ''' when passed as "0000".
    ''' </summary>
    Private Sub VerificarRubricas2019(ByVal parRubrica As String, ByVal locIdentificador As String)
        Select Case parRubrica
            Case "0000"
                AdicionarCritica(FIELD_FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.")
            Case "1651"
                AdicionarCritica(FIELD_FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.")
            Case "1652"
                AdicionarCritica(FIELD_FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.")
            Case "9350"
                AdicionarCritica(FIELD_FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.")
            Case "9950"
                AdicionarCritica(FIELD_FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.")
            Case "9999"
                AdicionarCritica(FIELD_FLPGO, locIdentificador, "Rubrica", "Código (" & parRubrica & ") da Rúbrica não é válido para o exercício 2019.")
        End Select
    End Sub
    ''' <summary>
    ''' Looks for this contract flagged IN_SALA_DE_AULA whose cargo has no TCMG_CARGO_GP row with
    ''' TP_REQ_TCMG = 3. Each returned row adds one impeditive FLPGO critique. A failed query
    ''' returns without adding anything.
    ''' </summary>
    Private Sub ISicomCriticaNaoProfessor(ByVal cdMatricula As Integer, ByVal sqContrato As Short)
        Dim NP As DAORecordset
        Dim SQL As String

        SQL =
                "SELECT f.cdMatricula, f.SqContrato, f.CdCargo" &
                    " FROM funcionario f" &
                    " INNER JOIN tcmg_funcionario tce ON (tce.CD_MATRICULA = f.cdMatricula and tce.SQ_CONTRATO = f.SqContrato)" &
                    " Where tce.IN_SALA_DE_AULA <> 0" &
                    " AND f.cdMatricula = " & cdMatricula &
                    " AND f.SqContrato = " & sqContrato &
                    " AND NOT EXISTS" &
                    " (SELECT 1 FROM TCMG_CARGO_GP tc WHERE TP_REQ_TCMG = 3 AND f.CdCargo = tc.CD_CARGO_GP)"

        If Not supCreateRecordset(SQL, NORMAL, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ksTipoDataBaseSql,
                    glbPlataforma, NP) Then Exit Sub

        Do Until NP.EOF
            ' Matricula and contract are joined with no separator; for example, 123 and 1 appear
            ' as 1231.
            AdicionarCriticaImpeditiva(Me.FLPGO, "O funcionário " & NP("cdMatricula").Value & NP("sqContrato").Value & " está como exercendo atividade em sala de aula, porém não é professor com o código de cargo: " & NP("cdCargo").Value & " .")
            NP.MoveNext()
        Loop

        NP.Close()
    End Sub

    ''' <summary>
    ''' Validates the responsável record from its first row only. Every check adds an ordinary
    ''' RESPINF critique keyed by cdEmpresa-NomeResponsavel.
    ''' </summary>
    Public Sub ValidarCamposRESPINF(ByVal Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposRESPINF
        Dim Identificador As String
        Identificador = ""

        If Not Snpdados.EOF Then
            Call Snpdados.MoveFirst()
        End If
        ' The identifier is built from the first row, so a blank name still yields a key such as
        ' 1-.
        Identificador = Snpdados("cdEmpresa").Value & "-" & Snpdados("NomeResponsavel").Value

        If Trim(Snpdados("NomeResponsavel").Value) = "" Then
            AdicionarCritica(FIELD_RESPINF, Identificador, "Nome do Responsável pelo envio", "Nome do Responsável pelo envio não foi informado")
        End If

        If InStr(Snpdados("NomeResponsavel").Value, ";") > 0 Then
            AdicionarCritica(FIELD_RESPINF, Identificador, "Nome do Responsável pelo envio", "Nome do Responsável pelo envio possui (" & ";" & ")")

        End If

        ' The identity counts as missing when it is blank or Null; a ';' inside it is reported
        ' separately.
        If (Trim(Snpdados("cartIdent").Value) = "") Or VB6VariantMethods.IsNull6(Snpdados("cartIdent").Value) Then
            AdicionarCritica(FIELD_RESPINF, Identificador, "Identidade do responsável", "Identidade do responsável não foi informada")
        End If

        If InStr(Snpdados("cartIdent").Value, ";") > 0 Then
            AdicionarCritica(FIELD_RESPINF, Identificador, "Identidade do responsável", "Identidade do responsável possui (" & ";" & ")")

        End If

        If (Trim(Snpdados("orgEmissorCi").Value) = "") Or VB6VariantMethods.IsNull6(Snpdados("orgEmissorCi").Value) Then
            AdicionarCritica(FIELD_RESPINF, Identificador, "Órgão emissor da carteira de identidade do responsável", "Órgão emissor da carteira de identidade do responsável não foi informado")

        End If

        If InStr(Snpdados("orgEmissorCi").Value, ";") > 0 Then
            AdicionarCritica(FIELD_RESPINF, Identificador, "Órgão emissor da carteira de identidade do responsável", "Órgão emissor da carteira de identidade do responsável possui (" & ";" & ")")

        End If

        ' The CPF critique fires when supValidaCPFString rejects the value or when it is blank or
        ' Null. It is suppressed when the PESSOA layout already holds a "Número do CPF" critique
        ' for this identifier, and otherwise it is recorded under RESPINF.
        If (Not supValidaCPFString(Snpdados("cpf").Value)) Or Trim(Snpdados("cpf").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("cpf").Value) Then
            If Not ISicomCriticas_ExisteCriticaCPF(FIELD_PESSOA, "Número do CPF", Identificador) Then
                AdicionarCritica(FIELD_RESPINF, Identificador, "Número do CPF do responsável", "Número do CPF do responsável não foi informado")
            End If
        End If

        ' Invalid, blank and Null start or end dates each produce the same message for their
        ' field.
        If Not VB6Methods.IsDate6(Snpdados("dtInicio").Value) Or Trim(Snpdados("dtInicio").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("dtInicio").Value) Then
            AdicionarCritica(FIELD_RESPINF, Identificador, "Data inicial", "Data inicial não foi informada")
        End If

        If Not VB6Methods.IsDate6(Snpdados("dtFinal").Value) Or Trim(Snpdados("dtFinal").Value) = "" Or VB6VariantMethods.IsNull6(Snpdados("dtFinal").Value) Then
            AdicionarCritica(FIELD_RESPINF, Identificador, "Data final", "Data final não foi informada")
        End If

    End Sub
    ''' <summary>
    ''' Reports whether an ordinary critique already exists for a layout, identifier and field name.
    ''' It returns False when the layout has no row yet. Otherwise it searches the Criticas
    ''' sub-container of the row just located, with both values quoted into the filter.
    ''' </summary>
    Private Function ISicomCriticas_ExisteCriticaCPF(ByRef parTipoLayout As Short, ByRef parNmCampo As String, ByRef parIdentificador As String) As Boolean
        Dim Where As String
        Where = "CodigoLayout=" & parTipoLayout
        ISicomCriticas_ExisteCriticaCPF = False

        If containerXML.LocateWhere(Where, True) Then
            Where = "identificador= '" & parIdentificador & "' and nmCampo = '" & parNmCampo & "'"
            ISicomCriticas_ExisteCriticaCPF = containerXML.Fields("Criticas").AsObject.LocateWhere(Where, False)
        End If

    End Function

    ''' <summary>
    ''' True when the layout row exists and its CriticasImpeditivas container is not at EOF.
    ''' </summary>
    Public Function ExisteCriticaImpeditiva(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCriticaImpeditiva
        Dim Where As String
        Where = "CodigoLayout=" & parTipoLayout
        ExisteCriticaImpeditiva = False

        If containerXML.LocateWhere(Where, True) Then
            ExisteCriticaImpeditiva = Not containerXML.Fields("CriticasImpeditivas").AsObject.EOF
        End If
    End Function

    ''' <summary>
    ''' True as soon as the layout has a row, whichever kind of critique created it.
    ''' </summary>
    Public Function ExisteCritica(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCritica
        ExisteCritica = containerXML.LocateWhere("CodigoLayout=" & parTipoLayout, True)
    End Function

    ''' <summary>
    ''' After this, PossuiCriticas returns False, and Inicializa must run again before more
    ''' critiques are added.
    ''' </summary>
    Public Sub Finaliza() Implements ISicomCriticas.Finaliza
        containerXML = Nothing
    End Sub

    ''' <summary>
    ''' Checks the TCE mapping of every active cargo that appears in the payroll header at the
    ''' competence. A cargo counts as active when it has no deactivation date or one on or after the
    ''' competence. The filter on ffh.dtCompetencia keeps only cargos with a header row at that
    ''' date. A missing or zero sigla or requirement makes the result False and adds a critique,
    ''' while sigla 99 with a blank description adds a critique but leaves the result unchanged.
    ''' </summary>
    Private Function ValidarParametrizacaoCargo(ByVal parDtCompetencia As String) As Boolean
        Dim SQL As String = "SELECT DISTINCT c.cdcargo,"
        Dim Rs As DAORecordset
        Dim Result As Boolean

        Result = True

        SQL =
                SQL &
                "        c.dscargo," &
                "        tc.CD_SIGLA_TCMG," &
                "        tc.DS_SIGLA_TCMG," &
                "        tc.TP_REQ_TCMG" &
                " FROM   Cargo C" &
                "        LEFT JOIN TCMG_Cargo_GP TC" &
                "               ON ( C.cdcargo = tc.cd_CArgo_gp )" &
                "        LEFT JOIN FichaFinanceiraHeader  ffh" &
                "               ON ( C.cdcargo = ffh.cdCArgo )" &
                " WHERE  ( C.dtDesativacao IS NULL" &
                "           OR C.dtDesativacao >= #" & VB6Methods.Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#)" &
                "      AND FFH.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" &
                " ORDER BY C.CdCargo"


        ' A failed query is not counted as a gap: the initial True is returned.
        If Not supCreateRecordset(SQL, NORMAL, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ksTipoDataBaseSql, glbPlataforma, Rs) Then
            ValidarParametrizacaoCargo = Result
            Exit Function
        End If

        While Not Rs.EOF
            ' Null in any of the three mapping columns fails the cargo; through the LEFT JOIN,
            ' this also covers a cargo with no TCMG_Cargo_GP row at all.
            If IsNull(Rs!CD_SIGLA_TCMG.Value) Or IsNull(Rs!TP_REQ_TCMG.Value) Or IsNull(Rs!DS_SIGLA_TCMG.Value) Then
                Result = False
                AdicionarCriticaImpeditiva(Me.FLPGO, "O cargo " & Rs!cdCargo.Value & " (" & Rs!dsCargo.Value & ") não possui as informações obrigatórias para o TCE.")
            Else
                ' Val turns text that does not start with a number into 0, so a non-numeric sigla
                ' or requirement also fails here.
                If Val(Rs!CD_SIGLA_TCMG.Value) = 0 Or Val(Rs!TP_REQ_TCMG.Value) = 0 Then
                    Result = False
                    AdicionarCriticaImpeditiva(Me.FLPGO, "O cargo " & Rs!cdCargo.Value & " (" & Rs!dsCargo.Value & ") não possui as informações obrigatórias para o TCE.")
                Else
                    If Val(Rs!CD_SIGLA_TCMG.Value) = 99 Then
                        If IsNull(Rs!DS_SIGLA_TCMG.Value) Then
                            AdicionarCriticaImpeditiva(Me.FLPGO, "O cargo " & Rs!cdCargo.Value & " (" & Rs!dsCargo.Value & ") não possui as informações obrigatórias (Descrição do Tipo de Cargo / Função / Emprego) para o TCE.")
                        ElseIf Trim(Rs!DS_SIGLA_TCMG.Value) = "" Then
                            AdicionarCriticaImpeditiva(Me.FLPGO, "O cargo " & Rs!cdCargo.Value & " (" & Rs!dsCargo.Value & ") não possui as informações obrigatórias (Descrição do Tipo de Cargo / Função / Emprego) para o TCE.")
                        End If
                    End If
                End If
            End If
            Rs.MoveNext()
        End While
        Rs.Close()
        ValidarParametrizacaoCargo = Result
    End Function

    ''' <summary>
    ''' Validates absences held in a clsContainer rather than a recordset. Each row is checked for
    ''' an expected return date and a TCE absence type, with one critique per missing field; an
    ''' empty container adds nothing.
    ''' </summary>
    Public Sub ValidarCamposAFAST(ByVal Snpdados As clsContainer) Implements ISicomCriticas.ValidarCamposAFAST
        Dim Identificador As String
        Identificador = ""

        If Not Snpdados.EOF Then
            Call Snpdados.MoveFirst()

            While Not Snpdados.EOF

                ' Example identifier: cdEmpresa 1, cdMatricula 1234, Sqcontrato 1 and nmPessoa ANA
                ' give "0001     123-4/01 ANA". The matricula is formatted with its last digit
                ' after a dash, then left-padded with spaces to nine characters.
                Identificador = VB6Methods.Format6(Trim$(Snpdados.FieldByName("cdMatricula").AsString), "######0-0", 0, 0)
                Identificador = Space(9 - VB6Methods.Len6(Identificador)) & Identificador
                Identificador = VB6Methods.Format6(Trim$(Snpdados.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & " " & Identificador & "/" & VB6Methods.Format6(Trim$(Snpdados.FieldByName("Sqcontrato").AsString), "00", 0, 0) & " " & Snpdados.FieldByName("nmPessoa").AsString

                ' An empty expected return date is reported with the absence start date in
                ' dd/mm/yyyy.
                If Snpdados.FieldByName("DATA_PREVISTA_RETORNO").AsString = "" Then
                    AdicionarCritica(FIELD_AFAST, Identificador, "Data Prevista de Retorno", "Data Prevista de Retorno não informada. Afastamento em " & VB6Methods.Format6(Trim$(Snpdados.FieldByName("DtInicioAfastamento").AsString), "dd/mm/yyyy", 0, 0) & ".")

                End If

                ' An empty TCE absence type is reported with the motive code formatted by "#0";
                ' for example, 5 stays 5.
                If Snpdados.FieldByName("CD_TIPO_AFASTAMENTO").AsString = "" Then
                    AdicionarCritica(FIELD_AFAST, Identificador, "Tipo de Afastamento", "Motivo Afastamento Verba " & VB6Methods.Format6(Trim$(Snpdados.FieldByName("cdMotivoAfastamento").AsString), "#0", 0, 0) & ". Tipo de Situação para TCE não informado.")

                End If
                Snpdados.MoveNext()
            End While
        End If
    End Sub


End Class
