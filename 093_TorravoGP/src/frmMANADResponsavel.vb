' Maintains the rows of the manardResponsavel table: code, name, cargo code, start and end of
' service, CNPJ, CPF, phone, fax and e-mail. Leaving the code field looks the code up; a hit fills
' the controls through MostraDados and sets LocInclui to False, a miss sets it to -1, and Grava
' later builds an INSERT or an UPDATE from that flag. The first, previous, next and last buttons
' move through the rows in cdResponsavel order, and sequencia proposes the next free code. Grava
' and Exclui each run one SQL statement inside supBeginTrans, log it, commit or roll back, and
' then clear the form. Every query shares the global glbSQL string and the platform switch
' glbPlataforma, so each query's text is rebuilt just before its supCreateRecordset call.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Friend Class frmMANADResponsavel
    Inherits frmBase

    Dim LocTpInscricao As Short
    Dim locTabItens() As String
    Dim LocLogradouroAnt As Short
    Dim locNmLogradouro As String
    Dim LocNrSegmento As Short
    Dim loccdPaisLogradouro, loccdUFLogradouro As Short
    Dim loccdPaisAnt As Short
    Dim loccdUFAnt As Short
    Dim loccdCidadeAnt As Double
    Dim LocDataInicio As Object
    Dim LocDataFim As Object
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Holds -1 (equal to True) after mskCdResponsavel_Leave finds no row for the typed code, and 0
    ''' after it finds one. Grava compares it with True to choose between INSERT and UPDATE, so it
    ''' must be set by that Leave handler before saving.
    ''' </summary>
    Dim LocInclui As Short
    Dim snpEmpresa As DAORecordset
    ''' <summary>
    ''' Recordset filled and closed by MostraDados for the single row being shown.
    ''' </summary>
    Dim snpResponsavel As DAORecordset
    Dim SnpPosicaoLograd As DAORecordset
    Dim locSigla As String
    Dim locUF As String

    ''' <summary>
    ''' F2 on the combo is turned into F4, the standard Windows key that drops the list open.
    ''' </summary>
    Private Sub cboTpInscricao_KeyDown(ByVal KeyCode As Short, ByVal Shift As Short)

        On Error GoTo Monta_Grid_Err

        If KeyCode = Keys.F2 Then
            SendKeys("{F4}", False)
        End If

        Exit Sub
Monta_Grid_Err:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo Finaliza
        ' The save button is switched off while the form is closing, so no save can start during
        ' unload.
        sbbButtonBar.ButtonEnabled("Grava") = False
        Exit Sub
Finaliza:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Opens the shared lookup window on the Cargo table by setting the glb* globals that
    ''' supConsultaTabela reads. A platform value of 1 selects the company database by name; any
    ''' other value passes the ODBC connect string instead.
    ''' </summary>
    Private Sub mskcdCargo_ButtonClick() Handles mskcdCargo.ButtonClick

        On Error GoTo TrataErro
        Screen6.MousePointer = 11
        glbTituloConsulta = "Cargo"
        glbNomeTabela = "Cargo"
        glbCampo = "[cdCargo][dsCargo]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdCargo"
        glbSQL = ""

        glbConnect = ""
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If
        supConsultaTabela("", Nothing)

        ' An empty glbItemSelect means nothing was picked, so focus goes back to the field and the
        ' handler stops early.
        If glbItemSelect <> "" Then
            mskcdCargo.Text = glbItemSelect
        Else
            supVoltaCampo(mskcdCargo)
            Screen6.MousePointer = 0
            Exit Sub
        End If

        If mskcdCargo.Text = "" Then
            supVoltaCampo(mskcdCargo)
        End If

        Screen6.MousePointer = 0
        Exit Sub
TrataErro:

        supTrataErro(Err, Nothing)

    End Sub

    Private Sub mskcdCargo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdCargo.KeyDown

        On Error GoTo TrataErro
        If KeyCode = WinConst.vbKeyF4 Then

        End If

        Exit Sub
