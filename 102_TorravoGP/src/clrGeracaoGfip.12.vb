' Handles the form events for choosing a competence (month/year), its 13th-competence flag and
' rectifying number, and it runs the toolbar actions. The lookups first fill a set of glb globals
' (SQL, columns, widths and return fields), then call supConsultaTabela and read the picked row
' back through glbItemSelect and supRetiraRetorno. Each Leave handler validates its field, locks
' it once it is accepted and moves focus on. Fields are therefore filled in order: competence, the
' 13th flag, the generation type and rectifying number, then the FGTS and social security fields.
' Deletion runs inside a transaction that is committed only when the history delete reports
' success.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SUControls

Partial Public Class clrGeracaoGfip
    Inherits SUControlador

#Region "Variaveis Locais"

    '*****************************************************
    'Início Parte espefica ao HISTÓRICO DA COMPETENCIA **
    '*****************************************************
    'Variaveis Locais

    'Variaveis Locais

#End Region

#Region "Variaveis Globais"

    '*****************************************************
    'Início Parte espefica ao HISTÓRICO DA COMPETENCIA **
    '*****************************************************

#End Region


    ''' <summary>
    ''' Key code 113 is F2. Sending F4 to a focused combo box drops its list open, so F2 works as a
    ''' shortcut to open the list.
    ''' </summary>
    Public Sub CboinRecolhimentoPrevSocial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = 113 Then
                SendKeys("{F4}", False)
            End If

            Exit Sub
        Catch
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' An empty text resets ListIndex to -1, so a combo whose text was cleared keeps no hidden
    ''' selection.
    ''' </summary>
    Public Sub CboinRecolhimentoPrevSocial_Leave()
        Try
            If Not supValidaCampo(CboinRecolhimentoPrevSocial) Then Exit Sub
            If CboinRecolhimentoPrevSocial.Text = "" Then
                CboinRecolhimentoPrevSocial.ListIndex = -1
            End If

            Exit Sub
        Catch
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Same F2-to-F4 shortcut as the social security combo.
    ''' </summary>
    Private Sub cboTipoCalculo_KeyDown(KeyCode As Short, Shift As Short)
        Try
            If KeyCode = 113 Then
                SendKeys("{F4}", False)
            End If

            Exit Sub
        Catch
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub chkCompetencia13_Click()
        ' When the check box itself has focus and no competence is filled yet, the click is
        ' ignored and no dependent control changes.
        If Form.ActiveControl6 Is chkCompetencia13 AndAlso Not supCampoPreenchido(mskdtCompetencia) Then Exit Sub
        Try
            ' A checked 13th competence enables the annual check and resets it to 0. It also
            ' unselects and disables the rectifying option, and clears and disables the FGTS
            ' combo. Unchecking reverses each of these except the rectifying option's value.
            If chkCompetencia13.Value = 1 Then
                chkVerifica13Anual.Enabled = True
                chkVerifica13Anual.Value = 0
                If optTipoSEFIP1.Value = True Then
                    optTipoSEFIP1.Value = False
                End If
                optTipoSEFIP1.Enabled = False
                CboInRecolhimentoFgts.ListIndex = -1
                CboInRecolhimentoFgts.Enabled = False
            Else
                chkVerifica13Anual.Enabled = False
                chkVerifica13Anual.Value = 0
                If optTipoSEFIP1.Enabled = False Then
                    optTipoSEFIP1.Enabled = True
                End If
                CboInRecolhimentoFgts.Enabled = True
            End If

            Exit Sub
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub chkCompetencia13_Leave()
        Try
            If Not supValidaCampo(chkCompetencia13) Then Exit Sub
            ' After validation the check box is disabled, which locks the choice. The FGTS combo
            ' state is set again here to match the final value.
            chkCompetencia13.Enabled = False
            If chkCompetencia13.Value = 1 Then
                CboInRecolhimentoFgts.ListIndex = -1
                CboInRecolhimentoFgts.Enabled = False
            Else
                CboInRecolhimentoFgts.Enabled = True
            End If

            Exit Sub
        Catch
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            ' Setting Cancel to a nonzero value in QueryUnload stops the form from closing while
            ' LocMantemFormAberto is set.
            If LocMantemFormAberto Then
                Cancel = -1
            End If


            Exit Sub
        Catch
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub mskdtCompetencia_ButtonClick()
        Dim xInCompetencia13 As String, xNrCompetencia As String
        xNrCompetencia = ""
        xInCompetencia13 = ""

        Screen6.MousePointer = MousePointerConstants.vbHourglass
        Try
            glbNomeDatabase = ""
            ' The lookup runs against the company database's ODBC connection.
            glbConnect = glbDatabaseEmpresaODBC.Connect

            'Titulo da Janela de Consulta
            glbTituloConsulta = "Competência"

            'Campos usados na cláusula SELECT
            glbCampo = "@[dtCompetencia] [fl_competencia_13] [nrretificadora] [Situacao]"

            'Titulo do campos apresentado na janela de consulta
            glbNomeColunas = "[Competência] [Competência 13] [Número da Retificadora] [Situação]"

            'Espaço ocupado por cada coluna
            glbTamanhoColunas = "15 15 20 20"

            'Retorno da Tabela
            glbRetorno = "nr_mes_competencia nr_ano_competencia fl_competencia_13 nr_retificadora "

            'Select principal
            glbSQL = "SELECT "
            glbSQL = glbSQL & "Nr_ano_competencia, NR_MES_COMPETENCIA, NR_RETIFICADORA, Dtcompetencia, Fl_competencia_13, Nrretificadora, Situacao "
            glbSQL = glbSQL & " FROM"
            glbSQL = glbSQL & "   (SELECT"
            glbSQL = glbSQL & "      Nr_ano_competencia,"
            glbSQL = glbSQL & "      Nr_mes_competencia,"
            glbSQL = glbSQL & "      Nr_retificadora,"
            ' The month and year are left-padded with zeros and joined. For example, month 5 and
            ' year 2024 become "05/2024", which fills the Competência display column.
            glbSQL = glbSQL & "      (Cast(Replicate(0, (2 - len(Nr_mes_competencia))) + Cast(Nr_mes_competencia AS VARCHAR) AS VARCHAR(2))) + "
            glbSQL = glbSQL & "      '/' "
            glbSQL = glbSQL & "      + (Cast(Replicate(0, (4 - len(Nr_ano_competencia))) + Cast(Nr_ano_competencia AS VARCHAR) AS VARCHAR(4))) AS Dtcompetencia,"

            glbSQL = glbSQL & "      CASE"
            glbSQL = glbSQL & "        WHEN Fl_competencia_13 = -1"
            glbSQL = glbSQL & "          THEN 'Sim'"
            glbSQL = glbSQL & "        ELSE 'Não'"
            glbSQL = glbSQL & "      END                                                                                                                                                                                                                     AS Fl_competencia_13,"
            glbSQL = glbSQL & "      Nr_retificadora                                                                                                                                                                                                                     AS Nrretificadora,"
            glbSQL = glbSQL & "      CASE"
            glbSQL = glbSQL & "        WHEN Dt_atualizacao IS NOT NULL"
            glbSQL = glbSQL & "          THEN 'Fechada'"
            glbSQL = glbSQL & "        ELSE 'Gerada'"
            glbSQL = glbSQL & "      END           AS Situacao"
            glbSQL = glbSQL & "    FROM"
            ' Only rows with FL_SITUACAO = 0 are listed. Results are sorted newest first, with the
            ' highest rectifying number first within a month.
            glbSQL = glbSQL & "      Sefip_historico_competencia WHERE FL_SITUACAO = " & 0

            ' When the recolhimento code is one of these listed values, rows flagged as 13th
            ' competence are left out of the lookup.
            If InLng(Val(MskCdRecolhimento.Text), "130,145,307,337,345,640,650,660,904,909,911") Then
                glbSQL = glbSQL & " AND FL_COMPETENCIA_13 = 0"
            End If
            glbSQL = glbSQL & "   ) AS Consultacompetenciasefip"
            glbSQL = glbSQL & " ORDER BY"
            glbSQL = glbSQL & "   Nr_ano_competencia DESC,"
            glbSQL = glbSQL & "   Nr_mes_competencia DESC,"
            glbSQL = glbSQL & "   Nr_retificadora DESC "

            frmConsultaTabela.Width = 8000
            supConsultaTabela("", Nothing)

            supVoltaCampo(mskdtCompetencia)


            If glbItemSelect <> "" Then
                glfInEmConsulta = True
                ' Each supRetiraRetorno call is read in the order of glbRetorno: month, year, 13th
                ' flag, rectifying number. For month 5 and year 2024 the mask gets "05" + "2024" =
                ' "052024".
                xNrCompetencia = Format6(supRetiraRetorno(), "00", 0, 0)
                xNrCompetencia = xNrCompetencia + supRetiraRetorno()
                mskdtCompetencia.Text = xNrCompetencia
                xInCompetencia13 = supRetiraRetorno()
                ' Após fazer a chamada de SupRetiraRetorno, estando em C++ ele acha que 1 é um numero, 2 Letras, 3 Datas ....
                ' entao para resolver o problema passamos a Str para a variável incompetencia13
                chkCompetencia13.Value = If(xInCompetencia13 = "Sim", 1, 0)
                ' A rectifying number of 0 marks the original and selects optTipoSEFIP0. Any other
                ' value selects the rectifying option and fills the number field. A value above
                ' 255 cannot fit a Byte, and the Catch block handles it.
                Dim loLocNrRetificadora As Byte = Val(supRetiraRetorno())
                If loLocNrRetificadora = 0 Then
                    optTipoSEFIP0.Value = True
                    '  Tipo de Geração = 0, Sefip Original
                Else
                    '  Tipo de Geração = 1, Sefip Retificadora
                    optTipoSEFIP1.Value = True
                    mskNrRetificadora.Text = loLocNrRetificadora
                    ' The extra TAB in the rectifying case moves past the number field. The TABs
                    ' below step over the competence and generation-type controls, plus one more
                    ' when the 13th check is still enabled.
                    SendKeys("{TAB}", False)
                End If

                'Aqui trata o Tab FOr.
                SendKeys("{TAB}", False)
                If chkCompetencia13.Enabled = True Then SendKeys("{tab}", False)
                SendKeys("{TAB}", False)


                ' The selection is cleared so that a later lookup does not act on this row again.
                glbItemSelect = VB6VariantMethods.Null6
            End If
            glfInEmConsulta = False
            Screen6.MousePointer = MousePointerConstants.vbDefault

            Exit Sub
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            glfInEmConsulta = False
        End Try

    End Sub

    Public Sub mskdtCompetencia_Leave()
        If Not supValidaCampo(mskdtCompetencia) Then Exit Sub
        Try
            If Not supCampoPreenchido(mskdtCompetencia) Then Exit Sub

            ' The competence is turned into a first-of-month date and compared as yyyymm, so
            ' "05/2024" becomes "01/05/2024" and then "202405". Values below 1753 are rejected
            ' because 1753 is the lowest year SQL Server's datetime type accepts.
            If Format6("01/" & Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175302 Then
                supSMsgBox("Competência não pode ser menor que 01/01/1753 (" & Format6(mskdtCompetencia.Text, "01/00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If

            ' A second check on the year alone: Mid from position 4 of "05/2024" gives "2024".
            If Mid(Format6(mskdtCompetencia.Text, "00/0000", 0, 0), 4) < 1753 Then
                supSMsgBox("Competência não pode ser menor que 01/01/1753 (" & Format6(mskdtCompetencia.Text, "01/00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If

            ' Both ends of the employee selection range are set to the first day of the
            ' competence, for example "01/05/2024" to "01/05/2024".
            dadosSelecaoFuncionario.dtDe = "01/" + mskdtCompetencia.FormattedText
            dadosSelecaoFuncionario.dtAte = "01/" + mskdtCompetencia.FormattedText
            locDtCompetencia = dadosSelecaoFuncionario.dtAte

            ' Once accepted, the competence is locked. Focus then goes to the 13th check if it is
            ' still enabled, otherwise to the original-type option.
            mskdtCompetencia.Enabled = False


            If chkCompetencia13.Enabled Then
                supVoltaCampo(chkCompetencia13)
            Else
                supVoltaCampo(optTipoSEFIP0)
            End If

            Exit Sub
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    Public Sub mskNrRetificadora_ButtonClick()
        Try
            ' A lookup only runs when both the recolhimento code and the competence are filled.
            If Not supCampoPreenchido(MskCdRecolhimento) Then Exit Sub
            If Not supCampoPreenchido(mskdtCompetencia) Then Exit Sub

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "SEFIP Retificadora"

            glbCampo = "@[nr_retificadora] [dt_geracao] [dt_atualizacao]"

            glbNomeColunas = "[Número da Retificadora] [Data de Geração] [Data de Atualização]"

            glbTamanhoColunas = "23 15 15"

            glbRetorno = "nr_retificadora"

            glbSQL = "SELECT"
            glbSQL = glbSQL & "   nr_retificadora, dt_geracao, dt_atualizacao "
            glbSQL = glbSQL & " FROM"
            glbSQL = glbSQL & "   (SELECT"
            glbSQL = glbSQL & "      *"
            glbSQL = glbSQL & "    FROM"
            glbSQL = glbSQL & "      Sefip_historico_competencia"
            glbSQL = glbSQL & "    WHERE  Fl_situacao = " & 0
            glbSQL = glbSQL & "   ) AS Sefip_historico_competencia"
            ' The year and month come from the formatted text. "05/2024" gives Right 4 = 2024 and
            ' Left 2 = "05", which is 5. Only rectifying numbers above 0 are listed, so the
            ' original is never offered here.
            glbSQL = glbSQL & " WHERE Nr_ano_competencia = " & CInt(Val(Right(mskdtCompetencia.FormattedText, 4)))
            glbSQL = glbSQL & "    AND Nr_mes_competencia = " & CInt(Val(Left(mskdtCompetencia.FormattedText, 2)))
            glbSQL = glbSQL & "    AND NR_RETIFICADORA > 0 "
            glbSQL = glbSQL & " ORDER BY"
            glbSQL = glbSQL & "   Nr_retificadora "


            supConsultaTabela("", Nothing)
            supVoltaCampo(mskNrRetificadora)

            If glbItemSelect <> "" Then
                ' The single return column is the rectifying number, and the TAB sends focus on so
                ' that this field's Leave handler runs.
                mskNrRetificadora.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            Exit Sub
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    Public Sub mskNrRetificadora_Leave()
        If Not supValidaCampo(mskNrRetificadora) Then Exit Sub
        Try
            ' Moving focus to the original-type option means no rectifying number applies, so the
            ' field is emptied and not validated.
            If Form.ActiveControl6 Is optTipoSEFIP0 Then
                'Tipo de Geração = 0, Sefip Original
                mskNrRetificadora.Clear()
            Else
                If Not supCampoPreenchido(mskNrRetificadora) Then Exit Sub
                Screen6.MousePointer = MousePointerConstants.vbHourglass
                ' When funEfetuaManutencaoCompetencia fails, focus goes back to the number.
                ' Otherwise focus goes to the first enabled of FGTS combo, parcelamento, FGTS date
                ' and then social security.
                If Not funEfetuaManutencaoCompetencia() Then
                    supVoltaCampo(mskNrRetificadora)
                Else
                    If CboInRecolhimentoFgts.Enabled = True Then
                        supVoltaCampo(CboInRecolhimentoFgts)
                    ElseIf cboInParcelamento.Enabled = True Then
                        supVoltaCampo(cboInParcelamento)
                    ElseIf MskDtRecFGTS.Enabled = True Then
                        supVoltaCampo(MskDtRecFGTS)
                    Else
                        supVoltaCampo(CboinRecolhimentoPrevSocial)
                    End If
                End If
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    Public Sub sbbButtonBar_Exclui()
        Try
            ' The delete needs menu authorization and user confirmation. It then runs in a
            ' transaction opened before any history is removed.
            If Not supVerificaAutorizacao((sbbButtonBar.Menu), "Exclui") Then Exit Sub

            If supConfirmaExclusao() Then

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                Call supBeginTrans()

                '*****************************************************
                'Início Parte espefica ao HISTÓRICO DA COMPETENCIA **
                '*****************************************************
                'Chamada da função que exclui a tabela sefip_historico_competencia
                'Foram feitas duas cosntantes (a com e sem o sufixo "Princ")

                'Passando para a variavel local
                glfDataBaseEmpresaPrinc = glbDataBaseEmpresa

                glfDataBaseEmpresaODBCPrinc = glbDatabaseEmpresaODBC

                ' funExcluiSEFIPHistoricoCompetencia works from these glf values, so the database
                ' objects and rectifying number must be copied before the call.
                glfnrSEFIPRetificadora = Val(mskNrRetificadora.Text)
                If Not funExcluiSEFIPHistoricoCompetencia() Then
                    Call supRollback()
                Else
                    Call supCommitTrans()

                    Call supLimpaForm(Form)
                End If

                '*****************************************************


            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try
            ' Toolbar events are dispatched by name. Any name other than Gera, Atualiza or
            ' Seleciona does nothing.
            Select Case parEvento
                Case "Gera"
                    cmdGera_Click()
                Case "Atualiza"
                    AtualizaSefipHistorico()
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

            Exit Sub
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

End Class
