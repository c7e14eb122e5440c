' Maintains the SequenciaImportacao table. Each row is keyed by the first day of a competence
' month, a calculation type, a sqHabilitacao value and a sequence number, and it carries a
' description, a verba code and a cdCritica index. The user picks the month, the type and the
' sqHabilitacao, and the code proposes the next free number; leaving the number field loads the
' matching row and unlocks saving and deleting. Save inserts or updates that row, while delete
' removes it together with the MovimentoVariavel rows sharing its number and the calculation data
' tied to them. The methods share state through globals such as glbSQL, glbSnapShot, snpWork and
' glbItemSelect, so a result held in one of them must be read before another query reuses that
' variable.
Option Explicit On
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

''' <summary>
''' Controller for the sequence form, built on SUControlador; the public handlers below are named
''' after these WithEvents control fields and the event each one reacts to.
''' </summary>
Public Class clrSequenciaImportacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds the competence as month/year; every query prefixes "01/" so the month is stored and
    ''' matched as its first day.
    ''' </summary>
    Public WithEvents mskDataCompetencia As SUControls.ISUMask
    Public WithEvents msknrSequencia As SUControls.ISUMask
    ''' <summary>
    ''' Its items start with a two-character code that Mid(Text, 1, 2) extracts as sqHabilitacao;
    ''' ListIndex -1 means nothing is selected yet, which cboSqCalculo_Enter uses as the signal to
    ''' load the list.
    ''' </summary>
    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    ''' <summary>
    ''' Items are "NN-description" as built in Form_Load, so Mid(Text, 1, 2) yields the two-digit
    ''' tpCalculo used in every SQL filter.
    ''' </summary>
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents cmdPrimeiraSequencia As SUControls.ISUCommandButton
    Public WithEvents cmdUltimaSequencia As SUControls.ISUCommandButton
    Public WithEvents cmdProximaSequencia As SUControls.ISUCommandButton
    Public WithEvents cmdSequenciaAnterior As SUControls.ISUCommandButton
    Public WithEvents txtdsSequencia As SUControls.ISUMask
    Public WithEvents mskCdVerba As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Its ListIndex, 0 to 3 as filled in Form_Load, is written directly as cdCritica and restored
    ''' from it, so the item order must stay fixed.
    ''' </summary>
    Public WithEvents cboCritica As SUControls.ISUComboBox
    Public WithEvents Label2 As SUControls.ISULabel
    Public WithEvents Label4 As SUControls.ISULabel

    ''' <summary>
    ''' The form is handed to SUControlador, which exposes it as MyBase.Form for the handlers below.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Proposes a number for a new row: the highest nrSequencia of the month plus one. The MAX is
    ''' taken over the whole month, ignoring tpCalculo and sqHabilitacao, so numbers are unique
    ''' across all types within a month. Example: a highest of 41 gives 42, an empty month gives 1,
    ''' and a highest of 9999 would give 10000, so the free-number scan is used instead.
    ''' </summary>
    Private Sub ProximaSequencia()
        'Rotina que procura o nro da Última Sequencia e soma +1 para criar uma nova Inserção

        glbSQL = "SELECT MAX(nrSequencia) as UltimaSequencia FROM SequenciaImportacao where dtImportacao = #" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        ' On a failed query the pointer is reset and the number field keeps its previous value.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapShot, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' MAX returns Null when the month has no rows, which leads to the branch that proposes
        ' "1".
        If Not IsNull(glbSnapShot("UltimaSequencia").Value) Then
            'Existe uma Sequencia, então trabalha-se com a Última Sequencia achada +1
            If glbSnapShot("UltimaSequencia").Value + 1 > 9999 Then
                ProcuraCodigoLivre()
            Else
                msknrSequencia.Text = glbSnapShot("UltimaSequencia").Value + 1
            End If
        Else
            'Não existe nenhuma sequencia ... partirá da Primeira Sequencia
            msknrSequencia.Text = "1"
        End If


        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Finds the lowest number from 1 to 9999 not used in the month, running one COUNT query per
    ''' candidate and stopping at the first zero count. Example: with 1, 2 and 4 in use, 3 is found
    ''' after three queries. If every number is taken, msknrSequencia is left unchanged.
    ''' </summary>
    Private Sub ProcuraCodigoLivre()
        '04/01/2005 - Rotina que verifica se o codigo está disponível.

        For x = 1 To 9999

            ' Like ProximaSequencia, the count is filtered only by month, not by type or
            ' sqHabilitacao.
            glbSQL = "SELECT Count(nrSequencia) as Contador FROM SequenciaImportacao where nrSequencia = " & Val(x) & " and dtImportacao = #" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
            ' A failed query ends the scan with the field as it was.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapShot, glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not IsNull(glbSnapShot("Contador").Value) Then
                'Se Encontrar, já pode ADICIONAR, por que este código está disponível
                If glbSnapShot("Contador").Value = 0 Then
                    msknrSequencia.Text = x
                    Exit Sub
                ElseIf x = 999 AndAlso glbSnapShot("Contador").Value = 0 Then
                    msknrSequencia.Text = x
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Loads the sqHabilitacao list on first entry, while nothing is selected, using the two-digit
    ''' type code and the month's first day; an existing selection is kept. Errors are shown as a
    ''' translated message instead of going through supTrataErro.
    ''' </summary>
    Public Sub cboSqCalculo_Enter()

        Try

            If cboSqCalculo.ListIndex = -1 Then

                cboSqCalculoCarregarTabela(cboSqCalculo, Mid(cboTpCalculo.Text, 1, 2), "01/" & mskDataCompetencia.FormattedText)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Once a valid sqHabilitacao is chosen the key is complete, so the navigation buttons and the
    ''' number field are enabled (sbbButtonBar_Limpa disables them again) and a new number is
    ''' proposed.
    ''' </summary>
    Public Sub cboSqCalculo_Leave()

        Try

            If supValidaCampo(cboSqCalculo) = False Then
                Exit Sub
            End If

            cmdPrimeiraSequencia.Enabled = True
            cmdUltimaSequencia.Enabled = True
            cmdProximaSequencia.Enabled = True
            cmdSequenciaAnterior.Enabled = True
            msknrSequencia.Enabled = True

            supVoltaCampo(msknrSequencia)
            ProximaSequencia()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A change of type makes the current sqHabilitacao list invalid, so the list is reloaded for
    ''' the new type and month and its first entry is selected so that a value is always present.
    ''' </summary>
    Public Sub cboTpCalculo_Leave()

        Try

            If supValidaCampo(cboTpCalculo) = False Then Exit Sub

            cboSqCalculoCarregarTabela(cboSqCalculo, Mid(cboTpCalculo.Text, 1, 2), "01/" & mskDataCompetencia.FormattedText)
            cboSqCalculo.ListIndex = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the calendar form to pick the competence. Data passes both ways through
    ''' glbdtCalendario: it is seeded with the first day of the current month and read back after
    ''' the calendar closes. An invalid current value clears the field instead of opening the
    ''' calendar.
    ''' </summary>
    Public Sub mskDataCompetencia_ButtonClick()
        Try

            If Not ValidaData(mskDataCompetencia) Then
                mskDataCompetencia.Clear()
                Exit Sub
            End If

            glbdtCalendario = "01/" & mskDataCompetencia.FormattedText

            If supAmbienteDesktop() = True Then

                ' The calendar position is computed from the form and mask positions plus fixed
                ' offsets, and only on desktop.
                glbTopCalendario = CObj(MyBase.Form).Top + CObj(mskDataCompetencia).Top + 1610
                glbLeftCalendario = CObj(MyBase.Form).Left + CObj(mskDataCompetencia).Left + 10

            End If

            ' Show with 1 opens the form modally, so the next line runs only after the calendar
            ' closes.
            GPForms.frmCalendario.Show(1, Nothing)
            ' If glbdtCalendario does not hold a date afterwards, the field keeps its value.
            If IsDate6(glbdtCalendario) Then
                mskDataCompetencia.Text = Format6(glbdtCalendario, "mm/yyyy", 0, 0)
            End If
            supVoltaCampo(mskDataCompetencia)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the generic lookup grid on SequenciaImportacao for the current month, type and
    ''' sqHabilitacao. supConsultaTabela is driven by the glb* variables set here and returns the
    ''' choice in glbItemSelect. Apart from the title, it matches msknrSequencia_ButtonClick.
    ''' </summary>
    Private Sub cmdConsultaSequencia_Click()

        Try

            If supCampoPreenchido(cboSqCalculo) = False Then
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Platform 1 identifies the database by its name; other platforms use the ODBC connect
            ' string, and the value that does not apply is blanked.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Controle de Importação do Movimento"
            glbNomeTabela = "SequenciaImportacao"
            ' Bracketed field names, widths and headers are parallel lists, so column n of
            ' glbCampo uses width n and header n.
            glbCampo = "[nrSequencia] [dsSequencia]"
            glbTamanhoColunas = "10 35"
            glbNomeColunas = "[Sequência] [Descrição]"
            ' The lookup hands back the nrSequencia of the chosen row.
            glbRetorno = "NrSequencia"


            glbSQL = "SELECT * FROM SequenciaImportacao "
            glbSQL = glbSQL & " where dtImportacao =" & "#" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo =" & Mid(cboTpCalculo.Text, 1, 2)
            glbSQL = glbSQL & " and sqHabilitacao =" & Mid(cboSqCalculo.Text, 1, 2)

            supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means nothing was chosen; the number field is still enabled
            ' and focused.
            If glbItemSelect <> "" Then

                msknrSequencia.Text = glbItemSelect

                ' Old description and verba are cleared; the chosen row is loaded when focus
                ' leaves the number field, through msknrSequencia_Leave and ReabreArquivo.
                txtdsSequencia.Clear()
                mskCdVerba.Clear()
                msknrSequencia.Enabled = True

                supVoltaCampo(msknrSequencia)

            Else

                msknrSequencia.Enabled = True
                supVoltaCampo(msknrSequencia)

            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Lets the user pick a verba from the "Verba" lookup and shows its description. An empty
    ''' description from Procuraverba means the code was not found. glbParametro is a shared global:
    ''' it is set to a string here and reset to False by mskCdVerba_Leave.
    ''' </summary>
    Public Sub mskCdVerba_ButtonClick()
        Try

            ' Lets pending events run before the lookup opens.
            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbParametro = "Descrição"
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then

                mskCdVerba.Text = glbItemSelect
                mskCdVerba.Description = Procuraverba(mskCdVerba.Text, "")

                If mskCdVerba.Description = "" Then

                    supVoltaCampo(mskCdVerba)
                    Exit Sub

                Else

                    supVoltaCampo(mskCdVerba)

                End If
            Else

                supVoltaCampo(mskCdVerba)

            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Button on the number field. It runs the same lookup as cmdConsultaSequencia_Click, titled
    ''' for the sequence field, and it needs a sqHabilitacao because that value is part of the
    ''' filter.
    ''' </summary>
    Public Sub msknrSequencia_ButtonClick()

        Try

            If supCampoPreenchido(cboSqCalculo) = False Then
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Sequência da Importação"
            glbNomeTabela = "SequenciaImportacao"
            glbCampo = "[nrSequencia] [dsSequencia]"
            glbTamanhoColunas = "10 35"
            glbNomeColunas = "[Sequência] [Descrição]"
            glbRetorno = "NrSequencia"


            glbSQL = "SELECT * FROM SequenciaImportacao "
            glbSQL = glbSQL & " where dtImportacao =" & "#" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo =" & Mid(cboTpCalculo.Text, 1, 2)
            glbSQL = glbSQL & " and sqHabilitacao =" & Mid(cboSqCalculo.Text, 1, 2)

            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then

                msknrSequencia.Text = glbItemSelect

                txtdsSequencia.Clear()
                mskCdVerba.Clear()
                msknrSequencia.Enabled = True

                supVoltaCampo(msknrSequencia)

            Else

                msknrSequencia.Enabled = True
                supVoltaCampo(msknrSequencia)

            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the current sequence row and everything imported under it. That covers its
    ''' MovimentoVariavel rows, matched by sqIntegracao = nrSequencia, and, for the payroll's
    ''' current month, each employee's calculation, frequency movement and filter result. The
    ''' deletions run between supBeginTrans and supCommitTrans. The method first asks for
    ''' confirmation and refuses when the month's payroll calculation is closed.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        'excluir o registro da tabela Crítica do Movimento SequenciaImportacao

        Dim blnFechado As Boolean
        Dim strOpenStatus As String

        If supFMsgBox("Confirma a exclusão do Movimento " & Chr(13) & "e Ficha Financeira do Mês ", vbYesNo + vbQuestion, 0) = vbNo Then
            Exit Sub
        End If

        ' This check runs before the error handler and the transaction start, so a closed month
        ' stops with only a message.
        blnFechado = VerificaCalculoFechadoData(0, mskDataCompetencia.FormattedText, 0, 9)
        If blnFechado = True Then
            supSMsgBox("Cálculo da folha está fechado nesta competência!", vbExclamation)
            Exit Sub
        End If

        ' From here on, errors go to Trata_Erro, where supVerificaErro chooses between retrying
        ' the failing line, leaving, or clearing the form.
        On Error GoTo Trata_Erro


        Screen6.MousePointer = MousePointerConstants.vbHourglass

        'Chama a funçao que verifica se o usuario tem permissao de Exclusão
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
            Exit Sub
        End If

        supBeginTrans()

        glbSQL = "Delete * from SequenciaImportacao where dtImportacao = #" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & Mid(cboTpCalculo.Text, 1, 2)

        ' An empty sqHabilitacao is treated as 1, and the same default is used in both
        ' MovimentoVariavel queries, so all three statements target the same key.
        If Trim(Mid(cboSqCalculo.Text, 1, 2)) = "" Then
            glbSQL = glbSQL & " and sqHabilitacao = " & "1"
        Else
            glbSQL = glbSQL & " and sqHabilitacao = " & Mid(cboSqCalculo.Text, 1, 2)
        End If
        glbSQL = glbSQL & " and nrSequencia = " & Val(msknrSequencia.Text)


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsDynaset, glbPlataforma) Then Exit Sub

        '**************** Excluir todos os Movimento
        glbSQL = "Select MovimentoVariavel.*, cdPessoa from MovimentoVariavel,Funcionario "
        glbSQL = glbSQL & " where dtCompetencia = #" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & Mid(cboTpCalculo.Text, 1, 2)
        glbSQL = glbSQL & " and sqHabilitacao =" & IIf(Trim(Mid(cboSqCalculo.Text, 1, 2)) = "", "1", Mid(cboSqCalculo.Text, 1, 2))
        glbSQL = glbSQL & " and sqIntegracao =" & Val(msknrSequencia.Text)
        glbSQL = glbSQL & " and Funcionario.cdMatricula = MovimentoVariavel.cdMatricula"
        glbSQL = glbSQL & " and Funcionario.sqContrato = MovimentoVariavel.sqContrato"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapShot, glbPlataforma, snpWork) Then Exit Sub

        Do While Not snpWork.EOF

            ' Calculation, frequency and frequency filter results are undone only when the month
            ' being deleted equals the payroll reference month glbDtRef; for other months only the
            ' MovimentoVariavel filter results are removed.
            If Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) = Format6(glbDtRef, "mm/dd/yyyy", 0, 0) Then
                ' Here the date is passed in dd/mm/yyyy order and the sqHabilitacao through Val of
                ' the combo text, which reads the leading digits, e.g. "01-..." gives 1.
                DeletaCalculoMatricula(snpWork("cdPessoa").Value, snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, Format6(("01/" & mskDataCompetencia.FormattedText), "dd/mm/yyyy", 0, 0), Mid(cboTpCalculo.Text, 1, 2), Val(cboSqCalculo.Text), False, False, False, 0, True, 0)

                AtualizaMovimentoFrequencia(snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, snpWork("cdVerba").Value, Format6(("01/" & mskDataCompetencia.FormattedText), "dd/mm/yyyy", 0, 0), snpWork("inRetificacao").Value, snpWork("vlMovimento").Value, True, False, Mid(cboTpCalculo.Text, 1, 2))

                DeletaFiltroResultado(CInt(snpWork("cdMatricula").Value), CShort(snpWork("Sqcontrato").Value), "MovimentoFrequencia", 0)
            End If

            DeletaFiltroResultado(CInt(snpWork("cdMatricula").Value), CShort(snpWork("Sqcontrato").Value), "MovimentoVariavel", 0)

            snpWork.MoveNext()
        Loop
        snpWork.Close()

        ' The movements are deleted last, after the per-row cleanup has read them.
        glbSQL = "Delete * from MovimentoVariavel"
        glbSQL = glbSQL & " where dtCompetencia = #" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & Mid(cboTpCalculo.Text, 1, 2)
        glbSQL = glbSQL & " and sqHabilitacao =" & IIf(Trim(Mid(cboSqCalculo.Text, 1, 2)) = "", "1", Mid(cboSqCalculo.Text, 1, 2))
        glbSQL = glbSQL & " and sqIntegracao =" & Val(msknrSequencia.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsDynaset, glbPlataforma) Then Exit Sub

        ' The menu caption is swapped only around the log call and restored afterwards, so the
        ' entry is logged while the menu reads "Sequencia de Importação".
        strOpenStatus = sbbButtonBar.Menu.Caption
        sbbButtonBar.Menu.Caption = "Sequencia de Importação"

        supLogAtualizacao(sbbButtonBar.Menu,
            "EXC Sequência Importacao-tpCalculo:" & cboTpCalculo.Text &
            " ;sqHabilitacao:" & cboSqCalculo.Text &
            " ;Data:" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0))

        sbbButtonBar.Menu.Caption = strOpenStatus

        ' Commit comes before the form is cleared; sbbButtonBar_Limpa then restores the defaults.
        supCommitTrans() : supLimpaForm(MyBase.Form)
        sbbButtonBar_Limpa()


        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:

        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' csmResume retries the failing statement and csmExit leaves; any other answer clears the
        ' form.
        Select Case supVerificaErro(Err)
            Case csmResume
                Resume
            Case csmExit
                Exit Sub
            Case Else
                supLimpaForm(MyBase.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Saves the current row. It validates the month, the competence limit and the required fields,
    ''' looks up the four-part key, and inserts or updates inside a transaction. Afterwards it logs,
    ''' clears the detail fields and proposes the next number, so the next row can be typed
    ''' directly.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim strOpenStatus As String

        If mskDataCompetencia.Text <> "" Then
            ' The month is accepted only if "01/" plus its text forms a valid date.
            If Not IsDate6(Format6(("01/" & mskDataCompetencia.FormattedText), "dd/mm/yyyy", 0, 0)) Then
                supSMsgBox("Data inválida " & mskDataCompetencia.Text, vbExclamation)
                supVoltaCampo(mskDataCompetencia)
                Exit Sub
            End If
        Else
            supSMsgBox("Informe a Data de Competência", vbExclamation)
            supVoltaCampo(mskDataCompetencia)
            Exit Sub
        End If


        ' Only types other than code "10" are limited to months not after the payroll month
        ' glbDtRef.
        If Mid(cboTpCalculo.Text, 1, 2) <> "10" Then
            ' Both dates become yyyy/mm/dd strings, whose text order equals date order because
            ' year, month and day appear zero-padded and most significant first; a month after the
            ' payroll month of the same year therefore compares greater and is rejected.
            If Format6(Format6(("01/" & mskDataCompetencia.FormattedText), "dd/mm/yyyy", 0, 0), "yyyy/mm/dd", 0, 0) > Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                supSMsgBox("Data de Competência não pode ser maior do que a Data da Folha (" & Format6(glbDtRef, "mm/yyyy", 0, 0) & ")", vbExclamation)
                Exit Sub
            End If
        End If


        If Trim(cboTpCalculo.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
            supVoltaCampo(cboTpCalculo)
            Exit Sub
        End If

        If Trim(cboSqCalculo.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
            supVoltaCampo(cboSqCalculo)
            Exit Sub
        End If

        If Trim(txtdsSequencia.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
            supVoltaCampo(txtdsSequencia)
            Exit Sub
        End If

        If supCampoPreenchido(msknrSequencia) = False Then
            Exit Sub
        End If

        On Error GoTo Trata_Erro

        'Chama a funçao que verifica se o usuario tem permissao de Grava
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Exit Sub
        End If

        supBeginTrans()

        glbSQL = "Select * from SequenciaImportacao where dtImportacao = #" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & Mid(cboTpCalculo.Text, 1, 2)
        glbSQL = glbSQL & " and sqHabilitacao =" & Mid(cboSqCalculo.Text, 1, 2)
        glbSQL = glbSQL & " and nrSequencia =" & Val(msknrSequencia.Text)

        ' The key lookup decides the statement: EOF means no such row exists yet and it is
        ' inserted.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapShot, glbPlataforma, snpWork) Then Exit Sub

        If snpWork.EOF = True Then

            glbSQL = "INSERT INTO SequenciaImportacao "
            ' In the insert, dsSequencia has single quotes doubled for the SQL literal, an empty
            ' verba becomes 0 through Val, and cdCritica is the critica list index.
            glbSQL = glbSQL & "(dtImportacao, tpCalculo, sqHabilitacao, nrSequencia, dsSequencia, cdVerba, cdCritica) VALUES ("
            glbSQL = glbSQL & "#" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#, "
            glbSQL = glbSQL & Mid(cboTpCalculo.Text, 1, 2) & ", "
            glbSQL = glbSQL & Mid(cboSqCalculo.Text, 1, 2) & ", "
            glbSQL = glbSQL & Val(msknrSequencia.Text) & ", "
            glbSQL = glbSQL & "'" & Replace(txtdsSequencia.Text, "'", "''") & "', "
            glbSQL = glbSQL & Val(mskCdVerba.Text) & ", "
            glbSQL = glbSQL & cboCritica.ListIndex
            glbSQL = glbSQL & ")"
        Else
            ' Key columns appear only in the WHERE clause, so an update changes only description,
            ' verba and critica.
            glbSQL = "UPDATE SequenciaImportacao SET "
            glbSQL = glbSQL & " dsSequencia ='" & Replace(txtdsSequencia.Text, "'", "''") & "', "
            glbSQL = glbSQL & " cdVerba =" & Val(mskCdVerba.Text) & ", "
            glbSQL = glbSQL & " cdCritica =" & cboCritica.ListIndex
            glbSQL = glbSQL & " WHERE dtImportacao = #" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND nrSequencia = " & Val(msknrSequencia.Text)
            glbSQL = glbSQL & " AND tpCalculo = " & Mid(cboTpCalculo.Text, 1, 2)
            glbSQL = glbSQL & " AND sqHabilitacao = " & Mid(cboSqCalculo.Text, 1, 2)

        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsDynaset, glbPlataforma) Then Exit Sub

        snpWork.Close()
        supCommitTrans()

        strOpenStatus = sbbButtonBar.Menu.Caption
        sbbButtonBar.Menu.Caption = "Sequencia de Importação"

        ' The log text starts with "INC" for both insert and update.
        supLogAtualizacao(sbbButtonBar.Menu,
            "INC Sequência Importacao-tpCalculo:" & cboTpCalculo.Text &
            " ;sqHabilitacao:" & cboSqCalculo.Text &
            " ;Data:" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0))

        sbbButtonBar.Menu.Caption = strOpenStatus


        msknrSequencia.Clear()
        txtdsSequencia.Clear()
        mskCdVerba.Clear()

        ' Clearing first lets ProximaSequencia fill the number, now counting the row just saved;
        ' after saving 42 as the month's highest, 43 is proposed.
        ProximaSequencia()
        cboCritica.ListIndex = 0
        supVoltaCampo(txtdsSequencia)

        Exit Sub

Trata_Erro:

        Select Case supVerificaErro(Err)
            Case csmResume
                Resume
            Case csmExit
                Exit Sub
            Case Else
                supLimpaForm(MyBase.Form)
        End Select

        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns the form to its start state. Fields are cleared, the type list goes back to index 7,
    ''' critica to its first item and the competence to the payroll month. The navigation buttons
    ''' stay disabled until a sqHabilitacao is chosen again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Limpa_Form()
            cboTpCalculo.ListIndex = 7
            cboCritica.ListIndex = 0
            mskDataCompetencia.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            supVoltaCampo(mskDataCompetencia)
            cmdPrimeiraSequencia.Enabled = False
            cmdUltimaSequencia.Enabled = False
            cmdProximaSequencia.Enabled = False
            cmdSequenciaAnterior.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the lowest-numbered row for the current month, type and sqHabilitacao. The WHERE
    ''' clause fixes the first three ORDER BY columns, so rows come in nrSequencia order and the
    ''' first one is the lowest. The competence is locked and focus moves to the number field.
    ''' </summary>
    Public Sub cmdPrimeiraSequencia_Click()

        On Error GoTo Trata_Erro

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbSQL = "Select * from SequenciaImportacao "
        glbSQL = glbSQL & " where dtImportacao =" & "#" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & Mid(cboTpCalculo.Text, 1, 2)
        ' An empty sqHabilitacao is queried as 1.
        glbSQL = glbSQL & " and sqHabilitacao =" & IIf(cboSqCalculo.Text = "", 1, cboSqCalculo.Text)
        glbSQL = glbSQL & " Order By dtImportacao,tpCalculo,sqHabilitacao,nrSequencia"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapShot, glbPlataforma, snpWork) Then
            supVoltaCampo(txtdsSequencia)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' No rows means no sequence exists yet for this key.
        If snpWork.EOF Then
            supSMsgBox("Tabela Vazia", vbExclamation)
            supVoltaCampo(txtdsSequencia)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        msknrSequencia.Text = snpWork("nrSequencia").Value
        txtdsSequencia.Text = snpWork("dsSequencia").Value
        mskCdVerba.Text = snpWork("cdVerba").Value
        mskCdVerba.Description = Procuraverba(snpWork("cdVerba").Value, "")

        mskDataCompetencia.Enabled = False

        ' cdCritica is used directly as the list index, matching how sbbButtonBar_Grava stores it.
        cboCritica.ListIndex = snpWork("cdCritica").Value

        snpWork.Close()

        msknrSequencia.Enabled = True
        supVoltaCampo(msknrSequencia)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Shows the nearest row with a higher number. Example: with 3, 7 and 12 stored and 7 shown,
    ''' nrSequencia &gt; 7 in ascending order returns 12 first. When no higher row exists nothing
    ''' changes and no message appears.
    ''' </summary>
    Public Sub cmdProximaSequencia_Click()

        On Error GoTo Trata_Erro

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbSQL = "Select * from SequenciaImportacao "
        glbSQL = glbSQL & " where dtImportacao =" & "#" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & Mid(cboTpCalculo.Text, 1, 2)
        glbSQL = glbSQL & " and sqHabilitacao =" & IIf(cboSqCalculo.Text = "", 1, cboSqCalculo.Text)
        glbSQL = glbSQL & " and nrSequencia > " & Val(msknrSequencia.Text)
        glbSQL = glbSQL & " Order By dtImportacao,tpCalculo,sqHabilitacao,nrSequencia "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapShot, glbPlataforma, snpWork) Then
            supVoltaCampo(txtdsSequencia)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWork.EOF Then
            supVoltaCampo(txtdsSequencia)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWork.EOF Then
            snpWork.MoveLast(0)
        End If

        msknrSequencia.Text = snpWork("nrSequencia").Value
        txtdsSequencia.Text = snpWork("dsSequencia").Value
        mskCdVerba.Text = snpWork("cdVerba").Value
        mskCdVerba.Description = Procuraverba(snpWork("cdVerba").Value, "")

        mskDataCompetencia.Enabled = False

        cboCritica.ListIndex = snpWork("cdCritica").Value

        snpWork.Close()

        msknrSequencia.Enabled = True
        supVoltaCampo(msknrSequencia)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Mirror of cmdProximaSequencia_Click: nrSequencia below the current one in descending order
    ''' puts the nearest lower number first, so in the same example 7 leads to 3.
    ''' </summary>
    Public Sub cmdSequenciaAnterior_Click()

        On Error GoTo Trata_Erro

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbSQL = "Select * from SequenciaImportacao "
        glbSQL = glbSQL & " where dtImportacao =" & "#" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & Mid(cboTpCalculo.Text, 1, 2)
        glbSQL = glbSQL & " and sqHabilitacao =" & IIf(cboSqCalculo.Text = "", 1, cboSqCalculo.Text)
        glbSQL = glbSQL & " and nrSequencia < " & Val(msknrSequencia.Text)
        ' DESC applies only to nrSequencia; the other ORDER BY columns are fixed by the WHERE
        ' clause.
        glbSQL = glbSQL & " Order By dtImportacao,tpCalculo,sqHabilitacao,nrSequencia DESC"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapShot, glbPlataforma, snpWork) Then
            supVoltaCampo(txtdsSequencia)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWork.EOF Then
            supVoltaCampo(txtdsSequencia)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWork.BOF Then
            snpWork.MoveFirst()
        End If

        msknrSequencia.Text = snpWork("nrSequencia").Value
        msknrSequencia.Text = snpWork("nrSequencia").Value
        txtdsSequencia.Text = snpWork("dsSequencia").Value
        mskCdVerba.Text = snpWork("cdVerba").Value
        mskCdVerba.Description = Procuraverba(snpWork("cdVerba").Value, "")

        mskDataCompetencia.Enabled = False

        cboCritica.ListIndex = snpWork("cdCritica").Value

        snpWork.Close()

        msknrSequencia.Enabled = True
        supVoltaCampo(msknrSequencia)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the highest-numbered row, which the descending order puts first; a key with no rows
    ''' shows "Tabela Vazia".
    ''' </summary>
    Public Sub cmdUltimaSequencia_Click()

        On Error GoTo Trata_Erro

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbSQL = "Select * from SequenciaImportacao "
        glbSQL = glbSQL & " where dtImportacao =" & "#" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & Mid(cboTpCalculo.Text, 1, 2)
        glbSQL = glbSQL & " and sqHabilitacao =" & IIf(cboSqCalculo.Text = "", 1, cboSqCalculo.Text)
        glbSQL = glbSQL & " Order By dtImportacao,tpCalculo,sqHabilitacao,nrSequencia Desc"


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapShot, glbPlataforma, snpWork) Then
            supVoltaCampo(txtdsSequencia)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWork.EOF Then
            supSMsgBox("Tabela Vazia", vbExclamation)
            supVoltaCampo(txtdsSequencia)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        msknrSequencia.Text = snpWork("nrSequencia").Value
        msknrSequencia.Text = snpWork("nrSequencia").Value
        txtdsSequencia.Text = snpWork("dsSequencia").Value
        mskCdVerba.Text = snpWork("cdVerba").Value
        mskCdVerba.Description = Procuraverba(snpWork("cdVerba").Value, "")

        mskDataCompetencia.Enabled = False

        cboCritica.ListIndex = snpWork("cdCritica").Value

        snpWork.Close()

        msknrSequencia.Enabled = True
        supVoltaCampo(msknrSequencia)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Prepares the form. It fills the type list from TipoCalculo, fills the critica list and
    ''' selects defaults. It also sets the competence to the payroll month and loads the calendar
    ''' verba array that mskCdVerba_Leave checks against.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(MyBase.Form)

            Limpa_Form()

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbSQL = "Select * from TipoCalculo"
            ' TipoCalculo is read from glbDatabase, not from the company database that the other
            ' queries use.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tsSnapShot, glbPlataforma) Then
                Exit Sub
            End If

            Do While Not glbSnapShot.EOF
                ' Codes are zero-padded to two digits, e.g. 8 becomes "08-...", which is the part
                ' Mid(Text, 1, 2) extracts everywhere else.
                cboTpCalculo.AddItem(Format6(glbSnapShot("cdTipoCalculo").Value, "00", 0, 0) & "-" & glbSnapShot("dsTipoCalculo").Value, -1)
                glbSnapShot.MoveNext()
            Loop


            cboTpCalculo.ListIndex = 7


            ' The order of these four items defines the stored cdCritica values 0 to 3.
            cboCritica.AddItem("Nenhuma", -1)
            cboCritica.AddItem("Banrisul", -1)
            cboCritica.AddItem("Banco do Brasil", -1)
            cboCritica.AddItem("Caixa Econômica Federal", -1)

            cboCritica.ListIndex = 0

            glbSnapShot.Close()

            mskDataCompetencia.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)

            ' ProcuraArrayCalendario later tests typed verbas against the array loaded here.
            CarregaLocArrayInstalacaoCalendario(" not in(1,3,7)")

            Screen6.MousePointer = MousePointerConstants.vbDefault
            supVoltaCampo(mskDataCompetencia)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next makes the drop best-effort: any failure, such as the temporary table
    ''' not existing, is ignored and the form still closes.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        'Apaga Temp Tabela Lock via SQL
        If InStr(MyBase.Form.Text, "(Consulta)") = 0 Then
            glbSQL = "Drop table #tmplockSegurancaVerba"
            glbDatabaseEmpresaODBC.Execute(glbSQL, dbSQLPassThrough)
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Clears every field through LimpaFormNovo and re-enables the labels that ReabreArquivo
    ''' disables. It also disables Grava and Exclui, which ReabreArquivo enables again once a key
    ''' has been looked up.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            LimpaFormNovo(MyBase.Form)

            Label2.Enabled = True
            Label4.Enabled = True
            mskCdVerba.Description = ""

            'Desabilita os botões da barra de botões
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Validates a typed verba. An empty or zero code clears the description and is allowed. Any
    ''' other code must not appear in the calendar array, must be below 1000, equal to 2100, or from
    ''' 4000 to 5999, and must exist, shown by a non-empty description from Procuraverba.
    ''' </summary>
    Public Sub mskCdVerba_Leave()

        Try

            glbParametro = False

            If supValidaCampo(mskCdVerba) = False Then
                If mskCdVerba.Text = "" Then
                    mskCdVerba.Description = ""
                End If
                Exit Sub
            End If

            If Val(mskCdVerba.Text) = 0 Then
                mskCdVerba.Description = ""
                Exit Sub
            End If

            If ProcuraArrayCalendario(mskCdVerba.Text) <> 0 Then
                supSMsgBox("Verba não permitida está na Instalação do Calendário!", vbExclamation)
                supVoltaCampo(mskCdVerba)
                Exit Sub
            End If

            'Verifica se a verba é maior que 999 menor que 4000 e diferente de 2100.
            If glbParametro = False And (Val(mskCdVerba.Text) > 999 And mskCdVerba.Text <> "2100" And Val(mskCdVerba.Text) < 4000 Or Val(mskCdVerba.Text) >= 6000) Then
                supSMsgBox("Verba deve ser Menor que 1000, ou estar entre 4000 e 5999.", vbExclamation)
                supVoltaCampo(mskCdVerba)
                Exit Sub
            End If

            If mskCdVerba.Text <> "" And Val(mskCdVerba.Text) <> 0 Then

                mskCdVerba.Description = Procuraverba(mskCdVerba.Text, "")

                If mskCdVerba.Description = "" Then
                    supSMsgBox("Verba não Cadastrada", vbExclamation)
                    supVoltaCampo(mskCdVerba)

                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Requires a non-empty competence that forms a valid date once "01/" is prefixed; a ValidaData
    ''' failure clears the field instead of returning focus to it.
    ''' </summary>
    Public Sub mskDataCompetencia_Leave()
        Try

            If supValidaCampo(mskDataCompetencia) = False Then
                Exit Sub
            End If

            If Not ValidaData(mskDataCompetencia) Then
                mskDataCompetencia.Clear()
                Exit Sub
            End If

            If mskDataCompetencia.Text <> "" Then
                If Not IsDate6(Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0)) Then
                    supSMsgBox("Data de Competência inválida " & mskDataCompetencia.Text, vbExclamation)
                    supVoltaCampo(mskDataCompetencia)
                    Exit Sub
                End If
            Else
                supSMsgBox("Informe a Data de Competência", vbExclamation)
                supVoltaCampo(mskDataCompetencia)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Leaving the number field loads the row for the full key through ReabreArquivo, unless focus
    ''' is going to one of the four navigation buttons, which fill the fields themselves.
    ''' </summary>
    Public Sub msknrSequencia_Leave()
        Try

            'Evita que os cmd consulta sejam verificados
            If MyBase.Form.ActiveControl6 Is cmdProximaSequencia Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is cmdSequenciaAnterior Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is cmdUltimaSequencia Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is cmdPrimeiraSequencia Then
                Exit Sub
            End If

            If supValidaCampo(msknrSequencia) = False Then
                Exit Sub
            End If

            ' Both sqHabilitacao and a number are required, because both are part of the key.
            If supCampoPreenchido(cboSqCalculo) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(msknrSequencia) = False Then
                Exit Sub
            End If

            ReabreArquivo()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Looks up the row for the month, type, sqHabilitacao and number. A found row is shown and
    ''' enables Exclui according to supPermiteExclusao. Whether the row is found or not, Grava is
    ''' enabled according to supPermiteGravacao, and the key controls are disabled so the key stays
    ''' fixed while the row is edited.
    ''' </summary>
    Private Sub ReabreArquivo()

        mskDataCompetencia.Enabled = False

        glbSQL = "Select * from SequenciaImportacao where dtImportacao = #" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & Mid(cboTpCalculo.Text, 1, 2)
        glbSQL = glbSQL & " and sqHabilitacao =" & IIf(cboSqCalculo.Text = "", 1, Mid(cboSqCalculo.Text, 1, 2))
        glbSQL = glbSQL & " and nrSequencia =" & Val(msknrSequencia.Text)

        ' With a Boolean result, Not True is False, which equals 0, so the block runs only when
        ' the query succeeded.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapShot, glbPlataforma, snpWork)) = 0 Then

            If Not snpWork.EOF Then
                msknrSequencia.Text = snpWork("nrSequencia").Value
                txtdsSequencia.Text = snpWork("dsSequencia").Value
                mskCdVerba.Text = snpWork("cdVerba").Value
                mskCdVerba.Description = Procuraverba(snpWork("cdVerba").Value, "")

                mskDataCompetencia.Enabled = False

                ' Deletion is offered only for a row that already exists.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)
                cboCritica.ListIndex = snpWork("cdCritica").Value

            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)

            mskDataCompetencia.Enabled = False
            cboTpCalculo.Enabled = False
            Label2.Enabled = False
            cboSqCalculo.Enabled = False
            Label4.Enabled = False
            cboCritica.Enabled = True
            msknrSequencia.Enabled = False


            snpWork.Close()

        End If

    End Sub


    ''' <summary>
    ''' Returns the next sqHabilitacao for tpCalculo 8 in the month as text: the highest existing
    ''' value plus one, or "1" when none exists or the query fails. Example: a highest value of 2
    ''' gives "3".
    ''' </summary>
    Private Function SequenciaAdiantamento() As String

        SequenciaAdiantamento = "1"

        glbSQL = "SELECT * from HabilitacaoCalculo where dtCompetencia = #" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "# and tpCalculo = 8 and inSituacao <> ' ' order by sqHabilitacao Desc"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.tsSnapShot, glbPlataforma, snpWork) Then Exit Function
        '****não existe Habilitação de cálculo, então não existe Habilitação 9
        '****Então irá começar pela 1

        If Not snpWork.EOF Then
            SequenciaAdiantamento = snpWork("sqHabilitacao").Value + 1
        End If

        snpWork.Close()

    End Function


    ''' <summary>
    ''' Works like SequenciaAdiantamento for tpCalculo 10, counting only rows whose inSituacao is
    ''' not Null.
    ''' </summary>
    Private Function SequenciaComplementar() As String

        SequenciaComplementar = "1"

        glbSQL = "SELECT * from HabilitacaoCalculo where dtCompetencia = #" & Format6(("01/" & mskDataCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "# and tpCalculo = 10 and inSituacao not is Null order by sqHabilitacao Desc"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.tsSnapShot, glbPlataforma, snpWork) Then Exit Function

        If Not snpWork.EOF Then
            SequenciaComplementar = snpWork("sqHabilitacao").Value + 1
        End If

        snpWork.Close()

    End Function

    ''' <summary>
    ''' Validation is skipped when focus moves to the button bar, so toolbar actions such as Limpa
    ''' are not blocked by an empty description; sbbButtonBar_Grava checks the description again
    ''' before saving.
    ''' </summary>
    Public Sub txtdsSequencia_Leave()
        Try

            If MyBase.Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If supValidaCampo(txtdsSequencia) = False Then
                Exit Sub
            End If

            supCampoPreenchido(txtdsSequencia)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
