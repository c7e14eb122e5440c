' Maintains the PppNaturezaExames table of exam natures, each a numeric cdNatureza with a
' description dsNatureza, through a form whose code mask, description box, button bar and four
' navigation buttons are bound to this controller. Typing a code or picking one from the lookup
' runs Leitura, which either shows an existing record through TestaLido or leaves the form ready
' for a new one. The navigation buttons load records relative to the code on screen. Grava inserts
' or updates inside a transaction, and Exclui deletes only when no PppExames row uses the code;
' both clear the form afterwards. Load and Limpa empty the fields and propose the code after the
' current maximum.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Public Class clrNaturezaExames
    Inherits SUControlador
#Region "Variaveis"
    ''' <summary>
    ''' Set True in Form_Load so that the first Form_Paint clears the form exactly once; stored in a
    ''' Short, True becomes -1, which still compares equal to True.
    ''' </summary>
    Private glfPrimeiraVez As Short
    ''' <summary>
    ''' Set to True (-1) by TestaLido when a record is shown, and reset to 0 after navigation, when
    ''' Leitura finds no row, and before each read in mskcd_Leave.
    ''' </summary>
    Private glfTopicoExiste As Short

#End Region
    Public WithEvents cmdAnterior As SUControls.ISUCommandButton
    Public WithEvents mskcd As SUControls.ISUMask
    Public WithEvents txtDs As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiro As SUControls.ISUCommandButton
    Public WithEvents cmdProximo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimo As SUControls.ISUCommandButton
