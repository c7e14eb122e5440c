' Prints a report with control breaks by cargo and by hierarchical level, and looks up the figures
' that feed it: monthly index quotes, daily hours of a schedule, incidence flags of an average
' type, and rows of a work table. Every routine shares state through the module-level fields below
' rather than through parameters, and most queries reuse glbSQL and glbSnapShot. The break
' routines read the current row of snpControleQuebra, and BuscainCorrecao and InsertFichaWork2
' read the current row of snpHistoricoMedia, so those recordsets must be positioned first.
' BuscaSalarioHoraWork and InsertFichaWork2 both need locFichaWork to hold a table name.
#Region " IMPORTS "
Imports VBLibrary
Imports SULibrary
#End Region

Partial Public Module modImprimeMedia

#Region " DAORECORDSET "

    ' Banco de Dados e Recordset
    Dim snpControleQuebra As DAORecordset
    Dim snpFicha As DAORecordset
    Dim snpFuncionario As DAORecordset
    Dim snpLotacao As DAORecordset
    Dim SnpRelatorio As DAORecordset
    Dim snpTipoMedia As DAORecordset
    Dim snpTipoMediaIncidencia As DAORecordset
    Dim locCdCargoAnterior As Short
    Dim locImprimeTotal As Short
    Dim locImprimeCabecalho As Short
    Dim locIndNivel As Short
    Dim locNivelCabecalho As Short
    Dim locQtReg As Short
    Dim locQuebrouCargo As Short
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Stack of open break levels, indexed by locIndNivel; each entry keeps its level number,
    ''' lotação and running totals until the break closes it.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    Dim LocTamanhoMascara As Short
    Dim locTipoMediaAnt As Short
    Dim locTpCalculo As Short
    Dim locVerbaIncidAnt As Short
    Dim locPercIE As Double
    Dim locPercIEAtu As Double
    Dim valorMensal As Double
    Dim locVlMesReaj As Double
    Dim locVlReajRetC As Double
    Dim locVlReajRetD As Double
    Dim locIndIGPM As Short
    Dim locValorC As Double
    Dim locValorD As Double
    ''' <summary>
    ''' Running quantity for the current cargo; it is compared with zero to decide whether a cargo
    ''' total is printed, then reset at each cargo change.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    Dim LocinRefBaseMedia As Short
    Dim LocVlAcumulado As Double
    Dim LocnrMeseMedia As Double
    Dim locVlMedia As Double
    Dim locVlMediaDSR As Double
    Dim locVlMediaInformado As Double
    Public locVerbasMedia() As typQualquer
    Dim LocCdIndicador As Short
    Dim LocTotalCompl As Double
    Dim LocCdVerbaMedia As Double
    Dim LocCdVerbaMediaDSR As Double
    Dim locDt As Short
    Dim locValorSlrHora As Double
    Dim loccdVerbaBase As Short
    Dim locInRetificacaoVerba As Short
    Dim LocSqCalculo As Short
    Dim locPConsultaVerba As Short
    Dim locLinha As String = ""
    Dim locMascara As String = ""
    Dim locNomeTabela As String = ""
    ''' <summary>
    ''' Name of the work table that BuscaSalarioHoraWork reads and InsertFichaWork2 writes into, so
    ''' it must be set before either runs.
    ''' </summary>
    Dim locFichaWork As String = ""
    Dim locinCorrecao As String = ""
    Dim LocinMesesOcorrido As String = ""
    Dim LocinMaiorBase As String = ""
    Dim LocinConsiderarDiasLancados As New VB6FixedString(1)
    Dim LocDtDe As String = ""
    Dim locDtAte As String = ""
