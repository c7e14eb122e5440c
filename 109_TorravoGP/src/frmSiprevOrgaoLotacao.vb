' Maintains the SiprevOrgaoLotacao table in one of two modes, chosen by the inQuebraLotacao
' indicator in SiprevInstalacao: zero keeps a single company-wide row edited in trgEmpresa, while
' a level number keeps one row per Lotacao of that organogram level edited in trgOrgao. Form_Load
' reads the indicator, subBuscaSiprevOrgaoLotacao picks the mode, and CarregaEmpresa or
' PercentualFilial fill the in-memory arrays that the grids read through their Fetch events and
' write through CellValidate. Saving validates the arrays, deletes every row and reinserts them in
' one transaction. Any change of mode or level goes through GravaIndicador, which empties the
' table and stores the new indicator.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SULibrary.TipoRecordset
Imports SUControls

Friend Class frmSiprevOrgaoLotacao
	Inherits frmBase

    ''' <summary>
    ''' Órgão code (cdOrgao2) for each lotação row, 1-based and parallel to LocLotacao; index 0 is
    ''' never filled. Grid column 4 reads and writes it.
    ''' </summary>
    Private locOrgao() As String
    ''' <summary>
    ''' One entry per lotação of the chosen level, 1-based: campo1 masked code, campo2 name, campo3
    ''' sigla, campo4 a description looked up from Lotacao, campo5 cdPoder, campo6 inUnidadeGestora,
    ''' campo7 dsRepresentanteLegal, campo9 cdNaturezaJuridica. Values are kept as strings and
    ''' converted with Val when saved.
    ''' </summary>
    Private LocLotacao() As typQualquer
    ''' <summary>
    ''' Company-mode data; only index 1 is read or written, with the same campo5 to campo9 meanings,
    ''' and campo4 holding cdOrgao.
    ''' </summary>
    Private LocEmpresa() As typQualquer
    ''' <summary>
    ''' Masked codes of lotações whose stored inUnidadeGestora was "1" when PercentualFilial last
    ''' ran; Form_Unload leaves these keys out when it looks for leftover ato legal records. Index 0
    ''' is a placeholder, so UBound 0 means the list is empty.
    ''' </summary>
    Private locLotacaoComAtoLegal() As typQualquer
    Private snpSiprevOrgaoLotacao As DAORecordset
    Private snpSiprevInstalacao As DAORecordset
    ''' <summary>
    ''' Shared loop counter, used both by PercentualFilial and by the per-lotação branch of Grava.
    ''' </summary>
    Private locContador As Short
    ''' <summary>
    ''' Unmasked lotação code used as the SiprevOrgaoLotacao lookup key. Form_Load sets it to an
    ''' empty string before the first load, and PercentualFilial leaves it holding the last row's
    ''' key, which CarregaEmpresa then uses.
    ''' </summary>
    Private locTeste As String
    Private LocMascara As String
    ''' <summary>
    ''' Mode last persisted: locInEmpresa and locInFilial hold -1 (True) or 0 (False), one of each.
    ''' Grava and the option Click handlers compare them with the option buttons to detect that the
    ''' user switched modes.
    ''' </summary>
    Private locInEmpresa As Short
    Private locInFilial As Short
    ''' <summary>
    ''' Number of levels in LocMascara, computed by ProcuraNumerodeNiveis.
    ''' </summary>
    Private locNrNiveisMascara As Short
    ''' <summary>
    ''' In-memory copy of SiprevInstalacao.inQuebraLotacao: 0 selects company mode, and any other
    ''' value is the organogram level whose lotações are listed. GravaIndicador keeps it in step
    ''' with the database.
    ''' </summary>
    Private LocInQuebra As Short
    Private locCdOrganograma As Short
    Private locRetorno As Short
    ''' <summary>
    ''' Holds -1 when a company-mode row existed at load, so the save is logged as ALT; 0 logs it as
    ''' INC.
    ''' </summary>
    Private StatusLog As Short
    ''' <summary>
    ''' Name built from TMP plus the formatted Timer6 value, passed to the ato legal form through
    ''' glbItemSelect.
    ''' </summary>
    Private LocNomeTabela2 As String
    ''' <summary>
    ''' When True, the next CellValidate stores the value without the required-field check;
    ''' trgEmpresa_CellWillChange raises it.
    ''' </summary>
    Private glfVoltaCelulaSemPreencher As Boolean
    ''' <summary>
    ''' When True, the next CellValidate does no work once and resets both flags.
    ''' </summary>
    Private glfVoltaLinhaSemPreencher As Boolean

    ''' <summary>
    ''' Opens the shared lookup dialog for the Nivel rows of the current organogram. The glb*
    ''' globals are its parameters, and glbItemSelect carries back the chosen cdNivel, or is empty
    ''' if the user cancelled.
    ''' </summary>
    Private Sub mskCdNivel_ButtonClick() Handles mskCdNivel.ButtonClick

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Nível"

            glbNomeTabela = "Nivel"

            glbCampo = "[cdNivel][dsNivel]"

            glbNomeColunas = "[Código] [Descrição]"

            glbRetorno = "cdNivel"

            glbSQL = "Select * from Nivel where cdOrganograma = " & locCdOrganograma

            ' A glbPlataforma of 1 uses the Jet database file by name; any other value connects
            ' through the ODBC connect string.
            If glbPlataforma = 1 Then
                glbConnect = "" 'Para acesso através do Microsoft Jet
                glbNomeDatabase = glbDataBaseEmpresa.Name 'string com o nome e caminho do aquivo
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect 'string para acesso ODBC
            End If

            supConsultaTabela("", Nothing)

            ' On a selection the description label is refreshed from the chosen code; on cancel
            ' focus returns to the field and the pointer is reset before leaving.
            If glbItemSelect <> "" Then
                mskCdNivel.Text = glbItemSelect
                lblDsNivel.Caption = ProcuraNivel(locCdOrganograma, mskCdNivel.Text)
                supVoltaCampo(mskCdNivel)
            Else
                supVoltaCampo(mskCdNivel)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskCdNivel.Text = "" Then
                supVoltaCampo(mskCdNivel)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes every SiprevOrgaoLotacao row after a confirmation and an authorization check. The
    ''' unfiltered open only tests whether the table holds any row, and its snapshot is closed
    ''' before the transaction begins.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo Trata_Erro

        glbSQL = "SiprevOrgaoLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDynaSet, glbPlataforma, snpSiprevOrgaoLotacao) Then
            Exit Sub
        End If

        If Not snpSiprevOrgaoLotacao.EOF Then

            If supConfirmaExclusao() Then

                ' Authorization is checked only after the user confirms; a refusal resets the
                ' pointer and leaves without deleting.
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                snpSiprevOrgaoLotacao.Close()
                supBeginTrans()

                glbSQL = "DELETE FROM SiprevOrgaoLotacao"

                ' The DELETE has no WHERE clause, so company and per-lotação rows are all removed;
                ' a failure rolls back and leaves the table unchanged.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDelete, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "EXC " & " SiprevOrgaoLotacao")
                supCommitTrans()

                ' Reloads the form from the now-empty table through sbbButtonBar_Limpa.
                sbbButtonBar_Limpa()

            Else
                ' Confirmation declined: focus goes to the code field of the active mode.
                If optEmpresa.Value Then
                    supVoltaCampo(mskcdOrgao)
                Else
                    supVoltaCampo(mskCdNivel)
                End If
            End If

        Else

            supSMsgBox("Registro não existe para exclusão!", 0)

            sbbButtonBar_Limpa()

            If optFilial.Value Then
                supVoltaCampo(optFilial)
            Else
                supVoltaCampo(optEmpresa)
            End If

            Exit Sub

        End If

        Exit Sub

