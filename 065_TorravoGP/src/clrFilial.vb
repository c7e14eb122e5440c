' Holds the state of the filial screen controller and its eSocial logic: choosing a TCE trigger by
' the company's UF, and loading, enabling, validating and saving the eSocial fields.
' eSocialLeitura copies the eSocial values from the snpFilial recordset into the combos and
' process fields, then reloads the entidade educativa grid. eSocialHabilitaCampos enables the
' dependent fields from the item code of each selected combo. eSocialValidaTela checks the fields
' and returns the control to focus. eSocial_GravaEntidadeEducativa then makes
' FILIAL_ENTIDADEEDUCATIVA match glfGrid.Dados, whose trailing blank entry row counts as empty.
#Region "Option"
Imports GP.Dominio
Imports GP.Extensoes
Imports SULibrary

#End Region
Partial Public Class clrFilial
Inherits SULibrary.SUControlador
#Region "Variáveis"
   Private snpFilial As VBLibrary.DAORecordset
    Private SnpEnderecoFilial As VBLibrary.DAORecordset
    Private locTabItens() As String
    Private locLogradouroAnt
    Private LocNrSegmento As Short
    Private SnpPosicaoLograd As VBLibrary.DAORecordset
    Private snpEmpresa As VBLibrary.DAORecordset
    Dim locCdFilial As Short
    Private LocCdPaisLogradouro As Short
    Private LocCdUFLogradouro As Short
    Private loccdPaisAnt As Short
    Private loccdUFAnt As Short
    Private locCdMunicipioAnt As Double
    Private LocInclui As Short
    Private LocCdIndicadorSalario As Short
    Private LocFormaPreenchimento As Short
    Private LocGravaRenumeracao As Short
    Private locPrimeiraVez As Boolean
    Dim ufFilialAnterior As String
    Dim ufFilialAtual As String
    'SMS nr.52902 - Inicio
    Private glfFilialMatrizAnt As Short
    'SMS nr.52902 - Fim
    Private locFactoryTriggerTCE As ITriggerTCE
    ''' <summary>
    ''' Chooses the ITriggerTCE implementation kept in locFactoryTriggerTCE from the company's UF.
    ''' "ES" gets clsTriggerESFilial and every other UF, including an empty result, gets TriggerTCE.
    ''' Any exception goes to supTrataErro, which leaves the field unset if the UF lookup failed.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()
        Dim strUF As String = ""
        Try
            strUF = RetornaSiglaUFEmpresa()

            Select Case strUF
                Case "ES"
                    locFactoryTriggerTCE = New clsTriggerESFilial
                Case Else
                    locFactoryTriggerTCE = New TriggerTCE
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region
#Region "Propriedades Públicas"
    Public WithEvents mskCdFilial As SUControls.ISUMask
    Public WithEvents cboContApr As SUControls.ISUComboBox
    Public WithEvents mskNrProcessoAprendiz As SUControls.ISUMask
    Public WithEvents cboContPCD As SUControls.ISUComboBox
    Public WithEvents mskNrProcessoDeficiente As SUControls.ISUMask
    Public WithEvents cboContEntEd As SUControls.ISUComboBox
    Public WithEvents trgGrade As SUControls.ISUGrid
    Public WithEvents cboRegPt As SUControls.ISUComboBox
    Public WithEvents chkFilialMatriz As SUControls.ISUCheckBox
    Public WithEvents ocxTab As SUControls.ISUSSTab
    Public WithEvents txtNaFilial As SUControls.ISUMask
    Public WithEvents txtCdMunicipio As SUControls.ISUMask
    Public WithEvents mskNrBancoContaCor As SUControls.ISUMask
    ''' <summary>
    ''' Dados holds one row per grid line, with ID (0 for a line not yet stored) and
    ''' ID_ENTIDADE_EXTERNA (0 when no entity is chosen), plus the entity's display columns.
    ''' </summary>
    Public WithEvents glfGrid As SULibrary.clsGridData

