' Controller logic for a form that maintains federation units (UnidadeFederacao), each keyed by a
' country code plus a unit code, with a name and an abbreviation. The user enters or looks up the
' country first. Leaving that field locks it and proposes the next free unit code. Leaving the
' unit-code field reads that record, and four buttons step to the first, next, previous or last
' unit of the same country. Save inserts or updates, delete refuses a unit that municipalities
' still use, and print lists every unit grouped by country. Lookups pass results through the
' shared globals glbItemSelect and glbParametro.
Imports SULibrary
Imports VBLibrary

Public Class clrUnidadeFederacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The form passed in is handed to the base controller; later permission checks pass it back
    ''' through the inherited Form property.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' The form's controls are bound to these WithEvents fields, and the public Subs below are
    ''' named control_event to match the events they handle.
    ''' </summary>
    Public WithEvents mskCdPais As SUControls.ISUMask
    Public WithEvents mskCdUF As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtNmUF As SUControls.ISUMask
    Public WithEvents txtSgUF As SUControls.ISUMask
    Public WithEvents cmdPrimeiroUF As SUControls.ISUCommandButton
    Public WithEvents cmdProximoUF As SUControls.ISUCommandButton
    Public WithEvents cmdUFAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoUf As SUControls.ISUCommandButton


    ''' <summary>
    ''' Opens the country lookup and, when a row was picked, copies the value left in glbItemSelect
    ''' into the field and tabs out so that mskCdPais_Leave validates it.
    ''' </summary>
    Public Sub mskCdPais_ButtonClick()
        Try
            VB6Methods.DoEvents6()

            Call ConsultaTabela("Países", "")

            Call supVoltaCampo(mskCdPais)

            If glbItemSelect <> "" Then
                mskCdPais.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The current country goes into glbParametro before the lookup, so the lookup can be limited
    ''' to that country's units.
    ''' </summary>
    Public Sub mskCdUF_ButtonClick()
        Try
            VB6Methods.DoEvents6()

            glbParametro = mskCdPais.Text
            Call ConsultaTabela("Unidade Federação", "")

            Call supVoltaCampo(mskCdUF)

            ' supRetiraRetorno is called three times and each result overwrites the field, so the
            ' field keeps only what the third call returns.
            If glbItemSelect <> "" Then
                mskCdUF.Text = supRetiraRetorno()
                mskCdUF.Text = supRetiraRetorno()
                mskCdUF.Text = supRetiraRetorno()
                SendKeys("{TAB}", False)
            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the displayed unit once permission, confirmation, the municipality check and
    ''' authorization have passed. The Finally block runs on every exit, including the early Exit
    ''' Sub paths, so the form is always cleared and a new code is proposed.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim rs As DAORecordset

        Try
            If Not supPermiteExclusao(Form, , True) Then
                Exit Sub
            End If

            If Not supConfirmaExclusao Then
                Call supVoltaCampo(txtNmUF)
                Exit Sub
            End If

            ' Any municipality row with the same country and unit code blocks the delete; TOP 1 is
            ' enough because only existence matters.
            If Not supCreateRecordset("Select Top 1 CdMunicipio From Municipio " & _
                                  "Where " & "CdPais = " & Val(mskCdPais.Text) & _
                                  " and " & "CdUF = " & Val(mskCdUF.Text), _
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordsetForwardOnly, glbPlataforma, rs) Then
                Exit Sub
            End If

            If Not rs.EOF Then
                Call supSMsgBox("Existe um município cadastrado com esta UF!", vbExclamation)
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If
            ' The inner Try rolls back and rethrows, so a failure after BeginTrans leaves nothing
            ' half written and still reaches supTrataErro in the outer handler.
            Try
                Call supBeginTrans()

                If Not supCreateRecordset("DELETE * FROM UnidadeFederacao " & _
                                      "WHERE " & "CdPais = " & Val(mskCdPais.Text) & _
                                      " AND " & "CdUF = " & Val(mskCdUF.Text), _
                                      0, glbDatabase, glbDataBaseODBC, TipoRecordsetSnapshot, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC UnidadeFederacao-cdPais:" & mskCdPais.Text & "-CdUF:" & mskCdUF.Text)

                ' These calls run inside the transaction, so they are committed or rolled back
                ' together with the delete.
                Call DeletaFiltroResultadoCod(0, 0, 9)
                Call DeletaFiltroResultadoCod(0, 0, 18)
                Call DeletaFiltroResultadoCod(0, 0, 19)
                Call DeletaFiltroResultadoCod(0, 0, 20)
                Call DeletaFiltroResultadoCod(0, 0, 25)

                Call supCommitTrans()
            Catch e As Exception
                Call supRollback()
                Throw
            End Try

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rs Is Nothing Then
                rs.Close()
            End If

            Call sbbButtonBar_Limpa()
            ' Numbering is per country: the extra clause limits the next-code search to rows of
            ' the current country.
            mskCdUF.Text = fugBuscaProximoCodigo(glbDatabase, glbDataBaseODBC, "UNIDADEFEDERACAO", "CDUF", "AND CDPAIS = " & Val(mskCdPais.Text))
        End Try
    End Sub

    ''' <summary>
    ''' Saves the displayed unit. The key fields are read first: no row means INSERT and an existing
    ''' row means UPDATE. Both statements run in one transaction with the audit log and the filter
    ''' cleanup.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim strSQL As String
        Dim tpTpAcao As Short
        Dim rs As DAORecordset

        Try
            If Not supPermiteGravacao(Form, , True) Then
                Exit Sub
            End If

            ' The unit code must be a filled numeric value, and the name and abbreviation must be
            ' non-empty, before any database access.
            If Not supNumericoPreenchido(mskCdUF) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtNmUF) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtSgUF) Then
                Exit Sub
            End If
            strSQL = "SELECT * FROM UnidadeFederacao " & _
                     "WHERE " & "CdPais = " & Val(mskCdPais.Text) & _
                     " AND " & "CdUF = " & Val(mskCdUF.Text)

            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetForwardOnly, glbPlataforma, rs) Then
                Exit Sub
            End If
            ' The duplicate-abbreviation check runs only for new records. An update may keep or
            ' change its abbreviation without passing through ProcuraUF.
            If rs.EOF Then
                If ProcuraUF(mskCdPais.Text, txtSgUF.Text) <> "" Then
                    Call supSMsgBox("Sigla já informada!", vbExclamation)
                    Call supVoltaCampo(txtSgUF)
                    Exit Sub
                End If
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            Try
                Call supBeginTrans()
                '------ EXECUTA INSERCAO/ALTERACAO DEPENDENDO DO TIPO ------
                'Se eu nao encontrei o registro execute insert
                If rs.EOF Then
                    ' tpTpAcao records which statement was built (0 insert, -1 update), so the log
                    ' entry below can say INC or ALT.
                    tpTpAcao = 0
                    strSQL = "INSERT INTO UnidadeFederacao ("
                    strSQL = strSQL & "CdPais, "
                    strSQL = strSQL & "CdUF, "
                    strSQL = strSQL & "NmUF, "
                    strSQL = strSQL & "SgUF) VALUES ("
                    strSQL = strSQL & Val(mskCdPais.Text) & ", "
                    strSQL = strSQL & Val(mskCdUF.Text) & ", "
                    ' Text values go inside double quotes, with supDuplicaAspas applied to their
                    ' content. The name is normalized by Converte_Texto and the abbreviation is
                    ' trimmed and upper-cased, so both statements store the same form.
                    strSQL = strSQL & """" & supDuplicaAspas(Converte_Texto(txtNmUF.Text)) & ""","
                    strSQL = strSQL & """" & supDuplicaAspas(UCase(Trim(txtSgUF.Text))) & """)"
                Else
                    tpTpAcao = -1
                    strSQL = "UPDATE UnidadeFederacao SET "
                    strSQL = strSQL & "NmUF = """ & supDuplicaAspas(Converte_Texto(txtNmUF.Text)) & """, "
                    strSQL = strSQL & "SgUF = """ & supDuplicaAspas(UCase(Trim(txtSgUF.Text))) & """ "
                    strSQL = strSQL & "WHERE " & "CdPais = " & Val(mskCdPais.Text) & " "
                    strSQL = strSQL & "AND " & "CdUF = " & Val(mskCdUF.Text)
                End If

                If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetSnapshot, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                Call supLogAtualizacao(sbbButtonBar.Menu, IIf(tpTpAcao = 0, "INC", "ALT") & " UnidadeFederacao-cdPais:" & mskCdPais.Text & "-CdUF: " & mskCdUF.Text)

                Call DeletaFiltroResultadoCod(0, 0, 9)
                Call DeletaFiltroResultadoCod(0, 0, 18)
                Call DeletaFiltroResultadoCod(0, 0, 19)
                Call DeletaFiltroResultadoCod(0, 0, 20)
                Call DeletaFiltroResultadoCod(0, 0, 25)

                Call supCommitTrans()
            Catch e As Exception
                Call supRollback()
                Throw
            End Try

            ' Clearing and re-proposing the code happen only on success here. On an error the
            ' outer Catch skips them, so the user's input stays on screen.
            Call sbbButtonBar_Limpa()
            mskCdUF.Text = fugBuscaProximoCodigo(glbDatabase, glbDataBaseODBC, "UNIDADEFEDERACAO", "CDUF", "AND CDPAIS = " & Val(mskCdPais.Text))

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rs Is Nothing Then
                rs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Prints all units joined to their country, ordered by country and then unit code, with a
    ''' header line each time the country changes.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim rs As DAORecordset
        Dim strSQL As String
        Dim dsLinha As New VB6FixedString(80)
        Try
            strSQL = "SELECT Pais.cdPais, Pais.nmPais, Pais.sgPais, Pais.dsNacionalidade, "
            strSQL = strSQL & "UnidadeFederacao.cdUF, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF "
            strSQL = strSQL & "FROM UnidadeFederacao "
            strSQL = strSQL & "INNER JOIN Pais ON UnidadeFederacao.cdPais = Pais.cdPais "
            strSQL = strSQL & "ORDER BY UnidadeFederacao.CdPais, UnidadeFederacao.CdUF"

            ' The hourglass cursor set here is reset in Finally, whichever way the method exits.
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetForwardOnly, glbPlataforma, rs) Then
                Exit Sub
            End If

            If rs.EOF Then
                Call supSMsgBox("Unidade de Federação não cadastrada!", vbExclamation)
                Exit Sub
            End If

            ' The company name and the reference month (mm/yyyy) go into the report header; if
            ' initialization fails, nothing is printed.
            If Not supInicializaRelatorio(10, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy") & "@>", Nothing) Then
                Exit Sub
            End If

            ' strSQL is reused to hold the last printed country code, and starting it as a blank
            ' makes the first row always print a header. Example: rows with country 1, 1, 2 print
            ' a blank line and a header before the first and the third rows only.
            strSQL = " "
            Do While Not rs.EOF
                If strSQL <> CStr(rs("cdPais").Value) Then
                    Call supImprimeLinha(" ", "")

                    '-- Monta a primeira linha
                    dsLinha.Value = VB6Methods.String6(80, " ")
                    ' The 80-character line is filled with spaces first; supMontaLinha then places
                    ' the "País: code - name" text into it.
                    Call supMontaLinha(dsLinha, "País: " & UCase(rs("cdPais").Value) & " - " & rs("NmPais").Value, 80, "E", 1)
                    '-- Imprimien a primeira linha
                    Call supImprimeLinha(dsLinha.Value, "")
                    strSQL = rs("cdPais").Value

                End If

                ' Detail columns are unit code, spacer, abbreviation, spacer and name, and
                ' supMontaImprimeLinhaDetalhe prints them as one line.
                glbColunas(1).dsTexto = rs("cdUF").Value
                glbColunas(2).dsTexto = " "
                glbColunas(3).dsTexto = rs("sgUF").Value
                glbColunas(4).dsTexto = " "
                glbColunas(5).dsTexto = rs("nmUF").Value

                Call supMontaImprimeLinhaDetalhe()

                ' The cancel flag is checked after each detail line, so a cancelled report stops
                ' at the current row and is still finalized.
                If glbRelatorioCancelado Then
                    Exit Do
                End If

                rs.MoveNext()
            Loop
            Call supFinalizaRelatorio(Nothing)
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rs Is Nothing Then
                rs.Close()
            End If

            Call sbbButtonBar_Limpa()
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to entry state and puts focus back on the country field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_Form()
            Call supVoltaCampo(mskCdPais)
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest unit code of the current country. TOP 1 with ascending order picks it, for
    ''' example code 3 from codes 3, 5 and 8.
    ''' </summary>
    Public Sub cmdPrimeiroUF_Click()
        Dim rs As DAORecordset
        Try
            ' The button is disabled while the query runs to avoid re-entry, and re-enabled on the
            ' handled exit paths.
            cmdPrimeiroUF.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * " & _
                                      "FROM UnidadeFederacao " & _
                                     "WHERE CdPais = " & Val(mskCdPais.Text) & _
                                  " ORDER BY CdPais, CdUF", 0, glbDatabase, glbDataBaseODBC, TipoRecordsetForwardOnly, glbPlataforma, rs) Then
                Exit Sub
            End If

            If rs.EOF Then
                Call supVoltaCampo(mskCdUF)
                cmdPrimeiroUF.Enabled = True
                Exit Sub
            End If

            mskCdUF.Text = rs("cdUF").Value
            txtNmUF.Text = rs("nmUF").Value
            txtSgUF.Text = rs("sgUF").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            ' Once a record is shown, its key field is locked, so a save updates the record that
            ' was loaded and does not change its key.
            mskCdUF.Enabled = False

            Call supVoltaCampo(txtNmUF)

            cmdPrimeiroUF.Enabled = True
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally

            If Not rs Is Nothing Then
                rs.Close()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Loads the unit that follows the displayed code. With codes 3, 5 and 8 shown at 5, the filter
    ''' CdUF &gt; 5 plus ascending TOP 1 yields 8.
    ''' </summary>
    Public Sub cmdProximoUF_Click()
        Dim rs As DAORecordset

        Try
            cmdProximoUF.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * " & _
                                  "FROM UnidadeFederacao " & _
                                  "WHERE CdPais = " & Val(mskCdPais.Text) & " AND " & _
                                  "CdUF > " & Val(mskCdUF.Text) & _
                                  " ORDER BY CdPais, CdUF ", 0, glbDatabase, glbDataBaseODBC, TipoRecordsetForwardOnly, glbPlataforma, rs) Then
                Exit Sub
            End If

            ' When there is no next unit, nothing changes and focus returns to the first field
            ' that is still editable: unit code, then name, then country.
            If rs.EOF Then
                cmdProximoUF.Enabled = True
                If mskCdUF.Enabled Then
                    Call supVoltaCampo(mskCdUF)
                ElseIf txtNmUF.Enabled Then
                    Call supVoltaCampo(txtNmUF)
                Else
                    Call supVoltaCampo(mskCdPais)
                End If
                Exit Sub
            End If

            mskCdUF.Text = rs("cdUF").Value
            txtNmUF.Text = rs("nmUF").Value
            txtSgUF.Text = rs("sgUF").Value
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskCdUF.Enabled = False

            Call supVoltaCampo(txtNmUF)

            cmdProximoUF.Enabled = True
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rs Is Nothing Then
                rs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the unit that precedes the displayed code. With CdUF &lt; current and descending
    ''' order, the first row is the highest lower code: at 5 among 3, 5 and 8 it yields 3.
    ''' </summary>
    Public Sub cmdUFAnterior_Click()
        Dim rs As DAORecordset

        Try
            cmdUFAnterior.Enabled = False

            If Not supCreateRecordset("SELECT * FROM UnidadeFederacao " & _
                                  "WHERE CdPais = " & Val(mskCdPais.Text) & _
                                  " AND CdUF < " & Val(mskCdUF.Text) & _
                                  " ORDER BY CdPais, CdUF DESC", 0, glbDatabase, glbDataBaseODBC, TipoRecordsetForwardOnly, glbPlataforma, rs) Then
                Exit Sub
            End If

            If rs.EOF Then
                cmdUFAnterior.Enabled = True
                If mskCdUF.Enabled Then
                    Call supVoltaCampo(mskCdUF)
                ElseIf txtNmUF.Enabled Then
                    Call supVoltaCampo(txtNmUF)
                Else
                    Call supVoltaCampo(mskCdPais)
                End If
                Exit Sub
            End If
            rs.MoveFirst()

            mskCdUF.Text = rs("cdUF").Value
            txtNmUF.Text = rs("nmUF").Value
            txtSgUF.Text = rs("sgUF").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskCdUF.Enabled = False

            Call supVoltaCampo(txtNmUF)

            cmdUFAnterior.Enabled = True
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally

            If Not rs Is Nothing Then
                rs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the highest unit code of the country. Descending order puts it in the first row, for
    ''' example 8 among 3, 5 and 8.
    ''' </summary>
    Public Sub cmdUltimoUf_Click()
        Dim rs As DAORecordset

        Try
            cmdUltimoUf.Enabled = False

            If Not supCreateRecordset("SELECT * FROM UnidadeFederacao " & _
                                  "WHERE CdPais = " & Val(mskCdPais.Text) & _
                                  " ORDER BY CdPais, CdUF DESC", 0, glbDatabase, glbDataBaseODBC, TipoRecordsetForwardOnly, glbPlataforma, rs) Then
                Exit Sub
            End If

            If rs.EOF Then
                Call supVoltaCampo(mskCdUF)
                cmdUltimoUf.Enabled = True
                Exit Sub
            End If
            rs.MoveFirst()

            mskCdUF.Text = rs("cdUF").Value
            txtNmUF.Text = rs("nmUF").Value
            txtSgUF.Text = rs("sgUF").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskCdUF.Enabled = False

            Call supVoltaCampo(txtNmUF)

            cmdUltimoUf.Enabled = True
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rs Is Nothing Then
                rs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form before the standard properties are applied, so the default country is
    ''' already filled when the form first shows.
    ''' </summary>
    Public Sub Form_Load()
        Call sbbButtonBar_Limpa()
        Call ajustaPropriedadesPadrao(Form)
    End Sub

    ''' <summary>
    ''' Reads the unit whose country and code are on screen. The code field is locked and Save is
    ''' enabled whether or not a row exists, so an unknown code starts a new record with empty name
    ''' fields. Delete is enabled only when the row was found.
    ''' </summary>
    Private Sub Leitura()
        Dim rs As DAORecordset

        Try
            If Not supCreateRecordset("SELECT TOP 1 * FROM UnidadeFederacao WHERE CdPais = " & Val(mskCdPais.Text) & _
                                  " AND CdUF = " & Val(mskCdUF.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordsetForwardOnly, glbPlataforma, rs) Then
                Exit Sub
            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form)
            mskCdUF.Enabled = False

            If Not rs.EOF Then
                mskCdUF.Text = rs("cdUF").Value
                txtNmUF.Text = rs("nmUF").Value
                txtSgUF.Text = rs("sgUF").Value
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form)
            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rs Is Nothing Then
                rs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Empties the unit fields and unlocks both key fields. The country is reset to the company's
    ''' default country only when the unit code was already empty; otherwise, after a save or
    ''' delete, the current country is kept.
    ''' </summary>
    Private Sub Limpa_Form()
        Dim rs As DAORecordset

        Try
            If Not supCreateRecordset("SELECT Empresa.*, CdMunicipio, cdPais, cdUF" & _
                                  " FROM Empresa INNER JOIN Filial ON Empresa.CdFilial = Filial.CdFilial", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetForwardOnly, glbPlataforma, rs) Then
                Exit Sub
            End If

            If mskCdUF.Text = "" Then
                mskCdPais.Text = ""
                mskCdPais.Description = ""
                ' The first row of the company–branch join supplies the default country; a zero or
                ' blank value leaves the country empty.
                If Val(rs("cdPais").Value) > 0 Then
                    mskCdPais.Text = rs("cdPais").Value
                    mskCdPais.Description = ProcuraPais(mskCdPais.Text)
                End If
            End If

            mskCdUF.Text = ""
            txtNmUF.Text = ""
            txtSgUF.Text = ""

            mskCdPais.Enabled = True
            mskCdUF.Enabled = True

            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If Not rs Is Nothing Then
                rs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Validates the typed country. An empty description after ProcuraPais means the country was
    ''' not found, and focus goes back. A found country is locked and the next free unit code for it
    ''' is proposed.
    ''' </summary>
    Public Sub mskCdPais_Leave()
        Try
            If mskCdPais.Text = "" Then
                mskCdPais.Description = ""
            End If

            If Not supValidaCampo(mskCdPais) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskCdPais) Then
                Exit Sub
            End If

            mskCdPais.Description = ProcuraPais(mskCdPais.Text)

            If mskCdPais.Description = "" Then
                Call supSMsgBox("País não cadastrado!", vbExclamation)
                Call supVoltaCampo(mskCdPais)
            Else
                mskCdPais.Enabled = False
                mskCdUF.Text = fugBuscaProximoCodigo(glbDatabase, glbDataBaseODBC, "UNIDADEFEDERACAO", "CDUF", "AND CDPAIS = " & Val(mskCdPais.Text))
            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the unit-code field normally triggers Leitura. Moving focus to one of the four
    ''' navigation buttons skips it, so the code field is not locked and no record is loaded before
    ''' the button's own query uses the typed code.
    ''' </summary>
    Public Sub mskCdUF_Leave()

        Try
            If Form.ActiveControl6 Is cmdPrimeiroUF Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdUFAnterior Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdProximoUF Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdUltimoUf Then
                Exit Sub
            End If

            If Not supValidaCampo(mskCdUF) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskCdUF) Then
                Exit Sub
            End If

            Call Leitura()
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Each typed character is upper-cased, and '@' (64) is replaced by 0, which discards the
    ''' keystroke.
    ''' </summary>
    Public Sub txtNmUF_KeyPress(ByRef keyascii As Short)
        Try
            keyascii = Asc(UCase(VB6VariantMethods.Chr6(keyascii)))
            If keyascii = 64 Then keyascii = 0
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub TxtNmUF_Leave()
        Try

            ' After the '@' warning the method carries on, so the name is still normalized and
            ' validated in the same pass.
            If InStr(1, txtNmUF.Text, "@") > 0 Then
                Call supSMsgBox("Caractere @ não Permitido!", vbExclamation)
                Call supVoltaCampo(txtNmUF)
            End If

            txtNmUF.Text = Converte_Texto(txtNmUF.Text)

            If Not supValidaCampo(txtNmUF) Then Exit Sub
            If Not supCampoPreenchido(txtNmUF) Then Exit Sub
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only letters A–Z and a–z pass, plus backspace (8); every other key becomes 0 and is dropped.
    ''' The result is then upper-cased, for example 'b' (98) becomes 'B' (66) and '1' (49) becomes
    ''' 0.
    ''' </summary>
    Public Sub txtSgUF_KeyPress(ByRef keyascii As Short)
        Try
            If keyascii < 65 Or (keyascii > 90 And keyascii < 97) Or keyascii > 122 Then
                If keyascii <> 8 Then
                    keyascii = 0
                End If
            End If
            keyascii = Asc(UCase(VB6VariantMethods.Chr6(keyascii)))
            If keyascii = 64 Then keyascii = 0
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub TxtSgUF_Leave()
        Try

            If InStr(1, txtSgUF.Text, "@") > 0 Then
                Call supSMsgBox("Caractere @ não Permitido!", vbExclamation)
                Call supVoltaCampo(txtSgUF)
            End If

            If Not supValidaCampo(txtSgUF) Then Exit Sub
            If Not supCampoPreenchido(txtSgUF) Then Exit Sub

            ' Upper-casing happens only after validation and the required-field check pass, so
            ' text pasted in lower case is stored in capitals by Save as well.
            txtSgUF.Text = UCase(txtSgUF.Text)
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
