' Computes salary averages for each average type in enuTipoMedia and feeds them into the per-verba
' records of arrayVerbaFicha. InicializaContainerVerbasMedia builds locVerbasparaMedia, the
' "@"-separated list of verba codes that count toward averages. InicializaContainerMediaSalarial
' then resets GlfMediaBase (the average per type and verba) and GlfVerbasMediaBase (which verba is
' a base for which type); it needs that list already built. CalculoMediaVerba_Salario fills
' GlfVerbasMediaBase and runs CalculaMedia for each type the employee qualifies for, and raises
' GlfNaoGerouMedias when the stored averages sum to zero. IdentificaVerbaMediaSalarial and
' FormulaVerbaMediaBase mark verbas and replace their base values with the chosen average, and
' RetornaValorMediaSalarial reads the stored averages back.
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Public Module CalculoMediaSalarial
    '---------------------------------------------------- Início:
    '---- Efetua Calculo das Medias Salariais ------------

    '--------------------------------------------------------------------------------------------------------------------------------------------
    'Consiste Tipos de Media de 7 - DECIMO QUARTO SALARIO
    'Dado o Codigo da Verba e o Tipo de Media, Retorna Valor da Media Salarial se a Verba esta relacionada como Base de Media
    '---------------------------------------------------------------------------------------------------------------------------------------------
    Function RetornaValorMediaSalarial(PcdVerba As Short, PTipoMedia As Short, PVerbaBase As Short) As Double
        ' Stays 0, and is returned as 0, when the verba is neither listed nor marked as an average
        ' base, when no GlfMediaBase row matches, or when the 3132 exception below applies.
        Dim LocMedia As Double
        ' The code is padded with the "0000" mask and searched in the "@"-separated list. For
        ' example, with the list "@0015@1020", verba 15 gives "0015", which is found at position
        ' 2. The "@" separators keep the match exact while codes fit in four digits.
        If InStr(locVerbasparaMedia, Format6(PcdVerba, "0000", 0, 0)) > 0 Then ' Se verba é base para media salarial, utilizar o valor da media anterior
            ' Linear scan from the first row; the first row matching both the type and the verba
            ' decides the result.
            GlfMediaBase.MoveFirst()
            Do While GlfMediaBase.EOF <> True
                If GlfMediaBase.Fields("CD_TIPO_MEDIA").AsInteger = PTipoMedia And GlfMediaBase.Fields("CD_VERBA").AsInteger = PcdVerba Then
                    ' For base verba 3132, when verba 1993 is enabled for movement and the row is
                    ' flagged as an integral month base, the average is not returned and LocMedia
                    ' stays 0.
                    If (PVerbaBase = 3132 And arrayVerbaFicha(arrayVerbaApontador(1993).Apontador).InHabilitadoMovto.Value = "S" And GlfMediaBase.Fields("IN_BASE_INTEGRAL_MES").AsString = "S") Then
                        'nao faz nada
                    Else
                        LocMedia = GlfMediaBase.Fields("VL_MEDIA").AsCurrency
                    End If
                    ' The raw VL_MEDIA is copied into the holiday, maternity, fourteenth and
                    ' sickness fields of the verba's record even when the exception above kept
                    ' LocMedia at 0. PTipoMedia does not change which fields are written.
                    arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).vlMediaBaseFeriasAber = GlfMediaBase.Fields("VL_MEDIA").AsCurrency
                    arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).vlMediaBaseFeriasFech = GlfMediaBase.Fields("VL_MEDIA").AsCurrency
                    arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).vlMediaBaseSalMater = GlfMediaBase.Fields("VL_MEDIA").AsCurrency
                    arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).vlMediaBase14Slr = GlfMediaBase.Fields("VL_MEDIA").AsCurrency
                    arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).vlMediaBaseAuxDoenca = GlfMediaBase.Fields("VL_MEDIA").AsCurrency
                    ' Stops at the first match, so duplicate type/verba rows after it are ignored.
                    Exit Do
                End If
                GlfMediaBase.MoveNext()
            Loop
        ElseIf arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).inVerbaMediaBase <> 0 Then
            ' Reached only for verbas missing from locVerbasparaMedia but marked as average bases,
            ' for example by IdentificaVerbaMediaSalarial or GravaHistoricoMediaContainer. It
            ' returns the per-type value stored on the record, such as one written by
            ' FormulaVerbaMediaBase. A type not listed here returns 0.
            Select Case PTipoMedia
                Case enuTipoMedia.enuFeriasPeriodoAberto
                    LocMedia = arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).vlMediaBaseFeriasAber
                Case enuTipoMedia.enuFeriasPeriodoFechado
                    LocMedia = arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).vlMediaBaseFeriasFech
                Case enuTipoMedia.enuDecimoTerceiro
                    LocMedia = arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).vlMediaBase13Slr
                Case enuTipoMedia.enuSalarioMaternidade
                    LocMedia = arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).vlMediaBaseSalMater
                Case enuTipoMedia.enuDecimoQuarto
                    LocMedia = arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).vlMediaBase14Slr
                Case enuTipoMedia.enuAuxilioDoenca
                    LocMedia = arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).vlMediaBaseAuxDoenca
            End Select
        End If
        Return LocMedia
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------------
    'Verifica se Funcionario possui Ferias/Decimo/Media ou Mov Atrasadas para 2a Parcela 13 Slr / Adto 13 Slr / Verba 2200 / Media 14 Slr
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Function VerificaFuncionarioparaMedia() As Short
        ' Calculation types 8 and 2 never qualify. Falling off the end returns 0, while Return
        ' True converts to -1 in a Short, which is the value IdentificaVerbaMediaSalarial compares
        ' against.
        If GlcTipoCalculo <> 8 And GlcTipoCalculo <> 2 Then
            If locVerbasparaMedia <> "" Then
                ' Or does not short-circuit, so all five tests run every time and the records for
                ' verbas 1995 and 1998 must exist.
                If sncFuncionario("TemFerias").Value = 1 Or sncFuncionario("TemDecimo").Value = 1 Or arrayVerbaFicha(arrayVerbaApontador(1995).Apontador).InHabilitadoMovto.Value = "S" Or sncFuncionario("TemMov14s").Value = 1 Or arrayVerbaFicha(arrayVerbaApontador(1998).Apontador).InHabilitadoMovto.Value = "S" Then
                    ' GlfNaoGerouMedias is set by CalculoMediaVerba_Salario when every computed
                    ' average summed to zero, which turns this check off for the rest of that
                    ' employee's calculation.
                    If GlfNaoGerouMedias = False Then
                        Return True
                    End If
                End If
            End If
        End If
    End Function

    '----------------------------------------------------------------------------------------
    '-- Calcula Media para Verba com Grande Reflexo e Verbas Afastamentos
    '----------------------------------------------------------------------------------------
    Sub CalculoMediaVerba_Salario(dadosSelecaoFuncionario As Seleciona)
        ' Local container holding the verbas whose averages are computed below; it is released
        ' after the loop.
        Dim GlfVerbasMedia As New clsContainer
        ' Cleared before recomputing so a zero result from a previous run does not carry over.
        GlfNaoGerouMedias = False
        ' Selects verbas used in leave-reason intervals whose reason has average type 5 or 8,
        ' restricted to those whose formula incidence includes a verba linked from origin 2200.
        ' DISTINCT collapses the duplicates produced by the joins.
        GlbSql = "SELECT DISTINCT cdVerbaHorasDia as CD_VERBA, MOTIVOAFASTAMENTO.cdTipoMedia as CD_TIPO_MEDIA FROM MOTIVOAFASTAMENTO INNER JOIN MOTIVOAFASTAMENTOINTERVALO"
        GlbSql &= " INNER JOIN Verba ON Verba.CdVerba = MOTIVOAFASTAMENTOINTERVALO.cdVerbaHorasDia"
        GlbSql &= " INNER JOIN BaseFormula ON BaseFormula.CdFormula = VERBA.CdFormula"
        ' This ON belongs to the first INNER JOIN; it is placed after the nested joins, which SQL
        ' allows.
        GlbSql &= " ON MOTIVOAFASTAMENTOINTERVALO.cdAfastamento =  MOTIVOAFASTAMENTO.cdAfastamento"
        GlbSql &= " INNER JOIN INCIDENCIACALCULO ON IncidenciaCalculo.cdIncidencia = BASEFORMULA.cdConteudo"
        GlbSql &= " INNER JOIN VerbaIncidencia ON VerbaIncidencia.cdIncidencia = INCIDENCIACALCULO.CdIncidencia"
        GlbSql &= " WHERE MOTIVOAFASTAMENTO.cdTipoMedia IN(5,8)" 'Maternidade e Auxilio Doenca
        GlbSql &= " AND VerbaIncidencia.cdVerba  IN (Select cdVerbaDestino from VinculoEmpregaticioVerba where cdVerbaOrigem = 2200)"
        ' Columns are aliased CD_VERBA and CD_TIPO_MEDIA so the loaded rows line up with the
        ' fields GlfVerbasMediaBase was created with.
        GlfVerbasMediaBase.LoadFromSQL(GlbSql, glbDatabaseEmpresaODBC, 0, False)

        ' Four fixed type/verba pairs are appended after the query rows; here each Insert is
        ' followed by setting that new row's fields.
        GlfVerbasMediaBase.Insert()
        GlfVerbasMediaBase.Fields("CD_TIPO_MEDIA").AsInteger = 1       'Ferias P Aberto
        GlfVerbasMediaBase.Fields("CD_VERBA").AsInteger = 3019 'Cod Arredonda DSR para Media Salarial do Proc. Normal
        GlfVerbasMediaBase.Insert()
        GlfVerbasMediaBase.Fields("CD_TIPO_MEDIA").AsInteger = 2       'Ferias P Fechado
        GlfVerbasMediaBase.Fields("CD_VERBA").AsInteger = 3019 'Cod Arredonda DSR para Media Salarial do Proc. Normal
        GlfVerbasMediaBase.Insert()
        GlfVerbasMediaBase.Fields("CD_TIPO_MEDIA").AsInteger = 3       '13 Salario
        GlfVerbasMediaBase.Fields("CD_VERBA").AsInteger = 3132
        GlfVerbasMediaBase.Insert()
        GlfVerbasMediaBase.Fields("CD_TIPO_MEDIA").AsInteger = 7       '14 Salario
        GlfVerbasMediaBase.Fields("CD_VERBA").AsInteger = 3001
        '-------------------------
        glbSQL = "Select cdTipoMedia, cdVerba from TipoMediaIncidencia"
        ' Only incidence rows with inConsMedSalHor = -1 take part. Each row names one type and one
        ' verba to average.
        glbSQL = glbSQL & " where inConsMedSalHor = -1"
        GlfVerbasMedia.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False)
        Do While GlfVerbasMedia.EOF <> True
            Select Case GlfVerbasMedia.Fields("cdTipoMedia").AsInteger
                ' A row of either holiday type runs both holiday averages for its verba, so a
                ' verba listed under both types runs them twice.
                Case enuTipoMedia.enuFeriasPeriodoAberto, enuTipoMedia.enuFeriasPeriodoFechado
                    If sncFuncionario("TemFerias").Value = 1 Then
                        Call CalculaMedia(enuTipoMedia.enuFeriasPeriodoAberto, 0, GlfVerbasMedia.Fields("cdVerba").AsInteger, dadosSelecaoFuncionario)
                        Call CalculaMedia(enuTipoMedia.enuFeriasPeriodoFechado, 0, GlfVerbasMedia.Fields("cdVerba").AsInteger, dadosSelecaoFuncionario)
                    End If
                Case enuTipoMedia.enuDecimoTerceiro
                    If sncFuncionario("TemDecimo").Value = 1 Then
                        Call CalculaMedia(enuTipoMedia.enuDecimoTerceiro, 0, GlfVerbasMedia.Fields("cdVerba").AsInteger, dadosSelecaoFuncionario)
                    End If
                Case enuTipoMedia.enuSalarioMaternidade
                    ' Maternity and sickness averages are gated on verbas 1995 and 1998 being
                    ' enabled for movement, the same flags VerificaFuncionarioparaMedia tests.
                    If arrayVerbaFicha(arrayVerbaApontador(1995).Apontador).InHabilitadoMovto.Value = "S" Then
                        Call CalculaMedia(enuTipoMedia.enuSalarioMaternidade, 0, GlfVerbasMedia.Fields("cdVerba").AsInteger, dadosSelecaoFuncionario)
                    End If
                Case enuTipoMedia.enuDecimoQuarto
                    If sncFuncionario("TemMov14s").Value = 1 Then
                        Call CalculaMedia(enuTipoMedia.enuDecimoQuarto, 0, GlfVerbasMedia.Fields("cdVerba").AsInteger, dadosSelecaoFuncionario)
                    End If
                Case enuTipoMedia.enuAuxilioDoenca
                    If arrayVerbaFicha(arrayVerbaApontador(1998).Apontador).InHabilitadoMovto.Value = "S" Then
                        Call CalculaMedia(enuTipoMedia.enuAuxilioDoenca, 0, GlfVerbasMedia.Fields("cdVerba").AsInteger, dadosSelecaoFuncionario)
                    End If
            End Select
            GlfVerbasMedia.MoveNext()
        Loop
        GlfVerbasMedia = Nothing
        ' Sums every VL_MEDIA in GlfMediaBase, including the zero-valued rows seeded by
        ' InicializaContainerMediaSalarial.
        GlfMediaBase.MoveFirst()
        Dim LocSoma As Double
        Do While GlfMediaBase.EOF <> True
            LocSoma += GlfMediaBase.Fields("VL_MEDIA").AsCurrency
            GlfMediaBase.MoveNext()
        Loop
        ' For example, rows of 0, 0 and 0 sum to 0 and set the flag. Values that cancel out, such
        ' as 50 and -50, set it too.
        If LocSoma = 0 Then
            GlfNaoGerouMedias = True
        End If
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------
    'Incializar Container que contem Tipos de Media Incidentes no Calculo do Grupo
    '-------------------------------------------------------------------------------------------------------------------------------------
    Sub InicializaContainerMediaSalarial()
        ' Rebuilt from scratch so averages from a previous employee or group cannot leak in.
        GlfMediaBase = Nothing
        GlfMediaBase = New clsContainer
        GlfMediaBase.AddField("CD_TIPO_MEDIA", enuContainerDataType.ctTypeInteger)
        GlfMediaBase.AddField("CD_VERBA", enuContainerDataType.ctTypeInteger)
        GlfMediaBase.AddField("VL_MEDIA", enuContainerDataType.ctTypeCurrency)
        ' After emptying, one Insert gives GravaHistoricoMediaContainer a row to write into,
        ' because that routine writes the fields first and inserts afterwards.
        GlfMediaBase.DeleteAll()
        GlfMediaBase.Insert()
        ' GravaHistoricoMediaContainer stores glcValorAux as the average, so the seeded rows below
        ' carry 0.
        glcValorAux = 0
        ' Seeds a type 3 row for verba 0 with a blank flag; it also marks the record of verba 0 as
        ' an average base.
        Call GravaHistoricoMediaContainer(3, 0, " ")

        ' Depends on InicializaContainerVerbasMedia having run first; with an empty list, no base
        ' verbas are seeded.
        If locVerbasparaMedia <> "" Then
            ' The SQL Server NOLOCK hint lets this read go ahead without waiting on locks held by
            ' other transactions.
            glbSQL = "Select distinct cdVerbaBase from TipoMediaIncidencia WITH(NOLOCK) "
            glbSQL = glbSQL & " where cdVerbaBase > 0"
            ' Results arrive in the shared glbSnapShot as a forward-only recordset, so they are
            ' read in a single pass and then closed.
            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma)
            Do While glbSnapShot.EOF <> True
                If glbSnapShot("cdVerbaBase").Value > 0 Then
                    ' Each base verba gets a type 0 row flagged "B" with a zero average, and its
                    ' record is marked as an average base.
                    Call GravaHistoricoMediaContainer(0, glbSnapShot("cdVerbaBase").Value, "B")
                End If
                glbSnapShot.MoveNext()
            Loop
            ' Closing frees glbSnapShot for the next caller that reuses the shared recordset.
            glbSnapShot.Close()
        End If

        ' Container que contem codigo das verbas base para media salarial
        GlfVerbasMediaBase = Nothing
        ' Recreated empty with the three fields; CalculoMediaVerba_Salario loads and appends its
        ' rows later.
        GlfVerbasMediaBase = New clsContainer
        GlfVerbasMediaBase.AddField("CD_TIPO_MEDIA", enuContainerDataType.ctTypeInteger)
        GlfVerbasMediaBase.AddField("CD_VERBA", enuContainerDataType.ctTypeInteger)
        GlfVerbasMediaBase.AddField("IN_BASE_INTEGRAL_MES", enuContainerDataType.ctTypeString)
        GlfVerbasMediaBase.DeleteAll()
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------
    'Inicializar Container que contem Verbas Incidentes em Media Salarial no Grupo
    '-------------------------------------------------------------------------------------------------------------------------------------
    Sub InicializaContainerVerbasMedia()
        Dim GlfTipoMedia As clsContainer = Nothing
        GlfTipoMedia = New clsContainer
        glbSQL = "Select distinct cdVerba from TipoMediaIncidencia"
        glbSQL = glbSQL & " where inConsMedSalHor = -1"
        ' Type 3 restricts the list to the two holiday average types, and types 5, 6 and 7 to the
        ' thirteenth-salary type. Any other type keeps every qualifying verba. The enum values are
        ' spliced into the SQL as numbers.
        Select Case GlcTipoCalculo
            Case 3
                glbSQL = glbSQL & " and cdTipoMedia in(" & enuTipoMedia.enuFeriasPeriodoAberto & "," & enuTipoMedia.enuFeriasPeriodoFechado & ")"
            Case 5, 6, 7
                glbSQL = glbSQL & " and cdTipoMedia = " & enuTipoMedia.enuDecimoTerceiro
        End Select
        GlfTipoMedia.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False)
        ' Reset before rebuilding. If the query returns no rows, the list stays empty, which
        ' switches off the average logic gated on it elsewhere in this module.
        locVerbasparaMedia = ""
        Do While GlfTipoMedia.EOF <> True
            ' Each code is appended as "@" plus four digits. For example, verbas 15 and 1020 give
            ' "@0015@1020", which RetornaValorMediaSalarial and IdentificaVerbaMediaSalarial
            ' search with InStr.
            locVerbasparaMedia = locVerbasparaMedia & "@" & Format6(GlfTipoMedia.Fields("cdVerba").AsInteger, "0000", 0, 0)
            GlfTipoMedia.MoveNext()
        Loop
        GlfTipoMedia = Nothing
    End Sub

    '---------------------------------------------------------------------------------------------
    'Verifica se verba eh Base para calculo de Media Salarial
    'Se for, habilita campo inVerbaMediaBase do Arquivo de Fichas Financeiras
    '---------------------------------------------------------------------------------------------
    Sub IdentificaVerbaMediaSalarial(PVerba As Short, PConteudoFormula As Short)
        ' -1 is True converted to Short by VerificaFuncionarioparaMedia; its 0 result skips all
        ' marking.
        If VerificaFuncionarioparaMedia() = -1 Then
            ' Marks verbas that appear directly in the average list.
            If InStr(locVerbasparaMedia, Format6(PVerba, "0000", 0, 0)) > 0 Then ' 1-Ferias Aberto 2-Ferias Fechado 3-13 Slr 2200-Media 14 Slr 2204-MSM 2202-AD
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inVerbaMediaBase = -1
            End If
            ' Propagates the mark from the verba the formula refers to. This only works if that
            ' verba was marked before this call, because a later mark on PConteudoFormula does not
            ' reach PVerba.
            If arrayVerbaFicha(arrayVerbaApontador(PConteudoFormula).Apontador).inVerbaMediaBase = -1 Then
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inVerbaMediaBase = -1
            End If
            ' For the listed calculation types, a formula that refers to a verba whose origin is
            ' 2200 also makes PVerba an average base.
            If locVerbasparaMedia <> "" And (GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 9 Or GlcTipoCalculo = 10) Then
                If arrayVerbaFicha(arrayVerbaApontador(PConteudoFormula).Apontador).cdverbaOrigem = 2200 Then 'Codigo para que seja tirada media para o Campo vlBaseHE_DSR_Vantagem
                    arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inVerbaMediaBase = -1
                End If
            End If
        End If
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------
    'Efetua Media Salarial
    'Media de Base de Calculo (DSR) pela Remuneração Base(Referencia Integral) ou Salario dias (Quando Referencia Diária)
    'Media de Base de Calculo (Percentuais) pela Base de Calculo(Referencia Integral) ou Percentual sobre Base de Calculo
    'Tipo Media :
    'D - Media Base de Calculo (DSR)
    'P - Media Base de Calculo (Pecentual) - 4:Pecentual Premio Produtividade / 9:Pecentual Deducao Dependente
    '-------------------------------------------------------------------------------------------------------------------------
    Function FormulaVerbaMediaBase(PVerba As Short, dadosSelecaoFuncionario As Seleciona) As Boolean
        ' Starts at 0. The selection loop below treats 0 as "no average chosen yet".
        Dim LocBaseMedia As Double
        Dim LocValorIntegral As Double

        ' Saves the current formula result, because each FormulaVerba and ValorRetornoFormula call
        ' below overwrites glcForm_ValorEtapa.
        LocValorIntegral = glcForm_ValorEtapa

        ' For each average type present in GlfMediaBase, re-evaluates the formula of the current
        ' verba with that type. The verba is arrayVerbaSequencia(x), indexed by the shared x, not
        ' PVerba. The scaled result is stored in that type's field on the record.
        If GlfMediaBase.Locate("CD_TIPO_MEDIA", enuTipoMedia.enuFeriasPeriodoAberto) Then ' 1-Ferias Periodo Aberto
            Call FormulaVerba(arrayVerbaSequencia(x).cdVerba, 0, enuTipoMedia.enuFeriasPeriodoAberto, -1, dadosSelecaoFuncionario, False)
            Call ValorRetornoFormula()
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMediaBaseFeriasAber = glcForm_ValorEtapa
        End If
        If GlfMediaBase.Locate("CD_TIPO_MEDIA", enuTipoMedia.enuFeriasPeriodoFechado) Then ' 2-Ferias Periodo Fechado
            Call FormulaVerba(arrayVerbaSequencia(x).cdVerba, 0, enuTipoMedia.enuFeriasPeriodoFechado, -1, dadosSelecaoFuncionario, False)
            Call ValorRetornoFormula()
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMediaBaseFeriasFech = glcForm_ValorEtapa
        End If
        If GlfMediaBase.Locate("CD_TIPO_MEDIA", enuTipoMedia.enuDecimoTerceiro) Then ' 3-Media Decimo Terceiro
            Call FormulaVerba(arrayVerbaSequencia(x).cdVerba, 0, enuTipoMedia.enuDecimoTerceiro, -1, dadosSelecaoFuncionario, False)
            Call ValorRetornoFormula()
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMediaBase13Slr = glcForm_ValorEtapa
        End If
        If GlfMediaBase.Locate("CD_TIPO_MEDIA", enuTipoMedia.enuSalarioMaternidade) Then ' 5-Salario Maternidade
            Call FormulaVerba(arrayVerbaSequencia(x).cdVerba, 0, enuTipoMedia.enuSalarioMaternidade, -1, dadosSelecaoFuncionario, False)
            Call ValorRetornoFormula()
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMediaBaseSalMater = glcForm_ValorEtapa
        End If
        If GlfMediaBase.Locate("CD_TIPO_MEDIA", enuTipoMedia.enuDecimoQuarto) Then ' 7-Media Decimo Quarto
            Call FormulaVerba(arrayVerbaSequencia(x).cdVerba, 0, enuTipoMedia.enuDecimoQuarto, -1, dadosSelecaoFuncionario, False)
            Call ValorRetornoFormula()
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMediaBase14Slr = glcForm_ValorEtapa
        End If
        If GlfMediaBase.Locate("CD_TIPO_MEDIA", enuTipoMedia.enuAuxilioDoenca) Then ' 8-Auxilio Doenca
            Call FormulaVerba(arrayVerbaSequencia(x).cdVerba, 0, enuTipoMedia.enuAuxilioDoenca, -1, dadosSelecaoFuncionario, False)
            Call ValorRetornoFormula()
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMediaBaseAuxDoenca = glcForm_ValorEtapa
        End If

        ' Picks which per-type value becomes the base, going by the rows of GlfVerbasMediaBase for
        ' this verba in container order.
        GlfVerbasMediaBase.MoveFirst()
        Do While GlfVerbasMediaBase.EOF <> True
            If arrayVerbaSequencia(x).cdVerba = GlfVerbasMediaBase.Fields("CD_VERBA").AsInteger Then
                Select Case GlfVerbasMediaBase.Fields("CD_TIPO_MEDIA").AsInteger
                    Case enuTipoMedia.enuFeriasPeriodoAberto
                        ' A holiday type only fills LocBaseMedia while it is still 0, and scanning
                        ' continues. For example, rows (1, verba) then (3, verba) first take the
                        ' open-period holiday value and then replace it with the thirteenth-salary
                        ' value.
                        If LocBaseMedia = 0 Then
                            LocBaseMedia = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMediaBaseFeriasAber
                        End If
                    Case enuTipoMedia.enuFeriasPeriodoFechado
                        If LocBaseMedia = 0 Then
                            LocBaseMedia = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMediaBaseFeriasFech
                        End If
                    Case enuTipoMedia.enuDecimoTerceiro
                        ' The non-holiday types overwrite any earlier choice and end the scan.
                        LocBaseMedia = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMediaBase13Slr
                        Exit Do
                    Case enuTipoMedia.enuSalarioMaternidade
                        LocBaseMedia = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMediaBaseSalMater
                        Exit Do
                    Case enuTipoMedia.enuDecimoQuarto
                        LocBaseMedia = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMediaBase14Slr
                        Exit Do
                    Case enuTipoMedia.enuAuxilioDoenca
                        LocBaseMedia = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMediaBaseAuxDoenca
                        Exit Do
                End Select
            End If
            GlfVerbasMediaBase.MoveNext()
        Loop

        ' Only a positive average replaces the integral value and the calculation base, and it is
        ' the only case where the function returns True. Otherwise the default False is returned.
        If LocBaseMedia > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = LocBaseMedia
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlBaseCalculo = LocBaseMedia
            FormulaVerbaMediaBase = True
        Else
            ' With no positive average, the integral value goes back to the formula result saved
            ' on entry.
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = LocValorIntegral
        End If
        ' Restores the caller's formula result that the per-type evaluations overwrote.
        glcForm_ValorEtapa = LocValorIntegral
    End Function

    ''' <summary>
    ''' Scales glcForm_ValorEtapa for the verba at arrayVerbaSequencia(x) by its reference type,
    ''' sets its integral quantity, then floors, truncates and clamps the value.
    ''' FormulaVerbaMediaBase calls it after each per-type evaluation.
    ''' </summary>
    Sub ValorRetornoFormula()
        ' Values below one cent skip scaling, flooring and truncation; only the negative clamp at
        ' the end still applies.
        If glcForm_ValorEtapa >= 0.01 Then
            ' Scaling applies only to records enabled as "B" or "F" that are not calendar verbas.
            If (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "B" Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F") AndAlso arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario <> -1 Then
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "D" Then 'Tipo de Referencia Dia
                    If locProcessouDifer <> enuProcessamentoComplementar.enuProcessou Then
                        ' Daily reference turns a monthly amount into days worked. For example,
                        ' 3000 / 30 days in month * 10 days = 1000. The scaling is skipped once
                        ' complementary processing has run.
                        glcForm_ValorEtapa = glcForm_ValorEtapa / glcUltimoDiaMes * arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
                    End If
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
                End If
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "H" Then 'Tipo de Referencia Hora
                    If locProcessouDifer <> enuProcessamentoComplementar.enuProcessou Then
                        ' Hourly reference is scaled the same way by the schedule's monthly hours.
                        ' For example, 2200 / 220 * 20 = 200.
                        glcForm_ValorEtapa = (glcForm_ValorEtapa / glcHrsMesDiaEscala * arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal)
                    End If
                    ' After complementary processing with calculation option 2 or 3, the integral
                    ' quantity is adjusted case by case. An existing quantity with no monthly
                    ' quantity is kept, both being zero gives 0.01, and any other case gives 0.
                    If locProcessouDifer = enuProcessamentoComplementar.enuProcessou And (GlcOpcaoCalculo = 2 Or GlcOpcaoCalculo = 3) Then
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral > 0 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0 Then
                            'Não faz nada, mantem a quantidade 
                        ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0.01
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0
                        End If

                    Else
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
                    End If
                End If
            End If
            ' For verbas 1134, 1135, 1140 and 1141, the result is never allowed below the record's
            ' current integral value.
            If arrayVerbaSequencia(x).cdVerba = 1134 Or arrayVerbaSequencia(x).cdVerba = 1135 Or arrayVerbaSequencia(x).cdVerba = 1140 Or arrayVerbaSequencia(x).cdVerba = 1141 Then
                If glcForm_ValorEtapa < arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral Then
                    glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
                End If
            End If
            ' TruncaDecimal is applied with 2 after the scaling and the floor.
            glcForm_ValorEtapa = TruncaDecimal(glcForm_ValorEtapa, 2)
        End If

        ' Negative results, which skip the block above, are set to 0.
        If glcForm_ValorEtapa < 0 Then
            glcForm_ValorEtapa = 0
        End If
    End Sub

    '----------------------------------------------------------------------------------------------------------
    'Grava Historico de Calculo de Medias
    'Globais : Glf_MediaBase
    '----------------------------------------------------------------------------------------------------------
    Sub GravaHistoricoMediaContainer(PtpMedia As Short, PcdVerba As Short, PIN_BASE_INTEGRAL_MES As String)
        ' Writes into the current row and only then calls Insert. The average comes from the
        ' shared glcValorAux, so callers must set it first.
        GlfMediaBase.Fields("CD_TIPO_MEDIA").AsInteger = PtpMedia
        GlfMediaBase.Fields("CD_VERBA").AsCurrency = PcdVerba
        GlfMediaBase.Fields("VL_MEDIA").AsCurrency = glcValorAux
        GlfMediaBase.Fields("IN_BASE_INTEGRAL_MES").AsString = PIN_BASE_INTEGRAL_MES

        ' Every verba written here is also marked as an average base on its record, including
        ' verba 0 from the seed call.
        arrayVerbaFicha(arrayVerbaApontador(PcdVerba).Apontador).inVerbaMediaBase = -1
        ' Appends the next row, which the following call will fill.
        GlfMediaBase.Insert()
    End Sub
End Module
'---------------------------------------------------- Fim:
'---- Efetua Calculo das Medias Salariais ------------
