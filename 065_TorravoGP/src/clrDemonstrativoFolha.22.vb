' Holds the screen logic for a payroll statement report: loading and resetting its options, saving
' them per user, and printing parts of the report. Form_Load fills the combos, the dates grid and
' the shared selection data, and creates a temporary work table. Form_Unload saves changed options
' through GravaOpcoes and resets the shared selection settings. GravaOpcoes writes each option
' through gravaIni, which keeps one database row per user, module section and key. The printing
' routines all go through ImprimeLinhaDetalhe, which reprints the lotação heading after a page
' break.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6SpecialMethods

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

#Region "Propriedades"

    Public WithEvents chkListarComplemento As SUControls.ISUCheckBox

    Public WithEvents chkCredito As SUControls.ISUCheckBox

    Public WithEvents chkDinheiro As SUControls.ISUCheckBox

    Public WithEvents msknrAgencia As SUControls.ISUMask

    Public WithEvents trgVerbas As SUControls.ISUGrid

    Public WithEvents chkCheque As SUControls.ISUCheckBox

    Public WithEvents chkTotalFuncVerbas As SUControls.ISUCheckBox

    Public WithEvents optTodas As SUControls.ISUOptionButton

    Public WithEvents chkListarBase As SUControls.ISUCheckBox

    Public WithEvents trgDatas As SUControls.ISUGrid

