' Prints the body of a contribution report and handles pending guides. It prints the page header
' with company or tomador lines, builds a level-break hierarchy from the Lotacao table in
' locTabNiveis, prints per-level employee counts, reads FPAS and installation settings, and
' updates or deletes GpsPendente rows. The methods share class state: glbSQL serves both as query
' text and as a print-line buffer, and locTabNiveis is filled by Inicializar_Array_De_Niveis and
' read by the name and total printers. glbItemSelect is loaded before each pair of
' supRetiraRetorno calls, which return the competence first and the branch second.
' ImprimeGPSPendente reads snpgpsPendente without opening it, so the caller must have positioned
' that recordset first.
Imports System.Math
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUCONSTS
Imports SULibrary.modSUEVENTLOG
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUABOUT
Imports SULibrary.modSUMENSAGEM
Imports SULibrary.modSUTIME
Imports SULibrary.modSUCAD
Imports SULibrary.modSUCADPESQUISA
Imports SULibrary.modSUUSUARIO
Imports SULibrary.modSUSENHA
Imports SULibrary.modSUREL
Imports SULibrary.modSUFILTROS
Imports SULibrary.modSUMODULOS
Imports SULibrary.modSUCONTROLBOX
Imports SULibrary.modSUCADFORM
Imports SULibrary.modSULIBEXTERNO
Imports SULibrary.modSUVARREDURA
Imports SULibrary.modSUGERADOR
Imports SULibrary.modSUREGISTROS
Imports SULibrary.modSUINI
Imports SULibrary.modSUCARGA
Imports SULibrary.modSUTOOLBAR
Imports SULibrary.modSUAUDITORIA
Imports SULibrary.modSUPRINTEXCEL
Imports SULibrary.modSUPRINTTOTAL
Imports SULibrary.modSUSISLOG
Imports SULibrary.modSUESPERA
Imports SULibrary.modSUTABELASAUXILIARES
Imports SULibrary.modSUIMPRIMIRGRID
Imports Microsoft.VisualBasic
Imports SUControls
Imports GPeSocial
Imports GP.Comum


