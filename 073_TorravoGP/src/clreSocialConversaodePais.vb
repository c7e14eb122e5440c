' Lists the country codes currently stored in the database, lets the user pick an eSocial country
' code for each, and then rewrites every stored occurrence of the old code. When the form loads,
' preencheDsPaisEmpresa finds each column whose name contains cdPais, gathers their distinct
' non-zero values and fills one grid row per code found in PAIS. The user sets the destination per
' row, either by typing a numeric code that glfGrid_DepoisValidateCell checks against eSocial_Pais
' or by choosing one through the lookup button. sbbButtonBar_Grava then calls ConverteEmpresa for
' each completed row, once per database in RolEmpresas and once for the main database. glfGrid is
' the shared state: subInicializaGrid rebuilds it on every refill, and the event handlers and
' Grava read and write its current record.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clreSocialConversaodePais
    Inherits SULibrary.SUControlador

    Private WithEvents glfGrid As SULibrary.clsGridData

    ''' <summary>
    ''' Combo text that was last acted on, so cboBanco_Click can tell whether the selection really
    ''' changed.
    ''' </summary>
    Private locBanco As String = ""
    ''' <summary>
    ''' Stays False while Form_Load fills the combo, so setting ListIndex there does not clear the
    ''' form.
    ''' </summary>
    Private locClickBanco As Boolean

    Public WithEvents cboBanco As SUControls.ISUComboBox
    Public WithEvents trgConversaoPais As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub cboBanco_Click()
        Try
            ' Both conditions are needed: the text must differ from the last one handled, and
            ' loading must have finished.
            If cboBanco.Text <> locBanco And locClickBanco Then
                locBanco = cboBanco.Text

                Call supLimpaForm(Form)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the eSocial country lookup for the destination column. The global query settings must
    ''' all be set before supConsultaTabela is called. The chosen row comes back through
    ''' glbItemSelect, and supRetiraRetorno yields its fields in glbRetorno order: the code first,
    ''' then the description.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        Dim locCdPais As String = ""
        Dim dsPais As String = ""

        Try
            Select Case ColumnName
                Case "dsPaisDestino"
                    Dim locTituloConsulta As String = "Tabela País do eSocial"

                    glbTituloConsulta = locTituloConsulta
                    glbNomeTabela = "eSocial_Pais"
                    glbCampo = "[cdPaisDestino]" & "[dsPaisDestino]"
                    glbNomeColunas = "[Código]" & "[Descrição]"
                    glbRetorno = "cdPaisDestino" & " " & "dsPaisDestino"
                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                    glbSQL = "SELECT " _
                            & "CD_PAIS as cdPaisDestino," _
                            & "DS_PAIS as dsPaisDestino " _
                            & "FROM eSocial_Pais " _
                            & "ORDER BY CD_PAIS"

                    Call supConsultaTabela("", Nothing)

                    If glbItemSelect <> "" Then

                        ' Points the data buffer at the grid's current row so the fields below are
                        ' written to the row being edited.
                        glfGrid.Dados.Index = trgConversaoPais.RowIndex

                        locCdPais = supRetiraRetorno()
                        ' For example, if the lookup returns 105 and Brasil, cdPaisDestino becomes
                        ' "105" and the displayed text becomes "105 - Brasil".
                        dsPais = locCdPais & " - " & supRetiraRetorno()

                        glfGrid.Dados.Fields("cdPaisDestino").AsString = locCdPais
                        glfGrid.Dados.Fields("dsPaisDestino").AsString = dsPais

                        glfGrid.Atualiza()

                        ' Also writes the text into the active cell so the cell being edited shows
                        ' the chosen value.
                        glfGrid.PreencheCelulaAtiva(dsPais)

                        ' Clears the selection so a later lookup cannot reuse this result.
                        glbItemSelect = VB6VariantMethods.Null6

                    End If
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates typed destination codes. Only non-empty numeric input reaches the eSocial_Pais
    ''' query. Other input is handled by the Else branch.
    ''' </summary>
    Public Sub glfGrid_DepoisValidateCell(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.DepoisValidateCell
        Dim locsnpCodigoPais As DAORecordset
        Dim locSQL As String

        Try
            glfGrid.Dados.Index = Row

            Select Case ColumnName
                Case "dsPaisDestino"
                    If Value <> "" And VB6Methods.IsNumeric6(Value) Then


                        locSQL = "SELECT " _
                                & "CD_PAIS as cdPaisDestino," _
                                & "DS_PAIS as dsPaisDestino " _
                                & "FROM eSocial_Pais " _
                                & "WHERE cd_PAIS = " & Value
                        ' If the recordset cannot be created, the method leaves without changing
                        ' the row.
                        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC,
                                              TipoRecordset.snpSnapshot, glbPlataforma, locsnpCodigoPais) Then
                            Exit Sub
                        End If

                        If locsnpCodigoPais.RecordCount > 0 Then
                            ' The hidden column keeps the bare code, which Grava uses. The visible
                            ' column shows "code - description", in the same format as the lookup
                            ' button produces.
                            glfGrid.Dados.Fields("cdPaisDestino").AsInteger = locsnpCodigoPais("cdPaisDestino").Value
                            glfGrid.Dados.Fields(ColumnName).AsString = locsnpCodigoPais("cdPaisDestino").Value & " - " _
                                                                         & locsnpCodigoPais("dsPaisDestino").Value
                        Else
                            Call supSMsgBox("Código do País inválido para o eSocial.", 48)

                            ' Both fields are emptied, so Grava skips this row until a valid code
                            ' is entered.
                            glfGrid.Dados.Fields("cdPaisDestino").AsString = ""
                            glfGrid.Dados.Fields("dsPaisDestino").AsString = ""
                        End If

                        locsnpCodigoPais.Close()

                        glfGrid.AtualizaLinha(Row)
                    Else
                        ' Text in the description with no code behind it means free text was typed
                        ' instead of a code. The text is discarded so it cannot look like a valid
                        ' mapping.
                        If glfGrid.Dados.Fields("dsPaisDestino").AsString <> "" And glfGrid.Dados.Fields("cdPaisDestino").AsString = "" Then
                            Call supSMsgBox("Informe somente o código do País.", 48)
                            glfGrid.Dados.Fields("dsPaisDestino").AsString = ""

                            glfGrid.AtualizaLinha(Row)
                        End If

                    End If
            End Select


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies every completed mapping to all databases after the user's authorization for "Grava"
    ''' is checked. Rows are processed in grid order and each conversion matches by value. So if one
    ''' row's destination equals a later row's source code, values converted earlier are converted
    ''' again by the later row.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locsnpRolEmpresa As DAORecordset

        ' Lets pending UI events finish before the long-running updates start.
        VB6Methods.DoEvents6()

        On Error GoTo Trata_Erro
        '------------------------------------------------------------------
        'Ao clicar no botão Grava é executada esta parte da rotina
        '---------------------------------------------------------------

        'Antes de Gravar o Formulário, testar se o usuário possui esta autorização
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        glfGrid.Dados.MoveFirst()

        While glfGrid.Dados.EOF = False
            ' Only rows with both a current code and a chosen eSocial code are converted.
            ' Incomplete rows are skipped.
            If glfGrid.Dados.Fields("cdPais").AsString <> "" And glfGrid.Dados.Fields("cdPaisDestino").AsString <> "" Then


                ' RolEmpresas is read again for every row to be converted. Its nmFisicoDB field is
                ' passed as the database name that prefixes the table names.
                locSQL = "SELECT * FROM RolEmpresas"
                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma, locsnpRolEmpresa) Then
                    Exit Sub
                End If

                Do While Not locsnpRolEmpresa.EOF

                    Call ConverteEmpresa(glfGrid.Dados.Fields("cdPaisDestino").AsString, glfGrid.Dados.Fields("cdPais").AsString, locsnpRolEmpresa("nmFisicoDB").Value)

                    locsnpRolEmpresa.MoveNext()
                Loop

                ' An empty database name makes ConverteEmpresa work on the main database, and only
                ' that call applies the Nacionalidade rule.
                Call ConverteEmpresa(glfGrid.Dados.Fields("cdPaisDestino").AsString, glfGrid.Dados.Fields("cdPais").AsString, "")

            End If

            glfGrid.Dados.MoveNext()
        End While

        ' Clears the form after every row has been processed.
        Call supLimpaForm(Form)

        GoTo Fim