TrataErro:

        supTrataErro(Err, Nothing)

    End Sub

    Private Sub mskcdCargo_Leave() Handles mskcdCargo.Leave

        On Error GoTo TrataErro

        If supValidaCampo(mskcdCargo) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(mskcdCargo) = False Then
            Exit Sub
        End If

        ' Shows the cargo description from dsCargo next to the code, only after the field has
        ' passed validation and is filled.
        lblNmCargo.Caption = BuscaDescricao("Cargo", mskcdCargo.Text, "cdCargo", "dsCargo", "")

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub mskDtAte_Leave() Handles mskDtAte.Leave

        On Error GoTo TrataErro

        If supValidaCampo(mskDtAte) = False Then Exit Sub

        If supCampoPreenchido(mskDtAte) = False Then Exit Sub

        If supValidaData(mskDtAte, Nothing) = False Then Exit Sub

        ' Rejects an end date earlier than the start date. Equal dates pass, because the test is
        ' strictly less than.
        If CDate6(mskDtAte.Text) < CDate6(mskDtDe.Text) Then
            supSMsgBox("Data Fim Menor que Data Início.", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskDtAte)
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave

        On Error GoTo TrataErro

        If supValidaCampo(mskDtDe) = False Then Exit Sub

        If supCampoPreenchido(mskDtDe) = False Then Exit Sub

        If supValidaData(mskDtDe, Nothing) = False Then Exit Sub

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub mskCdResponsavel_ButtonClick() Handles mskCdResponsavel.ButtonClick

        On Error GoTo TrataErro

        DoEvents6()
        Screen6.MousePointer = 11

        'configurações para consulta table
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        glbTituloConsulta = "Cadastro do Responsável"
        glbNomeTabela = "manardResponsavel"
        glbCampo = "[cdResponsavel][nmResponsavel][dtInicioPrestServico][dtFimPrestServico]"
        glbNomeColunas = "[Código][Nome][Início Serviço][Fim Serviço]"
        ' Column widths match the four entries in glbCampo and glbNomeColunas, in the same order.
        glbTamanhoColunas = "8 30 12 12"
        glbRetorno = "cdResponsavel"
        glbSQL = "SELECT * "
        glbSQL = glbSQL & " FROM manardResponsavel "
        glbSQL = glbSQL & " Order By cdResponsavel"
        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            ' On a pick, the returned code is written into the field, and the simulated TAB leaves
            ' it, so mskCdResponsavel_Leave runs and loads the row.
            mskCdResponsavel.Text = supRetiraRetorno()
            supVoltaCampo(mskCdResponsavel)
            SendKeys("{TAB}", False)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdResponsavelAnterior_Click() Handles cmdResponsavelAnterior.Click

        On Error GoTo TrataErro

        cmdResponsavelAnterior.Enabled = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "Select Top 1 * from ManardResponsavel Where "
        ' Previous row means the highest code below the current one. With codes 3, 5 and 9 and the
        ' field at 5, this returns 3. An empty field gives Val 0, so nothing is found.
        glbSQL = glbSQL & "cdResponsavel < " & Val(mskCdResponsavel.Text) & " order by cdResponsavel Desc"

        ' The block runs only when the bitwise Not of the returned value is 0, which means the
        ' call returned True (-1).
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CopiaSomenteLeitura, glbPlataforma, snpWork)) = 0 Then
            If snpWork.EOF Then
                snpWork.Close()
            Else
                mskCdResponsavel.Text = snpWork("cdResponsavel").Value

                ' MostraDados reads the row again by the code just written into the field, and
                ' HabilitaBotoes then locks the code field, so later edits apply to this record.
                Call MostraDados()
                Call HabilitaBotoes()
                snpWork.Close()

                cmdResponsavelAnterior.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If
        End If

        ' Reached when no earlier row exists or the query failed. The button is re-enabled and
        ' focus goes to the code field, or to the name when the code field is locked because a
        ' record is shown.
        cmdResponsavelAnterior.Enabled = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If mskCdResponsavel.Enabled Then
            supVoltaCampo(mskCdResponsavel)
        Else
            supVoltaCampo(txtnmResponsavel)
        End If
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


    Private Sub cmdResponsavelAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdResponsavelAnterior.MouseDown

    End Sub


    Private Sub msknrInscricaoCNPJ_Leave() Handles msknrInscricaoCNPJ.Leave

        On Error GoTo TrataErro

        If supValidaCampo(msknrInscricaoCNPJ) = False Then
            Exit Sub
        End If
        ' An empty CNPJ becomes "0" before validation, so a blank field is treated as zero and not
        ' as missing.
        If msknrInscricaoCNPJ.Text = "" Then msknrInscricaoCNPJ.Text = "0"

        If msknrInscricaoCNPJ.Text = "" Then
            msknrInscricaoCNPJ.Text = "000.000.000/0000-00"
        End If

        If msknrInscricaoCNPJ.Text = "" Then
            supSMsgBox("Número do CNPJ inválido.", MsgBoxStyle.Exclamation)
            supVoltaCampo(msknrInscricaoCNPJ)
            Exit Sub
        End If

        If msknrInscricaoCNPJ.Text = "" Then msknrInscricaoCNPJ.Text = "000.000.000/0000-00"

        If supValidaCampo(msknrInscricaoCNPJ) Then
            ' The CNPJ text is checked by supValidaCGC. On failure the user is told and focus is
            ' kept in the field.
            If Not supValidaCGC(msknrInscricaoCNPJ) Then
                supSMsgBox("Número do CNPJ inválido.", MsgBoxStyle.Exclamation)
                supVoltaCampo(msknrInscricaoCNPJ)
            End If
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub msknrInscricaoCPF_Leave() Handles msknrInscricaoCPF.Leave

        On Error GoTo TrataErro

        If supValidaCampo(msknrInscricaoCPF) = False Then
            Exit Sub
        End If
        ' An empty CPF becomes "0" before validation, the same way as the CNPJ field.
        If msknrInscricaoCPF.Text = "" Then msknrInscricaoCPF.Text = "0"

        If msknrInscricaoCPF.Text = "" Then
            msknrInscricaoCPF.Text = "000.000.000-00"
        End If

        If msknrInscricaoCPF.Text = "" Then
            supSMsgBox("Número do CPF inválido.", MsgBoxStyle.Exclamation)
            supVoltaCampo(msknrInscricaoCPF)
            Exit Sub
        End If

        If supValidaCampo(msknrInscricaoCPF) Then
            ' The CPF text is checked by supValidaCPF. On failure the user is told and focus is
            ' kept in the field.
            If Not supValidaCPF(msknrInscricaoCPF) Then
                supSMsgBox("Número do CPF inválido.", MsgBoxStyle.Exclamation)
                supVoltaCampo(msknrInscricaoCPF)
            End If
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)


    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        ' Confirmation and the authorization check both come before the transaction opens, so a
        ' refusal at either step leaves nothing to roll back.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Not supConfirmaExclusao() Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' The error handler is armed only after confirmation, so errors in the confirmation dialog
        ' are not routed to Exclui_Err.
        On Error GoTo Exclui_Err

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        Call supBeginTrans()

        'Exclui Responsável no BD***********
        glbSQL = "DELETE fROM ManardResponsavel WHERE cdResponsavel = " & Val(mskCdResponsavel.Text)

        ' Deletes by the numeric value of the code field. The log entry and the commit happen only
        ' when the statement reports success; otherwise the transaction is rolled back.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecutar, glbPlataforma)) = 0 Then

            Call supLogAtualizacao(sbbButtonBar.Menu, "EXC MANDAD RESPONSAVEL - cdResponsavel = " & mskCdResponsavel.Text)

            Call supCommitTrans()
        Else
            Call supRollback()
        End If

        ' The form is cleared whether the delete was committed or rolled back.
        supLimpaForm(Me)

        Screen6.MousePointer = 0
        Exit Sub
