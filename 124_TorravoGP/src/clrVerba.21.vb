' Maintains a payroll item's links to leave-reason intervals and to absence types, and checks the
' eSocial incidence codes typed on tab 4 of the form. Each grid is loaded by a read of the saved
' links for one calculation type and item. It is rebuilt with a blank row when nothing is found.
' When the selected proportional setting says "Personalizado" and no links exist, every interval
' or absence is listed unchecked instead. The SQL builders give one DELETE that clears every link
' of a calculation type and item pair and one INSERT per row, so running the DELETE first lets the
' grid's rows replace the stored set. The Leave handlers share one guard: leaving toward the
' record-navigation buttons, or while fraImpressao is visible, skips validation.
Imports SULibrary
Imports SUControls
Imports LayoutsESocial
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports GP.DAO

Partial Public Class clrVerba
    Inherits SULibrary.SUControlador
    Dim dadosSelecaoFuncionario As New Seleciona
    Public tpNaturezaRubrica As String = ""
    Private siglaUFEmpresa As String = ""

    ''' <summary>
    ''' Grid control for the leave-interval list; subInicializaGridAfastamentos binds
    ''' glfGridAfastamentos to it, and subPopularGridAfastamentos puts its cursor back on row 1
    ''' after each load.
    ''' </summary>
    Public WithEvents trgAfastamentos As SUControls.ISUGrid
    Public WithEvents trgFaltas As SUControls.ISUGrid

    ''' <summary>
    ''' Hands the owning form to SUControlador, which every handler here reaches through Me.Form.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


    ''' <summary>
    ''' Fills the leave grid for one calculation type and item, and sets entry 1 of
    ''' locArrayProporcional to "Personalizado" when the grid ends up with any leave rows.
    ''' </summary>
    Private Sub subPopularGridAfastamentos(parCdTipoCalculo As Short, parcdVerba As Short)
        Dim locSQL As String
        Dim locTemAfastamento As Boolean

        ' Empties the grid first so rows from the item shown before cannot remain next to the new
        ' ones.
        glfGridAfastamentos.Dados.DeleteAll()

        locSQL = " "
        locSQL = locSQL & "    SELECT                                                                 "
        locSQL = locSQL & "           VTCA.cdAfastamento                                              "
        locSQL = locSQL & "         , MA.dsAfastamento                                                "
        locSQL = locSQL & "         , VTCA.sqIntervalo                                                "
        locSQL = locSQL & "         , VTCA.IN_PROPORCIONALIZA                                         "
        locSQL = locSQL & "    FROM                                                                   "
        locSQL = locSQL & "           MotivoAfastamentoIntervalo MAI                                  "
        locSQL = locSQL & "              INNER JOIN                                                   "
        locSQL = locSQL & "           dbo.MotivoAfastamento AS MA ON (                                "
        locSQL = locSQL & "                 MA.cdAfastamento = MAI.CDAFASTAMENTO)                     "
        locSQL = locSQL & "              LEFT JOIN                                                    "
        locSQL = locSQL & "           dbo.VERBA_TIPO_CALC_AFAST AS VTCA ON (                          "
        locSQL = locSQL & "                 MAI.cdAfastamento = VTCA.cdAfastamento                    "
        locSQL = locSQL & "                 and MAI.sqIntervalo = VTCA.sqIntervalo )                  "
        locSQL = locSQL & "    WHERE                                                                  "
        ' Because the WHERE tests VTCA columns, only intervals that already have a row for this
        ' calculation type and item come back; intervals with no saved link produce NULLs and fail
        ' the equality.
        locSQL = locSQL & "           VTCA.cdTipoCalculo = " & parCdTipoCalculo & "                   "
        locSQL = locSQL & "           AND VTCA.cdVerba = " & parcdVerba & "                           "
        locSQL = locSQL & "    ORDER BY                                                               "
        locSQL = locSQL & "           VTCA.cdAfastamento                                              "
        locSQL = locSQL & "         , VTCA.sqIntervalo                                                "
        glfGridAfastamentos.Dados.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

        ' With no saved links the grid is rebuilt from scratch and given one empty row, so there
        ' is a row to position on; that row has no code above zero and so does not count as a
        ' leave below.
        If glfGridAfastamentos.Dados.Count = 0 Then
            subInicializaGridAfastamentos()
            glfGridAfastamentos.Dados.Insert()
        End If


        glfGridAfastamentos.Dados.MoveFirst()
        locTemAfastamento = False
        ' Only rows with a real code (above zero) set locTemAfastamento, so the placeholder row
        ' from the empty case leaves it False.
        Do While Not glfGridAfastamentos.Dados.EOF
            If glfGridAfastamentos.Dados.Fields("cdAfastamento").AsInteger > 0 Then
                locTemAfastamento = True

                If glfGridAfastamentos.Dados.Fields("IN_PROPORCIONALIZA").AsInteger = True Then
                    glfGridAfastamentos.Dados.FieldByName("IN_PROPORCIONALIZA").Value = True
                End If
            End If

            glfGridAfastamentos.Dados.MoveNext()
        Loop

        ' Runs the fallback only when the selected proportional setting is "Personalizado" yet no
        ' code above zero was found in the loaded rows.
        If locArrayProporcional(trgProporcional.RowIndex).campo4 = "Personalizado" And locTemAfastamento = False Then
            'PASSA AQUI NO CASO DE ALTERAR O PARÂMRTRO DA ROTINA SEM MERGULHAR NA ABA "PROPORCIONALIZAÇÃO / FALTA"
            'PEGA OS AFASTAMENTO COM O SQL PADRÃO, MARCA COMO FALSE E GRAVA NA VERBA_TIPO_CALC_AFAST
            locSQL = " "
            locSQL = locSQL & "    SELECT                                                         "
            locSQL = locSQL & "           MA.cdAfastamento                                        "
            locSQL = locSQL & "         , MA.dsAfastamento                                        "
            locSQL = locSQL & "         , MAI.sqIntervalo                                         "
            locSQL = locSQL & "         , 0 AS IN_PROPORCIONALIZA                                 "
            locSQL = locSQL & "    FROM                                                           "
            locSQL = locSQL & "           MotivoAfastamentoIntervalo MAI                          "
            locSQL = locSQL & "              INNER JOIN                                           "
            locSQL = locSQL & "           MotivoAfastamento AS MA ON (                            "
            locSQL = locSQL & "                 MA.cdAfastamento = MAI.CDAFASTAMENTO)             "
            locSQL = locSQL & "    ORDER BY                                                       "
            locSQL = locSQL & "           MA.cdAfastamento                                        "
            locSQL = locSQL & "           , MAI.sqIntervalo                                         "
            ' This query has no VERBA_TIPO_CALC_AFAST join, so every interval of every leave
            ' reason appears; a reason with intervals 1 and 2 gives two rows.
            glfGridAfastamentos.Dados.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

            glfGridAfastamentos.Dados.MoveFirst()
            Do While Not glfGridAfastamentos.Dados.EOF
                ' Any fallback row counts as a leave, so the "Personalizado" marking below also
                ' fires for the default list.
                locTemAfastamento = True
                ' Writes a Boolean False into each checkbox, so every fallback row starts
                ' unchecked whatever the literal 0 loaded.
                glfGridAfastamentos.Dados.FieldByName("IN_PROPORCIONALIZA").Value = False
                glfGridAfastamentos.Dados.MoveNext()
            Loop
        End If

        If locTemAfastamento Then
            ' Writes entry 1 of the array, not the selected row, whenever at least one leave row
            ' is present, whether it was saved or came from the fallback.
            locArrayProporcional(1).campo4 = "Personalizado"
        End If

        glfGridAfastamentos.Atualiza()
        ' Puts the cursor on the first row after the refresh, so the grid always opens at its top.
        trgAfastamentos.RowIndex = 1

    End Sub

    ''' <summary>
    ''' Creates a new grid binding on trgAfastamentos, replacing the previous glfGridAfastamentos
    ''' object. Only the checkbox column can be edited, and rows cannot be added or removed, so the
    ''' row set is exactly what the queries loaded. Column names match the SELECT aliases, which is
    ''' how LoadFromSQL fills them.
    ''' </summary>
    Private Sub subInicializaGridAfastamentos()
        Dim locColuna As SULibrary.clsGridColumn

        trgAfastamentos.Clear()


        glfGridAfastamentos = New SULibrary.clsGridData
        ' Keeps an empty row when the grid is left, so the placeholder inserted by
        ' subPopularGridAfastamentos survives.
        glfGridAfastamentos.ExcluirLinhaVaziaAoSair = False
        glfGridAfastamentos.Editavel = True
        glfGridAfastamentos.PermiteInserirRegistros = False
        glfGridAfastamentos.PermiteExcluirRegistros = False
        glfGridAfastamentos.Grid = trgAfastamentos


        ' Code and interval are read-only and mandatory; together they identify the
        ' reason-interval pair that is written back.
        glfGridAfastamentos.AdicionaColuna("cdAfastamento", enuGridColumnType.Numero_Inteiro, "Código")
        locColuna = glfGridAfastamentos.ColunaPorNome("cdAfastamento")
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = True
        locColuna.Editavel = False
        locColuna.Tamanho = 6
        locColuna.AlinhamentoTitulo = 0 'SSAlignmentSettingsLeft
        locColuna.AlinhamentoConteudo = 1 'SSAlignmentSettingsRight

        glfGridAfastamentos.AdicionaColuna("dsAfastamento", enuGridColumnType.Caracteres, "Descrição")
        locColuna = glfGridAfastamentos.ColunaPorNome("dsAfastamento")
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = True
        locColuna.Tamanho = 30
        locColuna.AlinhamentoTitulo = 2 'SSAlignmentSettingsCenter
        locColuna.AlinhamentoConteudo = 0 'SSAlignmentSettingsLeft

        glfGridAfastamentos.AdicionaColuna("sqIntervalo", enuGridColumnType.Numero_Inteiro, "Intervalo")
        locColuna = glfGridAfastamentos.ColunaPorNome("sqIntervalo")
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = True
        locColuna.Editavel = False
        locColuna.Tamanho = 8
        locColuna.AlinhamentoTitulo = 2 'SSAlignmentSettingsCenter
        locColuna.AlinhamentoConteudo = 0 'SSAlignmentSettingsLeft

        ' The single editable column; its value is what funMontaSQLGravaVerbasAfastamento receives
        ' as parInProporcionaliza.
        glfGridAfastamentos.AdicionaColuna("IN_PROPORCIONALIZA", enuGridColumnType.Checkbox, "Proporcionaliza")
        locColuna = glfGridAfastamentos.ColunaPorNome("IN_PROPORCIONALIZA")
        locColuna.Editavel = True
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Editavel = True
        locColuna.Tamanho = 15
        locColuna.AlinhamentoTitulo = 2 'SSAlignmentSettingsCenter
        locColuna.AlinhamentoConteudo = 2 'SSAlignmentSettingsCenter

        ' Builds the visible grid from the columns defined above, so it must follow every
        ' AdicionaColuna call.
        glfGridAfastamentos.MontaGrid()

        glfGridAfastamentos.Atualiza()

    End Sub

    ''' <summary>
    ''' Builds one INSERT into VERBA_TIPO_CALC_AFAST with all values written inline. CShort on a
    ''' Boolean gives -1 for True and 0 for False. For example, (3, 120, 5, 2, True) yields VALUES
    ''' (3, 120, 5, 2, -1). A second call for the same pair and interval adds a second row, so the
    ''' matching DELETE has to run first.
    ''' </summary>
    Private Function funMontaSQLGravaVerbasAfastamento(parCdTipoCalculo As Short _
                                                     , parcdVerba As Short _
                                                     , parcdAfastamento As Short _
                                                     , parSqIntervalo As Short _
                                                     , parInProporcionaliza As Boolean _
                                                     ) As String

        Dim locSQL As String

        locSQL = ""
        locSQL = locSQL & "   INSERT INTO VERBA_TIPO_CALC_AFAST  "
        locSQL = locSQL & "               (                               "
        locSQL = locSQL & "                 cdTipoCalculo                 "
        locSQL = locSQL & "               , cdVerba                       "
        locSQL = locSQL & "               , cdAfastamento                 "
        locSQL = locSQL & "               , sqIntervalo                   "
        locSQL = locSQL & "               , IN_PROPORCIONALIZA            "
        locSQL = locSQL & "               )                               "
        locSQL = locSQL & "        VALUES                                 "
        locSQL = locSQL & "               (                               "
        locSQL = locSQL & "                 " & parCdTipoCalculo & "      "
        locSQL = locSQL & "               , " & parcdVerba & "            "
        locSQL = locSQL & "               , " & parcdAfastamento & "      "
        locSQL = locSQL & "               , " & parSqIntervalo & "        "
        locSQL = locSQL & "               , " & CShort(parInProporcionaliza) & "  "
        locSQL = locSQL & "               )                               "

        funMontaSQLGravaVerbasAfastamento = locSQL

    End Function

    ''' <summary>
    ''' Builds a DELETE that removes every leave link of the calculation type and item at once,
    ''' whatever the reason or interval.
    ''' </summary>
    Private Function funMontaSQLExcluiVerbasAfastamento(parCdTipoCalculo As Short _
                                                      , parcdVerba As Short _
                                                      ) As String

        Dim locSQL As String

        locSQL = ""
        locSQL = locSQL & vbCrLf & "   DELETE FROM VERBA_TIPO_CALC_AFAST "
        locSQL = locSQL & vbCrLf & "        WHERE                                  "
        locSQL = locSQL & vbCrLf & "               cdTipoCalculo = " & parCdTipoCalculo & "      "
        locSQL = locSQL & vbCrLf & "               AND cdVerba = " & parcdVerba & "      "

        funMontaSQLExcluiVerbasAfastamento = locSQL

    End Function

    ''' <summary>
    ''' Same flow as subPopularGridAfastamentos for absences, without intervals. It marks entry 1 of
    ''' locArrayProporcional in its fifth field instead of the fourth.
    ''' </summary>
    Private Sub subPopularGridFaltas(parCdTipoCalculo As Short, parcdVerba As Short)
        Dim locSQL As String
        Dim locTemAusencia As Boolean

        glfGridFaltas.Dados.DeleteAll()
        locSQL = " "
        locSQL = locSQL & "    SELECT                                                                   "
        locSQL = locSQL & "           VTCA.cdAusencia                                                   "
        locSQL = locSQL & "         , A.dsAusencia                                                      "
        locSQL = locSQL & "         , VTCA.IN_PROPORCIONALIZA                                           "
        locSQL = locSQL & "    FROM                                                                     "
        locSQL = locSQL & "           Ausencia A                                                        "
        locSQL = locSQL & "              LEFT JOIN                                                      "
        locSQL = locSQL & "           dbo.VERBA_TIPO_CALC_FALTA AS VTCA ON (                            "
        locSQL = locSQL & "                 A.cdAusencia = VTCA.cdAusencia)                             "
        locSQL = locSQL & "    WHERE                                                                    "
        ' Absence codes of zero or below are left out of both queries; the loop below also treats
        ' only codes above zero as real rows.
        locSQL = locSQL & "           A.cdAusencia > 0                                              "
        locSQL = locSQL & "           AND VTCA.cdTipoCalculo = " & parCdTipoCalculo & "                     "
        locSQL = locSQL & "           AND VTCA.cdVerba = " & parcdVerba & "                             "
        locSQL = locSQL & "    ORDER BY                                                                 "
        locSQL = locSQL & "           VTCA.cdAusencia                                                   "
        glfGridFaltas.Dados.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

        ' An empty result rebuilds the grid and adds a blank row, so the grid is never left with
        ' no rows.
        If glfGridFaltas.Dados.Count = 0 Then
            subInicializaGridFaltas()
            glfGridFaltas.Dados.Insert()
        End If

        glfGridFaltas.Dados.MoveFirst()
        locTemAusencia = False
        ' Sets locTemAusencia only for rows whose code is above zero, so the blank placeholder row
        ' is ignored.
        Do While Not glfGridFaltas.Dados.EOF
            If glfGridFaltas.Dados.Fields("cdAusencia").AsInteger > 0 Then
                locTemAusencia = True
                If glfGridFaltas.Dados.Fields("IN_PROPORCIONALIZA").AsInteger = True Then
                    glfGridFaltas.Dados.FieldByName("IN_PROPORCIONALIZA").Value = True
                End If
            End If

            glfGridFaltas.Dados.MoveNext()
        Loop

        ' Falls back to the full absence list when the selected setting is "Personalizado" but no
        ' saved absence was loaded.
        If locArrayProporcional(trgProporcional.RowIndex).campo5 = "Personalizado" And locTemAusencia = False Then
            'PASSA AQUI NO CASO DE ALTERAR O PARÂMRTRO DA ROTINA SEM MERGULHAR NA ABA "PROPORCIONALIZAÇÃO / FALTA"
            'PEGA TODAS AS AUSENCIAS COM O SQL PADRÃO, MARCA COMO FALSE E GRAVA NA VERBA_TIPO_CALC_FALTA
            locSQL = " "
            locSQL = locSQL & "    SELECT                                     "
            locSQL = locSQL & "           A.cdAusencia                        "
            locSQL = locSQL & "         , A.dsAusencia                        "
            locSQL = locSQL & "         , 0 AS IN_PROPORCIONALIZA             "
            locSQL = locSQL & "    FROM                                       "
            locSQL = locSQL & "           Ausencia A                          "
            locSQL = locSQL & "    WHERE                                      "
            locSQL = locSQL & "           A.cdAusencia > 0                    "
            locSQL = locSQL & "    ORDER BY                                   "
            locSQL = locSQL & "           A.cdAusencia                        "
            ' Lists every absence with a code above zero with the flag 0, without reading
            ' VERBA_TIPO_CALC_FALTA.
            glfGridFaltas.Dados.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

            glfGridFaltas.Dados.MoveFirst()
            Do While Not glfGridFaltas.Dados.EOF
                locTemAusencia = True
                ' Sets the checkbox to Boolean False, so each fallback absence starts unchecked.
                glfGridFaltas.Dados.FieldByName("IN_PROPORCIONALIZA").Value = False
                glfGridFaltas.Dados.MoveNext()
            Loop
        End If

        If locTemAusencia Then
            ' Entry 1 is marked "Personalizado" whenever any absence row is present, saved or from
            ' the fallback.
            locArrayProporcional(1).campo5 = "Personalizado"
        End If

        glfGridFaltas.Atualiza()

        trgFaltas.RowIndex = 1

    End Sub


    ''' <summary>
    ''' Rebuilds the absence grid binding on trgFaltas with the same editing limits as the leave
    ''' grid. Here code and description are not mandatory, and there is no interval column.
    ''' </summary>
    Private Sub subInicializaGridFaltas()
        Dim locColuna As SULibrary.clsGridColumn

        trgFaltas.Clear()

        glfGridFaltas = New SULibrary.clsGridData
        glfGridFaltas.Grid = trgFaltas
        glfGridFaltas.ExcluirLinhaVaziaAoSair = False
        glfGridFaltas.Editavel = True
        glfGridFaltas.PermiteInserirRegistros = False
        glfGridFaltas.PermiteExcluirRegistros = False


        ' Read-only code column; it is the cdAusencia that gets written back.
        glfGridFaltas.AdicionaColuna("cdAusencia", enuGridColumnType.Numero_Inteiro, "Código")
        locColuna = glfGridFaltas.ColunaPorNome("cdAusencia")
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Editavel = False
        locColuna.Tamanho = 6
        locColuna.AlinhamentoTitulo = 0 'SSAlignmentSettingsLeft
        locColuna.AlinhamentoConteudo = 1 'SSAlignmentSettingsRight

        glfGridFaltas.AdicionaColuna("dsAusencia", enuGridColumnType.Caracteres, "Descrição")
        locColuna = glfGridFaltas.ColunaPorNome("dsAusencia")
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 30
        locColuna.AlinhamentoTitulo = 2 'SSAlignmentSettingsCenter
        locColuna.AlinhamentoConteudo = 0 'SSAlignmentSettingsLeft

        ' Only editable column; it feeds parInProporcionaliza of funMontaSQLGravaVerbasFaltas.
        glfGridFaltas.AdicionaColuna("IN_PROPORCIONALIZA", enuGridColumnType.Checkbox, "Proporcionaliza")
        locColuna = glfGridFaltas.ColunaPorNome("IN_PROPORCIONALIZA")
        locColuna.Editavel = True
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 15
        locColuna.AlinhamentoTitulo = 2 'SSAlignmentSettingsCenter
        locColuna.AlinhamentoConteudo = 2 'SSAlignmentSettingsCenter

        ' Builds the grid after all three columns are defined.
        glfGridFaltas.MontaGrid()

        glfGridFaltas.Atualiza()

    End Sub

    ''' <summary>
    ''' Builds one INSERT into VERBA_TIPO_CALC_FALTA. For example, (3, 120, 7, False) yields VALUES
    ''' (3, 120, 7, 0), since CShort(False) is 0 and CShort(True) is -1.
    ''' </summary>
    Private Function funMontaSQLGravaVerbasFaltas(parCdTipoCalculo As Short _
                                                     , parcdVerba As Short _
                                                     , parCdAusencia As Short _
                                                     , parInProporcionaliza As Boolean _
                                                     ) As String

        Dim locSQL As String

        locSQL = ""
        locSQL = locSQL & "   INSERT INTO VERBA_TIPO_CALC_FALTA     "
        locSQL = locSQL & "               (                               "
        locSQL = locSQL & "                 cdTipoCalculo                 "
        locSQL = locSQL & "               , cdVerba                       "
        locSQL = locSQL & "               , cdAusencia                    "
        locSQL = locSQL & "               , IN_PROPORCIONALIZA            "
        locSQL = locSQL & "               )                               "
        locSQL = locSQL & "        VALUES                                 "
        locSQL = locSQL & "               (                               "
        locSQL = locSQL & "                 " & parCdTipoCalculo & "      "
        locSQL = locSQL & "               , " & parcdVerba & "            "
        locSQL = locSQL & "               , " & parCdAusencia & "         "
        locSQL = locSQL & "               , " & CShort(parInProporcionaliza) & "  "
        locSQL = locSQL & "               )                               "

        funMontaSQLGravaVerbasFaltas = locSQL

    End Function

    ''' <summary>
    ''' Builds a DELETE of every absence link for the calculation type and item, to be run before
    ''' the per-row INSERTs.
    ''' </summary>
    Private Function funMontaSQLExcluiVerbasFaltas(parCdTipoCalculo As Short _
                                                      , parcdVerba As Short _
                                                      ) As String

        Dim locSQL As String

        locSQL = ""
        locSQL = locSQL & vbCrLf & "   DELETE FROM VERBA_TIPO_CALC_FALTA           "
        locSQL = locSQL & vbCrLf & "        WHERE                                        "
        locSQL = locSQL & vbCrLf & "               cdTipoCalculo = " & parCdTipoCalculo & "      "
        locSQL = locSQL & vbCrLf & "               AND cdVerba = " & parcdVerba

        funMontaSQLExcluiVerbasFaltas = locSQL

    End Function

    ''' <summary>
    ''' Keeps the user on the current tab when ValidaTab rejects it; Cancel is passed ByRef, so
    ''' setting it True stops the tab change.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try

            If Not ValidaTab(Me.Form, picTabs) Then
                Cancel = True
            End If

        Catch ex As Exception
            ' On an exception Cancel keeps the value it came in with, so the tab change is not
            ' blocked by the error itself.
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the eSocial lookup for the CPRP incidence code. glbSQL must be set before
    ''' ConsultaTabela_eSocial runs, because the lookup reads it through the shared global.
    ''' </summary>
    Public Sub suMaskCodIncCPRP_ButtonClick()
        Try

            glbSQL = glfclseSocialRubrica.IncidenciaTributaria_MontaSql("codIncCPRP")
            ConsultaTabela_eSocial("Incidência Tributária", "")

            ' A non-empty glbItemSelect means an item was picked; it becomes the description, and
            ' supRetiraRetorno supplies the Tag and Text.
            If glbItemSelect <> "" Then
                mskCodIncCPRP.Tag = supRetiraRetorno()
                mskCodIncCPRP.Text = supRetiraRetorno()
                mskCodIncCPRP.Description = glbItemSelect
            End If

            ' Focus goes to mskPrevidencia on tab 4 whether or not an item was picked.
            supVoltaCampoComSSTab(picTabs, mskPrevidencia, 4)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the typed CPRP code on exit and stores its item ID in Tag and its text in
    ''' Description.
    ''' </summary>
    Public Sub suMaskCodIncCPRP_Leave()
        Try


            ' Leaving toward a navigation button skips validation, so the user can move to another
            ' record without being stopped by this field.
            If Me.Form.ActiveControl6 Is cmdProximoVerba Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdVerbaAnterior Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdPrimeiroVerba Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdUltimoVerba Then
                Exit Sub
            End If

            ' While the print frame is visible, no check runs.
            If fraImpressao.Visible Then
                Exit Sub
            End If

            If Not supValidaCampo(mskCodIncCPRP) Then
                Exit Sub
            End If

            ' A lone "0" is looked up as "00", so typing 0 finds the two-digit code; the ID found
            ' is kept in Tag for later use.
            mskCodIncCPRP.Tag = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncCPRP"), If(mskCodIncCPRP.FormattedText = "0", "00", mskCodIncCPRP.FormattedText))

            ' A Tag of 0 means the code was not found; focus goes back to the field on tab 4 and
            ' the description stays unchanged.
            If mskCodIncCPRP.Tag = 0 Then
                supSMsgBox("Incidência tributária inválida.", 16)
                supVoltaCampoComSSTab(picTabs, mskCodIncCPRP, 4)
                Exit Sub
            End If

            ' A code that exists can still be refused for this incidence field; the same
            ' return-to-field path is used.
            If Not glfclseSocialRubrica.IncidenciaTributaria_ValidaValorInformado("codIncCPRP", mskCodIncCPRP.FormattedText) Then
                supSMsgBox("Não é permitido informar este código de incidência tributária para Regime Próprio de Previdencia.", 16)
                supVoltaCampoComSSTab(picTabs, mskCodIncCPRP, 4)
                Exit Sub
            End If

            mskCodIncCPRP.Description = glfclseSocialValida.RetornaCampoitemDS(mskCodIncCPRP.Tag)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the union-contribution process number and keeps its ID in IDProcessoCS.
    ''' </summary>
    Public Sub mskNrProcessoSindical_Leave(sender As System.Object, e As System.EventArgs)

        Try

            If Me.Form.ActiveControl6 Is cmdProximoVerba Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdVerbaAnterior Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdPrimeiroVerba Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdUltimoVerba Then
                Exit Sub
            End If

            If fraImpressao.Visible Then
                Exit Sub
            End If

            ' Resets the ID before any check, so an empty or rejected field never leaves the ID of
            ' an earlier process.
            IDProcessoCS = 0

            If Not supValidaCampo(mskNrProcessoSindical) Then
                Exit Sub
            End If

            ' An empty field ends here with IDProcessoCS still 0.
            If Not supCampoPreenchidoTab(mskNrProcessoSindical, picTabs, 4) Then
                Exit Sub
            End If

            IDProcessoCS = ValidaProcesso(glfIDtpProcesso, mskNrProcessoSindical.Text, 8)

            ' ValidaProcesso returns -1 when the process is not found; the ID is set back to 0 so
            ' -1 is never kept.
            If IDProcessoCS = -1 Then
                supSMsgBox("Processo judicial não cadastrado.", 16)
                supVoltaCampoComSSTab(picTabs, mskNrProcessoSindical, 4)
                IDProcessoCS = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the union incidence code, then enables or disables the process fields depending on
    ''' whether that code needs a process.
    ''' </summary>
    Public Sub mskSindical_Leave()

        Try

            If Me.Form.ActiveControl6 Is cmdProximoVerba Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdVerbaAnterior Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdPrimeiroVerba Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdUltimoVerba Then
                Exit Sub
            End If

            If fraImpressao.Visible Then
                Exit Sub
            End If

            If Not supValidaCampo(mskSindical) Then
                Exit Sub
            End If

            ' Same lookup as the CPRP field, with "0" sent as "00" and the ID kept in Tag.
            mskSindical.Tag = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncSIND"), If(mskSindical.FormattedText = "0", "00", mskSindical.FormattedText))

            If mskSindical.Tag = 0 Then
                supSMsgBox("Incidência tributária inválida.", 16)
                supVoltaCampoComSSTab(picTabs, mskSindical, 4)
                Exit Sub
            End If

            If Not glfclseSocialRubrica.IncidenciaTributaria_ValidaValorInformado("codIncSIND", mskSindical.FormattedText) Then
                supSMsgBox("Este código de incidência tributária não é permitido informar.", 16)
                supVoltaCampoComSSTab(picTabs, mskSindical, 4)
                Exit Sub
            End If

            mskSindical.Description = glfclseSocialValida.RetornaCampoitemDS(mskSindical.Tag)

            ' The enabled state of mskNrProcessoSindical decides which branch below runs.
            RubricaHabilitaCamposSindical(glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncSIND", mskSindical.FormattedText))

            ' When a process is needed, focus jumps to the process number; otherwise the number
            ' and IDProcessoCS are cleared, so a process from an earlier code is not kept.
            If mskNrProcessoSindical.Enabled Then
                supVoltaCampoComSSTab(picTabs, mskNrProcessoSindical, 4)
            Else
                mskNrProcessoSindical.Clear()
                IDProcessoCS = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
