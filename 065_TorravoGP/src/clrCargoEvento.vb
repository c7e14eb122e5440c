' Edits and prints the event, occurrence and optional level codes linked to a cargo and a função
' in the CargoEvento table, where a blank função stands for all funções. The user first picks a
' cargo in mskCdCargo, whose Leave handler validates it and unlocks the button bar. Then the user
' picks a função in txtcdFuncao, whose Leave handler loads the saved rows into the glfEvento array
' through MostraEventos. The grid TrgEvento reads every cell from glfEvento through
' trgEvento_Fetch, while CellValidate and CellChange check edited values and write them back.
' Saving revalidates all rows, then deletes and reinserts the whole set in one transaction;
' lookups set the shared glb* globals, call supConsultaTabela and read the choice from
' glbItemSelect.
Imports VBLibrary
Imports SULibrary
Public Class clrCargoEvento
    Inherits SUControlador

    'Variável utilizada ao abrir o form para limpar o recordset e mostrar a primeira tela
    Dim glfPrimeiraVez As Short
    ''' <summary>
    ''' Grid rows, used from index 1: ReDim glfEvento(0) means an empty grid, and IncluiNovaLinha
    ''' keeps UBound equal to trgEvento.Rows. campo2/campo3 hold the event code and description,
    ''' campo4/campo5 the occurrence code and description, campo6/campo7 the level code and
    ''' description, and campo8 the observation. In this class campo1 is only set to empty or
    ''' copied, yet it is compared in the duplicate checks. When saving, the first row whose campo2
    ''' is empty marks the end of the data.
    ''' </summary>
    Dim glfEvento() As typQualquer
    ''' <summary>
    ''' Set just before a message in CellValidate's level case, so that the next CellValidate call
    ''' returns at once and clears it again; Form_Load and Limpa reset it to False.
    ''' </summary>
    Dim glfEstaValidando As Boolean

    Public WithEvents cmdCargoCadastrado As SUControls.ISUCommandButton
    Public WithEvents mskCdCargo As SUControls.ISUMask
    Public WithEvents txtcdFuncao As SUControls.ISUMask
    Public WithEvents cmdFuncaoCadastrada As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents TrgEvento As SUControls.ISUGrid

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns dsNivel of the first EventoOcorrenciaNivel row that matches the event, occurrence
    ''' and level codes; the report uses it for a row's level text. It returns an empty string when
    ''' the query cannot be opened, when no row matches, or when reading the row throws. The codes
    ''' go straight into the SQL text, so they must be numeric values.
    ''' </summary>
    Private Function BuscaOcorrenciaNivel(PEvento As Object, POcorrencia As Object, PNivel As Object) As String

        Dim rst As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT * " & vbNewLine &
                                                "            FROM EventoOcorrenciaNivel " & vbNewLine &
                                                "            WHERE cdEvento = {0} " & vbNewLine &
                                                "                AND cdOcorrencia = {1} " & vbNewLine &
                                                "                AND cdNivel = {2}",
                                                PEvento,
                                                POcorrencia,
                                                PNivel),
                                  0,
                                  glbDatabase,
                                  glbDataBaseODBC,
                                  TipoRecordset.tpOpenSnapshotRecordSet,
                                  glbPlataforma,
                                  rst) Then

            BuscaOcorrenciaNivel = ""
            Exit Function

        End If

        Try

            If Not rst.EOF Then

                BuscaOcorrenciaNivel = rst("dsNivel").Value

                Exit Function

            End If

        Catch ex As Exception

            rst.Close()

        End Try

        BuscaOcorrenciaNivel = ""

    End Function
    ''' <summary>
    ''' Reads dsTexto for one cdTexto, for the extra text printed under a report row. A failed query
    ''' gives an empty string. When no row matches, the String result stays Nothing, and the
    ''' caller's Trim(Texto) &lt;&gt; "" test then treats it as empty.
    ''' </summary>
    Private Function BuscaTexto(Ptexto As Object) As String

        Dim rst As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT * " & vbNewLine &
                                                "            FROM Texto " & vbNewLine &
                                                "            WHERE cdTexto = {0}",
                                                Ptexto),
                                  0,
                                  glbDatabase,
                                  glbDataBaseODBC,
                                  TipoRecordset.tpOpenSnapshotRecordSet,
                                  glbPlataforma,
                                  rst) Then

            BuscaTexto = ""

            Exit Function

        End If

        Try

            If Not rst.EOF Then

                BuscaTexto = rst("dsTexto").Value

            End If

        Catch ex As Exception

            rst.Close()

        End Try

    End Function
    ''' <summary>
    ''' Offers only cargos that already have rows in CargoEvento, each listed once through DISTINCT
    ''' and shown with its group. A chosen code goes into mskCdCargo. With no choice, focus goes
    ''' back to whichever of the cargo or função fields is still editable.
    ''' </summary>
    Sub cmdCargoCadastrado_Click()

        Try

            ' The button stays disabled while the lookup dialog is open and is enabled again after
            ' it returns.
            cmdCargoCadastrado.Enabled = False
            glbTituloConsulta = "Cargo/Perfil Profissional"
            glbNomeTabela = "Cargo"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas describe the four lookup columns in
            ' the same order. glbRetorno names the column whose value comes back in glbItemSelect.
            glbCampo = "[cdCargoGrupo][dsCargoGrupo][CdCargo][DsCargo]"
            glbNomeColunas = "[Grupo][Descrição][Cargo] [Descrição]"
            glbTamanhoColunas = "6 30 6 30"
            glbRetorno = "CdCargo"
            glbSQL = "Select distinct dsCargoGrupo, Cargo.* from Cargo,CargoGrupo, CargoEvento "
            glbSQL = glbSQL & " where CargoGrupo.cdCargoGrupo = Cargo.cdCargoGrupo"
            glbSQL = glbSQL & " and Cargo.cdCargo = CargoEvento.cdCargo"
            glbSQL = glbSQL & " order by DsCargo"
            glbNomeDatabase = ""
            ' Cargo tables are read through the company connection, whereas the event lookups in
            ' TrgEvento_ButtonClick use glbDataBaseODBC.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            cmdCargoCadastrado.Enabled = True

            If glbItemSelect <> "" Then

                mskCdCargo.Text = glbItemSelect
                ' The TAB moves focus out of the cargo field, so mskCdCargo_Leave validates the
                ' code and fills in its description. glbItemSelect is then reset, because every
                ' lookup in this class tests it against "" and would otherwise see this choice
                ' again.
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6

            ElseIf mskCdCargo.Enabled Then

                supVoltaCampo(mskCdCargo)

            ElseIf txtcdFuncao.Enabled Then

                supVoltaCampo(txtcdFuncao)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Uses the generic cargo lookup from modGPLIB for the field's own button. Unlike
    ''' cmdCargoCadastrado, it is not limited to cargos that already have events.
    ''' </summary>
    Sub mskCdCargo_ButtonClick()

        Try

            modGPLIB.ConsultaTabela("Cargo", "")

            If glbItemSelect <> "" Then

                mskCdCargo.Text = glbItemSelect

                SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Lists the funções of the cargo in mskCdCargo. Val turns an empty or non-numeric cargo into
    ''' 0, so the SQL stays valid and simply finds nothing. Focus is put back on txtcdFuncao before
    ''' the TAB, so the TAB leaves the função field and txtcdFuncao_Leave loads the events for the
    ''' chosen função.
    ''' </summary>
    Sub txtcdFuncao_ButtonClick()

        Try

            glbTituloConsulta = "Função"
            glbNomeTabela = "CargoFuncao"
            glbCampo = "[CdCargo][DsCargo][cdFuncao][dsFuncao]"
            glbNomeColunas = "[Cargo][Descrição][Função][Descrição]"
            glbTamanhoColunas = "6 30 6 30"
            glbRetorno = "cdFuncao"
            glbSQL = "SELECT CargoFuncao.cdFuncao, CargoFuncao.dsFuncao, Cargo.*"
            glbSQL = glbSQL & " FROM Cargo, CargoFuncao"
            glbSQL = glbSQL & " WHERE Cargo.cdCargo = " & Val(mskCdCargo.Text)
            glbSQL = glbSQL & " and Cargo.cdCargo = CargoFuncao.cdCargo"
            glbSQL = glbSQL & " ORDER BY DsCargo, dsFuncao"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                txtcdFuncao.Text = glbItemSelect
                txtcdFuncao.Enabled = True

                supVoltaCampo(txtcdFuncao)

                SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6

            Else

                supVoltaCampo(txtcdFuncao)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Lists the funções of the current cargo that already have CargoEvento rows. It also adds a
    ''' synthetic "Todas" row with a blank cdFuncao when the cargo has rows saved with a blank
    ''' função, which is how txtcdFuncao_Leave stores the all-funções case. Both SELECTs alias
    ''' DsCargo as ds1 so that the UNION can sort on one common column.
    ''' </summary>
    Sub cmdFuncaoCadastrada_Click()

        Try

            cmdFuncaoCadastrada.Enabled = False
            glbTituloConsulta = "Cargo Função/Perfil Profissional"
            glbNomeTabela = "CargoFuncao"
            glbCampo = "[CdCargo][DsCargo][cdFuncao][dsFuncao]"
            glbNomeColunas = "[Cargo][Descrição][Função][Descrição]"
            glbTamanhoColunas = "6 30 6 30"
            glbRetorno = "cdFuncao"
            glbSQL = "SELECT CargoFuncao.cdFuncao, CargoFuncao.dsFuncao, Cargo.DsCargo as ds1, Cargo.*"
            glbSQL = glbSQL & " FROM Cargo, CargoFuncao, CargoEvento"
            glbSQL = glbSQL & " WHERE Cargo.cdCargo = " & Val(mskCdCargo.Text)
            glbSQL = glbSQL & " and Cargo.cdCargo = CargoFuncao.cdCargo"
            glbSQL = glbSQL & " and Cargo.cdCargo = CargoEvento.cdCargo"
            glbSQL = glbSQL & " and CargoFuncao.cdFuncao = CargoEvento.cdFuncao"
            glbSQL = glbSQL & " union"
            glbSQL = glbSQL & " SELECT ' ' as cdFuncao, 'Todas' as dsFuncao, Cargo.DsCargo as ds1, Cargo.*"
            glbSQL = glbSQL & " FROM Cargo, CargoEvento"
            glbSQL = glbSQL & " WHERE Cargo.cdCargo = " & Val(mskCdCargo.Text)
            glbSQL = glbSQL & " and Cargo.cdCargo = CargoEvento.cdCargo"
            glbSQL = glbSQL & " and CargoEvento.cdFuncao = ' '"
            glbSQL = glbSQL & " ORDER BY ds1, dsFuncao"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            cmdFuncaoCadastrada.Enabled = True

            If glbItemSelect <> "" Then

                txtcdFuncao.Text = glbItemSelect

                supVoltaCampo(txtcdFuncao)

                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6

            Else

                supVoltaCampo(txtcdFuncao)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Saves the grid in two phases. First, each row up to the first empty event code is checked:
    ''' the event and the occurrence must exist, a level must belong to an occurrence that has
    ''' levels, and no other row may repeat the same event, occurrence and level. The first failure
    ''' shows a message, points the grid at the row and aborts before anything is written. Then,
    ''' after the Grava permission check, the stored rows for the cargo and função are replaced
    ''' inside one transaction.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            For i As Integer = 1 To VB6ArrayMethods.UBound6(glfEvento, 1)

                ' IncluiNovaLinha keeps a blank row at the end, and that row has no event code, so
                ' the loop stops there. Rows placed after the first blank one are neither checked
                ' nor saved.
                If glfEvento(i).campo2 = "" Then Exit For 'Tem pra quando deleta!!!

                ' -----------------------------------------------------------------------
                ' PREENCHIMENTO DE OBRIGATÓRIO
                ' -----------------------------------------------------------------------
                If glfEvento(i).campo2 <> "" Then

                    ' CShort throws on non-numeric text or on a value outside the Short range, and
                    ' the outer Catch reports that through supTrataErro. The description found by
                    ' ProcuraEvento is read through supRetiraRetorno and refreshes campo3.
                    glbItemSelect = modGPLIB.ProcuraEvento(CShort(glfEvento(i).campo2))

                    If glbItemSelect = "" Then

                        ' -----------------------------------------------------------------------
                        ' EVENTO NAO CADASTRADO
                        ' -----------------------------------------------------------------------
                        supSMsgBox("Código de Evento não cadastrado.", vbExclamation + vbOKOnly)
                        trgEvento.RowIndex = i
                        supVoltaCampo(trgEvento)
                        trgEvento.ColumnIndex = 2
                        Exit Sub

                    End If

                    glfEvento(i).campo3 = supRetiraRetorno()

                Else

                    supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    trgEvento.RowIndex = i
                    supVoltaCampo(trgEvento)
                    trgEvento.ColumnIndex = 2
                    Exit Sub

                End If

                ' -----------------------------------------------------------------------
                ' PREENCHIMENTO DE OBRIGATÓRIO
                ' -----------------------------------------------------------------------
                If glfEvento(i).campo4 <> "" Then

                    ' The occurrence description goes into campo5; an empty result means the event
                    ' has no occurrence with that code.
                    glbItemSelect = modGPLIB.ProcuraEventoOcorrencia(CShort(glfEvento(i).campo2), CShort(glfEvento(i).campo4))

                    glfEvento(i).campo5 = supRetiraRetorno()

                    If glfEvento(i).campo5 = "" Then

                        ' -----------------------------------------------------------------------
                        ' EVENTO OCORRENCIA NAO CADASTRADA
                        ' -----------------------------------------------------------------------
                        supSMsgBox("Código de Ocorrência não cadastrado.", vbExclamation + vbOKOnly)
                        trgEvento.RowIndex = i
                        supVoltaCampo(trgEvento)
                        trgEvento.ColumnIndex = 4
                        Exit Sub

                    End If

                Else

                    supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    trgEvento.RowIndex = i
                    supVoltaCampo(trgEvento)
                    trgEvento.ColumnIndex = 4
                    Exit Sub

                End If

                ' -----------------------------------------------------------------------
                ' PREENCHIMENTO DE OBRIGATÓRIO
                ' -----------------------------------------------------------------------
                If glfEvento(i).campo6 <> "" Then

                    ' A level is optional. When one is given, the occurrence must have levels at
                    ' all, and ProcuraEventoNivel must find the code and put its description in
                    ' campo7. Example: event 10 with occurrence 2 has no EventoOcorrenciaNivel
                    ' rows, so typing level 1 fails with "Código de Nível inválido".
                    If Tem_Nivel(glfEvento(i).campo2, glfEvento(i).campo4) Then

                        ' -----------------------------------------------------------------------
                        ' EVENTO OCORRENCIA NIVEL NAO CADASTRADA
                        ' -----------------------------------------------------------------------
                        glfEvento(i).campo7 = modGPLIB.ProcuraEventoNivel(CShort(glfEvento(i).campo2), CShort(glfEvento(i).campo4), CShort(glfEvento(i).campo6))

                        If glfEvento(i).campo7 = "" Then

                            supSMsgBox("Código de Nível não cadastrado.", vbExclamation + vbOKOnly)
                            trgEvento.RowIndex = i
                            trgEvento.ColumnIndex = 6
                            supVoltaCampo(trgEvento)
                            Exit Sub

                        End If

                    Else

                        supSMsgBox("Código de Nível inválido para a Ocorrência.", vbExclamation + vbOKOnly)
                        trgEvento.RowIndex = i
                        trgEvento.ColumnIndex = 6
                        supVoltaCampo(trgEvento)
                        Exit Sub


                    End If

                End If

                'Aqui a gente faz a verificação se não tem um evento com a mesma ocorrencia logo acima
                For j As Integer = 1 To VB6ArrayMethods.UBound6(glfEvento, 1)

                    ' Compares row i with every other filled row. Two rows that share event,
                    ' occurrence, level and campo1 stop the save. Example: for rows A(10,2,"") and
                    ' B(10,2,"") the message points at whichever of them the outer loop reaches
                    ' first.
                    If glfEvento(j).campo2 <> "" And j <> i Then

                        If glfEvento(j).campo1 = glfEvento(i).campo1 And glfEvento(j).campo2 = glfEvento(i).campo2 And
                            glfEvento(j).campo4 = glfEvento(i).campo4 And glfEvento(j).campo6 = glfEvento(i).campo6 Then
                            supSMsgBox("Ocorrência já selecionada para o Evento.", vbExclamation + vbOKOnly)
                            trgEvento.RowIndex = i
                            trgEvento.ColumnIndex = 1
                            supVoltaCampo(trgEvento)
                            Exit Sub

                        End If

                    End If

                Next

            Next

            ' -----------------------------------------------------------------------
            ' VERIFICA AUTORIZACAO DA GRAVACAO
            ' -----------------------------------------------------------------------
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            ' -----------------------------------------------------------------------
            ' GRAVACAO DO CARGO EVENTO
            ' -----------------------------------------------------------------------
            supBeginTrans()

            ' Runs only after every row has passed validation and the user is allowed to save. If
            ' supCreateRecordset returns False, the transaction is rolled back and the method
            ' leaves without a message. If an exception is thrown, it is rolled back and rethrown.
            Try

                ' Replace-all approach: every stored row for this cargo and função is removed, so
                ' rows deleted in the grid vanish from the table and the inserts below rebuild the
                ' full set. Quotes in the função are doubled for the single-quoted literal; an
                ' all-funções entry is the single space set by txtcdFuncao_Leave.
                If Not supCreateRecordset(String.Format(
                                          "DELETE FROM CargoEvento" & vbNewLine &
                                          "                WHERE CargoEvento.cdCargo = {0}" & vbNewLine &
                                          "                    AND CargoEvento.cdFuncao = '{1}'",
                                          Val(mskCdCargo.Text),
                                          Replace(txtcdFuncao.Text, "'", "''")),
                                          0,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.tpExecuteRecordSet,
                                          glbPlataforma) Then

                    supRollback()
                    Exit Sub

                End If

                ' Uses the same stopping rule as the validation loop, so the rows inserted are the
                ' rows that were checked. cdFuncao and DsObservacao go into double-quoted literals
                ' after supDuplicaAspas, and an empty observation is written as one space. The
                ' level goes through Val, so an empty level becomes 0, which MostraEventos and the
                ' report read back as "no level".
                For i As Integer = 1 To VB6ArrayMethods.UBound6(glfEvento, 1)

                    If glfEvento(i).campo2 = "" Then Exit For 'Tem pra quando deleta!!!
                    '---------------------------------------------------------------------------
                    'INSERE OS EVENTOS
                    '---------------------------------------------------------------------------
                    If Not supCreateRecordset(
                                            String.Format(
                                            "INSERT INTO CargoEvento " & vbNewLine &
                                            "                        (" & vbNewLine &
                                            "                            cdCargo" & vbNewLine &
                                            "                            ,cdFuncao" & vbNewLine &
                                            "                            ,CdEvento" & vbNewLine &
                                            "                            ,CdOcorrencia" & vbNewLine &
                                            "                            ,CdNivel" & vbNewLine &
                                            "                            ,DsObservacao" & vbNewLine &
                                            "                        ) " & vbNewLine &
                                            "                        VALUES " & vbNewLine &
                                            "                        (" & vbNewLine &
                                            "                            {0}" & vbNewLine &
                                            "                            ,""{1}"" " & vbNewLine &
                                            "                            ,{2} " & vbNewLine &
                                            "                            ,{3}" & vbNewLine &
                                            "                            ,{4}" & vbNewLine &
                                            "                            ,""{5}""" & vbNewLine &
                                            "                        )",
                                            Val(mskCdCargo.Text),
                                            supDuplicaAspas(txtcdFuncao.Text),
                                            CShort(glfEvento(i).campo2),
                                            CShort(glfEvento(i).campo4),
                                            Val(glfEvento(i).campo6),
                                            supDuplicaAspas(If(glfEvento(i).campo8 = "", " ", glfEvento(i).campo8))
                                            ),
                                     0,
                                     glbDataBaseEmpresa,
                                     glbDatabaseEmpresaODBC,
                                     TipoRecordset.tpExecuteRecordSet,
                                     glbPlataforma) Then

                        ' A failed insert also undoes the delete above, so the table keeps its
                        ' previous rows for this cargo and função.
                        supRollback()
                        Exit Sub

                    End If

                Next

                ' Commits only after the delete and every insert have succeeded.
                supCommitTrans()

            Catch ex As Exception
                supRollback()
                ' Sends the error on to the outer Catch for reporting; the form is not cleared, so
                ' the user keeps the edited grid.
                Throw
            End Try


            ' The form is cleared only after a successful commit.
            supLimpaForm(Form)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            ' Restores the pointer on every path, including the early exits taken on validation
            ' and permission failures.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub
    ''' <summary>
    ''' Prints the saved CargoEvento rows of the cargo and função, not the unsaved grid, ordered by
    ''' event, occurrence and level. The event code and description are printed only on the first
    ''' row of each event, with a blank line before each new event, and the occurrence columns
    ''' follow the same rule. A row can be followed by its observation and by the Texto named by the
    ''' row's cdTexto, both word-wrapped.
    ''' </summary>
    Sub sbbButtonBar_Imprime()

        Dim rst As DAORecordset
        Dim intEvento As Short
        Dim intOcorrencia As Short
        Dim Texto As String
        Dim Evento As String
        Dim Database As String


        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' A blank função means all funções, so the report header shows "Todas" as its
            ' description.
            If Trim(txtcdFuncao.Text) = "" Then txtcdFuncao.Description = "Todas"

            ' CargoEvento lives in the company database, but this query runs on glbDatabase, where
            ' Evento and EventoOcorrencia are read. The table is therefore qualified with the
            ' database name taken from the DATABASE parameter of the company connection string.
            Database = supRetornaParametro(glbDatabaseEmpresaODBC.Connect, "DATABASE", "")

            If Not supCreateRecordset(String.Format("SELECT " & vbNewLine &
                                                    "                    CargoEvento.*" & vbNewLine &
                                                    "                    ,dsEvento" & vbNewLine &
                                                    "                    ,dsOcorrencia" & vbNewLine &
                                                    "                    ,cdTexto" & vbNewLine &
                                                    "                FROM {0}.dbo.CargoEvento, Evento , EventoOcorrencia " & vbNewLine &
                                                    "                WHERE CargoEvento.cdEvento = Evento.cdEvento" & vbNewLine &
                                                    "                    AND CargoEvento.cdOcorrencia = EventoOcorrencia.cdOcorrencia" & vbNewLine &
                                                    "                    AND Evento.cdEvento = EventoOcorrencia.cdEvento" & vbNewLine &
                                                    "                    AND CargoEvento.cdCargo = {1}" & vbNewLine &
                                                    "                    AND CargoEvento.cdFuncao ='{2}'" & vbNewLine &
                                                    "                ORDER BY CargoEvento.cdEvento, CargoEvento.cdOcorrencia,CargoEvento.cdNivel",
                                                    Database,
                                                    Val(mskCdCargo.Text),
                                                    Replace(txtcdFuncao.Text, "'", "''")),
                                     0,
                                     glbDatabase,
                                     glbDataBaseODBC,
                                     TipoRecordset.tpOpenSnapshotRecordSet,
                                     glbPlataforma,
                                     rst) Then

                ' If the query cannot be opened, the print stops here without a message.
                Exit Sub

            End If

            Try

                ' Leaving here still runs the Finally that closes rst, and no report has been
                ' started yet.
                If rst.EOF Then

                    supSMsgBox("Não existem dados para impressão.", vbExclamation + vbOKOnly)
                    Exit Sub

                End If

                ' The header is made of <@...@> segments: company name, cargo and função with
                ' their descriptions, the reference month and the title. If the report cannot be
                ' started, nothing is printed.
                If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@Cargo: " & mskCdCargo.Text & " - " &
                                                    mskCdCargo.Description & "  Função: " & txtcdFuncao.Text & " - " &
                                                    txtcdFuncao.Description & "@><@" &
                                                    VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@ " & "Perfil Profissional" & "@>",
                                                    Nothing) Then Exit Sub

                ' One fixed-width buffer is reused for every line, and each field slot is written
                ' again on each row, either with a value or with blanks. intEvento and
                ' intOcorrencia start at 0, so the first row prints its codes unless a code is 0.
                Evento = Space(132)
                intEvento = 0
                intOcorrencia = 0

                Do Until rst.EOF

                    ' The loop stops when the user cancels; the report is still finalised after
                    ' the Finally.
                    If glbRelatorioCancelado Then Exit Do

                    '-----------------------------------------------------------------------
                    'Imprime o Evento
                    '-----------------------------------------------------------------------
                    If intEvento = CShort(rst("cdEvento").Value) Then

                        ' Same event as the previous row: blanks are written into its code and
                        ' description slots.
                        Call supMontaLinha(Evento, " ", 5, "D", 1)
                        Call supMontaLinha(Evento, " ", 30, "E", 7)

                    Else

                        ' New event: a blank line separates it from the previous group, then its
                        ' code and the first 30 characters of its description are placed.
                        Call supImprimeLinha(" ", "")
                        Call supMontaLinha(Evento, CStr(rst("cdEvento").Value), 5, "D", 1)
                        Call supMontaLinha(Evento, Mid(rst("dsEvento").Value, 1, 30), 30, "E", 7)
                        intEvento = CShort(rst("cdEvento").Value)

                    End If

                    '-----------------------------------------------------------------------
                    'Imprime a Ocorrência
                    '-----------------------------------------------------------------------
                    If intOcorrencia = CShort(rst("cdOcorrencia").Value) Then

                        ' The occurrence columns repeat the event rule. Example: rows (10,1),
                        ' (10,2), (20,1) print event 10 only on the first line, and occurrence 1
                        ' prints again on the third line because the previous occurrence was 2.
                        Call supMontaLinha(Evento, "", 5, "D", 39)
                        Call supMontaLinha(Evento, " ", 30, "E", 45)

                    Else

                        Call supMontaLinha(Evento, CStr(rst("cdOcorrencia").Value), 5, "D", 39)
                        Call supMontaLinha(Evento, Mid(rst("dsOcorrencia").Value, 1, 30), 30, "E", 45)
                        intOcorrencia = CShort(rst("cdOcorrencia").Value)

                    End If

                    '-----------------------------------------------------------------------
                    'Imprime o Nivel da Ocorrência
                    '-----------------------------------------------------------------------
                    If rst("cdNivel").Value > 0 Then

                        ' Level slots are filled only when cdNivel is positive. Rows saved without
                        ' a level hold 0, and the level description is fetched per row through
                        ' BuscaOcorrenciaNivel and cut to 30 characters.
                        Call supMontaLinha(Evento, CStr(rst("cdNivel").Value), 5, "D", 77)
                        Call supMontaLinha(Evento, Mid(BuscaOcorrenciaNivel(rst("cdEvento").Value, rst("cdOcorrencia").Value, rst("cdNivel").Value), 1, 30), 30, "E", 83)

                    End If

                    Call supImprimeLinha(Evento, "")

                    'Verifica se tem observação e imprime
                    If Trim(rst("DsObservacao").Value) <> "" Then

                        ' A blank or space-only observation, such as the single space written on
                        ' save, is skipped by the Trim test above.
                        Call supWordWrapString(rst("DsObservacao").Value, 100, 7, True)

                    End If

                    ' The extra text is looked up only for positive text codes, with one query per
                    ' printed row.
                    If rst("CdTexto").Value > 0 Then

                        Texto = BuscaTexto(rst("CdTexto").Value)

                        'Verifica se tem history e imprime
                        If Trim(Texto) <> "" Then

                            Call supWordWrapString(Texto, 100, 7, True)

                        End If

                    End If


                    Call supImprimeLinha(Evento, "")

                    rst.MoveNext()

                Loop

            Finally

                ' Closes the recordset whether the loop ends, is cancelled or throws.
                rst.Close()

            End Try

            ' Reached only when there was data and the report was started.
            supFinalizaRelatorio(Nothing)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub
    ''' <summary>
    ''' Clears in two steps. When no função is filled, the cargo is also cleared and unlocked and
    ''' focus goes to it. Otherwise the cargo stays fixed and only the função is opened again for
    ''' input. In both cases the função text, the array and the grid are reset to one blank row.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        Try

            ' ReDim to 0 followed by IncluiNovaLinha leaves UBound 1, a single blank row.
            ReDim glfEvento(0)
            TrgEvento.Clear()

            IncluiNovaLinha()

            trgEvento.Enabled = True

            'limpa os buscas
            If txtcdFuncao.Text = "" Then
                mskCdCargo.Clear()
                mskCdCargo.Enabled = True
                supVoltaCampo(mskCdCargo)
            Else
                txtcdFuncao.Enabled = True
                supVoltaCampo(txtcdFuncao)
            End If
            ' Cleared only after the test above, which needs the old value to choose between the
            ' two cases.
            txtcdFuncao.Clear()
            cmdCargoCadastrado.Enabled = True
            cmdFuncaoCadastrada.Enabled = True
            glfEstaValidando = False

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Removes the current row by shifting every later slot up by one and dropping the last slot.
    ''' Example: with 3 rows and row 2 current, slot 3 is copied into slot 2 and the array shrinks
    ''' to UBound 2, and the grid row count follows. The loop reads up to trgEvento.Rows, which
    ''' relies on Rows equalling UBound(glfEvento).
    ''' </summary>
    Private Sub ExcluiLinha()

        Dim i As Integer

        ' A RowIndex of 0 means no data row is current, and nothing is removed.
        If trgEvento.RowIndex > 0 Then
            For i = trgEvento.RowIndex + 1 To trgEvento.Rows
                glfEvento(i - 1).campo1 = glfEvento(i).campo1
                glfEvento(i - 1).campo2 = glfEvento(i).campo2
                glfEvento(i - 1).campo3 = glfEvento(i).campo3
                glfEvento(i - 1).campo4 = glfEvento(i).campo4
                glfEvento(i - 1).campo5 = glfEvento(i).campo5
                glfEvento(i - 1).campo6 = glfEvento(i).campo6
                glfEvento(i - 1).campo7 = glfEvento(i).campo7
                glfEvento(i - 1).campo8 = glfEvento(i).campo8
            Next
            ReDim Preserve glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1) - 1)

            ' Deleting the only row leaves UBound 0, so a new blank row is added and the grid
            ' never ends up with zero rows.
            If VB6ArrayMethods.UBound6(glfEvento, 1) = 0 Then
                IncluiNovaLinha()

                Exit Sub
            End If

            trgEvento.Rows = VB6ArrayMethods.UBound6(glfEvento, 1)
            trgEvento.Refresh(0)
        End If

    End Sub
    ''' <summary>
    ''' Grava and Limpa stay disabled until mskCdCargo_Leave accepts a cargo. Columns 1, 3 and 5,
    ''' which hold the event, occurrence and level codes, get lookup buttons handled by
    ''' TrgEvento_ButtonClick. The description columns 2, 4 and 6 start read-only.
    ''' </summary>
    Sub Form_Load()

        ' The lookup handlers compare glbItemSelect with "", so a Null left over from elsewhere is
        ' first turned into an empty string.
        If IsNull(glbItemSelect) Then glbItemSelect = ""

        ajustaPropriedadesPadrao(Form)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' glfPrimeiraVez is a Short, so True is stored as -1, which the Paint test reads as true.
        glfPrimeiraVez = True
        supCentralizaForm(Form)
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Limpa").Enabled = False

        trgEvento.Column(7).Scrollbar = SUControls.SUGridScrollBar.sbrNone 'tira o scroll que fica travando a ultima coluna
        trgEvento.Column(1).HelpButton = True
        trgEvento.Column(3).HelpButton = True
        trgEvento.Column(5).HelpButton = True
        'Define cada coluna não editável (SOMENTE LEITURA)
        trgEvento.ColumnStyle(2) = SUControls.SUColumnStyle.csReadOnly
        trgEvento.ColumnStyle(4) = SUControls.SUColumnStyle.csReadOnly
        trgEvento.ColumnStyle(6) = SUControls.SUColumnStyle.csReadOnly

        supLimpaForm(Form)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        glfEstaValidando = False
        Exit Sub

    End Sub
    ''' <summary>
    ''' Clears the form on the first Paint only. The flag is turned off before supLimpaForm, so any
    ''' repaint that the clearing causes does not clear the form again.
    ''' </summary>
    Sub Form_Paint()

        Try

            If glfPrimeiraVez Then

                glfPrimeiraVez = False
                supLimpaForm(Form)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Appends one empty slot and grows the grid to match, keeping trgEvento.Rows equal to
    ''' UBound(glfEvento). Example: UBound 3 becomes 4 and the grid shows 4 rows, the last one
    ''' blank.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1) + 1)

        trgEvento.Rows = VB6ArrayMethods.UBound6(glfEvento, 1)
        trgEvento.Refresh(0)

    End Sub
    ''' <summary>
    ''' Rebuilds glfEvento from the saved CargoEvento rows of the current cargo and função, fetching
    ''' event, occurrence and level descriptions through modGPLIB and supRetiraRetorno. It then
    ''' appends one blank row for new entries. If the query cannot be opened, the array stays at
    ''' UBound 0.
    ''' </summary>
    Private Sub MostraEventos()

        Dim rst As DAORecordset
        Dim Database As String

        ReDim glfEvento(0)
        trgEvento.Clear()
        trgEvento.Refresh(0)

        ' Uses the same company-database qualification of CargoEvento as the report query.
        Database = supRetornaParametro(glbDatabaseEmpresaODBC.Connect, "DATABASE", "")

        If Not supCreateRecordset(String.Format("SELECT " & vbNewLine &
                                                "                CargoEvento.*" & vbNewLine &
                                                "                ,dsEvento" & vbNewLine &
                                                "                ,dsOcorrencia " & vbNewLine &
                                                "            FROM {0}.dbo.CargoEvento, Evento, EventoOcorrencia " & vbNewLine &
                                                "            WHERE CargoEvento.cdEvento = Evento.cdEvento" & vbNewLine &
                                                "                AND CargoEvento.cdOcorrencia = EventoOcorrencia.cdOcorrencia" & vbNewLine &
                                                "                AND Evento.cdEvento = EventoOcorrencia.cdEvento" & vbNewLine &
                                                "                AND CargoEvento.cdCargo = {1}" & vbNewLine &
                                                "                AND CargoEvento.cdFuncao = '{2}'" & vbNewLine &
                                                "            ORDER BY CargoEvento.cdEvento, CargoEvento.cdOcorrencia,CargoEvento.cdNivel",
                                                Database,
                                                Val(mskCdCargo.Text),
                                                Replace(txtcdFuncao.Text, "'", "''")),
                                 0,
                                 glbDatabase,
                                 glbDataBaseODBC,
                                 TipoRecordset.tpOpenSnapshotRecordSet,
                                 glbPlataforma,
                                 rst) Then

            Exit Sub

        End If

        Try

            If rst.EOF Then

                ' With no saved rows, the grid gets only the blank input row.
                IncluiNovaLinha()
                rst.Close()
                Exit Sub

            End If

            If Not rst.EOF Then

                Do Until rst.EOF

                    ' Each record grows the array by one and fills the new last slot, so the slots
                    ' follow the query's event, occurrence and level order.
                    ReDim Preserve glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1) + 1)

                    ' Loaded rows carry an empty campo1, the same value the duplicate checks
                    ' expect on rows added in the grid.
                    glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1)).campo1 = ""
                    glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1)).campo2 = rst("cdEvento").Value
                    glbItemSelect = modGPLIB.ProcuraEvento(rst("cdEvento").Value)
                    glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1)).campo3 = supRetiraRetorno()
                    glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1)).campo4 = rst("cdOcorrencia").Value
                    glbItemSelect = modGPLIB.ProcuraEventoOcorrencia(rst("cdEvento").Value, rst("cdOcorrencia").Value)
                    glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1)).campo5 = supRetiraRetorno()

                    ' A level of 0 is loaded as empty level fields, so the cell stays blank and a
                    ' later save writes 0 again through Val.
                    If rst("cdNivel").Value > 0 Then

                        glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1)).campo6 = rst("cdNivel").Value
                        glbItemSelect = modGPLIB.ProcuraEventoNivel(rst("cdEvento").Value, rst("cdOcorrencia").Value, rst("cdNivel").Value)
                        glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1)).campo7 = supRetiraRetorno()

                    Else

                        glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1)).campo6 = ""
                        glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1)).campo7 = ""

                    End If

                    ' A Null observation becomes an empty string, so Fetch and the save's test
                    ' against "" can handle it as text.
                    If IsNull(rst("DsObservacao").Value) Then

                        glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1)).campo8 = ""

                    Else

                        glfEvento(VB6ArrayMethods.UBound6(glfEvento, 1)).campo8 = rst("DsObservacao").Value

                    End If

                    rst.MoveNext()

                Loop

                ' Adds the blank row after the loaded ones. Example: 3 records give UBound 3, and
                ' IncluiNovaLinha makes UBound and Rows 4.
                trgEvento.Refresh(0)

                IncluiNovaLinha()

            Else
                IncluiNovaLinha()

                trgEvento.Rows = (VB6ArrayMethods.UBound6(glfEvento, 1))
                trgEvento.Refresh(0)
            End If

        Finally

            rst.Close()

        End Try

    End Sub
    ''' <summary>
    ''' Validates the cargo when focus leaves the field, except when focus moves to
    ''' cmdCargoCadastrado, so that the lookup can run first. A known cargo gets its description,
    ''' unlocks Grava and Limpa, and disables the field so the cargo stays fixed until Limpa. An
    ''' unknown cargo shows a message and takes focus back.
    ''' </summary>
    Sub mskCdCargo_Leave()

        Try

            If Form.ActiveControl6 Is cmdCargoCadastrado Then Exit Sub

            If Not supValidaCampo(mskCdCargo) Then Exit Sub

            ' An empty field is left quietly, and the buttons stay disabled.
            If Not supCampoPreenchido(mskCdCargo) Then Exit Sub

            mskCdCargo.Description = modGPLIB.LeituraCargo(mskCdCargo.Text)

            If mskCdCargo.Description = "" Then

                supSMsgBox("Cargo não cadastrado.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskCdCargo)
                Exit Sub

            End If

            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Limpa").Enabled = True


            mskCdCargo.Enabled = False

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Returns True when the event and occurrence have at least one row in EventoOcorrenciaNivel.
    ''' It returns False when there are none or when the query cannot be opened. The save checks,
    ''' CellChange and CellValidate use it to decide whether a level may be entered.
    ''' </summary>
    Private Function Tem_Nivel(CEvento As Object, COcorrencia As Object)

        Dim rst As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT * " & vbNewLine &
                                                "            FROM EventoOcorrenciaNivel " & vbNewLine &
                                                "            WHERE cdEvento = {0} " & vbNewLine &
                                                "                AND cdOcorrencia = {1}",
                                                CEvento,
                                                COcorrencia),
                                  0,
                                  glbDatabase,
                                  glbDataBaseODBC,
                                  TipoRecordset.tpOpenSnapshotRecordSet,
                                  glbPlataforma,
                                  rst) Then

            Tem_Nivel = False
            Exit Function

        End If

        Try

            Tem_Nivel = Not rst.EOF

        Finally

            rst.Close()

        End Try

    End Function
    ''' <summary>
    ''' Moves the cursor past the description columns: entering column 2 jumps to 3, and entering
    ''' column 4 jumps to 5. On column 6 the column is made editable when the row's occurrence has
    ''' levels; otherwise it is made read-only and the cursor jumps to 7. Outside a data row, the
    ''' cursor goes to column 1.
    ''' </summary>
    Sub trgEvento_CellChange()

        Try

            If trgEvento.RowIndex > 0 Then

                If trgEvento.ColumnIndex = 1 Then
                    trgEvento.ColumnIndex = 1
                End If

                If trgEvento.ColumnIndex = 2 Then
                    trgEvento.ColumnIndex = 3
                End If

                If trgEvento.ColumnIndex = 4 Then
                    trgEvento.ColumnIndex = 5
                End If

                If trgEvento.ColumnIndex = 6 Then

                    ' Val gives 0 for empty codes, and 0 finds no levels, so an incomplete row
                    ' takes the read-only branch.
                    If Tem_Nivel(Val(glfEvento(trgEvento.RowIndex).campo2), Val(glfEvento(trgEvento.RowIndex).campo4)) Then

                        trgEvento.ColumnStyle(6) = SUControls.SUColumnStyle.csEditable
                        trgEvento.ColumnIndex = 6

                    Else

                        trgEvento.ColumnStyle(6) = SUControls.SUColumnStyle.csReadOnly
                        trgEvento.ColumnIndex = 7

                    End If

                End If

            Else

                trgEvento.ColumnIndex = 1

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Opens the lookup for the column under the cursor. Column 1 lists events, column 3 the
    ''' occurrences of the row's event, and column 5 the levels of its event and occurrence. A
    ''' chosen code is typed into the cell and a TAB is sent, so CellValidate checks it and fills
    ''' its description just as for a typed value.
    ''' </summary>
    Sub TrgEvento_ButtonClick()

        Try

            ' The level lookup needs an event, so a row without one sends the cursor back to
            ' column 1.
            If trgEvento.ColumnIndex = 5 And glfEvento(trgEvento.RowIndex).campo2 = "" Then

                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                trgEvento.ColumnIndex = 1

                Exit Sub

            End If

            glbNomeDatabase = ""
            ' All three lookups read the event tables through glbDataBaseODBC.
            glbConnect = glbDataBaseODBC.Connect

            If trgEvento.ColumnIndex = 1 Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                glbTituloConsulta = "Evento"
                glbNomeTabela = "Evento"
                glbCampo = "[cdEvento] @[dsEvento][inNaturezaEvento][inFichaRegistro]"
                glbNomeColunas = "[Código] [Descrição] [Natureza] [Ficha]"
                glbRetorno = "cdEvento"
                glbSQL = "SELECT * from Evento order by  dsEvento"

                supConsultaTabela("", Nothing)
                If glbItemSelect <> "" Then

                    trgEvento.Text = glbItemSelect

                    SendKeys("{TAB}", False)

                    glbItemSelect = VB6VariantMethods.Null6

                End If
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End If

            If trgEvento.ColumnIndex = 3 Then
                ' With no event on the row there is nothing to filter the occurrences by, so the
                ' cursor moves to column 2 and no lookup opens.
                If Val(glfEvento(trgEvento.RowIndex).campo2) = 0 Then
                    trgEvento.ColumnIndex = 2
                    Exit Sub
                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                glbTituloConsulta = "Ocorrencia de Evento"
                glbNomeTabela = "EventoOcorrencia"
                glbCampo = "@[cdOcorrencia][dsOcorrencia][nrCiclo]"
                glbNomeColunas = "[Código] [Descrição da Ocorrência] [Ciclo em Meses]"
                glbRetorno = "cdOcorrencia"
                glbSQL = "SELECT * from EventoOcorrencia where cdEvento = " & CShort(glfEvento(trgEvento.RowIndex).campo2)

                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then

                    trgEvento.Text = glbItemSelect

                    SendKeys("{TAB}", False)

                    glbItemSelect = VB6VariantMethods.Null6

                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End If

            If trgEvento.ColumnIndex = 5 Then


                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                glbTituloConsulta = "Nível de Ocorrência "
                glbNomeTabela = "EventoOcorrenciaNivel"
                glbCampo = "@[cdNivel][dsNivel]"
                glbNomeColunas = "[Código] [Descrição do Nível]"
                glbRetorno = "cdNivel"
                ' Levels are filtered by both codes; Val gives 0 for an empty occurrence, which
                ' matches no level.
                glbSQL = "SELECT * from EventoOcorrenciaNivel where cdEvento = " & CShort(glfEvento(trgEvento.RowIndex).campo2)
                glbSQL = glbSQL & " AND cdOcorrencia=" & Val(glfEvento(trgEvento.RowIndex).campo4)

                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then

                    trgEvento.Text = glbItemSelect

                    SendKeys("{TAB}", False)

                    glbItemSelect = VB6VariantMethods.Null6

                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Supplies the cell text on demand from glfEvento: column n shows the field campo(n+1), from
    ''' the event code in column 1 to the observation in column 7. Columns outside 1 to 7 leave
    ''' Value as the grid passed it.
    ''' </summary>
    Sub trgEvento_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TrgEvento.Fetch

        Try

            Select Case col
                Case 1
                    Value = glfEvento(Row).campo2
                Case 2
                    Value = glfEvento(Row).campo3
                Case 3
                    Value = glfEvento(Row).campo4
                Case 4
                    Value = glfEvento(Row).campo5
                Case 5
                    Value = glfEvento(Row).campo6
                Case 6
                    Value = glfEvento(Row).campo7
                Case 7
                    Value = glfEvento(Row).campo8
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Appends a blank slot at the end of glfEvento through IncluiNovaLinha, whichever Row the grid
    ''' reports.
    ''' </summary>
    Sub trgEvento_RowInsert(Row As Integer)

        Try

            IncluiNovaLinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' ExcluiLinha removes the slot at trgEvento.RowIndex.
    ''' </summary>
    Sub trgEvento_RowDelete(Row As Integer)

        Try

            ExcluiLinha()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' When a row change occurs with the cursor in column 7 on the last row, a blank row is
    ''' appended, so the grid grows as the user moves through it.
    ''' </summary>
    Sub trgEvento_RowChange() Handles TrgEvento.RowChange

        Try

            If trgEvento.ColumnIndex = 7 Then
                If trgEvento.RowIndex = trgEvento.Rows Then

                    IncluiNovaLinha()

                End If
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Checks an edited cell, looks up its description, and only then stores the value in
    ''' glfEvento. Setting Cancel rejects the value in the cell. Column 1 is the event, column 3 an
    ''' occurrence of that event, column 5 the optional level, and column 7 the free-text
    ''' observation.
    ''' </summary>
    Sub trgEvento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgEvento.CellValidate

        Try

            If Not supValidaCampo(trgEvento) Then Exit Sub

            ' Runs once after the level-case message and clears itself; see glfEstaValidando.
            If glfEstaValidando Then
                glfEstaValidando = False
                Exit Sub
            End If

            Select Case col
                ' An unchanged event code returns without a lookup, and an empty one is refused.
                ' The description goes into campo3 before the code is stored, so a rejected code
                ' leaves campo2 at its old value while campo3 holds the empty lookup result.
                Case 1
                    ' -----------------------------------------------------------------------
                    ' PREENCHIMENTO DE OBRIGATÓRIO
                    ' -----------------------------------------------------------------------
                    If glfEvento(Row).campo2 = Value Then Exit Sub ' nada foi modificado

                    If Value = "" Then

                        supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        supVoltaCampo(trgEvento)
                        Cancel = True
                        Exit Sub

                    End If

                    ' Non-numeric text makes CShort throw; the Catch reports it without setting
                    ' Cancel.
                    glbItemSelect = modGPLIB.ProcuraEvento(CShort(Value))
                    glfEvento(Row).campo3 = supRetiraRetorno()

                    ' -----------------------------------------------------------------------
                    ' EVENTO NAO CADASTRADO
                    ' -----------------------------------------------------------------------
                    If glfEvento(Row).campo3 = "" Then

                        supSMsgBox("Evento não cadastrado.", vbExclamation + vbOKOnly)
                        supVoltaCampo(trgEvento)
                        Cancel = True
                        Exit Sub

                    End If

                    glfEvento(Row).campo2 = Value
                    trgEvento.Refresh(trgEvento.RowIndex)
                ' An occurrence needs an event on the row. Without one, the cursor moves to column
                ' 2 without cancelling. Once stored, the occurrence decides whether the level
                ' column is editable; with no levels, campo6 and campo7 are cleared so an earlier
                ' level cannot remain.
                Case 3
                    ' -----------------------------------------------------------------------
                    ' PREENCHIMENTO DE OBRIGATÓRIO
                    ' -----------------------------------------------------------------------
                    If Value = "" Then

                        supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        supVoltaCampo(trgEvento)
                        Cancel = True
                        Exit Sub

                    End If

                    If Val(glfEvento(Row).campo2) = 0 Then

                        supSMsgBox("Código de Evento não informado.", vbExclamation + vbOKOnly)
                        trgEvento.ColumnIndex = 2
                        Exit Sub

                    End If

                    glbItemSelect = modGPLIB.ProcuraEventoOcorrencia(CShort(glfEvento(Row).campo2), CShort(Value))
                    glfEvento(Row).campo5 = supRetiraRetorno()

                    ' -----------------------------------------------------------------------
                    ' EVENTO OCORRENCIA NAO CADASTRADA
                    ' -----------------------------------------------------------------------
                    If glfEvento(Row).campo5 = "" Then

                        supSMsgBox("Ocorrência não cadastrado.", vbExclamation + vbOKOnly)
                        supVoltaCampo(trgEvento)
                        Cancel = True
                        Exit Sub

                    End If

                    glfEvento(Row).campo4 = Value

                    If Tem_Nivel(glfEvento(Row).campo2, Value) Then

                        trgEvento.ColumnStyle(6) = SUControls.SUColumnStyle.csEditable

                    Else

                        glfEvento(Row).campo6 = ""
                        glfEvento(Row).campo7 = ""
                        trgEvento.ColumnStyle(6) = SUControls.SUColumnStyle.csReadOnly

                    End If

                    'Aqui a gente faz a verificação se não tem um evento com a mesma ocorrencia logo acima
                    For i As Integer = 1 To VB6ArrayMethods.UBound6(glfEvento, 1)
                        ' Pairwise check over every row, including the occurrence just stored. Any
                        ' two filled rows with the same event, occurrence, level and campo1 cancel
                        ' the edit, even when neither of them is the row being edited.
                        For j As Integer = 1 To VB6ArrayMethods.UBound6(glfEvento, 1)

                            If glfEvento(j).campo2 <> "" And j <> i Then

                                If glfEvento(j).campo1 = glfEvento(i).campo1 And glfEvento(j).campo2 = glfEvento(i).campo2 And
                                glfEvento(j).campo4 = glfEvento(i).campo4 And glfEvento(j).campo6 = glfEvento(i).campo6 Then
                                    supSMsgBox("Ocorrência já selecionada para o Evento.", vbExclamation + vbOKOnly)
                                    Cancel = True
                                    Exit Sub

                                End If

                            End If

                        Next
                    Next

                    trgEvento.Refresh(trgEvento.RowIndex)
                ' An empty level is accepted, and its description becomes a single space. A level
                ' on a row without an event is refused, and glfEstaValidando is raised before the
                ' message so the next validation call only clears it.
                Case 5
                    If Value <> "" Then

                        If glfEvento(Row).campo2 = "" Then

                            Cancel = True

                            'POG MONSTRUOSO PARA RESOLVER UM BUG CABULOSO!!!!!!! Dah loop na mensagem, dai termina com erro de banco
                            glfEstaValidando = True
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                            trgEvento.ColumnIndex = 1

                            Exit Sub
                        End If

                        ' ProcuraEventoNivel's return value is used directly as the description;
                        ' an empty result means the event and occurrence have no such level, and
                        ' the value is rejected.
                        glfEvento(Row).campo7 = modGPLIB.ProcuraEventoNivel(CShort(glfEvento(Row).campo2), CShort(glfEvento(Row).campo4), CShort(Value))

                        If glfEvento(Row).campo7 = "" Then

                            supSMsgBox("Nível não cadastrado.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub

                        End If

                    Else

                        ' A blank level gets a one-space description, which Fetch shows as a blank
                        ' cell.
                        glfEvento(Row).campo7 = " "

                    End If

                    glfEvento(Row).campo6 = Value
                    trgEvento.Refresh(trgEvento.RowIndex)

                Case 7

                    ' The observation is stored as typed; quotes are doubled only when the row is
                    ' saved.
                    glfEvento(Row).campo8 = Value

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Accepts the função and loads its events. A valid cargo must come first, otherwise focus goes
    ''' back to the cargo field. A nonblank code must be a função of the cargo according to
    ''' BuscaFuncaoCargo. Once accepted, the field is disabled and the grid takes focus with the
    ''' saved rows.
    ''' </summary>
    Sub txtcdFuncao_Leave()

        Try

            If Not supValidaCampo(txtcdFuncao) Then Exit Sub

            ' Leaving toward the função lookup button skips validation, so the lookup can fill the
            ' field first.
            If Form.ActiveControl6 Is cmdFuncaoCadastrada Then Exit Sub

            If mskCdCargo.Text = "" Or Val(mskCdCargo.Text) = 0 Or Trim(mskCdCargo.Description) = "" Then

                supVoltaCampo(mskCdCargo)
                Exit Sub

            End If

            txtcdFuncao.Text = Trim(txtcdFuncao.Text)
            txtcdFuncao.Description = ""

            ' Blank input stands for all funções. Example: typed "  " is trimmed to "", becomes "
            ' ", and Trim(" ") is "" again, so the next test takes the "Todas" branch. That " " is
            ' what MostraEventos, saving and printing use as cdFuncao.
            If Trim(txtcdFuncao.Text) = "" Then

                txtcdFuncao.Text = " "

            End If

            If Trim(txtcdFuncao.Text) = "" Then

                txtcdFuncao.Description = "Todas"

                txtcdFuncao.Enabled = False

            Else

                txtcdFuncao.Description = modGPLIB.BuscaFuncaoCargo(mskCdCargo.Text, txtcdFuncao.Text)

                If txtcdFuncao.Description = "" Then

                    supSMsgBox("Função não cadastrada.", vbExclamation + vbOKOnly)
                    supVoltaCampo(txtcdFuncao)
                    Exit Sub

                End If

                txtcdFuncao.Enabled = False

            End If

            ' Loads the saved rows for the cargo and função, which are both fixed from now until
            ' Limpa.
            MostraEventos()
            supVoltaCampo(trgEvento)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
End Class
