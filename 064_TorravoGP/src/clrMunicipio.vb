' Maintains municipality records, keyed by country, state (UF) and municipality code, and prints a
' municipality list. Entry goes country, then state, then code. mskCdPais_Leave checks the
' country, txtCdSgUF_Leave resolves the state into txtCdSgUF.Tag and proposes the next free code,
' and MSkCdMunicipio_Leave loads the row and sets LocInclui to 0 (existing) or -1 (new). Grava
' then inserts or updates and Exclui deletes, each in a transaction that is committed before
' EnviarParaFilaEsocial runs. The navigation buttons move through rows of the current
' country/state by reading modSUSQL.glbSnapShot, and they also set LocInclui. Lookups use the
' shared globals glbParametro, glbParametro1 and glbItemSelect; the picSelecao panel collects
' filters that cmdOK_Click turns into the report query.
Imports System.Math
Imports VBRUN = VBLibrary.VBRUN
Imports SW = SUControls
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports Torravo.GP.Comum
Imports Torravo.GP.DAO
Imports GARMETIX.eSocial.Layouts.Envio.S1000
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports GARMETIX.eSocial.Layouts.Chaves

Public Class clrMunicipio
    Inherits SUControlador

    ''' <summary>
    ''' Holds the result of the key lookup in MSkCdMunicipio_Leave; it is opened and closed inside
    ''' that handler only.
    ''' </summary>
    Private snpMunicipio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Set to -1 by Form_Load and changed to 0 by the first Form_Paint.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Edit mode. -1 means the typed key was not found, so Grava runs an INSERT. 0 means a row was
    ''' loaded by MSkCdMunicipio_Leave or a navigation button, so Grava runs an UPDATE and Exclui
    ''' may delete. As a Short it starts at 0 until one of those handlers sets it.
    ''' </summary>
    Private LocInclui As Short
    ''' <summary>
    ''' SIAFI code of the row last loaded; it is set with each load and reset to 0 by subLimpa and
    ''' SubLimpaParcial.
    ''' </summary>
    Private glfcdSiafiAnt As Integer

    ''' <summary>
    ''' Controls for the maintenance fields (country, state, municipality, name, abbreviation, SIAFI
    ''' code, navigation buttons) and for the print panel picSelecao (country/state filters, break
    ''' and sort options, OK/Cancel).
    ''' </summary>
    Public WithEvents chkTodasUF As SUControls.ISUCheckBox
    Public WithEvents txtIcdUF As SUControls.ISUMask
    Public WithEvents chkTodosPaises As SUControls.ISUCheckBox
    Public WithEvents mskIcdPais As SUControls.ISUMask
    Public WithEvents frmQuebra As SUControls.ISUFrame
    Public WithEvents frmEmissao As SUControls.ISUFrame
    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents picSelecao As SUControls.ISUPictureBox
    Public WithEvents MSkCdMunicipio As SUControls.ISUMask
    Public WithEvents txtCdSgUF As SUControls.ISUMask
    Public WithEvents mskCdPais As SUControls.ISUMask
    Public WithEvents txtNmMunicipio As SUControls.ISUMask
    Public WithEvents txtSgMunicipio As SUControls.ISUMask
    Public WithEvents MskcdSiafi As SUControls.ISUMask
    Public WithEvents cmdMunicipioAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdOK As SUControls.ISUCommandButton
    Public WithEvents optQuebraUF As SUControls.ISUOptionButton
    Public WithEvents optQuebraPais As SUControls.ISUOptionButton
    Public WithEvents optCodigo As SUControls.ISUOptionButton
    Public WithEvents optAlfa As SUControls.ISUOptionButton
    Public WithEvents cmdPrimeiroMunicipio As SUControls.ISUCommandButton
    Public WithEvents cmdProximoMunicipio As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoMunicipio As SUControls.ISUCommandButton

    ''' <summary>
    ''' Checks whether a municipality is still referenced before it is deleted. It reads every
    ''' company database listed in ROLEMPRESAS and finds each user table there, other than
    ''' Municipio, that has a cdMunicipio column. It then probes each such table for a row with the
    ''' given country, state and code. Each hit adds "Table (Empresa n)" plus a carriage return, so
    ''' table Filial in company 3 gives "Filial (Empresa 3)". An empty result means no reference was
    ''' found. If the company list cannot be read, the error number and text are returned instead;
    ''' the caller also treats that as non-empty and stops the delete.
    ''' </summary>
    Private Function VerificaIntegridadeMunicipio(ByVal parPais As Integer, ByVal parUF As Integer, ByVal parMunicipio As Integer) As String
        Dim loctabela As VBLibrary.DAORecordset
        Dim locCampo As VBLibrary.DAORecordset
        Dim locResultado As VBLibrary.DAORecordset
        Dim locSqlTabela As String
        Dim locAdmissao As String
        Dim locRetorno As String
        locSqlTabela = "Select CdEmpresa, nmFisicoDB From ROLEMPRESAS    "
        locAdmissao = ""
        locRetorno = ""
        If Not modSUSQL.supConsultaSQL(locSqlTabela, 0, modSUSQL.glbDataBaseODBC, loctabela) Then
            locRetorno = Err.Number & " - " & ErrorToString()
            Return locRetorno
        End If
        locAdmissao = ""
        Do While Not loctabela.EOF
            ' When the column catalogue of one company database cannot be read, that company is
            ' skipped through the proximo label and the remaining companies are still checked.
            If Not modSUSQL.supConsultaSQL("Select O.name From " & loctabela.Fields("nmFisicoDB").Value & ".dbo.sysobjects O, " & loctabela.Fields("nmFisicoDB").Value & ".dbo.syscolumns C" & " Where O.ID = C.ID" & " and O.xtype = 'U'" & " and C.name = 'cdMunicipio'" & " and O.name <> 'Municipio'" & " Order by O.name", 128, modSUSQL.glbDataBaseODBC, locCampo) Then
                GoTo proximo
            End If
            Do While Not locCampo.EOF
                ' The probe also filters on CdPais and CdUF. When this query fails for a table,
                ' the table is passed over without adding to the result.
                If modSUSQL.supConsultaSQL("Select top 1 cdMunicipio from " & loctabela.Fields("nmFisicoDB").Value & ".dbo." & locCampo.Fields("Name").Value & " Where CdPais = " & parPais & " And CdUF = " & parUF & " And CdMunicipio = " & parMunicipio, 128, modSUSQL.glbDataBaseODBC, locResultado) Then
                    If Not locResultado.EOF Then locAdmissao = locAdmissao & locCampo.Fields("Name").Value & " (Empresa " & loctabela.Fields("cdEmpresa").Value & ")" & Chr(13)
                    locResultado.Close()
                End If
                locCampo.MoveNext()
            Loop
            locCampo.Close()
proximo:
            loctabela.MoveNext()
        Loop
        loctabela.Close()
        locRetorno = locAdmissao
        Return locRetorno
    End Function

    Public Sub chkTodasUF_Click()
        Try
            ' DoEvents lets the click settle before ActiveControl6 is tested. The handler then
            ' acts only when the checkbox itself holds focus, so value changes made by code while
            ' focus is elsewhere return early.
            Call VB6Methods.DoEvents6()
            ' --------------------------------------
            If (Me.Form.ActiveControl6 IsNot Me.chkTodasUF) Then Exit Sub
            ' --------------------------------------
            If Me.chkTodasUF.Value = 1 Then
                Me.txtIcdUF.Enabled = False
            Else
                Me.txtIcdUF.Enabled = True
            End If
            ' The state filter is emptied in both branches, so a state chosen earlier cannot stay
            ' behind once the checkbox changes.
            Me.txtIcdUF.Text = ""
            Me.txtIcdUF.Description = ""
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkTodosPaises_Click()
        Try
            ' Same focus guard as chkTodasUF_Click, so changes made from subLimpaSelecao or
            ' elsewhere while focus is not here are ignored.
            Call VB6Methods.DoEvents6()
            ' --------------------------------------
            If (Me.Form.ActiveControl6 IsNot Me.chkTodosPaises) Then Exit Sub
            ' --------------------------------------
            If Me.chkTodosPaises.Value = 1 Then
                ' All countries implies all states, so the country filter is cleared and locked
                ' and the state checkbox is forced on and locked. The break options in frmQuebra
                ' are enabled only in this mode.
                Me.mskIcdPais.Text = ""
                Me.mskIcdPais.Description = ""
                Me.mskIcdPais.Enabled = False
                Me.chkTodasUF.Value = 1
                Me.chkTodasUF.Enabled = False
                Me.txtIcdUF.Enabled = False
                Me.frmQuebra.Enabled = True
            Else
                ' With one country chosen, breaking by country is not offered and the state filter
                ' becomes editable again.
                Me.frmQuebra.Enabled = False
                Me.mskIcdPais.Enabled = True
                Me.chkTodasUF.Value = 0
                Me.chkTodasUF.Enabled = True
                Me.txtIcdUF.Enabled = True
            End If
            Me.frmEmissao.Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdCancela_Click()
        Try
            ' ------------------------------------------------------
            If (Me.Form.ActiveControl6 IsNot Me.cmdCancela) Then Exit Sub
            ' ------------------------------------------------------
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            ' Imprime disabled these buttons when the panel opened; they are restored before
            ' subLimpa resets all fields and the panel is hidden.
            Me.sbbButtonBar.Buttons("Imprime").Enabled = True
            Call subLimpa()
            Me.picSelecao.Visible = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            ' Grava is switched off as the form starts to unload; the Cancel argument is left
            ' unchanged.
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtIcdUF_ButtonClick()
        Try
            ' --------------------------------------
            Call VB6Methods.DoEvents6()
            ' --------------------------------------
            If Trim(Me.mskIcdPais.Text) = "" Then
                ' States are looked up per country, so a numeric print country is required first;
                ' a non-numeric value sends focus back to the country field.
                Call supSMsgBox("Informe o código do país para consulta de UF.", 48)
                Exit Sub
            End If
            If Not VB6Methods.IsNumeric6(Me.mskIcdPais.Text) Then
                Call supVoltaCampo(Me.mskIcdPais)
                Exit Sub
            End If
            ' The country reaches the lookup dialog through the shared glbParametro. The selection
            ' comes back in glbItemSelect, which is empty when the dialog is cancelled.
            glbParametro = Me.mskIcdPais.Text
            Call ConsultaTabela("Unidade Federação", "")
            Call supVoltaCampo(Me.txtIcdUF)
            If glbItemSelect <> "" Then
                ' Successive supRetiraRetorno calls read successive parts of the selection, as in
                ' txtIcdUF_Leave. TAB then leaves the field, so txtIcdUF_Leave resolves the state
                ' again and fills Description and Tag.
                Me.txtIcdUF.Text = supRetiraRetorno()
                Me.txtIcdUF.Text = supRetiraRetorno()
                Me.txtIcdUF.Text = supRetiraRetorno()
                Call modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MSkCdMunicipio_ButtonClick()
        Try
            Call VB6Methods.DoEvents6()
            ' ---------------------------------------------------------------------
            If Me.txtCdSgUF.Text = "" Then
                Call supVoltaCampo(Me.txtCdSgUF)
                Exit Sub
            End If
            glbParametro = Me.mskCdPais.Text
            ' The state code is taken from Tag, which txtCdSgUF_Leave fills. CShort and CInt
            ' normalise it, so a Tag of "035" is passed as "35"; a non-numeric Tag raises an error
            ' that supTrataErro reports.
            glbParametro1 = CStr(CInt(CShort(Me.txtCdSgUF.Tag)))
            Call ConsultaTabela("Municipio", "")
            Call supVoltaCampo(Me.MSkCdMunicipio)
            If glbItemSelect <> "" Then
                Me.MSkCdMunicipio.Text = supRetiraRetorno()
                Call modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdPais_ButtonClick()
        Try
            Call VB6Methods.DoEvents6()
            Call ConsultaTabela("Países", "")
            Call supVoltaCampo(Me.mskCdPais)
            If glbItemSelect <> "" Then
                ' Unlike the state lookups, the whole selection is used as the country code. TAB
                ' fires mskCdPais_Leave, which checks the country and fills its description.
                Me.mskCdPais.Text = glbItemSelect
                Call modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtCdSgUF_ButtonClick()
        Try
            Call VB6Methods.DoEvents6()
            ' The state list is restricted to the country typed in mskCdPais and passed through
            ' glbParametro.
            glbParametro = Me.mskCdPais.Text
            Call ConsultaTabela("Unidade Federação", "")
            Call supVoltaCampo(Me.txtCdSgUF)
            If glbItemSelect <> "" Then
                ' Successive supRetiraRetorno calls read successive parts of the selection. TAB
                ' then runs txtCdSgUF_Leave, which resolves the state into Text, Description and
                ' Tag and proposes the next free code.
                Me.txtCdSgUF.Text = supRetiraRetorno()
                Me.txtCdSgUF.Text = supRetiraRetorno()
                Me.txtCdSgUF.Text = supRetiraRetorno()
                Call modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current municipality. The order is: confirmation, a reference check across all
    ''' company databases, and then, only for a loaded row (LocInclui = 0), the authorisation check
    ''' and a transactional DELETE. The eSocial step runs after the commit. For a key that was never
    ''' found, nothing is deleted but the entry fields are still partially cleared. Any error is
    ''' reported and then the whole form is cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim locRecordset As VBLibrary.DAORecordset = Nothing
        Dim locRetorno As String
        Try
            If Not supConfirmaExclusao() Then
                Call supVoltaCampo(Me.txtNmMunicipio)
                Exit Sub
            End If
            ' --------------------------------------
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' --------------------------------------
            locRetorno = ""
            ' The text and Tag values are converted implicitly to the Integer parameters. The Exit
            ' Sub after the message still runs the Finally block, which restores the mouse
            ' pointer.
            locRetorno = VerificaIntegridadeMunicipio(Me.mskCdPais.Text, Me.txtCdSgUF.Tag, Me.MSkCdMunicipio.Text)
            If locRetorno <> "" Then
                Call supSMsgBox("Município cadastrado para: " & Chr(13) & locRetorno, 48)
                Exit Sub
            End If
            If LocInclui = 0 Then
                If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then Exit Sub
                Try
                    Call supBeginTrans()
                    ' Val turns an empty field into 0, so the WHERE clause is always numerically
                    ' valid.
                    If Not modSUSQL.supCreateRecordset("DELETE FROM Municipio WHERE " & "cdPais = " & Val(Me.mskCdPais.Text) & " AND cdUF = " & Val(Me.txtCdSgUF.Tag) & " AND cdMunicipio = " & Val(Me.MSkCdMunicipio.Text), 0, _
                    glbDatabase, modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, locRecordset) Then
                        Call supRollback()
                        Exit Sub
                    End If
                    ' Grava makes the same three calls with the same arguments; keep both lists in
                    ' step when one changes.
                    Call DeletaFiltroResultadoCod(0, 0, 9)
                    Call DeletaFiltroResultadoCod(0, 0, 20)
                    Call DeletaFiltroResultadoCod(0, 0, 25)
                    Call supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC MUNICIPIO" & "-cdMunicipio:" & Me.MSkCdMunicipio.Text)
                    Call supCommitTrans()
                Catch ex As Exception
                    Call supRollback()
                    Throw
                End Try
                ' Runs after the commit and outside the transaction. EnviarParaFilaEsocial shows
                ' its own errors, and these never undo the delete.
                EnviarParaFilaEsocial("Exclui", CInt(Me.MSkCdMunicipio.Text))
            End If
            ' Keeps country and state and proposes the next free code, so entry can continue in
            ' the same state.
            Call SubLimpaParcial()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Call sbbButtonBar_Limpa()
        Finally
            If Not locRecordset Is Nothing Then locRecordset.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current municipality. Name and abbreviation must be filled and the user must be
    ''' authorised. LocInclui then chooses INSERT (-1) or UPDATE (any other value), with the key
    ''' taken from the country field, the state Tag and the code field. Text values are placed in
    ''' double quotes after supDuplicaAspas, the abbreviation is upper-cased, and Val sends a blank
    ''' SIAFI code as 0. For example, country 1, Tag 35, code 120, name "X", abbreviation "xy" and a
    ''' blank SIAFI code give VALUES (1, 35, 120, "X", "XY", 0). CShort(Tag) raises an error when
    ''' the Tag is not numeric, and that error rolls back and clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locSqlTabela As String
        Dim locRecordset As VBLibrary.DAORecordset = Nothing
        Try
            If Not supCampoPreenchido(Me.txtNmMunicipio) Then Exit Sub
            If Not supCampoPreenchido(Me.txtSgMunicipio) Then Exit Sub
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then Exit Sub
            Try
                Call supBeginTrans()
                If LocInclui = -1 Then
                    locSqlTabela = "INSERT INTO Municipio (" & "cdPais, " & "cdUF, " & "CdMunicipio, " & "NmMunicipio, " & "SgMunicipio, " & "cdSiafi) " & "VALUES (" & Val(Me.mskCdPais.Text) & ", " & CShort(Me.txtCdSgUF.Tag) & ", " & Val(Me.MSkCdMunicipio.Text) & ", " & """" & supDuplicaAspas(Me.txtNmMunicipio.Text) & """" & ", " & """" & supDuplicaAspas(UCase(Me.txtSgMunicipio.Text)) & """" & ", " & Val(Me.MskcdSiafi.Text) & ")"
                Else
                    locSqlTabela = "UPDATE Municipio SET " & "NmMunicipio = """ & supDuplicaAspas(Me.txtNmMunicipio.Text) & """" & ", " & "SgMunicipio = """ & supDuplicaAspas(UCase(Me.txtSgMunicipio.Text)) & """" & ", " & "cdSiafi = " & Val(Me.MskcdSiafi.Text) & " WHERE " & "cdPais = " & Val(Me.mskCdPais.Text) & " AND cdUF = " & CShort(Me.txtCdSgUF.Tag) & " AND cdMunicipio = " & Val(Me.MSkCdMunicipio.Text)
                End If

                If Not modSUSQL.supCreateRecordset(locSqlTabela, 0, glbDatabase, modSUSQL.glbDataBaseODBC, _
                SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, locRecordset) Then
                    Call supRollback()
                    Exit Sub
                End If
                ' The log entry is tagged "INC" or "ALT" with the same LocInclui test that chose
                ' the SQL.
                Call supLogAtualizacao(Me.sbbButtonBar.Menu, If(LocInclui = -1, "INC", "ALT") & " MUNICIPIO-cdMunicipio:" & Me.MSkCdMunicipio.Text)
                Call DeletaFiltroResultadoCod(0, 0, 9)
                Call DeletaFiltroResultadoCod(0, 0, 20)
                Call DeletaFiltroResultadoCod(0, 0, 25)
                Call supCommitTrans()
            Catch ex As Exception
                ' Rolls back and rethrows, so the outer Catch reports the error and clears the
                ' whole form instead of keeping the entry.
                Call supRollback()
                Throw
            End Try
            ' Runs only after a successful commit; a failed statement exits earlier through the
            ' rollback at Exit Sub.
            EnviarParaFilaEsocial("Grava", CInt(Me.MSkCdMunicipio.Text))
            Call SubLimpaParcial()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Call sbbButtonBar_Limpa()
        Finally
            If Not locRecordset Is Nothing Then locRecordset.Close()
        End Try
    End Sub

    Public Sub mskIcdPais_ButtonClick()
        Try
            Call VB6Methods.DoEvents6()
            ' ---------------------------------------------------------------------
            Call ConsultaTabela("Países", "")
            Call supVoltaCampo(Me.mskIcdPais)
            ' Same lookup as mskCdPais_ButtonClick, applied to the print filter; TAB fires
            ' mskIcdPais_Leave.
            If glbItemSelect <> "" Then Me.mskIcdPais.Text = glbItemSelect : Call modRotinas.SendKeys("{TAB}", False)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Imprime()
        Try
            ' Printing and editing are exclusive: while the panel is shown, Grava, Exclui and
            ' Imprime are off. cmdCancela_Click or sbbButtonBar_Limpa switches them back on.
            Me.picSelecao.Visible = True
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            Me.sbbButtonBar.Buttons("Imprime").Enabled = False
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            Call supVoltaCampo(Me.chkTodosPaises)
            ' Each time the panel opens it returns to the default filters: all countries, all
            ' states, break by state, sort by name.
            Call subLimpaSelecao()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Me.picSelecao.Visible = False
            ' subLimpa clears and unlocks the key fields before focus is placed.
            Call subLimpa()
            If Val(Me.mskCdPais.Text) = 0 Then
                Call supVoltaCampo(Me.mskCdPais)
            Else
                Call supVoltaCampo(Me.MSkCdMunicipio)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the municipality just before the current code in the same country/state. The button is
    ''' disabled while the query runs and re-enabled, with the pointer restored, on every exit path
    ''' so a double click cannot start a second query. Results are read from modSUSQL.glbSnapShot
    ''' because no recordset is passed to supCreateRecordset.
    ''' </summary>
    Public Sub cmdMunicipioAnterior_Click()
        Try
            Me.cmdMunicipioAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' The first query only tells an empty state apart from "no earlier code"; only the
            ' empty case gets the "Tabela vazia!" message.
            If Not modSUSQL.supCreateRecordset("Select Top 1 CdMunicipio from Municipio where " & "CdPais = " & Val(Me.mskCdPais.Text) & " and " & "CdUF = " & Val(Me.txtCdSgUF.Tag), 0, _
            glbDatabase, modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Me.cmdMunicipioAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If modSUSQL.glbSnapShot.EOF Then
                modSUSQL.glbSnapShot.Close()
                Me.cmdMunicipioAnterior.Enabled = True
                Call supSMsgBox("Tabela vazia!", 48)
                Call supVoltaCampo(Me.MSkCdMunicipio)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            modSUSQL.glbSnapShot.Close()
            ' Rows below the current code are ordered descending, so the first row is the nearest
            ' one. With codes 10, 20 and 30 and 25 typed, the rows are 20 and 10 and 20 is loaded.
            ' With a blank code, Val gives 0 and nothing is found.
            If Not modSUSQL.supCreateRecordset("Select * from Municipio where " & "CdPais = " & Val(Me.mskCdPais.Text) & " and " & "CdUF = " & Val(Me.txtCdSgUF.Tag) & " and CdMunicipio < " & Val(Me.MSkCdMunicipio.Text) & " order by CdMunicipio Desc", 0, _
            glbDatabase, modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Me.cmdMunicipioAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' No earlier code: the current entry stays as it is and focus returns to whichever
            ' field can still be edited.
            If modSUSQL.glbSnapShot.EOF Then
                modSUSQL.glbSnapShot.Close()
                Me.cmdMunicipioAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                If Me.MSkCdMunicipio.Enabled Then
                    Call supVoltaCampo(Me.MSkCdMunicipio)
                Else
                    Call supVoltaCampo(Me.txtNmMunicipio)
                End If
                Exit Sub
            End If
            modSUSQL.glbSnapShot.MoveFirst()
            Me.MSkCdMunicipio.Text = modSUSQL.glbSnapShot.Fields("cdMunicipio").Value
            Me.txtNmMunicipio.Text = modSUSQL.glbSnapShot.Fields("nmMunicipio").Value
            Me.txtSgMunicipio.Text = modSUSQL.glbSnapShot.Fields("SgMunicipio").Value
            Me.MskcdSiafi.Text = modSUSQL.glbSnapShot.Fields("cdSiafi").Value
            glfcdSiafiAnt = modSUSQL.glbSnapShot.Fields("cdSiafi").Value
            modSUSQL.glbSnapShot.Close()
            ' A loaded row is edited in update mode. The code field is locked so the key cannot
            ' change, and Grava and Exclui follow the user's permissions.
            LocInclui = 0
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            Me.MSkCdMunicipio.Enabled = False
            Call supVoltaCampo(Me.txtNmMunicipio)
            Me.cmdMunicipioAnterior.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the municipality list. A country and a state are required unless their "all" boxes
    ''' are ticked, and both a break option and a sort option must be set. The query joins Municipio
    ''' to UnidadeFederacao on country and state. It is ordered by country, then by state
    ''' abbreviation when breaking by state, then by name or code. For example, country 1, state Tag
    ''' 35, break by state and alphabetical order end in "AND MUNICIPIO.cdPais = 1 AND
    ''' MUNICIPIO.cdUF = 35 order by MUNICIPIO.cdPais ,UnidadeFederacao.sgUF ,nmMunicipio".
    ''' </summary>
    Public Sub cmdOK_Click()

        Dim locSqlTabela, locUFAlfa As String
        Dim locLinha As String = ""
        Dim locRecordset As VBLibrary.DAORecordset = Nothing
        Try
            ' ----------------------------------------------------------------------
            If Me.chkTodosPaises.Value = 0 Then
                If Not supCampoPreenchido(Me.mskIcdPais) Then Exit Sub
            End If
            If Me.chkTodasUF.Value = 0 Then
                If Not supCampoPreenchido(Me.txtIcdUF) Then Exit Sub
            End If
            ' ----------------------------------------------------------------------
            If Not Me.optQuebraPais.Value And Not Me.optQuebraUF.Value Then
                Call supVoltaCampo(Me.optQuebraPais)
                Exit Sub
            End If
            If Not Me.optAlfa.Value And Not Me.optCodigo.Value Then
                Call supVoltaCampo(Me.optAlfa)
                Exit Sub
            End If
            ' ----------------------------------------------------------------------
            locSqlTabela = "SELECT MUNICIPIO.cdpais as pais, UnidadeFederacao.cdUF as uf,MUNICIPIO.*,UnidadeFederacao.* FROM MUNICIPIO, UnidadeFederacao "
            If Me.chkTodosPaises.Value = 0 Then
                locSqlTabela = locSqlTabela & "WHERE MUNICIPIO.cdPais = UnidadeFederacao.cdPais "
                locSqlTabela = locSqlTabela & "AND MUNICIPIO.cdUF = UnidadeFederacao.cdUF "
                locSqlTabela = locSqlTabela & "AND MUNICIPIO.cdPais = " & Val(Me.mskIcdPais.Text) & " "
                If Me.chkTodasUF.Value = 0 Then
                    ' The state filter uses the Tag, which holds the state code that
                    ' txtIcdUF_Leave resolved, not the typed text.
                    locSqlTabela = locSqlTabela & "AND MUNICIPIO.cdUF = " & Val(Me.txtIcdUF.Tag) & " "
                End If
            Else
                locSqlTabela = locSqlTabela & "WHERE MUNICIPIO.cdPais = UnidadeFederacao.cdPais "
                locSqlTabela = locSqlTabela & "AND MUNICIPIO.cdUF = UnidadeFederacao.cdUF "

            End If
            locSqlTabela = locSqlTabela & "order by MUNICIPIO.cdPais "
            If Me.optQuebraUF.Value Then
                locSqlTabela = locSqlTabela & ",UnidadeFederacao.sgUF "
            End If

            locSqlTabela = locSqlTabela & "," & If(Me.optAlfa.Value, "nmMunicipio", "Municipio.cdMunicipio")
            If Not modSUSQL.supCreateRecordset(locSqlTabela, 0, glbDatabase, modSUSQL.glbDataBaseODBC, _
            SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, locRecordset) Then
                Exit Sub
            End If
            If locRecordset.EOF Then
                locRecordset.Close()
                Call supSMsgBox("Municípios não cadastrados!", 48)
                Exit Sub
            End If
            ' The title passes the company name and the reference month in "mm/yyyy" between <@
            ' and @> markers. The detail loop fills columns 1 to 4, so fewer defined columns
            ' cancel the report with a message.
            Call modSUPRINT.ReDimGlbColunas(0)
            If Not supInicializaRelatorio(55, "<@" & modComum.glbNomeEmpresa & "@><@" & VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                Exit Sub
            End If
            If UBoundGlbColunas < 4 Then
                glbRelatorioCancelado = True
                Call supSMsgBox("Falta definição da(s) coluna(s) do relatório!", 48)
            Else
                ' locUFAlfa keeps the last country printed, and it starts as a space so the first
                ' row always prints a country header. After the query, locSqlTabela is reused to
                ' keep the last state abbreviation printed; it is reset to a space on each new
                ' country so the state header prints again under every country.
                locUFAlfa = Chr(32)
                Do While Not locRecordset.EOF

                    If locUFAlfa <> locRecordset.Fields("Pais").Value Then
                        Call supImprimeLinha(Chr(32), "")
                        locLinha = VB6Methods.String6(80, Chr(32))
                        Call supMontaLinha(locLinha, "País: " & UCase(locRecordset.Fields("Pais").Value) & " - " & modGPLIB.ProcuraPais(locRecordset.Fields("Pais").Value), 80, "E", 1)
                        Call supImprimeLinha(locLinha, "")
                        locUFAlfa = locRecordset.Fields("Pais").Value
                        locSqlTabela = Chr(32)
                    End If
                    If Me.optQuebraUF.Value Then
                        If locSqlTabela <> locRecordset.Fields("sgUF").Value Then
                            Call supImprimeLinha(Chr(32), "")
                            locLinha = VB6Methods.String6(80, Chr(32))
                            Call supMontaLinha(locLinha, "Unidade Federação: " & UCase(locRecordset.Fields("UF").Value) & " - " & locRecordset.Fields("nmUF").Value & " (" & locRecordset.Fields("sgUF").Value & ")", 80, "E", 1)
                            Call supImprimeLinha(locLinha, "")
                            locSqlTabela = locRecordset.Fields("sgUF").Value
                        End If
                    End If

                    glbColunas(1).dsTexto = locRecordset.Fields("cdMunicipio").Value
                    glbColunas(2).dsTexto = locRecordset.Fields("nmMunicipio").Value
                    glbColunas(3).dsTexto = locRecordset.Fields("sgMunicipio").Value
                    glbColunas(4).dsTexto = locRecordset.Fields("sgUF").Value

                    Call supMontaImprimeLinhaDetalhe()

                    ' glbRelatorioCancelado can be set during printing, and the loop stops at the
                    ' next row.
                    If glbRelatorioCancelado Then Exit Do
                    locRecordset.MoveNext()
                Loop
            End If
            ' Called on every path that reaches this point, including when columns are missing, so
            ' the report opened above is always finished.
            Call supFinalizaRelatorio(Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not locRecordset Is Nothing Then locRecordset.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest code of the current country/state: Top 1 over an ascending order.
    ''' RecordCount = 0 is the empty-state test, and the button is re-enabled on every exit.
    ''' </summary>
    Public Sub cmdPrimeiroMunicipio_Click()
        Try
            Me.cmdPrimeiroMunicipio.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not modSUSQL.supCreateRecordset("Select Top 1 * from Municipio where " & "[CdPais] = " & Val(Me.mskCdPais.Text) & " and " & "[CdUF] = " & Val(Me.txtCdSgUF.Tag) & " order by " & "[CdMunicipio]", 0, _
            glbDatabase, modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Me.cmdPrimeiroMunicipio.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If modSUSQL.glbSnapShot.RecordCount = 0 Then
                modSUSQL.glbSnapShot.Close()
                Call supSMsgBox("Tabela vazia!", 48)
                Call supVoltaCampo(Me.MSkCdMunicipio)
                Me.cmdPrimeiroMunicipio.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Me.MSkCdMunicipio.Text = modSUSQL.glbSnapShot.Fields("cdMunicipio").Value
            Me.txtNmMunicipio.Text = modSUSQL.glbSnapShot.Fields("nmMunicipio").Value
            Me.txtSgMunicipio.Text = modSUSQL.glbSnapShot.Fields("SgMunicipio").Value
            Me.MskcdSiafi.Text = modSUSQL.glbSnapShot.Fields("cdSiafi").Value
            glfcdSiafiAnt = modSUSQL.glbSnapShot.Fields("cdSiafi").Value
            modSUSQL.glbSnapShot.Close()
            ' Same update-mode setup as the other navigation buttons: the key is locked and Grava
            ' and Exclui follow the permissions.
            LocInclui = 0
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            Me.MSkCdMunicipio.Enabled = False
            Call supVoltaCampo(Me.txtNmMunicipio)
            Me.cmdPrimeiroMunicipio.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdProximoMunicipio_Click()
        Try

            Me.cmdProximoMunicipio.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The first query only detects an empty state, so "Tabela vazia!" appears only when
            ' the state has no municipalities at all.
            If Not modSUSQL.supCreateRecordset("Select Top 1 CdMunicipio from Municipio where " & "[CdPais] = " & Val(Me.mskCdPais.Text) & " and " & "[CdUF] = " & Val(Me.txtCdSgUF.Tag), 0, _
            glbDatabase, modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Me.cmdProximoMunicipio.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If modSUSQL.glbSnapShot.RecordCount = 0 Then
                modSUSQL.glbSnapShot.Close()
                Me.cmdProximoMunicipio.Enabled = True
                Call supSMsgBox("Tabela vazia!", 48)
                If Me.MSkCdMunicipio.Enabled Then
                    Call supVoltaCampo(Me.MSkCdMunicipio)
                Else
                    Call supVoltaCampo(Me.txtNmMunicipio)
                End If
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            modSUSQL.glbSnapShot.Close()

            ' The lowest code above the current one is the next row. With codes 10, 20 and 30 and
            ' 20 shown, 30 is loaded. At the last code nothing is found and the entry stays as it
            ' is.
            If Not modSUSQL.supCreateRecordset("Select Top 1 * from Municipio where " & "CdPais = " & Val(Me.mskCdPais.Text) & " and " & "CdUF = " & Val(Me.txtCdSgUF.Tag) & " and CdMunicipio > " & Val(Me.MSkCdMunicipio.Text) & " order by CdMunicipio", 0, _
            glbDatabase, modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                Me.cmdProximoMunicipio.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If modSUSQL.glbSnapShot.RecordCount = 0 Then
                modSUSQL.glbSnapShot.Close()
                Me.cmdProximoMunicipio.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                If Me.MSkCdMunicipio.Enabled Then
                    Call supVoltaCampo(Me.MSkCdMunicipio)
                Else
                    Call supVoltaCampo(Me.txtNmMunicipio)
                End If
                Exit Sub
            End If
            Me.MSkCdMunicipio.Text = modSUSQL.glbSnapShot.Fields("cdMunicipio").Value
            Me.txtNmMunicipio.Text = modSUSQL.glbSnapShot.Fields("nmMunicipio").Value
            Me.txtSgMunicipio.Text = modSUSQL.glbSnapShot.Fields("SgMunicipio").Value
            Me.MskcdSiafi.Text = modSUSQL.glbSnapShot.Fields("cdSiafi").Value
            glfcdSiafiAnt = modSUSQL.glbSnapShot.Fields("cdSiafi").Value
            modSUSQL.glbSnapShot.Close()
            LocInclui = 0
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            Me.MSkCdMunicipio.Enabled = False
            Call supVoltaCampo(Me.txtNmMunicipio)
            Me.cmdProximoMunicipio.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the highest code of the current country/state through a descending order with Top 1;
    ''' an empty state shows "Tabela vazia!".
    ''' </summary>
    Public Sub cmdUltimoMunicipio_Click()
        Try
            Me.cmdUltimoMunicipio.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not modSUSQL.supCreateRecordset("Select Top 1 * from Municipio where " & "[CdPais] = " & Val(Me.mskCdPais.Text) & " and " & "[CdUF] = " & Val(Me.txtCdSgUF.Tag) & " order by " & "[CdMunicipio] Desc", _
            0, glbDatabase, modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then


                Me.cmdUltimoMunicipio.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If modSUSQL.glbSnapShot.RecordCount = 0 Then
                modSUSQL.glbSnapShot.Close()
                Me.cmdUltimoMunicipio.Enabled = True
                Call supSMsgBox("Tabela vazia!", 48)
                Call supVoltaCampo(Me.MSkCdMunicipio)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Me.MSkCdMunicipio.Text = modSUSQL.glbSnapShot.Fields("cdMunicipio").Value
            Me.txtNmMunicipio.Text = modSUSQL.glbSnapShot.Fields("nmMunicipio").Value
            Me.txtSgMunicipio.Text = modSUSQL.glbSnapShot.Fields("SgMunicipio").Value
            Me.MskcdSiafi.Text = modSUSQL.glbSnapShot.Fields("cdSiafi").Value
            glfcdSiafiAnt = modSUSQL.glbSnapShot.Fields("cdSiafi").Value
            modSUSQL.glbSnapShot.Close()
            LocInclui = 0
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True
            Me.MSkCdMunicipio.Enabled = False
            Call supVoltaCampo(Me.txtNmMunicipio)
            Me.cmdUltimoMunicipio.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Esc closes the form only when the print panel is hidden. Otherwise focus moves to
            ' cmdCancela first, so the ActiveControl6 guard in cmdCancela_Click passes and the
            ' panel is cancelled.
            If KeyAscii = Keys.Escape Then
                ' --------------------------------------
                If Not Me.picSelecao.Visible Then
                    Call supFechaForm()
                Else
                    Call supVoltaCampo(Me.cmdCancela)
                    Call cmdCancela_Click()
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ' --------------------------------------
            Call ajustaPropriedadesPadrao(Me.Form)
            ' --------------------------------------
            locPrimeiraVez = -1
            ' --------------------------------------
            Me.picSelecao.Visible = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            ' --------------------------------------
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
            End If
            ' --------------------------------------
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the next code for a country/state as the current maximum plus one: a maximum of 47
    ''' gives 48, and no rows (a NULL maximum) gives 1. Not applied to a successful call gives
    ''' False, which equals 0, so the block runs only when the query worked; on failure the function
    ''' returns 0.
    ''' </summary>
    Private Function FunProcuraProxCdMunicipio(ByVal parCdPais As Object, ByVal parCdSGUF As Object) As Integer
        Dim locProxCdMunicipio As Integer

        If (Not modSUSQL.supCreateRecordset("SELECT Max(CdMunicipio) AS ProxCdMunicipio FROM Municipio Where " & "CdPais = " & Val(parCdPais) & " and " & "CdUF = " & Val(parCdSGUF), 0, _
        glbDatabase, modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
            If IsNull(modSUSQL.glbSnapShot.Fields("ProxCdMunicipio").Value) Then
                locProxCdMunicipio = 1
            Else
                locProxCdMunicipio = modSUSQL.glbSnapShot.Fields("ProxCdMunicipio").Value + 1
            End If
            modSUSQL.glbSnapShot.Close()
        End If
        FunProcuraProxCdMunicipio = locProxCdMunicipio
    End Function

    Public Sub MSkCdMunicipio_Leave()
        Try
            ' Leaving toward a navigation button or back to country or state skips the lookup, so
            ' those actions are not preceded by a load that locks the key fields.
            If Me.Form.ActiveControl6 Is Me.cmdPrimeiroMunicipio Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdProximoMunicipio Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdUltimoMunicipio Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.cmdMunicipioAnterior Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.mskCdPais Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is Me.txtCdSgUF Then
                Exit Sub
            End If
            If Not supValidaCampo(Me.MSkCdMunicipio) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(Me.MSkCdMunicipio) Then
                Exit Sub
            End If

            ' The key is country, state Tag and code. A match loads the row for update; no match
            ' starts a new record with LocInclui = -1, and Exclui is then left as it was.
            If Not modSUSQL.supCreateRecordset("Select Top 1 * from Municipio where " & "[CdPais] = " & Val(Me.mskCdPais.Text) & " and " & "[CdUF] = " & Val(Me.txtCdSgUF.Tag) & " and " & "[CdMunicipio] = " & Val(Me.MSkCdMunicipio.Text), 0, _
                    glbDatabase, modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpMunicipio) Then
                Exit Sub
            End If
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            If Not snpMunicipio.EOF Then
                LocInclui = 0
                Me.txtNmMunicipio.Text = snpMunicipio.Fields("nmMunicipio").Value
                Me.txtSgMunicipio.Text = snpMunicipio.Fields("SgMunicipio").Value
                Me.MskcdSiafi.Text = snpMunicipio.Fields("cdSiafi").Value
                glfcdSiafiAnt = snpMunicipio.Fields("cdSiafi").Value
                Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Else
                LocInclui = -1
            End If
            snpMunicipio.Close()
            ' In both cases the key fields are locked until Limpa, a save or a delete clears them,
            ' so the key cannot be changed under an open edit.
            Me.mskCdPais.Enabled = False
            Me.txtCdSgUF.Enabled = False
            Me.MSkCdMunicipio.Enabled = False
            Call supVoltaCampo(Me.txtNmMunicipio)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdPais_Leave()
        Try
            ' Clicking the button bar, for example Limpa, leaves without validating the country.
            If Me.Form.ActiveControl6 Is Me.sbbButtonBar Then
                Exit Sub
            End If
            If Not supValidaCampo(Me.mskCdPais) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(Me.mskCdPais) Then
                Exit Sub
            End If
            ' ProcuraPais returns the country description; an empty result means the country is
            ' not registered, and focus is sent back.
            Me.mskCdPais.Description = modGPLIB.ProcuraPais(Me.mskCdPais.Text)
            If Me.mskCdPais.Description = "" Then
                Call supSMsgBox("País não cadastrado!", 48)
                Call supVoltaCampo(Me.mskCdPais)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskcdSiafi_Leave()
        Try
            ' Only the field-level validation applies; no database check is made for the SIAFI
            ' code.
            If Not supValidaCampo(Me.MskcdSiafi) Then
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskIcdPais_Leave()
        Try
            ' Leaving toward Cancel skips validation so the panel can close with an unfinished
            ' filter.
            If Me.Form.ActiveControl6 Is Me.cmdCancela Then
                Exit Sub
            End If
            If Not supValidaCampo(Me.mskIcdPais) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(Me.mskIcdPais) Then
                Exit Sub
            End If
            Me.mskIcdPais.Description = modGPLIB.ProcuraPais(Me.mskIcdPais.Text)
            If Me.mskIcdPais.Description = "" Then
                Call supSMsgBox("País não cadastrado!", 48)
                Call supVoltaCampo(Me.mskIcdPais)
            End If
            ' Once left, the country filter is locked and the state filter and its checkbox become
            ' usable; only chkTodosPaises_Click unlocks the country again.
            Me.mskIcdPais.Enabled = False
            Me.chkTodasUF.Enabled = True
            Me.txtIcdUF.Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Full reset of the maintenance fields and the print filters. The key fields are unlocked and
    ''' emptied, Exclui and Grava are turned off and Imprime is turned on. LocInclui is left as it
    ''' is and is set again by the next key lookup or navigation.
    ''' </summary>
    Private Sub subLimpa()
        Me.mskCdPais.Enabled = True
        Me.txtCdSgUF.Enabled = True
        Me.mskCdPais.Text = ""
        Me.mskCdPais.Description = ""
        Me.txtCdSgUF.Text = ""
        Me.txtCdSgUF.Description = ""
        Me.MSkCdMunicipio.Text = ""
        Me.txtNmMunicipio.Text = ""
        Me.txtSgMunicipio.Text = ""
        Me.MskcdSiafi.Text = ""
        glfcdSiafiAnt = 0
        Call subLimpaSelecao()
        Me.sbbButtonBar.Buttons("Exclui").Enabled = False
        Me.sbbButtonBar.Buttons("Grava").Enabled = False
        Me.sbbButtonBar.Buttons("Imprime").Enabled = True
        Me.MSkCdMunicipio.Enabled = True
    End Sub

    ''' <summary>
    ''' Clears only the municipality data and keeps the country and state. It then proposes the next
    ''' free code in that state, so after saving code 48 as the maximum, 49 is offered and receives
    ''' focus.
    ''' </summary>
    Private Sub SubLimpaParcial()
        Me.MSkCdMunicipio.Text = ""
        Me.txtNmMunicipio.Text = ""
        Me.txtSgMunicipio.Text = ""
        Me.MskcdSiafi.Text = ""
        glfcdSiafiAnt = 0
        Me.sbbButtonBar.Buttons("Exclui").Enabled = False
        Me.sbbButtonBar.Buttons("Grava").Enabled = False
        Me.MSkCdMunicipio.Enabled = True
        Me.MSkCdMunicipio.Text = FunProcuraProxCdMunicipio(Me.mskCdPais.Text, Me.txtCdSgUF.Tag)
        Call supVoltaCampo(Me.MSkCdMunicipio)
    End Sub

    ''' <summary>
    ''' Default print selection: all countries, all states, break by state, sort by name. frmQuebra
    ''' is not touched here; chkTodosPaises_Click controls it.
    ''' </summary>
    Private Sub subLimpaSelecao()
        Me.chkTodosPaises.Value = 1
        Me.mskIcdPais.Text = ""
        Me.mskIcdPais.Description = ""
        Me.txtIcdUF.Text = ""
        Me.chkTodasUF.Value = 1
        Me.txtIcdUF.Description = ""
        Me.chkTodasUF.Enabled = True
        Me.txtIcdUF.Enabled = False
        Me.optQuebraPais.Value = False
        Me.optQuebraUF.Value = True
        Me.optAlfa.Value = True
        Me.optCodigo.Value = False
    End Sub

    Public Sub txtCdSgUF_Leave()
        Try
            ' Leaving back toward the country field skips the state check so the country can be
            ' corrected first.
            If Me.Form.ActiveControl6 Is Me.mskCdPais Then
                Exit Sub
            End If
            If Not supValidaCampo(Me.txtCdSgUF) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(Me.txtCdSgUF) Then
                Exit Sub
            End If
            ' ProcuraUF places its answer in glbItemSelect, and an empty answer means the state
            ' does not exist for that country. The parts are then read in the order code text,
            ' description and Tag. Tag holds the state code that every Municipio query uses as
            ' cdUF.
            glbItemSelect = ProcuraUF(Me.mskCdPais.Text, Me.txtCdSgUF.Text)
            If glbItemSelect = "" Then
                Call supSMsgBox("Unidade da federação não cadastrada!", 48)
                Call supVoltaCampo(Me.txtCdSgUF)
                Exit Sub
            End If
            Me.txtCdSgUF.Text = supRetiraRetorno()
            Me.txtCdSgUF.Description = supRetiraRetorno()
            Me.txtCdSgUF.Tag = supRetiraRetorno()
            ' As soon as the state is known, the next free code is proposed, which fills the code
            ' field before it receives focus.
            Me.MSkCdMunicipio.Text = FunProcuraProxCdMunicipio(Me.mskCdPais.Text, Me.txtCdSgUF.Tag)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtIcdUF_Leave()
        Try
            ' --------------------------------------
            If Not supValidaCampo(Me.txtIcdUF) Then Exit Sub
            If Not supCampoPreenchido(Me.txtIcdUF) Then Exit Sub
            ' The state lookup needs the print country, so nothing happens until both fields are
            ' filled.
            If Not supCampoPreenchido(Me.mskIcdPais) Then Exit Sub
            ' --------------------------------------
            glbItemSelect = ProcuraUF(Me.mskIcdPais.Text, Me.txtIcdUF.Text)
            If glbItemSelect = "" Then
                Call supSMsgBox("Unidade da federação não cadastrada!", 48)
                Call supVoltaCampo(Me.txtIcdUF)
                Exit Sub
            End If
            Me.txtIcdUF.Text = supRetiraRetorno()
            Me.txtIcdUF.Description = supRetiraRetorno()
            ' cmdOK_Click filters on this Tag, so it must hold the resolved state code.
            Me.txtIcdUF.Tag = supRetiraRetorno()
            ' --------------------------------------
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNmMunicipio_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Chr(64) is "@". The key is discarded so the character cannot be typed;
            ' txtNmMunicipio_Leave catches text that arrives by other routes.
            If KeyAscii = Asc(Chr(64)) Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNmMunicipio_Leave()
        Try
            ' --------------------------------------
            If Not supValidaCampo(Me.txtNmMunicipio) Then Exit Sub
            If Not supCampoPreenchido(Me.txtNmMunicipio) Then Exit Sub
            ' --------------------------------------
            If InStr(1, Me.txtNmMunicipio.Text, "@") > 0 Then
                Call supSMsgBox("Caractere @ não Permitido!", 48)
                Call supVoltaCampo(Me.txtNmMunicipio)
            End If
            ' --------------------------------------
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtSgMunicipio_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Each key is upper-cased as typed and "@" is then discarded, matching the UCase
            ' applied on Leave and in Grava.
            KeyAscii = Asc(UCase(VB6VariantMethods.Chr6(KeyAscii)))
            If KeyAscii = Asc(Chr(64)) Then
                KeyAscii = 0
            End If
            ' --------------------------------------
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtSgMunicipio_Leave()
        Try
            ' --------------------------------------
            If InStr(1, Me.txtSgMunicipio.Text, "@") > 0 Then
                Call supSMsgBox("Caractere @ não Permitido!", 48)
                Call supVoltaCampo(Me.txtSgMunicipio)
            End If
            ' Upper-cases text that did not pass through KeyPress.
            Me.txtSgMunicipio.Text = UCase(Me.txtSgMunicipio.Text)
            If Not supValidaCampo(Me.txtSgMunicipio) Then Exit Sub
            If Not supCampoPreenchido(Me.txtSgMunicipio) Then Exit Sub
            ' --------------------------------------
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sends eSocial S1000 changes after a municipality is saved or deleted. It lists the databases
    ''' of the companies returned by GPview_eSocial_Empresa joined with eSocial_Parametros. In each
    ''' database it finds companies whose branch (Filial) is in the given municipality. Only the
    ''' "Exclui" action fills an S1000 key, from the first matching row of each database, and passes
    ''' it to Alterar; any other action value runs the queries without further effect.
    ''' </summary>
    Private Sub EnviarParaFilaEsocial(ByVal parAcao As String, ByVal parMunicipio As Integer)

        Dim loctabela, locTabela2 As VBLibrary.DAORecordset
        Dim locAcaoLayout As clseSocialLayoutS1000 = New clseSocialLayoutS1000()
        Dim loc_S1000 As ChaveS1000 = New ChaveS1000()

        Try

            ' If the database list cannot be read, the method returns without a message.
            If Not modSUSQL.supConsultaSQL("Select nmFisicoDB from GPview_eSocial_Empresa V" &
                           " INNER JOIN eSocial_Parametros E ON (E.cdEmpresaAgrupadora = V.cdempresa)",
                           0,
                           modSUSQL.glbDataBaseODBC, locTabela2) Then

                Exit Sub
            End If

            Do Until locTabela2.EOF

                SULibrary.modSUSQL.supConsultaSQL("SELECT E.cdEmpresa, E.TpInscricao, E.NrInscricao " &
                        " FROM municipio M" &
                        " Inner Join " & locTabela2.Fields("nmFisicoDB").Value & ".dbo." & "Filial F on (F.cdPais = M.cdPais and F.cdUF = M.cdUF and F.cdMunicipio = M.cdMunicipio)" &
                        " Inner Join " & locTabela2.Fields("nmFisicoDB").Value & ".dbo." & "Empresa E on (E.cdFilial = F.cdFilial)" &
                        " Where F.cdMunicipio = " & parMunicipio,
                                0, modSUSQL.glbDataBaseODBC, loctabela)

                If Not loctabela.EOF Then

                    If parAcao = "Exclui" Then
                        ' The key starts from ObterChave, then company code, inscription type and
                        ' inscription number from the matching row are set through the base key
                        ' types before Alterar is called.
                        loc_S1000 = locAcaoLayout.ObterChave()

                        CType(loc_S1000, ChaveEventoBaseGP).CdEmpresa = CInt(loctabela.Fields("cdEmpresa").Value)
                        CType(loc_S1000, ChaveEventoBase).TpInsc = CInt(loctabela.Fields("tpInscricao").Value)
                        CType(loc_S1000, ChaveEventoBase).NrInsc = CStr(loctabela.Fields("nrInscricao").Value)
                        locAcaoLayout.Alterar(loc_S1000)

                    End If
                End If

                locTabela2.MoveNext()
            Loop

            locTabela2.Close()

        Catch ex As Exception

            ' Errors are shown in a message box and not rethrown, so Grava and Exclui still go on
            ' to SubLimpaParcial after a failure here.
            supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        ' Passes the form to SUControlador.
        MyBase.New(parForm)
    End Sub

End Class
