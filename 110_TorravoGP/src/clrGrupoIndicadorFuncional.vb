' Runs a maintenance screen for indicator groups: it loads a group by code, lists in a grid the
' indicators linked to it with an optional sequence number each, and saves, deletes, navigates and
' prints groups. The grid rows are kept in the 1-based array glfSequencia, with slot 0 unused;
' grid row N shows slot N through trgSequencia_Fetch, so the grid's Rows is always set to UBound
' of the array. Loading goes Leitura or a navigation button, then TestaLido, then LeNivel, and
' TestaLido reads snpIndicador, so it must run before that recordset is closed. Saving rewrites
' every link: the group's indicators are first reset to group 0, then each grid row is linked
' again.
Option Strict Off
Option Explicit On

Public Class clrGrupoIndicadorFuncional
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Set in Form_Load when IndicadorFuncional has a row with cdIndicador = 0; while True,
    ''' trgSequencia_CellValidate accepts code 0 in the grid.
    ''' </summary>
    Dim glfInUsaIndicadorFuncionalZero As Boolean
    ''' <summary>
    ''' Grid rows, 1-based. In each element cdNivel holds the sequence number, dsMascara the
    ''' indicator code as text, and dsNivel its description.
    ''' </summary>
    Dim glfSequencia() As typNivel
    ''' <summary>
    ''' Shared by Leitura, the four navigation buttons, Exclui and Grava; TestaLido reads the
    ''' current row of whatever query last filled it.
    ''' </summary>
    Dim snpIndicador As VBLibrary.DAORecordset
    ''' <summary>
    ''' Used only by LeNivel to read the indicators linked to the loaded group.
    ''' </summary>
    Dim snpSequencia As VBLibrary.DAORecordset
    ''' <summary>
    ''' Controls of the bound form. Handlers with plain names are not wired by Handles here; only
    ''' Fetch, CellValidate and RowChange are.
    ''' </summary>
    Public WithEvents chkinAgruparHierarquia As SUControls.ISUCheckBox
    Public WithEvents trgSequencia As SUControls.ISUGrid
    Public WithEvents mskcdIndicador As SUControls.ISUMask
    Public WithEvents txtDsIndicador As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdIndicadorAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroIndicador As SUControls.ISUCommandButton
    Public WithEvents cmdProximoIndicador As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoIndicador As SUControls.ISUCommandButton
    ''' <summary>
    ''' When the grouping option is left, it is locked for the record, a first grid row is added,
    ''' and the sequence column becomes editable only when grouping is checked.
    ''' </summary>
    Sub chkinAgruparHierarquia_Leave()

        Try

            If Not SULibrary.modSULIB.supValidaCampo(Me.chkinAgruparHierarquia) Then
                Exit Sub
            End If
            ' Once disabled, only Limpa_form enables the check box again.
            chkinAgruparHierarquia.Enabled = False
            Call IncluiNovaLinha()
            trgSequencia.Column.Item(1).Editable = chkinAgruparHierarquia.Checked

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Opens the library lookup over IndicadorFuncionalGrupo, ordered by description. A chosen code
    ''' is put in the field and loaded; with no choice, focus handling goes back to the code field.
    ''' </summary>
    Sub mskcdIndicador_ButtonClick()

        Try

            VBLibrary.VB6Methods.DoEvents6()

            ' The lookup takes its whole setup from these library globals: table, columns,
            ' headers, returned field and SQL. All of them must be set before supConsultaTabela is
            ' called.
            SULibrary.modSULIB.glbNomeDatabase = ""
            SULibrary.modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect
            SULibrary.modSULIB.glbTituloConsulta = "Grupo de Indicador Funcional"
            SULibrary.modSULIB.glbNomeTabela = "IndicadorFuncionalGrupo"
            SULibrary.modSULIB.glbCampo = "[cdGrupoIndicador][dsGrupoIndicador]"
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
            SULibrary.modSULIB.glbRetorno = "cdGrupoIndicador"
            SULibrary.modSULIB.glbSQL = "Select * from IndicadorFuncionalGrupo order by dsGrupoIndicador"

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            If SULibrary.modSULIB.glbItemSelect <> "" Then
                mskcdIndicador.Text = SULibrary.modSULIB.glbItemSelect
                Call Leitura()
            Else
                SULibrary.modSULIB.supVoltaCampo(mskcdIndicador)
                Exit Sub
            End If

            If mskcdIndicador.Text = "" Then
                SULibrary.modSULIB.supVoltaCampo(mskcdIndicador)
            Else
                Call Leitura()
                SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
            End If

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Deletes the loaded group inside one transaction. It first unlinks its indicators, then
    ''' removes the group row, logs the action, and clears the form only when the commit succeeds.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        Try

            If Not SULibrary.modSULIB.supPermiteExclusao(Me.Form, False, True) Then
                Exit Sub
            End If

            ' An empty description means no record is loaded, so nothing is deleted.
            If Trim(txtDsIndicador.Text) = "" Then
                SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
                Exit Sub
            End If

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM IndicadorFuncionalGrupo WHERE CdGrupoIndicador = " & Val(mskcdIndicador.Text), _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpIndicador) Then
                Exit Sub
            End If

            ' The group must still exist in the database; it may be gone even though the form
            ' shows it.
            If snpIndicador.EOF Then
                SULibrary.modSULIB.supSMsgBox("Registro não existe para exclusão.", MsgBoxStyle.Exclamation)
                SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
                Exit Sub
            End If

            If Not SULibrary.modSULIB.supConfirmaExclusao() Then
                SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
                Exit Sub
            End If

            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' The unlink and the delete share this transaction. A failed statement rolls back and
            ' leaves the form as it is. An exception rolls back and is rethrown to the outer
            ' handler.
            Call SULibrary.modSUSQL.supBeginTrans()

            Try

                ' Indicators pointing at this group go back to group 0 with sequence 0 before the
                ' group is deleted, so no indicator is left pointing at a missing group.
                If Not SULibrary.modSUSQL.supCreateRecordset("UPDATE IndicadorFuncional SET " & _
                            vbNewLine & " CdGrupoIndicador = 0" & _
                            vbNewLine & ",nrSequenciaGrupo = 0 " & _
                            vbNewLine & "WHERE CdGrupoIndicador = " & Val(mskcdIndicador.Text), _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ExecuteSQL, SULibrary.modSUSQL.glbPlataforma) Then
                    SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If

                If Not SULibrary.modSUSQL.supCreateRecordset("DELETE FROM IndicadorFuncionalGrupo" & _
                            " WHERE CdGrupoIndicador = " & Val(mskcdIndicador.Text), _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ExecuteSQL, SULibrary.modSUSQL.glbPlataforma) Then
                    SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If

                Call SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "EXC Grupo Indicador-cdGrupoIndicador:" & mskcdIndicador.Text)
                Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 46)
                SULibrary.modSUSQL.supCommitTrans()
            Catch er As Exception
                SULibrary.modSUSQL.supRollback()
                Throw
            End Try

            Call SULibrary.modSULIB.supLimpaForm(Me.Form)

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Validates the form, then inserts or updates the group row and rebuilds its indicator links,
    ''' all in one transaction. Any failed validation or statement returns without clearing the
    ''' form.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        Dim strSQL As String
        Dim intInsere As Short
        Dim i As Integer
        Dim j As Integer

        Try

            If Not SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, True) Then
                Exit Sub
            End If

            If Trim(txtDsIndicador.Text) = "" Then
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
                Exit Sub
            End If

            ' glbParametro is a shared global used here as a flag: True when at least one grid row
            ' has a description, which means a validated indicator.
            glbParametro = False

            For j = 1 To UBound(glfSequencia)
                If Trim(glfSequencia(j).dsNivel) <> "" Then
                    glbParametro = True
                    Exit For
                End If
            Next j

            ' With no valid row, a blank row is offered and focus goes to the indicator column,
            ' column 2.
            If Not CBool(glbParametro) Then
                Call IncluiNovaLinha()
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                trgSequencia.Column.Item(1).Editable = chkinAgruparHierarquia.Checked
                trgSequencia.ColumnIndex = 2
                SULibrary.modSULIB.supVoltaCampo(trgSequencia)
                Exit Sub
            End If

            ' With grouping on, every row needs a nonzero sequence; the first row that fails gets
            ' the focus. With grouping off, sequence 0 is allowed.
            If chkinAgruparHierarquia.Checked Then
                For j = 1 To UBound(glfSequencia)
                    If Val(glfSequencia(j).cdNivel) = 0 Then
                        SULibrary.modSULIB.supSMsgBox("Sequência Inválida.", MsgBoxStyle.Exclamation)
                        trgSequencia.ColumnIndex = 1
                        trgSequencia.RowIndex = j
                        SULibrary.modSULIB.supVoltaCampo(trgSequencia)
                        Exit Sub
                    End If
                Next j
            End If

            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            ' Whether the code already exists decides between INSERT and UPDATE; the existence
            ' check runs outside the transaction.
            strSQL = "SELECT TOP 1 CdGrupoIndicador" & _
                        " FROM IndicadorFuncionalGrupo" & _
                        " WHERE CdGrupoIndicador = " & Val(mskcdIndicador.Text)
            If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpIndicador) Then Exit Sub

            Call SULibrary.modSUSQL.supBeginTrans()

            Try
                If snpIndicador.EOF Then
                    ' intInsere only picks the log prefix: 0 logs "INC", -1 logs "ALT".
                    intInsere = 0
                    strSQL = "INSERT INTO IndicadorFuncionalGrupo " & _
                            vbNewLine & "(" & _
                            vbNewLine & "    CdGrupoIndicador" & _
                            vbNewLine & "    ,DsGrupoIndicador" & _
                            vbNewLine & "    ,inAgruparHierarquia" & _
                            vbNewLine & ") " & _
                            vbNewLine & "VALUES" & _
                            vbNewLine & "(   " & _
                            vbNewLine & "    " & Val(mskcdIndicador.Text) & " " & _
                            vbNewLine & "    ,""" & SULibrary.modSULIB.supDuplicaAspas(txtDsIndicador.Text) & """" & _
                            vbNewLine & "    ," & chkinAgruparHierarquia.Value & _
                            vbNewLine & ")"

                Else
                    intInsere = -1
                    strSQL = "UPDATE IndicadorFuncionalGrupo SET " & _
                            vbNewLine & "    DsGrupoIndicador = """ & SULibrary.modSULIB.supDuplicaAspas(txtDsIndicador.Text) & """" & _
                            vbNewLine & "    ,inAgruparHierarquia = " & chkinAgruparHierarquia.Value & _
                            vbNewLine & "WHERE CdGrupoIndicador = " & Val(mskcdIndicador.Text)
                End If

                If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ExecuteSQL, SULibrary.modSUSQL.glbPlataforma) Then
                    SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If

                Call SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, If(intInsere = 0, "INC", "ALT") & " Grupo Indicador-cdGrupoIndicador:" & mskcdIndicador.Text)
                ' Every link to this group is reset before the grid rows are applied again, so
                ' indicators removed from the grid end up in group 0. Example: the group had 10
                ' and 11, and the grid now holds 11 (sequence 1) and 12 (sequence 2); after
                ' saving, 10 is in group 0, and 11 and 12 are in this group with sequences 1 and
                ' 2.
                strSQL = "UPDATE IndicadorFuncional SET" & _
                        vbNewLine & "    CdGrupoIndicador = 0" & _
                        vbNewLine & "    ,nrSequenciaGrupo = 0 " & _
                        vbNewLine & "WHERE CdGrupoIndicador = " & Val(mskcdIndicador.Text)
                If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ExecuteSQL, SULibrary.modSUSQL.glbPlataforma) Then
                    SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If
                For i = 1 To UBound(glfSequencia)
                    ' Rows without a code are skipped. A row's code is stored only after it passes
                    ' trgSequencia_CellValidate.
                    If Trim(glfSequencia(i).dsMascara) <> "" Then
                        strSQL = "UPDATE IndicadorFuncional SET" & _
                                vbNewLine & "    CdGrupoIndicador = " & Val(mskcdIndicador.Text) & _
                                vbNewLine & "    ,nrSequenciaGrupo = " & glfSequencia(i).cdNivel & " " & _
                                vbNewLine & "WHERE CdIndicador = " & Val(glfSequencia(i).dsMascara)
                        If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ExecuteSQL, SULibrary.modSUSQL.glbPlataforma) Then
                            SULibrary.modSUSQL.supRollback()
                            Exit Sub
                        End If
                    End If
                Next i

                Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 46)
                SULibrary.modSUSQL.supCommitTrans()

            Catch er As Exception
                SULibrary.modSUSQL.supRollback()
                Throw

            Finally
                ' Runs on commit, on the early exits that roll back, and on exceptions.
                snpIndicador.Close()
            End Try

            Call SULibrary.modSULIB.supLimpaForm(Me.Form)

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Prints every group with its linked indicators, ordered by group, sequence and indicator
    ''' code. Only groups that have at least one indicator appear, because the query is an inner
    ''' join.
    ''' </summary>
    Sub sbbButtonBar_Imprime()

        Dim snp As VBLibrary.DAORecordset
        Dim strGrupo As String

        Try

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT  " & vbNewLine & _
                    "    IndicadorFuncional.*" & vbNewLine & _
                    "    ,dsGrupoIndicador " & vbNewLine & _
                    "FROM IndicadorFuncionalGrupo, IndicadorFuncional " & vbNewLine & _
                    "WHERE IndicadorFuncionalGrupo.cdGrupoIndicador = IndicadorFuncional.cdGrupoIndicador " & vbNewLine & _
                    "ORDER BY " & vbNewLine & _
                    "    IndicadorFuncionalGrupo.CdGrupoIndicador" & vbNewLine & _
                    "    ,IndicadorFuncional.nrSequenciaGrupo" & vbNewLine & _
                    "    ,IndicadorFuncional.cdIndicador ", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snp) Then Exit Sub

            ' An empty result shows a message and returns before the hourglass is set; the Finally
            ' block still restores the pointer and focus.
            If snp.EOF Then
                SULibrary.modSULIB.supSMsgBox("Tabela Vazia.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If Not SULibrary.modSUPRINT.supInicializaRelatorio(213, "<@" & glbNomeEmpresa & "@><@" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                Exit Sub
            End If

            ' Starts as a single space so the first row always counts as a new group.
            strGrupo = " "

            Do While Not snp.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                ' Control break: on a new group a blank line is printed and the code and
                ' description fill columns 1 and 3; later rows of the same group leave those
                ' columns blank.
                If strGrupo <> CStr(snp("cdgrupoindicador").Value) Then
                    Call SULibrary.modSUPRINT.supImprimeLinha(" ", "")
                    strGrupo = snp("cdgrupoindicador").Value
                    SULibrary.modSUPRINT.glbColunas(1).dsTexto = snp("cdgrupoindicador").Value
                    SULibrary.modSUPRINT.glbColunas(2).dsTexto = " "
                    SULibrary.modSUPRINT.glbColunas(3).dsTexto = snp("DsGrupoIndicador").Value
                Else
                    SULibrary.modSUPRINT.glbColunas(1).dsTexto = " "
                    SULibrary.modSUPRINT.glbColunas(2).dsTexto = " "
                    SULibrary.modSUPRINT.glbColunas(3).dsTexto = " "
                End If

                SULibrary.modSUPRINT.glbColunas(4).dsTexto = " "
                ' Example: sequence 2 and indicator 15 give "0002 0015-" followed by the
                ' description, which BuscaDescricao reads once for each row.
                SULibrary.modSUPRINT.glbColunas(5).dsTexto = VBLibrary.VB6Methods.Format6(snp("nrSequenciaGrupo").Value, "0000", 0, 0) & " " & _
                                        VBLibrary.VB6Methods.Format6(snp("cdIndicador").Value, "0000", 0, 0) & "-" & _
                                        BuscaDescricao("IndicadorFuncional", CStr(snp("cdIndicador").Value), "cdIndicador", "dsIndicador", "")

                SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()

                snp.MoveNext()
            Loop

            Call SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        Finally

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            If snp IsNot Nothing Then snp.Close()

            If mskcdIndicador.Enabled Then
                SULibrary.modSULIB.supVoltaCampo(mskcdIndicador)
            Else
                SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Loads the group with the largest code below the current one. Example: codes 3, 5 and 9 with
    ''' 7 in the field load 5. An empty field gives Val = 0, which looks for codes below 0.
    ''' </summary>
    Sub cmdIndicadorAnterior_Click()

        Try

            ' Disabled while the lookup runs; it is enabled again on the no-result path and after
            ' a successful load.
            cmdIndicadorAnterior.Enabled = False

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT *" & vbNewLine & _
                    "FROM IndicadorFuncionalGrupo" & vbNewLine & _
                    "WHERE CdGrupoIndicador IN (" & vbNewLine & _
                    vbTab & vbTab & "SELECT max(cdGrupoIndicador)" & vbNewLine & _
                    vbTab & vbTab & "FROM IndicadorFuncionalGrupo" & vbNewLine & _
                    vbTab & vbTab & "WHERE CdGrupoIndicador < " & Val(mskcdIndicador.Text) & ")", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpIndicador) Then Exit Sub

            Try
                ' No earlier group: the current record stays on screen and focus goes to whichever
                ' field is enabled.
                If snpIndicador.EOF Then
                    cmdIndicadorAnterior.Enabled = True
                    If mskcdIndicador.Enabled Then
                        SULibrary.modSULIB.supVoltaCampo(mskcdIndicador)
                    Else
                        SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
                    End If
                    Exit Sub
                End If

                mskcdIndicador.Text = snpIndicador("cdgrupoindicador").Value
                Call TestaLido()

            Finally
                snpIndicador.Close()
            End Try

            ' A loaded record locks the code field and enables Exclui and Grava according to the
            ' form's permissions.
            sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdIndicador.Enabled = False

            SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
            cmdIndicadorAnterior.Enabled = True

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Clears everything and proposes the next free code through sequencia, so the form is ready
    ''' for a new group.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        Try

            ReDim glfSequencia(0)

            trgSequencia.Rows = 0
            trgSequencia.Refresh(0)
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Call Limpa_form()
            Call sequencia()
            SULibrary.modSULIB.supVoltaCampo(mskcdIndicador)

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Loads the group with the lowest code, the same way as the other navigation buttons.
    ''' </summary>
    Sub cmdPrimeiroIndicador_Click()

        Try

            cmdPrimeiroIndicador.Enabled = False

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM IndicadorFuncionalGrupo ORDER BY CdGrupoIndicador", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpIndicador) Then
                Exit Sub
            End If

            Try
                ' An empty table leaves the form untouched.
                If snpIndicador.EOF Then
                    SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
                    cmdPrimeiroIndicador.Enabled = True
                    Exit Sub
                End If

                mskcdIndicador.Text = snpIndicador("cdgrupoindicador").Value
                Call TestaLido()
            Finally
                snpIndicador.Close()
            End Try

            sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdIndicador.Enabled = False
            SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
            cmdPrimeiroIndicador.Enabled = True

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Loads the first group with a code above the one in the field; an empty field counts as 0, so
    ''' the lowest code above 0 is loaded.
    ''' </summary>
    Sub cmdProximoIndicador_Click()

        Try

            cmdProximoIndicador.Enabled = False

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM IndicadorFuncionalGrupo WHERE CdGrupoIndicador > " & Val(mskcdIndicador.Text) & " ORDER BY CdGrupoIndicador", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpIndicador) Then
                Exit Sub
            End If

            Try
                If snpIndicador.EOF Then
                    cmdProximoIndicador.Enabled = True
                    If mskcdIndicador.Enabled Then
                        SULibrary.modSULIB.supVoltaCampo(mskcdIndicador)
                    Else
                        SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
                    End If
                    Exit Sub
                End If

                mskcdIndicador.Text = snpIndicador("cdgrupoindicador").Value
                Call TestaLido()
            Finally
                snpIndicador.Close()
            End Try

            sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdIndicador.Enabled = False
            SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
            cmdProximoIndicador.Enabled = True

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Loads the group with the highest code.
    ''' </summary>
    Sub cmdUltimoIndicador_Click()

        Try

            cmdUltimoIndicador.Enabled = False

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * FROM IndicadorFuncionalGrupo ORDER BY CdGrupoIndicador DESC", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpIndicador) Then
                Exit Sub
            End If

            Try
                If snpIndicador.EOF Then
                    SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
                    cmdUltimoIndicador.Enabled = True
                    Exit Sub
                End If

                mskcdIndicador.Text = snpIndicador("cdgrupoindicador").Value
                Call TestaLido()

            Finally
                snpIndicador.Close()
            End Try

            sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdIndicador.Enabled = False
            SULibrary.modSULIB.supVoltaCampo(txtDsIndicador)
            cmdUltimoIndicador.Enabled = True

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Removes the current grid row by shifting later slots up by one and shrinking the array.
    ''' Example: with rows 1 to 3, deleting row 2 copies row 3 into slot 2 and leaves 2 rows.
    ''' </summary>
    Private Sub excluilinha()

        Dim intlin As Integer

        ' Row 0 is not a data row, so there is nothing to delete.
        If trgSequencia.RowIndex <= 0 Then Exit Sub

        For intlin = trgSequencia.RowIndex + 1 To trgSequencia.Rows
            glfSequencia(intlin - 1).cdNivel = glfSequencia(intlin).cdNivel
            glfSequencia(intlin - 1).dsMascara = glfSequencia(intlin).dsMascara
            glfSequencia(intlin - 1).dsNivel = glfSequencia(intlin).dsNivel
        Next
        ReDim Preserve glfSequencia(UBound(glfSequencia) - 1)
        ' The grid is never left empty: removing the last row adds a fresh blank row, which also
        ' sets Rows.
        If UBound(glfSequencia) = 0 Then
            Call IncluiNovaLinha()
            Exit Sub
        End If
        trgSequencia.Rows = UBound(glfSequencia)
        trgSequencia.Refresh(0)
    End Sub
    ''' <summary>
    ''' Sets up the form. If the Empresa table has no row, it returns before the form is cleared,
    ''' before a code is proposed, and before the grid help button is set.
    ''' </summary>
    Sub Form_Load()

        Dim snp As VBLibrary.DAORecordset
        Dim rs As VBLibrary.DAORecordset

        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me.Form)

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 NmEmpresa FROM Empresa ", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snp) Then Exit Sub
            Try
                If snp.EOF Then
                    Exit Sub
                End If
            Finally
                snp.Close()
            End Try

            Call Limpa_form()
            Call sequencia()

            ' The indicator column gets a help button, which raises trgSequencia_ButtonClick.
            trgSequencia.Column.Item(2).HelpButton = True

            ' Only checks whether a row with cdIndicador = 0 exists; that result turns on
            ' glfInUsaIndicadorFuncionalZero.
            If Not SULibrary.modSUSQL.supCreateRecordset("Select * FROM IndicadorFuncional WHERE cdIndicador = 0", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rs) Then Exit Sub
            Try
                If Not rs.EOF Then
                    glfInUsaIndicadorFuncionalZero = True
                End If

            Finally
                rs.Close()
            End Try

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        Finally

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub
    ''' <summary>
    ''' Appends one blank grid row. Its sequence is the previous slot's plus 1 when grouping is on,
    ''' and 0 when it is off. Example: an empty array with grouping on gives row 1 sequence 1,
    ''' because slot 0 holds 0, and the next row gets 2.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ' No row is added while row 1 still has no code; this check looks only at row 1, not at
        ' the last row.
        If UBound(glfSequencia) > 0 AndAlso glfSequencia(1).dsMascara = "" Then Exit Sub
        ReDim Preserve glfSequencia(UBound(glfSequencia) + 1)
        trgSequencia.Rows = UBound(glfSequencia)
        If chkinAgruparHierarquia.Checked Then
            glfSequencia(UBound(glfSequencia)).cdNivel = glfSequencia(UBound(glfSequencia) - 1).cdNivel + 1
        Else
            glfSequencia(UBound(glfSequencia)).cdNivel = 0
        End If
        glfSequencia(UBound(glfSequencia)).dsNivel = ""
        trgSequencia.Refresh(0)
    End Sub
    ''' <summary>
    ''' Loads the group whose code is in the field. Found or not, it then allows Grava by permission
    ''' and locks the code field, so a code that is not found becomes a new record.
    ''' </summary>
    Private Sub Leitura()
        Dim sSQL As String

        sSQL = "SELECT TOP 1 * FROM IndicadorFuncionalGrupo WHERE CdGrupoIndicador = " & Val(mskcdIndicador.Text)

        If Not SULibrary.modSUSQL.supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpIndicador) Then Exit Sub
        Try

            If Not snpIndicador.EOF Then
                ' TestaLido must run before the Finally closes snpIndicador, because it reads
                ' DsGrupoIndicador from it.
                Call TestaLido()
            End If
        Finally
            snpIndicador.Close()
        End Try

        sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
        mskcdIndicador.Enabled = False

    End Sub
    ''' <summary>
    ''' Fills the grid from the indicators linked to the loaded group, ordered by sequence and code.
    ''' The grouping box is checked if any of them has a sequence above 0.
    ''' </summary>
    Private Sub LeNivel()

        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM IndicadorFuncional WHERE cdGrupoIndicador = " & Val(mskcdIndicador.Text) & " ORDER by nrSequenciaGrupo, cdIndicador", _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpSequencia) Then Exit Sub
        Try
            Dim i As Integer
            chkinAgruparHierarquia.Checked = False

            ReDim glfSequencia(0)

            If Not snpSequencia.EOF Then
                ' MoveLast then MoveFirst makes the DAO RecordCount cover all rows before it sizes
                ' the array.
                snpSequencia.MoveLast(0)
                snpSequencia.MoveFirst()

                ReDim glfSequencia(0 To snpSequencia.RecordCount)

                For i = 1 To snpSequencia.RecordCount
                    glfSequencia(i).cdNivel = snpSequencia("nrSequenciaGrupo").Value
                    If snpSequencia("nrSequenciaGrupo").Value > 0 Then chkinAgruparHierarquia.Checked = True
                    glfSequencia(i).dsMascara = snpSequencia("cdIndicador").Value
                    glfSequencia(i).dsNivel = BuscaDescricao("IndicadorFuncional", glfSequencia(i).dsMascara, "cdIndicador", "dsIndicador", "")
                    snpSequencia.MoveNext()
                Next i

                trgSequencia.Rows = UBound(glfSequencia)
                trgSequencia.Refresh(0)
                ' When linked rows exist, the grouping choice is locked and the sequence column
                ' follows it.
                chkinAgruparHierarquia.Enabled = False
                trgSequencia.Column.Item(1).Editable = chkinAgruparHierarquia.Checked
            Else
                ' A group with no linked indicators starts with one blank row.
                Call IncluiNovaLinha()
                trgSequencia.Refresh(0)
            End If

        Finally
            snpSequencia.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Clears the array, grid and fields, unlocks the code field and the grouping box, and disables
    ''' Grava and Exclui. Errors are handled here rather than passed to the caller.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            ReDim glfSequencia(0)

            trgSequencia.Rows = 0
            trgSequencia.Refresh(0)
            mskcdIndicador.Clear()
            txtDsIndicador.Clear()
            chkinAgruparHierarquia.Enabled = True
            chkinAgruparHierarquia.Checked = False
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdIndicador.Enabled = True

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Validates the typed code and loads it. Leaving toward any of the four navigation buttons
    ''' skips this, so navigation is not interrupted by the required-field message.
    ''' </summary>
    Sub mskcdIndicador_Leave()

        Try

            If Me.Form.ActiveControl6 Is cmdProximoIndicador Then Exit Sub

            If Me.Form.ActiveControl6 Is cmdIndicadorAnterior Then Exit Sub

            If Me.Form.ActiveControl6 Is cmdPrimeiroIndicador Then Exit Sub

            If Me.Form.ActiveControl6 Is cmdUltimoIndicador Then Exit Sub

            If Not SULibrary.modSULIB.supValidaCampo(mskcdIndicador) Then Exit Sub

            If mskcdIndicador.Text = "" Then
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                SULibrary.modSULIB.supVoltaCampo(mskcdIndicador)
                Exit Sub
            End If

            Call Leitura()

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Proposes the lowest unused group code by probing 1, 2, 3 and so on until a query finds no
    ''' row. Example: existing codes 1, 2 and 4 give 3.
    ''' </summary>
    Private Sub sequencia()

        glbParametro = "1"
        glbParametro1 = "0"

        Do
            ' glbParametro1 starts as the string "0"; with Option Strict Off, adding 1 gives the
            ' number 1, and each pass adds one more.
            glbParametro1 = glbParametro1 + 1
            ' No recordset argument is passed, so the result is read from the library's
            ' glbSnapShot. If a query fails, the code field is left as it was.
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT cdGrupoIndicador FROM IndicadorFuncionalGrupo WHERE cdGrupoIndicador = " & glbParametro1, _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma) Then Exit Sub

            Try
                If SULibrary.modSUSQL.glbSnapShot.EOF Then
                    glbParametro = glbParametro1
                    Exit Do
                End If
            Finally
                SULibrary.modSUSQL.glbSnapShot.Close()
            End Try

        Loop

        mskcdIndicador.Text = glbParametro
    End Sub
    ''' <summary>
    ''' Copies the description from the current snpIndicador row, reloads the grid, and enables
    ''' Exclui by permission. The caller must keep snpIndicador open and positioned.
    ''' </summary>
    Private Sub TestaLido()

        txtDsIndicador.Text = snpIndicador("DsGrupoIndicador").Value
        LeNivel()
        sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(Me.Form, False, False)

    End Sub
    ''' <summary>
    ''' Passes cell changes to the library grid helper, except when the grid has no rows.
    ''' </summary>
    Sub trgSequencia_CellChange()

        Try

            If trgSequencia.Rows = 0 Then
                Exit Sub
            End If

            Call SULibrary.modSUGRID.supTGCellChange(trgSequencia)

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' The lookup lists only indicators whose cdGrupoIndicador is 0, which means indicators not
    ''' linked to any group.
    ''' </summary>
    Sub trgSequencia_ButtonClick()

        Try

            SULibrary.modSULIB.glbNomeDatabase = ""
            SULibrary.modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect
            SULibrary.modSULIB.glbTituloConsulta = "Indicador Funcional"
            SULibrary.modSULIB.glbNomeTabela = "IndicadorFuncional"
            SULibrary.modSULIB.glbCampo = "[cdIndicador][dsIndicador]"
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
            SULibrary.modSULIB.glbRetorno = "cdIndicador"
            SULibrary.modSULIB.glbSQL = "Select * from IndicadorFuncional "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdGrupoIndicador = 0"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " order by dsIndicador"

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            If SULibrary.modSULIB.glbItemSelect <> "" Then

                ' The chosen code goes into the current cell, and a Tab is sent to move on, which
                ' triggers cell validation.
                SULibrary.modSUGRID.supTGItemSelect(trgSequencia)
                Call modRotinas.SendKeys("{TAB}", False)
                ' The selection is reset so that a later check does not see an old choice.
                SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Only the empty-grid guard; no other work is done on column change.
    ''' </summary>
    Sub trgSequencia_ColumnChange()

        Try

            If trgSequencia.Rows = 0 Then
                Exit Sub
            End If

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Virtual grid callback: for each cell it supplies text from glfSequencia. Row is used
    ''' directly as the array index, which is valid because Rows equals UBound.
    ''' </summary>
    Sub trgSequencia_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSequencia.Fetch

        Try

            Select Case col

                Case 1
                    Value = Trim$(CStr(glfSequencia(Row).cdNivel))
                Case 2
                    Value = Trim$(glfSequencia(Row).dsMascara)
                Case 3
                    Value = Trim$(glfSequencia(Row).dsNivel)
            End Select

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    Sub trgSequencia_Enter()

        Try

            Call SULibrary.modSUGRID.supTGGotFocus(trgSequencia)

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    Sub trgSequencia_RowInsert(ByVal Row As Integer)

        Try

            Call IncluiNovaLinha()

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    Sub trgSequencia_RowDelete(ByVal Row As Integer)

        Try

            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If
            Call excluilinha()

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' With grouping off, every key in the sequence column is discarded. In every column only
    ''' backspace (8) and the digits 0 to 9 (48 to 57) pass; for example "A" (65) becomes 0.
    ''' </summary>
    Sub trgSequencia_KeyPress(ByRef KeyAscii As Short)

        Try
            If Not chkinAgruparHierarquia.Value Then

                If trgSequencia.ColumnIndex = 1 Then
                    KeyAscii = 0
                End If
            End If
            Select Case KeyAscii

                Case 8, 48 To 57
                Case Else
                    KeyAscii = 0
            End Select

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Only the empty-grid guard; no other work is done on row change.
    ''' </summary>
    Sub trgSequencia_RowChange() Handles trgSequencia.RowChange

        Try

            If trgSequencia.Rows = 0 Then
                Exit Sub
            End If

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Validates an edited cell. Column 1 stores the sequence, and column 2 checks and stores an
    ''' indicator code. Setting Cancel keeps the user in the cell.
    ''' </summary>
    Sub trgSequencia_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgSequencia.CellValidate

        Dim snp As VBLibrary.DAORecordset

        Try

            If Not SULibrary.modSULIB.supValidaCampo(trgSequencia) Then
                Exit Sub
            End If

            ' Moving to the button bar skips validation, so a Grava or Exclui click is not blocked
            ' by the cell being edited.
            If Me.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            Select Case col
                Case 1
                    ' The value is stored before the duplicate check, so a rejected value stays in
                    ' the array.
                    glfSequencia(Row).cdNivel = Val(Value)
                    If chkinAgruparHierarquia.Value Then
                        ' With grouping on, sequence 0 is stored as 1.
                        If glfSequencia(Row).cdNivel = 0 Then
                            glfSequencia(Row).cdNivel = 1
                        End If
                        Dim intv As Integer
                        ' Another row with the same sequence rejects the entry.
                        For intv = 1 To UBound(glfSequencia)
                            If Not (intv = Row) And (Val(Value) = glfSequencia(intv).cdNivel) Then
                                SULibrary.modSULIB.supSMsgBox("Sequência já informada.", MsgBoxStyle.Exclamation)
                                Call modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    End If
                    trgSequencia.Refresh(trgSequencia.RowIndex)
                Case 2

                    If Value = "" Then
                        SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                        glfSequencia(Row).dsNivel = ""
                        trgSequencia.Refresh(0)
                        Call modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The code is cleared until every check passes, so a rejected entry leaves the
                    ' row without a code and Grava skips it.
                    glfSequencia(Row).dsNivel = BuscaDescricao("IndicadorFuncional", Value, "cdIndicador", "dsIndicador", "")
                    glfSequencia(Row).dsMascara = ""
                    trgSequencia.Refresh(trgSequencia.RowIndex)

                    If glfSequencia(Row).dsNivel = "" Then

                        ' Code 0 with no description is accepted when the zero indicator is in
                        ' use; the method returns without storing the code.
                        If Val(Value) = 0 And glfInUsaIndicadorFuncionalZero Then
                            Exit Sub
                        End If

                        If Val(Value) > 0 Then
                            SULibrary.modSULIB.supSMsgBox("Indicador não cadastrado.", MsgBoxStyle.Exclamation)
                            Call modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' A row with no description reaches this point only for codes that are not
                    ' positive numbers; without the zero indicator these are rejected.
                    If glfSequencia(Row).dsNivel = "" And Not glfInUsaIndicadorFuncionalZero Then
                        SULibrary.modSULIB.supSMsgBox("Código deve ser maior que zero.", MsgBoxStyle.Exclamation)
                        Call modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Compares the code with the codes already stored in the other rows.
                    For i As Integer = 1 To UBound(glfSequencia)
                        If Trim(Value) <> "" Then
                            If Not (i = Row) And (Val(Value) = Val(glfSequencia(i).dsMascara)) Then
                                If glfInUsaIndicadorFuncionalZero Then
                                    SULibrary.modSULIB.supSMsgBox("Código já informado.", MsgBoxStyle.Exclamation)
                                    Call modRotinas.SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                Else
                                    If Val(Value) > 0 Then
                                        SULibrary.modSULIB.supSMsgBox("Código já informado.", MsgBoxStyle.Exclamation)
                                        Call modRotinas.SendKeys("{HOME}", False)
                                        Cancel = True
                                        Exit Sub
                                    Else
                                        SULibrary.modSULIB.supSMsgBox("Código deve ser maior que zero.", MsgBoxStyle.Exclamation)
                                        Call modRotinas.SendKeys("{HOME}", False)
                                        Cancel = True
                                        Exit Sub

                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' Rejects an indicator that is already linked to a different group with a code
                    ' above 0. Indicators in group 0 or in the current group pass.
                    If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM IndicadorFuncional" & vbNewLine & _
                            "WHERE cdIndicador = " & Val(Value) & vbNewLine & _
                                "AND cdGrupoIndicador <> " & Val(mskcdIndicador.Text) & vbNewLine & _
                                "AND cdGrupoIndicador > 0", _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snp) Then Exit Sub
                    Try

                        If Not snp.EOF Then
                            SULibrary.modSULIB.supSMsgBox("Indicador já Vinculado a Grupo Indicador.", MsgBoxStyle.Exclamation)
                            Call modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Finally
                        snp.Close()
                    End Try

                    ' Every check passed, so the code is stored; Grava will write this row.
                    glfSequencia(Row).dsMascara = Value
                    trgSequencia.Refresh(trgSequencia.RowIndex)
            End Select

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' After the library validation, marks the description field through supCampoPreenchido.
    ''' </summary>
    Sub txtDsIndicador_Leave()

        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtDsIndicador) Then
                Exit Sub
            End If

            SULibrary.modSULIB.supCampoPreenchido(txtDsIndicador)

        Catch ex As Exception

            Call modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Passes the bound form to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
