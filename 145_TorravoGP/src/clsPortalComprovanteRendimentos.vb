' Backs the employee portal's income-statement pages with three steps. The first lists the base
' years a CPF has statements for in a company. The second lists that person's contracts that have
' a released statement for a chosen year. The third produces one statement, either as a PDF
' rendered from a report template or as an XML file saved from stored XML.
' ListarAnosComprovanteRendimentos checks the company release table and the instance parameters,
' then calls BuscarInfoInicialServidor, which first loads the dismissal cutoff date into
' glfDtConsideraDemitidos and then fills the shared glfInformacoesIniciais container.
' ListarContratosAtivosComprovanteRendimentos returns labels of the form "empresa matricula /
' contrato", and both generators take such a label back and split it with BuscarCdMatricula and
' BuscarSqContrato. Results go back through the caller's parRetorno container as fields with "S",
' "N" or "F" flags.
Imports VBLibrary
Imports System.Runtime.InteropServices
Imports SULibrary
''' <summary>
''' ProgId registers the class for COM clients under this identifier, so renaming it breaks callers
''' that create the object by that string.
''' </summary>
<ProgId("JalbeniaGP.clsPortalComprovanteRendimentos"), VB6Object("JalbeniaGP.clsPortalComprovanteRendimentos")>
Public Class clsPortalComprovanteRendimentos

    ''' <summary>
    ''' Cutoff date read from PORTAL_PARAMETROS by CarregarParametrosContracheque and used only by
    ''' the query in BuscarInfoInicialServidor, so that loader must run first.
    ''' </summary>
    Dim glfDtConsideraDemitidos As Date
    ''' <summary>
    ''' Employment rows for the CPF, loaded by BuscarInfoInicialServidor and shared at instance
    ''' level; ListarAnosComprovanteRendimentos only moves to its first row.
    ''' </summary>
    Dim glfInformacoesIniciais As clsContainer = New clsContainer
    Dim fieldPortalServidor As clsPortalServidor

    ''' <summary>
    ''' Creates the clsPortalServidor helper on first use and reuses that one object for every later
    ''' company-name, instance and physical-name lookup on this instance.
    ''' </summary>
    Private ReadOnly Property PortalServidor As clsPortalServidor
        Get
            If fieldPortalServidor Is Nothing Then
                fieldPortalServidor = New clsPortalServidor
            End If
            Return fieldPortalServidor
        End Get
    End Property

    ''' <summary>
    ''' Keeps only the characters 0 to 9, so "12.3-4" becomes "1234". Nothing or an empty string
    ''' yields "". The CPF and matricula values are passed through it before being concatenated into
    ''' SQL as bare numeric literals.
    ''' </summary>
    Private Function ApenasDigitos(ByVal parValor As String) As String
        Dim locResultado As String = ""
        For Each locCaractere As Char In If(parValor, "")
            If locCaractere >= "0"c And locCaractere <= "9"c Then locResultado &= locCaractere
        Next
        Return locResultado
    End Function

    ''' <summary>
    ''' Returns True as soon as the company's WEB_Comprovante_InternetLibera table has at least one
    ''' row. It returns False when the table is empty or when the company database cannot be opened.
    ''' </summary>
    Public Function ExisteCRLiberado(ByVal parCdEmpresa As Short) As Boolean

        Dim locSqlExisteCR As String
        Dim locCRLiberado As New clsContainer
        Dim locCPEmp As DAODatabase
        Dim locMsg As String = ""

        locSqlExisteCR = "SELECT * FROM " & "WEB_Comprovante_InternetLibera"
        Dim comandosGP = New GPComandos

        ' zzzAbreBancoEmpresa puts the company's own database handle into locCPEmp. The release
        ' table is read from that database, not from glbDatabaseGP.
        If comandosGP.zzzAbreBancoEmpresa(parCdEmpresa, locCPEmp, locMsg) Then
            Call locCRLiberado.LoadFromSQL(locSqlExisteCR, locCPEmp)
            If locCRLiberado.Count > 0 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Fills parRetorno with one row of ANOS, POSSSUI_DADOS and MENSAGEM. ANOS lists the available
    ''' base years, separated by semicolons. Input fields read are CPF, ID_INSTANCIA and CdEmpresa.
    ''' </summary>
    Public Sub ListarAnosComprovanteRendimentos(ByVal parDados As clsContainer,
                                                  ByVal parRetorno As clsContainer)

        Dim locCPF As String
        Dim locSQLComprovanteRendimentos As String
        Dim locNomeFisicoEmprPessoa As String
        Dim locContainerAnos As clsContainer
        Dim locNomeFisicoEmprGP As String
        Dim comandosGP = New GPComandos
        Dim locIdInstancia As Integer
        Dim locCdEmpresa As Integer
        Dim locAnos As String

        locAnos = ""
        locCPF = parDados.FieldByName("CPF").AsString
        locSQLComprovanteRendimentos = ""
        locNomeFisicoEmprGP = ""
        locIdInstancia = parDados.FieldByName("ID_INSTANCIA").AsInteger
        locCdEmpresa = parDados.FieldByName("CdEmpresa").AsInteger

        ' The row is inserted before any check so that every early exit below can still write its
        ' "N" flag and message into it.
        parRetorno.AddField("ANOS")
        parRetorno.AddField("POSSSUI_DADOS")
        parRetorno.AddField("MENSAGEM")
        Call parRetorno.Insert()

        ' The checks run in order: company release first, then instance parametrization. Each
        ' failure writes an HTML-formatted message naming the company or instance and stops.
        If Not ExisteCRLiberado(locCdEmpresa) Then
            parRetorno.Fields("POSSSUI_DADOS").AsString = "N"
            parRetorno.Fields("MENSAGEM").AsString = String.Format("A empresa <strong>{0}</strong> não possui comprovantes de rendimentos liberado. Favor entre em contado com seu RH.", PortalServidor.BuscarNomeEmpresa(locCdEmpresa))
            Exit Sub
        End If

        If Not PortalServidor.ExisteInstanciaParametrizada(locIdInstancia) Then
            parRetorno.Fields("POSSSUI_DADOS").AsString = "N"
            parRetorno.Fields("MENSAGEM").AsString = String.Format("A instância <strong>{0}</strong> não está parametrizada. Favor entre em contado com seu RH.", PortalServidor.BuscarNomeInstancia(locIdInstancia))
            Exit Sub
        End If

        locContainerAnos = New clsContainer
        locContainerAnos.Name = "ListarAnos"

        ' When no employment row passes the cutoff, or the instance has no PORTAL_PARAMETROS row,
        ' this block is skipped. The returned row then keeps POSSSUI_DADOS and ANOS unset.
        If BuscarInfoInicialServidor(locIdInstancia, locCdEmpresa, locCPF) Then
            Call glfInformacoesIniciais.MoveFirst()

            ' The company's physical database name becomes a prefix, so the query run on
            ' glbDatabaseGP can join that company's COMPROVANTERENDIMENTOS tables across
            ' databases.
            locNomeFisicoEmprPessoa = PortalServidor.BuscarNomeFisico(locCdEmpresa)
            locSQLComprovanteRendimentos = "SELECT DISTINCT V.NrAnoBase FROM "
            locSQLComprovanteRendimentos = locSQLComprovanteRendimentos &
                                               " GPView_Portal_Comprovante_Rendimentos_Filtros V"
            locSQLComprovanteRendimentos = locSQLComprovanteRendimentos & " INNER JOIN " & locNomeFisicoEmprPessoa & ".dbo.COMPROVANTERENDIMENTOS C on ("
            locSQLComprovanteRendimentos = locSQLComprovanteRendimentos &
                                               "        C.CD_EMPRESA = V.CdEmpresa AND "
            locSQLComprovanteRendimentos = locSQLComprovanteRendimentos &
                                               "        C.CD_PESSOA =  V.CdPessoa AND "
            ' Strips '.', '-' and '/' from the stored NR_CPF, so a punctuated CPF still matches
            ' the digits-only NrCPF of the view.
            locSQLComprovanteRendimentos = locSQLComprovanteRendimentos &
                                               "        REPLACE(REPLACE(REPLACE(C.NR_CPF,'.',''),'-',''), '/', '') = v.NrCPF AND"
            locSQLComprovanteRendimentos = locSQLComprovanteRendimentos &
                                               "        C.NR_ANOBASE = V.nrAnoBase) "
            ' Inner join to the models table, so a year whose statement has no matching model row
            ' does not appear in the list.
            locSQLComprovanteRendimentos = locSQLComprovanteRendimentos & " INNER JOIN " & locNomeFisicoEmprPessoa & ".dbo.COMPROVANTERENDIMENTOS_MODELOS M ON ("
            locSQLComprovanteRendimentos = locSQLComprovanteRendimentos &
                                               "        M.ID = C.CD_MODELO_COMPROVANTERENDIMENTOS) "
            ' CPF and company code go in unquoted as numbers. ApenasDigitos removes any
            ' punctuation the caller sent.
            locSQLComprovanteRendimentos = locSQLComprovanteRendimentos & " WHERE V.NrCPF = " & ApenasDigitos(locCPF)
            locSQLComprovanteRendimentos = locSQLComprovanteRendimentos & "   AND V.CdEmpresa = " & locCdEmpresa
            locSQLComprovanteRendimentos = locSQLComprovanteRendimentos & " ORDER BY NrAnoBase "

            Call locContainerAnos.LoadFromSQL(locSQLComprovanteRendimentos, glbDatabaseGP)

            ' No year rows means no statement was generated. POSSSUI_DADOS is "N" and ANOS stays
            ' empty.
            If locContainerAnos.Count = 0 Then
                parRetorno.Fields("POSSSUI_DADOS").AsString = "N"
                parRetorno.Fields("MENSAGEM").AsString = "Não há rendimento gerado. Favor entre em contado com seu RH."
                Exit Sub
            End If

            parRetorno.Fields("POSSSUI_DADOS").AsString = "S"

            Call locContainerAnos.MoveFirst()

            ' Years arrive in ascending order, and each one is followed by ";". For example, 2021
            ' and 2022 give "2021;2022;", with a trailing separator the caller must allow for.
            Do While Not locContainerAnos.EOF
                locAnos = locAnos & locContainerAnos.Fields("NrAnoBase").AsInteger & ";"
                Call locContainerAnos.MoveNext()
            Loop

            parRetorno.Fields("ANOS").AsString = locAnos

        End If

        locContainerAnos = Nothing
    End Sub

    ''' <summary>
    ''' Counts the person's WEB_Comprovante_Rendimentos rows for the base year in the company
    ''' database. The row counts only if the same year is flagged InACesso = 'S' in
    ''' WEB_Comprovante_InternetLibera. Returns False if the company database cannot be opened.
    ''' </summary>
    Private Function ExisteComprovanteDisponivel(ByVal parAnoBase As Short, ByVal parCdPessoa As Integer, parCdEmpresa As Integer) As Boolean

        Dim comandosGP = New GPComandos
        Dim locSQLComprovante As String
        Dim locContainer As clsContainer = New clsContainer
        Dim locCPEmp As DAODatabase
        Dim locMsg As String = ""

        locSQLComprovante = "         SELECT count(*) NumReg from  WEB_Comprovante_Rendimentos CP"

        ' The join condition ties the release flag to the year. A statement whose year is not
        ' released contributes no rows to the count.
        locSQLComprovante = locSQLComprovante & " INNER JOIN WEB_Comprovante_InternetLibera CIL ON CIL.InACesso = 'S'"
        locSQLComprovante = locSQLComprovante & "                                              AND CIL.nrAnoBase =  CP.nrAnoBase"

        locSQLComprovante = locSQLComprovante & " WHERE CP.nrAnoBase = " & parAnoBase
        locSQLComprovante = locSQLComprovante & "   AND CP.CDPessoa = " & parCdPessoa
        locSQLComprovante = locSQLComprovante & "   AND CP.cdEmpresa = " & parCdEmpresa

        If comandosGP.zzzAbreBancoEmpresa(parCdEmpresa, locCPEmp, locMsg) Then
            Call locContainer.LoadFromSQL(locSQLComprovante, locCPEmp)

            If locContainer.Fields("NumReg").AsInteger > 1 Then
                Return True
            End If

        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns a container with one SqContrato label for each of the CPF's contracts in the company
    ''' that was not terminated before the base year and has a released statement.
    ''' ListarContratosAtivosComprovanteRendimentos hands it to the portal unchanged.
    ''' </summary>
    Private Function BuscarDadosComprovanteRedimento(ByVal parCPF As String, ByVal parCdEmpresa As Int32,
                                          ByVal parAnoBase As Short) As clsContainer

        Dim locSQLSumContratos As String

        Dim locContainerContrato As New clsContainer
        Dim locContainerResumoContrato As New clsContainer
        Dim locCdPessoa As Integer
        Dim locCdEmpresa As Integer
        Dim locCdMatricula As String
        locCdMatricula = ""
        Call Log("Incio - BuscarDadosComprovanteRedimento")
        locSQLSumContratos = "         SELECT EP.cdEmpresa,EP.cdPessoa,EF.cdmatricula, EF.sqContrato "

        locSQLSumContratos = locSQLSumContratos & "  FROM GPview_eSocial_EmpresaPessoa EP  "
        ' The company filter sits on the join as well as in the WHERE, so only contracts of this
        ' company are paired with the person rows.
        locSQLSumContratos = locSQLSumContratos & "  INNER JOIN   GPview_eSocial_EmpresaFuncionario EF on EF.cdPessoa = EP.cdPessoa and EF.cdEmpresa = " & parCdEmpresa
        locSQLSumContratos = locSQLSumContratos & "  WHERE EP.nrCPF = " & ApenasDigitos(parCPF)
        locSQLSumContratos = locSQLSumContratos & "  AND EP.cdEmpresa = " & parCdEmpresa

        ' Keeps contracts still open or terminated on or after 1 January of the base year. For
        ' base year 2022 the literal is #01/01/2022#, so a contract ended in March 2022 still gets
        ' a statement.
        locSQLSumContratos = locSQLSumContratos & "  AND ( EF.dtRescisao >= #" & Format6("01/01/" & parAnoBase, "mm/dd/yyyy") & "#"
        locSQLSumContratos = locSQLSumContratos & "  or EF.dtRescisao IS NULL  )"

        Call locContainerContrato.LoadFromSQL(locSQLSumContratos, glbDatabaseGP)

        Call locContainerContrato.MoveFirst()

        Do While Not locContainerContrato.EOF

            locCdPessoa = locContainerContrato.Fields("cdPessoa").AsInteger
            locCdEmpresa = locContainerContrato.Fields("cdEmpresa").AsInteger

            ' Each contract row runs its own count query against the company database. The cost
            ' grows with the number of contracts found.
            If ExisteComprovanteDisponivel(parAnoBase, locCdPessoa, locCdEmpresa) Then

                locContainerResumoContrato.Insert()

                ' Inserts " - " before the last character of the matricula. With company 3,
                ' matricula "12345" and contract 2, the label is "3 1234 - 5 / 2".
                ' BuscarCdEmpresa, BuscarCdMatricula and BuscarSqContrato parse this exact layout,
                ' so the two sides must change together.
                locCdMatricula = Left(locContainerContrato.Fields("cdmatricula").AsString, Len6(locContainerContrato.Fields("cdmatricula").AsString) - 1) & " - " & Right(locContainerContrato.Fields("cdmatricula").AsString, 1)

                locContainerResumoContrato.Fields("SqContrato").AsString =
                                    locCdEmpresa & " " & locCdMatricula & " / " &
                                    locContainerContrato.Fields("sqContrato").AsString

            End If

            Call locContainerContrato.MoveNext()
        Loop
        ' An empty container is returned when no contract qualifies. The portal then receives no
        ' rows.
        BuscarDadosComprovanteRedimento = locContainerResumoContrato
        Call Log("Fim - BuscarDadosComprovanteRedimento")

    End Function

    ''' <summary>
    ''' Entry point for the contract list. It reads CPF, NrAnoBase and CdEmpresa and copies the
    ''' labels from BuscarDadosComprovanteRedimento into parRetorno.
    ''' </summary>
    Public Sub ListarContratosAtivosComprovanteRendimentos(ByVal parDados As clsContainer,
                                                  ByVal parRetorno As clsContainer)

        Dim locCPF As String
        Dim locNrAnoBase As Short
        Dim locCdEmpresa As Short
        Dim locContainerContratosAtivos As New clsContainer

        locCPF = parDados.FieldByName("CPF").AsString
        ' NrAnoBase arrives as text and is converted with CShort. A non-numeric value raises an
        ' exception, and there is no handler in this method to catch it. CdEmpresa is narrowed to
        ' Short on the next line, so a code above 32767 overflows.
        locNrAnoBase = CShort(parDados.FieldByName("NrAnoBase").AsString)
        locCdEmpresa = parDados.FieldByName("CdEmpresa").AsInteger

        locContainerContratosAtivos.Name = "ListarContratosAtivos"

        Call parRetorno.LoadFromContainer(BuscarDadosComprovanteRedimento(locCPF, locCdEmpresa, locNrAnoBase))

    End Sub

    ''' <summary>
    ''' Returns True when at least one contract of the CPF in the company survives the cutoff date.
    ''' The rows it finds are left in glfInformacoesIniciais.
    ''' </summary>
    Private Function BuscarInfoInicialServidor(ByVal parIdInstancia As Integer, ByVal parCdEmpresa As Short, ByVal parNrCPF As String) As Boolean

        Dim locSQL As String = ""

        ' The parameters must load first because the WHERE clause below embeds
        ' glfDtConsideraDemitidos. Without them the cutoff would be the field's default date.
        If Not CarregarParametrosContracheque(parIdInstancia) Then
            Return False
        End If

        locSQL = "SELECT p.*,"
        locSQL = locSQL & " f.cdEmpresa,"
        locSQL = locSQL & " f.dtadmissao,"
        locSQL = locSQL & " f.cdmatricula,"
        locSQL = locSQL & " f.sqContrato,"
        ' A contract with no termination date is treated as ending 12/31/2999, so it always passes
        ' the cutoff and sorts after terminated ones.
        locSQL = locSQL & " Coalesce (f.dtrescisao,'12/31/2999') as rescisao"
        locSQL = locSQL & " FROM   gpview_esocial_empresafuncionario f"
        locSQL = locSQL & "    INNER JOIN gpview_esocial_empresapessoa p"
        locSQL = locSQL & "       ON ( p.cdempresa = f.cdempresa"
        locSQL = locSQL & "           AND p.cdpessoa = f.cdpessoa"
        locSQL = locSQL & "           AND p.tpinscricao = f.tpinscricao"
        locSQL = locSQL & "           AND p.nrinscricao = f.nrinscricao )"
        locSQL = locSQL & " Where f.CdEmpresa = " & parCdEmpresa
        locSQL = locSQL & " AND p.nrcpf = " & ApenasDigitos(parNrCPF)
        ' With the 1900 default set by CarregarParametrosContracheque, practically every
        ' terminated contract is kept. A later cutoff hides people dismissed before it.
        locSQL = locSQL & " AND Coalesce (f.dtrescisao, '12/31/2999') >= #" & Format6(glfDtConsideraDemitidos, "mm/dd/yyyy") & "#"
        ' Most recent admission first, and among equal admissions the open or latest-ending
        ' contract first. The first row is therefore the current contract.
        locSQL = locSQL & " ORDER  BY f.dtadmissao DESC , rescisao DESC"

        Call glfInformacoesIniciais.LoadFromSQL(locSQL, glbDatabaseGP)

        If glfInformacoesIniciais.Count > 0 Then
            BuscarInfoInicialServidor = True
        Else
            BuscarInfoInicialServidor = False
        End If

    End Function
    ''' <summary>
    ''' Reads the PORTAL_PARAMETROS row of the instance into glfDtConsideraDemitidos. Returns True
    ''' only when such a row exists. The recordset is closed whenever it was opened.
    ''' </summary>
    Private Function CarregarParametrosContracheque(ByVal parIdInstancia As Integer) As Boolean

        Dim locSQL As String
        Dim locRecset As DAORecordset

        locSQL = "SELECT * FROM PORTAL_PARAMETROS WHERE ID_INSTANCIA = " & parIdInstancia

        CarregarParametrosContracheque = False
        If (Not supCreateRecordset(locSQL, , , glbDatabaseGP, TipoRecordset.trSnapShot, glbPlataforma, locRecset)) = 0 Then

            If Not locRecset.EOF Then
                ' A null DT_CONSIDERADEMITIDOS becomes the text "01/01/1900", which is converted
                ' to the Date field.
                glfDtConsideraDemitidos = If(IsNull(locRecset("DT_CONSIDERADEMITIDOS").Value), "01/01/1900", locRecset("DT_CONSIDERADEMITIDOS").Value)

                CarregarParametrosContracheque = True
            End If

            Call locRecset.Close()

        End If

    End Function
    ''' <summary>
    ''' Returns the text before the first space as a number: "3 1234 - 5 / 2" gives 3. A label with
    ''' no space makes the Left length -1.
    ''' </summary>
    Private Function BuscarCdEmpresa(ByVal parConteudoSelecionado As String) As Short
        BuscarCdEmpresa = CInt(Trim(Left(parConteudoSelecionado, (InStr(1, parConteudoSelecionado, " ", vbTextCompare)) - 1)))
    End Function
    ''' <summary>
    ''' Takes the text after the first space, cuts it at "/", removes the first " - " and trims the
    ''' result. "3 1234 - 5 / 2" gives "1234 - 5 " and then "12345", which restores the matricula
    ''' split by BuscarDadosComprovanteRedimento.
    ''' </summary>
    Private Function BuscarCdMatricula(ByVal parConteudoSelecionado As String) As String
        Dim locConteudoSelecionado As String
        locConteudoSelecionado = Mid(parConteudoSelecionado, InStr(1, parConteudoSelecionado, " ", vbTextCompare) + 1, Len6(parConteudoSelecionado))
        BuscarCdMatricula = Replace(Left(locConteudoSelecionado, InStr(1, locConteudoSelecionado, "/", vbTextCompare) - 1), " - ", "", 1, 1, vbTextCompare)
        BuscarCdMatricula = Trim(BuscarCdMatricula)
    End Function
    ''' <summary>
    ''' Takes up to ten characters after the first "/", trims them, and converts the result to
    ''' Integer implicitly. " 2" gives 2, and non-numeric text raises an error.
    ''' </summary>
    Private Function BuscarSqContrato(ByVal parConteudoSelecionado As String) As Integer
        BuscarSqContrato = Trim(Mid(parConteudoSelecionado, InStr(1, parConteudoSelecionado, "/", vbTextCompare) + 1, 10))
    End Function
    ''' <summary>
    ''' Builds the PDF statement for one contract label and base year. RendimentoConcluido is set to
    ''' "S" on success and "F" on a trapped error. ArqDirComprovanteRendimentoGerado receives the
    ''' full path of the PDF.
    ''' </summary>
    Public Sub BuscarComprovanteRendimentos(ByVal parDados As clsContainer,
                                                  ByVal parRetorno As clsContainer)
        ' Any runtime error from here on jumps to TratarErro, which marks the result "F" and then
        ' falls through to the cleanup.
        On Error GoTo TratarErro

        Dim locSQL As String

        Dim locRecset As DAORecordset
        Dim locCdPessoa As Int32
        Dim locCdEmpresa As Short
        Dim locCPF As String
        Dim locRel As New clsRelatorioDesenvolvimento
        Dim locComandosGP As New GPComandos
        Dim locContainerCab As clsContainer
        Dim locContainerTop1 As clsContainer
        Dim locContainerSubTop1 As clsContainer
        Dim locContainerTop2 As clsContainer
        Dim locContainerSubTop2 As clsContainer
        Dim locContainerTop3 As clsContainer
        Dim locContainerSubTop3 As clsContainer
        Dim locContainerTop4 As clsContainer
        Dim locContainerSubTop4 As clsContainer
        Dim locContainerTop5 As clsContainer
        Dim locContainerSubTop5 As clsContainer
        Dim locContainerTop6 As clsContainer
        Dim locContainerSubTop6 As clsContainer
        Dim locContainerTop7 As clsContainer
        Dim locContainerSubTop7 As clsContainer
        Dim locContainerSubItemTop7 As clsContainer
        Dim locContainerTop8 As clsContainer
        Dim locContainerSubTop8 As clsContainer
        Dim locAnoBase As Integer
        Dim locSqContrato As String
        Dim locSqContratoBD As Short
        Dim locCdMatricula As String
        Dim locCPEmp As DAODatabase
        Dim locMsg As String = ""
        Dim locArquivoRendimentoGerado As String
        Dim locArqRendimento As String

        Dim locSubTopico7BPA As clsContainer
        Dim locSubItemTopico7BPA As clsContainer

        locSQL = "SELECT cdPessoa FROM EmpresaFuncionarioComDemitidos WHERE "
        locArquivoRendimentoGerado = ""
        locCdEmpresa = CInt(parDados.FieldByName("CdEmpresa").AsInteger)
        locCPF = parDados.FieldByName("CPF").AsString
        locSqContrato = parDados.FieldByName("SqContrato").AsString
        locAnoBase = parDados.FieldByName("NrAnoBase").AsInteger
        locArqRendimento = parDados.FieldByName("ArqRendimento").AsString

        ' Only the fields are added here, with no Insert call, unlike
        ' ListarAnosComprovanteRendimentos.
        parRetorno.AddField("RendimentoConcluido")
        parRetorno.AddField("ArqDirComprovanteRendimentoGerado")

        locCdEmpresa = locCdEmpresa

        ' Company, matricula and contract come from the label produced by
        ' BuscarDadosComprovanteRedimento. The CdEmpresa field is the source of the company code.
        locCdMatricula = BuscarCdMatricula(locSqContrato)
        locSqContratoBD = BuscarSqContrato(locSqContrato)

        Call Log("Incio - BuscarComprovanteRendimentos")

        locSQL = locSQL & " cdEmpresa  = " & locCdEmpresa
        locSQL = locSQL & " AND cdMatricula  = " & ApenasDigitos(locCdMatricula)
        locSQL = locSQL & " AND sqContrato  = " & locSqContratoBD

        ' The early Exit Subs here and below bypass the Finalizar block and leave
        ' RendimentoConcluido with no value, neither "S" nor "F".
        If Not supCreateRecordset(locSQL, , , glbDatabaseGP, TipoRecordset.trSnapShot, glbPlataforma, locRecset) Then
            Exit Sub
        End If

        ' The first matching row supplies cdPessoa. The view name suggests dismissed employees are
        ' included, which keeps past contracts resolvable.
        locCdPessoa = CInt(locRecset("CdPessoa").Value)
        If Not locComandosGP.zzzAbreBancoEmpresa(locCdEmpresa, locCPEmp, locMsg) Then
            Exit Sub
        End If

        locContainerCab = New clsContainer
        locContainerTop1 = New clsContainer
        locContainerSubTop1 = New clsContainer
        locContainerTop2 = New clsContainer
        locContainerSubTop2 = New clsContainer
        locContainerTop3 = New clsContainer
        locContainerSubTop3 = New clsContainer
        locContainerTop4 = New clsContainer
        locContainerSubTop4 = New clsContainer
        locContainerTop5 = New clsContainer
        locContainerSubTop5 = New clsContainer
        locContainerTop6 = New clsContainer
        locContainerSubTop6 = New clsContainer
        locContainerTop7 = New clsContainer
        locContainerSubTop7 = New clsContainer
        locContainerSubItemTop7 = New clsContainer
        locContainerTop8 = New clsContainer
        locContainerSubTop8 = New clsContainer
        locSubTopico7BPA = New clsContainer
        locSubItemTopico7BPA = New clsContainer

        ' Turns the 11-digit CPF into a grouped nine-digit part plus "-" and the last two digits.
        ' This matches the punctuated form NR_CPF has in COMPROVANTERENDIMENTOS, which the years
        ' query has to strip. A CPF sent already punctuated would be cut at the wrong positions.
        locCPF = Format6(Mid(locCPF, 1, 9), "000,000,000") + "-" + Format6(Mid(locCPF, 10, 2), "00")
        Call Log("Inicio - GerarEstruturasComprovanteRendimentos")
        ' The containers are created empty above and filled in place by
        ' GerarEstruturasComprovanteRendimentos. Every one of them must exist before this call.
        Call GerarEstruturasComprovanteRendimentos(locCdEmpresa, locCPF, locCdPessoa, locAnoBase, locContainerCab,
                                       locContainerTop1, locContainerSubTop1,
                                       locContainerTop2, locContainerSubTop2,
                                       locContainerTop3, locContainerSubTop3,
                                       locContainerTop4, locContainerSubTop4,
                                       locContainerTop5, locContainerSubTop5,
                                       locContainerTop6, locContainerSubTop6,
                                       locContainerTop7, locContainerSubTop7,
                                       locContainerSubItemTop7, locContainerTop8, locContainerSubTop8, locCPEmp, locSubTopico7BPA, locSubItemTopico7BPA)
        Call Log("Fim - GerarEstruturasComprovanteRendimentos")

        ' The exercise year is one after the base year: base 2022 prints "Exercício de 2023" and
        ' "Ano-calendário de 2022".
        Call locRel.ConfiguraVariavel("varExercicio", "Exercício de " & locAnoBase + 1)
        Call locRel.ConfiguraVariavel("varAnoCalendario", "Ano-calendário de " & locAnoBase)

        ' Each section is handed to the report only when its topic row exists. Its subtopic
        ' container goes along even if it is empty, so the template always receives a TOPICOn and
        ' SUBTOPICOn pair.
        If locContainerCab.Count > 0 Then
            Call locRel.AdicionaContainer("HEADER", locContainerCab)
        End If

        If locContainerTop1.Count > 0 Then
            Call locRel.AdicionaContainer("TOPICO1", locContainerTop1)
            Call locRel.AdicionaContainer("SUBTOPICO1", locContainerSubTop1)
        End If

        If locContainerTop2.Count > 0 Then
            Call locRel.AdicionaContainer("TOPICO2", locContainerTop2)
            Call locRel.AdicionaContainer("SUBTOPICO2", locContainerSubTop2)
        End If

        If locContainerTop3.Count > 0 Then
            Call locRel.AdicionaContainer("TOPICO3", locContainerTop3)
            Call locRel.AdicionaContainer("SUBTOPICO3", locContainerSubTop3)
        End If

        If locContainerTop4.Count > 0 Then
            Call locRel.AdicionaContainer("TOPICO4", locContainerTop4)
            Call locRel.AdicionaContainer("SUBTOPICO4", locContainerSubTop4)
        End If

        If locContainerTop5.Count > 0 Then
            Call locRel.AdicionaContainer("TOPICO5", locContainerTop5)
            Call locRel.AdicionaContainer("SUBTOPICO5", locContainerSubTop5)
        End If

        If locContainerTop6.Count > 0 Then
            Call locRel.AdicionaContainer("TOPICO6", locContainerTop6)
            Call locRel.AdicionaContainer("SUBTOPICO6", locContainerSubTop6)
        End If

        If locContainerTop7.Count > 0 Then
            Call locRel.AdicionaContainer("TOPICO7", locContainerTop7)
            Call locRel.AdicionaContainer("SUBTOPICO7", locContainerSubTop7)
            Call locRel.AdicionaContainer("ITEMSUBTOPICO7", locContainerSubItemTop7)
            ' The separate subtopic-99 sections exist only from 2016 on. They are added only when
            ' both the subtopic and its items have rows, because
            ' GerarEstruturasComprovanteRendimentos excludes subtopic 99 from the regular topic-7
            ' data only for those years.
            If locAnoBase >= 2016 Then
                If locSubTopico7BPA.Count > 0 And locSubItemTopico7BPA.Count > 0 Then
                    Call locRel.AdicionaContainer("SUBTOPICO7BPA", locSubTopico7BPA)
                    Call locRel.AdicionaContainer("ITEMSUBTOPICO7BPA", locSubItemTopico7BPA)
                End If
            End If
        End If

        If locContainerTop8.Count > 0 Then
            Call locRel.AdicionaContainer("TOPICO8", locContainerTop8)
            Call locRel.AdicionaContainer("SUBTOPICO8", locContainerSubTop8)
        End If

        Call Log("Antes - BuscarComprovanteRendimentos")
        ' The model code comes from the header row. The template is written next to the caller's
        ' ArqRendimento path, and that path becomes the report's template.
        locRel.CaminhoRelatorio = BuscarModeloComprovanteRendimento(locContainerCab.FieldByName("CD_MODELO_COMPROVANTERENDIMENTOS").AsInteger,
                                     locArqRendimento,
                                     locCPEmp)
        Call Log("Depois - BuscarComprovanteRendimentos")

        Call Log("Antes - BuscarDiretorioArquivo")
        ' The PDF takes the template's directory and base name with a .PDF extension. The
        ' generated file therefore sits beside the template file that is deleted afterwards.
        locArquivoRendimentoGerado = BuscarDiretorioArquivo(locRel.CaminhoRelatorio) & BuscarNomeArquivoSemExtensao(locRel.CaminhoRelatorio) & ".PDF"
        Call Log("Depois - BuscarDiretorioArquivo")
        Call Log("Arquivo Gerado : " & locArquivoRendimentoGerado)
        parRetorno.FieldByName("ArqDirComprovanteRendimentoGerado").AsString = locArquivoRendimentoGerado

        Call Log("Inicio - locRelComprovanteRendimento")
        Call locRel.GeraRelatorio(locArquivoRendimentoGerado, "PDF")
        Call Log("Fim - locRelComprovanteRendimento")

        ' Success is recorded before the template is deleted, so a failure to delete cannot turn a
        ' generated PDF into an "F" result.
        parRetorno.FieldByName("RendimentoConcluido").AsString = "S"
        ' Switching to Resume Next ignores an error from Kill, such as a missing or locked
        ' template file.
        On Error Resume Next
        Call Kill(locRel.CaminhoRelatorio)
        Call Log("Fim - BuscarComprovanteRendimentos")
        GoTo Finalizar

TratarErro:
        ' Reached only through On Error GoTo. The normal path jumps over it to Finalizar.
        parRetorno.FieldByName("RendimentoConcluido").AsString = "F"

Finalizar:
        locContainerTop1 = Nothing
        locContainerSubTop1 = Nothing
        locContainerTop2 = Nothing
        locContainerSubTop2 = Nothing
        locContainerTop3 = Nothing
        locContainerSubTop3 = Nothing
        locContainerTop4 = Nothing
        locContainerSubTop4 = Nothing
        locContainerTop5 = Nothing
        locContainerSubTop5 = Nothing
        locContainerTop6 = Nothing
        locContainerSubTop6 = Nothing
        locContainerTop7 = Nothing
        locContainerSubTop7 = Nothing
        locContainerTop8 = Nothing
        locContainerSubTop8 = Nothing
        ' The two subtopic-99 containers are released only for years from 2016, matching the years
        ' in which they are filled.
        If locAnoBase >= 2016 Then
            locSubTopico7BPA = Nothing
            locSubItemTopico7BPA = Nothing
        End If
        locRel = Nothing
        locCPEmp = Nothing
    End Sub


    ''' <summary>
    ''' Writes the stored XML statement for one contract label and base year to a .xml file derived
    ''' from ArqRendimento. It uses the same RendimentoConcluido and
    ''' ArqDirComprovanteRendimentoGerado fields as the PDF path.
    ''' </summary>
    Public Sub BuscarComprovanteRendimentosXML(ByVal parDados As clsContainer,
                                                  ByVal parRetorno As clsContainer)

        On Error GoTo TratarErro

        Dim locSQL As String
        Dim locRecset As DAODatabase

        Dim locCdEmpresa As Short
        Dim locCdMatricula As String
        Dim locSqContrato As String
        Dim locSqContratoBD As Integer
        Dim locCPF As String
        Dim locNrAnoBase As Integer
        Dim locComandosGP As New GPComandos
        Dim locArqRendimento As String
        Dim locDiretorioXMLGerado As String
        Dim locArquivoXML As Object = Nothing
        Dim locRecsetXML As clsContainer
        Dim locMsg As String = ""

        locSQL = ""
        locCdEmpresa = CInt(parDados.FieldByName("CdEmpresa").AsInteger)
        locCPF = parDados.FieldByName("CPF").AsString
        locSqContrato = parDados.FieldByName("SqContrato").AsString
        locNrAnoBase = parDados.FieldByName("NrAnoBase").AsInteger
        locDiretorioXMLGerado = ""
        locArqRendimento = parDados.FieldByName("ArqRendimento").AsString

        parRetorno.AddField("RendimentoConcluido")
        parRetorno.AddField("ArqDirComprovanteRendimentoGerado")

        locCdEmpresa = locCdEmpresa
        locCdMatricula = BuscarCdMatricula(locSqContrato)
        locSqContratoBD = BuscarSqContrato(locSqContrato)


        ' Despite its name, locRecset receives the company database handle. The XML query runs
        ' against that database.
        If Not locComandosGP.zzzAbreBancoEmpresa(locCdEmpresa, locRecset, locMsg) Then
            Exit Sub
        End If

        ' CONVERT to varchar(8000) means XML longer than 8000 characters reaches loadXML
        ' truncated.
        locSQL = "SELECT CONVERT(varchar(8000), wcr.xml) as xmlCR FROM WEB_COMPROVANTE_RENDIMENTOS_XML wcr "
        locSQL = locSQL & " JOIN Pessoa p on (wcr.cdPessoa=p.cdPessoa) "
        locSQL = locSQL & " JOIN Funcionario f on (p.cdPessoa=f.cdPessoa) "
        locSQL = locSQL & " WHERE wcr.cdEmpresa = " & locCdEmpresa
        locSQL = locSQL & " AND wcr.nrAnoBase = " & locNrAnoBase
        ' Here the CPF is compared as quoted text, with apostrophes doubled, rather than as a bare
        ' number. The value must match p.NrCPF in the format the caller sent.
        locSQL = locSQL & " AND p.NrCPF = '" & Replace(locCPF, "'", "''") & "'"
        locSQL = locSQL & " AND f.sqContrato = " & locSqContratoBD
        locSQL = locSQL & " AND f.cdMatricula = " & ApenasDigitos(locCdMatricula)
        locSQL = locSQL & " AND wcr.cdArquivo = 1 "
        locSQL = locSQL & " ORDER BY p.nrCPF "

        locRecsetXML = New clsContainer
        Call locRecsetXML.LoadFromSQL(locSQL, locRecset)

        ' Every row is saved to this one path, built from the directory and extension-less name of
        ' ArqRendimento with ".xml" appended.
        locDiretorioXMLGerado = BuscarDiretorioArquivo(locArqRendimento) & BuscarNomeArquivoSemExtensao(locArqRendimento) & ".xml"

        Call locRecsetXML.MoveFirst()

        Do Until locRecsetXML.EOF

            ' A new MSXML2.DOMDocument is created for each row. It parses the row's text and
            ' writes it back out as a file.
            locArquivoXML = CreateObject6("MSXML2.DOMDocument")
            ' With resolveExternals off, external entities and DTDs referenced in the stored XML
            ' are not fetched while parsing.
            locArquivoXML.resolveExternals = False
            Call locArquivoXML.loadXML(locRecsetXML.Fields("xmlCR").AsString)

            ' Each save overwrites the same file, so when several rows match only the last one in
            ' nrCPF order remains.
            Call locArquivoXML.save(locDiretorioXMLGerado)

            Call locRecsetXML.MoveNext()

        Loop

        ' With zero rows no file is written, yet the path and "S" are still returned.
        parRetorno.FieldByName("ArqDirComprovanteRendimentoGerado").AsString = locDiretorioXMLGerado
        parRetorno.FieldByName("RendimentoConcluido").AsString = "S"
        GoTo Finalizar

