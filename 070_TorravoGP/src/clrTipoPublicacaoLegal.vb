' Controller for a maintenance screen that edits rows of the TipoPublicacao table, each a numeric
' code and a description. Typing a code and leaving the field, or picking one through the lookup
' button, runs Leitura, which loads the row and sets glfInIncluir to record whether Grava must
' INSERT or UPDATE. The first, previous, next and last buttons load a row by code order, lock the
' code field and clear glfInIncluir. Grava and Exclui each run their SQL inside a transaction, log
' the change, commit and then clear the form. Form_Load and Limpa clear the fields and call
' sequencia, which suggests the highest stored code plus one.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrTipoPublicacaoLegal
	Inherits SUControlador
    ''' <summary>
    ''' Insert flag shared by Leitura, the navigation handlers and Grava: nonzero (Leitura sets
    ''' True, stored as -1 in a Short) means the typed code has no row and Grava issues an INSERT,
    ''' while zero makes Grava issue an UPDATE.
    ''' </summary>
    Dim glfInIncluir As Short

    ''' <summary>
    ''' Code field; it is disabled once a stored row is loaded so only the description can be
    ''' edited, and Limpa_form re-enables it.
    ''' </summary>
    Public WithEvents mskcdTipoPublicacao As ISUMask
    Public WithEvents txtDsTipoPublicacao As ISUMask

    ''' <summary>
    ''' Button bar whose Grava, Exclui and Limpa buttons are enabled or disabled by the handlers
    ''' below according to the permission checks.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    ''' <summary>
    ''' Record navigation buttons; each Click handler disables its own button while querying and
    ''' re-enables it when done.
    ''' </summary>
    Public WithEvents cmdFormaAnterior As ISUCommandButton
    Public WithEvents cmdPrimeiroForma As ISUCommandButton
    Public WithEvents cmdProximoForma As ISUCommandButton
    Public WithEvents cmdUltimoForma As ISUCommandButton

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Opens the generic table lookup. The glb* globals below describe the query, the grid columns
    ''' and the returned column, and the chosen code comes back in glbItemSelect.
    ''' </summary>
    Public Sub mskcdTipoPublicacao_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Every lookup parameter is a shared global, so all of them must be set here before
            ' supConsultaTabela runs.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo Publicação"
            glbNomeTabela = "TipoPublicacao"
            glbCampo = "[cdTipoPublicacao]" & "[DsTipoPublicacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoPublicacao"
            glbSQL = "SELECT * FROM TipoPublicacao ORDER BY DsTipoPublicacao"

            supConsultaTabela("", Nothing)

            ' An empty selection means nothing was chosen; focus returns to the code field and no
            ' read happens.
            If glbItemSelect <> "" Then
                mskcdTipoPublicacao.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdTipoPublicacao)
               Exit Sub
            End If

            If mskcdTipoPublicacao.Text = "" Then
               supVoltaCampo(mskcdTipoPublicacao)
            Else
               ' Loads the chosen row, or switches to insert mode if the code is absent, then
               ' moves focus to the description.
               Call Leitura()
               supVoltaCampo(txtDsTipoPublicacao)
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Deletes the current code after the permission check, a dependency check against
	''' DocumentoLegal, user confirmation and authorization, in that order, so nothing is removed
	''' unless all of them pass.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		Dim rdoAux As DAORecordset

        Try
            If Not supPermiteExclusao(Me.Form, False, True) Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' CInt on the code text throws for empty or non-numeric text; the outer Catch reports
            ' it through supTrataErro.
            If Not supCreateRecordset(String.Format("SELECT cdTipoPublicacao
                    FROM DocumentoLegal
                    WHERE cdTipoPublicacao = {0}", CInt(mskcdTipoPublicacao.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.CursorLeituraStatic, glbPlataforma, rdoAux) Then Exit Sub

            ' Any DocumentoLegal row still using this code blocks the delete with a warning.
            If Not rdoAux.EOF Then
                supSMsgBox("Existe Documento Legal cadastrado para este Tipo Publicação.", 48)
                Exit Sub
            End If

            If Not supConfirmaExclusao() Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            Try
                supBeginTrans()

                If Not supCreateRecordset(String.Format("DELETE *
                        FROM TipoPublicacao
                        WHERE cdTipoPublicacao = {0}", CInt(mskcdTipoPublicacao.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.CursorExecuteSql, glbPlataforma) Then
                    ' A failed DELETE rolls back and exits before logging, so the log only records
                    ' deletes that ran.
                    supRollback()
                    Exit Sub
                End If

                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC Tipo Publicacao:" & mskcdTipoPublicacao.Text)
                Call supCommitTrans()
            Catch ex As Exception
                Call supRollback()
                Throw
            End Try

            ' Reached only after a successful commit; the same call follows a successful Grava.
            Call DeletaFiltroResultadoCod(0, 0, 35)
            Call supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            ' rdoAux is still Nothing if the recordset was never created, hence the check before
            ' Close.
            If Not rdoAux Is Nothing Then rdoAux.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Loads the row with the next lower code. The handler does nothing unless this button is the
	''' active control.
	''' </summary>
	Public Sub cmdformaAnterior_Click()
		Dim rdoAux As DAORecordset

        Try
            If Me.Form.ActiveControl6 IsNot cmdFormaAnterior Then Exit Sub

            cmdFormaAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The subquery finds the largest code below the current one; for example, with codes
            ' 1, 3 and 7 and the field showing 5, row 3 is loaded. Val turns empty text into 0,
            ' which finds no row.
            If Not supCreateRecordset(String.Format("SELECT *
                    FROM TipoPublicacao
                    WHERE cdTipoPublicacao in
                        (SELECT max(cdTipoPublicacao)
                        FROM TipoPublicacao
                        WHERE cdTipoPublicacao < {0})", CInt(Val(mskcdTipoPublicacao.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                     TipoRecordset.CursorLeituraStatic, glbPlataforma, rdoAux) Then Exit Sub

            ' Already at the lowest code: the current record stays, and focus goes to the code
            ' field if it is editable, otherwise to the description.
            If rdoAux.EOF Then
                cmdFormaAnterior.Enabled = True
                If mskcdTipoPublicacao.Enabled Then
                    supVoltaCampo(mskcdTipoPublicacao)
                Else
                    supVoltaCampo(txtDsTipoPublicacao)
                End If
                Exit Sub
            End If

            mskcdTipoPublicacao.Text = rdoAux("CdTipoPublicacao").Value
            txtDsTipoPublicacao.Text = rdoAux("DsTipoPublicacao").Value

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            ' A stored row is now shown, so the code is locked and glfInIncluir is cleared below,
            ' making Grava update rather than insert.
            mskcdTipoPublicacao.Enabled = False

            supVoltaCampo(txtDsTipoPublicacao)
            cmdFormaAnterior.Enabled = True
            glfInIncluir = 0
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            If Not rdoAux Is Nothing Then rdoAux.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

    ''' <summary>
    ''' Saves the description for the current code, choosing INSERT or UPDATE from glfInIncluir.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
		Try
            If Not supPermiteGravacao(Me.Form, False, True) Then
                Exit Sub
            End If

            ' Val gives 0 for empty or non-numeric text, so a zero code silently cancels the save.
            If Val(mskcdTipoPublicacao.Text) = 0 Then
               Exit Sub
            End If

			If Not supCampoPreenchido(txtDsTipoPublicacao) Then Exit Sub
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Try
                supBeginTrans()

                Dim intAlterando As Short
                Dim strSQL As String

                If glfInIncluir Then
                    intAlterando = 0
                    ' The trimmed description is stored as a single space when blank;
                    ' supDuplicaAspas doubles embedded quotes because the value is placed inside
                    ' double-quoted SQL text.
                    strSQL = String.Format("INSERT INTO TipoPublicacao (
                            cdTipoPublicacao,
                            DsTipoPublicacao)
                        VALUES (
                            {0},
                            ""{1}"")", CInt(mskcdTipoPublicacao.Text), supDuplicaAspas(If(Trim(txtDsTipoPublicacao.Text) = "", " ", Trim(txtDsTipoPublicacao.Text))))
                Else
                    ' intAlterando only chooses between "INC" and "ALT" in the log line; True
                    ' stores -1, which is nonzero.
                    intAlterando = True
                    strSQL = String.Format("UPDATE TipoPublicacao
                            SET DsTipoPublicacao = ""{0}""
                            WHERE cdTipoPublicacao = {1}", supDuplicaAspas(If(Trim(txtDsTipoPublicacao.Text) = "", " ", Trim(txtDsTipoPublicacao.Text))), CInt(mskcdTipoPublicacao.Text))
                End If

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorExecuteSql,
                        glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                Call supLogAtualizacao(sbbButtonBar.Menu, If(intAlterando = 0, "INC", "ALT") & " tipo Publicacao:" & mskcdTipoPublicacao.Text)
                Call supCommitTrans()
            Catch ex As Exception
                ' Rolls back, then rethrows so the outer handler reports the error and the form is
                ' not cleared.
                Call supRollback()
                Throw
            End Try

            Call DeletaFiltroResultadoCod(0, 0, 35)
            Call supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Prints every row ordered by code, reprinting the column header after each page break and
	''' stopping early if the report is cancelled.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()
		Dim rdoAux As DAORecordset

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * FROM TipoPublicacao ORDER BY cdTipoPublicacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorLeituraStatic,
                       glbPlataforma, rdoAux) Then Exit Sub

            ' An empty table shows a message and prints nothing.
            If rdoAux.EOF Then
                supSMsgBox("Não existem dados para impressão.", 48)
                supVoltaCampo(mskcdTipoPublicacao)
                Exit Sub
            End If

            Dim strItemTotal As String

            Dim intQuebra As Short = 0
            Dim strAgrupamento As String = "AlPub@@@.rel"
            Dim itmPrint As Short = 0
            Dim print As Short = -1
            Dim intAlinEtiquetas As Short = 1

            Call supParametrosConfiguracaoRelatorio("C", intQuebra, strAgrupamento, itmPrint, print,
                intAlinEtiquetas)

            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
            ' The report title is built from <@...@> segments: the company name, the report name,
            ' the reference date formatted as mm/yyyy, and a blank segment.
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relação Tipo Publicação@><@" &
                VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
                Exit Sub
            End If

            ' Header layout: "Código" plus 10 spaces puts "Descrição" at column 17.
            strItemTotal = "Código" & Space(10) & "Descrição" & Space(2)
            Call supImprimeLinha(strItemTotal, "")

            Do Until rdoAux.EOF
                If glbRelatorioCancelado Then Exit Do
                If glbSaltouPagina Then
                    strItemTotal = "Código" & Space(10) & "Descrição" & Space(2)
                    Call supImprimeLinha(strItemTotal, "")
                End If

                ' Format6 with "@@@@" right-aligns the code in 4 characters, so 7 becomes "   7".
                ' The 12 spaces that follow start the description at column 17, under the header.
                strItemTotal = VB6Methods.Format6(rdoAux("CdTipoPublicacao").Value, "@@@@", 0, 0) & VB6Methods.String6(12, " ") & rdoAux("DsTipoPublicacao").Value
                Call supImprimeLinha(strItemTotal, "")

                rdoAux.MoveNext()
            Loop

            Call supFinalizaRelatorio(Nothing)

            If Not mskcdTipoPublicacao.Enabled Then
                supVoltaCampo(txtDsTipoPublicacao)
            Else
                supVoltaCampo(mskcdTipoPublicacao)
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            If Not rdoAux Is Nothing Then rdoAux.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Resets the screen for a new entry: the buttons are disabled, the fields cleared and the next
	''' code suggested.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            Call Limpa_form()
            Call sequencia()

            supVoltaCampo(mskcdTipoPublicacao)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Loads the row with the lowest code; an empty table leaves the form as it is and returns
	''' focus to the code field.
	''' </summary>
	Public Sub cmdPrimeiroforma_Click()
		Dim rdoAux As DAORecordset

        Try
            If Me.Form.ActiveControl6 IsNot cmdPrimeiroForma Then Exit Sub

            cmdPrimeiroForma.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoPublicacao ORDER BY cdTipoPublicacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorLeituraStatic,
                       glbPlataforma, rdoAux) Then Exit Sub

            If rdoAux.EOF Then
                supVoltaCampo(mskcdTipoPublicacao)
                cmdPrimeiroForma.Enabled = True
                Exit Sub
            End If

            mskcdTipoPublicacao.Text = rdoAux("CdTipoPublicacao").Value
            txtDsTipoPublicacao.Text = rdoAux("DsTipoPublicacao").Value

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskcdTipoPublicacao.Enabled = False

            supVoltaCampo(txtDsTipoPublicacao)
            cmdPrimeiroForma.Enabled = True
            glfInIncluir = 0
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            If Not rdoAux Is Nothing Then rdoAux.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Loads the row with the smallest code above the current one; an empty or non-numeric field
	''' becomes 0 through Val, so the first row is loaded.
	''' </summary>
	Public Sub cmdProximoforma_Click()
		Dim rdoAux As DAORecordset

        Try
            If Me.Form.ActiveControl6 IsNot cmdProximoForma Then Exit Sub

            cmdProximoForma.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(String.Format("SELECT TOP 1 *
                    FROM TipoPublicacao
                    WHERE cdTipoPublicacao > {0}
                    ORDER BY cdTipoPublicacao ", CInt(Val(mskcdTipoPublicacao.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.CursorLeituraStatic, glbPlataforma, rdoAux) Then Exit Sub

            ' Already at the highest code: nothing changes, and focus returns to whichever field
            ' is editable.
            If rdoAux.EOF Then
                cmdProximoForma.Enabled = True
                If mskcdTipoPublicacao.Enabled Then
                    supVoltaCampo(mskcdTipoPublicacao)
                Else
                    supVoltaCampo(txtDsTipoPublicacao)
                End If
                Exit Sub
            End If

            mskcdTipoPublicacao.Text = rdoAux("CdTipoPublicacao").Value
            txtDsTipoPublicacao.Text = rdoAux("DsTipoPublicacao").Value

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskcdTipoPublicacao.Enabled = False

            supVoltaCampo(txtDsTipoPublicacao)
            cmdProximoForma.Enabled = True
            glfInIncluir = 0
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            If Not rdoAux Is Nothing Then rdoAux.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Loads the row with the highest code using a descending TOP 1.
	''' </summary>
	Public Sub cmdUltimoforma_Click()
		Dim rdoAux As DAORecordset

        Try
            If Me.Form.ActiveControl6 IsNot cmdUltimoForma Then Exit Sub

            cmdUltimoForma.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoPublicacao ORDER BY cdTipoPublicacao DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorLeituraStatic,
                       glbPlataforma, rdoAux) Then Exit Sub

            If rdoAux.EOF Then
                supVoltaCampo(mskcdTipoPublicacao)
                cmdUltimoForma.Enabled = True
                Exit Sub
            End If

            mskcdTipoPublicacao.Text = rdoAux("CdTipoPublicacao").Value
            txtDsTipoPublicacao.Text = rdoAux("DsTipoPublicacao").Value

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskcdTipoPublicacao.Enabled = False

            supVoltaCampo(txtDsTipoPublicacao)

            cmdUltimoForma.Enabled = True
            glfInIncluir = 0
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            If Not rdoAux Is Nothing Then rdoAux.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

    ''' <summary>
    ''' Applies the default form properties, then clears the fields and suggests the next code, the
    ''' same reset Limpa performs.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call Limpa_form()
            Call sequencia()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

    ''' <summary>
    ''' Reads the row for the typed code. It has no Catch, so errors reach the caller's handler.
    ''' </summary>
    Private Sub Leitura()
        Dim rdoAux As DAORecordset

        Try
            ' Assumes an existing row and locks the code field before querying; the EOF branch
            ' below switches to insert mode instead.
            glfInIncluir = 0
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            mskcdTipoPublicacao.Enabled = False

            If Not supCreateRecordset(String.Format("SELECT *
                    FROM TipoPublicacao
                    WHERE cdTipoPublicacao = {0}", CInt(Val(mskcdTipoPublicacao.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.CursorLeituraStatic, glbPlataforma, rdoAux) Then Exit Sub

            ' No row for this code: glfInIncluir becomes True and the typed description is left as
            ' it is.
            If rdoAux.EOF() Then
                glfInIncluir = True
                Exit Sub
            End If

            txtDsTipoPublicacao.Text = rdoAux("DsTipoPublicacao").Value
            ' Exclui is enabled only when a stored row was found.
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        Finally
            If Not rdoAux Is Nothing Then rdoAux.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Empties both fields, disables Grava and Exclui and unlocks the code field for a new entry.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcdTipoPublicacao.Clear()
            txtDsTipoPublicacao.Clear()

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            mskcdTipoPublicacao.Enabled = True
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
		End Try
	End Sub

    ''' <summary>
    ''' Looks up the typed code when focus leaves the field.
    ''' </summary>
    Public Sub mskcdTipoPublicacao_Leave()
        Try
            ' Leaving the field toward a navigation button skips the lookup, since that button
            ' loads its own row.
            If Me.Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub
            ' Validation and a non-empty code are both required before Leitura runs.
            If Not supValidaCampo(mskcdTipoPublicacao) Then Exit Sub
            If Not supCampoPreenchido(mskcdTipoPublicacao) Then Exit Sub

            Call Leitura()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
		End Try
	End Sub

    ''' <summary>
    ''' Suggests the next free code. MAX returns Null on an empty table, which gives "1"; a maximum
    ''' of 12 gives 13. It has no Catch, so errors reach the caller.
    ''' </summary>
    Private Sub sequencia()
        Dim rdoAux As DAORecordset

        Try
            If Not supCreateRecordset("SELECT MAX(cdTipoPublicacao) as Ultimoforma FROM TipoPublicacao ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                     TipoRecordset.CursorLeituraStatic, glbPlataforma, rdoAux) Then Exit Sub

            If Not IsNull(rdoAux("Ultimoforma").Value) Then
                ' soma um para o ultimo registro para sugerir o proximo codigo a ser inserido
                mskcdTipoPublicacao.Text = rdoAux("Ultimoforma").Value + 1
            Else
                mskcdTipoPublicacao.Text = "1"
            End If

        Finally
            If Not rdoAux Is Nothing Then rdoAux.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the Grava and Exclui states from the permission checks whenever the description
    ''' gains focus.
    ''' </summary>
    Public Sub txtDsTipoPublicacao_Enter()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
		End Try
	End Sub

    ''' <summary>
    ''' Validates the description on exit; the result of supCampoPreenchido is not used here.
    ''' </summary>
    Public Sub txtDsTipoPublicacao_Leave()
        Try
            If Not supValidaCampo(txtDsTipoPublicacao) Then Exit Sub
            supCampoPreenchido(txtDsTipoPublicacao)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
		End Try
	End Sub
End Class
