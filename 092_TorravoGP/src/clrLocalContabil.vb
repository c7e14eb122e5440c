' Maintains the LocalContabil (accounting location) table behind a maintenance form. The
' controller reads, inserts, updates and deletes rows by code, and steps through them in code
' order. It also prints a listing of each accounting location with its linked work locations and
' employee counts, and bulk-links Local and Lotacao rows to accounting codes. The handlers share
' the LocInIncluir flag: Leitura sets it when a typed code is not found, navigation and a found
' read clear it, and sbbButtonBar_Grava uses it to choose INSERT or UPDATE. Lookups pass their
' query to supConsultaTabela through the glb* globals. Writes in Grava, Exclui and the copy
' routine run between supBeginTrans and supCommitTrans, with a rollback on failure.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports SUForms
Imports SULibrary.modSUFORMS
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports GPLIB
Imports CDLLIB
Imports GeralFUNCIONARIO
Imports GeralCONTABIL


''' <summary>
''' Controller for the accounting-location form. The form is handed to SUControlador in New, and the
''' handlers pass it as Form to the sup* permission and clearing helpers.
''' </summary>
Public Class clrLocalContabil
    Inherits SUControlador

    ''' <summary>
    ''' Recordset of the listing query, opened and closed within sbbButtonBar_Imprime.
    ''' </summary>
    Private SnpRelatorio As DAORecordset
    ''' <summary>
    ''' Insert/update switch. Nonzero (Leitura stores True, which is -1) means the code on screen is
    ''' not in LocalContabil yet, so Grava inserts. 0 means a stored row is loaded, so Grava
    ''' updates.
    ''' </summary>
    Dim LocInIncluir As Short
    ''' <summary>
    ''' Controls bound to this controller: mskcdLocal holds the accounting code, txtnmLocal the
    ''' description saved in dsLocalContabil, and ocxDescricaoEstendida the text saved in
    ''' dsLocalContEstendido.
    ''' </summary>
    Public Property CmdBotaoConsultaEspecifica() As SUControls.ISUCommandButton
    Public Property mskcdLocal() As SUControls.ISUMask
    Public Property txtnmLocal() As SUControls.ISUMask
    Public Property ocxDescricaoEstendida() As SUControls.ISUMask
    Public Property sbbButtonBar() As SUControls.ISUButtonBar
    Public Property cmdLocalAnterior() As SUControls.ISUCommandButton
    Public Property cmdPrimeiroLocal() As SUControls.ISUCommandButton
    Public Property cmdProximoLocal() As SUControls.ISUCommandButton
    Public Property cmdUltimoLocal() As SUControls.ISUCommandButton

    'Rotina que verifica se um código está em uso:
    'retorno > 0 quando não estiver em uso
    'retorno = 0 se o código não estiver disponível (estiver dentro do limite)
    'retorno = -1 se o código estiver disponível, mas acima do limite
    'retorno = -2 erro na rotina
    Private Function disponibilidadeCodigo(ByVal cdAnalisar As Integer, ByVal limite As Integer) As Integer
        Dim snpAnalise As DAORecordset
        Dim achouCodigo As Boolean
        Dim indice As Integer = 0

        'Aloca o retorno para possibilitar o cancelamendo do processo apertando ESC:
        disponibilidadeCodigo = cdAnalisar

        achouCodigo = False
        ' Probes consecutive codes starting at cdAnalisar. Example with limite 3 and codes 5 and 6
        ' taken: 5 is taken, so 6 with indice 1; 6 is taken, so 7 with indice 2; 7 is free, so 7
        ' is returned. If 7 were also taken, indice would reach 3 and the result would be -1. With
        ' limite 0 or less the counter never equals limite, so the search runs until a free code.
        While Not achouCodigo
            If Not supCreateRecordset("SELECT cdLocalContabil FROM LocalContabil WHERE cdLocalContabil = " & cdAnalisar, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpAnalise) Then
                ' On a failed query the function returns the code it received, as assigned before
                ' the loop.
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If

            If snpAnalise.EOF Then
                achouCodigo = True
            Else
                achouCodigo = False
                cdAnalisar = cdAnalisar + 1
                indice = indice + 1
                ' indice counts taken codes, so limite is the number of codes probed before giving
                ' up.
                If indice = limite Then
                    achouCodigo = True
                    cdAnalisar = -1
                End If
            End If
        End While

        snpAnalise.Close()

        'Aloca o retorno da função:
        disponibilidadeCodigo = cdAnalisar

    End Function
    Private Function verificaTamanhoCodigo(ByVal cdAnalisar As Integer, ByVal tamanho As Short) As Boolean

        ' True when the length of the code's text, as measured by Len6, does not exceed tamanho.
        If Len6(CStr(cdAnalisar)) <= tamanho Then
            verificaTamanhoCodigo = True
        Else
            verificaTamanhoCodigo = False
        End If
    End Function
    ''' <summary>
    ''' Lookup over active work locations (cdLocalDestino = 0) that are linked to an accounting
    ''' code. The chosen row returns its cdLocalContabil into mskcdLocal, so picking a work location
    ''' loads the accounting location it points to.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try

            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' supConsultaTabela reads the glb* globals set below. Platform 1 is addressed by
            ' database name and any other by the ODBC connect string; the other value is blanked.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Locais Ativos com Local Contábil"
            glbNomeTabela = "Local"
            ' The field, header and width lists each have three entries in the same order.
            ' glbRetorno names the column whose value is read back from glbItemSelect.
            glbCampo = "@[cdLocal] [dsLocal] [cdLocalContabil]"
            glbNomeColunas = "[Código Local] [Descrição] [Local Contábil]"
            glbTamanhoColunas = "7 40 7"
            glbRetorno = "cdLocalContabil"

            glbSQL = "Select distinct Local.cdLocal, Local.dsLocal, Local.cdLocalContabil from LocalContabil, Local"
            glbSQL = glbSQL & " where LocalContabil.cdLocalContabil = Local.cdLocalContabil"
            glbSQL = glbSQL & " and cdLocalDestino = 0"

            ' A code already typed narrows the list to work locations using that accounting code.
            ' Val gives 0 for empty or non-numeric text, and 0 leaves the filter out.
            If Val(mskcdLocal.Text) > 0 Then
                glbSQL = glbSQL & " and Local.cdLocalContabil = " & Val(mskcdLocal.Text)
            End If

            glbSQL = glbSQL & " order by Local.dsLocal"
            supConsultaTabela("", Nothing)
            ' If nothing was chosen and the code field is still editable, focus returns to it and
            ' the handler stops. When a record is loaded the field is disabled, so execution falls
            ' through and rereads the code on screen.
            If glbItemSelect <> "" Then
                mskcdLocal.Text = glbItemSelect
            Else
                If mskcdLocal.Enabled = True Then
                    supVoltaCampo(mskcdLocal)
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            If mskcdLocal.Text = "" Then
                supVoltaCampo(mskcdLocal)
            Else
                ' Leitura loads the row or, when the code is new, flags an insert; focus then goes
                ' to the description.
                Leitura()
                supVoltaCampo(txtnmLocal)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub ocxDescricaoEstendida_Enter()
        Try

            ' Prefills the extended description with the short one only when it is empty, so
            ' existing extended text is never overwritten.
            If ocxDescricaoEstendida.Text = "" Then
                ocxDescricaoEstendida.Text = txtnmLocal.Text
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub ocxDescricaoEstendida_Leave()
        Try

            If supValidaCampo(ocxDescricaoEstendida) = False Then Exit Sub
            If supCampoPreenchido(ocxDescricaoEstendida) = False Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Routes extra button-bar events by name: only "Copia" is handled and any other name is
    ''' ignored. Errors here are shown as a translated message box instead of going through
    ''' supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Copia"
                    Call cmdCopia_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub
    ''' <summary>
    ''' Lookup over the LocalContabil table itself. Unlike the specific lookup, an empty selection
    ''' always returns focus to the code field and stops, even when a record is loaded.
    ''' </summary>
    Public Sub mskcdLocal_ButtonClick()
        Try

            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Local Contábil"
            glbNomeTabela = "LocalContabil"
            glbCampo = "@[cdLocalContabil] [dsLocalContabil]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 40"
            glbRetorno = "cdLocalContabil"

            glbSQL = "Select cdLocalContabil, dsLocalContabil from LocalContabil"
            glbSQL = glbSQL & " order by dsLocalContabil"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdLocal.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdLocal)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdLocal.Text = "" Then
                supVoltaCampo(mskcdLocal)
            Else
                Leitura()
                supVoltaCampo(txtnmLocal)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Bulk linking in two modes, chosen by the organogram prompt. With 0, and only if no Local or
    ''' Lotacao row is linked yet, it empties LocalContabil, inserts one row per cdLocal/dsLocal
    ''' read with the same code, and points Local and Lotacao at those codes. With a positive
    ''' organogram code, it copies the cdLocalContabil of that organogram's Lotacao rows onto the
    ''' matching Local rows. Both modes refresh the organogram break, commit and clear the form.
    ''' </summary>
    Private Sub cmdCopia_Click()
        Dim snpTabela As DAORecordset
        Dim vlOrg As String
        Dim vlOrgSeguro As String = "0"
        ' Set to -1 only when the user confirms the full copy; it gates the step that defaults
        ' Lotacao codes to their cdLocal.
        Dim vlSemOrganogramaTravado As Short

        'Testa a cópia:
        Do

            ' Asks again until the reply is usable. An empty reply (cancel) leaves the routine, 0
            ' selects the full copy, and a positive number must exist in Organograma. Non-numeric
            ' or non-positive replies other than 0 show the prompt again, with the last reply as
            ' default.
            vlOrgSeguro = InputBox6("Informe o Organograma para Vinculação do Local Contábil ao Local de Trabalho" & vbCr & "(0=Todos)", "", vlOrgSeguro, -1, -1)
            If vlOrgSeguro = "" Then Exit Sub

            If vlOrgSeguro = "0" Then Exit Do

            ' Testar se é Numérica
            If IsNumeric6(vlOrgSeguro) Then
                If Val(vlOrgSeguro) > 0 Then
                    vlOrg = "Select * from Organograma"
                    vlOrg = vlOrg & " where cdOrganograma =" & vlOrgSeguro
                    If Not supCreateRecordset(vlOrg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpTabela) Then Exit Sub
                    If snpTabela.EOF = False Then
                        snpTabela.Close()
                        Exit Do
                    Else
                        supSMsgBox("Organograma inválido.", vbExclamation)
                        snpTabela.Close()
                    End If
                End If
            End If
        Loop

        DoEvents6()

        ' From here on, runtime errors jump to fim, where supVerificaErro lets the user retry the
        ' failing statement or abandon.
        On Error GoTo fim

        If vlOrgSeguro = "0" Then

            ' The full copy replaces LocalContabil, so it is refused while any work location or
            ' lotação already references an accounting code.
            vlOrg = "Select * from Local"
            vlOrg = vlOrg & " where cdLocalContabil > 0"
            If Not supCreateRecordset(vlOrg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpTabela) Then Exit Sub
            If snpTabela.EOF = False Then
                supSMsgBox("Existe Local Contábil vinculado ao Local de Trabalho.", vbExclamation)
                snpTabela.Close()
                Exit Sub
            End If
            snpTabela.Close()

            vlOrg = "Select * from Lotacao"
            vlOrg = vlOrg & " where cdLocalContabil > 0"
            If Not supCreateRecordset(vlOrg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpTabela) Then Exit Sub
            If snpTabela.EOF = False Then
                supSMsgBox("Existe Local Contábil vinculado a Lotação.", vbExclamation)
                snpTabela.Close()
                Exit Sub
            End If
            snpTabela.Close()

            glbParametro = "Confirma a cópia da Tabela de Local de Trabalho para Local Contábil?, "
            glbParametro = glbParametro & " o sistema efetua uma cópia dos Locais de Trabalho ATIVOS para Local Contábil, "
            glbParametro = glbParametro & " e neste processo vincula cada código Local de Trabalho ATIVO a um Local Contábil com mesmo código."

            ' Declining the full copy goes to sair, which still clears the form; declining the
            ' organogram mode exits without clearing.
            If supFMsgBox(glbParametro, vbYesNo + vbQuestion, 0) = vbYes Then
                vlOrg = "Select * from Local"
                vlOrg = vlOrg & " where cdLocalDestino = 0"
                If Not supCreateRecordset(vlOrg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpTabela) Then Exit Sub
                vlSemOrganogramaTravado = -1
            Else
                GoTo sair
            End If
        Else
            glbParametro = "Confirma a Vinculação do Local Contábil ao Local de Trabalho"
            glbParametro = glbParametro & " considerando o Local Contábil informado " & vbCr & " na Lotação do Organograma = " & vlOrgSeguro & "."
            If supFMsgBox(glbParametro, vbYesNo + vbQuestion, 0) = vbYes Then
            Else
                Exit Sub
            End If
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        supBeginTrans()

        If vlOrgSeguro <> "0" Then
            ' Organogram mode: only Lotacao rows of that organogram with both a work location and
            ' an accounting code are used, each distinct pair once.
            vlOrg = "Select distinct cdLocal, cdLocalContabil from Lotacao"
            vlOrg = vlOrg & " where cdOrganograma =" & vlOrgSeguro
            vlOrg = vlOrg & " and cdLocal > 0"
            vlOrg = vlOrg & " and cdLocalContabil > 0"
            If Not supCreateRecordset(vlOrg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpTabela) Then Exit Sub
            While Not snpTabela.EOF
                vlOrg = "Update Local set cdLocalContabil =" & snpTabela("cdLocalContabil").Value
                vlOrg = vlOrg & " where cdLocal =" & snpTabela("cdlocal").Value
                If Not supCreateRecordset(vlOrg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaAcao, glbPlataforma, snpTabela) Then Exit Sub
                snpTabela.MoveNext()
            End While

            snpTabela.Close()
        Else

            'Limpa a tabela de LocalContabil:
            vlOrg = "Delete * from LocalContabil"
            If Not supCreateRecordset(vlOrg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaAcao, glbPlataforma, snpTabela) Then GoTo fim
            While Not snpTabela.EOF

                'Copia a tabela de Local para LocalContabil:
                vlOrg = "Insert into LocalContabil (cdLocalContabil,dsLocalContabil) values ("
                ' A non-numeric cdLocal can't become an accounting code, so the whole copy is
                ' rolled back and the routine leaves through sair.
                If IsNumeric6(snpTabela("cdlocal").Value) = False Then
                    supSMsgBox("Tabela de Origem não é Numérica, cópia não pode ser efetuada!", vbExclamation)
                    supRollback()
                    GoTo sair
                End If
                vlOrg = vlOrg & Val(snpTabela("cdlocal").Value) & ","
                ' Descriptions are written as double-quoted SQL literals, with embedded quotes
                ' doubled by supDuplicaAspas; Grava uses the same quoting.
                vlOrg = vlOrg & Chr(34) & supDuplicaAspas(snpTabela("dsLocal").Value) & Chr(34)
                vlOrg = vlOrg & ")"
                If Not supCreateRecordset(vlOrg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaAcao, glbPlataforma, snpTabela) Then GoTo fim

                'Realiza a ligação entre Local e LocalContabil:
                vlOrg = "Update Local"
                ' The work location points at the accounting row just inserted with its own code;
                ' for example, Local 12 gets cdLocalContabil 12.
                vlOrg = vlOrg & " Set cdLocalContabil =" & snpTabela("cdlocal").Value
                vlOrg = vlOrg & " where cdLocal =" & snpTabela("cdlocal").Value
                If Not supCreateRecordset(vlOrg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaAcao, glbPlataforma, snpTabela) Then GoTo fim

                snpTabela.MoveNext()
            End While

            ' Lotacao rows whose accounting code no longer exists after the rebuild are reset to
            ' 0, using a correlated subquery against LocalContabil.
            vlOrg = "update Lotacao set cdLocalContabil = 0 "
            vlOrg = vlOrg & " where cdLocalContabil not in "
            vlOrg = vlOrg & "(Select LocalContabil.cdLocalContabil from LocalContabil"
            vlOrg = vlOrg & " where LocalContabil.cdLocalContabil = Lotacao.cdLocalContabil)"
            If Not supCreateRecordset(vlOrg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaAcao, glbPlataforma, snpTabela) Then GoTo fim

            ' Every Lotacao left at 0 then takes its own cdLocal as its accounting code, matching
            ' the one-to-one copy made above.
            If vlSemOrganogramaTravado Then
                vlOrg = "update Lotacao set cdLocalContabil = cdLocal "
                vlOrg = vlOrg & " where cdLocalContabil =0 "
                If Not supCreateRecordset(vlOrg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaAcao, glbPlataforma, snpTabela) Then GoTo fim
            End If
            snpTabela.Close()
        End If

        ' Runs before the success message and supCommitTrans, in both modes.
        AtualizaOrganogramaQuebra("LocalContabil")

        supSMsgBox("Cópia realizada com sucesso.", vbInformation)
        supCommitTrans()
