Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VB6Methods
Imports GP.Calculo
Imports GP.Global
Imports SUControls
Imports SULibrary

Partial Public Class clrAtoLegal
    Inherits SULibrary.SUControlador


#Region "Controles do Form"

#End Region 'Controles do Form

    Public Sub txtcdLotacao_ButtonClick()
        Try

            VBRUN.DoEvents6()

            SULibrary.modSULIB.glbNomeDatabase = "" 'inicializando variável não utilizada pela Standard mas repetida em todas as consultas.
            ' All lookups share these module-level globals, so each one resets every value
            ' supConsultaTabela reads before calling it.
            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

            SULibrary.modSULIB.glbTituloConsulta = "Lotação Nível 1 " 'título da consulta, não deve ser vazia
            SULibrary.modSULIB.glbNomeTabela = "Lotacao" 'nome da tabela principal da consulta
            SULibrary.modSULIB.glbCampo = "[cdLotacao][nmLotacao]" 'string de campos para o WHERE
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]" 'títulos das colunas do browse, entre [] separadas por branco.
            SULibrary.modSULIB.glbRetorno = "cdLotacao nmLotacao"

            'COMMAND SQL PARA CONSULTA
            'No caso de não precisar filtrar, atribua vazio ("") a glbCampo
            SULibrary.modSULIB.glbSQL = "SELECT DISTINCT * FROM Lotacao WHERE nrNivel = 1 AND cdOrganograma = " & glbcdOrganogramaPrincipal & " ORDER BY cdLotacao"

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            'o primeiro item do glbItemSelect é o default, e o seu retorno é a chave primária da tabela

            If SULibrary.modSULIB.glbItemSelect <> "" Then

                ' This is called before glbItemSelect is read for the name, matching the
                ' inline comments that pair the returned value with cdLotacao and
                ' glbItemSelect with nmLotacao.
                glfCdLotacao = SULibrary.modSULIB.supRetiraRetorno 'cdLotacao
                lblnmLotacao.Caption = SULibrary.modSULIB.glbItemSelect 'nmLotacao

                Me.txtcdLotacao.Text = CStr(glfCdLotacao)

                ' The code is padded with "0" to the lotação mask so the field shows the same
                ' format as typed codes.
                Me.txtcdLotacao.Text = supCompletaMascara(Me.txtcdLotacao.Text, Me.glfMascaraLotacao, "0")

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub 'lotacao

    Public Sub mskcdNaturezaDocto_ButtonClick()
        Try

            VBRUN.DoEvents6()

            SULibrary.modSULIB.glbNomeDatabase = "" 'inicializando variável não utilizada pela Standard mas repetida em todas as consultas.
            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

            SULibrary.modSULIB.glbTituloConsulta = "Natureza do Documento" 'título da consulta, não deve ser vazia
            SULibrary.modSULIB.glbNomeTabela = "NaturezaDocumentoLegal" 'nome da tabela principal da consulta
            SULibrary.modSULIB.glbCampo = "[cdNaturezaDocumentoLegal][DsNaturezaDocumentoLegal]" 'string de campos para o WHERE
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]" 'títulos das colunas do browse, entre [] separadas por branco.
            SULibrary.modSULIB.glbRetorno = "cdNaturezaDocumentoLegal"

            'COMMAND SQL PARA CONSULTA
            'No caso de não precisar filtrar, atribua vazio ("") a glbCampo
            SULibrary.modSULIB.glbSQL = "Select * from NaturezaDocumentoLegal  Order by DsNaturezaDocumentoLegal"

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            'o primeiro item do glbItemSelect é o default, e o seu retorno é a chave primária da tabela

            If SULibrary.modSULIB.glbItemSelect <> "" Then

                Me.mskcdNaturezaDocto.Text = SULibrary.modSULIB.glbItemSelect 'cdNaturezaDocumentoLegal
                ' The description is read again from the table because only the code is
                ' returned by the lookup.
                Me.mskcdNaturezaDocto.Description = BuscaDescricao("NaturezaDocumentoLegal", Me.mskcdNaturezaDocto.Text, "cdNaturezaDocumentoLegal", "DsNaturezaDocumentoLegal", "")

            End If

            ' Focus goes back to the field whether or not a value was chosen.
            SULibrary.modSULIB.supVoltaCampo(mskcdNaturezaDocto)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub 'mskcdNaturezaDocto_ButtonClick

    Public Sub mskcdTipoDocumentoLegal_ButtonClick()
        Try

            VBRUN.DoEvents6()

            SULibrary.modSULIB.glbNomeDatabase = "" 'inicializando variável não utilizada pela Standard mas repetida em todas as consultas.
            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

            SULibrary.modSULIB.glbTituloConsulta = "Tipo de Documento " 'título da consulta, não deve ser vazia
            SULibrary.modSULIB.glbNomeTabela = "TipoDocumentoLegal" 'nome da tabela principal da consulta
            SULibrary.modSULIB.glbCampo = "[cdTipoDocumentoLegal][DsTipoDocumentoLegal]" 'string de campos para o WHERE
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]" 'títulos das colunas do browse, entre [] separadas por branco.
            SULibrary.modSULIB.glbRetorno = "cdTipoDocumentoLegal"

            'COMMAND SQL PARA CONSULTA
            'No caso de não precisar filtrar, atribua vazio ("") a glbCampo
            SULibrary.modSULIB.glbSQL = "SELECT * FROM TipoDocumentoLegal WHERE cdTipoDocumentoLegal > 0 ORDER BY DsTipoDocumentoLegal"

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            'o primeiro item do glbItemSelect é o default, e o seu retorno é a chave primária da tabela

            If SULibrary.modSULIB.glbItemSelect <> "" Then

                Me.mskcdTipoDocumentoLegal.Text = SULibrary.modSULIB.glbItemSelect 'cdTipoDocumentoLegal

            End If

            SULibrary.modSULIB.supVoltaCampo(mskcdTipoDocumentoLegal)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub 'mskcdTipoDocumentoLegal_ButtonClick

    Public Sub mskcdTipoDocumentoEdital_ButtonClick()
        Try

            VBRUN.DoEvents6()

            SULibrary.modSULIB.glbNomeDatabase = "" 'inicializando variável não utilizada pela Standard mas repetida em todas as consultas.
            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

            SULibrary.modSULIB.glbTituloConsulta = "Tipo Documento Edital " 'título da consulta, não deve ser vazia
            SULibrary.modSULIB.glbNomeTabela = "TipoDocumentoLegal" 'nome da tabela principal da consulta
            SULibrary.modSULIB.glbCampo = "[cdTipoDocumentoLegal][DsTipoDocumentoLegal]" 'string de campos para o WHERE
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]" 'títulos das colunas do browse, entre [] separadas por branco.
            SULibrary.modSULIB.glbRetorno = "cdTipoDocumentoLegal"

            'COMMAND SQL PARA CONSULTA
            'No caso de não precisar filtrar, atribua vazio ("") a glbCampo
            SULibrary.modSULIB.glbSQL = "Select * from TipoDocumentoLegal where cdTipoDocumentoLegal > 0  AND inTipoEdital = -1 Order by DsTipoDocumentoLegal"

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            'o primeiro item do glbItemSelect é o default, e o seu retorno é a chave primária da tabela

            If SULibrary.modSULIB.glbItemSelect <> "" Then

                Me.mskcdTipoDocumentoEdital.Text = SULibrary.modSULIB.glbItemSelect 'cdTipoDocumentoLegal

            End If

            SULibrary.modSULIB.supVoltaCampo(mskcdTipoDocumentoEdital)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub 'mskcdTipoDocumentoEdital

    Public Sub mskcdTipoPublicacao_ButtonClick()
        Try

            VBRUN.DoEvents6()

            SULibrary.modSULIB.glbNomeDatabase = "" 'inicializando variável não utilizada pela Standard mas repetida em todas as consultas.
            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect

            SULibrary.modSULIB.glbTituloConsulta = "Tipo de Publicação " 'título da consulta, não deve ser vazia
            SULibrary.modSULIB.glbNomeTabela = "TipoPublicacao" 'nome da tabela principal da consulta
            SULibrary.modSULIB.glbCampo = "[CdTipoPublicacao][DsTipoPublicacao]" 'string de campos para o WHERE
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]" 'títulos das colunas do browse, entre [] separadas por branco.
            SULibrary.modSULIB.glbRetorno = "CdTipoPublicacao"

            'COMMAND SQL PARA CONSULTA
            'No caso de não precisar filtrar, atribua vazio ("") a glbCampo
            SULibrary.modSULIB.glbSQL = "Select * from TipoPublicacao order by DsTipoPublicacao"

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            'o primeiro item do glbItemSelect é o default, e o seu retorno é a chave primária da tabela

            If SULibrary.modSULIB.glbItemSelect <> "" Then

                Me.mskcdTipoPublicacao.Text = SULibrary.modSULIB.glbItemSelect 'CdTipoPublicacao
                Me.mskcdTipoPublicacao.Description = BuscaDescricao("TipoPublicacao", Me.mskcdTipoPublicacao.Text, "CdTipoPublicacao", "DsTipoPublicacao", "")

                ' The shared selection is cleared so a later read of glbItemSelect does not
                ' pick up this choice.
                SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6

                ' Only this lookup moves focus forward after a choice; with no choice it
                ' returns focus to the field like the others.
                SendKeys("{TAB}", False)

            Else
                SULibrary.modSULIB.supVoltaCampo(mskcdTipoPublicacao)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub 'mskcdTipoPublicacao_ButtonClick

    Public Sub sbbButtonBar_Exclui()
        Try

            ' The guards run cheapest first: permission, a loaded record (non-empty
            ' description), user confirmation, then menu authorization.
            If supPermiteExclusao(Me.Form, False, True) = False Then Exit Sub

            If VB.Trim(Me.txtDsDocumento.Text) = "" Then
                supVoltaCampo(Me.txtDsDocumento)

                Exit Sub
            End If

            If supConfirmaExclusao() = False Then Exit Sub

            If Not (supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui")) Then Exit Sub

            ' The row is keyed by type, year and number; the number comes from glfNrDocto, not
            ' from a visible field, and is trimmed and has its quotes doubled because it sits
            ' inside a double-quoted literal.
            Dim mySQL = String.Format("DELETE
                FROM DocumentoLegal
                WHERE CdTipoDocumentoLegal = {0}
                	AND DtAnoDocumentoLegal = {1}
                	AND NrDocumentoLegal LIKE ""{2}"" ", Val(Me.mskcdTipoDocumentoLegal.Text), Val(Me.mskDtAnoDocumento.Text), supDuplicaAspas(VB.Trim(Me.glfNrDocto)))

            ' Every exit after this point either rolls back or commits, so the row delete, the
            ' audit-court notice and the file removal succeed or fail together.
            supBeginTrans()

            ' Any exception here rolls back first and is then rethrown so the outer handler
            ' reports it through supTrataErro.
            Try
                'Cria recordset para exclusao
                If Not supCreateRecordset(mySQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                ' These parameters must carry the same key values used in the DELETE, or the
                ' audit-court export is told about a different act.
                locParametrosTCE.FieldByName("DtAnoDocumentoLegal").Value = Val(Me.mskDtAnoDocumento.Text)
                locParametrosTCE.FieldByName("NrDocumentoLegal").Value = Me.glfNrDocto
                locParametrosTCE.FieldByName("CdTipoDocumentoLegal").Value = Me.mskcdTipoDocumentoLegal.Text

                ' A refusal from the audit-court trigger undoes the row delete as well.
                If locFactoryTriggerTCE.Excluir(locParametrosTCE) = False Then
                    supRollback()
                    Exit Sub
                End If

                'grava Log de atualização

                supLogAtualizacao(sbbButtonBar.Menu, "EXC Ato Legal:" & CStr(Val(Me.mskcdTipoDocumentoLegal.Text)) & " " & CStr(Val(Me.mskDtAnoDocumento.Text)) & " " & Me.glfNrDocto)

                'EXCLUIR ARQUIVO
                If CDbl(Me.txtCaminhoArquivo.Tag) <> 0 Then
                    ' Tag holds the attached file's ID; zero means the act has no file, so
                    ' this step is skipped.
                    Dim lobjArquivoBLL = New clsArquivoBLL
                    If Not lobjArquivoBLL.ExcluiArquivoPorID(CDbl(Me.txtCaminhoArquivo.Tag)) Then
                        If lobjArquivoBLL.TemErro Then
                            supSMsgBox(lobjArquivoBLL.ObtemErro(), vbExclamation)
                        End If

                        ' The file is removed inside the transaction so a failed removal also
                        ' restores the deleted row.
                        supRollback()
                        Exit Sub
                    End If
                End If

                supCommitTrans()

            Catch
                supRollback()
                Throw
            End Try

            ' Runs only after a successful commit; every early exit leaves the form filled so
            ' the user can retry.
            DeletaFiltroResultadoCod(0, 0, 35)

            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub 'exclui

End Class
