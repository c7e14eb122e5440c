' Validates and drives a form that imports TCE-SP personnel act data. The normative-act grid
' resolves each typed act number to a company and a year through the legal-document DAO, and
' writes the result into the matching AtosNormativosTCE item. Before going on, ValidarInformacoes
' checks that the cargo, função and act mappings are all complete. The separator controls enable
' the character-count field only for the separator types that need it. Deleting the import clears
' four tables and the implantation in one transaction, and a tab change or a form unload must
' first pass a validation or a confirmation.
Imports GP.DAO
Imports GP.Dominio

Partial Public Class frmTCSPImportacaoAtosPessoal
    Inherits frmBase

#Region " Variaveis"

#End Region

#Region " Métodos "

    Private Sub trgAtoNormativo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgAtoNormativo.CellValidate

        ' Grid rows are one-based and AtosNormativosTCE is zero-based, so row 1 maps to item 0.
        Dim indice As Integer = Row - 1

        Select Case Col

            ' Only column 7, the act number, is validated; every other column falls through to the
            ' RowIndex update at the end.
            Case 7

                If Not String.IsNullOrEmpty(Value) Then

                    Dim numeroAtoNormativo As String = Value
                    Dim anoAtoLegalGP As Integer = _importadorAtosNormativos.AtosNormativosTCE(indice).AnoAtoLegalGP
                    Dim empresaAtoLegalGP As Integer = _importadorAtosNormativos.AtosNormativosTCE(indice).EmpresaAtoLegalGP

                    ' A company of 0 means the act is not yet resolved. With several grouped
                    ' companies, the number is searched across all of them. More than one match
                    ' opens the search dialog, one match fills the item directly, and no match
                    ' leaves the year at 0, which leads to the search below.
                    If empresaAtoLegalGP = 0 Then

                        If Me.empresasAgrupadas.Count > 1 Then

                            Dim listaDeDocumentoLegal = Me.documentoLegalDao.ObterTodosDocumentosLegaisTceSP(Me.empresasAgrupadas, numeroAtoNormativo)

                            If listaDeDocumentoLegal.Count > 1 Then

                                If Not PesquisarAtoNormativo(numeroAtoNormativo) Then

                                    Cancel = True
                                    Exit Sub

                                End If

                            ElseIf listaDeDocumentoLegal.Count = 1 Then

                                _importadorAtosNormativos.AtosNormativosTCE(indice).EmpresaAtoLegalGP = listaDeDocumentoLegal(0).Empresa
                                _importadorAtosNormativos.AtosNormativosTCE(indice).AnoAtoLegalGP = listaDeDocumentoLegal(0).DtAnoDocumentoLegal
                                _importadorAtosNormativos.AtosNormativosTCE(indice).DescricaoAtoLegalGP = listaDeDocumentoLegal(0).DsDocumentoLegal
                                _importadorAtosNormativos.AtosNormativosTCE(indice).PublicacaoAtoLegalGP = listaDeDocumentoLegal(0).DtPublicacao
                                _importadorAtosNormativos.AtosNormativosTCE(indice).VigenciaAtoLegalGP = listaDeDocumentoLegal(0).DtVigencia

                            End If

                            ' The values are re-read because the search dialog or the single-match
                            ' assignment may have just set them on the item.
                            empresaAtoLegalGP = _importadorAtosNormativos.AtosNormativosTCE(indice).EmpresaAtoLegalGP
                            anoAtoLegalGP = _importadorAtosNormativos.AtosNormativosTCE(indice).AnoAtoLegalGP

                        Else

                            ' With one company (or none) in the group, the act is taken to belong
                            ' to the logged company and the stored year is kept.
                            empresaAtoLegalGP = glbCdEmpresa

                        End If

                    End If

                    ' A year of 0 means no document has been identified yet, so the user must pick
                    ' one. Closing the search without a choice cancels the cell edit.
                    If anoAtoLegalGP = 0 Then

                        If Not PesquisarAtoNormativo(numeroAtoNormativo) Then

                            Cancel = True
                            Exit Sub

                        End If

                    Else

                        ' Looks up the physical database name of the grouped company that owns the
                        ' act, so that existence is checked in that company's database rather than
                        ' the current one.
                        Dim DatabaseDeEmpresaAgrupada = Me.empresasAgrupadas.Where(Function(ea) ea.Codigo = empresaAtoLegalGP).FirstOrDefault().NomeFisicoDb
                        Dim existeDocumentoLegalDescricao = Me.documentoLegalDao.ExisteDocumentoLegalEmpresasAgrupadas(anoAtoLegalGP, numeroAtoNormativo, DatabaseDeEmpresaAgrupada)

                        If Not existeDocumentoLegalDescricao Then

                            ' Reached only when the year is known but the number does not exist
                            ' for that year in that database; focus returns to the grid.
                            supSMsgBox("Documento legal não cadastrado.", vbExclamation)
                            Cancel = True
                            supVoltaCampo(CType(trgAtoNormativo, Control))
                            Exit Sub

                        End If

                    End If

                Else

                    ' Clearing the cell resets every GP-side field. The empty NumeroAtoLegalGP
                    ' then makes ValidarInformacoes report the row as not parameterized.
                    _importadorAtosNormativos.AtosNormativosTCE(indice).EmpresaAtoLegalGP = 0
                    _importadorAtosNormativos.AtosNormativosTCE(indice).AnoAtoLegalGP = 0
                    _importadorAtosNormativos.AtosNormativosTCE(indice).NumeroAtoLegalGP = String.Empty
                    _importadorAtosNormativos.AtosNormativosTCE(indice).DescricaoAtoLegalGP = String.Empty
                    _importadorAtosNormativos.AtosNormativosTCE(indice).PublicacaoAtoLegalGP = Date.MinValue
                    _importadorAtosNormativos.AtosNormativosTCE(indice).VigenciaAtoLegalGP = Date.MinValue

                End If

                ' Redraws the row so that the values just written to the item appear in the grid.
                trgAtoNormativo.RefreshRow = Row

        End Select

        ' Runs for every column, keeping the grid's current row in step with the validated cell.
        trgAtoNormativo.RowIndex = Row

    End Sub

    ''' <summary>
    ''' Checks run in order: cargos, then funções, then atos. The first failure shows its message,
    ''' moves focus to the related grid and returns False, so later checks are skipped.
    ''' </summary>
    Private Function ValidarInformacoes() As Boolean

        If _importadorCargos.CargosTCE.Exists(Function(c) c.CodigoDoCargoGP = 0) Then

            Call supMsgBox("Existem cargos não parametrizados.", MsgBoxStyle.OkOnly, String.Empty)
            supVoltaCampo(CType(Me.trgCargos, Control))
            Return False

        End If

        ' When _importadorFuncoes is Nothing there are no funções to map, and this check is
        ' skipped.
        If _importadorFuncoes IsNot Nothing AndAlso _importadorFuncoes.FuncoesTCE.Exists(Function(c) c.CodigoDaFuncaoGP = 0) Then

            Call supMsgBox("Existem funções não parametrizadas.", MsgBoxStyle.OkOnly, String.Empty)
            supVoltaCampo(CType(Me.trgFuncoes, Control))
            Return False

        End If

        ' An act counts as unmapped when its GP number is empty or null after conversion by CStr.
        If _importadorAtosNormativos.AtosNormativosTCE.Exists(Function(c) String.IsNullOrEmpty(CStr(c.NumeroAtoLegalGP))) Then

            Call supMsgBox("Existem atos normativos não parametrizados.", MsgBoxStyle.OkOnly, String.Empty)
            supVoltaCampo(CType(Me.trgAtoNormativo, Control))
            Return False

        End If

        Return True

    End Function

    ''' <summary>
    ''' The separator applies only when codes are kept per company. Unchecking clears the selection
    ''' and resets the count to "0", so no stale separator settings remain.
    ''' </summary>
    Private Sub chkUtilizaCodigoPorEmpresa_CheckedChanged(sender As Object, e As EventArgs) Handles chkUtilizaCodigoPorEmpresa.CheckedChanged

        Me.cboTipoSeparador.Enabled = Me.chkUtilizaCodigoPorEmpresa.Checked
        Me.lblCboTipoSeparador.Enabled = Me.cboTipoSeparador.Enabled

        If Not Me.chkUtilizaCodigoPorEmpresa.Checked Then

            Me.cboTipoSeparador.ListIndex = -1
            Me.mskQuantidadeCaracteres.Text = "0"

        End If

    End Sub

    Private Sub cboTipoSeparador_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTipoSeparador.SelectedIndexChanged

        ' ListIndex -1 means nothing is selected, so the count is disabled and zeroed.
        If Me.cboTipoSeparador.ListIndex = -1 Then

            Me.mskQuantidadeCaracteres.Enabled = False
            Me.mskQuantidadeCaracteres.Text = "0"

        Else

            Dim tipoSeparador As Enums.TipoSeparadorEmpresaCodigoCsvTce = CType(Me.cboTipoSeparador.ItemData(Me.cboTipoSeparador.ListIndex), Enums.TipoSeparadorEmpresaCodigoCsvTce)

            ' Only TamanhoFixo and QuantidadeCaracteresCodigo use a character count; for any other
            ' separator the count is forced back to "0".
            Me.mskQuantidadeCaracteres.Enabled = (tipoSeparador = Enums.TipoSeparadorEmpresaCodigoCsvTce.TamanhoFixo OrElse tipoSeparador = Enums.TipoSeparadorEmpresaCodigoCsvTce.QuantidadeCaracteresCodigo)

            If Not Me.mskQuantidadeCaracteres.Enabled Then

                Me.mskQuantidadeCaracteres.Text = "0"

            End If

        End If

    End Sub

    Private Sub cboTipoSeparador_Leave(sender As Object, e As EventArgs) Handles cboTipoSeparador.Leave

        ' A separator is required only while per-company codes are enabled. If it is empty, focus
        ' returns to the combo.
        If Me.chkUtilizaCodigoPorEmpresa.Checked AndAlso supValidaCampo(sender) Then

            If Not supCampoPreenchido(CType(Me.cboTipoSeparador, Control)) Then
                supVoltaCampo(CType(Me.cboTipoSeparador, Control))
            End If

        End If

    End Sub

    Private Sub mskQuantidadeCaracteres_Leave(sender As Object, e As EventArgs) Handles mskQuantidadeCaracteres.Leave

        If Me.chkUtilizaCodigoPorEmpresa.Checked Then

            Dim tipoSeparador As Enums.TipoSeparadorEmpresaCodigoCsvTce = CType(Me.cboTipoSeparador.ItemData(Me.cboTipoSeparador.ListIndex), Enums.TipoSeparadorEmpresaCodigoCsvTce)

            ' The count is required under the same two separator types that enable it in
            ' cboTipoSeparador_SelectedIndexChanged.
            If tipoSeparador = Enums.TipoSeparadorEmpresaCodigoCsvTce.QuantidadeCaracteresCodigo OrElse tipoSeparador = Enums.TipoSeparadorEmpresaCodigoCsvTce.TamanhoFixo Then

                If Not supCampoPreenchido(CType(Me.mskQuantidadeCaracteres, Control)) Then
                    supVoltaCampo(CType(Me.mskQuantidadeCaracteres, Control))
                End If

            End If

        End If

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim response As MsgBoxResult = supFMsgBox("Deseja excluir a importação dos arquivos do TCE?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0)

        ' Any answer other than No goes ahead with the deletion.
        If response <> MsgBoxResult.No Then

            Try

                InstanciaProgressoCria("Excluindo importação de Atos de Pessoal", Nothing, False, "Aguarde...", "", "", "", False)

                Dim tceSpBaixaLogicaDao = New TceSpBaixaLogicaDAO(glbDatabaseEmpresaODBC)

                Dim tceSpImportacaoCsvCargoFuncaoDao = New TceSpImportacaoCsvCargoFuncaoDAO(glbDatabaseEmpresaODBC)
                Dim tceSpImportacaoCsvDocumentoLegalDao = New TceSpImportacaoCsvDocumentoLegalDAO(glbDatabaseEmpresaODBC)
                Dim tceSpImportacaoCsvLotacoesEncerrarDao = New TceSpImportacaoCsvLotacoesEncerrarDAO(glbDatabaseEmpresaODBC)
                Dim tceSpCargaInicialLotAgentePublicoDao = New TceSpCargaInicialLotAgentePublicoDAO(glbDatabaseEmpresaODBC)

                ' All four table deletions and the implantation removal share one transaction, so
                ' either everything is cleared or nothing is.
                supBeginTrans()

                tceSpImportacaoCsvCargoFuncaoDao.ExcluirTodos("TCSPImportacaoCsvCargosFuncoes")
                tceSpImportacaoCsvDocumentoLegalDao.ExcluirTodos("TCSPImportacaoCsvDocumentosLegais")
                tceSpImportacaoCsvLotacoesEncerrarDao.ExcluirTodos("TCSPImportacaoCsvLotacaoEncerrar")
                tceSpCargaInicialLotAgentePublicoDao.ExcluirTodos("TCSPCargaInicialLotAgentePublico")

                tceSpBaixaLogicaDao.ExcluirImplantacao()

                supCommitTrans()
                InstanciaProgressoDestroi()

                supSMsgBox("Dados excluidos com sucesso.", vbInformation)
                LimparForm()

            Catch oError As Exception

                ' On any failure the transaction is rolled back before the progress window is
                ' closed. LimparForm is not reached, so the form keeps its data.
                supRollback()
                InstanciaProgressoDestroi()
                supTrataErro(Err, Nothing)

            End Try

        End If

    End Sub

    Private Sub frmTCSPImportacaoAtosPessoal_QueryUnload(ByRef cancel As Short, ByRef unloadMode As Short)

        ' AndAlso means the prompt appears only while lblMensagemInformativa is hidden; when it is
        ' visible the form closes without asking.
        If lblMensagemInformativa.Visible = False AndAlso supFMsgBox("Os dados informados serão perdidos. Deseja realmente sair?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.No Then
            cancel = True
        End If

    End Sub

    ''' <summary>
    ''' The current tab must pass ValidaTab before the switch happens. An exception is reported
    ''' through supTrataErro but does not cancel the change.
    ''' </summary>
    Private Sub suTabImportacao_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles suTabImportacao.Changing

        Try

            If Not ValidaTab(Me, Me.suTabImportacao) Then

                Cancel = True
                Return

            End If

        Catch oError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Pairs a company number with a code.
    ''' </summary>
    Private Class CargosUtilizados
        Public Property Empresa As Integer
        Public Property Codigo As Integer
    End Class

#End Region

End Class
