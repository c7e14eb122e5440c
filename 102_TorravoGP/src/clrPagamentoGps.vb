' Maintains the PagamentoGPS table, whose rows pair a numeric code with a description, through a
' form with a code field, a description field, a button bar and four navigation buttons. A row
' reaches the screen in one of two ways. Leitura reads it when the code field is left or a code is
' picked from the lookup. A navigation button clones glbSnapShot into SnpPagamentoGPS. In both
' cases Moveparatela copies the row into the fields and locks the code field, and LocInIncluir,
' set by those readers, tells sbbButtonBar_Grava whether to insert or update. Saving and deleting
' run inside a transaction, are logged, and end by clearing the form, while Form_Load and Limpa
' fill the code field with the next free code.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrPagamentoGps
    Inherits SUControlador


#Region "Não Utilizados"
    Private dynPagamentoGps As VBLibrary.DAORecordset
    ''' <summary>
    ''' Insert/update switch shared by the readers and Grava. Leitura sets it to True (-1) and back
    ''' to False when the code exists, and the navigation buttons set it to 0. Grava inserts when it
    ''' is nonzero and updates when it is zero.
    ''' </summary>
    Private LocInIncluir As Short

    ''' <summary>
    ''' Row currently being shown. It is opened by Leitura or cloned from glbSnapShot by the
    ''' navigation buttons, read by Moveparatela, and then closed at once by the caller, so it is
    ''' only open between those steps.
    ''' </summary>
    Private SnpPagamentoGPS As VBLibrary.DAORecordset
#End Region

#Region "Variaveis de Controles do Formulário"

#End Region


