' Validates a SIPREV export screen and gathers the data behind it. The competence month and the
' chosen output files are checked, installation parameters are loaded into form fields, and the
' month's employees are selected into snpWork through a SQL string built in glbSQL. A dialog fills
' txtNMArquivo and splits the chosen path into locNmDiretorio and locNmArquivo, which the Enter
' and Leave handlers keep updating. Smaller lookups read admission codes, dependency grades and
' functional indicators 1002 and 1004 for one contract. Queries share glbSQL, and those opened
' without a named recordset are read back from glbSnapShot, so each result is used before the next
' query replaces it.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Friend Class frmSiprevGeraXML
    Inherits frmBase




    ''' <summary>
    ''' Returns 0 when showing the dialog raises an error, which with CancelError set includes the
    ''' user cancelling; every other path keeps the initial -1, which the caller's If reads as True.
    ''' </summary>
    Private Function Seleciona_Arquivo(pFlags, pDefaultExt, pFilename, pDialogTitle, pFilterIndex, pFilter, pAction) As Short

        Seleciona_Arquivo = -1

        On Error Resume Next

        ' Makes a cancelled dialog raise an error, so the Err check below can tell cancel from a
        ' choice.
        cmd.CancelError = True

        cmd.Flags = pFlags
        cmd.DialogTitle = pDialogTitle
        cmd.Filter = pFilter
        ' Starts browsing in the company's folder under the database path, e.g. company 7 gives
        ' the subfolder 0007.
        cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000")
        ' Action is assigned last so flags, title, filter and start folder are already in place
        ' when it takes effect.
        cmd.Action = pAction

        ' On Error Resume Next lets execution reach this line after a failure, so Err.Number is
        ' the only sign that the dialog did not complete.
        If Err.Number <> 0 Then
            Seleciona_Arquivo = 0
            Exit Function
        End If

        If cmd.FileName = "" Then
            Exit Function
        End If

        On Error Resume Next

        If pAction > 1 Then
            If Dir6(cmd.FileName, FileAttribute.Normal) <> "" Then
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds the employee query for the month in dadosSelecaoFuncionario.dtDe and opens it into
    ''' snpWork, returning True only when that recordset opens. parOpcao 1 or 2 limits rows by the
    ''' TpINSS of the employment bond, and 0 adds no such limit. Exceptions are shown in a message
    ''' box and leave the result False.
    ''' </summary>
    Private Function funSelecionaSIPREV(parIdGerandoRGPS_RPPS As Boolean, Optional ByVal parOpcao As Short = 0) As Boolean

        Try

            funSelecionaSIPREV = False

            'procura cod do Órgão principal, caso não exista organograma selecionado. Necessário para que no RPPS leve a qtd de funcionários do INSS
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                ' Writes back into dadosSelecaoFuncionario, so later code that reads the selection
                ' also sees the principal organogram.
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            'Procura mascara da Lotacao
            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)


            'Incluir para quebrar por lotação o relatório
            locNivelCabecalho = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            ' Stays 0 when neither the totalling level nor the page-break level is set; otherwise
            ' it is the length of the lotação text built at the higher of the two, e.g. levels 2
            ' and 3 give the length at level 3.
            LocTamanhoMascara = 0

            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If


            'resgata os dados e chama o modulo de selecao...
            pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

            ' Rows come straight from Funcionario unless dtDe's mm/yyyy text compares below
            ' glbDtRef's or cedência or função is flagged; in those cases a work table is built
            ' for the selection.
            locTabelaWork = "Funcionario"
            If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") < Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The name uses Timer6 formatted to six digits, e.g. 45123.4 seconds gives
                ' Work045123.
                locTabelaWork = "Work" & Format6(Timer6, "000000")
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If


            ' Uses comma joins of Funcionario, Pessoa and Lotacao; EventoFuncional enters both the
            ' column list and FROM only when chkServidor is checked, and its join condition is
            ' added further down under the same check.
            glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"

            glbSQL = glbSQL & "Funcionario.*, Funcionario.cdCargo as cargo, "
            glbSQL = glbSQL & "Funcionario.CdMatricula as CdMatricula, "
            glbSQL = glbSQL & "Funcionario.sqContrato as sqContrato, "

            glbSQL = glbSQL & " Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Lotacao.CdLotacao, "
            glbSQL = glbSQL & " Lotacao.NrNivel "

            If chkServidor.Value Then
                glbSQL = glbSQL & ",  EventoFuncional.cdOcorrencia "
            End If

            glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "

            If chkServidor.Value Then
                glbSQL = glbSQL & ",  EventoFuncional "
            End If


            ' Keeps only lotações of the selected organogram, which was defaulted above when none
            ' was chosen.
            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa" & _
                              " AND Funcionario.CdLocal = Lotacao.cdLocal" & _
                              " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            ' When parIdGerandoRGPS_RPPS is False, each person is reduced to one contract: the
            ' earliest admission among contracts active in the month, then the lowest matricula.
            If parIdGerandoRGPS_RPPS = False Then

                ' Each bound is the month's last day, one month added and one day taken back, e.g.
                ' dtDe 1 Feb 2024 gives #02/29/2024#, written month first inside # as the date
                ' literal syntax expects. A contract counts if unrescinded, rescinded after that
                ' day or within the month, admitted by that day, and in situação 1, 2 or 3 or a
                ' judicial pension.
                glbSQL = glbSQL & " AND Funcionario.DtAdmissao = ( SELECT MIN(DtAdmissao) FROM" & _
                             " Funcionario FUN Where FUN.cdPessoa = PESSOA.cdPessoa" & _
                             " AND (Fun.DtRescisao IS NULL OR (Fun.DtRescisao > #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "# ) " & _
                             " OR ( ( FUN.dtRescisao BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# " & _
                             " AND #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "#  ) ) ) " & _
                             " AND FUN.CdPessoa = PESSOA.CdPessoa " & _
                             " AND ( FUN.DtAdmissao <= #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "# )" & _
                             " AND ( FUN.INSITUACAOFUNCIONAL IN ( 1 , 2 , 3 ) OR FUN.INPENSAOJUDICIAL = - 1 ) )"

                ' The lowest matricula is taken only among contracts that share the earliest
                ' admission date, so two admissions on the same day resolve to the smaller
                ' matricula.
                glbSQL = glbSQL & " AND Funcionario.CdMatricula = (SELECT MIN(CdMatricula) FROM" & _
                            " Funcionario FUN Where FUN.cdPessoa = PESSOA.cdPessoa" & _
                            " AND (Fun.DtRescisao IS NULL OR (Fun.DtRescisao > #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "# ) " & _
                            " OR ( ( FUN.dtRescisao BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# " & _
                            " AND #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "#  ) ) ) " & _
                            " AND FUN.CdPessoa = PESSOA.CdPessoa " & _
                            " AND ( FUN.DtAdmissao <= #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "# )" & _
                            " AND ( FUN.INSITUACAOFUNCIONAL IN ( 1 , 2 , 3 ) OR FUN.INPENSAOJUDICIAL = - 1 ) " & _
                            " AND FUN.DtAdmissao = (SELECT Min (dtadmissao) FROM" & _
                            " Funcionario FUN WHERE FUN.cdPessoa = pessoa.cdPessoa" & _
                            " AND ( FUN.dtrescisao IS NULL OR (Fun.DtRescisao > #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "# ) " & _
                            " OR ( ( FUN.dtRescisao BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# " & _
                            " AND #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "#  ) ) ) " & _
                            " AND FUN.CdPessoa = PESSOA.CdPessoa " & _
                            " AND ( FUN.DtAdmissao <= #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "# )" & _
                            " AND ( FUN.INSITUACAOFUNCIONAL IN ( 1 , 2 , 3 ) OR FUN.INPENSAOJUDICIAL = - 1 ) ))"

            End If
            '**************** Funcionarios demitidos ***************


            glbSQL = glbSQL & " AND (dtRescisao is null" & _
                     " OR (DtRescisao " & _
                     "         > #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "# )" & _
                     " OR ((DtRescisao " & _
                     "         Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# " & _
                     "             and #" & Format6(DateAdd6("D", -1, DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "# )))"

            ' Limits EventoFuncional to event 1 of the same person; the rescission filter above
            ' applies to every row.
            If chkServidor.Value Then
                glbSQL = glbSQL & " and EventoFuncional.cdEvento = 1 and EventoFuncional.cdPessoa = Pessoa.cdPessoa "
            End If

            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            ' Option 1 keeps bonds with TpINSS C, 1, T or 2 and option 2 keeps E, T or 2, so T and
            ' 2 appear in both.
            If parOpcao = 1 Then 'somente INSS
                glbSQL = glbSQL & " AND cdVinculoEmpregaticio in ( SELECT cdVinculoEmpregaticio from VinculoEmpregaticio "
                glbSQL = glbSQL & " Where  (TpINSS in (" & "'" & "C" & "', '" & "1" & "', '" & "T" & "', '" & "2" & "'" & ")  ))"
            ElseIf parOpcao = 2 Then 'somente RPPS
                glbSQL = glbSQL & " AND cdVinculoEmpregaticio in ( SELECT cdVinculoEmpregaticio from VinculoEmpregaticio "
                glbSQL = glbSQL & " Where  (TpINSS in (" & "'" & "E" & "', '" & "T" & "', '" & "2" & "'" & ")   ) )"
            End If

            ' Rows of one person come out adjacent, in matricula and contract order.
            glbSQL = glbSQL & " ORDER BY Pessoa.nrCPF, Funcionario.cdmatricula, Funcionario.sqcontrato"


            ' With a work table, the finished SQL is passed through
            ' subTabWorkFuncionarioSubstituicao with that table name; the Funcionario query is
            ' used as built.
            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If

            ' A failed open leaves the result False without showing the exception message below.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma, snpWork) Then Exit Function


            funSelecionaSIPREV = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function


    ''' <summary>
    ''' Returns the CdAdmissaoTCE value for an admission code, or an empty string when no row
    ''' matches or the query cannot be opened. Val turns a blank or non-numeric argument into 0, so
    ''' the SQL stays numeric.
    ''' </summary>
    Private Function TipoAdmissao(PAdmissao)

        TipoAdmissao = ""
        glbSQL = "SELECT * FROM TipoAdmissao where CdAdmissao = " & Val(PAdmissao)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma, snpWk) Then Exit Function

        If Not snpWk.EOF Then
            TipoAdmissao = snpWk.Item("CdAdmissaoTCE").Value
        End If

        ' Reached only after the recordset opened, so it is closed only when it exists.
        snpWk.Close()

    End Function


    ''' <summary>
    ''' Removes carriage returns, line feeds, backspaces and tabs from locRegistro in place, keeping
    ''' every other character in order, e.g. "AB" &amp; vbCrLf &amp; "C" becomes "ABC".
    ''' </summary>
    Private Sub TiraEnter()

        Dim x As Short
        Dim novoTexto As String

        novoTexto = ""
        For x = 1 To Len6(locRegistro)
            If Mid(locRegistro, x, 1) = Chr(13) Or Mid(locRegistro, x, 1) = Chr(10) Or Mid(locRegistro, x, 1) = Chr(8) Or Mid(locRegistro, x, 1) = Chr(9) Then
            Else
                novoTexto = novoTexto & Mid(locRegistro, x, 1)
            End If
        Next

        locRegistro = novoTexto

    End Sub

    ''' <summary>
    ''' Returns -1 only when the competence date is valid, at least one output file is checked and a
    ''' SiprevInstalacao row exists; otherwise 0. On success the installation values are left in the
    ''' loc fields and BuscaInstalacao13 has run.
    ''' </summary>
    Private Function ValidaTela() As Short

        ValidaTela = 0

        If LocTemErro <> ConsisteData("MskDtCompetencia") Then
            ' The mask holds month/year, so prefixing 01/ gives the first day, e.g. 03/2024
            ' becomes 01/03/2024.
            locDtCompetencia = CDate6("01/" & mskdtCompetencia.FormattedText)
        Else
            Exit Function
        End If

        ' A checkbox Value of 1 means checked; the screen stops only when none of the ten options
        ' is checked.
        If chkOrgao.Value <> 1 And chkCarreiras.Value <> 1 And _
           chkCargo.Value <> 1 And chkServidor.Value <> 1 And _
           chkDependente.Value <> 1 And chkHistoricoFinanceiro.Value <> 1 And _
           chkHistoricoFuncionalRGPS.Value <> 1 And chkHistoricoFuncionalRPPS.Value <> 1 And _
           chkFuncaoGratificada.Value <> 1 And _
           chkPensionista.Value <> 1 Then
            supSMsgBox("Falta indicar um arquivo para a geração do arquivo.", vbExclamation)
            supVoltaCampo(chkCargo)
            Exit Function
        End If


        'buscar dados da empresa na tabela de instalação do siprev - buscar na empresa 1 - Funcionarios.
        glbSQL = "SELECT * FROM SiprevInstalacao"
        ' Opened without a named recordset, so the row is read from glbSnapShot; only the first
        ' row is used.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then Exit Function


        If Not glbSnapShot.EOF Then

            locCdSiafi = glbSnapShot.Item("cdSIAFI").Value
            locCdPoder = glbSnapShot.Item("cdPoder").Value
            locCdRegime = glbSnapShot.Item("cdRegime").Value
            locCdPlano = glbSnapShot.Item("cdPlano").Value
            locNomePlano = glbSnapShot.Item("nmPlano").Value
            locDataInicioPlano = glbSnapShot.Item("dtInicioPlano").Value
            LocInQuebra = glbSnapShot.Item("inQuebraLotacao").Value

            ' A null sending sequence becomes 0.
            locSqEnvio = IIf(IsNull(glbSnapShot.Item("SqEnvio").Value), 0, glbSnapShot.Item("SqEnvio").Value)

        Else

            supSMsgBox("Falta efetuar a parametrização do SIPREV.", vbExclamation)
            Exit Function

        End If

        glbSnapShot.Close()

        BuscaInstalacao13()

        ValidaTela = -1

    End Function

    ''' <summary>
    ''' After a choice, the name is split at its last backslash: locNmDiretorio keeps the folder
    ''' with its trailing backslash and locNmArquivo the rest, e.g. C:\Saida\x.xml gives C:\Saida\
    ''' and x.xml. The text box then shows only the folder.
    ''' </summary>
    Private Sub txtNMArquivo_ButtonClick()

        Dim x As Short
        Dim lngFlags As Integer
        Dim strDefaultExt As String
        Dim strFilename As String
        Dim strDialogTitle As String
        Dim intFilterIndex As Short
        Dim strFilter As String
        Dim intAction As Short


        Try
            DoEvents6()

            lngFlags = 2048
            strDefaultExt = ""
            strDialogTitle = "Caminho para Geração do Arquivo"
            intAction = 1
            intFilterIndex = 0
            strFilename = ""
            strFilter = ""

            ' Records the current drive and folder, e.g. C: from C:\Work.
            LocDrive = Strings.Left(CurDir6(""), 2)
            locNmDiretorio = CurDir6("")

            If Seleciona_Arquivo(lngFlags, strDefaultExt, strFilename, strDialogTitle, intFilterIndex, strFilter, intAction) Then
                txtNMArquivo.Text = cmd.FileName

                ' A name with no backslash leaves both fields as a single space.
                locNmDiretorio = " "
                locNmArquivo = " "

                ' InStr from position x finds the first backslash at or after x, so the first hit
                ' while walking back from the end is the last backslash.
                For x = Len6(txtNMArquivo.Text) To 1 Step -1

                    If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                        locNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                        locNmArquivo = Mid(txtNMArquivo.Text, Len6(locNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                        Exit For
                    End If
                Next

                locTxtNomeArq = locNmArquivo

                If locNmDiretorio = "" Then
                    locNmDiretorio = CurDir6("")
                End If

                txtNMArquivo.Text = locNmDiretorio

            End If

            supVoltaCampo(txtNMArquivo)

            ' Tab moves focus off the text box after supVoltaCampo returns it there, so its Leave
            ' handler runs and stores the shown folder.
            SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    Private Sub txtNMArquivo_Enter() Handles txtNMArquivo.Enter

        Try

            If locTxtNomeArq = "" Then
            End If
            ' Entering the box overwrites locNmArquivo with the folder held in locNmDiretorio.
            locNmArquivo = locNmDiretorio

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave

        Try

            ' Only text accepted by supValidaCampo replaces locNmDiretorio.
            If Not supValidaCampo(txtNMArquivo) Then Exit Sub

            locNmDiretorio = txtNMArquivo.Text


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' True when SiprevGrauDependencia has at least one row; False when it is empty or the query
    ''' cannot be opened.
    ''' </summary>
    Private Function funVerificaGrauDependencia() As Boolean


        funVerificaGrauDependencia = False

        glbSQL = "SELECT * FROM SiprevGrauDependencia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF Then
        Else
            funVerificaGrauDependencia = True
        End If

    End Function

    ''' <summary>
    ''' Starts True, so it stays True when the query cannot be opened; False only when it opens with
    ''' no indicator 1002 row for the contract.
    ''' </summary>
    Private Function funVerificaPreenchimentoSituacaoFuncional1002(ByVal parcdMatricula, ByVal parsqContrato) As Boolean

        funVerificaPreenchimentoSituacaoFuncional1002 = True

        glbSQL = "select distinct nrsequencia from indicadorfuncionalfuncionario where cdindicador = 1002 "
        ' Matricula and contract are joined into the SQL unquoted, so both must be numeric.
        glbSQL = glbSQL & " AND cdMatricula =  " & parcdMatricula & " and sqcontrato = " & parsqContrato

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF Then
            funVerificaPreenchimentoSituacaoFuncional1002 = False
        End If

    End Function


    ''' <summary>
    ''' Same test for indicator 1004, but a missing entry also shows a cancel message naming the
    ''' person on the current snpWork row, so snpWork must be on that employee.
    ''' </summary>
    Private Function funVerificaPreenchimentoSituacaoFuncional1004(ByVal parcdMatricula, ByVal parsqContrato) As Boolean


        funVerificaPreenchimentoSituacaoFuncional1004 = True

        glbSQL = "select distinct nrsequencia from indicadorfuncionalfuncionario where cdindicador = 1004 "
        glbSQL = glbSQL & " AND cdMatricula =  " & parcdMatricula & " and sqcontrato = " & parsqContrato

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF Then
            supSMsgBox("A Situação Funcional SIPREV não está configurado no registro de contrato do funcionário " & snpWork.Item("NmPessoa").Value & ". Processo cancelado.", vbInformation)
            funVerificaPreenchimentoSituacaoFuncional1004 = False
        End If

    End Function

#Region " Windows VB Controls "

#End Region

End Class
