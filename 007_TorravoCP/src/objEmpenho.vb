' Provides lookup and existence helpers for empenhos, subempenhos, restos and extra documents,
' each building SQL text against the movement database. The existence checks open a snapshot
' recordset through supCreateRecordset and report whether any row came back. The consultation
' routines fill the shared glb* settings (title, table, fields, column captions and widths, return
' fields and SQL) and then call supConsultaTabela2. The chosen row comes back through
' glbItemSelect, which each consultation routine copies into the caller's mask controls, clears,
' and follows with TAB keystrokes. Many methods read or overwrite shared globals such as glbSQL
' and glbDtMovimento, so one call can replace SQL text that another routine left in glbSQL. A UG
' argument of "9999" adds no unit filter; any other value is pasted in unquoted, with IN when it
' contains a parenthesis and = otherwise.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.enumTipoRecordset
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Public Class objEmpenho

    ''' <summary>
    ''' Returns True when at least one Subempenho row has this number, optionally narrowed by UG and
    ''' emission year. A year of zero or below skips the year test, so the number counts in any
    ''' year. A nonzero lErro from supCreateRecordset leaves the result False, so a failed query
    ''' reads the same as no subempenho.
    ''' </summary>
    Public Function funEmpenhoPossuiSubempenho(ByVal parCdUG As String, ByVal parnrEmpenho As String, ByVal parAnoEmissao As Int16) As Boolean
        Dim lErro As Long
        Dim rsCadastro As DAORecordset

        funEmpenhoPossuiSubempenho = False
        glbSQL = "Select nrEmpenho From Subempenho "
        ' Single quotes in the number are doubled before it goes inside the quoted literal. No
        ' zero padding is applied here, unlike the number filters in the consultation routines.
        glbSQL = glbSQL & "Where nrEmpenho =  '" & Replace(parnrEmpenho, "'", "''") & "'"
        ' For parCdUG "(10,20)" this appends " AND cdUnidadeGestora  IN (10,20)", and for "10" it
        ' appends " AND cdUnidadeGestora  =  10".
        If parCdUG <> "9999" Then glbSQL = glbSQL & " AND cdUnidadeGestora " & If(InStr(parCdUG, "(") <> 0, " IN ", " = ") & parCdUG
        If parAnoEmissao > 0 Then glbSQL = glbSQL & " And dtAnoEmissao = " & parAnoEmissao

        lErro = supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, DB_OPEN_SNAPSHOT, glbPlataforma, rsCadastro)
        If lErro = 0 Then
            ' EOF is False only when the snapshot holds a row, so its negation is the existence
            ' flag; the recordset is closed and released before the function returns.
            funEmpenhoPossuiSubempenho = Not rsCadastro.EOF
            rsCadastro.Close()
            rsCadastro = Nothing
        End If

    End Function

    ''' <summary>
    ''' When parMostraParametros is True, prepares the shared parameter form for an empenho lookup;
    ''' otherwise runs the budget empenho lookup for the movement year. In both modes, any pending
    ''' selection is then copied into parMskNrEmpenho.
    ''' </summary>
    Public Sub subChamaConsultaEmpenhoOrcamentario(ByVal parCdUG As String, ByVal parMskNrEmpenho As SUControls.SUMask, Optional parMostraParametros As Boolean = False)

        If parMostraParametros = True Then
            ' The parameter form position comes from the mask: Top plus 1260, and Left plus Width
            ' plus 270. For example, a mask at Top 500, Left 1000, Width 900 gives 1760 and 2170.
            glbTopCalendario = parMskNrEmpenho.Top + 1260
            glbLeftCalendario = parMskNrEmpenho.Left + parMskNrEmpenho.Width + 270
            glbcdUGArgumento = parCdUG
            ' The caption tells the shared parameter form which lookup it serves; the other
            ' routines set "Restos", "Subempenho", "Subempenho Restos" or "Empenho Extra".
            frmParametroConsultaEmpenho.lblServico.Caption = "Empenho"

        Else

            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Empenho"
            glbNomeTabela = "Empenho"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas are space-separated lists with the
            ' same count (seven here), one entry per grid column, so a column change has to be
            ' made in all three.
            glbCampo = "Empenho.cdUnidadeGestora @Empenho.nrEmpenho nrProcessoCompra cdFornecedor Empenho.cdDespesa cdObjetoDespesa vlEmpenhado"
            glbNomeColunas = "[UG] [Empenho] [Proc.Compra] [Credor] [Despesa] [Obj.Desp.] [Valor]"
            glbTamanhoColunas = "4 9 12 6 7 8 18"
            ' Only nrEmpenho is returned, so a selection fills the single number mask below.
            glbRetorno = "nrEmpenho"


            glbSQL = "SELECT Empenho.cdUnidadeGestora, Empenho.dtAnoEmissao, Empenho.nrEmpenho, nrProcessoCompra, cdObjetoDespesa,"
            glbSQL = glbSQL & "cdFornecedor, Empenho.cdDespesa, cdOrgao, cdUnidade, vlEmpenhado "
            glbSQL = glbSQL & "FROM Empenho, Despesa, ValoresEmpenho "
            glbSQL = glbSQL & "WHERE Empenho.cdUnidadeGestora = Despesa.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Empenho.cdDespesa = Despesa.cdDespesa"
            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            ' Only ValoresEmpenho rows with sequence 0 are joined, unlike the subempenho lookups,
            ' which join on a matching sequence number.
            glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
            glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"

            If parCdUG <> "9999" Then
                glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora " & If(InStr(parCdUG, "(") <> 0, " IN ", " = ") & parCdUG
            End If

            ' Limits the list to values rows of the year taken from glbDtMovimento.
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = " & Year(glbDtMovimento)
            glbSQL = glbSQL & " ORDER BY Empenho.dtAnoEmissao, Empenho.nrEmpenho, nrProcessoCompra, cdFornecedor, "
            glbSQL = glbSQL & "Empenho.cdDespesa"

            ' Receives only the SQL text as an argument; the title, table, columns and return
            ' fields are in the glb* globals assigned just above.
            Call supConsultaTabela2("", glbSQL)

        End If

        ' Runs in both modes. A non-empty glbItemSelect is copied into the mask and cleared, so a
        ' later call does not reuse it, and a TAB keystroke moves focus on from the field.
        If glbItemSelect <> "" Then
            parMskNrEmpenho.Text = glbItemSelect
            glbItemSelect = Null6
            SendKeys("{TAB}")
        End If

    End Sub

    ''' <summary>
    ''' Looks up empenhos from years before the movement year. Unlike the budget lookup, it also
    ''' returns the emission year and writes it into parMskAno.
    ''' </summary>
    Public Sub subChamaConsultaEmpenhoRestos(ByVal parCdUG As String, ByVal parTxtNrEmpenho As SUControls.SUMask,
                                             ByVal parMskAno As SUControls.SUMask, Optional parMostraParametros As Boolean = False)

        If parMostraParametros = True Then
            glbTopCalendario = parTxtNrEmpenho.Top + 1260
            glbLeftCalendario = parTxtNrEmpenho.Left + parTxtNrEmpenho.Width + 270
            glbcdUGArgumento = parCdUG
            frmParametroConsultaEmpenho.lblServico.Caption = "Restos"
        Else
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Empenhos de Restos"
            glbNomeTabela = "ValoresEmpenho"
            glbCampo = "Empenho.cdUnidadeGestora Empenho.dtAnoEmissao @Empenho.nrEmpenho nrProcessoCompra cdFornecedor cdObjetoDespesa vlEmpenhado"
            glbNomeColunas = "[UG] [Ano] [Empenho] [Proc.Compra] [Credor] [Obj.Desp.] [Valor]"
            glbTamanhoColunas = "4 5 9 12 6 8 15"
            glbRetorno = "nrEmpenho dtAnoEmissao"

            glbSQL = "SELECT Empenho.cdUnidadeGestora, Empenho.dtAnoEmissao, Empenho.nrEmpenho, nrProcessoCompra, cdObjetoDespesa, "
            glbSQL = glbSQL & "cdFornecedor, cdOrgaoRestos, cdUnidadeRestos, vlEmpenhado "
            glbSQL = glbSQL & "FROM Empenho, ValoresEmpenho "
            glbSQL = glbSQL & "WHERE Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
            ' Keeps strictly earlier years only: with movement year Y, rows of year Y are left out
            ' while Y-1 and older remain.
            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"

            If parCdUG <> "9999" Then
                glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora " & If(InStr(parCdUG, "(") <> 0, " IN ", " = ") & parCdUG
            End If

            ' Val gives 0 for a blank mask or text not starting with digits, which leaves every
            ' earlier year listed. A typed year such as Y-2 narrows the list to that year alone.
            If Val(parMskAno.Text) <> 0 Then
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = " & Val(parMskAno.Text)
            End If
            glbSQL = glbSQL & " ORDER BY Empenho.dtAnoEmissao, Empenho.nrEmpenho, nrProcessoCompra, cdFornecedor, "
            glbSQL = glbSQL & "cdOrgaoRestos, cdUnidadeRestos"

            Call supConsultaTabela2("", glbSQL)

        End If

        ' The number is read through supRetiraRetorno first, and the year is then taken from
        ' glbItemSelect; two TAB keystrokes are sent before glbItemSelect is cleared.
        If glbItemSelect <> "" Then
            parTxtNrEmpenho.Text = supRetiraRetorno()
            parMskAno.Text = glbItemSelect
            SendKeys("{TAB}")
            SendKeys("{TAB}")
            glbItemSelect = Null6
        End If

    End Sub

    ''' <summary>
    ''' Lists subempenhos of the movement year, joined with their Empenho, Despesa and values rows
    ''' by matching sequence number, optionally narrowed to the empenho number typed in
    ''' parTxtNrEmpenho.
    ''' </summary>
    Public Sub subChamaConsultaSubempenho(ByVal parCdUG As String, ByVal parTxtNrEmpenho As SUControls.SUMask, ByVal parMskNrSubempenho As SUControls.SUMask, ByVal parHwnd As Integer, Optional parMostraParametros As Boolean = False)

        If parMostraParametros = True Then
            glbTopCalendario = parTxtNrEmpenho.Top + 1260
            glbLeftCalendario = parTxtNrEmpenho.Left + parTxtNrEmpenho.Width + 270
            glbcdUGArgumento = parCdUG
            frmParametroConsultaEmpenho.lblServico.Caption = "Subempenho"

        Else
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Subempenhos"
            glbNomeTabela = "Subempenho"
            glbCampo = "SubEmpenho.cdUnidadeGestora @Subempenho.nrEmpenho Subempenho.nrSequenciaSubempenho nrProcessoCompra " _
              & "cdFornecedor Empenho.cdDespesa cdObjetoDespesa vlEmpenhado"
            glbNomeColunas = "[UG] [Empenho] [Sub.] [Proc.Compra] [Credor] [Despesa] [O.Desp.] [Valor]"
            glbTamanhoColunas = "4 9 4 12 6 7 7 15"
            glbRetorno = "nrEmpenho nrSequenciaSubempenho"
            glbSQL = "SELECT Subempenho.cdUnidadeGestora, Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho, nrProcessoCompra, cdObjetoDespesa, "
            glbSQL = glbSQL & "cdFornecedor, Empenho.cdDespesa, cdOrgao, cdUnidade, vlEmpenhado "
            glbSQL = glbSQL & "FROM Subempenho, Empenho, Despesa, ValoresEmpenho "
            glbSQL = glbSQL & "WHERE Empenho.cdUnidadeGestora = Despesa.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Empenho.cdDespesa = Despesa.cdDespesa"
            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = Subempenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Empenho.nrEmpenho = Subempenho.nrEmpenho"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = Subempenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Subempenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = Subempenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"

            If parCdUG <> "9999" Then
                glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora " & If(InStr(parCdUG, "(") <> 0, " IN ", " = ") & parCdUG
            End If

            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = " & Year(glbDtMovimento)
            ' A typed number is trimmed and left-padded with zeros to six characters, so "42"
            ' becomes "000042"; a blank mask adds no number filter.
            If Trim(parTxtNrEmpenho.Text) <> "" Then glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho =  '" & String6(6 - Len6(Trim(parTxtNrEmpenho.Text)), "0") & Replace(Trim(parTxtNrEmpenho.Text), "'", "''") & "'"
            glbSQL = glbSQL & " ORDER BY Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho, nrProcessoCompra, cdFornecedor, "
            glbSQL = glbSQL & "Empenho.cdDespesa"

            Call supConsultaTabela2("", glbSQL)
        End If

        ' The empenho number and then the subempenho sequence are filled, in glbRetorno order.
        ' When parHwnd equals the empenho mask's hWnd, one extra TAB is sent, giving two; from any
        ' other control only one is sent.
        If glbItemSelect <> "" Then
            parTxtNrEmpenho.Text = supRetiraRetorno()
            parMskNrSubempenho.Text = supRetiraRetorno()
            glbItemSelect = Null6
            If parHwnd = parTxtNrEmpenho.hWnd Then
                SendKeys("{TAB}")
            End If
            SendKeys("{TAB}")
        End If

    End Sub

    ''' <summary>
    ''' Restos and budget empenhos are searched in Empenho, and any other type in EmpenhoExtra. Only
    ''' the three public wrappers below call this function, passing the budget, restos or extra
    ''' type.
    ''' </summary>
    Private Function funExisteEmpenho(ByVal parTipoEmpenho As enumTipoEmpenho,
                                     ByVal parCdUG As String, ByVal parnrEmpenho As String,
                                     ByVal parAnoEmissao As Int16) As Boolean
        Dim lErro As Long
        Dim TabelaEmpenho As String = ""
        Dim SqlEmpenho As String = ""
        Dim rEmpenho As DAORecordset

        funExisteEmpenho = False


        If parTipoEmpenho = enumTipoEmpenho.enuRestosPagar Or parTipoEmpenho = enumTipoEmpenho.enuOrcamentario Then
            TabelaEmpenho = "Empenho"
        Else
            TabelaEmpenho = "EmpenhoExtra"
        End If

        ' Selects a constant 1 because only the presence of a row matters. The year test is always
        ' added here, so a year of 0 matches only rows stored with year 0.
        SqlEmpenho = "Select 1 "
        SqlEmpenho = SqlEmpenho & " From " & TabelaEmpenho
        SqlEmpenho = SqlEmpenho _
            & " Where dtAnoEmissao = " & parAnoEmissao _
            & " And nrEmpenho =  '" & Replace(parnrEmpenho, "'", "''") & "'"
        If parCdUG <> "9999" Then SqlEmpenho = SqlEmpenho & "   AND cdUnidadeGestora " & If(InStr(parCdUG, "(") <> 0, " IN ", " = ") & parCdUG

        ' A nonzero lErro leaves the result False, so a failed query reads as not found.
        lErro = supCreateRecordset(SqlEmpenho, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, DB_OPEN_SNAPSHOT, glbPlataforma, rEmpenho)
        If lErro = 0 Then
            funExisteEmpenho = Not rEmpenho.EOF
            rEmpenho.Close()
            rEmpenho = Nothing
        End If

    End Function

    ''' <summary>
    ''' Budget empenhos are checked against the year of glbDtMovimento, so the caller passes no
    ''' year.
    ''' </summary>
    Public Function funExisteEmpenhoOrcamentario(ByVal parCdUG As String, ByVal parNrmpenho As String) As Boolean
        funExisteEmpenhoOrcamentario = funExisteEmpenho(enumTipoEmpenho.enuOrcamentario, parCdUG, parNrmpenho, Year(glbDtMovimento))
    End Function

    ''' <summary>
    ''' Matches empenho number, emission year, optional UG and subempenho sequence. Val turns the
    ''' sequence text into a number, so "03" matches 3 and a blank text matches sequence 0.
    ''' </summary>
    Private Function funExisteSubempenho(ByVal parCdUG As String, ByVal parnrEmpenho As String, ByVal parnrSubEmpenho As String,
                                        ByVal parAnoEmissao As Int16) As Boolean
        Dim lErro As Long
        Dim rsCadastro As DAORecordset

        funExisteSubempenho = False
        glbSQL = "Select nrEmpenho From Subempenho "
        glbSQL = glbSQL & "Where dtAnoEmissao = " & parAnoEmissao & " And nrEmpenho =  '" & Replace(parnrEmpenho, "'", "''") & "'"
        If parCdUG <> "9999" Then glbSQL = glbSQL & "   AND cdUnidadeGestora " & If(InStr(parCdUG, "(") <> 0, " IN ", " = ") & parCdUG
        glbSQL = glbSQL & " And NrSequenciaSubempenho = " & Val(parnrSubEmpenho)

        lErro = supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, DB_OPEN_SNAPSHOT, glbPlataforma, rsCadastro)
        If lErro = 0 Then
            funExisteSubempenho = Not rsCadastro.EOF
            rsCadastro.Close()
            rsCadastro = Nothing
        End If

    End Function

    ''' <summary>
    ''' Extra documents are looked up in EmpenhoExtra for the year the caller passes.
    ''' </summary>
    Public Function funExisteEmpenhoExtra(ByVal parCdUG As String, ByVal parnrEmpenho As String, ByVal parAnoEmissao As Int16) As Boolean

        funExisteEmpenhoExtra = funExisteEmpenho(enumTipoEmpenho.enuExtraOrcamentario, parCdUG, parnrEmpenho, parAnoEmissao)

    End Function

    ''' <summary>
    ''' Restos are searched in the same Empenho table as budget empenhos; here only the year passed
    ''' by the caller tells them apart.
    ''' </summary>
    Public Function funExisteEmpenhoRestos(ByVal parCdUG As String, ByVal parnrEmpenho As String, ByVal parAnoEmissao As Int16) As Boolean
        funExisteEmpenhoRestos = funExisteEmpenho(enumTipoEmpenho.enuRestosPagar, parCdUG, parnrEmpenho, parAnoEmissao)
    End Function

    ''' <summary>
    ''' Budget subempenhos use the movement year, while the restos variant below takes its year from
    ''' the caller.
    ''' </summary>
    Public Function funExisteSubempenhoOrcamentario(ByVal parCdUG As String, ByVal parnrEmpenho As String, ByVal parnrSubEmpenho As String) As Boolean
        funExisteSubempenhoOrcamentario = funExisteSubempenho(parCdUG, parnrEmpenho, parnrSubEmpenho, Year(glbDtMovimento))
    End Function

    Public Function funExisteSubempenhoRestos(ByVal parCdUG As String, ByVal parnrEmpenho As String, ByVal parnrSubEmpenho As String, ByVal parAnoEmissao As Int16) As Boolean
        funExisteSubempenhoRestos = funExisteSubempenho(parCdUG, parnrEmpenho, parnrSubEmpenho, parAnoEmissao)
    End Function

    ''' <summary>
    ''' Left-pads the trimmed code with zeros to parTamanho characters, so "45" with the default of
    ''' 6 gives "000045".
    ''' </summary>
    Public Function funFormataNumeroEmpenho(ByVal parCdEmpenho As String, Optional parTamanho As Int16 = 6) As String

        funFormataNumeroEmpenho = String6(parTamanho - Len6(Trim(parCdEmpenho)), "0") & Trim(parCdEmpenho)

    End Function

    ''' <summary>
    ''' Fills the type combo with captions numbered 1 to 5 and selects the first entry. With
    ''' parNovaVersaoOpcoes the subempenho entries (2 and 5) are left out, so the numbers become 1,
    ''' 3 and 4 and no longer match list positions.
    ''' </summary>
    Public Sub subCarregarItensTipoEmpenho(ByVal parCombo As VBLibrary.VB6ComboBox, Optional ByVal parNovaVersaoOpcoes As Boolean = False)

        parCombo.Clear()
        sugInsereRegistroCombo(parCombo, "Orçamentário", 1)
        If Not parNovaVersaoOpcoes Then sugInsereRegistroCombo(parCombo, "Subempenho", 2)
        sugInsereRegistroCombo(parCombo, "Extraorçamentário", 3)
        sugInsereRegistroCombo(parCombo, "Restos a Pagar", 4)
        If Not parNovaVersaoOpcoes Then sugInsereRegistroCombo(parCombo, "Subempenho de Restos", 5)
        parCombo.ListIndex = 0
    End Sub

    Public Sub subCarregarItensTipoEmpenho_abreviado(ByVal parCombo As VBLibrary.VB6ComboBox, Optional ByVal parNovaVersaoOpcoes As Boolean = False)

        parCombo.Clear()
        sugInsereRegistroCombo(parCombo, "Todos", 0)
        sugInsereRegistroCombo(parCombo, "Orçamentário", 1)
        If Not parNovaVersaoOpcoes Then sugInsereRegistroCombo(parCombo, "Subemp", 2)
        sugInsereRegistroCombo(parCombo, "Extraorçamentário", 3)
        sugInsereRegistroCombo(parCombo, "Restos a Pagar", 4)
        If Not parNovaVersaoOpcoes Then sugInsereRegistroCombo(parCombo, "SubRest", 5)
        parCombo.ListIndex = 0
    End Sub

    ''' <summary>
    ''' Maps a type code and emission year to a short label. Code 2 gives "Extra"; code 1 gives
    ''' "Restos" when the year is below glbExercicio and "Orç" otherwise; any other code gives a
    ''' single space. For example, code 1 with year glbExercicio - 1 gives "Restos".
    ''' </summary>
    Public Function funRetornaDescricaoTipoEmpenho(ByVal paridEmpenho As Int16, ByVal pardtAnoEmissao As Int16) As String
        If paridEmpenho = 2 Then
            funRetornaDescricaoTipoEmpenho = "Extra"
        Else
            If paridEmpenho = 1 Then
                If pardtAnoEmissao < glbExercicio Then
                    funRetornaDescricaoTipoEmpenho = "Restos"
                Else
                    funRetornaDescricaoTipoEmpenho = "Orç"
                End If
            Else
                funRetornaDescricaoTipoEmpenho = " "
            End If
        End If
    End Function

    ''' <summary>
    ''' Shows the subempenho field for both subempenho types, and also for budget and restos when
    ''' parNovaVersaoOpcoes is True. The year field is visible only for extra, restos and restos
    ''' subempenho.
    ''' </summary>
    Public Sub subHabilitaCampos(ByVal parTipoEmpenho As enumTipoEmpenho, ByVal parMskAno As SUControls.SUMask, ByVal parMskSubEmpenho As SUControls.SUMask, Optional ByVal parNovaVersaoOpcoes As Boolean = False)

        parMskSubEmpenho.Visible = (parTipoEmpenho = enumTipoEmpenho.enuSubempenho Or parTipoEmpenho = enumTipoEmpenho.enuSubempenhoRestos) Or
            (parNovaVersaoOpcoes And (parTipoEmpenho = enumTipoEmpenho.enuOrcamentario Or parTipoEmpenho = enumTipoEmpenho.enuRestosPagar))

        parMskAno.Visible = (parTipoEmpenho = enumTipoEmpenho.enuExtraOrcamentario Or parTipoEmpenho = enumTipoEmpenho.enuRestosPagar Or parTipoEmpenho = enumTipoEmpenho.enuSubempenhoRestos)
        ' The year text is reset on every call, even while the field is hidden. It is the movement
        ' year by default and one year earlier for the two restos types, so a movement year Y
        ' shows Y-1.
        parMskAno.Text = Year(glbDtMovimento)

        If parTipoEmpenho = enumTipoEmpenho.enuRestosPagar Or parTipoEmpenho = enumTipoEmpenho.enuSubempenhoRestos Then
            parMskAno.Text = Year(glbDtMovimento) - 1
        End If
    End Sub

    ''' <summary>
    ''' Lists subempenhos whose empenhos come from years before the movement year, optionally for
    ''' one typed empenho number padded to six digits; a selection fills the number, sequence and
    ''' year masks.
    ''' </summary>
    Public Sub subChamaConsultaSubempenhoRestos(ByVal parCdUG As String, ByVal parTxtNrEmpenho As SUControls.SUMask, ByVal parMskNrSubempenho As SUControls.SUMask,
                                                ByVal parMskdtAno As SUControls.SUMask, ByVal parHwnd As Integer, Optional parMostraParametros As Boolean = False)

        If parMostraParametros = True Then
            glbTopCalendario = parTxtNrEmpenho.Top + 1260
            glbLeftCalendario = parTxtNrEmpenho.Left + parTxtNrEmpenho.Width + 270
            glbcdUGArgumento = parCdUG
            frmParametroConsultaEmpenho.lblServico.Caption = "Subempenho Restos"

        Else
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Subempenhos de Restos"
            glbNomeTabela = "Subempenho"
            glbCampo = "SubEmpenho.cdUnidadeGestora Subempenho.dtAnoEmissao @Subempenho.nrEmpenho Subempenho.nrSequenciaSubempenho nrProcessoCompra cdFornecedor cdObjetoDespesa vlEmpenhado"
            glbNomeColunas = "[UG] [Ano] [Empenho] [Sub.] [Proc.Compra] [Credor] [O.Desp.] [Valor]"
            glbTamanhoColunas = "4 5 9 4 12 6 7 15"
            glbRetorno = "nrEmpenho nrSequenciaSubempenho dtAnoEmissao"

            glbSQL = "SELECT Subempenho.cdUnidadeGestora, Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho, nrProcessoCompra, cdObjetoDespesa, "
            glbSQL = glbSQL & "cdFornecedor, cdOrgaoRestos, cdUnidadeRestos, vlEmpenhado "
            glbSQL = glbSQL & "FROM Subempenho, Empenho, ValoresEmpenho "
            glbSQL = glbSQL & "WHERE Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Subempenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
            ' Keeps years strictly earlier than the movement year, as the restos empenho lookup
            ' does, but no single-year filter is offered here.
            glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao < " & Year(glbDtMovimento)
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"

            If parCdUG <> "9999" Then
                glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora " & If(InStr(parCdUG, "(") <> 0, " IN ", " = ") & parCdUG
            End If

            If Trim(parTxtNrEmpenho.Text) <> "" Then glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho =  '" & String6(6 - Len6(Trim(parTxtNrEmpenho.Text)), "0") & Replace(Trim(parTxtNrEmpenho.Text), "'", "''") & "'"

            glbSQL = glbSQL & " ORDER BY Subempenho.dtAnoEmissao, Subempenho.nrEmpenho, Subempenho.nrSequenciaSubempenho, nrProcessoCompra, cdFornecedor, "
            glbSQL = glbSQL & "cdOrgaoRestos, cdUnidadeRestos"

            supConsultaTabela2("", glbSQL)
        End If

        ' Number, sequence and year are read in glbRetorno order. When parHwnd equals the empenho
        ' mask's hWnd, three TABs are sent in total; from any other control only one is sent.
        If glbItemSelect <> "" Then
            parTxtNrEmpenho.Text = supRetiraRetorno()
            parMskNrSubempenho.Text = supRetiraRetorno()
            parMskdtAno.Text = supRetiraRetorno()
            glbItemSelect = Null6
            If parHwnd = parTxtNrEmpenho.hWnd Then
                SendKeys("{TAB}")
                SendKeys("{TAB}")
            End If
            SendKeys("{TAB}")
        End If

    End Sub
    ''' <summary>
    ''' Lists extra documents from EmpenhoExtra with their values rows across all years, since no
    ''' year filter is added; a selection fills the number and year masks.
    ''' </summary>
    Public Sub subChamaConsultaEmpenhoExtra(ByVal parCdUG As String, ByVal parTxtNrEmpenho As SUControls.SUMask,
                                            ByVal parMskdtAno As SUControls.SUMask, Optional parMostraParametros As Boolean = False)

        If parMostraParametros = True Then
            glbTopCalendario = parTxtNrEmpenho.Top + 1260
            glbLeftCalendario = parTxtNrEmpenho.Left + parTxtNrEmpenho.Width + 270
            glbcdUGArgumento = parCdUG
            frmParametroConsultaEmpenho.lblServico.Caption = "Empenho Extra"
        Else
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Documento Extra"
            glbNomeTabela = "EmpenhoExtra"
            glbCampo = "EmpenhoExtra.cdUnidadeGestora EmpenhoExtra.dtAnoEmissao @EmpenhoExtra.nrEmpenho nrProcessoCompra cdFornecedor cdContaContabil vlEmpenhado"
            glbNomeColunas = "[UG] [Ano] [Empenho] [Proc.Compra] [Credor] [Conta Extra] [Valor]"
            glbTamanhoColunas = "4 5 8 12 6 10 18"
            glbRetorno = "nrEmpenho dtAnoEmissao"
            glbSQL = "SELECT EmpenhoExtra.cdUnidadeGestora, EmpenhoExtra.dtAnoEmissao, EmpenhoExtra.nrEmpenho, nrProcessoCompra, cdContaContabil, cdFornecedor, vlEmpenhado "
            glbSQL = glbSQL & "FROM EmpenhoExtra, ValoresEmpenhoExtra "
            glbSQL = glbSQL & "WHERE EmpenhoExtra.dtAnoEmissao = ValoresEmpenhoExtra.dtAnoEmissao"
            glbSQL = glbSQL & " AND EmpenhoExtra.nrEmpenho = ValoresEmpenhoExtra.nrEmpenho"
            glbSQL = glbSQL & " AND EmpenhoExtra.cdUnidadeGestora = ValoresEmpenhoExtra.cdUnidadeGestora"

            If parCdUG <> "9999" Then
                glbSQL = glbSQL & " AND ValoresEmpenhoExtra.cdUnidadeGestora " & If(InStr(parCdUG, "(") <> 0, " IN ", " = ") & parCdUG
            End If

            glbSQL = glbSQL & " ORDER BY EmpenhoExtra.dtAnoEmissao, EmpenhoExtra.nrEmpenho, nrProcessoCompra, cdFornecedor, "
            glbSQL = glbSQL & "cdContaContabil"

            supConsultaTabela2("", glbSQL)

        End If

        ' Number and year are filled in glbRetorno order, then two TABs are sent and glbItemSelect
        ' is cleared.
        If glbItemSelect <> "" Then
            parTxtNrEmpenho.Text = supRetiraRetorno()
            parMskdtAno.Text = supRetiraRetorno()
            SendKeys("{TAB}")
            SendKeys("{TAB}")
            glbItemSelect = Null6
        End If
    End Sub

End Class
