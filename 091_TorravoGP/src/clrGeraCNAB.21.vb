' Loads the stored credit-installation settings for the bank selected by locBanco into this
' CNAB-generation form. Before the read, it adds three columns to InstalacaoCreditoBancario if
' they are missing and gives them defaults. Five account-type slots (suffixes _000 to _004) share
' state: each slot has a dados_gravados flag and a selection button, and a QBColor(9) back colour
' on that button marks the slot as already saved. SetPropriendadesCampo sets that mark and
' mskcdTipoContaCorrenteEnter checks it. The bank and agency Leave handlers check their codes
' against the Banco and Agencia tables, and the code "0" stands for all banks or all agencies.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports CASTTO = Microsoft.VisualBasic.CompilerServices.Conversions
Imports SU = SULibrary
Imports GO = GARMETIX.Febraban
Imports SULibrary
Imports SUControls
Imports VBLibrary
Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador


#Region " Variáveis Locais "

#End Region

    ''' <summary>
    ''' Runs in two phases. First, with errors suppressed, it adds any missing columns. Then, with
    ''' normal error handling restored, it reads one settings row and copies it into the controls.
    ''' For bank index 15 it also restores the saved account-type slots.
    ''' </summary>
    Private Sub LeInstalacaoCredito()
        On Error Resume Next

        ' Shows the hourglass cursor during the database work; it is set back to the default at
        ' the end of the routine.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Probes for the column with a plain SELECT. Under On Error Resume Next, a failing query
        ' only sets Err, and a nonzero Err is what triggers the ALTER TABLE that adds the column.
        glbSQL = "SELECT DgAgenciaConta FROM InstalacaoCreditoBancario "
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpDefault, glbPlataforma)
        If Err.Number <> 0 Then
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD DgAgenciaConta varchar(1)"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpRecordsetUpdatable, glbPlataforma)
        End If
        ' Replaces nulls with a single space, so the later read for bank index 11 finds text
        ' instead of Null.
        glbSQL = " update InstalacaoCreditoBancario set DgAgenciaConta = ' ' where DgAgenciaConta is null"
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpRecordsetUpdatable, glbPlataforma)

        glbSQL = "SELECT NrContaSegmentoB FROM InstalacaoCreditoBancario "
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpDefault, glbPlataforma)
        If Err.Number <> 0 Then
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD NrContaSegmentoB Float NULL"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpRecordsetUpdatable, glbPlataforma)
        End If

        ' Rows that had no value, including every row when the column was just added, get the
        ' value 1.
        glbSQL = "UPDATE InstalacaoCreditoBancario set NrContaSegmentoB = 1"
        glbSQL = glbSQL & " where NrContaSegmentoB is null"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpRecordsetUpdatable, glbPlataforma)

        ' This column's existence is checked through AuditaBaseDados rather than a probe query.
        ' When that returns False, the column is added and every null entry is set to 0, so the
        ' later truthiness test on inVerificaCPF reads a number.
        If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "inVerificaCPF", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN inVerificaCPF INTEGER"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpRecordsetUpdatable, glbPlataforma)
            glbSQL = "update InstalacaoCreditoBancario set inVerificaCPF = 0 where inVerificaCPF is null"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpRecordsetUpdatable, glbPlataforma)
        End If
        ' Restores normal error raising, so failures in the main query and field reads are no
        ' longer silently skipped.
        On Error GoTo 0
        ' Each locBanco value from 0 to 19 appends one quoted NmBanco literal. For example,
        ' locBanco = 11 gives "...where NmBanco = 'REAL'".
        glbSQL = "SELECT * FROM InstalacaoCreditoBancario where NmBanco = "
        If locBanco = 0 Then glbSQL = glbSQL & "'BBRASIL'"
        If locBanco = 1 Then glbSQL = glbSQL & "'BANERJ'"
        If locBanco = 2 Then glbSQL = glbSQL & "'BEMGE'"
        If locBanco = 3 Then glbSQL = glbSQL & "'BESC'"
        If locBanco = 4 Then glbSQL = glbSQL & "'ITAU'"
        If locBanco = 5 Then glbSQL = glbSQL & "'NOSSA CAIXA'"
        If locBanco = 6 Then glbSQL = glbSQL & "'SANTANDER353'"
        If locBanco = 7 Then glbSQL = glbSQL & "'SANTANDER424'"
        If locBanco = 8 Then glbSQL = glbSQL & "'HSBC'"
        If locBanco = 9 Then glbSQL = glbSQL & "'SANTANDER008'"
        If locBanco = 10 Then glbSQL = glbSQL & "'BCN'"
        If locBanco = 11 Then glbSQL = glbSQL & "'REAL'"
        If locBanco = 12 Then glbSQL = glbSQL & "'BANRISUL'"
        If locBanco = 13 Then glbSQL = glbSQL & "'UNIBANCO'"
        If locBanco = 14 Then glbSQL = glbSQL & "'SANTANDERUNIBANCO'"
        If locBanco = 15 Then glbSQL = glbSQL & "'CEF'"
        If locBanco = 16 Then glbSQL = glbSQL & "'SUDAMERIS'"
        If locBanco = 17 Then glbSQL = glbSQL & "'BANCOMERCANTILBRASIL'"
        If locBanco = 18 Then glbSQL = glbSQL & "'BANCODAAMAZONIA'"
        If locBanco = 19 Then glbSQL = glbSQL & "'SICREDI'"
        ' If the query fails, the routine stops and the controls keep their previous contents.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpDefault, glbPlataforma, SnpInstalacaoCredito) Then Exit Sub

        ' Only the first matching row is used. Each nullable column clears its control when it is
        ' Null instead of assigning Null to Text.
        If SnpInstalacaoCredito.EOF = False Then
            If IsNull(SnpInstalacaoCredito!NrConvenioEmpresa.Value) Then
                txtNrConvenioEmpresa.Clear()
            Else
                txtNrConvenioEmpresa.Text = SnpInstalacaoCredito!NrConvenioEmpresa.Value
            End If
            If IsNull(SnpInstalacaoCredito!NrConvenioLote.Value) Then
                txtNrConvenioLote.Clear()
            Else
                txtNrConvenioLote.Text = SnpInstalacaoCredito!NrConvenioLote.Value
            End If
            If IsNull(SnpInstalacaoCredito!NrAgenciaDebito.Value) Then
                txtNrAgenciadebito.Clear()
            Else
                txtNrAgenciadebito.Text = SnpInstalacaoCredito!NrAgenciaDebito.Value
            End If
            If IsNull(SnpInstalacaoCredito!dgAgenciaDebito.Value) Then
                txtDigitoAgencia.Clear()
            Else
                txtDigitoAgencia.Text = SnpInstalacaoCredito!dgAgenciaDebito.Value
            End If
            If IsNull(SnpInstalacaoCredito!NrContaDebito.Value) Then
                txtNrContaDebito.Clear()
            Else
                txtNrContaDebito.Text = SnpInstalacaoCredito!NrContaDebito.Value
            End If
            If IsNull(SnpInstalacaoCredito!dgContaDebito.Value) Then
                txtDigitoConta.Clear()
            Else
                txtDigitoConta.Text = SnpInstalacaoCredito!dgContaDebito.Value
            End If
            locNmArquivo = ""
            If IsNull(SnpInstalacaoCredito!NrSequenciaArquivo.Value) Then
                txtNrSqArquivo.Clear()
            Else
                txtNrSqArquivo.Text = SnpInstalacaoCredito!NrSequenciaArquivo.Value
                ' Shows the next file sequence number. The string "+" with an integer adds
                ' numerically, so a stored 41 displays 42.
                txtNrSqArquivo.Text = txtNrSqArquivo.Text + 1
            End If
            If IsNull(SnpInstalacaoCredito!CdCompensacao.Value) Then
                txtCdCompensacao.Clear()
            Else
                txtCdCompensacao.Text = SnpInstalacaoCredito!CdCompensacao.Value
            End If
            If IsNull(SnpInstalacaoCredito!NrContaSegmentoB.Value) Then
                txtNrContaSegB.Clear()
            Else
                txtNrContaSegB.Text = SnpInstalacaoCredito!NrContaSegmentoB.Value
            End If
            ' The control is cleared first, so the agency/account digit appears only for locBanco
            ' 11 and never carries over from another bank.
            txtDigitoAgenciaContaREAL.Clear()
            If locBanco = 11 Then 'REAL
                If Not IsNull(SnpInstalacaoCredito!DgAgenciaConta.Value) Then
                    txtDigitoAgenciaContaREAL.Text = SnpInstalacaoCredito!DgAgenciaConta.Value
                End If
            End If
            ' Any nonzero stored value checks the box; 0 leaves it unchecked.
            If SnpInstalacaoCredito!inVerificaCPF.Value Then
                chkVerificaCPF.Value = 1
            Else
                chkVerificaCPF.Value = 0
            End If

            ' Both commitment fields fall back to the text "0" rather than staying blank.
            If IsNull(SnpInstalacaoCredito!TpCompromisso.Value) Then
                txtTpCompromisso.Text = "0"
            Else
                txtTpCompromisso.Text = SnpInstalacaoCredito!TpCompromisso.Value
            End If
            If IsNull(SnpInstalacaoCredito!cdTpCompromisso.Value) Then
                txtCdTpCompromisso.Text = "0"
            Else
                txtCdTpCompromisso.Text = SnpInstalacaoCredito!cdTpCompromisso.Value
            End If
            If IsNull(SnpInstalacaoCredito!DsParTransmissao.Value) Then
                txtParTransmissao.Clear()
            Else
                txtParTransmissao.Text = SnpInstalacaoCredito!DsParTransmissao.Value
            End If
            If IsNull(SnpInstalacaoCredito!cdTpOperacaoConta.Value) Then
                txtTpOperacaoConta.Clear()
            Else
                txtTpOperacaoConta.Text = SnpInstalacaoCredito!cdTpOperacaoConta.Value
            End If
            If IsNull(SnpInstalacaoCredito!cdIndicadorFuncional.Value) Then
                txtIndFuncional.Clear()
            Else
                txtIndFuncional.Text = SnpInstalacaoCredito!cdIndicadorFuncional.Value
            End If

            ' AndAlso short-circuits, so Convert.ToBoolean is never called on a Null value.
            chkBBParticularidades.Checked = Not IsNull(SnpInstalacaoCredito!inBBParticularidades.Value) AndAlso Convert.ToBoolean(SnpInstalacaoCredito!inBBParticularidades.Value)
        Else
            ' When no row exists for the bank, the fields are reset to empty or unchecked.
            chkBBParticularidades.Checked = False
            txtNrConvenioEmpresa.Clear()
            txtNrConvenioLote.Clear()
            txtNrSqArquivo.Clear()
            txtNrAgenciadebito.Clear()
            txtDigitoAgencia.Clear()
            txtNrContaDebito.Clear()
            txtDigitoAgenciaContaREAL.Clear()
            txtDigitoConta.Clear()
            txtCdCompensacao.Clear()
            txtNrContaSegB.Clear()
            chkVerificaCPF.Value = 0
            txtTpOperacaoConta.Clear()
            txtIndFuncional.Clear()
        End If


        ' On desktop, all five slots are reset to unsaved with the default button colour, so the
        ' branch below starts from a clean state.
        If supAmbienteDesktop() Then
            btnSelecaoTipoConta_000.BackColor = System.Drawing.SystemColors.Control
            SetaDadosGravado(0, False)
            btnSelecaoTipoConta_001.BackColor = System.Drawing.SystemColors.Control
            SetaDadosGravado(1, False)
            btnSelecaoTipoConta_002.BackColor = System.Drawing.SystemColors.Control
            SetaDadosGravado(2, False)
            btnSelecaoTipoConta_003.BackColor = System.Drawing.SystemColors.Control
            SetaDadosGravado(3, False)
            btnSelecaoTipoConta_004.BackColor = System.Drawing.SystemColors.Control
            SetaDadosGravado(4, False)
        End If

        ' For locBanco 15, the cdSequencia values with cdRegistro = 1 for this bank's code decide
        ' which slots are saved. With no rows, every operation and account-type field is left
        ' editable.
        If locBanco = 15 Then ' Caixa Econômica
            ' The results are read from glbSnapShot, which is also closed after the branch.
            glbSQL = "SELECT Distinct cdSequencia FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & CDbl(loccdBACEN(locBanco).Value)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpDefault, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF Then
                txtCdOperacao_000.Enabled = True
                txtCdOperacao_001.Enabled = True
                txtCdOperacao_002.Enabled = True
                txtCdOperacao_003.Enabled = True
                txtCdOperacao_004.Enabled = True

                mskcdTipoContaCorrente_000.Enabled = True
                mskcdTipoContaCorrente_001.Enabled = True
                mskcdTipoContaCorrente_002.Enabled = True
                mskcdTipoContaCorrente_003.Enabled = True
                mskcdTipoContaCorrente_004.Enabled = True
            Else
                ' Each sequence found is marked saved through ManipulaCampo and gets a fixed
                ' operation code: 0→"01", 1→"05", 2→"03", 3→"10", 4→"04".
                Do While Not glbSnapShot.EOF
                    ManipulaCampo(glbSnapShot!cdSequencia.Value)
                    If glbSnapShot!cdSequencia.Value = 0 Then
                        txtCdOperacao_000.Text = "01"
                    End If
                    If glbSnapShot!cdSequencia.Value = 1 Then
                        txtCdOperacao_001.Text = "05"
                    End If
                    If glbSnapShot!cdSequencia.Value = 2 Then
                        txtCdOperacao_002.Text = "03"
                    End If
                    If glbSnapShot!cdSequencia.Value = 3 Then
                        txtCdOperacao_003.Text = "10"
                    End If
                    If glbSnapShot!cdSequencia.Value = 4 Then
                        txtCdOperacao_004.Text = "04"
                    End If
                    glbSnapShot.MoveNext()
                Loop
            End If
            glbSnapShot.Close()

        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Maps a slot index to its flag. Indexes outside 0–4 change nothing.
    ''' </summary>
    Private Sub SetaDadosGravado(ByVal index As Integer, ByVal gravacao As Boolean)
        If index = 0 Then dados_gravados_000 = gravacao
        If index = 1 Then dados_gravados_001 = gravacao
        If index = 2 Then dados_gravados_002 = gravacao
        If index = 3 Then dados_gravados_003 = gravacao
        If index = 4 Then dados_gravados_004 = gravacao
    End Sub

    ''' <summary>
    ''' Marks one slot as saved: checks its box, paints the button QBColor(9), and clears and
    ''' disables the account-type mask. The colour is what makes mskcdTipoContaCorrenteEnter ignore
    ''' the slot later.
    ''' </summary>
    Private Sub SetPropriendadesCampo(ByVal Index As Integer, ByVal btnSelecaoTipoConta As SUFocusButton, ByVal chkForma As SUCheckBox, ByVal mskcdTipoContaCorrente As SUMask)
        chkForma.Value = vbChecked
        btnSelecaoTipoConta.BackColor = VB6Support.FromOleColor6(QBColor(9))
        mskcdTipoContaCorrente.Text = ""
        mskcdTipoContaCorrente.Description = ""
        mskcdTipoContaCorrente.Enabled = False

        SetaDadosGravado(Index, True)

    End Sub

    ''' <summary>
    ''' Sends a sequence number to the matching slot's controls. Values outside 0–4 have no effect.
    ''' </summary>
    Private Sub ManipulaCampo(ByVal cdSequencia As Integer)

        If cdSequencia = 0 Then SetPropriendadesCampo(cdSequencia, btnSelecaoTipoConta_000, chkForma_000, mskcdTipoContaCorrente_000)
        If cdSequencia = 1 Then SetPropriendadesCampo(cdSequencia, btnSelecaoTipoConta_001, chkForma_001, mskcdTipoContaCorrente_001)
        If cdSequencia = 2 Then SetPropriendadesCampo(cdSequencia, btnSelecaoTipoConta_002, chkForma_002, mskcdTipoContaCorrente_002)
        If cdSequencia = 3 Then SetPropriendadesCampo(cdSequencia, btnSelecaoTipoConta_003, chkForma_003, mskcdTipoContaCorrente_003)
        If cdSequencia = 4 Then SetPropriendadesCampo(cdSequencia, btnSelecaoTipoConta_004, chkForma_004, mskcdTipoContaCorrente_004)

    End Sub

    ''' <summary>
    ''' Normalises the bank and agency codes before the lookup. A blank code becomes "0", and bank
    ''' "0" forces agency "0". For example, bank "" with agency "123" ends as bank "0" and agency
    ''' "0", described as "Todas", and no query runs.
    ''' </summary>
    Public Sub mskcdAgencia_Leave()
        Dim SnpAgencia As DAORecordset
        Try

            If Not supValidaCampo((mskcdAgencia)) Then
                Exit Sub
            End If
            If mskcdBanco.Text = "" Then
                mskcdBanco.Text = "0"
            End If
            If mskcdAgencia.Text = "" Then
                mskcdAgencia.Text = "0"
            End If
            If mskcdBanco.Text = "0" Then
                mskcdAgencia.Text = "0"
            End If
            ' Val treats non-numeric text as 0, so any agency that evaluates to zero also means
            ' all agencies.
            If Val(mskcdAgencia.Text) = 0 Then
                mskcdAgencia.Text = "0"
                mskcdAgencia.Description = "Todas"
                Exit Sub
            End If

            glbSQL = "Select * from Agencia"
            glbSQL = glbSQL & " where nrBanco = " & Val(mskcdBanco.Text)
            glbSQL = glbSQL & " and nrAgencia = " & Val(mskcdAgencia.Text)
            ' Looks up the agency under the current bank number. Both codes go through Val, so
            ' only their numeric value is placed in the SQL.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpDefault, glbPlataforma, SnpAgencia) Then Exit Sub

            ' An unknown agency shows a warning, closes the recordset and sends focus back to the
            ' agency field through supVoltaCampo.
            If SnpAgencia.EOF Then
                supSMsgBox("Agência não Cadastrada!", 48)
                SnpAgencia.Close()
                supVoltaCampo((mskcdAgencia))
                Exit Sub
            End If

            mskcdAgencia.Description = SnpAgencia!NmAgencia.Value
            SnpAgencia.Close()

        Catch ex As Exception
            ' Any exception is reported through supTrataErro using the VB Err object.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdBanco_Leave()
        Dim SnpBanco As DAORecordset
        Try

            If Not supValidaCampo((mskcdBanco)) Then
                Exit Sub
            End If
            If mskcdBanco.Text = "" Then
                mskcdBanco.Text = "0"
            End If
            If mskcdBanco.Text = "0" Then
                mskcdBanco.Description = "Todos"
                mskcdAgencia.Text = "0"
                Exit Sub
            End If

            glbSQL = "Select * from Banco where "
            glbSQL = glbSQL & " nrBanco = " & Val(mskcdBanco.Text)
            ' Looks up the bank by number; only its name is used, as the field description.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpDefault, glbPlataforma, SnpBanco) Then Exit Sub

            ' An unknown bank shows a warning, closes the recordset and returns focus to the bank
            ' field.
            If SnpBanco.EOF Then
                supSMsgBox("Banco não Cadastrado!", 48)
                SnpBanco.Close()
                supVoltaCampo((mskcdBanco))
                Exit Sub
            End If

            mskcdBanco.Description = SnpBanco!nmBanco.Value
            SnpBanco.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when a slot's account-type field is entered. A slot whose button shows the saved colour
    ''' is left alone.
    ''' </summary>
    Private Sub mskcdTipoContaCorrenteEnter(ByVal index As Integer, ByVal btnSelecaoTipoConta As SUFocusButton, ByVal chkforma As SUCheckBox, ByVal mskcdTipoContaCorrente As SUMask)
        Try
            If VB6Support.ToOleColor6(btnSelecaoTipoConta.BackColor) = QBColor(9) Then Exit Sub

            ' For locBanco 11 only slots 0 and 4 accept input; for other banks slot 4 does not. In
            ' the blocked cases focus is moved to txtNrContaSegB.
            If locBanco = 11 Then
                If Not (index = 4 Or index = 0) Then
                    supVoltaCampo((txtNrContaSegB))
                    Exit Sub
                End If
            Else
                If index = 4 Then
                    supVoltaCampo((txtNrContaSegB))
                    Exit Sub
                End If
            End If
            ' The mask is enabled only while the slot's checkbox is checked; otherwise its text is
            ' cleared and it is disabled.
            If chkforma.Value = vbChecked Then
                mskcdTipoContaCorrente.Enabled = True
            Else
                mskcdTipoContaCorrente.Text = ""
                mskcdTipoContaCorrente.Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
