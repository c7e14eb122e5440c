' Edits the mapping from each local retirement type to a TCE retirement code, stored in
' TCSPTipoAposentadoriaAUDESP. The grid is built, then filled from a left join of
' TIPOAPOSENTADORIA with the mapping table, so each type appears whether or not it is mapped yet.
' Saving first checks that every row has a nonzero TCE code, then writes each row as an insert or
' an update depending on the PossuiDepara value loaded with it. Limpa, called after load and after
' saving, reloads the grid so those values match the database again.
Imports VBLibrary
Imports VBLibrary.VBPrintConstants
Imports VBLibrary.VBMsgBoxResult
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL


Public Class clrTCSPTipoAposentadoriaAudesp
    Inherits SULibrary.SUControlador

    Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' All reads and writes of rows go through glfGrid.Dados.
    ''' </summary>
    Dim WithEvents glfGrid As clsGridData
    Private LocWhereDeleteMsg As String

    Public WithEvents trgMensagens As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            subInicializaGrid()
            VB6Methods.DoEvents6()

            subPopularGrid()
            VB6Methods.Screen6.MousePointer = 0
            sbbButtonBar_Limpa()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid layout from scratch with three columns. Cells are editable, but users
    ''' cannot add or delete rows, so the row set is exactly what the load query returns.
    ''' </summary>
    Private Sub subInicializaGrid()

        trgMensagens.Clear()

        glfGrid = New SULibrary.clsGridData()

        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True

        glfGrid.PermiteInserirRegistros = False
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.Grid = Me.trgMensagens

        glfGrid.AdicionaColuna("cdTipoAposentadoria", SULibrary.enuGridColumnType.gcNumeric, "Código")
        With glfGrid.ColunaPorNome("cdTipoAposentadoria")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 6
            .AlinhamentoTitulo = SUControls.SUGridAlignment.gaLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.gaRight
        End With

        glfGrid.AdicionaColuna("dsTipoAposentadoria", SULibrary.enuGridColumnType.gcString, "Descrição")
        With glfGrid.ColunaPorNome("dsTipoAposentadoria")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 40
            .AlinhamentoTitulo = SUControls.SUGridAlignment.gaCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.gaLeft
        End With

        glfGrid.AdicionaColuna("cdTCE", SULibrary.enuGridColumnType.gcCombo, "Código para TCE")
        With glfGrid.ColunaPorNome("cdTCE")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .AlinhamentoTitulo = SUControls.SUGridAlignment.gaCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.gaLeft
            .Tamanho = 20

            ' Combo keys 0 to 3 are the values held in cdTCE; saving rejects key 0, so every row
            ' needs one of keys 1 to 3.
            .AddItemCombo(0, Trim("                                              "))
            .AddItemCombo(1, Trim(" 01 -  Compulsória                            "))
            .AddItemCombo(2, Trim(" 02 -  Invalidez                              "))
            .AddItemCombo(3, Trim(" 03 -  Voluntária                             "))
            .Editavel = True

        End With

        glfGrid.MontaGrid()
        glfGrid.Atualiza()

    End Sub


    ''' <summary>
    ''' PossuiDepara turns a missing TCE code into -1. A type 4 with no mapping row loads with
    ''' PossuiDepara -1, while a type 2 mapped to code 3 loads with PossuiDepara 3.
    ''' </summary>
    Private Sub subPopularGrid()
        Dim SQL As String

        Try

            ' Existing rows are dropped first so that repeated reloads do not pile up duplicates.
            glfGrid.Dados.DeleteAll()

            SQL = SQL & vbNewLine & "    select                                                                            "
            SQL = SQL & vbNewLine & "           TIPOAPOSENTADORIA.cdTipoAposentadoria                                      "
            SQL = SQL & vbNewLine & "         , TIPOAPOSENTADORIA.dsTipoAposentadoria                                      "
            SQL = SQL & vbNewLine & "         , TCSPTipoAposentadoriaAUDESP.ID                                             "
            SQL = SQL & vbNewLine & "         , TCSPTipoAposentadoriaAUDESP.cdTCE                                          "
            SQL = SQL & vbNewLine & "         , coalesce(TCSPTipoAposentadoriaAUDESP.cdTCE,-1) PossuiDepara                "
            SQL = SQL & vbNewLine & "      from                                                                            "
            SQL = SQL & vbNewLine & "           TIPOAPOSENTADORIA                                                          "
            SQL = SQL & vbNewLine & " left join                                                                            "
            SQL = SQL & vbNewLine & "           TCSPTipoAposentadoriaAUDESP                                                "
            SQL = SQL & vbNewLine & "        on                                                                            "
            SQL = SQL & vbNewLine & "           TIPOAPOSENTADORIA.cdTipoAposentadoria = TCSPTipoAposentadoriaAUDESP.cdGP   "
            SQL = SQL & vbNewLine & "     where 1 = 1                                                                      "
            SQL = SQL & vbNewLine & "                                                                                      "

            glfGrid.Dados.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

            ' With no retirement types at all, the grid is rebuilt and given one blank row so
            ' positioning below still has a row.
            If glfGrid.Dados.Count = 0 Then
                subInicializaGrid()
                glfGrid.Dados.Insert()
            End If

            glfGrid.Atualiza()
            trgMensagens.RowIndex = 1
            trgMensagens.ColumnIndex = 2
            LocWhereDeleteMsg = ""

            sbbButtonBar.Buttons("Exclui").Enabled = False

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the INSERT for a type with no mapping yet; both codes are embedded as numbers, so the
    ''' Short parameters limit them to -32768..32767.
    ''' </summary>
    Private Function funMontaInsert(ByVal parcdTipoAposentadoria As Short, ByVal parCdTCE As Short) As String
        Dim SQL As String
        SQL = SQL & vbNewLine & "   insert into TCSPTipoAposentadoriaAUDESP             "
        SQL = SQL & vbNewLine & "               (                                       "
        SQL = SQL & vbNewLine & "                 cdGP                                  "
        SQL = SQL & vbNewLine & "               , cdTCE                                 "
        SQL = SQL & vbNewLine & "               )                                       "
        SQL = SQL & vbNewLine & "        Values                                         "
        SQL = SQL & vbNewLine & "               (                                       "
        SQL = SQL & vbNewLine & "                 " & parcdTipoAposentadoria & "        "
        SQL = SQL & vbNewLine & "               , " & parCdTCE & "                      "
        SQL = SQL & vbNewLine & "               )                                       "
        SQL = SQL & vbNewLine & "                                                       "
        Return SQL
    End Function

    ''' <summary>
    ''' Changes the TCE code of the existing mapping row keyed by cdGP; where 1=1 only anchors the
    ''' AND clause.
    ''' </summary>
    Private Function funMontaUpdate(ByVal parcdTipoAposentadoria As Short, ByVal parCdTCE As Short) As String
        Dim SQL As String
        SQL = SQL & vbNewLine & "   update TCSPTipoAposentadoriaAUDESP                   "
        SQL = SQL & vbNewLine & "      Set cdTCE = " & parCdTCE & "                      "
        SQL = SQL & vbNewLine & "    where 1=1                                           "
        SQL = SQL & vbNewLine & "      and cdGP = " & parcdTipoAposentadoria & "         "
        SQL = SQL & vbNewLine & "                                                        "
        Return SQL
    End Function

    ''' <summary>
    ''' Validates all rows before writing any, so one row with TCE code 0 aborts the save before
    ''' anything reaches the database.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            glfGrid.Dados.MoveFirst()
            Do Until glfGrid.Dados.EOF
                If glfGrid.Dados.Fields("cdtce").AsInteger = 0 Then
                    supSMsgBox("Todos os Tipos de Aposentadoria devem ter seus respectivos códigos TCE", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                glfGrid.Dados.MoveNext()
            Loop
            ' Second pass: rows loaded with PossuiDepara -1 get an INSERT, and all others get an
            ' UPDATE of their mapping row.
            glfGrid.Dados.MoveFirst()

            Do Until glfGrid.Dados.EOF

                If glfGrid.Dados.Fields("PossuiDePara").AsInteger = -1 Then
                    'INSERT INTO TCSP
                    supCreateRecordset(funMontaInsert(CShort(Me.glfGrid.Dados.Fields("cdTipoAposentadoria").AsInteger), CShort(Me.glfGrid.Dados.Fields("cdtce").AsInteger)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsExecute, glbPlataforma)
                Else
                    'UPDATE TCSP
                    supCreateRecordset(funMontaUpdate(CShort(Me.glfGrid.Dados.Fields("cdTipoAposentadoria").AsInteger), CShort(Me.glfGrid.Dados.Fields("cdtce").AsInteger)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsExecute, glbPlataforma)
                End If

                glfGrid.Dados.MoveNext()
            Loop

            ' The reload is needed before another save because it refreshes PossuiDepara, so rows
            ' just inserted are updated next time instead of being inserted again.
            sbbButtonBar_Limpa()

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Discards unsaved grid edits by reloading from the database, and saving stays disabled until
    ''' a cell changes.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.subPopularGrid()
            supVoltaCampo(trgMensagens)
            VB6Methods.Screen6.MousePointer = 0

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saving is enabled only when a cell in column 3 gets a value different from its current text,
    ''' and then only if supPermiteGravacao allows it for this form.
    ''' </summary>
    Public Sub trgMensagens_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            If col = 3 AndAlso Value <> trgMensagens.ColumnText(col) Then
                Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            End If

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub frmTCSPTipoAposentadoriaAudesp_Shown(sender As Object, e As System.EventArgs)
        supLimpaForm(Me.Form)
    End Sub

End Class
