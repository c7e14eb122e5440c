' Rebuilds the PermissaoGravacaoExclusao table from the table named by locTabela, then reconciles
' it against the table named by locTabela2. All SQL is built as text in the shared glbSQL buffer
' and run through supCreateRecordset with the global connection values. The work runs in phases.
' First comes a transactional wipe-and-copy. Then either the locTabela2 rows missing from the
' permission table are appended, or, when none are missing, module-filtered orphan rows are
' deleted and matched rows are refreshed. Each phase overwrites glbSQL before running, and every
' failure path leads to the single Trata_Erro label.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Module modGPLIB

    ''' <summary>
    ''' Used here only as the mouse pointer value set when the backup routine starts, not as an
    ''' error code.
    ''' </summary>
    Private Const ERROR_BAD_FORMAT As Integer = 11

    ''' <summary>
    ''' identificadorModulo limits which orphaned permission rows the cleanup phase may delete; an
    ''' empty string targets options without a module suffix.
    ''' </summary>
    Public Sub BackupAgrupaPermissoesUsuarios(ByVal identificadorModulo As String)

        ' Holds the locTabela2 row matching the current permission row during the refresh phase;
        ' it is reopened for each row and closed only at the end.
        Dim snpAux As DAORecordset
        Screen6.MousePointer = ERROR_BAD_FORMAT
        On Error GoTo Trata_Erro

        ' The wipe and the bulk copy share one transaction, which is committed before any per-row
        ' work starts.
        Call supBeginTrans()

        ' Runs through supCreateRecordset like a query; a false return means the statement failed.
        glbSQL = "DELETE from PermissaoGravacaoExclusao"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsSnapshot, glbPlataforma) Then GoTo Trata_Erro

        ' Copies locTabela column for column under the same names, so both tables must expose
        ' these fourteen columns.
        glbSQL = "INSERT INTO PermissaoGravacaoExclusao "
        glbSQL = glbSQL & "SELECT CdUsuario as CdUsuario,"
        glbSQL = glbSQL & "tpAutorizador as tpAutorizador,"
        glbSQL = glbSQL & "tpPermissao as tpPermissao,"
        glbSQL = glbSQL & "ChOpcao as ChOpcao,"
        glbSQL = glbSQL & "InGravacaoNegada as InGravacaoNegada,"
        glbSQL = glbSQL & "InExclusaoNegada as InExclusaoNegada,"
        glbSQL = glbSQL & "InAutorizacao as InAutorizacao,"
        glbSQL = glbSQL & "CdUsuarioAutorizador as CdUsuarioAutorizador,"
        glbSQL = glbSQL & "inAutorizacaoGravacao as inAutorizacaoGravacao,"
        glbSQL = glbSQL & "tpAutorizadorGravacao as tpAutorizadorGravacao,"
        glbSQL = glbSQL & "cdAutorizadorGravacao as cdAutorizadorGravacao,"
        glbSQL = glbSQL & "inAutorizacaoExclusao as inAutorizacaoExclusao,"
        glbSQL = glbSQL & "tpAutorizadorExclusao as tpAutorizadorExclusao,"
        glbSQL = glbSQL & "cdAutorizadorExclusao as cdAutorizadorExclusao "
        glbSQL = glbSQL & "FROM " & locTabela

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsSnapshot, glbPlataforma) Then
            ' Error numbers 8152 and 12899 are passed to BackupTrataErro, and 245 is ignored; in
            ' those three cases the commit still runs, while any other failure skips it.
            If Err().Number = 8152 Or Err().Number = 12899 Then
                BackupTrataErro()
            ElseIf Err().Number = 245 Then
            Else
                GoTo Trata_Erro
            End If
        End If

        Call supCommitTrans()

        ' The key is CdUsuario, ChOpcao and tpPermissao throughout. This query lists locTabela2
        ' rows whose key is absent from PermissaoGravacaoExclusao.
        glbSQL = "SELECT * from " & locTabela2
        glbSQL = glbSQL & " where not exists (select CdUsuario, ChOpcao, tpPermissao from PermissaoGravacaoExclusao"
        glbSQL = glbSQL & " Where PermissaoGravacaoExclusao.CdUsuario = " & locTabela2 & ".CdUsuario"
        glbSQL = glbSQL & " And PermissaoGravacaoExclusao.ChOpcao = " & locTabela2 & ".ChOpcao"
        glbSQL = glbSQL & " And PermissaoGravacaoExclusao.tpPermissao = " & locTabela2 & ".tpPermissao"
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsDynaset, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ' The cleanup and refresh phases run only when nothing is missing; if any row is appended,
        ' the routine exits right after this loop.
        If snpWork.EOF Then GoTo NaoHaNovosUsuarios

        While Not snpWork.EOF
            glbSQL = "INSERT INTO PermissaoGravacaoExclusao (CdUsuario, tpAutorizador, tpPermissao, "
            glbSQL = glbSQL & "ChOpcao, InGravacaoNegada, InExclusaoNegada, InAutorizacao, CdUsuarioAutorizador, "
            glbSQL = glbSQL & "inAutorizacaoGravacao, tpAutorizadorGravacao, cdAutorizadorGravacao, inAutorizacaoExclusao, "
            glbSQL = glbSQL & "tpAutorizadorExclusao,cdAutorizadorExclusao) VALUES ("
            ' Numeric columns fall back to 0 when null. Text columns are wrapped in double quotes,
            ' with embedded quotes doubled by supDuplicaAspas. cdusuario is written without a null
            ' fallback.
            glbSQL = glbSQL & snpWork("cdusuario").Value & ","
            glbSQL = glbSQL & (If(IsNull(snpWork("tpAutorizador").Value), 0, snpWork("tpAutorizador").Value)) & ","
            glbSQL = glbSQL & (If(IsNull(snpWork("tpPermissao").Value), 0, snpWork("tpPermissao").Value)) & ","
            glbSQL = glbSQL & """" & supDuplicaAspas(snpWork("chOpcao").Value) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(snpWork("InGravacaoNegada").Value) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(snpWork("InExclusaoNegada").Value) & """, "
            glbSQL = glbSQL & (If(IsNull(snpWork("inAutorizacao").Value), 0, snpWork("inAutorizacao").Value)) & ","
            glbSQL = glbSQL & (If(IsNull(snpWork("cdUsuarioAutorizador").Value), 0, snpWork("cdUsuarioAutorizador").Value)) & ","
            glbSQL = glbSQL & (If(IsNull(snpWork("inAutorizacaoGravacao").Value), 0, snpWork("inAutorizacaoGravacao").Value)) & ","
            glbSQL = glbSQL & (If(IsNull(snpWork("tpAutorizadorGravacao").Value), 0, snpWork("tpAutorizadorGravacao").Value)) & ","
            glbSQL = glbSQL & (If(IsNull(snpWork("cdAutorizadorGravacao").Value), 0, snpWork("cdAutorizadorGravacao").Value)) & ","
            glbSQL = glbSQL & (If(IsNull(snpWork("inAutorizacaoExclusao").Value), 0, snpWork("inAutorizacaoExclusao").Value)) & ","
            glbSQL = glbSQL & (If(IsNull(snpWork("tpAutorizadorExclusao").Value), 0, snpWork("tpAutorizadorExclusao").Value)) & ","
            glbSQL = glbSQL & (If(IsNull(snpWork("cdAutorizadorExclusao").Value), 0, snpWork("cdAutorizadorExclusao").Value))
            glbSQL = glbSQL & ")"

            ' A failed insert calls supRollback and then goes to Trata_Erro.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsSnapshot, glbPlataforma) Then Call supRollback() : GoTo Trata_Erro
            snpWork.MoveNext()

        End While

        snpWork.Close()
        Exit Sub

