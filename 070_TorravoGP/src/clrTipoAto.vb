' Maintains the AtoPessoal table of legal act types through a single-record form, where each act
' has a code, a description and a movement type code from AtoTipoMovimento. A record is loaded
' through Leitura, a lookup or the first, previous, next and last buttons. Loading fills the
' fields and locks the code field, while a code that is not found leaves the form in insert mode,
' so saving runs an INSERT instead of an UPDATE. Saving and deleting run between supBeginTrans and
' supCommitTrans. When an act's movement type changes, the new type is checked and then copied
' onto the act's MovimentoAtoLegal rows. On load, the form first moves MovimentoAtoLegal rows
' whose type differs from their act's type onto that type, then proposes the next free code, as
' clearing the form also does.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrTipoAto
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Insert-mode flag: nonzero when the typed code was not found in AtoPessoal, so
    ''' sbbButtonBar_Grava builds an INSERT. Leitura and the navigation buttons set it back to 0
    ''' when an existing record is shown.
    ''' </summary>
    Private glfInIncluir As Short
    ''' <summary>
    ''' Movement type code the record had when Leitura read it. sbbButtonBar_Grava compares it with
    ''' the field to decide whether MovimentoAtoLegal rows must be checked and retyped, and a value
    ''' of 0 skips that step.
    ''' </summary>
    Private glfCdAnt As Short

    ''' <summary>
    ''' Movement type field; its Description holds the dsTipoMovimentoAto text found by
    ''' BuscaDescricao, and an empty Description is how its Leave handler detects an unknown code.
    ''' </summary>
    Public WithEvents mskcdTipoMovimentoAto As SUControls.ISUMask
    ''' <summary>
    ''' Act code field: unlocked by Limpa_form for typing a new code, and locked whenever a record
    ''' is loaded, so an existing act's key is not edited in place.
    ''' </summary>
    Public WithEvents mskcdAtoPessoal As SUControls.ISUMask
    Public WithEvents txtDsAtoPessoal As SUControls.ISUMask
    ''' <summary>
    ''' Toolbar whose Grava and Exclui buttons are enabled from supPermiteGravacao and
    ''' supPermiteExclusao when a record is loaded or the description gets focus, and disabled when
    ''' the form is cleared.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Navigation buttons; the Leave handlers of the code and description fields return early when
    ''' one of these takes focus, so moving between records skips the field read and validation.
    ''' </summary>
    Public WithEvents cmdFormaAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroForma As SUControls.ISUCommandButton
    Public WithEvents cmdProximoForma As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoForma As SUControls.ISUCommandButton

    ''' <summary>
    ''' Opens the generic table query for AtoTipoMovimento: the glb* globals set below are read by
    ''' supConsultaTabela, which hands the chosen cdTipoMovimentoAto back in glbItemSelect. A choice
    ''' fills the field, resets glbItemSelect and sends TAB; cancelling returns focus to the field.
    ''' </summary>
    Public Sub mskcdTipoMovimentoAto_ButtonClick()
        'DESCRIÇÃO: Botão de zoom do campo Tipo de Movimento.

        Try
            ' Lets pending window messages run before the hourglass cursor is shown; the Finally
            ' block restores the default cursor on every exit path.
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = "" 'Utiliza a database da empresa selecionada
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Movimento Ato Legal"
            glbNomeTabela = "AtoTipoMovimento"
            glbCampo = "[cdTipoMovimentoAto][dsTipoMovimentoAto]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoMovimentoAto"
            glbSQL = "SELECT * " & _
                    "FROM AtoTipoMovimento " & _
                    "ORDER BY cdTipoMovimentoAto"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdTipoMovimentoAto.Text = CStr(glbItemSelect)
                glbItemSelect = VB6VariantMethods.Null6
                ' Tabbing out moves focus off the field just as a typed entry would, so the next
                ' control receives focus after the lookup.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdTipoMovimentoAto)
            End If
        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup pattern for AtoPessoal, listed by description. A chosen code is loaded at once
    ''' through Leitura and focus moves to the description; a cancelled lookup returns focus to the
    ''' code field and stops.
    ''' </summary>
    Public Sub mskcdAtoPessoal_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo do Ato Legal"
            glbNomeTabela = "AtoPessoal"
            glbCampo = "[cdAtoPessoal][DsAtoPessoal]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdAtoPessoal"
            glbSQL = "SELECT * " & _
                    "FROM AtoPessoal " & _
                    "ORDER BY DsAtoPessoal"
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdAtoPessoal.Text = CStr(glbItemSelect)
            Else
                supVoltaCampo(mskcdAtoPessoal)
                Exit Sub
            End If

            ' Guards against an empty selection before Leitura, which would otherwise query code 0
            ' because Val of an empty text is 0.
            If mskcdAtoPessoal.Text = "" Then
                supVoltaCampo(mskcdAtoPessoal)
            Else
                Leitura()
                supVoltaCampo(txtDsAtoPessoal)
            End If
        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the displayed act after these checks, in order: permission, a loaded record, no
    ''' referencing movements, user confirmation and authorization. The delete and its log entry
    ''' share one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim rstSQL As DAORecordset

        Try
            If Not supPermiteExclusao(Form, False, True) Then Exit Sub

            ' A blank description means no record is loaded, so there is nothing to delete.
            If Trim(txtDsAtoPessoal.Text) = "" Then
                supVoltaCampo(txtDsAtoPessoal)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'ENCONTRA RELACIONAMENTOS
            If Not supCreateRecordset($"SELECT TOP 1 cdAtoPessoal
                    FROM MovimentoAtoLegal
                    WHERE cdAtoPessoal = {CInt(mskcdAtoPessoal.Text)}", 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.FORWARD_ONLY, _
                    glbPlataforma, rstSQL) Then Exit Sub
            ' TOP 1 is enough here: any MovimentoAtoLegal row that uses this act code blocks the
            ' delete, so movements are not left pointing at a removed type.
            If Not rstSQL.EOF Then
                supSMsgBox("Existe Movimento de Ato Legal cadastrado para este Tipo.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            If Not supConfirmaExclusao() Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' The inner handler rolls back on any failure and rethrows, so the outer Catch reports
            ' the error and the form is not cleared.
            Try
                supBeginTrans()
                If Not supCreateRecordset($"DELETE * FROM AtoPessoal
                        WHERE cdAtoPessoal = {CInt(mskcdAtoPessoal.Text)}", 0, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.ACTION_RW, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                supLogAtualizacao(sbbButtonBar.Menu, "EXC Tipo Ato:" & mskcdAtoPessoal.Text)
                supCommitTrans()
            Catch ex As System.Exception
                supRollback()
                Throw
            End Try

            ' Reached only after a successful commit; the form is then cleared for the next entry.
            DeletaFiltroResultadoCod(0, 0, 35)
            supLimpaForm(Form)
        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        Finally
            If Not rstSQL Is Nothing Then rstSQL.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the act with the largest code below the current one, and the MAX subquery selects
    ''' that single row. With codes 3, 5 and 9 and 5 shown, it loads 3; from a blank field Val gives
    ''' 0, nothing lies below it, and only focus returns.
    ''' </summary>
    Public Sub cmdformaAnterior_Click()
        Dim rstSQL As DAORecordset

        Try
            ' Acts only when the button itself holds focus. The button is disabled during the
            ' query, so a repeated click does not start a second read.
            If Form.ActiveControl6 IsNot cmdFormaAnterior Then Exit Sub

            cmdFormaAnterior.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset($"SELECT *
                    FROM AtoPessoal
                    WHERE cdAtoPessoal in
                        (SELECT MAX(cdAtoPessoal) FROM AtoPessoal WHERE cdAtoPessoal < {CInt(Val(mskcdAtoPessoal.Text))})", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.FORWARD_ONLY, glbPlataforma, rstSQL) Then Exit Sub
            ' No earlier record: the button is re-enabled and focus goes back to whichever field
            ' is editable.
            If rstSQL.EOF Then
                cmdFormaAnterior.Enabled = True
                If mskcdAtoPessoal.Enabled Then
                    supVoltaCampo(mskcdAtoPessoal)
                Else
                    supVoltaCampo(txtDsAtoPessoal)
                End If
                Exit Sub
            End If

            ' Fills the form from the row and shows the type description. The code is locked and
            ' insert mode cleared because the row exists, and the toolbar is enabled according to
            ' permission.
            mskcdAtoPessoal.Text = rstSQL("cdAtoPessoal").Value
            txtDsAtoPessoal.Text = rstSQL("DsAtoPessoal").Value
            mskcdTipoMovimentoAto.Text = rstSQL("cdTipoMovimentoAto").Value
            mskcdTipoMovimentoAto.Description = BuscaDescricao("AtoTipoMovimento", _
                                                                mskcdTipoMovimentoAto.Text, _
                                                                "cdTipoMovimentoAto", _
                                                                "dsTipoMovimentoAto", _
                                                                "")
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdAtoPessoal.Enabled = False
            supVoltaCampo(txtDsAtoPessoal)
            cmdFormaAnterior.Enabled = True
            glfInIncluir = 0

        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        Finally
            If Not rstSQL Is Nothing Then rstSQL.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Saves the form as an INSERT or an UPDATE of AtoPessoal depending on glfInIncluir. It first
    ''' checks permission, that the description and type are filled in, and authorization.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim intVbLbl_B_FlagInc As Short
        Dim stlInstrucaoUpdate As String

        Try
            If Not supPermiteGravacao(Form, False, True) Then Exit Sub
            If Not supCampoPreenchido(txtDsAtoPessoal) Then Exit Sub
            If Not supCampoPreenchido(mskcdTipoMovimentoAto) Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Try
                'SALVAR
                supBeginTrans()
                ' After Leitura finds no row, glfInIncluir holds -1 (True stored in a Short),
                ' which tests as True here.
                If glfInIncluir Then
                    'novo
                    intVbLbl_B_FlagInc = 0
                    ' A blank description is stored as a single space, and the text passes through
                    ' supDuplicaAspas before going inside the double-quoted SQL literal; the same
                    ' applies to the UPDATE below.
                    stlInstrucaoUpdate = $"INSERT INTO AtoPessoal (
                            cdAtoPessoal,
                            DsAtoPessoal,
                            cdTipoMovimentoAto)
                        VALUES (
                            {CInt(mskcdAtoPessoal.Text)},
                            ""{supDuplicaAspas(If(Trim(txtDsAtoPessoal.Text) = "", " ", Trim(txtDsAtoPessoal.Text)))}"",
                            {CInt(mskcdTipoMovimentoAto.Text)})"
                Else
                    'alterações
                    intVbLbl_B_FlagInc = -1
                    stlInstrucaoUpdate = $"UPDATE AtoPessoal
                            SET DsAtoPessoal = ""{supDuplicaAspas(If(Trim(txtDsAtoPessoal.Text) = "", " ", Trim(txtDsAtoPessoal.Text)))}"",
                                cdTipoMovimentoAto = {CInt(mskcdTipoMovimentoAto.Text)}
                            WHERE cdAtoPessoal = {CInt(mskcdAtoPessoal.Text)}"
                End If
                If Not supCreateRecordset(stlInstrucaoUpdate, 0, _
                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ACTION_RW, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Runs only when a previous type was read (glfCdAnt > 0) and the field now
                ' differs. For example, a record read with type 2 and saved with 4 calls
                ' funCriticaChaveMovimentoAtoLegal(2, 4). Unless that returns "Erro", every
                ' MovimentoAtoLegal row of this act is set to 4 inside the same transaction.
                If glfCdAnt > 0 And glfCdAnt <> Val(mskcdTipoMovimentoAto.Text) Then 'verificar se alterou, e se alterou
                    'verificar se alterou valores e se há aparente conflito ou incosistência nos dados conforme alteração estrutural realizada.
                    If Trim(funCriticaChaveMovimentoAtoLegal(glfCdAnt, _
                                                             CShort(Val(mskcdTipoMovimentoAto.Text)))) = "Erro" Then
                        ' On "Erro" the whole save is rolled back, including the AtoPessoal change
                        ' above, and the user is pointed to TipoAtoLegal.txt under the
                        ' RetornaDiretorioGPG directory for the details.
                        supSMsgBox("Existem situações que impedem a gravação desta operação. Verifique o arquivo " & RetornaDiretorioGPG() & "\TipoAtoLegal.txt para verificar as situações.", vbInformation)
                        supRollback()
                        Exit Sub
                    End If
                    'atualiza o tipo de movimento
                    stlInstrucaoUpdate = $"UPDATE MovimentoAtoLegal
                                SET cdTipoMovimentoAto = {Val(mskcdTipoMovimentoAto.Text)}
                                WHERE cdAtoPessoal = {Val(mskcdAtoPessoal.Text)}"
                    If Not supCreateRecordset(stlInstrucaoUpdate, 0, _
                         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ACTION_RW, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If

                ' A flag of 0 logs INC and -1 logs ALT; the log text carries the movement type
                ' field.
                supLogAtualizacao(sbbButtonBar.Menu, If(intVbLbl_B_FlagInc = 0, "INC", "ALT") & " tipo Ato:" & mskcdTipoMovimentoAto.Text)
                supCommitTrans()
            Catch ex As System.Exception
                supRollback()
                Throw
            End Try

            ' Reached only after commit; DeletaFiltroResultadoCod runs, then supLimpaForm resets
            ' the screen.
            DeletaFiltroResultadoCod(0, 0, 35)
            supLimpaForm(Form)
        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Prints every act ordered by code, one line per act with its type code and type description,
    ''' through the supInicializaRelatorio, supImprimeLinha and supFinalizaRelatorio sequence.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim rstSQL As DAORecordset
        Dim strLinha As String

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * " & _
                    "FROM AtoPessoal " & _
                    "ORDER BY cdAtoPessoal", 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.FORWARD_ONLY, _
                    glbPlataforma, rstSQL) Then Exit Sub
            ' An empty table shows a message instead of opening an empty report.
            If rstSQL.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdAtoPessoal)
                Exit Sub
            End If

            supParametrosConfiguracaoRelatorio("C", 0, "AlTip@@@.rel", -1, -1, 1)

            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
            ' The title string packs the company name, report title and reference month (glbDtRef
            ' as mm/yyyy) between <@ and @> markers; a False return aborts the print.
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relação Tipo Ato @><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
                Exit Sub
            End If

            strLinha = "Código" & Space(10) & "Descrição" & Space(30) & "Tp Ato" & Space(2)
            supImprimeLinha(strLinha, "")
            ' The loop stops early when glbRelatorioCancelado is set, and reprints the column
            ' header whenever glbSaltouPagina reports a page break.
            While Not rstSQL.EOF
                If glbRelatorioCancelado Then Exit While

                ' glbItemSelect is reused here as scratch space for the type description of the
                ' current row.
                glbItemSelect = BuscaDescricao("AtoTipoMovimento", rstSQL("cdTipoMovimentoAto").Value, "cdTipoMovimentoAto", "dsTipoMovimentoAto", "")
                If glbSaltouPagina Then
                    strLinha = "Código" & Space(10) & "Descrição" & Space(30) & "Tp Ato" & Space(2)
                    supImprimeLinha(strLinha, "")
                End If
                ' Fixed columns: the code through a four-@ format, 12 spaces, the description cut
                ' to 38 characters and padded to 39 wide, then "type-description". For example,
                ' the 8-character "Admissão" gets 31 spaces of padding before "2-" and the text of
                ' type 2.
                strLinha = VB6Methods.Format6(rstSQL("cdAtoPessoal").Value, "@@@@", 0, 0) & VB6Methods.String6(12, " ") & Mid(rstSQL("DsAtoPessoal").Value, 1, 38) & Space(39 - VB6Methods.Len6(Mid(rstSQL("DsAtoPessoal").Value, 1, 38))) & rstSQL("cdTipoMovimentoAto").Value & "-" & glbItemSelect
                supImprimeLinha(strLinha, "")

                rstSQL.MoveNext()
            End While

            supFinalizaRelatorio(Nothing)

            ' Focus goes to the description when a record is loaded (the code field is locked),
            ' and to the code otherwise.
            If Not mskcdAtoPessoal.Enabled Then
                supVoltaCampo(txtDsAtoPessoal)
            Else
                supVoltaCampo(mskcdAtoPessoal)
            End If

        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        Finally
            If Not rstSQL Is Nothing Then rstSQL.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form back to entry state, with saving and deleting disabled, and proposes the
    ''' next free code through sequencia.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcdAtoPessoal)
        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest code through TOP 1 in ascending order; an empty table only returns focus
    ''' and re-enables the button.
    ''' </summary>
    Public Sub cmdPrimeiroforma_Click()
        Dim rstSQL As DAORecordset

        Try
            If Form.ActiveControl6 IsNot cmdPrimeiroForma Then Exit Sub

            cmdPrimeiroForma.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * " & _
                "FROM AtoPessoal " & _
                "ORDER BY cdAtoPessoal", 0, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.FORWARD_ONLY, glbPlataforma, _
                rstSQL) Then Exit Sub
            If rstSQL.EOF Then
                supVoltaCampo(mskcdAtoPessoal)
                cmdPrimeiroForma.Enabled = True
                Exit Sub
            End If

            mskcdAtoPessoal.Text = rstSQL("cdAtoPessoal").Value
            txtDsAtoPessoal.Text = rstSQL("DsAtoPessoal").Value
            mskcdTipoMovimentoAto.Text = rstSQL("cdTipoMovimentoAto").Value
            mskcdTipoMovimentoAto.Description = BuscaDescricao("AtoTipoMovimento",
                                                                mskcdTipoMovimentoAto.Text,
                                                                "cdTipoMovimentoAto",
                                                                "dsTipoMovimentoAto",
                                                                "")
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdAtoPessoal.Enabled = False
            supVoltaCampo(txtDsAtoPessoal)
            cmdPrimeiroForma.Enabled = True
            glfInIncluir = 0

        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        Finally
            If Not rstSQL Is Nothing Then rstSQL.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the smallest code above the current one. With codes 3, 5 and 9 and 5 shown it loads 9,
    ''' and from a blank field (Val gives 0) it loads 3.
    ''' </summary>
    Public Sub cmdProximoforma_Click()
        Dim rstSQL As DAORecordset

        Try
            If Form.ActiveControl6 IsNot cmdProximoForma Then Exit Sub

            cmdProximoForma.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset($"SELECT TOP 1 *
                    FROM AtoPessoal
                    WHERE cdAtoPessoal > {CInt(Val(mskcdAtoPessoal.Text))}
                    ORDER BY cdAtoPessoal", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.FORWARD_ONLY, glbPlataforma, rstSQL) Then Exit Sub

            If rstSQL.EOF Then
                cmdProximoForma.Enabled = True
                If mskcdAtoPessoal.Enabled Then
                    supVoltaCampo(mskcdAtoPessoal)
                Else
                    supVoltaCampo(txtDsAtoPessoal)
                End If
                Exit Sub
            End If

            mskcdAtoPessoal.Text = rstSQL("cdAtoPessoal").Value
            txtDsAtoPessoal.Text = rstSQL("DsAtoPessoal").Value
            mskcdTipoMovimentoAto.Text = rstSQL("cdTipoMovimentoAto").Value
            mskcdTipoMovimentoAto.Description = BuscaDescricao("AtoTipoMovimento",
                                                                mskcdTipoMovimentoAto.Text,
                                                                "cdTipoMovimentoAto",
                                                                "dsTipoMovimentoAto",
                                                                "")
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdAtoPessoal.Enabled = False
            supVoltaCampo(txtDsAtoPessoal)
            cmdProximoForma.Enabled = True
            glfInIncluir = 0

        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        Finally
            If Not rstSQL Is Nothing Then rstSQL.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the highest code through TOP 1 in descending order, with the same fill and toolbar
    ''' steps as the other navigation buttons.
    ''' </summary>
    Public Sub cmdUltimoforma_Click()
        Dim rstSQL As DAORecordset

        Try
            If Form.ActiveControl6 IsNot cmdUltimoForma Then Exit Sub

            cmdUltimoForma.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * " & _
                "FROM AtoPessoal ORDER BY cdAtoPessoal DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.FORWARD_ONLY, glbPlataforma, rstSQL) Then Exit Sub

            If rstSQL.EOF Then
                supVoltaCampo(mskcdAtoPessoal)
                cmdUltimoForma.Enabled = True
                Exit Sub
            End If

            mskcdAtoPessoal.Text = rstSQL("cdAtoPessoal").Value
            txtDsAtoPessoal.Text = rstSQL("DsAtoPessoal").Value
            mskcdTipoMovimentoAto.Text = rstSQL("cdTipoMovimentoAto").Value
            mskcdTipoMovimentoAto.Description = BuscaDescricao("AtoTipoMovimento",
                                                                mskcdTipoMovimentoAto.Text,
                                                                "cdTipoMovimentoAto",
                                                                "dsTipoMovimentoAto",
                                                                "")
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdAtoPessoal.Enabled = False
            supVoltaCampo(txtDsAtoPessoal)
            cmdUltimoForma.Enabled = True
            glfInIncluir = 0

        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        Finally
            If Not rstSQL Is Nothing Then rstSQL.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Before the form is used, the movements are brought into line with their acts' types. Then
    ''' sequencia proposes the next code, which is skipped if any query fails and exits first.
    ''' </summary>
    Public Sub Form_Load()
        'DESCRIÇÃO: Inicialização da tela.

        Dim rstSQL As DAORecordset
        Dim rstSQLAtualiza As DAORecordset

        Try
            ajustaPropriedadesPadrao(Form)

            Limpa_form()

            ' The join picks movements with cdAtoPessoal > 0 whose own type (cdMovAto) differs
            ' from their act's type. For each one, any row with the same matricula, contract,
            ' target type and start date is deleted first. The source row is then updated to the
            ' act's type. For example, a type-3 movement whose act has type 5 replaces an existing
            ' type-5 row for that date instead of colliding with it.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            'altera campos da tabela movimentos
            If Not supCreateRecordset("SELECT MovimentoAtoLegal.cdAtoPessoal,AtoPessoal.cdTipoMovimentoAto,MovimentoAtoLegal.cdTipoMovimentoAto as cdMovAto,MovimentoAtoLegal.dtInicioValidade, cdMatricula,sqContrato
                    FROM MovimentoAtoLegal, AtoPessoal
                    WHERE MovimentoAtoLegal.cdAtoPessoal > 0
                        AND AtoPessoal.cdAtoPessoal = MovimentoAtoLegal.cdAtoPessoal
                        AND AtoPessoal.cdTipoMovimentoAto <> MovimentoAtoLegal.cdTipoMovimentoAto
                    ORDER BY MovimentoAtoLegal.cdAtoPessoal, AtoPessoal.cdTipoMovimentoAto", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.FORWARD_ONLY, glbPlataforma, rstSQL) Then Exit Sub
            'inserido leitura da tabela movimentoAtoLegal de destino para verificar se já está preenchido
            While Not rstSQL.EOF
                'verifica se já existe o ato no destino
                If Not supCreateRecordset($"SELECT *
                        FROM MovimentoAtoLegal
                        WHERE cdMatricula = {rstSQL("cdMatricula").Value}
                            AND SqContrato = {rstSQL("Sqcontrato").Value}
                            AND  cdTipoMovimentoAto = {rstSQL("cdTipoMovimentoAto").Value}
                            AND dtInicioValidade = #{VB6Methods.Format6(rstSQL("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0)}#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.FORWARD_ONLY, glbPlataforma, rstSQLAtualiza) Then Exit Sub
                'si ja existe atualizar
                If Not rstSQLAtualiza.EOF Then
                    'a estrutura de update do recordset ID gera erro de registro duplicado qdo a chave primaria repete
                    'assim eliminar o colidente para prosseguir com o update
                    If Not supCreateRecordset($"DELETE FROM MovimentoAtoLegal
                            WHERE cdMatricula = {rstSQL("cdMatricula").Value}
                                AND SqContrato = {rstSQL("Sqcontrato").Value}
                                AND cdTipoMovimentoAto = {rstSQL("cdTipoMovimentoAto").Value}
                                AND dtInicioValidade = #{VB6Methods.Format6(rstSQL("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0)}#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ACTION_RW, glbPlataforma) Then Exit Sub
                End If
                ' The collision-check recordset is closed on each pass because the next iteration
                ' opens a new one into the same variable.
                rstSQLAtualiza.Close()
                'atualiza registro origem
                If Not supCreateRecordset($"UPDATE MovimentoAtoLegal
                        SET cdTipoMovimentoAto = {rstSQL("cdTipoMovimentoAto").Value}
                        WHERE cdMatricula = {rstSQL("cdMatricula").Value}
                            AND SqContrato = {rstSQL("Sqcontrato").Value}
                            AND cdAtoPessoal = {rstSQL("cdAtoPessoal").Value}
                            AND  cdTipoMovimentoAto = {rstSQL("cdMovAto").Value}
                            AND dtInicioValidade = #{VB6Methods.Format6(rstSQL("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0)}#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ACTION_RW, glbPlataforma) Then Exit Sub
                'movimentação efetuada!
                rstSQL.MoveNext()
            End While
            sequencia()
        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        Finally
            If Not rstSQL Is Nothing Then rstSQL.Close()
            If Not rstSQLAtualiza Is Nothing Then rstSQLAtualiza.Close()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Reads the act typed in the code field, resetting insert mode and locking the code first. If
    ''' no row is found, insert mode is set (True stored as -1) and the other fields are left as
    ''' they are. If a row is found, it fills the description and type, records glfCdAnt for
    ''' sbbButtonBar_Grava and enables Exclui by permission. Errors reach the caller's handler,
    ''' since this method has no Catch.
    ''' </summary>
    Private Sub Leitura()
        Dim rstSQL As DAORecordset

        Try
            glfInIncluir = 0
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            mskcdAtoPessoal.Enabled = False

            If Not supCreateRecordset("SELECT * " & _
                    "FROM AtoPessoal " & _
                    "WHERE cdAtoPessoal = " & CInt(Val(mskcdAtoPessoal.Text)), 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.FORWARD_ONLY, glbPlataforma, rstSQL) Then Exit Sub

            If rstSQL.EOF Then
                glfInIncluir = True
                Exit Sub
            End If

            txtDsAtoPessoal.Text = rstSQL("DsAtoPessoal").Value
            mskcdTipoMovimentoAto.Text = rstSQL("cdTipoMovimentoAto").Value
            glfCdAnt = rstSQL("cdTipoMovimentoAto").Value
            mskcdTipoMovimentoAto.Description = BuscaDescricao("AtoTipoMovimento", mskcdTipoMovimentoAto.Text, "cdTipoMovimentoAto", "dsTipoMovimentoAto", "")
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        Finally
            If Not rstSQL Is Nothing Then rstSQL.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Clears the three fields, disables saving and deleting, and unlocks the code field so a new
    ''' code can be typed.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcdAtoPessoal.Clear()
            txtDsAtoPessoal.Clear()
            mskcdTipoMovimentoAto.Clear()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdAtoPessoal.Enabled = True
        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the record when focus leaves the code field, unless focus went to a navigation button,
    ''' which loads its own record. An invalid or unfilled code stops before Leitura.
    ''' </summary>
    Public Sub mskcdAtoPessoal_Leave()
        Try
            If Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
            If Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub
            If Not supValidaCampo(mskcdAtoPessoal) Then Exit Sub
            If Not supCampoPreenchido(mskcdAtoPessoal) Then Exit Sub

            Leitura()
        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the type code through its description: an empty Description from BuscaDescricao means
    ''' the code is not in AtoTipoMovimento, so a message is shown and focus returns. An empty field
    ''' ends up as "0" with no description.
    ''' </summary>
    Public Sub mskcdTipoMovimentoAto_Leave()
        Try
            If Not supValidaCampo(mskcdTipoMovimentoAto) Then Exit Sub
            If Not supCampoPreenchido(mskcdTipoMovimentoAto) Then Exit Sub

            If mskcdTipoMovimentoAto.Text <> "" Then
                mskcdTipoMovimentoAto.Description = BuscaDescricao("AtoTipoMovimento",
                                                                mskcdTipoMovimentoAto.Text,
                                                                "cdTipoMovimentoAto",
                                                                "dsTipoMovimentoAto",
                                                                "")
                If mskcdTipoMovimentoAto.Description = "" Then
                    supSMsgBox("Tipo de Movimento não cadastrado.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskcdTipoMovimentoAto)
                End If
            End If
            If mskcdTipoMovimentoAto.Text = "" Then
                mskcdTipoMovimentoAto.Text = "0"
                mskcdTipoMovimentoAto.Description = ""
            End If
        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the next code as MAX(cdAtoPessoal) + 1, for example 8 when the highest code is 7.
    ''' An empty table gives a Null maximum, so the proposal is 1.
    ''' </summary>
    Private Sub sequencia()
        Dim rstSQL As DAORecordset

        Try
            If Not supCreateRecordset("SELECT MAX(cdAtoPessoal) as Ultimoforma FROM AtoPessoal ", 0, glbDataBaseEmpresa, _
              glbDatabaseEmpresaODBC, TipoRecordset.FORWARD_ONLY, glbPlataforma, rstSQL) Then Exit Sub

            If Not IsNull(rstSQL("Ultimoforma").Value) Then
                mskcdAtoPessoal.Text = rstSQL("Ultimoforma").Value + 1
            Else
                mskcdAtoPessoal.Text = "1"
            End If

        Finally
            If Not rstSQL Is Nothing Then rstSQL.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Re-evaluates the Grava and Exclui buttons by permission each time the description gets
    ''' focus.
    ''' </summary>
    Public Sub txtDsAtoPessoal_Enter()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same navigation-button bypass as the code field, then validates the description and
    ''' runs the filled-in check without acting on its result.
    ''' </summary>
    Public Sub txtDsAtoPessoal_Leave()
        Try
            If Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
            If Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub
            If Not supValidaCampo(txtDsAtoPessoal) Then Exit Sub
            supCampoPreenchido(txtDsAtoPessoal)
        Catch ex As System.Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the form interface to the SUControlador base constructor.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
