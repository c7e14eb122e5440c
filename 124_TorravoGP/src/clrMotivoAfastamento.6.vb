' Handles events and helpers of a form controller for leave-reason records, working only through
' the form's controls and shared globals. A lookup button and several Leave and KeyDown handlers
' fill and validate fields. The interval-start field is matched against the glfIntervalosAtuais
' recordset before that interval is loaded into the form. The delete handler checks several
' dependent tables, asks for confirmation and permission, and then removes the record and its
' child rows inside one transaction. Every query is built in the shared glbSQL string, and most
' reads go through the shared snpWork recordset, so each query closes that recordset before the
' next one reuses it.
Option Strict Off
Option Explicit On

Imports GARMETIX.GP.AcessoDados.DAO
Imports VBLibrary
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.Utils.eSocial
Imports SUControls
Imports SULibrary

Partial Public Class clrMotivoAfastamento
	Inherits SUControlador
	
Public Sub mskMotivoDoAfastamentoTemporario_ButtonClick()
	
	Dim barFunesa As New clseSocialValida
	
	Try
		
		Dim barRegistro() As String
		
		' The returned array holds the code at index 0 and the description at index 1. If the
		' array has fewer elements, the indexing raises an error, which goes to the Catch block
		' and leaves both fields unchanged.
		barRegistro = barFunesa.ConsultaMotivoDoAfastamentoTemporario()
		
		mskMotivoDoAfastamentoTemporario.Text = barRegistro(0)
		txtDsAfastamentoTempESocial.Text = barRegistro(1)
		
		barFunesa = Nothing
		
		supVoltaCampo(mskMotivoDoAfastamentoTemporario)
		
Exit_mskMotivoDoAfastamentoTemporario_ButtonClick: 
		
		Exit Sub
	Catch Exc As Exception
		
		' Err is passed instead of Exc because VB fills the Err object when a Catch block runs,
		' and supTrataErro takes that object.
		supTrataErro(Err, vbNullString)
		
	End Try
End Sub

Public Sub mskMotivoDoAfastamentoTemporario_Leave()
	
	Try
		
		' All checking for this field happens in the helper, and its return value is ignored here.
		funValidaCampoMskMotivoDoAfastamentoTemporario()
		
Exit_mskMotivoDoAfastamentoTemporario_Leave: 
		
		Exit Sub
	Catch Exc As Exception
		
		supTrataErro(Err, vbNullString)
		
	End Try
End Sub

Public Sub msknrOcorrencia_Leave()
	
	Try
		
		' If the field fails validation, the handler leaves and the action combo keeps its current
		' selection.
		If Not supValidaCampo(msknrOcorrencia) Then
			
			GoTo Exit_msknrOcorrencia_Leave
			
		End If
		
		' Val returns 0 for empty or non-numeric text, so "", "0" and "abc" all clear the combo to
		' no selection (ListIndex -1).
		If Val(msknrOcorrencia.Text) = 0 Then
			cboinAcaoOcorrencia.ListIndex = - 1
			
		End If
		
Exit_msknrOcorrencia_Leave: 
		
		Exit Sub
	Catch Exc As Exception
		supTrataErro(Err, vbNullString)
		
	End Try
End Sub

Public Sub mskReincidenciaSefip_Leave()
    Try
        ' Validating the reincidence-days field is the only effect, because both outcomes reach
        ' the same exit label.
        If Not supValidaCampo(msknrDiasReincidenciaAfast) Then
            GoTo Exit_mskReincidenciaSefip_Leave
        End If

Exit_mskReincidenciaSefip_Leave:
        Exit Sub
    Catch Exc As Exception
        supTrataErro(Err, vbNullString)
    End Try
End Sub

Public Sub mskvlMesesMinimo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

	Try
		
        ' F2 moves focus to the interval query button. On desktop, the handler also sets the
        ' button's Value late-bound through CObj, which Option Strict Off allows.
        If KeyCode = System.Windows.Forms.Keys.F2 Then
            supVoltaCampo(cmdConsultaIntervalo)
            If supAmbienteDesktop() Then
                CObj(cmdConsultaIntervalo).Value = True
            End If
        End If
		
Exit_mskvlMesesMinimo_KeyDown: 
		
		Exit Sub
	Catch Exc As Exception
		
		supTrataErro(Err, vbNullString)
		
	End Try
End Sub

Public Sub mskvlMesesMinimo_Leave()

