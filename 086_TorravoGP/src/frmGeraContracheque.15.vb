' Reads a selected person's address into form-level fields, resets the contracheque generation
' form, and moves message entries between paired list boxes. LeituraEndereco picks one of two SQL
' queries depending on whether the current snpSelecao row has a street code. It then copies the
' street, CEP, neighbourhood, municipality and UF into the Loc fields; if the query cannot run, it
' sets glbRelatorioCancelado instead. LimpaForm restores shared defaults and then clears the tabs
' with a chain of labels and early exits, so that normally only the active tab is cleared. While
' the form is loading, the clearing falls through to the later tabs as well. The two double-click
' handlers move the selected text between lstMensagem and lstPrioridade of the same index.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Class frmGeraContracheque
    Inherits frmBase

    ''' <summary>
    ''' The Loc fields are blanked first, so a failed query or a person with no matching row leaves
    ''' empty strings rather than the previous person's address.
    ''' </summary>
    Private Sub LeituraEndereco()

        'iniciar Pessoa
        LocEndereco = ""
        LocCep = ""
        LocBairro = ""
        LocnmMunicipio = ""
        locUF = ""

        ' A zero street code means the address is stored as free text in EnderecoPessoa. Constant
        ' placeholders are selected for the street columns so that both branches expose the same
        ' column names, which are read below.
        If (snpSelecao("cdLogradouro").Value = 0) Then
            glbSQL = "Select Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep as CdCep, EnderecoPessoa.dsEndereco as nmLogradouro,"
            glbSQL = glbSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF, "
            glbSQL = glbSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.sgMunicipio,"
            glbSQL = glbSQL & " Bairro.nmBairro, "
            ' Because naTipoLogradouro is a single space here, LocEndereco becomes two spaces
            ' followed by dsEndereco. For example, dsEndereco "Rua A, 10" yields "  Rua A, 10".
            glbSQL = glbSQL & " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro, ' ' as naTipoLogradouro"
            glbSQL = glbSQL & " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio, Bairro"
            ' The person's code is concatenated into the SQL text, so the query is rebuilt for
            ' each selection row.
            glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = " & snpSelecao("cdPessoa").Value
            glbSQL = glbSQL & " and Pessoa.cdPessoa = EnderecoPessoa.cdPessoa"
            glbSQL = glbSQL & " and Pessoa.cdPais = Pais.cdPais"

            ' UF, municipality and neighbourhood are matched on every key part from the country
            ' down, taken from the person's record. The neighbourhood code comes from
            ' EnderecoPessoa.
            glbSQL = glbSQL & " and (UnidadeFederacao.cdUF = Pessoa.cdUF"
            glbSQL = glbSQL & " and  UnidadeFederacao.cdPais = Pessoa.cdPais)"

            glbSQL = glbSQL & " and (Municipio.cdMunicipio = Pessoa.cdMunicipio"
            glbSQL = glbSQL & " and  Municipio.cdUF = Pessoa.cdUF"
            glbSQL = glbSQL & " and  Municipio.cdPais = Pessoa.cdPais)"

            glbSQL = glbSQL & " and (Bairro.cdPais = Pessoa.cdPais"
            glbSQL = glbSQL & " and  Bairro.cdUF = Pessoa.cdUF"
            glbSQL = glbSQL & " and  Bairro.cdMunicipio = Pessoa.cdMunicipio"
            glbSQL = glbSQL & " and  Bairro.cdBairro = EnderecoPessoa.cdBairro)"
        Else
            ' With a street code, the address comes from the street segment in PosicaoLogradouro.
            ' TipoLogradouro supplies the street-type abbreviation read as NaTipoLogradouro.
            glbSQL = "Select Pais.*, TipoLogradouro.*,"
            glbSQL = glbSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
            glbSQL = glbSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.sgMunicipio,"
            glbSQL = glbSQL & " Logradouro.cdLogradouro, Logradouro.nmLogradouro, Logradouro.naLogradouro, "
            glbSQL = glbSQL & " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"
            glbSQL = glbSQL & " Bairro.cdBairro, Bairro.nmBairro "
            glbSQL = glbSQL & " from Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"
            ' All five key parts of the segment are taken from the selection row. A missing
            ' segment therefore yields no row and blank address fields.
            glbSQL = glbSQL & " Where PosicaoLogradouro.cdPais = " & snpSelecao("cdPais").Value
            glbSQL = glbSQL & " and   PosicaoLogradouro.cdUF = " & snpSelecao("cdUF").Value
            glbSQL = glbSQL & " and   PosicaoLogradouro.cdMunicipio = " & snpSelecao("cdMunicipio").Value
            glbSQL = glbSQL & " and   PosicaoLogradouro.cdLogradouro = " & snpSelecao("cdLogradouro").Value
            ' The segment number selects the row that carries the CEP and neighbourhood code for
            ' this part of the street.
            glbSQL = glbSQL & " and   PosicaoLogradouro.nrSegmento = " & snpSelecao("nrSegmento").Value
            glbSQL = glbSQL & " and   Pais.cdPais = PosicaoLogradouro.cdPais"
            glbSQL = glbSQL & " and  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
            glbSQL = glbSQL & " and   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"
            glbSQL = glbSQL & " and  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
            glbSQL = glbSQL & " and   Municipio.cdUF = PosicaoLogradouro.cdUF"
            glbSQL = glbSQL & " and   Municipio.cdPais = PosicaoLogradouro.cdPais)"

            glbSQL = glbSQL & " and  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
            glbSQL = glbSQL & " and   Logradouro.cdUF = PosicaoLogradouro.cdUF"
            glbSQL = glbSQL & " and   Logradouro.cdPais = PosicaoLogradouro.cdPais"
            ' The street code is repeated as a literal. It matches the PosicaoLogradouro filter
            ' above, so the join stays on a single street.
            glbSQL = glbSQL & " and   Logradouro.cdLogradouro = " & snpSelecao("cdLogradouro").Value & ")"

            glbSQL = glbSQL & " and   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"

            glbSQL = glbSQL & " and  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
            glbSQL = glbSQL & " and   Bairro.cdUF = PosicaoLogradouro.cdUF"
            glbSQL = glbSQL & " and   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
            glbSQL = glbSQL & " and   Bairro.cdPais = PosicaoLogradouro.cdPais)"
        End If

        Dim rsEndereco As DAORecordset = Nothing
        ' On failure the cancel flag is raised so the generation run can stop. The Loc fields keep
        ' the blanks set at the start.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma, rsEndereco) Then
            glbRelatorioCancelado = True
            Exit Sub
        End If
        ' Only the first row is read. With no row, every Loc field stays empty.
        If Not rsEndereco.EOF Then
            ' The type abbreviation and the street name are joined with one space; for example,
            ' "R" and "Flores" gives "R Flores".
            LocEndereco = rsEndereco("NaTipoLogradouro").Value & " " & rsEndereco("NmLogradouro").Value
            LocCep = rsEndereco("cdCep").Value
            LocBairro = rsEndereco("NmBairro").Value
            LocnmMunicipio = rsEndereco("nmMunicipio").Value
            locUF = rsEndereco("sgUF").Value
        End If
        ' The recordset is closed whether or not a row was found.
        rsEndereco.Close()

    End Sub

    ''' <summary>
    ''' Resets the shared state first: cursor, calculation type, the four competence fields, output
    ''' name, buttons, cancel flag and the work table. If the work table is not the basic
    ''' Funcionario table, it is deleted, and the form goes back to the basic table. After that, the
    ''' tab-specific fields are cleared.
    ''' </summary>
    Private Sub LimpaForm()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        locTpCalculo = 0

        dadosSelecaoFuncionario.dtAte = glbDtRef
        ' All four competence fields show glbDtRef as "mmyyyy": month then four-digit year with no
        ' separator, six characters. They are disabled, so the value cannot be edited.
        mskDataCompetencia(0).Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
        mskDataCompetencia(1).Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
        mskDataCompetencia(2).Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
        mskDataCompetencia(3).Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)

        mskDataCompetencia(0).Enabled = False
        mskDataCompetencia(1).Enabled = False
        mskDataCompetencia(2).Enabled = False
        mskDataCompetencia(3).Enabled = False

        txtNmArquivo.Text = ""

        ' After a reset only Seleciona is available. Gera stays off until something re-enables it.
        sbbButtonBar.ButtonEnabled("Gera") = False
        sbbButtonBar.ButtonEnabled("Seleciona") = True

        pnlAviso.Visible = False

        cmdCancela.Visible = False
        cmdCancela.Enabled = False

        ' Clearing the flag stops an earlier cancellation, such as one raised by LeituraEndereco,
        ' from aborting the next run.
        glbRelatorioCancelado = False

        'se a tabWork estiver diferente da básica
        If (locTabelaWork <> "Funcionario") Then

            'deletar work e passar a utilizar a tabela básica
            subTabWorkFuncionarioDelecao(locTabelaWork)

        End If

        ' Reserves a file number not currently in use for the output file. It is stored as Short;
        ' the file is not opened here.
        locArquivoSaida = CShort(VB6FileMethods.FreeFile6(0))

        ' Tab 1 skips this block, and tabs 2 and 3 jump straight to their labels. Any other tab
        ' clears tab 0 first.
        If picTabs.Tab <> 1 Then
            If picTabs.Tab = 2 Then GoTo LimpaAba2
            If picTabs.Tab = 3 Then GoTo LimpaAba3

            mskDtCredito(0).Text = ""
            cboTpCalculo(0).ListIndex = -1
            cboSqCalculo(0).ListIndex = -1

            mskCdRelatorio.Text = ""
            lblnmRelatorio.Caption = ""

            ' Shrinks the layout, provento and desconto tables and the line buffer to
            ' single-element arrays, dropping the previous report's data.
            ReDim TabPosicaoCampo(0)

            VB6ArrayMethods.Redim6(TabProvento, 0, 0)
            VB6ArrayMethods.Redim6(TabDesconto, 0, 0)

            ReDim locLinha(0, 0)

            mskCdRelatorio.Enabled = True

            lstMensagem(0).Clear()
            lstPrioridade(0).Clear()

            txtNrAgencia.Text = ""
            txtNrConta.Text = ""
            txtNrContrato.Text = ""
            txtCdProduto.Text = ""
            txtCdModalidade.Text = ""
            txtNrSqArquivo.Text = ""
            txtNrExtra.Text = ""
            chkImprimeFormadoras.Value = VBRUN.CheckBoxConstants.vbUnchecked
            txtDescricaoFormadoras.Text = ""

            ' Leaves after tab 0 only outside form loading. During loading, execution falls
            ' through and clears tabs 1 to 3 as well.
            If Not glfCarregandoForm And picTabs.Tab = 0 Then
                Call supVoltaCampo(mskDtCredito(0))
                Exit Sub
            End If
        End If

        mskDtCredito(1).Text = ""
        cboTpCalculo(1).ListIndex = -1
        cboSqCalculo(1).ListIndex = -1

        mskcdMensagemGeral.Text = ""
        lblMensagemGeral.Caption = ""

        mskcdMensagemAniversario.Text = ""
        lblMensagemAniversario.Caption = ""

        lstMensagem(1).Clear()
        lstPrioridade(1).Clear()

        mskcdEmpresa.Text = ""
        cbocdOperacaoLote.ListIndex = -1

        ' The verba arrays are shrunk to index 0, so each UBound below is 0.
        ReDim locVerbas(0)
        ReDim locVerbasSB(0)
        ReDim locVerbasINSS(0)
        ReDim locVerbasFGTS(0)
        ReDim locVerbasIRRF(0)
        ReDim locVerbasFgtsR(0)
        ReDim locVerbasDepSF(0)
        ReDim locVerbasDepIR(0)

        trgVerbas(0).Clear()
        trgVerbas(1).Clear()
        trgVerbas(2).Clear()
        trgVerbas(3).Clear()
        trgVerbas(4).Clear()
        trgVerbas(5).Clear()
        trgVerbas(6).Clear()

        ' The grid rows are zeroed and refreshed before resizing, so no stale cells remain
        ' displayed.
        trgVerbas(0).Rows = 0
        trgVerbas(1).Rows = 0
        trgVerbas(2).Rows = 0
        trgVerbas(3).Rows = 0
        trgVerbas(4).Rows = 0
        trgVerbas(5).Rows = 0
        trgVerbas(6).Rows = 0

        trgVerbas(0).Refresh(0)
        trgVerbas(1).Refresh(0)
        trgVerbas(2).Refresh(0)
        trgVerbas(3).Refresh(0)
        trgVerbas(4).Refresh(0)
        trgVerbas(5).Refresh(0)
        trgVerbas(6).Refresh(0)

        ' The row counts are taken from the arrays just shrunk, which gives 0 rows. Grids 0 to 6
        ' map in order to SB, INSS, FGTS, IRRF, FgtsR, DepSF and DepIR.
        trgVerbas(0).Rows = VB6ArrayMethods.UBound6(locVerbasSB, 1)
        trgVerbas(1).Rows = VB6ArrayMethods.UBound6(locVerbasINSS, 1)
        trgVerbas(2).Rows = VB6ArrayMethods.UBound6(locVerbasFGTS, 1)
        trgVerbas(3).Rows = VB6ArrayMethods.UBound6(locVerbasIRRF, 1)
        trgVerbas(4).Rows = VB6ArrayMethods.UBound6(locVerbasFgtsR, 1)
        trgVerbas(5).Rows = VB6ArrayMethods.UBound6(locVerbasDepSF, 1)
        trgVerbas(6).Rows = VB6ArrayMethods.UBound6(locVerbasDepIR, 1)

        trgVerbas(0).Enabled = True
        trgVerbas(1).Enabled = True
        trgVerbas(2).Enabled = True
        trgVerbas(3).Enabled = True
        trgVerbas(4).Enabled = True
        trgVerbas(5).Enabled = True
        trgVerbas(6).Enabled = True

        ' Each grid is positioned on its last line after the reset.
        supTGPosicionaUltimaLinha(trgVerbas(0))
        supTGPosicionaUltimaLinha(trgVerbas(1))
        supTGPosicionaUltimaLinha(trgVerbas(2))
        supTGPosicionaUltimaLinha(trgVerbas(3))
        supTGPosicionaUltimaLinha(trgVerbas(4))
        supTGPosicionaUltimaLinha(trgVerbas(5))
        supTGPosicionaUltimaLinha(trgVerbas(6))

        ' Outside loading, the tab 1 reset ends here. While loading, tabs 2 and 3 are cleared too.
        If Not glfCarregandoForm And picTabs.Tab = 1 Then
            Call supVoltaCampo(mskDtCredito(1))
            Exit Sub
        End If