#End Region
#Region "Controles"
#End Region
#Region "eSocial"
    ''' <summary>
    ''' Returns a container with the IDs of the FILIAL_ENTIDADEEDUCATIVA rows stored for the given
    ''' filial, or Nothing when the load reports failure.
    ''' </summary>
    Private Function eSocial_EntidadeEducativa(ByVal parFilial As Short) As SULibrary.clsContainer
        Dim strSQL As String = ""
        Dim objEntidade As New SULibrary.clsContainer
        strSQL &= " SELECT ID "
        strSQL &= "   FROM FILIAL_ENTIDADEEDUCATIVA "
        strSQL = strSQL & "  WHERE CD_FILIAL = " & CStr(parFilial)
        If Not objEntidade.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            objEntidade = Nothing
        End If
        Return objEntidade
    End Function

    Private Sub eSocial_DeleteEntidadeEducativa(ByVal parID As Short)
        Try
            modSUSQL.supExecutaSQL("DELETE FROM FILIAL_ENTIDADEEDUCATIVA WHERE ID = " & CStr(parID), 0, glbDatabaseEmpresaODBC)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the grid in two passes and returns True only if both finish. Pass one deletes each
    ''' stored link whose ID no longer appears on a grid line that has an entity. Pass two inserts,
    ''' updates or deletes per grid line. A refused deletion or a failed INSERT/UPDATE returns
    ''' False, and the deletes already run stay in place. Example: stored IDs 5 and 7, grid lines
    ''' (ID 5, entity 12) and (ID 0, entity 9): 7 is deleted, 5 is updated to 12 and a row for
    ''' entity 9 is inserted.
    ''' </summary>
    Private Function eSocial_GravaEntidadeEducativa() As Boolean
        Dim objEntidade As New SULibrary.clsContainer
        objEntidade = eSocial_EntidadeEducativa(CShort(mskCdFilial.Text))
        eSocial_GravaEntidadeEducativa = False
        Do While Not objEntidade.EOF
            Dim blnExcluir As Boolean = True
            glfGrid.Dados.MoveFirst()
            ' The scan stops at the first grid line that has an entity and matches the stored ID,
            ' so blnExcluir stays True only when no such line exists.
            Do While Not glfGrid.Dados.EOF And blnExcluir
                If glfGrid.Dados.Fields("ID_ENTIDADE_EXTERNA").AsInteger > 0 Then
                    blnExcluir = Not (glfGrid.Dados.Fields("ID").AsInteger = objEntidade.Fields("ID").AsInteger)
                End If
                glfGrid.Dados.MoveNext()
            Loop
            If blnExcluir Then
                ' ValidaExclusaoEntidadeEducativa can veto the removal, and a veto ends the save
                ' with False before anything else is written.
                If Not ValidaExclusaoEntidadeEducativa(objEntidade.Fields("ID").AsInteger, "Excluir") Then
                    Exit Function
                End If
                eSocial_DeleteEntidadeEducativa(CShort(objEntidade.Fields("ID").AsInteger))
            End If
            objEntidade.MoveNext()
        Loop

        glfGrid.Dados.MoveFirst()
        Do While Not glfGrid.Dados.EOF
            ' ID 0 marks a line not yet stored. Only those with an entity are inserted, so the
            ' blank entry line is skipped.
            If glfGrid.Dados.Fields("ID").AsInteger = 0 Then
                If glfGrid.Dados.Fields("ID_ENTIDADE_EXTERNA").AsInteger > 0 Then
                    If Not modSUSQL.supExecutaSQL("INSERT INTO FILIAL_ENTIDADEEDUCATIVA (CD_FILIAL, ID_ENTIDADE_EXTERNA) VALUES (" & mskCdFilial.Text & "," & glfGrid.Dados.Fields("ID_ENTIDADE_EXTERNA").AsString & ")", 0, glbDatabaseEmpresaODBC) Then
                        Exit Function
                    End If
                End If
            ElseIf glfGrid.Dados.Fields("ID_ENTIDADE_EXTERNA").AsInteger > 0 Then
                If Not modSUSQL.supExecutaSQL("UPDATE FILIAL_ENTIDADEEDUCATIVA SET ID_ENTIDADE_EXTERNA = " & glfGrid.Dados.Fields("ID_ENTIDADE_EXTERNA").AsString & " WHERE ID = " & glfGrid.Dados.Fields("ID").AsString, 0, glbDatabaseEmpresaODBC) Then
                    Exit Function
                End If
            Else
                eSocial_DeleteEntidadeEducativa(CShort(glfGrid.Dados.Fields("ID").AsInteger))
            End If
            glfGrid.Dados.MoveNext()
        Loop
        eSocial_GravaEntidadeEducativa = True
    End Function

    Private Sub eSocialHabilitaCampos()
        ' ListIndex 0 is treated like no selection (-1): the apprentice process field is disabled
        ' and emptied. Only an item code whose numeric value is 1 enables it.
        If cboContApr.ListIndex <= 0 Then
            mskNrProcessoAprendiz.Enabled = False
            mskNrProcessoAprendiz.Clear()
        ElseIf Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) = 1 Then
            mskNrProcessoAprendiz.Enabled = True
        Else
            mskNrProcessoAprendiz.Enabled = False
            mskNrProcessoAprendiz.Clear()
        End If

        ' Unlike the apprentice field, a PCD combo at index 0 or -1 only disables the process
        ' field and keeps its text; other codes clear it.
        If cboContPCD.ListIndex <= 0 Then
            mskNrProcessoDeficiente.Enabled = False
        ElseIf glfclseSocialValida.RetornaCampoItemCodigo(cboContPCD.ItemData(cboContPCD.ListIndex)) = "1" Then
            mskNrProcessoDeficiente.Enabled = True
        Else
            mskNrProcessoDeficiente.Clear()
            mskNrProcessoDeficiente.Enabled = False
        End If

        If cboContEntEd.ListIndex <= 0 Then
            trgGrade.Enabled = False
        Else
            ' The entity grid is editable only when the selected item's code is "S".
            trgGrade.Enabled = (glfclseSocialValida.RetornaCampoItemCodigo(cboContEntEd.ItemData(cboContEntEd.ListIndex)) = "S")
        End If
    End Sub

    Private Sub eSocialLeitura()
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboRegPt, CStr(snpFilial("regPt").Value))
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboContApr, CStr(snpFilial("contApr").Value))
        ' The ListIndex as loaded is kept in the combo's Tag.
        cboContApr.Tag = CStr(cboContApr.ListIndex)
        If modSULIB.supAmbienteDesktop() Then
            CObj(cboContPCD).ToolTipText = cboContPCD.Text
        End If
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboContEntEd, CStr(snpFilial("contEntEd").Value))
        cboContEntEd.Tag = CStr(cboContEntEd.ListIndex)
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboContPCD, CStr(snpFilial("contPCD").Value))
        ' The process fields show the nrProcesso read from ProcessoAdmJud, while their Tag keeps
        ' the stored ID the number was looked up by.
        mskNrProcessoAprendiz.Tag = CStr(snpFilial("nrProcJudAprendiz").Value)
        mskNrProcessoAprendiz.Text = BuscaInformacaoTabela("GPG", "ProcessoAdmJud", CStr("ID = " & snpFilial("nrProcJudAprendiz").Value), "nrProcesso")
        mskNrProcessoDeficiente.Tag = CStr(snpFilial("nrProcJudPCD").Value)
        mskNrProcessoDeficiente.Text = BuscaInformacaoTabela("GPG", "ProcessoAdmJud", CStr("ID = " & snpFilial("nrProcJudPCD").Value), "nrProcesso")
        eSocialLeituraGrade()
    End Sub

    ''' <summary>
    ''' Reloads the grid with the entities linked to the filial in mskCdFilial, sorted by
    ''' inscription type and number, then appends one blank row for entry.
    ''' </summary>
    Private Sub eSocialLeituraGrade()
        Dim strSQL As String = ""
        trgGrade.Clear()
        glfGrid.Dados.DeleteAll()
        strSQL &= " SELECT FEE.ID, "
        strSQL &= "        FEE.ID_ENTIDADE_EXTERNA, "
        strSQL &= "        EE.cdEntidade, "
        strSQL &= "        EE.nmEntidade, "
        strSQL &= "        EE.tpInscricao, "
        strSQL &= "        EE.nrInscricao "
        strSQL &= "   FROM FILIAL_ENTIDADEEDUCATIVA FEE "
        strSQL &= "  INNER JOIN ENTIDADEEXTERNA EE ON EE.ID = FEE.ID_ENTIDADE_EXTERNA "
        strSQL = strSQL & "  WHERE CD_FILIAL = " & mskCdFilial.Text
        strSQL &= "  ORDER BY EE.tpInscricao, EE.nrInscricao"
        glfGrid.Dados.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)
        glfGrid.Dados.Insert()
        glfGrid.Atualiza()
    End Sub

    Private Sub eSocialLimpaCampos()
        cboRegPt.ListIndex = -1
        cboContApr.ListIndex = -1
        cboContEntEd.ListIndex = -1
        cboContPCD.ListIndex = -1
        mskNrProcessoAprendiz.Clear()
        mskNrProcessoDeficiente.Clear()
    End Sub

    ''' <summary>
    ''' Returns the control that should get focus after the first failed check, with a warning
    ''' already shown, or Nothing when every check passes.
    ''' </summary>
    Private Function eSocialValidaTela() As Object
        eSocialValidaTela = Nothing
        ' The combos are mandatory only when chkFilialMatriz is checked. Index 0 counts as
        ' missing, and the entity combo is required only when the apprentice combo is past index
        ' 1.
        If chkFilialMatriz.Value = 1 Then
            If cboRegPt.ListIndex <= 0 Then
                modSULIB.supSMsgBox("Registro Ponto é obrigatório para a Filial da Matriz.", 48)
                eSocialHabilitaCampos()
                eSocialValidaTela = cboRegPt
                Exit Function
            End If
            If cboContPCD.ListIndex <= 0 Then
                modSULIB.supSMsgBox("Contratação de Deficiente é obrigatório para a Filial da Matriz.", 48)
                eSocialHabilitaCampos()
                eSocialValidaTela = cboContPCD
                Exit Function
            End If
            If cboContApr.ListIndex <= 0 Then
                modSULIB.supSMsgBox("Contratação de Aprendiz é obrigatório para a Filial da Matriz.", 48)
                eSocialHabilitaCampos()
                eSocialValidaTela = cboContApr
                Exit Function
            End If
            If cboContEntEd.ListIndex <= 0 And cboContApr.ListIndex > 1 Then
                modSULIB.supSMsgBox("Contrata Aprendiz por Entidade Educativa é obrigatório para a Filial da Matriz.", 48)
                eSocialHabilitaCampos()
                eSocialValidaTela = cboContApr
                Exit Function
            End If
        End If

        ' This check runs for any selection, index 0 included, when the apprentice item code is 1.
        ' The process number must be filled and must exist according to VerificaProcessoExiste.
        If cboContApr.ListIndex <> -1 AndAlso Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) = 1 Then
            If mskNrProcessoAprendiz.Text = "" Then
                modSULIB.supSMsgBox("Processo Judicial obrigatório.", 48)
                eSocialHabilitaCampos()
                eSocialValidaTela = mskNrProcessoAprendiz
                Exit Function
            End If
            If Not VerificaProcessoExiste(mskNrProcessoAprendiz.Text) Then
                modSULIB.supSMsgBox("Número de Processo Judicial não cadastrado.", 48)
                eSocialValidaTela = mskNrProcessoAprendiz
                Exit Function
            End If
        End If

        If cboContPCD.ListIndex > 0 AndAlso glfclseSocialValida.RetornaCampoItemCodigo(cboContPCD.ItemData(cboContPCD.ListIndex)) = "1" Then
            If mskNrProcessoDeficiente.Text = "" Then
                modSULIB.supSMsgBox("Processo Judicial obrigatório.", 48)
                eSocialValidaTela = mskNrProcessoDeficiente
                Exit Function
            End If
            If Not VerificaProcessoExiste(mskNrProcessoDeficiente.Text) Then
                modSULIB.supSMsgBox("Número de Processo Judicial não cadastrado.", 48)
                eSocialValidaTela = mskNrProcessoDeficiente
                Exit Function
            End If
        End If

        If cboContEntEd.ListIndex > 0 AndAlso glfclseSocialValida.RetornaCampoItemCodigo(cboContEntEd.ItemData(cboContEntEd.ListIndex)) = "S" Then
            ' And binds tighter than Or, so this reads Count = 0 Or (Count = 1 And cdEntidade =
            ' 0). The grid holding only its blank row therefore counts as having no entity.
            If glfGrid.Dados.Count = 0 Or glfGrid.Dados.Count = 1 And glfGrid.Dados.Fields("cdEntidade").AsInteger = 0 Then
                modSULIB.supSMsgBox("Informe a Entidade Educativa.", 48)
                eSocialValidaTela = trgGrade
            Else
                trgGrade.Enabled = True
            End If
        End If
    End Function
