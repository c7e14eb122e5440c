' Builds the FichaFinanceira XML export of payroll entries and holds helpers that write the
' validation report. FunGeraFichaFinanceira runs only when RelatorioCriticas_FichaFinanceira
' returns True. It then resolves the organogram mask, may build a temporary work table of selected
' employees, and queries financial entries with their person, verba, TCE mapping and incidence
' data for the chosen period range. It writes one ElemFichaFinanceira element per row. The loop
' yields with DoEvents so that the cancel button can set glfCancela, and a cancelled run saves
' nothing.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Xml

Partial Public Class clrGeraArquivoTCERO
    Inherits SULibrary.SUControlador

    Public Sub FunGeraFichaFinanceira()

        If (RelatorioCriticas_FichaFinanceira()) Then

            ' On desktop the output path is forced into the Dir1 folder. Otherwise whatever text
            ' is already in mskNomeArquivoPessaolXML is used as the file path.
            If supAmbienteDesktop() Then
                mskNomeArquivoPessaolXML.Text = Dir1.Path & "\FichaFinanceira.xml"
            End If

            ' A code of zero means no organogram was chosen, so the main one is substituted before
            ' the mask lookup and Monta_Lotacao use it.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            'Define a máscara do Organograma
            glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            Dim nrNivel As Short

            ' Takes the deeper of the two levels, e.g. totalization 3 and page break 2 gives 3.
            ' When they are equal, the page-break value is the same number.
            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                nrNivel = dadosSelecaoFuncionario.nrNivelTotalizacao
            Else
                nrNivel = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If

            'Obtém o tamanho da máscara
            glfTamanhoMascara = 0
            ' When both levels are 0, glfTamanhoMascara stays 0. Otherwise it is the length of the
            ' lotação string built down to that level.
            If nrNivel > 0 Then
                glfTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, nrNivel))
            End If

            Dim strNmTabelaWork As Object = "Funcionario"
            ' A work table is needed when the selection's end month differs from the reference
            ' month, or when the cedência or função filter is on. Otherwise the selection runs
            ' directly against Funcionario.
            If CBool(VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The table name comes from the seconds since midnight, padded to six digits, e.g.
                ' Timer 3725.4 gives "Work003725".
                strNmTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(strNmTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            ' glfDtMovimento holds only the year of the start period. The rescission filter uses
            ' it to keep employees dismissed in that year or later.
            glfDtMovimento = Year(CType(mskPeriodo.FormattedText, Date))

            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            'Define a máscara do Organograma
            glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            Dim C As String
            C = ""
            C = C + "  FROM Funcionario , Pessoa                                                 "
            C = C + "  WHERE Funcionario.CdPessoa = Pessoa.CdPessoa                            "
            C = C + String.Format("  AND (dtRescisao is null or Year(dtRescisao) >= {0})  ", glfDtMovimento)
            C = C + funSQLSelecao(strNmTabelaWork, dadosSelecaoFuncionario)
            If strNmTabelaWork <> "Funcionario" Then
                C = subTabWorkFuncionarioSubstituicao(strNmTabelaWork, C)
            End If

            ' Builds the statement that is actually run: one row per FICHAFINANCEIRA entry,
            ' ordered by name. The LEFT JOINs keep entries that have no TCE mapping or no
            ' incidence row, with nulls in those columns.
            C = ""
            C = C + " SELECT                                                                                                               "
            C = C + "  PESSOA.nmPessoa,                                                                                                    "
            C = C + "  PESSOA.NrCpf,                                                                                                       "
            C = C + "  Ficha.vlMensal,                                                                                                     "
            C = C + "  Ficha.vlComplemento,                                                                                                "
            C = C + "  Ficha.qtMensal,                                                                                                     "
            C = C + "  Ficha.qtIntegral,                                                                                                   "
            C = C + "  Ficha.dtCompetencia,                                                                                                   "
            C = C + "  VTC.CdVerba AS CODIGODAVERBAPARAOTCE,                                                                               "
            C = C + "  VERBA.CdVerba,                                                                                                      "
            C = C + "  Verba.DsVerba,                                                                                                      "
            C = C + "  VTC.CdCategoria,                                                                                                    "
            C = C + "  X.CdNatureza,                                                                                                     "
            ' COALESCE turns a missing incidence row into 'x', so the later test for '+' yields
            ' "N" instead of comparing against a null.
            C = C + "  COALESCE(INCIDEIRRF.inOperacao,'x') AS IRRF,                                                                                      "
            C = C + "  COALESCE(INCIDEPREV.inOperacao,'x') AS PREV,                                                                                      "
            C = C + "  X.NrLeiVerba as LEIVERBA"
            C = C + " FROM                                                                                                                 "
            C = C + "  FICHAFINANCEIRA FICHA                                                                                               "
            C = C + "     INNER JOIN FUNCIONARIO FUNC ON (FUNC.cdMatricula=FICHA.cdMatricula AND FUNC.SqContrato=FICHA.sqContrato)         "
            C = C + "     INNER JOIN PESSOA ON (FUNC.CdPessoa=PESSOA.CdPessoa)                                                             "
            C = C + "     INNER JOIN VERBA ON (FICHA.cdVerba=VERBA.CdVerba)                                                                "
            ' Each entity verba is mapped to its TCE verba through PELDEVEXVerbasGPTC. An unmapped
            ' verba leaves CODIGODAVERBAPARAOTCE, CdCategoria, CdNatureza and LEIVERBA null.
            C = C + "     LEFT JOIN PELDEVEXVerbasGPTC X ON (X.CdVerbaGP=VERBA.CdVerba)                                                        "
            C = C + "     LEFT JOIN PELDEVEXVerbas VTC ON (X.CDVerbaTC=VTC.CdVerba)                                                            "
            C = C + "     LEFT JOIN VERBAINCIDENCIA INCIDEIRRF ON (INCIDEIRRF.cdIncidencia=3120 AND INCIDEIRRF.cdVerba=VERBA.CdVerba)      "
            C = C + "     LEFT JOIN VERBAINCIDENCIA INCIDEPREV ON (INCIDEPREV.cdIncidencia=3123 AND INCIDEPREV.cdVerba=VERBA.CdVerba)      "
            C = C + "                                                                                                                      "
            ' The range runs from day 01 of the mskPeriodo month to day 01 of the mskPeriodoAte
            ' month. Each is reformatted to month/day/year inside # delimiters for the date
            ' literal, e.g. period 03/yyyy becomes 01/03/yyyy, then 03/01/yyyy.
            C = C + String.Format(" WHERE FICHA.dtCompetencia BETWEEN #{0}#                                                                                ", VB6Methods.Format6(String.Format("01/{0}", mskPeriodo.FormattedText), "MM/DD/YYYY", 0, 0))
            C = C + String.Format(" AND #{0}#                                                                                ", VB6Methods.Format6(String.Format("01/{0}", mskPeriodoAte.FormattedText), "MM/DD/YYYY", 0, 0))
            C = C + String.Format("  and (dtRescisao is null or Year(dtRescisao) >= {0})  ", glfDtMovimento)
            C = C + funSQLSelecao(strNmTabelaWork, dadosSelecaoFuncionario)
            ' funSQLSelecao writes its conditions against Funcionario or the work table. Both
            ' prefixes are rewritten to FUNC, the alias this query gives the employee table.
            C = Replace(C, "Funcionario.", "FUNC.")
            C = Replace(C, strNmTabelaWork & ".", "FUNC.")
            C = C + "                                                                                                                      "
            C = C + " ORDER BY nmPessoa                                                                                                    "

            ' If the recordset cannot be opened, control goes to the Exit Sub below with the
            ' toolbar and cursor untouched.
            If supCreateRecordset(C, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supCreateOpenRecordset, glbPlataforma, snpFuncionario) <> False Then

                ' An empty result is reported and the cursor restored. The toolbar has not been
                ' disabled yet, so there is nothing else to undo.
                If snpFuncionario.EOF Then
                    supSMsgBox("Não Existem Dados para Geração do FichaFinanceira.xml", MsgBoxStyle.Exclamation)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                Dim dtUltimoDiaMes As Date
                Dim dtPrimeiroDiaAno As Date
                dtUltimoDiaMes = RetornaUltimoDiaMes(VB6Methods.CDate6("01/" & mskPeriodo.FormattedText))
                dtPrimeiroDiaAno = VB6Methods.CDate6("01/01/" & Year(dtUltimoDiaMes))
                Dim rein As String = mskCdEntidade.Text

                Dim xml As New clsXML

                If supAmbienteDesktop() Then
                    pnlAviso.Caption = "Aguarde...Gerando Arquivo FichaFinanceira.xml"
                End If

                ' Locks the toolbar and shows the cancel button. glfCancela is cleared first so a
                ' cancel from an earlier run cannot stop this one.
                HabilitaBarraBotoes(False)

                If supAmbienteDesktop() Then
                    pnlAviso.Visible = True
                End If
                cmdCancelaProcesso.Visible = True
                glfCancela = False

                VB6Methods.DoEvents6()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                xml.CriaDocumento()
                xml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""UTF-8"" standalone=""yes""")
                Dim no_entidade As System.Xml.XmlElement
                ' no_entidade is reassigned for every element created, so NO_PAI keeps the root so
                ' that each record can be attached to it.
                no_entidade = xml.CriaElemento("FichaFinanceira", Nothing, Nothing)

                Dim NO_PAI As System.Xml.XmlElement
                NO_PAI = no_entidade

                ' Ends at end of data or as soon as the cancel handler sets glfCancela during one
                ' of the DoEvents calls.
                While Not snpFuncionario.EOF And Not glfCancela

                    VB6Methods.DoEvents6()
                    ' After the first field is created, no_entidade points at that field. Each
                    ' later call passes its ParentNode, which is the record element, so all fields
                    ' end up as siblings inside ElemFichaFinanceira.
                    no_entidade = xml.CriaElemento("ElemFichaFinanceira", Nothing, NO_PAI)

                    ' The entity code is padded to four digits, e.g. 7 becomes "0007".
                    no_entidade = xml.CriaElemento("ficCodigoEntidade", VB6Methods.Format6(mskCdEntidade.Text, "0000", 0, 0), no_entidade)
                    ' Uses the year and month of DtCompetencia with the day fixed at 01, in
                    ' year-month-day order.
                    no_entidade = xml.CriaElemento("ficMesAnoMovimento", VB6Methods.Format6(snpFuncionario("DtCompetencia").Value, "yyyy", 0, 0) & "-" & VB6Methods.Format6(snpFuncionario("DtCompetencia").Value, "mm", 0, 0) & "-01", no_entidade.ParentNode)
                    no_entidade = xml.CriaElemento("ficNome", snpFuncionario("NmPessoa").Value, no_entidade.ParentNode)
                    ' The CPF is left-padded to 11 digits, e.g. 1234567890 becomes "01234567890".
                    no_entidade = xml.CriaElemento("ficCpf", VB6Methods.Format6(snpFuncionario("nrCPF").Value, "00000000000", 0, 0), no_entidade.ParentNode)

                    ' Formats the value with two decimals, then swaps the comma decimal separator
                    ' for a dot, e.g. 1234.5 becomes "1234.50".
                    no_entidade = xml.CriaElemento("ficValorVerba", Replace(VB6Methods.Format6(CStr(snpFuncionario("vlMensal").Value), "0.00", 0, 0), ",", "."), no_entidade.ParentNode)
                    ' At least two integer digits and two decimals, e.g. 2.5 becomes "02.50" and
                    ' 120 becomes "120.00".
                    no_entidade = xml.CriaElemento("ficQuantidadeVerba", Replace(Val(snpFuncionario("qtMensal").Value).ToString("00.00"), ",", "."), no_entidade.ParentNode)
                    no_entidade = xml.CriaElemento("ficCodigoVerbaTCE", If(IsNull(snpFuncionario("CODIGODAVERBAPARAOTCE").Value) = True, "", snpFuncionario("CODIGODAVERBAPARAOTCE").Value), no_entidade.ParentNode)
                    no_entidade = xml.CriaElemento("ficCodigoVerbaEntidade", snpFuncionario("cdVerba").Value, no_entidade.ParentNode)
                    no_entidade = xml.CriaElemento("ficDescricaoVerbaEntidade", snpFuncionario("DsVerba").Value, no_entidade.ParentNode)
                    ' A null category gives an empty string, "N" is sent as "I", and any other
                    ' category passes through unchanged.
                    no_entidade = xml.CriaElemento("ficTipoVerba", If(IsNull(snpFuncionario("CdCategoria").Value) = False, If(snpFuncionario("CdCategoria").Value = "N", "I", snpFuncionario("CdCategoria").Value), ""), no_entidade.ParentNode)
                    ' Only '+' counts as incidence. '-' and the 'x' placeholder both give "N".
                    no_entidade = xml.CriaElemento("ficIncidenciaIRRF", If(snpFuncionario("IRRF").Value = "+", "S", "N"), no_entidade.ParentNode)
                    no_entidade = xml.CriaElemento("ficIncidenciaPrevidencia", If(snpFuncionario("PREV").Value = "+", "S", "N"), no_entidade.ParentNode)
                    no_entidade = xml.CriaElemento("ficRemuneracaoIndenizacao", If(IsNull(snpFuncionario("CdNatureza").Value) = True, "", snpFuncionario("CdNatureza").Value), no_entidade.ParentNode)
                    no_entidade = xml.CriaElemento("ficNumeroLei", If(IsNull(snpFuncionario("LEIVERBA").Value) = True, "", Trim(snpFuncionario("LEIVERBA").Value)), no_entidade.ParentNode)

                    snpFuncionario.MoveNext()
                End While

                ' The work table is dropped whether the loop finished or was cancelled, and before
                ' the file is written.
                If strNmTabelaWork <> "Funcionario" Then
                    Call subTabWorkFuncionarioDelecao(strNmTabelaWork)
                End If
                VB6Methods.DoEvents6()

                ' On success the UI is restored here and the method exits, so the restore block
                ' below runs only after a cancel.
                If Not glfCancela Then

                    xml.SalvaDocumento(mskNomeArquivoPessaolXML.Text)
                    xml.DestroiDocumento()
                    xml = Nothing

                    supSMsgBox("Arquivo FichaFinanceira.xml gerado com sucesso!", MsgBoxStyle.Information)

                    If supAmbienteDesktop() Then
                        pnlAviso.Visible = False
                    End If
                    cmdCancelaProcesso.Visible = False
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Call HabilitaBarraBotoes(True)
                    Exit Sub

                ElseIf glfCancela Then

                    ' A cancelled document is discarded without saving. The flag is reset so the
                    ' next run starts clear.
                    xml.DestroiDocumento()
                    xml = Nothing
                    glfCancela = False
                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                If supAmbienteDesktop() Then
                    pnlAviso.Visible = False
                End If
                cmdCancelaProcesso.Visible = False
                Call HabilitaBarraBotoes(True)

            Else

                Exit Sub

            End If

        End If

    End Sub
    ''' <summary>
    ''' Keeps only the characters matching [0-9], in order, e.g. "123.456-78" gives "12345678". An
    ''' empty input gives "".
    ''' </summary>
    Private Function GetNumbers(ByVal Value As String) As String

        GetNumbers = ""

        For i As Integer = 1 To VB6Methods.Len6(Value)
            If Mid(Value, i, 1) Like "[0-9]" Then GetNumbers = GetNumbers & Mid(Value, i, 1)
        Next

    End Function

    ''' <summary>
    ''' Loads report parameter set 179 and opens the report with a header of &lt;@…@&gt; tokens:
    ''' company name, title, start period, an empty field and &lt;NP&gt;. The return value is
    ''' supInicializaRelatorio's result.
    ''' </summary>
    Private Function RelatorioCriticas_Init() As Boolean
        Global.AS.Comum.modXLIB.glbNovoParametrosRelatorio.Carrega(179)
        Global.AS.Comum.modXLIB.glbNovoParametrosRelatorio.inOrientacao = 2 'Paisagem
        Return supInicializaRelatorio(0, "<@" & glbNomeEmpresa & "@><@Validações TCE-RO@><@" & mskPeriodo.FormattedText & "@><@" & "@><NP>", Nothing)
    End Function

    ''' <summary>
    ''' Checks that each of the three PELDEVEX mapping tables has at least one row, and prints one
    ''' warning line per empty table. Only the presence of any row is tested, not its contents. An
    ''' exception skips the remaining checks and is passed to supTrataErro.
    ''' </summary>
    Private Sub RelatorioCriticas_ValidarDeParas()

        Dim Mensagem As String

        Try

            Dim snpDeParaTemp As DAORecordset

            snpDeParaTemp = ExecSQL(" SELECT 1 FROM PELDEVEXCargoRegimeJuridico ")

            If snpDeParaTemp.EOF Then
                Mensagem = "Regime Jurídico não parametrizado para o PELDEVEX  "
                supImprimeLinha(Mensagem, "")
            End If

            snpDeParaTemp = ExecSQL(" SELECT 1 FROM PELDEVEXVerbasGPTC ")

            If snpDeParaTemp.EOF Then
                Mensagem = "Verbas não parametrizadas para o PELDEVEX"
                supImprimeLinha(Mensagem, "")
            End If

            snpDeParaTemp = ExecSQL(" SELECT 1 FROM PELDEVEXSituacaoContrato  ")

            If snpDeParaTemp.EOF Then
                Mensagem = "Situação de Contrato não parametrizado para o PELDEVEX"
                supImprimeLinha(Mensagem, "")
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing when the recordset cannot be opened. The .EOF test in
    ''' RelatorioCriticas_ValidarDeParas then throws and lands in its Catch.
    ''' </summary>
    Private Function ExecSQL(ByVal Sql As String) As DAORecordset

        Dim snpTmp As DAORecordset

        If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supCreateOpenRecordset, glbPlataforma, snpTmp) <> False Then
            ExecSQL = snpTmp
        End If

    End Function

    ''' <summary>
    ''' Closes the report opened by RelatorioCriticas_Init. A failure is reported through
    ''' supTrataErro and not rethrown.
    ''' </summary>
    Private Sub RelatorioCriticas_Finalize()
        Try
            supFinalizaRelatorio(Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
