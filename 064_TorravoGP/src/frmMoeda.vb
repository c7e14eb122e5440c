' Maintains the Moeda table, where each row pairs a numeric code CdMoeda with a value VlMoeda. The
' user picks or types a code, and Leitura looks it up, fills in the value and sets LocInclui.
' Grava then issues an INSERT for a new code or an UPDATE for an existing one, and Exclui deletes
' by the same code. First, previous, next and last buttons load neighbouring rows in code order,
' and the print button lists the whole table as a report. Clearing the form, on load or through
' Limpa, unlocks the code field and proposes a code through sequencia.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls.VB6MaskedConversion
Imports Torravo.GP.Global
Imports Torravo.GP.Dominio
Imports Torravo.GP.Dao
Imports SULibrary.Comum.SUConstantes
Imports SULibrary.GPAcessoDados
#End Region


Partial Friend Class frmMoeda
    Inherits frmBase
#Region "Declarações"
    Dim locRetorno As Short
    ''' <summary>
    ''' Insert/update switch: -1 means the code on screen has no row yet, so Grava inserts, and 0
    ''' means a row was loaded, so Grava updates. As a Short field it starts at 0 until Leitura or a
    ''' navigation button sets it.
    ''' </summary>
    Dim LocInclui As Short
    ''' <summary>
    ''' Candidate code counter used by ProcuraCodigoLivre while it scans codes 1 to 99.
    ''' </summary>
    Dim x As Short

