' Drives the lookup buttons and the enter, leave and click events of the external entity form.
' Each lookup handler sets the shared globals (title, table, columns, return column and SQL) and
' then calls supConsultaTabela or a ConsultaTabela variant, which is given no query of its own,
' and reads the chosen value back from glbItemSelect. The contract number handlers load the dates
' and services of a contract for the entity in mskCdEntidade. On leaving the field, a number
' already used by another entity prompts an offer of the next number above the highest stored one.
' Tab clicks move focus into a field of the tab now shown, and all errors go through supTrataErro.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls.SUFormatacoes
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports System.Runtime.CompilerServices

Partial Public Class clrEntidadeExterna
    Inherits SULibrary.SUControlador






















    ''' <summary>
    ''' Opens the contract lookup for the current entity, copies the chosen number into the field,
    ''' then rereads that contract to fill its dates and services.
    ''' </summary>
    Public Sub mskNrContrato_ButtonClick()
        Dim rs As DAORecordset
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Contrato"
            glbNomeTabela = "EntidadeExternaContrato"
            glbCampo = "@[nrContrato] [dsServicos]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "nrContrato"
            glbSQL = "SELECT nrContrato, dsServicos FROM EntidadeExternaContrato"
            ' Val turns the entity text into a number, so "12" filters on cdEntidade = 12 and an
            ' empty field filters on cdEntidade = 0.
            glbSQL = glbSQL & " WHERE cdEntidade = " & Val(mskCdEntidade.Text)
            glbSQL = glbSQL & " ORDER BY nrContrato"
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                msknrContrato.Text = CStr(glbItemSelect)
                ' The selection is cleared once it has been copied, so a later check of
                ' glbItemSelect does not see this pick again.
                glbItemSelect = VB6VariantMethods.Null6
                supVoltaCampo(msknrContrato)
                ' Sends a Tab keystroke to move focus on from the contract field after a pick.
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(msknrContrato)
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

            ' A blank or non-numeric contract gives Val = 0, which skips the reload and leaves the
            ' detail fields as they were.
            If Val(msknrContrato.Text) <> 0 Then
                If Not supCreateRecordset("SELECT * FROM EntidadeExternaContrato" & _
                                            " WHERE cdEntidade = " & Val(mskCdEntidade.Text) & _
                                              " AND nrContrato = " & Val(msknrContrato.Text), 0, _
                         glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then
                    Exit Sub
                End If

                If Not rs.EOF Then
                    ' Database nulls become empty text, so a contract with no end date shows a
                    ' blank mask instead of raising an error.
                    msknrContrato.Text = If(IsNull(rs("nrContrato").Value), "", rs("nrContrato").Value)
                    mskDtIniContrato.Text = If(IsNull(rs("dtIniContrato").Value), "", rs("dtIniContrato").Value)
                    mskDtFimContrato.Text = If(IsNull(rs("dtFimContrato").Value), "", rs("dtFimContrato").Value)
                    mskdsServicos.Text = If(IsNull(rs("dsServicos").Value), "", rs("dsServicos").Value)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' The Finally block also runs on the Exit Sub inside Try, so the recordset is closed
            ' on every path where one was created.
            If Not rs Is Nothing Then
                rs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Entering the contract field switches the tab control to index 2, the tab whose click handler
    ''' focuses msknrContrato.
    ''' </summary>
    Public Sub msknrContrato_Enter()
        Try
            Call TrocaTab(Me.SSTabEntidade, 2)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' On leaving a non-empty contract field, this loads the contract if it belongs to the current
    ''' entity. It warns when the number belongs to another entity. Otherwise it keeps the number as
    ''' a new contract.
    ''' </summary>
    Public Sub mskNrContrato_Leave()
        Dim rs As DAORecordset

        If msknrContrato.Text <> "" Then

            ' The details are cleared before the lookup so a new number never shows the dates and
            ' services of the contract typed before it.
            mskDtIniContrato.Text = ""
            mskDtFimContrato.Text = ""
            mskdsServicos.Text = ""

            Try

                ' Both keys go through Val, so "0015" is searched as 15.
                Dim nrContrato As Double = Val(msknrContrato.Text)
                Dim cdEntidadeExterna As Double = Val(mskCdEntidade.Text)

                If Not supCreateRecordset($"SELECT * FROM EntidadeExternaContrato WHERE nrContrato = {nrContrato} AND cdEntidade = {cdEntidadeExterna}", 0, _
                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then
                    Exit Sub
                End If

                'Contrato já apresentado para esta entidade
                If Not rs.EOF Then
                    'Carrega dados do contrato
                    msknrContrato.Text = If(IsNull(rs("nrContrato").Value), "", rs("nrContrato").Value)
                    mskDtIniContrato.Text = If(IsNull(rs("dtIniContrato").Value), "", rs("dtIniContrato").Value)
                    mskDtFimContrato.Text = If(IsNull(rs("dtFimContrato").Value), "", rs("dtFimContrato").Value)
                    mskdsServicos.Text = If(IsNull(rs("dsServicos").Value), "", rs("dsServicos").Value)
                    ' The contract exists for this entity, so the other-entity check is skipped.
                    Exit Sub
                End If

                'Verifica se o Contrato já existe em outra Entidade
                If Not supCreateRecordset($"SELECT nrContrato FROM EntidadeExternaContrato WHERE nrContrato = {nrContrato}", 0, _
                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then

                    Exit Sub
                End If


                ' This point is reached only when the number has no row for this entity, so any
                ' row here belongs to another entity. When no row exists, the number is kept and
                ' the cleared fields are left for a new contract.
                If rs.EOF = False Then
                    Dim nrContratoNovo As String = ProximoNumeroContrato()
                    ' Yes replaces the number with the suggestion without searching it again. Any
                    ' other answer clears the field and returns focus to it.
                    Select Case supFMsgBox($"Número de Contrato {nrContrato} já está associado à outra Entidade.{vbCrLf}{vbCrLf}Número sugerido: {nrContratoNovo}. Deseja usá-lo?", vbQuestion + vbYesNo, 0)
                        Case vbYes
                            msknrContrato.Text = nrContratoNovo
                        Case Else
                            msknrContrato.Text = ""
                            supVoltaCampo(msknrContrato)
                    End Select
                    Exit Sub
                End If


            Catch ex As Exception
                supTrataErro(Err, Nothing)
            Finally
                If Not rs Is Nothing Then
                    rs.Close()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Suggests a contract number one above the highest nrContrato across all entities. For
    ''' example, if the highest stored number is 41, it returns "42". When the recordset cannot be
    ''' created, it returns -1 converted to the string "-1".
    ''' </summary>
    Private Function ProximoNumeroContrato() As String
        Dim rs As DAORecordset

        'Calcula próximo Número de Contrato
        If Not supCreateRecordset("SELECT TOP 1 nrContrato FROM EntidadeExternaContrato ORDER BY nrContrato DESC", 0, _
                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rs) Then
            Return -1
        End If
        Return (rs("nrContrato").Value + 1).ToString

    End Function

    ''' <summary>
    ''' Opens the eSocial process lookup, filtered through glbParametro by the same tpProc item ID
    ''' that VerificaExisteProcesso uses. A pick stores the value from supRetiraRetorno in the Tag
    ''' and the selected item in the Text.
    ''' </summary>
    Public Sub mskNrProcessoAprendiz_ButtonClick()
        Try
            glbParametro = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("tpProc"), 2)
            glbParametro1 = ""
            ConsultaTabela_eSocial("ProcessoAdmJud ID", "")
            If glbItemSelect <> "" Then
                Me.mskNrProcessoAprendiz.Tag = supRetiraRetorno()
                Me.mskNrProcessoAprendiz.Text = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)
            End If
            ' Focus returns to the field whether or not an item was chosen.
            supVoltaCampo(mskNrProcessoAprendiz)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether a process with this number exists for the company inscription in
    ''' glbTpInscricao and glbNrInscricao, with the same process type as the lookup. Single quotes
    ''' in the number are doubled, so O'1 is searched as 'O''1'.
    ''' </summary>
    Private Function VerificaExisteProcesso(PnrProcesso As String) As Boolean
        VerificaExisteProcesso = supExisteSQL("SELECT nrProcesso FROM ProcessoAdmJud PAJ left join eSocial_CampoItem SCI on (SCI.ID = PAJ.tpProcesso)" & _
                                              " WHERE tpInscricao = " & glbTpInscricao &
                                              " AND nrInscricao = " & glbNrInscricao &
                                              " AND PAJ.tpProcesso = " & glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("tpProc"), 2) &
                                              " AND PAJ.nrProcesso = '" & Replace(PnrProcesso, "'", "''") & "'", 0, _
                                             glbDataBaseEmpresa)
    End Function

    ''' <summary>
    ''' A non-blank process number that VerificaExisteProcesso cannot find triggers a warning and
    ''' returns focus to the field. A blank field is accepted without a check.
    ''' </summary>
    Public Sub mskNrProcessoAprendiz_Leave()

        Try
            If Trim(Me.mskNrProcessoAprendiz.Text) <> "" Then
                If Not VerificaExisteProcesso(Me.mskNrProcessoAprendiz.Text) Then
                    supSMsgBox("Número de Processo Judicial não encontrado.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskNrProcessoAprendiz)
                End If
            End If

            Select Case True
                Case Me.Form.ActiveControl6 Is Me.cboContApr
            End Select
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Disables the form objects through DesativaObjetos(0) and leaves Limpa as the only one of
    ''' these four toolbar buttons enabled.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Try
            Call DesativaObjetos(0)

            sbbButtonBar.Buttons("Imprime").Enabled = False
            sbbButtonBar.Buttons("Limpa").Enabled = True
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus into the first relevant field of the selected tab, and does nothing while the
    ''' tab control is disabled.
    ''' </summary>
    Public Sub SSTabEntidade_Click(ByRef PreviousTab As Short)

        Try
            If Not Me.SSTabEntidade.Enabled Then
                Exit Sub
            End If

            If Me.SSTabEntidade.Tab = 0 Then
                If Me.txtNaEntidade.Visible Then
                    supVoltaCampo(txtNaEntidade)
                End If
            ElseIf Me.SSTabEntidade.Tab = 1 Then
                ' On tab 1, focus stays on mskDigContaCorrente when that control is active,
                ' instead of jumping to txtCdMunicipio.
                If Me.Form.ActiveControl6 IsNot Me.mskDigContaCorrente Then
                    supVoltaCampo(txtCdMunicipio)
                End If
            ElseIf Me.SSTabEntidade.Tab = 2 Then
                supVoltaCampo(msknrContrato)
            ElseIf Me.SSTabEntidade.Tab = 3 And Me.cboRegPt.Enabled Then
                supVoltaCampo(cboRegPt)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clears glbnmFuncionario and writes 0 then 1 to chkinPessoa, so the box ends checked and
    ''' passes through a value change even if it was already checked.
    ''' </summary>
    Public Sub txtnmEntidade_Click()
        Try
            glbnmFuncionario = ""
            Me.chkinPessoa.Value = 0
            Me.chkinPessoa.Value = 1
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The first field's lookup depends on the inscription type. List indexes 0 and 2 search Verba,
    ''' and any other index searches GrupoCboCargo.
    ''' </summary>
    Public Sub txtnrCampo1_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            If Me.cboTpInscricao.ListIndex = 0 Or Me.cboTpInscricao.ListIndex = 2 Then
                glbTituloConsulta = "Verba de Desconto Folha"
                glbNomeTabela = "Verba"
                glbCampo = "[cdVerba] @[dsVerba]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT cdVerba,dsVerba FROM Verba ORDER BY dsVerba"
            Else
                glbTituloConsulta = "Grupo CBO Cargo"
                glbNomeTabela = "GrupoCboCargo"
                glbCampo = "[CdGrupoCboCargo] [DsGrupoCboCargo]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "CdGrupoCboCargo"
                glbSQL = "SELECT CdGrupoCboCargo,DsGrupoCboCargo from GrupoCboCargo ORDER BY DsGrupoCboCargo"
                ' The CBO pick in txtnrCampo2 is filtered by this group, so it is cleared before a
                ' new group is chosen.
                Me.txtnrCampo2.Text = ""
                Me.txtnrCampo2.Description = ""
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                Me.txtnrCampo1.Text = glbItemSelect
                supVoltaCampo(txtnrCampo1)
            Else
                supVoltaCampo(txtnrCampo1)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        Exit Sub

    End Sub

    ''' <summary>
    ''' For list index 1, this lists the CBO cargos of the group typed in txtnrCampo1. For any other
    ''' index, it lists employees ceded to the current entity.
    ''' </summary>
    Public Sub txtnrCampo2_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            If Me.cboTpInscricao.ListIndex <> 1 Then
                glbTituloConsulta = "Funcionários da Entidade"
                glbNomeTabela = "Funcionario"
                glbCampo = "[cdMatricula] [sqContrato] [nmFuncionario]"
                glbNomeColunas = "[Matrícula] [Contrato] [Nome]"
                glbRetorno = "cdMatricula"
                glbSQL = "SELECT Funcionario.cdMatricula,Funcionario.sqContrato,nmFuncionario FROM Funcionario,Pessoa,HistoricoCedencia"
                glbSQL = glbSQL & " WHERE HistoricoCedencia.cdEntidade =" & Val(mskCdEntidade.Text)
                ' An employee qualifies when a cession period covers either glbDtRef or the day
                ' before one month later. For example, 01/15 gives 02/14 and 03/01 gives 03/31.
                ' Dates are written as mm/dd/yyyy inside # delimiters.
                glbSQL = glbSQL & " AND  ((#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim)"
                glbSQL = glbSQL & " OR    (#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim))"
                glbSQL = glbSQL & " AND inCedido = 0"
                glbSQL = glbSQL & " AND Funcionario.cdMatricula = HistoricoCedencia.cdMatricula"
                glbSQL = glbSQL & " AND Funcionario.sqContrato = HistoricoCedencia.sqContrato"
                glbSQL = glbSQL & " AND (dtRescisao is null "
                ' The employee must be admitted on or before that same later date and either have
                ' no rescission or be rescinded after it.
                glbSQL = glbSQL & " OR dtRescisao >#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & " AND dtAdmissao <=#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND Pessoa.cdPessoa = Funcionario.cdPessoa"
            Else
                glbTituloConsulta = "CBO Cargo"
                glbNomeTabela = "CboCargo"
                glbCampo = "[CdCboCargo] [DsCboCargo]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "CdCboCargo"
                glbSQL = "SELECT * FROM CBOCargo WHERE CdGrupoCboCargo = " & Val(Me.txtnrCampo1.Text)
            End If

            supConsultaTabela("", Nothing)

            ' Only the CBO branch copies the selection into txtnrCampo2. The employee list is
            ' shown but nothing is written back.
            If Me.cboTpInscricao.ListIndex <> 1 Then
                Exit Sub
            Else
                If glbItemSelect <> "" Then
                    Me.txtnrCampo2.Text = glbItemSelect
                    supVoltaCampo(txtnrCampo2)
                Else
                    supVoltaCampo(txtnrCampo2)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        Exit Sub

    End Sub

    Public Sub mskcdCategoria_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            If Me.cboTpInscricao.ListIndex = 0 Or Me.cboTpInscricao.ListIndex = 2 Then 'CNPJ ou CGC

                ' PagamentoGps codes show their full description.
                ConsultaTabela("PagamentoGps", "")
                If glbItemSelect <> "" Then

                    Me.mskcdCategoria.Text = glbItemSelect
                    Me.mskcdCategoria.Description = BuscaDescricao("PagamentoGps", Me.mskcdCategoria.Text, "cdPagamentoGps", "dsPagamentoGps", "")

                    supVoltaCampo(mskcdCategoria)
                Else
                    supVoltaCampo(mskcdCategoria)
                End If
            Else
                ConsultaTabela("CategoriaTrabalhador", "")
                If glbItemSelect <> "" Then
                    Me.mskcdCategoria.Text = glbItemSelect
                    ' Mid keeps only the first 60 characters of the category description.
                    Me.mskcdCategoria.Description = Mid(BuscaDescricao("CategoriaTrabalhador", Me.mskcdCategoria.Text, "cdCategoria", "dsCategoria", ""), 1, 60)

                    supVoltaCampo(mskcdCategoria)
                Else
                    supVoltaCampo(mskcdCategoria)
                End If
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the eSocial worker category lookup with an hourglass cursor and fills the code and
    ''' description from the pick. With no pick, it restores the cursor and returns focus to the
    ''' field.
    ''' </summary>
    Public Sub mskcdCategoriaTrabalhadorESocial_ButtonClick()

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        Call glfClsSocialValida.ConsultaCategoriaTrabalhador()
        If glbItemSelect <> "" Then
            Me.mskcdCategoriaTrabalhadorESocial.Text = glbItemSelect
            Me.mskcdCategoriaTrabalhadorESocial.Description = glfClsSocialValida.BuscaCategoriaTrabalhador(Me.mskcdCategoriaTrabalhadorESocial.Text)
        Else
            supVoltaCampo(mskcdCategoriaTrabalhadorESocial)
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' After a pick, focus returns to the field only if the code is still empty.
        If Me.mskcdCategoriaTrabalhadorESocial.Text = "" Then
            supVoltaCampo(mskcdCategoriaTrabalhadorESocial)
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub


    ''' <summary>
    ''' Entity lookup. After a non-empty pick, it loads the entity with MostraDados(True), moves
    ''' focus to the name field and updates the buttons through HabilitaBotoes. Without a pick, it
    ''' returns focus to the code field and restores the cursor.
    ''' </summary>
    Public Sub mskCdEntidade_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ConsultaTabela("Entidade Externa", "")
            If glbItemSelect <> "" Then
                Me.mskCdEntidade.Text = glbItemSelect
            Else
                supVoltaCampo(mskCdEntidade)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Me.mskCdEntidade.Text = "" Then
                supVoltaCampo(mskCdEntidade)
            Else
                Call MostraDados(True)
                supVoltaCampo(Me.txtnmEntidade)
                Call HabilitaBotoes()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
