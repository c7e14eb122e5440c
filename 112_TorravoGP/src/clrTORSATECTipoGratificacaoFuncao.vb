' Maintains the TORSATECGratificacaoFuncao table, where each row is a numeric cdGratificacao with
' a dsGratificacao text, through a form with a code mask, a description mask,
' first/previous/next/last buttons, a lookup and a button bar for save, delete and clear. Every
' read runs SQL through supCreateRecordset, and the row is copied to the controls by TestaLido,
' which needs snpWk to be positioned on a row. Clearing the form locks nothing and proposes the
' next free code via sequencia. Loading a row locks the code so saves and deletes act on that
' code. The SQL text travels in the shared glbSQL, and most results are read from glbSnapShot.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrTORSATECTipoGratificacaoFuncao

    Inherits SUControlador

    ''' <summary>
    ''' Short flag set to True (-1) in Form_Load and reset on the first Form_Paint, so the initial
    ''' supLimpaForm runs once.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Set to True (-1) by TestaLido when a row is shown and back to 0 after navigation, a failed
    ''' read or a new code entry; nothing in this class reads it.
    ''' </summary>
    Private locTopicoExiste As Short

    ''' <summary>
    ''' Holds the row TestaLido copies into the controls; navigation fills it with a clone of
    ''' glbSnapShot, while Leitura has supCreateRecordset fill it directly.
    ''' </summary>
    Private snpWk As DAORecordset



    Public WithEvents cmdAnterior As ISUCommandButton

    Public WithEvents mskcd As ISUMask

    Public WithEvents txtDs As ISUMask

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdPrimeiro As ISUCommandButton
    Public WithEvents cmdProximo As ISUCommandButton
    Public WithEvents cmdUltimo As ISUCommandButton

    ''' <summary>
    ''' Moves to the nearest lower code: with codes 3, 5 and 9 and the mask showing 9, the subquery
    ''' yields max = 5 and that row is loaded.
    ''' </summary>
    Public Sub cmdAnterior_Click()
        Try

            ' Acts only when this button has focus, so a click raised while focus is elsewhere is
            ' ignored.
            If Me.Form.ActiveControl6 IsNot cmdAnterior Then Exit Sub

            Me.cmdAnterior.Enabled = False

            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT * FROM TORSATECGratificacaoFuncao WHERE cdGratificacao in"
            ' Val of an empty mask is 0, so no code qualifies, the subquery returns null, and the
            ' outer query comes back empty.
            glbSQL = glbSQL & " (SELECT max(cdGratificacao)" & " FROM TORSATECGratificacaoFuncao" & " WHERE cdGratificacao < " & CInt(Val(mskcd.Text)) & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Screen6.MousePointer = vbNormal
                Exit Sub
            End If

            ' At the start of the table, nothing changes except that the button is re-enabled and
            ' focus returns to whichever field is still editable.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbNormal
                Me.cmdAnterior.Enabled = True
                If mskcd.Enabled = True Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            ' The clone is taken before glbSnapShot is closed because TestaLido reads snpWk, not
            ' the shared snapshot.
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()

            TestaLido()

            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            ' Locking the code after a load means a later Grava or Exclui targets the row that was
            ' read.
            Me.mskcd.Enabled = False
            supVoltaCampo(Me.txtDs)
            Me.cmdAnterior.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen6.MousePointer = vbNormal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Sets the shared lookup globals (title, table, fields, column widths and headers, return
    ''' fields, query), then opens supConsultaTabela; a pick is placed in the code mask and loaded.
    ''' </summary>
    Public Sub mskcd_ButtonClick()
        Try

            DoEvents6()
            Screen6.MousePointer = vbHourglass

            glbTituloConsulta = "Tipo de Gratificação de Função"
            glbNomeTabela = "TORSATECGratificacaoFuncao"
            glbCampo = "@[cdGratificacao]" & "@[dsGratificacao]"
            glbTamanhoColunas = "7 70"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdGratificacao dsGratificacao"
            glbSQL = "SELECT * FROM TORSATECGratificacaoFuncao"
            glbSQL = glbSQL & " ORDER BY dsGratificacao"

            ' Access lookups are given the database name with an empty connect string, while other
            ' platforms get the ODBC connect string and an empty name.
            If glbPlataforma = TipoBanco.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup was closed without a choice, so focus simply
            ' returns to the code.
            If glbItemSelect <> "" Then
                mskcd.Text = supRetiraRetorno()
                Call Leitura()
            Else
                supVoltaCampo(Me.mskcd)
            End If

            Screen6.MousePointer = vbNormal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The confirmation text is set only for a positive code, and deletion runs only on a Yes
    ''' answer.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim locMensagem As String

        locMensagem = ""

        If Val(Me.mskcd.Text) > 0 Then
            locMensagem = "M0002 - Confirma a exclusão?"
        End If

        If supFMsgBox(locMensagem, vbYesNo + vbQuestion, 0) = vbYes Then
            ' From here on, runtime errors jump to Trata_Erro, whose outcome depends on
            ' supVerificaErro.
            On Error GoTo Trata_Erro

            If supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") = False Then
                Screen6.MousePointer = vbNormal
                Exit Sub
            End If

            supBeginTrans()

            glbSQL = "DELETE FROM  TORSATECGratificacaoFuncao"
            glbSQL = glbSQL & " WHERE cdGratificacao = " & Val(Me.mskcd.Text)

            ' The DELETE runs inside the transaction; failure rolls back and falls into
            ' Trata_Erro, while success commits, clears the form and leaves.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
                supLimpaForm(Me.Form)
                Exit Sub
            End If

