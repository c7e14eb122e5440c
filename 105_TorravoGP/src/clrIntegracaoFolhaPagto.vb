' Reads a fixed-width payroll integration text file picked through the drive, directory and file
' list controls and writes each accepted record's amount into MovimentoVariavel for the chosen
' verba and competence month. With the PASEP option it checks the FPSF910 header, finds the
' company and branch, and validates every detail line. Rejected lines are printed on a critique
' report, and unknown or dismissed employees are also written to an FPSF950. file that can then be
' listed with totals. With the PIS option each line is matched by PIS number and written with
' calculation type 9. Form_Load and the Leave handlers prepare and validate the fields and enable
' the Gera button, whose event runs Gera; the glf fields carry counters, totals and file names
' shared by Gera, MontaPasepLinhaHeader and TesteTpCalculo.
Imports System.Text
Imports VBLibrary
Imports VBLibrary.Compatibility
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports SUControls
Imports GP.Comum

Public Class clrIntegracaoFolhaPagto
    Inherits SUControlador
    ''' <summary>
    ''' 80-column buffer for lines of the FPSF950. listing and the PIS critique listing; it is
    ''' refilled with Space(80) before each line so earlier text does not carry over.
    ''' </summary>
    Dim glfLinhaDetalhe As New VB6FixedString(80)
    ''' <summary>
    ''' 132-column buffer for the PASEP critique report lines; supMontaLinha writes up to 130
    ''' characters into it starting at column 1.
    ''' </summary>
    Dim glfLinhaCritica As New VB6FixedString(132)
    ''' <summary>
    ''' Holds the path of FPSF950. at some points and the text of the record being written to it or
    ''' read back from it at others, so its meaning depends on where Gera is.
    ''' </summary>
    Dim glfArquivoCancelado As String = ""
    ''' <summary>
    ''' In PASEP mode it receives the last integrated input line; in PIS mode it first keeps
    ''' unmatched lines and is then reused for the FPSFXXX. path and each line read from it.
    ''' </summary>
    Dim glfArquivoIntegrado As String = ""
    ''' <summary>
    ''' Directory of the selected input file, always ending in a backslash, under which FPSF950. and
    ''' FPSFXXX. are opened; it is only set by Gera in the desktop environment.
    ''' </summary>
    Dim glfDiretorioGeral As String = ""
    ''' <summary>
    ''' Number of lines in FPSF950. counting the header (MontaPasepLinhaHeader sets it to 1); the
    ''' listing prints data rows only while the line number is at most this value, which leaves out
    ''' the trailer.
    ''' </summary>
    Dim glfNrRecord
    ''' <summary>
    ''' Count of detail lines credited, whether or not they were written to the database.
    ''' </summary>
    Dim glfNrRegCreditados
    ''' <summary>
    ''' Count of records written to FPSF950. as cancelled; it is also written into the trailer.
    ''' </summary>
    Dim glfNrRegCancelados
    ''' <summary>
    ''' Count of rejections. Each failed check adds 1 on its own, so a line with a bad matricula, a
    ''' non-numeric PIS and a non-numeric value adds 3.
    ''' </summary>
    Dim glfNrRegNaoConsiderados As Short
    ''' <summary>
    ''' Total of cancelled values in cents, summed from the raw 11-digit value field. For example
    ''' "00000012345" adds 12345, which is printed as 123.45 after the division by 100.
    ''' </summary>
    Dim glfTTMovtoCancelado As Double
    ''' <summary>
    ''' Total of credited values in cents, built the same way as the cancelled total.
    ''' </summary>
    Dim glfTTMovtoIntegrado As Double
    ''' <summary>
    ''' Fourteen characters taken from header positions 23 to 36, zero-formatted. Used to find the
    ''' company, in the FPSF950. header, and as the CGC in the listing.
    ''' </summary>
    Dim glfNrCGCFPFS910 As String
    ''' <summary>
    ''' Four characters taken from header positions 33 to 36 and formatted as "0000".
    ''' </summary>
    Dim glfDtAnoFPFS910 As String
    ''' <summary>
    ''' Calculation type used by the PASEP inserts and updates. It is set only by TesteTpCalculo,
    ''' with 9 as the fallback; the PIS branch uses a fixed 9 instead.
    ''' </summary>
    Dim glfTpCalculo As Short

    ''' <summary>
    ''' Form controls; the public handlers below are named after these controls and their events.
    ''' </summary>
    Public WithEvents cboTipoCalculo As SUControls.ISUComboBox
    Public WithEvents MskCdVerba As SUControls.ISUMask
    Public WithEvents mskNrConvenio As SUControls.ISUMask
    Public WithEvents OptInselecionaPasep As SUControls.ISUOptionButton
    Public WithEvents mskdtMovimento As SUControls.ISUMask
    Public WithEvents chkIntegrar As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents OptInSelecionaPis As SUControls.ISUOptionButton
    Public WithEvents CboNmExtensao As SUControls.ISUComboBox
    Public WithEvents Label4 As SUControls.ISULabel
    Public WithEvents TxtNmArquivo As SUControls.ISUMask
    Public WithEvents File1 As SUControls.SUFileListBox
    Public WithEvents Dir1 As SUControls.SUDirListBox
    Public WithEvents Drive1 As SUControls.SUDriveListBox

    ''' <summary>
    ''' Fills cboTipoCalculo with the descriptions of TipoCalculo codes 9 and 10, sorted by
    ''' description. If the query fails the combo stays cleared; otherwise the first item is
    ''' selected when none is.
    ''' </summary>
    Private Sub carregaTpCalculo()
        Dim rsConsulta As DAORecordset
        Dim sqlSelect As String

        sqlSelect = "SELECT * FROM TipoCalculo " &
                    " WHERE cdTipoCalculo = 9 OR cdTipoCalculo = 10 " &
                    " ORDER BY dstipocalculo"

        Me.cboTipoCalculo.Clear()
        ' supCreateRecordset reports failure through its return value and gives the recordset back
        ' in its last argument.
        If Not supCreateRecordset(sqlSelect, 0, glbDatabase, glbDataBaseODBC, DBOpenSnapshot, glbPlataforma, rsConsulta) Then
            Exit Sub
        End If
        While rsConsulta.EOF = False
            Me.cboTipoCalculo.AddItem(rsConsulta("dsTipoCalculo").Value, -1)
            rsConsulta.MoveNext()
        End While
        rsConsulta.Close()
        If Me.cboTipoCalculo.ListIndex = -1 Then Me.cboTipoCalculo.ListIndex = 0
    End Sub

    ''' <summary>
    ''' Runs the integration for whichever option is selected. It validates the inputs, opens the
    ''' file on channel 1, and processes it inside a transaction that is committed at SaiSub10.
    ''' Database failures roll back and jump to Sai, and runtime errors go to Erro_Update.
    ''' </summary>
    Private Sub Gera()
        Dim rsEmpresa As DAORecordset
        Dim rsfilial As DAORecordset
        Dim rsEndereco As DAORecordset
        Dim rsFuncionario As DAORecordset
        Dim rsMovimentoVariavel As DAORecordset

        On Error GoTo Erro_Update

        Dim PosicaoIni As Short
        Dim incEstado As String = ""
        Dim IdPasep As Boolean
        Dim nmArquivo As String = ""
        Dim sqlSelect As New System.Text.StringBuilder

        'verifica se Verba nao esta vazia
        If Val(MskCdVerba.Text) = 0 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            Call supVoltaCampo(MskCdVerba)
            Exit Sub
        End If

        If supCampoPreenchido(mskNrConvenio) = False Then
            Exit Sub
        End If

        ' In PASEP mode the payment month must be present; the check compares the field's text
        ' with "0".
        If OptInselecionaPasep.Value = True And mskdtMovimento.Text = "0" Then
            Call supSMsgBox("Mês/Ano do Salário Mínimo para Pagamento deve ser informado.", 48)
            Exit Sub
        End If

        'monta nome do arquivo de origem
        If supAmbienteDesktop() Then
            If Me.File1.FileName = "" Then
                Call supSMsgBox("Nome do arquivo deve ser selecionado.", 48)
                Exit Sub
            Else
                ' Adds a backslash only when it is missing, so "C:\dados" becomes "C:\dados\" and
                ' "C:\" stays as it is.
                Me.glfDiretorioGeral = Me.Dir1.Path & If(Right(Me.Dir1.Path, 1) = "\", "", "\")
                nmArquivo = Me.glfDiretorioGeral & Me.File1.FileName
            End If

        End If

        FileOpen6(1, nmArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If EOF6(1) = False Then
            incEstado = FileLineInput6(1)

            ' A first line longer than 1000 characters is taken to mean the file has no DOS line
            ' breaks, and the run stops before any transaction starts.
            If Len6(incEstado) > 1000 Then
                Call supSMsgBox("Arquivo INDICADO não é padrão DOS.", 48)
                Exit Sub
            End If
        End If
        Screen6.MousePointer = vbHourglass

        Dim ValMatricula As String = ""
        Dim ValMatriculaPosIni As String = ""
        Dim Posicao As Short
        Dim Ttge As Short
        Dim incMatricula As String = ""
        Dim incSubContrato As String = ""

        ' PASEP branch: validates each line, posts valid values and sends unknown or dismissed
        ' employees to FPSF950.
        If OptInselecionaPasep.Value = True Then
            'cria arquivo de saida com dados da linha 2
            Me.glfArquivoCancelado = Me.glfDiretorioGeral & "FPSF950."
            On Error Resume Next
            FileOpen6(2, Me.glfArquivoCancelado, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            'inicializa contador de linhas do arquivo
            supBeginTrans()
            PosicaoIni = 0
            Me.glfTTMovtoCancelado = 0
            Me.glfTTMovtoIntegrado = 0
            Me.glfNrRegCreditados = 0
            Me.glfNrRegCancelados = 0
            Me.glfNrRegNaoConsiderados = 0
            Me.glfNrRecord = 0

            ' Sets up the PASEP critique report; its page header carries the company name, the
            ' reference month and the column titles that the critique lines below line up with.
            Call supParametrosConfiguracaoRelatorio("C", 0, "PASEP@@@.rel", -1, -1, 1)
            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Crítica na integração PASEP @><@" & Format6(glbDtRef, "mm/yyyy") & "@><@Ocorrência                     Num. do PIS/PASEP    Sequência          Matrícula    Nome@>", Nothing) Then

                ' PosicaoIni is the 1-based number of the current line, printed in critique
                ' messages as e.g. "Linha 00005".
                While EOF6(1) = False

                    IdPasep = False

                    PosicaoIni = PosicaoIni + 1

                    'verifica se e o header
                    If PosicaoIni = 1 Then
                        'verifca se é arquivo do Pasep
                        If UCase("fpsf910") <> UCase(Mid(incEstado, 8, 7)) Then
                            Call supSMsgBox("O arquivo selecionado não confere com layout de entrada.", 48)
                            FileClose6(1, 2)
                            Screen6.MousePointer = vbDefault
                            glbRelatorioCancelado = True
                            supFinalizaRelatorio(Nothing)
                            GoTo SaiSub10
                        End If

                        ' The CGC is taken from the header and used to find the company by
                        ' NrInscricao. Its branch record stays open in rsfilial because the later
                        ' listing reads NmFilial and cdFilial from it.
                        Me.glfNrCGCFPFS910 = Format6(Mid(incEstado, 23, 14), "00000000000000")
                        Me.glfDtAnoFPFS910 = Format6(Mid(incEstado, 33, 4), "0000")

                        sqlSelect.Clear()
                        sqlSelect.Append("SELECT *")
                        sqlSelect.AppendLine(" FROM Empresa ")
                        sqlSelect.AppendLine(String.Format(" WHERE NrInscricao = {0}", Val(glfNrCGCFPFS910)))
                        If Not supCreateRecordset(sqlSelect.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOpenSnapshot, glbPlataforma, rsEmpresa) Then Exit Sub

                        If rsEmpresa.EOF = False Then
                            sqlSelect.Clear()
                            sqlSelect.Append("SELECT *")
                            sqlSelect.AppendLine(" FROM Filial")
                            sqlSelect.AppendLine(String.Format(" WHERE CdFilial = {0}", rsEmpresa("cdFilial").Value))
                            If Not supCreateRecordset(sqlSelect.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOpenSnapshot, glbPlataforma, rsfilial) Then Exit Sub

                            If rsfilial.EOF Then
                                rsfilial.Close()
                                Call supSMsgBox("Filial não encontrada.", 48)
                                supFinalizaRelatorio(Nothing)
                                Exit Sub
                            End If
                        Else
                            Call supSMsgBox("Empresa não encontrada.", 48)
                            supFinalizaRelatorio(Nothing)
                            Exit Sub
                        End If
                        rsEmpresa.Close()

                    End If

                    'se o detalhe do arquivo
                    If PosicaoIni > 1 And Val(Mid(incEstado, 1, 1)) = 2 Then
                        incMatricula = ""
                        incSubContrato = ""
                        Posicao = 0
                        ValMatricula = ""
                        'valida matricula

                        If Trim(Mid(incEstado, 8, 15)) <> "" Then
                            ValMatricula = Trim(Mid(incEstado, 8, 15))

                            If Len6(ValMatricula) >= 3 Then
                                ' With a slash, the part before it may have no hyphen, or only one
                                ' right before its last character. The part after the slash must
                                ' be 1 or 2 characters: "12345-6/01" gives "12345-6" and "01".
                                Posicao = InStr(1, ValMatricula, "/")
                                If Posicao > 0 Then
                                    ValMatriculaPosIni = Left(ValMatricula, Posicao - 1)
                                    'tira o caracter separador

                                    Ttge = InStr(1, ValMatriculaPosIni, "-")
                                    If Ttge = Len6(ValMatriculaPosIni) - 1 Or Ttge = 0 Then
                                        If (Len6(ValMatricula) <= Posicao + 2) And (Len6(ValMatricula) > Posicao) Then
                                            incMatricula = Left(ValMatricula, Posicao - 1)
                                            incSubContrato = Right(ValMatricula, Len6(ValMatricula) - Posicao)
                                        Else
                                            Me.glfNrRegNaoConsiderados += 1
                                            Me.glfLinhaCritica.Value = "Linha " & Format6(PosicaoIni, "00000") & "  -  Matrícula com formato incorreto no arquivo"
                                            supMontaLinha(Me.glfLinhaCritica, Me.glfLinhaCritica.Value, 130, "E", 1)
                                            supImprimeLinha(Me.glfLinhaCritica.Value, "")
                                            IdPasep = True
                                        End If
                                    Else
                                        Me.glfNrRegNaoConsiderados += 1
                                        Me.glfLinhaCritica.Value = ""
                                        Me.glfLinhaCritica.Value = "Linha " & Format6(PosicaoIni, "00000") & "  -  Matrícula com formato incorreto no arquivo"
                                        supMontaLinha(Me.glfLinhaCritica, Me.glfLinhaCritica.Value, 130, "E", 1)
                                        supImprimeLinha(Me.glfLinhaCritica.Value, "")
                                        IdPasep = True
                                    End If
                                Else
                                    ' Without a slash, a hyphen must be followed by 2 or 3
                                    ' characters. The matricula keeps one character after the
                                    ' hyphen and the rest is the sequence: "12345-601" gives
                                    ' "12345-6" and "01", and "12345-61" gives "12345-6" and "1".
                                    ValMatriculaPosIni = ValMatricula
                                    Ttge = InStr(1, ValMatriculaPosIni, "-")
                                    If Len6(ValMatriculaPosIni) - Ttge = 2 Or Len6(ValMatriculaPosIni) - Ttge = 3 Then
                                        If ((Len6(ValMatricula) <= Ttge + 2) Or (Len6(ValMatricula) <= Ttge + 3)) And Len6(ValMatricula) > Ttge Then
                                            incMatricula = Left(ValMatriculaPosIni, Ttge + 1)
                                            If Len6(ValMatriculaPosIni) - Ttge = 2 Then
                                                incSubContrato = Right(ValMatriculaPosIni, 1)
                                            Else
                                                incSubContrato = Right(ValMatriculaPosIni, 2)
                                            End If
                                        Else
                                            Me.glfNrRegNaoConsiderados += 1
                                            Me.glfLinhaCritica.Value = "Linha " & Format6(PosicaoIni, "00000") & "  -  Matrícula com formato incorreto no arquivo"
                                            supMontaLinha(Me.glfLinhaCritica, Me.glfLinhaCritica.Value, 130, "E", 1)
                                            supImprimeLinha(Me.glfLinhaCritica.Value, "")
                                            IdPasep = True
                                        End If

                                    ElseIf Ttge = 0 Then
                                        incMatricula = Left(ValMatricula, Len6(ValMatricula) - 2)
                                        incSubContrato = Right(ValMatricula, 2)
                                    Else
                                        Me.glfNrRegNaoConsiderados += 1
                                        Me.glfLinhaCritica.Value = ""
                                        Me.glfLinhaCritica.Value = "Linha " & Format6(PosicaoIni, "00000") & "  -  Matrícula com formato incorreto no arquivo"
                                        supMontaLinha(Me.glfLinhaCritica, Me.glfLinhaCritica.Value, 130, "E", 1)
                                        supImprimeLinha(Me.glfLinhaCritica.Value, "")
                                        IdPasep = True
                                    End If
                                End If

                                Posicao = 0
                                ' Removes the hyphen by joining both sides, so "12345-6" becomes
                                ' "123456" before Val is applied in the query.
                                Posicao = InStr(1, incMatricula, "-")
                                If Posicao > 0 Then
                                    incMatricula = Left(incMatricula, Posicao - 1) & Right(incMatricula, Len6(incMatricula) - Posicao)
                                End If

                                Posicao = 0
                                ' Keeps only what follows a hyphen in the sequence part.
                                Posicao = InStr(1, incSubContrato, "-")
                                If Posicao > 0 Then
                                    incSubContrato = Right(incSubContrato, Len6(incSubContrato) - Posicao)
                                End If
                            Else
                                ' A trimmed matricula shorter than 3 characters is rejected.
                                Me.glfNrRegNaoConsiderados += 1
                                Me.glfLinhaCritica.Value = ""
                                Me.glfLinhaCritica.Value = "Linha " & Format6(PosicaoIni, "00000") & "  -  Matrícula com formato incorreto no arquivo"
                                supMontaLinha(Me.glfLinhaCritica, Me.glfLinhaCritica.Value, 130, "E", 1)
                                supImprimeLinha(Me.glfLinhaCritica.Value, "")
                                IdPasep = True
                            End If
                        Else
                            Me.glfNrRegNaoConsiderados += 1
                            Me.glfLinhaCritica.Value = "Linha " & Format6(PosicaoIni, "00000") & "  -  Matrícula e Sequência da Matrícula não informada no arquivo"
                            supMontaLinha(Me.glfLinhaCritica, Me.glfLinhaCritica.Value, 130, "E", 1)
                            supImprimeLinha(Me.glfLinhaCritica.Value, "")
                            IdPasep = True
                        End If

                        ' PIS is positions 23 to 33 and must be numeric. This check and the value
                        ' check below both run even after a matricula error, so each can log its
                        ' own critique line.
                        If Not IsNumeric6(Mid(incEstado, 23, 11)) Then
                            Me.glfNrRegNaoConsiderados += 1
                            Me.glfLinhaCritica.Value = "Linha " & Format6(PosicaoIni, "00000") & "  -  Número do PIS não informado no arquivo"
                            supMontaLinha(Me.glfLinhaCritica, Me.glfLinhaCritica.Value, 130, "E", 1)
                            supImprimeLinha(Me.glfLinhaCritica.Value, "")
                            IdPasep = True
                        End If

                        ' Value is positions 107 to 117: 9 integer digits and 2 decimal digits, in
                        ' cents.
                        If Not IsNumeric6(Mid(incEstado, 107, 11)) Then
                            Me.glfNrRegNaoConsiderados += 1
                            Me.glfLinhaCritica.Value = "Linha " & Format6(PosicaoIni, "00000") & "  -  Valor não informado no arquivo"
                            supMontaLinha(Me.glfLinhaCritica, Me.glfLinhaCritica.Value, 130, "E", 1)
                            supImprimeLinha(Me.glfLinhaCritica.Value, "")
                            IdPasep = True
                        End If
                        ' Any failed check skips the database work for this line.
                        If IdPasep Then GoTo SaiWhile

                        ' The employee is looked up first by matricula and contract sequence, then
                        ' by the zero-padded 11-digit PIS if that finds nothing.
                        sqlSelect.Clear()
                        sqlSelect.Append("SELECT TOP 1 * FROM Funcionario, Pessoa")
                        sqlSelect.AppendLine(" WHERE funcionario.CdPessoa = Pessoa.CdPessoa")
                        sqlSelect.Append(String.Format(" AND funcionario.cdMatricula = {0}", Val(incMatricula)))
                        sqlSelect.Append(String.Format(" AND funcionario.sqContrato = {0}", Val(incSubContrato)))
                        If Not supCreateRecordset(sqlSelect.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOpenSnapshot, glbPlataforma, rsFuncionario) Then Exit Sub

                        If rsFuncionario.EOF Then
                            rsFuncionario.Close()
                            sqlSelect.Clear()
                            sqlSelect.Append("SELECT TOP 1 * FROM Funcionario, Pessoa")
                            sqlSelect.AppendLine(" WHERE funcionario.CdPessoa = Pessoa.CdPessoa")
                            sqlSelect.Append(String.Format(" AND Pessoa.NrPis = {0}", Format6(Mid(incEstado, 23, 11), "00000000000")))
                            If Not supCreateRecordset(sqlSelect.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOpenSnapshot, glbPlataforma, rsFuncionario) Then Exit Sub
                        End If

                        ' No employee found: the line becomes a cancelled record. The record is
                        ' "2", then the PIS in positions 2 to 12, the matricula field in positions
                        ' 13 to 27, then 15 spaces. Its value goes to the cancelled total, and a
                        ' critique line is printed without matricula or name.
                        If rsFuncionario.EOF Then
                            If LOF6(2) = 0 Then
                                MontaPasepLinhaHeader()
                            End If

                            Me.glfArquivoCancelado = "2"
                            Me.glfArquivoCancelado = Me.glfArquivoCancelado & Format6(Mid(incEstado, 23, 11), "00000000000")
                            Me.glfArquivoCancelado = Me.glfArquivoCancelado & Format6(Mid(incEstado, 8, 15), "000000000000000")
                            Me.glfArquivoCancelado = Me.glfArquivoCancelado & Space(15)
                            Me.glfTTMovtoCancelado = Me.glfTTMovtoCancelado + Format6(Mid(incEstado, 107, 11), "00000000000")
                            FilePrintLine6(2, Me.glfArquivoCancelado)
                            Me.glfNrRegCancelados += 1
                            Me.glfNrRecord += 1

                            Me.glfLinhaCritica.Value = ""
                            supMontaLinha(Me.glfLinhaCritica, "Pessoa não cadastrada          " & Format6(Mid(incEstado, 23, 11), "00000000000") & "          " & Format6(Mid(incEstado, 2, 6), "000000"), 130, "E", 1)
                            supImprimeLinha(Me.glfLinhaCritica.Value, "")
                            GoTo SaiWhile

                        ElseIf rsFuncionario("dtRescisao").Value > 0 Or rsFuncionario("dtAvisoPrevio").Value > 0 Then
                            If LOF6(2) = 0 Then
                                MontaPasepLinhaHeader()
                            End If

                            Me.glfArquivoCancelado = "2"
                            Me.glfArquivoCancelado = Me.glfArquivoCancelado & Format6(Mid(incEstado, 23, 11), "00000000000")

                            Me.glfArquivoCancelado = Me.glfArquivoCancelado & Format6(Mid(incEstado, 8, 15), "000000000000000")
                            Me.glfArquivoCancelado = Me.glfArquivoCancelado & Space(15)
                            Me.glfTTMovtoCancelado = Me.glfTTMovtoCancelado + Format6(Mid(incEstado, 107, 11), "00000000000")
                            FilePrintLine6(2, Me.glfArquivoCancelado)
                            Me.glfNrRegCancelados += 1
                            Me.glfNrRecord += 1

                            Me.glfLinhaCritica.Value = ""
                            supMontaLinha(Me.glfLinhaCritica, ("Funcionário demitido           " & Format6(Mid(incEstado, 23, 11), "00000000000") & "          " & Format6(Mid(incEstado, 2, 6), "000000") & "             " &
                                                                  Format6(rsFuncionario("cdMatricula").Value, "0000000") & " " & Format6(rsFuncionario("sqContrato").Value, "00") & "    " & rsFuncionario("nmFuncionario").Value), 130, "E", 1)
                            supImprimeLinha(Me.glfLinhaCritica.Value, "")
                            GoTo SaiWhile

                        ElseIf Val(Mid(incEstado, 107, 11)) = 0 Then

                            Me.glfNrRegNaoConsiderados += 1
                            Me.glfLinhaCritica.Value = ""
                            supMontaLinha(Me.glfLinhaCritica, ("Valor integração zerado        " & Format6(Mid(incEstado, 23, 11), "00000000000") & "          " & Format6(Mid(incEstado, 2, 6), "000000") & "             " &
                                                                  Format6(rsFuncionario("cdMatricula").Value, "0000000") & " " & Format6(rsFuncionario("sqContrato").Value, "00") & "    " & rsFuncionario("nmFuncionario").Value), 130, "E", 1)
                            supImprimeLinha(Me.glfLinhaCritica.Value, "")
                            GoTo SaiWhile

                        ElseIf Val(Mid(incEstado, 86, 1)) = 0 Then

                            Me.glfNrRegNaoConsiderados += 1
                            Me.glfLinhaCritica.Value = ""
                            supMontaLinha(Me.glfLinhaCritica, ("Informação rejeitada pelo Banco" & Format6(Mid(incEstado, 23, 11), "00000000000") & "          " & Format6(Mid(incEstado, 2, 6), "000000") & "             " &
                                                                  Format6(rsFuncionario("cdMatricula").Value, "0000000") & " " & Format6(rsFuncionario("sqContrato").Value, "00") & "    " & rsFuncionario("nmFuncionario").Value), 130, "E", 1)
                            supImprimeLinha(Me.glfLinhaCritica.Value, "")

                            GoTo SaiWhile

                        Else

                            ' When chkIntegrar is checked, the value is posted as an upsert. The
                            ' key is matricula, contract, glfTpCalculo, SqHabilitacao 1,
                            ' SqIntegracao 1, verba, InRetificacao "B", SqMovimento 0 and the
                            ' first day of the chosen month.
                            If Me.chkIntegrar.Value = 1 Then
                                ' Inclui Movimento Variavel
                                sqlSelect.Clear()
                                sqlSelect.Append("SELECT * FROM movimentovariavel")
                                sqlSelect.AppendLine(String.Format(" WHERE CdMatricula = {0} AND ", rsFuncionario("cdMatricula").Value))
                                sqlSelect.Append(String.Format("SqContrato = {0} AND TpCalculo = {1} AND SqHabilitacao = 1 AND ", rsFuncionario("sqContrato").Value, glfTpCalculo))
                                sqlSelect.Append(String.Format("SqIntegracao = 1 AND CdVerba = {0} AND InRetificacao = ""B"" AND ", Val(MskCdVerba.Text)))
                                ' The month/year text gets "01/" in front and is reformatted as
                                ' month/day/year inside # delimiters to build the date literal.
                                sqlSelect.Append(String.Format("SqMovimento = 0 AND DtCompetencia = #{0}#", Format6(String.Format("01/{0}", mskdtMovimento.FormattedText), "mm/dd/yyyy")))
                                If Not supCreateRecordset(sqlSelect.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOpenSnapshot, glbPlataforma, rsMovimentoVariavel) Then
                                    supRollback()
                                    GoTo Sai
                                End If

                                If rsMovimentoVariavel.EOF Then
                                    sqlSelect.Clear()
                                    sqlSelect.Append("INSERT INTO MovimentoVariavel (")
                                    sqlSelect.AppendLine("  CdMatricula,")
                                    sqlSelect.AppendLine("  sqContrato,")
                                    sqlSelect.AppendLine("  TpCalculo,")
                                    sqlSelect.AppendLine("  sqHabilitacao,")
                                    sqlSelect.AppendLine("  SqIntegracao,")
                                    sqlSelect.AppendLine("  cdverba,")
                                    sqlSelect.AppendLine("  inRetificacao,")
                                    sqlSelect.AppendLine("  SqMovimento,")
                                    sqlSelect.AppendLine("  DtCompetencia,")
                                    sqlSelect.AppendLine("  vlMovimento)")
                                    sqlSelect.AppendLine(" VALUES (")
                                    sqlSelect.AppendLine(String.Format("  {0},", rsFuncionario("cdMatricula").Value))
                                    sqlSelect.AppendLine(String.Format("  {0},", rsFuncionario("sqContrato").Value))
                                    sqlSelect.AppendLine(String.Format("  {0},", glfTpCalculo))
                                    sqlSelect.AppendLine("  1,")
                                    sqlSelect.AppendLine("  1,")
                                    sqlSelect.AppendLine(String.Format("  {0},", Val(MskCdVerba.Text)))
                                    sqlSelect.AppendLine(String.Format("  ""{0}"",", supDuplicaAspas("B")))
                                    sqlSelect.AppendLine("  0,")
                                    sqlSelect.AppendLine(String.Format("  #{0}#,", Format6(CDate6(String.Format("01/{0}", mskdtMovimento.FormattedText)), "mm/dd/yyyy")))
                                    ' The amount string is the 9 integer digits, a comma, and the
                                    ' 2 decimals. For example "00000012345" becomes "000000123,45"
                                    ' before supConverteNumeroFormatoAmericano.
                                    sqlSelect.AppendLine(String.Format("  {0}", supConverteNumeroFormatoAmericano(Format6(Mid(incEstado, 107, 9), "000000000") & "," & Format6(Mid(incEstado, 116, 2), "00"))))
                                    Me.glfTTMovtoIntegrado = Me.glfTTMovtoIntegrado + Format6(Mid(incEstado, 107, 11), "00000000000")
                                    sqlSelect.AppendLine(" )")
                                Else
                                    sqlSelect.Clear()
                                    sqlSelect.Append("UPDATE MovimentoVariavel SET ")
                                    sqlSelect.Append(String.Format(" vlMovimento = {0}", supConverteNumeroFormatoAmericano(Format6(Mid(incEstado, 107, 9), "000000000") & "," & Format6(Mid(incEstado, 116, 2), "00"))))
                                    Me.glfTTMovtoIntegrado = Me.glfTTMovtoIntegrado + Format6(Mid(incEstado, 107, 11), "00000000000")
                                    sqlSelect.AppendLine(String.Format(" WHERE CdMatricula = {0}", rsFuncionario("cdMatricula").Value))
                                    sqlSelect.Append(String.Format(" AND SqContrato = {0}", rsFuncionario("sqContrato").Value))
                                    sqlSelect.Append(String.Format(" AND TpCalculo = {0}", glfTpCalculo))
                                    sqlSelect.Append(" AND sqHabilitacao = 1")
                                    sqlSelect.Append(" AND SqIntegracao = 1")
                                    sqlSelect.Append(String.Format(" AND CdVerba = {0}", Val(MskCdVerba.Text)))
                                    sqlSelect.Append(" AND InRetificacao = ""B""")
                                    sqlSelect.Append(" AND SqMovimento = 0")
                                    sqlSelect.Append(String.Format(" AND DtCompetencia = #{0}#", Format6(String.Format("01/{0}", mskdtMovimento.FormattedText), "mm/dd/yyyy")))
                                End If
                                rsMovimentoVariavel.Close()

                                ' Runs the INSERT or UPDATE. On failure the whole run is rolled
                                ' back and the jump to Sai skips the commit.
                                If Not supCreateRecordset(sqlSelect.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Executar, glbPlataforma) Then
                                    supRollback()
                                    GoTo Sai
                                End If

                                rsFuncionario.Close()
                                'move linha valida
                                Me.glfArquivoIntegrado = incEstado

                            Else

                                ' With integration unchecked the line is only counted and
                                ' totalled; nothing is written.
                                Me.glfTTMovtoIntegrado = Me.glfTTMovtoIntegrado + Format6(Mid(incEstado, 107, 11), "00000000000")
                            End If
                            Me.glfNrRegCreditados += 1

                        End If
                    End If
' Every skipped record comes here to read the next line. Because the read follows the processing,
' the loop ends as soon as the last line has been read, and that final line, the trailer in a
' well-formed file, is not processed.
SaiWhile:           incEstado = FileLineInput6(1)
                End While

                'escreve ultima linha
                If LOF6(2) > 0 Then

                    Me.glfArquivoCancelado = "9"
                    Me.glfArquivoCancelado = Me.glfArquivoCancelado & Format6(Me.glfNrRegCancelados, "000000")
                    Me.glfArquivoCancelado = Me.glfArquivoCancelado & Space(35)
                    FilePrintLine6(2, Me.glfArquivoCancelado)
                End If

                FileClose6(1)

                ' The completion message appears only when at least one line was credited.
                If Me.glfNrRegCreditados > 0 Then
                    Call supSMsgBox("Processo de Integração concluído.", 64)
                End If

                supFinalizaRelatorio(Nothing)
                FileClose6(2)

                ' FPSF950. is reopened for reading; a non-empty file means there are cancelled
                ' records to list.
                Me.glfArquivoCancelado = Me.glfDiretorioGeral & "FPSF950."

                FileOpen6(2, Me.glfArquivoCancelado, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                If LOF6(2) > 0 Then
                    ' 36 asks a Yes/No question and 6 is the Yes answer, following the standard
                    ' message box codes.
                    If supFMsgBox("Integração do PASEP OK " & Chr(13) & Chr(13) &
                                      "Há críticas em FPSF950., deseja listar ?", 36, 0) = 6 Then    'sim

                        'nro de linhas por page
                        PosicaoIni = 0

                        Me.glfLinhaDetalhe.Value = Space(80)
                        If supInicializaRelatorio(135, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy") & "@>", Nothing) = False Then
                        Else

                            ' The listing header shows the CGC with mask "00,000,000/0000-00", the
                            ' branch name, and the branch address from Enderecofilial.
                            supMontaLinha(Me.glfLinhaDetalhe, "CGC/MF -", 9, "E", 1)
                            supMontaLinha(Me.glfLinhaDetalhe, Format6(Me.glfNrCGCFPFS910, "00,000,000/0000-00"), 20, "E", 10)
                            supMontaLinha(Me.glfLinhaDetalhe, rsfilial("NmFilial").Value, 40, "E", 33)
                            supImprimeLinha(Me.glfLinhaDetalhe.Value, "")


                            'monta espaco para endereco
                            Me.glfLinhaDetalhe.Value = Space(80)
                            'Le a tabela de Enderecofilial para obter o endereço
                            sqlSelect.Clear()
                            sqlSelect.Append("SELECT * FROM Enderecofilial")
                            sqlSelect.AppendLine(String.Format(" WHERE CdFilial = {0}", rsfilial("cdFilial").Value))
                            If Not supCreateRecordset(sqlSelect.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOpenSnapshot, glbPlataforma, rsEndereco) Then
                                Exit Sub
                            End If

                            If rsEndereco.EOF = False Then
                                supMontaLinha(Me.glfLinhaDetalhe, rsEndereco("DsEndereco").Value, 40, "E", 33)
                                supImprimeLinha(Me.glfLinhaDetalhe.Value, "")
                            End If
                            rsfilial.Close()
                            rsEndereco.Close()

                            supImprimeLinha(String6(80, "-"), "")
                            supImprimeLinha(String6(80, "-"), "")

                            While EOF6(2) = False

                                Me.glfArquivoCancelado = FileLineInput6(2)

                                Me.glfLinhaDetalhe.Value = Space(80)
                                PosicaoIni = PosicaoIni + 1

                                If PosicaoIni = 1 Then
                                    supMontaLinha(Me.glfLinhaDetalhe, "INSCRIÇÃO", 9, "E", 1)
                                    supMontaLinha(Me.glfLinhaDetalhe, "MATRICULA", 9, "D", 20)
                                    supImprimeLinha(Me.glfLinhaDetalhe.Value, "")
                                ElseIf PosicaoIni <= Me.glfNrRecord Then
                                    ' Reads the PIS from positions 2 to 12 of a cancelled record.
                                    ' The matricula shown is positions 19 to 25, the last digits
                                    ' of the 15-character field, and the sequence is positions 26
                                    ' and 27.
                                    supMontaLinha(Me.glfLinhaDetalhe, Format6(Mid(Me.glfArquivoCancelado, 2, 11), "##########0"), 11, "D", 1)
                                    supMontaLinha(Me.glfLinhaDetalhe, Format6(Mid(Me.glfArquivoCancelado, 19, 7), "######/0") & "-" & Format6(Mid(Me.glfArquivoCancelado, 26, 2), "00"), 11, "D", 20)
                                    supImprimeLinha(Me.glfLinhaDetalhe.Value, "")

                                End If
                            End While

                            supImprimeLinha(String6(80, "-"), "")
                            supImprimeLinha(String6(80, "-"), "")

                            Me.glfLinhaDetalhe.Value = Space(80)
                            supMontaLinha(Me.glfLinhaDetalhe, "QTDE", 4, "D", 50)
                            supMontaLinha(Me.glfLinhaDetalhe, "VALOR", 5, "D", 72)
                            supImprimeLinha(Me.glfLinhaDetalhe.Value, "")

                            Me.glfLinhaDetalhe.Value = Space(80)
                            supMontaLinha(Me.glfLinhaDetalhe, "TOTAL ENVIADO PELO PASEP", 40, "E", 1)
                            ' Total sent is credited plus cancelled plus not considered; the value
                            ' is both cent totals divided by 100.
                            supMontaLinha(Me.glfLinhaDetalhe, Format6((Me.glfNrRegCreditados + Me.glfNrRegCancelados + Me.glfNrRegNaoConsiderados), "#,###,##0"), 9, "D", 45)
                            supMontaLinha(Me.glfLinhaDetalhe, Format6((Me.glfTTMovtoCancelado + Me.glfTTMovtoIntegrado) / 100, "###,###,##0.00"), 17, "D", 60)
                            supImprimeLinha(Me.glfLinhaDetalhe.Value, "")

                            supMontaLinha(Me.glfLinhaDetalhe, "TOTAL NAO CONSIDERADO", 40, "E", 1)
                            supMontaLinha(Me.glfLinhaDetalhe, Format6(Me.glfNrRegNaoConsiderados, "#,###,##0"), 9, "D", 45)
                            ' Not-considered lines are reported with a zero value, since their
                            ' amounts were never added to either total.
                            supMontaLinha(Me.glfLinhaDetalhe, Format6(0, "###,###,##0.00"), 17, "D", 60)
                            supImprimeLinha(Me.glfLinhaDetalhe.Value, "")

                            supMontaLinha(Me.glfLinhaDetalhe, "TOTAL A SER CANCELADO", 40, "E", 1)
                            supMontaLinha(Me.glfLinhaDetalhe, Format6(Me.glfNrRegCancelados, "#,###,##0"), 9, "D", 45)
                            supMontaLinha(Me.glfLinhaDetalhe, Format6(Me.glfTTMovtoCancelado / 100, "###,###,##0.00"), 17, "D", 60)
                            supImprimeLinha(Me.glfLinhaDetalhe.Value, "")

                            supMontaLinha(Me.glfLinhaDetalhe, "TOTAL A SER INTEGRADO NA FOLHA", 36, "E", 1)
                            supMontaLinha(Me.glfLinhaDetalhe, Format6(Me.glfNrRegCreditados, "#,###,##0"), 9, "D", 45)
                            supMontaLinha(Me.glfLinhaDetalhe, Format6(Me.glfTTMovtoIntegrado / 100, "###,###,##0.00"), 17, "D", 60)
                            supImprimeLinha(Me.glfLinhaDetalhe.Value, "")
                            supImprimeLinha(String6(80, "-"), "")
                            supImprimeLinha(String6(80, "-"), "")
                        End If
                    Else
                        GoTo FechaArquivos
                    End If
                Else
                    GoTo FechaArquivos
                End If
            End If
            ' Closes the second report. FechaArquivos is reached directly when no listing is
            ' wanted or FPSF950. is empty.
            supFinalizaRelatorio(Nothing)
FechaArquivos:
            FileClose6(2)
            FileClose6(1)

            ' Records the run in the update log with the verba and payment month.
            supLogAtualizacao(sbbButtonBar.Menu, "INC INTEGRAÇÃOFOLHAPAGAMENTO-PIS;Verba:" & MskCdVerba.Text & ";Data Pgto:" & mskdtMovimento.Text)

        ElseIf OptInSelecionaPis.Value = True Then
            supBeginTrans()

            'inicializa contador de linhas do arquivo
            PosicaoIni = 0
            Me.glfTTMovtoCancelado = 0
            Me.glfTTMovtoIntegrado = 0
            Me.glfNrRegCreditados = 0
            Me.glfNrRecord = 0
            While EOF6(1) = False
                ' Unlike the PASEP loop, this one reads before processing, so the line read before
                ' the loop is replaced before it is used.
                incEstado = FileLineInput6(1)
                PosicaoIni = PosicaoIni + 1
                sqlSelect.Clear()
                sqlSelect.Append("SELECT Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.Nmfuncionario")
                sqlSelect.AppendLine(" FROM Pessoa, Funcionario")
                sqlSelect.AppendLine(" WHERE Pessoa.CdPessoa = Funcionario.CdPessoa")
                sqlSelect.Append(String.Format("  AND Pessoa.NrPis = {0}", Val(Mid(incEstado, 27, 11))))
                If Not supCreateRecordset(sqlSelect.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOpenSnapshot, glbPlataforma, rsFuncionario) Then
                    Exit Sub
                End If

                If rsFuncionario.EOF = False Then
                    sqlSelect.Clear()
                    sqlSelect.Append("SELECT * FROM movimentovariavel")
                    sqlSelect.Append(String.Format(" WHERE CdMatricula = {0} AND ", rsFuncionario("cdMatricula").Value))
                    ' The existing-row test uses a fixed TpCalculo 9, not the combo selection.
                    sqlSelect.Append(String.Format("SqContrato = {0} AND TpCalculo = 9 AND SqHabilitacao = 1 AND ", rsFuncionario("sqContrato").Value))
                    sqlSelect.Append(String.Format("SqIntegracao = 1 AND CdVerba = {0} AND InRetificacao = ""B"" AND ", Val(MskCdVerba.Text)))
                    sqlSelect.Append(String.Format("SqMovimento = 0 AND DtCompetencia = #{0}#", Format6(String.Format("01/{0}", mskdtMovimento.FormattedText), "mm/dd/yyyy")))
                    If Not supCreateRecordset(sqlSelect.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOpenSnapshot, glbPlataforma, rsMovimentoVariavel) Then
                        supRollback()
                        GoTo Sai
                    End If
                    ' No existing row means an insert; otherwise the amount of the existing row is
                    ' replaced.
                    If rsMovimentoVariavel.EOF Then
                        sqlSelect.Clear()

                        sqlSelect.Append("INSERT INTO MovimentoVariavel (")
                        sqlSelect.AppendLine("  CdMatricula, ")
                        sqlSelect.AppendLine("  sqContrato, ")
                        sqlSelect.AppendLine("  TpCalculo, ")
                        sqlSelect.AppendLine("  sqHabilitacao, ")
                        sqlSelect.AppendLine("  SqIntegracao, ")
                        sqlSelect.AppendLine("  cdverba, ")
                        sqlSelect.AppendLine("  inRetificacao, ")
                        sqlSelect.AppendLine("  SqMovimento, ")
                        sqlSelect.AppendLine("  DtCompetencia, ")
                        sqlSelect.AppendLine("  vlMovimento) ")
                        sqlSelect.AppendLine(" VALUES (")
                        sqlSelect.AppendLine(String.Format("  {0},", rsFuncionario("cdMatricula").Value))
                        sqlSelect.AppendLine(String.Format("  {0},", rsFuncionario("sqContrato").Value))
                        sqlSelect.AppendLine("  9,")
                        sqlSelect.AppendLine("  1,")
                        sqlSelect.AppendLine("  1,")
                        sqlSelect.AppendLine(String.Format("  {0},", Val(MskCdVerba.Text)))
                        sqlSelect.AppendLine(String.Format("  ""{0}"",", supDuplicaAspas("B")))
                        sqlSelect.AppendLine("  9,")
                        sqlSelect.AppendLine(String.Format("  #{0}#,", Format6(CDate6(String.Format("01/{0}", mskdtMovimento.FormattedText)), "mm/dd/yyyy")))
                        sqlSelect.AppendLine(String.Format("  {0}", supConverteNumeroFormatoAmericano(Format6(Mid(incEstado, 125, 8), "00000000") & "," & Format6(Mid(incEstado, 133, 2), "00"))))
                        sqlSelect.AppendLine(")")

                    Else
                        sqlSelect.Clear()
                        sqlSelect.Append("UPDATE MovimentoVariavel SET ")
                        sqlSelect.Append(String.Format("  vlMovimento = {0}", supConverteNumeroFormatoAmericano(Format6(Mid(incEstado, 125, 8), "00000000") & "," & Format6(Mid(incEstado, 133, 2), "00"))))
                        sqlSelect.AppendLine(" WHERE")
                        sqlSelect.Append(String.Format(" CdMatricula = {0}", rsFuncionario("cdMatricula").Value))
                        sqlSelect.Append(String.Format(" AND SqContrato = {0}", rsFuncionario("sqContrato").Value))
                        sqlSelect.Append(" AND TpCalculo = 9")
                        sqlSelect.Append(" AND sqHabilitacao = 1")
                        sqlSelect.Append(" AND SqIntegracao = 1")
                        sqlSelect.Append(String.Format(" AND CdVerba = {0}", Val(MskCdVerba.Text)))
                        sqlSelect.Append(" AND InRetificacao = ""B""")
                        sqlSelect.Append(" AND SqMovimento = 0")
                        sqlSelect.Append(String.Format(" AND DtCompetencia = #{0}#", Format6(String.Format("01/{0}", mskdtMovimento.FormattedText), "mm/dd/yyyy")))
                    End If
                    rsMovimentoVariavel.Close()

                    ' A failed statement rolls back everything posted in this run and skips the
                    ' commit.
                    If Not supCreateRecordset(sqlSelect.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Executar, glbPlataforma) Then
                        supRollback()
                        GoTo Sai
                    End If

                Else
                    ' A line whose PIS matches no one is kept in glfArquivoIntegrado.
                    glfArquivoIntegrado = incEstado
                End If
                rsFuncionario.Close()

            End While
            FileClose6(1)


            ' FPSFXXX. is read on channel 3 from the same directory; if it is empty the run jumps
            ' to SaiSub10 and skips the log entry.
            Me.glfArquivoIntegrado = Me.glfDiretorioGeral & "FPSFXXX."
            FileOpen6(3, Me.glfArquivoIntegrado, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            If LOF6(3) > 0 Then
                If supFMsgBox("Encontrado inconsistências no Movimento gerado" & Chr(13) & Chr(13) &
                      "Deseja gerar relatório de críticas ?", 36, 0) = 6 Then    'sim
                    'nro de linhas por page
                    PosicaoIni = 0
                    Me.glfLinhaDetalhe.Value = Space(80)
                    If supInicializaRelatorio(136, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy") & "@>", Nothing) = False Then
                    Else

                        While EOF6(3) = False
                            Me.glfArquivoIntegrado = FileLineInput6(3)
                            Me.glfLinhaDetalhe.Value = Space(80)
                            PosicaoIni = PosicaoIni + 1
                            ' Column titles are printed once, before the first data row.
                            If PosicaoIni = 1 Then
                                supMontaLinha(Me.glfLinhaDetalhe, "NOME", 4, "E", 1)
                                supMontaLinha(Me.glfLinhaDetalhe, "NUMERO DO PIS", 14, "D", 35)
                                supMontaLinha(Me.glfLinhaDetalhe, "DT.NASCTO", 9, "E", 55)
                                supMontaLinha(Me.glfLinhaDetalhe, "VALOR", 5, "E", 76)
                                supImprimeLinha(Me.glfLinhaDetalhe.Value, "")
                            End If
                            ' Data rows show the name from positions 60 to 99 in upper case, the
                            ' PIS from 27 to 37, and the birth date from 100 to 107 as dd/mm/yyyy.
                            supMontaLinha(Me.glfLinhaDetalhe, UCase(Trim(Mid(Me.glfArquivoIntegrado, 60, 40))), 30, "E", 1)
                            supMontaLinha(Me.glfLinhaDetalhe, Val(Mid(Me.glfArquivoIntegrado, 27, 11)), 14, "D", 35)
                            supMontaLinha(Me.glfLinhaDetalhe, Mid(Me.glfArquivoIntegrado, 100, 2) & "/" &
                                                              Mid(Me.glfArquivoIntegrado, 102, 2) & "/" &
                                                              Mid(Me.glfArquivoIntegrado, 104, 4), 10, "D", 55)
                            ' The integer part is formatted with grouping and joined to the 2
                            ' decimals with a comma.
                            supMontaLinha(Me.glfLinhaDetalhe, Format6(Mid(Me.glfArquivoIntegrado, 125, 8), "###,##0") & "," & Format6(Mid(Me.glfArquivoIntegrado, 133, 2), "00"), 11, "D", 70)
                            supImprimeLinha(Me.glfLinhaDetalhe.Value, "")

                        End While

                    End If
                End If
            Else
                GoTo SaiSub10
            End If

        End If

        ' Reached by both branches unless they jumped to SaiSub10, so a PASEP run reaches this log
        ' call as well as the one at the end of its branch.
        supLogAtualizacao(sbbButtonBar.Menu, "INC INTEGRAÇÃOFOLHAPAGAMENTO-PASEP;Verba:" & MskCdVerba.Text & ";Data Pgto:" & mskdtMovimento.Text)

SaiSub10:
        ' Before the commit, filter results are deleted through modFILTRO with these codes.
        Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 32)
        supCommitTrans()

' Reached after a rollback and after a normal commit; it clears the form and restores the pointer.
Sai:    Call supLimpaForm(Me.Form)
        Screen6.MousePointer = vbDefault
        Exit Sub

' supVerificaErro decides the outcome. 1 retries the failing statement, 2 clears the form, and any
' other value just leaves the method.
Erro_Update:
        Screen6.MousePointer = vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Index 0 limits the file list to fpsf91*.* and index 1 shows every file; both apply only in
    ''' the desktop environment.
    ''' </summary>
    Public Sub CboNmExtensao_Leave()
        Try
            If supValidaCampo(Me.CboNmExtensao) = False Then
                Exit Sub
            End If

            If Me.CboNmExtensao.ListIndex = 0 Then
                If supAmbienteDesktop() Then
                    Me.File1.Pattern = "fpsf91*.*"
                End If
            End If

            If Me.CboNmExtensao.ListIndex = 1 Then
                If supAmbienteDesktop() Then
                    Me.File1.Pattern = "*.*"
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Once the combo passes validation, TesteTpCalculo sets glfTpCalculo from the chosen
    ''' description.
    ''' </summary>
    Public Sub cboTipoCalculo_Leave()
        Try
            If supValidaCampo(Me.cboTipoCalculo) = False Then
                Exit Sub
            End If

            Call TesteTpCalculo()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The button bar sends its custom buttons here by name; "Gera" starts the integration, and any
    ''' escaping error is shown as a translated message.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Gera"
                    Call Gera()
            End Select

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the Verba lookup. A selected code is copied into the field, the shared selection is
    ''' reset to Null, and a TAB moves focus on.
    ''' </summary>
    Public Sub MskCdVerba_ButtonClick()
        Try
            DoEvents6()
            Call modGPLIB.ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                Me.MskCdVerba.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If

            Call supVoltaCampo(Me.MskCdVerba)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Restores the defaults: current reference month, PASEP selected with the PIS option disabled,
    ''' integration checked, and Gera disabled until a file and the required fields are filled.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call LimpaFormNovo(Me.Form)

            Me.Label4.Caption = glfDiretorioGeral
            Me.mskdtMovimento.Text = Format6(glbDtRef, "mm/yyyy")

            Me.sbbButtonBar.Buttons("Gera").Enabled = False

            Me.OptInselecionaPasep.Value = True
            Me.OptInSelecionaPis.Enabled = False

            Me.chkIntegrar.Value = 1

            'Chama Rotina para buscar o Primeiro Diretório Disponível
            Me.subBuscaDiretorio()
            Me.CboNmExtensao.ListIndex = 0
            Me.cboTipoCalculo.ListIndex = 0

            If supAmbienteDesktop() Then
                Me.Drive1.ListIndex = 0
                ' On the desktop the file pattern is set to "0" after the directory search.
                Me.File1.Pattern = "0"
            End If

            Me.TxtNmArquivo.Enabled = False

            Call supVoltaCampo(Me.mskdtMovimento)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the file list and the directory label on the directory chosen in Dir1.
    ''' </summary>
    Public Sub Dir1_Change()
        Try
            Me.File1.Path = Me.Dir1.Path

            Me.Label4.Caption = Me.Dir1.Path

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Changing drive moves the directory list; VB error 68 (device unavailable) gets its own
    ''' message.
    ''' </summary>
    Public Sub Drive1_Change()
        Try
            Me.Dir1.Path = Me.Drive1.Drive

        Catch ex As Exception
            Select Case Err.Number
                Case 68
                    Call supSMsgBox("A unidade selecionada não está acessível.", 16)
                Case Else
                    Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            End Select
        End Try

    End Sub

    ''' <summary>
    ''' Picking a file copies its name. Gera is enabled when verba and convenio are already filled,
    ''' and mskNrConvenio_Leave does the same check the other way round, so either order of input
    ''' enables it.
    ''' </summary>
    Public Sub File1_DblClick()
        Try
            Me.TxtNmArquivo.Text = Me.File1.FileName

            If Me.MskCdVerba.Text <> "" And Me.mskNrConvenio.Text <> "" Then
                Me.sbbButtonBar.Buttons("Gera").Enabled = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the extension combo with index 0 for the fpsf91 pattern and 1 for all files. It then
    ''' points the directory list at the company folder and loads the calculation types.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call modGPLIB.ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = vbHourglass

            Me.mskdtMovimento.Text = Format6(glbDtRef, "MM/YYYY")

            Me.CboNmExtensao.AddItem("Arquivos Integracao(fpsf91.*)", -1)
            Me.CboNmExtensao.AddItem("Todos(*.*)", -1)
            Me.CboNmExtensao.ListIndex = 0

            'Chama Rotina para buscar o Primeiro Diretório Disponível
            Me.subBuscaDiretorio()

            Call carregaTpCalculo()
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    ''' <summary>
    ''' Writes the FPSF950. header: "1", "FPSF950", today as ddmmyyyy, the 14-digit CGC, the 6-digit
    ''' convenio and "000001", 42 characters in all. Gera calls it only while the file is still
    ''' empty, before the first cancelled record.
    ''' </summary>
    Private Sub MontaPasepLinhaHeader()
        Me.glfArquivoCancelado = "1"
        Me.glfArquivoCancelado = Me.glfArquivoCancelado & "FPSF950"
        Me.glfArquivoCancelado = Me.glfArquivoCancelado & Format6(Now, "ddmmyyyy")
        Me.glfArquivoCancelado = Me.glfArquivoCancelado & Format6(Me.glfNrCGCFPFS910, "00000000000000")
        Me.glfArquivoCancelado = Me.glfArquivoCancelado & Format6(Me.mskNrConvenio.Text, "000000")
        Me.glfArquivoCancelado = Me.glfArquivoCancelado & "000001"
        FilePrintLine6(2, Me.glfArquivoCancelado)
        ' Restarts the record count at 1 so it includes this header line.
        Me.glfNrRecord = 1
    End Sub

    ''' <summary>
    ''' Looks up the typed verba and shows its description. Validation is skipped when focus is
    ''' moving to either option button, and an unknown code returns focus to the field.
    ''' </summary>
    Public Sub MskCdVerba_Leave()

        Dim rsVerba As DAORecordset

        Try
            If Me.Form.ActiveControl6 Is Me.OptInselecionaPasep Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.OptInSelecionaPis Then
                Exit Sub
            End If

            If supValidaCampo(Me.MskCdVerba) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(Me.MskCdVerba) = False Then
                Exit Sub
            End If

            If Not supCreateRecordset(String.Format("SELECT *
                    FROM Verba
                    WHERE CdVerba = {0}", Val(MskCdVerba.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOpenSnapshot, glbPlataforma, rsVerba) Then
                Exit Sub
            End If

            If rsVerba.EOF Then
                Call supSMsgBox("Verba por Código não cadastrado.", 48)
                rsVerba.Close()
                Call supVoltaCampo(Me.MskCdVerba)
                Exit Sub
            End If

            Me.MskCdVerba.Description = rsVerba("dsVerba").Value
            rsVerba.Close()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the payment month unless focus is moving to the PIS option. The final check puts
    ''' "01/" in front of the month/year text to make it a full date.
    ''' </summary>
    Public Sub mskdtMovimento_Leave()

        Try
            If Me.Form.ActiveControl6 Is Me.OptInSelecionaPis Then
                'Sai do controle sem validar a data
                Exit Sub
            End If

            If supValidaCampo(Me.mskdtMovimento) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(Me.mskdtMovimento) = False Then
                Exit Sub
            End If

            If Not ValidaData_Suplementar(Me.mskdtMovimento, "", True) Then
                Exit Sub
            End If

            If IsDate6(CDate6("01/" & mskdtMovimento.FormattedText)) = False Then
                Call supSMsgBox("Mes/Ano inválido.", 48)
                Call supVoltaCampo(Me.mskdtMovimento)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After the convenio passes validation, Gera is enabled if a file has already been picked.
    ''' </summary>
    Public Sub mskNrConvenio_Leave()

        Try
            If supValidaCampo(Me.mskNrConvenio) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(Me.mskNrConvenio) = False Then
                Exit Sub
            End If

            If Me.TxtNmArquivo.Text <> "" Then
                Me.sbbButtonBar.Buttons("Gera").Enabled = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Finds the code for the chosen description, with single quotes doubled for the SQL literal.
    ''' If no row matches, 9 is used.
    ''' </summary>
    Private Sub TesteTpCalculo()
        Dim rsTempSQL As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT * FROM TipoCalculo WHERE DsTipoCalculo = '{0}'", Replace(cboTipoCalculo.Text, "'", "''")), 0, glbDatabase, glbDataBaseODBC, DBOpenSnapshot, glbPlataforma, rsTempSQL) Then
            Exit Sub
        End If

        If rsTempSQL.EOF = False Then
            Me.glfTpCalculo = rsTempSQL("cdTipoCalculo").Value
        Else
            Me.glfTpCalculo = 9
        End If

        rsTempSQL.Close()
    End Sub

    ''' <summary>
    ''' Builds the company folder as the database path plus the company code padded to 4 digits
    ''' (code 7 gives "0007"). It points Dir1 there only if the folder exists and the environment is
    ''' desktop.
    ''' </summary>
    Private Sub subBuscaDiretorio()
        ' Diretório do Banco

        Dim DirBanco As String = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(Val(glbCdEmpresa), "0000")

        ' Verifica se o diretorio informado é válido
        If Dir6(DirBanco, FileAttribute.Directory) <> "" Then
            If supAmbienteDesktop() Then
                ' Seta o diretorio para transferencia
                Me.Dir1.Path = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000")
                Me.Label4.Caption = Me.Dir1.Path
            End If
        Else
            Call supSMsgBox("Diretório do Banco Empresa não encontrado. " & vbCr & DirBanco, 48)
        End If
    End Sub

    Public Sub New(
              ByVal parForm As SUControls.ISUForm)
        ' Hands the form to SUControlador.
        MyBase.New(parForm)
    End Sub

End Class
