' Drives a form that maintains the field definitions of a variable registration type. Each row of
' Var_CampoBoletim describes a column named campo<number> in the physical tables VAR_TABELA<type>
' and VAR_TABELAPADRAO<type>. Leaving the type code looks the type up, loads its ficha names and
' probes both tables with an exclusive lock; leaving the field number loads the stored definition
' or proposes defaults. Saving validates the input, locks both tables, rewrites the definition
' row, logs it and adds or drops physical columns in one transaction, then copies the field into
' the document formatter tables through a temporary table; deleting removes the same pieces. Most
' state is shared through class fields, so a save or delete depends on the type code and field
' number Leave handlers having run first.
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrCadastraBoletim
    Inherits SUControlador


    ''' <summary>
    ''' Copied from VAR_TIPOSDECADASTRO.IdTipoTabela when the type code is left.
    ''' msknrCampoBoletim_Leave uses value 2 to make fields 1 and 2 read-only and value 1 to make
    ''' field 1 read-only.
    ''' </summary>
    Dim locTipoTabela As Int16
    ''' <summary>
    ''' True until the first Form_Paint, which clears the form once and then resets this flag.
    ''' </summary>
    Dim locPrimeiraVez As Int16
    ''' <summary>
    ''' Holds the Var_CampoBoletim row for the current type and field while msknrCampoBoletim_Leave
    ''' copies it into the controls; Form_Unload closes it again and ignores any error.
    ''' </summary>
    Dim snpCampoBoletim As DAORecordset
    ''' <summary>
    ''' Rows of TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL, opened by subCriaTabTempCadastroVariavel and
    ''' read by the formatter export and update routines; an empty set makes those routines skip
    ''' their work.
    ''' </summary>
    Dim snpCadastroVariavel As DAORecordset
    ''' <summary>
    ''' When True, sbbButtonBar_Limpa also clears the type code. Save and the field-number Leave
    ''' handler set it False so the next clear keeps the type and returns focus to the field number.
    ''' </summary>
    Dim locLimpaTipoCadastro As Int16
    ''' <summary>
    ''' True when AbreDynaset finds at least one row in VAR_TABELA&lt;type&gt;. With data present, a
    ''' saved field keeps its physical columns and its type, size and decimals are locked on screen.
    ''' </summary>
    Dim locExisteCadastro As Int16
    ''' <summary>
    ''' Set True when a stored definition is loaded for the field number and reset by
    ''' sbbButtonBar_Limpa; deletion drops physical columns only while it is True.
    ''' </summary>
    Dim locCampoVariavelExiste As Int16
    ''' <summary>
    ''' Whether column campo&lt;number&gt; currently exists in VAR_TABELA&lt;type&gt;, as reported
    ''' by ProcuraCampoTabela. Save clears it after dropping the column so funDefineCampoVariavel
    ''' adds the column again.
    ''' </summary>
    Dim locCampoVariavelXExiste As Int16
    ''' <summary>
    ''' Same as the previous flag, for VAR_TABELAPADRAO&lt;type&gt;.
    ''' </summary>
    Dim locCampoVariavelPadraoXExiste As Int16

    Dim locINC As String = ""
    ''' <summary>
    ''' DROP COLUMN statements for the two physical tables, built before the transaction and run
    ''' only when the matching column exists.
    ''' </summary>
    Dim locEXC As String = ""
    Dim locEXCCP As String = ""
    ''' <summary>
    ''' Names shared by save, delete and funDefineCampoVariavel: VAR_TABELA&lt;type&gt;,
    ''' VAR_TABELAPADRAO&lt;type&gt; and campo&lt;field number&gt;. For example, type 12 and field 7
    ''' give VAR_TABELA12 and campo7.
    ''' </summary>
    Dim locnmTabela As String = ""
    Dim locnmTabelaCP As String = ""
    Dim locnmCampo As String = ""

    ''' <summary>
    ''' Size, decimals and type are captured here when their controls are entered. The Leave
    ''' handlers then rebuild the min and max masks only when the value really changed.
    ''' </summary>
    Dim locTamanhoAnterior

    Dim locDecimaisAnterior

    Dim locTipoAnterior

    Dim dynVariavelX As DAORecordset
    Dim dynCadastroPadraoX As DAORecordset
    ''' <summary>
    ''' True when the field number already has a row in Var_CampoBoletim. In save it decides between
    ''' alteration and inclusion, both for the log and for the formatter tables.
    ''' </summary>
    Dim locRegistroExiste As Int16

    ''' <summary>
    ''' Set by AbreDynaset after its lock probe succeeds. Every caller checks it first, so the probe
    ''' runs only while it is still False.
    ''' </summary>
    Dim locDynasetAberto As Int16

    ''' <summary>
    ''' Snapshot of the form values exactly as they are written to Var_CampoBoletim and
    ''' Var_LogCampoBoletim, filled by funAtualizaVariaveisCampoBol. The log compares these strings
    ''' with its last row to decide whether anything changed.
    ''' </summary>
    Dim locCBnrSequenciaBoletim As String = ""
    Dim locCBcdCampoFixo As String = ""
    Dim locCBdsLabelTela As String = ""
    Dim locCBtpCampo As String = ""
    Dim locCBvlTamanhoCampo As String = ""
    Dim locCBvlDecimaisCampo As String = ""
    Dim locCBidObrigatorio As String = ""
    Dim locCBidConsistencia As String = ""
    Dim locCBidLog As String = ""
    Dim locCBvlMinimo As String = ""
    Dim locCBvlMaximo As String = ""
    Dim locCBnrFicha As String = ""
    Dim locCBdsMsgRodape As String = ""
    Dim locCBnmTabelaFixa As String = ""
    Dim locCBdsIdentificacaoCampo As String = ""

    ''' <summary>
    ''' Reset to the qualquer member on Leave of the type code, then set to the type's IdTipoTabela
    ''' when the type is found.
    ''' </summary>
    Dim locTipoCadastro As enuTipoCadastro

    ''' <summary>
    ''' Returns True when FD_FORMATADOCUMENTOCAMPOQUERY has a row for the current field number under
    ''' the query whose number is the type's CdFormaDocto; delete refuses to proceed in that case. A
    ''' failed query or an empty result leaves the result False.
    ''' </summary>
    Private Function funConsisteFD_FORMATADOCUMENTOCAMPOQUERY(parCdTipoCadastro As String) As Boolean
        Dim snpVariavel As DAORecordset
        ' The DATABASE entry of the company connection string qualifies VAR_TIPOSDECADASTRO,
        ' because this query runs on the other connection, glbDatabase.
        Dim obDatabase As String = supRetornaParametro(glbDatabaseEmpresaODBC.Connect, "DATABASE", "")
        Dim lstrSQL As String = "          SELECT * FROM FD_FORMATADOCUMENTOCAMPOQUERY"
        funConsisteFD_FORMATADOCUMENTOCAMPOQUERY = False

        lstrSQL = lstrSQL & " WHERE nrQuery = (SELECT CdFormaDocto from " & obDatabase & ".DBO.VAR_TIPOSDECADASTRO WHERE cdTipoCadastro = " & parCdTipoCadastro & ")"
        lstrSQL = lstrSQL & " AND nrCampo = " & msknrCampoBoletim.Text
        ' The empty Then branch leaves the result False when the query cannot be opened.
        If Not supCreateRecordset(lstrSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpVariavel) Then
        Else
            If Not snpVariavel.EOF Then
                funConsisteFD_FORMATADOCUMENTOCAMPOQUERY = True
                snpVariavel.Close()
            Else
                snpVariavel.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Probes VAR_TABELA&lt;type&gt; and VAR_TABELAPADRAO&lt;type&gt; before any editing. It raises
    ''' error 3261 when supVerificaBloqueioTabela reports a lock, and raises the library's error
    ''' number when a select fails. The callers' handlers show the table-in-use message for 3261 and
    ''' 3262.
    ''' </summary>
    Private Sub AbreDynaset()
        If supVerificaBloqueioTabela("VAR_TABELA" & mskcdtipocadastro.Text) Then
            Err().Number = 3261
            Err().Raise(Err().Number, Nothing, Nothing, Nothing, Nothing)
        End If
        ' Selecting one row with the TABLOCKX hint both checks that the table can be locked
        ' exclusively and tells whether it already holds data.
        SULibrary.glbSQL = "SELECT TOP 1 * FROM VAR_TABELA" & mskcdtipocadastro.Text
        SULibrary.glbSQL = SULibrary.glbSQL & " WITH(TABLOCKX)"
        glbErro = SULibrary.supCreateRecordset(SULibrary.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, SULibrary.glbPlataforma)
        If glbErro > 0 Then
            Err().Number = glbErro
            Err().Raise(Err().Number, Nothing, Nothing, Nothing, Nothing)
        End If
        ' Any row sets locExisteCadastro, which later keeps existing columns and locks type, size
        ' and decimals.
        locExisteCadastro = If(glbSnapShot.RecordCount > 0, True, False)
        glbSnapShot.Close()

        If supVerificaBloqueioTabela("VAR_TABELAPADRAO" & mskcdtipocadastro.Text) Then
            Err().Number = 3261
            Err().Raise(Err().Number, Nothing, Nothing, Nothing, Nothing)
        End If
        ' The standard-values table is only probed for the lock; its row count is not used.
        SULibrary.glbSQL = "SELECT TOP 1 * FROM VAR_TABELAPADRAO" & mskcdtipocadastro.Text
        SULibrary.glbSQL = SULibrary.glbSQL & " WITH(TABLOCKX)"
        glbErro = SULibrary.supCreateRecordset(SULibrary.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, SULibrary.glbPlataforma)
        If glbErro > 0 Then
            Err().Number = glbErro
            Err().Raise(Err().Number, Nothing, Nothing, Nothing, Nothing)
        End If
        glbSnapShot.Close()

        ' The type code is frozen from here on, since the probes and all later table names depend
        ' on it.
        mskcdtipocadastro.Enabled = False

        locDynasetAberto = True
    End Sub

    ''' <summary>
    ''' True when FD_FORMATAQUERY already has this query number; subAtualizaFD_FORMATAQUERY uses it
    ''' to choose between update and insert.
    ''' </summary>
    Private Function funBuscaFD_FORMATAQUERY(parCdTipoCadastro As Integer) As Boolean
        Dim lstrSQL As String = "          SELECT * FROM FD_FORMATAQUERY"
        funBuscaFD_FORMATAQUERY = False
        Dim snpVariavel As DAORecordset
        If Not supCreateRecordset(lstrSQL & " WHERE NrQuery = " & CStr(parCdTipoCadastro), 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpVariavel) Then
        Else
            If Not snpVariavel.EOF Then
                funBuscaFD_FORMATAQUERY = True
            End If
            snpVariavel.Close()
        End If
    End Function

    ''' <summary>
    ''' Builds TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL with the row for the given type and field,
    ''' taken only from types whose IdTipoTabela is 1 or 2, and opens it into snpCadastroVariavel.
    ''' The CASE turns the letters N, A and D into the numeric codes later copied into
    ''' FD_FORMATACAMPOQUERY.TpCampo; any other letter gives NULL. The caller must then run the
    ''' export or update routine and afterwards subDeletaTabTempCadastroVariavel.
    ''' </summary>
    Private Sub subCriaTabTempCadastroVariavel(parCdTipoCadastro As Integer, parNrCampoBoletim As Int16)
        supBeginTrans()
        ' A non-zero AuditaBaseDados result for the temporary table name leads to dropping the
        ' table first, which commits, and to starting a new transaction, so SELECT INTO can create
        ' the table again.
        If AuditaBaseDados("GP", "TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL", "", "", 0) <> 0 Then
            subDeletaTabTempCadastroVariavel()
            supBeginTrans()
        End If

        If Not supCreateRecordset("          SELECT VT.CdFormaDocto," &
                              "     VT.DsTipoCadastro," &
                              "     VC.NmTabela," &
                              "     VC.NrCampoBoletim," &
                              "     VC.DsIdentificacaoCampo," &
                              "     VC.DsLabelTela," &
                              "     ( CASE VC.TpCampo" &
                              "           WHEN 'N' THEN 7" &
                              "           WHEN 'A' THEN 10" &
                              "           WHEN 'D' THEN 8" &
                              "     END ) AS TpCampo" &
                              " INTO TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL" &
                              " FROM VAR_TIPOSDECADASTRO VT" &
                              "     INNER JOIN VAR_CAMPOBOLETIM VC" &
                              "           ON VT.cdTipoCadastro = VC.cdTipoCadastro" &
                              " WHERE  VT.Idtipotabela IN ( 1, 2 )" &
                              " AND VC.cdTipoCadastro = " & parCdTipoCadastro &
                              " AND VC.nrCampoBoletim = " & parNrCampoBoletim,
                              0, glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            subTrataErro()
            Exit Sub
        End If

        ' Committed before the formatter statements, which read the table through the other
        ' connection by its database-qualified name.
        supCommitTrans()

        ' The transaction opened here is not committed in this method;
        ' subDeletaTabTempCadastroVariavel commits after dropping the table.
        supBeginTrans()
        If Not supCreateRecordset("SELECT * FROM TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL", 0, glbDataBaseEmpresa,
                           glbDatabaseEmpresaODBC, 2, glbPlataforma, snpCadastroVariavel) Then
            subTrataErro()
        End If
    End Sub

    ''' <summary>
    ''' Asks supVerificaErro how to handle the current error: result 1 resumes, result 2 clears the
    ''' form, and any other result does nothing.
    ''' </summary>
    Private Sub subTrataErro()
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2 : supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' Drops the temporary export table and commits the open transaction only when the drop
    ''' succeeds; on failure nothing is committed or rolled back here.
    ''' </summary>
    Private Sub subDeletaTabTempCadastroVariavel()
        If Not supCreateRecordset("DROP TABLE TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL", 0, glbDataBaseEmpresa,
                           glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        Else
            supCommitTrans()
        End If
    End Sub

    ''' <summary>
    ''' Removes the document formatter entries tied to the current type: the FD_FORMATAQUERY row,
    ''' all FD_FORMATADOCUMENTOQUERY rows of its query, and the FD_FORMATACAMPOQUERY row of the
    ''' current field. Each delete finds the query through a subquery on CdFormaDocto in the company
    ''' database and is logged. It runs inside the transaction of sbbButtonBar_Exclui: a failed
    ''' delete rolls back and clears the form, while a failed log entry rolls back but the remaining
    ''' deletes still run.
    ''' </summary>
    Private Sub subExcluiDadosFormatador()
        Dim obDatabase As String = supRetornaParametro(glbDatabaseEmpresaODBC.Connect, "DATABASE", "")
        Dim snpVariavel As DAORecordset

        ' CdFormaDocto is read here for the log texts; if this select fails, none of the deletes
        ' run.
        If Not supCreateRecordset("SELECT CdFormaDocto from VAR_TIPOSDECADASTRO WHERE cdTipoCadastro = " & mskcdtipocadastro.Text, 0,
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpVariavel) Then
        Else

            If Not supCreateRecordset("DELETE FROM FD_FORMATAQUERY WHERE NrQuery = (SELECT CdFormaDocto from " & obDatabase & ".DBO.VAR_TIPOSDECADASTRO WHERE cdTipoCadastro = " & mskcdtipocadastro.Text & ")", 0,
                          glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            Else
                If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC FD_FORMATAQUERY-NrQuery: " & snpVariavel("CdFormaDocto").Value) Then supRollback()
            End If

            If Not supCreateRecordset("          DELETE FROM FD_FORMATACAMPOQUERY" &
                                   " WHERE NrQuery = (SELECT CdFormaDocto from " & obDatabase & ".DBO.VAR_TIPOSDECADASTRO" &
                                   " WHERE cdTipoCadastro = " & mskcdtipocadastro.Text & ")" &
                                   " AND NrCampo = " & msknrCampoBoletim.Text, 0,
                          glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            Else
                If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC FD_FORMATACAMPOQUERY-NrQuery: " & snpVariavel("CdFormaDocto").Value & " - " &
                "NrCampo = " & msknrCampoBoletim.Text) Then supRollback()
            End If

            If Not supCreateRecordset("DELETE FROM FD_FORMATADOCUMENTOQUERY" &
                                   " WHERE nrQuery = (SELECT CdFormaDocto from " & obDatabase & ".DBO.VAR_TIPOSDECADASTRO" &
                                   " WHERE cdTipoCadastro = " & mskcdtipocadastro.Text & ")", 0,
                          glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            Else
                If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC FD_FORMATADOCUMENTOQUERY-NrQuery: " & snpVariavel("CdFormaDocto").Value) Then supRollback()
            End If
            snpVariavel.Close()
        End If
    End Sub

    ''' <summary>
    ''' Choosing the first listed ficha forces the mandatory and log boxes on; save applies the same
    ''' rule again.
    ''' </summary>
    Public Sub cbonmFicha_Leave()
        Try
            If Not supValidaCampo(cbonmFicha) Then Exit Sub
            If Not supCampoPreenchido(cbonmFicha) Then Exit Sub

            If cbonmFicha.ListIndex = 0 Then
                chkidObrigatorio.Value = 1
                chkidLog.Value = 1
            End If

        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Remembers the type before editing, so cbotpCampo_Leave rebuilds the min and max masks only
    ''' when the type actually changed.
    ''' </summary>
    Public Sub cbotpCampo_Enter()
        Try
            locTipoAnterior = cbotpCampo.Text
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Rechecks size and decimals when the type is numeric and rebuilds the min and max masks when
    ''' the type changed. It ends by letting subProtegeCampos enable or lock the controls for the
    ''' chosen type; the error paths also call it before returning focus to the size field.
    ''' </summary>
    Public Sub cbotpCampo_Leave()

        Try

            If Not supValidaCampo(cbotpCampo) Then Exit Sub
            If Not supCampoPreenchido(cbotpCampo) Then Exit Sub

            ' ListIndex 2 is Numérico in the list filled by Form_Load; while no size has been
            ' typed the checks are skipped.
            If cbotpCampo.ListIndex = 2 And mskvlTamanhoCampo.Text <> "" Then

                ' Numeric columns allow at most 15 characters, the width of the default min and
                ' max masks.
                If If(mskvlTamanhoCampo.Text = "", 0, mskvlTamanhoCampo.Text) > 15 Then
                    supSMsgBox("Para campo numérico o tamanho máximo permitido é " &
                                                   "15.", vbExclamation)
                    supVoltaCampo(mskvlTamanhoCampo)
                    subProtegeCampos(cbotpCampo.ListIndex)
                    Exit Sub
                ElseIf CShort(cbovlDecimaisCampo.Text) > 0 AndAlso CShort(mskvlTamanhoCampo.Text) <=
                (CShort(cbovlDecimaisCampo.Text) + 1) Then
                    ' Size must exceed decimals plus one for the comma. Size 3 with 2 decimals is
                    ' rejected (3 <= 3); size 10 with 2 decimals passes.
                    supSMsgBox("Tamanho do campo deve ser maior " &
                            "que o número de decimais + 1" &
                            " (referente a vírgula).", vbExclamation)
                    supVoltaCampo(mskvlTamanhoCampo)
                    subProtegeCampos(cbotpCampo.ListIndex)
                    Exit Sub
                Else
                    If cbotpCampo.Text <> locTipoAnterior Then
                        If CShort(cbovlDecimaisCampo.Text) > 0 Then
                            ' With decimals, the Tag holds N, the integer digit count and the
                            ' decimals, and the maximum becomes all nines. Size 10 with 2 decimals
                            ' gives Tag N 7,2, a 10-character mask and maximum 9999999,99.
                            mskvlMinimo.Tag = "N" & " " & CStr(CDbl(mskvlTamanhoCampo.Text) -
                            (CShort(cbovlDecimaisCampo.Text) + 1)) & "," & CShort(cbovlDecimaisCampo.Text)

                            mskvlMinimo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                            mskvlMinimo.Text = "0"
                            mskvlMaximo.Tag = "N" & " " & CStr(CDbl(mskvlTamanhoCampo.Text) -
                            (CShort(cbovlDecimaisCampo.Text) + 1)) & "," & CShort(cbovlDecimaisCampo.Text)

                            mskvlMaximo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                            mskvlMaximo.Text = VB6Methods.String6(mskvlTamanhoCampo.Text - (1 + CShort(cbovlDecimaisCampo.Text)), "9") & "," & VB6Methods.String6(CShort(cbovlDecimaisCampo.Text), "9")
                        Else
                            ' Without decimals the Tag is empty and the maximum is size nines, so
                            ' size 5 gives 99999; the minimum starts at 0.
                            mskvlMinimo.Tag = ""
                            mskvlMinimo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                            mskvlMinimo.Text = "0"
                            mskvlMaximo.Tag = ""
                            mskvlMaximo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                            mskvlMaximo.Text = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "9")

                        End If
                    End If
                End If
            End If
            subProtegeCampos(cbotpCampo.ListIndex)
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Remembers the decimals for change detection in cbovlDecimaisCampo_Leave.
    ''' </summary>
    Public Sub cbovlDecimaisCampo_Enter()
        Try
            locDecimaisAnterior = cbovlDecimaisCampo.Text
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Enforces the same size-versus-decimals rule as the size and type handlers, returning focus
    ''' to the decimals list on failure. It rebuilds the min and max masks only when the decimals
    ''' differ from the value captured on Enter.
    ''' </summary>
    Public Sub cbovlDecimaisCampo_Leave()
        Try
            If Not supValidaCampo(cbovlDecimaisCampo) Then Exit Sub
            If CShort(cbovlDecimaisCampo.Text) > 0 AndAlso CShort(mskvlTamanhoCampo.Text) <=
             (CShort(cbovlDecimaisCampo.Text) + 1) Then
                supSMsgBox("Tamanho do campo deve ser maior " &
                    "que o número de decimais + 1" &
                    " (referente a vírgula).", vbExclamation)
                supVoltaCampo(cbovlDecimaisCampo)
                Exit Sub
            Else
                ' Leaving the list unchanged keeps any min and max values already typed.
                If cbovlDecimaisCampo.Text <> locDecimaisAnterior Then
                    If CShort(cbovlDecimaisCampo.Text) > 0 Then
                        mskvlMinimo.Tag = "N" & " " & CStr(CDbl(mskvlTamanhoCampo.Text) -
                            (CShort(cbovlDecimaisCampo.Text) + 1)) & "," & CShort(cbovlDecimaisCampo.Text)

                        mskvlMinimo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")

                        mskvlMinimo.Text = "0"

                        mskvlMaximo.Tag = "N" & " " & CStr(CDbl(mskvlTamanhoCampo.Text) -
                            (CShort(cbovlDecimaisCampo.Text) + 1)) & "," & CShort(cbovlDecimaisCampo.Text)

                        mskvlMaximo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")

                        mskvlMaximo.Text = VB6Methods.String6(mskvlTamanhoCampo.Text - (1 + CShort(cbovlDecimaisCampo.Text)), "9") &
                            "," & VB6Methods.String6(CShort(cbovlDecimaisCampo.Text), "9")
                    Else
                        mskvlMinimo.Tag = ""
                        mskvlMinimo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                        mskvlMinimo.Text = "0"
                        mskvlMaximo.Tag = ""
                        mskvlMaximo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                        mskvlMaximo.Text = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "9")

                    End If
                End If
            End If
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Enter (key code 13) toggles the box; the log and mandatory boxes below use the same rule.
    ''' </summary>
    Public Sub chkidConsistencia_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16)
        Try
            If KeyCode = 13 Then
                chkidConsistencia.Value = If(chkidConsistencia.Value = 1, 0, 1)
            End If
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    Public Sub chkidLog_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16)
        Try
            If KeyCode = 13 Then
                chkidLog.Value = If(chkidLog.Value = 1, 0, 1)
            End If
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    Public Sub chkidObrigatorio_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16)
        Try
            If KeyCode = 13 Then
                chkidObrigatorio.Value = If(chkidObrigatorio.Value = 1, 0, 1)
            End If
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the field lookup for the current type. A choice arrives in glbItemSelect; it is copied
    ''' into the field and reset to Null so a later lookup starts empty. A TAB then moves focus out
    ''' of the field, so its Leave handler loads the definition.
    ''' </summary>
    Public Sub msknrCampoBoletim_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            ConsultaCampoBoletim(mskcdtipocadastro.Text, True)
            supVoltaCampo(msknrCampoBoletim)
            If glbItemSelect <> "" Then
                msknrCampoBoletim.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup pattern for the type code, through ConsultaTipoCadastroUsuario.
    ''' </summary>
    Public Sub mskcdtipocadastro_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            ConsultaTipoCadastroUsuario()
            supVoltaCampo(mskcdtipocadastro)
            If glbItemSelect <> "" Then

                mskcdtipocadastro.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current field definition with its user and table links, its physical columns and
    ''' its formatter entries, all in one transaction. It refuses when the field is the type's only
    ''' one or when a formatter document uses it, asks for two confirmations, then checks
    ''' authorization and table locks and logs the deletion before deleting. Errors before the
    ''' confirmations go to Trata_Erro, which only shows the message; after them TrataERRODaRotina
    ''' treats 3261 and 3262 as a table in use by another user.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo Trata_Erro

        Dim locUser As String = ""
        Dim locUserCorr As String = ""

        ' Counts all fields of the type; the result is read from glbSnapShot, and a count of 1
        ' means the field being deleted is the last one, which is refused.
        glbSQL = "SELECT count(*) as total FROM Var_CampoBoletim where cdTipoCadastro = " &
                            mskcdtipocadastro.Text

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            If glbSnapShot("Total").Value = 1 Then
                supSMsgBox("Não é possível excluir o único campo da tabela! ", vbExclamation)
                glbSnapShot.Close()
                Exit Sub
            End If
        Else
            ' An empty result also ends the deletion without a message.
            glbSnapShot.Close()
            Exit Sub
        End If

        glbSnapShot.Close()

        ' Fields referenced by formatter documents cannot be deleted.
        If funConsisteFD_FORMATADOCUMENTOCAMPOQUERY(mskcdtipocadastro.Text) Then
            supSMsgBox("Tabela e Campo em uso nos documentos do formatador de documentos.", vbExclamation)
            Exit Sub
        End If

        If supConfirmaExclusao() Then

            ' Second, stronger confirmation because dropping the columns loses the stored data;
            ' the default button is No.
            If supFMsgBox("Atenção!!! Todos os dados contidos neste campo serão perdidos. Confirma a exclusão?", vbCritical + vbYesNo + vbDefaultButton2, 0) = MsgBoxResult.No Then
                Exit Sub
            End If

            On Error GoTo TrataERRODaRotina

            locnmTabela = "VAR_TABELA" & mskcdtipocadastro.Text
            locnmTabelaCP = "VAR_TABELAPadrao" & mskcdtipocadastro.Text
            locnmCampo = "campo" & msknrCampoBoletim.Text

            ' Statements and names are prepared before the transaction so the column checks below
            ' can use them.
            locEXC = "ALTER TABLE " & locnmTabela & " DROP COLUMN " & locnmCampo

            locEXCCP = "ALTER TABLE " & locnmTabelaCP & " DROP COLUMN " & locnmCampo

            locUser = "DELETE From Var_UsuarioCampo WHERE "
            locUser = locUser & "Var_UsuarioCampo.cdTipoCadastro = " & mskcdtipocadastro.Text
            locUser = locUser & " and Var_UsuarioCampo.nrCampoBoletim = " & msknrCampoBoletim.Text

            locUserCorr = "DELETE From Var_TabelaDeCampo WHERE "
            locUserCorr = locUserCorr & "Var_TabelaDeCampo.cdTipoCadastro = " & mskcdtipocadastro.Text
            locUserCorr = locUserCorr & " and Var_TabelaDeCampo.nrCampoBoletim = " & msknrCampoBoletim.Text


            ' Column existence is checked before the transaction; only columns found here are
            ' dropped below.
            locCampoVariavelXExiste = ProcuraCampoTabela(locnmTabela, locnmCampo)
            locCampoVariavelPadraoXExiste = ProcuraCampoTabela(locnmTabelaCP, locnmCampo)

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            supBeginTrans()

            ' Each table is checked for a lock and then locked, in the same order as in save; any
            ' failure rolls back and clears the form.
            If supVerificaBloqueioTabela("VAR_TABELA" & mskcdtipocadastro.Text) Then
                supSMsgBox("Tabela " & mskcdtipocadastro.Text & " está sendo acessada " &
                                        "por outro usuário. Alteração não permitida.", 48)
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            End If

            If Not supBloqueiaTabela(glbDatabaseEmpresaODBC, "VAR_TABELA" & mskcdtipocadastro.Text,
                                     glbPlataforma) Then
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            End If

            If supVerificaBloqueioTabela("VAR_TABELAPADRAO" & mskcdtipocadastro.Text) Then
                supSMsgBox("Tabela " & mskcdtipocadastro.Text & " está sendo acessada " &
                                        "por outro usuário. Alteração não permitida.", 48)
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            End If

            If Not supBloqueiaTabela(glbDatabaseEmpresaODBC, "VAR_TABELAPADRAO" & mskcdtipocadastro.Text,
                                     glbPlataforma) Then
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            End If

            ' The log entry is written before the row disappears, using the values loaded in
            ' msknrCampoBoletim_Leave; code E always produces a new log row.
            If Not funAtualizaLogCampoBoletim("E") Then
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            End If

            glbSQL = "DELETE FROM Var_CampoBoletim WHERE cdTipoCadastro=" & mskcdtipocadastro.Text
            glbSQL = glbSQL & " AND nrCampoBoletim = " & msknrCampoBoletim.Text

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                         glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            End If

            If Not supCreateRecordset(locUser, 0, glbDataBaseEmpresa,
                                         glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            End If


            If Not supCreateRecordset(locUserCorr, 0, glbDataBaseEmpresa,
                                                         glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            End If

            ' Columns are dropped only for a definition that was loaded from the database, and
            ' only those found to exist. After a rollback, the current error is raised again so
            ' TrataERRODaRotina handles it.
            If locCampoVariavelExiste = True Then
                If locCampoVariavelXExiste Then

                    If Not supCreateRecordset(locEXC, 128, glbDataBaseEmpresa,
                                         glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        supRollback()
                        Err.Raise(Err.Number)
                        Exit Sub
                    End If
                End If
                If locCampoVariavelPadraoXExiste Then

                    If Not supCreateRecordset(locEXCCP, 128, glbDataBaseEmpresa,
                                         glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        supRollback()
                        Err.Raise(Err.Number)
                        Exit Sub
                    End If
                End If
            End If
            DeletaFiltroResultado(0, 0, "Var_CampoBoletim", mskcdtipocadastro.Text)

            ' Formatter entries are removed inside the same transaction, before the commit.
            subExcluiDadosFormatador()

            supCommitTrans()

            supLimpaForm(Form)
        End If

        Exit Sub

' Lock errors show the in-use message and clear the form. Otherwise supVerificaErro result 1
' retries the failing statement, 2 clears the form, and anything else just exits.
TrataERRODaRotina:
        If Err.Number = 3261 Or Err.Number = 3262 Then
            supSMsgBox("Tabela  " & mskcdtipocadastro.Text & " está sendo acessada " &
                       "por outro usuário. Alteração não permitida.", 48)
            supLimpaForm(Form)
            Exit Sub
        End If

        Select Case supVerificaErro(Err())
            Case 1 : Resume
            Case 2
            Case Else : Exit Sub
        End Select
        supLimpaForm(Form)

        Exit Sub

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Sub

    ''' <summary>
    ''' Saves the definition on screen. It validates the input, captures it with
    ''' funAtualizaVariaveisCampoBol and locks both physical tables. In one transaction it then
    ''' replaces the Var_CampoBoletim row, logs the change, drops or adds physical columns and
    ''' records the user in Var_UsuarioCampo. After the commit it copies the field into the
    ''' formatter tables through the temporary export table, then clears the form while keeping the
    ''' type code.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim dynTabelaBaseX As DAORecordset

        ' Setting the handler and then On Error GoTo 0 leaves the validation steps without a
        ' handler; handling is switched on again before the database work.
        On Error GoTo TrataERRODaRotina
        On Error GoTo 0

        If Not supCampoPreenchido(txtdsLabelTela) Then Exit Sub
        If Not supCampoPreenchido(cbotpCampo) Then Exit Sub
        If Not supCampoPreenchido(mskvlTamanhoCampo) Then Exit Sub

        If Not supCampoPreenchido(cbonmFicha) Then Exit Sub

        ' Numeric fields over 15 characters are rejected; the numeric controls are re-enabled and
        ' consistency checked so the size can be corrected.
        If cbotpCampo.ListIndex = 2 Then

            If Val(mskvlTamanhoCampo.Text) > 15 Then
                supSMsgBox("Para campo numérico o tamanho máximo permitido é " &
                                               "15.", vbExclamation)
                cbotpCampo.Enabled = True
                mskvlTamanhoCampo.Enabled = True
                cbovlDecimaisCampo.Enabled = True
                chkidConsistencia.Enabled = True
                chkidConsistencia.Value = 1
                supVoltaCampo(mskvlTamanhoCampo)
                Exit Sub
            End If
        End If

        ' Minimum above maximum is rejected, compared as numbers.
        If CDbl(mskvlMinimo.Text) > CDbl(mskvlMaximo.Text) Then
            supSMsgBox("Valor mínimo deve ser menor ou " &
                      "igual ao máximo.", vbExclamation)
            supVoltaCampo(mskvlMinimo)
            Exit Sub
        End If

        If cbotpCampo.ListIndex = 2 Then
            If CShort(cbovlDecimaisCampo.Text) > 0 Then
                If CShort(mskvlTamanhoCampo.Text) <= (CShort(cbovlDecimaisCampo.Text) + 1) Then
                    supSMsgBox("Tamanho do campo deve ser maior " &
                                "que o número de decimais + 1" &
                                " (referente a vírgula).", vbExclamation)
                    supVoltaCampo(mskvlTamanhoCampo)
                    Exit Sub
                End If
            End If

            ' The integer part may use size minus decimals minus one for the comma, with no comma
            ' when decimals is 0. Size 10 with 2 decimals allows 7 digits, so a minimum of
            ' 12345678 is rejected.
            If VB6Methods.Len6(Int(mskvlMinimo.Text)) >
                (CShort(mskvlTamanhoCampo.Text) - (CShort(cbovlDecimaisCampo.Text) +
                If(cbovlDecimaisCampo.Text = "0", 0, 1))) Then
                supSMsgBox("Valor mínimo permitido maior que o tamanho do campo.", vbExclamation)
                mskvlMinimo.Clear()
                supVoltaCampo(mskvlMinimo)
                Exit Sub
            End If

            If VB6Methods.Len6(Int(mskvlMaximo.Text)) >
                (CShort(mskvlTamanhoCampo.Text) - (CShort(cbovlDecimaisCampo.Text) +
                If(cbovlDecimaisCampo.Text = "0", 0, 1))) Then
                supSMsgBox("Valor máximo permitido maior que o tamanho do campo.", vbExclamation)
                mskvlMaximo.Clear()
                supVoltaCampo(mskvlMaximo)
                Exit Sub
            End If

            ' Decimal places are the text length minus the integer digits minus the comma. A
            ' seven-character value with a three-digit integer part has 3 places and is rejected
            ' when decimals is 2.
            If VB6Methods.Len6(mskvlMinimo.Text) - (VB6Methods.Len6(Int(mskvlMinimo.Text)) + 1) >
                CShort(cbovlDecimaisCampo.Text) Then
                supSMsgBox("Valor mínimo permitido possui casas decimais além do limite.", vbExclamation)
                mskvlMinimo.Clear()
                supVoltaCampo(mskvlMinimo)
                Exit Sub
            End If

            If VB6Methods.Len6(mskvlMaximo.Text) - (VB6Methods.Len6(Int(mskvlMaximo.Text)) + 1) >
                CShort(cbovlDecimaisCampo.Text) Then
                supSMsgBox("Valor máximo permitido possui casas decimais além do limite.", vbExclamation)
                mskvlMaximo.Clear()
                supVoltaCampo(mskvlMaximo)
                Exit Sub
            End If
        End If

        If cbonmFicha.ListIndex = 0 Then
            ' Counts the other fields of the type with nrFicha 1. Five or more refuse the save, so
            ' at most five fields carry nrFicha 1, counting this one.
            If TotalDeCampoChave() > 4 Then
                supSMsgBox("Número de campos chaves excedido!", 48)
                supVoltaCampo(cbonmFicha)
                Exit Sub
            End If
        End If

        If cbonmFicha.ListIndex = 0 Then
            chkidObrigatorio.Value = 1
            chkidLog.Value = 1
        End If

        ' Names used by the column checks, the snapshot and funDefineCampoVariavel;
        ' funAtualizaVariaveisCampoBol must run after this because it copies locnmCampo.
        locnmTabela = "VAR_TABELA" & mskcdtipocadastro.Text
        locnmTabelaCP = "VAR_TABELAPADRAO" & mskcdtipocadastro.Text
        locnmCampo = "campo" & msknrCampoBoletim.Text

        ' Existence of the physical columns is read before the transaction and updated below as
        ' columns are dropped.
        locCampoVariavelXExiste = ProcuraCampoTabela(locnmTabela, locnmCampo)
        locCampoVariavelPadraoXExiste = ProcuraCampoTabela(locnmTabelaCP, locnmCampo)

        On Error GoTo TrataERRODaRotina
        If Not funAtualizaVariaveisCampoBol() Then
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        supBeginTrans()

        If supVerificaBloqueioTabela("VAR_TABELA" & mskcdtipocadastro.Text) Then
            supSMsgBox("Tabela " & mskcdtipocadastro.Text & " está sendo acessada " &
                                    "por outro usuário. Alteração não permitida.", 48)
            supRollback()
            supLimpaForm(Form)
            Exit Sub
        End If

        If Not supBloqueiaTabela(glbDatabaseEmpresaODBC, "VAR_TABELA" & mskcdtipocadastro.Text, glbPlataforma) Then
            supRollback()
            supLimpaForm(Form)
            Exit Sub
        End If

        If supVerificaBloqueioTabela("VAR_TABELAPADRAO" & mskcdtipocadastro.Text) Then
            supSMsgBox("Tabela " & mskcdtipocadastro.Text & " está sendo acessada " &
                                    "por outro usuário. Alteração não permitida.", 48)
            supRollback()
            supLimpaForm(Form)
            Exit Sub
        End If

        If Not supBloqueiaTabela(glbDatabaseEmpresaODBC, "VAR_TABELAPADRAO" & mskcdtipocadastro.Text, glbPlataforma) Then
            supRollback()
            supLimpaForm(Form)
            Exit Sub
        End If

        ' Whether the definition already exists decides the log type, the column handling and
        ' which formatter routine runs after the commit.
        glbSQL = "SELECT * FROM Var_CampoBoletim WHERE cdTipoCadastro=" & mskcdtipocadastro.Text
        glbSQL = glbSQL & " AND nrCampoBoletim=" & msknrCampoBoletim.Text

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            supRollback()
            supLimpaForm(Form)
            Exit Sub
        End If

        locRegistroExiste = False

        If Not glbSnapShot.EOF Then
            locRegistroExiste = True
            glbSnapShot.Close()
        End If

        ' The definition is saved by deleting any existing row and inserting a fresh one, so
        ' inclusion and alteration share one insert.
        glbSQL = "DELETE FROM Var_CampoBoletim WHERE cdTipoCadastro=" & mskcdtipocadastro.Text
        glbSQL = glbSQL & " AND nrCampoBoletim = " & msknrCampoBoletim.Text

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                     glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            supLimpaForm(Form)
            Exit Sub
        End If

        ' Logged as an alteration when the row existed and as an inclusion otherwise; the log
        ' returns True also when nothing changed.
        If Not funAtualizaLogCampoBoletim(If(locRegistroExiste, "A", "I")) Then
            supRollback()
            supLimpaForm(Form)
            Exit Sub
        End If

        ' Text values are wrapped in double quotes, with supDuplicaAspas doubling embedded quotes;
        ' min and max pass through supConverteNumeroFormatoAmericano before being written.
        glbSQL = "INSERT INTO Var_CampoBoletim ("
        glbSQL = glbSQL & "cdTipoCadastro, nrCampoBoletim, nrSequenciaBoletim, "
        glbSQL = glbSQL & "dsIdentificacaoCampo, "
        glbSQL = glbSQL & "nmTabela, dsLabelTela, "
        glbSQL = glbSQL & "tpCampo, vlTamanhoCampo, vlDecimaisCampo, "
        glbSQL = glbSQL & "idObrigatorio, idConsistencia, idLog, "
        glbSQL = glbSQL & "vlMinimo, vlMaximo, nrFicha, dsMsgRodape) "
        glbSQL = glbSQL & "VALUES ("

        glbSQL = glbSQL & mskcdtipocadastro.Text
        glbSQL = glbSQL & ", " & msknrCampoBoletim.Text
        glbSQL = glbSQL & ", " & locCBnrSequenciaBoletim
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBdsIdentificacaoCampo) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBnmTabelaFixa) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBdsLabelTela) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBtpCampo) & Chr(34)
        glbSQL = glbSQL & ", " & locCBvlTamanhoCampo
        glbSQL = glbSQL & ", " & locCBvlDecimaisCampo
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBidObrigatorio) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBidConsistencia) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBidLog) & Chr(34)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locCBvlMinimo)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locCBvlMaximo)
        glbSQL = glbSQL & ", " & locCBnrFicha
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBdsMsgRodape) & Chr(34)
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                     glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            supLimpaForm(Form)
            Exit Sub
        End If

        locEXC = "ALTER TABLE " & locnmTabela & " DROP COLUMN " & locnmCampo

        locEXCCP = "ALTER TABLE " & locnmTabelaCP & " DROP COLUMN " & locnmCampo

        ' Without stored data, or for a new definition, existing physical columns are dropped so
        ' they are recreated with the current type and size. Each flag is cleared after its drop
        ' so funDefineCampoVariavel adds the column back.
        If Not locExisteCadastro Or (locExisteCadastro And Not locRegistroExiste) Then
            If locCampoVariavelXExiste Then
                If Not supCreateRecordset(locEXC, 0, glbDataBaseEmpresa,
                                     glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    supLimpaForm(Form)
                    Exit Sub
                Else
                    locCampoVariavelXExiste = False
                End If
            End If

            If locCampoVariavelPadraoXExiste Then
                If Not supCreateRecordset(locEXCCP, 0, glbDataBaseEmpresa,
                                     glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    supLimpaForm(Form)
                    Exit Sub
                Else
                    locCampoVariavelPadraoXExiste = False
                End If
            End If

        End If

        ' An existing definition on an empty table gets its columns redefined. On a table with
        ' data only missing columns are added, and if both exist nothing changes. A new definition
        ' always goes through funDefineCampoVariavel.
        If locRegistroExiste Then

            If locExisteCadastro = False Then
                If Not funDefineCampoVariavel() Then
                    supRollback()
                    supLimpaForm(Form)
                    Exit Sub
                Else
                    GoTo GRAVADadosAuditoria
                End If

            ElseIf Not locCampoVariavelXExiste Or
                Not locCampoVariavelPadraoXExiste Then

                If Not funDefineCampoVariavel() Then
                    supRollback()
                    supLimpaForm(Form)
                    Exit Sub
                Else
                    GoTo GRAVADadosAuditoria
                End If
            Else
                GoTo GRAVADadosAuditoria
            End If
        Else

            If Not funDefineCampoVariavel() Then
                supRollback()
                supLimpaForm(Form)
                Exit Sub
            End If
        End If

' The user link is written with option 128 and its result is not checked, so a failure here does
' not undo the save.
GRAVADadosAuditoria:
        glbSQL = "INSERT INTO Var_UsuarioCampo ("
        glbSQL = glbSQL & "cdTipoCadastro, "
        glbSQL = glbSQL & "CdUsuario, "
        glbSQL = glbSQL & "nrCampoBoletim) "
        glbSQL = glbSQL & "VALUES ("

        glbSQL = glbSQL & mskcdtipocadastro.Text
        glbSQL = glbSQL & ", " & CStr(glbCdUsuario)
        glbSQL = glbSQL & ", " & msknrCampoBoletim.Text
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                     glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        DeletaFiltroResultado(0, 0, "Var_CampoBoletim", mskcdtipocadastro.Text)
        ' The commit closes the structural part; the formatter updates below run after it.
        supCommitTrans()

        ' The type's CdFormaDocto is the query number passed to the formatter routines.
        glbSQL = "SELECT * FROM Var_TiposDeCadastro WHERE cdTipoCadastro = " & mskcdtipocadastro.Text
        If Not supCreateRecordset(glbSQL, 0,
          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, dynTabelaBaseX) Then Exit Sub

        ' The temporary table must exist before either formatter routine, since both read
        ' snpCadastroVariavel.
        subCriaTabTempCadastroVariavel(mskcdtipocadastro.Text, msknrCampoBoletim.Text)

        ' New fields are exported into the formatter tables; existing ones only get their labels
        ' and descriptions updated.
        If Not locRegistroExiste Then
            subExportaDadosCadastroVariavel(dynTabelaBaseX("CdFormaDocto").Value, msknrCampoBoletim.Text)
        Else
            subAtualizaTabelaFD_FORMATACAMPOQUERY(dynTabelaBaseX("CdFormaDocto").Value)
        End If

        subDeletaTabTempCadastroVariavel()

        dynTabelaBaseX.Close()

        ' sbbButtonBar_Limpa reads this flag: while it is False the type code is kept. The flag is
        ' restored afterwards, and AbreDynaset runs if the tables have not been probed yet.
        locLimpaTipoCadastro = False
        supLimpaForm(Form)
        locLimpaTipoCadastro = True
        If Not locDynasetAberto Then
            AbreDynaset()
        End If

        Exit Sub

' Same handling as in deletion: lock errors show the in-use message. Otherwise supVerificaErro
' result 1 retries, 2 clears the form, and anything else exits.
TrataERRODaRotina:
        If Err.Number = 3261 Or Err.Number = 3262 Then
            supSMsgBox("Tabela " & mskcdtipocadastro.Text & " está sendo acessada " &
                                    "por outro usuário. Alteração não permitida.", 48)
            supLimpaForm(Form)
            Exit Sub

        End If
        Select Case supVerificaErro(Err())
            Case 1 : Resume
            Case 2
            Case Else : Exit Sub
        End Select
        supLimpaForm(Form)
    End Sub

    ''' <summary>
    ''' Updates the formatter entries of an existing field after a save. In FD_FORMATACAMPOQUERY it
    ''' sets the user label for the query numbered by the type code on screen and the current field.
    ''' In FD_FORMATAQUERY it sets the description and name for the query given as argument, taken
    ''' from the first temporary row. Nothing happens when the temporary table is empty; a failed
    ''' update rolls back and goes to subTrataErro.
    ''' </summary>
    Private Sub subAtualizaTabelaFD_FORMATACAMPOQUERY(parCdTipoCadastro As Integer)
        Try
            If Not snpCadastroVariavel.EOF Then

                If Not supCreateRecordset("          UPDATE FD_FORMATACAMPOQUERY SET DsCampoUsuario = " &
                                       Chr(34) & supDuplicaAspas(locCBdsLabelTela) & Chr(34) &
                                       " WHERE nrQuery = " & mskcdtipocadastro.Text &
                                       " AND nrCampo = " & msknrCampoBoletim.Text, 0,
                                  glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                    supRollback()
                    subTrataErro()
                    Exit Sub
                Else
                    supLogAtualizacao(sbbButtonBar.Menu, "ALT FD_FORMATACAMPOQUERY-nrQuery:" & mskcdtipocadastro.Text)
                End If

                If Not supCreateRecordset("          UPDATE FD_FORMATAQUERY" &
                                       " SET NrQuery = " & CStr(parCdTipoCadastro) &
                                       ",DsQueryUsuario = " & Chr(34) & supDuplicaAspas(CStr(snpCadastroVariavel("dsTipoCadastro").Value)) & Chr(34) &
                                       ",NmQuery = " & Chr(34) & supDuplicaAspas(CStr(snpCadastroVariavel("nmTabela").Value)) & Chr(34) &
                                       " WHERE NrQuery = " & CStr(parCdTipoCadastro), 0,
                                  glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                    supRollback()
                    subTrataErro()
                    Exit Sub
                Else
                    supLogAtualizacao(sbbButtonBar.Menu, "ALT - FD_FORMATAQUERY - NrQuery = " & CStr(parCdTipoCadastro))
                End If

            End If
        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Exports a newly saved field to the formatter. It copies the temporary row into
    ''' FD_FORMATACAMPOQUERY and inserts or updates the FD_FORMATAQUERY header. When the query has
    ''' no document links yet, it links the query to every document already in
    ''' FD_FORMATADOCUMENTOQUERY. The temporary table is addressed through the company database name
    ''' because these statements run on the other connection.
    ''' </summary>
    Private Sub subExportaDadosCadastroVariavel(parCdTipoCadastro As Integer, parNrCampoBoletim As Int16)
        Dim snpTabelaBase As DAORecordset
        Dim snpVariavel As DAORecordset
        Dim lstrSQL As String = "          INSERT INTO FD_FORMATACAMPOQUERY"

        Dim obDatabase As String = supRetornaParametro(glbDatabaseEmpresaODBC.Connect, "DATABASE", "")

        If Not supCreateRecordset(lstrSQL &
                                  "             (NrQuery," &
                                  "             NrCampo," &
                                  "             NmCampo," &
                                  "             DsCampoUsuario," &
                                  "             TpCampo)" &
                                  " SELECT CdFormaDocto," &
                                  "       NrCampoBoletim," &
                                  "       DsIdentificacaoCampo," &
                                  "       DsLabelTela," &
                                  "       tpCampo" &
                                  " FROM " & obDatabase & ".DBO.TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL", 0,
                                  glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
            supRollback()
            subTrataErro()
            Exit Sub
        End If

        supLogAtualizacao(sbbButtonBar.Menu, "INC - FD_FORMATACAMPOQUERY" &
                                         " - NrQuery = " & CStr(parCdTipoCadastro))

        subAtualizaFD_FORMATAQUERY(obDatabase, parCdTipoCadastro)

        ' Existing document links for this query skip the linking below.
        If Not supCreateRecordset("SELECT DISTINCT" & ChrW(160) & "cdTipoDocumento," & ChrW(160) & "nrDocumento" & ChrW(160) & "FROM FD_FORMATADOCUMENTOQUERY WHERE nrQuery = " & CStr(parCdTipoCadastro), 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpVariavel) Then
            subTrataErro()
            Exit Sub
        End If

        If snpVariavel.EOF Then

            If Not supCreateRecordset("SELECT DISTINCT" & ChrW(160) & "cdTipoDocumento," & ChrW(160) & "nrDocumento" & ChrW(160) & "FROM FD_FORMATADOCUMENTOQUERY ORDER BY cdTipoDocumento", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpTabelaBase) Then
                subTrataErro()
                Exit Sub
            End If

            ' One link is inserted per document pair and per temporary row, with
            ' inMultiplosRegistros 0, so three distinct document pairs and one row give three
            ' inserts. The document recordset is rewound for each outer row.
            Do While Not snpCadastroVariavel.EOF
                snpTabelaBase.MoveFirst()

                Do While Not snpTabelaBase.EOF
                    If Not supCreateRecordset("INSERT INTO FD_FORMATADOCUMENTOQUERY(cdTipoDocumento, nrDocumento, nrQuery, inMultiplosRegistros)" &
                                " VALUES(" & snpTabelaBase("cdTipoDocumento").Value &
                                "," & snpTabelaBase("nrDocumento").Value &
                                "," & snpCadastroVariavel("CdFormaDocto").Value &
                                ",0)", 0,
                                glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                        supRollback()
                        subTrataErro()
                        Exit Sub
                    End If
                    snpTabelaBase.MoveNext()
                Loop
                snpCadastroVariavel.MoveNext()
            Loop

            snpTabelaBase.Close()
        End If

        snpVariavel.Close()
        ' Closes the temporary rows; subDeletaTabTempCadastroVariavel drops the table afterwards.
        snpCadastroVariavel.Close()
    End Sub

    ''' <summary>
    ''' Creates or refreshes the FD_FORMATAQUERY header for the query. When funBuscaFD_FORMATAQUERY
    ''' finds it, the user description and name are updated from the first temporary row; otherwise
    ''' the temporary rows are inserted. The first argument is the database that holds the temporary
    ''' table. A failed statement simply ends the routine, with no rollback here.
    ''' </summary>
    Private Sub subAtualizaFD_FORMATAQUERY(parlocUser As String, parCdTipoCadastro As Integer)
        Try
            If Not snpCadastroVariavel.EOF Then
                If funBuscaFD_FORMATAQUERY(parCdTipoCadastro) Then
                    If Not supCreateRecordset("          UPDATE FD_FORMATAQUERY" &
                               " SET NrQuery = " & CStr(parCdTipoCadastro) &
                               ",DsQueryUsuario = " & Chr(34) & supDuplicaAspas(CStr(snpCadastroVariavel("dsTipoCadastro").Value)) & Chr(34) &
                               ",NmQuery = " & Chr(34) & supDuplicaAspas(CStr(snpCadastroVariavel("nmTabela").Value)) & Chr(34) &
                               " WHERE NrQuery = " & CStr(parCdTipoCadastro), 0,
                          glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then Exit Sub

                    If Not supLogAtualizacao(sbbButtonBar.Menu, "ALT - FD_FORMATAQUERY - NrQuery = " & CStr(parCdTipoCadastro)) Then
                    End If
                Else
                    If Not supCreateRecordset("          INSERT INTO FD_FORMATAQUERY" &
                                           "             (NrQuery," &
                                           "             DsQueryUsuario," &
                                           "             NmQuery)" &
                                           " SELECT CdFormaDocto," &
                                           "       DsTipoCadastro," &
                                           "       NmTabela" &
                                           " FROM " & parlocUser & ".DBO.TABELA_TEMP_EXPORTA_CADASTRO_VARIAVEL", 0,
                              glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then Exit Sub

                    supLogAtualizacao(sbbButtonBar.Menu, "INC - FD_FORMATAQUERY - NrQuery = " & CStr(parCdTipoCadastro))
                End If
            End If
        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Resets every field control to its initial state, disables save and delete, re-enables the
    ''' key fields and clears the loaded-definition flag. locLimpaTipoCadastro decides what happens
    ''' to the type code: True clears it and its description. False keeps it, sets the flag back to
    ''' True and focuses the field number, so a keep-type clear lasts for one call only.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo Trata_Erro

        With Me

            .msknrCampoBoletim.Clear()
            .msknrSequenciaBoletim.Clear()
            .txtdsLabelTela.Clear()
            .cbotpCampo.ListIndex = -1
            .mskvlTamanhoCampo.Clear()
            .cbovlDecimaisCampo.ListIndex = -1
            .chkidObrigatorio.Value = False
            .chkidConsistencia.Value = False
            .chkidLog.Value = False
            ' Fifteen-character masks match the default width used when size is empty.
            .mskvlMinimo.Mask = "&&&&&&&&&&&&&&&"
            .mskvlMaximo.Mask = "&&&&&&&&&&&&&&&"
            .mskvlMinimo.Clear()
            .mskvlMaximo.Clear()
            .cbonmFicha.ListIndex = -1
            .txtdsMsgRodape.Clear()
            ' Save and delete stay disabled until a field number is left and permissions are
            ' checked again.
            .sbbButtonBar.Buttons("Grava").Enabled = False

            .sbbButtonBar.Buttons("Exclui").Enabled = False

            locCampoVariavelExiste = False

            .cbotpCampo.Enabled = True
            .mskvlTamanhoCampo.Enabled = True
            .cbovlDecimaisCampo.Enabled = True
            .chkidConsistencia.Enabled = True
            .mskvlMinimo.Enabled = True
            .mskvlMaximo.Enabled = True

            .mskcdtipocadastro.Enabled = True
            .msknrCampoBoletim.Enabled = True

            supVoltaCampo(mskcdtipocadastro)

        End With

        ' From here errors are skipped with Resume Next, so a failing clear or focus call does not
        ' stop the reset.
        On Error GoTo Fim_Rotina

        If locLimpaTipoCadastro = True Then
            mskcdtipocadastro.Clear()
            mskcdtipocadastro.Description = ""
        Else
            locLimpaTipoCadastro = True
            supVoltaCampo(msknrCampoBoletim)
        End If

        Exit Sub
Fim_Rotina:
        Resume Next

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
    End Sub

    ''' <summary>
    ''' Fills the type list in the order Alfanumérico, Data, Numérico; list positions 0, 1 and 2 are
    ''' what the rest of the class tests. The decimals list gets 0 to 6, with ItemData equal to the
    ''' number of decimals, so list position, text and ItemData coincide.
    ''' </summary>
    Public Sub Form_Load()
        Try
            supTornaLabelTransparente(Form)
            ' The first Form_Paint uses this flag to clear the form once.
            locPrimeiraVez = True
            locLimpaTipoCadastro = True

            AjustaPropriedadesPadrao(Form)

            supCentralizaForm(Form)

            cbotpCampo.AddItem("Alfanumérico", -1)
            cbotpCampo.ItemData(cbotpCampo.NewIndex) = 1
            cbotpCampo.AddItem("Data", -1)
            cbotpCampo.ItemData(cbotpCampo.NewIndex) = 2
            cbotpCampo.AddItem("Numérico", -1)
            cbotpCampo.ItemData(cbotpCampo.NewIndex) = 3

            cbovlDecimaisCampo.AddItem("0", -1)
            cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 0
            cbovlDecimaisCampo.AddItem("1", -1)
            cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 1
            cbovlDecimaisCampo.AddItem("2", -1)
            cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 2
            cbovlDecimaisCampo.AddItem("3", -1)
            cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 3
            cbovlDecimaisCampo.AddItem("4", -1)
            cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 4
            cbovlDecimaisCampo.AddItem("5", -1)
            cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 5
            cbovlDecimaisCampo.AddItem("6", -1)
            cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.NewIndex) = 6

        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form on the first paint only; later repaints do nothing.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Form)
            End If
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Closing may fail when no field was ever loaded; the empty Catch ignores that.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Int16)
        Try
            snpCampoBoletim.Close()
        Catch
        End Try
    End Sub

    Private Function funAtualizaLogCampoBoletim(ByVal pinAtualizacao As String) As Int16

        Dim snpVariavel As DAORecordset
        funAtualizaLogCampoBoletim = 0

        glbSQL = "SELECT * FROM Var_LogCampoBoletim WHERE cdTipoCadastro = "
        glbSQL = glbSQL & mskcdtipocadastro.Text
        glbSQL = glbSQL & " and nrCampoBoletim = " & msknrCampoBoletim.Text

        If Not supCreateRecordset(glbSQL,
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              2, glbPlataforma, snpVariavel) Then Exit Function

        Dim lintAtualizado As Int16 = 0
        Dim lstrUsuario As String = ""

        If snpVariavel.RecordCount > 0 Then
            ' The comparison uses the last row of the result.
            snpVariavel.MoveLast(0)

            If pinAtualizacao = "E" Then
                lintAtualizado = True
            End If

            ' Each column is compared with its snapshot string; a single difference, such as a
            ' changed label, makes the change worth logging.
            If snpVariavel("nrSequenciaBoletim").Value <> locCBnrSequenciaBoletim Then lintAtualizado = True
            If snpVariavel("nmTabela").Value <> locCBnmTabelaFixa Then lintAtualizado = True
            If snpVariavel("dsLabelTela").Value <> locCBdsLabelTela Then lintAtualizado = True
            If snpVariavel("tpCampo").Value <> locCBtpCampo Then lintAtualizado = True
            If snpVariavel("vlTamanhoCampo").Value <> locCBvlTamanhoCampo Then lintAtualizado = True
            If snpVariavel("vlDecimaisCampo").Value <> locCBvlDecimaisCampo Then lintAtualizado = True
            If snpVariavel("idObrigatorio").Value <> locCBidObrigatorio Then lintAtualizado = True
            If snpVariavel("idConsistencia").Value <> locCBidConsistencia Then lintAtualizado = True
            If snpVariavel("idLog").Value <> locCBidLog Then lintAtualizado = True
            If snpVariavel("vlMinimo").Value <> locCBvlMinimo Then lintAtualizado = True
            If snpVariavel("vlMaximo").Value <> locCBvlMaximo Then lintAtualizado = True
            If snpVariavel("nrFicha").Value <> locCBnrFicha Then lintAtualizado = True
            If snpVariavel("dsMsgRodape").Value <> locCBdsMsgRodape Then lintAtualizado = True

            ' Nothing changed since the last logged state, so success is reported without writing.
            If Not lintAtualizado Then
                funAtualizaLogCampoBoletim = True
                GoTo funGravaLogCampoBoletim_Fim
            End If

        End If

        snpVariavel.Close()

        lstrUsuario = ProcuraUsuario(glbCdUsuario, 1)

        glbSQL = "INSERT INTO Var_LogCampoBoletim ("
        glbSQL = glbSQL & "cdTipoCadastro, nrCampoBoletim, dsTipoManutencao, "
        glbSQL = glbSQL & "CdUsuario, NmUsuario, dtAlteracao, hrAlteracao, "
        glbSQL = glbSQL & "nrSequenciaBoletim, nmTabela, "
        glbSQL = glbSQL & "dsLabelTela, "
        glbSQL = glbSQL & "tpCampo, vlTamanhoCampo, vlDecimaisCampo, "
        glbSQL = glbSQL & "idObrigatorio, idConsistencia, idLog, "
        glbSQL = glbSQL & "vlMinimo, vlMaximo, nrFicha, dsMsgRodape) "

        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & mskcdtipocadastro.Text
        glbSQL = glbSQL & ", " & msknrCampoBoletim.Text
        glbSQL = glbSQL & ", '" & If(pinAtualizacao = "I", "Inclusão", (If(pinAtualizacao = "A", "Alteração", "Exclusão"))) & "'"

        glbSQL = glbSQL & ", " & CStr(glbCdUsuario)
        ' A user code that ProcuraUsuario cannot resolve is logged with the name U.Excluído.
        glbSQL = glbSQL & ", '" & If(lstrUsuario = "", "U.Excluído", lstrUsuario) & "'"
        ' Date and time are written as separate #-delimited literals, formatted mm/dd/yyyy and
        ' hh:mm:ss.
        glbSQL = glbSQL & ", #" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ", #" & VB6Methods.Format6(Now, "hh:mm:ss", 0, 0) & "#"
        glbSQL = glbSQL & ", " & msknrSequenciaBoletim.Text
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBnmTabelaFixa) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBdsLabelTela) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBtpCampo) & Chr(34)
        glbSQL = glbSQL & ", " & locCBvlTamanhoCampo
        glbSQL = glbSQL & ", " & locCBvlDecimaisCampo
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBidObrigatorio) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBidConsistencia) & Chr(34)
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBidLog) & Chr(34)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locCBvlMinimo)
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locCBvlMaximo)
        glbSQL = glbSQL & ", " & locCBnrFicha
        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locCBdsMsgRodape) & Chr(34)
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL,
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              4, glbPlataforma) Then Exit Function

        funAtualizaLogCampoBoletim = True

funGravaLogCampoBoletim_Fim:
    End Function

    ''' <summary>
    ''' Copies the form into the locCB fields as the strings later spliced into SQL, replacing
    ''' blanks with defaults. An empty label or footer becomes one space; empty size, minimum and
    ''' maximum become 0; unselected decimals or ficha become 0. The type letter follows list
    ''' position: 0 A, 1 D, 2 N, none a space. It returns -1, the Int16 value of True.
    ''' </summary>
    Private Function funAtualizaVariaveisCampoBol() As Int16
        locCBnrSequenciaBoletim = msknrSequenciaBoletim.Text  'Obrigatório
        ' Takes locnmCampo as it stands, so callers set it before calling.
        locCBdsIdentificacaoCampo = locnmCampo 'Obrigatório
        locCBnmTabelaFixa = "Var_Tabela" & mskcdtipocadastro.Text  'Obrigatório
        locCBdsLabelTela = If(txtdsLabelTela.Text = "", " ", txtdsLabelTela.Text)  'Obrigatório
        Select Case cbotpCampo.ListIndex
            Case -1
                locCBtpCampo = " "
            Case 0
                locCBtpCampo = "A"
            Case 1
                locCBtpCampo = "D"
            Case 2
                locCBtpCampo = "N"
        End Select
        locCBvlTamanhoCampo = If(mskvlTamanhoCampo.Text = "", 0, mskvlTamanhoCampo.Text)
        If cbovlDecimaisCampo.ListIndex > -1 Then
            locCBvlDecimaisCampo = cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.ListIndex)
        Else
            locCBvlDecimaisCampo = "0"
        End If
        locCBidObrigatorio = If(chkidObrigatorio.Value, "S", "N")
        locCBidConsistencia = If(chkidConsistencia.Value, "S", "N")
        locCBidLog = If(chkidLog.Value, "S", "N")
        locCBvlMinimo = If(mskvlMinimo.Text = "", 0, mskvlMinimo.Text)
        locCBvlMaximo = If(mskvlMaximo.Text = "", 0, mskvlMaximo.Text)
        locCBdsMsgRodape = If(txtdsMsgRodape.Text = "", " ", txtdsMsgRodape.Text)
        If cbonmFicha.ListIndex > -1 Then
            ' ItemData of the ficha list is the ficha column index 0 to 5, so nrFicha is 1 to 6;
            ' choosing the entry built from nmficha3 stores 3.
            locCBnrFicha = cbonmFicha.ItemData(cbonmFicha.ListIndex) + 1
        Else
            locCBnrFicha = "0"
        End If

        funAtualizaVariaveisCampoBol = -1
    End Function

    ''' <summary>
    ''' Adds column campo&lt;number&gt; to each physical table whose existence flag says it is
    ''' missing, with a type chosen from the form. Alphanumeric gets TEXT(size) and date gets
    ''' DATETIME. Numeric gets DOUBLE with decimals, INTEGER below 5 digits, LONG below 10 and
    ''' DOUBLE otherwise, so size 7 with no decimals becomes LONG and size 12 becomes DOUBLE.
    ''' Returns True only when both steps succeed.
    ''' </summary>
    Private Function funDefineCampoVariavel() As Int16
        funDefineCampoVariavel = 0

        Dim lstrTipo As String = ""

        Select Case cbotpCampo.ListIndex
            Case 0
                lstrTipo = " TEXT (" & mskvlTamanhoCampo.Text & ")"

            Case 1
                lstrTipo = " DATETIME "

            Case 2
                If cbovlDecimaisCampo.ItemData(cbovlDecimaisCampo.ListIndex) > 0 Then
                    lstrTipo = " DOUBLE "
                ElseIf Val(mskvlTamanhoCampo.Text) < 5 Then
                    lstrTipo = " INTEGER "
                ElseIf Val(mskvlTamanhoCampo.Text) < 10 Then
                    lstrTipo = " LONG "
                Else
                    lstrTipo = " DOUBLE "
                End If

        End Select

        If Not locCampoVariavelXExiste Then

            glbSQL = "ALTER TABLE " & locnmTabela & " ADD " &
                     locnmCampo & lstrTipo

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                                 glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                ' A failed ADD on the main table rolls back and raises the error again for the
                ' caller's handler; a failed ADD on the standard table just returns 0, leaving the
                ' rollback to the caller.
                supRollback()
                Err.Raise(Err.Number)
                Exit Function
            End If
        End If

        If Not locCampoVariavelPadraoXExiste Then

            glbSQL = "ALTER TABLE " & locnmTabelaCP & " ADD " &
                     locnmCampo & lstrTipo

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                 glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Exit Function
            End If
        End If

        funDefineCampoVariavel = True
    End Function

    ''' <summary>
    ''' Refills the ficha list from NMFICHA1 to NMFICHA6 of the type, skipping empty or single-space
    ''' names. ItemData keeps the column index 0 to 5, so list position and ficha number differ once
    ''' a name is skipped. Returns 0 only when the select fails; a type with no row leaves the list
    ''' empty and still returns True.
    ''' </summary>
    Private Function funMoveNomeFicha() As Int16

        Dim snpFicha As DAORecordset

        funMoveNomeFicha = 0

        glbSQL = "SELECT NMFICHA1, NMFICHA2, NMFICHA3, NMFICHA4, NMFICHA5, "
        glbSQL = glbSQL & " NMFICHA6 FROM VAR_TIPOSDECADASTRO "
        glbSQL = glbSQL & " WHERE CDTIPOCADASTRO = " & mskcdtipocadastro.Text

        If Not supCreateRecordset(glbSQL,
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              2, glbPlataforma, snpFicha) Then Exit Function

        cbonmFicha.Clear()

        If Not snpFicha.EOF Then

            ' Empty strings are mapped to a space, so both empty and single-space names are
            ' skipped.
            If If(snpFicha("nmficha1").Value = "", " ", snpFicha("nmficha1").Value) <> " " Then
                cbonmFicha.AddItem(CStr(snpFicha("nmficha1").Value), -1)
                cbonmFicha.ItemData(cbonmFicha.NewIndex) = 0
            End If
            If If(snpFicha("nmficha2").Value = "", " ", snpFicha("nmficha2").Value) <> " " Then
                cbonmFicha.AddItem(CStr(snpFicha("nmficha2").Value), -1)
                cbonmFicha.ItemData(cbonmFicha.NewIndex) = 1
            End If
            If If(snpFicha("nmficha3").Value = "", " ", snpFicha("nmficha3").Value) <> " " Then
                cbonmFicha.AddItem(CStr(snpFicha("nmficha3").Value), -1)
                cbonmFicha.ItemData(cbonmFicha.NewIndex) = 2
            End If
            If If(snpFicha("nmficha4").Value = "", " ", snpFicha("nmficha4").Value) <> " " Then
                cbonmFicha.AddItem(CStr(snpFicha("nmficha4").Value), -1)
                cbonmFicha.ItemData(cbonmFicha.NewIndex) = 3
            End If
            If If(snpFicha("nmficha5").Value = "", " ", snpFicha("nmficha5").Value) <> " " Then
                cbonmFicha.AddItem(CStr(snpFicha("nmficha5").Value), -1)
                cbonmFicha.ItemData(cbonmFicha.NewIndex) = 4
            End If

            If If(snpFicha("NMFICHA6").Value = "", " ", snpFicha("NMFICHA6").Value) <> " " Then
                cbonmFicha.AddItem(CStr(snpFicha("NMFICHA6").Value), -1)
                cbonmFicha.ItemData(cbonmFicha.NewIndex) = 5
            End If
        End If
        snpFicha.Close()
        funMoveNomeFicha = True
    End Function

    ''' <summary>
    ''' Returns 0 when no other field of the type uses the given cdCampoFixo, and True otherwise; if
    ''' the query cannot be opened, the result stays True.
    ''' </summary>
    Private Function funProcuraCampoUtilizado(ByVal PCDTIPOCADASTRO As String,
                                              ByVal PNRCAMPOBOLETIM As String, ByVal pcdCampoFixo As String) As Int16

        funProcuraCampoUtilizado = True

        glbSQL = "SELECT cdCampoFixo FROM Var_CampoBoletim where cdTipoCadastro = "
        glbSQL = glbSQL & PCDTIPOCADASTRO

        glbSQL = glbSQL & " and nrCampoBoletim <> " & PNRCAMPOBOLETIM

        glbSQL = glbSQL & " and cdCampoFixo = " & pcdCampoFixo

        If supCreateRecordset(glbSQL,
                             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                             2, glbPlataforma) <> 0 Then

            If glbSnapShot.EOF Then
                funProcuraCampoUtilizado = 0
            End If

            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Proposes the next display sequence as the highest existing one plus 5, capped at 999. A
    ''' maximum of 40 gives 45 and 996 gives 999; a type with no fields or a maximum of 0 gives 5.
    ''' </summary>
    Private Function funProcuraProximaSequencia(ByVal PCDTIPOCADASTRO As String) As Int16

        funProcuraProximaSequencia = 5

        glbSQL = "SELECT MAX(nrSequenciaBoletim) AS nrSequenciaMaxima FROM Var_CampoBoletim WHERE cdTipoCadastro=" &
                PCDTIPOCADASTRO

        If supCreateRecordset(glbSQL,
                             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                             2, glbPlataforma) <> 0 Then

            If Not IsNullOrZero(glbSnapShot("nrSequenciaMaxima").Value) Then
                If glbSnapShot("nrSequenciaMaxima").Value + 5 > 999 Then
                    funProcuraProximaSequencia = 999
                Else
                    funProcuraProximaSequencia = glbSnapShot("nrSequenciaMaxima").Value + 5
                End If
            End If

            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Validates the type code against VAR_TIPOSDECADASTRO, storing its description, table kind and
    ''' type. It then checks the user's access, loads the ficha names and runs AbreDynaset if the
    ''' tables have not been probed. An unknown type clears the code and returns focus; denied
    ''' access or a failed ficha load clears the form.
    ''' </summary>
    Public Sub mskcdTipoCadastro_Leave()

        On Error GoTo ErrHandler

        If Not supValidaCampo(mskcdtipocadastro) Then Exit Sub
        If Not supCampoPreenchido(mskcdtipocadastro) Then Exit Sub

        locTipoTabela = 0
        mskcdtipocadastro.Description = ""
        locTipoCadastro = enuTipoCadastro.qualquer

        glbSQL = "SELECT * FROM VAR_TIPOSDECADASTRO WHERE CDTIPOCADASTRO = " & mskcdtipocadastro.Text

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC, 2, glbPlataforma) <> 0 Then
            If Not glbSnapShot.EOF Then
                locTipoTabela = glbSnapShot("IdTipoTabela").Value

                mskcdtipocadastro.Description =
                 CStr(glbSnapShot("dsTipoCadastro").Value)
                locTipoCadastro = glbSnapShot("IdTipoTabela").Value
            End If
            glbSnapShot.Close()
        End If

        ' An empty description means the type was not found or the select failed.
        If mskcdtipocadastro.Description = "" Then
            supSMsgBox("Tabela inexistente!", 48)
            mskcdtipocadastro.Clear()
            supVoltaCampo(mskcdtipocadastro)
            Exit Sub
        Else
            If Not PermissaoTipoCadastro(mskcdtipocadastro.Text) Then
                supSMsgBox("Usuário não possui acesso para este Tabela.", vbInformation)
                supLimpaForm(Form)
                Exit Sub
            End If
        End If

        If Not funMoveNomeFicha() Then
            supLimpaForm(Form)
            Exit Sub
        End If

        'Tratamento para ABRIR DYNASET
        On Error GoTo Trata_Erro
        ' Errors from AbreDynaset go to Trata_Erro, where 3261 and 3262 mean another user holds
        ' the tables.
        If Not locDynasetAberto Then
            AbreDynaset()
        End If
        mskcdtipocadastro.Enabled = False
        Exit Sub
' Result 1 retries the failing statement; every other branch exits, so execution never falls from
' here into ErrHandler.
Trata_Erro:
        If Err.Number = 3261 Or Err.Number = 3262 Then
            supSMsgBox("Tabela " & mskcdtipocadastro.Text & " está sendo acessada " &
                       "por outro usuário. Alteração não permitida.", 48)
            supLimpaForm(Form)
            Exit Sub
        End If
        Select Case supVerificaErro(Err())
            Case 1 : Resume
            Case 2 : supLimpaForm(Form) : Exit Sub
            Case Else : Exit Sub
        End Select

        'Fim do Tratamento para ABRIR DYNASET

ErrHandler:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Sub

    ''' <summary>
    ''' Loads the definition for the type and field number into the controls, or prepares defaults
    ''' for a new field. It then enables save and delete as permitted and protects the fixed fields
    ''' of each table kind. The field number is locked once left, and locLimpaTipoCadastro is set
    ''' False so the next clear keeps the type.
    ''' </summary>
    Public Sub msknrCampoBoletim_Leave()
        Try

            If Not supValidaCampo(msknrCampoBoletim) Then Exit Sub
            If Not supCampoPreenchido(msknrCampoBoletim) Then Exit Sub

            ' Format with # drops leading zeros, so 007 becomes 7. The text then matches stored
            ' numbers, the column name campo7 and the 1 and 2 checks below.
            msknrCampoBoletim.Text = VB6Methods.Format6(msknrCampoBoletim.Text, "#", 0, 0)
            msknrCampoBoletim.Enabled = False

            glbSQL = "SELECT * FROM VAR_CampoBoletim WHERE cdTipoCadastro=" & mskcdtipocadastro.Text
            glbSQL = glbSQL & " AND nrCampoBoletim=" & msknrCampoBoletim.Text

            If Not supCreateRecordset(glbSQL,
                                  0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, 2, glbPlataforma, snpCampoBoletim) Then Exit Sub

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            locRegistroExiste = False

            If snpCampoBoletim.RecordCount > 0 Then
                locRegistroExiste = True

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False,
                False)

                msknrSequenciaBoletim.Text = snpCampoBoletim("nrSequenciaBoletim").Value
                txtdsLabelTela.Text = snpCampoBoletim("dsLabelTela").Value

                Dim cont As Int16
                Select Case snpCampoBoletim("tpCampo").Value
                    Case "A"
                        cbotpCampo.ListIndex = 0
                    Case "D"
                        cbotpCampo.ListIndex = 1
                    Case "N"
                        cbotpCampo.ListIndex = 2
                    Case Else
                        cbotpCampo.ListIndex = -1
                End Select

                mskvlTamanhoCampo.Text = snpCampoBoletim("vlTamanhoCampo").Value
                ' Decimals list position equals the decimals value because Form_Load adds 0 to 6
                ' in order.
                cbovlDecimaisCampo.ListIndex = snpCampoBoletim("vlDecimaisCampo").Value
                chkidObrigatorio.Value = If(snpCampoBoletim("idObrigatorio").Value = "S", 1, 0)
                chkidConsistencia.Value = If(snpCampoBoletim("idConsistencia").Value = "S", 1, 0)
                chkidLog.Value = If(snpCampoBoletim("idLog").Value = "S", 1, 0)

                ' Numeric fields get their masks rebuilt as in the Leave handlers; the stored
                ' minimum and maximum then overwrite the defaults.
                If snpCampoBoletim("tpCampo").Value = "N" Then
                    mskvlMinimo.Mask = VB6Methods.String6(CInt(snpCampoBoletim("vlTamanhoCampo").Value), "&")
                    mskvlMaximo.Mask = VB6Methods.String6(CInt(snpCampoBoletim("vlTamanhoCampo").Value), "&")
                    If CShort(cbovlDecimaisCampo.Text) > 0 Then
                        mskvlMinimo.Tag = "N" & " " & CStr(CDbl(mskvlTamanhoCampo.Text) - (CShort(cbovlDecimaisCampo.Text) + 1)) & "," & CShort(cbovlDecimaisCampo.Text)
                        mskvlMinimo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                        mskvlMinimo.Text = "0"
                        mskvlMaximo.Tag = "N" & " " & CStr(CDbl(mskvlTamanhoCampo.Text) - (CShort(cbovlDecimaisCampo.Text) + 1)) & "," & CShort(cbovlDecimaisCampo.Text)
                        mskvlMaximo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                        mskvlMaximo.Text = VB6Methods.String6(mskvlTamanhoCampo.Text - (1 + CShort(cbovlDecimaisCampo.Text)), "9") & "," & VB6Methods.String6(CShort(cbovlDecimaisCampo.Text), "9")
                    Else
                        mskvlMinimo.Tag = ""
                        mskvlMinimo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                        mskvlMinimo.Text = "0"
                        mskvlMaximo.Tag = ""
                        mskvlMaximo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                        mskvlMaximo.Text = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "9")
                    End If
                End If

                mskvlMinimo.Text = CStr(snpCampoBoletim("vlMinimo").Value)
                mskvlMaximo.Text = CStr(snpCampoBoletim("vlMaximo").Value)

                cbonmFicha.ListIndex = -1
                ' The ficha entry is found by ItemData equal to nrFicha minus 1; no match leaves
                ' nothing selected.
                For cont = 0 To cbonmFicha.ListCount - 1
                    If cbonmFicha.ItemData(cont) = (snpCampoBoletim("nrFicha").Value - 1) Then
                        cbonmFicha.ListIndex = cont
                        Exit For
                    End If
                Next cont

                locCBdsIdentificacaoCampo = CStr(snpCampoBoletim("dsIdentificacaoCampo").Value)
                locCBnmTabelaFixa = CStr(snpCampoBoletim("nmTabela").Value)

                txtdsMsgRodape.Text = CStr(snpCampoBoletim("dsMsgRodape").Value)

                locCampoVariavelExiste = True

                subProtegeCampos(cbotpCampo.ListIndex)

                ' Takes the snapshot of the loaded values, so a later delete logs them and a save
                ' can compare against the last log row.
                If Not funAtualizaVariaveisCampoBol() Then
                    snpCampoBoletim.Close()
                    Exit Sub
                End If
            Else
                ' A new field gets the suggested sequence, zero decimals, all flags off, and min
                ' and max 0.
                msknrSequenciaBoletim.Text = funProcuraProximaSequencia(mskcdtipocadastro.Text)
                cbovlDecimaisCampo.ListIndex = 0
                chkidObrigatorio.Value = False
                chkidConsistencia.Value = False
                chkidLog.Value = False
                mskvlMinimo.Text = "0"
                mskvlMaximo.Text = "0"
            End If
            snpCampoBoletim.Close()

            locLimpaTipoCadastro = False

            If Not locDynasetAberto Then
                AbreDynaset()
            End If

            ' Table kind 2 protects fields 1 and 2, and kind 1 protects field 1: save and delete
            ' stay disabled for them.
            If locTipoTabela = 2 Then
                If msknrCampoBoletim.Text = "1" Or msknrCampoBoletim.Text = "2" Then
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                End If
            Else
                If locTipoTabela = 1 Then
                    If msknrCampoBoletim.Text = "1" Then
                        sbbButtonBar.Buttons("Grava").Enabled = False
                        sbbButtonBar.Buttons("Exclui").Enabled = False
                    End If
                End If
            End If
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    Public Sub msknrSequenciaBoletim_Leave()
        Try
            If Not supValidaCampo(msknrSequenciaBoletim) Then Exit Sub
            If Not supCampoPreenchido(msknrSequenciaBoletim) Then Exit Sub

        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' An empty size becomes 15, the width of the default masks, before the min or max is edited.
    ''' </summary>
    Public Sub mskvlMaximo_Enter()
        Try
            mskvlTamanhoCampo.Text = If(mskvlTamanhoCampo.Text = "", 15, mskvlTamanhoCampo.Text)
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    Public Sub mskvlMaximo_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16)
        Try
            supVerificaTeclasEspeciais(mskvlMaximo, KeyCode)
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Non-numeric text left in the maximum becomes 0, so save's numeric comparisons can convert
    ''' it.
    ''' </summary>
    Public Sub mskvlMaximo_Leave()
        Try
            If Not supValidaCampo(mskvlMaximo) Then Exit Sub
            If Not VB6Methods.IsNumeric6(mskvlMaximo.Text) Then
                mskvlMaximo.Text = "0"
            End If
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    Public Sub mskvlMinimo_Enter()
        Try
            mskvlTamanhoCampo.Text = If(mskvlTamanhoCampo.Text = "", 15, mskvlTamanhoCampo.Text)
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    Public Sub mskvlMinimo_KeyDown(ByRef KeyCode As Int16, ByRef Shift As Int16)
        Try
            supVerificaTeclasEspeciais(mskvlMinimo, KeyCode)
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Same rule for the minimum.
    ''' </summary>
    Public Sub mskvlMinimo_Leave()
        Try
            If Not supValidaCampo(mskvlMinimo) Then Exit Sub
            If Not VB6Methods.IsNumeric6(mskvlMinimo.Text) Then
                mskvlMinimo.Text = "0"
            End If
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Captured for change detection in mskvlTamanhoCampo_Leave.
    ''' </summary>
    Public Sub mskvlTamanhoCampo_Enter()
        Try
            locTamanhoAnterior = mskvlTamanhoCampo.Text
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Limits size by type: 255 for alphanumeric and 15 for numeric. For numeric fields it also
    ''' applies the decimals rule and rebuilds the min and max masks when the size differs from the
    ''' value captured on Enter. Date fields are not checked here because subProtegeCampos fixes
    ''' their size at 10.
    ''' </summary>
    Public Sub mskvlTamanhoCampo_Leave()

        Try
            If Not supValidaCampo(mskvlTamanhoCampo) Then Exit Sub
            If Not supCampoPreenchido(mskvlTamanhoCampo) Then Exit Sub

            If cbotpCampo.ListIndex = 0 Then
                If Val(mskvlTamanhoCampo.Text) > 255 Then
                    supSMsgBox("Para campo alfanumérico o tamanho " &
                                           "máximo permitido é 255!", vbExclamation)
                    supVoltaCampo(mskvlTamanhoCampo)
                    Exit Sub
                End If

            ElseIf cbotpCampo.ListIndex = 2 Then
                If Val(mskvlTamanhoCampo.Text) > 15 Then
                    supSMsgBox("Para campo numérico o tamanho máximo permitido é " &
                                                   "15!", vbExclamation)
                    supVoltaCampo(mskvlTamanhoCampo)
                    Exit Sub
                ElseIf CShort(cbovlDecimaisCampo.Text) > 0 AndAlso CShort(mskvlTamanhoCampo.Text) <=
                (CShort(cbovlDecimaisCampo.Text) + 1) Then
                    supSMsgBox("Tamanho do campo deve ser maior " &
                            "que o número de decimais + 1" &
                            " (referente a vírgula)!", vbExclamation)
                    supVoltaCampo(mskvlTamanhoCampo)
                    Exit Sub
                Else
                    If mskvlTamanhoCampo.Text <> locTamanhoAnterior Then
                        If CShort(cbovlDecimaisCampo.Text) > 0 Then
                            mskvlMinimo.Tag = "N" & " " & CStr(CDbl(mskvlTamanhoCampo.Text) -
                            (CShort(cbovlDecimaisCampo.Text) + 1)) & "," & CShort(cbovlDecimaisCampo.Text)

                            mskvlMinimo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                            mskvlMinimo.Text = "0"
                            mskvlMaximo.Tag = "N" & " " & CStr(CDbl(mskvlTamanhoCampo.Text) -
                            (CShort(cbovlDecimaisCampo.Text) + 1)) & "," & CShort(cbovlDecimaisCampo.Text)

                            mskvlMaximo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                            mskvlMaximo.Text = VB6Methods.String6(mskvlTamanhoCampo.Text - (1 + CShort(cbovlDecimaisCampo.Text)), "9") & "," & VB6Methods.String6(CShort(cbovlDecimaisCampo.Text), "9")
                        Else
                            mskvlMinimo.Tag = ""
                            mskvlMinimo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                            mskvlMinimo.Text = "0"
                            mskvlMaximo.Tag = ""
                            mskvlMaximo.Mask = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "&")
                            mskvlMaximo.Text = VB6Methods.String6(CInt(mskvlTamanhoCampo.Text), "9")

                        End If
                    End If
                End If
            End If
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the SQL Server catalog, sysobjects joined to syscolumns, lists a column of
    ''' that name in the table. Returns 0 when it does not or when the query fails; On Error Resume
    ''' Next keeps errors from leaving the function.
    ''' </summary>
    Private Function ProcuraCampoTabela(ByVal pnmTabela As String,
                       ByVal pnmCampo As String) As Int16

        ProcuraCampoTabela = 0

        On Error Resume Next
        glbSQL = "SELECT syscolumns.name as name "
        glbSQL = glbSQL & " FROM syscolumns, sysobjects"
        glbSQL = glbSQL & " WHERE sysobjects.name = " & Chr(34) & supDuplicaAspas(pnmTabela) & Chr(34)
        glbSQL = glbSQL & " AND syscolumns.name = " & Chr(34) & supDuplicaAspas(pnmCampo) & Chr(34)
        glbSQL = glbSQL & " AND syscolumns.id = sysobjects.id"

        If Not supCreateRecordset(glbSQL,
                            128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            2, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            ProcuraCampoTabela = True
        End If

        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Sets defaults and enabled state by type position. Alphanumeric locks decimals at 0 and
    ''' disables min and max, with a maximum of fifteen nines. Date also fixes size at 10 and clears
    ''' and disables consistency. Numeric enables everything.
    ''' </summary>
    Private Sub subProtegeCampos(ptpCampo)
        Select Case ptpCampo
            Case 0
                cbotpCampo.Enabled = True
                cbovlDecimaisCampo.ListIndex = 0
                mskvlMinimo.Mask = "&&&&&&&&&&&&&&&"
                mskvlMaximo.Mask = "&&&&&&&&&&&&&&&"
                mskvlMinimo.Text = "0"
                mskvlMaximo.Text = 999999999999999
                mskvlTamanhoCampo.Enabled = True
                chkidConsistencia.Enabled = True
                cbovlDecimaisCampo.Enabled = False
                mskvlMinimo.Enabled = False
                mskvlMaximo.Enabled = False
            Case 1

                cbotpCampo.Enabled = True
                mskvlTamanhoCampo.Text = 10
                cbovlDecimaisCampo.ListIndex = 0
                mskvlMinimo.Mask = "&&&&&&&&&&&&&&&"
                mskvlMaximo.Mask = "&&&&&&&&&&&&&&&"
                mskvlMinimo.Text = "0"
                mskvlMaximo.Text = 999999999999999
                chkidConsistencia.Value = False

                mskvlTamanhoCampo.Enabled = False

                cbovlDecimaisCampo.Enabled = False
                mskvlMinimo.Enabled = False
                mskvlMaximo.Enabled = False
                chkidConsistencia.Enabled = False
            Case 2

                cbotpCampo.Enabled = True
                mskvlTamanhoCampo.Enabled = True
                cbovlDecimaisCampo.Enabled = True
                mskvlMinimo.Enabled = True
                mskvlMaximo.Enabled = True
                chkidConsistencia.Enabled = True

        End Select
        ' When the type's table has data and a stored definition was loaded, type, size and
        ' decimals are locked whatever the type.
        If locExisteCadastro Then
            If locCampoVariavelExiste Then
                cbotpCampo.Enabled = False
                mskvlTamanhoCampo.Enabled = False
                cbovlDecimaisCampo.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Counts the type's other fields with nrFicha 1, excluding the current field number; returns 0
    ''' if the query fails.
    ''' </summary>
    Private Function TotalDeCampoChave() As Int16
        TotalDeCampoChave = 0

        glbSQL = "SELECT count(*) as total FROM VAR_CampoBoletim "
        glbSQL = glbSQL & " WHERE cdTipoCadastro = " & mskcdtipocadastro.Text
        glbSQL = glbSQL & " AND nrFicha = 1"

        glbSQL = glbSQL & " and nrCampoBoletim <> " & msknrCampoBoletim.Text

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
        Else
            TotalDeCampoChave = glbSnapShot("Total").Value
            glbSnapShot.Close()
        End If
    End Function

    Public Sub txtdsLabelTela_Leave()
        Try
            If Not supValidaCampo(txtdsLabelTela) Then Exit Sub
            If Not supCampoPreenchido(txtdsLabelTela) Then Exit Sub
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    Public Sub txtdsMsgRodape_Leave()
        Try
            If Not supValidaCampo(txtdsMsgRodape) Then Exit Sub
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to SUControlador; the WithEvents fields below hold the form controls used
    ''' throughout this class.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents msknrCampoBoletim As SUControls.ISUMask

    Public WithEvents mskcdtipocadastro As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' ItemData is the ficha column index 0 to 5, filled by funMoveNomeFicha.
    ''' </summary>
    Public WithEvents cbonmFicha As SUControls.ISUComboBox

    Public WithEvents chkidObrigatorio As SUControls.ISUCheckBox

    Public WithEvents chkidLog As SUControls.ISUCheckBox

    ''' <summary>
    ''' Positions 0, 1 and 2 are Alfanumérico, Data and Numérico; the code tests positions, not
    ''' ItemData.
    ''' </summary>
    Public WithEvents cbotpCampo As SUControls.ISUComboBox

    Public WithEvents mskvlTamanhoCampo As SUControls.ISUMask

    Public WithEvents cbovlDecimaisCampo As SUControls.ISUComboBox

    ''' <summary>
    ''' Mask and Tag are rebuilt from size and decimals; with decimals, the Tag holds N, the integer
    ''' digits and the decimals.
    ''' </summary>
    Public WithEvents mskvlMinimo As SUControls.ISUMask

    Public WithEvents mskvlMaximo As SUControls.ISUMask

    Public WithEvents chkidConsistencia As SUControls.ISUCheckBox

    Public WithEvents txtdsLabelTela As SUControls.ISUMask

    Public WithEvents msknrSequenciaBoletim As SUControls.ISUMask

    Public WithEvents txtdsMsgRodape As SUControls.ISUMask

End Class