' Entry point for tab 2. The verba arrays are reset again because a jump to this label skips the
' tab 1 block.
LimpaAba2:
        mskDtCredito(2).Text = ""
        cboTpCalculo(2).ListIndex = -1
        cboSqCalculo(2).ListIndex = -1

        mskCdConvenio.Text = ""
        mskTipoCompromisso.Text = ""
        mskCdCompromisso.Text = ""
        mskDataDisponibilizacao.Text = ""
        mskOperacaoConta.Text = ""

        ReDim locVerbas(0)
        ReDim locVerbasSB(0)
        ReDim locVerbasINSS(0)
        ReDim locVerbasFGTS(0)
        ReDim locVerbasIRRF(0)
        ReDim locVerbasFgtsR(0)
        ReDim locVerbasDepSF(0)
        ReDim locVerbasDepIR(0)

        trgVerbas(7).Clear()
        trgVerbas(8).Clear()
        trgVerbas(9).Clear()
        trgVerbas(10).Clear()
        trgVerbas(11).Clear()
        trgVerbas(12).Clear()
        trgVerbas(13).Clear()

        trgVerbas(7).Rows = 0
        trgVerbas(8).Rows = 0
        trgVerbas(9).Rows = 0
        trgVerbas(10).Rows = 0
        trgVerbas(11).Rows = 0
        trgVerbas(12).Rows = 0
        trgVerbas(13).Rows = 0

        trgVerbas(7).Refresh(0)
        trgVerbas(8).Refresh(0)
        trgVerbas(9).Refresh(0)
        trgVerbas(10).Refresh(0)
        trgVerbas(11).Refresh(0)
        trgVerbas(12).Refresh(0)
        trgVerbas(13).Refresh(0)

        ' Tab 2 grids use the reverse mapping of tab 1: grid 13 holds SB and grid 7 holds DepIR.
        trgVerbas(13).Rows = VB6ArrayMethods.UBound6(locVerbasSB, 1)
        trgVerbas(12).Rows = VB6ArrayMethods.UBound6(locVerbasINSS, 1)
        trgVerbas(11).Rows = VB6ArrayMethods.UBound6(locVerbasFGTS, 1)
        trgVerbas(10).Rows = VB6ArrayMethods.UBound6(locVerbasIRRF, 1)
        trgVerbas(9).Rows = VB6ArrayMethods.UBound6(locVerbasFgtsR, 1)
        trgVerbas(8).Rows = VB6ArrayMethods.UBound6(locVerbasDepSF, 1)
        trgVerbas(7).Rows = VB6ArrayMethods.UBound6(locVerbasDepIR, 1)

        trgVerbas(7).Enabled = True
        trgVerbas(8).Enabled = True
        trgVerbas(9).Enabled = True
        trgVerbas(10).Enabled = True
        trgVerbas(11).Enabled = True
        trgVerbas(12).Enabled = True
        trgVerbas(13).Enabled = True

        supTGPosicionaUltimaLinha(trgVerbas(7))
        supTGPosicionaUltimaLinha(trgVerbas(8))
        supTGPosicionaUltimaLinha(trgVerbas(9))
        supTGPosicionaUltimaLinha(trgVerbas(10))
        supTGPosicionaUltimaLinha(trgVerbas(11))
        supTGPosicionaUltimaLinha(trgVerbas(12))
        supTGPosicionaUltimaLinha(trgVerbas(13))

        If Not glfCarregandoForm And picTabs.Tab = 2 Then
            Call supVoltaCampo(mskDtCredito(2))
            Exit Sub
        End If

