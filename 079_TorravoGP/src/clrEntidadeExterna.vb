' Handles the educative-entity part of the external entity form, which links one external entity
' to other external entities. InicializaGrade must run first because it creates glfGrid and its
' columns. eSocialLeitura then loads the combos and, via eSocialLeituraGrade, the stored links for
' glfID_EntidadeExterna, and it enables or disables the fields from the selected codes. While the
' user edits, glfGrid_CellValidate checks each entered code and copies the entity's ID into the
' row. eSocial_GravaEntidadeEducativa then compares the grid with the table and issues the DELETE,
' INSERT and UPDATE statements.
Imports SULibrary

Partial Public Class clrEntidadeExterna
    Inherits SULibrary.SUControlador

    Private LocX As Short
    Private x As Short
    Private LocTpInscricao As Short
    Private locTabItens() As String
    Private LocLogradouroAnt As Short
    Private LocNrSegmento As Short
    Private loccdPaisLogradouro As Short
    Private loccdUFLogradouro As Short
    Private loccdPaisAnt As Short
    Private loccdUFAnt As Short
    Private loccdCidadeAnt As Double
    Private LocDataInicio As Object
    Private LocDataFim As Object
    Private locNivelCabecalho As Short
    Private locIndNivel As Short
    Private locTabNiveis() As GlbTotais
    Private LocTamanhoMascara As Short

    Private locImprimeCabecalho As Short
    Private locTotalVerba As Decimal
    Private locImprimeTotal As Short
    Private LocInclui As Short

    Private locCdCargoAnterior As Short
    Private locVlrTotalCargo As Double
    Private locSaltarDePagina As Short
    Private locQuebrouCargo As Short

    Private snpEmpresa As VBLibrary.DAORecordset
    Private SnpEntidade As VBLibrary.DAORecordset
    Private SnpPosicaoLograd As VBLibrary.DAORecordset
    Private snpControleQuebra As VBLibrary.DAORecordset
    Private snpRelato As VBLibrary.DAORecordset


    Private Loccdpessoa As Double

    Private locinConsultaPessoa As Short

    Private locCodMunicipio As Double
    Private locCodLogradouro As Short

    ''' <summary>
    ''' Key of the external entity on screen. The grid query, the self-reference check in cell
    ''' validation and every insert during saving all use it, so it must be set before the grid is
    ''' loaded or saved.
    ''' </summary>
    Private glfID_EntidadeExterna As Integer

    Private locParametrosTCE As New SULibrary.clsContainer
    Private glfClsSocialValida As clseSocialValida
    Private locFactoryTriggerTCE As ITriggerTCE
    ''' <summary>
    ''' Created with the class and used by these methods to fill the combos, to turn a combo's
    ''' ItemData into its code and to select a combo entry from a stored value.
    ''' </summary>
    Private glfclseSocialValida As New clseSocialValida
    ''' <summary>
    ''' Built by InicializaGrade. Each row of its Dados container carries ID (0 for a row not yet
    ''' saved), ID_ENTIDADE_EXTERNA_EDUCATIVA (0 until a valid code is entered) and the read-only
    ''' display columns.
    ''' </summary>
    Public WithEvents glfGrid As SULibrary.clsGridData
    Public WithEvents cboContApr As SUControls.ISUComboBox
    Public WithEvents mskNrProcessoAprendiz As SUControls.ISUMask
    Public WithEvents cboRegPt As SUControls.ISUComboBox
    Public WithEvents cboContEntEd As SUControls.ISUComboBox
    Public WithEvents mskCdAtividadeEconomica As SUControls.ISUMask
    Public WithEvents trgGrade As SUControls.ISUGrid
    Public WithEvents mskCdEntidade As SUControls.ISUMask
    Public WithEvents mskcdAgenteNocivo As SUControls.ISUMask
    Public WithEvents txtNaEntidade As SUControls.ISUMask
    Public WithEvents txtnmEntidade As SUControls.ISUMask
    Public WithEvents txtDtNascimento As SUControls.ISUMask
    Public WithEvents cboTpInscricao As SUControls.ISUComboBox
    Public WithEvents msknrInscricao As SUControls.ISUMask
    Public WithEvents TxtNmOrgaoIdentidade As SUControls.ISUMask
    Public WithEvents txtSgEstadoIdentidade As SUControls.ISUMask
    Public WithEvents txtNrIdentidade As SUControls.ISUMask
    Public WithEvents mskcdCategoria As SUControls.ISUMask
    Public WithEvents mskcdCategoriaTrabalhadorESocial As SUControls.ISUMask
    Public WithEvents mskNrContaCorrente As SUControls.ISUMask
    Public WithEvents mskDigContaCorrente As SUControls.ISUMask
    Public WithEvents mskNrBancoContaCor As SUControls.ISUMask
    Public WithEvents mskNrAgenciaContaCor As SUControls.ISUMask
    Public WithEvents txtNrInscricaoEstadual As SUControls.ISUMask
    Public WithEvents lblNmPais As SUControls.ISULabel
    Public WithEvents txtCdMunicipio As SUControls.ISUMask
    Public WithEvents mskNrEndereco As SUControls.ISUMask
    Public WithEvents txtdsEndereco As SUControls.ISUMask
    Public WithEvents MskCdBairro As SUControls.ISUMask
    Public WithEvents mskCdCep As SUControls.ISUMask
    Public WithEvents txtdsComplemento As SUControls.ISUMask
    Public WithEvents txtNrTelefone As SUControls.ISUMask
    Public WithEvents txtEmail As SUControls.ISUMask
    Public WithEvents mskCdLogradouro As SUControls.ISUMask
    Public WithEvents msknrContrato As SUControls.ISUMask
    Public WithEvents mskDtFimContrato As SUControls.ISUMask
    Public WithEvents SSTabEntidade As SUControls.ISUSSTab
    Public WithEvents txtnrCampo1 As SUControls.ISUMask
    Public WithEvents txtnrCampo2 As SUControls.ISUMask
    Public WithEvents chkCooperativa As SUControls.ISUCheckBox
    Public WithEvents chkinConsideraSefip As SUControls.ISUCheckBox
    Public WithEvents mskcdRegistroTrab As SUControls.ISUMask
    Public WithEvents chkinPessoa As SUControls.ISUCheckBox
    Public WithEvents ChkinProdutorRural As SUControls.ISUCheckBox
    Public WithEvents cmdAtoLegal As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents CmdCancela As SUControls.ISUCommandButton
    Public WithEvents CmdOk As SUControls.ISUCommandButton
    Public WithEvents mskCdTipoLogradouro As SUControls.ISUMask
    Public WithEvents mskdsServicos As SUControls.ISUMask
    Public WithEvents mskDtIniContrato As SUControls.ISUMask
    Public WithEvents cmdEntidadeAnterior As SUControls.ISUCommandButton
    Public WithEvents txtNrFoneFax As SUControls.ISUMask
    Public WithEvents msknrCaixaPostal As SUControls.ISUMask
    Public WithEvents cmdPrimeiraEntidade As SUControls.ISUCommandButton
    Public WithEvents cmdProximaEntidade As SUControls.ISUCommandButton
    Public WithEvents cmdUltimaEntidade As SUControls.ISUCommandButton
    Public WithEvents txtNrEndereco As SUControls.ISULabel
    Public WithEvents Frame1 As SUControls.ISUFrame
    Public WithEvents Label15 As SUControls.ISULabel
    Public WithEvents Label3 As SUControls.ISULabel
    Public WithEvents fraImpressao As SUControls.ISUFrame
    Public WithEvents Frame2 As SUControls.ISUFrame
    Public WithEvents OptCompleta As SUControls.ISUOptionButton
    Public WithEvents OptSimplificada As SUControls.ISUOptionButton

    ''' <summary>
    ''' Returns the IDs of every link row stored for the given entity, or Nothing when the load
    ''' reports failure.
    ''' </summary>
    Private Function eSocial_EntidadeEducativa(ByVal parEntidadeExterna As Integer) As SULibrary.clsContainer

        Dim locContainerEE As New SULibrary.clsContainer

        Dim SQL As String
        SQL = ""
        SQL = SQL & " SELECT ID "
        SQL = SQL & "   FROM ENTIDADE_EXTERNA_ENT_EDUCATIVA "
        SQL = SQL & "  WHERE ID_ENTIDADE_EXTERNA = " & parEntidadeExterna

        If locContainerEE.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False) = False Then
            locContainerEE = Nothing
        End If

        eSocial_EntidadeEducativa = locContainerEE
    End Function
    ''' <summary>
    ''' Deletes one link row by its own ID. Errors are handled by supTrataErro instead of being
    ''' raised, so the calling save loop keeps going.
    ''' </summary>
    Private Sub eSocial_DeleteEntidadeEducativa(ByVal parID As Short)

        Try
            Call SULibrary.modSUSQL.supExecutaSQL("DELETE FROM ENTIDADE_EXTERNA_ENT_EDUCATIVA WHERE ID = " & CStr(parID), 0, glbDatabaseEmpresaODBC)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Saves the grid in two passes. First, each stored link with no matching grid row is deleted.
    ''' Then each grid row is inserted, updated or deleted. Example: the table holds IDs 5 and 7,
    ''' and the grid holds ID 5 pointing to entity 12 plus a new row (ID 0) pointing to entity 30.
    ''' Link 7 is deleted, 5 is updated to 12, and a row for 30 is inserted. Returns False at the
    ''' first insert or update that fails, with the statements already run left in place.
    ''' </summary>
    Private Function eSocial_GravaEntidadeEducativa() As Boolean

        Dim locRow As Boolean
        Dim locContainerEE As New SULibrary.clsContainer

        locContainerEE = eSocial_EntidadeEducativa(glfID_EntidadeExterna)

        eSocial_GravaEntidadeEducativa = False

        Do While Not locContainerEE.EOF

            ' locRow stays True while no grid row matches this stored ID. The inner loop stops at
            ' the first match.
            locRow = True

            glfGrid.Dados.MoveFirst()

            Do While Not glfGrid.Dados.EOF And locRow
                ' Grid rows with no entity chosen never count as a match, so a stored link whose
                ' row was cleared is deleted in this pass.
                If glfGrid.Dados.Fields("ID_ENTIDADE_EXTERNA_EDUCATIVA").AsInteger > 0 Then
                    locRow = Not (glfGrid.Dados.Fields("ID").AsInteger = locContainerEE.Fields("ID").AsInteger)
                End If
                glfGrid.Dados.MoveNext()
            Loop

            If locRow Then
                Call eSocial_DeleteEntidadeEducativa(CType(locContainerEE.Fields("ID").AsInteger, Short))
            End If

            locContainerEE.MoveNext()

        Loop

        ' Second pass. Rows with ID 0 and no entity, such as the trailing blank row added on load,
        ' fall through both branches and are skipped.
        glfGrid.Dados.MoveFirst()

        Do While Not glfGrid.Dados.EOF

            If glfGrid.Dados.Fields("ID").AsInteger = 0 Then
                If glfGrid.Dados.Fields("ID_ENTIDADE_EXTERNA_EDUCATIVA").AsInteger > 0 Then
                    If supExecutaSQL("INSERT INTO ENTIDADE_EXTERNA_ENT_EDUCATIVA (ID_ENTIDADE_EXTERNA, ID_ENTIDADE_EXTERNA_EDUCATIVA) VALUES (" & CStr(glfID_EntidadeExterna) & "," & glfGrid.Dados.Fields("ID_ENTIDADE_EXTERNA_EDUCATIVA").AsString & ")", 0, glbDatabaseEmpresaODBC) = False Then
                        Exit Function
                    End If
                End If
            Else
                If glfGrid.Dados.Fields("ID_ENTIDADE_EXTERNA_EDUCATIVA").AsInteger > 0 Then
                    ' An existing row keeps its ID, so changing its entity code in the grid
                    ' becomes an update of that same link row.
                    If supExecutaSQL("UPDATE ENTIDADE_EXTERNA_ENT_EDUCATIVA SET ID_ENTIDADE_EXTERNA_EDUCATIVA = " & glfGrid.Dados.Fields("ID_ENTIDADE_EXTERNA_EDUCATIVA").AsString & " WHERE ID = " & glfGrid.Dados.Fields("ID").AsString, 0, glbDatabaseEmpresaODBC) = False Then
                        Exit Function
                    End If
                Else
                    Call eSocial_DeleteEntidadeEducativa(CType(glfGrid.Dados.Fields("ID").AsInteger, Short))
                End If
            End If

            glfGrid.Dados.MoveNext()

        Loop

        eSocial_GravaEntidadeEducativa = True

    End Function
    ''' <summary>
    ''' Returns the external entity with the given code as a recordset. When the query reports
    ''' failure, it jumps to LbSaida and the result is left unassigned.
    ''' </summary>
    Private Function Leitura_EntidadeExterna(ByVal parEntidade As Short) As VBLibrary.DAORecordset
        Dim SQL As String
        Dim rsRegistro As VBLibrary.DAORecordset
        SQL = "SELECT ID, CdEntidade, NrInscricao, NmEntidade" & " FROM ENTIDADEEXTERNA" & " WHERE CdEntidade = " & CStr(parEntidade)
        If supConsultaSQL(SQL, 128, glbDatabaseEmpresaODBC, rsRegistro) = False Then GoTo LbSaida

        Leitura_EntidadeExterna = rsRegistro
LbSaida:
        Exit Function
    End Function
    ''' <summary>
    ''' Enables the judicial process field only when the selected contApr item's code evaluates to
    ''' 1. Otherwise it clears the field and resets its Tag to "0", which means no process is
    ''' selected.
    ''' </summary>
    Private Sub eSocialHabilitaCampos()

        If Me.cboContApr.ListIndex = -1 Then
            mskNrProcessoAprendiz.Enabled = False
            mskNrProcessoAprendiz.Text = ""
            mskNrProcessoAprendiz.Tag = CStr(0)
        Else
            If Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) = 1 Then
                mskNrProcessoAprendiz.Enabled = True
                Call supVoltaCampo(mskNrProcessoAprendiz)
            Else
                mskNrProcessoAprendiz.Enabled = False
                mskNrProcessoAprendiz.Text = ""
                mskNrProcessoAprendiz.Tag = CStr(0)
            End If
        End If

        ' Birth date and worker category are shown only for the inscription type at index 1 of
        ' cboTpInscricao.
        txtDtNascimento.Visible = (cboTpInscricao.ListIndex = 1)
        mskcdCategoriaTrabalhadorESocial.Visible = (cboTpInscricao.ListIndex = 1)

    End Sub
    ''' <summary>
    ''' Fills the fields from SnpEntidade's current record, so that recordset and
    ''' glfID_EntidadeExterna must already point at the same entity.
    ''' </summary>
    Private Sub eSocialLeitura()

        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboRegPt, SnpEntidade("regPt").Value)
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboContApr, SnpEntidade("contApr").Value)
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboContEntEd, SnpEntidade("contEntEd").Value)

        mskCdAtividadeEconomica.Text = SnpEntidade("CD_CNAE").Value
        ' Tag holds the process record's ID, and Text shows its number looked up in ProcessoAdmJud
        ' by that ID.
        mskNrProcessoAprendiz.Tag = SnpEntidade("nrProcJudAprendiz").Value
        mskNrProcessoAprendiz.Text = BuscaInformacaoTabela("GPG", "ProcessoAdmJud",
                                                           "ID = " & SnpEntidade("nrProcJudAprendiz").Value,
                                                           "nrProcesso")
        eSocialLeituraGrade()

        ' With no contApr selection the process field and grid are disabled. A code of 0 or less
        ' also clears and disables the educative-entity combo. A code of 1 or more enables the
        ' process field, the combo and the grid.
        If Me.cboContApr.ListIndex = -1 Then
            mskNrProcessoAprendiz.Enabled = False
            mskNrProcessoAprendiz.Text = ""
            mskNrProcessoAprendiz.Tag = CStr(0)
            trgGrade.Enabled = False
        Else
            If Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) <= 0 Then
                cboContEntEd.ListIndex = -1
                cboContEntEd.Enabled = False
                mskNrProcessoAprendiz.Enabled = False
                mskNrProcessoAprendiz.Text = ""
                mskNrProcessoAprendiz.Tag = CStr(0)
                trgGrade.Enabled = False
            ElseIf Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) >= 1 Then
                mskNrProcessoAprendiz.Enabled = True
                cboContEntEd.Enabled = True
                trgGrade.Enabled = True
            End If
        End If

        ' This runs after the grid was loaded. When contEntEd's code is "N", the loaded links are
        ' dropped and only one blank row remains, so a later save deletes every stored link for
        ' this entity in its first pass.
        If cboContEntEd.ListIndex <> -1 Then
            If glfclseSocialValida.RetornaCampoItemCodigo(cboContEntEd.ItemData(cboContEntEd.ListIndex)) = "N" Then
                trgGrade.Clear()
                glfGrid.Dados.DeleteAll()
                glfGrid.Dados.Insert()
                trgGrade.Rows = glfGrid.Dados.Count
                glfGrid.Atualiza()
            Else
                trgGrade.Enabled = True
            End If
        Else
            trgGrade.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Reloads the grid with this entity's links, joined to ENTIDADEEXTERNA for code, name, type
    ''' and inscription. Rows are ordered by type and then inscription number.
    ''' </summary>
    Private Sub eSocialLeituraGrade()

        Dim locSQL As String

        trgGrade.Clear()
        glfGrid.Dados.DeleteAll()

        locSQL = ""
        locSQL = locSQL & " SELECT EEEE.ID, "
        locSQL = locSQL & "        EEEE.ID_ENTIDADE_EXTERNA_EDUCATIVA, "
        locSQL = locSQL & "        EE.cdEntidade, "
        locSQL = locSQL & "        EE.nmEntidade, "
        locSQL = locSQL & "        EE.tpInscricao, "
        locSQL = locSQL & "        EE.nrInscricao "
        locSQL = locSQL & "   FROM ENTIDADE_EXTERNA_ENT_EDUCATIVA EEEE "
        locSQL = locSQL & "  INNER JOIN ENTIDADEEXTERNA EE ON EE.ID = EEEE.ID_ENTIDADE_EXTERNA_EDUCATIVA "
        locSQL = locSQL & "  WHERE ID_ENTIDADE_EXTERNA = " & CStr(glfID_EntidadeExterna)
        locSQL = locSQL & "  ORDER BY EE.tpInscricao, EE.nrInscricao"

        glfGrid.Dados.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)
        ' Appends an empty row (ID 0, no entity) so the user has a line to type a new code into.
        glfGrid.Dados.Insert()
        glfGrid.Atualiza()

    End Sub
    ''' <summary>
    ''' Resets the eSocial fields for a blank record. Tag "0" again stands for no process selected.
    ''' </summary>
    Private Sub eSocialLimpaCampos()

        cboRegPt.ListIndex = -1
        cboContApr.ListIndex = -1
        cboContEntEd.ListIndex = -1
        mskNrProcessoAprendiz.Text = ""
        mskNrProcessoAprendiz.Tag = CStr(0)
        mskCdAtividadeEconomica.Text = ""
        mskcdCategoriaTrabalhadorESocial.Text = ""
        mskcdCategoriaTrabalhadorESocial.Visible = (cboTpInscricao.ListIndex = 1)

    End Sub
    ''' <summary>
    ''' contEntEd gets yes/no items, and eSocialLeitura compares their code with "N".
    ''' </summary>
    Private Sub eSocialPopulaCombos()

        glfclseSocialValida.CarregaItensCombo(cboRegPt, "regPt", "")
        glfclseSocialValida.CarregaItensCombo(cboContApr, "ContApr", "")
        glfclseSocialValida.CarregaItensComboSimNao(cboContEntEd, "contEntEd")

    End Sub
    ''' <summary>
    ''' Rejects saving when the selected contApr code is 1 and no process number was entered. It
    ''' shows a message and returns False.
    ''' </summary>
    Private Function eSocialValidaTela() As Boolean

        eSocialValidaTela = False

        If Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) = 1 Then

            If mskNrProcessoAprendiz.Text = "" Then
                mskNrProcessoAprendiz.Tag = CStr(0)
                Call supSMsgBox("Processo Judicial obrigatório.", vbOKOnly + vbExclamation)
                Exit Function
            End If

        End If

        eSocialValidaTela = True

    End Function
    ''' <summary>
    ''' Lookup button of the code column. It first aligns the container's current row with the
    ''' grid's row so the filled cell belongs to the right record.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton

        Try
            glfGrid.Dados.Index = trgGrade.RowIndex
            trgGrade.Refresh(trgGrade.RowIndex)

            If ColumnName = "cdEntidade" Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                Call ConsultaTabela("Entidade Externa Enducativa", "")
                ' An empty glbItemSelect means the lookup was closed without a choice, and the
                ' cell is left as it was.
                If glbItemSelect <> "" Then
                    glfGrid.PreencheCelulaAtiva(supRetiraRetorno())
                    ' Two TAB keystrokes move focus out of the filled cell after the selection is
                    ' written.
                    SendKeys("{TAB}", True)
                    SendKeys("{TAB}", True)
                End If
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks a code typed into the cdEntidade column. Values of 0 or less are not checked. The
    ''' entity must exist, must not be this entity itself, must have inscription type 1 and must
    ''' pass supValidaCGCString, and it must not already be in another row. Any failure shows a
    ''' message, sets Cancel to reject the edit and puts the container back on Row. Non-numeric
    ''' input makes CDbl throw, which ends up in supTrataErro.
    ''' </summary>
    Public Sub glfGrid_CellValidate(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        Dim locContEntEd As New SULibrary.clsContainer
        Dim SQL As String
        SQL = ""

        Try
            glfGrid.Dados.Index = Row

            If ColumnName = "cdEntidade" Then

                If CDbl(Value) > 0 Then

                    SQL = ""
                    SQL = SQL & " SELECT ID, cdEntidade, nmEntidade, tpInscricao, nrInscricao "
                    SQL = SQL & "   FROM ENTIDADEEXTERNA "
                    SQL = SQL & "  WHERE cdEntidade = " & Value

                    Call locContEntEd.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

                    If locContEntEd.Count = 0 Then
                        Call supSMsgBox("Entidade Externa não cadastrada.", vbOKOnly + vbExclamation)
                        Cancel = True
                        glfGrid.Dados.Index = Row
                        Exit Sub
                    End If

                    If (locContEntEd.Fields("ID").AsInteger = glfID_EntidadeExterna) Then
                        Call supSMsgBox("Entidade Externa não pode ser referenciada nela mesma.", vbOKOnly + vbExclamation)
                        Cancel = True
                        glfGrid.Dados.Index = Row
                        Exit Sub
                    End If

                    ' The message ties type 1 to CNPJ, and the next check validates nrInscricao as
                    ' one.
                    If locContEntEd.Fields("tpInscricao").AsInteger <> 1 Then
                        Call supSMsgBox("Entidade Externa deve ter o tipo de inscrição igual a CNPJ.", vbOKOnly + vbExclamation)
                        Cancel = True
                        glfGrid.Dados.Index = Row
                        Exit Sub
                    End If

                    If supValidaCGCString(locContEntEd.Fields("nrInscricao").AsString) = False Then
                        Call supSMsgBox("CNPJ da Entidade Externa inválido.", vbOKOnly + vbExclamation)
                        Cancel = True
                        glfGrid.Dados.Index = Row
                        Exit Sub
                    End If

                    ' The duplicate scan moves the container's cursor. Example: typing 15 on row 2
                    ' while row 0 already holds 15 is rejected, and the index is restored to Row
                    ' either way.
                    glfGrid.Dados.MoveFirst()

                    Do While Not glfGrid.Dados.EOF
                        If glfGrid.Dados.Fields("cdEntidade").AsInteger = CDbl(Value) And glfGrid.Dados.Index <> Row Then
                            Call supSMsgBox("Entidade Educativa já informada.", vbOKOnly + vbExclamation)
                            Cancel = True
                            glfGrid.Dados.Index = Row
                            Exit Sub
                        End If
                        glfGrid.Dados.MoveNext()
                    Loop

                    ' Repositions on the edited row, since the scan above left the cursor at the
                    ' end.
                    glfGrid.Dados.Index = Row

                    glfGrid.Dados.Fields("cdEntidade").AsInteger = CInt(Value)
                    glfGrid.Dados.Fields("nmEntidade").AsString = locContEntEd.Fields("nmEntidade").AsString
                    glfGrid.Dados.Fields("tpInscricao").AsInteger = locContEntEd.Fields("tpInscricao").AsInteger
                    glfGrid.Dados.Fields("nrInscricao").AsCurrency = locContEntEd.Fields("nrInscricao").AsCurrency
                    ' Stores the chosen entity's ID in the row. The save routine only inserts or
                    ' updates rows where this value is greater than 0.
                    glfGrid.Dados.Fields("ID_ENTIDADE_EXTERNA_EDUCATIVA").AsInteger = locContEntEd.Fields("ID").AsInteger

                    glfGrid.AtualizaLinha(Row)

                End If

            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Creates glfGrid bound to trgGrade with four columns. Only the code column is editable,
    ''' required and has a lookup button. Name, type and inscription are filled by cell validation.
    ''' </summary>
    Private Sub InicializaGrade()

        Dim locColunaSQL As SULibrary.clsGridColumn

        trgGrade.Clear()

        glfGrid = New SULibrary.clsGridData
        glfGrid.Grid = trgGrade
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.PermiteInserirRegistros = True
        glfGrid.Editavel = True

        glfGrid.AdicionaColuna("cdEntidade", SULibrary.enuGridColumnType.gridLong, "Código")
        locColunaSQL = glfGrid.ColunaPorNome("cdEntidade")
        locColunaSQL.Editavel = True
        locColunaSQL.Visivel = True
        locColunaSQL.ExibirBotaoConsulta = True
        locColunaSQL.Obrigatorio = True
        locColunaSQL.Largura = 20
        locColunaSQL.Tamanho = 20
        locColunaSQL.AlinhamentoConteudo = SUControls.SUGridAlignment.sugrAlignCentre
        locColunaSQL.AlinhamentoTitulo = SUControls.SUGridAlignment.sugrAlignCentre

        glfGrid.AdicionaColuna("nmEntidade", SULibrary.enuGridColumnType.gridString, "Nome da Entidade")
        locColunaSQL = glfGrid.ColunaPorNome("nmEntidade")
        locColunaSQL.Editavel = False
        locColunaSQL.Visivel = True
        locColunaSQL.ExibirBotaoConsulta = False
        locColunaSQL.Obrigatorio = False
        locColunaSQL.Largura = 50
        locColunaSQL.Tamanho = 50
        locColunaSQL.AlinhamentoConteudo = SUControls.SUGridAlignment.sugrAlignLeft
        locColunaSQL.AlinhamentoTitulo = SUControls.SUGridAlignment.sugrAlignLeft

        glfGrid.AdicionaColuna("tpInscricao", SULibrary.enuGridColumnType.gridLong, "Tipo")
        locColunaSQL = glfGrid.ColunaPorNome("tpInscricao")
        locColunaSQL.Editavel = False
        locColunaSQL.Visivel = True
        locColunaSQL.ExibirBotaoConsulta = False
        locColunaSQL.Obrigatorio = False
        locColunaSQL.Largura = 5
        locColunaSQL.Tamanho = 5
        locColunaSQL.AlinhamentoConteudo = SUControls.SUGridAlignment.sugrAlignLeft
        locColunaSQL.AlinhamentoTitulo = SUControls.SUGridAlignment.sugrAlignLeft

        glfGrid.AdicionaColuna("nrInscricao", SULibrary.enuGridColumnType.gridCurrency, "Inscrição")
        locColunaSQL = glfGrid.ColunaPorNome("nrInscricao")
        locColunaSQL.Editavel = False
        locColunaSQL.Visivel = True
        locColunaSQL.ExibirBotaoConsulta = False
        locColunaSQL.Obrigatorio = False
        locColunaSQL.Largura = 14
        locColunaSQL.Tamanho = 14
        ' nrInscricao is held as a Currency number, and the mask shows it as a 14-digit CNPJ
        ' pattern.
        locColunaSQL.Mascara = "00\.000\.000/0000-00"
        locColunaSQL.AlinhamentoConteudo = SUControls.SUGridAlignment.sugrAlignLeft
        locColunaSQL.AlinhamentoTitulo = SUControls.SUGridAlignment.sugrAlignLeft

        glfGrid.MontaGrid()
        glfGrid.Atualiza()

        ' The grid starts disabled, and eSocialLeitura enables it only when the contApr and
        ' contEntEd selections allow it.
        trgGrade.Enabled = False
        trgGrade.Refresh(0)

    End Sub

End Class
