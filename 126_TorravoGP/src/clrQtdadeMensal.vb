' Prints a monthly report of transport-voucher quantities for each employee, with voucher number
' ranges and a signature column. Output can be grouped and totalled by organisational unit levels
' and by job position. Form_Load reads the installation settings and defaults the reference month,
' and the selection dialog sets the employee filters and the date. The company/line grid, backed
' by locMatrizEmpresa, narrows the report. Printing builds one main query and walks it in step
' with an ordered list of units, so the break routines depend on snpControleQuebra being
' positioned by the print loop. Totals, break flags and recordsets are fields shared across these
' methods.
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' Controller for the voucher-quantity report form; every event handler forwards exceptions to
''' supTrataErro instead of letting them escape.
''' </summary>
Public Class clrQtdadeMensal
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Selection criteria filled by the Seleciona dialog and read when printing: organogram, total
    ''' and page-break levels, date range, position-break options, sort order and the employee
    ''' filter from funSQLSelecao.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Field used by ProcuraOrganogramaPrincipal; BuscaDadosEmpresa declares a local of the same
    ''' name, so that method never touches this one.
    ''' </summary>
    Dim snpEmpresa As DAORecordset
    Dim snpMovtoTransp As DAORecordset
    Dim snpNrFinal As DAORecordset
    Dim snpNrInicial As DAORecordset
    ''' <summary>
    ''' Main report rows, one per distinct employee/contract/company/line combination, ordered to
    ''' match the active breaks.
    ''' </summary>
    Dim SnpRelatorio As DAORecordset
    ''' <summary>
    ''' Units of the organogram ordered by code; the print loop advances it alongside SnpRelatorio,
    ''' and the level routines read its current row.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    Dim snpInstalacaoGeral As DAORecordset

    Dim locVersaoProg As Short
    Dim locNrNiveisMascara As Short
    ''' <summary>
    ''' Unit-code mask of the organogram in use, passed to supEditaMascara, supTiraMascara and
    ''' supDesceNivelMascara.
    ''' </summary>
    Dim LocMascara As String
    ''' <summary>
    ''' Scratch unit code shared by LeEmpresaTransp, LeLinhaTransp and ProcuraLotacaoPai;
    ''' ProcuraLotacaoPai rewrites it, and the lookup queries then read it.
    ''' </summary>
    Dim locTeste As String
    Dim locRetorno As String
    Dim locVerbaBase As Short
    Dim locVerbaCalculado As Short
    Dim locVerbaFuncionario As Short
    Dim locVerbaEmpresa As Short
    Dim locVlBaseCalculo As Double
    Dim locvlCalculado As Double
    Dim locVlFuncionario As Double
    Dim LocNrInicial As Double
    Dim LocNrFinal As Double
    Dim locVlEmpresa As Double
    Dim LoccdMatricula As Integer
    Dim locsqContrato As String
    Dim locValor As Double
    Dim locNmFuncionario As New VB6FixedString(30)
    Dim locDtRef As String
    ''' <summary>
    ''' Level loaded from InstalacaoGeral.InQuebraValeTransporte; zero makes company and line
    ''' lookups use a single-space unit code.
    ''' </summary>
    Dim locInQuebraVale As Short
    Dim locCdOrganograma As Short

    ''' <summary>
    ''' Number of leading unit-code characters that identify a unit at the header level; zero when
    ''' no header level is chosen.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    Dim locImprimeTotal As Short
    Dim locImprimeCabecalho As Short
    Dim locNivelCabecalho As Short
    ''' <summary>
    ''' Per-level accumulators: index 0 holds the grand total and indexes 1 to locNivelCabecalho
    ''' hold the currently open unit at each level.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Deepest slot of locTabNiveis currently open; Analisar_Quebra_De_Nivel moves it up and down.
    ''' </summary>
    Dim locIndNivel As Short
    Dim locIndAux As Short
    Dim LocControle
    Dim locqtdlinhasindividual As Short
    Dim locqtdporpagina As Short
    Dim locTotalLinhas
    Dim locPrimeiraVez

    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Employees counted for the current position, raised by one per printed employee and printed
    ''' as the position total.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short
    Dim loclinhaDetalhe As String
    Dim locLinha As String
    Dim locEndereco As String

    ''' <summary>
    ''' Backing rows of the company/line grid; element 0 is unused, grid row N maps to element N,
    ''' campo1/campo3 hold company and line codes and campo2/campo4 their descriptions.
    ''' </summary>
    Dim locMatrizEmpresa() As typQualquer
    Dim locContador As Short
    Dim LocImprimeUm As Boolean

    ''' <summary>
    ''' Grid of company/line filters; it is virtual, with cell text supplied by trgEmpresa_Fetch
    ''' from locMatrizEmpresa.
    ''' </summary>
    Public WithEvents trgEmpresa As SUControls.ISUGrid
    Public WithEvents chkEndereco As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Shows the reference month; written by Form_Load and cmdSeleciona_Click.
    ''' </summary>
    Public WithEvents mskDtRefDesconto As SUControls.ISUMask

    ''' <summary>
    ''' Hands the bound form to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Runs on each position change: prints the previous position's employee count if it was
    ''' non-zero, flags a page break when the current unit's level is within the page-break level or
    ''' position breaks force it, then records the new position. Example: previous 10 with 3
    ''' employees, CargoLido 12 prints "Quantidade ==&gt;    3" and resets the count. Calling it
    ''' with the same code does nothing, and the final call with 0 flushes the last position.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        If locCdCargoAnterior <> CargoLido Then

            ' The count is zero on the first call, so the seeding call prints no total.
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True

                supImprimeLinha("", "")
                ' Cleared so Imprimir_Totais_Por_Nivel does not add a second blank line before its
                ' own block.
                locImprimeTotal = False

                supImprimeLinha("                   Total do Cargo ", "<CR>")

                supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If

            ' Skipped when a page was just fed, so two consecutive breaks never produce an empty
            ' page.
            If (snpControleQuebra.Fields("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If

            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub
    ''' <summary>
    ''' Leaves the grid with exactly one empty row: the array shrinks to element 0 only, then
    ''' IncluiNovaLinhaEmpresa adds element 1.
    ''' </summary>
    Private Sub LimpaForm()
        ReDim locMatrizEmpresa(0)
        trgEmpresa.Rows = 0
        IncluiNovaLinhaEmpresa()
        trgEmpresa.Refresh(0)
        supTGPosicionaUltimaLinha(trgEmpresa)
    End Sub
    ''' <summary>
    ''' Keeps locTabNiveis in step with the unit just read from snpControleQuebra. A deeper level
    ''' opens the next slot. The same level with a different unit rolls the slot into its parent,
    ''' prints it and reloads it. A shallower level closes every slot from the deepest back to
    ''' NivelLido. Example: open to level 3, NivelLido 1: slots 3 and 2 are added to their parents,
    ''' printed and cleared, slot 1 is added to slot 0, printed and reloaded, and locIndNivel ends
    ''' at 1.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        ' Local counter shadowing the field of the same name, so the loop leaves the field
        ' untouched.
        Dim locIndAux As Short

        ' Each call opens at most one new slot, one level deeper than the current one.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, False)
        Else
            If locTabNiveis(locIndNivel).Nivel = NivelLido Then
                If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra.Fields("cdLotacao").Value Then
                    ' Parent is updated before printing, so a parent's total always includes every
                    ' child already closed.
                    locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                    locTabNiveis(locIndNivel - 1).valor1 = locTabNiveis(locIndNivel - 1).valor1 + locTabNiveis(locIndNivel).valor1
                    locTabNiveis(locIndNivel - 1).valor2 = locTabNiveis(locIndNivel - 1).valor2 + locTabNiveis(locIndNivel).valor2
                    locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                    Imprimir_Totais_Por_Nivel(locIndNivel)
                    Inicializar_Array_De_Niveis(locIndNivel, False)
                End If
            Else
                ' Walks from the deepest open slot back to NivelLido; when NivelLido is 0 the
                ' grand total in slot 0 is printed too, with no parent to roll into.
                For locIndAux = locIndNivel To NivelLido Step -1
                    If locIndAux > 0 Then
                        locTabNiveis(locIndAux - 1).ValAtu = locTabNiveis(locIndAux - 1).ValAtu + locTabNiveis(locIndAux).ValAtu
                        locTabNiveis(locIndAux - 1).valor1 = locTabNiveis(locIndAux - 1).valor1 + locTabNiveis(locIndAux).valor1
                        locTabNiveis(locIndAux - 1).valor2 = locTabNiveis(locIndAux - 1).valor2 + locTabNiveis(locIndAux).valor2
                        locTabNiveis(locIndAux - 1).reglidos = locTabNiveis(locIndAux - 1).reglidos + locTabNiveis(locIndAux).reglidos
                    End If

                    Call Imprimir_Totais_Por_Nivel(locIndAux)

                    ' Slots deeper than the new level no longer have an open unit and are blanked;
                    ' slot NivelLido is reloaded from the current control row.
                    If locIndAux > NivelLido Then
                        Inicializar_Array_De_Niveis(locIndAux, True)
                    Else
                        Inicializar_Array_De_Niveis(locIndAux, False)
                    End If

                Next
                ' After the Step -1 loop the counter sits at NivelLido - 1, so this yields
                ' NivelLido; with NivelLido 0 the counter ends at -1 and the result is 0.
                locIndNivel = If(locIndAux >= 0, locIndAux + 1, 0)

            End If
        End If

    End Sub
    ''' <summary>
    ''' Sets locEndereco for the optional address line. When the branch has a street code, the
    ''' address comes from the street tables; otherwise it comes from the free-text EnderecoFilial
    ''' row. The number is appended only when NrEndereco is positive, and the postcode uses mask
    ''' 00000-000, e.g. 12345678 gives "12345-678". On any failed query or empty result, locEndereco
    ''' keeps its previous value.
    ''' </summary>
    Private Sub BuscaDadosEmpresa()
        Dim snpEmpresa As DAORecordset = Nothing

        If Not supCreateRecordset("SELECT Filial.CdUF, Filial.CdPais, Filial.CdMunicipio, " & " Filial.CdLogradouro " & " FROM Filial, Empresa WHERE Filial.CdFilial = Empresa.CdFilial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpEmpresa) Then
            Exit Sub
        End If

        If Not snpEmpresa.EOF Then
            If snpEmpresa.Fields("cdLogradouro").Value > 0 Then
                ' The first recordset is closed before the variable is reused for the detailed
                ' query.
                snpEmpresa.Close()
                If Not supCreateRecordset("SELECT Logradouro.nmLogradouro, nmTipoLogradouro, NaTipoLogradouro, " & " PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP, " & " Bairro.nmBairro, Filial.cdPais, Filial.cdUF, Filial.cdUF, " & " Filial.cdUF, Filial.cdUF, Filial.cdUF, Filial.cdUF, Filial.cdUF, " & " Filial.cdUF, Filial.NrEndereco, TipoLogradouro.cdTipoLogradouro" & " FROM Empresa, Filial, PosicaoLogradouro, Bairro, Logradouro, TipoLogradouro " & " Where Filial.cdPais = PosicaoLogradouro.cdPais" & " AND Filial.cdUF = PosicaoLogradouro.cdUF" & " AND Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio" & " AND Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro" & " AND Filial.cdPais = Bairro.cdPais" & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro" & " AND Filial.cdUF = Bairro.cdUF" & " AND Filial.CdMunicipio = Bairro.cdMunicipio" & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro" & " AND Filial.cdPais = Logradouro.cdPais" & " AND Filial.cdUF = Logradouro.cdUF" & " AND Filial.CdMunicipio = Logradouro.cdMunicipio" & " AND Filial.CdLogradouro = Logradouro.cdLogradouro" & " AND PosicaoLogradouro.cdTipoLogradouro = TipoLogradouro.cdTipoLogradouro" & " AND Filial.CdFilial = Empresa.CdFilial ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpEmpresa) Then
                    Exit Sub
                End If

                If Val(snpEmpresa.Fields("NrEndereco").Value) > 0 Then
                    locEndereco = snpEmpresa.Fields("NaTipoLogradouro").Value & " " & snpEmpresa.Fields("NmLogradouro").Value & ", " & Trim(Str6(snpEmpresa.Fields("NrEndereco").Value)) & " - CEP: " & Format6(snpEmpresa.Fields("cdCep").Value, "00000-000", 0, 0)

                Else
                    locEndereco = snpEmpresa.Fields("NaTipoLogradouro").Value & " " & snpEmpresa.Fields("NmLogradouro").Value & " - CEP: " & Format6(snpEmpresa.Fields("cdCep").Value, "00000-000", 0, 0)
                End If
            Else
                snpEmpresa.Close()
                If Not supCreateRecordset(" SELECT EnderecoFilial.dsEndereco, EnderecoFilial.cdCep, " & " Bairro.nmBairro, Filial.NrEndereco" & " FROM Empresa, Filial, EnderecoFilial, Bairro" & " Where Filial.CdFilial = EnderecoFilial.CdFilial" & " AND Filial.CdMunicipio = Bairro.cdMunicipio" & " AND Filial.cdUF = Bairro.cdUF" & " AND Filial.cdPais = Bairro.cdPais" & " AND Filial.cdPais = Bairro.cdPais" & " AND EnderecoFilial.cdBairro = Bairro.cdBairro" & " AND Filial.cdPais = Bairro.cdPais" & " AND Filial.CdFilial = Empresa.CdFilial ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpEmpresa) Then
                    Exit Sub
                End If
                If Not snpEmpresa.EOF Then
                    If Val(snpEmpresa.Fields("NrEndereco").Value) > 0 Then
                        locEndereco = snpEmpresa.Fields("DsEndereco").Value & ", " & Trim(Str6(snpEmpresa.Fields("NrEndereco").Value)) & " - CEP: " & Format6(snpEmpresa.Fields("cdCep").Value, "00000-000", 0, 0)

                    Else
                        locEndereco = snpEmpresa.Fields("DsEndereco").Value & " - CEP: " & Format6(snpEmpresa.Fields("cdCep").Value, "00000-000", 0, 0)
                    End If
                End If
            End If
        End If
        ' Also reached when the first query returns no row.
        snpEmpresa.Close()
    End Sub
    ''' <summary>
    ''' Prints the address when the checkbox is ticked, then the column titles between two
    ''' 133-character rules; called at each new page, after a position heading and when the page
    ''' runs out of lines.
    ''' </summary>
    Private Sub Cabecalho()

        If chkEndereco.Value = 1 Then
            loclinhaDetalhe = locEndereco
            supImprimeLinha(loclinhaDetalhe, "")
        End If

        supImprimeLinha("", "")

        supImprimeLinha(String6(133, "="), "")
        supImprimeLinha(" MATRICULA  NOME SERVIDOR                                    QUANTIDADE   SEQ.INICIAL   SEQ.FINAL            ASSINATURA      ", "")
        supImprimeLinha(String6(133, "="), "")

    End Sub
    ''' <summary>
    ''' Only validates the checkbox; its value is read later by Cabecalho.
    ''' </summary>
    Public Sub chkEndereco_Click()
        Try

            If Not supValidaCampo(chkEndereco) Then
                Exit Sub
            End If

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Custom button-bar events arrive by name; only "Seleciona" is handled, and others are
    ''' ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()

            End Select

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Returns the description of transport company pEmp, or "" when it is not found or the query
    ''' fails. With unit breaking on, Plot is masked and unmasked; if the number left in locRetorno
    ''' exceeds locInQuebraVale, ProcuraLotacaoPai climbs to the ancestor unit at that level.
    ''' Without breaking, the lookup uses a single-space unit code.
    ''' </summary>
    Private Function LeEmpresaTransp(ByVal Plot As Object, ByVal pEmp As Object) As String
        Dim snpLocal As VBLibrary.DAORecordset = Nothing
        LeEmpresaTransp = ""
        Try

            If (locInQuebraVale <> False) Then
                locTeste = supEditaMascara(Plot, LocMascara)
                locTeste = supTiraMascara(locTeste, locRetorno)
                If CDbl(locRetorno) > locInQuebraVale Then
                    ProcuraLotacaoPai()
                End If
            Else
                locTeste = Space(1)
            End If

            ' pEmp goes through Val, so non-numeric text is queried as company 0.
            If supCreateRecordset("Select DsEmpresaTransp from EmpresaTransporte where CdLotacao = '" & locTeste & "' And CdEmpresaTransp = " & Val(pEmp), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpLocal) = True Then

                If Not snpLocal.EOF Then
                    LeEmpresaTransp = snpLocal.Fields("DsEmpresaTransp").Value
                End If

            End If

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)
        Finally
            ' The recordset is closed on both the found and not-found paths, and after an error
            ' too.
            If Not snpLocal Is Nothing Then
                snpLocal.Close()
            End If
        End Try

    End Function
    ''' <summary>
    ''' Climbs the unit tree in locTeste: each pass removes one mask level and reads that unit,
    ''' stopping once its NrNivel is no greater than locInQuebraVale. When no unit has the shortened
    ''' code, the loop stops with locTeste holding that code.
    ''' </summary>
    Private Sub ProcuraLotacaoPai()
        Dim snpLotacao As VBLibrary.DAORecordset = Nothing

        Do
            locTeste = supDesceNivelMascara(locTeste, LocMascara)
            If Not supCreateRecordset("Select * from Lotacao where cdLotacao ='" & locTeste & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpLotacao) Then
                Exit Sub
            End If
            If snpLotacao.EOF Then
                Exit Do
            Else
                locTeste = snpLotacao.Fields("CdLotacao").Value
            End If
        Loop While snpLotacao.Fields("NrNivel").Value > locInQuebraVale

        snpLotacao.Close()

    End Sub
    ''' <summary>
    ''' Returns the description of line Plin of company pEmp for the unit derived as in
    ''' LeEmpresaTransp, or "" when absent or on error.
    ''' </summary>
    Private Function LeLinhaTransp(ByVal Plot As Object, ByVal pEmp As Object, ByVal Plin As Object) As String
        Dim snpLinha As VBLibrary.DAORecordset = Nothing
        LeLinhaTransp = ""
        Try

            If (locInQuebraVale <> False) Then
                locTeste = supEditaMascara(Plot, LocMascara)
                locTeste = supTiraMascara(locTeste, locRetorno)
                If CDbl(locRetorno) > locInQuebraVale Then
                    ProcuraLotacaoPai()
                End If
            Else
                locTeste = Space(1)
            End If

            If supCreateRecordset("Select DsLinhaTransp from LinhaTransporte where cdEmpresaTransp = " & Val(pEmp) & " and cdLinhaTransp = " & Val(Plin) & " and cdLotacao = '" & locTeste & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpLinha) = True Then

                If Not snpLinha.EOF Then
                    LeLinhaTransp = snpLinha.Fields("DsLinhaTransp").Value
                End If

            End If


        Catch e As System.Exception

            supTrataErro(Err(), Nothing)
        Finally
            If Not snpLinha Is Nothing Then
                snpLinha.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Builds and prints the report for locDtRef. It validates the date, picks the organogram, mask
    ''' and header level, and builds the main query with grid filters, employee selection and break
    ''' order. It then walks the employee rows while advancing snpControleQuebra, firing level and
    ''' position breaks. Each row prints a detail line and feeds the totals, and the trailing break
    ''' calls flush every open total.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim LocVtChave As Object = Nothing
        Dim locSQL As String


        Try
            ' locDtRef comes from Form_Load or from the selection dialog.
            If Not IsDate6(locDtRef) Then
                supSMsgBox("Data inválida!", vbOKOnly + vbExclamation)
                Exit Sub
            End If
            Call BuscaDadosEmpresa()

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Organogram 0 means none was chosen, so the value from BuscaOrganogramaPrincipal is
            ' used and stored back into the selection.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Header depth is the larger of the totalisation and page-break levels, e.g. totals at
            ' 2 and page break at 3 gives 3.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            LocTamanhoMascara = 0

            If locNivelCabecalho > 0 Then
                ' Prefix length of a unit code at the header level; it is used both to truncate
                ' cdLotacao in SQL and to compare codes in the print loop.
                LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If


            LocVtChave = "Funcionario"

            ' When the formatted end month compares lower than the reference month, or the
            ' cedência or função options are on, the employee source becomes a work table named
            ' Work plus the six-digit Timer6 value. The table is swapped into the SQL at the end
            ' and dropped on the no-record path.
            If CShort(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) < Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

                LocVtChave = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(LocVtChave, dadosSelecaoFuncionario, False, False, False)

            End If


            locSQL = "Select distinct Pessoa.CdPessoa, Pessoa.NmFuncionario,"
            locSQL = locSQL & " Funcionario.CdMatricula, Funcionario.SqContrato, MovimentoTransporte.nrVersaoCalculo, MovimentoTransporte.QtMensal, MovimentoTransporte.QtMensalInformado, MovimentoTransporte.QtExtraInformado, MovimentoTransporte.QtExtraInformado, "
            locSQL = locSQL & " Funcionario.CdLocal, Funcionario.CdCargo, Lotacao.cdOrganograma, MovimentoTransporte.CdLinhaTransp, MovimentoTransporte.CdEmpresaTransp "

            ' With a header level, every unit code is cut to the header prefix with the platform's
            ' own function (1 Access, 2 SQL Server, 3 Oracle), so employees of deeper units are
            ' grouped under their header-level ancestor.
            If locNivelCabecalho > 0 Then
                locSQL = locSQL & ", "

                Select Case glbPlataforma
                    Case 1 'ACCESS
                        locSQL = locSQL & " left$(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & ") as cdLotacao "
                    Case 2 'SQLSERVER
                        locSQL = locSQL & " substring(Lotacao.cdLotacao, 1, " & CStr(LocTamanhoMascara) & ") as cdLotacao "
                    Case 3 'ORACLE
                        locSQL = locSQL & " substr(Lotacao.cdLotacao, 1, " & CStr(LocTamanhoMascara) & ") as cdLotacao "
                End Select
            Else
                locSQL = locSQL & ", Lotacao.cdLotacao "
            End If
            locSQL = locSQL & " FROM MovimentoTransporte, FuncionarioLinha, Funcionario, Pessoa, Lotacao"
            locSQL = locSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            locSQL = locSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
            locSQL = locSQL & " AND   FuncionarioLinha.CdMatricula = Funcionario.CdMatricula"
            locSQL = locSQL & " AND   FuncionarioLinha.SqContrato = Funcionario.SqContrato"
            locSQL = locSQL & " AND   FuncionarioLinha.CdMatricula = MovimentoTransporte.CdMatricula"
            locSQL = locSQL & " AND   FuncionarioLinha.SqContrato = MovimentoTransporte.SqContrato"
            ' Date literals use #mm/dd/yyyy#; a line assignment is kept when never suspended or
            ' when its suspension ends after the reference date.
            locSQL = locSQL & " AND   (FuncionarioLinha.dtFimSuspenso is null or FuncionarioLinha.dtFimSuspenso > #" & Format6(locDtRef, "mm/dd/yyyy", 0, 0) & "#)"
            locSQL = locSQL & " AND   MovimentoTransporte.CdMatricula = Funcionario.CdMatricula"
            locSQL = locSQL & " AND   MovimentoTransporte.qtTotal > 0 "
            locSQL = locSQL & " AND   MovimentoTransporte.SqContrato = Funcionario.SqContrato"
            locSQL = locSQL & " AND   MovimentoTransporte.DtRefPeriodo = #" & Format6(locDtRef, "mm/dd/yyyy", 0, 0) & "# "
            locSQL = locSQL & " AND   Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

            ' glbItemSelect is borrowed to carry the closing parenthesis: it becomes ")" only when
            ' grid row 1 opens the filter group.
            glbItemSelect = ""

            If UBound6(locMatrizEmpresa, 1) > 0 Then
                For locContador = 1 To UBound6(locMatrizEmpresa, 1)
                    If locMatrizEmpresa(locContador).campo1 <> "" Then
                        If locContador = 1 Then
                            locSQL = locSQL & " AND ("
                            glbItemSelect = ")"
                        Else
                            locSQL = locSQL & " OR "
                        End If
                        ' A row with a specific line adds a company-and-line match on movements
                        ' with a blank unit code; rows whose line is zero ("Todas") go to
                        ' MontaLinhaEmpresa.
                        If Val(locMatrizEmpresa(locContador).campo3) <> 0 Then
                            locSQL = locSQL & "MovimentoTransporte.CdLotacao = ' ' and MovimentoTransporte.CdEmpresaTransp = " & Val(locMatrizEmpresa(locContador).campo1) & " and MovimentoTransporte.CdLinhaTransp = " & Val(locMatrizEmpresa(locContador).campo3)
                        Else
                            Call MontaLinhaEmpresa(locMatrizEmpresa(locContador).campo1)
                        End If

                    End If
                Next
            End If
            locSQL = locSQL & glbItemSelect
            ' Appends the employee restrictions chosen in the selection dialog.
            locSQL = locSQL & funSQLSelecao(LocVtChave, dadosSelecaoFuncionario)
            locSQL = locSQL & " ORDER BY "


            ' ORDER BY mirrors the break order: position first for position-then-unit, then the
            ' truncated unit code, then position for unit-then-position, then name or
            ' registration. Breaks fire on value changes, so changing this order changes the
            ' groupings.
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                locSQL = locSQL & "funcionario.CdCargo,"
            End If
            If locNivelCabecalho > 0 Then

                Select Case glbPlataforma
                    Case 1 'ACCESS
                        locSQL = locSQL & " left$(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & "), "
                    Case 2 'SQLSERVER
                        locSQL = locSQL & " substring(Lotacao.cdLotacao, 1, " & CStr(LocTamanhoMascara) & "), "
                    Case 3 'ORACLE
                        locSQL = locSQL & " substr(Lotacao.cdLotacao, 1, " & CStr(LocTamanhoMascara) & "), "
                End Select

            End If
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                locSQL = locSQL & "Funcionario.CdCargo,"
            End If
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                locSQL = locSQL & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato "
            Else
                locSQL = locSQL & " Funcionario.cdmatricula, Funcionario.SqContrato "
            End If
            If LocVtChave <> "Funcionario" Then
                locSQL = subTabWorkFuncionarioSubstituicao(CStr(LocVtChave), locSQL)
            End If

            ' A failed query ends silently; the Finally block closes whichever recordsets exist.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, SnpRelatorio) Then
                Exit Sub
            End If
            If SnpRelatorio.EOF Then
                supSMsgBox("Não existe nenhum registro para impressão!", vbOKOnly + vbExclamation)
                ' The temporary work table is dropped here because no report will be printed.
                If LocVtChave <> "Funcionario" Then
                    subTabWorkFuncionarioDelecao(CStr(LocVtChave))
                End If
                Exit Sub
            End If

            'Acumular totais por nivel e determinar opção de Quebras
            locSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

            If locNivelCabecalho > 0 Then
                locSQL = locSQL & " AND Lotacao.nrNivel <= " & CStr(locNivelCabecalho)

            End If


            locSQL = locSQL & " order by Lotacao.CdLotacao"

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpControleQuebra) Then
                Exit Sub
            End If
            If snpControleQuebra.EOF Then
                snpControleQuebra.Close()
                supSMsgBox("Não existe Lotação para Classificação!", vbOKOnly + vbExclamation)
                Exit Sub
            End If

            'Redimensiona Array de acumulacao de totais por nivel
            If locNivelCabecalho > 0 Then
                ' Slots 0 to the header level; with no header level, two slots are kept so the
                ' loop's level-1 updates have somewhere to land.
                Redim6(locTabNiveis, 0, locNivelCabecalho)
            Else
                Redim6(locTabNiveis, 0, 1)
            End If

            'inicializa posicao zero
            locTabNiveis(0).Nivel = 0
            locTabNiveis(0).cdLotacao = ""
            locTabNiveis(0).ValAtu = 0
            locTabNiveis(0).valor1 = 0
            locTabNiveis(0).valor2 = 0
            locTabNiveis(0).reglidos = 0
            ' Position state is reset per run so the first employee's position does not print a
            ' stale total.
            locCdCargoAnterior = 0
            locVlrTotalCargo = 0

            supParametrosConfiguracaoRelatorio("C", 0, "VTQtd@@@.rel", 0, True, 1)
            CType(SULibrary.modSUFORMS.frmConfiguracoesRelatorio, System.Windows.Forms.Control).Tag = "#PROTEGE#"

            ' Report title fields are delimited by <@ @>: company name, report title, reference
            ' month/year and a blank.
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@Quantidade Vale Transporte@>" & "<@" & Format6(locDtRef, "mm/yyyy", 0, 0) & "@>" & "<@ @>", Nothing) Then
                Exit Sub
            End If


            ' Opens the first unit before any employee is printed, so the first detail line has a
            ' slot to add into.
            Analisar_Quebra_De_Nivel(snpControleQuebra.Fields("nrNivel").Value)

            ' Seeds the position state: the previous position is 0 and its count zero, so nothing
            ' prints, but a page break can be flagged.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                Analisar_Quebra_De_Cargo(SnpRelatorio.Fields("cdCargo").Value)
            End If

            Do While Not SnpRelatorio.EOF

                'verifica se foi quebrado o nivel de lotação desde a ultima quebra de cargo
                If locCdCargoAnterior <> SnpRelatorio.Fields("cdCargo").Value Then
                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                        snpControleQuebra.MoveFirst()
                        Analisar_Quebra_De_Nivel(1)
                    End If

                End If

                ' In unit-then-position order, the position break is checked before the unit list
                ' is advanced.
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                    Analisar_Quebra_De_Cargo(SnpRelatorio.Fields("cdCargo").Value)
                End If
                'verifica se nivel corresponde aos niveis de totalização e cabecalho

                Do Until Left(snpControleQuebra.Fields("cdLotacao").Value, LocTamanhoMascara) = Left(SnpRelatorio.Fields("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0
                    snpControleQuebra.MoveNext()
                    Analisar_Quebra_De_Nivel(snpControleQuebra.Fields("nrNivel").Value)
                Loop
                ' In position-then-unit order, the position break is checked after the units are
                ' synchronised.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    Analisar_Quebra_De_Cargo(SnpRelatorio.Fields("cdCargo").Value)
                End If
                If locNivelCabecalho > 0 Then
                    ' A pending page break becomes a form feed (character 12) and forces the unit
                    ' headings to print.
                    If locSaltarDePagina Then
                        supImprimeLinha(Chr6(12S), "")
                        glbSaltouPagina = True
                        locSaltarDePagina = False
                        locImprimeCabecalho = True
                    End If
                End If
                ' A cancelled report leaves the loop but still falls through to the final totals
                ' and supFinalizaRelatorio.
                If glbRelatorioCancelado Then
                    Exit Do
                End If

                ' After a new page or a level total, unit names and column titles are reprinted;
                ' off a fresh page two blank lines separate the blocks. The position heading
                ' appears here only in position-then-unit order.
                If glbSaltouPagina Or locImprimeCabecalho Then
                    locImprimeCabecalho = False
                    If Not glbSaltouPagina Then
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                    End If
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> False Then
                        If dadosSelecaoFuncionario.inSeqLotacaoCargo <> False Then
                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                            Call Cabecalho()
                        Else
                            Call ImprimeNomeCargo(SnpRelatorio.Fields("cdCargo").Value, BuscaDescricao("Cargo", CStr(SnpRelatorio.Fields("cdCargo").Value), "cdCargo", "dsCargo", ""))
                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                            Call Cabecalho()
                        End If
                    Else
                        Call ImprimeNomeLotacoes(locNivelCabecalho)
                        Call Cabecalho()
                    End If

                ElseIf locQuebrouCargo Then
                    Call ImprimeNomeCargo(SnpRelatorio.Fields("cdCargo").Value, BuscaDescricao("Cargo", CStr(SnpRelatorio.Fields("cdCargo").Value), "cdCargo", "dsCargo", ""))
                    Call Cabecalho()
                End If

                ' glbLinhasRestantes comes from the print library; when it reaches zero the column
                ' titles are repeated.
                If glbLinhasRestantes < 1 Then
                    Call Cabecalho()
                End If

                LoccdMatricula = SnpRelatorio.Fields("cdMatricula").Value
                locsqContrato = SnpRelatorio.Fields("sqContrato").Value
                locNmFuncionario.Value = SnpRelatorio.Fields("nmFuncionario").Value

                supImprimeLinha("", "")

                loclinhaDetalhe = ""
                ' Registration is formatted ######-# and right-aligned in 10 columns, e.g. 123456
                ' becomes "12345-6" with three leading spaces. The name follows in upper case, cut
                ' and padded to 42 characters, then 10 spaces before the quantity.
                loclinhaDetalhe = loclinhaDetalhe & Space(10 - Len6(Format6(SnpRelatorio.Fields("cdMatricula").Value, "######-#", 0, 0)))
                loclinhaDetalhe = loclinhaDetalhe & Format6(SnpRelatorio.Fields("cdMatricula").Value, "######-#", 0, 0) & "  "
                loclinhaDetalhe = loclinhaDetalhe & UCase(Mid(SnpRelatorio.Fields("nmFuncionario").Value, 1, 42))
                loclinhaDetalhe = loclinhaDetalhe & Space(42 - Len6(Mid(SnpRelatorio.Fields("nmFuncionario").Value, 1, 42))) & "          "

                ' Sums this employee's vouchers over every movement row for the same company, line
                ' and contract in the DtRefDesconto month.
                locSQL = "SELECT  inSentido, qtTotal, qtMensal, qtMensalInformado, qtExtra, qtExtraInformado, qtValesPorDia, NrInicioValeTransporte, NrFinalValeTransporte, "
                locSQL = locSQL & " qtDiasCalculado, QtDiasInformado, qtVales, nrVersaoCalculo  FROM MovimentoTransporte "
                locSQL = locSQL & " WHERE CdLinhaTransp = " & SnpRelatorio.Fields("CdLinhaTransp").Value
                locSQL = locSQL & " AND CdEmpresaTransp = " & SnpRelatorio.Fields("CdEmpresaTransp").Value
                locSQL = locSQL & " AND CdMatricula = " & CStr(LoccdMatricula)
                locSQL = locSQL & " And SqContrato = " & locsqContrato
                locSQL = locSQL & " And DtRefDesconto = #" & Format6(locDtRef, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpMovtoTransp) Then
                    Exit Sub
                End If
                locVlFuncionario = 0
                LocNrInicial = 0
                LocNrFinal = 0
                Do While Not snpMovtoTransp.EOF
                    ' Sentido 0 rows contribute their stored qtTotal; other rows are recomputed
                    ' from days and vouchers per day.
                    If snpMovtoTransp.Fields("InSentido").Value = 0 Then
                        locVlFuncionario = locVlFuncionario + snpMovtoTransp.Fields("QtTotal").Value
                    Else
                        ' Calculation versions above 2 multiply informed days when positive,
                        ' otherwise calculated days, by vouchers per day, e.g. informed 0,
                        ' calculated 22 and 2 per day add 44.
                        If snpMovtoTransp.Fields("nrVersaoCalculo").Value > 2 Then
                            If snpMovtoTransp.Fields("QtDiasInformado").Value > 0 Then
                                locVlFuncionario = locVlFuncionario + (snpMovtoTransp.Fields("QtDiasInformado").Value * snpMovtoTransp.Fields("QtValesPorDia").Value)
                            Else
                                locVlFuncionario = locVlFuncionario + (snpMovtoTransp.Fields("QtDiasCalculado").Value * snpMovtoTransp.Fields("QtValesPorDia").Value)
                            End If
                        ElseIf snpMovtoTransp.Fields("QtVales").Value > 0 Then
                            locVlFuncionario = locVlFuncionario + snpMovtoTransp.Fields("QtDiasInformado").Value
                        Else
                            If snpMovtoTransp.Fields("QtDiasInformado").Value > 0 Then
                                locVlFuncionario = locVlFuncionario + (snpMovtoTransp.Fields("QtDiasInformado").Value * snpMovtoTransp.Fields("QtValesPorDia").Value)
                            Else
                                locVlFuncionario = locVlFuncionario + (snpMovtoTransp.Fields("QtDiasCalculado").Value * snpMovtoTransp.Fields("QtValesPorDia").Value)
                            End If
                            If snpMovtoTransp.Fields("QtDiasInformado").Value > 0 Then
                                locVlFuncionario = locVlFuncionario + (snpMovtoTransp.Fields("QtDiasInformado").Value * snpMovtoTransp.Fields("QtValesPorDia").Value)
                            Else
                                locVlFuncionario = locVlFuncionario + (snpMovtoTransp.Fields("QtDiasCalculado").Value * snpMovtoTransp.Fields("QtValesPorDia").Value)
                            End If
                        End If

                    End If

                    snpMovtoTransp.MoveNext()
                Loop
                snpMovtoTransp.Close()
                ' LocImprimeUm records that the first range was printed together with the quantity
                ' and signature line.
                LocImprimeUm = False
                ' Second pass over the same key lists the voucher number ranges; null start or end
                ' numbers print as 0.
                locSQL = "SELECT NrInicioValeTransporte, NrFinalValeTransporte"
                locSQL = locSQL & " FROM MovimentoTransporte "
                locSQL = locSQL & " WHERE CdLinhaTransp = " & SnpRelatorio.Fields("CdLinhaTransp").Value
                locSQL = locSQL & " AND CdEmpresaTransp = " & SnpRelatorio.Fields("CdEmpresaTransp").Value
                locSQL = locSQL & " AND CdMatricula = " & CStr(LoccdMatricula)
                locSQL = locSQL & " And SqContrato = " & locsqContrato
                locSQL = locSQL & " And DtRefDesconto = #" & Format6(locDtRef, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpNrInicial) Then
                    Exit Sub
                End If
                If Not snpNrInicial.EOF Then
                    LocImprimeUm = True
                    snpNrInicial.MoveFirst()
                    If IsNull(snpNrInicial.Fields("NrInicioValeTransporte").Value) Then
                        LocNrInicial = 0
                    Else
                        LocNrInicial = snpNrInicial.Fields("NrInicioValeTransporte").Value
                    End If
                    If IsNull(snpNrInicial.Fields("NrFinalValeTransporte").Value) Then
                        LocNrFinal = 0
                    Else
                        LocNrFinal = snpNrInicial.Fields("NrFinalValeTransporte").Value
                    End If
                    ' Quantity is right-aligned in 3 characters and each sequence number in 6,
                    ' then the signature underline, e.g. quantity 44 with range 1201 to 1244 gives
                    ' " 44" followed by "  1201" and "  1244".
                    loclinhaDetalhe = loclinhaDetalhe & Format6(Format6(locVlFuncionario, "##0", 0, 0), "@@@", 0, 0) & "         " & Format6(Format6(LocNrInicial, "#####0", 0, 0), "@@@@@@", 0, 0) & "      " & Format6(Format6(LocNrFinal, "#####0", 0, 0), "@@@@@@", 0, 0) & "       "
                    loclinhaDetalhe = loclinhaDetalhe & "________________________________"
                    supImprimeLinha(loclinhaDetalhe, "")
                    ' Later ranges start from this blank run so their numbers line up under the
                    ' sequence columns.
                    loclinhaDetalhe = "                                                                  "

                End If

                ' Skips the row already printed with the quantity.
                If snpNrInicial.RecordCount > 1 Or LocImprimeUm Then
                    snpNrInicial.MoveNext()
                End If
                ' Each further range is appended after 10 more spaces and printed on its own line.
                Do While Not snpNrInicial.EOF
                    LocNrInicial = If(IsNull(snpNrInicial.Fields("NrInicioValeTransporte").Value), 0, snpNrInicial.Fields("NrInicioValeTransporte").Value)
                    LocNrFinal = If(IsNull(snpNrInicial.Fields("NrFinalValeTransporte").Value), 0, snpNrInicial.Fields("NrFinalValeTransporte").Value)
                    loclinhaDetalhe = loclinhaDetalhe & "          " & Format6(Format6(LocNrInicial, "#####0", 0, 0), "@@@@@@", 0, 0) & "      " & Format6(Format6(LocNrFinal, "#####0", 0, 0), "@@@@@@", 0, 0) & "       "
                    supImprimeLinha(loclinhaDetalhe, "")
                    snpNrInicial.MoveNext()
                Loop
                If snpNrInicial.RecordCount = 1 Then
                    supImprimeLinha(loclinhaDetalhe, "")
                End If

                If glbLinhasRestantes < 1 Then
                    Call Cabecalho()

                End If
                supImprimeLinha(loclinhaDetalhe, "")

                loclinhaDetalhe = ""
                ' Each employee adds their voucher sum and one head to the slot of the current
                ' unit's level, and one head to the position count.
                locTabNiveis(CInt(snpControleQuebra.Fields("nrNivel").Value)).ValAtu += locVlFuncionario
                locTabNiveis(CInt(snpControleQuebra.Fields("nrNivel").Value)).reglidos += 1
                locVlrTotalCargo += 1
                locImprimeTotal = True

                SnpRelatorio.MoveNext()
            Loop

            ' Flushes every open total: in position mode units are closed to level 1, the last
            ' position is printed via the 0 code, then level 0 prints the grand total; otherwise
            ' level 0 alone closes everything.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                Analisar_Quebra_De_Nivel(1)
                Analisar_Quebra_De_Cargo(0)
                Analisar_Quebra_De_Nivel(0)
            Else
                Analisar_Quebra_De_Nivel(0)
            End If

            supFinalizaRelatorio(Nothing)

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        Finally

            ' The hourglass set earlier is always restored, even after an error.
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            If Not snpControleQuebra Is Nothing Then
                snpControleQuebra.Close()
            End If

            If Not SnpRelatorio Is Nothing Then
                SnpRelatorio.Close()
            End If

        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            LimpaForm()

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        End Try


    End Sub
    ''' <summary>
    ''' Configures the selection dialog: dismissed-employee and date-range options are hidden, while
    ''' cedência, função and the other screens are shown. After it closes, its start date becomes
    ''' the reference date and is shown in the month field.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            locDtRef = dadosSelecaoFuncionario.dtDe


            mskDtRefDesconto.Text = Format6(locDtRef, "mmyyyy", 0, 0)


        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub
    Public Sub trgEmpresa_CellChange()
        Try

            supTGCellChange(trgEmpresa)

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Description columns 2 and 4 are filled by validation, so focus goes back to their code
    ''' column; column 3 is only reachable once the row has a company.
    ''' </summary>
    Public Sub trgEmpresa_Click()
        Try

            Select Case trgEmpresa.ColumnIndex
                Case 2
                    trgEmpresa.ColumnIndex = 1
                Case 3
                    If locMatrizEmpresa(trgEmpresa.RowIndex).campo1 = "" Then
                        trgEmpresa.ColumnIndex = 1
                    End If
                Case 4
                    trgEmpresa.ColumnIndex = 3
            End Select

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The help button opens the lookup for companies (column 1) or for lines of the row's company
    ''' (column 3), passing a single space as the unit code. A value chosen in the lookup comes back
    ''' in glbItemSelect, is written into the grid, and Tab is sent so CellValidate checks it.
    ''' </summary>
    Public Sub trgEmpresa_ButtonClick()

        Try


            Select Case trgEmpresa.ColumnIndex
                Case 1 'Empresa
                    locTeste = Space(1)
                    glbParametro = locTeste
                    'Subtitulo da nova tabela
                    ConsultaTabela("Empresas de Transporte", "")

                Case 3 'Linha
                    locTeste = Space(1)
                    glbParametro = locTeste
                    ' CShort fails on a row without a company; the error goes to supTrataErro.
                    glbParametro1 = CStr(CShort(locMatrizEmpresa(trgEmpresa.RowIndex).campo1))
                    'Subtitulo da nova tabela
                    ConsultaTabela("Linhas de Transporte", "")

            End Select

            If glbItemSelect <> "" Then
                supTGItemSelect(trgEmpresa)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Virtual-grid callback: Row indexes locMatrizEmpresa directly, and columns 1 to 4 map to
    ''' campo1 to campo4, trimmed.
    ''' </summary>
    Public Sub trgEmpresa_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEmpresa.Fetch
        Try

            Select Case Col
                Case 1
                    Value = Trim(locMatrizEmpresa(Row).campo1)
                Case 2
                    Value = Trim(locMatrizEmpresa(Row).campo2)
                Case 3
                    Value = Trim(locMatrizEmpresa(Row).campo3)
                Case 4
                    Value = Trim(locMatrizEmpresa(Row).campo4)

            End Select

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    Public Sub trgEmpresa_Enter()
        Try

            supTGGotFocus(trgEmpresa)

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The grid's Row is ignored; a new empty element is always appended at the end.
    ''' </summary>
    Public Sub trgEmpresa_RowInsert(ByVal Row As Integer)
        Try

            IncluiNovaLinhaEmpresa()

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the grid's current row, not the Row argument.
    ''' </summary>
    Public Sub trgEmpresa_RowDelete(ByVal Row As Integer)
        Try

            ExcluiLinhaEmpresa()

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    Public Sub trgEmpresa_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEmpresa.CellValidate
        Try

            If Not supValidaCampo(trgEmpresa) Then
                Exit Sub
            End If


            Select Case Col
                Case 1
                    If locMatrizEmpresa(Row).campo1 = Value Then
                        Exit Sub
                    End If

                    If Val(Value) > 0 Then

                        locTeste = Space(1)

                        If LeEmpresaTransp(locTeste, Value) = "" Then
                            supSMsgBox("Empresa não cadastrada!", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            locMatrizEmpresa(Row).campo2 = LeEmpresaTransp(locTeste, Value)
                        End If
                    Else
                        Value = "0"
                        locMatrizEmpresa(Row).campo2 = "Todas"

                    End If

                    locMatrizEmpresa(Row).campo1 = Value
                    trgEmpresa.Refresh(trgEmpresa.RowIndex)
                Case 3
                    If Val(Value) > 0 Then

                        For locContador = 1 To UBound6(locMatrizEmpresa, 1)
                            If locMatrizEmpresa(locContador).campo3 = Trim(Value) And locMatrizEmpresa(locContador).campo1 = Trim(locMatrizEmpresa(Row).campo1) And Not locContador = Row Then
                                supSMsgBox("Linha já informada!", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                        Next


                        locTeste = Space(1)

                        'verifica se é para todas as linhas
                        If Val(Value) = 0 Then
                            locMatrizEmpresa(Row).campo4 = "Todas linhas"
                        Else
                            If LeLinhaTransp(locTeste, locMatrizEmpresa(Row).campo1, Value) = "" Then
                                supSMsgBox("Linha não cadastrada!", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            Else
                                locMatrizEmpresa(Row).campo4 = LeLinhaTransp(locTeste, locMatrizEmpresa(Row).campo1, Value)
                            End If
                        End If
                    Else
                        Value = "0"
                        locMatrizEmpresa(Row).campo4 = "Todas"

                    End If

                    locMatrizEmpresa(Row).campo3 = Value
                    trgEmpresa.Refresh(trgEmpresa.RowIndex)
            End Select


        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' For each line of company pEmp, in code order, appends a clause matching movements of that
    ''' company and line with a blank unit code. Clauses after the first are joined with OR, and
    ''' locCont tracks whether one has been written.
    ''' </summary>
    Private Sub MontaLinhaEmpresa(ByVal pEmp As Object)
        Dim snpLinha As VBLibrary.DAORecordset = Nothing
        Dim locSQL As String
        Dim locCont As Short
        locCont = 1
        Try

            locSQL = "Select cdLinhaTransp from LinhaTransporte where cdEmpresaTransp = " & Val(pEmp) & " order by CdLinhaTransp"

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpLinha) Then
                Exit Sub
            End If

            Do Until snpLinha.EOF
                If locCont <> 1 Then
                    locSQL = locSQL & " OR "
                End If

                locCont = locCont + 1
                locSQL = locSQL & "MovimentoTransporte.CdLotacao = ' ' and MovimentoTransporte.CdEmpresaTransp = " & pEmp
                locSQL = locSQL & " and MovimentoTransporte.CdLinhaTransp = " & snpLinha.Fields("CdLinhaTransp").Value
                snpLinha.MoveNext()
            Loop

        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        Finally
            If Not snpLinha Is Nothing Then
                snpLinha.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Removes the current row by shifting later elements down one place and shrinking the array.
    ''' Example: rows 1 to 3, deleting 2 copies element 3 into 2 and leaves two rows. Removing the
    ''' last row re-adds an empty one, so the grid never shows zero rows; row 0 cannot be deleted.
    ''' </summary>
    Private Sub ExcluiLinhaEmpresa()

        If trgEmpresa.RowIndex > 0 Then

            For locContador = trgEmpresa.RowIndex + 1 To trgEmpresa.Rows
                locMatrizEmpresa(locContador - 1).campo1 = locMatrizEmpresa(locContador).campo1
                locMatrizEmpresa(locContador - 1).campo2 = locMatrizEmpresa(locContador).campo2
                locMatrizEmpresa(locContador - 1).campo3 = locMatrizEmpresa(locContador).campo3
                locMatrizEmpresa(locContador - 1).campo4 = locMatrizEmpresa(locContador).campo4
            Next
            ReDim Preserve locMatrizEmpresa(UBound6(locMatrizEmpresa, 1) - 1)

            If UBound6(locMatrizEmpresa, 1) = 0 Then
                Call IncluiNovaLinhaEmpresa()
                Exit Sub
            End If

            trgEmpresa.Rows = UBound6(locMatrizEmpresa, 1)
            trgEmpresa.Refresh(0)

        End If

    End Sub

    ''' <summary>
    ''' Grows the array by one; the grid's row count equals the upper bound, so element 0 never
    ''' appears as a row.
    ''' </summary>
    Private Sub IncluiNovaLinhaEmpresa()
        ReDim Preserve locMatrizEmpresa(UBound6(locMatrizEmpresa, 1) + 1)
        trgEmpresa.Rows = UBound6(locMatrizEmpresa, 1)
        trgEmpresa.Refresh(0)

    End Sub
    ''' <summary>
    ''' Initialises the form: the reference date and default selection range, the unit-breaking
    ''' level from InstalacaoGeral, and the mask used by the lookups. Ctrl+F4 is sent to close the
    ''' form when the global reference date is invalid or the installation setting is missing or
    ''' blank.
    ''' </summary>
    Public Sub Form_Load()

        Try


            Call ajustaPropriedadesPadrao(CType(MyBase.Form, VBLibrary.VB6Form))

            locVersaoProg = 1


            If Not IsDate6(glbDtRef) Then
                ' Execution continues after this keystroke, so the remaining setup still runs.
                SendKeys("^{F4}", False)
            End If

            locDtRef = glbDtRef
            mskDtRefDesconto.Text = Format6(locDtRef, "mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtDe = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            ' End date is the last day of the reference month: add one month, then subtract one
            ' day, e.g. the 1st of April gives the 30th of April.
            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            If Not supCreateRecordset("InstalacaoGeral", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoGeral) Then
                Exit Sub
            End If
            If snpInstalacaoGeral.EOF Then
                SendKeys("^{F4}", False)
                Exit Sub
            ElseIf IsNull(snpInstalacaoGeral.Fields("InQuebraValeTransporte").Value) Then
                SendKeys("^{F4}", False)
                Exit Sub
            ElseIf Trim(CStr(snpInstalacaoGeral.Fields("InQuebraValeTransporte").Value & "")) = "" Then
                SendKeys("^{F4}", False)
                Exit Sub
            Else
                locInQuebraVale = CShort(snpInstalacaoGeral.Fields("InQuebraValeTransporte").Value)
            End If
            snpInstalacaoGeral.Close()
            ' With breaking off, lookups use a single-space unit; otherwise the main organogram
            ' and its mask are loaded for LeEmpresaTransp and LeLinhaTransp.
            If locInQuebraVale = 0 Then
                locTeste = Space(1)
            Else
                locCdOrganograma = ProcuraOrganogramaPrincipal()
                LocMascara = ProcuraMascaraLotacao(locCdOrganograma)
            End If

            locVerbaBase = 3057
            locVerbaCalculado = 1010
            locVerbaFuncionario = 1011
            locVerbaEmpresa = 1012


            ' Help buttons on the code columns raise trgEmpresa_ButtonClick.
            trgEmpresa.Column(1).HelpButton = True
            trgEmpresa.Column(3).HelpButton = True

            LimpaForm()


        Catch e As System.Exception

            supTrataErro(Err(), Nothing)

        Finally

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Prints "code - description" for a position with option &lt;N&gt;, then a blank line, and
    ''' clears the position-break flag so the heading is not repeated.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)


        modFOLHA.locSQL = CStr(parCdCargo) & " - " & parDsCargo
        supImprimeLinha(modFOLHA.locSQL, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = False

    End Sub
    ''' <summary>
    ''' Prints the open unit names for levels 1 to parNivel, each indented by as many spaces as its
    ''' level number, e.g. a level-2 unit gets two leading spaces.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

        locImprimeCabecalho = False

        For LocControle = 1 To parNivel

            modFOLHA.locSQL = String6(CInt(locTabNiveis(LocControle).Nivel), " ") & locTabNiveis(LocControle).nome
            supImprimeLinha(modFOLHA.locSQL, "<N>")
        Next

        supImprimeLinha("", "")
    End Sub
    ''' <summary>
    ''' Prints a unit's totals only for levels within the totalisation level and only when it
    ''' counted employees. It also flags a page break when the current unit is within the page-break
    ''' level and asks for headings to be reprinted. The line holds the employee count and voucher
    ''' total, each right-aligned in 10 columns with thousands grouping, e.g. 1234 becomes "1,234"
    ''' with five leading spaces in an English locale.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)


        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos = 0 Then
                Exit Sub   ' se não tem empregados para imprimir total nem cabeçalho deve imprimir
            End If

            If snpControleQuebra.Fields("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If

            locImprimeCabecalho = True

            If locImprimeTotal Then
                supImprimeLinha("", "")
                locImprimeTotal = False
            End If

            supImprimeLinha(String6(133, "="), "")
            supImprimeLinha("            " & locTabNiveis(Nivel).nome, "<N><CR>")
            loclinhaDetalhe = ""

            loclinhaDetalhe = loclinhaDetalhe & Space(10 - Len6(Format6(locTabNiveis(Nivel).reglidos, "#,###,##0", 0, 0)))
            loclinhaDetalhe = loclinhaDetalhe & Format6(locTabNiveis(Nivel).reglidos, "#,###,##0", 0, 0)
            loclinhaDetalhe = loclinhaDetalhe & "  "

            loclinhaDetalhe = loclinhaDetalhe & Space(45)

            loclinhaDetalhe = loclinhaDetalhe & Space(10 - Len6(Format6(locTabNiveis(Nivel).ValAtu, "#,###,##0", 0, 0)))
            loclinhaDetalhe = loclinhaDetalhe & Format6(locTabNiveis(Nivel).ValAtu, "#,###,##0", 0, 0)

            supImprimeLinha(loclinhaDetalhe, "")

        End If
    End Sub
    ''' <summary>
    ''' Resets one slot's accumulators. With ZeraNivel set, its unit identity is blanked; otherwise
    ''' it is loaded from the current control row with the name "masked code-nmLotacao".
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra.Fields("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra.Fields("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra.Fields("nmLotacao").Value
        End If

        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).valor2 = 0
        locTabNiveis(Nivel).reglidos = 0
    End Sub
    ''' <summary>
    ''' Returns cdOrganograma from the first Empresa row, or 0 when the table is empty or cannot be
    ''' opened, since Exit Function leaves the Short default.
    ''' </summary>
    Private Function ProcuraOrganogramaPrincipal() As Short
        If Not supCreateRecordset("Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpEmpresa) Then
            Exit Function
        End If
        ProcuraOrganogramaPrincipal = If(snpEmpresa.EOF, 0, snpEmpresa.Fields("cdOrganograma").Value)
        snpEmpresa.Close()
    End Function


End Class
