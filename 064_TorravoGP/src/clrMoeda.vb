' Drives a form that maintains the Moeda table, which has one row per numeric code CdMoeda with a
' value VlMoeda. A code reaches the form in one of three ways: typing it (mskCdMoeda_Leave),
' picking it from a lookup (mskcdMoeda_ButtonClick), or stepping with the first/previous/next/last
' buttons. Leitura and the step handlers then fill in the value, lock the code field and set
' LocInclui, which tells sbbButtonBar_Grava whether to insert or update. Grava and Exclui each run
' their SQL inside a transaction, log the change and clear the form. Form_Load and the Limpa
' button clear the fields and propose the next code through sequencia. Most queries return their
' rows in the shared glbSnapShot, which the caller reads right after the call.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Public Class clrMoeda
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' LocInclui is -1 when the current code has no row, so Grava inserts, and 0 once a row was
    ''' loaded, so Grava updates; x is the loop counter of ProcuraCodigoLivre.
    ''' </summary>
    Private locRetorno As Short, LocInclui As Short, x As Short

    ''' <summary>
    ''' These controls are set from outside after construction; mskcdMoeda holds the key and is
    ''' disabled whenever a stored row is shown, while txtVlMoeda holds the value.
    ''' </summary>
    Public Property mskcdMoeda As SUControls.ISUMask
    Public Property txtVlMoeda As SUControls.ISUMask

    Public Property sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' These are the four step buttons; mskCdMoeda_Leave ignores focus moving onto any of them.
    ''' </summary>
    Public Property cmdMoedaAnterior As SUControls.ISUCommandButton
    Public Property cmdPrimeiraMoeda As SUControls.ISUCommandButton
    Public Property cmdProximaMoeda As SUControls.ISUCommandButton
    Public Property cmdUltimaMoeda As SUControls.ISUCommandButton

    ''' <summary>
    ''' Opens the Moeda lookup; the chosen code comes back in glbItemSelect, and an empty result
    ''' counts as a cancel, which returns focus to the code field and stops.
    ''' </summary>
    Public Sub mskcdMoeda_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ConsultaTabela("Moeda", "")

            If glbItemSelect <> "" Then
                mskcdMoeda.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdMoeda)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' A selection that left the field empty sends focus back to it; otherwise the row is
            ' read and focus moves to the value.
            If mskcdMoeda.Text = "" Then
                supVoltaCampo(mskcdMoeda)
            Else
                Leitura()
                supVoltaCampo(txtVlMoeda)
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the row for the current code; an empty value field ends the call with focus on it,
    ''' so nothing is deleted before a row has been read or a value typed.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        If Not supPermiteExclusao(Me.Form, False) Then Exit Sub
        ' Errors jump to L0, where supVerificaErro decides: 1 retries the failing statement with
        ' Resume, 2 clears the form and resets the pointer, and any other result just leaves.
        On Error GoTo L0

        If Trim(txtVlMoeda.Text) = "" Then
            supVoltaCampo(txtVlMoeda)

            Exit Sub
        End If

        If supConfirmaExclusao() Then
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            supBeginTrans()

            ' Val turns the code text into a number, so "7" yields "Delete from Moeda where
            ' CdMoeda = 7" and empty text yields CdMoeda = 0.
            If Not supCreateRecordset("Delete from Moeda where CdMoeda = " & Val(mskcdMoeda.Text), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSql, glbPlataforma) Then
                supRollback()
            Else
                ' The log line is written only after the delete succeeded and before the commit,
                ' e.g. "EXC MOEDA-cdMoeda:7".
                supLogAtualizacao(sbbButtonBar.Menu, "EXC MOEDA-cdMoeda:" & mskcdMoeda.Text)
                supCommitTrans()
            End If

            ' This runs after both commit and rollback, so the form is cleared whatever the
            ' outcome.
            supLimpaForm(Me.Form)
        Else
            supVoltaCampo(txtVlMoeda)
        End If

        Exit Sub

