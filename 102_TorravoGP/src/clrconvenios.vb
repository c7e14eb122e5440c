' Maintains the Convenio table: a code, a description, a linked verba and a contributor
' percentage, shown in one form. Reading a code decides the mode: a code with no row leaves
' LocInIncluir set for an INSERT, and a code found in the table loads its row for an UPDATE.
' Navigation buttons fetch a neighbouring row into glbSnapShot, clone it into SnpConvenio and let
' Moveparatela copy it to the screen. Grava and Exclui run their SQL inside
' supBeginTrans/supCommitTrans and write a log entry. Limpa and Form_Load propose the next free
' code through sequencia.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Public Class clrConvenios
    Inherits SULibrary.SUControlador
    Dim dynConvenios As DAORecordset
    ''' <summary>
    ''' Holds the row being displayed; Moveparatela reads only this recordset, so each caller must
    ''' open or clone it first and close it afterwards.
    ''' </summary>
    Dim SnpConvenio As DAORecordset
    ''' <summary>
    ''' Set to True by Leitura before the lookup and back to False once a row is found or navigated
    ''' to, so Grava chooses INSERT only for a code not yet in the table.
    ''' </summary>
    Dim LocInIncluir As Short                     'Se true está levando controle para incluir novo registro caso contrário é uma alteração

    Public WithEvents mskcdConvenios As SUControls.ISUMask
    Public WithEvents txtdsConvenios As SUControls.ISUMask
    Public WithEvents MskCdVerba As SUControls.ISUMask
    Public WithEvents cmdConveniosAnterior As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents MskPcContribuinte As SUControls.ISUMask
    Public WithEvents cmdPrimeiroConvenios As SUControls.ISUCommandButton
    Public WithEvents cmdProximoConvenios As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoConvenios As SUControls.ISUCommandButton

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub mskcdConvenios_ButtonClick()
        Try
            ' These globals are the parameters read by supConsultaTabela; the chosen value comes
            ' back in glbItemSelect.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Convênios"
            glbNomeTabela = "Convenio"
            glbCampo = "[cdConvenio]" & "[dsConvenio]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdConvenio"
            glbSQL = "Select * from Convenio order by cdConvenio"

            Call supConsultaTabela("", Nothing)

            ' An empty selection means the lookup was cancelled, so focus returns to the code
            ' field and the mouse pointer is restored before leaving.
            If glbItemSelect <> "" Then
                mskcdConvenios.text = glbItemSelect
            Else
                supVoltaCampo(mskcdConvenios)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            'Se retorno da consulta for vazio realiza nova tentativa, voltando o foco no campo
            If mskcdConvenios.text = "" Then
                supVoltaCampo(mskcdConvenios)
            Else
                ' Leitura loads the chosen row, or prepares an insert if it has vanished, and
                ' focus then moves on to the description.
                Leitura()
                supVoltaCampo(txtdsConvenios)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdVerba_ButtonClick()
        Try
            DoEvents6()
            ' The lookup lists only verbas joined to process type 9, and glbParametro carries the
            ' same value to ConsultaTabela.
            glbSQL = "SELECT Verba.CdVerba, Verba.DsVerba, Verba.TpCategoria, Verba.TpReferencia "
            glbSQL = glbSQL & " FROM Verba, VerbaTipoProcesso"
            glbSQL = glbSQL & " WHERE VerbaTipoProcesso.CdTipoprocesso = 9"
            glbSQL = glbSQL & " AND Verba.CdVerba = VerbaTipoProcesso.CdVerba"
            glbSQL = glbSQL & " ORDER BY Verba.CdVerba"
            glbParametro = "9"

            Call ConsultaTabela("VerbaTipoProcesso", "")
            If glbItemSelect <> "" Then
                MskCdVerba.text = glbItemSelect
                ' Resetting glbItemSelect keeps a later lookup from seeing this selection; the
                ' queued TAB moves focus on so mskCdVerba_Leave can validate the code and show its
                ' description.
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
            Call supVoltaCampo(MskCdVerba)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdConveniosAnterior_Click()
        Try
            ' The button is disabled while its query runs so repeated clicks do not start
            ' overlapping reads.
            cmdConveniosAnterior.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Takes the largest code below the current one; with codes 3, 5 and 9 and the field at
            ' 7 it returns 5. Val turns empty text into 0.
            glbSQL = "SELECT TOP 1 * FROM Convenio WHERE CdConvenio < " & CInt(Val(mskcdConvenios.text)) & " ORDER BY CdConvenio DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No earlier row: nothing changes on screen and focus goes to the code field if it is
            ' still editable, otherwise to the description.
            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdConveniosAnterior.Enabled = True
                If mskcdConvenios.Enabled = True Then
                    Call supVoltaCampo(mskcdConvenios)
                Else
                    Call supVoltaCampo(txtdsConvenios)
                End If
                Exit Sub
            End If

            ' The clone outlives the close of glbSnapShot, which other routines reuse, and gives
            ' Moveparatela its source row.
            SnpConvenio = glbSnapShot.Clone
            glbSnapShot.Close()

            LocInIncluir = False
            Call Moveparatela()
            SnpConvenio.Close()
            cmdConveniosAnterior.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        On Error GoTo error_handler

        ' An empty description is taken to mean no record is loaded, so nothing is deleted.
        If Trim(txtdsConvenios.text) = "" Then
            Call supVoltaCampo(txtdsConvenios)
            Exit Sub
        End If

        If supConfirmaExclusao() Then

            'Verifica autorização para Exclusão
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

            supBeginTrans()

            ' The DELETE runs through supCreateRecordset like the queries; a false result rolls
            ' back the open transaction.
            glbSQL = "DELETE FROM Convenio WHERE CdConvenio = " & Val(mskcdConvenios.text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            ' The log entry is written before the commit, so it belongs to the same transaction as
            ' the delete.
            Call supLogAtualizacao(sbbButtonBar.Menu, "EXC CONVENIO-CdConvenios:" & mskcdConvenios.text)
            supCommitTrans()

            supLimpaForm(Form)
        End If

        Exit Sub

error_handler:

        ' A result of 1 resumes at the statement that raised the error; 2 clears the form and
        ' leaves; any other value ends the routine without further action.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select
    End Sub

    Public Sub sbbButtonBar_Grava()
        On Error GoTo error_handler
        ' 0 marks an insert and -1 an update; it only selects the INC or ALT prefix of the log
        ' entry.
        Dim AuxInTipoGravacao As Short

        If Trim(txtdsConvenios.text) = "" Then
            supSMsgBox("Descrição de Convênios deve ser informada!", vbExclamation)
            supVoltaCampo(txtdsConvenios)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Verifica autorização para gravação
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub
        'Inicializa transação
        supBeginTrans()

        ' LocInIncluir was settled by Leitura or by navigation, so it reflects whether the code on
        ' screen already exists.
        If LocInIncluir Then
            AuxInTipoGravacao = 0
            'Montagem da consulta de insert
            glbSQL = "INSERT INTO Convenio ("
            glbSQL = glbSQL & "CdConvenio, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "DsConvenio, "
            glbSQL = glbSQL & "PcContribuinte) VALUES ("
            ' The code text is placed unquoted as a number, while the verba passes through Val, so
            ' an empty verba field is written as 0.
            glbSQL = glbSQL & mskcdConvenios.text & ", "
            glbSQL = glbSQL & Val(MskCdVerba.text) & ", "
            ' Single quotes in the description are doubled to keep the SQL string literal intact,
            ' e.g. D'Or becomes D''Or.
            glbSQL = glbSQL & "'" & Replace(txtdsConvenios.text, "'", "''") & "', "
            ' supConverteNumeroFormatoAmericano converts the percentage text to the number format
            ' placed in the statement.
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(MskPcContribuinte.text) & ")"
        Else
            AuxInTipoGravacao = -1
            'Montagem da consulta de Update
            glbSQL = "UPDATE Convenio SET "
            glbSQL = glbSQL & "CdVerba = " & Val(MskCdVerba.text) & ", "
            glbSQL = glbSQL & "DsConvenio = '" & Replace(txtdsConvenios.text, "'", "''") & "', "
            glbSQL = glbSQL & "PcContribuinte = " & supConverteNumeroFormatoAmericano(MskPcContribuinte.text) & " "
            glbSQL = glbSQL & "WHERE CdConvenio = " & mskcdConvenios.text
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        Call supLogAtualizacao(sbbButtonBar.Menu, If(AuxInTipoGravacao = 0, "INC", "ALT") & " CONVENIO-CdConvenios:" & mskcdConvenios.text)
        supCommitTrans()

        ' After a successful save the form is cleared for the next entry.
        supLimpaForm(Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

error_handler:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select
    End Sub

    Public Sub sbbButtonBar_Imprime()
        Try
            Dim auxRs As DAORecordset

            ' The form is cleared first so the report does not leave a half-edited record behind.
            Call supLimpaForm(Form)

            glbSQL = "SELECT * FROM Convenio ORDER BY CdConvenio"
            ' A false result from supCreateRecordset falls straight to Fim_Relatorio, skipping
            ' both the empty-table message and the report.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma, auxRs) Then
            ElseIf auxRs.EOF = True Then
                Call supSMsgBox("Tabela Vazia!", vbExclamation)
            Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' The header text passes the company name and the reference month/year, each
                ' wrapped in <@ and @> markers.
                If supInicializaRelatorio(130, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then
                    GoTo Fim_Relatorio
                End If
                While Not auxRs.EOF
                    ' A cancelled report jumps to Exit_Sub, so supFinalizaRelatorio still runs on
                    ' the lines printed so far.
                    If glbRelatorioCancelado Then
                        GoTo Exit_Sub
                    End If
                    ' CdConvenio
                    glbColunas(1).dsTexto = auxRs("CdConvenio").Value
                    ' Column2: em branco
                    glbColunas(2).dsTexto = " "
                    ' DSConvenio
                    glbColunas(3).dsTexto = auxRs("DSConvenio").Value
                    ' PcContribuinte
                    glbColunas(4).dsTexto = Format6(auxRs("PcContribuinte").Value, "#0.00", 0, 0)

                    Call supMontaImprimeLinhaDetalhe()

                    auxRs.MoveNext()
                End While
Exit_Sub:
                Call supFinalizaRelatorio(Nothing)
            End If
' Reached after the loop and also when the report fails to start, so the recordset is closed on
' both paths.
Fim_Relatorio:
            auxRs.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call supLimpaForm(Form)
            supVoltaCampo(mskcdConvenios)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' sequencia then proposes the next free code, and Grava and Exclui stay disabled until
            ' a code is read.
            LimpaFormNovo(Form)
            Call sequencia()
            supVoltaCampo(mskcdConvenios)
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdPrimeiroConvenios_Click()
        Try
            cmdPrimeiroConvenios.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Ascending order with TOP 1 returns the lowest code; an empty table yields EOF and
            ' leaves the screen as it is.
            glbSQL = "SELECT TOP 1 * FROM Convenio ORDER BY CdConvenio"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdConvenios)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdPrimeiroConvenios.Enabled = True
                Exit Sub
            End If
            SnpConvenio = glbSnapShot.Clone
            glbSnapShot.Close()
            LocInIncluir = False
            Call Moveparatela()
            cmdPrimeiroConvenios.Enabled = True
            SnpConvenio.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdProximoConvenios_Click()
        Try
            cmdProximoConvenios.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Takes the smallest code above the current one; with codes 3, 5 and 9 and the field
            ' at 7 it returns 9, and with an empty field (0) the first positive code.
            glbSQL = "SELECT TOP 1 * FROM Convenio WHERE CdConvenio > " & CInt(Val(mskcdConvenios.text)) & " ORDER BY CdConvenio "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximoConvenios.Enabled = True
                If mskcdConvenios.Enabled = True Then
                    Call supVoltaCampo(mskcdConvenios)
                Else
                    Call supVoltaCampo(txtdsConvenios)
                End If
                Exit Sub
            End If
            SnpConvenio = glbSnapShot.Clone
            glbSnapShot.Close()
            LocInIncluir = False
            Call Moveparatela()
            SnpConvenio.Close()
            cmdProximoConvenios.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdUltimoConvenios_Click()
        Try
            cmdUltimoConvenios.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Descending order with TOP 1 returns the highest code.
            glbSQL = "SELECT TOP 1 * FROM Convenio ORDER BY CdConvenio DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                supVoltaCampo(mskcdConvenios)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimoConvenios.Enabled = True
                Exit Sub
            End If
            SnpConvenio = glbSnapShot.Clone()
            glbSnapShot.Close()
            Call Moveparatela()
            LocInIncluir = False
            SnpConvenio.Close()
            cmdUltimoConvenios.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ' sequencia fills the code field with the next free number so a new record can be
            ' typed at once.
            Call ajustaPropriedadesPadrao(Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call sequencia()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the typed code and sets the mode: no row leaves an insert ready with Grava enabled,
    ''' and a found row is shown for editing with Exclui enabled.
    ''' </summary>
    Private Sub Leitura()
        glbSQL = "SELECT TOP 1 * FROM Convenio WHERE CdConvenio = " & Val(mskcdConvenios.text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma, SnpConvenio) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        LocInIncluir = True
        sbbButtonBar.Buttons("Grava").Enabled = True
        ' The code is locked in both cases, so the key cannot change between reading and saving.
        mskcdConvenios.Enabled = False
        If SnpConvenio.EOF = False Then
            sbbButtonBar.Buttons("Exclui").Enabled = True
            Call Moveparatela()
            LocInIncluir = False
        End If
        SnpConvenio.Close()
    End Sub

    Private Sub Limpa_form()
        Try
            mskcdConvenios.Clear()
            txtdsConvenios.Clear()
            MskPcContribuinte.Clear()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdConvenios.Enabled = True
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current SnpConvenio row to the fields, fills the verba description through
    ''' Procuraverba, enables every button and locks the code.
    ''' </summary>
    Private Sub Moveparatela()
        txtdsConvenios.text = SnpConvenio("DSConvenio").Value
        MskPcContribuinte.text = SnpConvenio("PcContribuinte").Value
        mskcdConvenios.text = SnpConvenio("CdConvenio").Value
        MskCdVerba.text = SnpConvenio("cdverba").Value
        MskCdVerba.Description = Procuraverba(MskCdVerba.text, "")
        sbbButtonBar.Buttons("Exclui").Enabled = True
        sbbButtonBar.Buttons("Grava").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True
        mskcdConvenios.Enabled = False
        Call supVoltaCampo(txtdsConvenios)
    End Sub

    Public Sub mskcdConvenios_Leave()
        Try
            ' Leaving the code field for a navigation button skips the read, because that button
            ' loads its own row.
            If Form.ActiveControl6 Is cmdProximoConvenios Then Exit Sub
            If Form.ActiveControl6 Is cmdConveniosAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroConvenios Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoConvenios Then Exit Sub


            If Not supValidaCampo(mskcdConvenios) Then Exit Sub

            ' An empty code is refused with a message and focus returns to the field.
            If mskcdConvenios.text = "" Or IsNull(mskcdConvenios.text) Then
                Call supSMsgBox("Informe o Código da contribuição Convênios!", vbExclamation)
                Call supVoltaCampo(mskcdConvenios)
                Exit Sub
            End If

            'verifica se existe algum registro
            Call Leitura()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdVerba_Leave()
        Try
            ' Exits without a lookup when the field fails validation while the description is
            ' still empty, or when the field is blank.
            If supValidaCampo(MskCdVerba) = False And txtdsConvenios.text = "" Then Exit Sub
            If supCampoPreenchido(MskCdVerba) = False Then Exit Sub

            glbSQL = "SELECT TOP 1 DsVerba FROM Verba WHERE CdVerba = " & Val(MskCdVerba.text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' An unknown verba is reported and focus is sent back; a known one shows its
            ' description beside the code.
            If glbSnapShot.EOF Then
                Call supSMsgBox("Verba Inexistente!", vbExclamation)
                glbSnapShot.Close()
                supVoltaCampo(MskCdVerba)
                Exit Sub
            Else
                MskCdVerba.Description = glbSnapShot("dsVerba").Value
                glbSnapShot.Close()
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskPcContribuinte_Leave()
        Try
            ' The validation result is not used; supValidaCampo only runs its own checks here.
            Call supValidaCampo(MskPcContribuinte)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sequencia()
        ' MAX plus one gives the proposed code: with 12 as the highest code the field shows 13.
        glbSQL = "SELECT MAX(CdConvenio) as UltimoConvenio FROM Convenio "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' MAX over an empty table returns Null, which is why the first code falls back to 1.
        If IsNull(glbSnapShot("UltimoConvenio").Value) = False Then
            mskcdConvenios.text = glbSnapShot("UltimoConvenio").Value + 1
        Else
            mskcdConvenios.text = "1"
        End If
        glbSnapShot.Close()
    End Sub

    Public Sub txtdsConvenios_Leave()
        Try
            If Not supValidaCampo(txtdsConvenios) Then Exit Sub

            ' supCampoPreenchido runs after validation passes; its result is not used here.
            Call supCampoPreenchido(txtdsConvenios)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
