' Validates and saves the yearly Dirf setup, its grouped companies and one value column with its
' topics, and resets the screen. The save runs in two stages. The first stage checks the header
' fields and replaces the year's InstalacaoDirf and EmpresaAgrupadaDirf rows in one transaction.
' The second stage, reached through the Retorno label, upserts one DirfColuna row and replaces its
' DirfColunaTopico rows in a second transaction. Both stages read grid data kept in class-level
' arrays (locTabelaEmpresa, LocTabelaTopico) and share the fields locCdEmpresaAgrupa, loccdCampo
' and LocInIncluir; Limpa resets those arrays and fields.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VBConstants
Imports SULibrary.clsTabelaTemporaria
Partial Public Class clrParametrizacaoDirf
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Builds every SQL statement by string concatenation. Any failed statement rolls back and
    ''' jumps to Saida, which clears the form whether the save succeeded or not.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim i As Short, locTopicoAux As Short, j As Integer
        Dim locCmd As String = ""


        ' The permission check comes first, so a refusal exits before any validation or database
        ' change.
        If supPermiteGravacao(MyBase.Form, False, True) = False Then Exit Sub

        ' When the values tab is showing and a column number is typed, only the column is saved. A
        ' description is required, and tgrTopico.RowIndex 0 is treated as no topics. Otherwise
        ' control jumps to Retorno, skipping header validation and the installation transaction.
        If picValores.Visible Then
            If txtnrColuna.Text <> "" Then
                If supCampoPreenchido(txtdsColuna) = False Then Exit Sub
                If tgrTopico.RowIndex = 0 Then supSMsgBox("Tabela de tópicos não informada!", 48) : TrocaTab(picTabs, 2) : Exit Sub Else GoTo Retorno
            End If
        End If


        ' The duplicate check runs only when the 1-based topic array has more than one entry. Each
        ' entry is compared with every other index; x <> j excludes the entry itself, and the
        ' first match exits.
        If VB6ArrayMethods.UBound6(LocTabelaTopico, 1) > 1 Then

            For j = 1 To VB6ArrayMethods.UBound6(LocTabelaTopico, 1)
                locTopicoAux = CShort(LocTabelaTopico(j).campo1)

                For x = 1 To VB6ArrayMethods.UBound6(LocTabelaTopico, 1)

                    If (Val(LocTabelaTopico(x).campo1) = Val(locTopicoAux)) And (x <> j) Then
                        supSMsgBox("Tópico/Subtópico já informado!", 48)
                        TrocaTab(picTabs, 2)
                        ' Selects the later duplicate row so the user lands on it.
                        tgrTopico.RowIndex = x
                        Exit Sub
                    End If
                Next
            Next
        End If
        ' Header fields are checked in screen order on tab 0, so focus stops at the first empty or
        ' invalid one.
        TrocaTab(picTabs, 0)
        If supCampoPreenchido(mskNrCpf) = False Then Exit Sub
        If supCampoPreenchido(mskdtAnoBase) = False Then Exit Sub
        If supCampoPreenchido(mskCdFormatacao) = False Then Exit Sub
        If supCampoPreenchido(mskcdEtiqueta) = False Then Exit Sub
        If supValidaCPF(mskNrCpf) = False Then
            supSMsgBox("Número do CPF inválido!", 48)
            supVoltaCampo(mskNrCpf)
            Exit Sub
        End If
        ' A blank nature code is stored as 0 so the INSERT below always gets a number.
        If mskNatureza.Text = "" Then
            mskNatureza.Text = "0"
        End If
        If mskcdEtiqueta.Text = "" Then
            mskcdEtiqueta.Text = "0"
        End If
        ' LeEtiqueta's return doubles as a status. An empty string means the report is not
        ' registered, "1" means it has no print fields, and any other value is kept as the
        ' description.
        mskcdEtiqueta.Description = LeEtiqueta(CShort(mskcdEtiqueta.Text))
        If mskcdEtiqueta.Description = "" Then
            supSMsgBox("Relatório não cadastrado.", 48)
            supVoltaCampo(mskcdEtiqueta)
            Exit Sub
        End If
        If mskcdEtiqueta.Description = "1" Then
            supSMsgBox("Relatório não possui campos definidos para impressão.", 48)
            supVoltaCampo(mskcdEtiqueta)
            Exit Sub
        End If
        ' The same pattern applies to LeFormatacao: an empty description means the formatting code
        ' does not exist.
        mskCdFormatacao.Description = LeFormatacao(CShort(mskCdFormatacao.Text))
        If mskCdFormatacao.Description = "" Then
            supSMsgBox("Código de formatação inexistente.", 48)
            supVoltaCampo(mskCdFormatacao)
            Exit Sub
        End If
        ' Company rows with a code of 0 or blank are ignored. The current company glbCdEmpresa may
        ' not appear as a grouped company, and campo2 receives the name from LeituraEmpresas,
        ' where an empty result means the company is not registered.
        For x = 1 To VB6ArrayMethods.UBound6(locTabelaEmpresa, 1)
            If Val(locTabelaEmpresa(x).campo1) > 0 Then
                If Val(locTabelaEmpresa(x).campo1) = glbCdEmpresa Then
                    supSMsgBox("Empresa já é a Agrupadora!", 48)

                    supVoltaCampo(tgrEmpresas)
                    Exit Sub
                End If
                locTabelaEmpresa(x).campo2 = LeituraEmpresas(Val(locTabelaEmpresa(x).campo1))

                If locTabelaEmpresa(x).campo2 = "" Then
                    supSMsgBox("Empresa não cadastrada!", 48)

                    supVoltaCampo(tgrEmpresas)
                    Exit Sub
                End If
            End If
        Next


        ' The hourglass is set just before the error trap; from here on, runtime errors go to
        ' TrataErro.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo TrataErro

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub


        ' The year's installation and company groups are replaced by delete-then-insert inside one
        ' transaction, so a failure leaves the previous rows in place.
        Call supBeginTrans

        locCmd = "DELETE FROM InstalacaoDirf WHERE dtAnoBase = " & Val(mskdtAnoBase.Text)
        If Not supCreateRecordset(locCmd, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TFORWARD, glbPlataforma) Then
            supRollback()
            GoTo Saida
        End If

        locCmd = "INSERT INTO InstalacaoDirf ("
        locCmd = locCmd & "DtAnoBase, "
        locCmd = locCmd & "NrCPF, "
        locCmd = locCmd & "cdEtiqueta, "
        locCmd = locCmd & "cdFormato, "
        locCmd = locCmd & "inFundacaoDireitoPrivado,"
        locCmd = locCmd & "TpNaturezadeclarante) VALUES ("
        locCmd = locCmd & Val(mskdtAnoBase.Text) & ", "
        locCmd = locCmd & supConverteNumeroFormatoAmericano(mskNrCpf.Text) & ", "
        locCmd = locCmd & Val(mskcdEtiqueta.Text) & ", "
        locCmd = locCmd & Val(mskCdFormatacao.Text) & ", "
        ' Comparing the checkbox value yields a Boolean, which concatenation writes as the text
        ' True or False.
        locCmd = locCmd & (chkFundacaoPublicaDireitoPrivado.Value = 1) & ","
        locCmd = locCmd & Val(mskNatureza.Text) & ")"

        If Not supCreateRecordset(locCmd, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TFORWARD, glbPlataforma) Then
            supRollback()
            GoTo Saida
        End If

        locCmd = "DELETE FROM EmpresaAgrupadaDirf WHERE dtAnoBase = " & Val(mskdtAnoBase.Text)
        If Not supCreateRecordset(locCmd, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TFORWARD, glbPlataforma) Then
            supRollback()
            GoTo Saida
        End If

        ' locCdEmpresaAgrupa becomes glbCdEmpresa once any grouped row is written, and the block
        ' below uses it to pick the final row.
        locCdEmpresaAgrupa = 0
        For x = 1 To VB6ArrayMethods.UBound6(locTabelaEmpresa, 1)
            If Val(locTabelaEmpresa(x).campo1) > 0 Then
                locCdEmpresaAgrupa = glbCdEmpresa
                locCmd = "INSERT INTO EmpresaAgrupadaDirf ("
                locCmd = locCmd & "DtAnoBase, "
                locCmd = locCmd & "CdEmpresaAgrupada, "
                locCmd = locCmd & "InEmpresaAgrupadora) VALUES ("
                locCmd = locCmd & Val(mskdtAnoBase.Text) & ", "
                locCmd = locCmd & Val(locTabelaEmpresa(x).campo1) & ", "
                locCmd = locCmd & False & ")"

                If Not supCreateRecordset(locCmd, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TFORWARD, glbPlataforma) Then
                    supRollback()
                    GoTo Saida
                End If
            End If
        Next


        ' With grouped companies, the current company is added as the grouping row (True). Without
        ' them, a row with company 0 and False is still written, so a successful save always
        ' leaves at least one EmpresaAgrupadaDirf row for the year.
        If locCdEmpresaAgrupa > 0 Then
            locCmd = "INSERT INTO EmpresaAgrupadaDirf ("
            locCmd = locCmd & "DtAnoBase, "
            locCmd = locCmd & "CdEmpresaAgrupada, "
            locCmd = locCmd & "InEmpresaAgrupadora) VALUES ("
            locCmd = locCmd & Val(mskdtAnoBase.Text) & ", "
            locCmd = locCmd & glbCdEmpresa & ", "
            locCmd = locCmd & True & ")"
        Else
            locCmd = "INSERT INTO EmpresaAgrupadaDirf ("
            locCmd = locCmd & "DtAnoBase, "
            locCmd = locCmd & "CdEmpresaAgrupada, "
            locCmd = locCmd & "InEmpresaAgrupadora) VALUES ("
            locCmd = locCmd & Val(mskdtAnoBase.Text) & ", "
            locCmd = locCmd & "0, "
            locCmd = locCmd & False & ")"
        End If

        If Not supCreateRecordset(locCmd, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TFORWARD, glbPlataforma) Then
            supRollback()
            GoTo Saida
        End If

        ' The change is logged only after every statement succeeded, and before the commit.
        supLogAtualizacao(sbbButtonBar.Menu, "ALT InstalacaoDIrf-dtAnoBase:" & mskdtAnoBase.Text)

        supCommitTrans()

        ' ************************************ FIM INSTALAÇÃO DIRF
Retorno:


        ' loccdCampo is derived from the value type and column number. ListIndex 0 maps columns 1
        ' to 3 to 285 to 287, and ListIndex 1 maps them to 288 to 290; for example, ListIndex 1
        ' with column 2 gives 289. Any other combination leaves loccdCampo at its previous value.
        If cboTipoValor.ListIndex = 0 And Val(txtnrColuna.Text) = 1 Then
            loccdCampo = 285
        End If
        If cboTipoValor.ListIndex = 0 And Val(txtnrColuna.Text) = 2 Then
            loccdCampo = 286
        End If
        If cboTipoValor.ListIndex = 0 And Val(txtnrColuna.Text) = 3 Then
            loccdCampo = 287
        End If

        If cboTipoValor.ListIndex = 1 And Val(txtnrColuna.Text) = 1 Then
            loccdCampo = 288
        End If
        If cboTipoValor.ListIndex = 1 And Val(txtnrColuna.Text) = 2 Then
            loccdCampo = 289
        End If
        If cboTipoValor.ListIndex = 1 And Val(txtnrColuna.Text) = 3 Then
            loccdCampo = 290
        End If


        ' An empty column number means only the header was saved, and nothing more is written.
        If txtnrColuna.Text = "" Then
        Else

            ' The second transaction is independent of the first, which is already committed when
            ' control falls through from above.
            supBeginTrans()

            If txtnrColuna.Text <> "" Then
                locCmd = "SELECT * FROM DirfColuna "
                locCmd = locCmd & " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text)
                ' cdTipoValor is 1 for ListIndex 0 and 2 otherwise; every statement below uses the
                ' same mapping so that they all address the same key.
                locCmd = locCmd & " AND cdTipoValor = " & If(cboTipoValor.ListIndex = 0, 1, 2)
                locCmd = locCmd & " AND nrColuna =" & Val(txtnrColuna.Text)

                If Not supCreateRecordset(locCmd, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TSNAPSHOT, glbPlataforma) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' An empty snapshot means no row exists for year, type and column, so LocInIncluir
                ' chooses INSERT; otherwise it chooses UPDATE.
                If glbSnapShot.EOF Then
                    LocInIncluir = True
                Else
                    LocInIncluir = False
                End If

                glbSnapShot.Close()
            End If

            If LocInIncluir Then
                'Gravação
                locCmd = "INSERT INTO DirfColuna ("
                locCmd = locCmd & "DtanoBase, "
                locCmd = locCmd & "CdTipoValor, "
                locCmd = locCmd & "NrColuna, "
                locCmd = locCmd & "Dscoluna, "
                locCmd = locCmd & "CdCampo) VALUES ("
                locCmd = locCmd & Val(mskdtAnoBase.Text) & ", "
                locCmd = locCmd & If(cboTipoValor.ListIndex = 0, 1, 2) & ", "
                locCmd = locCmd & Val(txtnrColuna.Text) & ", "
                ' The description is enclosed in double quotes, with supDuplicaAspas doubling any
                ' quotes inside it.
                locCmd = locCmd & """" & supDuplicaAspas(txtdsColuna.Text) & """, "
                locCmd = locCmd & loccdCampo & ")"
                i = False

            Else
                i = True
                'Alteração

                locCmd = "UPDATE DirfColuna SET "
                locCmd = locCmd & "DsColuna = """ & supDuplicaAspas(txtdsColuna.Text) & """, "
                locCmd = locCmd & "CdCampo = " & loccdCampo & " "
                locCmd = locCmd & " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text)
                locCmd = locCmd & " AND cdTipoValor = " & If(cboTipoValor.ListIndex = 0, 1, 2)
                locCmd = locCmd & " AND nrColuna =" & Val(txtnrColuna.Text)

            End If


            If Not supCreateRecordset(locCmd, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TFORWARD, glbPlataforma) Then
                supRollback()
                GoTo Saida
            End If


            ' Topics are replaced wholesale: all rows for the key are deleted, then every
            ' non-empty grid entry is inserted.
            locCmd = "DELETE FROM DirfColunaTopico"
            locCmd = locCmd & " WHERE dtAnoBase = " & Val(mskdtAnoBase.Text)
            locCmd = locCmd & " AND cdTipoValor = " & If(cboTipoValor.ListIndex = 0, 1, 2)
            locCmd = locCmd & " AND nrColuna = " & Val(txtnrColuna.Text)

            If Not supCreateRecordset(locCmd, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TFORWARD, glbPlataforma) Then
                supRollback()
                GoTo Saida
            End If
            ' Grava os Tópicos '''''''''''''''''''''''''''''''''''''''''''''''''
            For x = 1 To VB6ArrayMethods.UBound6(LocTabelaTopico, 1)
                If LocTabelaTopico(x).campo1 <> "" Then
                    locCmd = "INSERT INTO DirfColunaTopico ("
                    locCmd = locCmd & "DtAnoBase, "
                    locCmd = locCmd & "CdTipoValor, "
                    locCmd = locCmd & "NrColuna, "
                    locCmd = locCmd & "Cdtopico, "
                    locCmd = locCmd & "CdsubTopico) VALUES ("
                    locCmd = locCmd & Val(mskdtAnoBase.Text) & ", "
                    locCmd = locCmd & If(cboTipoValor.ListIndex = 0, 1, 2) & ", "
                    locCmd = locCmd & Val(txtnrColuna.Text) & ", "
                    ' campo1 is split by position: characters 1 and 2 give the topic, character 3
                    ' is skipped, and characters 4 and 5 give the subtopic. For example, "03.12"
                    ' yields 03 and 12, which are written unquoted.
                    loccdTopico = Mid(LocTabelaTopico(x).campo1, 1, 2)
                    locsubcdTopico = Mid(LocTabelaTopico(x).campo1, 4, 2)
                    locCmd = locCmd & loccdTopico & ", "
                    locCmd = locCmd & locsubcdTopico & ")"


                    If Not supCreateRecordset(locCmd, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TFORWARD, glbPlataforma) Then
                        supRollback()
                        GoTo Saida
                    End If

                End If
            Next

            ' The commit comes only after the column and all of its topics were written.
            supCommitTrans()

        End If
' Saida is reached after success and after a rolled-back failure alike. It clears the form and
' disables Grava, so saving again requires a new edit.
Saida:
        supLimpaForm(MyBase.Form)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar.Buttons.Item("grava").Enabled = False
        Exit Sub
TrataErro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The result of supVerificaErro picks the recovery: 1 retries the failing statement
        ' through Resume, 2 clears the form, and any other value leaves the form as it is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(MyBase.Form)

        End Select

    End Sub
    ''' <summary>
    ''' Clears either the whole screen or only the column being edited, depending on whether a
    ''' column number is present.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            ' With no column number, everything is reset: header fields, descriptions, arrays back
            ' to a single element, and the company grid. The year and type fields are re-enabled
            ' and the checkbox is unchecked and disabled. With a column number, the header is kept
            ' so another column can be entered.
            If txtnrColuna.Text = "" Then
                mskdtAnoBase.Clear()
                mskNrCpf.Clear()
                mskNatureza.Clear()
                mskcdEtiqueta.Clear()
                mskCdFormatacao.Clear()

                mskcdEtiqueta.Description = ""
                mskCdFormatacao.Description = ""

                locCdEmpresaAgrupa = 0
                cboTipoValor.ListIndex = 0
                ReDim locTabelaEmpresa(0)
                ReDim LocTabelaTopico(0)
                ReDim LocTabelaVerba(0)

                tgrEmpresas.Rows = 0
                tgrEmpresas.Refresh(0)

                mskdtAnoBase.Enabled = True
                cboTipoValor.Enabled = True
                Label7.Enabled = True

                chkFundacaoPublicaDireitoPrivado.Enabled = False
                chkFundacaoPublicaDireitoPrivado.Value = 0

            End If

            ' The column fields and the topic grid are cleared in both cases.
            txtnrColuna.Clear()
            txtdsColuna.Clear()
            LimpaGrid()

            txtnrColuna.Enabled = True

            ' Grava stays disabled until the user edits something again.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False

            ' Focus goes to the year field on tab 0 when it is editable; otherwise it goes to the
            ' column number on tab 2.
            If mskdtAnoBase.Enabled = True Then
                If picDados.Visible = False Then
                    TrocaTab(picTabs, 0)
                End If
                supVoltaCampo(mskdtAnoBase)

            Else
                If picValores.Visible = False Then
                    TrocaTab(picTabs, 2)
                End If
                supVoltaCampo(txtnrColuna)

            End If
            Exit Sub
        Catch e As Exception
            ' Any exception is passed to supTrataErro through Err.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' These controls are declared WithEvents so this class can handle their events.
    ''' </summary>
    Public WithEvents picValores As SUControls.ISUPictureBox
    Public WithEvents tgrTopico As SUControls.ISUGrid
    Public WithEvents mskNrCpf As SUControls.ISUMask
    Public WithEvents tgrEmpresas As SUControls.ISUGrid
    Public WithEvents chkFundacaoPublicaDireitoPrivado As SUControls.ISUCheckBox
    Public WithEvents picDados As SUControls.ISUPictureBox
End Class
