' Helpers for the procurement module that query process, contract, price-registration minutes,
' commitment-request and representative tables, or turn stored codes into display text and back.
' Queries are built as SQL strings and opened as snapshots through supCreateRecordset. Some
' helpers read the result from their own recordset variable, while funExisteDuplicidadeContrato
' reads it from the shared glbSnapShot. The representative lookups instead fill the shared
' consultation globals, or a clsConsultaF2 object, and then open the selection screen. Several
' helpers catch errors and show the translated message with supSMsgBox, but
' funExisteDuplicidadeContrato re-raises the error to its caller.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports [AS].Comum
Imports System.Reflection
Imports System.Reflection.MethodBase
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports Torravo.LC.modLCLIB
Imports [AS].PainelProcesso.frmProcesso

Partial Public Module modLCLIB

    ''' <summary>
    ''' Builds the display name of a process's modality from the row found by year and number,
    ''' optionally narrowed by process type and modality. For example, a row with cdTipoProcesso 0,
    ''' cdTipoModalidade 8 and inRegistroPreco -1 yields "Pregão (Registro de Preços)". Only the
    ''' current row of the snapshot is read. If the query cannot be opened or no code matches, the
    ''' name is never assigned and that unassigned value is returned.
    ''' </summary>
    Public Function funModalidadeProcesso _
        (ByVal pardtAnoProcesso As String, _
         ByVal parNrProcesso As String, _
         ByVal parcdTipoProcesso As String, _
         ByVal parCdTipoModalidade As String) As String
        Dim rdoSnpModalidade As DAORecordset
        Dim strNMModalidade  As String
        Dim strSQL           As String = ""

        Try


            strSQL = "SELECT cdTipoProcesso, cdTipoModalidade, idConcessao, inRegistroPreco " & _
                     " FROM PROCESSOLICITATORIO"

            ' CLng makes non-numeric year or number text raise an error, which the Catch below
            ' turns into a message, and it keeps the values numeric inside the SQL text.
            strSQL = strSQL & " WHERE dtAnoProcesso = " & CLng(pardtAnoProcesso)
            strSQL = strSQL & " AND nrProcesso = " & CLng(parNrProcesso)

            ' The string parameter is compared with 0 as a number, so a value of zero or less
            ' leaves this filter out of the query.
            If parcdTipoProcesso > 0 Then
                strSQL = strSQL & " AND cdTipoProcesso = " & CLng(parcdTipoProcesso)
            End If

            If parCdTipoModalidade > 0 Then
                strSQL = strSQL & " AND cdTipoModalidade = " & CLng(parCdTipoModalidade)
            End If

            If supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, _
                                  TipoRecordset.Snapshot, glbPlataforma, rdoSnpModalidade) Then

                ' Process-type codes 1 to 3 are tested before any modality code, so a dispensation
                ' or inexigibility label wins even when cdTipoModalidade is also filled.
                If rdoSnpModalidade("cdTipoProcesso").Value = 1 Then
                    strNMModalidade = "Dispensa por Limite"
                ElseIf rdoSnpModalidade("cdTipoProcesso").Value = 2 Then
                    strNMModalidade = "Dispensa por Justificativa"
                ElseIf rdoSnpModalidade("cdTipoProcesso").Value = 3 Then
                    strNMModalidade = "Inexigibilidade"
                ElseIf rdoSnpModalidade("cdTipoModalidade").Value = 1 Then
                    strNMModalidade = "Concorrência"
                ElseIf rdoSnpModalidade("cdTipoModalidade").Value = 2 Then
                    strNMModalidade = "Tomada de Preços"
                ElseIf rdoSnpModalidade("cdTipoModalidade").Value = 3 Then
                    strNMModalidade = "Convite"
                ElseIf rdoSnpModalidade("cdTipoModalidade").Value = 4 Then
                    strNMModalidade = "Concurso"
                ElseIf rdoSnpModalidade("cdTipoModalidade").Value = 5 Then
                    strNMModalidade = "Leilão"
                ElseIf rdoSnpModalidade("cdTipoModalidade").Value = 6 Then
                    strNMModalidade = "Alienação de Bens (Concorrência)"
                ElseIf rdoSnpModalidade("cdTipoModalidade").Value = 7 Then
                    strNMModalidade = "Alienação de Bens (Tomada de Preços)"
                ElseIf rdoSnpModalidade("cdTipoModalidade").Value = 8 Then
                    strNMModalidade = "Pregão"
                End If

                ' These suffixes stack in this order, for example "Concorrência (Concessão)
                ' (Registro de Preços)" when both flags are -1.
                If rdoSnpModalidade("idConcessao").Value = -1 Then
                    strNMModalidade = strNMModalidade & " (Concessão)"
                End If

                If rdoSnpModalidade("inRegistroPreco").Value = -1 Then
                    strNMModalidade = strNMModalidade & " (Registro de Preços)"
                End If

                ' The recordset is closed only on the path where supCreateRecordset succeeded,
                ' because that is the only path where it was opened.
                rdoSnpModalidade.Close()

            End If

        Catch ex As Exception
            ' After an error the function still reaches the Return below and returns whatever name
            ' had been built so far.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

        Return strNMModalidade

    End Function

    ''' <summary>
    ''' Returns text that names the contract and/or the price-registration minute already tied to
    ''' parIDContrato, for use inside a duplication message. An empty result means nothing else is
    ''' linked. parTabela tells which table the caller is editing. On that table, a row whose number
    ''' and year equal parNR/parAno is the record itself and is not reported. Both queries share
    ''' glbSQL and glbSnapShot, so each recordset must be closed before the next one is opened.
    ''' </summary>
    Public Function funExisteDuplicidadeContrato _
        (ByVal parIDContrato As Integer, ByVal parTabela As String, ByVal parNR As String, ByVal parAno As Short) As String

        Try
            funExisteDuplicidadeContrato = ""

            glbSQL = "SELECT dtAnoInstrumentoContratual, nrInstrumentoContratual FROM CONTRATO "
            glbSQL = glbSQL & " WHERE NRIDENTCONTRATO = " & parIDContrato

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function

            ' Only the first row returned for the identifier is examined.
            If Not glbSnapShot.EOF Then
                If parTabela = "CONTRATO" Then
                    ' An equal number and year means the existing contract is the one being
                    ' edited, so the empty Then branch reports nothing.
                    If parNR = glbSnapShot("nrInstrumentoContratual").Value And parAno = glbSnapShot("dtAnoInstrumentoContratual").Value Then
                    Else
                        funExisteDuplicidadeContrato = " ao Contrato " & glbSnapShot("nrInstrumentoContratual").Value & "/" & glbSnapShot("dtAnoInstrumentoContratual").Value
                    End If
                Else
                    ' When the caller is not editing a contract, any contract already using this
                    ' identifier is reported.
                    funExisteDuplicidadeContrato = " ao Contrato " & glbSnapShot("nrInstrumentoContratual").Value & "/" & glbSnapShot("dtAnoInstrumentoContratual").Value
                End If
            End If
            glbSnapShot.Close()

            glbSQL = "SELECT dtAnoAta, nrAta FROM ATARPCOMPLEMENTO "
            glbSQL = glbSQL & " WHERE NRIDENTCONTRATO = " & parIDContrato

            ' If this second query cannot be opened, the function exits and returns only the
            ' contract text gathered so far.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function

            If Not glbSnapShot.EOF Then
                If parTabela = "ATA" Then
                    If parNR = glbSnapShot("nrAta").Value And parAno = glbSnapShot("dtAnoAta").Value Then
                    Else
                        ' A non-zero length counts as True here, so an existing contract text is
                        ' extended with " e a Ata " plus the minute's number and year instead of
                        ' being replaced.
                        If VB6Methods.Len6(funExisteDuplicidadeContrato) Then
                            funExisteDuplicidadeContrato = funExisteDuplicidadeContrato & " e a Ata " & glbSnapShot("nrAta").Value & "/" & glbSnapShot("dtAnoAta").Value
                        Else
                            funExisteDuplicidadeContrato = " a Ata " & glbSnapShot("nrAta").Value & "/" & glbSnapShot("dtAnoAta").Value
                        End If
                    End If
                Else
                    funExisteDuplicidadeContrato = " a Ata " & glbSnapShot("nrAta").Value & "/" & glbSnapShot("dtAnoAta").Value
                End If
            End If

            glbSnapShot.Close()

        Catch ex As Exception
            ' The error is raised again with the same number, so the caller decides how to report
            ' it. No message box is shown here.
            Err.Raise(Err.Number)
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the process identified by number and year has at least one commitment
    ''' request with at least one expense line. It returns False when there are no such rows, when
    ''' the query cannot be opened, or after a displayed error.
    ''' </summary>
    Public Function funProcessoRPTemDespesaOrcamentaria(ByVal parNrProcesso As Integer,
                                                        ByVal pardtAnoProcesso As Integer) As Boolean
        Dim rdoSnp As DAORecordset

        Try

            funProcessoRPTemDespesaOrcamentaria = False

            ' The two inner joins drop commitment requests that have no expense line, so a single
            ' returned row is enough to prove an expense exists.
            If supCreateRecordset(
                    "" &
                    "Select 1 from Pedido_Empenho E " &
                    "  Inner Join ProcessoLicitatorio PL " &
                    "    On E.Id_ProcessoLicitatorio = PL.PKID " &
                    "  Inner Join Pedido_Empenho_Despesa ED " &
                    "    On ED.ID_Pedido_Empenho = E.ID " &
                    "  WHERE " &
                    "    PL.NrProcesso = " & parNrProcesso & " And " &
                    "    PL.DtAnoProcesso = " & pardtAnoProcesso,
                    0, glbDatabase, glbDataBaseODBC,
                    TipoRecordset.Snapshot, glbPlataforma, rdoSnp) _
            Then

                ' Checking EOF is enough because the query only selects the constant 1. The row
                ' contents are never read.
                If Not rdoSnp.EOF Then
                    funProcessoRPTemDespesaOrcamentaria = True
                End If

                rdoSnp.Close()

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Opens an F2 lookup of representatives that shows one e-mail contact beside each one. OUTER
    ''' APPLY with TOP 1 keeps representatives that have no contact of type 3, whose contact columns
    ''' come back null, and prevents duplicate rows when a representative has several such contacts.
    ''' </summary>
    Public Sub subConsultaTabelaRepresentanteEmail()

        With New Global.[AS].Comum.clsConsultaF2
            .TituloConsulta = "Representante"
            .NomeTabela = "Representante"

            .SQL = "SELECT * FROM REPRESENTANTE A  " &
                    "OUTER APPLY (SELECT TOP 1 * FROM CONTATOSREPRESENTANTE B WHERE B.cdRepresentante = A.cdRepresentante and B.cdTipoContato = 3 ) AS ContatoRepresentante "

            ' Space-separated fields handed back on selection. ID is returned even though it is
            ' not among the displayed columns added below.
            .Retorno = "cdRepresentante NRCNPJCPF NMREPRESENTANTE DSNUMDESCCONTATO ID"

            .AdicionaCampoLista("cdRepresentante", "Código", 6, False, False)
            .AdicionaCampoLista("NRCNPJCPF", "CNPJ/CPF", 14, False, False)
            .AdicionaCampoLista("NMREPRESENTANTE", "Nome", 25, False, False)
            .AdicionaCampoLista("DSNUMDESCCONTATO", "E-mail", 20, False, False)

            .ExecutaConsulta(Global.[AS].Comum.clsConsultaF2.enuTipoConsultaF2.Normal)

        End With

    End Sub

    ''' <summary>
    ''' Opens the selection screen of legal representatives (INTIPOREPRESENTANTE = 0) for the
    ''' supplier whose code must be in glbItemSelect on entry. The default date #12/30/1899# means
    ''' no credential date. With a later date, the lookup returns CODREP and lists only links valid
    ''' on that date. Otherwise it returns the formatted NRCNPJCPF and also shows the validity
    ''' columns. glbItemSelect is cleared after it has been used in the SQL and before the screen
    ''' opens.
    ''' </summary>
    Public Sub subConsultaTabelaRepresentante _
        (Optional ByVal parDataCredenciamento As Date = #12/30/1899#,
         Optional ByVal parCessionario As Boolean = False,
         Optional ByVal parinPessoaFisicaJuridica As Short = 0)

        Dim strTitulo              As String = ""
        Dim strCNPJFornecedor      As String = ""
        Dim strRazaoFornecedor     As String = ""

        Try

            If SULibrary.modSUSQL.glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = glbDataBaseODBC.Connect
            End If

            ' A local copy of the platform is kept for the width decision made just before the
            ' lookup opens.
            Dim _glbPlataforma As Short = glbPlataforma

            ' Shows the hourglass while the query is built and the lookup runs. It is set back to
            ' the default pointer after supConsultaTabela2 returns.
            VisualBasic6_Support.Screen6.MousePointer = 11 'VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Representante Legal"

            glbNomeTabela = "FornecedorRepresentante"

            If parDataCredenciamento > #12/30/1899# Then
                glbRetorno = "CODREP"
                glbCampo = "CODREP NRCNPJCPF NMREPRESENTANTE"
                glbNomeColunas = "[Código] [CPF/CNPJ] [Representante] "
                glbTamanhoColunas = "[07] [17] [50]"
                glbMensagemConsulta = "Fornecedor não possui Representante Legal cadastrado. É necessário que exista um Representante Legal para poder prosseguir com a ação."
            Else
                glbRetorno = "NRCNPJCPF"
                glbCampo = "CODREP NRCNPJCPF dtInicio dtTermino NMREPRESENTANTE"
                glbNomeColunas = "[Código] [Documento] [Inicio da Vigência] [Término da Vigência] [Representante]"
                glbTamanhoColunas = "[07] [16] [15] [15] [50]"
                If parCessionario = True Then
                    glbMensagemConsulta = "Não há representante relacionado, favor proceder o registro no cadastro Do cessionário."
                Else
                    ' The supplier's code and name are looked up only to build the "no
                    ' representative" message. They must be read here, while glbItemSelect still
                    ' holds the supplier code.
                    strCNPJFornecedor = Trim(funRetornoDescricao(glbItemSelect, "Fornecedor", "cdFornecedor", "cdFornecedor"))
                    strRazaoFornecedor = Trim(funRetornoDescricao(glbItemSelect, "Fornecedor", "cdFornecedor", "nmFornecedor"))

                    ' Only values 1 and 2 add a person-type phrase to the message. Any other value
                    ' leaves strTitulo empty.
                    Select Case parinPessoaFisicaJuridica
                        Case 1
                            strTitulo = " Do tipo PESSOA FÍSICA"
                        Case 2
                            strTitulo = " Do tipo PESSOA JURÍDICA"
                    End Select
                    glbMensagemConsulta = "O fornecedor " & strCNPJFornecedor & " - " & strRazaoFornecedor & ", não possui um representante LEGAL" & strTitulo & " relacionado ao mesmo, realize o ajuste no cadastro de fornecedor."
                End If
            End If

            glbSQL = "Select R.CDREPRESENTANTE As CODREP, "

            '--- CNPJ/CPF
            glbSQL += " (Case When R.NRCNPJCPF <> 0 Then"

            glbSQL += "         Case When R.inPessoaFisicaJuridica = '1' THEN"
            glbSQL += "         SUBSTRING ("
            ' LEN of the bigint value counts its digits, so 11 minus that count gives the leading
            ' zeros needed. For example, 1234567890 has 10 digits, is padded to 01234567890 and
            ' comes out as 012.345.678-90.
            glbSQL += "             REPLICATE ('0', 11 - LEN(CAST(R.NRCNPJCPF AS BIGINT))) +"
            glbSQL += "             CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ), 1 , 3 )"
            glbSQL += "         + '.' + SUBSTRING ("
            glbSQL += "                         REPLICATE ('0', 11 - LEN(CAST(R.NRCNPJCPF AS BIGINT))) +"
            glbSQL += "                         CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ), 4 , 3 )"
            glbSQL += "         + '.' + SUBSTRING ("
            glbSQL += "                         REPLICATE ('0', 11 - LEN(CAST(R.NRCNPJCPF AS BIGINT))) +"
            glbSQL += "                         CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ) , 7 , 3 )"
            glbSQL += "         + '-' + SUBSTRING ("
            glbSQL += "                         REPLICATE ('0', 11 - LEN(CAST(R.NRCNPJCPF AS BIGINT))) +"
            glbSQL += "                         CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ), 10, 2 )"

            glbSQL += "         ELSE"

            glbSQL += "         SUBSTRING ("
            ' Same scheme padded to 14 digits. For example, 12345678000195 needs no padding and is
            ' cut at positions 1, 3, 6, 9 and 13 into 12.345.678/0001-95.
            glbSQL += "             REPLICATE ('0', 14 - LEN(CAST(R.NRCNPJCPF AS BIGINT)))  +"
            glbSQL += "             CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ) , 1 , 2 )"
            glbSQL += "         + '.' + SUBSTRING ("
            glbSQL += "                     REPLICATE ('0', 14 - LEN(CAST(R.NRCNPJCPF AS BIGINT)))  +"
            glbSQL += "                     CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ) , 3 , 3 )"
            glbSQL += "         + '.' + SUBSTRING ("
            glbSQL += "                     REPLICATE ('0', 14 - LEN(CAST(R.NRCNPJCPF AS BIGINT)))  +"
            glbSQL += "                     CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ) , 6 , 3 )"
            glbSQL += "         + '/' + SUBSTRING ("
            glbSQL += "                     REPLICATE ('0', 14 - LEN(CAST(R.NRCNPJCPF AS BIGINT)))  +"
            glbSQL += "                     CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ) , 9 , 4 )"
            glbSQL += "         + '-' + SUBSTRING ("
            glbSQL += "                     REPLICATE ('0', 14 - LEN(CAST(R.NRCNPJCPF AS BIGINT)))  +"
            glbSQL += "                     CAST ( abs(cast (R.NRCNPJCPF as bigint)) AS VARCHAR ( 14 ) ) , 13 , 2 )"

            glbSQL += "         END"

            glbSQL += " WHEN R.NR_DOCUMENTO_ESTRANGEIRO <> '' THEN R.NR_DOCUMENTO_ESTRANGEIRO ELSE '0'"
            glbSQL += " END) AS NRCNPJCPF,"

            ' The select list must match glbCampo chosen above: without a credential date, the
            ' vigency start and end columns are added.
            If parDataCredenciamento > #12/30/1899# Then
                glbSQL += " R.NMREPRESENTANTE"
            Else
                glbSQL += " F.dtInicio, F.dtTermino, R.NMREPRESENTANTE"
            End If

            glbSQL += " FROM FORNECEDORREPRESENTANTE AS F"
            glbSQL += " INNER JOIN REPRESENTANTE AS R ON R.CDREPRESENTANTE = F.CDREPRESENTANTE"

            glbSQL += " WHERE F.INTIPOREPRESENTANTE = 0"
            ' The supplier code from glbItemSelect is concatenated straight into the SQL, so it
            ' must hold a numeric code at this point.
            glbSQL += " AND F.CDFORNECEDOR = " & glbItemSelect

            If parDataCredenciamento > #12/30/1899# Then
                ' A link counts as valid when it started on or before the credential date and
                ' either ends on or after that date or has no end date.
                glbSQL = glbSQL & "   AND F.DtInicio <= " & supRetornaDataSQL(parDataCredenciamento)
                glbSQL = glbSQL & "   AND (F.DtTermino >= " & supRetornaDataSQL(parDataCredenciamento)
                glbSQL = glbSQL & "    OR  F.DtTermino IS NULL)"
            End If

            ' Zero means any person type. 1 and 2 restrict the list to the matching
            ' inPessoaFisicaJuridica value.
            If parinPessoaFisicaJuridica <> 0 Then
                glbSQL = glbSQL & "   AND R.inPessoaFisicaJuridica = " & parinPessoaFisicaJuridica
            End If

            glbItemSelect = ""
            ' The lookup form is widened only when no "ConsultaBancoDados" temporary property is
            ' set.
            If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                frmConsultaTabela.Width = 7500
            End If

            ' And is applied bitwise between the Short and the Boolean, so any non-zero platform
            ' together with the missing property gives the wider 9000 width, overriding the 7500
            ' set above.
            If _glbPlataforma And IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                frmConsultaTabela.Width = 9000
            End If

            ' Runs the lookup using the glbSQL built here together with the title, column and
            ' message globals set earlier in this routine.
            supConsultaTabela2(String.Empty, glbSQL, 0)

            VisualBasic6_Support.Screen6.MousePointer = 0 'VBRUN.MousePointerConstants.vbArrow

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Maps a commission-type description to its one-letter code. The match is on exact text, and
    ''' any unlisted description returns "". No return type is declared, so the code is returned as
    ''' Object.
    ''' </summary>
    Public Function funRetornacdTipoComissao(ByVal pdsTipoComissao As String)

        Dim cdTipoComissao As Object

        Select Case pdsTipoComissao

            Case "Permanente"
                cdTipoComissao = "P"

            Case "Especial"
                cdTipoComissao = "E"

            Case "Servidor Designado"
                cdTipoComissao = "S"

            Case "Leiloeiro Administrativo"
                cdTipoComissao = "A"

            Case "Leiloeiro Oficial"
                cdTipoComissao = "O"

            Case "Registro Cadastral"
                cdTipoComissao = "R"

            Case "Pregoeiro Oficial"
                cdTipoComissao = "G"

            Case "Agente de Contratação"
                cdTipoComissao = "C"

            Case Else
                cdTipoComissao = ""
        End Select

        Return cdTipoComissao

    End Function

    ''' <summary>
    ''' Maps purpose codes 1 to 5 to their names. Any other value returns an empty string.
    ''' </summary>
    Public Function funProcuradsTipoFinalidade(ByVal ptpFinalidade As Object) As String

        Dim strReturnTipoFinalidade As String = ""

        Try

            Select Case ptpFinalidade

                Case 1
                    strReturnTipoFinalidade = "Compra"

                Case 2
                    strReturnTipoFinalidade = "Serviço"

                Case 3
                    strReturnTipoFinalidade = "Obra"

                Case 4
                    strReturnTipoFinalidade = "Serviço Engenharia"

                Case 5
                    strReturnTipoFinalidade = "Concessão"

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

        Return strReturnTipoFinalidade

    End Function


End Module
