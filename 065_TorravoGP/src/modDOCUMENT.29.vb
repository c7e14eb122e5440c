' Builds the data for a vacation worksheet document and provides helpers for counting days between
' dates. Query_57 reads its parameters from glbItemSelect and calls subProcuraOrgaoPai, which
' fills the shared glfNiveis array with the employee's lotação chain. It then prepares a per-user
' FDWORK57 table and opens the vacation concession query for the current snpFuncionarioHabilita
' record, storing the recordset in glbMatrizSnapShot. The day-count helpers use 30-day months and
' 365-day years. PopularGlobaisTempoTempoUsandoRegraINSS splits a day total into the glfNrAnos,
' glfNrMeses and glfnrDias globals, and UtilizaQuery reports whether a document field has a query
' configured.
Imports GP.Dominio
Imports GP.DAO
Imports GP.Calculo
Imports SULibrary
Imports VBLibrary

Partial Module modDOCUMENT

#Region "Constantes"



#End Region

#Region "Declarações de variáveis"

#Region "Grupo Movel"
#Region "Variavel de Grupo Movel"


#End Region

#Region "SnapShot"

#End Region
#End Region

#Region "Grupo Fixo"
#Region "Variaveis de Grupo Fixo"

#End Region
#End Region



#End Region

#Region "Executar Query"
    ''' <summary>
    ''' parLocDtBase selects concession periods by the month and year they start in, parLocFiltro is
    ''' appended as an extra AND condition when not empty, and parlocStringParametros carries the
    ''' packed user parameters.
    ''' </summary>
    Private Sub Query_57(parLocDtBase As String, ByVal parLocFiltro As String, ByVal parlocStringParametros As String)
        'FDWORK57 - Calculo das Ferias - Folha de Trabalho


        Dim SpLocPeriodoConcessao As DAORecordset

        Dim LocDiasAusencia As Short
        Dim loclocstrOrgloc As String = ""
        Dim LocCdModelo As Short
        Dim Localnivel As String = ""

        Dim W As Short


        ' Must be set before the supRetiraRetorno calls below, which read the parameters in this
        ' fixed order: model text code, absence days, organisation text, organogram level number.
        glbItemSelect = parlocStringParametros

        LocCdModelo = Val(supRetiraRetorno())
        LocDiasAusencia = Val(supRetiraRetorno())
        loclocstrOrgloc = supRetiraRetorno()
        ' Converted implicitly rather than through Val, so an empty or non-numeric value raises a
        ' conversion error instead of becoming 0.
        Dim numeroNivelOrganograma As Short = supRetiraRetorno()
        ' Rebuilds glfNiveis from the current employee's cdlocal, with element 1 holding the
        ' employee's own lotação and each later element a level above it.
        subProcuraOrgaoPai(snpFuncionarioHabilita.Fields("cdlocal").Value, glbcdOrganogramaPrincipal)
        ' Counts levels from the end of glfNiveis. With UBound 4 and level 1, W is 4, the last
        ' element added; with level 4, W is 1, the employee's own lotação. If glfNiveis is empty
        ' (UBound 0), the loop does not run and Localnivel stays empty.
        For W = 1 To VB6ArrayMethods.UBound6(glfNiveis, 1)
            If VB6ArrayMethods.UBound6(glfNiveis, 1) - W + 1 = numeroNivelOrganograma Then
                Localnivel = glfNiveis(W).dsNivel
                Exit For
            End If
        Next
        'Recria tabela temporaria
        If Not AuditaBaseDados_AuditaDB("GP", "FDWORK57", "", "", 0) Then
            ' The per-user suffix keeps each user's worksheet rows apart in a shared database, and
            ' the table is only created when the audit check returns False.
            If Not supCreateRecordset("CREATE TABLE FDWORK57_" & glbCdUsuario & " (" &
                     "NrPeriodo SMALLINT," &
                     "dtInicioPeriodo DATETIME," &
                     "dtFimPeriodo DATETIME," &
                     "DtInicioConcessao DATETIME," &
                     "DtFimConcessao DATETIME," &
                     "NrDiasFeriasConcedidas SMALLINT," &
                     "NrDiasAbonoConcedidas SMALLINT," &
                     "NrDiasFeriasDireito SMALLINT," &
                             "NrDiasPerdeAfastamento SMALLINT," &
                             "NrDiasPerdeAusencia SMALLINT," &
                             "NrDiasAusencia SMALLINT," &
                             "NrDiasAfastamento SMALLINT," &
                                  "dtRetornoFerias DATETIME," &
                             "dsTexto TEXT" &
                              ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSEXECUTE, glbPlataforma) Then
            End If
        End If

        ''  Script limpeza tabela temporaria
        If Not supCreateRecordset("DELETE * FROM FDWORK57_" & glbCdUsuario, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSEXECUTE, glbPlataforma) Then
        End If

        'Insere cabeçalhos nas Folhas
        glbSQL = "Select PeriodoConcessao.NrPeriodo, PeriodoConcessao.DtInicioPeriodo, PeriodoConcessao.DtInicioConcessao, PeriodoConcessao.DtFimConcessao,"
        glbSQL = glbSQL + " PeriodoConcessao.NrDiasFeriasConcedidas, PeriodoConcessao.NrDiasAbonoConcedidas, PeriodoAquisicao.DtFimPeriodo,"

        ' When absence days are given, the vacation entitlement is looked up instead of read from
        ' the acquisition period. The lookup takes the first InstalacaoAusenciaFerias row, by
        ' sqAusencia, for the employee's vacation type whose qtDiasAusencia is at least the
        ' absence days. The absence column then reports the parameter itself.
        If Val(LocDiasAusencia) > 0 Then
            glbSQL = glbSQL + " Case when " & Val(LocDiasAusencia) & "  > 0  then"
            glbSQL = glbSQL + "    ( SELECT top 1 COALESCE(qtDiasFerias,0) qtDiasFerias FROM InstalacaoAusenciaFerias WHERE CdTipoFerias = " & snpFuncionarioHabilita.Fields("cdTipoFerias").Value
            glbSQL = glbSQL + " And " & Val(LocDiasAusencia) _
                             & "  <= qtDiasAusencia order by sqAusencia ) "
            glbSQL = glbSQL + "  Else"
            glbSQL = glbSQL + " PeriodoAquisicao.NrDiasFeriasDireito "
            glbSQL = glbSQL + " End    as NrDiasFeriasDireito,"
            ' Val converts the Short to a number, so + adds it to glbSQL as a numeric literal in
            ' the select list.
            glbSQL = glbSQL + Val(LocDiasAusencia) & " as NrDiasAusencia, "
        Else
            glbSQL = glbSQL + " PeriodoAquisicao.NrDiasFeriasDireito, "
            glbSQL = glbSQL + " PeriodoAquisicao.NrDiasAusencia as NrDiasAusencia, "
        End If
        glbSQL = glbSQL + " PeriodoAquisicao.NrDiasPerdeAfastamento, PeriodoAquisicao.NrDiasPerdeAusencia, "
        glbSQL = glbSQL + " PeriodoAquisicao.NrDiasAfastamento, PeriodoAquisicao.NrPeriodo, "
        ' The return date is the day after the concession ends; a concession ending on the 20th
        ' gives a return on the 21st.
        glbSQL = glbSQL + " DateAdd(""D"", 1,PeriodoConcessao.DtFimConcessao) as  dtRetornoFerias, "
        glbSQL = glbSQL + " (SELECT DsTexto FROM Texto WHERE cdTexto = " & Val(LocCdModelo) & " ) as dsTexto , "
        ' The organisation text and level name are embedded as double-quoted literals, with any
        ' inner double quote doubled so the literal does not end early.
        glbSQL = glbSQL + """" & Replace(loclocstrOrgloc, """", """""") & """" & " as  dsTextoparaDepartamento ,"
        glbSQL = glbSQL + """" & Replace(Localnivel, """", """""") & """" & " as  dsLotacaoTodosNiveis "
        glbSQL = glbSQL + " FROM PeriodoConcessao "
        glbSQL = glbSQL + " LEFT JOIN PeriodoAquisicao  ON (PeriodoAquisicao.cdMatricula = PeriodoConcessao.cdMatricula "
        glbSQL = glbSQL + "                                 AND  PeriodoAquisicao.sqContrato = PeriodoConcessao.sqContrato"
        glbSQL = glbSQL + "                                 And PeriodoAquisicao.NrPeriodo = PeriodoConcessao.nrPeriodo"
        glbSQL = glbSQL + "                                 AND PeriodoAquisicao.DtInicioPeriodo = PeriodoConcessao.dtInicioPeriodo )"

        glbSQL = glbSQL + " WHERE PeriodoConcessao.cdMatricula =  " & snpFuncionarioHabilita.Fields("cdMatricula").Value
        glbSQL = glbSQL + " AND PeriodoConcessao.sqContrato = " & snpFuncionarioHabilita.Fields("Sqcontrato").Value
        ' Only concession periods that start in the same month and year as the base date are
        ' returned.
        glbSQL = glbSQL + " AND month(PeriodoConcessao.DtInicioConcessao) = " & Month(VB6Methods.Format6(parLocDtBase, "MM/DD/YYYY", 0, 0))
        glbSQL = glbSQL + " AND year(PeriodoConcessao.DtInicioConcessao) = " & Year(parLocDtBase)

        If parLocFiltro <> "" Then
            glbSQL = glbSQL + " AND " & parLocFiltro
        End If

        ' The recordset is kept open in the shared snapshot array at the slot given by
        ' UBoundGlbMatrizSnapShot. If the query fails, that slot is left unchanged.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOPEN, glbPlataforma, SpLocPeriodoConcessao) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = SpLocPeriodoConcessao
        End If

    End Sub

#End Region

#Region "Rotinas"

    ''' <summary>
    ''' Resets glfNiveis and fills it with the employee's lotação followed by the lotações found by
    ''' repeatedly deriving a code from the mask, stopping at level 1. Each entry is the masked
    ''' code, a dash and the lotação name.
    ''' </summary>
    Private Sub subProcuraOrgaoPai(ByVal PLocal As Object, ByVal POrganograma As Object)
        'Esta subrotina ira localizar o orgão pai do departamento
        'para o movimento do funcionário.

        Dim LocSnapRegra As DAORecordset

        Dim LocSnapNivel As DAORecordset

        Dim locnomenivel As String = ""
        Dim locMascara As String = ""

        Dim L As Short

        ' Clearing first means every early exit leaves glfNiveis with UBound 0, which Query_57
        ' treats as "no levels".
        ReDim glfNiveis(0)

        glbSQL = "Select CdOrganograma,DsMascara from Organograma where Organograma.CdOrganograma = " & POrganograma

        ' Not on the boolean result compared with 0 is True when the query succeeded, so the block
        ' runs only on success.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOPEN, glbPlataforma, LocSnapRegra)) = 0 Then
            'Verifica se encontrou Registro
            If LocSnapRegra.EOF Then
                supSMsgBox("Organograma Principal não cadastrado.", vbExclamation)
                Exit Sub
            End If

            glbSQL = "Select * from Lotacao where CdOrganograma = " & LocSnapRegra.Fields("cdOrganograma").Value & " and cdLocal = " & PLocal

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOPEN, glbPlataforma, LocSnapNivel) Then
                LocSnapRegra.Close()
                Exit Sub
            End If


            If Not LocSnapNivel.EOF Then
                ' Element 0 is never filled; levels start at index 1.
                ReDim glfNiveis(1)
                locMascara = supEditaMascara(LocSnapNivel.Fields("cdLotacao").Value, LocSnapRegra.Fields("dsMascara").Value)
                glfNiveis(1).dsNivel = locMascara & "-" & LocSnapNivel.Fields("nmLotacao").Value
                Do
                    ' Derives the next lotação code from the current code and the organogram mask;
                    ' an empty result simply finds no row and ends the loop.
                    locnomenivel = supDesceNivelMascara(LocSnapNivel.Fields("cdLotacao").Value, LocSnapRegra.Fields("dsMascara").Value)

                    'Recupera Local
                    glbSQL = "Select * from Lotacao where CdOrganograma = " & LocSnapRegra.Fields("cdOrganograma").Value & " and cdLotacao ='" & locnomenivel & "'"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOPEN, glbPlataforma, LocSnapNivel) Then
                        LocSnapRegra.Close()
                        LocSnapNivel.Close()
                        Exit Sub
                    End If

                    ' No matching lotação ends the chain early, even when the last level read was
                    ' above 1.
                    If LocSnapNivel.EOF Then
                        Exit Do

                    Else
                        locnomenivel = LocSnapNivel.Fields("CdLotacao").Value
                        ' NrNivel of the row just found controls the loop: reaching level 1 stops
                        ' it, and the loop keeps going while the level is above 1.
                        L = LocSnapNivel.Fields("NrNivel").Value
                        ReDim Preserve glfNiveis(VB6ArrayMethods.UBound6(glfNiveis, 1) + 1)
                        locMascara = supEditaMascara(LocSnapNivel.Fields("cdLotacao").Value, LocSnapRegra.Fields("dsMascara").Value)
                        glfNiveis(VB6ArrayMethods.UBound6(glfNiveis, 1)).dsNivel = locMascara & "-" & LocSnapNivel.Fields("nmLotacao").Value


                    End If
                Loop While L > 1

                LocSnapNivel.Close()
                LocSnapRegra.Close()

            End If
        End If
    End Sub


    ''' <summary>
    ''' Treats any year divisible by 4 as a leap year, so 1900 and 2100 count as leap years too.
    ''' </summary>
    Private Function AnoEhBissextoD(ByVal Ano As Short) As Boolean

        AnoEhBissextoD = (Ano Mod 4 = 0)

    End Function

    ''' <summary>
    ''' Counts days with 30-day months and 365-day years, including both end dates. For 15 Jan 2020
    ''' to 10 Mar 2020, the days borrow a month (10 becomes 40, month 3 becomes 2), the end day adds
    ''' 1 to give 41, and the result is 0*365 + 1*30 + (41-15) = 56.
    ''' </summary>
    Private Function GetDiasEntreDatasUsandoRegraINSS(ByVal DataInicial As String, ByVal DataFinal As String) As Short

        Dim DiasInicial As Short
        Dim DiasFinal As Short

        Dim MesesInicial As Short
        Dim MesesFinal As Short

        Dim AnosInicial As Short
        Dim AnosFinal As Short

        Dim NumeroDiasParaObterTempo As Short

        Dim TempoPuro As Integer

        DiasInicial = VB6Methods.Format6(DataInicial, "dd", 0, 0)
        DiasFinal = VB6Methods.Format6(DataFinal, "dd", 0, 0)

        MesesInicial = VB6Methods.Format6(DataInicial, "MM", 0, 0)
        MesesFinal = VB6Methods.Format6(DataFinal, "MM", 0, 0)

        AnosInicial = VB6Methods.Format6(DataInicial, "yyyy", 0, 0)
        AnosFinal = VB6Methods.Format6(DataFinal, "yyyy", 0, 0)

        ' When the end day is smaller than the start day, 30 days are borrowed from the end month.
        If DiasInicial > DiasFinal Then
            DiasFinal = DiasFinal + 30

            MesesFinal = MesesFinal - 1

        End If


        ' When the end month is then smaller than the start month, 12 months are borrowed from the
        ' end year.
        If MesesInicial > MesesFinal Then
            MesesFinal = MesesFinal + 12
            AnosFinal = AnosFinal - 1

        End If

        ' These checks read the original end date, not the borrowed values. A February 28 or 29
        ' end is raised to act as day 31, days 1 to 30 get +1 for inclusive counting, and day 31
        ' gets nothing. For 1 Jan to 31 Dec of one year, the result is 11*30 + 30 = 360.
        If VB6Methods.Format6(DataFinal, "MM", 0, 0) = "2" And VB6Methods.Format6(DataFinal, "dd", 0, 0) = "28" Then
            DiasFinal = DiasFinal + 3

        ElseIf VB6Methods.Format6(DataFinal, "MM", 0, 0) = "2" And VB6Methods.Format6(DataFinal, "dd", 0, 0) = "29" Then
            DiasFinal = DiasFinal + 2

        ElseIf VB6Methods.Format6(DataFinal, "dd", 0, 0) >= 1 And VB6Methods.Format6(DataFinal, "dd", 0, 0) <= 30 Then
            DiasFinal = DiasFinal + 1

        End If


        NumeroDiasParaObterTempo = DiasFinal - DiasInicial

        MesesFinal = MesesFinal - MesesInicial

        AnosFinal = AnosFinal - AnosInicial


        TempoPuro = (AnosFinal * 365) + (MesesFinal * 30) + NumeroDiasParaObterTempo

        GetDiasEntreDatasUsandoRegraINSS = TempoPuro

    End Function

    ''' <summary>
    ''' Splits a day total into 365-day years, 30-day months and remaining days. For 400 days, this
    ''' gives 1 year and 35 days, then 1 month and 5 days. A negative total skips both divisions and
    ''' ends up entirely in glfnrDias.
    ''' </summary>
    Private Sub PopularGlobaisTempoTempoUsandoRegraINSS(ByVal NumeroDias As Integer)

        Dim AnosTemp As Short = 0
        Dim MesesTemp As Short = 0
        Dim DiasTemp As Short = 0


        If NumeroDias >= 365 Then
            AnosTemp = NumeroDias \ 365
            NumeroDias = NumeroDias Mod 365

        End If

        If NumeroDias >= 30 Then
            MesesTemp = NumeroDias \ 30
            NumeroDias = NumeroDias Mod 30
        End If

        DiasTemp = NumeroDias

        'Popular Globais
        glfNrAnos = AnosTemp
        glfNrMeses = MesesTemp
        glfnrDias = DiasTemp

    End Sub

    ''' <summary>
    ''' Counts the years in the range that AnoEhBissextoD treats as leap and whose February 29 could
    ''' fall inside it. For 10 Mar 2019 to 15 Mar 2024, the years checked are 2020 to 2024, so the
    ''' result is 2. If the range covers no such February, the loop does not run and the result is
    ''' 0.
    ''' </summary>
    Public Function GetNumeroOcorrenciasFevereiro28DiasEntreDuasDatas(ByVal DataInicial As String, ByVal DataFinal As String) As Short

        Dim AnoInicial As Short
        Dim AnoFinal As Short

        Dim NumeroOcorrencias As Short


        ' A start after February skips the start year, because that year's February has already
        ' passed.
        AnoInicial = If(Val(VB6Methods.Format6(DataInicial, "MM", 0, 0)) > 2, Val(VB6Methods.Format6(DataInicial, "yyyy", 0, 0)) + 1, Val(VB6Methods.Format6(DataInicial, "yyyy", 0, 0)))

        ' An end in January, or in February before the 29th, skips the end year, because that
        ' year's February 29 is not reached.
        AnoFinal = If((Val(VB6Methods.Format6(DataFinal, "MM", 0, 0)) = 2 And Val(VB6Methods.Format6(DataFinal, "dd", 0, 0)) < 29) Or Val(VB6Methods.Format6(DataFinal, "MM", 0, 0)) = 1, Val(VB6Methods.Format6(DataFinal, "yyyy", 0, 0)) - 1, Val(VB6Methods.Format6(DataFinal, "yyyy", 0, 0)))


        For auxiliarFor As Short = AnoInicial To AnoFinal


            If AnoEhBissextoD(auxiliarFor) Then

                NumeroOcorrencias = NumeroOcorrencias + 1

            End If

        Next

        GetNumeroOcorrenciasFevereiro28DiasEntreDuasDatas = NumeroOcorrencias

    End Function
#End Region

#Region "Utiliza Query"
    ''' <summary>
    ''' Returns True only when FD_FORMATADOCUMENTOCAMPOQUERY has at least one row for this document
    ''' type, document number, query number and sequence. A failed query or no row gives False.
    ''' </summary>
    Public Function UtilizaQuery(ByVal parTipoDoc As Short, ByVal parNumeroDoc As Short, ByVal parNumeroSequencia As Short, ByVal parQuery As Short) As Boolean

        Dim LocSnapFormatoDocumentoCampoQuery As DAORecordset
        Dim SQLUtilizaQuery As String = "Select * From FD_FORMATADOCUMENTOCAMPOQUERY"
        UtilizaQuery = False

        If supConsultaSQL(SQLUtilizaQuery & " Where cdTipoDocumento = " & parTipoDoc & " And nrDocumento = " & parNumeroDoc & " And nrQuery = " & parQuery & " And nrSequencia = " & parNumeroSequencia, 0, glbDataBaseODBC, LocSnapFormatoDocumentoCampoQuery) Then

            If Not LocSnapFormatoDocumentoCampoQuery.EOF Then
                UtilizaQuery = True
            End If

            LocSnapFormatoDocumentoCampoQuery.Close()

        End If

    End Function

#End Region

#Region "Structs"

    ''' <summary>
    ''' Year, month and value are all kept as text.
    ''' </summary>
    Friend Structure typDadosCTC
        Dim Ano As String
        Dim mes As String
        Dim Valor As String
    End Structure

    Structure typFrequencia
        Dim cdMatricula As Integer
        Dim Sqcontrato As Short
        Dim cdAgenteNocivo As Short
        Dim nrAno As Short
        Dim nrTempo As Short
        Dim nrFalta As Short
        Dim nrLicenca As Short
        Dim nrSupenso As Short
        Dim nrOutros As Short
        Dim nrSomaDeducoes As Short
        Dim nrTempoLiquidoAno As Short
        Dim nrLicencaSemVcto As Short
        Dim nrDisponibilidade As Short
        Dim dtDe As String
        Dim dtAte As String
    End Structure

    Friend Structure typHistoricoTempo
        Dim cdMatricula As Integer
        Dim Sqcontrato As Short
        Dim nmOrgaoEmpresa As String
        Dim dtInicial As Date
        Dim dtFinal As Date
        Dim nrDiasBruto As Integer
        Dim nrDiasComcomitantes As Integer
        Dim nrDiasLiquido As Integer
        ''' <summary>
        ''' Marshals the flag as a COM VARIANT_BOOL (two bytes, -1 for True, 0 for False) when the
        ''' structure is passed to unmanaged code.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)>
        Dim InImprimeSeparado As Boolean
    End Structure

#End Region

End Module
