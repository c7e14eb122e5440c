' Produces the XML files of a personnel report for public bodies. The header methods replace the
' shared glfXml with a new document and return its root element, so they must run before any
' element is added. The history method reads a position's history rows and turns them into
' creation, increase, decrease and deactivation entries, writing one only when BaixaLogica accepts
' it and logging each through BaixaLogica. The ordinary-payroll method checks BaixaLogica, loads
' payment rows, writes one identification block per row inside a transaction and reports the
' outcome through Critica. The properties keep the settings and collaborators the methods read.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Xml

Imports GP.DAO
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary
Imports VB6 = VBLibrary.VB6Methods

Imports System.Text

Partial Friend Class clsGeraAtosPessoal
    Implements IDisposable

    ''' <summary>
    ''' Either appends an element with the given tag and value, or renames the tag by replacing
    ''' every "Quantidade" in it with "Complemento" and empties the value. Tracing the two
    ''' conditions below: a verb parametrized for Audesp is always renamed, whatever its CodigoTCE.
    ''' A verb that is not parametrized and has CodigoTCE 124 always keeps its tag and value. Any
    ''' other verb is renamed only when gravaComplemento is True.
    ''' </summary>
    Private Function PreencheComplemento(entidadeFolha As EntidadeFolhaAgentePublico, _
                                         tag As String, _
                                         valorComplemento As String, _
                                         locElementoVerbas As XmlElement, _
                                         ehFolhaOrdinaria As Boolean) As XmlElement

        Dim tagComplemento As String = tag
        Dim valor As String = valorComplemento

        Dim audepDao As New clsAudepDao

        Dim gravaComplemento As Boolean = False
        ' The parametrization check runs first because gravaComplemento is only looked up when it
        ' is False.
        Dim ehParametrizadaAudesp As Boolean = audepDao.EhVerbaComplementarParametrizadaAudesp(entidadeFolha.Verba)


        If Not ehParametrizadaAudesp Then
            ' For an ordinary payroll the DAO is asked whether the verb is paid in the payroll.
            ' For any other payroll it is asked whether the verb does not pass through the
            ' payroll.
            If ehFolhaOrdinaria Then
                gravaComplemento = audepDao.EhVerbaComplementarPagaNaFolha(entidadeFolha)
            Else
                gravaComplemento = audepDao.EhVerbaComplementarNaoTransitaFolha(entidadeFolha)
            End If
        End If

        ' The first branch catches parametrized verbs with code 124. The second covers every other
        ' code, so a code-124 verb reaches neither rename unless it is parametrized.
        If ehParametrizadaAudesp And entidadeFolha.CodigoTCE = 124 Then
            tagComplemento = tag.Replace("Quantidade", "Complemento")
            valor = ""
        Else
            If (Not entidadeFolha.CodigoTCE = 124) And (ehParametrizadaAudesp OrElse gravaComplemento) Then
                tagComplemento = tag.Replace("Quantidade", "Complemento")
                valor = ""
            End If
        End If

        ' The element is created under locElementoVerbas through the shared glfXml, so a header
        ' method must already have built the document.
        Return glfXml.CriaElemento(tagComplemento, valor, locElementoVerbas)
    End Function

    ''' <summary>
    ''' Builds the position code used in history descriptions and XML entries. When EmpresaAgrupada
    ''' treats the company as the only one, the position number is returned alone through implicit
    ''' conversion, e.g. 12 gives "12". Otherwise both numbers are padded to four digits and joined,
    ''' e.g. company 3 and position 12 give "00030012".
    ''' </summary>
    Public Function ConcatenaEmpresaCargo(ByVal parcdEmpresa As Short, _
                                          ByVal parCdCargo As Short) As String

        If EmpresaAgrupada.EhEmpresaUnica(parcdEmpresa) Then

            ConcatenaEmpresaCargo = parCdCargo

        Else

            ConcatenaEmpresaCargo = VB6.Format6(parcdEmpresa, "0000", 0, 0) & VB6.Format6(parCdCargo, "0000", 0, 0)

        End If

    End Function

    ''' <summary>
    ''' Starts a new XML document in glfXml, which drops any document built before. It then adds the
    ''' declaration with ISO-8859-1 encoding and creates a parentless root element. The namespace
    ''' prefixes used by later elements are declared on that root, and the exercise is concatenated
    ''' into the schema file name just before "_A.XSD".
    ''' </summary>
    Public Function mGeraCabecalhoAposentado(ByVal parExercicio As Short) As XmlElement

        glfXml = New clsXML


        glfXml.CriaDocumento()
        glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")

        ' The root is assigned to the function name, and that is what gets returned, so the
        ' attribute calls below decorate the element the caller receives.
        mGeraCabecalhoAposentado = glfXml.CriaElemento("cap:CadastroAposentadosPensionistas",
                                                       vbNullString,
                                                       Nothing)



        glfXml.CriaAtributo(mGeraCabecalhoAposentado, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
        glfXml.CriaAtributo(mGeraCabecalhoAposentado, "xmlns:ap", "http://www.tce.sp.gov.br/audesp/xml/atospessoal")
        glfXml.CriaAtributo(mGeraCabecalhoAposentado, "xmlns:aux", "http://www.tce.sp.gov.br/audesp/xml/auxiliar")
        glfXml.CriaAtributo(mGeraCabecalhoAposentado, "xmlns:cap", "http://www.tce.sp.gov.br/audesp/xml/remuneracao")
        glfXml.CriaAtributo(mGeraCabecalhoAposentado, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        glfXml.CriaAtributo(mGeraCabecalhoAposentado,
                            "xsi:schemaLocation",
                            "http://www.tce.sp.gov.br/audesp/xml/remuneracao ../cadastroaposentados/AUDESP_CADASTRO_APOSENTADOS_PENSIONISTAS_" & parExercicio & "_A.XSD")


    End Function

    ''' <summary>
    ''' Follows the same sequence as mGeraCabecalhoAposentado, with a different root element and
    ''' schema folder and file prefix. It also discards whatever glfXml held before.
    ''' </summary>
    Public Function mGeraCabecalhoResumoFolha(ByVal parExercicio As Short) As XmlElement

        glfXml = New clsXML


        glfXml.CriaDocumento()
        glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")

        mGeraCabecalhoResumoFolha = glfXml.CriaElemento("cap:ResumoMensalFolhaPagamento",
                                                       vbNullString,
                                                       Nothing)

        glfXml.CriaAtributo(mGeraCabecalhoResumoFolha, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
        glfXml.CriaAtributo(mGeraCabecalhoResumoFolha, "xmlns:ap", "http://www.tce.sp.gov.br/audesp/xml/atospessoal")
        glfXml.CriaAtributo(mGeraCabecalhoResumoFolha, "xmlns:aux", "http://www.tce.sp.gov.br/audesp/xml/auxiliar")
        glfXml.CriaAtributo(mGeraCabecalhoResumoFolha, "xmlns:cap", "http://www.tce.sp.gov.br/audesp/xml/remuneracao")
        glfXml.CriaAtributo(mGeraCabecalhoResumoFolha, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        glfXml.CriaAtributo(mGeraCabecalhoResumoFolha,
                            "xsi:schemaLocation",
                            "http://www.tce.sp.gov.br/audesp/xml/remuneracao ../remuneracao/AUDESP_RESUMO_MENSAL_FOLHA_PAGAMENTO_" & parExercicio & "_A.XSD")


    End Function

    ''' <summary>
    ''' Turns the history rows of one position into vacancy entries. The first row yields a creation
    ''' entry of type "1" with the budgeted vacancies. A later row yields an entry only when its
    ''' quantity differs from the last one tracked: type 4 with the decrease, or type 3 with the
    ''' increase. A deactivation date on the first row adds a type "2" entry. The result is True
    ''' when at least one entry reached mGeraHistoricoVaga.
    ''' </summary>
    Private Function mGeraHistoricoVagaHistoricoAlteracao(ByVal parElementoListaHistoricoVagas As XmlElement,
                                                          ByVal ParCargo As Short,
                                                          ByVal parcdEmpresa As Short,
                                                          ByVal parIDBaixaLogica As Short,
                                                          ByVal parData As String) As Boolean

        Dim lcs As String = EmpresaAgrupada.BuscarSQLHistoricoCargos(ParCargo, parcdEmpresa, parData)
        ' This stays False when the query fails, when it returns no rows, or when BaixaLogica
        ' rejects every entry.
        mGeraHistoricoVagaHistoricoAlteracao = False

        Dim lrs As DAORecordset = Nothing
        ' The block runs only when the negated result equals zero, that is when supCreateRecordset
        ' returns True (-1).
        If (Not SULibrary.modSUSQL.supCreateRecordset(lcs,
                       0,
                       modComum.glbDataBaseEmpresa,
                       modComum.glbDatabaseEmpresaODBC,
                       SULibrary.TipoRecordset.SOMENTE_LEITURA,
                       SULibrary.modSUSQL.glbPlataforma,
                       lrs)) = 0 Then

            If Not lrs.EOF Then
                ' The critique receives the open recordset, and MoveFirst below puts the cursor
                ' back on the first row wherever that call left it.
                Critica.AddCriticaHistoricoCargo(lrs)
                Dim lInTipoAlteracao As Short
                Dim lQtAlterada As Short

                Dim lDtAlteracao As String
                Dim lNrDocumentoLegal As String
                Dim lDtAnoDocumentoLegal As String
                Dim lTipoDeNorma As String
                Dim lQtAnterior As Short
                lrs.MoveFirst()

                ' JaFoiIncluso separates the creation row from the change rows. lQtAnterior holds
                ' the quantity of the last entry and is the baseline for the next comparison.
                Dim JaFoiIncluso As Boolean = False
                lQtAnterior = 0

                While Not lrs.EOF

                    If Not JaFoiIncluso Then
                        ' The change date falls back in order: law date, then validity date, then
                        ' history date, each first one taking effect only if IsDate6 accepts it.
                        If VB6.IsDate6(lrs("DtLeiCargo").Value) Then
                            lDtAlteracao = lrs("DtLeiCargo").Value
                        ElseIf VB6.IsDate6(lrs("DtVigencia").Value) Then
                            lDtAlteracao = lrs("DtVigencia").Value
                        Else
                            lDtAlteracao = lrs("DtHistorico").Value
                        End If

                        ' The position's own legal document is used when its year is above zero.
                        ' Otherwise the vacancy's document fields are used.
                        If lrs("DtAnoDocumentoLegal_CARGO").Value > 0 Then
                            lNrDocumentoLegal = lrs("NrDocumentoLegal_CARGO").Value
                            lDtAnoDocumentoLegal = lrs("DtAnoDocumentoLegal_CARGO").Value
                            lTipoDeNorma = lrs("TipoDeNorma_CARGO").Value
                        Else
                            lNrDocumentoLegal = lrs("NrDocumentoLegal_VAGA").Value
                            lDtAnoDocumentoLegal = lrs("DtAnoDocumentoLegal_VAGA").Value
                            lTipoDeNorma = lrs("TipoDeNorma_VAGA").Value
                        End If

                        JaFoiIncluso = True
                        ' Both the reported quantity and the baseline start at the first row's
                        ' budget, e.g. 10 vacancies gives an entry of 10 and a baseline of 10.
                        lQtAlterada = lrs("qtVagasOrcadas").Value
                        lQtAnterior = lrs("qtVagasOrcadas").Value
                        ' Description layout is code;type;quantity;date;document number;document
                        ' year;norm. On this creation entry it ends with a trailing semicolon,
                        ' which the change and deactivation entries do not have.
                        Dim lDescricaoHistorico As String = ConcatenaEmpresaCargo(lrs("cdEmpresa").Value, lrs("cdCargo").Value) & ";"
                        lDescricaoHistorico = lDescricaoHistorico & "1" & ";"
                        lDescricaoHistorico = lDescricaoHistorico & lrs("qtVagasOrcadas").Value & ";"
                        lDescricaoHistorico = lDescricaoHistorico & lDtAlteracao & ";"
                        lDescricaoHistorico = lDescricaoHistorico & lNrDocumentoLegal & ";"
                        lDescricaoHistorico = lDescricaoHistorico & lDtAnoDocumentoLegal & ";"
                        lDescricaoHistorico = lDescricaoHistorico & lTipoDeNorma & ";"

                        ' Two keys are built, one with the company code and one without it.
                        ' Because VB's And evaluates both operands, both EnviaDadoParaArquivo
                        ' calls always run, and the entry is written only when both return True.
                        Dim lRegistroHistorico As String = lrs("cdEmpresa").Value & lrs("cdCargo").Value & lDtAlteracao & lrs("DtHistorico").Value
                        Dim lRegistroCargo As String = lrs("cdCargo").Value & lDtAlteracao & lrs("DtHistorico").Value
                        If BaixaLogica.EnviaDadoParaArquivo(lRegistroHistorico,
                                                         BaixaLogica.TIPO_DADO_HISTORICO,
                                                         lDescricaoHistorico) And BaixaLogica.EnviaDadoParaArquivo(lRegistroCargo,
                                                         BaixaLogica.TIPO_DADO_HISTORICO,
                                                         lDescricaoHistorico) Then
                            mGeraHistoricoVagaHistoricoAlteracao = True


                            mGeraHistoricoVaga(parElementoListaHistoricoVagas,
                                          ConcatenaEmpresaCargo(lrs("cdEmpresa").Value, lrs("cdCargo").Value),
                                     "1",
                                     lrs("qtVagasOrcadas").Value,
                                     lDtAlteracao,
                                     lNrDocumentoLegal,
                                     lDtAnoDocumentoLegal,
                                     lTipoDeNorma,
                                      lrs("tpCargo").Value)
                        End If

                        ' The log is written whether or not the entry went to the file, and it
                        ' uses only the key that includes the company.
                        BaixaLogica.InsertBaixaLogicaDados(parIDBaixaLogica,
                                               BaixaLogica.TIPO_DADO_HISTORICO,
                                               lRegistroHistorico,
                                               lDescricaoHistorico)
                    Else
                        ' Rows with the same quantity as the baseline are skipped. For example, a
                        ' baseline of 10 and a row of 7 give type 4 with 3, while 10 then 12 gives
                        ' type 3 with 2.
                        If lQtAnterior <> lrs("qtVagasOrcadas").Value Then
                            If lQtAnterior > lrs("qtVagasOrcadas").Value Then
                                lInTipoAlteracao = 4
                                lQtAlterada = lQtAnterior - lrs("qtVagasOrcadas").Value
                            Else
                                lInTipoAlteracao = 3
                                lQtAlterada = lrs("qtVagasOrcadas").Value - lQtAnterior
                            End If

                            ' Change rows date their entry by the validity date, or by
                            ' dtInicioValidade when that is not a date. Their legal document
                            ' always comes from the vacancy columns.
                            If VB6.IsDate6(lrs("DtVigencia").Value) Then
                                lDtAlteracao = lrs("DtVigencia").Value
                            Else
                                lDtAlteracao = lrs("dtInicioValidade").Value
                            End If

                            Dim lDescricaoHistorico As String = ConcatenaEmpresaCargo(lrs("cdEmpresa").Value, lrs("cdCargo").Value) & ";" & lInTipoAlteracao & ";" & lQtAlterada
                            lDescricaoHistorico = lDescricaoHistorico & ";" & lDtAlteracao & ";" & CStr(lrs("NrDocumentoLegal_VAGA").Value)
                            lDescricaoHistorico = lDescricaoHistorico & ";" & CStr(lrs("DtAnoDocumentoLegal_VAGA").Value) & ";" & CStr(lrs("TipoDeNorma_VAGA").Value)

                            Dim lRegistroHistorico As String = lrs("cdEmpresa").Value & lrs("cdCargo").Value & lDtAlteracao & lrs("DtHistorico").Value
                            Dim lRegistroCargo As String = lrs("cdCargo").Value & lDtAlteracao & lrs("DtHistorico").Value
                            If BaixaLogica.EnviaDadoParaArquivo(lRegistroHistorico,
                                                             BaixaLogica.TIPO_DADO_HISTORICO,
                                                             lDescricaoHistorico) And BaixaLogica.EnviaDadoParaArquivo(lRegistroCargo,
                                                             BaixaLogica.TIPO_DADO_HISTORICO,
                                                             lDescricaoHistorico) Then
                                mGeraHistoricoVagaHistoricoAlteracao = True

                                mGeraHistoricoVaga(parElementoListaHistoricoVagas,
                                                   ConcatenaEmpresaCargo(lrs("cdEmpresa").Value, lrs("cdCargo").Value),
                                     lInTipoAlteracao,
                                     lQtAlterada,
                                     lDtAlteracao,
                                     lrs("NrDocumentoLegal_VAGA").Value,
                                     lrs("DtAnoDocumentoLegal_VAGA").Value,
                                     lrs("TipoDeNorma_VAGA").Value,
                                     lrs("tpCargo").Value)
                            End If
                            BaixaLogica.InsertBaixaLogicaDados(parIDBaixaLogica,
                                                   BaixaLogica.TIPO_DADO_HISTORICO,
                                                   lRegistroHistorico,
                                                   lDescricaoHistorico)
                            ' The baseline moves to this row's quantity only after an entry is
                            ' produced, so the next row is compared against it.
                            lQtAnterior = lrs("qtVagasOrcadas").Value
                            lQtAnterior = lrs("qtVagasOrcadas").Value
                        End If
                    End If

                    lrs.MoveNext()
                End While
                ' Deactivation is read from the first row after rewinding, so a date on later rows
                ' is not consulted.
                lrs.MoveFirst()
                '-------------------------------------------------------------------------------------------
                'DESATIVAÇÃO
                '-------------------------------------------------------------------------------------------
                If VB6.IsDate6(lrs("dtDesativacao").Value) Then

                    ' The deactivation entry reports the last tracked quantity. For example, a
                    ' history going 10 then 7 produces a type 2 entry with 7.
                    Dim lDescricaoHistorico As String = ConcatenaEmpresaCargo(lrs("cdEmpresa").Value, lrs("cdCargo").Value) & ";2;" & lQtAnterior
                    lDescricaoHistorico = lDescricaoHistorico & ";" & CStr(lrs("dtDesativacao").Value) & ";" & CStr(lrs("nrDocumentoLegalExtincao_CARGO").Value)
                    lDescricaoHistorico = lDescricaoHistorico & ";" & CStr(lrs("DtAnoDocumentoLegalExtincao_CARGO").Value) & ";" & CStr(lrs("TipoDeNorma_CARGO").Value)

                    ' Deactivation keys join the position, with or without the company, to the
                    ' deactivation date, and they contain no history date.
                    Dim lRegistroCargo As String = lrs("cdCargo").Value & lrs("dtDesativacao").Value
                    Dim lRegistroHistorico As String = lrs("cdEmpresa").Value & lrs("cdCargo").Value & lrs("dtDesativacao").Value

                    If BaixaLogica.EnviaDadoParaArquivo(lRegistroHistorico,
                                                         BaixaLogica.TIPO_DADO_HISTORICO,
                                                         lDescricaoHistorico) And BaixaLogica.EnviaDadoParaArquivo(lRegistroCargo,
                                                         BaixaLogica.TIPO_DADO_HISTORICO,
                                                         lDescricaoHistorico) Then

                        mGeraHistoricoVagaHistoricoAlteracao = True

                        mGeraHistoricoVaga(parElementoListaHistoricoVagas,
                                                   ConcatenaEmpresaCargo(lrs("cdEmpresa").Value, lrs("cdCargo").Value),
                                     "2",
                                     lQtAnterior,
                                     lrs("dtDesativacao").Value,
                                     lrs("nrDocumentoLegalExtincao_CARGO").Value,
                                     lrs("DtAnoDocumentoLegalExtincao_CARGO").Value,
                                     lrs("TipoDeNorma_EXT").Value,
                                     lrs("tpCargo").Value)

                    End If
                    ' As with the other entries, the log is written even when the entry was
                    ' rejected.
                    BaixaLogica.InsertBaixaLogicaDados(parIDBaixaLogica,
                                                       BaixaLogica.TIPO_DADO_HISTORICO,
                                                       lRegistroHistorico,
                                                       lDescricaoHistorico)

                End If

            End If
        End If
    End Function


