' Implements the controller behind a form that maintains CargoGrupo rows, each a numeric code and
' a description. The code field drives everything: the four navigation buttons, the lookup button
' and leaving the field all read a row by that code. The reads go into the shared recordset
' snpCargoGrupo, and the results fill both fields, lock the code field and enable Grava and Exclui
' through the permission checks. Grava inserts or updates depending on whether the code already
' exists, Exclui deletes unless a Cargo row refers to the code, and Imprime lists every row.
' Form_Load and Limpa propose the next free code through sequencia. The lookup screen and the
' modal form opened by cmdAtoLegal_Click receive and return their data through glb* global
' variables set here just before each call.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Public Class clrCargoGrupo
    Inherits SUControlador
    ''' <summary>
    ''' Shared recordset that is replaced by every lookup (navigation, Leitura, Grava,
    ''' cmdAtoLegal_Click, Form_Load); supCreateRecordset fills it when it is passed as the last
    ''' argument, and Form_Unload closes whichever one is current.
    ''' </summary>
    Private snpCargoGrupo As DAORecordset
    ''' <summary>
    ''' Assigned only in cmdAtoLegal_Click, where it becomes the middle part of glbItemSelect.
    ''' </summary>
    Dim LocNomeTabela2 As String

    ''' <summary>
    ''' Only the texts of mskcdCargoGrupo (code) and txtdsCargoGrupo (description) reach the
    ''' database; mskcdCargoGrupo_Leave checks for the four navigation buttons so that moving focus
    ''' onto them skips the lookup.
    ''' </summary>
    Public WithEvents cmdAtoLegal As SUControls.ISUCommandButton
    Public WithEvents txtdsCargoGrupo As SUControls.ISUMask
    Public WithEvents mskcdCargoGrupo As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdCargoGrupoAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroCargoGrupo As SUControls.ISUCommandButton
    Public WithEvents cmdProximoCargoGrupo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoCargoGrupo As SUControls.ISUCommandButton

    ''' <summary>
    ''' Needs a filled description and a positive code. If no CargoGrupo row has that code, it first
    ''' inserts one with the current description in its own transaction. It then sets the globals
    ''' and opens the frmCadastraAtoLegal modal. For example, code "12" with no row inserts (12,
    ''' description) before the modal opens. An existing row is left as it is, even if the
    ''' description on screen differs.
    ''' </summary>
    Public Sub cmdAtoLegal_Click()
        If supCampoPreenchido(txtdsCargoGrupo) = False Then
            Exit Sub
        End If

        ' Cleared before the code check, so these two globals end at 0 even when the code is not
        ' positive and nothing else runs.
        GlbcdMatriculaAtoL = 0
        glbSqContratoAtoL = 0

        LocNomeTabela2 = "Cargogrupo"

        ' Val returns 0 for empty or non-numeric text, so a blank code skips the insert and the
        ' modal.
        If Val(mskcdCargoGrupo.Text) > 0 Then

            Dim strSql As String = "SELECT * " & vbCrLf & _
                                   "                            FROM CargoGrupo " & vbCrLf & _
                                   "                           WHERE cdCargoGrupo =" & CStr(Val(mskcdCargoGrupo.Text))

            If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpCargoGrupo) Then
                Exit Sub
            End If

            If snpCargoGrupo.RecordCount = 0 Then

                ' Errors are routed to L0 only from this point on; a failure in the earlier select
                ' is not handled by it.
                On Error GoTo L0

                supBeginTrans()

                ' Same statement that sbbButtonBar_Grava uses for a new code: the numeric code,
                ' and the description inside double quotes after passing through supDuplicaAspas.
                strSql = String.Format("INSERT INTO CargoGrupo " & vbCrLf & _
                           "                               ( " & vbCrLf & _
                           "                                  cdCargoGrupo" & vbCrLf & _
                           "                                  ,dsCargoGrupo" & vbCrLf & _
                           "                               )   " & vbCrLf & _
                           "                          VALUES " & vbCrLf & _
                           "                               (" & vbCrLf & _
                           "                                  {0}  " & vbCrLf & _
                           "                                  ,""{1}""  " & vbCrLf & _
                           "                               )", Val(mskcdCargoGrupo.Text), supDuplicaAspas(txtdsCargoGrupo.Text))

                ' lngRowsAffected is never reassigned, so the log entry below always begins with
                ' "INC".
                Dim lngRowsAffected As Int16 = 0

                ' Statements that return no rows are run through supCreateRecordset without a
                ' recordset argument and with Cursor_Entrada_Apenas_Leitura. On failure the
                ' transaction is rolled back and the handler stops before the modal.
                If Not supCreateRecordset(strSql, 0, _
                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                 TipoRecordset.Cursor_Entrada_Apenas_Leitura, _
                 glbPlataforma) Then

                    supRollback()
                    Exit Sub

                End If

                ' Here the log call comes after the commit, whereas sbbButtonBar_Grava and
                ' sbbButtonBar_Exclui log inside the transaction.
                supCommitTrans()

                supLogAtualizacao(sbbButtonBar.Menu, If(lngRowsAffected = 0, "INC", "ALT") & _
                                   " CargoGrupo =" & _
                                   VB6Methods.Format6(mskcdCargoGrupo.Text, "000", 0, 0))


            End If

            ' glbChaveAtoL takes the code field's raw text, not its Val result, so any leading
            ' zeros in the text are kept.
            GlbcdMatriculaAtoL = 3 ' Cargo
            glbChaveAtoL = CStr(mskcdCargoGrupo.Text)
            GlbcdTipoMovimentoAto = 7
            glbFrmMovimentoLegalIndividual = True
            glbNmModulo = "CAR1"
            ' With LocNomeTabela2 = "Cargogrupo" this yields "TB@Cargogrupo@@". It also overwrites
            ' the same global that mskcdCargoGrupo_ButtonClick reads as the lookup result.
            glbItemSelect = "TB@" + LocNomeTabela2 + "@" + "@"
            GlbcdTipoMovimentoAto = 7
            GlbcdTipoEfetividade = 0
            cmdAtoLegal.Enabled = False
            glbDocumentoLegal.InModulo = "CS"
            cmdAtoLegal.Enabled = True
            Dim objLOC As clrCadastraAtoLegal

            ' Creates the form and controller pair and reads the menu permissions before showing
            ' the form modally.
            objLOC = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
            supLePermissoesFuncao(sbbButtonBar.Menu)
            supAbreFormModal(objLOC, "", True)
            ' Keeps the normal path from falling into the error handler below.
            Exit Sub