' supVerificaErro decides what happens next. Volta retries the failing statement through Resume.
' ReativaBotaoGravar clears the form. Any other result only restores the mouse pointer.
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case TrataErro.Volta
                Resume
            Case TrataErro.ReativaBotaoGravar
                Call supLimpaForm(Form)
            Case Else
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
Fim:
    End Sub

    ''' <summary>
    ''' Creates a new clsGridData bound to trgConversaoPais with four columns. Two hidden columns
    ''' hold the bare codes that Grava reads. The two visible columns show "code - description"
    ''' text. Because a fresh instance is created here, each refill starts with an empty buffer.
    ''' </summary>
    Private Sub subInicializaGrid()
        Dim cnTemp As clsContainer

        cnTemp = New clsContainer
        With trgConversaoPais
            .Clear()
            glfGrid = New clsGridData
            glfGrid.Grid = trgConversaoPais
            glfGrid.PermiteInserirRegistros = True
            glfGrid.PermiteExcluirRegistros = True
            glfGrid.ExcluirLinhaVaziaAoSair = False
            glfGrid.Editavel = True
            If supAmbienteDesktop() Then
                ' ExitMode is set through late binding, and only in the desktop environment.
                CObj(trgConversaoPais).ExitMode = SUGridSelectionExitMode.ExitMode_EX
            End If

            'Adiciona Colunas
            glfGrid.AdicionaColuna("cdPais", enuGridColumnType.gcText, "cdPais")
            With glfGrid.ColunaPorNome("cdPais")
                .Visivel = False
                .Obrigatorio = False
                .AlinhamentoConteudo = SUGridAlignment.AlignLeftTop
                .AlinhamentoTitulo = SUGridAlignment.AlignLeftTop
            End With

            glfGrid.AdicionaColuna("dsPais", enuGridColumnType.gcTextBlock, "Código do País Atual")
            With glfGrid.ColunaPorNome("dsPais")
                .Visivel = True
                .Obrigatorio = False
                .Largura = 30
                .AlinhamentoConteudo = SUGridAlignment.AlignLeftTop
                .AlinhamentoTitulo = SUGridAlignment.AlignLeftTop
            End With

            ' Hidden but editable, because the validation and lookup handlers write the chosen
            ' code here.
            glfGrid.AdicionaColuna("cdPaisDestino", enuGridColumnType.gcText, "cdPaisDestino")
            With glfGrid.ColunaPorNome("cdPaisDestino")
                .Editavel = True
                .Visivel = False
                .Obrigatorio = False
                .AlinhamentoConteudo = SUGridAlignment.AlignLeftTop
                .AlinhamentoTitulo = SUGridAlignment.AlignLeftTop
                .Largura = 15
            End With

            glfGrid.AdicionaColuna("dsPaisDestino", enuGridColumnType.gcTextBlock, "Código do País Novo")
            With glfGrid.ColunaPorNome("dsPaisDestino")
                .Editavel = True
                .Visivel = True
                ' Shows the button that raises ClickButton, which glfGrid_ButtonClick handles.
                .ExibirBotaoConsulta = True
                .Obrigatorio = False
                .AlinhamentoConteudo = SUGridAlignment.AlignLeftTop
                .AlinhamentoTitulo = SUGridAlignment.AlignLeftTop
                .Largura = 15
            End With

            'Redimensiona o Grid
            glfGrid.MontaGrid()

            'Preenche o Grid
            glfGrid.Atualiza()
        End With
    End Sub

    Private Sub cmdFuncionarioUltimo_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal y As Single)

    End Sub

    ''' <summary>
    ''' Rewrites parCdPais to parESocialCdPais in every cdPais-like column of one database. An empty
    ''' dsDatabase means the connected main database. Otherwise table names are qualified with
    ''' dsDatabase, so all statements run through the main connection. It returns True only if the
    ''' column search and the update batch both succeed.
    ''' </summary>
    Private Function ConverteEmpresa(ByVal parESocialCdPais As String, ByVal parCdPais As String, ByVal dsDatabase As String) As Boolean
        Dim locsnp As DAORecordset
        Dim EhDatabase As Boolean

        EhDatabase = (dsDatabase <> "")
        ConverteEmpresa = False

        'Nacionalidade é uma regra especial. É determinado pela lei que o país de Nacionalidade do Brasileiro será o 105
        'independentemente da tabela eSocial_Pais
        If (parESocialCdPais = "105") And Not EhDatabase Then
            locSQL = "UPDATE NACIONALIDADE SET cdPaisOrigem = '105' WHERE InNacionalidadeBrasileira = 'S';"

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecute, glbPlataforma, locsnp) Then
                Exit Function
            End If
        End If

        If dsDatabase <> "" Then
            ' The trailing dot builds three-part names such as "Db1.sys.columns" for the catalog
            ' query.
            dsDatabase = dsDatabase & "."
        End If

        'Procurando todas as colunas que possuem a o 'Código do País'
        locSQL = "Select c.name as nomeColuna, o.name as nomeTabela"
        locSQL = locSQL & " from " & dsDatabase & "sys.columns c inner join " & dsDatabase & "sys.objects o"
        locSQL = locSQL & " on c.object_id=o.object_id WHERE c.name LIKE '%cdPais%'"
        If Not EhDatabase Then
            ' The eSocial_Pais table itself is excluded only on the main database. With no
            ' wildcard, this LIKE works as an exact name match.
            locSQL = locSQL & " AND o.name NOT LIKE 'eSocial_Pais'"
        End If


        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC,
                              TipoRecordset.snpSnapshot, glbPlataforma, locsnp) Then
            Exit Function
        End If

        'Acerta o database para o Update
        If dsDatabase <> "" Then
            ' The dot already added is extended to "Db1.dbo.", so each update targets
            ' "Db1.dbo.Table".
            dsDatabase = dsDatabase & "dbo."
        End If

        ' Builds one batch of statements separated by semicolons. For example, with destination
        ' "105", source "1" and column cdPaisNasc in table Pessoa, the batch contains "Update
        ' Pessoa SET cdPaisNasc = 105 WHERE cdPaisNasc=1; ".
        locSQL = ""
        Do While Not locsnp.EOF
            locSQL = locSQL & "Update " & dsDatabase & locsnp("nomeTabela").Value & " SET "
            locSQL = locSQL & locsnp("nomeColuna").Value & " = " & parESocialCdPais
            locSQL = locSQL & " WHERE " & locsnp("nomeColuna").Value & "=" & parCdPais & "; "

            locsnp.MoveNext()
        Loop

        ' The whole batch is run in a single execute call.
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpExecute, glbPlataforma, locsnp) Then
            Exit Function
        End If
        ConverteEmpresa = True
    End Function

    ''' <summary>
    ''' Empties the grid buffer, re-enables both buttons and fills the grid again from the database.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            glbCdAtivo = 0

            'Coloca a Ampulheta 
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glfGrid.Dados.DeleteAll()

            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Limpa").Enabled = True


            'Limpa o Grid
            Call preencheDsPaisEmpresa()

            glfGrid.Atualiza()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the grid with every distinct non-zero country code found in any cdPais-like column.
    ''' When the combo reads "Empresa", the columns are listed and read through the company
    ''' connection. Otherwise the main connection is used, with eSocial_Pais excluded. PAIS is
    ''' always read through the main connection.
    ''' </summary>
    Private Sub preencheDsPaisEmpresa()
        Dim locsnpCodigoPais, locsnpEnquadramento As DAORecordset
        Dim locEhEmpresa As Boolean

        If cboBanco.Text <> "Empresa" Then
            locEhEmpresa = False
        Else
            locEhEmpresa = True
        End If

        ' Rebuilds the grid first, so rows from an earlier fill do not remain.
        Call subInicializaGrid()

        glbSQL = "Select c.name as nomeColuna, o.name as nomeTabela"
        glbSQL = glbSQL & " from sys.columns c inner join sys.objects o"
        glbSQL = glbSQL & " on c.object_id=o.object_id WHERE c.name LIKE '%cdPais%'"
        If locEhEmpresa Then
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.snpSnapshot, glbPlataforma, locsnpCodigoPais) Then
                Exit Sub
            End If
        Else
            glbSQL = glbSQL & " and o.name NOT LIKE 'eSocial_Pais'"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                  TipoRecordset.snpSnapshot, glbPlataforma, locsnpCodigoPais) Then
                GoTo Fim
            End If
        End If

        ' Builds one query over every column found. UNION removes duplicates, and the outer filter
        ' drops zeros. For example, values 1, 1, 0 in one column and 1, 40 in another give the
        ' rows 1 and 40.
        glbSQL = "SELECT * FROM ("

        locsnpCodigoPais.MoveFirst()
        glbSQL = glbSQL & "SELECT " & locsnpCodigoPais("nomeColuna").Value & " as cdPais FROM " & locsnpCodigoPais("nomeTabela").Value

        locsnpCodigoPais.MoveNext()
        Do While Not locsnpCodigoPais.EOF
            glbSQL = glbSQL & " UNION"
            glbSQL = glbSQL & " SELECT " & locsnpCodigoPais("nomeColuna").Value & " as cdPais FROM " & locsnpCodigoPais("nomeTabela").Value

            locsnpCodigoPais.MoveNext()
        Loop
        glbSQL = glbSQL & ") as a WHERE a.cdPais != 0"

        If locEhEmpresa Then
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.snpSnapshot, glbPlataforma, locsnpCodigoPais) Then
                Exit Sub
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                  TipoRecordset.snpSnapshot, glbPlataforma, locsnpCodigoPais) Then
                GoTo Fim
            End If
        End If

        ' Each code is written into the current record and then Insert is called. Codes not found
        ' in PAIS add no row.
        glfGrid.Dados.MoveFirst()
        Do While Not locsnpCodigoPais.EOF
            'Define a Consulta
            glbSQL = "SELECT sgPais, nmPais FROM " _
                & "PAIS WHERE cdPais = " & locsnpCodigoPais("cdPais").Value

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                     TipoRecordset.snpSnapshot, glbPlataforma, locsnpEnquadramento) Then
                GoTo Fim
            End If

            If locsnpEnquadramento.RecordCount <> 0 Then
                'Preenche o Grid
                glfGrid.Dados.Fields("cdPais").AsString = locsnpCodigoPais("cdPais").Value
                glfGrid.Dados.Fields("dsPais").AsString = locsnpCodigoPais("cdPais").Value & " - " &
                                                            locsnpEnquadramento("sgPais").Value & " - " &
                                                            locsnpEnquadramento("nmPais").Value

                'Convertendo o País de Código 1 (Antigo) para 105 (Brasil)
                If locsnpCodigoPais("cdPais").Value = 1 Then
                    glfGrid.Dados.Fields("cdPaisDestino").AsString = "105"
                    glfGrid.Dados.Fields("dsPaisDestino").AsString = "105 - Brasil"
                End If

                glfGrid.Dados.Insert()
            End If

            locsnpCodigoPais.MoveNext()
        Loop

        ' The country recordset stays Nothing when no code was looked up, so it is closed only if
        ' it exists.
        If locsnpEnquadramento IsNot Nothing Then
            locsnpEnquadramento.Close()
        End If

        locsnpCodigoPais.Close()


        ' Removes the last record of the buffer. Because the loop fills the current record before
        ' each Insert, this is the record left unfilled after the loop.
        glfGrid.Dados.MoveLast()
        glfGrid.Dados.Delete()

        glfGrid.Dados.MoveFirst()
Fim:
    End Sub

    ''' <summary>
    ''' Loading order matters. locClickBanco stays False while the combo is filled and locBanco is
    ''' seeded, so cboBanco_Click ignores the initial selection. Only then is the grid filled.
    ''' </summary>
    Public Sub Form_Load()
        Try
            locClickBanco = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Form)

            Call cboBanco.Clear()
            Call cboBanco.AddItem("Principal e Empresas", -1)
            cboBanco.ListIndex = 0
            locBanco = cboBanco.Text

            locClickBanco = True

            'Preenche o grid com os países em uso
            Call preencheDsPaisEmpresa()

            glfGrid.MontaGrid()
            glfGrid.Atualiza()
            sbbButtonBar.Buttons("Grava").Enabled = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            glbCdAtivo = 0
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        '------------------------------------------------------------------
        'Ao descarregar o formulário ( após clicar no botão "X" do formulário)
        'é executada esta parte da rotina
        '------------------------------------------------------------------
        Try
            ' Any error from closing the shared snapshot is ignored, so the form always unloads.
            glbSnapShot.Close()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub mskSqContrato_Enter()
        Try
            ' Passes the form to the shared handler that does the actual work.
            Call Objeto_mskSqContrato_Enter(Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub msksqContrato_KeyDown(ByVal KeyCode As Short, ByVal Shift As Short)

        Try
            Call Objeto_msksqContrato_KeyDown(Form, KeyCode)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The controller is tied to its form through the base class, which exposes it as Form to the
    ''' calls above.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)

    End Sub
End Class
