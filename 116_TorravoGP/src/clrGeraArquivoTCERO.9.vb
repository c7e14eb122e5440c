' Builds two XML files for the TCE from the employee database. One file lists each job position
' with its law, budgeted vacancies, legal regime and type. The other lists the dependents and
' pensioners of the selected employees. Both public routines take the same path: they resolve the
' organogram and its mask, build a work copy of the employee table when the selection requires it,
' and run a query into the shared recordset snpFuncionario. They then walk that recordset, append
' elements under a single root element, and save the result to the path in
' mskNomeArquivoPessaolXML. The loop yields events so the cancel button can set glfCancela, which
' stops the walk and discards the document instead of saving it.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports GP.Comum
Imports System.Xml
Imports Torravo.GP.Menu
Imports SUControls
Imports GP.DAO

Partial Public Class clrGeraArquivoTCERO
        Inherits SUControlador

    'OBJETO DE INTEGRACAO 032/1012 - ESTRUTURA LEGAL
    Private Function FormataDataTCE(ByVal dt As String) As String
        ' Returns the value formatted as YYYY-MM-DD through Format6. Empty, null or blank input
        ' gives an empty string, so a missing law date becomes an empty legDataLei instead of a
        ' formatting error.
        Dim sRet As String
        sRet = ""
        If dt <> "" AndAlso Not IsNull(dt) Then
            If LTrim(dt) <> "" Then
                sRet = Format6(dt, "YYYY-MM-DD")
            End If
        End If
        FormataDataTCE = sRet
    End Function

    Public Sub FunGeraEstruturaLegal()
        Dim rsQuadroVagas As New clsQuadroVagas
        ' Stops before any file work when the critique report over the legal structure returns
        ' False.
        If RelatorioCriticas_EstruturaLegal() = False Then
            Exit Sub
        End If

        ' In the desktop environment the output path is forced to EstruturaLegal.xml inside the
        ' directory currently chosen in Dir1. Elsewhere, whatever text is already in
        ' mskNomeArquivoPessaolXML is used.
        If supAmbienteDesktop Then mskNomeArquivoPessaolXML.Text = Dir1.Path & "\EstruturaLegal.xml"
        ' An organogram code of zero means none was chosen, so the main one is looked up and
        ' written back into the shared selection.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        Dim n As Integer

        Dim iNivelMaiorTotalizacao As Short
        Dim nmTempFunc As String



        ' Takes the larger of the totalization and page-break levels; for example, levels 3 and 2
        ' give 3. glfTamanhoMascara becomes the length of the lotação code built for that level,
        ' and stays 0 when both levels are 0.
        iNivelMaiorTotalizacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        glfTamanhoMascara = 0
        If iNivelMaiorTotalizacao > 0 Then
            glfTamanhoMascara = Len(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, iNivelMaiorTotalizacao))
        End If
        Dim sSQL As String

        nmTempFunc = "Funcionario"
        ' A work copy of the employee table is needed when the selection ends in a month other
        ' than glbDtRef's, or when it filters by cedência or função. Its name is Work plus Timer6
        ' formatted to six digits, and the query text is later rewritten to read from it.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            nmTempFunc = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(nmTempFunc, dadosSelecaoFuncionario, False, False, False)
        End If

        ' glfDtMovimento keeps only the year of the period; the rescission filter below compares
        ' against it.
        glfDtMovimento = Year(mskPeriodo.FormattedText)

        ' With the code already filled in above, this repeated lookup is skipped, and the mask is
        ' simply read again.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        'pega os funcionarios
        sSQL = "Select DISTINCT Cargo.DsCargo, Cargo.nrLeiCargo, cargo.DtLeiCargo, Cargo.CdCargo, " & _
               "  TipoCargo.inComissionado As FKINCOMISSIONADO "
        ' The budgeted vacancy column, read later as qtVagasOrcadas, comes from clsQuadroVagas for
        ' the selection end date and is correlated to cargo.cdcargo.
        sSQL = sSQL & rsQuadroVagas.RetornaSqlQuantidadeVagasOrcadas(dadosSelecaoFuncionario.dtAte, "cargo.cdcargo")
        ' Funcionario and Pessoa only restrict which positions appear. DISTINCT collapses the
        ' joined rows, so each position held by at least one matching employee is listed once.
        sSQL = sSQL & ",  PELDEVEXCargoRegimeJuridico.CdRegimeJuridicoCargoTC" & _
               "  FROM Funcionario LEFT JOIN VinculoEmpregaticio On Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio " & _
               "  LEFT JOIN PELDEVEXSituacaoContrato On Funcionario.cdSituacaoContrato = PELDEVEXSituacaoContrato.CdSituacaoGP " & _
               "  , Pessoa, Cargo LEFT JOIN TipoCargo On Cargo.TpCargo = TipoCargo.cdTipoCargo" & _
               " LEFT JOIN PELDEVEXCargoRegimeJuridico On PELDEVEXCargoRegimeJuridico.CdCargo = Cargo.CdCargo" & _
                "  WHERE Funcionario.CdPessoa = Pessoa.CdPessoa And Funcionario.CdCargo = Cargo.CdCargo"

        ' Keeps employees who were never rescinded or were rescinded in or after the movement
        ' year. For example, for a period in year Y, someone rescinded in Y-1 is dropped.
        sSQL = sSQL & String.Format("  And (dtRescisao Is null Or Year(dtRescisao) >= {0}) ", glfDtMovimento)
        ' funSQLSelecao appends the user's filter conditions, written against nmTempFunc.
        sSQL = sSQL & funSQLSelecao(nmTempFunc, dadosSelecaoFuncionario)

        sSQL = sSQL & "  ORDER BY Cargo.DsCargo "


        ' References to Funcionario are rewritten to the work table only when one was created.
        If nmTempFunc <> "Funcionario" Then
            sSQL = subTabWorkFuncionarioSubstituicao(nmTempFunc, sSQL)
        End If

        ' Fills the shared recordset snpFuncionario; a False result returns without any message
        ' here.
        n = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpFuncionario)
        If Not n Then Exit Sub

        ' An empty result warns and returns before the toolbar is disabled, so only the mouse
        ' pointer needs restoring.
        If snpFuncionario.EOF Then
            supSMsgBox("Não Existem Dados para Geração Do EstruturaLegal.xml", vbExclamation)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Dim dt As Date
        Dim dtIni As Date
        dt = RetornaUltimoDiaMes(CDate6("01/" & mskPeriodo.FormattedText))
        dtIni = CDate6("01/01/" & Year(dt))
        Dim TransmiteTCE As String
        TransmiteTCE = mskCdEntidade.Text

        Dim loXMLHelper As clsXML


        loXMLHelper = New clsXML


        If supAmbienteDesktop Then pnlAviso.Caption = "Aguarde...Gerando Arquivo EstruturaLegal.xml"

        ' Disables the toolbar and shows the cancel button. glfCancela is cleared before the loop
        ' so that a cancel from an earlier run cannot stop this one.
        HabilitaBarraBotoes(False)

        If supAmbienteDesktop Then pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        glfCancela = False

        DoEvents6()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The document gets an XML declaration and one EstruturaLegal root. The root is kept in
        ' loNoLinhaMaster because loNoLinha is reused for every child.
        loXMLHelper.CriaDocumento()
        loXMLHelper.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""UTF-8"" standalone=""yes""")
        Dim loNoLinha As System.Xml.XmlElement
        loNoLinha = loXMLHelper.CriaElemento("EstruturaLegal")

        Dim loNoLinhaMaster As System.Xml.XmlElement

        'Cria os elementos pra cada linha
        loNoLinhaMaster = loNoLinha

        ' Each pass yields events so a click on cmdCancelaProcesso can set glfCancela. The loop
        ' then stops at its next check, leaving any remaining rows unread.
        Do While Not snpFuncionario.EOF And Not glfCancela
            DoEvents6()
            'O elemento com todos os atributos
            loNoLinha = loXMLHelper.CriaElemento("ElemEstruturaLegal", , loNoLinhaMaster)

            ' CriaElemento returns the new element and takes the parent as its third argument. The
            ' first field goes inside the new ElemEstruturaLegal, and each later field passes
            ' loNoLinha.ParentNode, which makes all fields siblings under that same element.
            loNoLinha = loXMLHelper.CriaElemento("legCodigoEntidade", Format6(mskCdEntidade.Text, "0000"), loNoLinha)
            ' The movement month comes from glbDtRef, not from mskPeriodo, and is written as
            ' year-month-01.
            loNoLinha = loXMLHelper.CriaElemento("legMesAnoMovimento", Format6(glbDtRef, "yyyy") & "-" & Format6(glbDtRef, "mm") & "-01", loNoLinha.ParentNode)

            loNoLinha = loXMLHelper.CriaElemento("legNumeroLei", snpFuncionario("nrLeiCargo").Value, loNoLinha.ParentNode)
            loNoLinha = loXMLHelper.CriaElemento("legDataLei", FormataDataTCE(If(IsNull(snpFuncionario("dtLeiCargo").Value), "", snpFuncionario("dtLeiCargo").Value)), loNoLinha.ParentNode)

            loNoLinha = loXMLHelper.CriaElemento("legCodigoCargoFuncao", snpFuncionario("CdCargo").Value, loNoLinha.ParentNode)
            loNoLinha = loXMLHelper.CriaElemento("legCargoFuncao", snpFuncionario("dsCargo").Value, loNoLinha.ParentNode)
            ' A null budgeted count is written as 0.
            loNoLinha = loXMLHelper.CriaElemento("legQuantidade", If(IsNull(snpFuncionario("qtVagasOrcadas").Value), 0, snpFuncionario("qtVagasOrcadas").Value), loNoLinha.ParentNode)
            ' The regime code gets one leading zero, so code 3 becomes 03; a null code becomes 00.
            loNoLinha = loXMLHelper.CriaElemento("legRegimeJuridico", If(IsNull(snpFuncionario("CdRegimeJuridicoCargoTC").Value), "00", "0" + snpFuncionario("CdRegimeJuridicoCargoTC").Value), loNoLinha.ParentNode)
            ' A position type whose comissionado flag is 0 is reported as 1; any other value is
            ' reported as 2.
            loNoLinha = loXMLHelper.CriaElemento("legTipoCargoFuncao", If(snpFuncionario("FKinComissionado").Value = 0, "1", "2"), loNoLinha.ParentNode)

            snpFuncionario.MoveNext()
        Loop


        ' The work table is dropped after the loop, whether the loop finished or was cancelled.
        If nmTempFunc <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(nmTempFunc)
        End If

        DoEvents6()

        ' Only a run that was not cancelled saves. A cancelled run discards the document, clears
        ' glfCancela, and falls through to the shared interface restore below.
        If Not glfCancela Then
            loXMLHelper.SalvaDocumento(mskNomeArquivoPessaolXML.Text)
            loXMLHelper.DestroiDocumento()
            loXMLHelper = Nothing

            supSMsgBox("Arquivo EstruturaLegal.xml gerado com sucesso!", vbInformation)

            If supAmbienteDesktop Then pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            HabilitaBarraBotoes(True)
            rsQuadroVagas = Nothing
            ' The success path restores the interface itself and returns, so it skips the block
            ' below.
            Exit Sub
        ElseIf glfCancela Then
            loXMLHelper.DestroiDocumento()
            loXMLHelper = Nothing
            glfCancela = False
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        If supAmbienteDesktop Then pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        HabilitaBarraBotoes(True)
        rsQuadroVagas = Nothing


    End Sub

    Public Sub FunGeraDependentePensionista()
        ' Same setup as the legal structure file, but no critique report runs first, and the
        ' output name is DependentePensionista.xml.
        If supAmbienteDesktop Then mskNomeArquivoPessaolXML.Text = Dir1.Path & "\DependentePensionista.xml"
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        Dim n As Integer

        Dim iNivelMaiorTotalizacao As Short
        Dim nmTempFunc As String
        Dim nmTempMain As String


        iNivelMaiorTotalizacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        glfTamanhoMascara = 0
        If iNivelMaiorTotalizacao > 0 Then
            glfTamanhoMascara = Len(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, iNivelMaiorTotalizacao))
        End If
        Dim sSQL As String

        nmTempFunc = "Funcionario"
        nmTempMain = ""

        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            nmTempFunc = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(nmTempFunc, dadosSelecaoFuncionario, False, False, False)
        End If

        ' A second work table, WorkMain plus the Timer6 digits, receives the selected contracts.
        ' It is dropped at the end together with any employee work table.
        nmTempMain = "WorkMain" & Format6(Timer6(), "000000")

        glfDtMovimento = Year(mskPeriodo.FormattedText)

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)


        ' SELECT INTO stores the matricula, contract sequence and person code of every selected
        ' employee in nmTempMain. The filter logic therefore runs once, and both halves of the
        ' next query join on its result.
        sSQL = String.Format("Select cdMatricula, sqContrato, Pessoa.cdPessoa INTO {0}", nmTempMain)
        sSQL = sSQL & "  FROM Funcionario , Pessoa " & _
               "  Where Funcionario.CdPessoa = Pessoa.CdPessoa "

        sSQL = sSQL & String.Format("  And (dtRescisao Is null Or Year(dtRescisao) >= {0}) ", glfDtMovimento)
        sSQL = sSQL & funSQLSelecao(nmTempFunc, dadosSelecaoFuncionario)

        If nmTempFunc <> "Funcionario" Then
            sSQL = subTabWorkFuncionarioSubstituicao(nmTempFunc, sSQL)
        End If

        ' This call only runs the SELECT INTO; no recordset variable is passed to receive rows.
        n = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynasetReadOnly, glbPlataforma)
        If Not n Then Exit Sub

        ' The first half lists the people registered in DEPENDENTE under a selected employee's
        ' person, tagged TIPO 1.
        sSQL = "  Select "
        sSQL = sSQL & "     PRINCIPAL.NrCpf As CPFPRINCIPAL, "
        sSQL = sSQL & "     PRINCIPAL.nmPessoa As NOMEPRINCIPAL, "
        sSQL = sSQL & "     PESSOADEPENDENTE.nrCpf As CPFDEPENDENTE, "
        sSQL = sSQL & "     PESSOADEPENDENTE.nmPessoa As NOMEDEPENDENTE, "
        sSQL = sSQL & "     '1' AS TIPO, "
        sSQL = sSQL & "     SELECAO.cdMatricula, SELECAO.sqContrato "
        sSQL = sSQL & "  FROM DEPENDENTE DEP "
        sSQL = sSQL & "        INNER JOIN PESSOA PESSOADEPENDENTE ON (DEP.cdPessoaDependente=PESSOADEPENDENTE.CdPessoa) "
        sSQL = sSQL & "        INNER JOIN PESSOA PRINCIPAL ON (DEP.CdPessoa=PRINCIPAL.CdPessoa), "
        sSQL = sSQL & String.Format("        {0} SELECAO ", nmTempMain)
        sSQL = sSQL & "  WHERE SELECAO.cdPessoa = PRINCIPAL.cdPessoa "
        ' The second half lists pensioner employee records whose titular matricula and contract
        ' match a selected contract, tagged TIPO 2. UNION also drops duplicate rows, and the
        ' ordering puts all dependents before pensioners, each group sorted by titular name.
        sSQL = sSQL & "  UNION "
        sSQL = sSQL & "  SELECT "
        sSQL = sSQL & "     PRINCIPAL.NrCpf AS CPFPRINCIPAL, "
        sSQL = sSQL & "     PRINCIPAL.nmPessoa AS NOMEPRINCIPAL, "
        sSQL = sSQL & "     PESSOADEPENDENTE.nrCpf AS CPFDEPENDENTE, "
        sSQL = sSQL & "     PESSOADEPENDENTE.nmPessoa AS NOMEDEPENDENTE, "
        sSQL = sSQL & "     '2' AS TIPO, "
        sSQL = sSQL & "     SELECAO.cdMatricula, SELECAO.sqContrato "
        sSQL = sSQL & "  FROM FUNCIONARIO FUN "
        sSQL = sSQL & "        INNER JOIN FUNCIONARIO PENSIONISTA ON (PENSIONISTA.cdMatriculaTitular=FUN.cdMatricula and PENSIONISTA.sqContratoTitular=fun.SqContrato) "
        sSQL = sSQL & "        INNER JOIN PESSOA PRINCIPAL ON (FUN.CdPessoa=PRINCIPAL.CdPessoa) "
        sSQL = sSQL & "        INNER JOIN PESSOA PESSOADEPENDENTE ON (PENSIONISTA.cdPessoa=PESSOADEPENDENTE.CdPessoa), "
        sSQL = sSQL & String.Format("        {0} SELECAO ", nmTempMain)
        sSQL = sSQL & "  WHERE FUN.cdMatricula = SELECAO.cdMatricula AND FUN.sqContrato = SELECAO.sqContrato"
        sSQL = sSQL & "  ORDER BY TIPO,NOMEPRINCIPAL "


        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpFuncionario) Then
            Exit Sub
        End If

        If snpFuncionario.EOF Then
            supSMsgBox("Não Existem Dados para Geração do DependentePensionista.xml", vbExclamation)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Dim dt As Date
        Dim dtIni As Date
        dt = RetornaUltimoDiaMes(CDate6("01/" & mskPeriodo.FormattedText))
        dtIni = CDate6("01/01/" & Year(dt))
        Dim TransmiteTCE As String
        TransmiteTCE = mskCdEntidade.Text

        Dim loXMLHelper As clsXML


        loXMLHelper = New clsXML


        If supAmbienteDesktop Then pnlAviso.Caption = "Aguarde...Gerando Arquivo DependentePensionista.xml"

        HabilitaBarraBotoes(False)

        If supAmbienteDesktop Then pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        glfCancela = False

        DoEvents6()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        loXMLHelper.CriaDocumento()
        loXMLHelper.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""UTF-8"" standalone=""yes""")
        Dim loNoLinha As System.Xml.XmlElement
        loNoLinha = loXMLHelper.CriaElemento("DependentePensionista")

        Dim loNoLinhaMaster As System.Xml.XmlElement

        'Cria os elementos pra cada linha
        loNoLinhaMaster = loNoLinha

        Do While Not snpFuncionario.EOF And Not glfCancela

            DoEvents6()

            ' The totals are zeroed before each BuscaValorFicha call, so the test below sees only
            ' what that call set for the current row.
            glfValorBruto = 0
            glfValorDescontos = 0
            glfValorLiquido = 0
            glfValorProventos = 0
            glfValorVantagens = 0
            glfTemValorQualquer = 0

            'O elemento com todos os atributos
            BuscaValorFicha(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, Month(glbDtRef), Year(glbDtRef))

            ' The titular's payroll record for the month and year of glbDtRef decides inclusion. A
            ' row is written only when any of the totals is nonzero; otherwise it is skipped
            ' without notice.
            If glfValorBruto <> 0 Or glfValorDescontos <> 0 Or glfValorLiquido <> 0 Or glfValorProventos <> 0 Or glfValorVantagens <> 0 Or glfTemValorQualquer <> 0 Then
                loNoLinha = loXMLHelper.CriaElemento("ElemDependentePensionista", , loNoLinhaMaster)

                loNoLinha = loXMLHelper.CriaElemento("depCodigoEntidade", Format6(mskCdEntidade.Text, "0000"), loNoLinha)
                loNoLinha = loXMLHelper.CriaElemento("depMesAnoMovimento", Format6(glbDtRef, "yyyy") & "-" & Format6(glbDtRef, "mm") & "-01", loNoLinha.ParentNode)
                loNoLinha = loXMLHelper.CriaElemento("depNomeTitular", snpFuncionario("NOMEPRINCIPAL").Value, loNoLinha.ParentNode)
                ' CPFs are padded to eleven digits with leading zeros. A dependent CPF of 0 is
                ' written as an empty element.
                loNoLinha = loXMLHelper.CriaElemento("depCpfTitular", Format6(snpFuncionario("CPFPRINCIPAL").Value, "00000000000"), loNoLinha.ParentNode)
                loNoLinha = loXMLHelper.CriaElemento("depNomePensionistaDependente", snpFuncionario("NOMEDEPENDENTE").Value, loNoLinha.ParentNode)
                loNoLinha = loXMLHelper.CriaElemento("depCpfPensionistaDependente", If(snpFuncionario("CPFDEPENDENTE").Value <> 0, Format6(snpFuncionario("CPFDEPENDENTE").Value, "00000000000"), ""), loNoLinha.ParentNode)
                ' depTipo carries the 1 or 2 set by whichever query half produced the row.
                loNoLinha = loXMLHelper.CriaElemento("depTipo", snpFuncionario("Tipo").Value, loNoLinha.ParentNode)
            End If

            snpFuncionario.MoveNext()
        Loop


        If nmTempFunc <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(nmTempFunc)
        End If
        ' WorkMain is dropped on every path that reaches here, including after a cancel.
        subTabWorkFuncionarioDelecao(nmTempMain)


        DoEvents6()

        ' As in the legal structure file, only a run that was not cancelled saves. A cancelled run
        ' discards the document and clears glfCancela.
        If Not glfCancela Then
            loXMLHelper.SalvaDocumento(mskNomeArquivoPessaolXML.Text)
            loXMLHelper.DestroiDocumento()
            loXMLHelper = Nothing

            supSMsgBox("Arquivo DependentePensionista.xml gerado com sucesso!", vbInformation)

            If supAmbienteDesktop Then pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            HabilitaBarraBotoes(True)
            Exit Sub
        ElseIf glfCancela Then
            loXMLHelper.DestroiDocumento()
            loXMLHelper = Nothing
            glfCancela = False
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        If supAmbienteDesktop Then pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        HabilitaBarraBotoes(True)

    End Sub

    ''' <summary>
    ''' Rebuilds the string from fixed positions: characters four and five, then characters one and
    ''' two, then the last four, joined by slashes. For example, AB/CD/EFGH becomes CD/AB/EFGH.
    ''' </summary>
    Private Function TransformaUmaDataNessePadraoEscrotoUtilizadoPelaSuRotinas(s As String) As String
        Dim dia As String = Mid(s, 4, 2)

        Return dia & "/" & Left(s, 2) & "/" & Right(s, 4)
    End Function

End Class
