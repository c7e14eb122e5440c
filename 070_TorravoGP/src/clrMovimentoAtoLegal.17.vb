' Handles the movement grid of the legal-act screen. The click handler acts as a navigation guard:
' it keeps the cursor off cells whose prerequisite key column is still empty, and it opens the
' observation frame for column 24. The button handler runs a lookup for the current column through
' shared global variables. It then copies what was picked back into the row's slot in glfMovimento
' and refreshes the grid. MoveArrayWork snapshots one row's first 24 columns into ArrayWork(1).
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary

Imports VBVB = VBLibrary.VB6Variant
Imports VBMth = VBLibrary.VB6Methods
Imports SUMth = SULibrary.modSULIB
Imports GPMth = Torravo.GP.modGPLIB
Imports MthData = SULibrary.modSUSQL

Partial Public Class clrMovimentoAtoLegal
    Inherits SULibrary.SUControlador

    'VARIAVEIS DE RECORDSET


#Region " FUNÇÕES DE GRADE "
    ''' <summary>
    ''' Moves the cursor to the column that must be filled before the clicked cell. Each redirect
    ''' sets ColumnIndex and usually exits, so only one rule applies per click.
    ''' </summary>
    Public Sub trgMovimento_Click()

        Try
            ' In matricula mode, column 4 (the act type) is the row's key; otherwise column 1 (the
            ' matricula) is. Val of an empty string is 0, so a blank and a zero both count as
            ' missing.
            If optMatricula.Value Then
                If glfMovimento(4, trgMovimento.RowIndex) = "" Or Val(glfMovimento(4, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 4
                    Exit Sub
                End If
            Else
                If glfMovimento(1, trgMovimento.RowIndex) = "" Or Val(glfMovimento(1, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 1
                    Exit Sub
                End If
            End If

            ' Column 24 opens the observation editor, but only once column 14 holds a document
            ' number greater than zero.
            If trgMovimento.ColumnIndex = 24 Then
                If Val(glfMovimento(14, trgMovimento.RowIndex)) <= 0 Then
                    trgMovimento.ColumnIndex = 14
                    Exit Sub
                Else
                    ' The caption reads as matricula/sequence - name, taken from columns 1, 2 and
                    ' 3. The text box is loaded from column 25, which is where the observation is
                    ' kept.
                    lblObservacao.Caption = glfMovimento(1, trgMovimento.RowIndex) & "/" & glfMovimento(2, trgMovimento.RowIndex) & " - " & glfMovimento(3, trgMovimento.RowIndex)
                    txtObservacao.Text = glfMovimento(25, trgMovimento.RowIndex)
                    ' Grava and Exclui are disabled while the observation frame is shown.
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                    ' On desktop the frame is stretched to cover the whole form.
                    If supAmbienteDesktop() Then
                        fraObservacao.Top = 1
                        fraObservacao.Left = 1
                        fraObservacao.Height = Form.Height
                        fraObservacao.Width = Form.Width
                    End If
                    fraObservacao.Visible = True
                    Exit Sub
                End If
            End If

            ' When ChamaMovimento is -1, every click reaching this point is sent back to column 1.
            If glbDocumentoLegal.ChamaMovimento = -1 Then
                If trgMovimento.ColumnIndex <> 24 Then
                    trgMovimento.ColumnIndex = 1
                End If
            End If

            ' In generate/select mode, columns 1 to 10 are locked and the cursor jumps to 11. In
            ' the other mode, the document-detail columns 16 and 18 to 22 send the cursor back to
            ' 15.
            If optGeraSeleciona.Value Then
                Select Case trgMovimento.ColumnIndex
                    Case 1 To 10
                        trgMovimento.ColumnIndex = 11
                        Exit Sub
                End Select
            Else
                Select Case trgMovimento.ColumnIndex
                    Case 16, 18, 19, 20, 21, 22
                        trgMovimento.ColumnIndex = 15
                        Exit Sub
                End Select
            End If

            Select Case trgMovimento.ColumnIndex
                ' Columns 5, 7 and 12 are not edited directly; the cursor is moved to the lookup
                ' column just before each of them.
                Case 5
                    trgMovimento.ColumnIndex = 4
                Case 7
                    trgMovimento.ColumnIndex = 6
                ' The document type (11) can be reached only after an act type (column 4) is set.
                Case 11
                    If Val(glfMovimento(4, trgMovimento.RowIndex)) = 0 Then
                        trgMovimento.ColumnIndex = 4
                    End If
                Case 12
                    trgMovimento.ColumnIndex = 11
                ' The document number (14) needs a document type in column 11, but only in
                ' matricula mode.
                Case 14
                    If optMatricula.Value Then
                        If Val(glfMovimento(11, trgMovimento.RowIndex)) = 0 Then
                            trgMovimento.ColumnIndex = 11
                        End If
                    End If
                ' Columns 13 and 17 are accepted as clicked.
                Case 13, 17
                    Exit Sub
                ' Any other column falls back to the same key-column check made at entry.
                Case Else
                    If optMatricula.Value Then
                        If glfMovimento(4, trgMovimento.RowIndex) = "" Or Val(glfMovimento(4, trgMovimento.RowIndex)) = 0 Then
                            trgMovimento.ColumnIndex = 4
                        End If
                    Else
                        If glfMovimento(1, trgMovimento.RowIndex) = "" Or Val(glfMovimento(1, trgMovimento.RowIndex)) = 0 Then
                            trgMovimento.ColumnIndex = 1
                        End If
                    End If
            End Select

        Catch objException As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Copies columns 1 to 24 of row x into campo1 to campo24 of ArrayWork(1). Columns 25 and above
    ''' (observation, fundamentação code, act description) are not copied.
    ''' </summary>
    Private Sub MoveArrayWork(ByVal x As Short)
        ArrayWork(1).campo1 = glfMovimento(1, x)
        ArrayWork(1).campo2 = glfMovimento(2, x)
        ArrayWork(1).campo3 = glfMovimento(3, x)
        ArrayWork(1).campo4 = glfMovimento(4, x)
        ArrayWork(1).campo5 = glfMovimento(5, x)
        ArrayWork(1).campo6 = glfMovimento(6, x)
        ArrayWork(1).campo7 = glfMovimento(7, x)
        ArrayWork(1).campo8 = glfMovimento(8, x)
        ArrayWork(1).campo9 = glfMovimento(9, x)
        ArrayWork(1).campo10 = glfMovimento(10, x)
        ArrayWork(1).campo11 = glfMovimento(11, x)
        ArrayWork(1).campo12 = glfMovimento(12, x)
        ArrayWork(1).campo13 = glfMovimento(13, x)
        ArrayWork(1).campo14 = glfMovimento(14, x)
        ArrayWork(1).campo15 = glfMovimento(15, x)
        ArrayWork(1).campo16 = glfMovimento(16, x)
        ArrayWork(1).campo17 = glfMovimento(17, x)
        ArrayWork(1).campo18 = glfMovimento(18, x)
        ArrayWork(1).campo19 = glfMovimento(19, x)
        ArrayWork(1).campo20 = glfMovimento(20, x)
        ArrayWork(1).campo21 = glfMovimento(21, x)
        ArrayWork(1).campo22 = glfMovimento(22, x)
        ArrayWork(1).campo23 = glfMovimento(23, x)
        ArrayWork(1).campo24 = glfMovimento(24, x)
    End Sub

    Public Sub trgMovimento_ButtonClick()

        Try
            ' With generate/select mode on and chkGera checked, no lookup opens.
            If optGeraSeleciona.Value And chkGera.Value = 1 Then
                Exit Sub
            End If

            ' The lookups read the database from glbConnect, so it is set to the company ODBC
            ' connection before any case runs.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Select Case trgMovimento.ColumnIndex

                Case 1 ' Matricula	
                    ' The lookup globals are cleared first so that leftovers from an earlier call
                    ' are not taken as a new pick. A non-empty GlbDarExitSub marks a cancelled
                    ' lookup.
                    glbCdMatricula = ""
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    Call Objeto_cmdBotaoConsultaMatricula(Form, 0, "Grid")
                    If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                        glfcdMatricula = glbCdMatricula
                        ' The matricula is stored with the mask ######-#, so 1234567 becomes
                        ' 123456-7. The name global is emptied after use.
                        trgMovimento.Text = Format6(glbCdMatricula, "######-#")
                        glfMovimento(1, trgMovimento.RowIndex) = Format6(glbCdMatricula, "######-#")
                        glfMovimento(2, trgMovimento.RowIndex) = CStr(glbSqContrato)
                        glfMovimento(3, trgMovimento.RowIndex) = glbnmFuncionario
                        glbnmFuncionario = String.Empty
                    End If
                    trgMovimento.Refresh()

                Case 2 ' Sequência	
                    ' Removes the hyphen before the check digit. For 123456-7, Mid(s,1,len-2)
                    ' gives 123456 and Mid(s,len,1) gives 7, which yields 1234567. This assumes
                    ' the hyphen is the second-to-last character.
                    If InStr(glfMovimento(1, trgMovimento.RowIndex), "-") <> 0 Then
                        glbCdMatricula = Mid(glfMovimento(1, trgMovimento.RowIndex), 1, Len6(glfMovimento(1, trgMovimento.RowIndex)) - 2) & _
                                         Mid(glfMovimento(1, trgMovimento.RowIndex), Len6(glfMovimento(1, trgMovimento.RowIndex)), 1)
                    Else
                        glbCdMatricula = glfMovimento(1, trgMovimento.RowIndex)
                    End If
                    txtCdMatricula.Text = glbCdMatricula
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    ' The contract lookup reads the matricula from txtCdMatricula, which is why it
                    ' is filled first.
                    Call Objeto_cmdBotaoConsultaContrato(Form)

                    If GlbDarExitSub = "" Then
                        glfMovimento(2, trgMovimento.RowIndex) = CStr(glbSqContrato)
                        ' Types the sequence plus TAB into the grid through SendKeys, so the
                        ' grid's own edit and move logic handles it.
                        modRotinas.SendKeys(glbSqContrato & "{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

                    Screen6.MousePointer = vbNormal
                    trgMovimento.Refresh()

                ' Cases 4, 6 and 11 only set the generic lookup globals (title, table, fields,
                ' headers, return field, SQL) and call supConsultaTabela. The pick is written into
                ' the cell further down, in the Case Else branch.
                Case 4 ' Tipo do Ato Pessoal	
                    glbTituloConsulta = "Tipo do Ato"
                    glbNomeTabela = "AtoPessoal"
                    glbCampo = "[cdAtoPessoal] [DsAtoPessoal]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdAtoPessoal"
                    glbSQL = "SELECT * " & vbNewLine &
                             "                                FROM AtoPessoal " & vbNewLine &
                             "                            ORDER BY cdTipoMovimentoAto, DsAtoPessoal"
                    supConsultaTabela()

                Case 6 ' Tipo de Efetividade	
                    glbTituloConsulta = "Tipo de Efetividade"
                    glbNomeTabela = "TipoEfetividade"
                    glbCampo = "[cdTipoEfetividade] [SGTipoEfetividade] @[DsTipoEfetividade]"
                    glbNomeColunas = "[Código] [Sigla] [Descrição]"
                    glbTamanhoColunas = "8 8 20"
                    glbRetorno = "cdTipoEfetividade"
                    glbSQL = "SELECT * " & vbNewLine &
                             "                                FROM TipoEfetividade " & vbNewLine &
                             "                               WHERE cdTipoEfetividade > 0 " & vbNewLine &
                             "                            ORDER BY cdTipoEfetividade"
                    supConsultaTabela()

                Case 8 ' Dt. Inicio	
                    ' An empty start date opens the calendar on glbDtRef. Otherwise it opens on
                    ' the current value.
                    If glfMovimento(8, trgMovimento.RowIndex) = "" Then
                        glbdtCalendario = Format6(glbDtRef, "dd/mm/yyyy")
                    Else
                        glbdtCalendario = glfMovimento(8, trgMovimento.RowIndex)
                    End If


                    ' On desktop, the calendar is placed 300 units above the cell and one
                    ' cell-width to the left of it.
                    If supAmbienteDesktop() Then
                        glbTopCalendario = (Form.Top + trgMovimento.CellRectTop) - 300
                        glbLeftCalendario = (Form.Left + trgMovimento.CellRectLeft) - trgMovimento.CellRectWidth
                    End If
                    GPForms.frmCalendario.Show(1)
                    ' The date is taken only if the modal calendar left a valid date in
                    ' glbdtCalendario. A number of months in column 9 then recomputes the end date
                    ' as start plus months minus 1. For example, a start on the 1st of March with
                    ' 12 months gives an end on the 1st of February of the next year.
                    If IsDate6((glbdtCalendario)) Then
                        glfMovimento(8, trgMovimento.RowIndex) = Format6(glbdtCalendario, "dd/mm/yyyy")
                        If Val(glfMovimento(9, trgMovimento.RowIndex)) > 0 Then
                            glfMovimento(10, trgMovimento.RowIndex) = Format6(DateAdd6("m", Val(glfMovimento(9, trgMovimento.RowIndex)) - 1, glfMovimento(8, trgMovimento.RowIndex)), "dd/mm/yyyy")
                        End If
                        trgMovimento.Text = glfMovimento(8, trgMovimento.RowIndex)
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    End If

                Case 10 'Dt. Fim	
                    If glfMovimento(10, trgMovimento.RowIndex) = "" Then
                        glbdtCalendario = Format6(glbDtRef, "dd/mm/yyyy")
                    Else
                        glbdtCalendario = glfMovimento(10, trgMovimento.RowIndex)
                    End If


                    If supAmbienteDesktop() Then
                        glbTopCalendario = (Form.Top + trgMovimento.CellRectTop) - 300
                        glbLeftCalendario = (Form.Left + trgMovimento.CellRectLeft) - trgMovimento.CellRectWidth
                    End If
                    GPForms.frmCalendario.Show(1)
                    ' Column 9 is recomputed as the DateDiff of start and end in months. DateDiff
                    ' counts month boundaries and ignores the day: a start on the 1st of March and
                    ' an end on the 1st of February of the next year store 11.
                    If IsDate6((glbdtCalendario)) Then
                        glfMovimento(10, trgMovimento.RowIndex) = Format6(glbdtCalendario, "dd/mm/yyyy")
                        glfMovimento(9, trgMovimento.RowIndex) = CStr(DateDiff6("m", glfMovimento(8, trgMovimento.RowIndex), glfMovimento(10, trgMovimento.RowIndex), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                        trgMovimento.Text = glfMovimento(10, trgMovimento.RowIndex)
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    End If

                Case 11 'TpDoc	
                    glbTituloConsulta = "Tipo Documento "
                    glbNomeTabela = "TipoDocumentoLegal"
                    glbCampo = "[cdTipoDocumentoLegal] [DsTipoDocumentoLegal]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdTipoDocumentoLegal"
                    glbSQL = "SELECT * " & vbNewLine &
                             "                                FROM TipoDocumentoLegal " & vbNewLine &
                             "                            ORDER BY DsTipoDocumentoLegal"
                    supConsultaTabela()

                ' The document lookup returns three fields, in order: type, year and number. The
                ' SQL filter is built step by step, with glbParametro switching from where to and
                ' after the first condition.
                Case 14 'NRDocumento	
                    glbCampo = "DtAnoDocumentoLegal @NrDocumentoLegal DsDocumentoLegal nrProtocolo nrResolucao DtPublicacao dtEmissao dtAnoOficial NrOficial"
                    glbNomeColunas = "[Ano] [Número] [Fundamentação] [Protocolo] [Resolução] [Dt.Publicação] [Dt.Emissão] [Ano DO] [nr. DO]"
                    glbRetorno = "CdTipoDocumentoLegal DtAnoDocumentoLegal NrDocumentoLegal"
                    glbTamanhoColunas = "6 15 50 15 15 15 15 10 25"
                    glbSQL = "SELECT DtAnoDocumentoLegal, NrDocumentoLegal, DsDocumentoLegal, CdTipoDocumentoLegal, nrProtocolo, nrResolucao, DtPublicacao, dtEmissao, dtAnoOficial, NrOficial " & vbNewLine &
                             "                                FROM DocumentoLegal "
                    glbParametro = " where "
                    ' In occurrence mode the type filter comes from mskcdTipoDocumento; otherwise
                    ' it comes from column 11 of the row. A zero or empty value adds no filter.
                    If optOcorrencia.Value Then
                        If Val(mskcdTipoDocumento.Text) > 0 Then
                            glbSQL = glbSQL & glbParametro & " CdTipoDocumentoLegal = " & Val(mskcdTipoDocumento.Text)
                            glbParametro = " and "
                        End If
                    Else
                        If Val(glfMovimento(11, trgMovimento.RowIndex)) > 0 Then
                            glbSQL = glbSQL & glbParametro & " CdTipoDocumentoLegal = " & Val(glfMovimento(11, trgMovimento.RowIndex))
                            glbParametro = " and "
                        End If
                    End If
                    If Val(glfMovimento(13, trgMovimento.RowIndex)) > 0 Then
                        glbSQL = glbSQL & glbParametro & " dtAnoDocumentoLegal = " & Val(glfMovimento(13, trgMovimento.RowIndex))
                    End If
                    ' Newest documents are listed first: year descending, then number descending.
                    glbSQL &= " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
                    supConsultaTabela()
            End Select

            If glbItemSelect <> "" Then
                Select Case trgMovimento.ColumnIndex
                    Case 14 ' "NRDocumento"
                        ' The three supRetiraRetorno calls follow the order of glbRetorno and fill
                        ' type (11), year (13) and number (14). Descriptions are then looked up
                        ' for the type (12) and for the act in column 15 (27).
                        glfMovimento(11, trgMovimento.RowIndex) = supRetiraRetorno()
                        glfMovimento(12, trgMovimento.RowIndex) = BuscaDescricao("TipoDocumentoLegal", glfMovimento(11, trgMovimento.RowIndex), "CdTipoDocumentoLegal", "DsTipoDocumentoLegal")
                        glfMovimento(13, trgMovimento.RowIndex) = supRetiraRetorno()     'AnoDocto
                        glfMovimento(14, trgMovimento.RowIndex) = supRetiraRetorno()
                        glfMovimento(27, trgMovimento.RowIndex) = BuscaDescricao("AtoPessoal", glfMovimento(15, trgMovimento.RowIndex), "cdAtoPessoal", "DsAtoPessoal")

                        ' Reads the chosen document again for its details. The number is compared
                        ' with LIKE after supDuplicaAspas doubles any quotes in it. If the
                        ' recordset cannot be created, the mouse pointer is reset and nothing more
                        ' is filled.
                        If Not supCreateRecordset("SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " &
                                               Val(glfMovimento(11, trgMovimento.RowIndex)) & " and DtAnoDocumentoLegal = " &
                                               Val(glfMovimento(13, trgMovimento.RowIndex)) & " and NrDocumentoLegal LIKE """ &
                                                supDuplicaAspas(glfMovimento(14, trgMovimento.RowIndex)) & """",
                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rtForward_only, glbPlataforma, snpw2) Then
                            Screen6.MousePointer = vbNormal
                            Exit Sub
                        End If

                        ' If the document is not found, columns 16 to 21 keep their old values.
                        If Not snpw2.EOF Then
                            glfMovimento(16, trgMovimento.RowIndex) = snpw2("DsDocumentoLegal").Value
                            glfMovimento(26, trgMovimento.RowIndex) = CStr(snpw2("CdFundamentacaoLegal").Value)
                            glfMovimento(17, trgMovimento.RowIndex) = Format6(snpw2("DtEmissao").Value, "dd/mm/yyyy")
                            glfMovimento(18, trgMovimento.RowIndex) = Format6(snpw2("dtPublicacao").Value, "dd/mm/yyyy")
                            ' glbItemSelect is reused here to hold the publication-type
                            ' description.
                            glbItemSelect = ""
                            glbItemSelect = BuscaDescricao("TipoPublicacao", snpw2("CdTipoPublicacao").Value, "CdTipoPublicacao", "DsTipoPublicacao")
                            ' Column 20 holds code-description cut to its first 20 characters.
                            glfMovimento(20, trgMovimento.RowIndex) = Mid(snpw2("CdTipoPublicacao").Value & "-" & glbItemSelect, 1, 20)

                            ' Preenchimento dos campos Ano Oficial e Numero Oficial com os parametros do DocumentoLegal
                            glfMovimento(21, trgMovimento.RowIndex) = snpw2("DtAnoOficial").Value & "/" & snpw2("NrOficial").Value
                        End If
                        ' The recordset is closed whether or not a row was found.
                        snpw2.Close()
                        trgMovimento.Text = glfMovimento(14, trgMovimento.RowIndex)
                        Call trgMovimento.Refresh(trgMovimento.RowIndex)

                    ' Simple lookups put the picked code in the cell and TAB out. glbItemSelect is
                    ' then set to Null.
                    Case Else
                        trgMovimento.Text = CStr(glbItemSelect)
                        Call trgMovimento.Refresh(trgMovimento.RowIndex)
                        modRotinas.SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                End Select
            End If
        Catch objException As Exception
            supTrataErro(Err)
        End Try

    End Sub
#End Region

End Class
