' Manages a branch registration screen: lookups, field checks and a grid of linked educational
' entities. Each lookup button calls a table-search routine that leaves the chosen code in the
' global glbItemSelect; the handler copies it into the field and then moves focus. Grid rows are
' checked against the ENTIDADEEXTERNA table, and a row cannot be deleted while employees reference
' it. The deactivation date is checked against other active branches with the same registration
' number and against active employees. Several handlers share global state (glbItemSelect,
' glbSnapShot, glbSQL, glbParametro), so each reads it right after the call that sets it.
Imports GP.Global
Imports SUControls
Imports System.Windows.Forms
Imports System.Drawing
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports GARMETIX.eSocial.Model

Partial Public Class clrFilial
    Inherits SUControlador

    '01/03/2012
    Protected Sub Form_Initialize()
        ' Prepares the trigger support and the parameter container: one record is inserted and
        ' given an integer branch code field and a real form height field.
        Try

            Call FactoryTriggerTCE_Initialize()

            Call locParametrosTCE.Insert()
            Call locParametrosTCE.AddField("cdFilial", enuContainerDataType.dtInteger)
            Call locParametrosTCE.AddField("Form_Height", enuContainerDataType.dtReal)

        Catch excErro As Exception
            ' Errors are reported through the VB Err object rather than the caught exception, like
            ' every other handler here.
            supTrataErro(Err, Nothing)
        End Try
    End Sub


#Region "Validação Código e-Social"

    ''' <summary>
    ''' Container filled in Form_Initialize; being WithEvents, its events can be handled in this
    ''' class.
    ''' </summary>
    Private WithEvents locParametrosTCE As clsContainer

#End Region


