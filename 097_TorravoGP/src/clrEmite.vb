' Formats a branch's registration number and address, loads the grid of employees already issued a
' PppControle record, and switches the screen between normal and reprint mode.
' chkReimpressao_Leave enables the "Seleciona" button and shows mskDtEmissaoAte. CarregaGrid needs
' that field to hold a valid date, and it uses the filters in dadosSelecaoFuncionario. CarregaGrid
' fills locMatrizMatricula and sizes trgmatricula from it, then enables "Imprime". BuscaCGCFilial
' and BuscaDadosEmpresa share one way of building the registration number. Each one writes its
' result into class-level fields (LocCGCLot, or LocCGC and the address fields) for later code to
' read.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUGRID
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clrEmite
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' snpProcesso holds CarregaGrid's result set and is closed in that method's Finally block, so
    ''' it is never open after CarregaGrid returns.
    ''' </summary>
    Dim snpProcesso As DAORecordset
    Dim snpInst As DAORecordset
    Dim snpWk As DAORecordset
    Dim snpwk2 As DAORecordset
    Dim snpTemp As DAORecordset

    Dim locprivez As Short
    Dim locPag As Short
    Dim locContlin As Short
    Dim loccdEvento As Short
    Dim loccdOcorrencia As Double
    Dim loccdNivel As Short
    Dim locContador As Double
    Dim locContador2 As Double

    ''' <summary>
    ''' Rows loaded by CarregaGrid. Slot 0 stays empty, so UBound equals the number of records.
    ''' campo1 to campo7 hold sqPPP, competence date, emission date, formatted matricula,
    ''' sqContrato, nmPessoa and a flag that starts as "Não".
    ''' </summary>
    Dim locMatrizMatricula() As typQualquer

    Dim locMatrizEmissao() As typQualquer
    ''' <summary>
    ''' Length of the lotação code prefix used to group grid rows by heading level; 0 when no
    ''' heading level applies, and then the prefix column and its ORDER BY term are left out of the
    ''' query.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    ''' <summary>
    ''' Set by CarregaGrid to the larger of the totalization level and the page-break level.
    ''' </summary>
    Dim locNivelCabecalho As Short
    Dim locnrEndereco As Double
    Dim LocCdAtividade As Double
    Dim locnrPPP As Double
    Dim loccdAgente As Short
    Dim locInBusca As Short
    Dim locDtProxima As Object
    Dim LocdtIncicial As Object

    Dim locMatrizPeriodo() As typQualquer

    Dim locCdCargo As Short

    Dim locInJaImprimiuFuncao As Object
    Dim LocContadorVia As Short
    Dim locAdicionarnaMatriz As Boolean

    ''' <summary>
    ''' Screen controls bound WithEvents; the methods here read and toggle them directly, so
    ''' renaming one breaks the matching handler wiring.
    ''' </summary>
    Public WithEvents mskDtEmissaoAte As SUControls.ISUMask
    Public WithEvents mskDtEmissao As SUControls.ISUMask
    Public WithEvents trgmatricula As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents chkReimpressao As SUControls.ISUCheckBox
    Public WithEvents fraControle As SUControls.ISUFrame
    Public WithEvents optSimula As SUControls.ISUOptionButton
    Public WithEvents optAtualiza As SUControls.ISUOptionButton
    Public WithEvents fraEmissao As SUControls.ISUFrame
    Public WithEvents picTabs As SUControls.ISUSSTab

    ''' <summary>
    ''' Builds the formatted registration number of branch PFilial into LocCGCLot. If the query
    ''' fails, LocCGCLot is left unchanged. If no row comes back, it is set to an empty string.
    ''' </summary>
    Private Sub BuscaCGCFilial(ByVal PFilial As Object)
        Dim snpFilial As DAORecordset = Nothing

        If (Not supCreateRecordset("SELECT " & vbCrLf & _
                "                Empresa.NrInscricao as NrInscricaoEmpresa" & vbCrLf & _
                "                ,Filial.NrInscricao as NrInscricaoFilial" & vbCrLf & _
                "                ,Empresa.TpInscricao " & vbCrLf & _
                "            FROM Filial, Empresa " & vbCrLf & _
                "            WHERE Filial.CdFilial = " & PFilial, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFilial)) = 0 Then
            Try
                If Not snpFilial.EOF Then
                    ' The first 8 digits of the company number (padded to 14) are joined to the
                    ' first 6 characters of the branch number (padded to 6). For example, company
                    ' 12345678000190 and branch 190 give "12345678" & "000190" = "12345678000190".
                    locInscricaoFilial = Mid(Format6(snpFilial("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & Format6(Mid(snpFilial("NrInscricaoFilial").Value, 1, 6), "000000")
                    ' tpInscricao selects the layout. Types 1 and 4 get punctuation, types 2 and 3
                    ' stay as plain 14 digits, and any other value leaves LocCGCLot as it was.
                    If snpFilial("tpInscricao").Value = 1 Then
                        LocCGCLot.Value = Format6(Format6(locInscricaoFilial, "00000000000000"), "@@@@@@@@@@@@@@")
                        ' Inserts separators around the digits. "12345678000190" becomes
                        ' "12.345.678/" plus Format6("000190", "0000-00"), giving
                        ' "12.345.678/0001-90".
                        LocCGCLot.Value = Mid(LocCGCLot.Value, 1, 1) & Mid(LocCGCLot.Value, 2, 1) & "." & Mid(LocCGCLot.Value, 3, 1) & Mid(LocCGCLot.Value, 4, 1) & Mid(LocCGCLot.Value, 5, 1) & "." & Mid(LocCGCLot.Value, 6, 1) & Mid(LocCGCLot.Value, 7, 1) & Mid(LocCGCLot.Value, 8, 1) & "/" & Format6(Mid(LocCGCLot.Value, 9, 6), "0000-00")
                    ElseIf snpFilial("tpInscricao").Value = 2 Then
                        LocCGCLot.Value = Format6(Format6(locInscricaoFilial, "00000000000000"), "@@@@@@@@@@@@@@")
                    ElseIf snpFilial("tpInscricao").Value = 3 Then
                        LocCGCLot.Value = Format6(Format6(locInscricaoFilial, "00000000000000"), "@@@@@@@@@@@@@@")
                    ElseIf snpFilial("tpInscricao").Value = 4 Then
                        LocCGCLot.Value = Format6(Format6(locInscricaoFilial, "00000000000"), "@@@@@@@@@@@")
                        ' Type 4 keeps 11 characters laid out as ddd.ddd.ddd - dd, with spaces
                        ' around the dash, unlike the type 1 layout.
                        LocCGCLot.Value = Mid(LocCGCLot.Value, 1, 1) & Mid(LocCGCLot.Value, 2, 1) & Mid(LocCGCLot.Value, 3, 1) & "." & Mid(LocCGCLot.Value, 4, 1) & Mid(LocCGCLot.Value, 5, 1) & Mid(LocCGCLot.Value, 6, 1) & "." & Mid(LocCGCLot.Value, 7, 1) & Mid(LocCGCLot.Value, 8, 1) & Mid(LocCGCLot.Value, 9, 1) & " - " & Mid(LocCGCLot.Value, 10, 1) & Mid(LocCGCLot.Value, 11, 1)
                    End If
                Else
                    ' A branch code with no matching row yields an empty number rather than
                    ' keeping a value from an earlier call.
                    LocCGCLot.Value = ""
                End If
            Finally
                ' Runs on both normal exit and exception, but only when the query succeeded, since
                ' the Try sits inside the success test.
                snpFilial.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads the branch name, UF, city, complement, address number, economic activity code and
    ''' registration number (into LocCGC, using the same rules as BuscaCGCFilial). It then looks up
    ''' the street address by one of two routes, chosen by cdLogradouro.
    ''' </summary>
    Private Sub BuscaDadosEmpresa(ByVal PFilial As Object)
        Dim snpFilial As DAORecordset = Nothing

        If (Not supCreateRecordset("SELECT " & vbCrLf & _
                "                Filial.CdUF" & vbCrLf & _
                "                ,Filial.CdPais" & vbCrLf & _
                "                ,Filial.CdMunicipio" & vbCrLf & _
                "                ,Filial.NmFilial" & vbCrLf & _
                "                ,Filial.CdLogradouro" & vbCrLf & _
                "                ,Filial.dsComplemento" & vbCrLf & _
                "                ,Filial.NrEndereco" & vbCrLf & _
                "                ,Empresa.NrInscricao as NrInscricaoEmpresa" & vbCrLf & _
                "                ,Filial.NrInscricao as NrInscricaoFilial" & vbCrLf & _
                "                ,Empresa.CdAtividadeEconomica" & vbCrLf & _
                "                ,Empresa.TpInscricao " & vbCrLf & _
                "            FROM Filial, Empresa " & vbCrLf & _
                "            WHERE Filial.CdFilial = " & PFilial, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFilial)) = 0 Then
            Try
                If Not snpFilial.EOF Then
                    locNmEmpresa.Value = CStr(snpFilial("NmFilial").Value)
                    ' The UF lookup result goes to glbItemSelect, while locUF is taken from
                    ' supRetiraRetorno(); the two calls run in this order.
                    glbItemSelect = ProcuraUF(CStr(snpFilial("cdPais").Value), CStr(snpFilial("cdUF").Value))
                    locUF = supRetiraRetorno()
                    LocCidade = ProcuraMunicipio(CStr(snpFilial("cdPais").Value), CStr(snpFilial("cdUF").Value), CStr(snpFilial("cdMunicipio").Value))
                    locdsComplemento = CStr(snpFilial("DsComplemento").Value)
                    locnrEndereco = CDbl(snpFilial("NrEndereco").Value)
                    LocCdAtividade = CDbl(snpFilial("CdAtividadeEconomica").Value)

                    ' Same composition as in BuscaCGCFilial: 8 company digits plus 6 branch
                    ' digits, 14 characters in total.
                    locInscricaoFilial = Mid(Format6(snpFilial("NrInscricaoEmpresa").Value, "00000000000000"), 1, 8) & Format6(Mid(snpFilial("NrInscricaoFilial").Value, 1, 6), "000000")

                    If snpFilial("tpInscricao").Value = 1 Then
                        LocCGC.Value = Format6(Format6(locInscricaoFilial, "00000000000000"), "@@@@@@@@@@@@@@")
                        LocCGC.Value = Mid(LocCGC.Value, 1, 1) & Mid(LocCGC.Value, 2, 1) & "." & Mid(LocCGC.Value, 3, 1) & Mid(LocCGC.Value, 4, 1) & Mid(LocCGC.Value, 5, 1) & "." & Mid(LocCGC.Value, 6, 1) & Mid(LocCGC.Value, 7, 1) & Mid(LocCGC.Value, 8, 1) & "/" & Format6(Mid(LocCGC.Value, 9, 6), "0000-00")
                    ElseIf snpFilial("tpInscricao").Value = 2 Then
                        LocCGC.Value = Format6(Format6(locInscricaoFilial, "00000000000000"), "@@@@@@@@@@@@@@")
                    ElseIf snpFilial("tpInscricao").Value = 3 Then
                        LocCGC.Value = Format6(Format6(locInscricaoFilial, "00000000000000"), "@@@@@@@@@@@@@@")
                    ElseIf snpFilial("tpInscricao").Value = 4 Then
                        LocCGC.Value = Format6(Format6(locInscricaoFilial, "00000000000"), "@@@@@@@@@@@")
                        LocCGC.Value = Mid(LocCGC.Value, 1, 1) & Mid(LocCGC.Value, 2, 1) & Mid(LocCGC.Value, 3, 1) & "." & Mid(LocCGC.Value, 4, 1) & Mid(LocCGC.Value, 5, 1) & Mid(LocCGC.Value, 6, 1) & "." & Mid(LocCGC.Value, 7, 1) & Mid(LocCGC.Value, 8, 1) & Mid(LocCGC.Value, 9, 1) & " - " & Mid(LocCGC.Value, 10, 1) & Mid(LocCGC.Value, 11, 1)
                    End If

                    ' A positive cdLogradouro means the street is recorded in the structured
                    ' street tables, so name, CEP and bairro come from
                    ' Logradouro/PosicaoLogradouro/Bairro. Zero or less means the free-text
                    ' EnderecoFilial row is used.
                    If snpFilial("cdLogradouro").Value > 0 Then
                        ' The result replaces snpFilial, so the Finally block below closes this
                        ' second recordset.
                        If (Not supCreateRecordset("SELECT " & vbCrLf & _
                                "                            Logradouro.nmLogradouro" & vbCrLf & _
                                "                            ,nmTipoLogradouro" & vbCrLf & _
                                "                            ,PosicaoLogradouro.dsSegmento" & vbCrLf & _
                                "                            ,PosicaoLogradouro.cdCEP" & vbCrLf & _
                                "                            ,Bairro.nmBairro" & vbCrLf & _
                                "                            ,Filial.cdPais" & vbCrLf & _
                                "                            ,Filial.cdUF" & vbCrLf & _
                                "                            ,Filial.cdUF" & vbCrLf & _
                                "                            ,Filial.cdUF" & vbCrLf & _
                                "                            ,Filial.cdUF" & vbCrLf & _
                                "                            ,Filial.cdUF" & vbCrLf & _
                                "                            ,Filial.cdUF" & vbCrLf & _
                                "                            ,Filial.cdUF" & vbCrLf & _
                                "                            ,Filial.cdUF" & vbCrLf & _
                                "                            ,Filial.NrEndereco" & vbCrLf & _
                                "                        FROM Filial, PosicaoLogradouro, Bairro, Logradouro, TipoLogradouro " & vbCrLf & _
                                "                        WHERE Filial.cdPais = PosicaoLogradouro.cdPais" & vbCrLf & _
                                "                            AND Filial.cdUF = PosicaoLogradouro.cdUF" & vbCrLf & _
                                "                            AND Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio" & vbCrLf & _
                                "                            AND Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro" & vbCrLf & _
                                "                            AND Filial.cdPais = Bairro.cdPais" & vbCrLf & _
                                "                            AND PosicaoLogradouro.cdBairro = Bairro.cdBairro" & vbCrLf & _
                                "                            AND Filial.cdUF = Bairro.cdUF" & vbCrLf & _
                                "                            AND Filial.CdMunicipio = Bairro.cdMunicipio" & vbCrLf & _
                                "                            AND PosicaoLogradouro.cdBairro = Bairro.cdBairro" & vbCrLf & _
                                "                            AND Filial.cdPais = Logradouro.cdPais" & vbCrLf & _
                                "                            AND Filial.cdUF = Logradouro.cdUF" & vbCrLf & _
                                "                            AND Filial.CdMunicipio = Logradouro.cdMunicipio" & vbCrLf & _
                                "                            AND Filial.CdLogradouro = Logradouro.cdLogradouro" & vbCrLf & _
                                "                            AND PosicaoLogradouro.cdTipoLogradouro = TipoLogradouro.cdTipoLogradouro" & vbCrLf & _
                                "                            AND Filial.CdFilial = " & PFilial, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFilial)) <> 0 Then
                            ' On query failure the method leaves early; the fields set above keep
                            ' their new values, while the address fields keep whatever they held
                            ' before.
                            Exit Sub
                        End If
                        ' Only the street name is stored; nmTipoLogradouro and dsSegmento are
                        ' selected but not read here.
                        LocEndereco = CStr(snpFilial("NmLogradouro").Value)
                        locCep = CStr(snpFilial("cdCep").Value)
                        locBairro = CStr(snpFilial("NmBairro").Value)
                    Else
                        ' Free-text path: the address text and CEP come from EnderecoFilial, and
                        ' the bairro name from Bairro, matched on the branch's country, UF and
                        ' municipality.
                        If (Not supCreateRecordset("SELECT " & vbCrLf & _
                                "                            EnderecoFilial.dsEndereco" & vbCrLf & _
                                "                            ,EnderecoFilial.cdCep" & vbCrLf & _
                                "                            ,Bairro.nmBairro" & vbCrLf & _
                                "                        FROM Filial, EnderecoFilial, Bairro" & vbCrLf & _
                                "                        WHERE Filial.CdFilial = EnderecoFilial.CdFilial" & vbCrLf & _
                                "                            AND Filial.CdMunicipio = Bairro.cdMunicipio" & vbCrLf & _
                                "                            AND Filial.cdUF = Bairro.cdUF" & vbCrLf & _
                                "                            AND Filial.cdPais = Bairro.cdPais" & vbCrLf & _
                                "                            AND Filial.cdPais = Bairro.cdPais" & vbCrLf & _
                                "                            AND EnderecoFilial.cdBairro = Bairro.cdBairro" & vbCrLf & _
                                "                            AND Filial.cdPais = Bairro.cdPais" & vbCrLf & _
                                "                            AND Filial.CdFilial = " & PFilial, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFilial)) <> 0 Then
                            Exit Sub
                        End If

                        ' With no EnderecoFilial row, LocEndereco, locCep and locBairro keep their
                        ' previous values.
                        If Not snpFilial.EOF Then
                            LocEndereco = CStr(snpFilial("DsEndereco").Value)
                            locCep = CStr(snpFilial("cdCep").Value)
                            locBairro = CStr(snpFilial("NmBairro").Value)
                        End If
                    End If
                End If
            Finally
                ' Closes whichever recordset snpFilial points to at this moment.
                snpFilial.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads trgmatricula with every employee contract that has a PppControle record inside the
    ''' selected competence range, optionally also inside an emission date range. Rows are grouped
    ''' by lotação prefix when a heading level is set, then ordered by name or by matricula.
    ''' </summary>
    Private Sub CarregaGrid()
        Dim wcabeca As String = ""
        ' The end date is checked first. If it is invalid, a message is shown, the focus returns
        ' to that field and the grid and array are left untouched.
        If Not IsDate6(mskDtEmissaoAte.FormattedText) Then
            supSMsgBox("Data inválida!", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskDtEmissaoAte)
            Exit Sub
        End If

        wcabeca = "Funcionario"

        ' Zero means no organogram was chosen; the principal one is stored back into
        ' dadosSelecaoFuncionario, so later code also sees it.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())

        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        ' For example, a totalization level of 2 and a page-break level of 3 give a heading level
        ' of 3.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0
        ' The prefix length is the length of the mask text that Monta_Lotacao returns for the
        ' heading level. If that text has 4 characters, rows are grouped by
        ' LEFT(Lotacao.cdLotacao, 4).
        If locNivelCabecalho > 0 Then LocTamanhoMascara = CShort(Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho)))

        ' Dates are sent as 'mm/dd/yyyy' literals. The emission-date filter is added only when the
        ' start date is valid, and then it uses both start and end dates. Extra conditions come
        ' from funSQLSelecao. Order is name then matricula when inOrdemClass is "A", otherwise
        ' matricula then contract, always after the lotação prefix if present.
        If (Not supCreateRecordset("SELECT DISTINCT " & vbCrLf & _
                "                Funcionario.cdMatricula" & vbCrLf & _
                "                ,Funcionario.sqContrato" & vbCrLf & _
                "                ,Pessoa.nmPessoa" & vbCrLf & _
                "                ,PppControle.sqPPP" & vbCrLf & _
                "                ,PppControle.DtCompetencia" & vbCrLf & _
                "                ,PppControle.DtEmissao " & vbCrLf & _
                "                " & If(locNivelCabecalho > 0, ",LEFT(Lotacao.cdLotacao, " & LocTamanhoMascara & ") AS x", "") & vbCrLf & _
                "            FROM Funcionario, Pessoa, Lotacao, PppControle " & vbCrLf & _
                "            WHERE funcionario.cdPessoa = Pessoa.cdPessoa" & vbCrLf & _
                "                AND Funcionario.CdLocal = Lotacao.cdLocal " & vbCrLf & _
                "                AND Funcionario.cdMatricula = PppControle.cdMatricula " & vbCrLf & _
                "                AND Funcionario.sqContrato = PppControle.sqContrato " & vbCrLf & _
                "                " & If(IsDate6(mskDtEmissao.FormattedText), "AND PppControle.DtEmissao BETWEEN '" & Format6(mskDtEmissao.FormattedText, "mm/dd/yyyy") & "' AND '" & Format6(mskDtEmissaoAte.FormattedText, "mm/dd/yyyy") & "'", "") & vbCrLf & _
                "                AND PppControle.DtCompetencia BETWEEN '" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "' AND '" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "'" & vbCrLf & _
                "                AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & vbCrLf & _
                "                " & funSQLSelecao(wcabeca, dadosSelecaoFuncionario) & vbCrLf & _
                "            ORDER BY " & vbCrLf & _
                "                " & If(locNivelCabecalho > 0, "LEFT(Lotacao.cdLotacao, " & LocTamanhoMascara & "),", "") & vbCrLf & _
                "                " & If(dadosSelecaoFuncionario.inOrdemClass.Value = "A", "Pessoa.NmPessoa, Funcionario.cdMatricula, Funcionario.sqContrato", "Funcionario.cdMatricula, Funcionario.sqContrato"), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpProcesso)) = 0 Then
            Try
                ' An empty result shows a message and returns the focus to the start date. The
                ' grid keeps its earlier contents, and the Finally block still closes snpProcesso.
                If snpProcesso.EOF Then
                    supSMsgBox("Não há dados para reimpressão!", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskDtEmissao)
                    Exit Sub
                End If

                ' Resets the array to the single unused slot 0 before refilling, so rows from an
                ' earlier load do not remain.
                ReDim locMatrizMatricula(0)

                Do While Not snpProcesso.EOF
                    ' Grows the array by one per record, so the newest record is always at UBound.
                    ReDim Preserve locMatrizMatricula(UBound6(locMatrizMatricula) + 1)
                    locMatrizMatricula(UBound6(locMatrizMatricula)).campo1 = CStr(snpProcesso("sqPPP").Value)
                    locMatrizMatricula(UBound6(locMatrizMatricula)).campo2 = Format6(snpProcesso("DtCompetencia").Value, "dd/mm/yyyy")
                    locMatrizMatricula(UBound6(locMatrizMatricula)).campo3 = Format6(snpProcesso("DtEmissao").Value, "dd/mm/yyyy")
                    ' The "######-#" mask puts a dash before the last digit, so 1234567 is shown
                    ' as "123456-7".
                    locMatrizMatricula(UBound6(locMatrizMatricula)).campo4 = Format6(snpProcesso("cdMatricula").Value, "######-#")
                    locMatrizMatricula(UBound6(locMatrizMatricula)).campo5 = CStr(snpProcesso("sqContrato").Value)
                    locMatrizMatricula(UBound6(locMatrizMatricula)).campo6 = CStr(snpProcesso("nmPessoa").Value)
                    ' Every loaded row starts with its flag set to "Não".
                    locMatrizMatricula(UBound6(locMatrizMatricula)).campo7 = "Não"
                    snpProcesso.MoveNext()
                Loop
            Finally
                snpProcesso.Close()
            End Try

            trgmatricula.Enabled = True
            ' Because slot 0 is empty, the row count equals UBound, that is, the number of records
            ' loaded.
            trgmatricula.Rows = UBound6(locMatrizMatricula)
            trgmatricula.Refresh()
            supTGPosicionaUltimaLinha(trgmatricula)
            ' Printing becomes available only after a load that returned at least one record.
            sbbButtonBar.Buttons("Imprime").Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' On leaving the reprint checkbox, the screen switches between two modes. When checked, the
    ''' update options are locked to Simula, both frames are disabled, the end date is shown, the
    ''' user is prompted to use Seleciona, and tab 1 is opened. When unchecked, all of that is
    ''' undone and tab 0 is shown. Errors go to supTrataErro.
    ''' </summary>
    Public Sub chkReimpressao_Leave()
        Try
            If Not supValidaCampo(chkReimpressao) Then Exit Sub

            If chkReimpressao.Value <> 0 Then
                ' The reprint branch disables fraControle, so this test keeps the setup and its
                ' message from repeating when the field is left again while still checked.
                If Not fraControle.Enabled Then Exit Sub

                ' Simula is selected before both options are disabled, so the choice cannot be
                ' switched to Atualiza while reprint mode is on.
                optSimula.Value = True
                optAtualiza.Enabled = False
                optSimula.Enabled = False
                fraEmissao.Enabled = False
                fraControle.Enabled = False
                mskDtEmissao.Caption = "Data de Emissão De:"
                mskDtEmissaoAte.Visible = True
                mskDtEmissaoAte.Enabled = True
                sbbButtonBar.Buttons("Seleciona").Enabled = True
                supSMsgBox("Informe a data de emissão DE/ATÉ mais o que indicar no SELECIONA, para filtrar na busca dos que já foram EMITIDOS!", MsgBoxStyle.Exclamation)
                TrocaTab(picTabs, 1)
            Else
                optSimula.Enabled = True
                optAtualiza.Enabled = True
                fraEmissao.Enabled = True
                fraControle.Enabled = True
                mskDtEmissao.Caption = "Data de Emissão:"
                mskDtEmissaoAte.Visible = False
                mskDtEmissaoAte.Enabled = False
                ' Leaving reprint mode enables Imprime right away, while entering it leaves
                ' Imprime as it was until CarregaGrid loads rows.
                sbbButtonBar.Buttons("Imprime").Enabled = True
                sbbButtonBar.Buttons("Seleciona").Enabled = True
                TrocaTab(picTabs, 0)
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
