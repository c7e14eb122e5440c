' Maintains the Recolhimento table through a form controller with a numeric code field, a
' description field, a button bar for save, delete, print and clear, and four buttons that step to
' the first, previous, next or last row by code. Choosing a code, by leaving the field or through
' the lookup, runs Leitura, which loads the description and enables Grava and, when the row
' exists, Exclui. Grava and Exclui run their SQL inside a transaction, log the change before
' committing or roll back on failure, and then clear the form. Most methods pass queries and
' results through shared globals such as glbSQL and glbSnapShot, so each recordset must be read
' before the next query replaces it.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrRecolhimento
    Inherits SUControlador

    ''' <summary>
    ''' Passed as the first argument to supInicializaRelatorio when the table is printed.
    ''' </summary>
    Const SubTab As Short = 143

    ''' <summary>
    ''' Set to 0 by Leitura and sbbButtonBar_Limpa and to -1 when Leitura finds the row;
    ''' cmdUltimoRecolhimento_Click stores True, which becomes -1 in a Short.
    ''' </summary>
    Dim locRegistroExiste As Short

    Public WithEvents mskcdRecolhimento As ISUMask
    Public WithEvents txtdsRecolhimento As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdPrimeiroRecolhimento As ISUCommandButton
    Public WithEvents cmdProximoRecolhimento As ISUCommandButton
    Public WithEvents cmdRecolhimentoAnterior As ISUCommandButton
    Public WithEvents cmdUltimoRecolhimento As ISUCommandButton
    ''' <summary>
    ''' Lookup button on the code field: fills the glb* globals that supConsultaTabela reads to
    ''' build its list, then takes the chosen code from glbItemSelect.
    ''' </summary>
    Public Sub MskCdRecolhimento_ButtonClick()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Tabela de Recolhimento"
            glbNomeTabela = "Recolhimento"
            glbCampo = "[CdRecolhimento][DsRecolhimento]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdRecolhimento"
            glbSQL = "Select * from Recolhimento order by CdRecolhimento"
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect
            Call supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means the lookup closed without a choice, so focus returns to
            ' the code field and the form is left unchanged.
            If glbItemSelect <> "" Then
                mskcdRecolhimento.Text = glbItemSelect
            Else
                Call supVoltaCampo(mskcdRecolhimento)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdRecolhimento.Text = "" Then
                Call supVoltaCampo(mskcdRecolhimento)
            Else
                ' Leitura loads the row for the picked code and locks the code field, so the
                ' cursor goes on to the description.
                Call Leitura()
                Call supVoltaCampo(txtdsRecolhimento)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch Exc As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the row whose code is on screen, after confirmation and an authorization check for
    ''' the "Exclui" action.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo L0

        ' A blank description means nothing has been loaded or typed yet, so there is nothing to
        ' delete.
        If Trim(txtdsRecolhimento.Text) = "" Then
            Call supVoltaCampo(txtdsRecolhimento)
            Exit Sub
        End If

        If supConfirmaExclusao = True Then
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

            Call supBeginTrans()

            ' Val turns the masked text into a number, so "12" gives 12 and text with no leading
            ' digits gives 0.
            glbSQL = "delete from Recolhimento where CdRecolhimento = " & Val(mskcdRecolhimento.Text)

            ' The log entry is written only when the delete succeeds, and it is written before the
            ' commit so it belongs to the same transaction.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                Call supRollback()
            Else
                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC RECOLHIMENTO-cdrecolhimento:" & mskcdRecolhimento.Text)

                Call supCommitTrans()
            End If

            ' The form is cleared whether the delete succeeded or was rolled back.
            Call supLimpaForm(Me.Form)
        Else
            Call supVoltaCampo(txtdsRecolhimento)
        End If
        Exit Sub