#Region "Eventos do Form"
    ''' <summary>
    ''' Loads the record with the largest code below the one on screen; with codes 3, 7 and 12 and
    ''' 10 typed, the MAX subquery gives 7. A blank code gives Val 0, so only codes below 0 would
    ''' qualify.
    ''' </summary>
    Public Sub cmdAnterior_Click()
        Dim rs As DAORecordset

        Try

            ' Acts only when this button holds focus, so the handler does nothing if it is raised
            ' while another control is active.
            If Me.Form.ActiveControl6 IsNot Me.cmdAnterior Then Exit Sub

            ' The button is disabled while the query runs and re-enabled in Finally, which also
            ' runs on every Exit Sub inside the Try, so the button and cursor are always restored.
            cmdAnterior.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            '-- Recupera o maior codigo anterior ao atual
            If Not supCreateRecordset(String.Format("SELECT *
                    FROM PppNaturezaExames
                    WHERE cdNatureza in
                        (SELECT MAX(cdNatureza) FROM PppNaturezaExames WHERE cdNatureza < {0})", CInt(Val(mskcd.Text))),
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessimistic, glbPlataforma, rs) Then
                Exit Sub
            End If
            '-- Testa se encontrou
            If rs.EOF Then
                '-- Se pode editar o codigo, volta para este campo, senao volta para o campo descricao
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If
            ' On a hit the record is displayed, the code field is locked so the key cannot be
            ' edited, Exclui and Grava follow the form's permissions, and focus moves to the
            ' description.
            Call TestaLido(rs)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            glfTopicoExiste = 0
        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        Finally
            ' Checked for Nothing because rs may never be assigned if supCreateRecordset fails or
            ' throws.
            If rs IsNot Nothing Then rs.Close()
            cmdAnterior.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup: the glb globals give the title, table, bracketed column list,
    ''' per-column widths and headers (two of each, matched in order), the query and the key column
    ''' to return; glbItemSelect carries the chosen key back.
    ''' </summary>
    Public Sub mskcd_ButtonClick()
        Try
            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '-- Preenche variaveis da consulta
            '-- ==============================
            glbTituloConsulta = "Natureza dos Exames"
            glbNomeTabela = "PppNaturezaExames"
            glbCampo = "[cdNatureza][dsNatureza]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdNatureza"
            glbSQL = $"SELECT *
                    FROM PppNaturezaExames
                    ORDER BY cdNatureza"

            '-- Seta o database corrente e chama form de consulta
            '-- ============================================
            If glbPlataforma = TipoPlataforma.DataEnvironment _
                    Then
                ' The DataEnvironment platform uses the named DAO database with no connect string;
                ' any other platform uses the ODBC connection's connect string with no database
                ' name, so only one of the two is set.
                modSUSQL.glbConnect = ""
                glbNomeDatabase = CType(glbDataBaseEmpresa.Name, String)
            Else
                glbNomeDatabase = ""
                modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            Call supConsultaTabela("", Nothing)

            '-- Se retornou chave, exibe dados
            '-- ============================== 
            If glbItemSelect <> "" Then
                ' Writing the key into the code field and calling Leitura loads the chosen record
                ' as leaving the field would, but without the checks in mskcd_Leave.
                mskcd.Text = glbItemSelect
                Leitura()
            Else
                ' An empty key leaves the form as it was and returns focus to the code.
                supVoltaCampo(mskcd)
            End If
        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current code only when no PppExames row refers to it; otherwise it warns, clears
    ''' the form and stops. The user then confirms, authorization for Exclui is checked, and the
    ''' DELETE runs in a transaction that is rolled back on failure or on any exception.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim Msg As String = ""
        Dim snpWk As DAORecordset

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '-- Testa se e possivel remover o Natureza, verificando se este nao tem
            '--  nenhum registro no PCMSO
            '-- ===========================================================
            If Not supCreateRecordset(String.Format("SELECT cdNatureza
                    FROM PppExames
                    WHERE cdNatureza = {0}", CLng(Val(mskcd.Text))),
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessimistic, glbPlataforma, snpWk) Then
            End If

            '-- Testa se encontrou ou naum
            '-- ===========================================
            If Not snpWk.EOF Then
                ' 64 is the MsgBox information-icon style.
                supSMsgBox("Exclusão Inválida. Esta Natureza já possui registro no PCMSO(Exames)!", 64 + 0)
                supLimpaForm(Me.Form)
                Exit Sub
            End If

            snpWk.Close()
            '-- Pergunta se realmente deseja remover
            '-- =====================================
            If Val(mskcd.Text) > 0 Then Msg = "M0002 - Confirma a exclusão?"
            ' In MsgBox numbering, 36 is Yes/No buttons with a question icon and 6 is the Yes
            ' answer; any other answer leaves the record in place.
            If supFMsgBox(Msg, 36 + 0, 0) = 6 Then
                ' Authorization is asked only after confirmation, and a refusal exits before the
                ' transaction begins.
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
                '-- Remove do banco
                '-- ================
                Try
                    supBeginTrans()
                    If Not supCreateRecordset(
                        String.Format("DELETE FROM PppNaturezaExames
                            WHERE cdNatureza = {0}", CLng(Val(mskcd.Text))),
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then

                        supRollback()
                        Exit Sub
                    End If
                    supCommitTrans()
                Catch exceptionObject As Exception
                    supRollback()
                    ' Rethrown after the rollback so the outer Catch reports the error through
                    ' supTrataErro and the form is not cleared.
                    Throw
                End Try
                ' The form is cleared only after a committed delete.
                supLimpaForm(Me.Form)
            Else
                Exit Sub
            End If


        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Saves the screen as insert-or-update: permission, required fields and authorization are
    ''' checked, then inside one transaction a lookup by code chooses INSERT when no row exists or
    ''' UPDATE of the description otherwise. The description passes through supDuplicaAspas and is
    ''' wrapped in double quotes; the code goes through CLng(Val(...)), so "12a" becomes 12.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim strSQL As String
        Dim rs As DAORecordset
        Try

            If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub
            If Not supCampoPreenchido(mskcd) Then Exit Sub
            If Not supCampoPreenchido(txtDs) Then Exit Sub

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
            Try
                supBeginTrans()

                '-- Atualiza dados
                '-- ===============
                strSQL = $"SELECT TOP 1 *
                        FROM PppNaturezaExames
                        WHERE cdNatureza = {CLng(Val(mskcd.Text))}"
                If Not supCreateRecordset(strSQL,
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessimistic, glbPlataforma,
                                    rs) Then
                    Exit Sub
                End If
                ' EOF means no row has this code, so a new row is inserted; in both branches the
                ' code on screen is the key.
                If rs.EOF Then
                    strSQL = $"INSERT INTO PppNaturezaExames (
                            cdNatureza,
                            dsNatureza)
                        VALUES (
                            {CLng(Val(mskcd.Text))},
                            ""{supDuplicaAspas(txtDs.Text)}"")"
                Else
                    strSQL = $"UPDATE PppNaturezaExames
                            SET dsNatureza = ""{supDuplicaAspas(txtDs.Text)}""
                            WHERE cdNatureza = {CLng(Val(mskcd.Text))}"
                End If
                ' The lookup recordset is closed before the write statement runs.
                rs.Close()

                If Not supCreateRecordset(strSQL,
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) _
                                    Then
                    supRollback()
                    Exit Sub
                End If
                supCommitTrans()
            Catch exceptionObject As Exception
                ' Rolls back and rethrows so the outer Catch reports the error and the form keeps
                ' its values.
                supRollback()
                Throw
            End Try
            ' A committed save clears the form for the next entry.
            supLimpaForm(Me.Form)

        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Clears the fields, proposes the next code through sequencia and puts focus on the code, so
    ''' pressing Limpa starts a new entry.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_form()
            Call sequencia()
            supVoltaCampo(mskcd)


        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest code through TOP 1 in ascending order; an empty table just exits, and
    ''' Finally restores the button and cursor.
    ''' </summary>
    Public Sub cmdPrimeiro_Click()
        Dim rs As DAORecordset

        Try

            If Me.Form.ActiveControl6 IsNot Me.cmdPrimeiro Then Exit Sub

            cmdPrimeiro.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            '-- Primeira ocorrencia do cadastro
            If Not supCreateRecordset($"SELECT TOP 1 * FROM PppNaturezaExames ORDER BY cdNatureza",
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessimistic, glbPlataforma,
                                rs) Then
                Exit Sub
            End If
            If rs.EOF Then Exit Sub
            Call TestaLido(rs)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            glfTopicoExiste = 0
        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        Finally
            If rs IsNot Nothing Then rs.Close()
            cmdPrimeiro.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub



    ''' <summary>
    ''' Loads the smallest code greater than the one on screen; from 7 with codes 3, 7 and 12 it
    ''' loads 12. At the last code EOF only returns focus and the form is unchanged. A blank code
    ''' gives 0, so the first positive code is loaded.
    ''' </summary>
    Public Sub cmdProximo_Click()
        Dim rs As DAORecordset

        Try

            If Me.Form.ActiveControl6 IsNot Me.cmdProximo Then Exit Sub

            cmdProximo.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            '-- Recupera o proximo codigo
            If Not supCreateRecordset(String.Format("SELECT TOP 1 *
                    FROM PppNaturezaExames
                    WHERE cdNatureza > {0}
                    ORDER BY cdNatureza ", CInt(Val(mskcd.Text))),
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessimistic, glbPlataforma, rs) Then
                Exit Sub
            End If
            '-- Testa se encontrou
            If rs.EOF Then
                '-- Se pode editar o codigo, volta para este campo, senao volta para o campo descricao
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If
            Call TestaLido(rs)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            glfTopicoExiste = 0
        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        Finally
            If rs IsNot Nothing Then rs.Close()
            cmdProximo.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the highest code through TOP 1 in descending order, with the same follow-up as the
    ''' other navigation buttons.
    ''' </summary>
    Public Sub cmdUltimo_Click()
        Dim rs As DAORecordset

        Try

            If Me.Form.ActiveControl6 IsNot Me.cmdUltimo Then Exit Sub

            cmdUltimo.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            '-- Ultima ocorrencia do cadastro
            If Not supCreateRecordset("SELECT TOP 1 * FROM PppNaturezaExames ORDER BY cdNatureza DESC",
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessimistic, glbPlataforma,
                                rs) Then
                Exit Sub
            End If
            If rs.EOF Then Exit Sub
            Call TestaLido(rs)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            glfTopicoExiste = 0
        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        Finally
            If rs IsNot Nothing Then rs.Close()
            cmdUltimo.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Applies the GP form defaults, arms the first-paint flag, empties the fields and proposes the
    ''' next code.
    ''' </summary>
    Public Sub Form_Load()

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            '-- Ajusta as propriedades do form conforme os padroes de GP
            Call ajustaPropriedadesPadrao(Me.Form)
            glfPrimeiraVez = True
            '-- Limpa form
            Call Limpa_form()
            Call sequencia()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    Public Sub Form_Paint()

        Try
            ' The flag is cleared before supLimpaForm runs, so only the first paint after
            ' Form_Load clears the form.
            If glfPrimeiraVez = True Then
                glfPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If

        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the code on screen. It first locks the code and blanks the description, so a code that
    ''' is not found leaves an empty description for a new record, with Grava set by permission and
    ''' Exclui unchanged. A found record is shown through TestaLido, Exclui is set by permission and
    ''' focus moves to the description. With no Catch here, errors reach the caller's handler after
    ''' Finally closes rs.
    ''' </summary>
    Private Sub Leitura()
        Dim rs As DAORecordset

        Try
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            mskcd.Enabled = False
            txtDs.Text = ""

            '-- Testa se este topico ja foi cadastrado
            If Not supCreateRecordset(String.Format("SELECT *
                    FROM PppNaturezaExames
                    WHERE cdNatureza = {0}", Val(mskcd.Text)),
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessimistic, glbPlataforma, rs) Then
                Exit Sub
            End If

            '-- Testa se encontrou
            If rs.EOF Then
                glfTopicoExiste = 0
                Exit Sub
            End If

            Call TestaLido(rs)

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

            supVoltaCampo(txtDs)
            DoEvents6()

        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Empties both fields, unlocks the code and disables Grava and Exclui until a code is read
    ''' again.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            '-- Habilita controles
            '-- ===================
            mskcd.Text = ""
            txtDs.Text = ""
            mskcd.Enabled = True
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' When the code passes validation and is filled, it is read; an empty code sends focus back to
    ''' the field instead.
    ''' </summary>
    Public Sub mskcd_Leave()

        Try
            If Not supValidaCampo(mskcd) Then Exit Sub
            If Not supCampoPreenchido(mskcd) Then supVoltaCampo(mskcd) : Exit Sub
            glfTopicoExiste = 0
            Call Leitura
        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the next code as the current maximum plus one, so a maximum of 41 gives 42; MAX
    ''' over an empty table is Null, so the first code is 1.
    ''' </summary>
    Private Sub sequencia()
        Dim rs As DAORecordset

        Try
            '-- Recupera ultimo numero de sequencia
            If Not supCreateRecordset("SELECT MAX(cdNatureza) AS Ultimo FROM PppNaturezaExames ",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pessimistic,
                                  glbPlataforma, rs) Then
                Exit Sub
            End If
            '-- Retorna o proximo valor valido
            '-- ==============================
            If Not IsNull(rs("Ultimo").Value) Then
                ' Option Strict Off allows the numeric sum to be assigned to Text directly.
                mskcd.Text = rs("Ultimo").Value + 1
            Else
                mskcd.Text = "1"
            End If

        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Copies code and description from the recordset's current row into the fields, turns a null
    ''' or blank description into an empty string, and marks the record as existing.
    ''' </summary>
    Private Sub TestaLido(snpWk As DAORecordset)
        mskcd.Text = snpWk("cdNatureza").Value
        If IsNullOrSpace(snpWk("dsNatureza").Value) Then
            txtDs.Text = ""
        Else
            txtDs.Text = snpWk("dsNatureza").Value
        End If
        glfTopicoExiste = True
    End Sub

    ''' <summary>
    ''' Only validates the description; nothing is read or saved here.
    ''' </summary>
    Public Sub txtDs_Leave()

        Try
            If Not supValidaCampo(txtDs) Then Exit Sub
        Catch Exception As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the bound form to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#End Region


End Class
