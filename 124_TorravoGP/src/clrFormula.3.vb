' Drives a formula maintenance screen through its event handlers: lookups for formulas, verbas and
' launch content, adding a picked verba to a grid, deleting a formula with its dependent rows, and
' walking the parcel grid. Each lookup follows one pattern: fill the shared glb* globals (title,
' table, columns, return field, SQL, connection), call supConsultaTabela, then read the choice
' back through glbItemSelect or supRetiraRetorno and send TAB. Deletion wraps three DELETE
' statements, each followed by a log write, between supBeginTrans and supCommitTrans. MontaFormula
' joins grid cells into one string and refills the form-level arrays loccdFiltro and loccdVerbaZN
' along the way.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrFormula
    Inherits SUControlador

#Region "Fields"

    ''' <summary>
    ''' Mask and button bar controls declared WithEvents; the handlers below read and write their
    ''' Text and Description, and mskCdVerba carries both the verba code and its name.
    ''' </summary>
    Public WithEvents mskcdFormula As ISUMask
    Public WithEvents mskCdVerba As ISUMask
    Public WithEvents txtdsFormula As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
#End Region

    ''' <summary>
    ''' Lookup limited to the verbas already in this formula, taken from funRetornaVerbasFormula
    ''' rather than from the Verba table as a whole.
    ''' </summary>
    Sub mskcdVerba_ButtonClick()
        Dim sCdVerba As String = ""

        On Error GoTo Erro

        ' verba foi incluída mas não foi armazenada na tabela no Banco de dados
        sCdVerba = funRetornaVerbasFormula()

        ' With no verbas the IN clause would be empty, so the handler warns and stops before
        ' building any SQL.
        If sCdVerba = "" Then
            supSMsgBox("Não há verbas nesta fórmula.", vbExclamation)
            Exit Sub
        End If

        glbTituloConsulta = "Verba"
        glbNomeTabela = "Verba"
        glbCampo = "[cdVerba][dsVerba]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdVerba dsVerba"
        glbSQL = " SELECT DISTINCT Verba.CdVerba, Verba.DsVerba "
        glbSQL = glbSQL & " FROM Verba "
        ' The returned string goes into the IN list unchanged, so it has to be a comma-separated
        ' list of codes.
        glbSQL = glbSQL & " WHERE Verba.CdVerba IN ( " & sCdVerba & " ) "
        glbNomeDatabase = ""

        glbConnect = glbDatabaseEmpresaODBC.Connect
        Call supConsultaTabela("", Nothing)

        ' Two reads match the two fields named in glbRetorno, code first and description second.
        mskCdVerba.Text = supRetiraRetorno()
        mskCdVerba.Description = supRetiraRetorno()

        Call supVoltaCampo(mskCdVerba)

        ' A non-empty glbItemSelect means a row was picked; TAB then moves focus on, which runs
        ' the Leave handler below.
        If glbItemSelect <> "" Then
            mskCdVerba.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

        Exit Sub

Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Once supValidaCampo passes, the field is cleared whether or not funVerificaVerbas allowed a
    ''' new grid row, so it is ready for the next verba; a failed validation leaves the text in
    ''' place.
    ''' </summary>
    Sub mskCdVerba_Leave()

        On Error GoTo Erro

        If supValidaCampo(mskCdVerba) = False Then Exit Sub

        If funVerificaVerbas Then
            glfGridVerbas.Dados.Insert()
            glfGridVerbas.Dados.FieldByName("cdVerba").AsInteger = mskCdVerba.Text
            glfGridVerbas.Dados.FieldByName("dsVerba").AsString = mskCdVerba.Description
            glfGridVerbas.Atualiza()
        End If

        mskCdVerba.Clear()
        mskCdVerba.Description = ""

        Exit Sub

Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Only the "Traduz" event is handled; any other event name is ignored, and errors are shown as
    ''' a translated message instead of going to supTrataErro.
    ''' </summary>
    Sub sbbButtonBar_OutrosEventos(parEvento As String)

        On Error GoTo Erro

        Select Case parEvento

            Case "Traduz"
                Call cmdTraduz_Click()

        End Select

        Exit Sub

Erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)


    End Sub

    ''' <summary>
    ''' Picks the lookup source from the launch type text in cboLancamento; every verba-valued type
    ''' shares one Verba query, and several other cases leave glbSQL empty and supply only the table
    ''' and columns.
    ''' </summary>
    Sub mskCdConteudo_ButtonClick()

        On Error GoTo Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Select Case cboLancamento.Text
            Case "ZP - Zera Positivo", "ZN - Zera Negativo", "VM - Valor Mensal", "VB - Valor Base", "VI - Valor Integral", "VC - Valor Movimento", "VL - Valor Lançado", "QI - Qtde. Integral", "QM - Qtde. Mensal", "HI - Horas Integral", "HM - Horas Mensal", "HC - Horas Calendário", "VA - Valor Acumulado"
                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "[cdVerba][dsVerba]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT * FROM Verba ORDER BY dsVerba"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                supConsultaTabela("", Nothing)
            Case "IE - Indicador Econômico"
                glbTituloConsulta = "Indicador Econômico"
                glbNomeTabela = "IndicadorEconomico"
                glbCampo = "[CdIndicador][DsIndicador]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "CdIndicador"
                glbSQL = ""
                glbNomeDatabase = ""
                ' Economic indicators are the only case here that uses glbDataBaseODBC instead of
                ' the company connection.
                glbConnect = glbDataBaseODBC.Connect
                supConsultaTabela("", Nothing)
            Case "FT - Faixa de Tempo"
                glbTituloConsulta = "Faixa de Tempo"
                glbNomeTabela = "FaixaTempo"
                glbNomeColunas = "[Código] [Descrição]"
                glbCampo = "[CdFaixa] [DsFaixa]"
                glbRetorno = "CdFaixa"
                glbSQL = ""
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                supConsultaTabela("", Nothing)
            Case "FC - Faixa de Comparação", "MC - Memória de Cálculo"
                glbTituloConsulta = "Faixa de Comparação"
                glbNomeTabela = "FaixaCalculo"
                glbNomeColunas = "[Código] [Descrição] [Tipo]"
                glbCampo = "[CdFaixa] [DsFaixa] [tpFaixa]"
                ' glbTamanhoColunas is set only here and in the constants case; every other case
                ' keeps whatever widths the global already held.
                glbTamanhoColunas = "10 40 10"
                glbRetorno = "CdFaixa"
                glbSQL = ""
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                supConsultaTabela("", Nothing)
            Case "CT - Constante de Cálculo", "AR - Arredondamento"
                glbTituloConsulta = "Constante de Cálculo"
                glbNomeTabela = "ConstanteCalculo"
                glbCampo = "[cdConstante][dsConstante][vlConstante]"
                glbNomeColunas = "[Código] [Descrição][Valor]"
                glbTamanhoColunas = "10 40 10"
                glbRetorno = "cdConstante"
                glbSQL = ""
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                supConsultaTabela("", Nothing)
            Case "FS - Faixa Salarial"
                Call ConsultaTabela("SalarioEstrutura", "")
            Case "CG - Cargo/Faixa Fixado"
                Call ConsultaTabela("Cargo", "")
            Case "QD - Dependentes"
                glbTituloConsulta = "Verba"
                glbNomeTabela = "InstalacaoDependente"
                glbCampo = "[cdVerba][dsAbreviada]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT Verba.cdVerba AS cdVerba, Verba.dsAbreviada FROM InstalacaoDependente, Verba "
                glbSQL = glbSQL & " WHERE InstalacaoDependente.CdVerba = Verba.CdVerba "
                glbSQL = glbSQL & " ORDER BY Verba.DsAbreviada"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                supConsultaTabela("", Nothing)
            Case "FI - Filtro"
                glbTituloConsulta = "Filtro"
                glbNomeTabela = "Filtro"
                glbCampo = "[cdFiltro][dsFiltro]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdFiltro"
                glbSQL = ""
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                supConsultaTabela("", Nothing)
            Case "CD - Casas Decimais"
                ' Builds a work table named "Work" plus the six-digit formatted timer, one row per
                ' TipoProcesso code below 11, each labelled 'Casas Decimais', so the generic
                ' lookup has a table to list decimal-place counts from.
                glbParametro1 = "Work" & Format6(Timer6(), "000000", 0, 0)
                glbSQL = "SELECT cdTipoProcesso as cdCasas, 'Casas Decimais' as dsCasas into " & glbParametro1 & " FROM TipoProcesso WHERE cdTipoProcesso < 11"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Exit Sub
                End If
                glbTituloConsulta = "Casas Decimais"
                glbNomeTabela = glbParametro1
                glbCampo = "[cdCasas][dsCasas]"
                glbNomeColunas = "[Número] [Descrição]"
                glbRetorno = "cdCasas"
                glbSQL = ""
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                supConsultaTabela("", Nothing)
                ' The work table is dropped once the lookup returns, so each click creates and
                ' removes its own copy.
                glbSQL = "DROP TABLE " & glbParametro1
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Exit Sub
                End If
            Case "TR - Trunca Resultado"
                ' No lookup for truncation: the content is a decimal-place count, the operation
                ' combo is forced to index 2 and the month combo is locked at index 0.
                supSMsgBox("Para o tipo ""TR - Trunca Resultado"", informe 0 (zero) para truncar na parte inteira ou a quantidade de casas decimais a truncar.", vbInformation + vbOKOnly)

                cboOperacao.ListIndex = 2
                cboMes.ListIndex = 0
                cboMes.Enabled = False
                Label5.Enabled = False

                If mskCdConteudo.Text = "" Then
                    mskCdConteudo.Text = "0"
                End If

                ' Caps the count at two digits, so "150" becomes "99"; an empty field was already
                ' set to "0" above.
                If Val(mskCdConteudo.Text) > 99 Then
                    mskCdConteudo.Text = "99"
                End If

                mskCdConteudo.Description = Pesquisa_Descricao_Conteudo("TR", CShort(Val(mskCdConteudo.Text)))

            ' Clearing the selection here keeps a stale value from overwriting the field below.
            Case Else
                glbItemSelect = ""

        End Select

        Call supVoltaCampo(mskCdConteudo)

        If glbItemSelect <> "" Then
            mskCdConteudo.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Formula lookup ordered by description; a picked code goes into mskcdFormula and TAB moves
    ''' focus on.
    ''' </summary>
    Sub mskcdFormula_ButtonClick()

        On Error GoTo Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbTituloConsulta = "Fórmula"
        glbNomeTabela = "Formula"
        glbCampo = "[CdFormula][DsFormula]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "CdFormula"
        glbSQL = "SELECT cdFormula, dsFormula FROM formula ORDER BY dsFormula"
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        supConsultaTabela("", Nothing)

        Call supVoltaCampo(mskcdFormula)

        If glbItemSelect <> "" Then
            mskcdFormula.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Guards run in order: busy flag, delete permission, verbas still using the formula, existing
    ''' payroll records, user confirmation, then menu authorization; only after all of them does the
    ''' transaction start.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        If locProcessando Then Exit Sub

        If supPermiteExclusao(Form, False, True) = False Then Exit Sub

        On Error GoTo Erro

        If PesquisaVerbaFormula(mskcdFormula.Text) = True Then
            supSMsgBox("Existe Verba cadastrada com esta Fórmula.", vbExclamation)
            Call supVoltaCampo(txtdsFormula)
            Exit Sub
        End If

        ' * Verificar existência de Ficha financeira ou Folha de Pagamento
        ' * Caso já exista, exibir mensagem de advertência e interromper a manutenção
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' 36 is vbYesNo (4) plus vbQuestion (32).
        If supFMsgBox("Será excluído a Fórmula e seus Componentes, confirma?", 36, 0) = vbYes Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Val, CLng and CStr reduce the field to a plain number for the SQL, so "0012" becomes
            ' "12" and non-numeric text becomes "0".
            Dim sCdFormula As String = CStr(CLng(Val(mskcdFormula.Text)))

            supBeginTrans()

            ' * Log Parametros Calculo
            glbSQL = "DELETE FROM Formula WHERE "
            ' Each delete must succeed before its log entry is written; a failure jumps to Erro,
            ' and the commit is reached only after all three deletes and the update log.
            glbSQL = glbSQL & "CdFormula = " & sCdFormula
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                GoTo Erro
            Else
                eSocial_LogParametrosCalculo_Grava("Fórmula", "EXC FORMULA -  CdFormula:" & mskcdFormula.Text)
            End If

            glbSQL = "DELETE FROM BaseFormula WHERE "
            glbSQL = glbSQL & "CdFormula = " & sCdFormula
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                GoTo Erro
            Else
                eSocial_LogParametrosCalculo_Grava("Fórmula", "EXC BASEFORMULA -  CdFormula:" & mskcdFormula.Text)
            End If

            glbSQL = "DELETE FROM FormulaRetDesprezar WHERE "
            glbSQL = glbSQL & "CdFormula = " & sCdFormula
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                GoTo Erro
            Else
                eSocial_LogParametrosCalculo_Grava("Fórmula", "EXC FORMULARETDESPREZAR -  CdFormula:" & mskcdFormula.Text)
            End If

            supLogAtualizacao(sbbButtonBar.Menu, "EXC FORMULA - cdFormula: " & mskcdFormula.Text)

            supCommitTrans()

            ' After a successful delete the form is cleared.
            supLimpaForm(Form)
        Else
            Call supVoltaCampo(txtdsFormula)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' supVerificaErro returning 1 reruns the failing statement with Resume, 2 clears the form, and any
