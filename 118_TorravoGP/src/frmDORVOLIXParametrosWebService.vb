' Maintains the single-row parameter table DORVOLIX_PARAMETROS, which holds the web service URL,
' user, password, UG flag and notification period, and manages the DORVOLIX_EVENTOS queue.
' Form_Load and Leitura fill the controls from the table and remember the loaded period. Grava
' replaces the row inside a transaction, restarts a trigger when the period changed, and switches
' the triggers on or off when the checkbox disagrees with their live state. Switching them on runs
' a full load; switching them off wipes the events. cmdCargaInicial rebuilds every event from
' scratch and can add payroll events for a month range. Both the rebuild and turning the triggers
' off are refused once any event has SituacaoUId 6.
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls.SUMask

Public Class frmDORVOLIXParametrosWebService
    ''' <summary>
    ''' Short flag that Form_Paint compares with True, which VB converts to -1. Form_Paint then
    ''' resets it to False, so the form-clearing runs once for each time the flag is raised.
    ''' </summary>
    Dim locPrimeiraVez As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Controles Padrões"

    Private Sub mskPastaXml_ButtonClick()
        On Error GoTo Err_Trata
        Dim Dlgpath As New SULibrary.clsDialogos
        Dlgpath.Titulo = "Pasta de Criação do XML"
        If Dlgpath.SelecionaPasta(0) <> "" Then
        End If
        Exit Sub

Err_Trata:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mskPastaXml_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo Err_Trata
        ' Setting KeyAscii to 0 discards every typed key, so the XML folder field cannot be edited
        ' by typing.
        KeyAscii = 0
        Exit Sub

Err_Trata:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mskSenha_Leave() Handles mskSenha.Leave
        On Error GoTo Err_Trata

        ' When supValidaCampo returns 0, the handler leaves without calling supCampoPreenchido.
        ' The same two-step check is repeated for the URL and user fields below.
        If supValidaCampo(mskSenha) = 0 Then Exit Sub
        supCampoPreenchido(mskSenha)
        Exit Sub

Err_Trata:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mskUrlWebService_Leave() Handles mskUrlWebService.Leave
        On Error GoTo Err_Trata

        If supValidaCampo(mskUrlWebService) = 0 Then Exit Sub
        supCampoPreenchido(mskUrlWebService)
        Exit Sub

Err_Trata:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub mskUsuario_Leave() Handles mskUsuario.Leave
        On Error GoTo Err_Trata

        If supValidaCampo(mskUsuario) = 0 Then Exit Sub
        supCampoPreenchido(mskUsuario)
        Exit Sub

Err_Trata:
        supTrataErro(Err, Nothing)
    End Sub