Dim bJaExisteIntervalo As Boolean

	Try
		
		' Leave can fire while this field is still the active control; in that case nothing is
		' checked.
		If mskvlMesesMinimo Is Form.ActiveControl Then
            GoTo Exit_mskvlMesesMinimo_Leave
        End If

        ' Zero, negative, empty and non-numeric entries all give Val <= 0, and each of them sends
        ' the user to the interval query button instead of being validated.
        If Val(mskvlMesesMinimo.Text) <= 0 Then
            supVoltaCampo(cmdConsultaIntervalo)
            GoTo Exit_mskvlMesesMinimo_Leave
        End If

        If mskvlMesesMinimo.Text = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbOKOnly Or vbExclamation)
            supVoltaCampo(mskvlMesesMinimo)
            GoTo Exit_mskvlMesesMinimo_Leave
        End If

        ' The loop scans every current interval for one whose NrDiasDe equals the typed start. The
        ' text is converted implicitly for the comparison, so "30" matches a row with 30.
        bJaExisteIntervalo = False
        glfIntervalosAtuais.MoveFirst()
        Do While Not glfIntervalosAtuais.EOF
            If glfIntervalosAtuais.Fields("NrDiasDe").AsInteger = mskvlMesesMinimo.Text Then
                bJaExisteIntervalo = True
                Exit Do
            End If
            glfIntervalosAtuais.MoveNext()
        Loop
        ' The cursor is moved back to the first row whether or not a match was found, so later
        ' readers do not start from wherever the scan stopped.
        glfIntervalosAtuais.MoveFirst()

        If Not bJaExisteIntervalo Then
            supSMsgBox("Início do período inválido. ", vbOKOnly + vbExclamation)
            supVoltaCampo(mskvlMesesMinimo)
            ' An unknown start clears the interval frame, so values from an earlier interval do
            ' not stay on screen next to the rejected start.
            LimpaFrameIntervalo()
            GoTo Exit_mskvlMesesMinimo_Leave
        End If

        ' Positioning runs after the rewind, and the fill then reads from the same recordset, so
        ' the order of these two calls matters.
        PosicionaIntervaloSelecionado(mskvlMesesMinimo.Text)
        PreencheIntervaloSelecionado(glfIntervalosAtuais)

Exit_mskvlMesesMinimo_Leave:

		Exit Sub
	Catch Exc As Exception
		
		supTrataErro(Err, vbNullString)
		
	End Try
End Sub