L0:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Inserts or updates the current code's value in one transaction, choosing between the two by
    ''' LocInclui.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        If Not supPermiteGravacao(Me.Form, False) Then Exit Sub

        On Error GoTo L0

        If Trim(txtVlMoeda.Text) = "" Then
            supSMsgBox("Informe o valor da moeda.", vbExclamation)
            supVoltaCampo(txtVlMoeda)
            Exit Sub
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        supBeginTrans()

        Dim locTipo As Short
        Dim locSql As String

        ' -1 comes from Leitura when no row had the code; locTipo only carries the choice on to
        ' the log prefix, INC for insert and ALT for update.
        If LocInclui = -1 Then
            locTipo = 0

            locSql = "Insert into Moeda (CdMoeda,VlMoeda) "

            ' The value text goes through supConverteNumeroFormatoAmericano and is concatenated
            ' without quotes, so what it returns must read as a numeric literal in SQL.
            locSql = locSql & "Values (" &
                     Val(mskcdMoeda.Text) & "," &
                     supConverteNumeroFormatoAmericano(txtVlMoeda.Text) & ")"
        Else
            locTipo = -1

            locSql = "Update Moeda Set VlMoeda = " & supConverteNumeroFormatoAmericano(txtVlMoeda.Text) & " "

            ' For example, code 7 becomes "Update Moeda Set VlMoeda = ... Where CdMoeda = 7"; the
            ' code itself is never updated, since the code field is locked once a row was read.
            locSql = locSql & "Where CdMoeda = " & Val(mskcdMoeda.Text)
        End If

        If Not supCreateRecordset(locSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSql, glbPlataforma) Then
            supRollback()
        Else
            supLogAtualizacao(sbbButtonBar.Menu, If(locTipo = 0, "INC", "ALT") & " MOEDA-cdMoeda:" & mskcdMoeda.Text)

            supCommitTrans()
        End If

        ' As in Exclui, the form is cleared after either commit or rollback.
        supLimpaForm(Me.Form)

        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

L0:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Prints every Moeda row in code order; unlike the other queries it asks for its own recordset
    ''' TbMoeda instead of glbSnapShot, and the Finally block closes it.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim TbMoeda As DAORecordset

        Try
            If Not supCreateRecordset("Select * from Moeda order by cdMoeda", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma, TbMoeda) Then Exit Sub

            If TbMoeda.EOF Then
                supSMsgBox("Tabela vazia.", vbExclamation)

            Else

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                ' The header carries the company name and the reference date as month/year, each
                ' wrapped in <@ and @>; if setup fails, the jump to L3 skips both the loop and
                ' supFinalizaRelatorio.
                If supInicializaRelatorio(65, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then GoTo L3

                While Not TbMoeda.EOF
                    ' A cancel is checked before each row and jumps to L2, so the lines already
                    ' printed are still finalized.
                    If glbRelatorioCancelado Then GoTo L2

                    ' Each detail line has three columns: the code, a blank spacer and the value
                    ' with two decimals, so 3.5 prints as "3.50".
                    glbColunas(1).dsTexto = TbMoeda("CdMoeda").Value

                    glbColunas(2).dsTexto = " "

                    glbColunas(3).dsTexto = Format6(TbMoeda("VlMoeda").Value, "0.00", 0, 0)

                    supMontaImprimeLinhaDetalhe()

                    TbMoeda.MoveNext()
                End While
L2:
                supFinalizaRelatorio(Nothing)
            End If

L3:
            Screen6.MousePointer = MousePointerConstants.vbDefault
            ' Focus goes back to the code field while it is still editable, otherwise to the value
            ' of the row on screen.
            If mskcdMoeda.Enabled Then
                supVoltaCampo(mskcdMoeda)
            Else
                supVoltaCampo(txtVlMoeda)
            End If

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            TbMoeda.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The Limpa button disables Grava and Exclui, clears the fields, proposes the next code and
    ''' then puts focus on the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False

            sbbButtonBar.Buttons("Exclui").Enabled = False 'Data Atualização: 09/08/2006

            Limpa_Form()

            sequencia()

            supVoltaCampo(mskcdMoeda)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Steps to the row with the next lower code; the first query only checks that the table has a
    ''' row, so an empty table gets a message instead of a silent stop.
    ''' </summary>
    Public Sub cmdMoedaAnterior_Click()
        Dim locSql As String

        Try
            cmdMoedaAnterior.Enabled = False

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("Select Top 1 * from Moeda", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                cmdMoedaAnterior.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia.", vbExclamation)
                If mskcdMoeda.Enabled Then supVoltaCampo(mskcdMoeda) Else supVoltaCampo(txtVlMoeda)
                cmdMoedaAnterior.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Sorted descending, the first row is the nearest lower code. With codes 1, 3 and 8
            ' and 8 on screen, the rows are 3 then 1, and MoveFirst takes 3. From code 1, or from
            ' an empty field where Val gives 0, no row comes back and the screen stays as it is.
            locSql = "Select * from Moeda " & "Where " & "CdMoeda < " & Val(mskcdMoeda.Text) & " Order by CdMoeda Desc"

            If Not supCreateRecordset(locSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                cmdMoedaAnterior.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                If mskcdMoeda.Enabled Then supVoltaCampo(mskcdMoeda) Else supVoltaCampo(txtVlMoeda)
                cmdMoedaAnterior.Enabled = True

                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            glbSnapShot.MoveFirst()
            ' Showing a stored row sets LocInclui to 0 so Grava updates it; the buttons are
            ' enabled according to permission, and the code field is locked so the key of a shown
            ' row can't be edited.
            LocInclui = 0
            mskcdMoeda.Text = glbSnapShot("CdMoeda").Value
            txtVlMoeda.Text = glbSnapShot("VlMoeda").Value
            glbSnapShot.Close()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False) 'Data Atualização: 09/08/2006

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            sbbButtonBar.Buttons("Limpa").Enabled = True 'Data Atualização: 07/02/2008

            mskcdMoeda.Enabled = False

            supVoltaCampo(txtVlMoeda)

            cmdMoedaAnterior.Enabled = True

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the lowest code and shows it the same way cmdMoedaAnterior_Click does.
    ''' </summary>
    Public Sub cmdPrimeiraMoeda_Click()
        Try
            cmdPrimeiraMoeda.Enabled = False

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("Select top 1 * from Moeda Order by CdMoeda", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then Exit Sub

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia.", vbExclamation)
                supVoltaCampo(mskcdMoeda)
                cmdPrimeiraMoeda.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            LocInclui = 0
            mskcdMoeda.Text = glbSnapShot("CdMoeda").Value
            txtVlMoeda.Text = glbSnapShot("VlMoeda").Value
            glbSnapShot.Close()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False) 'Data Atualização: 09/08/2006

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            sbbButtonBar.Buttons("Limpa").Enabled = True 'Data Atualização: 07/02/2008

            mskcdMoeda.Enabled = False

            supVoltaCampo(txtVlMoeda)

            cmdPrimeiraMoeda.Enabled = True

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Steps to the nearest higher code; from an empty field Val gives 0, so it lands on the lowest
    ''' code above 0, and from the highest code nothing changes.
    ''' </summary>
    Public Sub cmdProximaMoeda_Click()
        Dim locSql As String

        Try
            cmdProximaMoeda.Enabled = False

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("Select Top 1 * from Moeda", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                cmdProximaMoeda.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia.", vbExclamation)
                If mskcdMoeda.Enabled Then supVoltaCampo(mskcdMoeda) Else supVoltaCampo(txtVlMoeda)
                cmdProximaMoeda.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            locSql = "Select Top 1 * from Moeda " & "Where " & "CdMoeda > " & Val(mskcdMoeda.Text) & " Order by CdMoeda"

            If Not supCreateRecordset(locSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                cmdProximaMoeda.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                If mskcdMoeda.Enabled Then supVoltaCampo(mskcdMoeda) Else supVoltaCampo(txtVlMoeda)
                cmdProximaMoeda.Enabled = True

                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If


            LocInclui = 0
            mskcdMoeda.Text = glbSnapShot("CdMoeda").Value
            txtVlMoeda.Text = glbSnapShot("VlMoeda").Value
            glbSnapShot.Close()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False) 'Data Atualização: 09/08/2006

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False) 'Data Atualização: 09/08/2006

            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcdMoeda.Enabled = False

            supVoltaCampo(txtVlMoeda)

            cmdProximaMoeda.Enabled = True

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the highest code, using a descending sort limited to one row.
    ''' </summary>
    Public Sub cmdUltimaMoeda_Click()
        Try
            cmdUltimaMoeda.Enabled = False

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("Select Top 1 * from Moeda Order by CdMoeda Desc", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then Exit Sub

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia.", vbExclamation)
                supVoltaCampo(mskcdMoeda)
                cmdUltimaMoeda.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            LocInclui = 0
            mskcdMoeda.Text = glbSnapShot("CdMoeda").Value
            txtVlMoeda.Text = glbSnapShot("VlMoeda").Value
            glbSnapShot.Close()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False) 'Data Atualização: 09/08/2006

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            sbbButtonBar.Buttons("Limpa").Enabled = True 'Data Atualização: 07/02/2008

            mskcdMoeda.Enabled = False

            supVoltaCampo(txtVlMoeda)

            cmdUltimaMoeda.Enabled = True

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the default form properties, clears the fields and proposes the next code through
    ''' sequencia.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Limpa_Form()

            sequencia()

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row for the code typed. If it is found, LocInclui becomes 0, the value is shown
    ''' (NULL shown as 0) and Exclui is enabled according to permission. If it is not found,
    ''' LocInclui becomes -1 so Grava inserts, and Exclui keeps whatever state it had.
    ''' </summary>
    Private Sub Leitura()
        Try
            Dim locSql As String

            locSql = "Select * from Moeda where CdMoeda = " & Val(mskcdMoeda.Text)

            If Not supCreateRecordset(locSql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then Exit Sub

            If Not (glbSnapShot.EOF) Then
                LocInclui = 0
                txtVlMoeda.Text = If(IsNull(glbSnapShot("VlMoeda").Value), 0, glbSnapShot("VlMoeda").Value)
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False) 'Data Atualização: 09/08/2006
            Else
                LocInclui = -1
            End If

            glbSnapShot.Close()

            ' Grava is enabled according to permission in both cases, and the code field locks so
            ' the key can't change between the read and the save.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            mskcdMoeda.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Re-enabling the code field is what lets a new code be typed after a row was shown.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskcdMoeda.Clear()
            txtVlMoeda.Clear()

            sbbButtonBar.Buttons("Grava").Enabled = False

            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskcdMoeda.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates and reads the code when the user leaves the field.
    ''' </summary>
    Public Sub mskCdMoeda_Leave()
        Try
            ' When focus moved to a step button or the button bar, the check is skipped so that
            ' click can act without a mandatory-field message appearing first.
            If Me.Form.ActiveControl6 Is cmdProximaMoeda Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdMoedaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiraMoeda Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimaMoeda Then Exit Sub

            If Me.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            If Not supValidaCampo(mskcdMoeda) Then Exit Sub

            ' An empty field and any text whose Val is 0, such as "0" or "abc", are both rejected.
            If mskcdMoeda.Text = "" Or Val(mskcdMoeda.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskcdMoeda)
                Exit Sub
            Else
                Leitura()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Scans codes 1 to 99 and puts the first one with no row into the code field; for example,
    ''' with 1, 2 and 3 taken it proposes 4. It queries glbDataBaseEmpresa rather than glbDatabase,
    ''' and if all 99 codes are taken the field keeps what it had.
    ''' </summary>
    Private Sub ProcuraCodigoLivre()
        Try
            For x = 1 To 99
                If Not supCreateRecordset("SELECT Count(CdMoeda) as Contador FROM Moeda where CdMoeda = " & Val(x), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' A NULL count skips that code and the scan goes on to the next one.
                If Not IsNull(glbSnapShot("Contador").Value) Then

                    If glbSnapShot("Contador").Value = 0 Then
                        mskcdMoeda.Text = x
                        Exit For

                    ElseIf x = 99 Then
                        If glbSnapShot("Contador").Value = 0 Then mskcdMoeda.Text = x
                    End If
                End If

            Next x
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the code after the current maximum, so with 41 as the highest it shows 42. An empty
    ''' table gives a NULL maximum and proposes 1. A maximum of 99 or more would give a code above
    ''' 99, so the lowest free code found by ProcuraCodigoLivre is used instead.
    ''' </summary>
    Private Sub sequencia()
        Try
            If Not supCreateRecordset("Select max(CdMoeda) as ProxSeq from Moeda", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then Exit Sub


            If Not IsNull(glbSnapShot("ProxSeq").Value) Then

                If (glbSnapShot("ProxSeq").Value + 1) > 99 Then ProcuraCodigoLivre() Else mskcdMoeda.Text = glbSnapShot("ProxSeq").Value + 1


            Else

                mskcdMoeda.Text = "1"

            End If

            glbSnapShot.Close()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the value with supValidaCampo and, if it passes, hands it to supCampoPreenchido.
    ''' </summary>
    Public Sub txtVlMoeda_Leave()
        Try
            If Not supValidaCampo(txtVlMoeda) Then Exit Sub

            supCampoPreenchido(txtVlMoeda)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the form to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
