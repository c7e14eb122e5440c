' Records an interruption of an employee's granted vacation and reschedules the interrupted days
' as new unpaid sub-periods. Once an employee and contract are chosen, a concession start date
' drives ReabreArquivo. It loads the concession, its acquisition period, the saved sub-periods
' into LocDataFerias with a copy in locDataFeriasAnt, and the other concessions used for overlap
' checks. The interruption date sets the day balance the grid rows must fit, and
' trgDataFerias_CellValidate checks each cell. sbbButtonBar_Grava rewrites the period, sub-period
' and absence tables in one transaction. Legal-act ids opened along the way are tracked so that
' Form_Unload can delete those left unreferenced.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' Handlers pass values through the shared fields below rather than as arguments, so the order of
''' events matters. ReabreArquivo must have loaded a concession before the interruption date, the
''' grid or the save button can work on it, and Form_Load must have created both legal-act
''' containers before any handler touches them.
''' </summary>
Public Class clrInterrupcaoFerias
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' One rescheduled sub-period as shown in a grid row. Start and end are kept as date text, and
    ''' cdAfastamento is the absence code written to HistoricoAfastamento and
    ''' PeriodoConcessaoSemRemun for that row.
    ''' </summary>
    Friend Structure ProgramacaoFeriasAux
        Dim dtInicioConcessao As String
        Dim DtFimConcessao As String
        Dim NrDiasFeriasConcedidas As Short
        Dim cdAfastamento As Short
        Dim IdMovtoAtoLegalConc As Short
    End Structure
    ''' <summary>
    ''' Grid rows, addressed from 1 to UBound. Element 0 is never shown or saved, so an empty list
    ''' is ReDim (0). Every resize uses ReDim Preserve and is followed by setting trgDataFerias.Rows
    ''' to UBound, which keeps the grid's Fetch calls inside the array.
    ''' </summary>
    Private LocDataFerias() As ProgramacaoFeriasAux
    ''' <summary>
    ''' Start and end dates of the employee's other concessions, loaded by ReabreArquivo, so that
    ''' CellValidate can refuse a date falling inside one of them.
    ''' </summary>
    Private locDataFeriasOutras() As ProgramacaoFeriasAux
    ''' <summary>
    ''' Snapshot of the sub-periods as read from PeriodoConcessaoSemRemun. Grava deletes the absence
    ''' records of these rows before inserting the current ones, and the grid KeyPress treats row
    ''' numbers up to its UBound as already saved.
    ''' </summary>
    Private locDataFeriasAnt() As ProgramacaoFeriasAux
    ''' <summary>
    ''' Total days over all grid rows, recomputed by ApuraSaldo before every comparison with the
    ''' balance field.
    ''' </summary>
    Private LocnrDiasFerias As Short
    Private LoccdTipoFerias As Short
    ''' <summary>
    ''' Absence code configured in InstalacaoFerias for the employee's vacation type and given to
    ''' newly dated rows. Zero means none is configured, and CellValidate then refuses row dates
    ''' while an interruption date is set.
    ''' </summary>
    Private locCdAfastamentoFerias As Short
    ''' <summary>
    ''' Interruption field text captured when the field gains focus, so Leave can tell that a real
    ''' date has since been erased.
    ''' </summary>
    Private locdtInterrupcao As String = ""
    ''' <summary>
    ''' Interruption date as loaded from PeriodoConcessao. Empty means the concession had no saved
    ''' interruption, which makes the date mandatory in Leave and in Grava; Grava also compares it
    ''' with the field to detect a change.
    ''' </summary>
    Private locdtInterrupcaoAux As String = ""
    Private LoccdMatricula As String = ""
    Private locDtFimAfastamento As String = ""
    ''' <summary>
    ''' True while the loaded concession has a saved interruption; emptying the date field in that
    ''' state asks whether to undo the interruption.
    ''' </summary>
    Private locInterrupcaoSalva As Boolean
    ''' <summary>
    ''' Set when the user confirms undoing a saved interruption, so Grava still deletes the previous
    ''' absences although the date field is now empty.
    ''' </summary>
    Private desfazInterrupcao As Boolean
    ''' <summary>
    ''' Set when the undone interruption was in automatic mode, telling Grava to remove the absence
    ''' that generated it as well.
    ''' </summary>
    Private excluiAfastGerado As Boolean
    ''' <summary>
    ''' True only while the calendar button handler runs, so the Leave handler fired when focus
    ''' moves to the calendar returns without validating.
    ''' </summary>
    Private locButtonDataClick As Boolean
    ''' <summary>
    ''' Set at employee selection when a rescission date exists; ReabreArquivo then never enables
    ''' the save button.
    ''' </summary>
    Private glfDemitido As Boolean
    ''' <summary>
    ''' True when the stored sub-periods carry a positive originating absence code. In this mode the
    ''' date field rejects typing and the grid is disabled.
    ''' </summary>
    Private glfProgramacaoAutomatica As Boolean
    ''' <summary>
    ''' Code of the absence that generated the interruption. It is stored as
    ''' cdAfastamentoOrigemInterr on each inserted sub-period and selects the absence whose
    ''' observation Grava updates.
    ''' </summary>
    Private glfCodigoAfastamentoGerador As Short
    Private glfNomeAfastamentoGerador As String = ""
    Private glfDataInicioAfastamentoGerador As String = ""
    Private glfDataFimAfastamentoGerador As String = ""
    ''' <summary>
    ''' Saved interruption date loaded by ReabreArquivo, written back into the field when the user
    ''' declines to undo the interruption.
    ''' </summary>
    Private glfInterrupcaoAutomatica As String = ""
    Private locNomeTabela2 As String = ""
    ''' <summary>
    ''' Legal-act id attached to the interruption itself, stored in
    ''' PeriodoConcessao.IdMovtoAtoLegalInt; zero when there is none.
    ''' </summary>
    Private IdMovtoAtoLegalInt As Short
    Private IdMovtoAtoLegalConc As Short
    Private locCmdSQLIntFer As String = ""
    Private locTpCmdSQL As String = ""
    ''' <summary>
    ''' Legal-act ids of grid rows deleted since the last save. Grava deletes those acts while
    ''' saving and then empties the list.
    ''' </summary>
    Private locContainerDelConc As SULibrary.clsContainer
    ''' <summary>
    ''' Legal-act ids obtained from the modal that no saved row referenced yet. Form_Unload deletes
    ''' the ones still unreferenced when the screen closes.
    ''' </summary>
    Private locContainerIdNaoGravados As SULibrary.clsContainer


    ''' <summary>
    ''' Recomputes LocnrDiasFerias as the sum of days over rows 1 to UBound and shows what is left
    ''' to reschedule. With a balance of 10 and rows of 4 and 3 days, mskSaldo shows 3. A balance of
    ''' zero shows 0 whatever the rows hold. The subtraction relies on VB converting the field text
    ''' to a number.
    ''' </summary>
    Public Sub ApuraSaldo()
        Dim i As Short
        LocnrDiasFerias = 0
        For i = 1 To UBound6(LocDataFerias, 1)
            LocnrDiasFerias = LocnrDiasFerias + LocDataFerias(i).NrDiasFeriasConcedidas
        Next i
        If Val(msknrDiasSaldoSemRemuner.Text) > 0 Then
            mskSaldo.Text = msknrDiasSaldoSemRemuner.Text - LocnrDiasFerias
        Else
            mskSaldo.Text = "0"
        End If
    End Sub
    ''' <summary>
    ''' Looks for an absence of this employee and contract that starts exactly on the interruption
    ''' date. When one is found, its reason becomes the generating code, the status label is
    ''' rebuilt, and its end date goes to locDtFimAfastamento, from which mskdtInterrupcao_Leave
    ''' derives the first rescheduled day. When none is found the function returns False. A query
    ''' that cannot be opened leaves with the initial True.
    ''' </summary>
    Private Function funCarregaCodAfastamento(ByVal pardtInterrupcao As Object) As Boolean
        funCarregaCodAfastamento = True
        glbSQL = "select *  from historicoafastamento "
        glbSQL = glbSQL & " where CdMatricula = " & LoccdMatricula
        glbSQL = glbSQL & "   and SqContrato = " & mskSqContrato.Text
        ' Date literals go between # in month/day/year order, whatever the display format of the
        ' fields; the same pattern is used in every statement below.
        glbSQL = glbSQL & "   and DtInicioAfastamento = #" & Format6(pardtInterrupcao, "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function
        If glbSnapShot.EOF Then
            funCarregaCodAfastamento = False
            glbSnapShot.Close()
        Else
            glfCodigoAfastamentoGerador = Val(glbSnapShot![cdMotivoAfastamento].Value)
            DefineMensagemStatus()
            locDtFimAfastamento = glbSnapShot![dtFimAfastamento].Value
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Builds the single automatic sub-period. The array is sized to one more than the number of
    ''' saved rows, keeping existing entries, and row 1 then starts on the given working day and
    ''' covers the whole balance. A balance of 12 starting on day 10 ends on day 21. The grid row
    ''' count then follows the array.
    ''' </summary>
    Private Sub subCarregaLinha(ByVal parDiaUtil As Object)
        ReDim Preserve LocDataFerias(0 To UBound6(locDataFeriasAnt, 1) + 1)

        LocDataFerias(1).dtInicioConcessao = parDiaUtil
        LocDataFerias(1).DtFimConcessao = DateAdd6("d", Val(msknrDiasSaldoSemRemuner.Text) - 1, parDiaUtil)
        LocDataFerias(1).NrDiasFeriasConcedidas = msknrDiasSaldoSemRemuner.Text
        LocDataFerias(1).cdAfastamento = locCdAfastamentoFerias


        trgDataFerias.Rows = UBound6(LocDataFerias, 1)
        trgDataFerias.Refresh(0)


    End Sub

    ''' <summary>
    ''' Removes each pending-list entry that matches the id, scanning from the first record. It is
    ''' called once the id has been stored in a table or its act has been deleted.
    ''' </summary>
    Private Sub DeleteIdAtoMovtoNaoUtilizados(ByVal parIdMovtoAtolegal As Integer)
        locContainerIdNaoGravados.MoveFirst()
        Do While Not locContainerIdNaoGravados.EOF
            If locContainerIdNaoGravados.Fields("IdMovtoAtoLegal").AsInteger = parIdMovtoAtolegal Then
                locContainerIdNaoGravados.Delete()
            End If
            locContainerIdNaoGravados.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Linear search of the pending list. On a match it stops with the cursor on that record, which
    ''' GravaIdAtoMovtoNaoUtilizados relies on.
    ''' </summary>
    Private Function ExisteIdAtoMovtoNaoUtilizados(ByVal parIdMovtoAtolegal As Integer) As Boolean
        ExisteIdAtoMovtoNaoUtilizados = False
        locContainerIdNaoGravados.MoveFirst()
        Do While Not locContainerIdNaoGravados.EOF
            If locContainerIdNaoGravados.Fields("IdMovtoAtoLegal").AsInteger = parIdMovtoAtolegal Then
                ExisteIdAtoMovtoNaoUtilizados = True
                Exit Do
            End If
            locContainerIdNaoGravados.MoveNext()
        Loop
    End Function

    ''' <summary>
    ''' Adds an id to the pending list at most once. When the id is already there, the search has
    ''' left the cursor on it, so the assignment below only rewrites the same value.
    ''' </summary>
    Private Sub GravaIdAtoMovtoNaoUtilizados(ByVal parIdMovtoAtolegal As Integer)
        If Not ExisteIdAtoMovtoNaoUtilizados(parIdMovtoAtolegal) Then
            locContainerIdNaoGravados.Insert()
        End If

        locContainerIdNaoGravados.Fields("IdMovtoAtoLegal").AsInteger = parIdMovtoAtolegal
    End Sub

    ''' <summary>
    ''' True when some PeriodoConcessao row already references the id as its interruption legal act;
    ''' Form_Unload keeps such acts.
    ''' </summary>
    Private Function EhIdUtilizadoInterrupcaoFer(ByVal parIdMovtoAtoLeagal As Integer) As Boolean
        Dim locComandoSQL As String
        Dim locContainer As New clsContainer

        locComandoSQL = "SELECT IdMovtoAtoLegalInt FROM PeriodoConcessao WHERE IdMovtoAtoLegalInt = " & parIdMovtoAtoLeagal

        locContainer.LoadFromSQL(locComandoSQL, glbDatabaseEmpresaODBC, 0, False)

        EhIdUtilizadoInterrupcaoFer = locContainer.Count <> 0

    End Function

    ''' <summary>
    ''' True when some PeriodoConcessaoSemRemun row already references the id as a sub-period legal
    ''' act; Form_Unload keeps such acts.
    ''' </summary>
    Private Function EhIdUtilizadoConcessaoFer(ByVal parIdMovtoAtoLeagal As Integer) As Boolean
        Dim locComandoSQL As String
        Dim locContainer As New clsContainer

        locComandoSQL = "SELECT IdMovtoAtoLegalConc FROM PeriodoConcessaoSemRemun WHERE IdMovtoAtoLegalConc = " & parIdMovtoAtoLeagal

        locContainer.LoadFromSQL(locComandoSQL, glbDatabaseEmpresaODBC, 0, False)

        EhIdUtilizadoConcessaoFer = locContainer.Count <> 0

    End Function

    ''' <summary>
    ''' Opens the legal-act modal for the interruption with movement type 24, passing the current id
    ''' and the interruption date. The shared document fields are blanked and the module globals are
    ''' set before the modal is created.
    ''' </summary>
    Public Sub cmdAtoLegal_Click()
        Try
            Dim ClasFormMovtoAtoLeg As clrCadastraAtoLegal

            glbDocumentoLegal.cdTipoDocumentoLegal = vbEmpty
            glbDocumentoLegal.dtAnoDocumentoLegal = vbEmpty
            glbDocumentoLegal.nrDocumentoLegal = ""
            glbDocumentoLegal.sqMovimentoAto = vbEmpty

            locCmdSQLIntFer = ""
            locTpCmdSQL = ""

            glbFrmMovimentoLegalIndividual = True
            glbNmModulo = " "
            glbItemSelect = "IF" & "@" & locNomeTabela2 & "@" & "@"
            GlbcdTipoMovimentoAto = 24
            GlbcdTipoEfetividade = 0
            GlbCdMatriculaAtoL = glbCdMatricula
            GlbSqContratoAtoL = glbSqContrato
            glbDocumentoLegal.InModulo = "INTFER"

            ClasFormMovtoAtoLeg = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
            ClasFormMovtoAtoLeg.ID_MovAtoLegal = IdMovtoAtoLegalInt
            ClasFormMovtoAtoLeg.DtInicioMvtAto = mskdtInterrupcao.Text
            supLePermissoesFuncao(sbbButtonBar.Menu)
            supAbreFormModal(ClasFormMovtoAtoLeg, "", True)
            ' Whatever id the modal holds on return replaces IdMovtoAtoLegalInt. Grava writes it
            ' to PeriodoConcessao when a date is present and deletes that act when the date is
            ' empty.
            IdMovtoAtoLegalInt = ClasFormMovtoAtoLeg.ID_MovAtoLegal

            If IdMovtoAtoLegalInt <> 0 Then
                If Not EhIdUtilizadoInterrupcaoFer(IdMovtoAtoLegalInt) Then
                    ' em todos os outros pontos do sistema os Ids nao utilizados sao deletados logo apos gravarmos os ids 
                    ' associados ao registro da tabela isso nao eh possivel na interrupcao de ferias pois, 
                    ' o registro a.l so eh associado a um id de a.l. (IdMovtoAtoLegalInt) quando o usuario clica em
                    ' gravar entao, se os ids nao utilizado fossem deletados apares de clicarmos em gravar, 
                    ' isso tornaria a interrupcao de ferias exceto nos ids associados (IdMovtoAtoLegalInt) e (IdMovtoAtoLegalConc),
                    ' logo, os ids nao utilizado serao deletados apares de sair da tela (form_unload) e para isso vamos precisar guarda-los
                    Call GravaIdAtoMovtoNaoUtilizados(IdMovtoAtoLegalInt)
                End If

            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A motive consisting of a single space is turned into an empty field on entry.
    ''' </summary>
    Public Sub mskdsMotivoInterrupcao_Enter()
        Try
            If mskdsMotivoInterrupcao.Text = " " Then mskdsMotivoInterrupcao.Text = ""
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The motive is mandatory only when an interruption date is present; without a date it may
    ''' stay empty.
    ''' </summary>
    Public Sub mskdsMotivoInterrupcao_Leave()
        Try
            If Not supValidaCampo(mskdsMotivoInterrupcao) Then Exit Sub
            If mskdtInterrupcao.Text <> "" Then If Not supCampoPreenchido(mskdsMotivoInterrupcao) Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup of the employee's granted periods across all acquisition periods, leaving out
    ''' concessions with InTipoConcessao 'R' and ordered by acquisition start. The chosen row
    ''' returns its dtInicioConcessao through glbItemSelect.
    ''' </summary>
    Public Sub mskdtInicioConcessao_ButtonClick()
        Try

            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub

            'Titulo das Colunas
            glbTituloConsulta = "Períodos Concedidos"
            glbNomeTabela = "PeriodoConcessao"
            glbCampo = "@dtInicioConcessao dtFimConcessao NrDiasFeriasConcedidas nrPeriodo DtInicioPeriodo DtFimPeriodo dtInterrupcao "
            glbNomeColunas = "[Início] [Término] [Dias Férias] [Nro Período] [Início Período] [Fim Período] [Data de Interrupção] "
            glbRetorno = "dtInicioConcessao"
            glbTamanhoColunas = "10 10 9 10 12 10 17"
            'Comando Sql
            glbSQL = "SELECT PeriodoAquisicao.nrPeriodo,PeriodoAquisicao.dtInicioPeriodo,DtFimPeriodo,"
            glbSQL = glbSQL & " NrDiasSaldoFeriasPeriodo, dtInicioConcessao, dtFimConcessao, NrDiasFeriasConcedidas, dtInterrupcao"
            glbSQL = glbSQL & " FROM  PeriodoAquisicao, PeriodoConcessao "
            glbSQL = glbSQL & " where PeriodoAquisicao.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo "
            glbSQL = glbSQL & " and   PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo "
            glbSQL = glbSQL & " AND   PeriodoAquisicao.SqContrato = PeriodoConcessao.SqContrato "
            glbSQL = glbSQL & " AND   PeriodoAquisicao.CdMatricula = PeriodoConcessao.CdMatricula"

            glbSQL = glbSQL & " and   PeriodoAquisicao.cdMatricula = " & LoccdMatricula
            glbSQL = glbSQL & " and   PeriodoAquisicao.sqContrato = " & mskSqContrato.Text
            glbSQL = glbSQL & " and   InTipoConcessao <> 'R'"
            glbSQL = glbSQL & " order by PeriodoAquisicao.dtInicioPeriodo"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            ' Sending TAB moves focus out of the field, so MskdtInicioConcessao_Leave runs and
            ' loads the chosen concession. An empty selection only returns focus to the field.
            If glbItemSelect <> "" Then
                mskdtInicioConcessao.Text = glbItemSelect
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskdtInicioConcessao)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskdtInicioConcessao_Enter()
        Try
            'verifica se campo foi preenchido
            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
            ' Employee and contract must be present before a concession date can be entered,
            ' because every query on this screen filters by both.
            If Not supCampoPreenchido(mskSqContrato) Then Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After the standard checks, a date lying inside a concession flagged with inTemDoisPeriodos =
    ''' -1 is refused and focus returns to the field. Any other valid date loads the concession
    ''' through ReabreArquivo.
    ''' </summary>
    Public Sub MskdtInicioConcessao_Leave()
        Try
            'Validação padrão
            If Not supValidaCampo(mskdtInicioConcessao) Then Exit Sub

            'Verifica se Campo está preenchido
            If Not supCampoPreenchido(mskdtInicioConcessao) Then Exit Sub

            ' válida a data
            If Not supValidaData(mskdtInicioConcessao, 0) Then Exit Sub

            If IsDate6(mskdtInicioConcessao.Text) Then

                If TemDoisPeriodosAndDataCaiNoPrimeiro(mskdtInicioConcessao.Text) Then
                    supSMsgBox("Existe outro período de programação de Férias dentro do mesmo mês para o mesmo Período aquisitivo, interrupção não permitida.", vbExclamation)
                    supVoltaCampo(mskdtInicioConcessao)
                Else
                    ReabreArquivo()
                End If

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Calendar picker for the interruption date, refused in automatic mode. The calendar opens on
    ''' the current interruption date or, when that is empty, on the concession start. A returned
    ''' "0" leaves the field unchanged.
    ''' </summary>
    Public Sub MskdtInterrupcao_ButtonClick()
        Try
            If glfProgramacaoAutomatica Then
                supSMsgBox("A interrupção foi gerada pelo Movimento de Afastamento com a opção de Programação e Cálculo Automático no retorno, alteração não permitida.", vbInformation)
                Exit Sub
            End If
            ' Raised before the calendar opens so the Leave event fired as focus moves away
            ' returns at once; it is cleared at the end so typed dates are validated again.
            locButtonDataClick = True
            If mskdtInterrupcao.FormattedText = "" Then
                glbdtCalendario = Format6(mskdtInicioConcessao.FormattedText, "dd/mm/yyyy", 0, 0)
            Else
                glbdtCalendario = Format6(mskdtInterrupcao.FormattedText, "dd/mm/yyyy", 0, 0)
            End If

            ' The calendar is shown only on desktop. Elsewhere glbdtCalendario keeps the seeded
            ' date, and that date is written back into the field below.
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(mskdtInterrupcao).Top + CObj(Form).Top + 1700
                glbLeftCalendario = CObj(mskdtInterrupcao).Left + CObj(Form).Left - 100
                GPForms.frmCalendario.Show(1, Nothing)
            End If
            If glbdtCalendario = "0" Then
                supVoltaCampo(mskdtInterrupcao)
            Else
                mskdtInterrupcao.Text = glbdtCalendario
                supVoltaCampo(mskdtInterrupcao)
            End If
            locButtonDataClick = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub mskdtInterrupcao_Enter()
        Try
            locdtInterrupcao = mskdtInterrupcao.Text
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' In automatic mode every key except codes 46 and 8 is discarded with a warning. The date can
    ''' then be erased but not retyped, and erasing a saved date makes Leave offer to undo the
    ''' interruption.
    ''' </summary>
    Public Sub mskdtInterrupcao_KeyPress(ByRef KeyAscii As Short)
        Try
            If glfProgramacaoAutomatica Then
                If Not (KeyAscii = 46 Or KeyAscii = 8) Then
                    KeyAscii = 0
                    supSMsgBox("A interrupção foi gerada pelo Movimento de Afastamento com a opção de Programação e Cálculo Automático no retorno, alteração não permitida.", vbInformation)
                End If
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Validates the interruption date and derives what depends on it. There are three cases: a
    ''' saved interruption that was erased (undo after confirmation), a valid date (balance
    ''' computed, payroll lock checked), or text that is not a date (grid reset). In automatic mode
    ''' the single rescheduled row is then generated from the end of the generating absence.
    ''' </summary>
    Public Sub mskdtInterrupcao_Leave()
        Dim locDiaUtil As String = ""

        Try

            If locButtonDataClick Then
                Exit Sub
            End If

            'Verifica a Validade do Campo
            If Not supValidaCampo(mskdtInterrupcao) Then Exit Sub
            ' With no saved interruption the date is mandatory; with one, the field may be emptied
            ' to request the undo below.
            If locdtInterrupcaoAux = "" Then
                'Verifica se campo está preenchido
                If Not supCampoPreenchido(mskdtInterrupcao) Then Exit Sub
            End If

            'Verifica se ficou sem período no campo então 
            'pede para que o usuário confirme 
            'se deseja desfazer a interrupção
            If locInterrupcaoSalva And mskdtInterrupcao.Text = "" Then
                ' Confirming clears the generator code, motive, balance and grid, and sets
                ' desfazInterrupcao so Grava removes the old absences. An automatic interruption
                ' also sets excluiAfastGerado. Declining puts the saved date back and exits.
                If supFMsgBox("Deseja desfazer a interrupção de férias?", vbYesNo + vbQuestion, 0) = vbYes Then
                    'Carrega periodo anterior
                    If glfProgramacaoAutomatica Then
                        excluiAfastGerado = True
                    End If
                    glfProgramacaoAutomatica = False
                    glfCodigoAfastamentoGerador = 0
                    mskdsMotivoInterrupcao.Clear()
                    msknrDiasSaldoSemRemuner.Clear()
                    mskSaldo.Clear()
                    trgDataFerias.Clear()
                    ' Only element 0 remains, so the grid shows no rows and Grava inserts no
                    ' sub-periods.
                    ReDim LocDataFerias(0)
                    trgDataFerias.Rows = UBound6(LocDataFerias, 1)
                    locInterrupcaoSalva = False
                    desfazInterrupcao = True
                Else
                    mskdtInterrupcao.Text = glfInterrupcaoAutomatica
                    supVoltaCampo(mskdtInterrupcao)
                    Exit Sub
                End If
            Else

                If Not supValidaCampo(mskdtInterrupcao) Then Exit Sub


                If mskdtInterrupcao.Text <> "" Then
                    ' Valida data
                    If Not supValidaData(mskdtInterrupcao, 0) Then Exit Sub
                    If IsDate6(mskdtInterrupcao.Text) Then

                        ' Dates are compared as yyyy/mm/dd text, where string order equals
                        ' calendar order. The balance counts the interruption day itself:
                        ' interrupting on day 21 of a concession ending on day 30 leaves 10 days.
                        ' The balance field is then locked because it now follows the date.
                        If Format6(mskdtInterrupcao.Text, "yyyy/mm/dd", 0, 0) >= Format6(mskdtInicioConcessao.Text, "yyyy/mm/dd", 0, 0) And Format6(mskdtInterrupcao.Text, "yyyy/mm/dd", 0, 0) <= Format6(mskdtFimConcessao.Text, "yyyy/mm/dd", 0, 0) Then
                            msknrDiasSaldoSemRemuner.Text = DateDiff6("d", mskdtInterrupcao.Text, mskdtFimConcessao.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                            mskSaldo.Text = msknrDiasSaldoSemRemuner.Text
                            msknrDiasSaldoSemRemuner.Enabled = False
                        Else
                            supSMsgBox("Data deve ser entre início e fim da concessão.", vbExclamation)
                            supVoltaCampo(mskdtInterrupcao)
                            Exit Sub
                        End If

                        ' A date before the reference date drops the automatic link. From the
                        ' reference date on, automatic mode requires an absence starting on that
                        ' date, and finding it also fills locDtFimAfastamento.
                        If Format6(mskdtInterrupcao.Text, "yyyy/mm/dd", 0, 0) < Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                            glfCodigoAfastamentoGerador = 0
                            glfProgramacaoAutomatica = False
                        Else
                            If glfProgramacaoAutomatica Then
                                If Not funCarregaCodAfastamento(mskdtInterrupcao.FormattedText) Then
                                    supSMsgBox("Não existe a Data Informada no Movimento de Afastamento.", vbExclamation)
                                    supVoltaCampo(mskdtInterrupcao)
                                    Exit Sub
                                End If
                            End If

                        End If
                        ' The date is refused, with focus back on the field, when three checks all
                        ' hold for the first day of the interruption month: the employee has a
                        ' financial record, the month is a payroll movement month, and the
                        ' calculation is closed.
                        If BuscaValorFicha("B", "VI", LoccdMatricula, mskSqContrato.Text, "01/" & Format6(mskdtInterrupcao.Text, "mm/yyyy", 0, 0), 9, 1, 2100, " ") > 0 Then
                            If VerificaDataMovimentoFolha("01/" & Format6(mskdtInterrupcao.Text, "mm/yyyy", 0, 0), "01/" & Format6(mskdtInterrupcao.Text, "mm/yyyy", 0, 0)) Then
                                If VerificaCalculoFechado(True, 9) Then
                                    supVoltaCampo(mskdtInterrupcao)
                                    Exit Sub
                                End If
                            End If
                        End If
                        mskdsMotivoInterrupcao.Enabled = True

                        ' A first empty row is added only when the grid has none, so rows already
                        ' loaded are kept.
                        If UBound6(LocDataFerias, 1) = 0 Then
                            Call IncluiNovaLinha()
                        End If
                    Else
                        'qdo for data e for anulado a data entao vai iniciar os valores zerados
                        If IsDate6(locdtInterrupcao) Then
                            msknrDiasSaldoSemRemuner.Text = "0"
                            mskSaldo.Text = "0"
                        End If
                        ' Text that is not a date ends up here. The balance was zeroed above only
                        ' if a real date was present on entry. The balance field is unlocked, the
                        ' motive is cleared and locked, and the grid restarts with one empty row.
                        msknrDiasSaldoSemRemuner.Enabled = True
                        mskdsMotivoInterrupcao.Clear()
                        mskdsMotivoInterrupcao.Enabled = False
                        ReDim LocDataFerias(0)
                        trgDataFerias.Rows = UBound6(LocDataFerias, 1)
                        trgDataFerias.Refresh(0)

                        Call IncluiNovaLinha()

                    End If
                Else
                    mskdsMotivoInterrupcao.Clear()
                    Exit Sub
                End If
            End If

            ' The rescheduled row starts on the first working day after the generating absence
            ' ends, as returned by funDiaUtil, and takes the whole balance. It relies on
            ' locDtFimAfastamento having been filled by funCarregaCodAfastamento.
            If glfProgramacaoAutomatica Then
                locDiaUtil = funDiaUtil(DateAdd6("d", 1, locDtFimAfastamento), LoccdMatricula, mskSqContrato.Text)
                subCarregaLinha(locDiaUtil)
            End If




        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrDiasSaldoSemRemuner_Enter()
        Try
            'verifica se campo foi preenchido
            If Not supCampoPreenchido(mskdtInicioConcessao) Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrDiasSaldoSemRemuner_Leave()
        Try
            If Not supValidaCampo(msknrDiasSaldoSemRemuner) Then Exit Sub
            If Not supCampoPreenchido(mskdtInicioConcessao) Then Exit Sub
            If Not supCampoPreenchido(mskdtFimConcessao) Then Exit Sub

            ' The balance may not exceed the concession length counted inclusively; a concession
            ' running from day 1 to day 30 allows at most 30.
            If Val(msknrDiasSaldoSemRemuner.Text) > DateDiff6("d", mskdtInicioConcessao.Text, mskdtFimConcessao.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 Then
                supSMsgBox("Saldo de dias maior que dias de concessão.", vbExclamation)
                supVoltaCampo(msknrDiasSaldoSemRemuner)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the legal-act record through the same statement helper as the other SQL, and drops
    ''' the id from the pending list so Form_Unload will not try to delete it again.
    ''' </summary>
    Private Sub DeleteMovimentoAtoLegal(ByVal parIdMovtoAtolegal As Integer)
        supCreateRecordset("DELETE MOVIMENTOATOLEGAL WHERE ID = " & parIdMovtoAtolegal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        Call DeleteIdAtoMovtoNaoUtilizados(parIdMovtoAtolegal)

    End Sub

    Private Function ObterIDInserido() As Integer
        ObterIDInserido = Val(supValorSQL("SELECT @@IDENTITY AS ID", 0, glbDatabaseEmpresaODBC, "ID", "0"))
    End Function

    ''' <summary>
    ''' Deletes the legal acts of grid rows removed since the last save and empties the list. It
    ''' runs only from Grava, so an abandoned deletion leaves its act in place.
    ''' </summary>
    Private Sub DeletaRegistrosExcluidosDaGrid()
        locContainerDelConc.MoveFirst()
        Do While Not locContainerDelConc.EOF

            Call DeleteMovimentoAtoLegal(locContainerDelConc.Fields("IdMovtAtoLegal").AsInteger)
            locContainerDelConc.MoveNext()
        Loop
        locContainerDelConc.DeleteAll()
    End Sub

    ''' <summary>
    ''' Saves the interruption. The validations run first, before the error handler is installed.
    ''' From the authorization check on, runtime errors jump to errotratado, and each SQL statement
    ''' that fails calls supRollback. The code updates the acquisition balance and the concession's
    ''' interruption fields, deletes variable movements and all sub-periods of the concession,
    ''' removes the absences of the previously saved rows, and inserts the grid rows and their
    ''' absences. It then refreshes calculation data when something changed, commits, logs and
    ''' clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim QH As DAORecordset
        Dim glbLoccdAfastamentoOrigemInterr As Short
        Dim locAcao As Short
        Dim i As Short
        Dim glbLocDiasSaldoInterrompidos As Short

        glbLocDiasSaldoInterrompidos = 0

        ' ApuraSaldo refreshes LocnrDiasFerias so the checks use the current grid.
        Call ApuraSaldo()
        'calculo dos dias de interrupcao
        glbLocDiasSaldoInterrompidos = Dias_Interrompidos_Mesmo_Periodo_Aquisitivo_Outra_Concessao(LoccdMatricula, mskSqContrato.Text, mskdtInicioPeriodo.Text, mskdtInicioConcessao.Text)
        ' A negative count from the helper means its query failed. Otherwise the rows may not hold
        ' more days than the balance: with 10 days available and rows totalling 12, the save
        ' stops.
        If glbLocDiasSaldoInterrompidos < 0 Then
            supSMsgBox("Ocorreu erro ao calcular o Saldo de dias interrompidos", vbExclamation)
            supVoltaCampo(trgDataFerias)
            Exit Sub
        ElseIf Val(msknrDiasSaldoSemRemuner.Text) < LocnrDiasFerias Then

            supSMsgBox("Saldo de dias interrompidos é menor que dias férias sem remuneração.", vbExclamation)
            supVoltaCampo(trgDataFerias)
            Exit Sub
        End If

        'Verifica se existe data de concessão
        If Not supCampoPreenchido(mskdtInicioConcessao) Then
            Exit Sub
        End If

        If IsDate6(Me.mskdtInterrupcao.Text) Then
            ' se data da interrupcao nao for nula entao o usuario precisar informar o motivo da interrupcao
            If Not supCampoPreenchido(mskdsMotivoInterrupcao) Then
                Exit Sub
            End If
        End If
        'se antes data era nula e agora a data continua nula, o usuário precisa informar a data
        If locdtInterrupcaoAux = "" And mskdtInterrupcao.Text = "" Then
            ' No saved interruption and still none entered means there is nothing to save, so the
            ' date is demanded.
            If Not supCampoPreenchido(mskdtInterrupcao) Then
                Exit Sub
            End If
        End If

        'verifica se folha está calculada para matricula
        If VerificaCalculoFechado(True, 9) Then Exit Sub
        ' With a financial record at the reference date, the user must confirm before the save
        ' goes on.
        If BuscaValorFicha("B", "VI", LoccdMatricula, mskSqContrato.Text, glbDtRef, 9, 1, 2100, " ") > 0 Then
            If supFMsgBox("Funcionário COM Ficha Financeira de Folha Mensal. A Interrupção irá excluir a ficha, deseja continuar?", vbYesNo + vbQuestion, 0) = vbNo Then
                Exit Sub
            End If
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' From here runtime errors go to errotratado; the checks above are not covered by it.
        On Error GoTo errotratado
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
        Call supBeginTrans()

        'Verifica dias de concessão no Sem Remuneração
        glbSQL = "Select * from PeriodoConcessaoSemRemun"
        glbSQL = glbSQL & " where Cdmatricula = " & LoccdMatricula
        glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
        glbSQL = glbSQL & " and NrPeriodo = " & msknrPeriodo.Text
        glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and DtInicioConcessao = #" & Format6(mskdtInicioConcessao.Text, "mm/dd/yyyy", 0, 0) & "#"

        ' QH first holds the concession's existing sub-periods. When there are any, the origin
        ' absence code of the first one is kept, and QH is reopened on the concessions of this
        ' employee, contract and period number whose motive is 'Interrupção de Férias'; their
        ' DtInterrupcao later locates the generated absence. With no sub-periods QH stays at EOF
        ' and that deletion is skipped.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, QH) Then
            Call supRollback()
            GoTo errotratado
        End If
        If Not QH.EOF Then
            'Busca Cd Afastamento
            glbLoccdAfastamentoOrigemInterr = QH![cdAfastamentoOrigemInterr].Value
            glbSQL = "SELECT * FROM PeriodoConcessao"
            glbSQL = glbSQL & " WHERE cdMatricula = " & LoccdMatricula
            glbSQL = glbSQL & " AND sqContrato = " & mskSqContrato.Text
            glbSQL = glbSQL & " AND nrPeriodo = " & QH![NrPeriodo].Value
            glbSQL = glbSQL & " AND dsMotivoInterrupcao = 'Interrupção de Férias'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, QH) Then
                Call supRollback()
                GoTo errotratado
            End If


        End If


        'Acumula Saldo dos dias sem remuneração no Saldo de Férias Período Aquisitivo
        glbSQL = "Update PeriodoAquisicao"
        ' The stored balance is the field value plus the days interrupted in other concessions of
        ' the same acquisition period. This reverses the subtraction made by ReabreArquivo: a
        ' stored 15 shown as 10 because of 5 days elsewhere is written back as 15.
        glbSQL = glbSQL & " set nrDiasSaldoSemRemuner =" & (Val(msknrDiasSaldoSemRemuner.Text) + glbLocDiasSaldoInterrompidos)
        glbSQL = glbSQL & " where PeriodoAquisicao.Cdmatricula = " & LoccdMatricula
        glbSQL = glbSQL & " and PeriodoAquisicao.SqContrato = " & mskSqContrato.Text
        glbSQL = glbSQL & " and PeriodoAquisicao.NrPeriodo = " & msknrPeriodo.Text
        glbSQL = glbSQL & " and PeriodoAquisicao.DtInicioPeriodo = #" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Call supRollback()
            GoTo errotratado
        End If
        'Atualiza dtInterrupcao e Motivo
        glbSQL = "update PeriodoConcessao"
        ' With a date, the interruption is stored, together with its legal act when the id is not
        ' zero, and the id leaves the pending list. Without a date, both columns are nulled and
        ' any attached act record is deleted.
        If IsDate6(Me.mskdtInterrupcao.Text) Then
            glbSQL = glbSQL & " set dtInterrupcao = #" & Format6(mskdtInterrupcao.Text, "mm/dd/yyyy", 0, 0) & "#"
            If IdMovtoAtoLegalInt <> 0 Then
                glbSQL = glbSQL & " ,IdMovtoAtoLegalInt = " & IdMovtoAtoLegalInt
                'excluir ids nao utilizados
                Call DeleteIdAtoMovtoNaoUtilizados(IdMovtoAtoLegalInt)
            End If
        Else
            If IdMovtoAtoLegalInt <> 0 Then
                Call DeleteMovimentoAtoLegal(IdMovtoAtoLegalInt)
            End If
            glbSQL = glbSQL & " set dtInterrupcao = null"
            glbSQL = glbSQL & " ,IdMovtoAtoLegalInt = null"
        End If
        ' The motive is placed between double quotes after passing through supDuplicaAspas.
        glbSQL = glbSQL & ", dsMotivoInterrupcao =" & Chr(34) & supDuplicaAspas(TrataNulo(mskdsMotivoInterrupcao.Text, "S")) & Chr(34)
        glbSQL = glbSQL & " where PeriodoConcessao.Cdmatricula = " & LoccdMatricula
        glbSQL = glbSQL & " and PeriodoConcessao.SqContrato = " & mskSqContrato.Text
        glbSQL = glbSQL & " and PeriodoConcessao.NrPeriodo = " & msknrPeriodo.Text
        glbSQL = glbSQL & " and PeriodoConcessao.DtInicioPeriodo = #" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and PeriodoConcessao.DtInicioConcessao = #" & Format6(mskdtInicioConcessao.Text, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Call supRollback()
            GoTo errotratado
        End If
        'Deleta MovimentoVariável caso exista
        locCmdSQLIntFer = ""
        locTpCmdSQL = ""
        ' Variable-movement rows with verba 1149 for this contract are removed whatever their
        ' date.
        glbSQL = "Delete * from MovimentoVariavel"
        glbSQL = glbSQL & " where Cdmatricula = " & LoccdMatricula
        glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
        glbSQL = glbSQL & " and cdVerba = 1149"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Call supRollback()
            GoTo errotratado
        End If

        'Deleta registros da tabela PeriodoConcessaoSemRemun
        glbSQL = "Delete * from PeriodoConcessaoSemRemun"
        ' All sub-periods of this concession are deleted here. The insert loop below recreates
        ' them from LocDataFerias, so after the save the grid is the complete stored state.
        glbSQL = glbSQL & " where Cdmatricula = " & LoccdMatricula
        glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
        glbSQL = glbSQL & " and NrPeriodo = " & msknrPeriodo.Text
        glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and DtInicioConcessao = #" & Format6(mskdtInicioConcessao.Text, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Call supRollback()
            GoTo errotratado
        End If

        ' For each previously saved row, its absence in HistoricoAfastamento and
        ' HistoricoAfastamentoIntervalo is deleted, keyed by start date and absence code. This
        ' happens when an interruption date is present or an undo was confirmed. The current rows
        ' are inserted again further down.
        For i = 1 To UBound6(locDataFeriasAnt, 1)
            If IsDate6(mskdtInterrupcao.Text) Or desfazInterrupcao Then

                ' When an automatic interruption is undone, the generating absence is removed too.
                ' It is found by the saved interruption date and the origin code read above.
                If desfazInterrupcao And excluiAfastGerado And Not QH.EOF Then
                    glbSQL = "Delete * from HistoricoAfastamento"
                    glbSQL = glbSQL & " where Cdmatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
                    glbSQL = glbSQL & " and DtInicioAfastamento =#" & Format6(QH![DtInterrupcao].Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and cdMotivoAfastamento = " & glbLoccdAfastamentoOrigemInterr
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo errotratado
                    End If
                    glbSQL = "Delete * from HistoricoAfastamentoIntervalo"
                    glbSQL = glbSQL & " where Cdmatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
                    glbSQL = glbSQL & " and DtInicioAfastamento =#" & Format6(QH![DtInterrupcao].Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and cdAfastamento = " & glbLoccdAfastamentoOrigemInterr
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo errotratado
                    End If
                End If

                glbSQL = "Delete * from HistoricoAfastamento"
                glbSQL = glbSQL & " where Cdmatricula = " & LoccdMatricula
                glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
                glbSQL = glbSQL & " and DtInicioAfastamento =#" & Format6(locDataFeriasAnt(i).dtInicioConcessao, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and cdMotivoAfastamento = " & locDataFeriasAnt(i).cdAfastamento
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Call supRollback()
                    GoTo errotratado
                End If
                glbSQL = "Delete * from HistoricoAfastamentoIntervalo"
                glbSQL = glbSQL & " where Cdmatricula = " & LoccdMatricula
                glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
                glbSQL = glbSQL & " and DtInicioAfastamento =#" & Format6(locDataFeriasAnt(i).dtInicioConcessao, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and cdAfastamento = " & locDataFeriasAnt(i).cdAfastamento
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Call supRollback()
                    GoTo errotratado
                End If
                ' Assigning True to the Short stores -1, which the later test against 0 reads as a
                ' change.
                locAcao = True
            End If
        Next i

        ' A changed interruption date counts as a change even when no rows had been saved before.
        If locdtInterrupcaoAux <> mskdtInterrupcao.Text Then
            locAcao = True
        End If

        ' Acts of rows removed from the grid are deleted before the rows are inserted.
        Call DeletaRegistrosExcluidosDaGrid()


        ' Only rows with days are inserted, so the trailing empty row added by IncluiNovaLinha is
        ' skipped. Without an interruption date the absence code is stored as 0.
        For i = 1 To UBound6(LocDataFerias, 1)
            If LocDataFerias(i).NrDiasFeriasConcedidas > 0 Then
                glbSQL = "Insert into PeriodoConcessaoSemRemun"
                glbSQL = glbSQL & " (cdMatricula, sqContrato, dtInicioPeriodo, nrPeriodo, dtInicioConcessao, dtInicio,"
                glbSQL = glbSQL & "dtFim , NrDias, cdAfastamento, cdAfastamentoOrigemInterr,IdMovtoAtoLegalConc) values ("
                glbSQL = glbSQL & LoccdMatricula
                glbSQL = glbSQL & "," & mskSqContrato.Text
                glbSQL = glbSQL & ",#" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "," & Val(msknrPeriodo.Text)
                glbSQL = glbSQL & ",#" & Format6(mskdtInicioConcessao.Text, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ",#" & Format6(LocDataFerias(i).dtInicioConcessao, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ",#" & Format6(LocDataFerias(i).DtFimConcessao, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "," & Val(LocDataFerias(i).NrDiasFeriasConcedidas)

                If IsDate6(mskdtInterrupcao.Text) Then
                    glbSQL = glbSQL & "," & LocDataFerias(i).cdAfastamento
                Else
                    glbSQL = glbSQL & ",0"
                End If
                glbSQL = glbSQL & ", " & glfCodigoAfastamentoGerador

                ' A zero legal-act id is stored as NULL. A stored id leaves the pending list,
                ' since a saved row now references it.
                If Not IsNull(LocDataFerias(i).IdMovtoAtoLegalConc) Then
                    If LocDataFerias(i).IdMovtoAtoLegalConc <> 0 Then
                        glbSQL = glbSQL & ", " & LocDataFerias(i).IdMovtoAtoLegalConc
                        'excluir ids nao utilizados
                        Call DeleteIdAtoMovtoNaoUtilizados(LocDataFerias(i).IdMovtoAtoLegalConc)
                    Else
                        glbSQL = glbSQL & ",  " & "NULL"
                    End If
                Else
                    glbSQL = glbSQL & ",  " & "NULL"
                End If

                glbSQL = glbSQL & ")"


                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Call supRollback()
                    GoTo errotratado
                End If

                ' With an interruption date each row also becomes an absence. When a generating
                ' absence exists, its observation is rewritten to name this concession's dates. A
                ' new absence covering the row is then inserted, followed by its interval records.
                If IsDate6(mskdtInterrupcao.Text) Then

                    If Val(glfCodigoAfastamentoGerador) <> 0 Then
                        glbSQL = "update HistoricoAfastamento"
                        glbSQL = glbSQL & " set dsObservacao = '" & "Afastamento para Interrupção de Férias " & mskdtInicioConcessao.Text & " " & mskdtFimConcessao.Text & "'"
                        glbSQL = glbSQL & " where Cdmatricula = " & LoccdMatricula
                        glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
                        glbSQL = glbSQL & " and DtInicioAfastamento =#" & Format6(mskdtInterrupcao.Text, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " and cdMotivoAfastamento = " & glfCodigoAfastamentoGerador
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            Call supRollback()
                            GoTo errotratado
                        End If
                    End If
                    locAcao = True
                    glbSQL = "INSERT INTO HistoricoAfastamento ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "sqContrato, "
                    glbSQL = glbSQL & "cdMotivoAfastamento, "
                    glbSQL = glbSQL & "dtInicioAfastamento, "
                    glbSQL = glbSQL & "dtFimAfastamento, "
                    glbSQL = glbSQL & "dsObservacao, "
                    glbSQL = glbSQL & "dtGravacao,"
                    glbSQL = glbSQL & "cdCID,"
                    glbSQL = glbSQL & "inParticipaSefip,"
                    glbSQL = glbSQL & "cdEspecieBeneficioINSS,"
                    glbSQL = glbSQL & "nrBeneficioINSS)"
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & LoccdMatricula
                    glbSQL = glbSQL & ", " & mskSqContrato.Text
                    glbSQL = glbSQL & ", " & LocDataFerias(i).cdAfastamento
                    ' Start and end are combined with a 00:00 time. dtGravacao also receives the
                    ' row's start date, and the CID, SEFIP, benefit species and benefit number
                    ' columns get a blank or zero.
                    glbSQL = glbSQL & ", #" & Format6(LocDataFerias(i).dtInicioConcessao & " " & Format6(0, "00:00", 0, 0), "mm/dd/yyyy h:mm", 0, 0) & "#"
                    glbSQL = glbSQL & ", #" & Format6(LocDataFerias(i).DtFimConcessao & " " & Format6(0, "00:00", 0, 0), "mm/dd/yyyy hh:mm", 0, 0) & "#"
                    glbSQL = glbSQL & ", 'Afastamento para Interrupção de Férias " & mskdtInterrupcao.Text & "'"
                    glbSQL = glbSQL & ", #" & Format6(LocDataFerias(i).dtInicioConcessao & " " & Format6(0, "00:00", 0, 0), "mm/dd/yyyy h:mm", 0, 0) & "#"
                    glbSQL = glbSQL & ", ' '"
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo errotratado
                    End If
                    ' GravaHistoricoAfastamentoIntervalos writes the interval records for the new
                    ' absence; a False result rolls back like a failed statement.
                    If Not GravaHistoricoAfastamentoIntervalos(LoccdMatricula, mskSqContrato.Text, LocDataFerias(i).dtInicioConcessao, LocDataFerias(i).DtFimConcessao, LocDataFerias(i).cdAfastamento) Then
                        Call supRollback()
                        GoTo errotratado
                    End If
                End If

            End If
        Next i

        ' After any change, the alteration dates are updated. If the interruption month is not
        ' after the reference month, the employee's calculation for the reference date is deleted.
        ' Months are compared as yyyymm text.
        If locAcao <> 0 Then
            If Not Atualiza_dtAltFxaTpo_dtAltFer13s(glbCdPessoa, LoccdMatricula, mskSqContrato.Text) Then GoTo errotratado
            If Format6(mskdtInterrupcao.Text, "yyyymm", 0, 0) <= Format6(glbDtRef, "yyyymm", 0, 0) Then
                'apaga o calculo do funcionario da matricula
                Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdPessoa"), LoccdMatricula, mskSqContrato.Text, glbDtRef, 9, 1, False, False, False, 0, True, 0)
            End If
        End If

        supLogAtualizacao(sbbButtonBar.Menu, "ALT Interrupção Férias Matricula:" & LoccdMatricula & ",Contr.:" & mskSqContrato.Text)
        supCommitTrans()
        Call DeletaFiltroResultadoCod(0, 0, 36)
        ' The flags return to their initial values and the form is cleared, so the next concession
        ' must be loaded again.
        locInterrupcaoSalva = False
        desfazInterrupcao = False
        excluiAfastGerado = False
        supLimpaForm(Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
errotratado:
        ' supVerificaErro decides what happens next. OK retries the failing statement with Resume,
        ' Cancel falls through to clear the form, and any other answer leaves the form as it is.
        Select Case supVerificaErro(Err)
            Case vbOK
                Resume
            Case vbCancel
            Case Else
                Exit Sub
        End Select
        supLimpaForm(Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Column 4 opens the legal-act modal for a sub-period row with movement type 25, while the
    ''' interruption itself uses 24. The returned id is stored on the row, or 0 when none is
    ''' returned. A new id not yet present in PeriodoConcessaoSemRemun joins the pending list.
    ''' </summary>
    Public Sub trgDataFerias_ClickExt(Row As Integer, Col As Short, Button As Short)
        Try
            If Col = 4 Then
                Dim ClasFormMovtoAtoLeg As clrCadastraAtoLegal
                glbDocumentoLegal.cdTipoDocumentoLegal = vbEmpty
                glbDocumentoLegal.dtAnoDocumentoLegal = vbEmpty
                glbDocumentoLegal.nrDocumentoLegal = ""
                glbDocumentoLegal.sqMovimentoAto = vbEmpty

                glbFrmMovimentoLegalIndividual = True
                glbNmModulo = " "
                glbItemSelect = "IF" & "@" & locNomeTabela2 & "@" & "@"
                GlbcdTipoMovimentoAto = 25
                GlbcdTipoEfetividade = 0
                GlbCdMatriculaAtoL = glbCdMatricula
                GlbSqContratoAtoL = glbSqContrato
                glbDocumentoLegal.InModulo = "INTFER"

                ClasFormMovtoAtoLeg = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
                ClasFormMovtoAtoLeg.ID_MovAtoLegal = 0

                ' The test against zero is what decides whether the row already has an act to show
                ' in the modal.
                If Not IsNull(LocDataFerias(Row).IdMovtoAtoLegalConc) Then
                    If LocDataFerias(Row).IdMovtoAtoLegalConc <> 0 Then
                        ClasFormMovtoAtoLeg.ID_MovAtoLegal = LocDataFerias(Row).IdMovtoAtoLegalConc
                    End If
                End If

                If IsDate6(LocDataFerias(Row).DtFimConcessao) Then
                    ClasFormMovtoAtoLeg.DtInicioMvtAto = LocDataFerias(Row).dtInicioConcessao
                End If

                supLePermissoesFuncao(sbbButtonBar.Menu)
                ClasFormMovtoAtoLeg.ID_MovAtoLegal = IdMovtoAtoLegalInt
                ClasFormMovtoAtoLeg.DtInicioMvtAto = mskdtInterrupcao.Text
                supAbreFormModal(ClasFormMovtoAtoLeg, "", True)
                ' A zero from the modal clears the row's act, so Grava will store NULL for it.
                If ClasFormMovtoAtoLeg.ID_MovAtoLegal <> 0 Then
                    LocDataFerias(Row).IdMovtoAtoLegalConc = ClasFormMovtoAtoLeg.ID_MovAtoLegal
                Else
                    LocDataFerias(Row).IdMovtoAtoLegalConc = 0
                End If
                If ClasFormMovtoAtoLeg.ID_MovAtoLegal <> 0 Then
                    If Not EhIdUtilizadoConcessaoFer(ClasFormMovtoAtoLeg.ID_MovAtoLegal) Then
                        'em todos os outros pontos do sistema os ids nao utilizados sao deletados logo apos gravarmos os ids associados ao registro
                        'da tabela isso nao eh possivel na interrupcao de ferias pois, o registro a.l so eh associado a um id de a.l.(IdMovtoAtoLegalConc)
                        'quando o usuario clica em gravar.entao, se os ids nao utilizados fossem deletados apares de clicarmos em gravar, isso
                        'tornaria a interrupcao de ferias exceto nos ids associados (IdMovtoAtoLegalInt)(IdMovtoAtoLegalConc), logo, os ids nao utilizado
                        'serao deletados apares de sair da tela (form_unload) e para isso vamos precisar guarda-los
                        Call GravaIdAtoMovtoNaoUtilizados(ClasFormMovtoAtoLeg.ID_MovAtoLegal)
                    End If
                End If

                trgDataFerias.Refresh(trgDataFerias.RowIndex)

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Queues the act of a removed row, with the row number beside the id; Grava later deletes the
    ''' act.
    ''' </summary>
    Private Sub GravaRegistroDeletadoNaGrid(ByVal parLinha As Integer, ByVal parIdMovtAtoLegal As Integer)
        locContainerDelConc.Insert()
        locContainerDelConc.Fields("Linha").AsInteger = parLinha
        locContainerDelConc.Fields("IdMovtAtoLegal").AsInteger = parIdMovtAtoLegal
    End Sub

    ''' <summary>
    ''' Before the rows shift, the deleted row's legal act, if it has one, is queued for deletion at
    ''' save time. The balance is recomputed afterwards.
    ''' </summary>
    Public Sub trgDataFerias_RowDelete(ByVal Row As Integer)
        Try

            If Not IsNull(LocDataFerias(Row).IdMovtoAtoLegalConc) Then
                If LocDataFerias(Row).IdMovtoAtoLegalConc <> 0 Then
                    Call GravaRegistroDeletadoNaGrid(Row, LocDataFerias(Row).IdMovtoAtoLegalConc)
                End If
            End If

            Call excluilinha()
            Call ApuraSaldo()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The grid reads its cells on demand from LocDataFerias by row. Columns 1 to 3 give start, end
    ''' and days, and column 5 the legal-act id. Column 4, the one ClickExt reacts to, gets no value
    ''' here.
    ''' </summary>
    Public Sub trgDataFerias_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDataFerias.Fetch

        Try
            ' verifica qual celula da grade irá carregar
            Select Case Col
                Case 1
                    'caso celula = 1 carrega data de inicio de férias concedida
                    Value = LocDataFerias(Row).dtInicioConcessao
                Case 2
                    'caso celula = 2 carrega data de fim de férias concedida
                    Value = LocDataFerias(Row).DtFimConcessao
                Case 3
                    'caso celula = 3 carrega dias férias concedidas
                    Value = Str6(LocDataFerias(Row).NrDiasFeriasConcedidas)
                Case 5
                    Value = LocDataFerias(Row).IdMovtoAtoLegalConc
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub trgDataFerias_Enter()
        Try
            Dim Ultimo = UBound6(LocDataFerias, 1)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' A new row is always appended at the end, whatever row the user was on.
    ''' </summary>
    Public Sub trgDataFerias_RowInsert(ByVal Row As Integer)
        Try
            'Chama procedure para incluir nova linha
            Call IncluiNovaLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Typing is blocked in two cases. The first is a saved row whose start precedes the reference
    ''' date while an interruption date exists. The second is the days column of a saved row that
    ''' has no start date. Rows numbered beyond locDataFeriasAnt's count are new and stay editable.
    ''' </summary>
    Public Sub trgDataFerias_KeyPress(ByRef KeyAscii As Short)
        Try
            'Bloqueia digitação na data de interrupção
            If IsDate6(LocDataFerias(trgDataFerias.RowIndex).dtInicioConcessao) And IsDate6(mskdtInterrupcao.Text) Then
                If Format6(LocDataFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm/dd", 0, 0) < Format6(glbDtRef, "yyyy/mm/dd", 0, 0) And IsDate6(mskdtInterrupcao.Text) And trgDataFerias.RowIndex <= UBound6(locDataFeriasAnt, 1) Then
                    KeyAscii = 0
                End If
            End If

            If trgDataFerias.ColumnIndex = 3 Then
                If Not IsDate6(LocDataFerias(trgDataFerias.RowIndex).dtInicioConcessao) And trgDataFerias.RowIndex <= UBound6(locDataFeriasAnt, 1) Then
                    KeyAscii = 0
                End If
            End If


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgDataFerias_Leave()
        Try
            Call supValidaCampo(trgDataFerias)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Validates each edited cell and stores it into LocDataFerias; setting Cancel keeps the edit
    ''' open after a message. Column 1 checks the start, column 3 derives the end from the day count
    ''' and rechecks it, and columns 2 and 5 are stored as typed.
    ''' </summary>
    Public Sub trgDataFerias_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDataFerias.CellValidate
        Dim i As Short
        Try
            ' Validações para o primeiro campo do grid: data inicial férias concedidas
            Select Case Col
                Case 1
                    ' A start date must not fall inside a sub-period of another concession. It
                    ' must come after the interruption date and outside the other grid rows and
                    ' the other concessions, and the employee must not be absent that day.
                    If IsDate6(Value) Then
                        'Verifica se período já foi informado em outra linha
                        If PeriodoJaInformadoNaBaseDados(mskdtInicioConcessao.Text, Value) Then
                            supSMsgBox("A data informada está em outro período.", vbExclamation)
                            trgDataFerias.Refresh(trgDataFerias.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If

                        'Verifica se primeiro campo da grade é menor que
                        'o campo data de Interrupção
                        If Format6(Value, "yyyy/mm/dd", 0, 0) <= Format6(mskdtInterrupcao.Text, "yyyy/mm/dd", 0, 0) Then
                            'se mensagem apresentada então
                            supSMsgBox("A data informada é menor ou igual a data de interrupção.", vbExclamation)
                            trgDataFerias.Refresh(trgDataFerias.RowIndex)
                            ' então volta para o campo data grade
                            Cancel = True
                            Exit Sub
                        End If

                        'Verifica se periodo já está informado para outra data
                        For i = 1 To UBound6(LocDataFerias, 1)
                            ' The row being edited is skipped, so a changed start is not compared
                            ' against its own old dates.
                            If Not i = Row Then
                                If Format6(Value, "yyyy/mm/dd", 0, 0) >= Format6(LocDataFerias(i).dtInicioConcessao, "yyyy/mm/dd", 0, 0) And Format6(Value, "yyyy/mm/dd", 0, 0) <= Format6(LocDataFerias(i).DtFimConcessao, "yyyy/mm/dd", 0, 0) Then
                                    supSMsgBox("A data informada está em outro período.", vbExclamation)
                                    trgDataFerias.Refresh(trgDataFerias.RowIndex)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If

                        Next i
                        'Verifica se periodo já está informado para outra data na tabela de períodos concedidos
                        For i = 1 To UBound6(locDataFeriasOutras, 1)

                            If Format6(Value, "yyyy/mm/dd", 0, 0) >= Format6(locDataFeriasOutras(i).dtInicioConcessao, "yyyy/mm/dd", 0, 0) And Format6(Value, "yyyy/mm/dd", 0, 0) <= Format6(locDataFeriasOutras(i).DtFimConcessao, "yyyy/mm/dd", 0, 0) Then
                                supSMsgBox("A data informada está em outro período.", vbExclamation)
                                trgDataFerias.Refresh(trgDataFerias.RowIndex)
                                Cancel = True
                                Exit Sub
                            End If

                        Next i
                        If PossuiAfastamentoNaData(Value) Then
                            supSMsgBox("Funcionário afastado na data informada.", vbExclamation)
                            trgDataFerias.Refresh(trgDataFerias.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    ' se não houver motivo de afastamento cadastrado
                    If IsDate6(mskdtInterrupcao.Text) And locCdAfastamentoFerias = 0 Then
                        supSMsgBox("Código de Afastamento de Interrupção não está informado na parametrização.", vbExclamation)
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                        Cancel = True
                        Exit Sub
                    End If
                    ' Only a row that had no start yet receives the configured code, so saved rows
                    ' keep the code they were loaded with.
                    If Not IsDate6(LocDataFerias(Row).dtInicioConcessao) Then LocDataFerias(Row).cdAfastamento = locCdAfastamentoFerias
                    LocDataFerias(Row).dtInicioConcessao = Value
                    Call ApuraSaldo()


                    ' Se não for informado um periodo, carrega com o saldo total de dias
                    If LocDataFerias(Row).NrDiasFeriasConcedidas = 0 Then
                        LocDataFerias(Row).NrDiasFeriasConcedidas = Val(msknrDiasSaldoSemRemuner.Text) - LocnrDiasFerias
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                    End If

                    ' Once a row has a start, the interruption date is locked, since the balance
                    ' the rows depend on comes from it.
                    mskdtInterrupcao.Enabled = False
                    ' Validações para o segundo campo do grid: data final férias concedidas
                Case 2
                    LocDataFerias(Row).DtFimConcessao = Value

                Case 3
                    LocDataFerias(Row).NrDiasFeriasConcedidas = CShort(Value)

                    ' Se já foi informado  dias férias concedidas, o sistema verifica se o
                    ' novo período pode ser abrangido de acordo com o saldo de férias

                    If IsDate6(LocDataFerias(Row).dtInicioConcessao) Then
                        Dim TempDtFim As Date
                        ' The end is start plus days minus one, so 7 days from day 5 end on day
                        ' 11. The new end date is then checked against absences, the other rows,
                        ' the other concessions and the stored sub-periods.
                        TempDtFim = DateAdd6("d", Val(Value) - 1, LocDataFerias(Row).dtInicioConcessao)
                        If PossuiAfastamentoNaData(TempDtFim) Then
                            supSMsgBox("Funcionário afastado na data informada.", vbExclamation)
                            trgDataFerias.Refresh(trgDataFerias.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If
                        LocDataFerias(Row).DtFimConcessao = TempDtFim

                        For i = 1 To UBound6(LocDataFerias, 1)
                            If Not i = Row Then
                                If Format6(LocDataFerias(Row).DtFimConcessao, "yyyy/mm/dd", 0, 0) >= Format6(LocDataFerias(i).dtInicioConcessao, "yyyy/mm/dd", 0, 0) And Format6(LocDataFerias(Row).DtFimConcessao, "yyyy/mm/dd", 0, 0) <= Format6(LocDataFerias(i).DtFimConcessao, "yyyy/mm/dd", 0, 0) Then
                                    supSMsgBox("A data informada está em outro período.", vbExclamation)
                                    trgDataFerias.Refresh(trgDataFerias.RowIndex)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next i
                        'Verifica se periodo já está informado para outra data na tabela de períodos concedidos
                        For i = 1 To UBound6(locDataFeriasOutras, 1)
                            If Format6(LocDataFerias(Row).DtFimConcessao, "yyyy/mm/dd", 0, 0) >= Format6(locDataFeriasOutras(i).dtInicioConcessao, "yyyy/mm/dd", 0, 0) And Format6(LocDataFerias(Row).DtFimConcessao, "yyyy/mm/dd", 0, 0) <= Format6(locDataFeriasOutras(i).DtFimConcessao, "yyyy/mm/dd", 0, 0) Then
                                supSMsgBox("A data informada está em outro período.", vbExclamation)
                                trgDataFerias.Refresh(trgDataFerias.RowIndex)
                                Cancel = True
                                Exit Sub
                            End If
                        Next i

                        If PeriodoJaInformadoNaBaseDados(mskdtInicioConcessao.Text, LocDataFerias(Row).DtFimConcessao) Then
                            supSMsgBox("A data informada está em outro período.", vbExclamation)
                            trgDataFerias.Refresh(trgDataFerias.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    Call ApuraSaldo()

                    'verifica se os dias preenchidos na grade cabe no saldo de férias
                    If LocnrDiasFerias <= Val(msknrDiasSaldoSemRemuner.Text) Then
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                    Else
                        supSMsgBox("Dias Concedidos maior que " & msknrDiasSaldoSemRemuner.Text & " (Saldo de Férias Interrompidas).", vbExclamation)
                        trgDataFerias.Refresh(trgDataFerias.RowIndex)
                        Cancel = True
                        Exit Sub
                    End If
                Case 5
                    LocDataFerias(Row).IdMovtoAtoLegalConc = CShort(Value)
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' True when any absence of the selected employee and contract spans the date, inclusive at
    ''' both ends. Matricula and contract come from SelecaoFuncionario rather than from the form
    ''' fields, and TOP 1 limits the query to an existence check.
    ''' </summary>
    Private Function PossuiAfastamentoNaData(data As Date) As Boolean
        Dim Sql As String = String.Format("" & vbNewLine _
                                        & "SELECT TOP 1 1" & vbNewLine _
                                        & "FROM HISTORICOAFASTAMENTO" & vbNewLine _
                                        & "WHERE CdMatricula = {0}" & vbNewLine _
                                        & "  AND SqContrato = {1}" & vbNewLine _
                                        & "  AND '{2}' BETWEEN DtInicioAfastamento and DtFimAfastamento" & vbNewLine _
                                        , SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, data.ToSql())

        Dim QH As DAORecordset
        Try
            funConsultaSQLEx(Sql, 512, glbDatabaseEmpresaODBC, QH)
            Return Not QH.EOF
        Finally
            ' The recordset is closed in Finally, after the result has been taken.
            QH.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Clears the form but keeps the selected employee's code and name across Limpa_Campos. If both
    ''' fields are enabled they are emptied for a new search; otherwise they are re-enabled and
    ''' focus goes to the code. Flags and the automatic-mode status return to their defaults, and
    ''' saving stays disabled until a concession loads.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Dim locCdMat As String = ""
        Dim locNmFunc As String = ""

        Try
            locCdMat = txtCdMatricula.Text
            locNmFunc = txtNmFuncionario.Text
            locInterrupcaoSalva = False
            desfazInterrupcao = False
            excluiAfastGerado = False
            Call Limpa_Campos(Form)
            glbCdAtivo = vbEmpty
            txtCdMatricula.Text = locCdMat
            txtNmFuncionario.Text = locNmFunc
            trgDataFerias.Rows = 0
            trgDataFerias.Refresh(0)

            If txtNmFuncionario.Text <> "" Then
                If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    txtNmFuncionario.Enabled = True
                    supVoltaCampo(txtNmFuncionario)
                Else
                    txtNmFuncionario.Enabled = True
                    txtCdMatricula.Enabled = True
                    txtNmFuncionario.Enabled = True
                    supVoltaCampo(txtCdMatricula)
                End If

            End If
            mskdsMotivoInterrupcao.Enabled = True
            mskdtInicioConcessao.Enabled = True
            mskdtInterrupcao.Enabled = True
            locdtInterrupcaoAux = ""
            msknrDiasSaldoSemRemuner.Enabled = True
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            lblStatus.Caption = ""
            glfProgramacaoAutomatica = False
            glfCodigoAfastamentoGerador = 0
            glfNomeAfastamentoGerador = ""
            glfDataInicioAfastamentoGerador = ""
            glfDataFimAfastamentoGerador = ""
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Employee picker bound to the name, code and contract fields. Its AposSelecaoCompleta event
    ''' sets LoccdMatricula and the dismissal flag.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Prepares the screen. It creates the employee picker, reads the reference date used by the
    ''' date checks, resets the row array to element 0 only, and creates both legal-act containers
    ''' used by the grid, save and unload paths.
    ''' </summary>
    Public Sub Form_Load()
        Try
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            ajustaPropriedadesPadrao(Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            supLimpaForm(Form)
            glbCdAtivo = vbEmpty
            txtNmFuncionario.Clear()
            txtCdMatricula.Clear()
            ' glbDtRef decides whether an interruption keeps automatic mode, which saved rows are
            ' locked in the grid, and whether saving deletes the calculation.
            glbDtRef = LeDataReferencia()
            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

            locInterrupcaoSalva = False
            desfazInterrupcao = False
            excluiAfastGerado = False

            ReDim LocDataFerias(0)

            trgDataFerias.Refresh(0)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locButtonDataClick = False
            glfProgramacaoAutomatica = False
            glfCodigoAfastamentoGerador = 0
            glfNomeAfastamentoGerador = ""
            glfDataInicioAfastamentoGerador = ""
            glfDataFimAfastamentoGerador = ""

            locCmdSQLIntFer = ""
            locTpCmdSQL = ""

            locContainerDelConc = New clsContainer
            locContainerIdNaoGravados = New clsContainer

            cmdAtoLegal.Enabled = True

            glfDemitido = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one empty row after recomputing the balance. The new row has zero days, so it does
    ''' not change ApuraSaldo's total.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        Call ApuraSaldo()

        ReDim Preserve LocDataFerias(0 To UBound6(LocDataFerias, 1) + 1)
        trgDataFerias.Rows = UBound6(LocDataFerias, 1)
        trgDataFerias.Refresh(0)
    End Sub

    ''' <summary>
    ''' Removes the current grid row by copying each following row one place up (dates, days and
    ''' legal act) and dropping the last element. A grid emptied this way gets a fresh empty row, so
    ''' at least one row remains. Nothing happens when no row is current.
    ''' </summary>
    Public Sub excluilinha()

        Dim i As Short


        ' carregar a linha com os dados seguinte se existir, fazendo a exclusão da 
        ' linha desejada
        If trgDataFerias.RowIndex > 0 Then
            For i = trgDataFerias.RowIndex + 1 To trgDataFerias.Rows
                LocDataFerias(i - 1).dtInicioConcessao = LocDataFerias(i).dtInicioConcessao
                LocDataFerias(i - 1).DtFimConcessao = LocDataFerias(i).DtFimConcessao
                LocDataFerias(i - 1).NrDiasFeriasConcedidas = LocDataFerias(i).NrDiasFeriasConcedidas
                LocDataFerias(i - 1).IdMovtoAtoLegalConc = LocDataFerias(i).IdMovtoAtoLegalConc
            Next i
            ReDim Preserve LocDataFerias(0 To UBound6(LocDataFerias, 1) - 1)
            If UBound6(LocDataFerias, 1) = 0 Then
                Call IncluiNovaLinha()
            End If
            trgDataFerias.Rows = UBound6(LocDataFerias, 1)
            trgDataFerias.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Deletes legal acts obtained during the session that neither a concession nor a sub-period
    ''' references, then releases the employee picker.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            If locContainerIdNaoGravados.Count <> 0 Then
                locContainerIdNaoGravados.MoveFirst()
                Do While Not locContainerIdNaoGravados.EOF
                    ' An id saved during the session is referenced by a table and is therefore
                    ' kept.
                    If Not EhIdUtilizadoConcessaoFer(locContainerIdNaoGravados.Fields("IdMovtoAtoLegal").AsInteger) And Not EhIdUtilizadoInterrupcaoFer(locContainerIdNaoGravados.Fields("IdMovtoAtoLegal").AsInteger) Then
                        Call DeleteMovimentoAtoLegal(locContainerIdNaoGravados.Fields("IdMovtoAtoLegal").AsInteger)
                    End If
                    locContainerIdNaoGravados.MoveNext()
                Loop
            End If
            SelecaoFuncionario.Finalize()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the concession typed in mskdtInicioConcessao, with its acquisition period and all
    ''' state that depends on it. This covers the balance, the interruption date and motive, the
    ''' vacation type and its absence code, the saved sub-periods, the automatic-mode origin, the
    ''' other concessions, and which controls stay editable. The concession date is locked
    ''' afterwards, so switching concessions goes through sbbButtonBar_Limpa.
    ''' </summary>
    Private Sub ReabreArquivo()
        Dim QH As DAORecordset
        Dim PeriodoFechado As Short
        IdMovtoAtoLegalInt = vbEmpty
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Carrega Períodos
        glbSQL = "select PeriodoConcessao.*,dtFimPeriodo,nrDiasSaldoSemRemuner,cdTipoFerias, "
        ' The subquery fetches the origin absence code from one stored sub-period of this
        ' concession, next to the concession and acquisition-period columns.
        glbSQL = glbSQL & "       (SELECT top 1 cdafastamentoorigeminterr"
        glbSQL = glbSQL & "        From periodoconcessaosemremun"
        glbSQL = glbSQL & "        WHERE  dtinicioconcessao = #" & Format6(mskdtInicioConcessao.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "               AND dtinicioperiodo = periodoconcessao.DtInicioPeriodo"
        glbSQL = glbSQL & "               AND nrperiodo = periodoconcessao.nrperiodo"
        glbSQL = glbSQL & "            AND cdmatricula = " & LoccdMatricula
        glbSQL = glbSQL & "            AND sqcontrato = " & mskSqContrato.Text & ") AS cdafastamentoorigeminterr"
        glbSQL = glbSQL & " from PeriodoConcessao,PeriodoAquisicao "
        glbSQL = glbSQL & " where PeriodoConcessao.CdMatricula = " & LoccdMatricula
        glbSQL = glbSQL & " and PeriodoConcessao.SqContrato = " & mskSqContrato.Text
        glbSQL = glbSQL & " and DtInicioConcessao = #" & Format6(mskdtInicioConcessao.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and PeriodoAquisicao.cdMatricula = PeriodoConcessao.CdMatricula"
        glbSQL = glbSQL & " and PeriodoAquisicao.SqContrato = PeriodoConcessao.SqContrato"
        glbSQL = glbSQL & " and PeriodoAquisicao.dtInicioPeriodo = PeriodoConcessao.dtInicioPeriodo"

        ' A query that cannot be opened leaves the fields as they were.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, QH) Then Exit Sub
        If QH.EOF Then
            supSMsgBox("Período de férias não encontrado.", vbExclamation)
            QH.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskdtInicioConcessao)
            Exit Sub
        End If
        mskdtFimConcessao.Text = QH![DtFimConcessao].Value
        'buscar no periodoaquisitivo
        mskdtInicioPeriodo.Text = QH![dtInicioPeriodo].Value
        mskdtFimPeriodo.Text = QH![dtFimPeriodo].Value

        msknrPeriodo.Text = QH![NrPeriodo].Value
        If Not IsNull(QH![IdMovtoAtoLegalInt].Value) Then
            IdMovtoAtoLegalInt = QH![IdMovtoAtoLegalInt].Value
        End If

        Dim locDiasInterrompidosMesmPeriodoAquisitivoOutraConcessao As Short
        'calculo dos dias de interrupcao.
        locDiasInterrompidosMesmPeriodoAquisitivoOutraConcessao = Dias_Interrompidos_Mesmo_Periodo_Aquisitivo_Outra_Concessao(LoccdMatricula, mskSqContrato.Text, mskdtInicioPeriodo.Text, mskdtInicioConcessao.Text)

        ' The displayed balance excludes the days interrupted in other concessions of the same
        ' acquisition period, but only when the stored value is larger. A stored 15 with 5 days
        ' elsewhere shows 10, while 5 with 5 elsewhere stays 5. Grava adds those days back.
        If IsNull(QH![nrDiasSaldoSemRemuner].Value) Then
            msknrDiasSaldoSemRemuner.Text = "0"
        Else
            msknrDiasSaldoSemRemuner.Text = QH![nrDiasSaldoSemRemuner].Value
            ' se houve interrupcao anterior, o saldo de dias interrompidos eh decrementado do saldo de dias nao remunerados
            If locDiasInterrompidosMesmPeriodoAquisitivoOutraConcessao > 0 Then
                If QH![nrDiasSaldoSemRemuner].Value > locDiasInterrompidosMesmPeriodoAquisitivoOutraConcessao Then
                    msknrDiasSaldoSemRemuner.Text = msknrDiasSaldoSemRemuner.Text - locDiasInterrompidosMesmPeriodoAquisitivoOutraConcessao
                End If
            End If

        End If
        mskdtInterrupcao.Text = QH![DtInterrupcao].Value
        glfInterrupcaoAutomatica = ""
        ' A saved date marks the interruption as saved, keeps it for restoring when an undo is
        ' declined, and records it for change detection in Grava.
        If Not IsNull(QH![DtInterrupcao].Value) Then
            locInterrupcaoSalva = True
            glfInterrupcaoAutomatica = QH![DtInterrupcao].Value
        End If
        excluiAfastGerado = False
        If Not IsNull(QH![DtInterrupcao].Value) Then
            locdtInterrupcaoAux = QH![DtInterrupcao].Value
        End If

        ' A saved interruption in a closed payroll month sets PeriodoFechado, which keeps the save
        ' button from being enabled below. The balance field is locked whenever a date exists.
        If IsDate6(mskdtInterrupcao.Text) Then
            If BuscaValorFicha("B", "VI", LoccdMatricula, mskSqContrato.Text, "01/" & Format6(mskdtInterrupcao.Text, "mm/yyyy", 0, 0), 9, 1, 2100, " ") > 0 Then
                If VerificaDataMovimentoFolha("01/" & Format6(mskdtInterrupcao.Text, "mm/yyyy", 0, 0), "01/" & Format6(mskdtInterrupcao.Text, "mm/yyyy", 0, 0)) Then
                    If VerificaCalculoFechado(True, 9) Then PeriodoFechado = True
                End If
            End If
            msknrDiasSaldoSemRemuner.Enabled = False
        End If

        If IsNull(QH![dsMotivoInterrupcao].Value) Then
            mskdsMotivoInterrupcao.Clear()
        Else
            mskdsMotivoInterrupcao.Text = QH![dsMotivoInterrupcao].Value
        End If
        'Carrega Tipo de Férias
        If Not IsNull(QH![cdTipoFerias].Value) Then
            LoccdTipoFerias = QH![cdTipoFerias].Value
        End If
        'qdo o tipo de ferias nao eh obtido da tabela de periodo de aquisicao
        'ele eh obtido a partir do movimento de funcionario
        If LoccdTipoFerias = 0 Then
            ' When the acquisition period has no vacation type, the employee's own type is used;
            ' InstalacaoFerias then gives the absence code for new rows.
            LoccdTipoFerias = BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdTipoFerias")
        End If
        glbSQL = "Select * from InstalacaoFerias"
        glbSQL = glbSQL & " where cdTipoFerias =" & LoccdTipoFerias
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then locCdAfastamentoFerias = glbSnapShot![cdAfastamento].Value
        glbSnapShot.Close()
        QH.Close()

        'Carrega dias de concessão no Sem Remuneração
        glbSQL = "Select * from PeriodoConcessaoSemRemun"
        glbSQL = glbSQL & " where Cdmatricula = " & LoccdMatricula
        glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
        glbSQL = glbSQL & " and NrPeriodo = " & Val(msknrPeriodo.Text)
        glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and DtInicioConcessao = #" & Format6(mskdtInicioConcessao.Text, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, QH) Then Exit Sub

        'Limpa array das concessões/interrupções
        ReDim LocDataFerias(0)
        ' Both arrays restart at element 0 and automatic mode is recomputed. A positive origin
        ' code on the first stored row turns it on and loads the generating absence's name and
        ' dates for the status label.
        ReDim locDataFeriasAnt(0)
        glfProgramacaoAutomatica = False
        glfCodigoAfastamentoGerador = 0
        glfNomeAfastamentoGerador = ""
        If Not QH.EOF Then
            If Val(QH![cdAfastamentoOrigemInterr].Value) > 0 Then
                glfProgramacaoAutomatica = True
                glfCodigoAfastamentoGerador = QH![cdAfastamentoOrigemInterr].Value
                glfNomeAfastamentoGerador = RetornaDescricaoMotivoAfastamento(glfCodigoAfastamentoGerador)
                CarregarDataAfastamento(glfCodigoAfastamentoGerador)
            End If
        End If
        DefineMensagemStatus()
        ' Stored rows entered by hand lock the interruption date; in automatic mode the date field
        ' stays enabled.
        If QH.RecordCount > 0 AndAlso Not glfProgramacaoAutomatica Then
            mskdtInterrupcao.Enabled = False
        End If
        ' Each stored sub-period goes into both LocDataFerias and the locDataFeriasAnt snapshot,
        ' in recordset order.
        Do While Not QH.EOF
            ReDim Preserve LocDataFerias(0 To UBound6(LocDataFerias, 1) + 1)
            LocDataFerias(UBound6(LocDataFerias, 1)).dtInicioConcessao = QH![dtInicio].Value
            LocDataFerias(UBound6(LocDataFerias, 1)).DtFimConcessao = QH![dtFim].Value
            LocDataFerias(UBound6(LocDataFerias, 1)).NrDiasFeriasConcedidas = QH![nrDias].Value
            LocDataFerias(UBound6(LocDataFerias, 1)).cdAfastamento = QH![cdAfastamento].Value
            If Not IsNull(QH![IdMovtoAtoLegalConc].Value) Then
                LocDataFerias(UBound6(LocDataFerias, 1)).IdMovtoAtoLegalConc = QH![IdMovtoAtoLegalConc].Value
            End If
            ReDim Preserve locDataFeriasAnt(0 To UBound6(locDataFeriasAnt, 1) + 1)
            locDataFeriasAnt(UBound6(locDataFeriasAnt, 1)).dtInicioConcessao = QH![dtInicio].Value
            locDataFeriasAnt(UBound6(locDataFeriasAnt, 1)).DtFimConcessao = QH![dtFim].Value
            locDataFeriasAnt(UBound6(locDataFeriasAnt, 1)).NrDiasFeriasConcedidas = QH![nrDias].Value
            locDataFeriasAnt(UBound6(locDataFeriasAnt, 1)).cdAfastamento = QH![cdAfastamento].Value
            If Not IsNull(QH![IdMovtoAtoLegalConc].Value) Then
                locDataFeriasAnt(UBound6(locDataFeriasAnt, 1)).IdMovtoAtoLegalConc = QH![IdMovtoAtoLegalConc].Value
            End If
            QH.MoveNext()
        Loop
        ' Both branches below end with one trailing empty row for new entries.
        QH.Close()
        'cria linha nova (que verifica qual dia util e carrega dias em branco)
        If UBound6(LocDataFerias, 1) > 0 Then
            Call IncluiNovaLinha()
            trgDataFerias.Rows = UBound6(LocDataFerias, 1)
            trgDataFerias.Refresh(0)
        Else
            Call IncluiNovaLinha()
        End If
        ' A dismissed employee never gets the save button. A closed month leaves the button in its
        ' current state, and otherwise permissions decide.
        If glfDemitido Then
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
        ElseIf Not PeriodoFechado Then
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        End If
        mskdtInicioConcessao.Enabled = False

        'Carrega as demais concessões do funcionário
        glbSQL = "Select * from PeriodoConcessao"
        ' The other concessions' start and end dates feed the overlap checks in CellValidate. In
        ' automatic mode the grid is disabled altogether.
        glbSQL = glbSQL & " where Cdmatricula = " & LoccdMatricula
        glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
        glbSQL = glbSQL & " and DtInicioConcessao <> #" & Format6(mskdtInicioConcessao.Text, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, QH) Then Exit Sub
        ReDim locDataFeriasOutras(0)
        Do While Not QH.EOF
            ReDim Preserve locDataFeriasOutras(0 To UBound6(locDataFeriasOutras, 1) + 1)
            locDataFeriasOutras(UBound6(locDataFeriasOutras, 1)).dtInicioConcessao = QH![dtInicioConcessao].Value
            locDataFeriasOutras(UBound6(locDataFeriasOutras, 1)).DtFimConcessao = QH![DtFimConcessao].Value

            QH.MoveNext()
        Loop
        QH.Close()
        trgDataFerias.Enabled = Not glfProgramacaoAutomatica


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Checks the employee, the contract and both concession dates. It returns False and focuses
    ''' the first missing field, checking employee data before dates.
    ''' </summary>
    Public Function ValidarCamposPesquisaCodigoAfastamento() As Boolean

        If LoccdMatricula = "" Or mskSqContrato.Text = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(txtCdMatricula)
            Return False
        End If

        If mskdtInicioConcessao.FormattedText = "" Or mskdtFimConcessao.FormattedText = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            If mskdtInicioConcessao.FormattedText = "" Then
                supVoltaCampo(mskdtInicioConcessao)
            Else
                supVoltaCampo(mskdtFimConcessao)
            End If
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' True when the date lies inside a concession of the employee flagged with inTemDoisPeriodos =
    ''' -1; a failed query returns False.
    ''' </summary>
    Private Function TemDoisPeriodosAndDataCaiNoPrimeiro(Data As String) As Boolean
        Dim Sql As String = "SELECT 1 FROM PeriodoConcessao "
        ' verifica se algum registro com a chave digitada já existe.
        TemDoisPeriodosAndDataCaiNoPrimeiro = False

        Dim QH As DAORecordset
        If Not supCreateRecordset(Sql _
                                  & " WHERE cdMatricula = " & LoccdMatricula _
                                  & " AND sqContrato = " & mskSqContrato.Text _
                                  & " AND DtInicioConcessao <= #" & Format6(Data, "mm/dd/yyyy", 0, 0) & "#" _
                                  & " AND DtFimConcessao >= #" & Format6(Data, "mm/dd/yyyy", 0, 0) & "#" _
                                  & " AND inTemDoisPeriodos = -1 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, QH) Then Exit Function
        TemDoisPeriodosAndDataCaiNoPrimeiro = Not QH.EOF

    End Function

    ''' <summary>
    ''' Returns the absence reason's description, or nothing when the code is unknown or the query
    ''' fails.
    ''' </summary>
    Private Function RetornaDescricaoMotivoAfastamento(cdAfastamento As Short) As String
        Dim QH As DAORecordset
        If Not supCreateRecordset("SELECT dsAfastamento FROM MotivoAfastamento where cdAfastamento = " & cdAfastamento, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, QH) Then Exit Function
        If Not QH.EOF Then
            RetornaDescricaoMotivoAfastamento = QH![dsAfastamento].Value
        End If
    End Function

    ''' <summary>
    ''' Builds the status label from the automatic flag, the generating code and name, and the
    ''' generating absence's dates. Parts without data are left out, and with nothing set the label
    ''' is cleared.
    ''' </summary>
    Private Sub DefineMensagemStatus()
        Dim msg As String = ""
        If glfProgramacaoAutomatica Then
            msg = "Programação e Cálculo Automático no Retorno, "
        End If
        If glfNomeAfastamentoGerador <> "" Then
            msg = msg & " Afastamento que gerou a interrupção: " & glfCodigoAfastamentoGerador & " - " & glfNomeAfastamentoGerador
        End If
        If glfDataInicioAfastamentoGerador <> "" Then
            msg = msg & "   " & Format6(glfDataInicioAfastamentoGerador, "dd/mm/yyyy", 0, 0) & " - " & Format6(glfDataFimAfastamentoGerador, "dd/mm/yyyy", 0, 0)
        End If
        lblStatus.Caption = msg
    End Sub

    ''' <summary>
    ''' Finds an absence with the given code that overlaps the concession: starting inside it,
    ''' ending inside it, open-ended and starting by its end, or spanning it. The LIKE pattern has
    ''' no wildcard, so it excludes only observations equal to the text plus the interruption date.
    ''' The first row found supplies the generator dates.
    ''' </summary>
    Private Sub CarregarDataAfastamento(cdAfastamento As Integer)
        Dim sql As String = "SELECT DtInicioAfastamento, DtFimAfastamento FROM HistoricoAfastamento"
        sql = sql & " WHERE (cdMatricula = " & LoccdMatricula & " And sqContrato = " & mskSqContrato.Text & ")"
        sql = sql & " AND CdMotivoAfastamento = " & cdAfastamento
        sql = sql & " and ((dtinicioafastamento between #" & Format6(mskdtInicioConcessao.Text, "mm/dd/yyyy", 0, 0) & "#" & "  and " & "#" & Format6(mskdtFimConcessao.Text, "mm/dd/yyyy", 0, 0) & "#" & ")" & _
         " or   (dtfimafastamento between #" & Format6(mskdtInicioConcessao.Text, "mm/dd/yyyy", 0, 0) & "#" & "  and " & "#" & Format6(mskdtFimConcessao.Text, "mm/dd/yyyy", 0, 0) & "#" & ")" & _
         " or   (DtFimAfastamento is null and DtInicioAfastamento <= #" & Format6(mskdtFimConcessao.Text, "mm/dd/yyyy", 0, 0) & "#" & ")" & _
         " or   (DtFimAfastamento >= #" & Format6(mskdtInicioConcessao.Text, "mm/dd/yyyy", 0, 0) & "# and DtInicioAfastamento <= #" & Format6(mskdtFimConcessao.Text, "mm/dd/yyyy", 0, 0) & "#))"

        'irá retirar os afastamentos da interrupcao que o sistema gerou
        sql = sql & " and not (dsObservacao like 'Férias Interrompidas " & mskdtInterrupcao.Text & "')"
        Dim QH As DAORecordset

        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, QH) Then Exit Sub
        If Not QH.EOF Then
            glfDataInicioAfastamentoGerador = QH![dtInicioAfastamento].Value
            glfDataFimAfastamentoGerador = QH![dtFimAfastamento].Value
        End If
    End Sub

    ''' <summary>
    ''' True when the date falls in a stored sub-period of the employee that belongs to another
    ''' concession, meaning one with a different dtInicioConcessao. Two concessions therefore cannot
    ''' reschedule onto the same day. A failed query gives False.
    ''' </summary>
    Private Function PeriodoJaInformadoNaBaseDados(parDataConcessao As String, parData As String) As Boolean
        Dim Sql As String
        Dim QH As DAORecordset
        Dim Verificar As Boolean
        Sql = "Select cdMatricula "
        PeriodoJaInformadoNaBaseDados = False
        'Verifica se data está no grid de concessões que não são do sem remuneração
        'logo, confere com os dados normais
        Verificar = supConsultaSQL(Sql _
                                  & " From PERIODOCONCESSAOSEMREMUN" _
                                  & " Where cdMatricula = " & LoccdMatricula _
                                  & " and SqContrato = " & mskSqContrato.Text _
                                  & " and #" & Format6(parDataConcessao, "mm/dd/yyyy", 0, 0) & "# <> dtInicioConcessao" _
                                  & " and #" & Format6(parData, "mm/dd/yyyy", 0, 0) & "# Between dtInicio And DtFim", 0, glbDatabaseEmpresaODBC, QH)
        If Verificar Then
            If Not QH.EOF Then
                PeriodoJaInformadoNaBaseDados = True
            End If
            QH.Close()
        End If

    End Function

    ''' <summary>
    ''' Sums, over the other concessions of the same acquisition period, the days from each
    ''' interruption to its concession end, counted inclusively. An interruption on day 26 of a
    ''' concession ending on day 30 adds 5. Concessions without an interruption date add nothing, an
    ''' empty result gives 0, and a failed query returns -1, which Grava reports as an error.
    ''' </summary>
    Private Function Dias_Interrompidos_Mesmo_Periodo_Aquisitivo_Outra_Concessao(parMatricula As Integer, parContrato As Short, pardtInicioPeriodo As String, pardtInicioConcessao As String) As Short
        Dim Sql As String
        Dim QH As DAORecordset
        Dim diasInterrompidos As Short
        Sql = "Select SUM((DATEDIFF(d,dtInterrupcao, DtFimConcessao) + 1)) as DiasInterrompidos "
        diasInterrompidos = 0
        If Not supConsultaSQL(Sql _
                                  & " From PERIODOCONCESSAO" _
                                  & " Where cdMatricula = " & parMatricula _
                                  & " And sqContrato = " & parContrato _
                                  & " And dtInicioPeriodo = #" & Format6(pardtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#" _
                                  & " And DtInicioConcessao <> #" & Format6(pardtInicioConcessao, "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabaseEmpresaODBC, QH) Then
            Return -1
        Else
            If Not QH.EOF Then
                If Not IsNull(QH![DiasInterrompidos].Value) Then
                    diasInterrompidos = QH![DiasInterrompidos].Value
                End If
            End If
            QH.Close()
            Return diasInterrompidos
        End If
    End Function

    ''' <summary>
    ''' Stores the chosen registration for all later queries. A non-empty rescission date marks the
    ''' employee as dismissed, which keeps the save button disabled when a concession loads.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            LoccdMatricula = SelecaoFuncionario.Matricula
            glfDemitido = False
            If BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "DtRescisao") <> "" Then
                supSMsgBox("Funcionário demitido.", vbExclamation)
                glfDemitido = True
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the form to the base controller.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
    ''' <summary>
    ''' Form controls seen through the SUControls interfaces. The grid's Fetch and CellValidate
    ''' handlers bind to trgDataFerias through Handles.
    ''' </summary>
    Public WithEvents msknrDiasSaldoSemRemuner As ISUMask
    Public WithEvents mskSaldo As ISUMask
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents trgDataFerias As ISUGrid
    Public WithEvents cmdAtoLegal As ISUCommandButton
    Public WithEvents mskdtInterrupcao As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskdsMotivoInterrupcao As ISUMask
    Public WithEvents mskdtInicioConcessao As ISUMask
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents mskdtFimConcessao As ISUMask
    Public WithEvents mskdtInicioPeriodo As ISUMask
    Public WithEvents msknrPeriodo As ISUMask
    Public WithEvents txtNmFuncionario As ISUMask
    Public WithEvents lblStatus As ISULabel
    Public WithEvents mskdtFimPeriodo As ISUMask

End Class
