' Builds the screen that writes a fixed-width PASEP credentialing text file of employees, or
' copies an existing file to another drive. Gera validates both tabs and reads the company
' registration number through LeCGC. It then opens file number 1 and writes a header through
' MontaPasepLinhaHeader, one detail line per person from a Funcionario/Pessoa query, and a trailer
' with the detail count, all inside a transaction. That transaction is committed at the end, or
' rolled back by Gera_Saida when the user cancels. The employee filter comes from the Seleciona
' object that cmdSeleciona_Click fills. Leave handlers validate fields and enable the Gera button,
' and cmdCancelar_Click raises a flag that the generation loop polls between records.
#Region " Imports "

Imports SUControls
Imports SULibrary
Imports VBLibrary

Imports Torravo.GP.modComum
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.Seleciona
Imports Torravo.GP.modRotinas

#End Region

''' <summary>
''' Screen controller for PIS/PASEP credentialing. The controls below are bound through WithEvents.
''' State that lives across a generation run is kept in the glf fields, so Gera, its helper routines
''' and the cancel button all share it.
''' </summary>
Public Class clrCredenciamentoPisPasep
    Inherits SUControlador

#Region " Globais "

    ''' <summary>
    ''' Employee selection criteria filled by the selection screen (cmdSeleciona_Click). Gera reads
    ''' its date range and flags to decide on a work table and to extend the WHERE clause through
    ''' funSQLSelecao.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Set to -1 in Form_Load and cleared on the first Form_Paint, so the form is wiped with
    ''' supLimpaForm exactly once after loading.
    ''' </summary>
    Private glfPrimeiraVez As Short
    ''' <summary>
    ''' File number used only by the existence and writability probe in
    ''' txtNMArquivoIntegracao_Leave. The generation itself writes through the fixed file number 1.
    ''' </summary>
    Private glfNumeroArquivo As Short
    ''' <summary>
    ''' Buffer for the record being built. Each record is assembled field by field and then written
    ''' as one line; header, detail and trailer are all 228 characters wide.
    ''' </summary>
    Private glfRegistro As String = ""
    ''' <summary>
    ''' Company registration number formatted to 14 digits in the header. LeCGC fills it, and
    ''' replaces the last six digits with the branch's when a specific branch is chosen.
    ''' </summary>
    Private glfNrCGCEmpresa As String
    ''' <summary>
    ''' Count of detail lines. It is reset to 0 right after the header is written and incremented
    ''' per detail, so the trailer reports only detail lines.
    ''' </summary>
    Private glfNrRecord As Short
    ''' <summary>
    ''' Cancel flag: 0 while running, -1 after the cancel button is clicked. It is polled in
    ''' Gera_MoverRegistro and checked again after the file is closed.
    ''' </summary>
    Private glfCancela As Short
    ''' <summary>
    ''' cdPessoa of the last person written. Consecutive rows of the same person are skipped, so
    ''' each person gets one detail line.
    ''' </summary>
    Private glfCdPessoa As Double

#End Region

#Region " Controles "

    Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask
    Public WithEvents OptinopcaoGerar As SUControls.ISUOptionButton
    Public WithEvents picPrincipal As SUControls.ISUSSTab
    Public WithEvents cboInForma As SUControls.ISUComboBox
    Public WithEvents txtNrContaTN As SUControls.ISUMask
    Public WithEvents txtCdAgenciaLancto As SUControls.ISUMask
    Public WithEvents txtDgAgenciaLancto As SUControls.ISUMask
    Public WithEvents txtCdContaLancto As SUControls.ISUMask
    Public WithEvents txtDgContaLancto As SUControls.ISUMask
    Public WithEvents MskAnoReferencia As SUControls.ISUMask
    Public WithEvents MskDtPagamento As SUControls.ISUMask
    Public WithEvents mskNrConvenio As SUControls.ISUMask
    Public WithEvents MskSqRemessa As SUControls.ISUMask
    Public WithEvents txtNrAgenciaControle As SUControls.ISUMask
    Public WithEvents cboInGeralEspecifico As SUControls.ISUComboBox
    Public WithEvents TxtNmArquivoFisico As SUControls.ISUMask
    Public WithEvents MskCdFilial As SUControls.ISUMask
    Public WithEvents pnlgera As SUControls.ISUPictureBox
    Public WithEvents Frame3D1 As SUControls.ISUFrame
    Public WithEvents Frame3D2 As SUControls.ISUFrame
    Public WithEvents OptInSelecionaPis As SUControls.ISUOptionButton
    Public WithEvents OptInselecionaPasep As SUControls.ISUOptionButton
    Public WithEvents cmdCancelar As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents OptInOpcaoCopiar As SUControls.ISUOptionButton
    Public WithEvents mskcdAgencia As SUControls.ISUMask
    Public WithEvents mskcdBanco As SUControls.ISUMask
    Public WithEvents MskCdAgenciaAlternativa As SUControls.ISUMask
    Public WithEvents MskCdBancoAlternativo As SUControls.ISUMask
    Public WithEvents FrmGeraArquivoPasep As SUControls.ISUFrame
    Public WithEvents Label4 As SUControls.ISULabel
    Public WithEvents TxtNmArquivo As SUControls.ISUMask
    Public WithEvents pnlcopia As SUControls.ISUPictureBox
    Public WithEvents FrmGeraArquivoPis As SUControls.ISUFrame
    Public WithEvents txtDigitoAgenciaControle As SUControls.ISUMask
    Public WithEvents Panel3D1 As SUControls.SUSSPanel
    Public WithEvents File1 As SUControls.SUFileListBox
    Public WithEvents Drive2 As SUControls.SUDriveListBox
    Public WithEvents Drive1 As SUControls.SUDriveListBox
    Public WithEvents Dir1 As SUControls.SUDirListBox
    Public WithEvents cmd As SUControls.SUCommonDialog

#End Region

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region " Rotinas "

    ''' <summary>
    ''' Opens the integration file path for output as file number 1, which every FilePrintLine6 in
    ''' the generation uses. On error it reports the failure, returns focus to the path field and
    ''' closes number 1 again.
    ''' </summary>
    Private Sub AbreArquivoSequencial()
        Err.Number = 0

        Call VB6FileMethods.FileOpen6(1, Trim(Me.txtNMArquivoIntegracao.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            Call supSMsgBox("Erro na Criação do Arquivo " + Trim(txtNMArquivoIntegracao.Text) + ".", 16)
            Call supVoltaCampo(CObj(txtNMArquivoIntegracao))
            Call VB6FileMethods.FileClose6(1)
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole process from the Gera button. In generate mode it validates both tabs, builds
    ''' and writes the PASEP file inside a transaction, then commits and clears the form. In copy
    ''' mode, on the desktop, it copies the selected file to the root of the destination drive. Both
    ''' paths log the operation through supLogAtualizacao.
    ''' </summary>
    Private Sub Gera()
        Dim snpCGC As DAORecordset
        Dim snpFuncionario As DAORecordset
        Dim snpPessoa As DAORecordset
        Dim Sql As String
        Dim dtasPasep As Double
        Dim sglQuant As Short
        Dim nmTabWorkFuncionario As Object

        ' Validation pass. Each required field is checked on its own tab, after TrocaTab brings
        ' that tab forward so the user sees which field is missing. Any failure exits before
        ' anything is opened or written.
        If OptinopcaoGerar.Value Then

            Call TrocaTab(picPrincipal, 0)

            ' Re-applies the same enable/clear rule as cboInForma_Leave. Index 1 uses
            ' agency/account fields and clears the TN account; any other index uses only the TN
            ' account and clears the agency/account fields. This keeps stale values from reaching
            ' the header.
            If cboInForma.ListIndex = 1 Then
                txtNrContaTN.Enabled = False
                txtNrContaTN.Clear()
                txtCdAgenciaLancto.Enabled = True
                txtDgAgenciaLancto.Enabled = True
                txtCdContaLancto.Enabled = True
                txtDgContaLancto.Enabled = True

            Else
                txtNrContaTN.Enabled = True
                txtCdAgenciaLancto.Enabled = False
                txtDgAgenciaLancto.Enabled = False
                txtCdContaLancto.Enabled = False
                txtDgContaLancto.Enabled = False
                txtCdAgenciaLancto.Clear()
                txtDgAgenciaLancto.Clear()
                txtCdContaLancto.Clear()
                txtDgContaLancto.Clear()
            End If

            If Not supCampoPreenchido(Me.MskAnoReferencia) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(Me.MskDtPagamento) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(Me.mskNrConvenio) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(Me.MskSqRemessa) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(Me.txtNrAgenciaControle) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.cboInForma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Which account fields are required follows the payment form. Index 1 needs agency and
            ' account codes; otherwise the TN account number is needed. The check-digit fields are
            ' not required.
            If cboInForma.ListIndex = 1 Then
                If Not supCampoPreenchido(Me.txtCdAgenciaLancto) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If Not supCampoPreenchido(Me.txtCdContaLancto) Then
                    Exit Sub
                End If
            Else
                If Not supCampoPreenchido(Me.txtNrContaTN) Then
                    Exit Sub
                End If
            End If

            ' The IsDate6 check on the formatted payment date runs only when the raw Text is
            ' empty.
            If Me.MskDtPagamento.Text = "" Then
                If Not VB6Methods.IsDate6(Me.MskDtPagamento.FormattedText) Then
                    Call supSMsgBox("Data inválida.", vbExclamation)
                    Call supVoltaCampo(Me.MskDtPagamento)
                    Exit Sub
                End If
            End If

            ' Switches to the second tab before checking the scope combo and the two file-name
            ' fields, which live there.
            Call TrocaTab(picPrincipal, 1)

            If Not supCampoPreenchido(Me.cboInGeralEspecifico) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.TxtNmArquivoFisico) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(Me.txtNMArquivoIntegracao) Then
                Exit Sub
            End If

        End If

        ' Second stage for generate mode. When the scope is specific (index 1), a branch code
        ' becomes mandatory, because both LeCGC and the SQL filter read MskCdFilial.
        If OptinopcaoGerar.Value Then

            If Me.cboInGeralEspecifico.ListIndex = 1 Then
                Me.MskCdFilial.Enabled = True
                If Not supCampoPreenchido(Me.MskCdFilial) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            ' Reads the Empresa row into snpCGC and sets glfNrCGCEmpresa. The same recordset is
            ' passed on to the header routine, which reads its cdFilial for the e-mail lookup.
            Call LeCGC(snpCGC)

            '------> Iniciar a transação
            Call supBeginTrans()

            ' The file is opened after the transaction starts. From here on the form panels are
            ' disabled until either the normal end or Gera_Saida re-enables them.
            Call AbreArquivoSequencial()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Me.pnlgera.Enabled = False
            Me.Frame3D1.Enabled = False
            Me.Frame3D2.Enabled = False

            nmTabWorkFuncionario = "Funcionario"

            ' The Format6 results are six-character yyyymm strings, so the string comparison
            ' orders months correctly (e.g. "202403" < "202405"). If the selection ends before the
            ' reference month, or asks for cession or function filtering, the query must run
            ' against a work table built from the selection instead of Funcionario.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyymm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The work-table name is "Work" plus the seconds since midnight from Timer6
                ' formatted to six digits; 3723.4 seconds gives "Work003723".
                nmTabWorkFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(nmTabWorkFuncionario, dadosSelecaoFuncionario, False, False, False)
            End If

            ' DISTINCT plus the join yields one row per person, registration and contract. Both
            ' the address columns and the contract keys come back so the loop can build the whole
            ' detail line without another employee read.
            Sql = "SELECT DISTINCT Pessoa.CdPessoa, Pessoa.NmPessoa, 
                    Pessoa.NrPis,
                    Pessoa.CdLogradouro, Pessoa.cdPais, Pessoa.cdUF,
                    Pessoa.CdMunicipio, Pessoa.NrSegmento, Pessoa.DsComplLogradouro,
                    Pessoa.NrEndereco, Funcionario.CdMatricula, Funcionario.SqContrato
                    FROM Funcionario, Pessoa
                    WHERE (Funcionario.cdPessoa = Pessoa.cdPessoa) "

            ' A specific branch narrows the query to that CdFilial. The general scope leaves every
            ' branch in.
            If Me.cboInGeralEspecifico.ListIndex = 1 Then
                Sql = Sql & " AND (Funcionario.CdFilial = " & Val(Me.MskCdFilial.Text) & ")"
            End If
            ' Only people with a positive PIS number other than the excluded value in this
            ' condition are listed.
            Sql = Sql & " AND (Pessoa.NrPis > 0 and Pessoa.NrPis <> 99999999999)"

            ' Keeps employees with inSituacaoFuncional = 1 who either have no termination date or
            ' were terminated in a year after the reference year. With reference year Y, a
            ' termination in Y+1 stays in and a termination in Y drops out.
            Sql = Sql & " AND (Funcionario.inSituacaoFuncional = 1)"
            Sql = Sql & " AND ((Funcionario.dtRescisao is null) "
            Sql = Sql & " OR (year(Funcionario.dtRescisao) > " & Val(Me.MskAnoReferencia.Text) & "))"

            Sql = Sql & funSQLSelecao(nmTabWorkFuncionario, dadosSelecaoFuncionario)

            ' The ORDER BY starts with NrPis, so all rows of one person are adjacent. The
            ' duplicate check in the loop relies on that, since it compares only against the
            ' previous person.
            Sql = Sql & String.Format("{0}
                    ORDER BY Pessoa.NrPis, Funcionario.CdMatricula, Funcionario.SqContrato", Environment.NewLine)

            ' When a work table was created, its name is substituted into the finished SQL in
            ' place of the Funcionario table.
            If nmTabWorkFuncionario <> "Funcionario" Then
                Sql = subTabWorkFuncionarioSubstituicao(nmTabWorkFuncionario, Sql)
            End If

            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFuncionario) Then Exit Sub

            ' Detail records are built only in the PASEP branch. With PIS selected, this branch
            ' writes no lines before the file is closed.
            If Me.OptInSelecionaPis.Value = True Then


            ElseIf OptInselecionaPasep.Value = True Then

                '----> Leitura dos funcionáios
                dtasPasep = 0
                sglQuant = 0
                If snpFuncionario.RecordCount > 0 Then
                    Me.cmdCancelar.Visible = True
                    If supAmbienteDesktop() Then
                        Me.Panel3D1.Visible = True
                        CObj(Me.Panel3D1).FloodPercent = 0
                        CObj(Me.Panel3D1).FloodType = 1
                    End If
                    ' Percentage added to the progress bar per row. With 4 rows each step adds 25,
                    ' giving 25, 50, 75 and 100.
                    dtasPasep = 100 / snpFuncionario.RecordCount
                Else
                    Call supSMsgBox("Não há dados para processamento.", vbExclamation)
                    Call Gera_Saida()
                    Exit Sub
                End If

                ' Writes the header line and resets glfNrRecord to 0, so the count below covers
                ' only detail lines.
                Call MontaPasepLinhaHeader(snpCGC)

                '----> Criação de arquivo textos
                Me.cmdCancelar.Visible = True

                glfCancela = 0
                glfCdPessoa = 0

                ' One pass per query row. DoEvents6 lets a click on the cancel button run between
                ' rows; the flag it sets is read in Gera_MoverRegistro after each MoveNext.
                Do While Not snpFuncionario.EOF

                    VB6Methods.DoEvents6()

                    sglQuant = sglQuant + 1
                    If supAmbienteDesktop() Then CObj(Me.Panel3D1).FloodPercent = sglQuant * dtasPasep

                    ' Skips further rows of the person already written, so only the first
                    ' registration/contract in ORDER BY order is output. Rows (person 7, contract
                    ' 1) and (person 7, contract 2) produce one line, from contract 1. The skip
                    ' still advances and honours a cancel.
                    If snpFuncionario("cdPessoa").Value = glfCdPessoa Then
                        If Gera_MoverRegistro(snpFuncionario) Then
                            Exit Do
                        Else
                            Continue Do
                        End If
                    End If

                    'Setar couts
                    glfCdPessoa = snpFuncionario("cdPessoa").Value
                    ' Detail line layout, by width: type "2" (1), PIS (11), name (50),
                    ' registration (13), contract (2), street (50), number (5), complement (15),
                    ' district (30), city (30), state (2), optional 2-space DDD when no state is
                    ' found, ZIP (8), filler (11).
                    glfRegistro = "2"
                    glfRegistro = glfRegistro & VB6Methods.Format6(snpFuncionario("NrPis").Value, "00000000000", 0, 0)
                    Sql = funTiraAcentuacao(snpFuncionario("nmPessoa").Value)
                    ' The name has accents removed, is cleaned by LimpaDados and trimmed, then
                    ' upper-cased and cut or padded to exactly 50 characters.
                    Sql = Trim(LimpaDados(Sql, 1))
                    glfRegistro = glfRegistro & UCase(Mid(Sql, 1, 50)) & Space(50 - VB6Methods.Len6(Sql))
                    glfRegistro = glfRegistro & VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "0000000000000", 0, 0)
                    glfRegistro = glfRegistro & VB6Methods.Format6(snpFuncionario("sqContrato").Value, "00", 0, 0)

                    ' A zero cdLogradouro means the person has no coded street, so the free-text
                    ' EnderecoPessoa row is used. Otherwise the street is resolved from
                    ' PosicaoLogradouro using the country/state/city/street/segment keys.
                    If snpFuncionario("cdLogradouro").Value = 0 Then

                        Sql = String.Format("SELECT *
                                FROM EnderecoPessoa
                                WHERE CdPessoa = {0}", snpFuncionario("cdPessoa").Value)

                        ' A failed query here jumps to TrataErro with the output file and the
                        ' transaction still open.
                        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpPessoa) Then GoTo TrataErro


                        If Not snpPessoa.EOF Then

                            'L0022 - Endereço
                            glfRegistro = glfRegistro & Mid(funTiraAcentuacao(snpPessoa("DsEndereco").Value), 1, 50) & Space((50 - VB6Methods.Len6(snpPessoa("DsEndereco").Value)))

                            'L0024 - Logradouro nº
                            glfRegistro = glfRegistro & VB6Methods.Format6(Right(snpFuncionario("NrEndereco").Value, 5), "00000", 0, 0)

                            ' The complement is cut to 15 characters, or padded with spaces up to
                            ' 15 when shorter. For example "APTO 12" (7 characters) gets 8
                            ' trailing spaces.
                            Sql = funTiraAcentuacao(snpFuncionario("DsComplLogradouro").Value)
                            If VB6Methods.Len6(Sql) < 15 Then
                                glfRegistro = glfRegistro & Mid(Sql, 1, 15) & Space(15 - VB6Methods.Len6(Sql))
                            Else
                                glfRegistro = glfRegistro & Mid(Sql, 1, 15)
                            End If

                            'L0028 - Bairro
                            Sql = ProcuraBairro(snpFuncionario("cdPais").Value, snpFuncionario("cdUF").Value, snpFuncionario("cdMunicipio").Value, snpPessoa("cdBairro").Value)
                            Sql = funTiraAcentuacao(Sql)
                            glfRegistro = glfRegistro & Mid(Sql, 1, 30) & Space(30 - VB6Methods.Len6(Sql))

                            'L0030 - Localidade
                            Sql = LeituraMunicipio(snpFuncionario("cdPais").Value, snpFuncionario("cdUF").Value, snpFuncionario("cdMunicipio").Value)
                            Sql = funTiraAcentuacao(Sql)
                            glfRegistro = glfRegistro & Mid(Sql, 1, 30) & Space(30 - VB6Methods.Len6(Sql))

                            'L0032 - UF
                            glbItemSelect = ProcuraUF(snpFuncionario("cdPais").Value, snpFuncionario("cdUF").Value)
                            glfRegistro = glfRegistro & Mid(supRetiraRetorno(), 1, 2)

                            If glbItemSelect <> "" Then
                                'L0034 - CEP
                                glfRegistro = glfRegistro & VB6Methods.Format6(snpPessoa("cdCep").Value, "00000000", 0, 0)
                            Else

                                'L0033 - DDD

                                glfRegistro = glfRegistro & Space(2)

                                'L0034 - CEP
                                glfRegistro = glfRegistro & VB6Methods.Format6(snpPessoa("cdCep").Value, "00000000", 0, 0)

                            End If

                        Else

                            'L0022 - Endereço
                            glfRegistro = glfRegistro & Space(50)

                            'L0024 - Logradouro nº
                            glfRegistro = glfRegistro & VB6Methods.Format6(snpFuncionario("NrEndereco").Value, "00000", 0, 0)

                            ' Blank complement keeps the 15-character width of this field.
                            glfRegistro = glfRegistro & Space(15)

                            'L0028 - Bairro
                            glfRegistro = glfRegistro & Space(30)

                            'L0030 - Localidade
                            glfRegistro = glfRegistro & Space(30)

                            'L0032 - UF
                            glfRegistro = glfRegistro & Space(2)
                            'L0034 - CEP
                            glfRegistro = glfRegistro & "00000000"

                        End If

                        ' The address recordset is closed before the next person, because
                        ' snpPessoa is reused for every row.
                        Call snpPessoa.Close()

                    Else

                        ' Coded-street path. The position row supplies the street type, district
                        ' and ZIP code for the same keys the employee carries.
                        Sql = String.Format("SELECT *
                                FROM PosicaoLogradouro
                                WHERE cdPais = {0}
                                    AND cdUF = {1}
                                    AND cdMunicipio = {2}
                                    AND CdLogradouro = {3}
                                    AND NrSegmento = {4}", snpFuncionario("cdPais").Value, snpFuncionario("cdUF").Value,
                                    snpFuncionario("cdMunicipio").Value, snpFuncionario("cdLogradouro").Value,
                                    snpFuncionario("nrSegmento").Value)

                        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpPessoa) Then GoTo TrataErro

                        If Not snpPessoa.EOF Then

                            ' The street text is the street-type description, a space and the
                            ' street name. It is accent-stripped and fitted to 50 characters
                            ' below.
                            Sql = ProcuraTpLogradouro(snpPessoa("cdTipoLogradouro").Value) & " " & ProcuraLogradouro(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, snpPessoa("cdLogradouro").Value)

                            'L0022 - Endereço
                            glfRegistro = glfRegistro & Mid(funTiraAcentuacao(Sql), 1, 50) & Space(50 - VB6Methods.Len6(Sql))

                            'L0024 - Logradouro nº
                            glfRegistro = glfRegistro & VB6Methods.Format6(Right(snpFuncionario("NrEndereco").Value, 5), "00000", 0, 0)

                            Sql = funTiraAcentuacao(snpFuncionario("DsComplLogradouro").Value)
                            If VB6Methods.Len6(Sql) < 15 Then
                                glfRegistro = glfRegistro & Mid(Sql, 1, 15) & Space(15 - VB6Methods.Len6(Sql))
                            Else
                                glfRegistro = glfRegistro & Mid(Sql, 1, 15)
                            End If

                            'L0028 - Bairro
                            Sql = ProcuraBairro(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, snpPessoa("cdBairro").Value)
                            Sql = funTiraAcentuacao(Sql)
                            glfRegistro = glfRegistro & Mid(Sql, 1, 30) & Space(30 - VB6Methods.Len6(Sql))

                            'L0030 - Localidade
                            Sql = LeituraMunicipio(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value)
                            Sql = funTiraAcentuacao(Sql)
                            glfRegistro = glfRegistro & Mid(Sql, 1, 30) & Space(30 - VB6Methods.Len6(Sql))

                            'L0032 - UF
                            glbItemSelect = ProcuraUF(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value)
                            glfRegistro = glfRegistro & Mid(supRetiraRetorno(), 1, 2)

                            If glbItemSelect <> "" Then
                                'L0034 - CEP
                                glfRegistro = glfRegistro & VB6Methods.Format6(snpPessoa("cdCep").Value, "00000000", 0, 0)
                            Else

                                'L0033 - DDD

                                glfRegistro = glfRegistro & Space(2)

                                'L0034 - CEP
                                glfRegistro = glfRegistro & VB6Methods.Format6(snpPessoa("cdCep").Value, "00000000", 0, 0)

                            End If

                        Else

                            'L0022 - Endereço
                            glfRegistro = glfRegistro & Space(50)

                            'L0024 - Logradouro nº
                            glfRegistro = glfRegistro & VB6Methods.Format6(snpFuncionario("NrEndereco").Value, "00000", 0, 0)

                            glfRegistro = glfRegistro & Space(15)

                            'L0028 - Bairro
                            glfRegistro = glfRegistro & Space(30)

                            'L0030 - Localidade
                            glfRegistro = glfRegistro & Space(30)

                            'L0032 - UF
                            glfRegistro = glfRegistro & Space(2)
                            'L0034 - CEP
                            glfRegistro = glfRegistro & "00000000"

                        End If

                        Call snpPessoa.Close()

                    End If

                    ' Closing filler of 11 spaces brings a detail line to 228 characters.
                    glfRegistro = glfRegistro & Space(11)

                    VB6FileMethods.FilePrintLine6(1, glfRegistro)
                    ' Counts each written detail line for the trailer. Skipped duplicate rows are
                    ' not counted.
                    glfNrRecord = glfNrRecord + 1

                    'Leitura do registro funcionário
                    If Gera_MoverRegistro(snpFuncionario) Then
                        Exit Do
                    End If
                Loop

                snpFuncionario.Close()

                '----> Trailler
                glfRegistro = "9"
                ' Trailer: type "9", 221 spaces and the six-digit detail count (1 + 221 + 6 = 228
                ' characters). For 37 details the count reads "000037".
                glfRegistro = glfRegistro & Space(221)
                glfRegistro = glfRegistro & VB6Methods.Format6(glfNrRecord, "000000", 0, 0)
                VB6FileMethods.FilePrintLine6(1, glfRegistro)

            End If

            ' The file is closed before the cancel check, so a cancelled run leaves a partial file
            ' on disk while Gera_Saida rolls back the transaction.
            Call VB6FileMethods.FileClose6(1)

            If glfCancela = -1 Then
                Call Gera_Saida()
                Exit Sub
            End If

            ' The log text names PASEP or PIS from the selected option. The commit happens only
            ' after the log call, so both land together.
            Call supLogAtualizacao(sbbButtonBar.Menu, "INC PIS/PASEP-" & If(OptInselecionaPasep.Value, "PASEP", "PIS") & ":Gerar arquivo")
            Call supCommitTrans()
            If supAmbienteDesktop() Then Me.Panel3D1.Visible = False
            Me.cmdCancelar.Visible = False
            Call supSMsgBox("Processo de geração do PASEP concluído.", vbInformation)

        Else

            ' Copy mode works only on the desktop. A file must be selected, and the destination
            ' drive must differ from the source drive. The file is copied to the root of the
            ' destination drive under the same name.
            If supAmbienteDesktop() Then
                If Me.File1.FileName = "" Then
                    Call supSMsgBox("Nome do arquivo não informado.", vbExclamation)
                    Exit Sub
                End If

                If UCase(Me.Drive2.Drive) = UCase(Me.Drive1.Drive) Then
                    Call supSMsgBox("Unidade de destino inválido.", vbExclamation)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                Call FileCopy(CStr(Me.Dir1.Path & "\" & Me.File1.FileName), CStr(Me.Drive2.Drive & Me.File1.FileName))
            End If

            Call supLogAtualizacao(sbbButtonBar.Menu, "INC PIS/PASEP-" & If(OptInselecionaPasep.Value, "PASEP", "PIS") & ":Cópia disquete")
            Call supSMsgBox("Processo de cópia do PASEP concluído.", vbInformation)

        End If


        ' Normal completion re-enables the panels disabled at the start and clears the form for
        ' the next run.
        Me.pnlgera.Enabled = True
        Me.Frame3D1.Enabled = True
        Me.Frame3D2.Enabled = True

        Call supLimpaForm(CObj(Me.Form))

        Exit Sub

' Reached through GoTo when a query inside the loop fails. supVerificaErro decides the outcome: 1
' retries the failing statement with Resume, 2 clears the form, and any other value just leaves.
TrataErro:
        If supAmbienteDesktop() Then Me.Panel3D1.Visible = False
        Me.cmdCancelar.Visible = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(CObj(Me.Form))
        End Select

    End Sub

    ''' <summary>
    ''' Moves to the next employee row, then honours a pending cancel. If the user confirms, it
    ''' returns True so the caller leaves the loop. If the user declines, the flag is reset to 0 and
    ''' generation goes on.
    ''' </summary>
    Private Function Gera_MoverRegistro(ByVal snpFuncionario As DAORecordset) As Boolean
        snpFuncionario.MoveNext()

        If glfCancela = -1 Then
            If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                Return True
            Else
                glfCancela = 0
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Abort path for an empty result or a confirmed cancel. It rolls back the transaction, hides
    ''' and resets the progress bar, re-enables the panels, and then runs the full screen reset in
    ''' sbbButtonBar_Limpa.
    ''' </summary>
    Private Sub Gera_Saida()

        Dim rcoSQL As Short


        rcoSQL = supRollback()

        'Desabilitando as opções da barra de botões.
        Me.sbbButtonBar.Buttons("Gera").Enabled = False
        Me.cmdCancelar.Visible = False

        If supAmbienteDesktop() Then
            CObj(Me.Panel3D1).FloodPercent = 0
            CObj(Me.Panel3D1).FloodType = 1
            Me.Panel3D1.Visible = False
        End If

        Me.cmdCancelar.Visible = False
        Me.pnlgera.Enabled = True
        Me.Frame3D1.Enabled = True
        Me.Frame3D2.Enabled = True

        Call sbbButtonBar_Limpa()

    End Sub

    ''' <summary>
    ''' Applies the payment-form rule when leaving the combo. Index 1 enables the agency/account
    ''' fields and clears the TN account; otherwise the reverse. Leaving toward the tab strip skips
    ''' it, so switching tabs does not trigger validation.
    ''' </summary>
    Public Sub cboInForma_Leave()
        Try

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            If Not supValidaCampo(Me.cboInForma) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.cboInForma) Then
                Exit Sub
            End If

            If cboInForma.ListIndex = 1 Then
                txtNrContaTN.Enabled = False
                txtNrContaTN.Clear()
                txtCdAgenciaLancto.Enabled = True
                txtDgAgenciaLancto.Enabled = True
                txtCdContaLancto.Enabled = True
                txtDgContaLancto.Enabled = True

            Else
                txtNrContaTN.Enabled = True
                txtCdAgenciaLancto.Enabled = False
                txtDgAgenciaLancto.Enabled = False
                txtCdContaLancto.Enabled = False
                txtDgContaLancto.Enabled = False
                txtCdAgenciaLancto.Clear()
                txtDgAgenciaLancto.Clear()
                txtCdContaLancto.Clear()
                txtDgContaLancto.Clear()
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' General scope (index 0) or no choice (-1) forces branch "0", described as "Todas", and locks
    ''' the field. Specific scope (index 1) unlocks it so a branch must be typed.
    ''' </summary>
    Public Sub cboInGeralEspecifico_Leave()

        Try

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            If Not supValidaCampo(Me.cboInGeralEspecifico) Then
                Exit Sub
            End If

            If Me.cboInGeralEspecifico.ListIndex = 0 Or Me.cboInGeralEspecifico.ListIndex = -1 Then
                Me.MskCdFilial.Text = "0"
                Me.MskCdFilial.Enabled = False
                Me.MskCdFilial.Description = "Todas"
            Else
                Me.MskCdFilial.Enabled = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only raises the flag. The running loop notices it after its next MoveNext, because DoEvents6
    ''' lets this click be processed mid-run.
    ''' </summary>
    Public Sub cmdCancelar_Click()

        Try

            glfCancela = -1

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the reference year through the shared date routine after the generic field check
    ''' passes.
    ''' </summary>
    Public Sub MskAnoReferencia_Leave()

        Try

            If Not supValidaCampo(Me.MskAnoReferencia) Then Exit Sub

            Call ValidaData_Suplementar(Me.MskAnoReferencia, "Ano de Referência", True)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moves focus to the first field of whichever tab was just shown: the reference year on tab 0,
    ''' the scope combo on tab 1.
    ''' </summary>
    Public Sub picPrincipal_Click(ByRef PreviousTab As Short)
        Try

            Select Case Me.picPrincipal.Tab

                Case 0
                    Call supVoltaCampo(CObj((Me.MskAnoReferencia)))

                Case 1
                    Call supVoltaCampo(CObj(Me.cboInGeralEspecifico))

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the file dialog for the integration file. The action is 1 in generate mode and 2 in
    ''' copy mode, and Seleciona_Arquivo requires the file to exist only in the second case. The
    ''' chosen name is read back from the dialog control, or the field is cleared when selection
    ''' fails or is cancelled.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_ButtonClick()
        Dim pFlags As Integer
        Dim pDefaultExt As String = ""
        Dim pFilename As String = ""
        Dim pDialogTitle As String = ""
        Dim pFilterIndex As Short
        Dim pFilter As String = ""
        '---

        Dim pAcao As Short

        Try

            VB6Methods.DoEvents6()

            pFlags = 2048
            pDefaultExt = ".txt"
            pFilename = "fpsf900.*"
            pDialogTitle = "Nome do Arquivo para Credenciamento"
            pFilterIndex = 1
            pFilter = "Arq. p/Credenciamento (*.txt)"

            If OptinopcaoGerar.Value = True Then
                pAcao = 1
            ElseIf OptInOpcaoCopiar.Value = True Then
                pAcao = 2
            End If

            If Not Seleciona_Arquivo(pFlags, pDefaultExt, pFilename, pDialogTitle, pFilterIndex, pFilter, pAcao) Then
                Me.txtNMArquivoIntegracao.Clear()
            Else
                Me.txtNMArquivoIntegracao.Text = Me.cmd.FileName
            End If

            Call supVoltaCampo(CObj(Me.txtNMArquivoIntegracao))
            Call SendKeys("{TAB}", False)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Routes the custom button-bar events: "Seleciona" opens the employee selection and "Gera"
    ''' runs generation or copy.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento

                Case "Seleciona"
                    Call cmdSeleciona_Click()

                Case "Gera"
                    Call Gera()

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Bank/agency lookup. The bank code goes through glbParametro so the agency list can be
    ''' filtered. glbItemSelect carries the choice back and is reset to Null6 afterwards, so the
    ''' next lookup does not see a stale value.
    ''' </summary>
    Public Sub mskcdAgencia_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            glbParametro = Me.mskcdBanco.Text
            Call ConsultaTabela("Agência", "")

            If glbItemSelect <> "" Then
                mskcdAgencia.Text = CStr(glbItemSelect)
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
            End If

            Call supVoltaCampo(CObj(Me.mskcdAgencia))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub MskCdAgenciaAlternativa_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            glbParametro = Me.MskCdBancoAlternativo.Text
            Call ConsultaTabela("Agência", "")

            If glbItemSelect <> "" Then
                MskCdAgenciaAlternativa.Text = CStr(glbItemSelect)
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
            End If

            Call supVoltaCampo(CObj(Me.MskCdAgenciaAlternativa))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup pattern for the bank code: a non-empty glbItemSelect fills the field and focus
    ''' moves on with a TAB.
    ''' </summary>
    Public Sub mskcdBanco_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            Call ConsultaTabela("Banco", "")

            If glbItemSelect <> "" Then
                mskcdBanco.Text = CStr(glbItemSelect)
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
            End If

            Call supVoltaCampo(CObj(Me.mskcdBanco))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub MskCdBancoAlternativo_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            Call ConsultaTabela("Banco", "")

            If glbItemSelect <> "" Then
                MskCdBancoAlternativo.Text = CStr(glbItemSelect)
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
            End If

            Call supVoltaCampo(CObj(Me.MskCdBancoAlternativo))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Desktop only. The calendar is placed under the date field by summing the frame and field
    ''' offsets, and opened modally. Its selected date (glbdtCalendario) is written back as
    ''' dd/mm/yyyy.
    ''' </summary>
    Public Sub MskDtPagamento_ButtonClick()

        Try

            If Not supAmbienteDesktop() Then Exit Sub

            glbTopCalendario = CObj(FrmGeraArquivoPasep).Top + CObj(MskDtPagamento).Top + CObj(MskDtPagamento).Height + 1000
            glbLeftCalendario = CObj(Me.Form).Left + CObj(FrmGeraArquivoPasep).Left + CObj(MskDtPagamento).Left
            Call GPForms.frmCalendario.Show(1, Nothing)
            Me.MskDtPagamento.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
            Call supVoltaCampo(CObj(Me.MskDtPagamento))
            Call SendKeys("{TAB}", False)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Configures the generic lookup through globals (title, table, columns, return column, SQL and
    ''' the ODBC connect string) before calling supConsultaTabela. The chosen branch code comes back
    ''' in glbItemSelect.
    ''' </summary>
    Public Sub MskCdFilial_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Filial"
            glbNomeTabela = "Filial"
            glbCampo = "[Cdfilial] [NmFilial]"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "CdFilial"
            glbSQL = "Select * FROM Filial ORDER BY NmFilial"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                Me.MskCdFilial.Text = CStr(glbItemSelect)
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
            End If

            Call supVoltaCampo(CObj(Me.MskCdFilial))
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Puts the screen back to its starting state: generate mode, the PASEP frame, default file
    ''' name FPSF900.TXT, the first tab, the current year as reference year and the Gera button
    ''' disabled. The PIS option is left disabled and PASEP enabled.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call LimpaFormNovo(Me.Form)

            'Desabilitando as opções da barra de botões.
            Me.sbbButtonBar.Buttons("Gera").Enabled = False
            Me.cmdCancelar.Visible = False

            If supAmbienteDesktop() Then
                CObj(Me.Panel3D1).FloodPercent = 0
                CObj(Me.Panel3D1).FloodType = 1
                Me.Panel3D1.Visible = False
            End If

            Me.cmdCancelar.Visible = False
            Me.OptInSelecionaPis.Enabled = False
            Me.OptInselecionaPasep.Enabled = True

            If supAmbienteDesktop() Then
                Me.Label4.Caption = Me.Dir1.Path
            End If

            Me.OptinopcaoGerar.Value = True

            Me.TxtNmArquivoFisico.Text = UCase("FPSF900.TXT")
            Me.TxtNmArquivo.Text = UCase("FPSF900.TXT")

            ' On the desktop both the generate and copy panels are placed at the same spot. Only
            ' one is made visible, so they overlay each other.
            If supAmbienteDesktop() Then
                CObj(Me.pnlgera).Top = 1260
                CObj(Me.pnlgera).Left = 150
                CObj(Me.pnlcopia).Top = 1260
                CObj(Me.pnlcopia).Left = 150
            End If

            Me.pnlgera.Visible = True
            Me.pnlcopia.Visible = False
            Me.FrmGeraArquivoPis.Visible = False
            Me.FrmGeraArquivoPasep.Visible = True
            Call TrocaTab(picPrincipal, 0)

            Me.MskAnoReferencia.Text = Year(Now)

            Call supVoltaCampo(CObj(Me.OptInselecionaPasep))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Hides the parts of the shared selection screen that do not apply here (dismissed employees,
    ''' cession, function, other screens, date range) before showing it. The filled object is later
    ''' read by Gera.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            '----> Qual tela será processada
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the file list and the path caption in step with the chosen folder.
    ''' </summary>
    Public Sub Dir1_Change()
        Try

            Me.File1.Path = Me.Dir1.Path
            Me.Label4.Caption = Me.Dir1.Path

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Dir1_Leave()

        Try

            Call supValidaCampo(CObj(Me.Dir1))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Changing the source drive re-roots the folder list, which in turn refreshes the file list
    ''' through Dir1_Change.
    ''' </summary>
    Public Sub Drive1_Change()

        Try

            Me.Dir1.Path = Me.Drive1.Drive

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Drive1_Leave()

        Try

            Call supValidaCampo(CObj(Me.Drive1))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' In copy mode the Gera button is enabled once a destination drive passes validation.
    ''' </summary>
    Public Sub Drive2_Leave()

        Try

            If Not supValidaCampo(CObj(Me.Drive2)) Then Exit Sub

            Me.sbbButtonBar.Buttons("Gera").Enabled = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the clicked file name into the name field used by the copy option checks.
    ''' </summary>
    Public Sub File1_Click()

        Try

            Me.TxtNmArquivo.Text = Me.File1.FileName

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub File1_Leave()

        Try

            If Not supValidaCampo(CObj(Me.File1)) Then Exit Sub

            Me.TxtNmArquivo.Text = Me.File1.FileName

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Fills both combos and, on the desktop, points the folder list at the company directory when
    ''' it exists. The one-time form clear is left to the first Form_Paint through glfPrimeiraVez.
    ''' </summary>
    Public Sub Form_Load()

        Dim diretorio As String = ""

        Try

            Call ajustaPropriedadesPadrao(Me.Form)

            glfPrimeiraVez = -1

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '----> Tipo de Tabela Referência
            Me.cboInGeralEspecifico.Clear()
            Me.cboInGeralEspecifico.AddItem("1 - Geral", -1)
            Me.cboInGeralEspecifico.AddItem("2 - Específico", -1)

            Me.cboInForma.Clear()
            Me.cboInForma.AddItem("Crédito em Conta Única TN   ", -1)
            Me.cboInForma.AddItem("Lançamento em Conta Corrente", -1)

            If supAmbienteDesktop() Then
                diretorio = RetornaDiretorioEmpresa()
                If VB6Methods.Dir6(diretorio, FileAttribute.Directory) <> "" Then
                    Me.Label4.Caption = diretorio
                    Me.Dir1.Path = diretorio
                    ' The copy file name here is the physical-name text plus ".TXT".
                    Me.TxtNmArquivo.Text = Me.TxtNmArquivoFisico.Text & ".TXT"
                Else
                    supSMsgBox("Diretório do banco Empresa não encontrado. " & vbCr & diretorio, vbExclamation)
                End If
            End If

            CObj(Me.picPrincipal).Top = 40

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the form only on the first paint after loading, then turns the flag off so later
    ''' repaints keep the user's input.
    ''' </summary>
    Public Sub Form_Paint()
        Try

            If glfPrimeiraVez = -1 Then

                glfPrimeiraVez = 0

                Call supLimpaForm(CObj(Me.Form))

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#Region " Trechos Rotinas Gera "


    ''' <summary>
    ''' Loads the Empresa recordset into the caller's variable and takes its nrInscricao. For a
    ''' specific branch, the company number is formatted to 14 digits, keeping its first 8, and the
    ''' branch's first six inscription characters are appended as six digits. For example
    ''' 12345678000190 with branch inscription "000299..." becomes 12345678000299. Only the branch
    ''' recordset is closed here; the caller still uses snpEmpresa.
    ''' </summary>
    Private Sub LeCGC(ByRef snpEmpresa As DAORecordset)

        Dim sql As String
        Dim snpFilial As DAORecordset = Nothing
        Dim retorno As Short


        Try

            retorno = supCreateRecordset("SELECT * FROM Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpEmpresa)
            If Not retorno Then
                Exit Sub
            End If

            glfNrCGCEmpresa = snpEmpresa("nrInscricao").Value

            ' General scope keeps the company's own number unchanged.
            If cboInGeralEspecifico.ListIndex <> 1 Then
                Exit Sub
            End If

            sql = String.Format("SELECT * FROM Filial WHERE CdFilial = {0}", Val(Me.MskCdFilial.Text))
            retorno = supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFilial)
            If Not retorno Then
                Exit Sub
            End If

            If Not snpFilial.EOF Then
                glfNrCGCEmpresa = Mid(VB6Methods.Format6(glfNrCGCEmpresa, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFilial("nrInscricao").Value, 1, 6), "000000", 0, 0)
            End If

        Finally

            If snpFilial IsNot Nothing Then
                snpFilial.Close()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Writes the header line and resets the detail counter. Layout: "1", "FPSF900", today as
    ''' ddmmyyyy, 14-digit registration number, 6-digit remittance sequence, 4-digit control agency
    ''' plus one check character, payment date as ddmmyyyy, 6-digit agreement number (55 characters
    ''' so far). Then a 32-character payment block, 18 spaces, an 80-character e-mail and 43 spaces,
    ''' for 228 in total.
    ''' </summary>
    Private Sub MontaPasepLinhaHeader(ByRef snpEmpresa As DAORecordset)

        Dim Sql As String
        Dim snpEmail As DAORecordset = Nothing

        Try
            Me.glfRegistro = "1"
            Me.glfRegistro = Me.glfRegistro & "FPSF900"
            Me.glfRegistro = Me.glfRegistro & VB6Methods.Format6(Now, "ddmmyyyy", 0, 0)
            Me.glfRegistro = Me.glfRegistro & VB6Methods.Format6(glfNrCGCEmpresa, "00000000000000", 0, 0)
            Me.glfRegistro = Me.glfRegistro & VB6Methods.Format6(MskSqRemessa.Text, "000000", 0, 0)
            Me.glfRegistro = Me.glfRegistro & VB6Methods.Format6(txtNrAgenciaControle.Text, "0000", 0, 0)
            ' A blank check digit becomes one space, so the field always occupies one character.
            Me.glfRegistro = Me.glfRegistro & Me.txtDigitoAgenciaControle.Text & Space(1 - VB6Methods.Len6(Me.txtDigitoAgenciaControle.Text))
            Me.glfRegistro = Me.glfRegistro & VB6Methods.Format6(MskDtPagamento.FormattedText, "ddmmyyyy", 0, 0)
            Me.glfRegistro = Me.glfRegistro & VB6Methods.Format6(Me.mskNrConvenio.Text, "000000", 0, 0)

            ' Index 1 writes form "1" with the current-account agency, digit, account and digit,
            ' then 14 zeros in place of a TN account. Otherwise it writes form "2" with zeroed or
            ' blank agency/account and the 14-digit TN account. Both blocks are 32 characters.
            If Me.cboInForma.ListIndex = 1 Then

                Me.glfRegistro = Me.glfRegistro & "1"
                Me.glfRegistro = Me.glfRegistro & VB6Methods.Format6(Me.txtCdAgenciaLancto.Text, "0000", 0, 0)
                Me.glfRegistro = Me.glfRegistro & Me.txtDgAgenciaLancto.Text & Space(1 - VB6Methods.Len6(Me.txtDgAgenciaLancto.Text))
                Me.glfRegistro = Me.glfRegistro & VB6Methods.Format6(Me.txtCdContaLancto.Text, "00000000000", 0, 0)
                Me.glfRegistro = Me.glfRegistro & Me.txtDgContaLancto.Text & Space(1 - VB6Methods.Len6(Me.txtDgContaLancto.Text))
                Me.glfRegistro = Me.glfRegistro & "00000000000000"

            Else

                Me.glfRegistro = Me.glfRegistro & "2"
                Me.glfRegistro = Me.glfRegistro & "0000"
                Me.glfRegistro = Me.glfRegistro & Space(1)
                Me.glfRegistro = Me.glfRegistro & "00000000000"
                Me.glfRegistro = Me.glfRegistro & Space(1)
                Me.glfRegistro = Me.glfRegistro & VB6Methods.Format6(Me.txtNrContaTN.Text, "00000000000000", 0, 0)

            End If

            Me.glfRegistro = Me.glfRegistro & Space(18)

            '----> Trailler E-mail
            Sql = "SELECT Email FROM Filial WHERE cdFilial = "

            ' The e-mail is taken from the chosen branch when the scope is specific, or from the
            ' branch stored on the Empresa row otherwise.
            If cboInGeralEspecifico.ListIndex > 0 Then
                Sql = Sql & Val(MskCdFilial.Text)
            Else
                Sql = Sql & snpEmpresa("cdFilial").Value
            End If

            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpEmail) Then
                Exit Sub
            End If
            ' A missing row or a null e-mail leaves 80 spaces, so the header width is unchanged.
            If Not snpEmail.EOF Then
                If IsNull(snpEmail("email").Value) Then
                    glfRegistro = glfRegistro & Space(80)
                Else
                    glfRegistro = glfRegistro + (snpEmail("email").Value & Space(80 - VB6Methods.Len6(snpEmail("email").Value)))
                End If
            Else
                glfRegistro = glfRegistro & Space(80)
            End If
            glfRegistro = glfRegistro & Space(43)

            VB6FileMethods.FilePrintLine6(1, glfRegistro)
            ' The counter is zeroed after the header so the trailer counts detail lines only.
            glfNrRecord = 0

        Finally
            If snpEmail IsNot Nothing Then
                snpEmail.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Builds a company-name line: a fixed 11-character prefix, the accent-stripped upper-case name
    ''' padded toward 55, 18 spaces and "F". It is written to file 1 and counted in glfNrRecord like
    ''' a detail line.
    ''' </summary>
    Private Sub MontaPasepNomeEmpresa(ByRef snpEmpresa As DAORecordset)
        glfRegistro = "00000000001"
        glfRegistro = glfRegistro & UCase(funTiraAcentuacao(Trim(snpEmpresa("nmEmpresa").Value))) & Space(55 - VB6Methods.Len6(snpEmpresa("nmEmpresa").Value))
        glfRegistro = glfRegistro + Space(18)
        glfRegistro = glfRegistro + "F"
        VB6FileMethods.FilePrintLine6(1, glfRegistro)
        glfNrRecord = glfNrRecord + 1
    End Sub

#End Region

    ''' <summary>
    ''' Shows the generate panel or the copy panel to match the selected option. With neither option
    ''' set, nothing changes.
    ''' </summary>
    Private Sub MostraFrameGerarCopiarArquivo()

        '----> Mostar o frame conforme a opção selecionada
        If OptinopcaoGerar.Value = True Then
            Me.pnlgera.Visible = True
            Me.pnlcopia.Visible = False
        ElseIf Me.OptInOpcaoCopiar.Value = True Then
            Me.pnlgera.Visible = False
            Me.pnlcopia.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Shows the PIS frame or the PASEP frame to match the selected option.
    ''' </summary>
    Private Sub MostraFramePisPasep()

        '----> Mostar o frame conforme a opção selecionada

        If Me.OptInSelecionaPis.Value = True Then
            Me.FrmGeraArquivoPasep.Visible = False
            Me.FrmGeraArquivoPis.Visible = True
        ElseIf Me.OptInselecionaPasep.Value = True Then
            Me.FrmGeraArquivoPis.Visible = False
            Me.FrmGeraArquivoPasep.Visible = True
        End If


    End Sub

    ''' <summary>
    ''' Entering the field always resets the reference year to the current year.
    ''' </summary>
    Public Sub MskAnoReferencia_Enter()

        Try

            Me.MskAnoReferencia.Text = Year(Now)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A blank or zero agency means all agencies and is shown as "Todas". Any other value must
    ''' exist in Agencia for the typed bank, and its name becomes the field description. The
    ''' recordset is closed in Finally on every exit.
    ''' </summary>
    Public Sub mskcdAgencia_Leave()
        Dim snpAgenciaExistente As DAORecordset = Nothing
        Dim retorno As Short

        Try

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            If Not supValidaCampo(Me.mskcdAgencia) Then
                Exit Sub
            End If

            If Val(Me.mskcdAgencia.Text) = 0 Then

                Me.mskcdAgencia.Text = "0"
                Me.mskcdAgencia.Description = "Todas"
                Exit Sub

            End If

            retorno = supCreateRecordset(
                String.Format("SELECT *
                    FROM Agencia
                    WHERE nrBanco = {0}
                        AND nrAgencia = {1}", Val(Me.mskcdBanco.Text), Val(Me.mskcdAgencia.Text)),
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                snpAgenciaExistente)
            If Not retorno Then
                Exit Sub
            End If

            If snpAgenciaExistente.EOF Then
                Call supSMsgBox("Código da agência inexistente.", vbExclamation)
                Call supVoltaCampo(Me.mskcdAgencia)
                Exit Sub
            Else
                Me.mskcdAgencia.Description = snpAgenciaExistente("NmAgencia").Value
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If snpAgenciaExistente IsNot Nothing Then
                Call snpAgenciaExistente.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same existence check for the alternative agency against the alternative bank, except that an
    ''' empty value is stopped by supCampoPreenchido instead of meaning all.
    ''' </summary>
    Public Sub MskCdAgenciaAlternativa_Leave()
        Dim snpAgenciaExistente As DAORecordset = Nothing
        Dim retorno As Short

        Try

            If Not supValidaCampo(Me.MskCdAgenciaAlternativa) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.MskCdAgenciaAlternativa) Then
                Exit Sub
            End If

            retorno = supCreateRecordset(
                String.Format("SELECT *
                    FROM Agencia
                    WHERE nrBanco = {0}
                        AND nrAgencia = {1}", Val(Me.MskCdBancoAlternativo.Text), Val(Me.MskCdAgenciaAlternativa.Text)),
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                snpAgenciaExistente)
            If Not retorno Then
                Exit Sub
            End If

            If snpAgenciaExistente.EOF Then
                Call supSMsgBox("Código da agência alternativa inexistente.", vbExclamation)
                Call supVoltaCampo(Me.MskCdAgenciaAlternativa)
                Exit Sub
            Else
                MskCdAgenciaAlternativa.Description = snpAgenciaExistente("NmAgencia").Value
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If snpAgenciaExistente IsNot Nothing Then
                Call snpAgenciaExistente.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The bank code must exist in Banco; its name is shown as the field description, and an
    ''' unknown code sends focus back.
    ''' </summary>
    Public Sub mskcdBanco_Leave()
        Dim snpBancoExistente As DAORecordset = Nothing
        Dim retorno As Short

        Try

            If Not supValidaCampo(Me.mskcdBanco) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.mskcdBanco) Then
                Exit Sub
            End If

            retorno = supCreateRecordset(
                String.Format("SELECT *
                    FROM Banco
                    WHERE nrBanco = {0}", Val(Me.mskcdBanco.Text)),
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                snpBancoExistente)
            If Not retorno Then
                Exit Sub
            End If

            If snpBancoExistente.EOF Then
                Call supSMsgBox("Código do banco inexistente.", vbExclamation)
                Call supVoltaCampo(Me.mskcdBanco)
                Exit Sub
            Else
                mskcdBanco.Description = snpBancoExistente("NmBanco").Value
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If snpBancoExistente IsNot Nothing Then
                Call snpBancoExistente.Close()
            End If
        End Try

    End Sub

    Public Sub MskCdBancoAlternativo_Leave()
        Dim snpBancoExistente As DAORecordset = Nothing
        Dim retorno As Short

        Try

            If Not supValidaCampo(Me.MskCdBancoAlternativo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.MskCdBancoAlternativo) Then
                Exit Sub
            End If

            retorno = supCreateRecordset(
                String.Format("SELECT *
                    FROM Banco
                    WHERE nrBanco = {0}", Val(Me.MskCdBancoAlternativo.Text)),
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                snpBancoExistente)
            If Not retorno Then
                Exit Sub
            End If

            If snpBancoExistente.EOF Then
                Call supSMsgBox("Código do banco alternativo inexistente.", vbExclamation)
                Call supVoltaCampo(Me.MskCdBancoAlternativo)
                Exit Sub
            Else
                MskCdBancoAlternativo.Description = snpBancoExistente("NmBanco").Value
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If snpBancoExistente IsNot Nothing Then
                Call snpBancoExistente.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Checked only for specific scope. The branch must exist, otherwise its description is cleared
    ''' and focus returns; a found branch shows its name.
    ''' </summary>
    Public Sub mskCdFilial_Leave()
        Dim snpFilial As DAORecordset = Nothing
        Dim retorno As Short

        Try

            If Me.cboInGeralEspecifico.ListIndex <> 1 Then
                Exit Sub
            End If

            If Not supValidaCampo(Me.MskCdFilial) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.MskCdFilial) Then
                Exit Sub
            End If

            retorno = supCreateRecordset(
                String.Format("SELECT *
                    FROM Filial
                    WHERE cdFilial = {0}", Val(Me.MskCdFilial.Text)),
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                snpFilial)
            If Not retorno Then
                Exit Sub
            End If

            If snpFilial.EOF Then
                Call supSMsgBox("Filial não cadastrada. ", vbExclamation)
                Me.MskCdFilial.Description = ""
                Call supVoltaCampo(Me.MskCdFilial)
                Exit Sub
            Else
                MskCdFilial.Description = snpFilial("nmFilial").Value
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If snpFilial IsNot Nothing Then
                Call snpFilial.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' An empty or zero payment date is pre-filled with today's date in dd/mm/yyyy.
    ''' </summary>
    Public Sub MskDtPagamento_Enter()

        Try

            If Val(Me.MskDtPagamento.Text) = 0 Then
                Me.MskDtPagamento.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub MskDtPagamento_Leave()

        Try

            ' Copies the masked display text into Text before validating, so the date check sees
            ' the formatted value.
            Me.MskDtPagamento.Text = Me.MskDtPagamento.FormattedText

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            If Not supValidaCampo(Me.MskDtPagamento) Then
                Exit Sub
            End If

            Call ValidaData_Suplementar(Me.MskDtPagamento, "Data Pagamento", True)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The agreement number is checked for content only when leaving toward another field, not
    ''' toward the tab strip.
    ''' </summary>
    Public Sub mskNrConvenio_Leave()

        Try

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            If Not supValidaCampo(Me.mskNrConvenio) Then
                Exit Sub
            End If

            Call supCampoPreenchido(Me.mskNrConvenio)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub MskSqRemessa_Leave()

        Try

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            Call supValidaCampo(Me.MskSqRemessa)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Copy mode: the Gera button's tag becomes "&amp;Copia" and the copy panel is shown.
    ''' </summary>
    Public Sub OptInOpcaoCopiar_Click()

        Try

            Me.sbbButtonBar.Buttons("Gera").Tag = "&Copia"

            Call MostraFrameGerarCopiarArquivo()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Entering either mode option disables Gera until that option's Leave handler decides whether
    ''' the required file name is present.
    ''' </summary>
    Public Sub OptInOpcaoCopiar_Enter()

        Try

            Me.sbbButtonBar.Buttons("Gera").Enabled = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Copy mode can start only when both the name field and the selected file in the list are
    ''' filled.
    ''' </summary>
    Public Sub OptInOpcaoCopiar_Leave()

        Try

            If Not supValidaCampo(CObj(Me.OptInOpcaoCopiar)) Then
                Exit Sub
            End If

            If Me.TxtNmArquivo.Text = "" Or Me.File1.FileName = "" Then
                Me.sbbButtonBar.Buttons("Gera").Enabled = False
            Else
                Me.sbbButtonBar.Buttons("Gera").Enabled = True
            End If

            Call supVoltaCampo(CObj(Me.TxtNmArquivo))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Generate mode: the Gera button's tag becomes "&amp;Gera" and the generate panel is shown.
    ''' </summary>
    Public Sub OptinopcaoGerar_Click()

        Try

            Me.sbbButtonBar.Buttons("Gera").Tag = "&Gera"

            Call MostraFrameGerarCopiarArquivo()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub OptinopcaoGerar_Enter()

        Try

            Me.sbbButtonBar.Buttons("Gera").Enabled = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Generate mode can start only once the integration path is filled. The first tab is brought
    ''' forward so the generation fields are in view.
    ''' </summary>
    Public Sub OptinopcaoGerar_Leave()

        Try

            If Not supValidaCampo(Me.OptinopcaoGerar) Then
                Exit Sub
            End If

            Call TrocaTab(picPrincipal, 0)

            If Me.txtNMArquivoIntegracao.Text = "" Then
                Me.sbbButtonBar.Buttons("Gera").Enabled = False
            Else
                Me.sbbButtonBar.Buttons("Gera").Enabled = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Choosing PASEP or PIS swaps the frame and re-applies the generate/copy panel choice.
    ''' </summary>
    Public Sub OptInselecionaPasep_Click()

        Try

            Call MostraFramePisPasep()
            Call MostraFrameGerarCopiarArquivo()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub OptInselecionaPasep_Leave()

        Try

            Call supValidaCampo(Me.OptInselecionaPasep)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub OptInSelecionaPis_Click()

        Try

            Call MostraFramePisPasep()
            Call MostraFrameGerarCopiarArquivo()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub OptInSelecionaPis_Leave()

        Try

            Call supValidaCampo(CObj(Me.OptInSelecionaPis))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the common dialog and returns True (-1) or False. A dialog error, including cancel
    ''' with CancelError set, or an empty name gives False. A name without the default extension
    ''' (compared case-insensitively, anywhere in the name) reopens the dialog through the label.
    ''' When pAction is above 1 the file must already exist. Error trapping stays on with Resume
    ''' Next for the whole function.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short
        Seleciona_Arquivo = True

troca_extensao:

        On Error Resume Next

        Me.cmd.CancelError = True
        Me.cmd.Flags = pFlags
        Me.cmd.DefaultExt = pDefaultExt
        Me.cmd.FileName = pFilename
        Me.cmd.DialogTitle = pDialogTitle
        Me.cmd.FilterIndex = pFilterIndex
        Me.cmd.Filter = pFilter
        Me.cmd.Action = pAction


        If Err.Number Then
            Seleciona_Arquivo = False
            Exit Function
        End If

        If Me.cmd.FileName = "" Then
            Seleciona_Arquivo = False
            Exit Function
        End If

        If InStr(1, Me.cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
            Call supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & ".", vbExclamation)
            GoTo troca_extensao
        End If

        On Error Resume Next

        If pAction > 1 Then
            If VB6Methods.Dir6(Me.cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = False
            End If
        End If

    End Function

    ''' <summary>
    ''' The lancamento agency/account fields are validated only when the payment form is index 1,
    ''' where they are in use.
    ''' </summary>
    Public Sub txtCdAgenciaLancto_Leave()

        Try

            If Me.cboInForma.ListIndex <> 1 Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            Call supValidaCampo(CObj(Me.txtCdAgenciaLancto))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtCdContaLancto_Leave()

        Try

            If Me.cboInForma.ListIndex <> 1 Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            Call supValidaCampo(CObj(Me.txtCdContaLancto))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtDgAgenciaLancto_Leave()

        Try

            If Me.cboInForma.ListIndex <> 1 Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            Call supValidaCampo(CObj(Me.txtDgAgenciaLancto))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After the last current-account field, focus jumps to the scope combo on the second tab.
    ''' </summary>
    Public Sub txtDgContaLancto_Leave()

        Try

            If Me.cboInForma.ListIndex <> 1 Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            If Not supValidaCampo(CObj(Me.txtDgContaLancto)) Then
                Exit Sub
            End If

            Call supVoltaCampo(cboInGeralEspecifico)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtDigitoAgenciaControle_Leave()

        Try

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            Call supValidaCampo(CObj(Me.txtDigitoAgenciaControle))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' An empty or single-space copy file name is defaulted to FPSF900.TXT.
    ''' </summary>
    Public Sub txtNmArquivo_Enter()

        Try

            '----> se tudo ok, então inserir o nome do arquivo
            If Me.TxtNmArquivo.Text = "" Then
                Me.TxtNmArquivo.Text = "FPSF900.TXT"
            End If
            If Me.TxtNmArquivo.Text = " " Then
                Me.TxtNmArquivo.Text = "FPSF900.TXT"
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtNmArquivo_Leave()

        Try

            Call supValidaCampo(CObj(Me.TxtNmArquivo))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Entering the physical name always resets it to FPSF900.TXT, discarding any edit made before
    ''' focus left.
    ''' </summary>
    Public Sub TxtNmArquivoFisico_Enter()

        Try

            Me.TxtNmArquivoFisico.Text = UCase("FPSF900.TXT")

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub TxtNmArquivoFisico_Leave()

        Try

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            If Not supValidaCampo(CObj(Me.TxtNmArquivoFisico)) Then
                Exit Sub
            End If

            If Me.TxtNmArquivoFisico.Text = "" Then
                Call supSMsgBox("Nome do arquivo deve ser informado.", vbExclamation)
                Call supVoltaCampo(CObj(Me.TxtNmArquivoFisico))
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When empty, the integration path defaults to the database folder, a subfolder named by the
    ''' company code padded to four digits (12 becomes 0012), and the first eight characters of the
    ''' physical name, trimmed, plus ".TXT". The branch only decides whether a backslash must be
    ''' inserted after glbPathDatabase.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Enter()

        Try

            If Me.txtNMArquivoIntegracao.Text = "" Then

                If Right(glbPathDatabase, 1) = "\" Then
                    Me.txtNMArquivoIntegracao.Text = glbPathDatabase + VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) + "\" + Trim(Mid(Me.TxtNmArquivoFisico.Text, 1, 8)) + ".TXT"
                Else
                    Me.txtNMArquivoIntegracao.Text = glbPathDatabase + "\" + VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) + "\" + Trim(Mid(Me.TxtNmArquivoFisico.Text, 1, 8)) + ".TXT"
                End If

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts only backspace, tab, period, digits, colon, upper and lower case letters and
    ''' backslash. Setting KeyAscii to 0 discards every other key, spaces included.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short)

        Try

            Select Case KeyAscii
                Case 8 : ' Backspace
                Case 9 : ' Tab
                Case 46 : ' Ponto
                '----> Números
                Case 48 To 57 : KeyAscii = KeyAscii
                '----> Dois Pontos
                Case 58 : KeyAscii = KeyAscii
                '----> Letras maiusculas
                Case 65 To 90 : KeyAscii = KeyAscii
                '----> Barra Invertida
                Case 92 : KeyAscii = KeyAscii
                '----> Letras minusculas
                Case 97 To 122 : KeyAscii = KeyAscii
                Case Else : KeyAscii = 0
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the integration path before enabling Gera: it must be filled, contain ".txt", name a
    ''' file and sit in an existing folder. The file is then probed on a free file number. If it
    ''' exists, the user must agree to replace it and it must open for output. If it does not exist,
    ''' it must be creatable. Error 70 gets a message about exclusive use by another user.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Leave()
        Dim strArquivo As String
        Dim pathDresp As New VB6FixedString(50)
        Dim nameDresp As New VB6FixedString(10)

        If Me.Form.ActiveControl6 Is Me.picPrincipal Then
            Exit Sub
        End If

        If Not supValidaCampo(Me.txtNMArquivoIntegracao) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(Me.txtNMArquivoIntegracao) Then
            Exit Sub
        End If

        If InStr(1, Me.txtNMArquivoIntegracao.Text, ".txt", CompareMethod.Text) <= 0 Then
            Call supSMsgBox("Extensão do arquivo difere de .TXT.", vbExclamation)
            Call supVoltaCampo(Me.txtNMArquivoIntegracao)
            Exit Sub
        End If

        pathDresp.Value = " "
        nameDresp.Value = " "

        ' Scanning from the end, InStr starting at position i finds a backslash at or after i. The
        ' first hit while going backwards is therefore the last backslash. For
        ' "C:\DADOS\FPSF900.TXT" the folder part becomes "C:\DADOS\" and the rest is the name.
        For i As Short = VB6Methods.Len6(Me.txtNMArquivoIntegracao.Text) To 1 Step -1
            If InStr(i, Me.txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
                pathDresp.Value = Mid(Me.txtNMArquivoIntegracao.Text, 1, InStr(i, Me.txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                nameDresp.Value = Mid(Me.txtNMArquivoIntegracao.Text, VB6Methods.Len6(pathDresp.Value) + 1, VB6Methods.Len6(Me.txtNMArquivoIntegracao.Text))
                Exit For
            End If
        Next i

        If nameDresp.Value = "" Then
            nameDresp.Value = Me.txtNMArquivoIntegracao.Text
        End If

        '----> Se não existir o caminho assume raiz
        If Left(nameDresp.Value, 1) = "." Or Left(nameDresp.Value, 2) = "\." Then
            Call supSMsgBox("Nome do arquivo deve ser informado.", vbExclamation)
            Call supVoltaCampo(Me.txtNMArquivoIntegracao)
            Exit Sub
        End If

        ' Errors are trapped from here on, so each probe below reads Err.Number instead of
        ' throwing.
        On Error Resume Next

        If VB6Methods.Dir6(pathDresp.Value.Trim(), FileAttribute.Directory) = "" Then
            Call supSMsgBox("O caminho informado é inválido.", vbExclamation)
            Call supVoltaCampo(Me.txtNMArquivoIntegracao)
            Exit Sub
        End If

        On Error Resume Next

        glbArqIntegracaoAberto = 0

        strArquivo = Me.txtNMArquivoIntegracao.Text
        ' Any previous probe handle is closed before taking a new free number, so repeated visits
        ' to the field do not leave files open.
        Call VB6FileMethods.FileClose6(glfNumeroArquivo)
        glfNumeroArquivo = VB6FileMethods.FreeFile6(0)

        ' Opening for input succeeds only when the file exists, which decides between the replace
        ' question and plain creation.
        Call VB6FileMethods.FileOpen6(glfNumeroArquivo, strArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number = 0 Then
            '----> Arquivo já existe, criação de ou substituição
            If supFMsgBox("Arquivo: " & strArquivo & " já existe. Deseja substituí-lo?", vbQuestion + vbYesNo, 0) = vbYes Then
                Call VB6FileMethods.FileClose6(glfNumeroArquivo)

                Err.Number = 0
                ' Reopening for output checks that the file can be written before Gera is enabled.
                ' It also truncates or creates the file at this point.
                Call VB6FileMethods.FileOpen6(glfNumeroArquivo, strArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number <> 0 Then
                    If Err.Number = 70 Then
                        glbMsg = "Arquivo: " & strArquivo
                        glbMsg = glbMsg & Chr(10) & " já está sendo utilizado em modo exclusivo por outro usuário."
                        Call supSMsgBox(glbMsg, vbCritical)
                    Else
                        Call supSMsgBox("Erro na criação do arquivo " & strArquivo, 0)
                    End If

                    Call supVoltaCampo(CObj(Me.txtNMArquivoIntegracao))
                    Exit Sub
                End If
            Else
                '----> Libera o arquivo
                Call VB6FileMethods.FileClose6(glfNumeroArquivo)

                '----> Substituição negada, pedir outro nome
                Call supVoltaCampo(CObj(Me.txtNMArquivoIntegracao))
                Exit Sub
            End If
        Else
            '----> Libera o arquivo
            Call VB6FileMethods.FileClose6(glfNumeroArquivo)

            '----> Erro na tentativa de criação verificar se é somente de leitura
            Err.Number = 0

            Call VB6FileMethods.FileOpen6(glfNumeroArquivo, strArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number <> 0 Then
                If Err.Number = 70 Then
                    glbMsg = "Arquivo: " & strArquivo
                    glbMsg = glbMsg & Chr(10) & " já está sendo utilizado em modo exclusivo por outro usuário."
                    Call supSMsgBox(glbMsg, vbCritical)
                Else
                    Call supSMsgBox("Erro na criação do arquivo " & strArquivo, vbCritical)
                End If
                Call supVoltaCampo(CObj(Me.txtNMArquivoIntegracao))
                Exit Sub
            End If
        End If

        '----> Liberação do arquivo
        Call VB6FileMethods.FileClose6(glfNumeroArquivo)

        glbArqIntegracaoAberto = 0

        '----> Habilitando o botão gera
        Me.sbbButtonBar.Buttons("Gera").Enabled = True

        ' Focus moves to the button bar so the now-enabled Gera button is next.
        Call supVoltaCampo((sbbButtonBar))

    End Sub

    Public Sub txtNrAgenciaControle_Leave()

        Try

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            Call supValidaCampo(CObj(Me.txtNrAgenciaControle))

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The TN account is validated only when it is in use (payment form other than index 1). Focus
    ''' then jumps to the scope combo on the second tab.
    ''' </summary>
    Public Sub txtNrContaTN_Leave()

        Try

            If Me.cboInForma.ListIndex = 1 Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.picPrincipal Then
                Exit Sub
            End If

            If Not supValidaCampo(CObj(Me.txtNrContaTN)) Then
                Exit Sub
            End If

            Call supVoltaCampo(cboInGeralEspecifico)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Blocks the tab switch when ValidaTab rejects the current tab's fields, by setting Cancel.
    ''' </summary>
    Public Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try

            If Not ValidaTab(Me.Form, Me.picPrincipal) Then
                Cancel = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

End Class
