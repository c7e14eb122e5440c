' Keeps the weight each job function of a cargo gets for each factor of an evaluation, and edits
' those weights in a grid backed by the two-dimensional array locArrayFator. Leaving the
' evaluation field reads AV_Avaliacao and AV_Fator and sizes the grid with one column per factor.
' Leaving the cargo field then adds the functions and weights already stored in AV_FatorCargo, so
' the evaluation must be read first. The grid's Fetch, CellValidate, RowInsert and RowDelete
' handlers work only on the array. Grava rewrites the cargo's AV_FatorCargo rows from the array in
' one transaction, Exclui deletes them, and Limpa restores the initial empty state.
Imports VB = Microsoft.VisualBasic
Imports System.Globalization
Imports System.Windows.Forms
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.Dominio
Imports GP.Comum

Public Class clrAvaliacaoFuncao

    Inherits SUControlador

    ' Recordsets
    Private snpAvaliacao As DAORecordset
    ''' <summary>
    ''' Recordset used by both queries in trgFator_CellValidate; each query reopens it and closes it
    ''' again before the next one.
    ''' </summary>
    Private snpTemp As DAORecordset

    ''' <summary>
    ''' Indexed as (column, row), so the first dimension is the grid column and the second is the
    ''' grid row. Row 0 holds the cdFator codes placed by LeituraAvaliacao. Each row from 1 up holds
    ''' the function code, its description and the evaluation code in columns 1 to 3, then one
    ''' weight per factor from column 4 onward.
    ''' </summary>
    Private locArrayFator(,) As Object

    '****************************************************************************
    ' Nome: NumeroSQL
    ' Alvo: Converter código numérico digitado em literal SQL
    '****************************************************************************
    Private Function NumeroSQL(ByVal parTexto As String) As String
        ' Any text that is not a plain number throws a FormatException, and each caller's handler
        ' catches it, so no SQL is built from raw input. NumberStyles.Float allows surrounding
        ' blanks, a sign, a decimal point and an exponent, but not thousands separators. For
        ' example, " 0012 " becomes "12", while "1,5" or an empty field throws.
        Return Decimal.Parse(parTexto, NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

    '****************************************************************************
    ' Nome: LeituraAvaliacao
    ' Alvo: Preencher campos Avaliacao e montar array locArrayFator
    '****************************************************************************
    Private Sub LeituraAvaliacao()

        Dim locSQL As String
        Dim locIndice As Short

        ' Leitura de AV_Avaliacao
        mskcdAvaliacao.Description = ""
        locSQL = String.Format("SELECT * FROM AV_Avaliacao WHERE cdAvaliacao = {0}", NumeroSQL(mskcdAvaliacao.Text))
        ' A failed query leaves the description empty, so the caller reports the evaluation as
        ' missing.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpAvaliacao) Then
            mskcdAvaliacao.Description = ""
            Exit Sub
        End If
        With snpAvaliacao
            Try
                ' When EOF is hit, the Finally block still closes the recordset before the Exit
                ' Sub takes effect. The description stays empty and the factor read is skipped.
                If Not .EOF Then
                    mskcdAvaliacao.Description = !dsAvaliacao.Value
                Else
                    Exit Sub
                End If
            Finally
                .Close()
            End Try
        End With

        ' Leitura de Fator
        locSQL = String.Format("SELECT * FROM AV_Fator WHERE cdAvaliacao = {0} ORDER BY cdFator", NumeroSQL(mskcdAvaliacao.Text))
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWork) Then
            Exit Sub
        End If
        With snpWork
            Try
                ' With no factors, the array gets a first-dimension bound of 1, so trgFator_Fetch
                ' no longer stops at its empty-array guard. The grid keeps only its three fixed
                ' columns.
                If .EOF Then
                    ReDim locArrayFator(1, 0)
                    Exit Sub
                End If

                ' Columns 0 to 3 are fixed and each factor adds one more. For example, 4 factors
                ' give a bound of 7 and a grid of 7 columns, with the factors in columns 4 to 7.
                ' Only row 0 exists at this point, and it receives the factor codes.
                ReDim locArrayFator(3 + .RecordCount, 0)
                trgFator.Columns = 3 + .RecordCount

                ' Starts at 3 and is incremented before use, so the first factor lands in column
                ' 4.
                locIndice = 3
                While Not .EOF
                    locIndice = locIndice + 1

                    ' Monta array
                    locArrayFator(locIndice, 0) = !cdFator.Value

                    ' Preenche header
                    trgFator.ColumnIndex = locIndice
                    ' The header is cut just after the first space to keep the numeric columns
                    ' narrow. For example, "Assiduidade Geral" gives "Assiduidade " with the
                    ' trailing space kept, while a one-word description is used whole.
                    If InStr(!dsFator.Value, " ") = 0 Then
                        trgFator.Column(locIndice).Header = !dsFator.Value
                    Else
                        trgFator.Column(locIndice).Header = Mid(!dsFator.Value, 1, InStr(!dsFator.Value, " "))
                    End If

                    trgFator.Column(locIndice).HeaderAlign = SUGridAlignment.RIGHT_ALIGN
                    trgFator.Column(locIndice).DataType = SUGridColumnDataType.NUMBER
                    trgFator.Column(locIndice).Alignment = SUGridAlignment.RIGHT_ALIGN
                    trgFator.Column(locIndice).Editable = True
                    ' Weights are edited as numbers with four decimal places.
                    trgFator.Column(locIndice).Mask = "###0.0000"
                    .MoveNext()
                End While
            Finally
                .Close()
            End Try
        End With
    End Sub

    '****************************************************************************
    ' Nome: Form_Load
    ' Alvo: Carrega propriedades padrão dos controles
    '****************************************************************************
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)
            ' The grid starts with no rows. Its content comes from locArrayFator through
            ' trgFator_Fetch.
            trgFator.Rows = 0
            ' Centraliza formulário
            Call supCentralizaForm(Form)
            mskcdAvaliacao.Description = ""
            ' A first-dimension bound of 0 is what trgFator_Fetch checks to know no evaluation has
            ' been read yet.
            ReDim locArrayFator(0, 0)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    '****************************************************************************
    ' Nome: mskcdAvaliacao_ButtonClick
    ' Alvo: Abre consulta e preenche campo AvaliacaoCodigo
    '****************************************************************************
    Public Sub mskcdAvaliacao_ButtonClick()

        Try
            ' Fills the global lookup settings that supConsultaTabela reads: table, fields, column
            ' titles and widths, the field to return, and the query ordered by code.
            glbTituloConsulta = "Avaliação"
            glbNomeTabela = "AV_Avaliacao"
            glbCampo = "[cdAvaliacao] " & _
                       "[dsAvaliacao]"
            glbNomeColunas = "[Código] " & _
                             "[Descrição]"
            glbTamanhoColunas = "6 50"

            glbRetorno = "cdAvaliacao"
            glbSQL = "Select * from AV_Avaliacao "
            glbSQL = glbSQL & " order by cdAvaliacao"
            glbNomeDatabase = ""

            ' Indica ODBC Direto
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was picked. Otherwise the code is copied into
            ' the field and Tab is sent to move focus out of the field, as if the user had typed
            ' the code and left it. The global is then reset so a later lookup does not see a
            ' stale choice.
            If glbItemSelect <> "" Then
                ' Atribui item selecionado ao campo AvaliacaoCodigo
                mskcdAvaliacao.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    '****************************************************************************
    ' Nome: mskcdAvaliacao_Leave
    ' Alvo: Leitura do campo AvaliacaoCodigo
    '****************************************************************************
    Public Sub mskcdAvaliacao_Leave()

        ' Funcao
        Try
            ' Stops quietly when the field fails validation or is empty, leaving the grid as it
            ' was.
            If Not supValidaCampo(mskcdAvaliacao) Then Exit Sub
            If Not supCampoPreenchido(mskcdAvaliacao) Then Exit Sub

            ' The array and grid are reset to the three fixed columns before reading, so factors
            ' from an earlier evaluation never remain.
            ReDim locArrayFator(0, 0)
            trgFator.Rows = 0
            trgFator.Columns = 3
            trgFator.Refresh(0)

            Call LeituraAvaliacao()

            ' LeituraAvaliacao leaves the description empty on a failed query or an unknown code.
            ' In that case saving and deleting are disabled. Otherwise each button is enabled
            ' according to the form's permissions.
            If mskcdAvaliacao.Description = "" Then
                Call supSMsgBox("Avaliação não cadastrada.", vbExclamation)
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                supVoltaCampo(mskcdAvaliacao)
            Else
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            End If

            ' Locks the evaluation once read, because the factor columns built from it must not
            ' change while functions are being edited.
            mskcdAvaliacao.Enabled = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    '****************************************************************************
    ' Nome: mskcdCargo_ButtonClick
    '****************************************************************************
    Public Sub mskcdCargo_ButtonClick()

        Try
            ' Campos da Tabela
            glbTituloConsulta = "Cargo"
            glbNomeTabela = "Cargo"
            glbCampo = "[cdCargo] " & _
                       "[dscargo]"
            glbNomeColunas = "[Código] " & _
                             "[Descrição]"
            glbTamanhoColunas = "6 30"

            glbRetorno = "cdCargo"
            glbSQL = "Select * from Cargo "
            glbSQL = glbSQL & " order by cdCargo"
            glbNomeDatabase = ""

            ' Indica ODBC Direto
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' Atribui item selecionado ao campo CargoCodigo
                mskcdCargo.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    '****************************************************************************
    ' Nome: mskcdCargo_Leave
    ' Alvo: Leitura do campo CargoCodigo
    '****************************************************************************
    Public Sub mskcdCargo_Leave()

        Dim locSQL As String
        Dim snp As DAORecordset

        ' Funcao
        Try
            ' Foi alterado para justificar a presença da função de
            ' validação que está no formulário (FormName.vb).
            If Not supValidaCampo(mskcdCargo) Then Exit Sub
            If Not supCampoPreenchido(mskcdCargo) Then Exit Sub

            ' The cargo must exist before its functions are loaded. An unknown code shows a
            ' message, disables saving and deleting, and returns focus to the field.
            locSQL = String.Format("SELECT * FROM Cargo WHERE cdcargo = {0}", NumeroSQL(mskcdCargo.Text))
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snp) Then
                mskcdCargo.Description = ""
                Exit Sub
            End If
            With snp
                Try
                    If Not .EOF Then
                        mskcdCargo.Description = !dsCargo.Value
                        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    Else
                        Call supSMsgBox("Cargo não cadastrado.", vbExclamation)
                        sbbButtonBar.Buttons("Grava").Enabled = False
                        sbbButtonBar.Buttons("Exclui").Enabled = False
                        Call supVoltaCampo(mskcdCargo)
                        Exit Sub
                    End If
                Finally
                    .Close()
                End Try
            End With

            ' Leitura de CargoFuncao e AV_FatorCargo para montar
            ' array projetado com Função, Cargo, Avaliação, Fator
            locSQL = String.Format("SELECT distinct 
                    AV_FatorCargo.cdCargo
                    ,AV_FatorCargo.cdFuncao
                    ,CargoFuncao.dsFuncao
                FROM CargoFuncao, AV_FatorCargo
                WHERE CargoFuncao.cdCargo = AV_FatorCargo.cdCargo
                    AND CargoFuncao.cdFuncao = AV_FatorCargo.cdFuncao
                    AND AV_FatorCargo.cdCargo = {0}
                    AND AV_FatorCargo.cdAvaliacao = {1}
                ORDER BY AV_FatorCargo.cdCargo, AV_FatorCargo.cdFuncao", NumeroSQL(mskcdCargo.Text), NumeroSQL(mskcdAvaliacao.Text))
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            With snpWork
                Try
                    While Not .EOF
                        ' Grows only the row dimension. ReDim Preserve may change only the last
                        ' dimension, which is why rows are the second index.
                        ReDim Preserve locArrayFator(UBound6(locArrayFator, 1), UBound6(locArrayFator, 2) + 1)

                        locArrayFator(1, UBound6(locArrayFator, 2)) = !cdFuncao.Value
                        locArrayFator(2, UBound6(locArrayFator, 2)) = !dsFuncao.Value

                        ' For each function, all of its weight records for the cargo are read. The
                        ' function code is quoted with single quotes doubled because it is
                        ' compared as text.
                        locSQL = String.Format("SELECT * 
                        FROM AV_FatorCargo
                        WHERE cdCargo = {0}
                            AND cdFuncao = '{1}'
                        ORDER BY cdFator", !cdcargo.Value, Replace(Convert.ToString(!cdFuncao.Value), "'", "''"))
                        Try
                            If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snp) Then
                                With snp
                                    If Not .EOF Then
                                        ' Column 3 takes the evaluation code from the first weight
                                        ' record found.
                                        locArrayFator(3, UBound6(locArrayFator, 2)) = !cdAvaliacao.Value
                                        While Not .EOF
                                            ' The weight goes in column 3 plus cdFator. For
                                            ' example, factor 2 lands in column 5, so the stored
                                            ' factor code determines the column.
                                            locArrayFator(3 + !cdFator.Value, UBound6(locArrayFator, 2)) = !nrPesoFator.Value
                                            .MoveNext()
                                        End While
                                    End If
                                End With
                            End If
                        Finally
                            snp.Close()
                        End Try

                        .MoveNext()
                    End While
                Finally
                    .Close()
                End Try
            End With

            ' Appends one empty row after the loaded functions for a new entry. For example, with
            ' two functions the bound moves from 2 to 3 and the grid shows 3 rows, the last one
            ' blank.
            ReDim Preserve locArrayFator(UBound6(locArrayFator, 1), UBound6(locArrayFator, 2) + 1)
            trgFator.Rows = UBound6(locArrayFator, 2)
            If trgFator.Rows > 0 Then
                trgFator.ColumnIndex = 1
            End If
            ' Selects the first data row only when there is at least one loaded function besides
            ' the blank row.
            If UBound6(locArrayFator, 2) > 1 Then
                trgFator.RowIndex = 1
            End If

            ' Locks the cargo so its rows cannot be mixed with another cargo's functions before
            ' saving or clearing.
            mskcdCargo.Enabled = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    '****************************************************************************
    ' Nome: sbbButtonBar_Exclui
    ' Alvo: Quando o usuario clicar no botão Exclui
    '****************************************************************************
    Public Sub sbbButtonBar_Exclui()

        Dim locSQL As String

        Try
            ' Le confirmação do usuario
            If Not supConfirmaExclusao() Then Exit Sub

            ' Verifica se usuario esta autorizado a fazer a operacao
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            Call supBeginTrans()

            Try
                ' Comando SQL
                locSQL = String.Format("DELETE 
                    FROM AV_FatorCargo 
                    WHERE cdAvaliacao = {0}
                        AND cdCargo = {1}
                        AND cdFuncao <> '' ", NumeroSQL(mskcdAvaliacao.Text), NumeroSQL(mskcdCargo.Text))

                ' A failed statement rolls back and exits without clearing the form, so the user
                ' keeps the data on screen.
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

            Catch ex As Exception
                ' Rolls back and rethrows, so the outer handler reports the error and the form is
                ' not cleared.
                supRollback()
                Throw

            End Try

            ' Runs only after a successful commit.
            sbbButtonBar_Limpa()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    '****************************************************************************
    ' Nome: sbbButtonBar_Grava
    ' Alvo: Quando o usuario clicar no botão Grava
    '****************************************************************************
    Public Sub sbbButtonBar_Grava()

        Dim locSQL As String
        Dim locIndice As Short
        Dim locIndiceFator As Short

        Try
            ' Validações de campos
            If Not supCampoPreenchido(mskcdAvaliacao) Then Exit Sub
            If Not supCampoPreenchido(mskcdCargo) Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            supBeginTrans()

            Try
                ' Saving replaces rather than merges. All function weights of this cargo and
                ' evaluation are deleted first, then rewritten from the array inside the same
                ' transaction, so any failure restores the old rows.
                locSQL = String.Format("DELETE 
                    FROM AV_FatorCargo 
                    WHERE cdAvaliacao = {0}
                        AND cdCargo = {1}
                        AND cdFuncao <> '' ", NumeroSQL(mskcdAvaliacao.Text), NumeroSQL(mskcdCargo.Text))

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Rows with an empty function code are skipped, such as the trailing blank row
                ' added when the cargo is read.
                For locIndice = 1 To UBound6(locArrayFator, 2)
                    If Not locArrayFator(1, locIndice) = "" Then
                        ' Writes one record per factor column, with cdFator set to the column
                        ' minus 3. For example, with factors in columns 4 and 5, a function gets
                        ' two records with cdFator 1 and 2. Each weight is passed through
                        ' supConverteNumeroFormatoAmericano before going into the SQL.
                        For locIndiceFator = 4 To UBound6(locArrayFator, 1)
                            locSQL = String.Format("INSERT INTO AV_FatorCargo
                            (
                                cdCargo
                                ,cdFuncao
                                ,cdAvaliacao
                                ,cdFator
                                ,nrPesoFator
                            ) 
                            VALUES 
                            (
                                {0}
                                ,'{1}'
                                ,{2}
                                ,{3}
                                ,{4}
                            )", NumeroSQL(mskcdCargo.Text), Replace(Convert.ToString(locArrayFator(1, locIndice)), "'", "''"), NumeroSQL(mskcdAvaliacao.Text), locIndiceFator - 3,
                                    supConverteNumeroFormatoAmericano(locArrayFator(locIndiceFator, locIndice)))

                            ' The first failed insert rolls back the delete and every earlier
                            ' insert.
                            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If
                        Next
                    End If
                Next locIndice

                Call supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw

            End Try

            ' Clears the form only after the commit succeeds.
            sbbButtonBar_Limpa()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    '****************************************************************************
    ' Nome: sbbButtonBar_Imprime
    ' Alvo: Chamar codigo que faz a impressao
    '****************************************************************************
    Public Sub sbbButtonBar_Imprime()

        Dim locSQL As String
        Dim locCodigo As String
        Dim snp As DAORecordset

        Try
            ' Carrega os indicadores e os itens da form 39
            locSQL = "SELECT 
                    IndicadorFuncional.cdIndicador
                    ,IndicadorFuncional.dsIndicador
                    ,IndicadorFuncionalSequencia.nrSequencia
                    ,IndicadorFuncionalSequencia.dsSequencia  
                FROM IndicadorFuncional, IndicadorFuncionalSequencia  
                WHERE IndicadorFuncional.cdIndicador = IndicadorFuncionalSequencia.cdIndicador  
                ORDER BY IndicadorFuncional.CdIndicador, IndicadorFuncionalSequencia.nrSequencia"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snp) Then
                Exit Sub
            End If

            ' An empty result shows a message instead of opening an empty report.
            If snp.EOF Then
                Call supSMsgBox("Tabela vazia.", vbExclamation)
                Exit Sub
            End If

            If Not supInicializaRelatorio(213, "<@" & glbNomeEmpresa & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Sub
            ' The starting value " " differs from any real indicator code read here, so the first
            ' record always opens a group.
            locCodigo = " "
            With snp
                Try
                    While Not .EOF
                        ' Stops reading when the user cancels the report. The Finally block still
                        ' closes the recordset and the report is still finalized.
                        If glbRelatorioCancelado Then Exit While

                        ' When the indicator changes, a blank line is printed, then the code and
                        ' description appear on the group's first line only. Later lines of the
                        ' same indicator leave those columns blank.
                        If locCodigo <> CStr(!cdIndicador.Value) Then
                            Call supImprimeLinha(" ", "")
                            locCodigo = !cdIndicador.Value
                            glbColunas(1).dsTexto = !cdIndicador.Value
                            glbColunas(2).dsTexto = " "
                            glbColunas(3).dsTexto = !dsIndicador.Value
                        Else
                            glbColunas(1).dsTexto = " "
                            glbColunas(2).dsTexto = " "
                            glbColunas(3).dsTexto = " "
                        End If

                        glbColunas(4).dsTexto = " "
                        ' The sequence is printed zero-padded to four digits before its
                        ' description. For example, sequence 7 gives "0007-" followed by the text.
                        glbColunas(5).dsTexto = Format6(!nrSequencia.Value, "0000", 0, 0) & "-" & !dsSequencia.Value

                        supMontaImprimeLinhaDetalhe()
                        .MoveNext()
                    End While
                Finally
                    .Close()
                End Try
            End With

            Call supFinalizaRelatorio(Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    '****************************************************************************
    ' Nome: sbbButtonBar_Limpa
    ' Alvo: Quando o usuario clicar no botão Limpa
    '****************************************************************************
    Public Sub sbbButtonBar_Limpa()

        Try
            ' Restores the state set by Form_Load. Both code fields are unlocked and emptied, the
            ' grid drops back to its three fixed columns, saving and deleting are disabled, and
            ' focus returns to the evaluation field.
            ReDim locArrayFator(0, 0)
            mskcdAvaliacao.Enabled = True
            mskcdCargo.Enabled = True
            mskcdAvaliacao.Clear()
            mskcdCargo.Clear()
            trgFator.Rows = 0
            trgFator.Columns = 3
            trgFator.Refresh(0)
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Call supVoltaCampo(mskcdAvaliacao)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    '****************************************************************************
    ' Nome: trgFator_ButtonClick
    ' Alvo: Para tratar o click de cada botão da Grid
    '****************************************************************************
    Public Sub trgFator_ButtonClick()

        Try
            ' Only the function column configures a lookup. It offers functions of the typed cargo
            ' that have no weight record for that cargo yet.
            Select Case trgFator.ColumnIndex
                Case 1
                    glbTituloConsulta = "Função"
                    glbNomeTabela = "Função"
                    glbCampo = "[cdFuncao]" & _
                               "[dsFuncao]"
                    glbNomeColunas = "[Código] " & _
                                     "[Descrição]"
                    glbTamanhoColunas = "6 30"

                    glbRetorno = "cdFuncao"
                    glbSQL = "Select * from CargoFuncao "
                    glbSQL = glbSQL & " Where cdCargo = " & NumeroSQL(mskcdCargo.Text)
                    glbSQL = glbSQL & " and cdFuncao not in (Select cdFuncao from AV_FatorCargo Where cdCargo = " & NumeroSQL(mskcdCargo.Text) & ")"
                    glbSQL = glbSQL & " order by cdFuncao"
                    glbNomeDatabase = ""

                    ' Indica ODBC Direto
                    glbConnect = glbDatabaseEmpresaODBC.Connect

            End Select

            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' The chosen code is placed into the current grid cell by supTGItemSelect, and Tab
                ' then moves on so the cell's validation runs.
                supTGItemSelect(trgFator)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    '****************************************************************************
    ' Nome: trgFator_RowDelete
    ' Alvo: Tratar remocao de uma linha do array
    '****************************************************************************
    Public Sub trgFator_RowDelete(ByVal Row As Integer)

        Dim locColuna As Short
        Dim locLinha As Short

        Try
            ' Sai se não tem botão excluir para o usuário
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then Exit Sub

            ' Shifts every later row up by one over columns 1 to the last factor, then drops the
            ' last row. For example, with rows 1 to 3 and row 2 deleted, row 3 is copied into row
            ' 2 and the bound becomes 2. Column 0 and row 0 are not touched.
            For locLinha = Row + 1 To UBound6(locArrayFator, 2)
                For locColuna = 1 To UBound6(locArrayFator, 1)
                    locArrayFator(locColuna, locLinha - 1) = locArrayFator(locColuna, locLinha)
                Next
            Next

            ' This changes only the array. The database is updated by the next Grava.
            ReDim Preserve locArrayFator(UBound6(locArrayFator, 1), UBound6(locArrayFator, 2) - 1)
            trgFator.Rows = UBound6(locArrayFator, 2)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    '****************************************************************************
    ' Nome: trgFator_Fetch
    ' Alvo: Pega conteúdo das células do grid
    '****************************************************************************
    Public Sub trgFator_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgFator.Fetch

        Try
            ' Leaves the cell empty until an evaluation has widened the array past column 0.
            If UBound6(locArrayFator, 1) = 0 Then Exit Sub

            ' Every branch reads the same cell, column col of row Row, with blanks trimmed.
            Select Case col
                Case 1
                    Value = Trim(locArrayFator(1, Row))
                Case 2
                    Value = Trim(locArrayFator(2, Row))
                Case 3
                    Value = Trim(locArrayFator(3, Row))
                Case Else
                    Value = Trim(locArrayFator(col, Row))
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    '****************************************************************************
    ' Nome: trgFator_RowInsert
    ' Alvo: Tratar inclusão de uma linha no array
    '****************************************************************************
    Public Sub trgFator_RowInsert(ByVal Row As Integer)

        Try
            ' A new row is always added at the end of the array, whatever Row is, and the grid row
            ' count follows the array bound.
            ReDim Preserve locArrayFator(UBound6(locArrayFator, 1), UBound6(locArrayFator, 2) + 1)

            ' Adiciona uma linha ao grid antes de chamar RowInsert
            trgFator.Rows = UBound6(locArrayFator, 2)
            trgFator.Refresh(0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    '****************************************************************************
    ' Nome: trgFator_CellValidate
    ' Alvo: Tratar validação da célula após digitação
    '****************************************************************************
    Public Sub trgFator_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFator.CellValidate

        Dim locIndice As Short
        Dim locSQL As String

        Try
            ' Failing the grid's own validation leaves the cell unchanged without cancelling the
            ' edit.
            If Not supValidaCampo(trgFator) Then Exit Sub

            Select Case col
                Case 1
                    ' Clearing the function code is accepted without any lookup or array change.
                    If Value = "" Then Exit Sub

                    ' Rejects a function already used on another row. The current row is excluded
                    ' so that re-entering the same code in place is allowed.
                    For locIndice = 1 To UBound6(locArrayFator, 2)
                        If locArrayFator(1, locIndice) = Value And locIndice <> Row Then
                            Call supSMsgBox("Função já informada.", vbExclamation)
                            SendKeys("{HOME}", False)
                            ' Setting Cancel rejects the edit, and Home moves the cursor back to
                            ' the start of the cell.
                            Cancel = True
                            Exit Sub
                        End If
                    Next locIndice

                    locSQL = String.Format("SELECT * 
                        FROM CargoFuncao 
                        WHERE cdCargo = {0} 
                            AND cdFuncao = '{1}' ", NumeroSQL(mskcdCargo.Text), Replace(Value, "'", "''"))
                    ' The function must belong to the typed cargo in CargoFuncao. When found, its
                    ' description fills column 2. When missing, column 2 is blanked and the edit
                    ' is rejected.
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpTemp) Then
                        Call supSMsgBox("Erro na Leitura de Cargo.", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    With snpTemp
                        Try
                            If Not .EOF Then
                                locArrayFator(2, Row) = !dsFuncao.Value
                            Else
                                locArrayFator(2, Row) = ""
                                Call supSMsgBox("Função não cadastrada.", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Finally
                            .Close()
                        End Try
                    End With

                    ' Deve apresentar os pesos cadastrados na visão do cargo,
                    ' pois é na visão do cargo que os pesos serão definidos
                    ' para uma função. Caso ainda não haja, deve ser solicitado
                    ' que eles sejam definidos.
                    locSQL = String.Format("SELECT * 
                        FROM AV_FatorCargo 
                        WHERE cdCargo = {0} 
                            AND cdFuncao <> '' 
                        ORDER BY cdFator", NumeroSQL(mskcdCargo.Text))
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpTemp) Then
                        Call supSMsgBox("Erro na Leitura de Fator.", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    With snpTemp
                        Try
                            If Not .EOF Then
                                If !cdAvaliacao.Value = mskcdAvaliacao.Text Then
                                    locArrayFator(3, Row) = !cdAvaliacao.Value
                                    While Not .EOF
                                        locArrayFator(3 + !cdFator.Value, Row) = !nrPesoFator.Value
                                        .MoveNext()
                                    End While
                                Else
                                    ' A cargo already weighted under another evaluation is
                                    ' refused, and the message names that evaluation. When no
                                    ' records exist, the row keeps blank weights to be typed by
                                    ' the user.
                                    Call supSMsgBox("Cargo " & Value & " já informado para a Avaliação " & !cdAvaliacao.Value, vbExclamation)
                                    SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Finally
                            .Close()
                        End Try
                    End With

                    ' The code is stored only after every check passes, so a rejected code never
                    ' reaches the array.
                    locArrayFator(1, Row) = Value
                    trgFator.Refresh(trgFator.RowIndex)

                Case Else
                    ' Factor cells are stored exactly as typed. Their number format comes from the
                    ' column mask set in LeituraAvaliacao.
                    locArrayFator(col, Row) = Value
                    trgFator.Refresh(trgFator.RowIndex)
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

#Region " Controles do Formulario (Designer)"

    Public WithEvents mskcdAvaliacao As SUControls.ISUMask
    Public WithEvents trgFator As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskcdCargo As SUControls.ISUMask

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
#End Region

End Class
