' Builds one separator-delimited K250 payroll line for the employee at the current row of
' snpFuncionario and inserts it into the work table named by locTabelaWorkManad1. Gera_K250_Folha
' reads the selection period from dadosSelecaoFuncionario. It then calls LeituraBase_Folha before
' reading LocDtPagto, and LeDep(9) before reading the dependant and base values. The identifying
' prefix of the line is copied into locchave before the occupation and value fields are appended.
' The stored key therefore differs from the full DsConteudo text. LocRegistro_250 and LocBasePSAnt
' keep the finished line and the social security base for later use.
Imports VBLibrary
Imports VBLibrary.VB6Compatibility
Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6Objects
Imports VBLibrary.SUImports
Imports VBLibrary.VB6ResourceConstants
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Class frmMANADGeracao
    Inherits Torravo.GP.frmBase


#Region "100 - Declaraçőes de Variáveis"


#End Region

#Region "1000 - Geraçăo da Folha e 13o."


    ''' <summary>
    ''' Appends each field followed by LocSeparador, except the last, so field order here is the
    ''' record layout. Any failed query exits before the insert, so no K250 row is stored for that
    ''' employee.
    ''' </summary>
    Private Sub Gera_K250_Folha()
        locRegistro = "K250" & LocSeparador.Value


        ' When the option is checked, it looks up the external entities the contract was ceded to
        ' during the period. The window ends at DateAdd("m",1) minus one day from dtAte; for
        ' example, dtAte 01/03/2024 gives 31/03/2024.
        If chkIncluirTomador.Value <> 0 Then

            glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
            glbSQL = glbSQL & " from HistoricoCedencia, EntidadeExterna "
            glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
            glbSQL = glbSQL & " and inPagamento = 0"
            glbSQL = glbSQL & " AND inCedido = 0"
            glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpFuncionario.Field("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpFuncionario.Field("sqContrato").Value
            ' The # delimiters and mm/dd/yyyy order form Jet-style date literals. The four OR
            ' branches match a cession that starts in the window, ends in the window, is
            ' open-ended and started by the end of dtDe's month, or spans the whole window.
            glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & Format(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format(DateAdd("d", -1, DateAdd("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & Format(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format(DateAdd("d", -1, DateAdd("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & Format(DateAdd("d", -1, DateAdd("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & Format(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and HistoricoCedencia.DtInicio <= #" & Format(DateAdd("d", -1, DateAdd("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#))"
            glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
            glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If Not snpWork.EOF Then
                ' Establishment id: the company number is padded to 14 digits and its first 8 are
                ' kept, then the first 6 characters of the branch number are padded to 6. For
                ' example, 12345678000190 with branch 000190 gives 12345678000190.
                locRegistro = locRegistro & Mid(Format(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & Format(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & LocSeparador.Value
            Else
                locRegistro = locRegistro & Mid(Format(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & Format(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & LocSeparador.Value
            End If
        Else
            locRegistro = locRegistro & Mid(Format(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & Format(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & LocSeparador.Value
        End If

        ' Maps the internal payroll type to its MANAD code. Val of an empty result yields 0, so
        ' the field is never blank.
        glbItemSelect = BuscaDescricao(locTabTipoFolha, 9, "cdTipoFolha", "cdTipoFolhaManard", "")
        locRegistro = locRegistro & Format(Val(glbItemSelect), "0") & LocSeparador.Value

        ' In grouped generation, the company code is padded to four digits (7 becomes 0007) and
        ' prefixed, so lotação and matrícula values from different companies stay distinct.
        If locGeraAgrupado = 1 Then
            locRegistro = locRegistro & Format(Format(locEmpresaAtual, "0000"), "@@@@") & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value
        Else
            locRegistro = locRegistro & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value
        End If

        If locGeraAgrupado = 1 Then
            locRegistro = locRegistro & Format(Format(locEmpresaAtual, "0000"), "@@@@") & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
        Else
            locRegistro = locRegistro & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
        End If

        ' A multi-month selection writes the month held in locDtControle. A single-month one
        ' writes dtDe's month.
        If Format(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
            locRegistro = locRegistro & Format(locDtControle, "MMYYYY") & LocSeparador.Value
        Else
            locRegistro = locRegistro & Format(dadosSelecaoFuncionario.dtDe, "MMYYYY") & LocSeparador.Value
        End If

        LeituraBase_Folha()

        If LocDtPagto <> "" Then
            locRegistro = locRegistro & Format(LocDtPagto, "DDMMYYYY") & LocSeparador.Value
        Else
            locRegistro = locRegistro & LocSeparador.Value
        End If

        TiraEnter()

        ' The key is captured here, so it holds only the fields up to the payment date.
        locchave.Value = locRegistro

        glbSQL = "SELECT A.cdCargo, B.cdGrupoCboCargo, B.CdCboCargo FROM "

        glbSQL = glbSQL & "Funcionario A, Cargo B " & ""

        glbSQL = glbSQL & " Where A.CdMatricula = " & snpFuncionario.Field("cdMatricula").Value
        glbSQL = glbSQL & " and A.sqContrato = " & snpFuncionario.Field("sqContrato").Value
        glbSQL = glbSQL & " And A.CdCargo = B.CdCargo"

        ' On failure the mouse pointer is reset, and nothing is inserted.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWorkManard) Then
            Screen.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' CBO code is the group padded to 4 digits plus a 2-digit suffix, e.g. 2521 and 5 give
        ' 252105. A missing cargo row leaves the field empty.
        If Not snpWorkManard.EOF Then
            locRegistro = locRegistro & Format(snpWorkManard.Field("cdGrupoCboCargo").Value, "0000") & Format(snpWorkManard.Field("cdCboCargo").Value, "00") & LocSeparador.Value
        Else
            locRegistro = locRegistro & LocSeparador.Value
        End If

        snpWorkManard.Close()

        locRegistro = locRegistro & Format(snpFuncionario.Field("cdAgenteNocivo").Value, "00") & LocSeparador.Value

        locRegistro = locRegistro & Trim(snpFuncionario.Field("dsCargo").Value) & LocSeparador.Value

        LeDep(9)

        ' Counts of zero or less are written as a literal 0.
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

        ' The zero case writes a literal 0,00 with a comma, which matches Format's output only
        ' under a comma decimal separator.
        If LocBaseIRRF > 0 Then
            locRegistro = locRegistro & Format(LocBaseIRRF, "######0.00") & LocSeparador.Value
        Else
            locRegistro = locRegistro & "0,00" & LocSeparador.Value
        End If

        ' Last field of the line, so no separator follows it.
        If LocBasePS > 0 Then
            locRegistro = locRegistro & Format(LocBasePS, "######0.00")
        Else
            locRegistro = locRegistro & "0,00"
        End If

        LocBasePSAnt = LocBasePS

        TiraEnter()

        LocRegistro_250 = locRegistro

        ' Strings are wrapped in double quotes after supDuplicaAspas doubles any embedded quotes.
        ' DtCompetencia is always dtDe, even when the line used locDtControle.
        glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
        glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  " & "VALUES ( "
        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locchave.Value) & Chr(34) & ","
        glbSQL = glbSQL & Chr(34) & supDuplicaAspas("K250") & Chr(34) & ","
        glbSQL = glbSQL & snpFuncionario.Field("cdMatricula").Value & ","
        glbSQL = glbSQL & snpFuncionario.Field("sqContrato").Value & ","
        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","
        glbSQL = glbSQL & Mid(Format(snpFuncionario.Field("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & Format(Mid(snpFuncionario.Field("NrInscricaoFilial").Value, 1, 6), "000000") & ","
        glbSQL = glbSQL & snpFuncionario.Field("cdPessoa").Value & ","
        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(snpFuncionario.Field("nmFuncionario").Value) & Chr(34) & ","
        glbSQL = glbSQL & "#" & Format(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & ")"

        ' The return value is not checked, so a failed insert goes unnoticed here.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

    End Sub


#End Region

End Class