Exclui_Err:
        Screen6.MousePointer = 0

        ' supVerificaErro decides the recovery: 1 retries the failing statement through Resume, 2
        ' clears the form and leaves, and any other result simply ends the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me)
                Exit Sub

            Case Else

        End Select

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo Grava_Err

        ' Required fields are checked in screen order (code, name, cargo, start date, end date),
        ' and focus goes to the first one that fails. Val of the cargo is tested, so both an empty
        ' cargo and a zero cargo are rejected.
        If IsNull(mskCdResponsavel.Text) Or mskCdResponsavel.Text = "" Then
            supSMsgBox("Informe o Código do contabilista.", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskCdResponsavel)
            Exit Sub
        End If

        If IsNull(txtnmResponsavel.Text) Or Trim(txtnmResponsavel.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            supVoltaCampo(txtnmResponsavel)
            Exit Sub
        End If

        If Val(mskcdCargo.Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskcdCargo)
            Exit Sub
        End If

        If Trim(mskDtDe.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskDtDe)
            Exit Sub
        End If

        If Trim(mskDtAte.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskDtAte)
            Exit Sub
        End If

        Screen6.MousePointer = 11

        ' Authorization is checked after the field checks and before the transaction, so a refused
        ' user leaves no open transaction.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        supBeginTrans()

        ' LocInclui is -1 for a code not found when leaving the code field, so this branch
        ' inserts; 0 takes the UPDATE branch.
        If LocInclui = True Then
            'Insere novo Responsável no BD***********
            glbSQL = "Insert into manardResponsavel"
            glbSQL = glbSQL & "(cdResponsavel,nmResponsavel,cdCargo,"
            glbSQL = glbSQL & "dtInicioPrestServico,dtFimPrestServico, nrInscricaoCNPJ,nrInscricaoCPF, "
            glbSQL = glbSQL & "NrFone, NrFoneFax, Email)"
            glbSQL = glbSQL & "Values (" & Val(mskCdResponsavel.Text) & ","

            ' Text is quoted with Chr(34), and any double quote inside is doubled. A name
            ' containing one double quote is written with two. An empty name is stored as a single
            ' space.
            If IsNull(txtnmResponsavel.Text) Or txtnmResponsavel.Text = "" Then
                glbSQL = glbSQL & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & Chr(34) & Replace(txtnmResponsavel.Text, Chr(34), Chr(34) & Chr(34)) & Chr(34)
            End If

            glbSQL = glbSQL & ","
            glbSQL = glbSQL & Val(mskcdCargo.Text)

            If mskDtDe.Text = "" Then
                glbSQL = glbSQL & ", null"
            Else
                ' Dates are written as #month/day/year# literals, so a day-first entry is
                ' reordered month-first regardless of the screen format.
                glbSQL = glbSQL & ", #" &
                         Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If

            If mskDtAte.Text = "" Then
                glbSQL = glbSQL & ", null,"
            Else
                glbSQL = glbSQL & ", #" &
                         Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#,"
            End If

            ' CNPJ and CPF are stored as numbers through Val. The masked text goes through Val as
            ' it stands, and no separators are stripped in this statement.
            glbSQL = glbSQL & Val(msknrInscricaoCNPJ.Text) & ","
            glbSQL = glbSQL & Val(msknrInscricaoCPF.Text) & ","

            ' An empty phone is written as the bare number 0. A filled one has its mask removed by
            ' TiraMascaraFone and is quoted.
            If IsNull(txtNrTelefone.Text) Or txtNrTelefone.Text = "" Then
                glbSQL = glbSQL & "0"
            Else
                glbSQL = glbSQL & (Chr(34) & Replace(TiraMascaraFone(txtNrTelefone.Text), Chr(34), Chr(34) & Chr(34)) & Chr(34))
            End If

            glbSQL = glbSQL & ","

            If IsNull(txtNrFoneFax.Text) Or txtNrFoneFax.Text = "" Then
                glbSQL = glbSQL & "0"
            Else
                glbSQL = glbSQL & (Chr(34) & Replace(TiraMascaraFone(txtNrFoneFax.Text), Chr(34), Chr(34) & Chr(34)) & Chr(34))
            End If

            glbSQL = glbSQL & ","

            ' A blank e-mail is stored as a quoted single space, the same as an empty name.
            If Trim(txtEmail.Text) = "" Then
                glbSQL = glbSQL & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & Chr(34) & Replace(txtEmail.Text, Chr(34), Chr(34) & Chr(34)) & Chr(34)
            End If

            glbSQL = glbSQL & ")"
        Else
            'Atualiza Responsável no BD*********
            glbSQL = "Update manardResponsavel set nmResponsavel = "

            If IsNull(txtnmResponsavel.Text) Or txtnmResponsavel.Text = "" Then
                glbSQL = glbSQL & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & Chr(34) & Replace(txtnmResponsavel.Text, Chr(34), Chr(34) & Chr(34)) & Chr(34)
            End If

            glbSQL = glbSQL & ", cdCargo = " & Val(mskcdCargo.Text)

            If mskDtDe.Text = "" Then
                glbSQL = glbSQL & ", dtInicioPrestServico = null"
            Else
                glbSQL = glbSQL & ", dtInicioPrestServico = #" & Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If

            If mskDtAte.Text = "" Then
                glbSQL = glbSQL & ", dtFimPrestServico = null"
            Else
                glbSQL = glbSQL & ", dtFimPrestServico = #" & Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If

            glbSQL = glbSQL & ", nrInscricaoCNPJ = " & Val(msknrInscricaoCNPJ.Text)
            glbSQL = glbSQL & ", nrInscricaoCPF = " & Val(msknrInscricaoCPF.Text)

            glbSQL = glbSQL & ", NrFone = "

            If IsNull(txtNrTelefone.Text) Or txtNrTelefone.Text = "" Then
                glbSQL = glbSQL & "0"
            Else
                glbSQL = glbSQL & (Chr(34) & Replace(TiraMascaraFone(txtNrTelefone.Text), Chr(34), Chr(34) & Chr(34)) & Chr(34))
            End If

            glbSQL = glbSQL & ", NrFoneFax = "

            If IsNull(txtNrFoneFax.Text) Or txtNrFoneFax.Text = "" Then
                glbSQL = glbSQL & 0
            Else
                glbSQL = glbSQL & (Chr(34) & Replace(TiraMascaraFone(txtNrFoneFax.Text), Chr(34), Chr(34) & Chr(34)) & Chr(34))
            End If

            If Trim(txtEmail.Text) = "" Then
                glbSQL = glbSQL & ", Email = " & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & ", Email = " & Chr(34) & Replace(txtEmail.Text, Chr(34), Chr(34) & Chr(34)) & Chr(34)
            End If

            glbSQL = glbSQL & " where cdResponsavel = " & Val(mskCdResponsavel.Text)
        End If

        ' On success the log entry starts with INC for an insert or ALT for an update, then the
        ' transaction is committed. Otherwise it is rolled back. Both paths then clear the form.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecutar, glbPlataforma)) = 0 Then

            Call supLogAtualizacao(sbbButtonBar.Menu, If(LocInclui = True, "INC", "ALT") & "MANAD RESPONSAVEL-CdResponsavel:" & mskCdResponsavel.Text)

            supCommitTrans()
        Else
            Call supRollback()
        End If

        Screen6.MousePointer = 0

        supLimpaForm(Me)

        Exit Sub
Grava_Err:
        ' Same recovery rules as in Exclui: 1 retries, 2 clears the form, and any other result
        ' ends the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me)
                Exit Sub

            Case Else

        End Select

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo Limpa_Err

        ' Clears the fields and re-enables the code field, proposes the next free code, then
        ' enables the editable fields. Passing True to subBloqueiaCampos enables them, because its
        ' parameter is copied straight into Enabled.
        Call Limpa_form()

        Call sequencia()

        Call subBloqueiaCampos(True)

        supVoltaCampo(mskCdResponsavel)

        Exit Sub
Limpa_Err:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdPrimeiroResponsavel_Click() Handles cmdPrimeiroResponsavel.Click

        On Error GoTo TrataErro

        cmdPrimeiroResponsavel.Enabled = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The subquery picks the smallest code, so this loads the first record. An empty table
        ' shows "Tabela vazia.".
        glbSQL = "Select * from ManardResponsavel where cdResponsavel in"
        glbSQL = glbSQL & " (Select min(cdResponsavel) from ManardResponsavel)"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CopiaSomenteLeitura, glbPlataforma, snpWork)) = 0 Then
            If Not snpWork.EOF Then
                mskCdResponsavel.Text = snpWork("cdResponsavel").Value
                Call MostraDados()
                Call HabilitaBotoes()
                snpWork.Close()
            Else
                snpWork.Close()
                supSMsgBox("Tabela vazia.", MsgBoxStyle.Exclamation)
                GoTo Trata_exit
            End If

            ' Success path: the button and pointer are restored and focus stays where MostraDados
            ' left it.
            cmdPrimeiroResponsavel.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
