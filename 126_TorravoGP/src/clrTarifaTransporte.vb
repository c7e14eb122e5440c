' Controller for a form that keeps transport fares in the LinhaPeriodo table, per reference month
' and, when the installation asks for it, per lotação. Each fare row is keyed by transport
' company, line and period code, and carries a fare value and a monthly flag. The grid TgrTarifa
' is virtual: TgrTarifa_Fetch reads cells from glfTarifa, and TgrTarifa_CellValidate writes them
' back after looking up names. Slot 0 of the array is not a row, so an array index equals a grid
' row. CarregaGrid fills glfTarifa and a parallel snapshot, glfArrayAnterior, from the database.
' sbbButtonBar_Grava compares the two to write audit logs, then deletes and reinserts the month's
' rows inside one transaction. Most queries depend on the shared fields glfTeste (lotação code, or
' a single space) and glfDtRef (first day of the month, written day first), so both must be set
' before any lookup runs.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Public Class clrTarifaTransporte
    Inherits SUControlador

    ''' <summary>
    ''' Installation setting read in Form_Load. Zero means fares are kept without lotação and the
    ''' lotação box is hidden. Any other value turns lotação mode on, and it is also the NrNivel a
    ''' lotação must have to be accepted.
    ''' </summary>
    Private glfInQuebraVale As Short
    ''' <summary>
    ''' Edit mask of lotação codes for the main organogram, used to format, complete and strip the
    ''' text box value. It stays empty when glfInQuebraVale is zero.
    ''' </summary>
    Private glfMascara As String = ""
    ''' <summary>
    ''' Lotação code returned by AcessaLotacao while printing; only the report reads it.
    ''' </summary>
    Private glfCdLotacao As String = ""
    Private glfRetorno As Short
    ''' <summary>
    ''' Reference date as a day-first string, normally "01/" plus the mask's month/year. Several
    ''' methods reassign it as a side effect: LePeriodo resets it to the mask month, CarregaGrid
    ''' points it at an earlier month while copying, and the report overwrites it with each printed
    ''' month.
    ''' </summary>
    Private glfDtRef As String = ""
    ''' <summary>
    ''' Lotação code without mask, or a single space when glfInQuebraVale is zero. It is the
    ''' CdLotacao value used by the company and line lookups and by the load, save and delete
    ''' queries, so companies and lines are resolved per lotação.
    ''' </summary>
    Private glfTeste As String = ""
    ''' <summary>
    ''' Organogram code of the first Empresa row, set in Form_Load only in lotação mode; 0 when no
    ''' Empresa row exists.
    ''' </summary>
    Private glfCdOrganograma As Short
    ''' <summary>
    ''' Last lotação printed by the report, compared with each record to detect a lotação break.
    ''' </summary>
    Private glfLotacao2 As String = ""
    ''' <summary>
    ''' Lotação name left by AcessaLotacao for the report line.
    ''' </summary>
    Private glfNaLotacao As String = ""
    Private glfDescricaoLog As String = ""
    ''' <summary>
    ''' True when CarregaGrid finds the loaded month's calculation closed; TgrTarifa_RowDelete then
    ''' refuses to remove rows.
    ''' </summary>
    Private glfInCalculoFechado As Object
    ''' <summary>
    ''' Grid rows: campo1 company code, campo2 company name, campo3 line code, campo4 line name,
    ''' campo5 period code, campo6 period dates text, campo7 fare as 0.00 text, campo8 monthly flag
    ''' -1 or 0. After a load, the last slot is an empty input row.
    ''' </summary>
    Private glfTarifa() As typQualquer
    ''' <summary>
    ''' Copy of the rows as CarregaGrid loaded them; the grid handlers do not edit it.
    ''' sbbButtonBar_Grava uses it to tell new, changed and removed rows apart, and
    ''' sbbButtonBar_Exclui uses it to log what it deletes.
    ''' </summary>
    Private glfArrayAnterior() As typQualquer

    ''' <summary>
    ''' CarregaGrid iterates snpLinhaPeriodo while calling lookups that reopen snpEmpresaTransporte,
    ''' snpLinhaTransporte and snpPeriodoTransporte, which is why each lookup has its own field.
    ''' </summary>
    Private snpEmpresaTransporte As DAORecordset
    Private snpLinhaTransporte As DAORecordset
    Private snpPeriodoTransporte As DAORecordset
    Private snpLinhaPeriodo As DAORecordset
    Private snpInstalacaoGeral As DAORecordset
    Private snpEmpresa As DAORecordset

    ''' <summary>
    ''' The mask's Text holds the month as mmyyyy; its FormattedText is prefixed with 01/ throughout
    ''' the class to build a date, so it carries month/year.
    ''' </summary>
    Public WithEvents mskDtRefPeriodo As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txtCdLotacao As ISUMask
    Public WithEvents TgrTarifa As ISUGrid
    Public WithEvents cmdPeriodoAnterior As ISUCommandButton
    Public WithEvents cmdPrimeiroPeriodo As ISUCommandButton
    Public WithEvents cmdProximoPeriodo As ISUCommandButton
    Public WithEvents cmdUltimoPeriodo As ISUCommandButton

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Looks up the lotação in glfTeste within glfCdOrganograma for the report, keeping its name in
    ''' glfNaLotacao and returning its code. When the query cannot be opened it returns empty text.
    ''' When no row matches it returns the function's default Nothing, which VB string comparison
    ''' treats as empty.
    ''' </summary>
    Private Function AcessaLotacao() As String
        Dim snp As DAORecordset

        If Not supCreateRecordset("SELECT * 
            FROM Lotacao 
            WHERE cdOrganograma = " & glfCdOrganograma & " 
                AND cdLotacao = '" & Replace(glfTeste, "'", "''") & "'",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
            snp) Then
            AcessaLotacao = ""
        Else
            With snp
                Try
                    If Not .EOF Then
                        glfNaLotacao = !NmLotacao.Value
                        AcessaLotacao = !CdLotacao.Value
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If
    End Function

    ''' <summary>
    ''' Loads the fares of the mask month for the current lotação into glfTarifa and
    ''' glfArrayAnterior, then sets the button state. When the month has no rows but other months
    ''' do, it offers to copy the most recent earlier month. It does so by pointing glfDtRef at that
    ''' month and jumping back to l01, so the same loop reads the earlier rows. Because the snapshot
    ''' is filled from those copied rows too, a later save writes them under the mask month without
    ''' INC log entries.
    ''' </summary>
    Private Sub CarregaGrid()

        Dim lnkSQL As String
        ' Day-first first-of-month date: for example, mask 03/yyyy gives 01/03/yyyy. Format6 later
        ' turns it into mm/dd/yyyy for the SQL.
        glfDtRef = "01/" + mskDtRefPeriodo.FormattedText

        ' Save starts enabled per permission. It can be disabled below when a row lacks a
        ' registered line or period, or when the month's calculation is closed.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        ' The month is locked while its rows are on screen; Limpa_Form and the empty-delete path
        ' unlock it.
        mskDtRefPeriodo.Enabled = False

        ' A nonzero installation setting means lotação mode, so the unmasked box value is the
        ' lotação; otherwise a single space stands for "no lotação" in every key.
        If glfInQuebraVale Then
            glfTeste = supTiraMascara(txtCdLotacao.Text, glfRetorno)
        Else
            glfTeste = Space(1)
        End If

' Restart point of the copy path: both arrays and the grid are emptied before the rows are read
' again.
l01:    ReDim glfTarifa(0)
        ReDim glfArrayAnterior(0)
        TgrTarifa.Rows = 0

        ' Ordering by company, line and period keeps the grid grouped the same way as the report.
        lnkSQL = "SELECT * 
            FROM LinhaPeriodo 
            WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "' 
                AND DtRefPeriodo = '" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "' 
            ORDER BY CdEmpresaTransp, CdLinhaTransp, CdPeriodoTransp"
        If Not supCreateRecordset(lnkSQL, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
                              snpLinhaPeriodo) Then Exit Sub

        With snpLinhaPeriodo
            If Not .EOF Then  'monta tabela da competencia.
                Do While Not .EOF
                    ' Any existing row for the month makes Delete available, subject to
                    ' permission.
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

                    ' Both arrays grow together, so a row's index in glfTarifa matches its index
                    ' in glfArrayAnterior.
                    ReDim Preserve glfTarifa(0 To UBound6(glfTarifa, 1) + 1)
                    ReDim Preserve glfArrayAnterior(0 To UBound6(glfArrayAnterior, 1) + 1)

                    glfTarifa(UBound6(glfTarifa, 1)).campo1 = !CdEmpresaTransp.Value
                    ' Names are resolved through glfTeste, so a company or line not registered for
                    ' this lotação comes back empty.
                    glfTarifa(UBound6(glfTarifa, 1)).campo2 = LeituraEmpresaTransp(!CdEmpresaTransp.Value)

                    glfTarifa(UBound6(glfTarifa, 1)).campo3 = !CdLinhaTransp.Value
                    glfTarifa(UBound6(glfTarifa, 1)).campo4 = leituraLinha(!CdEmpresaTransp.Value, !CdLinhaTransp.Value)

                    glfTarifa(UBound6(glfTarifa, 1)).campo5 = !CdPeriodoTransp.Value
                    ' LePeriodo looks the period up in the mask month, not in glfDtRef, and resets
                    ' glfDtRef to the mask month. On the copy path the period dates shown
                    ' therefore belong to the current month, while the already-open recordset
                    ' keeps reading the earlier month.
                    glfTarifa(UBound6(glfTarifa, 1)).campo6 = LePeriodo(!CdPeriodoTransp.Value)

                    glfTarifa(UBound6(glfTarifa, 1)).campo7 = Format6(!VlTarifa.Value, "0.00", 0, 0)
                    ' A null monthly flag loads as 0; otherwise only the text -1 maps to -1, and
                    ' anything else maps to 0.
                    If IsNull(!inTarifaMensal.Value) Then
                        glfTarifa(UBound6(glfTarifa, 1)).campo8 = "0"
                    Else
                        glfTarifa(UBound6(glfTarifa, 1)).campo8 = If(!inTarifaMensal.Value = "-1", -1, 0)
                    End If

                    ' Field-by-field copy into the snapshot, so later edits to glfTarifa leave the
                    ' loaded values as they were for the comparison in sbbButtonBar_Grava.
                    glfArrayAnterior(UBound6(glfTarifa, 1)).campo1 = glfTarifa(UBound6(glfTarifa, 1)).campo1
                    glfArrayAnterior(UBound6(glfTarifa, 1)).campo2 = glfTarifa(UBound6(glfTarifa, 1)).campo2

                    glfArrayAnterior(UBound6(glfTarifa, 1)).campo3 = glfTarifa(UBound6(glfTarifa, 1)).campo3
                    glfArrayAnterior(UBound6(glfTarifa, 1)).campo4 = glfTarifa(UBound6(glfTarifa, 1)).campo4

                    glfArrayAnterior(UBound6(glfTarifa, 1)).campo5 = glfTarifa(UBound6(glfTarifa, 1)).campo5
                    glfArrayAnterior(UBound6(glfTarifa, 1)).campo6 = glfTarifa(UBound6(glfTarifa, 1)).campo6

                    glfArrayAnterior(UBound6(glfTarifa, 1)).campo7 = glfTarifa(UBound6(glfTarifa, 1)).campo7
                    glfArrayAnterior(UBound6(glfTarifa, 1)).campo8 = glfTarifa(UBound6(glfTarifa, 1)).campo8

                    glfArrayAnterior(UBound6(glfTarifa, 1)).campo9 = glfTarifa(UBound6(glfTarifa, 1)).campo9

                    ' The grid row count equals the highest index because slot 0 is not a row.
                    TgrTarifa.Rows = UBound6(glfTarifa, 1)
                    TgrTarifa.RowIndex = UBound6(glfTarifa, 1)

                    ' A line or period missing from the registers is shown as question marks and
                    ' disables save and delete here, with one message per affected row. The
                    ' closing checks at the end may enable the buttons again when the month is not
                    ' after glbDtRef.
                    If glfTarifa(UBound6(glfTarifa, 1)).campo4 = "" Then
                        glfTarifa(UBound6(glfTarifa, 1)).campo4 = "????????????????????"
                        supSMsgBox("Falta cadastrar a Linha.", vbInformation)
                        sbbButtonBar.Buttons("Grava").Enabled = False

                        sbbButtonBar.Buttons("Exclui").Enabled = False
                    End If

                    If glfTarifa(UBound6(glfTarifa, 1)).campo6 = "" Then
                        glfTarifa(UBound6(glfTarifa, 1)).campo6 = "????????????????????"
                        supSMsgBox("Falta cadastrar o Período para a Data de Referência.", vbInformation)
                        sbbButtonBar.Buttons("Grava").Enabled = False

                        sbbButtonBar.Buttons("Exclui").Enabled = False
                    End If

                    .MoveNext()
                Loop
                TgrTarifa.Refresh(0)
            Else  'pesquisa a competencia anterior e compara com a atual, caso existam novos periódos não constantes da competencia anterior (PeriodoTransporte), isso deve ser informado antes de serem transcritos para tabela de períodos.
                ' Any row of another month for this lotação is enough to offer the copy. The
                ' result is read from glbSnapShot because no recordset variable is passed.
                lnkSQL = "Select * from LinhaPeriodo where CdLotacao = '" & Replace(glfTeste, "'", "''") & "' and DtRefPeriodo <> #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# order by CdEmpresaTransp, CdLinhaTransp, CdPeriodoTransp"
                If Not supCreateRecordset(lnkSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma) Then Exit Sub

                If Not glbSnapShot.EOF Then
                    ' 6 is the vbYes answer.
                    If supFMsgBox("Deseja copiar os valores do mês anterior ?", vbYesNo + vbQuestion, 0) = 6 Then
                        ' Picks the latest month before the current one that has rows for this
                        ' lotação.
                        lnkSQL = "select distinct top 1 DtRefPeriodo from LinhaPeriodo where "
                        lnkSQL = lnkSQL & " CdLotacao = '" & Replace(glfTeste, "'", "''") & "' and DtRefPeriodo < #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "#"
                        lnkSQL = lnkSQL & " ORDER by DtRefPeriodo desc"
                        supCreateRecordset(lnkSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma)
                        If glbSnapShot.EOF Then GoTo l99
                        ' glfDtRef now holds the earlier month, which the query after l01 reads.
                        glfDtRef = Format6(glbSnapShot("DtRefPeriodo").Value, "dd/mm/yyyy", 0, 0)

                        ' The copy proceeds only if the current month has at least one
                        ' PeriodoTransporte row whose period code appears in the earlier month's
                        ' LinhaPeriodo rows of any lotação.
                        lnkSQL = "Select top 1 * from PeriodoTransporte where DtRefPeriodo = #" & Format6("01/" & mskDtRefPeriodo.FormattedText, "mm/dd/yyyy", 0, 0) & "# "
                        lnkSQL = lnkSQL & " and CdPeriodoTransp in ( "
                        lnkSQL = lnkSQL & " select distinct CdPeriodoTransp FROM LinhaPeriodo WHERE DtRefPeriodo = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# )"
                        If Not supCreateRecordset(lnkSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma) Then Exit Sub

                        If glbSnapShot.EOF Then
                            supSMsgBox("A cópia dos valores do mês anterior não será efetuada, pois não existem períodos cadastrados na competência." & Format6("01/" & mskDtRefPeriodo.FormattedText, "mm/yyyy", 0, 0) & ".", vbExclamation)
                            GoTo l99
                        End If
                        ' Reloads from l01 with the earlier month in glfDtRef.
                        GoTo l01
                    End If
                End If
            End If
        End With

l99:    'chegou ao fim do carregamento.
        ' Appends the empty input row after the loaded rows, so even an empty month ends with one
        ' row to type in.
        IncluiNovaLinha()

        supTGPosicionaUltimaLinha(TgrTarifa)

        ' Restores glfDtRef to the mask month after the copy path changed it.
        glfDtRef = "01/" + mskDtRefPeriodo.FormattedText

        If glfInQuebraVale Then
            txtCdLotacao.Enabled = False
        End If
        glfInCalculoFechado = False
        ' The closed-calculation check runs only when the loaded month is not after the glbDtRef
        ' month. For later months the button states set above stay as they are.
        If CDate6(Format6("01/" & mskDtRefPeriodo.FormattedText, "yyyymm", 0, 0)) <= CDate6(Format6(glbDtRef, "yyyymm", 0, 0)) Then
            glfInCalculoFechado = False
            If VerificaDataMovimentoFolha(glfDtRef, "") Then
                ' The month counts as closed only when both VerificaDataMovimentoFolha and
                ' VerificaCalculoFechadoVT return true.
                If VerificaCalculoFechadoVT(True, "01/" + mskDtRefPeriodo.FormattedText, False) Then
                    glfInCalculoFechado = True
                End If
            End If

            If Not glfInCalculoFechado Then
                'verifica se a competencia esta fechada.
                If glfTarifa(1).campo1 = "" Then
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                Else
                    ' Buttons are recomputed from permissions here, which overrides the earlier
                    ' disabling for missing lines or periods.
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, True)

                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, True)
                End If
            Else
                ' a competencia ja foi calculada - depois que o cálculo foi realizado nenhuma alteração de tarifa pode ser realizada.
                sbbButtonBar.Buttons("Grava").Enabled = False

                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If
        End If
        snpLinhaPeriodo.Close()
    End Sub

    ''' <summary>
    ''' Opens the calendar on desktop, seeded with glfDtRef, and puts the chosen date's month into
    ''' the mask. It does not load the grid itself. A result that is not a date sends focus back to
    ''' the mask. The calendar exchanges its date and position through the glbdtCalendario,
    ''' glbTopCalendario and glbLeftCalendario globals.
    ''' </summary>
    Public Sub mskDtRefPeriodo_ButtonClick()

        Try
            glbdtCalendario = Format6(glfDtRef, "dd/mm/yyyy", 0, 0)

            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(Form).Top + CObj(mskDtRefPeriodo).Top + 1610
                glbLeftCalendario = CObj(Form).Left + CObj(mskDtRefPeriodo).Left + 10
                ' Show with 1 opens the calendar modally, so glbdtCalendario already holds the
                ' choice when the next line runs. Outside desktop, the seeded value is used as it
                ' is.
                GPForms.frmCalendario.Show(1, Nothing)
            End If

            If IsDate6(glbdtCalendario) Then
                mskDtRefPeriodo.Text = Format6(glbdtCalendario, "mmyyyy", 0, 0)
                glfDtRef = "01/" + mskDtRefPeriodo.FormattedText
                supVoltaCampo(TgrTarifa)
            Else
                supVoltaCampo(mskDtRefPeriodo)
            End If

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the generic lookup on Lotacao, limited to the main organogram and to lotações whose
    ''' NrNivel equals glfInQuebraVale, so only lotações at the installation's level can be picked.
    ''' The globals set below are the lookup's parameters, and glbItemSelect carries the chosen code
    ''' back.
    ''' </summary>
    Public Sub txtCdLotacao_ButtonClick()

        Try
            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '______________________________________________________________________
            '| Parametros Tabela de LOTAÇÃO.
            glbTituloConsulta = "Lotação"
            glbNomeTabela = "Lotacao"
            glbCampo = "[cdLotacao][nmLotacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "30 50"
            glbRetorno = "cdLotacao"
            glbSQL = "Select * from Lotacao where cdOrganograma = " & glfCdOrganograma & " and NrNivel = " & glfInQuebraVale & " order by CdLotacao"
            '| Nome do DataBase.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            '| Verifica o Retorno.
            If glbItemSelect <> "" Then
                ' The raw code is re-masked here; LeituraLotacao strips it again to validate it
                ' and fetch the name.
                txtCdLotacao.Text = supEditaMascara(glbItemSelect, glfMascara)

                LeituraLotacao()

                supVoltaCampo(mskDtRefPeriodo)
            Else
                supVoltaCampo(txtCdLotacao)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the whole month for the current lotação. It first reopens snpLinhaPeriodo to confirm
    ''' the month still has rows. It then logs each snapshot row, deletes dependent
    ''' MovimentoTransporte rows when any exist (after confirmation), deletes the LinhaPeriodo rows
    ''' and commits. The logged rows are those loaded into glfArrayAnterior, not the grid's edited
    ''' contents.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            LeLinhaPeriodo()

            With snpLinhaPeriodo
                Try
                    ' The Finally closes the recordset on both paths, including this early exit.
                    If .EOF Then
                        Call supSMsgBox("Registro não existe para exclusão.", vbExclamation)

                        ' Delete is turned off and the month unlocked so another month can be
                        ' chosen.
                        sbbButtonBar.Buttons("Exclui").Enabled = False

                        mskDtRefPeriodo.Enabled = True
                        Call supVoltaCampo(mskDtRefPeriodo)
                        Exit Sub
                    End If
                Finally
                    If snpLinhaPeriodo IsNot Nothing Then snpLinhaPeriodo.Close()
                End Try
            End With

            Dim lnkcont As Integer

            ' ProcuranoMovimento counts movements of the month whatever their DtRefDesconto, while
            ' ExcluiNoMovtoTodos removes only those with DtRefDesconto on or after glbDtRef.
            If ProcuranoMovimento() Then
                If supFMsgBox("Você está excluindo tarifas que estão no movimento transporte que foram calculadas, isso implica que você terá que refazer o cálculo do vale transporte novamente. Confirma a exclusão ?", _
                               vbYesNo + vbQuestion, 0) = vbNo Then
                    Call supVoltaCampo(TgrTarifa)
                    Exit Sub
                End If

                ' Authorization is asked after the confirmation and before the transaction opens,
                ' so refusing it leaves nothing to roll back.
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

                supBeginTrans()

                ' Starts at 1 because slot 0 is not a row. The log names the period by its dates
                ' text.
                For lnkcont = 1 To UBound6(glfArrayAnterior, 1)

                    glfDescricaoLog = "EXC Tarifa Vale Transp - Empresa:" _
                        & glfArrayAnterior(lnkcont).campo1 & " - " & glfArrayAnterior(lnkcont).campo2

                    glfDescricaoLog = glfDescricaoLog & " ;Linha:" _
                        & glfArrayAnterior(lnkcont).campo3 & " - " & glfArrayAnterior(lnkcont).campo4

                    glfDescricaoLog = glfDescricaoLog & " ;Periodo:" _
                        & glfArrayAnterior(lnkcont).campo6

                    glfDescricaoLog = glfDescricaoLog & " ;Vl Tarifa:" _
                        & Format6(glfArrayAnterior(lnkcont).campo7, "0.00", 0, 0)

                    Call supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                Next

                ' Movements go first, then the fares, all inside the transaction opened above.
                ' Each delete routine rolls that transaction back itself if its statement fails.
                ExcluiNoMovtoTodos()

                Exclui()
                ' The same call the save path makes after changing fares.
                Call DeletaFiltroResultadoCod(0, 0, 39)
                supCommitTrans()

                ' Clearing the form drops the deleted month from the grid; glfArrayAnterior keeps
                ' its content until the next load.
                Call supLimpaForm(Form)

            Else

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
                supBeginTrans()

                For lnkcont = 1 To UBound6(glfArrayAnterior, 1)

                    glfDescricaoLog = "EXC Tarifa Vale Transp - Empresa:" _
                        & glfArrayAnterior(lnkcont).campo1 & " - " & glfArrayAnterior(lnkcont).campo2

                    glfDescricaoLog = glfDescricaoLog & " ;Linha:" _
                        & glfArrayAnterior(lnkcont).campo3 & " - " & glfArrayAnterior(lnkcont).campo4

                    glfDescricaoLog = glfDescricaoLog & " ;Periodo:" _
                        & glfArrayAnterior(lnkcont).campo6

                    glfDescricaoLog = glfDescricaoLog & " ;Vl Tarifa:" _
                        & Format6(glfArrayAnterior(lnkcont).campo7, "0.00", 0, 0)

                    Call supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                Next

                Exclui()
                Call DeletaFiltroResultadoCod(0, 0, 39)
                supCommitTrans()

                Call supLimpaForm(Form)
            End If
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the screen and logs the differences between glfArrayAnterior and glfTarifa. It
    ''' then rewrites the month: movements not covered by the grid are deleted, then all
    ''' LinhaPeriodo rows of the month and lotação, and every grid row with a company code above
    ''' zero is inserted again. All writes run between supBeginTrans and supCommitTrans, and runtime
    ''' errors go to TrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim snp As DAORecordset

        ' Unstructured handling lets TrataErro retry the failing statement with Resume.
        On Error GoTo TrataErro

        Dim lnkcont, lnkcontAnterior, lnkSituacao As Short
        Dim lnkSQL As String

        If Not supValidaData(mskDtRefPeriodo, Nothing) Then
            supVoltaCampo(mskDtRefPeriodo)
            Exit Sub
        End If

        If Not supPermiteGravacao(Form, False, True) Then Exit Sub

        glfDtRef = "01/" + mskDtRefPeriodo.FormattedText

        If glfInQuebraVale Then
            If txtCdLotacao.Text = "" Then
                supSMsgBox("Falta informar a Lotação.", vbExclamation)
                supVoltaCampo(txtCdLotacao)
                Exit Sub
            End If

            ' LeituraLotacao fills the box's Description only when the lotação exists at the right
            ' level, so an empty Description is taken as invalid.
            LeituraLotacao()

            If txtCdLotacao.Description = "" Then
                supSMsgBox("Lotação inválida.", vbExclamation)
                supVoltaCampo(txtCdLotacao)
                Exit Sub
            End If
        End If

        ' UBound 0 means the array holds only slot 0, as after Limpa_Form; a load leaves at least
        ' the empty input row.
        If UBound6(glfTarifa, 1) = 0 Then
            supSMsgBox("Falta informar dados para inclusão.", vbExclamation)
            supVoltaCampo(TgrTarifa)
            Exit Sub
        End If

        ' Names are fetched again, so a company, line or period removed from the registers since
        ' loading stops the save before the transaction begins. Rows with no company code, such as
        ' the trailing input row, are skipped.
        For lnkcont = 1 To UBound6(glfTarifa, 1)
            If Val(glfTarifa(lnkcont).campo1) > 0 Then
                glfTarifa(lnkcont).campo2 = LeituraEmpresaTransp(Val(glfTarifa(lnkcont).campo1))

                If glfTarifa(lnkcont).campo2 = "" Then
                    supSMsgBox("Empresa não cadastrada.", vbExclamation)
                    supVoltaCampo(TgrTarifa)
                    Exit Sub
                End If

                glfTarifa(lnkcont).campo4 = leituraLinha(glfTarifa(lnkcont).campo1, glfTarifa(lnkcont).campo3)

                If glfTarifa(lnkcont).campo4 = "" Then
                    supSMsgBox("Linha não cadastrada.", vbExclamation)
                    supVoltaCampo(TgrTarifa)
                    Exit Sub
                End If

                glfTarifa(lnkcont).campo6 = LePeriodo(Val(glfTarifa(lnkcont).campo5))

                If glfTarifa(lnkcont).campo6 = "" Then
                    supSMsgBox("Período não cadastrado.", vbExclamation)
                    supVoltaCampo(TgrTarifa)
                    Exit Sub
                End If

            End If
        Next

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        '--------------------------------------------------------------------------------------
        'rotina que verifica se faltou alguma linha que existia no array anterior e que não está mais na competencia - isso deve gerar exclusão.
        lnkSituacao = 0
        For lnkcontAnterior = 1 To UBound6(glfArrayAnterior, 1)
            lnkSituacao = 3
            For lnkcont = 1 To UBound6(glfTarifa, 1)
                If glfArrayAnterior(lnkcontAnterior).campo1 = glfTarifa(lnkcont).campo1 And _
                   glfArrayAnterior(lnkcontAnterior).campo3 = glfTarifa(lnkcont).campo3 And _
                   glfArrayAnterior(lnkcontAnterior).campo5 = glfTarifa(lnkcont).campo5 Then
                    lnkSituacao = 0
                    Exit For
                End If
            Next
            '--- se existe, por exemplo, empresa com movimento, este não pode ser excluido.
            If lnkSituacao = 3 Then
                ' The movement check uses company, line and period only, without month or lotação.
                ' When a movement exists it only warns; otherwise it logs the exclusion. The row
                ' is not reinserted in either case, because the inserts below read only glfTarifa.
                lnkSQL = "SELECT * FROM Movimentotransporte "
                lnkSQL = lnkSQL & " WHERE (CdEmpresaTransp = " & glfArrayAnterior(lnkcontAnterior).campo1
                lnkSQL = lnkSQL & " AND CdLinhaTransp = " & glfArrayAnterior(lnkcontAnterior).campo3 & ")"
                lnkSQL = lnkSQL & " AND CdPeriodoTransp =  " & glfArrayAnterior(lnkcontAnterior).campo5
                If Not supCreateRecordset(lnkSQL, 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
                                      snp) Then GoTo TrataErro

                If Not snp.EOF Then
                    supSMsgBox("Tarifa com Movimento não sera excluida! (Empresa = " & glfArrayAnterior(lnkcontAnterior).campo1 & ", Linha = " & glfArrayAnterior(lnkcontAnterior).campo3 & ", Periodo = " & glfArrayAnterior(lnkcontAnterior).campo5 & ").", vbExclamation)
                Else
                    snp.Close()
                    '-----------------------------------------------------------------
                    'faz log.
                    glfDescricaoLog = "EXC Tarifa Vale Transp - Empresa:" _
                        & glfArrayAnterior(lnkcontAnterior).campo1 & " - " & glfArrayAnterior(lnkcontAnterior).campo2

                    glfDescricaoLog = glfDescricaoLog & " ;Linha:" _
                        & glfArrayAnterior(lnkcontAnterior).campo3 & " - " & glfArrayAnterior(lnkcontAnterior).campo4

                    glfDescricaoLog = glfDescricaoLog & " ;Periodo:" _
                        & glfArrayAnterior(lnkcontAnterior).campo6

                    glfDescricaoLog = glfDescricaoLog & " ;Vl Tarifa:" _
                        & Format6(glfArrayAnterior(lnkcontAnterior).campo7, "0.00", 0, 0)

                    Call supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                    '---------------------------------------------------------------
                End If
            End If
            '---------------------------------------------------------------------------------------------------------------------------
        Next

        ' Second pass classifies grid rows for the log. State 1 is new: no snapshot row has the
        ' same period text, company, line and period code. State 2 means the fare changed, and
        ' state 0 means unchanged.
        For lnkcont = 1 To UBound6(glfTarifa, 1) 'varre a tabela, para incluir ou alterar os valores lançados na grade.

            ' Jumping to l99 reaches the Next directly, so empty rows are skipped.
            If glfTarifa(lnkcont).campo1 = "" Then
                GoTo l99
            End If

            lnkSituacao = 1 'busca se existia o registro antes de salvar a grade atual
            For lnkcontAnterior = 1 To UBound6(glfArrayAnterior, 1)
                If glfArrayAnterior(lnkcontAnterior).campo6 = glfTarifa(lnkcont).campo6 And _
                   glfArrayAnterior(lnkcontAnterior).campo1 = glfTarifa(lnkcont).campo1 And _
                   glfArrayAnterior(lnkcontAnterior).campo3 = glfTarifa(lnkcont).campo3 And _
                   glfArrayAnterior(lnkcontAnterior).campo5 = glfTarifa(lnkcont).campo5 Then
                    '--- Rotina que verifica o valor da tarifa para o registro encontrado, caso exista diferença, faz o LOG.
                    lnkSituacao = 0
                    ' Fares are compared as their 0.00 text. For example, 4.50 against 4.50 stays
                    ' at state 0, while 4.50 against 5.00 gives state 2.
                    If glfArrayAnterior(lnkcontAnterior).campo7 <> glfTarifa(lnkcont).campo7 Then
                        lnkSituacao = 2
                        Exit For
                    Else
                        Exit For
                    End If
                End If
            Next

            If lnkSituacao = 1 Then
                'faz log.
                glfDescricaoLog = "INC Tarifa Vale Transp - Empresa:" _
                    & glfTarifa(lnkcont).campo1 & " - " & glfTarifa(lnkcont).campo2

                glfDescricaoLog = glfDescricaoLog & " ;Linha:" _
                    & glfTarifa(lnkcont).campo3 & " - " & glfTarifa(lnkcont).campo4

                glfDescricaoLog = glfDescricaoLog & " ;Periodo:" _
                    & glfTarifa(lnkcont).campo6

                glfDescricaoLog = glfDescricaoLog & " ;Vl Tarifa:" _
                    & Format6(glfTarifa(lnkcont).campo7, "0.00", 0, 0)

                If Not supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog) Then
                    'nada.
                End If
            ElseIf lnkSituacao = 2 Then
                ' The ALT entry is built from the snapshot row, so it records the fare before the
                ' change. lnkcontAnterior still points at that row because the inner loop left
                ' through Exit For.
                glfDescricaoLog = "ALT Tarifa Vale Transp - Empresa:" _
                    & glfArrayAnterior(lnkcontAnterior).campo1 & " - " & glfArrayAnterior(lnkcontAnterior).campo2

                glfDescricaoLog = glfDescricaoLog & " ;Linha:" _
                    & glfArrayAnterior(lnkcontAnterior).campo3 & " - " & glfArrayAnterior(lnkcontAnterior).campo4

                glfDescricaoLog = glfDescricaoLog & " ;Periodo:" _
                    & glfArrayAnterior(lnkcontAnterior).campo6

                glfDescricaoLog = glfDescricaoLog & " ;Vl Tarifa:" _
                    & Format6(glfArrayAnterior(lnkcontAnterior).campo7, "0.00", 0, 0)

                Call supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)

            End If

l99:        'atualiza linha a linha
        Next
        '-----------------------------------

        Call ExcluiNoMovto()
        ' All fares of the month are removed, so the loop below can insert the grid content as the
        ' new state.
        Call Exclui()

        ' The inserts read glfTeste directly, so it is recomputed from the text box.
        If glfInQuebraVale Then
            glfTeste = supTiraMascara(txtCdLotacao.Text, glfRetorno)
        Else
            glfTeste = Space(1)
        End If

        For lnkcont = 1 To UBound6(glfTarifa, 1)
            ' Val turns the empty input row's company into 0, so that row is not inserted.
            If Val(glfTarifa(lnkcont).campo1) > 0 Then
                lnkSQL = "INSERT INTO LinhaPeriodo ("
                lnkSQL = lnkSQL & "DtRefPeriodo, "
                lnkSQL = lnkSQL & "cdLotacao, "
                lnkSQL = lnkSQL & "CdEmpresaTransp, "
                lnkSQL = lnkSQL & "cdLinhaTransp,  "
                lnkSQL = lnkSQL & "cdPeriodoTransp, "
                lnkSQL = lnkSQL & "VlTarifa, "
                lnkSQL = lnkSQL & "inTarifaMensal) "
                lnkSQL = lnkSQL & "VALUES ("
                ' glfDtRef is normalised to dd/mm/yyyy and then written as mm/dd/yyyy between #
                ' delimiters.
                lnkSQL = lnkSQL & "#" & Format6(Format6(glfDtRef, "dd/mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                lnkSQL = lnkSQL & ", """ & supDuplicaAspas(glfTeste) & """"
                lnkSQL = lnkSQL & ", " & Val(glfTarifa(lnkcont).campo1)
                lnkSQL = lnkSQL & ", " & Val(glfTarifa(lnkcont).campo3)
                lnkSQL = lnkSQL & ", " & Val(glfTarifa(lnkcont).campo5)
                lnkSQL = lnkSQL & ", " & supConverteNumeroFormatoAmericano(glfTarifa(lnkcont).campo7)
                ' Only the flag text -1 is stored as -1; anything else is stored as 0.
                lnkSQL = lnkSQL & ", " & If(glfTarifa(lnkcont).campo8 = "-1", -1, 0)
                lnkSQL = lnkSQL & ")"

                ' ACRESCENTAR is the mode this class uses for statements that change data. A
                ' failure jumps to TrataErro.
                If Not supCreateRecordset(lnkSQL, 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.ACRESCENTAR, glbPlataforma) Then GoTo TrataErro

                supLogAtualizacao(sbbButtonBar.Menu, "INC  LINHAPERIODO - DtRefPeriodo:" _
                                  & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "cdLotacao:" _
                                  & "'" & glfTeste & "'" _
                                  & " CdEmpresaTransp:" & Val(glfTarifa(lnkcont).campo1) _
                                  & " cdLinhaTransp:" & Val(glfTarifa(lnkcont).campo3))
            End If 'inclui linha no periodo transp.
        Next 'varre tabela.

        Call DeletaFiltroResultadoCod(0, 0, 39)

        supCommitTrans()

        supLimpaForm(Form)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' supVerificaErro decides the outcome: 1 retries the failing statement via Resume, and 2 clears
' the form and restores the pointer. Any other result just leaves the Sub.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Prints every LinhaPeriodo row of every month and lotação, joined to PeriodoTransporte for
    ''' the period dates. The report has control breaks on month, then lotação (in lotação mode),
    ''' then company, then line, and a repeated value prints as a blank cell. The totals count
    ''' detail lines and company breaks.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim rln As Short
        Dim rlnCont As Short
        Dim rs As DAORecordset
        Dim rlnCdEmpresaTransp As Short
        Dim rlnCdLinhaTransp As Short

        Try
            If Not supCreateRecordset("SELECT LinhaPeriodo.* , PeriodoTransporte.DtInicioPeriodo , PeriodoTransporte.DtFimPeriodo" _
                                & " FROM LinhaPeriodo, PeriodoTransporte" _
                                & " WHERE LinhaPeriodo.CdPeriodoTransp = PeriodoTransporte.CdPeriodoTransp" _
                                & " and LinhaPeriodo.DtRefPeriodo = PeriodoTransporte.DtRefPeriodo" _
                                & " order by LinhaPeriodo.DtRefPeriodo, CdLotacao, CdEmpresaTransp, CdLinhaTransp",
                                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                 TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
                                 rs) Then Exit Sub

            With rs
                Try
                    If .EOF Then
                        supSMsgBox("Não há dados a serem impressos.", vbExclamation)
                        Exit Sub
                    End If

                    If Not supInicializaRelatorio(40,
                        "<@" & glbNomeEmpresa & "@><@" _
                            & "Data Ref. " & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Sub

                    ' The break trackers start empty. This overwrites the shared glfDtRef, and
                    ' glfTeste below, so after printing they hold the last printed month and
                    ' lotação until something resets them.
                    glfLotacao2 = ""
                    glfDtRef = ""

                    Do While Not .EOF
                        If glbRelatorioCancelado Then Exit Do
                        '-----------------------------------------------------------
                        If Format6(glfDtRef, "dd/mm/yyyy", 0, 0) <> _
                           !DtRefPeriodo.Value & "" Then
                            supImprimeLinha(" ", "")
                            glfDtRef = !DtRefPeriodo.Value
                            glfLotacao2 = ""
                            rlnCdEmpresaTransp = 0
                            rlnCdLinhaTransp = 0
                            glbColunas(1).dsTexto = Format6(!DtRefPeriodo.Value, "mm/yyyy", 0, 0)
                            glbColunas(2).dsTexto = " "
                        Else
                            glbColunas(1).dsTexto = " "
                            glbColunas(2).dsTexto = " "
                        End If

                        ' Without lotação mode the lotação columns stay blank, and glfTeste is a
                        ' single space for the name lookups.
                        If glfInQuebraVale = 0 Then
                            glbColunas(3).dsTexto = " "
                            glbColunas(4).dsTexto = " "
                            glfTeste = Space(1)
                        Else
                            If glfLotacao2 <> !cdLotacao.Value & "" Then
                                glfLotacao2 = !cdLotacao.Value

                                If glfInQuebraVale Then
                                    ' glfTeste must hold the current lotação before AcessaLotacao
                                    ' and the company and line lookups below, which all filter on
                                    ' it.
                                    glfTeste = supTiraMascara(glfLotacao2, glfRetorno)
                                Else
                                    glfTeste = Space(1)
                                End If

                                glfCdLotacao = AcessaLotacao()
                                rlnCdEmpresaTransp = 0
                                rlnCdLinhaTransp = 0
                                glbColunas(3).dsTexto = supEditaMascara(glfCdLotacao, glfMascara) & "-" & glfNaLotacao
                                glbColunas(4).dsTexto = " "
                            Else
                                glbColunas(3).dsTexto = " "
                                glbColunas(4).dsTexto = " "
                            End If
                        End If

                        ' rln counts company breaks, not distinct companies: the same company
                        ' under two lotações or two months counts twice.
                        If rlnCdEmpresaTransp <> !CdEmpresaTransp.Value Then
                            rlnCdEmpresaTransp = !CdEmpresaTransp.Value
                            rlnCdLinhaTransp = 0
                            rln += 1
                            ' The code is zero-padded to three digits, so 7 prints as 007.
                            glbColunas(5).dsTexto = Format6(Format6(!CdEmpresaTransp.Value, "000", 0, 0), "@@@", 0, 0) & "-" & LeituraEmpresaTransp(rlnCdEmpresaTransp)
                            glbColunas(6).dsTexto = " "
                        Else
                            glbColunas(5).dsTexto = " "
                            glbColunas(6).dsTexto = " "
                        End If

                        ' A company break reset the line tracker to 0, so the first line under a
                        ' new company prints its code and name.
                        If rlnCdLinhaTransp <> !CdLinhaTransp.Value Then
                            rlnCdLinhaTransp = !CdLinhaTransp.Value
                            glbColunas(7).dsTexto = Format6(Format6(!CdLinhaTransp.Value, "000", 0, 0), "@@@", 0, 0) & "-" & LeLinhaTransp(rlnCdEmpresaTransp, rlnCdLinhaTransp)
                            glbColunas(8).dsTexto = " "
                        Else
                            glbColunas(7).dsTexto = " "
                            glbColunas(8).dsTexto = " "
                        End If

                        glbColunas(9).dsTexto = !CdPeriodoTransp.Value
                        glbColunas(10).dsTexto = " "
                        glbColunas(11).dsTexto = Format6(!dtInicioPeriodo.Value, "dd/mm/yyyy", 0, 0)
                        glbColunas(12).dsTexto = " "
                        glbColunas(13).dsTexto = Format6(!dtFimPeriodo.Value, "dd/mm/yyyy", 0, 0)
                        glbColunas(14).dsTexto = " "
                        ' The fare is printed with thousands grouping and two decimals, unlike the
                        ' plain 0.00 used in the grid.
                        glbColunas(15).dsTexto = Format6(!VlTarifa.Value, "###,##0.00", 0, 0)
                        '--------------------------------------------
                        supMontaImprimeLinhaDetalhe()

                        rlnCont += 1
                        .MoveNext()
                    Loop
                Finally
                    .Close()
                End Try
            End With

            supImprimeLinha("", "")
            ' rlnCont counts one per detail line printed; a cancelled report stops the loop early,
            ' so the totals cover only what was printed.
            supImprimeLinha("Total de Linhas listadas............. " & rlnCont, "")
            supImprimeLinha("Total de Empresas listadas........... " & rln, "")

            supFinalizaRelatorio(Nothing)
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form and puts focus on the first field to fill: the month without lotação mode,
    ''' the lotação box with it.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Limpa_Form()

            If glfInQuebraVale = 0 Then
                supVoltaCampo(mskDtRefPeriodo)
            Else
                supVoltaCampo(txtCdLotacao)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Steps the mask one month back and reloads. The ActiveControl6 check ignores the event unless
    ''' the button itself has focus. The button is disabled during the load so a second click cannot
    ''' start another one. An empty mask falls back to the glbDtRef month; otherwise DateAdd6
    ''' handles the year change, so month 01 goes to month 12 of the previous year.
    ''' </summary>
    Public Sub cmdPeriodoAnterior_Click()

        Try
            If Form.ActiveControl6 IsNot cmdPeriodoAnterior Then Exit Sub

            cmdPeriodoAnterior.Enabled = False

            If mskDtRefPeriodo.Text = "" Then
                mskDtRefPeriodo.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
            Else
                mskDtRefPeriodo.Text = Format6(DateAdd6("m", -1, "01/" + mskDtRefPeriodo.FormattedText), "mmyyyy", 0, 0)
            End If

            CarregaGrid()

            cmdPeriodoAnterior.Enabled = True

            supVoltaCampo(TgrTarifa)
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the earliest month that has fares: across all lotações without lotação mode, or for
    ''' the lotação in glfTeste with it. glfTeste must already have been set by an earlier handler.
    ''' </summary>
    Public Sub cmdPrimeiroPeriodo_Click()
        Dim lnkSQL As String

        Try
            If Form.ActiveControl6 IsNot cmdPrimeiroPeriodo Then Exit Sub

            cmdPrimeiroPeriodo.Enabled = False

            If glfInQuebraVale = 0 Then
                lnkSQL = "SELECT * FROM LinhaPeriodo WHERE DtRefPeriodo IN (SELECT min(DtRefPeriodo) FROM LinhaPeriodo)"
            Else
                lnkSQL = "SELECT * FROM LinhaPeriodo WHERE DtRefPeriodo in (SELECT min(DtRefPeriodo) FROM LinhaPeriodo WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "')"
            End If

            If Not supCreateRecordset(lnkSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
                                  snpLinhaPeriodo) Then Exit Sub

            With snpLinhaPeriodo
                Try
                    If .EOF Then
                        supSMsgBox("Tabela vazia.", vbExclamation)
                        mskDtRefPeriodo.Enabled = True
                        supVoltaCampo(mskDtRefPeriodo)
                        Exit Sub
                    End If

                    ' Every returned row has the minimum date, so the first one is enough.
                    .MoveFirst()
                    mskDtRefPeriodo.Text = Format6(!DtRefPeriodo.Value, "mmyyyy", 0, 0)
                Finally
                    .Close()
                End Try
            End With

            CarregaGrid()

            cmdPrimeiroPeriodo.Enabled = True

            supVoltaCampo(TgrTarifa)
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Steps the mask one month forward and reloads, with the same focus guard and re-entry lock as
    ''' the previous-month button; month 12 rolls to month 01 of the next year.
    ''' </summary>
    Public Sub cmdProximoPeriodo_Click()

        Try
            If Form.ActiveControl6 IsNot cmdProximoPeriodo Then Exit Sub

            cmdProximoPeriodo.Enabled = False

            If mskDtRefPeriodo.Text = "" Then
                mskDtRefPeriodo.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
            Else
                mskDtRefPeriodo.Text = Format6(DateAdd6("m", 1, "01/" + mskDtRefPeriodo.FormattedText), "mmyyyy", 0, 0)
            End If

            CarregaGrid()

            cmdProximoPeriodo.Enabled = True

            supVoltaCampo(TgrTarifa)
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the latest month that has fares, filtered by glfTeste in lotação mode, in the same way
    ''' as the first-month button.
    ''' </summary>
    Public Sub cmdUltimoPeriodo_Click()
        Dim lnkSQL As String

        Try
            If Form.ActiveControl6 IsNot cmdUltimoPeriodo Then Exit Sub

            cmdUltimoPeriodo.Enabled = False

            If glfInQuebraVale = 0 Then
                lnkSQL = "SELECT * FROM LinhaPeriodo WHERE DtRefPeriodo IN (SELECT max(DtRefPeriodo) FROM LinhaPeriodo)"
            Else
                lnkSQL = "SELECT * FROM LinhaPeriodo WHERE DtRefPeriodo IN (SELECT max(DtRefPeriodo) FROM LinhaPeriodo WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "')"
            End If

            If Not supCreateRecordset(lnkSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
                                  snpLinhaPeriodo) Then Exit Sub

            If snpLinhaPeriodo.EOF Then
                supSMsgBox("Tabela vazia.", vbExclamation)
                mskDtRefPeriodo.Enabled = True
                supVoltaCampo(mskDtRefPeriodo)
                Exit Sub
            End If

            snpLinhaPeriodo.MoveFirst()
            mskDtRefPeriodo.Text = Format6(snpLinhaPeriodo("DtRefPeriodo").Value, "mm/yyyy", 0, 0)
            snpLinhaPeriodo.Close()

            CarregaGrid()

            cmdUltimoPeriodo.Enabled = True

            supVoltaCampo(TgrTarifa)
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every LinhaPeriodo row of glfDtRef's month for the lotação in the text box. It must
    ''' run inside a transaction begun by the caller, because a failed delete rolls that transaction
    ''' back here.
    ''' </summary>
    Private Sub Exclui()

        If glfInQuebraVale Then
            glfTeste = supTiraMascara(txtCdLotacao.Text, glfRetorno)
        Else
            glfTeste = Space(1)
        End If

        If Not supCreateRecordset("DELETE FROM LinhaPeriodo 
            WHERE LinhaPeriodo.DtRefPeriodo = '" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "' 
                AND LinhaPeriodo.CdLotacao = '" & Replace(glfTeste, "'", "''") & "'",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.ACRESCENTAR, glbPlataforma) Then

            supRollback()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Removes the grid's current row by copying campo1 to campo7 of each later row one slot up and
    ''' trimming the last slot. For example, with four rows, deleting row 2 copies rows 3 and 4 into
    ''' slots 2 and 3 and leaves three rows. glfArrayAnterior is not touched, so the next save sees
    ''' the removed row as missing and logs its exclusion.
    ''' </summary>
    Private Sub excluilinha()

        ' Row 0 is not a data row, so there is nothing to remove.
        If TgrTarifa.RowIndex <= 0 Then Exit Sub

        Dim lnkcont As Integer

        For lnkcont = TgrTarifa.RowIndex + 1 To TgrTarifa.Rows
            glfTarifa(lnkcont - 1).campo1 = glfTarifa(lnkcont).campo1
            glfTarifa(lnkcont - 1).campo2 = glfTarifa(lnkcont).campo2
            glfTarifa(lnkcont - 1).campo3 = glfTarifa(lnkcont).campo3
            glfTarifa(lnkcont - 1).campo4 = glfTarifa(lnkcont).campo4
            glfTarifa(lnkcont - 1).campo5 = glfTarifa(lnkcont).campo5
            glfTarifa(lnkcont - 1).campo6 = glfTarifa(lnkcont).campo6
            glfTarifa(lnkcont - 1).campo7 = glfTarifa(lnkcont).campo7
        Next lnkcont

        ReDim Preserve glfTarifa(0 To UBound6(glfTarifa, 1) - 1)

        ' When no row remains, an empty input row is appended so the grid still offers a line to
        ' type in.
        If UBound6(glfTarifa, 1) = 0 Then
            IncluiNovaLinha()
        Else
            TgrTarifa.Rows = UBound6(glfTarifa, 1)
            TgrTarifa.Refresh(0)
        End If
    End Sub

    Private Sub ExcluiNoMovto()
        Dim lnkSQL As String
        If glfInQuebraVale Then
            glfTeste = supTiraMascara(txtCdLotacao.Text, glfRetorno)
        Else
            glfTeste = Space(1)
        End If

        lnkSQL = "DELETE * "
        lnkSQL = lnkSQL & " FROM MovimentoTransporte "
        lnkSQL = lnkSQL & " WHERE MovimentoTransporte.DtRefPeriodo = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# "
        lnkSQL = lnkSQL & "  and DtRefDesconto >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# "
        lnkSQL = lnkSQL & "   AND MovimentoTransporte.CdLotacao = '" & Replace(glfTeste, "'", "''") & "'"
        lnkSQL = lnkSQL & "   and MovimentoTransporte.CdPeriodoTransp NOT IN ("
        Dim lnkCont As Integer
        For lnkCont = 1 To UBound6(glfTarifa, 1)
            If lnkCont <> 1 Then
                lnkSQL = lnkSQL & ","
            End If
            lnkSQL = lnkSQL & Val(glfTarifa(lnkCont).campo5)
        Next
        lnkSQL = lnkSQL & ")"
        lnkSQL = lnkSQL & "   and MovimentoTransporte.CdEmpresaTransp NOT IN ("
        For lnkCont = 1 To UBound6(glfTarifa, 1)
            If lnkCont <> 1 Then
                lnkSQL = lnkSQL & ","
            End If
            lnkSQL = lnkSQL & Val(glfTarifa(lnkCont).campo1)
        Next
        lnkSQL = lnkSQL & ")"
        lnkSQL = lnkSQL & "   and MovimentoTransporte.CdLinhaTransp NOT IN ("
        For lnkCont = 1 To UBound6(glfTarifa, 1)
            If lnkCont <> 1 Then
                lnkSQL = lnkSQL & ","
            End If
            lnkSQL = lnkSQL & Val(glfTarifa(lnkCont).campo3)
        Next
        lnkSQL = lnkSQL & ")"

        If Not supCreateRecordset(lnkSQL, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.ACRESCENTAR, glbPlataforma) Then

            ' Rolls back the caller's transaction when the delete cannot run, like Exclui.
            supRollback()

            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Deletes every movement of glfDtRef's month for the lotação whose DtRefDesconto is on or
    ''' after glbDtRef; the whole-month delete uses it.
    ''' </summary>
    Private Sub ExcluiNoMovtoTodos()

        If glfInQuebraVale Then
            glfTeste = supTiraMascara(txtCdLotacao.Text, glfRetorno)
        Else
            glfTeste = Space(1)
        End If

        If Not supCreateRecordset("DELETE FROM MovimentoTransporte  
            WHERE MovimentoTransporte.DtRefPeriodo = '" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "' 
                AND DtRefDesconto >= '" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'
                AND MovimentoTransporte.CdLotacao = '" & Replace(glfTeste, "'", "''") & "'",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.ACRESCENTAR, glbPlataforma) Then

            supRollback()

            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Requires a valid glbDtRef and an InstalacaoGeral row with a non-empty
    ''' InQuebraValeTransporte. Any failure shows a message and sends Ctrl+F4 to close the child
    ''' form.
    ''' </summary>
    Public Sub Form_Load()
        ' *********************************************************
        '| Objetivo.: | Função que inicializa o programa.
        ' *********************************************************
        Try
            ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            If Not IsDate6(glbDtRef) Then
                supSMsgBox("Falta data de referência.", vbExclamation)
                SendKeys("^{F4}", False)
                Exit Sub
            End If

            glfDtRef = glbDtRef

            If Not supCreateRecordset("SELECT * from InstalacaoGeral", 128, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
                              snpInstalacaoGeral) Then

                supSMsgBox("Instalação do vale transporte não está cadastrada.", vbExclamation)
                SendKeys("^{F4}", False)
                Exit Sub
            End If

            With snpInstalacaoGeral

                Try
                    ' Exit Sub inside the Try still runs the Finally, so the recordset is closed
                    ' on each early exit.
                    If .EOF Then
                        supSMsgBox("Instalação do vale transporte não está cadastrada.", vbExclamation)
                        SendKeys("^{F4}", False)
                        Exit Sub
                    End If

                    If IsNull(!InQuebraValeTransporte.Value) Then
                        supSMsgBox("Indicador de quebra do Vale Transporte na Instalação não esta cadastrado.", vbExclamation)
                        SendKeys("^{F4}", False)
                        Exit Sub
                    End If

                    If Trim(!InQuebraValeTransporte.Value & "") = "" Then
                        supSMsgBox("Indicador de quebra do Vale Transporte na Instalação não esta cadastrado.", vbExclamation)
                        SendKeys("^{F4}", False)
                        Exit Sub
                    End If

                    glfInQuebraVale = !InQuebraValeTransporte.Value

                Finally
                    .Close()
                End Try
            End With

            ' Without lotação mode the box is hidden, and the organogram and mask stay unset. In
            ' lotação mode they are needed by the lookup, the mask editing and LeituraLotacao.
            If glfInQuebraVale = 0 Then
                txtCdLotacao.Enabled = False
                txtCdLotacao.Visible = False
            Else
                glfCdOrganograma = ProcuraOrganogramaPrincipal()
                glfMascara = ProcuraMascaraLotacao(glfCdOrganograma)
            End If

            ' Lookup buttons go on the three code columns (company, line, period);
            ' TgrTarifa_ButtonClick serves them.
            TgrTarifa.Column(1).HelpButton = True
            TgrTarifa.Column(3).HelpButton = True
            TgrTarifa.Column(5).HelpButton = True

            ' Limpa_Form puts the glbDtRef month in the mask and empties the grid. Nothing is
            ' loaded until the month field is left or a navigation button is used.
            Limpa_Form()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends an empty slot and syncs the grid row count. It provides the trailing input row,
    ''' refills the grid after the last row is deleted, and serves grid row insertion, which adds at
    ''' the end whatever position was asked for.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve glfTarifa(0 To UBound6(glfTarifa, 1) + 1)

        TgrTarifa.Rows = UBound6(glfTarifa, 1)
        TgrTarifa.Refresh(0)
    End Sub

    ''' <summary>
    ''' Returns the company name registered for glfTeste's lotação, or empty text when none exists
    ''' or the query fails. Val makes non-numeric input look up company 0. The Finally closes the
    ''' recordset even when Exit Function leaves early.
    ''' </summary>
    Private Function LeituraEmpresaTransp(ByVal PEmpresa As Object) As String
        If Not supCreateRecordset("SELECT * 
            FROM EmpresaTransporte 
            WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "' 
                AND CdEmpresaTransp = " & Val(PEmpresa),
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
            snpEmpresaTransporte) Then
            LeituraEmpresaTransp = ""
            Exit Function
        End If

        With snpEmpresaTransporte
            Try
                If Not .EOF Then
                    LeituraEmpresaTransp = !DsEmpresaTransp.Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
            LeituraEmpresaTransp = ""
        End With
    End Function

    ''' <summary>
    ''' Returns the line name for the company and line within glfTeste's lotação. A failed query
    ''' returns the default Nothing, which callers comparing with empty text treat as not found.
    ''' </summary>
    Private Function leituraLinha(ByVal PEmpresa As Object, ByVal pLinha As Object) As String
        If Not supCreateRecordset("SELECT * 
            FROM LinhaTransporte 
            WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "' 
                AND CdEmpresaTransp = " & Val(PEmpresa) & " 
                AND CdLinhaTransp = " & Val(pLinha),
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
            snpLinhaTransporte) Then
            Exit Function
        End If

        With snpLinhaTransporte
            Try
                If Not .EOF Then
                    leituraLinha = !DsLinhaTransp.Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
            leituraLinha = ""
        End With
    End Function

    ''' <summary>
    ''' Validates the lotação typed in txtCdLotacao. It strips the mask into glfTeste (a single
    ''' space if blank), looks the code up in the main organogram and requires its NrNivel to equal
    ''' glfInQuebraVale. On success the name goes into the box's Description, which
    ''' sbbButtonBar_Grava checks; an unknown code clears the Description.
    ''' </summary>
    Private Sub LeituraLotacao()
        Dim snp As DAORecordset

        glfTeste = supTiraMascara(txtCdLotacao.Text, glfRetorno)

        If Trim(glfTeste) = "" Then
            glfTeste = Space(1)
        End If

        If Not supCreateRecordset("SELECT * 
            FROM Lotacao 
            WHERE cdOrganograma = " & glfCdOrganograma & " 
                AND cdLotacao = '" & Replace(glfTeste, "'", "''") & "'",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
            snp) Then
            Exit Sub
        End If

        With snp
            Try
                If Not .EOF Then
                    If !nrNivel.Value <> glfInQuebraVale Then
                        supSMsgBox("Lotação incompatível com o nível de quebra na Instalação.", vbExclamation)
                        supVoltaCampo(txtCdLotacao)
                        Exit Sub
                    End If
                    txtCdLotacao.Description = !nmLotacao.Value
                Else
                    txtCdLotacao.Description = ""
                    supSMsgBox("Lotação não encontrada.", vbCritical)
                    supVoltaCampo(txtCdLotacao)
                End If
            Finally
                .Close()
            End Try
        End With

    End Sub

    ''' <summary>
    ''' Opens snpLinhaPeriodo on the month's rows for glfTeste and leaves it open;
    ''' sbbButtonBar_Exclui reads EOF from it and closes it.
    ''' </summary>
    Private Sub LeLinhaPeriodo()

        If Not supCreateRecordset("SELECT * 
            FROM LinhaPeriodo 
            WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "' 
                AND DtRefPeriodo = '" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "'",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
            snpLinhaPeriodo) Then
            Exit Sub
        End If

        With snpLinhaPeriodo
            If Not .EOF Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' Report variant of leituraLinha: the codes go into the SQL as given, without Val, and empty
    ''' text is returned when the query fails.
    ''' </summary>
    Private Function LeLinhaTransp(ByVal pEmp As Object, ByVal Plin As Object) As String
        If Not supCreateRecordset("SELECT * 
            FROM LinhaTransporte 
            WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "' 
                AND CdEmpresaTransp = " & pEmp & " 
                AND CdLinhaTransp = " & Plin & " 
            ORDER BY CdLinhaTransp",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
            snpLinhaTransporte) Then
            LeLinhaTransp = ""
            Exit Function
        End If

        With snpLinhaTransporte
            Try
                If Not .EOF Then
                    LeLinhaTransp = !DsLinhaTransp.Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
            LeLinhaTransp = ""
        End With
    End Function

    ''' <summary>
    ''' Describes a period of the mask month as "start a end", each date as dd/mm/yyyy. A null date
    ''' leaves its side empty, so a period with both dates null gives " a ", which callers treat as
    ''' found. Returns empty text when the period does not exist. As a side effect it resets
    ''' glfDtRef to the mask month.
    ''' </summary>
    Private Function LePeriodo(ByVal PPeriodo As Object) As Object
        Dim glfLePeriodo As String

        glfDtRef = "01/" + mskDtRefPeriodo.FormattedText

        If Not supCreateRecordset("SELECT * 
            FROM PeriodoTransporte 
            WHERE DtRefPeriodo = '" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "' 
                AND CdPeriodoTransp = " & Val(PPeriodo),
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
            snpPeriodoTransporte) Then
            LePeriodo = ""
            Exit Function
        Else
            glfLePeriodo = ""

            With snpPeriodoTransporte

                If Not .EOF Then

                    If IsNull(!dtInicioPeriodo.Value) Then
                        glfLePeriodo = ""
                    Else
                        glfLePeriodo = Format6(!dtInicioPeriodo.Value, "dd/mm/yyyy", 0, 0)
                    End If

                    If IsNull(!dtFimPeriodo.Value) Then
                        glfLePeriodo = glfLePeriodo & " a "
                    Else
                        glfLePeriodo = glfLePeriodo & " a " & Format6(!dtFimPeriodo.Value, "dd/mm/yyyy", 0, 0)
                    End If

                End If

                LePeriodo = glfLePeriodo

            End With

        End If
    End Function

    ''' <summary>
    ''' Returns the form to its start state: the glbDtRef month in the mask, the lotação cleared and
    ''' editable, the grid emptied down to slot 0, and save and delete off. glfArrayAnterior is left
    ''' as it was.
    ''' </summary>
    Private Sub Limpa_Form()

        Try
            If glfInQuebraVale Then
                txtCdLotacao.Clear()
            End If

            glfDtRef = glbDtRef

            mskDtRefPeriodo.Text = Format6(glfDtRef, "mmyyyy", 0, 0)
            mskDtRefPeriodo.Enabled = True

            If glfInQuebraVale Then
                txtCdLotacao.Enabled = True
            End If

            ReDim glfTarifa(0)
            TgrTarifa.Rows = 0

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On entering the month field, refreshes glfTeste from the lotação box so the navigation
    ''' buttons and CarregaGrid see the current lotação. It also fills an empty mask with glfDtRef's
    ''' month.
    ''' </summary>
    Public Sub mskDtRefPeriodo_Enter()
        Try
            If glfInQuebraVale Then
                glfTeste = supTiraMascara(txtCdLotacao.Text, glfRetorno)
            Else
                glfTeste = Space(1)
            End If

            If mskDtRefPeriodo.Text = "" Then mskDtRefPeriodo.Text = Format6(glfDtRef, "mmyyyy", 0, 0)

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the grid when the month field loses focus with a valid month. Leaving toward a
    ''' navigation button does nothing here, because that button's handler sets the month and loads
    ''' the grid itself.
    ''' </summary>
    Public Sub mskDtRefPeriodo_Leave()

        Try
            If Form.ActiveControl6 Is cmdPeriodoAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroPeriodo Then Exit Sub
            If Form.ActiveControl6 Is cmdProximoPeriodo Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoPeriodo Then Exit Sub

            If Not supValidaCampo(mskDtRefPeriodo) Then Exit Sub

            If Not supValidaData(mskDtRefPeriodo, Nothing) Then
                supVoltaCampo(mskDtRefPeriodo)
                Exit Sub
            End If

            ' Catches an all-zero month such as 000000 that passed the earlier checks.
            If mskDtRefPeriodo.Text = "" Or Val(mskDtRefPeriodo.Text) = 0 Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskDtRefPeriodo)
                Exit Sub
            End If

            ' Final check that 01/ plus month/year forms a real date; month 13, for example,
            ' fails.
            If Not IsDate6("01/" & mskDtRefPeriodo.FormattedText) Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskDtRefPeriodo)
                Exit Sub
            End If

            CarregaGrid()

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Verifica para o mes/ano e lotação, se existe algum movimento transporte.
    ''' </summary>
    ''' <returns>Retorna um valor booleano</returns>
    Private Function ProcuranoMovimento() As Object
        Dim snp As DAORecordset

        If glfInQuebraVale Then
            glfTeste = supTiraMascara(txtCdLotacao.Text, glfRetorno)
        Else
            glfTeste = Space(1)
        End If

        ' Any movement row of the month for the lotação counts, whatever its DtRefDesconto; a
        ' failed query returns False.
        If Not supCreateRecordset("SELECT MovimentoTransporte.cdmatricula 
            FROM MovimentoTransporte 
            WHERE MovimentoTransporte.DtRefPeriodo = '" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "'
                AND MovimentoTransporte.CdLotacao = '" & Replace(glfTeste, "'", "''") & "'",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
            snp) Then
            ProcuranoMovimento = False
            Exit Function
        Else
            With snp
                Try
                    ProcuranoMovimento = Not .EOF
                Finally
                    .Close()
                End Try
            End With
        End If

    End Function

    ''' <summary>
    ''' Returns the organogram of the first Empresa row, or 0 when the table is empty or the query
    ''' fails.
    ''' </summary>
    Private Function ProcuraOrganogramaPrincipal() As Short

        If Not supCreateRecordset("SELECT * from Empresa", 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.SOMENTE_LEITURA_FORWARD, glbPlataforma, _
                              snpEmpresa) Then
            ProcuraOrganogramaPrincipal = 0
            Exit Function
        Else
            With snpEmpresa
                Try
                    ProcuraOrganogramaPrincipal = If(.EOF, 0, !cdOrganograma.Value)
                Finally
                    .Close()
                End Try
            End With
        End If
    End Function


    Public Sub TgrTarifa_CellChange()
        Try
            supTGCellChange(TgrTarifa)
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary> Programação do click das colunas, permitindo a seleção na grade de dados.</summary>
    Public Sub TgrTarifa_Click()
        Try
            ' Columns 2, 4 and 6 show names, and codes must be filled left to right. A click on a
            ' name column therefore moves to its code column, and a code column whose company or
            ' line is still empty moves back to that column. For columns 7 and 8 the checks run
            ' period, then line, then company, so the leftmost empty code wins. For example, a row
            ' with a company but no line, clicked in column 7, goes to column 3.
            Select Case TgrTarifa.ColumnIndex
                Case 2
                    TgrTarifa.ColumnIndex = 1
                Case 3
                    If glfTarifa(TgrTarifa.RowIndex).campo1 <> "" Then
                    Else
                        TgrTarifa.ColumnIndex = 1
                    End If
                Case 4
                    TgrTarifa.ColumnIndex = 3
                    If glfTarifa(TgrTarifa.RowIndex).campo1 <> "" Then
                    Else
                        TgrTarifa.ColumnIndex = 1
                    End If
                Case 5
                    If glfTarifa(TgrTarifa.RowIndex).campo3 = "" Then TgrTarifa.ColumnIndex = 3
                    If glfTarifa(TgrTarifa.RowIndex).campo1 <> "" Then
                    Else
                        TgrTarifa.ColumnIndex = 1
                    End If
                Case 6
                    TgrTarifa.ColumnIndex = 5
                    If glfTarifa(TgrTarifa.RowIndex).campo5 = "" Then TgrTarifa.ColumnIndex = 5
                    If glfTarifa(TgrTarifa.RowIndex).campo3 = "" Then TgrTarifa.ColumnIndex = 3
                    If glfTarifa(TgrTarifa.RowIndex).campo1 <> "" Then
                    Else
                        TgrTarifa.ColumnIndex = 1
                    End If
                Case 1
                    'nada.
                Case Else
                    If glfTarifa(TgrTarifa.RowIndex).campo5 = "" Then TgrTarifa.ColumnIndex = 5
                    If glfTarifa(TgrTarifa.RowIndex).campo3 = "" Then TgrTarifa.ColumnIndex = 3
                    If glfTarifa(TgrTarifa.RowIndex).campo1 = "" Then TgrTarifa.ColumnIndex = 1
            End Select
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the lookup for the code column being edited. Companies and lines use ConsultaTabela
    ''' with glfTeste as parameter, plus the row's company code for lines. Periods use
    ''' supConsultaTabela for glfDtRef's month. A chosen code is put into the cell by
    ''' supTGItemSelect, Tab moves on, and glbItemSelect is cleared for the next lookup.
    ''' </summary>
    Public Sub TgrTarifa_ButtonClick()

        Try
            Select Case TgrTarifa.ColumnIndex
                Case 1
                    glbParametro = glfTeste
                    ConsultaTabela("Empresas de Transporte", "")
                Case 3
                    glbParametro = glfTeste
                    glbParametro1 = Val(glfTarifa(TgrTarifa.RowIndex).campo1)
                    ConsultaTabela("Linhas de Transporte", "")
                Case 5
                    '______________________________________________________________________
                    '| Parametros Tabela de Periodo de Transporte.
                    glbTituloConsulta = "Consulta de Períodos de Transporte"
                    glbNomeTabela = "PeriodoTransporte"
                    glbCampo = "[CdPeriodoTransp][DtInicioPeriodo][DtFimPeriodo]"
                    glbTamanhoColunas = "08 27 27"
                    glbNomeColunas = "[Código] [Data de Início] [Data de Fim]"
                    glbRetorno = "CdPeriodoTransp"
                    glbSQL = "Select * from PeriodoTransporte where DtRefPeriodo = #" & Format6(glfDtRef, "mm/dd/yyyy", 0, 0) & "# order by CdPeriodoTransp"
                    '| Nome do DataBase.
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    Call supConsultaTabela("", Nothing)
            End Select

            If glbItemSelect <> "" Then
                supTGItemSelect(TgrTarifa)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text from glfTarifa; the row maps straight to the array index because slot 0
    ''' is not a row. Nothing is returned while the grid's current row is 0.
    ''' </summary>
    Public Sub TgrTarifa_Fetch(ByRef Row As Int32, _
                                        ByRef Col As Short, _
                                        ByRef Value As String)
        Try
            If TgrTarifa.RowIndex = 0 Then Exit Sub

            Select Case Col
                Case 1 : Value = Trim(glfTarifa(Row).campo1)
                Case 2 : Value = Trim(glfTarifa(Row).campo2)
                Case 3 : Value = Trim(glfTarifa(Row).campo3)
                Case 4 : Value = Trim(glfTarifa(Row).campo4)
                Case 5 : Value = Trim(glfTarifa(Row).campo5)
                Case 6 : Value = Trim(glfTarifa(Row).campo6)
                Case 7 : Value = Trim(glfTarifa(Row).campo7)
                Case 8 : Value = Trim(glfTarifa(Row).campo8)
            End Select
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub TgrTarifa_Enter()
        Try
            supTGGotFocus(TgrTarifa)
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The requested position is ignored; the new row is appended at the end.
    ''' </summary>
    Public Sub TgrTarifa_RowInsert(Row As Integer)
        Try
            IncluiNovaLinha()
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rows of a month whose calculation is closed cannot be removed.
    ''' </summary>
    Public Sub TgrTarifa_RowDelete(Row As Integer)

        Try
            If glfInCalculoFechado = True Then Exit Sub
            excluilinha()
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates an edited cell and stores it into glfTarifa. Code columns are checked against the
    ''' registers and fill their name column. Cancel = True rejects the edit and keeps the stored
    ''' code. An empty code clears only the name column, not the code.
    ''' </summary>
    Public Sub TgrTarifa_CellValidate(ByRef Row As Int32, _
                                                ByRef Col As Short, _
                                                ByRef Value As String, _
                                                ByRef Cancel As Boolean)

        Try
            '| Faz a validação do Campo.
            If Not supValidaCampo(TgrTarifa) Then Exit Sub

            Select Case Col
                Case 1
                    If Value <> "" Then
                        glfTarifa(Row).campo2 = LeituraEmpresaTransp(Value)
                        If glfTarifa(Row).campo2 = "" Then
                            supSMsgBox("Empresa não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        glfTarifa(Row).campo1 = Value
                    Else 'não aceita que um código seja definido de forma padrao para empresa de transporte.
                        glfTarifa(Row).campo2 = ""
                    End If

                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                    TgrTarifa.Refresh(0)

                Case 3
                    If Value <> "" Then
                        ' The line is looked up under the row's current company, so a company must
                        ' be set first.
                        glfTarifa(Row).campo4 = leituraLinha(glfTarifa(Row).campo1, Value)
                        If glfTarifa(Row).campo4 = "" Then
                            supSMsgBox("Linha não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfTarifa(Row).campo3 = Value
                    Else
                        glfTarifa(Row).campo4 = ""
                    End If
                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                    TgrTarifa.Refresh(0)

                Case 5
                    If Value <> "" Then
                        glfTarifa(Row).campo6 = LePeriodo(Value)
                        If glfTarifa(Row).campo6 = "" Then
                            supSMsgBox("Período não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        Dim i As Integer
                        ' Rejects a second row with the same company, line and period. The typed
                        ' value is normalised through CShort and Str6 before comparing, so 05
                        ' compares as 5.
                        For i = 1 To UBound6(glfTarifa, 1)
                            If glfTarifa(i).campo1 = glfTarifa(Row).campo1 And _
                               glfTarifa(i).campo3 = glfTarifa(Row).campo3 And _
                               glfTarifa(i).campo5 = Trim(Str6(CShort(Value))) And _
                               i <> Row Then

                                supSMsgBox("Período já informado.", vbExclamation)
                                Cancel = True
                                TgrTarifa.Refresh(TgrTarifa.RowIndex)
                                Exit Sub
                            End If
                        Next

                        glfTarifa(Row).campo5 = Value
                    Else
                        glfTarifa(Row).campo6 = ""
                    End If
                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                    TgrTarifa.Refresh(0)
                Case 7
                    ' An empty fare is stored as 0.00.
                    If Value = "" Then
                        Value = "0"
                    End If
                    glfTarifa(Row).campo7 = Format6(Value, "0.00", 0, 0)
                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                    TgrTarifa.Refresh(0)
                Case 8
                    ' -2 is rejected as missing. -1 is kept as yes, and any other value is stored
                    ' as 0.
                    If Value = "-2" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If UCase(Value) = "-1" Then 'valor lógico sim.
                        Value = "-1"
                    Else
                        Value = "0"
                    End If
                    glfTarifa(Row).campo8 = Value
                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                    TgrTarifa.Refresh(0)
            End Select

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '____________________________________________________________________________________
    '| Este evento atende a necessidade de testar cada KeyCode separadamente em cada
    '| controle do sub/function permite reprogramação do conteudo de uma tecla
    '____________________________________________________________________________________

    Public Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        '| Programação do evento KeyDown do controle TXT,
        '| A exemplo desta rotina segue em parametro os Keys das Teclas utilizadas como funções de
        '| enter, click e outras.
        Try
            ' Delete is swallowed, and a Chr(255) keystroke is sent instead through SendKeys for
            ' the mask handling to receive.
            If KeyCode = Keys.Delete Then
                KeyCode = 0
                SendKeys(Chr6(255), False)
            End If

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub txtCdLotacao_KeyPress(ByRef keyascii As Short)
        Try
            ' Each typed key goes through supDigitaMascara with the lotação mask, so the box only
            ' accepts text shaped by glfMascara.
            supDigitaMascara(txtCdLotacao, keyascii, glfMascara)
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '____________________________________________________________________________________
    '| Este evento atende a necessidade de testar cada Leave separadamente em cada
    '| controle do sub/function permite reprogramação do conteudo de uma tecla
    '____________________________________________________________________________________
    Public Sub txtCdLotacao_Leave()

        ' An empty box is rejected. Otherwise the code is completed to the full mask with zeros,
        ' rejected when VerificaMascaraZerada finds it zeroed, and then validated by
        ' LeituraLotacao.
        Try
            '| Faz a validação do Campo.
            If Not supValidaCampo(txtCdLotacao) Then Exit Sub

            If txtCdLotacao.Text = "" Then
                supSMsgBox("Lotação inválida.", vbExclamation)
                supVoltaCampo(txtCdLotacao)
                Exit Sub
            End If

            If txtCdLotacao.Text <> "" Then
                txtCdLotacao.Text = supCompletaMascara(txtCdLotacao.Text, glfMascara, "0")
            End If

            If txtCdLotacao.Text <> "" Then

                If VerificaMascaraZerada(txtCdLotacao.Text) Then
                    supSMsgBox("Lotacao inválida.", vbExclamation)
                    supVoltaCampo(txtCdLotacao)
                    Exit Sub
                End If

                LeituraLotacao()
            End If
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub



    ''' <summary>
    ''' Returns True when the masked code is zero as a whole, or when its last dot-separated segment
    ''' is all zeros. For example, 1.02.00 gives True at once because of the trailing 00. When that
    ''' segment has another digit, the code is moved down one level with supDesceNivelMascara and
    ''' re-masked, and the test repeats until that yields empty text, which returns False. The
    ''' parameter shadows the txtCdLotacao control, so inside the function it is the passed text.
    ''' </summary>
    Private Function VerificaMascaraZerada(ByVal txtCdLotacao) As Object
        Dim pLote, pLotacao As String
        Dim pTamanho, pIgual As Short

        pLotacao = txtCdLotacao
        VerificaMascaraZerada = True

        ' A code whose digits are all zero returns True straight away.
        If Val(supTiraMascara(txtCdLotacao, glfRetorno)) <> 0 Then GoTo labelA
        Exit Function

labelB:
        pTamanho = Len6(pLotacao)
        ' -1 is True as a Short. It stays True only if the scan from the right meets a dot, or the
        ' start of the text, before any digit other than 0.
        pIgual = -1

        Do While pTamanho <> 0
            If Mid(pLotacao, pTamanho, 1) = "." Then
                Exit Do
            End If

            If Mid(pLotacao, pTamanho, 1) <> "0" Then
                pIgual = False
                Exit Do
            End If

            pTamanho = pTamanho - 1
        Loop

        If pIgual Then Exit Function

        pLote = supTiraMascara(pLotacao, glfRetorno)
        pLotacao = supEditaMascara(supDesceNivelMascara(pLote, glfMascara), glfMascara)

labelA:
        ' Drives the loop: labelB runs once for each non-empty level.
        If pLotacao <> "" Then GoTo labelB
        VerificaMascaraZerada = False
    End Function


End Class
