' Supports a report that groups records by hierarchy level and by cargo, printing subtotals when
' either changes, and reads employee amounts from the FichaFinanceira table. The break routines
' read the current row of snpControleQuebra, so that recordset must be positioned on the record
' being processed before they are called. Level totals live in locTabNiveis, a stack indexed by
' locIndNivel in which lower entries absorb the sums of deeper ones as those close. BuscaValores
' fills locvlBaseEmpresa and, when asked, locvlContribuicao, using verba codes from
' locVerbaBaseEmpresa and locVerbaContribuicao, which must be loaded first.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SulLibrary
Imports SulLibrary.modSUSQL
Imports SulLibrary.modSUPRINT

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmSysaliaMovimento
	Inherits frmBase

    'Definição do tipo FunctionEstrutura
    '-----------------------------------

    'Tratamento do total de linhas geradas no Report.
    '-------------------------------------------------
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' Nonzero makes BuscaValores read tpcalculo 9 instead of 1 for employees who have a rescission
    ''' date.
    ''' </summary>
    Dim locTrasitaRescisaoFolha As Short
    Dim locLinha As String

    'Variáveis para SnapShot
    '-----------------------
    Dim locNomeTabela As String
    Dim locTabelaClassifica As String

    'Variáveis para Controle de Quebra
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Set by both break routines when the record's nrNivel is at or below nrNivelSaltoPagina (or
    ''' cargo page breaks are on) and glbSaltouPagina is still false.
    ''' </summary>
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short

    Dim snpControleQuebra As DAORecordset
    ''' <summary>
    ''' Stack of running totals, one entry per open hierarchy level; locIndNivel points at the
    ''' deepest open entry.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    Dim locIndNivel As Short
    Dim locImprimeCabecalho As Boolean
    Dim locTpCalculo As Short
    Dim locTpCalculoImprime As Short
    ''' <summary>
    ''' Quantity summed for the current cargo; a total of zero suppresses the cargo footer.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    Dim locPrimeira As Boolean
    Dim LocMascara As VB6FixedString
    Dim LocCdCargo As Short
    Dim glcTipoCalculo As Short
    Dim glcSqHabilitacao As Short
    ''' <summary>
    ''' In both verba tables campo1 is the verba code used in the SQL IN list and in row matching,
    ''' while campo2 and campo3 are passed on to CalculaValor.
    ''' </summary>
    Dim locVerbaBaseEmpresa() As typQualquer
    Dim locVerbaContribuicao() As typQualquer
    Dim locnmDiretorio As String
    Dim locCdEmpresa As Short
    Dim locErroAbertura As Boolean
    Dim locWorkSpaceEmpresa As DAOWorkspace
    Dim locEmpresas() As typQualquer
    Dim locUtilizaEmpresasAgrupadas As Boolean
    Dim snpEmpresasAgrupadas As DAORecordset

    'Variaveis de trabalho
    '---------------------
    Dim locEndereco As String
    Dim locCep As String
    Dim snpEndereco As DAORecordset
    Dim locString As String
    Dim locTamanho As Short
    Dim locPosicao As Short
    Dim LocDataBaseEmpresaPrinc As DAODatabase
    Dim LocDataBaseEmpresaODBCPrinc As DAODatabase
    Dim locY As Short
    Dim LocEmpresa As Double
    Dim LocInscricao As Double

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Compares the record's cargo with locCdCargoAnterior, so the first call counts as a change
    ''' unless locCdCargoAnterior already holds that cargo.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                supImprimeLinha("", "")
                locImprimeTotal = False
                supImprimeLinha("                   Total do Cargo ", "<CR>")
                ' The @@@@ format right-aligns the quantity in four characters, e.g. a total of 12
                ' prints as two spaces followed by 12.
                supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            ' The previous cargo is updated and the total zeroed even when no footer was printed,
            ' so each cargo counts from zero.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' NivelLido serves both as a level number and, in the closing loop, as an index into
    ''' locTabNiveis, so levels must count up from 0 in step with array positions.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
            locSaltarDePagina = True
        End If
        Dim i As Short
        ' Deeper level: a new stack entry is opened and nothing is printed.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Inicializar_Array_De_Niveis(locIndNivel, False)
            Exit Sub
        End If
        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' Same level but a different cdLotacao ends the sibling group: its sums roll into the
            ' parent, its totals print and the entry is reset for the new lotação. Same level and
            ' same lotação changes nothing.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                locTabNiveis(locIndNivel - 1).valor1 = locTabNiveis(locIndNivel - 1).valor1 + locTabNiveis(locIndNivel).valor1
                locTabNiveis(locIndNivel - 1).valor2 = locTabNiveis(locIndNivel - 1).valor2 + locTabNiveis(locIndNivel).valor2
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, False)
                Exit Sub
            End If
        Else
            ' Shallower level: every entry from the deepest down to NivelLido is closed, each one
            ' adding into its parent before printing, so parent totals include all children. Entry
            ' 0 has no parent and only prints. Entries below the new level are reset with True,
            ' the one at NivelLido with False.
            For i = locIndNivel To NivelLido Step -1
                If i > 0 Then
                    locTabNiveis(i - 1).valor1 = locTabNiveis(i - 1).valor1 + locTabNiveis(i).valor1
                    locTabNiveis(i - 1).valor2 = locTabNiveis(i - 1).valor2 + locTabNiveis(i).valor2
                    locTabNiveis(i - 1).reglidos = locTabNiveis(i - 1).reglidos + locTabNiveis(i).reglidos
                End If
                Imprimir_Totais_Por_Nivel(i)
                If i > NivelLido Then
                    Inicializar_Array_De_Niveis(i, True)
                Else
                    Inicializar_Array_De_Niveis(i, False)
                End If
            Next
            ' After the loop i equals NivelLido - 1. Example: locIndNivel 3 and NivelLido 1
            ' process 3, 2, 1 and leave i = 0, so locIndNivel becomes 1; with NivelLido 0, i ends
            ' at -1 and the index is set to 0.
            locIndNivel = If(i >= 0, i + 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' The Object parameters are concatenated into the SQL text, and PData is formatted as a
    ''' #mm/dd/yyyy# date literal. A nonzero PContribuicao adds a second pass for the contribution
    ''' value.
    ''' </summary>
    Private Sub BuscaValores(ByVal PMatricula As Object, ByVal PsqContrato As Object, ByVal PMatriculaSupl As Object, ByVal PsqContratoSupl As Object, ByVal PData As Object, ByVal PdtRescisao As Object, ByVal PdtFimMvtoSupl As Object, ByVal PContribuicao As Short)
        Dim i As Short
        Dim strSQL As String = "SELECT FichaFinanceira.*, Verba.TpCategoria "
        ' Zeroed first so that an early exit on a failed query leaves the base at 0.
        locvlBaseEmpresa = 0
        strSQL &= " FROM FichaFinanceira, verba"
        strSQL &= " WHERE (cdMatricula = " & PMatricula
        strSQL &= " AND sqContrato = " & PsqContrato & ")"
        strSQL &= " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
        strSQL &= " and FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        ' tpcalculo is chosen in this order: 6 when chk13 is checked; 9 when the supplementary
        ' matrícula and contract are both positive and PdtFimMvtoSupl is set; for a rescission
        ' date, 9 or 1 depending on locTrasitaRescisaoFolha; otherwise 9.
        If chk13.Value = VBRUN.CheckBoxConstants.vbChecked Then
            strSQL &= " and FichaFinanceira.tpcalculo = 6"
        ElseIf PMatriculaSupl > 0 And PsqContratoSupl > 0 And Not IsNull(PdtFimMvtoSupl) Then
            strSQL &= " and FichaFinanceira.tpcalculo = 9 "
        ElseIf Not IsNull(PdtRescisao) Then
            If locTrasitaRescisaoFolha Then
                strSQL &= " and FichaFinanceira.tpcalculo = 9"
            Else
                strSQL &= " and FichaFinanceira.tpcalculo = 1"
            End If
        Else
            strSQL &= " and FichaFinanceira.tpcalculo = 9"
        End If
        ' The IN list starts with 0 and appends each non-blank campo1 followed by a comma; Mid
        ' then drops the last comma, so codes 10 and 25 give in(0,10,25)).
        strSQL &= " AND (Fichafinanceira.cdVerba in(0,"
        locString = ""
        For i = 0 To VB6ArrayMethods.UBound6(locVerbaBaseEmpresa, 1)
            If Trim(locVerbaBaseEmpresa(i).campo1) <> "" Then
                locString &= locVerbaBaseEmpresa(i).campo1 & ","
            End If
        Next
        strSQL &= Mid(locString, 1, VB6Methods.Len6(locString) - 1) & "))"
        If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Exit Sub
        End If
        ' Each row is checked against every table entry, so a verba code listed twice calls
        ' CalculaValor twice for the same row. CalculaValor gets 1 here and 2 in the contribution
        ' pass.
        Do While Not glbSnapShot.EOF
            For i = 0 To VB6ArrayMethods.UBound6(locVerbaBaseEmpresa, 1)
                If locVerbaBaseEmpresa(i).campo1 = glbSnapShot("cdVerba").Value Then
                    CalculaValor(1, locVerbaBaseEmpresa(i).campo2, locVerbaBaseEmpresa(i).campo3)
                End If
            Next
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        If locvlBaseEmpresa < 0 Then
            locvlBaseEmpresa = 0
        End If
        ' The contribution query has no supplementary-contract branch, so such employees fall
        ' through to the rescission or default tpcalculo.
        If PContribuicao Then
            ' Reset only in this branch; when PContribuicao is zero, locvlContribuicao keeps its
            ' earlier value.
            locvlContribuicao = 0
            strSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
            strSQL &= " FROM FichaFinanceira, verba"
            strSQL &= " WHERE (cdMatricula = " & PMatricula
            strSQL &= " AND sqContrato = " & PsqContrato & ")"
            strSQL &= " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
            strSQL &= " and FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            If chk13.Value = VBRUN.CheckBoxConstants.vbChecked Then
                strSQL &= " and FichaFinanceira.tpcalculo = 6"
            ElseIf Not IsNull(PdtRescisao) Then
                If locTrasitaRescisaoFolha Then
                    strSQL &= " and FichaFinanceira.tpcalculo = 9"
                Else
                    strSQL &= " and FichaFinanceira.tpcalculo = 1"
                End If
            Else
                strSQL &= " and FichaFinanceira.tpcalculo = 9"
            End If
            strSQL &= " AND (Fichafinanceira.cdVerba in(0,"
            locString = ""
            For i = 0 To VB6ArrayMethods.UBound6(locVerbaContribuicao, 1)
                If Trim(locVerbaContribuicao(i).campo1) <> "" Then
                    locString &= locVerbaContribuicao(i).campo1 & ","
                End If
            Next
            strSQL &= Mid(locString, 1, VB6Methods.Len6(locString) - 1) & "))"
            If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Sub
            End If
            Do While Not glbSnapShot.EOF
                For i = 0 To VB6ArrayMethods.UBound6(locVerbaContribuicao, 1)
                    If locVerbaContribuicao(i).campo1 = glbSnapShot("cdVerba").Value Then
                        CalculaValor(2, locVerbaContribuicao(i).campo2, locVerbaContribuicao(i).campo3)
                    End If
                Next
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            If locvlContribuicao < 0 Then
                locvlContribuicao = 0
            End If
        End If
    End Sub
End Class