' supVerificaErro decides recovery: vbOK retries the failing statement through Resume, vbCancel
' clears the form, and any other answer just leaves the method.
L0:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case vbOK
                Resume
            Case vbCancel
                Call supLimpaForm(Me.Form)
        End Select
    End Sub
    ''' <summary>
    ''' Saves the description for the code on screen, inserting a new row or updating the existing
    ''' one depending on whether the code is already in the table.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo L0
        Dim locNovoRegistro As Short

        If Trim(txtdsRecolhimento.Text) = "" Then
            Call supSMsgBox("Descrição do recolhimento deve ser informada!", vbExclamation)
            Call supVoltaCampo(txtdsRecolhimento)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub

        Call supBeginTrans()
        glbSQL = "Select * from Recolhimento where "
        glbSQL = glbSQL & "CdRecolhimento = " & Val(mskcdRecolhimento.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma) Then Exit Sub
        ' The existence check uses the same Val(code) key as the insert or update, so an empty
        ' snapshot means this code is new.
        If glbSnapShot.EOF Then
            locNovoRegistro = 0
            glbSQL = "Insert into Recolhimento (CdRecolhimento,DsRecolhimento) Values ("
            ' Double quotes in the description are doubled so the text fits inside a double-quoted
            ' SQL literal; for example Ab"c is written as "Ab""c".
            glbSQL = glbSQL & Val(mskcdRecolhimento.Text) & ",""" & Replace(txtdsRecolhimento.Text, """", """""") & """)"
        Else
            locNovoRegistro = -1
            glbSQL = "update Recolhimento Set DsRecolhimento = """ & Replace(txtdsRecolhimento.Text, """", """""") & """"
            glbSQL = glbSQL & "where CdRecolhimento = " & Val(mskcdRecolhimento.Text)
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
            Call supRollback()
        Else
            Call supLogAtualizacao(sbbButtonBar.Menu, If(locNovoRegistro = 0, "INC", "ALT") & " RECOLHIMENTO-cdrecolhimento:" & mskcdRecolhimento.Text)
            Call supCommitTrans()
        End If
        ' The form is cleared after both a commit and a rollback, so the user starts again from an
        ' empty code field.
        Call supLimpaForm(Me.Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L0:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case vbOK
                Resume
            Case vbCancel
                Call supLimpaForm(Me.Form)
        End Select
    End Sub
    ''' <summary>
    ''' Prints every row ordered by code, reading into its own recordset locRecolhimento instead of
    ''' glbSnapShot.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            Call supLimpaForm(Me.Form)
            Dim locRecolhimento As DAORecordset
            glbSQL = "Select * from Recolhimento order by CdRecolhimento"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, locRecolhimento) Then Exit Sub
            If locRecolhimento.EOF Then
                Call supSMsgBox("Tabela Vazia!", vbExclamation)
            Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' The header argument wraps the company name and the reference date, formatted
                ' mm/yyyy, in <@ and @> markers; when initialization fails, no lines are printed.
                If supInicializaRelatorio(SubTab, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                    Do While locRecolhimento.EOF = False
                        ' glbRelatorioCancelado is checked before each row so a cancelled report
                        ' stops early and is still finalized.
                        If glbRelatorioCancelado Then Exit Do
                        ' Column 1 takes the code, column 2 a single blank, and column 3 the
                        ' description.
                        glbColunas.Item(1).dsTexto = locRecolhimento("CdRecolhimento").Value
                        glbColunas.Item(2).dsTexto = " "
                        glbColunas.Item(3).dsTexto = locRecolhimento("DsRecolhimento").Value
                        supMontaImprimeLinhaDetalhe()

                        locRecolhimento.MoveNext()
                    Loop

                    supFinalizaRelatorio(Nothing)
                End If
            End If
            ' Reached after both the empty-table message and a finished report, so the recordset
            ' is closed on both paths.
            locRecolhimento.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call supVoltaCampo(mskcdRecolhimento)
        Catch Exc As System.Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Resets the screen for a new entry, disabling save and delete until Leitura or a navigation
    ''' button loads a code again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Call Limpa_form()
            locRegistroExiste = 0
            Call supVoltaCampo(mskcdRecolhimento)
        Catch Exc As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the row with the lowest code. The button is disabled while the query runs so a second
    ''' click cannot start another lookup.
    ''' </summary>
    Public Sub CmdprimeiroRecolhimento_Click()
        Try
            cmdPrimeiroRecolhimento.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If MontaSQLBotoes(1) = True Then
                ' When MontaSQLBotoes returns True, glbSnapShot still holds the found row open;
                ' the handler copies it and then closes it.
                mskcdRecolhimento.Text = glbSnapShot("CdRecolhimento").Value
                txtdsRecolhimento.Text = glbSnapShot("DsRecolhimento").Value
                glbSnapShot.Close()
                sbbButtonBar.Buttons("Exclui").Enabled = True
                sbbButtonBar.Buttons("Grava").Enabled = True
                sbbButtonBar.Buttons("Limpa").Enabled = True
                ' The code field is locked once a row is shown, so editing changes only the
                ' description of that code.
                mskcdRecolhimento.Enabled = False
                Call supVoltaCampo(txtdsRecolhimento)
                cmdPrimeiroRecolhimento.Enabled = True

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Else
                cmdPrimeiroRecolhimento.Enabled = True

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' When nothing is found, focus goes back to whichever field is still editable.
                If mskcdRecolhimento.Enabled = True Then
                    Call supVoltaCampo(mskcdRecolhimento)
                Else
                    Call supVoltaCampo(txtdsRecolhimento)
                End If
            End If

        Catch Exc As System.Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Code 3 asks for the smallest code above the one on screen; past the last row the query
    ''' returns nothing and the screen keeps its current row.
    ''' </summary>
    Public Sub cmdProximoRecolhimento_Click()
        Try
            cmdProximoRecolhimento.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If MontaSQLBotoes(3) = True Then
                mskcdRecolhimento.Text = glbSnapShot("CdRecolhimento").Value
                txtdsRecolhimento.Text = glbSnapShot("DsRecolhimento").Value
                glbSnapShot.Close()
                sbbButtonBar.Buttons("Exclui").Enabled = True
                sbbButtonBar.Buttons("Grava").Enabled = True
                sbbButtonBar.Buttons("Limpa").Enabled = True
                mskcdRecolhimento.Enabled = False
                Call supVoltaCampo(txtdsRecolhimento)
                cmdProximoRecolhimento.Enabled = True

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Else
                cmdProximoRecolhimento.Enabled = True

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                If mskcdRecolhimento.Enabled = True Then
                    Call supVoltaCampo(mskcdRecolhimento)
                Else
                    Call supVoltaCampo(txtdsRecolhimento)
                End If
            End If
        Catch Exc As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Code 2 asks for the largest code below the one on screen; before the first row nothing
    ''' changes.
    ''' </summary>
    Public Sub cmdRecolhimentoAnterior_Click()
        Try
            cmdRecolhimentoAnterior.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If MontaSQLBotoes(2) = True Then
                mskcdRecolhimento.Text = glbSnapShot("CdRecolhimento").Value
                txtdsRecolhimento.Text = glbSnapShot("DsRecolhimento").Value
                glbSnapShot.Close()
                sbbButtonBar.Buttons("Exclui").Enabled = True
                sbbButtonBar.Buttons("Grava").Enabled = True
                sbbButtonBar.Buttons("Limpa").Enabled = True
                mskcdRecolhimento.Enabled = False
                Call supVoltaCampo(txtdsRecolhimento)
                cmdRecolhimentoAnterior.Enabled = True

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdRecolhimentoAnterior.Enabled = True
                If mskcdRecolhimento.Enabled = True Then
                    Call supVoltaCampo(mskcdRecolhimento)
                Else
                    Call supVoltaCampo(txtdsRecolhimento)
                End If
            End If

        Catch Exc As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Code 4 reads the table in descending order and takes its first row, which is the highest
    ''' code.
    ''' </summary>
    Public Sub cmdUltimoRecolhimento_Click()
        Try
            cmdUltimoRecolhimento.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If MontaSQLBotoes(4) = True Then
                mskcdRecolhimento.Text = glbSnapShot("CdRecolhimento").Value
                txtdsRecolhimento.Text = glbSnapShot("DsRecolhimento").Value
                glbSnapShot.Close()
                sbbButtonBar.Buttons("Exclui").Enabled = True
                sbbButtonBar.Buttons("Grava").Enabled = True
                sbbButtonBar.Buttons("Limpa").Enabled = True
                mskcdRecolhimento.Enabled = False
                Call supVoltaCampo(txtdsRecolhimento)
                cmdUltimoRecolhimento.Enabled = True

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Else
                locRegistroExiste = True
                cmdUltimoRecolhimento.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                If mskcdRecolhimento.Enabled = True Then
                    Call supVoltaCampo(mskcdRecolhimento)
                Else
                    Call supVoltaCampo(txtdsRecolhimento)
                End If
            End If

        Catch Exc As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the default form properties through ajustaPropriedadesPadrao; the hourglass is set
    ''' and then reset at once.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch Exc As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the row for the code on screen. When the query runs, Grava is enabled and the code is
    ''' locked even if no row matches, so a new record can be typed under that code.
    ''' </summary>
    Private Sub Leitura()

        locRegistroExiste = 0

        glbSQL = "Select * from Recolhimento where "
        glbSQL = glbSQL & "CdRecolhimento = " & Val(mskcdRecolhimento.Text)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma) = True Then
            sbbButtonBar.Buttons("Grava").Enabled = True
            mskcdRecolhimento.Enabled = False
            ' When no row matches, the description keeps whatever text it already had, and Exclui
            ' stays as it was.
            If glbSnapShot.EOF = False Then
                txtdsRecolhimento.Text = glbSnapShot("DsRecolhimento").Value
                sbbButtonBar.Buttons("Exclui").Enabled = True
                locRegistroExiste = -1
            End If
            glbSnapShot.Close()
        End If
    End Sub
    ''' <summary>
    ''' Clears both fields, disables save and delete, and unlocks the code field so another code can
    ''' be entered.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcdRecolhimento.Clear()
            txtdsRecolhimento.Clear()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdRecolhimento.Enabled = True
        Catch Exc As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the navigation queries for 1 first, 2 previous, 3 next and 4 last. A True result,
    ''' stored as -1 in the Short, leaves the found row open in glbSnapShot; False, stored as 0,
    ''' means no row was found.
    ''' </summary>
    Private Function MontaSQLBotoes(ByVal parBotao) As Short
        MontaSQLBotoes = False
        ' This first query is also the empty-table check. For 1 it returns the lowest code, and
        ' with Desc added for 4 it returns the highest.
        glbSQL = "Select Top 1 * From Recolhimento "
        glbSQL = glbSQL + "Order by CdRecolhimento "
        If parBotao = 4 Then
            glbSQL = glbSQL + "Desc"
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma) = True Then
            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                Call supSMsgBox("Tabela vazia!", vbExclamation)
            Else
                If parBotao = 1 Or parBotao = 4 Then
                    MontaSQLBotoes = True
                Else
                    ' For previous and next, a second query searches relative to the code on
                    ' screen. With 7 shown, 3 builds "CdRecolhimento > 7 Order by CdRecolhimento"
                    ' and gets the next higher code, while 2 builds "< 7 ... Desc" and gets the
                    ' next lower one.
                    glbSQL = "Select Top 1 * From Recolhimento Where "
                    glbSQL = glbSQL + "CdRecolhimento "
                    If parBotao = 2 Then
                        glbSQL = glbSQL + " < "
                    Else
                        glbSQL = glbSQL + " > "
                    End If
                    ' Val of an empty code field gives 0, so next then returns the lowest code
                    ' above 0.
                    glbSQL = glbSQL + CStr(Val(mskcdRecolhimento.Text))
                    glbSQL = glbSQL + " Order by CdRecolhimento "
                    If parBotao = 2 Then
                        glbSQL = glbSQL + "Desc"
                    End If
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma) = True Then
                        ' No row past the current one closes the snapshot and leaves the result
                        ' False, so the caller keeps the current screen.
                        If glbSnapShot.EOF = True Then
                            glbSnapShot.Close()
                        Else
                            MontaSQLBotoes = True
                        End If
                    End If
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' When the code field loses focus, the typed code is checked and loaded through Leitura.
    ''' </summary>
    Public Sub mskCdRecolhimento_Leave()
        Try
            ' Moving focus onto a navigation button skips the check, so clicking one does not
            ' raise the empty-code message or load a half-typed code first.
            If Me.Form.ActiveControl6 Is cmdProximoRecolhimento Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdRecolhimentoAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroRecolhimento Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoRecolhimento Then Exit Sub

            ' supValidaCampo can stop the load; its result is checked before the empty test.
            If supValidaCampo(mskcdRecolhimento) = False Then Exit Sub

            If mskcdRecolhimento.Text = "" Then
                Call supSMsgBox("Informe o Código do recolhimento!", vbExclamation)
                supVoltaCampo(mskcdRecolhimento)
                Exit Sub
            End If

            Call Leitura()

        Catch Exc As System.Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Validates the description when it loses focus; the result is not used here, so an empty
    ''' description is caught later by Grava.
    ''' </summary>
    Public Sub txtdsRecolhimento_Leave()
        Try
            supValidaCampo(txtdsRecolhimento)
        Catch Exc As System.Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Hands the form to the SUControlador base constructor, which links this controller to the
    ''' form reached through Me.Form.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
