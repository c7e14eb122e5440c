' Event handlers for a partial form class that records legal acts for an employee. The handlers
' show the span between the validity start and end dates, run lookups for movements, cargo and
' verba, and open the legal-document form and copy its choice back. Lookups share globals in a
' fixed order: the glb* query settings are filled first, then supConsultaTabela or ConsultaTabela
' runs, then the selection is read from glbItemSelect. Multi-field results are taken apart with
' repeated supRetiraRetorno calls, and whatever is left in glbItemSelect is used as the last
' field. The glbFrmDocumentotoLegal flag links cmdDocumentoLegal_Click to Form_Activate, so this
' form is disabled while frmAtoLegal is open.
Partial Public Class clrCadastraAtoLegal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Recomputes the period whenever the INSS-standard box is toggled. It refreshes the days and
    ''' occurrence fields and builds a caption such as "765 Dias (2 Anos, 1 Mês e 3 Dias)" from
    ''' total days, years, months and remaining days.
    ''' </summary>
    Public Sub chkPadraoINSS_Click()
        Try
            If chkPadraoINSS.Checked = False Then
                ' The third argument picks the counting mode passed to RetornaDiasCorridosAL: 0
                ' when the box is clear, 1 when it is checked.
                glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)
            Else
                glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 1)
            End If

            ' Cleared first, so a failed computation leaves no text from the previous dates.
            lblApuracao.Caption = ""

            ' Only a result containing "@" is taken apart into fields; any other result zeroes the
            ' fields and blanks the caption.
            If InStr(glbItemSelect, "@") > 0 Then
                ' Fields are consumed in order: total days first, then years and months after the
                ' month count below; the remainder in glbItemSelect is the leftover days.
                glfDiasCorridosAP = supRetiraRetorno()
                msknrDias.Text = glfDiasCorridosAP
                glfNrDias = Val(msknrDias.Text)

                ' Whole months between the two dates, as DateDiff6 reports them and truncated with
                ' Int, go to the occurrence field. Reading them here does not touch glbItemSelect,
                ' so the later field reads are unaffected.
                msknrOcor.Text = Int(DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                glfNrOcor = Val(msknrOcor.Text)

                glfAnosAp = supRetiraRetorno()
                glfMesesAP = supRetiraRetorno()
                glfDiasAP = glbItemSelect

                ' The total gets "Dias" only when above 1, so a total of 1 or 0 prints "Dia". The
                ' parts that follow open "(" at the first nonzero part, join months with ", " and
                ' days with " e ".
                lblApuracao.Caption = Format6(glfDiasCorridosAP, "##,##0", 0, 0) & If(glfDiasCorridosAP > 1, " Dias ", " Dia ")

                If glfAnosAp > 0 Then lblApuracao.Caption = lblApuracao.Caption & "(" & Format6(glfAnosAp, "#0", 0, 0) & " Anos"

                If glfMesesAP > 0 Then
                    If InStr(lblApuracao.Caption, "(") = 0 Then
                        lblApuracao.Caption = lblApuracao.Caption & "("
                    Else
                        lblApuracao.Caption = lblApuracao.Caption & ", "
                    End If
                    lblApuracao.Caption = lblApuracao.Caption & Format6(glfMesesAP, "#0", 0, 0)
                    If glfMesesAP > 1 Then
                        lblApuracao.Caption = lblApuracao.Caption & " Meses"
                    Else
                        lblApuracao.Caption = lblApuracao.Caption & " Mês"
                    End If
                End If

                ' Leftover days are shown only when they differ from the total. A 10-day span with
                ' no years or months therefore shows just "10 Dias " with no parenthesis.
                If (glfDiasAP > 0) And (glfDiasCorridosAP <> glfDiasAP) Then
                    If InStr(lblApuracao.Caption, "(") = 0 Then
                        lblApuracao.Caption = lblApuracao.Caption & "("
                    Else
                        lblApuracao.Caption = lblApuracao.Caption & " e "
                    End If
                    lblApuracao.Caption = lblApuracao.Caption & Format6(glfDiasAP, "#0", 0, 0)
                    If glfDiasAP > 1 Then
                        lblApuracao.Caption = lblApuracao.Caption & " Dias"
                    Else
                        lblApuracao.Caption = lblApuracao.Caption & " Dia"
                    End If
                End If
                ' The parenthesis is closed only if one of the parts above opened it.
                If InStr(lblApuracao.Caption, "(") <> 0 Then lblApuracao.Caption = lblApuracao.Caption & ")"

            Else
                ' Fields are zeroed so later code reading them sees no stale span.
                glfDiasCorridosAP = 0
                glfAnosAp = 0
                glfMesesAP = 0
                glfDiasAP = 0
                lblApuracao.Caption = ""

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Repeats the computation on leaving the checkbox, but only after field validation passes and
    ''' only when both dates parse. Unlike the click handler, it neither checks for "@" nor updates
    ''' the days or occurrence fields.
    ''' </summary>
    Public Sub chkPadraoINSS_Leave()
        Try

            If Not supValidaCampo(chkPadraoINSS) Then Exit Sub


            If IsDate6(mskDtFinalValidade.Text) And IsDate6(mskDtInicioValidade.Text) Then
                If chkPadraoINSS.Checked = False Then
                    glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)
                Else
                    glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 1)

                End If

                glfDiasCorridosAP = supRetiraRetorno()
                glfAnosAp = supRetiraRetorno()
                glfMesesAP = supRetiraRetorno()
                glfDiasAP = glbItemSelect

                ' No "@" test is made here, so the three field reads run on whatever
                ' RetornaDiasCorridosAL returned.
                lblApuracao.Caption = Format6(glfDiasCorridosAP, "##,##0", 0, 0) & If(glfDiasCorridosAP > 1, " Dias ", " Dia ")
                If glfAnosAp > 0 Then lblApuracao.Caption = lblApuracao.Caption & "(" & Format6(glfAnosAp, "#0", 0, 0) & " Anos"

                If glfMesesAP > 0 Then
                    If InStr(lblApuracao.Caption, "(") = 0 Then
                        lblApuracao.Caption = lblApuracao.Caption & "("
                    Else
                        lblApuracao.Caption = lblApuracao.Caption & ", "
                    End If
                    lblApuracao.Caption = lblApuracao.Caption & Format6(glfMesesAP, "#0", 0, 0)
                    If glfMesesAP > 1 Then
                        lblApuracao.Caption = lblApuracao.Caption & " Meses"
                    Else
                        lblApuracao.Caption = lblApuracao.Caption & " Mês"
                    End If
                End If

                ' Leftover days are appended whenever nonzero, even when equal to the total: 10
                ' days with no years or months gives "10 Dias (10 Dias)".
                If glfDiasAP > 0 Then
                    If InStr(lblApuracao.Caption, "(") = 0 Then
                        lblApuracao.Caption = lblApuracao.Caption & "("
                    Else
                        lblApuracao.Caption = lblApuracao.Caption & " e "
                    End If
                    lblApuracao.Caption = lblApuracao.Caption & Format6(glfDiasAP, "#0", 0, 0)
                    If glfDiasAP > 1 Then
                        lblApuracao.Caption = lblApuracao.Caption & " Dias"
                    Else
                        lblApuracao.Caption = lblApuracao.Caption & " Dia"
                    End If
                End If
                If InStr(lblApuracao.Caption, "(") <> 0 Then lblApuracao.Caption = lblApuracao.Caption & ")"

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public WithEvents chkPadraoINSS As SUControls.ISUCheckBox

    Public WithEvents mskDtFinalValidade As SUControls.ISUMask

    Public Sub cmdConsultaTipoMovEspec2_Click()
        Try

            ' The button is disabled while the lookup window runs and is re-enabled once
            ' supConsultaTabela returns.
            cmdConsultaTipoMovEspec2.Enabled = False

            DoEvents6()

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Movimento Ato Legal"
            glbNomeTabela = "MovimentoAtoLegal"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas each describe nine columns in the
            ' same order. glbRetorno names the three values handed back, in the order they are
            ' read below.
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato][cdTipoMovimentoAto][cdAtoPessoal] [cdTipoDocumentoLegal] [DtInicioValidade][DtAnoDocumentoLegal][NrDocumentoLegal]"
            glbNomeColunas = "[Nome] [Matr.] [Contr.] [Tipo] [Tipo do Ato] [Tipo] [Data Movto] [Ano] [Número]  "
            glbTamanhoColunas = "30 9 5 5 10 5 12 5 15"
            glbRetorno = "cdmatricula sqContrato cdPessoa"

            glbSQL = "Select MAL.cdmatricula as cdmatricula,"
            glbSQL = glbSQL & " MAL.sqcontrato as sqcontrato,"
            glbSQL = glbSQL & " MAL.cdtipomovimentoAto as cdtipomovimentoAto,"
            glbSQL = glbSQL & " MAL.cdAtoPessoal as cdAtoPessoal,"
            glbSQL = glbSQL & " MAL.cdTipoDocumentoLegal as cdTipoDocumentoLegal,"
            glbSQL = glbSQL & " MAL.dtinicioValidade as dtinicioValidade,"
            glbSQL = glbSQL & " MAL.Dtanodocumentolegal as Dtanodocumentolegal,"
            glbSQL = glbSQL & " MAL.nrdocumentoLegal as nrdocumentoLegal,"

            glbSQL = glbSQL & " Pessoa.nmFuncionario as nmFuncionario,"
            glbSQL = glbSQL & " Pessoa.cdPessoa"
            ' Employees are matched to movements by matricula plus contract, and to people by
            ' cdPessoa.
            glbSQL = glbSQL & " from MovimentoAtoLegal MAL, Pessoa, Funcionario"
            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " and (Funcionario.cdMatricula = MAL.cdMatricula"
            glbSQL = glbSQL & " and Funcionario.sqContrato = MAL.sqContrato)"

            glbSQL = glbSQL & " order by nmFuncionario"


            ' Reads the glb* settings filled above and leaves the chosen row's return values in
            ' glbItemSelect, empty when nothing is chosen.
            supConsultaTabela("", Nothing)

            cmdConsultaTipoMovEspec2.Enabled = True
            If glbItemSelect <> "" Then

                ' Read in glbRetorno order: matricula, then contract, with cdPessoa left in
                ' glbItemSelect.
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                glbCdPessoa = glbItemSelect

                supVoltaCampo(txtCdMatricula)


                ' cdPessoa is converted with CInt, so it must hold an integer value.
                SelecaoFuncionario.CarregarFuncionario(CInt(glbCdPessoa), glbCdMatricula, glbSqContrato)

            Else

                ' With no selection the employee globals are cleared, and Exit Sub skips the
                ' mouse-pointer reset.
                glbCdMatricula = ""
                glbSqContrato = 0
                Exit Sub

            End If
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdConsultaTipoMovEspecTab_Click()
        Try
            cmdConsultaTipoMovEspecTab.Enabled = False
            DoEvents6()
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdDocumentoLegal_Click()

        ' Document number, year and type must all be filled before the legal-document form is
        ' opened.
        If Not supCampoPreenchido(txtNrDocto) Then Exit Sub
        If Not supCampoPreenchido(mskDtAnoDoctoLegal) Then Exit Sub
        If Not supCampoPreenchido(mskcdTipoDoctoLegal) Then Exit Sub

        ' Marks the call as coming from a movement and loads the permissions for the
        ' menuAtosLegaisD function through the menu item's Tag before the form opens.
        glbDocumentoLegal.ChamaMovimento = True
        mdiPrincipal.mnusobre.Tag = "menuAtosLegaisD"
        supLePermissoesFuncao(mdiPrincipal.mnusobre)

        glbDocumentoLegal.TipoDocumento = Val(mskcdTipoDoctoLegal.Text)
        glbDocumentoLegal.Ano = Val(mskDtAnoDoctoLegal.Text)
        glbDocumentoLegal.Numero = glfNrDocto
        ' -1 is the Visual Basic value of True, so the flag stays set.
        glbDocumentoLegal.ChamaMovimento = -1
        glbDocumentoLegal.cdReferencia = "0"
        ' Any error raised while opening the form is ignored until On Error GoTo 0.
        On Error Resume Next
        glbFrmDocumentotoLegal = True
        ' Shown modally, so the lines below run only after frmAtoLegal closes and has updated
        ' glbDocumentoLegal.
        frmAtoLegal.Show(1, Nothing)
        On Error GoTo 0


        ' A year above 0 is taken as a returned document; type, year and number are then copied
        ' back into the fields.
        If glbDocumentoLegal.Ano > 0 Then
            mskcdTipoDoctoLegal.Text = glbDocumentoLegal.TipoDocumento
            lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
            mskDtAnoDoctoLegal.Text = glbDocumentoLegal.Ano
            glfNrDocto = glbDocumentoLegal.Numero
            ' For movement type 1 the sequence field receives the document type.
            If Val(mskcdTipoMovimentoAto.Text) = 1 Then msknrSequencia.Text = glbDocumentoLegal.TipoDocumento
            ' Both branches strip the mask from the number. With masks in use, the code that
            ' TiraMascaraAto leaves in glfRetorno also fills the lotação field, padded with "0" to
            ' glfMascaraLotacao, together with its name.
            If Not glfUsaMascara Then
                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
            Else
                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                txtcdLotacao.Text = glfRetorno
                txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")
                lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, glbcdOrganogramaPrincipal)
            End If
        End If

    End Sub


    Private Sub cmdU_Click()

        Try

            ' Runs the document handler inside Try, since cmdDocumentoLegal_Click has no error
            ' handling of its own.
            cmdDocumentoLegal_Click()



        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub Form_Activate()

        Dim ifrm As Short

        Try

            DoEvents6()
            ' While the document form is flagged open, every open form named frmCadastraAtoLegal
            ' is disabled and focus moves to frmAtoLegal.
            If glbFrmDocumentotoLegal Then
                For ifrm = 0 To Forms6.Count - 1
                    If Forms6(ifrm).Name <> "mdiPrincipal" AndAlso Forms6(ifrm).Name = "frmCadastraAtoLegal" Then

                        Forms6(ifrm).Enabled = False
                    End If
                Next
            End If
            If glbFrmDocumentotoLegal Then

                frmAtoLegal.SetFocus()

            End If

            ' In the SIPREV module, activation also reruns the table-code leave handler.
            If glbNmModulo = "SIPREV" Then
                mskcdTabela_Leave()
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub mskCdCargo_ButtonClick()
        Try

            DoEvents6()

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Cargo"
            glbNomeTabela = "CARGO"
            glbCampo = "cdCargo @dsCargo"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "8 40"
            glbRetorno = "cdCargo"

            ' Lists active cargos, and when a start date is given also cargos deactivated after
            ' it. A start of 2020-03-15 adds "OR Cargo.DtDesativacao > #2020/03/15#".
            glbSQL = "SELECT * FROM Cargo " &
                     "WHERE Cargo.dtDesativacao IS NULL " &
                     If(Trim(mskDtInicioValidade.Text) <> "", "OR Cargo.DtDesativacao > #" & Format6(mskDtInicioValidade.Text, "YYYY/MM/DD", 0, 0) & "#", "")

            glbSQL = glbSQL & " order by dsCargo"

            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdCargo.Text = glbItemSelect
                mskcdCargo.Description = BuscaDescricao("Cargo", mskcdCargo.Text, "cdCargo", "DsCargo", "")
                ' The selection is cleared so later lookups do not reuse it.
                glbItemSelect = Null6

                supVoltaCampo(mskcdCargo)
                ' The Tab keystroke moves focus on from the field after a pick.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdCargo)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskcdCargo_Enter()
        Try

            If Trim(mskcdCargo.Text) = "" Then
                ' An empty cargo is prefilled with the employee's current cargo. Val turns a blank
                ' answer into 0, which the leave handler then clears.
                mskcdCargo.Text = Val(BuscaInformacaoFuncionario(GlbCdMatriculaAtoL, GlbSqContratoAtoL, "cdCargo"))
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskCdCargo_Leave()

        Dim rs As DAORecordset

        Try

            If Not supValidaCampo(mskcdCargo) Then Exit Sub

            If Not supCampoPreenchido(mskcdCargo) Then Exit Sub

            mskcdCargo.Description = ""
            ' A zero or empty code clears the field instead of being looked up.
            If mskcdCargo.Text <> "" And Val(mskcdCargo.Text) <> 0 Then

                ' Uses the same active-cargo rule as the lookup, but here the date is a quoted
                ' MM/DD/YYYY string.
                If Not supCreateRecordset(String.Format("SELECT *
                    FROM Cargo
                    WHERE (Cargo.dtDesativacao IS NULL {0})
                    	AND cdCargo = {1}",
                    If(Trim(mskDtInicioValidade.Text) <> "", String.Format("OR Cargo.DtDesativacao > '{0}'", Format6(mskDtInicioValidade.Text, "MM/DD/YYYY", 0, 0)), ""),
                    Val(mskcdCargo.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then

                    ' If the recordset cannot be created, the handler exits with no message and
                    ' the description stays blank.
                    Exit Sub

                End If

                If Not rs.EOF Then
                    mskcdCargo.Description = BuscaDescricao("Cargo", mskcdCargo.Text, "cdCargo", "DsCargo", "")
                End If

                ' A blank description covers both an unknown code and a cargo ruled out as
                ' inactive.
                If mskcdCargo.Description = "" Then
                    supSMsgBox("Cargo não cadastrado ou inativo.", vbExclamation)
                    supVoltaCampo(mskcdCargo)
                End If
            Else
                mskcdCargo.Clear()
                mskcdCargo.Description = ""
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskCdVerba_ButtonClick()
        Try

            DoEvents6()

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            ' The Verba lookup runs through ConsultaTabela, and focus returns to the field whether
            ' or not an item was chosen.
            ConsultaTabela("Verba", "")
            supVoltaCampo(mskCdVerba)
            If glbItemSelect <> "" Then
                mskCdVerba.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskCdVerba_Leave()
        Try

            If Not supValidaCampo(mskCdVerba) Then Exit Sub

            ' The verba is checked only once the document year and type are filled.
            If Not supCampoPreenchido(mskDtAnoDoctoLegal) Then Exit Sub

            If Not supCampoPreenchido(mskcdTipoDoctoLegal) Then Exit Sub

            ' A zero code exits without a lookup or message.
            If Val(mskCdVerba.Text) = 0 Then
                Exit Sub
            End If

            mskCdVerba.Description = BuscaDescricao("Verba", Val(mskCdVerba.Text), "cdVerba", "dsVerba", "")

            ' A blank description means the code was not found, so the user is warned and returned
            ' to the field.
            If Trim(mskCdVerba.Description) = "" Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                supVoltaCampo(mskCdVerba)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