Trata_exit:
        cmdPrimeiroResponsavel.Enabled = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If mskCdResponsavel.Enabled Then
            supVoltaCampo(mskCdResponsavel)
        Else
            supVoltaCampo(txtnmResponsavel)
        End If
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdPrimeiroResponsavel_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiroResponsavel.MouseDown

    End Sub


    Private Sub cmdProximaResponsavel_Click() Handles cmdProximaResponsavel.Click

        On Error GoTo TrataErro

        cmdProximaResponsavel.Enabled = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "Select Top 1 * from ManardResponsavel Where "
        ' Next row means the lowest code above the current one. With codes 3, 5 and 9 and the
        ' field at 5, this returns 9. An empty field gives Val 0, so the lowest code overall is
        ' returned.
        glbSQL = glbSQL & "cdResponsavel > " & Val(mskCdResponsavel.Text) & " order by cdResponsavel"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CopiaSomenteLeitura, glbPlataforma, snpWork)) = 0 Then
            If snpWork.EOF Then
                snpWork.Close()

            Else
                mskCdResponsavel.Text = snpWork("cdResponsavel").Value

                Call MostraDados()
                Call HabilitaBotoes()
                snpWork.Close()

                cmdProximaResponsavel.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        ' Reached when no later row exists or the query failed. Focus goes to the code field, or
        ' to the name when the code field is locked.
        cmdProximaResponsavel.Enabled = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If mskCdResponsavel.Enabled Then
            supVoltaCampo(mskCdResponsavel)
        Else
            supVoltaCampo(txtnmResponsavel)
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdProximaResponsavel_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximaResponsavel.MouseDown

    End Sub


    Private Sub cmdUltimoResponsavel_Click() Handles cmdUltimoResponsavel.Click

        On Error GoTo TrataErro

        cmdUltimoResponsavel.Enabled = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The subquery picks the largest code, so this loads the last record. An empty table shows
        ' "Tabela vazia.".
        glbSQL = "Select * from manardResponsavel where cdResponsavel in"
        glbSQL = glbSQL & " (Select max(cdResponsavel) from manardResponsavel)"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CopiaSomenteLeitura, glbPlataforma, snpWork)) = 0 Then
            If Not snpWork.EOF Then
                mskCdResponsavel.Text = snpWork("cdResponsavel").Value
                Call MostraDados()
                Call HabilitaBotoes()

                snpWork.Close()
            Else
                snpWork.Close()
                supSMsgBox("Tabela vazia.", MsgBoxStyle.Exclamation)
                GoTo Trata_exit
            End If

            cmdUltimoResponsavel.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
