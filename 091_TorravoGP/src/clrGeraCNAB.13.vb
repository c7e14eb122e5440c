' Saves the form's bank-credit settings into the InstalacaoCreditoBancario table, keyed by the
' bank chosen in locBanco. GravaInstalacaoCredito turns locBanco into a bank name and opens a
' recordset to see whether a row with that NmBanco already exists. It then builds an UPDATE or an
' INSERT from the form's text boxes and check boxes, and runs it through supCreateRecordset.
' TextoSQL quotes every text value. glbSQL is reused in turn as the lookup query and then as the
' write statement, so the lookup must finish before the write is built.
Imports VBLibrary
Imports SULibrary
Imports GP.Comum

Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

#Region " Web Form Designer Generated Code "
    'Recordset temporarios


#End Region

    ''' <summary>
    ''' Masked input whose text goes to the NrConvenioLote column in both the UPDATE and the INSERT
    ''' branch; an empty mask is stored as a single space.
    ''' </summary>
    Public WithEvents txtNrConvenioLote As SUControls.ISUMask   'InstalacaoCreditoBancario.NrConvenioLote

    ''' <summary>
    ''' Runs a lookup by bank name, then one write, all built as concatenated SQL in glbSQL. If the
    ''' lookup query fails, nothing is written.
    ''' </summary>
    Private Sub GravaInstalacaoCredito() '-- Verifica se exitem e grava as informacoes Forncecidas pelo Cliente

        '-- Cria recordset temporario
        glbSQL = "SELECT * FROM InstalacaoCreditoBancario where NmBanco = "
        ' The bank names come from independent If blocks, and locBanco can match at most one of
        ' them. The same enum-to-name list is repeated for the UPDATE's WHERE and the INSERT's
        ' values, and all three must be kept identical. Stored names must match exactly, including
        ' 'NOSSA CAIXA' with its space while the others have none.
        If locBanco = eBanco.BBRASIL Then
            glbSQL = glbSQL & "'BBRASIL'"
        End If
        If locBanco = eBanco.BANERJ Then
            glbSQL = glbSQL & "'BANERJ'"
        End If
        If locBanco = eBanco.BEMGE Then
            glbSQL = glbSQL & "'BEMGE'"
        End If
        If locBanco = eBanco.BESC Then
            glbSQL = glbSQL & "'BESC'"
        End If

        If locBanco = eBanco.ITAU Then
            glbSQL = glbSQL & "'ITAU'"
        End If
        If locBanco = eBanco.NOSSA_CAIXA Then
            glbSQL = glbSQL & "'NOSSA CAIXA'"
        End If
        If locBanco = eBanco.SANTANDER_353 Then
            glbSQL = glbSQL & "'SANTANDER353'"
        End If
        If locBanco = eBanco.SANTANDER_424 Then
            glbSQL = glbSQL & "'SANTANDER424'"
        End If
        If locBanco = eBanco.HSBC Then
            glbSQL = glbSQL & "'HSBC'"
        End If
        If locBanco = eBanco.SANTANDER_008 Then
            glbSQL = glbSQL & "'SANTANDER008'"
        End If
        If locBanco = eBanco.BCN Then
            glbSQL = glbSQL & "'BCN'"
        End If
        If locBanco = eBanco.REAL Then
            glbSQL = glbSQL & "'REAL'"
        End If
        If locBanco = eBanco.BANRISUL Then
            glbSQL = glbSQL & "'BANRISUL'"
        End If
        If locBanco = eBanco.UNIBANCO Then
            glbSQL = glbSQL & "'UNIBANCO'"
        End If
        If locBanco = eBanco.SANTANDER_UNIBANCO Then
            glbSQL = glbSQL & "'SANTANDERUNIBANCO'"
        End If
        If locBanco = eBanco.CEF Then
            glbSQL = glbSQL & "'CEF'"
        End If
        If locBanco = eBanco.SUDAMERIS Then
            glbSQL = glbSQL & "'SUDAMERIS'"
        End If
        If locBanco = eBanco.MERCANTIL_BRASIL Then
            glbSQL = glbSQL & "'BANCOMERCANTILBRASIL'"
        End If
        If locBanco = eBanco.BANCO_DA_AMAZONIA Then
            glbSQL = glbSQL & "'BANCODAAMAZONIA'"
        End If
        If locBanco = eBanco.BANCO_SICREDI Then
            glbSQL = glbSQL & "'SICREDI'"
        End If
        ' A False return ends the method before anything is written. The dynaset is used only for
        ' the EOF test below; no field is read from it.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, SnpInstalacaoCredito) Then
            Exit Sub
        End If

        ' A row already exists for this bank name, so its settings are overwritten; the UPDATE's
        ' WHERE applies to every row carrying that NmBanco.
        If Not SnpInstalacaoCredito.EOF Then
            glbSQL = "UPDATE InstalacaoCreditoBancario SET "
            ' Blank text is replaced by Space(1), so the column receives ' ' instead of ''.
            ' NrContaDebito below gets no such substitution, so a blank account number is stored
            ' as ''.
            glbSQL = glbSQL & "NrConvenioEmpresa = " & TextoSQL(If(txtNrConvenioEmpresa.Text = "", Space(1), txtNrConvenioEmpresa.Text)) & ", "
            glbSQL = glbSQL & "NrConvenioLote = " & TextoSQL(If(txtNrConvenioLote.Text = "", Space(1), txtNrConvenioLote.Text)) & ", "
            ' Val reads only the leading number, so "12a" gives 12 and "" gives 0; numeric columns
            ' therefore always receive a number.
            glbSQL = glbSQL & "NrAgenciaDebito = " & Val(txtNrAgenciadebito.Text) & ", "
            glbSQL = glbSQL & "DgAgenciaDebito = " & TextoSQL(If(txtDigitoAgencia.Text = "", Space(1), txtDigitoAgencia.Text)) & ", "
            glbSQL = glbSQL & "NrContaDebito = " & TextoSQL(txtNrContaDebito.Text) & ", "
            glbSQL = glbSQL & "DgContaDebito = " & TextoSQL(If(txtDigitoConta.Text = "", Space(1), txtDigitoConta.Text)) & ", "

            glbSQL = glbSQL & "CdCompensacao = " & Val(txtCdCompensacao.Text) & ", "
            glbSQL = glbSQL & "NrSequenciaArquivo = " & Val(txtNrSqArquivo.Text) & ", "
            glbSQL = glbSQL & "NrContaSegmentoB = " & Val(txtNrContaSegB.Text) & ", "
            glbSQL = glbSQL & "inVerificaCPF = " & chkVerificaCPF.Value & ", "
            glbSQL = glbSQL & "TpCompromisso = " & Val(txtTpCompromisso.Text) & ", "
            glbSQL = glbSQL & "cdTpCompromisso = " & Val(txtCdTpCompromisso.Text) & ", "
            glbSQL = glbSQL & "dsParTransmissao = " & TextoSQL(If(txtParTransmissao.Text = "", Space(1), txtParTransmissao.Text)) & ", "
            glbSQL = glbSQL & "cdTpOperacaoConta = " & Val(txtTpOperacaoConta.Text) & ", "

            ' Only REAL takes this digit from the form; every other bank has the column set to a
            ' single space. The trailing space is harmless because the next piece starts with ",
            ' ".
            glbSQL = glbSQL & "DgAgenciaConta = "
            If locBanco = eBanco.REAL Then
                glbSQL = glbSQL & TextoSQL(If(txtDigitoAgenciaContaREAL.Text = "", Space(1), txtDigitoAgenciaContaREAL.Text)) & " "
            Else
                glbSQL = glbSQL & "' '"
            End If
            ' The functional indicator is kept only for ITAU with a positive value. For example,
            ' "7" stores 7, while "0", "-3" or any other bank stores 0. VB's And evaluates both
            ' sides here.
            If locBanco = eBanco.ITAU And Val(txtIndFuncional.Text) > 0 Then
                glbSQL = glbSQL & ", " & "cdIndicadorFuncional = " & Val(txtIndFuncional.Text)
            Else
                glbSQL = glbSQL & ", " & "cdIndicadorFuncional = 0"
            End If
            ' Convert.ToInt32 maps the check box to 1 when checked and 0 otherwise, for example
            ' ",inBBParticularidades = 1".
            glbSQL = glbSQL & String.Format(",inBBParticularidades = {0}", Convert.ToInt32(chkBBParticularidades.Checked))
            ' The WHERE clause repeats the name chain, so the UPDATE targets the same NmBanco that
            ' the lookup found.
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "NmBanco = "
            If locBanco = eBanco.BBRASIL Then
                glbSQL = glbSQL & "'BBRASIL'"
            End If
            If locBanco = eBanco.BANERJ Then
                glbSQL = glbSQL & "'BANERJ'"
            End If
            If locBanco = eBanco.BEMGE Then
                glbSQL = glbSQL & "'BEMGE'"
            End If
            If locBanco = eBanco.BESC Then
                glbSQL = glbSQL & "'BESC'"
            End If
            If locBanco = eBanco.ITAU Then
                glbSQL = glbSQL & "'ITAU'"
            End If
            If locBanco = eBanco.NOSSA_CAIXA Then
                glbSQL = glbSQL & "'NOSSA CAIXA'"
            End If
            If locBanco = eBanco.SANTANDER_353 Then
                glbSQL = glbSQL & "'SANTANDER353'"
            End If
            If locBanco = eBanco.SANTANDER_424 Then
                glbSQL = glbSQL & "'SANTANDER424'"
            End If
            If locBanco = eBanco.HSBC Then
                glbSQL = glbSQL & "'HSBC'"
            End If
            If locBanco = eBanco.SANTANDER_008 Then
                glbSQL = glbSQL & "'SANTANDER008'"
            End If
            If locBanco = eBanco.BCN Then
                glbSQL = glbSQL & "'BCN'"
            End If
            If locBanco = eBanco.REAL Then
                glbSQL = glbSQL & "'REAL'"
            End If
            If locBanco = eBanco.BANRISUL Then
                glbSQL = glbSQL & "'BANRISUL'"
            End If
            If locBanco = eBanco.UNIBANCO Then
                glbSQL = glbSQL & "'UNIBANCO'"
            End If
            If locBanco = eBanco.SANTANDER_UNIBANCO Then
                glbSQL = glbSQL & "'SANTANDERUNIBANCO'"
            End If
            If locBanco = eBanco.CEF Then
                glbSQL = glbSQL & "'CEF'"
            End If
            If locBanco = eBanco.SUDAMERIS Then
                glbSQL = glbSQL & "'SUDAMERIS'"
            End If
            If locBanco = eBanco.MERCANTIL_BRASIL Then
                glbSQL = glbSQL & "'BANCOMERCANTILBRASIL'"
            End If
            If locBanco = eBanco.BANCO_DA_AMAZONIA Then
                glbSQL = glbSQL & "'BANCODAAMAZONIA'"
            End If
            If locBanco = eBanco.BANCO_SICREDI Then
                glbSQL = glbSQL & "'SICREDI'"
            End If
        Else
            ' No row exists for the bank, so a new one is inserted. The 18 columns listed here
            ' must stay in the same order as the values appended below. DgAgenciaConta comes
            ' before CdCompensacao here, unlike the UPDATE, so a new column must be added in both
            ' places at matching positions.
            glbSQL = "INSERT INTO InstalacaoCreditoBancario ("
            glbSQL = glbSQL & "NmBanco, "
            glbSQL = glbSQL & "NrConvenioEmpresa, "
            glbSQL = glbSQL & "NrConvenioLote, "
            glbSQL = glbSQL & "NrAgenciaDebito, "
            glbSQL = glbSQL & "DgAgenciaDebito, "
            glbSQL = glbSQL & "NrContaDebito, "
            glbSQL = glbSQL & "DgContaDebito, "
            glbSQL = glbSQL & "NrContaSegmentoB, "
            glbSQL = glbSQL & "DgAgenciaConta, "
            glbSQL = glbSQL & "CdCompensacao, "
            glbSQL = glbSQL & "inVerificaCPF, "
            glbSQL = glbSQL & "NrSequenciaArquivo, "
            glbSQL = glbSQL & "TpCompromisso, "
            glbSQL = glbSQL & "CdTpCompromisso, "
            glbSQL = glbSQL & "DsParTransmissao, "
            glbSQL = glbSQL & "cdTpOperacaoConta, "
            glbSQL = glbSQL & "cdIndicadorFuncional,"
            glbSQL = glbSQL & "inBBParticularidades"
            glbSQL = glbSQL & ") VALUES ("
            ' The bank name is the first value and carries its own trailing comma, matching
            ' NmBanco at the head of the column list.
            If locBanco = eBanco.BBRASIL Then
                glbSQL = glbSQL & "'BBRASIL', "
            End If
            If locBanco = eBanco.BANERJ Then
                glbSQL = glbSQL & "'BANERJ', "
            End If
            If locBanco = eBanco.BEMGE Then
                glbSQL = glbSQL & "'BEMGE', "
            End If
            If locBanco = eBanco.BESC Then
                glbSQL = glbSQL & "'BESC', "
            End If
            If locBanco = eBanco.ITAU Then
                glbSQL = glbSQL & "'ITAU', "
            End If
            If locBanco = eBanco.NOSSA_CAIXA Then
                glbSQL = glbSQL & "'NOSSA CAIXA', "
            End If
            If locBanco = eBanco.SANTANDER_353 Then
                glbSQL = glbSQL & "'SANTANDER353', "
            End If
            If locBanco = eBanco.SANTANDER_424 Then
                glbSQL = glbSQL & "'SANTANDER424', "
            End If
            If locBanco = eBanco.HSBC Then
                glbSQL = glbSQL & "'HSBC', "
            End If
            If locBanco = eBanco.SANTANDER_008 Then
                glbSQL = glbSQL & "'SANTANDER008', "
            End If
            If locBanco = eBanco.BCN Then
                glbSQL = glbSQL & "'BCN', "
            End If
            If locBanco = eBanco.REAL Then
                glbSQL = glbSQL & "'REAL', "
            End If
            If locBanco = eBanco.BANRISUL Then
                glbSQL = glbSQL & "'BANRISUL', "
            End If
            If locBanco = eBanco.UNIBANCO Then
                glbSQL = glbSQL & "'UNIBANCO', "
            End If
            If locBanco = eBanco.SANTANDER_UNIBANCO Then
                glbSQL = glbSQL & "'SANTANDERUNIBANCO', "
            End If
            If locBanco = eBanco.CEF Then
                glbSQL = glbSQL & "'CEF', "
            End If
            If locBanco = eBanco.SUDAMERIS Then
                glbSQL = glbSQL & "'SUDAMERIS', "
            End If
            If locBanco = eBanco.MERCANTIL_BRASIL Then
                glbSQL = glbSQL & "'BANCOMERCANTILBRASIL', "
            End If
            If locBanco = eBanco.BANCO_DA_AMAZONIA Then
                glbSQL = glbSQL & "'BANCODAAMAZONIA', "
            End If
            If locBanco = eBanco.BANCO_SICREDI Then
                glbSQL = glbSQL & "'SICREDI', "
            End If
            ' From here the values follow the column list one by one, with the same blank-to-space
            ' and Val rules as the UPDATE branch.
            glbSQL = glbSQL & TextoSQL(If(txtNrConvenioEmpresa.Text = "", Space(1), txtNrConvenioEmpresa.Text)) & ", "
            glbSQL = glbSQL & TextoSQL(If(txtNrConvenioLote.Text = "", Space(1), txtNrConvenioLote.Text)) & ", "
            glbSQL = glbSQL & Val(txtNrAgenciadebito.Text) & ", "
            glbSQL = glbSQL & TextoSQL(If(txtDigitoAgencia.Text = "", Space(1), txtDigitoAgencia.Text)) & ", "
            glbSQL = glbSQL & TextoSQL(txtNrContaDebito.Text) & ", "
            glbSQL = glbSQL & TextoSQL(If(txtDigitoConta.Text = "", Space(1), txtDigitoConta.Text)) & ", "
            ' NrContaSegmentoB sits before DgAgenciaConta in this branch, so this value must stay
            ' in this position.
            glbSQL = glbSQL & Val(txtNrContaSegB.Text) & ", "
            ' DgAgenciaConta follows the same REAL-only rule as the UPDATE, including the explicit
            ' ' ' for other banks.
            If locBanco = eBanco.REAL Then
                glbSQL = glbSQL & TextoSQL(If(txtDigitoAgenciaContaREAL.Text = "", Space(1), txtDigitoAgenciaContaREAL.Text)) & ", "
            Else
                glbSQL = glbSQL & "' '" & ", "
            End If
            glbSQL = glbSQL & Val(txtCdCompensacao.Text) & ", "
            glbSQL = glbSQL & chkVerificaCPF.Value & ", "
            glbSQL = glbSQL & Val(txtNrSqArquivo.Text) & ", "
            glbSQL = glbSQL & Val(txtTpCompromisso.Text) & ", "
            glbSQL = glbSQL & Val(txtCdTpCompromisso.Text) & ", "
            glbSQL = glbSQL & TextoSQL(If(txtParTransmissao.Text = "", Space(1), txtParTransmissao.Text)) & ", "
            glbSQL = glbSQL & Val(txtTpOperacaoConta.Text) & ", "
            ' cdIndicadorFuncional is the second-to-last value; the ITAU rule matches the UPDATE
            ' branch so both paths store the same number.
            If locBanco = eBanco.ITAU And Val(txtIndFuncional.Text) > 0 Then
                glbSQL = glbSQL & Val(txtIndFuncional.Text)
            Else
                ' Appends the literal 0, so non-ITAU banks and non-positive input store the same
                ' value.
                glbSQL = glbSQL & 0
            End If
            ' The last value is 1 or 0 for inBBParticularidades, written without a trailing comma,
            ' before the closing parenthesis.
            glbSQL = glbSQL & String.Format(",{0}", Convert.ToInt32(chkBBParticularidades.Checked))
            glbSQL = glbSQL & ")"
        End If
        ' The lookup recordset is closed before the write runs, releasing the dynaset opened on
        ' the same table.
        SnpInstalacaoCredito.Close()
        ' The UPDATE or INSERT runs through the same helper. Its return value is not acted on, so
        ' the method ends the same way whether or not the write succeeded.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Wraps a value in single quotes and doubles any embedded quote, so O'Brien becomes
    ''' 'O''Brien', Nothing becomes '' and Space(1) becomes ' '.
    ''' </summary>
    Private Shared Function TextoSQL(ByVal valor As String) As String
        Return "'" & If(valor, "").Replace("'", "''") & "'"
    End Function

End Class
