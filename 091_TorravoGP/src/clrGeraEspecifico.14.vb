' Saves the settings of the bank chosen in cboInBanco into the InstalacaoCreditoBancario table,
' keyed on a fixed bank name that each list index maps to. Blank form fields for the selected
' index are first filled with defaults. A SELECT on that bank name then decides whether an UPDATE
' or an INSERT is built into the shared glbSQL string. The index-to-name mapping is written out
' three times (lookup, UPDATE's WHERE, INSERT values), and all three must stay in step. The lookup
' recordset is closed before the write statement runs through the same helper in execute mode.
Option Strict Off
Option Explicit On
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum.modGlobal

Partial Public Class clrGeraEspecifico
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Takes no arguments and returns nothing. Every input comes from the form controls, and the
    ''' output is one row written to the company database. Nothing is written unless cboInBanco
    ''' holds an index from 0 to 7, since each SQL fragment is picked by that index.
    ''' </summary>
    Private Sub GravaInstalacaoCredito()

        '-------------------------------------------------------
        'Verificar se os valores de conta estão vazio!
        '-------------------------------------------------------
        If cboInBanco.ListIndex = 0 Then
            ' For index 0, a field becomes "0" when either the IsNull check or the empty-string
            ' check below matches. The text box then shows the default after saving. Later Val
            ' calls would turn a blank into 0 anyway.
            If IsNull(txtNrRemessa.Text) Then txtNrRemessa.Text = "0"
            If IsNull(txtNrAgenciadebito.Text) Then txtNrAgenciadebito.Text = "0"
            If IsNull(txtNrContaDebito.Text) Then txtNrContaDebito.Text = "0"
            If IsNull(txtNrSetor.Text) Then txtNrSetor.Text = "0"

            If txtNrRemessa.Text = "" Then txtNrRemessa.Text = "0"
            If txtNrAgenciadebito.Text = "" Then txtNrAgenciadebito.Text = "0"
            If txtNrContaDebito.Text = "" Then txtNrContaDebito.Text = "0"
            If txtNrSetor.Text = "" Then txtNrSetor.Text = "0"
        End If

        ' Index 1 fields get the same treatment. txtNrOBOBN is not defaulted here, but it is only
        ' read through Val later, so a blank there still becomes 0.
        If cboInBanco.ListIndex = 1 Then
            If IsNull(txtNrContratoOBN.Text) Then txtNrContratoOBN.Text = "0"
            If IsNull(txtNrContaOBN.Text) Then txtNrContaOBN.Text = "0"
            If IsNull(txtNrAgenciaOBN.Text) Then txtNrAgenciaOBN.Text = "0"
            If IsNull(txtNrAgenciaDebitoOBN.Text) Then txtNrAgenciaDebitoOBN.Text = "0"
            If IsNull(txtNrREOBN.Text) Then txtNrREOBN.Text = "0"
            If IsNull(txtNrRemessaOBN.Text) Then txtNrRemessaOBN.Text = "0"

            If txtNrContratoOBN.Text = "" Then txtNrContratoOBN.Text = "0"
            If txtNrContaOBN.Text = "" Then txtNrContaOBN.Text = "0"
            If txtNrAgenciaOBN.Text = "" Then txtNrAgenciaOBN.Text = "0"
            If txtNrAgenciaDebitoOBN.Text = "" Then txtNrAgenciaDebitoOBN.Text = "0"
            If txtNrREOBN.Text = "" Then txtNrREOBN.Text = "0"
            If txtNrRemessaOBN.Text = "" Then txtNrRemessaOBN.Text = "0"

        End If

        ' For index 2, txtcdOperacaoCCFilial is deliberately left alone, because the UPDATE later
        ' tests it for blank to decide whether to write that column at all.
        If cboInBanco.ListIndex = 2 Then
            If IsNull(txtnrConvenio.Text) Then txtnrConvenio.Text = "0"
            If IsNull(txtnrArquivo.Text) Then txtnrArquivo.Text = "0"

            If txtnrConvenio.Text = "" Then txtnrConvenio.Text = "0"
            If txtnrArquivo.Text = "" Then txtnrArquivo.Text = "0"

        End If

        If cboInBanco.ListIndex = 3 Then
            If IsNull(txtcdLancamento.Text) Then txtcdLancamento.Text = "0"
            ' txtdsDocto defaults to an empty string rather than "0", and there is no empty-string
            ' check for it. An empty value is later padded to twenty spaces rather than stored as
            ' a digit.
            If IsNull(txtdsDocto.Text) Then txtdsDocto.Text = ""

            If txtcdLancamento.Text = "" Then txtcdLancamento.Text = "0"

        End If

        ' Index 4 has only one field to default. Index 5 has no block in this section, so its
        ' fields reach the SQL only through Val and Format6, which turn blank text into 0.
        If cboInBanco.ListIndex = 4 Then
            If IsNull(mskNrConvenioBandepe.Text) Then mskNrConvenioBandepe.Text = "0"

            If mskNrConvenioBandepe.Text = "" Then mskNrConvenioBandepe.Text = "0"

        End If

        ' For index 6, the identification text defaults to an empty string, while the two numeric
        ' fields default to "0".
        If cboInBanco.ListIndex = 6 Then
            If IsNull(mskcdEmpresaBancoob.Text) Then mskcdEmpresaBancoob.Text = "0"
            If mskcdEmpresaBancoob.Text = "" Then mskcdEmpresaBancoob.Text = "0"
            If IsNull(mskdsIdentBancoob.Text) Then mskdsIdentBancoob.Text = ""
            If IsNull(mskcdMovBancoob.Text) Then mskcdMovBancoob.Text = "0"
            If mskcdMovBancoob.Text = "" Then mskcdMovBancoob.Text = "0"

        End If

        If cboInBanco.ListIndex = 7 Then
            ' For txtNumRemessaOBM and txtNumOBM, the null check and the empty check assign
            ' different defaults ("1" versus "0", and "0" versus "1"). Which check matches decides
            ' the value that reaches NrSequenciaArquivo or NrConvenioLote.
            If IsNull(txtNumRemessaOBM.Text) Then txtNumRemessaOBM.Text = "1"
            If IsNull(txtNumConvenioOBM.Text) Then txtNumConvenioOBM.Text = "0"
            If IsNull(txtCodPrefSistOBM.Text) Then txtCodPrefSistOBM.Text = "0"
            If IsNull(txtNumAgOBM.Text) Then txtNumAgOBM.Text = "0"
            If IsNull(txtNumContaOBM.Text) Then txtNumContaOBM.Text = "0"
            If IsNull(txtNumOBM.Text) Then txtNumOBM.Text = "0"

            If txtNumRemessaOBM.Text = "" Then txtNumRemessaOBM.Text = "0"
            If txtNumConvenioOBM.Text = "" Then txtNumConvenioOBM.Text = "0"
            If txtCodPrefSistOBM.Text = "" Then txtCodPrefSistOBM.Text = "0"
            If txtNumAgOBM.Text = "" Then txtNumAgOBM.Text = "0"
            If txtNumContaOBM.Text = "" Then txtNumContaOBM.Text = "0"
            If txtNumOBM.Text = "" Then txtNumOBM.Text = "1"

        End If

        'Verifica se já existe!
        glbSQL = "SELECT * FROM InstalacaoCreditoBancario where NmBanco = "

        ' The name appended here is the row key for the bank. It must match the name used in the
        ' UPDATE's WHERE clause and in the INSERT's first value, or the existence check and the
        ' write would address different rows.
        If cboInBanco.ListIndex = 0 Then
            glbSQL = glbSQL & "'BANESTADO'"
        ElseIf cboInBanco.ListIndex = 1 Then
            glbSQL = glbSQL & "'BBOBN600'"
        ElseIf cboInBanco.ListIndex = 2 Then
            glbSQL = glbSQL & "'CEF'"
        ElseIf cboInBanco.ListIndex = 3 Then
            glbSQL = glbSQL & "'SICREDI'"
        ElseIf cboInBanco.ListIndex = 4 Then
            glbSQL = glbSQL & "'BANDEPE'"
        ElseIf cboInBanco.ListIndex = 5 Then
            glbSQL = glbSQL & "'BANESTES'"
        ElseIf cboInBanco.ListIndex = 6 Then
            glbSQL = glbSQL & "'BANCOOB'"
        ElseIf cboInBanco.ListIndex = 7 Then
            glbSQL = glbSQL & "'BANESTESOBM'"
        End If


        ' The lookup fills SnpInstalacaoCredito as a clone recordset. If the call returns False,
        ' Not gives True (-1), which is not 0, so the method returns without writing and without
        ' telling the user. A True result gives False (0), and execution continues.
        If (Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.CloneRecordset, _
                              glbPlataforma, _
                              SnpInstalacaoCredito _
                            )) <> 0 _
        Then
            Return
        End If

        With SnpInstalacaoCredito

            ' A non-empty recordset means a row for this bank name already exists, so that row is
            ' updated. Otherwise a new row is inserted, which means saving the same bank twice
            ' produces an UPDATE the second time.
            If Not .EOF Then
                ' Each index branch below appends its own comma-separated SET list. The last
                ' assignment in every branch has no trailing comma, because " WHERE " is appended
                ' directly after it.
                glbSQL = "UPDATE InstalacaoCreditoBancario SET "

                If cboInBanco.ListIndex = 0 Then
                    ' Text columns are written as the value passed through supDuplicaAspas and
                    ' wrapped in double-quote characters. Space(1) puts a single blank in text
                    ' columns for which this branch has no input.
                    glbSQL = glbSQL & "NrConvenioEmpresa = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "NrConvenioLote = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    ' Val reads only leading digits, and its result is written unquoted. For
                    ' example, "0123" gives 123, "12-3" gives 12, and "" gives 0.
                    glbSQL = glbSQL & "NrAgenciaDebito = " & Val(txtNrAgenciadebito.Text) & ", "
                    glbSQL = glbSQL & "DgAgenciaDebito = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "NrContaDebito = " & Val(txtNrContaDebito.Text) & ", "
                    glbSQL = glbSQL & "DgContaDebito = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "DgAgenciaConta = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "CdCompensacao = " & Val(txtNrBancoDestino.Text) & ", "
                    ' Only index 0 fills NrContaSegmentoB from the form. The INSERT branches for
                    ' the other banks write 0 in that position.
                    glbSQL = glbSQL & "NrContaSegmentoB = " & Val(txtNrSetor.Text) & ", "
                    glbSQL = glbSQL & "NrSequenciaArquivo = " & Val(txtNrRemessa.Text)

                End If


                If cboInBanco.ListIndex = 1 Then
                    ' The contract number goes through Val and then Str6 before being quoted. The
                    ' lot number is quoted straight from its Val result.
                    glbSQL = glbSQL & "NrConvenioEmpresa = " & """" & supDuplicaAspas(Str6(Val(txtNrContratoOBN.Text))) & """" & ", "
                    glbSQL = glbSQL & "NrConvenioLote = " & """" & supDuplicaAspas(Val(txtNrOBOBN.Text)) & """" & ", "
                    glbSQL = glbSQL & "NrAgenciaDebito = " & Val(txtNrAgenciaDebitoOBN.Text) & ", "
                    glbSQL = glbSQL & "DgAgenciaDebito = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "NrContaDebito = " & Val(txtNrAgenciaOBN.Text) & ", "
                    glbSQL = glbSQL & "DgContaDebito = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "DgAgenciaConta = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "CdCompensacao = " & Val(txtNrREOBN.Text) & ", "
                    glbSQL = glbSQL & "NrSequenciaArquivo = " & Val(txtNrRemessaOBN.Text)

                End If

                If cboInBanco.ListIndex = 2 Then
                    ' This pads or cuts the agreement text to exactly twenty characters. For
                    ' example, "12345" becomes "12345" followed by 15 spaces, and a 25-character
                    ' entry keeps only its first 20 characters with no padding added.
                    glbSQL = glbSQL & "NrConvenioEmpresa = " & """" & supDuplicaAspas(Mid(txtnrConvenio.Text, 1, 20) & Space(20 - Len(Mid(txtnrConvenio.Text, 1, 20)))) & """" & ", "
                    glbSQL = glbSQL & "NrConvenioLote = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "NrAgenciaDebito = " & 0 & ", "
                    glbSQL = glbSQL & "DgAgenciaDebito = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "NrContaDebito = " & 0 & ", "
                    glbSQL = glbSQL & "DgContaDebito = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "DgAgenciaConta = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "CdCompensacao = " & 0 & ", "

                    ' cdOperacaoCCFilial is the only optional assignment in the SET list. When the
                    ' field is blank the stored value is left as it was. It sits before
                    ' NrSequenciaArquivo, so the comma that follows it is always followed by
                    ' another assignment.
                    If (Me.txtcdOperacaoCCFilial.Text <> "") Then
                        glbSQL = glbSQL & "cdOperacaoCCFilial = " & Val(Me.txtcdOperacaoCCFilial.Text) & ", "
                    End If

                    glbSQL = glbSQL & "NrSequenciaArquivo = " & Val(txtnrArquivo.Text) & ", "
                    ' inVerificaCPF is stored as 1 when optSIACC is selected and 2 otherwise. The
                    ' INSERT path uses the same rule.
                    glbSQL = glbSQL & "inVerificaCPF = " & (If(Me.optSIACC.Value, 1, 2))


                End If

                If cboInBanco.ListIndex = 3 Then
                    ' Both text inputs are padded to twenty characters as in the branch above. The
                    ' sequence number is fixed at 0 for this bank.
                    glbSQL = glbSQL & "NrConvenioEmpresa = " & """" & supDuplicaAspas(Mid(txtcdLancamento.Text, 1, 20) & Space(20 - Len(Mid(txtcdLancamento.Text, 1, 20)))) & """" & ", "
                    glbSQL = glbSQL & "NrConvenioLote = " & """" & supDuplicaAspas(Mid(txtdsDocto.Text, 1, 20) & Space(20 - Len(Mid(txtdsDocto.Text, 1, 20)))) & """" & ", "
                    glbSQL = glbSQL & "NrAgenciaDebito = " & 0 & ", "
                    glbSQL = glbSQL & "DgAgenciaDebito = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "NrContaDebito = " & 0 & ", "
                    glbSQL = glbSQL & "DgContaDebito = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "DgAgenciaConta = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "CdCompensacao = " & 0 & ", "
                    glbSQL = glbSQL & "NrSequenciaArquivo = 0"

                End If

                If cboInBanco.ListIndex = 4 Then
                    ' The masked convenio text is padded or cut to twenty characters. Every
                    ' numeric column in this branch is written as 0.
                    glbSQL = glbSQL & "NrConvenioEmpresa = " & """" & supDuplicaAspas(Mid(mskNrConvenioBandepe.Text, 1, 20) & Space(20 - Len(Mid(mskNrConvenioBandepe.Text, 1, 20)))) & """" & ", "
                    glbSQL = glbSQL & "NrConvenioLote = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "NrAgenciaDebito = " & 0 & ", "
                    glbSQL = glbSQL & "DgAgenciaDebito = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "NrContaDebito = " & 0 & ", "
                    glbSQL = glbSQL & "DgContaDebito = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "DgAgenciaConta = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "CdCompensacao = " & 0 & ", "
                    glbSQL = glbSQL & "NrSequenciaArquivo = 0"

                End If

                ' Only four columns are set for this bank, so every other column keeps its stored
                ' value. NrConvenioEmpresa is written here as an unquoted number, unlike the other
                ' branches.
                If cboInBanco.ListIndex = 5 Then
                    glbSQL = glbSQL & "NrConvenioEmpresa = " & Val(mskcdEmpresa.Text) & ","
                    glbSQL = glbSQL & " NrContaDebito = " & Val(msknrContaCorrBanestes.Text) & ","

                    ' The OptCI choice is stored in NrSequenciaArquivo: 0 when OptCI is checked, 1
                    ' otherwise. The INSERT makes the same choice.
                    If OptCI.Value = True Then
                        glbSQL = glbSQL & " NrSequenciaArquivo = 0,"
                    Else
                        glbSQL = glbSQL & " NrSequenciaArquivo = 1,"
                    End If

                    ' The CNPJ text is converted with Val, formatted by Format6 with a
                    ' fourteen-zero pattern, and written unquoted into NrInscricao.
                    glbSQL = glbSQL & " NrInscricao = " & Format6(Val(mskCNPJBanestes.Text), "00000000000000", 0, 0)

                End If

                ' Only the three columns specific to this bank are updated. The columns the other
                ' branches set stay unchanged.
                If cboInBanco.ListIndex = 6 Then
                    glbSQL = glbSQL & "cdEmpresaConveniada = " & Val(mskcdEmpresaBancoob.Text) & ","
                    glbSQL = glbSQL & " dsTipoOrgao = " & """" & supDuplicaAspas(mskdsIdentBancoob.Text) & """" & ", "
                    glbSQL = glbSQL & " cdMovimentacao = " & Val(mskcdMovBancoob.Text)

                End If

                If cboInBanco.ListIndex = 7 Then
                    ' The system prefix code is stored in cdEmpresaConveniada, and the remessa
                    ' number is stored in NrSequenciaArquivo.
                    glbSQL = glbSQL & "NrConvenioEmpresa = " & """" & supDuplicaAspas(Str6(Val(txtNumConvenioOBM.Text))) & """" & ", "
                    glbSQL = glbSQL & "NrConvenioLote = " & """" & supDuplicaAspas(Val(txtNumOBM.Text)) & """" & ", "
                    glbSQL = glbSQL & "NrAgenciaDebito = " & Val(txtNumAgOBM.Text) & ", "
                    glbSQL = glbSQL & "DgAgenciaDebito = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "NrContaDebito = " & Val(txtNumContaOBM.Text) & ", "
                    glbSQL = glbSQL & "DgContaDebito = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "DgAgenciaConta = " & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "cdEmpresaConveniada = " & Val(txtCodPrefSistOBM.Text) & ", "
                    glbSQL = glbSQL & "NrSequenciaArquivo = " & Val(txtNumRemessaOBM.Text)

                End If

                ' The WHERE clause repeats the same index-to-name mapping as the lookup, so the
                ' UPDATE targets the row the SELECT found.
                glbSQL = glbSQL & " WHERE "

                glbSQL = glbSQL & "NmBanco = "

                If cboInBanco.ListIndex = 0 Then
                    glbSQL = glbSQL & "'BANESTADO'"
                ElseIf cboInBanco.ListIndex = 1 Then
                    glbSQL = glbSQL & "'BBOBN600'"
                ElseIf cboInBanco.ListIndex = 2 Then
                    glbSQL = glbSQL & "'CEF'"
                ElseIf cboInBanco.ListIndex = 3 Then
                    glbSQL = glbSQL & "'SICREDI'"
                ElseIf cboInBanco.ListIndex = 4 Then
                    glbSQL = glbSQL & "'BANDEPE'"
                ElseIf cboInBanco.ListIndex = 5 Then
                    glbSQL = glbSQL & "'BANESTES'"
                ElseIf cboInBanco.ListIndex = 6 Then
                    glbSQL = glbSQL & "'BANCOOB'"
                ElseIf cboInBanco.ListIndex = 7 Then
                    glbSQL = glbSQL & "'BANESTESOBM'"
                End If

            Else

                ' The INSERT names 15 columns in a fixed order. Each of the eight branches below
                ' appends exactly 15 values in that same order and closes the list with ")".
                ' Adding a column means every branch must gain a value at the matching position.
                glbSQL = "INSERT INTO InstalacaoCreditoBancario ("
                glbSQL = glbSQL & "NmBanco, "
                glbSQL = glbSQL & "NrConvenioEmpresa, "
                glbSQL = glbSQL & "NrConvenioLote, "
                glbSQL = glbSQL & "NrAgenciaDebito, "
                glbSQL = glbSQL & "DgAgenciaDebito, "
                glbSQL = glbSQL & "NrContaDebito, "
                glbSQL = glbSQL & "DgContaDebito, "
                glbSQL = glbSQL & "DgAgenciaConta, "
                glbSQL = glbSQL & "CdCompensacao, "
                glbSQL = glbSQL & "NrContaSegmentoB, "
                glbSQL = glbSQL & "inVerificaCPF, "
                glbSQL = glbSQL & "NrSequenciaArquivo,"
                glbSQL = glbSQL & "cdEmpresaConveniada, "
                glbSQL = glbSQL & "dsTipoOrgao, "
                glbSQL = glbSQL & "cdMovimentacao "
                glbSQL = glbSQL & " ) VALUES ( "

                'BANESTADO
                If cboInBanco.ListIndex = 0 Then
                    ' The values are, in order: the bank name; two blank text columns; the agency;
                    ' a blank; the account; two blanks; the destination bank code; the sector; 0
                    ' for inVerificaCPF; the remessa sequence; 0 for cdEmpresaConveniada; a blank
                    ' dsTipoOrgao; and 0 for cdMovimentacao.
                    glbSQL = glbSQL & "'BANESTADO', "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & Val(txtNrAgenciadebito.Text) & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & Val(txtNrContaDebito.Text) & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & Val(txtNrBancoDestino.Text) & ", "
                    glbSQL = glbSQL & Val(txtNrSetor.Text) & ", "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & Val(txtNrRemessa.Text) & ","
                    glbSQL = glbSQL & "0" & " ,"
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "0" & " )"

                ElseIf cboInBanco.ListIndex = 1 Then    'BBOBN600
                    glbSQL = glbSQL & "'BBOBN600', "
                    ' Here the contract and OB numbers are quoted directly from their Val results.
                    ' The UPDATE path wraps the contract number in Str6 first.
                    glbSQL = glbSQL & """" & supDuplicaAspas(Val(txtNrContratoOBN.Text)) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Val(txtNrOBOBN.Text)) & """" & ", "
                    glbSQL = glbSQL & Val(txtNrAgenciaDebitoOBN.Text) & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & Val(txtNrAgenciaOBN.Text) & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & Val(txtNrREOBN.Text) & ", "
                    glbSQL = glbSQL & Val(txtNrRemessaOBN.Text) & ", "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & 0 & ","
                    glbSQL = glbSQL & "0" & " ,"
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "0" & " )"

                ElseIf cboInBanco.ListIndex = 2 Then    'CEF
                    glbSQL = glbSQL & "'CEF', "
                    ' The CEF convenio is padded to twenty characters as in the UPDATE.
                    glbSQL = glbSQL & """" & supDuplicaAspas(Mid(txtnrConvenio.Text, 1, 20) & Space(20 - Len(Mid(txtnrConvenio.Text, 1, 20)))) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    ' This is the 11th value, inVerificaCPF, chosen from optSIACC as in the
                    ' UPDATE. The 12th value is the file number from txtnrArquivo.
                    glbSQL = glbSQL & (If(Me.optSIACC.Value, 1, 2)) & ", "
                    glbSQL = glbSQL & Val(txtnrArquivo.Text) & ","
                    glbSQL = glbSQL & "0" & " ,"
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "0" & " )"

                ElseIf cboInBanco.ListIndex = 3 Then    'SICREDI
                    glbSQL = glbSQL & "'SICREDI', "
                    ' Both SICREDI text values are padded to twenty characters. Every numeric
                    ' position after them, including the sequence, is 0.
                    glbSQL = glbSQL & """" & supDuplicaAspas(Mid(txtcdLancamento.Text, 1, 20) & Space(20 - Len(Mid(txtcdLancamento.Text, 1, 20)))) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Mid(txtdsDocto.Text, 1, 20) & Space(20 - Len(Mid(txtdsDocto.Text, 1, 20)))) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & "0" & ", "
                    glbSQL = glbSQL & 0 & ","
                    glbSQL = glbSQL & "0" & " ,"
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "0" & " )"

                ElseIf cboInBanco.ListIndex = 4 Then    'BANDEPE
                    glbSQL = glbSQL & "'BANDEPE', "
                    ' BANDEPE fills only the convenio text from the form. The remaining positions
                    ' receive blanks or zeros in column order.
                    glbSQL = glbSQL & """" & supDuplicaAspas(Mid(mskNrConvenioBandepe.Text, 1, 20) & Space(20 - Len(Mid(mskNrConvenioBandepe.Text, 1, 20)))) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & "0" & ", "
                    glbSQL = glbSQL & 0 & ","
                    glbSQL = glbSQL & "0" & " ,"
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "0" & " )"

                ElseIf cboInBanco.ListIndex = 6 Then 'BANCOOB
                    ' Apart from the bank name, this branch takes its input only in the last three
                    ' positions: cdEmpresaConveniada, dsTipoOrgao and cdMovimentacao. Unlike the
                    ' convenio fields, dsTipoOrgao is quoted without padding.
                    glbSQL = glbSQL & "'BANCOOB', "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & "0" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & Val(mskcdEmpresaBancoob.Text) & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(mskdsIdentBancoob.Text) & """" & ", "
                    glbSQL = glbSQL & Val(mskcdMovBancoob.Text) & ")"

                ElseIf cboInBanco.ListIndex = 5 Then 'BANESTES
                    ' Index 5 is tested after index 6 in this chain. The order has no effect,
                    ' because each ElseIf compares against a different index.
                    glbSQL = glbSQL & "'BANESTES', "
                    glbSQL = glbSQL & Val(mskcdEmpresa.Text) & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & Val(msknrContaCorrBanestes.Text) & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & "0" & ", "


                    ' This value fills the 12th column, NrSequenciaArquivo, with the same OptCI
                    ' rule as the UPDATE. The separating comma is appended on its own line
                    ' afterwards.
                    If OptCI.Value = True Then
                        glbSQL = glbSQL & " 0"
                    Else
                        glbSQL = glbSQL & " 1"
                    End If

                    glbSQL = glbSQL & ","
                    glbSQL = glbSQL & "0" & " ,"
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "0" & " )"

                ElseIf cboInBanco.ListIndex = 7 Then    'BANESTESOBM
                    glbSQL = glbSQL & "'BANESTESOBM', "
                    ' Counting positions: after the account come 0 for DgAgenciaConta,
                    ' CdCompensacao, NrContaSegmentoB and inVerificaCPF. Then the remessa number
                    ' goes to NrSequenciaArquivo and the prefix code to cdEmpresaConveniada.
                    glbSQL = glbSQL & """" & supDuplicaAspas(Str6(Val(txtNumConvenioOBM.Text))) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Val(txtNumOBM.Text)) & """" & ", "
                    glbSQL = glbSQL & Val(txtNumAgOBM.Text) & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & Val(txtNumContaOBM.Text) & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "0" & ", "
                    glbSQL = glbSQL & "0" & ", "
                    glbSQL = glbSQL & "0" & ", "
                    glbSQL = glbSQL & "0" & ", "
                    glbSQL = glbSQL & Val(txtNumRemessaOBM.Text) & ", "
                    glbSQL = glbSQL & Val(txtCodPrefSistOBM.Text) & " ,"
                    glbSQL = glbSQL & """" & supDuplicaAspas(Space(1)) & """" & ", "
                    glbSQL = glbSQL & "0" & " )"

                End If

            End If

            ' The lookup recordset is closed before the write runs. By this point glbSQL holds the
            ' UPDATE or INSERT built above, not the SELECT.
            .Close()

            ' The statement runs in ExecuteSQL mode with no recordset argument. The return value
            ' is discarded, so this method does not detect a failed write.
            Call supCreateRecordset(glbSQL, _
                                    0, _
                                    glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    TipoRecordset.ExecuteSQL, _
                                    glbPlataforma _
                                  )

        End With

    End Sub


End Class