Public Sub sbbButtonBar_Exclui()
    On Error GoTo Trata_Erro

    ' The description and interval-start checks run before any database access, so an empty form
    ' never reaches the queries.
    If Trim$(txtdsAfastamento.Text) = "" Then
        supVoltaCampo(txtdsAfastamento)
        Exit Sub
    End If

    If Val(mskvlMesesMinimo.Text) = 0 Then
        Call supFMsgBox("Falta informar o Intervalo", vbInformation, 0)
        supVoltaCampo(mskvlMesesMinimo)
        Exit Sub
    End If

    ' Any history row that uses this code blocks the deletion outright, and the user gets no
    ' choice to continue.
    glbSQL = "SELECT * FROM HistoricoCedencia"
    glbSQL = glbSQL & " WHERE cdAfastamento = " & Val(mskcdAfastamento.Text)

    If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, snpWork) = False Then
        GoTo Trata_Erro
    End If

    If Not snpWork.EOF Then
        supSMsgBox("Existe Movimento de Cessão Pessoal-Tomador para este Código de Afastamento.", vbInformation + vbOKOnly)
        snpWork.Close()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supVoltaCampo(txtdsAfastamento)
        Exit Sub
    Else
        snpWork.Close()
    End If

    glbSQL = "SELECT * FROM HistoricoAfastamento"
    glbSQL = glbSQL & " WHERE CdMotivoAfastamento = " & Val(mskcdAfastamento.Text)

    If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, snpWork) = False Then
        GoTo Trata_Erro
    End If

    If Not snpWork.EOF Then
        supSMsgBox("Existe Movimento de Afastamento para este Código de Afastamento.", vbInformation + vbOKOnly)
        snpWork.Close()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supVoltaCampo(txtdsAfastamento)
        Exit Sub
    Else
        snpWork.Close()
    End If

    'verifica se existe programação de ferias no período de afastamento
    glbSQL = "SELECT  * FROM PeriodoConcessao"
    ' The range runs from glbDtRef to one day before the same day of the next month. From day 1 it
    ' covers the whole month, and from day 15 it ends on day 14 of the next month. Dates use Jet
    ' #mm/dd/yyyy# literal syntax.
    glbSQL = glbSQL & " WHERE dtInicioconcessao BETWEEN #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
    glbSQL = glbSQL & " AND #" & VB6Methods.Format6(DateAdd("d", -1, DateAdd("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"

    If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, snpWork) = False Then
        GoTo Trata_Erro
    Else
        If Not snpWork.EOF Then
            ' The holiday and 13th-salary checks only warn: answering Yes continues with the
            ' deletion, and answering No stops it.
            If supFMsgBox("Existe programação de férias no período. Confirma a exclusão deste Intervalo de Afastamento?", vbQuestion + vbYesNo, 0) = vbNo Then
                snpWork.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                supVoltaCampo(txtdsAfastamento)
                Exit Sub
            End If
        Else
            snpWork.Close()
        End If
    End If

    'verifica se existe programação de décimo terceiro no período de afastamento
    glbSQL = "SELECT  * FROM Periodo13SParcelas"
    ' This check matches only an installment dated exactly glbDtRef, not a range.
    glbSQL = glbSQL & " WHERE dtParcela = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

    If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, snpWork) = False Then
        GoTo Trata_Erro
    Else
        If Not snpWork.EOF Then
            If supFMsgBox("Existe programação de Décimo Terceiro no período. Confirma a exclusão deste Intervalo de Afastamento?", vbQuestion + vbYesNo, 0) = vbNo Then
                snpWork.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                supVoltaCampo(txtdsAfastamento)
                Exit Sub
            End If
        Else
            snpWork.Close()
        End If
    End If

    ' A failed time-of-service dependency check clears the whole form, unlike the other blocked
    ' cases, which keep the form and only move focus.
    If Not VerificaDependenciasTempoServico(Val(mskcdAfastamento.Text)) Then
        supSMsgBox("Existe Grupo de Falta e Afastamento instalado com este Código de Afastamento.", vbOKOnly Or vbExclamation)
        Limpa_form()
        supVoltaCampo(txtdsAfastamento)
        Exit Sub
    End If

    ' Confirmation, permission and the transport-voucher check all happen before the transaction
    ' starts, so stopping at any of them leaves nothing to undo.
    If supConfirmaExclusao() Then
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
            Exit Sub
        End If

        If Not VerificaDependenciasValeTransporte(Val(mskcdAfastamento.Text)) Then
            Exit Sub
        End If

        ' The transaction covers the four deletes and the TCE exclusion, and it is committed only
        ' after all of them succeed. Any failure jumps to Trata_Erro before the commit.
        supBeginTrans()

        ' Val makes the code numeric before it is concatenated. For example, "12a" becomes 12 and
        ' empty text becomes 0.
        glbSQL = "DELETE from MotivoAfastamento where CdAfastamento =" & Val(mskcdAfastamento.Text)

        If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynaset, glbPlataforma) = False Then
            GoTo Trata_Erro
        Else
            ' The first log entry is written right after the parent row is removed. The second log
            ' entry waits until the history rows are gone.
            supLogAtualizacao(sbbButtonBar.Menu, "EXC MOTIVOAFASTAMENTO - cdAfastamento:" & mskcdAfastamento.Text)
        End If

        glbSQL = "DELETE from MotivoAfastamentoIntervalo where CdAfastamento =" & Val(mskcdAfastamento.Text)

        If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynaset, glbPlataforma) = False Then
            GoTo Trata_Erro
        End If

        glbSQL = "DELETE from VERBA_TIPO_CALC_AFAST where CdAfastamento =" & Val(mskcdAfastamento.Text)

        If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynaset, glbPlataforma) = False Then
            GoTo Trata_Erro
        End If

        glbSQL = "DELETE from MotivoAfastamento_Historico where CdAfastamento =" & Val(mskcdAfastamento.Text)

        If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynaset, glbPlataforma) = False Then
            GoTo Trata_Erro
        Else
            supLogAtualizacao(sbbButtonBar.Menu, "EXC MOTIVOAFASTAMENTOINTERVALO - cdAfastamento:" & mskcdAfastamento.Text)
        End If

        ' The same code is passed to the TCE trigger factory through locParametrosTCE, and a False
        ' result is handled like a failed delete.
        locParametrosTCE.FieldByName("cdAfastamento").Value = Val(mskcdAfastamento.Text)
        If Not locFactoryTriggerTCE.Excluir(locParametrosTCE) Then
            GoTo Trata_Erro
        End If

        'Deleta Filtro de Resultado
        Call DeletaFiltroResultadoCod(0, 0, 28)

        supCommitTrans()

        mskvlMesesMinimo.Clear()

        supLimpaForm(Form)
    Else
        supVoltaCampo(txtdsAfastamento)
        Exit Sub
    End If


    Exit Sub

Trata_Erro:

    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    ' When supVerificaErro returns 1, Resume re-runs the statement that failed. When it returns 2,
    ' the form is cleared. Any other value simply ends the handler.
    Select Case supVerificaErro(Err)
        Case 1
            Resume
        Case 2
            supLimpaForm(Form)
    End Select
End Sub

