' Maintains one calculation-incidence record on a form: list-box sync between the incidence list
' and the positive and negative verba lists, a verba lookup cache, field validation and lookup
' handlers, and deletion of the record. Removing an entry from a verba list also calls
' subRetiraVerbaDesprezar with its text. CarregaVerba fills two arrays that point at each other by
' verba code and calculation order. Deletion runs two separate transactions, and both must succeed
' before the form is cleared. Errors in the handlers go to supTrataErro; the delete routine uses
' its own handler, where supVerificaErro decides whether to retry or to clear.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrIncidenciaCalculo
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Controls held as WithEvents fields; the public handlers below follow the name pattern
    ''' field_Event.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents mskcdIncidenciaCalculo As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents chkinGravaFicha As SUControls.ISUCheckBox
    Public WithEvents chkinValorPessoa As SUControls.ISUCheckBox
    Public WithEvents chkRetificacao As SUControls.ISUCheckBox
    Public WithEvents chkRetificacaoMovComplementar As SUControls.ISUCheckBox
    Public WithEvents mskcdVerba As SUControls.ISUMask
    Public WithEvents txtdsIncidenciaCalculo As SUControls.ISUMask
	
	''' <summary>
	''' Removes from the negative list every verba that also appears in lstIncidencia, matching
	''' whole item text exactly, and calls subRetiraVerbaDesprezar for each one removed.
	''' </summary>
	Private Sub Atualiza_ListaVerbaNegativo()
		
		Try
			Dim qIncidencia As Short
			Dim qVerba As Short
			
			For qIncidencia = 0 To lstIncidencia.ListCount - 1
				For qVerba = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
					If lstIncidencia.List(qIncidencia) = lstVerbaIncidenciaNegativo.List(qVerba) Then
						' The item text is read before RemoveItem, because after the removal that
						' index holds the next item.
						subRetiraVerbaDesprezar(lstVerbaIncidenciaNegativo.List(qVerba))
						lstVerbaIncidenciaNegativo.RemoveItem(qVerba)
						' Exit For is required: the inner loop's upper bound was fixed before the
						' removal, so going on could index past the shortened list. Only the first
						' match per incidence entry is removed.
						Exit For
					End If
				Next qVerba
			Next qIncidencia
			
			' Both lists are refreshed, and only in the desktop environment.
			If supAmbienteDesktop() Then
				CObj(lstVerbaIncidenciaPositivo).Refresh()
				CObj(lstVerbaIncidenciaNegativo).Refresh()
			End If
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	''' <summary>
	''' Mirror of Atualiza_ListaVerbaNegativo for the positive list, with the same single-removal
	''' and index rules.
	''' </summary>
	Private Sub Atualiza_ListaVerbaPositivo()
		
		Try
			Dim qIncidencia As Short
			Dim qVerba As Short
			
			For qIncidencia = 0 To lstIncidencia.ListCount - 1
				For qVerba = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
					If lstIncidencia.List(qIncidencia) = lstVerbaIncidenciaPositivo.List(qVerba) Then
						subRetiraVerbaDesprezar(lstVerbaIncidenciaPositivo.List(qVerba))
						lstVerbaIncidenciaPositivo.RemoveItem(qVerba)
						Exit For
					End If
				Next qVerba
			Next qIncidencia
			
			If supAmbienteDesktop() Then
				CObj(lstVerbaIncidenciaPositivo).Refresh()
				CObj(lstVerbaIncidenciaNegativo).Refresh()
			End If
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	''' <summary>
	''' Writes PParametro into the inGravouOk column. On platform 1 it edits the current
	''' dynSegurancaVerba row, and does nothing, opening no transaction, if that recordset is at
	''' EOF. Otherwise it runs an UPDATE with no WHERE clause, so every SegurancaVerba row gets the
	''' value.
	''' </summary>
	Private Sub Atualiza_Seguranca_Verba(ByVal PParametro As Object)
		
		
		If glbPlataforma = 1 Then
			
			If Not dynSegurancaVerba.EOF Then
				
				supBeginTrans()
                dynSegurancaVerba.Edit()
                dynSegurancaVerba("inGravouOk").Value = PParametro
                dynSegurancaVerba.Update(1, False)
				supCommitTrans()
				
			End If
			
		Else
			supBeginTrans()
			glbSQL = "UPDATE SegurancaVerba SET "
			' The value goes through supDuplicaAspas and is wrapped in double quotes, e.g.
			' PParametro "1" gives inGravouOk = "1".
			glbSQL = glbSQL & "inGravouOk = """ & supDuplicaAspas(PParametro) & """"
			
			' On failure the transaction is rolled back and the commit is skipped.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
				supRollback()
				Exit Sub
			End If
			supCommitTrans()
		End If
		
		
	End Sub
	
	''' <summary>
	''' For incidence codes 3242, 3243 and 3244 only, copies entries of lstIncidencia into the
	''' positive list according to the verba type returned by Procuraverba(code, "C"). It then calls
	''' Atualiza_ListaIncidencia. There is no Try block, so errors reach the caller.
	''' </summary>
	Private Sub AtualizaPersonalizada()
		Dim qIncidencia As Short
		
		Dim qCodigoVerba As Short
		Dim qTipoVerba As String
		
		If supAmbienteDesktop() Then
			CType(pnlAviso, VB6Label).Caption = "Aguarde... Atualizando Incidências."
		End If
		
		For qIncidencia = 0 To lstIncidencia.ListCount - 1
			' The verba code is the last four characters of the item, e.g. an item of length 20
			' ending in "1245" gives Mid(item, 17, 4) = "1245". CShort throws if those characters
			' are not numeric.
			qCodigoVerba = CShort(Trim(Mid(lstIncidencia.List(qIncidencia), VB6Methods.Len6(lstIncidencia.List(qIncidencia)) - 3, 4)))
			' Under Option Strict Off the mask text is compared numerically with each Case value;
			' any other code adds nothing.
			Select Case mskcdIncidenciaCalculo.Text
				Case 3242
                    qTipoVerba = Procuraverba(qCodigoVerba, "C")
                    If qTipoVerba = "P" Then
                        lstVerbaIncidenciaPositivo.AddItem(lstIncidencia.List(qIncidencia), -1)
                    End If
                    'HONORARIO
                Case 3243
                    ' Codes 1245 and 1252 are skipped; other verbas are added when their type is
                    ' "D".
                    Select Case qCodigoVerba
                        'adiantamento/salario
                        Case 1245, 1252
                        Case Else
                            qTipoVerba = Procuraverba(qCodigoVerba, "C")
                            If qTipoVerba = "D" Then
                                lstVerbaIncidenciaPositivo.AddItem(lstIncidencia.List(qIncidencia), -1)
                            End If
                    End Select
                    'pensao
                Case 3244
                    ' Codes 1005 and 1007 are skipped; other verbas are added when their type is
                    ' "V".
                    Select Case qCodigoVerba
                        Case 1005, 1007
                        Case Else
                            qTipoVerba = Procuraverba(qCodigoVerba, "C")
                            If qTipoVerba = "V" Then
                                lstVerbaIncidenciaPositivo.AddItem(lstIncidencia.List(qIncidencia), -1)
                            End If
                    End Select
            End Select
		Next qIncidencia
		
		Atualiza_ListaIncidencia()
	End Sub
	
	
	''' <summary>
	''' Builds arrayVerbaSequencia, with verbas in descending sqCalculo at positions 1..n (index 0
	''' unused), and arrayVerbaApontador, indexed directly by cdVerba, whose Apontador gives that
	''' position. E.g. verbas 10, 20 and 30 with sqCalculo 5, 9 and 1 get positions 2, 1 and 3, so
	''' arrayVerbaApontador(20).Apontador = 1.
	''' </summary>
	Private Sub CarregaVerba()
		
		Dim rscVerba As VBLibrary.DAORecordset
		
		glbSQL = "Select max(cdVerba) as MaiorVerba from Verba"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rscVerba) Then
			Exit Sub
		End If
		
		If Not rscVerba.EOF Then
            ReDim arrayVerbaApontador(CInt(rscVerba("MaiorVerba").Value))
		End If
		
		glbSQL = "SELECT verba.cdVerba,verba.sqCalculo,formula.* FROM " & "Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula " & "order by verba.sqcalculo DESC"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rscVerba) Then
			rscVerba.Close()
			Exit Sub
		End If
		rscVerba.MoveLast(0)
		
		rscVerba.MoveFirst()
		
		ReDim arrayVerbaSequencia(rscVerba.RecordCount)
		
		' x is a class-level counter, shared with any other code that uses it.
		x = 0
		
		Do While Not rscVerba.EOF
			x = x + 1
			
			arrayVerbaSequencia(x).cdVerba = rscVerba("cdVerba").Value
			arrayVerbaSequencia(x).SqCalculo = rscVerba("SqCalculo").Value
            ' The LEFT JOIN gives Nulls for verbas without a formula; these become 0, "& #" and -1
            ' so later code sees fixed defaults.
            arrayVerbaSequencia(x).CdFormula = If(IsNull(rscVerba("CdFormula").Value), 0, rscVerba("CdFormula").Value)
            arrayVerbaSequencia(x).dsFormula = If(IsNull(rscVerba("dsComposicaoFormula").Value), "& #", rscVerba("dsComposicaoFormula").Value)
            arrayVerbaSequencia(x).nrEtapaBaseCalculo = If(IsNull(rscVerba("nrEtapaBaseCalculo").Value), -1, rscVerba("nrEtapaBaseCalculo").Value)
            arrayVerbaSequencia(x).nrEtapaComplemento = If(IsNull(rscVerba("nrEtapaComplemento").Value), -1, rscVerba("nrEtapaComplemento").Value)
			arrayVerbaSequencia(x).inMovimentou = 0
			
			arrayVerbaApontador(rscVerba("cdVerba").Value).Apontador = x
			
			rscVerba.MoveNext()
		Loop 
		
		rscVerba.Close()
	End Sub
	
	Public Sub cboValor_Leave()
		
		Try
            ' Skipped when focus moved to the button bar, so a toolbar click does not trigger
            ' validation of this field.
            If Not Form.ActiveControl6 Is sbbButtonBar Then
                If supValidaCampo(cboValor) = False Then Exit Sub
                If Trim(cboValor.Text) = "" Then 'preencha este campo
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(cboValor)
                    Exit Sub
                End If
                ' Runs only after the value passes supValidaCampo and is non-blank.
                CargainAvosProporcional13()
            End If
		
		Catch ex As Exception
            supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Each checkbox Leave handler only runs supValidaCampo on its own control.
	''' </summary>
	Public Sub chkinAvosProporcional13_Leave()
        Try
            supValidaCampo(chkinAvosProporcional13)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkinGravaFicha_Leave()
        Try
            supValidaCampo(chkinGravaFicha)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub chkinValorPessoa_Leave()
        Try
            supValidaCampo(chkinValorPessoa)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
	
	Public Sub chkRetificacao_Leave()
        Try
            supValidaCampo(chkRetificacao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkRetificacao_Click()

        Try
            ' The two retificação checkboxes are mutually exclusive: checking one unchecks the
            ' other.
            If chkRetificacao.Value = 1 Then
                chkRetificacaoMovComplementar.Value = 0
            End If

            subAtualizaListaVerbasDesprezar()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkRetificacaoMovComplementar_Click()

        Try
            If chkRetificacaoMovComplementar.Value = 1 Then
                chkRetificacao.Value = 0
            End If

            subAtualizaListaVerbasDesprezar()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Enables the list of verbas to ignore only when the complementary-movement checkbox is
    ''' enabled and at least one of the two retificação boxes is checked. Every other case clears
    ''' the list as well as disabling it, so earlier choices are lost.
    ''' </summary>
    Private Sub subAtualizaListaVerbasDesprezar()


        If chkRetificacaoMovComplementar.Enabled Then
            If chkRetificacao.Value = 0 And chkRetificacaoMovComplementar.Value = 0 Then
                lstVerbaDesprezarRetificacao.Clear()
                lstVerbaDesprezarRetificacao.Enabled = False
            Else
                lstVerbaDesprezarRetificacao.Enabled = True
            End If
        Else
            lstVerbaDesprezarRetificacao.Clear()
            lstVerbaDesprezarRetificacao.Enabled = False
        End If

    End Sub

    Public Sub mskcdIncidenciaCalculo_ButtonClick()

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ConsultaTabela("Incidencia de Calculo", "")
            supVoltaCampo(Me.mskcdIncidenciaCalculo)
            ' An empty glbItemSelect means the lookup returned nothing: the pointer is restored
            ' and the current record is not read.
            If glbItemSelect <> "" Then
                mskcdIncidenciaCalculo.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdIncidenciaCalculo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdIncidenciaCalculo.Text <> "" Then
                Leitura()
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdVerba_ButtonClick()

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ' glbParametro is set before ConsultaTabela is called.
            glbParametro = "Descrição"

            ConsultaTabela("Verba", "")
            supVoltaCampo(Me.mskcdVerba)
            If glbItemSelect <> "" Then
                mskcdVerba.Text = glbItemSelect
                ' The description is filled from Procuraverba with "D"; if the lookup returns
                ' nothing, code and description stay as they were.
                mskcdVerba.Description = Procuraverba(mskcdVerba.Text, "D")
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdVerba_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            ' Backspace (8) or Delete (46) clears the description so it cannot show text for a
            ' code being edited.
            If KeyCode = 8 Or KeyCode = 46 Then
                mskcdVerba.Description = ""
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Permission and eSocial checks run before On Error is set, so errors there are not handled by
    ''' ErrorHandler.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()


        If Not supPermiteExclusao(Form, False, True) Then
            Exit Sub
        End If
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


        On Error GoTo ErrorHandler

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Nothing is deleted unless a record is loaded in snpIncidenciaCalculo.
        If Not snpIncidenciaCalculo.EOF Then
            If supConfirmaExclusao Then

                If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                supBeginTrans()


                ' The three DELETEs share one transaction and key on cdIncidencia from the loaded
                ' record; each one is followed by an eSocial log entry.
                glbSQL = "DELETE From IncidenciaCalculo Where "
                glbSQL = glbSQL & "CdIncidencia = " & snpIncidenciaCalculo("cdIncidencia").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    GoTo ErrorHandler
                End If

                'ESOCIAL
                eSocial_LogParametrosCalculo_Grava("Incidência de Cálculo", "EXC INCIDENCIACALCULO - CdIncidencia:" & snpIncidenciaCalculo("cdIncidencia").Value)

                glbSQL = "DELETE From VerbaIncidencia Where "
                glbSQL = glbSQL & "CdIncidencia = " & snpIncidenciaCalculo("cdIncidencia").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    GoTo ErrorHandler
                End If

                'ESOCIAL
                eSocial_LogParametrosCalculo_Grava("Incidência de Cálculo", "EXC VERBAINCIDENCIA - CdIncidencia:" & snpIncidenciaCalculo("cdIncidencia").Value)

                'retira relação com verba desprezada
                glbSQL = "DELETE From IncidenciaCalculoRetDesprezar Where "
                glbSQL = glbSQL & "CdIncidencia = " & snpIncidenciaCalculo("cdIncidencia").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    GoTo ErrorHandler
                End If

                'ESOCIAL
                eSocial_LogParametrosCalculo_Grava("Incidência de Cálculo", "EXC INCIDENCIACALCULORETDESPREZAR - CdIncidencia:" & snpIncidenciaCalculo("cdIncidencia").Value)

				If Not Tira_Formula(mskcdVerba.Text) Then
                    ' GoTo does not raise an error, so a code is set for supVerificaErro to see.
                    Err.Number = 3000
                    GoTo ErrorHandler
                End If
				
				supLogAtualizacao(sbbButtonBar.Menu, "EXC INCIDENCIACALCULO - cdIncidencia:" & mskcdIncidenciaCalculo.Text)
				
				supCommitTrans()
				
				' A second transaction: if the update below fails, only it is rolled back, and the
				' deletions stay committed.
				supBeginTrans()
				
				' glfIncidenciaAnterior is reset to a single element before the update.
				ReDim glfIncidenciaAnterior(0)
				
				If Not zzzAtualizaIncidenciaTributaria() Then
					supRollback()
					GoTo ErrorHandler
				End If
				
				supCommitTrans()
				
				supLimpaForm(Form)
				
			Else
				' When confirmation is declined, focus returns to the description field.
				If supVoltaCampo(txtdsIncidenciaCalculo) Then
				End If
			End If
		End If
		
		Exit Sub
		
ErrorHandler: 
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
        Select Case supVerificaErro(Err)
            Case 1
                ' Result 1 re-runs the statement that failed, result 2 clears the form; any other
                ' result leaves the form as it is.
                Resume
            Case 2
                supLimpaForm(Form)
        End Select


    End Sub
End Class