#End Region

    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short, ByVal dadosSelecaoFuncionario As Seleciona)

        ' Nothing happens while consecutive rows keep the same cargo.
        If locCdCargoAnterior <> CargoLido Then
            ' No total line is printed for a cargo whose quantity is zero, such as the first
            ' cargo, before any quantity has been added.
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = -1
                supImprimeLinha("")
                locImprimeTotal = 0
                supImprimeLinha("                   Total do Cargo ", "<CR>")
                supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If

            ' A page jump is requested only if one was not just done, either because the break
            ' level is at or above the configured jump level or because the selection asks to jump
            ' on every cargo.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = -1
            End If

            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short, ByVal dadosSelecaoFuncionario As Seleciona)
        ' A deeper level than the top of the stack opens a new entry and prints nothing.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' The same level with the same lotação is the same group. A new lotação closes the
            ' group: its totals are added to the parent entry, printed, and the entry is reused.
            If locTabNiveis(locIndNivel).cdLotacao = snpControleQuebra("cdLotacao").Value Then Exit Sub
            locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
            locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
            Call Imprimir_Totais_Por_Nivel(locIndNivel, dadosSelecaoFuncionario)
            Inicializar_Array_De_Niveis(locIndNivel, 0)
        Else
            Dim Ind As Short
            ' A shallower level closes every entry from the top down to that level. Each closed
            ' entry adds its totals to its parent and prints them; entries above the target are
            ' reset with -1, and the one at the target level is reset with 0.
            For Ind = locIndNivel To NivelLido Step -1
                If Ind > 0 Then
                    locTabNiveis(Ind - 1).ValAtu = locTabNiveis(Ind - 1).ValAtu + locTabNiveis(Ind).ValAtu
                    locTabNiveis(Ind - 1).reglidos = locTabNiveis(Ind - 1).reglidos + locTabNiveis(Ind).reglidos
                End If
                Call Imprimir_Totais_Por_Nivel(Ind, dadosSelecaoFuncionario)
                If Ind > NivelLido Then
                    Inicializar_Array_De_Niveis(Ind, -1)
                Else
                    Inicializar_Array_De_Niveis(Ind, 0)
                End If
            Next

            ' After the loop Ind is one below its last value. For example, locIndNivel 3 and
            ' NivelLido 1 process 3, 2 and 1, leave Ind at 0, and set locIndNivel to 1.
            locIndNivel = If(Ind >= 0, Ind + 1, 0)
        End If
    End Sub

    'Função Que Busca a cotacao a historico
    Private Function BuscaCotacao(ByVal PFilial As Object, ByVal PdtCompetencia As Object, ByVal PIGPM As Short) As Double
        ' The index comes from the branch's cdIndicadorMedia and must be monthly ('M'). The date
        ' is written as an Access #mm/dd/yyyy# literal, so it has to match DtCotacao exactly.
        glbSQL = "Select vlCotacao, IndicadorEconomico.dsIndicador from Filial,Cotacao,IndicadorEconomico"
        glbSQL = glbSQL & " where cdFilial = " & PFilial
        glbSQL = glbSQL & " and IndicadorEconomico.cdIndicador = Filial.cdIndicadorMedia"
        glbSQL = glbSQL & " and IndicadorEconomico.TpIndicador='M'"
        glbSQL = glbSQL & " and Cotacao.cdIndicador = Filial.cdIndicadorMedia"
        glbSQL = glbSQL & " and DtCotacao = #" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        ' The function returns 0 when the query cannot be opened or finds no quote.
        If Not supCreateRecordset(glbSQL, optForwardOnlyReadOn, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optSnapShot, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            BuscaCotacao = funFormataValor(glbSnapShot("VlCotacao").Value, 4)
            ' locIndIGPM changes only when asked for and only when a quote was found; otherwise it
            ' keeps its previous value.
            If PIGPM Then
                If Trim(glbSnapShot("dsIndicador").Value) = "IGPM" Then
                    locIndIGPM = True
                Else
                    locIndIGPM = False
                End If
            End If
        End If
        glbSnapShot.Close()
    End Function

    'Rotina que busca a Cotação do indicador indicadohm
    Private Function BuscaCotacaoMedia(ByVal PIndicador As Object, ByVal PdtCompetencia As Object) As Double
        ' Same lookup as BuscaCotacao, but the indicator is passed in instead of taken from the
        ' branch.
        glbSQL = "Select vlCotacao from Cotacao,IndicadorEconomico"
        glbSQL = glbSQL & " where IndicadorEconomico.cdIndicador = " & PIndicador
        glbSQL = glbSQL & " and IndicadorEconomico.TpIndicador='M'"
        glbSQL = glbSQL & " and Cotacao.cdIndicador = " & PIndicador
        glbSQL = glbSQL & " and DtCotacao = #" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, optForwardOnlyReadOn, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optSnapShot, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            BuscaCotacaoMedia = funFormataValor(glbSnapShot("VlCotacao").Value, 4)
        End If
        glbSnapShot.Close()
    End Function

    Private Function BuscaEscala(ByVal PnrEscala) As Double
        Dim snpEscala As DAORecordset
        BuscaEscala = 0
        glbSQL = "Select * from Escala where cdEscala = " & PnrEscala
        ' Looks first for the schedule row dated at locDtReferencia.
        glbSQL = glbSQL & " and dtEscala = #" & VB6Methods.Format6(locDtReferencia, "mm/dd/yyyy", 0, 0) & "# "
        If Not supCreateRecordset(glbSQL, optForwardOnlyReadOn, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optSnapShot, glbPlataforma, snpEscala) Then Exit Function
        If Not snpEscala.EOF Then
            BuscaEscala = snpEscala("nrHorasDia").Value
            snpEscala.Close()
        Else
            snpEscala.Close()
            ' Without a row for that date, it falls back to the row dated 01/01/1900; with
            ' neither, the result stays 0.
            glbSQL = "Select * from Escala where cdEscala = " & PnrEscala
            glbSQL = glbSQL & " and dtEscala = #01/01/1900# "
            If Not supCreateRecordset(glbSQL, optForwardOnlyReadOn, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optSnapShot, glbPlataforma, snpEscala) Then Exit Function
            If Not snpEscala.EOF Then
                BuscaEscala = snpEscala("nrHorasDia").Value
                snpEscala.Close()
            End If
        End If
    End Function

    Private Sub BuscainCorrecao()
        glbSQL = "SELECT * FROM TipoMediaIncidencia"
        ' Key values come from the current snpHistoricoMedia row.
        glbSQL = glbSQL & " WHERE cdVerba = " & snpHistoricoMedia("cdVerbaIncidencia").Value
        glbSQL = glbSQL & " AND   cdTipoMedia = " & snpHistoricoMedia("CdTipoMedia").Value
        If Not supCreateRecordset(glbSQL, optForwardOnlyReadOn, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optSnapShot, glbPlataforma, snpTipoMediaIncidencia) Then Exit Sub
        ' When no incidence row exists, the module flags keep the values left by the previous
        ' call.
        If Not snpTipoMediaIncidencia.EOF Then
            locinCorrecao = snpTipoMediaIncidencia("inCorrecao").Value
            LocinMesesOcorrido = snpTipoMediaIncidencia("inMesesOcorrido").Value
            LocinMaiorBase = snpTipoMediaIncidencia("inMaiorBase").Value
            LocinRefBaseMedia = snpTipoMediaIncidencia("inRefBaseMedia").Value
            ' A null inRetificacao is treated as True.
            If IsNull(snpTipoMediaIncidencia("inRetificacao").Value) Or snpTipoMediaIncidencia("inRetificacao").Value = True Then
                locInRetificacaoVerba = True
            Else
                locInRetificacaoVerba = False
            End If
        End If
        snpTipoMediaIncidencia.Close()
    End Sub

    'Rotina que retorna o salario de base da ficha workl
    Public Function BuscaSalarioHoraWork(ByVal PVerba) As Double
        glbSQL = "Select * from " & locFichaWork
        glbSQL = glbSQL & " where cdVerba = " & PVerba
        If Not supCreateRecordset(glbSQL, optForwardOnlyReadOn, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optSnapShot, glbPlataforma) Then Exit Function
        ' Returns vlMensal of the first row for the verba, or 0 when there is none.
        If Not glbSnapShot.EOF Then BuscaSalarioHoraWork = glbSnapShot("vlMensal").Value
        glbSnapShot.Close()
    End Function

    Sub InsertFichaWork2()
        ' dsValorAtual holds packed records. The loop runs until glbItemSelect is blank, so it
        ' relies on supRetiraRetorno taking one record out of glbItemSelect on each pass.
        glbItemSelect = CStr(snpHistoricoMedia("dsValorAtual").Value)
        Do While Trim(glbItemSelect) <> ""
            glbSQL = supRetiraRetorno()
            ' Each record is fixed-width: characters 1-3 form a number that must be positive for
            ' the row to be inserted, 4-13 a date and 14-23 a value.
            If CShort(Mid(glbSQL, 1, 3)) > 0 Then
                ' Inserts with tpCalculo 9, verba 2200, inRetificacao 'B' and the record date as
                ' both competência and payment date. The value goes into the base, integral and
                ' monthly amounts after conversion to a decimal point. A failed insert stops the
                ' remaining records.
                If Not supCreateRecordset("INSERT INTO " & locFichaWork & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) VALUES (" & snpHistoricoMedia("cdMatricula").Value & ", " & snpHistoricoMedia("Sqcontrato").Value & ", #" & VB6Methods.Format6(Mid(glbSQL, 4, 10), "mm/dd/yyyy", 0, 0) & "#, " & 9 & ", " & LocSqCalculo & ", " & 2200 & ", 'B', #" & VB6Methods.Format6(Mid(glbSQL, 4, 10), "mm/dd/yyyy", 0, 0) & "#, '    ', " & supConverteNumeroFormatoAmericano(Mid(glbSQL, 14, 10)) & ", " & supConverteNumeroFormatoAmericano(Mid(glbSQL, 14, 10)) & ", " & supConverteNumeroFormatoAmericano(Mid(glbSQL, 14, 10)) & ", " & 0 & ", " & 0 & ", 'S', " & 0 & ", " & 0 & ", " & 0 & ", " & "'S')", optForwardOnlyReadOn, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, optExecuteSQL, glbPlataforma) Then Exit Sub
            End If
        Loop
    End Sub


End Module