Partial Public Class clrEmissaoGps
    Inherits SULibrary.SUControlador

    Private Sub ImprimeCabecalho()

        Dim flEmpresa As String
        Dim bFilial As Short

        ' Prints three 132-column lines: a dashed rule, the column titles, then another dashed
        ' rule.
        supMontaLinha(locLinha, String6(132, "-"), 132, "E")
        supImprimeLinha(locLinha.Value)


        supMontaLinha(locLinha, "Matric/Contr. " & _
                "Nome                            " & _
                "Data Adm.  Cat.Trab.  Ag.Nocivo   Base Calculo" & _
                "   Base Calculo 13o   Contrib. Segurado", 132, "E")

        supImprimeLinha(locLinha.Value)

        supMontaLinha(locLinha, String6(132, "-"), 132, "E")
        supImprimeLinha(locLinha.Value)

        ' A positive locFilial selects that branch for the company lookup; zero or less falls back
        ' to the branch stored on the current snpEmpresa row.
        If locFilial > 0 Then
            bFilial = locFilial
        Else
            bFilial = snpEmpresa("cdFilial").Value
        End If

        ' In worker mode the company name is kept in flEmpresa, and locNmEmpresa is reused as an
        ' optional second header line. It holds the tomador name with a "TOMADOR: " prefix when
        ' the guide has an entity code above zero, a fixed caption for category 2, or an empty
        ' string, in which case the second line is skipped.
        If OptInGeraTrabalhador.Value Then
            If modGPGPS.glbGuiaGPS(LocX).cdEntidade > 0 Then
                Call buscadadosempresa(bFilial)
                ' The copy must come first, because the next call leaves the tomador name in
                ' locNmEmpresa, which the following line then prefixes.
                flEmpresa = locNmEmpresa
                Call BuscaDadosTomador(modGPGPS.glbGuiaGPS(LocX).cdEntidade)
                locNmEmpresa = "TOMADOR: " & locNmEmpresa
            ElseIf modGPGPS.glbGuiaGPS(LocX).tpCategoriaTrabalhador = 2 Then
                Call buscadadosempresa(bFilial)
                flEmpresa = locNmEmpresa
                locNmEmpresa = "CONTRIBUINTES INDIVIDUAIS"
            Else
                Call buscadadosempresa(bFilial)
                flEmpresa = locNmEmpresa
                locNmEmpresa = ""
            End If
        Else
            Call BuscaDadosTomador(modGPGPS.glbGuiaGPS(LocX).cdEntidade)
        End If


        ' With a header level set, the lotação path replaces the company lines. Otherwise the
        ' names are printed left-aligned in 59 columns, followed by a blank line.
        If locNivelCabecalho > 0 Then
            Call imprimenomelotacoes(locNivelCabecalho)
        Else
            supMontaLinha(locLinha, "EMPRESA: " & flEmpresa, _
                    59, "E")
            supImprimeLinha(locLinha.Value)

            If locNmEmpresa <> "" Then
                supMontaLinha(locLinha, locNmEmpresa, 59, "E")
                supImprimeLinha(locLinha.Value)
            End If

            supImprimeLinha()
        End If

    End Sub

    Private Sub ImprimeGPSPendente(ByVal parDados As Object)

        ' The flag stays True while the pending guide is being printed and is cleared at L0.
        locProcessandoPendente = True

        Dim Lsupervisao As String

        locIndNivel = 0

        locMatriculaAnt = 0
        locSeqAnt = 0


        ' The two supRetiraRetorno calls read parDados through glbItemSelect in order: the first
        ' value becomes the competence date and the second the branch, which is also copied into
        ' locFilial for the header.
        glbItemSelect = parDados
        locDtCompetencia = CDate6(supRetiraRetorno)
        locFilial1 = supRetiraRetorno

        locFilial = locFilial1

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If chkEmissaoGPSPendente.Value <> 0 Then

            ' Report 174 is initialised once per run; locAbriuRelatorio stops later pending items
            ' from reopening it. If initialisation fails, nothing is printed.
            If locAbriuRelatorio = False Then
                If supInicializaRelatorio(parCdRelatorio:=174, parParametros:="<@<SR>@>") = False Then
                    GoTo L0
                End If
                locAbriuRelatorio = True
            End If
        End If


        ' Loads the lotações of the selected organogram, limited to levels up to the header level
        ' when one is set. Ordering by lotação code lets level breaks follow the code hierarchy.
        glbSQL = "Select * from Lotacao " &
                "where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL &
                " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If


        glbSQL = glbSQL & " order by Lotacao.CdLotacao"
        If Not supCreateRecordset(SQL:=glbSQL, _
                     Banco:=glbDataBaseEmpresa, _
                     BancoODBC:=glbDatabaseEmpresaODBC, _
                     TipoRecordset:=dbOpenDynaset, _
                     Plataforma:=glbPlataforma, _
                     Recordset:=snpControleQuebra) Then

            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If


        ' With no lotação rows, the guide is not printed and control goes to the common exit.
        If snpControleQuebra.EOF Then
            snpControleQuebra.Close()
            GoTo L0
        End If

        snpControleQuebra.MoveFirst()

        ' Slot 0 holds the grand total, and slots 1 to locNivelCabecalho hold one lotação per
        ' level. With no header level, the array still has slot 1 so level 1 can be stored.
        If locNivelCabecalho > 0 Then
            VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
        End If

        'Inicializar Nivez Zero que se constitui nos Totais Gerais
        With locTabNiveis(0)
            .Nivel = 0
            .cdLotacao = ""
            .nome = "Total Geral"
            .ValAtu = 0
            .reglidos = 0
        End With

        ' Level-break analysis is seeded with the level of the first lotação in code order.
        Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)


        ' Pending values are added to the running accumulators. For example, a pending VlTotal of
        ' 150.00 on accumulators at zero gives 150.00. If the emission box is unchecked, nothing
        ' is printed and the sums carry over into the next pending item.
        locVljurosMultaPendente = snpgpsPendente("VlJuros").Value
        locVlTotalPendente = snpgpsPendente("VlTotal").Value
        locVlINSSPendente = snpgpsPendente("VlINSS").Value
        locVlEntidadesPendente = snpgpsPendente("VlEntidades").Value

        locVlTotalAcumulado = locVlTotalAcumulado + locVlTotalPendente
        locVlEntidadesAcumulado = locVlEntidadesAcumulado + locVlEntidadesPendente
        locVljurosMultaAcumulado = locVljurosMultaAcumulado + locVljurosMultaPendente
        locVlINSSAcumulado = locVlINSSAcumulado + locVlINSSPendente


        If chkEmissaoGPSPendente.Value <> 0 Then
            ' Prints one copy per via, each followed by a form feed (Chr(12)) so the next copy
            ' starts on a new page. Val returns 0 for empty or non-numeric text, and then no copy
            ' is printed.
            For LocNrVias = 1 To Val(MskNrVias.Text)

                Call ImprimeGPS()

                Lsupervisao = Chr(12)
                supImprimeLinha(Lsupervisao)
            Next
            ' Accumulators are reset only after the copies are printed, so every via shows the
            ' same totals.
            locVlTotalAcumulado = 0
            locVlEntidadesAcumulado = 0
            locVljurosMultaAcumulado = 0
            locVlINSSAcumulado = 0

        End If

