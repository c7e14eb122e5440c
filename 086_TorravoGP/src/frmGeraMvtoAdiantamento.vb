' Generates salary-advance movements for a batch of employees in a scratch table, shows them in
' the grid for review, and then writes them to MovimentoVariavel or removes them. Form_Load names
' and creates the scratch table, and the first Form_Paint clears the form. Form_Activate calls
' VerificaHabilitacao and then CarregaMovto, which loads any movements already stored for the
' configured verba. The Seleciona button opens the employee selection and calls
' CarregaSelecionados, which works out a value per employee and logs rejected matriculas to
' CritAdto.txt. Grava and Exclui use the scratch table inside a transaction, and Form_Unload drops
' the table. Most steps share glbSQL, locNomeTabela, glcSqHabilitacao, locCancelaProcesso and the
' option checkboxes.
Imports Torravo.Comum
Imports GPForms

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Public Class frmGeraMvtoAdiantamento
    Inherits frmBase
    ''' <summary>
    ''' Filled by frmSeleciona.Show. Form_Load sets dtAte to glbDtRef, and Grava, Exclui and
    ''' cmdSeleciona_Click only accept a dtAte in the same month and year as glbDtRef. CarregaMovto
    ''' and CarregaSelecionados set cdOrganograma to the main organogram when it is 0.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona
    ''' <summary>
    ''' Set True in Form_Load and cleared by the first Form_Paint, so Limpa_form runs only once,
    ''' after the scratch table exists.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Several methods reuse this recordset one after another. Each opens it through
    ''' supCreateRecordset and closes it before it returns, so two of those methods must not be
    ''' nested.
    ''' </summary>
    Private snpWork As VBLibrary.DAORecordset
    ''' <summary>
    ''' Snapshot over the whole scratch table that is bound to trgMovimento. AtualizaDataControl
    ''' reopens it, and Form_Unload closes it.
    ''' </summary>
    Private snpMovimento As VBLibrary.DAORecordset
    Private LoccdMatricula As String
    Private locSequencia As String
    Private locRetorno As Short
    Private locNomePessoa As String
    Private locSqMovimento As Short
    Private LocVlAdto As Double
    ''' <summary>
    ''' Counts the rows inserted into the scratch table during one load. CarregaMovto and
    ''' CarregaSelecionados reset it to 0 before they start.
    ''' </summary>
    Private locContador As Short
    Private locTpcategoria As VB6FixedString
    Private LocMascara As VB6FixedString
    Private LocTamanhoMascara As Short
    Private locNivelCabecalho As Short
    Private locproximo As Short
    Private loccheca As Short
    Private locProcesso As String
    ''' <summary>
    ''' CarregaMovimentoVariavel sets this flag when it copies at least one stored row.
    ''' CarregaSelecionados clears it before the call and after reading it, so the value from one
    ''' employee never carries over to the next.
    ''' </summary>
    Private locTemMovimento As Short
    ''' <summary>
    ''' The verba code that funVerbaPersonalizada("P", 253, "V") returns in Form_Load. It is used
    ''' for the net-based movement read by VerificaMovimento, for the companion row that Grava
    ''' inserts, and in both deletes.
    ''' </summary>
    Private loccdVerba3253 As Short
    ''' <summary>
    ''' CarregaMovto sets this when any loaded row has sqIntegracao &gt; 0. It then locks the
    ''' options and allows Exclui instead of letting a new generation start.
    ''' </summary>
    Private LocMvtoAdtogerado As Short
    ''' <summary>
    ''' cmdCancelaProcesso_Click sets it to -1 (True). The loops in CarregaMovto,
    ''' CarregaSelecionados and Grava poll it after DoEvents lets the click through.
    ''' </summary>
    Private locCancelaProcesso As Short
    ''' <summary>
    ''' Progress step per record, equal to 100 / RecordCount. With 8 records each step is 12.5, so
    ''' locConta reaches 100 on the eighth record.
    ''' </summary>
    Private LocReg As Double
    Private locConta As Double
    ''' <summary>
    ''' Name of the per-form scratch table: "TMP" followed by Timer formatted to six digits. For
    ''' example, a Timer of 43210.7 gives "TMP043211".
    ''' </summary>
    Private locNomeTabela As String
    Private locSql As String
    ''' <summary>
    ''' The next four fields are read from InstalacaoFolha by LeituraInstalacaoFolha, and
    ''' VerificaFalta uses them to decide eligibility.
    ''' </summary>
    Private locNrDiasAdtoSal As Short
    Private locinConsideraFerias As Short
    Private locinReceberInicioFerias As Short
    Private locinEscalaHorario As Short
    ''' <summary>
    ''' Day count of the reference month as the employee's work scale defines it.
    ''' VerificaEscalaHorario sets it.
    ''' </summary>
    Private locNrDiasMes As Short


    ''' <summary>
    ''' Rebinds the grid to the full contents of the scratch table. CarregaMovto,
    ''' CarregaSelecionados and trgMovimento_RowDelete call it after they change the table.
    ''' </summary>
    Private Sub AtualizaDataControl()


        MousePointer = MousePointerConstants.vbHourglass
        ' On the first call snpMovimento has not been opened yet, so the error from Close is
        ' ignored.
        On Error Resume Next
        snpMovimento.Close()
        On Error GoTo 0
        trgMovimento.Clear()

        glbSQL = "Select * from " & locNomeTabela
        supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma, snpMovimento)
        MousePointer = MousePointerConstants.vbDefault

        ' An empty table hides the progress controls, leaves the grid cleared and only shows a
        ' message, so callers still finish normally.
        If snpMovimento.EOF Then
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False

            supSMsgBox("Não há dados a serem consultados!", vbExclamation + vbOKOnly)
            snpMovimento.Close()
            Exit Sub
        Else
            trgMovimento.Recordset = snpMovimento
            trgMovimento.Refresh(0)
        End If


    End Sub

    ''' <summary>
    ''' Returns the sum of VlMensal from FichaFinanceira rows for the employee and contract with
    ''' tpCalculo 10 and cdVerba 1013, paid inside the month that starts at PData.
    ''' CarregaSelecionados uses this sum as the advance value in complementary-payroll mode.
    ''' </summary>
    Private Function BuscaFolhaComplementar(ByVal PcdMatricula, ByVal PsqContrato, ByVal PData) As Double
        Dim locBusca As Double
        Dim locFolhaComp As Double

        glbSQL = "Select * From FichaFinanceira"
        glbSQL = glbSQL & " Where (cdMatricula = " & PcdMatricula
        glbSQL = glbSQL & "        and sqContrato = " & PsqContrato & ")"
        glbSQL = glbSQL & " and tpCalculo = 10"
        glbSQL = glbSQL & " and cdVerba = 1013"
        glbSQL = glbSQL & " and (dtPagamento "
        glbSQL = glbSQL & "      Between #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        ' The upper bound is PData plus one month minus one day. For a PData on the 1st of a
        ' 31-day month, the range runs from the 1st to the 31st, both included.
        glbSQL = glbSQL & "          and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
        ' If the query fails, the function returns its default of 0.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Function

        ' With no matching rows the loop never runs and the result is 0.
        Do While Not snpWork.EOF
            locFolhaComp = locFolhaComp + snpWork("VlMensal").Value
            snpWork.MoveNext()
        Loop

        BuscaFolhaComplementar = locFolhaComp

        snpWork.Close()

    End Function

    ''' <summary>
    ''' Copies the stored MovimentoVariavel rows for one employee and contract into the scratch
    ''' table. It keeps their sqIntegracao and SqMovimento and uses vlBase 0. The rows must have the
    ''' verba shown in lblVerba, TpCalculo 8, the current habilitação and the reference competence.
    ''' When it copies anything, the caller skips generating a new value for that employee.
    ''' </summary>
    Private Sub CarregaMovimentoVariavel(ByVal PMatricula, ByVal PContrato)
        Dim snpMovto As DAORecordset

        glbSQL = "Select * from MovimentoVariavel"
        glbSQL = glbSQL & " where cdMatricula = " & PMatricula
        glbSQL = glbSQL & " and sqContrato = " & Val(PContrato)
        glbSQL = glbSQL & " and cdVerba = " & lblVerba.Caption
        glbSQL = glbSQL & " and TpCalculo = 8"
        glbSQL = glbSQL & " and SqHabilitacao =" & glcSqHabilitacao
        glbSQL = glbSQL & " and DtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpMovto) Then Exit Sub

        Do While Not snpMovto.EOF

            locproximo += 1

            locSql = "insert into " & locNomeTabela
            locSql = locSql & " (cdMatricula,"
            locSql = locSql & "sqContrato,"
            locSql = locSql & "NmPessoa,"
            locSql = locSql & "TpCalculo,"
            locSql = locSql & "sqIntegracao,"
            locSql = locSql & "SqMovimento,"
            locSql = locSql & "inRetificacao,"
            locSql = locSql & "vlMovimento,"
            locSql = locSql & "vlBase) values ("
            locSql = locSql & snpMovto("cdMatricula").Value & ","
            locSql = locSql & snpMovto("sqContrato").Value & ","
            ' The person name is looked up for each row and has its quotes doubled by
            ' supDuplicaAspas before it is wrapped in double quotes.
            locNomePessoa = ProcuraPessoa(snpMovto("cdMatricula").Value)
            locSql = locSql & Chr(34) & supDuplicaAspas(locNomePessoa) & Chr(34) & ","
            locSql = locSql & "8,"
            locSql = locSql & snpMovto("sqIntegracao").Value & ","
            locSql = locSql & snpMovto("SqMovimento").Value & ","
            ' A stored "B" becomes a single space in the scratch table, and Grava turns a blank
            ' back into "B" when it writes. The flag therefore survives the round trip.
            locSql = locSql & "'" & If(snpMovto("inRetificacao").Value = "B", " ", snpMovto("inRetificacao").Value) & "',"
            locSql = locSql & supConverteNumeroFormatoAmericano(snpMovto("vlMovimento").Value) & ","
            locSql = locSql & "0)"

            If Not supCreateRecordset(locSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

            ' Once stored movements exist for the batch, Seleciona and the per-employee percentage
            ' option are switched off.
            locTemMovimento = True
            sbbButtonBar.ButtonEnabled("Seleciona") = False
            chkTemPercentual.Enabled = False


            snpMovto.MoveNext()

        Loop
        snpMovto.Close()

    End Sub
    ''' <summary>
    ''' Runs on each activation. It empties the scratch table and refills it with the movements
    ''' already stored for the configured verba and the current habilitação. GlcTipoCalculo and
    ''' glcSqHabilitacao must already be set by VerificaHabilitacao, as Form_Activate does. It also
    ''' decides whether the generation options stay editable.
    ''' </summary>
    Private Sub CarregaMovto()
        Dim linha() As Object
        Dim locTemPercentual As Double
        Dim locTemSeq As Double
        Dim locLinha As Short
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        On Error GoTo TrataErro

        locproximo = 0
        ReDim linha(0)
        LocMvtoAdtogerado = False
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal
        LocMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' The header level is the larger of the totalization level and the page-break level, so
        ' levels 2 and 3 give 3. A level of 0 leaves the mask length at 0.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))

        'verifica movimento
        glbSQL = " select * from MovimentoVariavel"
        glbSQL = glbSQL & " where TpCalculo = " & GlcTipoCalculo
        glbSQL = glbSQL & " and sqHabilitacao =" & glcSqHabilitacao
        glbSQL = glbSQL & " and CdVerba = " & funVerbaPersonalizada("P", 119, "V")
        glbSQL = glbSQL & " and DtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & " order by cdMatricula, sqContrato  "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

        ' The table is emptied first, so reactivating the form does not duplicate rows that were
        ' loaded earlier.
        glbSQL = "Delete * from " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

        'seleciona funcionarios para calculo
        If snpWork.EOF Then
            ' With no stored rows the code jumps past the progress panel, the file and the grid
            ' refresh to StrTrataErro. LocMvtoAdtogerado is still False there, so the options are
            ' re-enabled.
            GoTo StrTrataErro
        End If
        ' Moving to the last row and back makes a DAO snapshot report its full RecordCount, which
        ' the progress step and the For bound rely on.
        snpWork.MoveLast(0)
        snpWork.MoveFirst()

        LocReg = 100 / snpWork.RecordCount
        locConta = 0

        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True

        ' File number 1 is opened for output, which truncates any previous CritAdto.txt. This loop
        ' writes nothing to it, and VerificaGravacao closes it.
        VB6FileMethods.FileOpen6(1, VB6Methods.App6.Path & "\CritAdto.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        For locLinha = 1 To snpWork.RecordCount
            ' A cancel skips AtualizaDataControl but still closes the file and hides the progress
            ' controls.
            If locCancelaProcesso Then GoTo VerificaGravacao

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            locConta = locConta + LocReg
            pnlAviso.FloodPercent = locConta
            VB6Methods.DoEvents6()

            locproximo += 1

            locSql = "insert into " & locNomeTabela
            locSql = locSql & " (cdMatricula,"
            locSql = locSql & "sqContrato,"
            locSql = locSql & "NmPessoa,"
            locSql = locSql & "TpCalculo,"
            locSql = locSql & "sqIntegracao,"
            locSql = locSql & "SqMovimento,"
            locSql = locSql & "inRetificacao,"
            locSql = locSql & "vlMovimento,"
            locSql = locSql & "vlBase) values ("
            locSql = locSql & snpWork("cdMatricula").Value & ","
            locSql = locSql & snpWork("sqContrato").Value & ","
            locNomePessoa = ProcuraPessoa(snpWork("cdMatricula").Value)
            locSql = locSql & Chr(34) & supDuplicaAspas(locNomePessoa) & Chr(34) & ","

            locSql = locSql & "8,"
            locSql = locSql & snpWork("sqIntegracao").Value & ","
            ' SqMovimento is stored as 0 here, unlike CarregaMovimentoVariavel, which keeps the
            ' stored value. trgMovimento_RowDelete matches rows on SqMovimento = 0.
            locSql = locSql & "0,"
            locSql = locSql & "'" & If(snpWork("inRetificacao").Value = "B", " ", snpWork("inRetificacao").Value) & "',"
            locSql = locSql & supConverteNumeroFormatoAmericano(snpWork("vlMovimento").Value)
            locSql = locSql & ",0)"

            If Not supCreateRecordset(locSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

            ' A single row with sqIntegracao above 0 is enough to treat the batch as already
            ' generated.
            If snpWork("sqIntegracao").Value > 0 Then LocMvtoAdtogerado = True       'criado motivo de não gerar sequencia



            snpWork.MoveNext()

        Next locLinha
        AtualizaDataControl()

VerificaGravacao:

        VB6FileMethods.FileClose6(1)
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        FileLen(VB6Methods.App6.Path & "\CritAdto.txt")

' Reached both after a normal run and when there are no stored rows.
StrTrataErro:

        snpWork.Close()

'Se naoexistem movtos de adto gerados permite se alterar os dados passados a afinal do programa
        If Not LocMvtoAdtogerado Then

            chkMovimento.Enabled = True
            chkTemPercentual.Enabled = True
            chkMovimento.Value = CheckBoxConstants.vbUnchecked
            txtPercentual.Text = " "
            txtPercentual.Enabled = True
            chkinAdtoLiquido.Enabled = True
            chkinAdtoLiquido.Value = CheckBoxConstants.vbUnchecked
        Else
            chkMovimento.Enabled = False
            chkTemPercentual.Enabled = False
            chkMovimento.Value = CheckBoxConstants.vbUnchecked
            chkTemPercentual.Value = CheckBoxConstants.vbUnchecked
            txtPercentual.Text = " "
            txtPercentual.Enabled = False
            chkinAdtoLiquido.Enabled = False
            chkinAdtoLiquido.Value = CheckBoxConstants.vbUnchecked
            txtPercentual.Enabled = False
            If Not locCancelaProcesso Then sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = False
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        ' A result of 1 from supVerificaErro retries the failing statement through Resume, and 2
        ' clears the form. Any other value just ends the method.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Builds the batch for the employees chosen in frmSeleciona. Each employee either has a stored
    ''' movement copied as-is, or gets a newly computed value checked against eligibility rules, or
    ''' is skipped. Percentage rejections are written to CritAdto.txt. The scratch table is replaced
    ''' by the result, and Grava is enabled only when the loop finishes without a cancel.
    ''' </summary>
    Private Sub CarregaSelecionados()

        Dim linha() As Object
        Dim locCritAdto As String
        Dim LocRef As String
        Dim locAno As String
        Dim locMes As String
        Dim LocCompetencia As String
        Dim locAux As String
        Dim locDtAdto As String
        Dim locDtRef As String
        Dim LocsqHabilitadacao As Short
        Dim locCategorias As String
        Dim locInicio As Short
        Dim locTripa As String
        Dim locTotReg As Double
        Dim locdtRef1 As String
        Dim locDtAtu As String
        Dim locAdmissao As String
        Dim locDemissao As String
        Dim locValor As Double
        Dim locComissao As String
        Dim locMvto As String
        Dim locTemPercentual As String
        Dim locTemPercentual2 As String
        Dim locTemComplementar As String
        Dim locTemComplementar2 As String
        Dim locTemAdtoLiquido As String
        Dim locTemAdtoLiquido2 As String
        Dim locValAdto As Double
        Dim locTemMovimento2 As String
        Dim locTemSeq As Double
        Dim locCompleta As String
        Dim locTplinha As String
        Dim locVerbaTemp As String
        Dim snpMvtoVar2 As DAORecordset
        Dim locFolhaComp As Double
        Dim locDtInicioDesl As Date

        Dim locTpSelecao As String
        Dim locOrganogramaComp As String

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        locTpSelecao = "Funcionario"
        ' Loads the day thresholds and flags that VerificaFalta reads, before any employee is
        ' checked.
        LeituraInstalacaoFolha()

        locproximo = 0
        ReDim linha(0)
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal
        LocMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))

        ' Joins Funcionario, Pessoa and Lotacao for the chosen organogram and adds the filter that
        ' funSQLSelecao builds. VerificaFalta reads cdFilial and cdEscalaTrabalho from the current
        ' row of snpWork1, so it may only be called while this loop is positioned on an employee.
        glbSQL = "Select Pessoa.CdPessoa, Pessoa.NmFuncionario, Funcionario.CdMatricula, Funcionario.Sqcontrato, Funcionario.dtRescisao, Funcionario.dtAvisoPrevio, Funcionario.DtAdmissao,"
        glbSQL = glbSQL & " Funcionario.CdLocal, Lotacao.cdOrganograma, Lotacao.CdLotacao, Funcionario.cdFilial, Funcionario.cdEscalaTrabalho "
        glbSQL = glbSQL & " FROM  Funcionario, Pessoa, Lotacao"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        glbSQL = glbSQL & funSQLSelecao(locTpSelecao, dadosSelecaoFuncionario)


        glbSQL = glbSQL & " ORDER BY "
        ' When a header level is set, employees are grouped first by the leading LocTamanhoMascara
        ' characters of cdLotacao. A 5-character mask prefix gives left$(cdLotacao, 5).
        If locNivelCabecalho > 0 Then glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        glbSQL = glbSQL & " Funcionario.cdmatricula, Funcionario.SqContrato "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork1) Then Exit Sub

        ' With no employees the method goes straight to Sair, where AtualizaDataControl reports
        ' that there is no data.
        If snpWork1.EOF Then GoTo Sair

        snpWork1.MoveLast(0)
        snpWork1.MoveFirst()

        VB6FileMethods.FileOpen6(1, VB6Methods.App6.Path & "\CritAdto.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        LocReg = 100 / snpWork1.RecordCount
        locConta = 0
        ' The progress bar shows one step before the first employee is processed.
        pnlAviso.FloodPercent = LocReg

        cmdCancelaProcesso.Visible = True
        cmdCancelaProcesso.Enabled = True
        pnlAviso.Visible = True

        VB6Methods.DoEvents6()
        locCancelaProcesso = False

        'Deleta tudo da tabela temp
        glbSQL = "Delete * from " & locNomeTabela
        ' Everything that CarregaMovto or an earlier selection loaded is discarded before the new
        ' batch is written.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

        Do While Not snpWork1.EOF

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' A cancel closes the recordset and the file, and Limpa_form empties the table and the
            ' grid. cmdSeleciona_Click then sees the flag and leaves the options as they are.
            If locCancelaProcesso Then

                snpWork1.Close()
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                VB6FileMethods.FileClose6(1)
                Limpa_form()

                Exit Sub

            Else

                locConta = locConta + LocReg
                pnlAviso.FloodPercent = locConta

                VB6Methods.DoEvents6()

                ' For a net-based advance, locValAdto takes the stored net movement of
                ' loccdVerba3253. It later goes into vlBase.
                If chkinAdtoLiquido.Value = CheckBoxConstants.vbChecked Then      'se é calculo s/liquido deve-se ver se existe o movimento de liquido
                    locValAdto = VerificaMovimento(snpWork1("cdMatricula").Value, snpWork1("sqContrato").Value)
                End If

                ' A stored movement for verba 1119 in the current habilitação takes priority. It
                ' is copied with vlBase = locValAdto, and no new value is computed.
                glbSQL = "Select * From MovimentoVariavel"
                glbSQL = glbSQL & " Where (cdMatricula = " & snpWork1("cdMatricula").Value
                glbSQL = glbSQL & "        and sqContrato = " & snpWork1("sqContrato").Value & ")"
                glbSQL = glbSQL & " and tpCalculo = 8"
                glbSQL = glbSQL & " and sqHabilitacao = " & glcSqHabilitacao
                glbSQL = glbSQL & " and cdVerba = 1119"
                glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpMvtoVar2) Then Exit Sub

                If Not snpMvtoVar2.EOF Then

                    locproximo += 1
                    locSql = "insert into " & locNomeTabela
                    locSql = locSql & " (cdMatricula,"
                    locSql = locSql & "sqContrato,"
                    locSql = locSql & "NmPessoa,"
                    locSql = locSql & "TpCalculo,"
                    locSql = locSql & "sqIntegracao,"
                    locSql = locSql & "SqMovimento,"
                    locSql = locSql & "inRetificacao,"
                    locSql = locSql & "vlMovimento,"
                    locSql = locSql & "vlBase) values ("
                    locSql = locSql & snpMvtoVar2("cdMatricula").Value & ","
                    locSql = locSql & snpMvtoVar2("sqContrato").Value & ","
                    locNomePessoa = ProcuraPessoa(snpMvtoVar2("cdMatricula").Value)
                    locSql = locSql & Chr(34) & supDuplicaAspas(locNomePessoa) & Chr(34) & ","
                    locSql = locSql & "8,"
                    locSql = locSql & snpMvtoVar2("sqIntegracao").Value & ","
                    locSql = locSql & "0,"
                    locSql = locSql & "'" & If(snpMvtoVar2("inRetificacao").Value = "B", " ", snpMvtoVar2("inRetificacao").Value) & "',"
                    locSql = locSql & supConverteNumeroFormatoAmericano(snpMvtoVar2("vlMovimento").Value)
                    locSql = locSql & "," & supConverteNumeroFormatoAmericano(locValAdto) & ")"

                    If Not supCreateRecordset(locSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub


                Else
                    snpMvtoVar2.Close()


                    ' Complementary-payroll mode uses the FichaFinanceira sum as the value and
                    ' bypasses every eligibility check below.
                    If chkAdtoFolhaCompl.Value = CheckBoxConstants.vbChecked Then

                        LocVlAdto = BuscaFolhaComplementar(snpWork1("cdMatricula").Value, snpWork1("sqContrato").Value, glbDtRef)

                    Else
                        'este programa não gera adiantamento para quem não possui dias de salário
                        If Not Val(BuscaInformacaoFuncionario(snpWork1("cdMatricula").Value, snpWork1("sqContrato").Value, "inConcedeAdtoSalario")) Then GoTo Proximo
                        'Para matriculas sem dias de adto deixa o cadastro de gerar movimento para funcionario sem movimento
                        If VerificaFalta(snpWork1("cdMatricula").Value, snpWork1("sqContrato").Value, snpWork1("dtRescisao").Value, snpWork1("dtAdmissao").Value) Then GoTo Proximo
                        ' a verificação de afastamentos e ausencias é feita somente uma vez

                        If chkinAdtoLiquido.Value = CheckBoxConstants.vbChecked And locValAdto = 0 Then GoTo Proximo

                        ' With this option on, employees who already have stored movements get
                        ' those rows copied and no new value.
                        If chkMovimento.Value = CheckBoxConstants.vbChecked Then
                            locTemMovimento = False
                            CarregaMovimentoVariavel(snpWork1("cdMatricula").Value, snpWork1("sqContrato").Value)
                            If locTemMovimento = True Then
                                locTemMovimento = False
                                GoTo Proximo
                            End If
                        End If

                        ' Without the per-employee option, the typed percentage applies to
                        ' everyone. With it, PcAdiantSalario is used, and the typed value replaces
                        ' it when it is 0. So a typed 40 and a stored 0 give 40, while a stored 35
                        ' gives 35.
                        If chkTemPercentual.Value <> CheckBoxConstants.vbChecked Then
                            LocVlAdto = Val(txtPercentual.Text)
                        Else
                            LocVlAdto = BuscaInformacaoFuncionario(snpWork1("cdMatricula").Value, snpWork1("sqContrato").Value, "PcAdiantSalario")
                            If LocVlAdto = 0 Then LocVlAdto = Val(txtPercentual.Text)
                        End If
                    End If

                    ' A value of 0 skips the employee and writes nothing to the log.
                    If LocVlAdto <> 0 Then
                        ' The value from an earlier habilitação comes back as a Short, so a stored
                        ' 40.6 is compared as 41. A new value below it is logged and not inserted,
                        ' so an earlier 50 against a new 40 only writes a CritAdto.txt line.
                        locTemSeq = VerificaMovimentoSeq(snpWork1("cdMatricula").Value, snpWork1("sqContrato").Value)
                        If LocVlAdto < locTemSeq Then
                            VB6FileMethods.FilePrintLine6(1, "Matrícula " & snpWork1("cdMatricula").Value & " Sq. " & snpWork1("sqContrato").Value & " Perc. Adto Anterior (" & VB6Methods.Format6(locTemSeq, "0.00", 0, 0) & ") maior que Percentual Atual")
                        Else

                            locproximo += 1
                            locSql = "insert into " & locNomeTabela
                            locSql = locSql & " (cdMatricula,"
                            locSql = locSql & "sqContrato,"
                            locSql = locSql & "NmPessoa,"
                            locSql = locSql & "TpCalculo,"
                            locSql = locSql & "sqIntegracao,"
                            locSql = locSql & "SqMovimento,"
                            locSql = locSql & "inRetificacao,"
                            locSql = locSql & "vlMovimento,"
                            locSql = locSql & "vlBase) values ("
                            locSql = locSql & snpWork1("cdMatricula").Value & ","
                            locSql = locSql & snpWork1("sqContrato").Value & ","
                            locNomePessoa = ProcuraPessoa(snpWork1("cdMatricula").Value)
                            locSql = locSql & Chr(34) & supDuplicaAspas(locNomePessoa) & Chr(34) & ","
                            locSql = locSql & "8,"
                            ' sqIntegracao is 8888 in complementary mode and 9999 otherwise, and
                            ' inRetificacao is "I" or a space to match. Grava uses the same pair
                            ' for the net-based companion row.
                            locSql = locSql & If(chkAdtoFolhaCompl.Value = CheckBoxConstants.vbChecked, "8888", "9999")
                            locSql = locSql & ", 0,"
                            locSql = locSql & "'" & If(chkAdtoFolhaCompl.Value = CheckBoxConstants.vbChecked, "I", " ") & "',"
                            ' vlMovimento holds the percentage or the complementary sum, and
                            ' vlBase holds the net movement value.
                            locSql = locSql & supConverteNumeroFormatoAmericano(LocVlAdto) & ","
                            locSql = locSql & supConverteNumeroFormatoAmericano(locValAdto) & ")"

                            If Not supCreateRecordset(locSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
                        End If
                    Else
                        GoTo Proximo
                    End If
                End If

            End If
' Every skip lands here, so the recordset always advances to the next employee.
Proximo:


            snpWork1.MoveNext()
        Loop

        cmdCancelaProcesso.Visible = False
        pnlAviso.Visible = False

        VB6FileMethods.FileClose6(1)
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        ' Grava becomes available only after a full, uncancelled run, and only if
        ' supPermiteGravacao allows it.
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        FileLen(VB6Methods.App6.Path & "\CritAdto.txt")
Sair:
        snpWork1.Close()
        AtualizaDataControl()
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Complementary mode ignores the percentage, movement and net options, so they are cleared and
    ''' locked. Seleciona is enabled at once because no percentage has to be typed. Unchecking the
    ''' box unlocks those options again.
    ''' </summary>
    Private Sub chkAdtoFolhaCompl_Click() Handles chkAdtoFolhaCompl.Click

        Try
            If chkAdtoFolhaCompl.Value = CheckBoxConstants.vbChecked Then
                sbbButtonBar.ButtonEnabled("Seleciona") = True

                chkMovimento.Enabled = False
                chkTemPercentual.Enabled = False
                chkMovimento.Value = False
                chkTemPercentual.Value = False
                txtPercentual.Text = " "
                txtPercentual.Enabled = False
                chkinAdtoLiquido.Enabled = False
                chkinAdtoLiquido.Value = CheckBoxConstants.vbUnchecked
                txtPercentual.Enabled = False

            Else

                chkMovimento.Enabled = True
                chkTemPercentual.Enabled = True
                chkMovimento.Value = False
                chkTemPercentual.Value = False
                txtPercentual.Enabled = True
                chkinAdtoLiquido.Value = CheckBoxConstants.vbUnchecked
                chkinAdtoLiquido.Enabled = True
                txtPercentual.Enabled = True

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub chkAdtoFolhaCompl_Leave() Handles chkAdtoFolhaCompl.Leave

        Try
            supValidaCampo(chkAdtoFolhaCompl)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Choosing this option is enough input to start a selection, so Seleciona is enabled.
    ''' Limpa_form leaves it disabled.
    ''' </summary>
    Private Sub chkinAdtoLiquido_Click() Handles chkinAdtoLiquido.Click

        Try
            If chkinAdtoLiquido.Value = CheckBoxConstants.vbChecked Then
                sbbButtonBar.ButtonEnabled("Seleciona") = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkinAdtoLiquido_Leave() Handles chkinAdtoLiquido.Leave

        Try
            supValidaCampo(chkinAdtoLiquido)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checking this option likewise enables Seleciona.
    ''' </summary>
    Private Sub chkMovimento_Click() Handles chkMovimento.Click

        Try
            If chkMovimento.Value = CheckBoxConstants.vbChecked Then
                sbbButtonBar.ButtonEnabled("Seleciona") = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkMovimento_Leave() Handles chkMovimento.Leave

        Try
            supValidaCampo(chkMovimento)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checking this option enables Seleciona, because the percentage can come from each employee's
    ''' record.
    ''' </summary>
    Private Sub chkTemPercentual_Click() Handles chkTemPercentual.Click

        Try
            If chkTemPercentual.Value = CheckBoxConstants.vbChecked Then
                sbbButtonBar.ButtonEnabled("Seleciona") = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkTemPercentual_Leave() Handles chkTemPercentual.Leave

        Try
            supValidaCampo(chkTemPercentual)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Only the "Seleciona" event is routed. Other event names are ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()

            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click

        Try

            ' -1 is the VB True value that the processing loops test after each DoEvents.
            locCancelaProcesso = -1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove

        Try

            ' Restores the normal pointer over the button, so the user can see where to click
            ' while the loops show the hourglass.
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            supVoltaCampo(cmdCancelaProcesso)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the generated movements. For each employee and contract in the scratch table, it
    ''' deletes the MovimentoVariavel rows with sqIntegracao &gt; 0 for both verbas and then deletes
    ''' that matricula's advance calculation. After the commit it clears the form and empties the
    ''' scratch table.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim loccontaexcl As Double

        If supConfirmaExclusao = False Then Exit Sub

        ' Only the month and year are compared, so a different day in the same month passes.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then

            supSMsgBox("A data informada no Seleciona não pode ser diferente da data da folha (" & VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0) & ")!", vbOKOnly + vbExclamation)
            supVoltaCampo(sbbButtonBar)
            Exit Sub
        End If

        sbbButtonBar.ButtonEnabled("Limpa") = True

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        On Error GoTo TrataErro

        'Rotina de verifica autorizacao.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        ' The transaction covers every delete in the loop, and the loop is committed as one unit
        ' at supCommitTrans.
        supBeginTrans()

        glbSQL = " select * from " & locNomeTabela
        If Not supCreateRecordset(glbSQL,
        0,
        glbDatabaseWork,
        glbDataBaseWorkODBC,
        TipoRecordset.Snapshot,
        glbPlataforma,
        snpWork) Then Exit Sub

        InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)

        Do While Not snpWork.EOF

            loccontaexcl += 1

            InstanciaProgressoAtualiza("", "Excluindo", "Ficha Financeira", loccontaexcl & " de " & snpWork.RecordCount, 0)

            VB6Methods.DoEvents6()

            'Deleta movimento variável
            glbSQL = "Delete from MovimentoVariavel"
            glbSQL = glbSQL & " where cdMatricula = " & snpWork("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato = " & snpWork("sqContrato").Value
            glbSQL = glbSQL & " and TpCalculo = 8"
            glbSQL = glbSQL & " and sqHabilitacao = " & glcSqHabilitacao
            ' Restricting to sqIntegracao > 0 leaves the rows that were entered with sqIntegracao
            ' 0 in place.
            glbSQL = glbSQL & " and sqIntegracao > 0"
            glbSQL = glbSQL & " and (cdVerba = " & lblVerba.Caption
            glbSQL = glbSQL & " or cdVerba = " & loccdVerba3253 & ")"
            glbSQL = glbSQL & " and DtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then GoTo TrataErro

            sbbButtonBar.ButtonEnabled("Seleciona") = True

            ' cdPessoa is looked up per row, because the scratch table stores only matricula and
            ' contract.
            DeletaCalculoMatricula(BuscaInformacaoFuncionario(snpWork("cdMatricula").Value, snpWork("sqContrato").Value, "cdPessoa"),
                                   snpWork("cdMatricula").Value,
                                   snpWork("sqContrato").Value,
                                   glbDtRef,
                                   TipoCalculo.FolhaAdiantamento,
                                   glcSqHabilitacao,
                                   False,
                                   False,
                                   False,
                                   0,
                                   True,
                                   0)

            snpWork.MoveNext()
        Loop
        snpWork.Close()

        InstanciaProgressoDestroi()

        supLogAtualizacao(sbbButtonBar.Menu, "EXC MovimentoAdiantamento-Verba:" & lblVerba.Caption)

        supCommitTrans()

        supLimpaForm(Me)

        'Deleta tudo da tabela temp
        glbSQL = " Delete * from " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

        Exit Sub
' The same supVerificaErro codes apply as in CarregaMovto, but the pointer is reset first.
TrataErro:

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Writes the reviewed batch to MovimentoVariavel in one transaction. It first checks the
    ''' habilitação, a non-empty grid, the reference month and the user's authorization. For each
    ''' scratch row it deletes the employee's stored movements for both verbas, then inserts the
    ''' advance row and, in net-based mode, a companion row for loccdVerba3253.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo TrataErroGeral

        Dim LocCodigoAnterior As String
        Dim Loccontadoi As String

        LocCodigoAnterior = ""
        Loccontadoi = ""

        If VerificaHabilitacao Then

            ' When no habilitação is found, VerificaHabilitacao leaves the message text in glbSQL.
            supSMsgBox(glbSQL, vbOKOnly + vbExclamation)
            supVoltaCampo(trgMovimento)
            Exit Sub

        End If

        ' A single row whose first column reads "0" counts as an empty grid.
        If trgMovimento.Rows = 1 And trgMovimento.ColumnText(1) = "0" Then
            supSMsgBox("Falta informar o movimento!", vbExclamation)
            supVoltaCampo(trgMovimento)
            Exit Sub
        End If

        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then

            supSMsgBox("A data informada no Seleciona não pode ser diferente da data da folha (" & VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0) & ")!", vbOKOnly + vbExclamation)
            supVoltaCampo(sbbButtonBar)
            Exit Sub

        End If

        LocCodigoAnterior = ""
        Loccontadoi = ""

        'Rotina de verifica autorizacao.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        supBeginTrans()

        cmdCancelaProcesso.Visible = True
        pnlAviso.Visible = True
        locCancelaProcesso = 0

        glbSQL = " select * from " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then

            LocReg = 100 / snpWork.RecordCount
            locConta = 0

            Do While Not snpWork.EOF

                ' A cancel rolls back every write made so far and closes the form.
                If locCancelaProcesso Then
                    supRollback()
                    supFechaForm()
                    Exit Sub
                End If
                locConta = locConta + LocReg
                pnlAviso.FloodPercent = locConta


                ' The key is compared as text with the previous row. The delete therefore runs
                ' only when the employee or contract changes, so a second consecutive row for the
                ' same pair does not erase the row just inserted.
                If snpWork("cdMatricula").Value & "" = LocCodigoAnterior And snpWork("sqContrato").Value & "" = Loccontadoi Then
                    LocCodigoAnterior = snpWork("cdMatricula").Value
                    Loccontadoi = snpWork("sqContrato").Value
                Else
                    LocCodigoAnterior = snpWork("cdMatricula").Value
                    Loccontadoi = snpWork("sqContrato").Value
                    'Deleta movimento variável
                    glbSQL = "Delete from MovimentoVariavel"
                    glbSQL = glbSQL & " where cdMatricula = " & snpWork("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato = " & Loccontadoi
                    glbSQL = glbSQL & " and TpCalculo = 8"
                    glbSQL = glbSQL & " and sqHabilitacao = " & glcSqHabilitacao
                    glbSQL = glbSQL & " and (cdVerba = " & lblVerba.Caption
                    glbSQL = glbSQL & " or cdVerba = " & loccdVerba3253 & ")"
                    glbSQL = glbSQL & " and DtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then GoTo TrataErro

                End If

                glbSQL = "INSERT INTO MovimentoVariavel ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "TpCalculo, "
                glbSQL = glbSQL & "sqHabilitacao, "
                glbSQL = glbSQL & "SqIntegracao, "
                glbSQL = glbSQL & "SqMovimento, "
                glbSQL = glbSQL & "cdVerba, "
                glbSQL = glbSQL & "inRetificacao, "
                glbSQL = glbSQL & "DtCompetencia, "
                glbSQL = glbSQL & "vlMovimento) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & snpWork("cdMatricula").Value
                glbSQL = glbSQL & ", " & snpWork("sqContrato").Value
                glbSQL = glbSQL & ", " & TipoCalculo.FolhaAdiantamento
                glbSQL = glbSQL & ", " & glcSqHabilitacao
                glbSQL = glbSQL & ", " & snpWork("sqIntegracao").Value
                glbSQL = glbSQL & ", " & snpWork("SqMovimento").Value
                glbSQL = glbSQL & ", " & CType(lblVerba.Caption, Short)
                ' A blank inRetificacao, which the loaders produced from "B", is written back as
                ' "B".
                glbSQL = glbSQL & ", '" & If(Trim(snpWork("inRetificacao").Value) = "", "B", snpWork("inRetificacao").Value) & "'"
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(snpWork("vlMovimento").Value))
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then GoTo TrataErro

                ' faz a gravação do movimento variável se for necessário

                If chkinAdtoLiquido.Value = CheckBoxConstants.vbChecked Then
                    glbSQL = "INSERT INTO MovimentoVariavel ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "sqContrato, "
                    glbSQL = glbSQL & "TpCalculo, "
                    glbSQL = glbSQL & "sqHabilitacao, "
                    glbSQL = glbSQL & "SqIntegracao, "
                    glbSQL = glbSQL & "SqMovimento, "
                    glbSQL = glbSQL & "cdVerba, "
                    glbSQL = glbSQL & "inRetificacao, "
                    glbSQL = glbSQL & "DtCompetencia, "
                    glbSQL = glbSQL & "vlMovimento) "
                    glbSQL = glbSQL & "VALUES ("

                    glbSQL = glbSQL & snpWork("cdMatricula").Value
                    glbSQL = glbSQL & ", " & snpWork("sqContrato").Value
                    glbSQL = glbSQL & ", " & TipoCalculo.FolhaAdiantamento
                    glbSQL = glbSQL & ", " & glcSqHabilitacao
                    ' The checkbox value is used as a condition, so any checked value gives 8888,
                    ' the same pair that CarregaSelecionados uses.
                    glbSQL = glbSQL & ", " & If(chkAdtoFolhaCompl.Value, "8888", "9999")
                    glbSQL = glbSQL & ", " & 1
                    glbSQL = glbSQL & ", " & loccdVerba3253
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("I") & Chr(34)
                    glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpWork("vlBase").Value)
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then GoTo TrataErro

                End If

                snpWork.MoveNext()
            Loop
        End If

        snpWork.Close()
        ' The commit comes before the log and the form close, so a failure in the log does not
        ' undo the writes.
        supCommitTrans()

        supLogAtualizacao(sbbButtonBar.Menu, "INC MovimentoAdiantamento" & "-" & "Verba:" & lblVerba.Caption _
                                            & "Folha Complementar = " & If(chkAdtoFolhaCompl.Value, "Sim", "Não") & " " _
                                             & "Gerar somente p/ Funcionários sem Movto Adto= " & If(chkMovimento.Value = CheckBoxConstants.vbChecked, "Sim", "Não") & " " _
                                             & "Percentual do Cadastro= " & If(chkTemPercentual.Value = CheckBoxConstants.vbChecked, "Sim", "Não") & " " _
                                             & "Adto sobre Líquido= " & If(chkinAdtoLiquido.Value = CheckBoxConstants.vbChecked, "Sim", "Não"))

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        sbbButtonBar.ButtonEnabled("Grava") = False

        supFechaForm()


        Exit Sub

' Reached only through the explicit GoTo after a failed statement.
TrataErro:
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            Case Else
                Exit Sub
        End Select

' Runtime errors anywhere in the method arrive here through the On Error at the top.
TrataErroGeral:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Limpa_form()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the habilitação, opens frmSeleciona with the dismissed-employee and date options
    ''' hidden, and checks that the chosen month is the reference month. It then runs
    ''' CarregaSelecionados and locks the options unless the run was cancelled.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            If VerificaHabilitacao Then

                supSMsgBox(glbSQL, vbOKOnly + vbExclamation)
                supVoltaCampo(trgMovimento)
                Exit Sub

            End If

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inDemitidosMes = 0
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            GlbFechaSeleciona = False
            frmSeleciona.Show(dadosSelecaoFuncionario)
            ' GlbFechaSeleciona is set True when the selection dialog is closed without
            ' confirming, and nothing is processed then.
            If GlbFechaSeleciona = True Then Exit Sub

            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then

                supSMsgBox("A data informada no Seleciona não pode ser diferente da data da folha (" & VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0) & ")!", vbOKOnly + vbExclamation)
                supVoltaCampo(sbbButtonBar)
                Exit Sub

            End If

            ' A blank percentage is replaced with "0,00" so that CarregaSelecionados reads it
            ' through Val.
            If txtPercentual.Text = "" Then txtPercentual.Text = "0,00"

            CarregaSelecionados()

            If locCancelaProcesso Then Exit Sub

            chkMovimento.Enabled = False
            chkTemPercentual.Enabled = False
            txtPercentual.Enabled = False
            chkinAdtoLiquido.Enabled = False


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Creates the scratch table with the columns that the inserts and Grava use. On TipoOracle it
    ''' also creates a synonym with the same name in the company schema when none exists. For a
    ''' glbCdEmpresa of 7, the lookup checks owner 'GP0007'.
    ''' </summary>
    Private Sub CriaTabelaTemp()

        glbSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
        glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL, "
        glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[NmPessoa] [varchar] (" & 60 & ") NOT NULL, "
        glbSQL = glbSQL & "[TpCalculo] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[sqIntegracao] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[SqMovimento] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[inRetificacao] [varchar] (1) NOT NULL, "
        glbSQL = glbSQL & "[vlMovimento] [money] NULL, "
        glbSQL = glbSQL & "[vlBase] [money] NULL) "

        If Not supCreateRecordset(glbSQL, 512, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

        ' Every other platform stops once the table has been created.
        If glbPlataforma <> TipoPlataformaGP.TipoOracle Then Exit Sub

        glbSQL = "select * from all_objects where OWNER = 'GP" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "' and " & "upper(OBJECT_TYPE) = 'SYNONYM'"
        glbSQL = glbSQL & " and upper(OBJECT_NAME) = upper('" & locNomeTabela & "')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

        ' A supCreateRecordset call without a target recordset is read here through glbSnapShot.
        If glbSnapShot.EOF Then

            glbSQL = "CREATE SYNONYM " & locNomeTabela & " FOR " & NomeDatabaseGPWork & "." & locNomeTabela
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
        End If

        glbSnapShot.Close()


    End Sub

    ''' <summary>
    ''' Runs on each activation. It refreshes the verba labels, checks for an enabled habilitação
    ''' (which sets GlcTipoCalculo and glcSqHabilitacao), and then reloads the scratch table through
    ''' CarregaMovto.
    ''' </summary>
    Private Sub Form_Activate()

        Try

            VB6Methods.DoEvents6()

            lblVerba.Caption = funVerbaPersonalizada("P", 119, "V")
            lbldsVerba.Caption = Procuraverba(lblVerba.Caption, "D")


            ' Without an enabled habilitação the table is not reloaded, and only the message is
            ' shown.
            If VerificaHabilitacao Then

                supSMsgBox(glbSQL, vbOKOnly + vbExclamation)
                Exit Sub

            End If


            VB6Methods.DoEvents6()


            CarregaMovto()

            trgMovimento.Refresh(0)
            pnlAviso.Caption = " "
            VB6Methods.DoEvents6()


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets up the grid and the default options, reads loccdVerba3253, and creates the scratch
    ''' table. This must happen before any Paint, Activate or button handler sends SQL against
    ''' locNomeTabela.
    ''' </summary>
    Private Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me)

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            locProcesso = glbParametro

            locPrimeiraVez = True

            trgMovimento.ColumnVisible(1) = True
            trgMovimento.ColumnVisible(2) = True
            trgMovimento.ColumnVisible(3) = True
            trgMovimento.ColumnVisible(4) = True
            trgMovimento.ColumnVisible(5) = True
            trgMovimento.ColumnVisible(6) = True

            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(3) = 8208

            lblVerba.Caption = (funVerbaPersonalizada("P", 119, "V"))
            lbldsVerba.Caption = Procuraverba(lblVerba.Caption, "D")

            glbSQL = "Select * from Empresa"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub
            If Not snpWork.EOF Then
                ' The company's inAdtoLiquido value of -1 sets the net-based option.
                chkinAdtoLiquido.Value = If(snpWork("inAdtoLiquido").Value = -1, CheckBoxConstants.vbChecked, CheckBoxConstants.vbUnchecked)
            End If
            snpWork.Close()

            loccdVerba3253 = funVerbaPersonalizada("P", 253, "V")

            dadosSelecaoFuncionario.dtAte = glbDtRef

            locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            CriaTabelaTemp()

            locCancelaProcesso = False

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The first paint clears the form. Limpa_form's DELETE needs the table that Form_Load creates.
    ''' </summary>
    Private Sub Form_Paint()

        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                Limpa_form()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' With On Error Resume Next each cleanup step is attempted even if an earlier one fails, for
    ''' example a Close on a recordset that was never opened.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next

        snpMovimento.Close()

        glbSQL = "Drop Table " & locNomeTabela
        supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma)

        If glbPlataforma <> TipoPlataformaGP.TipoOracle Then Exit Sub

        ' The synonym exists only on TipoOracle, where CriaTabelaTemp created it.
        glbSQL = "drop synonym " & locNomeTabela
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Calls Refresh on the data control until it succeeds and returns True. After each failure it
    ''' idles the database engine and waits through supDelay(200). When the count passes 10, meaning
    ''' on the 11th consecutive failure, it asks the user whether to retry. Yes resets the count,
    ''' and No returns False.
    ''' </summary>
    Private Function fundtcRefresh(ByVal PData As VB6Data) As Short
        'rotina que fica tentando excutar o refresh
        Dim locTest As Short

        On Error GoTo TrataErro

        fundtcRefresh = False
