' Reads employee-history data for this screen: lookup functions turn codes into display text, and
' a set of routines clears and reloads the history grids. Each lookup runs one query through
' supCreateRecordset, on the main, company or destination-company connection. Each returns the
' chosen column from the first row, or an empty string when no row matches. The shift routine
' works differently: it writes glfHorario and glfDescansoSemanal. MontaGrid is the entry point for
' the grids: it clears every grid, reads the current employee's admission, termination and branch,
' then fills each grid in turn.
Imports Torravo.GP.clrHistoricoRegistro
Imports SULibrary.modSUSQL
Imports GP.DAO
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports SUControls
Imports GP.Dominio

Partial Public Class clrHistoricoRegistro
    Inherits SUControlador

#Region "Leitura Tabelas"
    ''' <summary>
    ''' Looks up the company name on the main database; the code goes through Val, so a non-numeric
    ''' value searches for code 0.
    ''' </summary>
    Private Function LeituraEmpresa(PEmpresa) As String

        Dim rsEmpresa As DAORecordset

        If Not supCreateRecordset("SELECT TOP 1 NaEmpresa 
                                  FROM RolEmpresas 
                                 WHERE cdEmpresa =" & Val(PEmpresa), 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsEmpresa) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        ' An empty result gives an empty string rather than leaving the return value unset.
        If rsEmpresa.EOF = False Then
            LeituraEmpresa = rsEmpresa("NaEmpresa").Value
        Else
            LeituraEmpresa = ""
        End If
        rsEmpresa.Close()
    End Function

    Private Function LeituraEstadoCivil(PEstadoCivil) As String

        Dim rsEstadoCivil As DAORecordset

        ' The default is set before the query so that any early exit returns an empty string.
        LeituraEstadoCivil = ""
        If Not supCreateRecordset("SELECT DsEstadoCivil 
                        FROM EstadoCivil 
                       WHERE cdEstadoCivil = " & Val(PEstadoCivil), 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsEstadoCivil) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function

        End If

        If rsEstadoCivil.EOF = False Then
            LeituraEstadoCivil = rsEstadoCivil("DSEstadoCivil").Value
        End If
        rsEstadoCivil.Close()
    End Function

    Private Function LeituraFilialDestino(PFilial)
        Dim rsFilial As DAORecordset
        Dim strSQLSelecao As String = ""

        LeituraFilialDestino = ""
        ' Errors in the rest of this function are skipped, so a failing lookup leaves the
        ' empty-string default.
        On Error Resume Next
        ' With no destination database named, there is nothing to query and the result stays
        ' empty.
        If glfDataBaseEmpresaDestino.Name = "" Then
            Exit Function
        End If
        strSQLSelecao = "SELECT * 
                    FROM Filial 
                   WHERE CdFilial = " & Val(PFilial)
        ' Queries the destination company's Filial table, not the company connection used by the
        ' other lookups.
        If Not supCreateRecordset(strSQLSelecao, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, 2, glbPlataforma, rsFilial) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        If rsFilial.EOF = False Then
            LeituraFilialDestino = rsFilial("NmFilial").Value
        End If
        rsFilial.Close()
    End Function

    ''' <summary>
    ''' Reads shift escala PEscala and fills glfHorario with its working hours; days without a
    ''' schedule code set glfDescansoSemanal to a weekday name.
    ''' </summary>
    Private Sub LeituraHorario(PEscala)

        Dim rsEscala As DAORecordset
        Dim rsHorario As DAORecordset
        Dim VetEscala() As typEscala
        Dim nrDias As Short
        Dim diaflag As Short
        Dim dia As Short
        Dim auxhorario As Short
        Dim horario As Short
        Dim Flag As Short
        Dim strEscalaConteudo As String = ""

        ' glfHorario restarts with only index 0, so any earlier content is dropped and lines are
        ' added from index 1.
        ReDim glfHorario(0)
        If Not supCreateRecordset("SELECT * 
                        FROM Escala
                       WHERE cdEscala = " & Val(PEscala), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsEscala) Then
            Exit Sub
        End If
        If rsEscala.EOF = True Then
            rsEscala.Close()
            Exit Sub
        End If
        nrDias = rsEscala("nrDias").Value
        ' VetEscala also keeps index 0 empty; schedule codes are stored from index 1 by growing
        ' the array one slot at a time.
        ReDim VetEscala(0)
        strEscalaConteudo = rsEscala("dsConteudo").Value
        ' dsConteudo holds one 33-character block per day; day n starts at (n*33)-32, so day 2
        ' starts at character 34.
        For diaflag = 1 To nrDias
            If Mid(strEscalaConteudo, ((diaflag * 33) - 32), 33) <> "" Then
                ' The schedule code is the 4 characters after each block's first character; for
                ' day 2 that is characters 35 to 38.
                If Format6(Mid(strEscalaConteudo, ((diaflag * 33) - 31), 4), "0", 0, 0) <> "0" Then
                    ReDim Preserve VetEscala(UBound6(VetEscala, 1) + 1)
                    VetEscala(UBound6(VetEscala, 1)).cdHorario = Format6(Mid(strEscalaConteudo, ((diaflag * 33) - 31), 4), "0", 0, 0)
                Else
                    ' A day whose code formats to "0" is a rest day; diasemanarepouso gives its
                    ' weekday number for the name lookup below.
                    dia = diasemanarepouso(Now, diaflag, 7)
                    ' Each weekday name fills 7 characters, so day d starts at (d*7)-6: d=1 gives
                    ' DOMINGO, d=3 gives characters 15 to 21, trimmed to TERÇA.
                    glfDescansoSemanal = Trim(Mid("DOMINGOSEGUNDATERÇA  QUARTA QUINTA SEXTA  SÁBADO ", (dia * 7) - 6, 7))
                End If
            End If
        Next diaflag
        ' Flag is a Short, so True is stored as -1, which counts as true in the If below; it marks
        ' the first pass.
        Flag = True
        For diaflag = 1 To UBound6(VetEscala, 1)
            If Flag Then
                auxhorario = Val(VetEscala(diaflag).cdHorario)
                Flag = False
            End If
            ' horario holds the last code loaded, starting at 0. auxhorario holds the previous
            ' entry's code, or the first entry's code on the first pass. A schedule is loaded only
            ' when these two differ.
            If horario <> auxhorario Then
                If Not supCreateRecordset("SELECT * 
                            FROM Horario 
                           WHERE cdHorario = " & Val(VetEscala(diaflag).cdHorario), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsHorario) Then
                    Exit Sub
                End If
                While rsHorario.EOF = False
                    ' Only the first row read is written out in full. Every later row, from this
                    ' schedule or another, overwrites index 1 with the generic text. So glfHorario
                    ' ends with at most one line.
                    If UBound6(glfHorario, 1) = 1 Then
                        glfHorario(1) = glbEspacoJustificado & "  Conforme Escala de Trabalho"
                        glfDescansoSemanal = "Conforme Escala de Trabalho"
                    Else
                        ReDim Preserve glfHorario(UBound6(glfHorario, 1) + 1)
                        ' Each time is formatted as 00:00 and indented with glbEspacoJustificado.
                        glfHorario(UBound6(glfHorario, 1)) = glbEspacoJustificado & " Entrada: " & Format6(rsHorario("HrEntrada").Value, "00:00", 0, 0) & " Intervalo(De): " & Format6(rsHorario("HrInicioIntervalo").Value, "00:00", 0, 0) & " Até: " & Format6(rsHorario("HrFimIntervalo").Value, "00:00", 0, 0) & " Saida: " & Format6(rsHorario("hrSaida").Value, "00:00", 0, 0)
                    End If
                    rsHorario.MoveNext()
                End While
                rsHorario.Close()
                horario = Val(VetEscala(diaflag).cdHorario)
            End If
            auxhorario = Val(VetEscala(diaflag).cdHorario)
        Next diaflag
        rsEscala.Close()
    End Sub

    Private Function LeituraLotacao(PLocal) As String
        Dim rsLotacao As DAORecordset

        LeituraLotacao = ""
        ' Joins Lotacao with Organograma on the main organogram, glbcdOrganogramaPrincipal, and
        ' filters by the given location.
        If Not supCreateRecordset(String.Format("SELECT * 
                         FROM Lotacao, Organograma 
                        WHERE Lotacao.CdOrganograma     = {0}
                          AND cdLocal                   = {1}
                          AND Organograma.cdOrganograma = Lotacao.cdOrganograma", glbcdOrganogramaPrincipal, Val(PLocal)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsLotacao) Then
            Exit Function
        End If
        If rsLotacao.EOF = False Then
            ' The result is the lotation code formatted with the organogram's dsMascara through
            ' supEditaMascara, then a hyphen and the name.
            LeituraLotacao = supEditaMascara(rsLotacao("cdLotacao").Value, rsLotacao("dsMascara").Value) & "-" & rsLotacao("nmLotacao").Value
        End If
        rsLotacao.Close()
    End Function

    ''' <summary>
    ''' Same lookup as LeituraLotacao, but on the destination company's connection, and it stays
    ''' empty when that database has no name.
    ''' </summary>
    Private Function LeituraLotacaoDestino(PLocal) As String
        Dim rsLotacao As DAORecordset
        Dim strSQLSelecao As String

        LeituraLotacaoDestino = ""
        On Error Resume Next
        If glfDataBaseEmpresaDestino.Name = "" Then
            Exit Function
        End If
        strSQLSelecao = String.Format("SELECT * 
                         FROM Lotacao, Organograma 
                        WHERE Lotacao.CdOrganograma     = {0}
                          AND cdLocal                   = {1}
                          AND Organograma.cdOrganograma = Lotacao.cdOrganograma", glbcdOrganogramaPrincipal, Val(PLocal))
        If Not supCreateRecordset(strSQLSelecao, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, 2, glbPlataforma, rsLotacao) Then
            Exit Function
        End If
        If rsLotacao.EOF = False Then
            LeituraLotacaoDestino = supEditaMascara(rsLotacao("cdLotacao").Value, rsLotacao("dsMascara").Value) & "-" & rsLotacao("nmLotacao").Value
        End If
        rsLotacao.Close()
    End Function

    Private Function LeituraNacionalidade(PNacionalidade) As String

        Dim rsNacionalidade As DAORecordset
        LeituraNacionalidade = ""

        If Not supCreateRecordset("SELECT * 
                        FROM Nacionalidade 
                       WHERE cdNacionalidade = " & Val(PNacionalidade), 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsNacionalidade) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Function
        End If
        If rsNacionalidade.EOF = False Then
            LeituraNacionalidade = rsNacionalidade("dsNacionalidade").Value
        End If
        rsNacionalidade.Close()
    End Function

    ''' <summary>
    ''' Reads the leave-reason description from the company database, not the main one used for
    ''' company and nationality.
    ''' </summary>
    Private Function LeMotivoAfastamento(PMotivo) As String

        Dim rsAfastamento As DAORecordset

        LeMotivoAfastamento = ""
        If Not supCreateRecordset("SELECT CdAfastamento, DsAfastamento
                        FROM MotivoAfastamento 
                       WHERE CdAfastamento =" & Val(PMotivo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsAfastamento) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function

        End If

        If rsAfastamento.EOF = False Then
            LeMotivoAfastamento = rsAfastamento("dsAfastamento").Value
        End If
        rsAfastamento.Close()

    End Function

#End Region

#Region "Rotinas"
    ''' <summary>
    ''' Each grid has its rows deleted and is then rebuilt, so it shows empty rather than stale
    ''' rows.
    ''' </summary>
    Private Sub Limpa_Grid()
        Try

            glfGridHistoricoBancario.Dados.DeleteAll()
            glfGridHistoricoBancario.MontaGrid()

            glfGridHistoricoCargaHoraria.Dados.DeleteAll()
            glfGridHistoricoCargaHoraria.MontaGrid()

            glfGridHistoricoDependentes.Dados.DeleteAll()
            glfGridHistoricoDependentes.MontaGrid()

            glfGridHistoricoEventos.Dados.DeleteAll()
            glfGridHistoricoEventos.MontaGrid()

            glfGridHistoricoSindicatos.Dados.DeleteAll()
            glfGridHistoricoSindicatos.MontaGrid()

            glfGridHistoricoServicosAnteriores.Dados.DeleteAll()
            glfGridHistoricoServicosAnteriores.MontaGrid()

            glfGridHistoricoTempoDeServico.Dados.DeleteAll()
            glfGridHistoricoTempoDeServico.MontaGrid()

            glfGridHistoricoIndicadorFuncional.Dados.DeleteAll()
            glfGridHistoricoIndicadorFuncional.MontaGrid()

        Catch ex As Exception
            ' Any exception while clearing goes to supTrataErro with the current Err, and the
            ' grids after the one that failed are left uncleared.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the hourglass, clears all grids, loads the employee fields shared by the grids, and
    ''' then fills each grid in turn.
    ''' </summary>
    Private Sub MontaGrid()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Limpa_Grid()
        SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

        ' The admission date, termination date and branch come from the current glbCdMatricula and
        ' glbSqContrato.
        glfDtAdmissao = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "dtAdmissao")
        glfdtRescisao = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "dtCalcRescisao")
        glfCdFilial = (BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdfilial"))

        ' Lets pending window messages run before the branch label and the grid loads.
        DoEvents6()
        lblnmFilial.Caption = LeituraFilial(glfCdFilial)
        ' The current person code is copied to glfcdpessoa before the grid loads.
        glfcdpessoa = glbCdPessoa

        CarregaGridHistoricoBancario()
        CarregaGridHistoricoCargaHoraria()
        CarregaGridHistoricoDependentes()
        CarregaGridHistoricoEventos()
        CarregaGridHistoricoSindicatos()
        CarregaGridHistoricoServicosAnteriores()
        CarregaGridHistoricoTempoServico()
        CarregaGridHistoricoIndicadorFuncional()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Fills the service-time grid for the current registration, with each vínculo description
    ''' added as DS_VINCULO_EMPREGATICIO.
    ''' </summary>
    Private Sub CarregaGridHistoricoTempoServico()
        Dim strSQLSelecao As String

        glfGridHistoricoTempoDeServico.Dados.DeleteAll()

        ' The contract number is read from mskSqContrato through Val, not from glbSqContrato; rows
        ' are sorted by movement type, then by start date.
        strSQLSelecao = String.Format("SELECT *, VinculoEmpregaticio.dsVinculoEmpregaticio as DS_VINCULO_EMPREGATICIO 
                         FROM HISTORICO_TEMPO_SERVICO_REVERSAO, VinculoEmpregaticio  
                        WHERE CD_MATRICULA = {0}
                          AND SQ_CONTRATO  = {1}
                          AND VinculoEmpregaticio.cdVinculoEmpregaticio = HISTORICO_TEMPO_SERVICO_REVERSAO.CD_VINCULO_EMPREGATICIO
                     ORDER BY CD_TIPO_MOVIMENTO, DT_DE", glbCdMatricula, Val(mskSqContrato.Text))

        ' Rows are loaded over the company ODBC connection, then the grid is rebuilt and refreshed
        ' so the new rows are shown.
        glfGridHistoricoTempoDeServico.Dados.LoadFromSQL(strSQLSelecao, glbDatabaseEmpresaODBC, 0, False)

        glfGridHistoricoTempoDeServico.MontaGrid()
        glfGridHistoricoTempoDeServico.Atualiza()
    End Sub



#End Region

End Class
