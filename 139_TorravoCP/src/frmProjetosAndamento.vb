' Maintains a grid of projects in progress for the LOA or LDO module. It finds the LDO send date
' in the version history and sums each project's expense balances from January 1 up to that date.
' It then lists every project whose remaining amount is nonzero, together with any quantities
' already stored in ProjetosAndamento. The rows live in the 1-based array glfProjetosAndamento,
' which the virtual grid reads through Fetch and writes back through CellValidate. Saving replaces
' the whole ProjetosAndamento table inside a transaction, printing reads the saved table rather
' than the grid, and glbModuloLOA selects which database each query targets.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmProjetosAndamento
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Date buffer handed to supValidaData when the date field is left, and used as the starting
    ''' date of the calendar picker.
    ''' </summary>
    Private glfDtEnvioLDO As String
    ''' <summary>
    ''' Set when loading finds no send date; Form_Activate reads it and closes the form.
    ''' </summary>
    Private glfFechaForm As Boolean
    ''' <summary>
    ''' Grid rows, 1-based: element 0 is never filled, so ReDim (0) means empty and UBound6 equals
    ''' the row count that the grid's Rows property and Fetch use directly as indices.
    ''' </summary>
    Private glfProjetosAndamento() As typProjetoAndamento
    ''' <summary>
    ''' Report number shared by funParametrosRelatorio in Form_Load and supInicializaRelatorio when
    ''' printing, so both calls use the same report.
    ''' </summary>
    Private Const NRO_RELATORIO As Short = 849
    ''' <summary>
    ''' Dirty flag raised by CellValidate when a cell's value changes, and cleared after a
    ''' successful save or a reload.
    ''' </summary>
    Private glfAlterouDados As Boolean

    ''' <summary>
    ''' One grid row: the project key (cdDestino, cdProjetoAtividade), the display label built from
    ''' it, the unit of measure code with its cached description for the tooltip, and the three
    ''' quantities the user edits and saves.
    ''' </summary>
    Friend Structure typProjetoAndamento
        Dim cdDestino As Integer
        Dim cdProjetoAtividade As Integer
        Dim dsProjeto As String
        Dim cdUnidadeMedida As Integer
        Dim dsUnidadeMedida As String
        Dim vlPrevOrcQtde As Decimal
        Dim vlExecOrcQtde As Decimal
        Dim vlSaldoExecQtde As Decimal
    End Structure

    ''' <summary>
    ''' Takes the latest history entry for version 1 with the required status in the reference year,
    ''' shows its date in the locked date field and loads projects from it. When nothing is found it
    ''' empties the grid, warns the user and flags the form to close on activation.
    ''' </summary>
    Private Sub subCarregaDataEnvioLDO()
        Dim prrVersao As DAORecordset

        mskdtEnvioLDO.Text = ""
        glbSQL = "SELECT TOP 1 dtProcesso AS DATA FROM PPAVersaoHistorico"
        If glbModuloLOA Then
            ' LOA works on the year after the movement date: a movement in 2024 queries reference
            ' year 2025.
            glbSQL = glbSQL & " WHERE dtAnoReferencia = " & Year(VariaveisGlobais.glbDtMovimento) + 1
        ElseIf glbModuloLDO Then
            glbSQL = glbSQL & " WHERE dtAnoReferencia = " & glbDadosLDO.DtAnoReferencia
        End If
        glbSQL = glbSQL & " AND nrVersao = 1 " 'primeira versão de elaboração da LDO
        glbSQL = glbSQL & " AND idStatus = " & CStr(1200)
        ' Descending cdHistorico together with TOP 1 picks the latest matching history entry.
        glbSQL = glbSQL & " ORDER BY cdHistorico DESC"

        ' The block runs only when the recordset is opened; otherwise the field stays empty as set
        ' above and no projects load.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.suSnapShot, glbPlataforma, prrVersao)) = 0 Then
            If Not prrVersao.EOF Then
                If Not IsNull(prrVersao("Data").Value) Then
                    mskdtEnvioLDO.Text = prrVersao("Data").Value
                End If
            End If
            prrVersao.Close()
            ' The date comes from the history, so the field is locked against editing.
            mskdtEnvioLDO.Enabled = False
            If mskdtEnvioLDO.Text <> "" Then
                subCarregaProjetos()
            Else
                ' Element 0 only means zero rows; the grid is then refreshed against that empty
                ' array.
                ReDim glfProjetosAndamento(0)
                trgProjetosAndamento.Refresh(0)
                supSMsgBox("Não foi encontrada a data de envio da LDO " & glbDadosLDO.DtAnoReferencia & " ao Poder Legislativo! " & vbCrLf & "Verifique o histórico de Elaboração da LDO no Acompanhamento das Alterações Legais!", vbInformation)
                glfFechaForm = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds glfProjetosAndamento from expense balances accumulated up to the send date, joined
    ''' with project descriptions and any stored quantities. It then sizes the grid and enables or
    ''' disables the save and print buttons depending on whether any row came back.
    ''' </summary>
    Private Sub subCarregaProjetos()
        Dim prrAndamento As DAORecordset

        ' glbErroBancoLOA is indexed by the last two digits of the send date's year, so a date in
        ' 2024 uses key "24"; a set flag aborts loading with a message.
        If glbErroBancoLOA(Strings.Right(Year(mskdtEnvioLDO.Text), 2)) Then
            supSMsgBox("Não foi possível efetuar a abertura do banco de dados do exercício " & Year(mskdtEnvioLDO.Text) & ", verifique se o mesmo consta na integração de exercícios e se a localização do banco de dados está correta. " & vbCrLf & "Os dados não poderão ser carregados!", vbInformation)
        Else
            ReDim glfProjetosAndamento(0)
            trgProjetosAndamento.Clear()
            trgProjetosAndamento.Refresh(0)


            glbSQL = "SELECT"
            glbSQL = glbSQL & " Dados.cdDestino"
            glbSQL = glbSQL & " , Dados.cdProjetoAtividade"
            glbSQL = glbSQL & " , PAtiv.dsProjetoAtividade"
            glbSQL = glbSQL & " , PAnd.cdUnidadeMedida"
            glbSQL = glbSQL & " , PAnd.vlExecOrcQtde"
            glbSQL = glbSQL & " , PAnd.vlPrevOrcQtde"
            glbSQL = glbSQL & " , PAnd.vlSaldoExecQtde"
            glbSQL = glbSQL & " FROM("

            glbSQL = glbSQL & "  SELECT cdDestino, cdProjetoAtividade "
            ' The inner query computes two figures per project: the committed amount not yet
            ' liquidated, and the budget left after reductions, reserves, blocks and net
            ' commitments.
            glbSQL = glbSQL & "  , ((vlEmpenhado - vlAnulado) - Valores.vlLiquidado) AS vlAPagarNProcessado"
            glbSQL = glbSQL & "  , ((VlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord) - (vlReducao + vlReserva + vlBloqueado + (vlEmpenhado - vlAnulado))) AS vlSaldoDisponinivel"
            glbSQL = glbSQL & "  FROM ("

            glbSQL = glbSQL & "     SELECT Dsp.cdDestino, Dsp.cdProjetoAtividade"
            glbSQL = glbSQL & " "
            ' Each balance is the sum of movements minus the sum of their reversals, grouped per
            ' cdDestino and cdProjetoAtividade.
            glbSQL = glbSQL & "     , (SUM(Desp.VlLiquidado)-SUM(Desp.VlEstornoLiquidado)) as vlLiquidado "
            glbSQL = glbSQL & "     , (SUM(Desp.VlOrcado)-SUM(Desp.VlEstornoOrcado)) AS vlOrcado "
            glbSQL = glbSQL & "     , (SUM(Desp.VlCreditoSuplementar) - SUM(Desp.vlEstornoCreditoSuplementar)) AS vlSuplementado "
            glbSQL = glbSQL & "     , (SUM(Desp.vlCreditoEspecial) - SUM(Desp.vlEstornoCreditoEspecial)) AS VlCreditoEspecial "
            glbSQL = glbSQL & "     , (SUM(Desp.vlCreditoExtraordinario) - SUM(Desp.vlEstornoCreditoExtraordinario)) AS VlCreditoExtraord "
            glbSQL = glbSQL & "     , (SUM(Desp.vlReducaoOrcamentaria) - SUM(Desp.vlEstornoReducaoOrcamentaria)) AS VlReducao "
            glbSQL = glbSQL & "     , (SUM(Desp.vlReservaDeDotacao) - SUM(vlEstornoReservaDeDotacao)) AS vlReserva "
            glbSQL = glbSQL & "     , (SUM(Desp.vlBloqueado) - SUM(vlEstornoBloqueado)) AS vlBloqueado "
            glbSQL = glbSQL & "     , SUM(Desp.vlEmpenhadoBruto) AS vlEmpenhado"
            glbSQL = glbSQL & "     , SUM(Desp.vlAnulado) AS vlAnulado"
            glbSQL = glbSQL & "     FROM Despesa as Dsp"
            glbSQL = glbSQL & "     INNER JOIN QuerySaldoDespesa AS Desp ON Desp.cdDespesa = Dsp.cdDespesa  "
            glbSQL = glbSQL & "     WHERE Dsp.cdDestino IN (1, 3, 5, 7, 9) "

            ' The window runs from January 1 to the send date. LOA takes the year from the
            ' movement date and LDO from the send date itself, so an LDO send date of 15/04/2024
            ' gives 01/01/2024 to 15/04/2024.
            If glbModuloLOA Then
                glbSQL = glbSQL & "     AND Desp.dtMovimento  BETWEEN " & supRetornaDataSQL("01/01/" & Year(VariaveisGlobais.glbDtMovimento)) & " AND " & supRetornaDataSQL(mskdtEnvioLDO.Text)
            Else 'LDO
                glbSQL = glbSQL & "     AND Desp.dtMovimento  BETWEEN " & supRetornaDataSQL("01/01/" & Year(CDate(mskdtEnvioLDO.Text))) & " AND " & supRetornaDataSQL(mskdtEnvioLDO.Text)
            End If

            glbSQL = glbSQL & "     GROUP BY Dsp.cdDestino, Dsp.cdProjetoAtividade"
            glbSQL = glbSQL & "  ) AS Valores"

            glbSQL = glbSQL & " ) AS Dados"
            ' The inner join drops balances with no matching ProjetoAtividade row; the left join
            ' keeps projects without saved quantities, whose PAnd columns come back null.
            glbSQL = glbSQL & " INNER JOIN ProjetoAtividade AS PAtiv ON PAtiv.cdDestino = Dados.cdDestino AND PAtiv.cdProjetoAtividade = Dados.cdProjetoAtividade "
            glbSQL = glbSQL & " LEFT JOIN ProjetosAndamento PAnd ON PAnd.cdDestino = Dados.cdDestino AND PAnd.cdProjetoAtividade = Dados.cdProjetoAtividade "
            ' A project is kept only if both figures together are nonzero. For example, committed
            ' 100, annulled 10 and liquidated 60 give 30 unpaid. A budget of 200 plus 50
            ' supplemented, minus reductions of 20 and net commitments of 90, gives 140. Since 30
            ' + 140 = 170, the row is listed.
            glbSQL = glbSQL & " WHERE (Dados.vlAPagarNProcessado + Dados.vlSaldoDisponinivel) <> 0"
            glbSQL = glbSQL & " ORDER BY Dados.cdDestino, Dados.cdProjetoAtividade"

            ' LOA reads from the movement database, and LDO from the year's LOA database chosen by
            ' the two-digit key.
            If glbModuloLOA Then
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.suSnapShot, glbPlataforma, prrAndamento) Then Exit Sub
            Else 'LDO
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(Strings.Right(Year(CDate(mskdtEnvioLDO.Text)), 2)), glbDataBaseLOAODBC(Strings.Right(Year(CDate(mskdtEnvioLDO.Text)), 2)), TipoRecordset.suSnapShot, glbPlataforma, prrAndamento) Then Exit Sub
            End If

            If Not prrAndamento.EOF Then
                Do While Not prrAndamento.EOF


                    ' Grows the array by one and fills the new last element; UBound6 is re-read on
                    ' each line, so each line addresses the row just added.
                    ReDim Preserve glfProjetosAndamento(VB6ArrayMethods.UBound6(glfProjetosAndamento, 1) + 1)
                    glfProjetosAndamento(VB6ArrayMethods.UBound6(glfProjetosAndamento, 1)).cdDestino = prrAndamento("cdDestino").Value
                    glfProjetosAndamento(VB6ArrayMethods.UBound6(glfProjetosAndamento, 1)).cdProjetoAtividade = prrAndamento("cdProjetoAtividade").Value
                    ' The label pads the codes: destination 3 and project 7 give "3.007 - "
                    ' followed by the description.
                    glfProjetosAndamento(VB6ArrayMethods.UBound6(glfProjetosAndamento, 1)).dsProjeto = VB6Methods.Format6(prrAndamento("cdDestino").Value, "0", 0, 0) & "." & VB6Methods.Format6(prrAndamento("cdProjetoAtividade").Value, "000", 0, 0) & " - " & prrAndamento("dsProjetoAtividade").Value
                    ' Null values from the left join become 0 or an empty description; a 0 unit or
                    ' a 0 planned quantity later blocks saving until the user fills it in.
                    glfProjetosAndamento(VB6ArrayMethods.UBound6(glfProjetosAndamento, 1)).cdUnidadeMedida = If(IsNull(prrAndamento("cdUnidadeMedida").Value), 0, prrAndamento("cdUnidadeMedida").Value)
                    If IsNull(prrAndamento("cdUnidadeMedida").Value) Then
                        glfProjetosAndamento(VB6ArrayMethods.UBound6(glfProjetosAndamento, 1)).dsUnidadeMedida = ""
                    Else
                        glfProjetosAndamento(VB6ArrayMethods.UBound6(glfProjetosAndamento, 1)).dsUnidadeMedida = funBuscaDSUnidadeMedida(prrAndamento("cdUnidadeMedida").Value)
                    End If
                    glfProjetosAndamento(VB6ArrayMethods.UBound6(glfProjetosAndamento, 1)).vlExecOrcQtde = If(IsNull(prrAndamento("vlExecOrcQtde").Value), 0, prrAndamento("vlExecOrcQtde").Value)
                    glfProjetosAndamento(VB6ArrayMethods.UBound6(glfProjetosAndamento, 1)).vlPrevOrcQtde = If(IsNull(prrAndamento("vlPrevOrcQtde").Value), 0, prrAndamento("vlPrevOrcQtde").Value)
                    glfProjetosAndamento(VB6ArrayMethods.UBound6(glfProjetosAndamento, 1)).vlSaldoExecQtde = If(IsNull(prrAndamento("vlSaldoExecQtde").Value), 0, prrAndamento("vlSaldoExecQtde").Value)

                    prrAndamento.MoveNext()
                Loop
                sbbButtonBar.ButtonEnabled("Grava") = True
                sbbButtonBar.ButtonEnabled("Imprime") = True

                ' Rows equals the number of filled elements because index 0 is unused, and the
                ' grid's row numbers are the array indices.
                trgProjetosAndamento.Rows = VB6ArrayMethods.UBound6(glfProjetosAndamento, 1)
                trgProjetosAndamento.RowIndex = 1
            Else
                sbbButtonBar.ButtonEnabled("Grava") = False
                sbbButtonBar.ButtonEnabled("Imprime") = False
                supSMsgBox("Não foram encontrados Projetos em Andamento na LOA " & Year(CDate(mskdtEnvioLDO.Text)) & " até " & mskdtEnvioLDO.Text & " e por este motivo nenhuma informação ficará disponível na tela!", vbInformation)

            End If
            trgProjetosAndamento.Refresh(0)
            prrAndamento.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns the description of a unit of measure code from PPAUnidadesMedida. When the query
    ''' fails or the code is not found, the result is never assigned and the String default is
    ''' returned.
    ''' </summary>
    Private Function funBuscaDSUnidadeMedida(ByVal parCodigo As Integer) As String
        Dim prrUnidade As DAORecordset

        glbSQL = "Select dsDescricao from PPAUnidadesMedida"
        glbSQL = glbSQL & " WHERE cdCodigo = " & parCodigo

        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.suSnapShot, glbPlataforma, prrUnidade)) = 0 Then
            If Not prrUnidade.EOF Then
                funBuscaDSUnidadeMedida = prrUnidade("dsDescricao").Value
            End If
            prrUnidade.Close()
        End If

    End Function

    ''' <summary>
    ''' Closes the form on activation when loading found no send date.
    ''' </summary>
    Private Sub Form_Activate()
        If glfFechaForm Then supFechaForm(Me)
    End Sub

    Private Sub Form_Load()
        '**********************************************
        'Description:
        '    Este Sub contem codigo que ira executar no
        '    load da tela.
        '**********************************************
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            '----------------------------------------------------------------------------------
            '| Código para centralizar a tela
            '----------------------------------------------------------------------------------
            supCentralizaForm(Me)
            subPoeHelpContexIdObjetos(Me)
            supTornaLabelTransparente(Me)
            Call supAtribuiPermissaoBotoes(Me)
            supCentralizaForm(Me)

            ' Called before subLimpa, which runs the first project queries.
            funAbreBancoDadosSQL_LOA(0, 0)

            ' Registers report NRO_RELATORIO with its title and header templates; printing later
            ' initializes the same number.
            funParametrosRelatorio("ORCETIL", NRO_RELATORIO, 1, "I", "Projetos em Andamento", "<@                                      @>          Cadastro de Projetos em Andamento                                    Folha: " & ChrW(14) & "####", "<@                                               @> Exercício <@    @>", " ")

            sbbButtonBar.CausesValidation = False
            ' Marks the form for a single supLimpaForm on the first Paint; Form_Paint clears the
            ' tag so later repaints do not clear it again.
            Me.Tag = "#LIMPAR#"
            glfFechaForm = False

            sbbButtonBar.ClosingMessage = False

            ' Loads the send date and the projects for the first time.
            subLimpa()

        Catch ex As Exception
            '-> Erro !!!
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub Form_Paint()
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    Private Sub mskdtEnvioLDO_ButtonClick() Handles mskdtEnvioLDO.ButtonClick
        ' The calendar form works through globals: glbDtCalendario, glbTopCalendario and
        ' glbLeftCalendario are set before it opens, and the chosen date is read back from
        ' glbDtCalendario after it closes.
        glbDtCalendario = glfDtEnvioLDO

        glbTopCalendario = mskdtEnvioLDO.Top + Me.Top + 1350
        glbLeftCalendario = mskdtEnvioLDO.Left + mskdtEnvioLDO.Width + Me.Left + 100
        ' If the calendar would start past the screen's width, it is moved left by a fixed offset.
        If glbLeftCalendario > Screen6.Width Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        ' Opened modally, so the next line runs only after the calendar closes.
        CPGeral.frmCalendario.Show(1, Nothing)
        ' Only a valid date replaces the field text, so an empty or invalid result leaves the
        ' field unchanged.
        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtEnvioLDO.Text = glbDtCalendario
        End If

    End Sub

    ''' <summary>
    ''' On leaving a filled date field, an invalid date is replaced by the movement date and focus
    ''' returns to the field; a valid date reloads the projects for that date.
    ''' </summary>
    Private Sub mskdtEnvioLDO_Leave() Handles mskdtEnvioLDO.Leave
        If supValidaCampo(mskdtEnvioLDO) AndAlso supCampoPreenchido(mskdtEnvioLDO) Then
            If Not supValidaData(mskdtEnvioLDO, glfDtEnvioLDO) Then
                mskdtEnvioLDO.Text = VariaveisGlobais.glbDtMovimento
                supVoltaCampo(mskdtEnvioLDO)
            Else
                subCarregaProjetos()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates every row, then replaces the whole ProjetosAndamento table with the grid rows in
    ''' one transaction, stamping each row with the send date.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim wnuProj As Short
        On Error GoTo LabelErr

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Stops at the first row missing a planned quantity or a unit, selects that row and
        ' returns focus to the grid without writing anything.
        For wnuProj = 1 To VB6ArrayMethods.UBound6(glfProjetosAndamento, 1)
            If glfProjetosAndamento(wnuProj).vlPrevOrcQtde = 0 Then
                supSMsgBox("Informar as Quantidades do Projeto '" & glfProjetosAndamento(wnuProj).dsProjeto & "'", vbInformation)
                trgProjetosAndamento.RowIndex = wnuProj
                supVoltaCampo(trgProjetosAndamento)
                Exit Sub
            End If

            If glfProjetosAndamento(wnuProj).cdUnidadeMedida = 0 Then
                supSMsgBox("Informe a Unidade de Medida do Projeto '" & glfProjetosAndamento(wnuProj).dsProjeto & "'", vbInformation)
                trgProjetosAndamento.RowIndex = wnuProj
                supVoltaCampo(trgProjetosAndamento)
                Exit Sub
            End If
        Next

        sbbButtonBar.ButtonEnabled("Grava") = False
        ' The transaction starts before the delete, so a failed insert rolls back the delete as
        ' well.
        sugBeginTrans()

        SugBloqueiaAcessoMultiUsuario()


        ' The delete has no WHERE clause: every stored row is removed, so the table holds only the
        ' last saved set.
        glbSQL = "DELETE FROM ProjetosAndamento"
        If glbModuloLOA Then
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.suDynaset, glbPlataforma) Then GoTo LabelErr
        Else 'LDO
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(Strings.Right(Year(CDate(mskdtEnvioLDO.Text)), 2)), glbDataBaseLOAODBC(Strings.Right(Year(CDate(mskdtEnvioLDO.Text)), 2)), TipoRecordset.suDynaset, glbPlataforma) Then GoTo LabelErr
        End If

        For wnuProj = 1 To VB6ArrayMethods.UBound6(glfProjetosAndamento, 1)

            glbSQL = " INSERT INTO ProjetosAndamento ( "
            glbSQL = glbSQL & "dtEnvioLDO "
            glbSQL = glbSQL & ", cdDestino "
            glbSQL = glbSQL & ", cdProjetoAtividade "
            glbSQL = glbSQL & ", cdUnidadeMedida "
            glbSQL = glbSQL & ", vlExecOrcQtde "
            glbSQL = glbSQL & ", vlPrevOrcQtde "
            glbSQL = glbSQL & ", vlSaldoExecQtde "
            glbSQL = glbSQL & " )VALUES( "
            glbSQL = glbSQL & supRetornaDataSQL(mskdtEnvioLDO.Text)
            glbSQL = glbSQL & ", " & CStr(glfProjetosAndamento(wnuProj).cdDestino)
            glbSQL = glbSQL & ", " & CStr(glfProjetosAndamento(wnuProj).cdProjetoAtividade)
            glbSQL = glbSQL & ", " & CStr(glfProjetosAndamento(wnuProj).cdUnidadeMedida)
            ' Each quantity goes through Double and supConverteNumeroFormatoAmericano to become
            ' the numeric literal in the statement.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(glfProjetosAndamento(wnuProj).vlExecOrcQtde))
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(glfProjetosAndamento(wnuProj).vlPrevOrcQtde))
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(glfProjetosAndamento(wnuProj).vlSaldoExecQtde))
            glbSQL = glbSQL & " ) "
            If glbModuloLOA Then
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.suDynaset, glbPlataforma) Then
                    sugRollback()
                    GoTo LabelErr
                End If
            Else 'LDO
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(Strings.Right(Year(CDate(mskdtEnvioLDO.Text)), 2)), glbDataBaseLOAODBC(Strings.Right(Year(CDate(mskdtEnvioLDO.Text)), 2)), TipoRecordset.suDynaset, glbPlataforma) Then
                    sugRollback()
                    GoTo LabelErr
                End If
            End If

        Next wnuProj
        ' After the commit, the closing message is turned off and the dirty flag cleared, since
        ' the grid now matches the table.
        sugCommitTrans()
        sbbButtonBar.ClosingMessage = False
        supSMsgBox("Os dados foram gravados com sucesso e permanecerão visíveis na tela!", vbInformation)
        glfAlterouDados = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar.ButtonEnabled("Grava") = True

        Exit Sub

' Any failure rolls back, reports the system message and clears the form.
LabelErr:
        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me)
    End Sub

    ''' <summary>
    ''' Prints the send date line and the column captions, using the same column starts and widths
    ''' as the data lines in sbbButtonBar_Imprime.
    ''' </summary>
    Private Sub subCabecalhoRel(ByVal parDtEnvioLDO As String)
        Dim rel_Linha As String

        rel_Linha = VB6Methods.String6(132, " ")

        ' Two lines follow, so a new page starts when two or fewer lines remain.
        If glbLinhasRestantes <= 2 Then Call supNovaPagina()

        supMontaLinha(rel_Linha, "Data de envio da LDO:" & VB6Methods.Format6(parDtEnvioLDO, "DD/MM/YYYY", 0, 0), 132, "E", 1)
        supImprimeLinha(rel_Linha, "")

        ' Columns: project at 1–40, unit at 42–71, then three numeric columns of width 20 starting
        ' at 72, 92 and 112, all within the 132-character line.
        supMontaLinha(rel_Linha, "Projeto", 40, "E", 1)
        supMontaLinha(rel_Linha, "Unidade de Medida", 30, "E", 42)
        supMontaLinha(rel_Linha, "Prev. Orç. Qtde", 20, "D", 72)
        supMontaLinha(rel_Linha, "Exec. Orç. Qtde", 20, "D", 92)
        supMontaLinha(rel_Linha, "Saldo Exec. Qtde", 20, "D", 112)
        supImprimeLinha(rel_Linha, "")

    End Sub

    ''' <summary>
    ''' Prints the saved table, not the grid, so unsaved edits do not appear; rows are ordered by
    ''' destination and project code.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim prrProjeto As DAORecordset
        Dim rel_Linha As String
        Dim wvsUnidMed As String
        rel_Linha = ""
        wvsUnidMed = ""

        Try

            glbSQL = "SELECT PAtiv.cdDestino, PAtiv.cdProjetoAtividade, PAtiv.dsProjetoAtividade, PAnd.cdUnidadeMedida"
            glbSQL = glbSQL & " , PAnd.vlExecOrcQtde, PAnd.vlPrevOrcQtde, PAnd.vlSaldoExecQtde, PAnd.dtEnvioLDO"
            glbSQL = glbSQL & " FROM ProjetosAndamento AS PAnd"
            glbSQL = glbSQL & " INNER JOIN ProjetoAtividade AS PAtiv ON  PAtiv.cdDestino = PAnd.cdDestino AND PAtiv.cdProjetoAtividade = PAnd.cdProjetoAtividade "
            glbSQL = glbSQL & " ORDER BY PAtiv.cdDestino, PAtiv.cdProjetoAtividade"

            If glbModuloLOA Then
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.suSnapShot, glbPlataforma, prrProjeto) Then GoTo ImprimeFim
            Else 'LDO
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(Strings.Right(Year(CDate(mskdtEnvioLDO.Text)), 2)), glbDataBaseLOAODBC(Strings.Right(Year(CDate(mskdtEnvioLDO.Text)), 2)), TipoRecordset.suSnapShot, glbPlataforma, prrProjeto) Then GoTo ImprimeFim
            End If

            ' An empty table gets a warning and nothing more; otherwise the report is started and
            ' a header is printed whenever glbSaltouPagina is set.
            If prrProjeto.EOF Then
                supSMsgBox("M1202 - Não há dados na tabela!", vbExclamation)
                prrProjeto.Close()
            ElseIf supInicializaRelatorio(NRO_RELATORIO, "<@ " & glbnmEstado & "@>" & "<@ " & glbnmPrefeitura & "@>" & "<@" & glbExercicio & "@>" & "<1/6>", Nothing) Then

                Do While Not prrProjeto.EOF

                    rel_Linha = VB6Methods.String6(132, " ")

                    ' A cancelled report leaves the loop but still gets the footer and is
                    ' finalized.
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If

                    If glbSaltouPagina Then
                        ' The header shows the dtEnvioLDO of the row that starts the page.
                        subCabecalhoRel(prrProjeto("dtEnvioLDO").Value)
                    End If


                    ' The unit text is the code, a dash and its description, so 12 gives "12-"
                    ' followed by the description; it is cut to 30 characters for its column.
                    wvsUnidMed = VB6Methods.Format6(prrProjeto("cdUnidadeMedida").Value, "###0", 0, 0) & "-" & funBuscaDSUnidadeMedida(prrProjeto("cdUnidadeMedida").Value)

                    ' The project label is cut to 40 characters to fit its column.
                    supMontaLinha(rel_Linha, Strings.Left(VB6Methods.Format6(prrProjeto("cdDestino").Value, "0", 0, 0) & "." & VB6Methods.Format6(prrProjeto("cdProjetoAtividade").Value, "000", 0, 0) & "-" & prrProjeto("dsProjetoAtividade").Value, 40), 40, "E", 1)
                    supMontaLinha(rel_Linha, Strings.Left(wvsUnidMed, 30), 30, "E", 42)

                    ' Each quantity is formatted with thousands separators and two decimals in a
                    ' 20-wide column.
                    supMontaLinha(rel_Linha, VB6Methods.Format6(prrProjeto("vlPrevOrcQtde").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 72)
                    supMontaLinha(rel_Linha, VB6Methods.Format6(prrProjeto("vlExecOrcQtde").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 92)
                    supMontaLinha(rel_Linha, VB6Methods.Format6(prrProjeto("vlSaldoExecQtde").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 112)
                    supImprimeLinha(rel_Linha, "")

                    prrProjeto.MoveNext()

                Loop

                prrProjeto.Close()
                ImprimeRodapeRelatorioRel()
                supFinalizaRelatorio(Nothing)
            End If

' Reached after normal completion and also when the query fails, so the mouse pointer is restored
' in both cases.
ImprimeFim:
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        subLimpa()
    End Sub

    ''' <summary>
    ''' Resets the rows and reloads everything; the Limpa button is disabled during the load and
    ''' re-enabled only if at least one row was loaded.
    ''' </summary>
    Private Sub subLimpa()
        Try

            ReDim glfProjetosAndamento(0)

            sbbButtonBar.ButtonEnabled("Limpa") = False
            subCarregaDataEnvioLDO()

            sbbButtonBar.ButtonEnabled("Limpa") = (VB6ArrayMethods.UBound6(glfProjetosAndamento, 1) > 0)
            glfAlterouDados = False

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' In the unit column, the lookup writes the chosen code into the cell, caches its description
    ''' for the tooltip, resets the shared selection and tabs out of the cell.
    ''' </summary>
    Private Sub trgProjetosAndamento_ButtonClick() Handles trgProjetosAndamento.ButtonClick

        Dim wnuCol As Short
        wnuCol = trgProjetosAndamento.ColumnIndex

        Select Case wnuCol
            Case 2 'Unidade de Medida
                Call funConsultaTabela("PPAUnidadesMedida", True)
                If glbItemSelect <> "" Then
                    trgProjetosAndamento.ColumnText(wnuCol) = glbItemSelect
                    glfProjetosAndamento(trgProjetosAndamento.RowIndex).dsUnidadeMedida = funBuscaDSUnidadeMedida(glbItemSelect)
                    glbItemSelect = VB6VariantMethods.Null6
                    SendKeys("{TAB}", False)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' The grid is virtual: it asks for each cell and gets it from the array at the same row index.
    ''' Column 1 is the label, column 2 the unit code, and columns 3 to 5 the planned, executed and
    ''' balance quantities.
    ''' </summary>
    Private Sub trgProjetosAndamento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgProjetosAndamento.Fetch

        Select Case Col
            Case 1
                Value = glfProjetosAndamento(Row).dsProjeto
            Case 2
                Value = glfProjetosAndamento(Row).cdUnidadeMedida
            Case 3
                Value = glfProjetosAndamento(Row).vlPrevOrcQtde
            Case 4
                Value = glfProjetosAndamento(Row).vlExecOrcQtde
            Case 5
                Value = glfProjetosAndamento(Row).vlSaldoExecQtde
        End Select

    End Sub

    ''' <summary>
    ''' Tooltips show the full label for column 1 and the unit description for column 2, where the
    ''' cell itself shows only the code.
    ''' </summary>
    Private Sub trgProjetosAndamento_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgProjetosAndamento.FetchToolTip

        Select Case Col
            Case 1
                Value = glfProjetosAndamento(Row).dsProjeto
            Case 2
                Value = glfProjetosAndamento(Row).dsUnidadeMedida
        End Select

    End Sub

    Private Sub trgProjetosAndamento_RowInsert(ByVal Row As Integer) Handles trgProjetosAndamento.RowInsert
    End Sub

    Private Sub trgProjetosAndamento_Leave() Handles trgProjetosAndamento.Leave
        supValidaCampo(trgProjetosAndamento)
    End Sub

    ''' <summary>
    ''' Writes an edited cell back into the array and flags the data as changed when the value
    ''' differs; setting Cancel keeps the user in the cell.
    ''' </summary>
    Private Sub trgProjetosAndamento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgProjetosAndamento.CellValidate
        glbErroValidate = 0

        Select Case Col
            Case 2
                ' Only positive unit codes are checked and stored; a 0 or negative entry leaves
                ' the row's unit unchanged.
                If Value > 0 Then

                    glbSQL = "SELECT TOP 1 dsSimbolo FROM PPAUnidadesMedida" & " WHERE cdCodigo = " & CStr(CInt(Value))
                    ' Called without a recordset argument, the result is read from the shared
                    ' glbSnapShot below.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.suSnapShot, glbPlataforma) Then Exit Sub


                    ' Unknown code: warn, move to the start of the cell, set glbErroValidate to -1
                    ' and cancel the edit.
                    If glbSnapShot.EOF Then

                        supSMsgBox("Unidade de Medida não cadastrada!", vbExclamation)
                        glbSnapShot.Close()
                        SendKeys("{HOME}", False)
                        glbErroValidate = -1
                        Cancel = True
                        Exit Sub
                    Else
                        If glfProjetosAndamento(Row).cdUnidadeMedida <> Value Then
                            glfAlterouDados = True
                        End If
                        glfProjetosAndamento(Row).cdUnidadeMedida = Value
                        glbSnapShot.Close()
                    End If

                End If

            Case 3
                ' The stored Decimal is compared as a Double with the typed value, and only a real
                ' change sets the dirty flag. For example, stored 0 and typed 25 sets it, while
                ' retyping the same 25 does not.
                If CDbl(glfProjetosAndamento(Row).vlPrevOrcQtde) <> Value Then
                    glfAlterouDados = True
                End If
                glfProjetosAndamento(Row).vlPrevOrcQtde = CDec(Value)

            Case 4
                If CDbl(glfProjetosAndamento(Row).vlExecOrcQtde) <> Value Then
                    glfAlterouDados = True
                End If
                glfProjetosAndamento(Row).vlExecOrcQtde = CDec(Value)

            Case 5
                If CDbl(glfProjetosAndamento(Row).vlSaldoExecQtde) <> Value Then
                    glfAlterouDados = True
                End If
                glfProjetosAndamento(Row).vlSaldoExecQtde = CDec(Value)

        End Select

        ' Redraws the grid from the array after the write-back.
        trgProjetosAndamento.Refresh(0)

        ' Once data has changed, the button bar is told to show its closing message; the flag
        ' stays set until a save or reload.
        If glfAlterouDados Then
            sbbButtonBar.ClosingMessage = True
        End If

    End Sub


End Class
