' Lets the user map each legal document type to a code chosen from a fixed list of 21 combo
' entries, and stores each mapping in TCSPTipoDocumentoAUDESP keyed by cdGP. Form_Load builds the
' grid and loads one row per document type through a left join, so unmapped types appear too.
' Editing the code column enables Grava. sbbButtonBar_Grava first checks that every row has a
' nonzero code, then, inside one transaction, inserts rows that have no mapping yet and updates
' the others. It finishes by reloading through sbbButtonBar_Limpa.
Imports SUControls
Imports VBLibrary
Imports SULibrary

Public Class clrTCSPTipoDocumentoAudesp
    Inherits SUControlador

    ''' <summary>
    ''' Wraps trgMensagens and holds its row data. subInicializaGrid creates it, and subPopularGrid
    ''' and sbbButtonBar_Grava depend on it, so initialization must run first.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    Private LocWhereDeleteMsg As String = ""

    Public WithEvents trgMensagens As ISUGrid

    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' subInicializaGrid must run before subPopularGrid because the load uses glfGrid.
    ''' sbbButtonBar_Limpa then disables Grava and reloads, so the form opens with no pending
    ''' change.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)
            Call subInicializaGrid

            Call subPopularGrid

            VB6Methods.Screen6.MousePointer = 0
            Call sbbButtonBar_Limpa

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub subInicializaGrid()

        trgMensagens.Clear()

        glfGrid = New clsGridData

        ' The grid is editable, but rows can't be inserted or deleted by hand, so the set of rows
        ' comes only from the query.
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True
        glfGrid.PermiteInserirRegistros = False
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.Grid = trgMensagens

        ' Grava reads CdTipoDocumentoLegal and cdtce by name from glfGrid.Dados, and those fields
        ' come from the query's select list.
        glfGrid.AdicionaColuna("CdTipoDocumentoLegal", enuGridColumnType.numeros, "Código")
        With glfGrid.ColunaPorNome("CdTipoDocumentoLegal")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 6
            .AlinhamentoTitulo = enuAlinhamentoGrid.Centro
            .AlinhamentoConteudo = enuAlinhamentoGrid.Esquerda
        End With

        glfGrid.AdicionaColuna("DsTipoDocumentoLegal", enuGridColumnType.caracteres, "Descrição")
        With glfGrid.ColunaPorNome("DsTipoDocumentoLegal")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 40
            .AlinhamentoTitulo = enuAlinhamentoGrid.Esquerda
            .AlinhamentoConteudo = enuAlinhamentoGrid.Centro
        End With

        ' This is the third column added, and CellValidate tests for it as col = 3. The item
        ' values run from 0 to 20, and Trim strips the padding from each label.
        glfGrid.AdicionaColuna("cdTCE", enuGridColumnType.combobox, "Código para TCE")
        With glfGrid.ColunaPorNome("cdTCE")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .AlinhamentoTitulo = enuAlinhamentoGrid.Esquerda
            .AlinhamentoConteudo = enuAlinhamentoGrid.Centro
            .Tamanho = 20
            ' Value 0 with empty text is the "not chosen" entry, and Grava refuses to save any row
            ' whose code is still 0.
            .AddItemCombo(0, Trim("                                               "))
            .AddItemCombo(01, Trim("01 - Constituição Estadual                     "))
            .AddItemCombo(02, Trim("02 - Constituição Federal                      "))
            .AddItemCombo(03, Trim("03 - Decreto                                   "))
            .AddItemCombo(04, Trim("04 - Emenda Constitucional                     "))
            .AddItemCombo(05, Trim("05 - Instruções                                "))
            .AddItemCombo(06, Trim("06 - Lei                                       "))
            .AddItemCombo(07, Trim("07 - Lei Complementar                          "))
            .AddItemCombo(08, Trim("08 - Portaria                                  "))
            .AddItemCombo(09, Trim("09 - Regime Interno                            "))
            .AddItemCombo(10, Trim("10 - Decreto Lei                               "))
            .AddItemCombo(11, Trim("11 - Atos da Mesa                              "))
            .AddItemCombo(12, Trim("12 - Lei Orgânica                              "))
            .AddItemCombo(13, Trim("13 - Estatuto                                  "))
            .AddItemCombo(14, Trim("14 - Emenda Constitucional                     "))
            .AddItemCombo(15, Trim("15 - Resolução                                 "))
            .AddItemCombo(16, Trim("16 - Medida Provisória                         "))
            .AddItemCombo(17, Trim("17 - Acordo Coletivo de Trabalho (empresas)    "))
            .AddItemCombo(18, Trim("18 - Convenção                                 "))
            .AddItemCombo(19, Trim("19 - Ordem de Serviço                          "))
            .AddItemCombo(20, Trim("20 - Convênio                                  "))
            .Editavel = True

        End With


        ' MontaGrid lays out the defined columns on trgMensagens, and Atualiza redraws it from the
        ' data.
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Reloads all rows from the database and discards unsaved edits. It also resets the cursor
    ''' position and the Exclui button.
    ''' </summary>
    Private Sub subPopularGrid()

        glfGrid.Dados.DeleteAll()
        Dim strSQL As String
        strSQL = " "
        strSQL = strSQL & vbNewLine & "    select "
        strSQL = strSQL & vbNewLine & "           TIPODOCUMENTOLEGAL.CdTipoDocumentoLegal                                 "
        strSQL = strSQL & vbNewLine & "         , TIPODOCUMENTOLEGAL.DsTipoDocumentoLegal                                 "
        strSQL = strSQL & vbNewLine & "         , TCSPTipoDocumentoAUDESP.ID                                              "
        strSQL = strSQL & vbNewLine & "         , TCSPTipoDocumentoAUDESP.cdTCE                                           "
        ' PossuiDepara is -1 when the left join finds no mapping row and is otherwise the stored
        ' code. For example, type 5 with no mapping gives -1, and Grava inserts it; type 5 already
        ' mapped to 6 gives 6, and Grava updates it.
        strSQL = strSQL & vbNewLine & "         , coalesce(TCSPTipoDocumentoAUDESP.cdTCE,-1) PossuiDepara                 "
        strSQL = strSQL & vbNewLine & "      from                                                                         "
        strSQL = strSQL & vbNewLine & "           TIPODOCUMENTOLEGAL                                                      "
        strSQL = strSQL & vbNewLine & " left join                                                                         "
        strSQL = strSQL & vbNewLine & "           TCSPTipoDocumentoAUDESP                                                 "
        strSQL = strSQL & vbNewLine & "        on                                                                         "
        strSQL = strSQL & vbNewLine & "           TIPODOCUMENTOLEGAL.CdTipoDocumentoLegal = TCSPTipoDocumentoAUDESP.cdGP  "
        strSQL = strSQL & vbNewLine & "     where 1 = 1                                                                   "
        strSQL = strSQL & vbNewLine & "                                                                                   "


        glfGrid.Dados.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

        ' With no document types at all, one empty row is added so the grid still has a row to
        ' show.
        If (glfGrid.Dados.Count = 0) Then
            glfGrid.Dados.Insert()
        End If

        glfGrid.Atualiza()
        ' Puts the cursor on the first row's second column.
        trgMensagens.RowIndex = 1
        trgMensagens.ColumnIndex = 2
        LocWhereDeleteMsg = ""
        ' Exclui stays disabled because this screen offers no deletion.
        sbbButtonBar.Buttons("Exclui").Enabled = False

    End Sub

    ''' <summary>
    ''' Builds the text of an insert by concatenating the two numbers. For example, (5, 6) yields an
    ''' insert of cdGP 5 and cdTCE 6. Grava passes Integer fields, so a value outside the Int16
    ''' range overflows during conversion and ends up in Grava's Catch blocks.
    ''' </summary>
    Private Function funMontaInsert(ByVal parcdTipoDocumentoLegal As Int16, _
                                    ByVal parCdTCE As Int16) As String

        funMontaInsert = ""
        funMontaInsert = funMontaInsert & vbNewLine & "   insert into TCSPTipoDocumentoAUDESP                 "
        funMontaInsert = funMontaInsert & vbNewLine & "               (                                       "
        funMontaInsert = funMontaInsert & vbNewLine & "                 cdGP                                  "
        funMontaInsert = funMontaInsert & vbNewLine & "               , cdTCE                                 "
        funMontaInsert = funMontaInsert & vbNewLine & "               )                                       "
        funMontaInsert = funMontaInsert & vbNewLine & "        Values                                         "
        funMontaInsert = funMontaInsert & vbNewLine & "               (                                       "
        funMontaInsert = funMontaInsert & vbNewLine & "                 " & parcdTipoDocumentoLegal & "       "
        funMontaInsert = funMontaInsert & vbNewLine & "               , " & parCdTCE & "                      "
        funMontaInsert = funMontaInsert & vbNewLine & "               )                                       "
        funMontaInsert = funMontaInsert & vbNewLine & "                                                       "

    End Function

    ''' <summary>
    ''' Builds an update that sets cdTCE on the row matching cdGP. For example, (5, 6) sets cdTCE =
    ''' 6 where cdGP = 5.
    ''' </summary>
    Private Function funMontaUpdate(ByVal parcdTipoDocumentoLegal As Int16, _
                                    ByVal parCdTCE As Int16) As String

        funMontaUpdate = ""
        funMontaUpdate = funMontaUpdate & vbNewLine & "   update TCSPTipoDocumentoAUDESP                      "
        funMontaUpdate = funMontaUpdate & vbNewLine & "      Set cdTCE = " & parCdTCE & "                     "
        funMontaUpdate = funMontaUpdate & vbNewLine & "    where 1=1                                          "
        funMontaUpdate = funMontaUpdate & vbNewLine & "      and cdGP = " & parcdTipoDocumentoLegal & "       "
        funMontaUpdate = funMontaUpdate & vbNewLine & "                                                       "

    End Function


    ''' <summary>
    ''' Makes two passes over the rows. The first pass only validates. The second writes one
    ''' statement per row, and all of them commit or roll back together.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try
            supBeginTrans()
            Try

                glfGrid.Dados.MoveFirst()
                ' Grava is disabled before saving starts and is re-enabled only when validation
                ' fails, which lets the user correct the row and retry.
                sbbButtonBar.Buttons("Grava").Enabled = False

                Do While Not glfGrid.Dados.EOF
                    ' The first row still at code 0 aborts the save. Nothing has been written yet,
                    ' so the rollback just closes the open transaction.
                    If Not (glfGrid.Dados.Fields("cdtce").AsInteger <> 0) Then
                        supSMsgBox("Todos os Tipos de Documentos devem ter seus respectivos códigos TCE", 16)
                        sbbButtonBar.Buttons("Grava").Enabled = True
                        supRollback()
                        Exit Sub
                    End If
                    glfGrid.Dados.MoveNext()
                Loop

                ' The second pass starts again from the first row, because the validation pass
                ' left the cursor at EOF.
                glfGrid.Dados.MoveFirst()
                Do While Not glfGrid.Dados.EOF
                    ' -1 from the query means no mapping exists for this type, so the row is
                    ' inserted. Any other value means a mapping exists, so it is updated.
                    If (glfGrid.Dados.Fields("PossuiDePara").AsInteger = -1) Then
                        If Not supCreateRecordset(funMontaInsert(glfGrid.Dados.Fields("CdTipoDocumentoLegal").AsInteger, _
                                                                 glfGrid.Dados.Fields("cdtce").AsInteger), _
                                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
                            ' A failed statement rolls back the rows already written in this pass,
                            ' so a partial save is never committed.
                            supRollback()
                            Exit Sub
                        End If
                    ElseIf Not supCreateRecordset(funMontaUpdate(glfGrid.Dados.Fields("CdTipoDocumentoLegal").AsInteger, _
                                                                 glfGrid.Dados.Fields("cdtce").AsInteger), _
                                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    glfGrid.Dados.MoveNext()
                Loop

                ' The commit runs only after every row's statement has succeeded.
                supCommitTrans()

                ' Reloading refreshes PossuiDepara for the rows just inserted. Without it, a
                ' second save in the same session would attempt those inserts again.
                Call sbbButtonBar_Limpa()

            Catch ex As Exception
                supRollback()
                Throw
            End Try

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub sbbButtonBar_Limpa()
        Try

            sbbButtonBar.Buttons("Grava").Enabled = False

            Call subPopularGrid()

            Call supVoltaCampo(trgMensagens)

            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Grava is enabled only when the code column gets a value different from its current text, so
    ''' re-selecting the same entry leaves the button unchanged. Whether it becomes enabled depends
    ''' on supPermiteGravacao for this form.
    ''' </summary>
    Public Sub trgMensagens_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMensagens.CellValidate
        Try

            If col = 3 AndAlso Value <> trgMensagens.ColumnText(col) Then
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Hands the owning form to the base controller, which exposes it as Form for
    ''' ajustaPropriedadesPadrao and supPermiteGravacao.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