#End Region

    ''' <summary>
    ''' Deletes every row of the parameter table after the user confirms and the active button is
    ''' authorized. The form is cleared afterwards whether or not the deletion was confirmed.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        If supConfirmaExclusao() Then
            ' The error handler is armed only inside the confirmation branch, so errors raised
            ' before confirmation are not routed to Err_Exclui.
            On Error GoTo Err_Exclui

            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = 0 Then Exit Sub

            supBeginTrans()

            glbSQL = "DELETE FROM DORVOLIX_PARAMETROS "

            ' With snpSQLDIRECT the statement is executed directly. A False result rolls back the
            ' transaction opened just above, and nothing is logged.
            If Not supCreateRecordset(glbSQL, snpSQLDIRECT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpTbSQLServerUpdatable, glbPlataforma) Then
                supRollback()
            Else
                supLogAtualizacao(sbbButtonBar.Menu, "EXC - DORVOLIX_PARAMETROS")
                ' Resets the in-memory UG flag so that a later Grava without a new read writes 0
                ' for PARAMETRIZACAO_UG.
                paramentrizacaoUG = False
                supCommitTrans()
            End If
        End If

        supLimpaForm(Me)
        Exit Sub

Err_Exclui:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro decides the recovery. A result of 1 retries the failing statement
        ' through Resume, 2 clears the form, and any other value simply leaves the method.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

#Region "Botões de comando"
    ''' <summary>
    ''' Notification period text as loaded by Leitura. Grava compares it with the current text to
    ''' decide whether the trigger must be restarted.
    ''' </summary>
    Dim periodoNotificacaoOriginal As String
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' Verifica se a situação permite a gravação 
        If supPermiteGravacao(Me, False, True) = 0 Then Exit Sub

        ' Verifica se campos obrigatórios foram preenchidos
        If supCampoPreenchido(mskUrlWebService) = 0 Then Exit Sub
        ' The required fields are checked in screen order, URL, user, then password. The first
        ' empty one stops the save before the hourglass is shown or a transaction begins.
        If supCampoPreenchido(mskUsuario) = 0 Then Exit Sub
        If supCampoPreenchido(mskSenha) = 0 Then Exit Sub

        ' The hourglass is set before the authorization check, so both the denied path and the
        ' normal path must restore the default pointer.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo Err_Grava

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = 0 Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The delete, the insert, and any trigger or event changes share one transaction. A failed
        ' statement rolls all of it back, so the table is not left empty by a failed insert.
        supBeginTrans()

        Dim sql As String
        ' Deleting every row before inserting keeps the table at a single row. Leitura relies on
        ' this because it reads only the first record.
        sql = "DELETE FROM DORVOLIX_PARAMETROS"
        If Not supCreateRecordset(sql, snpSQLDIRECT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpTbSQLServerUpdatable, glbPlataforma) Then
            supRollback()
        Else
            ' Every text value is passed through supDuplicaAspas because it is embedded between
            ' single quotes. The Boolean flag is written as an integer, True as 1 and False as 0.
            ' The period uses FormattedText so that the mask separator is stored, as in 01:30.
            sql = String.Format(
"
INSERT INTO DORVOLIX_PARAMETROS(
    DS_URL_WEB_SERVICE,
    DS_USUARIO,DS_SENHA,
    PARAMETRIZACAO_UG, 
    NOTIFICACAOPERIODO) 
VALUES(
    '{0}',
    '{1}',
    '{2}',
    {3},
    '{4}'
    )", supDuplicaAspas(mskUrlWebService.Text), supDuplicaAspas(mskUsuario.Text), supDuplicaAspas(mskSenha.Text), Convert.ToInt32(paramentrizacaoUG), supDuplicaAspas(mskNotificacaoPeriodo.FormattedText))

            If Not supCreateRecordset(sql, snpSQLDIRECT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpTbSQLServerUpdatable, glbPlataforma) Then
                supRollback()
            Else
                ' Compares Text with the Text captured in Leitura, so only an edited period
                ' restarts the trigger. Restoring the original value before saving avoids the
                ' restart.
                If periodoNotificacaoOriginal <> mskNotificacaoPeriodo.Text Then
                    ReiniciarTriggerTceMdiPrincipal()
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "ALT DORVOLIX_PARAMETROS")

                ' Acts only when the live trigger status and the checkbox differ. For example,
                ' with the triggers active and the box unchecked, the triggers are disabled and
                ' EliminaEventos deletes every event. With the triggers inactive and the box
                ' checked, the triggers are enabled and CargaInicialSC loads the events. When both
                ' already agree, nothing changes.
                If (VerificaStatusTriggerSC() And cbTrigger.Value = VBRUN.CheckBoxConstants.vbUnchecked) OrElse (Not VerificaStatusTriggerSC() And cbTrigger.Value = VBRUN.CheckBoxConstants.vbChecked) Then
                    HabilitaDesabilitaTriggersSC(cbTrigger.Checked)

                    If cbTrigger.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        CargaInicialSC()
                    Else
                        EliminaEventos()
                    End If
                End If
                supCommitTrans()
            End If
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Runs after either a commit or a rollback: the save button is disabled and the form
        ' closes.
        sbbButtonBar.ButtonEnabled("Grava") = False
        supFechaForm()
        Exit Sub

Err_Grava:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Loads the stored parameters, then sets the checkbox from the live trigger status rather than
    ''' from the table. The initial-load frame stays disabled until alteraEnderecoToken grants
    ''' access.
    ''' </summary>
    Private Sub Form_Load()
        On Error GoTo tratar

        'Configuração de padrões para abertura de telas
        ajustaPropriedadesPadrao(Me)

        Leitura()
        cbTrigger.Checked = VerificaStatusTriggerSC()
        frCargaInicial.Enabled = False
        ' The default final month is the one before the company's payroll month, as MM/YYYY. The
        ' initial month below is a fixed default in the same format.
        mskDataFinal.Text = DtFechamentoAnt()
        mskDataInicial.Text = "09/2021"
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

tratar:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Paint()
        On Error GoTo Err_Paint

        If locPrimeiraVez = True Then
            locPrimeiraVez = False
            supLimpaForm(Me)
        End If

        Exit Sub