Trata_exit:
        cmdUltimoResponsavel.Enabled = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If mskCdResponsavel.Enabled Then
            supVoltaCampo(mskCdResponsavel)
        Else
            supVoltaCampo(txtnmResponsavel)
        End If
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdUltimoResponsavel_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimoResponsavel.MouseDown

    End Sub


    Private Sub Form_Load()

        On Error GoTo Form_Load_Err

        Call ajustaPropriedadesPadrao(Me)

        Call sequencia()

        ' Masks are set once here, and formataInscricao sets them again before MostraDados writes
        ' the values.
        msknrInscricaoCNPJ.ThousandDelimiter = False
        msknrInscricaoCNPJ.Mask = "000.000.000/0000-00"

        msknrInscricaoCPF.ThousandDelimiter = False
        msknrInscricaoCPF.Mask = "000.000.000-00"

        ' Both values hold the first day of the reference month taken from glbDtRef, as
        ' day/month/year text.
        LocDataInicio = "01" & "/" & Format6(glbDtRef, "mm/yyyy", 0, 0)
        LocDataFim = "01" & "/" & Format6(glbDtRef, "mm/yyyy", 0, 0)

        Exit Sub

Form_Load_Err:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Proposes a new code as the highest existing code plus one. Rows are ordered by code and the
    ''' last one is read, so codes 1, 2 and 7 give 8. An empty table gives 1.
    ''' </summary>
    Private Sub sequencia()

        glbSQL = "Select * FROM ManardResponsavel order by cdResponsavel"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CopiaSomenteLeitura, glbPlataforma, snpWork)) = 0 Then
            If snpWork.EOF = False Then
                snpWork.MoveLast(0)
                mskCdResponsavel.Text = snpWork("cdResponsavel").Value + 1
            Else
                mskCdResponsavel.Text = "1"
            End If
            snpWork.Close()
        End If

    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored here, so a failure while closing the recordset cannot stop the form
        ' from unloading.
        On Error Resume Next
        If snpEmpresa IsNot Nothing Then
            snpEmpresa.Close()
        End If

        Screen6.MousePointer = 0

    End Sub

    ''' <summary>
    ''' A value of 1 sets the CNPJ mask; any other value sets the CPF mask. MostraDados calls this
    ''' before writing each number, so the text is laid out by the matching mask.
    ''' </summary>
    Private Sub formataInscricao(tipo As Short)

        If tipo = 1 Then
            msknrInscricaoCNPJ.ThousandDelimiter = False
            msknrInscricaoCNPJ.Mask = "000.000.000/0000-00"
        Else
            msknrInscricaoCPF.ThousandDelimiter = False
            msknrInscricaoCPF.Mask = "000.000.000-00"
        End If

    End Sub

    Private Sub HabilitaBotoes()

        ' The Grava and Exclui buttons follow the user's rights. The code field is locked so that
        ' the key of the record being shown cannot change before saving or deleting.
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

        mskCdResponsavel.Enabled = False

        glbSQL = "Select * from manardContabilista"
        glbSQL = glbSQL & " where cdContabilista =" & Val(mskCdResponsavel.Text)
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CopiaSomenteLeitura, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF = False Then
                glbSnapShot.Close()
            Else
                glbSnapShot.Close()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Resets the form to its empty state and unlocks the code field, so a new code can be typed or
    ''' looked up.
    ''' </summary>
    Private Sub Limpa_form()
        On Error GoTo finaliza

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        mskCdResponsavel.Enabled = True

        'text fields
        txtnmResponsavel.Text = ""
        mskCdResponsavel.Text = ""
        msknrInscricaoCNPJ.Text = ""
        msknrInscricaoCPF.Text = ""
        txtEmail.Text = ""
        txtNrTelefone.Text = ""
        txtNrFoneFax.Text = ""
        mskDtDe.Text = ""
        mskDtAte.Text = ""
        mskcdCargo.Text = ""
        lblNmCargo.Caption = ""

        Exit Sub
