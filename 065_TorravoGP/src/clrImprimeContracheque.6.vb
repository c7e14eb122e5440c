' Builds fixed-width payslip print lines and looks up the database values those lines need. Each
' field is placed into a print line using a field-layout record and the current row of the
' selection recordset. Helper queries tell whether the report layout has back-side fields, open
' branch address recordsets, and fetch function descriptions, organizational-unit codes cut to a
' mask level, and salary band levels. Most queries share the global SQL string and the global
' snapshot, so each caller reads and closes that snapshot before the next query reuses it. A leave
' handler checks the calculation type and reloads the sequence list for the chosen type and
' competence date.
Imports GARMETIX.GP.Utils
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls
Imports GARMETIX.GP.AcessoDados

Partial Public Class clrImprimeContracheque
    Inherits SUControlador
    ''' <summary>
    ''' The report code typed here is concatenated unquoted into the layout query in
    ''' VerificaSeTemVerso, so it must be a non-empty number.
    ''' </summary>
    Public WithEvents mskCdRelatorio As ISUMask
    Public WithEvents cboTpCalculo As ISUComboBox
    Public WithEvents mskDataCompetencia As ISUMask
    ''' <summary>
    ''' Writes the field described by regPosicaoCampo into locLinhaImpressao at column
    ''' locInicioCampo. The caller must set both of these and position snpSelecao on the current row
    ''' first. Values are placed with the Mid statement, which overwrites characters but never
    ''' lengthens the string, so the line is padded first.
    ''' </summary>
    Private Sub FrenteVersoTrataRepeticoes()

        ' Pads the line so the field fits. Example: line length 10, start 8, width 5 gives
        ' 8+5=13>10, so 8-1+5-10=2 spaces are added and the line reaches length 12, the field's
        ' last column.
        If (locInicioCampo + regPosicaoCampo.vlTamanhoCampo) > Len6(locLinhaImpressao) Then
            ' For numeric fields the padding width comes from the formatted mask length returned
            ' by funFormataCampo, which can differ from vlTamanhoCampo.
            If regPosicaoCampo.tpCampo = "N" Then
                locLinhaAux = funFormataCampo(regPosicaoCampo.vlTamanhoCampo, regPosicaoCampo.vlDecimaisCampo, regPosicaoCampo.inMascaraCampo)
                locLinhaImpressao = locLinhaImpressao + String6(locInicioCampo - 1 + Len6(locLinhaAux) - Len6(locLinhaImpressao), " ")
            Else
                locLinhaAux = String6(regPosicaoCampo.vlTamanhoCampo, " ")
                locLinhaImpressao = locLinhaImpressao + String6(locInicioCampo - 1 + Len6(locLinhaAux) - Len6(locLinhaImpressao), " ")
            End If
        End If
        ' Fields flagged "U" are filled with the filler character on every payslip except the last
        ' one, so their real value appears only on the last.
        If regPosicaoCampo.idUltimoCcheque = "U" AndAlso Not locUltimoCcheque Then
            locLinhaAux = String6(regPosicaoCampo.vlTamanhoCampo, regPosicaoCampo.dsCaracterInutil)
            Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
        ElseIf regPosicaoCampo.inImprimeDescricao = True And regPosicaoCampo.nrChaveEstrangeira <> 0 Then
            ' A null column is treated as an empty string before the foreign-key lookup.
            locConteudoCampo = If(IsNull(snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value), "", snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value)
            locRetorno = funVerificaChaveEstrangeira(locConteudoCampo)
            ' A lookup result of a single space means no description was found, so the raw code is
            ' printed instead; text longer than the field width is cut to that width.
            Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = If(locRetorno = " ", locConteudoCampo, locRetorno)
        ElseIf regPosicaoCampo.tpCampo = "N" Then
            ' When the formatted number is wider than the field, the text placed is a field width
            ' of spaces followed by the full formatted value.
            If Len6(Format6(snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value, regPosicaoCampo.inMascaraCampo)) > regPosicaoCampo.vlTamanhoCampo Then
                locLinhaAux = String6(regPosicaoCampo.vlTamanhoCampo, " ") & Format6(snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value, regPosicaoCampo.inMascaraCampo)
            Else
                ' The field width is saved in glbParametro and restored after the value is built,
                ' so regPosicaoCampo leaves this branch unchanged.
                glbParametro = CStr(regPosicaoCampo.vlTamanhoCampo)
                If regPosicaoCampo.vlTamanhoCampo < Len6(Format6(snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value, regPosicaoCampo.inMascaraCampo)) Then
                    regPosicaoCampo.vlTamanhoCampo = Len6(Format6(snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value, regPosicaoCampo.inMascaraCampo))
                End If

                ' Right-aligns the number. Example: width 8 and formatted value "12,00" (5
                ' characters) give 3 spaces followed by "12,00".
                locLinhaAux = String6(regPosicaoCampo.vlTamanhoCampo - Len6(Format6(snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value, regPosicaoCampo.inMascaraCampo)), " ") & Format6(snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value, regPosicaoCampo.inMascaraCampo)
                regPosicaoCampo.vlTamanhoCampo = glbParametro
            End If
            Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
        ElseIf regPosicaoCampo.nrCampoBoletim = 9999 Then
            Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = regPosicaoCampo.dsConteudoInformado
        ElseIf regPosicaoCampo.dsIdentificacaoCampo = "inRetificacao" Then
            ' A retification flag of "B" is printed as blank.
            If snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value = "B" Then
                Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = " "
            Else
                Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value
            End If
        Else
            ' Prints the column value as is. Only as many characters as the value has are
            ' overwritten, up to the field width.
            Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value

        End If
    End Sub
    ''' <summary>
    ''' Returns True when the selected report has at least one layout row with record type 2,
    ''' meaning it has a back side. It returns False when the query fails. It uses and closes the
    ''' global snapshot.
    ''' </summary>
    Public Function VerificaSeTemVerso() As Boolean
        VerificaSeTemVerso = False
        glbSQL = "SELECT * FROM ContrachequeRelatorioCampo WHERE cdRelatorio = " & mskCdRelatorio.Text & " AND cdTipoRegistro = 2"
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Global4Snapshot, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            VerificaSeTemVerso = True
        End If
        glbSnapShot.Close()
    End Function
    ''' <summary>
    ''' Opens two branch recordsets kept in class fields for later reading. The first holds the
    ''' free-text address with its state abbreviation. The second holds the structured street
    ''' address joined through street, segment, street type and state. No branch filter is applied,
    ''' so every branch is loaded. If the first query fails, the second is not attempted.
    ''' </summary>
    Private Sub AbreEnderecoFilial()
        glbSQL = "SELECT Filial.cdFilial,sgUF,dsEndereco,cdCep FROM Filial,EnderecoFilial,UnidadeFederacao"
        glbSQL = glbSQL & " WHERE EnderecoFilial.cdFilial = Filial.cdFilial"
        glbSQL = glbSQL & " AND UnidadeFederacao.cdPais = Filial.cdPais"
        glbSQL = glbSQL & " AND UnidadeFederacao.cdUf = Filial.cdUf"
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Global4Snapshot, glbPlataforma, snpEnderecoFilial) Then Exit Sub
        glbSQL = "SELECT cdFilial,nmLogradouro,dsSegmento,cdCEP,nmTipoLogradouro,sgUf"
        glbSQL = glbSQL & " FROM Filial,Logradouro,PosicaoLogradouro,TipoLogradouro,UnidadeFederacao"
        glbSQL = glbSQL & " WHERE Logradouro.cdPais = Filial.cdPais"
        glbSQL = glbSQL & " AND Logradouro.cdUf = Filial.cdUf"
        glbSQL = glbSQL & " AND Logradouro.cdMunicipio = Filial.cdMunicipio"
        glbSQL = glbSQL & " AND Logradouro.cdLogradouro = Filial.cdLogradouro"
        glbSQL = glbSQL & " AND PosicaoLogradouro.cdPais = Logradouro.cdPais"
        glbSQL = glbSQL & " AND PosicaoLogradouro.cdUf = Logradouro.cdUf"
        glbSQL = glbSQL & " AND PosicaoLogradouro.cdMunicipio  = Logradouro.cdMunicipio"
        glbSQL = glbSQL & " AND PosicaoLogradouro.cdLogradouro = Logradouro.cdLogradouro"
        glbSQL = glbSQL & " AND PosicaoLogradouro.nrSegmento = Filial.nrSegmento"
        glbSQL = glbSQL & " AND TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
        glbSQL = glbSQL & " AND UnidadeFederacao.cdPais = Logradouro.cdPais"
        glbSQL = glbSQL & " AND UnidadeFederacao.cdUf = Logradouro.cdUf"
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Global4Snapshot, glbPlataforma, snpLogradouroFilial) Then Exit Sub
    End Sub

    ''' <summary>
    ''' Returns the description of a function within a cargo. It returns " " when the query fails or
    ''' no row matches.
    ''' </summary>
    Private Function BuscaDescricaoFuncao(ByVal pcdCargo As Double, ByVal PcdFuncao As String) As String
        Dim lsnpFuncao As DAORecordset
        BuscaDescricaoFuncao = " "
        glbSQL = "SELECT dsFuncao FROM CargoFuncao WHERE cdCargo = " & pcdCargo
        ' The function code is wrapped in double quotes, and any embedded quote is doubled, so 5"A
        ' becomes "5""A".
        glbSQL = glbSQL & " AND cdFuncao = " & Chr(34) & Replace(PcdFuncao, Chr(34), Chr(34) & Chr(34)) & Chr(34)
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Global4Snapshot, glbPlataforma, lsnpFuncao) Then Exit Function
        If Not lsnpFuncao.EOF Then
            BuscaDescricaoFuncao = lsnpFuncao("dsFuncao").Value
        End If
        lsnpFuncao.Close()
    End Function
    ''' <summary>
    ''' Returns an organizational-unit code, or the column named by PCampo for the unit whose code
    ''' is the prefix of PcdLotacao that covers PNivel levels of the mask LocMascara.
    ''' </summary>
    Private Function BuscaLotacao(ByVal PcdLotacao As Object, ByVal PNivel As Object, ByVal PCampo As Object, ByVal pImprimeDescricao As Short) As String
        Dim intPosicao As Short
        Dim intPosMascara As Short
        Dim lsnpLotacao As DAORecordset
        Dim intAuxNivel As Short
        Dim cdOrganogramaAux As Short
        Dim lctrPosicao As Short


        cdOrganogramaAux = dadosSelecaoFuncionario.cdOrganograma

        ' Organogram codes above 100 are resolved through the principal organogram, using the
        ' local of the current row when inConsideraLocalCCheque is set.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = "SELECT * FROM Lotacao WHERE cdOrganograma = " & CStr(glbcdOrganogramaPrincipal)
            If dadosSelecaoFuncionario.inConsideraLocalCCheque Then
                glbSQL = glbSQL & " AND cdLocal = " & snpSelecao("cdLocalCCheque").Value
            Else
                glbSQL = glbSQL & " AND cdLocal = " & lctrPosicao
            End If
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Global4Snapshot, glbPlataforma) Then Exit Function
            If Not glbSnapShot.EOF Then
                PcdLotacao = glbSnapShot("cdLotacao").Value
                cdOrganogramaAux = glbcdOrganogramaPrincipal
                ' When no description is requested, the code found is returned directly and no
                ' mask search is done.
                If pImprimeDescricao = False Then
                    BuscaLotacao = glbSnapShot("cdLotacao").Value
                    glbSnapShot.Close()
                    Exit Function
                End If
            End If
            glbSnapShot.Close()
        Else
            If pImprimeDescricao = False Then
                BuscaLotacao = PcdLotacao
                Exit Function
            End If
        End If
        intPosicao = 0 : intAuxNivel = 1 : BuscaLotacao = ""
        ' Counts the mask characters that are not dots until PNivel levels are passed. The first
        ' mask character is covered by the +1 below. Example: mask "99.99.999" and level 2 give
        ' intPosicao 3, so a prefix of 4 characters is taken.
        Do
            intPosMascara = intPosMascara + 1
            If Mid$(LocMascara, intPosMascara + 1, 1) = "" OrElse intAuxNivel > PNivel Then Exit Do
            If Mid$(LocMascara, intPosMascara + 1, 1) = "." Then
                intAuxNivel = intAuxNivel + 1
            Else
                intPosicao = intPosicao + 1
            End If
        Loop
        ' No wildcard is appended, so the LIKE matches a unit whose code is exactly the prefix.
        ' Single quotes inside the prefix are doubled.
        glbSQL = "SELECT * FROM Lotacao WHERE cdOrganograma = " & CStr(cdOrganogramaAux) & " AND cdLotacao LIKE " & "'" & Replace(Mid$(PcdLotacao, 1, intPosicao + 1), "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Global4Snapshot, glbPlataforma, lsnpLotacao) Then Exit Function
        ' Returns an empty string when no unit matches.
        If Not lsnpLotacao.EOF Then BuscaLotacao = lsnpLotacao(PCampo).Value
        lsnpLotacao.Close()
    End Function

    ''' <summary>
    ''' Returns the organizational-unit code for the current employee's local. It starts from
    ''' cdLocalCCheque of the current row. When inFuncao is False, it re-reads the employee row and
    ''' uses the column named by parLocal instead.
    ''' </summary>
    Private Function BuscaLotacaoOriginal(ByVal parLocal) As String
        Dim intPosicao As Short
        Dim lsnpLotacao As DAORecordset
        Dim intAuxNivel As Short
        Dim cdOrganogramaAux As Short
        Dim lctrPosicao As Short
        Dim PcdLotacaoPego As String = ""
        Dim intNivelPego As Short = 0
        Dim CdLocalLotacao As Short

        cdOrganogramaAux = dadosSelecaoFuncionario.cdOrganograma
        CdLocalLotacao = snpSelecao("cdLocalCCheque").Value
        If dadosSelecaoFuncionario.inFuncao = False Then
            glbSQL = "SELECT Funcionario.cdLocal, Funcionario.cdLocalCCheque FROM Funcionario"
            glbSQL = glbSQL & " WHERE cdMatricula =" & snpSelecao("cdMatricula").Value
            glbSQL = glbSQL & " AND sqContrato =" & snpSelecao("sqContrato").Value
            If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Global4Snapshot, glbPlataforma) Then
                If Not glbSnapShot.EOF Then
                    CdLocalLotacao = glbSnapShot(parLocal).Value
                End If
                glbSnapShot.Close()
            End If
        End If
        ' Organogram codes above 100 are looked up in the principal organogram; all others are
        ' looked up in their own.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = "SELECT * FROM Lotacao WHERE cdOrganograma = " & CStr(glbcdOrganogramaPrincipal)
            glbSQL = glbSQL & " AND cdLocal = " & CStr(CdLocalLotacao)
        Else
            glbSQL = "SELECT * FROM Lotacao WHERE cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
            glbSQL = glbSQL & " AND cdLocal = " & CStr(CdLocalLotacao)
        End If
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Global4Snapshot, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            PcdLotacaoPego = glbSnapShot("cdLotacao").Value
            glbSnapShot.Close()
        End If

        ' Returns an empty string when no unit exists for that local.
        BuscaLotacaoOriginal = PcdLotacaoPego

        If intNivelPego = False Then
        Else
            intPosicao = 0 : intAuxNivel = 1
            Do
                lctrPosicao += 1
                If Mid$(LocMascara, lctrPosicao + 1, 1) = "" OrElse intAuxNivel > intNivelPego Then Exit Do
                If Mid$(LocMascara, lctrPosicao + 1, 1) = "." Then
                    intAuxNivel = intAuxNivel + 1
                Else
                    intPosicao = intPosicao + 1
                End If
            Loop
            glbSQL = "SELECT * FROM Lotacao WHERE cdOrganograma = " & CStr(cdOrganogramaAux) & " AND cdLotacao LIKE " & "'" & Replace(Mid$(PcdLotacaoPego, 1, intPosicao + 1), "'", "''") & "'"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Global4Snapshot, glbPlataforma, lsnpLotacao) Then Exit Function
            If Not lsnpLotacao.EOF Then
                BuscaLotacaoOriginal = lsnpLotacao("cdLotacao").Value
            End If
            lsnpLotacao.Close()
        End If


    End Function
    ''' <summary>
    ''' Reads the salary band row matching five key columns of the current row. Field code 68
    ''' returns the level number; any other code returns the level description, with null turned
    ''' into " ". It returns " " when the query fails or no row matches.
    ''' </summary>
    Public Function LeituraCargoSalarioFaixa(ByVal parCodigoCampo As Short) As String
        Dim lsnpCargoSalFaixa As DAORecordset
        LeituraCargoSalarioFaixa = " "


        glbSQL = "SELECT * FROM CargoSalarioFaixa"
        glbSQL = glbSQL & " WHERE cdCargo = " & snpSelecao("cdCargo").Value
        glbSQL = glbSQL & " AND nrNivelCargo = " & snpSelecao("nrNivelCargo").Value
        glbSQL = glbSQL & " AND nrSequenciaFaixa = " & snpSelecao("nrSequenciaFaixa").Value
        glbSQL = glbSQL & " AND cdEstruturaSalarial = " & snpSelecao("cdEstruturaSalarial").Value
        glbSQL = glbSQL & " AND cdGrupoFaixaSalarial = " & snpSelecao("cdGrupoFaixaSalarial").Value
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Global4Snapshot, glbPlataforma, lsnpCargoSalFaixa) Then Exit Function
        If Not lsnpCargoSalFaixa.EOF Then
            If parCodigoCampo = 68 Then
                LeituraCargoSalarioFaixa = lsnpCargoSalFaixa("nrNivelCargo").Value
            Else
                LeituraCargoSalarioFaixa = If(IsNull(lsnpCargoSalFaixa("dsNivelCargo").Value), " ", lsnpCargoSalFaixa("dsNivelCargo").Value)
            End If
        End If
        lsnpCargoSalFaixa.Close()
    End Function

    ''' <summary>
    ''' Finds every report that shares the file name of parRelatorio. A single match returns its
    ''' code. Several matches open the lookup dialog and return the user's choice. Otherwise the
    ''' given code is returned.
    ''' </summary>
    Private Function zzzSelecionaRelatorioPCL(ByVal parRelatorio As Integer) As Integer
        Dim lsnpSelecionaRelatorio As DAORecordset
        Dim lsql As String
        zzzSelecionaRelatorioPCL = parRelatorio
        lsql = "Select P1.* from PARAMETROSRELATORIO P1"
        If Not supCreateRecordset(lsql & " Where p1.dsNomeArquivo = (select dsNomeArquivo from PARAMETROSRELATORIO where cdRelatorio = " & CStr(parRelatorio) & ")", Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Global4Snapshot, glbPlataforma, lsnpSelecionaRelatorio) Then Exit Function
        lsnpSelecionaRelatorio.MoveFirst()
        If lsnpSelecionaRelatorio.RecordCount = 1 Then
            zzzSelecionaRelatorioPCL = lsnpSelecionaRelatorio("cdRelatorio").Value
        ElseIf lsnpSelecionaRelatorio.RecordCount > 1 Then
            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' These globals configure supConsultaTabela: title, table, columns, headers, returned
            ' column and column widths.
            glbTituloConsulta = "Consulta Relatório ContraCheque"
            glbNomeTabela = "PARAMETROSRELATORIO"
            glbCampo = "[cdRelatorio] [nmRelatorio]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdRelatorio"
            glbTamanhoColunas = "7 50 "
            glbSQL = " Select p1.cdrelatorio as cdRelatorio, p1.nmRelatorio as nmRelatorio "
            glbSQL = glbSQL & " from PARAMETROSRELATORIO p1 "
            glbSQL = glbSQL & " Where  p1.dsNomeArquivo = (select dsNomeArquivo from PARAMETROSRELATORIO where cdRelatorio = " & CStr(parRelatorio) & ")"
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            Call supConsultaTabela()
            If glbItemSelect <> "" Then
                zzzSelecionaRelatorioPCL = supRetiraRetorno()
                ' Sends a Tab keystroke after a choice so focus moves past the field.
                SendKeys("{TAB}")
            End If
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        lsnpSelecionaRelatorio.Close()
    End Function
    ''' <summary>
    ''' With no report code, the type is reset to list entry 2. Otherwise the chosen type is
    ''' translated into locTpCalculo and the sequence combo is reloaded for that type and the
    ''' competence date.
    ''' </summary>
    Public Sub cboTpCalculo_Leave()
        Try

            If mskCdRelatorio.Text = "" Then
                cboTpCalculo.ListIndex = 2

            Else
                cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
                cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDataCompetencia.FormattedText)
                ' Type 11 is refused with a message, and focus returns to the combo.
                If locTpCalculo = 11 Then
                    supSMsgBox("Folha Mensal (Simulado) não pode ser impressa.", 64)
                    supVoltaCampo(cboTpCalculo)
                End If

            End If


        Catch ex As Exception
            ' Any exception is handed to the shared error handler.
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
