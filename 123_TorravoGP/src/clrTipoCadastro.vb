' Maintains the rows of Var_TiposDeCadastro through one screen. Leaving the code field loads an
' existing row, or sets default tab names when the code is new. Grava rewrites the row inside a
' transaction and gives new rows a CdFormaDocto. For codes that were not found, it also creates
' the VAR_TABELA and VAR_TABELAPADRAO tables, a key field definition and the creating user's
' access rows. Exclui drops those tables and deletes the dependent rows. mskcdTipoCadastro_Leave
' must run before Grava or any tab-name handler, because it fills locTabnmFichas and
' locGravaAutorizacao.
Imports VB = Microsoft.VisualBasic
Imports System.Math

Imports VBLibrary.VB6Information
Imports VBLibrary.VB6Strings
Imports VBLibrary.VB6FileSystem
Imports VBLibrary.VB6Declare
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.ADODB
Imports SUControls
Imports SULibrary
Public Class clrTipoCadastro
    Inherits SUControlador


    ''' <summary>
    ''' First-paint flag: Form_Load sets it to -1 and Form_Paint sets it to 0, so the form is
    ''' cleared only on its first paint.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Recordset shared by mskcdTipoCadastro_Leave, which loads the row, and by Grava, which runs
    ''' the MAX(CdFormaDocto) query; each closes it after use.
    ''' </summary>
    Dim snpTipoCadastro As DAORecordset
    ''' <summary>
    ''' Set to -1 when the typed code exists in Var_TiposDeCadastro and to 0 otherwise, by
    ''' mskcdTipoCadastro_Leave.
    ''' </summary>
    Dim locRegistroExiste As Short
    ''' <summary>
    ''' Tab names as they were when the code was loaded, indexed 1 to 6 (index 0 is never used). A
    ''' blanked tab is compared with this snapshot to decide whether clearing it must first be
    ''' checked against Var_CampoBoletim.
    ''' </summary>
    Dim locTabnmFichas() As String
    Dim locNivelRetorno As Short
    ''' <summary>
    ''' Holds True (-1) only when the loaded code did not exist; Grava then creates the physical
    ''' tables, field definitions and access rows.
    ''' </summary>
    Dim locGravaAutorizacao As Short

#Region "Campos do Form"

    ''' <summary>
    ''' Screen controls received WithEvents; the handlers below follow the control_Event naming. The
    ''' txtnmficha1 to txtnmficha6 fields hold the six tab (guia) names.
    ''' </summary>
    Public WithEvents mskcdtipocadastro As ISUMask
    Public WithEvents cboTipoTabela As ISUComboBox
    Public WithEvents txtdstipocadastro As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents chkinManutencaoCadastro As ISUCheckBox
    Public WithEvents ocxdsAbreviado As ISUMask
    Public WithEvents txtnmficha3 As ISUMask
    Public WithEvents txtnmficha1 As ISUMask
    Public WithEvents txtnmficha2 As ISUMask
    Public WithEvents txtnmficha5 As ISUMask
    Public WithEvents txtnmficha6 As ISUMask
    Public WithEvents txtnmficha4 As ISUMask


