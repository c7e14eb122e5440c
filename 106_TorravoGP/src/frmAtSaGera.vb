' Builds three fixed-name text exports (Ativos, Aposentados and Pensionistas) in the company
' folder under the database path, for one competence month. Gera validates the month, the file
' path and the installed type 1 verbas, then reads staff joined with person, lotação and pension
' fund history, and calls GravaArquivo once per row. GravaArquivo routes each row by
' inSituacaoFuncional to clsAposentados, clsPensionistas or clsAtivos. Retiree and pensioner lines
' are buffered in locInativo and locPensionista, and Gera writes them out later through file
' channel 1. Form_Load, LeituraEmpresa and carregaTpCalculo must run first, because they set the
' shared fields that Gera and GravaArquivo read: locDtCompetencia, LocInQuebra, locTpCalculo and
' dadosSelecaoFuncionario.
Imports SULibrary

Partial Friend Class frmAtSaGera
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Selection criteria shared with frmSeleciona and funSQLSelecao. Gera replaces cdOrganograma
    ''' with the main organogram when it is 0.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona
    ''' <summary>
    ''' Handle from FreeFile6, used only by Gera to probe and pre-create the Ativos file. Every
    ''' actual write goes through the fixed channel 1.
    ''' </summary>
    Dim locNumeroArquivo As Short
    Dim locNomeArquivo As String
    Dim locRegistro As String
    ''' <summary>
    ''' Competence as text. It starts as the first day of the month, but GravaArquivo replaces it
    ''' with the masked "mm/yyyy" text after the first pensioner row, so rows read after that see
    ''' this shorter form.
    ''' </summary>
    Dim locDtCompetencia As String

    ''' <summary>
    ''' Directory part of txtNMArquivo, including its trailing backslash, as split by Gera.
    ''' </summary>
    Dim LocNmDiretorio As String
    Dim LocNmArquivo As VBLibrary.VB6FixedString
    ''' <summary>
    ''' Gera compares this with ConsisteData's result (0 for an invalid competence, -1 for a valid
    ''' one) before doing anything else.
    ''' </summary>
    Dim LocTemErro
    ''' <summary>
    ''' Set to -1 when the probe in Gera opens an existing file for input, and to 0 otherwise.
    ''' </summary>
    Dim LocInExiste As Short

    ''' <summary>
    ''' Staff recordset that Gera walks. GravaArquivo and both ApuraVL routines read its current
    ''' row, so it must sit on a valid record when they are called.
    ''' </summary>
    Dim snpFuncionario As VBLibrary.DAORecordset
    Dim snpBeneficiario As VBLibrary.DAORecordset
    Dim snpFicha As VBLibrary.DAORecordset
    Dim snpConjuge As VBLibrary.DAORecordset
    Dim snpDependente As VBLibrary.DAORecordset
    Dim SnpInstalacao As VBLibrary.DAORecordset
    ''' <summary>
    ''' Scratch recordset shared by AcessaOrgao, BuscaLocalizacao and ProcuraOrgaoPai. Each one
    ''' creates it again and closes it before the next one runs.
    ''' </summary>
    Dim snpWk As VBLibrary.DAORecordset
    ''' <summary>
    ''' Passed by reference to supTiraMascara and to GravaPensionista.
    ''' </summary>
    Dim locRetorno As Short
    ''' <summary>
    ''' Lotação mask of the selected organogram. ProcuraOrgaoPai uses it to step up levels, and
    ''' GravaPensionista also receives it.
    ''' </summary>
    Dim LocMascara As String
    Dim LocTamanhoMascara As Short
    Dim locContador As Short
    Dim LocStringNova As String
    ''' <summary>
    ''' Progress added per record, computed as 100 divided by the item count. For example, 400 staff
    ''' rows give 0.25 per row.
    ''' </summary>
    Dim LocPcProgresso As Double
    Dim LocCdContador As Short
    Dim LocTotalAtivo As Short
    Dim LocTotalInativo As Short
    ''' <summary>
    ''' Sum of monthly values filled by ApuraVLAposentado or ApuraVLPensionista, and passed to
    ''' GravaAtivos.
    ''' </summary>
    Dim locValor As Decimal
    Dim locLiquido As Decimal
    ''' <summary>
    ''' Calculation type code resolved by TesteTpCalculo from the combo text, or 9 when that text
    ''' matches no row.
    ''' </summary>
    Dim locTpCalculo As Short
    Dim locTxtNomeArq As String
    ''' <summary>
    ''' Buffers for retiree and pensioner lines. Slot 0 is never written, so data starts at index 1
    ''' and UBound equals the number of lines.
    ''' </summary>
    Dim locInativo() As String
    Dim locPensionista() As String
    Dim LocDtFim As String
    Dim LocDtInicio As String
    ''' <summary>
    ''' Lotação break level read by LeituraEmpresa. BuscaLocalizacao only climbs the organogram when
    ''' the value is between 1 and 8.
    ''' </summary>
    Dim LocInQuebra As Short
    ''' <summary>
    ''' Level of the last lotação read, set as a side effect by AcessaOrgao and ProcuraOrgaoPai.
    ''' </summary>
    Dim LocNivel As Short
    Dim locTeste As String
    Dim loccdOrgao As String
    ''' <summary>
    ''' Raised by the cancel button, the cancel action or ESC. Gera checks it before each staff row
    ''' and jumps to cleanup when it is set.
    ''' </summary>
    Dim locCancela As Boolean

    ''' <summary>
    ''' True while Gera is generating, and Form_Unload refuses to close the form in that state.
    ''' </summary>
    Dim locProcessando As Boolean

    Private _locClsPensionistas As clsPensionistas

    ''' <summary>
    ''' Created on first read, so callers never see Nothing unless the setter assigns it.
    ''' </summary>
    Private Property locClsPensionistas As clsPensionistas
        Get
            If _locClsPensionistas Is Nothing Then _locClsPensionistas = New clsPensionistas()
            Return _locClsPensionistas
        End Get
        Set(ByVal value As clsPensionistas)
            _locClsPensionistas = value
        End Set
    End Property

    Private _locClsAtivos As clsAtivos

    ''' <summary>
    ''' Lazily created on first read, the same way as locClsPensionistas.
    ''' </summary>
    Private Property locClsAtivos As clsAtivos
        Get
            If _locClsAtivos Is Nothing Then _locClsAtivos = New clsAtivos()
            Return _locClsAtivos
        End Get
        Set(ByVal value As clsAtivos)
            _locClsAtivos = value
        End Set
    End Property

    Private _locCalbefenUtil As clsCalbefenUtil

    ''' <summary>
    ''' Lazily created on first read, the same way as the other helper properties.
    ''' </summary>
    Private Property locCalbefenUtil As clsCalbefenUtil
        Get
            If _locCalbefenUtil Is Nothing Then _locCalbefenUtil = New clsCalbefenUtil()
            Return _locCalbefenUtil
        End Get
        Set(ByVal value As clsCalbefenUtil)
            _locCalbefenUtil = value
        End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Closes channel 1 and reopens it for output on the current txtNMArquivo path, which truncates
    ''' any earlier content. Gera sets txtNMArquivo to the target file before each call.
    ''' </summary>
    Private Sub AbreArquivo()
        VBLibrary.VB6FileMethods.FileClose6(1)
        ' Clears the error state so that a failure of the close does not look like a failure of
        ' the open that follows.
        Err.Number = 0
        VBLibrary.VB6FileMethods.FileOpen6(1, Trim(txtNMArquivo.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
    End Sub

    ''' <summary>
    ''' Returns the cdLotacao of the given local in the selected organogram and stores its level in
    ''' LocNivel. It returns an empty string, and leaves LocNivel unchanged, when the query fails or
    ''' finds no row.
    ''' </summary>
    Private Function AcessaOrgao(ByVal PLocal) As String
        AcessaOrgao = ""

        glbSQL = "SELECT * FROM Lotacao WHERE cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " AND cdLocal = " & PLocal

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then Exit Function
        If Not snpWk.EOF() Then
            AcessaOrgao = snpWk("cdLotacao").Value
            LocNivel = snpWk("nrNivel").Value
        End If
        snpWk.Close()

    End Function

    ''' <summary>
    ''' Sums vlMensal over the current employee's FichaFinanceira rows for the competence month and
    ''' locTpCalculo, keeping only verbas that AtSaseVerbas registers as type 2. For example, rows
    ''' of 1000 and 250 give locValor 1250.
    ''' </summary>
    Private Sub ApuraVLAposentado()
        locValor = 0
        glbSQL = "SELECT FichaFinanceira.CdVerba, FichaFinanceira.VlMensal FROM FichaFinanceira, AtSaseVerbas "

        glbSQL = glbSQL & " WHERE FichaFinanceira.cdVerba = AtSaseVerbas.CdVerba "
        glbSQL = glbSQL & " AND AtSaseVerbas.cdTipo = 2 "

        glbSQL = glbSQL & _
                " AND FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " AND FichaFinanceira.tpCalculo = " & locTpCalculo
        ' The date is formatted as mm/dd/yyyy inside # delimiters, so the query reads it as month
        ' first whatever the display format is.
        glbSQL = glbSQL & " AND FichaFinanceira.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFicha) Then Exit Sub
        Do While Not snpFicha.EOF()
            locValor += snpFicha("vlMensal").Value
            snpFicha.MoveNext()
        Loop
        snpFicha.Close()


        '--- Buscando Liquido
        If Me.CboTipoArquivo.ListIndex = 1 Then
            locLiquido = 0

            glbSQL = "SELECT FichaFinanceira.VlMensal"
            glbSQL = glbSQL & " FROM FichaFinanceira "
            glbSQL = glbSQL & " WHERE FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " AND SqContrato = " & snpFuncionario("sqContrato").Value
            glbSQL = glbSQL & " AND FichaFinanceira.tpCalculo = " & locTpCalculo
            glbSQL = glbSQL & " AND FichaFinanceira.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " AND FichaFinanceira.CdVerba = 1013"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFicha) Then Exit Sub
            If Not snpFicha.EOF() Then
                locLiquido = snpFicha("vlMensal").Value
            End If
            snpFicha.Close()

        End If
    End Sub

    ''' <summary>
    ''' Same as ApuraVLAposentado, but counts only verbas of type 3 in AtSaseVerbas, and loads verba
    ''' 1013 into locLiquido under the same file-type condition.
    ''' </summary>
    Private Sub ApuraVLPensionista()

        locValor = 0
        glbSQL = "SELECT FichaFinanceira.CdVerba, FichaFinanceira.VlMensal FROM FichaFinanceira, AtSaseVerbas "

        glbSQL = glbSQL & " WHERE FichaFinanceira.cdVerba = AtSaseVerbas.CdVerba "
        glbSQL = glbSQL & " AND AtSaseVerbas.cdTipo = 3 "

        glbSQL = glbSQL & _
                " AND FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " AND FichaFinanceira.tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " AND FichaFinanceira.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFicha) Then Exit Sub
        Do While Not snpFicha.EOF()
            locValor += snpFicha("vlMensal").Value
            snpFicha.MoveNext()
        Loop
        snpFicha.Close()


        '--- Buscando Liquido
        If Me.CboTipoArquivo.ListIndex = 1 Then
            locLiquido = 0

            glbSQL = "SELECT FichaFinanceira.VlMensal"
            glbSQL = glbSQL & " FROM FichaFinanceira "
            glbSQL = glbSQL & " where FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
            glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = " & locTpCalculo
            glbSQL = glbSQL & " and FichaFinanceira.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and FichaFinanceira.CdVerba = 1013"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFicha) Then Exit Sub
            If Not snpFicha.EOF() Then
                locLiquido = snpFicha("vlMensal").Value
            End If
            snpFicha.Close()

        End If
    End Sub

    ''' <summary>
    ''' Reads ORIGEM_PENSAO from the titular's AtSaseCadastro row and falls back to the pensioner's
    ''' own row when the titular has none. It returns 0 when both rows are missing, the value is
    ''' null or a query fails.
    ''' </summary>
    Private Function BuscaOrigemDaPensao(ByVal PcdMatricula As Integer, ByVal pSqContrato As Integer, ByVal pcdMatriculaTitular As Integer, ByVal psqContratoTitular As Integer) As Short
        Dim SQL As String

        Dim locOrigemPensao As Short

        SQL = "SELECT ORIGEM_PENSAO FROM AtSaseCadastro "
        locOrigemPensao = 0

        If Not supCreateRecordset(SQL + _
                              " where cdmatricula =  " + CStr(Val(pcdMatriculaTitular)) _
                              & " and sqcontrato = " & CStr(Val(psqContratoTitular)), 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function

        ' Only an empty titular lookup triggers the second query, which replaces glbSnapShot with
        ' the pensioner's own row.
        If glbSnapShot.EOF() Then

            If Not supCreateRecordset("SELECT ORIGEM_PENSAO FROM AtSaseCadastro " + _
                                  " where cdmatricula =  " & CStr(Val(PcdMatricula)) _
                                  & " and sqcontrato = " & CStr(Val(pSqContrato)), 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.Snapshot, glbPlataforma) Then Exit Function

            If glbSnapShot.EOF() Then

            End If
        End If

        If Not glbSnapShot.EOF() Then
            If Not IsNull(glbSnapShot("ORIGEM_PENSAO").Value) Then
                locOrigemPensao = glbSnapShot("ORIGEM_PENSAO").Value
            End If
        End If
        glbSnapShot.Close()
        Return locOrigemPensao
    End Function

    ''' <summary>
    ''' Maps AtSaseCargo.TpCargo to a career code: 1 becomes 2, 2 becomes 1, 4 stays 4, and 5 or any
    ''' other value gives the default 3. For example, TpCargo 2 returns 1.
    ''' </summary>
    Private Function BuscaCarreiraQueSeDeuAposentadoria(ByVal pCargoContrato As Integer, ByVal pidCargoOrigemAposentadoria As Integer) As Short
        Dim SQL As String
        Dim locCarreira As Short
        SQL = ""
        locCarreira = 3
        ' A positive origin cargo id is looked up through Cargo.id. Otherwise the contract's own
        ' cargo code is used directly.
        If pidCargoOrigemAposentadoria > 0 Then
            SQL = "SELECT AtSaseCargo.TpCargo FROM AtSaseCargo"
            SQL = SQL & " inner join Cargo on cargo.cdcargo = AtSaseCargo.cdCargo"
            SQL = SQL & " WHERE Cargo.id = " & Val(pidCargoOrigemAposentadoria)
        Else
            SQL = "SELECT TpCargo FROM AtSaseCargo WHERE CDCARGO = " & pCargoContrato
        End If
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Return locCarreira

        If Not glbSnapShot.EOF() Then
            If glbSnapShot("TpCargo").Value = 1 Then
                locCarreira = 2
            ElseIf glbSnapShot("TpCargo").Value = 2 Then
                locCarreira = 1
            ElseIf glbSnapShot("TpCargo").Value = 4 Then
                locCarreira = glbSnapShot("TpCargo").Value

            ElseIf glbSnapShot("TpCargo").Value = 5 Then
                locCarreira = 3
            End If
        End If
        glbSnapShot.Close()

        Return locCarreira
    End Function

    ''' <summary>
    ''' Resolves the AtSaseOrgaoLotacao cdOrgao for a local, or returns an empty string. With
    ''' LocInQuebra set to 2, a lotação at level 4 is climbed up to level 2 or above before its mask
    ''' is stripped.
    ''' </summary>
    Private Function BuscaLocalizacao(ByVal PLocal) As String
        If LocInQuebra > 0 And LocInQuebra < 9 Then
            loccdOrgao = AcessaOrgao(PLocal)
            If LocNivel > LocInQuebra Then
                ProcuraOrgaoPai()
            End If
            locTeste = supTiraMascara(loccdOrgao, locRetorno)
        Else
            ' With no break level configured, a single space becomes the lookup key.
            locTeste = Space(1)
        End If

        BuscaLocalizacao = ""

        glbSQL = "Select cdOrgao from AtSaseOrgaoLotacao where cdLotacao =  '" & Replace(locTeste, "'", "''") & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then Exit Function
        If Not snpWk.EOF() Then
            BuscaLocalizacao = snpWk("cdOrgao").Value
        End If
        snpWk.Close()

    End Function

    ''' <summary>
    ''' Translates a retirement type through AtSaseTipoBeneficio, returning 0 when the type has no
    ''' mapping or the query fails.
    ''' </summary>
    Private Function BuscaTipoAposentadoria(ByVal PTipo) As Short

        BuscaTipoAposentadoria = 0

        If Not supCreateRecordset("Select cdTipoAposentadoriaPara from AtSaseTipoBeneficio where cdTipoAposentadoria = " & PTipo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF() Then
            BuscaTipoAposentadoria = glbSnapShot("cdTipoAposentadoriaPara").Value
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Runs the same lookup as BuscaTipoAposentadoria but returns the mapped value as text, with an
    ''' empty string for no match.
    ''' </summary>
    Private Function BuscaTipoBeneficio(ByVal PTipo) As String
        BuscaTipoBeneficio = ""

        If Not supCreateRecordset("Select cdTipoAposentadoriaPara from AtSaseTipoBeneficio where cdTipoAposentadoria = " & PTipo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF() Then
            BuscaTipoBeneficio = glbSnapShot("cdTipoAposentadoriaPara").Value
        End If
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Translates an employment link code through AtSaseVinculoEmpregaticio, returning an empty
    ''' string when it has no mapping.
    ''' </summary>
    Private Function BuscaVinculo(ByVal PVinculo) As String

        BuscaVinculo = ""

        If Not supCreateRecordset("Select cdVinculoEmpregaticioPara from AtSaseVinculoEmpregaticio where cdVinculoEmpregaticio = " & PVinculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF() Then
            BuscaVinculo = glbSnapShot("cdVinculoEmpregaticioPara").Value
        End If
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Fills the calculation type combo from the general database, not the company database, and
    ''' offers only code 9. It then selects the first entry and calls TesteTpCalculo, which keeps
    ''' locTpCalculo in step with the combo.
    ''' </summary>
    Private Sub carregaTpCalculo()
        glbSQL = "select * from TipoCalculo "
        glbSQL = glbSQL & " where cdTipoCalculo = 9 "
        glbSQL = glbSQL & " order by cdtipoCalculo ASC"

        Dim snpTp As VBLibrary.DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpTp) Then Exit Sub

        Me.cboTipoCalculo.Clear()
        Do While Not snpTp.EOF
            Me.cboTipoCalculo.AddItem(snpTp("dsTipoCalculo").Value)
            snpTp.MoveNext()
        Loop

        snpTp.Close()

        'Seleciona primeiro item de cboTipoCalculo
        If Me.cboTipoCalculo.ListIndex = -1 Then Me.cboTipoCalculo.ListIndex = 0
        TesteTpCalculo()

    End Sub

    ''' <summary>
    ''' Runs the whole export: validation, the staff query, the per-row loop into the buffers, then
    ''' writing the Aposentados and Pensionistas files. It commits, offers to show all three files,
    ''' and always passes through Finaliza to restore the UI.
    ''' </summary>
    Private Sub Gera()

        If LocTemErro = ConsisteData("MskDtCompetencia") Then Exit Sub

        ' The mask holds "mm/yyyy", so adding "01/" gives the first day of the competence month.
        locDtCompetencia = VBLibrary.VB6Methods.CDate6("01" & "/" & mskdtCompetencia.FormattedText())

        Dim DataFim As Date

        DataFim = VBLibrary.VB6Methods.CDate6("01" & "/" & mskdtCompetencia.FormattedText())

        glbSQL = "SELECT * FROM AtSaseVerbas"
        glbSQL = glbSQL & " where cdTipo = 1 "
        glbSQL = glbSQL & " ORDER BY cdVerba "

        ' At least one verba of type 1 must be installed. SnpInstalacao stays open and is closed
        ' in Finaliza.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, SnpInstalacao) Then Exit Sub

        If SnpInstalacao.EOF Then
            supSMsgBox("Falta instalação das verbas para salário dos ativos.", 48)
            SnpInstalacao.Close()
            Exit Sub
        End If

        LocNmDiretorio = " "
        LocNmArquivo.Value = " "
        locTxtNomeArq = "Ativos"

        ' The target path is glbPathDatabase, then the company code padded to four digits, then
        ' the file name. The backslash test avoids a doubled separator, so company 7 gives
        ' "...\0007\Ativos.TXT".
        If Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\" Then
            txtNMArquivo.Text = glbPathDatabase & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
        Else
            txtNMArquivo.Text = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
        End If

        ' InStr from position i finds the first backslash at or after i. Walking i backward, the
        ' first hit is the last backslash, which splits "...\0007\Ativos.TXT" into "...\0007\" and
        ' "Ativos.TXT".
        For i As Short = Len(txtNMArquivo.Text) To 1 Step -1
            If InStr(i, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(i, txtNMArquivo.Text, "\", CompareMethod.Text))    'DIRETORIO
                LocNmArquivo.Value = Mid(txtNMArquivo.Text, Len(LocNmDiretorio) + 1, Len(txtNMArquivo.Text))        'NOME DO ARQUIVO
                Exit For
            End If
        Next i

        If LocNmArquivo.Value = "" Then
            LocNmArquivo.Value = txtNMArquivo.Text
        End If

        ' Rejects file names that begin with a dot, for example ".TXT" with nothing before it.
        If Microsoft.VisualBasic.Left(LocNmArquivo.Value, 1) = "." Or Microsoft.VisualBasic.Left(LocNmArquivo.Value, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", 48)
            Exit Sub
        End If

        ' From here on, runtime errors do not jump. Each file step inspects Err.Number itself.
        On Error Resume Next

        ' Dir6 returns an empty string when the directory part does not exist, so the folder must
        ' already exist and is never created here.
        If VBLibrary.VB6Methods.Dir6(LocNmDiretorio, FileAttribute.Normal) = "" Then
            supSMsgBox("O caminho informado é inválido.", 48)
            Exit Sub
        End If

        On Error Resume Next
        glbArqIntegracaoAberto = 0
        locNomeArquivo = txtNMArquivo.Text

        VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
        locNumeroArquivo = VBLibrary.VB6FileMethods.FreeFile6(0)
        LocInExiste = 0
        ' This is an existence probe: opening for Input succeeds only for an existing file. Dialog
        ' code 36 asks Yes/No with a question icon, and the answer 6 means Yes.
        VBLibrary.VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number = 0 Then
            LocInExiste = -1
            If supFMsgBox("Arquivo: " & locNomeArquivo & " já existe. Deseja substituí-lo?", 36) = 6 Then
                VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
                Err.Number = 0
                VBLibrary.VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number <> 0 Then
                    ' Runtime error 70, permission denied, is shown as the file being held in
                    ' exclusive mode by another user.
                    If Err.Number = 70 Then
                        glbMsg = "Arquivo: " & locNomeArquivo
                        glbMsg = glbMsg & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário."
                        supSMsgBox(glbMsg, 16)
                        Exit Sub
                    Else
                        supSMsgBox("Erro na criação do arquivo " & locNomeArquivo & ".", 48)
                        Exit Sub
                    End If
                End If
            Else
                VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
                Exit Sub
            End If
        Else
            VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)
            Err.Number = 0

            VBLibrary.VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number <> 0 Then
                If Err.Number = 70 Then
                    glbMsg = "Arquivo: " & locNomeArquivo
                    glbMsg = glbMsg & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário."
                    supSMsgBox(glbMsg, 16)
                    Exit Sub
                Else
                    supSMsgBox("Erro na criação do arquivo " & locNomeArquivo & ".", 16)
                    Exit Sub
                End If
            End If

        End If ' Verifica se já existe o arquivo

        ' The probe handle is released here. Writing reopens the same path on channel 1 through
        ' AbreArquivo inside the loop.
        VBLibrary.VB6FileMethods.FileClose6(locNumeroArquivo)

        glbArqIntegracaoAberto = 0

        ' Puts the default path back if the field is empty, so the emptiness check below only
        ' fails when no default can be built.
        txtnmArquivo_Enter()
        If txtNMArquivo.Text = "" Then
            supSMsgBox("Arquivo de destino Inexistente.", 48)
            Exit Sub
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        locProcessando = True

        ' Both buffers are reset to a single unused slot, so lines from an earlier run are not
        ' written again.
        Dim locMontaQuadro(0)
        ReDim locInativo(0)
        ReDim locPensionista(0)

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        Dim aux As Short
        ' The mask length comes from whichever is higher, the totalization level or the page-break
        ' level, and stays 0 when both are 0.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            aux = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            aux = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If
        LocTamanhoMascara = 0
        If aux > 0 Then
            LocTamanhoMascara = Len(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, aux))
        End If
        ' Normally the query reads Funcionario directly. Past selections, cedência or função
        ' options create a work table named "Work" plus six digits of Timer6. The name is
        ' substituted into the SQL and the table is dropped in Finaliza.
        Dim snpWorkFuncionario As Object = "Funcionario"

        If VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") < VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy") _
            Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            snpWorkFuncionario = "Work" + VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000")

            subTabWorkFuncionarioCriacao(snpWorkFuncionario, dadosSelecaoFuncionario, False, False, False)
        End If

        ' The DATABASE entry of the ODBC connect string qualifies the eSocial_CampoItem table,
        ' which lives in the general database.
        Dim dbNome = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE")

        ' Any missing eSocial item gives massa2 a value of 0 through COALESCE.
        glbSQL = "Select DISTINCT v.tpregimecontrato, Pessoa.CdEstadoCivil, Pessoa.NrCPF, Pessoa.DtNascimento, Pessoa.TpSexo, Pessoa.nmFuncionario, Pessoa.EMail, Pessoa.CdDeficiente, Pessoa.nrPis, Pessoa.inTemInvalidez, COALESCE(I.CD_ITEM,0) massa2, "
        glbSQL = glbSQL & "Funcionario.*, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel, v.tpInss "
        glbSQL = glbSQL & " FROM Funcionario"
        glbSQL = glbSQL & " LEFT OUTER JOIN HISTORICOFUNDOPREVIDENCIA HF"
        glbSQL = glbSQL & " ON Funcionario.cdmatricula = hf.cdMatricula"
        glbSQL = glbSQL & " LEFT OUTER JOIN  TIPOFUNDOPREVIDENCIA TP ON hf.cdFundoPrevidencia = tp.cdFundoPrevidencia"
        glbSQL = glbSQL & " LEFT OUTER JOIN " & dbNome & ".dbo.eSocial_CampoItem I ON I.ID = TP.TPPLANRP "
        glbSQL = glbSQL & " LEFT OUTER JOIN VINCULOEMPREGATICIO v ON v.CdVinculoEmpregaticio = funcionario.CdVinculoEmpregaticio "

        glbSQL = glbSQL & ", Pessoa , Lotacao "
        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal)"
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " + CStr(dadosSelecaoFuncionario.cdOrganograma)
        ' Although the fund tables are outer-joined, this filter and the dtfim test keep only
        ' staff with a plan of type 1. Their fund history must be open, or closed on the first day
        ' of the month before glbDtRef.
        glbSQL = glbSQL & " AND TP.cdtipoplano = 1"
        ' A glbDtRef in March, for example, produces the first day of February in mm/dd/yyyy form.
        glbSQL = glbSQL & " AND (hf.dtfim IS NULL OR hf.dtfim = #" & VBLibrary.VB6Methods.Format6("01" + "/" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/yyyy"), "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & funSQLSelecao(snpWorkFuncionario, dadosSelecaoFuncionario)
        glbSQL = glbSQL & " ORDER BY Pessoa.NrCPF"


        If snpWorkFuncionario <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(snpWorkFuncionario, glbSQL)
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFuncionario) Then Exit Sub
        ' An empty result still goes through Finaliza, so the work table is dropped and the UI is
        ' restored.
        If snpFuncionario.EOF() Then
            supSMsgBox("Não há dados para processamento.", 48)
            GoTo Finaliza
        End If

        ' Buttons and the container stay locked until Finaliza. The cancel button is the only
        ' control left usable during the loop.
        sbbButtonBar.ButtonEnabled("Gera") = False
        sbbButtonBar.ButtonEnabled("Seleciona") = False

        sbbButtonBar.Enabled = False

        Me.ocxContainer.Enabled = False

        pnlProcesso.Visible = True
        pnlProgresso.Visible = True

        pnlProcesso.Caption = "Selecionando"
        pnlProcesso.Refresh()


        pnlProgresso.FloodPercent = 0
        cmdCancelaProcesso.Visible = True
        LocPcProgresso = 0
        LocCdContador = 0

        locCancela = False

        pnlProcesso.Caption = "Selecionando/Gerando - Ativos "
        pnlProcesso.Refresh()

        pnlProgresso.FloodPercent = 0
        LocPcProgresso = 0
        LocCdContador = 0

        ' RecordCount is nonzero here because the EOF test above has already passed.
        LocPcProgresso = 100 / snpFuncionario.RecordCount
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' One transaction covers all three files and is committed only after the Pensionistas
        ' file. A cancel jumps to Finaliza without reaching the commit.
        supBeginTrans()
        Do While Not snpFuncionario.EOF()

            If locCancela Then Exit Do
            ' Lets the cancel button and ESC run between rows.
            VBLibrary.VB6Methods.DoEvents6()
            ' Channel 1 is reopened on the Ativos path, which truncates it, whenever its length is
            ' still zero.
            If VBLibrary.VB6FileMethods.LOF6(1) = 0 Then AbreArquivo()
            GravaArquivo()
            snpFuncionario.MoveNext()
            LocCdContador += 1
            pnlProgresso.FloodPercent = LocCdContador * LocPcProgresso

        Loop

        ' fecha o arquivo
        VBLibrary.VB6FileMethods.FileClose6(1)
        snpFuncionario.Close()
        snpBeneficiario.Close()

        ' A cancelled run stops after the Ativos pass, and neither the Aposentados nor the
        ' Pensionistas file is written.
        If locCancela Then GoTo Finaliza

        'os inativos e pensionistas são gerados através de funções
        VBLibrary.VB6FileMethods.FileClose6(1)

        pnlProcesso.Caption = "Gerando - Aposentados "
        pnlProcesso.Refresh()
        pnlProgresso.FloodPercent = 0
        LocPcProgresso = 0
        LocCdContador = 0

        locTxtNomeArq = "Aposentados"

        If Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\" Then
            txtNMArquivo.Text = glbPathDatabase & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
        Else
            txtNMArquivo.Text = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
        End If

        AbreArquivo()
        ' Writes the buffered retiree lines from index 1. Eight lines give 12.5 percent each. An
        ' empty buffer skips the loop and leaves the file empty.
        For locContador = 1 To UBound(locInativo, 1)
            If locContador = 1 Then
                LocPcProgresso = 100 / UBound(locInativo, 1)    ' ajusta o percentual de varredura
            End If
            locRegistro = locInativo(locContador)
            VBLibrary.VB6FileMethods.FilePrintLine6(1, locRegistro)
            LocCdContador += 1
            pnlProgresso.FloodPercent = LocCdContador * LocPcProgresso
        Next

        VBLibrary.VB6FileMethods.FileClose6(1)

        'os Pensionistas são gerados através de funções
        pnlProcesso.Caption = "Gerando - Pensionistas "
        pnlProcesso.Refresh()
        pnlProgresso.FloodPercent = 0
        LocPcProgresso = 0
        LocCdContador = 0

        locTxtNomeArq = "Pensionistas"

        If Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\" Then
            txtNMArquivo.Text = glbPathDatabase & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
        Else
            txtNMArquivo.Text = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
        End If
        AbreArquivo()
        ' Writes pensioner lines in the same way, computing the per-line percentage on the first
        ' line.
        For locContador = 1 To UBound(locPensionista, 1)
            If locContador = 1 Then
                LocPcProgresso = 100 / UBound(locPensionista, 1)
            End If
            locRegistro = locPensionista(locContador)
            VBLibrary.VB6FileMethods.FilePrintLine6(1, locRegistro)
            LocCdContador += 1
            pnlProgresso.FloodPercent = LocCdContador * LocPcProgresso
        Next

        VBLibrary.VB6FileMethods.FileClose6(1)


        supLogAtualizacao(sbbButtonBar.Menu, "INC GERA ATUARIAL SASE:")

        supCommitTrans()

        locTxtNomeArq = "Ativos"

        If Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\" Then
            txtNMArquivo.Text = glbPathDatabase & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
        Else
            txtNMArquivo.Text = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
        End If

        ' Whether the viewer is offered depends on the size of the Ativos file alone. The three
        ' files then open in order: Ativos, Aposentados, Pensionistas.
        If FileLen(txtNMArquivo.Text) > 0 Then
            If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", 36) = 6 Then

                glbNomeArquivoDisco = txtNMArquivo.Text   'MOSTRA PRIMEIRO O TXt DE ATIVOS
                supVisualizacaoRelatorio(True, glbNomeArquivoDisco)

                locTxtNomeArq = "Aposentados"

                If Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\" Then
                    txtNMArquivo.Text = glbPathDatabase & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                Else
                    txtNMArquivo.Text = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                End If

                glbNomeArquivoDisco = txtNMArquivo.Text   'MOSTRA SEGUNDO O TXT DE INATIVOS
                supVisualizacaoRelatorio(True, glbNomeArquivoDisco)

                locTxtNomeArq = "Pensionistas"


                If Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\" Then
                    txtNMArquivo.Text = glbPathDatabase & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                Else
                    txtNMArquivo.Text = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                End If

                glbNomeArquivoDisco = txtNMArquivo.Text  'MOSTRA O TERCEIRO QUE É O TXT PENSIONISTAS
                supVisualizacaoRelatorio(True, glbNomeArquivoDisco)

            End If
        End If

' Cleanup shared by normal completion, cancellation and the no-data case. It drops the work table
' and re-enables the controls, but leaves the file type combo disabled.
Finaliza:

        If snpWorkFuncionario <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(snpWorkFuncionario)
        End If

        Me.ocxContainer.Enabled = True
        sbbButtonBar.ButtonEnabled("Gera") = True
        sbbButtonBar.ButtonEnabled("Limpa") = True
        sbbButtonBar.ButtonEnabled("Seleciona") = True
        supVoltaCampo(sbbButtonBar.Buttons("Limpa"))

        pnlProcesso.Caption = ""
        pnlProcesso.Refresh()
        pnlProgresso.Visible = False
        pnlProcesso.Visible = False
        cmdCancelaProcesso.Visible = False
        locCancela = False

        Me.ocxContainer.Enabled = True

        sbbButtonBar.Enabled = True

        SnpInstalacao.Close()

        CboTipoArquivo.Enabled = False
        lblCbo.Enabled = False

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        locProcessando = False
        Exit Sub

' supVerificaErro decides the outcome: 1 retries the failing statement, 2 falls through to
' supLimpaForm, and any other value leaves the sub.
DeuErro:
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        locProcessando = False
        Select Case supVerificaErro(Err)
            Case 1 'RESUME
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        Call supLimpaForm(Me)

    End Sub

    Private Sub CboTipoArquivo_Leave() Handles CboTipoArquivo.Leave
        Try

            ' supValidaCampo must accept the combo before anything else happens on leaving it.
            If Not supValidaCampo(Me.CboTipoArquivo) Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown
        Try

            ' F2 is turned into F4 so that the keyboard opens the combo's drop-down list.
            If KeyCode = Keys.F2 Then
                modRotinas.SendKeys("{F4}", False)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Try

            ' TesteTpCalculo runs only after the combo validates, so locTpCalculo changes only for
            ' an accepted entry.
            If Not supValidaCampo(Me.cboTipoCalculo) Then Exit Sub
            TesteTpCalculo()

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Try

            ' The flag is set only when the user answers Yes (6). Answering No clears any earlier
            ' request.
            If supFMsgBox("M0001 - Confirma o cancelamento?", 36) = 6 Then
                locCancela = True
            Else
                locCancela = False
            End If

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects competences before 01/1753 in two ways: first as a yyyymm number, for example
    ''' "05/1700" gives 170005 &lt; 175301, then by the year read from the fifth character on.
    ''' </summary>
    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave

        Try
            If CDbl(VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(mskdtCompetencia.Text, "00/0000"), "yyyymm")) < 175301 Then
                supSMsgBox("Data de Competência não pode ser menor que 01/1753" & " (" & VBLibrary.VB6Methods.Format6(mskdtCompetencia.Text, "00/0000") & ").", 48)
                supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If

            If CDbl(Mid(VBLibrary.VB6Methods.Format6(mskdtCompetencia.Text, "00/0000"), 4)) < 1753 Then
                supSMsgBox("Data de Competência não pode ser menor que 01/1753" & " (" & VBLibrary.VB6Methods.Format6(mskdtCompetencia.Text, "00/0000") & ").", 48)
                supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If

            ' The first day of the entered month becomes the competence used by the queries.
            locDtCompetencia = VBLibrary.VB6Methods.CDate6("01" & "/" & mskdtCompetencia.FormattedText())

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Dim xFlags As Integer
        Dim xDefaultExt As String = ""
        Dim xFilename As String = ""
        Dim xDialogTitle As String = ""
        Dim xFilterIndex As Short
        Dim xFilter As String = ""

        Try

            VBLibrary.VB6Methods.DoEvents6()
            ' Flag &H800 asks the dialog to accept only existing paths. The suggested name is
            ' always Ativos.TXT, whatever file type is chosen.
            xFlags = &H800
            xDefaultExt = "TXT"
            xFilename = "Ativos.TXT"
            locTxtNomeArq = "Ativos"
            xDialogTitle = "Nome do Arquivo para Integração "
            xFilterIndex = 1
            xFilter = "Arq. p/Integração (*.TXT)"

            ' A cancelled or failed dialog clears the field, so txtNMArquivo_Enter rebuilds the
            ' default later.
            If Not Seleciona_Arquivo(xFlags, xDefaultExt, xFilename, xDialogTitle, xFilterIndex, xFilter, CShort(1)) Then
                txtNMArquivo.Text = ""
            Else
                txtNMArquivo.Text = cmd.FileName
            End If
            supVoltaCampo(sbbButtonBar)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            ' Routes toolbar actions to their handlers. Gera runs inside this Try, so an exception
            ' escaping Gera is shown as a translated critical message.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Cancela"
                    cmdCancela_Click()
                Case "Gera"
                    Gera()

            End Select
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub cmdCancela_Click()
        Try
            ' Sets the cancel flag directly, without the confirmation that cmdCancelaProcesso asks
            ' for.
            locCancela = True
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Me.ocxContainer.Enabled = True
            ' Shows the selection's end month and disables the field, so the competence can then
            ' only change through the selection screen.
            mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            mskdtCompetencia.Enabled = False
            LocTotalAtivo = 0
            LocTotalInativo = 0
            locValor = 0
            locLiquido = 0

            carregaTpCalculo()

            pnlProcesso.Caption = ""
            pnlProcesso.Refresh()
            pnlProgresso.FloodPercent = 0
            pnlProcesso.Visible = False
            pnlProgresso.Visible = False
            cmdCancelaProcesso.Visible = False
            locCancela = False
            ' Gera stays disabled until txtNMArquivo_Leave accepts a filled path.
            sbbButtonBar.ButtonEnabled("Gera") = False
            sbbButtonBar.Enabled = True

            locTxtNomeArq = "Ativos"

            ' These are local arrays. Only locPensionista is reset at form level here, and Gera
            ' resets both buffers when it starts.
            Dim locInativo(0)
            Dim locAtivo(0)
            ReDim locPensionista(0)

            txtNMArquivo.Text = ""

            CboTipoArquivo.Enabled = False
            lblCbo.Enabled = False


            supVoltaCampo(Me.txtNMArquivo)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub cmdSeleciona_Click()
        Try

            ' Pins both ends of the selection to the competence before opening frmSeleciona. The
            ' returned dtAte then becomes the new competence.
            dadosSelecaoFuncionario.dtDe = locDtCompetencia
            dadosSelecaoFuncionario.dtAte = locDtCompetencia
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            Me.mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            locDtCompetencia = dadosSelecaoFuncionario.dtAte

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 for a valid competence and 0 otherwise. On failure it shows the message, reopens
    ''' frmSeleciona and copies its dtAte back into the field and into locDtCompetencia.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short
        ConsisteData = -1

        If (Not VBLibrary.VB6Methods.IsDate6("01" & "/" & mskdtCompetencia.FormattedText())) Then
            supSMsgBox("Data de Competência inválida.", 48)
            ConsisteData = 0
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            Me.mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            locDtCompetencia = dadosSelecaoFuncionario.dtAte

            Exit Function

        ElseIf Val(Mid(mskdtCompetencia.FormattedText(), 1, 2)) > 13 Then

            supSMsgBox("Mês de Competência fora do limite.", 48)
            ConsisteData = 0
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            Me.mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            locDtCompetencia = dadosSelecaoFuncionario.dtAte

            Exit Function

        ElseIf Val(Mid(mskdtCompetencia.FormattedText(), 4, 4)) > Year(Now) Then

            supSMsgBox("Ano de Competência maior que ano corrente.", 48)
            ConsisteData = 0
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            Me.mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            locDtCompetencia = dadosSelecaoFuncionario.dtAte

            Exit Function

        ElseIf Val(Mid(mskdtCompetencia.FormattedText(), 1, 2)) = 13 Then

            If Val(Mid(mskdtCompetencia.FormattedText(), 4, 4)) < 1998 Then

                supSMsgBox("Para Mês de Competência " & Val(Mid(mskdtCompetencia.FormattedText(), 1, 2)) & ", ano deve ser igual ou superior a 1998.", 48)
                ConsisteData = 0
                GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
                Me.mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
                locDtCompetencia = dadosSelecaoFuncionario.dtAte

                Exit Function


            End If

        End If

    End Function

    ''' <summary>
    ''' ESC acts as a cancel only while a process caption is showing. Like cmdCancela, it skips the
    ''' confirmation.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            If KeyCode = Keys.Escape Then
                If pnlProcesso.Caption <> "" And Not Me.locCancela Then
                    Me.locCancela = True
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' LeituraEmpresa must run before Gera so LocInQuebra is set. The selection flags hide the
    ''' extra options and always include dismissed staff. Index 0 is CALBEFEN and index 1 is PEM,
    ''' the default and the only one that fetches net pay.
    ''' </summary>
    Private Sub Form_Load()

        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Me)

            Limpa_form()

            LeituraEmpresa()
            carregaTpCalculo()

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.dtDe = glbDtRef
            dadosSelecaoFuncionario.dtAte = glbDtRef
            locDtCompetencia = glbDtRef

            mskdtCompetencia.Text = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(glbDtRef), "mm/yyyy")

            locTxtNomeArq = "Ativos"
            Me.CboTipoArquivo.AddItem("CALBEFEN")
            Me.CboTipoArquivo.AddItem("PEM")
            Me.CboTipoArquivo.ListIndex = 1

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the form open while Gera runs. Otherwise it closes the recordsets and ignores errors
    ''' from any that are already closed.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        If locProcessando Then
            Cancel = -1
            Exit Sub
        End If



        On Error Resume Next

        If Not SnpInstalacao Is Nothing Then SnpInstalacao.Close()

        If Not snpFicha Is Nothing Then snpFicha.Close()
        If Not snpFuncionario Is Nothing Then snpFuncionario.Close()
        If Not snpBeneficiario Is Nothing Then snpBeneficiario.Close()
        If Not snpConjuge Is Nothing Then snpConjuge.Close()
        If Not snpDependente Is Nothing Then snpDependente.Close()

        If Not snpWork Is Nothing Then snpWork.Close()

    End Sub

    ''' <summary>
    ''' Replaces accented vowels, Ç/ç, Ñ/ñ and Ý/ý/ÿ with the plain uppercase letter, turns º into O
    ''' and ª into A, and changes any other character outside codes 32 to 126 into a space. The
    ''' result is then uppercased, so "Ação nº1" gives "ACAO NO1".
    ''' </summary>
    Private Function funTiraAcentuacao(ByVal pLinha)
        Dim i As Short
        Dim funCarAtual As String
        Dim FunLimpaAcentuacao As String
        funCarAtual = ""
        FunLimpaAcentuacao = ""

        For i = 1 To Len(pLinha)


            On Error GoTo erroFuncao
            ' This later statement overrides the GoTo just above, so errors inside the loop are
            ' skipped rather than reaching erroFuncao.
            On Error Resume Next
            funCarAtual = Mid(pLinha, i, 1)

            Select Case funCarAtual
                Case "á", "à", "â", "ä", "ã"
                    funCarAtual = "A"
                Case "Á", "À", "Â", "Ä", "Ã"
                    funCarAtual = "A"
                Case "é", "è", "ê", "ë"
                    funCarAtual = "E"
                Case "É", "È", "Ê", "Ë"
                    funCarAtual = "E"
                Case "í", "ì", "î", "ï"
                    funCarAtual = "I"
                Case "Í", "Ì", "Î", "Ï"
                    funCarAtual = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    funCarAtual = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    funCarAtual = "O"
                Case "ú", "ù", "û", "ü"
                    funCarAtual = "U"
                Case "Ú", "Ù", "Û", "Ü"
                    funCarAtual = "U"
                Case "ý", "ÿ"
                    funCarAtual = "Y"
                Case "Ý"
                    funCarAtual = "Y"
                Case "ç"
                    funCarAtual = "C"
                Case "Ç"
                    funCarAtual = "C"
                Case "ñ"
                    funCarAtual = "N"
                Case "Ñ"
                    funCarAtual = "N"
                Case "º"
                    funCarAtual = "O"
                Case "ª"
                    funCarAtual = "A"
                Case Else

                    If Asc(funCarAtual) > 31 And Asc(funCarAtual) < 127 Then
                    Else
                        funCarAtual = " "
                    End If

            End Select

            FunLimpaAcentuacao &= funCarAtual
        Next

        funTiraAcentuacao = UCase(FunLimpaAcentuacao)
        Exit Function
erroFuncao:
        supSMsgBox("Ocorreu um erro na conversão da acentuação.", 48)

    End Function
    ''' <summary>
    ''' Handles one staff row and may skip it. Retiree and pensioner lines are appended to their
    ''' buffers, and active staff go to clsAtivos.GravaAtivos. Errors are ignored, so a failure on
    ''' one row does not stop the loop.
    ''' </summary>
    Private Sub GravaArquivo()
        On Error Resume Next

        ' Start and end are the same date, the first of the competence month in dd/mm/yyyy form.
        LocDtInicio = VBLibrary.VB6Methods.Format6(locDtCompetencia, "dd/mm/yyyy")
        LocDtFim = VBLibrary.VB6Methods.Format6(locDtCompetencia, "dd/mm/yyyy")

        glbSQL = "SELECT  DtTransferencia, inTransferencia "
        glbSQL = glbSQL & " FROM HistoricoLotacao "
        glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpFuncionario("sqContrato").Value
        ' A matching history row, with type "E" and indicator "O", skips the employee when its
        ' DtTransferencia falls after the first day of the competence month.
        glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
        glbSQL = glbSQL & " AND HistoricoLotacao.inTransferencia = ""O"""

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF() Then
            If VBLibrary.VB6Methods.CDate6(LocDtInicio) < VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value) Then
                glbSnapShot.Close()
                Exit Sub
            End If
        End If

        glbSnapShot.Close()

        'verifica se o funcionario esteve ativo no mês da competencia
        If VBLibrary.VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
            If VBLibrary.VB6Methods.CDate6(snpFuncionario("dtRescisao").Value) < VBLibrary.VB6Methods.CDate6(locDtCompetencia) Then
                Exit Sub
            End If
        End If


        Dim DataCompetencia As Date
        Dim Aposentados As clsAposentados

        Aposentados = New clsAposentados

        ' Situação 2 uses clsAposentados with the first day of the masked month, and only
        ' non-blank lines are kept. Neither branch below matches 2, so nothing else runs for these
        ' rows.
        If snpFuncionario("inSituacaoFuncional").Value = 2 Then
            DataCompetencia = VBLibrary.VB6Methods.CDate6("01" & "/" & mskdtCompetencia.FormattedText())
            locRegistro = Aposentados.ObterDados(DataCompetencia, Val(snpFuncionario("cdMatricula").Value), Val(snpFuncionario("sqContrato").Value), dadosSelecaoFuncionario)

            If Trim(locRegistro) <> "" Then
                ' Each line grows the buffer by one slot, keeping slot 0 empty.
                ReDim Preserve locInativo(0 To UBound(locInativo) + 1)
                locInativo(UBound(locInativo)) = locRegistro
            End If

        End If

        ' Situação 3 counts as a pensioner only when tpInss is "E". Rows admitted after the
        ' competence are skipped.
        If snpFuncionario("inSituacaoFuncional").Value = 3 And snpFuncionario("tpInss").Value = "E" Then
            If VBLibrary.VB6Methods.CDate6(snpFuncionario("dtAdmissao").Value) > VBLibrary.VB6Methods.CDate6(locDtCompetencia) Then
                Exit Sub
            End If
            locDtCompetencia = mskdtCompetencia.FormattedText()

            locRegistro = locClsPensionistas.GravaPensionista(snpFuncionario, locTpCalculo, Me.CboTipoArquivo.ListIndex, LocInQuebra, locRetorno, locDtCompetencia, LocMascara)
            If Trim(locRegistro) <> "" Then
                ReDim Preserve locPensionista(0 To UBound(locPensionista) + 1)
                locPensionista(UBound(locPensionista)) = locRegistro
            End If
        ElseIf snpFuncionario("inSituacaoFuncional").Value = 1 Then

            ' The months are compared as yyyymm text. For example, an admission in 202405 against
            ' a competence of 202404 is skipped.
            If VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(snpFuncionario("dtAdmissao").Value), "yyyymm") > VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(locDtCompetencia), "yyyymm") Then
                Exit Sub
            End If

            locRegistro = locClsAtivos.GravaAtivos(LocTotalAtivo, snpFuncionario, Me.CboTipoArquivo.ListIndex, locValor, locTpCalculo, locDtCompetencia, mskdtCompetencia.FormattedText)
        End If

    End Sub

    ''' <summary>
    ''' Reads inQuebraLotacao from AtSaseInstalacao into LocInQuebra. A missing row, a null or 0
    ''' leaves it at 0, which turns the lotação climb in BuscaLocalizacao off.
    ''' </summary>
    Private Sub LeituraEmpresa()

        'BUSCA DADOS INICIAIS DA EMPRESA
        glbSQL = "select inQuebraLotacao from AtSaseInstalacao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

        LocInQuebra = 0
        If Not glbSnapShot.EOF Then
            If Not IsNull(glbSnapShot("inQuebraLotacao").Value) Then
                If glbSnapShot("inQuebraLotacao").Value <> 0 Then LocInQuebra = glbSnapShot("inQuebraLotacao").Value
            End If
        End If

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Called from Form_Load to reset the default file name and the line buffers.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            locTxtNomeArq = "Ativos"

            Dim locAtivo(0)
            ReDim locInativo(0)
            ReDim locPensionista(0)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps digits, letters and single spaces, drops a space that comes before another space, and
    ''' turns a dot not followed by a space into one space. For example, "A.B  12-x" gives "A B
    ''' 12x". It uses the form fields locContador and LocStringNova as its loop state.
    ''' </summary>
    Private Function LimpaCampo(ByVal parCampo) As String
        LocStringNova = ""
        For locContador = 1 To Len(parCampo)
            If Mid(parCampo, locContador, 1) <> " " OrElse Mid(parCampo, locContador + 1, 1) <> " " Then '- - - - -  >  Não admite repetição de branco
                If Mid(parCampo, locContador, 1) = " " Then '- - - - - - - - - - -  >  Admite apenas um branco

                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)

                End If
                If Mid(parCampo, locContador, 1) = "." AndAlso Mid(parCampo, locContador + 1, 1) <> " " Then
                    LocStringNova = LocStringNova & " "
                End If

                If Mid(parCampo, locContador, 1) = "0" Or Mid(parCampo, locContador, 1) = "1" Or Mid(parCampo, locContador, 1) = "2" Or Mid(parCampo, locContador, 1) = "3" Or Mid(parCampo, locContador, 1) = "4" Or Mid(parCampo, locContador, 1) = "5" Or Mid(parCampo, locContador, 1) = "6" Or Mid(parCampo, locContador, 1) = "7" Or Mid(parCampo, locContador, 1) = "8" Or Mid(parCampo, locContador, 1) = "9" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If
                If UCase(Mid(parCampo, locContador, 1)) = "A" Or UCase(Mid(parCampo, locContador, 1)) = "B" Or UCase(Mid(parCampo, locContador, 1)) = "C" Or UCase(Mid(parCampo, locContador, 1)) = "D" Or UCase(Mid(parCampo, locContador, 1)) = "E" Or UCase(Mid(parCampo, locContador, 1)) = "F" Or UCase(Mid(parCampo, locContador, 1)) = "G" Or UCase(Mid(parCampo, locContador, 1)) = "H" Or UCase(Mid(parCampo, locContador, 1)) = "I" Or UCase(Mid(parCampo, locContador, 1)) = "J" Or UCase(Mid(parCampo, locContador, 1)) = "K" Or UCase(Mid(parCampo, locContador, 1)) = "L" Or UCase(Mid(parCampo, locContador, 1)) = "M" Or UCase(Mid(parCampo, locContador, 1)) = "N" Or UCase(Mid(parCampo, locContador, 1)) = "O" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If
                If UCase(Mid(parCampo, locContador, 1)) = "P" Or UCase(Mid(parCampo, locContador, 1)) = "Q" Or UCase(Mid(parCampo, locContador, 1)) = "R" Or UCase(Mid(parCampo, locContador, 1)) = "S" Or UCase(Mid(parCampo, locContador, 1)) = "T" Or UCase(Mid(parCampo, locContador, 1)) = "U" Or UCase(Mid(parCampo, locContador, 1)) = "V" Or UCase(Mid(parCampo, locContador, 1)) = "W" Or UCase(Mid(parCampo, locContador, 1)) = "X" Or UCase(Mid(parCampo, locContador, 1)) = "Y" Or UCase(Mid(parCampo, locContador, 1)) = "Z" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If

            End If
        Next

        LimpaCampo = LocStringNova

    End Function

    ''' <summary>
    ''' Works like LimpaCampo but also drops digits. For example, "Jose  da.Silva 2" gives "Jose da
    ''' Silva " with the trailing space kept.
    ''' </summary>
    Private Function LimpaNome(ByVal parCampo) As String
        LocStringNova = ""
        For locContador = 1 To Len(parCampo)
            If Mid(parCampo, locContador, 1) <> " " OrElse Mid(parCampo, locContador + 1, 1) <> " " Then '- - - - -  >  Não admite repetição de branco
                If Mid(parCampo, locContador, 1) = " " Then '- - - - - - - - - - -  >  Admite apenas um branco

                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)

                End If
                If Mid(parCampo, locContador, 1) = "." AndAlso Mid(parCampo, locContador + 1, 1) <> " " Then
                    LocStringNova = LocStringNova & " "
                End If

                If UCase(Mid(parCampo, locContador, 1)) = "A" Or UCase(Mid(parCampo, locContador, 1)) = "B" Or UCase(Mid(parCampo, locContador, 1)) = "C" Or UCase(Mid(parCampo, locContador, 1)) = "D" Or UCase(Mid(parCampo, locContador, 1)) = "E" Or UCase(Mid(parCampo, locContador, 1)) = "F" Or UCase(Mid(parCampo, locContador, 1)) = "G" Or UCase(Mid(parCampo, locContador, 1)) = "H" Or UCase(Mid(parCampo, locContador, 1)) = "I" Or UCase(Mid(parCampo, locContador, 1)) = "J" Or UCase(Mid(parCampo, locContador, 1)) = "K" Or UCase(Mid(parCampo, locContador, 1)) = "L" Or UCase(Mid(parCampo, locContador, 1)) = "M" Or UCase(Mid(parCampo, locContador, 1)) = "N" Or UCase(Mid(parCampo, locContador, 1)) = "O" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If
                If UCase(Mid(parCampo, locContador, 1)) = "P" Or UCase(Mid(parCampo, locContador, 1)) = "Q" Or UCase(Mid(parCampo, locContador, 1)) = "R" Or UCase(Mid(parCampo, locContador, 1)) = "S" Or UCase(Mid(parCampo, locContador, 1)) = "T" Or UCase(Mid(parCampo, locContador, 1)) = "U" Or UCase(Mid(parCampo, locContador, 1)) = "V" Or UCase(Mid(parCampo, locContador, 1)) = "W" Or UCase(Mid(parCampo, locContador, 1)) = "X" Or UCase(Mid(parCampo, locContador, 1)) = "Y" Or UCase(Mid(parCampo, locContador, 1)) = "Z" Then
                    LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
                End If

            End If
        Next

        LimpaNome = LocStringNova

    End Function

    ''' <summary>
    ''' Steps loccdOrgao up one mask level at a time through supDesceNivelMascara, updating
    ''' loccdOrgao and LocNivel from each Lotacao row found. It stops when no row matches or the
    ''' level reaches LocInQuebra or less.
    ''' </summary>
    Private Sub ProcuraOrgaoPai()

        Do
            loccdOrgao = supDesceNivelMascara(loccdOrgao, LocMascara)

            glbSQL = "Select * from Lotacao where cdLotacao ='" + Replace(loccdOrgao, "'", "''") & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then Exit Sub
            ' When no row matches, loccdOrgao keeps the stepped-down code that was looked up
            ' rather than the last one found.
            If snpWk.EOF() Then
                Exit Do
            End If
            loccdOrgao = snpWk("cdLotacao").Value
            LocNivel = snpWk("nrNivel").Value
            If LocNivel <= LocInQuebra Then
                Exit Do
            End If
            ' Closed before the next pass creates it again. The close after the loop handles both
            ' exit paths.
            snpWk.Close()
        Loop

        snpWk.Close()
    End Sub


    ''' <summary>
    ''' Shows the file dialog again until the chosen name contains the default extension. It returns
    ''' False on any dialog error or an empty name. For pAction above 1, the file must also exist.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short
        Dim RetornoArquivo As Short

        ' True stored in a Short is -1, and that is the value returned on success.
        RetornoArquivo = True

        Do
            On Error Resume Next
            cmd.CancelError = True
            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            cmd.InitDir = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000")
            cmd.Action = pAction
            If Err.Number Then
                Return False
            End If
            If cmd.FileName = "" Then
                Return False
            End If
            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & ".", vbExclamation)
            Else
                Exit Do
            End If
        Loop
        On Error Resume Next
        If pAction > 1 Then
            If VBLibrary.VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                RetornoArquivo = False
            End If
        End If

        Return RetornoArquivo
    End Function

    ''' <summary>
    ''' Resolves the combo description to its cdTipoCalculo in the general database. No match sets
    ''' 9, and a failed query leaves locTpCalculo unchanged.
    ''' </summary>
    Private Sub TesteTpCalculo()

        glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & Replace(Me.cboTipoCalculo.Text, "'", "''") & "'"

        Dim snp As VBLibrary.DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then Exit Sub

        If Not snp.EOF Then
            locTpCalculo = snp("cdTipoCalculo").Value
        Else
            locTpCalculo = 9
        End If

        snp.Close()

    End Sub

    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter

        Try
            ' Fills in the default path only when the field is empty, using the current
            ' locTxtNomeArq. Gera changes that name between passes.
            If Me.txtNMArquivo.Text = "" Then
                If Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\" Then
                    txtNMArquivo.Text = glbPathDatabase & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                Else
                    txtNMArquivo.Text = glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress
        Try

            ' Only digits, letters, colon, backslash, dot, Backspace and Tab are accepted. Other
            ' keys are cleared to 0, so spaces, hyphens and underscores cannot be typed.
            Select Case KeyAscii
                Case Asc("0") To Asc("9") 'Digitos de 0 a 9
                Case Asc(":") 'Dois pontos
                Case Asc("a") To Asc("z") 'Minúsculas
                Case Asc("A") To Asc("Z") 'Maiúsculas
                Case Asc("\")
                Case Asc(".")
                Case 8, 9 'Backspace / Tab
                Case Else
                    KeyAscii = 0
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
        Try

            If Not supValidaCampo(Me.txtNMArquivo) Then Exit Sub

            If Not supCampoPreenchido(Me.txtNMArquivo) Then Exit Sub

            ' Gera and Seleciona are enabled only after the path validates and is filled.
            sbbButtonBar.ButtonEnabled("Gera") = True
            sbbButtonBar.ButtonEnabled("Seleciona") = True

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

End Class
