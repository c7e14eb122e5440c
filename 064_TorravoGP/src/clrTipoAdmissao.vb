''' <summary>
''' Runs a maintenance screen for the TipoAdmissao table. Users browse rows with first, previous,
''' next and last buttons or a lookup, and each row loaded copies its columns into the controls and
''' locks the code field. Grava inserts or updates the row, and Exclui deletes it once no
''' Funcionario row uses the code. Imprime prints every row. LocInIncluir is set when a code is
''' loaded and read by Grava to choose INSERT or UPDATE. LocParametrosTCE passes the current code to
''' locFactoryTriggerTCE on each load, save, delete and clear, so Form_Load must build both before
''' any other handler runs.
''' </summary>
Public Class clrTipoAdmissao
Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Recordset used only by Imprime to walk every row ordered by code; it is closed on the empty,
    ''' failed-start and finished paths.
    ''' </summary>
    Private snpRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Nonzero makes Grava insert; zero makes it update. Every successful load sets 0, and only
    ''' Leitura sets -1, when the typed code has no row.
    ''' </summary>
    Private LocInIncluir As Short
    Private dynAdmissao As VBLibrary.DAORecordset
    ''' <summary>
    ''' Fills the eSocial admission-type combo in Form_Load, and on each load selects the entry for
    ''' the stored cdTpAdmissao_eSocial value.
    ''' </summary>
    Private glfClsSocialValida As clseSocialValida
    ''' <summary>
    ''' Single-row container with numeric fields cdTipoMovimento and Form_Height, built in
    ''' Form_Initialize. Each handler writes the current code into cdTipoMovimento before calling
    ''' the trigger.
    ''' </summary>
    Private LocParametrosTCE As New SULibrary.clsContainer
    ''' <summary>
    ''' Either clsTriggerFENRETECTipoAdmissao or TriggerTCE, picked in FactoryTriggerTCE_Initialize.
    ''' It receives Init, Ler, Gravar, Excluir, Critica and LimparForm calls from this class.
    ''' </summary>
    Private locFactoryTriggerTCE As ITriggerTCE


    ''' <summary>
    ''' Moves to the next lower code. All rows below the current code are fetched in descending
    ''' order, and the first one is the nearest. Example: current code 7 with rows 3, 5 and 9 gives
    ''' the rows 5 and 3, and MoveFirst lands on 5. An empty code field becomes 0 through Val, so
    ''' only codes below 0 would match.
    ''' </summary>
    Public Sub cmdAdmisRaisAnterior_Click()
        Try
            ' Disabled while the query runs so a second click cannot start another read. The
            ' no-row and success paths enable it again.
            Me.cmdAdmisRaisAnterior.Enabled = False
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' Called without a recordset argument, so the result is read from the shared
            ' SULibrary.modSUSQL.glbSnapShot that the lines below use.
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM TipoAdmissao WHERE CdAdmissao < " & CInt(Val(Me.MskcdAdmissao.Text)) & " ORDER BY CdAdmissao DESC", 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.INT_RS_SNAPSHOT, SULibrary.modSUSQL.glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Seta Mouse
                Exit Sub
            End If

            'Se for o Ultimo...Fim
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                ' No lower code exists, so the form keeps its data.
                SULibrary.modSUSQL.glbSnapShot.Close()
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Seta Mouse
                Me.cmdAdmisRaisAnterior.Enabled = True
                ' The code field is enabled only when no record is loaded, because Limpa_Form
                ' enables it and every load disables it. Focus therefore returns to the field the
                ' user was editing.
                If Me.MskcdAdmissao.Enabled = True Then
                    SULibrary.modSULIB.supVoltaCampo((Me.MskcdAdmissao))

                Else
                    SULibrary.modSULIB.supVoltaCampo((Me.txtdsAdmissao))

                End If

                Exit Sub
            End If

            ' Because the rows are sorted descending, the first row is the closest lower code.
            SULibrary.modSUSQL.glbSnapShot.MoveFirst()
            Me.MskcdAdmissao.Text = CStr(SULibrary.modSUSQL.glbSnapShot("cdAdmissao").Value)
            Me.txtdsAdmissao.Text = SULibrary.modSUSQL.glbSnapShot("DsAdmissao").Value
            Me.mskCdAdmissaoRais.Text = CStr(SULibrary.modSUSQL.glbSnapShot("cdAdmissaoRais").Value)
            Me.mskCdAdmissaoCaged.Text = CStr(SULibrary.modSUSQL.glbSnapShot("cdAdmissaoCaged").Value)
            Me.MskCdAdmissaoTCE.Text = CStr(SULibrary.modSUSQL.glbSnapShot("CdAdmissaoTCE").Value)
            Me.txtCdmovimentacaofgts.Text = CStr(SULibrary.modSUSQL.glbSnapShot("CdMovimentacaoFGTS").Value)

            ' Cleared first so the previous record's selection does not stay when the helper is
            ' given the new stored value.
            Me.cboCdTpAdmissao_eSocial.ListIndex = -1
            Me.glfClsSocialValida.DefinirComboBoxIndexPorItemData(Me.cboCdTpAdmissao_eSocial, SULibrary.modSUSQL.glbSnapShot("cdTpAdmissao_eSocial").Value)


            'Habilita Menus
            Me.sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao((Me.Form), False, False)
            ' Both permission checks pass False, False here, unlike the save and delete handlers,
            ' which pass True as the third argument.
            Me.sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao((Me.Form), False, False) 'HabilitaGravacao
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True

            ' Locking the key keeps the code on screen equal to the loaded row, which Grava's
            ' UPDATE uses in its WHERE clause.
            Me.MskcdAdmissao.Enabled = False
            SULibrary.modSULIB.supVoltaCampo((Me.txtdsAdmissao))

            Me.cmdAdmisRaisAnterior.Enabled = True

            'Flag Para saber se e inclusao ou alteracao
            LocInIncluir = 0

            ' The shared snapshot is closed only after every field has been copied out of it.
            SULibrary.modSUSQL.glbSnapShot.Close()

            ' The trigger loads its own data for the same code that is now on screen.
            Me.LocParametrosTCE.FieldByName("cdTipoMovimento").Value = Val(Me.MskcdAdmissao.Text)
            Me.locFactoryTriggerTCE.Ler(Me.LocParametrosTCE)

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Volta MousePointer
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup window. The SULibrary globals below must be set before
    ''' supConsultaTabela, because the lookup takes its table, columns, title and SQL from them. The
    ''' chosen value comes back in glbItemSelect, which is empty when nothing is picked.
    ''' </summary>
    Public Sub MskcdAdmissao_ButtonClick()
        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' Points the lookup at the current ODBC connection instead of a named database.
            SULibrary.modSULIB.glbNomeDatabase = ""
            SULibrary.modSUSQL.glbConnect = SULibrary.modSUSQL.glbDataBaseODBC.Connect
            SULibrary.modSULIB.glbTituloConsulta = "Tipo de Admissão"
            SULibrary.modSULIB.glbNomeTabela = "TipoAdmissao" 'Deve conter o nome da tabela na pesquisa
            SULibrary.modSULIB.glbCampo = "[CdAdmissao] [DsAdmissao]"
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
            ' The value of CdAdmissao is the one returned, even though the list is ordered by
            ' DsAdmissao.
            SULibrary.modSULIB.glbRetorno = "CdAdmissao"
            SULibrary.modSULIB.glbSQL = "SELECT * FROM TipoAdmissao ORDER BY DsAdmissao"

            'Abre Tela de Pesquisa
            SULibrary.modSULIB.supConsultaTabela("", Nothing)
            ' An empty selection means the user cancelled, and the form is left unchanged.
            If SULibrary.modSULIB.glbItemSelect <> "" Then
                Me.MskcdAdmissao.Text = SULibrary.modSULIB.glbItemSelect
            Else
                'Voltacampo
                SULibrary.modSULIB.supVoltaCampo((Me.MskcdAdmissao))
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Me.MskcdAdmissao.Text = "" Then
                SULibrary.modSULIB.supVoltaCampo((Me.MskcdAdmissao))

            Else
                ' Leitura loads the row if it exists, or marks the code as new, and then locks the
                ' code field.
                Leitura()


                SULibrary.modSULIB.supVoltaCampo((Me.txtdsAdmissao))

            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the loaded type. It checks permission, requires a description on screen, and refuses
    ''' when any Funcionario row has this code. It then asks for confirmation and authorization.
    ''' Inside a transaction it deletes, logs, clears filter results and tells the trigger to
    ''' delete. Any exception in that block calls supRollback and is rethrown to the outer Catch,
    ''' which reports it. Finally closes snpExclui and restores the mouse pointer on every exit,
    ''' including Exit Try and Exit Sub.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim snpExclui As VBLibrary.DAORecordset

        If SULibrary.modSULIB.supPermiteExclusao((Me.Form), False, True) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            Try

                ' An empty description means nothing is loaded to delete, so only focus moves.
                If Trim(Me.txtdsAdmissao.Text) = "" Then
                    SULibrary.modSULIB.supVoltaCampo((Me.txtdsAdmissao))
                    Exit Try
                End If

                'Verifica se existe empregado com o Tipo de Admissão

                If Not SULibrary.modSUSQL.supCreateRecordset("SELECT CdAdmissao from Funcionario where CdAdmissao = " & Val(Me.MskcdAdmissao.Text), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.INT_RS_SNAPSHOT, SULibrary.modSUSQL.glbPlataforma, snpExclui) Then
                    Exit Try
                End If


                If snpExclui.EOF Then
                    ' Closed here because the DELETE call below passes the same variable.
                    snpExclui.Close()
                    If SULibrary.modSULIB.supConfirmaExclusao() Then
                        If Not SULibrary.modSULIB.supVerificaAutorizacao((Me.sbbButtonBar.Menu), "Exclui") Then Exit Try

                        Try
                            SULibrary.modSUSQL.supBeginTrans()
                            ' CInt throws on non-numeric text, and the inner Catch rolls back.
                            ' Example: "12" builds DELETE * FROM TipoAdmissao WHERE CdAdmissao =
                            ' 12.
                            If Not SULibrary.modSUSQL.supCreateRecordset("DELETE * FROM TipoAdmissao WHERE CdAdmissao = " & CStr(CInt(Me.MskcdAdmissao.Text)), 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.INT_RS_EXECSQL, SULibrary.modSUSQL.glbPlataforma, snpExclui) Then
                                SULibrary.modSUSQL.supRollback()
                                ' Exit Sub inside Try still runs the outer Finally, which closes
                                ' snpExclui and resets the mouse pointer.
                                Exit Sub
                            End If

                            SULibrary.modSULIB.supLogAtualizacao((Me.sbbButtonBar.Menu), "EXC Admissao-cdAdmissao:" & Me.MskcdAdmissao.Text)

                            ' Clears stored filter results through modFILTRO with the same
                            ' arguments that Grava uses after a save.
                            Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 14)

                            Me.LocParametrosTCE.FieldByName("cdTipoMovimento").Value = Val(Me.MskcdAdmissao.Text)
                            ' The trigger deletes before the commit, so an exception raised inside
                            ' it reaches the rollback.
                            Me.locFactoryTriggerTCE.Excluir(Me.LocParametrosTCE)

                            SULibrary.modSUSQL.supCommitTrans()
                        Catch e As Exception
                            SULibrary.modSUSQL.supRollback()
                            Throw
                        End Try

                        ' Reached only after a commit. The form is cleared and the next code is
                        ' proposed.
                        Call sbbButtonBar_Limpa()
                    Else
                        ' The user declined the confirmation, and nothing was changed.
                        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                Else
                    SULibrary.modSULIB.supSMsgBox("Existe Empregado cadastrado com este tipo de admissão!", MsgBoxStyle.Exclamation)
                    Exit Try
                End If

            Catch e As Exception
                modRotinas.supTrataErro(Err(), Nothing)
            Finally

                ' snpExclui stays Nothing when the description check exits first, so Close is
                ' skipped in that case.
                If Not snpExclui Is Nothing Then
                    snpExclui.Close()
                End If
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Saves the screen. The description, RAIS, CAGED and FGTS fields must be filled, and the
    ''' trigger's Critica must accept before anything is written. Inside a transaction it runs
    ''' INSERT or UPDATE depending on LocInIncluir, logs, clears filter results and calls the
    ''' trigger's Gravar. A False from either step, or any exception, leads to supRollback. The form
    ''' is cleared only after a commit.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim snpGrava As VBLibrary.DAORecordset
        Dim insTipo As Short
        Dim dsSQL As String

        If SULibrary.modSULIB.supPermiteGravacao((Me.Form), False, True) Then
            Try
                If Not SULibrary.modSULIB.supCampoPreenchido((Me.txtdsAdmissao)) Then
                    Exit Try
                End If

                If Not SULibrary.modSULIB.supCampoPreenchido((Me.mskCdAdmissaoRais)) Then
                    Exit Try
                End If

                If Not SULibrary.modSULIB.supCampoPreenchido((Me.mskCdAdmissaoCaged)) Then
                    Exit Try
                End If

                If Not SULibrary.modSULIB.supCampoPreenchido((Me.txtCdmovimentacaofgts)) Then
                    Exit Try
                End If

                ' The trigger's own validation runs before the hourglass and the authorization
                ' prompt, so a rejection stops the save without asking for authorization.
                If Not locFactoryTriggerTCE.Critica(Nothing) Then Exit Try

                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                If Not SULibrary.modSULIB.supVerificaAutorizacao((Me.sbbButtonBar.Menu), "Grava") Then Exit Try

                Try
                    SULibrary.modSUSQL.supBeginTrans()

                    ' LocInIncluir is -1 only after Leitura found no row for the typed code.
                    ' insTipo only picks the INC or ALT word for the log.
                    If Me.LocInIncluir Then
                        insTipo = 0
                        'Inclui
                        dsSQL = "INSERT INTO TipoAdmissao (CdAdmissao, DsAdmissao, CdAdmissaoRAIS, CdAdmissaoCaged, CdAdmissaoTCE, CdMovimentacaoFGTS, CdTpAdmissao_eSocial) VALUES ("
                        ' CInt throws on non-numeric text, which makes the inner Catch roll back.
                        ' Example: code 5, "Normal", RAIS 10, CAGED 20, empty TCE, FGTS "A" and
                        ' combo ItemData 1 build VALUES (5, "Normal", 10, 20, 0, "A", 1).
                        dsSQL = dsSQL & CStr(CInt(Me.MskcdAdmissao.Text)) & ", "
                        ' Text values are put inside double-quoted literals after supDuplicaAspas
                        ' processes them.
                        dsSQL = dsSQL & """" & SULibrary.modSULIB.supDuplicaAspas(Me.txtdsAdmissao.Text) & """, "
                        dsSQL = dsSQL & CStr(CInt(Me.mskCdAdmissaoRais.Text)) & ", "
                        dsSQL = dsSQL & CStr(CInt(Me.mskCdAdmissaoCaged.Text)) & ", "
                        ' TCE is optional. Val turns empty text into 0 and "15" into 15, and
                        ' unlike CInt it does not throw.
                        dsSQL = dsSQL & Val(Me.MskCdAdmissaoTCE.Text) & ", "
                        dsSQL = dsSQL & """" & SULibrary.modSULIB.supDuplicaAspas(Me.txtCdmovimentacaofgts.Text) & """, "
                        dsSQL = dsSQL & Me.cboCdTpAdmissao_eSocial.ItemData(Me.cboCdTpAdmissao_eSocial.ListIndex) & ")"
                    Else
                        insTipo = -1
                        'ALTERA
                        dsSQL = "UPDATE TipoAdmissao SET "
                        dsSQL = dsSQL & "DsAdmissao = """ & SULibrary.modSULIB.supDuplicaAspas(Me.txtdsAdmissao.Text) & """, "
                        dsSQL = dsSQL & "CdAdmissaoRais = " & CStr(CInt(Me.mskCdAdmissaoRais.Text)) & ", "
                        dsSQL = dsSQL & "CdAdmissaoCaged = " & CStr(CInt(Me.mskCdAdmissaoCaged.Text)) & ", "
                        dsSQL = dsSQL & "CdAdmissaoTCE = " & Val(Me.MskCdAdmissaoTCE.Text) & ", "
                        dsSQL = dsSQL & "CdMovimentacaoFGTS = """ & SULibrary.modSULIB.supDuplicaAspas(Me.txtCdmovimentacaofgts.Text) & """, "
                        dsSQL = dsSQL & "CdTpAdmissao_eSocial = " & Me.cboCdTpAdmissao_eSocial.ItemData(Me.cboCdTpAdmissao_eSocial.ListIndex)
                        ' The key comes from the locked code field, so the row updated is the one
                        ' that was loaded.
                        dsSQL = dsSQL & " WHERE CdAdmissao = " & CStr(CInt(Me.MskcdAdmissao.Text))
                    End If

                    If Not SULibrary.modSUSQL.supCreateRecordset(dsSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.INT_RS_EXECSQL, SULibrary.modSUSQL.glbPlataforma, snpGrava) Then
                        SULibrary.modSUSQL.supRollback()
                        Exit Sub
                    End If

                    SULibrary.modSULIB.supLogAtualizacao((Me.sbbButtonBar.Menu), If(insTipo = 0, "INC", "ALT") & " TIPOADMISSAO-cdAdmissao:" & Me.MskcdAdmissao.Text)

                    Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 14)

                    Me.LocParametrosTCE.FieldByName("cdTipoMovimento").Value = Val(Me.MskcdAdmissao.Text)

                    ' A False from the trigger undoes the whole save. Exit Sub still runs Finally.
                    If Not Me.locFactoryTriggerTCE.Gravar(False, Me.LocParametrosTCE) Then
                        SULibrary.modSUSQL.supRollback()
                        Exit Sub
                    End If

                    SULibrary.modSUSQL.supCommitTrans()
                Catch e As Exception
                    SULibrary.modSUSQL.supRollback()
                    Throw
                End Try

                ' Skipped when validation exits early, so the user keeps the typed data and can
                ' correct it.
                Call sbbButtonBar_Limpa()

            Catch e As Exception
                modRotinas.supTrataErro(Err(), Nothing)
            Finally
                If Not snpGrava Is Nothing Then snpGrava.Close()
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Prints every TipoAdmissao row ordered by code, one detail line per row. The form is cleared
    ''' before and after printing. An empty table only shows a message. The report header joins the
    ''' company name and the reference date formatted mm/yyyy between &lt;@ and @&gt; markers. The
    ''' loop checks the cancel flag before each row.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Try

            'Limpa Form
            SULibrary.modSULIB.supLimpaForm((Me.Form))


            ' The result goes into the snpRelatorio field because the call passes it as the
            ' recordset argument.
            If Not SULibrary.modSUSQL.supCreateRecordset("Select * from TipoAdmissao order by cdAdmissao", 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.INT_RS_SNAPSHOT, SULibrary.modSUSQL.glbPlataforma, snpRelatorio) Then

                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Volta MousePointer
                Exit Sub
            End If

            ' The empty check runs before supInicializaRelatorio, so an empty table never starts a
            ' report.
            If snpRelatorio.EOF Then

                SULibrary.modSULIB.supSMsgBox("Tabela Vazia!", MsgBoxStyle.Exclamation)
                snpRelatorio.Close()
                Exit Sub
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass


            'Inicializa Relatório
            If Not SULibrary.modSUPRINT.supInicializaRelatorio(12, "<@" & modComum.glbNomeEmpresa & "@>" & "<@" & VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                snpRelatorio.Close()
                Exit Sub
            End If

            ' Each pass fills eleven columns. Odd columns hold the code, description, RAIS, CAGED,
            ' FGTS and TCE values, and even columns hold a single-space spacer.
            Do While Not snpRelatorio.EOF

                'Sai do Loop quando cancelado
                If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit Do 'Sai do Loop

                'Monta 1a. linha do Detalhe
                SULibrary.modSUPRINT.glbColunas(1).dsTexto = snpRelatorio("cdAdmissao").Value
                ' The spacer columns keep the data columns apart in the printed line.
                SULibrary.modSUPRINT.glbColunas(2).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(3).dsTexto = snpRelatorio("DsAdmissao").Value
                SULibrary.modSUPRINT.glbColunas(4).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(5).dsTexto = snpRelatorio("cdAdmissaoRais").Value
                SULibrary.modSUPRINT.glbColunas(6).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(7).dsTexto = snpRelatorio("cdAdmissaoCaged").Value
                SULibrary.modSUPRINT.glbColunas(8).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(9).dsTexto = snpRelatorio("CdMovimentacaoFGTS").Value
                SULibrary.modSUPRINT.glbColunas(10).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(11).dsTexto = snpRelatorio("CdAdmissaoTCE").Value

                'Imprime Linha Detalhe
                SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()

                ' Without MoveNext the loop would print the same row until it was cancelled.
                snpRelatorio.MoveNext()

            Loop

            ' Reached both when the loop ends and after a cancel, so the recordset is always
            ' closed before the report is finalized.
            snpRelatorio.Close()

            'Finaliza Relatorio
            SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)

            'Limpa Form
            SULibrary.modSULIB.supLimpaForm((Me.Form))


        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen for a new entry. Saving and deleting stay disabled until a record is read.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            'Habilita Menus
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            ' Limpa_Form re-enables the code field and clears the trigger's fields.
            Limpa_Form()

            'Proximo Codigo
            Me.MskcdAdmissao.Text = CStr(modGPLIB.fugBuscaProximoCodigo(SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, "TIPOADMISSAO", "CDADMISSAO", ""))
            SULibrary.modSULIB.supVoltaCampo((Me.MskcdAdmissao))
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the lowest code. TOP 1 with ascending order returns one row, so EOF means the table is
    ''' empty.
    ''' </summary>
    Public Sub cmdPrimeiroAdmisRais_Click()
        Try
            Me.cmdPrimeiroAdmisRais.Enabled = False
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM TipoAdmissao ORDER BY CdAdmissao", 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.INT_RS_SNAPSHOT, SULibrary.modSUSQL.glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Seta Mouse
                Exit Sub
            End If

            'Se for o Primeiro...Fim
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSUSQL.glbSnapShot.Close()
                SULibrary.modSULIB.supVoltaCampo((Me.MskcdAdmissao))
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Seta Mouse
                Me.cmdPrimeiroAdmisRais.Enabled = True
                Exit Sub
            End If

            Me.MskcdAdmissao.Text = CStr(SULibrary.modSUSQL.glbSnapShot("cdAdmissao").Value)
            Me.txtdsAdmissao.Text = SULibrary.modSUSQL.glbSnapShot("DsAdmissao").Value
            Me.mskCdAdmissaoRais.Text = CStr(SULibrary.modSUSQL.glbSnapShot("cdAdmissaoRais").Value)
            Me.mskCdAdmissaoCaged.Text = CStr(SULibrary.modSUSQL.glbSnapShot("cdAdmissaoCaged").Value)
            ' A Null TCE code is shown as empty text, which Grava later stores as 0 through Val.
            Me.MskCdAdmissaoTCE.Text = If(modRotinas.IsNull(SULibrary.modSUSQL.glbSnapShot("CdAdmissaoTCE").Value), "", SULibrary.modSUSQL.glbSnapShot("CdAdmissaoTCE").Value)
            Me.txtCdmovimentacaofgts.Text = CStr(SULibrary.modSUSQL.glbSnapShot("CdMovimentacaoFGTS").Value)

            Me.cboCdTpAdmissao_eSocial.ListIndex = -1
            Me.glfClsSocialValida.DefinirComboBoxIndexPorItemData(Me.cboCdTpAdmissao_eSocial, SULibrary.modSUSQL.glbSnapShot("cdTpAdmissao_eSocial").Value)

            'Habilita Menus
            Me.sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao((Me.Form), False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao((Me.Form), False, False) 'HabilitaGravacao
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True

            ' Locks the key, as in the other loads, so a later UPDATE targets this row.
            Me.MskcdAdmissao.Enabled = False
            SULibrary.modSULIB.supVoltaCampo((Me.txtdsAdmissao))
            Me.cmdPrimeiroAdmisRais.Enabled = True
            SULibrary.modSUSQL.glbSnapShot.Close()

            'Flag Para saber se e inclusao ou alteracao
            LocInIncluir = 0

            Me.LocParametrosTCE.FieldByName("cdTipoMovimento").Value = Val(Me.MskcdAdmissao.Text)
            Me.locFactoryTriggerTCE.Ler(Me.LocParametrosTCE)

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Volta MousePointer
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the next higher code with TOP 1 and ascending order. Example: current 5 with rows 3, 5
    ''' and 9 gives 9. An empty code field becomes 0 through Val.
    ''' </summary>
    Public Sub cmdProximoAdmisRais_Click()
        Try
            Me.cmdProximoAdmisRais.Enabled = False
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM TipoAdmissao WHERE CdAdmissao > " & CInt(Val(Me.MskcdAdmissao.Text)) & " ORDER BY CdAdmissao ", 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.INT_RS_SNAPSHOT, SULibrary.modSUSQL.glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Seta Mouse
                Exit Sub
            End If

            'Se for o Ultimo...Fim
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSUSQL.glbSnapShot.Close()
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Seta Mouse
                Me.cmdProximoAdmisRais.Enabled = True
                ' The focus choice is the same as in cmdAdmisRaisAnterior_Click: the code field if
                ' no record is loaded, else the description.
                If Me.MskcdAdmissao.Enabled = True Then
                    SULibrary.modSULIB.supVoltaCampo((Me.MskcdAdmissao))

                Else
                    SULibrary.modSULIB.supVoltaCampo((Me.txtdsAdmissao))

                End If
                Exit Sub
            End If

            Me.MskcdAdmissao.Text = CStr(SULibrary.modSUSQL.glbSnapShot("cdAdmissao").Value)
            Me.txtdsAdmissao.Text = SULibrary.modSUSQL.glbSnapShot("DsAdmissao").Value
            Me.mskCdAdmissaoRais.Text = CStr(SULibrary.modSUSQL.glbSnapShot("cdAdmissaoRais").Value)
            Me.mskCdAdmissaoCaged.Text = CStr(SULibrary.modSUSQL.glbSnapShot("cdAdmissaoCaged").Value)
            ' Null TCE is shown as empty text, the same way as in the other navigation handlers.
            Me.MskCdAdmissaoTCE.Text = If(modRotinas.IsNull(SULibrary.modSUSQL.glbSnapShot("CdAdmissaoTCE").Value), "", SULibrary.modSUSQL.glbSnapShot("CdAdmissaoTCE").Value)
            Me.txtCdmovimentacaofgts.Text = CStr(SULibrary.modSUSQL.glbSnapShot("CdMovimentacaoFGTS").Value)

            Me.cboCdTpAdmissao_eSocial.ListIndex = -1
            Me.glfClsSocialValida.DefinirComboBoxIndexPorItemData(Me.cboCdTpAdmissao_eSocial, SULibrary.modSUSQL.glbSnapShot("cdTpAdmissao_eSocial").Value)

            'Habilita Menus
            Me.sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao((Me.Form), False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao((Me.Form), False, False) 'HabilitaGravacao
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True

            Me.MskcdAdmissao.Enabled = False
            SULibrary.modSULIB.supVoltaCampo((Me.txtdsAdmissao))
            Me.cmdProximoAdmisRais.Enabled = True
            'Flag Para saber se e inclusao ou alteracao
            LocInIncluir = 0

            SULibrary.modSUSQL.glbSnapShot.Close()

            Me.LocParametrosTCE.FieldByName("cdTipoMovimento").Value = Val(Me.MskcdAdmissao.Text)
            Me.locFactoryTriggerTCE.Ler(Me.LocParametrosTCE)

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Volta MousePointer
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the highest code with TOP 1 and descending order. EOF means the table is empty.
    ''' </summary>
    Public Sub cmdUltimoAdmisRais_Click()
        Try
            Me.cmdUltimoAdmisRais.Enabled = False
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM TipoAdmissao ORDER BY CdAdmissao DESC", 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.INT_RS_SNAPSHOT, SULibrary.modSUSQL.glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Seta Mouse
                Exit Sub
            End If

            'Se for o Ultimo...Fim
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                SULibrary.modSUSQL.glbSnapShot.Close()
                SULibrary.modSULIB.supVoltaCampo((Me.MskcdAdmissao))

                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Seta Mouse
                Me.cmdUltimoAdmisRais.Enabled = True
                Exit Sub
            End If

            ' Copies the columns in the same way as cmdPrimeiroAdmisRais_Click, including the Null
            ' handling for TCE.
            Me.MskcdAdmissao.Text = CStr(SULibrary.modSUSQL.glbSnapShot("cdAdmissao").Value)
            Me.txtdsAdmissao.Text = SULibrary.modSUSQL.glbSnapShot("DsAdmissao").Value
            Me.mskCdAdmissaoRais.Text = CStr(SULibrary.modSUSQL.glbSnapShot("cdAdmissaoRais").Value)
            Me.mskCdAdmissaoCaged.Text = CStr(SULibrary.modSUSQL.glbSnapShot("cdAdmissaoCaged").Value)
            Me.MskCdAdmissaoTCE.Text = If(modRotinas.IsNull(SULibrary.modSUSQL.glbSnapShot("CdAdmissaoTCE").Value), "", SULibrary.modSUSQL.glbSnapShot("CdAdmissaoTCE").Value)
            Me.txtCdmovimentacaofgts.Text = CStr(SULibrary.modSUSQL.glbSnapShot("CdMovimentacaoFGTS").Value)

            Me.cboCdTpAdmissao_eSocial.ListIndex = -1
            Me.glfClsSocialValida.DefinirComboBoxIndexPorItemData(Me.cboCdTpAdmissao_eSocial, SULibrary.modSUSQL.glbSnapShot("cdTpAdmissao_eSocial").Value)

            'Habilita Menus
            Me.sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao((Me.Form), False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao((Me.Form), False, False) 'HabilitaGravacao
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True

            Me.MskcdAdmissao.Enabled = False
            SULibrary.modSULIB.supVoltaCampo((Me.txtdsAdmissao))
            Me.cmdUltimoAdmisRais.Enabled = True
            SULibrary.modSUSQL.glbSnapShot.Close()
            'Flag Para saber se e inclusao ou alteracao
            LocInIncluir = 0

            Me.LocParametrosTCE.FieldByName("cdTipoMovimento").Value = Val(Me.MskcdAdmissao.Text)
            Me.locFactoryTriggerTCE.Ler(Me.LocParametrosTCE)

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Volta MousePointer
        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. Form_Initialize creates the trigger and the container before Init is
    ''' called on the trigger. The eSocial helper and its combo items exist before Limpa_Form resets
    ''' the combo. The trigger exists before Limpa_Form calls its LimparForm.
    ''' </summary>
    Public Sub Form_Load()
        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            Me.Form_Initialize()
            Me.locFactoryTriggerTCE.Init(Me.Form)
            Me.glfClsSocialValida = New clseSocialValida
            ' Loads the combo items under the "tpAdmissao" key, with an empty third argument.
            Me.glfClsSocialValida.CarregaItensCombo(Me.cboCdTpAdmissao_eSocial, "tpAdmissao", "")

            Limpa_Form()

            'Proximo Codigo
            Me.MskcdAdmissao.Text = CStr(modGPLIB.fugBuscaProximoCodigo(SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, "TIPOADMISSAO", "CDADMISSAO", ""))

            ' Form-wide default properties are applied after the controls are filled.
            modGPLIB.ajustaPropriedadesPadrao(Me.Form)

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row for the typed code. It first assumes an update (0) and locks the code field.
    ''' If the code has no row, LocInIncluir becomes -1 so Grava inserts, and Exclui keeps its
    ''' previous state. If a row exists, its columns fill the controls, deleting is enabled and the
    ''' trigger reads the same code. On a query failure it returns with the flag at 0.
    ''' </summary>
    Private Sub Leitura()
        'Flag Para saber se e inclusao ou alteracao
        LocInIncluir = 0

        'Habilita Menus
        Me.sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao((Me.Form), False, False)

        Me.MskcdAdmissao.Enabled = False

        ' CInt(Val(...)) turns the masked text into a number. Example: "007" becomes 7.
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM TipoAdmissao WHERE CdAdmissao = " & CInt(Val(Me.MskcdAdmissao.Text)), 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.INT_RS_SNAPSHOT, SULibrary.modSUSQL.glbPlataforma) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'Seta Mouse

            Exit Sub
        End If

        ' No row means a new code. The other fields keep what the user typed.
        If SULibrary.modSUSQL.glbSnapShot.EOF Then
            'Flag Para saber se e inclusao ou alteracao
            LocInIncluir = -1
            SULibrary.modSUSQL.glbSnapShot.Close()
            Exit Sub
        End If

        Me.txtdsAdmissao.Text = SULibrary.modSUSQL.glbSnapShot("DsAdmissao").Value
        Me.mskCdAdmissaoRais.Text = SULibrary.modSUSQL.glbSnapShot("cdAdmissaoRais").Value
        Me.mskCdAdmissaoCaged.Text = SULibrary.modSUSQL.glbSnapShot("cdAdmissaoCaged").Value
        Me.txtCdmovimentacaofgts.Text = SULibrary.modSUSQL.glbSnapShot("CdMovimentacaoFGTS").Value

        ' A Null TCE code becomes empty text here, the same as in the navigation handlers.
        Me.MskCdAdmissaoTCE.Text = If(modRotinas.IsNull(SULibrary.modSUSQL.glbSnapShot("CdAdmissaoTCE").Value), "", SULibrary.modSUSQL.glbSnapShot("CdAdmissaoTCE").Value)
        Me.glfClsSocialValida.DefinirComboBoxIndexPorItemData(Me.cboCdTpAdmissao_eSocial, SULibrary.modSUSQL.glbSnapShot("cdTpAdmissao_eSocial").Value)

        'Habilita Menus
        Me.sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao((Me.Form), False, False)

        Me.LocParametrosTCE.FieldByName("cdTipoMovimento").Value = Val(Me.MskcdAdmissao.Text)
        Me.locFactoryTriggerTCE.Ler(Me.LocParametrosTCE)

        ' Closed after the trigger call, because the fields were already copied.
        SULibrary.modSUSQL.glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Empties every input, deselects the combo, disables saving and deleting, and unlocks the code
    ''' field so a new code can be typed. The trigger's own fields are cleared too. Errors are
    ''' reported here instead of reaching the caller.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            Me.MskcdAdmissao.Text = ""
            Me.txtdsAdmissao.Text = ""
            Me.mskCdAdmissaoRais.Text = ""
            Me.mskCdAdmissaoCaged.Text = ""
            Me.MskCdAdmissaoTCE.Text = ""
            Me.txtCdmovimentacaofgts.Text = ""
            Me.cboCdTpAdmissao_eSocial.ListIndex = -1

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            'Habilita Menus
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            Me.MskcdAdmissao.Enabled = True
            Me.locFactoryTriggerTCE.LimparForm()

        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' When the code field loses focus, the typed code is looked up. Leaving toward a navigation
    ''' button or the button bar skips the read, so those actions run on their own without Leitura
    ''' loading or locking a row first.
    ''' </summary>
    Public Sub MskCdAdmissao_Leave()
        Try
            If Me.Form.ActiveControl6 Is Me.cmdPrimeiroAdmisRais Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.cmdAdmisRaisAnterior Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.cmdProximoAdmisRais Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.cmdUltimoAdmisRais Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is Me.sbbButtonBar Then
                Exit Sub
            End If

            ' Only a code that passes validation and is filled reaches Leitura.
            If Not SULibrary.modSULIB.supValidaCampo((Me.MskcdAdmissao)) Then
                Exit Sub
            End If

            If Not SULibrary.modSULIB.supCampoPreenchido((Me.MskcdAdmissao)) Then Exit Sub

            'Pesquisa
            Call Leitura()

        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The CAGED code is validated when focus leaves, and the field is then passed to
    ''' supCampoPreenchido. Its result is not used here.
    ''' </summary>
    Public Sub MskCdAdmissaoCaged_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo((Me.mskCdAdmissaoCaged)) Then
                Exit Sub
            End If

            'Se Tamanho <> Mascara Zerar Mascara
            SULibrary.modSULIB.supCampoPreenchido((Me.mskCdAdmissaoCaged))

        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The RAIS code is validated when focus leaves, and the field is then passed to
    ''' supCampoPreenchido. Its result is not used here.
    ''' </summary>
    Public Sub MskCdAdmissaoRais_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo((Me.mskCdAdmissaoRais)) Then
                Exit Sub
            End If

            'Se Tamanho <> Mascara Zerar Mascara
            SULibrary.modSULIB.supCampoPreenchido((Me.mskCdAdmissaoRais))

        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' TCE is only validated and never required, which matches Grava's use of Val, where empty
    ''' becomes 0.
    ''' </summary>
    Public Sub MskCdAdmissaoTCE_Leave()
        Try
            SULibrary.modSULIB.supValidaCampo((Me.MskCdAdmissaoTCE))

        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The FGTS code is validated when focus leaves, and the field is then passed to
    ''' supCampoPreenchido, the same way as the other required fields.
    ''' </summary>
    Public Sub TxtCdMovimentacaoFgts_Leave()
        Try
            If Not SULibrary.modSULIB.supValidaCampo((Me.txtCdmovimentacaofgts)) Then
                Exit Sub
            End If

            'Se Tamanho <> Mascara Zerar Mascara
            SULibrary.modSULIB.supCampoPreenchido((Me.txtCdmovimentacaofgts))

        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub txtdsAdmissao_Leave()
        Try
            ' The description is converted through modComum.Converte_Texto before validation, so
            ' validation and the later save see the converted text.
            Me.txtdsAdmissao.Text = modComum.Converte_Texto(txtdsAdmissao.Text)

            If Not SULibrary.modSULIB.supValidaCampo((Me.txtdsAdmissao)) Then
                Exit Sub
            End If

            'Se Tamanho <> Mascara Zerar Mascara
            SULibrary.modSULIB.supCampoPreenchido((Me.txtdsAdmissao))

        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This handler has no Try block, so unlike the other Leave handlers an exception goes to the
    ''' caller.
    ''' </summary>
    Public Sub cboCdTpAdmissao_eSocial_Leave()
        If SULibrary.modSULIB.supValidaCampo((Me.cboCdTpAdmissao_eSocial)) Then
            SULibrary.modSULIB.supCampoPreenchido((Me.cboCdTpAdmissao_eSocial))
        End If
    End Sub

    ''' <summary>
    ''' Builds the state the other handlers depend on. The trigger is created first, then one row is
    ''' inserted into the container and two numeric fields are added. Later
    ''' FieldByName("cdTipoMovimento") calls need this field to exist.
    ''' </summary>
    Private Sub Form_Initialize()
        Try
            Me.FactoryTriggerTCE_Initialize()

            LocParametrosTCE.Insert()
            LocParametrosTCE.AddField("cdTipoMovimento", SULibrary.enuContainerDataType.TYPE_NUMERIC)
            LocParametrosTCE.AddField("Form_Height", SULibrary.enuContainerDataType.TYPE_NUMERIC)

        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the TCE implementation by the company's state code: "SC" gets
    ''' clsTriggerFENRETECTipoAdmissao, and any other value gets TriggerTCE. Other methods call
    ''' locFactoryTriggerTCE without a Nothing check, so this must run before them.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()
        Try
            Dim strUF As String = modGPLIB.RetornaSiglaUFEmpresa()

            If strUF = "SC" Then
                locFactoryTriggerTCE = New clsTriggerFENRETECTipoAdmissao()
            Else
                locFactoryTriggerTCE = New TriggerTCE()
            End If

        Catch e As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Passes the form to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Control interfaces exposed WithEvents. The handlers above read and write them through Me.
    ''' </summary>
    Public WithEvents cmdAdmisRaisAnterior As SUControls.ISUCommandButton

    Public WithEvents MskcdAdmissao As SUControls.ISUMask

    Public WithEvents txtdsAdmissao As SUControls.ISUMask

    Public WithEvents mskCdAdmissaoRais As SUControls.ISUMask

    Public WithEvents mskCdAdmissaoCaged As SUControls.ISUMask

    Public WithEvents MskCdAdmissaoTCE As SUControls.ISUMask

    Public WithEvents txtCdmovimentacaofgts As SUControls.ISUMask

    Public WithEvents cboCdTpAdmissao_eSocial As SUControls.ISUComboBox

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents cmdPrimeiroAdmisRais As SUControls.ISUCommandButton

    Public WithEvents cmdProximoAdmisRais As SUControls.ISUCommandButton

    Public WithEvents cmdUltimoAdmisRais As SUControls.ISUCommandButton
End Class
