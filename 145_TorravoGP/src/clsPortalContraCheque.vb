' Serves an employee portal's payslip flow for one CPF. It lists the years, months and contracts
' that have a calculated payroll, lists and checks released payslips, renders a payslip PDF from a
' report template stored in the company database, and validates a payslip by its token and
' amounts. The listing and generation entries first load instance parameters (validation URL,
' dismissal cut-off) and then company parameters (lotação level, lotação prefix length, template
' code) into private fields, which the SQL builders later read. The contract key that
' ListarContratosAtivos builds as fixed-width text is parsed back by character position in
' ListarContracheques, ContrachequeLiberado and BuscarContracheque, so its layout and those
' offsets must change together. BuscarContracheque chains the release check, the header, three
' detail queries, a validation-token row and report rendering, and it deletes the token row again
' when a runtime error follows its insertion.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support
Imports VBLibrary.modVB6
Imports SULibrary.utlFile
Imports SULibrary.modSULIB
Imports SULibrary.modSUD
Imports VBLibrary.modDAO
Imports GP.Comum

''' <summary>
''' Parameter fields are overwritten by every call to the loaders, so the SQL built by
''' GerarSQLHeader and the template lookup depend on the last instance and company loaded on this
''' object.
''' </summary>
Friend Class clsPortalContraCheque

    ''' <summary>
    ''' Employee rows (matrícula, contract, admission, computed termination) found for the CPF by
    ''' BuscarInfoInicialServidorEmpresa; the listing methods walk it to build the matrícula IN list
    ''' and set it to Nothing when they finish.
    ''' </summary>
    Private glfInformacoesIniciais As New clsContainer()
    ''' <summary>
    ''' Validation base URL from PORTAL_PARAMETROS, given a trailing slash whenever it is not empty;
    ''' BuscarContracheque appends the '#/validacaoCC' route to it for the QR link and the printed
    ''' link.
    ''' </summary>
    Private glfDsURLValida As String = ""
    ''' <summary>
    ''' Lotação level from PORTAL_PARAMETROS_EMPRESA; GerarSQLHeader joins the payslip lotação
    ''' (LOTCC) at this NrNivel, and the company parameters count as loaded only when it is nonzero.
    ''' </summary>
    Private glfNrNivelLotacao As Short
    ''' <summary>
    ''' Number of leading characters of cdLotacao that GerarSQLHeader compares when it looks for the
    ''' payslip lotação; it must also be nonzero for the company parameters to count as loaded.
    ''' </summary>
    Private glfNrNivelLotacaoBytes As Short
    ''' <summary>
    ''' Template code from the company parameters; ListarAnosContraCheque checks that it exists and
    ''' BuscarModeloContracheque reads its stored file; a null column becomes 0.
    ''' </summary>
    Private glfCdModeloContracheque As Short
    Private glbCdEmpresa As Short
    ''' <summary>
    ''' Read from the instance parameters together with the cut-off date below, with null turned
    ''' into 0.
    ''' </summary>
    Private glfInConsideraDemitidos As Short
    ''' <summary>
    ''' Cut-off used by BuscarInfoInicialServidorEmpresa: contracts terminated before this date are
    ''' left out, while contracts with no termination date always pass because the query puts a
    ''' far-future date in place of null.
    ''' </summary>
    Private glfDtConsideraDemitidos As Date
    ''' <summary>
    ''' Shared helper used to open a company's own database from its code.
    ''' </summary>
    Private glfGPComandos As New GPComandos
    ''' <summary>
    ''' Name of the message field that ValidarContracheque adds to its result container.
    ''' </summary>
    Const MSG_ERROR = "MsgError"