Err_Paint:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Holds PARAMETRIZACAO_UG between Leitura and Grava. It is kept in a field rather than a
    ''' control here, so Grava writes back the value that was read unless Exclui has reset it.
    ''' </summary>
    Dim paramentrizacaoUG As Boolean

    ''' <summary>
    ''' Resets every control to its default first, so an empty table leaves blank fields and a
    ''' period of 00:00. Only the first row is copied into the controls.
    ''' </summary>
    Private Sub Leitura()
        'limpa os controles:
        mskUrlWebService.Clear()
        mskUsuario.Clear()
        mskSenha.Clear()
        paramentrizacaoUG = False
        mskNotificacaoPeriodo.Text = "00:00"

        Dim sql As String = "
SELECT
    CD_UNIDADE_GESTORA,
    DS_URL_WEB_SERVICE,
    DS_USUARIO,
    DS_SENHA,
    DS_LINHAS_BLOCOS,
    DS_PATH_XML,
    PARAMETRIZACAO_UG,
    CAST(NOTIFICACAOPERIODO as datetime) NOTIFICACAOPERIODO
FROM DORVOLIX_PARAMETROS"
        Dim rs As DAORecordset

        ' If the query cannot be opened, the method exits before updating
        ' periodoNotificacaoOriginal, so the previous baseline remains.
        If Not supCreateRecordset(sql, snpSQLDIRECT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOPENDYNAMIC, glbPlataforma, rs) Then
            Exit Sub
        End If

        If Not rs.EOF Then
            mskUrlWebService.Text = rs("DS_URL_WEB_SERVICE").Value
            mskUsuario.Text = rs("DS_USUARIO").Value
            mskSenha.Text = rs("DS_SENHA").Value

            paramentrizacaoUG = VB6Methods.CBool6(rs("PARAMETRIZACAO_UG").Value)
            ' The SELECT casts NOTIFICACAOPERIODO to datetime so that Format6 with HH:MM yields
            ' hours and minutes. In the VB6 format rules, MM directly after HH means minutes, not
            ' month.
            mskNotificacaoPeriodo.Text = VB6Methods.Format6(rs("NOTIFICACAOPERIODO").Value, "HH:MM", 0, 0)
        End If

        rs.Close()

        ' The baseline is taken after loading, or after the 00:00 default when no row exists. This
        ' is the value Grava compares against.
        periodoNotificacaoOriginal = mskNotificacaoPeriodo.Text
    End Sub
#End Region


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo Err_Limpa

        ' Clearing re-reads the database instead of blanking the form, which discards unsaved
        ' edits.
        Leitura()

        Exit Sub

