Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SUControls
Imports SULibrary
Imports GP.Comum
Imports Torravo.GP.modComum
Imports VBLibrary


Partial Public Class clrEmissaoRPA
    Inherits SULibrary.SUControlador

#Region " Códigos de procedimentos default "

    ''' <summary>
    ''' Appends one empty entity row, unless some row already holds code "0". Growing the array by
    ''' one and setting the grid's row count to the new upper bound keeps grid row N mapped to array
    ''' element N.
    ''' </summary>
    Private Sub IncluiNovaLinhaEntidade()

        Dim RowPos As Short

        ' A row whose trimmed code is "0" means "all entities", or a row still waiting for a code,
        ' so no further row is added while one exists.
        For RowPos = 0 To UBound6(glfMatrizEntidade)
            If Trim(glfMatrizEntidade(RowPos).campo1) = "0" Then
                Exit Sub
            End If
        Next RowPos

        ReDim Preserve glfMatrizEntidade(UBound6(glfMatrizEntidade) + 1)
        trgEntidade.Rows = UBound6(glfMatrizEntidade)
        trgEntidade.Refresh()

    End Sub

    Private Sub InicializaObjetos()

        trgEntidade.Clear()
        ReDim glfMatrizEntidade(0)
        Call IncluiNovaLinhaEntidade()
        glfMatrizEntidade(1).campo1 = "0"
        glfMatrizEntidade(1).campo2 = "0"
        glfMatrizEntidade(1).campo3 = "Todos"
        trgEntidade.Refresh()

        ' Empties the reprint array down to the unused element 0, matching the cleared reprint
        ' grid.
        ReDim glfMatrizReciboGPS(0)

        trgReimpressao.Clear()

    End Sub

    Private Sub Limpa_Options()

        On Error GoTo Trata_Erro

        ReDim glfMatrizEntidade(0)

        ReDim Preserve glfMatrizEntidade(UBound6(glfMatrizEntidade) + 1)

        trgEntidade.Rows = 1
        trgEntidade.Refresh()

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Returns the screen to its starting state: default entity row, empty dates and notes, reprint
    ''' unchecked, and neither simulate nor update selected.
    ''' </summary>
    Private Sub LimpaCampos()

        'Limpeza de variável
        Call InicializaObjetos()

        mskDtDe.Text = ""
        mskdtAte.Text = ""
        txtObservacoes.Text = ""
        chkReimpressao.Checked = False

        optSimula.Value = False
        optAtualiza.Value = False


        'Pega a Mensagem já cadastrada para a Comunicação
        mskcd.Text = "1"
        ' Loads the stored message with code 1 into mskcd's description. If no row exists, the
        ' description keeps its previous value.
        If supCreateRecordset("SELECT dsMensagem FROM EntidadeExternaParametros WHERE cdMensagem = 1", 0 _
                            , glbDataBaseEmpresa _
                            , glbDataBaseEmpresaODBC _
                            , TipoRecordset.snpOpenForwardOnly _
                            , glbPlataforma _
                            , snpWork) Then
            With snpWork
                Try
                    If Not .EOF Then
                        mskcd.Description = .Fields("dsMensagem").Value
                    End If
                Finally
                    ' Runs in Finally, so the recordset is closed whether or not a row was read.
                    .Close()
                End Try
            End With
        End If


    End Sub

#End Region

#Region " Códigos de Controles "

    ''' <summary>
    ''' Validates the "Até" date when focus leaves it and sends focus back to the field on any
    ''' rejection.
    ''' </summary>
    Public Sub MskDtAte_Leave()

        On Error GoTo Trata_Erro

        If Not supValidaCampo(mskdtAte) Then Exit Sub

        If Not supCampoPreenchido(mskdtAte) Then Exit Sub

        ' Compares the date as a yyyymm number. For example, 15/03/2024 becomes 202403 and passes,
        ' while any date in January 1753 or earlier, which gives 175301 or less, is rejected.
        If CDbl(Format6(mskdtAte.Text, "yyyymm")) < 175302 Then
            Call supSMsgBox("Até não pode ser menor que 01/01/1753 (" & mskdtAte.Text & ").", MsgBoxStyle.Exclamation)
            Call supVoltaCampo(mskdtAte)
        ElseIf CDbl(Mid(mskdtAte.Text, 7)) < 1753 Then
            Call supSMsgBox("Até não pode ser menor que 01/01/1753 (" & mskdtAte.Text & ").", MsgBoxStyle.Exclamation)
            Call supVoltaCampo(mskdtAte)
        ElseIf mskdtAte.Text <> "" Then
            ' The end date may not come before the start date. With De 10/03/2024 and Até
            ' 05/03/2024, the message is shown and focus returns to Até.
            If CDate6(mskdtAte.Text) < CDate6(mskDtDe.Text) Then
                Call supSMsgBox("Valor final (" & mskdtAte.Text & ") não pode ser menor que valor inicial (" & mskDtDe.Text & ").", MsgBoxStyle.Information)
                Call supVoltaCampo(mskdtAte)
            End If
        Else
            Call supSMsgBox("Prencha o campo Até.", MsgBoxStyle.Information)
            Call supVoltaCampo(mskdtAte)
        End If

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Fills an empty start date with the global reference date when the field receives focus.
    ''' </summary>
    Public Sub mskDtDe_Enter()

        On Error GoTo Trata_Erro

        If mskDtDe.Text = "" Then mskDtDe.Text = glbDtRef

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validates the start date with the same 1753 checks as Até, then makes sure the range is
    ''' ordered.
    ''' </summary>
    Public Sub mskDtDe_Leave()

        On Error GoTo Trata_Erro

        If Not supValidaCampo(mskDtDe) Then Exit Sub

        If Not supCampoPreenchido(mskDtDe) Then Exit Sub

        If CDbl(Format6(mskDtDe.Text, "yyyymm")) < 175302 Then
            Call supSMsgBox("Data de Pagamento De não pode ser menor que 01/01/1753 (" & mskDtDe.Text & ").", MsgBoxStyle.Exclamation)
            Call supVoltaCampo(mskDtDe)
        ElseIf CDbl(Mid(mskDtDe.Text, 7)) < 1753 Then
            Call supSMsgBox("Data de Pagamento De não pode ser menor que 01/01/1753 (" & mskDtDe.Text & ").", MsgBoxStyle.Exclamation)
            Call supVoltaCampo(mskDtDe)
        Else
            ' When Até is not a valid date, it is derived as one month after De minus one day. For
            ' example, De 01/03/2024 gives 01/04/2024 and then 31/03/2024, while De 15/03/2024
            ' gives 14/04/2024.
            If Not IsDate6(mskdtAte.Text) And IsDate6(mskDtDe.Text) Then
                mskdtAte.Text = DateAdd6("d", -1, DateAdd6("m", 1, mskDtDe.Text))
            End If
            ' Runs after the default above, so Até already holds a date when De is valid.
            If CDate6(mskDtDe.Text) > CDate6(mskdtAte.Text) Then
                Call supSMsgBox("Data de Pagamento não pode ser maior que Até.", MsgBoxStyle.Information)
                Call supVoltaCampo(mskDtDe)
            End If
        End If

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Handles a tab switch; Tab is zero-based, so adding 1 makes case 1 the first tab.
    ''' </summary>
    Public Sub picTabs_Click(ByRef PreviousTab As Short)

        On Error GoTo Trata_Erro

        Select Case picTabs.Tab + 1
            Case 1
                ' Simulate and update options are available only on the first tab.
                optSimula.Enabled = True
                optAtualiza.Enabled = True
                Call supVoltaCampo(trgEntidade)
            Case 2
                optSimula.Enabled = False
                optAtualiza.Enabled = False
                ' The reprint array is always reset to the empty element 0 and the grid to zero
                ' rows. CarregaGrid is called only when the reprint box is checked; otherwise the
                ' grid stays empty.
                If chkReimpressao.Value <> 0 Then
                    ReDim glfMatrizReciboGPS(0)
                    trgReimpressao.Rows = UBound6(glfMatrizReciboGPS)
                    trgReimpressao.Refresh()

                    Call Me.CarregaGrid()
                Else
                    ReDim glfMatrizReciboGPS(0)
                    trgReimpressao.Rows = UBound6(glfMatrizReciboGPS)
                    trgReimpressao.Refresh()
                End If
                Call supVoltaCampo(picReimpressaoRAT)
        End Select

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Returns the entity name for a code, or "" when no row matches. If the recordset cannot be
    ''' created, no value is assigned and the function returns Nothing.
    ''' </summary>
    Private Function ProcuraEntidadeExterna(ByVal PEntidade As Short) As String

        Dim SQL As String
        Dim snpRecordset As DAORecordset

        SQL = String.Format("SELECT NmEntidade FROM EntidadeExterna WHERE CdEntidade  = {0}", PEntidade)


        If supCreateRecordset(SQL, 0 _
                                , glbDataBaseEmpresa _
                                , glbDataBaseEmpresaODBC _
                                , TipoRecordset.snpOpenForwardOnly _
                                , glbPlataforma _
                                , snpRecordset) Then

            With snpRecordset
                Try
                    If Not .EOF Then
                        ProcuraEntidadeExterna = .Fields("NmEntidade").Value
                        ' Exit Function inside the Try still runs the Finally block, so the
                        ' recordset is closed on both branches.
                        Exit Function
                    Else
                        ProcuraEntidadeExterna = ""
                        Exit Function
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

    End Function

    ''' <summary>
    ''' Creates a temporary table with the given name in the work database and then adds a clustered
    ''' primary key on cdEntidade, sqEntidade and sqPagtoEntidade. The key is therefore unique per
    ''' entity, sequence and payment sequence.
    ''' </summary>
    Private Function TabelaTempCria(ByVal nmTabela As String) As Short

        On Error GoTo Trata_Erro

        ' Either statement failing returns False before the next runs, so the key is added only
        ' after the table exists. Runtime errors also return False through Trata_Erro.
        If Not supCreateRecordset(String.Format("CREATE TABLE {0} 
                (cdEntidade INT NOT NULL
                ,sqEntidade INT NOT NULL
                ,sqPagtoEntidade INT NOT NULL
                ,cdFilialPagamento INT NOT NULL
                ,dsServico VARCHAR (50) NULL
                ,cdFormaPagamento INT NULL
                ,NmFilial VARCHAR (50) NULL
                ,CdMunicipio INT NULL
                ,cdPais INT NULL
                ,cdUF INT NULL
                ,cdLogradouro INT NULL
                ,dtEmissao DATETIME NULL
                ,ReimVlLiquido DOUBLE NULL
                ,ReimVlBruto DOUBLE NULL
                ,ReimVlINSS DOUBLE NULL
                ,ReimVlIRRF DOUBLE NULL
                ,ReimVlISS DOUBLE NULL
                ,ReimVlOutrasEntidades DOUBLE NULL
                ,ReimVlTxExpediente INT NOT NULL
                ,Observacao VARCHAR (120) NULL
                ,dsMensagem VARCHAR (120) NULL
                ,cdLocal INT NULL
                ,vlAliquotaBaseINSS Double NULL)", nmTabela), 128 _
                                    , glbDatabaseWork _
                                    , glbDataBaseWorkODBC _
                                    , TipoRecordset.snpOpenDynamicKeyset _
                                    , glbPlataforma _
                                    ) Then Return False

        ' Names the constraint by prefixing IDX to the table name, so each work table gets its own
        ' constraint name.
        If Not supCreateRecordset(String.Format("ALTER TABLE {0} WITH NOCHECK ADD CONSTRAINT IDX{1} PRIMARY KEY CLUSTERED (cdEntidade,sqEntidade,sqPagtoEntidade)",
                                                nmTabela, nmTabela), 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpOpenDynamicKeyset, glbPlataforma) Then Return False

        Return True

Trata_Erro:
        Call supTrataErro(Err, Nothing)
        Return False
    End Function

    ''' <summary>
    ''' Prepares the shared global lookup settings for the clicked column, opens the lookup with
    ''' supConsultaTabela, and copies any chosen value into the current grid cell.
    ''' </summary>
    Public Sub trgEntidade_ButtonClick()

        On Error GoTo Trata_Erro

        Select Case trgEntidade.ColumnIndex
            Case 1
                glbTituloConsulta = "Entidade Externa"
                glbNomeTabela = "EntidadeExterna"
                ' Column 1 lists only entities with tpInscricao = 2, the same filter CellValidate
                ' applies when a code is typed.
                glbCampo = "[CdEntidade] @[NmEntidade][cdCategoriaTrabalhador]"
                glbNomeColunas = "[Código] [Descrição] [Categoria do Trabalhador]"
                glbTamanhoColunas = "6 30"
                glbRetorno = "CdEntidade"
                glbSQL = "Select cdEntidade, nmEntidade, cdCategoriaTrabalhador "
                glbSQL = glbSQL & " From EntidadeExterna "
                glbSQL = glbSQL & " Where tpInscricao = 2"
                glbSQL = glbSQL & " order by NmEntidade"
                glbTituloConsulta = "Entidade Externa"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

            Case 2
                glbTituloConsulta = "Entidade Externa"
                glbNomeTabela = "EntidadeExternaPagamento"
                glbCampo = "[sqPagamento] [dsServico] [dtPagamento]"
                glbNomeColunas = "[Sequência de Pagamento] [Descrição do Serviço] [Data de Pagamento]"
                glbTamanhoColunas = "10 30 10"
                glbRetorno = "sqPagamento"
                ' Both dates must be valid before the payment lookup is built, because they bound
                ' dtPagamento in the query.
                If Not IsDate6(mskDtDe.Text) Then
                    Call supSMsgBox("Informe a data de Início.", MsgBoxStyle.Exclamation)
                    Call modRotinas.SendKeys("{HOME}", False)
                    Call supVoltaCampo(mskDtDe)
                    Exit Sub
                End If
                If Not IsDate6(mskdtAte.Text) Then
                    Call supSMsgBox("Informe a data de fim.", MsgBoxStyle.Exclamation)
                    Call modRotinas.SendKeys("{HOME}", False)
                    Call supVoltaCampo(mskdtAte)
                    Exit Sub
                End If

                glbSQL = "Select sqPagamento, dsServico, dtPagamento "
                glbSQL = glbSQL & " From EntidadeExternaPagamento "
                glbSQL = glbSQL & " Where cdEntidade = " & CLng(Val(glfMatrizEntidade(trgEntidade.RowIndex).campo1))
                glbSQL = glbSQL & " And ((dtPagamento "
                ' Dates are written between # delimiters in mm/dd/yyyy order. For example, De
                ' 01/03/2024 becomes #03/01/2024#.
                glbSQL = glbSQL & " Between #" & Format6(mskDtDe.Text, "mm/dd/yyyy") & "# And #" & Format6(mskdtAte.Text, "mm/dd/yyyy") & "#)) "
                glbSQL = glbSQL & " Order By sqPagamento"
                If glfMatrizEntidade(trgEntidade.RowIndex).campo1 = "0" Then
                    Call supSMsgBox("Código da Entidade não informado.", MsgBoxStyle.Exclamation)
                    Call modRotinas.SendKeys("{HOME}", False)
                    Exit Sub
                End If
                glbTituloConsulta = "Entidade Externa - Sequência de Pagamento"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

            Case Else
                Exit Sub
        End Select

        Call supConsultaTabela()

        ' A non-empty selection is written into the current cell and focus tabs forward.
        ' glbItemSelect is then reset so a later lookup does not reuse the old choice.
        If glbItemSelect <> "" Then
            Call supTGItemSelect(trgEntidade)
            Call modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If


        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Blocks moving into the sequence column while the row has no entity code. Val of "" or "0"
    ''' gives 0, so the cursor is sent back to column 1.
    ''' </summary>
    Public Sub trgEntidade_ColumnChange()

        On Error GoTo Trata_Erro

        Select Case trgEntidade.ColumnIndex

            Case 2
                If Val(glfMatrizEntidade(trgEntidade.RowIndex).campo1) = 0 Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                    trgEntidade.ColumnIndex = 1
                End If
        End Select

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Virtual-grid callback that reads grid row Row straight from array element Row, trimming each
    ''' of the three text fields.
    ''' </summary>
    Public Sub trgEntidade_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEntidade.Fetch

        On Error GoTo Trata_Erro

        Select Case Col
            Case 1
                Value = Trim(glfMatrizEntidade(Row).campo1)
            Case 2
                Value = Trim(glfMatrizEntidade(Row).campo2)
            Case 3
                Value = Trim(glfMatrizEntidade(Row).campo3)

        End Select

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgEntidade_Enter()

        On Error GoTo Trata_Erro

        Call supTGGotFocus(trgEntidade)

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Both row events are delegated to the shared routines, which keep the entity array and the
    ''' grid row count in step.
    ''' </summary>
    Public Sub trgEntidade_RowInsert(Row As Integer)

        On Error GoTo Trata_Erro

        Call IncluiNovaLinhaEntidade()

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgEntidade_RowDelete(Row As Integer)

        On Error GoTo Trata_Erro

        Call ExcluiNovaLinhaEntidade()

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validates a typed entity code (column 1) or payment sequence (column 2). Setting Cancel to
    ''' True keeps the cell in edit so the value is not accepted.
    ''' </summary>
    Public Sub trgEntidade_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEntidade.CellValidate

        On Error GoTo Trata_Erro
        Dim strSQL As String
        Select Case Col
            Case 1
                If Value = "" Then
                    If Row < UBound6(glfMatrizEntidade) Then
                        Cancel = False
                        Call ExcluiNovaLinhaEntidade()
                        Exit Sub
                    Else
                        If Row = 1 Then
                            glfMatrizEntidade(Row).campo1 = "0"
                            glfMatrizEntidade(Row).campo2 = "0"
                            glfMatrizEntidade(Row).campo3 = "Todos"
                            trgEntidade.Refresh()
                            Exit Sub
                        End If

                    End If
                Else
                    ' Val turns the typed text into a number before it is formatted into the
                    ' query. For example, "12" gives cdEntidade = 12, and non-numeric text gives
                    ' 0.
                    strSQL = String.Format("SELECT 
                                cdEntidade
                                ,nmEntidade
                                ,cdCategoriaTrabalhador 
                            FROM EntidadeExterna
                            WHERE tpInscricao = 2
                                AND cdEntidade = {0}", CLng(Val(Value)))
                    If Not supCreateRecordset(strSQL, 0 _
                                        , glbDataBaseEmpresa _
                                        , glbDataBaseEmpresaODBC _
                                        , TipoRecordset.snpOpenForwardOnly _
                                        , glbPlataforma _
                                        , snpRelatorio) Then Exit Sub
                    With snpRelatorio
                        If .EOF Then
                            Call supSMsgBox("Código não cadastrado.", MsgBoxStyle.Exclamation)
                            Call modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        Else
                            If Row = 1 And Val(Value) = 0 Then
                                glfMatrizEntidade(Row).campo1 = Value
                                glfMatrizEntidade(Row).campo2 = "0"
                                glfMatrizEntidade(Row).campo3 = "Todos"
                                trgEntidade.Refresh()
                                Exit Sub
                            Else
                                ' The name is looked up again through BuscaDescricao. An empty
                                ' result rejects the code even though the first query found a row.
                                glfMatrizEntidade(Row).campo3 = BuscaDescricao("EntidadeExterna", Value, "cdEntidade", "nmEntidade")
                                If glfMatrizEntidade(Row).campo3 = "" Then
                                    Call supSMsgBox("Entidade não cadastrada.", MsgBoxStyle.Exclamation)
                                    Call modRotinas.SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                Else
                                    glfMatrizEntidade(Row).campo3 = BuscaDescricao("EntidadeExterna", Value, "cdEntidade", "nmEntidade")
                                    trgEntidade.Refresh()
                                End If
                            End If
                        End If
                    End With
                End If
                ' Reached only on paths that did not exit early, so the array keeps the typed code
                ' only after it passed validation.
                glfMatrizEntidade(Row).campo1 = Value
            Case 2
                If Value <> "" Then
                    ' The sequence must belong to the entity already stored in campo1 of the same
                    ' row.
                    strSQL = String.Format("SELECT
                                sqPagamento
                                ,dsServico
                                ,cdLocal
                            FROM EntidadeExternaPagamento 
                            WHERE cdEntidade = {0}
                                AND sqPagamento = {1}
                            ORDER BY sqPagamento", CLng(Val(glfMatrizEntidade(Row).campo1)), CLng(Val(Value)))
                    If supCreateRecordset(strSQL, 0 _
                                        , glbDataBaseEmpresa _
                                        , glbDataBaseEmpresaODBC _
                                        , TipoRecordset.snpOpenForwardOnly _
                                        , glbPlataforma _
                                        , snpRelatorio) Then
                        With snpRelatorio
                            ' A sequence of "0" is accepted even with no matching payment. Any
                            ' other sequence must exist, or the edit is cancelled.
                            If .EOF And Value <> "0" Then
                                Call supSMsgBox("Sequência não cadastrada.", MsgBoxStyle.Exclamation)
                                Call modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                            Else
                                glfMatrizEntidade(Row).campo2 = Value
                            End If
                        End With
                    End If
                Else
                    ' An empty sequence is always rejected, unlike an empty entity code, which may
                    ' remove the row.
                    Call supSMsgBox("Informe um valor.", MsgBoxStyle.Exclamation)
                    Call modRotinas.SendKeys("{HOME}", False)
                    Cancel = True
                End If
        End Select
        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgReimpressao_CellChange()

        On Error GoTo Trata_Erro

        Call supTGCellChange(trgReimpressao)

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Virtual-grid callback for the reprint grid, mapping columns 1 to 7 onto campo1 to campo7 of
    ''' glfMatrizReciboGPS at the same row index.
    ''' </summary>
    Public Sub trgReimpressao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgReimpressao.Fetch

        On Error GoTo Trata_Erro

        Select Case Col
            Case 1
                Value = Trim(glfMatrizReciboGPS(Row).campo1)
            Case 2
                Value = Trim(glfMatrizReciboGPS(Row).campo2)
            Case 3
                Value = Trim(glfMatrizReciboGPS(Row).campo3)
            Case 4
                Value = Trim(glfMatrizReciboGPS(Row).campo4)
            Case 5
                Value = Trim(glfMatrizReciboGPS(Row).campo5)
            Case 6
                Value = Trim(glfMatrizReciboGPS(Row).campo6)
            Case 7
                Value = Trim(glfMatrizReciboGPS(Row).campo7)
        End Select

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgReimpressao_Enter()

        On Error GoTo Trata_Erro

        Call supTGGotFocus(trgReimpressao)

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

#End Region

End Class
