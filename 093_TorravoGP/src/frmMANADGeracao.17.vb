' Builds one K300 line of the MANAD file, for the annual 13th salary, from the current employee
' (snpFuncionario) and the current payroll item (snpFichaFinanceira). It then stores that line in
' the work table named by locTabelaWorkManad1. The fields are joined with LocSeparador in a fixed
' order. The form-level values locRegistro, locchave and glbSQL are rebuilt on each call. The
' caller must already have positioned both recordsets and set dadosSelecaoFuncionario,
' locEmpresaAtual and locGeraAgrupado.
Imports GP.Comum
Imports GP
Imports SULibrary
Imports VBLibrary


Partial Friend Class frmMANADGeracao
    Inherits frmBase

#Region "Declarações"

#End Region

    Private Sub Gera_K300_13_Anual()

        ' Starting from the literal register code discards any text left over from the previous
        ' record.
        locRegistro = "K300" & LocSeparador.Value
        'CodigoCredor

        If chkIncluirTomador.Value Then
            ' Lists the external entities for this contract's cession history with inPagamento = 0
            ' and inCedido = 0 whose period overlaps the selection. The selection runs from dtDe
            ' to one month after dtAte minus one day, so a dtAte on the 1st covers its whole
            ' month.
            glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
            glbSQL += " from HistoricoCedencia, EntidadeExterna "
            glbSQL += " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
            glbSQL += " and inPagamento = 0"
            glbSQL += " AND inCedido = 0"
            glbSQL &= " AND HistoricoCedencia.cdMatricula = " & snpFuncionario!cdMatricula.Value
            glbSQL &= " AND HistoricoCedencia.sqContrato = " & snpFuncionario!sqContrato.Value
            glbSQL += " and ((HistoricoCedencia.DtInicio Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL += "   or (HistoricoCedencia.DtFim Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
            ' An open-ended cession counts when it starts no later than one month after dtDe minus
            ' one day.
            glbSQL += "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL += "   or (HistoricoCedencia.DtFim >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#))"
            glbSQL += " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
            glbSQL += " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"

            ' If the query fails, the method leaves without writing a K300 row for this item.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                 TipoRecordset.snpPadrao, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            ' The creditor code takes the first 8 digits of the company number zero-padded to 14
            ' digits and adds the first 6 characters of the branch number padded to 6. For
            ' example, a company number of 123 becomes "00000000123", giving "00000000".
            If Not snpWork.EOF Then

                '04 Código do Credor
                locRegistro += Mid(VB6Methods.Format6(snpFuncionario!NrInscricaoEmpresa.Value, "00000000000000", 0, 0), 1, 8) &
                               VB6Methods.Format6(Mid(CStr(snpFuncionario!NrInscricaoFilial.Value), 1, 6), "000000", 0, 0) &
                               LocSeparador.Value
            Else
                locRegistro += Mid(VB6Methods.Format6(snpFuncionario!NrInscricaoEmpresa.Value, "00000000000000", 0, 0), 1, 8) &
                               VB6Methods.Format6(Mid(CStr(snpFuncionario!NrInscricaoFilial.Value), 1, 6), "000000", 0, 0) &
                               LocSeparador.Value
            End If
        Else
            locRegistro += Mid(VB6Methods.Format6(snpFuncionario!NrInscricaoEmpresa.Value, "00000000000000", 0, 0), 1, 8) &
                          VB6Methods.Format6(Mid(CStr(snpFuncionario!NrInscricaoFilial.Value), 1, 6), "000000", 0, 0) &
                          LocSeparador.Value
        End If

        ' Maps the internal payroll type to its MANAD code. Val turns an empty or non-numeric
        ' lookup result into 0, which is written as "0".
        glbItemSelect = BuscaDescricao(locTabTipoFolha, 6, "cdTipoFolha", "cdTipoFolhaManard", "")

        locRegistro += VB6Methods.Format6(Val(glbItemSelect), "0", 0, 0) & LocSeparador.Value

        ' In grouped output, the 4-digit company code (company 7 gives "0007") is put in front of
        ' the lotação so that codes from different companies stay distinct.
        If locGeraAgrupado = 1 Then
            locRegistro += VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & Trim(snpFuncionario!cdLotacao.Value) & LocSeparador.Value
        Else
            locRegistro += Trim(snpFuncionario!cdLotacao.Value) & LocSeparador.Value
        End If

        ' The same company prefix goes in front of "matrícula/contrato", for example "0007123/1".
        If locGeraAgrupado = 1 Then
            locRegistro &= VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) &
                           snpFuncionario!cdMatricula.Value &
                           "/" & snpFuncionario!sqContrato.Value & LocSeparador.Value
        Else
            locRegistro &= snpFuncionario!cdMatricula.Value & "/" & snpFuncionario!sqContrato.Value & LocSeparador.Value

        End If

        ' The competence is "13" followed by a year. When the selection spans more than one month,
        ' the year comes from locDtControle; otherwise it comes from dtDe. Year YYYY gives
        ' "13YYYY".
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
            locRegistro += "13" & Year(CDate(locDtControle)) & LocSeparador.Value
        Else
            locRegistro += "13" & Year(dadosSelecaoFuncionario.dtDe) & LocSeparador.Value
        End If

        ' 06  Código da Verba
        locAuxVerba = funVerificaVerba(locEmpresaAtual, snpFichaFinanceira!cdVerba.Value, "")
        ' The payroll item code is resolved per company by funVerificaVerba.
        locRegistro += locAuxVerba & LocSeparador.Value

        TiraEnter()
        ' The key is taken at this point, before the amount and the other fields are added. It
        ' therefore identifies the creditor, type, lotação, employee, competence and item, but not
        ' the value.
        locchave.Value = locRegistro

        ' 07  Valor
        locRegistro += VB6Methods.Format6(snpFichaFinanceira!Valor.Value, "######0.00", 0, 0) & LocSeparador.Value

        ' 08  Tipo de Categoria
        Select Case snpFichaFinanceira!TpCategoria.Value
            ' Category V is written as P and F as O; any other category passes through unchanged.
            Case "V"
                locRegistro += "P" & LocSeparador.Value
            Case "F"
                locRegistro += "O" & LocSeparador.Value
            Case Else
                locRegistro &= snpFichaFinanceira!TpCategoria.Value & LocSeparador.Value
        End Select

        '------------------- 09 Base IRRF rendimento tributavel

        locRegistro &= snpFichaFinanceira!inBaseIRRF.Value & LocSeparador.Value

        '------------------- 10 Base INSS   Se estiver configurada como isenta ou não tributável
        ' Coloca o código Nove ( 9 ) na coluna BaseINSS

        If snpFuncionario!tpINSS.Value = "E" Or snpFuncionario!tpINSS.Value = "N" Then
            ' An employee who is exempt (E) or not taxed (N) for INSS gets 9 here in place of the
            ' item's inBasePS. This is the last field, so no separator follows.
            locRegistro += "9"

        Else
            locRegistro &= snpFichaFinanceira!inBasePS.Value
        End If

        TiraEnter()

        ' Keeps the finished line in LocRegistro_300 as well as in locRegistro.
        LocRegistro_300 = locRegistro

        ' Registro 300

        glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
        glbSQL += "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "
        ' Text values are wrapped in double quotes with embedded quotes doubled by
        ' supDuplicaAspas. The matrícula, contract and person code are inserted without quotes, as
        ' numbers.
        glbSQL += """" & supDuplicaAspas(locchave.Value) & ""","
        glbSQL += """" & supDuplicaAspas("K300") & ""","
        glbSQL &= snpFuncionario!cdMatricula.Value & ","
        glbSQL &= snpFuncionario!sqContrato.Value & ","
        glbSQL += """" & supDuplicaAspas(locRegistro) & ""","
        glbSQL += Mid(VB6Methods.Format6(snpFuncionario!NrInscricaoEmpresa.Value, "00000000000000", 0, 0), 1, 8) &
                    VB6Methods.Format6(Mid(CStr(snpFuncionario!NrInscricaoFilial.Value), 1, 6), "000000", 0, 0) & ","
        glbSQL &= snpFuncionario!cdPessoa.Value & ","

        glbSQL += """" & supDuplicaAspas(snpFuncionario!nmFuncionario.Value) & ""","
        ' The competence date stored is always dtDe as a #mm/dd/yyyy# literal, even when the
        ' competence year above came from locDtControle.
        glbSQL += "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += ")"

        ' The insert runs on a separate connection. Its result is not checked, so a failed insert
        ' does not stop the caller.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                 TipoRecordset.snpOutraConexao, glbPlataforma) Then

        End If

    End Sub

End Class