TestaNovamente:

        locTest = 0

' The label sits above On Error Resume Next, so each retry runs that statement again, which clears
' Err before the next Refresh is tested.
RetentarRefresh:
        On Error Resume Next
        PData.Refresh()
        If Err.Number Then
            locTest = locTest + 1
        Else
            fundtcRefresh = True

            Exit Function
        End If
        If locTest > 10 Then
            If VB6Methods.MsgBox6("M0077 - A tabela está em uso - " & PData.RecordSource & "! Retentar?", MsgBoxStyle.Question + vbYesNo, Nothing) = vbYes Then
                locTest = 0
                GoTo RetentarRefresh
            Else
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                VB6Methods.DBEngine6.Idle(Nothing)
                Exit Function
            End If
        End If

        VB6Methods.DBEngine6.Idle(Nothing)
        supDelay(200)
        GoTo RetentarRefresh

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function

    End Function

    ''' <summary>
    ''' Binds the data control to glbSQL, either through the ODBC connect string or through a
    ''' database name. It returns True unless fundtcRefresh gives up.
    ''' </summary>
    Private Function funMostraDataControl(ByVal PData As VB6Data, ByVal pTrueGrid As SUGrid) As Short
        'Esta função determina se algum SELECT retornou registro para a Data Control.
        '---------------------------------------------------------------------------------

        Dim locRetorno As Short
        Dim locSql As String = ""
        Dim locCriterio As String
        Dim LocDatabasePath As String

        locRetorno = True

        funParametrosConsulta()
        ' glbNomeDatabase is used once and then reset to an empty string, so a later call falls
        ' back to the connect string or the work database.
        If IsNull(glbNomeDatabase) Or Trim(glbNomeDatabase) = "" Then
            If glbConnect <> "" Then
                PData.Connect = supTrataStringConexao(glbConnect)
            Else
                PData.DatabaseName = glbDatabaseWork.Name
            End If
        Else
            PData.DatabaseName = glbNomeDatabase
            glbNomeDatabase = ""
        End If

        If glbConnect <> "" Then

            locSql = glbSQL
            locSql = supConverteSQL(locSql, TipoSQL.Classico, glbPlataforma)

            PData.Options = 64
            PData.RecordSource = locSql
            PData.Refresh()
            If Not PData.Recordset.EOF Then
                ' Moving to the last row and back fills the recordset before the grid refreshes.
                PData.Recordset_MoveLast()
                PData.Recordset_MoveFirst()

                pTrueGrid.Refresh(0)
            End If
        Else

            PData.RecordSource = glbSQL
            If Not fundtcRefresh(PData) Then locRetorno = False

        End If

        funMostraDataControl = locRetorno

    End Function

    ''' <summary>
    ''' On TipoBTRIEVE the connect string is emptied, which sends funMostraDataControl down the
    ''' DatabaseName path. Every other platform uses the work ODBC connection.
    ''' </summary>
    Private Sub funParametrosConsulta()
        'Atribui os valores chaves para serem usados como paramentos
        'para a Data Control.
        '------------------------------------------------------------------------

        'Verifica em qual plataforma o sistema está rodando
        Select Case glbPlataforma
            Case TipoPlataformaGP.TipoBTRIEVE
                'Executa um SELECT no formato COMANDOS
                glbConnect = ""

            Case Else
                'Executa um SELECT no formato classico
                glbConnect = glbDataBaseWorkODBC.Connect

        End Select

    End Sub

    Private Sub LeituraInstalacaoFolha()
        'le na instalacao folha o numero de dias para concesão de adto

        locNrDiasAdtoSal = 0
        ' The defaults apply when InstalacaoFolha has no row. A locNrDiasAdtoSal of 0 makes
        ' VerificaFalta accept every employee. locinEscalaHorario has no default and keeps its
        ' previous value.
        locinReceberInicioFerias = 1
        locinConsideraFerias = 0

        glbSQL = "Select nrDiasAdtoSal, inConsideraFeriasAdtoSal, inReceberInicioFerias, inEscalaHorario From InstalacaoFolha"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            locNrDiasAdtoSal = glbSnapShot("nrDiasAdtoSal").Value
            locinConsideraFerias = glbSnapShot("inConsideraFeriasAdtoSal").Value
            locinReceberInicioFerias = glbSnapShot("inReceberInicioFerias").Value
            locinEscalaHorario = glbSnapShot("inEscalaHorario").Value
        End If

        glbSnapShot.Close()

    End Sub


    ''' <summary>
    ''' Returns the form to its starting state. Seleciona, Grava and Exclui are off, the options are
    ''' unlocked and unchecked, and the scratch table and the grid are empty. If the DELETE fails,
    ''' the grid is left untouched.
    ''' </summary>
    Private Sub Limpa_form()

        sbbButtonBar.ButtonEnabled("Seleciona") = False         'Autorizações
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        chkMovimento.Enabled = True
        chkTemPercentual.Enabled = True

        chkMovimento.Enabled = True
        chkTemPercentual.Enabled = True
        chkMovimento.Value = CheckBoxConstants.vbUnchecked
        chkTemPercentual.Value = CheckBoxConstants.vbUnchecked
        txtPercentual.Enabled = True
        chkinAdtoLiquido.Enabled = True
        chkinAdtoLiquido.Value = CheckBoxConstants.vbUnchecked
        txtPercentual.Text = ""
        cmdCancelaProcesso.Visible = False
        pnlAviso.Visible = False

        glbSQL = " Delete * from " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub


        If trgMovimento.Rows > 0 Then
            trgMovimento.RowIndex = 0
        End If

        trgMovimento.Refresh(0)
        trgMovimento.Clear()
        VB6Methods.DoEvents6()

        ' The focus call may fail while the form is not yet shown at the first paint, and that
        ' error is ignored.
        On Error Resume Next

        supVoltaCampo(txtPercentual)

    End Sub

    Private Sub trgMovimento_CellChange() Handles trgMovimento.CellChange

        Try
            supTGCellChange(trgMovimento)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A click on column 2 or 5 moves the cursor to column 1 or 4, the two columns that
    ''' trgMovimento_ButtonClick handles.
    ''' </summary>
    Private Sub trgMovimento_Click() Handles trgMovimento.Click

        Try

            Select Case trgMovimento.ColumnIndex
                Case 2
                    trgMovimento.ColumnIndex = 1
                Case 5
                    trgMovimento.ColumnIndex = 4
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgMovimento_ButtonClick() Handles trgMovimento.ButtonClick

        Try
            'Rotina generalizada de seleção da consulta de dados nas células do grid.
            Select Case trgMovimento.ColumnIndex
                Case 1
                    ' The matricula lookup leaves its result in glbCdMatricula, which is copied
                    ' into glbItemSelect for the shared handling below.
                    Objeto_cmdBotaoConsultaMatricula(Me, 0, "Grid")
                    glbItemSelect = glbCdMatricula
                Case 4
                    ConsultaTabela("Verba", "")

            End Select

            ' A selected value is written into the current cell, and focus moves on with TAB.
            ' glbItemSelect is then reset to Null so the next click starts empty.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgMovimento)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the scratch row matching the grid row, but only while Exclui is enabled. It matches
    ''' on the columns shown, together with SqMovimento = 0 and vlBase = 0. Rows copied from storage
    ''' with a nonzero SqMovimento or base are not matched.
    ''' </summary>
    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        'Exclui uma linha de dados no grid.

        Try

            If sbbButtonBar.ButtonEnabled("Exclui") = False Then

                Exit Sub

            Else

                glbSQL = "DELETE from " & locNomeTabela
                glbSQL = glbSQL & " where cdMatricula = " & Val(trgMovimento.ColumnText(1))
                glbSQL = glbSQL & " and   sqContrato = " & Val(trgMovimento.ColumnText(2))
                glbSQL = glbSQL & " and   tpCalculo = 8 "
                glbSQL = glbSQL & " and   sqIntegracao = " & Val(trgMovimento.ColumnText(6))
                glbSQL = glbSQL & " and   SqMovimento = 0"
                ' Single quotes in the cell text are doubled so the literal stays intact.
                glbSQL = glbSQL & " and   inRetificacao = '" & Replace(trgMovimento.ColumnText(4), "'", "''") & "'"
                glbSQL = glbSQL & " and   vlMovimento = " & supConverteNumeroFormatoAmericano(CDbl(trgMovimento.ColumnText(5)))
                glbSQL = glbSQL & " and   vlBase = 0"

                supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma)

                AtualizaDataControl()

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub txtPercentual_Enter() Handles txtPercentual.Enter
        Try
            ' Removes the display mask while the field is being edited.
            txtPercentual.Text = supTiraMascara(txtPercentual.Text, locRetorno)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtPercentual_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtPercentual.KeyDown

        Try
            supVerificaTeclasEspeciais(txtPercentual, KeyCode)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' After validation, a blank field becomes "0,00". Seleciona is enabled only for a value above
    ''' 0, and values above 100 are refused. A typed 150 shows the message and returns focus to the
    ''' field.
    ''' </summary>
    Private Sub txtPercentual_Leave() Handles txtPercentual.Leave
        Try

            If Not supValidaCampo(txtPercentual) Then Exit Sub

            If txtPercentual.Text = "" Then txtPercentual.Text = "0,00"

            If Val(txtPercentual.Text) > 0 Then sbbButtonBar.ButtonEnabled("Seleciona") = True

            If Val(txtPercentual.Text) > 100 Then
                supSMsgBox("Percentual não deve ser maior do que 100,00.", vbExclamation)
                supVoltaCampo(txtPercentual)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub txtPercentual_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtPercentual.MouseUp
        Try
            ' Clears the selection, so a click does not leave the typed percentage highlighted.
            txtPercentual.TextBox.SelectionLength = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True (skip) or False (eligible) for one employee in the reference month. It counts
    ''' the days between admission or the month start and termination or the month end. It then
    ''' subtracts leaves, absences and vacation days, and compares the rest with locNrDiasAdtoSal.
    ''' It reads the current snpWork1 row and the InstalacaoFolha fields.
    ''' </summary>
    Private Function VerificaFalta(ByVal PMatricula, ByVal PContrato, ByVal PdtRescisao, ByVal Pdtadmissao) As Short

        Dim locFalta As Short
        Dim locRetorno As Short
        Dim LocIniConcessao As Object = Nothing
        Dim LocFimConcessao As Object = Nothing
        Dim locAux As Short
        Dim locAux2 As Short
        Dim locDiasAfast As Short
        Dim locDiasAusen As Short
        Dim locDiasConces As Short
        Dim locIniConcess As Object = Nothing
        Dim LocfimConcess As Object = Nothing
        Dim locInicio As Object = Nothing
        Dim locFinal As Object = Nothing
        Dim locDiasMesAtual As Short
        Dim locIniDesl As String
        Dim locFimDesl As String


        Dim locMesInicioVerificacao As Integer
        Dim locMesFimVerificacao As Integer
        Dim locMesInicioConcessao As Integer
        Dim locMesFimConcessao As Integer


        ' A threshold of 0 turns the check off, and every employee passes.
        If locNrDiasAdtoSal = 0 Then
            VerificaFalta = 0
            Exit Function
        End If

        ' The result starts as True, so every early exit below (terminated before the month,
        ' admitted after it, a failed query) skips the employee.
        VerificaFalta = True

        ' verifica o período de verificação do Adto
        If (PdtRescisao & "") <> "" Then
            ' locInicio receives the end of the window: the last day of the month when termination
            ' falls in a later month, or the termination date when it falls in this month.
            If VB6Methods.Format6(PdtRescisao, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                Exit Function
            ElseIf VB6Methods.Format6(PdtRescisao, "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                locInicio = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            Else
                locInicio = VB6Methods.Format6(PdtRescisao, "dd/mm/yyyy", 0, 0)

            End If
        Else
            ' Employees on a work-scale schedule get the scale's month length instead of an end
            ' date.
            If locinEscalaHorario Then
                VerificaEscalaHorario(PMatricula, PContrato)
                locDiasMesAtual = locNrDiasMes
            Else
                locInicio = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If
        End If

        ' verifica o período inicial de verificação do Adto
        If (Pdtadmissao & "") <> "" Then
            ' locFinal receives the start of the window: the admission date when admission falls
            ' in this month, otherwise the first day of glbDtRef.
            If VB6Methods.Format6(Pdtadmissao, "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                Exit Function

            ElseIf VB6Methods.Format6(Pdtadmissao, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                locFinal = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            Else
                locFinal = VB6Methods.Format6(Pdtadmissao, "dd/mm/yyyy", 0, 0)

            End If
        Else
            locFinal = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)

        End If

        ' Verifica a qtde de dias de falta
        ' Primeiro verifica se enescala o período é de 30 dias


        If locinEscalaHorario Then
            ' With a scale, the count is the month length minus the start day plus 1. For a 30-day
            ' scale and admission on the 11th, that is 20 days.
            locFalta = locDiasMesAtual - DatePart("d", locFinal) + 1
        Else
            ' Otherwise the count is inclusive. From the 11th to the 31st gives 21 days.
            locFalta = (VB6VariantMethods.DateDiff6("d", locFinal, locInicio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) + 1
        End If

        If locFalta < 0 Then locFalta = 0


        ' verifica os afastamentos e ausências
        locDiasAfast = VerificaDiasAusenAfast(PMatricula, PContrato, locFinal, locInicio, 6, "inPerdeAdiantamento", snpWork1("cdFilial").Value, snpWork1("cdEscalaTrabalho").Value, 0, 0, 0, 0)
        locDiasAusen = VerificaDiasAusenAfast(PMatricula, PContrato, locFinal, locInicio, 7, "inPerdeAdiantamento", snpWork1("cdFilial").Value, snpWork1("cdEscalaTrabalho").Value, 0, 0, 0, 0)


        locAux2 = 0
        locIniConcess = locFinal
        LocfimConcess = locInicio

        ' When vacations count, an overlapping concession period that is not of type 'R' reduces
        ' the days. Only the first matching period is considered.
        If locinConsideraFerias Then
            glbSQL = "SELECT PeriodoConcessao.*"
            glbSQL = glbSQL & " FROM PeriodoConcessao"
            glbSQL = glbSQL & " WHERE ((PeriodoConcessao.CdMatricula=" & PMatricula
            glbSQL = glbSQL & " AND     PeriodoConcessao.SqContrato=" & PContrato & ")"
            glbSQL = glbSQL & " AND   ((PeriodoConcessao.DtInicioConcessao Between #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)"

            glbSQL = glbSQL & " OR     (PeriodoConcessao.DtFimConcessao Between #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)))"
            glbSQL = glbSQL & " AND InTipoConcessao <> 'R'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function

            If Not glbSnapShot.EOF Then

'VERIFICAR SE o RECEBIMENTO DA FERIAS É NO MES DE INIUCIO DA MESMA OU NO MES SEGUINTE..
'SE FOR NO MES SEGUINTE NAO ABATER OS DIAS DAS FÉRIAS
                If locinReceberInicioFerias = 0 And VB6Methods.Format6(glbSnapShot("dtInicioConcessao").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                    glbSnapShot.Close()
                    VerificaFalta = True
                    Exit Function
                End If


                ' A value of 9999 exceeds any day count, so the remaining days drop to 0 and the
                ' employee is skipped.
                If glbSnapShot("inTransitarIntegMesInicio").Value AndAlso VB6Methods.Format6(glbSnapShot("dtInicioConcessao").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                    locAux2 = 9999
                End If

                ' The vacation days are clipped to the month. A period from the 20th into the next
                ' month, in a 31-day month, counts 20 to 31, or 12 days.
                If locAux2 = 0 Then

                    If VB6Methods.Format6(glbSnapShot("dtInicioConcessao").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        locIniConcess = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                    Else
                        locIniConcess = VB6Methods.Format6(glbSnapShot("dtInicioConcessao").Value, "dd/mm/yyyy", 0, 0)
                    End If

                    If VB6Methods.Format6(glbSnapShot("dtFimConcessao").Value, "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        LocfimConcess = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
                    Else
                        LocfimConcess = VB6Methods.Format6(glbSnapShot("dtFimConcessao").Value, "dd/mm/yyyy", 0, 0)
                    End If

                    locAux2 = VB6VariantMethods.DateDiff6("d", locIniConcess, LocfimConcess, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                    If glbSnapShot("inTransitarIntegMesInicio").Value AndAlso VB6Methods.Format6(glbSnapShot("dtInicioConcessao").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                        locAux2 = 9999
                    End If
                End If

                If locAux2 < 0 Then locAux2 = 0

            End If

        Else


            glbSQL = "SELECT PeriodoConcessao.*"
            glbSQL = glbSQL & " FROM PeriodoConcessao"
            glbSQL = glbSQL & " WHERE ((PeriodoConcessao.CdMatricula=" & PMatricula
            glbSQL = glbSQL & " AND     PeriodoConcessao.SqContrato=" & PContrato & ")"
            glbSQL = glbSQL & " AND   ((PeriodoConcessao.DtInicioConcessao Between #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)"

            glbSQL = glbSQL & " OR     (PeriodoConcessao.DtFimConcessao Between #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)))"
            glbSQL = glbSQL & " AND InTipoConcessao <> 'R'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function


            locAux = True
            ' When vacations do not count, any overlapping period skips the employee, unless
            ' inTransitarIntegMesInicio is set and the period began in an earlier month. In that
            ' case, or when no period exists, the day count below decides.
            If Not glbSnapShot.EOF Then

                If glbSnapShot("inTransitarIntegMesInicio").Value Then

                    If VB6Methods.Format6(glbSnapShot("dtInicioConcessao").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                        glbSnapShot.Close()
                        GoTo proximo1
                    End If
                    locAux = False
                End If
                glbSnapShot.Close()
                If locAux Then GoTo proximo1


            End If
            If locAux Then glbSnapShot.Close()


        End If

        ' For example, a 31-day window with 3 leave days and 2 absence days leaves 26. With a
        ' threshold of 15 the result becomes False and the employee is eligible.
        locRetorno = locFalta - locDiasAfast - locDiasAusen - locAux2
        If locRetorno < 0 Then locRetorno = 0
        If locRetorno >= locNrDiasAdtoSal Then VerificaFalta = False


proximo1:

    End Function

    ''' <summary>
    ''' Sets locNrDiasMes to 30 when the employee's scale asks for a 30-day adjustment (a separate
    ''' flag covers February). Otherwise it uses the real last day of the month, for example 28 in a
    ''' non-leap February. When the employee has no scale row, locNrDiasMes keeps the value from the
    ''' previous employee.
    ''' </summary>
    Private Sub VerificaEscalaHorario(ByVal pMatricula, ByVal pContrato)

        Dim locMesAtual = VB6Methods.Format6(glbDtRef, "mm", 0, 0)

        glbSQL = "Select escala.InAjusteFev30Dias, escala.InAjusteMes30Dias from escala "
        glbSQL = glbSQL & " join funcionario "
        glbSQL = glbSQL & " on escala.CdEscala = funcionario.CdEscalaTrabalho "
        glbSQL = glbSQL & " where funcionario.cdMatricula= " & pMatricula
        glbSQL = glbSQL & " and funcionario.SqContrato =  " & Val(pContrato)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            If locMesAtual = "02" Then
                If snpWork("InAjusteFev30Dias").Value = True Then
                    locNrDiasMes = 30
                Else
                    locNrDiasMes = DatePart("d", VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0))
                End If
            Else
                If snpWork("InAjusteMes30Dias").Value = True Then
                    locNrDiasMes = 30
                Else
                    locNrDiasMes = DatePart("d", VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0))
                End If
            End If
        End If

        snpWork.Close()

    End Sub


    ''' <summary>
    ''' Returns True when no habilitação for tpCalculo 8 is active (inSituacao other than 'E'). It
    ''' then puts the message in glbSQL and zeroes the globals. Otherwise it loads GlcTipoCalculo
    ''' and glcSqHabilitacao from the first row and clears glbSQL. A failed query returns False and
    ''' leaves the globals unchanged.
    ''' </summary>
    Private Function VerificaHabilitacao() As Short

        Dim locRetorno As Short
        locRetorno = False

        glbSQL = "Select tpCalculo, sqHabilitacao  from HabilitacaoCalculo "
        glbSQL = glbSQL & "where HabilitacaoCalculo.inSituacao <> 'E'"
        glbSQL = glbSQL & "  and HabilitacaoCalculo.tpCalculo = 8"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Function

        If snpWork.EOF Then

            locRetorno = True
            glbSQL = "Não há cálculo de adiantamento habilitado."
            GlcTipoCalculo = 0
            glcSqHabilitacao = 0

        Else

            glbSQL = ""
            GlcTipoCalculo = snpWork("tpCalculo").Value
            glcSqHabilitacao = snpWork("sqHabilitacao").Value

        End If

        snpWork.Close()

        VerificaHabilitacao = locRetorno

    End Function

    ''' <summary>
    ''' Returns the vlMovimento of the first stored net movement for loccdVerba3253 with
    ''' sqHabilitacao 0 in the reference competence, or 0 when there is none. CarregaSelecionados
    ''' stores this result in vlBase.
    ''' </summary>
    Private Function VerificaMovimento(ByVal PMatricula, ByVal PContrato) As Double
        'Verifica movimento sobre o liquido
        'verifica movimento variavel
        Dim snpMovtoVariavel As DAORecordset
        Dim locRetorno As Double


        glbSQL = "Select vlMovimento from MovimentoVariavel"
        glbSQL = glbSQL & " where cdMatricula = " & PMatricula
        glbSQL = glbSQL & " and sqContrato = " & Val(PContrato)
        glbSQL = glbSQL & " and TpCalculo = 8"
        glbSQL = glbSQL & " and sqHabilitacao = 0"
        glbSQL = glbSQL & " and DtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and cdVerba = " & loccdVerba3253

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpMovtoVariavel) Then Exit Function

        If Not snpMovtoVariavel.EOF Then
            locRetorno = snpMovtoVariavel("vlMovimento").Value
        End If

        snpMovtoVariavel.Close()

        VerificaMovimento = locRetorno

    End Function
    ''' <summary>
    ''' Because of the ascending order, the first row comes from the lowest sqHabilitacao below the
    ''' current one. Its value for verba 1119 is returned as a Short, and 0 is returned when there
    ''' is none.
    ''' </summary>
    Private Function VerificaMovimentoSeq(ByVal PMatricula, ByVal PContrato) As Short
        'retorna valor do adto da sequencia anterior
        'verifica movimento variavel
        Dim snpMovtoVariavel As DAORecordset
        Dim locRetorno As Short


        glbSQL = "Select vlMovimento from MovimentoVariavel"
        glbSQL = glbSQL & " where cdMatricula = " & Val(PMatricula)
        glbSQL = glbSQL & " and sqContrato = " & Val(PContrato)
        glbSQL = glbSQL & " and cdVerba = 1119"
        glbSQL = glbSQL & " and sqHabilitacao < " & glcSqHabilitacao
        glbSQL = glbSQL & " and TpCalculo = 8"
        glbSQL = glbSQL & " and DtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " order by sqHabilitacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpMovtoVariavel) Then Exit Function

        If Not snpMovtoVariavel.EOF Then
            locRetorno = snpMovtoVariavel("vlMovimento").Value
        End If

        snpMovtoVariavel.Close()

        VerificaMovimentoSeq = locRetorno

    End Function

End Class
