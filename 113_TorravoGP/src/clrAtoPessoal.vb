' Maintains SOLLERIO_AtoPessoal rows from a form with a code field, a description field and a
' movement-type combo. The user types a code or picks one from a lookup. Leaving the code field
' reads the row through funObterAtoPessoal, locks the code and enables saving; deleting is enabled
' too when a row exists. Saving reads the row again inside a transaction and inserts or updates,
' depending on whether a description came back. Deleting first checks SOLLERIO_AtoPessoal_GP for
' references, and a successful save or delete clears the form.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary

''' <summary>
''' Screen controller for SOLLERIO_AtoPessoal: code, description and movement type. The code is entered
''' first and then locked. Whether a description is found for it decides between insert and update
''' on save.
''' </summary>
Public Class clrAtoPessoal
    Inherits SUControlador

    #Region "CONTROLES"
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskCdAtoPessoal As ISUMask
    Public WithEvents mskdsAtoPessoal As ISUMask
    Public WithEvents cboCdTipoMovimentoAto As ISUComboBox
    #End Region

    #Region "PADRAO"
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            subInicializarForm()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            subInicializarForm()

            supVoltaCampo(mskCdAtoPessoal)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen for a new code: both action buttons off, the code field unlocked, the
    ''' fields emptied and the combo rebuilt.
    ''' </summary>
    Private Sub subInicializarForm()
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        mskCdAtoPessoal.Enabled = True

        mskCdAtoPessoal.Clear()
        mskdsAtoPessoal.Clear()

        cboCdTipoMovimentoAto.Clear()
        ' Item positions are the stored movement codes. ListIndex is saved directly as
        ' cdTipoMovimentoAto and restored by assigning it back, so choosing Fim saves 4 and a
        ' stored 4 shows Fim. Reordering or inserting items changes the meaning of existing rows.
        cboCdTipoMovimentoAto.AddItem("", -1)
        cboCdTipoMovimentoAto.AddItem("Entrada", -1)
        cboCdTipoMovimentoAto.AddItem("Saída", -1)
        cboCdTipoMovimentoAto.AddItem("Início", -1)
        cboCdTipoMovimentoAto.AddItem("Fim", -1)
        cboCdTipoMovimentoAto.AddItem("Outros", -1)

        ' Index 0 is the blank entry, so a fresh screen starts with no movement type chosen.
        cboCdTipoMovimentoAto.ListIndex = 0

    End Sub

    Public Sub mskCdAtoPessoal_ButtonClick()
        Try

            ' The lookup runs on the company ODBC connection and takes its table, columns and
            ' captions from these globals.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Ato de Pessoal"
            glbNomeTabela = "SOLLERIO_AtoPessoal"
            glbCampo = "[cdAtoPessoal] @[dsAtoPessoal]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdAtoPessoal dsAtoPessoal"
            glbSQL = ""

            supConsultaTabela2("", glbSQL, 11000, Nothing)
            ' glbItemSelect stays empty when the lookup closes without a choice, and then the
            ' fields are left as they were.
            If glbItemSelect <> "" Then
                ' Values are taken in the order of the columns named in glbRetorno: code first,
                ' then description.
                mskCdAtoPessoal.Text = supRetiraRetorno()
                mskdsAtoPessoal.Text = supRetiraRetorno()
                ' Clearing the selection keeps a later lookup from reusing this pick.
                glbItemSelect = ""
                ' Tabbing out of the code field raises mskCdAtoPessoal_Leave, which loads the rest
                ' of the record.
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdAtoPessoal_Leave()
        Try

            ' A code of "0" skips both field checks and goes straight to the lookup.
            If mskCdAtoPessoal.Text <> "0" Then
                If Not supValidaCampo(mskCdAtoPessoal) Then Exit Sub
                If Not supCampoPreenchido(mskCdAtoPessoal) Then Exit Sub
            End If

            ' With Option Strict Off the mask text is converted to Integer implicitly. Text that
            ' doesn't convert raises an error, which supTrataErro handles.
            Dim objAtoPessoal As typAtoPessoal = funObterAtoPessoal(mskCdAtoPessoal.Text)

            ' The code is locked once read, so the save and delete statements, which reuse this
            ' text, act on the code that was looked up.
            mskCdAtoPessoal.Enabled = False

            ' Saving is offered for both new and existing codes, subject to supPermiteGravacao.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            ' An empty description means no row was found, so the fields stay blank for a new
            ' record and deletion stays disabled.
            If objAtoPessoal.dsAtoPessoal = "" Then Exit Sub

            mskdsAtoPessoal.Text = objAtoPessoal.dsAtoPessoal
            cboCdTipoMovimentoAto.ListIndex = objAtoPessoal.cdTipoMovimentoAto

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboCdTipoMovimentoAto_Leave()
        Try

            If Not supValidaCampo(cboCdTipoMovimentoAto) Then Exit Sub
            If Not supCampoPreenchido(cboCdTipoMovimentoAto) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the row for a code as a typAtoPessoal. When no row matches, or the recordset can't
    ''' be created, the fields keep their defaults. A Nothing description compares equal to "" in
    ''' Visual Basic, so callers read both cases as not found.
    ''' </summary>
    Private Function funObterAtoPessoal(ByVal parcdAtoPessoal As Integer) As typAtoPessoal

        Dim objAtoPessoal As typAtoPessoal

        Dim rs As VBLibrary.DAORecordset
        Dim strSQL As String

        strSQL = String.Format("SELECT cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto
                    FROM SOLLERIO_AtoPessoal
                    WHERE cdAtoPessoal = {0}", parcdAtoPessoal)

        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then

            Try

                If rs.EOF Then Return objAtoPessoal

                objAtoPessoal.cdAtoPessoal = rs("cdAtoPessoal").Value
                objAtoPessoal.dsAtoPessoal = rs("dsAtoPessoal").Value
                objAtoPessoal.cdTipoMovimentoAto = rs("cdTipoMovimentoAto").Value

                Return objAtoPessoal

            Finally
                ' Finally closes the recordset on both return paths inside the Try.
                rs.Close()
            End Try

        End If

    End Function

    Public Sub mskdsAtoPessoal_Leave()
        Try

            If Not supValidaCampo(mskdsAtoPessoal) Then Exit Sub
            If Not supCampoPreenchido(mskdsAtoPessoal) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        Try

            ' Declining the confirmation clears the form rather than keeping the loaded record.
            If Not supConfirmaExclusao() Then
                supLimpaForm(Form)
                Exit Sub
            End If

            ' Deletion is blocked while SOLLERIO_AtoPessoal_GP rows reference this code. A failed
            ' query also blocks it, without a message.
            If Not funPodeExcluir(mskCdAtoPessoal.Text) Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            Try

                ' The delete runs in a transaction. On success it commits. A failed statement
                ' rolls back and exits without clearing the form. An exception rolls back and is
                ' rethrown so the outer handler reports it.
                supBeginTrans()

                If supCreateRecordset(String.Format("DELETE FROM SOLLERIO_AtoPessoal
                        WHERE cdAtoPessoal = {0}", CInt(mskCdAtoPessoal.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    supCommitTrans()
                Else
                    supRollback()
                    Exit Sub
                End If

            Catch
                supRollback()
                Throw
            End Try

            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Allows deletion only when SOLLERIO_AtoPessoal_GP has no row for the code; otherwise it warns
    ''' the user and returns False.
    ''' </summary>
    Private Function funPodeExcluir(ByVal parcdAtoPessoal As Integer) As Boolean

        Dim rs As VBLibrary.DAORecordset

        If Not supCreateRecordset("SELECT * FROM SOLLERIO_AtoPessoal_GP WHERE cdAtoPessoal = " & parcdAtoPessoal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
            Return False
        End If

        ' A RecordCount of 0 means no references, so the result is True.
        funPodeExcluir = rs.RecordCount = 0

        If Not funPodeExcluir Then
            supSMsgBox("Não será possível excluir o registro em questão, pois o mesmo está relacionado ao De-Para de Ato de Pessoal.", vbExclamation)
            funPodeExcluir = False
        Else
            rs.Close()
        End If

    End Function

    Public Sub sbbButtonBar_Grava()
        Try

            ' Only the description and movement type are checked here; the code was checked when
            ' its field was left.
            If Not supCampoPreenchido(mskdsAtoPessoal) Then Exit Sub
            If Not supCampoPreenchido(cboCdTipoMovimentoAto) Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Try

                supBeginTrans()

                Dim strSQL As String
                ' The row is read again inside the transaction to choose between INSERT and
                ' UPDATE, by the same empty-description rule used on leaving the code field.
                Dim objAtoPessoal As typAtoPessoal = funObterAtoPessoal(mskCdAtoPessoal.Text)

                If objAtoPessoal.dsAtoPessoal = "" Then

                    ' cdTipoMovimentoAto is the combo's ListIndex, following the item order set in
                    ' subInicializarForm.
                    strSQL = String.Format("INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto)
                            VALUES ({0}, ""{1}"", {2})", CInt(mskCdAtoPessoal.Text), supDuplicaAspas(mskdsAtoPessoal.Text), cboCdTipoMovimentoAto.ListIndex)

                Else

                    strSQL = String.Format("UPDATE SOLLERIO_AtoPessoal SET
                            dsAtoPessoal = ""{0}"",
                            cdTipoMovimentoAto = {1}
                            WHERE cdAtoPessoal = {2}", supDuplicaAspas(mskdsAtoPessoal.Text), cboCdTipoMovimentoAto.ListIndex, CInt(mskCdAtoPessoal.Text))

                End If

                ' A failed statement rolls back and leaves the entries on screen; success commits,
                ' and the form is then cleared.
                If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    supCommitTrans()
                Else
                    supRollback()
                    Exit Sub
                End If

            Catch
                supRollback()
                Throw
            End Try

            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Holds one row; a default instance stands for a code with no row.
    ''' </summary>
    Friend Structure typAtoPessoal
        Public cdAtoPessoal As Integer
        Public dsAtoPessoal As String
        Public cdTipoMovimentoAto As Integer
    End Structure

End Class