#Region "Controles"

    'Chave

    Public WithEvents txtNmFilial As ISUMask

    ''' <summary>
    ''' Mask controls declared WithEvents so their events can be bound to handlers in this class.
    ''' </summary>
    Public WithEvents mskNrInscricao As ISUMask

    Public WithEvents mskCdLogradouro As ISUMask
    Public WithEvents MskCdBairro As ISUMask

    Public WithEvents mskNrAgenciaContaCor As ISUMask

    Public WithEvents txtdsComplemento As ISUMask
    Public WithEvents mskcdIndicador As ISUMask
    Public WithEvents mskcdIndicadorSlr As ISUMask
    Public WithEvents MsknrRegistroFichaInicial As ISUMask

#End Region

#Region "Form Paint"

    Public Sub Form_Paint()

        Try

            ' locPrimeiraVez makes the first paint open tab 0; later repaints leave the user's
            ' current tab alone.
            If locPrimeiraVez Then
                TrocaTab(ocxTab, 0)
                locPrimeiraVez = False
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region


#Region "Grade"

    ''' <summary>
    ''' Returns True unless pID is positive and employees are linked to it, or the employee query
    ''' fails. A pID of 0 or less is treated as an unsaved row and passes without a query.
    ''' </summary>
    Private Function ValidaExclusaoEntidadeEducativa(pID As Integer, PMsg As String) As Boolean

        ValidaExclusaoEntidadeEducativa = True

        Dim locSQL As String = ""
        Dim rstEE As New clsContainer

        Dim locMsg As String = ""
        ' PMsg "Excluir" picks the deletion wording; any other value picks the "cannot change"
        ' wording.
        If pID > 0 Then
            If PMsg = "Excluir" Then
                locMsg = "Entidade Educativa não pode ser excluída, " + vbCr + "existe funcionário(s) vinculado(s) a ela." + vbCr + "Funcionário(s):"
            Else
                locMsg = "Existe Entidade Educativa vinculada a funcionário(s)," + vbCr + "o valor do campo não pode ser alterado." + vbCr + "Funcionário(s):"
            End If

            locSQL = ""
            locSQL += " SELECT F.cdMatricula, F.sqContrato, P.nmPessoa "
            locSQL += "   FROM FUNCIONARIO F "
            locSQL += "  INNER JOIN PESSOA P ON P.cdPessoa = F.cdPessoa"
            locSQL += "  WHERE F.ID_FILIAL_ENTIDADEEDUCATIVA = " & pID
            locSQL += "  ORDER BY F.cdMatricula, F.sqContrato"

            ' Each linked employee is added as matricula/contract - name, e.g. "120/1 - name", so
            ' the user sees who blocks the action.
            If rstEE.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False) Then
                If rstEE.Count > 0 Then
                    Do While Not rstEE.EOF
                        locMsg = locMsg & vbCr & rstEE.Fields("cdMatricula").AsString & "/" & rstEE.Fields("sqContrato").AsString & " - " & rstEE.Fields("nmPessoa").AsString
                        rstEE.MoveNext()
                    Loop
                    supSMsgBox(locMsg, vbExclamation)
                    ValidaExclusaoEntidadeEducativa = False
                End If
            Else
                ' If the check itself cannot run, the action is refused and PMsg is shown in front
                ' of the error text.
                supSMsgBox(PMsg & vbCr & "Ocorreu erro na verificação com o cadastro de funcionário.", vbExclamation)
                ValidaExclusaoEntidadeEducativa = False
            End If

        End If

    End Function

    ''' <summary>
    ''' Runs before a grid row is deleted: the data cursor is moved to the row, and only stored rows
    ''' (ID &gt; 0) are checked. Cancel is set to the inverse of the check's result.
    ''' </summary>
    Public Sub glfGrid_AntesExcluirExt(Row As Integer, ByRef Cancel As Boolean) Handles glfGrid.AntesExcluirExt

        Try

            glfGrid.Dados.Index = Row

            If glfGrid.Dados.Fields("ID").AsInteger > 0 Then
                Cancel = Not ValidaExclusaoEntidadeEducativa(glfGrid.Dados.Fields("ID").AsInteger, "Excluir")
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the grid data cursor on the row the grid shows before handling the button. Only the
    ''' cdEntidade column opens the external entity lookup.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton

        Try

            glfGrid.Dados.Index = trgGrade.RowIndex
            trgGrade.Refresh(trgGrade.RowIndex)

            If ColumnName = "cdEntidade" Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                Call ConsultaTabela("Entidade Externa Enducativa", "")

                If glbItemSelect <> "" Then
                    ' The lookup's return value fills the active cell; the two TAB keystrokes then
                    ' move focus on from it.
                    glfGrid.PreencheCelulaAtiva(supRetiraRetorno())
                    SendKeys("{TAB}", True)
                    SendKeys("{TAB}", True)
                End If

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks an entered entity code in order: it must exist, have inscription type 1 and a valid
    ''' CNPJ, and not be used in another row. The first failure cancels the edit and puts the cursor
    ''' back on Row.
    ''' </summary>
    Public Sub glfGrid_CellValidate(Row As Integer, col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        Dim rstEntidade As New clsContainer
        Dim locSQL As String = ""

        Try

            glfGrid.Dados.Index = Row

            ' Codes of zero or less skip every check.
            If ColumnName = "cdEntidade" AndAlso CDbl(Value) > 0 Then

                locSQL = ""
                locSQL += " SELECT ID, cdEntidade, nmEntidade, tpInscricao, nrInscricao "
                locSQL += "   FROM ENTIDADEEXTERNA "
                locSQL += "  WHERE cdEntidade = " & Value

                rstEntidade.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

                If rstEntidade.Count = 0 Then
                    supSMsgBox("Entidade Externa não cadastrada.", vbExclamation)
                    Cancel = True
                    glfGrid.Dados.Index = Row
                    Exit Sub
                End If

                ' The message names CNPJ for inscription type 1, so any other type is refused.
                If rstEntidade.Fields("tpInscricao").AsInteger <> 1 Then
                    supSMsgBox("Entidade Externa deve tipo de inscrição igual CNPJ", vbExclamation)
                    Cancel = True
                    glfGrid.Dados.Index = Row
                    Exit Sub
                End If

                If Not supValidaCGCString(rstEntidade.Fields("nrInscricao").AsString) Then
                    supSMsgBox("CNPJ da Entidade Externa inválido", vbExclamation)
                    Cancel = True
                    glfGrid.Dados.Index = Row
                    Exit Sub
                End If

                ' This scan moves the shared cursor over every row, which is why Row is restored
                ' before the fields are written. Example: rows 0 and 1, row 0 already holds 15,
                ' and 15 is typed in row 1, so row 0 matches and the edit is cancelled.
                glfGrid.Dados.MoveFirst()
                Do While Not glfGrid.Dados.EOF
                    If glfGrid.Dados.Fields("cdEntidade").AsInteger = CDbl(Value) And Not (glfGrid.Dados.Index = Row) Then
                        supSMsgBox("Entidade Educativa já informada.", vbExclamation)
                        Cancel = True
                        glfGrid.Dados.Index = Row
                        Exit Sub
                    End If
                    glfGrid.Dados.MoveNext()
                Loop

                glfGrid.Dados.Index = Row
                ' Copies the looked-up data into the edited row, including the entity's ID, which
                ' links the row to ENTIDADEEXTERNA.
                glfGrid.Dados.Fields("cdEntidade").AsInteger = CInt(Value)
                glfGrid.Dados.Fields("nmEntidade").AsString = rstEntidade.Fields("nmEntidade").AsString
                glfGrid.Dados.Fields("tpInscricao").AsInteger = rstEntidade.Fields("tpInscricao").AsInteger
                glfGrid.Dados.Fields("nrInscricao").AsCurrency = rstEntidade.Fields("nrInscricao").AsCurrency
                glfGrid.Dados.Fields("ID_ENTIDADE_EXTERNA").AsInteger = rstEntidade.Fields("ID").AsInteger

                glfGrid.AtualizaLinha(Row)

            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Campos"

    ''' <summary>
    ''' Branch lookup: if the user cancels, focus returns to the code field and the pointer is
    ''' restored before leaving. Otherwise the record is loaded with MostraDados(True), focus goes
    ''' to the name field and the buttons are updated.
    ''' </summary>
    Public Sub mskCdFilial_ButtonClick()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("Filial", "")

            If glbItemSelect <> "" Then
                mskCdFilial.Text = glbItemSelect
            Else
                Call supVoltaCampo(mskCdFilial)

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            If mskCdFilial.Text = "" Then
                supVoltaCampo(mskCdFilial)
            Else
                Call MostraDados(True)

                Call supVoltaCampo(txtNmFilial)

                Call HabilitaBotoes()
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#Region "MskCdBairro"

    ''' <summary>
    ''' The neighbourhood lookup is filtered by the street's country and state fields plus the
    ''' municipality, so it does nothing until the municipality field is filled.
    ''' </summary>
    Public Sub MskCdBairro_ButtonClick()

        Try

            DoEvents6()
            If Not supCampoPreenchido(txtCdMunicipio) Then
                Exit Sub
            End If

            ConsultaBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text))

            Call supVoltaCampo(MskCdBairro)

            ' Focus is set back first; the TAB sent after filling the code then moves on from the
            ' field as if the user had typed it.
            If glbItemSelect <> "" Then
                MskCdBairro.Text = glbItemSelect

                SendKeys("{TAB}", False)
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' On a bank choice, the description is read with LeituraBanco and focus moves on to the agency
    ''' field; otherwise focus stays on the bank field.
    ''' </summary>
    Public Sub mskNrBancoContaCor_ButtonClick()

        Try

            Call ConsultaTabela("Banco", "")

            If glbItemSelect <> "" Then
                mskNrBancoContaCor.Text = glbItemSelect

                mskNrBancoContaCor.Description = LeituraBanco(mskNrBancoContaCor.Text)

                Call supVoltaCampo(mskNrAgenciaContaCor)
            Else
                Call supVoltaCampo(mskNrBancoContaCor)
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''24/12/2007
    Public Sub mskNrBancoContaCor_Enter()

        Try

            ' Entering the bank field brings tab 2 to the front.
            TrocaTab(ocxTab, 2)

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''08/01/2008
    Public Sub mskdtDesativacao_Leave()

        ' Checks the deactivation date on leaving the field. An empty or invalid date with a
        ' branch code means reactivation, which is refused if another active branch has the same
        ' registration number. A valid date means deactivation, which is refused while the branch
        ' has active employees.
        Try

            If Not supValidaCampo(mskdtDesativacao) Then
                Exit Sub
            End If

            If Not IsDate6(mskdtDesativacao.Text) And mskCdFilial.Text <> "" Then
                ' Another branch counts as active when its DT_DESATIVACAO is null; the branch
                ' itself is left out by its code. If the query cannot be opened, the handler just
                ' returns.
                If Not supCreateRecordset(" SELECT 1 FROM FILIAL " & _
                                          " WHERE DT_DESATIVACAO IS NULL " & _
                                          "   AND NRINSCRICAO = " & Val(mskNrInscricao.Text) & _
                                          "   AND CDFILIAL <> " & Val(mskCdFilial.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Sub

                If Not glbSnapShot.EOF Then
                    supSMsgBox("Existe Filial Ativa com esta inscrição, não é possível ativá-la.", vbExclamation)
                    supVoltaCampo(mskdtDesativacao)

                    glbSnapShot.Close()

                    Exit Sub
                Else
                    glbSnapShot.Close()
                End If
            End If

            If mskdtDesativacao.Text = "" Then Exit Sub

            ' Format6 turns the date into a yyyymm number, e.g. 15/03/1800 gives 180003, which is
            ' compared with 175302.
            If Format6(mskdtDesativacao.Text, "yyyymm", 0, 0) < 175302 Then
                supSMsgBox("Data da Desativação não pode ser menor que 01/01/1753 (" & mskdtDesativacao.Text & ").", vbExclamation)
                supVoltaCampo(mskdtDesativacao)
                Exit Sub
            ElseIf Mid(mskdtDesativacao.Text, 7) < 1753 Then
                supSMsgBox("Data da Desativação não pode ser menor que 01/01/1753 (" & mskdtDesativacao.Text & ").", vbExclamation)
                supVoltaCampo(mskdtDesativacao)
                Exit Sub
            End If

            If mskdtDesativacao.Text <> "" Then
                If Not IsDate6(mskdtDesativacao.Text) Then
                    supSMsgBox("Data inválida.", vbExclamation)
                    supVoltaCampo(mskdtDesativacao)
                    Exit Sub
                End If

                If mskdtDesativacao.Text <> "" And mskCdFilial.Text <> "" Then
                    ' An employee counts as active when dtRescisao is null.
                    If Not supCreateRecordset("SELECT cdMatricula FROM Funcionario, Filial" & _
                                              " Where Filial.cdFilial = FUNCIONARIO.cdFilial" & _
                                              " and dtRescisao is null" & _
                                              " and Funcionario.cdFilial = " & Val(mskCdFilial.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        supSMsgBox("Existem funcionários ativos com esta Filial, não é possível desativá-la.", vbExclamation)
                        supVoltaCampo(mskdtDesativacao)
                        glbSnapShot.Close()
                    Else
                        glbSnapShot.Close()
                    End If
                End If
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Both indicator lookups search the same monthly economic indicator table, and each fills its
    ''' own field.
    ''' </summary>
    Public Sub mskcdIndicador_ButtonClick()

        Try

            ConsultaTabela("Indicador Economico Mensal", "")

            Call supVoltaCampo(mskcdIndicador)

            If glbItemSelect <> "" Then
                mskcdIndicador.Text = glbItemSelect

                SendKeys("{TAB}", False)
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdIndicadorSlr_ButtonClick()

        Try

            ConsultaTabela("Indicador Economico Mensal", "")

            Call supVoltaCampo(mskcdIndicadorSlr)

            If glbItemSelect <> "" Then
                mskcdIndicadorSlr.Text = glbItemSelect

                SendKeys("{TAB}", False)
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#Region "MskCdLogradouro"

    ''' <summary>
    ''' Street lookup: the chosen code is also kept in locLogradouroAnt, and its name is then looked
    ''' up. ConsultaPosicao sets LocNrSegmento; when that is 0, focus stays on the street field,
    ''' otherwise it goes to the complement field.
    ''' </summary>
    Public Sub mskCdLogradouro_ButtonClick()

        Try

            DoEvents6()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaLogradouro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text))

            If glbItemSelect <> "" Then
                mskCdLogradouro.Text = glbItemSelect
                locLogradouroAnt = mskCdLogradouro.Text
            Else
                Call supVoltaCampo(mskCdLogradouro)

                Exit Sub

            End If

            locNmLogradouro = ProcuraLogradouro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text), mskCdLogradouro.Text)

            Call ConsultaPosicao()

            If LocNrSegmento = 0 Then

                Call supVoltaCampo(mskCdLogradouro)

            Else

                Call supVoltaCampo(txtdsComplemento)

            End If

            ' The Finally block still restores the mouse pointer after this Exit Sub and after the
            ' one on cancel.
            Exit Sub

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

#End Region

#End Region

#Region "Validação Código e-Social"

    ''' <summary>
    ''' glbParametro is set to the ID of item 2 of the eSocial field "tpProc", so the lookup lists
    ''' only that process type; glbParametro1 is cleared so no leftover filter applies. The Tag
    ''' keeps the return value and the Text shows the chosen number.
    ''' </summary>
    Public Sub mskNrProcessoAprendiz_ButtonClick()

        Try

            glbParametro = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("tpProc"), 2)
            glbParametro1 = ""

            Call ConsultaTabela_eSocial("ProcessoAdmJud ID", "")

            If glbItemSelect <> "" Then
                mskNrProcessoAprendiz.Tag = supRetiraRetorno()
                mskNrProcessoAprendiz.Text = glbItemSelect
            End If

            Call supVoltaCampo(mskNrProcessoAprendiz)

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' An empty field only brings tab 3 to the front; a filled one must match a stored process of
    ''' the filtered type.
    ''' </summary>
    Public Sub mskNrProcessoAprendiz_Leave()

        Try

            If Not supValidaCampo(mskNrProcessoAprendiz) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskNrProcessoAprendiz) Then
                Call TrocaTab(ocxTab, 3)
                Exit Sub
            End If

            If Trim(mskNrProcessoAprendiz.Text) <> "" Then

                If Not VerificaProcessoExiste(mskNrProcessoAprendiz.Text) Then
                    supSMsgBox("Número de Processo Judicial não encontrado.", vbExclamation)
                    supVoltaCampo(mskNrProcessoAprendiz)
                End If

            End If

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskNrProcessoDeficiente_ButtonClick()

        Try

            glbParametro = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("tpProc"), 2)
            glbParametro1 = ""

            Call ConsultaTabela_eSocial("ProcessoAdmJud ID", "")

            If glbItemSelect <> "" Then
                mskNrProcessoDeficiente.Tag = supRetiraRetorno()
                mskNrProcessoDeficiente.Text = glbItemSelect
            End If

            Call supVoltaCampo(mskNrProcessoDeficiente)

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskNrProcessoDeficiente_Leave()

        Try

            If Not supValidaCampo(mskNrProcessoDeficiente) Then Exit Sub

            If Not supCampoPreenchido(mskNrProcessoDeficiente) Then
                Call TrocaTab(ocxTab, 3)
                Exit Sub
            End If

            ' Unlike the apprentice field, a failed lookup here also brings tab 3 forward before
            ' focus returns.
            If Not VerificaProcessoExiste(mskNrProcessoDeficiente.Text) Then
                supSMsgBox("Número de Processo Judicial não encontrado.", vbExclamation)
                Call TrocaTab(ocxTab, 3)
                supVoltaCampo(mskNrProcessoDeficiente)
            End If

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns whether a process with this number exists for the company's
    ''' glbTpInscricao/glbNrInscricao, using the same tpProc item 2 filter as the lookup buttons, so
    ''' only processes the lookup could list pass. Apostrophes are doubled to keep the string
    ''' literal valid, e.g. 12'3 becomes '12''3'. The query text is left in the global glbSQL.
    ''' </summary>
    Private Function VerificaProcessoExiste(ByVal pNrProcesso As String) As Boolean

        glbSQL = "SELECT nrProcesso FROM ProcessoAdmJud PAJ "
        glbSQL &= "  LEFT JOIN eSocial_CampoItem SCI on SCI.ID = PAJ.tpProcesso"
        glbSQL &= " WHERE tpInscricao = " & glbTpInscricao
        glbSQL &= "   AND nrInscricao = " & glbNrInscricao
        glbSQL &= "   AND PAJ.tpProcesso = " & glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("tpProc"), 2)
        glbSQL &= "   AND PAJ.nrProcesso = '" & Replace(pNrProcesso, "'", "''") & "'"

        VerificaProcessoExiste = supExisteSQL(glbSQL, 0, glbDataBaseEmpresa)

    End Function