#End Region

    '---------------------------------------------------------------------
    '| This procedure responsible to consist tables                      |
    '---------------------------------------------------------------------
    Private Function funConsisteTabelas(ByVal parCdTipoCadastro As Object) As Boolean
        ' Returns True when the type's CdFormaDocto appears as nrQuery in either formatter table.
        ' It returns False when any recordset cannot be created or neither table has a matching
        ' row.
        Dim sql As String : sql = "SELECT CdFormaDocto FROM VAR_TIPOSDECADASTRO"
        Dim snpParticipante As DAORecordset
        Dim Resultado As Boolean

        Resultado = False

        Dim snpFD_FORMATADOCUMENTOCAMPOQUERY As DAORecordset

        ' The type code is concatenated straight into the SQL, so a caller must pass a numeric
        ' code; this lookup runs against the company database.
        If Not supCreateRecordset(sql & " WHERE cdTipoCadastro = " & parCdTipoCadastro, _
                                        0, glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, _
                                        TipoRecordset.Snapshot_, _
                                        glbPlataforma, snpParticipante) Then
            Return Resultado
        End If

        ' For example, CdFormaDocto 2001 is searched as nrQuery = 2001, first in
        ' FD_FORMATADOCUMENTOCAMPOQUERY on glbDatabase.
        If Not supCreateRecordset("SELECT * FROM FD_FORMATADOCUMENTOCAMPOQUERY" & _
               " WHERE nrQuery = " & snpParticipante!CdFormaDocto.Value, _
                                    0, glbDatabase, _
                                    glbDataBaseODBC, TipoRecordset.Snapshot_, _
                                    glbPlataforma, snpFD_FORMATADOCUMENTOCAMPOQUERY) Then
            Return Resultado
        End If

        ' A single row in the first table is enough; the second table is read only when the first
        ' one has no match.
        If Not snpFD_FORMATADOCUMENTOCAMPOQUERY.EOF Then
            Resultado = True
            snpFD_FORMATADOCUMENTOCAMPOQUERY.Close()
        Else
            snpFD_FORMATADOCUMENTOCAMPOQUERY.Close()

            If Not supCreateRecordset("SELECT * FROM FD_FORMATACAMPOQUERY" & _
                       " WHERE nrQuery = " & snpParticipante!CdFormaDocto.Value, _
                                            0, glbDatabase, _
                                            glbDataBaseODBC, TipoRecordset.Snapshot_, _
                                            glbPlataforma, snpFD_FORMATADOCUMENTOCAMPOQUERY) Then
                Return Resultado
            End If

            If Not snpFD_FORMATADOCUMENTOCAMPOQUERY.EOF Then
                Resultado = True
                snpFD_FORMATADOCUMENTOCAMPOQUERY.Close()
            Else
                snpFD_FORMATADOCUMENTOCAMPOQUERY.Close()
                snpParticipante.Close()

            End If
        End If

        ' False here means the code is not referenced by either table, so Exclui may go on with
        ' the deletion.
        Return Resultado

    End Function

    '---------------------------------------------------------------------
    '| This function creates the field in Var_CampoBoletim table         |
    '---------------------------------------------------------------------
    Private Function CadastraCampo() As Short
        ' Returns a Short: 0 when either INSERT fails and -1 (True) when every insert succeeds.
        ' Grava tests the result with Not and rolls back on 0.
        CadastraCampo = 0

        glbSQL = "INSERT INTO Var_CampoBoletim ("
        glbSQL = glbSQL & "cdTipoCadastro,"
        glbSQL = glbSQL & "nrCampoBoletim,"
        glbSQL = glbSQL & "nrSequenciaBoletim, "
        glbSQL = glbSQL & "nmTabela,"
        glbSQL = glbSQL & "dsIdentificacaoCampo, "
        glbSQL = glbSQL & "dsLabelTela,"
        glbSQL = glbSQL & "dsMsgRodape, "
        glbSQL = glbSQL & "tpCampo,"
        glbSQL = glbSQL & "vlTamanhoCampo,"
        glbSQL = glbSQL & "vlDecimaisCampo, "
        glbSQL = glbSQL & "idObrigatorio,"
        glbSQL = glbSQL & "idConsistencia,"
        glbSQL = glbSQL & "idLog, "
        glbSQL = glbSQL & "vlMinimo,"
        glbSQL = glbSQL & "vlMaximo,"
        glbSQL = glbSQL & "nrFicha) "
        glbSQL = glbSQL & "VALUES ("
        ' The values list follows the column list above in order, with text values wrapped in
        ' double quotes after supDuplicaAspas. The type code is inserted as typed, with no quotes.
        glbSQL = glbSQL & mskcdtipocadastro.Text
        ' insere o campo 1
        glbSQL = glbSQL & ", 1"
        ' insere o campo na sequencia 1
        glbSQL = glbSQL & ", 1"
        ' insere o nome da tabela
        glbSQL = glbSQL & ", """ & supDuplicaAspas("Var_Tabela" & mskcdtipocadastro.Text) & """"
        '  o nome do campo será sempre campo1
        glbSQL = glbSQL & ", """ & supDuplicaAspas("campo1") & """"
        ' insere o label 
        Select Case cboTipoTabela.ListIndex
            ' ListIndex follows the order of the items added in Form_Load: 0 Pessoa, 1 Funcionário
            ' and any other value Qualquer. The label and the footer message are chosen by the
            ' same index.
            Case 0 'pessoa
                glbSQL = glbSQL & ", """ & supDuplicaAspas("Código da Pessoa") & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas("Informe o Código da Pessoa") & """"
            Case 1 'matricula
                glbSQL = glbSQL & ", """ & supDuplicaAspas("Código da Matrícula") & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas("Informe o Código da Matrícula") & """"
            Case Else
                glbSQL = glbSQL & ", """ & supDuplicaAspas("Código") & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas("Informe o Código") & """"
        End Select

        ' o campo 1 sempre é numérico
        glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
        ' o campo 1 terá o tamanho 15 se for de pessoa, senão 7
        Select Case cboTipoTabela.ListIndex
            ' Pessoa keys get a 15-digit size and other keys 7 digits; the maximums below match
            ' these sizes.
            Case 0 : glbSQL = glbSQL & ", 15"
            Case Else : glbSQL = glbSQL & ", 7"
        End Select
        ' o campo 1 terá 0 casas decimais
        glbSQL = glbSQL & ", 0"
        ' o campo 1 será obrigatório
        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
        '  o campo 1 não tem consistcia
        glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
        ' o campo 1 será log 
        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
        ' insere os valores mínimos de defaut
        glbSQL = glbSQL & ", 1"
        Select Case cboTipoTabela.ListIndex
            ' Fifteen nines for the 15-digit Pessoa key and seven nines for the others, so the
            ' maximum fills the field size exactly.
            Case 0 : glbSQL = glbSQL & ", 999999999999999"
            Case Else : glbSQL = glbSQL & ", 9999999"
        End Select
        ' coloca a ficha 1 para ser o default
        glbSQL = glbSQL & ", 1"
        glbSQL = glbSQL & ")"
        ' Executed on the company database. A failure exits with the return value still 0, so the
        ' caller rolls back.
        If Not supCreateRecordset(glbSQL, 0, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.Execute_, glbPlataforma) Then
            Exit Function
        End If

        ' se o tipo da tabela for funcionário cria também o campo 2
        If cboTipoTabela.ListIndex = 1 Then
            ' Only Funcionário types get a second key column (campo2), matching the two-column
            ' VAR_TABELA that Grava creates for ListIndex 1.
            glbSQL = "INSERT INTO Var_CampoBoletim ("
            glbSQL = glbSQL & "cdTipoCadastro,"
            glbSQL = glbSQL & "nrCampoBoletim,"
            glbSQL = glbSQL & "nrSequenciaBoletim, "
            glbSQL = glbSQL & "nmTabela,"
            glbSQL = glbSQL & "dsIdentificacaoCampo, "
            glbSQL = glbSQL & "dsLabelTela,"
            glbSQL = glbSQL & "dsMsgRodape, "
            glbSQL = glbSQL & "tpCampo,"
            glbSQL = glbSQL & "vlTamanhoCampo,"
            glbSQL = glbSQL & "vlDecimaisCampo, "
            glbSQL = glbSQL & "idObrigatorio,"
            glbSQL = glbSQL & "idConsistencia,"
            glbSQL = glbSQL & "idLog, "
            glbSQL = glbSQL & "vlMinimo,"
            glbSQL = glbSQL & "vlMaximo,"
            glbSQL = glbSQL & "nrFicha) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & mskcdtipocadastro.Text
            ' insere o campo 2
            glbSQL = glbSQL & ", 2"
            ' insere o campo na sequencia 2
            glbSQL = glbSQL & ", 2"
            ' insere o nome da tabela
            glbSQL = glbSQL & ", """ & supDuplicaAspas("Var_Tabela" & mskcdtipocadastro.Text) & """"
            '  o nome do campo será campo 2
            glbSQL = glbSQL & ", """ & supDuplicaAspas("campo2") & """"
            ' insere o label 

            glbSQL = glbSQL & ", """ & supDuplicaAspas("Sequência de Contrato") & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas("Informe a Sequência de Contrato") & """"

            ' o campo 2 sempre é numérico
            glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
            ' o campo 2 terá o tamanho 2
            glbSQL = glbSQL & ", 2"
            ' o campo 2 terá 0 casas decimais
            glbSQL = glbSQL & ", 0"
            ' o campo 2 será obrigatório
            glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
            '  o campo 2 não tem consistcia
            glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
            ' o campo 2 será log 
            glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
            ' insere os valores mínimos de defaut
            'insere o valor mínimo 1
            glbSQL = glbSQL & ", 1"
            ' Maximum 99 fits the 2-digit size given to campo2.
            glbSQL = glbSQL & ", 99"
            ' coloca a ficha 1 para ser o default
            glbSQL = glbSQL & ", 1"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.Execute_, glbPlataforma) Then
                Exit Function
            End If
        End If
        ' Reached only when every INSERT ran; True stored in a Short is -1.
        CadastraCampo = True

    End Function

    ''' <summary>
    ''' Copies the screen description into the formatter query numbered by the type's CdFormaDocto,
    ''' then writes a log entry. It runs inside the transaction that Grava opened.
    ''' </summary>
    Private Sub subAtualizaTabelaFD_FORMATAQUERY(ByVal parCdFormaDocto As Integer)
        On Error GoTo atc_erro

        Dim sql As String

        ' The description passes through supDuplicaAspas before it is quoted; nrQuery is matched
        ' numerically.
        sql = "          UPDATE FD_FORMATAQUERY SET " & _
              "DsQueryUsuario = """ & supDuplicaAspas(txtdstipocadastro.Text) & """" & _
              " WHERE nrQuery = " & parCdFormaDocto

        If Not supCreateRecordset(sql, 0, glbDatabase, _
            glbDataBaseODBC, TipoRecordset.Execute_, glbPlataforma) Then
            Call supRollback()
            Call supLimpaForm(Form)
            Exit Sub
        End If
        'Inicio da Atualização do Log
        If Not supLogAtualizacao(sbbButtonBar.Menu, "" & _
                "ALT FD_FORMATAQUERY-nrQuery:" & parCdFormaDocto) Then
            ' A log failure rolls back the transaction but leaves the form as it is; the SQL
            ' failure above also clears the form.
            Call supRollback()
        End If
        Exit Sub

' Any runtime error is handed to supTrataErro and the sub returns without its own rollback.
atc_erro:
        Call supTrataErro(Err, Nothing)
        Exit Sub

    End Sub
    '---------------------------------------------------------------------
    '| This procedure validates the Manutencao Cadastro field            |
    '---------------------------------------------------------------------
    Sub chkinManutencaoCadastro_Leave()

        ' Field validation on leave only; failure just stops further checks.
        On Error GoTo chimc_erro

        '------------------
        'Validates the Field
        '------------------
        If supValidaCampo(chkinManutencaoCadastro) = False Then Exit Sub

        Exit Sub

chimc_erro:
        Call supTrataErro(Err, Nothing)
        Exit Sub

    End Sub
    '---------------------------------------------------------------------
    '| This procedure helps user to select Tipo Cadastro                 |
    '---------------------------------------------------------------------
    Public Sub mskcdtipocadastro_ButtonClick()

        On Error GoTo lbc_erro

        ' Lets pending UI messages run before the lookup window opens.
        VB6Methods.DoEvents6()

        ' The lookup returns its choice through glbItemSelect; an empty value means nothing was
        ' chosen.
        Call ConsultaTipoCadastroUsuario()
        Call supVoltaCampo(mskcdtipocadastro)
        If glbItemSelect <> "" Then
            ' The chosen code is copied into the field and glbItemSelect is reset so a later
            ' lookup starts empty. The TAB keystroke moves focus out, so mskcdTipoCadastro_Leave
            ' loads the record.
            mskcdtipocadastro.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)
            Exit Sub
        End If
        Exit Sub

lbc_erro:
        ' Errors are shown translated; nothing else is undone.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub

    End Sub
    '---------------------------------------------------------------------
    '| This procedure fills Descricao de 22 caracteres                   |
    '---------------------------------------------------------------------
    Sub ocxdsAbreviado_Enter()
        On Error GoTo sdae_erro
        ' When the short description is blank on entry, it is pre-filled with the first 22
        ' characters of the description. For example, a 30-character description keeps characters
        ' 1 to 22, and a 10-character one is copied whole.
        If Trim(ocxdsAbreviado.Text) = "" Then
            ocxdsAbreviado.Text = Mid(txtdstipocadastro.Text, 1, 22)
        End If

        Exit Sub

sdae_erro:
        Call supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    '---------------------------------------------------------------------
    '| This procedure validates the Descricao Abreviado                  |
    '---------------------------------------------------------------------
    Sub ocxdsAbreviado_Leave()

        ' The short description must pass validation and be filled; the checks stop at the first
        ' failure.
        On Error GoTo sdal_erro

        '------------------
        'Validates the Field
        '------------------
        If supValidaCampo(ocxdsAbreviado) = False Then Exit Sub

        '--------------------------------------
        'Checks if the field filled correctly.
        '--------------------------------------
        If supCampoPreenchido(ocxdsAbreviado) = False Then Exit Sub


        Exit Sub

sdal_erro:
        Call supTrataErro(Err, Nothing)
        Exit Sub

    End Sub
    '---------------------------------------------------------------------
    '| This procedure deletes data from screen-related table            |
    '---------------------------------------------------------------------
    Sub sbbButtonBar_Exclui()


        On Error GoTo sbe_erro
        ' Because And does not short-circuit, the formatter lookup runs for every type, but
        ' deletion is blocked only for Pessoa (0) or Funcionário (1) types whose CdFormaDocto is
        ' referenced.
        If funConsisteTabelas(mskcdtipocadastro.Text) And (cboTipoTabela.ListIndex = 0 Or cboTipoTabela.ListIndex = 1) Then
            supSMsgBox("Tabela em uso nos documentos do formatador de documentos.", vbOKOnly + vbExclamation)
            Exit Sub
        End If

        ' Nothing is changed unless the user confirms; from here on, errors go to lsbe_erro.
        If supConfirmaExclusao() Then

            On Error GoTo lsbe_erro

            ' The permission check comes before the transaction, so a denied user leaves no open
            ' transaction.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

            Call supBeginTrans()

            'Inicio da Atualização do Log
            If supLogAtualizacao(sbbButtonBar.Menu, "EXC Var_TiposDeCadastro-cdTipoCadastro:" & _
                    mskcdtipocadastro.Text) = False Then
                ' When the log entry cannot be written, the transaction is rolled back; the result
                ' filter for this code is still removed and the form is cleared.
                Call supRollback()
                DeletaFiltroResultado(0, 0, "Var_TiposDeCadastro", mskcdtipocadastro.Text)
                Call supLimpaForm(Form)
                Exit Sub
            End If

            ' Val turns the typed code into a number, so "007" drops table VAR_TABELA7, the same
            ' name Grava builds with Val.
            glbSQL = "Drop Table VAR_TABELA" & Val(mskcdtipocadastro.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                        glbPlataforma) Then
                Call supRollback()
                Call supLimpaForm(Form)
                Exit Sub
            End If

            ' The second physical table for this type, created together with VAR_TABELA in Grava,
            ' is dropped next.
            glbSQL = "Drop Table VAR_TABELAPADRAO" & Val(mskcdtipocadastro.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                        glbPlataforma) Then
                Call supRollback()
                Call supLimpaForm(Form)
                Exit Sub
            End If
            ' drena as tabelas de usuario
            glbSQL = "DELETE * from "
            ' User access rows, user field rows and field definitions are deleted before the
            ' Var_TiposDeCadastro row itself. Any failing step rolls back and clears the form.
            glbSQL = glbSQL & "Var_UsuarioTipoCadastro WHERE "
            glbSQL = glbSQL & "Var_UsuarioTipoCadastro.cdTipoCadastro = " & mskcdtipocadastro.Text
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                        glbPlataforma) Then
                Call supRollback()
                Call supLimpaForm(Form)
                Exit Sub
            End If

            glbSQL = "DELETE * From Var_UsuarioCampo WHERE "
            glbSQL = glbSQL & "Var_UsuarioCampo.cdTipoCadastro = " & mskcdtipocadastro.Text
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                        glbPlataforma) Then
                Call supRollback()
                Call supLimpaForm(Form)
                Exit Sub
            End If
            'drena a tabela de vinculo de campos

            glbSQL = "DELETE * From Var_CampoBoletim WHERE "
            glbSQL = glbSQL & "Var_CampoBoletim.cdTipoCadastro = " & mskcdtipocadastro.Text
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                        glbPlataforma) Then
                Call supRollback()
                Call supLimpaForm(Form)
                Exit Sub
            End If

            ' drena a tabela de tipo de cadastro
            glbSQL = "DELETE FROM Var_TiposDeCadastro WHERE cdTipoCadastro =" & mskcdtipocadastro.Text
            ' The master row goes last, after every row keyed by the same cdTipoCadastro has been
            ' deleted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                        glbPlataforma) Then
                Call supRollback()
                Call supLimpaForm(Form)

                Exit Sub
            End If

            ' Commit happens only after both drops and all four deletes succeeded.
            Call supCommitTrans()

            ' The cached result filter for this code is removed only after a successful commit.
            DeletaFiltroResultado(0, 0, "Var_TiposDeCadastro", mskcdtipocadastro.Text)

            Call supLimpaForm(Form)

            Exit Sub

lsbe_erro:
            ' supVerificaErro decides the recovery: 1 retries the failing statement with Resume, 2
            ' clears the form, and anything else just leaves.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                    Call supLimpaForm(Form)
                Case Else
                    Exit Sub
            End Select

        End If

        Exit Sub

sbe_erro:
        ' Reached from errors raised before the confirmation step, such as in the formatter check.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub
    '---------------------------------------------------------------------
    '| This procedure inserts or updates data on the screen-related     |
    '|  table.                                                           |
    '---------------------------------------------------------------------
    Sub sbbButtonBar_Grava()

        ' Checks come before any database change: the code, description and short description must
        ' be filled, then at least one tab name, then each tab in turn.
        On Error GoTo sbg_erro

        '------------------
        'Validates the Field
        '------------------
        If supCampoPreenchido(mskcdtipocadastro) = False Then Exit Sub
        If supCampoPreenchido(txtdstipocadastro) = False Then Exit Sub
        If supCampoPreenchido(ocxdsAbreviado) = False Then Exit Sub

        ' All six tab names blank after Trim is rejected and focus returns to the first tab.
        If Trim(txtnmficha1.Text) = "" And _
            Trim(txtnmficha2.Text) = "" And _
            Trim(txtnmficha3.Text) = "" And _
            Trim(txtnmficha4.Text) = "" And _
            Trim(txtnmficha5.Text) = "" And _
            Trim(txtnmficha6.Text) = "" Then
            supSMsgBox("Informar nome da Guia!", vbOKOnly + vbExclamation)
            supVoltaCampo(txtnmficha1)
            Exit Sub
        End If

        'This section tests if Folder one was filled and tests if any
        'name is similar to another.

        If Trim(txtnmficha1.Text) = "" Then
            ' A tab that had a name when loaded may be cleared only when no Var_CampoBoletim field
            ' uses that tab number. Otherwise the old name is restored and saving stops.
            If Trim(locTabnmFichas(1)) <> "" Then
                If Not funVerificaFichas(1) Then
                    txtnmficha1.Text = locTabnmFichas(1)
                    Exit Sub
                End If
            End If
        Else
            ' A filled tab name must differ from the other five after trimming.
            If Not funConsisteConteudo(1) Then Exit Sub
        End If

        If Trim(txtnmficha2.Text) = "" Then
            If Trim(locTabnmFichas(2)) <> "" Then
                If Not funVerificaFichas(2) Then
                    txtnmficha2.Text = locTabnmFichas(2)
                    Exit Sub
                End If
            End If
        Else
            If Not funConsisteConteudo(2) Then Exit Sub
        End If

        If Trim(txtnmficha3.Text) = "" Then
            If Trim(locTabnmFichas(3)) <> "" Then
                If Not funVerificaFichas(3) Then
                    txtnmficha3.Text = locTabnmFichas(3)
                    Exit Sub
                End If
            End If
        Else
            If Not funConsisteConteudo(3) Then Exit Sub
        End If

        If Trim(txtnmficha4.Text) = "" Then
            If Trim(locTabnmFichas(4)) <> "" Then
                If Not funVerificaFichas(4) Then
                    txtnmficha4.Text = locTabnmFichas(4)
                    Exit Sub
                End If
            End If
        Else
            If Not funConsisteConteudo(4) Then Exit Sub
        End If

        If Trim(txtnmficha5.Text) = "" Then
            If Trim(locTabnmFichas(5)) <> "" Then
                If Not funVerificaFichas(5) Then
                    txtnmficha5.Text = locTabnmFichas(5)
                    Exit Sub
                End If
            End If
        Else
            If Not funConsisteConteudo(5) Then Exit Sub
        End If


        If Trim(txtnmficha6.Text) = "" Then
            If Trim(locTabnmFichas(6)) <> "" Then
                If Not funVerificaFichas(6) Then
                    txtnmficha6.Text = locTabnmFichas(6)
                    Exit Sub
                End If
            End If
        Else
            If Not funConsisteConteudo(6) Then Exit Sub
        End If

        ' Validation errors are reported by sbg_erro; from here on, errors go to gravaerro, which
        ' may retry.
        On Error GoTo gravaerro

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub

        Dim sql As String
        Dim snpTipoCadastro1 As DAORecordset

        ' Everything from here until supCommitTrans belongs to one transaction.
        Call supBeginTrans()

        ' The existing row is read before it is deleted, so its CdFormaDocto can be written back
        ' and so EOF tells new codes apart from existing ones.
        sql = "SELECT * FROM Var_TiposDeCadastro WHERE cdTipoCadastro = "
        sql = sql & mskcdtipocadastro.Text

        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, _
                glbPlataforma, snpTipoCadastro1) Then Exit Sub

        ' Saving replaces the row by delete and insert rather than UPDATE. For a new code this
        ' delete affects nothing.
        glbSQL = "DELETE FROM Var_TiposDeCadastro WHERE cdTipoCadastro =" & mskcdtipocadastro.Text
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
               glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                   glbPlataforma) Then
            Call supRollback()
            Call supLimpaForm(Form)


            Exit Sub
        End If

        ' The Exclui button is enabled only after an existing row was loaded, so its state labels
        ' the log entry ALT for a change and INC for a new row.
        If supLogAtualizacao(sbbButtonBar.Menu, If(sbbButtonBar.Buttons.Item("Exclui").Enabled, "ALT ", "INC ") & _
                   " Var_TiposDeCadastro-cdTipoCadastro:" & mskcdtipocadastro.Text) = False Then
            Call supRollback()
            Call supLimpaForm(Form)
            Exit Sub
        End If

        glbSQL = "INSERT INTO Var_TiposDeCadastro ("
        glbSQL = glbSQL + "cdTipoCadastro, "
        glbSQL = glbSQL + "dsTipoCadastro, "
        glbSQL = glbSQL + "dsTipoCadastroAbreviado, "
        glbSQL = glbSQL + "nmficha1, "
        glbSQL = glbSQL + "qtCamposFicha1, "
        glbSQL = glbSQL + "nmficha2, "
        glbSQL = glbSQL + "qtCamposFicha2, "
        glbSQL = glbSQL + "nmficha3, "
        glbSQL = glbSQL + "qtCamposFicha3, "
        glbSQL = glbSQL + "nmficha4, "
        glbSQL = glbSQL + "qtCamposFicha4, "
        glbSQL = glbSQL + "nmficha5, "
        glbSQL = glbSQL + "qtCamposFicha5, "
        glbSQL = glbSQL + "nmficha6, "
        glbSQL = glbSQL + "qtCamposFicha6, "
        glbSQL = glbSQL + "qtFichasInformacao, "
        glbSQL = glbSQL + "idTipoTabela, "
        glbSQL = glbSQL + "CdFormaDocto, "
        glbSQL = glbSQL + "inManutencaoCadastro) "
        glbSQL = glbSQL + "VALUES ("
        glbSQL = glbSQL & mskcdtipocadastro.Text
        glbSQL = glbSQL & ", """ & supDuplicaAspas(txtdstipocadastro.Text) & """"
        glbSQL = glbSQL & ", """ & supDuplicaAspas(ocxdsAbreviado.Text) & """"
        ' An empty tab name is stored as a single space; the check tests the text exactly, without
        ' Trim.
        glbSQL = glbSQL & ", """ & If(txtnmficha1.Text = "", " ", supDuplicaAspas(txtnmficha1.Text)) & """"
        ' Each qtCamposFicha count, and qtFichasInformacao below, is written as 0 on every save.
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", """ & If(txtnmficha2.Text = "", " ", supDuplicaAspas(txtnmficha2.Text)) & """"
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", """ & If(txtnmficha3.Text = "", " ", supDuplicaAspas(txtnmficha3.Text)) & """"
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", """ & If(txtnmficha4.Text = "", " ", supDuplicaAspas(txtnmficha4.Text)) & """"
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", """ & If(txtnmficha5.Text = "", " ", supDuplicaAspas(txtnmficha5.Text)) & """"
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", """ & If(txtnmficha6.Text = "", " ", supDuplicaAspas(txtnmficha6.Text)) & """"
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        ' idTipoTabela is stored as 1 for Pessoa, 2 for Funcionário and 0 for any other selection;
        ' mskcdTipoCadastro_Leave maps these values back to the list index.
        Select Case cboTipoTabela.ListIndex
            Case 0 : glbSQL = glbSQL & ", 1"
            Case 1 : glbSQL = glbSQL & ", 2"
            Case Else : glbSQL = glbSQL & ", 0"
        End Select

        Dim resultado As Integer

        ' An existing row keeps its previous CdFormaDocto; a new row is inserted with 0 and
        ' numbered just below.
        glbSQL = glbSQL & ", " & If(snpTipoCadastro1.EOF, 0, snpTipoCadastro1("CdFormaDocto").Value)
        ' The checkbox value is written as a number.
        glbSQL = glbSQL & ", " & chkinManutencaoCadastro.Value
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                glbPlataforma) Then
            Call supRollback()
            Call supLimpaForm(Form)
            Exit Sub
        End If

        ' The row just inserted has CdFormaDocto 0, so the table is never empty here and MAX
        ' returns at least 0.
        glbSQL = "SELECT MAX(CdFormaDocto) as CdFormaDocto FROM VAR_TIPOSDECADASTRO"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, _
                    glbPlataforma, snpTipoCadastro) Then Exit Sub

        ' If every row still has 0, the base becomes 1999, so the first numbered type gets 2000;
        ' with an existing maximum of 2005 the next one gets 2006.
        If snpTipoCadastro("CdFormaDocto").Value <> 0 Then
            resultado = snpTipoCadastro("CdFormaDocto").Value
        Else
            resultado = 1999
        End If
        snpTipoCadastro.Close()

        ' Only a new code receives the next number; an existing code keeps the value copied by the
        ' insert.
        If snpTipoCadastro1.EOF Then

            resultado = resultado + 1
            glbSQL = "UPDATE VAR_TIPOSDECADASTRO SET CdFormaDocto = (" & resultado & ")"
            glbSQL = glbSQL & " WHERE CdTipoCadastro = " & mskcdtipocadastro.Text
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                    glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' For existing Pessoa or Funcionário types, the formatter query's description is kept in
        ' step with the new description.
        If Not snpTipoCadastro1.EOF Then
            'Atualizar Formatador de Documentos apenas se for do tipo cadastro pessoa ou funcionário
            If cboTipoTabela.ListIndex = 0 Or cboTipoTabela.ListIndex = 1 Then
                subAtualizaTabelaFD_FORMATAQUERY(snpTipoCadastro1("CdFormaDocto").Value)
            End If
            snpTipoCadastro1.Close()
        End If

        ' Physical tables and default rows are created only for codes that did not exist when the
        ' code field was left.
        If locGravaAutorizacao Then
            Select Case cboTipoTabela.ListIndex
                Case 0
                    ' Column layout by type: Pessoa has a FLOAT campo1; Funcionário has an INT
                    ' campo1 plus a SMALLINT campo2; other types have a FLOAT campo1 plus a
                    ' SMALLINT campo0.
                    glbSQL = "CREATE TABLE VAR_TABELA" & Val(mskcdtipocadastro.Text) & " ("
                    glbSQL = glbSQL & "campo1 FLOAT not null default 0)"
                Case 1
                    glbSQL = "CREATE TABLE VAR_TABELA" & Val(mskcdtipocadastro.Text) & " ("
                    glbSQL = glbSQL & "campo1 INT not null default 0,"
                    glbSQL = glbSQL & "campo2 SMALLINT not null default 0)"
                Case Else
                    glbSQL = "CREATE TABLE VAR_TABELA" & Val(mskcdtipocadastro.Text) & " ("
                    glbSQL = glbSQL & "campo1 FLOAT not null, "
                    glbSQL = glbSQL & "campo0 SMALLINT not null default 0)"
            End Select

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                        glbPlataforma) Then
                Call supRollback()
                Call supLimpaForm(Form)

                Exit Sub
            End If

            ' Criação da tabela de apuração
            Select Case cboTipoTabela.ListIndex
                Case 0
                    ' VAR_TABELAPADRAO gets the same columns as VAR_TABELA for each type; only the
                    ' table name differs.
                    glbSQL = "CREATE TABLE VAR_TABELAPADRAO" & Val(mskcdtipocadastro.Text) & " ("
                    glbSQL = glbSQL & "campo1 FLOAT not null default 0)"
                Case 1
                    glbSQL = "CREATE TABLE VAR_TABELAPADRAO" & Val(mskcdtipocadastro.Text) & " ("
                    glbSQL = glbSQL & "campo1 INT not null default 0,"
                    glbSQL = glbSQL & "campo2 SMALLINT not null default 0)"
                Case Else
                    glbSQL = "CREATE TABLE VAR_TABELAPADRAO" & Val(mskcdtipocadastro.Text) & " ("
                    glbSQL = glbSQL & "campo1 FLOAT not null,"
                    glbSQL = glbSQL & "campo0 SMALLINT not null default 0)"
            End Select


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                    glbPlataforma) Then
                Call supRollback()
                Call supLimpaForm(Form)

                Exit Sub
            End If

            '******** INICIO DO E-PROCURA
            '******** INCLUIR O CAMPO 1 - MATRICULA
            'Chama a função que cria o campo 1 na Var_CampoBoletim
            If Not CadastraCampo() Then
                ' A failure to add the key field definitions rolls back the insert and the table
                ' creation.
                Call supRollback()
                Call supLimpaForm(Form)

                Exit Sub
            End If

            '******** FIM DO E-PROCURA

            If Not GravaAutorizacao() Then
                ' A failure to grant the creating user access also undoes everything done in this
                ' transaction.
                Call supRollback()
                Call supLimpaForm(Form)
                Exit Sub
            End If
        End If

        ' Here the cached result filter is removed before the commit, while Exclui removes it
        ' after.
        DeletaFiltroResultado(0, 0, "Var_TiposDeCadastro", mskcdtipocadastro.Text)

        ' One commit covers the row rewrite, the numbering, the formatter update and any new
        ' tables and rows.
        Call supCommitTrans()

        Call supLimpaForm(Form)

        Exit Sub

gravaerro:
        ' Same recovery rule as in Exclui: 1 retries the statement with Resume, 2 clears the form,
        ' and anything else leaves without clearing.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select

        Exit Sub

sbg_erro:
        ' Only validation-stage errors arrive here, before any transaction has been opened.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub
    '---------------------------------------------------------------------
    '| Cleers the screen                                                 |
    '---------------------------------------------------------------------
    Sub sbbButtonBar_Limpa()

        On Error GoTo SBL_ERRO

        ' Every field is emptied and the type list loses its selection; both the code field and
        ' the type list are enabled again for a new entry.
        Call mskcdtipocadastro.Clear()
        Call txtdstipocadastro.Clear()
        Call ocxdsAbreviado.Clear()
        Call txtnmficha1.Clear()
        Call txtnmficha2.Clear()
        Call txtnmficha3.Clear()
        Call txtnmficha4.Clear()
        Call txtnmficha5.Clear()
        Call txtnmficha6.Clear()
        cboTipoTabela.ListIndex = -1
        cboTipoTabela.Enabled = True
        chkinManutencaoCadastro.Value = 0

        ' Grava and Exclui stay disabled until mskcdTipoCadastro_Leave loads or prepares a code.
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        mskcdtipocadastro.Enabled = True

        Call supVoltaCampo(mskcdtipocadastro)

        Exit Sub

SBL_ERRO:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub
    '---------------------------------------------------------------------
    '| Captures the KeyDown Envent                                       |
    '---------------------------------------------------------------------
    Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

    End Sub
    '---------------------------------------------------------------------
    '| This procedure load the variable needed and chages to a          |
    '| determined icon                                                  |
    '---------------------------------------------------------------------
    Sub Form_Load()

        On Error GoTo FORM_ERRO

        ' The standard screen properties are applied and the form is centered before the list is
        ' filled.
        Call ajustaPropriedadesPadrao(CType(Form, VB6Form))
        Call supCentralizaForm(Form)

        ' Makes the first Form_Paint clear the form once.
        locPrimeiraVez = -1

        ' The order of these items fixes the ListIndex values used everywhere: 0 Pessoa, 1
        ' Funcionário, 2 Qualquer.
        cboTipoTabela.AddItem("Pessoa", -1)
        cboTipoTabela.AddItem("Funcionário", -1)
        cboTipoTabela.AddItem("Qualquer", -1)
        cboTipoTabela.ListIndex = -1

        Exit Sub

FORM_ERRO:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    '---------------------------------------------------------------------
    '| This procedure preloads the data in Form.                 |
    '---------------------------------------------------------------------
    Sub Form_Paint()

        On Error GoTo lfp_erro

        ' Only the first paint clears the form; later repaints keep what the user typed.
        If locPrimeiraVez = -1 Then

            locPrimeiraVez = 0

            Call supLimpaForm(Form)

        End If

        Exit Sub

lfp_erro:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub
    Private Function funConsisteConteudo(ByVal codficha As Short) As Short

        ' Compares the trimmed name of tab codficha with the five other trimmed names. On a match
        ' it shows a message, returns focus to that tab and returns 0; otherwise it returns True
        ' (-1). For example, "Dados" against " Dados " is a match, and a codficha outside 1 to 6
        ' returns True.
        funConsisteConteudo = False

        If codficha = 1 Then
            If Trim(txtnmficha1.Text) = Trim(txtnmficha2.Text) OrElse _
                Trim(txtnmficha1.Text) = Trim(txtnmficha3.Text) OrElse _
                Trim(txtnmficha1.Text) = Trim(txtnmficha4.Text) OrElse _
                Trim(txtnmficha1.Text) = Trim(txtnmficha5.Text) OrElse _
                Trim(txtnmficha1.Text) = Trim(txtnmficha6.Text) Then GoTo mensagem Else GoTo fim
        ElseIf codficha = 2 Then
            If Trim(txtnmficha2.Text) = Trim(txtnmficha1.Text) OrElse _
                Trim(txtnmficha2.Text) = Trim(txtnmficha3.Text) OrElse _
                Trim(txtnmficha2.Text) = Trim(txtnmficha4.Text) OrElse _
                Trim(txtnmficha2.Text) = Trim(txtnmficha5.Text) OrElse _
                Trim(txtnmficha2.Text) = Trim(txtnmficha6.Text) Then GoTo mensagem Else GoTo fim
        ElseIf codficha = 3 Then
            If Trim(txtnmficha3.Text) = Trim(txtnmficha1.Text) OrElse _
                Trim(txtnmficha3.Text) = Trim(txtnmficha2.Text) OrElse _
                Trim(txtnmficha3.Text) = Trim(txtnmficha4.Text) OrElse _
                Trim(txtnmficha3.Text) = Trim(txtnmficha5.Text) OrElse _
                Trim(txtnmficha3.Text) = Trim(txtnmficha6.Text) Then GoTo mensagem Else GoTo fim
        ElseIf codficha = 4 Then
            If Trim(txtnmficha4.Text) = Trim(txtnmficha1.Text) OrElse _
                Trim(txtnmficha4.Text) = Trim(txtnmficha2.Text) OrElse _
                Trim(txtnmficha4.Text) = Trim(txtnmficha3.Text) OrElse _
                Trim(txtnmficha4.Text) = Trim(txtnmficha5.Text) OrElse _
                Trim(txtnmficha4.Text) = Trim(txtnmficha6.Text) Then GoTo mensagem Else GoTo fim
        Else
            If codficha = 5 Then
                If Trim(txtnmficha5.Text) = Trim(txtnmficha1.Text) OrElse _
                    Trim(txtnmficha5.Text) = Trim(txtnmficha2.Text) OrElse _
                    Trim(txtnmficha5.Text) = Trim(txtnmficha3.Text) OrElse _
                    Trim(txtnmficha5.Text) = Trim(txtnmficha4.Text) OrElse _
                    Trim(txtnmficha5.Text) = Trim(txtnmficha6.Text) Then GoTo mensagem Else GoTo fim
            ElseIf codficha = 6 Then
                If Trim(txtnmficha6.Text) = Trim(txtnmficha1.Text) OrElse _
                    Trim(txtnmficha6.Text) = Trim(txtnmficha2.Text) OrElse _
                    Trim(txtnmficha6.Text) = Trim(txtnmficha3.Text) OrElse _
                    Trim(txtnmficha6.Text) = Trim(txtnmficha4.Text) OrElse _
                    Trim(txtnmficha6.Text) = Trim(txtnmficha5.Text) Then GoTo mensagem Else GoTo fim

            Else
                GoTo fim

            End If
        End If
        Exit Function

mensagem:
        ' Message type 48 is used for the invalid-name warning; focus then goes to the tab that
        ' failed.
        Call supSMsgBox("Descrição da Guia " & codficha & " Inválida!", 48)
        If codficha = 1 Then supVoltaCampo(txtnmficha1)
        If codficha = 2 Then supVoltaCampo(txtnmficha2)
        If codficha = 3 Then supVoltaCampo(txtnmficha3)
        If codficha = 4 Then supVoltaCampo(txtnmficha4)
        If codficha = 5 Then supVoltaCampo(txtnmficha5)
        If codficha = 6 Then supVoltaCampo(txtnmficha6)
        Exit Function

fim:
        funConsisteConteudo = True
        Exit Function

    End Function

    Private Function funVerificaFichas(ByVal codficha As Short) As Short

        ' Returns -1 when no field definition of this type uses tab codficha. It returns 0 when
        ' one does or when the query fails.
        funVerificaFichas = 0

        ' No recordset argument is passed, so the result is read from glbSnapShot below.
        glbSQL = "SELECT * FROM Var_CampoBoletim WHERE Var_CampoBoletim.CDTIPOCADASTRO = " & mskcdtipocadastro.Text & " AND Var_CampoBoletim.NRFICHA = " & codficha

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, _
                        glbPlataforma) Then
            Exit Function
        End If

        ' Any row means fields are placed on this tab, so clearing its name is refused with a
        ' message.
        If glbSnapShot.RecordCount > 0 Then
            glbSnapShot.Close()
            supSMsgBox("Guia " & codficha & " está sendo utilizada na montagem da Tabela!", 48)
            Exit Function
        Else
            glbSnapShot.Close()
            funVerificaFichas = -1

        End If

    End Function


    '--------------------------------------------------------------------------
    '| This function creates the Authorization to the Tables                  |
    '--------------------------------------------------------------------------

    Private Function GravaAutorizacao() As Short

        ' Grants the current user (glbCdUsuario) full access ('T') to the new type and to its key
        ' fields: field 1 always, and field 2 for Funcionário, matching what CadastraCampo
        ' created. Returns 0 on the first failed INSERT and -1 when all succeed.
        GravaAutorizacao = 0

        'Inserir a autorização para o master, na tabela Var_UsuarioTipoCadastro

        glbSQL = "INSERT INTO Var_UsuarioTipoCadastro ("
        glbSQL = glbSQL + "cdTipoCadastro, "
        glbSQL = glbSQL + "CdUsuario, "
        glbSQL = glbSQL + "inTipoAcesso) "
        glbSQL = glbSQL + "VALUES ("
        glbSQL = glbSQL & mskcdtipocadastro.Text
        glbSQL = glbSQL & ", " & glbCdUsuario
        glbSQL = glbSQL & ", 'T'"   'Acesso Total a Tabela CdTipoCadastro
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                glbPlataforma) Then
            Exit Function
        End If

        'Inserir a autorização para o campo 1 ou 2 para o master, na tabela Var_UsuarioCampo

        glbSQL = "INSERT INTO Var_UsuarioCampo ("
        glbSQL = glbSQL + "cdTipoCadastro, "
        glbSQL = glbSQL + "CdUsuario, "
        glbSQL = glbSQL + "nrCampoBoletim) "
        glbSQL = glbSQL + "VALUES ("
        glbSQL = glbSQL & mskcdtipocadastro.Text
        ' cadastra por default o primeiro campo da var_tabela
        glbSQL = glbSQL & ", " & glbCdUsuario
        ' Field 1 is granted for every type because CadastraCampo always creates it.
        glbSQL = glbSQL & ", 1"
        glbSQL = glbSQL & ")"


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                glbPlataforma) Then
            Exit Function
        End If

        If cboTipoTabela.ListIndex = 1 Then
            ' The second grant applies only to Funcionário types, the only ones given campo2.
            glbSQL = "INSERT INTO Var_UsuarioCampo ("
            glbSQL = glbSQL + "cdTipoCadastro, "
            glbSQL = glbSQL + "CdUsuario, "
            glbSQL = glbSQL + "nrCampoBoletim) "
            glbSQL = glbSQL + "VALUES ("

            glbSQL = glbSQL & mskcdtipocadastro.Text
            glbSQL = glbSQL & ", " & glbCdUsuario
            glbSQL = glbSQL & ", 2"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.Execute_, _
                    glbPlataforma) Then
                Exit Function
            End If
        End If
        GravaAutorizacao = True

    End Function

    Sub mskcdTipoCadastro_Leave()

        ' Loads the typed code into the screen and prepares the state that Grava and the tab
        ' handlers read.
        On Error GoTo lmcl_erro

        '---------------------------------------------
        'Checks if the current field has been validated
        '---------------------------------------------
        If supValidaCampo(mskcdtipocadastro) = False Then Exit Sub

        If supCampoPreenchido(mskcdtipocadastro) = False Then Exit Sub

        ' The code field is locked once accepted, so the key cannot change between loading and
        ' saving; Limpa unlocks it.
        mskcdtipocadastro.Enabled = False

        '------------------------------------
        'Create a record set with the selected record.
        '------------------------------------
        glbSQL = "SELECT * FROM Var_TiposDeCadastro WHERE cdTipoCadastro =" & mskcdtipocadastro.Text

        ' A failed read clears the form, which also unlocks the code field.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, _
                glbPlataforma, snpTipoCadastro) Then
            Call supLimpaForm(Form)
            Exit Sub
        End If

        ' Both flags are reset here; Grava is enabled only when the user's save permission allows
        ' it.
        locRegistroExiste = 0

        'Only enables sbbButtonBar_Grava if the user has permission to update
        sbbButtonBar.Buttons.Item("Grava").Enabled = _
            supPermiteGravacao(Form, False, False)

        ' ReDim clears the tab snapshot on every load; elements 1 to 6 are filled below.
        ReDim locTabnmFichas(6)

        If snpTipoCadastro.RecordCount > 0 Then
            'Verifica se o usuário tem permissão de acessar o Tipo Cadastro Mestre corrente
            If Not PermissaoTipoCadastro(mskcdtipocadastro.Text) Then
                ' An existing type the user cannot access clears the form instead of showing the
                ' row.
                supSMsgBox("Usuário não possui acesso para esta Tabela!", vbOKOnly + vbInformation)
                Call supLimpaForm(Form)
                Exit Sub
            End If
            ' Enabling Exclui marks the row as existing; Grava later reads this state to choose
            ' ALT or INC in the log.
            sbbButtonBar.Buttons.Item("Exclui").Enabled = _
                                    supPermiteExclusao(Form, False, False)
            locRegistroExiste = -1
            txtdstipocadastro.Text = snpTipoCadastro!dsTipoCadastro.Value
            ocxdsAbreviado.Text = snpTipoCadastro!dsTipoCadastroAbreviado.Value

            'Preenche as fichas na tela:
            txtnmficha1.Text = If(modRotinas.IsNull(snpTipoCadastro!nmFicha1.Value), " ", _
                                        snpTipoCadastro!nmFicha1.Value)
            ' A Null tab name is shown as a single space, so Trim treats it as blank. The snapshot
            ' keeps the value exactly as shown.
            locTabnmFichas(1) = txtnmficha1.Text

            txtnmficha2.Text = If(modRotinas.IsNull(snpTipoCadastro!nmFicha2.Value), " ", _
                                        snpTipoCadastro!nmFicha2.Value)
            locTabnmFichas(2) = txtnmficha2.Text

            txtnmficha3.Text = If(modRotinas.IsNull(snpTipoCadastro!nmFicha3.Value), " ", _
                                        snpTipoCadastro!nmFicha3.Value)
            locTabnmFichas(3) = txtnmficha3.Text

            txtnmficha4.Text = If(modRotinas.IsNull(snpTipoCadastro!nmFicha4.Value), " ", _
                                        snpTipoCadastro!nmFicha4.Value)
            locTabnmFichas(4) = txtnmficha4.Text

            txtnmficha5.Text = If(modRotinas.IsNull(snpTipoCadastro!nmFicha5.Value), " ", _
                                        snpTipoCadastro!nmFicha5.Value)
            locTabnmFichas(5) = txtnmficha5.Text

            txtnmficha6.Text = If(modRotinas.IsNull(snpTipoCadastro!nmFicha6.Value), " ", _
                                        snpTipoCadastro!nmFicha6.Value)
            locTabnmFichas(6) = txtnmficha6.Text

            'Como existe a Tabela busca as características:
            locGravaAutorizacao = 0

            ' The stored idTipoTabela is turned back into the list index: 1 selects Pessoa, 2
            ' Funcionário, and any other value Qualquer.
            Select Case snpTipoCadastro!IdTipoTabela.Value
                Case 1
                    cboTipoTabela.ListIndex = 0
                Case 2
                    cboTipoTabela.ListIndex = 1
                Case Else
                    cboTipoTabela.ListIndex = 2
            End Select
            ' The type is locked for existing rows, because their physical tables were built with
            ' that type's columns.
            cboTipoTabela.Enabled = False
            ' The stored manutenção flag is copied straight into the checkbox.
            chkinManutencaoCadastro.Value = snpTipoCadastro!inManutencaoCadastro.Value

        Else 'Se não existe a tabela coloca nomes dafault nas fichas na tela

            ' A new code starts with tab 1 named "Chave" and the other five tabs blank.
            txtnmficha1.Text = "Chave"
            locTabnmFichas(1) = txtnmficha1.Text

            txtnmficha2.Text = " "
            locTabnmFichas(2) = txtnmficha2.Text

            txtnmficha3.Text = " "
            locTabnmFichas(3) = txtnmficha3.Text

            txtnmficha4.Text = " "
            locTabnmFichas(4) = txtnmficha4.Text

            txtnmficha5.Text = " "
            locTabnmFichas(5) = txtnmficha5.Text

            txtnmficha6.Text = " "
            locTabnmFichas(6) = txtnmficha6.Text

            'Como não existe a tabela atualiza-se a Autorização inicial

            locGravaAutorizacao = True
            ' Only new codes may choose a type; Grava then creates tables for it.
            cboTipoTabela.Enabled = True
        End If
        snpTipoCadastro.Close()

        ' Tab 1 is shown as "Chave" for both new and existing codes, while locTabnmFichas(1) keeps
        ' the name that was loaded.
        txtnmficha1.Text = "Chave"

        Exit Sub
lmcl_erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub
    Sub txtdstipocadastro_Leave()

        ' The description must pass field validation and be filled; failures only stop the checks.
        On Error GoTo ldl_erro

        '------------------
        'Validates the Field
        '------------------
        If supValidaCampo(txtdstipocadastro) = False Then Exit Sub

        '--------------------------------------
        'Checks if the field filled correctly.
        '--------------------------------------
        If supCampoPreenchido(txtdstipocadastro) = False Then Exit Sub


        Exit Sub

ldl_erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub
    Sub txtnmficha1_Leave()

        On Error GoTo sdnfch1_erro

        'Validates the txtnmficha1 field
        If supValidaCampo(txtnmficha1) = False Then Exit Sub

        ' Same rule as Grava applies to this tab: clearing a loaded name needs funVerificaFichas
        ' to confirm the tab is unused, and a filled name must be unique among the six.
        If Trim(txtnmficha1.Text) = "" Then
            If Trim(locTabnmFichas(1)) <> "" Then
                If Not funVerificaFichas(1) Then
                    txtnmficha1.Text = locTabnmFichas(1)
                    Exit Sub
                End If
            End If
        Else
            If Not funConsisteConteudo(1) Then
                Exit Sub
            End If
        End If

        Exit Sub

sdnfch1_erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub
    End Sub
    Sub txtnmficha2_Leave()

        On Error GoTo sdnfch2_erro

        'Validates the txtnmficha2 field
        If supValidaCampo(txtnmficha2) = False Then Exit Sub

        ' Tab 2 follows the same clear-or-unique rule as tab 1.
        If Trim(txtnmficha2.Text) = "" Then
            If Trim(locTabnmFichas(2)) <> "" Then
                If Not funVerificaFichas(2) Then
                    txtnmficha2.Text = locTabnmFichas(2)
                    Exit Sub
                End If
            End If
        Else
            If Not funConsisteConteudo(2) Then
                Exit Sub
            End If
        End If

        Exit Sub

sdnfch2_erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub
    End Sub
    Sub txtnmficha3_Leave()

        On Error GoTo sdnfch3_erro

        'Validates the txtnmficha3 field
        If supValidaCampo(txtnmficha3) = False Then Exit Sub

        ' Tab 3 follows the same clear-or-unique rule as tab 1.
        If Trim(txtnmficha3.Text) = "" Then
            If Trim(locTabnmFichas(3)) <> "" Then
                If Not funVerificaFichas(3) Then
                    txtnmficha3.Text = locTabnmFichas(3)
                    Exit Sub
                End If
            End If
        Else
            If Not funConsisteConteudo(3) Then
                Exit Sub
            End If
        End If

        Exit Sub

sdnfch3_erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub
    End Sub
    Sub txtnmficha4_Leave()

        On Error GoTo sdnfch4_erro

        'Validates the txtnmficha4 field
        If supValidaCampo(txtnmficha4) = False Then Exit Sub


        ' Tab 4 follows the same clear-or-unique rule as tab 1.
        If Trim(txtnmficha4.Text) = "" Then
            If Trim(locTabnmFichas(4)) <> "" Then
                If Not funVerificaFichas(4) Then
                    txtnmficha4.Text = locTabnmFichas(4)
                    Exit Sub
                End If
            End If
        Else
            If Not funConsisteConteudo(4) Then
                Exit Sub
            End If
        End If

        Exit Sub

sdnfch4_erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub
    End Sub
    Sub txtnmficha5_Leave()

        On Error GoTo sdnfch5_erro

        'Validates the txtnmficha5 field
        If supValidaCampo(txtnmficha5) = False Then Exit Sub


        ' Tab 5 follows the same clear-or-unique rule as tab 1.
        If Trim(txtnmficha5.Text) = "" Then
            If Trim(locTabnmFichas(5)) <> "" Then
                If Not funVerificaFichas(5) Then
                    txtnmficha5.Text = locTabnmFichas(5)
                    Exit Sub
                End If
            End If
        Else
            If Not funConsisteConteudo(5) Then
                Exit Sub
            End If
        End If

        Exit Sub

sdnfch5_erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub
    End Sub

    Sub txtnmficha6_Leave()

        On Error GoTo sdnfch6_erro

        'Validates the txtnmficha6 field
        If supValidaCampo(txtnmficha6) = False Then Exit Sub

        ' Tab 6 follows the same clear-or-unique rule as tab 1.
        If Trim(txtnmficha6.Text) = "" Then
            If Trim(locTabnmFichas(6)) <> "" Then
                If Not funVerificaFichas(6) Then
                    txtnmficha6.Text = locTabnmFichas(6)
                    Exit Sub
                End If
            End If
        Else
            If Not funConsisteConteudo(6) Then
                Exit Sub
            End If
        End If

        Exit Sub

sdnfch6_erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub
    End Sub
    Public Sub New(ByVal parForm As ISUForm)
        ' The screen form is passed on to SUControlador, which provides the Form used throughout
        ' this controller.
        MyBase.New(parForm)
    End Sub
End Class