finaliza:
        supTrataErro(Err, Nothing)

    End Sub


    Private Sub MostraDados()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Loads the row whose code matches Val of the code field, and fills the controls from it.
        ' A missing row shows a message and returns focus to the code field.
        glbSQL = "Select * from manardResponsavel"
        glbSQL = glbSQL & " where cdResponsavel =" & Val(mskCdResponsavel.Text)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CopiaSomenteLeitura, glbPlataforma, snpResponsavel)) = 0 Then
            If Not snpResponsavel.EOF Then

                txtnmResponsavel.Text = snpResponsavel("nmResponsavel").Value

                Call formataInscricao(1)
                ' The stored numbers are padded with leading zeros to 14 digits for CNPJ and 11
                ' for CPF before the mask applies. For example, 12345678 becomes six zeros
                ' followed by those eight digits.
                msknrInscricaoCNPJ.Text = Format6(snpResponsavel("nrInscricaoCNPJ").Value, "00000000000000", 0, 0)

                Call formataInscricao(2)
                msknrInscricaoCPF.Text = Format6((snpResponsavel("nrInscricaoCPF").Value), "00000000000", 0, 0)

                ' The description lookup uses the raw cdCargo value. A null cargo is then shown as
                ' "0" in the code field.
                lblNmCargo.Caption = BuscaDescricao("Cargo", snpResponsavel("cdCargo").Value, "cdCargo", "dsCargo", "")
                If IsNull(snpResponsavel("cdCargo").Value) Then
                    mskcdCargo.Text = "0"
                Else
                    mskcdCargo.Text = snpResponsavel("cdCargo").Value
                End If

                ' A null phone or fax is shown as "0", the same value Grava writes for an empty
                ' phone.
                If IsNull(snpResponsavel("NrFone").Value) Then
                    txtNrTelefone.Text = "0"
                Else
                    txtNrTelefone.Text = CStr(snpResponsavel("NrFone").Value)
                End If

                If IsNull(snpResponsavel("NrFoneFax").Value) Then
                    txtNrFoneFax.Text = "0"
                Else
                    txtNrFoneFax.Text = CStr(snpResponsavel("NrFoneFax").Value)
                End If

                If IsNullOrSpace(snpResponsavel("Email").Value) Then
                    txtEmail.Text = ""
                Else
                    txtEmail.Text = CStr(snpResponsavel("Email").Value)
                End If

                ' A date is copied only when the stored value is a date. A null leaves the field
                ' as it was, which is empty after a clear.
                If IsDate6(snpResponsavel("dtInicioPrestServico").Value) Then
                    mskDtDe.Text = snpResponsavel("dtInicioPrestServico").Value
                End If

                If IsDate6(snpResponsavel("dtFimPrestServico").Value) Then
                    mskDtAte.Text = snpResponsavel("dtFimPrestServico").Value
                End If
            Else
                supSMsgBox("Código Contabilista Inválido.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskCdResponsavel)
            End If
            snpResponsavel.Close()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
    End Sub

    Private Sub mskcdBairro_KeyDown(ByVal KeyCode As Short, ByVal Shift As Short)

        On Error GoTo TrataErro

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


    Private Sub mskCdResponsavel_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdResponsavel.KeyDown

        On Error GoTo TrataErro

        If KeyCode = WinConst.vbKeyF4 Then

        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


    Private Sub mskCdResponsavel_Leave() Handles mskCdResponsavel.Leave

        On Error GoTo TrataErro

        ' Moving focus to any navigation button skips the lookup, so a click on those buttons does
        ' not first trigger the validation messages or the load.
        If Me.ActiveControl6 Is cmdProximaResponsavel Then Exit Sub
        If Me.ActiveControl6 Is cmdResponsavelAnterior Then Exit Sub
        If Me.ActiveControl6 Is cmdPrimeiroResponsavel Then Exit Sub
        If Me.ActiveControl6 Is cmdUltimoResponsavel Then Exit Sub

        If supValidaCampo(mskCdResponsavel) = False Then Exit Sub

        If mskCdResponsavel.Text = "" Then
            supSMsgBox("Informe o Código do Responsável.", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskCdResponsavel)
            Exit Sub
        End If

        ' A hit sets LocInclui to 0 and shows the row. A miss sets it to -1, so the next Grava
        ' inserts a new record under this code.
        glbSQL = "Select * from manardResponsavel where cdResponsavel = " & Val(mskCdResponsavel.Text)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CopiaSomenteLeitura, glbPlataforma, snpWork)) = 0 Then
            If snpWork.EOF = False Then
                LocInclui = False
                Call MostraDados()
            Else
                snpWork.Close()
                LocInclui = -1
            End If
            ' Runs for both hits and misses, so the code field is locked in either case. It is
            ' followed by the grouped-company check, which may lock the form again.
            Call HabilitaBotoes()

            Call subBloqueiaEmpresaAgrupada()

        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


    Private Sub txtEmail_Leave() Handles txtEmail.Leave

        On Error GoTo TrataErro

        If supValidaCampo(txtEmail) = False Then Exit Sub

        ' ValidaEmail is treated as valid when it returns an empty string. Any other result is
        ' replaced by one generic message, and focus stays in the field.
        glbRetorno = ValidaEmail(Trim(txtEmail.Text))

        If glbRetorno = "" Then
            glbRetorno = ""
        Else
            glbRetorno = "E-mail inválido."
        End If

        If glbRetorno <> "" Then
            supSMsgBox(glbRetorno, MsgBoxStyle.Exclamation)
            supVoltaCampo(txtEmail)
            Exit Sub
        End If
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub txtnmResponsavel_Leave() Handles txtnmResponsavel.Leave

        On Error GoTo TrataErro

        If supValidaCampo(txtnmResponsavel) = False Then Exit Sub

        If supCampoPreenchido(txtnmResponsavel) = False Then Exit Sub
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub txtNrFoneFax_Enter() Handles txtNrFoneFax.Enter

        On Error GoTo TrataErro

        ' On entering the field the phone mask is removed, so only digits remain to edit.
        txtNrFoneFax.Text = TiraMascaraFone(txtNrFoneFax.Text)
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub txtNrFoneFax_KeyPress(ByRef KeyAscii As Short) Handles txtNrFoneFax.KeyPress

        On Error GoTo TrataErro

        ' Only backspace and the digits 0 to 9 are accepted. Setting KeyAscii to 0 discards any
        ' other key.
        If KeyAscii <> WinConst.vbKeyBack And Not (KeyAscii >= WinConst.vbKey0 And KeyAscii <= WinConst.vbKey9) Then
            KeyAscii = 0
            Exit Sub
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub txtNrFoneFax_Leave() Handles txtNrFoneFax.Leave

        On Error GoTo TrataErro

        If supValidaCampo(txtNrFoneFax) = False Then Exit Sub

        ' An emptied field becomes "0", which matches what MostraDados shows for a null fax.
        If txtNrFoneFax.Text = "" Then
            txtNrFoneFax.Text = "0"
        End If
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub txtNrTelefone_KeyPress(ByRef KeyAscii As Short) Handles txtNrTelefone.KeyPress

        On Error GoTo TrataErro

        ' Same digit-only filter as the fax field.
        If KeyAscii <> WinConst.vbKeyBack And Not (KeyAscii >= WinConst.vbKey0 And KeyAscii <= WinConst.vbKey9) Then
            KeyAscii = 0
            Exit Sub
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


    Private Sub txtNrTelefone_Leave() Handles txtNrTelefone.Leave

        On Error GoTo TrataErro

        If supValidaCampo(txtNrTelefone) = False Then Exit Sub

        ' An emptied phone becomes "0", the same as the fax field.
        If txtNrTelefone.Text = "" Then
            txtNrTelefone.Text = "0"
        End If
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' The check runs only when the current company's MANAD_EmpresaAgrupada table is empty. It then
    ''' opens each company listed in RolEmpresas and looks for a row naming glbCdEmpresa as
    ''' cdEmpresaAgrupada. Each match locks the fields, disables saving and deleting, and shows the
    ''' message.
    ''' </summary>
    Private Sub subBloqueiaEmpresaAgrupada()

        glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CopiaSomenteLeitura, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF Then

                glbSQL = "Select * from RolEmpresas "

                Dim snpEmp As DAORecordset

                ' RolEmpresas is read from the main database (glbDatabase), and each company's
                ' table from the company database opened by AbreDatabaseEmpresa.
                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CopiaSomenteLeitura, glbPlataforma, snpEmp)) = 0 Then
                    While Not snpEmp.EOF
                        Call AbreDatabaseEmpresa(snpEmp("cdEmpresa").Value)

                        glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada WHERE cdEmpresaAgrupada = " & glbCdEmpresa

                        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CopiaSomenteLeitura, glbPlataforma, snpWork)) = 0 Then

                            If snpWork.EOF = False Then
                                Call subBloqueiaCampos(False)

                                sbbButtonBar.ButtonEnabled("Grava") = False
                                sbbButtonBar.ButtonEnabled("Exclui") = False

                                supSMsgBox("As informações de Responsável devem ser alteradas ou incluidas pela empresa Agrupadora.", MsgBoxStyle.Exclamation)
                            End If
                        Else
                            Exit Sub
                        End If
                        snpEmp.MoveNext()
                    End While
                    ' After the loop the database for glbCdEmpresa is reopened, so later queries
                    ' on this form run against the current company again.
                    Call AbreDatabaseEmpresa(glbCdEmpresa)
                    snpEmp.Close()

                End If

            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' The argument is copied straight into Enabled, so True unlocks the data fields and False
    ''' locks them. The code field is not affected.
    ''' </summary>
    Private Sub subBloqueiaCampos(parBloqueia As Boolean)

        txtnmResponsavel.Enabled = parBloqueia
        mskcdCargo.Enabled = parBloqueia
        mskDtDe.Enabled = parBloqueia
        mskDtAte.Enabled = parBloqueia
        msknrInscricaoCNPJ.Enabled = parBloqueia
        msknrInscricaoCPF.Enabled = parBloqueia
        txtNrTelefone.Enabled = parBloqueia
        txtNrFoneFax.Enabled = parBloqueia
        txtEmail.Enabled = parBloqueia

    End Sub


End Class
