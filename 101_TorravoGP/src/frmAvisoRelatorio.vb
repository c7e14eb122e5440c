' Runs as a one-shot progress window that rewrites report parameter rows and then ends the
' process. Form_Load checks that a command line was given, runs the module's initialization and
' calls Atualiza. Atualiza copies the ParametrosRelatorio rows with codes below 10000 into a work
' table. Inside one transaction it then sends one UPDATE per copied row, writing its font, figure,
' layout and output settings back onto the row with the same cdRelatorio. Once the loop has
' started, the work table is dropped and the application exits whether the batch commits or rolls
' back; every query shares the global glbSQL and the connection globals.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

''' <summary>
''' Panel-only form: its size is taken from pnlAviso at load, and its caption shows which phase
''' Atualiza is in.
''' </summary>
Friend Class frmAvisoRelatorio
	Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
	
	''' <summary>
	''' Copies the report parameters, writes each copy back in one transaction, and then ends the
	''' process. The early Exit Sub paths return to Form_Load without dropping anything; the later
	''' paths reach End, so Form_Load never resumes after them.
	''' </summary>
	Public Sub Atualiza()
		
		Dim rsWork As DAORecordset
		
		' The form is shown and DoEvents6 is called so the panel caption is drawn before the
		' blocking queries start.
		Me.Show(0, Nothing)
        pnlAviso.Caption = "Aguarde... Salvando Relatórios"
		DoEvents6()
		
		Dim wkTabela As String
        ' The table name is "Work" followed by the timer value padded to six digits; a value of
        ' 4321 gives Work004321.
        wkTabela = "Work" & Format6(Timer6(), "000000", 0, 0)
		
		' SELECT INTO creates the work table and fills it with only the rows whose cdRelatorio is
		' under 10000.
		glbSQL = "Select * into " & wkTabela & " from ParametrosRelatorio where cdRelatorio < 10000"
        
		' If the copy fails, no transaction has been opened yet and there is no work table to
		' drop.
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
			
		' From here on, every UPDATE in the loop is committed or rolled back as a single unit.
		supBeginTrans()
	
        pnlAviso.Caption = "Aguarde... Atualizando Novos Relatórios"

        pnlAviso.Caption = "Aguarde... Restaurando Fontes Relatórios do Usuário"
			
        glbSQL = "Select * from " & wkTabela
        ' A dynaset is opened over the work table so the copied rows can be walked one by one with
        ' MoveNext.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsWork) Then Exit Sub

        While Not rsWork.EOF
            If False And rsWork("cdRelatorio").Value = 155 Then
                GoTo proximologo
            End If
            'Restaurar as fontes dos relatórios antigos.
            glbSQL = "update ParametrosRelatorio "
            ' Text columns are wrapped in double quotes (Chr(34)) after passing through
            ' supDuplicaAspas. A blank or all-space value is written as a single space rather than
            ' an empty string.
            If Trim(rsWork("nmFonteTitulo").Value) <> "" Then
                glbSQL = glbSQL & " set " & _
                         "nmFonteTitulo =" & Chr(34) & supDuplicaAspas(rsWork("nmFonteTitulo").Value) & Chr(34)
            Else
                glbSQL = glbSQL & " set " & _
                         "nmFonteTitulo =" & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            If Trim(rsWork("nmFonteCabecalho1").Value) <> "" Then
                glbSQL = glbSQL & ", " & _
                         "nmFonteCabecalho1 =" & Chr(34) & supDuplicaAspas(rsWork("nmFonteCabecalho1").Value) & Chr(34)
            Else
                glbSQL = glbSQL & ", " & _
                         "nmFonteCabecalho1 =" & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            If Trim(rsWork("nmFonteCabecalho2").Value) <> "" Then
                glbSQL = glbSQL & ", " & _
                         "nmFonteCabecalho2 =" & Chr(34) & supDuplicaAspas(rsWork("nmFonteCabecalho2").Value) & Chr(34)
            Else
                glbSQL = glbSQL & ", " & _
                         "nmFonteCabecalho2 =" & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            If Trim(rsWork("nmFonteDados").Value) <> "" Then
                glbSQL = glbSQL & ", " & _
                         "nmFonteDados =" & Chr(34) & supDuplicaAspas(rsWork("nmFonteDados").Value) & Chr(34)
            Else
                glbSQL = glbSQL & ", " & _
                         "nmFonteDados =" & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            ' Size columns are quoted like text when they have a value, but a blank size is
            ' written as the unquoted number 0.
            If Trim(rsWork("tmFonteTitulo").Value) <> "" Then
                glbSQL = glbSQL & ", " & _
                         "tmFonteTitulo =" & Chr(34) & supDuplicaAspas(rsWork("tmFonteTitulo").Value) & Chr(34)
            Else
                glbSQL = glbSQL & ", " & "tmFonteTitulo = 0"
            End If
            If Trim(rsWork("tmFonteCabecalho1").Value) <> "" Then
                glbSQL = glbSQL & ", " & _
                         "tmFonteCabecalho1 =" & Chr(34) & supDuplicaAspas(rsWork("tmFonteCabecalho1").Value) & Chr(34)
            Else
                glbSQL = glbSQL & ", " & "tmFonteCabecalho1 = 0"
            End If
            If Trim(rsWork("tmFonteCabecalho2").Value) <> "" Then
                glbSQL = glbSQL & ", " & _
                         "tmFonteCabecalho2 =" & Chr(34) & supDuplicaAspas(rsWork("tmFonteCabecalho2").Value) & Chr(34)
            Else
                glbSQL = glbSQL & ", " & "tmFonteCabecalho2 = 0"
            End If
            If Trim(rsWork("tmFonteDados").Value) <> "" Then
                glbSQL = glbSQL & ", " & _
                         "tmFonteDados =" & Chr(34) & supDuplicaAspas(rsWork("tmFonteDados").Value) & Chr(34)
            Else
                glbSQL = glbSQL & ", " & "tmFonteDados = 0"
            End If
            If Trim(rsWork("dsCaminhoFigura").Value) <> "" Then
                glbSQL = glbSQL & ", " & _
                         "dsCaminhoFigura =" & Chr(34) & supDuplicaAspas(rsWork("dsCaminhoFigura").Value) & Chr(34)
            Else
                glbSQL = glbSQL & ", " & _
                         "dsCaminhoFigura = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            If Trim(rsWork("dsTextoFinal").Value) <> "" Then
                glbSQL = glbSQL & ", " & _
                         "dsTextoFinal =" & Chr(34) & supDuplicaAspas(rsWork("dsTextoFinal").Value) & Chr(34)
            Else
                glbSQL = glbSQL & ", " & _
                         "dsTextoFinal = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            ' The numeric and flag columns from here on are added to the SET list only when they
            ' are non-blank, so a blank value leaves the target column untouched. Their values go
            ' through supConverteNumeroFormatoAmericano.
            If Trim(rsWork("inImprimeRodape").Value) <> "" Then
                glbSQL = glbSQL & ", inImprimeRodape =" & supConverteNumeroFormatoAmericano(TrataNulo(rsWork("inImprimeRodape").Value, "V"))
            End If
            If Trim(rsWork("insaidacriptografada").Value) <> "" Then
                glbSQL = glbSQL & ", inSaidaCriptografada =" & supConverteNumeroFormatoAmericano(TrataNulo(rsWork("insaidacriptografada").Value, "V"))
            End If
            If Trim(rsWork("vlAlturaFigura").Value) <> "" Then
                glbSQL = glbSQL & ", vlAlturaFigura =" & supConverteNumeroFormatoAmericano(TrataNulo(rsWork("vlAlturaFigura").Value, "V"))
            End If
            If Trim(rsWork("vlComprimentoFigura").Value) <> "" Then
                glbSQL = glbSQL & ", vlComprimentoFigura =" & supConverteNumeroFormatoAmericano(TrataNulo(rsWork("vlComprimentoFigura").Value, "V"))
            End If
            If Trim(rsWork("vlCoordenadaXFigura").Value) <> "" Then
                glbSQL = glbSQL & ", vlCoordenadaXFigura =" & supConverteNumeroFormatoAmericano(TrataNulo(rsWork("vlCoordenadaXFigura").Value, "V"))
            End If
            If Trim(rsWork("vlCoordenadaYFigura").Value) <> "" Then
                glbSQL = glbSQL & ", vlCoordenadaYFigura =" & supConverteNumeroFormatoAmericano(TrataNulo(rsWork("vlCoordenadaYFigura").Value, "V"))
            End If
            If Trim(rsWork("inImpressaoGrade").Value) <> "" Then
                glbSQL = glbSQL & ", " & _
                         "inImpressaoGrade =" & Chr(34) & supDuplicaAspas(rsWork("inImpressaoGrade").Value) & Chr(34)
            Else
                glbSQL = glbSQL & ", " & _
                         "inImpressaoGrade = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            If Trim(rsWork("inUsaTrueGrid").Value) <> "" Then
                glbSQL = glbSQL & ", " & _
                         "inUsaTrueGrid =" & Chr(34) & supDuplicaAspas(rsWork("inUsaTrueGrid").Value) & Chr(34)
            Else
                glbSQL = glbSQL & ", " & _
                         "inUsaTrueGrid = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            ' IIf supplies a per-column value when the field is Null: 2 for inSaidaPadrao, 1 for
            ' nrCopias, -1 for inImprimePanoFundo, and 0 for the others below.
            If Trim(rsWork("inSaidaPadrao").Value) <> "" Then
                glbSQL = glbSQL & ", inSaidaPadrao =" & supConverteNumeroFormatoAmericano(IIf(IsNull(rsWork("inSaidaPadrao").Value), 2, rsWork("inSaidaPadrao").Value))
            End If
            If Trim(rsWork("dsNomeArquivo").Value) <> "" Then
                glbSQL = glbSQL & ", " & "dsNomeArquivo =" & Chr(34) & supDuplicaAspas(rsWork("dsNomeArquivo").Value) & Chr(34)
            Else
                glbSQL = glbSQL & ", " & _
                         "dsNomeArquivo = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            If Trim(rsWork("inAcentuacao").Value) <> "" Then
                glbSQL = glbSQL & ", inAcentuacao =" & supConverteNumeroFormatoAmericano(IIf(IsNull(rsWork("inAcentuacao").Value), 0, rsWork("inAcentuacao").Value))
            End If
            If Trim(rsWork("nrCopias").Value) <> "" Then
                glbSQL = glbSQL & ", nrCopias =" & supConverteNumeroFormatoAmericano(IIf(IsNull(rsWork("nrCopias").Value), 1, rsWork("nrCopias").Value))
            End If
            If Trim(rsWork("vlMargemEsquerda").Value) <> "" Then
                glbSQL = glbSQL & ", vlMargemEsquerda =" & supConverteNumeroFormatoAmericano(IIf(IsNull(rsWork("vlMargemEsquerda").Value), 0, rsWork("vlMargemEsquerda").Value))
            End If
            If Trim(rsWork("vlMargemSuperior").Value) <> "" Then
                glbSQL = glbSQL & ", vlMargemSuperior =" & supConverteNumeroFormatoAmericano(IIf(IsNull(rsWork("vlMargemSuperior").Value), 0, rsWork("vlMargemSuperior").Value))
            End If
            If Trim(rsWork("inImprimePanoFundo").Value) <> "" Then
                glbSQL = glbSQL & ", " & "inImprimePanoFundo =" & supConverteNumeroFormatoAmericano(IIf(IsNull(rsWork("inImprimePanoFundo").Value), -1, rsWork("inImprimePanoFundo").Value))
            End If
            If Trim(rsWork("inOrientacao").Value) <> "" Then
                glbSQL = glbSQL & ", inOrientacao =" & supConverteNumeroFormatoAmericano(IIf(IsNull(rsWork("inOrientacao").Value), 0, rsWork("inOrientacao").Value))
            End If
            If Trim(rsWork("inUtilizaAssinatura").Value) <> "" Then
                glbSQL = glbSQL & ", inUtilizaAssinatura =" & supConverteNumeroFormatoAmericano(IIf(IsNull(rsWork("inUtilizaAssinatura").Value), 0, rsWork("inUtilizaAssinatura").Value))
            End If
            ' These seven line-count and alignment columns are always appended, and their values
            ' are concatenated without quotes or conversion.
            glbSQL = glbSQL & ", nrLinhasPagina =" & rsWork("nrLinhasPagina").Value
            glbSQL = glbSQL & ", inAlinhamentoTitulo =" & rsWork("inAlinhamentoTitulo").Value
            glbSQL = glbSQL & ", nrLinhasAposTitulo =" & rsWork("nrLinhasAposTitulo").Value
            glbSQL = glbSQL & ", inAlinhamentoCabecalho1 =" & rsWork("inAlinhamentoCabecalho1").Value
            glbSQL = glbSQL & ", nrLinhasAposCabecalho1 =" & rsWork("nrLinhasAposCabecalho1").Value
            glbSQL = glbSQL & ", inAlinhamentoCabecalho2 =" & rsWork("inAlinhamentoCabecalho2").Value
            glbSQL = glbSQL & ", nrLinhasAposCabecalho2 =" & rsWork("nrLinhasAposCabecalho2").Value
            ' The WHERE clause targets the live row with the same code, so each UPDATE writes a
            ' work-table row back onto its own source row.
            glbSQL = glbSQL & " where cdRelatorio =" & rsWork("cdRelatorio").Value
            ' A failed UPDATE undoes every earlier UPDATE in the batch. Control then jumps to
            ' sair, so the work table is still dropped.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                rsWork.Close()
                supRollback()
                GoTo sair
            End If
proximologo:
            rsWork.MoveNext()
        End While
			
		' This is reached only after every row has been updated successfully, so the commit covers
		' the whole batch.
		rsWork.Close()
		supCommitTrans()
' Both the commit path and the rollback path arrive here. The DROP result is not checked, and the
' exit happens either way.
sair: 
		'Eliminar a tabela de Trabalho
		glbSQL = "Drop Table " & wkTabela
		supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
		ApplicationExit6()
		End
	End Sub
	
	''' <summary>
	''' Hands every key press to the shared supForm_KeyDown handler. Any exception is passed to
	''' supTrataErro.
	''' </summary>
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		
		Try
			supForm_KeyDown(KeyCode, Shift, Me)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Sizes and centres the form, then runs the update only when a command line was supplied.
	''' After that it unloads this form and mdiPrincipal; those unloads run only if Atualiza returns
	''' instead of ending the process.
	''' </summary>
	Private Sub Form_Load()
		
		Try
			'Formatando as dimensões do form.
			mdiPrincipal.Enabled = False
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			' The form takes the panel's size and the panel is moved to the corner, so only the
			' panel is visible.
			Me.Height = pnlAviso.Height
			Me.Width = pnlAviso.Width
			pnlAviso.Top = 1
			pnlAviso.Left = 1
			' Centres the form: on a screen 9000 high, a form 3000 high gets Top = (9000 - 3000) /
			' 2 = 3000.
			Me.Top = (Screen6.Height - Me.Height) / 2
			Me.Left = (Screen6.Width - Me.Width) / 2
			DoEvents6()
			
			' With an empty command line, only the message is shown; the code then falls through
			' to the unloads below, which close the application.
			If Command() = "" Then
				supSMsgBox("Este módulo só pode ser executado através do módulo gerenciador da aplicação!", vbCritical)
			Else
				' If initialization fails, the process ends here before any database work is done.
				If Not InicializaEspecificoRelatorio.Inicializa() Then
					ApplicationExit6()
					End
				End If
				
				' The company code is padded to four digits, so company 7 gives "GPRelato - 0007-"
				' followed by the company name.
				mdiPrincipal.Caption = "GPRelato - " & Format6(glbCdEmpresa, "0000", 0, 0) & "-" & LeNomeEmpresa("Empresa")
				Atualiza()
			End If
			
			Unload6(Me)
			Unload6(mdiPrincipal)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Undoes Form_Load's UI changes by restoring the default mouse pointer and re-enabling
	''' mdiPrincipal.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)
		
		Try
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			mdiPrincipal.Enabled = True
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
End Class
