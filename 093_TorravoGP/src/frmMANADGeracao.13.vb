' Builds one pipe-style K250 text record for the current employee row in snpFuncionario and stores
' it in a work table. Fields are appended to locRegistro in a fixed order, each followed by
' LocSeparador, with several values taken from lookups and from LeituraBase_13_Anual and LeDep,
' which run in between. The record up to the payment date is copied into locchave before the job,
' agent and base fields are added. The full line is then inserted into locTabelaWorkManad1 with
' the employee's keys and dtDe as the competence date.
Imports VBLibrary
Imports SULibrary

Partial Class frmMANADGeracao
    Inherits frmBase

    ''' <summary>
    ''' Reads snpFuncionario, dadosSelecaoFuncionario and several form-level loc fields, and leaves
    ''' LocBasePSAnt and LocRegistro_250 set for later use.
    ''' </summary>
    Private Sub Gera_K250_13_Anual()

        locRegistro = "K250" & LocSeparador.Value

        ' When the option is checked, the employee's HistoricoCedencia rows are queried first. If
        ' that query fails, control jumps to dde and no record is inserted.
        If chkIncluirTomador.Value Then
            glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
            glbSQL = glbSQL & " from HistoricoCedencia, EntidadeExterna "
            glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
            glbSQL = glbSQL & " and inPagamento = 0"
            glbSQL = glbSQL & " AND inCedido = 0"
            glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpFuncionario("sqContrato").Value
            ' Each range ends on the last day of dtAte's month, found by adding one month and then
            ' subtracting a day. For a dtAte on the first of March, that gives the first of April
            ' and then 31 March.
            glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
            ' Rows with no end date count if they started by the last day of dtDe's month. The
            ' other three branches match periods that start inside the range, end inside it, or
            ' span all of it.
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#))"
            glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
            glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Info, glbPlataforma, snpWork) Then
                GoTo dde
            End If

            If Not (snpWork.EOF) Then
                locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & LocSeparador.Value
            Else
                locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & LocSeparador.Value
            End If
        Else
            ' The inscription is the first 8 digits of the company number padded to 14 digits,
            ' followed by the branch's first 6 characters padded to 6. For example, company 1234
            ' becomes "00000000001234" and contributes "00000000".
            locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & LocSeparador.Value
        End If

        glbItemSelect = BuscaDescricao(locTabTipoFolha, 6, "cdTipoFolha", "cdTipoFolhaManard", "")
        ' Val turns a missing or non-numeric lookup result into 0, so the field is never empty.
        locRegistro = locRegistro & VB6Methods.Format6(Val(CStr(glbItemSelect)), "0", 0, 0) & LocSeparador.Value

        If locGeraAgrupado = 1 Then
            ' In grouped mode the company code is prefixed as 4 digits, so company 7 gives "0007".
            ' This keeps lotação codes apart across companies, and the matrícula field below gets
            ' the same prefix.
            locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value
        Else
            locRegistro = locRegistro & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value
        End If

        If locGeraAgrupado = 1 Then
            locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
        Else
            locRegistro = locRegistro & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
        End If

        ' When the selection spans more than one month, the year comes from locDtControle.
        ' Otherwise it comes from dtDe. In both cases it follows the literal "13".
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
            locRegistro = locRegistro & "13" & Year(locDtControle) & LocSeparador.Value
        Else
            locRegistro = locRegistro & "13" & Year(dadosSelecaoFuncionario.dtDe) & LocSeparador.Value
        End If

        ' Must run before LocDtPagto and the base values are read below.
        LeituraBase_13_Anual()

        If LocDtPagto <> "" Then
            locRegistro = locRegistro & VB6Methods.Format6(LocDtPagto, "DDMMYYYY", 0, 0) & LocSeparador.Value
        Else
            locRegistro = locRegistro & LocSeparador.Value
        End If
        TiraEnter()

        ' The key is captured at this point, so it holds only the fields up to the payment date
        ' and not the ones appended after it.
        locchave.Value = locRegistro

        glbSQL = "SELECT A.cdCargo, B.cdGrupoCboCargo, B.CdCboCargo FROM "
        glbSQL = glbSQL & "Funcionario A, Cargo B "
        glbSQL = glbSQL & " Where A.CdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " and A.sqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " And A.CdCargo = B.CdCargo"

        ' If this lookup fails, the mouse pointer is reset and the sub exits without inserting
        ' anything.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Info, glbPlataforma, snpWorkManard) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        If Not (snpWorkManard.EOF) Then
            ' The CBO is the 4-digit group followed by the 2-digit code, so 2124 and 5 give
            ' "212405". A job with no matching Cargo row leaves the field empty.
            locRegistro = locRegistro & VB6Methods.Format6(snpWorkManard("cdGrupoCboCargo").Value, "0000", 0, 0) & VB6Methods.Format6(snpWorkManard("cdCboCargo").Value, "00", 0, 0) & LocSeparador.Value
        Else
            locRegistro = locRegistro & LocSeparador.Value
        End If
        snpWorkManard.Close()

        locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("cdAgenteNocivo").Value, "00", 0, 0) & LocSeparador.Value

        locRegistro = locRegistro & Trim(snpFuncionario("dsCargo").Value) & LocSeparador.Value

        ' Must run before LocVlDepIR and LocVlDepSF are read. Zero or negative counts are written
        ' as "0".
        LeDep(6)

        If LocVlDepIR > 0 Then
            locRegistro = locRegistro & LocVlDepIR & LocSeparador.Value
        Else
            locRegistro = locRegistro & "0" & LocSeparador.Value
        End If

        If LocVlDepSF > 0 Then
            locRegistro = locRegistro & LocVlDepSF & LocSeparador.Value
        Else
            locRegistro = locRegistro & "0" & LocSeparador.Value
        End If

        If LocBaseIRRF > 0 Then
            locRegistro = locRegistro & VB6Methods.Format6(LocBaseIRRF, "######0.00", 0, 0) & LocSeparador.Value
        Else
            ' Non-positive bases are written as the literal "0,00", while positive ones go through
            ' Format6 with two decimals.
            locRegistro = locRegistro & "0,00" & LocSeparador.Value
        End If

        If LocBasePS > 0 Then
            ' This is the last field, so no separator follows it.
            locRegistro = locRegistro & VB6Methods.Format6(LocBasePS, "######0.00", 0, 0)
        Else
            locRegistro = locRegistro & "0,00"
        End If

        LocBasePSAnt = LocBasePS

        TiraEnter()

        LocRegistro_250 = locRegistro

        ' Text values are wrapped in double quotes after supDuplicaAspas. NrInscricao is written
        ' unquoted, using the same 14-character composite as in the record.
        glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
        glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  " & "VALUES ( "
        glbSQL = glbSQL & """" & supDuplicaAspas(locchave.Value) & ""","
        glbSQL = glbSQL & """" & supDuplicaAspas("K250") & ""","
        glbSQL = glbSQL & snpFuncionario("cdMatricula").Value & ","
        glbSQL = glbSQL & snpFuncionario("sqContrato").Value & ","
        glbSQL = glbSQL & """" & supDuplicaAspas(locRegistro) & ""","
        glbSQL = glbSQL & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & ","
        glbSQL = glbSQL & snpFuncionario("cdPessoa").Value & ","
        glbSQL = glbSQL & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & ""","
        glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ")"

        ' The insert's result is not checked, so a failed insert leaves no trace here.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Manutencao, glbPlataforma)

' Reached by falling through normally, or directly when the tomador query fails.
dde:

    End Sub


End Class
