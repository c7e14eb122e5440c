' Maintains the SIOPE_LOCAL table, where each row holds a numeric ID and a description, through a
' form controller driven by button-bar and field events. Looking up a code or leaving the code
' field loads the row through Leitura, and Grava inserts or updates it depending on whether the ID
' already exists. Exclui deletes the row after checking two referencing tables, and Imprime lists
' every row. The "Importação" event fills the same table from a semicolon-separated file. Each
' write runs between supBeginTrans and supCommitTrans, with supRollback on failure, and
' glfDescricaoAnterior carries the last loaded or cleared description between events.
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports Torravo.GP.modComum

Public Class clrSIOPELocalDeExercicio
    Inherits SUControlador

    Public WithEvents cmdAchaArquivo As SUCommonDialog
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdLocalExercicio As ISUMask
    Public WithEvents txtdsLocalExercicio As ISUMask

    ''' <summary>
    ''' Baseline description, set by Leitura after a row is loaded and by sbbButtonBar_Limpa after
    ''' clearing; Form_QueryUnload compares it with the current text.
    ''' </summary>
    Private glfDescricaoAnterior As String = ""

    ''' <summary>
    ''' Returns the chosen file path, or "" when nothing is chosen. With CancelError on, a cancel
    ''' raises an error that On Error Resume Next skips past, so FileName, emptied just before the
    ''' dialog opens, is what gets returned.
    ''' </summary>
    Private Function AbreArquivo() As String
        On Error Resume Next
        AbreArquivo = ""
        cmdAchaArquivo.FileName = "*.csv"
        cmdAchaArquivo.Filter = "Arquivos do Gerador(*.csv)|*.csv"
        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = "ger"
        cmdAchaArquivo.InitDir = App6.Path
        cmdAchaArquivo.FileName = ""
        cmdAchaArquivo.DialogTitle = "Arquivo de Escolas"
        ' Setting Action shows the dialog; the chosen path is then read back from FileName.
        cmdAchaArquivo.Action = 1
        AbreArquivo = cmdAchaArquivo.FileName
    End Function

    ''' <summary>
    ''' Imports the file in a single transaction. Each line is split on ";", and only lines whose
    ''' first field is numeric and exactly 8 characters long are written: field 0 is the ID and
    ''' field 1 the description. For example, a file with a header line and three valid rows gives 4
    ''' lines read and 3 written. The transaction is committed only when at least one write
    ''' succeeded.
    ''' </summary>
    Private Sub ImportaCadastrodeEscolas()
        Dim lsArquivoEnderecos As String = AbreArquivo()
        Dim liArq As Short
        Dim lsLinha As String
        Dim typSQL As Object
        Dim llAlteracao As Boolean
        Dim lfQtdeRegistroLido As Double
        Dim lfQtdeRegistroGravado As Double
        Dim lsSQL As String
        Dim llExcluir As Boolean

        Try
            ' An empty path, including a cancelled dialog, stops the import before the file is
            ' opened or any transaction begins.
            If lsArquivoEnderecos = "" Then
                supSMsgBox("Para importar é necessário informar o aquivo exportado do SIOPE, com o cadastro das escolas do censo.", vbExclamation)
                Exit Sub
            End If

            ' FreeFile6 supplies an unused file number, which FileOpen6 binds to the chosen file
            ' for sequential input.
            liArq = FreeFile6(0)
            FileOpen6(liArq, lsArquivoEnderecos, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            ' The answer is captured before the transaction starts, but the delete itself runs
            ' inside it, so it is undone together with the rest when nothing ends up written.
            llExcluir = (supFMsgBox("Deseja excluir os locais de exercício, cadastrados e não vinculadas ao local de trabalho?", vbYesNo + vbQuestion, 0) = vbYes)

            supBeginTrans()

            Try
                If llExcluir Then
                    ' Removes only locations that no row in SIOPE_LOCAL_GP references, so linked
                    ' locations survive a re-import.
                    lsSQL = "DELETE " & _
                       "FROM SIOPE_LOCAL " & _
                        "WHERE ID NOT IN (SELECT ID_SIOPE_LOCAL FROM SIOPE_LOCAL_GP)"
                    If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If

                lfQtdeRegistroLido = 0
                lfQtdeRegistroGravado = 0

                ' Inclui o progress
                InstanciaProgressoCria("Importação", 1, True, "Importanto arquivo", " ", " ", " ", False)

                ' Pega a primeira linha
                Do While Not EOF6(liArq)
                    ' Pega a linha inteira
                    lsLinha = FileLineInput6(liArq)
                    lfQtdeRegistroLido = lfQtdeRegistroLido + 1

                    typSQL = Split6(lsLinha, ";", -1, CompareMethod.Binary)

                    ' A line such as "12345678;SCHOOL NAME" is processed, while a header line or a
                    ' 7-digit code is only counted as read. A line with a valid code but no ";"
                    ' has no field 1, and the resulting exception reaches the inner Catch, which
                    ' rolls back the whole import.
                    If IsNumeric6(typSQL(0)) AndAlso Len6(typSQL(0)) = 8 Then
                        InstanciaProgressoAtualiza("Importação", "Importanto arquivo", typSQL(0), " ", 0)

                        ' Looks up the ID to decide between INSERT and UPDATE; a failed lookup
                        ' aborts the entire import and reports the line number and code.
                        lsSQL = "SELECT ID FROM SIOPE_LOCAL WHERE ID = " & typSQL(0)
                        If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                            InstanciaProgressoDestroi()
                            supRollback()
                            supSMsgBox("Ocorreu erro na importação, Linha: " & CStr(lfQtdeRegistroLido) & " Escola: " & typSQL(0) & ".", vbInformation)
                            Exit Sub
                        End If

                        Try
                            If snpWork.EOF Then
                                lsSQL = "INSERT INTO SIOPE_LOCAL ("
                                lsSQL = lsSQL & "ID, "
                                lsSQL = lsSQL & "DS_LOCAL_SIOPE) "
                                lsSQL = lsSQL & " VALUES ("
                                lsSQL = lsSQL & typSQL(0)
                                lsSQL = lsSQL & ", " & Quote & supDuplicaAspas(typSQL(1)) & Quote & ""
                                lsSQL = lsSQL & ")"
                                llAlteracao = False
                            Else
                                lsSQL = "UPDATE SIOPE_LOCAL SET "
                                lsSQL = lsSQL & " DS_LOCAL_SIOPE = " & Quote & supDuplicaAspas(typSQL(1)) & Quote & ""
                                lsSQL = lsSQL & " WHERE "
                                lsSQL = lsSQL & "ID = " & typSQL(0)
                                llAlteracao = True
                            End If
                        Finally
                            ' The lookup recordset is closed before the write statement below is
                            ' executed.
                            snpWork.Close()
                        End Try

                        ' Inseri o registro
                        If supCreateRecordset(lsSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            ' A write that returns False is simply not counted, and the loop moves
                            ' on to the next line.
                            lfQtdeRegistroGravado = lfQtdeRegistroGravado + 1
                        End If

                        ' Log de Atualização
                        supLogAtualizacao(sbbButtonBar.Menu, If(llAlteracao = 0, "INC", "ALT") & " Local de Exercício Importado do SIOPE =" & mskcdLocalExercicio.Text)

                    End If

                Loop

                InstanciaProgressoDestroi()

                ' With zero rows written, the rollback also undoes the optional delete above; the
                ' final message is the same in both branches.
                If lfQtdeRegistroGravado = 0 Then
                    supRollback()

                    ' Mensagem de final da importação
                    supSMsgBox("Término da Importação." & vbCr & _
                     "Registros Lidos: " & lfQtdeRegistroLido & vbCr & _
                     "Registros Gravados: " & lfQtdeRegistroGravado, vbInformation)
                Else
                    supCommitTrans()

                    ' Mensagem de final da importação
                    supSMsgBox("Término da Importação." & vbCr & _
                     "Registros Lidos: " & lfQtdeRegistroLido & vbCr & _
                     "Registros Gravados: " & lfQtdeRegistroGravado, vbInformation)
                End If
            Catch
                ' Rolls back any error raised inside the transaction and rethrows it, so the outer
                ' handler reports it through supTrataErro.
                supRollback()
                Throw
            End Try

            FileClose6(liArq)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When the description still equals the baseline, Grava and Exclui are disabled. Cancel is
    ''' never set, so the unload itself is not blocked here.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            If glfDescricaoAnterior = txtdsLocalExercicio.Text Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the global search parameters that supConsultaTabela reads; the selected ID comes back
    ''' in glbItemSelect. An empty selection returns focus to the code field, otherwise the row is
    ''' loaded and focus moves to the description.
    ''' </summary>
    Public Sub mskcdLocalExercicio_ButtonClick()
        Try
            glbTituloConsulta = "Local de Exercício"
            glbNomeTabela = "SIOPE_LOCAL"
            glbCampo = "[ID][DS_LOCAL_SIOPE]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "10 50"
            glbRetorno = "ID"
            glbSQL = ""
            glbNomeDatabase = ""

            ' The search runs against the same company ODBC connection that the other queries use.
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdLocalExercicio.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdLocalExercicio)
                Exit Sub
            End If

            If mskcdLocalExercicio.Text = "" Then
                supVoltaCampo(mskcdLocalExercicio)
            Else
                Call Leitura()
                supVoltaCampo(txtdsLocalExercicio)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Requires a non-empty description, then refuses deletion when the ID is referenced by
    ''' SIOPE_LOCAL_GP or SIOPE_REGISTRO_CONTRATO. Only after that does it ask for confirmation and
    ''' check authorization. The Finally block returns focus to the description on every exit,
    ''' including the early ones.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim lsSQL As String

        Try
            If Trim(txtdsLocalExercicio.Text) = "" Then
                supVoltaCampo(txtdsLocalExercicio)
                Exit Sub
            End If

            ' Verifica exclusão
            If VerificaSeTemMovimento(mskcdLocalExercicio.Text) Then
                supSMsgBox("O Local de Exercício " & mskcdLocalExercicio.Text & ", está cadastrado na funcionalidade " & vbCr & "Local por Local de Exercício.", vbExclamation)
                Exit Sub

            End If

            If VerificaSeTemRegistroManutencao(mskcdLocalExercicio.Text) Then
                supSMsgBox("O Local de Exercício " & mskcdLocalExercicio.Text & ", está cadastrado na funcionalidade " & vbCr & "Manutenção Cadastral.", vbExclamation)
                Exit Sub

            End If

            ' Confirma exclusão
            If Not supConfirmaExclusao() Then
                Exit Sub
            Else
                ' Verifica autorização para a exclusão
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If
            End If

            lsSQL = "DELETE FROM SIOPE_LOCAL " & _
                    "WHERE ID = " & mskcdLocalExercicio.Text

            ' The DELETE and its log entry share one transaction, so the log row is kept only when
            ' the delete is committed.
            supBeginTrans()

            Try
                If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "EXC Local de Exercício no SIOPE =" & mskcdLocalExercicio.Text)

                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            ' Runs only after a successful commit; a rolled-back failure leaves the form filled.
            supLimpaForm(Form)

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        Finally
            supVoltaCampo(txtdsLocalExercicio)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the description and "Grava" authorization, then looks up the ID. A missing ID
    ''' produces an INSERT with linserir 0, and an existing one produces an UPDATE with linserir -1.
    ''' In both cases the description passes through supDuplicaAspas before it is placed between
    ''' Quote delimiters.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim lsSQL As String
        Dim rsp As DAORecordset
        Dim linserir As Short

        Try
            If Trim(txtdsLocalExercicio.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(txtdsLocalExercicio)
                Exit Sub
            End If

            ' Verifica autorização para a gravação
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            lsSQL = "SELECT ID FROM SIOPE_LOCAL WHERE ID = " & mskcdLocalExercicio.Text

            supBeginTrans()

            Try
                ' Abre leitura do cadastro de Local de Exercício
                If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsp) Then
                    Exit Sub
                End If

                Try
                    ' Verifica se está cadastrando
                    If rsp.EOF Then

                        lsSQL = "INSERT INTO SIOPE_LOCAL ("
                        lsSQL = lsSQL & "ID, "
                        lsSQL = lsSQL & "DS_LOCAL_SIOPE) "
                        lsSQL = lsSQL & " VALUES ("
                        lsSQL = lsSQL & mskcdLocalExercicio.Text
                        lsSQL = lsSQL & ", " & Quote & supDuplicaAspas(txtdsLocalExercicio.Text) & Quote & ""
                        lsSQL = lsSQL & ")"

                        linserir = 0
                    Else
                        ' verifica se está atualizando
                        lsSQL = "UPDATE SIOPE_LOCAL SET "
                        lsSQL = lsSQL & " DS_LOCAL_SIOPE = " & Quote & supDuplicaAspas(txtdsLocalExercicio.Text) & Quote & ""
                        lsSQL = lsSQL & " WHERE "
                        lsSQL = lsSQL & "ID = " & mskcdLocalExercicio.Text

                        linserir = -1
                    End If

                Finally
                    ' Closed before the INSERT or UPDATE runs, whether or not the statement was
                    ' built successfully.
                    rsp.Close()
                End Try

                ' Uses a separate supCreateRecordset call to execute the built statement; on
                ' failure the transaction is rolled back without a log entry.
                If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao(sbbButtonBar.Menu, If(linserir = 0, "INC", "ALT") & " Local de Exercício no SIOPE =" & mskcdLocalExercicio.Text)

                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            ' The form is cleared only after the commit, which disables Grava and Exclui again.
            supLimpaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints every row ordered by ID under a header built from the company name, the title, the
    ''' reference month and column captions. The form is cleared first. The loop stops early when
    ''' glbRelatorioCancelado becomes true, and the Finally block always restores the mouse pointer
    ''' and focus.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim lfContador As Short
        Dim lsLinha As String
        Dim rsp As DAORecordset

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            supLimpaForm(Form)

            ' cria o recordset
            If Not supCreateRecordset("SELECT * FROM SIOPE_LOCAL ORDER BY ID", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsp) Then
                Exit Sub
            End If

            Try
                ' Verifica se a tabela não está vazia
                If rsp.EOF Then
                    supSMsgBox("Tabela vazia!", vbExclamation)
                    Exit Sub
                End If

                'Inicializa a impressora
                If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & _
                              "<@Local de Exercício do SIOPE@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                              "<@" & "  Código     Descrição" & "@>", Nothing) Then Exit Sub

                Do While (Not rsp.EOF) AndAlso (Not glbRelatorioCancelado)

                    ' The ID is first formatted as a plain integer and then right-aligned in 8
                    ' characters, so 42 becomes six spaces followed by "42". Five spaces separate
                    ' it from the description.
                    lsLinha = Format6(Format6(rsp.Item("ID").Value, "#######0", 0, 0), "@@@@@@@@", 0, 0) & Space(5) & _
                              rsp.Item("DS_LOCAL_SIOPE").Value
                    supImprimeLinha(lsLinha, "")

                    rsp.MoveNext()

                    ' conta os registros
                    lfContador = lfContador + 1

                Loop
            Finally
                rsp.Close()
            End Try

            ' The blank line and the total count are printed only for a report that was not
            ' cancelled.
            If (Not glbRelatorioCancelado) Then
                lsLinha = ""
                supImprimeLinha(lsLinha, "")
                lsLinha = "Total listado............" & lfContador
                supImprimeLinha(lsLinha, "")
            End If

            supFinalizaRelatorio(Nothing)

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)

            Exit Sub
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskcdLocalExercicio)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form and stores the now-empty description as the new baseline for
    ''' Form_QueryUnload.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Call Limpa_Form()

            glfDescricaoAnterior = txtdsLocalExercicio.Text

            supVoltaCampo(mskcdLocalExercicio)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form under an hourglass pointer after the default control properties have been
    ''' applied.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call Limpa_Form()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row for the typed code. Grava is enabled according to supPermiteGravacao even when
    ''' no row exists, so a new code can be saved. The description, baseline and Exclui are set only
    ''' when the row is found. A failed query returns before any control changes.
    ''' </summary>
    Private Sub Leitura()
        Dim lsSQL As String
        Dim rsp As DAORecordset

        lsSQL = "SELECT * FROM SIOPE_LOCAL WHERE ID = " & mskcdLocalExercicio.Text
        If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsp) Then
            Exit Sub
        End If

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        ' Locks the code so that a later Grava or Exclui acts on the loaded ID; Limpa_Form unlocks
        ' it again.
        mskcdLocalExercicio.Enabled = False

        Try
            ' Verifica se o cadastro do Local de Exercício não está vazio
            If rsp.EOF Then Exit Sub

            ' Atribui conteúdo dos campos ao form
            txtdsLocalExercicio.Text = rsp.Item("DS_LOCAL_SIOPE").Value


            glfDescricaoAnterior = txtdsLocalExercicio.Text

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        Finally
            rsp.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Empties both fields, disables Grava and Exclui, and re-enables the code field; the form
    ''' controller, the button-bar clear and Form_Load all rely on this.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskcdLocalExercicio.Clear()
            txtdsLocalExercicio.Clear()

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskcdLocalExercicio.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdLocalExercicio_Leave()
        Try
            ' Skips the read when focus moved to the button bar, so clicking a button does not
            ' reload the row first.
            If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub
            If Not supValidaCampo(mskcdLocalExercicio) Then Exit Sub
            If Not supCampoPreenchido(mskcdLocalExercicio) Then Exit Sub
            Call Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Importação" event is handled; any other event name does nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try
            Select Case parEvento
                Case "Importação"
                    ImportaCadastrodeEscolas()
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Warns and keeps focus on the description when it is blank after validation, matching the
    ''' check that Grava performs.
    ''' </summary>
    Public Sub txtdsLocalExercicio_Leave()
        Try
            If Not supValidaCampo(txtdsLocalExercicio) Then Exit Sub

            If Trim(txtdsLocalExercicio.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(txtdsLocalExercicio)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns nonzero when SIOPE_LOCAL_GP has at least one row with this ID; TOP 1 limits the
    ''' query to a single-row existence check. When the query cannot be opened it returns True, so
    ''' Exclui treats the location as in use and blocks the delete.
    ''' </summary>
    Private Function VerificaSeTemMovimento(ByVal parValue As Double) As Short
        Dim lsSQL As String
        Dim rsp As DAORecordset

        lsSQL = String.Format("SELECT TOP 1 
                ID_SIOPE_LOCAL 
            FROM SIOPE_LOCAL_GP 
            WHERE ID_SIOPE_LOCAL = {0}", parValue)

        If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsp) Then
            VerificaSeTemMovimento = True
            Exit Function
        Else
            Try
                VerificaSeTemMovimento = (rsp.EOF = False)
            Finally
                rsp.Close()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Makes the same existence check against SIOPE_REGISTRO_CONTRATO; again, a query that fails to
    ''' open is treated as a match and blocks the delete.
    ''' </summary>
    Private Function VerificaSeTemRegistroManutencao(ByVal parValue As Double) As Short
        Dim lsSQL As String
        Dim rsp As DAORecordset

        lsSQL = String.Format("SELECT TOP 1 
                ID_SIOPE_LOCAL 
            FROM SIOPE_REGISTRO_CONTRATO 
            WHERE ID_SIOPE_LOCAL = {0}", parValue)

        If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsp) Then
            VerificaSeTemRegistroManutencao = True
            Exit Function
        Else
            Try
                VerificaSeTemRegistroManutencao = (rsp.EOF = False)
            Finally
                rsp.Close()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Passes the form to SUControlador, which provides the Form used by the other methods.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

End Class
