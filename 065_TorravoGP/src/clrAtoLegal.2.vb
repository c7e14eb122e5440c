' Runs the lookups for legal documents, for edital documents and for fundamentação. Each lookup
' fills the shared glb* query settings (connection, title, table, display fields, column captions,
' widths, return columns and SQL), calls supConsultaTabela so the user can pick a row, and then
' copies the chosen values back. The code reads the leading glbRetorno columns through successive
' supRetiraRetorno calls and takes the last column from glbItemSelect. An empty glbItemSelect
' means no pick, and the fields stay as they were. Main-document picks update the form and
' glbDocumentoLegal, while edital picks fill only their own fields.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary

Partial Public Class clrAtoLegal
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' The edital lookup uses its own type, year, label and number controls, so an edital pick
	''' never overwrites the main document's mskcdTipoDocumentoLegal, mskDtAnoDocumento and
	''' txtNrDocto.
	''' </summary>
	Public WithEvents cmdConsultaDocto As SUControls.ISUCommandButton
	Public WithEvents txtNrDocto As SUControls.ISUMask
	Public WithEvents mskcdTipoDocumentoEdital As SUControls.ISUMask
	Public WithEvents mskDtAnoDocumentoEdital As SUControls.ISUMask
	Public WithEvents lbldsTipoDocumentoEdital As SUControls.ISULabel
	Public WithEvents txtNrDoctoEdital As SUControls.ISUMask
	Public WithEvents mskCdFundamentacao As SUControls.ISUMask
	Public WithEvents txtDsDocumento As SUControls.ISUMask
	
	
	''' <summary>
	''' Looks up the number already held in glfNrDocto, and chooses between two queries by whether a
	''' type code is filled. It has no Try block, so a query or CShort failure propagates to the
	''' caller.
	''' </summary>
	Sub ConsultaDocto()
		VB6Methods.DoEvents6()
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect
		glbTituloConsulta = "Documento Legal "
		glbNomeTabela = "DocumentoLegal"
		
		'numero informado e tipo preenchido
		
		If Val(mskcdTipoDocumentoLegal.Text) > 0 Then
			glbCampo = "@[NrDocumentoLegal]" & "[DtAnoDocumentoLegal]" & "[DsDocumentoLegal]"
			glbNomeColunas = "[Número] [Ano] [Fundamentação]"
			' The type is already known here, so only year and number come back, and the reads
			' below follow this order.
			glbRetorno = "DtAnoDocumentoLegal NrDocumentoLegal "
			glbTamanhoColunas = "15 10 50"
			glbSQL = "SELECT DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal "
			glbSQL = glbSQL & " FROM DocumentoLegal  "
			glbSQL = glbSQL & " WHERE DocumentoLegal.CdTipoDocumentoLegal = " & Val(mskcdTipoDocumentoLegal.Text)
			' The year filter is optional; a blank or zero year keeps every year in the list.
			If Val(mskDtAnoDocumento.Text) > 0 Then
				glbSQL = glbSQL & " AND DtAnoDocumentoLegal = " & Val(mskDtAnoDocumento.Text)
			End If
			' With a known type the number is compared numerically, so a glfNrDocto of "15/A" is
			' matched as 15.
			glbSQL = glbSQL & " AND NrDocumentoLegal = " & Val(glfNrDocto)
			glbSQL = glbSQL & " ORDER BY DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
			
			supConsultaTabela("", Nothing)
			
			If glbItemSelect <> "" Then
				' The first supRetiraRetorno yields DtAnoDocumentoLegal, the first glbRetorno
				' column. CShort throws if the value is non-numeric or above 32767.
				mskDtAnoDocumento.Text = CStr(CShort(supRetiraRetorno()))
				glfNrDocto = glbItemSelect
				txtNrDocto.Text = glfNrDocto
				
				' glbDocumentoLegal is updated only when a row was picked, so cancelling keeps the
				' previously selected document.
				glbDocumentoLegal.TipoDocumento = Val(mskcdTipoDocumentoLegal.Text)
				glbDocumentoLegal.Ano = mskDtAnoDocumento.Text
				glbDocumentoLegal.Numero = glfNrDocto
				
			End If
			
		Else
			' Without a type, the query joins TipoDocumentoLegal so that the type code and
			' description can be listed and returned.
			glbCampo = "[CdTipoDocumentoLegal]" & "[DsTipoDocumentoLegal]" & "@[NrDocumentoLegal]" & "[DtAnoDocumentoLegal]" & "[DsDocumentoLegal]"
			glbNomeColunas = "Tipo Descrição Número Ano Fundamentação"
			glbRetorno = "CdTipoDocumentoLegal DtAnoDocumentoLegal NrDocumentoLegal "
			glbTamanhoColunas = "5 20 15 10 50"
			glbSQL = " SELECT DocumentoLegal.CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal, DsTipoDocumentoLegal "
			glbSQL = glbSQL & " FROM DocumentoLegal, TipoDocumentoLegal "
			glbSQL = glbSQL & " WHERE DocumentoLegal.CdTipoDocumentoLegal = TipoDocumentoLegal.CdTipoDocumentoLegal "
			If Val(mskDtAnoDocumento.Text) > 0 Then
				glbSQL = glbSQL & " AND DtAnoDocumentoLegal = " & Val(mskDtAnoDocumento.Text)
			End If
			' supDuplicaAspas doubles embedded double quotes so they cannot close the literal. No
			' wildcards are added, so LIKE matches more than one value only if the typed number
			' carries its own.
			glbSQL = glbSQL & " AND NrDocumentoLegal LIKE """ & supDuplicaAspas(Trim(glfNrDocto)) & """"
			
			glbSQL = glbSQL & " ORDER BY DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
			
			supConsultaTabela("", Nothing)
			
			If glbItemSelect <> "" Then
				' Reads follow glbRetorno: the type first, then the year, and glbItemSelect holds
				' the number.
				mskcdTipoDocumentoLegal.Text = CStr(CShort(supRetiraRetorno()))
				' The type code was just replaced by the pick, so its description is fetched
				' again.
				mskcdTipoDocumentoLegal.Description = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
				mskDtAnoDocumento.Text = CStr(CShort(supRetiraRetorno()))
				glfNrDocto = glbItemSelect
				txtNrDocto.Text = glfNrDocto
				
				glbDocumentoLegal.TipoDocumento = Val(mskcdTipoDocumentoLegal.Text)
				glbDocumentoLegal.Ano = mskDtAnoDocumento.Text
				glbDocumentoLegal.Numero = glfNrDocto
			End If
			
		End If
	End Sub
	
	''' <summary>
	''' Uses the same two-way lookup as ConsultaDocto, but modATOLEGAL.ConsultaDocumentoLegal builds
	''' the query. The return column list is passed in so the read-back below matches it.
	''' </summary>
	Sub cmdConsultaDocto_Click()
		
		Try 
		    '----- desabilita o botão para evitar problemas --------------
		    cmdConsultaDocto.Enabled = False
		    ' DoEvents lets the disabled state take effect before the query holds the interface.
		    VB6Methods.DoEvents6()
		    
		    'numero informado e tipo preenchido
		    
		    If Val(mskcdTipoDocumentoLegal.Text) > 0 Then
		        ' Type filled: only year and number are requested, which matches the two reads
		        ' below.
		        Call modATOLEGAL.ConsultaDocumentoLegal(mskcdTipoDocumentoLegal.Text, Val(mskDtAnoDocumento.Text), "DtAnoDocumentoLegal NrDocumentoLegal ")
		        
		        If glbItemSelect <> "" Then
		            mskDtAnoDocumento.Text = CStr(CShort(supRetiraRetorno()))
		            glfNrDocto = glbItemSelect
		            txtNrDocto.Text = glfNrDocto
		            
		            glbDocumentoLegal.TipoDocumento = Val(mskcdTipoDocumentoLegal.Text)
		            glbDocumentoLegal.Ano = mskDtAnoDocumento.Text
		            glbDocumentoLegal.Numero = glfNrDocto
		            
		        End If
		        
		    Else
		        Call modATOLEGAL.ConsultaDocumentoLegal(mskcdTipoDocumentoLegal.Text, Val(mskDtAnoDocumento.Text), "CdTipoDocumentoLegal DtAnoDocumentoLegal NrDocumentoLegal ")
		        
		        If glbItemSelect <> "" Then
		            mskcdTipoDocumentoLegal.Text = CStr(CShort(supRetiraRetorno()))
		            mskcdTipoDocumentoLegal.Description = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
		            mskDtAnoDocumento.Text = CStr(CShort(supRetiraRetorno()))
		            glfNrDocto = glbItemSelect
		            txtNrDocto.Text = glfNrDocto
		            
		            glbDocumentoLegal.TipoDocumento = Val(mskcdTipoDocumentoLegal.Text)
		            glbDocumentoLegal.Ano = Val(mskDtAnoDocumento.Text)
		            glbDocumentoLegal.Numero = glfNrDocto
		            
		        End If
		    End If
		    ' The shared type and year globals go back to 0 after every lookup, whether or not a
		    ' row was picked.
		    glbcdTipoDocumento = 0
		    glbdtAnoDocumento = 0
		    
		    ' Focus goes to the first field still without a value, checking type, then year, then
		    ' number. For example, a cancel with no type entered returns focus to the type field.
		    If Val(mskcdTipoDocumentoLegal.Text) = 0 Then
		        supVoltaCampo(mskcdTipoDocumentoLegal)
		    ElseIf Val(mskDtAnoDocumento.Text) = 0 Then
		        supVoltaCampo(mskDtAnoDocumento)
		    Else
		        supVoltaCampo(txtNrDocto)
		    End If
		    
		    cmdConsultaDocto.Enabled = True
		Catch excecao As Exception
		    supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' When focus is moving to cmdMovimento or cmdM, all checks are skipped, so clicking either
	''' button is not blocked by the path checks.
	''' </summary>
	Sub txtCaminhoArquivo_Leave()
		
		Try 
		    If MyBase.Form.ActiveControl6 Is cmdMovimento Then Exit Sub
		    If MyBase.Form.ActiveControl6 Is cmdM Then Exit Sub
		    ' If supValidaCampo returns False, the method ends here without refreshing the view
		    ' option.
		    If Not supValidaCampo(txtCaminhoArquivo) Then Exit Sub
		    
		    ' An empty path is accepted and goes straight to the view-option refresh.
		    If Trim(txtCaminhoArquivo.Text) <> "" Then
		        ' Dir6 returns an empty string when no normal file matches, so a missing file
		        ' sends focus back to the field.
		        If VB6Methods.Dir6(Trim(txtCaminhoArquivo.Text), FileAttribute.Normal) = "" Then
		            supSMsgBox("Arquivo inválido", vbExclamation)
		            supVoltaCampo(txtCaminhoArquivo)
		            Exit Sub
		        End If
		        ' The test is a case-insensitive substring search, so a path like report.exe.pdf
		        ' is refused too, not only names ending in .exe.
		        If InStr(UCase(Trim(txtCaminhoArquivo.Text)), ".EXE") <> 0 Then
		            supSMsgBox("Arquivo .exe não é permitido", vbExclamation)
		            supVoltaCampo(txtCaminhoArquivo)
		            Exit Sub
		        End If
		    End If
		    HabilitaDesabilitaVisualizarArquivo()
		Catch excecao As Exception
		    supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Lists documents instead of matching a number. Type and year narrow the list only when each
	''' is above 0, and no number filter is applied.
	''' </summary>
	Sub txtNrDocto_ButtonClick()
		
		Try 
		    
		    VB6Methods.DoEvents6()
		    
		    glbNomeDatabase = ""
		    glbConnect = glbDatabaseEmpresaODBC.Connect
		    glbTituloConsulta = "Documento Legal "
		    glbNomeTabela = "DocumentoLegal"
		    glbCampo = "[CdTipoDocumentoLegal]" & "[DsTipoDocumentoLegal]" & "@[NrDocumentoLegal]" & "[DtAnoDocumentoLegal]" & "[DsDocumentoLegal]"
		    glbNomeColunas = "[Tipo] [Descrição] [Número] [Ano] [Fundamentação]"
		    glbRetorno = "CdTipoDocumentoLegal DtAnoDocumentoLegal NrDocumentoLegal "
		    glbTamanhoColunas = "5 20 15 10 50"
		    
		    glbSQL = "Select DocumentoLegal.CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal,DsTipoDocumentoLegal  "
		    glbSQL = glbSQL & " from DocumentoLegal,TipoDocumentoLegal "
		    glbSQL = glbSQL & " where DocumentoLegal.CdTipoDocumentoLegal = TipoDocumentoLegal.CdTipoDocumentoLegal"
		    If Val(mskcdTipoDocumentoLegal.Text) > 0 Then glbSQL = glbSQL & " and DocumentoLegal.CdTipoDocumentoLegal = " & Val(mskcdTipoDocumentoLegal.Text)
		    If Val(mskDtAnoDocumento.Text) > 0 Then glbSQL = glbSQL & " and DtAnoDocumentoLegal = " & Val(mskDtAnoDocumento.Text)
		    glbSQL = glbSQL & " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
		    
		    supConsultaTabela("", Nothing)
		    
		    ' A pick overwrites type, description, year and number together and refreshes
		    ' glbDocumentoLegal, reading in glbRetorno order.
		    If glbItemSelect <> "" Then
		        mskcdTipoDocumentoLegal.Text = CStr(CShort(supRetiraRetorno()))
		        mskcdTipoDocumentoLegal.Description = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
		        mskDtAnoDocumento.Text = CStr(CShort(supRetiraRetorno()))
		        glfNrDocto = glbItemSelect
		        txtNrDocto.Text = glfNrDocto
		        
		        glbDocumentoLegal.TipoDocumento = Val(mskcdTipoDocumentoLegal.Text)
		        glbDocumentoLegal.Ano = mskDtAnoDocumento.Text
		        glbDocumentoLegal.Numero = glfNrDocto
		    End If
		    
		    ' Focus returns to the number field whether or not a row was picked.
		    supVoltaCampo(txtNrDocto)
		Catch excecao As Exception
		    supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Lists only documents whose type has inTipoEdital = -1, optionally narrowed by the edital
	''' type and year fields.
	''' </summary>
	Sub cmdConsultaDoctoEdital_Click()
		' The picked number stays in this local, so an edital lookup never changes glfNrDocto or
		' glbDocumentoLegal.
		Dim slfNrDocto As String = ""
		
		
		Try 
		    VB6Methods.DoEvents6()
		    
		    ' The hourglass covers only the query; the pointer is reset before the results are
		    ' copied.
		    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		    
		    glbNomeDatabase = ""
		    glbConnect = glbDatabaseEmpresaODBC.Connect
		    glbTituloConsulta = "Documento Legal do Edital "
		    glbNomeTabela = "DocumentoLegal"
		    glbCampo = "[CdTipoDocumentoLegal]" & "[DsTipoDocumentoLegal]" & "@[NrDocumentoLegal]" & "[DtAnoDocumentoLegal]" & "[DsDocumentoLegal]"
		    glbNomeColunas = "[Tipo] [Descrição] [Número] [Ano] [Fundamentação]"
		    glbRetorno = "CdTipoDocumentoLegal DtAnoDocumentoLegal NrDocumentoLegal "
		    glbTamanhoColunas = "5 20 15 10 50"
		    
		    glbSQL = "Select DocumentoLegal.CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal,DsTipoDocumentoLegal  "
		    glbSQL = glbSQL & " from DocumentoLegal,TipoDocumentoLegal "
		    glbSQL = glbSQL & " where DocumentoLegal.CdTipoDocumentoLegal = TipoDocumentoLegal.CdTipoDocumentoLegal"
		    glbSQL = glbSQL & " and TipoDocumentoLegal.inTipoEdital = -1"
		    If Val(mskcdTipoDocumentoEdital.Text) > 0 Then glbSQL = glbSQL & " and DocumentoLegal.CdTipoDocumentoLegal = " & Val(mskcdTipoDocumentoEdital.Text)
		    If Val(mskDtAnoDocumentoEdital.Text) > 0 Then glbSQL = glbSQL & " and DtAnoDocumentoLegal = " & Val(mskDtAnoDocumentoEdital.Text)
		    glbSQL = glbSQL & " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
		    
		    supConsultaTabela("", Nothing)
		    
		    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		    
		    If glbItemSelect <> "" Then
		        mskcdTipoDocumentoEdital.Text = CStr(CShort(supRetiraRetorno()))
		        ' The edital type description goes to a separate label, not to the mask's
		        ' Description as in the main lookups.
		        lbldsTipoDocumentoEdital.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumentoEdital.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
		        mskDtAnoDocumentoEdital.Text = CStr(CShort(supRetiraRetorno()))
		        slfNrDocto = glbItemSelect
		        txtNrDoctoEdital.Text = slfNrDocto
		        
		    End If
		    
		    supVoltaCampo(txtNrDoctoEdital)
		Catch excecao As Exception
		    supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Same query and read-back as cmdConsultaDoctoEdital_Click, differing only in the window
	''' title, so a change to one belongs in both.
	''' </summary>
	Sub txtNrDoctoEdital_ButtonClick()
		Dim slfNrDocto As String = ""
		
		
		Try 
		    VB6Methods.DoEvents6()
		    
		    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		    
		    glbNomeDatabase = ""
		    glbConnect = glbDatabaseEmpresaODBC.Connect
		    glbTituloConsulta = "Documento Legal Edital "
		    glbNomeTabela = "DocumentoLegal"
		    glbCampo = "[CdTipoDocumentoLegal]" & "[DsTipoDocumentoLegal]" & "@[NrDocumentoLegal]" & "[DtAnoDocumentoLegal]" & "[DsDocumentoLegal]"
		    glbNomeColunas = "[Tipo] [Descrição] [Número] [Ano] [Fundamentação]"
		    glbRetorno = "CdTipoDocumentoLegal DtAnoDocumentoLegal NrDocumentoLegal "
		    glbTamanhoColunas = "5 20 15 10 50"
		    
		    glbSQL = "Select DocumentoLegal.CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal,DsTipoDocumentoLegal  "
		    glbSQL = glbSQL & " from DocumentoLegal,TipoDocumentoLegal "
		    glbSQL = glbSQL & " where DocumentoLegal.CdTipoDocumentoLegal = TipoDocumentoLegal.CdTipoDocumentoLegal"
		    glbSQL = glbSQL & " and TipoDocumentoLegal.inTipoEdital = -1"
		    If Val(mskcdTipoDocumentoEdital.Text) > 0 Then glbSQL = glbSQL & " and DocumentoLegal.CdTipoDocumentoLegal = " & Val(mskcdTipoDocumentoEdital.Text)
		    If Val(mskDtAnoDocumentoEdital.Text) > 0 Then glbSQL = glbSQL & " and DtAnoDocumentoLegal = " & Val(mskDtAnoDocumentoEdital.Text)
		    glbSQL = glbSQL & " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
		    
		    supConsultaTabela("", Nothing)
		    
		    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		    
		    If glbItemSelect <> "" Then
		        mskcdTipoDocumentoEdital.Text = CStr(CShort(supRetiraRetorno()))
		        lbldsTipoDocumentoEdital.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumentoEdital.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
		        mskDtAnoDocumentoEdital.Text = CStr(CShort(supRetiraRetorno()))
		        slfNrDocto = glbItemSelect
		        txtNrDoctoEdital.Text = slfNrDocto
		        
		    End If
		    
		    supVoltaCampo(txtNrDoctoEdital)
		Catch excecao As Exception
		    supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Picks a fundamentação from the whole FundamentacaoLegal table, ordered by code, with no
	''' filters.
	''' </summary>
	Sub mskCdFundamentacao_ButtonClick()
		
		Try 
		    VB6Methods.DoEvents6()
		    
		    glbNomeDatabase = ""
		    glbConnect = glbDatabaseEmpresaODBC.Connect
		    glbTituloConsulta = "Fundamentacao Legal "
		    glbNomeTabela = "FundamentacaoLegal"
		    glbCampo = "[cdFundamentacaoLegal]" & "[DsFundamentacaoLegal]" & "[DtAnoFundamentacaoLegal]" & "[NrFundamentacaoLegal]"
		    glbNomeColunas = "[Código] [Descrição] [Ano] [Número]"
		    ' With a single return column, glbItemSelect carries the code directly and
		    ' supRetiraRetorno is not needed.
		    glbRetorno = "CdFundamentacaoLegal"
		    
		    glbSQL = "Select * from FundamentacaoLegal order by cdFundamentacaoLegal"
		    
		    supConsultaTabela("", Nothing)
		    
		    If glbItemSelect <> "" Then
		        mskCdFundamentacao.Text = glbItemSelect
		        ' The description is kept in glfDsFundamentacao and also shown in txtDsDocumento.
		        glfDsFundamentacao = BuscaDescricao("FundamentacaoLegal", mskCdFundamentacao.Text, "CdFundamentacaoLegal", "DsFundamentacaoLegal", "")
		        txtDsDocumento.Text = glfDsFundamentacao
		        ' Among these lookups, only this one clears glbItemSelect after use; the others
		        ' leave the last pick in it.
		        glbItemSelect = VB6VariantMethods.Null6
		        ' Sending TAB moves focus onward as if the user had left the field, while the
		        ' no-pick branch keeps focus on the code through supVoltaCampo.
		        modRotinas.SendKeys("{TAB}", False)
		    Else
		        supVoltaCampo(mskCdFundamentacao)
		    End If
		Catch excecao As Exception
		    supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