#Region "Pagamento Folha Ordinária"
    ''' <summary>
    ''' Pagamento de Folha Ordinária do Agente Público
    ''' </summary>
    Public Function mGeraArquivoPagamentoFolhaOrdinariaAgentePublico(parExercicio As Short,
                                 parMes As Short,
                                 parCdEntidade As Int32) As Boolean

        ' lcsHistorico holds the payment rows, one identification block per row.
        Dim lcsHistorico As New clsContainer
        Dim lDescricaoErro As String = Nothing
        Dim lRecordset As String

        Dim lCount As Integer


        ' The result starts as True and is overwritten on each path that finishes: False on
        ' refusal or exception, or lSucesso after the loop.
        mGeraArquivoPagamentoFolhaOrdinariaAgentePublico = True
        Dim lSucesso As Boolean
        ' The competence is the first day of the requested month. This constructor runs before the
        ' Try, so a month outside 1 to 12 throws to the caller.
        Dim lDtMesAno As DateTime = New DateTime(parExercicio, parMes, 1)
        Dim lcodigoCompetencia As Int16

        Dim lDescricaoProcessando As String
        Dim lFormaPagamento As Short
        Dim lContaCorrente As String

        Dim lValorPagoContaCorrente As Double
        Dim lValorPagoOutrasFormas As Double
        Dim lGerouMovimento As Boolean = False


        lSucesso = True
        Try

            '----------------------------------------------------------------
            If Not BaixaLogica.PodeGerarArquivo(lDtMesAno,
                                                BaixaLogica.PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO,
                                                lDescricaoErro) Then
                ' When BaixaLogica refuses the month, the refusal text becomes a blocking critique
                ' and control jumps to Erro. No XML is built and no transaction is opened on that
                ' path.
                lSucesso = False
                mGeraArquivoPagamentoFolhaOrdinariaAgentePublico = False
                Critica.AddCriticaImpeditiva(Critica.PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO, lDescricaoErro)
            End If

            If Not lSucesso Then GoTo Erro

            '----------------------------------------------------------------
            lRecordset = EmpresaAgrupada.BuscarSQLPagamentoFolhaAgentePublico(parExercicio,
                                                                              parMes,
                                                                              Me.Organograma,
                                                                              Me.Nivel,
                                                                              BuscarTamanhoMascara())
            ' Rows are loaded from the company ODBC database using SQL filtered by exercise,
            ' month, organogram, level and mask size.
            lcsHistorico.LoadFromSQL(lRecordset, modComum.glbDatabaseEmpresaODBC, 0, False)

            If Not lSucesso Then GoTo Erro
            '----------------------------------------------------------------
            lcsHistorico.MoveFirst()

            '----------------------------------------------------------------
            Dim locElementoPagamentoFolhaOrdinaria, locElementoIdentificacao, locElementoValores, locElementoCpf As XmlElement
            ' The header call replaces glfXml, so every element below belongs to this file's
            ' document. The descriptor and the year and month elements come before any
            ' identification block.
            locElementoPagamentoFolhaOrdinaria = mGeraCabecalhoPagamentoFolhaOrdinariaAgentePublico(parExercicio)

            mGeraDescritor(locElementoPagamentoFolhaOrdinaria,
                           "Pagamento de Folha Ordinária",
                           parExercicio, parMes, "pfo")

            glfXml.CriaElemento("pfo:AnoPagamento",
                                parExercicio,
                                locElementoPagamentoFolhaOrdinaria)

            glfXml.CriaElemento("pfo:MesPagamento",
                                parMes,
                                locElementoPagamentoFolhaOrdinaria)

            ' The transaction covers the competence insert and the loop. It is committed after the
            ' loop and rolled back in the Catch.
            SULibrary.modSUSQL.supBeginTrans()
            ' An existing competence for this month and file type is kept. Otherwise a new one is
            ' inserted and the returned code is stored.
            If Not BaixaLogica.ExisteCompetenciaAtual(lDtMesAno,
                                                            BaixaLogica.PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO,
                                                            lcodigoCompetencia) Then
                lcodigoCompetencia = BaixaLogica.InsertBaixaLogica(lDtMesAno,
                                                                   False,
                                                                   BaixaLogica.PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO,
                                                                   False)
            End If
            lCount = 0
            ' The doubled braces survive this first Format as a literal {0}, which the per-row
            ' Format fills. For example, with 250 rows, the third notification ends with "3 de
            ' 250".
            lDescricaoProcessando = String.Format("Gerando arquivo Pagamento Folha Ordinária Agente Público{0}{{0}} de {1}", System.Environment.NewLine, lcsHistorico.Count)

            lcsHistorico.MoveFirst()
            '----------------------------------------------------------------

            While Not lcsHistorico.EOF
                lCount += 1
                zzzNotifica(String.Format(lDescricaoProcessando, lCount))
                ' Any row at all sets this flag, so only an empty result produces the no-movement
                ' message and a False result.
                lGerouMovimento = True

                ' Rows with inSituacaoFuncional below 3 get an agent block with lotação and a
                ' position or function code. All other rows get a pensioner block whose lotação
                ' tags carry the AgentePublico suffix and no position code.
                If lcsHistorico.FieldByName("inSituacaoFuncional").AsInteger < 3 Then
                    locElementoIdentificacao = glfXml.CriaElemento("pfo:IdentificacaoAgentePublico", vbNullString, locElementoPagamentoFolhaOrdinaria)

                    locElementoCpf = glfXml.CriaElemento("pfo:CPF", vbNullString, locElementoIdentificacao)
                    glfXml.CriaAtributo(locElementoCpf, "Tipo", "02")
                    ' The eleven-zero mask left-pads shorter numbers, e.g. "123" becomes
                    ' "00000000123".
                    glfXml.CriaElemento("gen:Numero",
                                        VB6.Format6(lcsHistorico.FieldByName("NrCPF").AsString, "00000000000", 0, 0),
                                        locElementoCpf)

                    glfXml.CriaElemento("pfo:MunicipioLotacao",
                           Municipio,
                           locElementoIdentificacao)

                    glfXml.CriaElemento("pfo:EntidadeLotacao",
                       Entidade,
                       locElementoIdentificacao)

                    ' A tpCargo of "4" writes cdCargo as a function code. Any other value writes
                    ' it as a position code.
                    If lcsHistorico.FieldByName("tpCargo").AsString <> "4" Then
                        glfXml.CriaElemento("pfo:CodigoCargo",
                           lcsHistorico.FieldByName("cdCargo").AsString,
                           locElementoIdentificacao)
                    Else
                        glfXml.CriaElemento("pfo:CodigoFuncao",
                           lcsHistorico.FieldByName("cdCargo").AsString,
                           locElementoIdentificacao)
                    End If
                Else
                    locElementoIdentificacao = glfXml.CriaElemento("pfo:IdentificacaoPensionista", vbNullString, locElementoPagamentoFolhaOrdinaria)

                    locElementoCpf = glfXml.CriaElemento("pfo:CPF", vbNullString, locElementoIdentificacao)
                    glfXml.CriaAtributo(locElementoCpf, "Tipo", "02")
                    glfXml.CriaElemento("gen:Numero",
                                        VB6.Format6(lcsHistorico.FieldByName("NrCPF").AsString, "00000000000", 0, 0),
                                        locElementoCpf)

                    glfXml.CriaElemento("pfo:MunicipioLotacaoAgentePublico",
                           Municipio,
                           locElementoIdentificacao)

                    glfXml.CriaElemento("pfo:EntidadeLotacaoAgentePublico",
                       Entidade,
                       locElementoIdentificacao)
                End If

                ' Only "B" maps to payment form 1, which carries bank, branch and account. Any
                ' other value, including empty, maps to 2 with no bank elements.
                lFormaPagamento = If(lcsHistorico.FieldByName("InPagamentoLiquido").AsString = "B", 1, 2)
                glfXml.CriaElemento("pfo:formaPagamento", lFormaPagamento, locElementoIdentificacao)
                If lFormaPagamento = 1 Then
                    glfXml.CriaElemento("pfo:numeroBanco",
                        lcsHistorico.FieldByName("nrBancoCC").AsString,
                        locElementoIdentificacao)


                    Dim lAgencia As String
                    ' Val reads the leading numeric part and Str6 adds a sign space that Trim
                    ' removes. Leading zeros and trailing text are dropped, e.g. "0123-4" becomes
                    ' "123".
                    lAgencia = Trim(VB6.Str6(Val(lcsHistorico.FieldByName("nrAgenciaCC").AsString)))
                    glfXml.CriaElemento("pfo:agencia",
                        lAgencia,
                        locElementoIdentificacao)

                    lAgencia = Trim(VB6.Str6(Val(lcsHistorico.FieldByName("nrContaCC").AsString)))

                    ' The account number, stripped the same way, is followed by the check digit as
                    ' stored, e.g. "004567" with "8" gives "45678".
                    lContaCorrente = lAgencia & lcsHistorico.FieldByName("dgContaCC").AsString

                    glfXml.CriaElemento("pfo:ContaCorrente",
                        lContaCorrente,
                        locElementoIdentificacao)
                End If

                '*- Gerar o bloco de valores
                locElementoValores = glfXml.CriaElemento("pfo:Valores", vbNullString, locElementoIdentificacao)

                ' Both amounts are reset for each row, so the column that does not match the
                ' payment form is written as a formatted zero.
                lValorPagoContaCorrente = 0
                lValorPagoOutrasFormas = 0

                If lFormaPagamento = 1 Then
                    ' The paid amount is net pay plus monthly vacation plus Vl1381, plus the
                    ' vacation discount only when monthly vacation is zero. For example, with net
                    ' 1000, vacation 0, Vl1381 50 and discount 200 the total is 1250. With
                    ' vacation 300 it is 1350 and the discount is ignored.
                    lValorPagoContaCorrente = lcsHistorico.FieldByName("VlrLiquido").AsCurrency _
                                                + lcsHistorico.FieldByName("vlMensalFerias").AsCurrency _
                                                + If(IsNull(lcsHistorico.FieldByName("Vl1381").AsCurrency), 0, lcsHistorico.FieldByName("Vl1381").AsCurrency) _
                                                + If(lcsHistorico.FieldByName("vlMensalFerias").AsCurrency = 0, lcsHistorico.FieldByName("vlVerbaLiqFerias_Desconto").AsCurrency, 0)
                Else
                    lValorPagoOutrasFormas = lcsHistorico.FieldByName("VlrLiquido").AsCurrency _
                    + lcsHistorico.FieldByName("vlMensalFerias").AsCurrency _
                    + If(IsNull(lcsHistorico.FieldByName("Vl1381").AsCurrency), 0, lcsHistorico.FieldByName("Vl1381").AsCurrency) _
                    + If(lcsHistorico.FieldByName("vlMensalFerias").AsCurrency = 0, lcsHistorico.FieldByName("vlVerbaLiqFerias_Desconto").AsCurrency, 0)
                End If
                glfXml.CriaElemento("pfo:valorPagoContaCorrente",
                    zzzFormataValor(lValorPagoContaCorrente),
                    locElementoValores)

                glfXml.CriaElemento("pfo:valorPagoOutrasFormas",
                    zzzFormataValor(lValorPagoOutrasFormas),
                    locElementoValores)

                lcsHistorico.MoveNext()
            End While

            ' The container is released before the commit, once every row has been written to the
            ' document.
            lcsHistorico = Nothing
            SULibrary.modSUSQL.supCommitTrans()
            ' The success message also goes through AddCriticaImpeditiva, so callers see both
            ' outcomes in the same critique list.
            If lGerouMovimento Then
                Critica.AddCriticaImpeditiva(Critica.PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO, "Arquivo gerado com sucesso na pasta " & Me.Diretorio)
                lSucesso = True
            Else
                Critica.AddCriticaImpeditiva(Critica.PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO, "Não houve movimentação no período.")
                lSucesso = False
            End If
            mGeraArquivoPagamentoFolhaOrdinariaAgentePublico = lSucesso
        Catch ex As Exception
            ' Any exception after the transaction opens undoes the competence insert. The result
            ' is False and the message comes from Err, which reflects the caught exception.
            SULibrary.modSUSQL.supRollback()
            mGeraArquivoPagamentoFolhaOrdinariaAgentePublico = False
            VB6.MsgBox6(Err.Description, MsgBoxStyle.OkOnly, Nothing)
        End Try
' This label is the target of the early exits, which leave the result False as set before the
' jump.
Erro:
    End Function
#End Region


    Public Property Diretorio() As String
        Get
            ' The getter returns the stored value. The setter guarantees a trailing backslash,
            ' e.g. "Saida" is stored as "Saida\", which the success message then shows.
            diretorio = glfDiretorio
        End Get
        Set(ByVal Value As String)
            If VB.Right(Value, 1) <> "\" Then Value = Value & "\"
            glfDiretorio = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property Entidade() As Integer
        Get
            ' The entity number is written into the lotação element of every identification block.
            Entidade = glfEntidade
        End Get
        Set(ByVal Value As Integer)
            glfEntidade = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property Municipio() As String
        Get
            ' The municipality is written into the lotação element of every identification block,
            ' for agents and pensioners alike.
            Municipio = glfMunicipio
        End Get
        Set(ByVal Value As String)
            glfMunicipio = Value
        End Set
    End Property


    Public Property Organograma() As Short
        Get
            ' Organograma and Nivel are passed to the payment SQL and restrict which rows are
            ' loaded.
            Organograma = glfCdOrganograma
        End Get
        Set(ByVal Value As Short)
            glfCdOrganograma = Value
        End Set
    End Property

    Public Property Nivel() As Short
        Get
            Nivel = glfNivel
        End Get
        Set(ByVal Value As Short)
            glfNivel = Value
        End Set
    End Property
    '------------------------------------------------------------------------------------

    Public Property Critica() As clsCriticasSP
        Get
            ' Critica collects the messages raised here, both blocking and informative. It must be
            ' set before any generating method runs, or the first call on it fails with a null
            ' reference.
            Critica = glfCritica
        End Get
        Set
            glfCritica = Value
        End Set
    End Property

    '---------------------------------------------------
    Public Property BaixaLogica() As clsBaixaLogicaSP
        Get
            ' BaixaLogica decides whether a file may be generated, whether each history entry is
            ' written, and which competence and data rows are recorded.
            BaixaLogica = glfBaixaLogica
        End Get
        Set
            glfBaixaLogica = Value
        End Set
    End Property

    Public Property EmpresaAgrupada() As clsEmpresaAgrupada
        Get
            ' EmpresaAgrupada supplies the SQL text for both queries and the single-company check
            ' used by ConcatenaEmpresaCargo.
            EmpresaAgrupada = glfEmpresaAgrupada
        End Get
        Set(ByVal Value As clsEmpresaAgrupada)
            glfEmpresaAgrupada = Value
        End Set
    End Property

End Class
