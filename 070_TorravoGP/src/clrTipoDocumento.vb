' Maintains the TipoDocumentoLegal table through a form controller; each row holds a numeric code,
' a description and an inTipoEdital flag. Leaving the code field, or picking a code from the
' lookup, calls Leitura. Leitura either loads the row and marks it for update, or marks it for
' insert when no row exists. The four navigation buttons load the first, previous, next or last
' row directly. Grava writes an INSERT or UPDATE inside a transaction, Exclui deletes only when no
' DocumentoLegal or MovimentoAtoLegal row uses the code, and Imprime lists every row. Two private
' fields carry state between handlers: glfInIncluir chooses insert versus update, and glfEditais
' holds the last read or saved checkbox value so Grava can tell when the flag changed.
Imports SULibrary
Imports VBLibrary

Public Class clrTipoDocumento
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Insert/update switch read by Grava. Nonzero means Leitura found no row for the code on
    ''' screen, so Grava inserts; zero means a row was loaded, so Grava updates. Leitura stores True
    ''' here, which a Short holds as -1. Navigation and a successful Leitura store 0.
    ''' </summary>
    Private glfInIncluir As Short
    ''' <summary>
    ''' Snapshot of chkEditais (0 or 1), taken when the code field is left and again during each
    ''' save. Grava compares it with the current checkbox to decide whether DocumentoLegal rows must
    ''' be checked.
    ''' </summary>
    Private glfEditais As Short

    ''' <summary>
    ''' Control references the handlers below read and update. mskcdTipoDocumentoLegal holds the
    ''' code and is disabled once a row is loaded, so the code cannot change while that row is
    ''' edited.
    ''' </summary>
    Public WithEvents mskcdTipoDocumentoLegal As SUControls.ISUMask
    Public WithEvents txtDsTipoDocumentoLegal As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdFormaAnterior As SUControls.ISUCommandButton
    Public WithEvents chkEditais As SUControls.ISUCheckBox
    Public WithEvents cmdPrimeiroForma As SUControls.ISUCommandButton
    Public WithEvents cmdProximoForma As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoForma As SUControls.ISUCommandButton

    ''' <summary>
    ''' Passes the form to the base controller, which exposes it as Form for the permission, focus
    ''' and clear helpers used below.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Opens the shared lookup through supConsultaTabela, which reads the glb* values set below.
    ''' The chosen code comes back in glbItemSelect, which is empty when nothing was picked.
    ''' </summary>
    Public Sub mskcdTipoDocumentoLegal_ButtonClick()

        Try

            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo Documento "
            glbNomeTabela = "TipoDocumentoLegal"
            glbCampo = "[cdTipoDocumentoLegal][DsTipoDocumentoLegal]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoDocumentoLegal"
            glbSQL = "SELECT * FROM TipoDocumentoLegal ORDER BY DsTipoDocumentoLegal"

            Call supConsultaTabela("", Nothing)

            ' With no selection, focus returns to the code field and nothing is read.
            If glbItemSelect <> "" Then
                mskcdTipoDocumentoLegal.Text = glbItemSelect
            Else
                Call supVoltaCampo(mskcdTipoDocumentoLegal)
                Exit Sub
            End If

            If mskcdTipoDocumentoLegal.Text = "" Then
                Call supVoltaCampo(mskcdTipoDocumentoLegal)
            Else
                ' Leitura fills the description and checkbox (or flags an insert) before focus
                ' reaches the description field.
                Call Leitura()
                Call supVoltaCampo(txtDsTipoDocumentoLegal)
            End If

            ' Exit Sub inside Try still runs the Finally block, so the mouse pointer is restored
            ' on every path, including early exits.
            Exit Sub

        Catch ex As Exception

            ' Any failure is reported through supTrataErro with the VB Err object. This includes
            ' failures in Leitura, which has no Catch of its own.
            Call supTrataErro(Err, Nothing)

        Finally

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the loaded type only after five checks in order. First the delete permission, then
    ''' no referencing rows in DocumentoLegal, then none in MovimentoAtoLegal. Then the user's
    ''' confirmation, and finally menu authorization.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim clsTipoDocumentoLegal As DAORecordset

        Try

            If supPermiteExclusao(Form, False, True) = False Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ' CInt throws on empty or non-numeric code text, and the outer Catch reports it before
            ' any query runs. Example: code 12 gives WHERE cdTipoDocumentoLegal = 12.
            If Not supCreateRecordset(String.Format("SELECT cdTipoDocumentoLegal
                    FROM DocumentoLegal
                    WHERE cdTipoDocumentoLegal = {0}", CInt(mskcdTipoDocumentoLegal.Text)), _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRs_Tabela, _
                    glbPlataforma, clsTipoDocumentoLegal) Then Exit Sub

            ' Any row found means the type is still in use, so deletion stops with a message. The
            ' open recordset is closed by Finally.
            If clsTipoDocumentoLegal.EOF = False Then
                Call supSMsgBox("Existem dados cadastrados em Documento Legal para este Documento.", vbExclamation + vbOKOnly)
                Exit Sub
            Else
                clsTipoDocumentoLegal.Close()
            End If

            ' The same recordset variable is reused for the second dependency check against
            ' MovimentoAtoLegal.
            If Not supCreateRecordset(String.Format("SELECT cdTipoDocumentoLegal
                    FROM MovimentoAtoLegal
                    WHERE cdTipoDocumentoLegal = {0}", CInt(mskcdTipoDocumentoLegal.Text)), _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRs_Tabela, _
                    glbPlataforma, clsTipoDocumentoLegal) Then Exit Sub

            If clsTipoDocumentoLegal.EOF = False Then
                Call supSMsgBox("Existem dados cadastrados para este Documento.", vbExclamation + vbOKOnly)
                Exit Sub
            Else
                clsTipoDocumentoLegal.Close()
            End If

            If supConfirmaExclusao() = False Then Exit Sub

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

            ' The inner Try bounds the transaction. A failed DELETE rolls back and exits. An
            ' exception rolls back and is rethrown, so the outer Catch reports it and Finally
            ' restores the pointer.
            Try

                Call supBeginTrans()


                If Not supCreateRecordset(String.Format("DELETE *
                        FROM TipoDocumentoLegal
                        WHERE cdTipoDocumentoLegal = {0}", CInt(mskcdTipoDocumentoLegal.Text)), _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRs_Executa, _
                    glbPlataforma) Then

                    Call supRollback()
                    Exit Sub

                End If

                ' The log entry is written before commit, so an exception here is rolled back
                ' together with the delete.
                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC Tipo Publicacao:" & _
                                       mskcdTipoDocumentoLegal.Text)

                Call supCommitTrans()

            Catch e As Exception

                Call supRollback()
                Throw

            End Try

            ' After commit, DeletaFiltroResultadoCod runs with the same arguments used after a
            ' save, and the form is then cleared.
            DeletaFiltroResultadoCod(0, 0, 35)

            Call supLimpaForm(Form)
            Exit Sub

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            If clsTipoDocumentoLegal IsNot Nothing Then clsTipoDocumentoLegal.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Loads the row with the largest code below the one on screen. Example: with codes 2, 4 and 7
    ''' and 5 on screen, the subquery yields 4 and that row is shown; with 2 on screen nothing is
    ''' found and the entry stays. Val turns empty text into 0 instead of throwing.
    ''' </summary>
    Public Sub cmdformaAnterior_Click()

        Dim clsList As DAORecordset

        Try

            ' VERIFICA SE CONTROLE ESTA ATIVO
            If Form.ActiveControl6 IsNot cmdFormaAnterior Then Exit Sub

            ' The button is disabled while the query runs. It is re-enabled on both the found and
            ' the not-found paths.
            cmdFormaAnterior.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(String.Format("SELECT *
                    FROM TipoDocumentoLegal
                    WHERE cdTipoDocumentoLegal in
                        (SELECT max(cdTipoDocumentoLegal)
                        FROM TipoDocumentoLegal
                        WHERE cdTipoDocumentoLegal < {0})", CInt(Val(mskcdTipoDocumentoLegal.Text))), _
                             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRs_Tabela, _
                             glbPlataforma, clsList) Then Exit Sub

            ' No smaller code exists, so the current entry is kept and focus returns to whichever
            ' field is editable.
            If clsList.EOF Then

                cmdFormaAnterior.Enabled = True

                If mskcdTipoDocumentoLegal.Enabled = True Then
                    Call supVoltaCampo(mskcdTipoDocumentoLegal)
                Else
                    Call supVoltaCampo(txtDsTipoDocumentoLegal)
                End If
                Exit Sub


            End If

            mskcdTipoDocumentoLegal.Text = clsList("CdTipoDocumentoLegal").Value

            txtDsTipoDocumentoLegal.Text = clsList("DsTipoDocumentoLegal").Value


            ' The table stores -1 for a set flag, while the checkbox uses 1. A stored -1 shows as
            ' checked; any other value shows as unchecked.
            chkEditais.Value = If(clsList("inTipoEdital").Value = -1, 1, 0)

            ' Button states follow the permission helpers for the newly loaded row. The code field
            ' is locked so that a later save updates this code.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoDocumentoLegal.Enabled = False

            Call supVoltaCampo(txtDsTipoDocumentoLegal)
            cmdFormaAnterior.Enabled = True

            ' A row is now loaded, so the next Grava builds an UPDATE.
            glfInIncluir = 0

            Exit Sub

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            If clsList IsNot Nothing Then clsList.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Saves the form. It checks permission, a filled description and authorization first. Then,
    ''' within one transaction, it handles a changed Editais flag and runs the INSERT or UPDATE
    ''' chosen by glfInIncluir.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            If supPermiteGravacao(Form, False, True) = False Then Exit Sub


            If supCampoPreenchido(txtDsTipoDocumentoLegal) = False Then

                Exit Sub

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub


            Try

                Call supBeginTrans()

                Dim intOpcao As Short
                Dim strSql As String

                'Se houver um Documento Legal cadastrado para o Tipo Documento Legal avisar e nao 
                'permitir o Desmarcamento do campo Editais se o usuario nao confirmar
                If glfEditais <> chkEditais.Value <> False Then

                    ' The condition above is True whenever the snapshot and the current checkbox
                    ' differ, in either direction. Example: a row loaded with the flag set
                    ' (snapshot 1) and then unchecked (0). The user is asked only when
                    ' DocumentoLegal still has rows for this code. Yes zeroes the edital columns
                    ' of those rows within the same transaction. No restores the checkbox, rolls
                    ' back and abandons the save.
                    If VerificaDocumentoLegal(CInt(Val(mskcdTipoDocumentoLegal.Text))) Then

                        If supFMsgBox("Existem dados cadastrados em Documento Legal para este tipo " & _
                                       "de Documento, deseja excluir estes Dados?", _
                                       vbQuestion + vbYesNo, 0) = vbYes Then
                            strSql = String.Format("UPDATE DocumentoLegal
                                    SET CdTipoDocumentoEdital = 0,
                                        DtAnoDocumentoEdital = 0,
                                        NrDocumentoEdital = 0,
                                        cdTipoSelecao = 0
                                    WHERE CdTipoDocumentoLegal = {0}", Val(mskcdTipoDocumentoLegal.Text))

                            If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.tpRs_Executa, _
                                                  glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                        Else

                            chkEditais.Value = glfEditais
                            supRollback()
                            Exit Sub
                        End If

                    End If
                End If
                ' The snapshot now matches the value being saved, so saving again without changes
                ' skips the prompt.
                glfEditais = chkEditais.Value

                ' Example: after Leitura found no row, glfInIncluir is -1, so an INSERT is built
                ' and intOpcao 0 logs "INC". After a loaded row it is 0, so an UPDATE is built and
                ' "ALT" is logged.
                If glfInIncluir <> 0 Then
                    intOpcao = 0
                    ' The description is trimmed and replaced by a single space when blank. It
                    ' then passes through supDuplicaAspas before being placed between double
                    ' quotes. A checkbox value of 1 is stored as -1; anything else is stored as 0.
                    strSql = String.Format("INSERT INTO TipoDocumentoLegal (
                            cdTipoDocumentoLegal,
                            DsTipoDocumentoLegal,
                            inTipoEdital)
                        VALUES (
                            {0},
                            ""{1}"",
                            {2})", CInt(mskcdTipoDocumentoLegal.Text), _
                                       supDuplicaAspas(If(Trim(txtDsTipoDocumentoLegal.Text) = "", " ", Trim(txtDsTipoDocumentoLegal.Text))), _
                                       If(chkEditais.Value = 1, -1, 0))
                Else
                    intOpcao = -1
                    strSql = String.Format("UPDATE TipoDocumentoLegal
                            SET DsTipoDocumentoLegal = ""{0}"",
                                inTipoEdital = {1}
                            WHERE cdTipoDocumentoLegal = {2}", _
                                        supDuplicaAspas(If(Trim(txtDsTipoDocumentoLegal.Text) = "", " ", Trim(txtDsTipoDocumentoLegal.Text))), _
                                        If(chkEditais.Value = 1, -1, 0), _
                                        CInt(mskcdTipoDocumentoLegal.Text))
                End If

                ' A failed statement also rolls back any DocumentoLegal update made above, since
                ' both ran in the same transaction.
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, TipoRecordset.tpRs_Executa, _
                                      glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If


                Call supLogAtualizacao(sbbButtonBar.Menu, If(intOpcao = 0, "INC", "ALT") & _
                                       " tipo Publicacao:" & mskcdTipoDocumentoLegal.Text)

                Call supCommitTrans()

            Catch e As Exception

                Call supRollback()
                Throw

            End Try

            ' On success, the same post-write call used by Exclui runs, and then supLimpaForm
            ' clears the form.
            Call DeletaFiltroResultadoCod(0, 0, 35)

            supLimpaForm(Form)

            Exit Sub

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Prints every row ordered by code through the shared report helpers. The report name constant
    ''' goes to supParametrosConfiguracaoRelatorio.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Const cstNmReport As String = "AlTFu@@@.rel"

        Dim strLinha As String
        Dim clsList As DAORecordset

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * FROM TipoDocumentoLegal ORDER BY cdTipoDocumentoLegal", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRs_Tabela, _
                    glbPlataforma, clsList) Then Exit Sub

            ' An empty table prints nothing and only shows a message.
            If clsList.EOF = True Then

                Call supSMsgBox("Não existem dados para impressão.", vbOKOnly + vbExclamation)
                Call supVoltaCampo(mskcdTipoDocumentoLegal)
                Exit Sub

            End If

            supParametrosConfiguracaoRelatorio("C", 0, cstNmReport, 0, True, 1)

            ' The "#PROTEGE#" tag is set on the configuration form before the report starts. A
            ' False from supInicializaRelatorio ends the print with no output.
            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

            ' The header is built from <@...@> delimited segments: company name, title, and the
            ' reference month from glbDtRef as mm/yyyy, with a single space as the last segment.
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & _
                                      "<@Relação Tipo Documento@>" & _
                                      "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                      "<@ @>", Nothing) = False Then Exit Sub

            ' "Código" (6 characters) plus 10 spaces spans 16 columns. Each detail line uses the
            ' four-character code mask plus 12 spaces, also 16, so descriptions line up under
            ' "Descrição" when the code fits the mask.
            strLinha = "Código" & Space(10) & "Descrição" & Space(2)

            Call supImprimeLinha(strLinha, "")

            Do While clsList.EOF = False

                ' A cancelled report ends the loop early. A nonzero glbSaltouPagina reprints the
                ' column heading on the new page.
                If glbRelatorioCancelado = True Then Exit Do

                If glbSaltouPagina <> 0 Then

                    strLinha = "Código" & Space(10) & "Descrição" & Space(2)

                    Call supImprimeLinha(strLinha, "")

                End If

                strLinha = VB6Methods.Format6(clsList("CdTipoDocumentoLegal").Value, "@@@@", 0, 0) & _
                           VB6Methods.String6(12, " ") & _
                           clsList("DsTipoDocumentoLegal").Value


                Call supImprimeLinha(strLinha, "")

                clsList.MoveNext()

            Loop

            ' supFinalizaRelatorio also runs after a cancel, since Exit Do continues here.
            Call supFinalizaRelatorio(Nothing)

            ' Focus goes to the description when a row is loaded and the code is locked; otherwise
            ' it goes to the code field.
            If mskcdTipoDocumentoLegal.Enabled = False Then
                Call supVoltaCampo(txtDsTipoDocumentoLegal)
            Else
                Call supVoltaCampo(mskcdTipoDocumentoLegal)
            End If

            Exit Sub

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            If clsList IsNot Nothing Then clsList.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Resets the screen for a new entry: clears fields and buttons, proposes the next free code
    ''' through sequencia, and focuses the code field. glfInIncluir is set again by Leitura when
    ''' that field is left.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Call Limpa_form()
            Call sequencia()

            Call supVoltaCampo(mskcdTipoDocumentoLegal)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub cmdPrimeiroforma_Click()

        Dim clsTop As DAORecordset

        Try

            ' Each navigation handler acts only when its own button holds focus. The code field's
            ' Leave handler skips its read in that same case, so the two never load a row for one
            ' focus change.
            If Form.ActiveControl6 IsNot cmdPrimeiroForma Then Exit Sub

            cmdPrimeiroForma.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoDocumentoLegal ORDER BY cdTipoDocumentoLegal", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRs_Tabela, _
                                  glbPlataforma, clsTop) Then Exit Sub

            ' With an empty table, nothing changes and focus returns to the code field.
            If clsTop.EOF Then
                Call supVoltaCampo(mskcdTipoDocumentoLegal)
                cmdPrimeiroForma.Enabled = True
                Exit Sub

            End If

            mskcdTipoDocumentoLegal.Text = clsTop("CdTipoDocumentoLegal").Value

            txtDsTipoDocumentoLegal.Text = clsTop("DsTipoDocumentoLegal").Value


            chkEditais.Value = If(clsTop("inTipoEdital").Value = -1, 1, 0)

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoDocumentoLegal.Enabled = False

            Call supVoltaCampo(txtDsTipoDocumentoLegal)
            cmdPrimeiroForma.Enabled = True

            glfInIncluir = 0

            Exit Sub

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            If clsTop IsNot Nothing Then clsTop.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    Public Sub cmdProximoforma_Click()

        Dim clsTop As DAORecordset

        Try

            If Form.ActiveControl6 IsNot cmdProximoForma Then Exit Sub

            cmdProximoForma.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Loads the smallest code above the one on screen. Example: with codes 2, 4 and 7 and
            ' 4 on screen, 7 is shown; with 7 on screen nothing is found. An empty field gives 0
            ' through Val, so the lowest code above 0 is shown.
            If Not supCreateRecordset(String.Format("SELECT TOP 1 *
                    FROM TipoDocumentoLegal
                    WHERE cdTipoDocumentoLegal > {0}
                    ORDER BY cdTipoDocumentoLegal", CInt(Val(mskcdTipoDocumentoLegal.Text))), _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRs_Tabela, _
                                  glbPlataforma, clsTop) Then Exit Sub

            If clsTop.EOF Then

                cmdProximoForma.Enabled = True
                If mskcdTipoDocumentoLegal.Enabled = True Then
                    Call supVoltaCampo(mskcdTipoDocumentoLegal)
                Else
                    Call supVoltaCampo(txtDsTipoDocumentoLegal)
                End If

                Exit Sub

            End If

            mskcdTipoDocumentoLegal.Text = clsTop("CdTipoDocumentoLegal").Value

            txtDsTipoDocumentoLegal.Text = clsTop("DsTipoDocumentoLegal").Value


            chkEditais.Value = If(clsTop("inTipoEdital").Value = -1, 1, 0)

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoDocumentoLegal.Enabled = False

            Call supVoltaCampo(txtDsTipoDocumentoLegal)
            cmdProximoForma.Enabled = True

            glfInIncluir = 0

            Exit Sub

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            If clsTop IsNot Nothing Then clsTop.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    Public Sub cmdUltimoforma_Click()

        Dim clsTop As DAORecordset

        Try

            If Form.ActiveControl6 IsNot cmdUltimoForma Then Exit Sub

            cmdUltimoForma.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Sorting descending makes TOP 1 return the highest code.
            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoDocumentoLegal ORDER BY cdTipoDocumentoLegal DESC", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRs_Tabela, _
                                  glbPlataforma, clsTop) Then Exit Sub

            If clsTop.EOF Then

                Call supVoltaCampo(mskcdTipoDocumentoLegal)
                cmdUltimoForma.Enabled = True
                Exit Sub


            End If

            mskcdTipoDocumentoLegal.Text = clsTop("CdTipoDocumentoLegal").Value

            txtDsTipoDocumentoLegal.Text = clsTop("DsTipoDocumentoLegal").Value


            chkEditais.Value = If(clsTop("inTipoEdital").Value = -1, 1, 0)

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoDocumentoLegal.Enabled = False

            Call supVoltaCampo(txtDsTipoDocumentoLegal)

            cmdUltimoForma.Enabled = True

            'Controle para saber que já tem dados cadastrados.

            glfInIncluir = 0

            Exit Sub

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            If clsTop IsNot Nothing Then clsTop.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Applies the standard form properties, clears the fields and proposes the next free code.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call Limpa_form()
            Call sequencia()

            Exit Sub

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Reads the row for the code on screen. It first assumes an update: glfInIncluir is set to 0,
    ''' Grava is enabled and the code is locked. When no row exists, it sets glfInIncluir to True
    ''' (-1) and leaves the typed description and checkbox as they are. Example: typing 9 with no
    ''' row 9 flags an insert. It has no Catch, so errors reach the caller's handler after Finally
    ''' closes the recordset.
    ''' </summary>
    Private Sub Leitura()

        Dim clsLeitura As DAORecordset

        Try

            glfInIncluir = 0

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            mskcdTipoDocumentoLegal.Enabled = False

            If Not supCreateRecordset(String.Format("SELECT *
                    FROM TipoDocumentoLegal
                    WHERE cdTipoDocumentoLegal = {0}", CInt(Val(mskcdTipoDocumentoLegal.Text))), _
                             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRs_Tabela, _
                             glbPlataforma, clsLeitura) Then Exit Sub

            If clsLeitura.EOF Then

                glfInIncluir = True
                Exit Sub

            End If

            txtDsTipoDocumentoLegal.Text = clsLeitura("DsTipoDocumentoLegal").Value

            chkEditais.Value = If(clsLeitura("inTipoEdital").Value = -1, 1, 0)

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        Finally

            If clsLeitura IsNot Nothing Then clsLeitura.Close()

        End Try


    End Sub

    ''' <summary>
    ''' Clears code, description and checkbox, disables Grava and Exclui, and re-enables the code
    ''' field. Errors are reported here instead of being passed to the caller.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            mskcdTipoDocumentoLegal.Clear()

            txtDsTipoDocumentoLegal.Clear()

            chkEditais.Value = 0

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskcdTipoDocumentoLegal.Enabled = True

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs Leitura for the typed code unless focus moved to a navigation button, whose own handler
    ''' loads a row instead.
    ''' </summary>
    Public Sub mskcdTipoDocumentoLegal_Leave()

        Try

            If Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
            If Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub



            ' A failed validation stops the read. An empty code shows the mandatory-field message
            ' and returns focus to the field.
            If supValidaCampo(mskcdTipoDocumentoLegal) = False Then Exit Sub

            If mskcdTipoDocumentoLegal.Text = "" Then

                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbOKOnly + vbExclamation)
                Call supVoltaCampo(mskcdTipoDocumentoLegal)

                Exit Sub

            End If

            ' After Leitura, the checkbox holds the stored flag, or is untouched for a new code.
            ' That value becomes the baseline Grava compares against.
            Call Leitura()

            'Senão houver um Documento Legal cadastrado para o Tipo Documento Legal com o Editais desmarcado
            'Ainda sem acesso as tabelas impossível validar
            glfEditais = chkEditais.Value

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Proposes MAX(code) + 1 as the next code. Example: with a highest code of 7, the field shows
    ''' 8. An empty table makes MAX null, so "1" is used. Without a Catch, errors go to the caller's
    ''' handler.
    ''' </summary>
    Private Sub sequencia()

        Dim clcSeq As DAORecordset

        Try

            If Not supCreateRecordset("SELECT MAX(cdTipoDocumentoLegal) as Ultimoforma FROM TipoDocumentoLegal ", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.tpRs_Tabela, glbPlataforma, clcSeq) Then Exit Sub

            If Not IsNull(clcSeq("Ultimoforma").Value) Then
                mskcdTipoDocumentoLegal.Text = clcSeq("Ultimoforma").Value + 1
                Exit Sub
            End If

            mskcdTipoDocumentoLegal.Text = "1"

        Finally

            If clcSeq IsNot Nothing Then clcSeq.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the Grava and Exclui button states each time the description field gets focus.
    ''' </summary>
    Public Sub txtDsTipoDocumentoLegal_Enter()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the validation helpers; nothing else happens here based on their results.
    ''' </summary>
    Public Sub txtDsTipoDocumentoLegal_Leave()

        Try

            If supValidaCampo(txtDsTipoDocumentoLegal) = False Then Exit Sub

            If supCampoPreenchido(txtDsTipoDocumentoLegal) = False Then Exit Sub

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True (-1 as a Short) when DocumentoLegal has rows for the given code. It returns 0
    ''' when there are none, when the query cannot be created, or on an exception. Grava treats any
    ''' nonzero result as rows existing.
    ''' </summary>
    Private Function VerificaDocumentoLegal(ByVal PcdTipoDocumentoLegal As Integer) As Short


        Dim strSQL As String
        Dim clsSeq As DAORecordset

        Try

            strSQL = String.Format("SELECT *
                    FROM DocumentoLegal
                    WHERE cdtipoDocumentoLegal = {0}", PcdTipoDocumentoLegal)

            If Not supCreateRecordset(strSQL, 0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.tpRs_Tabela, glbPlataforma, clsSeq) Then
                VerificaDocumentoLegal = 0
                Exit Function
            End If


            If clsSeq.RecordCount > 0 Then
                VerificaDocumentoLegal = True
            Else
                VerificaDocumentoLegal = 0
            End If
            Exit Function

        Catch ex As Exception

            VerificaDocumentoLegal = 0

        Finally

            If clsSeq IsNot Nothing Then clsSeq.Close()

        End Try


    End Function

End Class
