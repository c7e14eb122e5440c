' Computes the amounts the employee income statement needs, writes the statement lines and its XML
' to the company database, and handles the form's checkbox, cancel and key events. The amount
' helpers build SQL and read a single summed value: funVerificaGeraXMLPrevidenciaComp calls
' funVlTopicoPessoaTodosMeses or funVlFundoPrevComplPessoa and adds the supplementary pension list
' to the XML tree it is given. ImprimeGravaLinha either prints a line or stores it in
' WEB_COMPROVANTE_RENDIMENTOS, numbered by the shared locContador counter. GravaComprovanteXML
' stores the finished comprovanteRendimentosPagos text. Most values come from shared state:
' mskAnoBase.Text gives the base year and snpFuncionario gives the current person.
Imports VBLibrary.VB6
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class clrComprovante
     Inherits SUControlador

    ''' <summary>
    ''' Adds listaPrevidenciaComplementar under parElementoRaiz, with one item per pension fund of
    ''' the current person that has a positive value. Returns False only when the person has no
    ''' matching fund, and True otherwise, even when no list element is written.
    ''' </summary>
    Private Function funVerificaGeraXMLPrevidenciaComp(parXML As clsXML, parElementoRaiz As System.Xml.XmlElement) As Boolean
        Dim xmlListaPrevidenciaComplementar As Xml.XmlElement
        Dim xmlItemPrevidenciaComplementar As Xml.XmlElement

        Dim Historicofundoprevidencia As New clsContainer
        Dim strSQL As String
        Dim blnExisteFundoSemCNPJ As Boolean
        Dim blnExisteFundoComValor As Boolean

        strSQL = "SELECT"

        blnExisteFundoSemCNPJ = False
        blnExisteFundoComValor = False
        funVerificaGeraXMLPrevidenciaComp = False

        ' Selects funds of plan type 1 that started in or before the base year and are either
        ' still open or ended in that year. A fund that closed in an earlier year is left out.
        ' vlFundo comes back as a zero placeholder, filled in below.
        CarregaSQL_GPEmpresa(strSQL &
                "  Historicofundoprevidencia.Cdfundoprevidencia, " &
                "  Tipofundoprevidencia.dsFundoPrevidencia," &
                "  Tipofundoprevidencia.idTipoFundo," &
                "  Tipofundoprevidencia.nrCNPJ," &
                "  CAST(0.00 as MONEY) as vlFundo" &
                " FROM" &
                "  Historicofundoprevidencia" &
                "  INNER JOIN FUNCIONARIO ON FUNCIONARIO.cdMatricula = Historicofundoprevidencia.cdMatricula " &
                "                        AND FUNCIONARIO.sqContrato = Historicofundoprevidencia.sqContrato " &
                "  INNER JOIN (SELECT" &
                "               *" &
                "              FROM" &
                "               Tipofundoprevidencia AS Fundoprevidenciatemp" &
                "              WHERE  Fundoprevidenciatemp.cdTipoPlano = 1" &
                "             ) AS Tipofundoprevidencia" &
                "   ON Tipofundoprevidencia.Cdfundoprevidencia = Historicofundoprevidencia.Cdfundoprevidencia" &
                " WHERE  FUNCIONARIO.CdPessoa = " & snpFuncionario("cdPessoa").Value &
                "    AND ( (Year(Historicofundoprevidencia.Dtinicio) <= " & Val(mskAnoBase.Text) &
                         "         AND Dtfim IS NULL)" &
                "     OR (Year(Historicofundoprevidencia.Dtinicio) <= " & Val(mskAnoBase.Text) &
                         "         AND Year(Historicofundoprevidencia.Dtfim) = " & Val(mskAnoBase.Text) & ") ) ", Historicofundoprevidencia)

        If Historicofundoprevidencia.Count = 0 Then
            Exit Function
        End If

        If Historicofundoprevidencia.Count = 1 Then
            ' With exactly one fund, its value is the person's total for topic 3, subtopic 3 over
            ' all months, not a per-fund sum.
            Historicofundoprevidencia.FieldByName("vlFundo").AsCurrency = funVlTopicoPessoaTodosMeses(snpFuncionario("cdPessoa").Value, 3, 3)
            ' Both flags are true when the field is zero: the first for a zero CNPJ, the second
            ' for a zero fund value.
            blnExisteFundoSemCNPJ = (Historicofundoprevidencia.FieldByName("nrcnpj").AsCurrency = 0)
            blnExisteFundoComValor = (Historicofundoprevidencia.FieldByName("vlFundo").AsCurrency = 0)
        Else
            Historicofundoprevidencia.MoveFirst()
            Do Until Historicofundoprevidencia.EOF()
                ' With several funds, each row gets its own sum through funVlFundoPrevComplPessoa,
                ' keyed by its fund code.
                Historicofundoprevidencia.FieldByName("vlFundo").AsCurrency = funVlFundoPrevComplPessoa(Historicofundoprevidencia.FieldByName("cdFundoPrevidencia").AsInteger, snpFuncionario("cdPessoa").Value)
                ' Once a fund with a zero CNPJ is seen, this flag stays true for the rest of the
                ' loop.
                If Not blnExisteFundoSemCNPJ Then
                    blnExisteFundoSemCNPJ = (Historicofundoprevidencia.FieldByName("nrcnpj").AsCurrency = 0)
                End If

                ' This flag is recomputed from the current row only while it is false, or when it
                ' is true and the current value is positive.
                If Not blnExisteFundoComValor Or (blnExisteFundoComValor And Historicofundoprevidencia.FieldByName("vlFundo").AsCurrency > 0) Then
                    blnExisteFundoComValor = (Historicofundoprevidencia.FieldByName("vlFundo").AsCurrency = 0)
                End If
                Historicofundoprevidencia.MoveNext()
            Loop
            ' Rewinds the container so the writing loop below starts from the first fund again.
            Historicofundoprevidencia.MoveFirst()
        End If

        ' The list element is created unless both flags ended true. Items inside it still need a
        ' positive value.
        If Not blnExisteFundoSemCNPJ Or Not blnExisteFundoComValor Then
            xmlListaPrevidenciaComplementar = parXML.CriaElemento("listaPrevidenciaComplementar", , parElementoRaiz)

            Do Until Historicofundoprevidencia.EOF()

                If Historicofundoprevidencia.FieldByName("vlFundo").AsCurrency > 0 Then
                    xmlItemPrevidenciaComplementar = parXML.CriaElemento("itemPrevidenciaComplementar", , xmlListaPrevidenciaComplementar)

                    parXML.CriaElemento("cnpjFundo", Historicofundoprevidencia.FieldByName("nrcnpj").AsString, xmlItemPrevidenciaComplementar)
                    ' Pads the name with 60 spaces, keeps the first 60 characters and trims. A
                    ' 75-character name is cut to 60, and a 10-character name comes back
                    ' unchanged.
                    parXML.CriaElemento("nomeFundo", Trim(Left(Historicofundoprevidencia.FieldByName("dsFundoPrevidencia").AsString & Space(60), 60)), xmlItemPrevidenciaComplementar)
                    parXML.CriaElemento("tipoFundo", Historicofundoprevidencia.FieldByName("idTipoFundo").AsString, xmlItemPrevidenciaComplementar)
                    ' The mask is eleven zeros followed by ".00", so the value is zero-padded to a
                    ' fixed width with two decimals.
                    parXML.CriaElemento("valorPagoFundo", Format6(Historicofundoprevidencia.FieldByName("vlFundo").AsCurrency, String6(11, "0") & ".00"), xmlItemPrevidenciaComplementar)
                End If

                Historicofundoprevidencia.MoveNext()

            Loop
        End If

        funVerificaGeraXMLPrevidenciaComp = True

        Historicofundoprevidencia = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Sums the alimony amounts for one beneficiary and month. It merges the "+" and "-" verb
    ''' filters into the person's yearly record query and totals vlApuradoTemp. Returns 0 when the
    ''' recordset cannot be opened. On an exception it shows a message and returns the value it has
    ''' so far.
    ''' </summary>
    Private Function funVlPensaoAlimenticiaPessoa(ByVal parcdPessoa As Double, ByVal parCdBeneficiario As Short, ByVal parNrMes As Byte) As Decimal
        Dim strFichaAnoPessoa As String
        Dim snpRendimentos As DAORecordset

        strFichaAnoPessoa = ""

        funVlPensaoAlimenticiaPessoa = 0

        Try
            strFichaAnoPessoa = funMontaSQLPesquisaFichaAnoPessoa(parcdPessoa, funSQLFiltroVerbasPensaoAlimenticia(parcdPessoa, parCdBeneficiario, "+"), _
                                                                                funSQLFiltroVerbasPensaoAlimenticia(parcdPessoa, parCdBeneficiario, "-"), parNrMes)
            glbSQL = "SELECT SUM(vlApuradoTemp) as vlApuradoPA FROM (" & strFichaAnoPessoa & ") AS TEMP"

            ' A zero result from supCreateRecordset means the recordset opened. Any other result
            ' keeps the default of 0.
            If supCreateRecordset(glbSQL, 512, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpRendimentos) = 0 Then
                funVlPensaoAlimenticiaPessoa = CDec(snpRendimentos("vlApuradoPA").Value)
                snpRendimentos.Close()
            End If

        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as funVlPensaoAlimenticiaPessoa, but it uses only the verb filter for one
    ''' pension fund, no second filter and month argument 0, and sums into vlApuradoFundo.
    ''' </summary>
    Private Function funVlFundoPrevComplPessoa(ByVal parcdFundoPrevidencia As Short, ByVal parcdPessoa As Double) As Decimal

        Dim strFichaAnoPessoa As String
        Dim snpRendimentos As DAORecordset

        strFichaAnoPessoa = ""

        funVlFundoPrevComplPessoa = 0
        Try
            'Limpa funcao de calculo
            strFichaAnoPessoa = ""
            strFichaAnoPessoa = funMontaSQLPesquisaFichaAnoPessoa(parcdPessoa, funSQLFiltroVerbasFundoPrevidencia(parcdFundoPrevidencia), "", 0)
            glbSQL = "SELECT SUM(VlapuradoTemp) as vlApuradoFundo FROM (" & strFichaAnoPessoa & ") AS TEMP"

            If supCreateRecordset(glbSQL, 512, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpRendimentos) = 0 Then
                funVlFundoPrevComplPessoa = CDec(snpRendimentos("vlApuradoFundo").Value)
                snpRendimentos.Close()
            End If

        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Totals one topic and subtopic for a person across the 13 month columns of the base year's
    ''' DIRF value data. Returns 0 and warns the user when AuditaBaseDados reports that the yearly
    ''' DIRF value table is not in a usable state.
    ''' </summary>
    Private Function funVlTopicoPessoaTodosMeses(ByVal parcdPessoa As Double, ByVal parcdTopico As Short, ByVal parCdSubTopico As Short) As Decimal
        Dim strFichaAnoPessoa As String
        Dim snpRendimentos As clsContainer
        Dim strSQL As String
        Dim bytMes As Byte

        strFichaAnoPessoa = ""

        funVlTopicoPessoaTodosMeses = 0

        If AuditaBaseDados("GP", "DIRFValor" & mskAnoBase.Text, "", "", 0) <> 0 Then
            supSMsgBox("Para a geração de compravante do ano base " & mskAnoBase.Text & ", é necessário gerar a atualização de valores da DIRF.", vbExclamation)
            Exit Function
        End If

        Try

            strSQL = "SELECT "

            ' Builds "COALESCE(SUM(vlMes1 + vlMes2 + ... + vlMes13), 0)". The COALESCE makes a
            ' person with no rows yield 0 instead of NULL.
            strSQL = strSQL & "COALESCE(SUM("
            For bytMes = 1 To 13
                ' The plus sign goes before every month except the first, so the sum has no
                ' leading operator.
                If bytMes <> 1 Then strSQL = strSQL & " + "
                strSQL = strSQL & "vlMes" & bytMes
            Next
            strSQL = strSQL & "), 0) as VlTopicoApurado FROM ("

            strSQL = strSQL & "SELECT"
            strSQL = strSQL & "  Dirf_matriculas.Cdmatricula,"
            strSQL = strSQL & "  Dirf_matriculas.Sqcontrato "

            ' Adds one computed column per month, 1 to 13. Their aliases must match the vlMes
            ' names summed in the outer query.
            For bytMes = 1 To 13
                strSQL = strSQL & ", " & funMontaSQLVlTopicoFundoPrevidencia(Val(mskAnoBase.Text), bytMes, parcdTopico, parCdSubTopico)
            Next

            strSQL = strSQL & " FROM"

            strSQL = strSQL & "  (SELECT"
            strSQL = strSQL & "    Dirfvalor_matriculas.Cdmatricula AS Cdmatricula,"
            strSQL = strSQL & "    Dirfvalor_matriculas.Sqcontrato  AS Sqcontrato"
            strSQL = strSQL & "   FROM"
            ' The table name is the literal "Dirfvalor" followed by the base year text from the
            ' mask, so each year has its own table.
            strSQL = strSQL & "    Dirfvalor" & mskAnoBase.Text & " AS Dirfvalor_matriculas"
            strSQL = strSQL & "   GROUP  BY"
            strSQL = strSQL & "    Dirfvalor_matriculas.Cdmatricula,"
            strSQL = strSQL & "    Dirfvalor_matriculas.Sqcontrato"

            ' UNION removes duplicates, so a matricula and contract found both in the yearly value
            ' table and in Dirfacerto is counted once.
            strSQL = strSQL & "   UNION"

            strSQL = strSQL & "   SELECT"
            strSQL = strSQL & "    Dirfacerto_matriculas.Cdmatricula AS Cdmatricula,"
            strSQL = strSQL & "    Dirfacerto_matriculas.Sqcontrato  AS Sqcontrato"
            strSQL = strSQL & "   FROM"
            strSQL = strSQL & "    Dirfacerto AS Dirfacerto_matriculas"
            strSQL = strSQL & "   WHERE  Dirfacerto_matriculas.Dtanobase = " & Val(mskAnoBase.Text)
            strSQL = strSQL & "   GROUP  BY"
            strSQL = strSQL & "    Dirfacerto_matriculas.Cdmatricula,"
            strSQL = strSQL & "    Dirfacerto_matriculas.Sqcontrato) AS Dirf_matriculas"

            strSQL = strSQL & "  INNER JOIN Funcionario"
            strSQL = strSQL & "   ON Funcionario.Cdmatricula = Dirf_matriculas.Cdmatricula"
            strSQL = strSQL & "      AND Funcionario.Sqcontrato = Dirf_matriculas.Sqcontrato"

            ' Limits the data to the person's own matriculas and contracts through the Funcionario
            ' join. One person can have several contracts, and all of them are summed.
            strSQL = strSQL & " WHERE  Funcionario.Cdpessoa = " & parcdPessoa

            strSQL = strSQL & ") as TbValorTopico "

            snpRendimentos = New clsContainer

            CarregaSQL_GPEmpresa(strSQL, snpRendimentos)
            ' The query always returns one aggregate row, so the field is read without moving
            ' through the container.
            funVlTopicoPessoaTodosMeses = snpRendimentos.FieldByName("VlTopicoApurado").AsCurrency

            snpRendimentos = Nothing

        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' When locGeraWEB is off the line is only printed. Otherwise each call stores one row keyed by
    ''' company, person, base year and the incremented locContador. The counter is not reset here,
    ''' so it keeps counting across calls.
    ''' </summary>
    Private Sub ImprimeGravaLinha(ByRef pLinha As String, Optional ByVal pParametrosImpressao As String = "")

        'funcao responsavel por gravar ou imprimir linha de arquivo
        'caso seja necessario efetuar inserts na tabela WEB...

        If Not locGeraWEB Then
            Call supImprimeLinha(pLinha, pParametrosImpressao)
            Exit Sub
        End If

        ' The counter is incremented before the database calls, so a failed write still uses up
        ' its sequence number.
        locContador += 1

        ' Deletes any row with the same key before inserting, so running the statement again
        ' overwrites lines instead of adding duplicates.
        If supCreateRecordset("DELETE FROM WEB_COMPROVANTE_RENDIMENTOS " &
                              " WHERE cdEmpresa = " & glbCdEmpresa &
                              " AND cdPessoa = " & glfCdPessoa &
                              " AND nrAnoBase = " & Val(mskAnoBase.Text) &
                              " AND sqRegistro = " & locContador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) <> 0 Then
            ' On a failed delete or insert, the transaction is rolled back and locLinha is left as
            ' it was.
            supRollback()
            Exit Sub
        End If

        If supCreateRecordset("INSERT INTO  WEB_COMPROVANTE_RENDIMENTOS (" &
                              " cdEmpresa," &
                              " cdPessoa," &
                              " nrAnoBase," &
                              " sqRegistro," &
                              " dsLinha) VALUES (" &
                              glbCdEmpresa & "," &
                              glfCdPessoa & "," &
                              Val(mskAnoBase.Text) & "," &
                              locContador & "," &
                              Chr(34) & supDuplicaAspas(pLinha) & Chr(34) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) <> 0 Then
            supRollback()
            Exit Sub
        End If

        ' Clears the shared 132-character line buffer only after a successful store.
        locLinha = Space(132)

    End Sub
#Region "Rotinas de validação de campos"

    ''' <summary>
    ''' Runs the shared field validation when focus leaves the checkbox. Errors go to supTrataErro,
    ''' as in the other handlers here.
    ''' </summary>
    Public Sub chkBeneficiario_Leave()

        Try
            Call supValidaCampo(chkBeneficiario)

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub chkFilial_Leave()

        Try
            Call supValidaCampo(chkFilial)

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Unchecking resets the amount to "0,00" (decimal comma) and locks it. Checking only unlocks
    ''' it and keeps whatever value it had.
    ''' </summary>
    Public Sub chkRendimentos_Click()

        Try
            If chkRendimentos.Value Then
                txtvlRendimento.Enabled = True
            Else
                txtvlRendimento.Text = "0,00"
                txtvlRendimento.Enabled = False
            End If

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After validation, only the field's enabled state is set. Unlike the click handler, it does
    ''' not reset the amount.
    ''' </summary>
    Public Sub chkRendimentos_Leave()

        Try
            If Not supValidaCampo(chkRendimentos) Then Exit Sub
            If chkRendimentos.Value Then
                txtvlRendimento.Enabled = True
            Else
                txtvlRendimento.Enabled = False
            End If

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checking switches the form to third-party receipts: options that do not apply are locked,
    ''' only the printed receipt is allowed, and generation is disabled.
    ''' </summary>
    Public Sub chkTerceiros_Click()

        'Atribuição de valores na tela de acordo com o click ocorrido.
        Try
            ' Reset before LEITURAPAGAMENTOSIMPORTADOSCP runs, so chkTerceiros_Leave can later
            ' read this flag to choose the selection form.
            locUtilizaTerceirosCP = 0
            If chkTerceiros.Value Then
                chkBeneficiario.Value = 0
                chkBeneficiario.Enabled = False

                optProcessoi0.Value = True
                optProcessoi1.Enabled = False

                optTipoImpressaoi0.Value = True
                optTipoImpressaoi1.Enabled = False

                FraGera.Enabled = False
                txtNMArquivo.Enabled = False
                lblComum.Enabled = False
                locGeraLaser = False

                optExtrato.Value = False
                optComprExtr.Value = False
                optComprovante.Value = True

                optExtrato.Enabled = False
                optComprExtr.Enabled = False
                optComprovante.Enabled = True

                mskcdFormatacao.Enabled = False
                Fraclassificacao.Enabled = False

                sbbButtonBar.Buttons("Imprime").Enabled = True
                sbbButtonBar.Buttons("Gera").Enabled = False
                glbSelecaoAutonomo.inTipoEntidade = 1
                glbSelecaoAutonomo.inOpcaoConsiderar = 1
                'se foi solicitado informe de pagamentos importados da ClickPeople
                Call LEITURAPAGAMENTOSIMPORTADOSCP()

                ' Moving focus on with TAB runs chkTerceiros_Leave, which opens the entity
                ' selection form.
                SendKeys("{TAB}", False)

            Else
                chkBeneficiario.Enabled = True

                optProcessoi1.Enabled = True

                optTipoImpressaoi1.Enabled = True

                FraGera.Enabled = False
                txtNMArquivo.Enabled = False
                lblComum.Enabled = False
                locGeraLaser = False

                optExtrato.Enabled = True
                optComprExtr.Enabled = True
                optComprovante.Enabled = True

                mskcdFormatacao.Enabled = False
                Fraclassificacao.Enabled = False

                sbbButtonBar.Buttons("Imprime").Enabled = True
                sbbButtonBar.Buttons("Gera").Enabled = False

                glbSelecaoAutonomo.inTipoEntidade = 0

            End If

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkTerceiros_Leave()

        'obtem informações para impressão dos informes
        Try
            If Not supValidaCampo(chkTerceiros) Then Exit Sub

            ' Shows the selection form modally, using the variant chosen by locUtilizaTerceirosCP.
            ' inOpcaoConsiderar is set to 1 only after the form closes.
            If chkTerceiros.Value Then

                glbSelecaoAutonomo.inTipoEntidade = 1

                If locUtilizaTerceirosCP Then
                    RotinasAForms.frmSelecionaEntidadeCP.Show(1, Nothing)
                Else
                    GPForms.frmSelecionaEntidade.Show(1, Nothing)
                End If

                glbSelecaoAutonomo.inOpcaoConsiderar = 1
            Else

                glbSelecaoAutonomo.inTipoEntidade = 0

            End If

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Rotinas de Forms"
    ''' <summary>
    ''' Only sets locCancela. Form_KeyDown also sets this flag.
    ''' </summary>
    Public Sub cmdCancela_Click()
        'Code to the Cancel button Click event
        Try
            locCancela = True

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            ' Escape acts as cancel only while locAviso holds text. Otherwise the key is ignored.
            If KeyCode = vbKeyEscape Then
                If locAviso <> "" Then
                    If Not locCancela Then
                        locCancela = True
                    End If
                End If
            End If

        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region
    ''' <summary>
    ''' Replaces the stored XML for the current person and base year under file code 1. Returns True
    ''' only when both the delete and the insert succeed. Unlike ImprimeGravaLinha, a failure here
    ''' does not roll back. On an exception it shows a message and returns False.
    ''' </summary>
    Private Function GravaComprovanteXML() As Boolean
        Try
            GravaComprovanteXML = False

            If supCreateRecordset("DELETE FROM WEB_COMPROVANTE_RENDIMENTOS_XML " &
                                  " WHERE cdEmpresa = " & glbCdEmpresa &
                                  " AND cdPessoa = " & snpFuncionario("cdPessoa").Value &
                                  " AND nrAnoBase = " & Val(mskAnoBase.Text) &
                                  " AND cdArquivo = 1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then

                If supCreateRecordset("INSERT INTO WEB_COMPROVANTE_RENDIMENTOS_XML (" &
                                        " cdEmpresa," &
                                        " cdPessoa," &
                                        " nrAnoBase," &
                                        " cdArquivo," &
                                        " xml) VALUES (" &
                                        glbCdEmpresa & "," &
                                        snpFuncionario("cdPessoa").Value & "," &
                                        Val(mskAnoBase.Text) & "," &
                                        1 & "," &
                                        Chr(34) & supDuplicaAspas(comprovanteRendimentosPagos) & Chr(34) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = 0 Then

                    GravaComprovanteXML = True
                End If
            End If

        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Class
