' Partial form controller that lets the user pick an employee, keeps a grid of movement lines
' backed by the LocMovimento array, and deletes selected records from TORSATECMovimentoDiaria.
' Form_Load sets up the employee-selection helper and a company flag that decides which grid
' columns are shown. It also creates a timer-named temporary table and loads default location
' codes from the company's branch. Form_Paint clears the form on the first paint only, and
' Form_Unload closes the recordsets and drops the temporary table. ExcluiSeleciona and excluilinha
' both depend on shared state: snpDataControl, trgDataControl, trgMovimento and LocMovimento.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrTORSATECCadastramentoDiaria
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Passed to clsSelecionarFuncionario in Form_Load, together with txtCdMatricula and
    ''' mskSqContrato, so that helper can fill the employee fields.
    ''' </summary>
    Public WithEvents txtNmFuncionario As SUControls.ISUMask

    ''' <summary>
    ''' Made visible in Form_Load while fraDados is hidden.
    ''' </summary>
    Public WithEvents FraMatricula As SUControls.ISUFrame

    '''<Summary>
    '''Trata procedimentos ligados ao comportamento do botão seleciona
    '''</Summary>        
    Private Sub cmdSeleciona_Click()
        'DADOS DE FUNCIONÁRIO
        '********************
        Try
            ' The selection options are set as "S"/"N" strings in dadosSelecaoFuncionario before
            ' the selection form is shown, and that form receives them. Only inMostraDataDeAte is
            ' set to "N".
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            'Select case de dois estava alterando apesar do codigo não selecionar
            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(2) = 8226


        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current trgMovimento row from LocMovimento by moving every later row up one
    ''' index across all 21 fields, then dropping the last index. For example, with Rows = 5 and
    ''' RowIndex = 2, the loop copies rows 3, 4 and 5 into 2, 3 and 4, and ReDim cuts the upper
    ''' bound from 5 to 4.
    ''' </summary>
    Private Sub excluilinha()
        Dim linha As Short

        ' Nothing is removed when RowIndex is 0, because grid rows map to array indexes starting
        ' at 1.
        If trgMovimento.RowIndex > 0 Then
            For linha = trgMovimento.RowIndex + 1 To trgMovimento.Rows
                LocMovimento(1, linha - 1) = LocMovimento(1, linha)
                LocMovimento(2, linha - 1) = LocMovimento(2, linha)
                LocMovimento(3, linha - 1) = LocMovimento(3, linha)
                LocMovimento(4, linha - 1) = LocMovimento(4, linha)
                LocMovimento(5, linha - 1) = LocMovimento(5, linha)
                LocMovimento(6, linha - 1) = LocMovimento(6, linha)
                LocMovimento(7, linha - 1) = LocMovimento(7, linha)
                LocMovimento(8, linha - 1) = LocMovimento(8, linha)
                LocMovimento(9, linha - 1) = LocMovimento(9, linha)
                LocMovimento(10, linha - 1) = LocMovimento(10, linha)
                LocMovimento(11, linha - 1) = LocMovimento(11, linha)
                LocMovimento(12, linha - 1) = LocMovimento(12, linha)
                LocMovimento(13, linha - 1) = LocMovimento(13, linha)
                LocMovimento(14, linha - 1) = LocMovimento(14, linha)
                LocMovimento(15, linha - 1) = LocMovimento(15, linha)
                LocMovimento(16, linha - 1) = LocMovimento(16, linha)
                LocMovimento(17, linha - 1) = LocMovimento(17, linha)
                LocMovimento(18, linha - 1) = LocMovimento(18, linha)
                LocMovimento(19, linha - 1) = LocMovimento(19, linha)
                LocMovimento(20, linha - 1) = LocMovimento(20, linha)
                LocMovimento(21, linha - 1) = LocMovimento(21, linha)
            Next
            'atualiza o state
            ReDim Preserve LocMovimento(21, UBound6(LocMovimento, 2) - 1)

            'inclui uma nova linha para nao haver problema com trg
            If UBound6(LocMovimento, 2) = 0 Then
                ' When only index 0 is left, a blank line is added so the grid never has zero
                ' rows.
                IncluiNovaLinha()
            Else
                ' Otherwise the grid row count follows the new upper bound, and Refresh redraws
                ' the grid.
                trgMovimento.Rows = UBound6(LocMovimento, 2)
                trgMovimento.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes from TORSATECMovimentoDiaria every record listed in snpDataControl within one
    ''' transaction and writes a log entry for each one, then clears the form. It returns at once
    ''' when the grid is empty, the recordset is at EOF, or the "Seleciona" authorization check
    ''' fails.
    ''' </summary>
    Private Sub ExcluiSeleciona()

        If trgDataControl.Rows = 0 Then Exit Sub
        If snpDataControl.EOF Then Exit Sub

        ' Uses On Error GoTo instead of Try so that the TrataErro handler can Resume and retry the
        ' failing statement.
        On Error GoTo TrataErro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Seleciona") Then Exit Sub

        ' The transaction is opened before the loop, so all the deletes are committed together by
        ' supCommitTrans.
        supBeginTrans()

        snpDataControl.MoveFirst()
        'EXCLUI TODOS OS ITENS VISíVEIS NA TabelaTempCriação Temporária
        While Not snpDataControl.EOF

            ' Each record is matched on matricula, contrato, payment date, sqMovimento and
            ' municipio. Dates are written as mm/dd/yyyy between # delimiters. The start and end
            ' dates are added to the WHERE clause only when IsDate6 accepts them, so a record
            ' without those dates is matched on the other fields alone.
            glbSQL = "DELETE FROM TORSATECMovimentoDiaria"
            glbSQL = glbSQL & " WHERE (cdMatricula = " & snpDataControl("cdMatricula").Value
            glbSQL = glbSQL & " AND sqContrato = " & snpDataControl("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " AND dtPagamento = #" & Format6(snpDataControl("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND SqMovimento = " & snpDataControl("sqMovimento").Value
            glbSQL = glbSQL & " AND cdMunicipio = " & snpDataControl("cdMunicipio").Value
            If IsDate6(snpDataControl("DtInicioDiaria").Value) Then
                glbSQL = glbSQL & " AND DtInicioDiaria = #" & Format6(snpDataControl("DtInicioDiaria").Value, "mm/dd/yyyy", 0, 0) & "#"
            End If
            If IsDate6(snpDataControl("dtFimDiaria").Value) Then
                glbSQL = glbSQL & " AND DtFimDiaria = #" & Format6(snpDataControl("dtFimDiaria").Value, "mm/dd/yyyy", 0, 0) & "#"
            End If

            ' A failed statement jumps to TrataErro, where supVerificaErro decides whether to
            ' retry.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) Then GoTo TrataErro
            'nao pode dar refresh porque perde o resultado da ultima instrucao SQL

            locDescricaoLog = "EXC MOVIMENTO DIARIA- " & "Matrícula:" & snpDataControl("cdMatricula").Value
            ' The log text shows its dates as dd/mm/yyyy, while the DELETE uses mm/dd/yyyy.
            locDescricaoLog = locDescricaoLog & " ;Contrato:" & snpDataControl("Sqcontrato").Value
            locDescricaoLog = locDescricaoLog & " ;dtPagamento:" & Format6(snpDataControl("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
            locDescricaoLog = locDescricaoLog & " ;dtInicio:" & Format6(snpDataControl("dtInicio").Value, "dd/mm/yyyy", 0, 0)
            locDescricaoLog = locDescricaoLog & " ;DtFim:" & Format6(snpDataControl("dtFim").Value, "dd/mm/yyyy", 0, 0)
            locDescricaoLog = locDescricaoLog & " ;cdMunicipio:" & snpDataControl("cdMunicipio").Value
            locDescricaoLog = locDescricaoLog & " ;nmMunicipio:" & Trim(snpDataControl("nmMunicipio").Value)
            ' One log entry is written per deleted record, tagged with the menu of sbbButtonBar.
            supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)


            snpDataControl.MoveNext()
        End While

        supCommitTrans()
        '******************************************************************

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Clears the form after the commit so the deleted records are no longer shown.
        supLimpaForm(Me.Form)
        Exit Sub

TrataErro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' A result of 1 runs the failing statement again, and 2 clears the form. Any other value
        ' simply leaves the sub.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me.Form)
        End Select

    End Sub

    Sub Form_Load()
        Dim j As Short
        Try
            ' Connects the employee-selection helper to the name, matricula and contract controls
            ' before anything else is set up.
            SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Tells Form_Paint that the next paint is the first one.
            locPrimeiraVez = True
            ' Val turns the company's inUtilizaAtoLegal value into a number. From then on it is
            ' used as a boolean, where any nonzero value counts as true.
            locUtilizaAtoLegal = Val(BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "inUtilizaAtoLegal", ""))

            Call GetSystemMetrics(SM_CXSCREEN)
            MaximizaForm(Me.Form)

            FraMatricula.Visible = True
            fraDados.Visible = False

            'Ajusta as propriedades comuns a todas as Telas
            ajustaPropriedadesPadrao(Me.Form)

            'ESCONDE COLUMN INVISíVEL AO USUÁRIO NO GRID Movimento
            trgMovimento.ColumnVisible(1) = False
            trgMovimento.ColumnVisible(2) = False
            trgMovimento.ColumnVisible(3) = False
            trgMovimento.ColumnVisible(4) = True
            trgMovimento.ColumnVisible(5) = True
            trgMovimento.ColumnVisible(6) = True
            trgMovimento.ColumnVisible(7) = True
            trgMovimento.ColumnVisible(8) = True
            trgMovimento.ColumnVisible(9) = True
            trgMovimento.ColumnVisible(10) = True
            trgMovimento.ColumnVisible(11) = True
            ' When the flag is set, columns 12 and 13 are shown and column 14 is hidden; when it
            ' is zero, this is reversed. trgDataControl follows the same rule below.
            If Not locUtilizaAtoLegal Then
                trgMovimento.ColumnVisible(12) = False
                trgMovimento.ColumnVisible(13) = False
                trgMovimento.ColumnVisible(14) = True
            Else
                trgMovimento.ColumnVisible(12) = True
                trgMovimento.ColumnVisible(13) = True
                trgMovimento.ColumnVisible(14) = False
            End If

            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(2) = 8226

            'faz a coluna mContrato manter a propriedade HelpButton - form não envia esta propriedade
            trgMovimento.Column(1).HelpButton = True
            trgMovimento.Column(2).HelpButton = True
            trgMovimento.Column(7).HelpButton = True
            ' Column 12 gets a help button only when it is visible, which is when the flag is set.
            If locUtilizaAtoLegal Then
                trgMovimento.Column(12).HelpButton = True
            End If

            ' Turns on FetchAttributes for every column of both grids.
            For j = 1 To trgMovimento.Columns
                trgMovimento.Column(j).FetchAttributes = True
            Next

            'ESCONDE COLUNAS INVISíVEIS
            For j = 1 To trgDataControl.Columns
                trgDataControl.Column(j).FetchAttributes = True
            Next

            ' All 15 columns are first made visible, and then 12 to 14 are changed according to
            ' locUtilizaAtoLegal.
            trgDataControl.ColumnVisible(1) = True
            trgDataControl.ColumnVisible(2) = True
            trgDataControl.ColumnVisible(3) = True
            trgDataControl.ColumnVisible(4) = True
            trgDataControl.ColumnVisible(5) = True
            trgDataControl.ColumnVisible(6) = True
            trgDataControl.ColumnVisible(7) = True
            trgDataControl.ColumnVisible(8) = True
            trgDataControl.ColumnVisible(9) = True
            trgDataControl.ColumnVisible(10) = True
            trgDataControl.ColumnVisible(11) = True
            trgDataControl.ColumnVisible(12) = True
            trgDataControl.ColumnVisible(13) = True
            trgDataControl.ColumnVisible(14) = True
            trgDataControl.ColumnVisible(15) = True
            If Not locUtilizaAtoLegal Then
                trgDataControl.ColumnVisible(12) = False
                trgDataControl.ColumnVisible(13) = False
                trgDataControl.ColumnVisible(14) = True
            Else
                trgDataControl.ColumnVisible(12) = True
                trgDataControl.ColumnVisible(13) = True
                trgDataControl.ColumnVisible(14) = False
            End If

            'DIMENSIONA A ARRAY DE VERBAS
            ReDim locVerbas(2, 0)

            'TRAZ AS QUANTIDADES DE DIAS DO MÊS DE COMPETÊNCIA
            dadosSelecaoFuncionario.dtAte = glbDtRef

            ' CRIAÇÃO DA TabelaTempCriação Temporária
            '****************************************
            locNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)
            If Not TabelaTempCria() Then Exit Sub

            LocNomeTabela2 = ""
            LocMovimentoDuplicado = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            glbCdAtivo = 0

            ' pega os valores padrões Pais, Estado, Municipio, Filial da empresa
            glbSQL = "Select cdFilial from empresa"

            ' The company's cdFilial is read from the first row returned. locCdFilial keeps the
            ' value 1 when the query returns no rows.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then

            End If
            locCdFilial = 1
            If Not glbSnapShot.EOF Then
                locCdFilial = glbSnapShot("cdFilial").Value
            End If
            glbSnapShot.Close()

            ' Municipio, country and state defaults are all looked up on the Filial row for
            ' locCdFilial.
            loccdMunicipio = BuscaDescricao("Filial", locCdFilial, "cdFilial", "cdMunicipio", "")
            loccdPais = BuscaDescricao("Filial", locCdFilial, "cdFilial", "cdPais", "")
            loccdUF = BuscaDescricao("Filial", locCdFilial, "cdFilial", "cdUF", "")

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the form only on the first paint after Form_Load. Resetting locPrimeiraVez stops
    ''' later repaints from clearing it again.
    ''' </summary>
    Sub Form_Paint()
        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = False

                supLimpaForm(Me.Form)

            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub Form_Unload(ByRef Cancel As Short)

        ' Resume Next lets every cleanup step run even if an earlier one fails, for example when a
        ' recordset is already closed. Dropping the temporary table comes last.
        On Error Resume Next

        snpDataControl.Close()
        snpMovimento.Close()
        SelecaoFuncionario.Finalize()
        TabelaTempDestroi()
    End Sub

End Class