Trata_Erro:

        ' supVerificaErro decides the recovery: 1 retries the failing statement with Resume, 2
        ' clears the form, and other results just leave.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Me)

        End Select

        Exit Sub

    End Sub

    ''' <summary>
    ''' Saves the grid data. A mode switch not yet persisted is confirmed first; then the arrays are
    ''' validated, the indicator is rewritten by GravaIndicador, and all rows are deleted and
    ''' reinserted inside one transaction, so the table ends up holding exactly the rows the grid
    ''' shows.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo Trata_Erro

        ' The option Value (True/False) is compared with the stored -1/0 flags; a difference means
        ' the mode changed since it was last persisted. Declining aborts the save.
        If (locInEmpresa <> optEmpresa.Value) Or (locInFilial <> optFilial.Value) Then
            If supFMsgBox("Você mudou o Nível Quebra, significa que as informações que estão armazenadas no sistema (com relação a órgão SIPREV) até o momento, não terão validade nenhuma, e que, serão todas excluidas. Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                GravaIndicador()
            Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        Dim conta As Short

        ' Per-row checks, in order, put the cursor on the first problem: órgão 0 with poder or
        ' representative filled goes to column 4; órgão set with poder 0, or poder 0 with
        ' representative filled, goes to column 5; órgão and poder set with a blank representative
        ' goes to column 7; órgão set with natureza jurídica 0 goes to column 9. A row with órgão
        ' 0, poder 0 and a blank representative passes and is saved with zeros.
        If optFilial.Value Then

            For conta = 1 To UBound6(LocLotacao, 1)

                ' Example: locOrgao "12", campo5 "0" and campo7 "X" fail this test because the
                ' órgão is not 0, and the next branch catches them and sends focus to column 5.
                If (Val(locOrgao(conta)) = 0) And ((Val(LocLotacao(conta).campo5) <> 0) Or (Trim(LocLotacao(conta).campo7) <> "")) Then
                    supSMsgBox("Informe o código do Órgão!", vbExclamation)
                    trgOrgao.RowIndex = conta
                    trgOrgao.ColumnIndex = 4
                    supVoltaCampo(trgOrgao)
                    Exit Sub

                ElseIf ((Val(locOrgao(conta)) > 0) And ((Val(LocLotacao(conta).campo5) = 0)) Or ((Val(LocLotacao(conta).campo5) = 0) And (Trim(LocLotacao(conta).campo7) <> ""))) Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    trgOrgao.RowIndex = conta
                    trgOrgao.ColumnIndex = 5
                    supVoltaCampo(trgOrgao)
                    Exit Sub

                ElseIf ((Val(locOrgao(conta)) > 0) And (Val(LocLotacao(conta).campo5) <> 0) And (Trim(LocLotacao(conta).campo7) = "")) Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    trgOrgao.RowIndex = conta
                    trgOrgao.ColumnIndex = 7
                    supVoltaCampo(trgOrgao)
                    Exit Sub
                ElseIf ((Val(locOrgao(conta)) > 0) And (Val(LocLotacao(conta).campo9) = 0)) Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    trgOrgao.RowIndex = conta
                    trgOrgao.ColumnIndex = 9
                    supVoltaCampo(trgOrgao)
                    Exit Sub
                End If

            Next
        Else
            ' Company mode applies the same four rules to LocEmpresa(1) and sends focus to
            ' trgEmpresa columns 1, 3, 4 and 6 in turn.
            If (Val(LocEmpresa(1).campo4) = 0) And ((Val(LocEmpresa(1).campo5) <> 0) Or (Trim(LocEmpresa(1).campo7) <> "")) Then
                supSMsgBox("Informe o código do Órgão!", vbExclamation)
                trgEmpresa.ColumnIndex = 1
                supVoltaCampo(trgEmpresa)
                Exit Sub

            ElseIf ((Val(LocEmpresa(1).campo4) > 0) And ((Val(LocEmpresa(1).campo5) = 0)) Or ((Val(LocEmpresa(1).campo5) = 0) And (Trim(LocEmpresa(1).campo7) <> ""))) Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                trgEmpresa.ColumnIndex = 3
                supVoltaCampo(trgEmpresa)
                Exit Sub

            ElseIf ((Val(LocEmpresa(1).campo4) > 0)) And (Val(LocEmpresa(1).campo5) <> 0) And (Trim(LocEmpresa(1).campo7) = "") Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                trgEmpresa.ColumnIndex = 4
                supVoltaCampo(trgEmpresa)
                Exit Sub
            ElseIf ((Val(LocEmpresa(1).campo4) > 0)) And (Val(LocEmpresa(1).campo9) = 0) Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                trgEmpresa.ColumnIndex = 6
                supVoltaCampo(trgEmpresa)
                Exit Sub
            End If
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' GravaIndicador runs on every save, commits on its own and already empties the table; the
        ' DELETE below repeats that inside the save transaction.
        GravaIndicador()

        supBeginTrans()

        ' CShort of a Boolean gives -1 or 0, recording the mode now saved.
        locInEmpresa = CShort(optEmpresa.Value)
        locInFilial = CShort(optFilial.Value)

        glbSQL = "DELETE FROM SiprevOrgaoLotacao"

        ' A failed statement rolls back this transaction only; the deletion and indicator update
        ' made by GravaIndicador are already committed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDelete, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        If optFilial.Value Then

            ' One INSERT per lotação, including rows left at zero. cdLotacao is the unmasked code,
            ' and text values go through supDuplicaAspas inside double-quote delimiters.
            For locContador = 1 To UBound6(LocLotacao, 1)

                glbSQL = "INSERT INTO SiprevOrgaoLotacao ("
                glbSQL = glbSQL & "cdLotacao, "
                glbSQL = glbSQL & "cdOrgao2, "
                glbSQL = glbSQL & "cdOrgao, "
                glbSQL = glbSQL & "cdPoder, "
                glbSQL = glbSQL & "inUnidadeGestora, "
                glbSQL = glbSQL & "dsRepresentanteLegal,  "
                glbSQL = glbSQL & "cdNaturezaJuridica ) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & ControlChars.Quote & supDuplicaAspas(supTiraMascara(Me.LocLotacao(locContador).campo1, locRetorno)) & ControlChars.Quote
                glbSQL = glbSQL & ", " & CDbl(Me.locOrgao(locContador))
                glbSQL = glbSQL & ", " & Val(Me.LocLotacao(locContador).campo4)
                glbSQL = glbSQL & ", " & Val(Me.LocLotacao(locContador).campo5)
                glbSQL = glbSQL & ", " & Val(Me.LocLotacao(locContador).campo6)
                glbSQL = glbSQL & ", " & ControlChars.Quote & supDuplicaAspas(Me.LocLotacao(locContador).campo7) & ControlChars.Quote
                glbSQL = glbSQL & ", " & Val(Me.LocLotacao(locContador).campo9)
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDelete, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

            Next

        Else

            ' Company mode inserts a single row whose cdLotacao is one space and whose cdOrgao2
            ' comes from mskcdOrgao.
            glbSQL = "INSERT INTO SiprevOrgaoLotacao ("
            glbSQL = glbSQL & "cdLotacao, "
            glbSQL = glbSQL & "cdOrgao2, "
            glbSQL = glbSQL & "cdOrgao, "
            glbSQL = glbSQL & "cdPoder, "
            glbSQL = glbSQL & "inUnidadeGestora, "
            glbSQL = glbSQL & "dsRepresentanteLegal , "
            glbSQL = glbSQL & "cdNaturezaJuridica ) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & ControlChars.Quote & supDuplicaAspas(" ") & ControlChars.Quote
            glbSQL = glbSQL & ", " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & ", " & Val(Me.LocEmpresa(1).campo4)
            glbSQL = glbSQL & ", " & Val(Me.LocEmpresa(1).campo5)
            glbSQL = glbSQL & ", " & Val(Me.LocEmpresa(1).campo6)
            glbSQL = glbSQL & ", " & ControlChars.Quote & supDuplicaAspas(Me.LocEmpresa(1).campo7) & ControlChars.Quote
            glbSQL = glbSQL & ", " & Val(Me.LocEmpresa(1).campo9)
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDelete, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

        End If

        ' StatusLog, set when the data was loaded, chooses ALT or INC for the log entry.
        supLogAtualizacao(sbbButtonBar.Menu, If(StatusLog <> 0, "ALT", "INC") & " " & " SiprevOrgaoLotacao")
        supCommitTrans()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        sbbButtonBar.ButtonEnabled("Grava") = False

        ' Per-lotação mode clears and reloads the grid, so it shows the stored rows and rebuilds
        ' locLotacaoComAtoLegal.
        If optFilial.Value Then
            trgOrgao.Clear()

            PercentualFilial()
        End If

        Exit Sub

Trata_Erro:

        ' Result 1 retries, 2 clears the form and leaves, and anything else is reported by
        ' supTrataErro.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Me)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            Case Else

        End Select

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Disables saving and deleting, clears the company órgão field and the lotação grid, then
    ''' reloads from the database in the stored mode.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

            mskcdOrgao.Text = ""

            trgOrgao.Clear()

            subBuscaSiprevOrgaoLotacao()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

	''' <summary>
	''' Reads the mode indicator, then loads the stored data. Both cell-validation flags are reset
	''' after the load.
	''' </summary>
	Private Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Me)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "SiprevInstalacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDynaSet, glbPlataforma, snpSiprevInstalacao) Then
                Exit Sub
            End If

            If Not snpSiprevInstalacao.EOF Then

                ' A Null, empty or single-space inQuebraLotacao, or no SiprevInstalacao row at
                ' all, means company mode (0).
                If IsNull(snpSiprevInstalacao("inQuebraLotacao").Value) Then
                    LocInQuebra = 0
                ElseIf (CStr(snpSiprevInstalacao("inQuebraLotacao").Value) = "") Then
                    LocInQuebra = 0
                ElseIf (CStr(snpSiprevInstalacao("inQuebraLotacao").Value) = " ") Then
                    LocInQuebra = 0
                Else
                    LocInQuebra = snpSiprevInstalacao("inQuebraLotacao").Value
                End If

            Else
                LocInQuebra = 0

            End If

            ' Empty key for the company-mode lookup in CarregaEmpresa.
            locTeste = ""

            subBuscaSiprevOrgaoLotacao()

            glfVoltaCelulaSemPreencher = False

            glfVoltaLinhaSemPreencher = False


            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Picks the mode from LocInQuebra, shows its grid, and sets the -1/0 mode flags to match what
    ''' is stored. StatusLog starts at 0 and becomes -1 only in company mode when a row exists.
    ''' </summary>
    Private Sub subBuscaSiprevOrgaoLotacao()

        glbSQL = "SiprevOrgaoLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDynaSet, glbPlataforma, snpSiprevOrgaoLotacao) Then
            Exit Sub
        End If

        StatusLog = 0

        If LocInQuebra = 0 Then

            optEmpresa.Value = True

            mskcdOrgao.Visible = True

            If Not snpSiprevOrgaoLotacao.EOF Then
                StatusLog = -1
                ' The company órgão comes from the first row returned; an empty table shows 0.
                mskcdOrgao.Text = snpSiprevOrgaoLotacao("cdOrgao2").Value
            Else
                mskcdOrgao.Text = "0"
            End If

            locInEmpresa = -1
            locInFilial = 0

            CarregaEmpresa()

        Else

            optFilial.Value = True

            PercentualFilial()

            locInEmpresa = 0
            locInFilial = -1

        End If

        ' In per-lotação mode PercentualFilial reassigns snpSiprevOrgaoLotacao for its per-row
        ' lookups, so this Close acts on whatever recordset the field holds at that point.
        snpSiprevOrgaoLotacao.Close()

    End Sub

    ''' <summary>
    ''' When leaving per-lotação mode, looks for ato legal records of the kind this form creates
    ''' whose key is not among the lotações loaded with inUnidadeGestora "1". If any exist, the user
    ''' chooses between deleting them and staying; Cancel = -1 keeps the form open. On Error Resume
    ''' Next moves past any runtime error to the next statement.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        If optFilial.Value Then

            glbSQL = "Select MovimentoAtoLegalTabela.* from MovimentoAtoLegalTabela"
            glbSQL = glbSQL & " where MovimentoAtoLegalTabela.cdTabela = 4 "
            ' Builds a NOT IN list. Example with keys A and B: i = 1 adds " and ...cdChave not in
            ' ( 'A'", i = 2 adds " , 'B'" and, being the last, " ) ". With an empty list no clause
            ' is added, so every matching record counts.
            If UBound6(Me.locLotacaoComAtoLegal, 1) > 0 Then
                Dim i As Short
                For i = 1 To UBound6(Me.locLotacaoComAtoLegal, 1)
                    If i = 1 Then
                        glbSQL = glbSQL & " and MovimentoAtoLegalTabela.cdChave not in ( '" & Replace(Me.locLotacaoComAtoLegal(i).campo1, "'", "''") & "'"
                    End If
                    If i > 1 And i <= UBound6(Me.locLotacaoComAtoLegal, 1) Then
                        glbSQL = glbSQL & " , '" & Replace(Me.locLotacaoComAtoLegal(i).campo1, "'", "''") & "'"
                    End If
                    If i = UBound6(Me.locLotacaoComAtoLegal, 1) Then
                        glbSQL = glbSQL & " ) "
                    End If
                Next
            End If

            glbSQL = glbSQL & " and MovimentoAtoLegalTabela.cdTipoMovimentoAto = 66 "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDynaSet, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapshot.EOF Then
                If supFMsgBox("Existem Atos Legais gravados para alguma Lotação, mas estes Órgãos por Lotação ainda não foram gravados. Deseja sair do formulário sem gravar os Órgãos por Lotação e excluir os registros do seu respectivo ato legal?", vbYesNo, 0) = vbYes Then
                    ' Yes deletes the records; a failed delete shows a message and keeps the form
                    ' open, and so does No.
                    If funExcluiMovimentoAtoLegalTabela(glbSnapshot) = False Then
                        supSMsgBox("Ocorreram erros ao excluir os dados dos movimentos do Ato Legal Tabela!", vbInformation)
                        Cancel = -1
                    End If
                Else
                    Cancel = -1
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Deletes each record of parSnapshot by its cdChave, one statement per row, with the same
    ''' table and movement filters. Returns False at the first failed delete and keeps the earlier
    ''' deletes, since no transaction is opened here; an empty snapshot returns True.
    ''' </summary>
    Private Function funExcluiMovimentoAtoLegalTabela(ByVal parSnapshot As DAORecordset) As Boolean

        funExcluiMovimentoAtoLegalTabela = False

        Do While Not parSnapshot.EOF
            glbSQL = "DELETE MovimentoAtoLegalTabela.* from MovimentoAtoLegalTabela"
            ' Appending "" turns a Null cdChave into an empty string before the quotes are
            ' doubled.
            glbSQL = glbSQL & " where MovimentoAtoLegalTabela.cdTabela = 4 and MovimentoAtoLegalTabela.cdChave = " & "'" & Replace(parSnapshot("cdChave").Value & "", "'", "''") & "'"
            glbSQL = glbSQL & " and MovimentoAtoLegalTabela.cdTipoMovimentoAto = 66 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDelete, glbPlataforma) Then
                Exit Function
            End If
            parSnapshot.MoveNext()
        Loop

        funExcluiMovimentoAtoLegalTabela = True

    End Function

    ''' <summary>
    ''' Persists a mode or level change inside a transaction. It empties SiprevOrgaoLotacao, as the
    ''' confirmation messages warn, and writes the new indicator: 0 for company mode, or the level
    ''' typed in mskCdNivel. LocInQuebra is updated too, so the next PercentualFilial reloads at
    ''' this level.
    ''' </summary>
    Private Sub GravaIndicador()

        On Error GoTo Trata_Erro


        supBeginTrans()

        glbSQL = "Delete From SiprevOrgaoLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDelete, glbPlataforma) Then
            Exit Sub
        End If

        glbSQL = "UPDATE SiprevInstalacao SET "

        If Me.optEmpresa.Value Then
            glbSQL = glbSQL & "InQuebraLotacao = " & CStr(0)
            LocInQuebra = 0
        Else
            ' Example: a level field showing 3 stores InQuebraLotacao = 3 and sets LocInQuebra to
            ' 3; an empty field gives 0 through Val, which reads back as company mode.
            glbSQL = glbSQL & "InQuebraLotacao = " & Val(mskCdNivel.Text)
            LocInQuebra = Val(mskCdNivel.Text)

        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDelete, glbPlataforma) Then
            Exit Sub
        End If

        supCommitTrans()

        Exit Sub

