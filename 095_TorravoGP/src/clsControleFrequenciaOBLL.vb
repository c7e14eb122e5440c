' Wraps a set of attendance-control rows for one registration and contract, keeping payroll side
' effects in step with them. Obtem loads the rows from the data layer, adds a per-row
' payment-block flag taken from each row's type, and snapshots the result into glfDadosAntes.
' Grava validates the rows, writes them, then syncs the payslip message and the blocked-credit
' history by comparing current rows against that snapshot. ExcluiTodasOcorrencias removes every
' row and undoes the same side effects from the snapshot. Obtem must run before Grava or
' ExcluiTodasOcorrencias, or the snapshot is empty and no earlier state is reconciled.
Option Strict Off
Option Explicit On


''' <summary>
''' Business-layer object whose field properties all read and write the current row of glfDados, so
''' every method positions that cursor before using them.
''' </summary>
Friend Class clsControleFrequenciaOBLL
	'locais
    Dim glfControleFrequenciaODAL As clsControleFrequenciaODAL
    ''' <summary>
    ''' Collaborators created once in New and reused across calls, so each keeps whatever record it
    ''' last loaded until its next Obtem.
    ''' </summary>
    Dim glfFuncionarioMensagemBLL As clsFuncionarioMensagemBLL
    Dim glfHistCreditoBloqueado As clsHistCreditoBloqueadoBLL
    Dim glfControleFrequenciaTipo As clsControleFrequenciaTipoBLL

    ''' <summary>
    ''' Current rows being edited and saved; the property accessors below work on whichever row the
    ''' cursor is on.
    ''' </summary>
    Public glfDados As SULibrary.clsContainer
    ''' <summary>
    ''' Copy of the rows as loaded by Obtem, used as the "before" state when cancelling or creating
    ''' blocked-credit entries and payslip messages.
    ''' </summary>
    Public glfDadosAntes As SULibrary.clsContainer
    ''' <summary>
    ''' Last error text; an empty string means no error, which is all TemErro tests.
    ''' </summary>
    Dim glfErro As String
	
	Public Function TemErro() As Boolean
		If glfErro <> "" Then
			TemErro = True
		Else
			TemErro = False
		End If
	End Function
	
	Public Function ObtemErro() As String
		ObtemErro = glfErro
	End Function
	
	'Classe
	Private Sub Class_Initialize_VB6()
		Call Inicializa()
	End Sub
	
	''' <summary>
	''' Loads an initial container so glfDados is not Nothing before the caller's first Obtem, and
	''' copies the data layer's error if that load fails.
	''' </summary>
	Private Function Inicializa() As Boolean
		glfErro = ""
		Inicializa = False
		' Registration 0 and contract 0 are passed straight to the data layer's Obtem.
		glfDados = glfControleFrequenciaODAL.Obtem(0, 0)
		If glfControleFrequenciaODAL.TemErro Then
			glfErro = glfControleFrequenciaODAL.ObtemErro
			Inicializa = False
		Else
			Inicializa = True
		End If
	End Function
	
	Public Property dados() As SULibrary.clsContainer
		Get
			dados = glfDados
		End Get
		Set(ByVal Value As SULibrary.clsContainer)
			glfDados = Value
		End Set
	End Property
	
	''' <summary>
	''' Each property maps one column of the current glfDados row; Short properties go through
	''' AsInteger, so values outside the Short range would fail on assignment.
	''' </summary>
	Public Property ID() As Double
		Get
			ID = glfDados.FieldByName("ID").AsDouble
		End Get
		Set(ByVal Value As Double)
			glfDados.FieldByName("ID").AsDouble = Value
		End Set
	End Property
	
	Public Property CD_MATRICULA() As Double
		Get
			CD_MATRICULA = glfDados.FieldByName("CD_MATRICULA").AsDouble
		End Get
		Set(ByVal Value As Double)
			glfDados.FieldByName("CD_MATRICULA").AsDouble = Value
		End Set
	End Property
	
	Public Property SQ_CONTRATO() As Short
		Get
			SQ_CONTRATO = glfDados.FieldByName("SQ_CONTRATO").AsInteger
		End Get
		Set(ByVal Value As Short)
			glfDados.FieldByName("SQ_CONTRATO").AsInteger = Value
		End Set
	End Property
	
	Public Property ID_TIPO() As Short
		Get
			ID_TIPO = glfDados.FieldByName("ID_TIPO").AsInteger
		End Get
		Set(ByVal Value As Short)
			glfDados.FieldByName("ID_TIPO").AsInteger = Value
		End Set
	End Property
	
	Public Property DT_INICIO() As String
		Get
			DT_INICIO = glfDados.FieldByName("DT_INICIO").AsString
		End Get
		Set(ByVal Value As String)
			glfDados.FieldByName("DT_INICIO").AsString = Value
		End Set
	End Property
	
	Public Property DT_FIM() As String
		Get
			DT_FIM = glfDados.FieldByName("DT_FIM").AsString
		End Get
		Set(ByVal Value As String)
			glfDados.FieldByName("DT_FIM").AsString = Value
		End Set
	End Property
	
	Public Property IN_CONTRA_CHEQUE() As Short
		Get
			IN_CONTRA_CHEQUE = glfDados.FieldByName("IN_CONTRA_CHEQUE").AsInteger
		End Get
		Set(ByVal Value As Short)
			glfDados.FieldByName("IN_CONTRA_CHEQUE").AsInteger = Value
		End Set
	End Property
	
	Public Property DS_OBSERVACAO() As String
		Get
			DS_OBSERVACAO = glfDados.FieldByName("DS_OBSERVACAO").AsString
		End Get
		Set(ByVal Value As String)
			glfDados.FieldByName("DS_OBSERVACAO").AsString = Value
		End Set
	End Property
	
	Public Property CD_USUARIO() As Short
		Get
			CD_USUARIO = glfDados.FieldByName("CD_USUARIO").AsInteger
		End Get
		Set(ByVal Value As Short)
			glfDados.FieldByName("CD_USUARIO").AsInteger = Value
		End Set
	End Property
	
	Public Property NM_USUARIO() As String
		Get
			NM_USUARIO = glfDados.FieldByName("NM_USUARIO").AsString
		End Get
		Set(ByVal Value As String)
			glfDados.FieldByName("NM_USUARIO").AsString = Value
		End Set
	End Property
	
	Public Property DT_INCLUSAO() As String
		Get
			DT_INCLUSAO = glfDados.FieldByName("DT_INCLUSAO").AsString
		End Get
		Set(ByVal Value As String)
			glfDados.FieldByName("DT_INCLUSAO").AsString = Value
		End Set
	End Property
	
	Public Property DT_GRAVACAO() As String
		Get
			DT_GRAVACAO = glfDados.FieldByName("DT_GRAVACAO").AsString
		End Get
		Set(ByVal Value As String)
			glfDados.FieldByName("DT_GRAVACAO").AsString = Value
		End Set
	End Property
	
	Public Property IN_BLOQUEIA_PGTO() As Short
		Get
			IN_BLOQUEIA_PGTO = glfDados.FieldByName("IN_BLOQUEIA_PGTO").AsInteger
		End Get
		Set(ByVal Value As Short)
			glfDados.FieldByName("IN_BLOQUEIA_PGTO").AsInteger = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Loads the rows for one registration and contract and prepares them for editing and later
	''' comparison.
	''' </summary>
	Function Obtem(ByVal parCdMatricula As Double, ByVal parSqContrato As Short) As Boolean
		Obtem = False
		
		glfDados = glfControleFrequenciaODAL.Obtem(parCdMatricula, parSqContrato)
		
		If glfControleFrequenciaODAL.TemErro Then
			glfErro = glfControleFrequenciaODAL.ObtemErro
			Obtem = False
		Else
			
			' IN_BLOQUEIA_PGTO is added to the loaded container rather than read from the data
			' layer, so it exists only after this call and must be filled row by row below.
			Call glfDados.AddField("IN_BLOQUEIA_PGTO", SULibrary.enuContainerDataType.CDT_Integer)
			glfDados.MoveFirst()
			Do While Not glfDados.EOF
				' Looks up the row's type through the shared type object and copies its block
				' flag; afterwards that object holds the last row's type, which
				' VerificaTipoBloqueiaPagamento uses for DS_TIPO in its messages.
				Call glfControleFrequenciaTipo.Obtem(Me.ID_TIPO)
				Me.IN_BLOQUEIA_PGTO = glfControleFrequenciaTipo.IN_BLOQUEIA_PGTO
				glfDados.MoveNext()
			Loop
			
			' Snapshot taken after the flag column is filled, so glfDadosAntes carries
			' IN_BLOQUEIA_PGTO for the comparisons in GravaBloqueioCredito and
			' ExcluiTodasOcorrencias.
			glfDadosAntes.LoadFromContainer(glfDados, "", False)
			Obtem = True
		End If
	End Function
	
	''' <summary>
	''' Saves the edited rows in a fixed order: payslip rule, payment-block rule, registration
	''' check, data-layer write, payslip message, then blocked-credit history.
	''' </summary>
	Function Grava(ByVal parCompetencia As String, ByVal parMenu As String) As Boolean
        ' The rule scans every row of glfDados itself, so the value passed here is only the
        ' current row's flag.
        If Not REGRA_IN_CONTRA_CHEQUE(glfDados.FieldByName("IN_CONTRA_CHEQUE").Value, glfDados) Then
            Return False
        End If
		
		' This check reads the type's description from glfControleFrequenciaTipo, which holds the
		' type loaded last by Obtem.
		If Not VerificaTipoBloqueiaPagamento Then
			Grava = False
			Exit Function
		End If
		
		' Only the first row's registration is checked.
		glfDados.MoveFirst()
		If CD_MATRICULA = 0 Then
			glfErro = "Matrícula deve ser informada."
			Grava = False
			Exit Function
		End If
		
        ' The rows are written before the message and credit steps, so a False from those later
        ' steps comes after the data layer has already saved the rows.
        If Not glfControleFrequenciaODAL.Grava(glfDados, parMenu) Then
            glfErro = Me.glfControleFrequenciaODAL.ObtemErro
            Grava = False
            Exit Function
        End If
		
		' Both follow-up steps read glfDados and glfDadosAntes, so the snapshot from Obtem must
		' still describe the rows as they were loaded.
		If Not GravaMensagemContraCheque(parMenu) Then
			Grava = False
			Exit Function
		End If
		
		If Not GravaBloqueioCredito(parCompetencia, parMenu) Then
			Grava = False
			Exit Function
		End If
		
		Grava = True
	End Function
	
    ''' <summary>
    ''' Deletes every row for the registration and contract, then uses the snapshot to remove the
    ''' payslip message and cancel blocked-credit entries that those rows had created.
    ''' </summary>
    Function ExcluiTodasOcorrencias(ByVal parMatricula As Double, ByVal parContrato As Short, ByVal parMenu As String) As Boolean
        ExcluiTodasOcorrencias = False

        If parMatricula = 0 Then
            Me.glfErro = "Matrícula deve ser informada."
            ExcluiTodasOcorrencias = False
            Exit Function
        End If

        ' The data-layer delete happens first; the cleanup loops below work only from
        ' glfDadosAntes, since glfDados is not reloaded.
        If Not glfControleFrequenciaODAL.ExcluiTodasOcorrencias(parMatricula, parContrato, parMenu) Then
            Me.glfErro = Me.glfControleFrequenciaODAL.ObtemErro
            ExcluiTodasOcorrencias = False
            Exit Function
        End If

        ' For each earlier row flagged for the payslip, the employee message is removed.
        glfDadosAntes.MoveFirst()
        Do Until Me.glfDadosAntes.EOF
            If glfDadosAntes.FieldByName("IN_CONTRA_CHEQUE").AsInteger = 1 Then
                ' OrElse short-circuits, so Exclui is tried only when the message lookup
                ' succeeded; a failed lookup or a successful delete both count as fine, and only a
                ' failed delete stops with an error.
                If Not glfFuncionarioMensagemBLL.Obtem(glfDadosAntes.FieldByName("CD_MATRICULA").AsDouble, glfDadosAntes.FieldByName("SQ_CONTRATO").AsDouble) _
                OrElse glfFuncionarioMensagemBLL.Exclui(glfDadosAntes.FieldByName("CD_MATRICULA").AsDouble, glfDadosAntes.FieldByName("SQ_CONTRATO").AsDouble, parMenu) Then

                    'Se for inexistente ou na exclusão, não avisar.
                Else
                    glfErro = Me.glfFuncionarioMensagemBLL.ObtemErro
                    ExcluiTodasOcorrencias = False
                    Exit Function
                End If
            End If
            glfDadosAntes.MoveNext()
        Loop

        '-------------------------
        'HIST CRÉDITO BLOQUEADO
        '-------------------------

        glfDadosAntes.MoveFirst()
        ' Second pass over the snapshot: every row that blocked payment has its history entry
        ' marked cancelled.
        Do Until Me.glfDadosAntes.EOF
            If glfDadosAntes.FieldByName("IN_BLOQUEIA_PGTO").AsInteger = 1 Then

                ' The history lookup passes DT_INICIO as both the third and fourth arguments.
                If Me.glfHistCreditoBloqueado.Obtem(Me.glfDadosAntes.FieldByName("CD_MATRICULA").AsDouble, Me.glfDadosAntes.FieldByName("SQ_CONTRATO").AsInteger, glfDadosAntes.FieldByName("DT_INICIO").AsString, Me.glfDadosAntes.FieldByName("DT_INICIO").AsString) Then
                    If Not Me.glfHistCreditoBloqueado.glfDados.EOF Then

                        ' Entries are cancelled, not deleted, and only when the lookup found a
                        ' record.
                        Me.glfHistCreditoBloqueado.inCancelado = 1
                        If Not Me.glfHistCreditoBloqueado.Grava(parMenu) Then
                            glfErro = Me.glfHistCreditoBloqueado.ObtemErro
                            Return False
                        End If

                    End If
                End If
            End If

            glfDadosAntes.MoveNext()
        Loop

        ExcluiTodasOcorrencias = True

    End Function

    Function VerificaPeriodoMensagemContraCheque() As Boolean
    End Function
	
	''' <summary>
	''' Keeps a single payslip message per registration and contract: writes it from a flagged row
	''' whose month range covers the reference month, and deletes any existing message when no row
	''' qualifies.
	''' </summary>
	Private Function GravaMensagemContraCheque(ByVal parMenu As String) As Boolean
		Dim varDT_inicio As String
		Dim varDT_fim As String
		Dim varExisteMensagem As Boolean

        varDT_inicio = ""
        varDT_fim = ""
        varExisteMensagem = False

        GravaMensagemContraCheque = False

        ' Each qualifying row rewrites the same message record, so with several qualifying rows
        ' the last one wins; REGRA_IN_CONTRA_CHEQUE, run first in Grava, allows only one flagged
        ' row.
        glfDados.MoveFirst()
		Do Until glfDados.EOF
			
			'--------------------------------------
			'MENSAGEM PARA CONTRACHEQUE
			'--------------------------------------
			If Me.IN_CONTRA_CHEQUE = 1 Then
				'Formata data de início
				'Pode ser omitida.
				If Me.DT_INICIO = "" Then
					' An empty start becomes "190001", which sorts before any real six-digit
					' year-month, so the range is open at the start.
					varDT_inicio = "190001"
				Else
					' Dates are reduced to YYYYMM strings; fixed-width digits make string
					' comparison order match date order.
					varDT_inicio = VBLibrary.VB6Methods.Format6(Me.DT_INICIO, "YYYYMM", 0, 0)
				End If
				
				'Formata data de fim.
				'Pode ser omitida
				If Me.DT_FIM = "" Then
					varDT_fim = "299912"
				Else
					varDT_fim = VBLibrary.VB6Methods.Format6(Me.DT_FIM, "YYYYMM", 0, 0)
				End If
				
				' True when start month <= reference month <= end month; with both dates empty the
				' range "190001" to "299912" covers any reference month.
				If varDT_inicio <= VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "YYYYMM", 0, 0) And varDT_fim >= VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "YYYYMM", 0, 0) Then
					varExisteMensagem = True
					'Obtem mensagem do funcionário para matrícula e contrato para alteração.
					If Not glfFuncionarioMensagemBLL.Obtem(Me.CD_MATRICULA, Me.SQ_CONTRATO) Then
						glfErro = Me.glfFuncionarioMensagemBLL.ObtemErro
						GravaMensagemContraCheque = False
					End If
					' No existing message for this registration and contract: a new record is
					' inserted and keyed before the fields are filled.
					If glfFuncionarioMensagemBLL.glfDados.EOF Then
						glfFuncionarioMensagemBLL.glfDados.Insert()
						glfFuncionarioMensagemBLL.cdMatricula = Me.CD_MATRICULA
						glfFuncionarioMensagemBLL.sqContrato = Me.SQ_CONTRATO
					End If
					' cdTexto and cdTipoCalculo are set to fixed values on every write.
					glfFuncionarioMensagemBLL.cdTexto = 0
					glfFuncionarioMensagemBLL.cdTipoCalculo = 9
					glfFuncionarioMensagemBLL.dsMensagem = Me.DS_OBSERVACAO
					' Validity is the first day of the end month in dd/mm/yyyy form, built by
					' slicing the YYYYMM string; with no end date, "299912" gives "01/12/2999".
					glfFuncionarioMensagemBLL.dtValidade = "01/" & Mid(varDT_fim, 5, 2) & "/" & Mid(varDT_fim, 1, 4)
					If Not glfFuncionarioMensagemBLL.Grava(parMenu) Then
						glfErro = Me.glfControleFrequenciaODAL.ObtemErro
						GravaMensagemContraCheque = False
						Exit Function
					End If
				End If
			End If
			
			glfDados.MoveNext()
		Loop 
		
		' No row produced a message, so any message left from an earlier save for this
		' registration and contract is removed.
		If Not varExisteMensagem Then
			'Excluir mensagem de contra cheque, caso exista.
			glfDados.MoveFirst()
			' Uses the first row's registration and contract, so glfDados must not be empty here.
			If Not glfFuncionarioMensagemBLL.Obtem(Me.CD_MATRICULA, Me.SQ_CONTRATO) Then
				glfErro = Me.glfFuncionarioMensagemBLL.ObtemErro
				GravaMensagemContraCheque = False
			End If
			If Not glfFuncionarioMensagemBLL.glfDados.EOF Then
				If Not glfFuncionarioMensagemBLL.Exclui(Me.CD_MATRICULA, Me.SQ_CONTRATO, parMenu) Then
					glfErro = Me.glfFuncionarioMensagemBLL.ObtemErro
					GravaMensagemContraCheque = False
				End If
			End If
		End If
		
		
		' Reaching this line clears any error text set above and reports success.
		glfErro = ""
		GravaMensagemContraCheque = True
	End Function
	
	''' <summary>
	''' Reconciles the blocked-credit history with the rows in three passes: cancel entries whose
	''' row lost its block flag, cancel entries whose blocking period no longer exists, then insert
	''' or refresh an entry for each currently blocking row.
	''' </summary>
	Private Function GravaBloqueioCredito(ByVal parCompetencia As String, ByVal parMenu As String) As Boolean
		Dim varDT_inicio As String

        varDT_inicio = ""

        GravaBloqueioCredito = False

        ' Pass one pairs each snapshot row with the current row that has the same ID, so only rows
        ' kept across the edit are compared here.
        glfDadosAntes.MoveFirst()
		Do Until Me.glfDadosAntes.EOF
			
			'Exclui bloqueio
			glfDados.MoveFirst()
			Do Until Me.glfDados.EOF
				If Me.ID = glfDadosAntes.FieldByName("ID").AsDouble Then
					' The comparison result is tested against -1, which VB treats as True, so the
					' branch runs when the current and earlier flags differ.
					If (Me.IN_BLOQUEIA_PGTO <> glfDadosAntes.FieldByName("IN_BLOQUEIA_PGTO").AsInteger) = -1 Then
						If glfDadosAntes.FieldByName("IN_BLOQUEIA_PGTO").AsInteger = 1 Then
							'A opção de bloqueio de pagamento antes era 1 e foi deletada para atual 0 ou -1
							If Me.glfHistCreditoBloqueado.Obtem(glfDadosAntes.FieldByName("CD_MATRICULA").AsDouble, glfDadosAntes.FieldByName("SQ_CONTRATO").AsInteger, glfDadosAntes.FieldByName("DT_INICIO").AsString, Me.glfDadosAntes.FieldByName("DT_INICIO").AsInteger) Then
								If Not Me.glfHistCreditoBloqueado.glfDados.EOF Then
                                    Me.glfHistCreditoBloqueado.inCancelado = 1
                                    If Not Me.glfHistCreditoBloqueado.Grava(parMenu) Then
                                        glfErro = Me.glfHistCreditoBloqueado.ObtemErro
                                        Return False
                                    End If
								End If
							End If
						End If
					End If
				End If
				Me.glfDados.MoveNext()
			Loop 
			
			glfDadosAntes.MoveNext()
		Loop 
		
		' Pass two catches blocking rows removed or changed in period: an earlier blocking row
		' survives only if some current row has the same start, same end and flag 1.
		glfDadosAntes.MoveFirst()
		Do Until Me.glfDadosAntes.EOF
			If glfDadosAntes.FieldByName("IN_BLOQUEIA_PGTO").AsInteger = 1 Then 'Opção anterior existe.
                Dim blnAchou As Boolean

                blnAchou = False
                glfDados.MoveFirst()
				Do Until glfDados.EOF
					' Matching uses the raw date strings, so the same date written in another
					' format does not count as a match and the entry is cancelled.
					If (Me.DT_INICIO = glfDadosAntes.FieldByName("DT_INICIO").AsString) And (Me.DT_FIM = glfDadosAntes.FieldByName("DT_FIM").AsString) And (Me.IN_BLOQUEIA_PGTO = 1) Then
						'Se a condição de pagamento foi alterada mas não é 1 também
						blnAchou = True
						Exit Do
					End If
					glfDados.MoveNext()
				Loop 
				
				' No current row keeps this period blocked; its history entry is marked cancelled.
				If Not blnAchou Then
					If Me.glfHistCreditoBloqueado.Obtem(glfDadosAntes.FieldByName("CD_MATRICULA").AsDouble, glfDadosAntes.FieldByName("SQ_CONTRATO").AsInteger, Me.glfDadosAntes.FieldByName("DT_INICIO").AsString, Me.glfDadosAntes.FieldByName("DT_INICIO").AsString) Then
                        If Not Me.glfHistCreditoBloqueado.glfDados.EOF Then
                            Me.glfHistCreditoBloqueado.inCancelado = 1
                            If Not Me.glfHistCreditoBloqueado.Grava(parMenu) Then
                                glfErro = Me.glfHistCreditoBloqueado.ObtemErro
                                Return False
                            End If
						End If
					End If
				End If
			End If
			glfDadosAntes.MoveNext()
		Loop 
		
		'Insert ou Update do bloque de crédito
		glfDados.MoveFirst()
        ' Pass three runs after the cancellations, so a period that is still blocked gets its
        ' entry reset to active below.
        Do Until glfDados.EOF

            If Me.IN_BLOQUEIA_PGTO = 1 Then 'Opção de bloqueio atual
                ' Entries are looked up by registration, contract and start date only, so one
                ' entry exists per blocking start date.
                If glfHistCreditoBloqueado.Obtem(Me.CD_MATRICULA, Me.SQ_CONTRATO, Me.DT_INICIO, Me.DT_INICIO) Then
                    ' Lookup found nothing: a new entry is inserted with its keys and competence
                    ' month before the shared fields are set.
                    If Me.glfHistCreditoBloqueado.glfDados.EOF Then 'A opção de bloqueio de pagamento não existe. Precisa criar.
                        glfHistCreditoBloqueado.glfDados.Insert()
                        glfHistCreditoBloqueado.cdMatricula = Me.CD_MATRICULA
                        glfHistCreditoBloqueado.sqContrato = Me.SQ_CONTRATO
                        ' Competence is the first day of the start month, in dd/mm/yyyy form.
                        glfHistCreditoBloqueado.DtCompetencia = "01/" & VBLibrary.VB6Methods.Format6(Me.DT_INICIO, "mm/yyyy", 0, 0)
                        ' Block start is the first of the start month; when the start is empty the
                        ' global reference date is used instead.
                        If Me.DT_INICIO = "" Then
                            Me.glfHistCreditoBloqueado.DtInicioBloqueio = modComum.glbDtRef
                        Else
                            varDT_inicio = "01/" & VBLibrary.VB6Methods.Format6(Me.DT_INICIO, "mm/yyyy", 0, 0)
                            Me.glfHistCreditoBloqueado.DtInicioBloqueio = varDT_inicio
                        End If
                        Me.glfHistCreditoBloqueado.DtFimBloqueio = ""
                        Me.glfHistCreditoBloqueado.nrDias = 0
                        Me.glfHistCreditoBloqueado.DtEnvio = ""
                        Me.glfHistCreditoBloqueado.DsMotivo = Me.DS_OBSERVACAO
                        ' Both block and cancel flags are reset to 0, so an entry cancelled in
                        ' pass one or two for this same start date becomes active again.
                        Me.glfHistCreditoBloqueado.inBloqueado = 0
                        Me.glfHistCreditoBloqueado.inCancelado = 0
                        If Not Me.glfHistCreditoBloqueado.Grava(parMenu) Then
                            glfErro = Me.glfHistCreditoBloqueado.ObtemErro
                            Return False
                        End If
                    Else
                        ' Existing entry: the same fields as a new one are rewritten, except keys
                        ' and competence, which keep their stored values.
                        If Me.DT_INICIO = "" Then
                            Me.glfHistCreditoBloqueado.DtInicioBloqueio = modComum.glbDtRef
                        Else
                            varDT_inicio = "01/" & VBLibrary.VB6Methods.Format6(Me.DT_INICIO, "mm/yyyy", 0, 0)
                            Me.glfHistCreditoBloqueado.DtInicioBloqueio = varDT_inicio
                        End If
                        Me.glfHistCreditoBloqueado.DtFimBloqueio = ""
                        Me.glfHistCreditoBloqueado.nrDias = 0
                        Me.glfHistCreditoBloqueado.DtEnvio = ""
                        Me.glfHistCreditoBloqueado.DsMotivo = Me.DS_OBSERVACAO
                        Me.glfHistCreditoBloqueado.inBloqueado = 0
                        Me.glfHistCreditoBloqueado.inCancelado = 0
                        If Not Me.glfHistCreditoBloqueado.Grava(parMenu) Then
                            glfErro = Me.glfHistCreditoBloqueado.ObtemErro
                            Return False
                        End If
                    End If
                End If
            End If

            glfDados.MoveNext()
        Loop

        Return True
    End Function
	
	''' <summary>
	''' Validates rows flagged to block payment: both dates must be valid dates in the same month,
	''' the observation must pass REGRA_DS_OBSERVACAO, and no two blocking rows may start in the
	''' same month.
	''' </summary>
	Private Function VerificaTipoBloqueiaPagamento() As Boolean
		Dim objPdConfiguracaoOAL As New clsControleFrequenciaOBLL
		
		VerificaTipoBloqueiaPagamento = False
		glfErro = ""
		' objPdConfiguracaoOAL is pointed at Me, so the inner scan below reads this same object's
		' dados container.
		objPdConfiguracaoOAL = Me
		
		'Verifica se tipo de operação bloqueou pagamento e garante que o período seja apenas de um mês.
		glfDados.MoveFirst()
		Do While Not glfDados.EOF
			
			If Me.IN_BLOQUEIA_PGTO = 1 Then
				' Uses IsDate6, so an empty date or text that is not a date fails, not only a
				' missing value.
				If (Not VBLibrary.VB6Methods.IsDate6(Me.DT_INICIO)) Or (Not VBLibrary.VB6Methods.IsDate6(Me.DT_FIM)) Then
					glfErro = "Data de Início e Término devem ser informadas para o Tipo de Ocorrência " & Me.glfControleFrequenciaTipo.DS_TIPO
					VerificaTipoBloqueiaPagamento = False
					Exit Function
				End If
				
				' Comparing YYYYMM strings enforces a one-month period; for example, a start and
				' end in the same month and year give equal strings and pass.
				If VBLibrary.VB6Methods.Format6(Me.DT_INICIO, "YYYYMM", 0, 0) <> VBLibrary.VB6Methods.Format6(Me.DT_FIM, "YYYYMM", 0, 0) Then
					glfErro = "Para o Tipo de Ocorrência " & Me.glfControleFrequenciaTipo.DS_TIPO & ", a Data de Término deve ser no mesmo mês da da Data de Início."
					VerificaTipoBloqueiaPagamento = False
					Exit Function
				End If
				
				
				'Verifica se um tipo de operação bloqueio pagamento já foi recebido para o período.
				If Not REGRA_DS_OBSERVACAO(Me.DS_OBSERVACAO, Me.dados) Then
					VerificaTipoBloqueiaPagamento = False
					Exit Function
				End If
				
				
				' Looks for another blocking row whose start falls in the same month as the
				' current row, which would mean two blocks in one competence.
				objPdConfiguracaoOAL.dados.MoveFirst()
				Do While Not objPdConfiguracaoOAL.dados.EOF
					If (objPdConfiguracaoOAL.dados.Index <> Me.glfDados.Index) And (objPdConfiguracaoOAL.IN_BLOQUEIA_PGTO = 1) Then
						If (VBLibrary.VB6Methods.IsDate6(objPdConfiguracaoOAL.DT_INICIO)) And (VBLibrary.VB6Methods.IsDate6(objPdConfiguracaoOAL.DT_FIM)) Then
							If VBLibrary.VB6Methods.Format6(objPdConfiguracaoOAL.DT_INICIO, "YYYYMM", 0, 0) = VBLibrary.VB6Methods.Format6(Me.DT_INICIO, "YYYYMM", 0, 0) Then
								glfErro = "Informe somente uma ocorrência na competência " & VBLibrary.VB6Methods.Format6(Me.DT_INICIO, "mm/yyyy", 0, 0) & " para bloqueio de pagamento."
								VerificaTipoBloqueiaPagamento = False
								Exit Function
							End If
						End If
					End If
					objPdConfiguracaoOAL.dados.MoveNext()
				Loop 
			End If
			
			
			Me.glfDados.MoveNext()
		Loop 
		
		VerificaTipoBloqueiaPagamento = True
		
	End Function
	
	''' <summary>
	''' Checks a start date against the row given in parCenario: empty is allowed unless the row's
	''' type blocks payment, and a non-empty value must be a valid date not later than the row's end
	''' date.
	''' </summary>
	Function REGRA_DT_INICIO(ByVal Value As String, ByVal parCenario As SULibrary.clsContainer) As Boolean
		REGRA_DT_INICIO = False
		glfErro = ""
		If Value = "" Then 
			If TipoBloqueiaPagamento(parCenario.FieldByName("ID_TIPO").AsInteger) Then
				glfErro = "Data de Início deve ser informada para bloqueio de pagamento."
			Else
				REGRA_DT_INICIO = True
			End If
		Else
			If Not VBLibrary.VB6Methods.IsDate6(Value) Then
				glfErro = "Data de Início inválida (" & Value & ")."
				REGRA_DT_INICIO = False
			Else
				
				'Se data de fim informada, verificar se menor que data de inicio.
				If (parCenario.FieldByName("DT_FIM").AsString <> "") Then
					' Both dates become YYYYMMDD strings so that comparing strings orders them by
					' calendar date.
					If (VBLibrary.VB6Methods.Format6(Value, "YYYYMMDD", 0, 0) > VBLibrary.VB6Methods.Format6(parCenario.FieldByName("DT_FIM").AsString, "YYYYMMDD", 0, 0)) Then
						glfErro = "Data de Início não pode ser maior que a Data de Término."
						REGRA_DT_INICIO = False
						Exit Function
					End If
				End If
				REGRA_DT_INICIO = True
			End If
		End If
	End Function
	
	''' <summary>
	''' Checks an end date against the row given in parCenario: empty is allowed unless the type
	''' blocks payment; otherwise it must be a valid date not before the start.
	''' </summary>
	Function REGRA_DT_FIM(ByVal Value As String, ByVal parCenario As SULibrary.clsContainer) As Boolean
		REGRA_DT_FIM = False
		If Value = "" Then 
			If TipoBloqueiaPagamento(parCenario.FieldByName("ID_TIPO").AsInteger) Then
				glfErro = "Data de Término deve ser informada para bloqueio de pagamento."
				REGRA_DT_FIM = False
			Else
				REGRA_DT_FIM = True
			End If
		Else
			If Not VBLibrary.VB6Methods.IsDate6(Value) Then
				glfErro = "Data de Término inválida (" & Value & ")."
				REGRA_DT_FIM = False
			Else
				If (parCenario.FieldByName("DT_INICIO").AsString <> "") Then
					If (VBLibrary.VB6Methods.Format6(Value, "YYYYMMDD", 0, 0) < VBLibrary.VB6Methods.Format6(parCenario.FieldByName("DT_INICIO").AsString, "YYYYMMDD", 0, 0)) Then
						glfErro = "Data de Término não pode ser maior que a Data de Início."
						REGRA_DT_FIM = False
						Exit Function
					End If
				End If
				
				' For blocking types the start must also be a valid date and fall in the same
				' YYYYMM month as the end, matching the one-month rule in
				' VerificaTipoBloqueiaPagamento.
				If TipoBloqueiaPagamento(parCenario.FieldByName("ID_TIPO").AsInteger) Then
					If (Not VBLibrary.VB6Methods.IsDate6(parCenario.FieldByName("DT_INICIO").AsString)) Then
						glfErro = "Data de Início deve ser informada para bloqueio de pagamento."
						REGRA_DT_FIM = False
						Exit Function
					End If
					If (VBLibrary.VB6Methods.Format6(Value, "YYYYMM", 0, 0) <> VBLibrary.VB6Methods.Format6(parCenario.FieldByName("DT_INICIO").AsString, "YYYYMM", 0, 0)) Then
						glfErro = "Para bloqueio de pagamento, a Data de Término deve ser no mesmo mês da Data de Início."
						REGRA_DT_FIM = False
						Exit Function
					End If
				End If
				REGRA_DT_FIM = True
			End If
		End If
	End Function
	
	''' <summary>
	''' Limits the observation to 150 characters only for types that block payment, since it is
	''' copied into the history entry's reason; empty text or other types always pass.
	''' </summary>
	Function REGRA_DS_OBSERVACAO(ByVal Value As String, ByVal parCenario As SULibrary.clsContainer) As Boolean
		REGRA_DS_OBSERVACAO = False
		If Value <> "" Then 
			If TipoBloqueiaPagamento(parCenario.FieldByName("ID_TIPO").AsInteger) Then
				If VBLibrary.VB6Methods.Len6(Value) > 150 Then
					glfErro = "Para bloqueio de pagamento a Observação deve ter no máximo 150 caracteres."
					REGRA_DS_OBSERVACAO = False
				Else
					REGRA_DS_OBSERVACAO = True
				End If
			Else
				REGRA_DS_OBSERVACAO = True
			End If
		Else
			REGRA_DS_OBSERVACAO = True
		End If
	End Function
	
    ''' <summary>
    ''' Scans every row of parCenario and allows at most one row flagged for the payslip, whose
    ''' month range must include the reference month; the Value argument is not read.
    ''' </summary>
    Function REGRA_IN_CONTRA_CHEQUE(ByVal Value As String, ByVal parCenario As SULibrary.clsContainer) As Boolean
        Dim varIN_contra_cheque As Boolean
        Dim varDT_inicio As String
        Dim varDT_fim As String

        REGRA_IN_CONTRA_CHEQUE = False
        glfErro = ""

        parCenario.MoveFirst()
        Do While Not parCenario.EOF
            If parCenario.FieldByName("IN_CONTRA_CHEQUE").AsInteger = 1 Then
                '------------------------------------
                'REGRA DE DATAS
                If Not VBLibrary.VB6Methods.IsDate6(parCenario.FieldByName("DT_INICIO").AsString) Then
                    ' An invalid or empty start counts as "190001" and an invalid end as "299912",
                    ' so a missing date never makes the range exclude the reference month.
                    varDT_inicio = "190001"
                Else
                    varDT_inicio = VBLibrary.VB6Methods.Format6(parCenario.FieldByName("DT_INICIO").AsString, "YYYYMM", 0, 0)
                End If

                If Not VBLibrary.VB6Methods.IsDate6(parCenario.FieldByName("DT_FIM").AsString) Then
                    varDT_fim = "299912"
                Else
                    varDT_fim = VBLibrary.VB6Methods.Format6(parCenario.FieldByName("DT_FIM").AsString, "YYYYMM", 0, 0)
                End If

                ' A start month after the reference month fails even if the end month covers it.
                If varDT_inicio > VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "YYYYMM", 0, 0) Then
                    REGRA_IN_CONTRA_CHEQUE = False
                    glfErro = "Para a mensagem no contracheque, a data de início não pode ser maior que a data de competência."
                    Exit Function
                End If

                If varDT_fim < VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "YYYYMM", 0, 0) Then
                    REGRA_IN_CONTRA_CHEQUE = False
                    glfErro = "Para a mensagem no contracheque, a data de término não pode ser menor que a data de competência."
                    Exit Function
                End If

                ' varIN_contra_cheque starts False and is set by the first flagged row, so a
                ' second flagged row fails here.
                If varIN_contra_cheque = True Then
                    REGRA_IN_CONTRA_CHEQUE = False
                    glfErro = "Somente uma ocorrência pode ser utilizada para mensagem no contracheque."
                    Exit Function
                Else
                    varIN_contra_cheque = True
                End If
            End If
            parCenario.MoveNext()
        Loop

        REGRA_IN_CONTRA_CHEQUE = True

    End Function
	
	''' <summary>
	''' Loads the type through a fresh type object each call, so the shared
	''' glfControleFrequenciaTipo is left as it is; returns True only when the type is found and its
	''' flag is 1.
	''' </summary>
	Function TipoBloqueiaPagamento(ByVal parID As Double) As Boolean
		Dim objControleFrequenciaTipo As clsControleFrequenciaTipoBLL
		
		TipoBloqueiaPagamento = False
        objControleFrequenciaTipo = New clsControleFrequenciaTipoBLL

        ' A failed lookup with an error shows the error through the library's message box with 48
        ' and returns False; a lookup with no rows also returns False.
        If objControleFrequenciaTipo.Obtem(parID) Then
            If Not objControleFrequenciaTipo.glfDados.EOF Then
                Call objControleFrequenciaTipo.glfDados.MoveFirst()
                If objControleFrequenciaTipo.IN_BLOQUEIA_PGTO = 1 Then
                    TipoBloqueiaPagamento = True
                End If
            End If
        ElseIf objControleFrequenciaTipo.TemErro Then
            SULibrary.modSULIB.supSMsgBox(objControleFrequenciaTipo.ObtemErro, 48)
        End If

    End Function
	
	''' <summary>
	''' Creates the collaborators before Class_Initialize_VB6, because Inicializa calls the data
	''' layer as soon as it runs.
	''' </summary>
	Public Sub New()
		MyBase.New()
        Me.glfControleFrequenciaODAL = New clsControleFrequenciaODAL
        Me.glfFuncionarioMensagemBLL = New clsFuncionarioMensagemBLL
        Me.glfHistCreditoBloqueado = New clsHistCreditoBloqueadoBLL
        Me.glfControleFrequenciaTipo = New clsControleFrequenciaTipoBLL

        ' glfDadosAntes starts as an empty container, so the comparison loops find nothing to
        ' reconcile until Obtem fills it.
        Me.glfDadosAntes = New SULibrary.clsContainer
        glfErro = ""
        ' Runs the initial load; any failure is kept only in glfErro and is not raised to the
        ' caller.
        Call Class_Initialize_VB6()
	End Sub
End Class