Trata_Erro:
            Screen6.MousePointer = vbNormal

            ' Result 1 retries the failing statement, 2 falls through to clear the form, and any
            ' other value exits with the form as it is.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select

            supLimpaForm(Me.Form)
        End If

    End Sub

    ''' <summary>
    ''' Saves in three steps: check gravação permission, required fields and authorization; look the
    ''' code up; then INSERT when absent or UPDATE when present, in one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        If supPermiteGravacao(Me.Form, Nothing, True) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(mskcd) = False Then
            Exit Sub
        End If


        If supCampoPreenchido(txtDs) = False Then Exit Sub

        Screen6.MousePointer = vbHourglass

        On Error GoTo Trata_Erro
        If supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") = False Then
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        ' Both outcomes of this test reach Continua, so every platform starts the transaction the
        ' same way.
        If glbPlataforma = TipoBanco.Access Then GoTo Continua

Continua:
        supBeginTrans()
        glbSQL = "SELECT TOP 1 * FROM TORSATECGratificacaoFuncao "
        glbSQL = glbSQL & " where   cdGratificacao = " & Val(Me.mskcd.Text)
        ' The existence check reads into snpWork; if it fails, the method exits with the
        ' transaction already begun.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        ' With no row for the code (for example a fresh code 13 proposed by sequencia), a new row
        ' is inserted; otherwise only the description is overwritten.
        If snpWork.EOF = True Then
            glbSQL = "INSERT INTO TORSATECGratificacaoFuncao ("
            glbSQL = glbSQL & "cdGratificacao, "
            glbSQL = glbSQL & "dsGratificacao) VALUES ("
            glbSQL = glbSQL & Val(mskcd.Text) & ", "
            ' The description passes through supDuplicaAspas before being placed between double
            ' quotes in the statement.
            glbSQL = glbSQL & """" & supDuplicaAspas(txtDs.Text) & """)"

        Else
            glbSQL = "UPDATE TORSATECGratificacaoFuncao SET "
            glbSQL = glbSQL & "dsGratificacao = """ & supDuplicaAspas(txtDs.Text) & """"
            glbSQL = glbSQL & "WHERE cdGratificacao = " & Val(mskcd.Text)
        End If

        ' The lookup recordset is closed before the write statement runs.
        snpWork.Close()

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If

        ' The form is cleared after both commit and rollback.
        supLimpaForm(Me.Form)
        Exit Sub

Trata_Erro:
        Screen6.MousePointer = vbNormal

        ' Result 1 retries the failing statement, 2 clears the form, and any other value leaves
        ' the form unchanged.
        Select Case supVerificaErro(Err)

            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Returns to the blank state with the next proposed code and focus on the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Call Limpa_form()
            Call sequencia()

            supVoltaCampo(Me.mskcd)

            Screen6.MousePointer = vbNormal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the row with the smallest code; on an empty table the button is re-enabled and nothing
    ''' else changes.
    ''' </summary>
    Public Sub cmdPrimeiro_Click()

        Try

            If Me.Form.ActiveControl6 IsNot cmdPrimeiro Then Exit Sub

            Me.cmdPrimeiro.Enabled = False

            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT TOP 1 * FROM TORSATECGratificacaoFuncao ORDER BY cdGratificacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Screen6.MousePointer = vbNormal
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbNormal
                Me.cmdPrimeiro.Enabled = True
                Exit Sub
            End If

            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()

            TestaLido()

            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            Me.mskcd.Enabled = False
            supVoltaCampo(Me.txtDs)
            Me.cmdPrimeiro.Enabled = True
            Screen6.MousePointer = vbNormal
            locTopicoExiste = 0
            snpWk.Close()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moves to the smallest code above the current one, for example from 5 to 9 when codes 3, 5
    ''' and 9 exist; past the last row only focus and the button state are restored.
    ''' </summary>
    Public Sub cmdProximo_Click()

        Try

            If Me.Form.ActiveControl6 IsNot cmdProximo Then Exit Sub

            Me.cmdProximo.Enabled = False

            Screen6.MousePointer = vbHourglass

            ' CInt here raises an overflow for codes outside the Integer range, and the Catch
            ' handles it.
            glbSQL = "SELECT TOP 1 * FROM TORSATECGratificacaoFuncao WHERE cdGratificacao > " & CInt(Val(mskcd.Text)) & " ORDER BY cdGratificacao "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Screen6.MousePointer = vbNormal
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbNormal
                Me.cmdProximo.Enabled = True
                If mskcd.Enabled = True Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()

            TestaLido()

            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            Me.mskcd.Enabled = False
            supVoltaCampo(Me.txtDs)
            Me.cmdProximo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen6.MousePointer = vbNormal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the row with the largest code by sorting descending and taking the first.
    ''' </summary>
    Public Sub cmdUltimo_Click()

        Try

            If Me.Form.ActiveControl6 IsNot cmdUltimo Then Exit Sub

            Me.cmdUltimo.Enabled = False

            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT TOP 1 * FROM TORSATECGratificacaoFuncao ORDER BY cdGratificacao DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Screen6.MousePointer = vbNormal
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()

                Screen6.MousePointer = vbNormal

                Me.cmdUltimo.Enabled = True

                Exit Sub
            End If

            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()

            TestaLido()

            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            Me.mskcd.Enabled = False
            supVoltaCampo(Me.txtDs)
            Me.cmdUltimo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen6.MousePointer = vbNormal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Me.Form)

            ' Stored as -1 in the Short field; Form_Paint tests it to clear the form only on its
            ' first paint.
            locPrimeiraVez = True

            ' Blanks the controls and proposes the next code before the form is first shown.
            Call Limpa_form()
            Call sequencia()

            Screen6.MousePointer = vbNormal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Paint()
        Try

            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Shows the row whose code is in the mask: it locks the code, empties the description, then
    ''' fills both from the table when the row exists.
    ''' </summary>
    Private Sub Leitura()

        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, Nothing, False)
        Me.mskcd.Enabled = False

        Me.txtDs.Clear()

        glbSQL = "SELECT * FROM TORSATECGratificacaoFuncao where cdGratificacao = " & Val(mskcd.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWk) Then
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        ' An unknown code leaves the description empty with the code locked and Exclui untouched,
        ' so the entry can be saved as a new row.
        If snpWk.EOF Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        End If

        TestaLido()

        snpWk.Close()

        ' Exclui is enabled only once an existing row has been loaded.
        Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

        supVoltaCampo(Me.txtDs)

        DoEvents6()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Re-enables code entry and disables Grava and Exclui until a code is read again.
    ''' </summary>
    Private Sub Limpa_form()
        Try

            Me.mskcd.Clear()
            Me.txtDs.Clear()
            Me.mskcd.Enabled = True
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Leaving the code field loads that code once it passes validation and is filled; an empty
    ''' code sends focus back to the field.
    ''' </summary>
    Public Sub mskcd_Leave()

        Try

            If supValidaCampo(mskcd) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskcd) = False Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If

            locTopicoExiste = 0

            Call Leitura()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes MAX(cdGratificacao) + 1 as the next code, for example 12 becomes 13, and proposes
    ''' "1" when the table is empty and MAX returns null.
    ''' </summary>
    Private Sub sequencia()
        glbSQL = "SELECT MAX(cdGratificacao) as Ultimo FROM TORSATECGratificacaoFuncao "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If

        If Not IsNull(glbSnapShot("Ultimo").Value) Then
            mskcd.Text = glbSnapShot("Ultimo").Value + 1
        Else
            mskcd.Text = "1"
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Copies the current snpWk row into the controls, so the caller must have a positioned, open
    ''' recordset; a null or blank description clears the mask.
    ''' </summary>
    Private Sub TestaLido()
        mskcd.Text = snpWk("cdGratificacao").Value
        If IsNullOrSpace(snpWk("dsGratificacao").Value) Then
            txtDs.Clear()
        Else
            txtDs.Text = snpWk("dsGratificacao").Value
        End If
        locTopicoExiste = True
    End Sub


    ''' <summary>
    ''' Checks the description when focus leaves it; the result of supCampoPreenchido is not used to
    ''' keep focus here.
    ''' </summary>
    Public Sub txtDs_Leave()
        Try

            If supValidaCampo(txtDs) = False Then Exit Sub

            supCampoPreenchido(txtDs)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Passes the hosting form to SUControlador, which exposes it as Me.Form for the handlers
    ''' above.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
