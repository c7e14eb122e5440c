' Builds an output file for an employer and the rows that go into it, and runs the form that
' collects its options. AbreArquivo creates the file grrf.re in a per-company folder under the
' database path and returns its handle. GravaRegistro10 turns the current snpRelatorio row plus
' the company data into one fixed-width type-10 line. FuncionarioHistoricoRescisao reads the same
' row's termination history into shared fields. Form_Load fills the combos, verba codes and temp
' table name that the other routines use later, and Form_Paint and Form_Unload finish that set-up
' and undo it.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrEmissaoGRFC
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns the open handle, or False (0) on any failure, so callers must test for zero before
    ''' writing.
    ''' </summary>
    Private Function AbreArquivo() As Short

        AbreArquivo = False

        On Error Resume Next

        locnmArquivo = "grrf.re"

        ' With On Error Resume Next in force, MkDir failing because the company folder already
        ' exists is ignored; Err is reset straight after.
        MkDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0))
        Err.Number = 0
        locNumeroArquivo = FreeFile6(0)

        ' The path is the database root, one backslash, the company code padded to 4 digits, a
        ' backslash, then grrf.re. For example, company 7 gives a folder named 0007.
        locnmArquivo = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0) & "\" & locnmArquivo


        If Left(locnmArquivo, 1) = "." Or Left(locnmArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbExclamation)
            supVoltaCampo(sbbButtonBar)
            Exit Function
        End If

        Err.Number = 0
        ' The file is opened for Input only to test whether it exists: Err stays 0 only when it
        ' does.
        FileOpen6(locNumeroArquivo, Trim(locnmArquivo), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number = 0 Then
            ' The user decides on overwrite; declining closes the probe handle and returns 0.
            If supFMsgBox("Arquivo: " & Trim(locnmArquivo) & " já existe. Deseja substituí-lo?", vbYesNo + vbQuestion, 0) = vbYes Then
                FileClose6(locNumeroArquivo)
                Kill(Trim(locnmArquivo))
                FileOpen6(locNumeroArquivo, Trim(locnmArquivo), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Else
                FileClose6(locNumeroArquivo)
                Exit Function
            End If
        End If

        Err.Number = 0
        FileOpen6(locNumeroArquivo, Trim(locnmArquivo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Error 70 gets the "in exclusive use by another user" message; any other error gets a
        ' generic creation message.
        If Err.Number Then
            If Err.Number = 70 Then
                glbMsg = "Arquivo: " & Trim(locnmArquivo)

                glbMsg = glbMsg & Chr(10) & " já está sendo utilizado em modo exclusivo por outro usuário."

                supSMsgBox(glbMsg, vbCritical)
            Else
                supSMsgBox("Erro na criação do arquivo " & Trim(locnmArquivo) & ".", vbCritical)
            End If
            Exit Function
        End If


        ' The file is closed and opened again for Output, and the second open's error is checked
        ' separately.
        FileClose6(locNumeroArquivo)

        FileOpen6(locNumeroArquivo, Trim(locnmArquivo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number Then
            supSMsgBox("Erro na criação do arquivo " & Trim(locnmArquivo) & ". Diretório inválido ou nome não é adequado.", vbCritical)
            FileClose6(locNumeroArquivo)
            Exit Function
        End If


        AbreArquivo = locNumeroArquivo

    End Function

    Private Sub GravaRegistro10()

        On Error Resume Next

        ' Fills the company name, address, postcode, phone and related fields for the row's
        ' branch; the lines below read them.
        BuscaDadosEmpresa(snpRelatorio("cdFilial").Value)

        locRegistro = "10"

        ' The record starts with "10" and the inscription type digit.
        locRegistro = locRegistro & Trim(Str6(locTpInscricao))
        ' Type 2 writes all 14 digits of the inscription. Any other type writes the first 8 of
        ' those digits plus the branch number padded to 6 digits. The same 14 characters are also
        ' kept in locInscricaoQuebra.
        If snpRelatorio("tpInscricao").Value = 2 Then
            locRegistro = locRegistro & Format6(snpRelatorio("nrInscricao").Value, "00000000000000", 0, 0)
            locTpInscricaoQuebra = CStr(locTpInscricao)
            locInscricaoQuebra = Format6(snpRelatorio("nrInscricao").Value, "00000000000000", 0, 0)
        Else
            locRegistro = locRegistro & Mid(Format6(snpRelatorio("nrInscricao").Value, "00000000000000", 0, 0), 1, 8) & Format6(Mid(snpRelatorio("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0)
            locTpInscricaoQuebra = CStr(locTpInscricao)
            locInscricaoQuebra = (Mid(Format6(snpRelatorio("nrInscricao").Value, "00000000000000", 0, 0), 1, 8)) & Format6(Mid(snpRelatorio("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0)
        End If

        ' 36 filler zeros.
        locRegistro = locRegistro & String6(36, "0")

        locNome = funTiraAcentuacao(locNmEmpresa)

        locNome = Trim(Left(LimpaDados(locNome, 1), 40))

        ' Each text field is cut to its width and padded with spaces, so the columns do not shift.
        ' For example, "LOJA" becomes "LOJA" followed by 36 spaces in the 40-character name field.
        locRegistro = locRegistro & Mid(locNome, 1, 40) & Space(40 - Len6(Mid(locNome, 1, 40)))


        locNome = funTiraAcentuacao(LocEndereco)
        locNome = Trim(Left(LimpaDados(locNome, vbFalse), 50))

        locRegistro = locRegistro & Mid(locNome, 1, 50) & Space(50 - Len6(Mid(locNome, 1, 50)))

        locNome = funTiraAcentuacao(LocBairro)
        locNome = Trim(Left(LimpaDados(locNome, 1), 20))
        locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))


        locString = LocCep
        CompletaComZero(locString, 8)

        locNome = funTiraAcentuacao(LocCidade)
        locNome = Trim(Left(LimpaDados(locNome, 1), 20))
        locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))

        locRegistro = locRegistro & Trim(locUF)

        locString = LocDDD
        CompletaComZero(locString, 4)

        locString = LocFone
        CompletaComZero(locString, 8)

        CompletaComZero(Trim(LocCdAtividade), 7)

        locRegistro = locRegistro & LocCdOptante

        ' 12/02/2008 ESTAVA RESERVADO -> PASSOU A SER CODIGO DO FPAS (SEGCODE)
        locRegistro = locRegistro & SnpInstalacaoFpas("CdFpas").Value

        ' 143 blanks, then "*" as the end-of-line marker.
        locRegistro = locRegistro & Space(143)

        'Final de Linha
        locRegistro = locRegistro & "*"

        ' TiraEnter works on glbParametro, so the record goes through that global and is read
        ' back.
        glbParametro = locRegistro

        TiraEnter()

        locRegistro = glbParametro
        ' Kept in LocRegistro10 for the code that writes it.
        LocRegistro10 = locRegistro

    End Sub

    ''' <summary>
    ''' Resets the form to its defaults. Competence follows the selection's dtAte and is locked.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error Resume Next

        CboTpAtividade.ListIndex = -1
        cboTipoCalculo.ListIndex = 0

        mskDtDissidio.Clear()

        txtVlInFgts.Clear()
        txtVlInMulta.Clear()

        chkEmAtraso.Value = 0

        Me.txtVlInFgts.Enabled = False
        Me.txtVlInMulta.Enabled = False

        Me.mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        Me.mskdtCompetencia.Enabled = False

        Me.mskdtEmissao.Text = Today
        supVoltaCampo(cboTipoCalculo)
        MskNrVias.Text = "1"

    End Sub

    ''' <summary>
    ''' Turns on the selection screen options (including dismissed employees) before showing it.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try


            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' The competence is read back from the date chosen on the selection screen.
            ' locDtCompetencia becomes the first day of that month, for example "01/03/2024".
            Me.mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            locDtCompetencia = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Load()

        Try

            locChama = glbItemSelect

            ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = 11

            locPrimeiraVez = True

            ' Verba codes come from funVerbaPersonalizada as text. Val turns them into numbers,
            ' and non-numeric text gives 0.
            LocCdVerbaFgtsEfetivo13Slr_118 = Val(funVerbaPersonalizada("P", 118, "V"))
            LocCdVerbaFgtsEfetivoFolha_117 = Val(funVerbaPersonalizada("P", 117, "V"))
            LocCdVerbaFgtsTemporario_129 = Val(funVerbaPersonalizada("P", 129, "V"))
            LocCdVerbaFgtsTemporario13_130 = Val(funVerbaPersonalizada("P", 130, "V"))
            LocCdVerbaFgtsDeposito_147 = Val(funVerbaPersonalizada("P", 147, "V"))
            LocCdVerbaFgtsRescisao_148 = Val(funVerbaPersonalizada("P", 148, "V"))

            LocCdVerbaFgtsRecIndeniza_175 = Val(funVerbaPersonalizada("P", 175, "V"))
            LocCdVerbaFgtsRecIndeniza_240 = Val(funVerbaPersonalizada("P", 240, "V"))
            LocCdVerbaFgtsEfetIndeniz_237 = Val(funVerbaPersonalizada("P", 237, "V"))
            LocCdVerbaFgts13TempIndeniz_238 = Val(funVerbaPersonalizada("P", 238, "V"))
            LocCdVerbaFgts13Indeniz_236 = Val(funVerbaPersonalizada("P", 236, "V"))
            LocCdVerbaFgtsIndeniz_164 = Val(funVerbaPersonalizada("P", 164, "V"))

            LocCdVerbaFgts13_181 = Val(funVerbaPersonalizada("P", 181, "V"))
            LocCdVerbaFgts_180 = Val(funVerbaPersonalizada("P", 180, "V"))


            Me.CboTpAtividade.AddItem("Rural", -1)
            Me.CboTpAtividade.AddItem("Normal", -1)

            Me.cboTipoCalculo.AddItem("Rescisão", -1)
            Me.cboTipoCalculo.AddItem("Rescisão Complementar", -1)
            Me.cboTipoCalculo.ListIndex = 0

            Me.mskdtEmissao.Text = Today

            dadosSelecaoFuncionario.dtAte = glbDtRef
            Me.mskdtCompetencia.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            locDtCompetencia = glbDtRef
            ' Index 1 selects "Normal", the second item added above.
            CboTpAtividade.ListIndex = 1
            MskNrVias.Text = "1"
            ' The temp table name is "TMP" plus the Timer6 value formatted to six digits.
            ' ExcluiTabelaTemp drops this table.
            LocNomeTabelaTomador = "TMP" & Format6(Timer6(), "000000", 0, 0)

            Screen6.MousePointer = 0

            dadosSelecaoFuncionario.inOrganogramaQuebra = True

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Paint()

        Try

            ' locPrimeiraVez is set in Form_Load, so the form is cleared only on its first paint.
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        Try

            ' Undoes the flag set in Form_Load; errors are swallowed so unloading is never
            ' blocked.
            dadosSelecaoFuncionario.inOrganogramaQuebra = False

        Catch
        End Try
    End Sub

    Private Sub ExcluiTabelaTemp()

        ' Drops the table named in Form_Load on the work database. The result of the call is
        ' ignored.
        glbSQL = "Drop Table " & LocNomeTabelaTomador
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Resets the shared termination fields first, so an employee with no history does not keep the
    ''' previous employee's values.
    ''' </summary>
    Private Sub FuncionarioHistoricoRescisao()
        LocCdMovimentacao = "  "
        LocTpAvisoPrevio = " "
        LocDtMovimentacao = 0
        LocVlIndiceDesligamento = 0.0#

        locCodigoSaque = ""
        locDtAvisoPrevio = 0
        valorMultaFGTS = 0

        glbSQL = "SELECT * " +
                 "FROM   HistoricoRescisao "
        glbSQL = glbSQL & "WHERE  HistoricoRescisao.cdMatricula = " & snpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " AND  HistoricoRescisao.sqContrato = " & snpRelatorio("Sqcontrato").Value
        Dim snpWork As DAORecordset
        ' If the query fails the routine exits, and the defaults set above stay in place.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpWork) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        Dim snpHist As DAORecordset
        If Not snpWork.EOF Then

            ' Picks the interval band whose minimum is not above the months of service and whose
            ' maximum is not below them. For example, 30 months matches a band from 24 to 36.
            glbSQL = "SELECT * FROM IntervaloDesligamento "
            glbSQL = glbSQL & "WHERE  cdDesligamento = " & snpWork("cdDesligamento").Value
            glbSQL = glbSQL & " and not vlmesesminimo > " & snpWork("NrMesesServico").Value
            glbSQL = glbSQL & "and not vlmesesmaximo < " & snpWork("NrMesesServico").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpHist) Then
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If Not snpHist.EOF Then
                ' The movement code is padded to exactly two characters, so "I" becomes "I ".
                LocCdMovimentacao = Left(snpHist("CdMovimentacaoFgts").Value & "  ", 2)
                LocVlIndiceDesligamento = snpHist("pcMultaAtraso").Value

                locCodigoSaque = snpHist("cdSaqueFGTS").Value
                valorMultaFGTS = snpHist("pcFGTSMulta").Value

            End If


            If snpWork("tpAvisoPrevio").Value = "T" Then
                LocTpAvisoPrevio = "1"
            ElseIf snpWork("tpAvisoPrevio").Value = "I" Then
                LocTpAvisoPrevio = "2"
            ElseIf snpWork("tpAvisoPrevio").Value = "D" Then
                LocTpAvisoPrevio = "3"
            ElseIf snpWork("tpAvisoPrevio").Value = "S" Then
                LocTpAvisoPrevio = " "
            End If

            If IsNull(snpWork("dtRescisao").Value) Then
                LocDtMovimentacao = snpWork("dtRescisao").Value
            Else
                LocDtMovimentacao = snpWork("dtRescisao").Value
            End If

            locDtAvisoPrevio = snpWork("dtAvisoPrevio").Value

            ' The multa percentage is reformatted by FormatarValorMulta before use.
            valorMultaFGTS = FormatarValorMulta(valorMultaFGTS)
            snpHist.Close()
        End If
        snpWork.Close()

    End Sub

    Private Function funEditaTelefoneFax(ByVal parTelefone As String)

        Dim strTel As String = ""
        Dim locDDD As String = ""
        Dim locNumero As String = ""
        Dim locComp As String = ""

        funEditaTelefoneFax = "0"

        If parTelefone = "0" Then Exit Function

        'DDD + fone
        If Len6(Format6(CDec(Trim(parTelefone)), "#", 0, 0)) <= 7 Then
            strTel = Format6(parTelefone, "######-0000", 0, 0)
            locDDD = ""
        Else
            strTel = Format6(parTelefone, "\(000\)0000-0000", 0, 0)
            ' The DDD is the digits inside the parentheses.
            locDDD = Mid(strTel, InStr(strTel, "(") + 1, InStr(strTel, ")") - 2)
        End If
        locComp = Trim(Mid(strTel, InStr(strTel, ")") + 1, 9))

        ' The hyphen is dropped, joining the two parts of the number.
        locNumero = Mid(locComp, 1, InStr(locComp, "-") - 1)
        locNumero = locNumero & Mid(locComp, InStr(locComp, "-") + 1, 4)
        funEditaTelefoneFax = locDDD & "@" & locNumero

    End Function

    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        ' Prints the line "code - description", followed by a blank line. glbSQL is used only as
        ' the text buffer here.
        glbSQL = CStr(parCdCargo) & " - " & parDsCargo

        supImprimeLinha(glbSQL, "<N>")

        ' Qualquer linha digitada com sublinhado
        glbSQL = ""
        supImprimeLinha(glbSQL, "")

        ' Clears the job-title break flag once the heading has been printed.
        locQuebrouCargo = vbFalse

    End Sub

End Class