''' <summary>
''' Returns the message of the first check that finds the verba already in use, in this order:
''' calculation incidence, average type, calendar installation, then another leave interval. It
''' returns "" when the verba is free, and also when any of the queries cannot be opened, because
''' the result is set to "" first.
''' </summary>
Private Function ConsisteIncidenciaVerba(ByVal PVerba) As String

    Dim rsVerba As DAORecordset

    ConsisteIncidenciaVerba = ""

    'verifica se já existe no cadastro de IncidenciaCalculo
    glbSQL = "SELECT cdVerba from IncidenciaCalculo where cdVerba = " & PVerba

    If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, rsVerba) = False Then
        Exit Function
    Else
        If Not rsVerba.EOF Then
            ConsisteIncidenciaVerba = "Esta Verba já está cadastrada para uma Incidência de Cálculo"
            rsVerba.Close()
            Exit Function
        End If
        rsVerba.Close()
    End If

    'Verifica se esta sendo usado pela Media
    glbSQL = "SELECT cdTipoMedia from TipoMedia where cdVerbaMedia = " & PVerba

    If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, rsVerba) = False Then
        Exit Function
    Else
        If Not rsVerba.EOF Then
            ConsisteIncidenciaVerba = "Esta Verba já incide para Tipo de Media"
            rsVerba.Close()
            Exit Function
        End If
        rsVerba.Close()
    End If

    'Verifica se esta sendo usado pela instalação de Calendário
    glbSQL = "SELECT stCalendario, cdSituacao from InstalacaoCalendario "
    ' Only calendar installations with cdSituacao above zero count as uses.
    glbSQL = glbSQL & " WHERE cdSituacao >" & 0
    glbSQL = glbSQL & " and ( cdVerbaHorasDia = " & PVerba
    glbSQL = glbSQL & "    or cdVerbaHorasExced = " & PVerba
    glbSQL = glbSQL & "    or cdVerbaHorasNot = " & PVerba
    glbSQL = glbSQL & "    or cdVerbaHorasNotExced = " & PVerba
    glbSQL = glbSQL & ") "

    If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, rsVerba) = False Then
        Exit Function
    Else
        If Not rsVerba.EOF Then
            ConsisteIncidenciaVerba = "Esta Verba já incide para outra Instalação de Calendário"
            rsVerba.Close()
            Exit Function
        End If
        rsVerba.Close()
    End If

    'Verifica se esta sendo usado por outro MotivoAfastamento
    glbSQL = "SELECT  * from MotivoAfastamentoIntervalo "
    ' Intervals of the leave code shown on the form are excluded, so the record being edited does
    ' not conflict with its own intervals.
    glbSQL = glbSQL & " WHERE cdAfastamento <> " & Val(mskcdAfastamento.Text)
    glbSQL = glbSQL & " and ( cdVerbaHorasDia = " & PVerba
    glbSQL = glbSQL & "    or cdVerbaHorasExced = " & PVerba
    glbSQL = glbSQL & "    or cdVerbaHorasNot = " & PVerba
    glbSQL = glbSQL & "    or cdVerbaHorasNotExced = " & PVerba
    glbSQL = glbSQL & ") "

    If supCreateRecordset(glbSQL, dbOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, rsVerba) = False Then
        Exit Function
    Else
        If Not rsVerba.EOF Then
            ConsisteIncidenciaVerba = "Esta Verba já incide para outro Intervalo de Afastamento"
            Exit Function
        End If
        rsVerba.Close()
    End If

End Function

' Busca o código de Motivo (Primary Key do Registro) ou o codigo do Motivo ESocial daquela tabela,
' conforme o parametro parPkid informado.
Private Function buscaESocialMotivoAfastamento(parCodigo As String, Optional parPkid As Boolean = True) As Int16

    ' With parPkid True, the query reads PKID where CD_MOTIVO_AFASTAMENTO equals parCodigo; with
    ' False, it does the reverse. parCodigo is concatenated without quotes, so it must be numeric
    ' text. The query runs against glbDatabase rather than the company database.
    Dim vSQL As String
    Dim vRs As DAORecordset
    ' The result stays 0 when the query fails or finds no row, so callers cannot tell a missing
    ' code from a real value of 0.
    buscaESocialMotivoAfastamento = 0

    vSQL = "SELECT "
    If parPkid Then
        vSQL = vSQL & "PKID "
    Else
        vSQL = vSQL & "CD_MOTIVO_AFASTAMENTO "
    End If
    vSQL = vSQL & "as RETORNO FROM eSocial_Motivo_Afastamento WHERE "
    If parPkid Then
        vSQL = vSQL & "CD_MOTIVO_AFASTAMENTO "
    Else
        vSQL = vSQL & "PKID"
    End If
    vSQL = vSQL & " = " & parCodigo

    If supCreateRecordset(vSQL, dbOpenSnapshot, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, vRs) = True Then
        If Not vRs.EOF Then
            ' The value is converted implicitly to Int16, so a stored value outside -32768..32767
            ' raises an overflow error.
            buscaESocialMotivoAfastamento = vRs("Retorno").Value
        End If
    End If

End Function

End Class