L0:
            ' A result of 1 disables the button and retries the failing statement with Resume. A
            ' result of 2 falls through to clearing the form. Any other result leaves the Sub.
            Select Case supVerificaErro(Err)
                Case 1 : cmdAtoLegal.Enabled = False : Resume
                Case 2
                Case Else : Exit Sub
            End Select

            supLimpaForm(Form)
            cmdAtoLegal.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End If

    End Sub

    ''' <summary>
    ''' Shows the row with the largest code below the current one. For example, with codes 1, 3 and
    ''' 7 and field "7", the query returns code 3. An empty field gives Val 0, so the query looks
    ''' for codes below 0.
    ''' </summary>
    Public Sub cmdCargoGrupoAnterior_Click()
        Dim strSQL As String

        Try

            cmdCargoGrupoAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            strSQL = String.Format("SELECT * " & vbCrLf & _
                                   "                             FROM CargoGrupo " & vbCrLf & _
                                   "                            WHERE cdCargoGrupo IN" & vbCrLf & _
                                   "                                                  (" & vbCrLf & _
                                   "                                                     SELECT MAX(cdCargoGrupo) " & vbCrLf & _
                                   "                                                       FROM CargoGrupo" & vbCrLf & _
                                   "                                                      WHERE cdCargoGrupo < {0}" & vbCrLf & _
                                   "                                                  )", Val(mskcdCargoGrupo.Text))
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
             TipoRecordset.Somente_Leitura, glbPlataforma, snpCargoGrupo) Then
                Exit Sub
            End If

            ' EOF means nothing lower exists. The fields keep their values, the code field is
            ' unlocked and gets focus again.
            If snpCargoGrupo.EOF = True Then
                cmdCargoGrupoAnterior.Enabled = True
                mskcdCargoGrupo.Enabled = True
                supVoltaCampo(mskcdCargoGrupo)
                Exit Sub
            Else
                If mskcdCargoGrupo.Text = "" Then
                    ' The result holds only rows with that single maximum code, so MovePrevious
                    ' from the first row reaches BOF and MoveFirst brings the cursor back onto the
                    ' fetched code.
                    snpCargoGrupo.MoveLast(0)
                Else
                    snpCargoGrupo.MovePrevious()
                End If
                If snpCargoGrupo.BOF = True Then
                    snpCargoGrupo.MoveFirst()
                End If
            End If

            ' Once a stored row is shown, the code field is locked below, so only the description
            ' can be edited before Grava.
            mskcdCargoGrupo.Text = snpCargoGrupo("cdCargoGrupo").Value
            txtdsCargoGrupo.Text = snpCargoGrupo("dsCargoGrupo").Value

            cmdAtoLegal.Enabled = True
            ' Exclui and Grava follow the permission checks for this form, while Limpa is always
            ' enabled.
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskcdCargoGrupo.Enabled = False
            supVoltaCampo(txtdsCargoGrupo)
            ' When supCreateRecordset fails, the early exit skips this and the button stays
            ' disabled; the Finally block only restores the mouse pointer.
            cmdCargoGrupoAnterior.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Fills the globals read by supConsultaTabela: title, table, bracketed field and column lists,
    ''' and glbRetorno naming the column to return. After the lookup it reads the chosen code back
    ''' from glbItemSelect. An empty result returns focus to the code field and disables
    ''' cmdAtoLegal; otherwise Leitura loads the row.
    ''' </summary>
    Public Sub mskcdCargoGrupo_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            'Atribui um título à tela de consulta
            glbTituloConsulta = "Código"

            'Atribui o nome da tabela à variável pública
            glbNomeTabela = "CargoGrupo"

            'Atribui o nome dos campos à variável pública
            glbCampo = "[cdCargoGrupo][DsCargoGrupo]"

            'Atribui o nome das colunas à variável pública
            glbNomeColunas = "[Código] [Descrição]"

            'Atribui o campo a ser retornado à variável pública
            glbRetorno = "cdCargoGrupo"

            'Atribui uma Clausula SQL à variável pública, se necessário
            glbSQL = ""
            glbNomeDatabase = ""

            'Chama a tela de consulta
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect is treated as a cancelled lookup.
            If glbItemSelect <> "" Then

                mskcdCargoGrupo.Text = CType(glbItemSelect, String)

                cmdAtoLegal.Enabled = True

            Else

                supVoltaCampo(mskcdCargoGrupo)
                cmdAtoLegal.Enabled = False
                Exit Sub

            End If

            ' Leitura is only called when the field actually holds text after the assignment.
            If mskcdCargoGrupo.Text = "" Then

                supVoltaCampo(mskcdCargoGrupo)

            Else

                Leitura()

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Requires a non-empty description and refuses when any Cargo row uses this code. After
    ''' confirmation and the "Exclui" authorization, one transaction writes the log entry, deletes
    ''' the row and calls DeletaFiltroResultadoCod. The form is then cleared. A declined
    ''' confirmation keeps the data and returns focus to the description.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo L0

        If Trim(txtdsCargoGrupo.Text) = "" Then
            supVoltaCampo(txtdsCargoGrupo)
            Exit Sub
        End If

        ' ProcuraNoCargo returns -1 as soon as at least one Cargo row has this code.
        If ProcuraNoCargo(mskcdCargoGrupo.Text) = -1 Then
            supSMsgBox("Existe cargo cadastrado com este Grupo.", vbExclamation)
            supVoltaCampo(txtdsCargoGrupo)
            Exit Sub
        End If

        If supConfirmaExclusao() = True Then

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If

            ' The log call sits inside the transaction, before the DELETE runs.
            supBeginTrans()

            supLogAtualizacao(sbbButtonBar.Menu, "EXC CargoGrupo =" & _
                              VB6Methods.Format6(mskcdCargoGrupo.Text, "000", 0, 0))

            Dim strSql As String = String.Format("DELETE FROM CargoGrupo " & vbCrLf & _
                                                 "                                 WHERE cdCargoGrupo = {0}", Val(mskcdCargoGrupo.Text))

            If Not supCreateRecordset(strSql, _
             0, _
             glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
             TipoRecordset.Cursor_Entrada_Apenas_Leitura, _
             glbPlataforma) Then

                supRollback()
                Exit Sub

            End If

            ' Called with the same arguments by sbbButtonBar_Grava, in both cases before the
            ' commit.
            DeletaFiltroResultadoCod(0, 0, 1)

            supCommitTrans()

            supLimpaForm(Form)
            cmdAtoLegal.Enabled = False

        Else

            supVoltaCampo(txtdsCargoGrupo)
            cmdAtoLegal.Enabled = False

        End If

        Exit Sub

