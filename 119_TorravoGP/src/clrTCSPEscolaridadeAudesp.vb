' Maintains the mapping between occurrence codes of event 1 in EventoOcorrencia and TCE codes
' stored in TCSPTipoEscolaridadeAUDESP, edited in a grid whose third column is a fixed combo of
' levels 01 to 11. Form_Load builds the grid. sbbButtonBar_Limpa disables Grava and reloads the
' rows through subPopularGrid. Changing a cell in column 3 enables Grava when supPermiteGravacao
' allows it. sbbButtonBar_Grava then checks that every row has a nonzero TCE code, writes each row
' as an insert or an update chosen by the PossuiDepara flag, and reloads through Limpa.
Imports SUControls
Imports SULibrary


Public Class clrTCSPEscolaridadeAudesp
    Inherits SUControlador

    ''' <summary>
    ''' Holds the column layout bound to trgMensagens and the row data in Dados that Grava walks. It
    ''' is created in subInicializaGrid.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    Public WithEvents trgMensagens As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(Form)
            Call subInicializaGrid

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Sub subInicializaGrid()

        '------------------------------------------------------------
        ' Inicializa o objeto GRID
        '------------------------------------------------------------

        trgMensagens.Clear()

        glfGrid = New clsGridData

        With glfGrid
            ' Cells can be edited, but rows cannot be added or removed, so the row set always
            ' comes from the query in subPopularGrid.
            .ExcluirLinhaVaziaAoSair = True
            .Editavel = True
            .PermiteInserirRegistros = False
            .PermiteExcluirRegistros = False
            .Grid = trgMensagens

            ' The column names match the fields selected in subPopularGrid, and Grava reads
            ' cdOcorrencia and cdtce back from Dados under those names.
            Call .AdicionaColuna("cdOcorrencia", SULibrary.enuGridColumnType.GridColumnTypeInt, "Código")
            With .ColunaPorNome("cdOcorrencia")
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 6
                .AlinhamentoTitulo = SUGridAlignmentLeft
                .AlinhamentoConteudo = SUGridAlignmentRight

            End With

            Call .AdicionaColuna("dsOcorrencia", SULibrary.enuGridColumnType.GridColumnTypeChar, "Descrição")
            With .ColunaPorNome("dsOcorrencia")
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 40
                .AlinhamentoTitulo = SUGridAlignmentCenter
                .AlinhamentoConteudo = SUGridAlignmentLeft

            End With


            Call .AdicionaColuna("cdTCE", SULibrary.enuGridColumnType.GridColumnTypeCombo, "Código para TCE")
            With .ColunaPorNome("cdTCE")
                .ExibirBotaoConsulta = False ' Não vai ter botão consulta, tem que desenhar.
                .Obrigatorio = False
                .AlinhamentoTitulo = SUGridAlignmentCenter
                .AlinhamentoConteudo = SUGridAlignmentLeft
                .Tamanho = 20
                ' Each combo value is the code that gets stored, so picking "05 - Ensino Médio"
                ' gives 5 and is written as cdTCE = 5. Entry 0 is a blank choice, and Grava
                ' refuses to save while any row still holds 0.
                .AddItemCombo(0, Trim("                              "))
                .AddItemCombo(1, Trim("01 - Sem Alfabetização        "))
                .AddItemCombo(2, Trim("02 - Alfabetização            "))
                .AddItemCombo(3, Trim("03 - Ensino Básico            "))
                .AddItemCombo(4, Trim("04 - Ensino Básico Incompleto "))
                .AddItemCombo(5, Trim("05 - Ensino Médio             "))
                .AddItemCombo(6, Trim("06 - Ensino Técnico           "))
                .AddItemCombo(7, Trim("07 - Ensino Superior          "))
                .AddItemCombo(8, Trim("08 - Especialização           "))
                .AddItemCombo(9, Trim("09 - Mestrado                 "))
                .AddItemCombo(10, Trim("10 - Doutorado               "))
                .AddItemCombo(11, Trim("11 - Pós-Doutorado           "))
                .Editavel = True

            End With

            Call .MontaGrid


            Call .Atualiza


        End With

    End Sub

    Private Sub subPopularGrid()
        ' Every fragment is prefixed with a newline, so the pieces never run together into one
        ' token.
        Dim mySql As String = " "

        ' Empties Dados first, so the load below starts from no rows instead of adding to the
        ' previous result.
        glfGrid.Dados.DeleteAll()


        mySql &= vbNewLine & "    select "
        ' ID do GP
        mySql &= vbNewLine & "           EventoOcorrencia.cdOcorrencia                                     "
        mySql &= vbNewLine & "         , EventoOcorrencia.dsOcorrencia                                     "
        mySql &= vbNewLine & "         , TCSPTipoEscolaridadeAUDESP.ID                                     "
        mySql &= vbNewLine & "         , TCSPTipoEscolaridadeAUDESP.cdTCE                                  "
        ' When an occurrence has no match in the left join, cdTCE is null and PossuiDepara becomes
        ' -1. For example, occurrence 4 with no mapping row gives cdTCE null and PossuiDepara -1,
        ' while a row mapped to 7 gives 7 for both. Grava uses this -1 to choose insert over
        ' update.
        mySql &= vbNewLine & "         , coalesce(TCSPTipoEscolaridadeAUDESP.cdTCE,-1) PossuiDepara        "
        mySql &= vbNewLine & "      from                                                                   "
        mySql &= vbNewLine & "           EventoOcorrencia                                                  "
        mySql &= vbNewLine & " left join                                                                   "
        mySql &= vbNewLine & "           TCSPTipoEscolaridadeAUDESP                                        "
        mySql &= vbNewLine & "        on                                                                   "
        ' The left join keeps every event-1 occurrence, including those that have no mapping yet,
        ' so all of them appear in the grid.
        mySql &= vbNewLine & "           EventoOcorrencia.cdOcorrencia = TCSPTipoEscolaridadeAUDESP.cdGP   "
        ' Indicador do Evento do GP, existd 5 eventos 1 = Escolaridade, 2 = Tipo de Admissão, 3 = Tipo de Deisligamento 4 = Nivel de Cargo do Servidor, e o 5 para Nivel de Cargo do Respositório
        mySql &= vbNewLine & "     where cdevento = 1                                                      "
        mySql &= vbNewLine & "                                                                             "
        mySql &= vbNewLine & "                                                                             "
        mySql &= vbNewLine & "                                                                             "

        Call glfGrid.Dados.LoadFromSQL(mySql, glbDatabaseEmpresaODBC)

        ' When the query returns nothing, one empty row is added so the grid still has a row to
        ' show.
        If glfGrid.Dados.Count = 0 Then
            glfGrid.Dados.Insert()

        End If

        glfGrid.Atualiza()
        trgMensagens.RowIndex = 1
        trgMensagens.ColumnIndex = 2

        ' Exclui stays disabled because the grid does not allow row deletion.
        sbbButtonBar.Buttons("Exclui").Enabled = False


    End Sub


    ''' <summary>
    ''' Builds a literal insert statement. For example, parCdOcorrencia 3 and parCdTCE 7 give
    ''' "Values ( 3 , 7 )". Callers pass AsInteger values, which are narrowed to Short here.
    ''' </summary>
    Private Function funMontaInsert(ByVal parCdOcorrencia As Short,
                                    ByVal parCdTCE As Short) As String

        funMontaInsert = Nothing

        funMontaInsert &= vbNewLine & "   insert into TCSPTipoEscolaridadeAUDESP      "
        funMontaInsert &= vbNewLine & "               (                               "
        funMontaInsert &= vbNewLine & "                 cdGP                          "
        funMontaInsert &= vbNewLine & "               , cdTCE                         "
        funMontaInsert &= vbNewLine & "               )                               "
        funMontaInsert &= vbNewLine & "        Values                                 "
        funMontaInsert &= vbNewLine & "               (                               "
        funMontaInsert &= vbNewLine & "                 " & parCdOcorrencia & "       "
        funMontaInsert &= vbNewLine & "               , " & parCdTCE & "              "
        funMontaInsert &= vbNewLine & "               )                               "
        funMontaInsert &= vbNewLine & "                                               "


    End Function

    ''' <summary>
    ''' Updates the existing mapping row keyed by cdGP. The "where 1=1" lets each condition be
    ''' appended with "and".
    ''' </summary>
    Private Function funMontaUpdate(ByVal parCdOcorrencia As Short,
                                    ByVal parCdTCE As Short) As String

        funMontaUpdate = Nothing
        funMontaUpdate &= vbNewLine & "   update TCSPTipoEscolaridadeAUDESP           "
        funMontaUpdate &= vbNewLine & "      Set cdTCE = " & parCdTCE & "             "
        funMontaUpdate &= vbNewLine & "    where 1=1                                  "
        funMontaUpdate &= vbNewLine & "      and cdGP = " & parCdOcorrencia & "       "
        funMontaUpdate &= vbNewLine & "                                               "


    End Function

    Public Sub sbbButtonBar_Grava()

        '01 - Deve verificar se todas as escolaridades possuem novos códigos
        '02 - Deve gravar de acordo com o DB aberto (Insert ou Update)
        '03 - Deve chamar a limpeza (modo de pesquisa)

        Try

            ' This first pass checks every row before anything is written, so a row with code 0
            ' stops the save with a message and no changes are made to the database.
            glfGrid.Dados.MoveFirst()
            While Not glfGrid.Dados.EOF
                If glfGrid.Dados("cdtce").AsInteger = 0 Then
                    Call supSMsgBox("Todas as Escolaridades devem ter seus respectivos códigos TCE", MB_ICONSTOP)
                    Exit Sub
                End If
                glfGrid.Dados.MoveNext()
            End While

            glfGrid.Dados.MoveFirst()

            While Not glfGrid.Dados.EOF

                ' A value of -1 means the row has no mapping yet and needs an insert. Any other
                ' value means a mapping row exists and is updated by cdGP.
                If glfGrid.Dados("PossuiDePara").AsInteger = -1 Then

                    ' Insere
                    Call supCreateRecordset(funMontaInsert(glfGrid.Dados("cdOcorrencia").AsInteger, glfGrid.Dados("cdtce").AsInteger),
                                                                        0,
                                                                        glbDataBaseEmpresa,
                                                                        glbDatabaseEmpresaODBC,
                                                                        SULibrary.TipoRecordset.Dynaset)
                Else

                    ' Atualiza
                    Call supCreateRecordset(funMontaUpdate(glfGrid.Dados("cdOcorrencia").AsInteger, glfGrid.Dados("cdtce").AsInteger),
                                                                           0,
                                                                           glbDataBaseEmpresa,
                                                                           glbDatabaseEmpresaODBC,
                                                                           SULibrary.TipoRecordset.Dynaset)

                End If
                ' Each statement runs as soon as its row is reached. If one fails, the Catch ends
                ' the loop, rows already written stay written, and Limpa is not called.
                glfGrid.Dados.MoveNext()
            End While

            ' Reloading refreshes PossuiDepara from the database. Without it, a second Grava would
            ' try to insert the rows that were just inserted.
            Call sbbButtonBar_Limpa()

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' Grava stays disabled until a cell edit in trgMensagens_CellValidate enables it
            ' again.
            sbbButtonBar.Buttons("Grava").Enabled = False

            ' Popula da base de dados.
            Call subPopularGrid

            ' Limpa o form (Seta o modo de pesquisa).
            Call supVoltaCampo(trgMensagens)


            ' Puts the mouse pointer back to the default after the reload.
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub


    Public Sub trgMensagens_CellValidate(ByRef Row As Integer,
                                         ByRef col As Short,
                                         ByRef Value As String,
                                         ByRef Cancel As Boolean)

        Try

            '------------------------------------------------------------
            ' Validação da tabela Mensagens
            '------------------------------------------------------------
            If col = 3 Then
                ' Value holds the edited text and ColumnText the text the cell currently shows, so
                ' only a real change in column 3 enables Grava. Picking the same combo entry again
                ' leaves the button as it was.
                If Value <> trgMensagens.ColumnText(col) Then
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form)
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub frmTCSPEscolaridadeAudesp_Shown(sender As Object,
                                               e As EventArgs)
        Call supLimpaForm(Form)
    End Sub

End Class
