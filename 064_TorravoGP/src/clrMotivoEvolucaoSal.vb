' Maintains the MotivoEvolucao table of salary-evolution reasons from a form. Users can look up,
' browse, insert, update, delete and print rows whose inSistema flag is not 'S'. Queries go
' through supCreateRecordset, and most reads come back in the shared glbSnapShot, so each handler
' reads and closes it before the next query. LocInclui is set by Leitura and the navigation
' buttons and decides whether Grava inserts or updates. Clearing the form runs Limpa_Form and then
' sequencia, which proposes the lowest unused code. Leaving or choosing a code runs Leitura, which
' loads the record or marks it as new and locks the code field.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports SULibrary
Imports GP.Global
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrMotivoEvolucaoSal
    Inherits SUControlador

    ''' <summary>
    ''' -1 means the code on screen has no stored row, so Grava inserts. 0 means a stored row was
    ''' loaded, so Grava updates. Only Leitura and the four navigation handlers assign it.
    ''' </summary>
    Dim LocInclui As Short


    ''' <summary>
    ''' Controls wired by the form; each public handler below is named after the control and event
    ''' it serves.
    ''' </summary>
    Public WithEvents mskcdMotivo As ISUMask
    Public WithEvents txtdsMotivo As ISUMask
    Public WithEvents cmdEvolucaoAnterior As ISUCommandButton
    Public WithEvents chkAvaliacao As ISUCheckBox
    Public WithEvents chkEnquadramento As ISUCheckBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdPrimeiroMotEvolucao As ISUCommandButton
    Public WithEvents cmdProximoMotEvolucao As ISUCommandButton
    Public WithEvents cmdUltimoMotEvolucao As ISUCommandButton


    ''' <summary>
    ''' Opens the generic table lookup. The glb* values set here describe its title, table, shown
    ''' columns, returned column and query, and the choice is read back from glbItemSelect.
    ''' </summary>
    Public Sub mskcdMotivo_ButtonClick()

        Try

            ' 11 is the VB hourglass pointer; the Finally block puts it back to 0 on every exit.
            Screen6.MousePointer = 11

            glbTituloConsulta = "Motivo da Evolução Salarial do Cargo"
            glbNomeTabela = "MotivoEvolucao"
            glbCampo = "[CdMotivo][DsMotivo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdMotivo"
            ' System rows (inSistema = 'S') are kept out of the list, as in the other reads on
            ' this form except sequencia.
            glbSQL = "Select * from MotivoEvolucao " &
                     "WHERE inSistema <> 'S' " &
                     "order by DsMotivo"
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means nothing was chosen, so the code field keeps its
            ' previous text.
            If glbItemSelect <> "" Then
                mskcdMotivo.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdMotivo)
                Exit Sub
            End If

            If mskcdMotivo.Text = "" Then
                supVoltaCampo(mskcdMotivo)
                Exit Sub
            End If
            ' Leitura loads the chosen record and locks the code field, so focus moves on to the
            ' description.
            Call Leitura()
            supVoltaCampo(txtdsMotivo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = 0
        End Try

    End Sub


    ''' <summary>
    ''' Loads the record with the highest code below the one on screen. For example, with codes 2, 5
    ''' and 9 and 9 shown, it loads 5. With an empty code box Val gives 0, so no row is lower and
    ''' the screen is unchanged.
    ''' </summary>
    Public Sub cmdEvolucaoAnterior_Click()

        Try
            ' The button stays disabled while the queries run and is re-enabled before each normal
            ' exit, which keeps repeated clicks from overlapping.
            cmdEvolucaoAnterior.Enabled = False
            Screen6.MousePointer = 11

            ' This query only checks that at least one non-system row exists before looking for a
            ' lower code.
            If Not supCreateRecordset("Select Top 1 * from MotivoEvolucao where inSistema <> 'S'", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                cmdEvolucaoAnterior.Enabled = True
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia,", 48)
                If mskcdMotivo.Enabled = True Then supVoltaCampo(mskcdMotivo) Else supVoltaCampo(txtdsMotivo)
                cmdEvolucaoAnterior.Enabled = True
                Screen6.MousePointer = 0
                Exit Sub
            End If

            ' Lower codes are ordered descending, so the first row is the nearest one below the
            ' current code.
            If Not supCreateRecordset("Select * from MotivoEvolucao " &
                                       "Where " &
                                               "CdMotivo < " & Val(mskcdMotivo.Text) & " and inSistema <> 'S'" &
                                       " Order by CdMotivo Desc",
                                           0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then

                cmdEvolucaoAnterior.Enabled = True
                Screen6.MousePointer = 0
                Exit Sub
            End If

            ' EOF means no lower code exists. The screen keeps its record and focus returns to
            ' whichever of the two fields is enabled.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                If mskcdMotivo.Enabled = True Then supVoltaCampo(mskcdMotivo) Else supVoltaCampo(txtdsMotivo)
                cmdEvolucaoAnterior.Enabled = True
                Screen6.MousePointer = 0
                Exit Sub
            Else
                glbSnapShot.MoveFirst()
                ' A row loaded from the table is an existing record, so a later Grava updates it
                ' instead of inserting.
                LocInclui = 0

                mskcdMotivo.Text = glbSnapShot("CdMotivo").Value
                txtdsMotivo.Text = glbSnapShot("dsMotivo").Value

                ' The flags are stored as 'S'/'N' and shown as checkbox values 1/0; any stored
                ' value other than 'S' leaves the box unchecked.
                If glbSnapShot("inAvaliacao").Value = "S" Then
                    chkAvaliacao.Value = 1
                Else
                    chkAvaliacao.Value = 0
                End If

                If glbSnapShot("inEnquadramento").Value = "S" Then
                    chkEnquadramento.Value = 1
                Else
                    chkEnquadramento.Value = 0
                End If

                ' glbSnapShot is closed here because the next supCreateRecordset call replaces it.
                glbSnapShot.Close()
                ' Delete and save follow the user's permissions for this form. The code field is
                ' locked so the loaded key cannot be edited before saving.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                mskcdMotivo.Enabled = False
                supVoltaCampo(txtdsMotivo)
                cmdEvolucaoAnterior.Enabled = True
            End If

            Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub


    ''' <summary>
    ''' Deletes the loaded motive only after three dependency checks pass. Each check returns -1
    ''' when the code is in use, which shows a message. It returns 99 when its query fails, and the
    ''' handler then leaves without a message. It returns 0 otherwise.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo trata

        ' Nothing is deleted while the description is blank.
        If Trim(txtdsMotivo.Text) = "" Then
            supVoltaCampo(txtdsMotivo)
            Exit Sub
        End If

        ' CShort raises an error for a blank, non-numeric or out-of-range code, and that error is
        ' routed to trata.
        Select Case procuraEvolucaoInstalacao(CShort(mskcdMotivo.Text))
            Case -1
                supSMsgBox("Motivo da Evolução cadastrado na parametrização de cargos e salários!", 48)
                supVoltaCampo(txtdsMotivo)
                Exit Sub
            Case 99
                Exit Sub
        End Select

        ' Both history checks read the company database (glbDataBaseEmpresa), not the one that
        ' holds MotivoEvolucao.
        Select Case procuraEvolucaoHistoricoSal(mskcdMotivo.Text)
            Case -1
                supSMsgBox("Existe Histórico Salarial para este Motivo da Evolução!", 48)
                supVoltaCampo(txtdsMotivo)
                Exit Sub
            Case 99
                Exit Sub
        End Select
        Select Case procuraEvolucaoHistoricoCargo(mskcdMotivo.Text)
            Case -1
                supSMsgBox("Existe Histórico de Cargo para este Motivo da Evolução!", 48)
                supVoltaCampo(txtdsMotivo)
                Exit Sub
            Case 99
                Exit Sub
        End Select


        ' The user confirms before authorization is checked. Declining only returns focus to the
        ' description.
        If supConfirmaExclusao() Then
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' The log entry is written after the transaction starts and before the delete, tagged
            ' with the code, e.g. EXC MOTIVOEVOLUCAO-cdMotivo:7.
            supBeginTrans()
            supLogAtualizacao(sbbButtonBar.Menu, ("EXC MOTIVOEVOLUCAO-cdMotivo:" & mskcdMotivo.Text))

            Dim aSql As String = "Delete from MotivoEvolucao " &
                               "where CdMotivo = " & Val(mskcdMotivo.Text)

            ' A failed delete is rolled back; either way the form is cleared afterwards.
            If Not supCreateRecordset(aSql, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If
            supLimpaForm(Me.Form)
        Else
            supVoltaCampo(txtdsMotivo)
            Exit Sub
        End If
        Exit Sub


trata:
        ' supVerificaErro picks the recovery. A result of 1 retries the failing statement with
        ' Resume. A result of 2 clears the form and resets the pointer. Any other result just
        ' leaves the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = 0
        End Select

    End Sub


    ''' <summary>
    ''' Saves the screen as a new row when LocInclui is -1 and otherwise updates the row with the
    ''' shown code. The work runs inside a transaction that is committed or rolled back on the
    ''' statement's result.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo trata
        Dim aOpção As Short
        Dim aSql As String

        ' A description is required for both insert and update.
        If Trim(txtdsMotivo.Text) = "" Then
            supSMsgBox("Falta informar descrição do motivo de evolução!", 48)
            supVoltaCampo(txtdsMotivo)
            Exit Sub
        End If

        Screen6.MousePointer = 11

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        supBeginTrans()
        ' The log prefix follows the same flag: INC for an insert, ALT for an update.
        supLogAtualizacao(sbbButtonBar.Menu, (IIf(LocInclui = -1, "INC", "ALT") & " MOTIVOEVOLUCAO-cdMotivo:" & mskcdMotivo.Text))

        If LocInclui = -1 Then
            aOpção = 0
            ' Builds, for example, Insert ... Values (4,"Promoção",'S','N') for code 4 with only
            ' Avaliação checked.
            aSql = "Insert into MotivoEvolucao (CdMotivo,DsMotivo,inAvaliacao,inEnquadramento) "
            aSql = aSql & "Values (" & Val(mskcdMotivo.Text) & ","
            ' The insert wraps the description in double quotes after supDuplicaAspas. The update
            ' below uses single quotes and doubles apostrophes with Replace, so "Mudança d'área"
            ' is sent as 'Mudança d''área'.
            aSql = aSql & """" & SULibrary.modSULIB.supDuplicaAspas(txtdsMotivo.Text) & """"
            ' Checked (1) stores 'S' and anything else stores 'N', the reverse of the mapping used
            ' when loading.
            If chkAvaliacao.Value = 1 Then
                aSql = aSql & ",'S'"
            Else
                aSql = aSql & ",'N'"
            End If
            If chkEnquadramento.Value = 1 Then
                aSql = aSql & ",'S'"
            Else
                aSql = aSql & ",'N'"
            End If
            aSql = aSql & ")"

        Else
            aOpção = -1
            aSql = "Update MotivoEvolucao Set DsMotivo = '" & Replace(txtdsMotivo.Text, "'", "''") & "' "
            If chkAvaliacao.Value = 1 Then
                aSql = aSql & ", inAvaliacao = 'S'"
            Else
                aSql = aSql & ", inAvaliacao = 'N'"
            End If
            If chkEnquadramento.Value = 1 Then
                aSql = aSql & ", inEnquadramento = 'S'"
            Else
                aSql = aSql & ",inEnquadramento = 'N'"
            End If
            ' The row is targeted by its numeric code. CdMotivo itself is never rewritten, since
            ' the code field is locked once a record is loaded.
            aSql = aSql & " Where CdMotivo = " & Val(mskcdMotivo.Text)
        End If

        If Not supCreateRecordset(aSql, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If
        ' The form is cleared whether the statement committed or rolled back.
        supLimpaForm(Me.Form)
        Screen6.MousePointer = 0
        Exit Sub

trata:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = 0
        End Select

    End Sub


    ''' <summary>
    ''' Prints the code and description of each non-system motive in code order. The form is cleared
    ''' first. The query fills the local reg instead of glbSnapShot, and reg is closed whether or
    ''' not the report ran.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim reg As DAORecordset

        Try
            supLimpaForm(Me.Form)

            If Not supCreateRecordset("Select * from MotivoEvolucao " &
                                      "where inSistema <> 'S' " &
                                      "order by CdMotivo",
                      0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, reg) Then
                Exit Sub
            End If

            If reg.EOF Then
                supSMsgBox("Tabela vazia.", 48)
            Else
                Screen6.MousePointer = 11

                ' The header parameters are the company name and the reference date formatted
                ' mm/yyyy, each wrapped in <@ ... @>. The detail lines are printed only when
                ' initialization succeeds.
                If supInicializaRelatorio(20, "<@" & glbNomeEmpresa & "@>" &
                         "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                    While Not reg.EOF
                        ' The loop stops early once glbRelatorioCancelado is set, and
                        ' supFinalizaRelatorio still runs.
                        If glbRelatorioCancelado = True Then
                            Exit While
                        End If

                        glbColunas(1).dsTexto = reg("CdMotivo").Value
                        ' Column 2 holds a single space, leaving a gap between code and
                        ' description.
                        glbColunas(2).dsTexto = " "
                        glbColunas(3).dsTexto = reg("dsMotivo").Value

                        supMontaImprimeLinhaDetalhe()

                        reg.MoveNext()

                    End While
                    Call supFinalizaRelatorio(Nothing)
                End If
            End If
            reg.Close()

            Screen6.MousePointer = 0
            supVoltaCampo(mskcdMotivo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Resets the form for a new entry. Save and delete are disabled, the fields are cleared, and
    ''' sequencia puts the next free code in the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Call Limpa_Form()
            Call sequencia()
            supVoltaCampo(mskcdMotivo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Loads the lowest non-system code. One ascending Top 1 query both detects an empty table and
    ''' returns the row.
    ''' </summary>
    Public Sub cmdPrimeiroMotEvolucao_Click()
        Try
            cmdPrimeiroMotEvolucao.Enabled = False
            Screen6.MousePointer = 11

            If Not supCreateRecordset("Select top 1 * from MotivoEvolucao where inSistema <> 'S' Order by CdMotivo", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia.", 48)
                supVoltaCampo(mskcdMotivo)
                cmdPrimeiroMotEvolucao.Enabled = True
                Screen6.MousePointer = 0
                Exit Sub
            Else
                LocInclui = 0

                mskcdMotivo.Text = glbSnapShot("CdMotivo").Value
                txtdsMotivo.Text = glbSnapShot("dsMotivo").Value

                If glbSnapShot("inAvaliacao").Value = "S" Then
                    chkAvaliacao.Value = 1
                Else
                    chkAvaliacao.Value = 0
                End If

                If glbSnapShot("inEnquadramento").Value = "S" Then
                    chkEnquadramento.Value = 1
                Else
                    chkEnquadramento.Value = 0
                End If


                glbSnapShot.Close()
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                mskcdMotivo.Enabled = False
                supVoltaCampo(txtdsMotivo)
                cmdPrimeiroMotEvolucao.Enabled = True
            End If

            Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub


    ''' <summary>
    ''' Mirror of cmdEvolucaoAnterior_Click that takes the lowest code above the one on screen. For
    ''' example, with codes 2, 5 and 9 and 5 shown, it loads 9. At the highest code nothing changes.
    ''' </summary>
    Public Sub cmdProximoMotEvolucao_Click()

        Try
            cmdProximoMotEvolucao.Enabled = False
            Screen6.MousePointer = 11

            If Not supCreateRecordset("Select Top 1 * from MotivoEvolucao where inSistema <> 'S'", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                cmdProximoMotEvolucao.Enabled = True
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia.", 48)
                If mskcdMotivo.Enabled = True Then supVoltaCampo(mskcdMotivo) Else supVoltaCampo(txtdsMotivo)
                cmdProximoMotEvolucao.Enabled = True
                Screen6.MousePointer = 0
                Exit Sub
            End If

            ' Higher codes are ordered ascending, so the single row returned is the nearest one
            ' above.
            If Not supCreateRecordset("Select Top 1 * from MotivoEvolucao " &
                                       "Where " &
                                             "CdMotivo > " & Val(mskcdMotivo.Text) & " and inSistema <> 'S'" &
                                       " Order by CdMotivo",
                                           0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                cmdProximoMotEvolucao.Enabled = True
                Screen6.MousePointer = 0
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                If mskcdMotivo.Enabled = True Then supVoltaCampo(mskcdMotivo) Else supVoltaCampo(txtdsMotivo)
                cmdProximoMotEvolucao.Enabled = True
                Screen6.MousePointer = 0
                Exit Sub
            Else
                LocInclui = 0

                mskcdMotivo.Text = glbSnapShot("CdMotivo").Value
                txtdsMotivo.Text = glbSnapShot("dsMotivo").Value

                If glbSnapShot("inAvaliacao").Value = "S" Then
                    chkAvaliacao.Value = 1
                Else
                    chkAvaliacao.Value = 0
                End If

                If glbSnapShot("inEnquadramento").Value = "S" Then
                    chkEnquadramento.Value = 1
                Else
                    chkEnquadramento.Value = 0
                End If

                glbSnapShot.Close()
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                mskcdMotivo.Enabled = False
                supVoltaCampo(txtdsMotivo)
                cmdProximoMotEvolucao.Enabled = True
            End If

            Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Loads the highest non-system code with a descending Top 1 query, which also detects an empty
    ''' table.
    ''' </summary>
    Public Sub cmdUltimoMotEvolucao_Click()

        Try
            cmdUltimoMotEvolucao.Enabled = False
            Screen6.MousePointer = 11

            If Not supCreateRecordset("Select Top 1 * from MotivoEvolucao where inSistema <> 'S' Order by CdMotivo Desc", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia.", 48)
                supVoltaCampo(mskcdMotivo)
                cmdUltimoMotEvolucao.Enabled = True
                Screen6.MousePointer = 0
                Exit Sub
            Else
                LocInclui = 0

                mskcdMotivo.Text = glbSnapShot("CdMotivo").Value
                txtdsMotivo.Text = glbSnapShot("dsMotivo").Value

                If glbSnapShot("inAvaliacao").Value = "S" Then
                    chkAvaliacao.Value = 1
                Else
                    chkAvaliacao.Value = 0
                End If

                If glbSnapShot("inEnquadramento").Value = "S" Then
                    chkEnquadramento.Value = 1
                Else
                    chkEnquadramento.Value = 0
                End If

                glbSnapShot.Close()
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                mskcdMotivo.Enabled = False
                supVoltaCampo(txtdsMotivo)
                cmdUltimoMotEvolucao.Enabled = True
            End If

            Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Applies the standard form properties, then clears the form and proposes a code the same way
    ''' Limpa does.
    ''' </summary>
    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Me.Form)
            Screen6.MousePointer = 11
            Call Limpa_Form()
            Call sequencia()
            Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Looks up the code on screen among non-system rows. If found, the fields are filled,
    ''' LocInclui becomes 0 and Exclui follows permission. If not found, LocInclui becomes -1 and
    ''' the typed description is kept for an insert. In both cases Grava follows permission and the
    ''' code field is locked. If the query itself fails, nothing changes.
    ''' </summary>
    Private Sub Leitura()

        If supCreateRecordset("Select * from MotivoEvolucao where inSistema <> 'S' and CdMotivo = " & Val(mskcdMotivo.Text), 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                LocInclui = 0
                txtdsMotivo.Text = glbSnapShot("dsMotivo").Value

                If glbSnapShot("inAvaliacao").Value = "S" Then
                    chkAvaliacao.Value = 1
                Else
                    chkAvaliacao.Value = 0
                End If

                If glbSnapShot("inEnquadramento").Value = "S" Then
                    chkEnquadramento.Value = 1
                Else
                    chkEnquadramento.Value = 0
                End If


                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Else
                LocInclui = -1
            End If
            glbSnapShot.Close()
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            mskcdMotivo.Enabled = False

        End If

    End Sub


    ''' <summary>
    ''' Empties both fields, unchecks both flags, disables save and delete and unlocks the code
    ''' field so a new code can be typed.
    ''' </summary>
    Private Sub Limpa_Form()

        Try
            mskcdMotivo.Clear()
            txtdsMotivo.Clear()
            chkAvaliacao.Value = 0
            chkEnquadramento.Value = 0
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdMotivo.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Runs Leitura when the user leaves the code field. It skips this when focus moves to a
    ''' navigation button or the button bar, because those load or act on their own. Without the
    ''' skip, Leitura would lock the code field before the click is handled.
    ''' </summary>
    Public Sub mskCdMotivo_Leave()

        Try
            If Me.Form.ActiveControl6 Is cmdProximoMotEvolucao Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdEvolucaoAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroMotEvolucao Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoMotEvolucao Then Exit Sub
            If Me.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
            ' The code must pass field validation and be filled before any lookup.
            If Not supValidaCampo(mskcdMotivo) Then Exit Sub
            If Not supCampoPreenchido(mskcdMotivo) Then Exit Sub

            Call Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Returns -1 when HistoricoCargo in the company database has a row with this code, 0 when it
    ''' has none, and 99 when the query fails. The untyped parameter shadows the form's mskcdMotivo
    ''' control, so Val works on the text passed in.
    ''' </summary>
    Private Function procuraEvolucaoHistoricoCargo(ByVal mskcdMotivo) As Short

        procuraEvolucaoHistoricoCargo = 0
        If Not supCreateRecordset("SELECT CdMotivo from HistoricoCargo where CdMotivo = " & Val(mskcdMotivo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            procuraEvolucaoHistoricoCargo = 99
        Else
            If glbSnapShot.RecordCount > 0 Then
                procuraEvolucaoHistoricoCargo = -1
            End If
            glbSnapShot.Close()
        End If

    End Function


    ''' <summary>
    ''' Same contract as procuraEvolucaoHistoricoCargo, run against HistoricoSalarial.
    ''' </summary>
    Private Function procuraEvolucaoHistoricoSal(ByVal mskcdMotivo) As Short

        procuraEvolucaoHistoricoSal = 0
        If Not supCreateRecordset("SELECT CdMotivo from HistoricoSalarial where CdMotivo = " & Val(mskcdMotivo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            procuraEvolucaoHistoricoSal = 99
        Else
            If glbSnapShot.RecordCount > 0 Then
                procuraEvolucaoHistoricoSal = -1
            End If
            glbSnapShot.Close()
        End If

    End Function
    ''' <summary>
    ''' Reads only the first row of InstalacaoGeral. It returns -1 when the code equals
    ''' cdMotivoEvolucaoFaixa or cdMotivoEvolucaoCargo there, 0 otherwise or when the table is
    ''' empty, and 99 when the query fails. For example, with cdMotivoEvolucaoFaixa 3 and
    ''' cdMotivoEvolucaoCargo 8, code 8 gives -1.
    ''' </summary>
    Private Function procuraEvolucaoInstalacao(ByVal PcdMotivo As Short) As Short

        procuraEvolucaoInstalacao = 0

        If Not supCreateRecordset("SELECT * from InstalacaoGeral", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            procuraEvolucaoInstalacao = 99
        Else
            If Not glbSnapShot.EOF Then
                If PcdMotivo = glbSnapShot("cdMotivoEvolucaoFaixa").Value Or
                    PcdMotivo = glbSnapShot("cdMotivoEvolucaoCargo").Value Then
                    procuraEvolucaoInstalacao = -1
                End If
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Proposes the lowest unused code. The first SELECT gives 1 when code 1 is free and the table
    ''' has rows. The second gives the smallest code whose successor is missing, plus one; with
    ''' codes 1, 2, 3 and 5 it gives 4. System rows are included here, so their codes are treated as
    ''' taken. When both parts return a value, the first row read is used.
    ''' </summary>
    Private Sub sequencia()

        '
        ' Posiciona em um código válido para inclusão.
        '
        If supCreateRecordset(" Select 1 AS ProxSeq FROM MotivoEvolucao WHERE NOT EXISTS (SELECT 1 FROM MotivoEvolucao WHERE CdMotivo = 1) UNION" &
                             " Select MIN(CdMotivo)+1 as ProxSeq From MotivoEvolucao H1" &
                             " Where Not Exists (Select 1 From MotivoEvolucao H2 Where (H1.CdMotivo+1) = H2.CdMotivo)",
                             0,
                             glbDatabase,
                             glbDataBaseODBC,
                             2,
                             glbPlataforma) Then

            ' With an empty table the first part yields no row and MIN yields NULL, so the
            ' proposed code becomes 1.
            If IsNull(glbSnapShot("ProxSeq").Value) Then
                mskcdMotivo.Text = "1"
            Else
                mskcdMotivo.Text = glbSnapShot("ProxSeq").Value
            End If

            glbSnapShot.Close()

        End If

    End Sub


    ''' <summary>
    ''' Only validates the description and checks that it is filled; nothing is loaded or saved
    ''' here.
    ''' </summary>
    Public Sub txtDsMotivo_Leave()

        Try
            If Not supValidaCampo(txtdsMotivo) Then Exit Sub
            If Not supCampoPreenchido(txtdsMotivo) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