L0:
        ' A result of 1 retries the statement with Resume. A result of 2 clears the form and
        ' restores the pointer. Any other result just ends the Sub.
        Select Case supVerificaErro(Err)
            Case 1 : cmdAtoLegal.Enabled = False : Resume
            Case 2 : supLimpaForm(Form) : cmdAtoLegal.Enabled = False : VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Saves the current code and description. It reads the row for the code, checks the "Grava"
    ''' authorization and opens a transaction. It then runs an INSERT when the code is new or an
    ''' UPDATE when it exists, logs INC or ALT, calls DeletaFiltroResultadoCod and commits. Finally
    ''' it reopens snpCargoGrupo on the whole table and clears the form. For example, with codes 1
    ''' and 2 stored, saving code 2 logs "ALT" and saving code 5 logs "INC".
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim sngSgn As Short

        On Error GoTo L0

        If Trim(txtdsCargoGrupo.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(txtdsCargoGrupo)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' The existence check runs before the authorization, so a refused authorization leaves
        ' without opening a transaction.
        Dim strSql As String = String.Format("SELECT * " & vbCrLf & _
                                             "                         FROM CargoGrupo " & vbCrLf & _
                                             "                        WHERE cdCargoGrupo = {0}", Val(mskcdCargoGrupo.Text))

        If Not supCreateRecordset(strSql, _
         0, _
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
         TipoRecordset.Somente_Leitura, _
         glbPlataforma, _
         snpCargoGrupo) Then

            Exit Sub

        End If

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Exit Sub
        End If

        supBeginTrans()

        If snpCargoGrupo.EOF = True Then

            strSql = String.Format("INSERT INTO CargoGrupo " & vbCrLf & _
                                   "                           ( " & vbCrLf & _
                                   "                              cdCargoGrupo" & vbCrLf & _
                                   "                              ,dsCargoGrupo" & vbCrLf & _
                                   "                           )  " & vbCrLf & _
                                   "                      VALUES " & vbCrLf & _
                                   "                          ( " & vbCrLf & _
                                   "                              {0} " & vbCrLf & _
                                   "                              ,""{1}"" " & vbCrLf & _
                                   "                          )", Val(mskcdCargoGrupo.Text), supDuplicaAspas(txtdsCargoGrupo.Text))


            ' sngSgn records which statement was built: 0 for INSERT, -1 for UPDATE; the log
            ' prefix below is chosen from it.
            sngSgn = 0

        Else

            ' cdCargoGrupo is set to the same value used in WHERE, so the key stays unchanged and
            ' only the description changes.
            strSql = String.Format("UPDATE CargoGrupo " & vbCrLf & _
                                   "                          SET  " & vbCrLf & _
                                   "                              cdCargoGrupo  = {0}" & vbCrLf & _
                                   "                              ,dsCargoGrupo = ""{1}""" & vbCrLf & _
                                   "                        WHERE cdCargoGrupo  = {2}", Val(mskcdCargoGrupo.Text), supDuplicaAspas(txtdsCargoGrupo.Text), Val(mskcdCargoGrupo.Text))


            sngSgn = -1

        End If

        If Not supCreateRecordset(strSql, _
         0, _
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
         TipoRecordset.Cursor_Entrada_Apenas_Leitura, _
         glbPlataforma) Then

            supRollback()
            Exit Sub

        End If

        ' Logged inside the transaction, before the commit.
        supLogAtualizacao(sbbButtonBar.Menu, If(sngSgn = 0, "INC", "ALT") & _
                          " CargoGrupo =" & _
                          VB6Methods.Format6(mskcdCargoGrupo.Text, "000", 0, 0))


        DeletaFiltroResultadoCod(0, 0, 1)

        supCommitTrans()

        ' The recordset is closed and reopened with the bare table name, the same form Form_Load
        ' uses, so it no longer points at the single-row select.
        snpCargoGrupo.Close()

        strSql = "CargoGrupo"

        If Not supCreateRecordset(strSql, _
         0, _
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
         TipoRecordset.Somente_Leitura, _
         glbPlataforma, snpCargoGrupo) Then
            Exit Sub
        End If

        cmdAtoLegal.Enabled = False
        supLimpaForm(Form)
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

L0:
        ' A result of 1 retries the statement with Resume. A result of 2 clears the form and
        ' restores the pointer. Any other result ends the Sub without further action.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Form) : VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Clears the form, then prints every CargoGrupo row in code order as one detail line each,
    ''' followed by a blank line and a count. An empty table shows "Tabela vazia." and prints
    ''' nothing. For example, three rows end with "Total listado............3".
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim snpRelatorio As DAORecordset
        ' Starts at 0 and counts only the rows actually printed, so a cancelled report shows fewer
        ' than the table holds.
        Dim intCont As Short

        Try

            'LIMPA OS FORMULÁRIO
            supLimpaForm(Form)

            'INICIALIZA O RECORDSET REFERENTE AO RELATORIO
            If Not supCreateRecordset("SELECT * " & vbCrLf & _
                                      "                            FROM CargoGrupo " & vbCrLf & _
                                      "                        ORDER BY cdCargoGrupo", _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Somente_Leitura, glbPlataforma, snpRelatorio) Then

                Exit Sub

            End If

            If snpRelatorio.EOF = True Then
                supSMsgBox("Tabela vazia.", vbExclamation)
                FimRelatorioImprime(snpRelatorio)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The header combines the company name and the reference date formatted "mm/yyyy". A
            ' False return ends the report through the same cleanup.
            If supInicializaRelatorio(185, _
                                      "<@" & glbNomeEmpresa & _
                                      "@><@Data Ref. " & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", _
                                      Nothing) = False Then
                FimRelatorioImprime(snpRelatorio)
                Exit Sub
            End If

            ' glbRelatorioCancelado is checked before each row, so a cancel stops the loop at a
            ' row boundary.
            While (snpRelatorio.EOF = False) AndAlso (glbRelatorioCancelado = False)

                glbColunas(1).dsTexto = snpRelatorio("cdCargoGrupo").Value
                ' Column 2 gets a single space, so only columns 1 and 3 carry data.
                glbColunas(2).dsTexto = " "
                glbColunas(3).dsTexto = snpRelatorio("dsCargoGrupo").Value

                supMontaImprimeLinhaDetalhe()

                intCont = intCont + 1

                snpRelatorio.MoveNext()

            End While

            supImprimeLinha("", "")

            supImprimeLinha(String.Concat("Total listado............", CStr(intCont)), "")

            supFinalizaRelatorio(Nothing)

            FimRelatorioImprime(snpRelatorio)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Common cleanup for every exit after the report recordset was opened. It closes the
    ''' recordset, restores the pointer and returns focus to the code field. It is not reached when
    ''' the recordset cannot be opened or when an exception is caught.
    ''' </summary>
    Private Sub FimRelatorioImprime(ByVal snpRelatorio As DAORecordset)

        snpRelatorio.Close()
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        supVoltaCampo(mskcdCargoGrupo)

    End Sub

    ''' <summary>
    ''' Resets the form for a new entry. It clears and unlocks the code field, disables Grava,
    ''' Exclui and cmdAtoLegal, and pre-fills the lowest free code through sequencia.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            Limpa_form()
            sequencia()
            cmdAtoLegal.Enabled = False
            supVoltaCampo(mskcdCargoGrupo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the row with the smallest code; EOF happens only when the subquery finds no row, as
    ''' with an empty table.
    ''' </summary>
    Public Sub cmdPrimeiroCargoGrupo_Click()

        Try

            cmdPrimeiroCargoGrupo.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * " & vbCrLf & _
                                      "                            FROM CargoGrupo " & vbCrLf & _
                                      "                           WHERE cdCargoGrupo IN " & vbCrLf & _
                                      "                                                 (" & vbCrLf & _
                                      "                                                    SELECT MIN(cdCargoGrupo) " & vbCrLf & _
                                      "                                                      FROM CargoGrupo" & vbCrLf & _
                                      "                                                 )", 0, _
                                                                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                                               TipoRecordset.Somente_Leitura, _
                                                                               glbPlataforma, _
                                                                               snpCargoGrupo) Then
                Exit Sub
            End If

            If snpCargoGrupo.EOF = True Then
                cmdPrimeiroCargoGrupo.Enabled = True
                mskcdCargoGrupo.Enabled = True
                supVoltaCampo(mskcdCargoGrupo)
                Exit Sub
            Else
                snpCargoGrupo.MoveFirst()
            End If

            mskcdCargoGrupo.Text = snpCargoGrupo("cdCargoGrupo").Value
            txtdsCargoGrupo.Text = snpCargoGrupo("dsCargoGrupo").Value

            cmdAtoLegal.Enabled = True
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskcdCargoGrupo.Enabled = False
            supVoltaCampo(txtdsCargoGrupo)

            cmdPrimeiroCargoGrupo.Enabled = True


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try


    End Sub

    ''' <summary>
    ''' Shows the row with the smallest code above the current one. For example, with codes 1, 3 and
    ''' 7, field "3" fetches 7 and field "7" reaches EOF. An empty field gives Val 0, so the query
    ''' returns the smallest positive code.
    ''' </summary>
    Public Sub cmdProximoCargoGrupo_Click()
        Dim strSQL As String

        Try

            cmdProximoCargoGrupo.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            strSQL = String.Format("SELECT * " & vbCrLf & _
                                   "                             FROM CargoGrupo " & vbCrLf & _
                                   "                            WHERE cdCargoGrupo IN " & vbCrLf & _
                                   "                                                  (" & vbCrLf & _
                                   "                                                     SELECT MIN(cdCargoGrupo) " & vbCrLf & _
                                   "                                                       FROM CargoGrupo " & vbCrLf & _
                                   "                                                      WHERE cdCargoGrupo > {0}" & vbCrLf & _
                                   "                                                  )", Val(mskcdCargoGrupo.Text))

            If Not supCreateRecordset(strSQL, _
                                      0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Somente_Leitura, _
                                      glbPlataforma, _
                                      snpCargoGrupo) Then
                Exit Sub
            End If

            If snpCargoGrupo.EOF = True Then
                cmdProximoCargoGrupo.Enabled = True
                mskcdCargoGrupo.Enabled = True
                supVoltaCampo(mskcdCargoGrupo)
                Exit Sub
            Else
                If mskcdCargoGrupo.Text = "" Then
                    ' As in the previous-row handler, the result holds only one code value.
                    ' MoveNext from it reaches EOF and MoveLast returns the cursor to that row.
                    snpCargoGrupo.MoveFirst()
                Else
                    snpCargoGrupo.MoveNext()
                End If
                If snpCargoGrupo.EOF = True Then
                    snpCargoGrupo.MoveLast(0)
                End If
            End If

            mskcdCargoGrupo.Text = snpCargoGrupo("cdCargoGrupo").Value
            txtdsCargoGrupo.Text = snpCargoGrupo("dsCargoGrupo").Value

            cmdAtoLegal.Enabled = True

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskcdCargoGrupo.Enabled = False

            supVoltaCampo(txtdsCargoGrupo)
            cmdProximoCargoGrupo.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try


    End Sub

    ''' <summary>
    ''' Shows the row with the largest code, using the same steps as cmdPrimeiroCargoGrupo_Click
    ''' with MAX instead of MIN.
    ''' </summary>
    Public Sub cmdUltimoCargoGrupo_Click()

        Try

            cmdUltimoCargoGrupo.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * " & vbCrLf & _
                                      "                            FROM CargoGrupo " & vbCrLf & _
                                      "                           WHERE cdCargoGrupo IN " & vbCrLf & _
                                      "                                                 (" & vbCrLf & _
                                      "                                                    SELECT MAX(cdCargoGrupo) " & vbCrLf & _
                                      "                                                      FROM CargoGrupo" & vbCrLf & _
                                      "                                                 )", 0, _
                                                                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                                               TipoRecordset.Somente_Leitura, _
                                                                               glbPlataforma, _
                                                                               snpCargoGrupo) Then
                Exit Sub
            End If

            If snpCargoGrupo.EOF = True Then
                cmdUltimoCargoGrupo.Enabled = True
                mskcdCargoGrupo.Enabled = True
                supVoltaCampo(mskcdCargoGrupo)
                Exit Sub
            Else
                snpCargoGrupo.MoveLast(0)
            End If

            mskcdCargoGrupo.Text = snpCargoGrupo("cdCargoGrupo").Value
            txtdsCargoGrupo.Text = snpCargoGrupo("dsCargoGrupo").Value

            cmdAtoLegal.Enabled = True

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskcdCargoGrupo.Enabled = False
            supVoltaCampo(txtdsCargoGrupo)

            cmdUltimoCargoGrupo.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Applies the standard form properties and opens snpCargoGrupo on the whole table. It then
    ''' clears the fields and proposes the next free code. If the recordset cannot be opened, the
    ''' early exit also skips clearing the fields and the code proposal.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Form)
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("CargoGrupo", 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Somente_Leitura, _
                                      glbPlataforma, _
                                      snpCargoGrupo) Then
                Exit Sub
            End If

            Limpa_form()

            cmdAtoLegal.Enabled = False

            sequencia()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Any exception from Close is swallowed, and Cancel is never set, so unloading always
    ''' continues.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            snpCargoGrupo.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row for the current code. Grava is enabled by permission and the code field is
    ''' locked, whether or not the row exists, so an unknown code becomes a new entry. Only an
    ''' existing row fills the description and enables Exclui. If the code is unknown, the
    ''' description keeps whatever was typed.
    ''' </summary>
    Private Sub Leitura()

        Dim strSql As String = String.Format("SELECT * " & vbCrLf & _
                                    "                         FROM CargoGrupo " & vbCrLf & _
                                    "                        WHERE cdCargoGrupo = {0}", Val(mskcdCargoGrupo.Text))

        If Not supCreateRecordset(strSql, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.Somente_Leitura, _
                                  glbPlataforma, _
                                  snpCargoGrupo) Then
            Exit Sub
        End If

        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        mskcdCargoGrupo.Enabled = False

        If snpCargoGrupo.EOF = False Then

            txtdsCargoGrupo.Text = snpCargoGrupo("dsCargoGrupo").Value
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        End If

    End Sub

    ''' <summary>
    ''' Empties both fields, disables Grava and Exclui and unlocks the code field; it does not
    ''' propose a code, which callers do through sequencia.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            mskcdCargoGrupo.Clear()
            txtdsCargoGrupo.Clear()
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            mskcdCargoGrupo.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing when focus moves to a navigation button, so that button's handler works from
    ''' the unchanged code text. Otherwise the field must pass validation and be filled before
    ''' Leitura loads the row and cmdAtoLegal is enabled.
    ''' </summary>
    Public Sub mskcdCargoGrupo_Leave()

        Try

            If Form.ActiveControl6 Is cmdProximoCargoGrupo Then Exit Sub
            If Form.ActiveControl6 Is cmdCargoGrupoAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroCargoGrupo Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoCargoGrupo Then Exit Sub

            If supValidaCampo(mskcdCargoGrupo) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskcdCargoGrupo) = False Then
                Exit Sub
            End If

            Leitura()

            cmdAtoLegal.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 when at least one Cargo row has the code now in mskcdCargoGrupo.Text, and 0
    ''' otherwise. It also returns 0 if the query cannot be run.
    ''' </summary>
    Private Function ProcuraNoCargo(ByVal mskCdPlano As Object) As Short

        ProcuraNoCargo = 0

        Dim strSql As String = String.Format("SELECT cdCargoGrupo " & vbCrLf & _
                                             "                         FROM Cargo " & vbCrLf & _
                                             "                        WHERE cdCargoGrupo = {0}", Val(mskcdCargoGrupo.Text))

        Dim snpProcura As DAORecordset
        ' Not applied to the Boolean result and compared with 0 is true exactly when
        ' supCreateRecordset returned True.
        If (Not supCreateRecordset(strSql, _
         0, _
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
         TipoRecordset.Somente_Leitura, _
         glbPlataforma, _
         snpProcura)) = 0 Then
            If snpProcura.EOF = False Then
                ProcuraNoCargo = -1
            End If
            snpProcura.Close()
        End If

    End Function


    ''' <summary>
    ''' Finds the lowest unused code. The first branch yields 1 when code 1 is missing from a
    ''' non-empty table. The second branch yields one more than the smallest code whose successor is
    ''' missing. UNION removes duplicates and the ascending order puts the lowest first. For
    ''' example, codes 2, 3 and 5 give {1, 4}, so 1 is proposed; codes 1, 2 and 4 give {3}, so 3 is
    ''' proposed.
    ''' </summary>
    Private Sub sequencia()
        Dim snpSequencia As DAORecordset

        If (Not supCreateRecordset(" SELECT 1 AS UltimoCod " & vbCrLf & _
                              "                         FROM CargoGrupo " & vbCrLf & _
                              "                        WHERE NOT EXISTS " & vbCrLf & _
                              "                                         (" & vbCrLf & _
                              "                                            SELECT 1 " & vbCrLf & _
                              "                                              FROM CargoGrupo " & vbCrLf & _
                              "                                             WHERE cdCargoGrupo = 1" & vbCrLf & _
                              "                                         ) " & vbCrLf & _
                              "                        UNION" & vbCrLf & _
                              "                              SELECT MIN(cdCargoGrupo)+1 AS UltimoCod" & vbCrLf & _
                              "                                FROM CargoGrupo TP1" & vbCrLf & _
                              "                               WHERE NOT EXISTS " & vbCrLf & _
                              "                                                (" & vbCrLf & _
                              "                                                   SELECT 1 " & vbCrLf & _
                              "                                                     FROM CargoGrupo TP2" & vbCrLf & _
                              "                                                    WHERE (TP1.cdCargoGrupo +1) = TP2.cdCargoGrupo" & vbCrLf & _
                              "                                                )" & vbCrLf & _
                              "                            ORDER BY UltimoCod ASC", 0, _
                                                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                                   TipoRecordset.Somente_Leitura, _
                                                                   glbPlataforma, _
                                                                   snpSequencia)) = 0 Then
            ' Proposals above 999 are replaced by "999": with codes 1 through 999 present, the
            ' query yields 1000 and the field shows 999. With no row, the field gets "1".
            If snpSequencia.EOF = False Then
                If snpSequencia("UltimoCod").Value <= 999 Then
                    mskcdCargoGrupo.Text = snpSequencia("UltimoCod").Value
                Else
                    mskcdCargoGrupo.Text = "999"
                End If
            Else
                mskcdCargoGrupo.Text = "1"
            End If
            snpSequencia.Close()
        End If

    End Sub

    ''' <summary>
    ''' Skips its checks when focus moves to the button bar, because Grava and Exclui check the
    ''' description themselves. Otherwise it runs validation and supCampoPreenchido, ignoring the
    ''' filled-field result.
    ''' </summary>
    Public Sub txtDsCargoGrupo_Leave()

        Try

            If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            If supValidaCampo(txtdsCargoGrupo) = False Then
                Exit Sub
            End If

            supCampoPreenchido(txtdsCargoGrupo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' parForm is handed to the SUControlador constructor.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
