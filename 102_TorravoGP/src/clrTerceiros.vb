' Maintains the Terceiro table (code, description and contribution percentage) through one form.
' Typing or picking a code runs a lookup that either shows the stored row or prepares a new one;
' the button bar saves, deletes, prints and clears, and four buttons step through rows in code
' order. Rows reach the screen through snpTerceiro, which Leitura or a navigation handler fills
' and Moveparatela reads, so it must be open on a row when Moveparatela runs. LocInIncluir, set
' during lookup and navigation, decides whether Grava inserts or updates. Queries run with no
' recordset argument are then read through glbSnapShot.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

''' <summary>
''' Controller for the form given to New; the WithEvents fields are the form's controls whose events
''' arrive in the handlers below.
''' </summary>
Public Class clrTerceiros
    Inherits SUControlador

    Dim dynTerceiros As DAORecordset
    ''' <summary>
    ''' Current row being shown; each user opens or assigns it, calls Moveparatela while it is open,
    ''' and closes it afterwards.
    ''' </summary>
    Dim snpTerceiro As DAORecordset
    ''' <summary>
    ''' Nonzero means the code on screen has no stored row, so Grava inserts; zero means Grava
    ''' updates. Leitura sets it to True (-1 in a Short) before the lookup and back to False when
    ''' the row exists; navigation sets it to 0. Limpa_form leaves it unchanged.
    ''' </summary>
    Private LocInIncluir As Short
    Public WithEvents mskcdterceiros As ISUMask
    Public WithEvents txtdsterceiros As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdPrimeiroterceiros As ISUCommandButton
    Public WithEvents cmdProximoterceiros As ISUCommandButton
    Public WithEvents cmdTerceirosAnterior As ISUCommandButton
    Public WithEvents cmdUltimoTerceiros As ISUCommandButton
    ''' <summary>
    ''' Shows PcContribuinte read-only; nothing in this form writes that column except the zero used
    ''' on insert.
    ''' </summary>
    Public WithEvents LblTTPcContribuicao As ISULabel
    '
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Lookup button. It fills the globals that describe the table, columns, return field and
    ''' query, then calls supConsultaTabela; the chosen code comes back in glbItemSelect. An empty
    ''' selection returns focus to the code field, and a filled one runs Leitura and moves focus to
    ''' the description.
    ''' </summary>
    Public Sub mskcdterceiros_ButtonClick()
        Try
            '
            glbNomeDatabase = ""
            ' The lookup uses the connection of the company ODBC database, the same one the other
            ' queries here use.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            '
            Screen6.MousePointer = MousePointerConstants.vbArrowHourglass
            '
            glbTituloConsulta = "Contribuição Terceiros"
            '
            glbNomeTabela = "Terceiro"
            '
            glbCampo = "[cdTerceiro][dsTerceiro]"
            '
            glbNomeColunas = "[Código] [Descrição]"
            '
            glbRetorno = "cdTerceiro"
            '
            glbSQL = "Select * from Terceiro order by cdTerceiro"
            '
            supConsultaTabela("", Nothing)
            '
            If glbItemSelect <> "" Then
                '
                mskcdterceiros.Text = glbItemSelect
                '
            Else
                '
                supVoltaCampo(mskcdterceiros)
                ' Reset here because this early exit skips the reset at the end of the handler.
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
                '
            End If
            '
            If mskcdterceiros.Text = "" Then
                '
                supVoltaCampo(mskcdterceiros)
                '
            Else
                '
                Leitura()
                '
                supVoltaCampo(txtdsterceiros)
                '
            End If
            '
            Screen6.MousePointer = MousePointerConstants.vbDefault
            '
            Exit Sub
            '
        Catch ex As Exception
            '
            supTrataErro(Err, Nothing)
            '
        Finally
            '
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the row whose code is on screen, after the user confirms and the menu authorizes it.
    ''' The DELETE runs inside a transaction, is logged and committed, and then the form is cleared.
    ''' Errors go to err_exclui through On Error.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        '
        On Error GoTo err_exclui

        ' A blank description means no row has been loaded, because Limpa_form clears this field,
        ' so nothing is deleted.
        If Trim(txtdsterceiros.Text) = "" Then
            supVoltaCampo(txtdsterceiros)
            Exit Sub
        End If

        ' The key goes through Val, so a mask of "12" gives WHERE CdTerceiro = 12 and a blank mask
        ' gives CdTerceiro = 0.
        If supConfirmaExclusao() Then
            ' Authorization is checked only after confirmation, and a refusal exits before any
            ' transaction is opened.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            '
            supBeginTrans()
            '
            glbSQL = "DELETE FROM Terceiro WHERE CdTerceiro = " & Val(mskcdterceiros.Text)
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_INSERT, glbPlataforma) Then
                ' Rolls back the transaction begun above so that a failed DELETE does not leave it
                ' open.
                supRollback()
                Exit Sub
            End If
            '
            supLogAtualizacao(sbbButtonBar.Menu, "EXC TERCEIRO" & "-CdTerceiro:" & mskcdterceiros.Text)
            '
            supCommitTrans()
            '
            supLimpaForm(Form)
        End If

        Exit Sub


' The value from supVerificaErro picks the recovery: 1 retries the failing statement with Resume,
' 2 clears the form, and any other value just leaves the handler.
err_exclui:

        Screen6.MousePointer = MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select

    End Sub


    ''' <summary>
    ''' Saves the form: it requires a description, checks authorization, builds an INSERT or an
    ''' UPDATE from LocInIncluir, runs it in a transaction, logs INC or ALT, commits and clears the
    ''' form. Errors go to err_grava.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        '
        Dim LocCdTerceiroGrav As Short
        '
        On Error GoTo err_grava
        '
        If Trim(txtdsterceiros.Text) = "" Then
            ' The message comes before the hourglass is set, so this exit does not leave the
            ' cursor busy.
            supSMsgBox(("Descrição de Terceiros deve ser informada!"), vbExclamation)
            supVoltaCampo(txtdsterceiros)
            Exit Sub
        End If
        '
        Screen6.MousePointer = MousePointerConstants.vbArrowHourglass
        '
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
        '
        supBeginTrans()
        '
        If LocInIncluir <> 0 Then
            ' Records only which branch ran, so the log line can write INC (0) or ALT (-1).
            LocCdTerceiroGrav = 0
            '
            glbSQL = "INSERT INTO Terceiro ("
            glbSQL = glbSQL & "CdTerceiro, "
            glbSQL = glbSQL & "DsTerceiro, "
            glbSQL = glbSQL & "PcContribuinte) VALUES ("
            glbSQL = glbSQL & Val(mskcdterceiros.Text) & ", "
            ' Single quotes are doubled, so a description a'b is sent as 'a''b' and does not end
            ' the SQL literal early.
            glbSQL = glbSQL & "'" & Replace(txtdsterceiros.Text, "'", "''") & "', "
            ' New rows start with a percentage of 0, since the form has no field for entering it.
            glbSQL = glbSQL & CStr(0) & ")"
            '
        Else
            LocCdTerceiroGrav = -1
            '
            glbSQL = "UPDATE Terceiro SET "
            ' Only the description changes; the code is the key and the stored percentage is kept.
            glbSQL = glbSQL & "DsTerceiro = '" & Replace(txtdsterceiros.Text, "'", "''") & "' "
            glbSQL = glbSQL & "WHERE CdTerceiro = " & Val(mskcdterceiros.Text)
            '
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_INSERT, glbPlataforma) Then
            ' Rolls back so that a failed statement leaves neither an open transaction nor a log
            ' entry.
            supRollback()
            Exit Sub
        End If

        supLogAtualizacao(sbbButtonBar.Menu, If(LocCdTerceiroGrav = 0, "INC", "ALT") & " TERCEIRO" & "-CdTerceiro:" & mskcdterceiros.Text)

        supCommitTrans()
        '
        supLimpaForm(Form)
        '
        Screen6.MousePointer = MousePointerConstants.vbDefault
        '
        Exit Sub
        '
err_grava:

        ' Same recovery as in Exclui: 1 retries with Resume, 2 clears the form.
        Screen6.MousePointer = MousePointerConstants.vbDefault
        '
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select

    End Sub


    ''' <summary>
    ''' Prints every row in code order, one detail line per row, and stops early when
    ''' glbRelatorioCancelado is set. The report header carries the company name and the reference
    ''' month. An empty table only shows a message.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            '
            Dim snpEmpresa As DAORecordset
            '
            supLimpaForm(Form)
            '
            glbSQL = "Select * from Terceiro order by cdTerceiro"
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_OPENSTATIC, glbPlataforma, snpEmpresa) Then Exit Sub
            '
            If snpEmpresa.EOF Then
                '
                supSMsgBox("Tabela Vazia!", vbExclamation)
                '
            Else
                '
                Screen6.MousePointer = MousePointerConstants.vbArrowHourglass
                '
                If Not supInicializaRelatorio(130, "<@" & glbNomeEmpresa & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                    '
                    Exit Sub
                    '
                End If
                '
                Do Until snpEmpresa.EOF
                    '
                    If glbRelatorioCancelado Then Exit Do
                    '
                    glbColunas(1).dsTexto = snpEmpresa.Item("CdTerceiro").Value
                    ' Columns 2 and 4 hold a single space as separators between code, description
                    ' and percentage.
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = snpEmpresa.Item("DSTerceiro").Value
                    glbColunas(4).dsTexto = " "
                    ' Format "0.0" always shows one decimal: 3 prints as 3.0 and 2.45 prints with
                    ' one decimal place.
                    glbColunas(5).dsTexto = Format6(snpEmpresa.Item("PcContribuinte").Value, "0.0", 0, 0)
                    '
                    supMontaImprimeLinhaDetalhe()
                    '
                    snpEmpresa.MoveNext()
                Loop
                '
                supFinalizaRelatorio(Nothing)
                '
            End If
            '
            snpEmpresa.Close()
            '
            Screen6.MousePointer = MousePointerConstants.vbDefault
            '
            supVoltaCampo(mskcdterceiros)
            '
            Exit Sub
            '
        Catch ex As Exception
            '
            supTrataErro(Err, Nothing)
            '
        Finally
            '
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form and proposes the next free code, leaving Grava and Exclui disabled until a
    ''' code is read.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            '
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            '
            Limpa_form()
            ' Must follow Limpa_form, which empties the code field that sequencia then fills.
            sequencia()
            '
            supVoltaCampo(mskcdterceiros)
            '
            Exit Sub
            '
        Catch ex As Exception
            '
            supTrataErro(Err, Nothing)
            '
        Finally
            '
        End Try
    End Sub


    ''' <summary>
    ''' Shows the row with the lowest code. The button is disabled while the query runs and
    ''' re-enabled on each normal exit.
    ''' </summary>
    Public Sub cmdPrimeiroterceiros_Click()
        Try
            '
            cmdPrimeiroterceiros.Enabled = False
            '
            Screen6.MousePointer = MousePointerConstants.vbArrowHourglass
            '
            glbSQL = "SELECT TOP 1 * FROM Terceiro ORDER BY CdTerceiro"
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_OPENSTATIC, glbPlataforma, snpTerceiro) Then
                '
                Screen6.MousePointer = MousePointerConstants.vbDefault
                '
                Exit Sub
                '
            End If
            '
            If snpTerceiro.EOF Then
                '
                snpTerceiro.Close()
                ' Empty table: focus returns to the code field and nothing is shown.
                supVoltaCampo(mskcdterceiros)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdPrimeiroterceiros.Enabled = True
                Exit Sub
                '
            End If
            '
            LocInIncluir = 0
            ' snpTerceiro is still open here, and it is closed only after Moveparatela has copied
            ' its fields.
            Moveparatela()
            '
            cmdPrimeiroterceiros.Enabled = True
            '
            snpTerceiro.Close()
            '
            Screen6.MousePointer = MousePointerConstants.vbDefault
            '
            Exit Sub
            '
        Catch ex As Exception
            '
            supTrataErro(Err, Nothing)
            '
        Finally
            '
        End Try
    End Sub

    ' navegação / proximo
    Public Sub cmdProximoTerceiros_Click()
        ' Shows the row with the next higher code. With 5 on screen the query asks for CdTerceiro
        ' > 5; with a blank mask CInt(Val("")) is 0, so the first row is returned. When there is
        ' no next row, focus goes to the code field if it is still editable (nothing loaded) or to
        ' the description otherwise.
        Try
            '
            cmdProximoterceiros.Enabled = False
            '
            Screen6.MousePointer = MousePointerConstants.vbArrowHourglass
            '
            glbSQL = "SELECT TOP 1 * FROM Terceiro WHERE CdTerceiro > " & CInt(Val(mskcdterceiros.Text)) & " ORDER BY CdTerceiro "
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_OPENSTATIC, glbPlataforma) Then
                ' A failed query leaves the button disabled, because only the other exits
                ' re-enable it.
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            '
            If glbSnapShot.EOF Then
                '
                glbSnapShot.Close()
                '
                Screen6.MousePointer = MousePointerConstants.vbDefault
                '
                cmdProximoterceiros.Enabled = True
                '
                If mskcdterceiros.Enabled Then 'inclusão
                    '
                    supVoltaCampo(mskcdterceiros)
                    '
                Else 'alteração
                    '
                    supVoltaCampo(txtdsterceiros)
                    '
                End If
                '
                Exit Sub
                '
            End If
            '
            snpTerceiro = glbSnapShot.Clone
            ' The row is taken into snpTerceiro before the global snapshot is closed, because
            ' Moveparatela reads snpTerceiro.
            glbSnapShot.Close()
            '
            LocInIncluir = 0
            '
            Call Moveparatela()
            '
            cmdProximoterceiros.Enabled = True
            '
            snpTerceiro.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            '
            Exit Sub
            '
        Catch ex As Exception
            '
            supTrataErro(Err, Nothing)
            '
        Finally
            '
        End Try
    End Sub


    ''' <summary>
    ''' Mirror of the next-row handler: with 5 on screen, CdTerceiro &lt; 5 ordered DESC returns the
    ''' highest code below 5.
    ''' </summary>
    Public Sub cmdTerceirosAnterior_Click()
        Try
            '
            cmdTerceirosAnterior.Enabled = False
            '
            Screen6.MousePointer = MousePointerConstants.vbArrowHourglass
            '
            glbSQL = "SELECT TOP 1 * FROM Terceiro WHERE CdTerceiro < " & CInt(Val(mskcdterceiros.Text)) & " ORDER BY CdTerceiro DESC"
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_OPENSTATIC, glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            '
            If glbSnapShot.EOF Then
                '
                glbSnapShot.Close()
                '
                Screen6.MousePointer = MousePointerConstants.vbDefault
                '
                cmdTerceirosAnterior.Enabled = True
                '
                If mskcdterceiros.Enabled Then 'inclusão
                    '
                    supVoltaCampo(mskcdterceiros)
                    '
                Else 'alteração
                    '
                    supVoltaCampo(txtdsterceiros)
                    '
                End If
                '
                Exit Sub
                '
            End If
            '
            '
            snpTerceiro = glbSnapShot.Clone
            ' Same hand-over as in the next-row handler: take the row into snpTerceiro, then close
            ' glbSnapShot.
            glbSnapShot.Close()
            '
            LocInIncluir = 0
            '
            Call Moveparatela()
            '
            cmdTerceirosAnterior.Enabled = True
            '
            snpTerceiro.Close()
            '
            Screen6.MousePointer = MousePointerConstants.vbDefault
            '
            Exit Sub
            '
        Catch ex As Exception
            '
            supTrataErro(Err, Nothing)
            '
        Finally
            '
        End Try
    End Sub


    ''' <summary>
    ''' Shows the row with the highest code, using ORDER BY CdTerceiro DESC with TOP 1.
    ''' </summary>
    Public Sub cmdUltimoterceiros_Click()
        '
        Try
            '
            cmdUltimoTerceiros.Enabled = False
            '
            Screen6.MousePointer = MousePointerConstants.vbArrowHourglass
            '
            glbSQL = "SELECT TOP 1 * FROM Terceiro ORDER BY CdTerceiro DESC"
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_OPENSTATIC, glbPlataforma) Then
                '
                Screen6.MousePointer = MousePointerConstants.vbDefault
                '
                Exit Sub
            End If
            '
            'e última ?
            If glbSnapShot.EOF Then
                '
                glbSnapShot.Close()
                ' No rows: focus returns to the code field.
                supVoltaCampo(mskcdterceiros)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdUltimoTerceiros.Enabled = True
                Exit Sub
                '
            End If
            '
            snpTerceiro = glbSnapShot.Clone
            glbSnapShot.Close()
            '
            Moveparatela()
            '
            LocInIncluir = 0
            ' LocInIncluir is set after Moveparatela here; the order does not matter because
            ' Moveparatela does not read it.
            cmdUltimoTerceiros.Enabled = True
            '
            snpTerceiro.Close()
            '
            Screen6.MousePointer = MousePointerConstants.vbDefault
            '
            Exit Sub
            '
        Catch ex As Exception
            '
            supTrataErro(Err, Nothing)
            '
        Finally
            '
        End Try
    End Sub

    ''' <summary>
    ''' Applies the form's default properties, then clears the fields and proposes the next code, as
    ''' Limpa does.
    ''' </summary>
    Public Sub Form_Load()
        Try
            '
            Call ajustaPropriedadesPadrao(Form)
            '
            Screen6.MousePointer = MousePointerConstants.vbArrowHourglass
            '
            Limpa_form()
            '
            sequencia()
            '
            Screen6.MousePointer = MousePointerConstants.vbDefault

            '
            Exit Sub
            '
        Catch ex As Exception
            '
            supTrataErro(Err, Nothing)
            '
        Finally
            '
        End Try
    End Sub

    ''' <summary>
    ''' The empty Catch swallows any exception raised by Close, so unloading always goes on.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try
            '
            dynTerceiros.Close()
            '
        Catch e As System.Exception
            '
        Finally
            '
        End Try

    End Sub



    ''' <summary>
    ''' Reads the row for the exact code on screen. Grava is enabled and the code is locked in every
    ''' case, so a missing code becomes an insert: typing 7 with no row 7 leaves LocInIncluir at -1,
    ''' and Grava then inserts code 7. A found row fills the screen, enables Exclui and clears the
    ''' flag so Grava updates.
    ''' </summary>
    Private Sub Leitura()
        '
        glbSQL = "SELECT TOP 1 * FROM Terceiro WHERE CdTerceiro = " & Val(mskcdterceiros.Text)
        '
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_OPENSTATIC, glbPlataforma, snpTerceiro) Then
            ' On failure the flag, buttons and code field stay as they were before the call.
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        '
        LocInIncluir = True
        sbbButtonBar.Buttons("Grava").Enabled = True
        mskcdterceiros.Enabled = False
        '
        If Not snpTerceiro.EOF Then
            ' Enabled only when the row exists, since a new code has nothing to delete.
            sbbButtonBar.Buttons("Exclui").Enabled = True
            Call Moveparatela()
            '
            LocInIncluir = False
        End If
        '
        snpTerceiro.Close()
        '
    End Sub
    '

    Private Sub Limpa_form()
        ' Resets the fields, disables Grava and Exclui, unlocks the code field and blanks the
        ' percentage label, so the next code can be typed and read by Leitura.
        Try
            '
            mskcdterceiros.Clear()
            txtdsterceiros.Clear()
            '
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            '
            mskcdterceiros.Enabled = True
            '
            LblTTPcContribuicao.Caption = ""
            '
            '
        Catch ex As Exception
            '
            supTrataErro(Err, Nothing)
            '
        Finally
            '
        End Try
    End Sub



    ''' <summary>
    ''' Copies the open row of snpTerceiro to the screen, so the caller must have it open and
    ''' positioned on a row. It enables Exclui, Grava and Limpa, and locks the code so the key of a
    ''' stored row cannot be edited.
    ''' </summary>
    Private Sub Moveparatela()
        '
        txtdsterceiros.Text = snpTerceiro.Item("DSTerceiro").Value
        mskcdterceiros.Text = snpTerceiro.Item("CdTerceiro").Value
        ' "#0.0" gives at least one integer digit and one decimal: 0 shows as 0.0 and 12 as 12.0.
        LblTTPcContribuicao.Caption = Format6(snpTerceiro.Item("PcContribuinte").Value, "#0.0", 0, 0)
        '
        sbbButtonBar.Buttons("Exclui").Enabled = True
        sbbButtonBar.Buttons("Grava").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True
        '
        mskcdterceiros.Enabled = False
        '
        supVoltaCampo(txtdsterceiros)
        '
    End Sub


    ''' <summary>
    ''' Runs the lookup when the code field loses focus. It returns without doing anything when
    ''' focus is moving to one of the four navigation buttons, so clicking them neither prompts nor
    ''' reads the typed code. After supValidaCampo passes, a blank code is refused and any other
    ''' code goes to Leitura.
    ''' </summary>
    Public Sub mskcdterceiros_Leave()
        '
        Try
            '
            If Form.ActiveControl6 Is cmdProximoterceiros Then
                Exit Sub
            Else
                If Form.ActiveControl6 Is cmdTerceirosAnterior Then
                    Exit Sub
                Else
                    If Form.ActiveControl6 Is cmdPrimeiroterceiros Then
                        Exit Sub
                    Else
                        If Form.ActiveControl6 Is cmdUltimoTerceiros Then
                            Exit Sub
                        End If
                    End If
                End If
            End If
            '
            If Not supValidaCampo(mskcdterceiros) Then Exit Sub
            '
            If mskcdterceiros.Text = "" Then
                ' A blank code is refused here and focus is kept on the field.
                supSMsgBox("Informe o Código da contribuição Terceiros", vbExclamation)
                supVoltaCampo(mskcdterceiros)
                Exit Sub
            Else
                Call Leitura()
            End If
            '
            Exit Sub
            '
        Catch ex As Exception
            '
            supTrataErro(Err, Nothing)
            '
        Finally
            '
        End Try
    End Sub


    ''' <summary>
    ''' Proposes MAX(CdTerceiro) + 1 as the next code: a highest code of 41 gives 42. An empty table
    ''' makes MAX null, so 1 is used.
    ''' </summary>
    Private Sub sequencia()
        '
        glbSQL = "SELECT MAX(CdTerceiro) as UltimoTerceiro FROM Terceiro "
        '
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_OPENSTATIC, glbPlataforma) Then
            ' On failure the code field keeps whatever Limpa_form left in it.
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        '
        If Not IsNull(glbSnapShot.Item("UltimoTerceiro").Value) Then
            '
            mskcdterceiros.Text = glbSnapShot.Item("UltimoTerceiro").Value + 1
            '
        Else
            '
            mskcdterceiros.Text = "1"
            '
        End If
        '
        glbSnapShot.Close()
        '
    End Sub

    ''' <summary>
    ''' The result of supValidaCampo is not checked, so focus is never held on the description
    ''' field.
    ''' </summary>
    Public Sub txtdsterceiros_Leave()
        Try
            '
            supValidaCampo(txtdsterceiros)
            '
            Exit Sub
            '
        Catch ex As Exception
            '
            supTrataErro(Err, Nothing)
            '
        Finally
            '
        End Try
    End Sub

End Class
