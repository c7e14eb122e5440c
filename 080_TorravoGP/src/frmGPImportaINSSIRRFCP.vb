' Runs a yearly import of third-party IRRF data for the DIRF. The user picks a year and the two
' folders that hold CPCETIL.INI and cpODBC.ini. Grava first checks that payment forms 1 and 2 are
' set up to withhold IRRF; if they are not, it writes and shows an instruction text instead.
' Otherwise sugMontaPrefixoSQL reads the INI to fill glbPrefixoSql, and that prefix, the year and
' the ODBC folder go to the import routine, which is followed by a check that records were
' imported. Steps pass data through globals (glbExercicio, glbPrefixoSql, glbSQL, glbSnapShot), so
' glbExercicio must be set before the INI is read. CalculaIR separately writes a complement row to
' FichaFinanceira inside a transaction.
Imports SULibrary
Imports VBLibrary

Friend Class frmGPImportaINSSIRRFCP
    Inherits frmBase

    Dim locTpCalculo As Short
    Dim x As Short
    Dim LocTabelaVerbas() As typQualquer
    Dim locPeriodo() As typQualquer
    ''' <summary>
    ''' Base amount that CalculaIR compares with locvl1377 and records as the calculation base.
    ''' </summary>
    Dim LocVlBase As Double
    Dim locQtDep As Short
    Dim locvlIR As Double
    Dim locvlDep As Double
    Dim locvl65 As Double
    Dim locvlNovaBase As Double
    Dim locDif As Double
    Dim locvl1 As Double
    Dim locvlTabIRIsento As Double
    Dim locvlTabIRFaixa1 As Double
    Dim locvlTabIRFaixa2 As Double
    Dim locvlTabIRPercentFaixa1 As Double
    Dim locvlTabIRPercentFaixa2 As Double
    Dim locvlTabIRDescFaixa1 As Double
    Dim locvlTabIRDescFaixa2 As Double
    Dim LoccdMatricula As Double
    Dim locSqcontrato As Double
    Dim locDtCompetencia As String
    Dim locdtPagamento As String
    Dim locnmFuncionario As String
    Dim locSqCalculo As Short
    Dim locin65 As Short
    Dim loccdVerba As Short
    Dim LocContaReg As Double
    ''' <summary>
    ''' Report line buffer, rebuilt as 132 spaces before each row is laid out.
    ''' </summary>
    Dim locLinha As String
    ''' <summary>
    ''' Insert-or-update flag for CalculaIR: -1 (True) means no FichaFinanceira row exists yet, 0
    ''' means one was found.
    ''' </summary>
    Dim locnclui As Short
    Dim locvlSoma As Double
    Dim locsqVerba As Short
    ''' <summary>
    ''' Counts the FichaFinanceira rows that CalculaIR inserts.
    ''' </summary>
    Dim locRegFicha As Double
    Dim locRegFun As Double
    Dim locCPF As Double
    Dim LocAchou As Short
    Dim locvl177 As Double 'INSSIRRFCP 40 salário
    Dim LocTabelaWork2 As Object
    Dim locvlw As Double
    ' INSSIRRFCP 40 salario pessoal 1377
    Dim locvl1377 As Decimal

    Dim glfHistorico As clsHistorico
    Dim glfDataNBCASP As String

    ''' <summary>
    ''' Drive letter and full path of the current directory, saved by Seleciona_Arquivo after a file
    ''' is picked.
    ''' </summary>
    Dim locDrive As String
    Dim locnmDiretorio As String
    ''' <summary>
    ''' Tops up the base to the locvl1377 value, prints a report line for the gap and stores the gap
    ''' in FichaFinanceira for the given key. For example, locvl1377 = 1500 and LocVlBase = 1200
    ''' give a complement of 300. If the base is 1500 or more, the complement stays 0 and nothing is
    ''' printed or written.
    ''' </summary>
    Private Sub CalculaIR(ByVal PcdMatricula, ByVal PsqContrato, ByVal PtpCalculo, ByVal PsqHabilitacao, ByVal PData, ByVal pDtPagto)
        Dim LocvlComplemento As Decimal
        LocvlComplemento = 0
        'INSSIRRFCP 40
        If LocVlBase < CDbl(locvl1377) Then
            LocvlComplemento = CDbl(locvl1377) - LocVlBase

            ' Each supMontaLinha call puts one value into the blank 132-character line at its own
            ' column offset (1, 12, 53, 68, 81, 93), so the report columns line up.
            locLinha = Space(132)
            supMontaLinha(locLinha, PcdMatricula & "/" & PsqContrato, 10, "E", 1)
            supMontaLinha(locLinha, locnmFuncionario, 30, "E", 12)
            supMontaLinha(locLinha, VB6Methods.Format6(PData, "mm/yyyy", 0, 0), 10, "E", 53)
            supMontaLinha(locLinha, VB6Methods.Format6(LocvlComplemento, "0.00", 0, 0), 10, "D", 68)
            supMontaLinha(locLinha, VB6Methods.Format6(locvl1377, "0.00", 0, 0), 10, "D", 81)
            supMontaLinha(locLinha, VB6Methods.Format6(LocVlBase, "0.00", 0, 0), 10, "D", 93)
            supImprimeLinha(locLinha, "")

        End If

        ' Leaves before opening a transaction, so a base that already reaches the target never
        ' touches the database.
        If LocvlComplemento = 0 Then
            Exit Sub
        End If
        supBeginTrans()
        locnclui = -1
        locvlSoma = 0
        ' Looks up the row with the same matricula, contract, competence month, calculation type
        ' and habilitation; the result is read from glbSnapShot below.
        glbSQL = "Select * From FichaFinanceira"
        glbSQL = glbSQL & " Where cdMatricula = " & PcdMatricula
        glbSQL = glbSQL & "   and sqContrato = " & PsqContrato
        ' Dates go into the SQL as #mm/dd/yyyy# literals, whatever the screen's date format.
        glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and tpCalculo = " & PtpCalculo
        glbSQL = glbSQL & "   and sqHabilitacao = " & PsqHabilitacao
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsConsulta, glbPlataforma) Then
        End If
        If Not glbSnapShot.EOF Then
            ' A matching row switches the flow to UPDATE instead of INSERT.
            locvlSoma = CDbl(glbSnapShot("vlMensal").Value)
            locnclui = 0

        End If
        glbSnapShot.Close()
        ' In VB any nonzero value is True, so -1 takes the INSERT branch and 0 takes the UPDATE
        ' branch.
        If locnclui Then
            locRegFicha = locRegFicha + 1


            ' Builds a new FichaFinanceira row with the same five key fields, the payment date,
            ' the base and the complement amount, and flags "B" and "S"; numbers pass through
            ' supConverteNumeroFormatoAmericano so the SQL always uses a dot decimal point.
            glbSQL = "INSERT INTO FichaFinanceira ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "SqContrato, "
            glbSQL = glbSQL & "dtCompetencia, "
            glbSQL = glbSQL & "tpCalculo, "
            glbSQL = glbSQL & "sqHabilitacao, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "inRetificacao, "
            glbSQL = glbSQL & "dtPagamento, "
            glbSQL = glbSQL & "vlComplemento, "
            glbSQL = glbSQL & "vlBaseCalculo, "
            glbSQL = glbSQL & "vlIntegral, "
            glbSQL = glbSQL & "vlMensal, "
            glbSQL = glbSQL & "vlAuxiliar, "
            glbSQL = glbSQL & "qtIntegral, "
            glbSQL = glbSQL & "qtMensal, "
            glbSQL = glbSQL & "InGerado, "
            glbSQL = glbSQL & "qtHorasIntegral, "
            glbSQL = glbSQL & "qtHorasMensal, "
            glbSQL = glbSQL & "InHabilitadoMovto) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & PcdMatricula
            glbSQL = glbSQL & ", " & PsqContrato

            glbSQL = glbSQL & ", #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & PtpCalculo
            glbSQL = glbSQL & ", " & PsqHabilitacao
            glbSQL = glbSQL & ", " & """" & supDuplicaAspas("B") & """"

            glbSQL = glbSQL & ", #" & VB6Methods.Format6(pDtPagto, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & """" & supDuplicaAspas(0) & """"

            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocVlBase)

            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(LocvlComplemento))
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(LocvlComplemento))
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", " & """" & supDuplicaAspas("S") & """"
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & """" & supDuplicaAspas("S") & """"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecuta, glbPlataforma) Then
            End If
        Else

            ' Overwrites the monthly and integral amounts of the existing row with the new
            ' complement instead of adding to them.
            glbSQL = "UPDATE  FichaFinanceira set vlMensal = " & supConverteNumeroFormatoAmericano(CDbl(LocvlComplemento))
            glbSQL = glbSQL & ", vlBaseCalculo = " & supConverteNumeroFormatoAmericano(LocVlBase)
            glbSQL = glbSQL & ", vlIntegral = " & supConverteNumeroFormatoAmericano(CDbl(LocvlComplemento))
            glbSQL = glbSQL & ", InHabilitadoMovto = """ & supDuplicaAspas("S") & """"
            glbSQL = glbSQL & " Where cdMatricula = " & PcdMatricula
            glbSQL = glbSQL & "   and sqContrato = " & PsqContrato
            glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and tpCalculo = " & PtpCalculo
            glbSQL = glbSQL & "   and sqHabilitacao = " & PsqHabilitacao
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecuta, glbPlataforma) Then
            End If

        End If
        ' The commit closes the transaction opened after the zero-complement check; a return
        ' before that point never opens one.
        supCommitTrans()
    End Sub
    ''' <summary>
    ''' Opens the shared calendar form at a position relative to the date field and writes the
    ''' chosen day back as mmyyyy.
    ''' </summary>
    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick
        Try
            ' Prefixes day 01 so a month/year entry becomes a full date the calendar can start on.
            glbdtCalendario = VB6Methods.Format6("01" & mskDtDe.FormattedText, ("dd/mm/yyyy"), 0, 0)
            glbTopCalendario = CInt(mskDtDe.Top + Top + 1700)
            glbLeftCalendario = CInt(mskDtDe.Left + Left - 100)
            GPForms.frmCalendario.Show(1, Nothing)
            ' The calendar returns "0" when no date was chosen; the field keeps its old value in
            ' that case.
            If glbdtCalendario = "0" Then
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If
            mskDtDe.Text = VB6Methods.Format6(glbdtCalendario, ("mmyyyy"), 0, 0)
            supVoltaCampo(mskDtDe)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the year and both folder fields and puts the focus back on the year.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            mskDtDe.Text = ""
            txtDiretorioArquivoCpCetilIni.Text = ""
            txtDiretorioArquivoCpODBCIni.Text = ""
            supVoltaCampo(mskDtDe)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Handles toolbar buttons without their own event; "Gera" runs the same routine as the save
    ''' button.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Gera"
                    Call sbbButtonBar_Grava()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the import after the year and both folders are filled in.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo TrataErro
        If Not supCampoPreenchido(mskDtDe) Then Exit Sub
        If Not supCampoPreenchido(txtDiretorioArquivoCpCetilIni) Then Exit Sub
        If Not supCampoPreenchido(txtDiretorioArquivoCpODBCIni) Then Exit Sub

        Dim parRDO As DAORecordset


        ' Checks payment form codes 1 and 2; each must have IRRF withholding turned on and a DIRF
        ' code greater than zero.
        glbSQL = " select cdFormaPagamento from EntidadeExternaFormaPagamento "
        glbSQL = glbSQL & "  where EntidadeExternaFormaPagamento.cdFormaPagamento in(1, 2) "
        glbSQL = glbSQL & "  and EntidadeExternaFormaPagamento.inDescontaIRRF = -1 "
        glbSQL = glbSQL & "  and EntidadeExternaFormaPagamento.cdDIRF > 0 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsConsulta, glbPlataforma, parRDO) Then
            Exit Sub
        End If

        ' Unless exactly two forms pass, the import cannot run, so a mensagem.txt with setup steps
        ' is written to the GPG folder, shown to the user, and the routine ends.
        If parRDO.RecordCount <> 2 Then
            Dim locNrArquivo
            locNrArquivo = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(locNrArquivo, RetornaDiretorioGPG() & "\mensagem.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            VB6FileMethods.FilePrintLine6(locNrArquivo, "------ ORIENTAÇÕES PARA IMPORTAÇÃO DE DADOS DO IRRF DE TERCEIROS DA CONTABILIDADE PARA GERAÇÃO DA DIRF------")
            VB6FileMethods.FilePrintLine6(locNrArquivo, "                                ")
            VB6FileMethods.FilePrintLine6(locNrArquivo, "             Para importar dados do IRRF, serão obrigatórias as seguintes informações  ")
            VB6FileMethods.FilePrintLine6(locNrArquivo, "                   no módulo Entidade Externa/Tabelas/Forma de Pagamento ")
            VB6FileMethods.FilePrintLine6(locNrArquivo, "                                ")
            VB6FileMethods.FilePrintLine6(locNrArquivo, "                 1) Cadastrar as formas de pagamento com código 1 para pessoa física e código 2 para jurídica")
            VB6FileMethods.FilePrintLine6(locNrArquivo, "                 2) Na guia IRRF, Habilitar (checar) a opção Desconta IRRF")
            VB6FileMethods.FilePrintLine6(locNrArquivo, "                 3) Na guia IRRF, Cadastrar o Código de Retenção do IRRF")
            VB6FileMethods.FileClose6(locNrArquivo)

            supVisualizacaoRelatorio(True, RetornaDiretorioGPG() & "\mensagem.txt")
            Exit Sub

        End If

        Dim QTD_SELECIONADO As Short

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbBotaoCancela = True
        ' The year field feeds glbExercicio, which sugMontaPrefixoSQL needs to find the matching
        ' INI line, so it must be set before that call.
        glbExercicio = CShort(mskDtDe.Text)
        Call sugMontaPrefixoSQL()
        QTD_SELECIONADO = glbExercicio
        pnlAviso.Visible = True

        ' glbPrefixoSql comes from the INI read just above; a False result means nothing was found
        ' to import for the year.
        If Not FunGeraEntidadeExternaIRRFCPNOVO(glbPrefixoSql, QTD_SELECIONADO, txtDiretorioArquivoCpODBCIni.Text) Then
            supSMsgBox("Para o período informado não existe registro a ser importado. Verifique as parametrizações no CP.", 64)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        End If
        pnlAviso.Visible = False

        ' A second check: even after the import ran, the user is told when no imported external
        ' entities exist for the year.
        If Not funExisteEntidadesExternasIRRFImportadas(QTD_SELECIONADO) Then
            supSMsgBox("Para o período informado não existe registro a ser importado. Verifique as parametrizações no CP.", 64)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supSMsgBox("Fim da Importação.", 64)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' supVerificaErro decides the outcome: 1 retries the failed statement with Resume, 2 clears the
' form and closes file number 1.
TrataErro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        pnlAviso.Visible = False

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VB6FileMethods.FileClose6(1)
        End Select
    End Sub
    ''' <summary>
    ''' Places the form, fills the year from glbDtRef as yyyy and prepares the external-entity table
    ''' through subCriaTabelaEntidadeOutros.
    ''' </summary>
    Private Sub Form_Load()
        Try
            Top = 1
            Left = 25
            mskDtDe.Text = VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)

            supTornaLabelTransparente(Me)
            ajustaPropriedadesPadrao(Me)
            Call subCriaTabelaEntidadeOutros()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Reads CPCETIL.INI from the chosen folder line by line and sets glbPrefixoSql from the line
    ''' whose first field equals glbExercicio. If no line matches, glbPrefixoSql keeps the value
    ''' from the last line read.
    ''' </summary>
    Public Function sugMontaPrefixoSQL()
        Dim locConteudoLinha As String
        Dim locCampoINI As String
        Dim locCampoSQL As String
        Dim locCampoTabela As String
        Dim locCampoDiretorio As String
        Dim LocleituraLinha As Short
        Dim locPosicao As Short
        Dim locLimite As Short

        locConteudoLinha = ""
        locCampoINI = ""
        locCampoSQL = ""
        locCampoTabela = ""
        locCampoDiretorio = ""
        LocleituraLinha = 0
        glbPrefixoSql = ""
        LocleituraLinha = VB6FileMethods.FreeFile6(0)
        ' The text box holds only a folder, so the file name is added here.
        VB6FileMethods.FileOpen6(LocleituraLinha, txtDiretorioArquivoCpCetilIni.Text & "\CPCETIL.INI", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Dim linha As Short
        linha = 0
        Do While Not VB6FileMethods.EOF6(LocleituraLinha)
            linha = linha + 1
            locConteudoLinha = VB6FileMethods.FileLineInput6(LocleituraLinha)
            locCampoINI = ""
            locCampoSQL = ""
            locCampoDiretorio = ""
            locPosicao = 1
            ' Splits on ";": field 1 is the year, field 2 the SQL part, field 3 the table and
            ' field 4 the prefix. For "2023;A;B;C;" this gives 2023, A, B and C. A line with no
            ' ";" gives Mid a negative length and raises an error.
            locLimite = InStr(1, locConteudoLinha, ";")
            locCampoINI = Mid(locConteudoLinha, locPosicao, locLimite - 1)
            locPosicao = locLimite + 1
            locLimite = InStr(locPosicao, locConteudoLinha, ";")
            locCampoSQL = Mid(locConteudoLinha, locPosicao, locLimite - locPosicao)
            locPosicao = locLimite + 1
            ' With no ";" left, the limit equals the start, so Mid returns "". In "2023;A;B", for
            ' example, the last field B is not followed by ";" and comes back empty.
            locLimite = If(InStr(locPosicao, locConteudoLinha, ";") = 0, locPosicao, InStr(locPosicao, locConteudoLinha, ";"))
            locCampoTabela = Mid(locConteudoLinha, locPosicao, locLimite - locPosicao)
            locPosicao = locLimite + 1
            locLimite = If(InStr(locPosicao, locConteudoLinha, ";") = 0, locPosicao, InStr(locPosicao, locConteudoLinha, ";"))
            glbPrefixoSql = Mid(locConteudoLinha, locPosicao, locLimite - locPosicao)


            ' locCampoDiretorio is reset to "" for each line and never filled, so both branches
            ' below leave the parsed fields as they are.
            If glbPrefixoSql = "" And locCampoTabela = "" And locCampoDiretorio <> "" Then
                locCampoTabela = locCampoDiretorio
                glbPrefixoSql = ""
                locCampoDiretorio = ""
            Else
                If glbCaminhoDiretorio <> "" And locCampoDiretorio <> "" And glbPrefixoSql = "" Then
                    If Mid(Trim(locCampoDiretorio), 3, 1) = "\" Then
                        glbPrefixoSql = locCampoTabela
                        locCampoTabela = locCampoDiretorio
                        locCampoDiretorio = ""
                    End If

                End If
            End If
            ' CDbl needs a numeric first field, and the loop stops at the first line whose year
            ' matches.
            If glbExercicio = CDbl(locCampoINI) Then
                Exit Do
            End If
        Loop
        VB6FileMethods.FileClose6(LocleituraLinha)
    End Function
    ''' <summary>
    ''' Unloads the shared notice form with the import form, ignoring any error.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            VB6Methods.Unload6(My.Forms.frmAviso)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Checks that the month/year entry forms a real date once day 01 is put in front; if it does
    ''' not, it warns and sends the focus back.
    ''' </summary>
    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Try
            If Not supValidaCampo(mskDtDe) Then Exit Sub
            If Not supCampoPreenchido(mskDtDe) Then Exit Sub
            If mskDtDe.Text <> "" Then
                If Not VB6Methods.IsDate6("01/" & mskDtDe.FormattedText) Then
                    supSMsgBox("Data inválida " & mskDtDe.FormattedText, 48)
                    supVoltaCampo(mskDtDe)
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Formats the value to four decimals with separators, then keeps the text up to the "," plus
    ''' PDecimais characters and converts it back to Double. For example, 1234.56789 becomes
    ''' "1.234,5679", and 2 decimals keep "1.234,56", which is 1234.56. This depends on "," being
    ''' the decimal separator in the formatted text, and the value is rounded to four places before
    ''' it is cut.
    ''' </summary>
    Private Function TruncaDecimal(ByVal PValor, ByVal PDecimais) As Double
        TruncaDecimal = Mid(VB6Methods.Format6(PValor, "#,##0.0000", 0, 0), 1, InStr(VB6Methods.Format6(PValor, "#,##0.0000", 0, 0), ",") + PDecimais)
    End Function

    ''' <summary>
    ''' Lets the user browse to the folder that holds CPCetil.ini; only the folder path is kept,
    ''' because sugMontaPrefixoSQL adds the file name.
    ''' </summary>
    Private Sub txtDiretorioArquivoCpCetilIni_ButtonClick() Handles txtDiretorioArquivoCpCetilIni.ButtonClick
        Try
            VB6Methods.DoEvents6()
            frmCaminhoArquivo.filArquivo.Pattern = "CPCetil.ini"
            frmCaminhoArquivo.Show(1, Nothing)
            txtDiretorioArquivoCpCetilIni.Text = frmCaminhoArquivo.dirDiretorio.Path
            ' Shows the file list and label of the shared path form again before unloading it.
            frmCaminhoArquivo.filArquivo.Visible = True
            frmCaminhoArquivo.lblArquivo.Visible = True
            VB6Methods.Unload6(frmCaminhoArquivo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Configures and opens the common dialog and returns True (-1) or False. It returns False when
    ''' the dialog raises an error (CancelError turns a cancel into one), when no file name comes
    ''' back, or, for pAction above 1, when the chosen file does not exist.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags, ByVal pDefaultExt, ByVal pFilename, ByVal pDialogTitle, ByVal pFilterIndex, ByVal pFilter, ByVal pAction) As Short

        Seleciona_Arquivo = True
        On Error Resume Next
        cmd.CancelError = True
        cmd.Flags = pFlags
        cmd.DefaultExt = pDefaultExt
        cmd.FileName = pFilename
        cmd.DialogTitle = pDialogTitle
        cmd.FilterIndex = pFilterIndex
        cmd.Filter = pFilter

        ' The dialog starts in the database folder under the company code padded to four digits,
        ' so company 7 gives "\0007".
        cmd.InitDir = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0)

        cmd.Action = pAction

        If Err.Number <> 0 Then
            Seleciona_Arquivo = False
            Exit Function
        End If

        If cmd.FileName = "" Then
            Seleciona_Arquivo = False
            Exit Function
        End If

        On Error Resume Next
        If pAction > 1 Then
            ' Verifica se arquivo existe
            If VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = False
                Exit Function
            End If
        End If

        ' Keeps the first two characters of the current directory as the drive, such as "C:", plus
        ' the full path.
        locDrive = Strings.Left(VB6VariantMethods.CurDir6(""), 2)
        locnmDiretorio = VB6VariantMethods.CurDir6("")


    End Function

    ''' <summary>
    ''' Only checks that the CPCETIL.INI folder is valid and filled in when focus leaves it.
    ''' </summary>
    Private Sub txtDiretorioArquivoCpCetilIni_Leave() Handles txtDiretorioArquivoCpCetilIni.Leave
        Try
            If Not supValidaCampo(txtDiretorioArquivoCpCetilIni) Then Exit Sub
            If Not supCampoPreenchido(txtDiretorioArquivoCpCetilIni) Then
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtNMArquivo_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDiretorioArquivoCpCetilIni.Leave

    End Sub

    Private Sub txtNrLinhasP6_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Same folder picker as for CPCetil.ini, filtered on cpODBC.ini; the chosen folder is passed
    ''' to the import routine as it is.
    ''' </summary>
    Private Sub txtDiretorioArquivoCpODBCIni_ButtonClick() Handles txtDiretorioArquivoCpODBCIni.ButtonClick
        Try
            VB6Methods.DoEvents6()
            frmCaminhoArquivo.filArquivo.Pattern = "cpODBC.ini"
            frmCaminhoArquivo.Show(1, Nothing)
            txtDiretorioArquivoCpODBCIni.Text = frmCaminhoArquivo.dirDiretorio.Path
            frmCaminhoArquivo.filArquivo.Visible = True
            frmCaminhoArquivo.lblArquivo.Visible = True
            VB6Methods.Unload6(frmCaminhoArquivo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that the cpODBC.ini folder is valid and filled in when focus leaves it.
    ''' </summary>
    Private Sub txtDiretorioArquivoCpODBCIni_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDiretorioArquivoCpODBCIni.Leave
        Try
            If Not supValidaCampo(txtDiretorioArquivoCpODBCIni) Then Exit Sub
            If Not supCampoPreenchido(txtDiretorioArquivoCpODBCIni) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
End Class
