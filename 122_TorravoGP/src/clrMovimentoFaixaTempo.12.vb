' Part of the clrMovimentoFaixaTempo controller: it validates time-band periods against the
' database and wires a few form controls. Both checks build their SQL by string concatenation into
' the shared glbSQL, which each new query overwrites. They run each query through
' supCreateRecordset and read the recordset only when that call returns False. TemPeriodoComSaldo
' looks for another period of the same band that still has days left. VerificaSaidas looks for
' absences, vacations and frequency entries that overlap a date range and returns a message. The
' event handlers reset the form after employee selection, and OptInSituacaoPeriodo maps an index
' to one of four option buttons.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoFaixaTempo
	Inherits SULibrary.SUControlador
	
	Dim dadosSelecaoFuncionario As New Seleciona
	Dim locDtInicioPeriodo As String = ""
	Private LocDtFimConcessaoInterrupcao As String = ""
	Dim locMsg As String = ""
	Dim locMascara As String = ""
	Dim locLinha As String = ""
	Dim locNomeTabelaWorkMatric As String = ""
	Dim glfcdMatricula As String = ""
	
	
	''' <summary>
	''' Returns True when the matricula, contract and band have another period in situation C or F
	''' whose nrDiasLicenca minus all granted days is still positive. Coalesce treats a period with
	''' no concession rows as 0 granted. For example, 90 licence days with concessions of 30 and 30
	''' leave 30, so that period counts. A failed query leaves the result False.
	''' </summary>
	Private Function TemPeriodoComSaldo(PMat As Integer, PSq As Short, PFaixa As Short, PdtInicioPeriodo As String) As Boolean
        Dim TemSaldo As Boolean
        Dim lRs As VBLibrary.DAORecordset

        TemSaldo = False


        glbSQL = "Select cdMatricula from HistoricoFaixaTempo"
        glbSQL = glbSQL & " where cdMatricula = " & PMat
        glbSQL = glbSQL & " and sqContrato = " & PSq
        glbSQL = glbSQL & " and cdFaixa = " & PFaixa
        ' Leaves out the period whose start date equals PdtInicioPeriodo, compared in mm/dd/yyyy
        ' form.
        glbSQL = glbSQL & " and dtInicioPeriodo <>'" & VB6Methods.Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "'"
        glbSQL = glbSQL & " and inSituacao in('C','F')"
        glbSQL = glbSQL & " And nrDiasLicenca - coalesce((Select sum(nrDiasConcedidos) from HISTORICOFAIXATEMPOCONCESSAO"
        glbSQL = glbSQL & " where HISTORICOFAIXATEMPOCONCESSAO.cdMatricula = HISTORICOFAIXATEMPO.cdMatricula"
        glbSQL = glbSQL & " And  HISTORICOFAIXATEMPOCONCESSAO.sqContrato = HISTORICOFAIXATEMPO.sqContrato"
        glbSQL = glbSQL & " And  HISTORICOFAIXATEMPOCONCESSAO.cdFaixa = HISTORICOFAIXATEMPO.cdFaixa"
        glbSQL = glbSQL & " And  HISTORICOFAIXATEMPOCONCESSAO.dtInicioPeriodo = HISTORICOFAIXATEMPO.dtInicioPeriodo"
        glbSQL = glbSQL & " ),0) > 0"


        If Not supCreateRecordset(glbSQL,
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            SULibrary.TipoRecordset.dbOpenSnapshot,
            SULibrary.modSUSQL.glbPlataforma,
            lRs) Then

            If Not lRs.EOF And Not lRs.BOF Then
                TemSaldo = True
            Else
                lRs.Close()

            End If

        End If
        Return TemSaldo

    End Function
	
	''' <summary>
	''' Returns an empty string when nothing is found, or when a query fails. Otherwise it returns
	''' the message for the first conflict found.
	''' </summary>
	Private Function VerificaSaidas(PMat As Integer, pseq As Short, PInicio As String, PFim As String, PcdMotivoAfastamento As Short) As String
		
		Dim lRs As VBLibrary.DAORecordset
		
		VerificaSaidas = ""
		
		glbSQL = "SELECT * FROM HistoricoAfastamento"
		glbSQL = glbSQL & " WHERE (cdMatricula = " & PMat & " And sqContrato = " & Val(pseq) & ")"
		' An absence overlaps if it starts in the range, ends in the range, spans the whole range,
		' or starts on or before PInicio with no end date.
		glbSQL = glbSQL & " AND (dtinicioafastamento between #" & VB6Methods.Format6(PInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PFim, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " OR dtfimafastamento between #" & VB6Methods.Format6(PInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PFim, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " OR dtinicioafastamento <= #" & VB6Methods.Format6(PInicio, "mm/dd/yyyy", 0, 0) & "# and dtfimafastamento >= #" & VB6Methods.Format6(PFim, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " OR dtinicioafastamento <=  #" & VB6Methods.Format6(PInicio, "mm/dd/yyyy", 0, 0) & "# and dtfimafastamento is null )"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, lRs) Then
			If Not lRs.EOF And Not lRs.BOF Then
                ' Only the first returned absence is compared. The "Afastado" message is produced
                ' when it has the same motive and exactly the same start and end dates as the
                ' parameters.
                If PcdMotivoAfastamento = lRs("cdMotivoAfastamento").Value And VB6Methods.Format6(PInicio, "mm/dd/yyyy", 0, 0) = VB6Methods.Format6(lRs("dtInicioAfastamento").Value, "mm/dd/yyyy", 0, 0) And VB6Methods.Format6(PFim, "mm/dd/yyyy", 0, 0) = VB6Methods.Format6(lRs("dtFimAfastamento").Value, "MM/DD/YYYY", 0, 0) Then
                    VerificaSaidas = "Funcionário Afastado neste Período!"
                Else
                    lRs.Close()
                    ' The vacation check runs only when the company's inPermiteFaltaAfastFerias
                    ' flag is 0. If that check finds a vacation, the function returns before the
                    ' frequency check.
                    If CShort(BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "inPermiteFaltaAfastFerias", "")) = 0 Then

                        glbSQL = "SELECT * FROM PeriodoConcessao"
                        glbSQL = glbSQL & " WHERE (cdMatricula = " & PMat & " And sqContrato = " & Val(pseq) & ")"
                        glbSQL = glbSQL & " AND (dtinicioConcessao between #" & VB6Methods.Format6(PInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PFim, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " OR dtfimConcessao between #" & VB6Methods.Format6(PInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PFim, "mm/dd/yyyy", 0, 0) & "#)"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, lRs) Then
                            If Not lRs.EOF And Not lRs.BOF Then
                                VerificaSaidas = "Funcionário de Férias neste Período!"
                                Exit Function
                            Else
                                lRs.Close()
                            End If
                        Else
                            Exit Function
                        End If
                    End If

                    ' The frequency check runs whether or not the vacation check ran. Its message
                    ' is set only when a MovimentoFrequencia entry starts or ends inside the
                    ' range.
                    glbSQL = "SELECT * FROM MovimentoFrequencia"
                    glbSQL = glbSQL & " WHERE (cdMatricula = " & PMat & " And sqContrato = " & Val(pseq) & ")"
                    glbSQL = glbSQL & " AND (dtinicio between #" & VB6Methods.Format6(PInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PFim, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " OR dtfim between #" & VB6Methods.Format6(PInicio, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PFim, "mm/dd/yyyy", 0, 0) & "#)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, lRs) Then
                        If Not lRs.EOF And Not lRs.BOF Then
                            VerificaSaidas = "Funcionário com Falta neste Período!"
                        End If
                    Else
                        Exit Function
                    End If

                End If

                lRs.Close()

				
			End If
			
		End If
		
	End Function
	
	''' <summary>
	''' Once the employee selection completes, this disables the specific-query button and moves
	''' focus back to the band code field.
	''' </summary>
	Public Overloads Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta


        CmdBotaoConsultaEspecifica.Enabled = False
		SULibrary.modSULIB.supVoltaCampo(mskcdFaixaTempo)
		
	End Sub
	
	Public Overloads Sub OptInSituacaoPeriodo_002_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		' Entering option 002 also selects it.
		OptInSituacaoPeriodo_002.Value = True
		
	End Sub
	
	''' <summary>
	''' Indexes 0 to 3 map to the four option buttons; any other index falls through and returns
	''' Nothing.
	''' </summary>
	Private Function OptInSituacaoPeriodo(parIndex As Short) As SUControls.ISUOptionButton
		
		Select Case parIndex
            Case 0
                Return OptInSituacaoPeriodo_000

            Case 1
                Return OptInSituacaoPeriodo_001

            Case 2
                Return OptInSituacaoPeriodo_002

            Case 3
                Return OptInSituacaoPeriodo_003

        End Select


    End Function
	
	''' <summary>
	''' Hands the owning form to the SUControlador base constructor.
	''' </summary>
	Public Sub New(parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
	
End Class