#Region "Declaração de constantes e variáveis globais"
    ''' <summary>
    ''' Values are the Windows locale-information constants passed as LCType to GetLocaleInfoA to
    ''' read the decimal and thousands separators.
    ''' </summary>
    Enum enuRegional
        LOCALE_SDECIMAL = &HE
        LOCALE_STHOUSAND = &HF
    End Enum

    ''' <summary>
    ''' ANSI GetLocaleInfoA: with cchData 0 it returns the buffer length needed, including the
    ''' terminating null; otherwise it writes the text into lpLCData. ConfiguracaoRegional calls it
    ''' in both ways.
    ''' </summary>
    Private Declare Function apiLerInfoRegional Lib "kernel32" Alias "GetLocaleInfoA" _
        (ByVal Locale As Integer, _
        ByVal LCType As Integer, _
        ByVal lpLCData As String, _
        ByVal cchData As Integer) As Integer

    ''' <summary>
    ''' GetUserDefaultLCID gives the locale of the current user, so the separators read depend on
    ''' the account the process runs under.
    ''' </summary>
    Private Declare Function apiObterPadraoLCID Lib "kernel32" Alias "GetUserDefaultLCID" () As Integer
#End Region

    ''' <summary>
    ''' Created on first use and kept, so every name and instance lookup made by this object goes
    ''' through one clsPortalServidor.
    ''' </summary>
    Private ReadOnly Property PortalServidor As clsPortalServidor
        Get
            If _PortalServidor Is Nothing Then _PortalServidor = New clsPortalServidor
            Return _PortalServidor
        End Get
    End Property
    Private _PortalServidor As clsPortalServidor

    ''' <summary>
    ''' Loads the instance and company parameters, then the CPF's employee rows in the company into
    ''' glfInformacoesIniciais, newest contract first. It returns False when the parameters fail to
    ''' load or no contract passes the dismissal cut-off, and every listing entry returns False in
    ''' that case.
    ''' </summary>
    Private Function BuscarInfoInicialServidorEmpresa(ByVal parIdInstancia As Integer, ByVal parCdEmpresa As Integer, ByVal parNrCPF As String) As Boolean
        Dim loc_sql As String = ""

        ' The parameters must load first because the WHERE below reads glfDtConsideraDemitidos; a
        ' failure here returns before any employee query runs.
        If Not CarregarParametrosContrachequeInstancia(parIdInstancia, parCdEmpresa) Then
            Return False
        End If

        loc_sql = "SELECT p.*,"
        loc_sql &= " f.cdEmpresa,"
        loc_sql &= " f.dtadmissao,"
        loc_sql &= " f.cdmatricula,"
        loc_sql &= " f.sqContrato,"
        ' A null termination date becomes a far-future date, so open contracts pass the cut-off
        ' and sort ahead of terminated ones within the same admission date.
        loc_sql &= " Coalesce (f.dtrescisao,'12/31/2999') as rescisao"

        loc_sql &= " FROM   gpview_esocial_empresafuncionario f"
        loc_sql &= "    INNER JOIN gpview_esocial_empresapessoa p"
        loc_sql &= "       ON ( p.cdempresa = f.cdempresa"
        loc_sql &= "           AND p.cdpessoa = f.cdpessoa"
        loc_sql &= "           AND p.tpinscricao = f.tpinscricao"
        loc_sql &= "           AND p.nrinscricao = f.nrinscricao )"

        loc_sql &= " Where f.CdEmpresa = " & CStr(parCdEmpresa)
        ' The CPF is concatenated as an unquoted number, so callers pass it through SomenteDigitos
        ' first, e.g. "123.456.789-01" arrives as 12345678901.
        loc_sql &= " AND p.nrcpf = " & parNrCPF
        ' Keeps contracts whose computed termination is on or after the cut-off: one terminated a
        ' day before the cut-off is dropped, one terminated on it or never terminated stays. With
        ' a null cut-off the instance loader uses an early default date, so nearly all terminated
        ' contracts stay.
        loc_sql &= " AND Coalesce (f.dtrescisao, '12/31/2999') >= #" & Format6(glfDtConsideraDemitidos, "mm/dd/yyyy") & "#"
        ' Newest admission first, then latest termination, so the first row after MoveFirst is the
        ' most recent contract.
        loc_sql &= " ORDER  BY f.dtadmissao DESC , rescisao DESC"

        glfInformacoesIniciais.LoadFromSQL(loc_sql, glbDatabaseGP)

        ' True when at least one contract row was loaded; the rows stay in the field for the
        ' caller to walk.
        Return (glfInformacoesIniciais.Count > 0)
    End Function

    ''' <summary>
    ''' Opens the company database by code and reports whether PORTAL_CONTRACHEQUE_PARAMETROS has at
    ''' least one row; the error text filled by the open call is not examined.
    ''' </summary>
    Public Function ExisteCCParametrizado(ByVal parCdEmpresa As Integer) As Boolean
        Dim locDataBaseEmpresa As DAODatabase
        Dim locMsgErro As String = ""
        glfGPComandos.zzzAbreBancoEmpresa(CShort(parCdEmpresa), locDataBaseEmpresa, locMsgErro)

        Dim locContainer As New clsContainer
        locContainer.LoadFromSQL("SELECT top 1 nrItem FROM PORTAL_CONTRACHEQUE_PARAMETROS", locDataBaseEmpresa)
        Return (locContainer.Count > 0)
    End Function

    ''' <summary>
    ''' Same pattern as ExisteCCParametrizado, but on PORTAL_CONTRACHEQUELIBERA: any row at all in
    ''' that table counts as a released payslip for the company.
    ''' </summary>
    Public Function ExisteCCLiberado(ByVal parCdEmpresa As Integer) As Boolean
        Dim locDataBaseEmpresa As DAODatabase
        Dim locMsgErro As String = ""
        glfGPComandos.zzzAbreBancoEmpresa(CShort(parCdEmpresa), locDataBaseEmpresa, locMsgErro)

        Dim locContainer As New clsContainer
        locContainer.LoadFromSQL("SELECT 1 FROM PORTAL_CONTRACHEQUELIBERA", locDataBaseEmpresa)
        Return (locContainer.Count > 0)
    End Function

    ''' <summary>
    ''' Fills a one-row parRetorno with ANOS (a semicolon list), POSSSUI_DADOS ('S' or 'N') and
    ''' MENSAGEM. Configuration gaps and an empty result return True with 'N' and an HTML message
    ''' for the portal to show; False comes only when the CPF has no contract in the company after
    ''' the dismissal cut-off.
    ''' </summary>
    Public Function ListarAnosContraCheque(ByVal parDados As clsContainer, parRetorno As clsContainer) As Boolean
        Dim locContainer As New clsContainer
        Dim locContainerModelo As New clsContainer
        ' Only the digits of the CPF are kept because it is placed unquoted into SQL by
        ' BuscarInfoInicialServidorEmpresa.
        Dim locCPF As String = SomenteDigitos(CStr(parDados.FieldByName("CPF").AsString))
        Dim locListaCdMatricula As String = ""
        Dim locSQLModelo As String = ""
        Dim locNomeFisicoEmpresa As String = ""
        Dim locCdEmpresa As Integer = parDados.FieldByName("CdEmpresa").AsInteger
        Dim locIdInstancia As Integer = parDados.FieldByName("ID_INSTANCIA").AsInteger

        Dim locWkAno As String = ""

        ' The fields are created and the row inserted before any check, so each early return still
        ' leaves one row with the status fields set.
        parRetorno.AddField("ANOS", enuContainerDataType.cdtString)
        parRetorno.AddField("POSSSUI_DADOS", enuContainerDataType.cdtString)
        parRetorno.AddField("MENSAGEM", enuContainerDataType.cdtString)
        parRetorno.Insert()

        'Verificar se a instância está parametrizada
        If Not PortalServidor.ExisteInstanciaParametrizada(locIdInstancia) Then
            ' The first failing check decides the message: instance parameters, then the release
            ' table, then the company parameter table, then employee rows, then the template;
            ' later checks never run once one fails.
            parRetorno.Fields("POSSSUI_DADOS").AsString = "N"
            parRetorno.Fields("MENSAGEM").AsString = "A instância <strong>" & PortalServidor.BuscarNomeInstancia(locIdInstancia) & "</strong> não está parametrizada. " &
                                                     "Favor entre em contado com seu RH."
            Return True
        End If

        'Verificar se existe contracheque liberado
        If Not Me.ExisteCCLiberado(CInt(locCdEmpresa)) Then
            parRetorno.Fields("POSSSUI_DADOS").AsString = "N"
            parRetorno.Fields("MENSAGEM").AsString = "<strong>" & PortalServidor.BuscarNomeEmpresa(locCdEmpresa) & "</strong> não possui contracheque liberado. Favor entre em contado com seu RH."

            Return True
        End If

        'Verificar se existe parametrização CC
        If Not Me.ExisteCCParametrizado(CInt(locCdEmpresa)) Then
            parRetorno.Fields("POSSSUI_DADOS").AsString = "N"
            parRetorno.Fields("MENSAGEM").AsString = "<strong>" & PortalServidor.BuscarNomeEmpresa(locCdEmpresa) & "</strong> não possui contracheque parametrizado. Favor entre em contado com seu RH."

            Return True
        End If

        ' This call also loads the company parameters, including glfCdModeloContracheque, which
        ' the template check below reads, so it must come before that query.
        If Not Me.BuscarInfoInicialServidorEmpresa(locIdInstancia, locCdEmpresa, locCPF) Then Return False

        ' Builds a comma list of the CPF's matrículas with no repeats, e.g. rows 12345, 12345 and
        ' 67890 give "12345,67890", used in the IN clauses below.
        glfInformacoesIniciais.MoveFirst()
        While Not glfInformacoesIniciais.EOF
            AdicionaRegistroClausulaINSQL(locListaCdMatricula, glfInformacoesIniciais.Fields("cdMatricula").AsInteger)
            glfInformacoesIniciais.MoveNext()
        End While

        locContainer = New clsContainer
        locContainer.Name = "ListarAnos"

        glfInformacoesIniciais.MoveFirst()

        ' The physical database name lets the next query, run on the GP connection, reach the
        ' company's PORTAL_CONTRACHEQUE_MODELOS through a three-part name.
        locNomeFisicoEmpresa = PortalServidor.BuscarNomeFisico(CShort(locCdEmpresa))

        locSQLModelo = "SELECT 1 FROM " & locNomeFisicoEmpresa & ".dbo.PORTAL_CONTRACHEQUE_MODELOS WHERE CD_MODELO_CONTRACHEQUE = " & CStr(glfCdModeloContracheque)
        locContainerModelo.LoadFromSQL(locSQLModelo, glbDatabaseGP)
        ' No template row for the configured code ends the listing with 'N'; a null
        ' CD_MODELO_CONTRACHEQUE was turned into 0, so it lands here unless a template with code 0
        ' exists.
        If locContainerModelo.Count = 0 Then
            parRetorno.Fields("POSSSUI_DADOS").AsString = "N"
            parRetorno.Fields("MENSAGEM").AsString = "<strong>" & PortalServidor.BuscarNomeEmpresa(locCdEmpresa) & "</strong> não possui modelo de contracheque configurado. Favor entre em contado com seu RH."

            Return True
        End If

        ' DISTINCT with ORDER BY gives each competence year once, ascending, limited to this CPF's
        ' matrículas in this company.
        locContainer.LoadFromSQL("SELECT DISTINCT AnoCompetencia FROM GPView_Portal_Contracheque_Filtros WHERE CdMatricula IN (" & locListaCdMatricula & ") AND CdEmpresa IN (" & CStr(locCdEmpresa) & ") Order By AnoCompetencia ", glbDatabaseGP)

        If locContainer.Count > 0 Then
            parRetorno.Fields("POSSSUI_DADOS").AsString = "S"

            locContainer.MoveFirst()

            While Not locContainer.EOF
                ' Each year is followed by a semicolon, so two years give e.g. "2023;2024;" with a
                ' trailing separator that the reader of ANOS must allow for.
                locWkAno = CStr(locWkAno + CStr(locContainer.Fields("AnoCompetencia").AsInteger) & ";")
                locContainer.MoveNext()
            End While

            parRetorno.Fields("ANOS").AsString = locWkAno
        Else
            parRetorno.Fields("POSSSUI_DADOS").AsString = "N"
            parRetorno.Fields("MENSAGEM").AsString = "Não existem folhas calculadas ou liberadas. Favor entre em contado com seu RH."
        End If

        ' Releases the employee rows loaded for this call together with the local containers.
        glfInformacoesIniciais = Nothing
        locContainer = Nothing
        locContainerModelo = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Same result shape as ListarAnosContraCheque, with MESES instead of ANOS, for the year in
    ''' AnoCompetencia. It returns False only when the CPF has no contract rows and True with 'N'
    ''' when the year has no month; the instance, release and template checks are not repeated here.
    ''' </summary>
    Public Function ListarMesesContraCheque(ByVal parDados As clsContainer, parRetorno As clsContainer) As Boolean
        Dim locContainer As clsContainer

        Dim locCPF As String = SomenteDigitos(parDados.FieldByName("CPF").AsString)
        Dim locListaCdMatricula As String = ""
        ' The year is read as an integer and narrowed to Short; it is placed unquoted in the SQL
        ' below.
        Dim locAno As Short = CShort(parDados.FieldByName("AnoCompetencia").AsInteger)
        Dim locIdInstancia As Integer = parDados.FieldByName("ID_INSTANCIA").AsInteger
        Dim locCdEmpresa As Integer = parDados.FieldByName("CdEmpresa").AsInteger
        Dim wkMes As String = ""

        parRetorno.AddField("MESES", enuContainerDataType.cdtString)
        parRetorno.AddField("POSSSUI_DADOS", enuContainerDataType.cdtString)
        parRetorno.AddField("MENSAGEM", enuContainerDataType.cdtString)
        parRetorno.Insert()

        If BuscarInfoInicialServidorEmpresa(locIdInstancia, locCdEmpresa, locCPF) = False Then Return False

        glfInformacoesIniciais.MoveFirst()
        Do While glfInformacoesIniciais.EOF = False
            AdicionaRegistroClausulaINSQL(locListaCdMatricula, glfInformacoesIniciais.Fields("cdMatricula").AsInteger)
            glfInformacoesIniciais.MoveNext()
        Loop

        locContainer = New clsContainer
        locContainer.Name = "ListarMeses"

        'Obter meses com folha calculada e liberada
        locContainer.LoadFromSQL("SELECT DISTINCT MesCompetencia FROM GPView_Portal_Contracheque_Filtros WHERE CdEmpresa = " & CStr(locCdEmpresa) & " AND CdMatricula IN (" & locListaCdMatricula & ") AND AnoCompetencia = " & CStr(locAno) & " ORDER BY MesCompetencia", glbDatabaseGP)

        ' No month for the year gives 'N' with a message naming the year, and the method still
        ' returns True.
        If locContainer.Count = 0 Then
            parRetorno.Fields("POSSSUI_DADOS").AsString = "N"
            parRetorno.Fields("MENSAGEM").AsString = "Ano " & CStr(locAno) & " não possui meses de folha calculada."
            Return True
        End If

        parRetorno.Fields("POSSSUI_DADOS").AsString = "S"

        locContainer.MoveFirst()

        While Not locContainer.EOF
            ' Months are joined as text in the query's order, each followed by a semicolon, e.g.
            ' "1;2;3;".
            wkMes = CStr(wkMes + locContainer.Fields("MesCompetencia").AsString & ";")
            locContainer.MoveNext()
        End While

        parRetorno.Fields("MESES").AsString = wkMes

        glfInformacoesIniciais = Nothing
        locContainer = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Returns in CONTRATOS a semicolon list of display keys, one per contract with a calculated
    ''' payroll in the given year and month. When there is none it fills 'N' and the message but
    ''' returns False, unlike the year and month listings, which return True in that case.
    ''' </summary>
    Public Function ListarContratosAtivos(ByVal parDados As clsContainer, ByVal parRetorno As clsContainer) As Boolean
        Dim locContainer As clsContainer

        ' ID_INSTANCIA and CdEmpresa are read as text and converted, so text that is not a number
        ' raises at these lines.
        Dim locIdInstancia As Short = CShort(parDados.FieldByName("ID_INSTANCIA").AsString)
        Dim locCPF As String = SomenteDigitos(parDados.FieldByName("CPF").AsString)
        Dim locListaCdMatricula As String = ""
        Dim locMes, locAno As Short
        Dim locSQL As String = ""
        Dim locCdEmpresa As Integer = CInt(parDados.FieldByName("CdEmpresa").AsString)
        Dim locListaSqContrato As String = ""

        locAno = CShort(parDados.FieldByName("AnoCompetencia").AsInteger)
        locMes = CShort(parDados.FieldByName("MesCompetencia").AsInteger)

        parRetorno.AddField("CONTRATOS", enuContainerDataType.cdtString)
        parRetorno.AddField("POSSSUI_DADOS", enuContainerDataType.cdtString)
        parRetorno.AddField("MENSAGEM", enuContainerDataType.cdtString)
        parRetorno.Insert()

        If BuscarInfoInicialServidorEmpresa(locIdInstancia, locCdEmpresa, locCPF) = False Then Return False

        glfInformacoesIniciais.MoveFirst()
        While Not glfInformacoesIniciais.EOF
            AdicionaRegistroClausulaINSQL(locListaCdMatricula, glfInformacoesIniciais.Fields("cdMatricula").AsInteger)
            glfInformacoesIniciais.MoveNext()
        End While

        locContainer = New clsContainer
        locContainer.Name = "ListarContratosAtivos"

        ' Builds a fixed-width 19-character key: company right-aligned in 4, a space, the
        ' matrícula without its last digit zero-padded to 6, " - ", that last digit, " /", and the
        ' contract right-aligned in 2. Company 7, matrícula 12345 and contract 1 give "   7 001234
        ' - 5 / 1". The other methods read it back with Mid at positions 1, 6, 14 and 18, so a
        ' matrícula longer than 7 digits would lose leading digits to the 6-wide padding.
        locSQL =
                "SELECT DISTINCT " &
                "RIGHT(""    ""   +  CAST(V.cdempresa AS VARCHAR(4)), 4) +  "" ""  +  " &
                "RIGHT(""000000""  +  LEFT(CAST(V.cdMatricula AS VARCHAR),  LEN(V.cdMatricula) - 1), 6)  +  "" - ""  +  " &
                "RIGHT(CAST(V.cdMatricula AS VARCHAR), 1)  + ' /' + RIGHT(""  ""  +  CAST(V.SqContrato AS VARCHAR(2)), 2) " &
                "AS SqContrato FROM GPView_Portal_Contracheque_Filtros V " &
                "WHERE V.CdEmpresa = " & CStr(locCdEmpresa) & " AND CdMatricula IN (" & locListaCdMatricula & ") AND AnoCompetencia = " & CStr(locAno) & " AND MesCompetencia = " & CStr(locMes) &
                " ORDER BY SqContrato"
        locContainer.LoadFromSQL(locSQL, glbDatabaseGP)

        ' No contract for the month gives 'N', a message naming the month, and a False result.
        If locContainer.Count = 0 Then
            parRetorno.Fields("POSSSUI_DADOS").AsString = "N"
            parRetorno.Fields("MENSAGEM").AsString = "Mês " & CStr(locMes) & " não possui contratos calculados."
            Return False
        End If

        parRetorno.Fields("POSSSUI_DADOS").AsString = "S"

        locContainer.MoveFirst()

        While Not locContainer.EOF
            ' Keys are joined with semicolons in the order of the key text, which ORDER BY
            ' SqContrato sorts since the alias replaces the column.
            locListaSqContrato = CStr(locListaSqContrato + locContainer.Fields("SqContrato").AsString & ";")
            locContainer.MoveNext()
        End While

        parRetorno.Fields("CONTRATOS").AsString = locListaSqContrato

        glfInformacoesIniciais = Nothing
        locContainer = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Parses the contract key built by ListarContratosAtivos, then copies into parRetorno every
    ''' payslip row of that contract for the month, ordered by calculation type. It returns True
    ''' once the CPF has contract rows in the company, even when no payslip row matches.
    ''' </summary>
    Public Function ListarContracheques(ByVal parDados As clsContainer, parRetorno As clsContainer) As Boolean
        Dim locCPF As String = SomenteDigitos(parDados.FieldByName("CPF").AsString)
        Dim locSQL As String = ""
        Dim locTermoProcurado As String = parDados.FieldByName("SqContrato").AsString
        ' Parsing "   7 001234 - 5 / 1": Mid(18,2) is " 1" so the contract is 1; Mid(6,13) is
        ' "001234 - 5 / " and Val reads 1234, stopping at the dash; Mid(14,2) is " 5"; joined they
        ' give "12345"; Mid(1,4) gives company 7.
        Dim locSqContrato As Short = CShort(Val(Trim(Mid(locTermoProcurado, 18, 2))))
        Dim locCdMatricula As String = CStr(Val(Trim(Mid(locTermoProcurado, 6, 13))) & Trim(Mid(locTermoProcurado, 14, 2)))
        Dim locCdEmpresa As Short = CShort(Val(Trim(Mid(locTermoProcurado, 1, 4))))
        Dim locAno As String = SomenteDigitos(parDados.FieldByName("AnoCompetencia").AsString)
        Dim locCompetencia As String = ""
        Dim locContainer As clsContainer
        Dim locIdInstancia As Integer = parDados.FieldByName("ID_INSTANCIA").AsInteger

        ' Passing the text through Val again drops any leading zeros left over, e.g. "012345"
        ' becomes "12345", before it is placed as a number in the WHERE.
        locCdMatricula = CStr(Val(locCdMatricula))
        ' The competence text is month, "/01/", year, e.g. month "3" gives "3/01/" followed by the
        ' year digits, and it is compared as a quoted string with dtCompetencia.
        locCompetencia = CStr(SomenteDigitos(parDados.FieldByName("MesCompetencia").AsString) & "/01/" & locAno)

        ' Returns False when the CPF has no contract rows in the company taken from the key; the
        ' company from the key, not the CdEmpresa field, is used here.
        If Me.BuscarInfoInicialServidorEmpresa(locIdInstancia, locCdEmpresa, locCPF) = False Then Return False

        ' SqContrato is rebuilt in the same key layout as in ListarContratosAtivos, so every
        ' returned row carries the key text the portal sent.
        locSQL =
            "SELECT CdEmpresa, " &
            " CdMatricula, NrCPF, " &
            " CdPessoa, " &
            " dtInicioConcessao, DtFimConcessao, dtCompetencia, tpCalculo, dtPagamento, dsTipoCalculo, sqHabilitacao, nrCPF AS CPF, " &
            "RIGHT(""    ""   +  CAST(cdempresa AS VARCHAR(4)), 4) +  "" ""  +  " &
            "RIGHT(""000000""  +  LEFT(CAST(cdMatricula AS VARCHAR),  LEN(cdMatricula) - 1), 6)  +  "" - ""  +  " &
            "RIGHT(CAST(cdMatricula AS VARCHAR), 1)  + ' /' + RIGHT(""  ""  +  CAST(SqContrato AS VARCHAR(2)), 2) " &
            "AS SqContrato FROM GPView_Portal_Contracheque_Listar "

        locSQL &= " WHERE CdMatricula = " & locCdMatricula & " AND SqContrato = " & CStr(locSqContrato) & " AND CdEmpresa = " & CStr(locCdEmpresa) & " AND dtCompetencia = '" & locCompetencia & "'"
        locSQL &= " ORDER BY tpCalculo, dtCompetencia"

        locContainer = New clsContainer
        locContainer.LoadFromSQL(locSQL, glbDatabaseGP)
        ' The rows are copied from the working container into the caller's container before the
        ' working one is released.
        parRetorno.LoadFromContainer(locContainer)

        glfInformacoesIniciais = Nothing
        locContainer = Nothing

        Return True
    End Function

    ''' <summary>
    ''' True when GPView_Portal_Contracheque_Listar has a row for the key's company, matrícula and
    ''' contract, the competence, and the TpCalculo in parDados. BuscarContracheque calls it with
    ''' its own parDados as the release check before generating anything, and it also sets
    ''' glfInformacoesIniciais to Nothing.
    ''' </summary>
    Public Function ContrachequeLiberado(ByVal parDados As clsContainer) As Boolean
        Dim locIdInstancia As Integer = parDados.FieldByName("ID_INSTANCIA").AsInteger
        Dim locCPF As String = SomenteDigitos(parDados.FieldByName("CPF").AsString)
        Dim locListaCdMatricula As String = ""
        Dim locSQL As String = ""
        Dim locTermoProcurado As String = parDados.FieldByName("SqContrato").AsString
        Dim locAno As String = SomenteDigitos(parDados.FieldByName("AnoCompetencia").AsString)
        Dim locCompetencia As String = ""
        Dim locTpCalculo As String = ""

        ' Same positional parsing of the contract key as in ListarContracheques, see the layout
        ' described in ListarContratosAtivos.
        Dim locCdEmpresa As Short = CShort(Val(Trim(Mid(locTermoProcurado, 1, 4))))
        Dim locCdMatricula As String = CStr(Val(Trim(Mid(locTermoProcurado, 6, 13))) & Trim(Mid(locTermoProcurado, 14, 2)))
        Dim locSqContrato As Short = CShort(Val(Trim(Mid(locTermoProcurado, 18, 2))))
        Dim locMes As String = SomenteDigitos(parDados.FieldByName("MesCompetencia").AsString)

        locTpCalculo = CStr(parDados.FieldByName("TpCalculo").AsInteger)
        locCdMatricula = CStr(Val(locCdMatricula))
        ' Competence text in the same month/01/year form used by ListarContracheques, so both
        ' queries match the view rows the same way.
        locCompetencia = locMes & "/01/" & locAno

        If Me.BuscarInfoInicialServidorEmpresa(locIdInstancia, locCdEmpresa, locCPF) = False Then Return False

        Dim locNrOrdem As Short
        glfInformacoesIniciais.MoveFirst()

        locNrOrdem = CShort(glfInformacoesIniciais.Count)

        'Criar lista de matrículas
        While Not glfInformacoesIniciais.EOF
            AdicionaRegistroClausulaINSQL(locListaCdMatricula, glfInformacoesIniciais.Fields("cdMatricula").AsInteger)
            glfInformacoesIniciais.MoveNext()
        End While

        locSQL = "SELECT *, nrCPF as CPF FROM GPView_Portal_Contracheque_Listar "

        ' Adds the TpCalculo filter to the conditions of ListarContracheques, so a payslip counts
        ' as released only for the calculation type requested.
        locSQL &= " WHERE CdMatricula = " & locCdMatricula & " AND SqContrato = " & CStr(locSqContrato) & " AND CdEmpresa = " & CStr(locCdEmpresa) & " AND dtCompetencia = '" & locCompetencia & "' AND TpCalculo = " & locTpCalculo
        locSQL &= " ORDER BY tpCalculo, dtCompetencia"

        Dim locContainer As clsContainer
        locContainer = New clsContainer
        locContainer.LoadFromSQL(locSQL, glbDatabaseGP)

        ' Any matching row makes the payslip count as released; the count, not the content,
        ' decides.
        ContrachequeLiberado = (locContainer.Count > 0)

        glfInformacoesIniciais = Nothing

    End Function

    ''' <summary>
    ''' Reads the company's registration number from the GP eSocial view; the caller formats it with
    ''' the CNPJ mask, and the value comes from the first row loaded.
    ''' </summary>
    Private Function BuscarCNPEmpresa(parCdEmpresa As Short) As String
        Dim locContainer As New clsContainer
        locContainer.LoadFromSQL("select NrInscricao from GPview_eSocial_Empresa where CdEmpresa = " & parCdEmpresa, glbDatabaseGP)
        Return locContainer.Fields("NrInscricao").AsString
    End Function

    ''' <summary>
    ''' Renders the payslip PDF for the key, competence, calculation type and habilitação in
    ''' parDados, filling parRetorno with ContraChequeConcluido ('S' or 'F'), the PDF path and
    ''' MENSAGEM. Order: release check, company database, parameters, financial header check, HEADER
    ''' container, validation token row, three detail containers, template file, rendering. Runtime
    ''' errors go to L0, which marks failure and deletes a token row already written; success jumps
    ''' to L1 and skips L0.
    ''' </summary>
    Public Function BuscarContracheque(ByVal parDados As clsContainer, parRetorno As clsContainer) As Boolean
        ' Any runtime error from here to the labels reaches L0, where locValidCodeToken tells
        ' whether a validation row was already written.
        On Error GoTo L0
        Dim locEmpDataBase As DAODatabase
        Dim locEmpresa As Short
        Dim locInstancia As Integer
        Dim locAno As String
        Dim locMes, locTpCalculo, locSqHabilitacao As Short
        Dim locCompetencia As Date
        Dim locSqContrato As Short
        Dim locCdMatricula As String = ""
        Dim locNrCPF As String = ""
        Dim locContainer As clsContainer
        Dim locContainerHeader As clsContainer = Nothing
        Dim locContainerDetailGeral As clsContainer = Nothing
        Dim locContainerDetailRendimentos As clsContainer = Nothing
        Dim locContainerDetailDescontos As clsContainer = Nothing
        Dim locNomeArqParametro As String = ""
        Dim locCaminhoRelatorio As String = ""
        Dim locDirGerarArquivoContraCheque As String = ""
        Dim locGPComandos As New GPComandos
        Dim locNomeBancoRelatorio As String = ""
        Dim locNroContrato As String = ""
        Dim locRelatorioDesenvolvimento As New clsRelatorioDesenvolvimento
        Dim locNomeGPG As String = ""
        Dim locCNPJ As String = ""
        Dim locValidCodeToken As String = ""

        ' Month names with index 0 for January, so locMes - 1 maps month 1 to "Janeiro" and 12 to
        ' "Dezembro"; a month outside 1 to 12 raises and goes to L0.
        Dim locMonth As Object() = Array6("Janeiro", "Fevereiro", "Março", "Abril", "Maio", "Junho", "Julho", "Agosto", "Setembro", "Outubro", "Novembro", "Dezembro")

        Log("Inicio BuscarContraCheque")
        Log("Instancia : " & CStr(parDados.FieldByName("ID_INSTANCIA").AsInteger))

        locEmpresa = CShort(parDados.FieldByName("CdEmpresa").AsInteger)
        locInstancia = CInt(parDados.FieldByName("ID_INSTANCIA").AsInteger)
        locNrCPF = SomenteDigitos(CStr(parDados.FieldByName("CPF").AsString))
        locNroContrato = CStr(parDados.FieldByName("SqContrato").AsString)
        locMes = CShort(parDados.FieldByName("MesCompetencia").AsInteger)
        locAno = CStr(parDados.FieldByName("AnoCompetencia").AsInteger)
        locTpCalculo = CShort(parDados.FieldByName("TpCalculo").AsInteger)
        locSqHabilitacao = CShort(parDados.FieldByName("SqHabilitacao").AsInteger)
        locNomeArqParametro = CStr(parDados.FieldByName("ArqContracheque").AsString)

        parRetorno.AddField("ContraChequeConcluido", enuContainerDataType.cdtString)
        parRetorno.AddField("ArqDirContraChequeGerado", enuContainerDataType.cdtString)
        parRetorno.AddField("MENSAGEM", enuContainerDataType.cdtString)

        'Obter CdMatricula
        locCdMatricula = CStr(Val(Trim(Mid(locNroContrato, 6, 13))) & Trim(Mid(locNroContrato, 14, 2)))
        ' Same key parsing as ListarContracheques: Val drops any leading zeros from the rebuilt
        ' matrícula before it is used in SQL.
        locCdMatricula = CStr(Val(locCdMatricula))

        'Obter SqContrato
        locSqContrato = CShort(Val(Trim(Mid(locNroContrato, 18, 2))))

        Log("Antes CNPG")
        locCNPJ = BuscarCNPEmpresa(locEmpresa)
        Log("Após CNPG: " & locCNPJ)

        ' The GP database name from the connection string's DATABASE part; it prefixes the GP
        ' views inside queries that run on the company connection.
        locNomeGPG = supRetornaParametro(glbDatabaseGP.Connect, "DATABASE")

        'Verificar se contracheque está liberado
        If Me.ContrachequeLiberado(parDados) = False Then
            ' The release check reuses the same parDados, so ContrachequeLiberado parses the same
            ' key and TpCalculo; a payslip that is not released returns False with an HTML
            ' message.
            parRetorno.FieldByName("ContraChequeConcluido").AsString = "F"
            parRetorno.FieldByName("MENSAGEM").AsString = "Contracheque não esta <strong> liberado </strong>"
            Return False
        End If

        ' Opens the company database that all header and detail queries run against; a failure
        ' returns False without setting ContraChequeConcluido.
        If Not locGPComandos.zzzAbreBancoEmpresa(locEmpresa, locEmpDataBase, locNomeBancoRelatorio) Then Return False

        'Buscar os parâmetro do contracheque da instância/empresa
        If Not CarregarParametrosContrachequeInstancia(locInstancia, locEmpresa) Then
            ' The parameters loaded here (URL, lotação settings, template code) are read by the
            ' header SQL and the template lookup below.
            parRetorno.FieldByName("ContraChequeConcluido").AsString = "F"
            parRetorno.FieldByName("MENSAGEM").AsString = "A instância <strong>" & PortalServidor.BuscarNomeInstancia(locInstancia) & "</strong> não está parametrizada. " &
                                                     "Favor entre em contado com seu RH."
            Return False
        End If

        ' Builds the first day of the competence month with the day first in the text; SQL
        ' literals further on are written from it with Format6 as mm/dd/yyyy.
        locCompetencia = CDate6("01/" & CStr(locMes) & "/" & CStr(locAno))
        locContainerHeader = New clsContainer
        Log("Antes ExisteFichaFin...")
        ' Nothing is built unless a FichaFinanceiraHeader row exists for the contract, matrícula,
        ' competence and CPF within the company.
        If ExisteFichaFinanceiraHeader(locNomeGPG, locEmpresa, locNrCPF, locSqContrato, locCdMatricula, locCompetencia, locContainerHeader, locEmpDataBase) Then
            Log("Dentro ExisteFichaFin...")
            'GerarSQL HEADER
            locContainer = New clsContainer
            ' Returns a copy of the TOP 1 header row with the salary band and the three messages
            ' already filled in.
            locContainer = GerarHeaderContraCheque(locNomeGPG, locEmpresa, locNrCPF, locSqContrato, locCdMatricula, CStr(locCompetencia), locTpCalculo, locSqHabilitacao, locContainerHeader, locInstancia, locEmpDataBase)

            ' An empty header falls to the Else below, which marks failure and reaches L0.
            If locContainer.Count > 0 Then
                ' Extra fields for the template: QR text, QR link, printed link, formatted CNPJ,
                ' year and month name.
                locContainer.AddField("QR_CODE", enuContainerDataType.cdtString)
                locContainer.AddField("QR_CODELINK", enuContainerDataType.cdtString)
                locContainer.AddField("DS_URLLINK", enuContainerDataType.cdtString)
                'Atributos CC
                locContainer.AddField("CNPJ", enuContainerDataType.cdtString)
                locContainer.AddField("ANO", enuContainerDataType.cdtString)
                locContainer.AddField("MES", enuContainerDataType.cdtString)
                ' The mask groups 14 digits as a CNPJ, e.g. "11222333000144" becomes
                ' "11.222.333/0001-44".
                locContainer.FieldByName("CNPJ").AsString = Format6(locCNPJ, "00\.000\.000\/0000\-00")
                locContainer.FieldByName("ANO").AsString = CStr(locAno)
                locContainer.FieldByName("MES").AsString = CStr(locMonth(locMes - 1))

                Log("Antes GeraRegistro...")
                'Gerar registro de validação
                If Not GerarRegistro_PortalContrachequeValida(CDbl(locContainer.FieldByName("Valor Base").AsCurrency), CDbl(locContainer.FieldByName("Valor Liquido").AsCurrency), Now, locValidCodeToken) Then
                    Log("Entrou If GeraRegistro...")
                    ' When the row could not be written, the printed link is the bare URL, the QR
                    ' fields are empty, ContraChequeConcluido is 'S' and the function returns
                    ' False without rendering.
                    locContainer.FieldByName("DS_URLLINK").AsString = glfDsURLValida

                    locContainer.FieldByName("QR_CODELINK").AsString = ""

                    locContainer.FieldByName("QR_CODE").AsString = ""

                    BuscarContracheque = False
                    parRetorno.FieldByName("ContraChequeConcluido").AsString = "S"
                    GoTo L1
                End If

                'Gerar Token
                locContainer.FieldByName("QR_CODELINK").AsString = glfDsURLValida &
                                                                   "#/validacaoCC?code=" & locValidCodeToken

                ' The QR link carries the token in the route, e.g. base URL +
                ' "#/validacaoCC?code=" + token, while the printed link is the route alone and
                ' QR_CODE holds the token itself.
                locContainer.FieldByName("DS_URLLINK").AsString = glfDsURLValida &
                                                                  "#/validacaoCC"

                locContainer.FieldByName("QR_CODE").AsString = locValidCodeToken
                'Adicionar cursor
                locRelatorioDesenvolvimento.AdicionaContainer("HEADER", locContainer)
                'Adicionar variáveis de filtro
                locRelatorioDesenvolvimento.ConfiguraVariavel("varMatricula", locCdMatricula)
                ' Each filter value is logged right after it is handed to the report, so the log
                ' shows what the template received.
                Log("ConfiguraVariavel - varMatricula:" & CStr(locCdMatricula))
                locRelatorioDesenvolvimento.ConfiguraVariavel("varContrato", locSqContrato)
                Log("ConfiguraVariavel - varContrato:" & CStr(locSqContrato))
                locRelatorioDesenvolvimento.ConfiguraVariavel("varCalculo", locTpCalculo)
                Log("ConfiguraVariavel - varCalculo:" & CStr(locTpCalculo))
                locRelatorioDesenvolvimento.ConfiguraVariavel("varHabilitacao", locSqHabilitacao)
                Log("ConfiguraVariavel - varHabilitacao:" & CStr(locSqHabilitacao))
                ' The competence goes to the report already wrapped in single quotes in mm/dd/yyyy
                ' form, unlike the numeric variables above.
                locRelatorioDesenvolvimento.ConfiguraVariavel("varCompetencia", "'" & Format6(locCompetencia, "mm/dd/yyyy") & "'")
                Log("ConfiguraVariavel - varCompetencia:'" & Format6(locCompetencia, "mm/dd/yyyy") & "'")

                'Adicionar database da empresa
                locRelatorioDesenvolvimento.AdicionaConexao("GPEMPRESA", locEmpDataBase.Connect)
                ' The company connection string is registered under the name GPEMPRESA for the
                ' report to query.
                Log("Conexão da empresa - locDataBaseEmpresa configurada")

                'GerarSQL DETAIL GERAL
                locContainerDetailGeral = New clsContainer
                ' The argument order differs by generator: Geral and Rendimentos take the
                ' matrícula before the contract, Descontos the reverse; each call here follows its
                ' own signature.
                locContainerDetailGeral = GerarDetailGeralContraCheque(locNomeGPG, locEmpresa, locNrCPF, locCdMatricula, locSqContrato, CStr(locCompetencia), locTpCalculo, locSqHabilitacao, locContainerHeader, locEmpDataBase)

                'Adicionar cursor detail geral
                locRelatorioDesenvolvimento.AdicionaContainer("DETAILGERAL", locContainerDetailGeral)

                'GerarSQL DETAIL RENDIMENTOS
                locContainerDetailRendimentos = New clsContainer
                locContainerDetailRendimentos = GerarDetailRendimentosContraCheque(locNomeGPG, locEmpresa, locNrCPF, locCdMatricula, locSqContrato, CStr(locCompetencia), locTpCalculo, locSqHabilitacao, locContainerHeader, locEmpDataBase)

                'Adicionar cursor detail rendimentos
                locRelatorioDesenvolvimento.AdicionaContainer("DETAILRENDIMENTOS", locContainerDetailRendimentos)

                'GerarSQL DETAIL DESCONTOS
                locContainerDetailDescontos = New clsContainer
                locContainerDetailDescontos = GerarDetailDescontosContraCheque(locNomeGPG, locEmpresa, locNrCPF, locSqContrato, locCdMatricula, CStr(locCompetencia), locTpCalculo, locSqHabilitacao, locContainerHeader, locEmpDataBase)

                'Adicionar cursor detail descontos
                locRelatorioDesenvolvimento.AdicionaContainer("DETAILDESCONTOS", locContainerDetailDescontos)

                'Obter o nome do relatório
                locCaminhoRelatorio = BuscarModeloContracheque(locEmpresa, glfCdModeloContracheque, locNomeArqParametro, locEmpDataBase)
                ' Writes the template stored in the company database to disk as a .MRT file next
                ' to the ArqContracheque path and uses that file as the report.
                locRelatorioDesenvolvimento.CaminhoRelatorio = locCaminhoRelatorio

                ' The PDF takes the template's folder and name with a .PDF extension, e.g. a
                ' template "...\Modelo.MRT" gives "...\Modelo.PDF"; this path goes back to the
                ' caller.
                locDirGerarArquivoContraCheque = CStr(BuscarDiretorioArquivo(locRelatorioDesenvolvimento.CaminhoRelatorio) & BuscarNomeArquivoSemExtensao(locRelatorioDesenvolvimento.CaminhoRelatorio) & ".PDF")
                parRetorno.FieldByName("ArqDirContraChequeGerado").AsString = CStr(locDirGerarArquivoContraCheque)

                'Gerar relatório com base no modelo
                locRelatorioDesenvolvimento.GeraRelatorio(locDirGerarArquivoContraCheque, "PDF")

                'Retorna verdadeiro
                BuscarContracheque = True
                ' Success is reported before the template file is removed, so a failed delete
                ' cannot change the result.
                parRetorno.FieldByName("ContraChequeConcluido").AsString = "S"

                ' Resume Next keeps a failing delete from jumping to L0, which would mark failure
                ' and remove the token of a payslip already rendered.
                On Error Resume Next
                Kill(locRelatorioDesenvolvimento.CaminhoRelatorio)

                GoTo L1
            Else
                ' A header query with no row marks failure here, then falls through the log line
                ' into L0.
                BuscarContracheque = False
                parRetorno.FieldByName("ContraChequeConcluido").AsString = "F"
            End If
        Else
            BuscarContracheque = False
            parRetorno.FieldByName("ContraChequeConcluido").AsString = "F"
        End If

        ' Reached only from the two failure branches above; execution continues into L0.
        Log("Dentro ExisteFichaFin... Final")