#End Region

#Region "MsknrRegistroFichaInicial_Enter"

    Public Sub MsknrRegistroFichaInicial_Enter()

        Try

            ' Entering the first registration form number brings tab 0 to the front.
            TrocaTab(ocxTab, 0)

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "MsknrRegistroFichaInicial_Leave"

    Public Sub MsknrRegistroFichaInicial_Leave()

        Try

            ' Checked only when LocFormaPreenchimento is 0. A non-zero number must be able to hold
            ' the branch's employees according to ValidaNroFichaInicial("G", ...); an empty or
            ' zero entry becomes "0", e.g. "" gives Val 0 and the text is set to "0".
            If LocFormaPreenchimento = 0 Then

                If Val(MsknrRegistroFichaInicial.Text) <> 0 Then
                    If Not ValidaNroFichaInicial("G", mskCdFilial.Text, 0, CDbl(MsknrRegistroFichaInicial.Text), 0) Then
                        supSMsgBox("Número inicial para Ficha de Registro insuficiente para alocar os funcionários.", vbInformation)
                        ' Focus is sent back only when the control is enabled and visible, since
                        ' focus cannot be given to it otherwise.
                        If MsknrRegistroFichaInicial.Enabled And MsknrRegistroFichaInicial.Visible Then
                            supVoltaCampo(MsknrRegistroFichaInicial)
                        End If
                        Exit Sub
                    End If
                Else
                    MsknrRegistroFichaInicial.Text = "0"
                End If

            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

End Class