' Common exit for success, a declined full copy and a rolled-back non-numeric source: restores the
' pointer and clears the form.
sair:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supLimpaForm(Form)
        Exit Sub

fim:
        ' Resume reruns the statement that raised the error. For 2 the form is cleared and the
        ' pointer restored. Other results fall out of the Select and end the routine as it stands.
        Select Case supVerificaErro(Err)
            Case 1
                ' Clicou em Retry
                Resume
            Case 2
                ' Clicou em Ignore ou Cancel
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
    ''' <summary>
    ''' Deletes the loaded accounting location only when nothing references it in Local, Lotacao or
    ''' any Variavel&lt;n&gt; table, where n comes from each TipoIntegracao row. A reference shows
    ''' which table holds it and blocks the delete. Otherwise the user confirms, authorization is
    ''' checked, and the delete, log, break refresh and filter cleanup run in one transaction before
    ''' the form is cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim snpTabela As DAORecordset

        ' Checked before the Try, so the Finally below does not run when this exits.
        If supPermiteExclusao(Form, False, True) = False Then
            Exit Sub
        End If
        Try

            ' An empty description is treated as no record loaded, and focus goes back to it.
            If Trim(txtnmLocal.Text) = "" Then
                supVoltaCampo(txtnmLocal)
                Exit Sub
            End If
            glbErro = 0
            ' CInt on the mask text raises an error for non-numeric text, which the outer Catch
            ' reports.
            If Not supCreateRecordset("SELECT cdLocalContabil from Local where cdLocalContabil = " & CInt(mskcdLocal.Text), _
                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpTabela) Then
                Exit Sub
            End If
            If snpTabela.EOF = False Then
                glbErro = -1
                supSMsgBox("Local Contábil Cadastrado no Local!", vbExclamation)
                snpTabela.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            snpTabela.Close()

            If Not supCreateRecordset("SELECT cdLocalContabil from Lotacao where cdLocalContabil = " & CInt(mskcdLocal.Text), _
                                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpTabela) Then
                Exit Sub
            End If
            If Not snpTabela.EOF Then
                glbErro = -1
                supSMsgBox("Local Contábil Cadastrado na Lotação!", vbExclamation)
                snpTabela.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            snpTabela.Close()

            If Not supCreateRecordset("Select * from TipoIntegracao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            ' Each integration type is checked in a table named by appending the numeric
            ' cdTipoIntegracao, so type 3 is checked in Variavel3. The first hit sets glbErro to
            ' -1 and stops the scan.
            While Not snpWork.EOF
                If Not supCreateRecordset("Select * from Variavel" & Val(snpWork("cdTipoIntegracao").Value) & " where cdLocalContabil =" & Val(mskcdLocal.Text), _
                                         0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpTabela) Then
                    snpWork.Close()
                    Exit Sub
                End If
                If Not snpTabela.EOF Then
                    glbErro = -1
                    snpWork.Close()

                    snpTabela.Close()

                    supSMsgBox("Local Contábil Cadastrado em Contas Contábeis!", vbExclamation)
                    Exit While
                End If
                snpTabela.Close()

                snpWork.MoveNext()
            End While
            snpWork.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' The Local and Lotacao checks already exited on their own, so a -1 here comes from
            ' the Variavel scan.
            If glbErro Then Exit Sub
            If supConfirmaExclusao() = False Then Exit Sub

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If
            ' Every platform takes the same path. The inner Catch rolls back and rethrows, so the
            ' outer Catch still reports the error through supTrataErro.
            Select Case glbPlataforma
                Case Else
                    Try
                        supBeginTrans()
                        If Not supCreateRecordset("DELETE * FROM LocalContabil WHERE cdLocalContabil = " & CInt(mskcdLocal.Text), _
                                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaAcao, glbPlataforma, snpTabela) Then
                            supRollback()
                            Exit Sub
                        End If
                        ' The log entry marks the operation as EXC, with the code taken from the
                        ' screen.
                        supLogAtualizacao(sbbButtonBar.Menu, "EXC LocalContabil-cdLocalContabil:" & mskcdLocal.Text)

                        'atualiza a quebra de interface:
                        AtualizaOrganogramaQuebra("LocalContabil")
                        ' Same call and arguments as in Grava, made before the commit.
                        DeletaFiltroResultadoCod(0, 0, 4)
                        supCommitTrans()
                    Catch ex As Exception
                        supRollback()
                        Throw
                    End Try
            End Select
            sbbButtonBar_Limpa()
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not snpTabela Is Nothing Then
                snpTabela.Close()
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Saves the screen into LocalContabil. The description is required and the extended
    ''' description must pass supCampoPreenchido. LocInIncluir picks INSERT (code and both
    ''' descriptions) or UPDATE (both descriptions, keyed by code). The write, log, break refresh
    ''' and filter cleanup share one transaction, and the form is cleared afterwards.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim snpTabela As DAORecordset
        Dim vlLinha As String
        Dim vlInIncluir As Short

        If supPermiteGravacao(Form, False, True) = False Then
            Exit Sub
        End If

        Try

            If Trim(txtnmLocal.Text) = "" Then
                supSMsgBox("Informe o Nome do LocalContabil.", vbExclamation)
                supVoltaCampo(txtnmLocal)
                Exit Sub
            End If

            If supCampoPreenchido(ocxDescricaoEstendida) = False Then
                Exit Sub
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If
            Select Case glbPlataforma
                Case Else
                    Try
                        supBeginTrans()
                        If LocInIncluir Then
                            ' vlInIncluir is 0 for an insert and -1 for an update; here it only
                            ' chooses INC or ALT in the log line.
                            vlInIncluir = 0
                            vlLinha = "INSERT INTO LocalContabil (cdLocalContabil, dsLocalContabil,dsLocalContEstendido) VALUES ("
                            ' CInt raises an error on non-numeric text; the inner Catch rolls back
                            ' and rethrows it.
                            vlLinha = vlLinha & CInt(mskcdLocal.Text) & ", "
                            vlLinha = vlLinha & Chr(34) & supDuplicaAspas(txtnmLocal.Text) & Chr(34) & ","
                            vlLinha = vlLinha & Chr(34) & supDuplicaAspas(ocxDescricaoEstendida.Text) & Chr(34)
                            vlLinha = vlLinha & ")"
                        Else
                            vlInIncluir = -1
                            vlLinha = "UPDATE LocalContabil SET "
                            vlLinha = vlLinha & "dsLocalContabil = " & Chr(34) & supDuplicaAspas(txtnmLocal.Text) & Chr(34)
                            vlLinha = vlLinha & ",dsLocalContEstendido = " & Chr(34) & supDuplicaAspas(ocxDescricaoEstendida.Text) & Chr(34)
                            vlLinha = vlLinha & " WHERE cdLocalContabil = " & CInt(mskcdLocal.Text)
                        End If

                        ' A false return rolls back and leaves without clearing the form, so the
                        ' user's input stays on screen.
                        If Not supCreateRecordset(vlLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaAcao, glbPlataforma, snpTabela) Then
                            supRollback()
                            Exit Sub
                        End If

                        supLogAtualizacao(sbbButtonBar.Menu, If(vlInIncluir = 0, "INC", "ALT") & " LocalContabil-cdLocalContabil:" & mskcdLocal.Text)

                        'atualiza a quebra de interface:
                        AtualizaOrganogramaQuebra("LocalContabil")

                        'Deleta o Filtro Padrão
                        DeletaFiltroResultadoCod(0, 0, 4)
                        supCommitTrans()
                    Catch ex As Exception
                        supRollback()
                        Throw
                    End Try
            End Select
            sbbButtonBar_Limpa()
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not snpTabela Is Nothing Then
                snpTabela.Close()
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Prints report 60: one line per work location under each accounting location, with its
    ''' employee count, then a grand total. Answering Yes prints only lines whose work location has
    ''' employees. No prints everything, including accounting locations with no work location.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim vlLinha As String = ""
        Dim vlLocal As Double
        Dim vlTodosLocais As Short
        Dim i As Integer

        Try

            ' One 132-character line buffer is reused for the header-less rows and the totals.
            vlLinha = Space(132)

            If supFMsgBox("Imprimir somente local em uso ?", vbYesNo + vbQuestion, 0) = vbYes Then
                ' True stored in a Short becomes -1, so the test below treats 0 as print
                ' everything.
                vlTodosLocais = True
            Else
                vlTodosLocais = False
            End If
            'Cria RecordSet
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The left join yields one row per linked work location, or one row with null Local
            ' columns for an accounting location without any. The correlated count gives each work
            ' location's employee total, which is 0 when no employee matches.
            If Not supCreateRecordset("SELECT LocalContabil.*, cdLocal, dsLocal, " &
                                  "(Select count(cdlocal) from funcionario where funcionario.cdlocal = local.cdlocal) as totalfuncionarios " &
                                  "FROM LocalContabil " &
                                  " left join Local on Local.cdLocalContabil = LocalContabil.cdLocalContabil" &
                                  " ORDER BY LocalContabil.CdLocalContabil ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, SnpRelatorio) Then
                Exit Sub
            End If

            If SnpRelatorio.EOF Then
                supSMsgBox("Não há dados para impressão.", vbExclamation)
                SnpRelatorio.Close()
                Exit Sub
            End If

            supParametrosConfiguracaoRelatorio("C", 0, "LCont@@@.rel", -1, -1, 1)
            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
            'Definir abaixo o Número do Relatório e Título
            If supInicializaRelatorio(60, "<@" & glbNomeEmpresa & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then
                SnpRelatorio.Close()
                Exit Sub
            End If
            'Imprime Campos
            supImprimeLinha(Space(7) & "Código Descrição                       Local de Trabalho Descrição                        Funcionários  ", "")
            While Not SnpRelatorio.EOF
                If glbRelatorioCancelado Then
                    Exit While
                End If
                ' With the filter on, rows with a zero count are skipped, which also drops
                ' accounting locations that have no work location.
                If vlTodosLocais = 0 OrElse SnpRelatorio("totalfuncionarios").Value <> 0 Then
                    ' vlLocal keeps the last printed accounting code, and rows come ordered by
                    ' that code. Consecutive rows of one accounting location print its code and
                    ' description once, then "=>". Example: codes 4, 4, 7 print 4, =>, 7.
                    If vlLocal <> SnpRelatorio("cdLocalContabil").Value Then
                        supMontaLinha(vlLinha, SnpRelatorio("cdLocalContabil").Value, 6, "D", 9)
                        supMontaLinha(vlLinha, SnpRelatorio("DsLocalContabil").Value, 30, "E", 15)
                        vlLocal = SnpRelatorio("cdLocalContabil").Value
                    Else
                        supMontaLinha(vlLinha, "=>", 30, "D", 15)
                    End If
                    supMontaLinha(vlLinha, SnpRelatorio("cdlocal").Value, 5, "D", 59)
                    supMontaLinha(vlLinha, SnpRelatorio("dsLocal").Value, 30, "E", 65)
                    supMontaLinha(vlLinha, SnpRelatorio("totalfuncionarios").Value, 5, "D", 105)
                    ' i adds only the counts actually printed, so the total follows the filter
                    ' chosen.
                    i = i + SnpRelatorio("totalfuncionarios").Value
                    supImprimeLinha(vlLinha, "")
                    ' After a page break the column header is printed again.
                    If glbSaltouPagina Then
                        supImprimeLinha(Space(7) & "Código Descrição                       Local de Trabalho Descrição                        Funcionários  ", "")
                    End If
                End If
                SnpRelatorio.MoveNext()
            End While

            SnpRelatorio.Close()
            ' The totals reuse the buffer: a dash rule under the count column, then the grand
            ' total.
            supMontaLinha(vlLinha, "-----", 5, "D", 105)
            supImprimeLinha(vlLinha, "")
            supMontaLinha(vlLinha, "Total Geral", 30, "E", 65)
            supMontaLinha(vlLinha, i, 5, "D", 105)
            supImprimeLinha(vlLinha, "")
            'Finaliza Relatório
            supFinalizaRelatorio(Nothing)
            supLimpaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Resets the screen for a new entry: disables Grava and Exclui, clears the fields, proposes
    ''' the next free code through sequencia and focuses the code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_Form()
            sequencia()

            supVoltaCampo(mskcdLocal)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moves to the highest code below the one on screen, with the button disabled while the query
    ''' runs. An empty code field counts as 0, so only codes below 0 would be found.
    ''' </summary>
    Public Sub cmdLocalAnterior_Click()
        Dim snpLocal As DAORecordset

        Try
            cmdLocalAnterior.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * FROM LocalContabil " & _
                       "WHERE cdLocalContabil in" & _
                       "(SELECT max(cdLocalContabil) FROM LocalContabil" & " " & _
                            "WHERE cdLocalContabil < " & CInt(Val(mskcdLocal.Text)) & ")", _
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpLocal) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' When no earlier code exists the screen is kept, and focus goes to the code if it is
            ' editable, otherwise to the description.
            If snpLocal.EOF Then
                snpLocal.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdLocalAnterior.Enabled = True
                If mskcdLocal.Enabled = True Then
                    supVoltaCampo(mskcdLocal)
                Else
                    supVoltaCampo(txtnmLocal)
                End If
                Exit Sub
            End If

            ' Loading a row switches to update mode: the buttons follow the user's permissions,
            ' the code field is locked and LocInIncluir is cleared.
            mskcdLocal.Text = snpLocal("cdLocalContabil").Value
            txtnmLocal.Text = snpLocal("DsLocalContabil").Value
            ocxDescricaoEstendida.Text = snpLocal("DsLocalContEstendido").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdLocal.Enabled = False
            supVoltaCampo(txtnmLocal)
            cmdLocalAnterior.Enabled = True
            LocInIncluir = 0

            snpLocal.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the lowest code; an empty table leaves the screen unchanged and returns focus to the
    ''' code field.
    ''' </summary>
    Public Sub cmdPrimeiroLocal_Click()
        Dim snpLocal As DAORecordset

        Try
            cmdPrimeiroLocal.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM LocalContabil" & " " & _
                        "ORDER BY cdLocalContabil", _
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpLocal) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpLocal.EOF Then
                snpLocal.Close()
                supVoltaCampo(mskcdLocal)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdPrimeiroLocal.Enabled = True
                Exit Sub
            End If

            mskcdLocal.Text = snpLocal("cdLocalContabil").Value
            txtnmLocal.Text = snpLocal("DsLocalContabil").Value
            ocxDescricaoEstendida.Text = snpLocal("DsLocalContEstendido").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdLocal.Enabled = False
            supVoltaCampo(txtnmLocal)
            cmdPrimeiroLocal.Enabled = True
            LocInIncluir = 0

            snpLocal.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the smallest code above the one on screen; an empty field counts as 0, so it loads the
    ''' first code above 0.
    ''' </summary>
    Public Sub cmdProximoLocal_Click()
        Dim snpLocal As DAORecordset

        Try
            cmdProximoLocal.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM LocalContabil " & _
                    "WHERE cdLocalContabil > " & CInt(Val(mskcdLocal.Text)) & " " & _
                    "ORDER BY cdLocalContabil ", _
                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpLocal) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpLocal.EOF Then
                snpLocal.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximoLocal.Enabled = True
                If mskcdLocal.Enabled = True Then
                    supVoltaCampo(mskcdLocal)
                Else
                    supVoltaCampo(txtnmLocal)
                End If
                Exit Sub
            End If

            mskcdLocal.Text = snpLocal("cdLocalContabil").Value
            txtnmLocal.Text = snpLocal("DsLocalContabil").Value
            ocxDescricaoEstendida.Text = snpLocal("DsLocalContEstendido").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdLocal.Enabled = False
            supVoltaCampo(txtnmLocal)
            cmdProximoLocal.Enabled = True
            LocInIncluir = 0
            snpLocal.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the highest code, with the same loading steps as the other navigation buttons.
    ''' </summary>
    Public Sub cmdUltimoLocal_Click()
        Dim snpLocal As DAORecordset

        Try
            cmdUltimoLocal.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM LocalContabil " & _
                        "ORDER BY cdLocalContabil DESC", _
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpLocal) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpLocal.EOF Then
                snpLocal.Close()
                supVoltaCampo(mskcdLocal)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimoLocal.Enabled = True
                Exit Sub
            End If

            mskcdLocal.Text = snpLocal("cdLocalContabil").Value
            txtnmLocal.Text = snpLocal("DsLocalContabil").Value
            ocxDescricaoEstendida.Text = snpLocal("DsLocalContEstendido").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdLocal.Enabled = False
            supVoltaCampo(txtnmLocal)
            cmdUltimoLocal.Enabled = True
            LocInIncluir = 0
            snpLocal.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Closes the form when the first Empresa row has organogram 0; an empty Empresa table skips
    ''' this check. Otherwise it clears the screen, proposes a code and resets the stored layout of
    ''' report 60.
    ''' </summary>
    Public Sub Form_Load()
        Dim snpWork As DAORecordset

        Try

            'Verifica se há empresa principal
            If Not supCreateRecordset("select * from Empresa", _
                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            If snpWork.EOF = False Then
                If snpWork("cdOrganograma").Value = 0 Then
                    supSMsgBox("Falta Cadastrar o Organograma Principal", vbExclamation)
                    snpWork.Close()
                    ' Sends Ctrl+F4, the keystroke that closes the active child window.
                    SendKeys("^{F4}", False)
                    Exit Sub
                End If
            End If
            snpWork.Close()
            ajustaPropriedadesPadrao(Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Limpa_Form()
            sequencia()

            'verifica se o relatorio nao esta no formato novo, estando
            'ele e apagado os arquivos relacionados a ele
            If Not supCreateRecordset("select * from ColunasRelatorio" &
                               " Where cdRelatorio = 60", 0, glbDatabase,
                               glbDataBaseODBC, TabelaDinaset, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If Not snpWork.EOF Then
                If Not supCreateRecordset("Delete * from ColunasRelatorio" &
                                   " Where cdRelatorio = 60", 0, glbDatabase,
                                   glbDataBaseODBC, TabelaAcao, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                If Not supCreateRecordset("Update ParametrosRelatorio" &
                                     " set dsCabecalho1 = " & Chr(34) & supDuplicaAspas("Tabela de Local - Ordem Numérica                                                                               Data Ref. <@       @>") & Chr(34) &
                                     ",dsTituloPrincipal = " & Chr(34) & supDuplicaAspas("<@                                         @>                                                                        Pag. " & Chr(14) & "#### ") & Chr(34) &
                                     ",nrColunas = 0" &
                                     " Where cdRelatorio = 60", 0, glbDatabase,
                                     glbDataBaseODBC, TabelaAcao, glbPlataforma, snpWork) Then
                    Exit Sub
                End If
            End If

            snpWork.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Reads the code in mskcdLocal. It first assumes update mode and locks the code field. If no
    ''' row exists, LocInIncluir becomes True (-1) so Grava will insert, and the text already typed
    ''' is kept. A found row fills both descriptions and enables Exclui according to the user's
    ''' permission.
    ''' </summary>
    Private Sub Leitura()
        Dim snpTabela As DAORecordset
        LocInIncluir = 0
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        mskcdLocal.Enabled = False
        ' Val before CInt turns empty or non-numeric text into 0 instead of raising an error.
        If Not supCreateRecordset("SELECT * FROM LocalContabil WHERE cdLocalContabil = " & CInt(Val(mskcdLocal.Text)), _
                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpTabela) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If snpTabela.EOF Then
            LocInIncluir = True
            snpTabela.Close()
            Exit Sub
        End If
        txtnmLocal.Text = snpTabela("DsLocalContabil").Value
        ocxDescricaoEstendida.Text = snpTabela("DsLocalContEstendido").Value
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        snpTabela.Close()
    End Sub

    ''' <summary>
    ''' Clears the three fields and unlocks the code. LocInIncluir is not touched here; Leitura or
    ''' navigation sets it again.
    ''' </summary>
    Private Sub Limpa_Form()
        Try

            mskcdLocal.Text = ""
            txtnmLocal.Text = ""
            ocxDescricaoEstendida.Text = ""
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            'Autoriza a digitação do Código:
            mskcdLocal.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the typed code when focus leaves the field, except when focus moves to a navigation,
    ''' lookup or button-bar control, so clicking one of them is not preceded by a read.
    ''' </summary>
    Public Sub mskcdLocal_Leave()
        Try
            If Form.ActiveControl6 Is cmdProximoLocal Then Exit Sub
            If Form.ActiveControl6 Is cmdLocalAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroLocal Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoLocal Then Exit Sub
            If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
            If Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub

            ' An invalid or empty code stops before Leitura.
            If supValidaCampo(mskcdLocal) = False Then
                Exit Sub
            End If
            If supCampoPreenchido(mskcdLocal) = False Then
                Exit Sub
            End If

            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Proposes the lowest unused positive code. The first SELECT returns 1 when the table has rows
    ''' but no code 1. The second finds the smallest code whose successor is missing and adds 1:
    ''' codes 1, 2, 3, 5 give 3 + 1 = 4. Only the first row returned is read.
    ''' </summary>
    Private Sub sequencia()
        Dim snpTabela As DAORecordset
        If Not supCreateRecordset(" Select 1 AS ProximoCod FROM LocalContabil WHERE NOT EXISTS (SELECT 1 FROM LocalContabil WHERE cdLocalContabil = 1) UNION" &
                            " Select MIN(cdLocalContabil)+1 as ProximoCod" &
                            " From LocalContabil LC1" &
                            " Where Not Exists (Select 1 From LocalContabil LC2 Where (LC1.cdLocalContabil+1) = LC2.cdLocalContabil)", _
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TabelaDinaset, glbPlataforma, snpTabela) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' An empty table gives one row with a null MIN, so the proposal becomes 1; results above
        ' 999999 are capped at that value.
        If snpTabela.EOF = False And Not IsNull(snpTabela("ProximoCod").Value) Then
            If snpTabela("ProximoCod").Value <= 999999 Then
                mskcdLocal.Text = snpTabela("ProximoCod").Value
            Else
                mskcdLocal.Text = "999999"
            End If
        Else
            mskcdLocal.Text = "1"
        End If
        snpTabela.Close()
    End Sub
    ''' <summary>
    ''' Entering the description enables Grava and Exclui according to the user's permissions.
    ''' </summary>
    Public Sub txtnmLocal_Enter()

        Try
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtNmLocal_Leave()
        Try
            ' Only runs supValidaCampo; focus moves on whatever it returns.
            supValidaCampo(txtnmLocal)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The form goes to the base class; the control properties are set separately.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