#End Region
#Region "Rotinas"
    ''' <summary>
    ''' Puts focus back on the first field of the current tab (0 to 3); any other tab index does
    ''' nothing.
    ''' </summary>
    Private Sub PosicionaCampoTAB()
        Select Case ocxTab.Tab
            Case 0
                modSULIB.supVoltaCampo(txtNaFilial)
            Case 1
                modSULIB.supVoltaCampo(txtCdMunicipio)
            Case 2
                modSULIB.supVoltaCampo(mskNrBancoContaCor)
            Case 3
                modSULIB.supVoltaCampo(cboRegPt)
        End Select
    End Sub

    ''' <summary>
    ''' Returns 1 when any NrFichaRegistro above zero is used by more than one employee of the
    ''' filial, and 0 otherwise, including when the query fails or finds nothing. The groups are
    ''' sorted by count, descending, so the first row holds the highest count. Numbers 10, 10 and 11
    ''' give counts 2 and 1, and 2 &gt; 1 returns 1.
    ''' </summary>
    Private Function VerificaFichaRegistroDuplicada(ByVal PFilial As Short) As Short
        If Not modSUSQL.supCreateRecordset("Select count(NrFichaRegistro) as TotDup  from Funcionario where NrFichaRegistro >0 " & " and cdfilial = " & CStr(PFilial) & " Group By(NrFichaRegistro)" & " order  by Totdup Desc ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, snpWork) Then
            VerificaFichaRegistroDuplicada = 0
        ElseIf snpWork.EOF Then
            VerificaFichaRegistroDuplicada = 0
            snpWork.Close()
        Else
            snpWork.MoveFirst()
            If snpWork("TOTDUP").Value > 1 Then
                VerificaFichaRegistroDuplicada = 1
                snpWork.Close()
            Else
                VerificaFichaRegistroDuplicada = 0
                snpWork.Close()
            End If
        End If
    End Function

    Private Function BuscaIndicador(ByVal parIndicador As Object) As String
        ' (Not result) = 0 holds when supCreateRecordset returns True. The description is then
        ' read from the shared modSUSQL.glbSnapShot, which is closed afterwards, and "" is
        ' returned when no 'M' indicator has that code.
        If (Not modSUSQL.supCreateRecordset("SELECT dsIndicador FROM IndicadorEconomico WHERE tpIndicador = 'M' and cdIndicador = " & parIndicador, 0, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma)) = 0 Then
            If Not modSUSQL.glbSnapShot.EOF Then
                BuscaIndicador = CStr(modSUSQL.glbSnapShot("DsIndicador").Value)
            Else
                BuscaIndicador = ""
            End If
            modSUSQL.glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Asks ValidaExclusaoEntidadeEducativa with "Alterar" about each grid line and stops at the
    ''' first refusal. Only when every line is allowed does it disable and empty the grid, leaving
    ''' one blank row and setting Rows to match. Returns whether the grid was cleared.
    ''' </summary>
    Private Function LimpaGrid() As Boolean
        Dim blnLimpa As Boolean = True
        glfGrid.Dados.MoveFirst()
        Do While Not glfGrid.Dados.EOF And blnLimpa
            blnLimpa = ValidaExclusaoEntidadeEducativa(glfGrid.Dados.Fields("ID").AsInteger, "Alterar")
            glfGrid.Dados.MoveNext()
        Loop
        If blnLimpa Then
            trgGrade.Enabled = False
            trgGrade.Clear()
            glfGrid.Dados.DeleteAll()
            glfGrid.Dados.Insert()
            trgGrade.Rows = glfGrid.Dados.Count
            glfGrid.Atualiza()
        End If
        Return blnLimpa
    End Function
#End Region
End Class