NaoHaNovosUsuarios:
        snpWork.Close()

        ' This is the reverse check: permission rows whose key no longer appears in locTabela2,
        ' which are candidates for deletion.
        glbSQL = "SELECT * from PermissaoGravacaoExclusao"
        glbSQL = glbSQL & " where not exists (select CdUsuario, ChOpcao, tpPermissao from " & locTabela2
        glbSQL = glbSQL & " Where PermissaoGravacaoExclusao.CdUsuario = " & locTabela2 & ".CdUsuario"
        glbSQL = glbSQL & " And PermissaoGravacaoExclusao.ChOpcao = " & locTabela2 & ".ChOpcao"
        glbSQL = glbSQL & " And PermissaoGravacaoExclusao.tpPermissao = " & locTabela2 & ".tpPermissao"
        glbSQL = glbSQL & ") "

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsDynaset, glbPlataforma, snpWork) Then Exit Sub

        While Not snpWork.EOF

            ' The fourth character from the end marks a module suffix. For chOpcao
            ' "frmPedido_ABC", Right 4 is "_ABC": an empty identificadorModulo skips the row,
            ' while "ABC" deletes it. For "frmPedido", Right 4 is "dido", so only an empty
            ' identificadorModulo deletes it. Because exactly four characters are compared, a
            ' match needs a three-character identifier.
            If identificadorModulo = "" Then
                If Mid$(Right$(snpWork("chOpcao").Value, 4), 1, 1) = "_" Then GoTo RemoverSnpTemp
            Else
                If Right$(snpWork("chOpcao").Value, 4) <> "_" & identificadorModulo Then GoTo RemoverSnpTemp
            End If

            ' Deletes by the full key of the current row, so every row sharing that key is removed
            ' by one statement.
            glbSQL = "DELETE FROM PermissaoGravacaoExclusao WHERE "
            glbSQL = glbSQL & " CdUsuario = " & snpWork("cdusuario").Value
            glbSQL = glbSQL & " And ChOpcao = """ & supDuplicaAspas(snpWork("chOpcao").Value) & """"
            glbSQL = glbSQL & " And tpPermissao = " & snpWork("tpPermissao").Value

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsSnapshot, glbPlataforma) Then Call supRollback() : GoTo Trata_Erro

RemoverSnpTemp:
            snpWork.MoveNext()
        End While

        snpWork.Close()

        ' Rows present in both tables are refreshed. Each is deleted and then reinserted from its
        ' locTabela2 counterpart, so the locTabela2 values win.
        glbSQL = "SELECT * from PermissaoGravacaoExclusao"
        glbSQL = glbSQL & " where exists (select CdUsuario, ChOpcao, tpPermissao from " & locTabela2
        glbSQL = glbSQL & " Where PermissaoGravacaoExclusao.CdUsuario = " & locTabela2 & ".CdUsuario"
        glbSQL = glbSQL & " And PermissaoGravacaoExclusao.ChOpcao = " & locTabela2 & ".ChOpcao"
        glbSQL = glbSQL & " And PermissaoGravacaoExclusao.tpPermissao = " & locTabela2 & ".tpPermissao"
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsDynaset, glbPlataforma, snpWork) Then Exit Sub

        ' The progress display opened here is updated once per row and destroyed after the loop.
        Call InstanciaProgressoCria("", 1, False, "Atualizando Permissões", "", " ", " ", False)

        Dim locItemAtu As Integer

        While Not snpWork.EOF

            locItemAtu = locItemAtu + 1
            ' locItemAtu starts at zero and counts rows processed, giving text such as "3 de 10".
            Call InstanciaProgressoAtualiza("Aguarde... ", "Atualizando Permissões ", locItemAtu & " de " & snpWork.RecordCount, "", 0)

            glbSQL = "DELETE FROM PermissaoGravacaoExclusao WHERE "
            glbSQL = glbSQL & " CdUsuario = " & snpWork("cdusuario").Value
            glbSQL = glbSQL & " And ChOpcao = """ & supDuplicaAspas(snpWork("chOpcao").Value) & """"
            glbSQL = glbSQL & " And tpPermissao = " & snpWork("tpPermissao").Value

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsSnapshot, glbPlataforma) Then Call supRollback() : GoTo Trata_Erro

            glbSQL = "select * from " & locTabela2
            glbSQL = glbSQL & " Where " & locTabela2 & ".CdUsuario = " & snpWork("cdusuario").Value
            glbSQL = glbSQL & " And " & locTabela2 & ".ChOpcao = """ & supDuplicaAspas(snpWork("chOpcao").Value) & """"
            glbSQL = glbSQL & " And " & locTabela2 & ".tpPermissao = " & snpWork("tpPermissao").Value

            ' Only the first matching locTabela2 row is reinserted. Since the existence check
            ' found a match, a row is normally present, but if none is returned the deleted row
            ' stays deleted.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsDynaset, glbPlataforma, snpAux) Then Exit Sub

            If Not snpAux.EOF Then

                ' Same column mapping and null defaults as the append loop, read from snpAux
                ' instead of snpWork.
                glbSQL = "INSERT INTO PermissaoGravacaoExclusao (CdUsuario, tpAutorizador, tpPermissao, "
                glbSQL = glbSQL & "ChOpcao, InGravacaoNegada, InExclusaoNegada, InAutorizacao, CdUsuarioAutorizador, "
                glbSQL = glbSQL & "inAutorizacaoGravacao, tpAutorizadorGravacao, cdAutorizadorGravacao, inAutorizacaoExclusao, "
                glbSQL = glbSQL & "tpAutorizadorExclusao,cdAutorizadorExclusao) VALUES ("
                glbSQL = glbSQL & snpAux("cdusuario").Value & ","
                glbSQL = glbSQL & (If(IsNull(snpAux("tpAutorizador").Value), 0, snpAux("tpAutorizador").Value)) & ","
                glbSQL = glbSQL & (If(IsNull(snpAux("tpPermissao").Value), 0, snpAux("tpPermissao").Value)) & ","

                glbSQL = glbSQL & """" & supDuplicaAspas(snpAux("chOpcao").Value) & """, "
                glbSQL = glbSQL & """" & supDuplicaAspas(snpAux("InGravacaoNegada").Value) & """, "
                glbSQL = glbSQL & """" & supDuplicaAspas(snpAux("InExclusaoNegada").Value) & """, "
                glbSQL = glbSQL & (If(IsNull(snpAux("inAutorizacao").Value), 0, snpAux("inAutorizacao").Value)) & ","
                glbSQL = glbSQL & (If(IsNull(snpAux("cdUsuarioAutorizador").Value), 0, snpAux("cdUsuarioAutorizador").Value)) & ","
                glbSQL = glbSQL & (If(IsNull(snpAux("inAutorizacaoGravacao").Value), 0, snpAux("inAutorizacaoGravacao").Value)) & ","
                glbSQL = glbSQL & (If(IsNull(snpAux("tpAutorizadorGravacao").Value), 0, snpAux("tpAutorizadorGravacao").Value)) & ","
                glbSQL = glbSQL & (If(IsNull(snpAux("cdAutorizadorGravacao").Value), 0, snpAux("cdAutorizadorGravacao").Value)) & ","
                glbSQL = glbSQL & (If(IsNull(snpAux("inAutorizacaoExclusao").Value), 0, snpAux("inAutorizacaoExclusao").Value)) & ","
                glbSQL = glbSQL & (If(IsNull(snpAux("tpAutorizadorExclusao").Value), 0, snpAux("tpAutorizadorExclusao").Value)) & ","
                glbSQL = glbSQL & (If(IsNull(snpAux("cdAutorizadorExclusao").Value), 0, snpAux("cdAutorizadorExclusao").Value))
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsSnapshot, glbPlataforma) Then Call supRollback() : GoTo Trata_Erro

            End If

            snpWork.MoveNext()
        End While

        Call InstanciaProgressoDestroi()

        ' Errors are ignored from here, so closing snpAux cannot reach the handler; snpAux is
        ' never opened when the refresh loop has no rows.
        On Error Resume Next

        snpAux.Close()
        snpWork.Close()
        Exit Sub

Trata_Erro:
        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
        ' calls supLimpaForm, and any other value leaves the routine.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2

                Call supLimpaForm(Nothing)

        End Select
    End Sub

End Module
