' Helper routines for supplier contracts and procurement processes, all reading the database
' through supCreateRecordset with the shared glbDatabase, glbDataBaseODBC and glbPlataforma
' settings. funValidaRepresentante checks a document typed into a masked field in two stages:
' first that it belongs to a legal representative of the contracted supplier or its cessionário,
' then that the link covers a given date. Other functions list the representatives valid on a
' date, read habilitação flags and description texts, and test whether a process, or an ata's term
' addendum, exists. sugConsultaProcessosAdjudicados must fill the glb lookup globals and glbSQL
' before it calls supConsultaTabela2. Most routines report errors through supSMsgBox and return
' their default value.
Imports [AS].Comum
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls.SUMask
Imports VBLibrary

Partial Public Module modLCLIB

    ''' <summary>
    ''' Returns False for an invalid CPF/CNPJ, an unknown document, a document not linked to either
    ''' supplier, a "No" answer or any exception. Returns True for an empty field or a valid link,
    ''' and also when the period fails but the user accepts it or is only informed. It rewrites
    ''' parCampo.Text to the bare document and sets or clears parCampo.Description.
    ''' </summary>
    Public Function funValidaRepresentante(ByVal parcdFornecedor As Integer, _
                                           ByVal parCampo As SUControls.SUMask, _
                                           ByVal parVigencia As Date, _
                                           ByVal parTabela As String, _
                                           ByVal parValidaGrava As Boolean, _
                                           Optional ByVal parCessionario As Integer = 0) As Boolean
        Dim rstValida As DAORecordset
        Dim rstVigencia As DAORecordset

        Dim wsdNrDocumento As String = ""
        Dim wsdDtInicio As Date
        Dim wsdDtTermino As Date
        Dim wsdMsg As String = ""
        Dim wsdMsgTerminoVigencia As String = ""
        Dim wsdRepresentante As Boolean
        Dim wsdRepresentanteCessionario As Boolean
        Dim wsdTpPessoa As Short

        Try
            funValidaRepresentante = False

            VB6Methods.DoEvents6()

            wsdNrDocumento = parCampo.Text

            ' In VB an empty string compares equal to Nothing, so a blank field passes without any
            ' query.
            If wsdNrDocumento = Nothing Then
                funValidaRepresentante = True
                Exit Function
            End If

            ' Type 1 is checked as a CPF and type 2 as a CNPJ. Any other value skips the check
            ' digits and goes straight to the lookup.
            wsdTpPessoa = funRetornaTipoDocumentoRepresentante(wsdNrDocumento)

            If wsdTpPessoa = 1 Then
                If Not supValidaCPFString(FunTiraMascaraCPFCNPJ(wsdNrDocumento)) Then
                    supSMsgBox("CPF inválido.", vbExclamation)
                    parCampo.Description = ""

                    Exit Function
                End If
            ElseIf wsdTpPessoa = 2 Then
                If Not supValidaCGCString(FunTiraMascaraCPFCNPJ(wsdNrDocumento)) Then
                    supSMsgBox("CNPJ inválido.", vbExclamation)
                    parCampo.Description = ""

                    Exit Function
                End If
            End If

            parCampo.Mask = ""
            ' The queries below read parCampo.Text, not wsdNrDocumento, so they depend on this
            ' stripping. For example, "123.456.789-09" becomes "12345678909".
            parCampo.Text = Replace(Replace(Replace(wsdNrDocumento, ".", ""), "-", ""), "/", "")


            ' This first query has no type or date filter, so it returns every supplier link for
            ' the document. An empty result means the document is not registered, and rows that do
            ' not match mean it belongs to other suppliers.
            glbSQL = "SELECT F.CDFORNECEDOR "
            glbSQL = glbSQL & " , R.nrCNPJCPF "
            glbSQL = glbSQL & " , R.nmRepresentante "
            glbSQL = glbSQL & " , R.inPessoaFisicaJuridica "
            glbSQL = glbSQL & " , F.dtInicio "
            glbSQL = glbSQL & " , F.dtTermino "
            glbSQL = glbSQL & " , F.inTipoRepresentante "
            glbSQL = glbSQL & " , FORNECEDOR.nmFantasia AS nmFornecedor "
            glbSQL = glbSQL & " FROM FORNECEDORREPRESENTANTE AS F "
            glbSQL = glbSQL & " INNER JOIN FORNECEDOR "
            glbSQL = glbSQL & "         ON FORNECEDOR.cdFornecedor = F.cdFornecedor "
            glbSQL = glbSQL & " INNER JOIN REPRESENTANTE AS R "
            glbSQL = glbSQL & "         ON R.cdRepresentante = F.cdRepresentante "
            ' All-digit text is compared numerically with nrCNPJCPF. Otherwise the number is
            ' rendered with STR(...,14,0) and trimmed for a text comparison, with single quotes
            ' doubled. Both forms also match NR_DOCUMENTO_ESTRANGEIRO.
            If clsString.PossuiSomenteNumeros(parCampo.Text) Then
                glbSQL = glbSQL & "        AND (R.nrCNPJCPF = " & parCampo.Text & " OR R.NR_DOCUMENTO_ESTRANGEIRO = '" & parCampo.Text & "')"
            Else
                glbSQL = glbSQL & "        AND (TRIM(STR(R.nrCNPJCPF, 14,0)) = '" & Replace(parCampo.Text, "'", "''") & "' OR R.NR_DOCUMENTO_ESTRANGEIRO = '" & Replace(parCampo.Text, "'", "''") & "')"
            End If

            If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDatabase, _
                                      glbDataBaseODBC, _
                                      dbForwardOnly, _
                                      glbPlataforma, _
                                      rstValida) Then Exit Function

            If rstValida.EOF Then
                supSMsgBox("Representante legal não cadastrado.", vbExclamation)
                parCampo.Description = ""
                rstValida.Close()
                Exit Function
            End If

            wsdRepresentante = False
            wsdRepresentanteCessionario = False
            wsdDtInicio = #12/30/1899#
            wsdDtTermino = #12/30/1899#

            ' The first row that is a type-0 link to the supplier, or otherwise to the
            ' cessionário, ends the loop. Within a row the supplier test runs first.
            Do While Not rstValida.EOF
                If rstValida("cdFornecedor").Value = parcdFornecedor And _
                    rstValida("inTipoRepresentante").Value = 0 Then
                    wsdRepresentante = True
                    parCampo.Description = rstValida("nmRepresentante").Value
                    wsdDtInicio = rstValida("dtInicio").Value
                    ' A término that fugDataValida rejects is replaced by the no-date marker, so
                    ' the message can show it as open-ended.
                    wsdDtTermino = If(fugDataValida(rstValida("dtTermino").Value), rstValida("dtTermino").Value, CObj(#12/30/1899#))
                    Exit Do
                ElseIf rstValida("cdFornecedor").Value = parCessionario And _
                       rstValida("inTipoRepresentante").Value = 0 Then
                    wsdRepresentanteCessionario = True
                    parCampo.Description = rstValida("nmRepresentante").Value
                    wsdDtInicio = rstValida("dtInicio").Value
                    wsdDtTermino = rstValida("dtTermino").Value
                    ' Prosseguir com a Gravação
                    Exit Do
                End If
                rstValida.MoveNext()
            Loop

            ' The loop may have run to EOF, so the recordset is rewound to take the first row's
            ' name for the message.
            rstValida.MoveFirst()
            If Not wsdRepresentante And Not wsdRepresentanteCessionario Then
                ' The supplier is shown as code-name through funRetornoDescricao. The cessionário
                ' part is added only when its code is above zero.
                wsdMsg = "O Representante " & Trim(rstValida("nmRepresentante").Value) & " não é Representante Legal do Fornecedor contratado " & _
                         CStr(parcdFornecedor) & _
                              "-" & funRetornoDescricao(CStr(parcdFornecedor), "FORNECEDOR", "cdFornecedor", "nmFantasia")

                If parCessionario > 0 Then
                    wsdMsg = wsdMsg & " ou do Cessionário " & CStr(parCessionario) & _
                             "-" & funRetornoDescricao(CStr(parCessionario), "FORNECEDOR", "cdFornecedor", "nmFantasia")
                End If
                wsdMsg = wsdMsg & ", não sendo possível a sua vinculação a este " & parTabela & "."

                supSMsgBox(wsdMsg, vbExclamation)
                parCampo.Description = ""
                rstValida.Close()
                Exit Function
            End If

            ' The second query keeps only type-0 links of the supplier, or of the cessionário when
            ' it is above zero, for the same document. The start must be on or before parVigencia,
            ' and the end on or after it or null/zero, so an open-ended link always passes the end
            ' test.
            glbSQL = "SELECT F.CDREPRESENTANTE FROM FORNECEDORREPRESENTANTE AS F, REPRESENTANTE AS R"
            glbSQL = glbSQL & " WHERE F.cdRepresentante = R.cdRepresentante"
            glbSQL = glbSQL & " AND F.INTIPOREPRESENTANTE = 0"
            glbSQL = glbSQL & " AND (F.CDFORNECEDOR = " & parcdFornecedor

            If parCessionario > 0 Then
                glbSQL = glbSQL & " OR F.CDFORNECEDOR = " & parCessionario
            End If
            glbSQL = glbSQL & " ) "

            If clsString.PossuiSomenteNumeros(parCampo.Text) Then
                glbSQL = glbSQL & " AND (R.nrCNPJCPF = " & parCampo.Text & " OR R.NR_DOCUMENTO_ESTRANGEIRO = '" & parCampo & "')"
            Else
                glbSQL = glbSQL & " AND (TRIM(STR(R.nrCNPJCPF, 14,0)) = '" & Replace(parCampo.Text, "'", "''") & "' OR R.NR_DOCUMENTO_ESTRANGEIRO = '" & Replace(parCampo.Text, "'", "''") & "')"
            End If
            ' Dates are sent as 'YYYY-MM-DD' strings so the comparison does not depend on regional
            ' date formats.
            glbSQL = glbSQL & " AND dtInicio <= '" & VB6Methods.Format6(parVigencia, "YYYY-MM-DD", 0, 0) & "'"
            glbSQL = glbSQL & " AND (dtTermino >= '" & VB6Methods.Format6(parVigencia, "YYYY-MM-DD", 0, 0) & "' OR COALESCE(dtTermino,0) = 0)"


            If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDatabase, _
                                      glbDataBaseODBC, _
                                      dbForwardOnly, _
                                      glbPlataforma, _
                                      rstVigencia) Then Exit Function

            ' No row here means the link exists but its period does not cover parVigencia. Only
            ' this case raises the period warning.
            If rstVigencia.EOF Then
                wsdMsgTerminoVigencia = If(wsdDtTermino <= #12/30/1899#, "Em aberto", CObj(wsdDtTermino))

                wsdMsg = "A vigência do Representante " & Trim(parCampo.Description) & " " & _
                         "(Início: " & wsdDtInicio & _
                         " - Término: " & wsdMsgTerminoVigencia & ") não é válida para ser o Representante Legal neste " & parTabela & "."

                ' With parValidaGrava the user decides: No returns False and Yes falls through to
                ' True. Without it the message is informational and the result is still True.
                If parValidaGrava Then
                    wsdMsg = wsdMsg & vbNewLine & "Deseja Prosseguir com a Gravaçao?"
                    If supFMsgBox(wsdMsg, vbQuestion + vbYesNo, 0) = vbNo Then
                        rstValida.Close()
                        rstVigencia.Close()
                        Exit Function
                    End If
                Else
                    supSMsgBox(wsdMsg, vbInformation)
                End If
            End If

            rstVigencia.Close()
            rstValida.Close()

            funValidaRepresentante = True
        Catch ex As Exception
            ' The result was set to False at the start, so any exception returns False after the
            ' translated error is shown.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsContainer with all REPRESENTANTE columns for the supplier's type-0 links valid
    ''' on parVigencia, using the same date rule as funValidaRepresentante. If loading throws, the
    ''' result is never assigned and the function returns Nothing.
    ''' </summary>
    Public Function funRepresentantesFornecedor(ByVal parcdFornecedor As Integer, _
                                                ByVal parVigencia As Date) As clsContainer
        Dim wsdsql As String = ""
        Dim objContainer As New clsContainer

        Try
            wsdsql = "SELECT R.* FROM FORNECEDOR F"
            wsdsql = wsdsql & " INNER JOIN FORNECEDORREPRESENTANTE FR ON FR.cdFornecedor = F.cdFornecedor "
            wsdsql = wsdsql & "                                      AND FR.inTipoRepresentante = 0 "
            ' Because these conditions sit in the ON clause of an inner join, they filter rows
            ' exactly as a WHERE would.
            wsdsql = wsdsql & "                                      AND dtInicio <= '" & VB6Methods.Format6(parVigencia, "YYYY-MM-DD", 0, 0) & "'"
            wsdsql = wsdsql & "                                      AND (dtTermino >= '" & VB6Methods.Format6(parVigencia, "YYYY-MM-DD", 0, 0) & "' OR COALESCE(dtTermino,0) = 0)"
            wsdsql = wsdsql & " INNER JOIN REPRESENTANTE R ON R.cdRepresentante = FR.cdRepresentante "
            wsdsql = wsdsql & " WHERE F.cdFornecedor = " & CStr(parcdFornecedor)

            objContainer.LoadFromSQL(wsdsql, glbDataBaseODBC, 0, False)

            funRepresentantesFornecedor = objContainer
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        End Try
    End Function

    ''' <summary>
    ''' Reads the column named by parParametro from Habilitacao for the tpHabilitacao/cdHabilitacao
    ''' pair and returns its value as a Boolean. parParametro is placed into the SELECT as written,
    ''' so it must be a column name. A missing row leaves False, and an error shows a message and
    ''' also leaves False.
    ''' </summary>
    Public Function funVerificaParametroHabilitacao(ByVal parParametro As String, ByVal parTpHabilitacao As Short, ByVal parCdHabilitacao As Short) As Boolean
        Dim rstHabilitacao As DAORecordset
        On Error GoTo Sair
        Dim strQuery As String

        strQuery = "Select " & parParametro & " From Habilitacao"

        funVerificaParametroHabilitacao = False

        If (Not supCreateRecordset(strQuery & " Where tpHabilitacao = " & parTpHabilitacao & " And cdHabilitacao = " & parCdHabilitacao, _
                                   0, _
                                   glbDatabase, _
                                   glbDataBaseODBC, _
                                   dbForwardOnly, _
                                   glbPlataforma, _
                                   rstHabilitacao)) = 0 Then

            ' Fields(0) is the single column that was selected.
            If Not rstHabilitacao.EOF Then funVerificaParametroHabilitacao = rstHabilitacao.Fields(0).Value
            rstHabilitacao.Close()
        End If
        Exit Function
Sair:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        Exit Function
    End Function

    ''' <summary>
    ''' Returns dsTermoAditivo for the addendum code and the cdUF given in parUG. It returns "" when
    ''' no row matches, the recordset cannot be created, or an error occurs.
    ''' </summary>
    Public Function fugRetornaDsTipoAditivo(ByVal parTpTermoAditivo As Short, _
                                            ByVal parUG As Short) As String
        Dim rstValida As DAORecordset
        Dim wsdSQL As String

        On Error GoTo Sair

        fugRetornaDsTipoAditivo = ""
        wsdSQL = ""

        wsdSQL = "SELECT dsTermoAditivo FROM TERMOADITIVOTCE WHERE "
        wsdSQL = wsdSQL & " cdTermoAditivoTCE = " & parTpTermoAditivo
        wsdSQL = wsdSQL & " AND cdUF = " & parUG

        If Not supCreateRecordset(wsdSQL, 0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  dbForwardOnly, _
                                  glbPlataforma, _
                                  rstValida) Then Exit Function

        If Not rstValida.EOF Then
            fugRetornaDsTipoAditivo = rstValida("dsTermoAditivo").Value
        End If

        Exit Function
Sair:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Returns the description of an addendum operation type by id. It returns "" when there is no
    ''' row, the recordset fails, or an error occurs.
    ''' </summary>
    Public Function fugRetornaDsTipoOperacao(ByVal parTpOperacao As Short) As String
        Dim rstValida As DAORecordset
        Dim wsdSQL As String

        On Error GoTo Sair

        fugRetornaDsTipoOperacao = ""
        wsdSQL = ""

        wsdSQL = "SELECT dsTipoOperacaoAditivoContrato FROM TIPOOPERACAOADITIVOCONTRATO WHERE "
        wsdSQL = wsdSQL & " idTipoOperacaoAditivoContrato = " & parTpOperacao

        If Not supCreateRecordset(wsdSQL, 0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  dbForwardOnly, _
                                  glbPlataforma, _
                                  rstValida) Then Exit Function

        If Not rstValida.EOF Then
            fugRetornaDsTipoOperacao = rstValida("dsTipoOperacaoAditivoContrato").Value
        End If

        Exit Function
Sair:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Fills the globals read by the lookup screen and then opens it over ProcessoLicitatorio for
    ''' one year, type, modality and UG. Field, header and width lists are parallel: 4 entries by
    ''' default and 5 for type 4. A header for the modality is added only for codes 1 to 8.
    ''' </summary>
    Public Sub sugConsultaProcessosAdjudicados(ByVal pardtAnoProcesso As Short,
                                               ByVal parcdTipoProcesso As Short,
                                               ByVal parCdTipoModalidade As Short,
                                               ByVal parcdUnidadeGestora As Short,
                                               ByVal parCdFinalidade As Short)

        glbTituloConsulta = "Consulta Processos"
        glbNomeTabela = "ProcessoLicitatorio"
        glbCampo = "cdUnidadeGestora dtAnoProcesso nrProcesso @daObjeto"
        glbNomeColunas = "[UG] [Ano] [Processo] [Objeto]"
        glbTamanhoColunas = "[06] [06] [08] [50]"
        glbRetorno = "nrProcesso nrModalidade"

        ' Type 4 inserts nrModalidade as a 15-wide column before Objeto, and its header takes the
        ' modality name.
        If parcdTipoProcesso = 4 Then                                               'Licitação?
            glbCampo = "cdUnidadeGestora dtAnoProcesso nrProcesso nrModalidade @daObjeto"
            glbNomeColunas = "[UG] [Ano] [Processo] "
            glbTamanhoColunas = "[06] [06] [08] [15] [50]"
            Select Case parCdTipoModalidade                                         'DEFINO A MODALIDADE DE LICITAÇÃO
                Case 1 : glbNomeColunas = glbNomeColunas & "[Concorrência] "
                Case 2 : glbNomeColunas = glbNomeColunas & "[Tomada de Preços] "
                Case 3 : glbNomeColunas = glbNomeColunas & "[Convite] "
                Case 4 : glbNomeColunas = glbNomeColunas & "[Concurso] "
                Case 5 : glbNomeColunas = glbNomeColunas & "[Leilão] "
                Case 6 : glbNomeColunas = glbNomeColunas & "[Alienação de Bens (C)] "
                Case 7 : glbNomeColunas = glbNomeColunas & "[Alienação de Bens (TP)] "
                Case 8 : glbNomeColunas = glbNomeColunas & "[Pregão] "
            End Select
            glbNomeColunas = glbNomeColunas & "[Objeto]"
        End If

        glbSQL = "          SELECT"
        ' Pads the UG to four digits, so 7 becomes "0007". daObjeto is cut to 200 characters.
        glbSQL = glbSQL & "       Right('0000' + Cast(PL.CdUnidadeGestora AS VARCHAR(4)),4) AS cdUnidadeGestora, "
        glbSQL = glbSQL & "       PL.dtAnoProcesso, "
        glbSQL = glbSQL & "       PL.nrProcesso, "
        glbSQL = glbSQL & "       PL.nrModalidade, "
        glbSQL = glbSQL & "       CAST(PL.daObjeto AS VARCHAR(200)) AS daObjeto"
        glbSQL = glbSQL & "  FROM ProcessoLicitatorio PL"
        glbSQL = glbSQL & " WHERE PL.dtAnoProcesso = " & pardtAnoProcesso
        glbSQL = glbSQL & "   AND PL.cdTipoProcesso = " & parcdTipoProcesso
        glbSQL = glbSQL & "   AND PL.cdTipoModalidade = " & parCdTipoModalidade
        glbSQL = glbSQL & "   AND PL.cdUnidadeGestora = " & parcdUnidadeGestora
        ' A finalidade of 0 means no filter on finalidade.
        If parCdFinalidade <> 0 Then
            glbSQL = glbSQL & " AND PL.CdFinalidade = " & parCdFinalidade
        End If

        'Adjudicação - 45 ou Homologação - 14
        glbSQL = glbSQL & "   AND (EXISTS ("
        ' EXISTS tests run per PL row rather than joining, so a process that has both phases is
        ' still listed once.
        glbSQL = glbSQL & "         SELECT 0 FROM FaseProcesso F"
        glbSQL = glbSQL & "          WHERE F.dtAnoProcesso = PL.dtAnoProcesso"
        glbSQL = glbSQL & "            AND F.nrProcesso = PL.nrProcesso"
        glbSQL = glbSQL & "            AND F.cdTipoProcesso = PL.cdTipoProcesso "
        glbSQL = glbSQL & String.Format("            AND F.cdFaseProcesso = {0})", 45)
        glbSQL = glbSQL & "   or EXISTS ("
        glbSQL = glbSQL & "         SELECT 0 FROM FaseProcesso F"
        glbSQL = glbSQL & "          WHERE F.dtAnoProcesso = PL.dtAnoProcesso"
        glbSQL = glbSQL & "            AND F.nrProcesso = PL.nrProcesso"
        glbSQL = glbSQL & "            AND F.cdTipoProcesso = PL.cdTipoProcesso "
        glbSQL = glbSQL & String.Format("            AND F.cdFaseProcesso = {0}))", 14)

        ' The lookup screen uses glbConnect, so it is set from the ODBC connection before the
        ' screen opens.
        glbConnect = glbDataBaseODBC.Connect

        ' The width of 9000 is applied only when the temporary property ConsultaBancoDados is
        ' null.
        If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
            frmConsultaTabela.Width = 9000
        End If

        supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

    End Sub

    ''' <summary>
    ''' Checks only phase 45, whereas the lookup above also accepts 14. It returns False when the
    ''' recordset cannot be created. There is no error handler, so exceptions reach the caller.
    ''' </summary>
    Public Function fugVerificaProcessoPossuiAdjudicacao(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Short) As Boolean
        Dim rstQuery As DAORecordset
        Dim sql As String


        fugVerificaProcessoPossuiAdjudicacao = False

        sql = "         SELECT 0 "
        sql = sql & "  FROM FaseProcesso F"
        sql = sql & " WHERE F.dtAnoProcesso = " & pardtAnoProcesso
        sql = sql & "   AND F.nrProcesso = " & parNrProcesso
        sql = sql & "   AND F.cdTipoProcesso = " & parcdTipoProcesso
        sql = sql & "   AND F.cdFaseProcesso = 45"

        If Not supCreateRecordset(sql, _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  dbForwardOnly, _
                                  glbPlataforma, _
                                  rstQuery) Then
            Exit Function
        End If

        If Not rstQuery.EOF Then
            fugVerificaProcessoPossuiAdjudicacao = True
        End If

        rstQuery.Close()
    End Function

    ''' <summary>
    ''' True when TERMO_ADITIVO_ATA has any row for the year and ata number. It stays False if the
    ''' recordset cannot be created, and exceptions reach the caller.
    ''' </summary>
    Public Function funVerificaAtaPossuiTermoAditivo(ByVal parDtAnoAno As Short, ByVal parNrAta As Integer) As Boolean
        Dim wrsData As DAORecordset
        Dim wsdSQL As String

        wsdSQL = "          SELECT 0 FROM TERMO_ADITIVO_ATA"
        wsdSQL = wsdSQL & " WHERE DT_ANO_ATA = " & parDtAnoAno
        wsdSQL = wsdSQL & "     AND NR_ATA = " & parNrAta

        If Not supCreateRecordset(wsdSQL, _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  dbForwardOnly, _
                                  glbPlataforma, _
                                  wrsData) Then Exit Function

        funVerificaAtaPossuiTermoAditivo = Not wrsData.EOF
    End Function

    ''' <summary>
    ''' The codes are not consecutive (1, 2, 3, 11, 12, 13, 14, 18), so callers must read ItemData
    ''' rather than the list position. Each code is set through NewIndex right after its AddItem, so
    ''' it stays on the entry just added.
    ''' </summary>
    Public Sub sugCarregaComboTiposProcessoReservaRecurso(ByVal parCboTipoProcesso As VBLibrary.VB6ComboBox)
        Try
            With parCboTipoProcesso
                .AddItem("Dispensa por Limite", -1)
                .ItemData(.NewIndex) = 1
                .AddItem("Dispensa por Justificativa", -1)
                .ItemData(.NewIndex) = 2
                .AddItem("Inexigibilidade", -1)
                .ItemData(.NewIndex) = 3
                .AddItem("Concorrência", -1)
                .ItemData(.NewIndex) = 11
                .AddItem("Tomada de Preços", -1)
                .ItemData(.NewIndex) = 12
                .AddItem("Convite", -1)
                .ItemData(.NewIndex) = 13
                .AddItem("Concurso", -1)
                .ItemData(.NewIndex) = 14
                .AddItem("Pregão", -1)
                .ItemData(.NewIndex) = 18
            End With
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' When the MDI has a top-level control named picMenuPrincipal, the form is centred in the MDI
    ''' with the menu width added horizontally and the heights of visible picGrade/picDados added
    ''' vertically. Otherwise supCentralizaForm is used.
    ''' </summary>
    Public Sub sugCentralizaForm(ByVal parForm As VBLibrary.VB6Form)
        Try
            Dim wsdDiferencaAltura As Double
            Dim wsdCont As Short
            Dim wsdExibiuMenu As Boolean

            wsdExibiuMenu = False

            ' Only the MDI's Controls6 collection is scanned by name, and the scan stops at the
            ' first match.
            For wsdCont = 0 To glbGenericas.MDI.Controls6.Count - 1
                If glbGenericas.MDI.Controls6(wsdCont).Name = "picMenuPrincipal" Then
                    wsdExibiuMenu = True
                    Exit For
                End If
            Next

            If wsdExibiuMenu Then
                wsdDiferencaAltura = 0

                If funRetornaPropriedadeRecursivo(glbGenericas.MDI, "picGrade.Visible") Then
                    wsdDiferencaAltura = wsdDiferencaAltura + funRetornaPropriedadeRecursivo(glbGenericas.MDI, "picGrade.Height")
                End If
                If funRetornaPropriedadeRecursivo(glbGenericas.MDI, "picDados.Visible") Then
                    wsdDiferencaAltura = wsdDiferencaAltura + funRetornaPropriedadeRecursivo(glbGenericas.MDI, "picDados.Height")
                End If

                ' Example: an MDI height of 8000, a visible picGrade of 1000, a hidden picDados
                ' and a form height of 3000 give a Top of (8000+1000-3000)/2 = 3000.
                parForm.Top = (glbGenericas.MDI.Height + (wsdDiferencaAltura) - parForm.Height) / 2
                ' Example: an MDI width of 12000, a menu width of 2000 and a form width of 4000
                ' give a Left of (12000+2000-4000)/2 = 5000.
                parForm.Left = (glbGenericas.MDI.Width + funRetornaPropriedadeRecursivo(glbGenericas.MDI, "picMenuPrincipal.Width") - parForm.Width) / 2
            Else
                supCentralizaForm(parForm)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Module