#End Region

    Private Sub IncluiNovaLinhaMotivo()

        ' VB "And" does not short-circuit, so the last element is read even when the bound is 1 or
        ' less.
        If VB6ArrayMethods.UBound6(locMotivoAfastamento) > 1 And Val(locMotivoAfastamento(VB6ArrayMethods.UBound6(locMotivoAfastamento)).campo1) = 0 Then
            trgMotivoAfastamento.Rows = VB6ArrayMethods.UBound6(locMotivoAfastamento) - 1
            Exit Sub
        Else
            If locMotivoAfastamento(VB6ArrayMethods.UBound6(locMotivoAfastamento)).campo2 = "(Todos)" Then
                trgMotivoAfastamento.Rows = VB6ArrayMethods.UBound6(locMotivoAfastamento)
                Exit Sub
            End If
        End If
        If Val(locMotivoAfastamento(VB6ArrayMethods.UBound6(locMotivoAfastamento)).campo1) <> 0 Then
            ReDim Preserve locMotivoAfastamento(VB6ArrayMethods.UBound6(locMotivoAfastamento) + 1)
        End If
        ' An empty array (bound 0) is re-created with one element and is not preserved, giving the
        ' grid its single starting row.
        If VB6ArrayMethods.UBound6(locMotivoAfastamento) = 0 Then
            ReDim locMotivoAfastamento(VB6ArrayMethods.UBound6(locMotivoAfastamento) + 1)
        End If
        trgMotivoAfastamento.Rows = VB6ArrayMethods.UBound6(locMotivoAfastamento)
        DoEvents6()
    End Sub


    ''' <summary>
    ''' Sets the screen's defaults before any saved options are read; errors are handed to
    ''' supTrataErro.
    ''' </summary>
    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Form)

            locPrimeiraVez = False
            ' When the tab control opens on tab 1, the first-time flag is set and tab 0 is shown.
            If SSTab1.Tab = 1 Then
                locPrimeiraVez = True
                TrocaTab(SSTab1, 0)
            End If

            ' The temporary table name gets the timer value padded to six digits, so it differs
            ' with the moment the screen loads.
            locNomeTabela2 = "TMP2" & Format6(Timer6(), "000000")

            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

            LocMascara = ProcuraMascaraLotacao(glbcdOrganogramaPrincipal)


            loccdVerbaProvento = 1155
            loccdVerbaDesconto = 1156
            loccdVerbaVantagem = 1157
            loccdVerbaLiquido = 1013

            trgVerbas.Column(1).HelpButton = True

            cboClassificacaoVerbas.AddItem("Numérica", -1)
            cboClassificacaoVerbas.AddItem("Alfabética", -1)
            locOrdemF = 0
            cboClassificacaoVerbas.ListIndex = 0

            cboTipoValor.AddItem("Valor Mensal", -1)
            cboTipoValor.AddItem("Valor Integral", -1)
            cboTipoValor.ListIndex = 0
            ' Matches the default "Valor Mensal" entry chosen just above.
            LocTipoValor = "  VlMensal"

            CarregaTipoProcesso()

            dadosSelecaoFuncionario.dtAte = glbDtRef

            mskdtRef.Text = Format6(CDate6(glbDtRef), "mmyyyy")

            locData = glbDtRef

            ' Index 0 is left unused; entries 1 to 8 are the date groups, which is why the grid is
            ' given 8 rows.
            ReDim LocDatas(8)

            LocDatas(1).campo1 = "Admissões"
            LocDatas(2).campo1 = "Afastamentos"
            LocDatas(3).campo1 = "Cedências"
            LocDatas(4).campo1 = "Faltas"
            LocDatas(5).campo1 = "Férias"
            LocDatas(6).campo1 = "Movimento de Função"
            LocDatas(7).campo1 = "Rescisões"
            LocDatas(8).campo1 = "Transferências"

            trgDatas.Rows = 8
            trgDatas.Refresh()
            DoEvents6()

            Dim blnAux As Boolean
            blnAux = CriaTabelaTemp2()

            LimpaForm()
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1


            Dim cdTipo As Short
            cboTpCalculoCarregarTabela(Me.cboTpCalculo, locTpCalculo, cdTipo)

            Dim registro As Object
            Dim IndiceTipo As Short
            registro = LerIni("TIPOCALCULO")
            IndiceTipo = Val(registro)
            ' Val("") is 0, so both a missing setting and a stored 0 end with the first
            ' calculation type selected.
            If IndiceTipo <> Val("") Then
                cboTpCalculo.ListIndex = IndiceTipo
            Else
                cboTpCalculo.ListIndex = 0
            End If


            ' The calculation sequences are loaded for the first day of the reference month typed
            ' in mskdtRef.
            cboSqCalculoCarregarTabela(Me.cboSqCalculo, locTpCalculo, "01/" & mskdtRef.FormattedText)

            If chkSepararAfastados.Value = 1 Then
                trgMotivoAfastamento.Refresh()
            End If
            trgDatas.Refresh()
            trgMotivoAfastamento.Refresh()

            subInicializaTotaisFP()
            SetarVariaveis(Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Errors are ignored so that the temporary table is dropped and the shared settings are reset
    ''' even if saving fails.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        If VerificaOpcoesAlteradas() Then
            If supFMsgBox("Guardar as opções selecionadas?", vbYesNo + vbQuestion) = vbYes Then
                GravaOpcoes()
            End If
        End If
        Call DestroiTabelaTemp()

        ' dadosSelecaoFuncionario is shared, so its organogram and filter fields go back to
        ' neutral values for the next screen that uses it.
        dadosSelecaoFuncionario.inMostraOrganogramaContabil = 0
        dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal
        dadosSelecaoFuncionario.nrNivelTotalizacao = 0
        dadosSelecaoFuncionario.nrNivelSaltoPagina = 0
        dadosSelecaoFuncionario.nrNivelOrganograma = 0
        glbUtilizaOrgContabil = False
        dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = False
        dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"

    End Sub

    ''' <summary>
    ''' Returns the supExisteSQL result for VerbaTipoProcesso rows with process type 28. A code of
    ''' zero or below drops the verba filter, so it then asks whether any verba at all has that
    ''' process type.
    ''' </summary>
    Private Function funAcumularComplemento(ByVal PcdVerba As Short) As Short

        Dim locComando As String

        locComando = "SELECT 1 FROM VerbaTipoProcesso WHERE cdTipoProcesso = 28 "
        If PcdVerba > 0 Then
            locComando = locComando & " And cdVerba = " & PcdVerba
        End If
        funAcumularComplemento = supExisteSQL(locComando, 512, glbDatabaseEmpresaODBC)

    End Function


    ''' <summary>
    ''' Saves one option as an insert or an update. The section is "OPCOES_" plus the module code,
    ''' so the same key is kept apart per calculation group (for example "OPCOES_GPFP" for the
    ''' monthly payroll). Only the value has its apostrophes doubled before it is put into the SQL.
    ''' </summary>
    Private Sub gravaIni(ByVal key As String, ByVal palavra As String)

        Dim codigoParametroDemonstrativoOpcao As Integer
        Dim codigoParametroDemonstrativo As Integer
        Dim rsValor As DAORecordset
        Dim palavraSQL As String = Replace(palavra, "'", "''")

        Dim secao = $"OPCOES_{ObterModuloPeloGrupoTipoCalculo()}"

        codigoParametroDemonstrativo = recuperarParametroDemonstrativo()

        Dim comandoSQL As String

        ' A user with no header row gets one inserted and its id read back. The option lookup is
        ' then skipped, so the option id stays 0 and the option is inserted.
        If codigoParametroDemonstrativo = 0 Then
            comandoSQL = $"insert into PARAMETRO_DEMONSTRATIVO (cdUsuario) values ({glbCdUsuario})"
            supCreateRecordset(comandoSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Odbc, glbPlataforma)

            comandoSQL = $"SELECT pd.idParametroDemonstrativo from PARAMETRO_DEMONSTRATIVO pd 
                       where pd.cdUsuario = {glbCdUsuario}"
            If Not supCreateRecordset(comandoSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dao, glbPlataforma, rsValor) Then
                Exit Sub
            End If

            codigoParametroDemonstrativo = rsValor.Item("idParametroDemonstrativo").Value
            rsValor.Close()
        Else

            comandoSQL = $"SELECT idParametroDemonstrativoOpcao from PARAMETRO_DEMONSTRATIVO_OPCAO pd 
                       where pd.idParametroDemonstrativo = {codigoParametroDemonstrativo} 
                         and secao = '{secao}'
                         and chave = '{key}'"

            If Not supCreateRecordset(comandoSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dao, glbPlataforma, rsValor) Then
                Exit Sub
            End If

            ' No matching option row leaves the id at 0, which selects the insert below.
            If Not rsValor.EOF Then
                codigoParametroDemonstrativoOpcao = rsValor.Item("idParametroDemonstrativoOpcao").Value
            End If

            rsValor.Close()
        End If

        If codigoParametroDemonstrativoOpcao = 0 Then
            comandoSQL = $"insert into PARAMETRO_DEMONSTRATIVO_OPCAO (idParametroDemonstrativo, chave, valor, secao)
                       values ({codigoParametroDemonstrativo} ,
                               '{key}',
                               '{palavraSQL}',
                               '{secao}')"
        Else
            comandoSQL = $"update PARAMETRO_DEMONSTRATIVO_OPCAO set valor = '{palavraSQL}' 
                       where idParametroDemonstrativoOpcao = {codigoParametroDemonstrativoOpcao}"
        End If

        supExecutaSQL(comandoSQL, 0, glbDataBaseODBC)

    End Sub

    ''' <summary>
    ''' Returns the user's header id, or 0 when the query fails or finds no row; gravaIni treats 0
    ''' as "no header yet".
    ''' </summary>
    Private Function recuperarParametroDemonstrativo() As Integer

        Dim rsValor As DAORecordset

        If Not supCreateRecordset("SELECT idParametroDemonstrativo from PARAMETRO_DEMONSTRATIVO where cdUsuario = " & glbCdUsuario,
                            0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dao, glbPlataforma, rsValor) Then
            Return 0
        End If

        If Not rsValor.EOF Then
            Return rsValor.Item("idParametroDemonstrativo").Value
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Writes every screen option through gravaIni. Errors are ignored, so a failing key does not
    ''' stop the keys after it. Checkboxes are stored as -1 when ticked and 0 otherwise.
    ''' </summary>
    Private Sub GravaOpcoes()
        Dim IX As Short
        Dim qtdeGravada As Short

        On Error Resume Next

        Call gravaIni("TIPOCALCULO", cboTpCalculo.ListIndex)

        ' Only the first 59 characters of the process type text are kept, trimmed.
        Call gravaIni("TIPOPROCESSO", Trim(Left(cboTipoProcesso.Text, 59)))

        Call gravaIni("VERBAS", ByVal6(optTodas.Value))

        Call gravaIni("FORMADORAS", If(chkFormadora.Value = 1, -1, 0))

        Call gravaIni("ASSINATURA", If(chkinAssinatura.Value = 1, -1, 0))

        Call gravaIni("CLASSIFICACAO", cboClassificacaoVerbas.ListIndex)
        Call gravaIni("TIPOVALOR", cboTipoValor.ListIndex)
        Call gravaIni("BASECALCULO", If(chkListarBase.Value = 1, -1, 0))

        Call gravaIni("COMPLEMENTO", If(chkListarComplemento.Value = 1, -1, 0))

        Call gravaIni("LISTARINDICE", If(chkIndice.Value = 1, -1, 0))

        Call gravaIni("SEPARARDEMITIDOS", If(chkSepararDemitidos.Value = 1, -1, 0))

        Call gravaIni("CONSIDERAMEMBROCONSELHOTUTELAR", If(chkConsiderarConselhoTutelar.Value = 1, -1, 0))

        'Datas
        For IX = 1 To UBound6(LocDatas)
            ' Keys run from "DATAS1" to the last index of LocDatas.
            Call gravaIni("DATAS" & IX, LocDatas(IX).campo2)
        Next

        'Verbas
        For IX = 1 To UBound6(locVerbas)
            ' Blank verba entries are not written, and each saved key keeps its array index, so
            ' the numbering can have gaps.
            If Trim(locVerbas(IX).campo1) <> "" Then
                Call gravaIni("VERBA " & IX, locVerbas(IX).campo1)
            End If
            If msknrBanco.Text = "" Then
                msknrBanco.Text = "0"
            End If
        Next

        Call gravaIni("QTDEVERBAS", qtdeGravada)

        Call gravaIni("BANCO", ByVal6(msknrBanco.Text))
        Call gravaIni("AGENCIA", ByVal6(msknrAgencia.Text))


        Call gravaIni("MODALIDADEDINHEIRO", If(chkDinheiro.Value = 1, -1, 0))
        Call gravaIni("MODALIDADECHEQUE", If(chkCheque.Value = 1, -1, 0))
        Call gravaIni("MODALIDADECREDITO", If(chkCredito.Value = 1, -1, 0))
        Call gravaIni("LISTARFUNCIONARIOS", If(chkListarFuncionarios.Value = 1, -1, 0))

        Call gravaIni("PROVENTOSLADO", If(chkLado.Value = 1, -1, 0))

        Call gravaIni("FUNCIONARIOSVERBA", If(chkTotalFuncVerbas.Value = 1, -1, 0))

        Call gravaIni("NAOLISTARNIVELINFERIOR", If(chkImprimeTotaisInferior.Value = 1, -1, 0))

        Call gravaIni("SEPARARAFASTAMENTOS", If(chkSepararAfastados.Value = 1, -1, 0))

        'Motivos Afastamento

        For IX = 1 To UBound6(locMotivoAfastamento)
            ' Every motive is written, including the blank trailing row that IncluiNovaLinhaMotivo
            ' adds.
            Call gravaIni("MOTIVOAFASTAMENTO " & IX, locMotivoAfastamento(IX).campo1)
        Next

        Call gravaIni("QDEMOTIVOAFASTAMENTO", qtdeGravada)


        Call gravaIni("UTILORGCONTABIL", If(chkOrgContabil.Value = 1, -1, 0))

    End Sub

    ''' <summary>
    ''' Prints the general index pages and exits at once when no records were read. Each arrayIndice
    ''' entry goes into a work table with a sort key taken from its 40 characters starting at
    ''' position 13. The table is read back in that key's order, and each stored line is printed.
    ''' </summary>
    Private Sub ImprimeIndice()
        Dim rs As DAORecordset

        If LocRegLidos = 0 Then Exit Sub
        glbSQL = "CREATE TABLE " & locNomeTabela & "S ("
        glbSQL &= "cdChave VARCHAR (40) NOT NULL,"
        glbSQL &= "cdSort VARCHAR (80))"


        If SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
           TipoRecordset.Odbc, glbPlataforma) = True Then
            ' On platform 1 the DAO table list is refreshed so that the new table can be opened.
            If glbPlataforma = 1 Then
                glbDatabaseWork.TableDefs.Refresh()
            End If
        End If

        Dim NroNivel As Short


        For NroNivel = 1 To UBound6(arrayIndice)
            If NroNivel > UBound6(arrayIndice) Then Exit For

            glbSQL = "INSERT INTO " & locNomeTabela & "S (cdChave,cdSort) values ("
            glbSQL = glbSQL & """" & supDuplicaAspas(Mid(arrayIndice(NroNivel), 13, 40)) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas(arrayIndice(NroNivel)) & """)"
            Call SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Odbc, glbPlataforma)
        Next

        ' Chr(12) is a form feed, so the index starts on a new page.
        ImprimeLinhaDetalhe(VB6VariantMethods.Chr6(CShort(12)))


        locLinha = Space(132)
        supMontaLinha(locLinha, "Índice Geral", 12, "E", 60)
        ImprimeLinhaDetalhe(locLinha)


        locLinha = Space(132)
        supMontaLinha(locLinha, "Matrícula", 9, "D", 1)
        supMontaLinha(locLinha, "Nome", 40, "E", 13)
        supMontaLinha(locLinha, "Página", 6, "D", 60)

        ImprimeLinhaDetalhe(locLinha)


        glbSQL = "Select * from " & locNomeTabela & "S order by cdChave"

        If supCreateRecordset(glbSQL, 0, glbDatabaseWork,
           glbDataBaseWorkODBC, TipoRecordset.Dao, glbPlataforma, rs) Then

            Do Until rs.EOF
                ImprimeLinhaDetalhe(CStr(rs!cdSort.Value))

                ' If printing a line caused a page break, a new page is started and the two header
                ' lines are printed again.
                If glbSaltouPagina Then
                    ImprimeLinhaDetalhe(VB6VariantMethods.Chr6(CShort(12)))


                    locLinha = Space(132)
                    supMontaLinha(locLinha, "Índice Geral", 12, "E", 60)
                    ImprimeLinhaDetalhe(locLinha)


                    locLinha = Space(132)
                    supMontaLinha(locLinha, "Matrícula", 9, "D", 1)
                    supMontaLinha(locLinha, "Nome", 40, "E", 13)
                    supMontaLinha(locLinha, "Pag.", 6, "D", 60)

                    ImprimeLinhaDetalhe(locLinha)

                End If

                rs.MoveNext()
            Loop

            rs.Close()
        End If

        ' The work table is dropped at the end so that the next index run can create it again.
        glbSQL = "DROP TABLE " & locNomeTabela & "S"

        Call SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
           TipoRecordset.Odbc, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Every detail line is printed here. After a page break the lotação names are printed again,
    ''' unless the header flag says the heading is printed elsewhere. ImprimeNomeLotacoes prints
    ''' through this same method.
    ''' </summary>
    Private Sub ImprimeLinhaDetalhe(ByRef pLinha As String, Optional ByVal PParametro As String = "")


        supImprimeLinha(pLinha, PParametro)
        If glbSaltouPagina Then
            If Not locImprimeCabecalho Then
                ImprimeNomeLotacoes(locNivelCabecalho)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses the cargo label when the selection breaks by cargo and the vínculo label otherwise. The
    ''' code is printed with "&lt;N&gt;" and followed by a blank line, and the cargo break flag is
    ''' then cleared.
    ''' </summary>
    Private Sub ImprimeNomeCargoVinculo(ByVal parcdCargo As Short, ByVal parDsCargo As String)


        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            glbSQL = "Cargo: " & CStr(parcdCargo) + " - " & parDsCargo
        ElseIf dadosSelecaoFuncionario.inOpcaoQuebraVinculo Then
            glbSQL = "Vínculo: " & CStr(parcdCargo) + " - " & parDsCargo
        End If


        ImprimeLinhaDetalhe(glbSQL, "<N>")

        Dim locLinha As String
        locLinha = ""
        ImprimeLinhaDetalhe(locLinha)

        locQuebrouCargo = 0

    End Sub
    ''' <summary>
    ''' Prints the lotação path down to the given level, one line per level. The first line has the
    ''' "Lotação: " prefix and later lines a 9-space indent, each followed by as many spaces as that
    ''' level's Nivel value. Nothing is printed when level 1 has no name.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim nivIndice As Short

        If Trim(locTabNiveis(1).nome) = "" Then Exit Sub


        glbSQL = "Lotação: "
        For nivIndice = 1 To parNivel
            glbSQL = glbSQL & String6(locTabNiveis(nivIndice).Nivel, " ") &
                locTabNiveis(nivIndice).nome
            ImprimeLinhaDetalhe(glbSQL, "<N>")
            glbSQL = Space(9)
        Next

        Dim locLinha As String
        locLinha = ""
        ImprimeLinhaDetalhe(locLinha)
    End Sub

    ''' <summary>
    ''' Gives the module code used in the option section names. Any group not listed falls back to
    ''' "GPFP", the same code as the monthly payroll.
    ''' </summary>
    Private Function ObterModuloPeloGrupoTipoCalculo() As String

        Select Case _grupoTipoCalculo
            Case Enums.GrupoTipoCalculo.Ferias
                Return "GPFE"
            Case Enums.GrupoTipoCalculo.FolhaMensal
                Return "GPFP"
            Case Enums.GrupoTipoCalculo.Salario13
                Return "GP13"
            Case Enums.GrupoTipoCalculo.Rescisao
                Return "GPRE"
            Case Else
                Return "GPFP"
        End Select

    End Function
End Class
