' Fills in the value of one printed form field at a time: each routine reads the field code from
' the current row of snpConfiguracaoFormulario and either places the result in the module-level
' locvlCampo (numbers), locDsConstante (text) or locdtCampo (dates), or, for payment-order
' document fields, writes rows straight into NotaAImprimir. MontaCredor reads the creditor rows
' already positioned in snpFornecedor and snpCtaCorrenteFornecedor plus creditor address values
' held in module state. MontaDadosOperador describes the logged-in user, and funMontaDadosOP runs
' its own query. The configuration row, and for creditor fields the creditor recordsets, must be
' positioned before each call; a code a routine does not handle leaves the module-level values as
' they were.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Module modImpNota

    ''' <summary>
    ''' Maps creditor field codes 150 to 175 to values of the current creditor;
    ''' parTamanhoCampoFormulario is the printed width and is used only to trim the account number
    ''' of code 154. Returns True on every path, so the result never tells whether a value was
    ''' found.
    ''' </summary>
    Public Function MontaCredor(ByVal parTamanhoCampoFormulario As Short) As Boolean

        Dim lcnrContaCorrente As Short

        ' A movement with creditor code 0 has no creditor, so the field keeps its previous value
        ' and the call still succeeds.
        If snpMovimento("cdFornecedor").Value = 0 Then
            MontaCredor = True
            Exit Function
        End If

        ' With no matching creditor row, only the name field (151) gets a placeholder text; every
        ' other creditor code keeps its previous value.
        If snpFornecedor.EOF Then
            If snpConfiguracaoFormulario("cdCampoGerador").Value = 151 Then
                locDsConstante = "Credor não cadastrado"
            End If
            MontaCredor = True
            Exit Function
        End If

        ' Codes 150, 152 and 161 yield a number in locvlCampo; the others yield text in
        ' locDsConstante.
        If snpConfiguracaoFormulario("cdCampoGerador").Value = 150 Then
            locvlCampo = snpFornecedor("cdFornecedor").Value
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 151 Then
            locDsConstante = snpFornecedor("nmFornecedor").Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 152 Then
            ' Without a bank account row for the creditor, the bank code is left unchanged.
            If snpCtaCorrenteFornecedor.EOF Then

            Else
                locvlCampo = snpCtaCorrenteFornecedor("cdBanco").Value
            End If

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 153 Then
            ' Agency number, then "-" and the check digit only when the digit is not blank: agency
            ' 1234 with digit 5 gives "1234-5", with an empty digit just "1234".
            locDsConstante = FunObterCampoConsultaContaCorrenteCredor("cdAgencia") & _
            If(String.IsNullOrWhiteSpace(FunObterCampoConsultaContaCorrenteCredor("dgAgencia")), "", "-" & FunObterCampoConsultaContaCorrenteCredor("dgAgencia"))

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 154 Then
            If snpCtaCorrenteFornecedor.EOF Then
            Else
                ' Looks up how many digits the creditor's bank uses for account numbers; the last
                ' argument is 0, and when the length is not positive the account number is used as
                ' stored.
                lcnrContaCorrente = supValorSQL("SELECT nrTamanhoContaCorrente FROM Banco " & _
                        "WHERE cdBanco = " & snpCtaCorrenteFornecedor("cdBanco").Value, TipoParametro.Tipo9, glbDataBaseCPODBC, "nrTamanhoContaCorrente", 0)
                If lcnrContaCorrente > 0 Then
                    ' Zero-pads the account number to the bank's length: with length 8, account
                    ' 12345 becomes "00012345".
                    locDsConstante = VB6Methods.Format6(snpCtaCorrenteFornecedor("cdContaCorrente").Value, VB6Methods.String6(lcnrContaCorrente, "0"), 0, 0)
                Else
                    locDsConstante = snpCtaCorrenteFornecedor("cdContaCorrente").Value
                End If
                If Trim(snpCtaCorrenteFornecedor("dgContaCorrente").Value) <> "" Then
                    locDsConstante = locDsConstante & "-" & snpCtaCorrenteFornecedor("dgContaCorrente").Value
                End If
                ' Keeps the rightmost characters so the check digit survives when the text is
                ' wider than the field: "00012345-7" in a field of 8 prints as "012345-7".
                locDsConstante = Right(locDsConstante, parTamanhoCampoFormulario)
            End If

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 155 Then
            ' Type 1 creditors get 11 digits under "&&&.&&&.&&&-&&", e.g. 12345678901 gives
            ' "123.456.789-01"; type 2 get 14 digits under "&&.&&&.&&&/&&&&-&&"; other types print
            ' the state registration. The inner Format6 zero-pads first, so leading zeros lost in
            ' the numeric value come back before the mask adds separators.
            If snpFornecedor("idTipoFornecedor").Value = 1 Then
                locDsConstante = VB6Methods.Format6(VB6Methods.Format6(snpFornecedor("nrCGCCPF").Value, "00000000000", 0, 0), "&&&.&&&.&&&-&&", 0, 0)
            ElseIf snpFornecedor("idTipoFornecedor").Value = 2 Then
                locDsConstante = VB6Methods.Format6(VB6Methods.Format6(snpFornecedor("nrCGCCPF").Value, "00000000000000", 0, 0), "&&.&&&.&&&/&&&&-&&", 0, 0)
            Else
                ' An empty registration is replaced with a single space.
                locDsConstante = If(snpFornecedor("nrInscricaoEstadual").Value = "", " ", snpFornecedor("nrInscricaoEstadual").Value)
            End If

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 156 Then
            locDsConstante = snpFornecedor("nrTelefone").Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 157 Then
            ' Codes 157, 158, 159, 161, 168, 169 and 174 copy values already held in module state
            ' instead of reading snpFornecedor.
            locDsConstante = locDsEndereco.Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 158 Then
            locDsConstante = locCidadeCredor.Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 159 Then
            locDsConstante = locUFCredor.Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 160 Then
            locDsConstante = snpFornecedor("nrInscricaoEstadual").Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 161 Then
            locvlCampo = locCepCredor

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 162 Then
            locDsConstante = FunObterCampoConsultaContaCorrenteCredor("nmBanco")

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 163 Then
            locDsConstante = FunObterCampoConsultaContaCorrenteCredor("nmAgencia")

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 164 Then
            locDsConstante = snpFornecedor("EdInternet").Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 165 Then
            locDsConstante = snpFornecedor("nmFantasia").Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 166 Then
            locDsConstante = snpFornecedor("nrFaxTelex").Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 167 Then
            ' The municipal registration is printed only for type 2 creditors; for others
            ' locDsConstante keeps its earlier value.
            If snpFornecedor("idTipoFornecedor").Value = 2 Then
                locDsConstante = snpFornecedor("nrInscricaoMunicipal").Value
            End If

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 168 Then
            locDsConstante = locNrEndereco.Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 169 Then
            locDsConstante = locDsBairro.Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 170 Then
            ' Codes 170 and 171 are filled only when the stored number is positive, padded to 11
            ' digits with "-" before the last one: 1234567890 becomes "01234567890" and then
            ' "0123456789-0".
            If snpFornecedor("nrPIS").Value > 0 Then
                locDsConstante = VB6Methods.Format6(VB6Methods.Format6(snpFornecedor("nrPIS").Value, "00000000000", 0, 0), "&&&&&&&&&&-&", 0, 0)
            End If

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 171 Then
            If snpFornecedor("cdCI").Value > 0 Then
                locDsConstante = VB6Methods.Format6(VB6Methods.Format6(snpFornecedor("cdCI").Value, "00000000000", 0, 0), "&&&&&&&&&&-&", 0, 0)
            End If

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 172 Then
            locDsConstante = snpFornecedor("cdGrupoCboCargo").Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 173 Then
            locDsConstante = snpFornecedor("cdCboCargo").Value

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 174 Then
            locDsConstante = locdsEnderecoCredor

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 175 Then
            locDsConstante = FunObterCampoConsultaContaCorrenteCredor("dsTipoContaCorrente")

        End If

        MontaCredor = True

    End Function

    ''' <summary>
    ''' Codes 901 to 905 describe the user running the program (glbCdUsuario); always returns True.
    ''' </summary>
    Public Function MontaDadosOperador() As Boolean

        If snpConfiguracaoFormulario("cdCampoGerador").Value = 901 Then
            ' The user code itself is the value, and the text is set to a single space.
            locvlCampo = glbCdUsuario
            locDsConstante = " "

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 902 Then
            locvlCampo = 0
            ' Codes 902 to 904 clear the number and ask funBuscaDadosOperador for item 1, 2 or 3
            ' of the user's data.
            locDsConstante = funBuscaDadosOperador(1, glbCdUsuario, False)

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 903 Then
            locvlCampo = 0
            locDsConstante = funBuscaDadosOperador(2, glbCdUsuario, False)

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 904 Then
            locvlCampo = 0
            locDsConstante = funBuscaDadosOperador(3, glbCdUsuario, False)

        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 905 Then
            locvlCampo = 0
            ' Item 4 is zero-padded to 11 digits and masked the same way as a type 1 creditor
            ' document.
            locDsConstante = VB6Methods.Format6(VB6Methods.Format6(funBuscaDadosOperador(4, glbCdUsuario, False), "00000000000", 0, 0), "&&&.&&&.&&&-&&", 0, 0)

        End If

        MontaDadosOperador = True

    End Function

    ''' <summary>
    ''' Handles liquidation-document field codes 850 to 863 for one payment order item. Returns True
    ''' whenever the query runs, whatever happens afterwards, and False only when the query fails.
    ''' </summary>
    Private Function funMontaDadosOP(ByVal paridFormulario As Short, ByVal parCdUnidadeGestora As Short, _
                                    ByVal parNrOrdemPagto As Integer, _
                                    ByVal parDtAnoEmissao As Short, _
                                    ByVal parnrEmpenho As String, ByVal parnrSequenciaSubEmpenho As Short _
                                    ) As Boolean

        Dim lcpaDocumentoLiquidacao As VBLibrary.DAORecordset
        Dim lcsql As String

        ' Pairs each payment-order item with its commitment (Empenho) and, through left joins,
        ' with its liquidation document and that document's CST description, so items without a
        ' document still come back, with null document columns.
        lcsql = "SELECT Empenho.dtEmissaoEmpenho,"
        lcsql = lcsql & " PA_DocumentoLiquidacao.tpDocumento, PA_DocumentoLiquidacao.nrSerie, PA_DocumentoLiquidacao.nrDocumento,"
        lcsql = lcsql & " PA_DocumentoLiquidacao.dtEmissaoDocto, PA_DocumentoLiquidacao.cdPessoa, PA_DocumentoLiquidacao.nmPessoa,"
        lcsql = lcsql & " PA_DocumentoLiquidacao.vlDocumento, PA_DocumentoLiquidacao.vlICMSDestacado, PA_DocumentoLiquidacao.vlICMSRetido,"
        lcsql = lcsql & " PA_DocumentoLiquidacao.nrSerieSeloSEFA, PA_DocumentoLiquidacao.nrSeloSEFA, PA_DocumentoLiquidacao.cdCST,"
        lcsql = lcsql & " PA_CSTMercadoria.dsCST"
        lcsql = lcsql & " FROM Empenho, ItensOrdemPagamento"
        ' The document and CST tables live in other databases whose names are built from
        ' glbPrefixoSql, a fixed tag and glbExercicio, so the working year selects the database.
        lcsql = lcsql & " LEFT JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DOCUMENTO_LIQUIDACAO PA_DocumentoLiquidacao on (PA_DocumentoLiquidacao.cdUnidadeGestora = ITENSORDEMPAGAMENTO.cdUnidadeGestora"
        lcsql = lcsql & "      and PA_DocumentoLiquidacao.dtAnoEmissao = ITENSORDEMPAGAMENTO.dtAnoEmissao and PA_DocumentoLiquidacao.nrEmpenho = ITENSORDEMPAGAMENTO.nrEmpenho"
        lcsql = lcsql & "      AND PA_DocumentoLiquidacao.nrSequencia = ItensOrdemPagamento.nrSequenciaSistema"
        lcsql = lcsql & "      and PA_DocumentoLiquidacao.nrSequenciaSubempenho = ITENSORDEMPAGAMENTO.nrSequenciaSubempenho)"
        lcsql = lcsql & " LEFT JOIN " & glbPrefixoSql & "CPI" & glbExercicio & ".dbo.PA_CSTMercadoria PA_CSTMercadoria ON (PA_CSTMercadoria.cdCST = PA_DocumentoLiquidacao.cdCST)"
        lcsql = lcsql & " WHERE ItensOrdemPagamento.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        lcsql = lcsql & "   AND ItensOrdemPagamento.dtAnoEmissao = Empenho.dtAnoEmissao"
        lcsql = lcsql & "   AND ItensOrdemPagamento.nrEmpenho = Empenho.nrEmpenho"
        ' Numeric parameters are concatenated straight into the SQL; only the commitment number
        ' passes through funSQLAjustaString.
        lcsql = lcsql & "   AND ItensOrdemPagamento.cdUnidadeGestora = " & parCdUnidadeGestora
        lcsql = lcsql & "   AND ItensOrdemPagamento.nrOrdemPagto = " & parNrOrdemPagto
        lcsql = lcsql & "   AND ItensOrdemPagamento.nrSequenciaSubempenho = " & parnrSequenciaSubEmpenho
        lcsql = lcsql & "   AND Empenho.dtAnoEmissao = " & parDtAnoEmissao
        lcsql = lcsql & "   AND Empenho.nrEmpenho = " & funSQLAjustaString(parnrEmpenho)

        If supConsultaSQL(lcsql, 0, glbDatabaseMvtoODBC, lcpaDocumentoLiquidacao) Then

            If Not lcpaDocumentoLiquidacao.EOF Then
                ' Output rows go to the NotaAImprimir table through this container, not to the
                ' module-level values.
                Dim snpNotaAImprimir As New clsContainerDB
                snpNotaAImprimir.Inicializar("NotaAImprimir", enuBancoFinanceira.SIGEFCPODBC, TipoParametro.Tipo9)
                ' The counter restarts on each call and becomes the page number of each written
                ' row: the first document prints on page 0, the second on page 1, and so on.
                locContadorPaginas = 0
                Do While Not lcpaDocumentoLiquidacao.EOF

                    ' Rows with no document (null tpDocumento) are skipped and do not advance the
                    ' page, except under code 850, which needs only the commitment date.
                    If IsNull(lcpaDocumentoLiquidacao("tpDocumento").Value) = False Or snpConfiguracaoFormulario("cdCampoGerador").Value = 850 Then
                        snpNotaAImprimir("idFormularioGerador").AsInteger = paridFormulario
                        snpNotaAImprimir("cdUnidadeGestora").AsInteger = parCdUnidadeGestora
                        ' Year and sub-commitment are stored as 0 and the commitment column holds
                        ' the payment order number, so these rows are keyed by order rather than
                        ' by commitment.
                        snpNotaAImprimir("dtAnoEmissao").AsInteger = 0
                        snpNotaAImprimir("nrEmpenho").AsString = parNrOrdemPagto
                        snpNotaAImprimir("nrSequenciaSubEmpenho").AsInteger = 0
                        ' The via is the sequence and the configured via joined as text, e.g.
                        ' sequence 3 and via 1 give "31".
                        snpNotaAImprimir("nrViaCampoGerador").AsString = glbSequenciaNota & snpConfiguracaoFormulario("nrViaCampoGerador").Value
                        snpNotaAImprimir("nrLinhaCampoGerador").AsInteger = snpConfiguracaoFormulario("NRLINHACAMPOGERADOR").Value
                        snpNotaAImprimir("nrPaginaCampoGerador").AsInteger = locContadorPaginas
                        snpNotaAImprimir("nrColunaCampoGerador").AsInteger = snpConfiguracaoFormulario("NRcolunaCAMPOGERADOR").Value
                        snpNotaAImprimir("cdCampoGerador").AsInteger = snpConfiguracaoFormulario("cdCampoGerador").Value
                        snpNotaAImprimir("nrSequencia").AsInteger = glbSequenciaNota
                        snpNotaAImprimir("idCampoGerador").AsInteger = snpConfiguracaoFormulario("idCampoGerador").Value
                        snpNotaAImprimir("idCampoGerador").AsInteger = snpConfiguracaoFormulario("idCampoGerador").Value
                        snpNotaAImprimir("nrTamanhoCampo").AsInteger = snpConfiguracaoFormulario("nrTamanhoCampo").Value
                        snpNotaAImprimir("nrDecimaisCampo").AsInteger = snpConfiguracaoFormulario("nrDecimaisCampo").Value
                        snpNotaAImprimir("idMascaraCampo").AsInteger = snpConfiguracaoFormulario("idMascaraCampo").Value
                        snpNotaAImprimir("idNegrito").AsInteger = snpConfiguracaoFormulario("idNegrito").Value
                        ' Text, value and date are cleared first and the field code then fills one
                        ' of them, so nothing carries over from the previous row.
                        snpNotaAImprimir("dsConstante").AsString = ""
                        snpNotaAImprimir("vlCampo").AsCurrency = 0
                        snpNotaAImprimir("dtCampo").Value = VB6VariantMethods.Null6
                        Select Case snpConfiguracaoFormulario("cdCampoGerador").Value
                            Case 850
                                ' Takes the date from the first row and leaves the loop before
                                ' Executar, so no row is written and later documents are ignored.
                                locdtCampo = lcpaDocumentoLiquidacao("dtEmissaoEmpenho").Value
                                Exit Do

                            Case 851
                                ' Types 1 to 14 map to fixed descriptions; any other type leaves
                                ' the text empty.
                                Select Case lcpaDocumentoLiquidacao("tpDocumento").Value
                                    Case 1
                                        snpNotaAImprimir("dsConstante").AsString = "1 - Nota Fiscal série 1 e 1A"

                                    Case 2
                                        snpNotaAImprimir("dsConstante").AsString = "2 - Nota Fiscal série D"

                                    Case 3
                                        snpNotaAImprimir("dsConstante").AsString = "3 - Nota Fiscal Avulsa"

                                    Case 4
                                        snpNotaAImprimir("dsConstante").AsString = "4 - Cupom Fiscal"

                                    Case 5
                                        snpNotaAImprimir("dsConstante").AsString = "5 - Conhecimento de Transporte"

                                    Case 6
                                        snpNotaAImprimir("dsConstante").AsString = "6 - Recibo"

                                    Case 7
                                        snpNotaAImprimir("dsConstante").AsString = "7 - Nota Fiscal Eletrônica"

                                    Case 8
                                        snpNotaAImprimir("dsConstante").AsString = "8 - Nota Fiscal de Prestação de Serviços"

                                    Case 9
                                        snpNotaAImprimir("dsConstante").AsString = "9 - GRPS/INSS"

                                    Case 10
                                        snpNotaAImprimir("dsConstante").AsString = "10- GPRS/IPM"

                                    Case 11
                                        snpNotaAImprimir("dsConstante").AsString = "11- DARF"

                                    Case 12
                                        snpNotaAImprimir("dsConstante").AsString = "12- Docto de Arrecadação Municipal - DAM"

                                    Case 13
                                        snpNotaAImprimir("dsConstante").AsString = "13- Bilhete de Passagem"

                                    Case 14
                                        snpNotaAImprimir("dsConstante").AsString = "14- Guia Recolh. Contr. Saúde/Assist. Servidor"

                                End Select

                            Case 852
                                snpNotaAImprimir("dsConstante").AsString = lcpaDocumentoLiquidacao("nrSerie").Value

                            Case 853
                                snpNotaAImprimir("dsConstante").AsString = lcpaDocumentoLiquidacao("nrDocumento").Value

                            Case 854
                                snpNotaAImprimir("dtCampo").AsDate = lcpaDocumentoLiquidacao("dtEmissaoDocto").Value

                            Case 855
                                snpNotaAImprimir("vlCampo").AsCurrency = lcpaDocumentoLiquidacao("cdPessoa").Value

                            Case 856
                                snpNotaAImprimir("dsConstante").AsString = lcpaDocumentoLiquidacao("nmPessoa").Value

                            Case 857
                                snpNotaAImprimir("vlCampo").AsCurrency = lcpaDocumentoLiquidacao("VlDocumento").Value

                            Case 858
                                snpNotaAImprimir("vlCampo").AsCurrency = lcpaDocumentoLiquidacao("vlICMSRetido").Value

                            Case 859
                                snpNotaAImprimir("vlCampo").AsCurrency = lcpaDocumentoLiquidacao("vlICMSDestacado").Value

                            Case 860
                                snpNotaAImprimir("vlCampo").AsCurrency = lcpaDocumentoLiquidacao("cdCST").Value

                            Case 861
                                snpNotaAImprimir("dsConstante").AsString = lcpaDocumentoLiquidacao("dsCST").Value

                            Case 862
                                snpNotaAImprimir("dsConstante").AsString = lcpaDocumentoLiquidacao("nrSeloSEFA").Value

                            Case 863
                                snpNotaAImprimir("dsConstante").AsString = lcpaDocumentoLiquidacao("nrSerieSeloSEFA").Value

                        End Select

                        ' A failed write stops the loop, yet the function still returns True.
                        If snpNotaAImprimir.Executar = False Then
                            Exit Do
                        End If

                        ' The page advances only after a successful write.
                        locContadorPaginas = locContadorPaginas + 1

                    End If
                    lcpaDocumentoLiquidacao.MoveNext()
                Loop
                snpNotaAImprimir = Nothing
            End If
            ' The recordset is closed only when the query succeeded.
            lcpaDocumentoLiquidacao.Close()

            funMontaDadosOP = True
        End If

    End Function

End Module