TratarErro:
        parRetorno.FieldByName("RendimentoConcluido").AsString = "F"

Finalizar:
        locRecset = Nothing

    End Sub

    ''' <summary>
    ''' Loads the header and topics 1 to 8 of one person's statement from the company database into
    ''' the containers the caller passes in. If no header row exists, every container stays empty.
    ''' </summary>
    Private Sub GerarEstruturasComprovanteRendimentos(ByVal parCdEmpresa As Short, ByVal parCPF As String, ByVal parCdPessoa As Integer, ByVal parAnoComprovanteRendimentos As Integer, ByVal parHeader As clsContainer, ByVal parTopico1 As clsContainer, ByVal parSubTopico1 As clsContainer, ByVal parTopico2 As clsContainer, ByVal parSubTopico2 As clsContainer, ByVal parTopico3 As clsContainer, ByVal parSubTopico3 As clsContainer, ByVal parTopico4 As clsContainer, ByVal parSubTopico4 As clsContainer, ByVal parTopico5 As clsContainer, ByVal parSubTopico5 As clsContainer, ByVal parTopico6 As clsContainer, ByVal parSubTopico6 As clsContainer, ByVal parTopico7 As clsContainer, ByVal parSubTopico7 As clsContainer, ByVal parSubItemTopico7 As clsContainer, ByVal parTopico8 As clsContainer, ByVal parSubTopico8 As clsContainer, ByVal parEmpDataBase As DAODatabase, ByVal parSubTopico7BPA As clsContainer, ByVal parSubItemTopico7BPA As clsContainer)

        Dim locSQL As String
        Dim locIdRendimentos As Int32
        Dim comandosGP = New GPComandos

        locSQL = "SELECT * FROM COMPROVANTERENDIMENTOS "
        locSQL = locSQL & " WHERE "
        locSQL = locSQL & " CD_EMPRESA = " & parCdEmpresa
        ' The CPF is wrapped in double quotes, with embedded double quotes doubled, and compared
        ' as text with the punctuated NR_CPF.
        locSQL = locSQL & " AND NR_CPF = " & Chr(34) & Replace(parCPF, Chr(34), Chr(34) & Chr(34)) & Chr(34)
        locSQL = locSQL & " AND CD_PESSOA = " & parCdPessoa
        locSQL = locSQL & " AND NR_ANOBASE = " & parAnoComprovanteRendimentos
        locSQL = locSQL & " ORDER BY  ID"
        Call parHeader.LoadFromSQL(locSQL, parEmpDataBase)

        'Busca tópicos e subtópicos do comprovante
        If parHeader.Count > 0 Then

            ' The header's ID links every topic, subtopic and item row below, using the header's
            ' current row as read by FieldByName.
            locIdRendimentos = parHeader.FieldByName("ID").AsInteger

            ' Each topic follows one pattern: its single TOPICOS row by topic number, plus its
            ' SUBTOPICOS rows ordered by subtopic number for the report's detail band.
            Call parTopico1.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_TOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 1, parEmpDataBase)
            Call parSubTopico1.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 1 & " ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)

            Call parTopico2.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_TOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 2, parEmpDataBase)
            Call parSubTopico2.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 2 & " ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)

            Call parTopico3.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_TOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 3, parEmpDataBase)
            Call parSubTopico3.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 3 & " ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)

            Call parTopico4.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_TOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 4, parEmpDataBase)
            Call parSubTopico4.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 4 & " ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)

            Call parTopico5.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_TOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 5, parEmpDataBase)
            Call parSubTopico5.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 5 & " ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)

            Call parTopico6.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_TOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 6, parEmpDataBase)
            Call parSubTopico6.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 6 & " ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)

            'Tópico 7
            If parAnoComprovanteRendimentos >= 2016 Then
                ' From 2016 on, topic 7 is split. Subtopics and items below 99 feed the regular
                ' containers, and subtopic 99 with its items goes to the two BPA containers.
                Call parTopico7.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_TOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 7, parEmpDataBase)
                Call parSubTopico7.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 7 & " AND NR_SUBTOPICO_COMPROVANTERENDIMENTOS < 99 ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)
                'Subitens
                Call parSubItemTopico7.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 7 & " AND NR_SUBTOPICO_COMPROVANTERENDIMENTOS < 99 ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)
                'BPA
                Call parSubTopico7BPA.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 7 & " AND NR_SUBTOPICO_COMPROVANTERENDIMENTOS = 99 ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)
                Call parSubItemTopico7BPA.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 7 & " AND NR_SUBTOPICO_COMPROVANTERENDIMENTOS = 99 ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)
            Else
                ' Before 2016 every subtopic and item of topic 7 goes into the regular containers,
                ' subtopic 99 included. The BPA containers stay empty.
                Call parTopico7.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_TOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 7, parEmpDataBase)
                Call parSubTopico7.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 7 & "  ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)
                'Subitens
                Call parSubItemTopico7.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 7 & " ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)
            End If

            'Tópico 8
            Call parTopico8.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_TOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 8, parEmpDataBase)
            Call parSubTopico8.LoadFromSQL("SELECT * FROM COMPROVANTERENDIMENTOS_SUBTOPICOS WHERE CD_COMPROVANTERENDIMENTOS = " & locIdRendimentos & " AND NR_TOPICO_COMPROVANTERENDIMENTOS = " & 8 & " ORDER BY NR_SUBTOPICO_COMPROVANTERENDIMENTOS", parEmpDataBase)


        End If

    End Sub

    ''' <summary>
    ''' Looks up the model by ID and writes its MD_MODELO_COMPROVANTERENDIMENTOS content to a .MRT
    ''' path next to the given file name. It returns that path, or Nothing when no model row exists.
    ''' </summary>
    Private Function BuscarModeloComprovanteRendimento(ByVal parModeloComprovanteRendimento As Integer, parDsDiretorioArqModComprovanteRendimentos As String, ByVal parEmpDataBase As DAODatabase) As String

        Dim locCaminhoArq As String
        Dim locRecset As DAORecordset
        Dim locComandosGP = New GPComandos

        If (Not supCreateRecordset("SELECT DS_MODELO_COMPROVANTERENDIMENTOS, MD_MODELO_COMPROVANTERENDIMENTOS FROM COMPROVANTERENDIMENTOS_MODELOS WHERE ID = " & parModeloComprovanteRendimento,
                           , Nothing, parEmpDataBase, TipoRecordset.trSnapShot, glbPlataforma, locRecset)) = 0 Then

            If Not locRecset.EOF Then
                Call Log("Antes - BuscarDiretorioArquivo")
                ' The template path keeps the directory and base name of the caller's file and
                ' changes the extension to .MRT. The PDF name is later derived from this same
                ' path.
                locCaminhoArq = BuscarDiretorioArquivo(parDsDiretorioArqModComprovanteRendimentos) & BuscarNomeArquivoSemExtensao(parDsDiretorioArqModComprovanteRendimentos) & ".MRT"
                Call Log("Depois - BuscarDiretorioArquivo")
                Call Log("Antes - supLeArquivoBanco")
                ' supLeArquivoBanco receives the target path and the model field.
                ' BuscarComprovanteRendimentos later renders from this path and then deletes it
                ' with Kill.
                Call supLeArquivoBanco(locCaminhoArq, locRecset("MD_MODELO_COMPROVANTERENDIMENTOS"))
                Call Log("Depois - supLeArquivoBanco")
                BuscarModeloComprovanteRendimento = locCaminhoArq
            End If
            Call locRecset.Close()
        End If
    End Function


End Class