#Region "Evento do Controle de menu"
    ''' <summary>
    ''' Opens the table lookup, and the chosen code arrives in glbItemSelect. An empty selection
    ''' sends focus back to the code field without reading. Otherwise the code is read as in a
    ''' manual entry and focus moves to the description.
    ''' </summary>
    Public Sub mskcdPagamentoGps_ButtonClick()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("PagamentoGps", "")

            If glbItemSelect <> "" Then
                mskcdPagamentoGps.Text = glbItemSelect
            Else
                Call supVoltaCampo(mskcdPagamentoGps)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdPagamentoGps.Text = "" Then
                Call supVoltaCampo(mskcdPagamentoGps)
            Else
                Call Leitura()
                Call supVoltaCampo(txtdsPagamentoGps)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the row whose code is in the code field. A blank description is taken as no row
    ''' loaded, so focus returns to it and nothing is deleted. Otherwise the user must confirm and
    ''' hold the Exclusao permission, and the DELETE runs in a transaction that is rolled back if
    ''' the statement fails, or logged and committed if it succeeds.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo Erro_Exclui

        If Trim(txtdsPagamentoGps.Text) = "" Then
            Call supVoltaCampo(txtdsPagamentoGps)
        Else
            If supConfirmaExclusao() Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclusao") Then Exit Sub

                Call supBeginTrans()

                ' Val turns the code text into a number, so "12a" becomes 12 and text with no
                ' leading digits becomes 0.
                glbSQL = "DELETE FROM PagamentoGPS " & _
                         "WHERE CdPagamentoGPS = " & Val(mskcdPagamentoGps.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Call supRollback()
                Else
                    Call supLogAtualizacao(sbbButtonBar.Menu, "EXC PAGAMENTOGPS" & _
                                                              "-cdPagamentoGps:" & _
                                                              mskcdPagamentoGps.Text)
                    Call supCommitTrans()
                End If

            Else
                Call supVoltaCampo(txtdsPagamentoGps)
                Exit Sub
            End If
        End If

        ' Reached after commit or rollback alike, so the form is cleared either way; a declined
        ' confirmation leaves earlier and keeps the screen as it was.
        Call supLimpaForm(Form)

        Exit Sub

Erro_Exclui:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro decides the recovery: 1 retries the failing statement through Resume, 2
        ' clears the form and leaves, and any other result ends the routine with the form
        ' untouched.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Saves the screen as a new row or as a change to an existing one, depending on LocInIncluir,
    ''' after requiring a description and the Grava permission.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo Erro_Grava

        Dim VarTipoOper As Short


        If Trim(txtdsPagamentoGps.Text) = "" Then
            Call supSMsgBox("Descrição de PagamentoGps deve ser informada!", vbExclamation)
            Call supVoltaCampo(txtdsPagamentoGps)
            Exit Sub
        End If


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        Call supBeginTrans()

        If LocInIncluir <> 0 Then  'se incluir
            glbSQL = "INSERT INTO PagamentoGPS ("
            glbSQL = glbSQL & "CdPagamentoGPS, "
            glbSQL = glbSQL & "DsPagamentoGPS) VALUES ("
            glbSQL = glbSQL & Val(mskcdPagamentoGps.Text) & ", "
            ' Single quotes are doubled so the description stays one SQL string literal; typing
            ' abc'd yields the value 'abc''d'.
            glbSQL = glbSQL & "'" & Replace(txtdsPagamentoGps.Text, "'", "''") & "')"
            ' VarTipoOper only picks the log prefix: False (0) gives "INC" and True (-1) gives
            ' "ALT", e.g. "INC PAGAMENTOGPS-cdPagamentoGps:8" after inserting code 8.
            VarTipoOper = False
        Else 'se alterar
            glbSQL = "UPDATE PagamentoGPS SET "
            glbSQL = glbSQL & "DsPagamentoGPS = '" & Replace(txtdsPagamentoGps.Text, "'", "''") & "' "
            glbSQL = glbSQL & "WHERE CdPagamentoGPS = " & Val(mskcdPagamentoGps.Text)
            VarTipoOper = True
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Call supRollback()
        Else
            Call supLogAtualizacao(sbbButtonBar.Menu, If(VarTipoOper = 0, "INC", "ALT") & " PAGAMENTOGPS" & _
                                                      "-cdPagamentoGps:" & _
                                                      mskcdPagamentoGps.Text)
            Call supCommitTrans()
        End If

        ' Cleared after commit and after rollback alike, so a failed save also discards what was
        ' typed.
        Call supLimpaForm(Form)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Erro_Grava:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                Exit Sub
        End Select
    End Sub


    ''' <summary>
    ''' Prints every row in code order, or shows "Tabela Vazia!" when there are none. The form is
    ''' cleared before and after printing, and focus returns to the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            Dim snpRelatorio As DAORecordset

            supLimpaForm(Form)

            glbSQL = "Select * from PagamentoGps order by cdPagamentoGps"

            ' Not is applied to the Boolean result and compared with 0. A successful call gives
            ' Not True = False, and False = 0 is True, so the report branch runs only when the
            ' query succeeded.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRelatorio)) = 0 Then

                If snpRelatorio.EOF Then
                    supSMsgBox("Tabela Vazia!", vbExclamation)
                Else
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    ' The report header carries the company name and the reference date as
                    ' mm/yyyy, each wrapped in <@ @> markers; rows are printed only if
                    ' initialization returns True.
                    If supInicializaRelatorio(150, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>") Then

                        Do While Not snpRelatorio.EOF

                            ' Checked before each row, so a cancelled report stops at the next row
                            ' and is still finalized.
                            If glbRelatorioCancelado Then
                                Exit Do
                            End If

                            glbColunas(1).dsTexto = snpRelatorio!cdPagamentoGps.Value
                            ' Column 2 gets a blank so it prints as a spacer between code and
                            ' description.
                            glbColunas(2).dsTexto = " "
                            glbColunas(3).dsTexto = snpRelatorio!DSPagamentoGps.Value

                            Call supMontaImprimeLinhaDetalhe()

                            snpRelatorio.MoveNext()
                        Loop

                        Call supFinalizaRelatorio()

                    End If
                End If

            End If

            snpRelatorio.Close()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supLimpaForm(Form)
            supVoltaCampo(mskcdPagamentoGps)

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to a blank entry state: save and delete are disabled, the fields are
    ''' cleared and unlocked, and the code field is prefilled with the next free code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Call Limpa_form()
            Call sequencia()
            Call supVoltaCampo(mskcdPagamentoGps)

        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub
#End Region

#Region "Evento do Controle de botões de navegação"
    ''' <summary>
    ''' Shows the row with the largest code below the current one. With codes 2, 4 and 7 and 5 on
    ''' screen, the descending TOP 1 query returns 4; with 2 on screen it returns nothing and the
    ''' screen stays as it is.
    ''' </summary>
    Public Sub cmdPagamentoGpsAnterior_Click()
        Try
            cmdPagamentoGpsAnterior.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ReabreArquivo()

            ' CInt(Val(...)) turns an empty or non-numeric code into 0, so the search then looks
            ' below 0.
            glbSQL = "SELECT TOP 1 * FROM PagamentoGPS WHERE CdPagamentoGPS < " & CInt(Val(mskcdPagamentoGps.Text)) & " ORDER BY CdPagamentoGPS DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' When there is no earlier row, the button is re-enabled. Focus goes to the code field
            ' if it is unlocked, or to the description when the code field is locked.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                cmdPagamentoGpsAnterior.Enabled = True

                If mskcdPagamentoGps.Enabled Then
                    Call supVoltaCampo(mskcdPagamentoGps)
                Else
                    Call supVoltaCampo(txtdsPagamentoGps)
                End If

                Exit Sub
            End If

            ' Moveparatela reads SnpPagamentoGPS, so the result is cloned there before glbSnapShot
            ' is closed.
            SnpPagamentoGPS = glbSnapShot.Clone
            glbSnapShot.Close()

            ' Zero means the next save updates the row just shown.
            LocInIncluir = 0

            Call Moveparatela()

            SnpPagamentoGPS.Close()

            cmdPagamentoGpsAnterior.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the row with the smallest code; an empty table leaves the screen unchanged and focus
    ''' on the code field.
    ''' </summary>
    Public Sub cmdPrimeiroPagamentoGps_Click()
        Try
            cmdPrimeiroPagamentoGps.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            glbSQL = "SELECT TOP 1 * FROM PagamentoGPS " & _
                     "ORDER BY CdPagamentoGPS"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Call supVoltaCampo(mskcdPagamentoGps)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                cmdPrimeiroPagamentoGps.Enabled = True

                Exit Sub
            End If


            SnpPagamentoGPS = glbSnapShot.Clone
            glbSnapShot.Close()

            LocInIncluir = 0
            Call Moveparatela()

            SnpPagamentoGPS.Close()

            cmdPrimeiroPagamentoGps.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the previous button: it shows the smallest code above the one on screen, e.g. 7
    ''' when 5 is shown among 2, 4 and 7. An empty code field counts as 0.
    ''' </summary>
    Public Sub cmdProximoPagamentoGps_Click()
        Try
            cmdProximoPagamentoGps.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "SELECT TOP 1 * FROM PagamentoGPS WHERE CdPagamentoGPS > " & CInt(Val(mskcdPagamentoGps.Text)) & " ORDER BY CdPagamentoGPS "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                cmdProximoPagamentoGps.Enabled = True

                If mskcdPagamentoGps.Enabled Then
                    Call supVoltaCampo(mskcdPagamentoGps)
                Else
                    Call supVoltaCampo(txtdsPagamentoGps)
                End If

                Exit Sub
            End If

            SnpPagamentoGPS = glbSnapShot.Clone
            glbSnapShot.Close()

            LocInIncluir = 0

            Call Moveparatela()

            SnpPagamentoGPS.Close()

            cmdProximoPagamentoGps.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the row with the largest code, the same value that sequencia adds 1 to.
    ''' </summary>
    Public Sub cmdUltimoPagamentoGps_Click()
        Try
            cmdUltimoPagamentoGps.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            glbSQL = "SELECT TOP 1 * FROM PagamentoGPS " & _
                     "ORDER BY CdPagamentoGPS DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Call supVoltaCampo(mskcdPagamentoGps)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


                cmdUltimoPagamentoGps.Enabled = True

                Exit Sub
            End If

            SnpPagamentoGPS = glbSnapShot.Clone
            glbSnapShot.Close()

            LocInIncluir = 0

            Call Moveparatela()

            SnpPagamentoGPS.Close()

            cmdUltimoPagamentoGps.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub
#End Region

#Region "Form_Load"
    ''' <summary>
    ''' Applies the form's default properties, clears the fields and suggests the next code, so a
    ''' freshly opened form is ready for a new row.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call Limpa_form()

            Call sequencia()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub
#End Region

#Region "Leitura"
    ''' <summary>
    ''' Reads the code on screen and sets the mode for Grava. A missing code leaves LocInIncluir
    ''' True (insert) with only save enabled. A found code shows the row, enables delete and sets
    ''' LocInIncluir False (update). In both cases the code field is locked, so the key cannot
    ''' change between read and save.
    ''' </summary>
    Private Sub Leitura()

        'LEITURA PARA INCLUIR OU ALTERAR CADASTRO.
        glbSQL = "SELECT TOP 1 * FROM PagamentoGps WHERE cdPagamentoGps = " & Val(mskcdPagamentoGps.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, SnpPagamentoGPS) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Insert is assumed until the row is found.
        LocInIncluir = True

        'SnpPagamentoGPS LÊ O QUE FOI ENCONTRADO NO BD.
        sbbButtonBar.Buttons("Grava").Enabled = True
        mskcdPagamentoGps.Enabled = False

        If Not (SnpPagamentoGPS.EOF) Then
            sbbButtonBar.Buttons("Exclui").Enabled = True
            Call Moveparatela()
            LocInIncluir = False
        End If

        SnpPagamentoGPS.Close()
    End Sub
#End Region

#Region "Limpa_form"
    Private Sub Limpa_form()
        Try
            mskcdPagamentoGps.Clear()
            txtdsPagamentoGps.Clear()

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdPagamentoGps.Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub
#End Region

#Region "MoveParaTela"
    ''' <summary>
    ''' Copies the current row of SnpPagamentoGPS into the fields, so that recordset must be open on
    ''' a row. It enables save, delete and clear and locks the code field, which puts every caller
    ''' in edit mode for that code.
    ''' </summary>
    Private Sub Moveparatela()
        txtdsPagamentoGps.Text = SnpPagamentoGPS!DSPagamentoGps.Value
        mskcdPagamentoGps.Text = SnpPagamentoGPS!cdPagamentoGps.Value
        'botões da barra
        sbbButtonBar.Buttons("Exclui").Enabled = True
        sbbButtonBar.Buttons("Grava").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True

        mskcdPagamentoGps.Enabled = False

        Call supVoltaCampo(txtdsPagamentoGps)
    End Sub
#End Region

#Region "MskCdPagamentoGps_Leave"
    Public Sub MskCdPagamentoGps_Leave()
        Try
            ' Leaving toward a navigation button skips the read, so navigation uses the code on
            ' screen without first switching the form into insert or edit mode.
            If Form.ActiveControl6 Is cmdProximoPagamentoGps Then Exit Sub
            If Form.ActiveControl6 Is cmdPagamentoGpsAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroPagamentoGps Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoPagamentoGps Then Exit Sub

            If Not supValidaCampo(mskcdPagamentoGps) Then Exit Sub

            If mskcdPagamentoGps.Text = "" Then
                supSMsgBox("Informe o Código da contribuição Pagamento Gps!", vbExclamation)
                supVoltaCampo(mskcdPagamentoGps)
            Else
                ' The read runs only for a non-empty code that passed supValidaCampo; an empty one
                ' keeps focus in the field with a message.
                Call Leitura()
            End If
        Catch ex As Exception
            Call supTrataErro(Err)
        End Try
    End Sub
#End Region

#Region "ReabreArquivo"
    Private Sub ReabreArquivo()
    End Sub
#End Region

#Region "Sequencia de campos"
    ''' <summary>
    ''' Suggests the next code as the highest stored code plus 1, e.g. a maximum of 7 gives "8". MAX
    ''' returns NULL on an empty table, so the first code is "1". The query result is read from
    ''' glbSnapShot, which is closed afterwards.
    ''' </summary>
    Private Sub sequencia()
        glbSQL = "SELECT MAX(CdPagamentoGPS) as UltimoPagamentoGPS FROM PagamentoGPS "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not IsNull(glbSnapShot!UltimoPagamentoGPS.Value) Then
            mskcdPagamentoGps.Text = glbSnapShot!UltimoPagamentoGPS.Value + 1
        Else
            mskcdPagamentoGps.Text = "1"
        End If

        glbSnapShot.Close()

    End Sub
#End Region

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Propriedades Controles"
    ''' <summary>
    ''' Code field: its text, passed through Val, is the key in every query and log entry of this
    ''' controller.
    ''' </summary>
    Public WithEvents mskcdPagamentoGps As SUControls.ISUMask
    Public WithEvents txtdsPagamentoGps As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPagamentoGpsAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroPagamentoGps As SUControls.ISUCommandButton
    Public WithEvents cmdProximoPagamentoGps As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoPagamentoGps As SUControls.ISUCommandButton
#End Region

End Class
