' Maintains the GFIP installation settings of the current company, stored as one InstalacaoGFip
' row, and the list of companies grouped under it for SEFIP. Form_Load fills the combos and calls
' MostraDados. MostraDados loads the settings row and checks whether this company is itself
' grouped under another; if it is, the grid and save are locked, otherwise the grouped companies
' go into locTabelaCampo, which the grid reads through tgrnrCampo_Fetch. Grid edits check each
' code through LeituraEmpresas and ConfereEmpresa, which opens the other company's database via
' AbreBanco. sbbButtonBar_Grava validates, writes the settings row, then rewrites the grouping
' tables in this and each grouped company's database inside one transaction before closing the
' form.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinasForms
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modRescisao
Public Class clrinstalacaogfip
	Inherits SUControlador

	Dim DynInstalacaoGfip As DAORecordset
	''' <summary>
	''' Recordset over InstalacaoGFip; it is opened and closed inside MostraDados.
	''' </summary>
	Dim SnpInstalacaoGfip As DAORecordset
	Dim locRetorno As Short
	''' <summary>
	''' Tab captions at indices 1 and 2, filled in Form_Load.
	''' </summary>
	Dim locTabItens() As String
	''' <summary>
	''' Backing array for the grouped-company grid. Element 0 is a placeholder, and grid row N reads
	''' element N. campo1 holds the company code and campo2 its name; the last element is normally a
	''' blank row for new entries.
	''' </summary>
	Dim locTabelaCampo() As typQualquer
    ''' <summary>
    ''' Codes of the grouped companies as loaded by MostraDados. Row deletions do not touch this
    ''' array, so Grava can still clear the grouping row in every company that was grouped before,
    ''' including ones removed in the grid.
    ''' </summary>
    Dim locTabelaCampoSalvo() As typQualquer
	''' <summary>
	''' Loop counter shared by ExcluiLinhaCampo, tgrnrCampo_CellValidate and sbbButtonBar_Grava.
	''' </summary>
	Dim x As Short
	''' <summary>
	''' Code of the company whose database AbreBanco opens and ConfereEmpresa checks; callers set it
	''' just before those calls.
	''' </summary>
	Dim locCdEmpresa As Short
	''' <summary>
	''' 0 after a passed check and -1 when ConfereEmpresa or ConfereInstalacaoEmpresas refused the
	''' company; CellValidate cancels the edit on any nonzero value.
	''' </summary>
	Dim locErroAcesso As Short
	Dim locIndex As Short
	Dim LocSalario() As typQualquer
	Dim locWorkSpaceEmpresa As DAOWorkspace
	Dim locWorkSpaceWork As DAOWorkspace
	''' <summary>
	''' Connections to the other company's database set by AbreBanco; Grava closes the first when
	''' glbPlataforma is 1 and the ODBC one otherwise.
	''' </summary>
	Dim LocDataBaseEmpresaDestino As DAODatabase
	Dim LocDataBaseEmpresaDestinoODBC As DAODatabase
	''' <summary>
	''' Nonzero when SEFIPEmpresaAgrupadora names another company as this one's grouper. The grid
	''' and save button are then disabled and Grava skips the grouping tables.
	''' </summary>
	Private locCdEmpresaAgrupadora As Short
	Private snpEmpresaAgrupada As DAORecordset
	''' <summary>
	''' Philanthropy exemption percentage as loaded; Grava compares the field against it to decide
	''' whether payroll records need checking.
	''' </summary>
	Dim locPercFilantAnt As Double

#Region "Objetos de Tela"

    Public WithEvents picTabs As SUControls.ISUSSTab

    ''' <summary>
    ''' Grid that keeps no data of its own: cell values come from locTabelaCampo through
    ''' tgrnrCampo_Fetch and are stored back in CellValidate.
    ''' </summary>
    Public WithEvents tgrnrCampo As SUControls.ISUGrid

    Public WithEvents chkEndereco As SUControls.ISUCheckBox

    Public WithEvents cboAlteraCNAE As SUControls.ISUComboBox

    Public WithEvents cboTpInscricao As SUControls.ISUComboBox

    ''' <summary>
    ''' Registration number whose mask depends on cboTpInscricao: CNPJ pattern, 14 plain digits for
    ''' CEI, or CPF pattern.
    ''' </summary>
    Public WithEvents mskNrInscricao As SUControls.ISUMask

    Public WithEvents txtPcIsencaoFilantropia As SUControls.ISUMask

    Public WithEvents cboTpInscricaoResp As SUControls.ISUComboBox

    Public WithEvents mskNrInscricaoResp As SUControls.ISUMask

    Public WithEvents txtNmResponsavel As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Shows whether this company groups others or is blocked because another company groups it.
    ''' </summary>
    Public WithEvents lblmsgAgrupada As SUControls.ISULabel
    Public WithEvents picPagina1 As SUControls.ISUPictureBox
    Public WithEvents picPagina2 As SUControls.ISUPictureBox