' Common exit for the empty and failed-report cases: clears the pending flag and restores the
' cursor.
L0:
        locProcessandoPendente = False
        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        ' glbSQL is borrowed as a line buffer. For example, code 12 with "Gerente" prints "12 -
        ' Gerente", followed by a blank line.
        glbSQL = parCdCargo & " - " & parDsCargo

        supImprimeLinha(parLinha:=glbSQL, parFormato:="<N>")

        supImprimeLinha()

        ' Resetting the flag means the cargo heading is printed once per cargo break.
        locQuebrouCargo = 0
    End Sub

    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

        ' Prints levels 1 to parNivel, skipping slot 0 (the grand total). Each name is indented by
        ' as many spaces as its level number, so a level-3 lotação starts after three spaces.
        For locContador = 1 To parNivel

            glbSQL = String6(locTabNiveis(locContador).Nivel, " ") & _
                    locTabNiveis(locContador).nome

            supImprimeLinha(parLinha:=glbSQL, parFormato:="<N>")
        Next


        supImprimeLinha()

    End Sub

    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        ' Only levels at or above the totalisation depth (a number less than or equal to
        ' nrNivelTotalizacao) print a total, and a level with no records read prints nothing.
        If Nivel <= _
                dadosSelecaoFuncionario.nrNivelTotalizacao Then

            If locTabNiveis(Nivel).reglidos = 0 Then
                Exit Sub
            End If


            ' Asks for a page break (-1 is the VB True value) when the current lotação is at or
            ' above the page-break level and a page has not just been skipped.
            If snpControleQuebra("nrNivel").Value <= _
                    dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then

                locSaltarDePagina = -1

            End If


            ' Requests a new header for the section that follows this total.
            locImprimeCabecalho = -1

            If locImprimeTotal Then
                supImprimeLinha()
                locImprimeTotal = 0
            End If


            supImprimeLinha(parLinha:=locTabNiveis(Nivel).nome, _
                        parFormato:="<CR>")

            ' The count is placed after 61 spaces and right-aligned in four characters by the
            ' "@@@@" format, so 7 prints as "   7".
            supImprimeLinha(parLinha:=String6(61, " ") _
                    & "Quantidade de Funcionarios: " & _
                    Format6(locTabNiveis(Nivel).reglidos, "@@@@"))

        End If
    End Sub

    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        ' A non-zero ZeraNivel blanks the slot. Otherwise the slot takes the current
        ' snpControleQuebra row: its level number, its code, and a label made of the code edited
        ' with locMascara, a dash and the lotação name.
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = _
                    snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = _
                    supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & _
                    "-" & snpControleQuebra("nmLotacao").Value
        End If

        ' Both paths reset the value and record counters, so a reused slot starts counting from
        ' zero.
        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0
    End Sub

    Private Sub LeFpasTomador()
        ' LoccdPagtoTom stays 0 when a query fails or no FPAS row matches.
        LoccdPagtoTom = 0

        glbSQL = "SELECT * from InstalacaoFpas where "

        ' The first character of the activity combo is quoted with Chr(34), and the tomador
        ' inscription is compared as a number.
        glbSQL = glbSQL & "TpAtividade = " & Chr(34) & Left(CboTpAtividade.Text, 1) & Chr(34)

        glbSQL = glbSQL & " AND NrInscricao = " & CDbl(locInscricaoTom)

        If Not supCreateRecordset(SQL:=glbSQL, _
                        Banco:=glbDataBaseEmpresa, _
                        BancoODBC:=glbDatabaseEmpresaODBC, _
                        TipoRecordset:=dbOpenDynaset, _
                        Plataforma:=glbPlataforma, _
                        Recordset:=snpFPASTomador) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' With no FPAS row for the tomador's own inscription, the lookup retries with inscription
        ' 0 for the same activity type.
        If snpFPASTomador.EOF Then
            snpFPASTomador.Close()
            glbSQL = "SELECT * from InstalacaoFpas where "

            glbSQL = glbSQL & "TpAtividade = " & Chr(34) & Left(CboTpAtividade.Text, 1) & Chr(34)

            glbSQL = glbSQL & " AND NrInscricao = " & 0

            If Not supCreateRecordset(SQL:=glbSQL, _
                            Banco:=glbDataBaseEmpresa, _
                            BancoODBC:=glbDatabaseEmpresaODBC, _
                            TipoRecordset:=dbOpenDynaset, _
                            Plataforma:=glbPlataforma, _
                            Recordset:=snpFPASTomador) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

        End If

        If snpFPASTomador.EOF = False Then
            LoccdPagtoTom = snpFPASTomador("cdPagamentoGps").Value
        End If

        snpFPASTomador.Close()
    End Sub

    Private Sub LeituraInstalacao()

        ' An empty via count defaults to 1, which ImprimeGPSPendente relies on for its copy loop.
        If MskNrVias.Text = "" Then
            MskNrVias.Text = "1"
        End If

        'pegando os dados da Instalacao
        glbSQL = "SELECT * from InstalacaoGPS  "

        If Not supCreateRecordset(SQL:=glbSQL, _
                     Banco:=glbDataBaseEmpresa, _
                     BancoODBC:=glbDatabaseEmpresaODBC, _
                     TipoRecordset:=dbOpenDynaset, _
                     Plataforma:=glbPlataforma, _
                     Recordset:=SnpInstalGPS) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        locCdAfastamentoMaternidade = 0
        ' Looks up the absence code linked to the installation's verba. It stays 0 when none
        ' exists, and the result is read from glbSnapShot because no recordset argument is given.
        glbSQL = "SELECT cdAfastamento FROM motivoAfastamentoIntervalo WHERE cdVerbaHorasDia = " & SnpInstalGPS("cdverba").Value
        If Not supCreateRecordset(SQL:=glbSQL, _
                                Banco:=glbDataBaseEmpresa, _
                                BancoODBC:=glbDatabaseEmpresaODBC, _
                                TipoRecordset:=dbOpenDynaset, _
                                Plataforma:=glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            locCdAfastamentoMaternidade = glbSnapShot("cdAfastamento").Value
        End If

        glbSnapShot.Close()


        'Lendo a tabela de FPAS da Empresa
        glbSQL = "Select * From InstalacaoFpas Where "

        glbSQL = glbSQL & " TpAtividade = " & Chr(34) & Left(CboTpAtividade.Text, 1) & Chr(34)

        glbSQL = glbSQL & " AND NrInscricao = " & CDbl(locInscricao)

        If Not supCreateRecordset(SQL:=glbSQL, _
                        Banco:=glbDataBaseEmpresa, _
                        BancoODBC:=glbDatabaseEmpresaODBC, _
                        TipoRecordset:=dbOpenDynaset, _
                        Plataforma:=glbPlataforma, _
                        Recordset:=SnpFPASEmpresa) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        'Filial
        If SnpFPASEmpresa.EOF = False Then
            If IsNull(SnpFPASEmpresa("inPagamento").Value) Then

                lblCriterio.Caption = "Geral"
                chkEmitirPorFilial.Value = 0
                MskCdFilial.Clear()

            Else

                If optinGeraTomador.Value Then
                    lblCriterio.Caption = "Geral"
                    chkEmitirPorFilial.Value = 0
                    MskCdFilial.Clear()

                Else

                    If SnpFPASEmpresa("inPagamento").Value = "F" Then

                        lblCriterio.Caption = "Filial"
                        chkEmitirPorFilial.Value = 1

                        MskCdFilial.Description = "Todas"
                        MskCdFilial.Text = "0"


                    Else

                        lblCriterio.Caption = "Geral"
                        chkEmitirPorFilial.Value = 0
                        MskCdFilial.Clear()

                    End If

                End If

            End If

        End If

        SnpFPASEmpresa.Close()

        If SnpInstalGPS.EOF = False Then


            'DELETANDO TODAS AS INCONSTENCIAS GERADAS ANTERIORMENTE
            glbSQL = "Delete from GpsPendente "

            glbSQL = glbSQL & " WHERE "
            ' Deletes pending guides whose total exceeds the installation limit. The limit is
            ' formatted with two decimals and converted to American format, so the SQL literal
            ' uses a decimal point, as in 10.00.
            glbSQL = glbSQL & " VlTotal > " & supConverteNumeroFormatoAmericano(Format6(SnpInstalGPS("vlLimite").Value, "0.00"))

            If Not supCreateRecordset(SQL:=glbSQL, _
                            Banco:=glbDataBaseEmpresa, _
                            BancoODBC:=glbDatabaseEmpresaODBC, _
                            TipoRecordset:=dbOpenSnapshot, _
                            Plataforma:=glbPlataforma) Then
                Exit Sub
            End If

            SnpInstalGPS.Close()

        End If

    End Sub

    Private Sub MarcaGpsPendenteComoEmitida(ByVal PFilial As Object)


        ' Any runtime error jumps to L0, where supVerificaErro decides between retrying and
        ' clearing the form.
        On Error GoTo L0


        ' Walks the saved pending entries from index 1 upward. Each entry is split into a
        ' competence date and a branch, but the SQL filters on PFilial.
        For locIndice = 1 To VB6ArrayMethods.UBound6(gpsPendentesSalva, 1)

            glbItemSelect = CStr(gpsPendentesSalva(locIndice))

            locDtCompetencia = supRetiraRetorno
            locFilial1 = supRetiraRetorno


            glbSQL = "Select * From GpsPendente Where "

            glbSQL = glbSQL & " TpAtividade = " & Chr(34) & Left(CboTpAtividade.Text, 1) & Chr(34)
            ' Dates are written as #mm/dd/yyyy# literals so the database reads them month-first
            ' regardless of the regional format.
            glbSQL = glbSQL & " AND dtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "#"

            glbSQL = glbSQL & (" AND CdFilial = " & PFilial)

            ' Worker mode filters by the company inscription; otherwise the tomador's inscription
            ' type and number are used.
            If OptInGeraTrabalhador.Value Then
                glbSQL = glbSQL & " AND tpInscricao = " & locTpInscricao
                glbSQL = glbSQL & " AND NrInscricao = " & CDbl(locInscricao)
            Else
                glbSQL = glbSQL & " AND tpInscricao = " & locTpInscricaoTom
                glbSQL = glbSQL & " AND NrInscricao = " & CDbl(locInscricaoTom)
            End If

            If Not supCreateRecordset(SQL:=glbSQL, _
                                  Banco:=glbDataBaseEmpresa, _
                                  BancoODBC:=glbDatabaseEmpresaODBC, _
                                  TipoRecordset:=dbOpenDynaset, _
                                  Plataforma:=glbPlataforma, _
                                  Recordset:=snpgpsPendente) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpgpsPendente.EOF = False Then

                ' A row that already has an emission date is left untouched and the loop moves to
                ' the next entry.
                If IsDate6(snpgpsPendente("Dtemissao").Value) Then
                    GoTo REGISTROPENDENTEJAEMITIDO
                End If


                glbSQL = "UPDATE GpsPendente SET "

                glbSQL = glbSQL & " DtEmissao = #" & Format6(Now, "mm/dd/yyyy") & "#, "
                ' Prefixing "01/" to the month/year text of the competence field turns it into the
                ' first day of that month before it is reformatted as a date literal.
                glbSQL = glbSQL & " DtCompetenciaEmitida = #" & Format6("01/" & Me.mskdtCompetencia.FormattedText, "mm/dd/yyyy") & "#"

                glbSQL = glbSQL & " WHERE "

                glbSQL = glbSQL & " TpAtividade = " & Chr(34) & Left(CboTpAtividade.Text, 1) & Chr(34)
                glbSQL = glbSQL & " AND dtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "#"

                glbSQL = glbSQL & (" AND CdFilial = " & PFilial)

                If OptInGeraTrabalhador.Value Then
                    glbSQL = glbSQL & " AND tpInscricao = " & locTpInscricao
                    glbSQL = glbSQL & " AND NrInscricao = " & CDbl(locInscricao)
                Else
                    glbSQL = glbSQL & " AND tpInscricao = " & locTpInscricaoTom
                    glbSQL = glbSQL & " AND NrInscricao = " & CDbl(locInscricaoTom)
                End If

                If Not supCreateRecordset(SQL:=glbSQL, _
                                Banco:=glbDataBaseEmpresa, _
                                BancoODBC:=glbDatabaseEmpresaODBC, _
                                TipoRecordset:=dbOpenSnapshot, _
                                Plataforma:=glbPlataforma) Then

                    Exit Sub
                End If
            End If
REGISTROPENDENTEJAEMITIDO:
        Next


        '###########################################
        '### Elimina as entradas de pendente referentes a este periodo.
        '###########################################
        glbSQL = "delete from GpsPendente "

        glbSQL = glbSQL & " WHERE "

        glbSQL = glbSQL & " TpAtividade = " & Chr(34) & Left(CboTpAtividade.Text, 1) & Chr(34)
        glbSQL = glbSQL & " AND dtCompetencia = #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#"

        glbSQL = glbSQL & (" AND CdFilial = " & PFilial)
        If OptInGeraTrabalhador.Value Then
            glbSQL = glbSQL & " AND tpInscricao = " & locTpInscricao
            glbSQL = glbSQL & " AND NrInscricao = " & CDbl(locInscricao)
        Else
            glbSQL = glbSQL & " AND tpInscricao = " & locTpInscricaoTom
            glbSQL = glbSQL & " AND NrInscricao = " & CDbl(locInscricaoTom)
        End If

        If Not supCreateRecordset(SQL:=glbSQL, _
                        Banco:=glbDataBaseEmpresa, _
                        BancoODBC:=glbDatabaseEmpresaODBC, _
                        TipoRecordset:=dbOpenSnapshot, _
                        Plataforma:=glbPlataforma) Then
            Exit Sub
        End If

        ' Keeps normal completion from falling into the error handler.
        Exit Sub


L0:


        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' Result 1 retries the failing statement with Resume; result 2 clears the form. Any other
        ' result ends the method.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(MyBase.Form)

        End Select


    End Sub

    Public Sub mskcdFilial_Enter()
        Try

        Catch EX As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
