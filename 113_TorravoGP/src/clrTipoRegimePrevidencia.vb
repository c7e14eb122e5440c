' Maintains a lookup table of pension regime types, each a Short code with a description, through
' a form whose code field, description field and button bar drive every action. Leaving the code
' field loads the matching row, locks the code and enables Save, and enables Delete only when a
' row is found. The lookup button fills both fields from a search dialog that is configured
' through shared glb* globals. Save inserts or updates depending on whether the code exists, and
' Delete first checks a related mapping table; both run their SQL in a transaction and clear the
' form on success.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modRotinas
Imports GP.modComum

Public Class clrTipoRegimePrevidencia
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds the record key. Every database step converts its text with CType to Short, so "12"
    ''' becomes 12 in the WHERE clause, and the text "0" skips the filled-in checks.
    ''' </summary>
    Public WithEvents mskCdTpRegimePrev As SUControls.ISUMask
    Public WithEvents mskNmTpRegimePrevidencia As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Returns True when the code has no row in the _GP mapping table, and warns the user
    ''' otherwise. The result starts as True, so when the query cannot be opened the deletion is
    ''' still allowed.
    ''' </summary>
    Private Function funPodeExcluir(ByVal parcdTipoRegimePrevidencia As Short) As Boolean

        Dim rs As DAORecordset

        Try
            funPodeExcluir = True

            If supCreateRecordset("SELECT TOP 1 cdTipoRegimePrevidencia
                    FROM SOLLERIO_TipoRegimePrevidencia_GP
                    WHERE cdTipoRegimePrevidencia = " & parcdTipoRegimePrevidencia, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CSULForwardOnly, glbPlataforma, rs) Then

                ' A single mapping row makes RecordCount nonzero, and that blocks the delete.
                funPodeExcluir = (rs.RecordCount = 0)

                If Not funPodeExcluir Then
                    Call supSMsgBox("Não será possível excluir o registro em questão, pois o mesmo esta relacionado a algum registro (De/Para)!",
                          MsgBoxStyle.Exclamation)
                End If
            End If
        Finally
            ' The Finally closes the recordset on every path, including when an exception goes on
            ' to the caller.
            If Not rs Is Nothing Then
                rs.Close()
            End If
        End Try

    End Function
    ''' <summary>
    ''' Opens the generic search dialog. supConsultaTabela reads the glb* values set here, so all of
    ''' them must be assigned before the call.
    ''' </summary>
    Public Sub mskCdTpRegimePrev_ButtonClick()

        Try

            Call DoEvents6()

            ' Access uses the database name with an empty connect string. Other platforms use the
            ' ODBC connect string with an empty name.
            If glbPlataforma = Plataforma.msAccess Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Tipo de Regime de Previdência"
            glbNomeTabela = "SOLLERIO_TipoRegimePrevidencia"
            glbCampo = "[cdTipoRegimePrevidencia] @[dsTipoRegimePrevidencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoRegimePrevidencia dsTipoRegimePrevidencia"
            glbSQL = ""

            Call supConsultaTabela("", Nothing)

            ' A non-empty glbItemSelect means a row was picked. supRetiraRetorno is called once
            ' per column of glbRetorno, in that order, so the code comes first and the description
            ' second. Resetting glbItemSelect stops a later cancelled search from reusing this
            ' pick.
            If glbItemSelect <> "" Then
                mskCdTpRegimePrev.Text = supRetiraRetorno()
                mskNmTpRegimePrevidencia.Text = supRetiraRetorno()
                glbItemSelect = ""
            End If

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Returns True only when the query opens and returns a row. A failed query counts as absent,
    ''' which leads Save to build an INSERT.
    ''' </summary>
    Private Function funExisteCodigo(ByVal parcdTipoRegimePrevidencia As Short) As Boolean

        Dim rs As DAORecordset

        Try

            If supCreateRecordset("SELECT TOP 1 cdTipoRegimePrevidencia
                    FROM SOLLERIO_TipoRegimePrevidencia
                    WHERE cdTipoRegimePrevidencia = " & parcdTipoRegimePrevidencia, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CSULForwardOnly, glbPlataforma, rs) Then
                funExisteCodigo = Not rs.EOF
            Else
                funExisteCodigo = False
            End If

        Finally
            If Not rs Is Nothing Then
                rs.Close()
            End If
        End Try

    End Function
    Public Sub mskCdTpRegimePrev_Leave()
        Try
            ' The text "0" bypasses validation and goes straight to the load.
            If mskCdTpRegimePrev.Text <> "0" Then
                If Not supValidaCampo(mskCdTpRegimePrev) Then Exit Sub
                If Not supCampoPreenchido(mskCdTpRegimePrev) Then Exit Sub
            End If
            ' Runs only after both checks pass; it locks the code field so the key cannot change
            ' while the record is edited.
            Call LeituraTCE()
        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskNmTpRegimePrevidencia_Leave()

        Try
            ' supCampoPreenchido's result is ignored here, since nothing follows the check.
            If Not supValidaCampo(mskNmTpRegimePrevidencia) Then Exit Sub
            Call supCampoPreenchido(mskNmTpRegimePrevidencia)
        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub sbbButtonBar_Exclui()

        Try

            If mskCdTpRegimePrev.Text <> "0" Then
                If Not supCampoPreenchido(mskCdTpRegimePrev) Then Exit Sub
            End If

            ' Declining the confirmation clears the whole form instead of leaving the loaded
            ' record on screen.
            If Not supConfirmaExclusao() Then
                Call supLimpaForm(Form)
                Exit Sub
            End If

            ' The dependency check and the authorization check both run before the transaction, so
            ' nothing needs rolling back when either of them stops the delete.
            If Not funPodeExcluir(CType(Me.mskCdTpRegimePrev.Text, Short)) Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Try
                Call supBeginTrans()

                ' A False return rolls back and exits without clearing, which leaves the record on
                ' screen.
                If Not supCreateRecordset("DELETE FROM SOLLERIO_TipoRegimePrevidencia
                        WHERE cdTipoRegimePrevidencia = " & CType(Me.mskCdTpRegimePrev.Text, Short), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CSULExecute, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                Call supCommitTrans()

            Catch excecao As Exception
                ' Rolls back, then rethrows so that the outer handler reports the error through
                ' supTrataErro.
                Call supRollback()
                Throw
            End Try

            Call supLimpaForm(Me.Form)

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub sbbButtonBar_Grava()

        Dim varSQL As String

        Try

            If mskCdTpRegimePrev.Text <> "0" Then
                If Not supCampoPreenchido(mskCdTpRegimePrev) Then Exit Sub
            End If

            If Not supCampoPreenchido(mskNmTpRegimePrevidencia) Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Try
                Call supBeginTrans()

                ' The existence check runs inside the transaction and picks the statement. A code
                ' that is not found gives an INSERT; otherwise an UPDATE changes only the
                ' description.
                If Not funExisteCodigo(CType(Me.mskCdTpRegimePrev.Text, Short)) Then

                    ' supDuplicaAspas doubles each double quote so the description fits inside the
                    ' double-quoted literal. For example, 12" Regime becomes 12"" Regime.
                    varSQL = "INSERT INTO SOLLERIO_TipoRegimePrevidencia (cdTipoRegimePrevidencia, dsTipoRegimePrevidencia)
                            VALUES (" & CType(Me.mskCdTpRegimePrev.Text, Short) & ", """ &
                            supDuplicaAspas(Me.mskNmTpRegimePrevidencia.Text) & """)"

                Else

                    varSQL = "UPDATE SOLLERIO_TipoRegimePrevidencia
                            SET dsTipoRegimePrevidencia = """ & supDuplicaAspas(Me.mskNmTpRegimePrevidencia.Text) & """
                            WHERE cdTipoRegimePrevidencia = " & CType(Me.mskCdTpRegimePrev.Text, Short)

                End If

                If Not supCreateRecordset(varSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CSULExecute, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                Call supCommitTrans()

            Catch excecao As Exception
                Call supRollback()
                Throw
            End Try

            Call supLimpaForm(Me.Form)
        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Resets the fields and buttons, then re-enables the code field that LeituraTCE disabled and
    ''' returns focus to it.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Me.Inicializacao_de_Campos()
            Me.mskCdTpRegimePrev.Enabled = True
            Call supVoltaCampo(Me.mskCdTpRegimePrev)

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Applies the default properties and clears the form, then leaves Save and Delete disabled
    ''' until a code is loaded.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Me.Form)
            Call LimpaFormNovo(Me.Form)
            Call Inicializacao_de_Campos()

        Catch excecao As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Empties both fields and disables Save and Delete; only LeituraTCE turns them back on.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        Call DoEvents6()

        Me.mskCdTpRegimePrev.Clear()
        Me.mskNmTpRegimePrevidencia.Clear()

        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False

    End Sub
    ''' <summary>
    ''' Enables Save, subject to supPermiteGravacao, before querying, so a new code with no row can
    ''' still be saved. An empty code is queried as 0. When a row is found, its description fills
    ''' the name field and Delete is enabled, subject to supPermiteExclusao.
    ''' </summary>
    Private Sub LeituraTCE()

        Dim rs As DAORecordset

        Try

            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.mskCdTpRegimePrev.Enabled = False

            If Not supCreateRecordset("SELECT *
                    FROM SOLLERIO_TipoRegimePrevidencia
                    WHERE cdTipoRegimePrevidencia = " & If(Me.mskCdTpRegimePrev.Text = "", 0S, CType(Me.mskCdTpRegimePrev.Text, Short)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CSULForwardOnly, glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then Exit Sub

            Me.mskNmTpRegimePrevidencia.Text = rs("dsTipoRegimePrevidencia").Value
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

        Finally
            If Not rs Is Nothing Then
                rs.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Passes the form to the base controller, which this class then reads as Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