' Entry point for tab 3, holding bank, account, agreement, two message lines and the return file.
' No array state belongs to this tab.
LimpaAba3:
        mskDtCredito(3).Text = ""
        cboTpCalculo(3).ListIndex = -1
        cboSqCalculo(3).ListIndex = -1

        txtCodBanco.Text = ""
        TxtAgencia.Text = ""
        txtConta.Text = ""
        TxtCodConvenio.Text = ""

        txtMensagemL1.Text = ""
        txtMensagemL2.Text = ""

        txtArquivoRetorno.Text = ""

        ' Tab 3 is the last block, so no early exit is needed.
        If Not glfCarregandoForm And picTabs.Tab = 3 Then
            Call supVoltaCampo(mskDtCredito(3))
        End If

    End Sub

    ''' <summary>
    ''' Adds the selected text to the priority list before removing it, because removing first would
    ''' lose the selected text. Any exception is handed to supTrataErro.
    ''' </summary>
    Private Sub lstMensagem_DblClick(ByRef Index As Short)

        Try
            lstPrioridade(Index).AddItem(lstMensagem(Index).Text, -1)
            lstMensagem(Index).RemoveItem(CType(lstMensagem(Index).ListIndex, Short))
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The reverse move uses the same add-then-remove order, returning a priority entry to
    ''' lstMensagem of the same index.
    ''' </summary>
    Private Sub lstPrioridade_DblClick(ByRef Index As Short)

        Try
            lstMensagem(Index).AddItem(lstPrioridade(Index).Text, -1)
            lstPrioridade(Index).RemoveItem(CType(lstPrioridade(Index).ListIndex, Short))
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
