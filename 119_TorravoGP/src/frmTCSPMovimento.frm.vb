' Drives a maintenance screen for the TCSPAtosGeraisAudesp table, where each row holds a numeric
' code, a description and the inConsideraPrestacaoContas flag. On load or clear, the code field is
' filled with the next free code from sequencia. Entering a code, by leaving the field or picking
' it in the lookup, calls Leitura, which loads the row and locks the code field. Grava checks
' whether the code exists to choose INSERT or UPDATE, and Exclui deletes. Both writes run inside a
' transaction with a log entry, and the form is cleared only after commit.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Public Class clrTCSPAtosGeraisAudesp
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The lookup is configured entirely through global glb* variables, which supConsultaTabela
    ''' reads. The chosen cdAtoGeral comes back in glbItemSelect, and an empty value means nothing
    ''' was picked, so focus returns to the code field.
    ''' </summary>
    Public Sub mskcd_ButtonClick()
        Try
            ' Define a pesquisa
            glbTituloConsulta = "Atos Gerais"
            glbNomeTabela = "TCSPAtosGeraisAudesp"
            glbCampo = "[cdAtoGeral][dsAtoGeral] [Considera]"
            glbNomeColunas = "[Código] [Descrição][Prestação de Contas]"
            ' The widths follow the same order as glbCampo and glbNomeColunas: code, description,
            ' then the computed Considera column.
            glbTamanhoColunas = "7 50 20 "
            glbRetorno = "cdAtoGeral"
            glbSQL = "SELECT *, "
            ' Builds the Considera column named in glbCampo, showing 0 as 'Não' and any other
            ' value as 'Sim'.
            glbSQL = glbSQL + " Case When inConsideraPrestacaoContas = 0 Then 'Não' Else 'Sim' End as Considera"
            glbSQL = glbSQL + " FROM TCSPAtosGeraisAudesp"
            glbSQL = glbSQL + " ORDER BY cdAtoGeral"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            Call SULibrary.modSULIB.supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                Me.mskcd.Text = glbItemSelect
                Call Leitura()
            Else
                Call supVoltaCampo(mskcd)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Val of an empty or non-numeric code gives 0, so the routine exits without asking anything.
    ''' Confirmation is asked before the authorization check.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try

            '* Verifica se não está vazio
            If Val(mskcd.Text) <= 0 Then Exit Sub

            If supFMsgBox("M0002 - Confirma a exclusão?", vbQuestion + vbYesNo, 0) = vbNo Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' Only the numeric result of Val reaches the SQL, so a typed "12a" deletes code 12.
            Dim strSQLTRB5 = "DELETE FROM TCSPAtosGeraisAudesp " &
                                "WHERE cdAtoGeral = " & Val(mskcd.Text)

            Call supBeginTrans()
            Try
                ' A False return rolls back and leaves the form untouched. An exception rolls back
                ' and is rethrown to the outer handler, which reports it.
                If Not supCreateRecordset(
                        strSQLTRB5,
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.snpEstatico,
                        glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                ' The log entry is written before commit, so an exception raised while logging
                ' also rolls the delete back.
                Call supLogAtualizacao("Exclui", "EXC TCSPAtosGeraisAudesp cdAtoGeral = " & mskcd.Text)

                Call supCommitTrans()
            Catch ex As Exception
                Call supRollback()
                Throw
            End Try

            supLimpaForm(Me.Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        Try

            ' Gravação permission and both required fields are checked before the authorization
            ' prompt and before any database access.
            If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub

            If Not supCampoPreenchido(mskcd) Then Exit Sub
            If Not supCampoPreenchido(txtDs) Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Dim strSQL As String
            Dim rst As DAORecordset

            'Verifica o Codigo
            strSQL = "SELECT TOP 1 NULL FROM TCSPAtosGeraisAudesp WHERE cdAtoGeral = " & Val(mskcd.Text)
            ' The existence test decides the statement. An empty result (EOF) means the code is
            ' new and gets an INSERT; otherwise the row is updated. For example, if code 5 is
            ' absent, an INSERT with cdAtoGeral 5 is built.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDinamico, glbPlataforma, rst) Then Exit Sub

            Dim blnInclusao As Boolean

            ' Finally closes the recordset even if reading EOF fails, and blnInclusao is captured
            ' before closing.
            Try
                blnInclusao = rst.EOF
            Finally
                rst.Close()
            End Try

            If blnInclusao = True Then
                strSQL = "INSERT INTO TCSPAtosGeraisAudesp ("
                strSQL = strSQL & "cdAtoGeral, "
                strSQL = strSQL & "dsAtoGeral,"
                strSQL = strSQL & "inConsideraPrestacaoContas) VALUES ("
                strSQL = strSQL & Val(mskcd.Text) & ", "
                ' The description goes through supDuplicaAspas and is then enclosed in double
                ' quotes inside the statement.
                strSQL = strSQL & """" & supDuplicaAspas(txtDs.Text) & ""","
                ' The checkbox value is written as a number, with 0 meaning unchecked. Leitura
                ' assigns the column straight back to the checkbox.
                strSQL = strSQL & chkAtoNormativo.Value & ")"

            Else
                strSQL = "UPDATE TCSPAtosGeraisAudesp SET "
                strSQL = strSQL & "dsAtoGeral = """ & supDuplicaAspas(txtDs.Text) & """"
                strSQL = strSQL & ",inConsideraPrestacaoContas = " & chkAtoNormativo.Value
                strSQL = strSQL & " WHERE cdAtoGeral = " & Val(mskcd.Text)
            End If

            Call supBeginTrans()
            Try
                If Not supCreateRecordset(
                        strSQL,
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.snpEstatico,
                        glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                ' The log text is, for example, "INC TCSPAtosGeraisAudesp cdAtoGeral:5" for an
                ' insert and "ALT ..." for an update.
                Call supLogAtualizacao("Grava", String.Format("{0} TCSPAtosGeraisAudesp cdAtoGeral:{1}", If(blnInclusao, "INC", "ALT"), mskcd.Text))
                Call supCommitTrans()
            Catch ex As Exception
                Call supRollback()
                Throw
            End Try

            'Limpa o form
            Call supLimpaForm(Me.Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Clearing re-enables the code field and disables both buttons; sequencia then
            ' proposes a new code.
            Call Limpa_form()
            sequencia()
            Call supVoltaCampo(mskcd)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try

            ' Default properties are applied before the fields are cleared and the first code is
            ' proposed.
            Call ajustaPropriedadesPadrao(Me.Form)

            Call Limpa_form()
            sequencia()
            VB6Methods.Screen6.MousePointer = vbNormal
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------
    '   Função       : Leitura
    '------------------------------------------------------------------------------------------------
    Private Sub Leitura()
        Dim rst As DAORecordset
        Dim strSQL As String
        ' Grava is enabled from supPermiteGravacao. The code field is locked so the key can't
        ' change after loading, and only Limpa_form unlocks it.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        mskcd.Enabled = False
        ' Fields are reset before the query, so a code with no row leaves a blank description and
        ' an unchecked box, ready for an insert.
        txtDs.Clear()
        chkAtoNormativo.Value = 0

        strSQL = "SELECT * FROM TCSPAtosGeraisAUDESP " & _
                    "where cdAtoGeral = " & Val(mskcd.Text)

        If Not supCreateRecordset(
                strSQL,
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.snpDinamico,
                glbPlataforma, rst) Then Exit Sub

        Try
            If Not rst.EOF Then
                txtDs.Text = rst!dsAtoGeral.Value
                chkAtoNormativo.Value = rst!inConsideraPrestacaoContas.Value
            End If
        Finally
            rst.Close()
        End Try
        ' Exclui is enabled after the read, based only on supPermiteExclusao.
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

        Call supVoltaCampo(txtDs)

    End Sub

    '------------------------------------------------------------------------------------------------
    '   Função       : Limpa_form()
    '------------------------------------------------------------------------------------------------
    Private Sub Limpa_form()
        Try
            mskcd.Clear()
            txtDs.Clear()

            mskcd.Enabled = True
            chkAtoNormativo.Value = 0
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------
    '   Função       : mskcd_Leave()
    '------------------------------------------------------------------------------------------------
    Public Sub mskcd_Leave()
        Try
            ' Validation runs first; an empty code sends focus back instead of triggering a read.
            If Not supValidaCampo(mskcd) Then Exit Sub
            'Verifica se o conteúdo foi digitado.
            If Not supCampoPreenchido(mskcd) Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If

            Call Leitura()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------
    '   Função       : Sequencia
    '------------------------------------------------------------------------------------------------
    Private Sub sequencia()
        ' Proposes MAX(cdAtoGeral)+1 as the next code; if the highest is 41, the field shows 42.
        Dim rst As DAORecordset
        Dim strSQL As String 'Armazena uma instrução SQL

        'Seleciona o maior código utilizado
        strSQL = "SELECT MAX(cdAtoGeral) AS Ultimo FROM TCSPAtosGeraisAUDESP"
        If Not supCreateRecordset(
                strSQL,
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.snpDinamico,
                glbPlataforma, rst) Then Exit Sub

        Try
            ' Se existir o ultimo, pega o próximo
            If Not IsNull(rst!Ultimo.Value) Then
                mskcd.Text = rst!Ultimo.Value + 1
            Else

                ' An empty table makes MAX return NULL, so numbering starts at 1.
                mskcd.Text = "1"

            End If
        Finally
            rst.Close()
        End Try

    End Sub

    Public Sub txtDs_Leave()
        Try
            ' Leaving the description only validates it; nothing is saved here.
            If Not supValidaCampo(txtDs) Then Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

#Region "Controles"

    ''' <summary>
    ''' These controls are the shared state every routine reads and writes: mskcd holds the code,
    ''' txtDs the description and chkAtoNormativo the flag.
    ''' </summary>
    Public WithEvents mskcd As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtDs As SUControls.ISUMask
    Public WithEvents chkAtoNormativo As SUControls.ISUCheckBox

#End Region

    ''' <summary>
    ''' The form passed in is handed to the base controller and is what Me.Form refers to in the
    ''' permission and clearing calls.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