Err_Limpa:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' After token authorization, enables the URL field, the trigger checkbox and the initial-load
    ''' frame. These stay disabled otherwise, as Form_Load sets the frame.
    ''' </summary>
    Private Sub alteraEnderecoToken_Click() Handles alteraEnderecoToken.Click
        If supVerificaAutorizacaoToken("alteraEnderecoToken", "", "", False) Then
            ' Se possui autorização    
            mskUrlWebService.Enabled = True
            cbTrigger.Enabled = True
            frCargaInicial.Enabled = True
        End If
    End Sub
    Private Sub cbTrigger_Leave(sender As Object, e As EventArgs) Handles cbTrigger.Leave
        Dim rs As DAORecordset = Nothing
        modRotinasComExcessao.funConsultaSQLEx(
"
SELECT DISTINCT 1 FROM DORVOLIX_EVENTOS EVT
WHERE EVT.SituacaoUId = 6
", 640, glbDatabaseEmpresaODBC, rs)

        ' Unchecking is reverted when any event already has SituacaoUId 6, because disabling would
        ' later lead Grava to delete all events. Checking the box is never blocked here.
        If cbTrigger.Value = VBRUN.CheckBoxConstants.vbUnchecked AndAlso Not rs.EOF Then
            MessageBox.Show("Eventos já transmitidos para o TCE. Desabilitação Cancelada", "Erro.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbTrigger.Value = VBRUN.CheckBoxConstants.vbChecked
        End If
    End Sub
    Private Sub EliminaEventos()
        ' Deletes the whole event table with no filter. It is called when the triggers are
        ' switched off and at the start of each initial load.
        modRotinasComExcessao.funExecutaSQLEx("DELETE FROM DORVOLIX_EVENTOS", 640, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub cbEventoFolha_Leave(sender As Object, e As EventArgs) Handles cbEventoFolha.Leave
        ' The month fields follow the payroll-event checkbox. They are updated when focus leaves
        ' the box, not at the moment its value changes.
        mskDataInicial.Enabled = cbEventoFolha.Value = VBRUN.CheckBoxConstants.vbChecked
        mskDataFinal.Enabled = mskDataInicial.Enabled
    End Sub
    Private Sub cmdCargaInicial_Click() Handles cmdCargaInicial.Click
        Dim rs As DAORecordset = Nothing
        Dim dsProgresso As String = String.Empty
        ' Left-pads the mask text to six digits, MMYYYY, so the substring reordering below always
        ' has both parts.
        Dim dtInicialStr As String = mskDataInicial.Text.PadLeft(6, "0"c)
        Dim dtFinalStr As String = mskDataFinal.Text.PadLeft(6, "0"c)

        ' Without at least one UG-configured lotação, the load is refused. The payroll step would
        ' find no UG to attach events to.
        If semUgsConfiguradas() Then
            MessageBox.Show("Configuração inicial para TCE não encontrada.", "Erro.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If cbEventoFolha.Value = VBRUN.CheckBoxConstants.vbChecked Then
            dsProgresso &= "E gerando evento folha"
            ' Reorders MMYYYY into YYYYMM. Equal-length strings in that order compare like
            ' calendar months, so December of one year sorts before January of the next. The same
            ' values are later passed to eventoFolhaPagamento as numbers.
            dtInicialStr = dtInicialStr.Substring(2, 4) & dtInicialStr.Substring(0, 2)
            dtFinalStr = dtFinalStr.Substring(2, 4) & dtFinalStr.Substring(0, 2)

            If dtFinalStr < dtInicialStr Then
                MessageBox.Show("Data Final menor que a Data Inicial", "Erro.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        modRotinasComExcessao.funConsultaSQLEx(
"
SELECT DISTINCT 1 FROM DORVOLIX_EVENTOS EVT
WHERE EVT.SituacaoUId = 6
", 640, glbDatabaseEmpresaODBC, rs)

        ' A single transmitted event, SituacaoUId 6, blocks the whole reload, because
        ' EliminaEventos would otherwise delete it.
        If Not rs.EOF Then
            MessageBox.Show("Eventos já transmitidos para o TCE. Carga Inicial Cancelada", "Erro.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The Finally block runs on both paths, so the progress window is removed and the message
        ' box shown before any rethrown exception leaves the method.
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            InstanciaProgressoCria("Aguarde...", 1, False, "Gerando Carga Inicial", dsProgresso, "", "", False)
            supBeginTrans()
            ' The events are wiped before CargaInicialSC so the regenerated set starts from an
            ' empty table inside the same transaction.
            EliminaEventos()
            CargaInicialSC()

            If cbEventoFolha.Value = VBRUN.CheckBoxConstants.vbChecked Then
                eventoFolhaPagamento(dtInicialStr, dtFinalStr)
            End If

            supCommitTrans()
        Catch
            supRollback()
            Throw
        Finally
            InstanciaProgressoDestroi()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            MessageBox.Show("Carga Inicial Concluída", "Informação.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Walks every type 9 or 10 habilitação in the month range. For each calculation type and
    ''' functional situation found in FICHAFINANCEIRA, and for each configured UG with matching
    ''' payroll, it creates or reverses a type 14 event. The TCE calculation type depends on the
    ''' situation: 1 maps to 1, 3, 2, 4, 5; 2 maps to 11, 12, 14; 3 maps to 21, 22, 24. For example,
    ''' calculation 6 in situation 2 gives 12, and unmapped pairs give NULL. A calculation counts as
    ''' closed for type 9 with state C or E and filter T, or for type 10 with state E. When it is
    ''' not closed, a situation 6 event gets a cancelling 'E' event that points to it through
    ''' UIdCancelar, and any other event is removed by DORVOLIX_EXCLUIREVENTO. When it is closed, an
    ''' existing event not in situation 6 has Hash cleared and Data refreshed, and a missing one is
    ''' inserted as 'I' with situation 1.
    ''' </summary>
    Private Sub eventoFolhaPagamento(psDtInicial As String, psDtFinal As String)
        ' The YYYYMM strings become integers through Val and CLng and are compared with
        ' FORMAT(...,'yyyyMM'). A type 10 habilitação enables only the union branch that reads
        ' DTPAGAMENTO and matches its own sqHabilitacao. A type 9 habilitação enables the other
        ' four branches, which fold calculation types together. Types 5, 6 and 7 report as 6.
        ' Types 1 and 2 report as 1 for situation 1 and as 9 otherwise. Type 3 is always reported
        ' with sequence 1. A UG matches when PUG.CD_LOTACAO is a prefix of the lotação code, for
        ' example 01 matching 0103. The work location comes from FichaFinanceiraHeader when
        ' present, otherwise from FUNCIONARIO.
        modRotinasComExcessao.funExecutaSQLEx(String.Format("
	DECLARE @HabilitacaoCalculoUId AS UNIQUEIDENTIFIER;
	DECLARE @inOpcaoFiltragemAtual AS VARCHAR(1);
	DECLARE @inSituacaoAtual AS VARCHAR(1);
	DECLARE @tpCalculoIns AS INTEGER;
	DECLARE @SeqCalculo AS INTEGER;
	DECLARE @cursorFolha AS CURSOR;
	DECLARE @dtProcesso AS DATETIME;

	DECLARE @PeriodoInicial AS INTEGER = {0}
	DECLARE @PeriodoFinal  AS INTEGER = {1}

	SET @cursorFolha = CURSOR FOR
	SELECT INS.UId,
		   INS.inOpcaoFiltragem,
		   INS.inSituacao,
		   INS.tpCalculo,
		   INS.sqHabilitacao,
		   CASE WHEN INS.TPCALCULO =  9 THEN
				INS.dtCompetencia
		  ELSE
				INS.dtCalculo
		 END AS dtCompetencia
	FROM HABILITACAOCALCULO INS
	WHERE INS.tpCalculo IN (9,10)
	  AND  ((INS.TPCALCULO =  9 AND FORMAT(INS.dtCompetencia,'yyyyMM') BETWEEN @PeriodoInicial AND @PeriodoFinal) OR
	      (INS.TPCALCULO = 10 AND FORMAT(INS.dtCalculo,'yyyyMM') BETWEEN @PeriodoInicial AND @PeriodoFinal)) 
	ORDER BY INS.dtCompetencia;
	OPEN @CursorFolha
	FETCH NEXT FROM @CursorFolha 
	INTO @HabilitacaoCalculoUId, @inOpcaoFiltragemAtual, @inSituacaoAtual, @tpCalculoIns, @SeqCalculo, @dtProcesso;

	WHILE @@FETCH_STATUS = 0
	BEGIN
		IF @HabilitacaoCalculoUId IS NOT NULL
		BEGIN
			DECLARE @FechouCalculo AS BIT = 0; -- False

			IF (@tpCalculoIns = 9 AND @inSituacaoAtual IN ('C', 'E') AND @inOpcaoFiltragemAtual = 'T') OR
				(@tpCalculoIns = 10 AND @inSituacaoAtual = 'E')
			SET @FechouCalculo = 1; -- True

			DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID();		
			DECLARE @cursorIns CURSOR;		
			DECLARE @Ug VARCHAR(5);
			DECLARE @TPCALCULO AS INTEGER;
			DECLARE @INSITUACAOFUNCIONAL AS INTEGER;
			DECLARE @SQHABILITACAO AS INTEGER;
			DECLARE @TPCALCULOTCE AS INTEGER;
			DECLARE @IdEvento AS UNIQUEIDENTIFIER;
			DECLARE @SituacaoEvento AS INTEGER;
			DECLARE @dtCompetencia DATETIME;
			DECLARE @IdEvFolha UNIQUEIDENTIFIER;
			DECLARE @Processa VARCHAR(1);

			SET @CursorIns = CURSOR FOR
			SELECT DISTINCT 9, FF.sqHabilitacao, F.inSituacaoFuncional
			FROM FICHAFINANCEIRA FF
				INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
			WHERE (FF.TPCALCULO = 9 OR (F.inSituacaoFuncional <> 1 AND FF.TPCALCULO IN (1,2)))
			AND sqHabilitacao > 0
			AND @dtProcesso = FF.DTCOMPETENCIA
			AND 1 = CASE WHEN @tpCalculoIns = 9 
						THEN 1
						ELSE 0
					END

			UNION 
	
			SELECT DISTINCT FF.tpCalculo, 1 AS sqHabilitacao, F.inSituacaoFuncional
				FROM FICHAFINANCEIRA FF
				INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
			WHERE FF.TPCALCULO = 3
			AND sqHabilitacao > 0
			AND MONTH(FF.DTCOMPETENCIA) = MONTH(@dtProcesso)
			AND YEAR(FF.DTCOMPETENCIA) = YEAR(@dtProcesso)
			AND 1 = CASE WHEN @tpCalculoIns = 9 
						THEN 1
					ELSE 0
					END

			UNION 
	
			SELECT DISTINCT FF.tpCalculo, FF.sqHabilitacao, F.inSituacaoFuncional
			FROM FICHAFINANCEIRA FF
				INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
			WHERE FF.TPCALCULO = 10
			AND sqHabilitacao > 0
			AND MONTH(DTPAGAMENTO) = MONTH(@dtProcesso)
			AND YEAR(DTPAGAMENTO) = YEAR(@dtProcesso)
			AND FF.sqHabilitacao = @SeqCalculo
			AND 1 = CASE WHEN @tpCalculoIns = 10 
						THEN 1
						ELSE 0
					END

			UNION 
	
			SELECT DISTINCT  6, FF.sqHabilitacao,  F.inSituacaoFuncional
			FROM FICHAFINANCEIRA FF
				INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
			WHERE FF.TPCALCULO IN (5, 6, 7)
			  AND sqHabilitacao > 0
			  AND MONTH(FF.DTCOMPETENCIA) = MONTH(@dtProcesso)
			  AND YEAR(FF.DTCOMPETENCIA) = YEAR(@dtProcesso)
			  AND 1 = CASE WHEN @tpCalculoIns = 9 
						THEN 1
					  ELSE 0
					  END

			UNION 
	
			SELECT DISTINCT 1,FF.sqHabilitacao,  F.inSituacaoFuncional
			FROM FICHAFINANCEIRA FF
				INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
			WHERE FF.TPCALCULO IN (1, 2)
			  AND F.inSituacaoFuncional = 1
			  AND sqHabilitacao > 0
			  AND MONTH(FF.DTCOMPETENCIA) = MONTH(@dtProcesso)
			  AND YEAR(FF.DTCOMPETENCIA) = YEAR(@dtProcesso)
			  AND 1 = CASE WHEN @tpCalculoIns = 9 
						THEN 1
					  ELSE 0
					  END
	

			OPEN @CursorIns
			FETCH NEXT FROM @CursorIns 
			INTO  @TPCALCULO, @SQHABILITACAO, @INSITUACAOFUNCIONAL;


			WHILE @@FETCH_STATUS = 0
			BEGIN
				SET @TPCALCULOTCE =
					CASE 
						WHEN @INSITUACAOFUNCIONAL = 1 THEN
							CASE WHEN @TPCALCULO =  9 THEN 1 
							     WHEN @TPCALCULO =  3 THEN 3
								 WHEN @TPCALCULO =  6 THEN 2
								 WHEN @TPCALCULO = 10 THEN 4
								 WHEN @TPCALCULO =  1 THEN 5
							END		 

						WHEN @INSITUACAOFUNCIONAL = 2 THEN
							CASE WHEN @TPCALCULO =  9 THEN 11 
								 WHEN @TPCALCULO =  6 THEN 12
								 WHEN @TPCALCULO = 10 THEN 14
							END		 

						WHEN @INSITUACAOFUNCIONAL = 3 THEN
							CASE WHEN @TPCALCULO =  9 THEN 21 
								 WHEN @TPCALCULO =  6 THEN 22
								 WHEN @TPCALCULO = 10 THEN 24
							END		 
					END;

				DECLARE @cursorUgs CURSOR;
				SET @cursorUgs = CURSOR FOR
					SELECT DISTINCT
						PUG.CD_UNIDADE_GESTORA
					FROM LOTACAO LOT
						INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG On PUG.CD_LOTACAO = LOT.cdLotacao And PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
						INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = LOT.cdOrganograma
					WHERE NOT ORG.DT_INICIO_PRINCIPAL IS NULL;

				OPEN @cursorUgs 
				FETCH NEXT FROM @cursorUgs 
				INTO @Ug;

				WHILE @@FETCH_STATUS = 0
				BEGIN
					IF EXISTS(SELECT DISTINCT 1	FROM FICHAFINANCEIRA FF
									LEFT JOIN FichaFinanceiraHeader FH ON FH.cdMatricula = FF.cdMatricula
																		AND FH.SqContrato = FF.sqContrato 
																		AND FF.DTCOMPETENCIA = FH.DTCOMPETENCIA 
								    INNER JOIN EMPRESA E ON E.cdEmpresa > 0             
									INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
									INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = E.CdOrganograma
									INNER JOIN LOTACAO LOT ON LOT.cdOrganograma = ORG.cdOrganograma AND LOT.cdLocal =
																		CASE WHEN FH.cdLocalTrabalho IS NOT NULL THEN
																			 FH.cdLocalTrabalho
																		ELSE F.cdLocal
																		END
									INNER JOIN DORVOLIX_PARAMETRIZACAO_UG_NIVEL UGN ON UGN.CD_ORGANOGRAMA = LOT.cdOrganograma
									INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG ON PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
																		  AND PUG.CD_PARAMETRIZACAO_UG_NIVEL = UGN.ID
																		  AND PUG.CD_LOTACAO = SUBSTRING(LOT.cdlotacao,1,len(PUG.CD_LOTACAO))
								  WHERE FF.TPCALCULO = @TPCALCULO
									AND sqHabilitacao > 0
									AND F.inSituacaoFuncional = @INSITUACAOFUNCIONAL
									AND MONTH(@dtProcesso) = CASE WHEN @TPCALCULO <> 10 THEN
									                           MONTH(FF.DTCOMPETENCIA) 
														 ELSE MONTH(DTPAGAMENTO)
														 END

									AND YEAR(@dtProcesso) = CASE WHEN @TPCALCULO <> 10 THEN
									                           YEAR(FF.DTCOMPETENCIA) 
														 ELSE YEAR(DTPAGAMENTO)
														 END
									AND PUG.CD_UNIDADE_GESTORA = @Ug)  AND
						NOT EXISTS(SELECT DISTINCT 1 FROM DORVOLIX_EVENTOFOLHAPAGTO EVF
									INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.Uid = EVF.EventoUId
									WHERE EVT.SituacaoUId = 6
									  AND EVF.TipoCalculoGP = @TPCALCULO
									  AND EVF.SituacaoFuncional = @INSITUACAOFUNCIONAL
									  AND EVF.SequenciaCalculo = SequenciaCalculo
									  AND EVT.UnidadeGestora = @Ug
									  AND EVF.Competencia = @dtCompetencia
									  AND EVT.UIdCancelar IS NULL
									  AND EVT.Operacao <> 'E'
									  AND NOT EXISTS(SELECT TOP 1 1 
										   FROM DORVOLIX_EVENTOS X
										   WHERE X.UIdCancelar = EVT.UId) 
									  )

					BEGIN
						SET @IdEvento = NULL;
						SET @IdEvFolha = NULL;
						SELECT TOP 1 
							@IdEvento = EVT.UId,
							@SituacaoEvento = EVT.SituacaoUId,
							@IdEvFolha = EVFP.UId
						FROM DORVOLIX_EVENTOFOLHAPAGTO EVFP
							INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVFP.EventoUId
						WHERE EVFP.TipoCalculoGP = @TPCALCULO
						  AND EVFP.SituacaoFuncional = @INSITUACAOFUNCIONAL
						  AND EVFP.SequenciaCalculo = SequenciaCalculo
						  AND EVT.UnidadeGestora = @Ug
						  AND EVFP.Competencia = @dtCompetencia
						  AND EVT.UIdCancelar IS NULL
						  AND EVT.Operacao <> 'E'
						  AND NOT EXISTS(SELECT TOP 1 1 
										 FROM DORVOLIX_EVENTOS X
										 WHERE X.UIdCancelar = EVT.UId) 

						IF @FechouCalculo = 0 --False
						BEGIN
							IF NOT @IdEvento IS NULL 
							BEGIN
								IF @SituacaoEvento = 6 -- Processado com Sucesso
								BEGIN
							/* Gerar cancelamento do evento referente a data inicial anterior */
									SET @EventoUId = NEWID();
									INSERT INTO DORVOLIX_EVENTOS(
										UId,
										TipoEventoUId,
										UnidadeGestora,
										Operacao,
										SituacaoUId,
										UIdCancelar)
									VALUES(
										@EventoUId,
										14,
										@Ug,
										'E',
										1,
										@IdEvento)

									INSERT INTO DORVOLIX_EVENTOFOLHAPAGTO(
										EventoUId,
										Competencia,
										TipodeCalculoTCE,
										TipoCalculoGP,
										SequenciaCalculo,
										SituacaoFuncional)
									VALUES (
										@EventoUId,
										@dtCompetencia,
										@TPCALCULOTCE,
										@TPCALCULO,
										@SQHABILITACAO,
										@INSITUACAOFUNCIONAL)					
								END
								ELSE
								BEGIN
									EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;
								END
							END
						END
						ELSE
						BEGIN
							IF NOT @IdEvento IS NULL 
							BEGIN
								IF @SituacaoEvento <> 6 -- Processado com Sucesso
								BEGIN
									UPDATE DORVOLIX_EVENTOS SET
										Hash = NULL,
										Data = CURRENT_TIMESTAMP 
									WHERE UId = @IdEvento
								END
							END
							ELSE
							BEGIN
								SET @EventoUId = NEWID();
								INSERT INTO DORVOLIX_EVENTOS(
									UId,
									TipoEventoUId,
									UnidadeGestora,
									Operacao,
									SituacaoUId)
								VALUES(
									@EventoUId,
									14,
									@Ug,
									'I',
									1)

								INSERT INTO DORVOLIX_EVENTOFOLHAPAGTO(
									EventoUId,
									Competencia,
									TipodeCalculoTCE,
									TipoCalculoGP,
									SequenciaCalculo,
									SituacaoFuncional)
								VALUES (
									@EventoUId,
									@dtProcesso,
    								@TPCALCULOTCE,
									@TPCALCULO,
									@SQHABILITACAO,
									@INSITUACAOFUNCIONAL)					
							END
						END
					END
					FETCH NEXT FROM @cursorUgs 
					INTO @Ug;
				END;

				CLOSE @cursorUgs;
				DEALLOCATE @cursorUgs; 

				FETCH NEXT FROM @CursorIns
				INTO @TPCALCULO, @SQHABILITACAO, @INSITUACAOFUNCIONAL;
			END;
			CLOSE @cursorIns;
			DEALLOCATE @cursorIns; 
		END

		FETCH NEXT FROM @CursorFolha 
		INTO @HabilitacaoCalculoUId, @inOpcaoFiltragemAtual, @inSituacaoAtual, @tpCalculoIns, @SeqCalculo, @dtProcesso;
	END
	CLOSE @cursorFolha;
	DEALLOCATE @cursorFolha 
", CLng(Val(psDtInicial)), CLng(Val(psDtFinal))), 512, glbDatabaseEmpresaODBC)
    End Sub


    ''' <summary>
    ''' Runs the same UG query that drives the UG cursor in eventoFolhaPagamento. The only UGs
    ''' considered are lotações parametrized under an organograma whose DT_INICIO_PRINCIPAL is set.
    ''' </summary>
    Private Function semUgsConfiguradas() As Boolean
        Dim rs As DAORecordset = Nothing
        modRotinasComExcessao.funConsultaSQLEx(
"
SELECT
	DISTINCT 1
FROM LOTACAO LOT
    INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG On PUG.CD_LOTACAO = LOT.cdLotacao And PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
    INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = LOT.cdOrganograma
WHERE NOT ORG.DT_INICIO_PRINCIPAL IS NULL
", 640, glbDatabaseEmpresaODBC, rs)

        ' An empty result means EOF is already True, so the function returns True when there is no
        ' configured UG.
        Return rs.EOF
    End Function

    ''' <summary>
    ''' Reads DTFOLHA from the first EMPRESA row, or uses the current date when the table is empty,
    ''' then steps back one month.
    ''' </summary>
    Private Function DtFechamentoAnt() As String
        Dim rs As DAORecordset = Nothing
        modRotinasComExcessao.funConsultaSQLEx("SELECT DTFOLHA FROM EMPRESA", 640, glbDatabaseEmpresaODBC, rs)

        Dim dtFolha As DateTime
        If Not rs.EOF Then
            dtFolha = VB6Methods.CDate6(rs("DTFOLHA").Value)
        Else
            dtFolha = Now
        End If

        rs.Close()
        ' AddMonths rolls the year back when needed, so a payroll date in January becomes December
        ' of the previous year. The day is dropped by the format below.
        dtFolha = dtFolha.AddMonths(-1)
        ' Pads to seven characters, the MM/YYYY width, so a month without its leading zero still
        ' fits the date mask.
        Return VB6Methods.Format6(dtFolha, "MM/YYYY", 0, 0).PadLeft(7, "0"c)
    End Function
End Class