' other value just ends the handler.
Erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case Is = 1
                Resume
            Case Is = 2
                Call supLimpaForm(Form)
        End Select

    End Sub

    ''' <summary>
    ''' Removes parcel rows whose first column C1 is empty; MoveNext runs only for kept rows, so the
    ''' loop relies on Delete leaving the cursor on the next row or at EOF.
    ''' </summary>
    Private Sub RemoveLinhasEmBrancoDaGridParcela()

        glfGridParcela.Dados.MoveFirst()

        While Not glfGridParcela.Dados.EOF

            If glfGridParcela.Dados.FieldByName("C1").AsString = "" Then
                glfGridParcela.Dados.Delete()
            Else
                glfGridParcela.Dados.MoveNext()
            End If

        End While

        glfGridParcela.Atualiza()

    End Sub

    ''' <summary>
    ''' Rebuilds loccdFiltro and loccdVerbaZN from one empty slot each (index 0 stays unused), then
    ''' appends for each row "&amp; " followed by its non-empty cells C1 to C&lt;FieldCount&gt;; two
    ''' rows with cells "A","B" and "C" give "&amp; AB&amp; C".
    ''' </summary>
    Private Function MontaFormula() As String

        Dim i As Short

        MontaFormula = ""

        ReDim loccdFiltro(0)
        ReDim loccdVerbaZN(0)

        glfGridParcela.Dados.MoveFirst()

        While Not glfGridParcela.Dados.EOF

            MontaFormula = MontaFormula & "& "

            For i = 1 To glfGridParcela.Dados.FieldCount

                If glfGridParcela.Dados.FieldByName("C" & i).AsString <> "" Then
                    ' A cell containing "FI" is checked first, so one that also contains "ZN" only
                    ' feeds the filter list; characters 5 to 8 of the cell become the code, so
                    ' "0012" there gives 12.
                    If InStr(glfGridParcela.Dados.FieldByName("C" & i).AsString, "FI") > 0 Then
                        ReDim Preserve loccdFiltro(UBound6(loccdFiltro, 1) + 1)
                        loccdFiltro(UBound6(loccdFiltro, 1)) = CShort(Mid(glfGridParcela.Dados.FieldByName("C" & i).AsString, 5, 4))
                    ElseIf InStr(glfGridParcela.Dados.FieldByName("C" & i).AsString, "ZN") > 0 Then
                        ReDim Preserve loccdVerbaZN(UBound6(loccdVerbaZN, 1) + 1)
                        loccdVerbaZN(UBound6(loccdVerbaZN, 1)) = CShort(Mid(glfGridParcela.Dados.FieldByName("C" & i).AsString, 5, 4))
                    End If
                    MontaFormula = MontaFormula & glfGridParcela.Dados.FieldByName("C" & i).AsString
                End If

            Next

            glfGridParcela.Dados.MoveNext()

        End While

        ' After the walk the cursor goes back to the grid row at trgParcela.RowIndex, restoring
        ' the user's position.
        glfGridParcela.Dados.Index = trgParcela.RowIndex

    End Function

End Class
