Imports GPCOMUM
Imports GP.Comum
Imports SUCONTROLS
Imports SULIBRARY
Imports SUTABELAS
Imports VBLibrary
Partial Class frmMANADGeracao
    Inherits Torravo.GP.frmBase

    Private Sub Gera_K250_Complementar()

        ' Each field below ends with LocSeparador, except the social-security base at the end of
        ' the record.
        locRegistro = "K250" & LocSeparador.Value


        If chkIncluirTomador.Value <> 0 Then
            glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
            glbSQL = glbSQL & " from HistoricoCedencia, EntidadeExterna "
            glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
            glbSQL = glbSQL & " and inPagamento = 0"
            glbSQL = glbSQL & " AND inCedido = 0"
            glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpFuncionario![cdMatricula].Value
            glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpFuncionario![sqContrato].Value

            ' The window ends one day before the day a month after dtAte. When dtAte is the first
            ' of a month, that is the last day of that month.
            glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#)"
            ' Open-ended assignments are compared against the month of dtDe, not dtAte.
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and HistoricoCedencia.DtInicio <= #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#))"

            glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"

            glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If Not snpWork.EOF Then

                ' The company number is padded to 14 digits and only its first 8 are kept. The
                ' first 6 characters of the branch number are then added, giving a 14-digit
                ' inscription. For example, 12345678000190 yields 12345678.
                locRegistro = locRegistro & Mid(VBLibrary.VB6Methods.Format6(snpFuncionario![NrInscricaoEmpresa].Value, "00000000000000"), 1, 8) & VBLibrary.VB6Methods.Format6(Mid(snpFuncionario![NrInscricaoFilial].Value, 1, 6), "000000") & LocSeparador.Value
            Else

                locRegistro = locRegistro & Mid(VBLibrary.VB6Methods.Format6(snpFuncionario![NrInscricaoEmpresa].Value, "00000000000000"), 1, 8) & VBLibrary.VB6Methods.Format6(Mid(snpFuncionario![NrInscricaoFilial].Value, 1, 6), "000000") & LocSeparador.Value
            End If
        Else
            locRegistro = locRegistro & Mid(VBLibrary.VB6Methods.Format6(snpFuncionario![NrInscricaoEmpresa].Value, "00000000000000"), 1, 8) & VBLibrary.VB6Methods.Format6(Mid(snpFuncionario![NrInscricaoFilial].Value, 1, 6), "000000") & LocSeparador.Value
        End If

        'Coloquei a variavel de controle para saber a competencia que se esta trabalhando
        'a qual pode ser uma competencia normal ou um 13 salario
        'inclui busca pelo novo rotina de descrição tbd e devolve o novo tipo de folha Manad
        glbItemSelect = BuscaDescricao(locTabTipoFolha, CStr(10), "cdTipoFolha", "cdTipoFolhaManard", "")
        ' Val returns 0 for a lookup result that is not numeric, so the field is never empty.
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(Val(CStr(glbItemSelect)), "0") & LocSeparador.Value

        If locGeraAgrupado = 1 Then
            ' In grouped output, the department is prefixed with the 4-digit company code, so
            ' codes from different companies stay distinct.
            locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(locEmpresaAtual, "0000"), "@@@@") & Trim(snpFuncionario![cdLotacao].Value) & LocSeparador.Value
        Else
            locRegistro = locRegistro & Trim(snpFuncionario![cdLotacao].Value) & LocSeparador.Value
        End If
        If locGeraAgrupado = 1 Then
            locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(locEmpresaAtual, "0000"), "@@@@") & snpFuncionario![cdMatricula].Value & "/" & snpFuncionario![sqContrato].Value & LocSeparador.Value
        Else
            locRegistro = locRegistro & snpFuncionario![cdMatricula].Value & "/" & snpFuncionario![sqContrato].Value & LocSeparador.Value
        End If

        ' When the range spans months, the competence comes from locDtControle. For a single month
        ' it comes from dtDe.
        If VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
            locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(locDtControle, "MMYYYY") & LocSeparador.Value
        Else
            locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "MMYYYY") & LocSeparador.Value
        End If

        ' LocDtPagto and the bases are read after this call.
        LeituraBase_Complementar()

        If LocDtPagto <> "" Then
            locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(LocDtPagto, "DDMMYYYY") & LocSeparador.Value
        Else

            ' An empty separator still marks the missing date, so the later fields keep their
            ' positions.
            locRegistro = locRegistro & LocSeparador.Value

        End If


        TiraEnter()

        ' The key is taken here, so it covers only the fields up to the payment date.
        locchave.Value = locRegistro

        'Situacao/Cargo/Cbo: 1-Nº do grupo CBO do Cargo: total de 4 posições. *N2 - Preencher com 0000 caso não exista CBO
        'para o cargo do funcionário. Caso o código CBO possua menos de 6 caracteres, acrescentar 0 à direita até completar
        '6 caracteres. 5-Nº do CBO do Cargo: total de 2 posições. *N2 - Preencher com 00 caso não exista CBO para o
        'cargo do funcionário. Caso o código CBO possua menos de 6 caracteres, acrescentar 0 à direita, até completar
        '6 caracteres, e excluir as 4 posições iniciais.

        glbSQL = "SELECT A.cdCargo, B.cdGrupoCboCargo, B.CdCboCargo FROM "
        glbSQL = glbSQL & "Funcionario A, Cargo B "
        glbSQL = glbSQL & " Where A.CdMatricula = " & snpFuncionario!cdMatricula.Value
        glbSQL = glbSQL & " and A.sqContrato = " & snpFuncionario!sqContrato.Value
        glbSQL = glbSQL & " And A.CdCargo = B.CdCargo"

        ' If the query fails, the mouse pointer is reset and nothing is inserted for this
        ' employee.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpWorkManard) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


        If Not snpWorkManard.EOF Then
            locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpWorkManard![cdGrupoCboCargo].Value, "0000") & VBLibrary.VB6Methods.Format6(snpWorkManard![cdCboCargo].Value, "00") & LocSeparador.Value
        Else
            ' With no job or CBO row, the field is left empty rather than zero-filled.
            locRegistro = locRegistro & LocSeparador.Value
        End If
        snpWorkManard.Close()

        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpFuncionario![cdAgenteNocivo].Value, "00") & LocSeparador.Value
        locRegistro = locRegistro & Trim(snpFuncionario![dsCargo].Value) & LocSeparador.Value

        LeDep(CStr(10))
        If LocVlDepIR > 0 Then

            ' The dependant count is written unformatted.
            locRegistro = locRegistro & LocVlDepIR & LocSeparador.Value
        Else
            locRegistro = locRegistro & "0" & LocSeparador.Value
        End If
        If LocVlDepSF > 0 Then
            locRegistro = locRegistro & LocVlDepSF & LocSeparador.Value
        Else
            locRegistro = locRegistro & "0" & LocSeparador.Value
        End If
        'Valor da Base de Cálculo do IRRF do Pagamento, de acordo com a informação
        'obtida da Tabela de Lançamentos e a descrição do Layout.
        'Caso não exista desconto de IRRF para o mês, preencher com valor ZERO.
        If LocBaseIRRF > 0 Then
            ' The format gives at least one integer digit and two decimals, so 1234.5 becomes
            ' 1234.50. The zero literal uses a comma as the decimal mark.
            locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(LocBaseIRRF, "######0.00") & LocSeparador.Value
        Else
            locRegistro = locRegistro & "0,00" & LocSeparador.Value
        End If
        'Valor da Base de Cálculo da Previdên do Pagamento, de acordo com a informação obtida
        'da Tabela de Lançamentos e a descrição do Layout. Caso Contribuição Previdenciária não seja cobrada neste
        'pagamento, preencher com valor ZERO.
        If LocBasePS > 0 Then
            ' This is the last field, so no separator follows it.
            locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(LocBasePS, "######0.00")

        Else
            locRegistro = locRegistro & "0,00"
        End If
        ' The base stays available after this method in LocBasePSAnt.
        LocBasePSAnt = LocBasePS

        TiraEnter()
        ' The finished line is kept in LocRegistro_250 after the insert.
        LocRegistro_250 = locRegistro


        glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
        glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "

        ' Text values are wrapped in double quotes with embedded quotes doubled. The numeric
        ' fields are inserted unquoted.
        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locchave.Value) & Chr(34) & ","
        glbSQL = glbSQL & Chr(34) & supDuplicaAspas("K250") & Chr(34) & ","

        glbSQL = glbSQL & snpFuncionario!cdMatricula.Value & ","
        glbSQL = glbSQL & snpFuncionario!sqContrato.Value & ","

        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","

        ' This is the same 14-digit inscription written into the record.
        glbSQL = glbSQL & Mid(VBLibrary.VB6Methods.Format6(snpFuncionario![NrInscricaoEmpresa].Value, "00000000000000"), 1, 8) & VBLibrary.VB6Methods.Format6(Mid(snpFuncionario![NrInscricaoFilial].Value, 1, 6), "000000") & ","
        glbSQL = glbSQL & snpFuncionario!cdPessoa.Value & ","

        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(snpFuncionario!nmFuncionario.Value) & Chr(34) & ","
        ' DtCompetencia is always dtDe, even when the record's period came from locDtControle.
        glbSQL = glbSQL & "#" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & ")"

        supCreateRecordset(
            glbSQL,
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            TipoRecordset.Snapshot,
            glbPlataforma
        )


    End Sub

End Class
