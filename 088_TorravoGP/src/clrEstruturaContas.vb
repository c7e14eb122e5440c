' Maintains accounting classification types for one integration type: a header row in
' TipoClassificacaoContabil plus one TipoClassificacaoContabilCampo row per configured variable
' field, edited through text fields and a grid. The integration type is chosen first and then
' locked. Typing a classification code runs Leitura, and the four navigation buttons load a record
' directly; either way MontaGrid rebuilds the in-memory array glfTabelaCampo, which the grid reads
' through Fetch and writes through CellValidate. Grava writes the header and then deletes and
' reinserts every child row in one transaction, and Exclui deletes the children before the header.
' Every lookup sets the shared glb* globals and the platform connection pair before calling
' supConsultaTabela.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Public Class clrEstruturaContas
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Grid backing store, indexed from 1 with index 0 left unused, so array positions match grid
    ''' row numbers. Per row: campo1 is the field number, campo2 its screen label and campo3 the
    ''' data kind (S, I, N or blank). campo4 is the indicator code, campo5 the indicator description
    ''' and campo6 a "-1"/"0" flag. campo7 is the account flag: "Sim" or blank when loaded,
    ''' uppercased S/N text when edited.
    ''' </summary>
    Dim glfTabelaCampo() As typQualquer
    ''' <summary>
    ''' Save mode: Leitura sets -1 when the typed code has no stored header, so Grava inserts;
    ''' loading an existing record sets 0, so Grava updates. Grava treats any nonzero value as true.
    ''' </summary>
    Dim glfInIncluir As Short

    ''' <summary>
    ''' Doubles single quotes so the text can sit inside a quoted SQL literal, e.g. O'Brien becomes
    ''' O''Brien.
    ''' </summary>
    Private Function TextoSQL(ByVal valor As Object) As String
        Return Convert.ToString(valor).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Produces a numeric SQL literal from a control value. Trimmed all-digit text is returned
    ''' unchanged. Anything else goes through Val and CLng, so "12a" gives 12, "" gives 0, "-5"
    ''' gives -5 and "2.5" rounds to 2, because CLng rounds ties to even. A non-digit value beyond
    ''' the Long range makes CLng throw.
    ''' </summary>
    Private Function NumeroSQL(ByVal valor As Object) As String
        Dim texto As String = Trim(Convert.ToString(valor))
        ' The Like pattern matches any string containing a non-digit, so this branch keeps purely
        ' numeric text exactly as typed, leading zeros included (e.g. "007").
        If texto <> "" AndAlso Not texto Like "*[!0-9]*" Then Return texto
        Return CLng(Val(texto)).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Only runs the standard field validation when focus leaves the checkbox; any exception goes
    ''' to supTrataErro.
    ''' </summary>
    Sub chkObrigacaoEmpresa_Leave()
        Try
            supValidaCampo(chkObrigacaoEmpresa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the sequence lookup for the indicator on the clicked row. It acts only when the click
    ''' lands on the grid's current row, so glfTabelaCampo(Row) and the RowIndex used in the SQL
    ''' refer to the same entry.
    ''' </summary>
    Sub tgrnrCampo_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)
        Try
            If Row <> tgrnrCampo.RowIndex Then
                Exit Sub
            End If

            ' Column 6 shows campo6; the lookup needs a positive indicator code in campo4,
            ' otherwise the click does nothing.
            If Col = 6 And Val(glfTabelaCampo(Row).campo4) > 0 Then
                ' Platform 1 names the company database and clears the ODBC connect string; any
                ' other platform uses the ODBC connect string and clears the name. This same pair
                ' is set before each supConsultaTabela call in this class.
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

                glbTituloConsulta = "Indicador Funcional Sequência"
                glbNomeTabela = "IndicadorFuncionalSequencia"
                glbCampo = "[nrSequencia] [dsSequencia]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "nrSequencia"

                glbSQL = $"SELECT *
                        FROM IndicadorFuncionalSequencia
                        WHERE cdIndicador = {Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo4)}
                        ORDER BY dsSequencia"

                supConsultaTabela("", Nothing)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup for classification codes of the current integration type. Picking one loads it
    ''' through Leitura and moves focus to the description; cancelling returns focus to the code
    ''' field.
    ''' </summary>
    Sub txtcdTipo_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Estrutura das Contas"
            glbNomeTabela = "TipoClassificacaoContabil"
            glbCampo = "[cdTipoClassificacao] [dsTipoClassificacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "10 30"
            glbRetorno = "cdTipoClassificacao"
            ' NumeroSQL turns an empty integration field into 0, so the lookup then lists rows
            ' with cdTipoIntegracao = 0.
            glbSQL = $"SELECT *
                    FROM TipoClassificacaoContabil
                    WHERE cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                    ORDER BY dsTipoClassificacao"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect is taken to mean that nothing was picked in the lookup.
            If glbItemSelect <> "" Then
                txtcdTipo.Text = glbItemSelect
                Call Leitura()
                supVoltaCampo(txtdsTipo)
            Else
                supVoltaCampo(txtcdTipo)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' The Finally block restores the pointer on every exit path, the early Exit Sub ones
            ' included.
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Lookup for integration types, limited to codes below 100. The chosen code is only copied
    ''' into the field; mskcdtipointegracao_Leave later checks it, fills its description and locks
    ''' the field.
    ''' </summary>
    Sub mskcdtipointegracao_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Tipo Integração"
            glbNomeTabela = "TipoIntegracao"
            glbCampo = "[cdTipoIntegracao] [dsTipoIntegracao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoIntegracao"
            glbSQL = "SELECT *
                    FROM TipoIntegracao
                    WHERE cdTipoIntegracao < 100
                    ORDER BY dsTipoIntegracao"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then mskcdtipointegracao.Text = glbItemSelect

            supVoltaCampo(mskcdtipointegracao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the loaded classification and its field rows. The guards run in this order: a loaded
    ''' record (non-blank description), no use of the code in the integration's Variavel table, user
    ''' confirmation, then menu authorization. Each failing guard leaves the data untouched.
    ''' </summary>
    Sub sbbButtonBar_Exclui()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Trim(txtdsTipo.Text) = "" Then
                supVoltaCampo(txtdsTipo)
                Exit Sub
            End If

            ' procuraTipoVariavel returns True when the code appears in Variavel<n>, n being the
            ' integration type (e.g. Variavel3 for type 3); such a classification is not deleted.
            If procuraTipoVariavel(txtcdTipo.Text) Then
                supSMsgBox("Existe Classificação cadastrado com este Código", vbExclamation + vbOKOnly)
                supVoltaCampo(txtdsTipo)
                Exit Sub
            End If

            If (Not supConfirmaExclusao()) Then
                supVoltaCampo(txtdsTipo)
                Exit Sub
            End If

            If (Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui")) Then
                Exit Sub
            End If

            Try
                ' Child rows are deleted before the header, inside one transaction. A False from
                ' supCreateRecordset rolls back and leaves before the log entry; the outer Finally
                ' still resets the pointer.
                supBeginTrans()

                If Not supCreateRecordset(
                    $"DELETE FROM TipoClassificacaoContabilCampo
                        WHERE cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)} 
                            AND cdTipoClassificacao = '{TextoSQL(txtcdTipo.Text)}'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                    supRollback()

                    Exit Sub
                End If

                If Not supCreateRecordset(
                    $"DELETE FROM TipoClassificacaoContabil
                        WHERE cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                            AND cdTipoClassificacao = '{TextoSQL(txtcdTipo.Text)}'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                    supRollback()

                    Exit Sub
                End If

                ' The log entry is written inside the transaction, before the commit.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC TIPOCLASSIFICACAOCONTABIL-CdTipoClassificacao:" + txtcdTipo.Text)
                supCommitTrans()
            Catch
                ' Any exception rolls back first and is then rethrown, so the outer handler
                ' reports it through supTrataErro.
                supRollback()
                Throw
            End Try

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Validates the screen, then writes the header (INSERT when glfInIncluir is nonzero, UPDATE
    ''' otherwise) and replaces the whole set of child rows, all in one transaction. The form is
    ''' cleared after a successful commit.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        Dim slSQL As String
        Dim slInclui As Short

        Try
            ' An empty record type is stored as a single space, the same value the loaders put in
            ' the field when tpRegistro is Null.
            If txttpRegistro.Text = "" Then txttpRegistro.Text = " "

            If Trim(txtdsTipo.Text) = "" Then
                supSMsgBox("Informe a Descrição da Classificação Contábil", vbExclamation + vbOKOnly)
                supVoltaCampo(txtdsTipo)
                Exit Sub
            End If

            ' Only the first grid row is checked: when any rows exist, a blank or zero field
            ' number in row 1 means no fields were set up.
            If UBound6(glfTabelaCampo, 1) > 0 Then
                If Val(glfTabelaCampo(1).campo1) = 0 Then
                    supSMsgBox("Campos da Classificação Contábil não Informados", vbExclamation + vbOKOnly)
                    supVoltaCampo(tgrnrCampo)
                    Exit Sub
                End If
            End If

            For slinx As Integer = 1 To UBound6(glfTabelaCampo, 1)
                If UCase(Mid(glfTabelaCampo(slinx).campo3, 1, 1)) = "I" Then
                    glfTabelaCampo(slinx).campo5 = BuscaDescricao("IndicadorFuncional", Val(glfTabelaCampo(slinx).campo4), "cdIndicador", "dsIndicador", "")
                    If (glfTabelaCampo(slinx).campo5 = "") Then
                        supSMsgBox("Indicador Inválido!", vbExclamation + vbOKOnly)
                        Exit Sub
                    End If
                End If
            Next slinx

            ' The hourglass appears only after validation passes; the Finally block resets it.
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If (Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava")) Then
                Exit Sub
            End If


            Try
                supBeginTrans()

                ' glfInIncluir is a Short used as a condition under Option Strict Off, so -1
                ' selects INSERT and 0 selects UPDATE. slInclui records which path ran so the log
                ' text can say INC or ALT.
                If glfInIncluir Then
                    slSQL =
                        $"INSERT INTO TipoClassificacaoContabil (
                            CdTipoIntegracao,
                            CdTipoClassificacao,
                            DsTipoClassificacao,
                            TpRegistro,
                            InObrigacaoEmpresa)
                        VALUES (
                            {NumeroSQL(mskcdtipointegracao.Text)},
                            '{TextoSQL(txtcdTipo.Text)}',
                            '{TextoSQL(txtdsTipo.Text)}',
                            '{TextoSQL(txttpRegistro.Text)}',
                            '{If(chkObrigacaoEmpresa.Value, "S", "N")}'
                        )"

                    slInclui = 0
                Else

                    ' The key columns appear only in the WHERE clause. The code field is disabled
                    ' once a record is loaded, so the key matches the one that was read.
                    slSQL =
                        $"UPDATE TipoClassificacaoContabil
                            SET
                                DsTipoClassificacao = '{TextoSQL(txtdsTipo.Text)}',
                                TpRegistro = '{TextoSQL(txttpRegistro.Text)}',
                                InObrigacaoEmpresa = '{If(chkObrigacaoEmpresa.Value, "S", "N")}'
                            WHERE cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                                AND CdtipoClassificacao = '{TextoSQL(txtcdTipo.Text)}'"

                    slInclui = -1
                End If

                ' On failure the transaction is rolled back and the form is cleared, discarding
                ' the edits on screen.
                If Not supCreateRecordset(slSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    supLimpaForm(Me.Form)
                    Exit Sub
                End If

                ' All stored child rows are deleted and reinserted from the grid, so rows cleared
                ' in the grid disappear from the table. This delete trims the code, while the
                ' inserts below use it untrimmed.
                slSQL =
                    $"DELETE FROM TipoClassificacaoContabilCampo
                        WHERE cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                            AND cdTipoClassificacao = '{TextoSQL(Trim(txtcdTipo.Text))}'"

                If Not supCreateRecordset(slSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    supLimpaForm(Me.Form)
                    Exit Sub
                End If

                For slinx As Integer = 1 To UBound6(glfTabelaCampo, 1)
                    ' Rows with a blank or zero field number are skipped, so a cleared row is not
                    ' saved.
                    If Val(glfTabelaCampo(slinx).campo1) > 0 Then
                        slSQL =
                            $"INSERT INTO TipoClassificacaoContabilCampo (
                                cdTipoIntegracao,
                                cdTipoClassificacao,
                                nrCampoObrigatorio,
                                inDados,
                                cdIndicadorContabil,
                                InContaContabil)
                            VALUES (
                                {NumeroSQL(mskcdtipointegracao.Text)},
                                '{TextoSQL(txtcdTipo.Text)}',
                                {Val(glfTabelaCampo(slinx).campo1)},"

                        If UCase(Mid(glfTabelaCampo(slinx).campo3, 1, 1)) = "S" Then
                            slSQL = slSQL & "-1,"
                        ElseIf UCase(Mid(glfTabelaCampo(slinx).campo3, 1, 1)) = "I" Then
                            slSQL = slSQL & "1,"
                        Else
                            slSQL = slSQL & "0,"
                        End If

                        ' campo4 goes through Val, so a blank indicator is stored as 0.
                        slSQL = slSQL & $"{Val(glfTabelaCampo(slinx).campo4)},"

                        If UCase(Mid(glfTabelaCampo(slinx).campo3, 1, 1)) = "S" Or
                           UCase(Mid(glfTabelaCampo(slinx).campo3, 1, 1)) = "I" Then

                            If (UCase(Mid(glfTabelaCampo(slinx).campo7, 1, 1)) = "S") Then
                                slSQL = slSQL + "-1"
                            Else
                                slSQL = slSQL + "0"
                            End If
                        Else
                            slSQL = slSQL + "0"
                        End If

                        slSQL = slSQL + ")"

                        If Not supCreateRecordset(slSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                            supRollback()
                            supLimpaForm(Me.Form)
                            Exit Sub
                        End If
                    End If
                Next

                ' slInclui -1 means the UPDATE path ran, giving an ALT entry; 0 gives INC.
                supLogAtualizacao(sbbButtonBar.Menu, If(slInclui = -1, "ALT", "INC") & " TIPOCLASSIFICACAOCONTABIL-CdTipoClassificacao:" + txtcdTipo.Text)
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Prints report 118 for the chosen integration type: one detail line per classification in
    ''' code order, each followed by one line per saved field. The header tokens carry the company
    ''' name and the reference month formatted as mm/yyyy.
    ''' </summary>
    Sub sbbButtonBar_Imprime()
        Dim rsTipo As DAORecordset = Nothing
        Dim rsCampo As DAORecordset = Nothing

        Try
            ' Nothing is queried or printed unless supCampoPreenchido accepts the integration
            ' field.
            If (Not supCampoPreenchido(mskcdtipointegracao)) Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset(
                $"SELECT *
                    FROM TipoClassificacaoContabil
                    WHERE cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                    ORDER BY cdTipoClassificacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTipo) Then

                supLimpaForm(Me.Form)
                Exit Sub
            End If

            ' An integration type with no classifications shows a message, prints nothing and
            ' clears the form.
            If (rsTipo.EOF) Then
                supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
                supLimpaForm(Me.Form)
                Exit Sub
            End If

            If Not supInicializaRelatorio(118, "<@" & glbNomeEmpresa & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                supLimpaForm(Me.Form)
                Exit Sub
            End If

            While (Not rsTipo.EOF)
                ' glbRelatorioCancelado stops the loop between classifications;
                ' supFinalizaRelatorio still runs after the loop.
                If glbRelatorioCancelado Then Exit While

                ' The classification line puts the code in column 1 and the description in column
                ' 3, with spaces in columns 2 and 4.
                glbColunas(1).dsTexto = rsTipo("CdTipoClassificacao").Value
                glbColunas(2).dsTexto = " "
                glbColunas(3).dsTexto = rsTipo("dsTipoClassificacao").Value
                glbColunas(4).dsTexto = " "

                supMontaImprimeLinhaDetalhe()

                ' Joins the saved field rows to VariavelCampo to get their labels. cdVariavelTipo
                ' is matched to the integration type, so only fields defined for that type are
                ' printed, in field-number order.
                If Not supCreateRecordset(
                    $"Select *
                        FROM TipoClassificacaoContabilCampo, VariavelCampo
                        WHERE TipoClassificacaoContabilCampo.cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                            AND TipoClassificacaoContabilCampo.cdTipoClassificacao = '{TextoSQL(rsTipo("CdTipoClassificacao").Value)}'
                            AND cdVariavelTipo = {NumeroSQL(mskcdtipointegracao.Text)}
                            AND VariavelCampo.nrVariavelCampo = nrCampoObrigatorio
                        ORDER BY nrVariavelCampo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsCampo) Then

                    supLimpaForm(Me.Form)
                    Exit Sub
                End If

                While (Not rsCampo.EOF)
                    glbColunas(1).dsTexto = " "
                    glbColunas(2).dsTexto = " "
                    ' Field lines leave columns 1 and 2 blank, which sets them apart from the
                    ' classification line. They show the field number, a dash and the label cut to
                    ' 30 characters.
                    glbColunas(3).dsTexto = rsCampo("nrCampoObrigatorio").Value & "-" & Mid(rsCampo("dsLabelTela").Value, 1, 30)
                    glbColunas(4).dsTexto = " "

                    If rsCampo("inDados").Value = -1 Then
                        glbColunas(5).dsTexto = "Informado"
                    ElseIf rsCampo("inDados").Value = 0 Then
                        glbColunas(5).dsTexto = " "
                    Else
                        glbColunas(5).dsTexto = "Indicador Funcional"
                    End If

                    supMontaImprimeLinhaDetalhe()
                    rsCampo.MoveNext()
                End While

                supMontaImprimeLinhaDetalhe()

                ' rsCampo is closed at the end of each classification before it is reopened for
                ' the next one.
                rsCampo.Close()

                rsTipo.MoveNext()
            End While

            supFinalizaRelatorio(Nothing)

            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' The Finally block closes whatever recordsets are still assigned, on every exit path.
            rsTipo?.Close()
            rsCampo?.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Clears the screen, disables saving and deleting, and returns focus to the integration field
    ''' so a new type can be chosen.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Call Limpa_Form()

            supVoltaCampo(mskcdtipointegracao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest classification code of the integration type. The handler does nothing
    ''' unless the form's active control is this button.
    ''' </summary>
    Sub cmdPrimeiroTipo_Click()
        Dim rs As DAORecordset = Nothing

        Try
            If Me.Form.ActiveControl6 IsNot cmdPrimeiroTipo Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset(
                $"SELECT TOP 1 *
                    FROM TipoClassificacaoContabil
                    WHERE cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                    ORDER BY CdTipoClassificacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then

                Exit Sub
            End If

            ' No classification exists for this type: focus goes back to the code field and the
            ' screen is left as it was.
            If rs.EOF Then
                supVoltaCampo(txtcdTipo)
                Exit Sub
            End If

            ' A stored record is now on screen, so the next Grava performs an UPDATE.
            glfInIncluir = 0

            txtcdTipo.Text = rs("CdTipoClassificacao").Value
            txtdsTipo.Text = rs("dsTipoClassificacao").Value
            ' A stored inObrigacaoEmpresa of "S" checks the box; any other value clears it.
            chkObrigacaoEmpresa.Value = If(rs("inObrigacaoEmpresa").Value = "S", 1, 0)
            txttpRegistro.Text = If(IsNull(rs("tpRegistro").Value), " ", rs("tpRegistro").Value)

            Call MontaGrid()

            ' Deletion is offered only for integration types above 2, and then only when
            ' supPermiteExclusao allows it; types 1 and 2 get a disabled Exclui button here.
            If Val(mskcdtipointegracao.Text) > 2 Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            ' The code field is disabled once a record is loaded, keeping the key used by Grava
            ' and Exclui fixed.
            txtcdTipo.Enabled = False

            supVoltaCampo(txtdsTipo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            rs?.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the smallest code greater than the current one within the integration type. When none
    ''' exists, the loaded record stays and focus returns to the code field if it is still editable,
    ''' otherwise to the description.
    ''' </summary>
    Sub cmdProximoTipo_Click()
        Dim rs As DAORecordset = Nothing

        Try
            If Me.Form.ActiveControl6 IsNot cmdProximoTipo Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset(
                $"SELECT TOP 1 *
                    FROM TipoClassificacaoContabil
                    WHERE cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                        AND CdTipoClassificacao > '{TextoSQL(txtcdTipo.Text)}'
                    ORDER BY CdTipoClassificacao ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then

                Exit Sub
            End If

            If rs.EOF Then
                If txtcdTipo.Enabled Then
                    supVoltaCampo(txtcdTipo)
                Else
                    supVoltaCampo(txtdsTipo)
                End If

                Exit Sub
            End If

            glfInIncluir = 0

            txtcdTipo.Text = rs("CdTipoClassificacao").Value
            txtdsTipo.Text = rs("dsTipoClassificacao").Value
            chkObrigacaoEmpresa.Value = If(rs("inObrigacaoEmpresa").Value = "S", 1, 0)
            txttpRegistro.Text = If(IsNull(rs("tpRegistro").Value), " ", rs("tpRegistro").Value)

            Call MontaGrid()

            ' There is no Else branch here, so for types 1 and 2 the Exclui button keeps whatever
            ' state it already had.
            If Val(mskcdtipointegracao.Text) > 2 Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            txtcdTipo.Enabled = False

            supVoltaCampo(txtdsTipo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            rs?.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the largest code smaller than the current one, using DESC ordering with TOP 1; the
    ''' empty-result handling is the same as for the next-record button.
    ''' </summary>
    Sub cmdTipoAnterior_Click()
        Dim rs As DAORecordset = Nothing

        Try
            If Me.Form.ActiveControl6 IsNot cmdTipoAnterior Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset(
                $"SELECT TOP 1 *
                    FROM TipoClassificacaoContabil
                    WHERE cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                        AND CdTipoClassificacao < '{TextoSQL(txtcdTipo.Text)}'
                    ORDER BY CdTipoClassificacao DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then

                Exit Sub
            End If

            If rs.EOF Then
                If txtcdTipo.Enabled Then
                    supVoltaCampo(txtcdTipo)
                Else
                    supVoltaCampo(txtdsTipo)
                End If

                Exit Sub
            End If

            glfInIncluir = 0

            txtcdTipo.Text = rs("CdTipoClassificacao").Value
            txtdsTipo.Text = rs("dsTipoClassificacao").Value
            chkObrigacaoEmpresa.Value = If(rs("inObrigacaoEmpresa").Value = "S", 1, 0)
            txttpRegistro.Text = If(IsNull(rs("tpRegistro").Value), " ", rs("tpRegistro").Value)

            Call MontaGrid()

            If Val(mskcdtipointegracao.Text) > 2 Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            txtcdTipo.Enabled = False

            supVoltaCampo(txtdsTipo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            rs?.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the highest code of the integration type. It follows the same loading rules as the
    ''' first-record button, except that types 1 and 2 leave Exclui unchanged.
    ''' </summary>
    Sub cmdUltimoTipo_Click()
        Dim rs As DAORecordset = Nothing

        Try
            If Me.Form.ActiveControl6 IsNot cmdUltimoTipo Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset(
                $"SELECT TOP 1 *
                    FROM TipoClassificacaoContabil
                    WHERE cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                    ORDER BY CdTipoClassificacao DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then

                Exit Sub
            End If

            If rs.EOF Then
                supVoltaCampo(txtcdTipo)
                Exit Sub
            End If

            glfInIncluir = 0

            txtcdTipo.Text = rs("CdTipoClassificacao").Value
            txtdsTipo.Text = rs("dsTipoClassificacao").Value
            chkObrigacaoEmpresa.Value = If(rs("inObrigacaoEmpresa").Value = "S", 1, 0)
            txttpRegistro.Text = If(IsNull(rs("tpRegistro").Value), " ", rs("tpRegistro").Value)

            Call MontaGrid()

            If Val(mskcdtipointegracao.Text) > 2 Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            txtcdTipo.Enabled = False

            supVoltaCampo(txtdsTipo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            rs?.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row by shifting later entries up one place and shrinking the
    ''' array. Example: with rows 1-4 and row 2 current, rows 3 and 4 move to 2 and 3 and the upper
    ''' bound becomes 3. If no rows remain, a blank row is added so the grid keeps one editable
    ''' line. The cursor ends on the last row, column 1.
    ''' </summary>
    Private Sub excluilinha()
        Dim slinx As Integer

        glfTabelaCampo(tgrnrCampo.RowIndex).campo1 = ""
        glfTabelaCampo(tgrnrCampo.RowIndex).campo2 = ""
        glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = ""
        glfTabelaCampo(tgrnrCampo.RowIndex).campo7 = ""

        For slinx = tgrnrCampo.RowIndex To UBound6(glfTabelaCampo, 1) - 1
            glfTabelaCampo(slinx) = glfTabelaCampo(slinx + 1)
        Next slinx

        ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) - 1)

        tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)

        For slinx = 1 To tgrnrCampo.Rows
            tgrnrCampo.Refresh(slinx)
        Next slinx

        If UBound6(glfTabelaCampo, 1) = 0 Then
            Call IncluiNovaLinha()
        Else
            tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
            tgrnrCampo.Refresh(0)
        End If

        tgrnrCampo.RowIndex = tgrnrCampo.Rows
        tgrnrCampo.ColumnIndex = 1
    End Sub
    ''' <summary>
    ''' Applies default properties and clears the screen, then reads ParametrosIntegracaoGPCP. With
    ''' no row, or idIntegracao 1, it shows a critical message and sends Ctrl+F4; idIntegracao 2
    ''' hides the record-type field and its label. Execution continues afterwards and prefills the
    ''' integration field with the type flagged inIntegracaoPadrao = -1, if one exists.
    ''' </summary>
    Public Sub Form_Load()
        Dim rsParametro As DAORecordset = Nothing
        Dim rsTipo As DAORecordset = Nothing

        Try
            ajustaPropriedadesPadrao(Me.Form)
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Call Limpa_Form()

            ' Column 4 (indicator) gets a help button; tgrnrCampo_ButtonClick acts only for column
            ' 4.
            tgrnrCampo.Column(4).HelpButton = True

            If Not supCreateRecordset("SELECT * FROM ParametrosIntegracaoGPCP ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsParametro) Then
                Exit Sub
            End If

            If rsParametro.EOF Then
                supSMsgBox("Parametros de Integração não Informados", vbCritical + vbOKOnly)
                rsParametro.Close()
                modRotinas.SendKeys("^{F4}", False)
            Else
                If rsParametro("idIntegracao").Value = 1 Then
                    supSMsgBox("Integração não Habilitada", vbCritical + vbOKOnly)
                    rsParametro.Close()
                    modRotinas.SendKeys("^{F4}", False)
                ElseIf rsParametro("idIntegracao").Value = 2 Then
                    lblTipoRegistro_001.Visible = False
                    txttpRegistro.Visible = False
                End If
            End If

            If Not supCreateRecordset(
                "SELECT * FROM TipoIntegracao WHERE inIntegracaoPadrao = -1", 0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTipo) Then

                Exit Sub
            End If

            If Not rsTipo.EOF Then
                mskcdtipointegracao.Text = rsTipo("CdTipoIntegracao").Value
                mskcdtipointegracao.Description = rsTipo("dsTipoIntegracao").Value
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            rsParametro?.Close()
            rsTipo?.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Appends one blank entry to glfTabelaCampo and grows the grid to match; Preserve keeps the
    ''' existing rows.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)
        tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
        tgrnrCampo.Refresh(0)
    End Sub

    ''' <summary>
    ''' Looks up the typed code within the integration type. It first assumes a new record: mode -1,
    ''' Grava enabled, code field locked. If the record exists, the mode becomes 0 and its values
    ''' are loaded. MontaGrid runs in both cases, so a new code shows every field of the integration
    ''' type with empty settings. With no Catch here, errors surface in the calling handler, which
    ''' reports them.
    ''' </summary>
    Private Sub Leitura()
        Dim rs As DAORecordset = Nothing
        Try
            If Not supCreateRecordset(
                $"SELECT TOP 1 *
                    FROM TipoClassificacaoContabil
                    WHERE CdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                        AND CdTipoClassificacao = '{TextoSQL(txtcdTipo.Text)}'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then

                Exit Sub
            End If

            glfInIncluir = -1

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            txtcdTipo.Enabled = False

            ' For a new code, Exclui keeps its previous state; only a stored record re-evaluates
            ' it.
            If Not rs.EOF Then
                glfInIncluir = 0

                txtdsTipo.Text = rs("dsTipoClassificacao").Value
                chkObrigacaoEmpresa.Value = If(rs("inObrigacaoEmpresa").Value = "S", 1, 0)
                txttpRegistro.Text = If(IsNull(rs("tpRegistro").Value), " ", rs("tpRegistro").Value)

                If Val(mskcdtipointegracao.Text) > 2 Then
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                Else
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                End If
            End If

            MontaGrid()
        Finally
            rs?.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Resets every input and re-enables the integration and code fields. It also disables saving
    ''' and deleting, and shrinks glfTabelaCampo to the unused index 0 before clearing the grid.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            txtcdTipo.Text = ""
            txtdsTipo.Text = ""
            txttpRegistro.Text = ""

            mskcdtipointegracao.Text = ""
            mskcdtipointegracao.Description = ""
            mskcdtipointegracao.Enabled = True

            chkObrigacaoEmpresa.Value = 0

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            txtcdTipo.Enabled = True

            ReDim glfTabelaCampo(0)
            tgrnrCampo.Clear()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds glfTabelaCampo from the VariavelCampo fields of the integration type, one row per
    ''' field in number order. It then overlays the saved settings of the current classification
    ''' from TipoClassificacaoContabilCampo. A field without a saved row keeps only its number and
    ''' label. The outer loop runs on the shared snpWork recordset, with one settings query per
    ''' field.
    ''' </summary>
    Private Sub MontaGrid()
        Dim rsCampo As DAORecordset = Nothing
        Try
            If Not supCreateRecordset(
                $"SELECT *
                    FROM VariavelCampo
                    WHERE cdVariavelTipo = {NumeroSQL(mskcdtipointegracao.Text)}
                    ORDER BY nrVariavelCampo", 0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then

                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The array is reset only after the field query succeeds, so a failed query leaves the
            ' previous rows in place.
            ReDim glfTabelaCampo(0)

            Do While (Not snpWork.EOF)
                ' Each field appends an entry at UBound+1, so the first row lands at index 1.
                ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo1 = snpWork("nrVariavelCampo").Value
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo2 = snpWork("dsLabelTela").Value

                If Not supCreateRecordset(
                    $"SELECT *
                        FROM TipoClassificacaoContabilCampo
                        WHERE cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                            AND cdTipoClassificacao = '{TextoSQL(txtcdTipo.Text)}'
                            AND nrCampoObrigatorio = {snpWork("nrVariavelCampo").Value}", 0,
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsCampo) Then

                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not rsCampo.EOF Then
                    ' Decoding mirrors Grava: -1 becomes "S", 1 becomes "I", and anything else
                    ' becomes " ".
                    If rsCampo("inDados").Value = -1 Then
                        glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo3 = "S"
                    Else
                        If rsCampo("inDados").Value = 1 Then
                            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo3 = "I"
                        Else
                            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo3 = " "
                        End If
                    End If

                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo4 = rsCampo("cdIndicadorContabil").Value
                    ' campo5 gets the indicator description through the same BuscaDescricao lookup
                    ' that CellValidate uses to accept or reject indicator codes.
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo5 = BuscaDescricao("IndicadorFuncional", rsCampo("cdIndicadorContabil").Value, "cdIndicador", "dsIndicador", "")

                    ' Under Option Strict Off a nonzero indicator code counts as True, so any
                    ' saved indicator sets campo6 to "-1" and a code of 0 sets it to "0".
                    If rsCampo("cdIndicadorContabil").Value Then
                        glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo6 = "-1"
                    Else
                        glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo6 = "0"
                    End If

                    If glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo3 = "I" Or
                       glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo3 = "S" Then

                        If (rsCampo("InContaContabil").Value = -1) Then
                            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo7 = "Sim"
                        Else
                            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo7 = ""
                        End If
                    Else
                        glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo7 = ""
                    End If
                End If

                snpWork.MoveNext()
            Loop

            ' With no fields defined for the integration type, a message is shown and the grid
            ' stays empty. Otherwise the grid gets one row per entry and the cursor moves to the
            ' last row.
            If UBound6(glfTabelaCampo, 1) = 0 Then
                supSMsgBox("Não Existe Definição da Conta", vbExclamation + vbOKOnly)
            Else
                ' Column 7 starts with style 8225, the value the grid handlers below give rows
                ' that are neither S nor I.
                tgrnrCampo.ColumnStyle(7) = 8225
                tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
                tgrnrCampo.RowIndex = UBound6(glfTabelaCampo, 1)
            End If

            tgrnrCampo.Refresh(0)

        Finally
            rsCampo?.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Confirms that the integration type exists by looking up its description. It then limits the
    ''' classification code length to the type's nrTamanhoClassificacao and locks the field, so
    ''' every later query uses the same type. Exclui is enabled before validation, whatever the
    ''' outcome.
    ''' </summary>
    Sub mskcdtipointegracao_Leave()
        Try
            sbbButtonBar.Buttons("Exclui").Enabled = True

            If Not supValidaCampo(mskcdtipointegracao) Then Exit Sub

            mskcdtipointegracao.Description = BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "dsTipoIntegracao", "")
            If (Trim(mskcdtipointegracao.Description) = "") Then
                supSMsgBox("Informe o Código do Tipo de Integração!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdtipointegracao)
                Exit Sub
            End If

            ' MaxLength receives the looked-up value; Option Strict Off lets it convert implicitly
            ' to the numeric property.
            txtcdTipo.MaxLength = BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "nrTamanhoClassificacao", "")

            mskcdtipointegracao.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the screen label of field PCampo for the current integration type. It returns an
    ''' empty string when the query fails or the field does not exist, and CellValidate uses that
    ''' empty result to reject a field number.
    ''' </summary>
    Private Function ProcuraCampo(ByVal PCampo As Short) As String
        Dim rs As DAORecordset = Nothing

        Try
            If Not supCreateRecordset(
                $"SELECT *
                    FROM VariavelCampo
                    WHERE cdVariavelTipo = {NumeroSQL(mskcdtipointegracao.Text)} AND nrVariavelCampo = {Val(PCampo)}", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then

                ProcuraCampo = String.Empty
                Exit Function
            End If

            If Not rs.EOF Then
                ProcuraCampo = rs("dsLabelTela").Value

                Exit Function
            End If

            ProcuraCampo = String.Empty
        Finally
            rs?.Close()
        End Try
    End Function

    ''' <summary>
    ''' Reports whether any row of the per-type table Variavel&lt;n&gt; holds the code, with the
    ''' table name built from the integration number. A failed query returns False. The parameter
    ''' named txtcdTipo hides the control of the same name inside this function.
    ''' </summary>
    Private Function procuraTipoVariavel(ByVal txtcdTipo As String) As Boolean
        Dim rs As DAORecordset = Nothing

        Try
            If Not supCreateRecordset(
                $"SELECT CdTipoClassificacao
                    FROM Variavel{NumeroSQL(mskcdtipointegracao.Text)}
                    WHERE CdTipoClassificacao = '{TextoSQL(txtcdTipo)}'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then

                procuraTipoVariavel = False
                Exit Function
            End If

            procuraTipoVariavel = Not rs.EOF
        Finally
            rs?.Close()
        End Try
    End Function

    Private Sub sequencia()
        Dim rs As DAORecordset = Nothing
        Try
            If Not supCreateRecordset(
                $"SELECT cdTipoClassificacao
                    FROM TipoClassificacaoContabil
                    WHERE cdTipoIntegracao = {NumeroSQL(mskcdtipointegracao.Text)}
                    ORDER BY CdTipoClassificacao DESC", 0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then

                Exit Sub
            End If

            If Not rs.EOF Then
                txtcdTipo.Text = rs("CdTipoClassificacao").Value + 1
            Else
                txtcdTipo.Text = "1"
            End If
        Finally
            rs?.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence lookup as tgrnrCampo_ClickOnPoint, but driven by the grid's current column and
    ''' row instead of the clicked point.
    ''' </summary>
    Sub tgrnrCampo_Click()
        Try
            If tgrnrCampo.ColumnIndex = 6 And Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo4) > 0 Then
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

                glbTituloConsulta = "Indicador Funcional Sequência"
                glbNomeTabela = "IndicadorFuncionalSequencia"
                glbCampo = "[nrSequencia] [dsSequencia]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "nrSequencia"
                glbSQL = $"SELECT *
                        FROM IndicadorFuncionalSequencia
                        WHERE cdIndicador = {Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo4)}
                        ORDER BY dsSequencia"

                supConsultaTabela("", Nothing)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The help button on column 4 opens the IndicadorFuncional lookup, but only for rows whose
    ''' campo3, uppercased, equals "I".
    ''' </summary>
    Sub tgrnrCampo_ButtonClick()
        Try
            If tgrnrCampo.ColumnIndex = 4 Then
                If UCase(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) <> "I" Then Exit Sub
            End If

            If tgrnrCampo.ColumnIndex = 4 Then
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

                glbTituloConsulta = "Indicador Funcional"
                glbNomeTabela = "IndicadorFuncional"
                glbCampo = "[cdIndicador] [dsIndicador]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdIndicador"
                glbSQL = "SELECT * FROM IndicadorFuncional ORDER BY dsIndicador"

                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    ' The chosen code is placed in the cell and a TAB is sent to move off it;
                    ' glbItemSelect is then reset to Null6.
                    tgrnrCampo.Text = glbItemSelect
                    modRotinas.SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub tgrnrCampo_ColumnChange()
        Try
            If tgrnrCampo.ColumnIndex = 5 Then tgrnrCampo.ColumnIndex = 3

            If tgrnrCampo.ColumnIndex = 4 Then
                If UCase(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = "I" Then
                    tgrnrCampo.ColumnStyle(4) = 34
                    glfTabelaCampo(tgrnrCampo.RowIndex).campo6 = "-1"
                Else
                    tgrnrCampo.ColumnStyle(4) = 8226
                End If

                If UCase(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = "S" Or UCase(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = "I" Then
                    tgrnrCampo.ColumnStyle(7) = 33
                Else
                    tgrnrCampo.ColumnStyle(7) = 8225
                End If

                tgrnrCampo.Refresh(0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text from glfTabelaCampo: column n reads campoN, with column 1 trimmed. Any
    ''' other column leaves Value unchanged.
    ''' </summary>
    Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try
            Select Case Col
                Case 1
                    Value = Trim(glfTabelaCampo(Row).campo1)
                Case 2
                    Value = glfTabelaCampo(Row).campo2
                Case 3
                    Value = glfTabelaCampo(Row).campo3
                Case 4
                    Value = glfTabelaCampo(Row).campo4
                Case 5
                    Value = glfTabelaCampo(Row).campo5
                Case 6
                    Value = glfTabelaCampo(Row).campo6
                Case 7
                    Value = glfTabelaCampo(Row).campo7
            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub tgrnrCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If tgrnrCampo.ColumnIndex = 6 Then Exit Sub

            If tgrnrCampo.ColumnIndex = 4 Then
                If UCase(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = "I" Then
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When the cursor is in column 4, reapplies the column 4 and 7 styles for the new row, using
    ''' the same rules as tgrnrCampo_ColumnChange but without touching campo6.
    ''' </summary>
    Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange
        Try
            If tgrnrCampo.ColumnIndex = 4 Then
                If UCase(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = "I" Then
                    tgrnrCampo.ColumnStyle(4) = 34
                Else
                    tgrnrCampo.ColumnStyle(4) = 8226
                End If

                If UCase(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = "S" Or UCase(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = "I" Then
                    tgrnrCampo.ColumnStyle(7) = 33
                Else
                    tgrnrCampo.ColumnStyle(7) = 8225
                End If

                tgrnrCampo.Refresh(0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates each edited cell and stores it into glfTabelaCampo; setting Cancel rejects the
    ''' edit. Columns 2, 5 and 6 have no case here, so edits there are neither checked nor stored.
    ''' </summary>
    Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try
            If Not supValidaCampo(tgrnrCampo) Then Exit Sub

            Select Case Col
                Case 1
                    ' An unchanged field number needs no revalidation.
                    If glfTabelaCampo(Row).campo1 = Value Then Exit Sub

                    If (Value <> "") Then
                        ' Numeric input is normalized through CShort and Str6 before the duplicate
                        ' check, so "007" becomes "7" and "2.5" becomes "2". A value outside the
                        ' Short range makes CShort throw, which the Catch reports.
                        If (IsNumeric6(Value)) Then
                            Value = Trim(Str6(CShort(Value)))
                        Else
                            Value = Trim(Value)
                        End If

                        Dim slinx As Short
                        ' The duplicate check covers every row except the one being edited.
                        For slinx = 1 To UBound6(glfTabelaCampo, 1)
                            If (glfTabelaCampo(slinx).campo1 = Value) And slinx <> Row Then
                                supSMsgBox("Conteúdo já informado!", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Next slinx

                        glfTabelaCampo(Row).campo2 = ProcuraCampo(Val(Value))
                        If glfTabelaCampo(Row).campo2 = "" Then
                            supSMsgBox("Campo Inválido!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        Else
                            glfTabelaCampo(Row).campo1 = Value
                        End If
                    Else
                        ' A cleared field number is stored blank, and Grava skips such rows.
                        glfTabelaCampo(Row).campo1 = Value
                    End If

                    glfTabelaCampo(Row).campo2 = ProcuraCampo(Val(Value))
                Case 3
                    If UCase(Trim(Value)) = "A" Then
                        glfTabelaCampo(Row).campo3 = ""
                        glfTabelaCampo(Row).campo4 = ""
                        glfTabelaCampo(Row).campo5 = ""
                    Else
                        If UCase(Trim(Value)) = "S" Or UCase(Trim(Value)) = "N" Or UCase(Trim(Value)) = "I" Then
                            glfTabelaCampo(Row).campo3 = Value

                            If UCase(Trim(Value)) = "S" Or UCase(Trim(Value)) = "N" Then
                                glfTabelaCampo(Row).campo4 = ""
                                glfTabelaCampo(Row).campo5 = ""
                            End If
                        Else
                            supSMsgBox("Conteúdo Inválido!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If UCase(Trim(Value)) = "I" Then
                        glfTabelaCampo(Row).campo6 = "-1"
                        tgrnrCampo.ColumnStyle(4) = 34
                    Else
                        glfTabelaCampo(Row).campo6 = "0"
                        tgrnrCampo.ColumnStyle(4) = 8226
                    End If

                    If UCase(Trim(Value)) = "I" Or UCase(Trim(Value)) = "S" Then
                        tgrnrCampo.ColumnStyle(7) = 33
                    Else
                        glfTabelaCampo(Row).campo7 = ""
                        tgrnrCampo.ColumnStyle(7) = 8225
                    End If

                    tgrnrCampo.Refresh(0)
                Case 4
                    ' The indicator is stored only when its description is found; on failure
                    ' campo4 keeps its old value.
                    glfTabelaCampo(Row).campo5 = BuscaDescricao("IndicadorFuncional", Val(Value), "cdIndicador", "dsIndicador", "")
                    If (glfTabelaCampo(Row).campo5 = "") Then
                        supSMsgBox("Indicador Inválido!", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    Else
                        glfTabelaCampo(Row).campo4 = Value
                    End If
                Case 7
                    ' Empty input means N. The value is uppercased and only its first character is
                    ' checked, so "sim" is stored as "SIM" and later saved as -1.
                    If (Value = "") Then Value = "N"

                    Value = UCase(Value)

                    If Mid(Trim(Value), 1, 1) <> "S" And Mid(Trim(Value), 1, 1) <> "N" Then
                        supSMsgBox("Informe Conta Contábil (N=Não S=Sim).", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    Else
                        glfTabelaCampo(Row).campo7 = Value
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the code field for one of the four navigation buttons skips validation and loading;
    ''' that button's handler loads its own record.
    ''' </summary>
    Sub txtcdTipo_Leave()
        Try
            If Me.Form.ActiveControl6 Is cmdProximoTipo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdTipoAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroTipo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoTipo Then Exit Sub

            If (Not supValidaCampo(txtcdTipo)) Then Exit Sub

            If (txtcdTipo.Text = "") Then
                supSMsgBox("Informe o Código da Classificação Contábil!", vbExclamation + vbOKOnly)
                supVoltaCampo(txtcdTipo)
                Exit Sub
            End If

            ' The code is uppercased before Leitura, so the lookup and any later save use the
            ' uppercase form.
            txtcdTipo.Text = UCase(txtcdTipo.Text)

            Call Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtdsTipo_Leave()
        Try
            supValidaCampo(txtdsTipo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub TxttpRegistro_Leave()
        Try
            If Not supValidaCampo(txttpRegistro) Then Exit Sub

            ' The record type is stored uppercased, after validation succeeds.
            txttpRegistro.Text = UCase(txttpRegistro.Text)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to the SUControlador base.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Control references are declared WithEvents so that handlers with a Handles clause, such as
    ''' tgrnrCampo_Fetch, receive their events.
    ''' </summary>
    Public WithEvents chkObrigacaoEmpresa As ISUCheckBox
    Public WithEvents tgrnrCampo As ISUGrid
    Public WithEvents txtcdTipo As ISUMask
    Public WithEvents mskcdtipointegracao As ISUMask
    Public WithEvents txtdsTipo As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txttpRegistro As ISUMask
    Public WithEvents cmdPrimeiroTipo As ISUCommandButton
    Public WithEvents cmdProximoTipo As ISUCommandButton
    Public WithEvents cmdTipoAnterior As ISUCommandButton
    Public WithEvents cmdUltimoTipo As ISUCommandButton
    Public WithEvents lblTipoRegistro_001 As ISULabel
End Class