#End Region

	''' <summary>
	''' Resets both arrays to the single placeholder element and empties the grid, then reloads
	''' everything from the database: first the settings row into the controls, then the grouping
	''' state.
	''' </summary>
	Private Sub MostraDados()

		ReDim locTabelaCampo(0)

        ReDim locTabelaCampoSalvo(0)

        tgrnrCampo.Rows = 0

		tgrnrCampo.Clear()

		tgrnrCampo.Refresh()

		locCdEmpresaAgrupadora = 0

		' supCreateRecordset returns False on success here and throughout the class, hence the
		' Not. If the settings query fails, the grouping checks below are skipped too.
		If Not supCreateRecordset("InstalacaoGFip", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPEN_DYNAMIC, glbPlataforma, SnpInstalacaoGfip) Then
			If SnpInstalacaoGfip.RecordCount > 0 Then


                ' Only "S" checks the box; any other value leaves it unchecked.
                If SnpInstalacaoGfip.Item("InMudancaEndereco").Value = "S" Then
                    chkEndereco.Value = CheckBoxConstants.vbChecked
                Else
                    chkEndereco.Value = CheckBoxConstants.vbUnchecked
                End If

                ' Codes S, N, A and P map to combo positions 0 to 3, the order in which Form_Load
                ' adds the items. An unknown code leaves the selection as it was.
                Select Case SnpInstalacaoGfip.Item("InMudancaCnae").Value
                    Case "S"
                        cboAlteraCNAE.ListIndex = 0
                    Case "N"
                        cboAlteraCNAE.ListIndex = 1
                    Case "A"
                        cboAlteraCNAE.ListIndex = 2
                    Case "P"
                        cboAlteraCNAE.ListIndex = 3
                End Select

                ' tpInscricao 1 maps to position 0 (CNPJ) and 2 to position 1 (CEI); any other
                ' nonzero value maps to position 2 (CPF). Null or zero clears the selection and
                ' shows 0. Each branch sets the mask before assigning the stored number, so the
                ' number fills that type's pattern.
                If IsNullOrZero(SnpInstalacaoGfip.Item("tpInscricao").Value) Then
                    cboTpInscricao.ListIndex = -1
                    mskNrInscricao.Text = "0"
                ElseIf SnpInstalacaoGfip.Item("tpInscricao").Value = 1 Then
                    cboTpInscricao.ListIndex = 0
                    mskNrInscricao.ThousandDelimiter = False
                    mskNrInscricao.Mask = "00.000.000/0000-00"
                    mskNrInscricao.Text = SnpInstalacaoGfip.Item("nrInscricao").Value
                    mskNrInscricao.Text = supValidaCGC(mskNrInscricao)
                ElseIf SnpInstalacaoGfip.Item("tpInscricao").Value = 2 Then
                    cboTpInscricao.ListIndex = 1
                    mskNrInscricao.Mask = "00000000000000"
                    mskNrInscricao.Text = SnpInstalacaoGfip.Item("nrInscricao").Value
                Else
                    cboTpInscricao.ListIndex = 2
                    mskNrInscricao.ThousandDelimiter = False
                    mskNrInscricao.Mask = "000.000.000-00"
                    mskNrInscricao.Text = SnpInstalacaoGfip.Item("nrInscricao").Value
                    mskNrInscricao.Text = supValidaCPF(mskNrInscricao)
                End If

                ' A null percentage shows as 0. The shown value is kept in locPercFilantAnt so
                ' Grava can detect a change.
                txtPcIsencaoFilantropia.Text = If(IsNull(SnpInstalacaoGfip.Item("PcIsencaoFilantropia").Value), 0, SnpInstalacaoGfip.Item("PcIsencaoFilantropia").Value)
                locPercFilantAnt = txtPcIsencaoFilantropia.Text

                ' Same mapping as the company registration above, applied to the responsible
                ' party's type and number.
                If IsNullOrZero(SnpInstalacaoGfip.Item("TpInscricaoResponsavel").Value) Then
                    cboTpInscricaoResp.ListIndex = -1
                    mskNrInscricaoResp.Text = "0"
                ElseIf SnpInstalacaoGfip.Item("TpInscricaoResponsavel").Value = 1 Then
                    cboTpInscricaoResp.ListIndex = 0
                    mskNrInscricaoResp.ThousandDelimiter = False
                    mskNrInscricaoResp.Mask = "00.000.000/0000-00"
                    mskNrInscricaoResp.Text = SnpInstalacaoGfip.Item("NrInscricaoResponsavel").Value
                    mskNrInscricaoResp.Text = supValidaCGC(mskNrInscricaoResp)
                ElseIf SnpInstalacaoGfip.Item("TpInscricaoResponsavel").Value = 2 Then
                    cboTpInscricaoResp.ListIndex = 1
                    mskNrInscricaoResp.Mask = "00000000000000"
                    mskNrInscricaoResp.Text = SnpInstalacaoGfip.Item("NrInscricaoResponsavel").Value
                Else
                    cboTpInscricaoResp.ListIndex = 2
                    mskNrInscricaoResp.ThousandDelimiter = False
                    mskNrInscricaoResp.Mask = "000.000.000-00"
                    mskNrInscricaoResp.Text = SnpInstalacaoGfip.Item("NrInscricaoResponsavel").Value
                    mskNrInscricaoResp.Text = supValidaCPF(mskNrInscricaoResp)
                End If

                txtNmResponsavel.Text = If(IsNull(SnpInstalacaoGfip.Item("nmResponsavel").Value), "", SnpInstalacaoGfip.Item("nmResponsavel").Value)

            End If

            SnpInstalacaoGfip.Close()

			' This company's SEFIPEmpresaAgrupadora holds the code of the company that groups it.
			' A positive code other than this company's own means it is grouped elsewhere, so the
			' grid and save button are disabled.
			glbSQL = "Select * from SEFIPEmpresaAgrupadora "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPEN_DYNAMIC, glbPlataforma) Then
                If Not glbSnapShot.EOF Then
                    If Val(glbSnapShot.Item("cdEmpresaAgrupadora").Value) > 0 AndAlso glbSnapShot.Item("cdEmpresaAgrupadora").Value <> glbCdEmpresa Then
                        locCdEmpresaAgrupadora = glbSnapShot.Item("cdEmpresaAgrupadora").Value
                        tgrnrCampo.Enabled = False
                        sbbButtonBar.Buttons.Item("Grava").Enabled = False
                    End If
                Else
                    ' With no row this company is not grouped elsewhere, so the grid and save
                    ' button are enabled.
                    sbbButtonBar.Buttons.Item("Grava").Enabled = True
                    tgrnrCampo.Enabled = True
                End If

                glbSnapShot.Close()

                ' Only a company that is not grouped elsewhere loads its own list of grouped
                ' companies.
                If locCdEmpresaAgrupadora = 0 Then
                    glbSQL = "Select * from SEFIPEmpresaAgrupada"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPEN_DYNAMIC, glbPlataforma, snpEmpresaAgrupada) Then
                        If Not snpEmpresaAgrupada.EOF Then
                            lblmsgAgrupada.Caption = "Processo com empresas agrupadas"
                            ' Each SEFIPEmpresaAgrupada row appends one element to both arrays and
                            ' looks its name up in RolEmpresas, and the grid row count follows the
                            ' array. Example: two rows give UBound 2; the blank row added after
                            ' the loop makes 3, and the cursor lands on that blank row 3.
                            While Not snpEmpresaAgrupada.EOF
                                ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
                                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo1 = snpEmpresaAgrupada.Item("cdEmpresa").Value
                                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo2 = LeituraEmpresas(snpEmpresaAgrupada.Item("cdEmpresa").Value)
                                ReDim Preserve locTabelaCampoSalvo(UBound6(locTabelaCampoSalvo, 1) + 1)
                                locTabelaCampoSalvo(UBound6(locTabelaCampoSalvo, 1)).campo1 = snpEmpresaAgrupada.Item("cdEmpresa").Value
                                tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
                                tgrnrCampo.RowIndex = UBound6(locTabelaCampo, 1)
                                snpEmpresaAgrupada.MoveNext()
                            End While
                            tgrnrCampo.Refresh()
                            IncluiNovaLinhaCampo()
                            supTGPosicionaUltimaLinha(tgrnrCampo)
                        Else
                            ' With no grouped companies the grid still gets one blank row for
                            ' input.
                            IncluiNovaLinhaCampo()
                        End If
                        snpEmpresaAgrupada.Close()
                        Exit Sub
                    End If
                Else
                    ' The message names the code of the company that groups this one.
                    lblmsgAgrupada.Caption = "Processo bloqueado porque está agrupada na " & locCdEmpresaAgrupadora
                End If
            End If
        End If
    End Sub

	''' <summary>
	''' Re-masks the registration number when the type combo loses focus. Position 0 gets the CNPJ
	''' pattern and position 2 the CPF pattern; any other position, including CEI, gets 14 plain
	''' digits. Nothing changes if supValidaCampo rejects the combo.
	''' </summary>
	Public Sub cboTpInscricao_Leave()
		Try
			
			
			If Not supValidaCampo(Me.cboTpInscricao) Then Exit Sub
			
			If Me.cboTpInscricao.ListIndex = 0 Then
				Me.mskNrInscricao.ThousandDelimiter = False
				Me.mskNrInscricao.Mask = "00.000.000/0000-00"
			ElseIf Me.cboTpInscricao.ListIndex = 2 Then 
				Me.mskNrInscricao.ThousandDelimiter = False
				Me.mskNrInscricao.Mask = "000.000.000-00"
			Else
				Me.mskNrInscricao.Mask = "00000000000000"
			End If
			
		Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub
	
	''' <summary>
	''' Same re-masking as cboTpInscricao_Leave, applied to the responsible party's number.
	''' </summary>
	Public Sub cboTpInscricaoResp_Leave()
		Try
			
			
			If Not supValidaCampo(Me.cboTpInscricaoResp) Then Exit Sub
			
			If Me.cboTpInscricaoResp.ListIndex = 0 Then
				Me.mskNrInscricaoResp.ThousandDelimiter = False
				Me.mskNrInscricaoResp.Mask = "00.000.000/0000-00"
			ElseIf Me.cboTpInscricaoResp.ListIndex = 2 Then 
				Me.mskNrInscricaoResp.ThousandDelimiter = False
				Me.mskNrInscricaoResp.Mask = "000.000.000-00"
			Else
				Me.mskNrInscricaoResp.Mask = "00000000000000"
			End If
			
		Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

	''' <summary>
	''' Both panels stay visible on either tab. Tab 1 moves focus into the grid only while the grid
	''' is enabled, first adding a blank row if the array holds only the placeholder.
	''' </summary>
	Sub picTabs_Click(ByRef PreviousTab As Short)
		
		Try
			Select Case Me.picTabs.Tab
				Case 0 
					Me.picPagina1.Visible = True
					Me.picPagina2.Visible = True
					supVoltaCampo(Me.chkEndereco)

				Case 1 
					Me.picPagina1.Visible = True
					Me.picPagina2.Visible = True
					If Me.tgrnrCampo.Enabled = True Then
						If UBound6(locTabelaCampo, 1) = 0 Then
							IncluiNovaLinhaCampo()
						End If
						supTGPosicionaUltimaLinha(tgrnrCampo)
						supVoltaCampo(tgrnrCampo)
					End If


			End Select
		Catch ex As Exception
            supTrataErro(Err)
        End Try
		
	End Sub

	''' <summary>
	''' Appends one empty element and sets the grid row count to the new upper bound, so the grid
	''' shows every element except placeholder 0. Example: UBound 2 becomes 3 and the grid shows
	''' rows 1 to 3.
	''' </summary>
	Private Sub IncluiNovaLinhaCampo()

		ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)

		tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)

		tgrnrCampo.Refresh()

	End Sub

	''' <summary>
	''' Removes the current grid row by shifting the later elements down one place and shrinking the
	''' array. Example: with rows 1 to 3 and row 2 current, element 3 moves into 2 and the array
	''' ends at 2. If the list becomes empty a blank row is added back, so the grid always has an
	''' editable row. A RowIndex of 0 does nothing.
	''' </summary>
	Private Sub ExcluiLinhaCampo()

		If tgrnrCampo.RowIndex > 0 Then
			For x = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows
				locTabelaCampo(x - 1).campo1 = locTabelaCampo(x).campo1
				locTabelaCampo(x - 1).campo2 = locTabelaCampo(x).campo2
				locTabelaCampo(x - 1).campo3 = locTabelaCampo(x).campo3
			Next x
            ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) - 1)
            If UBound6(locTabelaCampo, 1) = 0 Then
                IncluiNovaLinhaCampo()
            Else
                tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)

                tgrnrCampo.Refresh()
            End If
        End If

	End Sub

	
	''' <summary>
	''' A click on column 2, the name filled in by lookup, moves the cursor back to the code column
	''' 1.
	''' </summary>
	Public Sub tgrnrCampo_Click()
		
		Try
			If Me.tgrnrCampo.ColumnIndex = 2 Then
				Me.tgrnrCampo.ColumnIndex = 1
			End If
			
			Select Case Me.tgrnrCampo.ColumnIndex
				Case 2 
					If locTabelaCampo(Me.tgrnrCampo.RowIndex).campo1 = "" Then
						Me.tgrnrCampo.ColumnIndex = 1
					End If
			End Select
		Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared lookup over RolEmpresas, excluding the current company, by setting the glb*
    ''' values that supConsultaTabela reads. A selected code comes back in glbItemSelect and fills
    ''' the row's code and name and the cell text. A Tab keystroke is then sent to move on from the
    ''' cell, and glbItemSelect is reset so a later lookup does not see a stale choice.
    ''' </summary>
    Public Sub tgrnrCampo_ButtonClick()
        
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Empresas"
            glbNomeTabela = "RolEmpresas"
            glbCampo = "[cdEmpresa][naEmpresa]"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "cdEmpresa"
            glbSQL = "select * from RolEmpresas where cdEmpresa <> " & glbCdEmpresa
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("")
            If glbItemSelect <> "" Then
                locTabelaCampo(tgrnrCampo.RowIndex).campo1 = glbItemSelect
                locTabelaCampo(tgrnrCampo.RowIndex).campo2 = LeituraEmpresas(glbItemSelect)
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
            If glbItemSelect <> "" Then
                tgrnrCampo.Text = glbItemSelect
                SendKeys("{TAB}")
                glbItemSelect = Null6
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the RolEmpresas name for a code, or an empty string when no row matches; callers
    ''' treat the empty string as "not registered". It reads through the shared glbSnapShot, so
    ''' glbSnapShot must not be in use by the caller at the time. If the query fails the function
    ''' returns without assigning a value, which gives Nothing.
    ''' </summary>
    Private Function LeituraEmpresas(ByVal PEmpresa As Object) As String

        If Not supCreateRecordset("Select * from RolEmpresas where cdEmpresa =" & PEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPEN_DYNAMIC, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                LeituraEmpresas = glbSnapShot.Item("naEmpresa").Value
            Else
                LeituraEmpresas = ""
            End If
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Column 1 reads the code and column 2 the name; for any other column Value stays as passed
    ''' in.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch

        Try

            Select Case Col

                Case 1
                    Value = locTabelaCampo(Row).campo1

                Case 2
                    Value = locTabelaCampo(Row).campo2

            End Select
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' The Row argument is not used; a blank element is always appended at the end.
    ''' </summary>
    Public Sub tgrnrCampo_RowInsert(ByVal Row As Integer)

        Try

            IncluiNovaLinhaCampo()
           
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the grid's current RowIndex, not the Row argument.
    ''' </summary>
    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)

        Try

            ExcluiLinhaCampo()
            
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' A code typed in column 1 is refused, with Cancel set, if any of these checks fails, in this
    ''' order: the code is zero or not numeric; another row already holds it; it is this company's
    ''' own code; it has no RolEmpresas name; or ConfereEmpresa rejects that company's database.
    ''' Example: typing 12 in row 3 while row 1 holds 12 shows the duplicate message. An empty value
    ''' clears both code and name.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Try

            Select Case Col
                Case 1
                    If Value <> "" Then
                        If Val(Value) = 0 Then
                            Cancel = True
                            Exit Sub
                        End If
                        For x = 1 To UBound6(locTabelaCampo, 1)
                            If Val(locTabelaCampo(x).campo1) = Val(Value) And Not x = Row Then
                                supSMsgBox("Empresa já informada!", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x
                        If Val(Value) = glbCdEmpresa Then
                            supSMsgBox("Empresa Agrupada não pode ser ela mesma!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                        locTabelaCampo(Row).campo2 = LeituraEmpresas(Val(Value))
                        If locTabelaCampo(Row).campo2 = "" Then
                            supSMsgBox("Empresa não cadastrada!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' ConfereEmpresa reports its result only through locErroAcesso.
                    If Value <> "" Then
                        locCdEmpresa = Val(Value)
                        ConfereEmpresa()
                        If locErroAcesso <> 0 Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    locTabelaCampo(Row).campo1 = Value
                    If locTabelaCampo(Row).campo1 = "" Then
                        locTabelaCampo(Row).campo2 = ""
                    End If
                    tgrnrCampo.Refresh()
            End Select
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that the code exists in RolEmpresas of the main database (glbDatabase, not this
    ''' company's) and, if it does, runs the checks against that company's own database.
    ''' locErroAcesso is reset to 0 first so an earlier refusal does not carry over. If the query
    ''' itself fails, locErroAcesso keeps its previous value.
    ''' </summary>
    Private Sub ConfereEmpresa()
        Dim Snp As DAORecordset

        If Not supCreateRecordset("select * from RolEmpresas where CdEmpresa =" & locCdEmpresa, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DBOPEN_DYNAMIC, glbPlataforma, Snp) Then

            locErroAcesso = 0

            If Snp.EOF Then
                supSMsgBox("Empresa não cadastrada!", vbExclamation + vbOKOnly)
                Snp.Close()
                locErroAcesso = -1
            Else
                ConfereInstalacaoEmpresas()
            End If

            Screen6.MousePointer = 0

            Snp.Close()

        End If
    End Sub

    ''' <summary>
    ''' Opens the other company's database through AbreBanco and refuses it, each time with a
    ''' message and locErroAcesso set to -1, in these cases: the AbreBanco error checked first is
    ''' set; VersaoBanco does not hold the fixed number in the comparison below; Empresa.dtFolha
    ''' differs from glbDtRef; or EmpresaAgrupadoraCaged names a different grouping company.
    ''' </summary>
    Private Sub ConfereInstalacaoEmpresas()
        Dim Snp As DAORecordset

        AbreBanco()

        ' AbreBanco clears Err before it starts, so this error number can only have come from that
        ' call. Err is cleared again before the next checks.
        If Err.Number = 3044 Then

            supSMsgBox("Empresa nao encontrada no diretorio!", vbExclamation + vbOKOnly)

            locErroAcesso = -1

            Screen6.MousePointer = 0

            Exit Sub

        End If


        Err.Number = 0

        ' From here on, runtime errors are skipped and execution continues with the next
        ' statement.
        On Error Resume Next


        If RetornaVersao() <> 5220100 Then
            supSMsgBox("Versão do sistema nas empresas devem ser iguais!", vbExclamation + vbOKOnly)

            locErroAcesso = -1

            Screen6.MousePointer = 0

            Exit Sub

        End If


        If Not supCreateRecordset("Empresa", 0, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.DBOPEN_DYNAMIC, glbPlataforma, Snp) Then

            ' Both companies must share the same payroll competence date, glbDtRef.
            If Snp.Item("dtFolha").Value <> glbDtRef Then
                supSMsgBox("As Empresas devem estar na mesma Data de Competência!", vbExclamation + vbOKOnly)

                Snp.Close()

                locErroAcesso = -1

                Screen6.MousePointer = 0

                Exit Sub
            Else
                Snp.Close()
            End If
        Else
            Exit Sub
        End If


        glbSQL = "SELECT * FROM EmpresaAgrupadoraCaged"

        If Not supCreateRecordset(glbSQL, 128, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.DBOPEN_DYNAMIC, glbPlataforma, Snp) Then

        End If


        If Not Snp.EOF Then

            ' A nonzero grouper code other than this company's means the other company is already
            ' grouped under a third company.
            If Snp.Item("cdEmpresaAgrupadora").Value <> 0 And Snp.Item("cdEmpresaAgrupadora").Value <> glbCdEmpresa Then

                supSMsgBox("Empresa já está agrupada pela empresa " & LTrim(Snp.Item("cdEmpresaAgrupadora").Value) & "!", vbExclamation + vbOKOnly)

                locErroAcesso = -1

                Screen6.MousePointer = 0

                Exit Sub

            End If
        End If

        Snp.Close()

        Screen6.MousePointer = 0

    End Sub

    ''' <summary>
    ''' Returns nrVersao from the other company's VersaoBanco, or -1 when the value is null or the
    ''' query fails.
    ''' </summary>
    Private Function RetornaVersao() As Integer
        Dim Snp As DAORecordset

        RetornaVersao = -1
        If Not supCreateRecordset("Select * from VersaoBanco", 0, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.DBOPEN_DYNAMIC, glbPlataforma, Snp) Then
            If IsNull(Snp.Item("nrVersao").Value) Then
                RetornaVersao = -1
            Else
                RetornaVersao = Snp.Item("nrVersao").Value
            End If

            Snp.Close()
        End If

    End Function

    ''' <summary>
    ''' Creates a folder named by the four-digit company code under glbPathDatabase when Dir6 does
    ''' not find it (code 7 gives 0007), then changes into that folder. It looks up the database
    ''' name from TraduzBancoDadosINI in the main server's sysdatabases, upper-cased and with quotes
    ''' doubled, and only when that name exists opens LocDataBaseEmpresaDestinoODBC. glbItemSelect
    ''' is overwritten with that name.
    ''' </summary>
    Private Sub AbreBanco()

        locErroAcesso = 0

        Err.Number = 0

        If Dir6(glbPathDatabase & If(Right(locCdEmpresa, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"), vbDirectory) = "" Then
            MkDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"))
        End If

        ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"))

        glbItemSelect = TraduzBancoDadosINI(locCdEmpresa, "")
        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DBOPEN_DYNAMIC, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                locWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
                If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", LocDataBaseEmpresaDestinoODBC) Then
                Else
                    ' In DAO a QueryTimeout of 0 means no time limit.
                    LocDataBaseEmpresaDestinoODBC.QueryTimeout = 0
                End If
            Else
                glbSnapShot.Close()
                LocDataBaseEmpresaDestino.Close()
                Exit Sub
            End If
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Decides whether the philanthropy percentage may change. The query finds contracts whose
    ''' employment bond has TpInss C, T, 1 or 2 and that have FichaFinanceira rows on or after the
    ''' company's DtFolha. If there are none, it returns True. Otherwise the user is asked; Yes
    ''' deletes each distinct person, enrolment, contract, calculation type and habilitation through
    ''' DeletaCalculoMatricula at glbDtRef and returns True, while No returns False so Grava stops.
    ''' </summary>
    Private Function ValidaFichasVerbasPatronais() As Boolean
        Dim snpFicha As DAORecordset
        Dim x As Integer
        Dim SQL As String
        SQL = "SELECT DISTINCT Funcionario.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, F.tpCalculo, F.sqHabilitacao "
        Dim locRetorno As Boolean
        locRetorno = False
        If Not supCreateRecordset(SQL & "  FROM FichaFinanceira F, Empresa, Funcionario" & "       INNER JOIN VinculoEmpregaticio ON VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio" & " WHERE (TpInss = 'C' Or TpInss = 'T' Or TpInss = '1' Or TpInss = '2')" & "   AND F.cdMatricula = Funcionario.cdMatricula AND F.sqContrato = Funcionario.sqContrato" & "   AND F.dtCompetencia >= Empresa.DtFolha", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPEN_DYNAMIC, glbPlataforma, snpFicha) Then
            If snpFicha.EOF Then
                snpFicha.Close()
                locRetorno = True
            ElseIf supFMsgBox("Existe Ficha Financeira calculada com Vínculo de INSS para a competência atual. Para alterar o Percentual de Filantropia é necessária a exclusão da Ficha Financeira. Confirma a exclusão da Ficha Financeira para Vínculos de INSS?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbYes Then
                ' The progress window counts against RecordCount of the selected rows.
                InstanciaProgressoCria(, 1, True, "Aguarde... Excluindo fichas financeiras.", " ", " ", " ")
                x = 0
                While Not snpFicha.EOF
                    x = x + 1
                    InstanciaProgressoAtualiza("Excluindo fichas financeiras", x, " de ", snpFicha.RecordCount, 0)
                    DeletaCalculoMatricula(snpFicha.Item("cdPessoa").Value, snpFicha.Item("cdMatricula").Value, snpFicha.Item("sqContrato").Value, glbDtRef, snpFicha.Item("tpCalculo").Value, snpFicha.Item("sqHabilitacao").Value, False, False, False, 0, True)
                    snpFicha.MoveNext()
                End While
                InstanciaProgressoDestroi()
                locRetorno = True
            Else
                snpFicha.Close()
            End If
        End If
        ValidaFichasVerbasPatronais = locRetorno
    End Function

    ''' <summary>
    ''' Saves as one transaction. First come the checks, then the insert or update of the
    ''' InstalacaoGFip row, then the grouping tables. Any failed statement rolls back and jumps to
    ''' MFim, which still disables Grava and closes the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        On Error GoTo MError

        ' Only a changed percentage triggers the closed-calculation check and the payroll cleanup.
        ' Val compares numerically: a field of "100,00" gives 100, equal to a stored 100, so there
        ' is no change.
        If Val(txtPcIsencaoFilantropia.Text) <> Val(locPercFilantAnt) Then
            If VerificaDataMovimentoFolha(glbDtRef, glbDtRef) Then
                If VerificaCalculoFechado(-1, 9) Then
                    Exit Sub
                End If
            End If

            If Not (ValidaFichasVerbasPatronais()) Then Exit Sub

        End If

        ' For CNPJ a zero number is refused as well as one that fails supValidaCGC.
        If cboTpInscricao.ListIndex = 0 Then
            If supValidaCampo(mskNrInscricao) Then
                If Not supValidaCGC(mskNrInscricao) Or Val(mskNrInscricao.Text) = 0 Then
                    supSMsgBox("Número CNPJ não está correto!", vbExclamation + vbOKOnly)
                    supVoltaCampo(Me.mskNrInscricao)
                    Exit Sub
                End If
            End If
        End If

        If Me.cboTpInscricao.ListIndex = 2 Then
            If supValidaCampo(mskNrInscricao) Then
                If Not supValidaCPF(mskNrInscricao) Then
                    supSMsgBox("Número CPF não está correto!", vbExclamation + vbOKOnly)
                    supVoltaCampo(Me.mskNrInscricao)
                    Exit Sub
                End If
            End If
        End If

        ' An empty percentage is saved as "000,00".
        If txtPcIsencaoFilantropia.Text = "" Then
            txtPcIsencaoFilantropia.Text = "000,00"
        End If

        If Me.cboTpInscricaoResp.ListIndex = 0 Then
            If supValidaCampo(mskNrInscricaoResp) Then
                If Not supValidaCGC(mskNrInscricaoResp) Or Val(mskNrInscricaoResp.Text) = 0 Then
                    supSMsgBox("Número CNPJ não está correto!", vbExclamation + vbOKOnly)
                    supVoltaCampo(Me.mskNrInscricaoResp)
                    Exit Sub
                End If
            End If
        End If

        If Me.cboTpInscricaoResp.ListIndex = 2 Then
            If supValidaCampo(mskNrInscricaoResp) Then
                If Not supValidaCPF(mskNrInscricaoResp) Then
                    supSMsgBox("Número CPF não está correto!", vbExclamation + vbOKOnly)
                    supVoltaCampo(Me.mskNrInscricaoResp)
                    Exit Sub
                End If
            End If
        End If

        ' A responsible name is required before anything is written.
        If Not supCampoPreenchido(txtNmResponsavel) Then Exit Sub

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Authorization is checked before the transaction opens, so a refusal leaves nothing to
        ' roll back.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        supBeginTrans()

        ' Whether a row exists decides insert (i = 0) or update (i = -1). The update has no WHERE
        ' clause, so the table is treated as holding one row.
        If Not supCreateRecordset("InstalacaoGFip", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPEN_DYNAMIC, glbPlataforma) Then
        Else
            supRollback()
            GoTo MFim
        End If

        Dim i As Short

        If glbSnapShot.RecordCount > 0 Then
            i = -1
        Else
            i = 0
        End If
        glbSnapShot.Close()

        If i = 0 Then
            glbSQL = "Insert into InstalacaoGFip (InMudancaEndereco,InMudancaCnae,PcIsencaoFilantropia,tpInscricao,nrInscricao,tpInscricaoResponsavel,nrInscricaoResponsavel,NmResponsavel) "
            ' Values follow the column list in order: address flag, CNAE code, percentage, type,
            ' number, responsible type, responsible number, name. The flags are written as
            ' double-quoted literals.
            glbSQL = glbSQL & "values (""" & If(Me.chkEndereco.Value = CheckBoxConstants.vbChecked, "S", "N") & ""","

            Select Case Me.cboAlteraCNAE.ListIndex
                Case 0
                    glbSQL = glbSQL & """S"","
                Case 1
                    glbSQL = glbSQL & """N"","
                Case 2
                    glbSQL = glbSQL & """A"","
                Case 3
                    glbSQL = glbSQL & """P"","
            End Select

            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(txtPcIsencaoFilantropia.Text) & ","
            If Me.cboTpInscricao.ListIndex = 0 Then
                glbSQL = glbSQL & 1
            ElseIf Me.cboTpInscricao.ListIndex = 1 Then
                glbSQL = glbSQL & 2
            ElseIf Me.cboTpInscricao.ListIndex = 2 Then
                glbSQL = glbSQL & 3
            Else
                ' With no type selected the insert stores 1, while the update below leaves the
                ' stored type unchanged.
                glbSQL = glbSQL & 1
            End If
            ' The number is written as digits padded to 14 places with Format6.
            glbSQL = glbSQL & ", " & Format6(Val(mskNrInscricao.Text), "00000000000000")

            If Me.cboTpInscricaoResp.ListIndex = 0 Then
                glbSQL = glbSQL & ", 1"
            ElseIf Me.cboTpInscricaoResp.ListIndex = 1 Then
                glbSQL = glbSQL & ", 2"
            ElseIf Me.cboTpInscricaoResp.ListIndex = 2 Then
                glbSQL = glbSQL & ", 3"
            Else
                glbSQL = glbSQL & ", 1"
            End If
            glbSQL = glbSQL & ", " & Format6(Val(mskNrInscricaoResp.Text), "00000000000000")
            glbSQL = glbSQL & ", '" & Replace(txtNmResponsavel.Text, "'", "''") & "')"
        Else
            glbSQL = "Update InstalacaoGFip set InMudancaEndereco = "

            glbSQL = glbSQL & """" & If(Me.chkEndereco.Value = CheckBoxConstants.vbChecked, "S", "N") & ""","
            glbSQL = glbSQL & "InMudancaCnae = "

            Select Case Me.cboAlteraCNAE.ListIndex
                Case 0
                    glbSQL = glbSQL & """S"","
                Case 1
                    glbSQL = glbSQL & """N"","
                Case 2
                    glbSQL = glbSQL & """A"","
                Case 3
                    glbSQL = glbSQL & """P"","
            End Select

            ' Without a selection the TpInscricao assignment is left out, so the column keeps its
            ' value.
            If Me.cboTpInscricao.ListIndex = 0 Then
                glbSQL = glbSQL & " TpInscricao = 1,"
            ElseIf Me.cboTpInscricao.ListIndex = 1 Then
                glbSQL = glbSQL & " TpInscricao = 2,"
            ElseIf Me.cboTpInscricao.ListIndex = 2 Then
                glbSQL = glbSQL & " TpInscricao = 3,"
            End If

            glbSQL = glbSQL & " NrInscricao = " & Format6(Val(mskNrInscricao.Text), "00000000000000") & ","
            glbSQL = glbSQL & " PcIsencaoFilantropia = " & supConverteNumeroFormatoAmericano(txtPcIsencaoFilantropia.Text) & ","

            If Me.cboTpInscricaoResp.ListIndex = 0 Then
                glbSQL = glbSQL & " TpInscricaoResponsavel = 1,"
            ElseIf Me.cboTpInscricaoResp.ListIndex = 1 Then
                glbSQL = glbSQL & " TpInscricaoResponsavel = 2,"
            ElseIf Me.cboTpInscricaoResp.ListIndex = 2 Then
                glbSQL = glbSQL & " TpInscricaoResponsavel = 3,"
            End If
            glbSQL = glbSQL & " NrInscricaoResponsavel = " & Format6(Val(mskNrInscricaoResp.Text), "00000000000000") & ","
            glbSQL = glbSQL & " NmResponsavel = '" & Replace(txtNmResponsavel.Text, "'", "''") & "'"

        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBEXECUTE, glbPlataforma) Then
        Else
            supRollback()
            GoTo MFim
        End If

        ' The grouping tables are rewritten only when this company is not grouped elsewhere. The
        ' order is: clear this company's own grouper code; empty SEFIPEmpresaAgrupadora in each
        ' previously grouped company; write this company's code into each currently listed
        ' company; finally replace this company's SEFIPEmpresaAgrupada list.
        If locCdEmpresaAgrupadora = 0 Then
            glbSQL = "UPDATE SEFIPEmpresaAgrupadora SET "
            glbSQL = glbSQL & "cdEmpresaAgrupadora = 0"

            ' The result of clearing this company's own grouper code is not checked.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBEXECUTE, glbPlataforma) Then
            Else
            End If

            ' Both loops stop at the first empty code, which in locTabelaCampo is the trailing
            ' blank row.
            For x = 1 To UBound6(locTabelaCampoSalvo, 1)
                If locTabelaCampoSalvo(x).campo1 = "" Then Exit For
                locCdEmpresa = Val(locTabelaCampoSalvo(x).campo1)
                ' AbreBanco opens the destination connection again for each company, and each pass
                ' closes it at the end.
                AbreBanco()
                glbSQL = "delete from SEFIPEmpresaAgrupadora"
                If Not supCreateRecordset(glbSQL, 0, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.DBEXECUTE, glbPlataforma) Then
                Else
                    supRollback()
                    GoTo MFim
                End If
                If glbPlataforma = 1 Then
                    LocDataBaseEmpresaDestino.Close()
                Else
                    LocDataBaseEmpresaDestinoODBC.Close()
                End If
            Next x

            For x = 1 To UBound6(locTabelaCampo, 1)
                If locTabelaCampo(x).campo1 = "" Then Exit For
                locCdEmpresa = Val(locTabelaCampo(x).campo1)
                AbreBanco()
                glbSQL = "delete from SEFIPEmpresaAgrupadora"
                If Not supCreateRecordset(glbSQL, 0, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.DBEXECUTE, glbPlataforma) Then
                Else
                    supRollback()
                    GoTo MFim
                End If
                ' Marks the grouped company as grouped by this company, which its own MostraDados
                ' then reads as a block.
                glbSQL = "INSERT INTO SEFIPEmpresaAgrupadora "
                glbSQL = glbSQL & "(cdEmpresaAgrupadora) VALUES(" & glbCdEmpresa & ")"
                If Not supCreateRecordset(glbSQL, 0, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.DBEXECUTE, glbPlataforma) Then
                Else
                    supRollback()
                    GoTo MFim
                End If

                If glbPlataforma = 1 Then
                    LocDataBaseEmpresaDestino.Close()
                Else
                    LocDataBaseEmpresaDestinoODBC.Close()
                End If
            Next x

            ' This company's list is deleted and inserted again from the grid, so a removed row
            ' disappears here too.
            glbSQL = "Delete from SEFIPEmpresaAgrupada"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBEXECUTE, glbPlataforma) Then
            Else
                supRollback()
                GoTo MFim
            End If
            For x = 1 To UBound6(locTabelaCampo, 1)
                If locTabelaCampo(x).campo1 = "" Then Exit For
                glbSQL = "INSERT INTO SEFIPEmpresaAgrupada ("
                glbSQL = glbSQL & "CdEmpresa)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & Val(locTabelaCampo(x).campo1) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBEXECUTE, glbPlataforma) Then
                Else
                    supRollback()
                    GoTo MFim
                End If
            Next x

        End If
        ' The log entry reads INC for an insert and ALT for an update.
        supLogAtualizacao(sbbButtonBar.Menu, If(i = 0, "INC", "ALT") & " INSTALACAOGFIP")

        supCommitTrans()

' Reached after both commit and rollback.
MFim:
        sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Screen6.MousePointer = MousePointerConstants.vbDefault
        supFechaForm()
        Exit Sub
' A supVerificaErro result of 1 retries the failing statement through Resume, and 2 clears the
' form; any other result just ends the method.
MError:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(MyBase.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Restores the defaults: address unchecked, CNAE "Não Alterar", percentage 0,00, CNPJ type
    ''' with a fixed default number, responsible fields empty. locTabelaCampoSalvo is kept, so a
    ''' later save still clears previously grouped companies. When this company is not grouped
    ''' elsewhere, the grid ends with one blank row and is disabled.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try


            Me.chkEndereco.Value = CheckBoxConstants.vbUnchecked
            Me.cboAlteraCNAE.ListIndex = 1
            Me.txtPcIsencaoFilantropia.Text = "0,00"
            Me.mskNrInscricao.Text = "11222333000181"
            Me.cboTpInscricao.ListIndex = 0
            Me.cboTpInscricaoResp.ListIndex = -1
            Me.mskNrInscricaoResp.Clear()
            Me.txtNmResponsavel.Clear()
            locPercFilantAnt = 0
            ReDim locTabelaCampo(0)
            Me.tgrnrCampo.Clear()
            IncluiNovaLinhaCampo()
            If locCdEmpresaAgrupadora = 0 Then
                lblmsgAgrupada.Caption = ""
                ReDim locTabelaCampo(0)
                IncluiNovaLinhaCampo()
                tgrnrCampo.Enabled = False
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' The combo items must be added before MostraDados, which selects by position: for both type
    ''' combos 0 is CNPJ, 1 CEI and 2 CPF, and the CNAE positions 0 to 3 stand for codes S, N, A and
    ''' P. The help button on column 1 raises tgrnrCampo_ButtonClick.
    ''' </summary>
    Public Sub Form_Load()

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(MyBase.Form)

            ReDim locTabItens(2)

            locTabItens(1) = "Ge&ral"
            locTabItens(2) = "E&mpresas Agrupadas"

            TrocaTab(Me.picTabs, 0)

            Me.picPagina1.Visible = True
            Me.picPagina2.Visible = True
            Me.tgrnrCampo.Column(1).HelpButton = True

            sbbButtonBar.Buttons.Item("Grava").Enabled = True

            Me.cboTpInscricao.AddItem("CNPJ")
            Me.cboTpInscricao.AddItem("CEI")
            Me.cboTpInscricao.AddItem("CPF")

            Me.cboTpInscricaoResp.AddItem("CNPJ")
            Me.cboTpInscricaoResp.AddItem("CEI")
            Me.cboTpInscricaoResp.AddItem("CPF")

            Me.cboAlteraCNAE.AddItem("Alterar")
            Me.cboAlteraCNAE.AddItem("Não Alterar")
            Me.cboAlteraCNAE.AddItem("Alterar Preponderante")
            Me.cboAlteraCNAE.AddItem("Não Alterar Preponderante")

            MostraDados()

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Validation is skipped when focus moved to the type combo, so the user can change the type
    ''' first. An empty field becomes 0. An invalid CNPJ or CPF shows a message and returns focus to
    ''' the field; CEI is not checked here.
    ''' </summary>
    Public Sub mskNrInscricao_Leave()
        Try

            If Not supValidaCampo(mskNrInscricao) Then Exit Sub
            If MyBase.Form.ActiveControl6 Is Me.cboTpInscricao Then Exit Sub
            If mskNrInscricao.Text = "" Then mskNrInscricao.Text = "0"

            If cboTpInscricao.ListIndex = 0 Then
                If supValidaCampo(mskNrInscricao) Then
                    If Not supValidaCGC(mskNrInscricao) Then
                        supSMsgBox("Número CNPJ não está correto!", vbExclamation + vbOKOnly)
                        supVoltaCampo(Me.mskNrInscricao)
                        Exit Sub
                    End If
                End If
            End If

            If Me.cboTpInscricao.ListIndex = 2 Then
                If supValidaCampo(mskNrInscricao) Then
                    If Not supValidaCPF(mskNrInscricao) Then
                        supSMsgBox("Número CPF não esta correto!", vbExclamation + vbOKOnly)
                        supVoltaCampo(Me.mskNrInscricao)
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Same checks as mskNrInscricao_Leave, against the responsible party's type combo.
    ''' </summary>
    Public Sub mskNrInscricaoResp_Leave()
        Try

            If Not supValidaCampo(mskNrInscricaoResp) Then Exit Sub
            If MyBase.Form.ActiveControl6 Is Me.cboTpInscricaoResp Then Exit Sub
            If mskNrInscricaoResp.Text = "" Then mskNrInscricaoResp.Text = "0"

            If cboTpInscricaoResp.ListIndex = 0 Then
                If supValidaCampo(mskNrInscricaoResp) Then
                    If Not supValidaCGC(mskNrInscricaoResp) Then
                        supSMsgBox("Número CNPJ não está correto!", vbExclamation + vbOKOnly)
                        supVoltaCampo(Me.mskNrInscricaoResp)
                        Exit Sub
                    End If
                End If
            End If

            If Me.cboTpInscricaoResp.ListIndex = 2 Then
                If supValidaCampo(mskNrInscricaoResp) Then
                    If Not supValidaCPF(mskNrInscricaoResp) Then
                        supSMsgBox("Número CPF não esta correto!", vbExclamation + vbOKOnly)
                        supVoltaCampo(Me.mskNrInscricaoResp)
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub txtPcIsencaoFilantropia_Enter()

        Try

            ' The mask is removed on entry so the raw number can be edited.
            txtPcIsencaoFilantropia.Text = supTiraMascara(txtPcIsencaoFilantropia.Text, locRetorno)

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    Public Sub txtPcIsencaoFilantropia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtPcIsencaoFilantropia, KeyCode)

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' An empty field becomes 0,00. A numeric value whose Val is neither 0 nor 100 is refused and
    ''' focus returns. Example: "100,00" gives Val 100 and is accepted.
    ''' </summary>
    Public Sub txtPcIsencaoFilantropia_Leave()
        Try

            If Not supValidaCampo(Me.txtPcIsencaoFilantropia) Then Exit Sub


            If Me.txtPcIsencaoFilantropia.Text = "" Then
                Me.txtPcIsencaoFilantropia.Text = "0,00"
            Else
                If IsNumeric6(Me.txtPcIsencaoFilantropia.Text) Then
                    If Val(Me.txtPcIsencaoFilantropia.Text) <> 0 And Val(Me.txtPcIsencaoFilantropia.Text) <> 100 Then
                        supSMsgBox("O percentual informado para isenção deve ser 0 ou 100.", vbExclamation + vbOKOnly)
                        supVoltaCampo(Me.txtPcIsencaoFilantropia)
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            ' The tab change is cancelled when ValidaTab rejects the current tab.
            If Not ValidaTab(MyBase.Form, Me.picTabs) Then Cancel = True
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the form to SUControlador, whose Form property the handlers use.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
