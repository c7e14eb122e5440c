' Builds one semicolon-style "K300" text record for the current employee and financial-entry row
' and stores it in a work table. Fields are appended to locRegistro in a fixed order, each
' followed by LocSeparador, reading from the shared recordsets snpFuncionario and
' snpFichaFinanceira and the selection period in dadosSelecaoFuncionario. Partway through, the
' record prefix is copied into locchave as the row key. The finished record is also kept in
' LocRegistro_300 and then inserted through supCreateRecordset.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports GP.FuncoesBasicasFolha
Imports GP.CalculosFolha
Imports GP.AlteracoesCadastrais
Imports GP.ConstantesFolha
Imports GP.ConstantesGlobais
Imports SUControls
Imports SULibrary
Imports GP.Comum

Partial Friend Class frmMANADGeracao
    Inherits frmBase

    ' -----------------------------------------------------
    '             VARIÁVES PARA SELEÇÃO
    ' -----------------------------------------------------

#Region "[Registro '300' - Dados do Fichas Financeiras]"

    ''' <summary>
    ''' Returns early without inserting anything if the optional entity query cannot be opened.
    ''' </summary>
    Private Sub Gera_K300_Folha_Adiantamento()
        '
        locRegistro = "K300" & LocSeparador.Value
        '
        If chkIncluirTomador.Value Then
            '
            glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
            glbSQL &= " from HistoricoCedencia, EntidadeExterna "
            glbSQL &= " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
            glbSQL &= " and inPagamento = 0"
            glbSQL &= " AND inCedido = 0"
            glbSQL &= " AND HistoricoCedencia.cdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL &= " AND HistoricoCedencia.sqContrato = " & snpFuncionario("sqContrato").Value
            ' The upper bound is one month after dtAte minus one day, so with dtAte on 03/01 the
            ' window ends on 03/31.
            glbSQL &= " and ((HistoricoCedencia.DtInicio Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#)"
            glbSQL &= "   or (HistoricoCedencia.DtFim Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#)"
            glbSQL &= "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy") & "#)"
            glbSQL &= "   or (HistoricoCedencia.DtFim >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy") & "#))"
            glbSQL &= " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
            glbSQL &= " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"
            '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWork) Then Exit Sub

            If snpWork.EOF Then
                ' The company number is zero-padded to 14 digits and cut to its first 8, then the
                ' first 6 characters of the branch number are padded to 6; for example,
                ' 12345678000190 with branch 000190 gives 12345678000190.
                locRegistro &= Mid(Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & LocSeparador.Value
            Else
                locRegistro &= Mid(Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & LocSeparador.Value
            End If
        Else
            locRegistro &= Mid(Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & LocSeparador.Value
        End If

        '
        glbItemSelect = BuscaDescricao("ManardCgTipofolha", 8, "cdTipoFolha", "cdTipoFolhaManard", "")
        ' Val turns the looked-up code into a number, so a blank or non-numeric lookup is written
        ' as 0.
        locRegistro &= Format6(Val(glbItemSelect), "0") & LocSeparador.Value
        '#MONTA O ID DE CADA LÇTO DA TABELA DE TRANSFERENCIA
        locRegistro &= Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value

        ' The employee is identified as registration and contract joined by a slash, for example
        ' 1234/1.
        locRegistro &= snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
        '
        If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") Then
            ' When dtDe and dtAte fall in different months, the competence comes from
            ' locDtControle instead of the selection start.
            locRegistro &= Format6(locDtControle, "MMYYYY") & LocSeparador.Value
        Else
            locRegistro &= Format6(dadosSelecaoFuncionario.dtDe, "MMYYYY") & LocSeparador.Value
        End If
        '
        locRegistro &= snpFichaFinanceira("cdVerba").Value & LocSeparador.Value
        '#MONTA O ID DE CADA LÇTO DA TABELA DE TRANSFERENCIA
        Call TiraEnter()
        ' The key is taken before the amount and flags are appended, so it covers only the fields
        ' up to and including the pay item code.
        locchave.Value = locRegistro
        '
        locRegistro &= Format6(snpFichaFinanceira("Valor").Value, "######0.00") & LocSeparador.Value
        '
        Select Case snpFichaFinanceira("TpCategoria").Value
            '
            Case "V"
                '
                locRegistro &= "P" & LocSeparador.Value
                '
            Case "F"
                '
                locRegistro &= "O" & LocSeparador.Value
                '
            Case Else
                '
                locRegistro &= snpFichaFinanceira("TpCategoria").Value & LocSeparador.Value
                '
        End Select
        '
        locRegistro &= snpFichaFinanceira("inBaseIRRF").Value & LocSeparador.Value
        '
        If snpFuncionario("tpINSS").Value = "E" Or snpFuncionario("tpINSS").Value = "N" Then
            ' For INSS type E or N, the social-security base flag is replaced by 9. This is the
            ' last field, so no separator follows it.
            locRegistro &= "9"
        Else
            locRegistro &= snpFichaFinanceira("inBasePS").Value
        End If

        '
        Call TiraEnter()
        ' The finished record is kept after TiraEnter has run, so it is available beyond this
        ' routine.
        LocRegistro_300 = locRegistro
        '
        glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
        glbSQL &= "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "
        ' Text values are wrapped in double quotes and passed through supDuplicaAspas before being
        ' embedded in the statement.
        glbSQL &= """" & supDuplicaAspas(locchave.Value) & ""","
        glbSQL &= """" & supDuplicaAspas("K300") & ""","
        glbSQL &= snpFuncionario("cdMatricula").Value & ","
        glbSQL &= snpFuncionario("sqContrato").Value & ","
        glbSQL &= """" & supDuplicaAspas(locRegistro) & ""","
        ' This column uses the same 14-digit company-and-branch identifier as the record, written
        ' unquoted.
        glbSQL &= Mid(Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000") & ","
        glbSQL &= snpFuncionario("cdPessoa").Value & ","
        glbSQL &= """" & supDuplicaAspas(CStr(snpFuncionario("nmFuncionario").Value)) & ""","
        ' The competence column always stores dtDe, even when the record text used locDtControle.
        glbSQL &= "#" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#"
        glbSQL &= ")"
        '
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then Exit Sub
        '

    End Sub
#End Region

End Class