Trata_Erro:

        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Me)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Validates the level when the field loses focus. A blank becomes 0, which prompts for a
    ''' level. A level different from the stored one needs confirmation: Yes persists it through
    ''' GravaIndicador, and No restores the stored level. Either way the grid then reloads in
    ''' per-lotação mode from LocInQuebra, so it shows the level actually stored.
    ''' </summary>
    Private Sub mskCdNivel_Leave() Handles mskCdNivel.Leave

        Try

            If Not supValidaCampo(mskCdNivel) Then
                Exit Sub
            End If

            If mskCdNivel.Text = "" Then
                mskCdNivel.Text = "0"
            End If

            If Val(mskCdNivel.Text) = 0 Then
                supSMsgBox("Informe o nível!", vbExclamation)
                supVoltaCampo(mskCdNivel)
            End If

            lblDsNivel.Caption = ProcuraNivel(locCdOrganograma, mskCdNivel.Text)

            ' Example: stored level 2, the user types 3 and answers Yes, so the table is emptied,
            ' 3 is stored and the grid lists the level 3 lotações with blank órgão data; answering
            ' No puts 2 back and reloads level 2.
            If (LocInQuebra <> Val(mskCdNivel.Text)) Then
                If supFMsgBox("Você mudou o Nível Quebra, significa que as informações que estão armazenadas no sistema (com relação ao Órgão SIPREV), até o momento, não terão validade nenhuma, e que, serão todas excluidas. Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                    GravaIndicador()
                Else
                    mskCdNivel.Text = CStr(LocInQuebra)
                    lblDsNivel.Caption = ProcuraNivel(locCdOrganograma, mskCdNivel.Text)
                    supVoltaCampo(mskCdNivel)
                End If

                optFilial.Value = True

                PercentualFilial()

                locInEmpresa = 0
                locInFilial = -1

                supVoltaCampo(trgOrgao)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' A blank órgão becomes 0, so the following test always passes, and the Grava and Exclui
    ''' buttons take whatever supPermiteGravacao and supPermiteExclusao allow.
    ''' </summary>
    Private Sub mskcdOrgao_Leave() Handles mskcdOrgao.Leave

        Try

            If Not supValidaCampo(mskcdOrgao) Then
                Exit Sub
            End If

            If (mskcdOrgao.Text = "") Then
                mskcdOrgao.Text = "0"
            End If

            If Not (mskcdOrgao.Text = "") Then

                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

	''' <summary>
	''' Switches the display to company mode. If per-lotação mode is the stored one, the user must
	''' confirm: Yes empties the table and stores indicator 0, because optEmpresa is already checked
	''' when GravaIndicador reads it; No sends focus back to optFilial without loading company data.
	''' </summary>
	Private Sub optEmpresa_Click() Handles optEmpresa.Click

        Try

            mskcdOrgao.Visible = True
            lblDsNivel.Visible = False
            mskCdNivel.Visible = False
            trgOrgao.Visible = False
            trgEmpresa.Visible = True

            If locInFilial = -1 Then
                If supFMsgBox("Você mudou o Nível Quebra, significa que as informações que estão armazenadas no sistema (com relação ao Órgão SIPREV), até o momento, não terão validade nenhuma, e que, serão todas excluidas. Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                    GravaIndicador()

                    locInEmpresa = -1
                    locInFilial = 0

                    sbbButtonBar.ButtonEnabled("Grava") = True
                    sbbButtonBar.ButtonEnabled("Exclui") = True
                Else
                    supVoltaCampo(optFilial)
                    Exit Sub
                End If
            End If

            ' Loads company data keyed by locTeste, whatever value the last load left there.
            CarregaEmpresa()

            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

	End Sub
	
	''' <summary>
	''' Mirrors optEmpresa_Click for per-lotação mode; on confirmation GravaIndicador stores the
	''' level currently in mskCdNivel. The grid is then rebuilt and the company órgão field cleared.
	''' </summary>
	Private Sub optFilial_Click() Handles optFilial.Click

        Try

            If locInEmpresa = -1 Then

                If supFMsgBox("Você mudou o Nível Quebra, significa que as informações que estão armazenadas no sistema (com relação ao órgão SIPREV) até o momento, não terão validade nenhuma, e que, serão todas excluídas. Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then

                    GravaIndicador()

                    locInFilial = -1
                    locInEmpresa = 0

                Else

                    supVoltaCampo(optEmpresa)

                    Exit Sub

                End If

            End If

            PercentualFilial()

            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

            mskcdOrgao.Text = ""

            trgOrgao.RowIndex = 1

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Loads per-lotação mode: shows the level controls and trgOrgao, reads the default organogram
    ''' and its mask, lists every Lotacao of the stored level, and fills LocLotacao, locOrgao and
    ''' locLotacaoComAtoLegal from the matching SiprevOrgaoLotacao rows.
    ''' </summary>
    Private Sub PercentualFilial()

        lblDsNivel.Visible = True
        mskCdNivel.Visible = True
        trgEmpresa.Visible = False
        trgOrgao.Visible = True
        mskcdOrgao.Visible = False

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        locCdOrganograma = ProcuraOrganogramaPadrao()

        LocMascara = ProcuraMascaraLotacao(locCdOrganograma)

        ' Level 0, the company-mode value, is shown as level 1.
        mskCdNivel.Text = CStr(LocInQuebra)

        If mskCdNivel.Text = "0" Then
            mskCdNivel.Text = "1"
        End If

        lblDsNivel.Caption = ProcuraNivel(locCdOrganograma, mskCdNivel.Text)

        glbSQL = "Select * from Lotacao where cdOrganograma = " & locCdOrganograma & " and NrNivel = " & Val(mskCdNivel.Text) & " order by CdLotacao"

        Dim snpTOemprest As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDynaSet, glbPlataforma, snpTOemprest) Then
            Exit Sub
        End If

        ' MoveLast then MoveFirst makes RecordCount the full row count for sizing the arrays
        ' below. With no lotações at this level the message shows and the level is cleared, but
        ' loading continues with a count of 0, leaving empty arrays and a grid with no rows.
        If Not snpTOemprest.EOF Then
            snpTOemprest.MoveLast(0)
            snpTOemprest.MoveFirst()
        Else
            supSMsgBox("Registro informado não cadastrado!", vbInformation)
            mskCdNivel.Text = ""
            supVoltaCampo(mskCdNivel)
        End If

        ' Arrays are sized to RecordCount and used 1-based, with index 0 left empty. Example: 5
        ' lotações give indexes 0 to 5 and grid rows 1 to 5.
        ReDim LocLotacao(snpTOemprest.RecordCount)
        ReDim locOrgao(snpTOemprest.RecordCount)
        ReDim locLotacaoComAtoLegal(0)

        For locContador = 1 To snpTOemprest.RecordCount

            LocLotacao(locContador).campo1 = supEditaMascara(snpTOemprest("cdLotacao").Value, LocMascara)
            LocLotacao(locContador).campo2 = snpTOemprest("nmLotacao").Value
            LocLotacao(locContador).campo3 = snpTOemprest("SgLotacao").Value

            locTeste = supTiraMascara(snpTOemprest("cdLotacao").Value, locRetorno)

            ' A blank unmasked code becomes one space, the same cdLotacao value the company-mode
            ' insert stores.
            If Trim(locTeste) = "" Then
                locTeste = Space(1)
            End If

            ProcuraNumerodeNiveis()

            ' One query per lotação fetches its saved row; the key is quoted, with single quotes
            ' doubled.
            glbSQL = "SELECT * from SiprevOrgaoLotacao WHERE CdLotacao = '" & Replace(locTeste, "'", "''") & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDynaSet, glbPlataforma, snpSiprevOrgaoLotacao) Then
                Exit Sub
            End If

            If Not snpSiprevOrgaoLotacao.EOF Then

                locOrgao(locContador) = snpSiprevOrgaoLotacao("cdOrgao2").Value

                LocLotacao(locContador).campo4 = BuscaDescricaoLotacao("Lotacao", snpTOemprest("cdLotacao").Value, "cdLotacao", "nmLotacao")
                LocLotacao(locContador).campo5 = snpSiprevOrgaoLotacao("cdPoder").Value
                LocLotacao(locContador).campo6 = snpSiprevOrgaoLotacao("inUnidadeGestora").Value
                ' Rows stored with inUnidadeGestora "1" are remembered for the Form_Unload check.
                If LocLotacao(locContador).campo6 = "1" Then
                    ReDim Preserve locLotacaoComAtoLegal(UBound6(locLotacaoComAtoLegal, 1) + 1)
                    locLotacaoComAtoLegal(UBound6(locLotacaoComAtoLegal, 1)).campo1 = LocLotacao(locContador).campo1
                End If
                LocLotacao(locContador).campo7 = snpSiprevOrgaoLotacao("dsRepresentanteLegal").Value
                LocLotacao(locContador).campo9 = snpSiprevOrgaoLotacao("cdNaturezaJuridica").Value
            Else
                ' No saved row: órgão, poder, unidade gestora and natureza start at "0" and the
                ' text fields are empty, the state that Grava's checks accept as an unused row.
                locOrgao(locContador) = "0"

                LocLotacao(locContador).campo4 = ""
                LocLotacao(locContador).campo5 = "0"
                LocLotacao(locContador).campo6 = "0"
                LocLotacao(locContador).campo7 = ""
                LocLotacao(locContador).campo9 = "0"
            End If

            snpTOemprest.MoveNext()

        Next

        ' The row count equals the highest index, matching the 1-based arrays; Refresh makes the
        ' grid fetch its cells again through trgOrgao_Fetch.
        trgOrgao.Rows = UBound6(LocLotacao, 1)

        trgOrgao.Refresh(0)

        snpTOemprest.Close()

        sbbButtonBar.ButtonEnabled("Grava") = True
        sbbButtonBar.ButtonEnabled("Exclui") = True

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Loads company mode into LocEmpresa(1) from the SiprevOrgaoLotacao row whose cdLotacao equals
    ''' locTeste, turning a Null cdOrgao or representative into an empty string. Without a row, the
    ''' defaults match those of PercentualFilial.
    ''' </summary>
    Private Sub CarregaEmpresa()

        trgOrgao.Visible = False
        trgEmpresa.Visible = True
        mskcdOrgao.Visible = True

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        locCdOrganograma = ProcuraOrganogramaPadrao()

        LocMascara = ProcuraMascaraLotacao(locCdOrganograma)

        glbSQL = "SELECT * from SiprevOrgaoLotacao WHERE CdLotacao = '" & Replace(locTeste, "'", "''") & "'"

        Dim snpOrgaoLotacao As DAORecordset

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDynaSet, glbPlataforma, snpOrgaoLotacao) Then
            Exit Sub
        End If

        If Not snpOrgaoLotacao.EOF Then

            If IsNull(snpOrgaoLotacao("cdOrgao").Value) Then
                LocEmpresa(1).campo4 = ""
            Else
                LocEmpresa(1).campo4 = snpOrgaoLotacao("cdOrgao").Value
            End If

            LocEmpresa(1).campo5 = snpOrgaoLotacao("cdPoder").Value
            LocEmpresa(1).campo6 = snpOrgaoLotacao("inUnidadeGestora").Value

            If IsNull(snpOrgaoLotacao("dsRepresentanteLegal").Value) Then
                LocEmpresa(1).campo7 = ""
            Else
                LocEmpresa(1).campo7 = snpOrgaoLotacao("dsRepresentanteLegal").Value
            End If
            LocEmpresa(1).campo9 = snpOrgaoLotacao("cdNaturezaJuridica").Value

        Else

            LocEmpresa(1).campo4 = ""
            LocEmpresa(1).campo5 = "0"
            LocEmpresa(1).campo6 = "0"
            LocEmpresa(1).campo7 = ""
            LocEmpresa(1).campo9 = "0"
        End If

        ' trgEmpresa shows one row for each LocEmpresa index above 0.
        trgEmpresa.Rows = UBound6(LocEmpresa, 1)

        trgEmpresa.Refresh(0)

        snpOrgaoLotacao.Close()

        sbbButtonBar.ButtonEnabled("Grava") = True
        sbbButtonBar.ButtonEnabled("Exclui") = True

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
	
	''' <summary>
	''' Counts mask levels as the number of dots plus one, after dropping one trailing dot. Example:
	''' "99.99.999." becomes "99.99.999", which has two dots, so 3 levels; a mask without dots keeps
	''' 1.
	''' </summary>
	Private Sub ProcuraNumerodeNiveis()
		
		Dim locStringMascara As String
		
		locStringMascara = LocMascara
		
		'Conta quantos niveis existem na mascara
		locNrNiveisMascara = 1 'Por default existe um nivel
		
		' Faz a pesquisa somente se a mascara exibe
		' algum delimitador de nivel.
		If InStr(locStringMascara, ".") Then
			
			' RTrim first, so trailing spaces do not hide a final dot from the check below.
			locStringMascara = RTrim(locStringMascara)
			' Corta o ultimo ponto, caso ele exista.
			If Mid(locStringMascara, Len6(locStringMascara), 1) = "." Then
				
				locStringMascara = Mid(locStringMascara, 1, Len6(locStringMascara) - 1)
				
			End If
			
			Dim locCont As Short
			For locCont = 1 To Len6(locStringMascara)
				
				If Mid(locStringMascara, locCont, 1) = "." Then
					locNrNiveisMascara = locNrNiveisMascara + 1
				End If
				
			Next 
			
		End If
		
	End Sub
	
	''' <summary>
	''' Returns cdOrganograma from the first Empresa row, or 0 when the table is empty; if the
	''' recordset cannot be opened the function is never assigned and also returns 0.
	''' </summary>
	Private Function ProcuraOrganogramaPadrao() As Short
		
		'Código do Organograma Padrão do Sistema de Pessoal
		
		Dim snpEmpresa As DAORecordset
		
		glbSQL = "Empresa"
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDynaSet, glbPlataforma, snpEmpresa) = True Then
			
			ProcuraOrganogramaPadrao = If(snpEmpresa.EOF, 0, snpEmpresa("cdOrganograma").Value)
			
			snpEmpresa.Close()
			
		End If
		
	End Function
	
	''' <summary>
	''' Deletes every SiprevOrgaoLotacao row and rolls back the current transaction if the delete
	''' fails; it opens no transaction itself.
	''' </summary>
	Private Sub RemoveDados()
		
		glbSQL = "Delete From SiprevOrgaoLotacao"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDelete, glbPlataforma) Then
			
			supRollback()
			
		End If
		
	End Sub

    ''' <summary>
    ''' Columns 1 to 3 are display-only, so a click there moves to column 4. Column 8, active only
    ''' for rows with inUnidadeGestora 1, opens the ato legal form modally after loading the globals
    ''' it reads: the row's masked code as key, movement type 66, module SIPREV and a TMP table
    ''' name.
    ''' </summary>
    Private Sub trgOrgao_Click() Handles trgOrgao.Click

        Try
            Select Case trgOrgao.ColumnIndex
                Case 1, 2, 3
                    trgOrgao.ColumnIndex = 4

                Case 8
                    If (Val(LocLotacao(trgOrgao.RowIndex).campo6) = 1) Then

                        trgOrgao.RefreshColumn = 8

                        GlbCdMatriculaAtoL = 4
                        GlbSqContratoAtoL = 0
                        glbChaveAtoL = LocLotacao(trgOrgao.RowIndex).campo1
                        glbFrmMovimentoLegalIndividual = True
                        glbNmModulo = "SIPREV"

                        ' TMP plus Timer6 formatted to six digits, passed inside glbItemSelect
                        ' between @ separators.
                        LocNomeTabela2 = "TMP" & Format6(Timer6(), "000000", 0, 0)

                        glbItemSelect = "TB@" & LocNomeTabela2 & "@" & "@"

                        GlbcdTipoMovimentoAto = 66
                        GlbcdTipoEfetividade = 0

                        glbDocumentoLegal.InModulo = "SP"

                        supLePermissoesFuncao(sbbButtonBar.Menu)

                        GPForms.frmCadastraAtoLegal.Show(1, Nothing)

                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Entering column 8 by keyboard sends a TAB, so that column is reached only by clicking.
    ''' </summary>
    Private Sub trgOrgao_ColumnChange() Handles trgOrgao.ColumnChange

        Try
            If trgOrgao.ColumnIndex = 8 Then
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The grid requests each cell's text here, and Row indexes the 1-based arrays directly.
    ''' Columns 5 and 6 show numeric values through Val; column 8 shows one space when
    ''' inUnidadeGestora is non-zero and nothing otherwise, marking where a click opens the ato
    ''' legal form.
    ''' </summary>
    Private Sub trgOrgao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgOrgao.Fetch

        Try

            Select Case col

                Case 1
                    Value = Trim(LocLotacao(Row).campo1)

                Case 2

                    Value = LocLotacao(Row).campo2

                Case 3

                    Value = LocLotacao(Row).campo3

                Case 4

                    Value = locOrgao(Row)

                Case 5

                    Value = Val(LocLotacao(Row).campo5)

                Case 6

                    Value = Val(LocLotacao(Row).campo6)

                Case 7

                    Value = Trim(LocLotacao(Row).campo7)

                Case 8

                    If Val(LocLotacao(Row).campo6) = "0" Then
                        Value = ""
                    Else
                        Value = " "
                    End If

                Case 9

                    Value = Trim(LocLotacao(Row).campo9)

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

	
    ''' <summary>
    ''' Entering the grid turns Grava and Exclui on.
    ''' </summary>
    Private Sub trgOrgao_Enter() Handles trgOrgao.Enter

        Try

            supTGGotFocus(trgOrgao)

            sbbButtonBar.ButtonEnabled("Grava") = True

            sbbButtonBar.ButtonEnabled("Exclui") = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Typing is swallowed in column 8, which acts only as a click target.
    ''' </summary>
    Private Sub trgOrgao_KeyPress(ByRef KeyAscii As Short) Handles trgOrgao.KeyPress

        Try

            If trgOrgao.ColumnIndex = 8 Then
                KeyAscii = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Writes an edited cell back into the arrays and enforces required values. A required-field
    ''' failure shows a message and sets Cancel, which keeps the cursor in the cell; a raised
    ''' glfVoltaCelulaSemPreencher skips that check and stores the value. Each path that stores a
    ''' value clears both flags.
    ''' </summary>
    Private Sub trgOrgao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgOrgao.CellValidate

        On Error GoTo Trata_Erro

        If Not supValidaCampo(trgOrgao) Then
            Exit Sub
        End If

        If glfVoltaLinhaSemPreencher Then
            glfVoltaCelulaSemPreencher = False
            glfVoltaLinhaSemPreencher = False
            Exit Sub
        End If

        Select Case col

            ' Órgão 0 is accepted without being stored when focus has moved to the button bar, so
            ' the user can reach Grava or Limpa; Grava's own checks still apply.
            Case 4

                If Val(Value) = 0 Then
                    If ActiveControl6 Is sbbButtonBar Then
                        Exit Sub
                    Else
                        If Not glfVoltaCelulaSemPreencher Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            Cancel = True
                            glfVoltaCelulaSemPreencher = False
                            glfVoltaLinhaSemPreencher = False
                            Exit Sub
                        End If
                    End If
                End If

                ' Stored as typed; Grava later converts it with CDbl.
                locOrgao(Row) = Value
                trgOrgao.RefreshRow = trgOrgao.RowIndex
                glfVoltaCelulaSemPreencher = False
                glfVoltaLinhaSemPreencher = False

            Case 5
                If Val(Value) = 0 Then
                    If Not glfVoltaCelulaSemPreencher Then
                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        glfVoltaCelulaSemPreencher = False
                        glfVoltaLinhaSemPreencher = False
                        Exit Sub
                    End If
                End If

                LocLotacao(Row).campo5 = Value
                trgOrgao.RefreshRow = trgOrgao.RowIndex
                glfVoltaCelulaSemPreencher = False
                glfVoltaLinhaSemPreencher = False

            ' Unidade gestora needs no value check; "1" makes column 8 editable for the ato legal
            ' form, and any other value locks it.
            Case 6
                LocLotacao(Row).campo6 = Value

                If Value = "1" Then
                    trgOrgao.ColumnEditable(8) = True
                Else
                    trgOrgao.ColumnEditable(8) = False
                End If

                trgOrgao.RefreshRow = trgOrgao.RowIndex
                glfVoltaCelulaSemPreencher = False
                glfVoltaLinhaSemPreencher = False

            Case 7
                If Trim(Value) = "" Then
                    ' A blank representative is allowed only when leaving for the button bar on a
                    ' row that is otherwise all zero.
                    If ActiveControl6.hwnd = sbbButtonBar.hWnd And locOrgao(Row) = "0" And LocLotacao(Row).campo5 = "0" And LocLotacao(Row).campo6 = "0" Then
                        Exit Sub
                    Else
                        If Not glfVoltaCelulaSemPreencher Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            glfVoltaCelulaSemPreencher = False
                            glfVoltaLinhaSemPreencher = False
                            Exit Sub
                        End If
                    End If
                End If

                LocLotacao(Row).campo7 = Value
                trgOrgao.RefreshRow = trgOrgao.RowIndex
                glfVoltaCelulaSemPreencher = False
                glfVoltaLinhaSemPreencher = False

            Case 9

                If Val(Value) = 0 Then

                    If Not glfVoltaCelulaSemPreencher Then
                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        glfVoltaCelulaSemPreencher = False
                        glfVoltaLinhaSemPreencher = False
                        Exit Sub
                    End If
                End If

                LocLotacao(Row).campo9 = Value
                trgOrgao.RefreshRow = trgOrgao.RowIndex
                glfVoltaCelulaSemPreencher = False
                glfVoltaLinhaSemPreencher = False

        End Select

        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)

    End Sub
	
	''' <summary>
	''' Returns the parCampoDescricao value of the first parTabela row whose parCampoChave equals
	''' parCodigo, compared as quoted text; no row, a Null value or a failed query gives an empty
	''' string. Table and field names go into the SQL as given.
	''' </summary>
	Public Function BuscaDescricaoLotacao(ByVal parTabela As Object, ByVal parCodigo As Object, ByVal parCampoChave As Object, ByVal parCampoDescricao As Object) As String
		
		' Retorna o valor do campo Descrição de acordo com uma certa Tabela e
		' com o Código passado. ex: BuscaDescricao in "Banco", 1, "cdBanco", "nmBanco"
		
		BuscaDescricaoLotacao = ""
		
		Dim snpConsultaTabela As DAORecordset
		If supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & "'" & Replace(parCodigo & "", "'", "''") & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, enumSnapTypeDynaSet, glbPlataforma, snpConsultaTabela) = True Then
			
			If Not snpConsultaTabela.EOF Then
				If Not IsNull(snpConsultaTabela(parCampoDescricao).Value) Then
					BuscaDescricaoLotacao = snpConsultaTabela(parCampoDescricao).Value
				End If
			End If
			
			snpConsultaTabela.Close()
			
		End If
		
	End Function
	
	''' <summary>
	''' Runs before the cursor leaves a trgEmpresa cell. Both flags are cleared; then, on the same
	''' row, glfVoltaCelulaSemPreencher is raised when col is at or left of the current column, or
	''' when col is 7 while on column 8 with non-zero text, so trgEmpresa_CellValidate stores the
	''' value without demanding it.
	''' </summary>
	Private Sub trgEmpresa_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgEmpresa.CellWillChange
		
		Try
			
			glfVoltaCelulaSemPreencher = False
			glfVoltaLinhaSemPreencher = False
			
			If lin = trgEmpresa.RowIndex Then
				
				If col = 7 And trgEmpresa.ColumnIndex = 8 And Not Val(trgEmpresa.Text) = 0 Then
					glfVoltaCelulaSemPreencher = True
				ElseIf col <= trgEmpresa.ColumnIndex Then 
					glfVoltaCelulaSemPreencher = True
				End If
				
			End If
			
		Catch excecao As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    ''' <summary>
    ''' Same ato legal launch as trgOrgao_Click, here on column 5 and keyed by LocEmpresa campo1.
    ''' </summary>
    Private Sub trgEmpresa_Click() Handles trgEmpresa.Click

        Try

            Select Case trgEmpresa.ColumnIndex
                Case 5
                    If (Val(LocEmpresa(trgEmpresa.RowIndex).campo6) = 1) Then

                        trgEmpresa.RefreshColumn = 5

                        GlbCdMatriculaAtoL = 4
                        GlbSqContratoAtoL = 0
                        glbChaveAtoL = LocEmpresa(trgEmpresa.RowIndex).campo1
                        glbFrmMovimentoLegalIndividual = True
                        glbNmModulo = "SIPREV"

                        LocNomeTabela2 = "TMP" & Format6(Timer6(), "000000", 0, 0)

                        glbItemSelect = "TB@" & LocNomeTabela2 & "@" & "@"

                        GlbcdTipoMovimentoAto = 66
                        GlbcdTipoEfetividade = 0

                        glbDocumentoLegal.InModulo = "SP"

                        supLePermissoesFuncao(sbbButtonBar.Menu)

                        GPForms.frmCadastraAtoLegal.Show(1, Nothing)

                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

	
	''' <summary>
	''' Entering column 6 by keyboard sends a TAB on to the next cell.
	''' </summary>
	Private Sub trgEmpresa_ColumnChange() Handles trgEmpresa.ColumnChange
		
		Try
			If trgEmpresa.ColumnIndex = 6 Then
				SendKeys("{TAB}", False)
			End If
			
		Catch excecao As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Maps trgEmpresa's six columns onto LocEmpresa: órgão, poder, unidade gestora,
	''' representative, the column-5 marker (one space when unidade gestora is non-zero) and
	''' natureza jurídica.
	''' </summary>
	Private Sub trgEmpresa_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEmpresa.Fetch
		
		Try
			
			Select Case col
				
				Case 1
					Value = LocEmpresa(Row).campo4
					
				Case 2
					Value = Val(LocEmpresa(Row).campo5)
					
				Case 3
					Value = Val(LocEmpresa(Row).campo6)
					
				Case 4
					Value = Trim(LocEmpresa(Row).campo7)
					
				Case 5
					If Val(LocEmpresa(Row).campo6) = "0" Then
						Value = ""
					Else
						Value = " "
					End If
					
				Case 6
					Value = Trim(LocEmpresa(Row).campo9)
					
			End Select
			
		Catch excecao As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
    ''' <summary>
    ''' supTGKeyDown interprets the key; a result of 900 moves focus to the button bar, while 800,
    ''' 1000 and 1100 take no action here.
    ''' </summary>
    Private Sub trgEmpresa_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgEmpresa.KeyDown

        Try
            Select Case supTGKeyDown(trgEmpresa, KeyCode, Shift)

                Case 900
                    supVoltaCampo(sbbButtonBar)
                Case 800
                Case 1000
                Case 1100
            End Select


        Catch excecao As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

	''' <summary>
	''' Typing is swallowed in column 5, the click-only ato legal column.
	''' </summary>
	Private Sub trgEmpresa_KeyPress(ByRef KeyAscii As Short) Handles trgEmpresa.KeyPress
		
		Try
			If trgEmpresa.ColumnIndex = 5 Then
				KeyAscii = 0
			End If
			
		Catch excecao As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Applies the same rules as trgOrgao_CellValidate to LocEmpresa. Columns 1 and 6 write to
	''' index 1 whatever Row is, and columns 2 to 4 write to LocEmpresa(Row). Column 5 has no case,
	''' so nothing is stored from it.
	''' </summary>
	Private Sub trgEmpresa_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEmpresa.CellValidate
        
		Try
			
			If Not supValidaCampo(trgEmpresa) Then
				Exit Sub
			End If
			
			If glfVoltaLinhaSemPreencher Then
				glfVoltaCelulaSemPreencher = False
				glfVoltaLinhaSemPreencher = False
				Exit Sub
			End If
			
			Select Case col
				
				Case 1
                    If Val(Value) = 0 Then
                        If ActiveControl6 Is sbbButtonBar Then
                            Exit Sub
                        Else
                            If Not glfVoltaCelulaSemPreencher Then
                                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                                Cancel = True
                                glfVoltaCelulaSemPreencher = False
                                glfVoltaLinhaSemPreencher = False
                                Exit Sub
                            End If
                        End If
                    End If

                    LocEmpresa(1).campo4 = Value
                    trgEmpresa.RefreshRow = trgEmpresa.RowIndex
                    glfVoltaCelulaSemPreencher = False
                    glfVoltaLinhaSemPreencher = False

                Case 2
                    If Val(Value) = 0 Then
                        If Not glfVoltaCelulaSemPreencher Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            glfVoltaCelulaSemPreencher = False
                            glfVoltaLinhaSemPreencher = False
                            Exit Sub
                        End If
                    End If

                    LocEmpresa(Row).campo5 = Value
                    trgEmpresa.RefreshRow = trgEmpresa.RowIndex
                    glfVoltaCelulaSemPreencher = False
                    glfVoltaLinhaSemPreencher = False

                Case 3
                    LocEmpresa(Row).campo6 = Value

                    If Value = "1" Then
                        trgEmpresa.ColumnEditable(5) = True
                    Else
                        trgEmpresa.ColumnEditable(5) = False
                    End If

                    trgEmpresa.RefreshRow = trgEmpresa.RowIndex
                    glfVoltaCelulaSemPreencher = False
                    glfVoltaLinhaSemPreencher = False

                Case 4
                    If Trim(Value) = "" Then
                        ' A blank representative passes only when focus is on the button bar and
                        ' órgão, poder and unidade gestora are all "0".
                        If ActiveControl6.hwnd = sbbButtonBar.hWnd And LocEmpresa(Row).campo4 = "0" And LocEmpresa(Row).campo5 = "0" And LocEmpresa(Row).campo6 = "0" Then
                            Exit Sub
                        Else
                            If Not glfVoltaCelulaSemPreencher Then
                                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                glfVoltaCelulaSemPreencher = False
                                glfVoltaLinhaSemPreencher = False
                                Exit Sub
                            End If
                        End If
                    End If

                    LocEmpresa(Row).campo7 = Value
                    trgEmpresa.RefreshRow = trgEmpresa.RowIndex
                    glfVoltaCelulaSemPreencher = False
                    glfVoltaLinhaSemPreencher = False

                ' Natureza jurídica 0 is allowed without being stored when focus has gone to the
                ' button bar, like the órgão in column 1.
                Case 6

                    If Val(Value) = 0 Then
                        If ActiveControl6 Is sbbButtonBar Then
                            Exit Sub
                        Else
                            If Not glfVoltaCelulaSemPreencher Then
                                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                                Cancel = True
                                glfVoltaCelulaSemPreencher = False
                                glfVoltaLinhaSemPreencher = False
                                Exit Sub
                            End If
                        End If
                    End If

                    LocEmpresa(1).campo9 = Value
                    trgEmpresa.RefreshRow = trgEmpresa.RowIndex
                    glfVoltaCelulaSemPreencher = False
                    glfVoltaLinhaSemPreencher = False
            End Select

        Catch excecao As Exception

            supTrataErro(Err, Nothing)

        End Try

	End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
