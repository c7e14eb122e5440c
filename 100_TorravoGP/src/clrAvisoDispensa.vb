' Prints dismissal-notice letters for employees chosen either one by one in a matrícula/contract
' grid or by an organograma and lotação code. Field events check the notice and termination dates
' against glbDtRef and against each other, fill in defaults, and look up organograma, lotação and
' employee data. The grid is backed by locMatrizMatricula, whose element 0 is unused and whose
' entries 1..UBound mirror the grid rows. sbbButtonBar_Imprime rechecks every field, builds one
' SQL query for the chosen mode, prints the letter once per copy for each returned employee, then
' resets the form through LimpaForm. Helpers share class fields and globals (locContador,
' locTeste, LocMascara, glbSQL, snpWork), so LeituraOrganograma must run before a lotação code is
' masked, and LeituraEmpresa must run before any city or address lookup.
Imports SULibrary
Imports VBLibrary

Public Class clrAvisoDispensa
    Inherits SUControlador
    Dim snpFuncionario As DAORecordset
    Dim locRetorno As Short
    ''' <summary>
    ''' Backs the matrícula grid: element 0 stays unused and entries 1..UBound match grid rows
    ''' 1..Rows, so UBound equals trgmatricula.Rows after IncluiNovaLinha or excluilinha. Each entry
    ''' holds cdMatricula as formatted text such as 123456-7, plus Sqcontrato and nmFuncionario.
    ''' </summary>
    Dim locMatrizMatricula() As typMatricula
    ''' <summary>
    ''' Edit mask of the current organograma. Only LeituraOrganograma sets it, and only when the
    ''' organograma is found; every lotação mask call here uses it, so it keeps the previous
    ''' organograma's mask after a failed lookup.
    ''' </summary>
    Dim LocMascara As String = ""
    Dim locdtRescisao
    Dim LocDtAdmissao As String = ""
    ''' <summary>
    ''' Shared loop counter reused by sbbButtonBar_Imprime, excluilinha, VerificaMascaraZerada and
    ''' the grid contract check, so none of them may call another while its own loop is running.
    ''' </summary>
    Dim locContador As Short
    Dim LoccdMatricula As String = ""
    Dim locSqcontrato As String = ""
    Dim LocNmCidade As String = ""
    Dim LocNmCidadeEndereco As String = ""
    Dim LocNmBairro As String = ""
    Dim LocDsEndereco As String = ""
    Dim LocCdCep As String = ""
    Dim LocCdLogradouro As Short
    Dim LocNrSegmento As Short
    Dim LocNmEmpresa As String = ""
    ''' <summary>
    ''' Company location codes filled by LeituraEmpresa. LeituraMunicipio, LeituraEndereco and
    ''' LeituraPosicao key their lookups on loccdpais, loccdUF and locCdMunicipio, so LeituraEmpresa
    ''' must run first.
    ''' </summary>
    Dim loccdpais As Short
    Dim loccdUF As Short
    Dim locCdMunicipio As Double
    Dim LocNmCidadeEmpresa As String = ""
    ''' <summary>
    ''' Lotação code with its mask removed. LeituraLotacao overwrites it on every call, and the
    ''' print query uses it for a prefix match.
    ''' </summary>
    Dim locTeste As String = ""
    Dim Loccdpessoa As Double
    Dim locMensagem As String = ""

    Public WithEvents mskDtAvisoPrevio As SUControls.ISUMask
    Public WithEvents mskDtRescisao As SUControls.ISUMask
    Public WithEvents OptEspecifico As SUControls.ISUOptionButton
    Public WithEvents mskNrVias As SUControls.ISUMask
    Public WithEvents OptComDispensa As SUControls.ISUOptionButton
    Public WithEvents OptDomiciliar As SUControls.ISUOptionButton
    Public WithEvents OptLotacao As SUControls.ISUOptionButton
    Public WithEvents OptSemDispensa As SUControls.ISUOptionButton
    Public WithEvents txtCdLotacao As SUControls.ISUMask
    Public WithEvents mskcdOrganograma As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgmatricula As SUControls.ISUGrid
    Public WithEvents FraSelecao As SUControls.ISUFrame

    ''' <summary>
    ''' Hands the form to the SUControlador base; the handlers below read it back as Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Opens the calendar for the notice date and validates the date that comes back.
    ''' </summary>
    Public Sub mskDtAvisoPrevio_ButtonClick()
        Try

            ' glbdtCalendario carries the current text into frmCalendario and the chosen date back
            ' out. Outside the desktop no dialog opens, so the existing text is simply
            ' re-validated.
            glbdtCalendario = mskDtAvisoPrevio.FormattedText

            If supAmbienteDesktop() Then
                ' Places the modal calendar below and to the right of the field, using fixed
                ' offsets from the form's position.
                glbTopCalendario = CObj(Form).Top + CObj(mskDtAvisoPrevio).Top + 3200
                glbLeftCalendario = CObj(Form).Left + CObj(mskDtAvisoPrevio).Left + 200
                CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
            End If

            ' A non-date, such as an empty or cancelled pick, leaves the field unchanged and
            ' returns focus to it.
            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskDtAvisoPrevio.Text = glbdtCalendario

                ' The notice date may not fall before glbDtRef, the payroll date named in the
                ' message; a valid date moves focus on to the termination date.
                If VB6Methods.CDate6(mskDtAvisoPrevio.FormattedText) < VB6Methods.CDate6(glbDtRef) Then
                    supSMsgBox("Data do Aviso Prévio menor do que a Data da Folha.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtAvisoPrevio)
                    Exit Sub
                Else
                    supVoltaCampo(mskDtRescisao)
                End If
            Else
                supVoltaCampo(mskDtAvisoPrevio)
                Exit Sub
            End If

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Same calendar flow as the notice date, with one extra rule: the termination date may not
    ''' precede the notice date when that field already holds a valid date.
    ''' </summary>
    Public Sub mskDtRescisao_ButtonClick()
        Try

            glbdtCalendario = mskDtRescisao.FormattedText

            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(Form).Top + CObj(mskDtRescisao).Top + 3200
                glbLeftCalendario = CObj(Form).Left + CObj(mskDtRescisao).Left + 200
                CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
            End If

            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskDtRescisao.Text = glbdtCalendario
                ' Focus moves on before the checks below run; any failing check sends it back to
                ' this field.
                supVoltaCampo(OptEspecifico)
                If VB6Methods.CDate6(mskDtRescisao.FormattedText) < VB6Methods.CDate6(glbDtRef) Then
                    supSMsgBox("Data do Desligamento menor do que a Data da Folha.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtRescisao)
                    Exit Sub
                Else
                    If VB6Methods.IsDate6(mskDtAvisoPrevio.FormattedText) Then
                        If VB6Methods.CDate6(mskDtRescisao.FormattedText) < VB6Methods.CDate6(mskDtAvisoPrevio.FormattedText) Then
                            supSMsgBox("Data do Desligamento menor do que a Data do Aviso Prévio.", vbExclamation + vbOKOnly)
                            supVoltaCampo(mskDtRescisao)
                            Exit Sub
                        End If
                    End If
                End If
            Else
                supVoltaCampo(mskDtRescisao)
                Exit Sub
            End If

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Entering this field, like entering the option buttons below, re-runs CamposObrigatorios,
    ''' which sends focus back to an organograma or lotação field whose text was erased after it had
    ''' been filled.
    ''' </summary>
    Public Sub mskNrVias_Enter()
        Try

            CamposObrigatorios()
        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub OptComDispensa_Enter()
        Try
            CamposObrigatorios()
        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    Public Sub OptDomiciliar_Enter()
        Try
            CamposObrigatorios()
        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub optLotacao_Enter()
        Try
            CamposObrigatorios()
        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub OptSemDispensa_Enter()
        Try
            CamposObrigatorios()
        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Looks up a lotação within the organograma typed in mskcdOrganograma, which is passed to
    ''' ConsultaTabela through glbParametro; the pick comes back in glbItemSelect.
    ''' </summary>
    Public Sub txtcdLotacao_ButtonClick()
        Try

            VB6Methods.DoEvents6()
            glbParametro = mskcdOrganograma.Text
            ConsultaTabela("Lotacao", "")

            If glbItemSelect <> "" Then
                ' The raw code is edited with LocMascara, so the organograma must already have
                ' been read. An unknown lotação (empty description) keeps focus here; a known one
                ' moves focus to the button bar.
                txtCdLotacao.Text = supEditaMascara(CStr(glbItemSelect), LocMascara)
                txtCdLotacao.Description = LeituraLotacao(txtCdLotacao.Text)
                If txtCdLotacao.Description = "" Then
                    supVoltaCampo(txtCdLotacao)
                Else
                    supVoltaCampo(sbbButtonBar)
                End If
            Else
                supVoltaCampo(txtCdLotacao)
            End If
            ' Restores the normal pointer on every path, including an empty selection.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Looks up an organograma. A cancelled lookup restores the pointer before leaving, because the
    ''' reset at the end of the method is not reached.
    ''' </summary>
    Public Sub mskcdOrganograma_ButtonClick()
        Try
            VB6Methods.DoEvents6()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Organograma", "")

            If glbItemSelect <> "" Then
                mskcdOrganograma.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdOrganograma)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If


            If mskcdOrganograma.Text = "" Then
                supVoltaCampo(mskcdOrganograma)
            Else
                ' Reading the organograma also loads LocMascara, which the lotação field needs
                ' next.
                LeituraOrganograma()
                supVoltaCampo(txtCdLotacao)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Validates the whole form in the same order as the field events, builds the employee query
    ''' for the chosen mode, prints mskNrVias copies of the letter for each employee, and then
    ''' resets the form.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try

            Dim PrimeiraVez As Short
            Dim locMatriculaAux As String = ""

            ' A blank copy count is turned into "0", so the single check below rejects both blank
            ' and zero.
            If mskNrVias.Text = "" Then
                mskNrVias.Text = "0"
            End If

            If mskNrVias.Text = "0" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbInformation + vbOKOnly)
                supVoltaCampo(mskNrVias)
                Exit Sub
            End If

            ' The notice date is required and may not precede glbDtRef.
            If VB6Methods.IsDate6(mskDtAvisoPrevio.FormattedText) = True Then
                If VB6Methods.IsDate6(mskDtAvisoPrevio.FormattedText) = False Then
                    supSMsgBox("Data do Aviso Prévio inválida " + mskDtAvisoPrevio.FormattedText + ".", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtAvisoPrevio)
                    Exit Sub
                Else
                    If VB6Methods.CDate6(mskDtAvisoPrevio.FormattedText) < VB6Methods.CDate6(glbDtRef) Then
                        supSMsgBox("Data do Aviso Prévio menor do que a Data da Folha.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskDtAvisoPrevio)
                        Exit Sub
                    End If
                End If
            Else
                supSMsgBox("Informe a Data do Aviso Prévio.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtAvisoPrevio)
                Exit Sub
            End If

            ' The termination date is required, may not precede glbDtRef, and may not precede the
            ' notice date; for example, a notice date of 10/03 with a termination date of 05/03 is
            ' rejected.
            If VB6Methods.IsDate6(mskDtRescisao.FormattedText) = True Then
                If VB6Methods.CDate6(mskDtRescisao.FormattedText) < VB6Methods.CDate6(glbDtRef) Then
                    supSMsgBox("Data do Desligamento menor do que a Data da Folha.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtRescisao)
                    Exit Sub
                Else
                    If VB6Methods.IsDate6(mskDtAvisoPrevio.FormattedText) Then
                        If VB6Methods.CDate6(mskDtRescisao.FormattedText) < VB6Methods.CDate6(mskDtAvisoPrevio.FormattedText) Then
                            supSMsgBox("Data do Desligamento menor do que a Data do Aviso Prévio.", vbExclamation + vbOKOnly)
                            supVoltaCampo(mskDtRescisao)
                            Exit Sub
                        End If
                    End If
                End If
            Else
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbInformation + vbOKOnly)
                supVoltaCampo(mskDtRescisao)
                Exit Sub
            End If

            ' One of the three notice types must be chosen, because it selects the paragraph
            ' printed further down.
            If (OptSemDispensa.Value = False And _
               OptComDispensa.Value = False And _
               OptDomiciliar.Value = False) Then
                supSMsgBox("Faltou selecionar o aviso prévio.", vbInformation + vbOKOnly)
                supVoltaCampo(OptComDispensa)
                Exit Sub
            End If

            If optEspecifico.Value = True Then
                ' With no grid rows, or only the single blank row that LimpaForm leaves, there is
                ' nobody to print.
                If (UBound(locMatrizMatricula) = 0 Or (UBound(locMatrizMatricula) = 1 And locMatrizMatricula(1).cdMatricula = "")) Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbInformation + vbOKOnly)
                    supVoltaCampo(trgmatricula)
                    Exit Sub
                End If
            End If

            ' In lotação mode a typed non-zero organograma is re-read, which also refreshes
            ' LocMascara before the lotação code is completed below.
            If optLotacao.Value = True Then
                If mskcdOrganograma.Enabled = True And mskcdOrganograma.Text <> "" Then
                    If Val(mskcdOrganograma.Text) > 0 Then
                        LeituraOrganograma()
                        If mskcdOrganograma.Description = "" Then
                            supSMsgBox("Organograma não cadastrado.", vbInformation + vbOKOnly)
                            supVoltaCampo(mskcdOrganograma)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            If optLotacao.Value = True Then
                If mskcdOrganograma.Text = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbInformation + vbOKOnly)
                    supVoltaCampo(mskcdOrganograma)
                    Exit Sub
                End If
            End If

            If optLotacao.Value = True Then
                If txtCdLotacao.Text = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbInformation + vbOKOnly)
                    supVoltaCampo(txtCdLotacao)
                    Exit Sub
                Else
                    ' Called only for its effects: it refreshes locTeste and, when the code is
                    ' unknown, shows the message and switches to the lotação view.
                    LeituraLotacao(txtCdLotacao.Text)
                End If
            End If

            If optLotacao.Value = True Then
                If txtCdLotacao.Text <> "" Then

                    ' Pads the typed code to the full mask with zeros, so a short entry is checked
                    ' in its complete form.
                    txtCdLotacao.Text = supCompletaMascara(txtCdLotacao.Text, LocMascara, "0")

                    ' Codes that VerificaMascaraZerada flags (all zeros, or a level ending in
                    ' zeros) are refused before any lookup.
                    If VerificaMascaraZerada(txtCdLotacao.Text) Then
                        supSMsgBox("A Lotação selecionada é inválida.", vbExclamation + vbOKOnly)
                        supVoltaCampo(txtCdLotacao)
                        Exit Sub
                    End If

                    txtCdLotacao.Description = LeituraLotacao(txtCdLotacao.Text)

                    If txtCdLotacao.Description = "" Then
                        supSMsgBox("Lotação selecionada não cadastrada.", vbExclamation + vbOKOnly)
                        supVoltaCampo(txtCdLotacao)
                        Exit Sub
                    End If


                End If
            End If

            ' Loads the company name and location codes; LeituraMunicipio then turns those codes
            ' into the city printed on the letter's date line.
            LeituraEmpresa()

            LocNmCidadeEmpresa = LeituraMunicipio(loccdpais, loccdUF, locCdMunicipio)

            ' Unmasked lotação code for the LIKE clause. In specific mode the field is empty and
            ' this value is not used.
            locTeste = supTiraMascara(txtCdLotacao.Text, locRetorno)

            ' One row per employee, joined to local, lotação and pessoa. The WHERE clause is
            ' appended below according to the selection mode.
            glbSQL = "Select Pessoa.CdPessoa, Pessoa.NmFuncionario, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, Pessoa.CdLogradouro, Pessoa.NrSegmento, Pessoa.DsComplLogradouro, Pessoa.TpSexo, Pessoa.CdEstadoCivil, "
            glbSQL = glbSQL & "Funcionario.CdMatricula, Funcionario.SqContrato,  funcionario.CdLocal, Lotacao.cdLotacao, Lotacao.cdOrganograma, Funcionario.cdFilial "
            glbSQL = glbSQL & "FROM ((funcionario INNER JOIN local ON funcionario.CdLocal = local.cdLocal) "
            glbSQL = glbSQL & "INNER JOIN Lotacao ON funcionario.cdLocal = Lotacao.cdLocal) "
            glbSQL = glbSQL & "INNER JOIN Pessoa ON (funcionario.CdPessoa = Pessoa.CdPessoa) "
            glbSQL = glbSQL & "AND funcionario.CdPessoa = Pessoa.CdPessoa "
            glbSQL = glbSQL & "WHERE "

            ' Specific mode: one "CdMatricula = n and SqContrato = n" clause for each non-empty
            ' grid row, joined with OR. Both values pass through Val, so only numbers reach the
            ' SQL.
            If optEspecifico.Value = True Then

                With Me
                    locContador = 1
                    While locContador <= UBound(locMatrizMatricula)
                        If Trim(locMatrizMatricula(locContador).cdMatricula) <> "" Then
                            If InStr(locMatrizMatricula(locContador).cdMatricula, "-") <> 0 Then
                                ' Removes the check-digit dash: for "123456-7" (length 8), Mid(1,
                                ' 6) gives "123456" and the last character is "7", so the result
                                ' is "1234567".
                                locMatriculaAux = Trim(Mid(locMatrizMatricula(locContador).cdMatricula, 1, Len(locMatrizMatricula(locContador).cdMatricula) - 2) & Mid(locMatrizMatricula(locContador).cdMatricula, Len(locMatrizMatricula(locContador).cdMatricula), 1))
                            Else
                                locMatriculaAux = Trim(locMatrizMatricula(locContador).cdMatricula)
                            End If

                            If locContador <> 1 Then
                                glbSQL = glbSQL & " OR "
                            End If
                            glbSQL = glbSQL & "Funcionario.CdMatricula = " & Val(supTiraMascara(locMatriculaAux, 0)) & " and Funcionario.SqContrato = " & Val(locMatrizMatricula(locContador).Sqcontrato)
                        End If
                        locContador = locContador + 1
                    End While
                End With

                ' Limits the specific selection to the main organograma held in
                ' glbcdOrganogramaPrincipal.
                glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal & ")"

            Else
                ' Lotação mode: single quotes are doubled, and the trailing * makes a prefix
                ' match, so every lotação whose code starts with the typed one is included, within
                ' the typed organograma.
                glbSQL = glbSQL & " ((Lotacao.cdLotacao Like '" & Replace(locTeste, "'", "''") & "*')"
                glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & Val(mskcdOrganograma.Text) & "))"
            End If

            ' If the query cannot be created, the routine leaves without resetting the form.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then Exit Sub

            If snpWork.EOF Then
                supSMsgBox("Não existem registros para esta opção.", vbInformation + vbOKOnly)
            Else

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' PrimeiraVez keeps the form feed off the very first page only; every later copy,
                ' of any employee, starts with one.
                PrimeiraVez = True

                ' If the report cannot start, control jumps to FimRotina so the report is still
                ' finalized.
                If Not supInicializaRelatorio(74, "<SR>", Nothing) Then GoTo FimRotina

                Do While Not snpWork.EOF()

                    ' Each employee gets Val(mskNrVias.Text) consecutive copies.
                    ' glbRelatorioCancelado is checked before every copy, so a cancel stops
                    ' printing between pages.
                    For locContador = 1 To Val(mskNrVias.Text)

                        If glbRelatorioCancelado Then GoTo FimRotina

                        If PrimeiraVez = True Then
                            PrimeiraVez = False
                        Else
                            ' Character 12 is a form feed, which starts a new page.
                            supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                        End If

                        LoccdMatricula = snpWork("cdMatricula").Value
                        ' A structured address (logradouro code > 0) is read from
                        ' PosicaoLogradouro; otherwise the free-text EnderecoPessoa row is used.
                        ' Both paths refill the Loc address fields.
                        If snpWork("cdLogradouro").Value > 0 Then
                            LocCdLogradouro = snpWork("cdLogradouro").Value
                            LocNrSegmento = snpWork("nrSegmento").Value
                            LeituraPosicao()
                        Else
                            Loccdpessoa = snpWork("cdPessoa").Value
                            LeituraEndereco()
                        End If

                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        ' Date line: city, day, month name and year. Mid takes a 9-character slot
                        ' from the padded month list; for March, 3 * 9 - 8 = 19, so characters 19
                        ' to 27 give "Marco    ".
                        supImprimeLinha(" " & LocNmCidadeEmpresa & ", " & Day(mskDtAvisoPrevio.FormattedText) & " de " & Mid("Janeiro  FevereiroMarco    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", Month(mskDtAvisoPrevio.FormattedText) * 9 - 8, 9) & " de " & Year(mskDtAvisoPrevio.FormattedText) & ".", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")

                        ' Salutation: tpSexo "M" prints AO and Sr.; any other value prints A,
                        ' followed by Srta. when CdEstadoCivil is 1 and Sra. otherwise.
                        If snpWork("tpSexo").Value = "M" Then
                            supImprimeLinha(" AO", "")
                            supImprimeLinha(" Sr." & snpWork("nmFuncionario").Value, "")
                        Else
                            supImprimeLinha(" A", "")
                            If snpWork("CdEstadoCivil").Value = 1 Then
                                supImprimeLinha(" Srta." & snpWork("nmFuncionario").Value, "")
                            Else
                                supImprimeLinha(" Sra." & snpWork("nmFuncionario").Value, "")
                            End If

                        End If

                        supImprimeLinha(" FILIAL - " & LeituraFilial(snpWork("cdFilial").Value), "")
                        ' The matrícula is shown through the "@@@@@@-@" mask (for example, 1234567
                        ' becomes 123456-7), followed by the contract number.
                        supImprimeLinha(" Matrícula/Contrato: " & VB6Methods.Format6(snpWork("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpWork("sqContrato").Value, "")
                        ' Prints the CTPS number through the "@@@@@.@@@" mask, then the series
                        ' padded to five characters, then eight more spaces.
                        supImprimeLinha(" CTPS: " & VB6Methods.Format6(snpWork("NrCarteiraProf").Value, "@@@@@.@@@", 0, 0) & "  Série: " & snpWork("nrseriecarteiraprof").Value & Space(5 - Len(snpWork("nrseriecarteiraprof").Value)) & VB6Methods.String6(8, " "), "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha(" REF. RESCISÃO DE CONTRATO DE TRABALHO.", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha(" Pelo presente comunicamos a V.Sa., que não mais convindo a esta empresa manter", "")
                        supImprimeLinha(" seu Contrato de Trabalho, vimos por meio deste, rescindi-lo, na forma da legis-", "")
                        supImprimeLinha(" lação vigente, devendo V.Sa. cessar suas atividades em " & VB6Methods.Format6(mskDtRescisao.FormattedText, "DD/MM/YYYY", 0, 0) & ".", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")

                        ' The paragraph depends on the notice type: indemnified dispensation,
                        ' worked notice with reduced hours starting on the notice date, or release
                        ' from attendance (OptDomiciliar).
                        If OptComDispensa.Value = True Then
                            supImprimeLinha(" Por decisão da Empresa fica V.Sa. notificado que está dispensado do cumprimen-", "")
                            supImprimeLinha(" to do Aviso Prévio previsto por lei, sendo que o mesmo será indenizado  no  a-", "")
                            supImprimeLinha(" certo da rescisão de trabalho.", "")
                        ElseIf OptSemDispensa.Value = True Then
                            supImprimeLinha(" A partir do dia " & VB6Methods.Format6(mskDtAvisoPrevio.FormattedText, "DD/MM/YYYY", 0, 0) & ", até a data referida, sua jornada  de", "")
                            supImprimeLinha(" Trabalho será reduzida da forma assinalada abaixo :", "")
                            supImprimeLinha("", "")
                            supImprimeLinha("                             [ ]-Redução diária de 2 horas;", "")
                            supImprimeLinha("                             [ ]-Opção de falta por 7 dias.", "")
                        Else
                            supImprimeLinha(" V.Sa está  liberado a  partir da presente  data do comparecimento  ao trabalho", "")
                            supImprimeLinha(" durante o período do aviso prévio.", "")

                        End If

                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha(" Ao término do prazo deste aviso, deverá V.Sa. apresentar-se  ao  Departamento", "")
                        supImprimeLinha(" Pessoal, para recebimento das importâncias que lhe são devidas em cumprimento", "")
                        supImprimeLinha(" das demais formalidades exigidas para cessação do Contrato de Trabalho, apre-", "")
                        supImprimeLinha(" sentando a sua carteira de trabalho (CTPS) para as devidas anotações.", "")
                        supImprimeLinha("", "")
                        supImprimeLinha(" Solicitamos a devolução da cópia deste com seu ciente.", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha(VB6Methods.String6(32, "_"), "")
                        ' Re-reads the company for every copy, to print its name under the
                        ' signature line.
                        LeituraEmpresa()
                        supImprimeLinha(LocNmEmpresa, "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha(" CIENTE      /  /", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supImprimeLinha(VB6Methods.String6(32, "_"), "")
                        supImprimeLinha(" " & snpWork("nmFuncionario").Value, "")

                    Next

                    snpWork.MoveNext()

                Loop

' Reached after the last employee, on cancel, or when the report could not start; the report is
' finalized here in every one of these cases.
FimRotina:
                supFinalizaRelatorio(Nothing)

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' The recordset is closed and the form reset whether rows were printed or none were
            ' found, so the next print starts from LimpaForm's defaults.
            snpWork.Close()

            LimpaForm()

            Exit Sub

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Disables printing, resets every field, and puts focus on the copy count.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Me.sbbButtonBar.Buttons("Imprime").Enabled = False
            LimpaForm()
            supVoltaCampo(mskNrVias)

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row from locMatrizMatricula by shifting later entries down one
    ''' slot and then shrinking the array. For example, with 3 rows and row 2 selected, entry 3
    ''' moves to 2 and UBound becomes 2. If the array becomes empty, IncluiNovaLinha adds a blank
    ''' row so the grid never has zero rows. A RowIndex of 0 does nothing.
    ''' </summary>
    Private Sub excluilinha()

        If trgmatricula.RowIndex > 0 Then

            With Me
                For locContador = trgmatricula.RowIndex + 1 To trgmatricula.Rows
                    locMatrizMatricula(locContador - 1).cdMatricula = locMatrizMatricula(locContador).cdMatricula
                    locMatrizMatricula(locContador - 1).Sqcontrato = locMatrizMatricula(locContador).Sqcontrato
                    locMatrizMatricula(locContador - 1).nmFuncionario = locMatrizMatricula(locContador).nmFuncionario
                Next
            End With

            ReDim Preserve locMatrizMatricula(UBound(locMatrizMatricula) - 1)
            If UBound(locMatrizMatricula) = 0 Then
                IncluiNovaLinha()
            Else
                With Me
                    trgmatricula.Rows = UBound(locMatrizMatricula)
                    trgmatricula.Refresh(0)
                End With
            End If
        End If
    End Sub

    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Me.Form)

            ' Gives column 1 (matrícula) a lookup button, which is handled in
            ' trgMatricula_ButtonClick.
            trgmatricula.Column(1).HelpButton = True

            LimpaForm()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            locMensagem = False

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Grows locMatrizMatricula by one blank entry and sets the grid's row count to the new UBound.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        With Me
            ReDim Preserve locMatrizMatricula(UBound(locMatrizMatricula) + 1)
            trgmatricula.Rows = UBound(locMatrizMatricula)
            trgmatricula.Refresh(0)
        End With

    End Sub

    ''' <summary>
    ''' Reads the first Empresa row joined to its Filial. The results are read from glbSnapShot, not
    ''' from a local recordset. If there is no row, LocNmEmpresa and the location codes keep their
    ''' previous values.
    ''' </summary>
    Private Sub LeituraEmpresa()

        glbSQL = "SELECT Empresa.*, cdMunicipio, cdPais, cdUF"
        glbSQL = glbSQL & " FROM Empresa, Filial where Filial.CdFilial = Empresa.CdFilial"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            LocNmEmpresa = glbSnapShot("nmEmpresa").Value
            loccdpais = glbSnapShot("cdPais").Value
            loccdUF = glbSnapShot("cdUF").Value
            locCdMunicipio = glbSnapShot("cdMunicipio").Value
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Loads the free-text address for Loccdpessoa. The fields are cleared first so an employee
    ''' without an EnderecoPessoa row does not inherit the previous employee's address. The bairro
    ''' and city are looked up with the company's location codes.
    ''' </summary>
    Private Sub LeituraEndereco()

        Dim snpWork As DAORecordset

        LocDsEndereco = ""
        LocNmCidadeEndereco = ""
        LocNmBairro = ""
        LocCdCep = ""

        glbSQL = "SELECT * FROM EnderecoPessoa where CdPessoa = " & Loccdpessoa
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF() Then
            LocNmBairro = ProcuraBairro(loccdpais, loccdUF, locCdMunicipio, snpWork("cdBairro").Value)
            LocCdCep = snpWork("cdCep").Value
            LocDsEndereco = snpWork("DsEndereco").Value
            LocNmCidadeEndereco = LeituraMunicipio(loccdpais, loccdUF, locCdMunicipio)
        End If

        snpWork.Close()

    End Sub

    ''' <summary>
    ''' Returns the nmLotacao for the given code within the organograma typed in mskcdOrganograma,
    ''' or "" when the code is not found. When not found it also hides the grid, shows the lotação
    ''' frame, selects optLotacao and shows a warning. If the query cannot be created, the function
    ''' ends without a value; callers comparing with "" treat that as not found, but no message
    ''' appears.
    ''' </summary>
    Private Function LeituraLotacao(ByVal parCdLotacao) As String

        Dim snpLot As DAORecordset

        ' Overwrites the shared locTeste; sbbButtonBar_Imprime sets it again itself before
        ' building its query.
        locTeste = supTiraMascara(parCdLotacao, locRetorno)

        glbSQL = "Select * from Lotacao where cdOrganograma = " & Val(mskcdOrganograma.Text) & " and cdLotacao = '" & Replace(locTeste, "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpLot) Then Exit Function

        If Not snpLot.EOF Then
            LeituraLotacao = snpLot("nmLotacao").Value
        Else
            LeituraLotacao = ""
            With Me
                trgmatricula.Visible = False
                FraSelecao.Visible = True
                Me.optLotacao.Value = True
            End With
            supSMsgBox("Lotação não cadastrada.", vbInformation + vbOKOnly)
        End If

        snpLot.Close()

    End Function

    ''' <summary>
    ''' Reads the organograma typed in mskcdOrganograma. When found it loads LocMascara and the
    ''' description; otherwise only the description is cleared, and callers use that empty
    ''' description as the not-found signal.
    ''' </summary>
    Private Sub LeituraOrganograma()

        Dim snpOrganograma As DAORecordset

        glbSQL = "SELECT * FROM Organograma where cdOrganograma = " & Val(mskcdOrganograma.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpOrganograma) Then Exit Sub

        If Not snpOrganograma.EOF Then
            LocMascara = snpOrganograma("dsMascara").Value
            mskcdOrganograma.Description = snpOrganograma("dsOrganograma").Value
        Else
            mskcdOrganograma.Description = ""
        End If

        snpOrganograma.Close()

    End Sub

    ''' <summary>
    ''' Loads the structured address from PosicaoLogradouro, keyed by the company's country, state
    ''' and municipality plus the employee's logradouro code and segment. The address is the
    ''' logradouro type name followed by the logradouro name, and the city is copied from
    ''' LocNmCidade. The fields are cleared first, so a missing row leaves them empty.
    ''' </summary>
    Private Sub LeituraPosicao()

        Dim snpPosicao As DAORecordset

        LocDsEndereco = ""
        LocNmBairro = ""
        LocNmCidadeEndereco = ""
        LocCdCep = ""

        glbSQL = "SELECT * FROM PosicaoLogradouro where cdPais = " & loccdpais & " and cdUF = " & loccdUF & " AND cdMunicipio = " & locCdMunicipio & " and cdLogradouro = " & LocCdLogradouro & " and nrSegmento = " & LocNrSegmento
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpPosicao) Then Exit Sub

        If Not snpPosicao.EOF() Then
            LocNmBairro = ProcuraBairro(loccdpais, loccdUF, locCdMunicipio, snpPosicao("cdBairro").Value)
            LocCdCep = snpPosicao("cdCep").Value
            LocDsEndereco = ProcuraTpLogradouro(snpPosicao("cdTipoLogradouro").Value)
            LocDsEndereco = LocDsEndereco & " " & ProcuraLogradouro(loccdpais, loccdUF, locCdMunicipio, snpPosicao("cdLogradouro").Value)
            LocNmCidadeEndereco = LocNmCidade
        End If

        snpPosicao.Close()
    End Sub
    ''' <summary>
    ''' Restores the defaults: one copy, empty dates, indemnified notice, specific-employee mode
    ''' with a single blank grid row, organograma and lotação cleared and disabled, and printing
    ''' disabled until an option field is left or a contract is validated.
    ''' </summary>
    Private Sub LimpaForm()

        mskNrVias.Text = "1"
        mskDtAvisoPrevio.Clear()
        mskDtRescisao.Clear()
        OptComDispensa.Value = True
        OptSemDispensa.Value = False
        OptDomiciliar.Value = False
        OptEspecifico.Value = True
        optLotacao.Value = False
        mskcdOrganograma.Clear()
        mskcdOrganograma.Description = ""
        txtCdLotacao.Clear()
        txtCdLotacao.Description = ""
        mskcdOrganograma.Enabled = False
        txtCdLotacao.Enabled = False
        FraSelecao.Enabled = False
        FraSelecao.Visible = False
        ReDim locMatrizMatricula(0)
        trgmatricula.Rows = 0
        trgmatricula.Refresh(0)
        IncluiNovaLinha()
        trgmatricula.Refresh(0)
        trgmatricula.Visible = True
        trgmatricula.Enabled = True
        sbbButtonBar.Buttons("Imprime").Enabled = False

    End Sub


    Public Sub mskcdOrganograma_Enter()
        Try

            ' If the lotação text was erased while its description stayed, focus goes back to the
            ' lotação field before the organograma can be edited.
            If txtCdLotacao.Text = "" And txtCdLotacao.Description <> "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                txtCdLotacao.Description = ""
                supVoltaCampo(txtCdLotacao)
                Exit Sub
            End If

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub mskcdOrganograma_Leave()
        Try
            ' Leaving for OptEspecifico skips validation, because that option clears these fields
            ' anyway.
            If Form.ActiveControl6 Is OptEspecifico Then
                Exit Sub
            End If

            If supValidaCampo(mskcdOrganograma) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskcdOrganograma) = False Then
                mskcdOrganograma.Description = ""
                Exit Sub
            End If

            ' A non-zero code is read. An unknown code switches to the lotação view, shows a
            ' warning and keeps focus here; a known code moves focus to the lotação field. Blank
            ' or zero is stored as "0" with no description.
            If mskcdOrganograma.Text <> "" And Val(mskcdOrganograma.Text) <> 0 Then
                LeituraOrganograma()
                If mskcdOrganograma.Description = "" Then
                    trgmatricula.Visible = False
                    FraSelecao.Visible = True
                    Me.optLotacao.Value = True
                    supSMsgBox("Organograma não cadastrado.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskcdOrganograma)
                Else
                    supVoltaCampo(txtCdLotacao)
                End If
            Else
                mskcdOrganograma.Description = ""
                mskcdOrganograma.Text = "0"

            End If

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub mskDtAvisoPrevio_Enter()
        Try
            ' An empty or invalid notice date is prefilled with glbDtRef in ddmmyyyy form.
            If Not VB6Methods.IsDate6(mskDtAvisoPrevio.FormattedText) Then
                mskDtAvisoPrevio.Text = VB6Methods.Format6(glbDtRef, "ddmmyyyy", 0, 0)
            End If
            CamposObrigatorios()
        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Checks the typed notice date on exit. Blank or non-date input passes here and is rejected
    ''' later by sbbButtonBar_Imprime and trgmatricula_GotFocus.
    ''' </summary>
    Public Sub mskDtAvisoPrevio_Leave()
        Try

            If supValidaCampo(Me.mskDtAvisoPrevio) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskDtAvisoPrevio) = False Then
                Exit Sub
            End If

            If VB6Methods.IsDate6(mskDtAvisoPrevio.FormattedText) = False Then
                Exit Sub
            End If

            ' Dates before January 1753 are refused; for example, 15/03/2024 formats to 202403,
            ' which passes against 175301.
            If VB6Methods.Format6(mskDtAvisoPrevio.Text, "yyyymm", 0, 0) < 175301 Then
                supSMsgBox("Data do Aviso Prévio não pode ser menor que 01/1753 (" & mskDtAvisoPrevio.Text & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtAvisoPrevio)
                Exit Sub
            End If

            ' A second lower-bound test, applied to the text from its seventh character onward.
            If Mid(mskDtAvisoPrevio.Text, 7) < 1753 Then
                supSMsgBox("Data do Aviso Prévio não pode ser menor que 01/1753 (" & mskDtAvisoPrevio.Text & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtAvisoPrevio)
                Exit Sub
            End If


            If VB6Methods.CDate6(mskDtAvisoPrevio.FormattedText) < VB6Methods.CDate6(glbDtRef) Then
                supSMsgBox("Data do Aviso Prévio menor do que a Data da Folha.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtAvisoPrevio)
                Exit Sub
            End If


        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub mskDtRescisao_Enter()
        Try


            ' An empty termination date defaults to the notice date when that is valid, and to
            ' glbDtRef otherwise.
            If Not VB6Methods.IsDate6(mskDtRescisao.FormattedText) Then
                If VB6Methods.IsDate6(mskDtAvisoPrevio.FormattedText) Then
                    mskDtRescisao.Text = VB6Methods.Format6(mskDtAvisoPrevio.FormattedText, "ddmmyyyy", 0, 0)
                Else
                    mskDtRescisao.Text = VB6Methods.Format6(glbDtRef, "ddmmyyyy", 0, 0)
                End If
            End If

            CamposObrigatorios()

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Checks on exit, in order: field validation, a real date, not before 01/1753, not before
    ''' glbDtRef, and not before the notice date.
    ''' </summary>
    Public Sub mskDtRescisao_Leave()
        Try


            If supValidaCampo(mskDtRescisao) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskDtRescisao) = False Then
                Exit Sub
            End If

            If VB6Methods.IsDate6(mskDtRescisao.FormattedText) = False Then
                Exit Sub
            End If

            If VB6Methods.IsDate6(mskDtRescisao.FormattedText) = False Then
                supSMsgBox("Data inválida " & mskDtRescisao.FormattedText & ".", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtRescisao)
                Exit Sub
            Else
                If VB6Methods.Format6(mskDtRescisao.Text, "yyyymm", 0, 0) < 175301 Then
                    supSMsgBox("Data do Desligamento não pode ser menor que 01/1753 (" & mskDtRescisao.Text & ").", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtRescisao)
                    Exit Sub
                End If
            End If

            If Mid(mskDtRescisao.Text, 7) < 1753 Then
                supSMsgBox("Data do Desligamento não pode ser menor que 01/1753 (" & mskDtRescisao.Text & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtRescisao)
                Exit Sub
            End If

            If VB6Methods.CDate6(mskDtRescisao.FormattedText) < VB6Methods.CDate6(glbDtRef) Then
                supSMsgBox("Data do Desligamento menor do que a Data da Folha.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtRescisao)
                Exit Sub
            Else
                If VB6Methods.IsDate6(mskDtAvisoPrevio.FormattedText) Then
                    If VB6Methods.CDate6(mskDtRescisao.FormattedText) < VB6Methods.CDate6(mskDtAvisoPrevio.FormattedText) Then
                        supSMsgBox("Data do Desligamento menor do que a Data do Aviso Prévio.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskDtRescisao)
                        Exit Sub
                    End If
                End If
            End If

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Only the field validation matters here; the result of supCampoPreenchido is ignored, and a
    ''' blank count is handled at print time.
    ''' </summary>
    Public Sub mskNrVias_Leave()
        Try

            If supValidaCampo(mskNrVias) = False Then
                Exit Sub
            End If

            supCampoPreenchido(mskNrVias)


        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Switches to specific-employee mode: clears and disables the organograma and lotação fields,
    ''' hides their frame, and restarts the grid with one blank row, discarding any employees
    ''' already listed.
    ''' </summary>
    Public Sub OptEspecifico_Click()
        Try

            With Me
                txtCdLotacao.Clear()
                txtCdLotacao.Description = ""
                mskcdOrganograma.Clear()
                mskcdOrganograma.Description = ""
                txtCdLotacao.Enabled = False
                mskcdOrganograma.Enabled = False
                FraSelecao.Enabled = False
                FraSelecao.Visible = False
                trgmatricula.Enabled = True
                ReDim locMatrizMatricula(0)
                trgmatricula.Rows = 0
                trgmatricula.Refresh(0)
                IncluiNovaLinha()
                trgmatricula.Refresh(0)
                trgmatricula.Enabled = True
                trgmatricula.Visible = True
            End With

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Leaving a valid mode option enables printing; the remaining checks happen in
    ''' sbbButtonBar_Imprime.
    ''' </summary>
    Public Sub optEspecifico_Leave()
        Try

            If supValidaCampo(optEspecifico) = False Then
                Exit Sub
            End If

            sbbButtonBar.Buttons("Imprime").Enabled = True

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Switches to lotação mode: empties the grid to one blank row, hides and disables it, and
    ''' shows the frame with the organograma and lotação fields enabled. The frame is repositioned
    ''' only on the desktop.
    ''' </summary>
    Public Sub OptLotacao_Click()
        Try
            With Me
                trgmatricula.Enabled = True
                ReDim locMatrizMatricula(0)
                trgmatricula.Rows = 0
                trgmatricula.Refresh(0)
                IncluiNovaLinha()
                trgmatricula.Refresh(0)
                trgmatricula.Enabled = False
                trgmatricula.Visible = False
                FraSelecao.Enabled = True
                FraSelecao.Visible = True
                If supAmbienteDesktop() Then
                    CObj(FraSelecao).Left = 270
                End If
                txtCdLotacao.Enabled = True
                mskcdOrganograma.Enabled = True
            End With

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub OptLotacao_Leave()
        Try

            If supValidaCampo(optLotacao) = False Then
                Exit Sub
            End If

            sbbButtonBar.Buttons("Imprime").Enabled = True
        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub trgMatricula_CellChange()
        Try

            supTGCellChange(trgmatricula)

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub trgmatricula_Click()
        Try

            ' Keeps the cursor off cells that cannot be edited yet: the contract column only once
            ' a matrícula is set, and the name column never.
            With Me
                Select Case trgmatricula.ColumnIndex
                    Case 2
                        If locMatrizMatricula(trgmatricula.RowIndex).cdMatricula = "" Then
                            trgmatricula.ColumnIndex = 1
                        End If
                    Case 3
                        trgmatricula.ColumnIndex = 1
                End Select
            End With

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub trgMatricula_ButtonClick()
        Try

            With Me
                Select Case trgmatricula.ColumnIndex
                    ' Column 1 opens the matrícula lookup, which answers through glbCdMatricula,
                    ' glbSqContrato, glbnmFuncionario and GlbDarExitSub. These are reset first, so
                    ' a cancelled lookup leaves glbCdMatricula empty and nothing is stored.
                    Case 1

                        glbCdMatricula = ""
                        glbSqContrato = 0
                        GlbDarExitSub = ""
                        glbnmFuncionario = ""
                        Objeto_cmdBotaoConsultaMatricula(Me.Form, False, "Grid")

                        If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                            locMatrizMatricula(trgmatricula.RowIndex).cdMatricula = glbCdMatricula
                            ' The cell shows the code through the ######-# format, and the Tab
                            ' moves the grid to the next cell.
                            trgmatricula.ColumnText(1) = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
                            SendKeys("{TAB}", False)
                            locMatrizMatricula(trgmatricula.RowIndex).Sqcontrato = glbSqContrato
                            locMatrizMatricula(trgmatricula.RowIndex).nmFuncionario = glbnmFuncionario
                            trgmatricula.Refresh(trgmatricula.RowIndex)
                        End If
                    ' Column 2 opens the contract lookup for this row's matrícula, with the dash
                    ' removed as in the print query. An empty answer sets GlbDarExitSub to "S" and
                    ' nothing is stored; otherwise the contract goes into the row, and the
                    ' matrícula followed by Tab is typed through SendKeys.
                    Case 2
                        If InStr(locMatrizMatricula(trgmatricula.RowIndex).cdMatricula, "-") <> 0 Then
                            glbCdMatricula = Mid(locMatrizMatricula(trgmatricula.RowIndex).cdMatricula, 1, Len(locMatrizMatricula(trgmatricula.RowIndex).cdMatricula) - 2) & Mid(locMatrizMatricula(trgmatricula.RowIndex).cdMatricula, Len(locMatrizMatricula(trgmatricula.RowIndex).cdMatricula), 1)
                        Else
                            glbCdMatricula = locMatrizMatricula(trgmatricula.RowIndex).cdMatricula
                        End If
                        glbSqContrato = 0
                        GlbDarExitSub = ""
                        Objeto_cmdBotaoConsultaContrato(Me.Form)
                        glbItemSelect = glbSqContrato
                        glbParametro = "0"
                        glbParametro1 = "0"
                        If glbItemSelect <> "" Then
                            glbSqContrato = CShort(glbItemSelect)
                            GlbDarExitSub = ""
                        Else
                            glbSqContrato = 0
                            GlbDarExitSub = "S"
                        End If
                        If GlbDarExitSub = "" Then
                            locMatrizMatricula(trgmatricula.RowIndex).Sqcontrato = glbSqContrato
                            trgmatricula.ColumnText(2) = glbSqContrato
                            trgmatricula.Refresh(trgmatricula.RowIndex)
                            glbItemSelect = VB6VariantMethods.Null6
                            SendKeys(glbCdMatricula & "{TAB}", False)
                        End If

                End Select
            End With

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text from locMatrizMatricula on demand: grid row Row maps to array index Row,
    ''' and columns 1 to 3 map to matrícula, contract and name.
    ''' </summary>
    Public Sub trgMatricula_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgmatricula.Fetch
        Try

            Select Case col
                Case 1
                    Value = Trim(locMatrizMatricula(Row).cdMatricula)
                Case 2
                    Value = Trim(locMatrizMatricula(Row).Sqcontrato)
                Case 3
                    Value = Trim(locMatrizMatricula(Row).nmFuncionario)
            End Select

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub trgMatricula_Enter()
        Try

            supTGGotFocus(trgmatricula)

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Inserting a grid row appends a blank entry at the end of the array, whatever Row is.
    ''' </summary>
    Public Sub trgMatricula_RowInsert(ByVal Row As Integer)
        Try

            Call IncluiNovaLinha()

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Deleting works on the grid's current row, not on the Row argument.
    ''' </summary>
    Public Sub trgMatricula_RowDelete(ByVal Row As Integer)
        Try

            Call excluilinha()

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub trgMatricula_KeyPress(ByRef KeyAscii As Short)
        Try

            ' Only digits and Backspace (8) reach the grid; any other key is cancelled by setting
            ' KeyAscii to 0.
            If KeyAscii = 8 Then Exit Sub

            If KeyAscii < Asc("0") Or KeyAscii > Asc("9") Then
                KeyAscii = 0
            End If

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub trgMatricula_Leave()
        Try

            Dim controle As Object

            If supValidaCampo(trgmatricula) = False Then
                Exit Sub
            End If

            controle = Form.ActiveControl6

            If controle Is optLotacao Then
                Exit Sub
            End If


        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Validates a grid cell before it is committed; setting Cancel = True keeps the edit open. The
    ''' lotação fields are disabled first, and moving to optLotacao skips every check because that
    ''' option resets the grid.
    ''' </summary>
    Public Sub trgMatricula_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgmatricula.CellValidate
        Try

            Dim LocNome As String = ""

            txtCdLotacao.Enabled = False
            mskcdOrganograma.Enabled = False

            If Form.ActiveControl6 Is optLotacao Then
                Exit Sub
            End If

            Select Case col


                Case 1

                    ' An empty matrícula is refused, and the row's contract and name are cleared.
                    If Value = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbInformation + vbOKOnly)
                        locMatrizMatricula(Row).Sqcontrato = ""
                        locMatrizMatricula(Row).nmFuncionario = ""
                        trgmatricula.Refresh(trgmatricula.RowIndex)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Re-confirming the value already stored skips the lookups.
                    If locMatrizMatricula(Row).cdMatricula = Value Then
                        Exit Sub
                    End If

                    For x = 1 To UBound(locMatrizMatricula)
                        If Val(locMatrizMatricula(Row).cdMatricula) = Val(Value) And x <> Row Then
                            supSMsgBox("Matrícula já informada.", vbInformation + vbOKOnly)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Next


                    ' Strips the dash the same way as the print query, so "123456-7" becomes
                    ' "1234567".
                    If InStr(Value, "-") <> 0 Then
                        LoccdMatricula = Mid(Value, 1, Len(Value) - 2) & Mid(Value, Len(Value), 1)
                    Else
                        LoccdMatricula = Value
                    End If


                    ' The matrícula must exist; its name then comes from ProcuraFuncionario with
                    ' contract 1.
                    If BuscaInformacaoFuncionario(LoccdMatricula, 1, "cdMatricula") = "" Then
                        supSMsgBox("Matrícula não cadastrada.", vbInformation + vbOKOnly)
                        glbItemSelect = VB6VariantMethods.Null6
                        Cancel = True
                        Exit Sub
                    End If

                    LocNome = ProcuraFuncionario(LoccdMatricula, 1)

                    ' Finds a Pessoa whose name starts with the employee's name (quotes doubled)
                    ' and keeps its code in glbCdPessoa, which ProcuraSeqContrato uses to filter
                    ' contracts. With no match, glbCdPessoa keeps its previous value.
                    If Not supCreateRecordset("Select Pessoa.cdPessoa as cdPessoa, NmPessoa from Pessoa" & " WHERE (Pessoa.NmPessoa LIKE " & Chr(34) & supDuplicaAspas(LocNome) & _
                    "*" & Chr(34) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then Exit Sub
                    If snpWork.EOF = True Then
                    Else
                        glbCdPessoa = snpWork("cdPessoa").Value
                    End If

                    ' The row receives the first contract found for the matrícula, the ######-#
                    ' formatted code, and the name.
                    glbCdMatricula = LoccdMatricula
                    glbSqContrato = ProcuraSeqContrato()
                    locMatrizMatricula(Row).Sqcontrato = glbSqContrato
                    locMatrizMatricula(Row).cdMatricula = VB6Methods.Format6(LoccdMatricula, "######-#", 0, 0)
                    locMatrizMatricula(Row).nmFuncionario = LocNome
                    trgmatricula.Refresh(0)
                Case 2
                    ' The typed contract must exist for this row's matrícula (ProcuraFuncionario
                    ' returns a name), and the matrícula/contract pair must not appear on another
                    ' row. The comparison uses Trim(Str(CShort(Value))), so "02" is compared as
                    ' "2". A rejected value is blanked in both the cell and the array.
                    If Value <> "" Then
                        If InStr(locMatrizMatricula(Row).cdMatricula, "-") <> 0 Then
                            glbCdMatricula = Mid(locMatrizMatricula(Row).cdMatricula, 1, Len(locMatrizMatricula(Row).cdMatricula) - 2) & Mid(locMatrizMatricula(Row).cdMatricula, Len(locMatrizMatricula(Row).cdMatricula), 1)
                        Else
                            glbCdMatricula = locMatrizMatricula(Row).cdMatricula
                        End If
                        LoccdMatricula = glbCdMatricula
                        LocNome = ProcuraFuncionario(LoccdMatricula, CShort(Value))
                        If LocNome <> "" Then
                            With Me
                                For locContador = 1 To UBound(locMatrizMatricula)
                                    If locMatrizMatricula(locContador).cdMatricula = locMatrizMatricula(Row).cdMatricula And locMatrizMatricula(locContador).Sqcontrato = Trim(Str(CShort(Value))) And locContador <> Row Then
                                        supSMsgBox("Matrícula/Contrato já informado.", vbInformation + vbOKOnly)
                                        Cancel = True
                                        Value = ""
                                        locMatrizMatricula(Row).Sqcontrato = Value
                                        trgmatricula.Refresh(trgmatricula.RowIndex)
                                        Exit Sub
                                    End If
                                Next
                            End With
                        Else
                            supSMsgBox("Contrato não cadastrado.", vbInformation + vbOKOnly)
                            Cancel = True
                            Value = ""
                            locMatrizMatricula(Row).Sqcontrato = Value
                            trgmatricula.Refresh(trgmatricula.RowIndex)
                            Exit Sub
                        End If
                        ' A valid contract enables printing and stores the contract together with
                        ' the name returned for it.
                        sbbButtonBar.Buttons("Imprime").Enabled = True
                        locMatrizMatricula(Row).Sqcontrato = Value
                        locMatrizMatricula(Row).nmFuncionario = LocNome
                        trgmatricula.Refresh(trgmatricula.RowIndex)
                    End If
            End Select

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub txtcdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            ' Delete is cancelled and the character built here is sent through SendKeys instead,
            ' so the keystroke reaches supDigitaMascara through txtcdLotacao_KeyPress.
            If KeyCode = System.Windows.Forms.Keys.Delete Then
                KeyCode = 0
                SendKeys(VB6VariantMethods.Chr6(&HFF), False)
            End If

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub txtcdLotacao_KeyPress(ByRef KeyAscii As Short)
        Try

            ' Each key is filtered and placed according to LocMascara.
            supDigitaMascara(txtCdLotacao, KeyAscii, LocMascara)

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' On exit the lotação code is padded with zeros to the full mask, checked by
    ''' VerificaMascaraZerada, then looked up; an unknown code keeps focus here. Leaving for
    ''' OptEspecifico, or leaving the field empty, skips these checks.
    ''' </summary>
    Public Sub txtcdLotacao_Leave()
        Try

            With Me

                If Form.ActiveControl6 Is OptEspecifico Then
                    Exit Sub
                End If

                If supValidaCampo(txtCdLotacao) = False Then
                    Exit Sub
                End If

                If supCampoPreenchido(txtCdLotacao) = False Then
                    txtCdLotacao.Description = ""
                    Exit Sub
                End If

                If txtCdLotacao.Text <> "" Then
                    txtCdLotacao.Text = supCompletaMascara(txtCdLotacao.Text, LocMascara, "0")
                    If VerificaMascaraZerada(txtCdLotacao.Text) Then
                        supSMsgBox("Máscara inválida.", vbExclamation + vbOKOnly)
                        supVoltaCampo(txtCdLotacao)
                        Exit Sub
                    End If

                    txtCdLotacao.Description = LeituraLotacao(txtCdLotacao.Text)

                    If txtCdLotacao.Description = "" Then
                        supVoltaCampo(txtCdLotacao)
                        Exit Sub
                    End If
                End If

            End With

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the code is all zeros once the mask is removed, or when the segment after
    ''' its last dot is all zeros. Otherwise the code is unmasked, passed through
    ''' supDesceNivelMascara, re-edited with LocMascara, and the scan repeats on that result; it
    ''' returns False only once the result is empty. Example: "01.02.00" scans back "0", "0", then
    ''' hits "." and returns True, while "01.02.03" finds "3" and moves on.
    ''' </summary>
    Private Function VerificaMascaraZerada(ByVal parCdLotacao)
        Dim locNvPonto As Short
        Dim locCodigo As String = CStr(parCdLotacao)

        VerificaMascaraZerada = True
        If Val(supTiraMascara(CStr(parCdLotacao), locRetorno)) = 0 Then GoTo FimDaRotina

ProximoNumero:
        ' Reuses the shared locContador as the scan position, walking back from the last
        ' character.
        locContador = Len(locCodigo)
        locNvPonto = -1
        Do While locContador <> 0
            If Mid(locCodigo, locContador, 1) = "." Then
                Exit Do
            ElseIf Mid(locCodigo, locContador, 1) <> "0" Then
                locNvPonto = 0
                Exit Do
            End If
            locContador -= 1
        Loop
        If locNvPonto <> 0 Then GoTo FimDaRotina
        locCodigo = supEditaMascara(supDesceNivelMascara(supTiraMascara(locCodigo, locRetorno), LocMascara), LocMascara)
        If locCodigo <> "" Then GoTo ProximoNumero

        VerificaMascaraZerada = False
FimDaRotina:
    End Function

    ''' <summary>
    ''' Returns the first distinct sqContrato for glbCdMatricula, restricted by the permission
    ''' clause from LIB_FuncionarioPermissao. With no row, or if the query cannot be created, it
    ''' ends without a value.
    ''' </summary>
    Private Function ProcuraSeqContrato()

        Dim strSql As String
        Dim snpProc As DAORecordset

        strSql = "SELECT distinct Funcionario.sqContrato"
        strSql = strSql & " FROM Pessoa, Funcionario"
        strSql = strSql & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")

        ' When glbCdPessoa is set and glbPessoaDuplicada differs from the literal here, only that
        ' person's contracts are considered; otherwise Funcionario is joined to Pessoa.
        If glbCdPessoa > 0 And glbPessoaDuplicada <> 989898.989898 Then
            strSql = strSql & " WHERE Funcionario.cdPessoa = " & CStr(glbCdPessoa)
        Else
            strSql = strSql & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa"
        End If
        ' Unless glbHabiltaConsultaDemAtivos is set, contracts whose dtRescisao falls before
        ' glbDtRef are excluded; the date is written as a #mm/dd/yyyy# literal.
        If Not glbHabiltaConsultaDemAtivos Then strSql = strSql & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"

        strSql = strSql & " and Funcionario.cdMatricula = " & Val(glbCdMatricula)

        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpProc) Then Exit Function

        If Not snpProc.EOF Then
            ProcuraSeqContrato = snpProc("sqContrato").Value
        End If

        snpProc.Close()

    End Function

    ''' <summary>
    ''' Runs only while the lotação frame is showing. A field whose text was erased while its
    ''' description remains counts as cleared: the description is blanked, a warning appears and
    ''' focus goes back, with the organograma checked before the lotação.
    ''' </summary>
    Private Function CamposObrigatorios()
        With Me
            If FraSelecao.Visible = True Then
                If mskcdOrganograma.Text = "" And mskcdOrganograma.Description <> "" Then
                    mskcdOrganograma.Description = ""
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskcdOrganograma)
                ElseIf txtCdLotacao.Text = "" And txtCdLotacao.Description <> "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    txtCdLotacao.Description = ""
                    supVoltaCampo(txtCdLotacao)
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' The grid cannot be used until both dates are valid; focus goes back to the first invalid
    ''' one.
    ''' </summary>
    Public Sub trgmatricula_GotFocus()

        With Me
            If VB6Methods.IsDate6(mskDtAvisoPrevio.FormattedText) = False Then
                supSMsgBox("Data Aviso Prévio inválida " & mskDtAvisoPrevio.FormattedText & ".", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtAvisoPrevio)
                Exit Sub
            End If

            If VB6Methods.IsDate6(mskDtRescisao.FormattedText) = False Then
                supSMsgBox("Data de Desligamento inválida " & mskDtRescisao.FormattedText & ".", vbExclamation + vbOKOnly)
                supVoltaCampo(mskDtRescisao)
                Exit Sub
            End If
        End With

    End Sub

End Class
