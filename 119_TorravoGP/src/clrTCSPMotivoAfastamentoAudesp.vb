' Lets the user map each local leave reason (afastamento) and each termination type (desligamento)
' to a TCE code, keeping the pairs in table TCSPTipoSituacaoAUDESP keyed by cdGP plus TP_SITUACAO
' (1 for leave reasons, 2 for termination types). Form_Load builds both grids and fills them from
' left-joined queries whose PossuiDepara column shows whether a mapping row already exists.
' Editing column 3 of either grid enables Grava. sbbButtonBar_Grava then runs one insert, update
' or delete per row inside a single transaction and reloads through sbbButtonBar_Limpa. Both grids
' must be built before they are filled, because the fill methods use the clsGridData objects that
' initialization creates.
Imports GP.Dominio.modFuncoesGlobaisGPODBC
Imports SULibrary
Imports VBLibrary.VB6Methods


''' <summary>
''' Screen controller bound to the form passed to New; the grid and button-bar fields below are the
''' form's controls that it drives.
''' </summary>
Public Class clrTCSPMotivoAfastamentoAudesp
    Inherits SUControlador


    ''' <summary>
    ''' Data wrappers over trgAfastamentos and trgDesligamentos; each is replaced with a new
    ''' clsGridData whenever its grid is reinitialized, including when a query returns no rows.
    ''' </summary>
    Private WithEvents glfGridAfastamentos As clsGridData
    Private WithEvents glfGridDesligamentos As clsGridData


    ''' <summary>
    ''' In the code shown this is only ever reset to an empty string on each grid reload.
    ''' </summary>
    Private LocWhereDeleteMsg As String = ""

    ''' <summary>
    ''' Grid events reach this class through the trgX_CellValidate handlers further down.
    ''' </summary>
    Public WithEvents trgAfastamentos As SUControls.ISUGrid
    Public WithEvents trgDesligamentos As SUControls.ISUGrid

    ''' <summary>
    ''' The Grava, Limpa and Exclui buttons are looked up by caption; Grava is disabled after every
    ''' reload and enabled only by a changed TCE cell.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub
    ''' <summary>
    ''' Order matters: both grids are configured before the populate calls touch their Dados.
    ''' sbbButtonBar_Limpa then repopulates both grids a second time and disables Grava.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            subInicializaGridAfastamentos()
            subInicializaGridDesligamentos()
            subPopularGridAfastamentos()
            subPopularGridDesligamentos()

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            sbbButtonBar_Limpa()
        Catch objError As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the leave-reason grid from scratch: a new clsGridData, three columns, then
    ''' MontaGrid and Atualiza. Users may edit existing rows but may not add or delete rows, so the
    ''' row set always comes from MotivoAfastamento.
    ''' </summary>
    Private Sub subInicializaGridAfastamentos()
        Dim Coluna As clsGridColumn
        trgAfastamentos.Clear()
        glfGridAfastamentos = New clsGridData

        glfGridAfastamentos.ExcluirLinhaVaziaAoSair = True
        glfGridAfastamentos.Editavel = True
        glfGridAfastamentos.PermiteInserirRegistros = False
        glfGridAfastamentos.PermiteExcluirRegistros = False
        glfGridAfastamentos.Grid = trgAfastamentos

        ' Column names match the field names in the select list of subPopularGridAfastamentos, so
        ' the loaded values appear in these columns and can be read back by name in Grava.
        glfGridAfastamentos.AdicionaColuna("cdAfastamento", enuGridColumnType.gclTypeEditNumber, "Código")
        With glfGridAfastamentos.ColunaPorNome("cdAfastamento")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 6
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignmentLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignmentRight
        End With

        glfGridAfastamentos.AdicionaColuna("dsAfastamento", enuGridColumnType.gclTypeEditAlfa, "Descrição")
        With glfGridAfastamentos.ColunaPorNome("dsAfastamento")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 40
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignmentCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignmentLeft
        End With

        glfGridAfastamentos.AdicionaColuna("cdTCE", enuGridColumnType.gclTypeComboBox, "Código para TCE")
        With glfGridAfastamentos.ColunaPorNome("cdTCE")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignmentCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignmentLeft
            .Tamanho = 20
            ' Item 0 is the blank "no TCE code" choice. On save, any value of 0 or less becomes a
            ' delete of the existing mapping. The other items carry the TCE code as their numeric
            ' value.
            .AddItemCombo(0, Trim("                                         "))
            .AddItemCombo(10, Trim("10 - Licença sem Vencimento              "))
            .AddItemCombo(11, Trim("11 - Licença Saúde Superior a 15 Dias    "))

            .Editavel = True
        End With

        ' MontaGrid lays out the columns defined above; Atualiza then refreshes the display from
        ' Dados, which is still empty at this point.
        glfGridAfastamentos.MontaGrid()
        glfGridAfastamentos.Atualiza()


    End Sub


    ''' <summary>
    ''' Same layout as the leave-reason grid, applied to trgDesligamentos, with the termination-type
    ''' TCE codes in the combo.
    ''' </summary>
    Private Sub subInicializaGridDesligamentos()
        Dim Coluna As clsGridColumn
        trgAfastamentos.Clear()
        glfGridDesligamentos = New clsGridData

        glfGridDesligamentos.ExcluirLinhaVaziaAoSair = True
        glfGridDesligamentos.Editavel = True
        glfGridDesligamentos.PermiteInserirRegistros = False
        glfGridDesligamentos.PermiteExcluirRegistros = False
        glfGridDesligamentos.Grid = trgDesligamentos

        glfGridDesligamentos.AdicionaColuna("CdDesligamento", enuGridColumnType.gclTypeEditNumber, "Código")
        With glfGridDesligamentos.ColunaPorNome("CdDesligamento")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 6
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignmentLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignmentRight
        End With

        glfGridDesligamentos.AdicionaColuna("DsDesligamento", enuGridColumnType.gclTypeEditAlfa, "Descrição")
        With glfGridDesligamentos.ColunaPorNome("DsDesligamento")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 40
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignmentCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignmentLeft
        End With

        glfGridDesligamentos.AdicionaColuna("cdTCE", enuGridColumnType.gclTypeComboBox, "Código para TCE")
        With glfGridDesligamentos.ColunaPorNome("cdTCE")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignmentCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignmentLeft
            .Tamanho = 20
            ' Item 0 is the empty choice again. Grava refuses to save while any termination row
            ' still has the value 0.
            .AddItemCombo(0, Trim("                                         "))
            .AddItemCombo(2, Trim("02 - Aposentado                          "))
            .AddItemCombo(5, Trim("05 - Demitido                            "))
            .AddItemCombo(7, Trim("07 - Exonerado                           "))
            .AddItemCombo(8, Trim("08 - Falecido                            "))
            .AddItemCombo(12, Trim("12 - Reformado                           "))
            .AddItemCombo(13, Trim("13 - Transferido para Reserva            "))


            .Editavel = True
        End With

        glfGridDesligamentos.MontaGrid()
        glfGridDesligamentos.Atualiza()


    End Sub

    ''' <summary>
    ''' Clears and reloads every MotivoAfastamento row together with its mapping, if any. It also
    ''' resets the grid cursor, LocWhereDeleteMsg and the Exclui button.
    ''' </summary>
    Private Sub subPopularGridAfastamentos()
        Dim stPopularGrid As String

        glfGridAfastamentos.Dados.DeleteAll()

        stPopularGrid = " "

        stPopularGrid = stPopularGrid & vbCrLf & "    select "
        stPopularGrid = stPopularGrid & vbCrLf & "           MotivoAfastamento.cdAfastamento                                "
        stPopularGrid = stPopularGrid & vbCrLf & "         , MotivoAfastamento.dsAfastamento                                "
        stPopularGrid = stPopularGrid & vbCrLf & "         , TCSPTipoSituacaoAUDESP.ID                                      "
        stPopularGrid = stPopularGrid & vbCrLf & "         , TCSPTipoSituacaoAUDESP.cdTCE                                   "
        ' PossuiDepara is -1 when the left join found no mapping row or the row's cdTCE is null.
        ' Grava uses this value to choose between insert and update. Example: a reason with no
        ' TCSP row loads with cdTCE null and PossuiDepara -1.
        stPopularGrid = stPopularGrid & vbCrLf & "         , coalesce(TCSPTipoSituacaoAUDESP.cdTCE,-1) PossuiDepara         "
        stPopularGrid = stPopularGrid & vbCrLf & "      from                                                                "
        stPopularGrid = stPopularGrid & vbCrLf & "           MotivoAfastamento                                              "
        stPopularGrid = stPopularGrid & vbCrLf & " left join                                                                "
        stPopularGrid = stPopularGrid & vbCrLf & "           dbo.TCSPTipoSituacaoAUDESP                                     "
        stPopularGrid = stPopularGrid & vbCrLf & "        on                                                                "
        ' TP_SITUACAO = 1 sits in the ON clause rather than in WHERE, so reasons without a type-1
        ' mapping are still listed, with null mapping columns.
        stPopularGrid = stPopularGrid & vbCrLf & "           (MotivoAfastamento.cdAfastamento = TCSPTipoSituacaoAUDESP.cdGP AND TCSPTipoSituacaoAUDESP.TP_SITUACAO = 1) "
        ' No filter is applied: every leave reason is shown.
        stPopularGrid = stPopularGrid & vbCrLf & "     where 1 = 1                         "
        stPopularGrid = stPopularGrid & vbCrLf & "                                                                          "

        glfGridAfastamentos.Dados.LoadFromSQL(stPopularGrid, glbDatabaseEmpresaODBC, 0, False)

        ' When nothing loads, the grid is rebuilt and a single blank row is inserted.
        If glfGridAfastamentos.Dados.Count = 0 Then
            subInicializaGridAfastamentos()
            glfGridAfastamentos.Dados.Insert()
        End If

        glfGridAfastamentos.Atualiza()

        trgDesligamentos.RowIndex = 1
        trgDesligamentos.ColumnIndex = 2
        LocWhereDeleteMsg = ""
        sbbButtonBar.Buttons("Exclui").Enabled = False
    End Sub


    ''' <summary>
    ''' Same flow as subPopularGridAfastamentos, applied to TIPODESLIGAMENTO with TP_SITUACAO = 2.
    ''' Errors here are reported through supTrataErro instead of reaching the caller.
    ''' </summary>
    Private Sub subPopularGridDesligamentos()
        Try


            Dim stPopularGrid As String

            glfGridDesligamentos.Dados.DeleteAll()

            stPopularGrid = " "

            stPopularGrid = stPopularGrid & vbCrLf & "    select "
            stPopularGrid = stPopularGrid & vbCrLf & "           TD.CdDesligamento                                "
            stPopularGrid = stPopularGrid & vbCrLf & "         , TD.DsDesligamento                               "
            stPopularGrid = stPopularGrid & vbCrLf & "         , TCSPTipoSituacaoAUDESP.ID                                      "
            stPopularGrid = stPopularGrid & vbCrLf & "         , TCSPTipoSituacaoAUDESP.cdTCE                                   "
            stPopularGrid = stPopularGrid & vbCrLf & "         , coalesce(TCSPTipoSituacaoAUDESP.cdTCE,-1) PossuiDepara         "
            stPopularGrid = stPopularGrid & vbCrLf & "      from                                                                "
            stPopularGrid = stPopularGrid & vbCrLf & "           TIPODESLIGAMENTO  TD                                            "
            stPopularGrid = stPopularGrid & vbCrLf & " left join                                                                "
            stPopularGrid = stPopularGrid & vbCrLf & "           dbo.TCSPTipoSituacaoAUDESP                                     "
            stPopularGrid = stPopularGrid & vbCrLf & "        on                                                                "
            stPopularGrid = stPopularGrid & vbCrLf & "           (TD.CdDesligamento = TCSPTipoSituacaoAUDESP.cdGP AND TCSPTipoSituacaoAUDESP.TP_SITUACAO = 2) "
            stPopularGrid = stPopularGrid & vbCrLf & "     where 1 = 1                         "
            stPopularGrid = stPopularGrid & vbCrLf & "                                                                          "

            glfGridDesligamentos.Dados.LoadFromSQL(stPopularGrid, glbDatabaseEmpresaODBC, 0, False)

            If glfGridDesligamentos.Dados.Count = 0 Then
                subInicializaGridDesligamentos()

                glfGridDesligamentos.Dados.Insert()
            End If

            glfGridDesligamentos.Atualiza()

            trgDesligamentos.RowIndex = 1

            trgDesligamentos.ColumnIndex = 2

            LocWhereDeleteMsg = ""
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Builds the insert of one mapping row (cdGP, cdTCE, TP_SITUACAO). The return variable starts
    ''' as Nothing, which concatenates as an empty string. The parameters are Short, so each code
    ''' must fit in -32768 to 32767.
    ''' </summary>
    Private Function funMontaInsert(parCdAfastamento As Short, parCdTCE As Short, parTpSituacao As Short) As String
        funMontaInsert = funMontaInsert & ""
        funMontaInsert = funMontaInsert & vbCrLf & "   insert into TCSPTipoSituacaoAUDESP          "
        funMontaInsert = funMontaInsert & vbCrLf & "               (                               "
        funMontaInsert = funMontaInsert & vbCrLf & "                 cdGP                          "
        funMontaInsert = funMontaInsert & vbCrLf & "               , cdTCE                         "
        funMontaInsert = funMontaInsert & vbCrLf & "               , TP_SITUACAO                   "
        funMontaInsert = funMontaInsert & vbCrLf & "               )                               "
        funMontaInsert = funMontaInsert & vbCrLf & "        Values                                 "
        funMontaInsert = funMontaInsert & vbCrLf & "               (                               "
        ' The numbers are spliced straight into the SQL text. Example: (15, 11, 1) yields "values
        ' (15, 11, 1)".
        funMontaInsert = funMontaInsert & vbCrLf & "                 " & parCdAfastamento & "      "
        funMontaInsert = funMontaInsert & vbCrLf & "               , " & parCdTCE & "              "
        funMontaInsert = funMontaInsert & vbCrLf & "               , " & parTpSituacao & "         "
        funMontaInsert = funMontaInsert & vbCrLf & "               )                               "
        funMontaInsert = funMontaInsert & vbCrLf & "                                               "

    End Function
    ''' <summary>
    ''' Returns a delete when parCdTCE is 0 or less, and an update of cdTCE otherwise. Both target
    ''' the single row matching cdGP and TP_SITUACAO. If no such row exists, either statement simply
    ''' changes nothing.
    ''' </summary>
    Private Function funMontaUpdate(parCdAfastamento As Short, parCdTCE As Short, parTpSituacao As Short) As String

        funMontaUpdate = ""

        ' Clearing the combo back to 0 therefore removes the mapping. Example: (15, 0, 1) deletes
        ' cdGP 15 with TP_SITUACAO 1.
        If parCdTCE <= 0 Then
            funMontaUpdate = funMontaUpdate & vbCrLf & "   delete from TCSPTipoSituacaoAUDESP            "
            funMontaUpdate = funMontaUpdate & vbCrLf & "    where                                   "
            funMontaUpdate = funMontaUpdate & vbCrLf & "      cdGP = " & parCdAfastamento & "   "
            funMontaUpdate = funMontaUpdate & vbCrLf & "      and TP_SITUACAO = " & parTpSituacao & "   "
            funMontaUpdate = funMontaUpdate & vbCrLf & "                                            "
        Else
            funMontaUpdate = funMontaUpdate & vbCrLf & "   update TCSPTipoSituacaoAUDESP            "
            funMontaUpdate = funMontaUpdate & vbCrLf & "      Set cdTCE = " & parCdTCE & "          "
            funMontaUpdate = funMontaUpdate & vbCrLf & "    where                                   "
            funMontaUpdate = funMontaUpdate & vbCrLf & "      cdGP = " & parCdAfastamento & "   "
            funMontaUpdate = funMontaUpdate & vbCrLf & "      and TP_SITUACAO = " & parTpSituacao & "   "
            funMontaUpdate = funMontaUpdate & vbCrLf & "                                            "
        End If

    End Function

    ''' <summary>
    ''' Writes both grids in one transaction. Leave rows are written first, then termination rows
    ''' are checked, then termination rows are written. Any failed statement or failed check rolls
    ''' everything back, including leave rows already written. On success the transaction is
    ''' committed and both grids are reloaded.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            supBeginTrans()
            Try
                glfGridAfastamentos.Dados.MoveFirst()

                While Not glfGridAfastamentos.Dados.EOF
                    ' A positive code inserts when no mapping existed (PossuiDePara -1) and
                    ' updates otherwise. Example: code 11 with PossuiDePara -1 inserts
                    ' (cdAfastamento, 11, 1).
                    If glfGridAfastamentos.Dados("cdtce").AsInteger > 0 Then


                        If glfGridAfastamentos.Dados("PossuiDePara").AsInteger = -1 Then

                            If (Not supCreateRecordset(funMontaInsert(glfGridAfastamentos.Dados("cdAfastamento").AsInteger, glfGridAfastamentos.Dados("cdtce").AsInteger, 1), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                     TipoRecordset.trSnapshot_RO, glbPlataforma)) Then
                                supRollBack()
                                Exit Sub
                            End If
                        Else


                            If (Not supCreateRecordset(funMontaUpdate(glfGridAfastamentos.Dados("cdAfastamento").AsInteger, glfGridAfastamentos.Dados("cdtce").AsInteger, 1), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                     TipoRecordset.trSnapshot_RO, glbPlataforma)) Then
                                supRollBack()
                                Exit Sub
                            End If


                        End If
                    Else
                        ' A code of 0 or less goes to funMontaUpdate, which deletes any existing
                        ' mapping. Rows that never had a mapping produce a delete that matches
                        ' nothing.
                        If (Not supCreateRecordset(funMontaUpdate(glfGridAfastamentos.Dados("cdAfastamento").AsInteger, glfGridAfastamentos.Dados("cdtce").AsInteger, 1), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                 TipoRecordset.trSnapshot_RO, glbPlataforma)) Then
                            supRollBack()
                            Exit Sub
                        End If
                    End If
                    glfGridAfastamentos.Dados.MoveNext()
                End While

                ' Validation pass: every termination type must have a TCE code before any
                ' termination row is written. The check tests only for exactly 0, so a negative
                ' value passes and later produces a delete.
                glfGridDesligamentos.Dados.MoveFirst()
                While Not glfGridDesligamentos.Dados.EOF
                    If glfGridDesligamentos.Dados("cdtce").AsInteger = 0 Then

                        supSMsgBox("Todos os Tipos de Desligamento devem ter seus respectivos códigos TCE", vbCritical)
                        supRollBack()
                        Exit Sub
                    End If
                    glfGridDesligamentos.Dados.MoveNext()
                End While
                ' Write pass, with the same insert/update/delete rule as the leave-reason grid but
                ' with TP_SITUACAO 2.
                glfGridDesligamentos.Dados.MoveFirst()
                While Not glfGridDesligamentos.Dados.EOF


                    If glfGridDesligamentos.Dados("cdtce").AsInteger > 0 Then


                        If glfGridDesligamentos.Dados("PossuiDePara").AsInteger = -1 Then

                            If (Not supCreateRecordset(funMontaInsert(glfGridDesligamentos.Dados("CdDesligamento").AsInteger, glfGridDesligamentos.Dados("cdtce").AsInteger, 2), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                     TipoRecordset.trSnapshot_RO, glbPlataforma)) Then
                                supRollBack()
                                Exit Sub
                            End If
                        Else


                            If (Not supCreateRecordset(funMontaUpdate(glfGridDesligamentos.Dados("CdDesligamento").AsInteger, glfGridDesligamentos.Dados("cdtce").AsInteger, 2), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                     TipoRecordset.trSnapshot_RO, glbPlataforma)) Then
                                supRollBack()
                                Exit Sub
                            End If


                        End If

                    Else

                        If (Not supCreateRecordset(funMontaUpdate(glfGridDesligamentos.Dados("CdDesligamento").AsInteger, glfGridDesligamentos.Dados("cdtce").AsInteger, 2), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                     TipoRecordset.trSnapshot_RO, glbPlataforma)) Then
                            supRollBack()
                            Exit Sub
                        End If


                    End If
                    glfGridDesligamentos.Dados.MoveNext()
                End While
                ' Reloading after the commit refreshes PossuiDepara, so a second save updates the
                ' rows just inserted instead of inserting them again.
                supCommitTrans()


                sbbButtonBar_Limpa()
            Catch eTran As Exception
                supRollBack()
                Throw
            End Try
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Discards unsaved edits by disabling Grava and reloading both grids from the database, then
    ''' returns focus to the leave-reason grid.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False

            subPopularGridAfastamentos()
            subPopularGridDesligamentos()

            supVoltaCampo(trgAfastamentos)

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Only a change in column 3 that differs from the cell's current text enables Grava, and only
    ''' if supPermiteGravacao allows it for this form. Re-selecting the same value leaves Grava as
    ''' it was.
    ''' </summary>
    Public Sub trgAfastamentos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Try

            If col = 3 Then
                If Value <> trgAfastamentos.ColumnText(col) Then

                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                End If

            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Same rule as trgAfastamentos_CellValidate, applied to the termination grid. Both handlers
    ''' share the one Grava button.
    ''' </summary>
    Public Sub trgDesligamentos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Try

            If col = 3 Then
                If Value <> trgDesligamentos.ColumnText(col) Then

                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                End If

            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

End Class
