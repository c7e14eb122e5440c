' Loads the financial transfers that the DAO returns for the fixed date 01/01/2017 into an
' editable grid, where the user can reassign each transfer's granting and receiving organ and
' unit. The four editable columns send their lookup buttons and cell validation back to this form,
' whose public subClickConsulta and subValidateCell members follow each column's name. Organ
' validation keeps the last accepted organ codes in two form-level fields and clears the related
' unit when the organ changes. On save, every row must have both organs set. Each row then copies
' its organ codes into the UG columns and is written through the DAO, and an update record is
' registered before the form closes.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Partial Class frmAjusteCadTransfFinanc

    ''' <summary>
    ''' Grid wrapper bound to trgTransferencias. The validators and lookups read and write the
    ''' current row of its Dados dataset.
    ''' </summary>
    Private glfGrid As clsGridData
    Private glfTransferenciaFinancDAO As clsTransferenciaFinanceiraDAO
    ''' <summary>
    ''' Last granting organ accepted by subValidateCellcdOrgaoOrigem, starting at 0. It is shared by
    ''' all rows, not kept per row.
    ''' </summary>
    Private glfcdOrgaoConcessorAnterior As Short
    Private glfcdOrgaoRecebedorAnterior As Short

    ''' <summary>
    ''' The grid and the DAO must both exist before subCarregaGrid runs, because that method
    ''' configures the grid and fills it from the DAO.
    ''' </summary>
    Private Sub Form_Load()

        Call subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        glfGrid = fugLiberaCriaGridData(glfGrid)
        glfTransferenciaFinancDAO = New clsTransferenciaFinanceiraDAO
        Call subCarregaGrid()
      
    End Sub

    ''' <summary>
    ''' Columns must be added and configured before MontaGrid, and data is loaded only after the
    ''' grid is built.
    ''' </summary>
    Private Sub subCarregaGrid()

        glfGrid.Grid = trgTransferencias
        glfGrid.ExcluirLinhaVaziaAoSair = True

        ' The id, change date and transferred value columns are hidden further down but stay in
        ' the dataset, so they go with each row to AtualizaTransferencia.
        glfGrid.AdicionaColuna("idTransferenciaFinanceira", enuGridColumnType.gdCTypeString, "idTransferenciaFinanceira")
        glfGrid.AdicionaColuna("cdTransferenciaFinanceira", enuGridColumnType.gdCTypeString, "Código")
        glfGrid.AdicionaColuna("dsFinalidade", enuGridColumnType.gdCTypeText, "Descrição")
        glfGrid.AdicionaColuna("dtalteracao", enuGridColumnType.gdCTypeDate, "dtalteracao")
        glfGrid.AdicionaColuna("vlTransferido", enuGridColumnType.gdCTypeFloat, "vlTransferido")

        glfGrid.AdicionaColuna("cdOrgaoUGOrigem", enuGridColumnType.gdCTypeString, "UG Origem")
        glfGrid.AdicionaColuna("cdOrgaoUGDestino", enuGridColumnType.gdCTypeString, "UG Destino")


        glfGrid.AdicionaColuna("cdOrgaoOrigem", enuGridColumnType.gdCTypeString, "Órgão Concessor")
        glfGrid.AdicionaColuna("cdUnidadeConcessora", enuGridColumnType.gdCTypeString, "Unidade Concessora")
        glfGrid.AdicionaColuna("cdOrgaoDestino", enuGridColumnType.gdCTypeString, "Órgão Recebedor")
        glfGrid.AdicionaColuna("cdUnidadeRecebedora", enuGridColumnType.gdCTypeString, "Unidade Recebedora")

        glfGrid.ColunaPorNome("idTransferenciaFinanceira").Visivel = False
        glfGrid.ColunaPorNome("dtalteracao").Visivel = False
        glfGrid.ColunaPorNome("vlTransferido").Visivel = False
        glfGrid.ColunaPorNome("cdTransferenciaFinanceira").Tamanho = 7
        glfGrid.ColunaPorNome("dsFinalidade").Tamanho = 67
        glfGrid.ColunaPorNome("cdOrgaoUGOrigem").Tamanho = 10
        glfGrid.ColunaPorNome("cdOrgaoUGDestino").Tamanho = 10

        glfGrid.ColunaPorNome("cdOrgaoOrigem").Tamanho = 15
        glfGrid.ColunaPorNome("cdUnidadeConcessora").Tamanho = 18
        glfGrid.ColunaPorNome("cdOrgaoDestino").Tamanho = 15
        glfGrid.ColunaPorNome("cdUnidadeRecebedora").Tamanho = 18

        ' Only the four organ and unit columns are editable. Each gets a lookup button, and both
        ' its click and validate hooks point at this form.
        glfGrid.ColunaPorNome("cdOrgaoOrigem").Editavel = True
        glfGrid.ColunaPorNome("cdUnidadeConcessora").Editavel = True
        glfGrid.ColunaPorNome("cdOrgaoDestino").Editavel = True
        glfGrid.ColunaPorNome("cdUnidadeRecebedora").Editavel = True


        glfGrid.ColunaPorNome("cdOrgaoOrigem").ExibirBotaoConsulta = True
        glfGrid.ColunaPorNome("cdUnidadeConcessora").ExibirBotaoConsulta = True
        glfGrid.ColunaPorNome("cdOrgaoDestino").ExibirBotaoConsulta = True
        glfGrid.ColunaPorNome("cdUnidadeRecebedora").ExibirBotaoConsulta = True


        glfGrid.ColunaPorNome("cdOrgaoOrigem").subClickButton = Me
        glfGrid.ColunaPorNome("cdUnidadeConcessora").subClickButton = Me
        glfGrid.ColunaPorNome("cdOrgaoDestino").subClickButton = Me
        glfGrid.ColunaPorNome("cdUnidadeRecebedora").subClickButton = Me

        glfGrid.ColunaPorNome("cdOrgaoOrigem").subValidateCell = Me
        glfGrid.ColunaPorNome("cdUnidadeConcessora").subValidateCell = Me
        glfGrid.ColunaPorNome("cdOrgaoDestino").subValidateCell = Me
        glfGrid.ColunaPorNome("cdUnidadeRecebedora").subValidateCell = Me

        glfGrid.MontaGrid()

        ' Clearing the dataset first keeps a reload from adding duplicate rows.
        glfGrid.Dados.DeleteAll()

        glfGrid.Dados.LoadFromContainer(glfTransferenciaFinancDAO.RetornaTodasTransferencias(VB6Methods.CDate6("01/01/2017")), "", False)


        glfGrid.Atualiza()


    End Sub

    ''' <summary>
    ''' funConsultaTabela returns its choice in glbItemSelect, and an empty value means nothing was
    ''' picked. The organ code is padded to four digits, for example "12" becomes "0012". The global
    ''' is reset so a later lookup does not reuse it, and a TAB leaves the cell.
    ''' </summary>
    Public Sub subClickConsultacdOrgaoOrigem()
        Call funConsultaTabela("Orgao", True)
        If glbItemSelect <> "" Then
            trgTransferencias.Text = glbItemSelect
            trgTransferencias.Text = VB6Methods.Format6(trgTransferencias.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub


    ''' <summary>
    ''' A unit lookup needs a granting organ in the current row, and glbWhere passes that organ to
    ''' the lookup. Unlike organ codes, unit codes are written without zero padding.
    ''' </summary>
    Public Sub subClickConsultacdUnidadeConcessora()

        If Val(glfGrid.Dados.FieldByName("cdOrgaoOrigem").AsInteger) = 0 Then
            Call supSMsgBox("Informe o código do Órgão!", vbOKOnly + vbExclamation)
            Exit Sub
        End If
        glbWhere = glfGrid.Dados.FieldByName("cdOrgaoOrigem").AsInteger
        Call funConsultaTabela("Unidade", True)
        If glbItemSelect <> "" Then
            trgTransferencias.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the granting organ lookup, applied to the receiving organ cell.
    ''' </summary>
    Public Sub subClickConsultacdOrgaoDestino()
        Call funConsultaTabela("Orgao", True)
        If glbItemSelect <> "" Then
            trgTransferencias.Text = glbItemSelect
            trgTransferencias.Text = VB6Methods.Format6(trgTransferencias.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If
       
    End Sub


    ''' <summary>
    ''' Mirrors the granting unit lookup but filters by cdOrgaoDestino.
    ''' </summary>
    Public Sub subClickConsultacdUnidadeRecebedora()

        If Val(glfGrid.Dados.FieldByName("cdOrgaoDestino").AsInteger) = 0 Then
            Call supSMsgBox("Informe o código do Órgão!", vbOKOnly + vbExclamation)
            Exit Sub
        End If
        glbWhere = glfGrid.Dados.FieldByName("cdOrgaoDestino").AsInteger
        Call funConsultaTabela("Unidade", True)
        If glbItemSelect <> "" Then
            trgTransferencias.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If


    End Sub

    ''' <summary>
    ''' Checks run in this order: organ permission, organ existence, then difference from the
    ''' receiving organ. The first failure returns False, and this method shows no message of its
    ''' own for the first two checks. Example: typing 15 when the receiving organ is already 15
    ''' shows the warning and rejects the cell.
    ''' </summary>
    Public Function subValidateCellcdOrgaoOrigem(ByVal parValue As String) As Boolean

        subValidateCellcdOrgaoOrigem = False

        If funVerificaPermissaoNegadaOrgao(CShort(Val(parValue))) Then
            subValidateCellcdOrgaoOrigem = False
            Exit Function
        End If

        If funBuscaOrgaoUnidade(CInt(parValue), 0, 9999, True) = "" Then
            subValidateCellcdOrgaoOrigem = False
            Exit Function
        End If

        If CDbl(parValue) = glfGrid.Dados.FieldByName("cdOrgaoDestino").AsInteger Then
            Call supSMsgBox("Órgao concessor deve ser diferente do Órgão recebedor!", vbOKOnly + vbExclamation)
            subValidateCellcdOrgaoOrigem = False
            Exit Function
        Else
            ' The stored code is compared with the field's current value, not with parValue. When
            ' they differ, the granting unit is reset to 0 so a unit from another organ does not
            ' stay in the row.
            If glfcdOrgaoConcessorAnterior <> glfGrid.Dados.FieldByName("cdOrgaoOrigem").AsInteger Then
                glfGrid.Dados.FieldByName("cdUnidadeConcessora").AsInteger = 0
            End If
        End If

        ' Recorded only after every check passes, so a rejected value never becomes the reference
        ' for the next comparison.
        glfcdOrgaoConcessorAnterior = CShort(parValue)
        subValidateCellcdOrgaoOrigem = True

    End Function

    ''' <summary>
    ''' The unit is checked against the granting organ currently in the row. An empty result from
    ''' funBuscaDadosOrgaoUnidade means the pair was not found.
    ''' </summary>
    Public Function subValidateCellcdUnidadeConcessora(ByVal parValue As String) As Boolean

        If funBuscaDadosOrgaoUnidade(CShort(glfGrid.Dados.FieldByName("cdOrgaoOrigem").AsInteger), CShort(parValue), 0, "", -1) = "" Then
            Call supSMsgBox("M1302 - Unidade não cadastrada!", vbOKOnly + vbExclamation)
            subValidateCellcdUnidadeConcessora = False
        Else
            subValidateCellcdUnidadeConcessora = True
        End If

    End Function


    ''' <summary>
    ''' Mirror of the granting organ validation, using the receiving organ fields and
    ''' glfcdOrgaoRecebedorAnterior.
    ''' </summary>
    Public Function subValidateCellcdOrgaoDestino(ByVal parValue As String) As Boolean

        subValidateCellcdOrgaoDestino = False

        If funVerificaPermissaoNegadaOrgao(CShort(Val(parValue))) Then
            subValidateCellcdOrgaoDestino = False
            Exit Function
        End If

        If funBuscaOrgaoUnidade(CInt(parValue), 0, 9999, True) = "" Then
            subValidateCellcdOrgaoDestino = False
            Exit Function
        End If

        If glfGrid.Dados.FieldByName("cdOrgaoOrigem").AsInteger = CDbl(parValue) Then
            Call supSMsgBox("Órgao recebedor deve ser diferente do Órgão concessor!", vbOKOnly + vbExclamation)
            subValidateCellcdOrgaoDestino = False
            Exit Function
        Else
            ' Resets the receiving unit to 0 when the receiving organ field no longer matches the
            ' last accepted code.
            If glfcdOrgaoRecebedorAnterior <> glfGrid.Dados.FieldByName("cdOrgaoDestino").AsInteger Then
                glfGrid.Dados.FieldByName("cdUnidadeRecebedora").AsInteger = 0
            End If
        End If


        glfcdOrgaoRecebedorAnterior = CShort(parValue)
        subValidateCellcdOrgaoDestino = True

    End Function

    Public Function subValidateCellcdUnidadeRecebedora(ByVal parValue As String) As Boolean

        If funBuscaDadosOrgaoUnidade(CShort(glfGrid.Dados.FieldByName("cdOrgaoDestino").AsInteger), CShort(parValue), 0, "", -1) = "" Then
            Call supSMsgBox("M1302 - Unidade não cadastrada!", vbOKOnly + vbExclamation)
            subValidateCellcdUnidadeRecebedora = False
        Else
            subValidateCellcdUnidadeRecebedora = True
        End If


    End Function

    ''' <summary>
    ''' The form is hidden before the grid and DAO references are released.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)


        Hide()


        glfGrid = Nothing
        glfTransferenciaFinancDAO = Nothing
    End Sub

    ''' <summary>
    ''' Every row is checked before anything is written, and a single row with either organ at 0
    ''' stops the save with the form still open. Units are not checked here.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava


        On Error GoTo Trata_Erro

        glfGrid.Dados.MoveFirst()

        While Not glfGrid.Dados.EOF
            If glfGrid.Dados.FieldByName("cdOrgaoOrigem").AsInteger = 0 Or glfGrid.Dados.FieldByName("cdOrgaoDestino").AsInteger = 0 Then
                Call supSMsgBox("Todas as relações UG x Órgão deverão ser informadas", vbOKOnly + vbExclamation)
                Exit Sub
            End If
            glfGrid.Dados.MoveNext()
        End While

        If Not funGravaAlteracoes() Then
            Call supSMsgBox("Erro na gravação das Transferências Financeiras", vbOKOnly + vbExclamation)
            Exit Sub
        End If

        ' If the update record cannot be registered, the method exits without a message of its own
        ' and the form stays open.
        If Not funGravaProximaAtualizacao(918, "Ajuste Transferencia Financeira") Then
            Exit Sub
        End If

        Call supSMsgBox("Atualização efetuada com sucesso!" & vbNewLine & "Deverá ser executado a rotina Refaz Conta Corrente 'CPADM/Arquivos/Conta Corrente/Movimentação de Conta Corrente' ", vbOKOnly + vbInformation)

' Reached both after the success message and on any runtime error. Either way the form closes with
' its closing prompt turned off.
Trata_Erro:

        sbbButtonBar.ClosingMessage = False

        Call supFechaForm()


    End Sub

    ''' <summary>
    ''' For each row, the organ codes are copied into the UG columns and the dataset, positioned on
    ''' that row, is passed to AtualizaTransferencia. The result is True only if the loop finishes;
    ''' an error jumps to Trata_Erro and leaves it False.
    ''' </summary>
    Private Function funGravaAlteracoes() As Boolean

        funGravaAlteracoes = False

        On Error GoTo Trata_Erro

        glfGrid.Dados.MoveFirst()

        While Not glfGrid.Dados.EOF

            glfGrid.Dados.FieldByName("cdOrgaoUGOrigem").AsInteger = glfGrid.Dados.FieldByName("cdOrgaoOrigem").AsInteger
            glfGrid.Dados.FieldByName("cdOrgaoUGDestino").AsInteger = glfGrid.Dados.FieldByName("cdOrgaoDestino").AsInteger
            Call glfTransferenciaFinancDAO.AtualizaTransferencia(glfGrid.Dados)
            glfGrid.Dados.MoveNext()
        End While


        funGravaAlteracoes = True


Trata_Erro:

    End Function

End Class