#End Region
    ''' <summary>
    ''' Opens the table lookup for Moeda; the chosen code comes back in glbItemSelect.
    ''' </summary>
    Private Sub mskcdMoeda_ButtonClick() Handles mskcdMoeda.ButtonClick
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            modGPLIB.ConsultaTabela("Moeda", "")
            ' An empty glbItemSelect means nothing was chosen, so focus returns to the code field
            ' and the form is left as it was.
            If glbItemSelect <> "" Then
                Me.mskcdMoeda.Text = glbItemSelect
            Else
                modSULIB.supVoltaCampo(Me.mskcdMoeda)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Me.mskcdMoeda.Text = "" Then
                modSULIB.supVoltaCampo(Me.mskcdMoeda)
            Else
                ' Leitura loads the row, or marks it as new, and locks the code field, so focus
                ' moves on to the value.
                Leitura()
                modSULIB.supVoltaCampo(Me.txtVlMoeda)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            ' Any exception is handed to the shared error routine, which receives the VB Err
            ' object rather than ex.
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim strSQLCmd As String
        ' Exclusion permission is checked before anything else; the later supVerificaAutorizacao
        ' call checks the specific toolbar button.
        If Not modSULIB.supPermiteExclusao(Me, False, True) Then Exit Sub

        On Error GoTo TrataErro
        ' An empty value field means no record has been loaded, so there is nothing to delete.
        If Trim(txtVlMoeda.Text) = "" Then
            modSULIB.supVoltaCampo(Me.txtVlMoeda)
            Exit Sub

        End If

        If modSULIB.supConfirmaExclusao() Then
            If Not modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Exit Sub
            End If


            ' The DELETE runs inside a transaction. A failed statement rolls back; a successful
            ' one is logged under the toolbar menu and then committed.
            modSUSQL.supBeginTrans()

            ' Val turns the code text into a number, so the statement always carries a numeric
            ' literal; for example, "07" becomes 7.
            strSQLCmd = "Delete from Moeda where CdMoeda = " & Val(Me.mskcdMoeda.Text)

            If Not supCreateRecordset(strSQLCmd, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.FORWARD_ONLY, glbPlataforma) Then
                modSUSQL.supRollback()
            Else
                modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "EXC MOEDA-cdMoeda:" & Me.mskcdMoeda.Text)
                modSUSQL.supCommitTrans()
            End If


            ' The form is cleared whether the delete committed or rolled back.
            modSULIB.supLimpaForm(Me)
        Else
            modSULIB.supVoltaCampo(Me.txtVlMoeda)
        End If
        Exit Sub
TrataErro:

        ' supVerificaErro decides the outcome. Resume re-executes the statement that failed, and
        ' Limpa_Form clears the form and restores the cursor. Any other result leaves the Select
        ' and ends the handler.
        Select Case modSULIB.supVerificaErro(Err())
            Case SULibrary.Retorno.Resume
                Resume
            Case SULibrary.Retorno.Limpa_Form
                modSULIB.supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim strSQLCmd As String
        ' 0 for insert and -1 for update; it only selects the "INC" or "ALT" prefix of the log
        ' entry.
        Dim intTipoOperacao As Short
        If Not modSULIB.supPermiteGravacao(Me, False, True) Then Exit Sub

        On Error GoTo TrataErro
        ' The value is mandatory on save; the code is already guaranteed non-zero by
        ' mskCdMoeda_Leave.
        If Trim(txtVlMoeda.Text) = "" Then
            modSULIB.supSMsgBox("Informe o valor da moeda.", vbExclamation)
            modSULIB.supVoltaCampo(Me.txtVlMoeda)
            Exit Sub
        End If


        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Not modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        modSUSQL.supBeginTrans()
        ' LocInclui comes from Leitura or from navigation. For example, typing code 12 with no row
        ' present sets -1 and produces an INSERT, while loading row 12 sets 0 and produces an
        ' UPDATE of VlMoeda only.
        If LocInclui = -1 Then
            intTipoOperacao = 0
            strSQLCmd = "Insert into Moeda (CdMoeda,VlMoeda) "
            ' The typed value goes through supConverteNumeroFormatoAmericano before being placed
            ' in the SQL text as a numeric literal.
            strSQLCmd = strSQLCmd & "Values (" & Val(Me.mskcdMoeda.Text) & "," & supConverteNumeroFormatoAmericano(txtVlMoeda.Text) & ")"

        Else
            intTipoOperacao = -1
            strSQLCmd = "Update Moeda Set " & "VlMoeda = " & supConverteNumeroFormatoAmericano(txtVlMoeda.Text) & " "
            strSQLCmd = strSQLCmd & "Where CdMoeda = " & Val(Me.mskcdMoeda.Text)
        End If


        ' The statement runs inside the transaction opened above; on success the log line is
        ' written before the commit.
        If Not supCreateRecordset(strSQLCmd, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.FORWARD_ONLY, glbPlataforma) Then
            modSUSQL.supRollback()
        Else
            modSULIB.supLogAtualizacao(sbbButtonBar.Menu, If(intTipoOperacao = 0, "INC", "ALT") & " MOEDA-cdMoeda:" & Me.mskcdMoeda.Text)
            modSUSQL.supCommitTrans()
        End If


        ' After saving, the form is cleared but no new code is proposed; only Limpa and Form_Load
        ' call sequencia.
        modSULIB.supLimpaForm(Me)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:

        Select Case modSULIB.supVerificaErro(Err())
            Case SULibrary.Retorno.Resume
                Resume
            Case SULibrary.Retorno.Limpa_Form
                modSULIB.supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Prints every currency ordered by code as report 65. Unlike the other readers, this one asks
    ''' supCreateRecordset for its own recordset, rst.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim rst As DAORecordset
        Try
            If Not supCreateRecordset("Select * from Moeda order by cdMoeda", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SNAPSHOT, glbPlataforma, rst) Then
                Exit Sub
            End If

            ' An empty table shows a message and jumps to FimSub, which restores the cursor and
            ' focus without starting the report.
            If rst.EOF Then
                modSULIB.supSMsgBox("Tabela vazia.", vbExclamation)
                GoTo FimSub
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' alimenta vetor com nome de print
            If Not supInicializaRelatorio(65, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then ' Moeda
                GoTo FimSub
            End If

            While Not rst.EOF

                ' glbRelatorioCancelado is checked before each row, so a cancelled report stops
                ' adding detail lines but is still finalized below.
                If glbRelatorioCancelado Then Exit While


                'alimentar vetor com as linhas de detalhe

                glbColunas(1).dsTexto = rst("CdMoeda").Value
                glbColunas(2).dsTexto = " " ' serve para grid G-ex"
                ' Values are printed with two decimals, for example 5.5 becomes "5.50".
                glbColunas(3).dsTexto = VB6Methods.Format6(rst("VlMoeda").Value, "0.00", 0, 0)

                supMontaImprimeLinhaDetalhe()
                rst.MoveNext()
            End While
            supFinalizaRelatorio(Nothing)
FimSub:
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Focus goes back to the code field when it is still editable, otherwise to the value,
            ' the same rule the navigation buttons use.
            If Me.mskcdMoeda.Enabled Then
                modSULIB.supVoltaCampo(Me.mskcdMoeda)
            Else
                modSULIB.supVoltaCampo(Me.txtVlMoeda)
            End If
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        Finally
            ' The Finally block closes the recordset on every exit from the Try, including the
            ' GoTo and Exit Sub paths.
            rst.Close()
        End Try


    End Sub


    ''' <summary>
    ''' Resets the form for a new entry: it disables save and delete, clears the fields, and
    ''' proposes the next code.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Me.sbbButtonBar.ButtonEnabled("Grava") = False
            Me.sbbButtonBar.ButtonEnabled("Exclui") = False
            Limpa_Form()
            sequencia()

            modSULIB.supVoltaCampo(Me.mskcdMoeda)
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the highest code below the one on screen. For example, with codes 1, 3
    ''' and 7 and 5 on screen, the query returns 3 and then 1, and MoveFirst takes 3.
    ''' </summary>
    Private Sub cmdMoedaAnterior_Click() Handles cmdMoedaAnterior.Click
        Try
            ' The button is disabled while the query runs and re-enabled on each return path
            ' below.
            Me.cmdMoedaAnterior.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' This first query only checks whether the table has any rows, so an empty table gets
            ' its own message.
            If Not supCreateRecordset("Select Top 1 * from Moeda", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
                Me.cmdMoedaAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                modSULIB.supSMsgBox("Tabela vazia.", vbExclamation)
                If Me.mskcdMoeda.Enabled Then
                    modSULIB.supVoltaCampo(Me.mskcdMoeda)
                Else
                    modSULIB.supVoltaCampo(Me.txtVlMoeda)
                End If
                Me.cmdMoedaAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not supCreateRecordset("Select * from Moeda Where " & "CdMoeda < " & Val(Me.mskcdMoeda.Text) & " Order by CdMoeda Desc", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
                Me.cmdMoedaAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No lower code exists, for example when the first code is already on screen; the form
            ' stays unchanged without a message.
            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                If Me.mskcdMoeda.Enabled Then
                    modSULIB.supVoltaCampo(Me.mskcdMoeda)
                Else
                    modSULIB.supVoltaCampo(Me.txtVlMoeda)
                End If
                Me.cmdMoedaAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            glbSnapShot.MoveFirst()
            ' A loaded row means a later Grava updates rather than inserts.
            LocInclui = 0
            Me.mskcdMoeda.Text = glbSnapShot("CdMoeda").Value
            Me.txtVlMoeda.Text = glbSnapShot("VlMoeda").Value
            glbSnapShot.Close()
            ' Delete and save are enabled according to the user's permissions, and the code field
            ' is locked so the key cannot change while the row is being edited.
            Me.sbbButtonBar.ButtonEnabled("Exclui") = modSULIB.supPermiteExclusao(Me, False, False)
            Me.sbbButtonBar.ButtonEnabled("Grava") = modSULIB.supPermiteGravacao(Me, False, False)
            Me.sbbButtonBar.ButtonEnabled("Limpa") = True
            Me.mskcdMoeda.Enabled = False
            modSULIB.supVoltaCampo(Me.txtVlMoeda)
            Me.cmdMoedaAnterior.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the lowest code, taking the first row of an ascending, top-1 query.
    ''' </summary>
    Private Sub cmdPrimeiraMoeda_Click() Handles cmdPrimeiraMoeda.Click
        Try
            Me.cmdPrimeiraMoeda.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The result of supCreateRecordset is read from the shared glbSnapShot, which is
            ' closed once its fields are copied.
            If Not supCreateRecordset("Select top 1 * from Moeda Order by CdMoeda", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                modSULIB.supSMsgBox("Tabela vazia.", vbExclamation)
                modSULIB.supVoltaCampo(Me.mskcdMoeda)
                Me.cmdPrimeiraMoeda.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            LocInclui = 0
            Me.mskcdMoeda.Text = glbSnapShot("CdMoeda").Value
            Me.txtVlMoeda.Text = glbSnapShot("VlMoeda").Value
            glbSnapShot.Close()
            Me.sbbButtonBar.ButtonEnabled("Exclui") = modSULIB.supPermiteExclusao(Me, False, False)
            Me.sbbButtonBar.ButtonEnabled("Grava") = modSULIB.supPermiteGravacao(Me, False, False)
            Me.sbbButtonBar.ButtonEnabled("Limpa") = True
            Me.mskcdMoeda.Enabled = False
            modSULIB.supVoltaCampo(Me.txtVlMoeda)
            Me.cmdPrimeiraMoeda.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the smallest code above the one on screen. For example, with codes 1, 3
    ''' and 7 and 5 on screen, it loads 7. An empty code counts as 0, so the lowest positive code is
    ''' loaded.
    ''' </summary>
    Private Sub cmdProximaMoeda_Click() Handles cmdProximaMoeda.Click
        Try
            Me.cmdProximaMoeda.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("Select Top 1 * from Moeda", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
                Me.cmdProximaMoeda.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                modSULIB.supSMsgBox("Tabela vazia.", vbExclamation)
                If Me.mskcdMoeda.Enabled Then
                    modSULIB.supVoltaCampo(Me.mskcdMoeda)
                Else
                    modSULIB.supVoltaCampo(Me.txtVlMoeda)
                End If
                Me.cmdProximaMoeda.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not supCreateRecordset("Select Top 1 * from Moeda Where " & "CdMoeda > " & Val(Me.mskcdMoeda.Text) & " Order by CdMoeda", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
                Me.cmdProximaMoeda.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Already at the last code: the form is left unchanged and no message is shown.
            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                If Me.mskcdMoeda.Enabled Then
                    modSULIB.supVoltaCampo(Me.mskcdMoeda)
                Else
                    modSULIB.supVoltaCampo(Me.txtVlMoeda)
                End If
                Me.cmdProximaMoeda.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            LocInclui = 0
            Me.mskcdMoeda.Text = glbSnapShot("CdMoeda").Value
            Me.txtVlMoeda.Text = glbSnapShot("VlMoeda").Value
            glbSnapShot.Close()
            Me.sbbButtonBar.ButtonEnabled("Exclui") = modSULIB.supPermiteExclusao(Me, False, False)
            Me.sbbButtonBar.ButtonEnabled("Grava") = modSULIB.supPermiteGravacao(Me, False, False)
            Me.sbbButtonBar.ButtonEnabled("Limpa") = True
            Me.mskcdMoeda.Enabled = False
            modSULIB.supVoltaCampo(Me.txtVlMoeda)
            Me.cmdProximaMoeda.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the highest code, taking the top row of a descending query.
    ''' </summary>
    Private Sub cmdUltimaMoeda_Click() Handles cmdUltimaMoeda.Click
        Try
            Me.cmdUltimaMoeda.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supCreateRecordset("Select Top 1 * from Moeda Order by CdMoeda Desc", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                modSULIB.supSMsgBox("Tabela vazia.", vbExclamation)
                modSULIB.supVoltaCampo(Me.mskcdMoeda)
                Me.cmdUltimaMoeda.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            LocInclui = 0
            Me.mskcdMoeda.Text = glbSnapShot("CdMoeda").Value
            Me.txtVlMoeda.Text = glbSnapShot("VlMoeda").Value
            glbSnapShot.Close()
            Me.sbbButtonBar.ButtonEnabled("Exclui") = modSULIB.supPermiteExclusao(Me, False, False)
            Me.sbbButtonBar.ButtonEnabled("Grava") = modSULIB.supPermiteGravacao(Me, False, False)
            Me.sbbButtonBar.ButtonEnabled("Limpa") = True
            Me.mskcdMoeda.Enabled = False
            modSULIB.supVoltaCampo(Me.txtVlMoeda)
            Me.cmdUltimaMoeda.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Applies the default form properties, then clears the form and proposes a code, the same
    ''' steps as Limpa apart from the toolbar and focus handling.
    ''' </summary>
    Private Sub Form_Load()
        Try
            modGPLIB.ajustaPropriedadesPadrao(Me)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Limpa_Form()

            sequencia()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the code on screen. A found row fills the value and sets LocInclui to 0, while a
    ''' missing row sets it to -1 for a later insert. In both cases save is allowed according to
    ''' permissions and the code field is locked.
    ''' </summary>
    Private Sub Leitura()
        Try
            If Not supCreateRecordset("Select * from Moeda where CdMoeda = " & Val(Me.mskcdMoeda.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                LocInclui = 0
                ' A null VlMoeda is shown as 0.
                Me.txtVlMoeda.Text = If(IsNull(glbSnapShot("VlMoeda").Value), 0, glbSnapShot("VlMoeda").Value)

                ' Delete is enabled only when a row exists; for a new code it stays as Limpa_Form
                ' left it.
                Me.sbbButtonBar.ButtonEnabled("Exclui") = modSULIB.supPermiteExclusao(Me, False, False)
            Else
                LocInclui = -1
            End If
            glbSnapShot.Close()
            Me.sbbButtonBar.ButtonEnabled("Grava") = modSULIB.supPermiteGravacao(Me, False, False)
            Me.mskcdMoeda.Enabled = False
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Clears both fields, disables save and delete, and unlocks the code field, the state every
    ''' new entry starts from.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            Me.mskcdMoeda.Text = ""
            Me.txtVlMoeda.Text = ""
            Me.sbbButtonBar.ButtonEnabled("Grava") = False
            Me.sbbButtonBar.ButtonEnabled("Exclui") = False
            Me.mskcdMoeda.Enabled = True
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Validates the typed code and reads its row when focus leaves the code field.
    ''' </summary>
    Private Sub mskCdMoeda_Leave() Handles mskcdMoeda.Leave
        Try
            ' Moving to a navigation button or to the toolbar skips the lookup, so the code field
            ' is not locked by Leitura before that action runs.
            If Me.ActiveControl6 Is cmdProximaMoeda Then Exit Sub
            If Me.ActiveControl6 Is cmdMoedaAnterior Then Exit Sub
            If Me.ActiveControl6 Is cmdPrimeiraMoeda Then Exit Sub
            If Me.ActiveControl6 Is cmdUltimaMoeda Then Exit Sub
            If Me.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub
            If Not modSULIB.supValidaCampo(mskcdMoeda) Then Exit Sub
            ' Val of an empty or non-numeric text is 0, so "", "0" and "abc" are all rejected as
            ' missing.
            If Me.mskcdMoeda.Text = "" Or Val(Me.mskcdMoeda.Text) = 0 Then
                modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                modSULIB.supVoltaCampo(Me.mskcdMoeda)
                Exit Sub
            End If

            Leitura()
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Fallback used when the highest code is already 99. It counts rows for each code from 1
    ''' upward and writes the first code with a count of 0 into the field. If all 99 codes are
    ''' taken, the field is left as it was.
    ''' </summary>
    Private Sub ProcuraCodigoLivre()
        Try
            x = 1
            Do
                ' Unlike the other queries in this form, this one uses the glbDataBaseEmpresa
                ' connection.
                If Not supCreateRecordset("SELECT Count(CdMoeda) as Contador FROM Moeda where CdMoeda = " & Val(x), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If Not IsNull(glbSnapShot("Contador").Value) Then
                    If glbSnapShot("Contador").Value = 0 Then
                        Me.mskcdMoeda.Text = x
                        Exit Do
                    Else
                        If x = 99 Then
                            If glbSnapShot("Contador").Value = 0 Then
                                Me.mskcdMoeda.Text = x
                            End If
                        End If
                    End If
                End If
                x = x + 1
            Loop While x <= 99
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Proposes a code for a new entry as max(CdMoeda) + 1. For example, a maximum of 41 proposes
    ''' 42, and an empty table, where max is null, proposes 1.
    ''' </summary>
    Private Sub sequencia()
        Try
            If Not supCreateRecordset("Select max(CdMoeda) as ProxSeq from Moeda", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
                Exit Sub
            End If
            If Not IsNull(glbSnapShot("ProxSeq").Value) Then
                ' A maximum of 99 would give 100, above the 1 to 99 range, so the lowest unused
                ' code is searched for instead.
                If glbSnapShot("ProxSeq").Value + 1 > 99 Then
                    ProcuraCodigoLivre()
                Else
                    Me.mskcdMoeda.Text = glbSnapShot("ProxSeq").Value + 1
                End If
            Else
                Me.mskcdMoeda.Text = 1
            End If
            glbSnapShot.Close()
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Validates the value field on exit and, if it passes, marks it as filled through
    ''' supCampoPreenchido.
    ''' </summary>
    Private Sub txtVlMoeda_Leave() Handles txtVlMoeda.Leave
        Try
            If Not modSULIB.supValidaCampo(txtVlMoeda) Then Exit Sub
            modSULIB.supCampoPreenchido(txtVlMoeda)
            Exit Sub
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub


End Class
