' Builds the XML files for the public personnel reports and stages vacancy and staffing data in
' work tables. Each mGeraCabecalho* method replaces the shared glfXml with a new document and
' returns its root element, with namespace and schemaLocation attributes that embed the exercise
' year. Callers then add content under that root: mGeraDescritor adds the descriptor block, and
' mGeraAtoNormativo and mGeraHistoricoVaga add records. mSalvaXML writes the document and releases
' glfXml, so the next file needs a new header call first. zzzMontaQuadroDeVagas fills a per-user
' temporary table in the work database with vacancy-count changes per cargo, and the insert,
' update and delete helpers maintain the initial load of agent placements.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary
Imports Torravo.GP.Enumeradores
Imports Torravo.GP.DAO.Enumeradores
Imports System.Linq
Imports System.Text
Imports System.Xml
Imports System.ComponentModel


Partial Friend Class clsGeraAtosPessoal

    ''' <summary>
    ''' Appends one HistoricoVaga record under the list element and returns that same list rather
    ''' than the new record, so callers can keep adding to it. The dates go through Format6 as
    ''' yyyy-mm-dd. All values are written as text through glfXml, so a header method must have
    ''' created the document first.
    ''' </summary>
    Public Function mGeraHistoricoVaga(parListaHistoricoVagas As XmlElement,
                                     ByVal parcodigoCargo As String, ByVal parTipoAlteracao As String,
                                      ByVal parQuantidadeVagas As String,
                                      ByVal parData As String, parNumeroDoAto As Object, parAnoDoAto As Object,
                                       parTipoDeNorma As Object, partpCargo As Object) As XmlElement

        Dim ldlHistoricoCargo As XmlElement = glfXml.CriaElemento("HistoricoVaga", Nothing, parListaHistoricoVagas)
        glfXml.CriaElemento("codigoCargo", parcodigoCargo, ldlHistoricoCargo)
        glfXml.CriaElemento("tipoAlteracao", parTipoAlteracao, ldlHistoricoCargo)
        ' When the alteration type is "2", the record carries no quantidadeVagas element at all.
        ' Every other value writes the quantity.
        If parTipoAlteracao <> "2" Then
            glfXml.CriaElemento("quantidadeVagas", parQuantidadeVagas, ldlHistoricoCargo)
        End If
        glfXml.CriaElemento("data", Format6(parData, "yyyy-mm-dd", 0, 0), ldlHistoricoCargo)

        ' The fundamentoLegal block is written only when both the act number and the act year are
        ' non-null, the year is greater than zero and partpCargo is not 4. Otherwise the record
        ' has no legal basis element.
        If Not IsNull(parNumeroDoAto) AndAlso Not IsNull(parAnoDoAto) AndAlso parAnoDoAto > 0 AndAlso partpCargo <> 4 Then
            Dim ldlFundamentoLegal As XmlElement = glfXml.CriaElemento("fundamentoLegal", Nothing, ldlHistoricoCargo)
            glfXml.CriaElemento("numeroDoAto", parNumeroDoAto, ldlFundamentoLegal)
            glfXml.CriaElemento("anoDoAto", parAnoDoAto, ldlFundamentoLegal)
            glfXml.CriaElemento("tipoDeNorma", parTipoDeNorma, ldlFundamentoLegal)
        End If

        Return parListaHistoricoVagas

    End Function

    ''' <summary>
    ''' Starts a new document rooted at CadastroVerbasRemuneratorias. Anything built on the previous
    ''' glfXml and not yet saved is dropped when the field is replaced.
    ''' </summary>
    Public Function mGeraCabecalhoVerba(parExercicio As Short) As XmlElement

        glfXml = New clsXML
        glfXml.CriaDocumento()
        glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")

        Dim ldlPESSOAL As XmlElement = glfXml.CriaElemento("CadastroVerbasRemuneratorias", Nothing, Nothing)

        glfXml.CriaAtributo(ldlPESSOAL, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        glfXml.CriaAtributo(ldlPESSOAL, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
        glfXml.CriaAtributo(ldlPESSOAL, "xmlns:cvr", "http://www.tce.sp.gov.br/audesp/xml/remuneracao")
        glfXml.CriaAtributo(ldlPESSOAL, "xmlns:ap", "http://www.tce.sp.gov.br/audesp/xml/atospessoal")
        ' Both schemaLocation calls use the same attribute name. The exercise year is inserted
        ' into each schema file name, so a year of 5 gives "..._5_A.XSD", since CStr adds no
        ' padding.
        glfXml.CriaAtributo(ldlPESSOAL, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/generico ../generico/AUDESP_TIPOSGENERICOS_" & CStr(parExercicio) & "_A.XSD")
        glfXml.CriaAtributo(ldlPESSOAL, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/atospessoal ../generico/AUDESP_TIPOSGENERICOS_ATOSPESSOAL_" & CStr(parExercicio) & "_A.XSD")
        Return ldlPESSOAL

    End Function

    ''' <summary>
    ''' Starts a new Funcoes document whose default namespace is the functions namespace. It
    ''' replaces whatever glfXml held before.
    ''' </summary>
    Public Function mGeraCabecalhoFuncao(parExercicio As Short) As XmlElement

        glfXml = New clsXML
        glfXml.CriaDocumento()
        glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")
        Dim ldl As XmlElement = glfXml.CriaElemento("Funcoes", Nothing, Nothing)

        glfXml.CriaAtributo(ldl, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        glfXml.CriaAtributo(ldl, "xmlns", "http://www.tce.sp.gov.br/audesp/xml/quadropessoal-funcoes")
        glfXml.CriaAtributo(ldl, "xmlns:qpf", "http://www.tce.sp.gov.br/audesp/xml/quadropessoal-funcoes")
        glfXml.CriaAtributo(ldl, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
        glfXml.CriaAtributo(ldl, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/quadropessoal-funcoes ../quadropessoal/AUDESP_FUNCAO_" & CStr(parExercicio) & "_A.XSD")
        Return ldl

    End Function
    ''' <summary>
    ''' Starts a new Cargos document and replaces the shared glfXml. The default namespace is the
    ''' cargos namespace, and the schema file name embeds the exercise year.
    ''' </summary>
    Public Function mGeraCabecalhoCargo(parExercicio As Short) As XmlElement

        glfXml = New clsXML
        glfXml.CriaDocumento()
        glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")
        Dim ldl As XmlElement = glfXml.CriaElemento("Cargos", Nothing, Nothing)
        glfXml.CriaAtributo(ldl, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
        glfXml.CriaAtributo(ldl, "xmlns:ap", "http://www.tce.sp.gov.br/audesp/xml/atospessoal")
        glfXml.CriaAtributo(ldl, "xmlns", "http://www.tce.sp.gov.br/audesp/xml/quadropessoal-cargos")
        glfXml.CriaAtributo(ldl, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        glfXml.CriaAtributo(ldl, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/quadropessoal-cargos ../quadropessoal/AUDESP_CARGO_" & CStr(parExercicio) & "_A.XSD")
        Return ldl

    End Function

    ''' <summary>
    ''' Builds the output path from glfDiretorio, the base name, the four-digit year and the
    ''' two-digit month, plus optional calculation, sequence and payment parts. The document is then
    ''' saved and glfXml is set to Nothing, so any builder called after this needs a new header
    ''' call. The shown code returns True on every path that reaches the end.
    ''' </summary>
    Public Function mSalvaXML(ByVal parNomeArquivo As String, ByVal parAno As Short,
                             ByVal parMes As Short, Optional ByVal partpCalculo As Short = 0,
                             Optional ByVal parSeqHabilitacao As Short = 0, Optional ByVal pardtPagamento As String = "", Optional ByVal parSulfixo As String = "") As Boolean


        ' Example: name "A_", year 5, month 3, tpCalculo 2, sequence 1 and a blank payment date
        ' give "A_0005-03-CALCULO-RESC_COMPL-SEQ-1" followed by the suffix and ".xml". Any other
        ' nonzero tpCalculo uses "FOLHA_COMPL". The "-PAGTO-" part, with the date as DD-MM-YYYY,
        ' is added only when a sequence is present. It is left out when tpCalculo is 10, or when
        ' tpCalculo is 2 and the date is blank.
        glfXml.SalvaDocumento(glfDiretorio & parNomeArquivo & Format6(parAno, "0000", 0, 0) & "-" & Format6(parMes, "00", 0, 0) & If(partpCalculo = 0, "", "-CALCULO-" & If(partpCalculo = 2, "RESC_COMPL", "FOLHA_COMPL")) & If(parSeqHabilitacao = 0, "", "-SEQ-" & parSeqHabilitacao & If(((partpCalculo = 2 And Trim(pardtPagamento) = "") Or (partpCalculo = 10)), "", "-PAGTO-" & Format6(pardtPagamento, "DD-MM-YYYY", 0, 0))) & parSulfixo & ".xml")
        glfXml.DestroiDocumento()
        glfXml = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Appends an AtoNormativo record under the list element and returns the list. The description
    ''' is flattened to one line first, and the dates are written as yyyy-mm-dd.
    ''' </summary>
    Public Function mGeraAtoNormativo(parListaAtoNormativo As XmlElement, parNumeroDoAto As String,
                                   ByVal parAnoDoAto As Short, ByVal parTipoDeNorma As Short,
                                   ByVal parDescricao As String, parDataPublicacao As String, parDataVigencia As String) As XmlElement
        Dim ldlAtoNormativo As XmlElement

        Dim ldDescricao As String = zzzTiraEnter(parDescricao)

        ldlAtoNormativo = glfXml.CriaElemento("AtoNormativo", Nothing, parListaAtoNormativo)
        glfXml.CriaElemento("numeroDoAto", parNumeroDoAto, ldlAtoNormativo)
        glfXml.CriaElemento("anoDoAto", CStr(parAnoDoAto), ldlAtoNormativo)
        glfXml.CriaElemento("tipoDeNorma", CStr(parTipoDeNorma), ldlAtoNormativo)
        glfXml.CriaElemento("descricao", ldDescricao, ldlAtoNormativo)


        ' A null publication date produces an empty semDataPublicacao element in place of
        ' dataPublicacao. Only one of the two is ever written.
        If IsNull(parDataPublicacao) Then
            glfXml.CriaElemento("semDataPublicacao", "", ldlAtoNormativo)
        Else
            glfXml.CriaElemento("dataPublicacao", Format6(parDataPublicacao, "yyyy-mm-dd", 0, 0), ldlAtoNormativo)
        End If

        glfXml.CriaElemento("dataVigencia", Format6(parDataVigencia, "yyyy-mm-dd", 0, 0), ldlAtoNormativo)
        Return parListaAtoNormativo
    End Function

    Private Sub zzzRegraLotacaoAgentePublico()

    End Sub

    ''' <summary>
    ''' Copies the value one character at a time and replaces each carriage return, line feed,
    ''' backspace or tab with a single space. The length is kept unchanged: "a" + CR + LF + "b"
    ''' becomes "a  b" with two spaces.
    ''' </summary>
    Private Function zzzTiraEnter(ByVal parValue As Object) As String
        Dim lin As Short
        Dim ltString As String

        ltString = ""
        For lin = 1 To Len6(parValue)
            If Mid(parValue, lin, 1) = vbCr Or Mid(parValue, lin, 1) = vbLf Or Mid(parValue, lin, 1) = vbBack Or Mid(parValue, lin, 1) = vbTab Then
                ltString = ltString & Space(1)
            Else
                ltString = ltString & Mid(parValue, lin, 1)
            End If
        Next lin

        zzzTiraEnter = ltString


    End Function

    ''' <summary>
    ''' Starts a new AtosNormativos document rooted in the normative-acts namespace. It replaces the
    ''' shared glfXml in the same way as the other header methods.
    ''' </summary>
    Public Function mGeraCabecalhoAto(parExercicio As Short) As XmlElement

        glfXml = New clsXML
        glfXml.CriaDocumento()
        glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")

        Dim ldlATOS As XmlElement = glfXml.CriaElemento("AtosNormativos", Nothing, Nothing)

        glfXml.CriaAtributo(ldlATOS, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
        glfXml.CriaAtributo(ldlATOS, "xmlns:ap", "http://www.tce.sp.gov.br/audesp/xml/atospessoal")
        glfXml.CriaAtributo(ldlATOS, "xmlns", "http://www.tce.sp.gov.br/audesp/xml/atosnormativos")
        glfXml.CriaAtributo(ldlATOS, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        glfXml.CriaAtributo(ldlATOS, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/atosnormativos ../atosnormativos/AUDESP_ATOSNORMATIVOS_" & CStr(parExercicio) & "_A.XSD")
        Return ldlATOS

    End Function

    ''' <summary>
    ''' Reads the municipality code from the company's branch, stores it in the shared Municipio
    ''' field and adds a Descritor element under the given header. It returns the header, not the
    ''' descriptor.
    ''' </summary>
    Public Function mGeraDescritor(parCabecalho As XmlElement, ByVal parTipoDocumento As String,
                                   ByVal parExercicio As Short, ByVal parMes As Short, Optional ByVal parAliasRemuneracao As String = "") As XmlElement

        Try


            Dim ldlDescritor As XmlElement
            Dim ldContainer As New clsContainer
            Dim lcSQL As String

            ' SUBSTRING from position 3 drops the first two characters of the code, so "123456"
            ' becomes "3456". The query has no filter, so the value comes from whichever row the
            ' container exposes first.
            lcSQL = "SELECT SUBSTRING(CAST(M.cdSiafi AS VarChar(10)), 3, LEN(M.cdSiafi)) cdSiafi " &
                    " FROM EMPRESA E INNER JOIN FILIAL F ON F.cdFilial = E.cdFilial " &
                    "                INNER JOIN MUNICIPIO M ON M.cdPais = F.cdPais " &
                    "                                       AND M.cdUF = F.cdUF " &
                    "                                       AND M.cdMunicipio = F.cdMunicipio"


            ldContainer.LoadFromSQL(lcSQL, glbDatabaseEmpresaODBC, 0, False)

            Municipio = ldContainer.Fields("cdSiafi").AsString

            ' With an alias such as "cvr", the element is named "cvr:Descritor". The child
            ' elements always use the "gen:" prefix.
            ldlDescritor = glfXml.CriaElemento(If(parAliasRemuneracao <> "", parAliasRemuneracao & ":Descritor", "Descritor"), Nothing, parCabecalho)
            glfXml.CriaElemento("gen:AnoExercicio", parExercicio, ldlDescritor)
            glfXml.CriaElemento("gen:TipoDocumento", parTipoDocumento, ldlDescritor)
            glfXml.CriaElemento("gen:Entidade", Entidade, ldlDescritor)
            glfXml.CriaElemento("gen:Municipio", Municipio, ldlDescritor)
            glfXml.CriaElemento("gen:DataCriacaoXML", Format6(Now, "yyyy-mm-dd", 0, 0), ldlDescritor)
            ' The month element is written only for a month above zero, so a call with 0 produces
            ' a yearly descriptor without MesExercicio.
            If parMes > 0 Then
                glfXml.CriaElemento("gen:MesExercicio", parMes, ldlDescritor)
            End If

            Return parCabecalho

        Catch l_Exception As Exception

            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        End Try
    End Function

    ''' <summary>
    ''' Inserts one initial placement row. The numeric arguments are concatenated into the SQL as
    ''' they are, and the dates are wrapped in # in MM/DD/YYYY form.
    ''' </summary>
    Private Sub InserirCargaInicialLotAgentePublico(ByVal parcdEmpresa As String,
                                                      ByVal parCdMatricula As String, ByVal parSqContrato As String,
                                                      ByVal pardtInicial As String, ByVal pardtAdmissao As String,
                                                      ByVal parCdCargo As String, ByVal parcdLocal As String
                                                    )

        supCreateRecordset(
                    "INSERT INTO TCSPCargaInicialLotAgentePublico(" &
                    "         cdEmpresa, " &
                    "         cdMatricula, " &
                    "         sqContrato," &
                    "         dtInicial," &
                    "         dtAdmissao," &
                    "         cdCargo," &
                    "         cdLocal)" &
                    "         VALUES( " &
                    parcdEmpresa & ", " &
                    parCdMatricula & ", " &
                    parSqContrato & ", " &
                    "#" & Format6(pardtInicial, "MM/DD/YYYY", 0, 0) & "#, " &
                    "#" & Format6(pardtAdmissao, "MM/DD/YYYY", 0, 0) & "#, " &
                    parCdCargo & ", " &
                    parcdLocal & ")",
                  giNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.giInsertSQL, glbPlataforma)

    End Sub
    ''' <summary>
    ''' Rewrites the dates, cargo and location of every row for the company, registration and
    ''' contract whose initial date is on or after pardtInicial. This can touch several rows, not
    ''' just the one that starts on that date.
    ''' </summary>
    Private Sub AlterarCargaInicialLotAgentePublico(ByVal parcdEmpresa As String,
                                                      ByVal parCdMatricula As String, ByVal parSqContrato As String,
                                                      ByVal pardtInicial As String, ByVal pardtAdmissao As String,
                                                      ByVal parCdCargo As String, ByVal parcdLocal As String
                                                    )

        supCreateRecordset(
                    "UPDATE TCSPCargaInicialLotAgentePublico SET " &
                    "        dtInicial = #" & Format6(pardtInicial, "MM/DD/YYYY", 0, 0) & "#, " &
                    "        dtAdmissao = #" & Format6(pardtAdmissao, "MM/DD/YYYY", 0, 0) & "#, " &
                    "        cdCargo = " & parCdCargo & "," &
                    "        cdLocal = " & parcdLocal &
                    "        WHERE cdEmpresa = " & parcdEmpresa &
                    "          AND cdMatricula = " & parCdMatricula &
                    "          AND sqContrato = " & parSqContrato &
                    "          AND dtInicial >= #" & Format6(pardtInicial, "MM/DD/YYYY", 0, 0) & "# ",
                  giNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.giInsertSQL, glbPlataforma)

    End Sub
    ''' <summary>
    ''' Removes every row whose initial date equals parData, across all companies and registrations.
    ''' </summary>
    Private Sub ApagarCargaInicialLotAgentePublico(ByVal parData As Date)

        supExecutaSQL(
                    "DELETE FROM TCSPCargaInicialLotAgentePublico " &
                    " WHERE dtInicial = #" & Format6(parData, "MM/DD/YYYY", 0, 0) & "# ",
                    giNone, glbDatabaseEmpresaODBC)

    End Sub
    ''' <summary>
    ''' Creates a temporary table in the work database and fills it with one row per change in
    ''' budgeted vacancies for each cargo. It returns the table name so the caller can read the
    ''' table and drop it.
    ''' </summary>
    Private Function zzzMontaQuadroDeVagas(ByVal parExercicio As Object, ByVal parMes As Object, ByVal parData As String) As String
        Dim ltTabelaTemp As String

        ' The name combines the user code with Timer6 formatted to six digits. This separates
        ' concurrent users and repeated runs, for example "AUDESPQuadroDeVagas" + user + "043512".
        ltTabelaTemp = "AUDESPQuadroDeVagas" & glbCdUsuario & Format6(Timer6(), "000000", 0, 0)

        zzzMontaQuadroDeVagas = ltTabelaTemp

        ' A True result from supCreateRecordset is treated as failure here. A failure to create
        ' the table or its index returns an empty name, so the caller gets "" instead of a table.
        If supCreateRecordset("CREATE TABLE " & ltTabelaTemp &
                              " (cdCargo INT NOT NULL" &
                              " ,cdEmpresa INT NOT NULL" &
                              " ,dtCompetencia DATE NOT NULL" &
                              " ,qtVagasOrcadas INT)",
                            giNone, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.giInsertSQL, glbPlataforma) Then
            zzzMontaQuadroDeVagas = ""
            Exit Function
        End If

        ' The unique index on company, cargo and competence date makes a second insert for the
        ' same cargo on the same date fail. The per-cargo routine reacts to that failure.
        If supCreateRecordset("CREATE UNIQUE INDEX UX_" & ltTabelaTemp &
                              " ON " & ltTabelaTemp & " (cdEmpresa,cdCargo,dtCompetencia)",
                            giNone, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.giInsertSQL, glbPlataforma) Then
            zzzMontaQuadroDeVagas = ""
            Exit Function
        End If

        Dim lo_trCargo As DAORecordset
        Dim lc_sql As String

        lc_sql = EmpresaAgrupada.BuscarSQLQuadroDeVagasCargo()

        ' If the cargo query fails, the function exits still returning the table name assigned
        ' above, and the table is left empty.
        If supCreateRecordset(lc_sql,
                             giNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, giSelectSQL, glbPlataforma,
                             lo_trCargo) Then
            Exit Function
        End If

        While Not lo_trCargo.EOF

            zzzMontaQuadroDeVagasCargo(ltTabelaTemp, lo_trCargo("cdCargo").Value,
                                       lo_trCargo("cdEmpresa").Value, parData)

            lo_trCargo.MoveNext()

        End While

        zzzMontaQuadroDeVagas = ltTabelaTemp

    End Function
    ''' <summary>
    ''' Walks one cargo's history in the order the query returns it. The first row is recorded as
    ''' the starting vacancy count, and later rows are recorded only when the count differs from the
    ''' last recorded one. For example, counts 10, 10, 7, 7 and 12 insert rows for 10, 7 and 12.
    ''' </summary>
    Private Sub zzzMontaQuadroDeVagasCargo(ByVal parTabelaTemp As String, ByVal ParCargo As Short, ByVal parcdEmpresa As Short, ByVal parData As String)
        Dim lo_tr, lo_trCargoLei As DAORecordset
        Dim lsContar, lsQtVagasAnterior As Short
        Dim ldDataAnterior As String

        If supCreateRecordset(EmpresaAgrupada.BuscarSQLHistoricoCargos(ParCargo, parcdEmpresa, parData),
                              giNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.giSelectSQL, glbPlataforma,
                              lo_tr) Then Exit Sub

        If lo_tr.EOF Then Exit Sub
        lo_tr.MoveFirst()

        Dim llPrimeiroCargoLei As Boolean = False
        While Not lo_tr.EOF

            ' Only the first row enters this branch. Its start date is the cargo's law date when
            ' that field holds a valid date, and otherwise the history date.
            If llPrimeiroCargoLei = False Then
                If IsDate6(lo_tr("DtLeiCargo").Value) Then
                    ldDataAnterior = lo_tr("DtLeiCargo").Value
                Else
                    ldDataAnterior = lo_tr("DtHistorico").Value
                End If

                Dim lcLeiCargo As String
                Dim lcAnoCargo As String
                Dim lcNormaCargo As String

                ' The law number, year and norm type come from the cargo fields when the cargo
                ' year is positive. When that year is null, zero or negative, they come from the
                ' vacancy fields instead.
                If IsNull(lo_tr("DtAnoDocumentoLegal_CARGO").Value) Then
                    lcLeiCargo = lo_tr("NrDocumentoLegal_VAGA").Value
                    lcAnoCargo = lo_tr("DtAnoDocumentoLegal_VAGA").Value
                    lcNormaCargo = lo_tr("TipoDeNorma_VAGA").Value
                ElseIf lo_tr("DtAnoDocumentoLegal_CARGO").Value > 0 Then
                    lcLeiCargo = lo_tr("NrDocumentoLegal_CARGO").Value
                    lcAnoCargo = lo_tr("DtAnoDocumentoLegal_CARGO").Value
                    lcNormaCargo = lo_tr("TipoDeNorma_CARGO").Value
                Else
                    lcLeiCargo = lo_tr("NrDocumentoLegal_VAGA").Value
                    lcAnoCargo = lo_tr("DtAnoDocumentoLegal_VAGA").Value
                    lcNormaCargo = lo_tr("TipoDeNorma_VAGA").Value
                End If
                lsQtVagasAnterior = lo_tr("qtVagasOrcadas").Value
                lsContar = lo_tr("qtVagasOrcadas").Value

                llPrimeiroCargoLei = True

                ' If the first insert fails, the whole cargo is abandoned. A failure on a later
                ' row only skips that row.
                If supCreateRecordset("Insert Into " & parTabelaTemp &
                                      " (cdCargo" &
                                      " ,dtCompetencia" &
                                      " ,qtVagasOrcadas" &
                                      " ,CdEmpresa" &
                                      " ) Values (" & lo_tr("cdCargo").Value &
                                      " ,#" & Format6(ldDataAnterior, "mm/dd/yyyy", 0, 0) & "#" &
                                      " ," & lo_tr("qtVagasOrcadas").Value &
                                      " ," & lo_tr("cdEmpresa").Value & " )",
                   giNone, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.giInsertSQL, glbPlataforma) Then Exit Sub
            Else

                ' Within this Else branch llPrimeiroCargoLei is always True. lsContar holds the
                ' absolute difference, so going from 10 to 7 gives 3.
                If lsQtVagasAnterior <> lo_tr("qtVagasOrcadas").Value Then

                    If lsQtVagasAnterior > lo_tr("qtVagasOrcadas").Value Then
                        lsContar = lsQtVagasAnterior - lo_tr("qtVagasOrcadas").Value
                    Else
                        lsContar = lo_tr("qtVagasOrcadas").Value - lsQtVagasAnterior
                    End If

                    ' Both dates are compared as yyyymmdd strings, so the string order matches the
                    ' date order. A change dated before the start date is reported through Critica
                    ' and not inserted, and the previous count stays as it was.
                    If llPrimeiroCargoLei = True And Format6(lo_tr("DtHistorico").Value, "yyyymmdd", 0, 0) < Format6(ldDataAnterior, "yyyymmdd", 0, 0) Then
                        Critica.AddCritica(parcdEmpresa, Critica.QUADRO_PESSOAL, ParCargo, "Criação Cargo: " & Format6(ldDataAnterior, "dd/mm/yyyy", 0, 0), "Data inconsistente, existem registros de Quadro de Vagas anteriores.")
                        GoTo TrataProximoCargo
                    End If

                    If supCreateRecordset("Insert Into " & parTabelaTemp &
                                          " (cdCargo" &
                                          " ,dtCompetencia" &
                                          " ,qtVagasOrcadas" &
                                          " ,CdEmpresa" &
                                          " ) Values (" & lo_tr("cdCargo").Value &
                                          " ,#" & Format6(lo_tr("DtHistorico").Value, "mm/dd/yyyy", 0, 0) & "#" &
                                          " ," & lo_tr("qtVagasOrcadas").Value &
                                          " ," & lo_tr("cdEmpresa").Value & " )",
                       giNone, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.giInsertSQL, glbPlataforma) Then GoTo TrataProximoCargo

                    ' The new count becomes the baseline only after a successful insert. A skipped
                    ' or failed row leaves the next comparison against the older count.
                    lsQtVagasAnterior = lo_tr("qtVagasOrcadas").Value
                    lsContar = lo_tr("qtVagasOrcadas").Value

                End If

            End If

TrataProximoCargo:

            lo_tr.MoveNext()
        End While

        lo_tr.MoveFirst()
        lo_tr.Close()

    End Sub
    ''' <summary>
    ''' Formats a value with two decimals and turns a comma separator into a dot. Under a
    ''' comma-decimal locale, 3.5 comes out as "3.50".
    ''' </summary>
    Private Function zzzFormataValor(ByVal parValor As Double) As String
        zzzFormataValor = Replace(Format6(parValor, "0.00", 0, 0), ",", ".")
    End Function
    Private Sub zzzNotifica(ByVal parMsg As String)

        RaiseEvent Notifica(parMsg)

    End Sub
    ''' <summary>
    ''' Releases the document if it is still open when the object ends, for example after a header
    ''' call that was never followed by mSalvaXML.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        If Me.glfXml IsNot Nothing Then
            Me.glfXml.DestroiDocumento()
            Me.glfXml = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Saves the current document with the fixed supplementary-payroll prefix. The calculation
    ''' type, sequence and payment date go straight through to mSalvaXML to build the file name.
    ''' </summary>
    Private Function AtualizaRetorno_FolhaSuplementar(ByVal parHouveMovimento As Boolean,
                                       ByVal parExercicio As Short, ByVal parMes As Short,
                                       ByVal partpCalculo As Short,
                                       ByVal parsqHabilitacao As Short,
                                       ByVal pardtPagamento As String) As Boolean

        Return Me.mSalvaXML("AUDESP_FOLHA_SUPLEMENTAR_AGENTE_PUBLICO_", parExercicio, parMes, partpCalculo, parsqHabilitacao, pardtPagamento)

    End Function

End Class
