' Maintains the informed averages stored in HistoricoMedia for one employee contract and one
' competence month. The user picks an employee through SelecaoFuncionario or through a lookup,
' then a month and optionally a type of average. Leaving the type field calls ReabreArquivo, which
' loads the matching rows into LocMovimento, a 1-based array that the virtual grid reads through
' its Fetch event. Grid edits in column 4 go into campo4, while campo5 keeps the value as loaded,
' and saving compares the two. Saving asks the user to confirm when payroll sheets exist, then
' updates each row and deletes the affected calculations inside one transaction.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary
Imports GP.Comum

Public Class frmManutencaoMedias
    Inherits frmBase
    ''' <summary>
    ''' Set to True in Form_Load so that only the first Form_Paint runs Limpa_form.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Grid rows, 1-based with element 0 unused: campo1 verba code, campo2 verba description,
    ''' campo3 computed average, campo4 informed value being edited, campo5 informed value as
    ''' loaded, campo6 type of average, campo7 tooltip text.
    ''' </summary>
    Dim LocMovimento() As typQualquer
    ''' <summary>
    ''' Reset to 0 by ReabreArquivo and set to True (-1) once at least one row is loaded.
    ''' </summary>
    Dim StatusLog As Short
    Dim locLen As Short
    Dim locDescricaoLog As String
    ''' <summary>
    ''' Matricula of the selected employee, filled by the lookup or by SelecaoFuncionario, and used
    ''' in every HistoricoMedia query and update.
    ''' </summary>
    Dim LoccdMatricula As String
    ''' <summary>
    ''' Keeps the name, matricula and contract boxes in step and raises AposSelecaoCompleta once an
    ''' employee is chosen.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    '* OBJETIVO            :  ROTINA DE ATIVAÇÃO DO FORM
    '*------------------------------------------------------------------------------------*
    Private Sub Form_Activate()
    End Sub
    ''' <summary>
    ''' Opens a lookup listing each distinct type of average and competence that exists for the
    ''' chosen employee and contract, newest first; nothing happens until both of those fields are
    ''' filled.
    ''' </summary>
    Private Sub mskcdTipoMedia_ButtonClick() Handles mskcdTipoMedia.ButtonClick
        Try
            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskSqContrato) Then
                Exit Sub
            End If
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Historico de Médias"
            glbNomeTabela = "HistoricoMedia"
            glbCampo = "HistoricoMedia.cdTipoMedia dsTipoMedia dtCompetencia"
            glbNomeColunas = "[Código] [Descrição] [Competência]"
            glbRetorno = "[cdTipoMedia][dtCompetencia]"
            glbTamanhoColunas = "7 30 15"
            glbSQL = "SELECT distinct HistoricoMedia.cdTipoMedia ,TipoMedia.dsTipoMedia , HistoricoMedia.dtCompetencia FROM HistoricoMedia, TipoMedia"
            glbSQL = glbSQL & "  WHERE cdMatricula = " & CStr(Val(LoccdMatricula))
            glbSQL = glbSQL & "  AND sqContrato = " & CStr(Val(mskSqContrato.Text))
            glbSQL = glbSQL & "  AND HistoricoMedia.cdTipoMedia = TipoMedia.cdTipoMedia"
            glbSQL = glbSQL & " ORDER BY dtCompetencia DESC"
            ' Platform 1 makes the lookup open the company database by name; any other value makes
            ' it use the ODBC connect string instead.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela("", Nothing)
            ' The code treats supRetiraRetorno as taking the first returned value (the type code)
            ' and leaving the competence in glbItemSelect, which is then shown as mm/yyyy in the
            ' month field.
            If glbItemSelect <> "" Then
                mskcdTipoMedia.Text = supRetiraRetorno()
                mskDtRef.Text = Format6(glbItemSelect, "mm/yyyy", 0, 0)
                supVoltaCampo(mskcdTipoMedia)
                ' The TAB moves focus out of the type field, which fires its Leave handler and
                ' loads the grid.
                SendKeys("{TAB}", False)
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Confirms the type exists, then loads the grid and locks type and month so they cannot change
    ''' while rows are being edited. A blank or zero type skips the check, and ReabreArquivo then
    ''' loads every type for the month.
    ''' </summary>
    Private Sub mskcdTipoMedia_Leave() Handles mskcdTipoMedia.Leave
        Try
            If Not supValidaCampo(mskcdTipoMedia) Then Exit Sub
            If Not supCampoPreenchido(mskDtRef) Then Exit Sub
            If Val(mskcdTipoMedia.Text) > 0 Then
                glbSQL = "SELECT * FROM TipoMedia WHERE cdTipoMedia = " & CStr(Val(mskcdTipoMedia.Text))
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then
                    supSMsgBox("Tipo de média não cadastrada!", vbOKOnly + vbExclamation)
                    supVoltaCampo(mskcdTipoMedia)
                    Exit Sub
                End If
                ' The recordset is closed only on the success path; the EOF branch leaves the
                ' method early.
                glbSnapShot.Close()
            End If
            ReabreArquivo()
            mskcdTipoMedia.Enabled = False
            mskDtRef.Enabled = False
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' The month mask holds only mm/yyyy, so "01/" is put in front to form a full date; when that
    ''' is not a valid date the field is filled with glbDtRef's month.
    ''' </summary>
    Private Sub mskDtRef_Enter() Handles mskDtRef.Enter
        Try
            If Not IsDate6("01/" & mskDtRef.FormattedText) Then
                mskDtRef.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Once a valid month is set and an employee and contract are filled, the employee fields and
    ''' the lookup button are locked; Limpa_form is what unlocks them again.
    ''' </summary>
    Private Sub mskDtRef_Leave() Handles mskDtRef.Leave
        Try
            If Not supValidaCampo(mskDtRef) Then Exit Sub
            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
            If Not supCampoPreenchido(mskSqContrato) Then Exit Sub
            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            CmdBotaoConsultaEspecifica.Enabled = False
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Lists only employees that have HistoricoMedia rows with competence on or after glbDtRef. The
    ''' button is disabled while the lookup runs and enabled again at the end.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            CmdBotaoConsultaEspecifica.Enabled = False
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            glbTituloConsulta = "Funcionários com Médias"
            glbNomeTabela = "Funcionario"
            glbCampo = "Funcionario.CdMatricula Funcionario.sqContrato @nmPessoa dtadmissao dtRescisao"
            glbNomeColunas = "[Matrícula] [Contrato] [Nome] [Admissão] [Rescisao]"
            glbTamanhoColunas = "10 5 50 12 12"
            glbRetorno = "cdMatricula sqContrato cdPessoa"
            glbSQL = "SELECT distinct Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa, nmPessoa, dtAdmissao, dtRescisao"
            glbSQL = glbSQL & " FROM Funcionario, Pessoa, HistoricoMedia"
            glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & "   AND funcionario.cdMatricula = HistoricoMedia.cdMatricula"
            glbSQL = glbSQL & "   AND funcionario.sqContrato = HistoricoMedia.sqContrato"
            ' Jet date literals sit between # marks and use month/day/year order, so the date is
            ' formatted that way whatever the regional setting.
            glbSQL = glbSQL & "   AND dtCompetencia >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            supConsultaTabela("", Nothing)
            glbParametro = "0"
            glbParametro1 = "0"
            ' Three values come back in glbRetorno order: the first two calls take matricula and
            ' contract, and what remains in glbItemSelect is cdPessoa.
            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = CShort(supRetiraRetorno())
                glbCdPessoa = CDbl(glbItemSelect)
                SelecaoFuncionario.CarregarFuncionario(CInt(glbCdPessoa), glbCdMatricula, glbSqContrato)
                LoccdMatricula = glbCdMatricula
                SendKeys("{TAB}", False)
            Else
                txtCdMatricula.Text = ""
                supLimpaForm(Me)
            End If
            CmdBotaoConsultaEspecifica.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles CmdBotaoConsultaEspecifica.MouseDown
    End Sub

    ''' <summary>
    ''' Dragging from column 5 prints the averages extract directly for the dragged row: one
    ''' matricula, the row's verba and the row's type of average, with the chosen month as both
    ''' start and end. Drags from other columns are ignored.
    ''' </summary>
    Private Sub trgHistoricoMedia_CellDrag(ByVal Row As Integer, ByVal col As Short) Handles trgHistoricoMedia.CellDrag
        Dim Seleciona As New Seleciona
        Try
            If col <> 5 Then
                Exit Sub
            End If
            trgHistoricoMedia.RowIndex = Row
            Seleciona.dtAte = "01/" & mskDtRef.FormattedText
            ' The matricula selection is copied before it is replaced by the single current
            ' employee and contract, and it is put back after printing.
            Dim SaveSelecaoMatricula() As typMatricula = VB6Support.CloneArray6(Of typMatricula)(Seleciona.SelecaoMatricula, False)
            Seleciona.inOpcaoFiltragem.Value = "M"
            Seleciona.nrNivelSaltoPagina = 0
            Seleciona.nrNivelTotalizacao = 0
            ReDim Seleciona.SelecaoMatricula(1)
            Seleciona.SelecaoMatricula(1).cdMatricula = LoccdMatricula
            Seleciona.SelecaoMatricula(1).Sqcontrato = mskSqContrato.Text
            ReDim locVerbasMedia(1)
            locVerbasMedia(1).campo1 = LocMovimento(trgHistoricoMedia.RowIndex).campo1
            supParametrosConfiguracaoRelatorio("C", 0, "Extrato de Medias.rel", -1, -1, 1)
            ' The "#DIRETO#" tag is set on the report configuration form before
            ' ImprimeExtratoMedias runs.
            frmConfiguracoesRelatorio.Tag = "#DIRETO#"
            ImprimeExtratoMedias(9, 1, Val(LocMovimento(trgHistoricoMedia.RowIndex).campo6), 0, "01/" & mskDtRef.FormattedText, "01/" & mskDtRef.FormattedText, True, Seleciona)
            Seleciona.SelecaoMatricula = VB6Support.CloneArray6(Of typMatricula)(SaveSelecaoMatricula, False)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' The tooltip for any cell shows the row's type of average and its description from campo7.
    ''' </summary>
    Private Sub trgHistoricoMedia_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgHistoricoMedia.FetchToolTip
        Try
            Value = LocMovimento(Row).campo7
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Saving has three stages: leave if no row changed, decide which payroll calculation types are
    ''' affected and confirm with the user, then update and delete inside a transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim LoopMapeamento As Short
        Dim Mapeamento(0) As String

        ' campo4 and campo5 are compared as numbers, so only a real change in an informed value
        ' allows the save to go on; with no change the handler returns quietly.
        glbParametro = False
        For LoopMapeamento = 1 To UBound6(LocMovimento, 1)
            If CDbl(LocMovimento(LoopMapeamento).campo4) <> CDbl(LocMovimento(LoopMapeamento).campo5) Then
                glbParametro = True
                Exit For
            End If
        Next
        If Not CBool(glbParametro) Then Exit Sub

        ' lopSelect is -1 (True) by default and becomes False (0) only when this row added a new
        ' code to Mapeamento; "Not lopSelect" is therefore true only for a newly added code that
        ' no earlier check has already confirmed.
        Dim lopSelect As Short
        For LoopMapeamento = 1 To UBound6(LocMovimento, 1)
            lopSelect = -1
            ' Types 1 and 2 map to code 03, 3 to 06, 4 to 01, and 5, 6 and any other type to 09.
            ' Only the last entry of Mapeamento is checked, so a code is added again only when the
            ' previous row mapped to a different one. Example: types 1, 1, 3 give entries
            ' "03Férias" and "06Décimo Terceiro".
            Select Case Val(LocMovimento(LoopMapeamento).campo6)
                Case 1, 2
                    If InStr(Mapeamento(UBound6(Mapeamento, 1)), "03") = 0 Then
                        ReDim Preserve Mapeamento(UBound6(Mapeamento, 1) + 1)
                        Mapeamento(UBound6(Mapeamento, 1)) = "03Férias"
                        lopSelect = False
                    End If
                Case 3
                    If InStr(Mapeamento(UBound6(Mapeamento, 1)), "06") = 0 Then
                        ReDim Preserve Mapeamento(UBound6(Mapeamento, 1) + 1)
                        Mapeamento(UBound6(Mapeamento, 1)) = "06Décimo Terceiro"
                        lopSelect = False
                    End If
                Case 4
                    If InStr(Mapeamento(UBound6(Mapeamento, 1)), "01") = 0 Then
                        ReDim Preserve Mapeamento(UBound6(Mapeamento, 1) + 1)
                        Mapeamento(UBound6(Mapeamento, 1)) = "01Rescisão"
                        lopSelect = False
                    End If
                Case 5, 6
                    If InStr(Mapeamento(UBound6(Mapeamento, 1)), "09") = 0 Then
                        ReDim Preserve Mapeamento(UBound6(Mapeamento, 1) + 1)
                        Mapeamento(UBound6(Mapeamento, 1)) = "09Folha Mensal"
                        lopSelect = False
                    End If
                Case Else
                    If InStr(Mapeamento(UBound6(Mapeamento, 1)), "09") = 0 Then
                        ReDim Preserve Mapeamento(UBound6(Mapeamento, 1) + 1)
                        Mapeamento(UBound6(Mapeamento, 1)) = "09Folha Mensal"
                        lopSelect = False
                    End If
            End Select
            ' For code 06 the sheet of that code is checked first; if there is none, "07Décimo
            ' Terceiro Final" is added and checked instead. A confirmation sets lopSelect to True
            ' so the general check below does not ask again.
            If Mid(Mapeamento(UBound6(Mapeamento, 1)), 1, 2) = "06" Then
                If BuscaValorFicha("B", "VI", LoccdMatricula, mskSqContrato.Text, "01/" & mskDtRef.FormattedText, Mid(Mapeamento(UBound6(Mapeamento, 1)), 1, 2), 1, 2200, " ") > 0 Then
                    ' The value 36 combines Yes/No buttons with the question icon; answering No
                    ' cancels the whole save before anything is written.
                    If supFMsgBox("Funcionário com FichaFinanceira de " & Mid(Mapeamento(UBound6(Mapeamento, 1)), 3) & ", Confirma Exclusão Geral?", 36, 0) = vbNo Then
                        Exit Sub
                    Else
                        lopSelect = True
                    End If
                Else
                    ReDim Preserve Mapeamento(UBound6(Mapeamento, 1) + 1)
                    Mapeamento(UBound6(Mapeamento, 1)) = "07Décimo Terceiro Final"
                    If BuscaValorFicha("B", "VI", LoccdMatricula, mskSqContrato.Text, "01/" & mskDtRef.FormattedText, Mid(Mapeamento(UBound6(Mapeamento, 1)), 1, 2), 1, 2200, " ") > 0 Then
                        If supFMsgBox("Funcionário com FichaFinanceira de " & Mid(Mapeamento(UBound6(Mapeamento, 1)), 3) & ", Confirma Exclusão Geral?", 36, 0) = vbNo Then
                            Exit Sub
                        Else
                            lopSelect = True
                        End If
                    End If
                End If
            End If
            ' Checks whether a payroll sheet exists for the newly added code and asks to confirm.
            ' If none exists, the rescission sheet (code 1) is checked, and then the monthly sheet
            ' (code 9).
            If Not lopSelect Then
                If BuscaValorFicha("B", "VI", LoccdMatricula, mskSqContrato.Text, "01/" & mskDtRef.FormattedText, Mid(Mapeamento(UBound6(Mapeamento, 1)), 1, 2), 1, 2200, " ") > 0 Then
                    If supFMsgBox("Funcionário com FichaFinanceira de " & Mid(Mapeamento(UBound6(Mapeamento, 1)), 3) & ", Confirma Exclusão Geral?", 36, 0) = vbNo Then
                        Exit Sub
                    Else
                        lopSelect = True
                    End If
                Else
                    If BuscaValorFicha("B", "VI", LoccdMatricula, mskSqContrato.Text, "01/" & mskDtRef.FormattedText, 1, 1, 2200, " ") > 0 Then
                        If supFMsgBox("Funcionário com FichaFinanceira de Rescisão, Confirma Exclusão Geral?", 36, 0) = vbNo Then
                            Exit Sub
                        Else
                            ' A confirmed rescission replaces the last mapping with 01 and stops
                            ' building the list, so later rows add no more codes.
                            Mapeamento(UBound6(Mapeamento, 1)) = "01Rescisão"
                            Exit For
                        End If
                    ElseIf BuscaValorFicha("B", "VI", LoccdMatricula, mskSqContrato.Text, "01/" & mskDtRef.FormattedText, 9, 1, 2200, " ") > 0 Then
                        If supFMsgBox("Funcionário com FichaFinanceira de " & Mid(Mapeamento(UBound6(Mapeamento, 1)), 3) & ", Confirma Exclusão Geral?", 36, 0) = vbNo Then
                            Exit Sub
                        Else
                            ' A confirmed monthly sheet replaces the last mapping with 09 and the
                            ' loop goes on with the next row.
                            Mapeamento(UBound6(Mapeamento, 1)) = "09Folha Mensal"
                        End If
                    End If
                End If
            End If
        Next

        ' From here on errors go to Grava_err instead of raising exceptions, which covers the
        ' transaction that follows.
        On Error GoTo Grava_err
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If
        ' The updates and the calculation deletes share one transaction, committed only after
        ' every statement has run.
        supBeginTrans()
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' Each row is updated by employee, contract, first day of the month, type of average and
        ' verba, so each loaded row matches the record it came from. Every update is also logged
        ' with the values it wrote.
        For LoopMapeamento = 1 To UBound6(LocMovimento, 1)
            glbSQL = "UPDATE HistoricoMedia "
            glbSQL = glbSQL & " SET vlMediaInformado =" & supConverteNumeroFormatoAmericano(LocMovimento(LoopMapeamento).campo4)
            glbSQL = glbSQL & " WHERE CdMatricula = " & CStr(Val(LoccdMatricula))
            glbSQL = glbSQL & "   AND sqContrato = " & CStr(Val(mskSqContrato.Text))
            glbSQL = glbSQL & "   AND dtCompetencia = #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "# "
            glbSQL = glbSQL & "   AND cdTipoMedia = " & CStr(Val(LocMovimento(LoopMapeamento).campo6))
            glbSQL = glbSQL & "   AND cdVerbaIncidencia = " & CStr(Val(LocMovimento(LoopMapeamento).campo1))
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then GoTo Grava_err
            supLogAtualizacao(sbbButtonBar.Menu, " ALT Manutenção de HistoricoMedia" & " - cdMatricula:" & txtCdMatricula.Text & ";sqContrato:" & mskSqContrato.Text & _
                ";TipoMedia:" & Val(mskcdTipoMedia.Text) & ";Compet.;" & mskDtRef.FormattedText & ";Verba:" & _
                Val(LocMovimento(LoopMapeamento).campo1) & ";Informado:" & supConverteNumeroFormatoAmericano(LocMovimento(LoopMapeamento).campo4))
        Next
        ' Starts at 1 because element 0 of Mapeamento is the empty starting entry; only the
        ' two-digit code prefix of each entry is passed to DeletaCalculoMatricula.
        For LoopMapeamento = 1 To UBound6(Mapeamento, 1)
            DeletaCalculoMatricula(glbCdPessoa, LoccdMatricula, mskSqContrato.Text, "01/" & mskDtRef.FormattedText, Mid(Mapeamento(LoopMapeamento), 1, 2), 1, False, False, False, 0, True, 0)
        Next
        supCommitTrans()
        ' After the commit the form is cleared, which keeps the employee and returns focus to the
        ' month field.
        supLimpaForm(Me)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

' The result of supVerificaErro decides the outcome: 1 uses Resume to run the failing statement
' again, vbCancel clears the form, and any other result ends the handler.
Grava_err:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case vbCancel
                supLimpaForm(Me)
                Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    '* OBJETIVO            :  ROTINA DE INICIALIZAÇÃO DO FORM
    '*------------------------------------------------------------------------------------*
    Private Sub Form_Load()
        Try
            ' The selection helper is bound to the name, matricula and contract controls of this
            ' form.
            SelecaoFuncionario = New Torravo.GP.clsSelecionarFuncionario(Me, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)
            ajustaPropriedadesPadrao(Me)
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' The form is cleared on the first paint rather than here.
            locPrimeiraVez = True
            Screen6.MousePointer = MousePointerConstants.vbDefault
            glbCdAtivo = 0
            trgHistoricoMedia.Clear()
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    '* OBJETIVO            :  ROTINA DE PINTURA DO FORM
    '*------------------------------------------------------------------------------------*
    Private Sub Form_Paint()
        Try
            ' The flag is cleared before Limpa_form runs, so later repaints do not clear what the
            ' user has entered.
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                Limpa_form()
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    '* OBJETIVO            :  ROTINA DE SAÍDA DO FORM
    '*------------------------------------------------------------------------------------*
    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' Errors while releasing the selection helper are ignored, so they cannot stop the
            ' form from closing.
            SelecaoFuncionario.Finalize()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Has two modes. With the employee fields still enabled (no employee locked) everything is
    ''' cleared and focus goes to the name. Otherwise the employee stays, its fields are unlocked
    ''' and focus goes to the month field so another month can be chosen. In both modes the type is
    ''' cleared, Grava is disabled and the grid is emptied.
    ''' </summary>
    Private Sub Limpa_form()
        Dim intI As Short

        Try
            DoEvents6()
            mskDtRef.Enabled = True
            mskcdTipoMedia.Enabled = True
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Text = ""
                txtCdMatricula.Text = ""
                mskSqContrato.Text = ""
                mskDtRef.Text = ""
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                mskcdTipoMedia.Enabled = True
                supVoltaCampo(mskDtRef)
            End If
            mskcdTipoMedia.Text = ""
            sbbButtonBar.ButtonEnabled("Grava") = False
            ReDim LocMovimento(0)
            trgHistoricoMedia.Rows = 0
            trgHistoricoMedia.Refresh(0)
            glbCdAtivo = 0

            Exit Sub
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the HistoricoMedia rows for employee, contract and the first day of the chosen month
    ''' into LocMovimento, ordered by verba, and decides whether Grava may be enabled.
    ''' </summary>
    Private Sub ReabreArquivo()
        Dim intMovimento As Short
        Dim RsMovimento As DAORecordset = Nothing
        ReDim LocMovimento(0)
        trgHistoricoMedia.Refresh(0)
        StatusLog = 0

        glbSQL = "SELECT * FROM HistoricoMedia WHERE cdMatricula = " & CStr(Val(LoccdMatricula))
        glbSQL = glbSQL & " AND sqContrato = " & CStr(Val(mskSqContrato.Text))
        glbSQL = glbSQL & " AND dtCompetencia =#" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        ' Without a type of average every type for the month is loaded.
        If Val(mskcdTipoMedia.Text) > 0 Then
            glbSQL = glbSQL & " AND cdTipoMedia = " & CStr(Val(mskcdTipoMedia.Text))
        End If
        glbSQL = glbSQL & " ORDER BY cdVerbaIncidencia"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, RsMovimento) Then Exit Sub
        If RsMovimento.EOF = False Then
            ' With DAO, RecordCount counts only the records visited so far, so the move to the
            ' last record makes it the full total before the array is sized.
            RsMovimento.MoveLast(0)
            RsMovimento.MoveFirst()
            ReDim LocMovimento(RsMovimento.RecordCount)
            StatusLog = True
            For intMovimento = 1 To RsMovimento.RecordCount
                LocMovimento(intMovimento).campo1 = RsMovimento("cdVerbaIncidencia").Value
                LocMovimento(intMovimento).campo2 = Procuraverba(RsMovimento("cdVerbaIncidencia").Value, "A")
                LocMovimento(intMovimento).campo3 = RsMovimento("vlMedia").Value
                ' campo4 and campo5 are filled only when an informed value exists; campo5 keeps
                ' the loaded value so that Grava can detect edits.
                If Not IsNull(RsMovimento("VlMediaInformado").Value) Then
                    LocMovimento(intMovimento).campo4 = RsMovimento("VlMediaInformado").Value
                    LocMovimento(intMovimento).campo5 = RsMovimento("VlMediaInformado").Value
                End If
                LocMovimento(intMovimento).campo6 = RsMovimento("CdTipoMedia").Value
                LocMovimento(intMovimento).campo7 = "Tipo Média da Verba: " & RsMovimento("CdTipoMedia").Value & " - " & _
                    BuscaDescricao("TipoMedia", RsMovimento("CdTipoMedia").Value, "cdTipoMedia", "dsTipoMedia", "")

                RsMovimento.MoveNext()
            Next


            ' When the month counts as a payroll movement month, Grava is enabled only if
            ' VerificaCalculoFechado returns 0; otherwise it is enabled only for months after
            ' glbDtRef. Both dates are formatted as yyyy/mm/dd, so comparing the strings also
            ' compares the dates. In every case supPermiteGravacao has the final say.
            If VerificaDataMovimentoFolha("01/" & mskDtRef.FormattedText, "01/" & mskDtRef.FormattedText) Then
                If VerificaCalculoFechado(True, 9) = 0 Then
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                End If
            Else
                If Format6("01/" & mskDtRef.FormattedText, "yyyy/mm/dd", 0, 0) > Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                End If
            End If

        End If
        ' Row count equals the array's upper bound because element 0 is unused; with no records it
        ' is 0 and the grid is empty.
        trgHistoricoMedia.Rows = UBound6(LocMovimento, 1)
        If UBound6(LocMovimento, 1) > 0 Then
            supTGPosicionaUltimaLinha(trgHistoricoMedia)
        End If
        RsMovimento.Close()
    End Sub

    Private Sub trgHistoricoMedia_Click() Handles trgHistoricoMedia.Click

    End Sub

    ''' <summary>
    ''' Lookup buttons: column 3 opens the "Local" query and column 4 lists external entities,
    ''' excluding those with tpInscricao 2. The chosen value is written into the current cell and
    ''' glbItemSelect is reset afterwards.
    ''' </summary>
    Private Sub trgHistoricoMedia_ButtonClick() Handles trgHistoricoMedia.ButtonClick
        Try
            Select Case trgHistoricoMedia.ColumnIndex
                Case 3
                    ConsultaTabela("Local", "")
                    If glbItemSelect <> "" Then
                        supTGItemSelect(trgHistoricoMedia)
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
                Case 4
                    If glbPlataforma = 1 Then
                        glbConnect = ""
                        glbNomeDatabase = glbDataBaseEmpresa.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    End If
                    glbTituloConsulta = "Entidade Externa"
                    glbNomeTabela = "EntidadeExterna"
                    glbCampo = "[cdEntidade] [nmEntidade]"
                    glbTamanhoColunas = "8 45"
                    glbNomeColunas = "[Código] [Nome Entidade]"
                    glbRetorno = "cdEntidade"
                    glbSQL = "SELECT * FROM EntidadeExterna WHERE tpInscricao <> 2 ORDER BY nmEntidade"
                    supConsultaTabela("", Nothing)
                    If glbItemSelect <> "" Then
                        supTGItemSelect(trgHistoricoMedia)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
            End Select

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub trgHistoricoMedia_ColumnChange() Handles trgHistoricoMedia.ColumnChange
        Try
            ' Column 5 shows the loaded value only, so focus moves past it.
            If trgHistoricoMedia.ColumnIndex = 5 Then
                SendKeys("{TAB}", False)
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub trgHistoricoMedia_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgHistoricoMedia.Fetch
        Try
            Select Case col
                Case 1
                    Value = LocMovimento(Row).campo1
                Case 2
                    Value = LocMovimento(Row).campo2
                Case 3
                    Value = LocMovimento(Row).campo3
                Case 4
                    Value = LocMovimento(Row).campo4
                Case 5
                    Value = LocMovimento(Row).campo5
            End Select
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub trgHistoricoMedia_Enter() Handles trgHistoricoMedia.Enter
        Try
            supTGGotFocus(Me.trgHistoricoMedia)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub trgHistoricoMedia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgHistoricoMedia.KeyDown

        Try
            ' Keys in column 5 are not passed on; code 1200 from supTGKeyDown opens the same
            ' lookup as the cell button.
            If trgHistoricoMedia.ColumnIndex = 5 Then Exit Sub
            Select Case supTGKeyDown(trgHistoricoMedia, KeyCode, Shift)
                Case 1100
                    If Format6(glbDtRef, "yyyymm", 0, 0) < Format6(LocMovimento(trgHistoricoMedia.RowIndex).campo1, "yyyymm", 0, 0) Or Format6(glbDtRef, "yyyymm", 0, 0) > Format6(LocMovimento(trgHistoricoMedia.RowIndex).campo2, "yyyymm", 0, 0) Then Exit Sub

                Case 1200
                    trgHistoricoMedia_ButtonClick()

                Case 800

                Case 900

                Case 1000

            End Select

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub trgHistoricoMedia_KeyPress(ByRef KeyAscii As Short) Handles trgHistoricoMedia.KeyPress

        Try
            If trgHistoricoMedia.Rows = 0 Then Exit Sub
            ' Typing in column 5 is discarded so the loaded value cannot be edited.
            If trgHistoricoMedia.ColumnIndex = 5 Then
                KeyAscii = 0
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub trgHistoricoMedia_Leave() Handles trgHistoricoMedia.Leave
        Try
            supValidaCampo(trgHistoricoMedia)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Only column 4 is written back, into campo4, which is the value Grava compares and saves.
    ''' </summary>
    Private Sub trgHistoricoMedia_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgHistoricoMedia.CellValidate
        Try
            If Not supValidaCampo(trgHistoricoMedia) Then Exit Sub
            Select Case col
                Case 4
                    LocMovimento(Row).campo4 = Value
            End Select
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    '*------------------------------------------------------------------------------------*
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        ' Keeps the chosen matricula for the queries and then shows the employee's status on the
        ' form.
        Try
            LoccdMatricula = SelecaoFuncionario.Matricula
            SelecaoFuncionario.MostrarSituacao("", "", 242, 68)
        Catch e4 As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