L0:
        ' Shared by runtime errors and the failure branches, so it always ends with False and 'F'.
        BuscarContracheque = False
        parRetorno.FieldByName("ContraChequeConcluido").AsString = "F"

        ' The token is only non-empty after GerarRegistro_PortalContrachequeValida succeeded, so a
        ' row is deleted only when one was written, using the same header amounts.
        If Trim(locValidCodeToken) <> "" Then
            ExcluirContrachequeValida(CDbl(locContainer.FieldByName("Valor Base").AsCurrency), CDbl(locContainer.FieldByName("Valor Liquido").AsCurrency), locValidCodeToken)
        End If

L1:
        ' Common exit: releases the containers, the report object and the company database
        ' reference on every path that reaches it.
        locContainer = Nothing
        locContainerDetailGeral = Nothing
        locContainerDetailRendimentos = Nothing
        locContainerDetailDescontos = Nothing
        locRelatorioDesenvolvimento = Nothing
        locContainerHeader = Nothing
        locEmpDataBase = Nothing

    End Function

    ''' <summary>
    ''' Deletes the validation row that matches the token and both amounts, with the amounts in the
    ''' same American text form used when the row was inserted; the result of the statement is not
    ''' checked.
    ''' </summary>
    Public Sub ExcluirContrachequeValida(ByVal parVlBase As Double, ByVal parVlLiquido As Double, parToken As String)

        Dim locSQL As String = "DELETE FROM PORTAL_CONTRACHEQUEVALIDA WHERE "
        Dim locToken As String = parToken
        Dim locVlBase As String = supConverteNumeroFormatoAmericano(parVlBase)
        Dim locVlLiquido As String = supConverteNumeroFormatoAmericano(parVlLiquido)

        locSQL = locSQL & " DS_TOKEN = '" & locToken & "'"
        locSQL = locSQL & " AND VL_BASE = '" & locVlBase & "'"
        locSQL = locSQL & " AND VL_LIQUIDO = '" & locVlLiquido & "'"

        If supCreateRecordset(locSQL, 0, Nothing, glbDatabaseGP, TipoRecordset.rsDynaset, glbPlataforma) <> 0 Then

        End If

    End Sub

    ''' <summary>
    ''' Writes one validation row with a new GUID token, the base and net amounts and the date. The
    ''' token is returned through parToken only when the insert succeeds, and the result is True
    ''' only then.
    ''' </summary>
    Public Function GerarRegistro_PortalContrachequeValida(ByVal parVlBase As Double, ByVal parVlLiquido As Double, ByVal parDtGravacao As Date, ByRef parToken As String) As Boolean


        Dim locSQL As String = "INSERT INTO PORTAL_CONTRACHEQUEVALIDA (DS_TOKEN, VL_BASE, VL_LIQUIDO, DT_GRAVACAO) VALUES ("
        Dim locToken As String = ""
        Dim locVlBase As String = supConverteNumeroFormatoAmericano(parVlBase)
        Dim locVlLiquido As String = supConverteNumeroFormatoAmericano(parVlLiquido)

        GerarRegistro_PortalContrachequeValida = False

        locToken = supRetornaGUID(True)
        ' Null characters are stripped from the GUID text before it goes into SQL and the
        ' validation link.
        locToken = Replace(locToken, Chr(0), vbNullString)

        ' The amounts are quoted as text in American format and the date carries only day
        ' precision, so the time part of Now is dropped.
        locSQL = locSQL & "'" & locToken & "'" & ", '" & locVlBase & "'" & ", '" & locVlLiquido & "'" & ", #" & Format6(parDtGravacao, "mm/dd/yyyy") & "#" & ")"

        ' A nonzero return from supCreateRecordset is the failure signal, as in the other calls in
        ' this class.
        If supCreateRecordset(locSQL, 0, Nothing, glbDatabaseGP, TipoRecordset.rsDynaset, glbPlataforma) <> 0 Then
            GerarRegistro_PortalContrachequeValida = False
        Else
            parToken = locToken
            GerarRegistro_PortalContrachequeValida = True
        End If

    End Function

    ''' <summary>
    ''' Reads the template stored under the code in the company's PORTAL_CONTRACHEQUE_MODELOS,
    ''' writes it to a .MRT file built from the folder and name of parDsDiretorioArqModContracheque,
    ''' and returns that path. With no matching row or a failed query it returns without assigning a
    ''' value.
    ''' </summary>
    Private Function BuscarModeloContracheque(ByVal parEmpresa As Short, ByVal parCdModContracheque As Short, ByVal parDsDiretorioArqModContracheque As String, ByVal parEmpDataBase As DAODatabase) As String

        Dim locRecordset As DAORecordset
        Dim locDirArq As String
        Dim locGPComandos As New GPComandos
        Dim locQuery As String

        locQuery = "SELECT DS_MODELO_CONTRACHEQUE, MD_MODELO_CONTRACHEQUE " & _
                   "FROM PORTAL_CONTRACHEQUE_MODELOS " & _
                   "WHERE CD_MODELO_CONTRACHEQUE = " & CStr(parCdModContracheque)

        If supCreateRecordset(locQuery, 0, Nothing, parEmpDataBase, TipoRecordset.rsSnapshot, glbPlataforma, locRecordset) = 0 Then
            If Not locRecordset.EOF Then
                ' E.g. a parameter "...\Contracheque.PDF" gives "...\Contracheque.MRT"; only the
                ' extension of the parameter is replaced.
                locDirArq = CStr(BuscarDiretorioArquivo(parDsDiretorioArqModContracheque) & BuscarNomeArquivoSemExtensao(parDsDiretorioArqModContracheque) & ".MRT")

                ' The file content comes straight from the MD_MODELO_CONTRACHEQUE column, so a row
                ' with an empty column still produces the path.
                supLeArquivoBanco(locDirArq, locRecordset("MD_MODELO_CONTRACHEQUE"))

                BuscarModeloContracheque = locDirArq
            End If
            locRecordset.Close()
        End If

    End Function

    ''' <summary>
    ''' Reads the first row of the company's PORTAL_PARAMETROS_EMPRESA through the GP connection,
    ''' using the physical database name, into the lotação and template fields, with nulls turned
    ''' into 0. It has no declared return type, so its Boolean result passes through Object to
    ''' CarregarParametrosContrachequeInstancia.
    ''' </summary>
    Private Function CarregarParametrosContrachequeEmpresa(parCdEmpresa As Integer)

        Dim locContainer As New clsContainer
        Dim locNomeFisicoEmpresa As String = ""
        Dim locSQL As String = ""

        Call Log("Carregar Parametros Contracheque-01")
        'Buscar nome físico da empresa
        locNomeFisicoEmpresa = PortalServidor.BuscarNomeFisico(CShort(parCdEmpresa))

        'Buscar os parâmetro do contracheque
        locSQL = "SELECT * FROM " & locNomeFisicoEmpresa & ".dbo.PORTAL_PARAMETROS_EMPRESA "

        Call Log("Carregar Parametros Contracheque-02")
        Call Log(locSQL)
        locContainer.LoadFromSQL(locSQL, glbDatabaseGP)

        Call Log("Carregar Parametros Contracheque-03")
        Call Log("Qtde : " & locContainer.Count)

        ' No parameter row means the company is not configured and the fields keep their previous
        ' values.
        If locContainer.Count = 0 Then
            Return False
        End If

        glfNrNivelLotacao = CShort(If(IsNull(locContainer.Fields("NR_NIVEL_LOTACAO").AsInteger), 0, locContainer.Fields("NR_NIVEL_LOTACAO").AsInteger))
        Call Log("NR Nivel Lotacao: " & glfNrNivelLotacao)
        glfNrNivelLotacaoBytes = CShort(If(IsNull(locContainer.Fields("NR_NIVEL_LOTACAO_BYTES").AsInteger), 0, locContainer.Fields("NR_NIVEL_LOTACAO_BYTES").AsInteger))
        Call Log("NR Nivel Lotacao Bytes: " & glfNrNivelLotacaoBytes)
        glfCdModeloContracheque = CShort(If(IsNull(locContainer.Fields("CD_MODELO_CONTRACHEQUE").AsInteger), 0, locContainer.Fields("CD_MODELO_CONTRACHEQUE").AsInteger))
        Call Log("Modelo: " & glfCdModeloContracheque)

        ' Both lotação values must be nonzero: level 2 with 4 characters gives True, level 2 with
        ' 0 characters gives False; the template code is not part of this test.
        CarregarParametrosContrachequeEmpresa = (glfNrNivelLotacao <> 0 And glfNrNivelLotacaoBytes <> 0)
    End Function

    ''' <summary>
    ''' Reads PORTAL_PARAMETROS for the instance, sets the validation URL and dismissal settings,
    ''' and then loads the company parameters. It returns False when the query fails, no row exists
    ''' or the URL is empty; otherwise it returns the result of the company load.
    ''' </summary>
    Private Function CarregarParametrosContrachequeInstancia(ByVal parIdInstancia As Integer, ByVal parCdEmpresa As Integer) As Boolean
        Dim locSQL As String
        Dim locRecordsetInstancia As DAORecordset

        locSQL = " SELECT * FROM PORTAL_PARAMETROS " &
                 " WHERE ID_INSTANCIA = " & CStr(parIdInstancia)

        ' A failed query returns False; when the query succeeds but finds no row, the function
        ' keeps its default False.
        If supCreateRecordset(locSQL, 0, Nothing, glbDatabaseGP, TipoRecordset.rsSnapshot, glbPlataforma, locRecordsetInstancia) <> 0 Then
            CarregarParametrosContrachequeInstancia = False
        Else
            If Not locRecordsetInstancia.EOF Then
                glfDsURLValida = If(IsNull(locRecordsetInstancia("DS_URL_VALIDA").Value), "", Trim(CStr(locRecordsetInstancia("DS_URL_VALIDA").Value)))
                ' A URL without a final slash gets one, e.g. "portal/app" becomes "portal/app/",
                ' so appending "#/validacaoCC" produces one separator.
                If glfDsURLValida <> "" And Right(glfDsURLValida, 1) <> "/" Then
                    glfDsURLValida &= "/"
                End If

                glfInConsideraDemitidos = CShort(If(IsNull(locRecordsetInstancia("IN_CONSIDERADEMITIDOS").Value), 0, locRecordsetInstancia("IN_CONSIDERADEMITIDOS").Value))
                ' A null cut-off becomes an early fixed date, so BuscarInfoInicialServidorEmpresa
                ' keeps nearly every terminated contract.
                glfDtConsideraDemitidos = CDate(If(IsNull(locRecordsetInstancia("DT_CONSIDERADEMITIDOS").Value), "01/01/1900", locRecordsetInstancia("DT_CONSIDERADEMITIDOS").Value))

                ' An empty URL makes the load fail, and the company parameters are then not read.
                If Trim(glfDsURLValida) = "" Then
                    CarregarParametrosContrachequeInstancia = False
                Else
                    CarregarParametrosContrachequeInstancia = CarregarParametrosContrachequeEmpresa(parCdEmpresa)
                End If
            End If
            locRecordsetInstancia.Close()
        End If
    End Function

    ''' <summary>
    ''' Always returns False without reading anything.
    ''' </summary>
    Private Function CarregarParametrosContracheque(ByVal parNrInscricao As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' True when a FichaFinanceiraHeader row exists for the contract, matrícula and competence,
    ''' belongs to a person with this CPF, and the GP view places that contract in the company. The
    ''' rows found are left in parFichaFinanceira, and an exception is only logged.
    ''' </summary>
    Private Function ExisteFichaFinanceiraHeader(ByVal parNomeGPG As String, ByVal parEmpresa As Short, ByVal parCPF As String, ByVal parContrato As Short, ByVal parMatricula As String, ByVal parDtCompetencia As Date, ByVal parFichaFinanceira As clsContainer, ByVal parEmpDataBase As DAODatabase) As Boolean

        Dim locSQL As String = ""
        Dim locGPComandos As New GPComandos

        Try
            ExisteFichaFinanceiraHeader = True

            locSQL = "SELECT 1 "
            locSQL &= " FROM  "
            locSQL &= "  FichaFinanceiraHeader FFH, "
            locSQL &= "  Funcionario FUN, "
            locSQL &= "  Pessoa PES, "
            ' The GP view is reached through a three-part name, so this query runs on the company
            ' connection while still checking the company code held in the GP database.
            locSQL &= parNomeGPG & ".dbo.GPview_eSocial_EmpresaFuncionario V "
            locSQL &= " WHERE "
            locSQL &= "  FFH.SqContrato = " & CStr(parContrato)
            locSQL &= "  AND FFH.cdMatricula  = " & parMatricula
            locSQL &= "  AND FFH.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "#"
            locSQL &= "  AND FUN.cdMatricula = FFH.cdMatricula "
            locSQL &= "  AND FUN.SqContrato = FFH.SqContrato "
            locSQL &= "  AND PES.CdPessoa = FUN.CdPessoa "
            locSQL &= "  AND PES.nrCPF = " & parCPF
            locSQL &= "  AND FFH.SqContrato = V.SqContrato"
            locSQL &= "  AND FFH.cdMatricula  = V.cdMatricula"
            locSQL &= "  AND V.cdEmpresa = " & CStr(parEmpresa)

            Call Log("Antes SQL ExisteFichaFinanceiraHeader ")
            parFichaFinanceira.LoadFromSQL(locSQL, parEmpDataBase)
            Call Log("Depois SQL ExisteFichaFinanceiraHeader")

            ExisteFichaFinanceiraHeader = (parFichaFinanceira.Count > 0)
        Catch ex As Exception
            Log(Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Compares only the months: a birth in March and a competence in March give True whatever the
    ''' day or year.
    ''' </summary>
    Public Function EhAniversarioFuncionario(ByVal parDataFunc As Date, ByVal parDataCompetencia As Date) As Boolean
        Dim locMesAniversario As Short
        Dim locMesCompetencia As Short

        locMesAniversario = CShort(DatePart6("m", parDataFunc))
        locMesCompetencia = CShort(DatePart6("m", parDataCompetencia))

        EhAniversarioFuncionario = (locMesAniversario = locMesCompetencia)
    End Function

    ''' <summary>
    ''' Builds the one-row HEADER container from GerarSQLHeader, then fills columns the SQL leaves
    ''' as placeholders: salary band description, general message, birthday message and
    ''' contract-specific message. Returns a copy of that container.
    ''' </summary>
    Private Function GerarHeaderContraCheque(ByVal parNomeGPG As String, ByVal parCdEmpresa As Short, ByVal parCPF As String, ByVal parSqContrato As Short, ByVal parCdMatricula As String, ByVal parDtCompetencia As String, ByVal parTpCalculo As Short, ByVal parSqHabilitacao As Short, ByVal parFichaFinanceira As clsContainer, ByVal parIdInstancia As Integer, ByVal parEmpDataBase As DAODatabase) As clsContainer

        Dim locContainer As New clsContainer
        Dim locSQL As String = ""
        Dim locGPComandos As New GPComandos

        Dim locMemGeral As String = ""
        Dim locMemAniversario As String = ""

        locContainer.Name = "HEADER"

        locSQL = Me.GerarSQLHeader(parNomeGPG, parCPF, parSqContrato, parCdEmpresa, parCdMatricula, parDtCompetencia, parTpCalculo, parSqHabilitacao, parEmpDataBase)

        locContainer.LoadFromSQL(locSQL, parEmpDataBase)


        ' Replaces the joined band description with the text MontaFaixa_GPLIB builds from the
        ' structure, group and band codes of the row.
        locContainer.Fields("Descrição Faixa Salarial").AsString = MontaFaixa_GPLIB(locContainer.Fields("Código Estrutura Salarial").AsInteger, locContainer.Fields("Código Grupo Faixa Salarial").AsInteger, locContainer.Fields("Código FaixaSal").AsInteger, -1, parEmpDataBase, False)

        ' The birthday message is read with the general one, but it is written into the row only
        ' when the birth month equals the competence month.
        BuscarMensagemGeral_Aniversario(parCdEmpresa, locMemGeral, locMemAniversario)

        locContainer.Fields("Mensagem Funcionário Geral").AsString = locMemGeral

        If EhAniversarioFuncionario(locContainer.Fields("Data Nascimento").AsDate, CDate(parDtCompetencia)) Then
            locContainer.Fields("Mensagem Funcionário Aniversário").AsString = locMemAniversario
        End If

        ' The calculation type is turned into a Date because BuscarMensagemEspecifico takes one
        ' and converts the stored type the same way before comparing, so both sides match.
        locContainer.Fields("Mensagem Funcionário Específico").AsString = BuscarMensagemEspecifico(parSqContrato, parCdMatricula, CDate(parDtCompetencia), DoubleToDate6(parTpCalculo), parEmpDataBase)

        ' GerarSQLHeader always returns text starting with SELECT, so a copy is always returned.
        If Trim(locSQL) <> "" Then
            GerarHeaderContraCheque = New clsContainer
            GerarHeaderContraCheque.LoadFromContainer(locContainer)
        End If

        locContainer = Nothing


    End Function

    ''' <summary>
    ''' Loads every earnings and deduction line of the payslip with the SQL from GerarSQLDetailGeral
    ''' on the company database and returns a copy of the result container.
    ''' </summary>
    Private Function GerarDetailGeralContraCheque(ByVal parNomeGPG As String, ByVal parCdEmpresa As Short, ByVal parCPF As String, ByVal parCdMatricula As String, ByVal parSqContrato As Short, ByVal parDtCompetencia As String, ByVal parTpCalculo As Short, ByVal parSqHabilitacao As Short, ByVal parFichaFinanceira As clsContainer, ByVal parEmpDataBase As DAODatabase) As clsContainer

        Dim locContainer As New clsContainer
        Dim locSQL As String = ""
        Dim locGPComandos As New GPComandos

        locContainer.Name = "HEADER"

        locSQL = Me.GerarSQLDetailGeral(parNomeGPG, parCPF, parSqContrato, parCdEmpresa, parCdMatricula, parDtCompetencia, parTpCalculo, parSqHabilitacao)

        locContainer.LoadFromSQL(locSQL, parEmpDataBase)


        If Trim(locSQL) <> "" Then
            GerarDetailGeralContraCheque = New clsContainer
            GerarDetailGeralContraCheque.LoadFromContainer(locContainer)
        End If

        locContainer = Nothing

    End Function

    ''' <summary>
    ''' Same pattern as GerarDetailGeralContraCheque, limited to earning categories by
    ''' GerarSQLDetailRendimentos.
    ''' </summary>
    Private Function GerarDetailRendimentosContraCheque(ByVal parNomeGPG As String, ByVal parCdEmpresa As Short, ByVal parCPF As String, ByVal parCdMatricula As String, ByVal parSqContrato As Short, ByVal parDtCompetencia As String, ByVal parTpCalculo As Short, ByVal parSqHabilitacao As Short, ByVal parFichaFinanceira As clsContainer, ByVal parEmpDataBase As DAODatabase) As clsContainer

        Dim locContainer As New clsContainer
        Dim locSQL As String = ""
        Dim locGPComandos As New GPComandos

        locContainer.Name = "HEADER"

        locSQL = Me.GerarSQLDetailRendimentos(parNomeGPG, parCPF, parSqContrato, parCdEmpresa, parCdMatricula, parDtCompetencia, parTpCalculo, parSqHabilitacao)


        locContainer.LoadFromSQL(locSQL, parEmpDataBase)

        If Trim(locSQL) <> "" Then
            GerarDetailRendimentosContraCheque = New clsContainer
            GerarDetailRendimentosContraCheque.LoadFromContainer(locContainer)
        End If

        locContainer = Nothing

    End Function

    ''' <summary>
    ''' Same pattern as GerarDetailGeralContraCheque, limited to deductions by
    ''' GerarSQLDetailDescontos; the contract comes before the matrícula in this signature.
    ''' </summary>
    Private Function GerarDetailDescontosContraCheque(ByVal parNomeGPG As String, ByVal parCdEmpresa As Short, ByVal parCPF As String, ByVal parSqContrato As Short, ByVal parCdMatricula As String, ByVal parDtCompetencia As String, ByVal parTpCalculo As Short, ByVal parSqHabilitacao As Short, ByVal parFichaFinanceira As clsContainer, ByVal parEmpDataBase As DAODatabase) As clsContainer

        Dim locContainer As New clsContainer
        Dim locSQL As String = ""
        Dim locGPComandos As New GPComandos

        locContainer.Name = "HEADER"

        locSQL = Me.GerarSQLDetailDescontos(parNomeGPG, parCPF, parSqContrato, parCdEmpresa, parCdMatricula, parDtCompetencia, parTpCalculo, parSqHabilitacao)


        locContainer.LoadFromSQL(locSQL, parEmpDataBase)

        If Trim(locSQL) <> "" Then
            GerarDetailDescontosContraCheque = New clsContainer
            GerarDetailDescontosContraCheque.LoadFromContainer(locContainer)
        End If

        locContainer = Nothing

    End Function

    ''' <summary>
    ''' Looks up the validation row by token and compares its base and net amounts with the ones
    ''' sent, writing ContrachequeValido ('S' or 'N') and a message into parRetorno. An unknown
    ''' token gives 'N' with the same message as an amount mismatch.
    ''' </summary>
    Public Function ValidarContracheque(ByVal parDados As clsContainer, parRetorno As clsContainer) As Boolean

        Dim locContainer As New clsContainer
        Dim locSQL As String = "SELECT * FROM PORTAL_CONTRACHEQUEVALIDA WHERE "
        Dim locVlBase As String = ""
        Dim locVlLiquido As String = ""
        Dim locVlBaseContracheque As String = ""
        Dim locVlLiquidoContracheque As String = ""

        parRetorno.AddField("ContrachequeValido", enuContainerDataType.cdtString)
        parRetorno.AddField(MSG_ERROR, enuContainerDataType.cdtString)

        locVlBase = supConverteNumeroFormatoAmericano(CDbl(parDados.FieldByName("VL_BASE").AsCurrency))
        locVlLiquido = supConverteNumeroFormatoAmericano(CDbl(parDados.FieldByName("VL_LIQUIDO").AsCurrency))

        ' Single quotes in the token are doubled so the whole token stays inside the SQL string
        ' literal.
        locSQL = locSQL & "DS_TOKEN = '" & Replace(parDados.FieldByName("DsToKen").AsString, "'", "''") & "'"

        locContainer.LoadFromSQL(locSQL, glbDatabaseGP)

        ' Only the first row loaded for the token is compared.
        If locContainer.Count > 0 Then
            locVlBaseContracheque = supConverteNumeroFormatoAmericano(CDbl(locContainer.Fields("VL_BASE").AsCurrency))
            locVlLiquidoContracheque = supConverteNumeroFormatoAmericano(CDbl(locContainer.Fields("VL_LIQUIDO").AsCurrency))
        Else
            parRetorno.FieldByName("ContrachequeValido").AsString = "N"
            parRetorno.FieldByName(MSG_ERROR).AsString = "O contracheque informado, não foi validado."
            locContainer = Nothing
            Return Nothing
        End If

        ' The dots are removed on both sides, e.g. "1234.56" becomes "123456" in each, and both
        ' sides pass through the same conversion, so equal amounts give equal text.
        locVlBase = Replace(locVlBase, ".", "")
        locVlLiquido = Replace(locVlLiquido, ".", "")
        locVlBaseContracheque = Replace(locVlBaseContracheque, ".", "")
        locVlLiquidoContracheque = Replace(locVlLiquidoContracheque, ".", "")

        If locVlBase = locVlBaseContracheque And locVlLiquido = locVlLiquidoContracheque Then
            parRetorno.FieldByName("ContrachequeValido").AsString = "S"
            parRetorno.FieldByName(MSG_ERROR).AsString = "O contracheque informado, foi validado."
        Else
            parRetorno.FieldByName("ContrachequeValido").AsString = "N"
            parRetorno.FieldByName(MSG_ERROR).AsString = "O contracheque informado, não foi validado."
        End If

        locContainer = Nothing

    End Function

    ''' <summary>
    ''' Appends a value to a comma list unless it is already there. The list and the value are both
    ''' wrapped in commas before the search, so adding 5 to "15,25" looks for ",5," in ",15,25,",
    ''' finds nothing and gives "15,25,5"; adding 15 leaves the list unchanged.
    ''' </summary>
    Private Sub AdicionaRegistroClausulaINSQL(ByRef parListaRegistros As Object, ByVal parNovoRegistro As Object)
        If InStr("," & CStr(parListaRegistros) & ",", "," & CStr(parNovoRegistro) & ",") = 0 Then
            If Len6(parListaRegistros) > 0 Then
                parListaRegistros = parListaRegistros & "," & parNovoRegistro
            Else
                parListaRegistros = parNovoRegistro
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps only the characters 0 to 9, and Nothing becomes an empty string, so "123.456.789-01"
    ''' gives "12345678901".
    ''' </summary>
    Private Function SomenteDigitos(ByVal parValor As String) As String
        Dim locResultado As String = ""
        For Each locCaractere As Char In If(parValor, "")
            If locCaractere >= "0"c And locCaractere <= "9"c Then locResultado &= locCaractere
        Next
        Return locResultado
    End Function

    ''' <summary>
    ''' Returns a separator of the user's default locale. The first call, with length 0, returns the
    ''' buffer size including the terminating null; the buffer is then sized to that and filled, and
    ''' the text up to the first null is kept.
    ''' </summary>
    Function ConfiguracaoRegional(ByVal eInfoRegional As enuRegional) As String
        Dim nRetorno As Integer
        Dim intPos As Short
        Dim lcid As Integer
        Dim szBuffer As String
        Dim szResult As String

        ConfiguracaoRegional = vbNullString

        lcid = apiObterPadraoLCID

        nRetorno = apiLerInfoRegional(lcid, CInt(eInfoRegional), szBuffer, 0)
        ' The buffer gets exactly the length the first call reported, so the second call has room
        ' for the text and its terminator.
        szBuffer = String6(nRetorno, 0)
        apiLerInfoRegional(lcid, CInt(eInfoRegional), szBuffer, nRetorno)
        intPos = CShort(InStr(szBuffer, vbNullChar))

        ' Without a null in the buffer the result is an empty string rather than the raw buffer.
        If intPos > 0 Then
            szResult = Left$(szBuffer, intPos - 1)
        Else
            szResult = vbNullString
        End If

        ConfiguracaoRegional = szResult
    End Function

    ''' <summary>
    ''' Fills eight comma lists of payroll item codes (verbas) for the header totals, taken from the
    ''' company's PORTAL_CONTRACHEQUE_PARAMETROS for the calculation type and habilitação. Only the
    ''' type, habilitação and competence shape the query; the CPF and contract are not used in it.
    ''' </summary>
    Public Sub BuscarCodigosVerbas(ByVal parCPF As String, ByVal parContrato As Object, ByVal parDataCompetencia As Object, ByVal parTipoCalculo As Object, ByVal parSqHabilitacao As Object, ByRef parVerbasRendimentos As String, ByRef parVerbasDescontos As String, ByRef parVerbasBase As String, ByRef parVerbasLiquido As String,
                                   ByRef parVerbasContrINSS As String, ByRef parVerbasCalcFGTS As String, ByRef parVerbasFGTSMes As String, ByRef parVerbasCalcIRRF As String, parEmpDataBase As DAODatabase)
        Dim locSQL As String = "SELECT * FROM PORTAL_CONTRACHEQUE_PARAMETROS PPCCL "
        Dim locCampoDescimal As String = ConfiguracaoRegional(enuRegional.LOCALE_SDECIMAL)
        Dim locCampoMilhar As String = ConfiguracaoRegional(enuRegional.LOCALE_STHOUSAND)
        Dim locGPComandos As New GPComandos

        ' Every list starts as "0" so the IN clauses built from them are never empty; with no
        ' parameter rows a total sums only verba 0.
        parVerbasRendimentos = "0"           'Código : 1
        parVerbasDescontos = "0"             'Código : 2
        parVerbasBase = "0"                  'Código : 4
        parVerbasLiquido = "0"               'Código : 3
        parVerbasContrINSS = "0"             'Código : 5
        parVerbasCalcFGTS = "0"              'Código : 6
        parVerbasFGTSMes = "0"               'Código : 7
        parVerbasCalcIRRF = "0"              'Código : 8

        ' For calculation type 3 any habilitação above 0 is accepted; other types need the exact
        ' habilitação, and the subquery below repeats the same rule.
        locSQL &= " Where PPCCL.tpCalculo = " & parTipoCalculo
        If parTipoCalculo <> 3 Then
            locSQL &= " AND PPCCL.sqHabilitacao = " & parSqHabilitacao
        Else
            locSQL &= " AND PPCCL.sqHabilitacao > 0"
        End If
        locSQL &= " AND PPCCL.nrItem IN (1, 2, 3, 4, 5, 6, 7, 8) "

        ' Uses the latest parameter set dated on or before the competence: with sets saved for
        ' January and June, an August competence uses the June rows.
        locSQL &= " AND PPCCL.dtCompetencia = "

        locSQL &= " (SELECT max(PPCCL2.dtCompetencia) FROM PORTAL_CONTRACHEQUE_PARAMETROS PPCCL2"
        locSQL &= " Where PPCCL2.tpCalculo = " & parTipoCalculo

        If parTipoCalculo <> 3 Then
            locSQL &= " AND PPCCL2.sqHabilitacao = " & parSqHabilitacao
        Else
            locSQL &= " AND PPCCL2.sqHabilitacao > 0"
        End If
        locSQL &= " AND PPCCL2.nrItem IN (1, 2, 3, 4, 5, 6, 7, 8) "

        locSQL &= " AND PPCCL2.dtCompetencia <= #" & Format6(parDataCompetencia, "mm/dd/yyyy") & "#)"

        ' The order only affects the order of codes in each list, since repeats are dropped as the
        ' lists are built.
        locSQL &= " ORDER BY PPCCL.dtCompetencia, PPCCL.nrItem"

        Dim locRecordset As DAORecordset

        If supCreateRecordset(locSQL, 0, Nothing, parEmpDataBase, TipoRecordset.rsSnapshot, glbPlataforma, locRecordset) = 0 Then
            ' An empty result or a failed query leaves every list at "0".
            If locRecordset.RecordCount > 0 Then
                locRecordset.MoveFirst()
                Do While locRecordset.EOF = False
                    ' nrItem picks the list: 1 earnings, 2 deductions, 3 net, 4 base, 5 INSS
                    ' contribution salary, 6 FGTS base, 7 FGTS of the month, 8 IRRF base.
                    If locRecordset("nrItem").Value = 1 Then
                        AdicionaRegistroClausulaINSQL(parVerbasRendimentos, locRecordset("cdVerba").Value)
                    ElseIf locRecordset("nrItem").Value = 2 Then
                        AdicionaRegistroClausulaINSQL(parVerbasDescontos, locRecordset("cdVerba").Value)
                    ElseIf locRecordset("nrItem").Value = 3 Then
                        AdicionaRegistroClausulaINSQL(parVerbasLiquido, locRecordset("cdVerba").Value)
                    ElseIf locRecordset("nrItem").Value = 4 Then
                        AdicionaRegistroClausulaINSQL(parVerbasBase, locRecordset("cdVerba").Value)
                    ElseIf locRecordset("nrItem").Value = 5 Then
                        AdicionaRegistroClausulaINSQL(parVerbasContrINSS, locRecordset("cdVerba").Value)
                    ElseIf locRecordset("nrItem").Value = 6 Then
                        AdicionaRegistroClausulaINSQL(parVerbasCalcFGTS, locRecordset("cdVerba").Value)
                    ElseIf locRecordset("nrItem").Value = 7 Then
                        AdicionaRegistroClausulaINSQL(parVerbasFGTSMes, locRecordset("cdVerba").Value)
                    ElseIf locRecordset("nrItem").Value = 8 Then
                        AdicionaRegistroClausulaINSQL(parVerbasCalcIRRF, locRecordset("cdVerba").Value)
                    End If
                    locRecordset.MoveNext()
                Loop
            End If
            locRecordset.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns the message stored for the matrícula and contract in FUNCIONARIOMENSAGEM, or an
    ''' empty string when none exists. Only the first row loaded is used, and the text comes either
    ''' from the Texto table or from the row's own DSMENSAGEM.
    ''' </summary>
    Private Function BuscarMensagemEspecifico(ByVal parSqContrato As Short, ByVal parCdMatricula As String, ByVal parDtCompetencia As Date, ByVal parTpCalculo As Date, ByVal parEmpDataBase As DAODatabase) As String
        Dim locSQL As String = "          SELECT * FROM FUNCIONARIOMENSAGEM "
        Dim locContainer = New clsContainer
        BuscarMensagemEspecifico = ""

        locSQL = locSQL & "  WHERE CDMATRICULA = " & parCdMatricula
        locSQL = locSQL & "   AND SQCONTRATO = " & CStr(parSqContrato)

        locContainer.LoadFromSQL(locSQL, parEmpDataBase)

        ' The Texto entry is used only when its validity month is not before the competence month
        ' (the yyyy/mm strings compare in calendar order, e.g. "2024/05" >= "2024/03"), the type
        ' is 0 or matches, and CDTEXTO is positive; otherwise DSMENSAGEM is returned.
        If locContainer.Count > 0 Then
            'Validar se mensagem está dentro da validade e se é específica de algum tipo de cálculo.
            If Format6(locContainer.Fields("DTVALIDADE").AsDate, "yyyy/mm") >= Format6(parDtCompetencia, "yyyy/mm") And (locContainer.Fields("CDTIPOCALCULO").AsInteger = 0 Or (DoubleToDate6(locContainer.Fields("CDTIPOCALCULO").AsInteger) = parTpCalculo)) And locContainer.Fields("CDTEXTO").AsInteger > 0 Then
                locSQL = "SELECT DSTEXTO FROM Texto WHERE cdTexto = " & CStr(locContainer.Fields("CDTEXTO").AsInteger)

                ' The container is cleared before it is reused for the Texto query, so the field
                ' read below comes from the new result.
                locContainer.DeleteAll()
                locContainer.LoadFromSQL(locSQL, parEmpDataBase)

                BuscarMensagemEspecifico = locContainer.Fields("DSTEXTO").AsString
            Else
                BuscarMensagemEspecifico = locContainer.Fields("DSMENSAGEM").AsString
            End If
        End If

    End Function

    ''' <summary>
    ''' Reads the company's general and birthday message texts through left joins from
    ''' PORTAL_PARAMETROS_EMPRESA to Texto, so a missing text arrives empty while the other still
    ''' loads.
    ''' </summary>
    Private Sub BuscarMensagemGeral_Aniversario(ByVal parCdEmpresa As Short, ByRef parMemGeral As String, ByRef parMemAniversario As String)
        Dim locContainer As New clsContainer
        Dim locSQL As String = ""
        Dim locDatabase As DAODatabase
        Dim locMsgErro As String = ""

        ' Opens the company database itself instead of receiving it, so this works from its
        ' company code alone.
        glfGPComandos.zzzAbreBancoEmpresa(parCdEmpresa, locDatabase, locMsgErro)

        locSQL = "            SELECT MEMGERAL.DsTexto AS GERAL, "
        locSQL &= "          MEMANIVERSARIO.DsTexto AS ANIVERSARIO"
        locSQL &= "     FROM PORTAL_PARAMETROS_EMPRESA PARAMETROS "
        locSQL &= "      LEFT JOIN TEXTO MEMGERAL ON MEMGERAL.CdTexto =  PARAMETROS.CD_MENSAGEM_GERAL"
        locSQL &= "      LEFT JOIN TEXTO MEMANIVERSARIO ON MEMANIVERSARIO.CdTexto =  PARAMETROS.CD_MENSAGEM_ANIVERSARIO"

        ' The out parameters are set only when the load succeeds; otherwise the values the caller
        ' passed in stay.
        If locContainer.LoadFromSQL(locSQL, locDatabase) Then
            parMemGeral = locContainer.Fields("GERAL").AsString
            parMemAniversario = locContainer.Fields("ANIVERSARIO").AsString
        End If
    End Sub

    ''' <summary>
    ''' Returns the SQL of the one-row payslip header, run on the company database: the contract,
    ''' person, bank, branch, address and lotação data joined to FichaFinanceiraHeader, plus one
    ''' total per verba list from BuscarCodigosVerbas. It reads glfNrNivelLotacao and
    ''' glfNrNivelLotacaoBytes, so the company parameters must be loaded first.
    ''' </summary>
    Private Function GerarSQLHeader(ByVal parNomeGPG As String, ByVal parCPF As String, ByVal parSqContrato As Short, ByVal parCdEmpresa As Short, ByVal parCdMatricula As String, ByVal parDtCompetencia As String, ByVal parTpCalculo As Short, ByVal parSqHabilitacao As Short, ByVal parEmpDataBase As DAODatabase) As String
        Dim loc_sql As String = "SELECT TOP 1 "
        Dim locVerbasRendimentos As String = ""
        Dim locVerbasDescontos As String = ""
        Dim locVerbasBase As String = ""
        Dim locVerbasLiquido As String = ""
        Dim locVerbasContrINSS As String = ""
        Dim locVerbasCalcFGTS As String = ""
        Dim locVerbasFGTSMes As String = ""
        Dim locVerbasCalcIRRF As String = ""

        ' The eight verba lists must be ready before the subqueries below, each of which places
        ' one of them in an IN clause.
        Call BuscarCodigosVerbas(parCPF, parSqContrato, parDtCompetencia, parTpCalculo, parSqHabilitacao, locVerbasRendimentos, locVerbasDescontos, locVerbasBase, locVerbasLiquido, locVerbasContrINSS, locVerbasCalcFGTS, locVerbasFGTSMes, locVerbasCalcIRRF, parEmpDataBase)

        Dim locNomeGPG As String

        locNomeGPG = supRetornaParametro(glbDatabaseGP.Connect, "DATABASE")

        ' Echoes the request parameters as columns so the template can read them from the HEADER
        ' cursor.
        loc_sql &= "FUN.CdMatricula AS 'Matrícula(Parâmetro)',"
        loc_sql &= CStr(parSqContrato) & " AS 'Contrato(Parâmetro)',"
        loc_sql &= "'" & parDtCompetencia & "' AS 'Competência(Parâmetro)',"
        loc_sql &= "'" & parDtCompetencia & "' AS 'Data Competencia',"
        loc_sql &= CStr(parTpCalculo) & " AS 'Tipo de Cálculo(Parâmetro)',"
        loc_sql &= CStr(parSqHabilitacao) & " AS 'Seq. Habilitação(Parâmetro)',"
        loc_sql &= "   LOTCC.cdLotacao AS 'Código Lotação Contracheque',"
        loc_sql &= "   LOTCC.dsLotacao AS 'Descrição Lotação Contracheque',"
        loc_sql &= "   LOTCC.nmLotacao AS 'Nome Lotação Contracheque', "
        ' Placeholder columns that GerarHeaderContraCheque overwrites after the load; the single
        ' space makes the columns exist in the container.
        loc_sql &= "' ' AS 'Mensagem Funcionário Geral',"
        loc_sql &= "' ' AS 'Mensagem Funcionário Aniversário',"
        loc_sql &= "' ' AS 'Mensagem Funcionário Específico',"
        loc_sql &= "    PES.DtNascimento as 'Data Nascimento',"
        loc_sql &= "   FUN.cdEstruturaSalarial AS 'Código Estrutura Salarial', "
        loc_sql &= "   PES.nrPIS AS 'PIS/PASEP', "
        ' Formats the 11 CPF digits as 3.3.3-2, e.g. "12345678901" gives "123.456.789-01"; it
        ' relies on the caller passing digits only.
        loc_sql &= "   SUBSTRING('" & parCPF & "',1,3) + '.' + SUBSTRING('" & parCPF & "',4,3) + '.' + SUBSTRING('" & parCPF & "',7,3) + '-' + SUBSTRING('" & parCPF & "',10,2) as CPF,"
        loc_sql &= "   TIPCALC.dsTipoCalculo AS 'Descrição Tipo Cálculo' ,"
        loc_sql &= "   SES.cdEstruturaSalarial AS 'Descrição Estrutura Salarial', "
        loc_sql &= "   FUN.NrFichaRegistro AS 'Número FichaRegistro', "
        loc_sql &= "   CASE  "
        loc_sql &= "       WHEN FUN.InParticipaCipa = 'N' THEN 'Não' "
        loc_sql &= "       WHEN FUN.InParticipaCipa = 'S' THEN 'Sim'  "
        loc_sql &= "       ELSE ''   "
        loc_sql &= "   END AS 'Indicador ParticipaCipa', "
        loc_sql &= "   FUN.PcAdiantSalario AS 'Percentual AdiantSalario', "
        loc_sql &= "   VER.CdVinculoRais AS 'Código VinculoRais', "
        loc_sql &= "   VIR.DsVinculoRais AS 'Descrição VinculoRais', "
        loc_sql &= "   FUN.CdMatricula AS 'Código Matricula', "
        loc_sql &= "   FUN.SqContrato AS 'Seq. Contrato', "
        loc_sql &= "   FUN.DsCargoCipa AS 'Descrição CargoCipa', "
        loc_sql &= "   CASE  "
        loc_sql &= "       WHEN FUN.InOpcaoFgts = 'N' THEN 'Não' "
        loc_sql &= "       WHEN FUN.InOpcaoFgts = 'S' THEN 'Sim' "
        loc_sql &= "       ELSE ''   "
        loc_sql &= "   END AS 'Indicador OpcaoFgts', "
        loc_sql &= "   COALESCE (FUN.DtOpcaoFgts, '01/01/1900') AS 'Data OpcaoFgts', "
        loc_sql &= "   FUN.PcPericulosidade AS 'Percentual Periculosidade', "
        loc_sql &= "   FUN.TpFolha AS 'Tipo Folha', "
        loc_sql &= "   FUN.dgContaCorrente AS 'Digito Conta Corrente', "
        loc_sql &= "   CASE  "
        loc_sql &= "       WHEN FUN.InContribuicaoSindical = 'N' THEN 'Não' "
        loc_sql &= "       WHEN FUN.InContribuicaoSindical = 'S' THEN 'Sim' "
        loc_sql &= "       ELSE ''   "
        loc_sql &= "   END AS 'Indicador ContribuicaoSindical', "
        loc_sql &= "   FUN.CdEscalaRepouso AS 'Código EscalaRepouso', "
        loc_sql &= "   ESCREP.DsEscala AS 'Descrição EscalaRepouso', "
        loc_sql &= "   FUN.CdPessoa AS 'Código Pessoa', "
        loc_sql &= "   PES.nmPessoa AS 'Nome Pessoa', "
        loc_sql &= "   FUN.CdSindicato AS 'Código Sindicato', "
        loc_sql &= "   SND.DsSindicato AS 'Nome Sindicato', "
        loc_sql &= "   FUN.DtAdmissao AS 'Data Admissao', "
        loc_sql &= "   FUN.CdCargo AS 'Código Cargo', "
        loc_sql &= "   CAR.DsCargo AS 'Descrição Cargo', "
        loc_sql &= "   CASE  "
        loc_sql &= "       WHEN FUN.InFormaPagamento = 'M' THEN 'Mensal' "
        loc_sql &= "       WHEN FUN.InFormaPagamento = 'S' THEN 'Semanal' "
        loc_sql &= "       WHEN FUN.InFormaPagamento = 'Q' THEN 'Quinzenal' "
        loc_sql &= "       ELSE ''   "
        loc_sql &= "   END AS 'Indicador FormaPagamento', "
        loc_sql &= "   FUN.NrBancoContaCorrente AS 'Número BancoContaCorrente', "
        loc_sql &= "   BAN.NmBanco AS 'Banco ContaCorrente', "
        loc_sql &= "   FUN.NrContaCorrente AS 'Número ContaCorrente(Numérico)', "
        loc_sql &= "   FUN.NrAgenciaContaCorrente AS 'Número AgenciaContaCorrente', "
        loc_sql &= "   AGE.NmAgencia AS 'Nome Agência', "
        loc_sql &= "   COALESCE (FUN.dtRescisao, '01/01/1900') AS 'Data Rescisão', "
        loc_sql &= "   CASE  "
        loc_sql &= "       WHEN FUN.InAposentado = 'S' THEN 'Sim' "
        loc_sql &= "       WHEN FUN.InAposentado = 'N' THEN 'Não' "
        loc_sql &= "       ELSE ''   "
        loc_sql &= "   END AS 'Indicador Aposentado', "
        loc_sql &= "   FUN.CdLocal AS 'Código Local', "
        loc_sql &= "   LOCFUN.dsLocal AS 'Descrição Local Funcionário', "
        loc_sql &= "   FUN.cdGrupoFaixaSalarial AS 'Código Grupo Faixa Salarial', "
        loc_sql &= "   FUN.nrSequenciaFaixa AS 'Código FaixaSal', "
        loc_sql &= "   SAF.dsFaixaSalarial AS 'Descrição Faixa Salarial', "
        loc_sql &= "   FUN.NrContaFgts AS 'Número ContaFgts',  "
        loc_sql &= "   FUN.SqCartaoPonto AS 'Seq. CartaoPonto', "
        loc_sql &= "   FUN.NrContaCorrente AS 'Número ContaCorrente', "
        loc_sql &= "   FUN.nrNivelCargo AS 'Número Nível Cargo', "
        loc_sql &= "   CASE  "
        loc_sql &= "       WHEN FUN.InCartaoPonto = 'S' THEN 'Sim' "
        loc_sql &= "       WHEN FUN.InCartaoPonto = 'N' THEN 'Não' "
        loc_sql &= "       ELSE ''   "
        loc_sql &= "   END AS 'Indicador CartaoPonto', "
        loc_sql &= "   FUN.CdEscalaTrabalho AS 'Código EscalaTrabalho', "
        loc_sql &= "   ESCTRA.DsEscala AS 'Descrição EscalaTrabalho', "
        loc_sql &= "   FUN.cdVinculoEmpregaticio AS 'Vínculo Empregatício', "
        loc_sql &= "   VER.DsVinculoEmpregaticio AS 'Descrição Vínculo Empregatício', "
        loc_sql &= "   CASE  "
        loc_sql &= "       WHEN FUN.InConcurso = 'S' THEN 'Sim' "
        loc_sql &= "       WHEN FUN.InConcurso = 'N' THEN 'Não' "
        loc_sql &= "       ELSE ''   "
        loc_sql &= "   END AS 'Indicador Concurso', "
        loc_sql &= "   FUN.CdAdmissao AS 'Código Admissao', "
        loc_sql &= "   FUN.PcInsalubridade AS 'Percentual Insalubridade', "
        loc_sql &= "   FUN.CdFilial AS 'Código Filial', "
        loc_sql &= "   FIL.NmFilial AS 'Nome Filial', "
        loc_sql &= "   COALESCE (FUN.DtConcurso, '01/01/1900') AS 'Data Concurso', "
        loc_sql &= "   COALESCE (FUN.DtAposentadoria, '01/01/1900') AS 'Data Aposentadoria', "
        loc_sql &= "   FUN.DsDescansoRemunerado AS 'Descrição DescansoRemunerado', "
        loc_sql &= "   FUN.NrBancoContaFgts AS 'Número BancoContaFgts', "
        loc_sql &= "   BANFGTS.NmBanco AS 'Banco BancoContaFgts', "
        loc_sql &= "   FUN.NrAgenciaContaFgts AS 'Número AgenciaContaFgts', "
        loc_sql &= "   AGEFGTS.NmAgencia AS 'Nome AgenciaContaFgts', "
        loc_sql &= "   CASE  "
        loc_sql &= "       WHEN FUN.TpPagamento = 'M' THEN 'Mensalista' "
        loc_sql &= "       WHEN FUN.TpPagamento = 'D' THEN 'Diarista' "
        loc_sql &= "       WHEN FUN.TpPagamento = 'H' THEN 'Horista' "
        loc_sql &= "       WHEN FUN.TpPagamento = 'T' THEN 'Tarefeiro' "
        loc_sql &= "       ELSE ''   "
        loc_sql &= "   END AS 'Tipo Pagamento', "
        loc_sql &= "   FUN.CdTipoContaCorrente AS 'Tipo ContaCorrente', "
        loc_sql &= "   TCC.dsTipoContaCorrente AS 'Descrição ContaCorrente', "
        loc_sql &= "   FUN.cdLocalCCheque AS 'Código Local Contracheque', "
        loc_sql &= "   LOCCCH.dsLocal AS 'Descrição Local Contracheque', "
        loc_sql &= "   FUN.CdDesligamento AS 'Código Desligamento', "
        loc_sql &= "   TPD.DsDesligamento AS 'Descrição Desligamento', "
        ' Each total sums vlMensal of FICHAFINANCEIRA for one verba list and the same matrícula,
        ' contract, competence, type and habilitação; with no matching line the sum is NULL, not
        ' 0.
        loc_sql &= "   (SELECT "
        loc_sql &= "      Sum (FIF.vlMensal) "
        loc_sql &= "   From "
        loc_sql &= "      FICHAFINANCEIRA FIF "
        loc_sql &= "   Where "
        loc_sql &= "      FIF.CDVERBA IN( " & locVerbasRendimentos & ") AND "
        loc_sql &= "      FIF.cdMatricula = FFH.CdMatricula AND "
        loc_sql &= "      FIF.sqContrato = FFH.SqContrato AND "
        loc_sql &= "      FIF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "# AND "
        loc_sql &= "      FIF.tpCalculo = " & CStr(parTpCalculo) & " AND "
        loc_sql &= "      FIF.sqHabilitacao = " & CStr(parSqHabilitacao) & ") AS 'Total Rendimentos', "
        loc_sql &= "   (SELECT "
        loc_sql &= "      Sum (FIF.vlMensal) "
        loc_sql &= "   From "
        loc_sql &= "      FICHAFINANCEIRA FIF "
        loc_sql &= "   Where "
        loc_sql &= "      FIF.CDVERBA IN( " & locVerbasDescontos & ") AND "
        loc_sql &= "      FIF.cdMatricula = FFH.CdMatricula AND "
        loc_sql &= "      FIF.sqContrato = FFH.SqContrato AND "
        loc_sql &= "      FIF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "# AND "
        loc_sql &= "      FIF.tpCalculo = " & CStr(parTpCalculo) & " AND "
        loc_sql &= "      FIF.sqHabilitacao = " & CStr(parSqHabilitacao) & ") AS 'Total Descontos', "
        loc_sql &= "   (SELECT "
        loc_sql &= "      Sum (FIF.vlMensal) "
        loc_sql &= "   From "
        loc_sql &= "      FICHAFINANCEIRA FIF "
        loc_sql &= "   Where "
        loc_sql &= "      FIF.CDVERBA IN( " & locVerbasLiquido & ") AND "
        loc_sql &= "      FIF.cdMatricula = FFH.CdMatricula AND "
        loc_sql &= "      FIF.sqContrato = FFH.SqContrato AND "
        loc_sql &= "      FIF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "# AND "
        loc_sql &= "      FIF.tpCalculo = " & CStr(parTpCalculo) & " AND "
        ' Valor Liquido and, below, Valor Base are the two amounts BuscarContracheque stores in
        ' the validation row.
        loc_sql &= "      FIF.sqHabilitacao = " & CStr(parSqHabilitacao) & ") AS 'Valor Liquido', "
        loc_sql &= "   (SELECT "
        loc_sql &= "      Sum (FIF.vlMensal) "
        loc_sql &= "   From "
        loc_sql &= "      FICHAFINANCEIRA FIF "
        loc_sql &= "   Where "
        loc_sql &= "      FIF.CDVERBA IN( " & locVerbasBase & ") AND "
        loc_sql &= "      FIF.cdMatricula = FFH.CdMatricula AND "
        loc_sql &= "      FIF.sqContrato = FFH.SqContrato AND "
        loc_sql &= "      FIF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "# AND "
        loc_sql &= "      FIF.tpCalculo = " & CStr(parTpCalculo) & " AND "
        loc_sql &= "      FIF.sqHabilitacao = " & CStr(parSqHabilitacao) & ") AS 'Valor Base', "
        loc_sql &= "   (SELECT "
        loc_sql &= "      Sum (FIF.vlMensal) "
        loc_sql &= "   From "
        loc_sql &= "      FICHAFINANCEIRA FIF "
        loc_sql &= "   Where "
        loc_sql &= "      FIF.CDVERBA IN( " & locVerbasContrINSS & ") AND "
        loc_sql &= "      FIF.cdMatricula = FFH.CdMatricula AND "
        loc_sql &= "      FIF.sqContrato = FFH.SqContrato AND "
        loc_sql &= "      FIF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "# AND "
        loc_sql &= "      FIF.tpCalculo = " & CStr(parTpCalculo) & " AND "
        loc_sql &= "      FIF.sqHabilitacao = " & CStr(parSqHabilitacao) & ") AS 'Salário Contr. INSS', "
        loc_sql &= "   (SELECT "
        loc_sql &= "      Sum (FIF.vlMensal) "
        loc_sql &= "   From "
        loc_sql &= "      FICHAFINANCEIRA FIF "
        loc_sql &= "   Where "
        loc_sql &= "      FIF.CDVERBA IN( " & locVerbasCalcFGTS & ") AND "
        loc_sql &= "      FIF.cdMatricula = FFH.CdMatricula AND "
        loc_sql &= "      FIF.sqContrato = FFH.SqContrato AND "
        loc_sql &= "      FIF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "# AND "
        loc_sql &= "      FIF.tpCalculo = " & CStr(parTpCalculo) & " AND "
        loc_sql &= "      FIF.sqHabilitacao = " & CStr(parSqHabilitacao) & ") AS 'Base Cálc. FGTS', "
        loc_sql &= "   (SELECT "
        loc_sql &= "      Sum (FIF.vlMensal) "
        loc_sql &= "   From "
        loc_sql &= "      FICHAFINANCEIRA FIF "
        loc_sql &= "   Where "
        loc_sql &= "      FIF.CDVERBA IN( " & locVerbasFGTSMes & ") AND "
        loc_sql &= "      FIF.cdMatricula = FFH.CdMatricula AND "
        loc_sql &= "      FIF.sqContrato = FFH.SqContrato AND "
        loc_sql &= "      FIF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "# AND "
        loc_sql &= "      FIF.tpCalculo = " & CStr(parTpCalculo) & " AND "
        loc_sql &= "      FIF.sqHabilitacao = " & CStr(parSqHabilitacao) & ") AS 'FGTS do Mês', "
        loc_sql &= "   (SELECT "
        loc_sql &= "      Sum (FIF.vlMensal) "
        loc_sql &= "   From "
        loc_sql &= "      FICHAFINANCEIRA FIF "
        loc_sql &= "   Where "
        loc_sql &= "      FIF.CDVERBA IN( " & locVerbasCalcIRRF & ") AND "
        loc_sql &= "      FIF.cdMatricula = FFH.CdMatricula AND "
        loc_sql &= "      FIF.sqContrato = FFH.SqContrato AND "
        loc_sql &= "      FIF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "# AND "
        loc_sql &= "      FIF.tpCalculo = " & CStr(parTpCalculo) & " AND "
        loc_sql &= "      FIF.sqHabilitacao = " & CStr(parSqHabilitacao) & ") AS 'Base Cálc. IRRF' "
        loc_sql &= "      , CARFUN.dsFuncao AS 'Descrição Função' "
        loc_sql &= "      , PES.CategoriaReservista AS 'Categoria Reservista' "
        loc_sql &= "      , COALESCE (PES.DtAnoChegada, '01/01/1900') AS 'Data Ano Chegada' "
        loc_sql &= "      , COALESCE (PES.DtCadastroPisPasep, '01/01/1900') AS 'Data Cadastro Pis Pasep' "
        loc_sql &= "      , COALESCE (PES.DtExpedicaoCartProf, '01/01/1900') AS 'Data Expedição Carteira Profissional' "
        loc_sql &= "      , COALESCE (PES.DtExpedCartProfEstrang, '01/01/1900') AS 'Data Expedição Carteira Profissional Estrangeiro' "
        loc_sql &= "      , COALESCE (PES.DtExpedicaoIdentidade, '01/01/1900') AS 'Data Expedição Identidade' "
        loc_sql &= "      , COALESCE (PES.DtValidadeIdentEstrang, '01/01/1900') AS 'Data Validade Carteira Profissional Estrangeiro' "
        loc_sql &= "      , COALESCE (PES.DtValidadeHabilitacao, '01/01/1900') AS 'Data Validade Habilitação' "
        loc_sql &= "      , COALESCE (PES.DtValidadeIdentEstrang, '01/01/1900') AS 'Data Validade Identidade Estrangeiro' "
        loc_sql &= "      , PES.CdEstadoCivil AS 'Código Estado Civil' "
        loc_sql &= "      , PES.CdNacionalidade AS 'Código Nacionalidade' "
        loc_sql &= "      , PES.nmMae AS 'Nome Mãe' "
        loc_sql &= "      , PES.nmPai AS 'Nome Pai' "
        loc_sql &= "      , PES.NmOrgaoIdentidade AS 'Nome Órgão Identidade' "
        loc_sql &= "      , PES.NrCarteiraHabilitacao AS 'Número Carteira Habilitação' "
        loc_sql &= "      , PES.NrCarteiraProf AS 'Número Carteira Profissional' "
        loc_sql &= "      , PES.NrCarteiraReservista AS 'Número Carteira Reservista' "
        loc_sql &= "      , PES.NrCartProfEstrangeiro AS 'Número Carteira Profissional Estrangeiro' "
        loc_sql &= "      , PES.NrFone AS 'Número Fone' "
        loc_sql &= "      , PES.NrDDD AS 'Número DDD' "
        loc_sql &= "      , PES.NrIdentidade AS 'Número Identidade' "
        loc_sql &= "      , PES.NrIdentidadeEstrangeiro AS 'Número Identidade Estrangeiro' "
        loc_sql &= "      , PES.NrSecaoEleitoral AS 'Número Seção Eleitoral' "
        loc_sql &= "      , PES.NrTituloEleitoral AS 'Número Título Eleitoral' "
        loc_sql &= "      , PES.NrZonaEleitoral AS 'Número Zona Eleitoral' "
        loc_sql &= "      , PES.NrSerieCartProfEstrang AS 'Número Série Carteira Profissional Estrangeiro' "
        loc_sql &= "      , PES.NrSerieCarteiraProf AS 'Número Série Carteira Profissional' "
        loc_sql &= "      , PES.SgEstadoCarteira AS 'Sigla Estado Carteira' "
        loc_sql &= "      , PES.SgEstadoNascimento AS 'Sigla Estado Nascimento' "
        loc_sql &= "      , PES.SgEstadoIdentidade AS 'Sigla Estado Identidade' "
        loc_sql &= "      , PES.tpVistoEstrangeiro AS 'Tipo Visto Estrangeiro' "
        loc_sql &= "   , CASE  "
        loc_sql &= "       WHEN PES.FATORRH  = 'P' THEN 'Positivo' "
        loc_sql &= "       WHEN PES.FATORRH = 'N' THEN 'Negativo' "
        loc_sql &= "       ELSE ''   "
        loc_sql &= "    END AS 'FatorRh' "
        loc_sql &= "      , PES.TIPOSANGUINEO AS 'Tipo Sanguineo' "
        ' Payment date of any one line of the same calculation; TOP 1 without ORDER BY means the
        ' lines are assumed to share it.
        loc_sql &= "   ,(SELECT "
        loc_sql &= "       TOP 1 FIF.DTPAGAMENTO "
        loc_sql &= "      From "
        loc_sql &= "       FICHAFINANCEIRA FIF "
        loc_sql &= "      Where "
        loc_sql &= "       FIF.cdMatricula = FFH.CdMatricula AND "
        loc_sql &= "       FIF.sqContrato = FFH.SqContrato AND "
        loc_sql &= "       FIF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "# AND "
        loc_sql &= "       FIF.tpCalculo = " & CStr(parTpCalculo) & " AND "
        loc_sql &= "       FIF.sqHabilitacao = " & CStr(parSqHabilitacao) & ") AS 'Data de Pagamento' "
        ' Uses the branch address CEP when it is above 0 (null counts as 0); otherwise it looks up
        ' the CEP through the branch's street records.
        loc_sql &= "      , CASE WHEN coalesce(ENDFIL.CDCEP, 0) > 0 THEN ENDFIL.CDCEP "
        loc_sql &= "        ELSE ( SELECT cdCEP"
        loc_sql &= "                FROM Filial,Logradouro,PosicaoLogradouro,TipoLogradouro,UnidadeFederacao"
        loc_sql &= "                WHERE filial.CdFilial = FUN.CdFilial  AND Logradouro.cdPais = Filial.cdPais"
        loc_sql &= "                AND Logradouro.cdUf = Filial.cdUf"
        loc_sql &= "                AND Logradouro.cdMunicipio = Filial.cdMunicipio"
        loc_sql &= "                AND Logradouro.cdLogradouro = Filial.cdLogradouro"
        loc_sql &= "                AND PosicaoLogradouro.cdPais = Logradouro.cdPais"
        loc_sql &= "                AND PosicaoLogradouro.cdUf = Logradouro.cdUf"
        loc_sql &= "                AND PosicaoLogradouro.cdMunicipio  = Logradouro.cdMunicipio"
        loc_sql &= "                AND PosicaoLogradouro.cdLogradouro = Logradouro.cdLogradouro"
        loc_sql &= "                AND PosicaoLogradouro.nrSegmento = Filial.nrSegmento"
        loc_sql &= "                AND TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
        loc_sql &= "                AND UnidadeFederacao.cdPais = Logradouro.cdPais"
        loc_sql &= "                AND UnidadeFederacao.cdUf = Logradouro.cdUf ) END  AS 'Cep Filial' "
        loc_sql &= "      , FIL.CDMUNICIPIO AS 'Código Cidade Filial' "
        loc_sql &= "      , CASE "
        loc_sql &= "          WHEN FIL.CDLOGRADOURO > 0 THEN LOGRFIL.nmLogradouro  "
        loc_sql &= "          ELSE '' END"
        loc_sql &= "        AS 'Logradouro Filial' "
        loc_sql &= "      , FIL.nrEndereco AS 'Número Endereço Filial' "
        loc_sql &= "      , UFFIL.SGUF AS 'Sigla Estado Filial'  "
        loc_sql &= "       ,  FIL.nrSegmento  AS 'Segmento Logradouro Filial' "
        ' A street code of 0 takes the free-text address; any other code builds the address from
        ' the street type and name.
        loc_sql &= "      , CASE WHEN FIL.cdLogradouro = 0 THEN "
        loc_sql &= "           ENDFIL.DSENDERECO "
        loc_sql &= "        ELSE "
        loc_sql &= "           TIPOLOGRFIL.NmTipoLogradouro + ' ' +  LOGRFIL.NmLogradouro "
        loc_sql &= "        END as 'Endereço Filial'"
        loc_sql &= "      , LOT.sgLotacao AS 'Sigla Lotação' "
        loc_sql &= "      , SAF.sgFaixaSalarial AS 'Sigla Faixa Salarial' "
        loc_sql &= "      , (SELECT  nmEmpresa From Empresa ) AS 'Nome Empresa' "
        loc_sql &= "      , PES.Email AS 'EMail' "
        loc_sql &= "      , Fil.nrInscricao AS 'Complemento do CNPJ' "
        loc_sql &= "      , (SELECT  NaEmpresa From Empresa ) AS 'Descrição Empresa' "
        loc_sql &= "      , CAR.CdCboCargo AS 'Código CboCargo' "
        loc_sql &= "      , ENDPES.CdCep as 'CEP' "
        loc_sql &= "      , PES.cdMunicipio  AS 'Código Cidade Logradouro' "
        loc_sql &= "      , PES.CdCidadeNascimento AS 'Código Cidade Nascimento' "
        ' The accounting local falls back to the work local when cdLocalContabil is not above 0.
        loc_sql &= "      , CASE WHEN LOCFUN.cdLocalContabil > 0 THEN LOCFUN.cdLocalContabil ELSE LOCFUN.cdLocal END AS 'Código Local Contábil' "
        loc_sql &= "      , PES.CdLogradouro AS 'Código Logradouro' "
        loc_sql &= "      , LOT.cdLotacao AS 'Código Lotação' "
        loc_sql &= "      , PES.DsComplLogradouro AS 'Complemento do Logradouro' "
        loc_sql &= "      , CASE WHEN PES.cdLogradouro = 0 THEN "
        loc_sql &= "           ENDPES.DSENDERECO "
        loc_sql &= "        ELSE "
        loc_sql &= "           TIPOLOGRPES.NaTipoLogradouro + ' ' +  LOGRENDPES.NmLogradouro "
        loc_sql &= "        END as 'Descrição Endereço' "
        loc_sql &= "      , BAIENDPES.nmBairro AS 'Nome Bairro' "
        loc_sql &= "      , PES.NrEndereco AS 'Número Endereço' "
        loc_sql &= "      , PES.NrSegmento AS 'Número Segmento' "
        loc_sql &= "      , UFPES.sgUF AS 'Sigla Estado Logradouro' "
        loc_sql &= "      , LOT.nmLotacao as 'Descrição Local Contábil'"
        loc_sql &= "      , (SELECT NmMunicipio FROM Municipio WHERE cdMunicipio = FIL.CDMUNICIPIO and cduf = FIL.CDuf and cdpais = FIL.CDpais) AS 'Cidade Filial' "
        loc_sql &= "      , (SELECT NmMunicipio FROM Municipio WHERE cdMunicipio = LOGRFIL.CDMUNICIPIO and cduf = LOGRFIL.CDuf and cdpais = LOGRFIL.CDpais) AS 'Cidade Logradouro' "
        loc_sql &= "      , (SELECT NmMunicipio"
        loc_sql &= "         From Municipio"
        loc_sql &= "         Where cdMunicipio = pes.CdCidadeNascimento"
        loc_sql &= "         and cduf = (select cduf from UnidadeFederacao  where sguf = pes.sgestadonascimento AND cdpais = pes.cdPaisnascimento)"
        loc_sql &= "         and cdPais = pes.cdpais       )       AS 'Cidade Nascimento' "
        loc_sql &= "      , CASE "
        loc_sql &= "          WHEN PES.CDLOGRADOURO > 0 THEN LOGRENDPES.nmLogradouro  "
        loc_sql &= "          ELSE '' END"
        loc_sql &= "        AS 'Logradouro' "
        loc_sql &= "      , (Select nmUF from UnidadeFederacao Where cdpais = pes.cdpaiscarteira And sguf = pes.sgEstadoCarteira) as 'Nome Estado Carteira' "
        loc_sql &= "      , (Select nmUF from UnidadeFederacao Where cdpais = pes.cdpaisidentidade And sguf = pes.sgEstadoIdentidade) as 'Nome Estado Identidade' "
        loc_sql &= "      , UFPES.nmUF as 'Nome Estado Logradouro' "
        loc_sql &= "      , UFFIL.nmUF as 'Nome Estado Filial' "
        ' Funcionario and FichaFinanceiraHeader are inner-joined, so a header row is needed; every
        ' descriptive table is a left join, and a missing lookup leaves its column empty instead
        ' of removing the row.
        loc_sql &= "FROM "
        loc_sql &= "   Funcionario FUN "
        loc_sql &= "       INNER JOIN FichaFinanceiraHeader FFH ON (FFH.CdMatricula = FUN.cdMatricula AND FFH.SqContrato = FUN.sqContrato) "
        loc_sql &= "       INNER JOIN Pessoa PES ON (PES.CdPessoa = FUN.CdPessoa) "
        loc_sql &= "       LEFT JOIN TipoCalculo TIPCALC ON (TIPCALC.cdTipoCalculo = " & CStr(parTpCalculo) & ")"
        loc_sql &= "       LEFT JOIN VINCULOEMPREGATICIO VER ON (VER.CdVinculoEmpregaticio = FFH.CdVinculoEmpregaticio) "
        loc_sql &= "       LEFT JOIN VinculoRais VIR ON (VIR.CdVinculoRais = VER.CdVinculoRais) "
        ' The salary structure description is joined only when the chosen header row has
        ' tpRegistro 0.
        loc_sql &= "       LEFT JOIN SALARIOESTRUTURA SES ON (SES.cdEstruturaSalarial = FFH.cdEstruturaSalarial and FFH.tpRegistro = 0 ) "
        ' The schedule matches rows dated at the competence or at the fixed base date, so either
        ' kind of row is found.
        loc_sql &= "       LEFT JOIN ESCALA ESCREP ON (ESCREP.CdEscala = FUN.CdEscalaRepouso AND ( ESCREP.dtEscala = '" & Format6(parDtCompetencia, "mm/dd/yyyy") & "' OR ESCREP.dtEscala = '01/01/1900'))"
        loc_sql &= "       LEFT JOIN ESCALA ESCTRA ON (ESCTRA.CdEscala = FUN.CdEscalaTrabalho AND ( ESCTRA.dtEscala = '" & Format6(parDtCompetencia, "mm/dd/yyyy") & "' OR ESCTRA.dtEscala = '01/01/1900'))"
        loc_sql &= "       LEFT JOIN SINDICATO SND ON (SND.CdSindicato = FUN.CdSindicato) "
        loc_sql &= "       LEFT JOIN Cargo CAR ON (CAR.cdCargo = FFH.cdCargo)  "
        loc_sql &= "       LEFT JOIN CargoFuncao CARFUN ON (CARFUN.cdCargo = FFH.cdCargo and CARFUN.cdFuncao = FFH.cdFuncaoCargo)  "
        loc_sql &= "       LEFT JOIN GrupoCboCargo GRUCBOCAR ON (GRUCBOCAR.cdGrupoCboCargo = CAR.cdGrupoCboCargo)  "
        loc_sql &= "       LEFT JOIN Cbocargo CBOCAR ON (CBOCAR.cdGrupoCboCargo = CAR.CdGrupoCboCargo AND CBOCAR.cdCboCargo = CAR.cdCboCargo)  "
        loc_sql &= "       LEFT JOIN TipoCargo TIPCAR ON (TIPCAR.cdTipoCargo = CAR.TpCargo) "
        ' Bank, branch, salary structure, band and branch office prefer the value on the header
        ' row and fall back to the employee record when that value is 0 or null.
        loc_sql &= "       LEFT JOIN BANCO BAN ON (BAN.NrBanco = iif(COALESCE(FFH.nrBancoCC,0) = 0, FUN.nrBancoContaCorrente, FFH.nrBancoCC) )"
        loc_sql &= "       LEFT JOIN AGENCIA AGE ON (AGE.NrBanco = BAN.NrBanco AND AGE.NrAgencia = iif(COALESCE(FFH.nrAgenciaCC,0) = 0, FUN.NrAgenciaContaCorrente, FFH.nrAgenciaCC) AND AGE.DgAgencia = (select top 1 dgAgencia from agencia where NrBanco = BAN.NrBanco and Nragencia = AGE.NrAgencia)) "
        loc_sql &= "       LEFT JOIN  BANCO BANFGTS ON (BANFGTS.NrBanco = FUN.NrBancoContaFgts ) "
        loc_sql &= "       LEFT JOIN  AGENCIA AGEFGTS ON (AGEFGTS.NrBanco = BANFGTS.NrBanco AND AGEFGTS.NrAgencia = FUN.NrAgenciaContaFgts AND AGEFGTS.DgAgencia = (select top 1 dgAgencia from agencia where NrBanco = BANFGTS.NrBanco and Nragencia = FUN.NrAgenciaContaFgts)) "
        loc_sql &= "       LEFT JOIN SALARIOESTRUTURA SAE ON (SAE.cdEstruturaSalarial = iif(COALESCE(FFH.cdEstruturaSalarial,0) = 0, FUN.cdEstruturaSalarial, FFH.cdEstruturaSalarial))"
        loc_sql &= "       LEFT JOIN SALARIOFAIXA SAF ON (SAF.cdEstruturaSalarial = SAE.cdEstruturaSalarial AND SAF.cdGrupoFaixaSalarial = iif(COALESCE(FFH.cdGrupoFaixaSalarial,0) = 0, FUN.cdGrupoFaixaSalarial,FFH.cdGrupoFaixaSalarial) AND SAF.nrSequenciaFaixa = iif(FFH.nrSequenciaFaixa = 0, FUN.nrSequenciaFaixa,FFH.nrSequenciaFaixa))"
        loc_sql &= "       LEFT JOIN FILIAL FIL ON (FIL.CdFilial = iif(COALESCE(FFH.cdFilial,0) = 0, FUN.cdFilial, FFH.cdFilial))"
        loc_sql &= "       LEFT JOIN ENDERECOFILIAL ENDFIL ON (ENDFIL.cdFILIAL = FIL.CdFilial)"
        loc_sql &= "       LEFT JOIN UNIDADEFEDERACAO UFFIL ON (FIL.CDUF = UFFIL.CDUF AND FIL.CDPAIS = UFFIL.CDPAIS ) "
        loc_sql &= "       LEFT JOIN LOGRADOURO LOGRFIL ON (LOGRFIL.cdPais = FIL.cdpais AND LOGRFIL.cdUF = FIL.cdUF AND LOGRFIL.cdmunicipio = FIL.cdmunicipio AND LOGRFIL.cdLogradouro = FIL.cdLogradouro ) "
        loc_sql &= "       LEFT JOIN POSICAOLOGRADOURO POSLOGRFIL ON (POSLOGRFIL.cdPais = FIL.cdpais AND POSLOGRFIL.cdUF = FIL.cdUF AND POSLOGRFIL.cdmunicipio = FIL.cdmunicipio AND POSLOGRFIL.cdLogradouro = FIL.cdLogradouro AND  POSLOGRFIL.nrSegmento = FIL.nrSegmento) "
        loc_sql &= "       LEFT JOIN TipoLogradouro TIPOLOGRFIL ON ( TIPOLOGRFIL.cdTipoLogradouro = POSLOGRFIL.cdTipoLogradouro ) "
        loc_sql &= "       LEFT JOIN ENDERECOPESSOA ENDPES ON (ENDPES.cdPessoa = PES.cdpessoa)  "
        loc_sql &= "       LEFT JOIN BAIRRO BAIENDPES ON (BAIENDPES.cdPais = PES.cdpais AND BAIENDPES.cdUF = PES.cdUF AND BAIENDPES.cdmunicipio = PES.cdmunicipio AND BAIENDPES.cdBairro = ENDPES.cdBairro)  "
        loc_sql &= "       LEFT JOIN LOGRADOURO LOGRENDPES ON (LOGRENDPES.cdPais = PES.cdpais AND LOGRENDPES.cdUF = PES.cdUF AND LOGRENDPES.cdmunicipio = PES.cdmunicipio AND LOGRENDPES.cdLogradouro = PES.cdLogradouro ) "
        loc_sql &= "       LEFT JOIN UNIDADEFEDERACAO UFPES ON (UFPES.CDUF = LOGRENDPES.CDUF AND LOGRENDPES.CDPAIS = UFPES.CDPAIS) "
        loc_sql &= "       LEFT JOIN POSICAOLOGRADOURO POSLOGRPES ON (POSLOGRPES.cdPais = PES.cdpais AND POSLOGRPES.cdUF = PES.cdUF AND POSLOGRPES.cdmunicipio = PES.cdmunicipio AND POSLOGRPES.cdLogradouro = PES.cdLogradouro AND  POSLOGRPES.nrSegmento = PES.nrSegmento) "
        loc_sql &= "       LEFT JOIN TipoLogradouro TIPOLOGRPES ON ( TIPOLOGRPES.cdTipoLogradouro = POSLOGRPES.cdTipoLogradouro ) "
        loc_sql &= "       LEFT JOIN TipoContaCorrente TCC ON (TCC.cdTipoContaCorrente = FUN.cdTipoContaCorrente) "
        loc_sql &= "       LEFT JOIN TipoDesligamento TPD ON (TPD.CdDesligamento = FUN.CdDesligamento) "
        ' The work lotação comes from the company's own organogram, taken from the single Empresa
        ' row.
        loc_sql &= "       LEFT JOIN LOTACAO LOT on (LOT.cdLocal = FUN.CdLocal AND LOT.cdOrganograma = (SELECT cdOrganograma FROM EMPRESA)) "
        ' The payslip lotação is the one at level glfNrNivelLotacao whose code shares the first
        ' glfNrNivelLotacaoBytes characters with the work lotação: with 4 characters and level 2,
        ' a work lotação "01020304" matches the level-2 lotação starting with "0102".
        loc_sql &= "       LEFT JOIN LOTACAO LOTCC on (SUBSTRING(LOTCC.cdLotacao,1, " & CStr(glfNrNivelLotacaoBytes) & ") = SUBSTRING(LOT.cdLotacao,1, " & CStr(glfNrNivelLotacaoBytes) & ") and LOTCC.NrNivel = " & CStr(glfNrNivelLotacao)
        loc_sql &= "         AND LOTCC.cdOrganograma = (SELECT cdOrganograma FROM EMPRESA ))"
        loc_sql &= "       LEFT JOIN LOCAL LOCFUN ON (LOCFUN.cdLocal = FUN.CdLocal) "
        ' The GP view is listed after a comma, so it is joined by the company, matrícula and
        ' contract conditions in the WHERE.
        loc_sql &= "       LEFT JOIN LOCAL LOCCCH ON (LOCCCH.cdLocal = FUN.cdLocalCCheque), "
        loc_sql &= parNomeGPG & ".dbo.GPview_eSocial_EmpresaFuncionario V"
        loc_sql &= " WHERE "
        loc_sql &= "   PES.nrCPF = " & parCPF
        loc_sql &= "   AND FFH.CdMatricula = " & parCdMatricula
        loc_sql &= "   AND FFH.sqContrato = " & CStr(parSqContrato)
        loc_sql &= "   AND FFH.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "#"
        loc_sql &= "   AND V.CdEmpresa = " & CStr(parCdEmpresa)
        loc_sql &= "   AND V.CdMatricula = FFH.CdMatricula"
        loc_sql &= "   AND V.sqContrato = FFH.sqContrato"
        ' A tpRegistro 0 header is taken only when no tpRegistro 1 header exists for the same
        ' matrícula, contract and competence; otherwise the tpRegistro 1 header is used.
        loc_sql &= "   AND ((FFH.tpRegistro = 0"
        loc_sql &= "   AND  (SELECT count(*)"
        loc_sql &= "         FROM FichaFinanceiraHeader FH2"
        loc_sql &= "         WHERE"
        loc_sql &= "            FH2.CdMatricula = FFH.CdMatricula"
        loc_sql &= "            AND FH2.sqContrato = " & CStr(parSqContrato)
        loc_sql &= "            AND FH2.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "#"
        loc_sql &= "            AND FH2.tpRegistro = 1) <= 0) OR (FFH.tpRegistro = 1))"

        Return loc_sql

    End Function

    ''' <summary>
    ''' Returns the SQL of every earnings ('P', 'V') and deduction ('D') line of FICHAFINANCEIRA for
    ''' the CPF, matrícula, contract, competence, type and habilitação, limited to the company
    ''' through the GP view.
    ''' </summary>
    Public Function GerarSQLDetailGeral(ByVal parNomeGPG As String, ByVal parCPF As String, ByVal parSqContrato As Short, ByVal parCdEmpresa As Short, ByVal parCdMatricula As String, ByVal parDtCompetencia As Object, ByVal parTpCalculo As Short, ByVal parSqHabilitacao As Short) As String

        ' Rendimentos holds 'P' plus 'V', with Proventos and Vantagens as separate columns; Clas
        ' Categoria is 1 for earnings and 2 for deductions, so ordering by column 16, which is
        ' that column, lists earnings first. Adding or removing a column before it shifts that
        ' ordinal.
        Dim loc_sql As String = _
              "SELECT  " & _
              "  FF.cdVerba AS 'Código Verba'," & _
              "  VER.tpVerba AS 'Tipo Verba'," & _
              "  VER.dsVerba AS 'Descrição Verba'," & _
              "  VER.tpCategoria AS 'Tipo Categoria'," & _
              "  FF.dtCompetencia AS 'Data Competencia'," & _
              "  FF.qtIntegral AS 'Qtde. Integral'," & _
              "  FF.vlIntegral AS 'Valor Integral'," & _
              "  FF.vlMensal AS 'Valor Mensal'," & _
              "  FF.qtMensal AS 'Qtde. Mensal'," & _
              "  FF.vlComplemento AS 'Valor Complemento'," & _
              "  FF.vlBaseCalculo AS 'Valor BaseCalculo'," & _
              "  CASE" & _
              "     WHEN VER.TpCategoria = 'P' OR VER.TpCategoria = 'V'" & _
              "     THEN Coalesce (FF.vlMensal, 0)" & _
              "     ELSE 0   " & _
              "  END AS 'Rendimentos'," & _
              "  CASE" & _
              "     WHEN VER.TpCategoria = 'P'" & _
              "     THEN Coalesce (FF.vlMensal, 0)" & _
              "     ELSE 0   " & _
              "  END AS 'Proventos'," & _
              "  CASE" & _
              "     WHEN VER.TpCategoria = 'V'" & _
              "     THEN Coalesce (FF.vlMensal, 0)" & _
              "     ELSE 0   " & _
              "  END AS 'Vantagens'," & _
              "  CASE" & _
              "     WHEN VER.TpCategoria = 'D'" & _
              "     THEN FF.vlMensal" & _
              "     ELSE 0   " & _
              "  END AS 'Descontos'," & _
              " CASE" & _
              "   WHEN VER.TpCategoria = 'P' OR VER.TpCategoria = 'V'" & _
              "  THEN 1" & _
              "   WHEN VER.TpCategoria = 'D'" & _
              "   THEN 2" & _
              " END AS 'Clas Categoria'" & _
              " FROM " & _
              "    FICHAFINANCEIRA FF" & _
              "       INNER JOIN VERBA VER ON (VER.CdVerba = FF.CdVerba)" & _
              "       INNER JOIN FUNCIONARIO FUN ON (FUN.CdMatricula = FF.CdMatricula AND FUN.SqContrato = FF.SqContrato)" & _
              "       INNER JOIN PESSOA PES ON (PES.CdPessoa = FUN.CdPessoa), " & _
               parNomeGPG & ".dbo.GPview_eSocial_EmpresaFuncionario V " & _
              " WHERE" & _
              "    PES.NrCPF = " & parCPF & _
              "    AND FF.CdMatricula = " & parCdMatricula & _
              "    AND FF.sqContrato = " & CStr(parSqContrato) & _
              "    AND FF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "#" & _
              "    AND FF.tpCalculo = " & CStr(parTpCalculo) & _
              "    AND FF.sqHabilitacao = " & CStr(parSqHabilitacao) & _
              "    AND VER.TpCategoria IN ('P', 'V', 'D')" & _
              "    AND V.CdEmpresa = " & CStr(parCdEmpresa) & _
              "    AND V.CdMatricula = FF.CdMatricula" & _
              "    AND V.sqContrato = FF.sqContrato" & _
              " ORDER BY" & _
              "    16," & _
              "    VER.TpCategoria," & _
              "    VER.CdVerba"


        Return loc_sql

    End Function

    ''' <summary>
    ''' Earnings-only variant of GerarSQLDetailGeral: only 'P' and 'V' lines, with no Descontos
    ''' column.
    ''' </summary>
    Public Function GerarSQLDetailRendimentos(ByVal parNomeGPG As String, ByVal parCPF As String, ByVal parSqContrato As Short, ByVal parCdEmpresa As Short, ByVal parCdMatricula As String, ByVal parDtCompetencia As Object, ByVal parTpCalculo As Short, ByVal parSqHabilitacao As Short) As String

        ' Here Clas Categoria is the 15th column, which is why the ordinal in ORDER BY is 15; it
        ' is 1 for every row kept, so the order comes from category and verba.
        Dim loc_sql As String = _
              "SELECT  " & _
              "  FF.cdVerba AS 'Código Verba'," & _
              "  VER.tpVerba AS 'Tipo Verba'," & _
              "  VER.dsVerba AS 'Descrição Verba'," & _
              "  VER.tpCategoria AS 'Tipo Categoria'," & _
              "  FF.dtCompetencia AS 'Data Competencia'," & _
              "  FF.qtIntegral AS 'Qtde. Integral'," & _
              "  FF.vlIntegral AS 'Valor Integral'," & _
              "  FF.vlMensal AS 'Valor Mensal'," & _
              "  FF.qtMensal AS 'Qtde. Mensal'," & _
              "  FF.vlComplemento AS 'Valor Complemento'," & _
              "  FF.vlBaseCalculo AS 'Valor BaseCalculo'," & _
              "  CASE" & _
              "     WHEN VER.TpCategoria = 'P' OR VER.TpCategoria = 'V'" & _
              "     THEN Coalesce (FF.vlMensal, 0)" & _
              "     ELSE 0   " & _
              "  END AS 'Rendimentos'," & _
              "  CASE" & _
              "     WHEN VER.TpCategoria = 'P'" & _
              "     THEN Coalesce (FF.vlMensal, 0)" & _
              "     ELSE 0   " & _
              "  END AS 'Proventos'," & _
              "  CASE" & _
              "     WHEN VER.TpCategoria = 'V'" & _
              "     THEN Coalesce (FF.vlMensal,0)" & _
              "     ELSE 0   " & _
              "  END AS 'Vantagens'," & _
              " CASE" & _
              "   WHEN VER.TpCategoria = 'P' OR VER.TpCategoria = 'V'" & _
              "  THEN 1" & _
              " END AS 'Clas Categoria'" & _
              " FROM " & _
              "    FICHAFINANCEIRA FF" & _
              "       INNER JOIN VERBA VER ON (VER.CdVerba = FF.CdVerba)" & _
              "       INNER JOIN FUNCIONARIO FUN ON (FUN.CdMatricula = FF.CdMatricula AND FUN.SqContrato = FF.SqContrato)" & _
              "       INNER JOIN PESSOA PES ON (PES.CdPessoa = FUN.CdPessoa), " & _
               parNomeGPG & ".dbo.GPview_eSocial_EmpresaFuncionario V " & _
              " WHERE" & _
              "    PES.NrCPF = " & parCPF & _
              "    AND FF.CdMatricula = " & parCdMatricula & _
              "    AND FF.sqContrato = " & CStr(parSqContrato) & _
              "    AND FF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "#" & _
              "    AND FF.tpCalculo = " & CStr(parTpCalculo) & _
              "    AND FF.sqHabilitacao = " & CStr(parSqHabilitacao) & _
              "    AND VER.TpCategoria IN ('P', 'V')" & _
              "    AND V.CdEmpresa = " & CStr(parCdEmpresa) & _
              "    AND V.CdMatricula = FF.CdMatricula" & _
              "    AND V.sqContrato = FF.sqContrato" & _
              " ORDER BY" & _
              "    15," & _
              "    VER.TpCategoria," & _
              "    VER.CdVerba"

        Return loc_sql

    End Function

    ''' <summary>
    ''' Deductions-only variant: only 'D' lines, with Clas Categoria as column 13 and therefore
    ''' ORDER BY 13; it is always 1 here, so rows are ordered by category and verba.
    ''' </summary>
    Public Function GerarSQLDetailDescontos(ByVal parNomeGPG As String, ByVal parCPF As String, ByVal parSqContrato As Short, ByVal parCdEmpresa As Short, ByVal parCdMatricula As String, ByVal parDtCompetencia As Object, ByVal parTpCalculo As Short, ByVal parSqHabilitacao As Short) As String

        'Descontos
        Dim loc_sql As String = _
              "SELECT  " & _
              "  FF.cdVerba AS 'Código Verba'," & _
              "  VER.tpVerba AS 'Tipo Verba'," & _
              "  VER.dsVerba AS 'Descrição Verba'," & _
              "  VER.tpCategoria AS 'Tipo Categoria'," & _
              "  FF.dtCompetencia AS 'Data Competencia'," & _
              "  FF.qtIntegral AS 'Qtde. Integral'," & _
              "  FF.vlIntegral AS 'Valor Integral'," & _
              "  FF.vlMensal AS 'Valor Mensal'," & _
              "  FF.qtMensal AS 'Qtde. Mensal'," & _
              "  FF.vlComplemento AS 'Valor Complemento'," & _
              "  FF.vlBaseCalculo AS 'Valor BaseCalculo'," & _
              "  CASE" & _
              "     WHEN VER.TpCategoria = 'D'" & _
              "     THEN Coalesce (FF.vlMensal, 0)" & _
              "     ELSE 0   " & _
              "  END AS 'Descontos'," & _
              " CASE" & _
              "   WHEN VER.TpCategoria = 'D'" & _
              "   THEN 1" & _
              " END AS 'Clas Categoria'" & _
              " FROM " & _
              "    FICHAFINANCEIRA FF" & _
              "       INNER JOIN VERBA VER ON (VER.CdVerba = FF.CdVerba)" & _
              "       INNER JOIN FUNCIONARIO FUN ON (FUN.CdMatricula = FF.CdMatricula AND FUN.SqContrato = FF.SqContrato)" & _
              "       INNER JOIN PESSOA PES ON (PES.CdPessoa = FUN.CdPessoa), " & _
              parNomeGPG & ".dbo.GPview_eSocial_EmpresaFuncionario V " & _
              " WHERE" & _
              "    PES.NrCPF = " & parCPF & _
              "    AND FF.CdMatricula = " & parCdMatricula & _
              "    AND FF.sqContrato = " & CStr(parSqContrato) & _
              "    AND FF.dtCompetencia = #" & Format6(parDtCompetencia, "mm/dd/yyyy") & "#" & _
              "    AND FF.tpCalculo = " & CStr(parTpCalculo) & _
              "    AND FF.sqHabilitacao = " & CStr(parSqHabilitacao) & _
              "    AND VER.TpCategoria IN ('D') " & _
              "    AND V.CdEmpresa = " & CStr(parCdEmpresa) & _
              "    AND V.CdMatricula = FF.CdMatricula" & _
              "    AND V.sqContrato = FF.sqContrato" & _
              " ORDER BY" & _
              "    13," & _
              "    VER.TpCategoria," & _
              "    VER.CdVerba"

        Return loc_sql

    End Function


End Class
